Imports System.IO
Imports System.Xml

''' <summary>
''' The control's settings, read once from ObneTorClient.xml beside ObneTorClient.dll: the
''' centralizer host used until a caller sets ServerName, its console port, the console login
''' that 024's clsClient accepts and how long a question waits for its answer.
''' </summary>
Public Module modMain
    Public Const cSettingFile As String = "ObneTorClient.xml"
    Public Const cNoAnswer As String = "No Answer."

    Public g_sServer As String = "localhost"
    Public g_nPort As Integer = 2022
    Public g_sUserName As String = ""
    Public g_sPassword As String = ""
    Public g_nAnswerTimeOut As Integer = 3000
    Private m_bLoaded As Boolean = False

    ''' <summary>Reads ObneTorClient.xml once; a missing file or element keeps the value above.</summary>
    Public Sub LoadSetting()
        If m_bLoaded Then Exit Sub
        m_bLoaded = True
        Try
            ' The folder the dll was loaded from (CodeBase: a shadow copy's Location has no settings file).
            Dim sPath As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(modMain).Assembly.CodeBase).LocalPath), cSettingFile)
            If Not File.Exists(sPath) Then sPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, cSettingFile)
            If Not File.Exists(sPath) Then Exit Sub
            Dim doc As New XmlDocument
            doc.Load(sPath)
            Dim root As XmlElement = doc.DocumentElement
            g_sServer = Value(root, "Server", g_sServer)
            g_nPort = CInt(Value(root, "Port", g_nPort.ToString))
            g_sUserName = Value(root, "UserName", g_sUserName)
            g_sPassword = Value(root, "Password", g_sPassword)
            g_nAnswerTimeOut = CInt(Value(root, "AnswerTimeOut", g_nAnswerTimeOut.ToString))
        Catch ex As Exception
        End Try
    End Sub

    Private Function Value(ByVal root As XmlElement, ByVal sName As String, ByVal sDefault As String) As String
        Dim n As XmlNode = root.SelectSingleNode(sName)
        If n Is Nothing OrElse n.InnerText.Trim.Length = 0 Then Return sDefault
        Return n.InnerText.Trim
    End Function
End Module
