' Persists and lists records for the data layer by calling stored procedures through SqlClient on
' the shared connection MDataConn, using the shared timeout MCommandTimeout. The two list
' functions build a filtered, paged and sorted command from a collection's Filter and hand it to
' the inherited FillDataSet_Int, which produces the returned DataSet. Each save function copies
' one object's fields into input parameters and runs the procedure. It then reads the first row
' the procedure returns, writes a new key back onto the object only when the object arrived
' unsaved, and returns that key. No method here opens or closes the connection, so MDataConn must
' already be open when any of them runs.
#Region " Imports "

Imports JalneVan.Core
Imports System.Data.SqlClient
Imports Core.Models
Imports System.Data.Common
Imports Newtonsoft.Json
Imports ProjectLink.IMAPI

#End Region
Namespace Data

    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements System.Runtime.Serialization.ISerializable, JalneVan.Interfaces.iGetAppliedGroup

#Region " Declarations "




#End Region

#Region " Public Functions "

        ''' <summary>
        ''' Lists policies matching policies.Filter. Policy and project IDs, a set of status IDs, a
        ''' row window and a sort string are passed as procedure parameters. The returned DataSet
        ''' comes from FillDataSet_Int, which also gets the filter, the table name taken from
        ''' EnumTableNames.Policy, and the error code and message it uses on failure. The Using
        ''' block disposes the command once FillDataSet_Int has returned.
        ''' </summary>
        Public Overrides Function GetCollection_Policy(ByVal policies As PolicyCollection) As System.Data.DataSet
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_Policy_List"

                ' Filter values are passed as they are, with no default or zero check here, so any
                ' special meaning of zero for PolicyID or ProjectID lies in the procedure.
                dbCOM.Parameters.Add("PolicyID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("PolicyID").Direction = System.Data.ParameterDirection.Input
                ' Filter is read before any call is made, so a collection without a Filter fails
                ' while the parameters are built, before FillDataSet_Int and its error code are
                ' reached.
                dbCOM.Parameters("PolicyID").Value = policies.Filter.PolicyID

                dbCOM.Parameters.Add("ProjectID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("ProjectID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("ProjectID").Value = policies.Filter.ProjectID


                ' The status IDs travel as one comma-separated string of at most 4000 characters
                ' rather than as a table parameter, so the procedure has to split it.
                dbCOM.Parameters.Add("MultiStatusID", System.Data.SqlDbType.VarChar, 4000)
                dbCOM.Parameters("MultiStatusID").Direction = System.Data.ParameterDirection.Input

                Dim i As Integer
                Dim MultiID As String = String.Empty
                ' Every ID is followed by a comma, including the last: IDs 3 and 7 give "3,7,". An
                ' empty MultiStatusID list leaves the string empty.
                For i = 0 To policies.Filter.MultiStatusID.Count - 1
                    MultiID &= policies.Filter.MultiStatusID.Item(i) & ","
                Next i
                dbCOM.Parameters("MultiStatusID").Value = MultiID


                ' RangeBegin and RangeLength pick the window of rows for paging; the window is
                ' applied by the procedure, not in this method.
                dbCOM.Parameters.Add("RangeBegin", System.Data.SqlDbType.Int)
                dbCOM.Parameters("RangeBegin").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("RangeBegin").Value = policies.Filter.RangeBegin

                dbCOM.Parameters.Add("RangeLength", System.Data.SqlDbType.Int)
                dbCOM.Parameters("RangeLength").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("RangeLength").Value = policies.Filter.RangeLength

                ' Sort is forwarded as text of up to 2000 characters, in whatever form the
                ' procedure expects.
                dbCOM.Parameters.Add("Sort", System.Data.SqlDbType.VarChar, 2000)
                dbCOM.Parameters("Sort").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Sort").Value = policies.Filter.Sort

                Return Me.FillDataSet_Int(dbCOM, policies.Filter, EnumTableNames.Policy.ToString, ErrorCodes.Group_List_Error, My.Resources.ErrorMsgs_SQL.Populating_Groups)
            End Using
        End Function
        ''' <summary>
        ''' Lists policy rules by RuleID and PolicyID, with the same paging and sort parameters as
        ''' GetCollection_Policy. It returns the DataSet produced by FillDataSet_Int, using the
        ''' table name and error details given in that call.
        ''' </summary>
        Public Overrides Function GetCollection_PolicyRule(ByVal policyRules As PolicyRuleCollection) As System.Data.DataSet
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_PolicyRules_List"

                dbCOM.Parameters.Add("RuleID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("RuleID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("RuleID").Value = policyRules.Filter.RuleID

                dbCOM.Parameters.Add("PolicyID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("PolicyID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("PolicyID").Value = policyRules.Filter.PolicyID

                dbCOM.Parameters.Add("RangeBegin", System.Data.SqlDbType.Int)
                dbCOM.Parameters("RangeBegin").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("RangeBegin").Value = policyRules.Filter.RangeBegin

                dbCOM.Parameters.Add("RangeLength", System.Data.SqlDbType.Int)
                dbCOM.Parameters("RangeLength").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("RangeLength").Value = policyRules.Filter.RangeLength

                dbCOM.Parameters.Add("Sort", System.Data.SqlDbType.VarChar, 2000)
                dbCOM.Parameters("Sort").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Sort").Value = policyRules.Filter.Sort

                Return Me.FillDataSet_Int(dbCOM, policyRules.Filter, EnumTableNames.Policy.ToString, ErrorCodes.Group_List_Error, My.Resources.ErrorMsgs_SQL.Populating_Groups)
            End Using
        End Function
#End Region

#Region "Interactive Methods"

        ''' <summary>
        ''' Saves an IP address range. An IPAddressRangeID of 0 marks a new row, and after the
        ''' procedure runs, the key from its first result row is stored back on the object; a
        ''' nonzero ID is kept as sent. Start and end addresses are sent as text of up to 50
        ''' characters, so no address parsing or ordering check happens here.
        ''' </summary>
        Public Overrides Function SaveObjectItem_IPAddressRange(ByVal oIPAddressRange As IPAddressRange) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_IPAddressRange_Save"

                ' The ID goes in as an input for both new and existing rows; this method never
                ' sends Null for it.
                dbCOM.Parameters.Add("IPAddressRangeID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("IPAddressRangeID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("IPAddressRangeID").Value = oIPAddressRange.IPAddressRangeID

                dbCOM.Parameters.Add("StartIP", System.Data.SqlDbType.VarChar, 50)
                dbCOM.Parameters("StartIP").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("StartIP").Value = oIPAddressRange.StartIP

                dbCOM.Parameters.Add("EndIP", System.Data.SqlDbType.VarChar, 50)
                dbCOM.Parameters("EndIP").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("EndIP").Value = oIPAddressRange.EndIP

                dbCOM.Parameters.Add("Description", System.Data.SqlDbType.VarChar, 4000)
                dbCOM.Parameters("Description").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Description").Value = oIPAddressRange.Description

                ' Only the procedure call and the read sit inside the Try, so an exception while
                ' building the parameters above reaches the caller unwrapped.
                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        ' The result of Read is not tested. When the object is new and the
                        ' procedure returns no row, the Item access below throws and is wrapped by
                        ' the Catch. For an existing row the result is not read at all.
                        dbREAD.Read()
                        ' Example: a new range with ID 0 and a result row holding 42 leaves the
                        ' object with 42 and returns 42. A range sent with 15 returns 15, whatever
                        ' the row says.
                        If oIPAddressRange.IPAddressRangeID = 0 Then oIPAddressRange.IPAddressRangeID = dbREAD.Item("IPAddressRangeID")
                    End Using
                Catch ex As Exception
                    ' Any failure in running the procedure or reading its result is rethrown as
                    ' FBException with a fixed error code, and the original exception is kept as
                    ' the inner exception.
                    Throw New FBException(ErrorCodes.FileComment_Edit_Custom_Error, ex)
                End Try
                ' The reader has been closed by its Using block before this point, which matters
                ' because a connection without multiple active result sets allows only one open
                ' reader at a time.
                Return oIPAddressRange.IPAddressRangeID
            End Using

        End Function
        ''' <summary>
        ''' Saves an annotation on a document page. Its placement, colors, line width, text, font,
        ''' opacity and an optional binary payload are sent as parameters. A new AnnotationID is
        ''' taken from the first result row when the annotation arrived with 0.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Annotation(ByVal annotation As Annotation) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_Annotation_Save"

                dbCOM.Parameters.Add("AnnotationID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AnnotationID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnnotationID").Value = annotation.AnnotationID

                dbCOM.Parameters.Add("DocumentID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("DocumentID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("DocumentID").Value = annotation.DocumentID

                dbCOM.Parameters.Add("UserID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("UserID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("UserID").Value = annotation.UserID

                dbCOM.Parameters.Add("Type", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Type").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Type").Value = annotation.Type

                dbCOM.Parameters.Add("Page", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Page").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Page").Value = annotation.Page

                dbCOM.Parameters.Add("Number", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Number").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Number").Value = annotation.Number

                dbCOM.Parameters.Add("X", System.Data.SqlDbType.Int)
                dbCOM.Parameters("X").Direction = System.Data.ParameterDirection.Input
                ' Position and Font are dereferenced for their parts, so both must be set before
                ' saving. If either is missing, the method fails before the Try, and the exception
                ' is not wrapped in FBException.
                dbCOM.Parameters("X").Value = annotation.Position.X

                dbCOM.Parameters.Add("Y", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Y").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Y").Value = annotation.Position.Y

                dbCOM.Parameters.Add("Width", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Width").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Width").Value = annotation.Position.Width

                dbCOM.Parameters.Add("Height", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Height").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Height").Value = annotation.Position.Height

                dbCOM.Parameters.Add("Color", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Color").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Color").Value = annotation.Color

                dbCOM.Parameters.Add("FillColor", System.Data.SqlDbType.Int)
                dbCOM.Parameters("FillColor").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("FillColor").Value = annotation.FillColor

                dbCOM.Parameters.Add("LineWidth", System.Data.SqlDbType.Int)
                dbCOM.Parameters("LineWidth").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("LineWidth").Value = annotation.LineWidth

                dbCOM.Parameters.Add("Text", System.Data.SqlDbType.VarChar, 250)
                dbCOM.Parameters("Text").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Text").Value = annotation.Text

                dbCOM.Parameters.Add("FontSize", System.Data.SqlDbType.Int)
                dbCOM.Parameters("FontSize").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("FontSize").Value = annotation.Font.Size

                dbCOM.Parameters.Add("FontName", System.Data.SqlDbType.VarChar, 50)
                dbCOM.Parameters("FontName").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("FontName").Value = annotation.Font.Name

                dbCOM.Parameters.Add("FontStyle", System.Data.SqlDbType.Int)
                dbCOM.Parameters("FontStyle").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("FontStyle").Value = annotation.Font.Style

                dbCOM.Parameters.Add("Opacity", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Opacity").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Opacity").Value = annotation.Opacity

                ' The binary payload is stored as Base64 text in a Text parameter, not as binary.
                ' For example, the three bytes 1, 2, 3 become "AQID", and every 3 bytes grow to 4
                ' characters.
                dbCOM.Parameters.Add("BinaryData", System.Data.SqlDbType.Text)
                dbCOM.Parameters("BinaryData").Direction = System.Data.ParameterDirection.Input
                ' Nothing is sent as an empty string rather than DBNull. Convert.ToBase64String of
                ' a zero-length array is also an empty string, so an annotation with no data and
                ' one with an empty array are saved alike.
                If annotation.BinaryData Is Nothing Then
                    dbCOM.Parameters("BinaryData").Value = String.Empty
                Else
                    dbCOM.Parameters("BinaryData").Value = Convert.ToBase64String(annotation.BinaryData)
                End If

                dbCOM.Parameters.Add("LastUpdated", System.Data.SqlDbType.DateTime)
                dbCOM.Parameters("LastUpdated").Direction = System.Data.ParameterDirection.Input
                ' LastUpdated, LastUpdatedBy and CreatedBy are taken from the object; this method
                ' does not stamp the current time or user.
                dbCOM.Parameters("LastUpdated").Value = annotation.LastUpdated

                dbCOM.Parameters.Add("LastUpdatedBy", System.Data.SqlDbType.Int)
                dbCOM.Parameters("LastUpdatedBy").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("LastUpdatedBy").Value = annotation.LastUpdatedBy

                dbCOM.Parameters.Add("CreatedBy", System.Data.SqlDbType.Int)
                dbCOM.Parameters("CreatedBy").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("CreatedBy").Value = annotation.CreatedBy

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        ' The same key write-back applies as in the other saves: the result row is
                        ' consulted only when AnnotationID is 0.
                        If annotation.AnnotationID = 0 Then annotation.AnnotationID = dbREAD.Item("AnnotationID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Annotation_Commit_Error, ex)
                End Try
                Return annotation.AnnotationID
            End Using

        End Function

        ''' <summary>
        ''' Saves an anonymous visit, whose key is a string instead of a number. An empty
        ''' AnonVisitID marks a new visit and is replaced with the text form of the key the
        ''' procedure returns. Email, password hash, type, file, route path and status are passed
        ''' through unchanged; no hashing happens here.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonVisit(ByVal anonVisit As AnonVisit) As String
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_AnonVisit_Save"

                ' These VarChar parameters have no size given, so SqlClient sizes each one from
                ' the value assigned.
                dbCOM.Parameters.Add("AnonVisitID", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("AnonVisitID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonVisitID").Value = anonVisit.AnonVisitID

                dbCOM.Parameters.Add("Email", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("Email").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Email").Value = anonVisit.Email

                dbCOM.Parameters.Add("HashPassword", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("HashPassword").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("HashPassword").Value = anonVisit.HashPassword

                dbCOM.Parameters.Add("Type", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Type").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Type").Value = anonVisit.Type

                dbCOM.Parameters.Add("FileID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("FileID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("FileID").Value = anonVisit.FileID

                dbCOM.Parameters.Add("RoutePathID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("RoutePathID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("RoutePathID").Value = anonVisit.RoutePathID

                dbCOM.Parameters.Add("Status", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Status").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Status").Value = anonVisit.Status

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        ' In Visual Basic a Nothing string compares equal to "", so an AnonVisitID
                        ' of Nothing is also treated as new. ToString turns the key column's
                        ' value, whatever its type, into the text kept on the object.
                        If anonVisit.AnonVisitID = "" Then anonVisit.AnonVisitID = dbREAD.Item("AnonVisitID").ToString
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.AnonVisit_Commit_Error, ex)
                End Try
                Return anonVisit.AnonVisitID
            End Using

        End Function

        ''' <summary>
        ''' Saves a visit status, a text label with an integer key. A key of 0 means new and is
        ''' filled in from the procedure's result row.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonVisitStatus(ByVal anonVisitStatus As AnonVisitStatus) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_AnonVisitStatus_Save"

                dbCOM.Parameters.Add("AnonVisitStatusID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AnonVisitStatusID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonVisitStatusID").Value = anonVisitStatus.AnonVisitStatusID

                dbCOM.Parameters.Add("StatusText", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("StatusText").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("StatusText").Value = anonVisitStatus.StatusText

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        If anonVisitStatus.AnonVisitStatusID = 0 Then anonVisitStatus.AnonVisitStatusID = dbREAD.Item("AnonVisitStatusID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.AnonVisitStatus_Commit_Error, ex)
                End Try
                Return anonVisitStatus.AnonVisitStatusID
            End Using

        End Function

        ''' <summary>
        ''' Saves one form-history entry that links an anonymous visit to an e-form, a status and a
        ''' document. An AnonFormHistID of 0 marks a new entry, whose key is read back from the
        ''' result.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonFormHist(ByVal anonFormHist As AnonFormHist) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_AnonFormHist_Save"

                dbCOM.Parameters.Add("AnonFormHistID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AnonFormHistID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonFormHistID").Value = anonFormHist.AnonFormHistID

                dbCOM.Parameters.Add("AnonVisitID", System.Data.SqlDbType.UniqueIdentifier)
                dbCOM.Parameters("AnonVisitID").Direction = System.Data.ParameterDirection.Input
                ' The visit key is held as a string but sent as a UniqueIdentifier, so it must be
                ' text that New Guid can parse. An empty or malformed value throws FormatException
                ' here, and Nothing throws ArgumentNullException. Both happen before the Try, so
                ' they reach the caller without an FBException wrapper.
                dbCOM.Parameters("AnonVisitID").Value = New Guid(anonFormHist.AnonVisitID)

                dbCOM.Parameters.Add("EformID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("EformID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("EformID").Value = anonFormHist.EformID

                dbCOM.Parameters.Add("Status", System.Data.SqlDbType.Int)
                dbCOM.Parameters("Status").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Status").Value = anonFormHist.Status

                dbCOM.Parameters.Add("DocumentID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("DocumentID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("DocumentID").Value = anonFormHist.DocumentID

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        If anonFormHist.AnonFormHistID = 0 Then anonFormHist.AnonFormHistID = dbREAD.Item("AnonFormHistID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.AnonFormHist_Commit_Error, ex)
                End Try
                Return anonFormHist.AnonFormHistID
            End Using

        End Function

        Public Overrides Function SaveObjectItem_AnonFormHistStatus(ByVal anonFormHistStatus As AnonFormHistStatus) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_AnonFormHistStatus_Save"

                dbCOM.Parameters.Add("AnonFormHistStatusID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AnonFormHistStatusID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonFormHistStatusID").Value = anonFormHistStatus.AnonFormHistStatusID

                dbCOM.Parameters.Add("StatusText", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("StatusText").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("StatusText").Value = anonFormHistStatus.StatusText

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        If anonFormHistStatus.AnonFormHistStatusID = 0 Then anonFormHistStatus.AnonFormHistStatusID = dbREAD.Item("AnonFormHistStatusID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.AnonFormHistStatus_Commit_Error, ex)
                End Try
                Return anonFormHistStatus.AnonFormHistStatusID
            End Using

        End Function

        ''' <summary>
        ''' Saves a single key/value pair for the form-history entry named by AnonFormHistID. One
        ''' call stores one pair, so a form with several fields needs one call per field.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonFormData(ByVal anonFormData As AnonFormData) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_AnonFormData_Save"

                dbCOM.Parameters.Add("AnonFormDataID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AnonFormDataID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonFormDataID").Value = anonFormData.AnonFormDataID

                dbCOM.Parameters.Add("AnonFormHistID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AnonFormHistID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonFormHistID").Value = anonFormData.AnonFormHistID

                ' Key and Value are sent as plain text with no serialization or encoding here, so
                ' any structured answer must already be a string.
                dbCOM.Parameters.Add("Key", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("Key").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Key").Value = anonFormData.Key

                dbCOM.Parameters.Add("Value", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("Value").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Value").Value = anonFormData.Value

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        If anonFormData.AnonFormDataID = 0 Then anonFormData.AnonFormDataID = dbREAD.Item("AnonFormDataID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.AnonFormData_Commit_Error, ex)
                End Try
                Return anonFormData.AnonFormDataID
            End Using

        End Function

        ''' <summary>
        ''' Saves a password-reset token tied to an anonymous visit by its string key. The token
        ''' text, its expiry time and the used flag come from the object, and no expiry or reuse
        ''' check is made here.
        ''' </summary>
        Public Overrides Function SaveObjectItem_AnonResetPasswordToken(ByVal anonResetPasswordToken As AnonResetPasswordToken) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_AnonResetPasswordToken_Save"

                dbCOM.Parameters.Add("AnonResetPasswordTokenID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AnonResetPasswordTokenID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonResetPasswordTokenID").Value = anonResetPasswordToken.AnonResetPasswordTokenID

                dbCOM.Parameters.Add("Token", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("Token").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("Token").Value = anonResetPasswordToken.Token

                ' The expiry is sent exactly as the object holds it, with no time-zone conversion
                ' in this method.
                dbCOM.Parameters.Add("TokenExpires", System.Data.SqlDbType.DateTime)
                dbCOM.Parameters("TokenExpires").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("TokenExpires").Value = anonResetPasswordToken.TokenExpires

                ' IsUsed is sent as a Bit, so True becomes 1 and False becomes 0.
                dbCOM.Parameters.Add("IsUsed", System.Data.SqlDbType.Bit)
                dbCOM.Parameters("IsUsed").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("IsUsed").Value = anonResetPasswordToken.IsUsed

                ' Unlike SaveObjectItem_AnonFormHist, this method sends the visit key as VarChar,
                ' so any string is accepted and no Guid parsing happens on this side.
                dbCOM.Parameters.Add("AnonVisitID", System.Data.SqlDbType.VarChar)
                dbCOM.Parameters("AnonVisitID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AnonVisitID").Value = anonResetPasswordToken.AnonVisitID

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        If anonResetPasswordToken.AnonResetPasswordTokenID = 0 Then anonResetPasswordToken.AnonResetPasswordTokenID = dbREAD.Item("AnonResetPasswordTokenID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.AnonResetPasswordToken_Commit_Error, ex)
                End Try
                Return anonResetPasswordToken.AnonResetPasswordTokenID
            End Using

        End Function

        ''' <summary>
        ''' Saves an archive record for a project, with its archive, offline and sync dates and
        ''' users. Name and OfflineLoc are cut to their parameter sizes before sending.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Archive(ByVal archive As Archive) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_Archive_Save"

                dbCOM.Parameters.Add("ProjectID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("ProjectID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("ProjectID").Value = archive.ProjectID

                dbCOM.Parameters.Add("ArchiveID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("ArchiveID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("ArchiveID").Value = archive.ArchiveID

                dbCOM.Parameters.Add("Name", System.Data.SqlDbType.VarChar, 50)
                dbCOM.Parameters("Name").Direction = System.Data.ParameterDirection.Input
                ' The code pads with 50 spaces, takes the first 50 characters and trims both ends,
                ' which keeps at most 50 characters with the outer spaces removed. "Q1 backup"
                ' comes out unchanged. A 60-character name keeps its first 50 characters minus any
                ' trailing spaces. A Nothing name becomes "", because & treats Nothing as an empty
                ' string.
                dbCOM.Parameters("Name").Value = Trim(Left(archive.Name & Space(50), 50))

                dbCOM.Parameters.Add("ArchiveDate", System.Data.SqlDbType.DateTime)
                dbCOM.Parameters("ArchiveDate").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("ArchiveDate").Value = archive.ArchiveDate

                dbCOM.Parameters.Add("ArchiveUser", System.Data.SqlDbType.VarChar, 50)
                dbCOM.Parameters("ArchiveUser").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("ArchiveUser").Value = archive.ArchiveUser

                dbCOM.Parameters.Add("OfflineDate", System.Data.SqlDbType.DateTime)
                dbCOM.Parameters("OfflineDate").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("OfflineDate").Value = archive.OfflineDate

                dbCOM.Parameters.Add("OfflineUser", System.Data.SqlDbType.VarChar, 50)
                dbCOM.Parameters("OfflineUser").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("OfflineUser").Value = archive.OfflineUser

                dbCOM.Parameters.Add("SyncDate", System.Data.SqlDbType.DateTime)
                dbCOM.Parameters("SyncDate").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("SyncDate").Value = archive.SyncDate

                dbCOM.Parameters.Add("OfflineLoc", System.Data.SqlDbType.VarChar, 250)
                dbCOM.Parameters("OfflineLoc").Direction = System.Data.ParameterDirection.Input
                ' This applies the same padding, cutting and trimming as Name, but to 250
                ' characters, matching this parameter's size.
                dbCOM.Parameters("OfflineLoc").Value = Trim(Left(archive.OfflineLocation & Space(250), 250))

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        ' An archive sent with a nonzero ArchiveID keeps that ID; only a 0 is
                        ' replaced by the key from the result row.
                        If archive.ArchiveID = 0 Then archive.ArchiveID = dbREAD.Item("ArchiveID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Archive_Commit_Error, ex)
                End Try

                Return archive.ArchiveID
            End Using

        End Function


        ''' <summary>
        ''' Saves an audit entry for a project. The user and date come from the object, and a new
        ''' AuditID is read back when the entry arrived with 0.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Audit(ByVal audit As Audit) As Long
            Using dbCOM As New System.Data.SqlClient.SqlCommand

                dbCOM.Connection = MDataConn
                dbCOM.CommandTimeout = MCommandTimeout
                dbCOM.CommandType = System.Data.CommandType.StoredProcedure
                dbCOM.CommandText = "FB_Audit_Save"

                dbCOM.Parameters.Add("ProjectID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("ProjectID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("ProjectID").Value = audit.ProjectID


                dbCOM.Parameters.Add("AuditID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("AuditID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AuditID").Value = audit.AuditID

                dbCOM.Parameters.Add("UserID", System.Data.SqlDbType.Int)
                dbCOM.Parameters("UserID").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("UserID").Value = audit.UserID

                dbCOM.Parameters.Add("AuditDate", System.Data.SqlDbType.DateTime)
                dbCOM.Parameters("AuditDate").Direction = System.Data.ParameterDirection.Input
                dbCOM.Parameters("AuditDate").Value = audit.AuditDate

                Try
                    Using dbREAD As System.Data.SqlClient.SqlDataReader = dbCOM.ExecuteReader
                        dbREAD.Read()
                        ' For an existing entry, the key returned is the one already on the
                        ' object, not a value from the result row.
                        If audit.AuditID = 0 Then audit.AuditID = dbREAD.Item("AuditID")
                    End Using
                Catch ex As Exception
                    Throw New FBException(ErrorCodes.Audit_Commit_Error, ex)
                End Try
                Return audit.AuditID
            End Using

        End Function


#End Region

    End Class

End Namespace
