' Builds a row of clickable one-letter tiles from a flat JSON object, one tile per key, and shows
' that key's value in the text box when its tile is clicked. Each call discards the previous tiles
' and their fonts, rebuilds them, preselects the first entry's value, and shows the form even when
' parsing fails.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms
Imports Newtonsoft.Json

Public Class AiForm
    ''' <summary>
    ''' Holds the current tiles by JSON key, so the next call can dispose them and their fonts.
    ''' </summary>
    Private iconLabels As Dictionary(Of String, Label)

    Public Sub New()
        InitializeComponent()
        iconLabels = New Dictionary(Of String, Label)()
    End Sub

    Public Sub ShowWithJson(jsonString As String)
        Try
            Dim dictionary As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(jsonString)
            Me.flowLayoutPanel1.Controls.Clear()
            For Each oldLabel As Label In Me.iconLabels.Values
                ' Each tile owns its own Font, so it is kept here to be disposed with the label.
                Dim oldFont As Font = oldLabel.Font
                oldLabel.Dispose()
                oldFont.Dispose()
            Next
            Me.iconLabels.Clear()
            For Each kvp As Object In dictionary
                Dim key As String = kvp.Key
                ' A null JSON value becomes an empty string.
                Dim value As String = If(kvp.Value?.ToString(), "")
                Dim iconLabel As Label = New Label()
                ' An empty key makes Substring throw, and the Catch below then ends the loop,
                ' keeping the tiles already added.
                iconLabel.Text = key.Substring(0, 1).ToUpper()
                iconLabel.Font = New Font("Arial", 16, FontStyle.Bold)
                iconLabel.Size = New Size(50, 50)
                iconLabel.BorderStyle = BorderStyle.FixedSingle
                iconLabel.TextAlign = ContentAlignment.MiddleCenter
                iconLabel.Cursor = Cursors.Hand
                iconLabel.Tag = key

                ' The lambda captures this iteration's value, so each tile shows its own entry.
                AddHandler iconLabel.Click, Sub(sender, e) Me.textBox1.Text = value

                Me.flowLayoutPanel1.Controls.Add(iconLabel)
                Me.iconLabels(key) = iconLabel
            Next

            If dictionary.Count > 0 Then
                Dim firstItem As Object = dictionary.First()
                Me.textBox1.Text = If(firstItem.Value?.ToString(), "")
            End If
        Catch ex As Exception
            MessageBox.Show($"Error parsing JSON: {ex.Message}")
        End Try

        MyBase.Show()
    End Sub
End Class
