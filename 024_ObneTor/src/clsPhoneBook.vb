Imports System.Data.SqlClient

''' <summary>
''' Finds the phone-book contact (tblIMS_CompanyPerson) of a number. A stored number matches when it equals the number or
''' holds a tail of it longer than 6 digits; the score is 2 x tail length / (both lengths), and only scores above 0.6
''' count (the rule of 026's cartable match). The best-scoring contact wins.
''' </summary>
Public Class clsPhoneBook
    Private Shared ReadOnly s_Columns As String() = {"chTel1", "chTel2", "chTel3", "chTel4", "chTel5", "chTel6", "chTel7", "chTel8", "chTel9", "chTel10", "chMobile", "chFax"}
    Private m_sql As New clsSQLConnection

    ''' <summary>The contact of sPhone with fPercent in percent (0-100, as OfflineCallInfo.PhoneBookPercent), or Nothing.</summary>
    Public Function GetPhoneInformation(ByVal sPhone As Object) As clsPhoneInfo
        Dim p As clsPhoneInfo = Find(sPhone)
        If p IsNot Nothing Then p.fPercent = Math.Floor(p.fPercent * 100)
        Return p
    End Function

    ''' <summary>The contact of sPhone with fPercent as a fraction (0-1), or Nothing.</summary>
    Public Function GetPhoneInformation2(ByVal sPhone As Object) As clsPhoneInfo
        Return Find(sPhone)
    End Function

    Private Shared Function Digits(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In If(s, "")
            If Char.IsDigit(c) Then sb.Append(c)
        Next
        Return sb.ToString
    End Function

    Private Shared Function Score(ByVal sStored As String, ByVal sPhone As String) As Double
        If sStored.Length = 0 Then Return 0
        If sStored = sPhone Then Return 1
        Dim sTail As String = sPhone
        While sTail.Length > 6
            If sStored.Contains(sTail) Then Return sTail.Length * 2 / (sStored.Length + sPhone.Length)
            sTail = sTail.Remove(0, 1)
        End While
        Return 0
    End Function

    Private Function Find(ByVal oPhone As Object) As clsPhoneInfo
        If oPhone Is Nothing OrElse IsDBNull(oPhone) Then Return Nothing
        Dim sPhone As String = Digits(oPhone.ToString)
        If sPhone.Length = 0 Then Return Nothing
        Dim best As clsPhoneInfo = Nothing
        Dim cn As SqlConnection = Nothing
        cn = m_sql.ConnectToDB(cn, "NorvivexCo")
        Try
            Dim cmd As New SqlCommand("SELECT iId, chName, chPFName, chAddress, chNote, " & String.Join(", ", s_Columns) & " FROM tblIMS_CompanyPerson WHERE bDelete IS NULL OR bDelete = 0", cn)
            Using dr As SqlDataReader = cmd.ExecuteReader()
                While dr.Read()
                    For Each col As String In s_Columns
                        Dim sStored As String = Digits(If(IsDBNull(dr(col)), "", dr(col).ToString))
                        Dim f As Double = Score(sStored, sPhone)
                        If f > 0.6 AndAlso (best Is Nothing OrElse f > best.fPercent) Then
                            best = New clsPhoneInfo
                            best.iId = CInt(dr("iId"))
                            best.sChName = ((If(IsDBNull(dr("chPFName")), "", dr("chPFName").ToString) & " ") & If(IsDBNull(dr("chName")), "", dr("chName").ToString)).Trim
                            best.sAddress = If(IsDBNull(dr("chAddress")), "", dr("chAddress").ToString)
                            best.sNotes = If(IsDBNull(dr("chNote")), "", dr("chNote").ToString)
                            best.sKind = col.Substring(2)
                            best.sOroginalPhone = oPhone.ToString
                            best.sFindedPhone = dr(col).ToString
                            best.fPercent = f
                        End If
                    Next
                End While
            End Using
        Finally
            cn.Close()
        End Try
        Return best
    End Function
End Class
