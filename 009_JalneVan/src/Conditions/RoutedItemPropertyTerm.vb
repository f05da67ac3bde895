Imports DiagramDesigner
Namespace Conditions
Public Class RoutedItemPropertyTerm
    Inherits Term

    ''' <summary>
    ''' Accepts any user control without reading it, so nothing chosen on the screen is stored here
    ''' and the call returns True.
    ''' </summary>
    Public Overrides Function ConfigSave(UC As System.Windows.Forms.UserControl) As Boolean
        Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl
        Dim pUC As RoutedItemPropertyTermUC
        Dim properties As ListViewItem

        ' A new control is built on each call, so no list state carries over between screens.
        pUC = New RoutedItemPropertyTermUC
        ValidateContext(ShortDescription)

        ' With MultiSelect off, at most one property can be selected at a time.
        pUC.ListView1.MultiSelect = False

        properties = New ListViewItem()

        ' Name is the key and Text is what shows; the list sorts ascending by text. Image index 0
        ' is the first image in ImageList1.
        properties = SetItemInfo("Due Date", "DUEDATE", 0, Nothing)
        pUC.ListView1.Items.Add(properties)

        ' The list gets these two fixed choices; with ascending text order, Due Date shows before
        ' Previous User.
        properties = SetItemInfo("Previous User", "PREVIOUSUSER", 0, Nothing)
        pUC.ListView1.Items.Add(properties)

        Return pUC
    End Function

    ''' <summary>
    ''' A group of Nothing leaves the item ungrouped.
    ''' </summary>
    Private Function SetItemInfo(ByVal text As String, ByVal name As String, ByVal imageindex As Integer, ByVal group As ListViewGroup) As ListViewItem
        ' Text, key name and image index are copied from the arguments unchecked.
        Dim rtnValue As ListViewItem = New ListViewItem

        rtnValue.Text = text
        rtnValue.Name = name
        rtnValue.ImageIndex = imageindex

        If Not group Is Nothing Then
            rtnValue.Group = group
        End If

        Return rtnValue

    End Function

    Public Overrides Function Evaluate(ByVal Argument As Object) As Object
        ValidateContext(ShortDescription)

    End Function

    ''' <summary>
    ''' Always reports Unknown, whatever the term's state.
    ''' </summary>
    Public Overrides Function EvaluatedType() As FBEnumerations.RoutingRuleTermEvaluationType
        Return FBEnumerations.RoutingRuleTermEvaluationType.Unknown
    End Function

    Public Overrides ReadOnly Property Image16x16() As Bitmap
        Get
            ' Reuses the ARR_AlwaysTrue resource as this term's 16x16 icon.
            Return My.Resources.ARR_AlwaysTrue
        End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
        Get
            Return "Returns a property value from a Routed Item on the current Route Path."
        End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
        Get
            Return "Routed Item Property Term"
        End Get
    End Property

    Public Overrides Function Validate(ByRef message As String) As Boolean


        ' Checks nothing and leaves message unchanged, so validation always passes.
        Return True
    End Function
End Class
End Namespace
