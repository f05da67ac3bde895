Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class ErrorMsgs
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ErrorMsgs", GetType(ErrorMsgs).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property Er_051006() As String
            Get
                Return ResourceManager.GetString("Er_051006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_000000() As String
            Get
                Return ResourceManager.GetString("Err_000000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_000001() As String
            Get
                Return ResourceManager.GetString("Err_000001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_000100() As String
            Get
                Return ResourceManager.GetString("Err_000100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_000101() As String
            Get
                Return ResourceManager.GetString("Err_000101", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_000102() As String
            Get
                Return ResourceManager.GetString("Err_000102", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_000103() As String
            Get
                Return ResourceManager.GetString("Err_000103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001001() As String
            Get
                Return ResourceManager.GetString("Err_001001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001002() As String
            Get
                Return ResourceManager.GetString("Err_001002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001003() As String
            Get
                Return ResourceManager.GetString("Err_001003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001004() As String
            Get
                Return ResourceManager.GetString("Err_001004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001005() As String
            Get
                Return ResourceManager.GetString("Err_001005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001020() As String
            Get
                Return ResourceManager.GetString("Err_001020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001021() As String
            Get
                Return ResourceManager.GetString("Err_001021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001022() As String
            Get
                Return ResourceManager.GetString("Err_001022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001023() As String
            Get
                Return ResourceManager.GetString("Err_001023", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_001024() As String
            Get
                Return ResourceManager.GetString("Err_001024", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002001() As String
            Get
                Return ResourceManager.GetString("Err_002001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002002() As String
            Get
                Return ResourceManager.GetString("Err_002002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002003() As String
            Get
                Return ResourceManager.GetString("Err_002003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002004() As String
            Get
                Return ResourceManager.GetString("Err_002004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002005() As String
            Get
                Return ResourceManager.GetString("Err_002005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002010() As String
            Get
                Return ResourceManager.GetString("Err_002010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002020() As String
            Get
                Return ResourceManager.GetString("Err_002020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002021() As String
            Get
                Return ResourceManager.GetString("Err_002021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_002022() As String
            Get
                Return ResourceManager.GetString("Err_002022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003001() As String
            Get
                Return ResourceManager.GetString("Err_003001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003002() As String
            Get
                Return ResourceManager.GetString("Err_003002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003003() As String
            Get
                Return ResourceManager.GetString("Err_003003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003004() As String
            Get
                Return ResourceManager.GetString("Err_003004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003005() As String
            Get
                Return ResourceManager.GetString("Err_003005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003010() As String
            Get
                Return ResourceManager.GetString("Err_003010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003011() As String
            Get
                Return ResourceManager.GetString("Err_003011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003020() As String
            Get
                Return ResourceManager.GetString("Err_003020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003021() As String
            Get
                Return ResourceManager.GetString("Err_003021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_003022() As String
            Get
                Return ResourceManager.GetString("Err_003022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004001() As String
            Get
                Return ResourceManager.GetString("Err_004001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004002() As String
            Get
                Return ResourceManager.GetString("Err_004002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004003() As String
            Get
                Return ResourceManager.GetString("Err_004003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004004() As String
            Get
                Return ResourceManager.GetString("Err_004004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004005() As String
            Get
                Return ResourceManager.GetString("Err_004005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004010() As String
            Get
                Return ResourceManager.GetString("Err_004010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004020() As String
            Get
                Return ResourceManager.GetString("Err_004020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004021() As String
            Get
                Return ResourceManager.GetString("Err_004021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_004022() As String
            Get
                Return ResourceManager.GetString("Err_004022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005001() As String
            Get
                Return ResourceManager.GetString("Err_005001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005002() As String
            Get
                Return ResourceManager.GetString("Err_005002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005003() As String
            Get
                Return ResourceManager.GetString("Err_005003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005004() As String
            Get
                Return ResourceManager.GetString("Err_005004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005005() As String
            Get
                Return ResourceManager.GetString("Err_005005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005020() As String
            Get
                Return ResourceManager.GetString("Err_005020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005021() As String
            Get
                Return ResourceManager.GetString("Err_005021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_005022() As String
            Get
                Return ResourceManager.GetString("Err_005022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006001() As String
            Get
                Return ResourceManager.GetString("Err_006001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006002() As String
            Get
                Return ResourceManager.GetString("Err_006002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006003() As String
            Get
                Return ResourceManager.GetString("Err_006003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006004() As String
            Get
                Return ResourceManager.GetString("Err_006004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006005() As String
            Get
                Return ResourceManager.GetString("Err_006005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006010() As String
            Get
                Return ResourceManager.GetString("Err_006010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006011() As String
            Get
                Return ResourceManager.GetString("Err_006011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006012() As String
            Get
                Return ResourceManager.GetString("Err_006012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006020() As String
            Get
                Return ResourceManager.GetString("Err_006020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006021() As String
            Get
                Return ResourceManager.GetString("Err_006021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_006022() As String
            Get
                Return ResourceManager.GetString("Err_006022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007001() As String
            Get
                Return ResourceManager.GetString("Err_007001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007002() As String
            Get
                Return ResourceManager.GetString("Err_007002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007003() As String
            Get
                Return ResourceManager.GetString("Err_007003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007004() As String
            Get
                Return ResourceManager.GetString("Err_007004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007005() As String
            Get
                Return ResourceManager.GetString("Err_007005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007020() As String
            Get
                Return ResourceManager.GetString("Err_007020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007021() As String
            Get
                Return ResourceManager.GetString("Err_007021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_007022() As String
            Get
                Return ResourceManager.GetString("Err_007022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008001() As String
            Get
                Return ResourceManager.GetString("Err_008001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008002() As String
            Get
                Return ResourceManager.GetString("Err_008002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008003() As String
            Get
                Return ResourceManager.GetString("Err_008003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008004() As String
            Get
                Return ResourceManager.GetString("Err_008004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008005() As String
            Get
                Return ResourceManager.GetString("Err_008005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008010() As String
            Get
                Return ResourceManager.GetString("Err_008010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008020() As String
            Get
                Return ResourceManager.GetString("Err_008020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_008021() As String
            Get
                Return ResourceManager.GetString("Err_008021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_009001() As String
            Get
                Return ResourceManager.GetString("Err_009001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_009002() As String
            Get
                Return ResourceManager.GetString("Err_009002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_009003() As String
            Get
                Return ResourceManager.GetString("Err_009003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_009004() As String
            Get
                Return ResourceManager.GetString("Err_009004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_009005() As String
            Get
                Return ResourceManager.GetString("Err_009005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010001() As String
            Get
                Return ResourceManager.GetString("Err_010001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010002() As String
            Get
                Return ResourceManager.GetString("Err_010002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010003() As String
            Get
                Return ResourceManager.GetString("Err_010003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010004() As String
            Get
                Return ResourceManager.GetString("Err_010004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010005() As String
            Get
                Return ResourceManager.GetString("Err_010005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010020() As String
            Get
                Return ResourceManager.GetString("Err_010020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010021() As String
            Get
                Return ResourceManager.GetString("Err_010021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_010022() As String
            Get
                Return ResourceManager.GetString("Err_010022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011001() As String
            Get
                Return ResourceManager.GetString("Err_011001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011002() As String
            Get
                Return ResourceManager.GetString("Err_011002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011003() As String
            Get
                Return ResourceManager.GetString("Err_011003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011004() As String
            Get
                Return ResourceManager.GetString("Err_011004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011005() As String
            Get
                Return ResourceManager.GetString("Err_011005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011010() As String
            Get
                Return ResourceManager.GetString("Err_011010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011011() As String
            Get
                Return ResourceManager.GetString("Err_011011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011020() As String
            Get
                Return ResourceManager.GetString("Err_011020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011021() As String
            Get
                Return ResourceManager.GetString("Err_011021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_011022() As String
            Get
                Return ResourceManager.GetString("Err_011022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012001() As String
            Get
                Return ResourceManager.GetString("Err_012001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012002() As String
            Get
                Return ResourceManager.GetString("Err_012002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012003() As String
            Get
                Return ResourceManager.GetString("Err_012003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012004() As String
            Get
                Return ResourceManager.GetString("Err_012004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012005() As String
            Get
                Return ResourceManager.GetString("Err_012005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012010() As String
            Get
                Return ResourceManager.GetString("Err_012010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012011() As String
            Get
                Return ResourceManager.GetString("Err_012011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012020() As String
            Get
                Return ResourceManager.GetString("Err_012020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012021() As String
            Get
                Return ResourceManager.GetString("Err_012021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_012022() As String
            Get
                Return ResourceManager.GetString("Err_012022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_020001() As String
            Get
                Return ResourceManager.GetString("Err_020001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_020002() As String
            Get
                Return ResourceManager.GetString("Err_020002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_020003() As String
            Get
                Return ResourceManager.GetString("Err_020003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021001() As String
            Get
                Return ResourceManager.GetString("Err_021001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021002() As String
            Get
                Return ResourceManager.GetString("Err_021002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021003() As String
            Get
                Return ResourceManager.GetString("Err_021003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021004() As String
            Get
                Return ResourceManager.GetString("Err_021004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021005() As String
            Get
                Return ResourceManager.GetString("Err_021005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021006() As String
            Get
                Return ResourceManager.GetString("Err_021006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021010() As String
            Get
                Return ResourceManager.GetString("Err_021010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021011() As String
            Get
                Return ResourceManager.GetString("Err_021011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021012() As String
            Get
                Return ResourceManager.GetString("Err_021012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021013() As String
            Get
                Return ResourceManager.GetString("Err_021013", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021020() As String
            Get
                Return ResourceManager.GetString("Err_021020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021021() As String
            Get
                Return ResourceManager.GetString("Err_021021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_021022() As String
            Get
                Return ResourceManager.GetString("Err_021022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022001() As String
            Get
                Return ResourceManager.GetString("Err_022001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022002() As String
            Get
                Return ResourceManager.GetString("Err_022002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022003() As String
            Get
                Return ResourceManager.GetString("Err_022003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022004() As String
            Get
                Return ResourceManager.GetString("Err_022004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022005() As String
            Get
                Return ResourceManager.GetString("Err_022005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022006() As String
            Get
                Return ResourceManager.GetString("Err_022006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022020() As String
            Get
                Return ResourceManager.GetString("Err_022020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022021() As String
            Get
                Return ResourceManager.GetString("Err_022021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_022022() As String
            Get
                Return ResourceManager.GetString("Err_022022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023001() As String
            Get
                Return ResourceManager.GetString("Err_023001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023002() As String
            Get
                Return ResourceManager.GetString("Err_023002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023003() As String
            Get
                Return ResourceManager.GetString("Err_023003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023004() As String
            Get
                Return ResourceManager.GetString("Err_023004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023005() As String
            Get
                Return ResourceManager.GetString("Err_023005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023020() As String
            Get
                Return ResourceManager.GetString("Err_023020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023021() As String
            Get
                Return ResourceManager.GetString("Err_023021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_023022() As String
            Get
                Return ResourceManager.GetString("Err_023022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024001() As String
            Get
                Return ResourceManager.GetString("Err_024001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024002() As String
            Get
                Return ResourceManager.GetString("Err_024002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024003() As String
            Get
                Return ResourceManager.GetString("Err_024003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024004() As String
            Get
                Return ResourceManager.GetString("Err_024004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024005() As String
            Get
                Return ResourceManager.GetString("Err_024005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024006() As String
            Get
                Return ResourceManager.GetString("Err_024006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024010() As String
            Get
                Return ResourceManager.GetString("Err_024010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024020() As String
            Get
                Return ResourceManager.GetString("Err_024020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024021() As String
            Get
                Return ResourceManager.GetString("Err_024021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_024022() As String
            Get
                Return ResourceManager.GetString("Err_024022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025001() As String
            Get
                Return ResourceManager.GetString("Err_025001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025002() As String
            Get
                Return ResourceManager.GetString("Err_025002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025003() As String
            Get
                Return ResourceManager.GetString("Err_025003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025004() As String
            Get
                Return ResourceManager.GetString("Err_025004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025005() As String
            Get
                Return ResourceManager.GetString("Err_025005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025006() As String
            Get
                Return ResourceManager.GetString("Err_025006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025020() As String
            Get
                Return ResourceManager.GetString("Err_025020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025021() As String
            Get
                Return ResourceManager.GetString("Err_025021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_025022() As String
            Get
                Return ResourceManager.GetString("Err_025022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026001() As String
            Get
                Return ResourceManager.GetString("Err_026001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026002() As String
            Get
                Return ResourceManager.GetString("Err_026002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026003() As String
            Get
                Return ResourceManager.GetString("Err_026003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026004() As String
            Get
                Return ResourceManager.GetString("Err_026004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026005() As String
            Get
                Return ResourceManager.GetString("Err_026005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026006() As String
            Get
                Return ResourceManager.GetString("Err_026006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026010() As String
            Get
                Return ResourceManager.GetString("Err_026010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026011() As String
            Get
                Return ResourceManager.GetString("Err_026011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026020() As String
            Get
                Return ResourceManager.GetString("Err_026020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026021() As String
            Get
                Return ResourceManager.GetString("Err_026021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_026022() As String
            Get
                Return ResourceManager.GetString("Err_026022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027001() As String
            Get
                Return ResourceManager.GetString("Err_027001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027002() As String
            Get
                Return ResourceManager.GetString("Err_027002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027003() As String
            Get
                Return ResourceManager.GetString("Err_027003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027004() As String
            Get
                Return ResourceManager.GetString("Err_027004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027005() As String
            Get
                Return ResourceManager.GetString("Err_027005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027006() As String
            Get
                Return ResourceManager.GetString("Err_027006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027010() As String
            Get
                Return ResourceManager.GetString("Err_027010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027011() As String
            Get
                Return ResourceManager.GetString("Err_027011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027012() As String
            Get
                Return ResourceManager.GetString("Err_027012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027013() As String
            Get
                Return ResourceManager.GetString("Err_027013", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027014() As String
            Get
                Return ResourceManager.GetString("Err_027014", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027020() As String
            Get
                Return ResourceManager.GetString("Err_027020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027021() As String
            Get
                Return ResourceManager.GetString("Err_027021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_027022() As String
            Get
                Return ResourceManager.GetString("Err_027022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028001() As String
            Get
                Return ResourceManager.GetString("Err_028001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028002() As String
            Get
                Return ResourceManager.GetString("Err_028002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028003() As String
            Get
                Return ResourceManager.GetString("Err_028003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028004() As String
            Get
                Return ResourceManager.GetString("Err_028004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028005() As String
            Get
                Return ResourceManager.GetString("Err_028005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028006() As String
            Get
                Return ResourceManager.GetString("Err_028006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028010() As String
            Get
                Return ResourceManager.GetString("Err_028010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028011() As String
            Get
                Return ResourceManager.GetString("Err_028011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028020() As String
            Get
                Return ResourceManager.GetString("Err_028020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028021() As String
            Get
                Return ResourceManager.GetString("Err_028021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_028022() As String
            Get
                Return ResourceManager.GetString("Err_028022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029001() As String
            Get
                Return ResourceManager.GetString("Err_029001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029002() As String
            Get
                Return ResourceManager.GetString("Err_029002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029003() As String
            Get
                Return ResourceManager.GetString("Err_029003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029004() As String
            Get
                Return ResourceManager.GetString("Err_029004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029005() As String
            Get
                Return ResourceManager.GetString("Err_029005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029006() As String
            Get
                Return ResourceManager.GetString("Err_029006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029010() As String
            Get
                Return ResourceManager.GetString("Err_029010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029020() As String
            Get
                Return ResourceManager.GetString("Err_029020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029021() As String
            Get
                Return ResourceManager.GetString("Err_029021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_029022() As String
            Get
                Return ResourceManager.GetString("Err_029022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030001() As String
            Get
                Return ResourceManager.GetString("Err_030001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030002() As String
            Get
                Return ResourceManager.GetString("Err_030002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030003() As String
            Get
                Return ResourceManager.GetString("Err_030003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030004() As String
            Get
                Return ResourceManager.GetString("Err_030004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030005() As String
            Get
                Return ResourceManager.GetString("Err_030005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030006() As String
            Get
                Return ResourceManager.GetString("Err_030006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030010() As String
            Get
                Return ResourceManager.GetString("Err_030010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030020() As String
            Get
                Return ResourceManager.GetString("Err_030020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030021() As String
            Get
                Return ResourceManager.GetString("Err_030021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_030022() As String
            Get
                Return ResourceManager.GetString("Err_030022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031001() As String
            Get
                Return ResourceManager.GetString("Err_031001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031002() As String
            Get
                Return ResourceManager.GetString("Err_031002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031003() As String
            Get
                Return ResourceManager.GetString("Err_031003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031004() As String
            Get
                Return ResourceManager.GetString("Err_031004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031005() As String
            Get
                Return ResourceManager.GetString("Err_031005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031006() As String
            Get
                Return ResourceManager.GetString("Err_031006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031010() As String
            Get
                Return ResourceManager.GetString("Err_031010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031020() As String
            Get
                Return ResourceManager.GetString("Err_031020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031021() As String
            Get
                Return ResourceManager.GetString("Err_031021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_031022() As String
            Get
                Return ResourceManager.GetString("Err_031022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032001() As String
            Get
                Return ResourceManager.GetString("Err_032001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032002() As String
            Get
                Return ResourceManager.GetString("Err_032002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032003() As String
            Get
                Return ResourceManager.GetString("Err_032003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032004() As String
            Get
                Return ResourceManager.GetString("Err_032004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032005() As String
            Get
                Return ResourceManager.GetString("Err_032005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032006() As String
            Get
                Return ResourceManager.GetString("Err_032006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032010() As String
            Get
                Return ResourceManager.GetString("Err_032010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032020() As String
            Get
                Return ResourceManager.GetString("Err_032020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032021() As String
            Get
                Return ResourceManager.GetString("Err_032021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_032022() As String
            Get
                Return ResourceManager.GetString("Err_032022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033001() As String
            Get
                Return ResourceManager.GetString("Err_033001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033002() As String
            Get
                Return ResourceManager.GetString("Err_033002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033003() As String
            Get
                Return ResourceManager.GetString("Err_033003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033004() As String
            Get
                Return ResourceManager.GetString("Err_033004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033005() As String
            Get
                Return ResourceManager.GetString("Err_033005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033006() As String
            Get
                Return ResourceManager.GetString("Err_033006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033010() As String
            Get
                Return ResourceManager.GetString("Err_033010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033020() As String
            Get
                Return ResourceManager.GetString("Err_033020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033021() As String
            Get
                Return ResourceManager.GetString("Err_033021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_033022() As String
            Get
                Return ResourceManager.GetString("Err_033022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034001() As String
            Get
                Return ResourceManager.GetString("Err_034001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034002() As String
            Get
                Return ResourceManager.GetString("Err_034002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034003() As String
            Get
                Return ResourceManager.GetString("Err_034003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034004() As String
            Get
                Return ResourceManager.GetString("Err_034004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034005() As String
            Get
                Return ResourceManager.GetString("Err_034005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034006() As String
            Get
                Return ResourceManager.GetString("Err_034006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034010() As String
            Get
                Return ResourceManager.GetString("Err_034010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034020() As String
            Get
                Return ResourceManager.GetString("Err_034020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034021() As String
            Get
                Return ResourceManager.GetString("Err_034021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_034022() As String
            Get
                Return ResourceManager.GetString("Err_034022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035001() As String
            Get
                Return ResourceManager.GetString("Err_035001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035002() As String
            Get
                Return ResourceManager.GetString("Err_035002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035003() As String
            Get
                Return ResourceManager.GetString("Err_035003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035004() As String
            Get
                Return ResourceManager.GetString("Err_035004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035005() As String
            Get
                Return ResourceManager.GetString("Err_035005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035006() As String
            Get
                Return ResourceManager.GetString("Err_035006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035010() As String
            Get
                Return ResourceManager.GetString("Err_035010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035011() As String
            Get
                Return ResourceManager.GetString("Err_035011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035012() As String
            Get
                Return ResourceManager.GetString("Err_035012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035013() As String
            Get
                Return ResourceManager.GetString("Err_035013", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035020() As String
            Get
                Return ResourceManager.GetString("Err_035020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035021() As String
            Get
                Return ResourceManager.GetString("Err_035021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_035022() As String
            Get
                Return ResourceManager.GetString("Err_035022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036001() As String
            Get
                Return ResourceManager.GetString("Err_036001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036002() As String
            Get
                Return ResourceManager.GetString("Err_036002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036003() As String
            Get
                Return ResourceManager.GetString("Err_036003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036004() As String
            Get
                Return ResourceManager.GetString("Err_036004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036005() As String
            Get
                Return ResourceManager.GetString("Err_036005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036006() As String
            Get
                Return ResourceManager.GetString("Err_036006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036010() As String
            Get
                Return ResourceManager.GetString("Err_036010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036020() As String
            Get
                Return ResourceManager.GetString("Err_036020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036021() As String
            Get
                Return ResourceManager.GetString("Err_036021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_036022() As String
            Get
                Return ResourceManager.GetString("Err_036022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037001() As String
            Get
                Return ResourceManager.GetString("Err_037001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037002() As String
            Get
                Return ResourceManager.GetString("Err_037002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037003() As String
            Get
                Return ResourceManager.GetString("Err_037003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037004() As String
            Get
                Return ResourceManager.GetString("Err_037004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037005() As String
            Get
                Return ResourceManager.GetString("Err_037005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037006() As String
            Get
                Return ResourceManager.GetString("Err_037006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037010() As String
            Get
                Return ResourceManager.GetString("Err_037010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037020() As String
            Get
                Return ResourceManager.GetString("Err_037020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037021() As String
            Get
                Return ResourceManager.GetString("Err_037021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_037022() As String
            Get
                Return ResourceManager.GetString("Err_037022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038001() As String
            Get
                Return ResourceManager.GetString("Err_038001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038002() As String
            Get
                Return ResourceManager.GetString("Err_038002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038003() As String
            Get
                Return ResourceManager.GetString("Err_038003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038004() As String
            Get
                Return ResourceManager.GetString("Err_038004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038005() As String
            Get
                Return ResourceManager.GetString("Err_038005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038006() As String
            Get
                Return ResourceManager.GetString("Err_038006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038010() As String
            Get
                Return ResourceManager.GetString("Err_038010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038020() As String
            Get
                Return ResourceManager.GetString("Err_038020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038021() As String
            Get
                Return ResourceManager.GetString("Err_038021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_038022() As String
            Get
                Return ResourceManager.GetString("Err_038022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039001() As String
            Get
                Return ResourceManager.GetString("Err_039001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039002() As String
            Get
                Return ResourceManager.GetString("Err_039002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039003() As String
            Get
                Return ResourceManager.GetString("Err_039003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039004() As String
            Get
                Return ResourceManager.GetString("Err_039004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039005() As String
            Get
                Return ResourceManager.GetString("Err_039005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039006() As String
            Get
                Return ResourceManager.GetString("Err_039006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039010() As String
            Get
                Return ResourceManager.GetString("Err_039010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039020() As String
            Get
                Return ResourceManager.GetString("Err_039020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039021() As String
            Get
                Return ResourceManager.GetString("Err_039021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_039022() As String
            Get
                Return ResourceManager.GetString("Err_039022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040001() As String
            Get
                Return ResourceManager.GetString("Err_040001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040002() As String
            Get
                Return ResourceManager.GetString("Err_040002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040003() As String
            Get
                Return ResourceManager.GetString("Err_040003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040004() As String
            Get
                Return ResourceManager.GetString("Err_040004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040005() As String
            Get
                Return ResourceManager.GetString("Err_040005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040010() As String
            Get
                Return ResourceManager.GetString("Err_040010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040020() As String
            Get
                Return ResourceManager.GetString("Err_040020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040021() As String
            Get
                Return ResourceManager.GetString("Err_040021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_040022() As String
            Get
                Return ResourceManager.GetString("Err_040022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041001() As String
            Get
                Return ResourceManager.GetString("Err_041001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041002() As String
            Get
                Return ResourceManager.GetString("Err_041002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041003() As String
            Get
                Return ResourceManager.GetString("Err_041003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041004() As String
            Get
                Return ResourceManager.GetString("Err_041004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041005() As String
            Get
                Return ResourceManager.GetString("Err_041005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041006() As String
            Get
                Return ResourceManager.GetString("Err_041006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041020() As String
            Get
                Return ResourceManager.GetString("Err_041020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041021() As String
            Get
                Return ResourceManager.GetString("Err_041021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_041022() As String
            Get
                Return ResourceManager.GetString("Err_041022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042001() As String
            Get
                Return ResourceManager.GetString("Err_042001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042002() As String
            Get
                Return ResourceManager.GetString("Err_042002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042003() As String
            Get
                Return ResourceManager.GetString("Err_042003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042004() As String
            Get
                Return ResourceManager.GetString("Err_042004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042005() As String
            Get
                Return ResourceManager.GetString("Err_042005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042006() As String
            Get
                Return ResourceManager.GetString("Err_042006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042010() As String
            Get
                Return ResourceManager.GetString("Err_042010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042011() As String
            Get
                Return ResourceManager.GetString("Err_042011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042012() As String
            Get
                Return ResourceManager.GetString("Err_042012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042020() As String
            Get
                Return ResourceManager.GetString("Err_042020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042021() As String
            Get
                Return ResourceManager.GetString("Err_042021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_042022() As String
            Get
                Return ResourceManager.GetString("Err_042022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043001() As String
            Get
                Return ResourceManager.GetString("Err_043001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043002() As String
            Get
                Return ResourceManager.GetString("Err_043002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043003() As String
            Get
                Return ResourceManager.GetString("Err_043003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043004() As String
            Get
                Return ResourceManager.GetString("Err_043004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043005() As String
            Get
                Return ResourceManager.GetString("Err_043005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043006() As String
            Get
                Return ResourceManager.GetString("Err_043006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043020() As String
            Get
                Return ResourceManager.GetString("Err_043020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043021() As String
            Get
                Return ResourceManager.GetString("Err_043021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_043022() As String
            Get
                Return ResourceManager.GetString("Err_043022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044001() As String
            Get
                Return ResourceManager.GetString("Err_044001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044002() As String
            Get
                Return ResourceManager.GetString("Err_044002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044003() As String
            Get
                Return ResourceManager.GetString("Err_044003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044004() As String
            Get
                Return ResourceManager.GetString("Err_044004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044005() As String
            Get
                Return ResourceManager.GetString("Err_044005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044006() As String
            Get
                Return ResourceManager.GetString("Err_044006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044020() As String
            Get
                Return ResourceManager.GetString("Err_044020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044021() As String
            Get
                Return ResourceManager.GetString("Err_044021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_044022() As String
            Get
                Return ResourceManager.GetString("Err_044022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045001() As String
            Get
                Return ResourceManager.GetString("Err_045001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045002() As String
            Get
                Return ResourceManager.GetString("Err_045002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045003() As String
            Get
                Return ResourceManager.GetString("Err_045003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045004() As String
            Get
                Return ResourceManager.GetString("Err_045004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045005() As String
            Get
                Return ResourceManager.GetString("Err_045005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045006() As String
            Get
                Return ResourceManager.GetString("Err_045006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045020() As String
            Get
                Return ResourceManager.GetString("Err_045020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045021() As String
            Get
                Return ResourceManager.GetString("Err_045021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_045022() As String
            Get
                Return ResourceManager.GetString("Err_045022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_046001() As String
            Get
                Return ResourceManager.GetString("Err_046001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_046002() As String
            Get
                Return ResourceManager.GetString("Err_046002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_046003() As String
            Get
                Return ResourceManager.GetString("Err_046003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047001() As String
            Get
                Return ResourceManager.GetString("Err_047001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047002() As String
            Get
                Return ResourceManager.GetString("Err_047002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047003() As String
            Get
                Return ResourceManager.GetString("Err_047003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047004() As String
            Get
                Return ResourceManager.GetString("Err_047004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047005() As String
            Get
                Return ResourceManager.GetString("Err_047005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047006() As String
            Get
                Return ResourceManager.GetString("Err_047006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047020() As String
            Get
                Return ResourceManager.GetString("Err_047020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047021() As String
            Get
                Return ResourceManager.GetString("Err_047021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_047022() As String
            Get
                Return ResourceManager.GetString("Err_047022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048001() As String
            Get
                Return ResourceManager.GetString("Err_048001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048002() As String
            Get
                Return ResourceManager.GetString("Err_048002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048003() As String
            Get
                Return ResourceManager.GetString("Err_048003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048004() As String
            Get
                Return ResourceManager.GetString("Err_048004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048005() As String
            Get
                Return ResourceManager.GetString("Err_048005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048006() As String
            Get
                Return ResourceManager.GetString("Err_048006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048020() As String
            Get
                Return ResourceManager.GetString("Err_048020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048021() As String
            Get
                Return ResourceManager.GetString("Err_048021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_048022() As String
            Get
                Return ResourceManager.GetString("Err_048022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049001() As String
            Get
                Return ResourceManager.GetString("Err_049001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049002() As String
            Get
                Return ResourceManager.GetString("Err_049002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049003() As String
            Get
                Return ResourceManager.GetString("Err_049003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049004() As String
            Get
                Return ResourceManager.GetString("Err_049004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049005() As String
            Get
                Return ResourceManager.GetString("Err_049005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049006() As String
            Get
                Return ResourceManager.GetString("Err_049006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049020() As String
            Get
                Return ResourceManager.GetString("Err_049020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049021() As String
            Get
                Return ResourceManager.GetString("Err_049021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_049022() As String
            Get
                Return ResourceManager.GetString("Err_049022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050001() As String
            Get
                Return ResourceManager.GetString("Err_050001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050002() As String
            Get
                Return ResourceManager.GetString("Err_050002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050003() As String
            Get
                Return ResourceManager.GetString("Err_050003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050004() As String
            Get
                Return ResourceManager.GetString("Err_050004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050005() As String
            Get
                Return ResourceManager.GetString("Err_050005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050006() As String
            Get
                Return ResourceManager.GetString("Err_050006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050020() As String
            Get
                Return ResourceManager.GetString("Err_050020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050021() As String
            Get
                Return ResourceManager.GetString("Err_050021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_050022() As String
            Get
                Return ResourceManager.GetString("Err_050022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_051001() As String
            Get
                Return ResourceManager.GetString("Err_051001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_051002() As String
            Get
                Return ResourceManager.GetString("Err_051002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_051003() As String
            Get
                Return ResourceManager.GetString("Err_051003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_051004() As String
            Get
                Return ResourceManager.GetString("Err_051004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_051005() As String
            Get
                Return ResourceManager.GetString("Err_051005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_051020() As String
            Get
                Return ResourceManager.GetString("Err_051020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_051021() As String
            Get
                Return ResourceManager.GetString("Err_051021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_060010() As String
            Get
                Return ResourceManager.GetString("Err_060010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Err_0951022() As String
            Get
                Return ResourceManager.GetString("Err_0951022", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
