/*
 * Defines a base field-value row, with file ID, field ID, field number and sync flag, and four
 * subclasses that each add one typed value: a date, a decimal, an int or a string. A list of the
 * base type can hold any mix of them.
 */
namespace Core.Models
{
    using System;
    using Core.Models.Enums;
    using Core.Models.Interfaces;
    using Core.Models.Shared;

    public class FileFieldDate : FileFieldValueBase
    {

        public DateTime DateValue { get; set; }

    }

    public class FileFieldDecimal : FileFieldValueBase
    {

        public decimal DecimalValue { get; set; }

    }

    public class FileFieldInteger : FileFieldValueBase
    {

        public int IntegerValue { get; set; }
      

    }

    public class FileFieldString : FileFieldValueBase
    {

        public string StringValue { get; set; }
       

    }

    /// <summary>
    /// None of these classes has a constructor, so StringValue starts null and the other values
    /// start at their type's default.
    /// </summary>
    public class FileFieldValueBase
    {
        public long FileID { get; set; }

        public long FieldID { get; set; }

        public ObjectSyncFlag SyncFlag { get; set; }

        public int FieldNumber { get; set; }

    }

}
