Imports System.Data.SqlClient
Imports JalneVan.Core.Exceptions
Imports ProjectLink.JalneVan.Core.Data

Namespace Data
    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements System.Runtime.Serialization.ISerializable, JalneVan.Interfaces.iGetAppliedGroup


        ''' <summary>
        ''' Saves a plugin through FB_Plugin_Save and returns its id. A PluginID of 0 marks a new
        ''' plugin, which takes the id from the first row the procedure returns. An existing plugin
        ''' keeps the id it came with. Only the password is changed before sending; every other
        ''' value goes out as it stands.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Plugin(plugin As Plugin) As Long
            Using Command As SqlClient.SqlCommand = New SqlClient.SqlCommand
                ' The command uses the class's shared connection, which must already be open for
                ' ExecuteReader to run. Disposing the command at End Using leaves that connection
                ' as it was.
                Command.Connection = MDataConn
                Command.CommandTimeout = MCommandTimeout
                Command.CommandType = System.Data.CommandType.StoredProcedure
                Command.CommandText = "FB_Plugin_Save"

                ' Sent as Int, so the id must fit in 32 bits even though the method returns a
                ' Long. Zero asks the procedure to insert.
                Command.Parameters.Add("PluginID", SqlDbType.Int)
                Command.Parameters("PluginID").Direction = ParameterDirection.Input
                Command.Parameters("PluginID").Value = plugin.PluginID

                Command.Parameters.Add("ProjectID", SqlDbType.Int)
                Command.Parameters("ProjectID").Direction = ParameterDirection.Input
                Command.Parameters("ProjectID").Value = plugin.ProjectID

                ' With an explicit size, SqlClient cuts a longer input string down to that size
                ' instead of failing. Names over 50 characters and paths over 250 are stored
                ' shortened.
                Command.Parameters.Add("Name", SqlDbType.VarChar, 50)
                Command.Parameters("Name").Direction = ParameterDirection.Input
                Command.Parameters("Name").Value = plugin.Name

                Command.Parameters.Add("IconNumber", SqlDbType.Int)
                Command.Parameters("IconNumber").Direction = ParameterDirection.Input
                Command.Parameters("IconNumber").Value = plugin.IconNumber

                Command.Parameters.Add("FilePath", SqlDbType.VarChar, 250)
                Command.Parameters("FilePath").Direction = ParameterDirection.Input
                Command.Parameters("FilePath").Value = plugin.FilePath

                Command.Parameters.Add("Rights", SqlDbType.Int)
                Command.Parameters("Rights").Direction = ParameterDirection.Input
                Command.Parameters("Rights").Value = plugin.Rights

                Command.Parameters.Add("Hidden", SqlDbType.Int)
                Command.Parameters("Hidden").Direction = ParameterDirection.Input
                Command.Parameters("Hidden").Value = plugin.Hidden

                Command.Parameters.Add("Type", SqlDbType.Int)
                Command.Parameters("Type").Direction = ParameterDirection.Input
                Command.Parameters("Type").Value = plugin.Type

                Command.Parameters.Add("ReplacePage", SqlDbType.Int)
                Command.Parameters("ReplacePage").Direction = ParameterDirection.Input
                Command.Parameters("ReplacePage").Value = plugin.ReplacePage

                Command.Parameters.Add("ViewerDisplay", SqlDbType.Int)
                Command.Parameters("ViewerDisplay").Direction = ParameterDirection.Input
                Command.Parameters("ViewerDisplay").Value = plugin.ViewerDisplay

                Command.Parameters.Add("WebViewerDisplay", SqlDbType.Int)
                Command.Parameters("WebViewerDisplay").Direction = ParameterDirection.Input
                Command.Parameters("WebViewerDisplay").Value = plugin.WebViewerDisplay

                Command.Parameters.Add("FileDetailDisplay", SqlDbType.Int)
                Command.Parameters("FileDetailDisplay").Direction = ParameterDirection.Input
                Command.Parameters("FileDetailDisplay").Value = plugin.FileDetailDisplay

                Command.Parameters.Add("DropDownDisplay", SqlDbType.Int)
                Command.Parameters("DropDownDisplay").Direction = ParameterDirection.Input
                Command.Parameters("DropDownDisplay").Value = plugin.DropDownDisplay

                Command.Parameters.Add("EnablePlugin", SqlDbType.Int)
                Command.Parameters("EnablePlugin").Direction = ParameterDirection.Input
                Command.Parameters("EnablePlugin").Value = plugin.EnablePlugin

                Command.Parameters.Add("AuthUser", SqlDbType.VarChar, 255)
                Command.Parameters("AuthUser").Direction = ParameterDirection.Input
                Command.Parameters("AuthUser").Value = plugin.AuthUser

                Command.Parameters.Add("AuthPassword", SqlDbType.VarChar, 255)
                Command.Parameters("AuthPassword").Direction = ParameterDirection.Input
                ' A password that is Nothing or empty is passed through unchanged, so only a
                ' non-empty password is encrypted. AuthUser above is always sent as plain text.
                If String.IsNullOrEmpty(plugin.AuthPassword) Then
                    Command.Parameters("AuthPassword").Value = plugin.AuthPassword
                Else
                    ' Each call builds a new encryptor with a fixed IV and key. Any code that
                    ' reads AuthPassword back must decrypt with the same pair.
                    Dim objEncryptor As New Encryption.TripleDES
                    objEncryptor.IV = "<TRIPLEDES_IV>"
                    objEncryptor.Key = "<TRIPLEDES_KEY>"
                    Dim byteCiphertext As Byte() = objEncryptor.EncryptString(plugin.AuthPassword)
                    ' The ciphertext bytes are Base64 encoded so they fit a VarChar column. Every
                    ' 3 bytes become 4 characters, so a 24-byte ciphertext becomes 32 characters.
                    ' The encoded text has to stay within the parameter's 255 characters.
                    Dim byteCiphertext_Base64String As String = Convert.ToBase64String(byteCiphertext)
                    Command.Parameters("AuthPassword").Value = byteCiphertext_Base64String
                End If
                Try
                    Using DataReader As SqlDataReader = Command.ExecuteReader
                        ' The result of Read is not checked. With no row, reading PluginID for a
                        ' new plugin throws, and that surfaces as a commit error. For an existing
                        ' plugin no column is read.
                        DataReader.Read()

                        ' Only a new plugin adopts the returned id. A NULL in that column makes
                        ' CLng throw.
                        If plugin.PluginID = 0 Then
                            plugin.PluginID = CLng(DataReader("PluginID"))
                        End If
                    End Using
                Catch ex As System.Exception
                    ' Any failure during execute or read, including timeouts and cast errors, is
                    ' rethrown as Plugin_Commit_Error carrying the original exception. Errors
                    ' while parameters are built happen before the Try and are not wrapped.
                    Throw New FBException(FBEnumerations.ErrorCodes.Plugin_Commit_Error, ex)
                End Try

                ' For a new plugin this is the id the database assigned; otherwise it is the id
                ' that came in.
                Return plugin.PluginID
            End Using
        End Function

        ''' <summary>
        ''' Saves a process route revision through FB_ProcessRouteRevision_Save and follows the same
        ''' rule as the plugin save. An id of 0 takes the id from the first returned row, and any
        ''' other id is kept.
        ''' </summary>
        Public Overrides Function SaveObjectItem_ProcessRouteRevision(ByVal processRouteRevision As ProcessRouteRevision) As Long
            Using Command As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Command.Connection = MDataConn
                Command.CommandTimeout = MCommandTimeout
                Command.CommandType = System.Data.CommandType.StoredProcedure
                Command.CommandText = "FB_ProcessRouteRevision_Save"

                Command.Parameters.Add("ProcessRouteRevisionID", SqlDbType.Int)
                Command.Parameters("ProcessRouteRevisionID").Direction = ParameterDirection.Input
                Command.Parameters("ProcessRouteRevisionID").Value = processRouteRevision.ProcessRouteRevisionID

                Command.Parameters.Add("RouteID", SqlDbType.Int)
                Command.Parameters("RouteID").Direction = ParameterDirection.Input
                Command.Parameters("RouteID").Value = processRouteRevision.RouteID

                Command.Parameters.Add("PublishedRouteID", SqlDbType.Int)
                Command.Parameters("PublishedRouteID").Direction = ParameterDirection.Input
                Command.Parameters("PublishedRouteID").Value = processRouteRevision.PublishedRouteID

                ' Major and Minor go out as two separate Int parameters. Version 2.5 reaches the
                ' procedure as MajorVersion 2 and MinorVersion 5.
                Command.Parameters.Add("MajorVersion", SqlDbType.Int)
                Command.Parameters("MajorVersion").Direction = ParameterDirection.Input
                Command.Parameters("MajorVersion").Value = processRouteRevision.Major

                Command.Parameters.Add("MinorVersion", SqlDbType.Int)
                Command.Parameters("MinorVersion").Direction = ParameterDirection.Input
                Command.Parameters("MinorVersion").Value = processRouteRevision.Minor

                Command.Parameters.Add("CreatedByUserID", SqlDbType.Int)
                Command.Parameters("CreatedByUserID").Direction = ParameterDirection.Input
                Command.Parameters("CreatedByUserID").Value = processRouteRevision.CreatedByUserID

                ' Notes longer than 1000 characters are cut to fit the declared size.
                Command.Parameters.Add("Notes", SqlDbType.VarChar, 1000)
                Command.Parameters("Notes").Direction = ParameterDirection.Input
                Command.Parameters("Notes").Value = processRouteRevision.Notes

                ' SQL datetime only holds dates from the year 1753 on. An unset Created such as
                ' DateTime.MinValue makes the execute fail inside the Try, so it arrives as a
                ' commit error.
                Command.Parameters.Add("Created", SqlDbType.DateTime)
                Command.Parameters("Created").Direction = ParameterDirection.Input
                Command.Parameters("Created").Value = processRouteRevision.Created

                Command.Parameters.Add("Published", SqlDbType.Bit)
                Command.Parameters("Published").Direction = ParameterDirection.Input
                ' IIf returns a boxed 1 or 0, which the Bit parameter reads as true or false.
                Command.Parameters("Published").Value = IIf(processRouteRevision.Published, 1, 0)

                ' A size of -1 declares varchar(max), so the diagram text is sent whole without
                ' being cut.
                Command.Parameters.Add("Diagram", SqlDbType.VarChar, -1)
                Command.Parameters("Diagram").Direction = ParameterDirection.Input
                Command.Parameters("Diagram").Value = processRouteRevision.Diagram

                Try
                    Using DataReader As SqlDataReader = Command.ExecuteReader
                        ' As in the plugin save, the result of Read is not checked. A new revision
                        ' with no returned row fails when its column is read.
                        DataReader.Read()

                        If processRouteRevision.ProcessRouteRevisionID = 0 Then
                            processRouteRevision.ProcessRouteRevisionID = CLng(DataReader("ProcessRouteRevisionID"))
                        End If
                    End Using
                Catch ex As System.Exception
                    ' Every failure during execute or read becomes
                    ' ProcessRouteRevision_Commit_Error, with the original exception wrapped
                    ' inside.
                    Throw New FBException(FBEnumerations.ErrorCodes.ProcessRouteRevision_Commit_Error, ex)
                End Try

                ' For a new revision this is the id the database assigned; otherwise it is the id
                ' that came in.
                Return processRouteRevision.ProcessRouteRevisionID
            End Using
        End Function

    End Class
End Namespace
