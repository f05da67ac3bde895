' Picks the StencilExtensions wrapper that matches the runtime type of a diagram item's Content,
' builds it around that Content object, and returns it. The tests run top to bottom and the first
' match returns at once, so the order of the lines decides the result whenever more than one test
' could succeed. When no listed type matches, the caller gets Nothing and has to handle it.
Imports JalneVan.StencilExtensions
''' <summary>
''' Maps Stencils to Stencil Extensions
''' </summary>
Public Class ARRStencil_ExtensionClassFactory

    ''' <summary>
    ''' With no As clause the function returns Object, so callers have to cast or late-bind the
    ''' extension they get back. Every test reads DesignerItem.Content, so the DesignerItem argument
    ''' itself must not be Nothing.
    ''' </summary>
    <System.CLSCompliantAttribute(False)>
    Public Shared Function CreateExtensionClass(ByVal DesignerItem As DiagramDesigner.DesignerItem)


        'Note:  Using IF statements as "SELECT CASE" in vb.net does not work like in C# and switch statements
        If TypeOf DesignerItem.Content Is DiagramDesigner.EndStencil Then Return New EndStencilExt(DesignerItem.Content)
        ' TypeOf...Is also succeeds for subclasses. If any of these Content types inherits from
        ' another one in the list, it has to be tested above its base type, or the base type's
        ' extension will capture it.
        If TypeOf DesignerItem.Content Is DiagramDesigner.StartStencil Then Return New StartStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.DecisionStencil Then Return New DecisionStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.StandardStep Then Return New StandardStepExt(DesignerItem.Content)

        'Types of Multi-User Routes
        If TypeOf DesignerItem.Content Is DiagramDesigner.MultiAll Then Return New MultiAllExt(DesignerItem.Content)
        ' Each multi-user route kind has its own Content type and its own extension class, and no
        ' two of these kinds share a handler.
        If TypeOf DesignerItem.Content Is DiagramDesigner.MultiQueue Then Return New MultiQueueExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.MultiLoad Then Return New MultiLoadExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.MultiVote Then Return New MultiVoteExt(DesignerItem.Content)

        If TypeOf DesignerItem.Content Is DiagramDesigner.Anonymous Then Return New AnonymousExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.EForm Then Return New EformStencilExt(DesignerItem.Content)

        ' EForm and EFormProcess are separate Content types and map to different extensions. Each
        ' one is wrapped only by its own line.
        If TypeOf DesignerItem.Content Is DiagramDesigner.EFormProcess Then Return New EformProcStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.ChildRoute Then Return New ChildRouteStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.PercentFilter Then Return New PercentFilterExt(DesignerItem.Content)

        If TypeOf DesignerItem.Content Is DiagramDesigner.CustomAction Then Return New CustomActionStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.Switch Then Return New SwitchExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.SendEmail Then Return New SendEmailStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.StampAction Then Return New StampActionStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.Secure Then Return New SecureStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.AssignableStep Then Return New AssignableStepExt(DesignerItem.Content)

        If TypeOf DesignerItem.Content Is DiagramDesigner.SetValue Then Return New SetValueStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.SetOriginator Then Return New SetOriginatorStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.PickUser Then Return New PickUserStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.ProjectLookup Then Return New ProjectLookupStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.UpdateValue Then Return New UpdateValueExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.GlobalSearch Then Return New GlobalSearchExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.Renditions Then Return New RenditionsExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.Loop Then Return New LoopExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.Find Then Return New FindExt(DesignerItem.Content)

        If TypeOf DesignerItem.Content Is DiagramDesigner.OCR Then Return New OCRExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.TemplateMatch Then Return New TemplateMatchExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.SendSummary Then Return New SendSummaryStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.ExchangeMailboxImport Then Return New ExchangeMailboxImportExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.SocialMedia Then Return New SocialMediaExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.ActiveDirectorySync Then Return New ActiveDirectoryExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.FolderImport Then Return New FolderImportStencilExt(DesignerItem.Content)

        'New stencil
        If TypeOf DesignerItem.Content Is DiagramDesigner.RecycleBinCleaner Then Return New RecycleBinCleanerStencilExt(DesignerItem.Content)
        ' A new stencil type needs one more line in this same pattern. A Content type that has no
        ' line here falls through to Nothing, and no error is raised.
        If TypeOf DesignerItem.Content Is DiagramDesigner.AutoReport Then Return New AutoReportStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.ConvertDoc Then Return New ConvertDocStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.ValidationStencil Then Return New ValidationStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.FileTransfer Then Return New FileTransferExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.RecordsDestruction Then Return New RecordsDestructionStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.SplitStencil Then Return New SplitStencilExt(DesignerItem.Content)

        If TypeOf DesignerItem.Content Is DiagramDesigner.Integrations Then Return New IntegrationsExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.ESign Then Return New ESignStencilExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.FileExport Then Return New FileExportExt(DesignerItem.Content)
        ' WorkflowSummaryEmail content maps to WorkflowSummaryEmailsExt, whose name ends in an s
        ' that the Content type name lacks.
        If TypeOf DesignerItem.Content Is DiagramDesigner.WorkflowSummaryEmail Then Return New WorkflowSummaryEmailsExt(DesignerItem.Content)

        If TypeOf DesignerItem.Content Is DiagramDesigner.JumpRouteStep Then Return New JumpRouteStepExt(DesignerItem.Content)
        If TypeOf DesignerItem.Content Is DiagramDesigner.PauseStep Then Return New PauseExt(DesignerItem.Content)
        ' Execution gets here only when no test matched. That includes a Content of Nothing,
        ' because TypeOf applied to Nothing evaluates to False.
        Return Nothing

    End Function
End Class
