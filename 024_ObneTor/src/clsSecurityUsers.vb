Imports System.Data.SqlClient
Public Class clsSecurityUsers
    ''' <summary>
    ''' Connection shared by every method in the class. Each method reassigns it through ConnectToDB
    ''' on m_sql before use and treats a Nothing result as "no Connection".
    ''' </summary>
    Dim m_cn As SqlConnection
    Dim m_sql As New clsSQLConnection
    ''' <summary>
    ''' Key bytes for the HMAC, encoded with code page 1256. EnterHash uses the same encoding, so
    ''' stored password hashes depend on both this key and that code page.
    ''' </summary>
    Private m_HashedKey As Byte() = System.Text.Encoding.GetEncoding(1256).GetBytes("HMAC_KEY_PLACEHOLDER")
    ''' <summary>
    ''' One HMACSHA1 instance, keyed once at construction, does all hashing in EnterHash. Changing
    ''' the key makes every stored chUserPas value stop matching.
    ''' </summary>
    Private m_cr As New System.Security.Cryptography.HMACSHA1(m_HashedKey)
    ''' <summary>
    ''' Holds today's Persian-calendar date as a yyyymmdd integer, built in New. Save uses it as the
    ''' default start date.
    ''' </summary>
    Dim iFarsiDate As Integer = 0

    ''' <summary>
    ''' Inserts a new user unless the name already exists, then returns the saved record as a
    ''' tilde-joined string. Other possible results are "Z2" for an existing name, "no Connection",
    ''' "no Saved", or the text of any exception, so callers must inspect the returned string rather
    ''' than expect an error to be thrown.
    ''' </summary>
    Public Function Save(ByVal chUserName As String, _
                            ByVal chPureUserPas As String, _
                            ByVal iLevel As enmSecurityUserLevel, _
                            ByVal chDes As String, _
                            Optional ByVal chCreator As String = "ObneTor", _
                            Optional ByVal iStartDate As Integer = -1, _
                                Optional ByVal iEndDate As Integer = 19991230, _
                                    Optional ByVal bActive As Boolean = True, _
                                    Optional ByVal bExpired As Boolean = False, _
                                Optional ByVal bInMainThread As Boolean = True)
        g_main.m_dbglg.Addlog("clsSecurityUsers: Save")
        ' Names are upper-cased and trimmed everywhere in this class, so " bob " and "BOB" are the
        ' same user for lookups and storage.
        chUserName = UCase(LTrim(RTrim(chUserName)))

        Dim sql As String
        Dim mycommand As SqlCommand
        Dim objId As Object
        ' Because a Boolean is passed as the second argument, this calls the name-only Find
        ' overload, so any existing row with the name counts regardless of password.
        Dim chIFExist As String = Find(chUserName, bInMainThread)
        ' An empty string means no row was found. A result containing "~" is a found record. Any
        ' other non-empty text is "no Connection" or an exception message from Find, and it is
        ' passed back unchanged.
        If chIFExist.Length = 0 Then
        ElseIf chIFExist.Contains("~") Then
            Return "Z2"
        Else
            Return chIFExist
        End If


        ' A start date of -1 means "today". It is replaced with the yyyymmdd Persian date computed
        ' in New.
        If iStartDate = -1 Then iStartDate = iFarsiDate

        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If

        If m_cn Is Nothing Then
            Save = "no Connection"
        Else
            ' Name, password hash, description and creator are bound as parameters. Level, dates
            ' and flags are spliced into the text as numbers, with each Boolean written as the bit
            ' 1 or 0.
            sql = " INSERT INTO  [dbo].[tblSecurityUsers]([chUserName], [chUserPas], [iLevel], [chDes], [chCreator], [iStartDate], [iEndDate], [bActive], [bExpired]) " & _
                            " VALUES(@chUserName, @chUserPas, " & _
                                            iLevel & ", @chDes, @chCreator, " & _
                                            iStartDate.ToString() & ", " & _
                                            iEndDate.ToString() & ", " & _
                                            IIf(bActive, "1", "0") & "," & _
                                            IIf(bExpired, "1", "0") & ") "
            mycommand = New SqlCommand(sql, m_cn)
            mycommand.Parameters.AddWithValue("@chUserName", LTrim(RTrim(UCase(chUserName))))
            ' Only the EnterHash transform of the password is stored, never the plain text. Find
            ' and the password Update run the same transform, so their comparisons line up with
            ' what is saved here.
            mycommand.Parameters.AddWithValue("@chUserPas", EnterHash(chPureUserPas))
            ' If(x, "") sends an empty string instead of Nothing for a missing description or
            ' creator.
            mycommand.Parameters.AddWithValue("@chDes", If(chDes, ""))
            mycommand.Parameters.AddWithValue("@chCreator", If(chCreator, ""))
            Try
                mycommand.ExecuteNonQuery()
                ' The same command object is reused with new text. Its existing parameters are
                ' left attached but are not referenced by this query. The largest iId is taken as
                ' the id of the row just inserted.
                mycommand.CommandText = " select max(iId) from tblSecurityUsers "

                objId = mycommand.ExecuteScalar
                'objId--> iId
                If IsDBNull(objId) Then
                    Save = "no Saved"
                    Exit Function
                End If

                ' Fields are joined in the order id, name, level, description, start date, end
                ' date, name again, active, expired. The level appears as its numeric value and
                ' the flags as True/False. This order differs from the one Find returns.
                Save = objId.ToString() & "~" & _
                                chUserName & "~" & _
                                iLevel & "~" & _
                                chDes & "~" & _
                                iStartDate.ToString() & "~" & _
                                iEndDate & "~" & _
                                chUserName & "~" & _
                                bActive & "~" & _
                                bExpired
            Catch exp0 As Exception
                ' Database errors become the return value instead of propagating.
                Save = exp0.Message
            End Try
        End If

    End Function


    ''' <summary>
    ''' Rewrites name, level, description, end date and both flags for the row with the given iId,
    ''' leaving the password hash and start date untouched. On success it returns "iId|name"
    ''' whenever the statement runs without error, since the affected-row count is not checked.
    ''' </summary>
    Public Function Update(ByVal iId As String, _
                            ByVal chUserName As String, _
                            ByVal iLevel As enmSecurityUserLevel, _
                            ByVal chDes As String, _
                            ByVal chCreator As String, _
                                Optional ByVal iEndDate As Integer = 19991230, _
                                Optional ByVal bActive As Boolean = True, _
                                Optional ByVal bExpired As Boolean = False, _
                            Optional ByVal bInMainThread As Boolean = True)


        g_main.m_dbglg.Addlog("clsSecurityUsers: Update")


        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If


        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then
            Update = "no Connection"
        Else
            Dim strsql As String = _
                " UPDATE [dbo].[tblSecurityUsers] " & _
                " SET [chUserName]=@chUserName," & _
                            " [iLevel]= " & iLevel & "," & _
                            " [chDes]= @chDes," & _
                            " [iEndDate]=" & iEndDate.ToString() & "," & _
                            " [bActive]= " & IIf(bActive, "1", "0") & "," & _
                            " [bExpired]= " & IIf(bExpired, "1 ", "0 ") & _
                            " WHERE iId  = @iId"

            Dim mycommand As New SqlCommand(strsql, m_cn)
            mycommand.Parameters.AddWithValue("@chUserName", chUserName)
            mycommand.Parameters.AddWithValue("@chDes", If(chDes, ""))
            ' The id arrives as a string and is bound as such, so SQL Server converts it when
            ' comparing with iId. A non-numeric id surfaces as an exception message in the result.
            mycommand.Parameters.AddWithValue("@iId", iId)
            Try
                mycommand.ExecuteNonQuery()
                Update = iId & "|" & chUserName
            Catch exp0 As Exception
                Update = exp0.Message
            End Try
        End If
    End Function


    ''' <summary>
    ''' Looks up a user by name plus password hash, a credential check. The first match is returned
    ''' as id~name~level~description~creator~start~end~active~expired followed by "|". The result is
    ''' empty when the name/password pair does not match, or is error text otherwise. The ByRef
    ''' password is only read.
    ''' </summary>
    Public Function Find(ByVal chUserName As String, ByRef chPurePassword As String, Optional ByVal bInMainThread As Boolean = True) As String
        g_main.m_dbglg.Addlog("clsSecurityUsers: Find")

        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If

        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then
            Find = "no Connection"
        Else
            Dim mycommand As New SqlCommand(" SELECT [iId], [chUserName], [chUserPas], [iLevel], [chDes], " & _
                                                " [chCreator], [iStartDate], [iEndDate], [bActive], [bExpired] " & _
                                                " FROM [dbo].[tblSecurityUsers] " & _
                                                "Where  chUserName = @chUserName and " & _
                                                        "chUserPas = @chUserPas", m_cn)
            mycommand.Parameters.AddWithValue("@chUserName", chUserName)
            ' The plain password is hashed with EnterHash before comparison, matching what Save
            ' and the password Update store.
            mycommand.Parameters.AddWithValue("@chUserPas", EnterHash(chPurePassword))
            Dim datareader As SqlDataReader = Nothing
            Dim R As String = ""

            Try
                datareader = mycommand.ExecuteReader()
                ' Only the first matching row is read. Column names such as "chdes" and
                ' "istartDate" still resolve because the data reader falls back to a
                ' case-insensitive name match.
                If datareader.HasRows Then
                    datareader.Read()
                    R = R & _
                            datareader.Item("iId") & "~" & _
                            datareader.Item("chUserName") & "~" & _
                            datareader.Item("iLevel") & "~" & _
                            datareader.Item("chdes") & "~" & _
                            datareader.Item("chCreator") & "~" & _
                            datareader.Item("istartDate") & "~" & _
                            datareader.Item("iEndDate") & "~" & _
                            datareader.Item("bActive") & "~" & _
                            datareader.Item("bExpired") & "|"
                End If

                Find = R
            Catch exp0 As Exception
                Find = exp0.Message
            Finally
                ' The Finally block closes the reader whether the read succeeded or threw, freeing
                ' the shared connection for the next command.
                If Not datareader Is Nothing AndAlso Not datareader.IsClosed Then
                    datareader.Close()
                End If
            End Try
        End If
    End Function
    ''' <summary>
    ''' Same lookup and output format as the other overload, but matches on name alone. Save and the
    ''' password Update use it as an existence check: an empty result means the name is free.
    ''' </summary>
    Public Function Find(ByVal chUserName As String, Optional ByVal bInMainThread As Boolean = True) As String
        g_main.m_dbglg.Addlog("clsSecurityUsers: Find")

        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If

        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then
            Find = "no Connection"
        Else
            Dim mycommand As New SqlCommand(" SELECT [iId], [chUserName], [chUserPas], [iLevel], [chDes], " & _
                                                " [chCreator], [iStartDate], [iEndDate], [bActive], [bExpired] " & _
                                                " FROM [dbo].[tblSecurityUsers] " & _
                                                "Where  chUserName = @chUserName ", m_cn)
            mycommand.Parameters.AddWithValue("@chUserName", chUserName)
            Dim datareader As SqlDataReader = Nothing
            Dim R As String = ""

            Try
                datareader = mycommand.ExecuteReader()
                If datareader.HasRows Then
                    datareader.Read()
                    R = R & _
                            datareader.Item("iId") & "~" & _
                            datareader.Item("chUserName") & "~" & _
                            datareader.Item("iLevel") & "~" & _
                            datareader.Item("chdes") & "~" & _
                            datareader.Item("chCreator") & "~" & _
                            datareader.Item("istartDate") & "~" & _
                            datareader.Item("iEndDate") & "~" & _
                            datareader.Item("bActive") & "~" & _
                            datareader.Item("bExpired") & "|"
                End If

                Find = R
            Catch exp0 As Exception
                Find = exp0.Message
            Finally
                If Not datareader Is Nothing AndAlso Not datareader.IsClosed Then
                    datareader.Close()
                End If
            End Try
        End If
    End Function


    ''' <summary>
    ''' Lists every user as id~name~level, each entry terminated by "|". For example, two rows give
    ''' "1~A~2|5~B~1|". An empty table returns "", a missing connection returns "no Connection", and
    ''' a failure returns the exception text.
    ''' </summary>
    Public Function AllUsers(Optional ByVal bInMainThread As Boolean = True) As String
        g_main.m_dbglg.Addlog("clsSecurityUsers: AllUsers")
        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If

        If m_cn Is Nothing Then
            Return "no Connection"
        End If

        Dim mycommand As New SqlCommand(" SELECT [iId], [chUserName],[iLevel] " & _
                                            " FROM [dbo].[tblSecurityUsers]", m_cn)

        Dim result As String = ""
        Dim datareader As SqlDataReader = Nothing
        Try
            datareader = mycommand.ExecuteReader()
            If datareader.HasRows Then

                ' Every row is appended in reader order, and the trailing "|" after the last entry
                ' is kept.
                While datareader.Read()
                    result = result & _
                        datareader.Item("iId") & "~" & datareader.Item("chUserName") & "~" & datareader.Item("iLevel").ToString() & "|"
                End While

            End If

            Return result
        Catch exp0 As Exception
            AllUsers = exp0.Message
        Finally

            If Not datareader Is Nothing AndAlso Not datareader.IsClosed Then
                datareader.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Replaces the stored password hash for the named user, then re-reads that user's iId. On
    ''' success it returns id~id~name.
    ''' </summary>
    Function Update(ByVal chUserName As String, ByRef chPureNewPass As String, Optional ByVal bInMainThread As Boolean = True) As String
        g_main.m_dbglg.Addlog("clsSecurityUsers: Update2")

        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If

        Dim strQue, dblLancert As String
        Dim objId As Object
        Dim mycommand As SqlCommand
        chUserName = LTrim(RTrim(UCase(chUserName)))
        dblLancert = Find(chUserName, bInMainThread).Length = 0

        If m_cn Is Nothing Then
            Update = "no Connection"
        Else

            ' chUserName is set to the same normalized value it is matched on, so only the
            ' password hash actually changes.
            strQue = " UPDATE [dbo].[tblSecurityUsers] " & _
                    " SET [chUserName]=@chUserName, " & _
                            "chUserPas = @chUserPas" & _
                            " WHERE chUserName = @chUserName"
            mycommand = New SqlCommand(strQue, m_cn)
            mycommand.Parameters.AddWithValue("@chUserName", chUserName)
            mycommand.Parameters.AddWithValue("@chUserPas", EnterHash(chPureNewPass))
            Try
                mycommand.ExecuteNonQuery()
                ' The follow-up select relies on @chUserName still being bound from the update,
                ' since the command object is reused.
                mycommand.CommandText = " select iId from tblSecurityUsers " & _
                        " where chUserName = @chUserName"

                objId = mycommand.ExecuteScalar
                'objId--> iId
                If IsDBNull(objId) Then
                    Update = "no Saved"
                    Exit Function
                End If

                Update = objId.ToString() & "~" & _
                                objId.ToString() & "~" & _
                                chUserName

            Catch exp0 As Exception
                Update = exp0.Message
            End Try
        End If
    End Function

    ''' <summary>
    ''' Same field changes as the id-based Update, but the row is chosen by normalized name. It
    ''' returns a tilde-joined record whose fifth field is the literal "Unknown".
    ''' </summary>
    Function Update(ByVal chUserName As String, _
                            ByVal iLevel As enmSecurityUserLevel, _
                            ByVal chDes As String, _
                            ByVal chCreator As String, _
                                Optional ByVal iEndDate As Integer = 19991230, _
                                Optional ByVal bActive As Boolean = True, _
                                Optional ByVal bExpired As Boolean = False, _
                            Optional ByVal bInMainThread As Boolean = True)

        g_main.m_dbglg.Addlog("clsSecurityUsers: Update3")

        If Not bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If
        Dim strQue As String
        Dim objId As Object
        Dim mycommand As SqlCommand

        chUserName = LTrim(RTrim(UCase(chUserName)))
        If m_cn Is Nothing Then
            Update = "no Connection"
        Else

            strQue = " UPDATE [dbo].[tblSecurityUsers] " & _
                  " SET [chUserName]=@chUserName, " & _
                          " [iLevel]= " & iLevel & "," & _
                          " [chDes]= @chDes," & _
                          " [iEndDate]=" & iEndDate.ToString() & "," & _
                          " [bActive]= " & IIf(bActive, "1", "0") & "," & _
                          " [bExpired]= " & IIf(bExpired, "1 ", "0 ") & _
                          " WHERE chUserName = @chUserName"

            mycommand = New SqlCommand(strQue, m_cn)
            mycommand.Parameters.AddWithValue("@chUserName", chUserName)
            mycommand.Parameters.AddWithValue("@chDes", If(chDes, ""))
            Try
                mycommand.ExecuteNonQuery()
                ' Reuses the command and its bound @chUserName to fetch the id of the row just
                ' updated.
                mycommand.CommandText = " select iId from tblSecurityUsers " & _
                        " where chUserName = @chUserName"
                objId = mycommand.ExecuteScalar
                'objId--> iId
                If IsDBNull(objId) Then
                    Update = "no Saved"
                    Exit Function
                End If

                ' The order is id, name, level, description, "Unknown", end date, name, active,
                ' expired. The level appears as a number and the flags as True/False.
                Update = objId.ToString() & "~" & _
                                chUserName & "~" & _
                                iLevel & "~" & _
                                chDes & "~" & _
                                "Unknown~" & _
                                iEndDate & "~" & _
                                chUserName & "~" & _
                                bActive & "~" & _
                                bExpired
            Catch exp0 As Exception
                Update = exp0.Message
            End Try
        End If
    End Function

    ''' <summary>
    ''' Removes the user row by id, then calls Delete on a new clsSecurityObjects with the same id
    ''' and returns whatever that call returns. The two deletes run as separate commands.
    ''' </summary>
    Function Delete(ByVal iId As String, Optional ByVal bInMainThread As Boolean = True) As String
        g_main.m_dbglg.Addlog("clsSecurityUsers: Delete")

        Dim strSql As String = "Delete from tblSecurityUsers where iId = @iId"
        Dim cmd As SqlCommand
        If bInMainThread Then
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        Else
            m_cn = m_sql.ConnectToDB(m_cn, "NorvivexCo")
        End If

        If m_cn Is Nothing Then
            ' The lower-case "no connection" here differs from the "no Connection" returned
            ' elsewhere, so callers matching the text must allow for both forms.
            Delete = "no connection"
            Exit Function
        End If
        Try
            cmd = New SqlCommand(strSql, m_cn)
            cmd.Parameters.AddWithValue("@iId", iId)
            cmd.ExecuteNonQuery()

            Dim objControle As New clsSecurityObjects
            Delete = objControle.Delete(iId)
            Return Delete

        Catch exp0 As Exception
            Delete = exp0.Message
        End Try

    End Function

    ''' <summary>
    ''' Checks a plain password against a stored hash by running it through EnterHash and comparing
    ''' strings. The ByRef argument is not modified.
    ''' </summary>
    Function ComparationPureAndOrig(ByRef chPureOldPass As String, ByVal chOriginalHachedPass As String) As Boolean
        If EnterHash(chPureOldPass) = chOriginalHachedPass Then
            ComparationPureAndOrig = True
        Else
            ComparationPureAndOrig = False
        End If
    End Function

    ''' <summary>
    ''' HMAC-SHA1 yields 20 bytes, which are decoded through code page 1256 into text so they fit
    ''' the chUserPas string column. The characters "|", "~" and "'" are then removed so the hash
    ''' cannot break the "~"/"|"-delimited result strings. Because every stored and compared value
    ''' passes through these same steps, comparisons stay consistent.
    ''' </summary>
    Private Function EnterHash(ByVal s As String) As String
        Dim RetValue As Byte()

        RetValue = m_cr.ComputeHash(System.Text.Encoding.GetEncoding(1256).GetBytes(s))
        s = System.Text.Encoding.GetEncoding(1256).GetString(RetValue)

        s = s.Replace("|", "")
        s = s.Replace("~", "")
        s = s.Replace("'", "")
        EnterHash = s
    End Function

    ''' <summary>
    ''' Builds the yyyymmdd integer by shifting in two decimal digits at a time: (year * 100 +
    ''' month) * 100 + day. For example, month 7 and day 3 add 703 after the year has been
    ''' multiplied by 10000.
    ''' </summary>
    Public Sub New()
        Dim PC As New System.Globalization.PersianCalendar()
        iFarsiDate = PC.GetYear(Now)
        iFarsiDate = iFarsiDate * 100
        iFarsiDate = iFarsiDate + PC.GetMonth(Now)
        iFarsiDate = iFarsiDate * 100
        iFarsiDate = iFarsiDate + PC.GetDayOfMonth(Now)
    End Sub

End Class
