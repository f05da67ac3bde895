/*
 * Lists the numeric error codes reported across the program, one named constant per kind of
 * failure, with explicit int values. Codes are grouped by the entity or area in their prefix, and
 * many groups take a block of one thousand with a fixed tail: 001 list, 002 commit, 003 add, 004
 * edit, 005 validate, 006 delete, 007 sync, 010 name already exists, 020 not referenced, 021
 * reference invalid, 022 data connection not specified. Some groups are numbered in plain sequence
 * instead, and several members share a number with a member of another group, so a number alone
 * does not always map back to one name.
 */
using System;

namespace Core.Models.Enums {
    /// <summary>
    /// The underlying type is the default int, so every value below must fit in int; the largest
    /// listed, 105038, does with wide room.
    /// </summary>
    [Serializable]
    public enum ErrorCodes {
        /// <summary>
        /// Zero is the default of the type, so an ErrorCodes field, local or array element that is
        /// never assigned reads as Error_None.
        /// </summary>
        Error_None = 0,
        /// <summary>
        /// The only member between 0 and the security block at 100, and it belongs to no prefix
        /// group.
        /// </summary>
        Error_Unknown = 1,

        /// <summary>
        /// Security codes run without gaps from 100 to 119 rather than using the thousand-block
        /// tail, so a new security code would take 120 unless that number is used elsewhere.
        /// </summary>
        Security_Insufficient_Permissions = 100,
        Security_Username_Not_Specified = 101,
        Security_Login_Error = 102,
        /// <summary>
        /// Login-state codes 102 to 105 sit between the generic permission codes and the license
        /// codes that start at 107.
        /// </summary>
        Security_Not_LoggedIn = 103,
        Security_Exceeded_Login_Retries = 104,
        Security_Logout_Failed = 105,
        Security_Encryption_Failure = 106,
        /// <summary>
        /// License codes start here and continue through 119, interleaved with validation and login
        /// codes at 109, 117 and 118.
        /// </summary>
        Security_License_Limits_Exceeded = 107,
        Security_License_Server_Not_Verified = 108,
        Security_Validation_Error = 109,
        /// <summary>
        /// 110 to 112 are three license limit codes split by kind of user, and 119 is a fourth
        /// limit code without a kind in its name; these names are used exactly as written here.
        /// </summary>
        Securtiy_License_SystemAdmin_Limit_Exceeded = 110,
        Securtiy_License_AccessAdmin_Limit_Exceeded = 111,
        Securtiy_License_GeneralUser_Limit_Exceeded = 112,
        /// <summary>
        /// 113/114 and 115/116 come in pairs whose names differ only by an admin suffix, so code
        /// choosing between them needs to know whether the user is an admin.
        /// </summary>
        Security_License_Concurrent_Login_Limit_Exceeded = 113,
        Security_License_Concurrent_Login_Limit_Exceeded_IsAdmin = 114,
        Security_License_Expired_IsAdmin = 115,
        Security_License_Expired_NonAdmin = 116,
        /// <summary>
        /// 117 names a combined user-name-or-password failure while 118 names the password alone;
        /// they are adjacent but separate values.
        /// </summary>
        Security_Login_Invalid_UserName_Or_Password = 117,
        Security_Login_Invalid_Password = 118,
        Securtiy_License_User_Limit_Exceeded = 119,

        /// <summary>
        /// Data has list, commit, add, edit and validate but no delete, sync or name-exists
        /// members, and it extends past the usual 022 with 1024.
        /// </summary>
        Data_List_Error = 1001,
        Data_Commit_Error = 1002,
        Data_Add_Custom_Error = 1003,
        Data_Edit_Custom_Error = 1004,
        Data_Validate_Custom_Error = 1005,
        Data_Not_Referenced = 1020,
        Data_Reference_Invalid = 1021,
        Data_Conn_Not_Specified = 1022,
        Data_Conn_Failed = 1023,
        Data_Commit_Type_Not_Assigned = 1024,

        /// <summary>
        /// Project is the first group to fill 006 delete, 007 sync and 010 name exists; 2023 adds a
        /// parent-tree code, a kind that also appears at 36011, 37023, 55001, 55002, 60011, 76010,
        /// 80010 and 84016.
        /// </summary>
        Project_List_Error = 2001,
        Project_Commit_Error = 2002,
        Project_Add_Custom_Error = 2003,
        Project_Edit_Custom_Error = 2004,
        Project_Validate_Custom_Error = 2005,
        Project_Delete_Custom_Error = 2006,
        Project_Sync_Custom_Error = 2007,
        Project_Name_Already_Exists = 2010,
        Project_Not_Referenced = 2020,
        Project_Reference_Invalid = 2021,
        Project_Data_Conn_Not_Specified = 2022,
        Project_Object_Not_In_Parent_Tree = 2023,

        /// <summary>
        /// Field carries two uniqueness codes, 010 for name and 011 for number, plus 3012 for a
        /// field number of zero; the 011 number slot recurs in Divider, Separator, Label, Overlay
        /// and Reason.
        /// </summary>
        Field_List_Error = 3001,
        Field_Commit_Error = 3002,
        Field_Add_Custom_Error = 3003,
        Field_Edit_Custom_Error = 3004,
        Field_Validate_Custom_Error = 3005,
        Field_Delete_Custom_Error = 3006,
        Field_Name_Already_Exists = 3010,
        Field_Number_Already_Exists = 3011,
        Field_Number_Equals_Zero = 3012,
        Field_Not_Referenced = 3020,
        Field_Reference_Invalid = 3021,
        Field_Data_Conn_Not_Specified = 3022,

        /// <summary>
        /// Archive fills the tail except 007 sync; archive operations at the model level have
        /// separate codes at 75139, 75141 and 86035.
        /// </summary>
        Archive_List_Error = 4001,
        Archive_Commit_Error = 4002,
        Archive_Add_Custom_Error = 4003,
        Archive_Edit_Custom_Error = 4004,
        Archive_Validate_Custom_Error = 4005,
        Archive_Delete_Custom_Error = 4006,
        Archive_Name_Already_Exists = 4010,
        Archive_Not_Referenced = 4020,
        Archive_Reference_Invalid = 4021,
        Archive_Data_Conn_Not_Specified = 4022,

        /// <summary>
        /// File uses 007 to 010 for sync, a unique-save failure, restore and a date value out of
        /// range, so its name-exists slot is taken by the date code; 5023 extends the tail with an
        /// empty search filter.
        /// </summary>
        File_List_Error = 5001,
        File_Commit_Error = 5002,
        File_Add_Custom_Error = 5003,
        File_Edit_Custom_Error = 5004,
        File_Validate_Custom_Error = 5005,
        File_Delete_Custom_Error = 5006,
        File_Sync_Custom_Error = 5007,
        File_Save_Error_Unique_Failed = 5008,
        File_Restore_Custom_Error = 5009,
        File_DateFieldValue_OutOfRange_Error = 5010,
        File_Not_Referenced = 5020,
        File_Reference_Invalid = 5021,
        File_Data_Conn_Not_Specified = 5022,
        File_Data_Empty_Search_Filter = 5023,

        /// <summary>
        /// Document puts missing, load and save at 010 to 012 instead of a name-exists code; 6007
        /// here is restore, while Document's sync code lives far away at 86034.
        /// </summary>
        Document_List_Error = 6001,
        Document_Commit_Error = 6002,
        Document_Add_Custom_Error = 6003,
        Document_Edit_Custom_Error = 6004,
        Document_Validate_Custom_Error = 6005,
        Document_Delete_Custom_Error = 6006,
        Document_Restore_Custom_Error = 6007,
        /// <summary>
        /// The same missing/load/save trio appears under the IO prefix at 20001 to 20003 with
        /// different numbers, so the two sets never compare equal.
        /// </summary>
        Document_Does_Not_Exist = 6010,
        Document_Load_Error = 6011,
        Document_Save_Error = 6012,
        Document_Not_Referenced = 6020,
        Document_Reference_Invalid = 6021,
        Document_Data_Conn_Not_Specified = 6022,
        /// <summary>
        /// 6023 matches File's 5023 at the same offset, keeping the empty-filter code at 023 in
        /// both blocks.
        /// </summary>
        Document_Data_Empty_Search_Filter = 6023,

        /// <summary>
        /// Group follows the full tail including 007 sync and 010 name exists, with no codes past
        /// 022.
        /// </summary>
        Group_List_Error = 7001,
        Group_Commit_Error = 7002,
        Group_Add_Custom_Error = 7003,
        Group_Edit_Custom_Error = 7004,
        Group_Validate_Custom_Error = 7005,
        Group_Delete_Custom_Error = 7006,
        Group_Sync_Custom_Error = 7007,
        Group_Name_Already_Exists = 7010,
        Group_Not_Referenced = 7020,
        Group_Reference_Invalid = 7021,
        Group_Data_Conn_Not_Specified = 7022,

        /// <summary>
        /// User checks two uniqueness rules, name at 010 and email at 011; its parent-tree code is
        /// numbered 76010, outside this block.
        /// </summary>
        User_List_Error = 8001,
        User_Commit_Error = 8002,
        User_Add_Custom_Error = 8003,
        User_Edit_Custom_Error = 8004,
        User_Validate_Custom_Error = 8005,
        User_Delete_Custom_Error = 8006,
        User_Sync_Custom_Error = 8007,
        User_Name_Already_Exists = 8010,
        User_Email_Already_Exists = 8011,
        User_Not_Referenced = 8020,
        User_Reference_Invalid = 8021,
        User_Data_Conn_Not_Specified = 8022,

        /// <summary>
        /// A short run 9001 to 9005 with no list or commit members; each names a kind of invalid
        /// core input and the numbers step by one.
        /// </summary>
        Core_Invalid_Dataset = 9001,
        Core_Invalid_Project_List = 9002,
        Core_Invalid_Project = 9003,
        Core_Invalid_Search = 9004,
        Core_Invalid_File = 9005,

