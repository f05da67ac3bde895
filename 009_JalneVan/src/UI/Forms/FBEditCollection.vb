Namespace UI.Forms

    ''' <summary>
    ''' Edits a child collection of FBObject (FBProperty, e.g. a route step's Users): listBox1
    ''' shows its items, btnAdd picks more from FBSource (a path such as "Business.Users" from the
    ''' object's business) and btnRemove takes the selected ones out. Changes go to the collection
    ''' at once; TempCol is the collection bound.
    ''' </summary>
    Public Class FBEditCollection
        Inherits UserControl
        Implements EditControlInterface

        ''' <summary>
        ''' Handlers get the new source ByRef, so they can replace it before it is filled.
        ''' </summary>
        Public Event FBBeforeFillSource(ByRef FBSource As BaseCollection)
        ''' <summary>
        ''' After Fill, handlers may filter or swap the source and change the selection mode the
        ''' picker uses.
        ''' </summary>
        Public Event FBAfterFillSource(ByRef FBSource As BaseCollection, ByRef SelectionMode As SelectionMode)
        ''' <summary>
        ''' A handler may replace the item, or set it to Nothing to skip it.
        ''' </summary>
        Public Event FBBeforeAddItem(ByRef item As Base)
        Public Event FBListItemAdded(ByVal Item As Base)

        ''' <summary>
        ''' Lists the bound collection's items, except those whose SyncFlag marks them for deletion.
        ''' </summary>
        Public listBox1 As New ListBox
        Public WithEvents btnAdd As New Button
        Public WithEvents btnRemove As New Button

        Public Property FBObject As Object Implements EditControlInterface.FBObject
        <ComponentModel.TypeConverterAttribute(GetType(System.ComponentModel.StringConverter))>
        Public Property FBProperty As Object Implements EditControlInterface.FBProperty
        ''' <summary>
        ''' Object the business is found from when FBObject has none.
        ''' </summary>
        Public Property FBParent As Object
        ''' <summary>
        ''' The collection to pick from, or its path from the business ("Business.Users").
        ''' </summary>
        Public Property FBSource As Object
        ''' <summary>
        ''' FBBind sets this to the property's value, and Bound reads it as a BaseCollection. Until
        ''' it is a collection, Add and Remove do nothing.
        ''' </summary>
        Public Property TempCol As Object

        Public Sub New()
            listBox1.SelectionMode = SelectionMode.MultiExtended
            listBox1.SetBounds(0, 0, 200, 150)
            listBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            btnAdd.Text = "Add"
            btnAdd.SetBounds(206, 0, 75, 25)
            btnAdd.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            btnRemove.Text = "Remove"
            btnRemove.SetBounds(206, 30, 75, 25)
            btnRemove.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            Me.Size = New Size(282, 150)
            Me.Controls.AddRange(New Control() {listBox1, btnAdd, btnRemove})
        End Sub

        Private ReadOnly Property Bound As BaseCollection
            Get
                Return TryCast(TempCol, BaseCollection)
            End Get
        End Property

        ''' <summary>
        ''' Tries FBObject first, then FBParent. Each may be the business itself or a Base whose
        ''' FindParent finds one, so FBObject wins when both lead to a business.
        ''' </summary>
        Private Function FindBusiness() As Business.BaseBusiness
            For Each Obj As Object In New Object() {FBObject, FBParent}
                If TypeOf Obj Is Business.BaseBusiness Then Return CType(Obj, Business.BaseBusiness)
                If TypeOf Obj Is Base Then
                    Dim Biz As Object = CType(Obj, Base).FindParent(FBEnumerations.ObjectType.Business)
                    If Biz IsNot Nothing Then Return CType(Biz, Business.BaseBusiness)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Rebinds from scratch: the list and TempCol are reset first, so a failed lookup leaves an
        ''' empty control rather than stale rows.
        ''' </summary>
        Public Sub FBBind() Implements EditControlInterface.FBBind
            listBox1.Items.Clear()
            TempCol = Nothing
            If FBObject Is Nothing OrElse FBProperty Is Nothing Then Exit Sub
            ' CallByName reads the property late-bound. A name the object lacks throws here rather
            ' than returning Nothing.
            TempCol = CallByName(FBObject, FBProperty.ToString.Trim, CallType.Get)
            If Bound Is Nothing Then Exit Sub
            ' Fills only when not yet Filled, so binding again does not reload a collection
            ' already in memory.
            If Not Bound.Filled Then Bound.Fill()
            For Each Item As Base In Bound
                If Item.SyncFlag <> Core.Models.Enums.ObjectSyncFlag.Delete Then listBox1.Items.Add(Item)
            Next
        End Sub

        ''' <summary>
        ''' Writes nothing, because Add and Remove already change the bound collection directly.
        ''' </summary>
        Public Function FBUpdate() As DialogResult Implements EditControlInterface.FBUpdate
            Return DialogResult.OK
        End Function

        ''' <summary>
        ''' The FBSource collection, new and filled (the Before/After handlers may filter it).
        ''' </summary>
        Private Function FillSource(ByRef Mode As SelectionMode) As BaseCollection
            ' Returns Nothing without a business, even when FBSource is itself a collection.
            Dim Biz As Business.BaseBusiness = FindBusiness()
            If Biz Is Nothing OrElse FBSource Is Nothing Then Return Nothing
            Dim Current As Object = FBSource
            ' Resolves a path from the business. "Business.Users" skips its first segment and
            ' reads Biz.Users, and "Users" does the same. "Business" alone runs no step, leaves
            ' Current as the business, and so yields Nothing below.
            If TypeOf FBSource Is String Then
                Dim Path() As String = CStr(FBSource).Split("."c)
                Current = Biz
                For i As Integer = If(Path(0).Equals("Business", StringComparison.OrdinalIgnoreCase), 1, 0) To Path.Length - 1
                    Current = CallByName(Current, Path(i), CallType.Get)
                Next
            End If
            If Not TypeOf Current Is BaseCollection Then Return Nothing
            ' A fresh instance of the same type, which needs a parameterless constructor, so the
            ' picker never fills or changes the business's own collection. WireCollection attaches
            ' it before Fill.
            Dim Source As BaseCollection = CType(Activator.CreateInstance(Current.GetType), BaseCollection)
            Biz.WireCollection(Source)
            RaiseEvent FBBeforeFillSource(Source)
            Source.Fill()
            RaiseEvent FBAfterFillSource(Source, Mode)
            Return Source
        End Function

        Private Sub btnAdd_Click(sender As Object, e As System.EventArgs) Handles btnAdd.Click
            If Bound Is Nothing Then Exit Sub
            ' The default is multi-pick; an FBAfterFillSource handler may change it through the
            ' ByRef argument.
            Dim Mode As SelectionMode = SelectionMode.MultiExtended
            Dim Source As BaseCollection = FillSource(Mode)
            If Source Is Nothing Then Exit Sub
            ' Picked starts empty, so nothing is pre-selected and the picker's OK adds only the
            ' chosen items into it.
            Dim Picked As BaseCollection = CType(Activator.CreateInstance(Source.GetType), BaseCollection)
            Using Frm As New frmSelector(Source, Picked, Mode)
                ' Cancel leaves Bound and the list unchanged; leaving through Exit Sub still
                ' disposes the form.
                If Frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            End Using
            For Each Item As Base In Picked
                Dim NewItem As Base = Item
                Dim Exists As Boolean = False
                ' Compares IDs against every listed item. For example, an item with ID 12 picked
                ' while one with ID 12 is already listed is skipped, so repeated adds make no
                ' duplicates.
                For Each Other As Base In listBox1.Items
                    If Other.ID = Item.ID Then Exists = True
                Next
                If Exists Then Continue For
                RaiseEvent FBBeforeAddItem(NewItem)
                If NewItem Is Nothing Then Continue For
                ' Goes into the bound collection first and then into the list, keeping the two in
                ' step.
                Bound.Add(NewItem)
                listBox1.Items.Add(NewItem)
                RaiseEvent FBListItemAdded(NewItem)
            Next
        End Sub

        Private Sub btnRemove_Click(sender As Object, e As System.EventArgs) Handles btnRemove.Click
            If Bound Is Nothing Then Exit Sub
            ' The selection is copied with ToList first, because removing from Items while walking
            ' SelectedItems would change the collection being enumerated.
            For Each Item As Base In listBox1.SelectedItems.Cast(Of Base).ToList
                Bound.Remove(Item)
                listBox1.Items.Remove(Item)
            Next
        End Sub

    End Class

End Namespace
