Namespace My.Resources
    ''' <summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class ErrorMsgs_Web

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ErrorMsgs-Web", GetType(ErrorMsgs_Web).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property Connection_String_Empty() As String
            Get
                Return ResourceManager.GetString("Connection_String_Empty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Archives() As String
            Get
                Return ResourceManager.GetString("Populating_Archives", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Audits() As String
            Get
                Return ResourceManager.GetString("Populating_Audits", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Batches() As String
            Get
                Return ResourceManager.GetString("Populating_Batches", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Boxes() As String
            Get
                Return ResourceManager.GetString("Populating_Boxes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_CARs() As String
            Get
                Return ResourceManager.GetString("Populating_CARs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Checklists() As String
            Get
                Return ResourceManager.GetString("Populating_Checklists", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Checkouts() As String
            Get
                Return ResourceManager.GetString("Populating_Checkouts", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Dividers() As String
            Get
                Return ResourceManager.GetString("Populating_Dividers", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_DocLocations() As String
            Get
                Return ResourceManager.GetString("Populating_DocLocations", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_DocumentComment() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentComment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_DocumentRels() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentRels", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Documents() As String
            Get
                Return ResourceManager.GetString("Populating_Documents", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_DocumentSecs() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentSecs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_DocumentSigs() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentSigs", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_DocumentText() As String
            Get
                Return ResourceManager.GetString("Populating_DocumentText", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_EformData() As String
            Get
                Return ResourceManager.GetString("Populating_EformData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_EformDetail() As String
            Get
                Return ResourceManager.GetString("Populating_EformDetail", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Eforms() As String
            Get
                Return ResourceManager.GetString("Populating_Eforms", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_ExtraData() As String
            Get
                Return ResourceManager.GetString("Populating_ExtraData", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Fields() As String
            Get
                Return ResourceManager.GetString("Populating_Fields", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_FileChecks() As String
            Get
                Return ResourceManager.GetString("Populating_FileChecks", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_FileComment() As String
            Get
                Return ResourceManager.GetString("Populating_FileComment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_FileLabels() As String
            Get
                Return ResourceManager.GetString("Populating_FileLabels", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Files() As String
            Get
                Return ResourceManager.GetString("Populating_Files", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Groups() As String
            Get
                Return ResourceManager.GetString("Populating_Groups", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Labels() As String
            Get
                Return ResourceManager.GetString("Populating_Labels", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Monitors() As String
            Get
                Return ResourceManager.GetString("Populating_Monitors", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Overlays() As String
            Get
                Return ResourceManager.GetString("Populating_Overlays", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Passwords() As String
            Get
                Return ResourceManager.GetString("Populating_Passwords", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Projects() As String
            Get
                Return ResourceManager.GetString("Populating_Projects", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Reasons() As String
            Get
                Return ResourceManager.GetString("Populating_Reasons", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Requests() As String
            Get
                Return ResourceManager.GetString("Populating_Requests", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_RouteItems() As String
            Get
                Return ResourceManager.GetString("Populating_RouteItems", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Routes() As String
            Get
                Return ResourceManager.GetString("Populating_Routes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_RouteSteps() As String
            Get
                Return ResourceManager.GetString("Populating_RouteSteps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_RouteStepTasks() As String
            Get
                Return ResourceManager.GetString("Populating_RouteStepTasks", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Separators() As String
            Get
                Return ResourceManager.GetString("Populating_Separators", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Stamps() As String
            Get
                Return ResourceManager.GetString("Populating_Stamps", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Populating_Users() As String
            Get
                Return ResourceManager.GetString("Populating_Users", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property User_Name_Not_Specified() As String
            Get
                Return ResourceManager.GetString("User_Name_Not_Specified", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property User_Not_Logged_In() As String
            Get
                Return ResourceManager.GetString("User_Not_Logged_In", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property User_Pass_Incorrect() As String
            Get
                Return ResourceManager.GetString("User_Pass_Incorrect", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
