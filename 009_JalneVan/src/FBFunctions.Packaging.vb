Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Web
Imports System.Math
Imports JalneVan.Imaging
Imports JalneVan.UserInterface.Utility
Imports System.Web.Security.AntiXss
Imports JalneVan.EmailData
Imports Form = JalneVan.Forms.Form
Imports System.Media
Imports System.Configuration
Imports JalneVan.Providers.Images.Interfaces
Imports JalneVan.Providers.Images
Imports JalneVan.EmailSystem
Imports System.Reflection
Imports JalneVan.Enumerations
Imports Core.Enums
Imports System.Windows.Forms
Imports JalneVan.UserInterface.Components
Imports JalneVan.Utility
Imports Core.Data
Imports System.ServiceModel
Imports Core.Models.Search
Imports Core.Models.Security
Imports Core.Models.Files
Imports System.Drawing
Imports JalneVan.UserInterface.Models
Imports JalneVan.Forms.ConfigurationDesigner
Imports ImageAttributes = JalneVan.Imaging.ImageAttributes
Imports log4net
Imports JalneVan.Forms.Processors
Imports Core.Models.Tasks
Imports JalneVan.Imaging.ImagingSupport
Imports Core.Services
Imports Core.Models.Files.Results
Imports Core.Models.Files.Enumerations
Imports Core.Models.Tasks.Settings
Imports Core.Models.Station
Imports ProjectLink.Interfaces

Partial Public Class FBFunctions

