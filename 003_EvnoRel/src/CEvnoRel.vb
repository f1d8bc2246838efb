Imports System.IO
Imports system.Xml

Partial Public Class CEvnoRel
    Const sconfigfileName As String = "TelleBexConfig.xml"
    Const sconfigfoldername As String = "Config"

    Public Class CUser
        Public sUserName As String
        Public sPassword As String
        Public sSytemName As String
    End Class

    Dim m_fs As FileStream
    Shared sPath As String = ""
    ''' <summary>
    ''' Sets the defaults first, then points the shared folder path at the executable's directory,
    ''' which InitEnviroment turns into its Config subfolder. Because sPath is Shared, each new
    ''' instance resets it for all instances.
    ''' </summary>
    Sub New()
        DefaultSetting()
        Dim sexepath As String = Reflection.Assembly.GetExecutingAssembly.Location
        sPath = System.IO.Path.GetDirectoryName(sexepath)

        InitEnviroment()
    End Sub

    Private Sub InitEnviroment()
        Try
            ' Ensures a trailing backslash so the folder name appends cleanly; an empty path would
            ' throw here, and the empty Catch then leaves sPath unchanged.
            If sPath(sPath.Length - 1) <> "\" Then
                sPath &= "\"
            End If
            Dim sfolderpath As String = sPath & sconfigfoldername
            If My.Computer.FileSystem.DirectoryExists(sfolderpath) = False Then
                My.Computer.FileSystem.CreateDirectory(sfolderpath)
            End If
            ' sPath ends up without a trailing backslash, which is why the file-path builders
            ' below insert "\" themselves.
            sPath = sfolderpath
        Catch ex As Exception

        End Try
    End Sub 'InitEnviroment

    Public sConnectingString As String
    Public iPacketSize As Integer
    Public iExecutiontimeout As Integer
    Public iConnectionTimeOut As Integer
    Public iTCPPort As Short
    Public sLastLoginUsers As Specialized.StringCollection
    Public sLoadingDll As String
    ''' <summary>
    ''' Shared, so the stream set by SaveSetting or GetSetting2 in one instance is the one every
    ''' other instance reads or writes next.
    ''' </summary>
    Public Shared fxs As FileStream

    Public Function DefaultSetting() As Boolean
        iPacketSize = 0
        iExecutiontimeout = 120
        iConnectionTimeOut = 120
        iTCPPort = 0
        sConnectingString = ""
        sLoadingDll = ""
        ' Reuses an existing collection rather than replacing it, so callers holding a reference
        ' to sLastLoginUsers see it emptied.
        If sLastLoginUsers Is Nothing Then
            sLastLoginUsers = New Specialized.StringCollection
        Else
            sLastLoginUsers.Clear()
        End If

    End Function

    ''' <summary>
    ''' Joins the names with "^"; a name that itself contains "^" comes back as two names after
    ''' SetUsers.
    ''' </summary>
    Private Sub GetUsers(ByRef st As String)
        st = ""
        For i As Integer = 0 To sLastLoginUsers.Count - 1
            If st.Length > 0 Then st &= "^"
            st &= sLastLoginUsers(i)
        Next
    End Sub

    ''' <summary>
    ''' An empty input still splits into one empty element, so the collection then holds a single ""
    ''' entry rather than none.
    ''' </summary>
    Private Sub SetUsers(ByRef st As String)
        Dim aUser() As String
        aUser = st.Split("^"c)
        sLastLoginUsers.Clear()
        If aUser.Length > 0 Then
            For i As Integer = 0 To aUser.Length - 1
                sLastLoginUsers.Add(aUser(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Doubles each UTF-16 code, e.g. "A" (65) becomes code 130. A code of 32768 or more doubles
    ''' past 65535, ChrW throws, and the whole result becomes "".
    ''' </summary>
    Private Sub EncodeConstring(ByRef scon As String)

        Try
            scon = ""
            For i As Integer = 0 To sConnectingString.Length - 1
                scon &= ChrW(AscW(sConnectingString(i)) * 2)
            Next i
        Catch ex As Exception
            scon = ""
        End Try
    End Sub

    Private Sub DecodeConstring(ByRef scon As String)
        sConnectingString = ""
        Try
            For i As Integer = 0 To scon.Length - 1
                ' Halves each code to reverse EncodeConstring, so 130 gives back 65. CInt rounds
                ' half to even, so an odd code from a hand-edited file, such as 131, becomes 66.
                sConnectingString &= ChrW(CInt(AscW(scon(i)) / 2))
            Next i
        Catch ex As Exception
            sConnectingString = ""
        End Try
        sConnectingString = sConnectingString.Normalize
    End Sub


    Public Function SaveSetting(Optional ByRef f As FileStream = Nothing, Optional ByVal create As Boolean = True) As Boolean
        ' A passed stream replaces the shared one for this and later calls.
        If f Is Nothing = False Then fxs = f
        Dim s, st As String
        s = ""
        st = ""
        Dim constr As String = ""
        GetUsers(st)
        EncodeConstring(constr)



        s = "<NorvivexLogInClient>" & vbCrLf
        s &= "       <PacketSize> " & iPacketSize.ToString & " </PacketSize>" & vbCrLf
        s &= "       <Executiontimeout> " & iExecutiontimeout.ToString & " </Executiontimeout>" & vbCrLf
        s &= "       <ConnectionTimeOut> " & iConnectionTimeOut.ToString & " </ConnectionTimeOut>" & vbCrLf
        s &= "       <TCPPort> " & iTCPPort.ToString & " </TCPPort>" & vbCrLf
        s &= "       <ConnectingString>" & constr & "</ConnectingString>" & vbCrLf
        s &= "       <LastLoginUsers>" & st & "</LastLoginUsers>" & vbCrLf
        s &= "       <DllPath>" & sLoadingDll & "</DllPath>" & vbCrLf
        s &= "</NorvivexLogInClient>"
        ' Writes to the existing stream only when it is writable and create is True. Otherwise
        ' execution falls through and the config file is recreated.
        If fxs Is Nothing OrElse fxs.CanWrite = False Then
        Else
            If create = True Then

                ' The text is written at the stream's current position. Disposing the writer also
                ' closes the underlying stream.
                Dim swStream As New IO.StreamWriter(fxs)
                swStream.WriteLine(s)
                swStream.Flush()
                swStream.Dispose()
                Return True
            End If
        End If
        If Not fxs Is Nothing Then
            Try
                fxs.Close()
            Catch ex As Exception

            End Try

            fxs.Dispose()
        End If
        ' FileMode.Create truncates any existing file, so the XML fully replaces the previous
        ' contents.
        fxs = New FileStream(sPath & "\" & sconfigfileName, FileMode.Create, FileAccess.ReadWrite)
        Dim swFile As New IO.StreamWriter(fxs)

        swFile.WriteLine(s)
        swFile.Flush()
        swFile.Close()
        swFile.Dispose()


        Return True

    End Function


    Public Function IsSettingExist() As Boolean
        Try
            Dim sconfigpath As String = sPath & "\" & sconfigfileName
            Return My.Computer.FileSystem.FileExists(sconfigpath)

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub GetSetting()
        CheckSetting(False)
    End Sub

    Public Function GetSetting2(Optional ByRef f As IO.Stream = Nothing) As Boolean
        Dim xmlDoc As New Xml.XmlDocument

        If Not f Is Nothing Then fxs = CType(f, FileStream)


        Try
            ' A load failure is swallowed. The parse block below then fails on the empty document
            ' and the function returns False.
            xmlDoc.Load(fxs)

        Catch ex As Exception

        End Try

        Try
            Dim susers As String = ""
            Dim constr As String = ""

            With Me
                ' FirstChild is the root element, and the indexer selects a child by name.
                ' Integer.Parse accepts the spaces that SaveSetting writes around the numbers.
                .iPacketSize = Integer.Parse(xmlDoc.FirstChild("PacketSize").InnerText)
                .iExecutiontimeout = Integer.Parse(xmlDoc.FirstChild("Executiontimeout").InnerText)
                .iConnectionTimeOut = Integer.Parse(xmlDoc.FirstChild("ConnectionTimeOut").InnerText)
                .iTCPPort = CShort(Integer.Parse(xmlDoc.FirstChild("TCPPort").InnerText))
                constr = xmlDoc.FirstChild("ConnectingString").InnerText
                DecodeConstring(constr)
                susers = xmlDoc.FirstChild("LastLoginUsers").InnerText
                SetUsers(susers)

            End With

            Try
                ' The DllPath element is optional here. If it is absent, the lookup yields
                ' Nothing, the access throws, and the path falls back to "".
                sLoadingDll = xmlDoc.FirstChild("DllPath").InnerText
            Catch ex As Exception
                sLoadingDll = ""
            End Try

            ' The stream is closed only after a successful parse. On any failure it stays open.
            fxs.Close()


        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Public Function DelSeSetting() As Boolean
        Try
            Dim sf As String = sPath & "\" & sconfigfileName
            If System.IO.File.Exists(sf) Then
                System.IO.File.Delete(sf)
                Dim sname As String = System.IO.Path.GetFileNameWithoutExtension(sconfigfileName)
                ' FindInFiles returns the top-level files whose text contains the name stem. The
                ' True argument makes that match ignore case.
                Dim sfiles As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.FindInFiles(sPath, sname, True, FileIO.SearchOption.SearchTopLevelOnly)
                Dim i As Integer
                For i = 0 To sfiles.Count - 1
                    If sfiles.Contains(sname) Then
                        System.IO.File.Delete(sfiles(i))
                    End If
                Next
            End If

        Catch ex As Exception

        End Try


    End Function


End Class 'CEvnoRel
