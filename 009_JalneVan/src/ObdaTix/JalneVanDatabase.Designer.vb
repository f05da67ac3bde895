Imports JalneVan
Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="Server")>  _
    Public Class Server
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new Server object.
        '''</summary>
        '''<param name="serverID">Initial value of the ServerID property.</param>
        '''<param name="status">Initial value of the Status property.</param>
        '''<param name="createdDate">Initial value of the CreatedDate property.</param>
        Public Shared Function CreateServer(ByVal serverID As Integer, ByVal status As Integer, ByVal createdDate As Date) As Server
            Dim newServer As New Server()
            newServer.ServerID = serverID
            newServer.Status = status
            newServer.CreatedDate = createdDate
            Return newServer
        End Function

        #End Region

        #Region "Primitive Properties"

        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ServerID() As Integer
            Get
                Return Me._ServerID
            End Get
            Set
                If (Me._ServerID <> value) Then
                    Me.ReportPropertyChanging("ServerID")
                    Me._ServerID = StructuralObject.SetValidValue(value, "ServerID")
                    Me.ReportPropertyChanged("ServerID")
                End If
            End Set
        End Property
        Private _ServerID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ServerName() As String
            Get
                Return Me._ServerName
            End Get
            Set
                Me.ReportPropertyChanging("ServerName")
                Me._ServerName = StructuralObject.SetValidValue(value, true, "ServerName")
                Me.ReportPropertyChanged("ServerName")
            End Set
        End Property
        Private _ServerName As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property MachineName() As String
            Get
                Return Me._MachineName
            End Get
            Set
                Me.ReportPropertyChanging("MachineName")
                Me._MachineName = StructuralObject.SetValidValue(value, true, "MachineName")
                Me.ReportPropertyChanged("MachineName")
            End Set
        End Property
        Private _MachineName As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ServiceType() As Global.System.Nullable(Of Integer)
            Get
                Return Me._ServiceType
            End Get
            Set
                Me.ReportPropertyChanging("ServiceType")
                Me._ServiceType = StructuralObject.SetValidValue(value, "ServiceType")
                Me.ReportPropertyChanged("ServiceType")
            End Set
        End Property
        Private _ServiceType As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property OtherInformation() As String
            Get
                Return Me._OtherInformation
            End Get
            Set
                Me.ReportPropertyChanging("OtherInformation")
                Me._OtherInformation = StructuralObject.SetValidValue(value, true, "OtherInformation")
                Me.ReportPropertyChanged("OtherInformation")
            End Set
        End Property
        Private _OtherInformation As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property AffinitySGID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._AffinitySGID
            End Get
            Set
                Me.ReportPropertyChanging("AffinitySGID")
                Me._AffinitySGID = StructuralObject.SetValidValue(value, "AffinitySGID")
                Me.ReportPropertyChanged("AffinitySGID")
            End Set
        End Property
        Private _AffinitySGID As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Status() As Integer
            Get
                Return Me._Status
            End Get
            Set
                Me.ReportPropertyChanging("Status")
                Me._Status = StructuralObject.SetValidValue(value, "Status")
                Me.ReportPropertyChanged("Status")
            End Set
        End Property
        Private _Status As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property CreatedDate() As Date
            Get
                Return Me._CreatedDate
            End Get
            Set
                Me.ReportPropertyChanging("CreatedDate")
                Me._CreatedDate = StructuralObject.SetValidValue(value, "CreatedDate")
                Me.ReportPropertyChanged("CreatedDate")
            End Set
        End Property
        Private _CreatedDate As Date

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property LastRunDate() As Global.System.Nullable(Of Date)
            Get
                Return Me._LastRunDate
            End Get
            Set
                Me.ReportPropertyChanging("LastRunDate")
                Me._LastRunDate = StructuralObject.SetValidValue(value, "LastRunDate")
                Me.ReportPropertyChanged("LastRunDate")
            End Set
        End Property
        Private _LastRunDate As Global.System.Nullable(Of Date)

        #End Region

        #Region "Navigation Properties"

        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_AutomationEvents_Servers", "AutomationEvent")>  _
        Public Property AutomationEvents() As EntityCollection(Of AutomationEvent)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of AutomationEvent)("ObdaTix.FK_AutomationEvents_Servers", "AutomationEvent")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of AutomationEvent)("ObdaTix.FK_AutomationEvents_Servers", "AutomationEvent", value)
                End If
            End Set
        End Property

        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "ServerGroupsConnection", "ServerGroup")>  _
        Public Property ServerGroups() As EntityCollection(Of ServerGroup)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ServerGroup)("ObdaTix.ServerGroupsConnection", "ServerGroup")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ServerGroup)("ObdaTix.ServerGroupsConnection", "ServerGroup", value)
                End If
            End Set
        End Property

        #End Region

    End Class
    
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="ServerGroup")>  _
    Public Class ServerGroup
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new ServerGroup object.
        '''</summary>
        '''<param name="serverGroupID">Initial value of the ServerGroupID property.</param>
        '''<param name="status">Initial value of the Status property.</param>
        Public Shared Function CreateServerGroup(ByVal serverGroupID As Integer, ByVal status As Integer) As ServerGroup
            Dim newServerGroup As New ServerGroup()
            newServerGroup.ServerGroupID = serverGroupID
            newServerGroup.Status = status
            Return newServerGroup
        End Function

        #End Region

        #Region "Primitive Properties"

        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property ServerGroupID() As Integer
            Get
                Return Me._ServerGroupID
            End Get
            Set
                If (Me._ServerGroupID <> value) Then
                    Me.ReportPropertyChanging("ServerGroupID")
                    Me._ServerGroupID = StructuralObject.SetValidValue(value, "ServerGroupID")
                    Me.ReportPropertyChanged("ServerGroupID")
                End If
            End Set
        End Property
        Private _ServerGroupID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ServerGroupName() As String
            Get
                Return Me._ServerGroupName
            End Get
            Set
                Me.ReportPropertyChanging("ServerGroupName")
                Me._ServerGroupName = StructuralObject.SetValidValue(value, true, "ServerGroupName")
                Me.ReportPropertyChanged("ServerGroupName")
            End Set
        End Property
        Private _ServerGroupName As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property Status() As Integer
            Get
                Return Me._Status
            End Get
            Set
                Me.ReportPropertyChanging("Status")
                Me._Status = StructuralObject.SetValidValue(value, "Status")
                Me.ReportPropertyChanged("Status")
            End Set
        End Property
        Private _Status As Integer

        #End Region

        #Region "Navigation Properties"

        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_AutomationEvents_ServerGroups", "AutomationEvent")>  _
        Public Property AutomationEvents() As EntityCollection(Of AutomationEvent)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of AutomationEvent)("ObdaTix.FK_AutomationEvents_ServerGroups", "AutomationEvent")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of AutomationEvent)("ObdaTix.FK_AutomationEvents_ServerGroups", "AutomationEvent", value)
                End If
            End Set
        End Property

        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "ServerGroupsConnection", "Server")>  _
        Public Property Servers() As EntityCollection(Of Server)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Server)("ObdaTix.ServerGroupsConnection", "Server")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Server)("ObdaTix.ServerGroupsConnection", "Server", value)
                End If
            End Set
        End Property

        #End Region

    End Class
    
    <Serializable(),  _
     DataContractAttribute(IsReference:=true),  _
     EdmEntityTypeAttribute(NamespaceName:="ObdaTix", Name:="User")>  _
    Public Class User
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new User object.
        '''</summary>
        '''<param name="userID">Initial value of the UserID property.</param>
        '''<param name="outOfOffice">Initial value of the OutOfOffice property.</param>
        Public Shared Function CreateUser(ByVal userID As Integer, ByVal outOfOffice As Integer) As User
            Dim newUser As New User()
            newUser.UserID = userID
            newUser.OutOfOffice = outOfOffice
            Return newUser
        End Function

        #End Region

        #Region "Primitive Properties"

        <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property UserID() As Integer
            Get
                Return Me._UserID
            End Get
            Set
                If (Me._UserID <> value) Then
                    Me.ReportPropertyChanging("UserID")
                    Me._UserID = StructuralObject.SetValidValue(value, "UserID")
                    Me.ReportPropertyChanged("UserID")
                End If
            End Set
        End Property
        Private _UserID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set
                Me.ReportPropertyChanging("UserName")
                Me._UserName = StructuralObject.SetValidValue(value, true, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Password() As String
            Get
                Return Me._Password
            End Get
            Set
                Me.ReportPropertyChanging("Password")
                Me._Password = StructuralObject.SetValidValue(value, true, "Password")
                Me.ReportPropertyChanged("Password")
            End Set
        End Property
        Private _Password As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Email() As String
            Get
                Return Me._Email
            End Get
            Set
                Me.ReportPropertyChanging("Email")
                Me._Email = StructuralObject.SetValidValue(value, true, "Email")
                Me.ReportPropertyChanged("Email")
            End Set
        End Property
        Private _Email As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Contact() As String
            Get
                Return Me._Contact
            End Get
            Set
                Me.ReportPropertyChanging("Contact")
                Me._Contact = StructuralObject.SetValidValue(value, true, "Contact")
                Me.ReportPropertyChanged("Contact")
            End Set
        End Property
        Private _Contact As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Address() As String
            Get
                Return Me._Address
            End Get
            Set
                Me.ReportPropertyChanging("Address")
                Me._Address = StructuralObject.SetValidValue(value, true, "Address")
                Me.ReportPropertyChanged("Address")
            End Set
        End Property
        Private _Address As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Address2() As String
            Get
                Return Me._Address2
            End Get
            Set
                Me.ReportPropertyChanging("Address2")
                Me._Address2 = StructuralObject.SetValidValue(value, true, "Address2")
                Me.ReportPropertyChanged("Address2")
            End Set
        End Property
        Private _Address2 As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property City() As String
            Get
                Return Me._City
            End Get
            Set
                Me.ReportPropertyChanging("City")
                Me._City = StructuralObject.SetValidValue(value, true, "City")
                Me.ReportPropertyChanged("City")
            End Set
        End Property
        Private _City As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property State() As String
            Get
                Return Me._State
            End Get
            Set
                Me.ReportPropertyChanging("State")
                Me._State = StructuralObject.SetValidValue(value, true, "State")
                Me.ReportPropertyChanged("State")
            End Set
        End Property
        Private _State As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Zip() As String
            Get
                Return Me._Zip
            End Get
            Set
                Me.ReportPropertyChanging("Zip")
                Me._Zip = StructuralObject.SetValidValue(value, true, "Zip")
                Me.ReportPropertyChanged("Zip")
            End Set
        End Property
        Private _Zip As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Phone() As String
            Get
                Return Me._Phone
            End Get
            Set
                Me.ReportPropertyChanging("Phone")
                Me._Phone = StructuralObject.SetValidValue(value, true, "Phone")
                Me.ReportPropertyChanged("Phone")
            End Set
        End Property
        Private _Phone As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Fax() As String
            Get
                Return Me._Fax
            End Get
            Set
                Me.ReportPropertyChanging("Fax")
                Me._Fax = StructuralObject.SetValidValue(value, true, "Fax")
                Me.ReportPropertyChanged("Fax")
            End Set
        End Property
        Private _Fax As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property WebSite() As String
            Get
                Return Me._WebSite
            End Get
            Set
                Me.ReportPropertyChanging("WebSite")
                Me._WebSite = StructuralObject.SetValidValue(value, true, "WebSite")
                Me.ReportPropertyChanged("WebSite")
            End Set
        End Property
        Private _WebSite As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Location() As Global.System.Nullable(Of Short)
            Get
                Return Me._Location
            End Get
            Set
                Me.ReportPropertyChanging("Location")
                Me._Location = StructuralObject.SetValidValue(value, "Location")
                Me.ReportPropertyChanged("Location")
            End Set
        End Property
        Private _Location As Global.System.Nullable(Of Short)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Admin() As Global.System.Nullable(Of Short)
            Get
                Return Me._Admin
            End Get
            Set
                Me.ReportPropertyChanging("Admin")
                Me._Admin = StructuralObject.SetValidValue(value, "Admin")
                Me.ReportPropertyChanged("Admin")
            End Set
        End Property
        Private _Admin As Global.System.Nullable(Of Short)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Status() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Status
            End Get
            Set
                Me.ReportPropertyChanging("Status")
                Me._Status = StructuralObject.SetValidValue(value, "Status")
                Me.ReportPropertyChanged("Status")
            End Set
        End Property
        Private _Status As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property StartScreen() As Global.System.Nullable(Of Integer)
            Get
                Return Me._StartScreen
            End Get
            Set
                Me.ReportPropertyChanging("StartScreen")
                Me._StartScreen = StructuralObject.SetValidValue(value, "StartScreen")
                Me.ReportPropertyChanged("StartScreen")
            End Set
        End Property
        Private _StartScreen As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Cascades() As Global.System.Nullable(Of Boolean)
            Get
                Return Me._Cascades
            End Get
            Set
                Me.ReportPropertyChanging("Cascades")
                Me._Cascades = StructuralObject.SetValidValue(value, "Cascades")
                Me.ReportPropertyChanged("Cascades")
            End Set
        End Property
        Private _Cascades As Global.System.Nullable(Of Boolean)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property ClipboardOnly() As Global.System.Nullable(Of Boolean)
            Get
                Return Me._ClipboardOnly
            End Get
            Set
                Me.ReportPropertyChanging("ClipboardOnly")
                Me._ClipboardOnly = StructuralObject.SetValidValue(value, "ClipboardOnly")
                Me.ReportPropertyChanged("ClipboardOnly")
            End Set
        End Property
        Private _ClipboardOnly As Global.System.Nullable(Of Boolean)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PasswordDate() As Global.System.Nullable(Of Date)
            Get
                Return Me._PasswordDate
            End Get
            Set
                Me.ReportPropertyChanging("PasswordDate")
                Me._PasswordDate = StructuralObject.SetValidValue(value, "PasswordDate")
                Me.ReportPropertyChanged("PasswordDate")
            End Set
        End Property
        Private _PasswordDate As Global.System.Nullable(Of Date)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property RememberProject() As Global.System.Nullable(Of Boolean)
            Get
                Return Me._RememberProject
            End Get
            Set
                Me.ReportPropertyChanging("RememberProject")
                Me._RememberProject = StructuralObject.SetValidValue(value, "RememberProject")
                Me.ReportPropertyChanged("RememberProject")
            End Set
        End Property
        Private _RememberProject As Global.System.Nullable(Of Boolean)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property UserTimeZone() As Global.System.Nullable(Of Integer)
            Get
                Return Me._UserTimeZone
            End Get
            Set
                Me.ReportPropertyChanging("UserTimeZone")
                Me._UserTimeZone = StructuralObject.SetValidValue(value, "UserTimeZone")
                Me.ReportPropertyChanged("UserTimeZone")
            End Set
        End Property
        Private _UserTimeZone As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property PasswordExpires() As Global.System.Nullable(Of Date)
            Get
                Return Me._PasswordExpires
            End Get
            Set
                Me.ReportPropertyChanging("PasswordExpires")
                Me._PasswordExpires = StructuralObject.SetValidValue(value, "PasswordExpires")
                Me.ReportPropertyChanged("PasswordExpires")
            End Set
        End Property
        Private _PasswordExpires As Global.System.Nullable(Of Date)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property Hidden() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Hidden
            End Get
            Set
                Me.ReportPropertyChanging("Hidden")
                Me._Hidden = StructuralObject.SetValidValue(value, "Hidden")
                Me.ReportPropertyChanged("Hidden")
            End Set
        End Property
        Private _Hidden As Global.System.Nullable(Of Integer)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property CustomURL() As String
            Get
                Return Me._CustomURL
            End Get
            Set
                Me.ReportPropertyChanging("CustomURL")
                Me._CustomURL = StructuralObject.SetValidValue(value, true, "CustomURL")
                Me.ReportPropertyChanged("CustomURL")
            End Set
        End Property
        Private _CustomURL As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
         DataMemberAttribute()>  _
        Public Property FBGUID() As String
            Get
                Return Me._FBGUID
            End Get
            Set
                Me.ReportPropertyChanging("FBGUID")
                Me._FBGUID = StructuralObject.SetValidValue(value, true, "FBGUID")
                Me.ReportPropertyChanged("FBGUID")
            End Set
        End Property
        Private _FBGUID As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
         DataMemberAttribute()>  _
        Public Property OutOfOffice() As Integer
            Get
                Return Me._OutOfOffice
            End Get
            Set
                Me.ReportPropertyChanging("OutOfOffice")
                Me._OutOfOffice = StructuralObject.SetValidValue(value, "OutOfOffice")
                Me.ReportPropertyChanged("OutOfOffice")
            End Set
        End Property
        Private _OutOfOffice As Integer

        #End Region

        #Region "Navigation Properties"

        <XmlIgnoreAttribute(),  _
         SoapIgnoreAttribute(),  _
         DataMemberAttribute(),  _
         EdmRelationshipNavigationPropertyAttribute("ObdaTix", "FK_GroupUsers_Users", "GroupUser")>  _
        Public Property GroupUsers() As EntityCollection(Of GroupUser)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of GroupUser)("ObdaTix.FK_GroupUsers_Users", "GroupUser")
            End Get
            Set
                If (Not (value) Is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of GroupUser)("ObdaTix.FK_GroupUsers_Users", "GroupUser", value)
                End If
            End Set
        End Property

        #End Region

    End Class
    
End Namespace
