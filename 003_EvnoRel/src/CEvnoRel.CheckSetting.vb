Imports System.IO

Partial Public Class CEvnoRel
    ''' <summary>
    ''' Reads Config\TelleBexConfig.xml into the fields. Where the file is missing or cannot be read the
    ''' defaults stand, and with bCreate they are written out as a new file.
    ''' </summary>
    Public Function CheckSetting(ByVal bCreate As Boolean) As Boolean
        If IsSettingExist() Then
            fxs = New FileStream(sPath & "\" & sconfigfileName, FileMode.Open, FileAccess.Read)
            If GetSetting2() Then Return True
            fxs.Close()
            DefaultSetting()
        End If
        If bCreate Then SaveSetting(Nothing, False)
        Return False
    End Function
End Class
