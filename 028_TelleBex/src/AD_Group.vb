' Lists groups and group members through the WinNT provider, and looks up a user's full name
' through LDAP. The constructor stores the domain and server, and each query builds its directory
' path from them. List results are appended to the caller's ArrayList, which is never cleared.
' GetUserInfo returns "Invalid Signature" for blank input and an empty string when nothing
' matches.
Imports System
Imports System.DirectoryServices
Imports System.Collections

Public Class AD_Group
    Private DomainNameValue As String
    Private ServerNameValue As String

    Public Sub New(ByVal DomainName As String, ByVal ServerName As String)
        DomainNameValue = DomainName
        ServerNameValue = ServerName
    End Sub
    Public Sub ReturnUsers(ByRef ar As ArrayList)
        'connecting to the domain 
        Dim ADPath As String
        ADPath = "WinNT://" + DomainNameValue + "/" + ServerNameValue
        If DomainNameValue.Length < 2 Then
            ADPath = "WinNT://" + ServerNameValue
        End If
        Using mydomain As New DirectoryEntry(ADPath)
        ' Iterate through all entries, listing the groups. 
        For Each child As DirectoryEntry In mydomain.Children
            ' Each child is disposed whether or not it is a group.
            If child.SchemaClassName = "Group" Then
                ar.Add(child.Name)
            End If
            child.Dispose()
        Next
        End Using
    End Sub
    Public Sub ReturnUserGroup(ByVal grname As String, ByRef ar As ArrayList)
        'connecting to the domain 
        Dim ADPath As String
        ' The ",group" suffix makes WinNT bind the name as a group object.
        ADPath = "WinNT://" + DomainNameValue + "/" + ServerNameValue + "/" + grname + ",group"
        If DomainNameValue.Length < 2 Then
            ADPath = "WinNT://" + ServerNameValue + "/" + grname + ",group"
        End If
        Using groupDE As New DirectoryEntry(ADPath)

        ' Iterate through members of all groups, listing the users. 
        Try
            ' Any error is swallowed, so ar keeps whatever members were added before it.
            Dim members As Object = groupDE.Invoke("members", Nothing)
            Dim member As Object

            For Each member In CType(members, IEnumerable)
                ar.Add(member.Name)
            Next
        Catch ex As Exception
        End Try
        End Using
    End Sub
    Public Function GetUserInfo(ByVal username As String) As String
        Dim result As String = ""
        If username = "" Or username = Nothing Then
            result = "Invalid Signature"
        Else
            Dim dom_path As String = "LDAP://" & DomainNameValue
            Using objDom As New DirectoryEntry(dom_path)
            Using objSearcher As New DirectorySearcher(objDom)
            ' The filter uses anr matching with the user text escaped, and only the first hit is
            ' used.
            objSearcher.Filter = "(anr=" & EscapeLdapFilter(username) & ")"
            Dim myResult As SearchResult = objSearcher.FindOne
            If Not IsNothing(myResult) Then
                ' A missing givenName or sn becomes empty, leaving a stray space such as " Smith".
                result = If(myResult.Properties("givenName").Count > 0, myResult.Properties("givenName")(0).ToString(), "") & " " & If(myResult.Properties("sn").Count > 0, myResult.Properties("sn")(0).ToString(), "")
            End If
            End Using
            End Using
        End If
        Return result
    End Function
    Private Shared Function EscapeLdapFilter(ByVal value As String) As String
        ' The backslash is replaced first so that the escapes added later are not escaped again.
        ' For example, "a*b" becomes "a\2ab".
        Return value.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29").Replace(ChrW(0), "\00")
    End Function
End Class
