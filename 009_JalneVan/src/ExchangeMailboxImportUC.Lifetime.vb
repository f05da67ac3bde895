' Sets up the control's lifetime: the constructor builds the designer-made child controls, and
' Dispose frees the component container before the base class cleans up.
Imports System.Linq.Dynamic
Imports JalneVan.BackgroundTasksHelper
Imports JalneVan.DB
Imports JalneVan.GridDTO
Imports JalneVan.ImportExportDTO
Imports HtmlAgilityPack
Imports Microsoft.Exchange.WebServices.Autodiscover
Imports Microsoft.Exchange.WebServices.Data
Imports Core.Models
Imports System.Data.Entity
Imports System.Data.SqlClient
Imports JalneVan.User_Interface.FBUserInterface
Partial Public Class ExchangeMailboxImportUC
	Inherits System.Windows.Forms.UserControl
	Implements IDataValidatingUserConrol

	Private m_SettingsLoading As Boolean = True
	Private m_RestoreInboxSubFolder As String = ""
	Private m_RestorePublicFolder As String = ""
	Private m_RestoreMoveToFolder As String = ""

	Public Sub New()
		InitializeComponent()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			' Managed components are released only on an explicit dispose; components is Nothing
			' when the designer created none.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
End Class
