''' <summary>
''' On load, creates a clsRenmeTro and calls its Main with a SQL Server connection string, the
''' number 2, an encoded string and sServerData joined to "|OfflineCallInfo".
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cp As New clsRenmeTro
        Dim sServerData As String = "544f74e3-cdf2-4f6e-bc26-134747e6aca5"


        cp.Main("data source=db-server.example;initial catalog=NorvivexCo;uid=sa; pwd=<password>;", 2, "t5pEDg4vNFfmM6q5tar2S9vdSnIBCm//MThnf8guU9xWpI+Y", sServerData & "|OfflineCallInfo")


    End Sub
End Class
