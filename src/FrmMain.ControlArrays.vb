' Binds designer controls into index-addressable arrays and turns clicks on tagged buttons into
' numbered commands. LoadControlArrays looks up probe reading controls by name across three tab
' pages, and InitializeButtonArrays fills the digital input and output arrays slot by slot, so
' other code can reach a probe or channel by number. The two click handlers add the button's Tag
' to an offset field and send the sum as text through SendCommand, on the gateway channel or the
' from-bus channel.
Imports System.Drawing.Imaging
Imports System.Xml.Serialization

Imports App.Shared

Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Each block maps control CheckSetN to slot N - 8000, so the three pages fill slots 0-44,
    ''' 100-144 and 200-244. _probeReadingLabels therefore needs at least 245 slots, and slots 45-99
    ''' and 145-199 are never set here.
    ''' </summary>
    Private Sub LoadControlArrays()
        Dim TheControls() As Control
        Dim Message As String

        For i As Integer = 8000 To 8044
            ' Passing True makes Find search nested containers as well, and if a name occurs more
            ' than once only the first match is stored.
            TheControls = TabPageProbe1to16.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ' On this first page a missing control is logged and the loop goes on, so only
                ' that one slot stays unset.
                ErrorLog.WriteEntry(Message)
            Else
                _probeReadingLabels(i - 8000) = TheControls(0)
            End If
        Next i

        For i As Integer = 8100 To 8144
            TheControls = TabPageProbe17to32.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ErrorLog.WriteEntry(Message)
                ' Here a missing control ends this page's loop. For example, if CheckSet8105 is
                ' absent, slots 105-144 are all left unset, not just slot 105.
                Exit For
            End If
            _probeReadingLabels(i - 8000) = TheControls(0)
        Next i

        For i As Integer = 8200 To 8244
            TheControls = TabPageProbe33to48.Controls.Find("CheckSet" & i.ToString, True)
            If TheControls.Count < 1 Then
                Message = "CheckSet not found: " & i.ToString
                ErrorLog.WriteEntry(Message)
                ' The same early exit applies to this page: the first missing name leaves its slot
                ' and every later slot up to 244 unset.
                Exit For
            End If
            _probeReadingLabels(i - 8000) = TheControls(0)
        Next i

    End Sub

    Private Sub InitializeButtonArrays()
        ' Slot i holds digital input i + 1. Both arrays need at least 32 slots.
        _digitalInputBoxes(0) = TxtDin1Status
        _digitalInputBoxes(1) = TxtDin2Status
        _digitalInputBoxes(2) = TxtDin3Status
        _digitalInputBoxes(3) = TxtDin4Status
        _digitalInputBoxes(4) = TxtDin5Status
        _digitalInputBoxes(5) = TxtDin6Status
        _digitalInputBoxes(6) = TxtDin7Status
        _digitalInputBoxes(7) = TxtDin8Status
        _digitalInputBoxes(8) = TxtDin9Status
        _digitalInputBoxes(9) = TxtDin10Status
        _digitalInputBoxes(10) = TxtDin11Status
        _digitalInputBoxes(11) = TxtDin12Status
        _digitalInputBoxes(12) = TxtDin13Status
        _digitalInputBoxes(13) = TxtDin14Status
        _digitalInputBoxes(14) = TxtDin15Status
        _digitalInputBoxes(15) = TxtDin16Status
        _digitalInputBoxes(16) = TxtDin17Status
        _digitalInputBoxes(17) = TxtDin18Status
        _digitalInputBoxes(18) = TxtDin19Status
        _digitalInputBoxes(19) = TxtDin20Status
        _digitalInputBoxes(20) = TxtDin21Status
        _digitalInputBoxes(21) = TxtDin22Status
        _digitalInputBoxes(22) = TxtDin23Status
        _digitalInputBoxes(23) = TxtDin24Status
        _digitalInputBoxes(24) = TxtDin25Status
        _digitalInputBoxes(25) = TxtDin26Status
        _digitalInputBoxes(26) = TxtDin27Status
        _digitalInputBoxes(27) = TxtDin28Status
        _digitalInputBoxes(28) = TxtDin29Status
        _digitalInputBoxes(29) = TxtDin30Status
        _digitalInputBoxes(30) = TxtDin31Status
        _digitalInputBoxes(31) = TxtDin32Status
        _digitalOutputCheckBoxes(0) = ChkDOUT1State
        ' Slot i holds digital output i + 1.
        _digitalOutputCheckBoxes(1) = ChkDout2State
        _digitalOutputCheckBoxes(2) = ChkDout3State
        _digitalOutputCheckBoxes(3) = ChkDout4State
        _digitalOutputCheckBoxes(4) = ChkDout5State
        _digitalOutputCheckBoxes(5) = ChkDout6State
        _digitalOutputCheckBoxes(6) = ChkDout7State
        _digitalOutputCheckBoxes(7) = ChkDout8State
        _digitalOutputCheckBoxes(8) = ChkDout9State
        _digitalOutputCheckBoxes(9) = ChkDout10State
        _digitalOutputCheckBoxes(10) = ChkDout11State
        _digitalOutputCheckBoxes(11) = ChkDout12State
        _digitalOutputCheckBoxes(12) = ChkDout13State
        _digitalOutputCheckBoxes(13) = ChkDout14State
        _digitalOutputCheckBoxes(14) = ChkDout15State
        _digitalOutputCheckBoxes(15) = ChkDout16State
        _digitalOutputCheckBoxes(16) = ChkDOUT17State
        _digitalOutputCheckBoxes(17) = ChkDOUT18State
        _digitalOutputCheckBoxes(18) = ChkDOUT19State
        _digitalOutputCheckBoxes(19) = ChkDOUT20State
        _digitalOutputCheckBoxes(20) = ChkDOUT21State
        _digitalOutputCheckBoxes(21) = ChkDOUT22State
        _digitalOutputCheckBoxes(22) = ChkDOUT23State
        _digitalOutputCheckBoxes(23) = ChkDOUT24State
        _digitalOutputCheckBoxes(24) = ChkDOUT25State
        _digitalOutputCheckBoxes(25) = ChkDOUT26State
        _digitalOutputCheckBoxes(26) = ChkDOUT27State
        _digitalOutputCheckBoxes(27) = ChkDOUT28State
        _digitalOutputCheckBoxes(28) = ChkDOUT29State
        _digitalOutputCheckBoxes(29) = ChkDOUT30State
        _digitalOutputCheckBoxes(30) = ChkDOUT31State
        _digitalOutputCheckBoxes(31) = ChkDOUT32State
    End Sub

#Region " Inputs and Outputs Changed "
    ''' <summary>
    ''' These offsets are added to a button's Tag before the command is sent. As Short fields they
    ''' hold 0 until something assigns them.
    ''' </summary>
    Private GatewayTypeInUse As Short
    Private CBusTypeInUse As Short

    Private Sub OnMinusButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Comparing the runtime type name lets only an exact Button through, so a control derived
        ' from Button is silently ignored.
        If (sender.GetType().ToString() = "System.Windows.Forms.Button") Then
            Dim Number As Short
            Dim btxn As Button = DirectCast(sender, Button)
            ' Tag is an Object, so the addition is late-bound and the result is converted to
            ' Short. For example, Tag 3 with GatewayTypeInUse 100 gives 103, which is sent as
            ' "103". A sum outside the Short range throws OverflowException.
            Number = btxn.Tag + GatewayTypeInUse

            SendCommand(DatabaseSettings.ChannelIndex.GATEWAY, Number.ToString)
        End If
    End Sub

    Private Sub OnPlusButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        If (sender.GetType().ToString() = "System.Windows.Forms.Button") Then
            Dim Number As Short
            Dim btxn As Button = DirectCast(sender, Button)
            ' This works like the minus handler but adds CBusTypeInUse and sends on the FROMCBUS
            ' channel. For example, Tag 2 with an offset of 0 sends "2".
            Number = btxn.Tag + CBusTypeInUse

            SendCommand(DatabaseSettings.ChannelIndex.FROMCBUS, Number.ToString)
        End If
    End Sub
#End Region
End Class
