/*
 * Fields a user list can be filtered by, with display labels. The values run without gaps from
 * None (0) to Custom6 (17) in declared order, so each Custom member numbered n holds n + 11; for
 * example, Custom3 is 14.
 */
namespace Core.Models.Enums
{
    using System;
    using System.ComponentModel;

    [Serializable]
    public enum UserFilterOptions
    {
        /// <summary>
        /// None is 0, so an unset option reads as None.
        /// </summary>
        [Description("")]
        None = 0,
        [Description("Name")]
        Name = 1,
        [Description("Display Name")]
        DisplayName = 2,
        [Description("Email")]
        Email = 3,
        [Description("Address 1")]
        Address1 = 4,
        [Description("Address 2")]
        Address2 = 5,
        [Description("City")]
        City = 6,
        [Description("State")]
        State = 7,
        [Description("Zip Code")]
        Zip = 8,
        [Description("Phone")]
        Phone = 9,
        [Description("Fax")]
        Fax = 10,
        [Description("Website")]
        Website = 11,
        [Description("Custom 1")]
        Custom1 = 12,
        [Description("Custom 2")]
        Custom2 = 13,
        [Description("Custom 3")]
        Custom3 = 14,
        [Description("Custom 4")]
        Custom4 = 15,
        [Description("Custom 5")]
        Custom5 = 16,
        [Description("Custom 6")]
        Custom6 = 17,
    }
}
