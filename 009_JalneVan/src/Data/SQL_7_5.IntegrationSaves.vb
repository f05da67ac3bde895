' Saves integration, integration parameter, integration resource, label, monitor, overlay and page
' objects, calling one stored procedure for each type on the class's shared connection MDataConn.
' Every save binds the object's properties as input parameters and runs the procedure with
' ExecuteReader. When the object's ID is 0, it copies the new ID from the first result row back
' into the object before returning it, and failures while executing are rethrown as FBException
' with a per-entity commit code. Overlay and page saves then write their file content, but only
' after the row is saved, to the names that GetOverlayFileName or GetPageFileName produce. Names
' starting with "S3:" go to S3 and all others go to disk, with an optional mirror copy. Page saves
' also re-encrypt content when MEncType is nonzero and delete inactive pages afterwards.
Imports JalneVan.ImageConverter
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Aspose.Words
Imports Aspose.Words.Drawing
Imports System.Drawing
Imports JalneVan.ServerClient
Imports JalneVan.FTS
Imports Aspose.Cells

Namespace Data
Partial Public Class SQL_7_5
Inherits BaseData
    Implements System.Runtime.Serialization.ISerializable, JalneVan.Interfaces.iGetAppliedGroup

#Region " Member variables "

#End Region
#Region " Save Methods "

        ''' <summary>
        ''' Inserts or updates one integration row. An IntegrationID of 0 marks a new row, and the
        ''' procedure must then return a first row with an IntegrationID column, which is written
        ''' back into the object so callers can use its ID right after the call. For an existing ID
        ''' the result row is read but ignored, and the passed ID comes back unchanged. If the
        ''' procedure returns no row while the ID is 0, reading the column throws inside the Try and
        ''' surfaces as Integration_Commit_Error.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Integration(ByVal integration As Integration.Integration) As Long
        Using cmd As New SqlCommand
            ' The command only borrows the shared connection. It is not opened here, and disposing
            ' the command at End Using leaves it open, so MDataConn must already be open and stays
            ' owned by the class.
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Integration_Save"
            cmd.Parameters.Add("IntegrationID", SqlDbType.Int)
            cmd.Parameters("IntegrationID").Direction = ParameterDirection.Input
            ' The ID is sent as a 32-bit Int parameter even though the method returns Long, so the
            ' value must fit in Int32. A larger one fails when the command executes and is
            ' reported as the commit error.
            cmd.Parameters("IntegrationID").Value = integration.IntegrationID
            cmd.Parameters.Add("ProjectID", SqlDbType.Int)
            cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            cmd.Parameters("ProjectID").Value = integration.ProjectID
            cmd.Parameters.Add("Type", SqlDbType.Int)
            cmd.Parameters("Type").Direction = ParameterDirection.Input
            cmd.Parameters("Type").Value = integration.Type
            ' With an explicit size, SqlClient cuts longer strings to that length, so a Name over
            ' 1024 characters is stored truncated rather than rejected. The same holds for the
            ' 2048-character settings below.
            cmd.Parameters.Add("Name", SqlDbType.VarChar, 1024)
            cmd.Parameters("Name").Direction = ParameterDirection.Input
            cmd.Parameters("Name").Value = integration.Name
            cmd.Parameters.Add("MiscSetting1", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting1").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting1").Value = integration.MiscSetting1
            cmd.Parameters.Add("MiscSetting2", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting2").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting2").Value = integration.MiscSetting2
            cmd.Parameters.Add("MiscSetting3", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting3").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting3").Value = integration.MiscSetting3
            cmd.Parameters.Add("MiscSetting4", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting4").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting4").Value = integration.MiscSetting4
            cmd.Parameters.Add("MiscSetting5", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting5").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting5").Value = integration.MiscSetting5
            ' Only execution and reading are inside the Try, so errors raised while building the
            ' parameters above propagate unwrapped.
            Try
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    reader.Read()
                    ' Only an ID of 0 is replaced, so an existing ID stays as the caller gave it
                    ' whatever the procedure returns.
                    If integration.IntegrationID = 0 Then integration.IntegrationID = CLng(reader("IntegrationID"))
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Integration_Commit_Error, ex)
            End Try

            Return integration.IntegrationID
        End Using
    End Function

    ''' <summary>
    ''' Uses the same insert-or-update pattern for one parameter under an integration resource,
    ''' reading a new ID from the IntegrationParamID column of the first result row. Because the
    ''' parameter carries IntegrationResourceID, a parameter of a new resource has to be saved after
    ''' that resource, whose ID is filled in only once SaveObjectItem_IntegrationResource returns.
    ''' </summary>
    Public Overrides Function SaveObjectItem_IntegrationParam(ByVal integrationParam As Integration.IntegrationParam) As Long
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_IntegrationParam_Save"
            cmd.Parameters.Add("IntegrationParamID", SqlDbType.Int)
            cmd.Parameters("IntegrationParamID").Direction = ParameterDirection.Input
            cmd.Parameters("IntegrationParamID").Value = integrationParam.IntegrationParamID
            cmd.Parameters.Add("IntegrationResourceID", SqlDbType.Int)
            cmd.Parameters("IntegrationResourceID").Direction = ParameterDirection.Input
            cmd.Parameters("IntegrationResourceID").Value = integrationParam.IntegrationResourceID
            cmd.Parameters.Add("Name", SqlDbType.VarChar, 1024)
            cmd.Parameters("Name").Direction = ParameterDirection.Input
            cmd.Parameters("Name").Value = integrationParam.Name
            cmd.Parameters.Add("Value", SqlDbType.VarChar, 1024)
            cmd.Parameters("Value").Direction = ParameterDirection.Input
            cmd.Parameters("Value").Value = integrationParam.Value
            cmd.Parameters.Add("Type", SqlDbType.Int)
            cmd.Parameters("Type").Direction = ParameterDirection.Input
            cmd.Parameters("Type").Value = integrationParam.Type
            ' ParentIntegrationParamID is passed as the object holds it. If it has to refer to a
            ' parameter that is itself new, that parameter must be saved first so its ID is no
            ' longer 0.
            cmd.Parameters.Add("ParentIntegrationParamID", SqlDbType.Int)
            cmd.Parameters("ParentIntegrationParamID").Direction = ParameterDirection.Input
            cmd.Parameters("ParentIntegrationParamID").Value = integrationParam.ParentIntegrationParamID
            Try
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    reader.Read()
                    If integrationParam.IntegrationParamID = 0 Then integrationParam.IntegrationParamID = CLng(reader("IntegrationParamID"))
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.IntegrationParam_Commit_Error, ex)
            End Try

            Return integrationParam.IntegrationParamID
        End Using
    End Function

    ''' <summary>
    ''' Uses the same pattern for an integration resource, which carries its IntegrationID, so a
    ''' resource of a new integration has to be saved after SaveObjectItem_Integration has assigned
    ''' that ID. The new ID is read from the IntegrationResourceID column.
    ''' </summary>
    Public Overrides Function SaveObjectItem_IntegrationResource(ByVal integrationResource As Integration.IntegrationResource) As Long
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_IntegrationResource_Save"
            cmd.Parameters.Add("IntegrationResourceID", SqlDbType.Int)
            cmd.Parameters("IntegrationResourceID").Direction = ParameterDirection.Input
            cmd.Parameters("IntegrationResourceID").Value = integrationResource.IntegrationResourceID
            cmd.Parameters.Add("IntegrationID", SqlDbType.Int)
            cmd.Parameters("IntegrationID").Direction = ParameterDirection.Input
            cmd.Parameters("IntegrationID").Value = integrationResource.IntegrationID
            cmd.Parameters.Add("Name", SqlDbType.VarChar, 1024)
            cmd.Parameters("Name").Direction = ParameterDirection.Input
            cmd.Parameters("Name").Value = integrationResource.Name
            cmd.Parameters.Add("MiscSetting1", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting1").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting1").Value = integrationResource.MiscSetting1
            cmd.Parameters.Add("MiscSetting2", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting2").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting2").Value = integrationResource.MiscSetting2
            cmd.Parameters.Add("MiscSetting3", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting3").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting3").Value = integrationResource.MiscSetting3
            cmd.Parameters.Add("MiscSetting4", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting4").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting4").Value = integrationResource.MiscSetting4
            cmd.Parameters.Add("MiscSetting5", SqlDbType.VarChar, 2048)
            cmd.Parameters("MiscSetting5").Direction = ParameterDirection.Input
            cmd.Parameters("MiscSetting5").Value = integrationResource.MiscSetting5
            ' A size of -1 maps to VARCHAR(MAX), so request and response payloads are not
            ' truncated, unlike the fixed-size strings above.
            cmd.Parameters.Add("RequestData", SqlDbType.VarChar, -1)
            cmd.Parameters("RequestData").Direction = ParameterDirection.Input
            cmd.Parameters("RequestData").Value = integrationResource.RequestData
            cmd.Parameters.Add("ResponseData", SqlDbType.VarChar, -1)
            cmd.Parameters("ResponseData").Direction = ParameterDirection.Input
            cmd.Parameters("ResponseData").Value = integrationResource.ResponseData
            Try
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    reader.Read()
                    If integrationResource.IntegrationResourceID = 0 Then integrationResource.IntegrationResourceID = CLng(reader("IntegrationResourceID"))
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.IntegrationResource_Commit_Error, ex)
            End Try

            Return integrationResource.IntegrationResourceID
        End Using
    End Function

    ''' <summary>
    ''' Saves a project label. The object's LabelID and Number go out as NetLabelID and
    ''' NetLabelNumber, and a new ID is read back from the NetLabelID result column. Renaming either
    ''' the procedure's names or the object's members must keep this mapping.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Label(ByVal label As ProjectLabel) As Long
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Label_Save"
            cmd.Parameters.Add("NetLabelID", SqlDbType.Int)
            cmd.Parameters("NetLabelID").Direction = ParameterDirection.Input
            cmd.Parameters("NetLabelID").Value = label.LabelID
            cmd.Parameters.Add("ProjectID", SqlDbType.Int)
            cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            cmd.Parameters("ProjectID").Value = label.ProjectID
            cmd.Parameters.Add("NetLabelNumber", SqlDbType.Int)
            cmd.Parameters("NetLabelNumber").Direction = ParameterDirection.Input
            cmd.Parameters("NetLabelNumber").Value = label.Number
            cmd.Parameters.Add("NetLabelsUser", SqlDbType.VarChar, 50)
            cmd.Parameters("NetLabelsUser").Direction = ParameterDirection.Input
            cmd.Parameters("NetLabelsUser").Value = label.UserName
            ' UserName and Password are sent as given, each cut to 50 characters.
            cmd.Parameters.Add("NetLabelsPass", SqlDbType.VarChar, 50)
            cmd.Parameters("NetLabelsPass").Direction = ParameterDirection.Input
            cmd.Parameters("NetLabelsPass").Value = label.Password
            cmd.Parameters.Add("StyleName", SqlDbType.VarChar, 50)
            cmd.Parameters("StyleName").Direction = ParameterDirection.Input
            cmd.Parameters("StyleName").Value = label.Name
            ' Adds one parameter per field, named Field1 through FieldN where N is
            ' FBFunctions.FieldCount, reading label.Field from index 1. With a FieldCount of 3,
            ' the procedure receives Field1, Field2 and Field3 from Field(1), Field(2) and
            ' Field(3). The procedure must declare every such parameter, and each value is
            ' truncated to 50 characters.
            For i As Integer = 1 To FBFunctions.FieldCount
                cmd.Parameters.Add("Field" + i.ToString, SqlDbType.VarChar, 50)
                cmd.Parameters("Field" + i.ToString).Direction = ParameterDirection.Input
                cmd.Parameters("Field" + i.ToString).Value = label.Field(i)
            Next
            Try
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    reader.Read()
                    ' The result column is NetLabelID, matching the input parameter name rather
                    ' than the LabelID property.
                    If label.LabelID = 0 Then label.LabelID = CLng(reader("NetLabelID"))
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Label_Commit_Error, ex)
            End Try

            Return label.LabelID
        End Using
    End Function

    ''' <summary>
    ''' Saves a server monitor definition. The ID is sent as ServerMonitorID, but a new ID is read
    ''' from a NetMonitorID column, so the procedure's result must use that name or a new monitor
    ''' fails with Monitor_Commit_Error.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Monitor(ByVal monitor As Monitor) As Long
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Monitor_Save"
            cmd.Parameters.Add("ServerMonitorID", SqlDbType.Int)
            cmd.Parameters("ServerMonitorID").Direction = ParameterDirection.Input
            cmd.Parameters("ServerMonitorID").Value = monitor.MonitorID
            cmd.Parameters.Add("DisplayName", SqlDbType.VarChar, 50)
            cmd.Parameters("DisplayName").Direction = ParameterDirection.Input
            cmd.Parameters("DisplayName").Value = monitor.Name

            cmd.Parameters.Add("Frequency", SqlDbType.Int)
            cmd.Parameters("Frequency").Direction = ParameterDirection.Input
            cmd.Parameters("Frequency").Value = monitor.Frequency

            cmd.Parameters.Add("CheckType", SqlDbType.Int)
            cmd.Parameters("CheckType").Direction = ParameterDirection.Input
            cmd.Parameters("CheckType").Value = monitor.CheckType
            cmd.Parameters.Add("Amount", SqlDbType.Int)
            cmd.Parameters("Amount").Direction = ParameterDirection.Input
            cmd.Parameters("Amount").Value = monitor.Amount
            cmd.Parameters.Add("Measure", SqlDbType.Int)
            cmd.Parameters("Measure").Direction = ParameterDirection.Input
            cmd.Parameters("Measure").Value = monitor.Measure
            cmd.Parameters.Add("Action", SqlDbType.Int)
            cmd.Parameters("Action").Direction = ParameterDirection.Input
            cmd.Parameters("Action").Value = monitor.Action
            cmd.Parameters.Add("Recipient", SqlDbType.VarChar, 250)
            cmd.Parameters("Recipient").Direction = ParameterDirection.Input
            cmd.Parameters("Recipient").Value = monitor.Recipient
            cmd.Parameters.Add("Entity", SqlDbType.VarChar, 250)
            cmd.Parameters("Entity").Direction = ParameterDirection.Input
            cmd.Parameters("Entity").Value = monitor.Entity
            cmd.Parameters.Add("ActionHours", SqlDbType.Int)
            cmd.Parameters("ActionHours").Direction = ParameterDirection.Input
            cmd.Parameters("ActionHours").Value = monitor.ActionHours
            cmd.Parameters.Add("ActionStepTo", SqlDbType.Int)
            cmd.Parameters("ActionStepTo").Direction = ParameterDirection.Input
            cmd.Parameters("ActionStepTo").Value = monitor.ActionStepTo
            cmd.Parameters.Add("ActionAssignTo", SqlDbType.Int)
            cmd.Parameters("ActionAssignTo").Direction = ParameterDirection.Input
            cmd.Parameters("ActionAssignTo").Value = monitor.ActionAssignTo
            ' ActionDate travels as an Int rather than a date type, so the object must hold it as
            ' a number that fits in Int32.
            cmd.Parameters.Add("ActionDate", SqlDbType.Int)
            cmd.Parameters("ActionDate").Direction = ParameterDirection.Input
            cmd.Parameters("ActionDate").Value = monitor.ActionDate
            cmd.Parameters.Add("ActionExec", SqlDbType.VarChar, 250)
            cmd.Parameters("ActionExec").Direction = ParameterDirection.Input
            cmd.Parameters("ActionExec").Value = monitor.ActionExec
            Try
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    reader.Read()
                    If monitor.MonitorID = 0 Then monitor.MonitorID = CLng(reader("NetMonitorID"))
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Monitor_Commit_Error, ex)
            End Try

            Return monitor.MonitorID
        End Using
    End Function

    ''' <summary>
    ''' Saves an overlay row, then writes up to three files for it in a fixed order: binary overlay
    ''' data, then image data, then definition data. Each step runs only when its byte array is
    ''' present and non-empty. The row is committed first, so the name helpers receive the overlay
    ''' with its ID set. A failure in any file step throws Overlay_Save_Error, leaves the saved row
    ''' and earlier files in place, and skips the later steps.
    ''' </summary>
    Public Overrides Function SaveObjectItem_Overlay(ByVal overlay As Overlay) As Long
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Overlay_Save"
            cmd.Parameters.Add("OverlayID", SqlDbType.Int)
            cmd.Parameters("OverlayID").Direction = ParameterDirection.Input
            cmd.Parameters("OverlayID").Value = overlay.OverlayID
            cmd.Parameters.Add("ProjectID", SqlDbType.Int)
            cmd.Parameters("ProjectID").Direction = ParameterDirection.Input
            cmd.Parameters("ProjectID").Value = overlay.ProjectID
            cmd.Parameters.Add("OverlayName", SqlDbType.VarChar, 50)
            cmd.Parameters("OverlayName").Direction = ParameterDirection.Input
            cmd.Parameters("OverlayName").Value = overlay.Name
            cmd.Parameters.Add("PageNum", SqlDbType.Int)
            cmd.Parameters("PageNum").Direction = ParameterDirection.Input
            cmd.Parameters("PageNum").Value = overlay.PageNumber
            cmd.Parameters.Add("FontName", SqlDbType.VarChar, 30)
            cmd.Parameters("FontName").Direction = ParameterDirection.Input
            cmd.Parameters("FontName").Value = overlay.FontName
            cmd.Parameters.Add("FontSize", SqlDbType.Int)
            cmd.Parameters("FontSize").Direction = ParameterDirection.Input
            cmd.Parameters("FontSize").Value = overlay.FontSize
            cmd.Parameters.Add("OffsetTop", SqlDbType.VarChar, 10)
            cmd.Parameters("OffsetTop").Direction = ParameterDirection.Input
            cmd.Parameters("OffsetTop").Value = overlay.OffsetTop
            cmd.Parameters.Add("LinePadding", SqlDbType.VarChar, 10)
            cmd.Parameters("LinePadding").Direction = ParameterDirection.Input
            ' The procedure's LinePadding parameter is filled from OffsetLeft, so keep this
            ' pairing when changing either side.
            cmd.Parameters("LinePadding").Value = overlay.OffsetLeft
            cmd.Parameters.Add("PageWidth ", SqlDbType.VarChar, 10)
            cmd.Parameters("PageWidth ").Direction = ParameterDirection.Input
            cmd.Parameters("PageWidth ").Value = overlay.PageWidth
            cmd.Parameters.Add("PageHeight ", SqlDbType.VarChar, 10)
            cmd.Parameters("PageHeight ").Direction = ParameterDirection.Input
            cmd.Parameters("PageHeight ").Value = overlay.PageHeight
            cmd.Parameters.Add("Extension", SqlDbType.VarChar, 10)
            cmd.Parameters("Extension").Direction = ParameterDirection.Input
            cmd.Parameters("Extension").Value = overlay.Extension
            cmd.Parameters.Add("Kerning", SqlDbType.Int)
            cmd.Parameters("Kerning").Direction = ParameterDirection.Input
            cmd.Parameters("Kerning").Value = overlay.kerning
            cmd.Parameters.Add("Leading", SqlDbType.Int)
            cmd.Parameters("Leading").Direction = ParameterDirection.Input
            cmd.Parameters("Leading").Value = overlay.Leading
            cmd.Parameters.Add("DividerName", SqlDbType.VarChar, 200)
            cmd.Parameters("DividerName").Direction = ParameterDirection.Input
            cmd.Parameters("DividerName").Value = overlay.Divider
            cmd.Parameters.Add("Mode", SqlDbType.Int)
            cmd.Parameters("Mode").Direction = ParameterDirection.Input
            cmd.Parameters("Mode").Value = overlay.Mode
            cmd.Parameters.Add("FontStyle", SqlDbType.VarChar, 30)
            cmd.Parameters("FontStyle").Direction = ParameterDirection.Input
            cmd.Parameters("FontStyle").Value = overlay.FontStyle
            Try
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    reader.Read()
                    ' The file steps below run only after this point, so a new overlay already has
                    ' its assigned ID when its file names are built.
                    If overlay.OverlayID = 0 Then overlay.OverlayID = CLng(reader("OverlayID"))
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Commit_Error, ex)
            End Try

            ' GetOverlayFileName returns the main name and fills mirrorFileName through its
            ' argument. An empty mirror name means no second copy is written.
            If overlay.BinaryData IsNot Nothing AndAlso overlay.BinaryData.Length > 0 Then
                Try
                    Dim mirrorFileName As String = String.Empty
                    Dim fileName As String = GetOverlayFileName(overlay, mirrorFileName)
                    ' The prefix test upper-cases the name first, so "s3:" and "S3:" both route to
                    ' S3, while any other name is written to disk.
                    If fileName.ToUpper().StartsWith("S3:") Then
                        JalneVan.AWS_S3.Functions.S3SaveBinaryData(overlay.BinaryData, fileName)
                    Else
                        overlay.SaveToDisk(fileName)
                    End If
                    If mirrorFileName <> String.Empty Then
                        If mirrorFileName.ToUpper().StartsWith("S3:") Then
                            JalneVan.AWS_S3.Functions.S3SaveBinaryData(overlay.BinaryData, mirrorFileName)
                        Else
                            overlay.SaveToDisk(mirrorFileName)
                        End If
                    End If
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Save_Error, ex)
                End Try
            End If

            ' Image bytes are handled in their own block, which recomputes both names, so an image
            ' is stored even when no binary overlay data was supplied.
            If overlay.ImageData IsNot Nothing AndAlso overlay.ImageData.Length > 0 Then
                Try
                    Dim mirrorFileName As String = String.Empty
                    Dim fileName As String = GetOverlayFileName(overlay, mirrorFileName)
                    ' Only the exact spellings ".OOVL" and ".oovl" are swapped, so "A.oovl"
                    ' becomes "A.jpg". The mirror name is changed the same way.
                    fileName = fileName.Replace(".OOVL", ".jpg").Replace(".oovl", ".jpg")
                    mirrorFileName = mirrorFileName.Replace(".OOVL", ".jpg").Replace(".oovl", ".jpg")
                    If fileName.ToUpper().StartsWith("S3:") Then
                        JalneVan.AWS_S3.Functions.S3SaveBinaryData(overlay.ImageData, fileName)
                    Else
                        overlay.SaveToDisk(fileName)
                    End If
                    ' The extension swap leaves an empty mirror name empty, so the mirror copy is
                    ' still skipped when the helper returned none.
                    If mirrorFileName <> String.Empty Then
                        If mirrorFileName.ToUpper().StartsWith("S3:") Then
                            JalneVan.AWS_S3.Functions.S3SaveBinaryData(overlay.ImageData, mirrorFileName)
                        Else
                            overlay.SaveToDisk(mirrorFileName)
                        End If
                    End If
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Save_Error, ex)
                End Try
            End If

            ' Definition data is written only when present. It is saved under the base name
            ' GetOverlayFileName returns with ".oovl", the name Overlay.SaveToDisk gives it, so on
            ' S3 it does not overwrite the binary overlay file. The mirror is handled the same way.
            If overlay.DefinitionData IsNot Nothing AndAlso overlay.DefinitionData.Length > 0 Then
                Try
                    Dim mirrorFileName As String = String.Empty
                    Dim fileName As String = GetOverlayFileName(overlay, mirrorFileName)
                    If fileName.ToUpper().StartsWith("S3:") Then
                        ' ChangeExtension replaces whatever follows the last dot, or appends when
                        ' there is none. Both "S3:b/p/7.dat" and "S3:b/p/7" become
                        ' "S3:b/p/7.oovl".
                        JalneVan.AWS_S3.Functions.S3SaveBinaryData(overlay.DefinitionData, System.IO.Path.ChangeExtension(fileName, ".oovl"))
                    Else
                        overlay.SaveToDisk(fileName)
                    End If
                    If mirrorFileName <> String.Empty Then
                        If mirrorFileName.ToUpper().StartsWith("S3:") Then
                            JalneVan.AWS_S3.Functions.S3SaveBinaryData(overlay.DefinitionData, System.IO.Path.ChangeExtension(mirrorFileName, ".oovl"))
                        Else
                            overlay.SaveToDisk(mirrorFileName)
                        End If
                    End If
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Overlay_Save_Error, ex)
                End Try
            End If

            ' The overlay's ID is returned whether or not any file was written.
            Return overlay.OverlayID
        End Using
    End Function

        ''' <summary>
        ''' Saves a page row, writes its content file when BinaryData is present, and deletes the
        ''' page when its status is Inactive. New IDs come from the PageID result column, as in the
        ''' other saves.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Page(ByVal page As Page) As Long
        Using cmd As New SqlCommand
            cmd.Connection = MDataConn
            cmd.CommandTimeout = MCommandTimeout
            cmd.CommandType = CommandType.StoredProcedure
            cmd.CommandText = "FB_Page_Save"
            cmd.Parameters.Add("PageID", SqlDbType.Int)
            cmd.Parameters("PageID").Direction = ParameterDirection.Input
            cmd.Parameters("PageID").Value = page.PageID
            cmd.Parameters.Add("PageNumber", SqlDbType.Int)
            cmd.Parameters("PageNumber").Direction = ParameterDirection.Input
            cmd.Parameters("PageNumber").Value = page.Number
            cmd.Parameters.Add("DocumentID", SqlDbType.Int)
            cmd.Parameters("DocumentID").Direction = ParameterDirection.Input
            cmd.Parameters("DocumentID").Value = page.DocumentID
            cmd.Parameters.Add("Status", SqlDbType.Int)
            cmd.Parameters("Status").Direction = ParameterDirection.Input
            cmd.Parameters("Status").Value = page.Status
            cmd.Parameters.Add("Extension", SqlDbType.VarChar, 10)
            cmd.Parameters("Extension").Direction = ParameterDirection.Input
            cmd.Parameters("Extension").Value = page.Extension
            ' SmallDateTime keeps only minute precision, so seconds in CreatedDate are rounded
            ' when stored, and a value outside its range fails when the command runs.
            cmd.Parameters.Add("CreatedDate", SqlDbType.SmallDateTime)
            cmd.Parameters("CreatedDate").Direction = ParameterDirection.Input
            cmd.Parameters("CreatedDate").Value = page.CreatedDate
            cmd.Parameters.Add("CreatedBy", SqlDbType.Int)
            cmd.Parameters("CreatedBy").Direction = ParameterDirection.Input
            cmd.Parameters("CreatedBy").Value = page.CreatedBy
            cmd.Parameters.Add("Width", SqlDbType.Int)
            cmd.Parameters("Width").Direction = ParameterDirection.Input
            cmd.Parameters("Width").Value = page.Width
            cmd.Parameters.Add("Height", SqlDbType.Int)
            cmd.Parameters("Height").Direction = ParameterDirection.Input
            cmd.Parameters("Height").Value = page.Height
            cmd.Parameters.Add("BinarySize", SqlDbType.Int)
            cmd.Parameters("BinarySize").Direction = ParameterDirection.Input
            cmd.Parameters("BinarySize").Value = page.BinarySize

            Try
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    reader.Read()
                    If page.PageID = 0 Then page.PageID = CLng(reader("PageID"))
                End Using
            Catch ex As Exception
                Throw New FBException(FBEnumerations.ErrorCodes.Page_Commit_Error, ex)
            End Try

            ' Only non-empty content triggers the file step, so a page saved with no bytes only
            ' updates its row.
            If page.BinaryData IsNot Nothing AndAlso page.BinaryData.Length > 0 Then
                Try
                    Dim mirrorFileName As String = String.Empty
                    Dim fileName As String = GetPageFileName(page, mirrorFileName)
                    ' When MEncType is nonzero, the content is re-encrypted before writing. Data
                    ' that FBFunctions.IsDataEncrypted recognises is decrypted first, so bytes
                    ' encrypted by an earlier save are not wrapped a second time. The result is
                    ' then encrypted again, and FBFunctions.AddEncHeader adds its header to the
                    ' encrypted bytes.
                    If MEncType <> 0 Then
                        Dim data As Byte() = page.BinaryData
                        If FBFunctions.IsDataEncrypted(data) Then data = DecryptData(data)
                        data = EncryptData(data)
                        data = FBFunctions.AddEncHeader(data)
                        ' Replacing page.BinaryData means the caller's object holds the encrypted
                        ' bytes afterwards, and both the main and mirror S3 writes below send this
                        ' form. With MEncType 0, the bytes are written exactly as supplied.
                        page.BinaryData = data
                    End If
                    If fileName.ToUpper().StartsWith("S3:") Then
                        JalneVan.AWS_S3.Functions.S3SaveBinaryData(page.BinaryData, fileName)
                    Else
                        page.SaveToDisk(fileName)
                    End If
                    If mirrorFileName <> String.Empty Then
                        If mirrorFileName.ToUpper().StartsWith("S3:") Then
                            JalneVan.AWS_S3.Functions.S3SaveBinaryData(page.BinaryData, mirrorFileName)
                        Else
                            page.SaveToDisk(mirrorFileName)
                        End If
                    End If
                Catch ex As Exception
                    Throw New FBException(FBEnumerations.ErrorCodes.Page_Save_Error, ex)
                End Try
            End If

            ' An inactive page is still saved and its file written before DeleteObjectItem_Page
            ' runs. This call is outside any Try, so its errors reach the caller unwrapped, and
            ' the page's ID is returned only if it succeeds.
            If page.Status = FBEnumerations.PageStatus.Inactive Then DeleteObjectItem_Page(page)

            Return page.PageID
        End Using
    End Function

#End Region

End Class
End Namespace
