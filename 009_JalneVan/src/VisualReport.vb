' Holds one visual report's IDs, status, type, publication state, header content and audit fields,
' and each setter marks the object edited through the shared sync flag. New reports start with
' status Active. Save finds the business object and the owning project in the parent tree. It
' stamps creation details on a new report and modification details on every save. It then refuses
' the save if another report in that project has the same name, compared without case and ignoring
' surrounding spaces.
Imports Core.Models.Enums

Public Class VisualReport
 Inherits Base

 Private m_EFormID As Long = 0
 Private m_ProjectID As Long = 0
 Private m_Status As FBEnumerations.VisualReport.Status = FBEnumerations.VisualReport.Status.Unknown
 ''' <summary>
 ''' Starts as Nothing rather than an empty string, so Name and ToString return Nothing until a name
 ''' is given.
 ''' </summary>
 Private m_ReportName As String
 Private m_Type As FBEnumerations.VisualReport.ReportType = FBEnumerations.VisualReport.ReportType.Unknown
 Private m_Published As FBEnumerations.VisualReport.Published = FBEnumerations.VisualReport.Published.Unknown
 ''' <summary>
 ''' Audit dates hold 1990/01/01 until Save stamps them or Populate loads them from a row.
 ''' </summary>
 Private m_DateCreated As DateTime = CDate("1990/01/01")
 Private m_UserCreated As Long = 0
 Private m_LastModified As DateTime = CDate("1990/01/01")
 Private m_UserLastModified As Long = 0
 Private m_HeaderContent As String

 Public Property VisualReportID() As Long
  Get
   Return m_ObjectID
  End Get
  Set(ByVal value As Long)
   ' Only a NoChange flag becomes Edit, so a report flagged Add keeps that flag. Every setter in
   ' this class follows the same rule.
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_ObjectID = value
  End Set
 End Property
 Public Property EFormID() As Long
  Get
   Return m_EFormID
  End Get
  Set(ByVal value As Long)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_EFormID = value
  End Set
 End Property
 Public Property ProjectID() As Long
  Get
   Return m_ProjectID
  End Get
  Set(ByVal value As Long)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_ProjectID = value
  End Set
 End Property
 Public Property Name() As String
  Get
   Return m_ReportName
  End Get
  Set(ByVal value As String)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_ReportName = value
  End Set
 End Property
 Public Property Status() As FBEnumerations.VisualReport.Status
  Get
   Return m_Status
  End Get
  Set(ByVal value As FBEnumerations.VisualReport.Status)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_Status = value
  End Set
 End Property
 Public Property Type() As FBEnumerations.VisualReport.ReportType
  Get
   Return m_Type
  End Get
  Set(ByVal value As FBEnumerations.VisualReport.ReportType)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_Type = value
  End Set
 End Property
 Public Property Published() As FBEnumerations.VisualReport.Published
  Get
   Return m_Published
  End Get
  Set(ByVal value As FBEnumerations.VisualReport.Published)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_Published = value
  End Set
 End Property
 Public Property DateCreated() As DateTime
  Get
   Return m_DateCreated
  End Get
  Set(ByVal value As DateTime)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_DateCreated = value
  End Set
 End Property
 Public Property UserCreated() As Long
  Get
   Return m_UserCreated
  End Get
  Set(ByVal value As Long)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_UserCreated = value
  End Set
 End Property
 Public Property LastModifiedDate() As DateTime
  Get
   Return m_LastModified
  End Get
  Set(ByVal value As DateTime)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_LastModified = value
  End Set
 End Property
 Public Property LastModifiedUser() As Long
  Get
   Return m_UserLastModified
  End Get
  Set(ByVal value As Long)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_UserLastModified = value
  End Set
 End Property
 Public Property HeaderContent() As String
  Get
   Return m_HeaderContent
  End Get
  Set(ByVal value As String)
   If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
   m_HeaderContent = value
  End Set
 End Property

 Friend Overrides Sub WireCollections()
  MyBase.WireCollections()
 End Sub
 Public Sub New()
  MyBase.New()
  m_ObjectType = FBEnumerations.ObjectType.VisualReport
  ' Status is set through its property, so the sync-flag rule applies. The name in the next
  ' constructor is written straight to the field and leaves the flag alone.
  Status = FBEnumerations.VisualReport.Status.Active
  WireCollections()
 End Sub
 Public Sub New(ByVal Name As String)
  MyBase.new()
  m_ObjectType = FBEnumerations.ObjectType.VisualReport
  m_ReportName = Name
  Status = FBEnumerations.VisualReport.Status.Active
  WireCollections()
 End Sub
 Public Overrides Function Save() As Long
  ' A Business ancestor is required. It supplies the logged-in user for the audit stamps and
  ' builds the collection used for the name check.
  Dim theBus As JalneVan.Business.BaseBusiness = CType(FindParent(FBEnumerations.ObjectType.Business), JalneVan.Business.BaseBusiness)
  If theBus Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Business_Object_Not_In_Parent_Tree,
                                               New Exception("Business Object not found in parent tree"), theBus)

  Dim theProj As Project
  ' DirectCast throws when the parent found is not a Project. That case, and any other error in
  ' the lookup, falls back to MakeBaseObjectParent. A lookup that returns Nothing without throwing
  ' skips the fallback and fails the check below.
  Try
   theProj = DirectCast(FindParent(FBEnumerations.ObjectType.Project), Project)
  Catch ex As Exception
   theProj = DirectCast(theBus.MakeBaseObjectParent(Me), Project)
  End Try
  If theProj Is Nothing Then Throw New FBException(FBEnumerations.ErrorCodes.Project_Object_Not_In_Parent_Tree,
                                               New Exception("Visual Report is not associated with a Project object"), theBus)

  ' An ID of 0 marks a report that has never been saved, so only then are the creation date and
  ' user recorded.
  If VisualReportID = 0 Then
   m_DateCreated = Now
   m_UserCreated = theBus.LoggedInUser.UserID
  End If

  ' The stamps go straight to the fields and leave the sync flag alone. They are set before the
  ' name check, so a rejected save still leaves the new stamps on this object.
  m_LastModified = Now
  m_UserLastModified = theBus.LoggedInUser.UserID

  'See if there is already a record out there with this name!
  Dim col = CType(theBus.MakeObjectItem("VisualReports", theProj), VisualReportCollection)
  ' Filling under the project limits the list to that project's reports, because the collection's
  ' Fill copies a Project parent's ID into its filter.
  col.Fill()

  Dim Rpt = col.FindVisualReport(Me.Name)
  ' Example: saving report 7 as "Summary" when stored report 7 is "summary " finds the report
  ' itself and saves. If report 9 holds that name, the save throws.
  If Rpt Is Nothing OrElse Rpt.VisualReportID = Me.VisualReportID Then
   Return MyBase.Save()
  Else
   Throw New FBException(FBEnumerations.ErrorCodes.VisualReport_ReportName_Already_Exists, New Exception(Me.Name & " already exists."), theBus)
  End If
 End Function
 ''' <summary>
 ''' Returns a string representation of this object
 ''' </summary>
 ''' <returns>String</returns>
 Public Overrides Function ToString() As String
  Return m_ReportName
 End Function
 ''' <summary>
 ''' Updates child ID's of this object
 ''' </summary>
 Public Overrides Sub UpdateChildIDs()
 End Sub
End Class
