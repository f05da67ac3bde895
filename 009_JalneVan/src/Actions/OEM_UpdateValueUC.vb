' Provides the configuration control for an update-value routing action. It holds the
' RoutingRuleContext it is given and widens the update-object drop-down to fit its longest entry.
' It hides the second combo box for numeric, counter and date fields, and checks the entries
' before they are saved. The drop-down handler relies on MeasureDisplayStringWidth for pixel
' widths. DataValidate depends on the selection handler having set stringCBO's visibility, because
' a hidden stringCBO is not checked.
Imports JalneVan.BusinessLayer

Namespace Actions
Public Class OEM_UpdateValueUC
    Implements IDataValidatingUserConrol

    Private m_Context As RoutingRuleContext

    'properties
    Public Property Context() As RoutingRuleContext
        Set(ByVal value As RoutingRuleContext)
            m_Context = value
        End Set
        Get
            Return m_Context
        End Get
    End Property

    ''' <summary>
    ''' The list is only ever widened, never shrunk. For example, with DropDownWidth 121 and a
    ''' widest item measuring 180 pixels, the list becomes 180 wide; if every item is narrower than
    ''' 121, it stays 121.
    ''' </summary>
    Private Sub cboUpdateObject_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUpdateObject.DropDown
        'Start at 0 or when you sort their will be a rouge blank line
        Dim g As Graphics = CreateGraphics()
        Dim max As Single = 0
        For Each txt As Object In cboUpdateObject.Items
            ' Items whose text is empty are skipped, so they never affect the measured width.
            If txt.ToString().Length > 0 Then
                Dim width As Integer = MeasureDisplayStringWidth(g, txt.ToString(), cboUpdateObject.Font)
                If (width > max) Then
                    max = width
                End If
                Debug.Print(String.Format("{0} : {1}  => {2}", txt.ToString(), width, max))
            End If
        Next
        g.Dispose()
        If (max > cboUpdateObject.DropDownWidth) Then
            cboUpdateObject.DropDownWidth = max
        End If
    End Sub

    ' REF: http://www.codeproject.com/Tips/406667/How-to-calculate-cropped-string-width-on-GDI-plus  
    'To make sure it measures special characters correctly use: Graphics.MeasureCharacterRanges. 
    Private Function MeasureDisplayStringWidth(ByVal graphics As Graphics, ByVal text As String, ByVal font As Drawing.Font) As Integer
        ' Lays the whole text out as one character range inside a 1000 by 1000 box and returns the
        ' right edge of its bounds plus one pixel, rounded to an integer. The format and regions
        ' are disposed only after the bounds have been read.
        Dim format As StringFormat = New StringFormat()
        Dim rect As RectangleF = New RectangleF(0, 0, 1000, 1000)
        Dim ranges As CharacterRange() = {New CharacterRange(0, text.Length)}

        Dim regions As Region() = New Region(1) {}

        format.SetMeasurableCharacterRanges(ranges)

        regions = graphics.MeasureCharacterRanges(text, font, rect, format)
        rect = regions(0).GetBounds(graphics)
        format.Dispose()
        For Each r As Region In regions
            r.Dispose()
        Next
        Return CInt(rect.Right + 1.0F)
    End Function

    Private Sub cboUpdateObject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUpdateObject.SelectedIndexChanged
        If TypeOf cboUpdateObject.SelectedItem Is Field Then
            Dim selectedField As Field
            selectedField = CType(Me.cboUpdateObject.SelectedItem, Field)
            ' For Number, AutoCounter and DateField fields, stringCBO is forced to its second
            ' entry (index 1) and hidden, so the user cannot change it. Any other field, and any
            ' selected item that is not a Field, shows the box again.
            If selectedField.Type = FBEnumerations.FieldType.Number Or selectedField.Type = FBEnumerations.FieldType.AutoCounter Or selectedField.Type = FBEnumerations.FieldType.DateField Then
                Me.stringCBO.SelectedIndex = 1
                Me.stringCBO.Hide()
            Else
                Me.stringCBO.Show()
            End If
        Else
            Me.stringCBO.Show()
        End If
    End Sub

    ''' <summary>
    ''' Checks the term, then the update object, then the stringCBO selection, but only while
    ''' stringCBO is visible. The first failure puts its resource string in ErrorMessage and returns
    ''' False.
    ''' </summary>
    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        'validate
        If Me.TermUC1.Term Is Nothing Then
            ErrorMessage = My.Resources.Resources.Routing_Rules_String2
            Return False
        End If
        If Me.cboUpdateObject.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Resources.Routing_Rules_String53
            Return False
        End If
        If Me.stringCBO.Visible And Me.stringCBO.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Resources.Routing_Rules_String54
            Return False
        Else
            Return True
        End If
    End Function

End Class
End Namespace
