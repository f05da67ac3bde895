' Lists the plug-in classes found in the assemblies already loaded into the current application
' domain, as a read-only settings page. Init calls PopulatePluginList, which walks each assembly's
' public classes and matches their interface names against five plug-in interface names. For each
' match it creates an instance to read PluginName and adds a row with the name, module path, type
' name and a kind label. Rows whose name equals m_Name are skipped, which keeps this page out of
' its own list. The settings methods do no work and report success.
Imports System.Windows.Forms.ListViewItem
Imports System.Drawing

Public Class ctlPlugins
    Implements JalneVan.Interfaces.Viewers.iViewerSettings

    ''' <summary>
    ''' Returned by Category, so the host can group this page under a heading.
    ''' </summary>
    Private m_Category As String = "Plug-In Maintenance"
    ''' <summary>
    ''' Serves as this page's PluginName and as the filter in PopulatePluginList, so any plug-in
    ''' reporting this exact name is also left out of the list.
    ''' </summary>
    Private m_Name As String = "Loaded Plug-Ins"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public ReadOnly Property Category() As String Implements Interfaces.Viewers.iViewerSettings.Category
        Get
            Return m_Category
        End Get
    End Property

    ''' <summary>
    ''' Nothing is loaded, because the list is rebuilt from the loaded assemblies each time Init
    ''' runs.
    ''' </summary>
    Public Function GetSettings() As Boolean Implements Interfaces.Viewers.iViewerSettings.GetSettings
        Return True
    End Function

    Public ReadOnly Property Image() As Bitmap Implements Interfaces.Viewers.iViewerSettings.Image
        Get
            ' CType returns Nothing when the picture box has no image, and throws
            ' InvalidCastException if the image is not a Bitmap.
            Return CType(picImage.Image, Bitmap)
        End Get
    End Property

    ''' <summary>
    ''' DocumentViewer is not read. Any exception from populating is swallowed, so the page still
    ''' opens, possibly with a partial list.
    ''' </summary>
    Public Sub Init(ByVal DocumentViewer As Interfaces.Viewers.iDocumentViewer) Implements Interfaces.Viewers.iViewerSettings.Init
        Try
            PopulatePluginList()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub PopulatePluginList()

        ' Clearing first keeps repeated calls from duplicating rows.
        ListView1.Items.Clear()

        Try

            ' Only assemblies loaded at this moment are seen, so plug-ins in assemblies not yet
            ' loaded will not appear.
            Dim MyAssemblies() As System.Reflection.Assembly = AppDomain.CurrentDomain.GetAssemblies

            For Each MyAssembly As System.Reflection.Assembly In MyAssemblies

                Dim MyTypes() As Type = Nothing
                Try
                    ' GetTypes can throw when some types in an assembly fail to load. MyTypes then
                    ' stays Nothing and that whole assembly is skipped.
                    MyTypes = MyAssembly.GetTypes
                Catch ex As Exception

                End Try

                If MyTypes IsNot Nothing Then

                    For Each MyType As Type In MyTypes

                        ' IsPublic is False for nested types, so nested plug-in classes are never
                        ' listed.
                        If MyType.IsClass And MyType.IsPublic Then
                            Dim MyInterfaces() As Type = Nothing
                            Try
                                MyInterfaces = MyType.GetInterfaces
                            Catch ex As Exception

                            End Try

                            If Not MyInterfaces Is Nothing Then

                                ' Each interface is tested separately. A class that implements,
                                ' say, both iViewerPlugin and iViewerSettings gets two rows, one
                                ' labelled Viewer Plug-In and one labelled Settings Plug-In.
                                For Interfaces As Int32 = 0 To MyInterfaces.Length - 1

                                    ' Matching is by upper-cased full name rather than type
                                    ' identity, so any interface with this name matches whichever
                                    ' assembly defines it. If the later cast then fails, the Catch
                                    ' drops the row.
                                    If MyInterfaces(Interfaces).FullName IsNot Nothing AndAlso MyInterfaces(Interfaces).FullName.ToUpper = "JALNEVAN.INTERFACES.VIEWERS.IADMINVIEWERPLUGIN" Then

                                        Try
                                            ' CreateInstance needs a public parameterless
                                            ' constructor and runs it, with any side effects. A
                                            ' missing constructor or a failed conversion raises an
                                            ' exception, the Catch drops the row, and the scan
                                            ' continues.
                                            Dim PluginObj As JalneVan.Interfaces.Viewers.iAdminViewerPlugin = MyAssembly.CreateInstance(MyType.ToString)

                                            ' If PluginName is Nothing, VB treats it as an empty
                                            ' string here, so the test passes. The Trim on the
                                            ' next line then throws, and the row is skipped.
                                            If PluginObj.PluginName <> m_Name Then
                                                ' A blank or whitespace-only name, such as "  ",
                                                ' trims to "" and is shown as "< No Name >".
                                                ' Otherwise the untrimmed name is shown.
                                                Dim item As New ListViewItem(CStr(IIf(PluginObj.PluginName.Trim = "", "< No Name >", PluginObj.PluginName)))
                                                ListView1.Items.Add(item)
                                                ' Sub-items follow the column order: name, module
                                                ' file path, full type name, kind label.
                                                item.SubItems.Add(MyType.Module.FullyQualifiedName.ToString)
                                                item.SubItems.Add(MyType.ToString)
                                                item.SubItems.Add("Admin Plug-In")
                                            End If
                                        Catch ex As Exception

                                        End Try

                                    ElseIf MyInterfaces(Interfaces).FullName IsNot Nothing AndAlso MyInterfaces(Interfaces).FullName.ToUpper = "JALNEVAN.INTERFACES.VIEWERS.IVIEWERPLUGIN" Then

                                        Try
                                            ' Same steps as the admin case, labelled Viewer
                                            ' Plug-In.
                                            Dim PluginObj As JalneVan.Interfaces.Viewers.iViewerPlugin = MyAssembly.CreateInstance(MyType.ToString)

                                            If PluginObj.PluginName <> m_Name Then
                                                Dim item As New ListViewItem(CStr(IIf(PluginObj.PluginName.Trim = "", "< No Name >", PluginObj.PluginName)))
                                                ListView1.Items.Add(item)
                                                item.SubItems.Add(MyType.Module.FullyQualifiedName.ToString)
                                                item.SubItems.Add(MyType.ToString)
                                                item.SubItems.Add("Viewer Plug-In")
                                            End If
                                        Catch ex As Exception

                                        End Try

                                    ElseIf MyInterfaces(Interfaces).FullName IsNot Nothing AndAlso MyInterfaces(Interfaces).FullName.ToUpper = "JALNEVAN.INTERFACES.VIEWERS.IDOCVIEWPLUGIN" Then

                                        Try
                                            ' Same steps, labelled DocView Plug-In. The instance
                                            ' is typed as iDocViewPlugin from the
                                            ' JalneVan.Interfaces namespace.
                                            Dim PluginObj As JalneVan.Interfaces.iDocViewPlugin = MyAssembly.CreateInstance(MyType.ToString)

                                            If PluginObj.PluginName <> m_Name Then
                                                Dim item As New ListViewItem(CStr(IIf(PluginObj.PluginName.Trim = "", "< No Name >", PluginObj.PluginName)))
                                                ListView1.Items.Add(item)
                                                item.SubItems.Add(MyType.Module.FullyQualifiedName.ToString)
                                                item.SubItems.Add(MyType.ToString)
                                                item.SubItems.Add("DocView Plug-In")
                                            End If
                                        Catch ex As Exception

                                        End Try

                                    ElseIf MyInterfaces(Interfaces).FullName IsNot Nothing AndAlso MyInterfaces(Interfaces).FullName.ToUpper = "JALNEVAN.INTERFACES.VIEWERS.IVIEWERSETTINGS" Then

                                        Try
                                            ' This control itself matches here, and a second copy
                                            ' of it is created. That copy is then skipped because
                                            ' its name equals m_Name.
                                            Dim PluginObj As JalneVan.Interfaces.Viewers.iViewerSettings = MyAssembly.CreateInstance(MyType.ToString)

                                            If PluginObj.PluginName <> m_Name Then
                                                Dim item As New ListViewItem(CStr(IIf(PluginObj.PluginName.Trim = "", "< No Name >", PluginObj.PluginName)))
                                                ListView1.Items.Add(item)
                                                item.SubItems.Add(MyType.Module.FullyQualifiedName.ToString)
                                                item.SubItems.Add(MyType.ToString)
                                                item.SubItems.Add("Settings Plug-In")
                                            End If
                                        Catch ex As Exception

                                        End Try

                                    ElseIf MyInterfaces(Interfaces).FullName IsNot Nothing AndAlso MyInterfaces(Interfaces).FullName.ToUpper = "JALNEVAN.INTERFACES.VIEWERS.IREPORTVIEWERPLUGIN" Then

                                        Try
                                            ' Same steps, labelled Report Viewer Plug-In.
                                            Dim PluginObj As JalneVan.Interfaces.Viewers.iReportViewerPlugin = MyAssembly.CreateInstance(MyType.ToString)

                                            If PluginObj.PluginName <> m_Name Then
                                                Dim item As New ListViewItem(CStr(IIf(PluginObj.PluginName.Trim = "", "< No Name >", PluginObj.PluginName)))
                                                ListView1.Items.Add(item)
                                                item.SubItems.Add(MyType.Module.FullyQualifiedName.ToString)
                                                item.SubItems.Add(MyType.ToString)
                                                item.SubItems.Add("Report Viewer Plug-In")
                                            End If
                                        Catch ex As Exception

                                        End Try

                                    Else
                                        'Do Nothing
                                    End If

                                Next
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception

        End Try

        'This next line is a performance boost hack for the listview control.
        'If you don't do this, and you have a lot of plugins, it will freeze up the thread for a long time as it resizes the columns over and over.

        If ListView1.Items.Count > 0 Then
            ' Sizing once after all rows are added avoids repeated resizing. ColumnContent fits
            ' each column to its widest cell.
            ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        Else
            ' With no rows, sizing to content would collapse the columns, so the header text sets
            ' the widths instead.
            ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        End If


    End Sub

    Public ReadOnly Property PluginName() As String Implements Interfaces.Viewers.iViewerSettings.PluginName
        Get
            ' Also compared against each discovered plug-in's name in PopulatePluginList.
            Return m_Name
        End Get
    End Property

    Public Function SaveSettings() As Boolean Implements Interfaces.Viewers.iViewerSettings.SaveSettings
        ' There is nothing to persist, since the page only displays discovered plug-ins.
        Return True
    End Function

    Public Function SecurityBypass(ByVal Business As JalneVan.Business.Standard, ByVal AppliedGroup As JalneVan.Group) As Boolean Implements Interfaces.Viewers.iViewerSettings.SecurityBypass
        ' Returns False for every business and group, and neither argument is read.
        Return False
    End Function

    Public Function VerifySettings(ByRef ErrorMessage As String) As Boolean Implements Interfaces.Viewers.iViewerSettings.VerifySettings
        ' Always passes and leaves ErrorMessage unchanged.
        Return True
    End Function

End Class
