' Carries the criteria for project queries on top of BaseFilter's paging, sorting and caching
' options: identifiers, a name and type, visibility and admin flags, a search-portal setting with
' its security mode, and two sign-enabled flags. Every property is plain storage over a private
' field, with no validation. The three IDs start at -999 rather than 0 and the strings start
' empty. The portal and sign-enabled flags are nullable and start as Nothing, which gives them a
' third state beside True and False.
Imports JalneVan.Data

Imports System.ComponentModel
Imports Core.Models.Enums

Namespace Filter

    ''' <summary>
    ''' Adds no constructor, Dispose or interface of its own; copying, comparison and CacheKey all
    ''' come from BaseFilter, and Clone rebuilds it through the implicit parameterless constructor.
    ''' </summary>
    <Serializable()>
    Public Class ProjectFilter
        Inherits BaseFilter

        ''' <summary>
        ''' The project ID is kept in m_ObjectID, since there is no m_ProjectID field here. Here
        ''' ProjectID and UserID start at -999, whereas in FileFilter the same-named properties
        ''' start at 0.
        ''' </summary>
        Private m_ObjectID As Long = -999
        Private m_GroupID As Long = -999
        Private m_UserID As Long = -999
        Private m_Name As String = String.Empty
        Private _projectType As String = String.Empty
        Private m_AdminOnly As Boolean = False
        ''' <summary>
        ''' [Boolean] is the escaped keyword and names the same System.Boolean type as the other
        ''' flags.
        ''' </summary>
        Private m_VisibleOnly As [Boolean] = False
        ''' <summary>
        ''' Nothing, True and False are three distinct values here, unlike the plain Boolean flags
        ''' above, which can only be True or False.
        ''' </summary>
        Private m_SearchPortal As Boolean? = Nothing
        ''' <summary>
        ''' Starts at PortalSecurityMode.All; this setting is not nullable, so it always holds a
        ''' mode.
        ''' </summary>
        Private m_SearchPortalSecurityMode As FBEnumerations.PortalSecurityMode = FBEnumerations.PortalSecurityMode.All
        Private m_DocuSignEnabled As Boolean? = Nothing
        Private m_HelloSignEnabled As Boolean? = Nothing

        <System.ComponentModel.Description("Project id to filter on")>
        Public Overloads Property ProjectID() As Long
            Get
                Return Me.m_ObjectID
            End Get
            Set(ByVal value As Long)
                Me.m_ObjectID = value
            End Set
        End Property

        <System.ComponentModel.Description("Group id to filter on")>
        Public Overloads Property GroupID() As Long
            Get
                Return Me.m_GroupID
            End Get
            Set(ByVal value As Long)
                Me.m_GroupID = value
            End Set
        End Property

        <System.ComponentModel.Description("User id to filter on")>
        Public Overloads Property UserID() As Long
            Get
                Return Me.m_UserID
            End Get
            Set(ByVal value As Long)
                Me.m_UserID = value
            End Set
        End Property

        <System.ComponentModel.Description("Name to filter on")>
        Public Overloads Property Name() As String
            Get
                Return Me.m_Name
            End Get
            Set(ByVal value As String)
                Me.m_Name = value
            End Set
        End Property

        <Description("Project type to filter on")>
        Public Overloads Property ProjectType As String
            Get
                Return _projectType
            End Get
            Set(value As String)
                _projectType = value
            End Set
        End Property

        <System.ComponentModel.Description("Flag for admin only to filter on")>
        Public Overloads Property AdminOnly() As Boolean
            Get
                Return Me.m_AdminOnly
            End Get
            Set(ByVal value As Boolean)
                Me.m_AdminOnly = value
            End Set
        End Property

        <Description("Project is visible or not to filter on")>
        Public Overloads Property VisibleOnly As Boolean
            Get
                Return Me.m_VisibleOnly
            End Get
            Set(value As Boolean)
                Me.m_VisibleOnly = value
            End Set
        End Property

        ''' <summary>
        ''' The value is Nothing until set. Callers should test HasValue or compare with Nothing,
        ''' because converting an empty Boolean? straight to Boolean throws.
        ''' </summary>
        <Description("Projects enabled for search portal to filter on")>
        Public Overloads Property SearchPortal As Boolean?
            Get
                Return Me.m_SearchPortal
            End Get
            Set(value As Boolean?)
                Me.m_SearchPortal = value
            End Set
        End Property

        <Description("Search portal security mode to filter on")>
        Public Overloads Property SearchPortalSecurityMode As FBEnumerations.PortalSecurityMode
            Get
                Return Me.m_SearchPortalSecurityMode
            End Get
            Set(value As FBEnumerations.PortalSecurityMode)
                Me.m_SearchPortalSecurityMode = value
            End Set
        End Property

        ''' <summary>
        ''' Same three-state pattern as SearchPortal; setting one of the two sign-enabled flags does
        ''' not change the other.
        ''' </summary>
        <Description("Docu sign enabled flag to filter on")>
        Public Overloads Property DocuSignEnabled As Boolean?
            Get
                Return Me.m_DocuSignEnabled
            End Get
            Set(value As Boolean?)
                Me.m_DocuSignEnabled = value
            End Set
        End Property

        <Description("Hello Sign enabled flag to filter on")>
        Public Overloads Property HelloSignEnabled As Boolean?
            Get
                Return Me.m_HelloSignEnabled
            End Get
            Set(value As Boolean?)
                Me.m_HelloSignEnabled = value
            End Set
        End Property

    End Class

End Namespace
