' Models one stored file record as a Base-derived object with indexed field values, status, dates
' and eleven child collections such as checkouts, requests and documents. Every tracked setter
' moves the inherited sync flag from NoChange to Edit, and Save stamps DateChanged before handing
' off to the base save. WireCollections, called from the constructor, attaches the collections and
' subscribes Items_ItemAdded so that new children receive this file's ID. Key and display values
' are resolved through the parent Project's field definitions, which are filled on demand, and
' MatchFilter evaluates a FileFilter in memory. Checkout, CheckIn and Request coordinate the
' checkout and request children, and CheckIn emails users who had requested the file.
Option Explicit On

Imports System.Xml.Serialization

<Serializable()>
Public Class File
	Inherits Base

#Region " Properties "
    ''' <summary>
    ''' The child collection properties only expose their backing fields and leave the sync flag
    ''' alone; replacing a collection through a setter does not rewire event handlers until
    ''' WireCollections runs again.
    ''' </summary>
    <XmlIgnore()>
    Public Property CARs As CARCollection
        Get
            Return m_CARs
        End Get
        Set(value As CARCollection)
            m_CARs = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Checklist As ChecklistItemCollection
        Get
            Return m_Checklist
        End Get
        Set(value As ChecklistItemCollection)
            m_Checklist = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Checkouts As CheckoutCollection
        Get
            Return m_Checkouts
        End Get
        Set(value As CheckoutCollection)
            m_Checkouts = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Comments As FileCommentCollection
        Get
            Return m_FileComments
        End Get
        Set(value As FileCommentCollection)
            m_FileComments = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Documents As DocumentCollection
        Get
            Return m_Documents
        End Get
        Set(value As DocumentCollection)
            m_Documents = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property SubDividers As SubDividerCollection
        Get
            Return m_SubDividers
        End Get
        Set(value As SubDividerCollection)
            m_SubDividers = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property ExtraData As ExtraDataCollection
        Get
            Return m_ExtraData
        End Get
        Set(value As ExtraDataCollection)
            m_ExtraData = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property FileLabels As FileLabelCollection
        Get
            Return m_FileLabels
        End Get
        Set(value As FileLabelCollection)
            m_FileLabels = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property Requests As RequestCollection
        Get
            Return m_Requests
        End Get
        Set(value As RequestCollection)
            m_Requests = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property LineItems As FileCollection
        Get
            Return m_LineItems
        End Get
        Set(value As FileCollection)
            m_LineItems = value
        End Set
    End Property
    <XmlIgnore()>
    Public Property ExternalDocuments As ExternalDocumentsCollection
        Get
            Return m_ExternalDocuments
        End Get
        Set(value As ExternalDocumentsCollection)
            m_ExternalDocuments = value
        End Set
    End Property
	''' <summary>
	''' Tracked setters follow one pattern: NoChange becomes Edit and any other sync state is left
	''' as it is, so a record already marked another way keeps that mark.
	''' </summary>
	Public Property ProjectID() As Long
		Get
			Return m_ProjectID
		End Get
		Set(ByVal value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ProjectID = value
		End Set
	End Property
	Public Property BoxID() As Long
		Get
			Return m_BoxID
		End Get
		Set(ByVal value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_BoxID = value
		End Set
	End Property
	''' <summary>
	''' FileID reads and writes the inherited m_ObjectID, so it is the same value that ID and
	''' Items_ItemAdded use.
	''' </summary>
	Public Property FileID() As Long
		Get
			Return m_ObjectID
		End Get
		Set(ByVal value As Long)
            If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
            m_ObjectID = value
		End Set
	End Property
	Public Property FilePtr() As Long
		Get
			Return m_FilePtr
		End Get
		Set(ByVal value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_FilePtr = value
		End Set
	End Property
	Public Property Status() As FBEnumerations.FileStatus
		Get
			Return m_Status
		End Get
		Set(ByVal value As FBEnumerations.FileStatus)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Status = value
		End Set
	End Property
    ''' <summary>
    ''' With a Project parent, the getter returns the slot in m_Field chosen by the project's key
    ''' field, filling the field definitions first if needed; with a Business.Standard parent, it
    ''' looks up the project by ProjectID and always refills its fields.
    ''' </summary>
    Public Property KeyValue() As String
        Get
            Try
                Dim objParent As Object = MyBase.FindParent(FBEnumerations.ObjectType.Project)
                If objParent IsNot Nothing AndAlso TypeOf objParent Is Project Then
                    Dim parProject As Project = CType(objParent, Project)
                    If Not parProject.Fields.Filled Then parProject.Fields.Fill()
                    Return m_Field(parProject.Fields.KeyField.Number)
                ElseIf TypeOf objParent Is Business.Standard Then
                    Dim parProject As Project = CType(CType(objParent, Business.Standard).GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID), Project)
                    parProject.Fields.Fill()
                    Return m_Field(parProject.Fields.KeyField.Number)
                End If
            Catch ex As Exception
                'We dont want to error out
            End Try
            ' Reached when no usable parent is found or a lookup failed, so a detached File still
            ' returns the value last assigned.
            Return m_KeyValue
        End Get
        Set(ByVal value As String)
            Try
                If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                m_KeyValue = value

                ' The new value is mirrored into m_Field only when the nearest parent is a
                ' Project; under any other parent only m_KeyValue changes.
                Dim objParent As Object = MyBase.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
                If objParent IsNot Nothing Then
                    If TypeOf objParent Is Project Then
                        Dim parProject As Project = CType(objParent, Project)
                        m_Field(parProject.Fields.KeyField.Number) = value
                    End If

                End If
            Catch ex As Exception
                'We dont want to error out
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The getter delegates to GetKeyVisualValue, which returns the cached m_KeyVisualValue once it
    ''' is set and otherwise derives it from the project; the setter writes the cache and, under a
    ''' Project parent, the key visual field slot.
    ''' </summary>
    Public Property KeyVisualValue() As String
        Get
            Try
                Return GetKeyVisualValue()
            Catch ex As Exception
                'We dont want to error out
            End Try
            Return m_KeyVisualValue
        End Get
        Set(ByVal value As String)
            Try
                If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
                m_KeyVisualValue = value

                Dim objParent As Object = MyBase.FindParent(FBEnumerations.ObjectType.AnyBase_Or_Business)
                If objParent IsNot Nothing Then
                    If TypeOf objParent Is Project Then
                        Dim parProject As Project = CType(objParent, Project)
                        m_Field(parProject.Fields.KeyVisualField.Number) = value
                    End If

                End If
            Catch ex As Exception
                'We dont want to error out
            End Try
        End Set
    End Property

	''' <summary>
	''' Field holds one string per field number, sized by SetFieldSize; assigning a new array
	''' replaces it wholesale, so the caller must supply one large enough for the project's field
	''' numbers.
	''' </summary>
	Public Property Field() As String()
		Get
			Return m_Field
		End Get
		Set(ByVal value As String())
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Field = value
		End Set
	End Property
	Public Property FormattedField() As String()
		Get
			Return m_FormattedField
		End Get
		Set(ByVal value As String())
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_FormattedField = value
		End Set
	End Property
	''' <summary>
	''' Notes are passed through FBFunctions.CleanText on assignment, so the stored text may differ
	''' from what was set.
	''' </summary>
	Public Property Notes() As String
		Get
			Return m_Notes
		End Get
		Set(ByVal value As String)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Notes = FBFunctions.CleanText(value)
		End Set
	End Property
	Public Property DateStarted() As Date
		Get
			Return m_DateStarted
		End Get
		Set(ByVal value As Date)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DateStarted = value
		End Set
	End Property
	Public Property DateChanged() As Date
		Get
			Return m_DateChanged
		End Get
		Set(ByVal value As Date)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_DateChanged = value
		End Set
	End Property
	Public Property ChangedBy() As Long
		Get
			Return m_ChangedBy
		End Get
		Set(ByVal value As Long)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_ChangedBy = value
		End Set
	End Property
	Public Property Destruction() As Date
		Get
			Return m_Destruction
		End Get
		Set(ByVal value As Date)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_Destruction = value
		End Set
	End Property
	Public Property LabelPrinted() As Date
		Get
			Return m_LabelPrinted
		End Get
		Set(ByVal value As Date)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_LabelPrinted = value
		End Set
	End Property
	Public Property SaveStyle() As FBEnumerations.FileSaveStyle
		Get
			Return m_SaveStyle
		End Get
		Set(ByVal value As FBEnumerations.FileSaveStyle)
			If m_SyncFlag = FBEnumerations.ObjectSyncFlag.NoChange Then m_SyncFlag = FBEnumerations.ObjectSyncFlag.Edit
			m_SaveStyle = value
		End Set
	End Property
	''' <summary>
	''' This property and the ones after it in the region do not touch the sync flag, so setting
	''' them alone does not mark the record as edited.
	''' </summary>
	Public Property SaveNotesOnly() As Boolean
		Get
			Return m_SaveNotesOnly
		End Get
		Set(ByVal value As Boolean)

			m_SaveNotesOnly = value
		End Set
	End Property
	Public Property FileVerifyLevels() As Long
		Get
			Return m_FileVerifyLevels
		End Get
		Set(ByVal value As Long)
			m_FileVerifyLevels = value
		End Set
	End Property
	''' <summary>
	''' Returns True at the first non-empty field; when every slot is empty or Nothing the loop ends
	''' and the property yields the Boolean default False.
	''' </summary>
	Public ReadOnly Property IsIndexed() As Boolean
		Get
			For Each strField As String In Me.Field
				If Not String.IsNullOrEmpty(strField) Then
					Return True
				End If
			Next
		End Get
	End Property
	Public Property RemoteID() As Long
		Get
			Return m_RemoteID
		End Get
		Set(ByVal value As Long)
			m_RemoteID = value
		End Set
	End Property
	Public Property DocumentCount() As Long
		Get
			Return m_DocumentCount
		End Get
		Set(ByVal value As Long)
			m_DocumentCount = value
		End Set
	End Property
	Public Property FileCreatedOverride() As Boolean
		Get
			Return m_FileCreatedOverride
		End Get
		Set(ByVal value As Boolean)
			m_FileCreatedOverride = value
		End Set
	End Property
	Public Property LockedBy() As Long
		Get
			Return m_Locked
		End Get
		Set(ByVal value As Long)
			m_Locked = value
		End Set
	End Property
	Public Property ChangedByUserName() As String
		Get
			Return _changedByUserName
		End Get
		Set(ByVal value As String)
			_changedByUserName = value
		End Set
	End Property

