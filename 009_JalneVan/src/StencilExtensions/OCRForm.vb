' Dialog for OCR step settings held in plain properties. The caller sets the properties before
' ShowDialog, the Load handler copies them into the controls, and the OK handler copies the
' controls back. The route type decides two things: whether the single OCR checkbox means word
' coordinates (SiteOCR) or full-text search, and whether the overwrite option is shown and saved.
Imports DiagramDesigner

Namespace StencilExtensions
Public Class OCRForm
  Private m_ToEmail As String
  Private m_SendErrorNotification As Boolean
  Private m_StoreOCRSearch As Boolean
  ''' <summary>
  ''' 1, 2 or 3 select the low, medium or high button. Any other value, including the default 0,
  ''' shows as high.
  ''' </summary>
  Private m_PerformanceOCR As Integer
  Private m_RouteType As FBEnumerations.RouteType
  Private m_StoreWords As Boolean
  Private m_OverwriteDocument As Boolean

  Public Property StoreWords As Boolean
    Get
      Return m_StoreWords
    End Get
    Set(value As Boolean)
      m_StoreWords = value
    End Set
  End Property

  ''' <summary>
  ''' True only when notification is on and the stored address passes IsValidEmail. IIf returns
  ''' Object, which is converted back to Boolean.
  ''' </summary>
  Public ReadOnly Property EmailActive As Boolean
    Get
      Return IIf(Extensions.Text.IsValidEmail(m_ToEmail) AndAlso m_SendErrorNotification, True, False)
    End Get
  End Property

  Public Property SendErrorNotification As Boolean
    Get
      Return m_SendErrorNotification
    End Get
    Set(value As Boolean)
      m_SendErrorNotification = value
    End Set
  End Property
  Public Property ToEmail As String
    Get
      Return m_ToEmail
    End Get
    Set(value As String)
      m_ToEmail = value
    End Set
  End Property

  Public Property StoreOCRSearch As Boolean
    Get
      Return m_StoreOCRSearch
    End Get
    Set(value As Boolean)
      m_StoreOCRSearch = value
    End Set
  End Property

  Public Property PerformanceOCR As Integer
    Get
      Return m_PerformanceOCR
    End Get
    Set(value As Integer)
      m_PerformanceOCR = value
    End Set
  End Property

  Public Property RouteType As FBEnumerations.RouteType
    Get
      Return m_RouteType
    End Get
    Set(value As FBEnumerations.RouteType)
      m_RouteType = value
    End Set
  End Property

  Public Property OverwriteDocument As Boolean
    Get
      Return m_OverwriteDocument
    End Get
    Set(value As Boolean)
      m_OverwriteDocument = value
    End Set
  End Property
  Private Sub TemplateMatchForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ckbSendErrorNotification.Checked = SendErrorNotification
    tbEmail.Text = m_ToEmail

    ' The address box is editable only while notification is checked, and the CheckedChanged
    ' handler keeps it in step.
    tbEmail.Enabled = SendErrorNotification
    If m_RouteType = FBEnumerations.RouteType.SiteOCR Then
      ckbStoreOCR.Text = "Store Word Coordinates for Highlight Word on Page (TIFF)"
      ckbStoreOCR.Checked = StoreWords
    Else
      ckbStoreOCR.Checked = StoreOCRSearch
    End If

    ' Route types other than AutoIndex, AutoOCR and SiteOCR leave the overwrite controls as the
    ' designer set them.
    If m_RouteType = FBEnumerations.RouteType.AutoIndex Then
      ckbOverwrite.Hide()
      lblOverwrite.Hide()
    ElseIf m_RouteType = FBEnumerations.RouteType.AutoOCR Or m_RouteType = FBEnumerations.RouteType.SiteOCR Then
      ckbOverwrite.Show()
      lblOverwrite.Show()
      ckbOverwrite.Checked = OverwriteDocument
    End If

    Select Case PerformanceOCR
      Case 1
        rbLow.Checked = True
      Case 2
        rbMedium.Checked = True
      Case 3
        rbHigh.Checked = True
      Case Else
        rbHigh.Checked = True
    End Select
  End Sub

  Private Sub ckbSendErrorNotification_CheckedChanged(sender As Object, e As EventArgs) Handles ckbSendErrorNotification.CheckedChanged
    tbEmail.Enabled = ckbSendErrorNotification.Checked
  End Sub

  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    SendErrorNotification = ckbSendErrorNotification.Checked
    ' The checkbox is written to the same property it was loaded from, so a route type that is not
    ' SiteOCR leaves StoreWords untouched.
    If m_RouteType = FBEnumerations.RouteType.SiteOCR Then StoreWords = ckbStoreOCR.Checked Else StoreOCRSearch = ckbStoreOCR.Checked
    If m_RouteType = FBEnumerations.RouteType.SiteOCR Or m_RouteType = FBEnumerations.RouteType.AutoOCR Then OverwriteDocument = ckbOverwrite.Checked
    ' If no radio button is checked, the value defaults to 3, matching the Load fallback.
    If rbLow.Checked Then PerformanceOCR = 1 _
    Else If rbMedium.Checked Then PerformanceOCR = 2 _
    Else If rbHigh.Checked Then PerformanceOCR = 3 _
    Else PerformanceOCR = 3
    ' An invalid address leaves ToEmail unchanged and sets DialogResult to None so the dialog does
    ' not close with OK. The properties above have already been updated by this point.
    If ckbSendErrorNotification.Checked Then
      If Extensions.Text.IsValidEmail(tbEmail.Text) Then
        ToEmail = tbEmail.Text
      Else
        MessageBox.Show("Please provide a valid email address.",
                        "Invalid Email Address",
                        MessageBoxButtons.OK)
        tbEmail.Focus()
        DialogResult = DialogResult.None
      End If
    End If
  End Sub
End Class

End Namespace