        /// <summary>
        /// Box has no 007 sync member; model-level Box codes sit at 75067 and 75068.
        /// </summary>
        Box_List_Error = 10001,
        Box_Commit_Error = 10002,
        Box_Add_Custom_Error = 10003,
        Box_Edit_Custom_Error = 10004,
        Box_Validate_Custom_Error = 10005,
        Box_Delete_Custom_Error = 10006,
        Box_Name_Already_Exists = 10010,
        Box_Not_Referenced = 10020,
        Box_Reference_Invalid = 10021,
        Box_Data_Conn_Not_Specified = 10022,

        /// <summary>
        /// The values 11001 and 11002 also belong to Null_Argument and Null_Reference declared at
        /// the end, so Divider_List_Error == Null_Argument is true.
        /// </summary>
        Divider_List_Error = 11001,
        Divider_Commit_Error = 11002,
        Divider_Add_Custom_Error = 11003,
        Divider_Edit_Custom_Error = 11004,
        Divider_Validate_Custom_Error = 11005,
        Divider_Delete_Custom_Error = 11006,
        Divider_Sync_Custom_Error = 11007,
        Divider_Name_Already_Exists = 11010,
        /// <summary>
        /// Divider and Separator share the same shape: sync at 007 and both name and number
        /// uniqueness at 010 and 011.
        /// </summary>
        Divider_Number_Already_Exists = 11011,
        Divider_Not_Referenced = 11020,
        Divider_Reference_Invalid = 11021,
        Divider_Data_Conn_Not_Specified = 11022,

        Separator_List_Error = 12001,
        Separator_Commit_Error = 12002,
        Separator_Add_Custom_Error = 12003,
        Separator_Edit_Custom_Error = 12004,
        Separator_Validate_Custom_Error = 12005,
        Separator_Delete_Custom_Error = 12006,
        Separator_Sync_Custom_Error = 12007,
        Separator_Name_Already_Exists = 12010,
        Separator_Number_Already_Exists = 12011,
        Separator_Not_Referenced = 12020,
        Separator_Reference_Invalid = 12021,
        Separator_Data_Conn_Not_Specified = 12022,

        /// <summary>
        /// Four IO codes numbered 20001 to 20004 in sequence; they include a delete failure, which
        /// Document's own 010 to 012 trio does not.
        /// </summary>
        IO_Document_Does_Not_Exist = 20001,
        IO_Document_Load_Error = 20002,
        IO_Document_Save_Error = 20003,
        IO_Document_Delete_Error = 20004,

        /// <summary>
        /// Stamp shifts its missing/load/save trio to 011 to 013 because 010 is used for name
        /// exists.
        /// </summary>
        Stamp_List_Error = 21001,
        Stamp_Commit_Error = 21002,
        Stamp_Add_Custom_Error = 21003,
        Stamp_Edit_Custom_Error = 21004,
        Stamp_Validate_Custom_Error = 21005,
        Stamp_Delete_Custom_Error = 21006,
        Stamp_Name_Already_Exists = 21010,
        Stamp_Does_Not_Exist = 21011,
        Stamp_Load_Error = 21012,
        Stamp_Save_Error = 21013,
        Stamp_Not_Referenced = 21020,
        Stamp_Reference_Invalid = 21021,
        Stamp_Data_Conn_Not_Specified = 21022,

        /// <summary>
        /// Password follows the tail without sync, with name exists at 22010.
        /// </summary>
        Password_List_Error = 22001,
        Password_Commit_Error = 22002,
        Password_Add_Custom_Error = 22003,
        Password_Edit_Custom_Error = 22004,
        Password_Validate_Custom_Error = 22005,
        Password_Delete_Custom_Error = 22006,
        Password_Name_Already_Exists = 22010,
        Password_Not_Referenced = 22020,
        Password_Reference_Invalid = 22021,
        Password_Data_Conn_Not_Specified = 22022,

        /// <summary>
        /// Batch stops its 0xx part at 006 and has no name-exists member.
        /// </summary>
        Batch_List_Error = 23001,
        Batch_Commit_Error = 23002,
        Batch_Add_Custom_Error = 23003,
        Batch_Edit_Custom_Error = 23004,
        Batch_Validate_Custom_Error = 23005,
        Batch_Delete_Custom_Error = 23006,
        Batch_Not_Referenced = 23020,
        Batch_Reference_Invalid = 23021,
        Batch_Data_Conn_Not_Specified = 23022,

        /// <summary>
        /// CheckListDef uses its 010 slot for a duplicate check code rather than a duplicate name.
        /// </summary>
        CheckListDef_List_Error = 24001,
        CheckListDef_Commit_Error = 24002,
        CheckListDef_Add_Custom_Error = 24003,
        CheckListDef_Edit_Custom_Error = 24004,
        CheckListDef_Validate_Custom_Error = 24005,
        CheckListDef_Delete_Custom_Error = 24006,
        CheckListDef_CheckCode_Already_Exists = 24010,
        CheckListDef_Not_Referenced = 24020,
        CheckListDef_Reference_Invalid = 24021,
        CheckListDef_Data_Conn_Not_Specified = 24022,

        /// <summary>
        /// Audit has the tail from 001 to 006 and 020 to 022, nothing at 007 or 010.
        /// </summary>
        Audit_List_Error = 25001,
        Audit_Commit_Error = 25002,
        Audit_Add_Custom_Error = 25003,
        Audit_Edit_Custom_Error = 25004,
        Audit_Validate_Custom_Error = 25005,
        Audit_Delete_Custom_Error = 25006,
        Audit_Not_Referenced = 25020,
        Audit_Reference_Invalid = 25021,
        Audit_Data_Conn_Not_Specified = 25022,

        /// <summary>
        /// Label carries both uniqueness codes, 26010 and 26011, like Field.
        /// </summary>
        Label_List_Error = 26001,
        Label_Commit_Error = 26002,
        Label_Add_Custom_Error = 26003,
        Label_Edit_Custom_Error = 26004,
        Label_Validate_Custom_Error = 26005,
        Label_Delete_Custom_Error = 26006,
        Label_Name_Already_Exists = 26010,
        Label_Number_Already_Exists = 26011,
        Label_Not_Referenced = 26020,
        Label_Reference_Invalid = 26021,
        Label_Data_Conn_Not_Specified = 26022,

        /// <summary>
        /// Overlay has the longest run in its block: name and number at 010 and 011,
        /// missing/load/save at 012 to 014, and an empty-name code at 27023 after the usual 022.
        /// </summary>
        Overlay_List_Error = 27001,
        Overlay_Commit_Error = 27002,
        Overlay_Add_Custom_Error = 27003,
        Overlay_Edit_Custom_Error = 27004,
        Overlay_Validate_Custom_Error = 27005,
        Overlay_Delete_Custom_Error = 27006,
        Overlay_Name_Already_Exists = 27010,
        Overlay_Number_Already_Exists = 27011,
        Overlay_Does_Not_Exist = 27012,
        Overlay_Load_Error = 27013,
        Overlay_Save_Error = 27014,
        Overlay_Not_Referenced = 27020,
        Overlay_Reference_Invalid = 27021,
        Overlay_Data_Conn_Not_Specified = 27022,
        Overlay_Name_Empty = 27023,

        /// <summary>
        /// Reason mirrors Label: name at 010 and number at 011, no sync.
        /// </summary>
        Reason_List_Error = 28001,
        Reason_Commit_Error = 28002,
        Reason_Add_Custom_Error = 28003,
        Reason_Edit_Custom_Error = 28004,
        Reason_Validate_Custom_Error = 28005,
        Reason_Delete_Custom_Error = 28006,
        Reason_Name_Already_Exists = 28010,
        Reason_Number_Already_Exists = 28011,
        Reason_Not_Referenced = 28020,
        Reason_Reference_Invalid = 28021,
        Reason_Data_Conn_Not_Specified = 28022,

        /// <summary>
        /// CAR and the next five groups put a Roll_Frame_Already_Exists member at 010, so 29010,
        /// 30010, 31010, 32010, 33010 and 34010 all name that check under different prefixes.
        /// </summary>
        CAR_List_Error = 29001,
        CAR_Commit_Error = 29002,
        CAR_Add_Custom_Error = 29003,
        CAR_Edit_Custom_Error = 29004,
        CAR_Validate_Custom_Error = 29005,
        CAR_Delete_Custom_Error = 29006,
        CAR_Roll_Frame_Already_Exists = 29010,
        CAR_Not_Referenced = 29020,
        CAR_Reference_Invalid = 29021,
        CAR_Data_Conn_Not_Specified = 29022,

        /// <summary>
        /// ChecklistItem through DocLocation, 30001 to 34022, repeat the CAR shape member for
        /// member, so only the thousands digit tells them apart; for example 32020 is
        /// FileLabel_Not_Referenced.
        /// </summary>
        ChecklistItem_List_Error = 30001,
        ChecklistItem_Commit_Error = 30002,
        ChecklistItem_Add_Custom_Error = 30003,
        ChecklistItem_Edit_Custom_Error = 30004,
        ChecklistItem_Validate_Custom_Error = 30005,
        ChecklistItem_Delete_Custom_Error = 30006,
        ChecklistItem_Roll_Frame_Already_Exists = 30010,
        ChecklistItem_Not_Referenced = 30020,
        ChecklistItem_Reference_Invalid = 30021,
        ChecklistItem_Data_Conn_Not_Specified = 30022,

        Checkout_List_Error = 31001,
        Checkout_Commit_Error = 31002,
        Checkout_Add_Custom_Error = 31003,
        Checkout_Edit_Custom_Error = 31004,
        Checkout_Validate_Custom_Error = 31005,
        Checkout_Delete_Custom_Error = 31006,
        Checkout_Roll_Frame_Already_Exists = 31010,
        Checkout_Not_Referenced = 31020,
        Checkout_Reference_Invalid = 31021,
        Checkout_Data_Conn_Not_Specified = 31022,

