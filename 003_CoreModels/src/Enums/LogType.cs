/*
 * Where logs go: a text file, a database or custom, with Unknown as 0.
 */
using System;
using System.ComponentModel;

namespace Core.Models.Enums
{
    [Serializable()]
    public enum LogType
    {
        Unknown = 0,
        [Description("Text File")]
        TextFile = 1,
        Database = 2,
        Custom = 3
    }
}
