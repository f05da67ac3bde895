''' <summary>
''' Defines the program's shared numeric codes as enumerations. Nested classes group the plug-in,
''' widget, mail, barcode, file-relation, group and visual-report sets, and top-level enums cover
''' statuses, rights, object kinds, error codes and viewer settings. No member has behaviour; each
''' enum only fixes the numbers that other code compares, stores or casts. Many enums take their
''' numbers from another enum (ArchiveStatus from DocumentStatus, and several zeros from
''' PluginEntryRights.Unknown), so changing a source value moves every enum built on it. Members
''' without an explicit value follow the previous member, so inserting or reordering lines renumbers
''' everything after them, and several enums give one number more than one name.
''' </summary>
<Serializable>
Public Class FBEnumerations

  ''' <summary>
  ''' Most enums in this class and in the nested Old class take their zero from
  ''' PluginEntryRights.Unknown. They therefore all start from the same 0, and every member derived
  ''' from that zero moves together if the source member is ever given another value.
  ''' </summary>
  <Serializable>
  Public Class Plugins

    ''' <summary>
    ''' The rights sets in this class use negative codes for the fixed access levels and 0 for group
    ''' access. PluginRights, directly under Plugins, names the same three levels 1 to 3, so a value
    ''' from one set cannot be cast to the other unchanged: AdminOnlyAccess -1 corresponds by name
    ''' to Admin 1.
    ''' </summary>
    <Serializable>
    Public Class Old

      ''' <summary>
      ''' Unknown and GroupLevelAccess both hold 0, so a stored 0 reads back as either name.
      ''' Enum.ToString on a shared value may return either one, and a test against Unknown is also
      ''' true for group-level rights. The fixed levels are -1, -2 and -3, so no positive number
      ''' names a member here.
      ''' </summary>
      <System.Serializable>
      Public Enum PluginEntryRights
        Unknown = 0
        ''' <summary>
        ''' ReplaceEntryPage is the lowest code at -3. A test such as value &lt; 0 matches all three
        ''' fixed levels (-1, -2, -3) together but not group access at 0.
        ''' </summary>
        <System.ComponentModel.Description("Replace Entry Page")> ReplaceEntryPage = -3
        <System.ComponentModel.Description("Admin Only Access")> AdminOnlyAccess = -1
        <System.ComponentModel.Description("All User Access")> AllUserAccess = -2
        ''' <summary>
        ''' GroupLevelAccess is a literal 0, not derived from Unknown. The two stay equal only while
        ''' both literals are 0.
        ''' </summary>
        <System.ComponentModel.Description("Group Level Access")> GroupLevelAccess = 0
      End Enum

      ''' <summary>
      ''' Mirrors PluginEntryRights number for number, with ReplaceClipBoard in the -3 slot. A cast
      ''' between the two enums keeps AdminOnlyAccess -1, AllUserAccess -2 and GroupLevelAccess 0,
      ''' but turns ReplaceClipBoard into ReplaceEntryPage, and the reverse.
      ''' </summary>
      <System.Serializable>
      Public Enum PluginUserRights
        Unknown = 0
        <System.ComponentModel.Description("Replace Clipboard")> ReplaceClipBoard = -3
        <System.ComponentModel.Description("Admin Only Access")> AdminOnlyAccess = -1
        <System.ComponentModel.Description("All User Access")> AllUserAccess = -2
        <System.ComponentModel.Description("Group Level Access")> GroupLevelAccess = 0
      End Enum

      ''' <summary>
      ''' FullScreen is set equal to Unknown, so both are 0 and a variable left at its default
      ''' already reads as full screen. The other states count up by one from there: Passive 1,
      ''' Forced 2, InViewer 3, Popup 4.
      ''' </summary>
      <Serializable>
      Public Enum PluginWindowState
        ''' <summary>
        ''' Unknown borrows 0 from PluginEntryRights.Unknown. Each later state is defined from the
        ''' one before it, so changing that source renumbers the whole enum.
        ''' </summary>
        Unknown = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
        <System.ComponentModel.Description("Full Screen")> FullScreen = Unknown
        Passive = FullScreen + 1
        Forced = Passive + 1
        <System.ComponentModel.Description("In Viewer")> InViewer = Forced + 1
        Popup = InViewer + 1
      End Enum

      ''' <summary>
      ''' Apart from Unknown, every value is a distinct bit: AfterExport 1, AfterFileAdd 2,
      ''' AfterFileDelete 4, AfterFileEdit 8 and AfterScan 128. Several can therefore be joined with
      ''' Or into one number, for example AfterExport Or AfterFileEdit = 9. The enum has no Flags
      ''' attribute, so ToString shows such a join as the number and Enum.IsDefined returns False
      ''' for it.
      ''' </summary>
      <Serializable>
      Public Enum PluginExtensions
        Unknown = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
        <System.ComponentModel.Description("After Export")> AfterExport = Unknown + 1
        ''' <summary>
        ''' AfterScan is a literal 128 rather than a doubling of the member above. That leaves bits
        ''' 16, 32 and 64 free between AfterFileEdit 8 and AfterScan.
        ''' </summary>
        <System.ComponentModel.Description("After Scan")> AfterScan = 128

        ''' <summary>
        ''' Each file event doubles the one before it: 1 × 2 = 2, 2 × 2 = 4 and 4 × 2 = 8. If
        ''' AfterExport were changed to anything but a power of two, all three would stop being
        ''' single bits.
        ''' </summary>
        <System.ComponentModel.Description("After File Add")> AfterFileAdd = AfterExport * 2
        <System.ComponentModel.Description("After File Delete")> AfterFileDelete = AfterFileAdd * 2
        <System.ComponentModel.Description("After File Edit")> AfterFileEdit = AfterFileDelete * 2

      End Enum

    End Class

    ''' <summary>
    ''' Counts up from the shared 0 in steps of one: Unknown 0, FullyEnabled 1, Disabled 2. A
    ''' variable of this type left at its default is therefore Unknown, neither enabled nor
    ''' disabled.
    ''' </summary>
    <Serializable>
    Public Enum PluginEnabledState
      <ComponentModel.Description("")>Unknown = Plugins.Old.PluginEntryRights.Unknown
      <System.ComponentModel.Description("FullyEnabled")> FullyEnabled = Unknown + 1
      <System.ComponentModel.Description("Disabled")> Disabled = FullyEnabled + 1
    End Enum

    ''' <summary>
    ''' Uses the same member names as Old.PluginExtensions but different numbers. Here AfterScan is
    ''' 1 and AfterExport 2; there AfterExport is 1 and AfterScan 128. A value cast from one enum to
    ''' the other changes meaning, so convert between them by name.
    ''' </summary>
    <Serializable>
    Public Enum PluginEvents
      <ComponentModel.Description("")>Unknown = Plugins.Old.PluginEntryRights.Unknown
      <System.ComponentModel.Description("After Scan")> AfterScan = Unknown + 1
      <System.ComponentModel.Description("After Export")> AfterExport = AfterScan + 1
    End Enum

    ''' <summary>
    ''' Numbered by position from the shared 0: Regular 1, Entry 2, Clipboard 3, Search 4, Home 5,
    ''' FileDetail 6, Preferences 7, Dashboard 8. Each member is the previous one plus one, so a
    ''' member inserted in the middle renumbers every member after it.
    ''' </summary>
    <Serializable>
    Public Enum PluginReplace
      <System.ComponentModel.Description("")>Unknown = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
      ''' <summary>
      ''' Regular is derived from PluginEntryRights.Unknown directly, not from the Unknown member
      ''' above it. Both routes give 1 while that source is 0.
      ''' </summary>
      Regular = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown + 1
      Entry = Regular + 1
      Clipboard = Entry + 1
      Search = Clipboard + 1
      Home = Search + 1
      <System.ComponentModel.Description("File Detail")> FileDetail = Home + 1
      Preferences = FileDetail + 1
      Dashboard = Preferences + 1
    End Enum

    ''' <summary>
    ''' Counted from PluginReplace.Unknown (0): Admin 1, All 2, Group 3. The same names hold the
    ''' same numbers in Widgets.WidgetRights, WidgetRightsSelectable and FileRelation.Rights, so
    ''' casts among these enums keep each right.
    ''' </summary>
    <Serializable>
    Public Enum PluginRights
      <System.ComponentModel.Description("")>Unknown = PluginReplace.Unknown
      <System.ComponentModel.Description("Admin Only Access")> Admin = Unknown + 1
      <System.ComponentModel.Description("All User Access")> All = Admin + 1
      <System.ComponentModel.Description("Group Level Access")> Group = All + 1
    End Enum

    ''' <summary>
    ''' Unknown 0, WebInterface 1, WebObject 2, BusinessObject 3, each one above the last. Unknown
    ''' comes from PluginReplace.Unknown and so, through it, from PluginEntryRights.Unknown.
    ''' </summary>
    <Serializable>
    Public Enum PluginType
      <System.ComponentModel.Description("")>Unknown = PluginReplace.Unknown
      <System.ComponentModel.Description("Web Interface")> WebInterface = Unknown + 1
      <System.ComponentModel.Description("Web Object")> WebObject = WebInterface + 1
      <System.ComponentModel.Description("Business Object")> BusinessObject = WebObject + 1
    End Enum

    ''' <summary>
    ''' None 0, InBrowser 1, InViewer 2, Passive 3, Forced 4. ViewerDisplay below copies only the
    ''' first four, so Forced 4 has no ViewerDisplay name and casting it gives an unnamed value.
    ''' </summary>
    <Serializable>
    Public Enum PluginViewerDisplay
      <System.ComponentModel.Description("")>None = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
      <System.ComponentModel.Description("In Browser")> InBrowser = None + 1
      <System.ComponentModel.Description("In Viewer")> InViewer = InBrowser + 1
      <System.ComponentModel.Description("Passive Popup")> Passive = InViewer + 1
      <System.ComponentModel.Description("Forced Popup")> Forced = Passive + 1
    End Enum

    ''' <summary>
    ''' The document viewer's names for the PluginViewerDisplay values: not shown, shown in the
    ''' viewer, opened in the browser, opened as a popup.
    ''' </summary>
    Public Enum ViewerDisplay
      ''' <summary>
      ''' Each member copies a PluginViewerDisplay number rather than a literal: DoNotDisplay 0,
      ''' MinimizeCurrentWindowExternal 1, DisplayCurrentWindow 2, MinimizeCurrentWindowInline 3.
      ''' Renumbering PluginViewerDisplay therefore changes these values too.
      ''' </summary>
      DoNotDisplay = PluginViewerDisplay.None
      MinimizeCurrentWindowExternal = PluginViewerDisplay.InBrowser
      DisplayCurrentWindow = PluginViewerDisplay.InViewer
      MinimizeCurrentWindowInline = PluginViewerDisplay.Passive
    End Enum

    ''' <summary>
    ''' Unknown 0, Hidden 1, Visible 2. Because Unknown holds 0, a value left at its default is
    ''' neither hidden nor visible, and a test such as value &lt;&gt; Hidden also passes for
    ''' Unknown.
    ''' </summary>
    <Serializable>
    Public Enum PluginVisibility
      <System.ComponentModel.Description("")>Unknown = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
      <System.ComponentModel.Description("Hidden")> Hidden = Unknown + 1
      <System.ComponentModel.Description("Visible")> Visible = Hidden + 1
    End Enum

    ''' <summary>
    ''' None 0, InBrowser 1, PopUp 2. PluginWebViewerDisplay copies PopUp, so renumbering it changes
    ''' that enum as well.
    ''' </summary>
    <Serializable>
    Public Enum PluginWebDisplay
      <System.ComponentModel.Description("")>None = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
      <System.ComponentModel.Description("In Browser")> InBrowser = None + 1
      <System.ComponentModel.Description("Popup")> PopUp = InBrowser + 1
    End Enum

    ''' <summary>
    ''' Holds only None 0 and PopUp 2, the latter copied from PluginWebDisplay.PopUp. Number 1,
    ''' which is InBrowser in PluginWebDisplay, names nothing here, so a PluginWebDisplay value cast
    ''' to this enum keeps its name only for None and PopUp.
    ''' </summary>
    <Serializable>
    Public Enum PluginWebViewerDisplay
      <System.ComponentModel.Description("")>None = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
      <System.ComponentModel.Description("Popup")> PopUp = FBEnumerations.Plugins.PluginWebDisplay.PopUp
    End Enum

  End Class


  ''' <summary>
  ''' Widget rights reuse the plug-in rights numbers (Admin 1, All 2, Group 3). They add a dashboard
  ''' level above those and two negative filter codes far below them.
  ''' </summary>
  <Serializable>
  Public Class Widgets
    ''' <summary>
    ''' The positive members count from Unknown 0: Admin 1, All 2, Group 3, Dashboard 4.
    ''' WidgetAndDashboard is written as the literal 5, which currently equals Dashboard + 1. The
    ''' negative codes -998 and -997 lie far below every right, so a new positive level cannot
    ''' collide with them.
    ''' </summary>
    <Serializable>
    Public Enum WidgetRights
      ''' <summary>
      ''' WorkspaceWidgetsOnly -998 and DashboardWidgetsOnly -997 are one apart and both negative. A
      ''' test for a real right such as value &gt; Unknown therefore excludes both.
      ''' </summary>
      <System.ComponentModel.Description("Workspace Widgets Only")> WorkspaceWidgetsOnly = -998
      <System.ComponentModel.Description("Dashboard Widgets Only")> DashboardWidgetsOnly = -997
      <System.ComponentModel.Description("")>Unknown = 0
      <System.ComponentModel.Description("Admin Only Access")> Admin = Unknown + 1
      <System.ComponentModel.Description("All User Access")> All = Admin + 1
      <System.ComponentModel.Description("Group Level Access")> Group = All + 1
      <System.ComponentModel.Description("Dashboard Only Access")> Dashboard = Group + 1
      ''' <summary>
      ''' WidgetAndDashboard is a literal, not Dashboard + 1. If a member is inserted before
      ''' Dashboard, the implicit numbers shift but this one stays 5 and may then share its number
      ''' with another member.
      ''' </summary>
      <System.ComponentModel.Description("Workspace Widget and Dashboard Access")> WidgetAndDashboard = 5
    End Enum

    ''' <summary>
    ''' Each member copies its WidgetRights number (0 to 3), so a selectable value casts to
    ''' WidgetRights unchanged. Dashboard 4, WidgetAndDashboard 5 and the two negative codes have no
    ''' name here.
    ''' </summary>
    <Serializable>
    Public Enum WidgetRightsSelectable
      <System.ComponentModel.Description("")>Unknown = WidgetRights.Unknown
      <System.ComponentModel.Description("Admin Only Access")> Admin = WidgetRights.Admin
      <System.ComponentModel.Description("All User Access")> All = WidgetRights.All
      <System.ComponentModel.Description("Group Level Access")> Group = WidgetRights.Group
    End Enum
  End Class

  <Serializable>
  Public Class Mail
    ''' <summary>
    ''' Numbered by position from 0: Originator 0, To 1, CC 2, BCC 3. To is bracketed because it is
    ''' a Visual Basic keyword; the member is still named To for ToString and Enum.Parse.
    ''' </summary>
    Public Enum RecipientType
      Originator
      [To]
      CC
      BCC
    End Enum
  End Class

  <Serializable>
  Public Class Barcodes
    ''' <summary>
    ''' After Invalid 0, the recognised kinds run 1 to 8 by position, from StandardFile 1 to
    ''' KeyValueFile 8. Custom -998 and No_Barcode_Found -999 are negative literals, so value &gt;
    ''' Invalid picks out exactly the eight built-in kinds.
    ''' </summary>
    Public Enum BarcodeType
      <System.ComponentModel.Description("Not a standard JalneVan barcode break")> Invalid = 0
      <System.ComponentModel.Description("Standard 00F00 barcode sheet")> StandardFile
      <System.ComponentModel.Description("Standard 00S00 barcode sheet")> StandardSeparator
      <System.ComponentModel.Description("Standard 00D00 barcode sheet")> StandardDivider
      <System.ComponentModel.Description("Combination of standard File with Sep and/or Div values")> CombinedFileSepDiv
      <System.ComponentModel.Description("File key value plus Div or Sep/Div only (must be 2 or 3 values total on page respectively)")> KeyValuePlusDocInfo
      <System.ComponentModel.Description("Form DocID barcode - EF###X### format")> EFormDocID
      <System.ComponentModel.Description("Any combination if 'FILEID:', 'DOCID:', 'SEP:' or 'DIV:'")> FileID_DocID_Sep_Div
      <System.ComponentModel.Description("File key value")> KeyValueFile
      ''' <summary>
      ''' Custom is the literal -998, set apart from the counted kinds so that adding a kind after
      ''' KeyValueFile gives it 9 without touching Custom.
      ''' </summary>
      <System.ComponentModel.Description("Custom barcode format was returned (requires custom module)")> Custom = -998
      ''' <summary>
      ''' A member appended after No_Barcode_Found without a value would take -998, the same number
      ''' as Custom. New kinds therefore go before Custom or need an explicit value.
      ''' </summary>
      <System.ComponentModel.Description("No barcodes were found on page")> No_Barcode_Found = -999
    End Enum
  End Class

  <Serializable>
  Public Class FileRelation

    ''' <summary>
    ''' Unknown 0, then Admin 1, All 2, Group 3, each derived by adding one to the member before it.
    ''' </summary>
    <Serializable>
    Public Enum Rights
      <System.ComponentModel.Description("")>Unknown = 0
      <System.ComponentModel.Description("Admin Only Access")> Admin = Unknown + 1
      <System.ComponentModel.Description("All User Access")> All = Admin + 1
      <System.ComponentModel.Description("Group Level Access")> Group = All + 1
    End Enum

    ''' <summary>
    ''' Unknown -999, Deleted 0, Active 1, the same numbers as VisualReport.Status, PolicyStatus and
    ''' PolicyRuleStatus. A variable left at its default therefore reads as Deleted, not Unknown.
    ''' </summary>
    <Serializable>
    Public Enum Status
      Unknown = -999
      Deleted = 0
      Active = 1
    End Enum

    ''' <summary>
    ''' Unknown 0, CaptureOnly 1, AllOther 2, all explicit literals, so the order of the lines does
    ''' not affect the numbers.
    ''' </summary>
    <Serializable>
    Public Enum ImportMode
      <System.ComponentModel.Description("")>Unknown = 0
      <System.ComponentModel.Description("Capture Only")> CaptureOnly = 1
      <System.ComponentModel.Description("All Other")> AllOther = 2
    End Enum
  End Class

  <Serializable>
  Public Class Group

    ''' <summary>
    ''' Status of a group; active is 1, as UserStatus.Active.
    ''' </summary>
    <Serializable>
    Public Enum StatusFlag
      ''' <summary>
      ''' IsActive 1 is the only member, so 0 and every other number read as StatusFlag are unnamed.
      ''' </summary>
      IsActive = 1
    End Enum

    ''' <summary>
    ''' None 0, AllAnnotations 1, OwnAnnotationsOnly 2. By their labels the numbers do not grow with
    ''' breadth (all annotations is 1, own only is 2), so compare these values for equality, not
    ''' with greater-than.
    ''' </summary>
    <Serializable>
    Public Enum EditDeleteAnnotationRights
      <System.ComponentModel.Description("No Acccess")> None = 0
      <System.ComponentModel.Description("Edit/Delete All Annotations")> AllAnnotations = 1
      <System.ComponentModel.Description("Edit/Delete Own Annotations")> OwnAnnotationsOnly = 2
    End Enum

  End Class

  <Serializable>
  Public Class VisualReport
    ''' <summary>
    ''' Only Regular 1 and Integration 2 exist, and no member is 0. A field of this type that was
    ''' never assigned holds an unnamed value that matches neither.
    ''' </summary>
    <Serializable>
    Public Enum FileCopyRelationshipType
      Regular = 1
      Integration = 2
    End Enum
    ''' <summary>
    ''' Same numbers as FileRelation.Status: Unknown -999, Deleted 0, Active 1. A report status left
    ''' at its default reads as Deleted.
    ''' </summary>
    <Serializable>
    Public Enum Status
      Unknown = -999
      Deleted = 0
      Active = 1
    End Enum
    ''' <summary>
    ''' No 0 and Yes 1, with Unknown -999. Visual Basic converts True to -1 with CInt, which names
    ''' nothing here, so a Boolean cannot be turned into a Published value by a numeric cast.
    ''' </summary>
    <Serializable>
    Public Enum Published
      Unknown = -999
      No = 0
      Yes = 1
    End Enum
    ''' <summary>
    ''' FormsReport is 0, so a report type left at its default is a forms report. Unknown sits at
    ''' -999.
    ''' </summary>
    <Serializable>
    Public Enum ReportType
      <System.ComponentModel.Description("")> Unknown = -999
      <System.ComponentModel.Description("Forms Report")> FormsReport = 0
      <System.ComponentModel.Description("Fields Report")> FieldsReport = 1
    End Enum
  End Class

  ''' <summary>
  ''' Numbered by position from 0, CanonicalName 0 to Title 35 (36 members), so inserting a name
  ''' renumbers every later member. ToString keeps each name's casing, including the lower-case
  ''' mail, mailNickname, sn and telephoneNumber. Enum.Parse without ignoreCase needs that exact
  ''' casing.
  ''' </summary>
  <Serializable>
  Public Enum ADProperties
    CanonicalName
    City
    CN
    Company
    Country
    Department
    DisplayName
    Division
    EmailAddress
    EmployeeID
    EmployeeNumber
    Enabled
    Fax
    GivenName
    HomePhone
    Initials
    LockedOut
    ''' <summary>
    ''' mail and EmailAddress are separate members with their own numbers (17 and 8), as are sn and
    ''' Surname (30 and 33). Nothing in this enum links either pair.
    ''' </summary>
    mail
    mailNickname
    Manager
    MemberOf
    MobilePhone
    Name
    Office
    OfficePhone
    Organization
    OtherName
    PasswordExpired
    PostalCode
    SamAccountName
    sn
    State
    StreetAddress
    Surname
    telephoneNumber
    Title
  End Enum

  ''' <summary>
  ''' All -999 takes the negative slot that other status enums give to Unknown, and it is the only
  ''' member below 0. Deleted 0 and Active 1 follow the usual layout, then Used 2 and Expired 3.
  ''' </summary>
  <Serializable>
  Public Enum AccessCodeStatus
    <System.ComponentModel.Description("All")> All = -999
    <System.ComponentModel.Description("Deleted")> Deleted = 0
    <System.ComponentModel.Description("Active")> Active = 1
    <System.ComponentModel.Description("Used")> Used = 2
    <System.ComponentModel.Description("Expired")> Expired = 3
  End Enum

  ''' <summary>
  ''' NoAccess 0, ReadOnlyAccess 1, FullAccess 2 rise with the access granted, so &gt;=
  ''' ReadOnlyAccess covers both levels with access. FieldSecurityAccessRights uses the same names
  ''' one higher, so a cast shifts the meaning: AccessRights.ReadOnlyAccess (1) becomes
  ''' FieldSecurityAccessRights.NoAccess.
  ''' </summary>
  <Serializable>
  Public Enum AccessRights
    <System.ComponentModel.Description("No Access")> NoAccess = 0
    <System.ComponentModel.Description("Read-Only Access")> ReadOnlyAccess = 1
    <System.ComponentModel.Description("Full Access")> FullAccess = 2
  End Enum

  ''' <summary>
  ''' Each action is a negative literal from -1 to -5. AssignmentActionType names the same actions
  ''' with other numbers (Approve -9995, Reject -9996, Reassign -9997, Cancel -9998, DueDate -9999),
  ''' so values do not cast between the two enums.
  ''' </summary>
  <Serializable>
  Public Enum AdhocRouteAction
    <System.ComponentModel.Description("Approve")> Approve = -1
    <System.ComponentModel.Description("Reject")> Reject = -2
    <System.ComponentModel.Description("Reassign")> Reassign = -3
    <System.ComponentModel.Description("Cancel")> Cancel = -4
    <System.ComponentModel.Description("Set Due Date")> SetDueDate = -5
  End Enum

  ''' <summary>
  ''' DefaultScreen 0, Template_AddEdit 1 and Template_Copy 2 count by one. ProcessDesigner then
  ''' jumps by 7 to 9, and every later screen is the one before plus one: TabLicense 10 up to
  ''' User_ADSync 27. Numbers 3 to 8 name no screen.
  ''' </summary>
  <Serializable>
  Public Enum AdminViewerScreenType
    <System.ComponentModel.Description("Default Admin Viewer Screen")> DefaultScreen = 0
    <System.ComponentModel.Description("Add/Edit Indexing Template/DocumentType")> Template_AddEdit = DefaultScreen + 1
    <System.ComponentModel.Description("Copy existing Indexing Template/DocumentType")> Template_Copy = Template_AddEdit + 1
    ''' <summary>
    ''' ProcessDesigner = Template_Copy + 7 = 2 + 7 = 9. Changing that step, or any member above it,
    ''' moves ProcessDesigner and all eighteen screens after it.
    ''' </summary>
    <System.ComponentModel.Description("Launch Process Designer For Project Workflow")> ProcessDesigner = Template_Copy + 7
    <System.ComponentModel.Description("License Tab in Main Options")> TabLicense = ProcessDesigner + 1
    <System.ComponentModel.Description("Launch Automation Process Designer")> AutomationProcessDesigner = TabLicense + 1
    <System.ComponentModel.Description("Launch Process Designer for OEM")> ProcessDesigner_OEM = AutomationProcessDesigner + 1
    <System.ComponentModel.Description("Launch COLD Overlay designer")> COLDOverlay = ProcessDesigner_OEM + 1
    <System.ComponentModel.Description("Launch Create Archive Dialog")> CreateArchive = COLDOverlay + 1
    <System.ComponentModel.Description("Launch Structured Form Designer Dialog")> StructuredEform = CreateArchive + 1
    <System.ComponentModel.Description("Import Indexing Template")> ID_Template_Import = StructuredEform + 1
    <System.ComponentModel.Description("Import Document Type")> DT_Template_Import = ID_Template_Import + 1
    <System.ComponentModel.Description("Import Indexing Template")> ID_Template_Export = DT_Template_Import + 1
    <System.ComponentModel.Description("Import Document Type")> DT_Template_Export = ID_Template_Export + 1
    <System.ComponentModel.Description("Project Export")> Project_Export = DT_Template_Export + 1
    <System.ComponentModel.Description("Project Import")> Project_Import = Project_Export + 1
    <System.ComponentModel.Description("Upload Eform")> Eform_Upload = Project_Import + 1
    <System.ComponentModel.Description("Download Eform")> Eform_Download = Eform_Upload + 1
    <System.ComponentModel.Description("Add/Import Dividers")> Divider_AddImport = Eform_Download + 1
    <System.ComponentModel.Description("Add/Import Separators")> Separator_AddImport = Divider_AddImport + 1
    <System.ComponentModel.Description("Add/Import Users")> User_AddImport = Separator_AddImport + 1
    <System.ComponentModel.Description("AD Sync Users")> User_ADSync = User_AddImport + 1
  End Enum

  ''' <summary>
  ''' Numbered by position from Black 0 to DarkBlue 12. None is 10, not 0, so a colour left at its
  ''' default is Black, and "no colour" can only be tested by comparing with None. A colour appended
  ''' after DarkBlue gets 13 and leaves the existing numbers alone.
  ''' </summary>
  <Serializable>
  Public Enum AnnoColor
    Black
    Gray
    Blue
    Red
    Purple
    Green
    <System.ComponentModel.Description("Light Blue")> LightBlue
    Yellow
    <System.ComponentModel.Description("Light Gray")> LightGray
    White
    None
    <System.ComponentModel.Description("Dark Gray")> DarkGray
    <System.ComponentModel.Description("Dark Blue")> DarkBlue
  End Enum

  ''' <summary>
  ''' Each member's number is the sum of Bold 1, Italic 2, Underline 4 and Strikeout 8 for the
  ''' styles in its name: Bold_Italic_Underline = 1 + 2 + 4 = 7, Italic_Strikeout = 2 + 8 = 10.
  ''' These are the bit values of System.Drawing.FontStyle. The sums hold only because the sixteen
  ''' members are listed in exactly this order, so none may be inserted or moved.
  ''' </summary>
  <Serializable>
  Public Enum AnnoFontStyle
    Regular
    ''' <summary>
    ''' Because the numbers are bit sums, (CInt(style) And 1) &lt;&gt; 0 detects bold in every
    ''' member, and the same holds for Italic 2, Underline 4 and Strikeout 8.
    ''' </summary>
    Bold
    Italic
    <System.ComponentModel.Description("Bold Italic")> Bold_Italic
    Underline
    <System.ComponentModel.Description("Bold Underline")> Bold_Underline
    <System.ComponentModel.Description("Italic Underline")> Italic_Underline
    <System.ComponentModel.Description("Bold Italic Underline")> Bold_Italic_Underline
    Strikeout
    <System.ComponentModel.Description("Bold Strikeout")> Bold_Strikeout
    <System.ComponentModel.Description("Italic Strikeout")> Italic_Strikeout
    <System.ComponentModel.Description("Bold Italic Strikeout")> Bold_Italic_Strikeout
    <System.ComponentModel.Description("Stikeout Underline")> Strikeout_Underline
    <System.ComponentModel.Description("Bold Stikeout Underline")> Bold_Strikeout_Underline
    <System.ComponentModel.Description("Italic Strikeout Underline")> Italic_Strikeout_Underline
    <System.ComponentModel.Description("Bold Italic Strikeout Underline")> Bold_Italic_Strikeout_Underline
  End Enum

  ''' <summary>
  ''' Unknown 0, then the shapes by position: Rectangle 1, Ellipse 2, Highlight 3, Redaction 4,
  ''' Freehand 5, Text 6, Stamp 7, Sticky 8.
  ''' </summary>
  <Serializable>
  Public Enum AnnoType
    Unknown
    Rectangle
    Ellipse
    Highlight
    Redaction
    Freehand
    Text
    Stamp
    Sticky
  End Enum

  ''' <summary>
  ''' Starts at NewFormHist 1 with no 0 member, so a default value names no status. The numbers then
  ''' go InProgress 2 and Done 3.
  ''' </summary>
  Public Enum AnonFormHistStatusEnum
    <System.ComponentModel.Description("New")> NewFormHist = 1
    <System.ComponentModel.Description("In Progress")> InProgress = 2
    <System.ComponentModel.Description("Done")> Done = 3

  End Enum

  ''' <summary>
  ''' Active 1, Complete 2, Abandoned 3. As in AnonFormHistStatusEnum, 0 is unnamed, so an
  ''' unassigned visit status matches none of these.
  ''' </summary>
  Public Enum AnonVisitStatus
    Active = 1
    Complete = 2
    Abandoned = 3
  End Enum

  ''' <summary>
  ''' Deleted and Active are copied from DocumentStatus (0 and 1), and Unknown is the literal -999,
  ''' equal to DocumentStatus.Unknown. BoxStatus, DocumentSecStatus, DocumentSigStatus and
  ''' EformStatus copy from here in turn, so all of them agree on 0 and 1.
  ''' </summary>
  <Serializable>
  Public Enum ArchiveStatus
    Deleted = DocumentStatus.Deleted
    Active = DocumentStatus.Active
    Unknown = -999
  End Enum

  ''' <summary>
  ''' Unknown 0 and ActionLink 1 are the only non-negative kinds. DueDate is -9999, and each
  ''' internal kind after it adds one: Cancel -9998, Reassign -9997, Reject -9996, Approve -9995,
  ''' Checklist -9994, VerifyPassword -9993. A member appended at the end would take -9992.
  ''' </summary>
  <Serializable>
  Public Enum AssignmentActionType
    <System.ComponentModel.Description("Unknown")> Unknown = 0
    <System.ComponentModel.Description("Action Link")> ActionLink
    <System.ComponentModel.Description("Set Due Date (for internal use only)")> DueDate = -9999
    <System.ComponentModel.Description("Cancel (for internal use only) ")> Cancel
    <System.ComponentModel.Description("Reassign (for internal use only)")> Reassign
    <System.ComponentModel.Description("Reject (for internal use only)")> Reject
    <System.ComponentModel.Description("Approve (for internal use only)")> Approve
    <System.ComponentModel.Description("Checklist (for internal use only)")> Checklist
    <System.ComponentModel.Description("Verify Password (for internal use only)")> VerifyPassword
  End Enum

  ''' <summary>
  ''' Unknown -1 and AllProcessed -2 are negative. The event states Completed 0, Pending 1,
  ''' Processing 2, Cancelled 3 and HandledError 4 are explicit, so a value left at its default
  ''' reads as Completed, not Unknown.
  ''' </summary>
  <Serializable>
  Public Enum AutomationEventStatus
    Unknown = -1
    <System.ComponentModel.Description("All Processed")> AllProcessed = -2

    Completed = 0
    Pending = 1
    Processing = 2
    Cancelled = 3
    HandledError = 4

  End Enum

  ''' <summary>
  ''' Add copies Operation.Add (0), while Remove, Clear and Restore are the literals 1 to 3, so only
  ''' Add follows Operation if that enum changes. Operation.Edit is 1 and Operation.Delete 2, so the
  ''' two enums agree by number only on 0.
  ''' </summary>
  Public Enum BatchSyncType
    Add = FBEnumerations.Operation.Add
    Remove = 1
    Clear = 2
    Restore = 3
  End Enum

  ''' <summary>
  ''' Deleted 0 and Active 1 come through ArchiveStatus from DocumentStatus. Unknown is a separate
  ''' literal, -999.
  ''' </summary>
  <Serializable>
  Public Enum BoxStatus
    Deleted = ArchiveStatus.Deleted
    Active = ArchiveStatus.Active
    Unknown = -999
  End Enum

  ''' <summary>
  ''' NoBreaking 0, BreakOnBlankPage 1 and the barcode break 2, so a default value means no
  ''' breaking.
  ''' </summary>
  Public Enum BreakTypeEnum
    NoBreaking = 0
    BreakOnBlankPage = 1
    BreakOnJalneVanBarcode = 2
  End Enum

  ''' <summary>
  ''' Inactive 0, Active 1, Unknown -999, the same numbers as PageStatus, RegexPatternEnum and
  ''' TemplateStatus.
  ''' </summary>
  <Serializable>
  Public Enum CARStatus
    Inactive = 0
    Active = 1
    Unknown = -999
  End Enum

  ''' <summary>
  ''' Every member has an explicit literal from 0 to 19 in order. Lines can be rearranged without
  ''' renumbering, and a new kind needs the next free literal, 20.
  ''' </summary>
  <Serializable>
  Public Enum ChangeLogType
    Unknown = 0
    Add = 1
    Edit = 2
    Delete = 3
    View = 4
    Move = 5
    Success = 6
    Failure = 7
    Export = 8
    Search = 9
    Email = 10
    Print = 11
    Submission = 12
    Enabled = 13
    Disabled = 14
    ADSync = 15
    ''' <summary>
    ''' The four OCR outcomes are consecutive, OCRQueued 16 to OCRUnable 19, so a range test 16 To
    ''' 19 covers exactly them as long as nothing is added inside that range.
    ''' </summary>
    OCRQueued = 16
    OCRCompleted = 17
    OCRError = 18
    OCRUnable = 19
  End Enum

  ''' <summary>
  ''' Unknown 0, then CheckedOut 1 and CheckedIn 2 by position. A checkout state left at its default
  ''' is neither checked out nor checked in.
  ''' </summary>
  <Serializable>
  Public Enum CheckoutState
    Unknown = 0
    <System.ComponentModel.Description("Checked Out")> CheckedOut
    <System.ComponentModel.Description("Checked In")> CheckedIn
  End Enum

  ''' <summary>
  ''' Unknown 0, then ten formats numbered by position: month-first 1 to 6 (MMDDYY 1 to MonDDYYYY 6)
  ''' and day-first 7 to 10 (DDMMYY 7 to DDMMYYYYDash 10). The Description is a display pattern, not
  ''' a .NET format string: uppercase DD and YY are not day or year specifiers in custom date
  ''' formats.
  ''' </summary>
  <Serializable>
  Public Enum DateFormat
    <System.ComponentModel.Description("")>Unknown = 0
    <System.ComponentModel.Description("MM/DD/YY")> MMDDYY
    <System.ComponentModel.Description("MM/DD/YYYY")> MMDDYYYYY
    <System.ComponentModel.Description("MM-DD-YY")> MMDDYYDash
    <System.ComponentModel.Description("MM-DD-YYYY")> MMDDYYYYDash
    <System.ComponentModel.Description("MON DD, YY")> MonDDYY
    <System.ComponentModel.Description("MON DD, YYYY")> MonDDYYYY
    <System.ComponentModel.Description("DD/MM/YY")> DDMMYY
    <System.ComponentModel.Description("DD/MM/YYYY")> DDMMYYYYY
    <System.ComponentModel.Description("DD-MM-YY")> DDMMYYDash
    <System.ComponentModel.Description("DD-MM-YYYY")> DDMMYYYYDash
  End Enum

  ''' <summary>
  ''' Round 0 and Truncate 1 by position, so a value left at its default rounds.
  ''' </summary>
  <Serializable>
  Public Enum DecimalRounding
    <System.ComponentModel.Description("Round")> Round
    <System.ComponentModel.Description("Truncate")> Truncate
  End Enum

  ''' <summary>
  ''' Delete 0 and Recycle 7 match DocumentStatus.Deleted 0 and DocumentStatus.Recycled 7 by number.
  ''' Both are written as literals here, so a change to either enum is not carried over to the
  ''' other.
  ''' </summary>
  <Serializable>
  Public Enum DeleteMethod
    Delete = 0
    Recycle = 7
  End Enum

  ''' <summary>
  ''' Manual 1 and AutomationProcess 2. No member is 0, so an unassigned source is unnamed.
  ''' </summary>
  <Serializable>
  Public Enum DestructionSource
    Manual = 1
    AutomationProcess = 2
  End Enum

  ''' <summary>
  ''' After Unknown 0, each operation has a Wcf member followed by an Api member: Search 1/2, Edit
  ''' 3/4, Login 5/6, Delete 7/8. Odd values are therefore the Wcf variants and even values above 0
  ''' the Api ones.
  ''' </summary>
  <Serializable>
  Public Enum DevKeyMonitorAction
    Unknown = 0
    SearchWcf
    SearchApi
    EditWcf
    EditApi
    LoginWcf
    LoginApi
    DeleteWcf
    DeleteApi
  End Enum

  ''' <summary>
  ''' Left 0, Right 1, Top 2, Bottom 3 by position.
  ''' </summary>
  Public Enum Dimension
    Left
    Right
    Top
    Bottom
  End Enum

  ''' <summary>
  ''' None 0 by position, then the literals AutoDestroy 2 and Destruction 1. The listing order
  ''' therefore differs from the numbers: destroy-with-approval sits below auto-destroy.
  ''' </summary>
  <Serializable>
  Public Enum DispositionActions
    <System.ComponentModel.Description("None")> None
    <System.ComponentModel.Description("Auto-Destroy")> AutoDestroy = 2
    <System.ComponentModel.Description("Destroy With Approval")> Destruction = 1
  End Enum

  ''' <summary>
  ''' None 0, FirstDoc_Excluded 1, FirstDoc_Included 2 and Sibling 3 count by position. FirstDoc_All
  ''' is -1, below None, so a test such as role &gt;= FirstDoc_Excluded leaves FirstDoc_All out
  ''' while covering both first-document roles and Sibling.
  ''' </summary>
  <Serializable>
  Public Enum DocSetRole
    <System.ComponentModel.Description("None")> None
    <System.ComponentModel.Description("First Document Excluded from set")> FirstDoc_Excluded
    <System.ComponentModel.Description("First Document Included in set")> FirstDoc_Included
    <System.ComponentModel.Description("Sibling")> Sibling
    <System.ComponentModel.Description("First document all (for internal use only)")> FirstDoc_All = -1
  End Enum

  ''' <summary>
  ''' AllPages 0, FirstPage 1, LastPage 2, so a value left at its default takes all pages.
  ''' </summary>
  <Serializable>
  Public Enum DocsInDivider
    <System.ComponentModel.Description("All Pages")> AllPages
    <System.ComponentModel.Description("First Page")> FirstPage
    <System.ComponentModel.Description("Last Page")> LastPage
  End Enum

  ''' <summary>
  ''' Every_Document 0 and First_Document_In_File 1 by position, then Every_Page as the literal 3,
  ''' which leaves 2 unnamed. WorkflowOptions copies the first two, but in that enum EveryPage is 2
  ''' and 3 is FirstPageInDivider, so casting Every_Page to WorkflowOptions gives
  ''' FirstPageInDivider.
  ''' </summary>
  <Serializable>
  Public Enum DocumentRouteAction
    <System.ComponentModel.Description("Every Document")> Every_Document
    <System.ComponentModel.Description("First Document in File")> First_Document_In_File
    <System.ComponentModel.Description("Every Page")> Every_Page = 3
  End Enum

  ''' <summary>
  ''' CreateRevision 0 to BypassProjectLevelRouting 3 count by position, and Unknown is -999. The
  ''' member after Unknown would take -998 without a value of its own, so OverrideUser is set to 4,
  ''' giving OverrideLock 5, DocumentBeingRestored 6 and FullTextOnly 7. The numbers are sequential,
  ''' not bits, so two styles cannot be combined into one value.
  ''' </summary>
  <Serializable>
  Public Enum DocumentSaveStyle
    <System.ComponentModel.Description("Create Revision")> CreateRevision
    <System.ComponentModel.Description("Skip Revision")> SkipRevision
    <System.ComponentModel.Description("Project-Level Routing")> ProjectLevelRouting
    <System.ComponentModel.Description("Bypass Project-Level Routing")> BypassProjectLevelRouting
    <System.ComponentModel.Description("Unknown (for internal use only)")> Unknown = -999
    <System.ComponentModel.Description("Override Logged In User")> OverrideUser = 4
    <System.ComponentModel.Description("Override Lock")> OverrideLock
    <System.ComponentModel.Description("Document Being Restored")> DocumentBeingRestored
    <System.ComponentModel.Description("Full Text Only")> FullTextOnly
  End Enum

  ''' <summary>
  ''' Only Deleted 0 and Active 1, copied from ArchiveStatus. Unlike its neighbours it has no
  ''' Unknown, so -999 names nothing here.
  ''' </summary>
  <Serializable>
  Public Enum DocumentSecStatus
    Deleted = ArchiveStatus.Deleted
    Active = ArchiveStatus.Active
  End Enum

  ''' <summary>
  ''' NoSigPad 0 and SigPad 1, so a default value means no signature pad.
  ''' </summary>
  <Serializable>
  Public Enum DocumentSigPad
    NoSigPad
    SigPad
  End Enum

  ''' <summary>
  ''' Counts up by position from the shared 0 (Unknown): Pending 1, Completed 2, Imported 3, Created
  ''' 4, Delivered 5, Signed 6, Declined 7, Voided 8. The order reflects only the listing, so
  ''' comparisons such as &gt;= Completed mean nothing about progress; Created 4, for example, is
  ''' above Completed 2.
  ''' </summary>
  <Serializable>
  Public Enum DocumentSigSignatureStatus
    Unknown = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
    Pending ' sent to recipient but not completed
    Completed
    Imported
    Created
    Delivered
    Signed
    Declined
    Voided

  End Enum

  ''' <summary>
  ''' All three numbers come through ArchiveStatus, Unknown (-999) included, so this enum and
  ''' ArchiveStatus hold identical values.
  ''' </summary>
  <Serializable>
  Public Enum DocumentSigStatus
    Deleted = ArchiveStatus.Deleted
    Active = ArchiveStatus.Active
    Unknown = ArchiveStatus.Unknown
  End Enum

  ''' <summary>
  ''' Unknown -999, JalneVan 0, DocuSign 1, HelloSign 2.
  ''' </summary>
  <Serializable>
  Public Enum DocumentSigType
    Unknown = -999
    JalneVan = 0
    ''' <summary>
    ''' DocuSign and HelloSign take 1 and 2 by position. IntegrationType gives the same names 5 and
    ''' 8, so values do not cast between the two enums.
    ''' </summary>
    DocuSign
    HelloSign
  End Enum

  ''' <summary>
  ''' The document state code, which ArchiveStatus, FileStatus and other enums copy. Plain states
  ''' are small positives: Deleted 0 (from PluginEntryRights.Unknown), Active 1, Archived 2, Scanned
  ''' 3, EformGenerated 4, Unindexed 5 and Recycled 7. Processing stages use the 500 block, 700 and
  ''' 800. The negative values are Revision -2 and the search codes.
  ''' </summary>
  <Serializable>
  Public Enum DocumentStatus
    <System.ComponentModel.Description("Deleted")> Deleted = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
    <System.ComponentModel.Description("Active")> Active = Deleted + 1
    ''' <summary>
    ''' Archived has no value of its own and follows Active as 2. Scanned = Archived + 1 = 3, and
    ''' EformGenerated 4 and Unindexed 5 chain on from it. Revision -2 sits between them without
    ''' affecting the chain, because the members after it name their base explicitly.
    ''' </summary>
    <System.ComponentModel.Description("Archived")> Archived
    <System.ComponentModel.Description("Scanned")> Scanned = Archived + 1
    <System.ComponentModel.Description("Revision")> Revision = -2
    <System.ComponentModel.Description("Form Generated")> EformGenerated = Scanned + 1
    <System.ComponentModel.Description("Unindexed")> Unindexed = EformGenerated + 1

    ''' <summary>
    ''' Each indexing stage owns ten numbers: the stage value starts the block and its error value
    ''' is start + 9, giving 500/509, 510/519, 520/529 and 590/599. All eight indexing members are
    ''' offsets from Indexing_Queued, so moving it moves them all. A status s is in the OCR stage
    ''' when 510 &lt;= s &lt;= 519.
    ''' </summary>
    <System.ComponentModel.Description("In queue of indexing")> Indexing_Queued = 500 ' for >= 500 and <= 509 - queued items waiting for Procces Indexing queue by worker
    <System.ComponentModel.Description("Indexing queued error")> Indexing_QueuedError = Indexing_Queued + 9 'for >= 500 and <= 509 - indexing queued error (for now - if error during OCR)
    <System.ComponentModel.Description("Indexing OCR")> Indexing_OCR = Indexing_Queued + 10 'for >= 510 and <=519 items waiting to for finish OCR
    <System.ComponentModel.Description("Indexing OCR error")> Indexing_OCRError = Indexing_OCR + 9 'for for >= 510 and <=519 OCR errors
    ''' <summary>
    ''' Indexing_TemplateMatch = 500 + 20 = 520, and its error member Indexing_TemplateMatchError =
    ''' 520 + 9 = 529 closes that block.
    ''' </summary>
    <System.ComponentModel.Description("Indexing template match")> Indexing_TemplateMatch = Indexing_Queued + 20
    <System.ComponentModel.Description("Indexing template match error")> Indexing_TemplateMatchError = Indexing_TemplateMatch + 9 'for >= 520 and <= 529
    ''' <summary>
    ''' Indexing_Manual jumps to 500 + 90 = 590, leaving 530 to 589 without names. Indexing_Error =
    ''' 590 + 9 = 599 ends the indexing range.
    ''' </summary>
    <System.ComponentModel.Description("Indexing manual")> Indexing_Manual = Indexing_Queued + 90
    <System.ComponentModel.Description("Indexing error")> Indexing_Error = Indexing_Manual + 9
    'for >= 590 and <= 599

    <System.ComponentModel.Description("Recycled")> Recycled = 7
    ''' <summary>
    ''' Recycle_Processing 700 sits above the indexing range, so a test such as s &gt;= 500 And s
    ''' &lt;= 599 does not catch it. Recycled, listed just before it, is the plain state 7, and 6
    ''' has no name.
    ''' </summary>
    <System.ComponentModel.Description("Recycle processing")> Recycle_Processing = 700

    ''' <summary>
    ''' QualityControl 800 starts another separate block. FileStatus copies this number.
    ''' </summary>
    <System.ComponentModel.Description("Quality Control")> QualityControl = 800 'Quality Control stage for document separation and document recognition

    'values used in searches
    <System.ComponentModel.Description("Indexing all (for internal use only)")> Indexing_All = -5
    ''' <summary>
    ''' Indexing_AllIndexable -555 and Indexing_AllProcessing -554, like Indexing_All -5, are
    ''' negative, so none of them can equal any positive stage number.
    ''' </summary>
    <System.ComponentModel.Description("Indexing all indexable (for internal use only)")> Indexing_AllIndexable = -555
    <System.ComponentModel.Description("Indexing all processing (for internal use only)")> Indexing_AllProcessing = -554

    ''' <summary>
    ''' ActiveOrArchived -998 and Unknown -999 are adjacent. FieldSecurityAccessRights,
    ''' RoutedItemDirection, RoutedItemStatus and RouteType copy Unknown's -999.
    ''' RouteType.AllAutomation then becomes -998, the same number as ActiveOrArchived.
    ''' </summary>
    <System.ComponentModel.Description("Active or Archived (for internal use only)")> ActiveOrArchived = -998
    <System.ComponentModel.Description("Unknown (for internal use only)")> Unknown = -999
    ''' <summary>
    ''' RecordsDestruction_Processing -300 is also negative and lies between the search codes.
    ''' FileStatus copies it.
    ''' </summary>
    <System.ComponentModel.Description("Record desctruction processing (for internal use only)")> RecordsDestruction_Processing = -300
  End Enum

  ''' <summary>
  ''' Tiff 0, Word 1, Html 2 by position. Each Description lists the file extensions the type
  ''' covers.
  ''' </summary>
  <Serializable>
  Public Enum DocumentTypes
    <System.ComponentModel.Description("Tiff Images (TIF, TIFF)")> Tiff
    <System.ComponentModel.Description("Word Documents (DOC, DOCX)")> Word
    <System.ComponentModel.Description("HTML Documents (html, htm)")> Html
  End Enum

  ''' <summary>
  ''' NoAutoGenerate 0, AutoGenerate 1, AutoGenerateAndPrint 2 by position, so a value left at its
  ''' default does not auto-generate.
  ''' </summary>
  <Serializable>
  Public Enum EFormAutoGenerate
    <System.ComponentModel.Description("No Auto Generate")> NoAutoGenerate
    <System.ComponentModel.Description("Auto Generate")> AutoGenerate
    <System.ComponentModel.Description("Auto Generate and Print")> AutoGenerateAndPrint
  End Enum

  ''' <summary>
  ''' Portal 0, FormsMenu 1, External 2, so a source left at its default reads as Portal.
  ''' </summary>
  <Serializable>
  Public Enum EformSource
    <System.ComponentModel.Description("Portal")> Portal
    <System.ComponentModel.Description("Forms Menu")> FormsMenu
    <System.ComponentModel.Description("External")> External
  End Enum

  ''' <summary>
  ''' Deleted 0 and Active 1 come from ArchiveStatus, and Inactive is Active + 1 = 2. Revision -2 is
  ''' a literal with the same number as DocumentStatus.Revision but is not linked to it.
  ''' </summary>
  <Serializable>
  Public Enum EformStatus
    <System.ComponentModel.Description("Deleted")> Deleted = ArchiveStatus.Deleted
    <System.ComponentModel.Description("Active")> Active = ArchiveStatus.Active
    <System.ComponentModel.Description("Inactive")> Inactive = ArchiveStatus.Active + 1
    <System.ComponentModel.Description("Revision")> Revision = -2
  End Enum

  ''' <summary>
  ''' All -1 is below every real type, Structured takes the shared 0 and Web is 1. EformUsageType
  ''' and EformWebLayout use the same layout of All -1 followed by the shared 0.
  ''' </summary>
  <Serializable>
  Public Enum EformType
    <System.ComponentModel.Description("All")> All = -1
    <System.ComponentModel.Description("Structured")> Structured = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
    <System.ComponentModel.Description("Web")> Web = 1
  End Enum

  ''' <summary>
  ''' ViewEdit takes the shared 0, Submission is 1 and SuccessPage = Submission + 1 = 2.
  ''' </summary>
  <Serializable>
  Public Enum EformUsageType
    <System.ComponentModel.Description("All")> All = -1
    <System.ComponentModel.Description("View / Edit")> ViewEdit = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
    <System.ComponentModel.Description("Submission")> Submission = 1
    <System.ComponentModel.Description("SuccessPage")> SuccessPage = Submission + 1
  End Enum

  ''' <summary>
  ''' NotChosenYet is the shared 0, so a form whose layout was never set reads as NotChosenYet.
  ''' Responsive 1 and Regular 2 are explicit.
  ''' </summary>
  <Serializable>
  Public Enum EformWebLayout
    <System.ComponentModel.Description("All")> All = -1
    <System.ComponentModel.Description("Not chosen yet")> NotChosenYet = FBEnumerations.Plugins.Old.PluginEntryRights.Unknown
    <System.ComponentModel.Description("Responsive")> Responsive = 1
    <System.ComponentModel.Description("Regular")> Regular = 2
  End Enum

  ''' <summary>
  ''' None is 0 by position, and AES 1 and TripleDES 2 are explicit, so a value left at its default
  ''' means no encryption.
  ''' </summary>
  <Serializable>
  Public Enum EncryptionType
    <System.ComponentModel.Description("No Encryption")> None
    <System.ComponentModel.Description("AES Encryption")> AES = 1
    <System.ComponentModel.Description("TripleDES Encryption")> TripleDES = 2
  End Enum

  ''' <summary>
  ''' Codes are Long and grouped by object. Most objects own a block of a thousand and use fixed
  ''' offsets in it: List +1, Commit +2, Add +3, Edit +4, Validate +5, Delete +6, Sync +7,
  ''' Name_Already_Exists +10, Not_Referenced +20, Reference_Invalid +21, Data_Conn_Not_Specified
  ''' +22. For Group, whose block is 7000, that gives Group_Commit_Error 7002 and
  ''' Group_Not_Referenced 7020. Some later groups count one by one instead.
  ''' </summary>
  <Serializable>
  Public Enum ErrorCodes As Long
    ''' <summary>
    ''' Error_None 0 is the only success code and Error_Unknown 1 the catch-all. Every other code is
    ''' 100 or more.
    ''' </summary>
    Error_None = 0
    Error_Unknown = 1

    ''' <summary>
    ''' Security codes run one by one from 100 to 119, below the first object block at 1000.
    ''' </summary>
    Security_Insufficient_Permissions = 100
    Security_Username_Not_Specified = 101
    Security_Login_Error = 102
    Security_Not_LoggedIn = 103
    Security_Exceeded_Login_Retries = 104
    Security_Logout_Failed = 105
    Security_Encryption_Failure = 106
    Security_License_Limits_Exceeded = 107
    Security_License_Server_Not_Verified = 108
    Security_Validation_Error = 109
    Securtiy_License_SystemAdmin_Limit_Exceeded = 110
    Securtiy_License_AccessAdmin_Limit_Exceeded = 111
    Securtiy_License_GeneralUser_Limit_Exceeded = 112
    Security_License_Concurrent_Login_Limit_Exceeded = 113
    Security_License_Concurrent_Login_Limit_Exceeded_IsAdmin = 114
    Security_License_Expired_IsAdmin = 115
    Security_License_Expired_NonAdmin = 116
    Security_Login_Invalid_UserName_Or_Password = 117
    Security_Login_Invalid_Password = 118
    Securtiy_License_User_Limit_Exceeded = 119

    ''' <summary>
    ''' The Data block shows the offset pattern from 1001: the custom Add, Edit and Validate errors
    ''' at 1003 to 1005, and the reference and connection errors at 1020 to 1024.
    ''' </summary>
    Data_List_Error = 1001
    Data_Commit_Error = 1002
    Data_Add_Custom_Error = 1003
    Data_Edit_Custom_Error = 1004
    Data_Validate_Custom_Error = 1005
    Data_Not_Referenced = 1020
    Data_Reference_Invalid = 1021
    Data_Conn_Not_Specified = 1022
    Data_Conn_Failed = 1023
    Data_Commit_Type_Not_Assigned = 1024

    Project_List_Error = 2001
    Project_Commit_Error = 2002
    Project_Add_Custom_Error = 2003
    Project_Edit_Custom_Error = 2004
    Project_Validate_Custom_Error = 2005
    Project_Delete_Custom_Error = 2006
    Project_Sync_Custom_Error = 2007
    ''' <summary>
    ''' Project_Name_Already_Exists uses offset +10, and Project_Object_Not_In_Parent_Tree is +23,
    ''' the number after the connection error at +22.
    ''' </summary>
    Project_Name_Already_Exists = 2010
    Project_Not_Referenced = 2020
    Project_Reference_Invalid = 2021
    Project_Data_Conn_Not_Specified = 2022
    Project_Object_Not_In_Parent_Tree = 2023

    Field_List_Error = 3001
    Field_Commit_Error = 3002
    Field_Add_Custom_Error = 3003
    Field_Edit_Custom_Error = 3004
    Field_Validate_Custom_Error = 3005
    Field_Delete_Custom_Error = 3006
    ''' <summary>
    ''' Field adds two field-number checks at +11 and +12, after the name check at +10.
    ''' </summary>
    Field_Name_Already_Exists = 3010
    Field_Number_Already_Exists = 3011
    Field_Number_Equals_Zero = 3012
    Field_Not_Referenced = 3020
    Field_Reference_Invalid = 3021
    Field_Data_Conn_Not_Specified = 3022

    Archive_List_Error = 4001
    Archive_Commit_Error = 4002
    Archive_Add_Custom_Error = 4003
    Archive_Edit_Custom_Error = 4004
    Archive_Validate_Custom_Error = 4005
    Archive_Delete_Custom_Error = 4006
    Archive_Name_Already_Exists = 4010
    Archive_Not_Referenced = 4020
    Archive_Reference_Invalid = 4021
    Archive_Data_Conn_Not_Specified = 4022

    File_List_Error = 5001
    File_Commit_Error = 5002
    File_Add_Custom_Error = 5003
    File_Edit_Custom_Error = 5004
    File_Validate_Custom_Error = 5005
    File_Delete_Custom_Error = 5006
    File_Sync_Custom_Error = 5007
    ''' <summary>
    ''' File adds save, restore and date errors at 5008 to 5010, between Sync at +7 and the
    ''' reference errors at +20.
    ''' </summary>
    File_Save_Error_Unique_Failed = 5008
    File_Restore_Custom_Error = 5009
    File_DateFieldValue_OutOfRange_Error = 5010
    File_Not_Referenced = 5020
    File_Reference_Invalid = 5021
    File_Data_Conn_Not_Specified = 5022
    ''' <summary>
    ''' The empty-search-filter error is +23 for both File (5023) and Document (6023).
    ''' </summary>
    File_Data_Empty_Search_Filter = 5023

    Document_List_Error = 6001
    Document_Commit_Error = 6002
    Document_Add_Custom_Error = 6003
    Document_Edit_Custom_Error = 6004
    Document_Validate_Custom_Error = 6005
    Document_Delete_Custom_Error = 6006
    Document_Restore_Custom_Error = 6007
    ''' <summary>
    ''' Document puts its existence, load and save errors at +10 to +12 (6010 to 6012), where other
    ''' blocks have a name check.
    ''' </summary>
    Document_Does_Not_Exist = 6010
    Document_Load_Error = 6011
    Document_Save_Error = 6012
    Document_Not_Referenced = 6020
    Document_Reference_Invalid = 6021
    Document_Data_Conn_Not_Specified = 6022
    Document_Data_Empty_Search_Filter = 6023

    Group_List_Error = 7001
    Group_Commit_Error = 7002
    Group_Add_Custom_Error = 7003
    Group_Edit_Custom_Error = 7004
    Group_Validate_Custom_Error = 7005
    Group_Delete_Custom_Error = 7006
    Group_Sync_Custom_Error = 7007
    Group_Name_Already_Exists = 7010
    Group_Not_Referenced = 7020
    Group_Reference_Invalid = 7021
    Group_Data_Conn_Not_Specified = 7022

    User_List_Error = 8001
    User_Commit_Error = 8002
    User_Add_Custom_Error = 8003
    User_Edit_Custom_Error = 8004
    User_Validate_Custom_Error = 8005
    User_Delete_Custom_Error = 8006
    User_Sync_Custom_Error = 8007
    User_Name_Already_Exists = 8010
    User_Email_Already_Exists = 8011
    User_Not_Referenced = 8020
    User_Reference_Invalid = 8021
    User_Data_Conn_Not_Specified = 8022

    ''' <summary>
    ''' The Core codes 9001 to 9005 have no List or Commit structure; each names one kind of invalid
    ''' input.
    ''' </summary>
    Core_Invalid_Dataset = 9001
    Core_Invalid_Project_List = 9002
    Core_Invalid_Project = 9003
    Core_Invalid_Search = 9004
    Core_Invalid_File = 9005

    ''' <summary>
    ''' From Box on, blocks are ten thousand and up (Box 10000, Divider 11000, Separator 12000) with
    ''' the same offsets. For example, Box_Not_Referenced = 10000 + 20 = 10020.
    ''' </summary>
    Box_List_Error = 10001
    Box_Commit_Error = 10002
    Box_Add_Custom_Error = 10003
    Box_Edit_Custom_Error = 10004
    Box_Validate_Custom_Error = 10005
    Box_Delete_Custom_Error = 10006
    Box_Name_Already_Exists = 10010
    Box_Not_Referenced = 10020
    Box_Reference_Invalid = 10021
    Box_Data_Conn_Not_Specified = 10022

    Divider_List_Error = 11001
    Divider_Commit_Error = 11002
    Divider_Add_Custom_Error = 11003
    Divider_Edit_Custom_Error = 11004
    Divider_Validate_Custom_Error = 11005
    Divider_Delete_Custom_Error = 11006
    Divider_Sync_Custom_Error = 11007
    Divider_Name_Already_Exists = 11010
    Divider_Number_Already_Exists = 11011
    Divider_Not_Referenced = 11020
    Divider_Reference_Invalid = 11021
    Divider_Data_Conn_Not_Specified = 11022

    Separator_List_Error = 12001
    Separator_Commit_Error = 12002
    Separator_Add_Custom_Error = 12003
    Separator_Edit_Custom_Error = 12004
    Separator_Validate_Custom_Error = 12005
    Separator_Delete_Custom_Error = 12006
    Separator_Sync_Custom_Error = 12007
    Separator_Name_Already_Exists = 12010
    Separator_Number_Already_Exists = 12011
    Separator_Not_Referenced = 12020
    Separator_Reference_Invalid = 12021
    Separator_Data_Conn_Not_Specified = 12022

    ''' <summary>
    ''' The IO codes start at 20001 and count one by one: existence, load, save, then delete.
    ''' </summary>
    IO_Document_Does_Not_Exist = 20001
    IO_Document_Load_Error = 20002
    IO_Document_Save_Error = 20003
    IO_Document_Delete_Error = 20004

    Stamp_List_Error = 21001
    Stamp_Commit_Error = 21002
    Stamp_Add_Custom_Error = 21003
    Stamp_Edit_Custom_Error = 21004
    Stamp_Validate_Custom_Error = 21005
    Stamp_Delete_Custom_Error = 21006
    Stamp_Name_Already_Exists = 21010
    ''' <summary>
    ''' Stamp puts existence, load and save at +11 to +13, because its name check already holds +10.
    ''' </summary>
    Stamp_Does_Not_Exist = 21011
    Stamp_Load_Error = 21012
    Stamp_Save_Error = 21013
    Stamp_Not_Referenced = 21020
    Stamp_Reference_Invalid = 21021
    Stamp_Data_Conn_Not_Specified = 21022

    Password_List_Error = 22001
    Password_Commit_Error = 22002
    Password_Add_Custom_Error = 22003
    Password_Edit_Custom_Error = 22004
    Password_Validate_Custom_Error = 22005
    Password_Delete_Custom_Error = 22006
    Password_Name_Already_Exists = 22010
    Password_Not_Referenced = 22020
    Password_Reference_Invalid = 22021
    Password_Data_Conn_Not_Specified = 22022

    Batch_List_Error = 23001
    Batch_Commit_Error = 23002
    Batch_Add_Custom_Error = 23003
    Batch_Edit_Custom_Error = 23004
    Batch_Validate_Custom_Error = 23005
    Batch_Delete_Custom_Error = 23006
    Batch_Not_Referenced = 23020
    Batch_Reference_Invalid = 23021
    Batch_Data_Conn_Not_Specified = 23022

    CheckListDef_List_Error = 24001
    CheckListDef_Commit_Error = 24002
    CheckListDef_Add_Custom_Error = 24003
    CheckListDef_Edit_Custom_Error = 24004
    CheckListDef_Validate_Custom_Error = 24005
    CheckListDef_Delete_Custom_Error = 24006
    CheckListDef_CheckCode_Already_Exists = 24010
    CheckListDef_Not_Referenced = 24020
    CheckListDef_Reference_Invalid = 24021
    CheckListDef_Data_Conn_Not_Specified = 24022

    Audit_List_Error = 25001
    Audit_Commit_Error = 25002
    Audit_Add_Custom_Error = 25003
    Audit_Edit_Custom_Error = 25004
    Audit_Validate_Custom_Error = 25005
    Audit_Delete_Custom_Error = 25006
    Audit_Not_Referenced = 25020
    Audit_Reference_Invalid = 25021
    Audit_Data_Conn_Not_Specified = 25022

    Label_List_Error = 26001
    Label_Commit_Error = 26002
    Label_Add_Custom_Error = 26003
    Label_Edit_Custom_Error = 26004
    Label_Validate_Custom_Error = 26005
    Label_Delete_Custom_Error = 26006
    Label_Name_Already_Exists = 26010
    Label_Number_Already_Exists = 26011
    Label_Not_Referenced = 26020
    Label_Reference_Invalid = 26021
    Label_Data_Conn_Not_Specified = 26022

    Overlay_List_Error = 27001
    Overlay_Commit_Error = 27002
    Overlay_Add_Custom_Error = 27003
    Overlay_Edit_Custom_Error = 27004
    Overlay_Validate_Custom_Error = 27005
    Overlay_Delete_Custom_Error = 27006
    Overlay_Name_Already_Exists = 27010
    Overlay_Number_Already_Exists = 27011
    Overlay_Does_Not_Exist = 27012
    Overlay_Load_Error = 27013
    Overlay_Save_Error = 27014
    Overlay_Not_Referenced = 27020
    Overlay_Reference_Invalid = 27021
    Overlay_Data_Conn_Not_Specified = 27022
    ''' <summary>
    ''' Overlay_Name_Empty takes +23, the number after the connection error.
    ''' </summary>
    Overlay_Name_Empty = 27023

    Reason_List_Error = 28001
    Reason_Commit_Error = 28002
    Reason_Add_Custom_Error = 28003
    Reason_Edit_Custom_Error = 28004
    Reason_Validate_Custom_Error = 28005
    Reason_Delete_Custom_Error = 28006
    Reason_Name_Already_Exists = 28010
    Reason_Number_Already_Exists = 28011
    Reason_Not_Referenced = 28020
    Reason_Reference_Invalid = 28021
    Reason_Data_Conn_Not_Specified = 28022

    CAR_List_Error = 29001
    CAR_Commit_Error = 29002
    CAR_Add_Custom_Error = 29003
    CAR_Edit_Custom_Error = 29004
    CAR_Validate_Custom_Error = 29005
    CAR_Delete_Custom_Error = 29006
    ''' <summary>
    ''' The CAR block and the five after it (ChecklistItem, Checkout, FileLabel, ExtraData,
    ''' DocLocation) all use +10 for a Roll_Frame_Already_Exists code.
    ''' </summary>
    CAR_Roll_Frame_Already_Exists = 29010
    CAR_Not_Referenced = 29020
    CAR_Reference_Invalid = 29021
    CAR_Data_Conn_Not_Specified = 29022

    ChecklistItem_List_Error = 30001
    ChecklistItem_Commit_Error = 30002
    ChecklistItem_Add_Custom_Error = 30003
    ChecklistItem_Edit_Custom_Error = 30004
    ChecklistItem_Validate_Custom_Error = 30005
    ChecklistItem_Delete_Custom_Error = 30006
    ChecklistItem_Roll_Frame_Already_Exists = 30010
    ChecklistItem_Not_Referenced = 30020
    ChecklistItem_Reference_Invalid = 30021
    ChecklistItem_Data_Conn_Not_Specified = 30022

    Checkout_List_Error = 31001
    Checkout_Commit_Error = 31002
    Checkout_Add_Custom_Error = 31003
    Checkout_Edit_Custom_Error = 31004
    Checkout_Validate_Custom_Error = 31005
    Checkout_Delete_Custom_Error = 31006
    Checkout_Roll_Frame_Already_Exists = 31010
    Checkout_Not_Referenced = 31020
    Checkout_Reference_Invalid = 31021
    Checkout_Data_Conn_Not_Specified = 31022

    FileLabel_List_Error = 32001
    FileLabel_Commit_Error = 32002
    FileLabel_Add_Custom_Error = 32003
    FileLabel_Edit_Custom_Error = 32004
    FileLabel_Validate_Custom_Error = 32005
    FileLabel_Delete_Custom_Error = 32006
    FileLabel_Roll_Frame_Already_Exists = 32010
    FileLabel_Not_Referenced = 32020
    FileLabel_Reference_Invalid = 32021
    FileLabel_Data_Conn_Not_Specified = 32022

    ExtraData_List_Error = 33001
    ExtraData_Commit_Error = 33002
    ExtraData_Add_Custom_Error = 33003
    ExtraData_Edit_Custom_Error = 33004
    ExtraData_Validate_Custom_Error = 33005
    ExtraData_Delete_Custom_Error = 33006
    ExtraData_Roll_Frame_Already_Exists = 33010
    ExtraData_Not_Referenced = 33020
    ExtraData_Reference_Invalid = 33021
    ExtraData_Data_Conn_Not_Specified = 33022

    DocLocation_List_Error = 34001
    DocLocation_Commit_Error = 34002
    DocLocation_Add_Custom_Error = 34003
    DocLocation_Edit_Custom_Error = 34004
    DocLocation_Validate_Custom_Error = 34005
    DocLocation_Delete_Custom_Error = 34006
    DocLocation_Roll_Frame_Already_Exists = 34010
    DocLocation_Not_Referenced = 34020
    DocLocation_Reference_Invalid = 34021
    DocLocation_Data_Conn_Not_Specified = 34022

    Eform_List_Error = 35001
    Eform_Commit_Error = 35002
    Eform_Add_Custom_Error = 35003
    Eform_Edit_Custom_Error = 35004
    Eform_Validate_Custom_Error = 35005
    Eform_Delete_Custom_Error = 35006
    Eform_Name_Already_Exists = 35010
    Eform_Does_Not_Exist = 35011
    Eform_Load_Error = 35012
    Eform_Save_Error = 35013
    Eform_Not_Referenced = 35020
    Eform_Reference_Invalid = 35021
    Eform_Data_Conn_Not_Specified = 35022
    ''' <summary>
    ''' Eform_Category_Already_Exists takes +23, the number after the connection error.
    ''' </summary>
    Eform_Category_Already_Exists = 35023

    Route_List_Error = 36001
    Route_Commit_Error = 36002
    Route_Add_Custom_Error = 36003
    Route_Edit_Custom_Error = 36004
    Route_Validate_Custom_Error = 36005
    Route_Delete_Custom_Error = 36006
    Route_Name_Already_Exists = 36010
    Route_Object_Not_In_Parent_Tree = 36011
    Route_Not_Referenced = 36020
    Route_Reference_Invalid = 36021
    Route_Data_Conn_Not_Specified = 36022
    ''' <summary>
    ''' Route_Commit_Error_UnableToAssign is 86029, outside the 36000 block, so a range test over
    ''' 36000 to 36999 does not catch it.
    ''' </summary>
    Route_Commit_Error_UnableToAssign = 86029

    RouteStep_List_Error = 37001
    RouteStep_Commit_Error = 37002
    RouteStep_Add_Custom_Error = 37003
    RouteStep_Edit_Custom_Error = 37004
    RouteStep_Validate_Custom_Error = 37005
    RouteStep_Delete_Custom_Error = 37006
    RouteStep_Name_Already_Exists = 37010
    RouteStep_Not_Referenced = 37020
    RouteStep_Reference_Invalid = 37021
    RouteStep_Data_Conn_Not_Specified = 37022
    RouteStep_Object_Not_In_Parent_Tree = 37023

    RouteStepTask_List_Error = 38001
    RouteStepTask_Commit_Error = 38002
    RouteStepTask_Add_Custom_Error = 38003
    RouteStepTask_Edit_Custom_Error = 38004
    RouteStepTask_Validate_Custom_Error = 38005
    RouteStepTask_Delete_Custom_Error = 38006
    RouteStepTask_Name_Already_Exists = 38010
    RouteStepTask_Not_Referenced = 38020
    RouteStepTask_Reference_Invalid = 38021
    RouteStepTask_Data_Conn_Not_Specified = 38022

    EformData_List_Error = 39001
    EformData_Commit_Error = 39002
    EformData_Add_Custom_Error = 39003
    EformData_Edit_Custom_Error = 39004
    EformData_Validate_Custom_Error = 39005
    EformData_Delete_Custom_Error = 39006
    EformData_Name_Already_Exists = 39010
    EformData_Not_Referenced = 39020
    EformData_Reference_Invalid = 39021
    EformData_Data_Conn_Not_Specified = 39022

    EFormDetail_List_Error = 40001
    EFormDetail_Commit_Error = 40002
    EFormDetail_Add_Custom_Error = 40003
    EFormDetail_Edit_Custom_Error = 40004
    EFormDetail_Validate_Custom_Error = 40005
    EFormDetail_Delete_Custom_Error = 40006
    EFormDetail_Name_Already_Exists = 40010
    EFormDetail_Not_Referenced = 40020
    EFormDetail_Reference_Invalid = 40021
    EFormDetail_Data_Conn_Not_Specified = 40022

    DocumentText_List_Error = 41001
    DocumentText_Commit_Error = 41002
    DocumentText_Add_Custom_Error = 41003
    DocumentText_Edit_Custom_Error = 41004
    DocumentText_Validate_Custom_Error = 41005
    DocumentText_Delete_Custom_Error = 41006
    DocumentText_Not_Referenced = 41020
    DocumentText_Reference_Invalid = 41021
    DocumentText_Data_Conn_Not_Specified = 41022

    DocumentSig_List_Error = 42001
    DocumentSig_Commit_Error = 42002
    DocumentSig_Add_Custom_Error = 42003
    DocumentSig_Edit_Custom_Error = 42004
    DocumentSig_Validate_Custom_Error = 42005
    DocumentSig_Delete_Custom_Error = 42006
    DocumentSig_Does_Not_Exist = 42010
    DocumentSig_Load_Error = 42011
    DocumentSig_Save_Error = 42012
    DocumentSig_Not_Referenced = 42020
    DocumentSig_Reference_Invalid = 42021
    DocumentSig_Data_Conn_Not_Specified = 42022

    DocumentSec_List_Error = 43001
    DocumentSec_Commit_Error = 43002
    DocumentSec_Add_Custom_Error = 43003
    DocumentSec_Edit_Custom_Error = 43004
    DocumentSec_Validate_Custom_Error = 43005
    DocumentSec_Delete_Custom_Error = 43006
    DocumentSec_Not_Referenced = 43020
    DocumentSec_Reference_Invalid = 43021
    DocumentSec_Data_Conn_Not_Specified = 43022

    DocumentRel_List_Error = 44001
    DocumentRel_Commit_Error = 44002
    DocumentRel_Add_Custom_Error = 44003
    DocumentRel_Edit_Custom_Error = 44004
    DocumentRel_Validate_Custom_Error = 44005
    DocumentRel_Delete_Custom_Error = 44006
    DocumentRel_Not_Referenced = 44020
    DocumentRel_Reference_Invalid = 44021
    DocumentRel_Data_Conn_Not_Specified = 44022

    ''' <summary>
    ''' DocumentRevision_Delete_Custom_Error = DocumentRel_Data_Conn_Not_Specified + 1 = 44023, the
    ''' number after the last code of the DocumentRel block.
    ''' </summary>
    DocumentRevision_Delete_Custom_Error = DocumentRel_Data_Conn_Not_Specified + 1

    Monitor_List_Error = 45001
    Monitor_Commit_Error = 45002
    Monitor_Add_Custom_Error = 45003
    Monitor_Edit_Custom_Error = 45004
    Monitor_Validate_Custom_Error = 45005
    Monitor_Delete_Custom_Error = 45006
    Monitor_Not_Referenced = 45020
    Monitor_Reference_Invalid = 45021
    Monitor_Data_Conn_Not_Specified = 45022

    ''' <summary>
    ''' ChangeLog has only List, Commit and Add (46001 to 46003).
    ''' </summary>
    ChangeLog_List_Error = 46001
    ChangeLog_Commit_Error = 46002
    ChangeLog_Add_Custom_Error = 46003

    Request_List_Error = 47001
    Request_Commit_Error = 47002
    Request_Add_Custom_Error = 47003
    Request_Edit_Custom_Error = 47004
    Request_Validate_Custom_Error = 47005
    Request_Delete_Custom_Error = 47006
    Request_Not_Referenced = 47020
    Request_Reference_Invalid = 47021
    Request_Data_Conn_Not_Specified = 47022

    RoutedItem_List_Error = 48001
    RoutedItem_Commit_Error = 48002
    RoutedItem_Add_Custom_Error = 48003
    RoutedItem_Edit_Custom_Error = 48004
    RoutedItem_Validate_Custom_Error = 48005
    RoutedItem_Delete_Custom_Error = 48006
    RoutedItem_Not_Referenced = 48020
    RoutedItem_Reference_Invalid = 48021
    RoutedItem_Data_Conn_Not_Specified = 48022

    ExtendedProperty_List_Error = 49001
    ExtendedProperty_Commit_Error = 49002
    ExtendedProperty_Add_Custom_Error = 49003
    ExtendedProperty_Edit_Custom_Error = 49004
    ExtendedProperty_Validate_Custom_Error = 49005
    ExtendedProperty_Delete_Custom_Error = 49006
    ExtendedProperty_Not_Referenced = 49020
    ExtendedProperty_Reference_Invalid = 49021
    ExtendedProperty_Data_Conn_Not_Specified = 49022

    Server_List_Error = 50001
    Server_Commit_Error = 50002
    Server_Add_Custom_Error = 50003
    Server_Edit_Custom_Error = 50004
    Server_Validate_Custom_Error = 50005
    Server_Delete_Custom_Error = 50006
    Server_Sync_Custom_Error = 50007
    Server_Not_Referenced = 50020
    Server_Reference_Invalid = 50021
    Server_Data_Conn_Not_Specified = 50022

    Clipboard_List_Error = 51001
    Clipboard_Commit_Error = 51002
    Clipboard_Add_Custom_Error = 51003
    Clipboard_Edit_Custom_Error = 51004
    Clipboard_Validate_Custom_Error = 51005
    Clipboard_Delete_Custom_Error = 51006
    Clipboard_Not_Referenced = 51020
    Clipboard_Reference_Invalid = 51021
    Clipboard_Data_Conn_Not_Specified = 51022

    ''' <summary>
    ''' RouteNext_Data_Error 52001 is the only code in its block.
    ''' </summary>
    RouteNext_Data_Error = 52001

    Setting_List_Error = 53001
    Setting_Commit_Error = 53002
    Setting_Add_Custom_Error = 53003
    Setting_Edit_Custom_Error = 53004
    Setting_Validate_Custom_Error = 53005
    Setting_Delete_Custom_Error = 53006

    ''' <summary>
    ''' The workflow codes start at 54000 itself, not 54001, and count up by one to 54008.
    ''' </summary>
    Workflow_Error_No_Document = 54000
    Workflow_Error_No_Business_Obj = 54001
    Workflow_Error_No_Route = 54002
    Workflow_Error_Could_Not_Route = 54003
    Workflow_Error_RouteStep_Groups_Or_Users_Empty = 54004
    Workflow_Error_RouteStep_EvaluateSubjectAndBodyForEmail = 54005
    Workflow_Error_RouteItem_Could_Not_Save = 54006
    Workflow_Error_RouteStep_Could_Not_Find_Steps = 54007
    Workflow_Error_RouteItem_Could_Not_Match_User_Or_Group = 54008

    ''' <summary>
    ''' The 55000 codes are object-tree and lookup errors, counted from 55001.
    ''' </summary>
    Business_Object_Not_In_Parent_Tree = 55001
    Parent_Object_Not_In_Parent_Tree = 55002
    BL_DataListError = 55003
    Object_Not_Found = 55004

    Plugin_List_Error = 56001
    Plugin_Commit_Error = 56002
    Plugin_Add_Custom_Error = 56003
    Plugin_Edit_Custom_Error = 56004
    Plugin_Validate_Custom_Error = 56005
    Plugin_Delete_Custom_Error = 56006
    Plugin_Name_Already_Exists = 56010
    Plugin_Not_Referenced = 56020
    Plugin_Reference_Invalid = 56021
    Plugin_Data_Conn_Not_Specified = 56022

    Report_List_Error = 57001
    Report_Commit_Error = 57002
    Report_Add_Custom_Error = 57003
    Report_Edit_Custom_Error = 57004
    Report_Validate_Custom_Error = 57005
    Report_Delete_Custom_Error = 57006
    Report_Sync_Custom_Error = 57007
    Report_Not_Referenced = 57020
    Report_Reference_Invalid = 57021
    Report_Data_Conn_Not_Specified = 57022

    ReportParm_List_Error = 58001
    ReportParm_Commit_Error = 58002
    ReportParm_Add_Custom_Error = 58003
    ReportParm_Edit_Custom_Error = 58004
    ReportParm_Validate_Custom_Error = 58005
    ReportParm_Delete_Custom_Error = 58006
    ReportParm_Not_Referenced = 58020
    ReportParm_Reference_Invalid = 58021
    ReportParm_Data_Conn_Not_Specified = 58022

    Annotation_List_Error = 59001
    Annotation_Commit_Error = 59002
    Annotation_Add_Custom_Error = 59003
    Annotation_Edit_Custom_Error = 59004
    Annotation_Validate_Custom_Error = 59005
    Annotation_Delete_Custom_Error = 59006
    Annotation_Not_Referenced = 59020
    Annotation_Reference_Invalid = 59021
    Annotation_Data_Conn_Not_Specified = 59022

    Vendor_List_Error = 60001
    Vendor_Commit_Error = 60002
    Vendor_Add_Custom_Error = 60003
    Vendor_Edit_Custom_Error = 60004
    Vendor_Validate_Custom_Error = 60005
    Vendor_Delete_Custom_Error = 60006
    Vendor_Sync_Custom_Error = 60007
    Vendor_Name_Already_Exists = 60010
    Vendor_Not_Referenced = 60020
    Vendor_Reference_Invalid = 60021
    Vendor_Data_Conn_Not_Specified = 60022

    EformProcess_List_Error = 60001
    EformProcess_Commit_Error = 60002
    EformProcess_Add_Custom_Error = 60003
    EformProcess_Edit_Custom_Error = 60004
    EformProcess_Validate_Custom_Error = 60005
    EformProcess_Delete_Custom_Error = 60006
    EformProcess_Sync_Custom_Error = 60007
    EformProcess_Name_Already_Exists = 60010
    EformProcess_Object_Not_In_Parent_Tree = 60011
    EformProcess_Not_Referenced = 60020
    EformProcess_Reference_Invalid = 60021
    EformProcess_Data_Conn_Not_Specified = 60022

    EformProcessStep_List_Error = 60001
    EformProcessStep_Commit_Error = 60002
    EformProcessStep_Add_Custom_Error = 60003
    EformProcessStep_Edit_Custom_Error = 60004
    EformProcessStep_Validate_Custom_Error = 60005
    EformProcessStep_Delete_Custom_Error = 60006
    EformProcessStep_Sync_Custom_Error = 60007
    EformProcessStep_Name_Already_Exists = 60010
    EformProcessStep_Not_Referenced = 60020
    EformProcessStep_Reference_Invalid = 60021
    EformProcessStep_Data_Conn_Not_Specified = 60022

    EformGroup_List_Error = 61001
    EformGroup_Commit_Error = 61002
    EformGroup_Add_Custom_Error = 61003
    EformGroup_Edit_Custom_Error = 61004
    EformGroup_Validate_Custom_Error = 61005
    EformGroup_Delete_Custom_Error = 61006
    Eformgroup_Sync_Custom_Error = 61007
    EformGroup_Name_Already_Exists = 61010
    EformGroup_Does_Not_Exist = 61011
    EformGroup_Load_Error = 61012
    EformGroup_Save_Error = 61013
    EformGroup_Not_Referenced = 61020
    EformGroup_Reference_Invalid = 61021
    EformGroup_Data_Conn_Not_Specified = 61022

    FieldSecurity_List_Error = 62001
    FieldSecurity_Commit_Error = 62002
    FieldSecurity_Add_Custom_Error = 62003
    FieldSecurity_Edit_Custom_Error = 62004
    FieldSecurity_Validate_Custom_Error = 62005
    FieldSecurity_Delete_Custom_Error = 62006
    FieldSecurity_Sync_Custom_Error = 62007
    FieldSecurity_Name_Already_Exists = 62010
    FieldSecurity_Does_Not_Exist = 62011
    FieldSecurity_Load_Error = 62012
    FieldSecurity_Save_Error = 62013
    FieldSecurity_Not_Referenced = 62020
    FieldSecurity_Reference_Invalid = 62021
    FieldSecurity_Data_Conn_Not_Specified = 62022

    FileSecurity_List_Error = 63001
    FileSecurity_Commit_Error = 63002
    FileSecurity_Add_Custom_Error = 63003
    FileSecurity_Edit_Custom_Error = 63004
    FileSecurity_Validate_Custom_Error = 63005
    FileSecurity_Delete_Custom_Error = 63006
    FileSecurity_Sync_Custom_Error = 63007
    FileSecurity_Name_Already_Exists = 63010
    FileSecurity_Does_Not_Exist = 63011
    FileSecurity_Load_Error = 63012
    FileSecurity_Save_Error = 63013
    FileSecurity_Not_Referenced = 63020
    FileSecurity_Reference_Invalid = 63021
    FileSecurity_Data_Conn_Not_Specified = 63022

    ReportSort_List_Error = 64001
    ReportSort_Commit_Error = 64002
    ReportSort_Add_Custom_Error = 64003
    ReportSort_Edit_Custom_Error = 64004
    ReportSort_Validate_Custom_Error = 64005
    ReportSort_Delete_Custom_Error = 64006
    ReportSort_Not_Referenced = 64020
    ReportSort_Reference_Invalid = 64021
    ReportSort_Data_Conn_Not_Specified = 64022

    RouteStepFieldUpdate_List_Error = 65001
    RouteStepFieldUpdate_Commit_Error = 65002
    RouteStepFieldUpdate_Add_Custom_Error = 65003
    RouteStepFieldUpdate_Edit_Custom_Error = 65004
    RouteStepFieldUpdate_Validate_Custom_Error = 65005
    RouteStepFieldUpdate_Delete_Custom_Error = 65006
    RouteStepFieldUpdate_UpdateFieldNumber_Already_Exists = 65010
    RouteStepFieldUpdate_Not_Referenced = 65020
    RouteStepFieldUpdate_Reference_Invalid = 65021
    RouteStepFieldUpdate_Data_Conn_Not_Specified = 65022

    Page_List_Error = 66001
    Page_Commit_Error = 66002
    Page_Add_Custom_Error = 66003
    Page_Edit_Custom_Error = 66004
    Page_Validate_Custom_Error = 66005
    Page_Delete_Custom_Error = 66006
    Page_Does_Not_Exist = 66010
    Page_Load_Error = 66011
    Page_Save_Error = 66012
    Page_Not_Referenced = 66020
    Page_Reference_Invalid = 66021
    Page_Data_Conn_Not_Specified = 66022

    RouteStepChecklist_List_Error = 67001
    RouteStepChecklist_Commit_Error = 67002
    RouteStepChecklist_Add_Custom_Error = 67003
    RouteStepChecklist_Edit_Custom_Error = 67004
    RouteStepChecklist_Validate_Custom_Error = 67005
    RouteStepChecklist_Delete_Custom_Error = 67006
    ''' <summary>
    ''' RouteStepChecklist puts its name check at 67013, after the existence, load and save errors
    ''' at 67010 to 67012, so the line order here is not numeric order.
    ''' </summary>
    RouteStepChecklist_Name_Already_Exists = 67013
    RouteStepChecklist_Does_Not_Exist = 67010
    RouteStepChecklist_Load_Error = 67011
    RouteStepChecklist_Save_Error = 67012
    RouteStepChecklist_Not_Referenced = 67020
    RouteStepChecklist_Reference_Invalid = 67021
    RouteStepChecklist_Data_Conn_Not_Specified = 67022

    Scope_List_Error = 68001
    Scope_Commit_Error = 68002
    Scope_Add_Custom_Error = 68003
    Scope_Edit_Custom_Error = 68004
    Scope_Validate_Custom_Error = 68005
    Scope_Delete_Custom_Error = 68006
    Scope_Not_Referenced = 68020
    Scope_Reference_Invalid = 68021
    Scope_Data_Conn_Not_Specified = 68022

    Widget_List_Error = 69001
    Widget_Commit_Error = 69002
    Widget_Add_Custom_Error = 69003
    Widget_Edit_Custom_Error = 69004
    Widget_Validate_Custom_Error = 69005
    Widget_Delete_Custom_Error = 69006
    Widget_Not_Referenced = 69020
    Widget_Reference_Invalid = 69021
    Widget_Data_Conn_Not_Specified = 69022
    ''' <summary>
    ''' Widget_Name_Already_Exists uses +30, not the usual +10.
    ''' </summary>
    Widget_Name_Already_Exists = 69030

    ProcessRouteRevision_List_Error = 70001
    ProcessRouteRevision_Commit_Error = 70002
    ProcessRouteRevision_Add_Custom_Error = 70003
    ProcessRouteRevision_Edit_Custom_Error = 70004
    ProcessRouteRevision_Validate_Custom_Error = 70005
    ProcessRouteRevision_Delete_Custom_Error = 70006
    ProcessRouteRevision_Not_Referenced = 70020
    ProcessRouteRevision_Reference_Invalid = 70021
    ProcessRouteRevision_Data_Conn_Not_Specified = 70022

    ScheduledJob_List_Error = 71001
    ScheduledJob_Commit_Error = 71002
    ScheduledJob_Add_Custom_Error = 71003
    ScheduledJob_Edit_Custom_Error = 71004
    ScheduledJob_Validate_Custom_Error = 71005
    ScheduledJob_Delete_Custom_Error = 71006
    ScheduledJob_Not_Referenced = 71020
    ScheduledJob_Reference_Invalid = 71021
    ScheduledJob_Data_Conn_Not_Specified = 71022

    ScheduledJobExec_List_Error = 72001
    ScheduledJobExec_Commit_Error = 72002
    ScheduledJobExec_Add_Custom_Error = 72003
    ScheduledJobExec_Edit_Custom_Error = 72004
    ScheduledJobExec_Validate_Custom_Error = 72005
    ScheduledJobExec_Delete_Custom_Error = 72006
    ScheduledJobExec_Not_Referenced = 72020
    ScheduledJobExec_Reference_Invalid = 72021
    ScheduledJobExec_Data_Conn_Not_Specified = 72022

    ServerGroup_List_Error = 73001
    ServerGroup_Commit_Error = 73002
    ServerGroup_Add_Custom_Error = 73003
    ServerGroup_Edit_Custom_Error = 73004
    ServerGroup_Validate_Custom_Error = 73005
    ServerGroup_Delete_Custom_Error = 73006
    ServerGroup_Sync_Custom_Error = 73007
    ServerGroup_Not_Referenced = 73020
    ServerGroup_Reference_Invalid = 73021
    ServerGroup_Data_Conn_Not_Specified = 73022

    AutomationEvent_List_Error = 74001
    AutomationEvent_Commit_Error = 74002
    AutomationEvent_Add_Custom_Error = 74003
    AutomationEvent_Edit_Custom_Error = 74004
    AutomationEvent_Validate_Custom_Error = 74005
    AutomationEvent_Delete_Custom_Error = 74006
    AutomationEvent_Not_Referenced = 74020
    AutomationEvent_Reference_Invalid = 74021
    AutomationEvent_Data_Conn_Not_Specified = 74022

    RoutePath_List_Error = 75001
    RoutePath_Commit_Error = 75002
    RoutePath_Add_Custom_Error = 75003
    RoutePath_Edit_Custom_Error = 75004
    RoutePath_Validate_Custom_Error = 75005
    RoutePath_Delete_Custom_Error = 75006
    RoutePath_Not_Referenced = 75020
    RoutePath_Reference_Invalid = 75021
    RoutePath_Data_Conn_Not_Specified = 75022

    ''' <summary>
    ''' Template continues the count from the RoutePath block instead of opening a thousand of its
    ''' own: 75023 to 75036, then FBRegexPattern 75037 to 75050 and Generic_ErrorCode 75051.
    ''' </summary>
    Template_List_Error = 75023
    Template_Commit_Error = 75024
    Template_Add_Custom_Error = 75025
    Template_Edit_Custom_Error = 75026
    Template_Validate_Custom_Error = 75027
    Template_Delete_Custom_Error = 75028
    Template_Not_Referenced = 75029
    Template_Reference_Invalid = 75030
    Template_Data_Conn_Not_Specified = 75031
    Template_Name_Already_Exists = 75032
    Template_Number_Already_Exists = 75033
    Template_Does_Not_Exist = 75034
    Template_Load_Error = 75035
    Template_Save_Error = 75036

    FBRegexPattern_List_Error = 75037
    FBRegexPattern_Commit_Error = 75038
    FBRegexPattern_Add_Custom_Error = 75039
    FBRegexPattern_Edit_Custom_Error = 75040
    FBRegexPattern_Validate_Custom_Error = 75041
    FBRegexPattern_Delete_Custom_Error = 75042
    FBRegexPattern_Not_Referenced = 75043
    FBRegexPattern_Reference_Invalid = 75044
    FBRegexPattern_Data_Conn_Not_Specified = 75045
    FBRegexPattern_Name_Already_Exists = 75046
    FBRegexPattern_Number_Already_Exists = 75047
    FBRegexPattern_Does_Not_Exist = 75048
    FBRegexPattern_Load_Error = 75049
    FBRegexPattern_Save_Error = 75050

    Generic_ErrorCode = 75051

    'Used by FBRedirectController
    Error_In_FBRedirectController_StartPageTab_Generic_ErrorCode = 75052

    'FBRedirectController
    Error_In_FBRedirectController_StartPage_Generic_ErrorCode = 75053

    'Used by File Controller
    Error_In_FileController_Add_Edit_File = 75054
    ''' <summary>
    ''' From 75052 the Error_In_ codes count one by one in listing order, one code per failing
    ''' operation, up to 75175 for the UserModel group. Each is a literal, so reordering the lines
    ''' keeps every number.
    ''' </summary>
    Error_In_FileController_Add_File_With_Document = 75055
    Error_In_FileController_Save_Eform_Or_Eform_Process = 75056

    'Used by Web Viewer Controller
    Error_In_WebViewerController_Create_Viewer_Tree = 75057

    'Used by WorkFlow Controlle
    Error_In_WorkflowController_Index = 75058
    Error_In_WorkflowController_Get_Saved_Multi_All_User_List_Mobile = 75059
    Error_In_WorkflowController_Get_Queue_Item = 75060

    'Used by Email Model
    Error_In_EmailModel_Send_Email_Link = 75061
    Error_In_EmailModel_Send_Email = 75062

    'Used by Activity Audit Log View Model
    Error_In_ActivityAuditLogViewModel_Run_Report = 75063

    'Used by Annotation Model
    Error_In_AnnotationModel_Save_Annotations = 75064
    Error_In_AnnotationModel_Burn_Annotations = 75065
    Error_In_AnnotationModel_Get_Doc_With_Annotations = 75066

    'Used by BoxModel
    Error_In_BoxModel_Add_Update = 75067
    Error_In_BoxModel_Add = 75068

    'Used by DocumentModel
    Error_In_DocumentModel_Get_Document = 75069
    Error_In_DocumentModel_Save_Document_Note = 75070

    'Used by DocumentSigModel
    Error_In_DocumentSigModel_Add_Doc_Signature = 75071
    Error_In_DocumentSigModel_Delete_Doc_Signature = 75072

    'UseEFormModel
    Error_In_EformModel_Generate_Eform = 75073
    Error_In_EformModel_Merge_Eform = 75074
    Error_In_EformModel_Get_EForm_Count_By_ProjectID = 75075
    Error_In_EformModel_Get_EForm_Processes_Count = 75076

    'Used by ExtendedPropertyModel
    Error_In_ExtendedPropertyModel_Delete_Extended_Properties_By_ID = 75077

    'Used By Field Model
    Error_In_FieldModel_Get_Field_By_Project = 75078
    Error_In_FieldModel_Get_Key_Field = 75079
    Error_In_FieldModel_Get_Key_Visual_Field = 75080
    Error_In_FieldModel_Get_FieldInfo = 75081
    Error_In_FieldModel_Get_FieldName_And_Value = 75082

    'Used by FileModel
    Error_In_FileModel_Get_File_By_ID = 75083
    Error_In_FileModel_Delete_Files = 75084
    Error_In_FileModel_Delete_Files_By_FileID = 75085
    Error_In_FileModel_Get_File_By_Field_Name = 75086
    Error_In_FileModel_Get_File_By_DocID = 75087
    Error_In_FileModel_Get_File_By_Key_Value = 75088
    Error_In_FileModel_Get_File_By_Key_Visual_Value = 75089
    Error_In_FileModel_Get_File_List = 75090

    'Used By GlobalSearchModel
    Error_In_GlobalSearchModel_Get_Checkout_Files = 75091
    Error_In_GlobalSearchModel_Get_CheckIn_Files = 75092

    'Used by RoutedItemModel
    Error_In_RoutedItemModel_Document_Workflow_Accept = 75093
    Error_In_RoutedItemModel_Update_All_RoutedItem_CheckList = 75094
    Error_In_RoutedItemModel_Update_User_Picker_List = 75095
    Error_In_RoutedItemModel_Update_RoutedItem_CheckList = 75096
    Error_In_RoutedItemModel_Document_Workflow_Reject = 75097
    Error_In_RoutedItemModel_Workflow_Set_DueDate = 75098
    Error_In_RoutedItemModel_Workflow_ReAssign_All = 75099
    Error_In_RoutedItemModel_Workflow_ReRouteAll = 75100
    Error_In_RoutedItemModel_Workflow_Cancell_All = 75101
    Error_In_RoutedItemModel_Workflow_Accept_Reject_All = 75102
    Error_In_RoutedItemModel_Document_Workflow_Cancel = 75103
    Error_In_RoutedItemModel_Document_Workflow_Reassign = 75104
    Error_In_RoutedItemModel_Set_DueDate = 75105
    Error_In_RoutedItemModel_Save_CheckList_And_Continue = 75106

    'Used by RoutedStepTaskModel
    Error_In_RoutedStepTaskModel_Get_UserList = 75107
    Error_In_RoutedStepTaskModel_Fill_Default_Users_And_Group = 75108
    Error_In_RoutedStepTaskModel_Get_User_List = 75109

    'Used by SeparatorModel
    Error_In_SeparatorModel_Get_All_Separators_By_SepRelation = 75110

    'Used by UserModel
    Error_In_UserModel_Check_Project_Admin = 75111

    Error_In_JalneVanModel_Submit_PDF_EForm = 75112
    Error_In_JalneVanModel_Delete_Global_Search_Items_Tablet = 75113
    Error_In_JalneVanModel_Get_Permissions_For_LoggedIn_User = 75114

    Error_In_GlobalSearch_Get_Search_Results = 75115

    Error_In_IndexingAPWebViewerViewModel_Save_Line_Items = 75116
    Error_In_IndexingAPWebViewerViewModel_Delete_Line_Items = 75117
    Error_In_IndexingAPWebViewerViewModel_Is_Valid_Data = 75118
    Error_In_IndexingAPWebViewerViewModel_Get_Fields = 75119

    Error_In_UnIndexedWebViewerViewModel_Get_Indexing_User_List = 75120
    Error_In_UnIndexedWebViewerViewModel_Get_Indexing_User_List_Filter = 75121

    Error_In_UserPreferenceModel_Update_Password_By_UserID = 75122

    Error_In_UserWidgetModel_List_User_Widgets = 75123
    Error_In_UserWidgetModel_Update_User_Widget_Instance = 75124
    Error_In_UserWidgetModel_Save_User_Widget = 75125
    Error_In_UserWidgetModel_Remove_User_Widget_Instance = 75126
    Error_In_UserWidgetModel_List_User_Widget_Instances = 75127

    Error_In_WebViewerViewModel_Apply_Mask = 75128
    Error_In_WebViewerViewModel_Apply_Mask_Tablet = 75129

    Error_In_WidgetModel_Load_Widgets = 75130
    Error_In_WidgetModel_List_Folder_Widgets = 75131
    Error_In_WidgetModel_List_DB_Widgets = 75132
    Error_In_WidgetModel_Map_Widgets = 75133
    Error_In_WidgetModel_Add_Edit_Widget = 75134

    Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items = 75135
    Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items_for_Web_View = 75136
    Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items_Count = 75137
    Error_In_WorkflowQueueAssignment_Assign_Queue_Routed_Items_for_Multiple_Queue = 75138

    'Archives
    Error_In_Archives_Add_Files_To_Archive = 75139

    Error_In_ArchiveModel_Get_Archive_List_By_Project_ID = 75140
    Error_In_ArchiveModel_Create_Archive = 75141

    Error_In_FileModel_Delete_All_Files = 75142
    Error_In_FileModel_Delete_Files_From_File_Detail = 75143
    Error_In_FileModel_Find_All_Files_For_Archive = 75144

    Error_In_FileModel_Delete_Files_By_File_ID = 75145

    Error_In_GlobalSearchModel_Assign_Single_Clipboard_Files = 75146
    Error_In_GlobalSearchModel_Assign_All_Clipboard_Files = 75147
    Error_In_GlobalSearchModel_Move_File_To_Project = 75148
    Error_In_GlobalSearchModel_Get_Clipboard_Files_By_Project_ID = 75149
    Error_In_GlobalSearchModel_Batch_Field_Update = 75150
    Error_In_GlobalSearchModel_Clear_All_Clipboard_Files = 75151
    Error_In_GlobalSearchModel_Clear_Clipboard_By_File_ID = 75152
    Error_In_GlobalSearchModel_Save_Search_Count = 75153
    Error_In_GlobalSearchModel_Saved_Search = 75154
    Error_In_GlobalSearchModel_Get_Box_Search_File_Detail = 75155

    Error_In_RecycleBinModel_Get_RecycleBin_Files = 75156
    Error_In_RecycleBinModel_Delete_Recycle_Bin = 75157
    Error_In_RecycleBinModel_Restore_Recycle_Bin = 75158

    Error_In_UserPreferenceModel_Get_User_Info = 75159
    Error_In_UserPreferenceModel_Get_Start_Screen_Values = 75160
    Error_In_UserPreferenceModel_Get_Start_Screen_Values_Tablet = 75161
    Error_In_UserPreferenceModel_Get_Time_Zone = 75162
    Error_In_UserPreferenceModel_Update_User_Info_By_User_ID = 75163
    Error_In_UserPreferenceModel_Delete_Saved_Search = 75164
    Error_In_UserPreferenceModel_Populate_Saved_Searches = 75165
    Error_In_UserPreferenceModel_Load_Preferences = 75166
    Error_In_UserPreferenceModel_Save_Preferences = 75167
    Error_In_UserPreferenceModel_Last10PasswordUsed = 75168

    Error_In_UtilityFunction_GetQueryStringParts = 75169
    Error_In_FillingUp_ExtendedProperties = 75170

    Error_In_UserModel_UserCreate = 75171
    Error_In_UserModel_UserRemove = 75172
    Error_In_UserModel_UserModifyAdmin = 75173
    Error_In_UserModel_UserSetPwd = 75174
    Error_In_UserModel_AddUsersToGroupName = 75175

    ''' <summary>
    ''' UserGridSetting uses consecutive offsets 1 to 9 (76001 to 76009) instead of the usual +20 to
    ''' +22, and User_Object_Not_In_Parent_Tree follows at 76010.
    ''' </summary>
    UserGridSetting_List_Error = 76001
    UserGridSetting_Commit_Error = 76002
    UserGridSetting_Add_Custom_Error = 76003
    UserGridSetting_Edit_Custom_Error = 76004
    UserGridSetting_Validate_Custom_Error = 76005
    UserGridSetting_Delete_Custom_Error = 76006
    UserGridSetting_Not_Referenced = 76007
    UserGridSetting_Reference_Invalid = 76008
    UserGridSetting_Data_Conn_Not_Specified = 76009
    User_Object_Not_In_Parent_Tree = 76010

    ''' <summary>
    ''' FormToken, like Dashboard below, opens with List +1 and Commit +2 and puts Delete at +3.
    ''' </summary>
    FormToken_List_Error = 77001
    FormToken_Commit_Error = 77002
    FormToken_Delete_Custom_Error = 77003

    Dashboard_List_Error = 78001
    Dashboard_Commit_Error = 78002
    Dashboard_Delete_Custom_Error = 78003

    Dashboard_Add_Custom_Error = 78003
    Dashboard_Edit_Custom_Error = 78004
    Dashboard_Validate_Custom_Error = 78005
    Dashboard_Not_Referenced = 78020
    Dashboard_Reference_Invalid = 78021
    Dashboard_Data_Conn_Not_Specified = 78022
    Dashboard_Name_Already_Exists = 78030

    SearchPortalField_List_Error = 79001
    SearchPortalField_Commit_Error = 79002
    SearchPortalField_Delete_Custom_Error = 79003
    ''' <summary>
    ''' The bitmap and binary-data errors continue the SearchPortalField count at 79004 to 79006.
    ''' </summary>
    Error_Generating_Bitmap = 79004
    Error_Reading_Binary_Data = 79005
    Error_Generating_Bitmap_Using_MagickImage = 79006

    SearchPortalAccessCode_List_Error = 79006
    SearchPortalAccessCode_Commit_Error = 79007
    SearchPortalAccessCode_Delete_Custom_Error = 79008

    Error_In_Scripting_IllegalFunctionCall = 75171

    '***OBSOLETE *** Use UserSettings Instead ***
    UserSetting_List_Error = 80001
    ''' <summary>
    ''' The UserSetting block repeats the UserGridSetting layout in the 80000 block: offsets 1 to 9,
    ''' then Object_Not_In_Parent_Tree at +10.
    ''' </summary>
    UserSetting_Commit_Error = 80002
    UserSetting_Add_Custom_Error = 80003
    UserSetting_Edit_Custom_Error = 80004
    UserSetting_Validate_Custom_Error = 80005
    UserSetting_Delete_Custom_Error = 80006
    UserSetting_Not_Referenced = 80007
    UserSetting_Reference_Invalid = 80008
    UserSetting_Data_Conn_Not_Specified = 80009
    UserSetting_User_Object_Not_In_Parent_Tree = 80010

    ''' <summary>
    ''' Integration and its Resource and Param blocks use the standard offsets, and
    ''' Integration_Type_Already_Exists adds +23.
    ''' </summary>
    Integration_List_Error = 81001
    Integration_Commit_Error = 81002
    Integration_Add_Custom_Error = 81003
    Integration_Edit_Custom_Error = 81004
    Integration_Validate_Custom_Error = 81005
    Integration_Delete_Custom_Error = 81006
    Integration_Sync_Custom_Error = 81007
    Integration_Name_Already_Exists = 81010
    Integration_Not_Referenced = 81020
    Integration_Reference_Invalid = 81021
    Integration_Data_Conn_Not_Specified = 81022
    Integration_Type_Already_Exists = 81023

    IntegrationResource_List_Error = 82001
    IntegrationResource_Commit_Error = 82002
    IntegrationResource_Add_Custom_Error = 82003
    IntegrationResource_Edit_Custom_Error = 82004
    IntegrationResource_Validate_Custom_Error = 82005
    IntegrationResource_Delete_Custom_Error = 82006
    IntegrationResource_Sync_Custom_Error = 82007
    IntegrationResource_Name_Already_Exists = 82010
    IntegrationResource_Not_Referenced = 82020
    IntegrationResource_Reference_Invalid = 82021
    IntegrationResource_Data_Conn_Not_Specified = 82022

    IntegrationParam_List_Error = 83001
    IntegrationParam_Commit_Error = 83002
    IntegrationParam_Add_Custom_Error = 83003
    IntegrationParam_Edit_Custom_Error = 83004
    IntegrationParam_Validate_Custom_Error = 83005
    IntegrationParam_Delete_Custom_Error = 83006
    IntegrationParam_Sync_Custom_Error = 83007
    IntegrationParam_Name_Already_Exists = 83010
    IntegrationParam_Not_Referenced = 83020
    IntegrationParam_Reference_Invalid = 83021
    IntegrationParam_Data_Conn_Not_Specified = 83022

    ''' <summary>
    ''' The retention codes count by one from 84010: Policy 84010 to 84012, PolicyRule 84013 to
    ''' 84015, Policy_Object_Not_In_Parent_Tree 84016, Record 84017 to 84019, RecordNotification
    ''' 84020 to 84022.
    ''' </summary>
    Policy_List_Error = 84010
    Policy_Commit_Error = 84011
    Policy_Delete_Custom_Error = 84012

    PolicyRule_List_Error = 84013
    PolicyRule_Commit_Error = 84014
    PolicyRule_Delete_Custom_Error = 84015
    Policy_Object_Not_In_Parent_Tree = 84016

    Record_List_Error = 84017
    Record_Commit_Error = 84018
    Record_Delete_Custom_Error = 84019

    RecordNotification_List_Error = 84020
    RecordNotification_Commit_Error = 84021
    RecordNotification_Delete_Custom_Error = 84022

    FormsReportingField_Commit_Error = 84020
    FormsReportingFields_List_Error = 84021
    FormsReportingField_Delete_Custom_Error = 84022

    ''' <summary>
    ''' FileRelation counts by one from 84026 to 84038 in the usual order: List, Commit, Add, Edit,
    ''' Validate, Delete, then the reference, number and storage errors.
    ''' </summary>
    FileRelation_List_Error = 84026
    FileRelation_Commit_Error = 84027
    FileRelation_Add_Custom_Error = 84028
    FileRelation_Edit_Custom_Error = 84029
    FileRelation_Validate_Custom_Error = 84030
    FileRelation_Delete_Custom_Error = 84031
    FileRelation_Not_Referenced = 84032
    FileRelation_Reference_Invalid = 84033
    FileRelation_Data_Conn_Not_Specified = 84034
    FileRelation_Number_Already_Exists = 84035
    FileRelation_Does_Not_Exist = 84036
    FileRelation_Load_Error = 84037
    FileRelation_Save_Error = 84038

    DocuSign_Connect_Error = 84039

    ''' <summary>
    ''' The session codes start at 85000 itself, and the two version-mismatch codes follow at 85003
    ''' and 85004.
    ''' </summary>
    Sessions_General_Error = 85000
    Sessions_VerifyAdminGUID_Error = 85001
    Sessions_Manager_Invalid_Admin = 85002

    DataBase_Version_MisMatch = 85003
    ES_Version_MisMatch = 85004

    ''' <summary>
    ''' VisualReport counts by one from 86001 to 86014. The FormsReportStructure, Item, Config and
    ''' FormCategory groups then continue in threes up to 86026.
    ''' </summary>
    VisualReport_List_Error = 86001
    VisualReport_Commit_Error = 86002
    VisualReport_Add_Custom_Error = 86003
    VisualReport_Edit_Custom_Error = 86004
    VisualReport_Validate_Custom_Error = 86005
    VisualReport_Delete_Custom_Error = 86006
    VisualReport_Not_Referenced = 86007
    VisualReport_Reference_Invalid = 86008
    VisualReport_Data_Conn_Not_Specified = 86009
    VisualReport_Number_Already_Exists = 86010
    VisualReport_ReportName_Already_Exists = 86011
    VisualReport_Does_Not_Exist = 86012
    VisualReport_Load_Error = 86013
    VisualReport_Save_Error = 86014

    FormsReportStructure_List_Error = 86015
    FormsReportStructure_Commit_Error = 86016
    FormsReportStructure_Delete_Custom_Error = 86017

    FormsReportStructureItem_List_Error = 86018
    FormsReportStructureItem_Commit_Error = 86019
    FormsReportStructureItem_Delete_Custom_Error = 86020

    FormsReportStructureConfig_List_Error = 86021
    FormsReportStructureConfig_Commit_Error = 86022
    FormsReportStructureConfig_Delete_Custom_Error = 86023

    FormCategory_List_Error = 86024
    FormCategory_Commit_Error = 86025
    FormCategory_Delete_Custom_Error = 86026

    ''' <summary>
    ''' Eform_Sync_Custom_Error 86027 sits here, apart from the Eform block at 35000, so not every
    ''' Eform code falls within 35000 to 35999.
    ''' </summary>
    Eform_Sync_Custom_Error = 86027
    FormCategory_Sync_Custom_Error = 86028

    SubDivider_Commit_Error = 86029
    SubDivider_List_Error = 86030
    SubDivider_Delete_Custom_Error = 86031

    DevKeyMonitoring_List_Error = 86032
    DevKeyMonitoring_Commit_Error = 86033

    Document_Sync_Custom_Error = 86034

    Error_In_Archives_Add_Documents_To_Archive = 86035

    ''' <summary>
    ''' The SAML codes start at 87000 itself, with the setup error.
    ''' </summary>
    Saml_Setup_Error = 87000
    Saml_List_Error = 87001
    Saml_Commit_Error = 87002
    Saml_Delete_Custom_Error = 87003
    Saml_Initialization_Error = 87004

    SecurityHeader_List_Error = 88000
    SecurityHeader_Commit_Error = 88001
    SecurityHeader_Delete_Custom_Error = 88002

    'JalneVan 89000-89999
    'DocumentComment Object spans 89001-89099
    DocumentComment_List_Error = 89001
    ''' <summary>
    ''' Within the span the standard offsets apply: Commit +2 through Delete +6, then the reference
    ''' and connection errors at +20 to +22.
    ''' </summary>
    DocumentComment_Commit_Error = 89002
    DocumentComment_Add_Custom_Error = 89003
    DocumentComment_Edit_Custom_Error = 89004
    DocumentComment_Validate_Custom_Error = 89005
    DocumentComment_Delete_Custom_Error = 89006
    DocumentComment_Not_Referenced = 89020
    DocumentComment_Reference_Invalid = 89021
    DocumentComment_Data_Conn_Not_Specified = 89022

    'FileComment Object spans 90001-90099
    FileComment_List_Error = 90001
    FileComment_Commit_Error = 90002
    FileComment_Add_Custom_Error = 90003
    FileComment_Edit_Custom_Error = 90004
    FileComment_Validate_Custom_Error = 90005
    FileComment_Delete_Custom_Error = 90006
    FileComment_Not_Referenced = 90020
    FileComment_Reference_Invalid = 90021
    FileComment_Data_Conn_Not_Specified = 90022

    'AnonVisit Object spans 100001 -100091
    AnonVisit_List_Error = 100001
    ''' <summary>
    ''' AnonVisit opens the six-digit codes at 100001. Each Anon block after it holds one object per
    ''' thousand and uses the standard offsets.
    ''' </summary>
    AnonVisit_Commit_Error = 100002
    AnonVisit_Add_Custom_Error = 100003
    AnonVisit_Edit_Custom_Error = 100004
    AnonVisit_Validate_Custom_Error = 100005
    AnonVisit_Delete_Custom_Error = 100006
    AnonVisit_Not_Referenced = 100020
    AnonVisit_Reference_Invalid = 100021
    AnonVisit_Data_Conn_Not_Specified = 100022

    'AnonVisitStatus Object spans 101001-101099
    AnonVisitStatus_List_Error = 101001
    AnonVisitStatus_Commit_Error = 101002
    AnonVisitStatus_Add_Custom_Error = 101003
    AnonVisitStatus_Edit_Custom_Error = 101004
    AnonVisitStatus_Validate_Custom_Error = 101005
    AnonVisitStatus_Delete_Custom_Error = 101006
    AnonVisitStatus_Not_Referenced = 101020
    AnonVisitStatus_Reference_Invalid = 101021
    AnonVisitStatus_Data_Conn_Not_Specified = 101022

    'AnonFormHist Object spans 102001-102099
    AnonFormHist_List_Error = 102001
    AnonFormHist_Commit_Error = 102002
    AnonFormHist_Add_Custom_Error = 102003
    AnonFormHist_Edit_Custom_Error = 102004
    AnonFormHist_Validate_Custom_Error = 102005
    AnonFormHist_Delete_Custom_Error = 102006
    AnonFormHist_Not_Referenced = 102020
    AnonFormHist_Reference_Invalid = 102021
    AnonFormHist_Data_Conn_Not_Specified = 102022

    'AnonFormHistStatus Object spans 103001-103099
    AnonFormHistStatus_List_Error = 103001
    AnonFormHistStatus_Commit_Error = 103002
    AnonFormHistStatus_Add_Custom_Error = 103003
    AnonFormHistStatus_Edit_Custom_Error = 103004
    AnonFormHistStatus_Validate_Custom_Error = 103005
    AnonFormHistStatus_Delete_Custom_Error = 103006
    AnonFormHistStatus_Not_Referenced = 103020
    AnonFormHistStatus_Reference_Invalid = 103021
    AnonFormHistStatus_Data_Conn_Not_Specified = 103022

    'AnonFormData Object spans 104001-104099
    AnonFormData_List_Error = 104001
    AnonFormData_Commit_Error = 104002
    AnonFormData_Add_Custom_Error = 104003
    AnonFormData_Edit_Custom_Error = 104004
    AnonFormData_Validate_Custom_Error = 104005
    AnonFormData_Delete_Custom_Error = 104006
    AnonFormData_Not_Referenced = 104020
    AnonFormData_Reference_Invalid = 104021
    AnonFormData_Data_Conn_Not_Specified = 104022

    'AnonResetPasswordToken Object spans 105001-105099
    AnonResetPasswordToken_List_Error = 105001
    AnonResetPasswordToken_Commit_Error = 105002
    AnonResetPasswordToken_Add_Custom_Error = 105003
    AnonResetPasswordToken_Edit_Custom_Error = 105004
    AnonResetPasswordToken_Validate_Custom_Error = 105005
    AnonResetPasswordToken_Delete_Custom_Error = 105006
    AnonResetPasswordToken_Not_Referenced = 105020
    AnonResetPasswordToken_Reference_Invalid = 105021
    AnonResetPasswordToken_Data_Conn_Not_Specified = 105022

    'ExternalDocument Object spans 90001-90099
    ExternalDocument_List_Error = 90001
    ExternalDocument_Commit_Error = 90002
    ExternalDocument_Delete_Error = 90007

    'Use Before EditGroup/AddGroup.Visual/html for IP Address Range Functionality
    'IPAddressRange Object spans 90003-90006
    IPAddressRange_List_Error = 90003
    IPAddressRange_Commit_Error = 90004
    IPAddressRange_Delete_Custom_Error = 90005

    ''' <summary>
    ''' CouldNotSave_File_FileSecurity 105023 follows the last AnonResetPasswordToken code, 105022.
    ''' FileCopyRelation then continues by one from 105024 to 105036.
    ''' </summary>
    CouldNotSave_File_FileSecurity = 105023

    'FileCopyRelations
    FileCopyRelation_List_Error = 105024
    FileCopyRelation_Commit_Error = 105025
    FileCopyRelation_Add_Custom_Error = 105026
    FileCopyRelation_Edit_Custom_Error = 105027
    FileCopyRelation_Validate_Custom_Error = 105028
    FileCopyRelation_Delete_Custom_Error = 105029
    FileCopyRelation_Not_Referenced = 105030
    FileCopyRelation_Reference_Invalid = 105031
    FileCopyRelation_Data_Conn_Not_Specified = 105032
    FileCopyRelation_Number_Already_Exists = 105033
    FileCopyRelation_Does_Not_Exist = 105034
    FileCopyRelation_Load_Error = 105035
    FileCopyRelation_Save_Error = 105036

    ''' <summary>
    ''' DataType takes 105037 and 105038. FileFieldValue resumes at 105049, leaving 105039 to 105048
    ''' without names.
    ''' </summary>
    DataType_List_Error = 105037
    DataType_Commit_Error = 105038

    FileFieldValue_List_Error = 105049
    FileFieldValue_Commit_Error = 105050
    FileFieldValue_Delete_Error = 105051

    'Throw a 'if ice is broken' exeption
    Null_Argument = 11001
    Null_Reference = 11002

    'HelloSign
    HelloSign_Connect_Error = 106001
    ''' <summary>
    ''' The HelloSign codes open the 106000 block at 106001.
    ''' </summary>
    HelloSign_Request_Error = 106002
    HelloSign_Import_Error = 106003

  End Enum

  ''' <summary>
  ''' Unknown copies DocumentStatus.Unknown (-999), and 0 names nothing. NoAccess 1, ReadOnlyAccess
  ''' 2 and ReadWriteAccess 3 rise with access, so rights &gt;= ReadOnlyAccess covers read-only and
  ''' read/write. EditSecure further down copies NoAccess and ReadOnlyAccess.
  ''' </summary>
  <Serializable>
  Public Enum FieldSecurityAccessRights
    <System.ComponentModel.Description("")>Unknown = DocumentStatus.Unknown
    <System.ComponentModel.Description("No Access")> NoAccess = 1
    <System.ComponentModel.Description("Read-Only Access")> ReadOnlyAccess = 2
    <System.ComponentModel.Description("Read/Write Access")> ReadWriteAccess = 3
  End Enum

  ''' <summary>
  ''' Unknown 0, then the field kinds by position from Text 1 to Cascade 10. ReportParmType gives
  ''' Text, Number, DateField and OptionList the same numbers (1, 2, 3, 6), so those four cast
  ''' unchanged. FieldType.Cascade 10 becomes ReportParmType.CheckBox, and the other kinds become
  ''' unnamed values.
  ''' </summary>
  <Serializable>
  Public Enum FieldType
    <System.ComponentModel.Description("Unknown")> Unknown = 0
    <System.ComponentModel.Description("Text")> Text
    <System.ComponentModel.Description("Number")> Number
    <System.ComponentModel.Description("Date Field")> DateField
    <System.ComponentModel.Description("Terminal Digit")> TerminalDigit
    <System.ComponentModel.Description("Auto-Counter")> AutoCounter
    <System.ComponentModel.Description("Option List")> OptionList
    <System.ComponentModel.Description("Auto-Text")> AutoText
    <System.ComponentModel.Description("Special 1")> Special1
    <System.ComponentModel.Description("Project Link")> ProjectLink
    <System.ComponentModel.Description("Cascade")> Cascade
  End Enum

  ''' <summary>
  ''' Deleted 0 and Active 1, with no Unknown member.
  ''' </summary>
  <Serializable>
  Public Enum FileCopyRelationshipStatus
    Deleted = 0
    Active = 1
  End Enum

  ''' <summary>
  ''' FileEntry 1 and FileDetail 2. No member is 0, so a default value is neither mode.
  ''' </summary>
  <Serializable>
  Public Enum FileEntryMode
    <System.ComponentModel.Description("File Entry")> FileEntry = 1
    <System.ComponentModel.Description("File Detail")> FileDetail = 2
  End Enum

  ''' <summary>
  ''' MergeBasedOnAllIndexField 0, MergeBasedOnKeyField 1, DoNotMergeCreateNewFile 2. FileSaveStyle
  ''' names the same choices with NewFile at 1 and KeyFieldMerge at 2, so only the all-indexes merge
  ''' (0) keeps its meaning in a cast between them.
  ''' </summary>
  <Serializable>
  Public Enum FileMergeOption
    <System.ComponentModel.Description("Merge uploaded Files based on All Indexes")> MergeBasedOnAllIndexField
    <System.ComponentModel.Description("Merge uploaded Files based on Key Field")> MergeBasedOnKeyField
    <System.ComponentModel.Description("Do not merge; Create new Files")> DoNotMergeCreateNewFile
  End Enum

  ''' <summary>
  ''' MergeFirst 0 to ResolvedDataError 4 count by position, and Unknown copies
  ''' DocumentSaveStyle.Unknown (-999). The numbers are sequential, not bits, so a merge choice and
  ''' OverrideLock cannot be held together in one value.
  ''' </summary>
  <Serializable>
  Public Enum FileSaveStyle
    <System.ComponentModel.Description("Merge Files Based on All Indexes")> MergeFirst
    <System.ComponentModel.Description("Do Not Merge, Create New Files")> NewFile
    <System.ComponentModel.Description("Merge Files Based on Key Field Only")> KeyFieldMerge
    <System.ComponentModel.Description("Override Lock")> OverrideLock
    <System.ComponentModel.Description("Resolved Data Error")> ResolvedDataError
    <System.ComponentModel.Description("Unknown (for internal use only)")>Unknown = DocumentSaveStyle.Unknown
  End Enum

  ''' <summary>
  ''' Most members copy DocumentStatus numbers (Deleted 0, Active 1, Scanned 3, Recycled 7,
  ''' Recycle_Processing 700, QualityControl 800, RecordsDestruction_Processing -300), so those cast
  ''' between the two enums unchanged. DocumentStatus's Archived 2, EformGenerated 4 and indexing
  ''' codes have no FileStatus name.
  ''' </summary>
  <Serializable>
  Public Enum FileStatus
    <System.ComponentModel.Description("Deleted")> Deleted = DocumentStatus.Deleted
    <System.ComponentModel.Description("Active")> Active = DocumentStatus.Active
    <System.ComponentModel.Description("Scanned")>Scanned = DocumentStatus.Scanned
    <System.ComponentModel.Description("Recycled")>Recycled = DocumentStatus.Recycled
    <System.ComponentModel.Description("Recycle processing")>Recycle_Processing = DocumentStatus.Recycle_Processing
    <System.ComponentModel.Description("Quality Control")>QualityControl = DocumentStatus.QualityControl 'Quality Control stage for document separation and document recognition
    <System.ComponentModel.Description("Record destruction processing (for internal use only)")> RecordsDestruction_Processing = DocumentStatus.RecordsDestruction_Processing
    ''' <summary>
    ''' UnIndexed = -Active, which is -1 because Active is 1 inside this enum.
    ''' DocumentStatus.Unindexed is 5, so the two unindexed states do not match by number.
    ''' </summary>
    <System.ComponentModel.Description("Unindexed (for internal use only)")> UnIndexed = -Active
    ''' <summary>
    ''' Unknown takes -999 through DocumentSaveStyle.Unknown rather than DocumentStatus.Unknown;
    ''' both are -999.
    ''' </summary>
    <System.ComponentModel.Description("Unknown (for internal use only)")> Unknown = DocumentSaveStyle.Unknown
  End Enum

  ''' <summary>
  ''' Strict 0, SkipRequired 1, SkipFieldLengths 2, as Long. The values are not separate bits, so
  ''' skipping both checks has no name: 1 Or 2 = 3 is undefined here.
  ''' </summary>
  <Serializable>
  Public Enum FileVerifyLevels As Long
    <System.ComponentModel.Description("Strict")> Strict = 0
    <System.ComponentModel.Description("Skip Required")> SkipRequired = 1
    <System.ComponentModel.Description("Skip Field Lengths")> SkipFieldLengths = 2
  End Enum

  ''' <summary>
  ''' TreeView 0 and Thumbnail 1, so a default value is the tree view.
  ''' </summary>
  <Serializable>
  Public Enum FileViewerType
    <System.ComponentModel.Description("Tree View")> TreeView
    Thumbnail
  End Enum

  ''' <summary>
  ''' None 0, All 1, Selected 2, the same numbers as ProjectSelection, so the two enums cast into
  ''' each other by name.
  ''' </summary>
  <Serializable>
  Public Enum FormsPortalCategorySelection
    <System.ComponentModel.Description("None")>None = 0
    <System.ComponentModel.Description("All Categories")> All = 1
    <System.ComponentModel.Description("Selected Categories")> Selected = 2
  End Enum

  ''' <summary>
  ''' Explicit values 0 to 5. FormsReportingFieldType uses different numbers for the shared kinds
  ''' (RadioButton 2 against Radio 6, ProjectLink 5 against 7), so a control type does not cast to a
  ''' field type.
  ''' </summary>
  <Serializable>
  Public Enum FormsReportStructureControlType

    <System.ComponentModel.Description("Unknown")> Unknown = 0
    <System.ComponentModel.Description("Rating Scale")> RatingScale = 1
    <System.ComponentModel.Description("Radio Button")> RadioButton = 2
    <System.ComponentModel.Description("Drop Down List")> Dropdown = 3
    <System.ComponentModel.Description("Checkbox")> Checkbox = 4
    <System.ComponentModel.Description("Project Link")> ProjectLink = 5

  End Enum

  ''' <summary>
  ''' Explicit values 0 to 7. Date and CheckBox are bracketed: Visual Basic needs the brackets for
  ''' the keyword Date and allows them on any name, and both still read Date and CheckBox in
  ''' ToString.
  ''' </summary>
  <Serializable>
  Public Enum FormsReportingFieldType
    Unknown = 0
    Text = 1
    MultiLineText = 2
    [Date] = 3
    DropDownList = 4
    [CheckBox] = 5
    Radio = 6
    ProjectLink = 7
  End Enum

  ''' <summary>
  ''' LeastRestrictive 0 and MostRestrictive 1, so a default value takes the least restrictive group
  ''' options.
  ''' </summary>
  <Serializable>
  Public Enum GroupSecurityOption
    <System.ComponentModel.Description("Least Restrictive Group Options")> LeastRestrictive = 0
    <System.ComponentModel.Description("Most Restrictive Group Options")> MostRestrictive = 1
  End Enum

  ''' <summary>
  ''' Every member is an explicit literal, and the numbers are not consecutive (-1, 0, 1, 2, 9, 12).
  ''' They are codes, not an ordering, and a loop over the range would pass through unnamed values.
  ''' </summary>
  Public Enum HashAlgorithm
    <System.ComponentModel.Description("Version 4 Hash (Version 4 Compatibility)")> JalneVan4 = -1
    <System.ComponentModel.Description("SHA-1 (Version 5 only)")> SHA1 = 0
    SHA256 = 1
    SHA384 = 2
    MD5 = 9
    SHA512 = 12
  End Enum

  ''' <summary>
  ''' Image 0 to ExternalDocument 7 by position. Kinds appended after ExternalDocument get 8 onward.
  ''' </summary>
  <Serializable>
  Public Enum ImageActionType
    Image
    Pdf
    Rendition
    Html
    Text
    Email
    Unsupported
    ExternalDocument
  End Enum

  ''' <summary>
  ''' AllUsers 0 and GlobalIndexingUserOnly 1, so a default value includes all users.
  ''' </summary>
  <Serializable>
  Public Enum IndexingQueueDocs
    <System.ComponentModel.Description("All users")> AllUsers
    <System.ComponentModel.Description("Global indexing user only")> GlobalIndexingUserOnly
  End Enum

  ''' <summary>
  ''' Explicit values 1 to 12 with no 0 member. Date and Boolean are bracketed because both are
  ''' Visual Basic keywords.
  ''' </summary>
  <Serializable>
  Public Enum IntegrationParamType
    Text = 1
    Number = 2
    [Date] = 3
    [Boolean] = 4
    QueryString = 5
    Path = 6
    Request = 7
    Response = 8
    Header = 9
    ResponseStatusCode = 10
    ResponseContent = 11
    RequestBaseURL = 12
  End Enum

  ''' <summary>
  ''' NoIntegration 0, then the kinds by position up to Connect 9 (DocuSign 5, HelloSign 8). A kind
  ''' inserted in the list would renumber every kind below it.
  ''' </summary>
  <Serializable>
  Public Enum IntegrationType
    <System.ComponentModel.Description("No Integration Type")> NoIntegration
    <System.ComponentModel.Description("Web Service")> WebService
    <System.ComponentModel.Description("REST API with JSON")> REST_JSON
    <System.ComponentModel.Description("URL")> URL
    <System.ComponentModel.Description("SQL Server")> SQLServer
    <System.ComponentModel.Description("DocuSign")> DocuSign
    <System.ComponentModel.Description("REST API with XML")> REST_XML
    <System.ComponentModel.Description("ReCaptcha")> ReCaptcha
    <System.ComponentModel.Description("HelloSign")> HelloSign
    <System.ComponentModel.Description("Connect")> Connect
  End Enum

  ''' <summary>
  ''' Local 0 and Server 1.
  ''' </summary>
  Public Enum Location
    Local
    Server
  End Enum

  ''' <summary>
  ''' NoLock 0, PartialDocumentLock 1, FullDocumentLock 2 and FileLock 3 by position, so a default
  ''' value grants no locking.
  ''' </summary>
  <Serializable>
  Public Enum LockingRights
    <System.ComponentModel.Description("No Locking Rights")> NoLock
    <System.ComponentModel.Description("Partial Document Locking")> PartialDocumentLock
    <System.ComponentModel.Description("Full Document Locking")> FullDocumentLock
    <System.ComponentModel.Description("File Locking")> FileLock
  End Enum

  ''' <summary>
  ''' Unknown 0, TextFile 1, Database 2, Custom 3.
  ''' </summary>
  <Serializable>
  Public Enum LogType
    Unknown = 0
    <System.ComponentModel.Description("Text File")> TextFile
    Database
    Custom
  End Enum

  ''' <summary>
  ''' As Long, with None 0 and every action a distinct power of two from 1 to 256. Actions can be
  ''' joined with Or and tested with And: Send_Email Or WF_Accept = 1 + 4 = 5, and (5 And WF_Accept)
  ''' &lt;&gt; 0. There is no Flags attribute, so ToString of a joined value returns the number.
  ''' </summary>
  <Serializable>
  Public Enum MonitorAction As Long
    None = 0
    <System.ComponentModel.Description("Send Email")> Send_Email = 1
    <System.ComponentModel.Description("WorkFlow Change Date")> WF_Change_Date = 2
    <System.ComponentModel.Description("WorkFlow Accept")> WF_Accept = 4
    <System.ComponentModel.Description("WorkFlow Reject")> WF_Reject = 8
    <System.ComponentModel.Description("WorkFlow Reassign Document")> WF_Reassign_Document = 16
    <System.ComponentModel.Description("WorkFlow Move to Step")> WF_Move_To_Step = 32
    <System.ComponentModel.Description("Restart Application")> Restart_Application = 64
    <System.ComponentModel.Description("Restart Service")> Restart_Service = 128
    ''' <summary>
    ''' The next free bit after Execute_Application 256 is 512.
    ''' </summary>
    <System.ComponentModel.Description("Execute Application")> Execute_Application = 256
  End Enum

  ''' <summary>
  ''' None 0, then by position Kilo_Bytes 1, Mega_Bytes 2, Giga_Bytes 3, and the workflow measures
  ''' WF_Days 4, WF_Hours 5, WF_Completion 6.
  ''' </summary>
  <Serializable>
  Public Enum MonitorMeasure
    None = 0
    <System.ComponentModel.Description("Kilobytes")> Kilo_Bytes
    <System.ComponentModel.Description("Megabytes")> Mega_Bytes
    <System.ComponentModel.Description("Gigabytes")> Giga_Bytes
    <System.ComponentModel.Description("WorkFlow Days")> WF_Days
    <System.ComponentModel.Description("WorkFlow Hours")> WF_Hours
    <System.ComponentModel.Description("WofkFlow Completion")> WF_Completion
  End Enum

  ''' <summary>
  ''' None 0, the three server measures 1 to 3, then Workflow 4, Application 5, Service 6 and
  ''' Cleanup 7, all by position.
  ''' </summary>
  <Serializable>
  Public Enum MonitorType
    None = 0
    <System.ComponentModel.Description("Server Drive Space")> Server_Drive_Space
    <System.ComponentModel.Description("Server Memory")> Server_Memory
    <System.ComponentModel.Description("Server Processor")> Server_Processor
    Workflow
    Application
    Service
    Cleanup
  End Enum

  ''' <summary>
  ''' None 0, AddTimeToCurrentSchedule 1, SpecificDate 2.
  ''' </summary>
  <Serializable>
  Public Enum NewDestructionDateOptions
    None = 0
    AddTimeToCurrentSchedule
    SpecificDate
  End Enum

  ''' <summary>
  ''' Explicit values 1 to 4 with no 0. GetDataOp 4 follows DelOp 3 rather than sitting beside
  ''' GetDatasetOp 1.
  ''' </summary>
  <Serializable>
  Public Enum ObjectAccessOperation
    <System.ComponentModel.Description("GetDataset Operation")> GetDatasetOp = 1
    <System.ComponentModel.Description("Save Operaion")> SaveOp = 2
    <System.ComponentModel.Description("Delete Operation")> DelOp = 3
    <System.ComponentModel.Description("GetData Operation")> GetDataOp = 4
  End Enum

  ''' <summary>
  ''' View 0 to Delete 6 by position. ChangeLogType numbers the same activities differently (View 4,
  ''' Print 11, Delete 3), and only Move agrees by number, at 5.
  ''' </summary>
  Public Enum ObjectActivityType
    View
    Print
    Email
    Export
    Save
    Move
    Delete
  End Enum

  ''' <summary>
  ''' Five states, NoChange 0 to Restore 4, followed by aliases that reuse those numbers.
  ''' Enum.GetNames lists every alias. Enum.ToString of a shared value such as 0 may return any of
  ''' its six names (NoChange, None, UnChanged, Synchronized, Clean, Unknown), so compare values,
  ''' not strings.
  ''' </summary>
  <Serializable>
  Public Enum ObjectSyncFlag
    <System.ComponentModel.Description("No Change")> NoChange = 0
    <System.ComponentModel.Description("Add")> Add = 1
    <System.ComponentModel.Description("Edit")> Edit = 2
    <System.ComponentModel.Description("Delete")> Delete = 3
    <System.ComponentModel.Description("Restore")> Restore = 4
    ' Other names the code uses for the same states.
    None = NoChange
    UnChanged = NoChange
    Synchronized = NoChange
    Clean = NoChange
    Unknown = NoChange
    ''' <summary>
    ''' Added is 1 and Modified 2. Deleted, PendingDelete and ForceDelete are all 3, so once held as
    ''' a value a ForceDelete cannot be told from a plain Delete.
    ''' </summary>
    Added = Add
    Modified = Edit
    Deleted = Delete
    PendingDelete = Delete
    ForceDelete = Delete
  End Enum

  ''' <summary>
  ''' As Long. The negative members -1 to -6 are wildcard kinds, 0 is Unknown, and each real kind
  ''' has an explicit number, mostly in object and collection pairs. Because every member is a
  ''' literal, listing order can differ from numeric order; AnonFormData 226 and 227, for example,
  ''' are listed before 212.
  ''' </summary>
  <Serializable>
  Public Enum ObjectType As Long
    ''' <summary>
    ''' A test such as kind &lt; Unknown picks out all six wildcard values at once.
    ''' </summary>
    <System.ComponentModel.Description("Any (for internal use only)")> Any = -1
    <System.ComponentModel.Description("Any Base (for internal use only)")> AnyBase = -2
    <System.ComponentModel.Description("Any Base Collection (for internal use only)")> AnyBaseCollection = -3
    <System.ComponentModel.Description("Any Base or Business (for internal use only)")> AnyBase_Or_Business = -4
    <System.ComponentModel.Description("Any Base Collection or Business (for internal use only)")> AnyBaseCollection_Or_Business = -5
    <System.ComponentModel.Description("Any JalneVan Object (for internal use only)")> AnyJalneVanObject = -6
    <System.ComponentModel.Description("Unknown")> Unknown = 0
    ''' <summary>
    ''' The single objects Business 1 to Setting 42 are consecutive except for 19, which is skipped.
    ''' Their collections come at 43 to 83, but not at a fixed offset: Annotation 39 has
    ''' AnnotationCollection 43, while Project 2 has ProjectCollection 44.
    ''' </summary>
    <System.ComponentModel.Description("Business")> Business = 1
    <System.ComponentModel.Description("Project")> Project = 2
    <System.ComponentModel.Description("Group")> Group = 3
    <System.ComponentModel.Description("User")> User = 4
    <System.ComponentModel.Description("File")> File = 5
    <System.ComponentModel.Description("Document")> Document = 6
    <System.ComponentModel.Description("Archive")> Archive = 7
    <System.ComponentModel.Description("Audit")> Audit = 8
    <System.ComponentModel.Description("Batch")> Batch = 9
    <System.ComponentModel.Description("Box")> Box = 10
    <System.ComponentModel.Description("CAR")> CAR = 11
    <System.ComponentModel.Description("Checklist Item")> ChecklistItem = 12
    <System.ComponentModel.Description("Checkout")> Checkout = 13
    <System.ComponentModel.Description("Divider")> Divider = 14
    <System.ComponentModel.Description("Document Location")> DocLocation = 15
    <System.ComponentModel.Description("Document Relation")> DocumentRel = 16
    <System.ComponentModel.Description("Document Security")> DocumentSec = 17
    <System.ComponentModel.Description("Document Signature")> DocumentSig = 18
    <System.ComponentModel.Description("Eform")> Eform = 20
    <System.ComponentModel.Description("Form Data")> EformData = 21
    <System.ComponentModel.Description("Form Detail")> EformDetail = 22
    <System.ComponentModel.Description("Extra Data")> ExtraData = 23
    <System.ComponentModel.Description("Field")> Field = 24
    <System.ComponentModel.Description("Checklist Definition")> CheckListDef = 25
    <System.ComponentModel.Description("File Label")> FileLabel = 26
    <System.ComponentModel.Description("Label")> Label = 27
    <System.ComponentModel.Description("Monitor")> Monitor = 28
    <System.ComponentModel.Description("Overlay")> Overlay = 29
    <System.ComponentModel.Description("Password")> Password = 30
    <System.ComponentModel.Description("Reason")> Reason = 31
    <System.ComponentModel.Description("Request")> Request = 32
    <System.ComponentModel.Description("Route")> Route = 33
    <System.ComponentModel.Description("Route Step")> RouteStep = 34
    <System.ComponentModel.Description("Route Step Task")> RouteStepTask = 35
    <System.ComponentModel.Description("Separator")> Separator = 36
    <System.ComponentModel.Description("Stamp")> Stamp = 37
    <System.ComponentModel.Description("Routed Item")> RoutedItem = 38
    <System.ComponentModel.Description("Annotation")> Annotation = 39
    <System.ComponentModel.Description("Extended Property")> ExtendedProperty = 40
    <System.ComponentModel.Description("Server")> Server = 41
    <System.ComponentModel.Description("Setting")> Setting = 42

    ''' <summary>
    ''' The collections 43 to 83 skip 61, between DocumentSigCollection 60 and EformCollection 62.
    ''' </summary>
    <System.ComponentModel.Description("Annotation Collection")> AnnotationCollection = 43
    <System.ComponentModel.Description("Project Collection")> ProjectCollection = 44
    <System.ComponentModel.Description("Group Collection")> GroupCollection = 45
    <System.ComponentModel.Description("User Collection")> UserCollection = 46
    <System.ComponentModel.Description("File Collection")> FileCollection = 47
    <System.ComponentModel.Description("Document Collection")> DocumentCollection = 48
    <System.ComponentModel.Description("Archive Collection")> ArchiveCollection = 49
    <System.ComponentModel.Description("Audit Collection")> AuditCollection = 50
    <System.ComponentModel.Description("Batch Collection")> BatchCollection = 51
    <System.ComponentModel.Description("Box Collection")> BoxCollection = 52
    <System.ComponentModel.Description("CAR Collection")> CARCollection = 53
    <System.ComponentModel.Description("Checklist Item Collection")> ChecklistItemCollection = 54
    <System.ComponentModel.Description("Checkout Collection")> CheckoutCollection = 55
    <System.ComponentModel.Description("Divider Collection")> DividerCollection = 56
    <System.ComponentModel.Description("Document Location Collection")> DocLocationCollection = 57
    <System.ComponentModel.Description("Document Relation Collection")> DocumentRelCollection = 58
    <System.ComponentModel.Description("Document Security Collection")> DocumentSecCollection = 59
    <System.ComponentModel.Description("Document Signature Collection")> DocumentSigCollection = 60
    <System.ComponentModel.Description("Form Collection")> EformCollection = 62
    <System.ComponentModel.Description("Form Data Collection")> EformDataCollection = 63
    <System.ComponentModel.Description("Form Detail Collection")> EformDetailCollection = 64
    <System.ComponentModel.Description("Extra Data Collection")> ExtraDataCollection = 65
    <System.ComponentModel.Description("Field Collection")> FieldCollection = 66
    <System.ComponentModel.Description("Checklist Definition Collection")> ChecklistDefCollection = 67
    <System.ComponentModel.Description("File Label Collection")> FileLabelCollection = 68
    <System.ComponentModel.Description("Label Collection")> LabelCollection = 69
    <System.ComponentModel.Description("Monitor Collection")> MonitorCollection = 70
    <System.ComponentModel.Description("Overlay Collection")> OverlayCollection = 71
    <System.ComponentModel.Description("Password Collection")> PasswordCollection = 72
    <System.ComponentModel.Description("Reason Collection")> ReasonCollection = 73
    <System.ComponentModel.Description("Request Collection")> RequestCollection = 74
    <System.ComponentModel.Description("Route Collection")> RouteCollection = 75
    <System.ComponentModel.Description("Route Step Collection")> RouteStepCollection = 76
    <System.ComponentModel.Description("Route Step Task Collection")> RouteStepTaskCollection = 77
    <System.ComponentModel.Description("Separator Collection")> SeparatorCollection = 78
    <System.ComponentModel.Description("Stamp Collection")> StampCollection = 79
    <System.ComponentModel.Description("Routed Item Collection")> RoutedItemCollection = 80
    <System.ComponentModel.Description("Extended Property Collection")> ExtendedPropertyCollection = 81
    <System.ComponentModel.Description("Server Collection")> ServerCollection = 82
    <System.ComponentModel.Description("Setting Collection")> SettingCollection = 83
    ''' <summary>
    ''' From Plugin 84 on, most kinds are an object followed by its collection at the next number,
    ''' for example Widget 122 and WidgetCollection 123. Single kinds such as Clipboard 112 to
    ''' DocumentNote 115 and RecycleBin 130 break the even/odd alignment, so ServerGroup is 131.
    ''' </summary>
    <System.ComponentModel.Description("Plug-in")> Plugin = 84
    <System.ComponentModel.Description("Plug-in Collection")> PluginCollection = 85
    <System.ComponentModel.Description("Report")> Report = 86
    <System.ComponentModel.Description("Report Collection")> ReportCollection = 87
    <System.ComponentModel.Description("Report Parameter")> ReportParm = 88
    <System.ComponentModel.Description("Report Parameter Collection")> ReportParmCollection = 89
    <System.ComponentModel.Description("Vendor")> Vendor = 90
    <System.ComponentModel.Description("Vendor Collection")> VendorCollection = 91
    <System.ComponentModel.Description("Form Process")> EformProcess = 92
    <System.ComponentModel.Description("Form Process Collection")> EformProcessCollection = 93
    <System.ComponentModel.Description("Form Process Step")> EformProcessStep = 94
    <System.ComponentModel.Description("Form Process Step Collection")> EformProcessStepCollection = 95
    <System.ComponentModel.Description("Form Group")> EformGroup = 96
    <System.ComponentModel.Description("Form Group Collection")> EformGroupCollection = 97
    <System.ComponentModel.Description("File Security")> FileSecurity = 98
    <System.ComponentModel.Description("File Security Collection")> FileSecurityCollection = 99
    <System.ComponentModel.Description("Field Security")> FieldSecurity = 100
    <System.ComponentModel.Description("Field Security Collection")> FieldSecurityCollection = 101
    <System.ComponentModel.Description("Report Sort")> ReportSort = 102
    <System.ComponentModel.Description("Report Sort Collection")> ReportSortCollection = 103
    <System.ComponentModel.Description("Chain")> Chain = 104
    <System.ComponentModel.Description("Chain Collection")> ChainCollection = 105
    <System.ComponentModel.Description("Chain Module")> ChainModule = 106
    <System.ComponentModel.Description("Chain Module Collection")> ChainModuleCollection = 107
    <System.ComponentModel.Description("Route Step Field Update")> RouteStepFieldUpdate = 108
    <System.ComponentModel.Description("Route Step Field Update")> RouteStepFieldUpdateCollection = 109
    <System.ComponentModel.Description("Word")> Word = 110
    <System.ComponentModel.Description("Word Collection")> WordCollection = 111
    <System.ComponentModel.Description("Clipboard")> Clipboard = 112
    <System.ComponentModel.Description("Login")> Login = 113
    <System.ComponentModel.Description("Search")> Search = 114
    <System.ComponentModel.Description("Document Note")> DocumentNote = 115
    <System.ComponentModel.Description("Page")> Page = 116
    <System.ComponentModel.Description("Page Collection")> PageCollection = 117
    <System.ComponentModel.Description("Route Step Checklist")> RouteStepChecklist = 118
    <System.ComponentModel.Description("Route Step Checklist Collection")> RouteStepChecklistCollection = 119
    <System.ComponentModel.Description("Scope")> Scope = 120
    <System.ComponentModel.Description("Scope Collection")> ScopeCollection = 121
    <System.ComponentModel.Description("Widget")> Widget = 122
    <System.ComponentModel.Description("Widget Collection")> WidgetCollection = 123
    <System.ComponentModel.Description("Process Route Revision")> ProcessRouteRevision = 124
    <System.ComponentModel.Description("Process Route Revision Collection")> ProcessRouteRevisionCollection = 125
    <System.ComponentModel.Description("Scheduled Job")> ScheduledJob = 126
    <System.ComponentModel.Description("Scheduled Job Collection")> ScheduledJobCollection = 127
    <System.ComponentModel.Description("Scheduled Job Execution")> ScheduledJobExec = 128
    <System.ComponentModel.Description("Scheduled Job Execution Collection")> ScheduledJobExecCollection = 129
    <System.ComponentModel.Description("Recycle Bin")> RecycleBin = 130
    <System.ComponentModel.Description("Server Group")> ServerGroup = 131
    <System.ComponentModel.Description("Server Group Collection")> ServerGroupCollection = 132
    <System.ComponentModel.Description("Automation Event")> AutomationEvent = 133
    <System.ComponentModel.Description("Automation Event Collection")> AutomationEventCollection = 134
    <System.ComponentModel.Description("Route Path")> RoutePath = 135
    <System.ComponentModel.Description("Route Path Collection")> RoutePathCollection = 136
    <System.ComponentModel.Description("Template")> Template = 137
    <System.ComponentModel.Description("Template Collection")> TemplateCollection = 138
    <System.ComponentModel.Description("Regex Pattern")> FBRegexPattern = 139
    <System.ComponentModel.Description("Regex Pattern Collection")> FBRegexPatternCollection = 140
    <System.ComponentModel.Description("User Grid Settings")> UserGridSetting = 141
    <System.ComponentModel.Description("User Grid Settings Collection")> UserGridSettingsCollection = 142
    <System.ComponentModel.Description("Form Token")> FormToken = 143
    <System.ComponentModel.Description("Form Token Collection")> FormTokenCollection = 144
    <System.ComponentModel.Description("Dashboard")> Dashboard = 145
    <System.ComponentModel.Description("Dashboard Collection")> DashboardCollection = 146
    <System.ComponentModel.Description("Search Portal Field")> SearchPortalField = 147
    <System.ComponentModel.Description("Search Portal Field Collection")> SearchPortalFieldCollection = 148
    <System.ComponentModel.Description("Search Portal Access Code")> SearchPortalAccessCode = 149
    <System.ComponentModel.Description("Search Portal Access Code Collection")> SearchPortalAccessCodeCollection = 150
    '***OBSOLETE *** Use UserSettings Instead ***
    <System.ComponentModel.Description("User Settings")> UserSetting = 151
    <System.ComponentModel.Description("User Settings Collection")> UserSettingsCollection = 152
    <System.ComponentModel.Description("Integration")> Integration = 153
    <System.ComponentModel.Description("Integration Collection")> IntegrationCollection = 154
    <System.ComponentModel.Description("Integration Resource")> IntegrationResource = 155
    <System.ComponentModel.Description("Integration Resource Collection")> IntegrationResourceCollection = 156
    <System.ComponentModel.Description("Integration Parameter")> IntegrationParam = 157
    <System.ComponentModel.Description("Integration Param Collection")> IntegrationParamCollection = 158
    'ObjectType: 159-164 used in 5.3 Patch 1
    <System.ComponentModel.Description("Retention Policy")> Policy = 165
    <System.ComponentModel.Description("Retention Policy Collection")> PolicyCollection = 166
    <System.ComponentModel.Description("Retention Policy Rule")> PolicyRule = 167
    <System.ComponentModel.Description("Retention Policy Rule Collection")> PolicyRuleCollection = 168
    <System.ComponentModel.Description("Retention Record")> Record = 169
    <System.ComponentModel.Description("Retention Record Collection")> RecordCollection = 170
    <System.ComponentModel.Description("Retention Record Notification")> RecordNotification = 171
    <System.ComponentModel.Description("Retention Record Notification Collection")> RecordNotificationCollection = 172
    <System.ComponentModel.Description("Forms Reporting Field")> FormsReportingField = 173
    <System.ComponentModel.Description("Forms Reporting Field Collection")> FormsReportingFieldCollection = 174
    <System.ComponentModel.Description("File Relation")> FileRelation = 175
    <System.ComponentModel.Description("File Relation Collection")> FileRelationCollection = 176
    <System.ComponentModel.Description("Visual Report")> VisualReport = 177
    <System.ComponentModel.Description("Visual Report Collection")> VisualReportCollection = 178
    ''' <summary>
    ''' The FormsReportStructure kinds list the collection first: Collection 179 before
    ''' FormsReportStructure 180, and likewise Item 181/182 and Config 183/184. The rule collection
    ''' = object + 1 does not hold here.
    ''' </summary>
    <System.ComponentModel.Description("FormsReportStructure Collection")> FormsReportStructureCollection = 179
    <System.ComponentModel.Description("FormsReportStructure")> FormsReportStructure = 180
    <System.ComponentModel.Description("FormsReportStructureItem Collection")> FormsReportStructureItemCollection = 181
    <System.ComponentModel.Description("FormsReportStructureItem")> FormsReportStructureItem = 182
    <System.ComponentModel.Description("FormsReportStructureConfig Collection")> FormsReportStructureConfigCollection = 183
    <System.ComponentModel.Description("FormsReportStructureConfig")> FormsReportStructureConfig = 184
    <System.ComponentModel.Description("Encryption Status")> EncryptionStatus = 185
    ''' <summary>
    ''' FileIndexes 186 is followed by SubDivider 188, so 187 names nothing.
    ''' </summary>
    <System.ComponentModel.Description("File Indexes")> FileIndexes = 186
    <System.ComponentModel.Description("Sub-divider")> SubDivider = 188
    <System.ComponentModel.Description("Sub Divider Collection")> SubDividerCollection = 189
    <System.ComponentModel.Description("Dev Key")> DevKey = 190
    <System.ComponentModel.Description("Dev Key Collection")> DevKeyCollection = 191
    <System.ComponentModel.Description("DevKeyMonitoring")> DevKeyMonitoring = 192
    <System.ComponentModel.Description("DevKeyMonitoring Collection")> DevKeyMonitoringCollection = 193
    <System.ComponentModel.Description("Error Log Entry")> ErrorLogEntry = 194
    <System.ComponentModel.Description("SAML Configuration")> FBSamlConfiguration = 195
    <System.ComponentModel.Description("SAML Configuration Collection")> FBSamlConfigurationCollection = 196
    <System.ComponentModel.Description("Security Header")> SecurityHeader = 197
    <System.ComponentModel.Description("Security Header Collection")> SecurityHeaderCollection = 198
    <System.ComponentModel.Description("File Transfer")> FileTransfer = 199
    <System.ComponentModel.Description("Document Comment")> DocumentComment = 200
    <System.ComponentModel.Description("Document Comment Collection")> DocumentCommentCollection = 201
    <System.ComponentModel.Description("File Comment")> FileComment = 202
    <System.ComponentModel.Description("File Comment Collection")> FileCommentCollection = 203
    <System.ComponentModel.Description("Anonymous Visit")> AnonVisit = 204
    <System.ComponentModel.Description("Anonymous Visit Collection")> AnonVisitCollection = 205
    <System.ComponentModel.Description("Anonymous Visit Status")> AnonVisitStatus = 206
    <System.ComponentModel.Description("Anonymous Visit Status Collection")> AnonVisitStatusCollection = 207
    <System.ComponentModel.Description("Anonymous Form History")> AnonFormHist = 208
    <System.ComponentModel.Description("Anonymous Form History Collection")> AnonFormHistCollection = 209
    <System.ComponentModel.Description("Anonymous Form History Status")> AnonFormHistStatus = 210
    <System.ComponentModel.Description("Anonymous Form History Status Collection")> AnonFormHistStatusCollection = 211

    ''' <summary>
    ''' AnonFormData 226 and its collection 227 are listed with the anonymous kinds but numbered
    ''' after FileCopyRelationshipMappingCollection 225.
    ''' </summary>
    <System.ComponentModel.Description("Anonymous Form Data")> AnonFormData = 226
    <System.ComponentModel.Description("Anonymous Form Data Collection")> AnonFormDataCollection = 227

    ''' <summary>
    ''' AnonResetPasswordToken resumes the count at 212, after AnonFormHistStatusCollection 211, and
    ''' it runs on through IPAddressRange 214/215 and ExternalDocument 216/217.
    ''' </summary>
    <System.ComponentModel.Description("Anonymous Reset Password Token")> AnonResetPasswordToken = 212
    <System.ComponentModel.Description("Anonymous Reset Password Token Collection")> AnonResetPasswordTokenCollection = 213

    <System.ComponentModel.Description("IPAddress Range")> IPAddressRange = 214
    <System.ComponentModel.Description("IPAddress Range Collection")> IPAddressRangeCollection = 215

    <System.ComponentModel.Description("External Document")> ExternalDocument = 216
    <System.ComponentModel.Description("External Document Collection")> ExternalDocumentCollection = 217

    'AD Sync for Admin Users
    <System.ComponentModel.Description("AD Sync - Admins")> ADSyncAdmins = 218
    'AD Sync for Groups
    <System.ComponentModel.Description("AD Sync - Groups")> ADSyncGroups = 219

    'FileCopyRelationship
    <System.ComponentModel.Description("File Copy Relationship")> FileCopyRelationship = 220
    ''' <summary>
    ''' FileCopyRelationship 220 and its collection 221 follow the AD sync kinds 218 and 219.
    ''' </summary>
    <System.ComponentModel.Description("File Copy Relationship Collection")> FileCopyRelationshipCollection = 221
    <System.ComponentModel.Description("File Copy Relationship Match")> FileCopyRelationshipMatch = 222 'has no collection version - means don't sync
    <System.ComponentModel.Description("File Copy Relationship Match Collection")> FileCopyRelationshipMatchCollection = 223 'has no object version - means don't sync
    <System.ComponentModel.Description("File Copy Relationship Mapping")> FileCopyRelationshipMapping = 224 'has no collection version - means don't sync
    <System.ComponentModel.Description("File Copy Relationship Mapping Collection")> FileCopyRelationshipMappingCollection = 225 'has no object version - means don't sync

    ''' <summary>
    ''' DataType jumps to 256 and 257, leaving 228 to 255 without names. FormCategory then sits at
    ''' 268 and 269.
    ''' </summary>
    <System.ComponentModel.Description("DataType")> DataType = 256
    <System.ComponentModel.Description("DataTypeCollection")> DataTypeCollection = 257

    <System.ComponentModel.Description("Form Category")> FormCategory = 268
    <System.ComponentModel.Description("Form Category Collection")> FormCategoryCollection = 269
    ' Named by the activity log of the SQL connector, which logs neither.
    <System.ComponentModel.Description("Folder")> Folder = 270
    ''' <summary>
    ''' Application 271 is the highest ObjectType. A kind appended after it without a value would
    ''' take 272.
    ''' </summary>
    <System.ComponentModel.Description("Application")> Application = 271

  End Enum

  ''' <summary>
  ''' Add 0, Edit 1, Delete 2, View 3. BatchSyncType.Add copies Add, so changing that number moves
  ''' BatchSyncType.Add as well.
  ''' </summary>
  Public Enum Operation
    Add = 0
    Edit = 1
    Delete = 2
    View = 3
  End Enum

  ''' <summary>
  ''' NoRemoval 0, FirstPage 1, EvenPages 2, OddPages 3, so a default value removes no pages.
  ''' </summary>
  <Serializable>
  Public Enum PageRemoval
    <System.ComponentModel.Description("No Removal")> NoRemoval
    <System.ComponentModel.Description("First Page")> FirstPage
    <System.ComponentModel.Description("Even Pages")> EvenPages
    <System.ComponentModel.Description("Odd Pages")> OddPages
  End Enum

  ''' <summary>
  ''' Inactive 0, Active 1, Unknown -999.
  ''' </summary>
  <Serializable>
  Public Enum PageStatus
    Inactive = 0
    Active = 1
    Unknown = -999
  End Enum

  ''' <summary>
  ''' PolicyRuleStatus and PolicyStatus hold the same three numbers, -999, 0 and 1, as
  ''' FileRelation.Status and VisualReport.Status.
  ''' </summary>
  <Serializable>
  Public Enum PolicyRuleStatus
    Unknown = -999
    Deleted = 0
    Active = 1
  End Enum

  ''' <summary>
  ''' A policy status left at its default reads as Deleted, not Unknown.
  ''' </summary>
  <Serializable>
  Public Enum PolicyStatus
    Unknown = -999
    Deleted = 0
    Active = 1
  End Enum

  <Serializable>
  Public Enum PortalSecurityMode
    <System.ComponentModel.Description("All")>All = -1
    <System.ComponentModel.Description("Public")>NoSecurity
    <System.ComponentModel.Description("AccessCode")>AccessCode
    <System.ComponentModel.Description("FBLogin")>FBLogin
    <System.ComponentModel.Description("Anonymous")>Anonymous
    <System.ComponentModel.Description("Anonymous with Password")>AnonymousWithPassword
  End Enum

  ''' <summary>
  ''' Unknown 0, FormsMaster 1, FormsCategory 2.
  ''' </summary>
  <Serializable>
  Public Enum PortalType
    Unknown = 0
    FormsMaster
    FormsCategory
  End Enum

  ''' <summary>
  ''' DefaultSearch 0, ExactMatch 1, Contains 2, so a default value is the default search.
  ''' </summary>
  Public Enum ProjectSearchFormat
    <System.ComponentModel.Description("Default")> DefaultSearch
    <System.ComponentModel.Description("Exact Match")> ExactMatch
    <System.ComponentModel.Description("Contains")> Contains
  End Enum

  ''' <summary>
  ''' None 0, All 1, Selected 2, explicit and matching FormsPortalCategorySelection.
  ''' </summary>
  <Serializable>
  Public Enum ProjectSelection
    <System.ComponentModel.Description("None")> None = 0
    <System.ComponentModel.Description("All Projects")> All = 1
    <System.ComponentModel.Description("Selected Projects")> Selected = 2
  End Enum

  ''' <summary>
  ''' UnKnown 0, then LegalHoldManager 1, RecordManager 2 and RecordAdministrator 3 by position.
  ''' </summary>
  <Serializable>
  Public Enum RecordManagementRights
    <System.ComponentModel.Description("")>UnKnown
    <System.ComponentModel.Description("Legal Hold Manager")> LegalHoldManager
    <System.ComponentModel.Description("Record Manager")> RecordManager
    <System.ComponentModel.Description("Record Administrator")> RecordAdministrator
  End Enum

  ''' <summary>
  ''' Active is listed first, but InActive holds 0, so a default value is InActive.
  ''' </summary>
  <Serializable>
  Public Enum RecordNotificationStatus
    Active = 1
    InActive = 0
  End Enum

  ''' <summary>
  ''' Built as a chain from OnHold -1: InActive 0, Active 1, NotificationSend 2, ApprovedToDestroy
  ''' 3, UnDeclare 4, UnHold 5, DismmisedToDestroy 6. Changing OnHold shifts every state after it,
  ''' while Unknown -999 stays apart as a literal.
  ''' </summary>
  <Serializable>
  Public Enum RecordStatus
    Unknown = -999
    OnHold = -1
    InActive = OnHold + 1
    Active = InActive + 1
    NotificationSend = Active + 1
    ApprovedToDestroy = NotificationSend + 1
    UnDeclare = ApprovedToDestroy + 1
    UnHold = UnDeclare + 1
    DismmisedToDestroy = UnHold + 1
  End Enum

  ''' <summary>
  ''' Inactive 0, Active 1, Unknown -999, the same numbers as TemplateStatus.
  ''' </summary>
  <Serializable>
  Public Enum RegexPatternEnum
    Inactive = 0
    Active = 1
    Unknown = -999
  End Enum

  ''' <summary>
  ''' AllPages 0, FirstPageOnly 1, Custom 2, so a default value renders all pages.
  ''' </summary>
  <Serializable>
  Public Enum RenditionAction
    <System.ComponentModel.Description("All Pages")> AllPages
    <System.ComponentModel.Description("First Page Only")> FirstPageOnly
    <System.ComponentModel.Description("Custom")> Custom
  End Enum

  ''' <summary>
  ''' NoRenditions 0, then by position OnUpload 1, DataAccessed 2, ScheduledJob 3, MainSettings 4.
  ''' ServerOCRType also has a MainSettings labelled Take Server Settings, but there it is 3, so the
  ''' two are not interchangeable by number.
  ''' </summary>
  <Serializable>
  Public Enum RenditionPerformed
    <System.ComponentModel.Description("No Renditions")> NoRenditions = 0
    <System.ComponentModel.Description("On Upload")> OnUpload
    <System.ComponentModel.Description("When Data Accessed")> DataAccessed
    <System.ComponentModel.Description("During Scheduled Job")> ScheduledJob
    <System.ComponentModel.Description("Take Server Settings")> MainSettings
  End Enum

  ''' <summary>
  ''' Who may see a report, plug-in or widget: None 0, then All 2 and Group 3 as in PluginRights
  ''' and WidgetRights, and User 4 for reporting users (Admin-only 1 has no name here).
  ''' </summary>
  <Serializable>
  Public Enum ReportRights
    ''' <summary>
    ''' User 4 equals WidgetRights.Dashboard 4 by number, so a cast from WidgetRights turns
    ''' Dashboard into User.
    ''' </summary>
    None = 0
    All = 2
    Group = 3
    User = 4
  End Enum

  ''' <summary>
  ''' What a search scope covers, in the order GetScopeDisplayName lists them. The 20 index
  ''' fields follow File_Indexes without a gap, so File_Indexes To File_Index_20 spans them.
  ''' </summary>
  <Serializable>
  Public Enum ScopeType
    ''' <summary>
    ''' Index field n is File_Indexes + n. With File_Indexes 3, field 1 is 4 and field 20 is 23
    ''' (File_Index_20), and only field 20 has its own name. CType(7, ScopeType) therefore means
    ''' index field 4.
    ''' </summary>
    ProjectName = 1
    FileNotes = 2
    File_Indexes = 3
    File_Index_20 = File_Indexes + 20
    ''' <summary>
    ''' Every scope after File_Index_20 is the previous one plus one, DocNotes 24 up to FileKeyField
    ''' 34. Changing File_Indexes or the +20 moves all eleven of them.
    ''' </summary>
    DocNotes = File_Index_20 + 1
    SeparatorName = DocNotes + 1
    DividerName = SeparatorName + 1
    DocumentName = DividerName + 1
    Text = DocumentName + 1
    RoutedItemComments = Text + 1
    TextAnnotations = RoutedItemComments + 1
    FormDetails = TextAnnotations + 1
    FormData = FormDetails + 1
    FormExtraData = FormData + 1
    FileKeyField = FormExtraData + 1
  End Enum

  ''' <summary>
  ''' UpdateProperty values of an ExtendedUpdate action that change a project or route setting
  ''' instead of a field (Actions.ExtendedUpdate.ExtendedUpdateProps ends at 39).
  ''' </summary>
  Public Enum ExtendedProperties
    ''' <summary>
    ''' No member is 0, so a default value names neither setting.
    ''' </summary>
    AppliesToProjectSetting = 40
    AppliesToRouteSetting = 41
  End Enum

  ''' <summary>
  ''' Which property a change-log entry is about; None when the entry covers the whole object.
  ''' </summary>
  Public Enum ChangeLogFields
    ''' <summary>
    ''' None is the only member, so any other number read as ChangeLogFields is unnamed and prints
    ''' as the number.
    ''' </summary>
    None = 0
  End Enum

  ''' <summary>
  ''' Names the viewer and the admin screens use for existing values: task buttons
  ''' (RouteStepTaskButtonAction), search scope objects (ObjectType), field security
  ''' (FieldSecurityAccessRights), queue sort (SortDirection) and template screens
  ''' (TemplateScreenMode).
  ''' </summary>
  Public Enum ActionTypes
    ''' <summary>
    ''' Each name copies a RouteStepTaskButtonAction number: DoNothing 0, Print_Document 1,
    ''' Execute_Plugin 4 (PlugIn follows NewRoute 3), Display_Checklist 5, Reassign_Routed_Item 6,
    ''' Assign_or_Return 7. NewRoute 3 and ReturnToAll 8 have no name here.
    ''' </summary>
    DoNothing = RouteStepTaskButtonAction.None
    Print_Document = RouteStepTaskButtonAction.Print
    Execute_Plugin = RouteStepTaskButtonAction.PlugIn
    Display_Checklist = RouteStepTaskButtonAction.ShowChecklist
    Reassign_Routed_Item = RouteStepTaskButtonAction.ReassignToUser
    Assign_or_Return = RouteStepTaskButtonAction.AssignToMe
  End Enum

  Public Enum ScopeObject As Long
    ''' <summary>
    ''' Copies ObjectType numbers as Long: Project 2, File 5, Document 6, EForm 20, EFormData 21. A
    ''' ScopeObject converts to ObjectType without change, and ObjectType values other than these
    ''' five are unnamed here.
    ''' </summary>
    Project = ObjectType.Project
    File = ObjectType.File
    Document = ObjectType.Document
    EForm = ObjectType.Eform
    EFormData = ObjectType.EformData
  End Enum

  Public Enum EditSecure
    ''' <summary>
    ''' Read_Only copies FieldSecurityAccessRights.ReadOnlyAccess (2) and Hidden copies NoAccess
    ''' (1). ReadWriteAccess 3 has no name here.
    ''' </summary>
    Read_Only = FieldSecurityAccessRights.ReadOnlyAccess
    Hidden = FieldSecurityAccessRights.NoAccess
  End Enum

  Public Enum QueueItemsSortType
    ''' <summary>
    ''' Ascending 0 and Descending 1, copied from SortDirection.
    ''' </summary>
    Ascending = SortDirection.Ascending
    Descending = SortDirection.Descending
  End Enum

  Public Enum TemplateScreen
    ''' <summary>
    ''' MatchingValues copies TemplateScreenMode.MatchZones (0) and FieldsSetup copies IndexZones
    ''' (1).
    ''' </summary>
    MatchingValues = TemplateScreenMode.MatchZones
    FieldsSetup = TemplateScreenMode.IndexZones
  End Enum

  ''' <summary>
  ''' Users a route step may name instead of a real one (negative user IDs): Author -2 is the
  ''' originator and CreatingUser -3 the user who filed the document, as routing resolves them;
  ''' NoQueue -1 leaves the item in no one's queue.
  ''' </summary>
  Public Enum ReservedUsers As Long
    ''' <summary>
    ''' All three are negative Long values, so no positive user ID can equal any of them. Test for
    ''' them before treating the number as an ID.
    ''' </summary>
    NoQueue = -1
    Author = -2
    CreatingUser = -3
  End Enum

  ''' <summary>
  ''' Which way a document connection links, in the order the connection settings offer them.
  ''' </summary>
  Public Enum DocumentConnectionDirection
    ''' <summary>
    ''' Unrelated sits at 1 between the two directions, so the directions are 0 and 2, and value
    ''' &lt;&gt; Unrelated is true for both.
    ''' </summary>
    ConnectionToRelated = 0
    Unrelated = 1
    RelatedToConnection = 2
  End Enum

  ''' <summary>
  ''' Automatic steps of a route step task as the document viewer tests them. None is the
  ''' task action None; the others name no RouteStepTaskWorkflowAction value, so no stored task
  ''' takes them in this client.
  ''' </summary>
  Public Enum AutoStep
    ''' <summary>
    ''' None copies RouteStepTaskWorkflowAction.None (0). The other steps are -1 to -4, below every
    ''' workflow action, which count up from 0.
    ''' </summary>
    None = RouteStepTaskWorkflowAction.None
    InformOnly = -1
    ReturnIfUserPicklist = -2
    ReturnIfTextElementsAre = -3
    ReturnIfMonetaryRange = -4
  End Enum

  <Serializable>
  Public Enum ReportLevel
    ''' <summary>
    ''' LevelAll 0, LevelGlobal 1, LevelProject 2, LevelCustom 3, all explicit.
    ''' </summary>
    <System.ComponentModel.Description("All")> LevelAll = 0
    <System.ComponentModel.Description("Global")> LevelGlobal = 1
    <System.ComponentModel.Description("Project")> LevelProject = 2
    <System.ComponentModel.Description("Custom")> LevelCustom = 3
  End Enum

  ''' <summary>
  ''' Basic input kinds use 0 to 10 with gaps (Text 1, Number 2, DateField 3, OptionList 6, CheckBox
  ''' 10). The list pickers start at 101 and count by one to DividerList 117, so value &gt; 100
  ''' separates list kinds from basic ones.
  ''' </summary>
  <Serializable>
  Public Enum ReportParmType
    <System.ComponentModel.Description("Unknown")> Unknown = 0
    <System.ComponentModel.Description("Text")> Text = 1
    <System.ComponentModel.Description("Number")> Number = 2
    <System.ComponentModel.Description("Date Field")> DateField = 3
    <System.ComponentModel.Description("Option List")> OptionList = 6
    <System.ComponentModel.Description("Checkbox (Boolean)")> CheckBox = 10
    <System.ComponentModel.Description("User List")> UserList = 101
    <System.ComponentModel.Description("Project List")> ProjectList = 102
    <System.ComponentModel.Description("Field List")> FieldList = 103
    <System.ComponentModel.Description("Route List")> RouteList = 104
    <System.ComponentModel.Description("Reason List")> ReasonList = 105
    <System.ComponentModel.Description("Project List For Field Selection")> ProjectListFieldSelection = 106
    <System.ComponentModel.Description("Projects Checkbox List")> ObjectCheckBoxList = 107
    <System.ComponentModel.Description("Groups List for User Selection")> GroupListUserSelection = 108
    <System.ComponentModel.Description("Entity Type List")> EntityTypeList = 109
    <System.ComponentModel.Description("Activity Type List")> ActivityTypeList = 110
    <System.ComponentModel.Description("Route List")> ProjectListRouteSelection = 111
    <System.ComponentModel.Description("Route Step List")> RouteStepList = 112
    <System.ComponentModel.Description("Policy List")> PolicyList = 113
    <System.ComponentModel.Description("Policy Attributes")> Attributes = 114
    <System.ComponentModel.Description("Radio Option")> RadioOption = 115
    <System.ComponentModel.Description("Separator List")> SeparatorList = 116
    <System.ComponentModel.Description("Divider List")> DividerList = 117

  End Enum

  ''' <summary>
  ''' System reports are 1 to 6 and project reports 100 to 117, with Static_CustomReport 116 inside
  ''' that run; Miscellaneous 0 is the default. A range test 100 To 117 therefore also includes the
  ''' custom static report.
  ''' </summary>
  <Serializable>
  Public Enum ReportStandard
    <System.ComponentModel.Description("Miscellaneous or Custom Report")> Miscellaneous = 0
    <System.ComponentModel.Description("User Login Report")> System_UserLoginReport = 1
    <System.ComponentModel.Description("User Rights Report")> System_UserRightsReport = 2
    <System.ComponentModel.Description("Failed Login Report")> System_FailedLoginReport = 3
    <System.ComponentModel.Description("System Usage Report")> System_SystemUsageReport = 4
    <System.ComponentModel.Description("System Change Log Report")> System_SystemChangeLogReport = 5
    <System.ComponentModel.Description("Outdated Archives Report")> System_OutdatedArchivesReport = 6
    <System.ComponentModel.Description("Activity Report")> Project_ActivityReport = 100
    <System.ComponentModel.Description("File Inventory Report")> Project_FileInventoryReport = 101
    <System.ComponentModel.Description("File Checkout Report")> Project_FileCheckoutReport = 102
    <System.ComponentModel.Description("File Activity Report")> Project_FileActivityReport = 103
    <System.ComponentModel.Description("File Inactivity Report")> Project_FileInactivityReport = 104
    <System.ComponentModel.Description("File Destruction Report")> Project_FileDestructionReport = 105
    <System.ComponentModel.Description("File Deficiency Report")> Project_FileDeficiencyReport = 106
    <System.ComponentModel.Description("File Audit Manager Report")> Project_FileAuditManagerReport = 107
    <System.ComponentModel.Description("File Pending Requests Report")> Project_FilePendingRequestsReport = 108
    <System.ComponentModel.Description("File Entry Report")> Project_FileEntryReport = 109
    <System.ComponentModel.Description("Document Count Report")> Project_DocumentCountReport = 110
    <System.ComponentModel.Description("Document Activity Report")> Project_DocumentActivityReport = 111
    <System.ComponentModel.Description("Document Inactivity Report")> Project_DocumentInactivityReport = 112
    <System.ComponentModel.Description("Workflow Status Report")> Project_WorkflowStatusReport = 113
    <System.ComponentModel.Description("File/Document Deletion Report")> Project_FileDocumentDeletionReport = 114
    <System.ComponentModel.Description("Document Lock Report")> Project_DocumentLockReport = 115
    <System.ComponentModel.Description("Custom Static Report")> Static_CustomReport = 116
    <System.ComponentModel.Description("Record History Report")> Project_RecordHistoryReport = 117

  End Enum

  ''' <summary>
  ''' EitherDirection 0, ForwardOnly 1, BackwardOnly 2, so a default value allows either direction.
  ''' </summary>
  <Serializable>
  Public Enum RouteDirection
    <System.ComponentModel.Description("Either Direction")> EitherDirection
    <System.ComponentModel.Description("Forward Only (Completion)")> ForwardOnly
    <System.ComponentModel.Description("Backward Only (Rejection)")> BackwardOnly
  End Enum

  ''' <summary>
  ''' Unknown -999, Visible 0, and Hidden 1 by position after Visible. UserVisibility uses the same
  ''' numbers, and a default value here is Visible.
  ''' </summary>
  <Serializable>
  Public Enum RouteHidden
    Unknown = -999
    Visible = 0
    Hidden
  End Enum

  ''' <summary>
  ''' OnStepCompleted 0 and OnStepEntered 1, so a default condition fires on completion.
  ''' </summary>
  <Serializable>
  Public Enum RouteStepFieldUpdateCondition
    OnStepCompleted
    OnStepEntered
  End Enum

  ''' <summary>
  ''' None 0, then the colours by position. For Red 1 to Magenta 8, each pulse colour is the plain
  ''' colour plus 9 (PulseRed 10, PulseMagenta 17). Black 9 has no pulse, and Orange 18 pairs with
  ''' PulseOrange 19 instead. Inserting a colour anywhere in the list would break these offsets.
  ''' </summary>
  <Serializable>
  Public Enum RouteStepStatusFlag
    <System.ComponentModel.Description("None")> None = 0
    <System.ComponentModel.Description("Red")> Red
    <System.ComponentModel.Description("Blue")> Blue
    <System.ComponentModel.Description("Green")> Green
    <System.ComponentModel.Description("Yellow")> Yellow
    <System.ComponentModel.Description("Light Blue")> LightBlue
    <System.ComponentModel.Description("Purple")> Purple
    <System.ComponentModel.Description("Brown")> Brown
    <System.ComponentModel.Description("Magenta")> Magenta
    <System.ComponentModel.Description("Black")> Black
    <System.ComponentModel.Description("Pulse Red")> PulseRed
    <System.ComponentModel.Description("Pulse Blue")> PulseBlue
    <System.ComponentModel.Description("Pulse Green")> PulseGreen
    <System.ComponentModel.Description("Pulse Yellow")> PulseYellow
    <System.ComponentModel.Description("Pulse Light Blue")> PulseLightBlue
    <System.ComponentModel.Description("Pulse Purple")> PulsePurple
    <System.ComponentModel.Description("Pulse Brown")> PulseBrown
    <System.ComponentModel.Description("Pulse Magenta")> PulseMagenta
    ''' <summary>
    ''' Orange and PulseOrange are appended after the pulse run at 18 and 19, so the plus-9 rule
    ''' does not apply to them.
    ''' </summary>
    <System.ComponentModel.Description("Orange")> Orange
    <System.ComponentModel.Description("Pulse Orange")> PulseOrange
  End Enum

  ''' <summary>
  ''' NewRoute is set to 3, so 2 names no action, and PlugIn, ShowChecklist, ReassignToUser,
  ''' AssignToMe and ReturnToAll continue as 4 to 8. ActionTypes copies six of these numbers.
  ''' </summary>
  <Serializable>
  Public Enum RouteStepTaskButtonAction
    <System.ComponentModel.Description("None")> None = 0
    <System.ComponentModel.Description("Print")> Print
    <System.ComponentModel.Description("New Route")> NewRoute = 3
    <System.ComponentModel.Description("Plug-In")> PlugIn
    <System.ComponentModel.Description("Show Checklist")> ShowChecklist
    <System.ComponentModel.Description("Reassign To Different User")> ReassignToUser
    <System.ComponentModel.Description("Assign to Me")> AssignToMe
    <System.ComponentModel.Description("Return to All")> ReturnToAll
  End Enum

  ''' <summary>
  ''' None 0, then Complete 1, Reject 2, Cancel 3, Move 4, MoveWithList 5, MoveWithListMulti 6 by
  ''' position.
  ''' </summary>
  <Serializable>
  Public Enum RouteStepTaskWorkflowAction
    <System.ComponentModel.Description("None")> None = 0
    <System.ComponentModel.Description("Complete")> Complete
    <System.ComponentModel.Description("Reject")> Reject
    <System.ComponentModel.Description("Cancel")> Cancel
    <System.ComponentModel.Description("Move")> Move
    <System.ComponentModel.Description("Move With List")> MoveWithList
    <System.ComponentModel.Description("Move With Multiple List")> MoveWithListMulti
  End Enum

  ''' <summary>
  ''' Standard 0 and the four multiple kinds 1 to 4 by position, so the multiple kinds are exactly 1
  ''' To 4. Anonymous is 6 and EndStep 5, though EndStep is listed last, so listing order is not
  ''' numeric order.
  ''' </summary>
  <Serializable>
  Public Enum RouteStepType
    <System.ComponentModel.Description("Standard")> Standard = 0
    <System.ComponentModel.Description("Multiple (All)")> MultiAll
    <System.ComponentModel.Description("Multiple (Load)")> MultiLoad
    <System.ComponentModel.Description("Multiple (Queue)")> MultiQueue
    <System.ComponentModel.Description("Multiple (Vote)")> MultiVote
    <System.ComponentModel.Description("Anonymous")> Anonymous = 6
    <System.ComponentModel.Description("End Step")> EndStep = 5
  End Enum

  ''' <summary>
  ''' AllRoutable copies DocumentStatus.Unknown (-999) and AllAutomation is -998. Regular restarts
  ''' at 0, and the kinds follow by position: AdHoc 1, Unknown 2, Process 3, up to FaxManager 21.
  ''' Unknown is therefore 2, not 0 or -999, and a route type left at its default is Regular.
  ''' </summary>
  <Serializable>
  Public Enum RouteType
    <System.ComponentModel.Description("All Routable (for internal use only)")> AllRoutable = DocumentStatus.Unknown
    <System.ComponentModel.Description("All Automation (for internal use only)")> AllAutomation = AllRoutable + 1
    <System.ComponentModel.Description("Regular")> Regular = 0
    <System.ComponentModel.Description("Ad-hoc")> AdHoc
    <System.ComponentModel.Description("Unknown")> Unknown
    <System.ComponentModel.Description("Process")> Process
    <System.ComponentModel.Description("Published Process")> PublishedProcess
    <System.ComponentModel.Description("Global Search")> GlobalSearch
    <System.ComponentModel.Description("Renditions")> Renditions
    <System.ComponentModel.Description("Auto-Index")> AutoIndex
    <System.ComponentModel.Description("Exchange Import")> ExchangeImport
    <System.ComponentModel.Description("Folder Import")> FolderImport
    <System.ComponentModel.Description("Social Media")> SocialMedia
    <System.ComponentModel.Description("Active Directory")> ActiveDirectory
    <System.ComponentModel.Description("Auto-OCR")> AutoOCR
    <System.ComponentModel.Description("Site-OCR")> SiteOCR
    <System.ComponentModel.Description("Recycle Bin Cleaner")> RecycleBinCleaner
    <System.ComponentModel.Description("Auto Report")> AutoReport
    <System.ComponentModel.Description("Scheduled Workflow")> ScheduledWorkflow
    <System.ComponentModel.Description("Records Declaration")> RecordsDeclaration
    <System.ComponentModel.Description("Records Destruction")> RecordsDestruction
    <System.ComponentModel.Description("Workflow Summary Emails")> WorkflowSummaryEmails
    <System.ComponentModel.Description("Email Manager")> EmailManager
    ''' <summary>
    ''' FaxManager 21 is the last kind counted by position. None after it takes Unknown's 2
    ''' explicitly, so it is not 22, and ToString of 2 may return either name.
    ''' </summary>
    <System.ComponentModel.Description("Fax Manager")> FaxManager
    ' The viewer's name for a route of no known type.
    None = Unknown

  End Enum

  ''' <summary>
  ''' DontWait 0, Wait 1, Pending 2, so a default value does not wait.
  ''' </summary>
  <Serializable>
  Public Enum RouteWaitState
    <System.ComponentModel.Description("Don't Wait")> DontWait = 0
    <System.ComponentModel.Description("Wait")> Wait
    <System.ComponentModel.Description("Pending")> Pending
  End Enum

  ''' <summary>
  ''' Unknown copies DocumentStatus.Unknown (-999). Backward is 0, so a direction left at its
  ''' default is Backward rather than Unknown; then Forward 1, Reassign 2, SelfAssign 3, ReturnToAll
  ''' 4.
  ''' </summary>
  <Serializable>
  Public Enum RoutedItemDirection
    <System.ComponentModel.Description("Unknown (for internal use only)")> Unknown = DocumentStatus.Unknown
    <System.ComponentModel.Description("Backward")> Backward = 0
    <System.ComponentModel.Description("Forward")> Forward
    <System.ComponentModel.Description("Reassign")> Reassign
    <System.ComponentModel.Description("SelfAssign")> SelfAssign
    <System.ComponentModel.Description("ReturnToAll")> ReturnToAll
  End Enum

  ''' <summary>
  ''' WaitingOnChildRoute -1, Inactive 0, Active 1, and Unknown -999 copied from DocumentStatus. A
  ''' test status &gt;= Inactive excludes both internal values.
  ''' </summary>
  <Serializable>
  Public Enum RoutedItemStatus
    <System.ComponentModel.Description("Waiting on Child Route (for internal use only)")> WaitingOnChildRoute = -1
    <System.ComponentModel.Description("Inactive")> Inactive = 0
    <System.ComponentModel.Description("Active")> Active
    <System.ComponentModel.Description("Unknown (for internal use only)")> Unknown = DocumentStatus.Unknown
  End Enum

  ''' <summary>
  ''' And 0 and Or 1, bracketed because And and Or are Visual Basic operators. A default value is
  ''' And.
  ''' </summary>
  Public Enum RoutingRuleEvaluationType
    [And] = 0
    [Or] = 1

  End Enum

  ''' <summary>
  ''' Normal 0, StopRules 1, then StopStep set to 3 and WaitForJoin 4 after it, so 2 names no
  ''' result.
  ''' </summary>
  Public Enum RoutingRuleResult
    Normal
    StopRules
    StopStep = 3
    WaitForJoin
  End Enum

  ''' <summary>
  ''' None 0 to OnPreStep 5 by position: OnLeaveStepOnly 1, OnEnterStepOnly 2, OnEnterAndOnLeave 3,
  ''' Automation 4. The numbers are positions, not bits. OnEnterAndOnLeave 3 happens to equal
  ''' OnLeaveStepOnly Or OnEnterStepOnly, but Automation and OnPreStep do not combine that way.
  ''' </summary>
  Public Enum RoutingRuleRunWhen
    None
    OnLeaveStepOnly
    OnEnterStepOnly
    OnEnterAndOnLeave
    Automation
    OnPreStep
  End Enum

  ''' <summary>
  ''' Unknown -1, String 0, Numeric 1, then Date 3 with 2 skipped, Boolean 4 and Object 5. String,
  ''' Date, Boolean and Object are bracketed as Visual Basic keywords, and a default term type is
  ''' String.
  ''' </summary>
  Public Enum RoutingRuleTermEvaluationType
    Unknown = -1
    [String] = 0
    Numeric = 1
    [Date] = 3
    [Boolean] = 4
    [Object] = 5

  End Enum

  ''' <summary>
  ''' Unknown 0, then LineItem 1, RelatedDocs 2, DocumentsInRoutedFile 3, CustomList 4.
  ''' </summary>
  Public Enum RoutingRule_LoopOptionEnum
    Unknown
    LineItem
    RelatedDocs
    DocumentsInRoutedFile
    CustomList
  End Enum

  ''' <summary>
  ''' Unknown -1, PowerShell 0, VBScript 1, so a script type left at its default is PowerShell, not
  ''' Unknown.
  ''' </summary>
  Public Enum RoutingRule_ScriptType
    Unknown = -1
    PowerShell = 0
    VBScript = 1
  End Enum

  ''' <summary>
  ''' Deleted 0, then Created 1, Running 2, Completed 3, ErroredOut 4, Unknown 5 and Other 6 by
  ''' position. Unknown is 5 here but -999 in ScheduledJobStatus, so the two unknowns differ by
  ''' number.
  ''' </summary>
  <Serializable>
  Public Enum ScheduledJobExecStatus
    Deleted = 0
    Created
    Running
    Completed
    ErroredOut
    Unknown
    Other
  End Enum

  ''' <summary>
  ''' Deleted 0, Active 1 and InActive 2 by position, and Unknown -999.
  ''' </summary>
  <Serializable>
  Public Enum ScheduledJobStatus
    Deleted = 0
    Active
    InActive
    Unknown = -999
  End Enum

  ''' <summary>
  ''' FileSearch 0 and SubDividerSearch 1, so a default value searches files.
  ''' </summary>
  <Serializable>
  Public Enum SearchMode
    <System.ComponentModel.Description("File Search")> FileSearch
    <System.ComponentModel.Description("Sub Divider Search")> SubDividerSearch
  End Enum

  ''' <summary>
  ''' Unknown -999, Deleted 0, Active 1, so a field status left at its default reads as Deleted.
  ''' </summary>
  <Serializable>
  Public Enum SearchPortalFieldStatus
    <System.ComponentModel.Description("Unknown (for internal use only)")> Unknown = -999
    <System.ComponentModel.Description("Deleted")> Deleted = 0
    <System.ComponentModel.Description("Active")> Active = 1
  End Enum

  ''' <summary>
  ''' Unknown -999, then Response 0 and Request 1, so a default header type is Response.
  ''' </summary>
  <Serializable>
  Public Enum SecurityHeaderType
    Unknown = -999
    Response = 0
    Request = 1
  End Enum

  ''' <summary>
  ''' Any 0, OnSite 1, OnDemand 2, so a default value is Any.
  ''' </summary>
  <Serializable>
  Public Enum ServerGroupRunAt
    <ComponentModel.Description("Any")> Any
    <ComponentModel.Description("On-Site")> OnSite
    <ComponentModel.Description("On-Demand")> OnDemand
  End Enum

  ''' <summary>
  ''' Active 1 is listed before Inactive 0. Both are explicit, so the line order does not affect the
  ''' numbers, and a default value is Inactive.
  ''' </summary>
  <Serializable>
  Public Enum ServerGroupStatus
    <ComponentModel.Description("")> Active = 1
    <ComponentModel.Description("")> Inactive = 0
  End Enum

  ''' <summary>
  ''' NoServerOCR 0, ServerOCR 1, ServerOCRWords 2, MainSettings 3 by position.
  ''' </summary>
  <Serializable>
  Public Enum ServerOCRType
    <System.ComponentModel.Description("No Server OCR")> NoServerOCR
    <System.ComponentModel.Description("Server OCR")> ServerOCR
    <System.ComponentModel.Description("Server OCR with Word Highlighting on Page")> ServerOCRWords
    <System.ComponentModel.Description("Take Server Settings")> MainSettings
  End Enum

  ''' <summary>
  ''' Unknown -1 and Live -2 are negative, and the states Inactive 0, Available 1, Unavailable 2 and
  ''' Busy 3 are not. A default value is Inactive.
  ''' </summary>
  <Serializable>
  Public Enum ServerStatus
    <System.ComponentModel.Description("")> Unknown = -1
    <System.ComponentModel.Description("")> Live = -2
    <System.ComponentModel.Description("")> Inactive = 0
    <System.ComponentModel.Description("")> Available = 1
    <System.ComponentModel.Description("")> Unavailable = 2
    <System.ComponentModel.Description("")> Busy = 3
  End Enum

  ''' <summary>
  ''' Starts at 1 with no 0 member. The member under the Customizations comment is 2.
  ''' </summary>
  Public Enum SiteAccess
    <System.ComponentModel.Description("JalneVan Version 5")> JalneVan5 = 1
    'Customizations
    Evvinex = 2
  End Enum

  ''' <summary>
  ''' Ascending 0 and Descending 1. SortOrder holds the same numbers and QueueItemsSortType copies
  ''' these, so all three convert into each other unchanged.
  ''' </summary>
  <Serializable>
  Public Enum SortDirection
    <System.ComponentModel.Description("Ascending")> Ascending = 0
    <System.ComponentModel.Description("Descending")> Descending
  End Enum

  <Serializable>
  Public Enum SortOrder
    <System.ComponentModel.Description("Ascending")> Ascending = 0
    <System.ComponentModel.Description("Descending")> Descending = 1
  End Enum

  Public Enum SplitStencilRole
    <System.ComponentModel.Description("Split")> Split
    <System.ComponentModel.Description("Join")> Join
    <System.ComponentModel.Description("Cancel")> Cancel
  End Enum

  ''' <summary>
  ''' GlobalAssignments 0, ProjectSearch 1 by position, LastSearch = 1 + 5 = 6, FileEntry 4, Plugins
  ''' 7, CustomURL 8, Workspace 9, IndexingQueue 10. Numbers 2, 3 and 5 name no screen. Workspace is
  ''' listed first, but a default value is GlobalAssignments.
  ''' </summary>
  <Serializable>
  Public Enum StartScreen
    <System.ComponentModel.Description("Workspace")> Workspace = 9
    <System.ComponentModel.Description("Global Assignments")> GlobalAssignments = 0
    <System.ComponentModel.Description("Project Search")> ProjectSearch
    ''' <summary>
    ''' LastSearch is derived from ProjectSearch, so moving ProjectSearch to another number moves
    ''' LastSearch with it, keeping it 5 above.
    ''' </summary>
    <System.ComponentModel.Description("Last Search")> LastSearch = ProjectSearch + 5
    <System.ComponentModel.Description("File Entry")> FileEntry = 4
    <System.ComponentModel.Description("Indexing Queue")> IndexingQueue = 10
    <System.ComponentModel.Description("Plug-Ins")> Plugins = 7
    <System.ComponentModel.Description("Custom URL")> CustomURL = 8
  End Enum

  ''' <summary>
  ''' Unknown -999, then Clipboard 0 through EformFormCategories 22 by position, then
  ''' FileCopyRelationshipGroups 24 and SubDividerClipboard 23. A new member takes the next free number.
  ''' </summary>
  <Serializable>
  Public Enum SyncType
    Unknown = -999
    Clipboard = 0
    <System.ComponentModel.Description("Extended Property")> ExtendedProperty
    <System.ComponentModel.Description("User Groups")> UserGroups
    <System.ComponentModel.Description("Project Groups")> ProjectGroups
    <System.ComponentModel.Description("Group Users")> GroupUsers
    <System.ComponentModel.Description("Group Projects")> GroupProjects
    Checkouts
    <System.ComponentModel.Description("Form Detail")> EFormDetail
    <System.ComponentModel.Description("Form Data")> EFormData
    <System.ComponentModel.Description("Group Divider")> GroupDividers
    <System.ComponentModel.Description("Group Separators")> GroupSeparators
    <System.ComponentModel.Description("Plug-In Groups")> PluginGroups
    <System.ComponentModel.Description("Form Groups")> EFormGroups
    <System.ComponentModel.Description("Report Groups")> ReportGroups
    <System.ComponentModel.Description("Group Reports")> GroupReports
    <System.ComponentModel.Description("Words")> Words
    <System.ComponentModel.Description("Checklist Completes")> ChecklistCompletes
    <System.ComponentModel.Description("Server Groups")> ServerGroups
    <System.ComponentModel.Description("Group Servers")> GroupServers
    <System.ComponentModel.Description("Widget Groups")> WidgetGroups
    <System.ComponentModel.Description("FileRelation Groups")> FileRelationGroups
    <System.ComponentModel.Description("FormCategory Eforms")> FormCategoryEforms
    <System.ComponentModel.Description("Eform FormCategories")> EformFormCategories
    ''' <summary>
    ''' FileCopyRelationshipGroups is set to 24 and SubDividerClipboard to 23 explicitly, so neither
    ''' depends on EformFormCategories 22. A member inserted before EformFormCategories would push
    ''' it to 23, the same number as SubDividerClipboard.
    ''' </summary>
    <System.ComponentModel.Description("FileCopyRelationship Groups")> FileCopyRelationshipGroups = 24
    SubDividerClipboard = 23
  End Enum

  ''' <summary>
  ''' Unlicensed 0, then by position LicensedAndInValidationGracePeriod 1 to LicenseExpired 6.
  ''' GeneralError 5 and LicenseExpired 6 sit above LicensedAndValidated 4, so the numbers are not a
  ''' scale from worse to better, and level &gt;= LicensedAndValidated does not mean validated.
  ''' </summary>
  Public Enum SystemLicenseLevel
    Unlicensed = 0
    <System.ComponentModel.Description("Licensed And In Validation Grace Period")> LicensedAndInValidationGracePeriod
    <System.ComponentModel.Description("Licensed But Invalid Validation")> LicensedButInvalidValidation
    <System.ComponentModel.Description("Licensed But Validation Grace Period Expired")> LicensedButValidationGracePeriodExpired
    <System.ComponentModel.Description("Licensed And Validated")> LicensedAndValidated
    <System.ComponentModel.Description("General Error")> GeneralError
    <System.ComponentModel.Description("License Expired")> LicenseExpired
  End Enum

  ''' <summary>
  ''' ZonalOCRTemplate 0 is the only member.
  ''' </summary>
  Public Enum TemplateFolderPath
    ZonalOCRTemplate
  End Enum

  ''' <summary>
  ''' MatchingValues and IndexFields are second names for MatchZones 0 and IndexZones 1, so ToString
  ''' of 0 or 1 may return either of its names. TemplateScreen copies MatchZones and IndexZones.
  ''' </summary>
  Public Enum TemplateScreenMode
    MatchZones
    IndexZones
    MatchingValues = MatchZones
    IndexFields = IndexZones
  End Enum

  ''' <summary>
  ''' Inactive 0, Active 1, Unknown -999.
  ''' </summary>
  <Serializable>
  Public Enum TemplateStatus
    Inactive = 0
    Active = 1
    Unknown = -999
  End Enum

  ''' <summary>
  ''' None 0, LZW 1, RLE 2, CCITT3 3, CCITT4 4 by position, so a default value means no compression.
  ''' </summary>
  <Serializable>
  Public Enum TiffCompression
    <System.ComponentModel.Description("None")> None
    <System.ComponentModel.Description("LZW")> LZW
    <System.ComponentModel.Description("RLE")> RLE
    <System.ComponentModel.Description("CCITT3")> CCITT3
    <System.ComponentModel.Description("CCITT4")> CCITT4
  End Enum

  ''' <summary>
  ''' DontCare -999, False 0, True 1. Visual Basic converts True to -1 with CInt, which is not a
  ''' member, so a Boolean cannot become a TriState by a numeric cast. False and True are bracketed
  ''' because they are keywords.
  ''' </summary>
  Public Enum TriState
    <System.ComponentModel.Description("Don't care (for internal use only)")> DontCare = -999
    <System.ComponentModel.Description("False")> [False] = 0
    <System.ComponentModel.Description("True")> [True]
  End Enum

  ''' <summary>
  ''' AllDocumentsInProject 0 and UserDefinedRules 1, so a default value covers all documents in the
  ''' project.
  ''' </summary>
  <Serializable>
  Public Enum TypeOfRules
    <System.ComponentModel.Description("All documents in project")> AllDocumentsInProject
    <System.ComponentModel.Description("User defined rules")> UserDefinedRules
  End Enum

  ''' <summary>
  ''' Active is 0 and InActive 1, the opposite of UserStatus (Inactive 0, Active 1), so a value cast
  ''' between the two enums flips its meaning. Unknown is -999.
  ''' </summary>
  Public Enum UserActiveType
    Unknown = -999
    Active = 0
    InActive = 1
  End Enum

  ''' <summary>
  ''' Inactive 0 and Active 1 by position, so a user status left at its default is Inactive.
  ''' </summary>
  <Serializable>
  Public Enum UserStatus
    Inactive
    Active
  End Enum

  ''' <summary>
  ''' Whole-hour offsets are stored as the hour count (PacificTime -8, TokyoOsakaTime 9). Offsets
  ''' with minutes are hours × 100 + minutes, with the sign in front: CaracasTime -430 is -4:30,
  ''' KathmanduTime 545 is +5:45. Because 0 is Unknown, the three zero-offset zones are -998, -997
  ''' and -996, so their numbers are not offsets.
  ''' </summary>
  <Serializable>
  Public Enum UserTimeZone
    ''' <summary>
    ''' Unknown 0 is not GMT. A time zone left at its default is Unknown.
    ''' </summary>
    <System.ComponentModel.Description("")> Unknown = 0
    <System.ComponentModel.Description("(GMT-12) Eniwetok, International Date Line West")> EniwetokTime = -12
    <System.ComponentModel.Description("(GMT-11) Midway Island, Samoa")> SamoaTime = -11
    <System.ComponentModel.Description("(GMT-10) Hawaii Time")> HawaiiTime = -10
    <System.ComponentModel.Description("(GMT-9) Alaska Time")> AlaskaTime = -9
    <System.ComponentModel.Description("(GMT-8) Pacific Time (US), Tijuana")> PacificTime = -8
    <System.ComponentModel.Description("(GMT-7) Mountain Time, Arizona")> MountainTime = -7
    <System.ComponentModel.Description("(GMT-6) Central America, Central Time, Mexico City")> CentralTime = -6
    <System.ComponentModel.Description("(GMT-5) Eastern Time (US), Indiana (East), ")> EasternTime = -5
    <System.ComponentModel.Description("(GMT-4:30) Caracas")> CaracasTime = -430
    <System.ComponentModel.Description("(GMT-4) Atlantic, Canada, Santiago")> AtlanticCanadaPuertoRicoTime = -4
    <System.ComponentModel.Description("(GMT-3:30) Newfoundland")> Newfoundland = -330
    <System.ComponentModel.Description("(GMT-3) Brazilia, Cayenne, Greenland, Montevideo")> BrasiliaBuenosAiresTime = -3
    <System.ComponentModel.Description("(GMT-2) Mid-Atlantic")> MidAtlanticTime = -2
    <System.ComponentModel.Description("(GMT-1) Azores, Cape Verde Is.")> CapeVerdesTime = -1
    <System.ComponentModel.Description("(GMT) Casablanca")> CasablancaTime = -998
    <System.ComponentModel.Description("(GMT) GMT, Dublin, Edinburgh, Lisbon, London")> GreenwichMeanTime = -997
    <System.ComponentModel.Description("(GMT) Monrovia, Reykjavik")> MonroviaReykjavikTime = -996
    <System.ComponentModel.Description("(GMT+1) Amsterdam, Rome, Paris, West Central Africa")> BerlinRomeTime = 1
    <System.ComponentModel.Description("(GMT+2) Athens, Istanbul, Israel, Jerusalem")> IsraelCarioTime = 2
    <System.ComponentModel.Description("(GMT+3) Moscow, Kuwait, St. Petersburg")> MoscowKuwaitTime = 3
    <System.ComponentModel.Description("(GMT+3:30) Tehran")> TehranTime = 330
    <System.ComponentModel.Description("(GMT+4) Abu Dhabi, Muscat, Port Louis")> AbuDhabiMuscatTime = 4
    <System.ComponentModel.Description("(GMT+4:30) Kabul")> KabulTime = 430
    <System.ComponentModel.Description("(GMT+5) Islamabad, Karachi")> IslamabadKarachiTime = 5
    <System.ComponentModel.Description("(GMT+5:30) Chennai, KolKata, Mumbai, New Delhi")> ChennaiKolKataMumbaiDelhiTime = 530
    <System.ComponentModel.Description("(GMT+5:45) Kathmandu")> KathmanduTime = 545
    <System.ComponentModel.Description("(GMT+6) Almaty, Dhaka, Almaty")> AlmatyDhakaTime = 6
    <System.ComponentModel.Description("(GMT+6:30) Yangon (Rangoon)")> YangonTime = 630
    <System.ComponentModel.Description("(GMT+7) Bangkok, Hanoi, Jakarta")> BankokJakartaTime = 7
    <System.ComponentModel.Description("(GMT+8) Hong Kong, Beijing, Kuala Lumpur, Singapore")> HonkKongBeijingTime = 8
    <System.ComponentModel.Description("(GMT+9) Tokyo, Osaka, Sapporo")> TokyoOsakaTime = 9
    <System.ComponentModel.Description("(GMT+9:30) Adelaide,Darwin")> AdelaideDarwinTime = 930
    <System.ComponentModel.Description("(GMT+10) Sydney, Melbourne, Brisbane")> SydneyMelbourneTime = 10
    <System.ComponentModel.Description("(GMT+11) Magadan, Soloman Is., New Caledonia")> MagadanSolomonsTime = 11
    <System.ComponentModel.Description("(GMT+12) Fiji, Wellington, Auckland, Marshall Is.")> FijiWellingtonTime = 12
  End Enum

  ''' <summary>
  ''' Unknown -999, Visible 0, Hidden 1, the same numbers as RouteHidden.
  ''' </summary>
  Public Enum UserVisibility
    Unknown = -999
    Visible = 0
    Hidden = 1
  End Enum

  ''' <summary>
  ''' Explicit values 1 to 6 with no 0 member: Zoom 1, Pan 2, AnnotationEdit 3, AnnotationAdd 4,
  ''' FreeHand 5, Indexing 6. A default value names no mode.
  ''' </summary>
  <Serializable>
  Public Enum ViewModeEnum
    Zoom = 1
    Pan = 2
    <System.ComponentModel.Description("Annotation Edit")> AnnotationEdit = 3
    <System.ComponentModel.Description("Annotation Add")> AnnotationAdd = 4
    FreeHand = 5
    Indexing = 6
  End Enum

  ''' <summary>
  ''' Unknown -999 and None 0, then Viewer 1 to Portal 5 by position, Internal 10 and CustomViewer
  ''' 999. Numbers 6 to 9 name no context, so a context added after Portal without a value would get
  ''' 6.
  ''' </summary>
  Public Enum ViewerContextType
    <System.ComponentModel.Description("Unknown (for internal use only)")> Unknown = -999
    <System.ComponentModel.Description("None")> None = 0
    <System.ComponentModel.Description("Viewer")> Viewer
    <System.ComponentModel.Description("Admin Viewer")> AdminViewer
    <System.ComponentModel.Description("Scan Viewer")> ScanViewer
    <System.ComponentModel.Description("Report Viewer")> ReportViewer
    <System.ComponentModel.Description("Portal")> Portal
    ' Same number as Core.Models.Enums.ViewerContextType.Internal.
    <System.ComponentModel.Description("Internal")> Internal = 10
    <System.ComponentModel.Description("Custom Viewer")> CustomViewer = 999
  End Enum

  ''' <summary>
  ''' Default 0, then by position WFReportStatusCompleted 1, Averages 2, ActiveDocsAtEachStep 3,
  ''' OverdueDocsAtEachStep 4. Default is bracketed because it is a Visual Basic keyword.
  ''' </summary>
  <Serializable>
  Public Enum VisualWorkflowDiagramMode
    <System.ComponentModel.Description("Default Mode")> [Default] = 0
    <System.ComponentModel.Description("Workflow Report Status Completed")> WFReportStatusCompleted
    <System.ComponentModel.Description("Averages")> Averages
    <System.ComponentModel.Description("Number of Active Documents at each Step")> ActiveDocsAtEachStep
    <System.ComponentModel.Description("Number of Overdue Documents at each Step")> OverdueDocsAtEachStep
  End Enum

  ''' <summary>
  ''' Default 0 and Preview 1; Default is bracketed as a keyword, and a mode left at its default is
  ''' Default.
  ''' </summary>
  <Serializable>
  Public Enum WebViewerMode
    [Default] = 0
    Preview ' for tablet thumbnail purposes
  End Enum

  ''' <summary>
  ''' None and FirstDocInFile copy DocumentRouteAction's 0 and 1. EveryPage 2, FirstPageInDivider 3
  ''' and GenEformAndRoute 4 are literals, so they stay put if DocumentRouteAction changes.
  ''' </summary>
  <Serializable>
  Public Enum WorkflowOptions
    <System.ComponentModel.Description("")> None = DocumentRouteAction.Every_Document
    <System.ComponentModel.Description("First Document in File")> FirstDocInFile = DocumentRouteAction.First_Document_In_File
    <System.ComponentModel.Description("Every Page")> EveryPage = 2
    <System.ComponentModel.Description("First Page in Selected Divider")> FirstPageInDivider = 3
    <System.ComponentModel.Description("Generate Form and Route")> GenEformAndRoute = 4
  End Enum

  ''' <summary>
  ''' DynamicZones 0 and FixedZones 1, so a default value is dynamic zones.
  ''' </summary>
  Public Enum ZoneType
    DynamicZones
    FixedZones
  End Enum

  ''' <summary>
  ''' ZoomToHeight = 1 + 1 = 2 and ZoomToActualSize = 2 + 1 = 3, all derived from ZoomToWidth 1. No
  ''' member is 0, so a default zoom mode is unnamed. Changing ZoomToWidth to 2 would give 4 and 6
  ''' instead of consecutive numbers.
  ''' </summary>
  <Serializable>
  Public Enum ZoomMode
    <System.ComponentModel.Description("Zoom To Width")> ZoomToWidth = 1
    <System.ComponentModel.Description("Zoom To Height")> ZoomToHeight = ZoomToWidth + ZoomToWidth
    <System.ComponentModel.Description("Zoom To Actual Size")> ZoomToActualSize = ZoomToHeight + ZoomToWidth
  End Enum

End Class
