' Declares the controls of a designer-generated settings form that extends BaseControl: a website
' URL field, a search-portal tab with three selection radio buttons, a checked project list and a
' user combo box, plus checkboxes for forcing password changes and for user emails.
#Region " Imports "

Imports JalneVan.Client
Imports fb = JalneVan.Core.Models
Imports JalneVan.Core.DAL
Imports Xceed.Zip
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Xceed.FileSystem
Imports JalneVan.Business
Imports JalneVan.Core
Imports JalneVan.Parser

#End Region

Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Settings
    Inherits BaseControl

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared WithEvents so that Handles clauses in this class can bind to each control's events.
    ''' </summary>
    Friend WithEvents lblWebsiteURL As Label
    Friend WithEvents txtWebsiteURL As FBTextBox
    Friend WithEvents TabSearchPortal As TabPage
    Friend WithEvents gbSearchPortalSelection As GroupBox
    Friend WithEvents rb_SearchPortal_Selected As RadioButton
    Friend WithEvents rb_SearchPortal_All As RadioButton
    Friend WithEvents rb_SearchPortal_None As RadioButton
    Friend WithEvents Label27 As Label
    ''' <summary>
    ''' A CheckedListBox keeps a checked state for each item, which can be read through CheckedItems
    ''' or CheckedIndices.
    ''' </summary>
    Friend WithEvents clb_SearchPortal_Projects As CheckedListBox
    Friend WithEvents Label29 As Label
    Friend WithEvents cboSearchPortalUsers As ComboBox
    Friend WithEvents chkForcePasswordChangeForAll As FBCheckBox
    Friend WithEvents chkUserEmails As FBCheckBox

#Region " Variables "

#End Region

End Class
End Namespace
