Imports JalneVan.StencilExtensions
''' <summary>
''' Maps Stencils to Stencil Extensions
''' </summary>
Public Class ARRStencil_ExtensionClassFactory

    ''' <summary>
    ''' Picks the extension object for a diagram item from the runtime type of its Content, and
    ''' passes that Content, not the item, to the constructor. There is no As clause, so callers
    ''' receive Object and must cast it to the extension type they expect.
    ''' </summary>
    <System.CLSCompliantAttribute(False)>
    Public Shared Function CreateExtensionClass(ByVal DesignerItem As DiagramDesigner.DesignerItem)


        'Note:  Using IF statements as "SELECT CASE" in vb.net does not work like in C# and switch statements
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.EndStencil Then Return New EndStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        ' The first matching TypeOf wins, and TypeOf also matches derived types. If one stencil
        ' class inherits from another, its line must sit above the base type's line, or the base
        ' extension is built instead.
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.StartStencil Then Return New StartStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.DecisionStencil Then Return New DecisionStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.StandardStep Then Return New StandardStepExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        'Types of Multi-User Routes
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.MultiAll Then Return New MultiAllExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        ' Each multi-user route variant gets its own extension, so none of these can share a line
        ' with MultiAll.
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.MultiQueue Then Return New MultiQueueExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.MultiLoad Then Return New MultiLoadExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.MultiVote Then Return New MultiVoteExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.Anonymous Then Return New AnonymousExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.EForm Then Return New EformStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.EFormProcess Then Return New EformProcStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.ChildRoute Then Return New ChildRouteStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.PercentFilter Then Return New PercentFilterExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.CustomAction Then Return New CustomActionStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.Switch Then Return New SwitchExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.SendEmail Then Return New SendEmailStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.StampAction Then Return New StampActionStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.Secure Then Return New SecureStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        ' A new stencil type needs its own line in this list. Without one, it falls through to
        ' Nothing even though it shows on the diagram.
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.AssignableStep Then Return New AssignableStepExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.SetValue Then Return New SetValueStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.SetOriginator Then Return New SetOriginatorStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.PickUser Then Return New PickUserStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.ProjectLookup Then Return New ProjectLookupStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.UpdateValue Then Return New UpdateValueExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.GlobalSearch Then Return New GlobalSearchExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.Renditions Then Return New RenditionsExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.Loop Then Return New LoopExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.Find Then Return New FindExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.OCR Then Return New OCRExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.TemplateMatch Then Return New TemplateMatchExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.SendSummary Then Return New SendSummaryStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.ExchangeMailboxImport Then Return New ExchangeMailboxImportExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.SocialMedia Then Return New SocialMediaExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.ActiveDirectorySync Then Return New ActiveDirectoryExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.FolderImport Then Return New FolderImportStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        'New stencil
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.RecycleBinCleaner Then Return New RecycleBinCleanerStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.AutoReport Then Return New AutoReportStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.ConvertDoc Then Return New ConvertDocStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.ValidationStencil Then Return New ValidationStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.FileTransfer Then Return New FileTransferExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.RecordsDestruction Then Return New RecordsDestructionStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.SplitStencil Then Return New SplitStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.Integrations Then Return New IntegrationsExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.ESign Then Return New ESignStencilExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.FileExport Then Return New FileExportExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.WorkflowSummaryEmail Then Return New WorkflowSummaryEmailsExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)

        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.JumpRouteStep Then Return New JumpRouteStepExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        If TypeOf CType(DesignerItem, DiagramDesigner.DesignerItem).Content Is DiagramDesigner.PauseStep Then Return New PauseExt(CType(DesignerItem, DiagramDesigner.DesignerItem).Content)
        ' Content that matches none of the types above, including Nothing, ends here. Every caller
        ' must handle a Nothing result.
        Return Nothing

    End Function
End Class
