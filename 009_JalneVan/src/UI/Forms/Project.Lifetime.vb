Imports Core.Models

Namespace UI.Forms
Partial Public Class Project
    Inherits BaseControl
#Region "Class Fields"

#End Region

#Region "Properties"



#End Region


#Region "Class Fields"

    Private m_SelectedRenditionPerformed As FBEnumerations.RenditionPerformed = FBEnumerations.RenditionPerformed.MainSettings
    Private m_SelectedRenditionAction As FBEnumerations.RenditionAction = FBEnumerations.RenditionAction.AllPages
    Private m_SelectedServerOCRType As FBEnumerations.ServerOCRType = FBEnumerations.ServerOCRType.MainSettings

#End Region

    Private ProjectNameChanged As Boolean = False
    ''' <summary>
    ''' Matches names of two or more characters whose first and last character is a letter, digit or
    ''' '#', so a one-character name fails.
    ''' </summary>
    Private SpecialCharacterRegx As String = "^[A-Za-z0-9#][A-Za-z0-9'\-. _#]*[A-Za-z0-9#]$"

    'Required by the Windows Form Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, and only if the designer
        ' created the container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case so the base control always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
