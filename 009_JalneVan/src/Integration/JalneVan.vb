' Finds and starts companion desktop programs and web pages, and copies stored integration records
' into REST-facing objects. Registry lookups read the per-user JalneVan Paths key first and fall
' back to the machine-wide key; the Viewer is instead found through its shell open command. Web
' builds query-string URLs from a file or a filter and passes them to Process.Start.
' Integration_REST and EndPoint_REST copy an Integration, its resources and their params into
' plain lists, splitting packed settings along the way. The classes share no state: every member
' is either Shared or works only on its own instance.
Imports System.Text.RegularExpressions
Imports JalneVan.Data
Imports JalneVan.EF
Imports ProjectLink
Imports ProjectLink.API
Imports ProjectLink.AutoFile.Shared
Imports ProjectLink.RestFulAPI.Models
Imports ProjectLink.Fields
Imports ProjectLink.General
Imports ProjectLink.Filter
Imports ProjectLink.FileCabinets
Imports ProjectLink.Folders
Imports ProjectLink.Sessions
Imports ProjectLink.SessionTracking
Imports ProjectLink.Unity
Imports ProjectLink.Audits
Imports JalneVan.Core.DAL
Imports ProjectLink.Users
Imports ProjectLink.Base
Imports ProjectLink.Statistics
Imports ProjectLink.Projects
Imports ProjectLink.History
Imports ProjectLink.Utility
Namespace Integration
Public Class IntegrationKit
    ''' <summary>
    ''' Walks the integer values 1 up to 9 cast to IntegrationKitComponent and stops at the first
    ''' one with a registered path.
    ''' </summary>
    Public Shared Function IsInstalled() As Boolean
        ' The bounds 1 to 9 must match the IntegrationKitComponent values, so a new member needs
        ' this loop and both Select blocks in GetComponentPath extended.
        Dim Component As Integer = 1
        While Component <= 9
            ' Visual Basic string comparison treats Nothing as equal to String.Empty, so a missing
            ' registry key counts as not installed here.
            If GetComponentPath(CType(Component, IntegrationKitComponent)) <> String.Empty Then Return True
            Component += 1
        End While
        Return False
    End Function
    ''' <summary>
    ''' Resolves a component's executable path by reading the per-user Paths key and, only when that
    ''' yields nothing, the machine-wide key. An enum value outside 1 to 9 matches neither Select
    ''' block, so the result is String.Empty.
    ''' </summary>
    Public Shared Function GetComponentPath(IntKitComponent As IntegrationKitComponent) As String
        Dim ComponentPath As String = String.Empty
        Select Case IntKitComponent
            Case IntegrationKitComponent.AutoCD
                ' Registry.GetValue returns the String.Empty default when the value name is
                ' absent, but returns Nothing when the key itself is absent, and CStr keeps that
                ' Nothing.
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoCD", String.Empty))
            Case IntegrationKitComponent.AutoFile
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoFile", String.Empty))
            Case IntegrationKitComponent.AutoFlow
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoFlow", String.Empty))
            Case IntegrationKitComponent.AutoImport
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoImport", String.Empty))
            Case IntegrationKitComponent.AutoMenu
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoMenu", String.Empty))
            Case IntegrationKitComponent.AutoScan
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoScan", String.Empty))
            Case IntegrationKitComponent.AutoSearch
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoSearch", String.Empty))
            Case IntegrationKitComponent.AutoTrack
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "AutoTrack", String.Empty))
            Case IntegrationKitComponent.DiscBurner
                ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", "DiscBurner", String.Empty))
        End Select
        ' IsNullOrEmpty covers both the absent-value and absent-key cases before falling back to
        ' HKEY_LOCAL_MACHINE.
        If String.IsNullOrEmpty(ComponentPath) Then
            Select Case IntKitComponent
                Case IntegrationKitComponent.AutoCD
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoCD", String.Empty))
                Case IntegrationKitComponent.AutoFile
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoFile", String.Empty))
                Case IntegrationKitComponent.AutoFlow
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoFlow", String.Empty))
                Case IntegrationKitComponent.AutoImport
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoImport", String.Empty))
                Case IntegrationKitComponent.AutoMenu
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoMenu", String.Empty))
                Case IntegrationKitComponent.AutoScan
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoScan", String.Empty))
                Case IntegrationKitComponent.AutoSearch
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoSearch", String.Empty))
                Case IntegrationKitComponent.AutoTrack
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "AutoTrack", String.Empty))
                Case IntegrationKitComponent.DiscBurner
                    ComponentPath = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", "DiscBurner", String.Empty))
            End Select
        End If
        ' Can be Nothing when the machine-wide key is also absent; the callers here compare with =
        ' or <>, which treats that the same as String.Empty.
        Return ComponentPath
    End Function
    Public Shared Function StartComponent(IntKitComponent As IntegrationKitComponent) As Boolean
        Return StartComponent(IntKitComponent, String.Empty)
    End Function
    ''' <summary>
    ''' Returns False both when no path is registered and when Process.Start throws, so the caller
    ''' cannot tell these two cases apart.
    ''' </summary>
    Public Shared Function StartComponent(IntKitComponent As IntegrationKitComponent, CommandLine As String) As Boolean
        Dim Path As String = GetComponentPath(IntKitComponent)
        If Path = String.Empty Then
            Return False
        Else
            Try
                ' CommandLine is passed as the argument string; the one-argument overload passes
                ' String.Empty, so no arguments are given.
                Process.Start(Path, CommandLine)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Explicit values start at 1 so that IsInstalled can walk them as the integers 1 to 9.
    ''' </summary>
    Public Enum IntegrationKitComponent
        AutoCD = 1
        AutoFile = 2
        AutoFlow = 3
        AutoImport = 4
        AutoMenu = 5
        AutoScan = 6
        AutoSearch = 7
        AutoTrack = 8
        DiscBurner = 9
    End Enum
