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
            TheControls = FirstTabPage.Controls.Find("CheckSet" & i.ToString, True)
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
            TheControls = ThirdTabPage.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ErrorLog.WriteEntry(Message)
                Exit For
            End If
            _controlsGroupOne(i - 8000) = TheControls(0)
        Next i

        For i As Integer = 8200 To 8244
            TheControls = TabPage01.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ErrorLog.WriteEntry(Message)
                Exit For
            End If
            _controlsGroupOne(i - 8000) = TheControls(0)
        Next i

    End Sub

    Private Sub InitializeButtonArrays()
        ' Fields 1 to 12 are stored in reverse order, so slot i holds FieldTextBox(13 - i), and
        ' slot 16 holds FieldTextBox28. Both arrays need at least 32 slots.
        _controlsGroupThree(0) = TextBox17
        _controlsGroupThree(1) = FieldTextBox12
        _controlsGroupThree(2) = FieldTextBox11
        _controlsGroupThree(3) = FieldTextBox10
        _controlsGroupThree(4) = FieldTextBox09
        _controlsGroupThree(5) = FieldTextBox08
        _controlsGroupThree(6) = FieldTextBox07
        _controlsGroupThree(7) = FieldTextBox06
        _controlsGroupThree(8) = FieldTextBox05
        _controlsGroupThree(9) = FieldTextBox04
        _controlsGroupThree(10) = FieldTextBox03
        _controlsGroupThree(11) = FieldTextBox02
        _controlsGroupThree(12) = FieldTextBox01
        _controlsGroupThree(13) = TextBox20
        _controlsGroupThree(14) = TextBox19
        _controlsGroupThree(15) = TextBox18
        _controlsGroupThree(16) = FieldTextBox28
        _controlsGroupThree(17) = FieldTextBox27
        _controlsGroupThree(18) = FieldTextBox26
        _controlsGroupThree(19) = FieldTextBox25
        _controlsGroupThree(20) = FieldTextBox24
        _controlsGroupThree(21) = FieldTextBox23
        _controlsGroupThree(22) = FieldTextBox22
        _controlsGroupThree(23) = FieldTextBox21
        _controlsGroupThree(24) = FieldTextBox20
        _controlsGroupThree(25) = FieldTextBox19
        _controlsGroupThree(26) = FieldTextBox18
        _controlsGroupThree(27) = FieldTextBox17
        _controlsGroupThree(28) = FieldTextBox16
        _controlsGroupThree(29) = FieldTextBox15
        _controlsGroupThree(30) = FieldTextBox14
        _controlsGroupThree(31) = FieldTextBox13
        _checkBoxes(0) = ChkDOUT1State
        ' Slot i holds OptionCheckBox(16 - i), and from slot 16 on, slot i holds ChkDOUT(i +
        ' 1)State.
        _checkBoxes(1) = OptionCheckBox15
        _checkBoxes(2) = OptionCheckBox14
        _checkBoxes(3) = OptionCheckBox13
        _checkBoxes(4) = OptionCheckBox12
        _checkBoxes(5) = OptionCheckBox11
        _checkBoxes(6) = OptionCheckBox10
        _checkBoxes(7) = OptionCheckBox09
        _checkBoxes(8) = OptionCheckBox08
        _checkBoxes(9) = OptionCheckBox07
        _checkBoxes(10) = OptionCheckBox06
        _checkBoxes(11) = OptionCheckBox05
        _checkBoxes(12) = OptionCheckBox04
        _checkBoxes(13) = OptionCheckBox03
        _checkBoxes(14) = OptionCheckBox02
        _checkBoxes(15) = OptionCheckBox01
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
