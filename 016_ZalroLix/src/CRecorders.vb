' Holds Recorder objects keyed by a normalized server name and forwards status updates to the
' matching one. Both refresh methods look the recorder up by key, return quietly when it is
' absent, and log any exception through Trace instead of rethrowing.
Imports System.Collections.ObjectModel
Imports ObneTorClient
Imports System.Runtime.InteropServices
Imports NorvivexSecurityManager

Public Class CRecorders
    Inherits KeyedCollection(Of String, Recorder)

    Protected Overrides Function GetKeyForItem(ByVal item As Recorder) As String

        ' Key is uppercase with spaces removed, e.g. "Main Rec 1" becomes "MAINREC1"; lookups
        ' below do not normalize Name, so callers must pass it in this form.
        Return item.txtServerName.Text.ToUpper.Replace(" ", "")

    End Function

    Public Sub RefreshItem(ByVal Name As String, ByVal sinfo As String)
        Try
            Dim oRecorder As Recorder = Nothing

            If Me.Contains(Name) Then
                oRecorder = Me.Item(Name)
            Else
                Exit Sub
            End If

            oRecorder.RefreshState(sinfo, -1)

        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("RefreshItem(" & Name & ") failed: " & ex.ToString())

        End Try

    End Sub

    Public Sub RefreshChannelItem(ByVal Name As String, ByVal Card As Integer, ByVal Channel As Integer, ByVal state As EventType, Optional ByVal sInfo As String = "")
        Try
            Dim oRecorder As Recorder = Nothing

            If Me.Contains(Name) Then
                oRecorder = Me.Item(Name)
            Else
                Exit Sub
            End If

            ' A negative Channel selects a card-level update, which drops sInfo.
            If Channel >= 0 Then
                oRecorder.RefreshChannelItem(Card, Channel, state, sInfo)
            Else
                oRecorder.RefreshCardItem(Card, state)
            End If


        Catch ex As Exception
            System.Diagnostics.Trace.TraceError("RefreshChannelItem(" & Name & ", " & Card & ", " & Channel & ") failed: " & ex.ToString())

        End Try


    End Sub

End Class
