Imports System.Security.Principal
Imports System.DirectoryServices

''' <summary>
''' Holds an optional search root path and credentials, which both Find methods use to choose where
''' and how they search.
''' </summary>
Public Class ActiveDirectory

    Dim m_ADPath As String = String.Empty
    Dim m_ADUser As String = String.Empty
    Dim m_ADPassWord As String = String.Empty

    Public Property ADPath() As String
        Get
            Return m_ADPath
        End Get
        Set(ByVal value As String)
            m_ADPath = value
        End Set
    End Property

    Public Property ADUserName() As String
        Get
            Return m_ADUser
        End Get
        Set(ByVal value As String)
            m_ADUser = value
        End Set
    End Property

    Public Property ADPassWord() As String
        Get
            Return m_ADPassWord
        End Get
        Set(ByVal value As String)
            m_ADPassWord = value
        End Set
    End Property

    ''' <summary>
    ''' Worked filter: for the nickname abc, the filter becomes
    ''' "(&amp;(ObjectClass=user)(mailnickname=abc))". With an empty nickname, the filter stays
    ''' "(ObjectClass=user)".
    ''' </summary>
    Public Function FindADUser(mailnickname As String) As DirectoryEntry

        Dim filter As String = "(ObjectClass=user)"
        If mailnickname <> String.Empty Then
            filter = AddToFilter(filter, "(mailnickname=" & EscapeFilterValue(mailnickname) & ")")
        End If

        Dim root As DirectoryEntry
        ' An empty ADPath uses the parameterless DirectoryEntry. Otherwise credentials are passed
        ' only when both the user name and the password are non-empty, and if either is blank the
        ' path is opened with the current security context.
        If ADPath = String.Empty Then
            root = New DirectoryEntry
        Else
            If m_ADUser <> String.Empty And m_ADPassWord <> String.Empty Then
                root = New DirectoryEntry(m_ADPath, m_ADUser, m_ADPassWord)
            Else
                root = New DirectoryEntry(m_ADPath)
            End If
        End If
        Dim ADsearch As DirectorySearcher = New DirectorySearcher(root)
        ADsearch.SearchScope = SearchScope.Subtree
        ADsearch.Filter = filter
        ' FindOne returns the first match anywhere in the subtree. The returned entry is built
        ' from the match's path alone, so it does not carry the credentials given to root.
        Dim ADResult As SearchResult = ADsearch.FindOne
        Return New DirectoryEntry(ADResult.Path)
    End Function

    ''' <summary>
    ''' Works the same way as FindADUser, but searches groups by their CN.
    ''' </summary>
    Public Function FindADGroup(GroupName As String) As DirectoryEntry

        Dim filter As String = "(ObjectClass=group)"
        If GroupName <> String.Empty Then filter = AddToFilter(filter, "(CN=" & EscapeFilterValue(GroupName) & ")")

        Dim root As DirectoryEntry
        If ADPath = String.Empty Then
            root = New DirectoryEntry
        Else
            If m_ADUser <> String.Empty And m_ADPassWord <> String.Empty Then
                root = New DirectoryEntry(m_ADPath, m_ADUser, m_ADPassWord)
            Else
                root = New DirectoryEntry(m_ADPath)
            End If
        End If
        Dim ADsearch As DirectorySearcher = New DirectorySearcher(root)
        ADsearch.SearchScope = SearchScope.Subtree
        ADsearch.Filter = filter
        Dim ADResult As SearchResult = ADsearch.FindOne
        Return New DirectoryEntry(ADResult.Path)
    End Function

    ''' <summary>
    ''' Worked call: for InFilter "(ObjectClass=user)" and InAtt "(x=1)", the two Replace calls
    ''' change nothing. Because there is no "(&amp;", the prefix "(&amp;" is added, then "(x=1)" is
    ''' appended. Because there is no "))", a closing ")" is added, giving
    ''' "(&amp;(ObjectClass=user)(x=1))".
    ''' </summary>
    Private Function AddToFilter(ByVal InFilter As String, ByVal InAtt As String) As String
        Dim s As String
        s = Replace(Replace(InFilter, "&(", String.Empty), "))", ")")
        If InFilter <> String.Empty And InFilter.IndexOf("(&") = -1 Then s = "(&" & s
        s += InAtt
        If InFilter <> String.Empty And InFilter.IndexOf("))") = -1 Then s += ")"
        Return s
    End Function

    ''' <summary>The value with \, *, (, ) and NUL written as \5c, \2a, \28, \29 and \00, so that it matches itself in a search filter.</summary>
    Private Shared Function EscapeFilterValue(ByVal InValue As String) As String
        Return InValue.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ControlChars.NullChar, "\00")
    End Function

    Public Function GetADNickName() As String
        Dim UserName As String = String.Empty
        Try
            UserName = WindowsIdentity.GetCurrent().Name
            ' Mid is 1-based, so IndexOf + 2 starts just after the backslash: "AB\cd" gives
            ' IndexOf 2, start 4, result "cd". A name without a backslash gives start 1 and is
            ' returned whole.
            UserName = Mid(UserName, UserName.IndexOf("\") + 2).Replace("\", String.Empty)
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
        Return UserName
    End Function

    Public Function GetDomain() As String
        Dim DomainName As String = String.Empty
        Try
            DomainName = WindowsIdentity.GetCurrent().Name
            ' "AB\cd" gives "AB". A name without a backslash makes Left receive -1 and throw, and
            ' that exception is rethrown wrapped in an FBException.
            DomainName = Left(DomainName, DomainName.IndexOf("\"))
        Catch ex As Exception
            Throw New FBException(FBEnumerations.ErrorCodes.Error_None, ex, Nothing)
        End Try
        Return DomainName
    End Function

    Public Shared Function GetUserNameFromADObject(ADUser As DirectoryEntry) As String
        Try
            ' Properties are copied into an array so the query can filter on PropertyName. If the
            ' property is not found, or its value is missing or blank, the lookup throws or falls
            ' through, and the method continues to the fallback.
            Dim vals(ADUser.Properties.Count) As PropertyValueCollection
            ADUser.Properties.CopyTo(vals, 0)

            Dim accountname As String = (From i In vals Where i.PropertyName.ToUpper() = FBEnumerations.ADProperties.SamAccountName.ToString.ToUpper).FirstOrDefault().Value.ToString

            If Not String.IsNullOrWhiteSpace(accountname) Then Return accountname
        Catch ex As Exception

        End Try
        ' The fallback is the entry's Name with "CN=" removed: "CN=abc" gives "abc".
        Return ADUser.Name.Replace("CN=", String.Empty)
    End Function

    Public Shared Function GetEmailFromADObject(ADUser As DirectoryEntry) As String
        Try
            Dim vals(ADUser.Properties.Count) As PropertyValueCollection
            ADUser.Properties.CopyTo(vals, 0)

            ' The first property named mail, compared without case, supplies the address. A
            ' missing property, a missing value or a blank value all end with an empty string.
            Dim v As String = (From i In vals Where i.PropertyName.ToUpper() = FBEnumerations.ADProperties.mail.ToString.ToUpper).FirstOrDefault().Value.ToString

            If Not String.IsNullOrWhiteSpace(v.ToString) Then Return v.ToString
        Catch ex As Exception

        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads the numeric userAccountControl value. If bit 2, 16 or 8388608 is set, the result is
    ''' False. For example, 514 (512 + 2) gives False and 512 gives True.
    ''' </summary>
    Public Shared Function AccountEnabled(ADUser As DirectoryEntry) As Boolean
        Try
            For Each PropertyItem As PropertyValueCollection In ADUser.Properties
                ' Each property is checked inside its own Try, so one unreadable property does not
                ' end the loop.
                Try
                    If PropertyItem.PropertyName.ToUpper = "USERACCOUNTCONTROL" AndAlso IsNumeric(PropertyItem.Value) Then
                        If (PropertyItem.Value And 2) = 2 Then Return False
                        If (PropertyItem.Value And 16) = 16 Then Return False
                        If (PropertyItem.Value And 8388608) = 8388608 Then Return False
                    ElseIf PropertyItem.PropertyName.ToUpper = "MS-DS-USER-ACCOUNT-CONTROL-COMPUTED" Then
                        Debug.Print("X")
                    End If
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
        ' Returns True when userAccountControl is absent or not numeric, or when an error stops
        ' the loop.
        Return True
    End Function

    Public Shared Function ValidatePassword(ADPath As String, UserName As String, Password As String) As Boolean
        Dim Entry As DirectoryEntry = Nothing
        Try
            ' Constructing the DirectoryEntry stores the path and credentials; a failure here
            ' leaves Entry as Nothing.
            Entry = New DirectoryEntry(ADPath, UserName, Password)
        Catch ex As Exception

        End Try
        Try
            ' Reading Name makes the entry bind with the given credentials. A failed bind, or an
            ' Entry of Nothing, throws here and the method returns False. A successful read
            ' returns True.
            If Entry.Name.ToUpper.Contains("LOGON FAILURE") Then

            End If
        Catch e As Exception
            Return False
        End Try
        Return True
    End Function

End Class