#End Region
    ''' <summary>
    ''' The child collections are excluded from both binary and XML serialization, so a serialized
    ''' File carries only its scalar fields and field arrays.
    ''' </summary>
    <NonSerialized()>
    <XmlIgnore()>
    Private m_CARs As CARCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Checklist As ChecklistItemCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Checkouts As CheckoutCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Documents As DocumentCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_ExtraData As ExtraDataCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_FileComments As FileCommentCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_FileLabels As FileLabelCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_Requests As RequestCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_LineItems As FileCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_SubDividers As SubDividerCollection
    <NonSerialized()>
    <XmlIgnore()>
    Private m_ExternalDocuments As ExternalDocumentsCollection

	Private m_ProjectID As Long = 0
	Private m_FilePtr As Long = 0
	Private m_Status As FBEnumerations.FileStatus = FBEnumerations.FileStatus.Active
	Private m_KeyValue As String = String.Empty
	Private m_KeyVisualValue As String = String.Empty
	''' <summary>
	''' Friend so other types in the assembly can read and write the field arrays directly without
	''' going through the setters and their sync flag change.
	''' </summary>
	Friend m_Field() As String
	Friend m_FormattedField() As String
	Private m_Notes As String = String.Empty
	''' <summary>
	''' The four date fields start at a shared sentinel date; MatchFilter treats that same sentinel
	''' on the filter side as meaning no date limit.
	''' </summary>
	Private m_DateStarted As Date = "1990/01/01"
	Private m_DateChanged As Date = "1990/01/01"
	Private m_ChangedBy As Long = 0
	Private m_Destruction As Date = "1990/01/01"
	Private m_LabelPrinted As Date = "1990/01/01"
	Private m_BoxID As Long = 0
	Private m_SaveStyle As FBEnumerations.FileSaveStyle = FBEnumerations.FileSaveStyle.Unknown
	Private m_SaveNotesOnly As Boolean = False
	Private m_FileVerifyLevels As Integer = 0
	Private m_RemoteID As Long = 0
	Private m_DocumentCount As Long = 0
	Private m_FileCreatedOverride As Boolean = False
	Private m_Locked As Long = 0
	Private _changedByUserName As String


	''' <summary>
	''' Every collection is passed to WireCollection, but only ten get an ItemAdded handler:
	''' LineItems is wired without one, and Documents also forwards its BatchCommand event.
	''' </summary>
	Friend Overrides Sub WireCollections()
		WireCollection(Me.CARs)
		WireCollection(Me.Checklist)
		WireCollection(Me.Checkouts)
		WireCollection(Me.Documents)
		WireCollection(Me.ExtraData)
		WireCollection(Me.Comments)
		WireCollection(Me.FileLabels)
		WireCollection(Me.Requests)
		WireCollection(Me.LineItems)
		WireCollection(Me.SubDividers)
        WireCollection(Me.ExternalDocuments)

        ' Handlers are removed before they are added so that calling WireCollections again does
        ' not subscribe Items_ItemAdded twice to the same event.
        RemoveHandler CARs.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Checklist.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Checkouts.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Documents.ItemAdded, AddressOf Items_ItemAdded
		RemoveHandler SubDividers.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Me.ExtraData.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Comments.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler FileLabels.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Requests.ItemAdded, AddressOf Items_ItemAdded
        RemoveHandler Documents.BatchCommand, AddressOf BatchCommand
        RemoveHandler ExternalDocuments.ItemAdded, AddressOf Items_ItemAdded

        AddHandler CARs.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Checklist.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Checkouts.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Documents.ItemAdded, AddressOf Items_ItemAdded
		AddHandler SubDividers.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Me.ExtraData.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Comments.ItemAdded, AddressOf Items_ItemAdded
        AddHandler FileLabels.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Requests.ItemAdded, AddressOf Items_ItemAdded
        AddHandler Documents.BatchCommand, AddressOf BatchCommand
        AddHandler ExternalDocuments.ItemAdded, AddressOf Items_ItemAdded
        ' The base wiring runs last, after this class's handlers are in place.
        MyBase.WireCollections()
	End Sub

