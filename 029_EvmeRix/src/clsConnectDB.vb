' Builds and opens SQL Server connections, checks the last connection made, and keeps connection
' settings in a Config.xml file in the working directory, one value per line. ConnectDB and
' TestConnection share the Cn field, so TestConnection acts on whatever connection ConnectDB made
' last and closes it. Save writes the file in a fixed layout that ConfigReadLine reads back by
' line number.
Imports System.IO
Imports System.Data.SqlClient
Public Class clsConnectDB

    Dim Cn As SqlConnection
    Dim sResult As String
    ''' <summary>
    ''' Returns an open SqlConnection to the server named on the main export form, using Windows
    ''' authentication and the fixed NorvivexCo catalog. On any failure it returns the string
    ''' "Error" instead, so callers must check which type they got.
    ''' </summary>
    Public Function ConnectDB()

        Try

            ' Credentials come from My.Settings SqlUserId and SqlPassword. The server name is read
            ' from the label on mdlMain.mainExport at each call.
            Cn = New SqlConnection("User ID=" & My.Settings.SqlUserId & ";Password=" & My.Settings.SqlPassword & "; data source = " & mdlMain.mainExport.lblServerName.Text & "; Initial catalog=" & "NorvivexCo" & ";")
            If Cn Is Nothing Then
                Cn = New SqlConnection
            End If
            If Cn.State = ConnectionState.Closed Then
                Cn.Open()
            End If
            Return Cn
        Catch ex As Exception
            Return "Error"
        End Try


    End Function
    ''' <summary>
    ''' Returns "Z" when the connection opens, otherwise the exception text. Before any ConnectDB
    ''' call Cn is Nothing, and that also comes back as an exception message.
    ''' </summary>
    Public Function TestConnection() As String
        Try
            If Cn.State = ConnectionState.Closed Then
                Cn.Open()
            End If

            ' This also closes any connection that ConnectDB handed out earlier, since it is the
            ' same object.
            Cn.Close()
            Return "Z"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    '*************************************************
    'Purpose    :   read config line fro config file
    'Input      :   config.xml
    'output     :   config line 
    '*************************************************
    Public Function ConfigReadLine(ByVal iLine As Integer) As String
        Dim Config As StreamReader
        Dim sString As String
        Dim i As Short
        Try
            Config = New StreamReader("Config.xml")

            ' Skips iLine - 1 lines. With Save's layout, iLine 3 returns the server name, 6 the
            ' database name and 15 the value 800000.
            For i = 1 To iLine - 1
                sString = Config.ReadLine()
            Next
            ' At end of file ReadLine returns Nothing, so asking for a line past the end returns
            ' Nothing rather than "Error".
            sResult = Config.ReadLine
            Config.Close()
            Return sResult
        Catch Ex As Exception
            MsgBox(Ex.Message)
            Return "Error"
        End Try
    End Function
    '*************************************************
    'Purpose    :   
    'Input      :   connection string componant
    'output     :   config.xml file
    '*************************************************
    Public Sub Save(ByVal ServerName As String, ByVal DBName As String, ByVal DB_UserName As String, ByVal DB_Password As String, ByVal UserName As String, ByVal UserPas As Boolean)
        Dim sFilename As String = "Config.xml"
        Try
            ' The old file is deleted and fully rewritten, so every value must be passed in on
            ' each save.
            If File.Exists(sFilename) Then
                File.Delete(sFilename)
            End If
            Dim objWriter As StreamWriter = File.CreateText(sFilename)
            objWriter.WriteLine("<ServerInfo>")

            ' Each value sits on its own line between an opening tag line and a closing tag line,
            ' three lines per setting after the root line.
            objWriter.WriteLine("_<Server_NameIP>")
            objWriter.WriteLine(ServerName)
            objWriter.WriteLine("</Server_NameIP>")

            objWriter.WriteLine("_<DB_Name>")
            objWriter.WriteLine(DBName)
            objWriter.WriteLine("</DB_Name>")

            objWriter.WriteLine("_<DB_UserName>")
            objWriter.WriteLine(DB_UserName)
            objWriter.WriteLine("</DB_UserName>")

            objWriter.WriteLine("_<DB_Password>")
            objWriter.WriteLine(DB_Password)
            objWriter.WriteLine("</DB_Password>")

            objWriter.WriteLine("_<frmConnect.Close.Time>")
            objWriter.WriteLine(50 * 1000 * 16)
            objWriter.WriteLine("</frmConnect.Close.Time>")

            objWriter.WriteLine("_<UserName>")
            objWriter.WriteLine(UserName)
            objWriter.WriteLine("</UserName>")

            objWriter.WriteLine("_<SavePas>")
            ' A Boolean is written as True or False.
            objWriter.WriteLine(UserPas)
            objWriter.WriteLine("</SavePas>")

            objWriter.WriteLine("</ServerInfo>")
            objWriter.Flush()
            objWriter.Close()
        Catch e As Exception
            MsgBox(e.Message)
            Console.WriteLine("The process failed: {0}", e.ToString())
        End Try
    End Sub


End Class
