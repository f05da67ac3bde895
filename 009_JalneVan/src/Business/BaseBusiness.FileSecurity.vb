Imports JalneVan.Data
Imports JalneVan.Core

Namespace Business
  Partial Public MustInherit Class BaseBusiness

#Region "FileSecurity"
    ''' <summary>
    ''' Returns True when the group has no file securities. Otherwise every field that has filters
    ''' must pass, and the first failing field denies access.
    ''' </summary>
    Public Function CheckFileSecurity(ByVal TmpAppliedGroup As Group, ByVal Obj As File) As Boolean

      '***********************************************************************************
      'Function	:	Return blnAllowRights
      'Purpose	:	Checks if there is any indexing filter restriction on File
      'Parameter:	TmpAppliedGroup as User's Group.
      '           Obj as File
      '           blnAllowRights holds the groups permissions for the file.
      '           tmpStr gets the keywords of the file for a particular field number.
      '           StrArr gets the Filters for the field from Filter array.
      '***********************************************************************************
      ' Check permission against index filter
      '***********************************************************************************
      Dim blnFilter As Boolean
      Dim strKeyword As String
      If TmpAppliedGroup Is Nothing Then
        Throw New ArgumentNullException("An exception has occurred.")
      End If
      If Obj Is Nothing Then
        Throw New ArgumentNullException("An exception has occurred.")
      End If
      If TmpAppliedGroup.FileSecurities.Count > 0 Then
        Dim blnAllowRights As Boolean = True
        Dim myFilter As New Filter.FileFilter
        'Replace userid from Filters to Logged in user's UserId
        For Each tmpFileSecurity As FileSecurity In TmpAppliedGroup.FileSecurities
          Dim strFields() As String = tmpFileSecurity.Indexes.Trim.Split("|"c)
          Dim strFinalField As New System.Text.StringBuilder()
          For j As Integer = 0 To strFields.Count - 1
            strFinalField.Append(strFields(j).Trim & "|")
          Next
          tmpFileSecurity.Indexes = strFinalField.ToString.Trim("|"c)
          ' Each step uppercases the whole filter first, so placeholders match in any case. This
          ' is safe because values and keywords are lowercased before they are compared.
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERNAME$$", Me.LoggedInUser.Name)
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERID$$", CStr(Me.LoggedInUser.UserID))
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERDISPLAYNAME$$", Me.LoggedInUser.DisplayName)
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERCUSTOM1$$", Me.LoggedInUser.Custom1)
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERCUSTOM2$$", Me.LoggedInUser.Custom2)
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERCUSTOM3$$", Me.LoggedInUser.Custom3)
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERCUSTOM4$$", Me.LoggedInUser.Custom4)
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERCUSTOM5$$", Me.LoggedInUser.Custom5)
          tmpFileSecurity.Indexes = tmpFileSecurity.Indexes.ToUpper.Replace("$$USERCUSTOM6$$", Me.LoggedInUser.Custom6)
          ' This replaces the whole filter, not just the placeholder, with the user's group names
          ' joined by "|". Any other entries are dropped. A user with no groups leaves the filter
          ' empty.
          If tmpFileSecurity.Indexes.Contains("$$USERGROUPS$$") Then
            tmpFileSecurity.Indexes = String.Empty
            For Each tmpGroup As Group In Me.LoggedInUser.Groups
              If tmpFileSecurity.Indexes = String.Empty Then
                tmpFileSecurity.Indexes = tmpGroup.Name
              Else
                tmpFileSecurity.Indexes &= "|" & tmpGroup.Name
              End If
            Next
          End If
          ' Securities with the same field number are merged into one "|" list, so they act as
          ' alternatives for that field.
          If myFilter.Field(CInt(tmpFileSecurity.FieldNumber)) = String.Empty Then
            myFilter.Field(CInt(tmpFileSecurity.FieldNumber)) = tmpFileSecurity.Indexes
          Else
            myFilter.Field(CInt(tmpFileSecurity.FieldNumber)) &= "|" & tmpFileSecurity.Indexes
          End If
        Next
        Dim i As Integer
        ' Only fields 1 to FieldCount are checked. Filters on other field numbers have no effect.
        For i = 1 To FBFunctions.FieldCount
          If myFilter.Field(i) <> String.Empty Then
            Dim tmpStr As String
            Dim strArr As New List(Of String) 'This will hold array of index filters
            strArr.AddRange(Split(myFilter.Field(i), "|")) 'Extract filters from collection for field "i"
            tmpStr = Obj.Field(i) 'get the keywords
            If tmpStr <> String.Empty Then    'If keywords not blank
              tmpStr = tmpStr.ToLower
              blnFilter = False
              ' The field passes if any keyword matches. For example, "abc|!x" lets "abc" through
              ' and also any value other than "x".
              For Each strKeyword In strArr
                strKeyword = strKeyword.ToLower
                If strKeyword.StartsWith("~", StringComparison.Ordinal) Or strKeyword.StartsWith("!", StringComparison.Ordinal) Then
                  ' Every "%" is removed and the rest is used as a prefix. So "!ab%" passes values
                  ' that do not start with "ab".
                  If strKeyword.IndexOf("%") >= 0 Then
                    If Not tmpStr.StartsWith(strKeyword.Substring(1).Replace("%", String.Empty)) Then
                      blnFilter = True
                    End If
                  Else
                    If tmpStr <> strKeyword.Substring(1) Then  'exclude this keyword
                      blnFilter = True
                    End If
                  End If
                Else
                  If strKeyword.IndexOf("%") >= 0 Then
                    If tmpStr.StartsWith(strKeyword.Replace("%", String.Empty)) Then  'If filter keyword should be prefix match
                      blnFilter = True
                    End If
                  Else
                    If tmpStr = strKeyword Then  'If filter keyword should be exact match
                      blnFilter = True
                    End If
                  End If
                End If
              Next
              If blnFilter = False Then blnAllowRights = False
              If blnAllowRights = False Then Exit For 'Don't process further fields if restricted
            Else  'keyword empty? 
              ' An empty value passes only if some keyword starts with "!". Keywords starting with
              ' "~" do not count.
              Dim lst As List(Of String) = (From v As String In strArr Where v.StartsWith("!") Select v).ToList
              If lst.Count > 0 Then
                'empty value should only match "!{value}" 
                'check whether any keyword is negative (starts with "!")
                'if yes, allow access otherwise not.
                blnAllowRights = True  ' allow access
              Else
                blnAllowRights = False  ' don't allow access
                Exit For 'Don't process further fields if restricted
              End If
            End If
          End If
        Next i
        If blnAllowRights = False Then Return False

      End If
      Return True
    End Function

#End Region

  End Class
End Namespace