#Region " Constructors "
    ''' <summary>
    ''' Collections are created before SetFieldSize and WireCollections because the wiring
    ''' dereferences every collection.
    ''' </summary>
    Public Sub New()
        Me.m_CARs = New CARCollection
        Me.m_Checklist = New ChecklistItemCollection
        Me.m_Checkouts = New CheckoutCollection
        Me.m_Documents = New DocumentCollection
        Me.m_ExtraData = New ExtraDataCollection
        Me.m_FileComments = New FileCommentCollection
        Me.m_FileLabels = New FileLabelCollection
        Me.m_Requests = New RequestCollection
        Me.m_LineItems = New FileCollection
        Me.m_SubDividers = New SubDividerCollection
        Me.m_ExternalDocuments = New ExternalDocumentsCollection

		' Every slot is set to String.Empty so that comparisons, Trim and ToUpper in MatchFilter,
		' CheckIn and IsIndexed do not meet Nothing on a new record.
		SetFieldSize()
		Dim i As Integer
		For i = 0 To Me.m_Field.Length - 1
			Me.m_Field(i) = String.Empty
		Next
		For i = 0 To m_FormattedField.Length - 1
			Me.m_FormattedField(i) = String.Empty
		Next
        ' The object type is set before WireCollections so the base wiring sees this object as a
        ' File.
        MyBase.m_ObjectType = FBEnumerations.ObjectType.File
        WireCollections()
    End Sub

	''' <summary>
	''' ReDim with upper bound FieldCount gives FieldCount + 1 slots; for example a count of 20
	''' gives indices 0 to 20, so field numbers can index the arrays directly. Preserve keeps any
	''' existing values.
	''' </summary>
	Private Sub SetFieldSize()
		ReDim Preserve m_Field(FBFunctions.FieldCount)
		ReDim Preserve m_FormattedField(FBFunctions.FieldCount)
	End Sub
#End Region

#Region " Methods "
	''' <summary>
	''' Falls back in order: the visual key value, then the key value, then Tag; an exception from
	''' Tag, such as Tag being Nothing, is swallowed and the empty string is returned.
	''' </summary>
	Public Overrides Function ToString() As String
		Dim strVisualKeyValue As String
		strVisualKeyValue = KeyVisualValue
		If strVisualKeyValue = String.Empty Then
			strVisualKeyValue = KeyValue
			If strVisualKeyValue = String.Empty Then
				Try
					strVisualKeyValue = Tag.ToString
				Catch ex As Exception
				End Try
			End If
		End If
		Return strVisualKeyValue
	End Function

	''' <summary>
	''' Convenience overload that records the checkout at the current local time.
	''' </summary>
	Public Function Checkout(ByVal UserID As Long, ByVal Reason As String, ByVal ByUserID As Long) As Boolean
		Return Checkout(UserID, Reason, ByUserID, Date.Now)
	End Function

	''' <summary>
	''' Any active checkout is first checked in under UserID, and this user's pending requests are
	''' deleted, before a new Checkout is added and saved; every failure is rethrown wrapped in an
	''' FBException carrying the original exception.
	''' </summary>
	Public Function Checkout(ByVal UserID As Long, ByVal Reason As String, ByVal ByUserID As Long, ByVal CheckoutDate As Date) As Boolean
		Dim objCheckout As Checkout
		Try
			' Make sure I am not already checked out
			Checkouts.Filter = New Filter.CheckoutFilter
			' A fresh CheckoutFilter is applied before Fill so the count reflects the filter's
			' selection rather than whatever filter was left on the collection.
			Checkouts.Fill()
			If Checkouts.Count > 0 Then CheckIn(UserID) ' Force the file to Check In

			' Remove Request
			Requests.Filter = New Filter.RequestFilter
			Requests.Fill()
			' Only requests from the user taking the file are deleted; other users' requests
			' remain stored, though the in-memory list is cleared.
			If Requests.Count > 0 Then
				For Each req As Request In Requests
					If req.UserID = UserID Then req.Delete()
				Next
				Requests.Clear()
			End If

			objCheckout = New Checkout
			objCheckout.Reason = Reason
			objCheckout.UserID = UserID
			objCheckout.LoggedInUserID = ByUserID
			objCheckout.CheckedOut = CheckoutDate
			' Adding before saving lets Items_ItemAdded stamp this file's ID onto the checkout, so
			' it is saved already linked to the file.
			Checkouts.Add(objCheckout)
			objCheckout.Save()
		Catch ex As Exception
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
		End Try

		Return True
	End Function

	''' <summary>
	''' Uses whatever filter Checkouts already has; each loaded checkout is stamped with the current
	''' time and UserID and saved, and a save failure is rethrown as Checkout_Commit_Error before
	''' any mail is sent for that checkout.
	''' </summary>
	Public Function CheckIn(ByVal UserID As Long) As Boolean

		Checkouts.Fill()
		If Checkouts.Count > 0 Then
			For Each objCheckout As Checkout In Checkouts
				objCheckout.CheckedIn = Date.Now
				objCheckout.CheckInUserID = UserID
				Try
					objCheckout.Save()
				Catch ex As Exception
					Throw New FBException(FBEnumerations.ErrorCodes.Checkout_Commit_Error, ex, Nothing)
				End Try

				' Send an Email to any users that requested the file
				Try
					Requests.Filter = New Filter.RequestFilter
					Requests.Fill()
					If Requests.Count > 0 Then
						' Mail needs the Business ancestor for user lookups, settings and
						' SendMail; without one no mail is sent, but the request list is still
						' cleared.
						Dim objBusiness As Business.BaseBusiness = CType(FindParent(FBEnumerations.ObjectType.Business), Business.BaseBusiness)
						If objBusiness IsNot Nothing Then

							Dim objProject As Project = Nothing
							objProject = CType(objBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, Me.m_ProjectID), Project)

							For Each item As Request In Requests
								' The user checking the file in is skipped, and so are users whose
								' lookup fails or who have an empty email address.
								If Not item.UserID = UserID Then
									Dim objUser As User = Nothing
									Try
										objUser = CType(objBusiness.GetObjectItem(FBEnumerations.ObjectType.User, item.UserID), User)
									Catch ex As Exception
									End Try
									If objUser IsNot Nothing AndAlso Not objUser.Email = String.Empty Then

										Dim strSubject As String = String.Empty
										If objProject IsNot Nothing Then strSubject = objProject.Name & " File "
										strSubject += "Checked In"

										Dim strBody As String
										strBody = "The file you requested has been returned and is available to be checked out." & ControlChars.NewLine & ControlChars.NewLine
										If objProject IsNot Nothing Then
											strBody += "Project: " & objProject.Name
											strBody += ControlChars.NewLine & ControlChars.NewLine
										End If
										strBody += "File Details" & ControlChars.NewLine
										strBody += "==================" & ControlChars.NewLine
										' With a project, each named field is listed with its mask
										' applied; without one, the raw non-empty field values are
										' listed with no names.
										If objProject IsNot Nothing Then
											objProject.Fields.Fill()
											For Each f As Field In objProject.Fields
												If Not f.Name = String.Empty Then
													strBody += f.Name & " = " & MaskField(Me.Field(f.Number), f.Mask) & ControlChars.NewLine
												End If
											Next
										Else
											For Each strField As String In Me.Field
												If Not strField.Trim = String.Empty Then
													strBody += strField & ControlChars.NewLine
												End If
											Next
										End If
										strBody += ControlChars.NewLine
										' The detail link is added only when the ServerURL setting
										' is non-empty; a missing trailing slash is added so the
										' page name joins correctly, for example a setting of abc
										' becomes abc/FileDetail.aspx.
										Dim strURL As String = objBusiness.Settings.GetPropertyValue("ServerURL")
										If Not strURL = String.Empty Then
											If Not strURL.EndsWith("/") Then strURL += "/"
											strBody += "View Information Here: " & ControlChars.NewLine & strURL & "FileDetail.aspx?ProjectID=" & Me.m_ProjectID.ToString & "&FileID=" & Me.FileID.ToString & ControlChars.NewLine & ControlChars.NewLine
										End If
										objBusiness.SendMail(objUser.Email, objBusiness.DoNotReplyEmailAddress, strSubject, strBody)
									End If
								End If
							Next
						End If

						' Requests are cleared from memory only, not deleted; the next Fill can
						' load them again.
						Requests.Clear()
					End If
				Catch ex As Exception
				End Try
			Next
			' After every checkout has been checked in, the in-memory list is emptied.
			Checkouts.Clear()
		End If

		Return True

	End Function

	''' <summary>
	''' Acts only on Recycled files and returns 0 otherwise; the target status is Active when a
	''' ProjectID is set and UnIndexed when it is 0 or below.
	''' </summary>
	Public Function Restore() As Long
		Dim lngSaveID As Long = 0

		If Me.Status = FBEnumerations.FileStatus.Recycled Then
			If ProjectID > 0 Then
				' m_Status is written directly, bypassing the Status setter, though the
				' DateChanged assignment inside Save still moves a NoChange flag to Edit.
				Me.m_Status = FBEnumerations.FileStatus.Active
			Else
				Me.m_Status = FBEnumerations.FileStatus.UnIndexed
			End If
			' The Tag marker is set before Save so that save logic can detect a restore from the
			' recycle bin.
			Me.Tag = "RESTORE_FROM_RECYCLE"
			lngSaveID = Save()
			' Comparing a Long with Nothing is a comparison with 0, so a zero result from Save
			' puts the Recycled status back in memory.
			If lngSaveID = Nothing Then
				Me.m_Status = FBEnumerations.FileStatus.Recycled
			End If
		End If

		Return lngSaveID
	End Function

	''' <summary>
	''' Mirrors Checkout's request handling: this user's earlier requests are deleted, then one new
	''' request is added and saved with FileID taken from ID and only today's date, without time, as
	''' its request date.
	''' </summary>
	Public Function Request(ByVal UserID As Long, ByVal Reason As String, ByVal DueDate As Date, ByVal Pages As String, ByVal Digital As Boolean, ByVal Fax As Boolean, ByVal HardCopy As Boolean) As Boolean
		Dim objRequest As Request
		Try
			Requests.Filter = New Filter.RequestFilter
			Requests.Fill()
			If Requests.Count > 0 Then
				For Each req As Request In Requests
					If req.UserID = UserID Then req.Delete()
				Next
				Requests.Clear()
			End If
			objRequest = New Request
			objRequest.Digital = Digital
			objRequest.DueDate = DueDate
			objRequest.Fax = Fax
			objRequest.FileID = Me.ID
			objRequest.HardCopy = HardCopy
			objRequest.Pages = Pages
			objRequest.Reason = Reason
			objRequest.UserID = UserID
			objRequest.RequestDate = Now().Date
			Requests.Add(objRequest)
			objRequest.Save()
		Catch ex As Exception
			' The caught exception is not passed on; callers receive a fixed message instead of
			' the underlying cause.
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Could not Request File"), Nothing)
		End Try
		Return True
	End Function

	''' <summary>
	''' Setting SaveStyle through the property also marks the record edited before the save runs.
	''' </summary>
	Public Overloads Function Save(ByVal SaveStyle As FBEnumerations.FileSaveStyle) As Long
		Me.SaveStyle = SaveStyle
		Return Save()
	End Function

	''' <summary>
	''' DateChanged is set through its property, so a NoChange record becomes Edit before the base
	''' save runs.
	''' </summary>
	Public Overloads Overrides Function Save() As Long
		DateChanged = Now()
		Return MyBase.Save
	End Function

	''' <summary>
	''' m_SaveNotesOnly is True only for the length of this call: it is reset both after a
	''' successful save and before the failure is rethrown, and the save uses MergeFirst.
	''' </summary>
	Public Function SaveNotes() As Long
		Me.m_SaveNotesOnly = True
		Dim lngFileID As Long = -1
		Try
			lngFileID = Me.Save(FBEnumerations.FileSaveStyle.MergeFirst)
		Catch ex As Exception
			m_SaveNotesOnly = False
			Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
		End Try
		m_SaveNotesOnly = False
		Return lngFileID
	End Function

	''' <summary>
	''' Criteria are combined with AND and each block is skipped once one has failed. Zero IDs,
	''' empty strings and the sentinel date on the filter side mean no limit, except Status, which
	''' must always match exactly.
	''' </summary>
	Public Function MatchFilter(ByVal FileFilter As Filter.FileFilter, ByVal Fields As FieldCollection) As Boolean
		Dim bMatchesFilter As Boolean = True

		If bMatchesFilter Then
			If Not FileFilter.BoxID = 0 Then
				If Not Me.BoxID = FileFilter.BoxID Then
					bMatchesFilter = False
				End If
			End If
		End If

		' Bounds are inclusive: a value equal to a From or To date still matches.
		If bMatchesFilter Then
			' Proces all date values
			If Not FileFilter.DateChangedFrom = "1990/01/01" Then
				If Me.DateChanged < FileFilter.DateChangedFrom Then
					bMatchesFilter = False
				End If
			End If
			If Not FileFilter.DateChangedTo = "1990/01/01" Then
				If Me.DateChanged > FileFilter.DateChangedTo Then
					bMatchesFilter = False
				End If
			End If
			If Not FileFilter.DateCreatedFrom = "1990/01/01" Then
				If Me.DateStarted < FileFilter.DateCreatedFrom Then
					bMatchesFilter = False
				End If
			End If
			If Not FileFilter.DateCreatedTo = "1990/01/01" Then
				If Me.DateStarted > FileFilter.DateCreatedTo Then
					bMatchesFilter = False
				End If
			End If

		End If

		' Only fields listed in Fields are checked, using each field's Number to index both this
		' file's values and the filter's.
		If bMatchesFilter Then
			For Each fld As Field In Fields
				' A Number or DateField with an empty or unparsable value on the file fails the
				' match even when the filter sets no bound for that field. Example: a file value
				' of 15 with From 10 and To 12 passes the lower check and fails the upper one.
				If fld.Type = FBEnumerations.FieldType.Number Then
					If Not Me.Field(fld.Number) = String.Empty AndAlso IsNumeric(Me.Field(fld.Number)) Then
						If Not FileFilter.Field(fld.Number) = String.Empty AndAlso IsNumeric(FileFilter.Field(fld.Number)) AndAlso Convert.ToDecimal(Me.Field(fld.Number)) < Convert.ToDecimal(FileFilter.Field(fld.Number)) Then
							bMatchesFilter = False
							Exit For
						End If
						If Not FileFilter.FieldTo(fld.Number) = String.Empty AndAlso IsNumeric(FileFilter.FieldTo(fld.Number)) AndAlso Convert.ToDecimal(Me.Field(fld.Number)) > Convert.ToDecimal(FileFilter.FieldTo(fld.Number)) Then
							bMatchesFilter = False
							Exit For
						End If
					Else
						bMatchesFilter = False
						Exit For
					End If
				ElseIf fld.Type = FBEnumerations.FieldType.DateField Then
					If Not Me.Field(fld.Number) = String.Empty AndAlso IsDate(Me.Field(fld.Number)) Then
						If Not FileFilter.Field(fld.Number) = String.Empty AndAlso IsDate(FileFilter.Field(fld.Number)) AndAlso CDate(Me.Field(fld.Number)) < CDate(FileFilter.Field(fld.Number)) Then
							bMatchesFilter = False
							Exit For
						End If
						If Not FileFilter.FieldTo(fld.Number) = String.Empty AndAlso IsDate(FileFilter.FieldTo(fld.Number)) AndAlso CDate(Me.Field(fld.Number)) > CDate(FileFilter.FieldTo(fld.Number)) Then
							bMatchesFilter = False
							Exit For
						End If
					Else
						bMatchesFilter = False
						Exit For
					End If
				Else
					' Other field types match on case-insensitive equality after trimming, and
					' only when the filter gives a value for that field.
					If Not FileFilter.Field(fld.Number) = String.Empty Then
						If Not Me.Field(fld.Number).ToString.ToUpper.Trim = FileFilter.Field(fld.Number).ToUpper.Trim Then
							bMatchesFilter = False
							Exit For
						End If
					End If
				End If
			Next
		End If
		If bMatchesFilter Then
			If Not FileFilter.FileID = 0 Then
				If Not Me.FileID = FileFilter.FileID Then
					bMatchesFilter = False
				End If
			End If
		End If

		If bMatchesFilter Then
			If Not FileFilter.FileNotes = String.Empty Then
				If Not Me.Notes.ToUpper.Contains(FileFilter.FileNotes.ToUpper) Then
					bMatchesFilter = False
				End If
			End If
		End If

		If bMatchesFilter Then
			' Proces all date values
			If Not FileFilter.LabelPrintedFrom = "1990/01/01" Then
				If Me.LabelPrinted < FileFilter.LabelPrintedFrom Then
					bMatchesFilter = False
				End If
			End If
			If Not FileFilter.LabelPrintedTo = "1990/01/01" Then
				If Me.LabelPrinted > FileFilter.LabelPrintedTo Then
					bMatchesFilter = False
				End If
			End If
		End If

		If bMatchesFilter Then
			' Process ID List
			If FileFilter.MultiIDs.Count > 0 Then
				' When MultiIDs has entries, the file must have one of those IDs.
				Dim bFound As Boolean = False
				For Each FileID As Long In FileFilter.MultiIDs
					If FileID = Me.FileID Then
						bFound = True : Exit For
					End If
				Next
				bMatchesFilter = bFound
			End If
		End If

		If bMatchesFilter Then
			' Process Key List
			If FileFilter.MultiKeys.Count > 0 Then
				Dim bFound As Boolean = False
				' A MultiKeyField of 0 means the project's key field; the dictionary values are
				' compared case-insensitively with that field of the file, without trimming.
				Dim intKeyField As Integer = CInt(FileFilter.MultiKeyField)
				If intKeyField = 0 Then intKeyField = Fields.KeyField.Number
				For Each deKey As DictionaryEntry In FileFilter.MultiKeys
					If deKey.Value.ToString.ToUpper = Me.Field(intKeyField).ToUpper Then
						bFound = True : Exit For
					End If
				Next
				bMatchesFilter = bFound
			End If
		End If

		If bMatchesFilter Then
			If Not FileFilter.ProjectID = 0 Then
				If Not Me.ProjectID = FileFilter.ProjectID Then
					bMatchesFilter = False
				End If
			End If
		End If

		If bMatchesFilter Then
			If Not Me.Status = FileFilter.Status Then
				bMatchesFilter = False
			End If
		End If

		If bMatchesFilter Then
			' The filter's UserID is matched against ChangedBy, the last user who changed the
			' file.
			If Not FileFilter.UserID = 0 Then
				If Not Me.ChangedBy = FileFilter.UserID Then
					bMatchesFilter = False
				End If
			End If
		End If

		Return bMatchesFilter

	End Function

	''' <summary>
	''' Pushes the current ID into children of only four collections, CARs, Checklist, Documents and
	''' ExtraData, and writes only when the value differs. This covers children added while the file
	''' had no ID yet.
	''' </summary>
	Public Overrides Sub UpdateChildIDs()
		For Each item As CAR In CARs
			If Not item.FileID = ID Then item.FileID = ID
		Next
		For Each item As ChecklistItem In Checklist
			If Not item.FileID = ID Then item.FileID = ID
		Next
		For Each item As Document In Documents
			If Not item.FileID = ID Then item.FileID = ID
		Next
		For Each item As ExtraData In Me.ExtraData
			If Not item.FileID = ID Then item.FileID = ID
		Next
	End Sub

    ''' <summary>
    ''' Public entry point to the same resolution that the KeyVisualValue getter uses.
    ''' </summary>
    Public Function FetchKeyVisualValue() As String
        Return GetKeyVisualValue()
    End Function
    Private Function GetKeyVisualValue() As String
        ' A value that is already set is returned as it is; resolution runs only while the cache
        ' is empty.
        If m_KeyVisualValue = Nothing OrElse m_KeyVisualValue = String.Empty Then
            Try
                Dim objParent As Object = FindParent(FBEnumerations.ObjectType.Project)
                ' When the nearest ancestor is a Business.Standard, the project is looked up by
                ' ProjectID instead.
                If TypeOf objParent Is Business.Standard Then
                    Dim objBusiness As Business.Standard = CType(objParent, Business.Standard)
                    objParent = objBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID)
                End If

                If objParent IsNot Nothing AndAlso TypeOf objParent Is Project Then
                    Dim parProject As Project = CType(objParent, Project)
                    If Not objParent.Fields.Filled Then parProject.Fields.Fill()
                    Dim objField As Field = parProject.Fields.KeyVisualField
                    ' For a ProjectLink key field, the first file linked by this file's value
                    ' supplies its masked display value, and that result is cached; other field
                    ' types return the raw slot and leave the cache empty, so it is derived again
                    ' on each call.
                    If objField.Type = FBEnumerations.FieldType.ProjectLink Then
                        Dim linkedFiles As FileCollection = objField.GetProjectLinkFiles(Me.Field(parProject.KeyVisualField))
                        ' An empty linked collection throws here, which the catch below turns into
                        ' a return of the still-empty cache.
                        Dim linkedFile As File = linkedFiles.Items(0)
                        m_KeyVisualValue = linkedFile.GetKeyVisualMaskValue
                        Return m_KeyVisualValue
                    Else
                        Return m_Field(parProject.Fields.KeyVisualField.Number)
                    End If

                End If
            Catch ex As Exception
                'We dont want to error out
            End Try
        End If
        Return m_KeyVisualValue
    End Function
    ''' <summary>
    ''' Builds a display string from the key visual field's KeyVisualMask by replacing each
    ''' $$F&lt;number&gt;$$ token with that field's masked value. For example, with $$F2$$-$$F3$$,
    ''' field 2 = A and field 3 = 7, the result is the two masked values joined by a dash.
    ''' </summary>
    Public Function GetKeyVisualMaskValue() As String
        Try
            Dim objParent As Object = FindParent(FBEnumerations.ObjectType.Project)
            If TypeOf objParent Is Business.Standard Then
                Dim objBusiness As Business.Standard = CType(objParent, Business.Standard)
                objParent = objBusiness.GetObjectItem(FBEnumerations.ObjectType.Project, ProjectID)
            End If

            If Not objParent Is Nothing Then
                Dim parProject As Project = CType(objParent, Project)
                If Not parProject.Fields.Filled Then parProject.Fields.Fill()
                ' An empty mask, or no project being found, skips substitution and falls through
                ' to KeyVisualValue at the end.
                Dim strKeyValue As String = parProject.Fields.KeyVisualField.KeyVisualMask
                Dim strVisualValue As String
                If Not strKeyValue = String.Empty Then
                    For Each objField As Field In CType(objParent, Project).Fields
                        ' Tokens are matched case-insensitively, both in this test and in Replace
                        ' with CompareMethod.Text, which replaces every occurrence.
                        If strKeyValue.ToUpper.Contains("$$F" & objField.Number.ToString & "$$") Then
                            If objField.Type = FBEnumerations.FieldType.ProjectLink Then
                                strVisualValue = m_Field(objField.Number)
                                ' For ProjectLink fields, the linked project's rows are searched
                                ' for a KeyValue equal to this file's value, trimmed and
                                ' case-insensitive; when there is no match, the raw value is
                                ' masked instead.
                                For Each dr As DataRow In objField.GetProjectLinkFiles.Dataset.Tables(0).Rows
                                    If dr.Item("KeyValue").ToString.ToUpper.Trim = m_Field(objField.Number).ToString.ToUpper.Trim Then
                                        strVisualValue = dr.Item("KeyVisualValue")
                                        Exit For
                                    End If
                                Next
                                strKeyValue = Replace(strKeyValue, "$$F" & objField.Number.ToString & "$$", objField.MaskField(strVisualValue, objField.Mask), 1, -1, CompareMethod.Text)
                            Else
                                strKeyValue = Replace(strKeyValue, "$$F" & objField.Number.ToString & "$$", objField.MaskField(m_Field(objField.Number), objField.Mask), 1, -1, CompareMethod.Text)
                            End If
                        End If
                    Next
                    Return strKeyValue
                End If

            End If
        Catch ex As Exception
            'We dont want to error out
        End Try
        ' Reached on failure or when there is no mask; it goes through the KeyVisualValue getter,
        ' so it returns the cache or the raw key visual field.
        Return Me.KeyVisualValue
    End Function
	''' <summary>
	''' Sets only the cache, without marking the record edited and without touching m_Field, unlike
	''' the KeyVisualValue setter.
	''' </summary>
	Public Sub SetKeyVisualValueOnly(ByVal value As String)
		m_KeyVisualValue = value
	End Sub