        FileLabel_List_Error = 32001,
        FileLabel_Commit_Error = 32002,
        FileLabel_Add_Custom_Error = 32003,
        FileLabel_Edit_Custom_Error = 32004,
        FileLabel_Validate_Custom_Error = 32005,
        FileLabel_Delete_Custom_Error = 32006,
        FileLabel_Roll_Frame_Already_Exists = 32010,
        FileLabel_Not_Referenced = 32020,
        FileLabel_Reference_Invalid = 32021,
        FileLabel_Data_Conn_Not_Specified = 32022,

        ExtraData_List_Error = 33001,
        ExtraData_Commit_Error = 33002,
        ExtraData_Add_Custom_Error = 33003,
        ExtraData_Edit_Custom_Error = 33004,
        ExtraData_Validate_Custom_Error = 33005,
        ExtraData_Delete_Custom_Error = 33006,
        ExtraData_Roll_Frame_Already_Exists = 33010,
        ExtraData_Not_Referenced = 33020,
        ExtraData_Reference_Invalid = 33021,
        ExtraData_Data_Conn_Not_Specified = 33022,

        DocLocation_List_Error = 34001,
        DocLocation_Commit_Error = 34002,
        DocLocation_Add_Custom_Error = 34003,
        DocLocation_Edit_Custom_Error = 34004,
        DocLocation_Validate_Custom_Error = 34005,
        DocLocation_Delete_Custom_Error = 34006,
        DocLocation_Roll_Frame_Already_Exists = 34010,
        DocLocation_Not_Referenced = 34020,
        DocLocation_Reference_Invalid = 34021,
        DocLocation_Data_Conn_Not_Specified = 34022,

        /// <summary>
        /// Eform's block holds missing/load/save at 011 to 013 and a category-exists code at 35023;
        /// its sync code is at 86027, outside the block.
        /// </summary>
        Eform_List_Error = 35001,
        Eform_Commit_Error = 35002,
        Eform_Add_Custom_Error = 35003,
        Eform_Edit_Custom_Error = 35004,
        Eform_Validate_Custom_Error = 35005,
        Eform_Delete_Custom_Error = 35006,
        Eform_Name_Already_Exists = 35010,
        Eform_Does_Not_Exist = 35011,
        Eform_Load_Error = 35012,
        Eform_Save_Error = 35013,
        Eform_Not_Referenced = 35020,
        Eform_Reference_Invalid = 35021,
        Eform_Data_Conn_Not_Specified = 35022,
        Eform_Category_Already_Exists = 35023,

        /// <summary>
        /// Route places its parent-tree code at 011, inside the 010s, while RouteStep puts its own
        /// at 023 after the data-connection code.
        /// </summary>
        Route_List_Error = 36001,
        Route_Commit_Error = 36002,
        Route_Add_Custom_Error = 36003,
        Route_Edit_Custom_Error = 36004,
        Route_Validate_Custom_Error = 36005,
        Route_Delete_Custom_Error = 36006,
        Route_Name_Already_Exists = 36010,
        Route_Object_Not_In_Parent_Tree = 36011,
        Route_Not_Referenced = 36020,
        Route_Reference_Invalid = 36021,
        Route_Data_Conn_Not_Specified = 36022,
        /// <summary>
        /// Numbered 86029 far from Route's 36000 block; SubDivider_Commit_Error has the same value,
        /// so the two compare equal and one switch cannot list both as case labels.
        /// </summary>
        Route_Commit_Error_UnableToAssign = 86029,

        /// <summary>
        /// RouteStep adds 37023 for an object not in its parent tree; RouteStepTask below has no
        /// such member.
        /// </summary>
        RouteStep_List_Error = 37001,
        RouteStep_Commit_Error = 37002,
        RouteStep_Add_Custom_Error = 37003,
        RouteStep_Edit_Custom_Error = 37004,
        RouteStep_Validate_Custom_Error = 37005,
        RouteStep_Delete_Custom_Error = 37006,
        RouteStep_Name_Already_Exists = 37010,
        RouteStep_Not_Referenced = 37020,
        RouteStep_Reference_Invalid = 37021,
        RouteStep_Data_Conn_Not_Specified = 37022,
        RouteStep_Object_Not_In_Parent_Tree = 37023,

        /// <summary>
        /// RouteStepTask follows the tail with name exists at 38010 and no sync.
        /// </summary>
        RouteStepTask_List_Error = 38001,
        RouteStepTask_Commit_Error = 38002,
        RouteStepTask_Add_Custom_Error = 38003,
        RouteStepTask_Edit_Custom_Error = 38004,
        RouteStepTask_Validate_Custom_Error = 38005,
        RouteStepTask_Delete_Custom_Error = 38006,
        RouteStepTask_Name_Already_Exists = 38010,
        RouteStepTask_Not_Referenced = 38020,
        RouteStepTask_Reference_Invalid = 38021,
        RouteStepTask_Data_Conn_Not_Specified = 38022,

        /// <summary>
        /// EformData and EFormDetail, in the 39000 and 40000 blocks, have identical shapes with
        /// name exists at 010.
        /// </summary>
        EformData_List_Error = 39001,
        EformData_Commit_Error = 39002,
        EformData_Add_Custom_Error = 39003,
        EformData_Edit_Custom_Error = 39004,
        EformData_Validate_Custom_Error = 39005,
        EformData_Delete_Custom_Error = 39006,
        EformData_Name_Already_Exists = 39010,
        EformData_Not_Referenced = 39020,
        EformData_Reference_Invalid = 39021,
        EformData_Data_Conn_Not_Specified = 39022,

        EFormDetail_List_Error = 40001,
        EFormDetail_Commit_Error = 40002,
        EFormDetail_Add_Custom_Error = 40003,
        EFormDetail_Edit_Custom_Error = 40004,
        EFormDetail_Validate_Custom_Error = 40005,
        EFormDetail_Delete_Custom_Error = 40006,
        EFormDetail_Name_Already_Exists = 40010,
        EFormDetail_Not_Referenced = 40020,
        EFormDetail_Reference_Invalid = 40021,
        EFormDetail_Data_Conn_Not_Specified = 40022,

        /// <summary>
        /// DocumentText has no 010 member at all, only the 001 to 006 and 020 to 022 parts.
        /// </summary>
        DocumentText_List_Error = 41001,
        DocumentText_Commit_Error = 41002,
        DocumentText_Add_Custom_Error = 41003,
        DocumentText_Edit_Custom_Error = 41004,
        DocumentText_Validate_Custom_Error = 41005,
        DocumentText_Delete_Custom_Error = 41006,
        DocumentText_Not_Referenced = 41020,
        DocumentText_Reference_Invalid = 41021,
        DocumentText_Data_Conn_Not_Specified = 41022,

        /// <summary>
        /// DocumentSig uses 010 to 012 for missing, load and save, the same offsets as Document's
        /// block.
        /// </summary>
        DocumentSig_List_Error = 42001,
        DocumentSig_Commit_Error = 42002,
        DocumentSig_Add_Custom_Error = 42003,
        DocumentSig_Edit_Custom_Error = 42004,
        DocumentSig_Validate_Custom_Error = 42005,
        DocumentSig_Delete_Custom_Error = 42006,
        DocumentSig_Does_Not_Exist = 42010,
        DocumentSig_Load_Error = 42011,
        DocumentSig_Save_Error = 42012,
        DocumentSig_Not_Referenced = 42020,
        DocumentSig_Reference_Invalid = 42021,
        DocumentSig_Data_Conn_Not_Specified = 42022,

        /// <summary>
        /// DocumentSec uses only the basic tail, with no 007 or 01x members.
        /// </summary>
        DocumentSec_List_Error = 43001,
        DocumentSec_Commit_Error = 43002,
        DocumentSec_Add_Custom_Error = 43003,
        DocumentSec_Edit_Custom_Error = 43004,
        DocumentSec_Validate_Custom_Error = 43005,
        DocumentSec_Delete_Custom_Error = 43006,
        DocumentSec_Not_Referenced = 43020,
        DocumentSec_Reference_Invalid = 43021,
        DocumentSec_Data_Conn_Not_Specified = 43022,

        /// <summary>
        /// DocumentRel ends at 022, and 44023 inside its block carries a DocumentRevision prefix
        /// instead.
        /// </summary>
        DocumentRel_List_Error = 44001,
        DocumentRel_Commit_Error = 44002,
        DocumentRel_Add_Custom_Error = 44003,
        DocumentRel_Edit_Custom_Error = 44004,
        DocumentRel_Validate_Custom_Error = 44005,
        DocumentRel_Delete_Custom_Error = 44006,
        DocumentRel_Not_Referenced = 44020,
        DocumentRel_Reference_Invalid = 44021,
        DocumentRel_Data_Conn_Not_Specified = 44022,
        DocumentRevision_Delete_Custom_Error = 44023,

        /// <summary>
        /// Monitor uses the basic tail; nothing at 007 or 010.
        /// </summary>
        Monitor_List_Error = 45001,
        Monitor_Commit_Error = 45002,
        Monitor_Add_Custom_Error = 45003,
        Monitor_Edit_Custom_Error = 45004,
        Monitor_Validate_Custom_Error = 45005,
        Monitor_Delete_Custom_Error = 45006,
        Monitor_Not_Referenced = 45020,
        Monitor_Reference_Invalid = 45021,
        Monitor_Data_Conn_Not_Specified = 45022,

        /// <summary>
        /// ChangeLog has only list, commit and add; there are no edit, validate or delete members
        /// for it.
        /// </summary>
        ChangeLog_List_Error = 46001,
        ChangeLog_Commit_Error = 46002,
        ChangeLog_Add_Custom_Error = 46003,

        /// <summary>
        /// Request and RoutedItem, at 47000 and 48000, share the basic tail; RoutedItem's
        /// model-level codes run from 75093 to 75106.
        /// </summary>
        Request_List_Error = 47001,
        Request_Commit_Error = 47002,
        Request_Add_Custom_Error = 47003,
        Request_Edit_Custom_Error = 47004,
        Request_Validate_Custom_Error = 47005,
        Request_Delete_Custom_Error = 47006,
        Request_Not_Referenced = 47020,
        Request_Reference_Invalid = 47021,
        Request_Data_Conn_Not_Specified = 47022,

