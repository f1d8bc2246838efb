Imports System.IO
Imports Xunit

Public Class SettingTests
    ' The settings file lies beside the assembly, where the login client keeps it: keep what is there.
    Private Shared ReadOnly FilePath As String = Path.Combine(Path.GetDirectoryName(GetType(EvnoRel.CEvnoRel).Assembly.Location), "Config", "TelleBexConfig.xml")

    Private Shared Sub WithSavedFile(body As Action)
        Dim saved As Byte() = If(File.Exists(FilePath), File.ReadAllBytes(FilePath), Nothing)
        Try
            body()
        Finally
            If saved Is Nothing Then File.Delete(FilePath) Else File.WriteAllBytes(FilePath, saved)
        End Try
    End Sub

    <Fact>
    Public Sub SaveThenGetSetting_ReadsBackFields()
        WithSavedFile(Sub()
                          Dim s As New EvnoRel.CEvnoRel()
                          s.sConnectingString = "Data Source=127.0.0.1,1433;Initial Catalog=NorvivexCo"
                          s.iTCPPort = 2029
                          s.sLoadingDll = "CydeTec.dll"
                          s.sLastLoginUsers.Add("admin")
                          s.sLastLoginUsers.Add("ali")
                          s.SaveSetting()
                          Assert.DoesNotContain("Initial Catalog", File.ReadAllText(FilePath))

                          Dim r As New EvnoRel.CEvnoRel()
                          r.GetSetting()
                          Assert.Equal(s.sConnectingString, r.sConnectingString)
                          Assert.Equal(CShort(2029), r.iTCPPort)
                          Assert.Equal("CydeTec.dll", r.sLoadingDll)
                          Assert.Equal(New String() {"admin", "ali"}, r.sLastLoginUsers.Cast(Of String)().ToArray())
                      End Sub)
    End Sub

    <Fact>
    Public Sub CheckSetting_MissingOrBrokenFile_KeepsDefaultsAndCreates()
        WithSavedFile(Sub()
                          Dim s As New EvnoRel.CEvnoRel()
                          s.DelSeSetting()
                          Assert.False(s.IsSettingExist())
                          Assert.False(s.CheckSetting(True))
                          Assert.True(s.IsSettingExist())

                          File.WriteAllText(FilePath, "<NorvivexLogInClient><PacketSize>x</PacketSize></NorvivexLogInClient>")
                          Dim r As New EvnoRel.CEvnoRel()
                          r.iExecutiontimeout = 5
                          Assert.False(r.CheckSetting(False))
                          Assert.Equal(120, r.iExecutiontimeout)
                      End Sub)
    End Sub
End Class