End Class
Public Class Applications
    ''' <summary>
    ''' No values are given, so the members are numbered 0 to 4 in declaration order.
    ''' </summary>
    Enum ApplicationEnum
        Viewer
        Enterprise
        Scan
        PluginInstaller
        ImporterPro
    End Enum
    ''' <summary>
    ''' Returns the same names as GetAppName, in enum order; these are also the value names used
    ''' under the Paths registry key.
    ''' </summary>
    Public Shared Function GetApplicationNames() As System.Collections.ArrayList
        Dim Names As New System.Collections.ArrayList
        Names.Add("Viewer")
        Names.Add("Enterprise")
        Names.Add("Scan")
        Names.Add("PluginInstaller")
        Names.Add("ImporterPro")
        Return Names
    End Function
    ''' <summary>
    ''' Maps an enum value to its registry value name. Any undefined value gives String.Empty.
    ''' </summary>
    Private Shared Function GetAppName(Application As ApplicationEnum) As String
        Select Case Application
            Case ApplicationEnum.Viewer
                Return "Viewer"
            Case ApplicationEnum.Enterprise
                Return "Enterprise"
            Case ApplicationEnum.Scan
                Return "Scan"
            Case ApplicationEnum.PluginInstaller
                Return "PluginInstaller"
            Case ApplicationEnum.ImporterPro
                Return "ImporterPro"
            Case Else
                Return String.Empty
        End Select
    End Function
    Public Shared Function GetApplicationPath(Application As String) As String
        ' Matching ignores case and surrounding spaces, so " scan " resolves like "Scan". Unknown
        ' names give String.Empty, and a Nothing name throws at ToUpper.
        Select Case Application.ToUpper.Trim
            Case "VIEWER"
                Return GetApplicationPath(ApplicationEnum.Viewer)
            Case "SCAN"
                Return GetApplicationPath(ApplicationEnum.Scan)
            Case "PLUGININSTALLER"
                Return GetApplicationPath(ApplicationEnum.PluginInstaller)
            Case "ENTERPRISE"
                Return GetApplicationPath(ApplicationEnum.Enterprise)
            Case "IMPORTERPRO"
                Return GetApplicationPath(ApplicationEnum.ImporterPro)
            Case Else
                Return String.Empty
        End Select
    End Function
    ''' <summary>
    ''' Legacy applicaiton path registration would store the AutoFile application
    ''' path like the below.
    ''' HKEY_CURRENT_USER\Software\JalneVan\Paths | AutoFile = "C:\Program Files (x86)\JalneVan\AutoFile.Net"
    ''' 
    ''' Today, the registration is different.
    ''' HKEY_CURRENT_USER\Software\JalneVan\Paths | Viewer = "C:\Program Files (x86)\JalneVan\" -- In this case Viewer registration was in addition to other components.
    ''' </summary>
    ''' <param name="Application"></param>
    ''' <returns></returns>
    Public Shared Function GetApplicationPath(Application As ApplicationEnum) As String
        ' Both lookup stages are wrapped in Try blocks that swallow any error, so a failing
        ' registry read only leaves Path empty and lets the next stage run.
        Dim Path As String = String.Empty
        Try
            Select Case Application
                Case ApplicationEnum.Viewer
                    ' An empty value name reads the key's default value, which holds the Viewer's
                    ' open command rather than a folder.
                    Path = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\FBViewer\Shell\Open\Command", String.Empty, String.Empty))
                Case Else
                    Path = GetCurrentUserPath(GetAppName(Application))
            End Select
        Catch ex As Exception
            'Possible that this call failed becuase the registry key was not present.
            'In which case, default to the local machine path.
        End Try
        ' This second stage runs only when the first gave nothing. For the Viewer it reads the
        ' same HKEY_CLASSES_ROOT key again; for other applications it switches to
        ' HKEY_LOCAL_MACHINE.
        Try
            If String.IsNullOrEmpty(Path) Then
                Select Case Application
                    Case ApplicationEnum.Viewer
                        Path = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\FBViewer\Shell\Open\Command", String.Empty, String.Empty))
                    Case Else
                        Path = GetLocalMachinePath(GetAppName(Application))
                End Select
            End If
        Catch ex As Exception
        End Try
        ' Reduces the Viewer command to its folder. For example, C:\Apps\FBViewerLauncher.exe %1
        ' has the launcher name at index 8, so Substring(0, 8) leaves C:\Apps\. A value that
        ' already ends in a backslash gets no second one.
        If Not String.IsNullOrEmpty(Path) Then
            If Application = ApplicationEnum.Viewer Then
                Dim Index As Integer = Path.IndexOf("FBViewerLauncher.exe")
                If Index > 0 Then Path = Path.Substring(0, Index)
                If Not Path.EndsWith("\") Then Path += "\"
            End If
        End If
        ' Replaces a Nothing left by CStr with String.Empty, so callers always get a non-null
        ' string.
        If String.IsNullOrEmpty(Path) Then Path = String.Empty
        Return Path
    End Function
    ''' <summary>
    ''' Verify an application of a given name is installed.
    ''' </summary>
    ''' <param name="Application">Application to check.</param>
    ''' <returns>Boolean.</returns>
    Public Shared Function IsApplicationInstalled(Application As ApplicationEnum) As Boolean
        ' True whenever either lookup stage, or the Viewer's open command, produced a non-empty
        ' path.
        Return GetApplicationPath(Application) <> String.Empty
    End Function
    Public Shared Sub RegisterApplicationPath(Application As String, Path As String)
        ' The Viewer is located through its file association and not through the Paths key, so
        ' writing it there would have no effect on GetApplicationPath. The check uses ToUpper
        ' without Trim, so " Viewer" is not caught.
        If Application.ToUpper = "VIEWER" Then Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Viewer cannot be registered this way"), Nothing)
        ' Writes the same value to both the per-user and the machine-wide hive. Each write
        ' swallows its own errors, so a failed machine-wide write (for example, without rights)
        ' still leaves the per-user value in place.
        SetCurrentUserPath(Application, Path)
        SetLocalMachinePath(Application, Path)
    End Sub
    Public Shared Sub RegisterApplicationPath(Application As ApplicationEnum, Path As String)
        ' Converts the enum value through GetAppName, so an undefined value is registered under an
        ' empty value name.
        RegisterApplicationPath(GetAppName(Application), Path)
    End Sub
    Public Shared Sub RemoveApplicationPath(Application As ApplicationEnum)
        ' Throws for every input; nothing is removed.
        Throw New FBException(FBEnumerations.ErrorCodes.Error_None, New Exception("Feature not yet available"), Nothing)
    End Sub
    ''' <summary>
    ''' Get the registered application path setting for the calling user.
    ''' </summary>
    ''' <param name="RegName">Name of registered application to look for.</param>
    ''' <returns>String. Will return string.empty if no path is registered.</returns>
    Private Shared Function GetCurrentUserPath(RegName As String) As String
        ' Any exception from the read is swallowed, and the result is normalized from Nothing to
        ' String.Empty, so this never throws and never returns Nothing.
        Dim Path As String = String.Empty
        Try
            Path = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", RegName, String.Empty))
        Catch ex As Exception
        End Try
        If String.IsNullOrEmpty(Path) Then Path = String.Empty
        Return Path
    End Function
    Private Shared Function GetLocalMachinePath(RegName As String) As String
        ' Same contract as GetCurrentUserPath, applied to the machine-wide hive.
        Dim Path As String = String.Empty
        Try
            Path = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", RegName, String.Empty))
        Catch ex As Exception
        End Try
        If String.IsNullOrEmpty(Path) Then Path = String.Empty
        Return Path
    End Function
    Private Shared Sub SetCurrentUserPath(RegName As String, Path As String)
        Try
            ' Registry.SetValue creates the Paths key if it does not exist. Failures are ignored,
            ' so the caller gets no signal that the write did not happen.
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\JalneVan\Paths", RegName, Path)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    Private Shared Sub SetLocalMachinePath(RegName As String, Path As String)
        Try
            ' Failures here are ignored, just as in SetCurrentUserPath.
            Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JalneVan\Paths", RegName, Path)
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
End Class
Public Class Web
    Public Shared Sub Search(BaseServerURL As String, Filter As Global.JalneVan.Filter.FileFilter, SearchGlobal As Boolean)
        ' Defaults ShowViewer to False.
        Search(BaseServerURL, Filter, SearchGlobal, False)
    End Sub
    Public Shared Sub Search(BaseServerURL As String, Filter As Global.JalneVan.Filter.FileFilter, SearchGlobal As Boolean, ShowViewer As Boolean)
        ProcessSearchURL(BaseServerURL, Filter, SearchGlobal, False, ShowViewer)
    End Sub
    Public Shared Sub Scan(BaseServerURL As String, Filter As Global.JalneVan.Filter.FileFilter)
        ' A scan request is a search URL with Scan=1, never global and never with the viewer.
        ProcessSearchURL(BaseServerURL, Filter, False, True, False)
    End Sub
    Public Shared Sub Entry(BaseServerURL As String, File As File)
        ' Backslashes become slashes and a trailing slash is ensured, so "host\app" and
        ' "host/app/" both lead to "host/app/Entry.aspx".
        Dim NewURL As String = BaseServerURL.Trim.Replace("\", "/")
        If Not NewURL.EndsWith("/") Then NewURL += "/"
        NewURL += "Entry.aspx?ProjectID=" & CStr(File.ProjectID)
        ' Field indexes are 1-based up to FBFunctions.FieldCount, and only non-blank values are
        ' sent. For example, a field 2 holding "A B" adds "&Field2=A+B", because
        ' HttpUtility.UrlEncode turns spaces into plus signs.
        Dim Count As Integer = FBFunctions.FieldCount
        For Index As Integer = 1 To Count
            If Not File.Field(Index).Trim = String.Empty Then NewURL += "&Field" & CStr(Index) & "=" & System.Web.HttpUtility.UrlEncode(File.Field(Index))
        Next
        ' The finished URL is passed to Process.Start, which opens it with whatever the system
        ' associates with it.
        Process.Start(NewURL)
    End Sub
    Public Shared Sub ReindexInBrowser(File As File)
        ' Builds a fixed file path under the local application data folder, adding a separator if
        ' the folder lacks one.
        Dim TempFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        If Not TempFolder.EndsWith("\") Then TempFolder += "\"
        TempFolder += "fbztemp.cmd"
        ' Any existing file is deleted first, so the bytes written replace it completely rather
        ' than mixing with older content.
        If System.IO.File.Exists(TempFolder) Then System.IO.File.Delete(TempFolder)
        ' The method only writes the file; nothing in this method opens a browser or starts a
        ' process.
        System.IO.File.WriteAllBytes(TempFolder, File.Serialize)
    End Sub
    ''' <summary>
    ''' Query parameters are appended only for values that are set: zero ProjectID, blank strings
    ''' and the 1/1/1990 date all count as unset and are left out.
    ''' </summary>
    Private Shared Sub ProcessSearchURL(BaseServerURL As String, Filter As Global.JalneVan.Filter.FileFilter, SearchGlobal As Boolean, Scan As Boolean, ShowViewer As Boolean)
        Dim NewURL As String = BaseServerURL.Trim.Replace("\", "/")
        If Not NewURL.EndsWith("/") Then NewURL += "/"
        ' Direct=1 is always the first parameter, so every later parameter can begin with an
        ' ampersand.
        NewURL += "Search.aspx?Direct=1"
        If ShowViewer Then NewURL += "&ShowViewer=1"
        If SearchGlobal Then NewURL += "&SearchGlobal=1"
        If Scan Then NewURL += "&Scan=1"
        If Not Filter.ProjectID = 0 Then NewURL += "&ProjectID=" & CStr(Filter.ProjectID)
        Dim FieldCount As Integer = FBFunctions.FieldCount
        For Index As Integer = 1 To FieldCount
            If Not Filter.Field(Index).Trim = String.Empty Then NewURL += "&Field" & CStr(Index) & "=" & System.Web.HttpUtility.UrlEncode(Filter.Field(Index))
            ' FieldTo adds a separate "FieldNTo" parameter next to "FieldN", so a filter field can
            ' carry both a lower and an upper value.
            If Not Filter.FieldTo(Index).Trim = String.Empty Then NewURL += "&Field" & CStr(Index) & "To=" & System.Web.HttpUtility.UrlEncode(Filter.FieldTo(Index))
        Next
        If Not Filter.FullText.Trim = String.Empty Then NewURL += "&Contents=" & System.Web.HttpUtility.UrlEncode(Filter.FullText)
        If Not Filter.FileNotes.Trim = String.Empty Then NewURL += "&FileNotes=" & System.Web.HttpUtility.UrlEncode(Filter.FileNotes)
        If Not Filter.DocNotes.Trim = String.Empty Then NewURL += "&DocNotes=" & System.Web.HttpUtility.UrlEncode(Filter.DocNotes)
        ' A date equal to 1/1/1990 is skipped. Other dates are formatted by CStr using the current
        ' culture, then URL-encoded.
        If Not Filter.DateChangedFrom = CDate("1/1/1990") Then NewURL += "&DateChangedFrom=" & System.Web.HttpUtility.UrlEncode(CStr(Filter.DateChangedFrom))
        If Not Filter.DateChangedTo = CDate("1/1/1990") Then NewURL += "&DateChangedTo=" & System.Web.HttpUtility.UrlEncode(CStr(Filter.DateChangedTo))
        If Not Filter.Separator.Trim = String.Empty Then NewURL += "&Separator=" & System.Web.HttpUtility.UrlEncode(Filter.Separator)
        If Not Filter.Divider.Trim = String.Empty Then NewURL += "&Divider=" & System.Web.HttpUtility.UrlEncode(Filter.Divider)
        ' Keys are joined by prefixing each one with a comma and then dropping the first
        ' character. For example, keys A and B give ",A,B", which becomes "A,B" before encoding;
        ' the Count check keeps Substring(1) from running on an empty string.
        If Filter.MultiKeys.Count > 0 Then
            Dim MultiKey As String = String.Empty
            For Each Key As String In Filter.MultiKeys
                MultiKey += "," & Key
            Next
            MultiKey = MultiKey.Substring(1)
            NewURL += "&Keys=" & System.Web.HttpUtility.UrlEncode(MultiKey)
        End If
        Process.Start(NewURL)
    End Sub
End Class

''' <summary>
''' A flat copy of an Integration for REST use, with one EndPoint_REST per resource.
''' </summary>
Public Class Integration_REST
    Public Property ID As Long
    Public Property BaseURL As String
    Public Property EndPoints As List(Of EndPoint_REST)
    Public Sub New(integration As Integration)
        Me.ID = integration.ID
        ' The base URL is taken from MiscSetting1 without any checks.
        Me.BaseURL = integration.MiscSetting1
        Me.EndPoints = New List(Of EndPoint_REST)
        ' Endpoints keep the order in which integration.Resources enumerates them.
        For Each resource As IntegrationResource In integration.Resources
            Me.EndPoints.Add(New EndPoint_REST(resource))
        Next
    End Sub
End Class

Public Class EndPoint_REST
    Public Property ID As Long
    Public Property Name As String
    Public Property AuthType As String
    Public Property AuthUserName As String
    Public Property AuthPassword As String
    Public Property Method As String
    Public Property RequestData As String
    Public Property ResponseData As String
    Public Property PathParameters As List(Of PathParameter_REST)
    Public Property QueryStringParameters As List(Of QueryStringParameter_REST)
    Public Property RequestParameters As List(Of NameLocationParameter_REST)
    Public Property ResponseParameters As List(Of NameLocationParameter_REST)
    Public Property HeaderParameters As List(Of NameLocationParameter_REST)
    ''' <summary>
    ''' Copies a resource, unpacks the authentication and method settings, and sorts its params into
    ''' typed lists.
    ''' </summary>
    Public Sub New(Resource As IntegrationResource)
        Me.ID = Resource.ID
        Me.Name = Resource.Name
        Me.RequestData = Resource.RequestData
        Me.ResponseData = Resource.ResponseData
        Dim strArr() As String
        ' MiscSetting1 packs the auth type, user name and password, separated by the literal
        ' marker $$SPLIT$$.
        If Resource.MiscSetting1 IsNot Nothing AndAlso Resource.MiscSetting1 <> "" AndAlso Resource.MiscSetting1.Contains("$$SPLIT$$") Then
            ' The dollar signs are escaped because in a regular expression an unescaped $ is an
            ' end anchor, not a literal character. For example, "Basic$$SPLIT$$u$$SPLIT$$p" splits
            ' into Basic, u and p.
            strArr = Regex.Split(Resource.MiscSetting1, "\$\$SPLIT\$\$")
            ' Any other number of parts leaves all three auth properties as Nothing instead of
            ' assigning part of them.
            If strArr.Length = 3 Then
                Me.AuthType = strArr(0)
                Me.AuthUserName = strArr(1)
                Me.AuthPassword = strArr(2)
            End If
        End If
        ' Method stays Nothing when MiscSetting2 is empty or missing.
        If Resource.MiscSetting2 IsNot Nothing AndAlso Resource.MiscSetting2 <> "" Then
            Me.Method = Resource.MiscSetting2
        End If
        ' Every list is created even when there are no params, so callers can enumerate them
        ' without null checks.
        Me.PathParameters = New List(Of PathParameter_REST)
        Me.QueryStringParameters = New List(Of QueryStringParameter_REST)
        Me.RequestParameters = New List(Of NameLocationParameter_REST)
        Me.ResponseParameters = New List(Of NameLocationParameter_REST)
        Me.HeaderParameters = New List(Of NameLocationParameter_REST)
        ' Each param is routed by its Type; a type not listed in the Select is dropped.
        For Each param As IntegrationParam In Resource.Params
            Select Case param.Type
                Case FBEnumerations.IntegrationParamType.Header
                    Me.HeaderParameters.Add(New NameLocationParameter_REST(param))
                Case FBEnumerations.IntegrationParamType.Path
                    Me.PathParameters.Add(New PathParameter_REST(param))
                Case FBEnumerations.IntegrationParamType.QueryString
                    Me.QueryStringParameters.Add(New QueryStringParameter_REST(param))
                Case FBEnumerations.IntegrationParamType.Request
                    Me.RequestParameters.Add(New NameLocationParameter_REST(param))
                ' Response, ResponseContent and ResponseStatusCode all land in ResponseParameters,
                ' so the list alone does not tell them apart; the distinction stays only in each
                ' parameter's source param.
                Case FBEnumerations.IntegrationParamType.Response
                    Me.ResponseParameters.Add(New NameLocationParameter_REST(param))
                Case FBEnumerations.IntegrationParamType.ResponseContent
                    Me.ResponseParameters.Add(New NameLocationParameter_REST(param))
                Case FBEnumerations.IntegrationParamType.ResponseStatusCode
                    Me.ResponseParameters.Add(New NameLocationParameter_REST(param))
                ' RequestBaseURL params are stored with the request parameters, not in a list of
                ' their own.
                Case FBEnumerations.IntegrationParamType.RequestBaseURL
                    Me.RequestParameters.Add(New NameLocationParameter_REST(param))
            End Select
        Next
    End Sub
End Class
End Namespace
