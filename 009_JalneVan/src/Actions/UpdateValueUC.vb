' A user control that edits a routing rule's update action: it widens its object dropdown to fit
' the longest entry, shows or hides a string selector depending on the chosen field, and validates
' the inputs. When the dropdown opens, its handler measures each item with
' MeasureDisplayStringWidth and only ever grows DropDownWidth. The selection handler sets
' stringCBO to index 1 before hiding it for number, auto-counter and date fields. DataValidate
' checks stringCBO only while it is visible.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace Actions
Public Class UpdateValueUC
    Implements IDataValidatingUserConrol


    Dim m_Context As RoutingRuleContext
    Property Context As RoutingRuleContext
        Get
            Return m_Context
        End Get
        Set(value As RoutingRuleContext)
            m_Context = value
        End Set
    End Property


    Private Sub cboUpdateObject_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUpdateObject.DropDown

        'auto size dropdown listing off content
        Dim g As Graphics = Me.CreateGraphics
        ' Starting at zero means an empty or blank list leaves DropDownWidth unchanged.
        Dim fltWidth As Single = 0
        For Each item In cboUpdateObject.Items
            ' Items whose text is empty are skipped rather than measured.
            If Not item.ToString.Length = 0 Then
                Dim fltTemp As Integer = MeasureDisplayStringWidth(g, item.ToString, cboUpdateObject.Font)
                If fltTemp > fltWidth Then
                    fltWidth = fltTemp
                End If
                Debug.Print(String.Format("{0} : {1}  => {2}", item.ToString, fltTemp, fltWidth))
            End If
        Next
        g.Dispose()
        ' The width only grows: a widest item of 180 against a DropDownWidth of 121 sets 180,
        ' while a narrower widest item keeps the current width.
        If fltWidth > cboUpdateObject.DropDownWidth Then cboUpdateObject.DropDownWidth = CInt(fltWidth)

    End Sub

    Private Function MeasureDisplayStringWidth(ByVal graphics As _
     System.Drawing.Graphics, ByVal text As String, _
     ByVal font As System.Drawing.Font) As Int32
        Dim stringFormat As StringFormat = New _
            System.Drawing.StringFormat()
        ' Text is measured inside a fixed 1000-by-1000 layout box placed at the origin.
        Dim rectF As RectangleF = New RectangleF(0, 0, 1000, 1000)
        Dim ranges As _
            CharacterRange() = New _
             CharacterRange() {New _
             CharacterRange(0, text.Length)}

        Dim regions As Region() = New Region(1) {}

        ' A single range covering the whole text gives one region, whose bounds yield the drawn
        ' width.
        stringFormat.SetMeasurableCharacterRanges(ranges)

        regions = _
            graphics.MeasureCharacterRanges(text, font, _
             rectF, stringFormat)
        rectF = _
            regions(0).GetBounds(graphics)
        stringFormat.Dispose()
        For Each r As Region In regions
            r.Dispose()
        Next

        ' One pixel is added to the right edge before rounding, so a right edge of 87.4 gives
        ' CInt(88.4), which is 88.
        Return CInt(rectF.Right + 1.0F)
    End Function


    Private Sub cboUpdateObject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboUpdateObject.SelectedIndexChanged
        If TypeOf (cboUpdateObject.SelectedItem) Is Field Then
            Dim objField As Field = CType(cboUpdateObject.SelectedItem, Field)
            If objField.Type = FBEnumerations.FieldType.Number _
                Or objField.Type = FBEnumerations.FieldType.AutoCounter _
                Or objField.Type = FBEnumerations.FieldType.DateField Then
                ' An index is selected before hiding, so the hidden selector still holds a value.
                stringCBO.SelectedIndex = 1
                stringCBO.Hide()
            Else
                stringCBO.Show()
            End If
        Else
            stringCBO.Show()
        End If
    End Sub

    Public Function DataValidate(ByRef ErrorMessage As String) As Boolean Implements IDataValidatingUserConrol.DataValidate
        ' The checks run in order and return the first failing message: term, then object, then
        ' string selector.
        If TermUC1.Term Is Nothing Then
            ErrorMessage = My.Resources.Routing_Rules_String2
            Return False
        ElseIf cboUpdateObject.SelectedIndex = -1 Then
            ErrorMessage = My.Resources.Routing_Rules_String53
            Return False
        ElseIf (stringCBO.Visible And stringCBO.SelectedIndex = -1) Then
            ErrorMessage = My.Resources.Routing_Rules_String54
            Return False
        Else
            Return True

        End If
    End Function
End Class
End Namespace
