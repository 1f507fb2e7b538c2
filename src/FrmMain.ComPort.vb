' Drives a serial-port link from the form. A connect/disconnect toggle opens _serialPort with
' settings from the constant tables, starts a background thread on ReadSerialData and sets Timer1,
' and on disconnect closes the port and resets the device controls. SendData and SendCommand build
' text frames (prefix, channel or command id, optional separator and parameter, terminator) and
' write them to _serialPort, so the port must be open first. ReadInputValues collects numbered
' text boxes from the configuration tab into one separated string.
Imports System.Threading
Imports System.IO.Ports
Imports App.[Shared]
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Com Port"
    ''' <summary>
    ''' The button caption is the toggle's only state. If it matches the connect caption, the
    ''' handler connects and changes the caption near the end of that branch. Any other caption
    ''' tears the link down and restores the connect caption.
    ''' </summary>
    Private Sub ConnectClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConnect.Click
        If BtnConnect.Text = StringConstants.GetString(1513) Then
            ' An empty port selection leaves everything unchanged.
            If ComboSerialPorts.Text = "" Then Return
            ' One entry of the port list is refused with a message before any state changes.
            If ComboSerialPorts.Text = StringConstants.GetString(10202) Then
                MsgBox(StringConstants.GetString(10810), CType(IntConstants.GetInt(9604), MsgBoxStyle), ObjectHolder.SharedValue)
                Exit Sub
            End If

            ' One port-list entry only sets _currentState and opens no port. It still falls
            ' through to saving the settings, locking the combos and changing the caption, like a
            ' real connection.
            If ComboSerialPorts.Text = StringConstants.GetString(10225) Then
                _currentState = CType(IntConstants.GetInt(9616), DatabaseSettings.DisplayMode)
            Else
                _currentState = CType(IntConstants.GetInt(9620), DatabaseSettings.DisplayMode)
                ' One baud-rate entry is refused before the port is configured.
                If ComboBaudRate.Text = StringConstants.GetString(10232) Then
                    MsgBox(StringConstants.GetString(10929), CType(IntConstants.GetInt(9632), MsgBoxStyle), ObjectHolder.SharedValue)
                    Exit Sub
                End If
                Try
                    With _serialPort
                        ' Com-Port einstellen 
                        .PortName = ComboSerialPorts.Text
                        ' CInt throws on non-numeric baud text, and the Catch below reports that
                        ' like any other open failure.
                        .BaudRate = CInt(ComboBaudRate.Text)
                        .Parity = CType(IntConstants.GetInt(9636), Parity)
                        .StopBits = CType(IntConstants.GetInt(9640), StopBits)
                        .DataBits = IntConstants.GetInt(9644)
                        .ReadBufferSize = IntConstants.GetInt(9648)
                        .Handshake = CType(IntConstants.GetInt(9652), Handshake)
                    End With
                    ' The thread and timer are set up only after Open returns. If Open throws,
                    ' neither is started.
                    _serialPort.Open()
                    DatabaseSettings.IsArlEnabled = IntConstants.GetInt(9656) <> 0
                    _readerThread = New Thread(AddressOf ReadSerialData)
                    _readerThread.IsBackground = IntConstants.GetInt(9660) <> 0
                    _readerThread.Start() ' Empfangsthread starten
                    Timer1.Enabled = IntConstants.GetInt(9664) <> 0
                Catch ex As Exception
                    ' On failure the handler reports Err.Number and Err.Description and exits
                    ' before the settings are saved or the caption changes, so the form stays in
                    ' its disconnected layout.
                    DatabaseSettings.IsArlEnabled = IntConstants.GetInt(9668) <> 0
                    Timer1.Enabled = IntConstants.GetInt(9672) <> 0
                    MsgBox(String.Concat(StringConstants.GetString(11012), CStr(Err.Number), StringConstants.GetString(11071), Err.Description), CType(IntConstants.GetInt(9676), MsgBoxStyle), ObjectHolder.SharedValue)
                    Exit Sub
                End Try
            End If
            _configFlagSix = IntConstants.GetInt(9680) <> 0
            ' SaveSetting stores the port and baud rate under the product name. This happens only
            ' after a successful open or the no-port entry.
            SaveSetting(Application.ProductName, StringConstants.GetString(10332), StringConstants.GetString(10357), ComboSerialPorts.Text)
            SaveSetting(Application.ProductName, StringConstants.GetString(10332), StringConstants.GetString(10374), ComboBaudRate.Text)
            ComboSerialPorts.Enabled = IntConstants.GetInt(9684) <> 0
            ComboBaudRate.Enabled = IntConstants.GetInt(9688) <> 0
            BtnConnect.Text = StringConstants.GetString(11078)
        Else
            ' Teardown closes the port but does not join or abort _readerThread here.
            DatabaseSettings.IsArlEnabled = IntConstants.GetInt(9692) <> 0
            Timer1.Enabled = IntConstants.GetInt(9696) <> 0
            _serialPort.Close()
            ComboSerialPorts.Enabled = IntConstants.GetInt(9700) <> 0
            ComboBaudRate.Enabled = IntConstants.GetInt(9704) <> 0
            GroupDeviceInfo.Enabled = IntConstants.GetInt(9708) <> 0
            GroupDispResolution.Enabled = IntConstants.GetInt(9712) <> 0
            BtnModeSelect.Enabled = IntConstants.GetInt(9716) <> 0
            BtnReadOffsets.Enabled = IntConstants.GetInt(9720) <> 0
            BtnApplyOffsets.Enabled = IntConstants.GetInt(9724) <> 0
            GroupDeviceInfo.Text = StringConstants.GetString(955)
            LblInductiveProbeChannels.Text = StringConstants.GetString(11099)
            ' The device title goes back to the shared text that ReadInputValues also starts from.
            TxtDeviceTitle.Text = TextHolder.SharedText
            BtnConnect.Text = StringConstants.GetString(1513)
        End If
    End Sub
#End Region

    Private Sub SendData(ByVal channel As Int16, Optional ByVal parameter As String = "")
        ' Only the branch where the offset state equals 1 writes anything. States 0, 2, 3 and any
        ' other value send nothing, so callers get no error and no traffic.
        Select Case CInt(_currentState) - IntConstants.GetInt(9728)
            Case 0
            Case 1
                Dim settingName As String
                Dim parts As String()
                ' Channels up to the limit are sent as their number, formatted with the shared
                ' format string. Higher channels are sent by name.
                If channel <= IntConstants.GetInt(9732) Then
                    If parameter = "" Then
                        ' The no-parameter frame uses a different terminator constant from the
                        ' frame that carries a parameter.
                        _serialPort.Write(String.Concat(StringConstants.GetString(9160), channel.ToString(StringConstants.GetString(9163)), StringConstants.GetString(11156)))
                        Exit Select
                    End If
                    ' String.Concat joins the parts in array order, so the index constants fix the
                    ' frame layout: prefix, id, separator, parameter, terminator.
                    parts = New String(IntConstants.GetInt(9744) - 1) {}
                    parts(IntConstants.GetInt(9748)) = StringConstants.GetString(9160)
                    parts(IntConstants.GetInt(9752)) = channel.ToString(StringConstants.GetString(9163))
                    parts(IntConstants.GetInt(9756)) = StringConstants.GetString(9168)
                    parts(IntConstants.GetInt(9760)) = parameter
                    parts(IntConstants.GetInt(9764)) = StringConstants.GetString(11161)
                    _serialPort.Write(String.Concat(parts))
                    Exit Select
                End If
                ' The name index is the channel minus an offset. A channel whose index falls
                ' outside ArlSettingNames throws here, and nothing in this method catches it.
                settingName = DatabaseSettings.ArlSettingNames(channel - IntConstants.GetInt(9768))
                If parameter = "" Then
                    _serialPort.Write(String.Concat(StringConstants.GetString(9160), settingName, StringConstants.GetString(11156)))
                Else
                    parts = New String(IntConstants.GetInt(9780) - 1) {}
                    parts(IntConstants.GetInt(9784)) = StringConstants.GetString(9160)
                    parts(IntConstants.GetInt(9788)) = settingName
                    parts(IntConstants.GetInt(9792)) = StringConstants.GetString(9168)
                    parts(IntConstants.GetInt(9796)) = parameter
                    parts(IntConstants.GetInt(9800)) = StringConstants.GetString(11161)
                    _serialPort.Write(String.Concat(parts))
                End If
            Case 2
            Case 3
        End Select
    End Sub

    ''' <summary>
    ''' The frame shape matches SendData but uses its own prefix and terminator, and it ignores
    ''' _currentState. SerialPort.Write throws InvalidOperationException if the port is closed.
    ''' </summary>
    Private Sub SendCommand(ByVal command As DatabaseSettings.ChannelIndex, Optional ByVal parameter As String = "")
        ' The enum value is sent as its integer, formatted like SendData's channel numbers.
        Dim intDaq As Integer = CInt(command)
        If parameter = "" Then
            _serialPort.Write(String.Concat(StringConstants.GetString(11164), intDaq.ToString(StringConstants.GetString(9163)), StringConstants.GetString(11173)))
        Else
            Dim parts As String() = New String(IntConstants.GetInt(9812) - 1) {}
            parts(IntConstants.GetInt(9816)) = StringConstants.GetString(11164)
            parts(IntConstants.GetInt(9820)) = intDaq.ToString(StringConstants.GetString(9163))
            parts(IntConstants.GetInt(9824)) = StringConstants.GetString(10196)
            parts(IntConstants.GetInt(9828)) = parameter
            parts(IntConstants.GetInt(9832)) = StringConstants.GetString(11173)
            _serialPort.Write(String.Concat(parts))
        End If
    End Sub

#Region "Single Read/Write"
    Private Sub ModeSelectClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnModeSelect.Click
        ' The caption picks which command and parameter go out. The caption itself is not changed
        ' here.
        If BtnModeSelect.Text = StringConstants.GetString(9332) Then
            SendCommand(CType(IntConstants.GetInt(9844), DatabaseSettings.ChannelIndex), StringConstants.GetString(11178))
        Else
            SendCommand(CType(IntConstants.GetInt(9848), DatabaseSettings.ChannelIndex), StringConstants.GetString(11183))
        End If
    End Sub
    Private Sub ReadOffsetsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReadOffsets.Click
        ' This goes through SendData, so nothing is written unless _currentState is in SendData's
        ' writing branch.
        SendData(CShort(IntConstants.GetInt(9852)))
    End Sub
#End Region

#Region "Combo Boxes"
    Private Sub HideConfigurationTab(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHideConfiguration.Click
        ' Only the tab is removed. TabPageConfiguration and its text boxes stay alive, so
        ' ReadInputValues can still find them.
        TabControl1.TabPages.Remove(TabPageConfiguration)
    End Sub

#End Region

#Region "Input Values"
    Private Sub ReadInputValues(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApplyOffsets.Click
        Dim mValueString As String = TextHolder.SharedText
        ' The loop bounds and step come from constants and _probeValueCount. Each i maps to a text
        ' box named by a fixed prefix plus i in the shared format.
        For i As Int16 = CShort(IntConstants.GetInt(9856)) To CShort(_probeValueCount - IntConstants.GetInt(9860)) Step CShort(IntConstants.GetInt(9912))
            Dim sw As TextBox
            Dim textBoxs() As Control = TabPageConfiguration.Controls.Find(String.Concat(StringConstants.GetString(10055), _
                                                                      i.ToString(StringConstants.GetString(9163))), IntConstants.GetInt(9864) <> 0)
            ' A missing box is logged to ErrorLog and skipped. No value or separator is added for
            ' it.
            If textBoxs.Count < IntConstants.GetInt(9868) Then
                Dim s As String = String.Concat(StringConstants.GetString(10074), _
                i.ToString(StringConstants.GetString(9163)))
                ErrorLog.WriteEntry(s)
            Else
                sw = CType(textBoxs(IntConstants.GetInt(9872)), TextBox)
                ' VB compares Nothing as an empty string, so a blank or whitespace-only box counts
                ' as empty and appends a fixed placeholder.
                If sw.Text.Trim = Nothing Then
                    mValueString = String.Concat(mValueString, StringConstants.GetString(11188))
                Else
                    ' OrElse keeps CLng from running on non-numeric text. CLng rounds fractional
                    ' text, and numeric text beyond Long range throws OverflowException here.
                    If Not IsNumeric(sw.Text) OrElse (CLng(sw.Text) > IntConstants.GetLong(9884) Or CLng(sw.Text) < IntConstants.GetLong(9892)) Then
                        ' One non-numeric or out-of-range box stops the whole read: the message
                        ' names the box, focus moves to it, and the string built so far is dropped.
                        MsgBox(String.Concat(StringConstants.GetString(10145), (i + IntConstants.GetInt(9900)).ToString, StringConstants.GetString(11203)), CType(IntConstants.GetInt(9904), MsgBoxStyle), ObjectHolder.SharedValue)
                        sw.Focus()
                        Return
                    Else
                        ' The accepted value is re-formatted with the same format string as the
                        ' placeholder, which keeps entries uniform.
                        mValueString = String.Concat(mValueString, CLng(sw.Text).ToString(StringConstants.GetString(11188)))
                    End If
                End If
                ' A separator follows each found box except at the last index, so the values are
                ' joined by the same separator that SendCommand uses.
                If i < _probeValueCount - IntConstants.GetInt(9908) Then mValueString = String.Concat(mValueString, StringConstants.GetString(10196))
            End If
        Next
    End Sub
#End Region

End Class
