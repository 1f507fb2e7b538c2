Imports System.Drawing.Imaging
Imports System.Xml.Serialization

Imports App.Shared

Partial Public Class FrmMain
    Inherits Form

    Private Sub LoadControlArrays()
        Dim TheControls() As Control
        Dim Message As String

        ' Each control is stored at its number minus 8000, so this tab fills slots 0 to 44, the
        ' next 100 to 144 and the last 200 to 244; the array needs at least 245 slots, and slots
        ' 45 to 99 and 145 to 199 are never filled.
        For i As Integer = 8000 To 8044
            ' Find also searches nested containers, and only the first match is kept.
            TheControls = TabPageProbe1to16.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ErrorLog.WriteEntry(Message)
            Else
                _controlsGroupOne(i - 8000) = TheControls(0)
            End If
        Next i

        For i As Integer = 8100 To 8144
            ' Unlike the first loop, this loop and the next stop at the first missing control, so
            ' later slots for that tab stay unset.
            TheControls = TabPageProbe17to32.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ErrorLog.WriteEntry(Message)
                Exit For
            End If
            _controlsGroupOne(i - 8000) = TheControls(0)
        Next i

        For i As Integer = 8200 To 8244
            TheControls = TabPageProbe33to48.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ErrorLog.WriteEntry(Message)
                Exit For
            End If
            _controlsGroupOne(i - 8000) = TheControls(0)
        Next i

    End Sub

    Private Sub InitializeButtonArrays()
        ' Slot i holds digital input i + 1. Both arrays need at least 32 slots.
        _controlsGroupThree(0) = TxtDin1Status
        _controlsGroupThree(1) = TxtDin2Status
        _controlsGroupThree(2) = TxtDin3Status
        _controlsGroupThree(3) = TxtDin4Status
        _controlsGroupThree(4) = TxtDin5Status
        _controlsGroupThree(5) = TxtDin6Status
        _controlsGroupThree(6) = TxtDin7Status
        _controlsGroupThree(7) = TxtDin8Status
        _controlsGroupThree(8) = TxtDin9Status
        _controlsGroupThree(9) = TxtDin10Status
        _controlsGroupThree(10) = TxtDin11Status
        _controlsGroupThree(11) = TxtDin12Status
        _controlsGroupThree(12) = TxtDin13Status
        _controlsGroupThree(13) = TxtDin14Status
        _controlsGroupThree(14) = TxtDin15Status
        _controlsGroupThree(15) = TxtDin16Status
        _controlsGroupThree(16) = TxtDin17Status
        _controlsGroupThree(17) = TxtDin18Status
        _controlsGroupThree(18) = TxtDin19Status
        _controlsGroupThree(19) = TxtDin20Status
        _controlsGroupThree(20) = TxtDin21Status
        _controlsGroupThree(21) = TxtDin22Status
        _controlsGroupThree(22) = TxtDin23Status
        _controlsGroupThree(23) = TxtDin24Status
        _controlsGroupThree(24) = TxtDin25Status
        _controlsGroupThree(25) = TxtDin26Status
        _controlsGroupThree(26) = TxtDin27Status
        _controlsGroupThree(27) = TxtDin28Status
        _controlsGroupThree(28) = TxtDin29Status
        _controlsGroupThree(29) = TxtDin30Status
        _controlsGroupThree(30) = TxtDin31Status
        _controlsGroupThree(31) = TxtDin32Status
        _checkBoxes(0) = ChkDOUT1State
        ' Slot i holds digital output i + 1.
        _checkBoxes(1) = ChkDout2State
        _checkBoxes(2) = ChkDout3State
        _checkBoxes(3) = ChkDout4State
        _checkBoxes(4) = ChkDout5State
        _checkBoxes(5) = ChkDout6State
        _checkBoxes(6) = ChkDout7State
        _checkBoxes(7) = ChkDout8State
        _checkBoxes(8) = ChkDout9State
        _checkBoxes(9) = ChkDout10State
        _checkBoxes(10) = ChkDout11State
        _checkBoxes(11) = ChkDout12State
        _checkBoxes(12) = ChkDout13State
        _checkBoxes(13) = ChkDout14State
        _checkBoxes(14) = ChkDout15State
        _checkBoxes(15) = ChkDout16State
        _checkBoxes(16) = ChkDOUT17State
        _checkBoxes(17) = ChkDOUT18State
        _checkBoxes(18) = ChkDOUT19State
        _checkBoxes(19) = ChkDOUT20State
        _checkBoxes(20) = ChkDOUT21State
        _checkBoxes(21) = ChkDOUT22State
        _checkBoxes(22) = ChkDOUT23State
        _checkBoxes(23) = ChkDOUT24State
        _checkBoxes(24) = ChkDOUT25State
        _checkBoxes(25) = ChkDOUT26State
        _checkBoxes(26) = ChkDOUT27State
        _checkBoxes(27) = ChkDOUT28State
        _checkBoxes(28) = ChkDOUT29State
        _checkBoxes(29) = ChkDOUT30State
        _checkBoxes(30) = ChkDOUT31State
        _checkBoxes(31) = ChkDOUT32State
    End Sub

#Region " Inputs and Outputs Changed "
    Private GatewayTypeInUse As Short
    Private CBusTypeInUse As Short

    Private Sub OnPrimaryButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        ' The type name must match exactly, so a subclass of Button is ignored.
        If (sender.GetType().ToString() = "System.Windows.Forms.Button") Then
            Dim Number As Short
            Dim btxn As Button = DirectCast(sender, Button)
            ' The button's Tag is added to the active type offset, for example Tag 3 with an
            ' offset of 100 sends "103". A sum above 32767 overflows Short and throws.
            Number = btxn.Tag + GatewayTypeInUse

            SendCommand(DatabaseSettings.ChannelIndex.GATEWAY, Number.ToString)
        End If
    End Sub

    Private Sub OnSecondaryButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        If (sender.GetType().ToString() = "System.Windows.Forms.Button") Then
            Dim Number As Short
            Dim btxn As Button = DirectCast(sender, Button)
            Number = btxn.Tag + CBusTypeInUse

            SendCommand(DatabaseSettings.ChannelIndex.FROMCBUS, Number.ToString)
        End If
    End Sub
#End Region
End Class
