/*
 * Which documents rules cover, with labels; AllDocumentsInProject is 0, so it is the default.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum TypeOfRules
    {
        [Description("All documents in project")]
        AllDocumentsInProject = 0,

        [Description("User defined rules")]
        UserDefinedRules = 1
    }
}