        RoutedItem_List_Error = 48001,
        RoutedItem_Commit_Error = 48002,
        RoutedItem_Add_Custom_Error = 48003,
        RoutedItem_Edit_Custom_Error = 48004,
        RoutedItem_Validate_Custom_Error = 48005,
        RoutedItem_Delete_Custom_Error = 48006,
        RoutedItem_Not_Referenced = 48020,
        RoutedItem_Reference_Invalid = 48021,
        RoutedItem_Data_Conn_Not_Specified = 48022,

        /// <summary>
        /// ExtendedProperty follows the basic tail; a model-level delete code is at 75077.
        /// </summary>
        ExtendedProperty_List_Error = 49001,
        ExtendedProperty_Commit_Error = 49002,
        ExtendedProperty_Add_Custom_Error = 49003,
        ExtendedProperty_Edit_Custom_Error = 49004,
        ExtendedProperty_Validate_Custom_Error = 49005,
        ExtendedProperty_Delete_Custom_Error = 49006,
        ExtendedProperty_Not_Referenced = 49020,
        ExtendedProperty_Reference_Invalid = 49021,
        ExtendedProperty_Data_Conn_Not_Specified = 49022,

        /// <summary>
        /// Server has a sync member at 50007; ServerGroup repeats this shape at 73000.
        /// </summary>
        Server_List_Error = 50001,
        Server_Commit_Error = 50002,
        Server_Add_Custom_Error = 50003,
        Server_Edit_Custom_Error = 50004,
        Server_Validate_Custom_Error = 50005,
        Server_Delete_Custom_Error = 50006,
        Server_Sync_Custom_Error = 50007,
        Server_Not_Referenced = 50020,
        Server_Reference_Invalid = 50021,
        Server_Data_Conn_Not_Specified = 50022,

        /// <summary>
        /// Clipboard uses the basic tail; model-level clipboard operations are numbered 75146 to
        /// 75152.
        /// </summary>
        Clipboard_List_Error = 51001,
        Clipboard_Commit_Error = 51002,
        Clipboard_Add_Custom_Error = 51003,
        Clipboard_Edit_Custom_Error = 51004,
        Clipboard_Validate_Custom_Error = 51005,
        Clipboard_Delete_Custom_Error = 51006,
        Clipboard_Not_Referenced = 51020,
        Clipboard_Reference_Invalid = 51021,
        Clipboard_Data_Conn_Not_Specified = 51022,

        /// <summary>
        /// A single member in the 52000 block.
        /// </summary>
        RouteNext_Data_Error = 52001,

        /// <summary>
        /// Setting stops at 006 with no reference or data-connection members.
        /// </summary>
        Setting_List_Error = 53001,
        Setting_Commit_Error = 53002,
        Setting_Add_Custom_Error = 53003,
        Setting_Edit_Custom_Error = 53004,
        Setting_Validate_Custom_Error = 53005,
        Setting_Delete_Custom_Error = 53006,

        /// <summary>
        /// Workflow codes start at 54000 rather than 54001 and step by one through 54007.
        /// </summary>
        Workflow_Error_No_Document = 54000,
        Workflow_Error_No_Business_Obj = 54001,
        Workflow_Error_No_Route = 54002,
        Workflow_Error_Could_Not_Route = 54003,
        Workflow_Error_RouteStep_Groups_Or_Users_Empty = 54004,
        Workflow_Error_RouteStep_EvaluateSubjectAndBodyForEmail = 54005,
        Workflow_Error_RouteItem_Could_Not_Save = 54006,
        Workflow_Error_RouteStep_Could_Not_Find_Steps = 54007,

        /// <summary>
        /// 55001 to 55004 carry no entity prefix; two are parent-tree codes and one is a generic
        /// not-found code.
        /// </summary>
        Business_Object_Not_In_Parent_Tree = 55001,
        Parent_Object_Not_In_Parent_Tree = 55002,

        BL_DataListError = 55003,
        Object_Not_Found = 55004,

        /// <summary>
        /// Plugin follows the tail with name exists at 56010 and no sync.
        /// </summary>
        Plugin_List_Error = 56001,
        Plugin_Commit_Error = 56002,
        Plugin_Add_Custom_Error = 56003,
        Plugin_Edit_Custom_Error = 56004,
        Plugin_Validate_Custom_Error = 56005,
        Plugin_Delete_Custom_Error = 56006,
        Plugin_Name_Already_Exists = 56010,
        Plugin_Not_Referenced = 56020,
        Plugin_Reference_Invalid = 56021,
        Plugin_Data_Conn_Not_Specified = 56022,

        /// <summary>
        /// Report has sync at 57007; its parameter and sort groups are the 58000 and 64000 blocks.
        /// </summary>
        Report_List_Error = 57001,
        Report_Commit_Error = 57002,
        Report_Add_Custom_Error = 57003,
        Report_Edit_Custom_Error = 57004,
        Report_Validate_Custom_Error = 57005,
        Report_Delete_Custom_Error = 57006,
        Report_Sync_Custom_Error = 57007,
        Report_Not_Referenced = 57020,
        Report_Reference_Invalid = 57021,
        Report_Data_Conn_Not_Specified = 57022,

        ReportParm_List_Error = 58001,
        ReportParm_Commit_Error = 58002,
        ReportParm_Add_Custom_Error = 58003,
        ReportParm_Edit_Custom_Error = 58004,
        ReportParm_Validate_Custom_Error = 58005,
        ReportParm_Delete_Custom_Error = 58006,
        ReportParm_Not_Referenced = 58020,
        ReportParm_Reference_Invalid = 58021,
        ReportParm_Data_Conn_Not_Specified = 58022,

        /// <summary>
        /// Annotation follows the basic tail; model-level annotation codes sit at 75064 to 75066.
        /// </summary>
        Annotation_List_Error = 59001,
        Annotation_Commit_Error = 59002,
        Annotation_Add_Custom_Error = 59003,
        Annotation_Edit_Custom_Error = 59004,
        Annotation_Validate_Custom_Error = 59005,
        Annotation_Delete_Custom_Error = 59006,
        Annotation_Not_Referenced = 59020,
        Annotation_Reference_Invalid = 59021,
        Annotation_Data_Conn_Not_Specified = 59022,

        /// <summary>
        /// Vendor, EformProcess and EformProcessStep all use 60001 to 60022, so members with the
        /// same suffix are equal: Vendor_List_Error, EformProcess_List_Error and
        /// EformProcessStep_List_Error are all 60001, and converting 60001 back to a name may yield
        /// any of the three.
        /// </summary>
        Vendor_List_Error = 60001,
        Vendor_Commit_Error = 60002,
        Vendor_Add_Custom_Error = 60003,
        Vendor_Edit_Custom_Error = 60004,
        Vendor_Validate_Custom_Error = 60005,
        Vendor_Delete_Custom_Error = 60006,
        Vendor_Sync_Custom_Error = 60007,
        Vendor_Name_Already_Exists = 60010,
        Vendor_Not_Referenced = 60020,
        Vendor_Reference_Invalid = 60021,
        Vendor_Data_Conn_Not_Specified = 60022,

        /// <summary>
        /// Only 60011, the parent-tree member, is unique to EformProcess; every other member here
        /// equals a Vendor member.
        /// </summary>
        EformProcess_List_Error = 60001,
        EformProcess_Commit_Error = 60002,
        EformProcess_Add_Custom_Error = 60003,
        EformProcess_Edit_Custom_Error = 60004,
        EformProcess_Validate_Custom_Error = 60005,
        EformProcess_Delete_Custom_Error = 60006,
        EformProcess_Sync_Custom_Error = 60007,
        EformProcess_Name_Already_Exists = 60010,
        EformProcess_Object_Not_In_Parent_Tree = 60011,
        EformProcess_Not_Referenced = 60020,
        EformProcess_Reference_Invalid = 60021,
        EformProcess_Data_Conn_Not_Specified = 60022,

        /// <summary>
        /// Every member in this group equals the Vendor and EformProcess member with the same
        /// suffix, so a comparison cannot tell these three groups apart.
        /// </summary>
        EformProcessStep_List_Error = 60001,
        EformProcessStep_Commit_Error = 60002,
        EformProcessStep_Add_Custom_Error = 60003,
        EformProcessStep_Edit_Custom_Error = 60004,
        EformProcessStep_Validate_Custom_Error = 60005,
        EformProcessStep_Delete_Custom_Error = 60006,
        EformProcessStep_Sync_Custom_Error = 60007,
        EformProcessStep_Name_Already_Exists = 60010,
        EformProcessStep_Not_Referenced = 60020,
        EformProcessStep_Reference_Invalid = 60021,
        EformProcessStep_Data_Conn_Not_Specified = 60022,

        /// <summary>
        /// EformGroup places name exists at 010 and missing/load/save at 011 to 013.
        /// </summary>
        EformGroup_List_Error = 61001,
        EformGroup_Commit_Error = 61002,
        EformGroup_Add_Custom_Error = 61003,
        EformGroup_Edit_Custom_Error = 61004,
        EformGroup_Validate_Custom_Error = 61005,
        EformGroup_Delete_Custom_Error = 61006,
        Eformgroup_Sync_Custom_Error = 61007,
        EformGroup_Name_Already_Exists = 61010,
        EformGroup_Does_Not_Exist = 61011,
        EformGroup_Load_Error = 61012,
        EformGroup_Save_Error = 61013,
        EformGroup_Not_Referenced = 61020,
        EformGroup_Reference_Invalid = 61021,
        EformGroup_Data_Conn_Not_Specified = 61022,

