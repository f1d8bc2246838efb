' Brings a database schema up to date by adding columns when they are missing and by setting one
' configuration flag. When bArchive is False, it first tries one unchecked ALTER. It then probes
' each column with COLUMNPROPERTY, which yields NULL when the column or its table does not exist,
' and adds only the columns found NULL. The SecurityCartable Icon step runs for either value of
' bArchive, and failures are ignored or logged rather than reported.
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.configuration
Imports VB = Microsoft.VisualBasic
Public Class clsCreateFunction

    ''' <summary>
    ''' The connection must already be open, because commands run on it directly and it is never
    ''' opened or closed here. AlterSixField(con) performs only the final Icon step, while
    ''' AlterSixField(con, False) also runs every probe.
    ''' </summary>
    Public Function AlterSixField(ByRef c As SqlConnection, Optional ByVal bArchive As Boolean = True) As Boolean
        Dim sCommand As New SqlCommand
        Dim DReader As SqlDataReader
        sCommand.Connection = c
        If Not bArchive Then
            ' Cleared first so the Finally test works even if the first ExecuteReader throws.
            DReader = Nothing

            Try
                ' Nothing checks for this column first. If iPercent already exists, SQL Server
                ' raises an error that the empty Catch discards, so a repeated run leaves the
                ' table unchanged.
                sCommand.CommandText = "Alter Table OfflineBlackList Add [iPercent] int NULL"
                sCommand.ExecuteNonQuery()

            Catch ex As System.Exception

            End Try

            ' All probes share one Try, so the first failing step skips every later probe, the
            ' columns after it and the CodeMp3 update.
            Try

                ' For an existing column PRECISION returns its declared size, for example 500 for
                ' nvarchar(500); for a missing one it returns NULL.
                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('tblIMS_Personnel'),'chContactManagerSetting','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        ' The reader is closed before the ALTER because an open reader blocks
                        ' other commands on the same connection.
                        DReader.Close()

                        sCommand.CommandText = "Alter Table tblIMS_Personnel Add [chContactManagerSetting] [nvarchar] (500) COLLATE Arabic_CI_AS NULL"
                        sCommand.ExecuteNonQuery()
                    End If

                End If
                ' Calling Close on an already closed reader does nothing, so this is harmless
                ' after the close inside the branch.
                DReader.Close()

                ' records lives in the NorvivexDatabaseUser schema, not dbo.
                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('NorvivexDatabaseUser.records'),'PhoneBookPercent','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        DReader.Close()

                        ' If the records table itself is missing, the probe also yields NULL, this
                        ' ALTER fails and control moves to the Catch.
                        sCommand.CommandText = "Alter Table norvivexDatabaseUser.records Add PhoneBookPercent Int NULL"
                        sCommand.ExecuteNonQuery()
                    End If

                End If
                DReader.Close()


                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('NorvivexDatabaseUser.records'),'PhoneBookId','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        DReader.Close()

                        sCommand.CommandText = "Alter Table norvivexDatabaseUser.records Add PhoneBookId Int NULL"
                        sCommand.ExecuteNonQuery()
                    Else
                        DReader.Close()
                    End If

                End If
                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('NorvivexDatabaseUser.records'),'PhoneBookName','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        DReader.Close()

                        sCommand.CommandText = "Alter Table norvivexDatabaseUser.records Add PhoneBookName  [varchar] (200) COLLATE Arabic_CI_AS NULL "
                        sCommand.ExecuteNonQuery()
                    End If

                End If
                DReader.Close()

                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('NorvivexDatabaseUser.records'),'E1Tone','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        DReader.Close()

                        sCommand.CommandText = "Alter Table norvivexDatabaseUser.records Add E1Tone [varchar] (200) COLLATE Arabic_CI_AS NULL "
                        sCommand.ExecuteNonQuery()
                    Else
                        DReader.Close()

                    End If

                End If
                DReader.Close()

                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('NorvivexDatabaseUser.records'),'E1Subscriber','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        DReader.Close()

                        sCommand.CommandText = "Alter Table norvivexDatabaseUser.records Add E1Subscriber [varchar] (200) COLLATE Arabic_CI_AS NULL "
                        sCommand.ExecuteNonQuery()
                    Else
                        DReader.Close()
                    End If

                End If
                DReader.Close()
                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('NorvivexDatabaseUser.records'),'E1Cid','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        DReader.Close()

                        sCommand.CommandText = "Alter Table norvivexDatabaseUser.records Add E1Cid  [varchar] (200) COLLATE Arabic_CI_AS NULL "
                        sCommand.ExecuteNonQuery()

                    Else
                        DReader.Close()
                    End If

                End If
                DReader.Close()
                sCommand.CommandText = "SELECT COLUMNPROPERTY(OBJECT_ID('NorvivexDatabaseUser.records'),'CallCenterSubscriber','PRECISION')"
                DReader = sCommand.ExecuteReader

                If DReader.HasRows Then
                    DReader.Read()
                    If IsDBNull(DReader(0)) Then
                        DReader.Close()

                        sCommand.CommandText = "Alter Table norvivexDatabaseUser.records Add CallCenterSubscriber  [varchar] (50) COLLATE Arabic_CI_AS NULL "
                        sCommand.ExecuteNonQuery()

                    Else
                        DReader.Close()
                    End If

                End If

                ' Reached only when every earlier step succeeded. It sets CodeMp3 to 1 on all rows
                ' of OfflineGeneralSetting, whether or not any column was added.
                sCommand.CommandText = "Update OfflineGeneralSetting Set  CodeMp3 = 1"
                sCommand.ExecuteNonQuery()

            Catch ex As Exception

                ' The error is logged and the remaining steps are skipped, but the method still
                ' returns True.
                g_main.p_LogMgr.Addlog(ex.Message & " in AlterThreeFields", EnumMdl.enmLogState.Mediume)
            Finally

                ' Closes a reader left open when an exception hit between an ExecuteReader and its
                ' Close.
                If Not (DReader Is Nothing) AndAlso Not (DReader.IsClosed) Then
                    DReader.Close()
                End If
            End Try
        End If
        Try

            ' Like the iPercent step, this relies on the error for an existing column being
            ' swallowed, so a repeated run has no effect.
            sCommand.CommandText = "Alter Table SecurityCartable Add Icon [Image] NULL "
            sCommand.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Return True
    End Function


End Class
