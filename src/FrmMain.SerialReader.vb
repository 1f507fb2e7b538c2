Option Explicit On
Imports System.IO.Ports
Imports Microsoft.VisualBasic.CompilerServices
Imports App.[Shared]

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ' Reads from the serial port until a complete frame has arrived, then processes it
    Private Sub ReadSerialData()
        ' IsArlEnabled is checked once per pass, so clearing it stops reading only after the
        ' current frame is handled; unconsumed text stays in LastMessage between passes.
        While DatabaseSettings.IsArlEnabled

            ' ReadExisting returns whatever the port has buffered without waiting, often a partial
            ' frame, so text is appended and frames are only cut once a terminator has arrived.
            DatabaseSettings.LastMessage = String.Concat(DatabaseSettings.LastMessage, _serialPort.ReadExisting())
            ' Below the minimum buffer length no search is made; the thread sleeps so the port can
            ' collect more bytes instead of spinning.
            If DatabaseSettings.LastMessage.Length < IntConstants.GetInt(7856) Then
                Threading.Thread.Sleep(IntConstants.GetInt(7860))
            Else

                ' Find the end of this data frame
                Dim endIndex As Short = CShort(DatabaseSettings.LastMessage.IndexOf(ChrW(IntConstants.GetInt(7864))))
                ' IndexOf returns -1 when the terminator is absent; only a position above the
                ' threshold counts as a complete frame, and otherwise the outer Else sleeps and
                ' waits for more data.
                If endIndex > IntConstants.GetInt(7868) Then

                    ' Take the current frame out of the working string
                    Dim frame As String
                    Dim value As String
                    ' The frame is the text before the terminator, and the buffer keeps what
                    ' follows it, both trimmed. If a Substring call throws, the pass is abandoned,
                    ' and LastMessage is reassigned only when the second call succeeds.
                    Try
                        frame = DatabaseSettings.LastMessage.Substring(IntConstants.GetInt(7872), endIndex).Trim()
                        DatabaseSettings.LastMessage = DatabaseSettings.LastMessage.Substring(endIndex + IntConstants.GetInt(7876), DatabaseSettings.LastMessage.Length - endIndex - IntConstants.GetInt(7880)).Trim()
                    Catch ex As Exception
                        Continue While
                    End Try

                    ' Frames shorter than the minimum are dropped silently, since they have
                    ' already been removed from the buffer.
                    If frame.Length >= IntConstants.GetInt(7884) Then
                        Dim args As Object()
                        ' Operators.CompareString returns 0 for equal strings, and its third
                        ' argument chooses text or binary comparison. A frame whose header equals
                        ' the measurement marker carries up to three labelled sections.
                        If Operators.CompareString(frame.Substring(IntConstants.GetInt(7888), IntConstants.GetInt(7892)), StringConstants.GetText(9133), IntConstants.GetInt(7896) <> 0) = IntConstants.GetInt(7900) Then

                            value = ExtractValueAfter(frame, StringConstants.GetText(9133))
                            ' CompareString treats Nothing as an empty string, so this test skips
                            ' both a missing section, where ExtractValueAfter returned Nothing,
                            ' and an empty one.
                            If Operators.CompareString(value, Nothing, IntConstants.GetInt(7904) <> 0) <> IntConstants.GetInt(7908) Then
                                ParseFloatValues(value)
                            End If
                            value = ExtractValueAfter(frame, StringConstants.GetText(9142))
                            If Operators.CompareString(value, Nothing, IntConstants.GetInt(7912) <> 0) <> IntConstants.GetInt(7916) Then
                                ParseIntValues(value)
                            End If
                            value = ExtractValueAfter(frame, StringConstants.GetText(9151))
                            If Operators.CompareString(value, Nothing, IntConstants.GetInt(7920) <> 0) <> IntConstants.GetInt(7924) Then
                                ParseDigitValues(value)
                            End If

                            ' Show the frame on the form's thread
                            Dim setOutput As New SetTextCallback(AddressOf SetOutputText)
                            ' Invoke takes the callback's arguments as an Object array whose
                            ' single element becomes the text parameter; it runs the handler on
                            ' the form's thread and waits for it to return before the loop goes
                            ' on.
                            args = New Object(IntConstants.GetInt(7928) - 1) {}
                            args(IntConstants.GetInt(7932)) = frame
                            Me.Invoke(setOutput, args)
                        Else
                            Dim prefix As String = frame.Substring(IntConstants.GetInt(7936), IntConstants.GetInt(7940))
                            Dim number As Short = CShort(IntConstants.GetInt(7944))
                            ' The expected header is text 9160, then the number formatted with
                            ' format 9163, then text 9168; this branch and the next differ only in
                            ' the number formatted and the handler called.
                            If Operators.CompareString(prefix, String.Concat(StringConstants.GetText(9160), number.ToString(StringConstants.GetText(9163)), StringConstants.GetText(9168)), IntConstants.GetInt(7948) <> 0) = IntConstants.GetInt(7952) Then
                                Dim fillControls As New SetTextCallback(AddressOf FillControlsByIndex)
                                args = New Object(IntConstants.GetInt(7956) - 1) {}
                                ' The handler gets the frame with its header cut off, from a fixed
                                ' offset to the end.
                                args(IntConstants.GetInt(7960)) = frame.Substring(IntConstants.GetInt(7964), frame.Length - IntConstants.GetInt(7968))
                                Me.Invoke(fillControls, args)
                            Else
                                Dim secondPrefix As String = frame.Substring(IntConstants.GetInt(7972), IntConstants.GetInt(7976))
                                number = CShort(IntConstants.GetInt(7980))
                                If Operators.CompareString(secondPrefix, String.Concat(StringConstants.GetText(9160), number.ToString(StringConstants.GetText(9163)), StringConstants.GetText(9168)), IntConstants.GetInt(7984) <> 0) = IntConstants.GetInt(7988) Then
                                    Dim applyValues As New SetTextCallback(AddressOf ApplyLoadedValues)
                                    args = New Object(IntConstants.GetInt(7992) - 1) {}
                                    args(IntConstants.GetInt(7996)) = frame.Substring(IntConstants.GetInt(8000), frame.Length - IntConstants.GetInt(8004))
                                    Me.Invoke(applyValues, args)
                                ElseIf Operators.CompareString(frame.Substring(IntConstants.GetInt(8008), IntConstants.GetInt(8012)), String.Concat(StringConstants.GetText(9160), DatabaseSettings.ArlSettingNames(IntConstants.GetInt(8016)), StringConstants.GetText(9168)), IntConstants.GetInt(8020) <> 0) = IntConstants.GetInt(8024) Then
                                    Dim fillControlsAlt As New SetTextCallback(AddressOf FillControlsByIndexAlt)
                                    args = New Object(IntConstants.GetInt(8028) - 1) {}
                                    args(IntConstants.GetInt(8032)) = frame.Substring(IntConstants.GetInt(8036), frame.Length - IntConstants.GetInt(8040))
                                    Me.Invoke(fillControlsAlt, args)
                                Else
                                    If Operators.CompareString(frame.Substring(IntConstants.GetInt(8044), IntConstants.GetInt(8048)), String.Concat(StringConstants.GetText(9160), DatabaseSettings.ArlSettingNames(IntConstants.GetInt(8052)), StringConstants.GetText(9168)), IntConstants.GetInt(8056) <> 0) = IntConstants.GetInt(8060) Then
                                        ' A frame headed by this setting name is discarded without
                                        ' logging, and Continue While goes straight to the next
                                        ' read.
                                        Continue While
                                    End If
                                    ' For the two remaining markers the frame is replaced by the
                                    ' section after the marker; if that section is missing or
                                    ' empty, nothing is invoked and nothing is logged.
                                    If Operators.CompareString(frame.Substring(IntConstants.GetInt(8064), IntConstants.GetInt(8068)), StringConstants.GetText(9171), IntConstants.GetInt(8072) <> 0) = IntConstants.GetInt(8076) Then
                                        frame = ExtractValueAfter(frame, StringConstants.GetText(9171))
                                        If Operators.CompareString(frame, Nothing, IntConstants.GetInt(8080) <> 0) <> IntConstants.GetInt(8084) Then
                                            Dim showChunks As New SetTextCallback(AddressOf ShowChunksInTextBoxes)
                                            args = New Object(IntConstants.GetInt(8088) - 1) {}
                                            args(IntConstants.GetInt(8092)) = frame
                                            Me.Invoke(showChunks, args)
                                        End If
                                    ElseIf Operators.CompareString(frame.Substring(IntConstants.GetInt(8096), IntConstants.GetInt(8100)), StringConstants.GetText(9180), IntConstants.GetInt(8104) <> 0) = IntConstants.GetInt(8108) Then
                                        frame = ExtractValueAfter(frame, StringConstants.GetText(9180))
                                        If Operators.CompareString(frame, Nothing, IntConstants.GetInt(8112) <> 0) <> IntConstants.GetInt(8116) Then
                                            Dim handleMessageNow As New SetTextCallback(AddressOf HandleMessage)
                                            args = New Object(IntConstants.GetInt(8120) - 1) {}
                                            args(IntConstants.GetInt(8124)) = frame
                                            Me.Invoke(handleMessageNow, args)
                                        End If
                                    Else
                                        ' Unknown frame: write it to the error log
                                        Dim logText As String = String.Concat(StringConstants.GetText(9189), frame)
                                        ' Only frames matching none of the headers reach the log,
                                        ' with the whole frame appended to a fixed prefix.
                                        ErrorLog.WriteEntry(logText)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' No terminator yet, so the loop waits before reading again rather than
                    ' searching the same partial text.
                    Threading.Thread.Sleep(IntConstants.GetInt(8128))
                End If
            End If
        End While
    End Sub

    ' Splits the values and stores them in the float array
    Private Sub ParseFloatValues(ByVal values As String)
        Dim index As Short
        Dim item As String = TextHolder.SharedText
        index = CShort(IntConstants.GetInt(8132))
        ' Input shorter than the minimum length leaves the array, the count and the redraw flag
        ' untouched.
        If values.Length >= IntConstants.GetInt(8136) Then
            While Operators.CompareString(values, Nothing, IntConstants.GetInt(8164) <> 0) <> IntConstants.GetInt(8168)
                ' Item is read after each call, so SplitAtDelimiter is used to hand back the
                ' leading item through it and return the rest; the loop ends when the rest is
                ' empty or Nothing.
                values = SplitAtDelimiter(values, item)
                ' A blank item stores a fixed default value, while a non-numeric one is logged
                ' with its position. IsNumeric and CSng follow the current culture's number
                ' format.
                If Operators.CompareString(item.Trim(), "", IntConstants.GetInt(8140) <> 0) = IntConstants.GetInt(8144) Then
                    _probeValues(index) = IntConstants.GetSingle(8148)
                ElseIf IsNumeric(item) Then
                    _probeValues(index) = CSng(item)
                Else
                    Dim logText As String = String.Concat(StringConstants.GetText(9252), (index + IntConstants.GetInt(8152)).ToString(), StringConstants.GetText(9301), item)
                    ErrorLog.WriteEntry(logText)
                End If
                ' The index advances for every item, including logged ones, so slots stay aligned
                ' with input positions and a bad item leaves that slot's earlier value.
                index = CShort(index + IntConstants.GetInt(8156))
                ' Stops at the array limit; any further items are ignored.
                If index >= IntConstants.GetInt(8160) Then
                    Exit While
                End If
            End While
            ' The count records how many slots this message reached, not how many held valid
            ' numbers, and the flag tells other form code that the charts need redrawing.
            _probeValueCount = index
            _redrawCharts = IntConstants.GetInt(8172) <> 0
        End If
    End Sub

    ' Splits the values and stores the numeric ones in the channel index array
    Private Sub ParseIntValues(ByVal values As String)
        Dim index As Integer
        Dim item As String = ""
        index = IntConstants.GetInt(8176)
        While Operators.CompareString(values, "", IntConstants.GetInt(8188) <> 0) <> IntConstants.GetInt(8192)
            values = SplitAtDelimiter(values, item)
            ' A non-numeric item is skipped, but the index still advances, so its slot keeps its
            ' earlier value.
            If IsNumeric(item) Then
                _encoderValues(index) = CInt(item)
            End If
            index = index + IntConstants.GetInt(8180)
            If index >= IntConstants.GetInt(8184) Then
                Exit While
            End If
        End While
        ' The count is derived from the final index plus a fixed adjustment, and the flag tells
        ' other form code to rescale.
        _encoderCount = CShort(index + IntConstants.GetInt(8196))
        _rescaleEncoders = IntConstants.GetInt(8200) <> 0
    End Sub

    ' Stores each digit of the text in the digit array
    Private Sub ParseDigitValues(ByVal digits As String)
        ' Nothing or an empty string returns at once with the array unchanged.
        If Operators.CompareString(digits, Nothing, IntConstants.GetInt(8204) <> 0) = IntConstants.GetInt(8208) Then
            Return
        End If
        Dim start As Integer = IntConstants.GetInt(8212)
        For index As Integer = start To digits.Length - IntConstants.GetInt(8216) Step IntConstants.GetInt(8228)
            ' Positions past the array limit are never read, so longer input is cut off.
            If index >= IntConstants.GetInt(8220) Then
                Exit For
            End If
            ' A non-digit character is skipped, and its slot keeps its earlier value.
            If IsNumeric(digits.Substring(index, IntConstants.GetInt(8224))) Then
                _digitalInputStates(index) = CInt(digits.Substring(index, IntConstants.GetInt(8224)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the raw measurement frame passed from ReadSerialData and resets the caption of
    ''' BtnModeSelect.
    ''' </summary>
    Private Sub SetOutputText(ByVal text As String)
        TxtAdcCountFrame.Text = text
        BtnModeSelect.Text = StringConstants.GetText(9332)
    End Sub

    ' Returns the value that follows the marker, up to the next separator
    ' If no value can be extracted, returns Nothing
    Private Function ExtractValueAfter(ByRef source As String, ByVal marker As String) As String
        Dim endIndex As Integer
        ' String.IndexOf(String) compares using the current culture; a start below the threshold
        ' means the marker was not found.
        Dim start As Integer = source.IndexOf(marker)
        If start < IntConstants.GetInt(8232) Then
            Return Nothing
        End If
        ' For example, a marker of length 3 found at position 10 makes rest begin at position 13
        ' of source; source is never assigned here despite being ByRef.
        start = start + marker.Length
        Dim rest As String = source.Substring(start, source.Length - start)
        ' The value ends at separator text 9349. If the separator is absent or too close to the
        ' start of rest, Nothing is returned so callers skip the section.
        endIndex = rest.IndexOf(StringConstants.GetText(9349))
        If endIndex > IntConstants.GetInt(8236) Then
            Return rest.Substring(IntConstants.GetInt(8240), endIndex)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Receives the section after the message marker, already cut out by ReadSerialData, and runs
    ''' on the form's thread.
    ''' </summary>
    Private Sub HandleMessage(ByVal message As String)
        Dim code As Short
        Dim subCode As Integer
        Dim field As String
        Dim rest As String = ""
        field = ""
        message = message.Trim()
        ' All work is gated by _handleMessages; while it is off, every message is ignored.
        If _handleMessages Then
            ' A message shorter than the code field leaves field empty, so it is handled as a
            ' non-numeric code.
            If message.Length >= IntConstants.GetInt(8244) + IntConstants.GetInt(8248) Then field = message.Substring(IntConstants.GetInt(8244), IntConstants.GetInt(8248))
            If IsNumeric(field) Then
                code = CShort(field)
            Else
                ' A non-numeric code sets the gate flag and returns before any case is run.
                _handleMessages = IntConstants.GetInt(8252) <> 0
                Return
            End If
            ' Rest is the message from a fixed offset onward, past the code field.
            rest = message.Substring(IntConstants.GetInt(8256), message.Length - IntConstants.GetInt(8260))
            ' Cases are the code minus a base value, so only two consecutive codes do anything;
            ' any other numeric code changes nothing but the gate flag below.
            Select Case code - IntConstants.GetInt(8264)
                Case 0
                    ' Sets two configuration flags and the enabled state of the device,
                    ' resolution, mode and offset controls to fixed values.
                    _configFlagTwo = IntConstants.GetInt(8268) <> 0
                    GroupDeviceInfo.Enabled = IntConstants.GetInt(8272) <> 0
                    GroupDispResolution.Enabled = IntConstants.GetInt(8276) <> 0
                    BtnModeSelect.Enabled = IntConstants.GetInt(8280) <> 0
                    BtnReadOffsets.Enabled = IntConstants.GetInt(8284) <> 0
                    BtnApplyOffsets.Enabled = IntConstants.GetInt(8288) <> 0
                    _configFlagSix = IntConstants.GetInt(8292) <> 0
                    ' The first item goes to TxtDeviceTitle, and everything after it becomes part of
                    ' the group caption.
                    rest = SplitAtDelimiter(rest, field)
                    TxtDeviceTitle.Text = field
                    GroupDeviceInfo.Text = String.Concat(StringConstants.GetText(9352), rest)
                Case 1
                    rest = SplitAtDelimiter(rest, field)
                    ' A non-numeric item is skipped and leaves subCode unchanged.
                    If IsNumeric(field) Then subCode = CInt(field)
            End Select
            ' Reached after every numeric code, whether or not a case matched.
            _handleMessages = IntConstants.GetInt(8300) <> 0
        End If
    End Sub

End Class