        /// <summary>
        /// FieldSecurity and FileSecurity, at 62000 and 63000, have the same full shape: sync at
        /// 007, name at 010, missing/load/save at 011 to 013.
        /// </summary>
        FieldSecurity_List_Error = 62001,
        FieldSecurity_Commit_Error = 62002,
        FieldSecurity_Add_Custom_Error = 62003,
        FieldSecurity_Edit_Custom_Error = 62004,
        FieldSecurity_Validate_Custom_Error = 62005,
        FieldSecurity_Delete_Custom_Error = 62006,
        FieldSecurity_Sync_Custom_Error = 62007,
        FieldSecurity_Name_Already_Exists = 62010,
        FieldSecurity_Does_Not_Exist = 62011,
        FieldSecurity_Load_Error = 62012,
        FieldSecurity_Save_Error = 62013,
        FieldSecurity_Not_Referenced = 62020,
        FieldSecurity_Reference_Invalid = 62021,
        FieldSecurity_Data_Conn_Not_Specified = 62022,

        FileSecurity_List_Error = 63001,
        FileSecurity_Commit_Error = 63002,
        FileSecurity_Add_Custom_Error = 63003,
        FileSecurity_Edit_Custom_Error = 63004,
        FileSecurity_Validate_Custom_Error = 63005,
        FileSecurity_Delete_Custom_Error = 63006,
        FileSecurity_Sync_Custom_Error = 63007,
        FileSecurity_Name_Already_Exists = 63010,
        FileSecurity_Does_Not_Exist = 63011,
        FileSecurity_Load_Error = 63012,
        FileSecurity_Save_Error = 63013,
        FileSecurity_Not_Referenced = 63020,
        FileSecurity_Reference_Invalid = 63021,
        FileSecurity_Data_Conn_Not_Specified = 63022,

        /// <summary>
        /// ReportSort has only the basic tail.
        /// </summary>
        ReportSort_List_Error = 64001,
        ReportSort_Commit_Error = 64002,
        ReportSort_Add_Custom_Error = 64003,
        ReportSort_Edit_Custom_Error = 64004,
        ReportSort_Validate_Custom_Error = 64005,
        ReportSort_Delete_Custom_Error = 64006,
        ReportSort_Not_Referenced = 64020,
        ReportSort_Reference_Invalid = 64021,
        ReportSort_Data_Conn_Not_Specified = 64022,

        /// <summary>
        /// RouteStepFieldUpdate's 010 member guards uniqueness of an update field number.
        /// </summary>
        RouteStepFieldUpdate_List_Error = 65001,
        RouteStepFieldUpdate_Commit_Error = 65002,
        RouteStepFieldUpdate_Add_Custom_Error = 65003,
        RouteStepFieldUpdate_Edit_Custom_Error = 65004,
        RouteStepFieldUpdate_Validate_Custom_Error = 65005,
        RouteStepFieldUpdate_Delete_Custom_Error = 65006,
        RouteStepFieldUpdate_UpdateFieldNumber_Already_Exists = 65010,
        RouteStepFieldUpdate_Not_Referenced = 65020,
        RouteStepFieldUpdate_Reference_Invalid = 65021,
        RouteStepFieldUpdate_Data_Conn_Not_Specified = 65022,

        /// <summary>
        /// Page uses 010 to 012 for missing, load and save, the same offsets as Document.
        /// </summary>
        Page_List_Error = 66001,
        Page_Commit_Error = 66002,
        Page_Add_Custom_Error = 66003,
        Page_Edit_Custom_Error = 66004,
        Page_Validate_Custom_Error = 66005,
        Page_Delete_Custom_Error = 66006,
        Page_Does_Not_Exist = 66010,
        Page_Load_Error = 66011,
        Page_Save_Error = 66012,
        Page_Not_Referenced = 66020,
        Page_Reference_Invalid = 66021,
        Page_Data_Conn_Not_Specified = 66022,

        /// <summary>
        /// RouteStepChecklist's name-exists member is 67013, declared before 67010 to 67012; order
        /// in the source has no effect on values.
        /// </summary>
        RouteStepChecklist_List_Error = 67001,
        RouteStepChecklist_Commit_Error = 67002,
        RouteStepChecklist_Add_Custom_Error = 67003,
        RouteStepChecklist_Edit_Custom_Error = 67004,
        RouteStepChecklist_Validate_Custom_Error = 67005,
        RouteStepChecklist_Delete_Custom_Error = 67006,
        RouteStepChecklist_Name_Already_Exists = 67013,
        RouteStepChecklist_Does_Not_Exist = 67010,
        RouteStepChecklist_Load_Error = 67011,
        RouteStepChecklist_Save_Error = 67012,
        RouteStepChecklist_Not_Referenced = 67020,
        RouteStepChecklist_Reference_Invalid = 67021,
        RouteStepChecklist_Data_Conn_Not_Specified = 67022,

        /// <summary>
        /// Scope uses the basic tail only.
        /// </summary>
        Scope_List_Error = 68001,
        Scope_Commit_Error = 68002,
        Scope_Add_Custom_Error = 68003,
        Scope_Edit_Custom_Error = 68004,
        Scope_Validate_Custom_Error = 68005,
        Scope_Delete_Custom_Error = 68006,
        Scope_Not_Referenced = 68020,
        Scope_Reference_Invalid = 68021,
        Scope_Data_Conn_Not_Specified = 68022,

        /// <summary>
        /// Widget's name-exists code is 69030 rather than 010.
        /// </summary>
        Widget_List_Error = 69001,
        Widget_Commit_Error = 69002,
        Widget_Add_Custom_Error = 69003,
        Widget_Edit_Custom_Error = 69004,
        Widget_Validate_Custom_Error = 69005,
        Widget_Delete_Custom_Error = 69006,
        Widget_Not_Referenced = 69020,
        Widget_Reference_Invalid = 69021,
        Widget_Data_Conn_Not_Specified = 69022,
        Widget_Name_Already_Exists = 69030,

        /// <summary>
        /// ProcessRouteRevision, ScheduledJob, ScheduledJobExec, in the 70000 to 72000 blocks,
        /// share the basic tail.
        /// </summary>
        ProcessRouteRevision_List_Error = 70001,
        ProcessRouteRevision_Commit_Error = 70002,
        ProcessRouteRevision_Add_Custom_Error = 70003,
        ProcessRouteRevision_Edit_Custom_Error = 70004,
        ProcessRouteRevision_Validate_Custom_Error = 70005,
        ProcessRouteRevision_Delete_Custom_Error = 70006,
        ProcessRouteRevision_Not_Referenced = 70020,
        ProcessRouteRevision_Reference_Invalid = 70021,
        ProcessRouteRevision_Data_Conn_Not_Specified = 70022,

        ScheduledJob_List_Error = 71001,
        ScheduledJob_Commit_Error = 71002,
        ScheduledJob_Add_Custom_Error = 71003,
        ScheduledJob_Edit_Custom_Error = 71004,
        ScheduledJob_Validate_Custom_Error = 71005,
        ScheduledJob_Delete_Custom_Error = 71006,
        ScheduledJob_Not_Referenced = 71020,
        ScheduledJob_Reference_Invalid = 71021,
        ScheduledJob_Data_Conn_Not_Specified = 71022,

        ScheduledJobExec_List_Error = 72001,
        ScheduledJobExec_Commit_Error = 72002,
        ScheduledJobExec_Add_Custom_Error = 72003,
        ScheduledJobExec_Edit_Custom_Error = 72004,
        ScheduledJobExec_Validate_Custom_Error = 72005,
        ScheduledJobExec_Delete_Custom_Error = 72006,
        ScheduledJobExec_Not_Referenced = 72020,
        ScheduledJobExec_Reference_Invalid = 72021,
        ScheduledJobExec_Data_Conn_Not_Specified = 72022,

        /// <summary>
        /// ServerGroup mirrors Server, with sync at 73007.
        /// </summary>
        ServerGroup_List_Error = 73001,
        ServerGroup_Commit_Error = 73002,
        ServerGroup_Add_Custom_Error = 73003,
        ServerGroup_Edit_Custom_Error = 73004,
        ServerGroup_Validate_Custom_Error = 73005,
        ServerGroup_Delete_Custom_Error = 73006,
        ServerGroup_Sync_Custom_Error = 73007,
        ServerGroup_Not_Referenced = 73020,
        ServerGroup_Reference_Invalid = 73021,
        ServerGroup_Data_Conn_Not_Specified = 73022,

        /// <summary>
        /// AutomationEvent and RoutePath use the basic tail at 74000 and 75000.
        /// </summary>
        AutomationEvent_List_Error = 74001,
        AutomationEvent_Commit_Error = 74002,
        AutomationEvent_Add_Custom_Error = 74003,
        AutomationEvent_Edit_Custom_Error = 74004,
        AutomationEvent_Validate_Custom_Error = 74005,
        AutomationEvent_Delete_Custom_Error = 74006,
        AutomationEvent_Not_Referenced = 74020,
        AutomationEvent_Reference_Invalid = 74021,
        AutomationEvent_Data_Conn_Not_Specified = 74022,

        RoutePath_List_Error = 75001,
        RoutePath_Commit_Error = 75002,
        RoutePath_Add_Custom_Error = 75003,
        RoutePath_Edit_Custom_Error = 75004,
        RoutePath_Validate_Custom_Error = 75005,
        RoutePath_Delete_Custom_Error = 75006,
        RoutePath_Not_Referenced = 75020,
        RoutePath_Reference_Invalid = 75021,
        RoutePath_Data_Conn_Not_Specified = 75022,

        /// <summary>
        /// Template does not start a new block; it continues from RoutePath's 75022 in plain
        /// sequence, 75023 to 75036.
        /// </summary>
        Template_List_Error = 75023,
        Template_Commit_Error = 75024,
        Template_Add_Custom_Error = 75025,
        Template_Edit_Custom_Error = 75026,
        Template_Validate_Custom_Error = 75027,
        Template_Delete_Custom_Error = 75028,
        Template_Not_Referenced = 75029,
        Template_Reference_Invalid = 75030,
        Template_Data_Conn_Not_Specified = 75031,
        Template_Name_Already_Exists = 75032,
        Template_Number_Already_Exists = 75033,
        Template_Does_Not_Exist = 75034,
        Template_Load_Error = 75035,
        Template_Save_Error = 75036,

