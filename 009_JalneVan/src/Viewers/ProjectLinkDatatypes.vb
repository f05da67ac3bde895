' Two plain data holders: one pairs a field with a string value, the other carries a cell's field,
' linked file, chosen dropdown item and optional search filter.
Imports JalneVan.Business
Imports JalneVan.BusinessObjects.ProjectLinkComboBox


Namespace Viewers
    Public Class ProjectLinkUtilClass
        Public Fld As Field
        Public FldValue As String
        Public Sub New(ByVal _Fld As Field, ByVal _FldValue As String)
            Me.Fld = _Fld
            Me.FldValue = _FldValue
        End Sub
    End Class

    Public Class ProjectLinkCell
        Public field As Field
        Public projectLinkFile As File = Nothing
        Public selectedItem As DropDownItem = Nothing
        ''' <summary>
        ''' Each instance gets a fresh Guid, so cells with identical contents still have distinct
        ''' IDs.
        ''' </summary>
        Public cellID As Guid = Guid.NewGuid()
        Public filterValue As String = String.Empty
        Public filterFiles As FileCollection = Nothing

        ''' <summary>
        ''' Leaves every member at its declared default: Nothing, an empty filter string and a new
        ''' Guid.
        ''' </summary>
        Public Sub New()
            'default constructor
        End Sub
        ''' <summary>
        ''' Filter members keep their defaults here; only the five-argument overload sets them.
        ''' </summary>
        Public Sub New(ByVal file As File, ByVal dropdownItem As DropDownItem, ByVal field As Field)
            projectLinkFile = file
            selectedItem = dropdownItem
            Me.field = field
        End Sub

        Public Sub New(ByVal file As File, ByVal dropdownItem As DropDownItem, ByVal field As Field, ByVal searchText As String, ByVal currentFilterFiles As FileCollection)
            projectLinkFile = file
            selectedItem = dropdownItem
            Me.field = field
            filterValue = searchText
            filterFiles = currentFilterFiles
        End Sub

    End Class
End Namespace
