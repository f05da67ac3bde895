Imports JalneVan
Namespace Global.NorveLio
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1064.2"),  _
 System.SerializableAttribute(),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.jalnevan.com/JalneVan.asmx")>  _
Public Enum ObjectType
    
    '''<remarks/>
    [Any]
    
    '''<remarks/>
    AnyBase
    
    '''<remarks/>
    AnyBaseCollection
    
    '''<remarks/>
    [AnyBase_Or_Business]
    
    '''<remarks/>
    AnyBaseCollection_Or_Business
    
    '''<remarks/>
    AnyJalneVanObject
    
    '''<remarks/>
    Unknown
    
    '''<remarks/>
    Business
    
    '''<remarks/>
    Project
    
    '''<remarks/>
    Group
    
    '''<remarks/>
    User
    
    '''<remarks/>
    File
    
    '''<remarks/>
    Document
    
    '''<remarks/>
    Archive
    
    '''<remarks/>
    Audit
    
    '''<remarks/>
    Batch
    
    '''<remarks/>
    Box
    
    '''<remarks/>
    CAR
    
    '''<remarks/>
    ChecklistItem
    
    '''<remarks/>
    Checkout
    
    '''<remarks/>
    Divider
    
    '''<remarks/>
    DocLocation
    
    '''<remarks/>
    DocumentRel
    
    '''<remarks/>
    DocumentSec
    
    '''<remarks/>
    DocumentSig
    
    '''<remarks/>
    Eform
    
    '''<remarks/>
    EformData
    
    '''<remarks/>
    EformDetail
    
    '''<remarks/>
    ExtraData
    
    '''<remarks/>
    Field
    
    '''<remarks/>
    CheckListDef
    
    '''<remarks/>
    FileLabel
    
    '''<remarks/>
    Label
    
    '''<remarks/>
    Monitor
    
    '''<remarks/>
    Overlay
    
    '''<remarks/>
    Password
    
    '''<remarks/>
    Reason
    
    '''<remarks/>
    Request
    
    '''<remarks/>
    Route
    
    '''<remarks/>
    RouteStep
    
    '''<remarks/>
    RouteStepTask
    
    '''<remarks/>
    Separator
    
    '''<remarks/>
    Stamp
    
    '''<remarks/>
    RoutedItem
    
    '''<remarks/>
    Annotation
    
    '''<remarks/>
    ExtendedProperty
    
    '''<remarks/>
    Server
    
    '''<remarks/>
    Setting
    
    '''<remarks/>
    AnnotationCollection
    
    '''<remarks/>
    ProjectCollection
    
    '''<remarks/>
    GroupCollection
    
    '''<remarks/>
    UserCollection
    
    '''<remarks/>
    FileCollection
    
    '''<remarks/>
    DocumentCollection
    
    '''<remarks/>
    ArchiveCollection
    
    '''<remarks/>
    AuditCollection
    
    '''<remarks/>
    BatchCollection
    
    '''<remarks/>
    BoxCollection
    
    '''<remarks/>
    CARCollection
    
    '''<remarks/>
    ChecklistItemCollection
    
    '''<remarks/>
    CheckoutCollection
    
    '''<remarks/>
    DividerCollection
    
    '''<remarks/>
    DocLocationCollection
    
    '''<remarks/>
    DocumentRelCollection
    
    '''<remarks/>
    DocumentSecCollection
    
    '''<remarks/>
    DocumentSigCollection
    
    '''<remarks/>
    EformCollection
    
    '''<remarks/>
    EformDataCollection
    
    '''<remarks/>
    EformDetailCollection
    
    '''<remarks/>
    ExtraDataCollection
    
    '''<remarks/>
    FieldCollection
    
    '''<remarks/>
    ChecklistDefCollection
    
    '''<remarks/>
    FileLabelCollection
    
    '''<remarks/>
    LabelCollection
    
    '''<remarks/>
    MonitorCollection
    
    '''<remarks/>
    OverlayCollection
    
    '''<remarks/>
    PasswordCollection
    
    '''<remarks/>
    ReasonCollection
    
    '''<remarks/>
    RequestCollection
    
    '''<remarks/>
    RouteCollection
    
    '''<remarks/>
    RouteStepCollection
    
    '''<remarks/>
    RouteStepTaskCollection
    
    '''<remarks/>
    SeparatorCollection
    
    '''<remarks/>
    StampCollection
    
    '''<remarks/>
    RoutedItemCollection
    
    '''<remarks/>
    ExtendedPropertyCollection
    
    '''<remarks/>
    ServerCollection
    
    '''<remarks/>
    SettingCollection
    
    '''<remarks/>
    Plugin
    
    '''<remarks/>
    PluginCollection
    
    '''<remarks/>
    Report
    
    '''<remarks/>
    ReportCollection
    
    '''<remarks/>
    ReportParm
    
    '''<remarks/>
    ReportParmCollection
    
    '''<remarks/>
    Vendor
    
    '''<remarks/>
    VendorCollection
    
    '''<remarks/>
    EformProcess
    
    '''<remarks/>
    EformProcessCollection
    
    '''<remarks/>
    EformProcessStep
    
    '''<remarks/>
    EformProcessStepCollection
    
    '''<remarks/>
    EformGroup
    
    '''<remarks/>
    EformGroupCollection
    
    '''<remarks/>
    FileSecurity
    
    '''<remarks/>
    FileSecurityCollection
    
    '''<remarks/>
    FieldSecurity
    
    '''<remarks/>
    FieldSecurityCollection
    
    '''<remarks/>
    ReportSort
    
    '''<remarks/>
    ReportSortCollection
    
    '''<remarks/>
    Chain
    
    '''<remarks/>
    ChainCollection
    
    '''<remarks/>
    ChainModule
    
    '''<remarks/>
    ChainModuleCollection
    
    '''<remarks/>
    RouteStepFieldUpdate
    
    '''<remarks/>
    RouteStepFieldUpdateCollection
    
    '''<remarks/>
    Word
    
    '''<remarks/>
    WordCollection
    
    '''<remarks/>
    Clipboard
    
    '''<remarks/>
    Login
    
    '''<remarks/>
    Search
    
    '''<remarks/>
    DocumentNote
    
    '''<remarks/>
    Page
    
    '''<remarks/>
    PageCollection
    
    '''<remarks/>
    RouteStepChecklist
    
    '''<remarks/>
    RouteStepChecklistCollection
    
    '''<remarks/>
    Scope
    
    '''<remarks/>
    ScopeCollection
    
    '''<remarks/>
    Widget
    
    '''<remarks/>
    WidgetCollection
    
    '''<remarks/>
    ProcessRouteRevision
    
    '''<remarks/>
    ProcessRouteRevisionCollection
    
    '''<remarks/>
    ScheduledJob
    
    '''<remarks/>
    ScheduledJobCollection
    
    '''<remarks/>
    ScheduledJobExec
    
    '''<remarks/>
    ScheduledJobExecCollection
    
    '''<remarks/>
    RecycleBin
    
    '''<remarks/>
    ServerGroup
    
    '''<remarks/>
    ServerGroupCollection
    
    '''<remarks/>
    AutomationEvent
    
    '''<remarks/>
    AutomationEventCollection
    
    '''<remarks/>
    RoutePath
    
    '''<remarks/>
    RoutePathCollection
    
    '''<remarks/>
    Template
    
    '''<remarks/>
    TemplateCollection
    
    '''<remarks/>
    FBRegexPattern
    
    '''<remarks/>
    FBRegexPatternCollection
End Enum
End Namespace