        /// <summary>
        /// FBRegexPattern continues the same sequence from 75037 to 75050, with the same fourteen
        /// suffixes as Template.
        /// </summary>
        FBRegexPattern_List_Error = 75037,
        FBRegexPattern_Commit_Error = 75038,
        FBRegexPattern_Add_Custom_Error = 75039,
        FBRegexPattern_Edit_Custom_Error = 75040,
        FBRegexPattern_Validate_Custom_Error = 75041,
        FBRegexPattern_Delete_Custom_Error = 75042,
        FBRegexPattern_Not_Referenced = 75043,
        FBRegexPattern_Reference_Invalid = 75044,
        FBRegexPattern_Data_Conn_Not_Specified = 75045,
        FBRegexPattern_Name_Already_Exists = 75046,
        FBRegexPattern_Number_Already_Exists = 75047,
        FBRegexPattern_Does_Not_Exist = 75048,
        FBRegexPattern_Load_Error = 75049,
        FBRegexPattern_Save_Error = 75050,

        /// <summary>
        /// From 75051 the sequence goes on with a generic code and then Error_In_ members numbered
        /// by one through 75175; each name pairs a class name with an operation.
        /// </summary>
        Generic_ErrorCode = 75051,
        Error_In_FBRedirectController_StartPageTab_Generic_ErrorCode = 75052,
        Error_In_FBRedirectController_StartPage_Generic_ErrorCode = 75053,
        Error_In_FileController_Add_Edit_File = 75054,
        Error_In_FileController_Add_File_With_Document = 75055,
        Error_In_FileController_Save_Eform_Or_Eform_Process = 75056,
        Error_In_WebViewerController_Create_Viewer_Tree = 75057,
        Error_In_WorkflowController_Index = 75058,
        Error_In_WorkflowController_Get_Saved_Multi_All_User_List_Mobile = 75059,
        Error_In_WorkflowController_Get_Queue_Item = 75060,
        Error_In_EmailModel_Send_Email_Link = 75061,
        Error_In_EmailModel_Send_Email = 75062,
        Error_In_ActivityAuditLogViewModel_Run_Report = 75063,
        Error_In_AnnotationModel_Save_Annotations = 75064,
        Error_In_AnnotationModel_Burn_Annotations = 75065,
        Error_In_AnnotationModel_Get_Doc_With_Annotations = 75066,
        Error_In_BoxModel_Add_Update = 75067,
        Error_In_BoxModel_Add = 75068,
        Error_In_DocumentModel_Get_Document = 75069,
        Error_In_DocumentModel_Save_Document_Note = 75070,
        Error_In_DocumentSigModel_Add_Doc_Signature = 75071,
        Error_In_DocumentSigModel_Delete_Doc_Signature = 75072,
        Error_In_EformModel_Generate_Eform = 75073,
        Error_In_EformModel_Merge_Eform = 75074,
        Error_In_EformModel_Get_EForm_Count_By_ProjectID = 75075,
        Error_In_EformModel_Get_EForm_Processes_Count = 75076,
        Error_In_ExtendedPropertyModel_Delete_Extended_Properties_By_ID = 75077,
        Error_In_FieldModel_Get_Field_By_Project = 75078,
        Error_In_FieldModel_Get_Key_Field = 75079,
        Error_In_FieldModel_Get_Key_Visual_Field = 75080,
        Error_In_FieldModel_Get_FieldInfo = 75081,
        Error_In_FieldModel_Get_FieldName_And_Value = 75082,
        Error_In_FileModel_Get_File_By_ID = 75083,
        Error_In_FileModel_Delete_Files = 75084,
        Error_In_FileModel_Delete_Files_By_FileID = 75085,
        Error_In_FileModel_Get_File_By_Field_Name = 75086,
        Error_In_FileModel_Get_File_By_DocID = 75087,
        Error_In_FileModel_Get_File_By_Key_Value = 75088,
        Error_In_FileModel_Get_File_By_Key_Visual_Value = 75089,
        Error_In_FileModel_Get_File_List = 75090,
        Error_In_GlobalSearchModel_Get_Checkout_Files = 75091,
        Error_In_GlobalSearchModel_Get_CheckIn_Files = 75092,
        Error_In_RoutedItemModel_Document_Workflow_Accept = 75093,
        Error_In_RoutedItemModel_Update_All_RoutedItem_CheckList = 75094,
        Error_In_RoutedItemModel_Update_User_Picker_List = 75095,
        Error_In_RoutedItemModel_Update_RoutedItem_CheckList = 75096,
        Error_In_RoutedItemModel_Document_Workflow_Reject = 75097,
        Error_In_RoutedItemModel_Workflow_Set_DueDate = 75098,
        Error_In_RoutedItemModel_Workflow_ReAssign_All = 75099,
        Error_In_RoutedItemModel_Workflow_ReRouteAll = 75100,
        Error_In_RoutedItemModel_Workflow_Cancell_All = 75101,
        Error_In_RoutedItemModel_Workflow_Accept_Reject_All = 75102,
        Error_In_RoutedItemModel_Document_Workflow_Cancel = 75103,
        Error_In_RoutedItemModel_Document_Workflow_Reassign = 75104,
        Error_In_RoutedItemModel_Set_DueDate = 75105,
        Error_In_RoutedItemModel_Save_CheckList_And_Continue = 75106,
        Error_In_RoutedStepTaskModel_Get_UserList = 75107,
        Error_In_RoutedStepTaskModel_Fill_Default_Users_And_Group = 75108,
        Error_In_RoutedStepTaskModel_Get_User_List = 75109,
        Error_In_SeparatorModel_Get_All_Separators_By_SepRelation = 75110,
        Error_In_UserModel_Check_Project_Admin = 75111,
        /// <summary>
        /// 75112 to 75114 share one class prefix and form a small run within the sequence.
        /// </summary>
        Error_In_JalneVanModel_Submit_PDF_EForm = 75112,
        Error_In_JalneVanModel_Delete_Global_Search_Items_Tablet = 75113,
        Error_In_JalneVanModel_Get_Permissions_For_LoggedIn_User = 75114,
        Error_In_GlobalSearch_Get_Search_Results = 75115,
        Error_In_IndexingAPWebViewerViewModel_Save_Line_Items = 75116,
        Error_In_IndexingAPWebViewerViewModel_Delete_Line_Items = 75117,
        Error_In_IndexingAPWebViewerViewModel_Is_Valid_Data = 75118,
        Error_In_IndexingAPWebViewerViewModel_Get_Fields = 75119,
        Error_In_UnIndexedWebViewerViewModel_Get_Indexing_User_List = 75120,
        Error_In_UnIndexedWebViewerViewModel_Get_Indexing_User_List_Filter = 75121,
        Error_In_UserPreferenceModel_Update_Password_By_UserID = 75122,
        Error_In_UserWidgetModel_List_User_Widgets = 75123,
        Error_In_UserWidgetModel_Update_User_Widget_Instance = 75124,
        Error_In_UserWidgetModel_Save_User_Widget = 75125,
        Error_In_UserWidgetModel_Remove_User_Widget_Instance = 75126,
        Error_In_UserWidgetModel_List_User_Widget_Instances = 75127,
        Error_In_WebViewerViewModel_Apply_Mask = 75128,
        Error_In_WebViewerViewModel_Apply_Mask_Tablet = 75129,
        Error_In_WidgetModel_Load_Widgets = 75130,
        Error_In_WidgetModel_List_Folder_Widgets = 75131,
        Error_In_WidgetModel_List_DB_Widgets = 75132,
        Error_In_WidgetModel_Map_Widgets = 75133,
        Error_In_WidgetModel_Add_Edit_Widget = 75134,
        Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items = 75135,
        Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items_for_Web_View = 75136,
        Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items_Count = 75137,
        Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items_for_Multiple_Queue = 75138,
        /// <summary>
        /// 75139 to 75175 follow the same rule; 75171 here is reused later by
        /// Error_In_Scripting_IllegalFunctionCall.
        /// </summary>
        Error_In_Archives_Add_Files_To_Archive = 75139,
        Error_In_ArchiveModel_Get_Archive_List_By_Project_ID = 75140,
        Error_In_ArchiveModel_Create_Archive = 75141,
        Error_In_FileModel_Delete_All_Files = 75142,
        Error_In_FileModel_Delete_Files_From_File_Detail = 75143,
        Error_In_FileModel_Find_All_Files_For_Archive = 75144,
        Error_In_FileModel_Delete_Files_By_File_ID = 75145,
        Error_In_GlobalSearchModel_Assign_Single_Clipboard_Files = 75146,
        Error_In_GlobalSearchModel_Assign_All_Clipboard_Files = 75147,
        Error_In_GlobalSearchModel_Move_File_To_Project = 75148,
        Error_In_GlobalSearchModel_Get_Clipboard_Files_By_Project_ID = 75149,
        Error_In_GlobalSearchModel_Batch_Field_Update = 75150,
        Error_In_GlobalSearchModel_Clear_All_Clipboard_Files = 75151,
        Error_In_GlobalSearchModel_Clear_Clipboard_By_File_ID = 75152,
        Error_In_GlobalSearchModel_Save_Search_Count = 75153,
        Error_In_GlobalSearchModel_Saved_Search = 75154,
        Error_In_GlobalSearchModel_Get_Box_Search_File_Detail = 75155,
        Error_In_RecycleBinModel_Get_RecycleBin_Files = 75156,
        Error_In_RecycleBinModel_Delete_Recycle_Bin = 75157,
        Error_In_RecycleBinModel_Restore_Recycle_Bin = 75158,
        Error_In_UserPreferenceModel_Get_User_Info = 75159,
        Error_In_UserPreferenceModel_Get_Start_Screen_Values = 75160,
        Error_In_UserPreferenceModel_Get_Start_Screen_Values_Tablet = 75161,
        Error_In_UserPreferenceModel_Get_Time_Zone = 75162,
        Error_In_UserPreferenceModel_Update_User_Info_By_User_ID = 75163,
        Error_In_UserPreferenceModel_Delete_Saved_Search = 75164,
        Error_In_UserPreferenceModel_Populate_Saved_Searches = 75165,
        Error_In_UserPreferenceModel_Load_Preferences = 75166,
        Error_In_UserPreferenceModel_Save_Preferences = 75167,
        Error_In_UserPreferenceModel_Last10PasswordUsed = 75168,
        Error_In_UtilityFunction_GetQueryStringParts = 75169,
        Error_In_FillingUp_ExtendedProperties = 75170,
        /// <summary>
        /// 75171 is also the value of Error_In_Scripting_IllegalFunctionCall, so the two compare
        /// equal and cannot both be case labels in one switch.
        /// </summary>
        Error_In_UserModel_UserCreate = 75171,
        Error_In_UserModel_UserRemove = 75172,
        Error_In_UserModel_UserModifyAdmin = 75173,
        Error_In_UserModel_UserSetPwd = 75174,
        Error_In_UserModel_AddUsersToGroupName = 75175,
        /// <summary>
        /// UserGridSetting numbers its nine members 76001 to 76009 in sequence, so its
        /// not-referenced code is 76007 rather than 76020.
        /// </summary>
        UserGridSetting_List_Error = 76001,
        UserGridSetting_Commit_Error = 76002,
        UserGridSetting_Add_Custom_Error = 76003,
        UserGridSetting_Edit_Custom_Error = 76004,
        UserGridSetting_Validate_Custom_Error = 76005,
        UserGridSetting_Delete_Custom_Error = 76006,
        UserGridSetting_Not_Referenced = 76007,
        UserGridSetting_Reference_Invalid = 76008,
        UserGridSetting_Data_Conn_Not_Specified = 76009,

