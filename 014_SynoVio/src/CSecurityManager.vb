' Sets the ForceGuest value under the local machine's Lsa registry key to 0, and logs any
' exception's message instead of throwing it.
Imports System.Management
Imports System.ServiceProcess

Public Class CSecurityManager

    Public Shared Sub SetSecurityOptionsToClassic()
        Try
            Using rk As Microsoft.Win32.RegistryKey = _
                My.Computer.Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Control\Lsa", True)

                rk.SetValue("ForceGuest", 0)
            End Using
        Catch ex As Exception
            g_LogFile.AddLog(ex.Message & " in set security options.")
        End Try
    End Sub

End Class
