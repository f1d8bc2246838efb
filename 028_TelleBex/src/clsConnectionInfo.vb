''' <summary>
''' The login client's settings (003's CEvnoRel: Config\TelleBexConfig.xml) with the connection string that the
''' login server gives (clsClient: the answer's parts split by Chr(11), "$" standing for ".").
''' </summary>
Public Class clsConnectionInfo
    Inherits EvnoRel.CEvnoRel

    ''' <summary>
    ''' Takes the first part with a ";" as the connection string and the first other part as the server's IP;
    ''' bSave writes the settings file.
    ''' </summary>
    Public Sub SetConnectionString(ByVal sAnswer As String, ByVal bSave As Boolean, ByRef sFirstServerIP As String)
        Dim bSet As Boolean = False
        For Each s As String In sAnswer.Split(New Char() {Chr(11)})
            s = s.Replace("$", ".")
            If s.Contains(";") Then
                If Not bSet Then sConnectingString = s
                bSet = True
            ElseIf s.Length > 1 AndAlso sFirstServerIP = "" Then
                sFirstServerIP = s
            End If
        Next
        If bSave Then SaveSetting(Nothing, False)
    End Sub
End Class
