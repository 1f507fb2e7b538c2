Imports App.[Shared]

Partial Public Class FrmMain
    Inherits Form

#Region "Functions linked to the Interface"


    ''' <summary>
    ''' Put the values of the raw string in the interface
    ''' </summary>
    Private Sub ShowChunksInTextBoxes(ByVal cRawValue As String)

        'Prepare some variables before going into the loop
        Dim fcDummy = TextHolder.SharedText
        Dim icount As Short
        Dim cMessage As String


        Dim tbActuelebox As TextBox

        Dim fsvalue As Single    'float used to convert the value for display

        icount = IntConstants.GetValue(8304)

        BtnModeSelect.Text = StringConstants.GetString(9367)
        TxtAdcCountFrame.Text = cRawValue


        'If the string containing data is filled we can go
        If cRawValue.Length >= IntConstants.GetValue(8308) Then

            'Loop just as long as the data string contains data
            Do Until cRawValue = Nothing

                'Set the right textbox
                tbActuelebox = CType(_analogInTextBoxes(icount), TextBox)

                'Get the actual string that we want from raw string
                cRawValue = SplitAtDelimiter(cRawValue, fcDummy)

                If fcDummy.Trim <> "" Then

                    If IsNumeric(fcDummy) Then
                        fsvalue = CSng(fcDummy)

                        tbActuelebox.Text = fsvalue.ToString(StringConstants.GetString(9389))
                    Else
                        cMessage = String.Concat(StringConstants.GetString(9252), (icount + IntConstants.GetValue(8320)).ToString, StringConstants.GetString(9301), fcDummy)
                        ErrorLog.WriteEntry(cMessage)
                        tbActuelebox.Text = StringConstants.GetString(9392)

                    End If
                Else
                    tbActuelebox.Text = StringConstants.GetString(9384)
                End If

                icount += IntConstants.GetValue(8324)

                ''Stop displaying more than max in fields
                If icount >= IntConstants.GetValue(8328) Then Exit Do
            Loop

            'remember the max number of values we can display on request into global variable
            _probeValueCount = icount
        End If

    End Sub

    ''' <summary>
    ''' Reads the settings from the loaded string and displays them on the screen
    ''' </summary>
    Private Sub ApplyLoadedValues(ByVal cRawValue As String)

        Dim iPos As Short
        Dim fcDummy = ""

        _configFlagTwo = IntConstants.GetValue(8340) <> 0
        GroupDeviceInfo.Enabled = IntConstants.GetValue(8344) <> 0
        GroupDispResolution.Enabled = IntConstants.GetValue(8348) <> 0
        BtnModeSelect.Enabled = IntConstants.GetValue(8352) <> 0
        BtnReadOffsets.Enabled = IntConstants.GetValue(8356) <> 0
        BtnApplyOffsets.Enabled = IntConstants.GetValue(8360) <> 0
        _configFlagSix = IntConstants.GetValue(8364) <> 0

        cRawValue = SplitAtDelimiter(cRawValue, fcDummy)
        TxtDeviceTitle.Text = fcDummy
        cRawValue = SplitAtDelimiter(cRawValue, fcDummy)
        GroupDeviceInfo.Text = String.Concat(StringConstants.GetString(9352), fcDummy)
        TxtDeviceInfo.Text = cRawValue

        iPos = CShort(cRawValue.IndexOf(StringConstants.GetString(9397)))
        Dim cMessage As String
        If iPos >= IntConstants.GetValue(8368) Then
            If IsNumeric(cRawValue.Substring(iPos + IntConstants.GetValue(8372), IntConstants.GetValue(8376))) Then
                LblInductiveProbeChannels.Text = String.Concat(StringConstants.GetString(9404), cRawValue.Substring(iPos + IntConstants.GetValue(8380), IntConstants.GetValue(8384)))
            End If
        Else
            LblInductiveProbeChannels.Text = StringConstants.GetString(9457)
            cMessage = String.Concat(StringConstants.GetString(9512), cRawValue)
            ErrorLog.WriteEntry(cMessage)
        End If

        iPos = CShort(cRawValue.IndexOf(StringConstants.GetString(9575)))
        If iPos >= IntConstants.GetValue(8388) Then
            If IsNumeric(cRawValue.Substring(iPos + IntConstants.GetValue(8392), IntConstants.GetValue(8396))) Then
                _encoderCount = CShort(cRawValue.Substring(iPos + IntConstants.GetValue(8400), IntConstants.GetValue(8404)))
                LblEncoderChannels.Text = String.Concat(StringConstants.GetString(9582), _encoderCount.ToString)
            End If
        Else
            _encoderCount = CShort(IntConstants.GetValue(8408))
            LblEncoderChannels.Text = StringConstants.GetString(9619)
            cMessage = String.Concat(StringConstants.GetString(9658), cRawValue)
            ErrorLog.WriteEntry(cMessage)
        End If

        iPos = CShort(cRawValue.IndexOf(StringConstants.GetString(9721)))
        If iPos >= IntConstants.GetValue(8412) Then
            If IsNumeric(cRawValue.Substring(iPos + IntConstants.GetValue(8416), IntConstants.GetValue(8420))) Then
                _digitalInputCount = CShort(cRawValue.Substring(iPos + IntConstants.GetValue(8424), IntConstants.GetValue(8428)))
            End If
        Else
            _digitalInputCount = CShort(IntConstants.GetValue(8432))
            cMessage = String.Concat(StringConstants.GetString(9728), cRawValue)
            ErrorLog.WriteEntry(cMessage)
        End If

        iPos = CShort(cRawValue.IndexOf(StringConstants.GetString(9791)))
        If iPos >= IntConstants.GetValue(8436) Then
            If IsNumeric(cRawValue.Substring(iPos + IntConstants.GetValue(8440), IntConstants.GetValue(8444))) Then
                _digitalOutputCount = CShort(cRawValue.Substring(iPos + IntConstants.GetValue(8448), IntConstants.GetValue(8452)))
            End If
        Else
            _digitalOutputCount = CShort(IntConstants.GetValue(8456))
            cMessage = String.Concat(StringConstants.GetString(9798), cRawValue)
            ErrorLog.WriteEntry(cMessage)
        End If

        LblDigitalInputsOutputs.Text = String.Concat(StringConstants.GetString(9861), _digitalInputCount.ToString, StringConstants.GetString(9886), _digitalOutputCount.ToString)

        iPos = CShort(cRawValue.IndexOf(StringConstants.GetString(9917)))
        If iPos >= IntConstants.GetValue(8460) Then
            If IsNumeric(cRawValue.Substring(iPos + IntConstants.GetValue(8464), IntConstants.GetValue(8468))) Then
                _temperatureChannelCount = CShort(cRawValue.Substring(iPos + IntConstants.GetValue(8472), IntConstants.GetValue(8476)))
                LblTemperatureChannels.Text = String.Concat(StringConstants.GetString(9924), _temperatureChannelCount.ToString)
            End If
        Else
            _temperatureChannelCount = CShort(IntConstants.GetValue(8480))
            LblTemperatureChannels.Text = StringConstants.GetString(9957)
            cMessage = String.Concat(StringConstants.GetString(9992), cRawValue)
            ErrorLog.WriteEntry(cMessage)
        End If

    End Sub

    ''' <summary>
    ''' Splits the raw string and displays its values on the screen
    ''' </summary>
    Private Sub FillControlsByIndex(ByVal cRawValue As String)

        'Prepare some variables before going into the loop
        Dim fcDummy = TextHolder.SharedText
        Dim cMessage As String
        Dim tbActuelebox As TextBox
        Dim fsvalue As Single    'float used to convert the value for display
        Dim iCount As Integer

        If cRawValue.Length > IntConstants.GetValue(8484) Then

            'Loop just as long as the data string contains data
            For iCount = IntConstants.GetValue(8488) To _probeValueCount - IntConstants.GetValue(8492) Step IntConstants.GetValue(8524)
                If cRawValue = Nothing Then Exit For

                'Find the textbox we need to display the value in
                Dim tbbox() As Control = Panel1.Controls.Find(String.Concat(StringConstants.GetString(10055), iCount.ToString(StringConstants.GetString(9163))), IntConstants.GetValue(8504) <> 0)

                'Check if we found the textbox and only display if we found one
                If tbbox.Count < IntConstants.GetValue(8508) Then
                    cMessage = String.Concat(StringConstants.GetString(10074), iCount.ToString(StringConstants.GetString(9163)))
                    ErrorLog.WriteEntry(cMessage)
                Else

                    'Cast the textobj to textbox
                    tbActuelebox = CType(tbbox(IntConstants.GetValue(8512)), TextBox)

                    'Get the actual string that we want from raw string
                    cRawValue = SplitAtDelimiter(cRawValue, fcDummy)

                    'Check if what we want to display is empty
                    If fcDummy.Trim <> "" Then

                        If IsNumeric(fcDummy) Then
                            fsvalue = CSng(fcDummy)

                            tbActuelebox.Text = fsvalue.ToString(StringConstants.GetString(9389))
                        Else
                            cMessage = String.Concat(StringConstants.GetString(10145), iCount.ToString, StringConstants.GetString(9301), fcDummy)
                            ErrorLog.WriteEntry(cMessage)
                        End If

                    Else
                        tbActuelebox.Text = StringConstants.GetString(9384)
                    End If

                End If

            Next iCount
        End If

    End Sub

    ''' <summary>
    ''' Splits the raw string and displays its values on the screen
    ''' </summary>
    Private Sub FillControlsByIndexAlt(ByVal cRawValue As String)

        Dim fcDummy = TextHolder.SharedText
        Dim cMessage As String
        Dim tbActuelebox As TextBox
        Dim fsvalue As Single
        Dim iCount As Integer

        If cRawValue.Length > IntConstants.GetValue(8528) Then

            'Loop just as long as the data string contains data
            For iCount = IntConstants.GetValue(8532) To _probeValueCount - IntConstants.GetValue(8536) Step IntConstants.GetValue(8568)
                If cRawValue = Nothing Then Exit For
                Dim tbbox() As Control = Panel1.Controls.Find(String.Concat(StringConstants.GetString(10055), iCount.ToString(StringConstants.GetString(9163))), IntConstants.GetValue(8548) <> 0)
                If tbbox.Count < IntConstants.GetValue(8552) Then
                    cMessage = String.Concat(StringConstants.GetString(10074), iCount.ToString(StringConstants.GetString(9163)))
                    ErrorLog.WriteEntry(cMessage)
                Else
                    tbActuelebox = CType(tbbox(IntConstants.GetValue(8556)), TextBox)
                    cRawValue = SplitAtDelimiter(cRawValue, fcDummy)

                    If fcDummy.Trim <> "" Then

                        If IsNumeric(fcDummy) Then
                            fsvalue = CSng(fcDummy)

                            tbActuelebox.Text = fsvalue.ToString(StringConstants.GetString(9389))
                        Else
                            cMessage = String.Concat(StringConstants.GetString(10145), iCount.ToString, StringConstants.GetString(9301), fcDummy)
                            ErrorLog.WriteEntry(cMessage)
                        End If

                    Else
                        tbActuelebox.Text = StringConstants.GetString(9384)
                    End If

                End If

            Next iCount
        End If

    End Sub

    ''' <summary>
    ''' Returns the part of the string before the delimiter in cValue and the rest as result
    ''' </summary>
    Private Function SplitAtDelimiter(ByVal cInput As String, ByRef cValue As String) As String

        If cInput = Nothing Then
            cValue = Nothing
            Return Nothing
        End If

        If cInput.Trim = Nothing Then
            cValue = Nothing
            Return Nothing
        End If

        Dim iPos As Short = CShort(cInput.IndexOf(StringConstants.GetString(10196)))
        If iPos < IntConstants.GetValue(8588) Then
            cValue = cInput
            Return Nothing
        End If

        cValue = cInput.Substring(IntConstants.GetValue(8592), iPos)
        Return cInput.Substring(iPos + IntConstants.GetValue(8596), cInput.Length - iPos - IntConstants.GetValue(8600))

    End Function

    ''' <summary>
    ''' Stops the timer and closes the serial port when the form closes
    ''' </summary>
    Private Sub OnMainFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        DatabaseSettings.IsArlEnabled = IntConstants.GetValue(8604) <> 0
        Timer1.Enabled = IntConstants.GetValue(8608) <> 0

        If _serialPort.IsOpen Then
            _serialPort.DiscardInBuffer()
            _serialPort.DiscardOutBuffer()
            Try
                _serialPort.Close()
            Catch ex As Exception
                Dim cError As String = String.Concat(CStr(Err.Number), StringConstants.GetString(10199), Err.Description)
                ErrorLog.WriteEntry(cError)
            End Try
        End If

        Application.DoEvents()
        _serialPort.Dispose()
        ErrorLog.Close()

    End Sub


#End Region

End Class
