Namespace BusinessObjects.ProjectLinkComboBox

    ''' <summary>
    ''' One choice of a project-link list: the key stored in the field and the text shown.
    ''' </summary>
    Public Class DropDownItem
        Public Property KeyValue As String = String.Empty
        Public Property KeyVisualValue As String = String.Empty

        Public Overrides Function ToString() As String
            Return KeyVisualValue
        End Function
    End Class

    ''' <summary>
    ''' Filter text typed in a CustomComboBox; the FilterList handler fills the list for it.
    ''' </summary>
    Public Class ItemEventArgs
        Inherits System.EventArgs
        Public Property SearchText As String

        Public Sub New(ByVal SearchText As String)
            Me.SearchText = SearchText
        End Sub
    End Class

    ''' <summary>
    ''' Combo box for project-link fields. The choices live in CustomDropDownItems, which the owner
    ''' fills (again on each FilterList, raised as text is typed); the box itself holds the item
    ''' chosen (SelectedIndexInList).
    ''' </summary>
    Public Class CustomComboBox
        Inherits ComboBox

        Public Event FilterList(ByVal sender As Object, ByVal e As ItemEventArgs)

        Public ReadOnly Property CustomDropDownItems As New List(Of DropDownItem)
        Public Property ClearFilterBoxOnOpen As Boolean = True
        Public Property OpenDropdownOnFocus As Boolean = False
        Public Property EnableEnterKey As Boolean = True
        Public Property FilterValue As String = String.Empty
        Public Property FilterFiles As Object = Nothing
        Public Property Tag1 As Object = Nothing
        Public Property Tag2 As Object = Nothing
        Private m_Filling As Boolean = False

        ''' <summary>
        ''' Set by the designer; the list size itself comes from DropSize.
        ''' </summary>
        Public Property AllowResizeDropDown As Boolean

        Public Property ControlSize As Size
            Get
                Return Me.Size
            End Get
            Set(value As Size)
                Me.Size = value
            End Set
        End Property

        ''' <summary>
        ''' Size of the drop-down list.
        ''' </summary>
        Public Property DropSize As Size
            Get
                Return New Size(Me.DropDownWidth, Me.DropDownHeight)
            End Get
            Set(value As Size)
                If value.Width > 0 Then Me.DropDownWidth = value.Width
                If value.Height > 0 Then Me.DropDownHeight = value.Height
            End Set
        End Property



        ''' <summary>
        ''' Index in CustomDropDownItems of the chosen item; setting it makes that item the one
        ''' the box holds.
        ''' </summary>
        Public Property SelectedIndexInList As Integer
            Get
                Return CustomDropDownItems.IndexOf(TryCast(SelectedItem, DropDownItem))
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= CustomDropDownItems.Count Then
                    SelectedItem = Nothing
                    Return
                End If
                Dim Item As DropDownItem = CustomDropDownItems(value)
                If Not Items.Contains(Item) Then Items.Add(Item)
                SelectedItem = Item
            End Set
        End Property

        Public Sub RaiseSelectedValueChangedEvent(ByVal OldItem As DropDownItem, ByVal NewItem As DropDownItem)
            OnSelectedValueChanged(System.EventArgs.Empty)
        End Sub

        Private Sub ShowList()
            m_Filling = True
            Dim Current As Object = SelectedItem
            Dim Text As String = Me.Text
            Items.Clear()
            Items.AddRange(CustomDropDownItems.ToArray())
            If Current IsNot Nothing AndAlso Items.Contains(Current) Then SelectedItem = Current Else Me.Text = Text
            m_Filling = False
        End Sub

        Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
            If ClearFilterBoxOnOpen Then
                FilterValue = String.Empty
                RaiseEvent FilterList(Me, New ItemEventArgs(String.Empty))
            End If
            ShowList()
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnTextUpdate(ByVal e As System.EventArgs)
            MyBase.OnTextUpdate(e)
            If m_Filling Then Return
            FilterValue = Me.Text
            RaiseEvent FilterList(Me, New ItemEventArgs(Me.Text))
            ShowList()
            Me.SelectionStart = Me.Text.Length
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
            MyBase.OnGotFocus(e)
            If OpenDropdownOnFocus Then Me.DroppedDown = True
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter AndAlso Not EnableEnterKey Then
                e.Handled = True
                e.SuppressKeyPress = True
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub

    End Class

End Namespace
