' Builds an HTML report from the diagnostic entries stored as extended properties on the current
' route path and sends it as an HTML email through a SendEmail action. Execute loads the
' properties, sorts them by KeyGroup1 and keeps only those keyed DIAG_INFO. It writes one table
' row per entry and chooses the row's inline image by whether KeyGroup2 is PASS. The recipient
' comes from EmailAddress, so that property must be set before Execute runs, and each email term
' gets the same Context as this action.
Imports JalneVan.Conditions

Namespace Actions
  Public Class DiagnosticAction
    Inherits Action

    ''' <summary>
    ''' Passed unchanged into the email's ToEmail term; nothing here checks the address.
    ''' </summary>
    Private m_EmailAddress As String

    Public Sub New()
    End Sub
    Public Property EmailAddress() As String
      Get
        Return m_EmailAddress
      End Get
      Set(ByVal Value As String)
        m_EmailAddress = Value
      End Set
    End Property
    Public Overrides Function Execute() As FBEnumerations.RoutingRuleResult

      ' Fill loads the properties before Sort runs, so the rows come out in the collection's
      ' KeyGroup1 sort order.
      Context.RoutePath.ExtendedProperties.Fill()
      Context.RoutePath.ExtendedProperties.Sort("KeyGroup1")
      Dim strDiagnostics As New System.Text.StringBuilder

      strDiagnostics.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">")
      strDiagnostics.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"" > ")
      strDiagnostics.AppendLine("<head>")
      strDiagnostics.AppendLine("<title>Diagnostics Email</title>")
      strDiagnostics.AppendLine("</head>")
      strDiagnostics.AppendLine("<body>")
      strDiagnostics.AppendLine("<table cellpadding=""0"" cellspacing=""0"" style=""width: 100%; font-family: 'Lucida Sans'; font-size: x-small; border: .5px solid #555555;"">")
      strDiagnostics.AppendLine("<tr>")
      strDiagnostics.AppendLine("<td width=""15"" align=""center"" bgcolor=""#dedede"">&nbsp; Result</td>")
      strDiagnostics.AppendLine("<td width=""100"" align=""center"" bgcolor=""#dedede"">&nbsp; Date</td>")
      strDiagnostics.AppendLine("<td width=""300"" align=""center"" bgcolor=""#dedede"">&nbsp; Test</td>")
      strDiagnostics.AppendLine("</tr>")

      ' ct counts only DIAG_INFO rows, so the stripes alternate among emitted rows: ct 0 gives
      ' #F7F7F7, ct 1 gives #CCCCCC, and ct 2 is light again.
      Dim ct As Integer = 0

      For Each extendedProp As ExtendedProperty In Context.RoutePath.ExtendedProperties
        If extendedProp.PropertyKey = "DIAG_INFO" Then
          Dim rowColor As String = String.Empty

          If ct Mod 2 = 0 Then
            rowColor = "#F7F7F7"
          Else
            rowColor = "#CCCCCC"
          End If

          ' Any KeyGroup2 other than exactly "PASS", including empty, takes the cid:img2 branch;
          ' the two row templates differ only in that image content ID.
          If extendedProp.KeyGroup2 = "PASS" Then
            ' Date.Parse throws on a KeyGroup1 that is not a parseable date, which ends the whole
            ' report before any email is sent.
            strDiagnostics.AppendLine(String.Format("<tr bgcolor=" & rowColor & "> <td width=""15"" style=""padding: 2px;""> &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <img style=""display: block; margin-left: 5px; margin-right: auto;"" src=""cid:img1"" alt=""""> </td><td width=""100""> {0} </td><td width=""300""> {1} </td></tr>", Date.Parse(extendedProp.KeyGroup1), extendedProp.PropertyValue))
          Else
            strDiagnostics.AppendLine(String.Format("<tr bgcolor=" & rowColor & "> <td width=""15"" style=""padding: 2px;""> &nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp; <img style=""display: block; margin-left: 5px; margin-right: auto;"" src=""cid:img2"" alt=""""> </td><td width=""100""> {0} </td><td width=""300""> {1} </td></tr>", Date.Parse(extendedProp.KeyGroup1), extendedProp.PropertyValue))
          End If
          ct += 1

        End If


      Next

      strDiagnostics.AppendLine("</table>")
      strDiagnostics.AppendLine("</body>")
      strDiagnostics.AppendLine("</html>")

      ' The subject, recipient and body are wrapped as string LiteralTerms, and each term is given
      ' Context separately from the action itself.
      Dim emailAction As New SendEmail
      With emailAction
        .Context = Context
        .Subject = New LiteralTerm("Diagnostic Report - Process Name", FBEnumerations.RoutingRuleTermEvaluationType.String)
        .Subject.Context = Context
        .ToEmail = New LiteralTerm(Me.m_EmailAddress, FBEnumerations.RoutingRuleTermEvaluationType.String)
        .ToEmail.Context = Context
        .Body = New LiteralTerm(strDiagnostics.ToString(), FBEnumerations.RoutingRuleTermEvaluationType.String)
        .Body.Context = Context
        .IsHtml = True
        .IsDiagnostics = True
        .Execute()
      End With

    End Function

    ''' <summary>
    ''' No settings are edited through a screen, so saving always reports success.
    ''' </summary>
    Public Overrides Function ConfigSave(ByVal UC As System.Windows.Forms.UserControl) As Boolean
      Return True
    End Function

    Public Overrides Function ConfigScreen() As System.Windows.Forms.UserControl

    End Function

    Public Overrides ReadOnly Property Image16x16() As System.Drawing.Bitmap
      Get
        Return My.Resources.ARR_Folder_import
      End Get
    End Property

    Public Overrides ReadOnly Property LongDescription() As String
      Get
        Return "Generates Diagnostics information."
      End Get
    End Property

    Public Overrides ReadOnly Property ShortDescription() As String
      Get
        Return "Diagnostics"
      End Get
    End Property

    ''' <summary>
    ''' Accepts any state, including an EmailAddress that was never set.
    ''' </summary>
    Public Overrides Function Validate(ByRef message As String) As Boolean
      Return True
    End Function

  End Class
End Namespace
