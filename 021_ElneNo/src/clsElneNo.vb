''' <summary>
''' Entry of the archive dialogs: Init(connection string, user id, password), then Archive (the
''' records list's selected or all calls) or Import (an archive store chosen by the user).
''' </summary>
Public Class clsElneNo
    Private m_sConnectionString As String = ""
    Private m_iUserId As Integer = 0

    Public Function Init(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String) As Boolean
        m_sConnectionString = sConnectionString
        m_iUserId = iUserId
        clsSQLConnection.sConnectionString = sConnectionString
        clsSQLConnection.iUserId = iUserId
        Return True
    End Function

    ''' <summary>Keeps the archive server's connection for the import dialog.</summary>
    Public Function InitImport(ByVal sConnectionString As String, ByVal iUserId As Integer, ByVal sPassword As String) As Boolean
        m_sConnectionString = sConnectionString
        m_iUserId = iUserId
        Return True
    End Function

    ''' <summary>Opens the archive dialog over the grid's rows (ar holds the grid's call rows by row index).</summary>
    Public Function Archive(ByRef dgv As DataGridView, ByRef ar As Array, ByVal bSelected As Boolean) As DialogResult
        Dim f As New frmArchive
        If Not f.Init(dgv, ar, bSelected) Then Return DialogResult.Cancel
        Return f.ShowDialog()
    End Function

    Public Function Import() As DialogResult
        Dim f As New frmImportArchved
        Return f.ShowDialog()
    End Function
End Class

''' <summary>Imported by the records list; it holds no members that the list calls.</summary>
Public Class DisplayArchive
End Class

''' <summary>Imported by the records list; it holds no members that the list calls.</summary>
Public Class cls4SClientArchive
End Class
