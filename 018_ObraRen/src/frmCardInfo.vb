''' <summary>
''' Displays one card's details, which the caller passes to Init already formatted as text, so the
''' form converts nothing except the HDLC value. Init copies each value into its label or text box,
''' then sets the captions, and the Close button only closes the form.
''' </summary>
Public Class frmCardInfo

    ''' <summary>
    ''' Every argument is shown unchanged except sHDLC, which can become "None"; no argument is
    ''' checked.
    ''' </summary>
    Sub Init(ByVal sJumperid As String, _
             ByVal sModel As String, _
             ByVal sCardSignallingType As String, _
             ByVal sSampleCoding As String, _
             ByVal sCardDSPType As String, _
             ByVal sUSBIndex As String, _
             ByVal sIOMode As String, _
             ByVal sDataChannelCount As String, _
             ByVal sE1Type0 As String, _
             ByVal sE1Type1 As String, _
             ByVal sFeatures As String, _
             ByVal sDataTCP As String, _
             ByVal sSp0TCP As String, _
             ByVal sSp16TCP As String, _
             ByVal sHDLC As String)

        Me.lblJumperId.Text = sJumperid
        Me.lblModel.Text = sModel
        Me.lblCardSignallingtype.Text = sCardSignallingType
        Me.lblSamplecoding.Text = sSampleCoding
        Me.lblCardDSPType.Text = sCardDSPType
        Me.lblUSBIndex.Text = sUSBIndex
        Me.lblAvailableIOMode.Text = sIOMode
        Me.lblDataChannelCount.Text = sDataChannelCount
        Me.lblE1ChipType0.Text = sE1Type0
        Me.lblE1ChipType1.Text = sE1Type1
        Me.lblFeatures.Text = sFeatures
        Me.txtDataTCPPort.Text = sDataTCP
        Me.lblSp0.Text = sSp0TCP
        Me.lblSp16.Text = sSp16TCP
        Me.lblHDLC.Text = sHDLC

        ' Compared as a number when the value is numeric, otherwise as text. This must stay after
        ' the assignment above so that "None" replaces the raw value.
        Dim nHDLC As Integer
        ' For example, "1" or "-3" parses to a number below 2 and shows "None", while "2" or "16"
        ' is kept.
        If If(Integer.TryParse(sHDLC, nHDLC), nHDLC < 2, sHDLC < "2") Then Me.lblHDLC.Text = "None"

        ' These captions replace whatever text the buttons and title held before Init ran.
        Me.btnClose.Text = "Close"
        Me.Text = "Card Info."
    End Sub

    ''' <summary>
    ''' Closing is the form's only action, and nothing is sent back to the caller.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