#End Region

#Region " Event Handlers "
	''' <summary>
	''' Stamps this file's current m_ObjectID onto each new child of a recognised type. Items added
	''' to SubDividers or other types match no branch and are left unchanged, and LineItems has no
	''' subscription at all.
	''' </summary>
	Private Sub Items_ItemAdded(ByVal NewObject As Base, ByRef Cancel As Boolean)
		If TypeOf NewObject Is CAR Then
			CType(NewObject, CAR).FileID = Me.m_ObjectID
		ElseIf TypeOf NewObject Is ChecklistItem Then
			CType(NewObject, ChecklistItem).FileID = Me.m_ObjectID
		ElseIf TypeOf NewObject Is Checkout Then
			CType(NewObject, Checkout).FileID = Me.m_ObjectID
		ElseIf TypeOf NewObject Is Document Then
			CType(NewObject, Document).FileID = Me.m_ObjectID
		ElseIf TypeOf NewObject Is ExtraData Then
			CType(NewObject, ExtraData).FileID = Me.m_ObjectID
        ElseIf TypeOf NewObject Is FileComment Then
            CType(NewObject, FileComment).FileID = Me.m_ObjectID
        ElseIf TypeOf NewObject Is FileLabel Then
            CType(NewObject, FileLabel).FileID = Me.m_ObjectID
        ElseIf TypeOf NewObject Is Request Then
            CType(NewObject, Request).FileID = Me.m_ObjectID
        ElseIf TypeOf NewObject Is ExternalDocument Then
            CType(NewObject, ExternalDocument).FileID = Me.m_ObjectID
		End If
	End Sub
#End Region

#Region "IDisposable Support"
	''' <summary>
	''' Makes the cleanup in Dispose(Boolean) run at most once.
	''' </summary>
	Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
		' Managed cleanup happens only when disposing is True; the finalizer path, with False,
		' only marks the object as disposed.
		If Not Me.disposedValue Then
			If disposing Then
				' Handlers are detached before the collections are disposed, so a disposed
				' collection keeps no reference back to this File.
				RemoveHandler CARs.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler Checklist.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler Checkouts.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler Documents.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler Me.ExtraData.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler FileLabels.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler Requests.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler Documents.BatchCommand, AddressOf BatchCommand
                RemoveHandler SubDividers.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler Comments.ItemAdded, AddressOf Items_ItemAdded
                RemoveHandler ExternalDocuments.ItemAdded, AddressOf Items_ItemAdded
                ' All eleven collections are disposed, then eight of their fields are set to
                ' Nothing before the base class is disposed.
                m_ExtraData.Dispose()
                m_Requests.Dispose()
                m_LineItems.Dispose()
                m_Documents.Dispose()
                m_Checkouts.Dispose()
                m_Checklist.Dispose()
                m_CARs.Dispose()
                m_FileLabels.Dispose()
                m_SubDividers.Dispose()
                m_FileComments.Dispose()
                m_ExternalDocuments.Dispose()

                m_CARs = Nothing
                m_Checklist = Nothing
                m_Checkouts = Nothing
                m_Documents = Nothing
                m_ExtraData = Nothing
                m_Requests = Nothing
                m_LineItems = Nothing
                m_FileLabels = Nothing

                MyBase.Dispose()
			End If

		End If
        Me.disposedValue = True
	End Sub

    ''' <summary>
    ''' Finalization is suppressed after explicit disposal because the finalizer would only repeat
    ''' the disposed flag.
    ''' </summary>
    Public Overloads Overrides Sub Dispose()
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The finalizer passes False, so it never touches the child collections, which may already
    ''' have been finalized.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Dispose(False)
        MyBase.Finalize()
    End Sub
#End Region

End Class
