Imports System.IO
Imports System.Xml

Namespace Global.NorvivexSqlConfig

    ''' <summary>
    ''' The database connection string of the services, read from
    ''' &lt;target&gt;\SqlConfig\NorvivexSqlConfig.xml (or &lt;target&gt;\NorvivexSqlConfig.xml), the file that
    ''' 026's CDatabase reads too: &lt;AnyRoot&gt;&lt;SqlConfig&gt;connection string&lt;/SqlConfig&gt;&lt;/AnyRoot&gt;.
    ''' </summary>
    Public Class clsNorvivexSQlConfig
        Private m_sTarget As String

        ''' <param name="sTarget">The folder of the program (its bin folder), with or without a trailing separator.</param>
        Public Sub New(ByVal sTarget As String)
            m_sTarget = sTarget
        End Sub

        ''' <summary>Returns the connection string, or "" with the reason in sError.</summary>
        Public Function GetConnectionString(ByRef sError As String) As String
            Dim sDir As String = If(m_sTarget, "").TrimEnd("\"c, "/"c)
            If sDir.Length = 0 Then sDir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
            Dim sFile As String = Path.Combine(sDir, "SqlConfig", "NorvivexSqlConfig.xml")
            If Not File.Exists(sFile) AndAlso File.Exists(Path.Combine(sDir, "NorvivexSqlConfig.xml")) Then
                sFile = Path.Combine(sDir, "NorvivexSqlConfig.xml")
            End If
            Try
                Dim doc As New XmlDocument
                doc.Load(sFile)
                Return doc.DocumentElement("SqlConfig").InnerText.Trim()
            Catch ex As Exception
                sError = ex.Message
                Return ""
            End Try
        End Function
    End Class

End Namespace
