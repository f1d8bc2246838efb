' Fills the About box from the assembly's application info when it loads. The version line shows
' the first line of a file named update in the startup folder, and the OK button closes the form.
Option Compare Text
Imports System
Imports System.Reflection
Imports System.Windows.Forms

Partial Public NotInheritable Class frmAboutTCM

#Region "Assembly Attribute Accessors"


#End Region

    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Initialize all of the text displayed on the About Box.
        Dim name As String
        ' Falls back to the assembly name without its extension when no title is set.
        If My.Application.Info.Title <> "" Then
            name = (My.Application.Info.Title)
        Else
            name = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", name)
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description

        Me.LabelVersion.Text = GetUpdateDate()
    End Sub
    ''' <summary>
    ''' Any failure, such as a missing or unreadable file, is caught and yields an empty string. An
    ''' empty file makes ReadLine return Nothing, and that is what gets returned.
    ''' </summary>
    Public Function GetUpdateDate() As String
        Try
            Dim strStartUp As String = Application.StartupPath
            strStartUp = strStartUp & IIf((strStartUp.EndsWith("\")) = True, "", "\")
            Dim objStreamReader As New System.IO.StreamReader(strStartUp + "\update")
            Dim strTemp As String = objStreamReader.ReadLine
            objStreamReader.Close()
            Return strTemp
        Catch ex As Exception
        End Try
        Return ""
    End Function
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub LabelVersion_Click(sender As System.Object, e As System.EventArgs) Handles LabelVersion.Click

    End Sub

    Private Sub TextBoxDescription_TextChanged(sender As System.Object, e As System.EventArgs)

    End Sub

End Class
