' A base user control that edits one business object by handing it to descendant edit controls and
' later writing their changes back. Assigning FBObject runs GetProperties, which calls InitData,
' then FillLookupControls, then a recursive BindControls walk that gives the object to each
' EditControlInterface descendant with a property name and calls FBBind. FBObjectUpdate makes the
' same walk through UpdateControls and calls FBUpdate. ShowDialog hosts the control in a frmMain
' window, writes a view entry to the activity audit and detaches the control when the window
' closes. KeyValuePair holds a display key and a value.
Imports JalneVan.Data
Imports JalneVan.Business
Imports JalneVan.UI.Viewers

Namespace UI.Forms
Public Class BaseControl
    Implements UserControlInterface
    ''' <summary>
    ''' The object being edited; assign it through FBObject rather than this field so that binding
    ''' runs.
    ''' </summary>
    Protected m_FBObject As Object
    Protected m_CaptionTitle As String = String.Empty
    Protected FBData As BaseData

    Protected FBBus As BaseBusiness
    Protected m_FBBusiness As BaseBusiness

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    Public Property FBObject() As Object _
    Implements UserControlInterface.FBObject
        Get
            Return m_FBObject
        End Get
        Set(ByVal value As Object)
            m_FBObject = value
            ' GetProperties runs before m_FBBusiness is refreshed below, so InitData and
            ' FillLookupControls overrides still see the business object from the previous
            ' assignment or from the FBBusiness property.
            GetProperties()
            ' Any failure here, such as a value that is not a Base, is swallowed and leaves
            ' m_FBBusiness unchanged.
            Try
                m_FBBusiness = CType(CType(value, Base).FindParent _
                                    (FBEnumerations.ObjectType.Business), BaseBusiness)
            Catch ex As Exception
            End Try

        End Set
    End Property

    Public Property FBBusiness() As JalneVan.Business.BaseBusiness
        Get
            Return m_FBBusiness
        End Get
        Set(ByVal Value As BaseBusiness)
            m_FBBusiness = Value
        End Set
    End Property
    Public Property FBCaptionTitle() As String _
    Implements UserControlInterface.FBCaptionTitle
        Get
            Return m_CaptionTitle
        End Get
        Set(ByVal Value As String)
            m_CaptionTitle = Value
        End Set

    End Property

    ''' <summary>
    ''' Assigning Parent moves the control into the given container, which is how a host form takes
    ''' it in.
    ''' </summary>
    Public WriteOnly Property FormParent() As Control _
    Implements UserControlInterface.FormParent
        Set(ByVal Value As Control)
            Me.Parent = Value
        End Set
    End Property

    Public Overloads Function ShowDialog() As System.Windows.Forms.DialogResult Implements UserControlInterface.ShowDialog
        Return ShowDialog(String.Empty)
    End Function

    Public Overloads Function ShowDialog(ByVal FormCaption As String) As System.Windows.Forms.DialogResult Implements UserControlInterface.ShowDialog
        Dim fb As frmMain

        ' Only a non-empty caption replaces the title, so the parameterless ShowDialog keeps
        ' whatever FBCaptionTitle already held.
        If FormCaption <> String.Empty Then
            FBCaptionTitle = FormCaption
        End If
        fb = New frmMain(CType(Me, UserControlInterface))
        fb.FBBusiness = FBBusiness
        fb.StartPosition = FormStartPosition.CenterScreen

        ' Audit logging is best effort: any failure, for example when no business object or
        ' logged-in user is set, is ignored and the dialog still opens.
        Try
            Dim logid As Long = FBFunctions.GetObjectID(m_FBObject)
            Dim ObjType As FBEnumerations.ObjectType = FBFunctions.GetObjectTypeNumber(m_FBObject)
            Me.m_FBBusiness.LogActivityAudit _
                        (logid, ObjType, _
                        m_FBBusiness.LoggedInUser.UserID, DateTime.Now, _
                        FBEnumerations.ChangeLogType.View)
        Catch
        End Try

        Dim result As System.Windows.Forms.DialogResult = fb.ShowDialog
        ' Detaching the control before Dispose keeps the form's disposal from disposing this
        ' control with its other children, so the control can be shown again.
        If fb.Contains(Me) Then Me.Parent = Nothing
        fb.Dispose()
        Return result
    End Function

    ''' <summary>
    ''' Focuses the control, selects all text in a TextBox, brings the tab page holding the control
    ''' to the front and shows ErrorString beside it through ErrorProvider1. Only the direct parent
    ''' is checked, so a control inside a panel on a tab page does not switch tabs.
    ''' </summary>
    Protected Overridable Sub HandleError(ByRef InControl As Control, ByVal ErrorString As String)
        InControl.Focus()
        If TypeOf InControl Is TextBox Then
            CType(InControl, TextBox).SelectAll()
        Else
            InControl.Select()
        End If
        If TypeOf (InControl.Parent) Is TabPage Then
            ' Relies on a TabPage always sitting directly inside a TabControl.
            Dim ThisTabControl As TabControl = CType(InControl.Parent.Parent, TabControl)
            Dim ThisTabPage As TabPage = CType(InControl.Parent, TabPage)
            ThisTabControl.SelectTab(ThisTabPage)
        End If

        ErrorProvider1.SetError(InControl, ErrorString)
    End Sub
    Protected Overridable Sub InitData()
    End Sub
    ''' <summary>
    ''' The ctl parameter doubles as the loop variable. When MyControls is empty, the loop does not
    ''' run and ctl is still the control passed in, so the block after the loop binds that control
    ''' itself. Example: GetProperties passes a top-level TextBox that has no children, so it is
    ''' bound there.
    ''' </summary>
    Protected Sub BindControls(ByVal ctl As Control, ByVal MyControls As Control.ControlCollection)
        For Each ctl In MyControls
            If TypeOf ctl Is EditControlInterface Then
                Dim ThisControl As EditControlInterface = _
                 CType(ctl, EditControlInterface)
                ' A blank FBProperty still counts here, whereas UpdateControls skips blank names.
                If Not ThisControl.FBProperty Is Nothing Then
                    ThisControl.FBObject = m_FBObject
                    ' A bind failure inside the loop affects only that control. The leaf branch
                    ' below has no Try, so its failure reaches the message box in GetProperties.
                    Try
                        ThisControl.FBBind()
                    Catch e As Exception
                    End Try
                End If
                ThisControl = Nothing
            ElseIf ctl.HasChildren Then
                BindControls(ctl, ctl.Controls)
            End If

        Next
        If MyControls.Count = 0 Then
            If TypeOf ctl Is EditControlInterface Then
                Dim ThisControl As EditControlInterface = CType(ctl, EditControlInterface)
                If Not ThisControl.FBProperty Is Nothing Then
                    ThisControl.FBObject = m_FBObject
                    ThisControl.FBBind()
                End If
                ThisControl = Nothing
            ElseIf ctl.HasChildren Then
                BindControls(ctl, ctl.Controls)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors BindControls but calls FBUpdate and has no error handling, so the first failing
    ''' control stops the walk and the exception goes to the caller of FBObjectUpdate.
    ''' </summary>
    Protected Sub UpdateControls(ByVal ctl As Control, ByVal MyControls As Control.ControlCollection)

        For Each thisControl As System.Windows.Forms.Control In MyControls
            If TypeOf thisControl Is EditControlInterface Then
                Dim FBControl As EditControlInterface = _
                CType(thisControl, EditControlInterface)
                ' Controls with no FBProperty, or a blank one, are skipped.
                If FBControl.FBProperty IsNot Nothing AndAlso Not String.IsNullOrEmpty(FBControl.FBProperty.Trim) Then
                    FBControl.FBObject = m_FBObject
                    FBControl.FBUpdate()
                End If
                FBControl = Nothing
            ElseIf thisControl.HasChildren Then
                UpdateControls(thisControl, thisControl.Controls)
            End If
        Next

        ' Handles a leaf edit control passed in directly, such as a top-level TextBox with no
        ' children.
        If MyControls.Count = 0 Then
            If TypeOf ctl Is EditControlInterface Then
                Dim ThisControl As EditControlInterface = CType(ctl, EditControlInterface)
                If ThisControl.FBProperty IsNot Nothing AndAlso Not String.IsNullOrEmpty(ThisControl.FBProperty.Trim) Then
                    ThisControl.FBObject = m_FBObject
                    ThisControl.FBUpdate()
                End If
                ThisControl = Nothing
            ElseIf ctl.HasChildren Then
                UpdateControls(ctl, ctl.Controls)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the editor's look-up lists before the controls are bound (GetProperties).
    ''' </summary>
    Public Overridable Sub FillLookupControls()
    End Sub

    ''' <summary>
    ''' The order matters: InitData and FillLookupControls run before binding, so lists and data are
    ''' in place when each control's FBBind reads them.
    ''' </summary>
    Protected Overridable Sub GetProperties() _
        Implements UserControlInterface.GetProperties
        InitData()
        FillLookupControls()
        Try
            ' Each top-level control is not itself checked inside the loop. It is bound only
            ' through the empty-collection branch of BindControls, which applies when it has no
            ' children.
            For Each ctl As Control In Controls
                BindControls(ctl, ctl.Controls)
            Next
        Catch ex As Exception
            ' An error shows a message and ends binding for any controls not yet reached.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The function never assigns a result, so callers always receive DialogResult.None.
    ''' </summary>
    Public Overridable Function FBObjectUpdate() As System.Windows.Forms.DialogResult _
    Implements UserControlInterface.FBObjectUpdate
        For Each ctl As Control In Controls
            UpdateControls(ctl, ctl.Controls)
        Next

    End Function
    Friend Sub BindControl(ByRef ComboControl As ComboBox, _
                        ByRef List As ArrayList)
        With ComboControl
            ' The combo box reads its display text and stored value from the list items, using the
            ' member names held in resources.
            .DataSource = List
            .DisplayMember = My.Resources._Base_String1
            .ValueMember = My.Resources._Base_String2
        End With
    End Sub

End Class
''' <summary>
''' Holds a key and a boxed value. Only the Int32 constructor rewrites the key, and it does so
''' before storing it.
''' </summary>
Friend Class KeyValuePair
    Private _Key As String
    Private _Value As Object

    Public Sub New(ByVal Key As String, ByVal Value As Int64)
        _Key = Key
        Me.Value = Value
    End Sub
    Public Sub New(ByVal Key As String, ByVal Value As Int32)
        ' Underscores become spaces here, for example "Not_Started" becomes "Not Started". Keys
        ' passed with Int64 or String values are kept exactly as given.
        Key = Replace(Key, "_", " ")
        _Key = Key
        Me.Value = Value
    End Sub
    Public Sub New(ByVal Key As String, ByVal Value As String)
        _Key = Key
        Me.Value = Value
    End Sub

    Public Property Key() As String
        Get
            Return _Key
        End Get
        Set(ByVal Value As String)
            _Key = Value
        End Set
    End Property
    Public Property Value() As Object
        Get
            Return _Value

        End Get
        Set(ByVal Value As Object)
            _Value = Value
        End Set
    End Property

End Class

End Namespace