#Region "Public Methods"

    ''' <summary>
    ''' returns a bmp icon based on the IconNumber passed in
    ''' </summary>
    ''' <param name="IconNumber">The number of the icon to return</param>
    ''' <returns>A Bitmap representing the icon requested</returns>
    Public Shared Function GetIconBMP(ByVal IconNumber As Long) As Drawing.Bitmap
        ' Numbers 1 through 55 and 1000 each map to their own WorkflowTaskImages resource. A new
        ' icon needs both a resource and a Case here, or it will show icon 1.
        Select Case IconNumber
            Case 1
                Return My.Resources.WorkflowTaskImages._1
            Case 2
                Return My.Resources.WorkflowTaskImages._2
            Case 3
                Return My.Resources.WorkflowTaskImages._3
            Case 4
                Return My.Resources.WorkflowTaskImages._4
            Case 5
                Return My.Resources.WorkflowTaskImages._5
            Case 6
                Return My.Resources.WorkflowTaskImages._6
            Case 7
                Return My.Resources.WorkflowTaskImages._7
            Case 8
                Return My.Resources.WorkflowTaskImages._8
            Case 9
                Return My.Resources.WorkflowTaskImages._9
            Case 10
                Return My.Resources.WorkflowTaskImages._10
            Case 11
                Return My.Resources.WorkflowTaskImages._11
            Case 12
                Return My.Resources.WorkflowTaskImages._12
            Case 13
                Return My.Resources.WorkflowTaskImages._13
            Case 14
                Return My.Resources.WorkflowTaskImages._14
            Case 15
                Return My.Resources.WorkflowTaskImages._15
            Case 16
                Return My.Resources.WorkflowTaskImages._16
            Case 17
                Return My.Resources.WorkflowTaskImages._17
            Case 18
                Return My.Resources.WorkflowTaskImages._18
            Case 19
                Return My.Resources.WorkflowTaskImages._19
            Case 20
                Return My.Resources.WorkflowTaskImages._20
            Case 21
                Return My.Resources.WorkflowTaskImages._21
            Case 22
                Return My.Resources.WorkflowTaskImages._22
            Case 23
                Return My.Resources.WorkflowTaskImages._23
            Case 24
                Return My.Resources.WorkflowTaskImages._24
            Case 25
                Return My.Resources.WorkflowTaskImages._25
            Case 26
                Return My.Resources.WorkflowTaskImages._26
            Case 27
                Return My.Resources.WorkflowTaskImages._27
            Case 28
                Return My.Resources.WorkflowTaskImages._28
            Case 29
                Return My.Resources.WorkflowTaskImages._29
            Case 30
                Return My.Resources.WorkflowTaskImages._30
            Case 31
                Return My.Resources.WorkflowTaskImages._31
            Case 32
                Return My.Resources.WorkflowTaskImages._32
            Case 33
                Return My.Resources.WorkflowTaskImages._33
            Case 34
                Return My.Resources.WorkflowTaskImages._34
            Case 35
                Return My.Resources.WorkflowTaskImages._35
            Case 36
                Return My.Resources.WorkflowTaskImages._36
            Case 37
                Return My.Resources.WorkflowTaskImages._37
            Case 38
                Return My.Resources.WorkflowTaskImages._38
            Case 39
                Return My.Resources.WorkflowTaskImages._39
            Case 40
                Return My.Resources.WorkflowTaskImages._40
            Case 41
                Return My.Resources.WorkflowTaskImages._41
            Case 42
                Return My.Resources.WorkflowTaskImages._42
            Case 43
                Return My.Resources.WorkflowTaskImages._43
            Case 44
                Return My.Resources.WorkflowTaskImages._44
            Case 45
                Return My.Resources.WorkflowTaskImages._45
            Case 46
                Return My.Resources.WorkflowTaskImages._46
            Case 47
                Return My.Resources.WorkflowTaskImages._47
            Case 48
                Return My.Resources.WorkflowTaskImages._48
            Case 49
                Return My.Resources.WorkflowTaskImages._49
            Case 50
                Return My.Resources.WorkflowTaskImages._50
            Case 51
                Return My.Resources.WorkflowTaskImages._51
            Case 52
                Return My.Resources.WorkflowTaskImages._52
            Case 53
                Return My.Resources.WorkflowTaskImages._53
            Case 54
                Return My.Resources.WorkflowTaskImages._54
            Case 55
                Return My.Resources.WorkflowTaskImages._55
            ' 1000 lies outside the contiguous 1 to 55 range and must keep its own Case.
            Case 1000
                Return My.Resources.WorkflowTaskImages._1000
            ' Any other number, including 0 and negatives, falls back to icon 1 instead of raising
            ' an error.
            Case Else
                Return My.Resources.WorkflowTaskImages._1
        End Select
    End Function

    Public Shared Function GetFileBreakPage() As Drawing.Bitmap
        Return My.Resources.FileBreak
    End Function

    Public Shared Function GetSeparatorBreakPage() As Drawing.Bitmap
        Return My.Resources.SepBreak
    End Function

    Public Shared Function GetDividerBreakPage() As Drawing.Bitmap
        Return My.Resources.DivBreak
    End Function

    Public Shared Function DatasetFromEnumeration(ByVal Source As String) As DataSet
        Dim rtnSet As DataSet = Nothing
        Dim enumval As Object = Nothing
        Dim appasm As System.Reflection.Assembly
        Dim enumType As Type = Nothing

        ' Only the executing assembly is searched. An enumeration defined in any other assembly is
        ' not found, and Nothing is returned.
        appasm = Reflection.Assembly.GetExecutingAssembly

        Dim appTypes As Type()
        Try
            appTypes = appasm.GetTypes
        Catch ex As Reflection.ReflectionTypeLoadException
            ' Types that cannot load (WPF under Mono) stand as Nothing; the others are searched.
            appTypes = ex.Types.Where(Function(t) t IsNot Nothing).ToArray()
        End Try
        For Each enume As Type In appTypes
            ' The match uses the simple type name, is case-sensitive, and ignores namespace. The
            ' first type found with that name wins.
            If enume.Name = Source And Not enume.BaseType Is Nothing Then
                ' Only types whose direct base is System.Enum qualify, and the check compares the
                ' base type's name as text.
                If enume.BaseType.ToString = "System.Enum" Then
                    enumType = enume
                    Exit For
                End If
            End If
        Next

        If Not enumType Is Nothing Then
            ' CreateInstance gives the enum's zero value. Only its type matters, because the other
            ' overload reads nothing but GetType from it.
            enumval = CType(System.Activator.CreateInstance(enumType), System.Enum)
            rtnSet = DatasetFromEnumeration(enumval)
        End If

        ' This is Nothing when no enumeration matched Source.
        Return rtnSet

    End Function

    Public Shared Function DatasetFromEnumeration(ByVal Enumeration As System.Enum) As DataSet
        Dim BindableEnum As New DataSet
        Dim BindTable As DataTable = New DataTable("BindableEnumeration")
        Dim BindRow As DataRow = Nothing
        Dim ValueColumn As DataColumn = New DataColumn("Value", System.Type.GetType("System.String"))
        Dim NameColumn As DataColumn = New DataColumn("Name", System.Type.GetType("System.String"))
        Dim DisplayColumn As DataColumn = New DataColumn("Display", System.Type.GetType("System.String"))
        ' Rows follow the order GetMembers returns, not the numeric order of the values.
        Dim members() As MemberInfo = Enumeration.GetType.GetMembers()

        BindTable.Columns.Add(ValueColumn)
        BindTable.Columns.Add(NameColumn)
        BindTable.Columns.Add(DisplayColumn)

        For Each themember As MemberInfo In members
            ' A described member takes the first DescriptionAttribute as its Display text.
            ' Otherwise Display repeats the member name.
            Dim displays() As Object = themember.GetCustomAttributes(GetType(DescriptionAttribute), True)
            If displays.Length > 0 Then
                BindRow = BindTable.NewRow
                ' Convert.ToInt32 throws OverflowException for any member whose value does not fit
                ' in Int32, such as a Long or UInteger value above Int32.MaxValue. Each value is
                ' stored as a decimal string, so a member equal to 3 is stored as "3".
                BindRow("Value") = Convert.ToInt32(System.Enum.Parse(Enumeration.GetType, themember.Name)).ToString
                BindRow("Name") = themember.Name
                BindRow("Display") = (CType(displays(0), DescriptionAttribute)).Description

                ' For the PluginReplace enumeration only the Unknown and Dashboard members are
                ' kept. Names are compared case-insensitively, and every other member is dropped
                ' even if it has a description.
                If Enumeration.GetType.Name.ToLower = "PluginReplace".ToLower Then
                    If themember.Name.ToLower = "Unknown".ToLower OrElse themember.Name.ToLower = "Dashboard".ToLower Then
                        BindTable.Rows.Add(BindRow)
                    End If
                Else
                    BindTable.Rows.Add(BindRow)
                End If
            Else
                ' Members without a description only become rows if they are fields. This drops
                ' the inherited methods and other members that GetMembers also returns.
                If (themember.MemberType = Reflection.MemberTypes.Field) Then
                    ' value__ is the enum's instance field that holds the underlying value, not a
                    ' member. Enum.Parse would fail on it, so it must stay excluded.
                    If Not themember.Name = "value__" Then
                        BindRow = BindTable.NewRow
                        BindRow("Value") = Convert.ToInt32(System.Enum.Parse(Enumeration.GetType, themember.Name)).ToString
                        BindRow("Name") = themember.Name
                        BindRow("Display") = themember.Name

                        If Enumeration.GetType.Name.ToLower = "PluginReplace".ToLower Then
                            If themember.Name.ToLower = "Unknown".ToLower OrElse themember.Name.ToLower = "Dashboard".ToLower Then
                                BindTable.Rows.Add(BindRow)
                            End If
                        Else
                            BindTable.Rows.Add(BindRow)
                        End If
                    End If
                End If
            End If
        Next
        ' The result always holds exactly one table, named BindableEnumeration, with the string
        ' columns Value, Name and Display.
        BindableEnum.Tables.Add(BindTable)

        Return BindableEnum

    End Function

    ''' <summary>
    ''' Accepts a string of an object name and returns a Long for the Type.
    ''' </summary>
    ''' <param name="Typename">Object Class name.</param>
    ''' <returns>Long</returns>
    Public Shared Function GetObjectType(ByVal Typename As String) As Long
        Dim rtn As Long
        Return rtn
    End Function

    ''' <summary>
    ''' returns a "sanitized" string value that is compatible with Directory and path issues.
    ''' Removes the characters that are invalid in a file name.
    ''' </summary>
    ''' <param name="InName">value to check/change</param>
    ''' <returns>String</returns>
    ''' <remarks>
    ''' Limits the filename length to 105 characters to allow for GUID stripping.
    ''' </remarks>
    Public Shared Function MakeDirCompatible(ByVal InName As String) As String

        ' Null and empty input both return an empty string rather than Nothing.
        If InName Is Nothing OrElse InName = "" Then
            Return ""
        End If

        ' GetInvalidFileNameChars includes both \ and /. The result is therefore a single folder
        ' name and can never be a nested path.
        Dim InvChars As Char() = System.IO.Path.GetInvalidFileNameChars
        Dim length As Integer = InvChars.Length - 1

        For i As Integer = 0 To length
            ' CompareMethod.Text makes the match case-insensitive. Each invalid character is
            ' removed outright, not replaced.
            InName = Replace(InName, InvChars(i), "", , , CompareMethod.Text)
        Next

        ' Names over 105 characters are cut to their first 100 characters, and the text from the
        ' last dot onward is appended. For example, a 150-character name ending in ".pdf" becomes
        ' 100 + 4 = 104 characters.
        If InName.Length > 105 Then
            ' A name whose first dot is at position 0, that has no dot, or whose last dot lies
            ' within the first 100 characters, is cut to 100 characters with no extension kept.
            If InName.IndexOf(".") > 0 AndAlso InName.LastIndexOf(".") >= 100 Then
                InName = InName.Substring(0, 100) & InName.Substring(InName.LastIndexOf("."))
            Else
                InName = InName.Substring(0, 100)
            End If
        End If
        Return InName

    End Function

    ''' <summary>
    ''' returns a "sanitized" string value that is compatible with Registry Key issues
    ''' </summary>
    ''' <param name="InName">value to check/change</param>
    ''' <returns>String</returns>
    ''' <remarks>We are changing \ and / to | per the recommendation that | is not listed as an
    ''' invalid character on MDSN and keeps the string uniform for search.</remarks>
    Public Shared Function MakeRegCompatible(ByVal InName As String) As String

        ' Null and empty input both return an empty string.
        If InName Is Nothing OrElse InName = "" Then
            Return ""
        End If

        ' Trim runs after the slashes are replaced, so "A\B\ " becomes "A|B|" and then "A|B".
        InName = InName.Replace("\", "|").Replace("/", "|").Trim()

        ' Only one trailing bar is removed, so "A//" ends as "A|".
        If InName.EndsWith("|") Then
            InName = InName.Substring(0, InName.Length - 1)
        End If

        Return InName

    End Function

#Region " Utility Functions, Booleans, etc... "

#Region "ContentsPackaging"

    ''' <summary>
    ''' Shall extract all the contents for a packaging and will produce either a Single or Multi Page TIFF or JPEG based on the project setting
    ''' </summary>
    ''' <param name="Project">A Fully loaded project</param>
    ''' <param name="Files">A File Collection of files to package</param>
    ''' <param name="FBDocs">A Document Collection of documents to package</param>
    ''' <returns>A string array of temp file paths containing all files searched and their contents.</returns>
    Public Shared Function PackagePages(Project As Project, Files As FileCollection, FBDocs As DocumentCollection) As String()
        ' Each shorter overload forwards to the next one and fills the added parameter with a
        ' default. This one sets ZipContents to False.
        Return PackagePages(Project, Files, FBDocs, False)
    End Function

    ''' <summary>
    ''' Returns A file path for the temporary stitched file of all images relating to the files and documents in the collections
    ''' </summary>
    ''' <param name="Project">A Fully loaded project</param>
    ''' <param name="Files">A File Collection of files to package</param>
    ''' <param name="FBDocs">A Document Collection of documents to package</param>
    ''' <param name="ZipContents"></param>
    ''' <returns>A string array of temp file paths containing all files searched and their contents.</returns>
    Public Shared Function PackagePages(Project As Project, Files As FileCollection, FBDocs As DocumentCollection, ZipContents As Boolean) As String()
        ' ConvertCOLDtoTIFF defaults to False.
        Return PackagePages(Project, Files, FBDocs, ZipContents, False)
    End Function

    ''' <summary>
    ''' Returns A file path for the temporary stitched file of all images relating to the files and documents in the collections
    ''' </summary>
    ''' <param name="Project">A Fully loaded project</param>
    ''' <param name="Files">A File Collection of files to package</param>
    ''' <param name="FBDocs">A Document Collection of documents to package</param>
    ''' <param name="ZipContents"></param>
    ''' <param name="ConvertCOLDtoTIFF">If set to convert COLD to TIFF.</param>
    ''' <returns>A string array of temp file paths containing all files searched and their contents.</returns>
    Public Shared Function PackagePages(Project As Project, Files As FileCollection, FBDocs As DocumentCollection, ZipContents As Boolean, ConvertCOLDtoTIFF As Boolean) As String()
        ' IncludeAnnotations defaults to False.
        Return PackagePages(Project, Files, FBDocs, ZipContents, ConvertCOLDtoTIFF, False)
    End Function

    ''' <summary>
    ''' Returns A file path for the temporary stitched file of all images relating to the files and documents in the collections
    ''' </summary>
    ''' <param name="Project">A Fully loaded project</param>
    ''' <param name="Files">A File Collection of files to package</param>
    ''' <param name="FBDocs">A Document Collection of documents to package</param>
    ''' <param name="ZipContents"></param>
    ''' <param name="ConvertCOLDtoTIFF">If set to convert COLD to TIFF.</param>
    ''' <param name="IncludeAnnotations">Indicates whether to include annotations (arrow, highlight, text boxes)</param>
    ''' <returns>A string array of temp file paths containing all files searched and their contents.</returns>
    Public Shared Function PackagePages(Project As Project, Files As FileCollection, FBDocs As DocumentCollection, ZipContents As Boolean, ConvertCOLDtoTIFF As Boolean, IncludeAnnotations As Boolean) As String()
        ' IncludeCSV defaults to False.
        Return PackagePages(Project, Files, FBDocs, ZipContents, ConvertCOLDtoTIFF, IncludeAnnotations, False)
    End Function

    ''' <summary>
    ''' Returns A file path for the temporary stitched file of all images relating to the files and documents in the collections
    ''' </summary>
    ''' <param name="Project">A Fully loaded project</param>
    ''' <param name="Files">A File Collection of files to package</param>
    ''' <param name="FBDocs">A Document Collection of documents to package</param>
    ''' <param name="ZipContents"></param>
    ''' <param name="ConvertCOLDtoTIFF">If set to convert COLD to TIFF.</param>
    ''' <param name="IncludeAnnotations">Indicates whether to include annotations (arrow, highlight, text boxes)</param>
    ''' <param name="IncludeCSV">Indicates whether to include CSV file (if Zipping)</param>
    ''' <returns>A string array of temp file paths containing all files searched and their contents.</returns>
    Public Shared Function PackagePages(Project As Project, Files As FileCollection, FBDocs As DocumentCollection, ZipContents As Boolean, ConvertCOLDtoTIFF As Boolean, IncludeAnnotations As Boolean, IncludeCSV As Boolean) As String()
        ' The password defaults to an empty string, and the final argument is False. This is the
        ' same call the password overload makes when given "".
        Return PackagePages(Project, Files, FBDocs, ZipContents, ConvertCOLDtoTIFF, IncludeAnnotations, IncludeCSV, "", False)
    End Function

    ''' <summary>
    ''' Returns A file path for the temporary stitched file of all images relating to the files and documents in the collections
    ''' </summary>
    ''' <param name="Project">A Fully loaded project</param>
    ''' <param name="Files">A File Collection of files to package</param>
    ''' <param name="FBDocs">A Document Collection of documents to package</param>
    ''' <param name="ZipContents"></param>
    ''' <param name="ConvertCOLDtoTIFF">If set to convert COLD to TIFF.</param>
    ''' <param name="IncludeAnnotations">Indicates whether to include annotations (arrow, highlight, text boxes)</param>
    ''' <param name="IncludeCSV">Indicates whether to include CSV file (if Zipping)</param>
    ''' <param name="password">Encryption Password for Zip files</param>
    ''' <returns>A string array of temp file paths containing all files searched and their contents.</returns>
    Public Shared Function PackagePages(Project As Project, Files As FileCollection, FBDocs As DocumentCollection, ZipContents As Boolean, ConvertCOLDtoTIFF As Boolean, IncludeAnnotations As Boolean, IncludeCSV As Boolean, password As String) As String()
        ' The trailing False is passed on unchanged to the nine-parameter overload.
        Return PackagePages(Project, Files, FBDocs, ZipContents, ConvertCOLDtoTIFF, IncludeAnnotations, IncludeCSV, password, False)
    End Function

#End Region

#End Region

#End Region

End Class