        /// <summary>
        /// Carries the User prefix but sits at 76010, right after UserGridSetting's run, not in
        /// User's 8000 block.
        /// </summary>
        User_Object_Not_In_Parent_Tree = 76010,



        /// <summary>
        /// FormToken's 003 is a delete code, not add; it has only three members.
        /// </summary>
        FormToken_List_Error = 77001,
        FormToken_Commit_Error = 77002,
        FormToken_Delete_Custom_Error = 77003,


        /// <summary>
        /// Dashboard gives 78003 to both delete and add, so Dashboard_Delete_Custom_Error ==
        /// Dashboard_Add_Custom_Error; its name-exists code is at 78030.
        /// </summary>
        Dashboard_List_Error = 78001,
        Dashboard_Commit_Error = 78002,
        Dashboard_Delete_Custom_Error = 78003,
        Dashboard_Add_Custom_Error = 78003,
        Dashboard_Edit_Custom_Error = 78004,
        Dashboard_Validate_Custom_Error = 78005,
        Dashboard_Not_Referenced = 78020,
        Dashboard_Reference_Invalid = 78021,
        Dashboard_Data_Conn_Not_Specified = 78022,
        Dashboard_Name_Already_Exists = 78030,



        /// <summary>
        /// SearchPortalField takes 79001 to 79003, then three bitmap and binary-data codes continue
        /// to 79006.
        /// </summary>
        SearchPortalField_List_Error = 79001,
        SearchPortalField_Commit_Error = 79002,
        SearchPortalField_Delete_Custom_Error = 79003,
        Error_Generating_Bitmap = 79004,
        Error_Reading_Binary_Data = 79005,
        Error_Generating_Bitmap_Using_MagickImage = 79006,

        /// <summary>
        /// 79006 is also Error_Generating_Bitmap_Using_MagickImage, so
        /// SearchPortalAccessCode_List_Error equals that bitmap code; the access-code group then
        /// runs to 79008.
        /// </summary>
        SearchPortalAccessCode_List_Error = 79006,
        SearchPortalAccessCode_Commit_Error = 79007,
        SearchPortalAccessCode_Delete_Custom_Error = 79008,

        /// <summary>
        /// Shares 75171 with Error_In_UserModel_UserCreate in the Error_In_ sequence.
        /// </summary>
        Error_In_Scripting_IllegalFunctionCall = 75171,

        /// <summary>
        /// UserSetting copies UserGridSetting's numbering, 001 to 009 in sequence, with its
        /// parent-tree code at 80010.
        /// </summary>
        UserSetting_List_Error = 80001,
        UserSetting_Commit_Error = 80002,
        UserSetting_Add_Custom_Error = 80003,
        UserSetting_Edit_Custom_Error = 80004,
        UserSetting_Validate_Custom_Error = 80005,
        UserSetting_Delete_Custom_Error = 80006,
        UserSetting_Not_Referenced = 80007,
        UserSetting_Reference_Invalid = 80008,
        UserSetting_Data_Conn_Not_Specified = 80009,

        UserSetting_User_Object_Not_In_Parent_Tree = 80010,

        /// <summary>
        /// Integration fills the full tail and adds 81023 for an integration type that already
        /// exists.
        /// </summary>
        Integration_List_Error = 81001,
        Integration_Commit_Error = 81002,
        Integration_Add_Custom_Error = 81003,
        Integration_Edit_Custom_Error = 81004,
        Integration_Validate_Custom_Error = 81005,
        Integration_Delete_Custom_Error = 81006,
        Integration_Sync_Custom_Error = 81007,
        Integration_Name_Already_Exists = 81010,
        Integration_Not_Referenced = 81020,
        Integration_Reference_Invalid = 81021,
        Integration_Data_Conn_Not_Specified = 81022,
        Integration_Type_Already_Exists = 81023,

        /// <summary>
        /// IntegrationResource and IntegrationParam, at 82000 and 83000, repeat Integration's shape
        /// without the type code.
        /// </summary>
        IntegrationResource_List_Error = 82001,
        IntegrationResource_Commit_Error = 82002,
        IntegrationResource_Add_Custom_Error = 82003,
        IntegrationResource_Edit_Custom_Error = 82004,
        IntegrationResource_Validate_Custom_Error = 82005,
        IntegrationResource_Delete_Custom_Error = 82006,
        IntegrationResource_Sync_Custom_Error = 82007,
        IntegrationResource_Name_Already_Exists = 82010,
        IntegrationResource_Not_Referenced = 82020,
        IntegrationResource_Reference_Invalid = 82021,
        IntegrationResource_Data_Conn_Not_Specified = 82022,

        IntegrationParam_List_Error = 83001,
        IntegrationParam_Commit_Error = 83002,
        IntegrationParam_Add_Custom_Error = 83003,
        IntegrationParam_Edit_Custom_Error = 83004,
        IntegrationParam_Validate_Custom_Error = 83005,
        IntegrationParam_Delete_Custom_Error = 83006,
        IntegrationParam_Sync_Custom_Error = 83007,
        IntegrationParam_Name_Already_Exists = 83010,
        IntegrationParam_Not_Referenced = 83020,
        IntegrationParam_Reference_Invalid = 83021,
        IntegrationParam_Data_Conn_Not_Specified = 83022,
        
        /// <summary>
        /// Policy starts at 84010, and the Policy, PolicyRule, parent-tree, Record and
        /// RecordNotification members step by one up to 84022.
        /// </summary>
        Policy_List_Error = 84010,
        Policy_Commit_Error = 84011,
        Policy_Delete_Custom_Error = 84012,

        PolicyRule_List_Error = 84013,
        PolicyRule_Commit_Error = 84014,
        PolicyRule_Delete_Custom_Error = 84015,

        Policy_Object_Not_In_Parent_Tree = 84016,

        Record_List_Error = 84017,
        Record_Commit_Error = 84018,
        Record_Delete_Custom_Error = 84019,

        /// <summary>
        /// RecordNotification takes 84020 to 84022, the same numbers as the FormsReportingField
        /// group below.
        /// </summary>
        RecordNotification_List_Error = 84020,
        RecordNotification_Commit_Error = 84021,
        RecordNotification_Delete_Custom_Error = 84022,

        /// <summary>
        /// Same numbers as RecordNotification but in a different order:
        /// FormsReportingField_Commit_Error is 84020, equal to RecordNotification_List_Error, and
        /// FormsReportingFields_List_Error is 84021, equal to RecordNotification_Commit_Error.
        /// </summary>
        FormsReportingField_Commit_Error = 84020,
        FormsReportingFields_List_Error = 84021,
        FormsReportingField_Delete_Custom_Error = 84022,

        /// <summary>
        /// FileRelation runs in sequence from 84026 to 84038, leaving 84023 to 84025 unassigned.
        /// </summary>
        FileRelation_List_Error = 84026,
        FileRelation_Commit_Error = 84027,
        FileRelation_Add_Custom_Error = 84028,
        FileRelation_Edit_Custom_Error = 84029,
        FileRelation_Validate_Custom_Error = 84030,
        FileRelation_Delete_Custom_Error = 84031,
        FileRelation_Not_Referenced = 84032,
        FileRelation_Reference_Invalid = 84033,
        FileRelation_Data_Conn_Not_Specified = 84034,
        FileRelation_Number_Already_Exists = 84035,
        FileRelation_Does_Not_Exist = 84036,
        FileRelation_Load_Error = 84037,
        FileRelation_Save_Error = 84038,

        /// <summary>
        /// A single code for the DocuSign connection, following FileRelation's last value.
        /// </summary>
        DocuSign_Connect_Error = 84039,

        /// <summary>
        /// Session codes start at 85000 and run to 85002; the two version-mismatch codes continue
        /// the sequence at 85003 and 85004.
        /// </summary>
        Sessions_General_Error = 85000,
        Sessions_VerifyAdminGUID_Error = 85001,
        Sessions_Manager_Invalid_Admin = 85002,

        DataBase_Version_MisMatch = 85003,
        ES_Version_MisMatch = 85004,

