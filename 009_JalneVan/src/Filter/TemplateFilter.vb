Namespace Filter
''' <summary>
''' Criteria for loading templates (FB_Template_List): ids start at 0 and the name empty, the unset
''' values; Status starts at Unknown, so templates of any status are listed.
''' </summary>
<Serializable>
Public Class TemplateFilter
    Inherits JalneVan.Filter.BaseFilter

    Public Property TemplateID As Long = 0
    Public Property ProjectID As Long = 0
    Public Property TemplateName As String = String.Empty
    Public Property Status As FBEnumerations.TemplateStatus = FBEnumerations.TemplateStatus.Unknown
    ''' <summary>True also loads each template's field map.</summary>
    Public Property LoadTemplateMap As Boolean = False
    ''' <summary>True lists only the templates that define a document type.</summary>
    Public Property IsDocumentType As Boolean = False

End Class
End Namespace
