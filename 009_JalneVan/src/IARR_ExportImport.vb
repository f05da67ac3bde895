''' <summary>
''' Two export and import contracts for the diagram designer. One works per DesignerItem, and the
''' other works at a whole level, taking a Guid on import. Both report import problems as
''' ImportErrorLineItem entries, and each entry can be handed to a separate resolve request.
''' </summary>
<CLSCompliant(False)> _
Public Interface IARRStencil_ExportImport

    Sub DesignerItemExportRequest(ByVal dItem As DiagramDesigner.DesignerItem)
    Sub DesignerItemImportRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection)
    Sub DesignerItemImportResolveRequest(ByVal dItem As DiagramDesigner.DesignerItem, ByVal ili As DiagramDesigner.Resources.ImportErrorLineItem)

End Interface


<CLSCompliant(False)> _
Public Interface IARR_ExportImport
    
    Sub ExportRequest()
    Sub ImportRequest(ByVal lineItems As DiagramDesigner.Resources.ImportErrorLineItemCollection, ByVal di_Guid As Guid)
    Sub ImportResolveRequest(ByVal lineItem As DiagramDesigner.Resources.ImportErrorLineItem)

End Interface