        /// <summary>
        /// VisualReport runs in sequence from 86001 to 86014, so its not-referenced code is 86007
        /// and it has two uniqueness codes, number and report name.
        /// </summary>
        VisualReport_List_Error = 86001,
        VisualReport_Commit_Error = 86002,
        VisualReport_Add_Custom_Error = 86003,
        VisualReport_Edit_Custom_Error = 86004,
        VisualReport_Validate_Custom_Error = 86005,
        VisualReport_Delete_Custom_Error = 86006,
        VisualReport_Not_Referenced = 86007,
        VisualReport_Reference_Invalid = 86008,
        VisualReport_Data_Conn_Not_Specified = 86009,
        VisualReport_Number_Already_Exists = 86010,
        VisualReport_ReportName_Already_Exists = 86011,
        VisualReport_Does_Not_Exist = 86012,
        VisualReport_Load_Error = 86013,
        VisualReport_Save_Error = 86014,

        /// <summary>
        /// Three form-report groups of three members each fill 86015 to 86023, followed by
        /// FormCategory at 86024 to 86026.
        /// </summary>
        FormsReportStructure_List_Error = 86015,
        FormsReportStructure_Commit_Error = 86016,
        FormsReportStructure_Delete_Custom_Error = 86017,

        FormsReportStructureItem_List_Error = 86018,
        FormsReportStructureItem_Commit_Error = 86019,
        FormsReportStructureItem_Delete_Custom_Error = 86020,

        FormsReportStructureConfig_List_Error = 86021,
        FormsReportStructureConfig_Commit_Error = 86022,
        FormsReportStructureConfig_Delete_Custom_Error = 86023,

        FormCategory_List_Error = 86024,
        FormCategory_Commit_Error = 86025,
        FormCategory_Delete_Custom_Error = 86026,


        /// <summary>
        /// Eform's sync code and FormCategory's sync code take 86027 and 86028, outside their own
        /// blocks.
        /// </summary>
        Eform_Sync_Custom_Error = 86027,

        FormCategory_Sync_Custom_Error = 86028,

        /// <summary>
        /// SubDivider lists commit first at 86029, which equals Route_Commit_Error_UnableToAssign,
        /// then list at 86030 and delete at 86031.
        /// </summary>
        SubDivider_Commit_Error = 86029,
        SubDivider_List_Error = 86030,
        SubDivider_Delete_Custom_Error = 86031,
        
        
        /// <summary>
        /// DevKeyMonitoring has only list and commit, at 86032 and 86033.
        /// </summary>
        DevKeyMonitoring_List_Error = 86032,
        DevKeyMonitoring_Commit_Error = 86033,

        Document_Sync_Custom_Error = 86034,

        Error_In_Archives_Add_Documents_To_Archive = 86035,

        /// <summary>
        /// Saml and SecurityHeader start at 000 of their blocks, 87000 and 88000, rather than 001.
        /// </summary>
        Saml_Setup_Error = 87000,
        Saml_List_Error = 87001,
        Saml_Commit_Error = 87002,
        Saml_Delete_Custom_Error = 87003,

        SecurityHeader_List_Error = 88000,
        SecurityHeader_Commit_Error = 88001,
        SecurityHeader_Delete_Custom_Error = 88002,

        /// <summary>
        /// DocumentComment uses the basic tail at 89000.
        /// </summary>
        DocumentComment_List_Error = 89001,
        DocumentComment_Commit_Error = 89002,
        DocumentComment_Add_Custom_Error = 89003,
        DocumentComment_Edit_Custom_Error = 89004,
        DocumentComment_Validate_Custom_Error = 89005,
        DocumentComment_Delete_Custom_Error = 89006,
        DocumentComment_Not_Referenced = 89020,
        DocumentComment_Reference_Invalid = 89021,
        DocumentComment_Data_Conn_Not_Specified = 89022,

        /// <summary>
        /// FileComment uses the basic tail at 90000, but ExternalDocument and IPAddressRange below
        /// take 90001 to 90005 too, so several of these members equal members of those groups.
        /// </summary>
        FileComment_List_Error = 90001,
        FileComment_Commit_Error = 90002,
        FileComment_Add_Custom_Error = 90003,
        FileComment_Edit_Custom_Error = 90004,
        FileComment_Validate_Custom_Error = 90005,
        FileComment_Delete_Custom_Error = 90006,
        FileComment_Not_Referenced = 90020,
        FileComment_Reference_Invalid = 90021,
        FileComment_Data_Conn_Not_Specified = 90022,

        /// <summary>
        /// The Anon groups take blocks from 100000 to 105000, the first six-digit values, and each
        /// uses the basic tail.
        /// </summary>
        AnonVisit_List_Error = 100001,
        AnonVisit_Commit_Error = 100002,
        AnonVisit_Add_Custom_Error = 100003,
        AnonVisit_Edit_Custom_Error = 100004,
        AnonVisit_Validate_Custom_Error = 100005,
        AnonVisit_Delete_Custom_Error = 100006,
        AnonVisit_Not_Referenced = 100020,
        AnonVisit_Reference_Invalid = 100021,
        AnonVisit_Data_Conn_Not_Specified = 100022,

        AnonVisitStatus_List_Error = 101001,
        AnonVisitStatus_Commit_Error = 101002,
        AnonVisitStatus_Add_Custom_Error = 101003,
        AnonVisitStatus_Edit_Custom_Error = 101004,
        AnonVisitStatus_Validate_Custom_Error = 101005,
        AnonVisitStatus_Delete_Custom_Error = 101006,
        AnonVisitStatus_Not_Referenced = 101020,
        AnonVisitStatus_Reference_Invalid = 101021,
        AnonVisitStatus_Data_Conn_Not_Specified = 101022,

        AnonFormHist_List_Error = 102001,
        AnonFormHist_Commit_Error = 102002,
        AnonFormHist_Add_Custom_Error = 102003,
        AnonFormHist_Edit_Custom_Error = 102004,
        AnonFormHist_Validate_Custom_Error = 102005,
        AnonFormHist_Delete_Custom_Error = 102006,
        AnonFormHist_Not_Referenced = 102020,
        AnonFormHist_Reference_Invalid = 102021,
        AnonFormHist_Data_Conn_Not_Specified = 102022,


        AnonFormHistStatus_List_Error = 103001,
        AnonFormHistStatus_Commit_Error = 103002,
        AnonFormHistStatus_Add_Custom_Error = 103003,
        AnonFormHistStatus_Edit_Custom_Error = 103004,
        AnonFormHistStatus_Validate_Custom_Error = 103005,
        AnonFormHistStatus_Delete_Custom_Error = 103006,
        AnonFormHistStatus_Not_Referenced = 103020,
        AnonFormHistStatus_Reference_Invalid = 103021,
        AnonFormHistStatus_Data_Conn_Not_Specified = 103022,

        AnonFormData_List_Error = 104001,
        AnonFormData_Commit_Error = 104002,
        AnonFormData_Add_Custom_Error = 104003,
        AnonFormData_Edit_Custom_Error = 104004,
        AnonFormData_Validate_Custom_Error = 104005,
        AnonFormData_Delete_Custom_Error = 104006,
        AnonFormData_Not_Referenced = 104020,
        AnonFormData_Reference_Invalid = 104021,
        AnonFormData_Data_Conn_Not_Specified = 104022,

        /// <summary>
        /// AnonResetPasswordToken ends at 105022, and the members after the next two groups
        /// continue from 105023.
        /// </summary>
        AnonResetPasswordToken_List_Error = 105001,
        AnonResetPasswordToken_Commit_Error = 105002,
        AnonResetPasswordToken_Add_Custom_Error = 105003,
        AnonResetPasswordToken_Edit_Custom_Error = 105004,
        AnonResetPasswordToken_Validate_Custom_Error = 105005,
        AnonResetPasswordToken_Delete_Custom_Error = 105006,
        AnonResetPasswordToken_Not_Referenced = 105020,
        AnonResetPasswordToken_Reference_Invalid = 105021,
        AnonResetPasswordToken_Data_Conn_Not_Specified = 105022,

        /// <summary>
        /// ExternalDocument_List_Error and ExternalDocument_Commit_Error equal FileComment's 90001
        /// and 90002; its delete code at 90007 is not used by any FileComment member.
        /// </summary>
        ExternalDocument_List_Error = 90001,
        ExternalDocument_Commit_Error = 90002,
        ExternalDocument_Delete_Error = 90007,

        /// <summary>
        /// 90003 to 90005 equal FileComment's add, edit and validate codes, so
        /// IPAddressRange_Commit_Error == FileComment_Edit_Custom_Error holds.
        /// </summary>
        IPAddressRange_List_Error = 90003,
        IPAddressRange_Commit_Error = 90004,
        IPAddressRange_Delete_Custom_Error = 90005,

        /// <summary>
        /// Continues right after 105022; FileCopyRelation then runs in sequence to 105036 with the
        /// same thirteen suffixes as FileRelation.
        /// </summary>
        CouldNotSave_File_FileSecurity = 105023,

        FileCopyRelation_List_Error = 105024,
        FileCopyRelation_Commit_Error = 105025,
        FileCopyRelation_Add_Custom_Error = 105026,
        FileCopyRelation_Edit_Custom_Error = 105027,
        FileCopyRelation_Validate_Custom_Error = 105028,
        FileCopyRelation_Delete_Custom_Error = 105029,
        FileCopyRelation_Not_Referenced = 105030,
        FileCopyRelation_Reference_Invalid = 105031,
        FileCopyRelation_Data_Conn_Not_Specified = 105032,
        FileCopyRelation_Number_Already_Exists = 105033,
        FileCopyRelation_Does_Not_Exist = 105034,
        FileCopyRelation_Load_Error = 105035,
        FileCopyRelation_Save_Error = 105036,

        /// <summary>
        /// DataType's two codes, 105037 and 105038, are the highest values in the enum.
        /// </summary>
        DataType_List_Error = 105037,
        DataType_Commit_Error = 105038,

        /// <summary>
        /// Null_Argument and Null_Reference reuse 11001 and 11002, the values of Divider_List_Error
        /// and Divider_Commit_Error, so converting 11001 to a name may give either the Divider or
        /// the Null member.
        /// </summary>
        Null_Argument = 11001,
        Null_Reference = 11002,

    }

}
