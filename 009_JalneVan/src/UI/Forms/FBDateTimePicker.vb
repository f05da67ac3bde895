Namespace UI.Forms

    ''' <summary>
    ''' Date picker bound to one Date (or date text) property of FBObject.
    ''' </summary>
    Public Class FBDateTimePicker
        Inherits System.Windows.Forms.DateTimePicker
        Implements EditControlInterface

        ''' <summary>
        ''' Set before FBBind or FBUpdate; both do nothing useful while it or FBProperty is Nothing.
        ''' </summary>
        <ComponentModel.Description("JalneVan Base Object set at Runtime.")>
        Public Property FBObject As Object Implements EditControlInterface.FBObject

        ''' <summary>
        ''' A property name, trimmed and matched without case. The StringConverter lets the designer
        ''' edit it as plain text.
        ''' </summary>
        <ComponentModel.Description("JalneVan Property or Collection to Bind and Update.")>
        <ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.StringConverter))>
        Public Property FBProperty As Object Implements EditControlInterface.FBProperty

        ''' <summary>
        ''' Nothing when the picker shows its check box and it is cleared (no date chosen).
        ''' </summary>
        Public Shadows Property Value As Date?
            Get
                ' Shadows: code that holds this control as a plain DateTimePicker gets the base
                ' Value, which never returns Nothing.
                If Me.ShowCheckBox AndAlso Not Me.Checked Then Return Nothing
                Return MyBase.Value
            End Get
            Set(value As Date?)
                ' A date also ticks the check box. With Nothing and no check box, the shown date
                ' stays as it was.
                If value.HasValue Then
                    MyBase.Value = value.Value
                    Me.Checked = True
                ElseIf Me.ShowCheckBox Then
                    Me.Checked = False
                End If
            End Set
        End Property

        ''' <summary>
        ''' Looks up a public instance property by name, ignoring case. Returns Nothing when
        ''' FBObject or FBProperty is unset, or when no such property exists.
        ''' </summary>
        Private Function BoundProperty() As Reflection.PropertyInfo
            If FBObject Is Nothing OrElse FBProperty Is Nothing Then Return Nothing
            Return FBObject.GetType.GetProperty(FBProperty.ToString.Trim, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
        End Function

        ''' <summary>
        ''' The picker is left as it was when the property is Nothing or not a date. IsDate also
        ''' accepts date text, so a String property such as "12/31/2020" binds.
        ''' </summary>
        Public Sub FBBind() Implements EditControlInterface.FBBind
            Dim Prop As Reflection.PropertyInfo = BoundProperty()
            If Prop Is Nothing Then Exit Sub
            Dim Value As Object = Prop.GetValue(FBObject, Nothing)
            If Value IsNot Nothing AndAlso IsDate(Value) Then
                Dim D As Date = CDate(Value)
                ' A date outside MinDate..MaxDate is skipped because setting it would throw.
                ' MyBase.Value is used so the check box state is not touched.
                If D >= Me.MinDate AndAlso D <= Me.MaxDate Then MyBase.Value = D
            End If
        End Sub

        ''' <summary>
        ''' Returns Cancel when the property is missing or read-only. String properties get the
        ''' date's ToString text in the current culture; other types get the Date itself, and
        ''' SetValue throws if the property cannot take a Date.
        ''' </summary>
        Public Function FBUpdate() As System.Windows.Forms.DialogResult Implements EditControlInterface.FBUpdate
            Dim Prop As Reflection.PropertyInfo = BoundProperty()
            If Prop Is Nothing OrElse Not Prop.CanWrite Then Return DialogResult.Cancel
            If Prop.PropertyType Is GetType(String) Then
                Prop.SetValue(FBObject, MyBase.Value.ToString, Nothing)
            Else
                Prop.SetValue(FBObject, MyBase.Value, Nothing)
            End If
            Return DialogResult.OK
        End Function

    End Class

    ''' <summary>
    ''' List view that also reports scrolling (Scroll), so editors laid over its cells can close.
    ''' </summary>
    Public Class FBListView
        Inherits System.Windows.Forms.ListView

        ''' <summary>
        ''' Raised after a horizontal, vertical or mouse-wheel scroll message.
        ''' </summary>
        Public Event Scroll(ByVal sender As Object, ByVal e As System.EventArgs)

        ''' <summary>
        ''' These are the standard Win32 message numbers for horizontal scroll, vertical scroll and
        ''' mouse wheel.
        ''' </summary>
        Private Const WM_HSCROLL As Integer = &H114
        Private Const WM_VSCROLL As Integer = &H115
        Private Const WM_MOUSEWHEEL As Integer = &H20A

        Protected Overrides Sub WndProc(ByRef m As Message)
            ' The base handler runs first, so the list has already moved when Scroll handlers run.
            MyBase.WndProc(m)
            If m.Msg = WM_HSCROLL OrElse m.Msg = WM_VSCROLL OrElse m.Msg = WM_MOUSEWHEEL Then RaiseEvent Scroll(Me, System.EventArgs.Empty)
        End Sub

    End Class

    ''' <summary>
    ''' Row chosen from a ctlCustomMenu (the menu control's name).
    ''' </summary>
    Public Class CustomMenuEventArgs
        Inherits System.EventArgs

        ''' <summary>
        ''' Defaults to an empty string, so a reader sees Nothing only if it is set to Nothing.
        ''' </summary>
        Public Property MenuArguments As String = String.Empty

        Public Sub SetMenuArguments(ByVal Arguments As String)
            MenuArguments = Arguments
        End Sub

    End Class

End Namespace

''' <summary>
''' Sorts list view rows by the text of one column (ListView.ListViewItemSorter).
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    ''' <summary>
    ''' A zero-based SubItems index; column 0 is the item's own text.
    ''' </summary>
    Private m_Column As Integer

    Public Sub New(ByVal Column As Integer)
        m_Column = Column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Compares as text in the current culture, ignoring case, so numbers sort as strings: "10"
        ' comes before "9".
        Return String.Compare(ColumnText(x), ColumnText(y), StringComparison.CurrentCultureIgnoreCase)
    End Function

    Private Function ColumnText(ByVal Item As Object) As String
        ' Throws InvalidCastException if the list holds anything other than ListViewItem objects.
        Dim LI As ListViewItem = CType(Item, ListViewItem)
        ' A row with too few subitems counts as empty text, so it sorts before rows that have text
        ' in that column.
        If m_Column < LI.SubItems.Count Then Return LI.SubItems(m_Column).Text
        Return String.Empty
    End Function

End Class
