' Persists a Project through the FB_Project_Save stored procedure and returns the project's key.
' SaveObjectItem_Project maps the project's settings onto named input parameters, turning flag
' properties into 1 or 0, and runs the procedure on the class's shared MDataConn connection. When
' the project's ProjectID is still 0, it reads the key the procedure returns back into the object.
' It then copies that key onto the project's child collections, so archives, audits, batches,
' fields, routes and the others carry the saved project's ID. The connection is used here but
' never opened or closed, so it must already be open when the method is called.
Option Strict On
Imports System.Data
Imports System.Data.SqlClient
Imports JalneVan.ClientServer
Imports JalneVan.DocumentManager
Imports JalneVan.Interfaces
Imports Aspose.Words
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports System.IO
Imports Xceed.Compression
Imports System.Net.Mail
Imports System.ServiceModel
Imports JalneVan.Core.Extensions

Namespace Data
    Partial Public Class SQL_7_5
        Inherits BaseData
        Implements Runtime.Serialization.ISerializable, iGetAppliedGroup

        ''' <summary>
        ''' Returns project.ProjectID after the save. For an existing project this is the ID passed
        ''' in; for a new one (ID 0) it is the ID read from the procedure's first result row. The
        ''' project object is changed in place, both its ProjectID and the IDs of its children, so
        ''' callers holding it see the new key even if they ignore the return value.
        ''' </summary>
        Public Overrides Function SaveObjectItem_Project(project As Project) As Long

            ' The Using block disposes only the command, and MDataConn stays as it was for other
            ' calls on this class. MCommandTimeout limits how long the procedure may run before
            ' ExecuteReader throws.
            Using MCmd As New SqlCommand
                MCmd.Connection = MDataConn
                MCmd.CommandTimeout = MCommandTimeout
                MCmd.CommandType = CommandType.StoredProcedure
                ' Because this is a stored procedure call, CommandText holds only the procedure
                ' name. All values travel as typed parameters instead of being concatenated into
                ' SQL text.
                MCmd.CommandText = "FB_Project_Save"

                ' A ProjectID of 0 marks a project that is not yet stored. The procedure receives
                ' the value as given, and the code below reads a key back only in that case.
                MCmd.Parameters.Add("ProjectID", SqlDbType.Int)
                MCmd.Parameters("ProjectID").Direction = ParameterDirection.Input
                MCmd.Parameters("ProjectID").Value = project.ProjectID

                MCmd.Parameters.Add("ProjectName", SqlDbType.VarChar, 50)
                MCmd.Parameters("ProjectName").Direction = ParameterDirection.Input
                ' Double-quote characters are removed from the name before saving, so a name typed
                ' as Main "North" Site is stored as Main North Site. Replace is called directly on
                ' Name, so a Nothing name raises NullReferenceException here, before the Try, and
                ' is therefore not wrapped in FBException.
                MCmd.Parameters("ProjectName").Value = project.Name.Replace("""", String.Empty)

                MCmd.Parameters.Add("ProjectType", SqlDbType.VarChar, 50)
                MCmd.Parameters("ProjectType").Direction = ParameterDirection.Input
                ' ProjectType gets the same quote stripping and behaves the same way when it is
                ' Nothing. Other string parameters, such as the labels and e-mail lists, are sent
                ' unmodified.
                MCmd.Parameters("ProjectType").Value = project.ProjectType.Replace("""", String.Empty)

                MCmd.Parameters.Add("Hidden", SqlDbType.Bit)
                MCmd.Parameters("Hidden").Direction = ParameterDirection.Input
                ' Boolean settings become 1 or 0 through IIf. IIf returns Object, which is what
                ' SqlParameter.Value accepts, so Option Strict allows it. The declared SqlDbType
                ' varies from setting to setting (Bit here, Int for Imaging and several later
                ' flags), but the value sent is 1 or 0 either way.
                MCmd.Parameters("Hidden").Value = IIf(project.Hidden, 1, 0)

                MCmd.Parameters.Add("Imaging", SqlDbType.Int)
                MCmd.Parameters("Imaging").Direction = ParameterDirection.Input
                MCmd.Parameters("Imaging").Value = IIf(project.Imaging, 1, 0)

                MCmd.Parameters.Add("Boxes", SqlDbType.Bit)
                MCmd.Parameters("Boxes").Direction = ParameterDirection.Input
                MCmd.Parameters("Boxes").Value = IIf(project.EnableBoxes, 1, 0)

                MCmd.Parameters.Add("RequireBox", SqlDbType.Bit)
                MCmd.Parameters("RequireBox").Direction = ParameterDirection.Input
                MCmd.Parameters("RequireBox").Value = IIf(project.RequireBox, 1, 0)

                MCmd.Parameters.Add("RememberBox", SqlDbType.Bit)
                MCmd.Parameters("RememberBox").Direction = ParameterDirection.Input
                MCmd.Parameters("RememberBox").Value = IIf(project.RememberBox, 1, 0)

                MCmd.Parameters.Add("FullText", SqlDbType.Bit)
                MCmd.Parameters("FullText").Direction = ParameterDirection.Input
                MCmd.Parameters("FullText").Value = IIf(project.EnableFullText, 1, 0)

                MCmd.Parameters.Add("MultiKey", SqlDbType.Bit)
                MCmd.Parameters("MultiKey").Direction = ParameterDirection.Input
                MCmd.Parameters("MultiKey").Value = IIf(project.EnableMultiKeySearch, 1, 0)

                MCmd.Parameters.Add("CAR", SqlDbType.Bit)
                MCmd.Parameters("CAR").Direction = ParameterDirection.Input
                MCmd.Parameters("CAR").Value = IIf(project.EnableCAR, 1, 0)

                MCmd.Parameters.Add("TaskManager", SqlDbType.Bit)
                MCmd.Parameters("TaskManager").Direction = ParameterDirection.Input
                MCmd.Parameters("TaskManager").Value = IIf(project.EnableTaskManager, 1, 0)

                MCmd.Parameters.Add("MultiLevel", SqlDbType.Bit)
                MCmd.Parameters("MultiLevel").Direction = ParameterDirection.Input
                MCmd.Parameters("MultiLevel").Value = IIf(project.EnableSeparators, 1, 0)

                MCmd.Parameters.Add("Revisions", SqlDbType.Bit)
                MCmd.Parameters("Revisions").Direction = ParameterDirection.Input
                MCmd.Parameters("Revisions").Value = IIf(project.EnableRevisions, 1, 0)

                MCmd.Parameters.Add("NumRevisions", SqlDbType.Int)
                MCmd.Parameters("NumRevisions").Direction = ParameterDirection.Input
                ' NumRevisions and the other numeric settings are forwarded unchanged. No range
                ' check happens in this method, so a negative or oversized value reaches the
                ' procedure as it is.
                MCmd.Parameters("NumRevisions").Value = project.NumRevisions

                MCmd.Parameters.Add("NewDocRoute", SqlDbType.Int)
                MCmd.Parameters("NewDocRoute").Direction = ParameterDirection.Input
                MCmd.Parameters("NewDocRoute").Value = project.NewDocRoute

                MCmd.Parameters.Add("NewDocRouteAction", SqlDbType.Int)
                MCmd.Parameters("NewDocRouteAction").Direction = ParameterDirection.Input
                MCmd.Parameters("NewDocRouteAction").Value = project.NewDocRouteAction

                MCmd.Parameters.Add("FileRoomEmails", SqlDbType.VarChar, 250)
                MCmd.Parameters("FileRoomEmails").Direction = ParameterDirection.Input
                ' FileRoomEmails and ScanEmails are declared VarChar(250). The scan list comes
                ' from the BatchEmails property, so the property name and the parameter name
                ' differ.
                MCmd.Parameters("FileRoomEmails").Value = project.FileRoomEmails

                MCmd.Parameters.Add("ScanEmails", SqlDbType.VarChar, 250)
                MCmd.Parameters("ScanEmails").Direction = ParameterDirection.Input
                MCmd.Parameters("ScanEmails").Value = project.BatchEmails

                MCmd.Parameters.Add("Locking", SqlDbType.Int)
                MCmd.Parameters("Locking").Direction = ParameterDirection.Input
                ' The Locking parameter is filled from LockingRights as a plain Int.
                MCmd.Parameters("Locking").Value = project.LockingRights

                MCmd.Parameters.Add("IndexDividers", SqlDbType.Int)
                MCmd.Parameters("IndexDividers").Direction = ParameterDirection.Input
                ' IndexDividers and IndexSeparators carry the divider and separator memory flags
                ' as Int 1 or 0 rather than as Bit.
                MCmd.Parameters("IndexDividers").Value = IIf(project.EnableDividerMemory, 1, 0)

                MCmd.Parameters.Add("IndexSeparators", SqlDbType.Int)
                MCmd.Parameters("IndexSeparators").Direction = ParameterDirection.Input
                MCmd.Parameters("IndexSeparators").Value = IIf(project.EnableSeparatorMemory, 1, 0)

                MCmd.Parameters.Add("RememberSubDividersAdded", SqlDbType.Int)
                MCmd.Parameters("RememberSubDividersAdded").Direction = ParameterDirection.Input
                ' RememberSubDividersAdded is passed as its own value, not through IIf like the
                ' neighbouring flags.
                MCmd.Parameters("RememberSubDividersAdded").Value = project.RememberSubDividersAdded

                MCmd.Parameters.Add("FieldSecurity", SqlDbType.Int)
                MCmd.Parameters("FieldSecurity").Direction = ParameterDirection.Input
                MCmd.Parameters("FieldSecurity").Value = IIf(project.EnableFieldSecurity, 1, 0)

                MCmd.Parameters.Add("FileTracking", SqlDbType.Int)
                MCmd.Parameters("FileTracking").Direction = ParameterDirection.Input
                MCmd.Parameters("FileTracking").Value = IIf(project.EnableFileTracking, 1, 0)

                MCmd.Parameters.Add("LockDiv", SqlDbType.Int)
                MCmd.Parameters("LockDiv").Direction = ParameterDirection.Input
                ' LockDiv is the inverse of EnableManualDividerEntry: manual entry enabled (True)
                ' sends 0, and disabled (False) sends 1. Swapping the IIf branches would lock
                ' dividers exactly when manual entry is meant to be allowed.
                MCmd.Parameters("LockDiv").Value = IIf(project.EnableManualDividerEntry, 0, 1)

                MCmd.Parameters.Add("LockSep", SqlDbType.Int)
                MCmd.Parameters("LockSep").Direction = ParameterDirection.Input
                ' LockSep applies the same inversion for separators: True for
                ' EnableManualSeparatorEntry sends 0, and False sends 1.
                MCmd.Parameters("LockSep").Value = IIf(project.EnableManualSeparatorEntry, 0, 1)

                MCmd.Parameters.Add("EnableManualSubDividerEntry", SqlDbType.Int)
                MCmd.Parameters("EnableManualSubDividerEntry").Direction = ParameterDirection.Input
                ' The sub-divider counterpart is sent under its own name and without inversion, so
                ' the procedure receives the raw property value rather than a derived lock flag.
                MCmd.Parameters("EnableManualSubDividerEntry").Value = project.EnableManualSubDividerEntry

                MCmd.Parameters.Add("SeparatorSecurity", SqlDbType.Int)
                MCmd.Parameters("SeparatorSecurity").Direction = ParameterDirection.Input
                MCmd.Parameters("SeparatorSecurity").Value = IIf(project.EnableSeparatorSecurity, 1, 0)

                MCmd.Parameters.Add("DividerSecurity", SqlDbType.Int)
                MCmd.Parameters("DividerSecurity").Direction = ParameterDirection.Input
                MCmd.Parameters("DividerSecurity").Value = IIf(project.EnableDividerSecurity, 1, 0)

                MCmd.Parameters.Add("SepSortDescending", SqlDbType.Int)
                MCmd.Parameters("SepSortDescending").Direction = ParameterDirection.Input
                ' SepSortDescending and DivSortDescending take SortSeparators and SortDividers
                ' directly as Int values; SortSubDividers follows the same pattern.
                MCmd.Parameters("SepSortDescending").Value = project.SortSeparators

                MCmd.Parameters.Add("DivSortDescending", SqlDbType.Int)
                MCmd.Parameters("DivSortDescending").Direction = ParameterDirection.Input
                MCmd.Parameters("DivSortDescending").Value = project.SortDividers

                MCmd.Parameters.Add("SortSubDividers", SqlDbType.Int)
                MCmd.Parameters("SortSubDividers").Direction = ParameterDirection.Input
                MCmd.Parameters("SortSubDividers").Value = project.SortSubDividers

                MCmd.Parameters.Add("SaveStyle", SqlDbType.Int)
                MCmd.Parameters("SaveStyle").Direction = ParameterDirection.Input
                ' SaveStyle, ServerID, RemoteID and Status use the same direct Int mapping, with
                ' no conversion in this method.
                MCmd.Parameters("SaveStyle").Value = project.SaveStyle

                MCmd.Parameters.Add("SeparatorLabel", SqlDbType.VarChar, 250)
                MCmd.Parameters("SeparatorLabel").Direction = ParameterDirection.Input
                MCmd.Parameters("SeparatorLabel").Value = project.SeparatorLabel

                MCmd.Parameters.Add("DividerLabel", SqlDbType.VarChar, 250)
                MCmd.Parameters("DividerLabel").Direction = ParameterDirection.Input
                MCmd.Parameters("DividerLabel").Value = project.DividerLabel

                MCmd.Parameters.Add("SubDividerLabel", SqlDbType.VarChar, 250)
                MCmd.Parameters("SubDividerLabel").Direction = ParameterDirection.Input
                MCmd.Parameters("SubDividerLabel").Value = project.SubDividerLabel

                MCmd.Parameters.Add("ServerID", SqlDbType.Int)
                MCmd.Parameters("ServerID").Direction = ParameterDirection.Input
                MCmd.Parameters("ServerID").Value = project.ServerID

                MCmd.Parameters.Add("ReportViewer", SqlDbType.Int)
                MCmd.Parameters("ReportViewer").Direction = ParameterDirection.Input
                MCmd.Parameters("ReportViewer").Value = IIf(project.ReportViewer, 1, 0)

                MCmd.Parameters.Add("ShowChangeDate", SqlDbType.Int)
                MCmd.Parameters("ShowChangeDate").Direction = ParameterDirection.Input
                MCmd.Parameters("ShowChangeDate").Value = IIf(project.ShowChangeDate, 1, 0)

                MCmd.Parameters.Add("EnableWFQueueSelection", SqlDbType.Int)
                MCmd.Parameters("EnableWFQueueSelection").Direction = ParameterDirection.Input
                MCmd.Parameters("EnableWFQueueSelection").Value = IIf(project.EnableWFQueueSelection, 1, 0)

                MCmd.Parameters.Add("AllowUnsign", SqlDbType.Int)
                MCmd.Parameters("AllowUnsign").Direction = ParameterDirection.Input
                MCmd.Parameters("AllowUnsign").Value = IIf(project.AllowUnsign, 1, 0)

                MCmd.Parameters.Add("InteractiveRevisions", SqlDbType.Int)
                MCmd.Parameters("InteractiveRevisions").Direction = ParameterDirection.Input
                MCmd.Parameters("InteractiveRevisions").Value = IIf(project.EnableInteractiveRevisions, 1, 0)

                MCmd.Parameters.Add("WFShowDivider", SqlDbType.Int)
                MCmd.Parameters("WFShowDivider").Direction = ParameterDirection.Input
                MCmd.Parameters("WFShowDivider").Value = IIf(project.WFShowDivider, 1, 0)

                MCmd.Parameters.Add("WFShowAssignedBy", SqlDbType.Int)
                MCmd.Parameters("WFShowAssignedBy").Direction = ParameterDirection.Input
                MCmd.Parameters("WFShowAssignedBy").Value = IIf(project.WFShowAssignedBy, 1, 0)

                MCmd.Parameters.Add("WFShowStartDate", SqlDbType.Int)
                MCmd.Parameters("WFShowStartDate").Direction = ParameterDirection.Input
                MCmd.Parameters("WFShowStartDate").Value = IIf(project.WFShowStartDate, 1, 0)

                MCmd.Parameters.Add("WFShowDueDate", SqlDbType.Int)
                MCmd.Parameters("WFShowDueDate").Direction = ParameterDirection.Input
                MCmd.Parameters("WFShowDueDate").Value = IIf(project.WFShowDueDate, 1, 0)

                MCmd.Parameters.Add("WFShowBatchDate", SqlDbType.Int)
                MCmd.Parameters("WFShowBatchDate").Direction = ParameterDirection.Input
                MCmd.Parameters("WFShowBatchDate").Value = IIf(project.WFShowBatchDate, 1, 0)

                MCmd.Parameters.Add("DisableAdhocRouteEmail", SqlDbType.Bit)
                MCmd.Parameters("DisableAdhocRouteEmail").Direction = ParameterDirection.Input
                ' DisableAdhocRouteEmail is a disabling flag, so True sends 1 for it.
                ' EnableAdhocRouting, just below, sends 1 when its property is True.
                MCmd.Parameters("DisableAdhocRouteEmail").Value = IIf(project.DisableAdhocRouteEmail, 1, 0)

                MCmd.Parameters.Add("EnableAdhocRouting", SqlDbType.Bit)
                MCmd.Parameters("EnableAdhocRouting").Direction = ParameterDirection.Input
                MCmd.Parameters("EnableAdhocRouting").Value = IIf(project.EnableAdhocRouting, 1, 0)

                MCmd.Parameters.Add("RemoteID", SqlDbType.Int)
                MCmd.Parameters("RemoteID").Direction = ParameterDirection.Input
                MCmd.Parameters("RemoteID").Value = project.RemoteID

                MCmd.Parameters.Add("Status", SqlDbType.Int)
                MCmd.Parameters("Status").Direction = ParameterDirection.Input
                MCmd.Parameters("Status").Value = project.Status

                MCmd.Parameters.Add("LastUpdated", SqlDbType.DateTime)
                MCmd.Parameters("LastUpdated").Direction = ParameterDirection.Input
                ' LastUpdated is typed SqlDbType.DateTime, whose range is narrower than the .NET
                ' DateTime range. A value below it, such as an unset DateTime.MinValue, makes
                ' ExecuteReader fail, and that failure surfaces as the FBException raised by the
                ' Catch below.
                MCmd.Parameters("LastUpdated").Value = project.LastUpdated

                MCmd.Parameters.Add("LastUpdatedBy", SqlDbType.Int)
                MCmd.Parameters("LastUpdatedBy").Direction = ParameterDirection.Input
                MCmd.Parameters("LastUpdatedBy").Value = project.LastUpdatedBy

                MCmd.Parameters.Add("RenditionPerformed", SqlDbType.Int)
                MCmd.Parameters("RenditionPerformed").Direction = ParameterDirection.Input
                MCmd.Parameters("RenditionPerformed").Value = project.RenditionPerformed

                MCmd.Parameters.Add("RenditionAction", SqlDbType.Int)
                MCmd.Parameters("RenditionAction").Direction = ParameterDirection.Input
                MCmd.Parameters("RenditionAction").Value = project.RenditionAction

                MCmd.Parameters.Add("RenditionMaximumDimension", SqlDbType.Int)
                MCmd.Parameters("RenditionMaximumDimension").Direction = ParameterDirection.Input
                MCmd.Parameters("RenditionMaximumDimension").Value = project.RenditionMaximumDimension

                MCmd.Parameters.Add("ServerOCRType", SqlDbType.Int)
                MCmd.Parameters("ServerOCRType").Direction = ParameterDirection.Input
                MCmd.Parameters("ServerOCRType").Value = project.ServerOCRType

                MCmd.Parameters.Add("ServerOCRSkipExtensions", SqlDbType.VarChar, 2000)
                MCmd.Parameters("ServerOCRSkipExtensions").Direction = ParameterDirection.Input
                ' The skip-extension list gets VarChar(2000), much larger than the other string
                ' parameters.
                MCmd.Parameters("ServerOCRSkipExtensions").Value = project.ServerOCRSkipExtensions

                MCmd.Parameters.Add("FBDrive", SqlDbType.Bit)
                MCmd.Parameters("FBDrive").Direction = ParameterDirection.Input
                MCmd.Parameters("FBDrive").Value = IIf(project.EnableFBDrive, 1, 0)

                MCmd.Parameters.Add("SearchPortal", SqlDbType.Bit)
                MCmd.Parameters("SearchPortal").Direction = ParameterDirection.Input
                ' From here on, several flags such as SearchPortal, IncludeLineItemSearch and
                ' DocuSignEnabled are assigned directly instead of through IIf. That leaves the
                ' conversion of the property value to the Bit parameter to SqlClient.
                MCmd.Parameters("SearchPortal").Value = project.SearchPortal

                MCmd.Parameters.Add("SearchPortalSecurityMode", SqlDbType.Int)
                MCmd.Parameters("SearchPortalSecurityMode").Direction = ParameterDirection.Input
                MCmd.Parameters("SearchPortalSecurityMode").Value = project.SearchPortalSecurityMode

                MCmd.Parameters.Add("IncludeLineItemSearch", SqlDbType.Bit)
                MCmd.Parameters("IncludeLineItemSearch").Direction = ParameterDirection.Input
                MCmd.Parameters("IncludeLineItemSearch").Value = project.IncludeLineItemSearch

                MCmd.Parameters.Add("DocuSignEnabled", SqlDbType.Bit)
                MCmd.Parameters("DocuSignEnabled").Direction = ParameterDirection.Input
                MCmd.Parameters("DocuSignEnabled").Value = project.DocuSignEnabled

                MCmd.Parameters.Add("AllowManualDeclaration", SqlDbType.Int)
                MCmd.Parameters("AllowManualDeclaration").Direction = ParameterDirection.Input
                MCmd.Parameters("AllowManualDeclaration").Value = project.AllowManualDeclaration

                MCmd.Parameters.Add("NativePDF", SqlDbType.Bit)
                MCmd.Parameters("NativePDF").Direction = ParameterDirection.Input
                MCmd.Parameters("NativePDF").Value = project.NativePDF

                MCmd.Parameters.Add("FBDriveShowAllSeparatorsAndDividers", SqlDbType.Bit)
                MCmd.Parameters("FBDriveShowAllSeparatorsAndDividers").Direction = ParameterDirection.Input
                ' FBDriveShowAllSeparatorsAndDividers returns to the IIf 1/0 form among these
                ' directly assigned values.
                MCmd.Parameters("FBDriveShowAllSeparatorsAndDividers").Value = IIf(project.FBDriveShowAllSeparatorsAndDividers, 1, 0)

                MCmd.Parameters.Add("ShareDocumentsExternally", SqlDbType.Bit)
                MCmd.Parameters("ShareDocumentsExternally").Direction = ParameterDirection.Input
                MCmd.Parameters("ShareDocumentsExternally").Value = project.ShareDocumentsExternally

                MCmd.Parameters.Add("HelloSignEnabled", SqlDbType.Bit)
                MCmd.Parameters("HelloSignEnabled").Direction = ParameterDirection.Input
                MCmd.Parameters("HelloSignEnabled").Value = project.HelloSignEnabled

                MCmd.Parameters.Add("HelloSignAPIKey", SqlDbType.VarChar, 250)
                MCmd.Parameters("HelloSignAPIKey").Direction = ParameterDirection.Input
                MCmd.Parameters("HelloSignAPIKey").Value = project.HelloSignAPIKey

                MCmd.Parameters.Add("HelloSignClientID", SqlDbType.VarChar, 250)
                MCmd.Parameters("HelloSignClientID").Direction = ParameterDirection.Input
                MCmd.Parameters("HelloSignClientID").Value = project.HelloSignClientID

                MCmd.Parameters.Add("HelloSignTestMode", SqlDbType.Bit)
                MCmd.Parameters("HelloSignTestMode").Direction = ParameterDirection.Input
                MCmd.Parameters("HelloSignTestMode").Value = project.HelloSignTestMode

                MCmd.Parameters.Add("EnableAddContent", SqlDbType.Bit)
                MCmd.Parameters("EnableAddContent").Direction = ParameterDirection.Input
                MCmd.Parameters("EnableAddContent").Value = project.EnableAddContent

                MCmd.Parameters.Add("EnableSingleFileViewing", SqlDbType.Bit)
                MCmd.Parameters("EnableSingleFileViewing").Direction = ParameterDirection.Input
                MCmd.Parameters("EnableSingleFileViewing").Value = project.EnableSingleFileViewing

                MCmd.Parameters.Add("DividerRequired", SqlDbType.Bit)
                MCmd.Parameters("DividerRequired").Direction = ParameterDirection.Input
                MCmd.Parameters("DividerRequired").Value = project.DividerRequired

                MCmd.Parameters.Add("SeparatorRequired", SqlDbType.Bit)
                MCmd.Parameters("SeparatorRequired").Direction = ParameterDirection.Input
                MCmd.Parameters("SeparatorRequired").Value = project.SeparatorRequired

                MCmd.Parameters.Add("DocumentExportFormat", SqlDbType.VarChar, 255)
                MCmd.Parameters("DocumentExportFormat").Direction = ParameterDirection.Input
                ' DocumentExportFormat is sent as VarChar(255) text, while ProjectSearchFormat
                ' below it is sent as an Int.
                MCmd.Parameters("DocumentExportFormat").Value = project.DocumentExportFormat

                MCmd.Parameters.Add("ProjectSearchFormat", SqlDbType.Int)
                MCmd.Parameters("ProjectSearchFormat").Direction = ParameterDirection.Input
                MCmd.Parameters("ProjectSearchFormat").Value = project.ProjectSearchFormat

                ' Only the execution and the reading of the result sit inside this Try. The
                ' parameter building above is outside it, so failures there propagate with their
                ' original exception type.
                Try
                    ' ExecuteReader is used because the procedure returns a row that holds
                    ' ProjectID. The inner Using closes the reader before the command is disposed.
                    Using MRdr As SqlDataReader = MCmd.ExecuteReader
                        ' The result of Read is not checked. For a new project, a procedure that
                        ' returns no row makes the Item access throw InvalidOperationException,
                        ' which the Catch wraps. For an existing project, the returned row is
                        ' ignored entirely.
                        MRdr.Read()
                        If project.ProjectID = 0 Then
                            ' CLng converts the column's value to Long, and a DBNull there throws
                            ' InvalidCastException, which is also wrapped. For example, a project
                            ' sent with ProjectID 0 and a returned row holding 57 leaves
                            ' project.ProjectID equal to 57.
                            project.ProjectID = CLng(MRdr.Item("ProjectID"))
                        End If
                    End Using
                Catch ex As Exception
                    ' Any failure while executing or reading becomes an FBException with code
                    ' Project_Commit_Error, and the caught exception is passed along with it.
                    ' Callers therefore see one exception type for commit failures.
                    Throw New FBException(FBEnumerations.ErrorCodes.Project_Commit_Error, ex)
                End Try

            End Using

            ' This block runs only after a successful save, because any failure above leaves
            ' through the Throw. Its bare Catch discards any exception. If one collection raises
            ' an exception, for example because it is Nothing and For Each throws
            ' NullReferenceException, the collections after it keep their old IDs and the method
            ' still returns the key.
            Try
                ' Each child is stamped with the project's key. For a new project this replaces
                ' whatever ID the children held before the save with the one just read from the
                ' procedure.
                For Each archive As Archive In project.Archives
                    archive.ProjectID = project.ProjectID
                Next

                ' Audits also hold Archive objects, the same type as Archives, and are stamped the
                ' same way.
                For Each audit As Archive In project.Audits
                    audit.ProjectID = project.ProjectID
                Next

                For Each batch As Batch In project.Batches
                    batch.ProjectID = project.ProjectID
                Next

                For Each box As Box In project.Boxes
                    box.ProjectID = project.ProjectID
                Next

                For Each divider As Divider In project.Dividers
                    divider.ProjectID = project.ProjectID
                Next

                For Each eform As Eform In project.Eforms
                    eform.ProjectID = project.ProjectID
                Next

                ' Extended properties link to their owner through OwnerID rather than ProjectID,
                ' so the project's key is written there.
                For Each exProperty As ExtendedProperty In project.ExtendedProperties
                    exProperty.OwnerID = project.ProjectID
                Next

                For Each Field As Field In project.Fields
                    Field.ProjectID = project.ProjectID
                Next

                For Each listItem As ChecklistDef In project.Checklist
                    listItem.ProjectID = project.ProjectID
                Next

                For Each File As File In project.Files
                    File.ProjectID = project.ProjectID
                Next

                For Each label As ProjectLabel In project.Labels
                    label.ProjectID = project.ProjectID
                Next

                For Each overlay As Overlay In project.Overlays
                    overlay.ProjectID = project.ProjectID
                Next

                For Each reason As Reason In project.Reasons
                    reason.ProjectID = project.ProjectID
                Next

                For Each route As Route In project.Routes
                    route.ProjectID = project.ProjectID
                Next

                For Each separator As Separator In project.Separators
                    separator.ProjectID = project.ProjectID
                Next

                'Not Required because groups and users are stand alone objects

            Catch
            End Try

            ' The value returned equals project.ProjectID, whether the caller supplied it or it
            ' was read back from the procedure.
            Return project.ProjectID

        End Function


    End Class

End Namespace
