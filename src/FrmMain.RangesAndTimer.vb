Option Strict On

Imports System.Windows.Forms.DataVisualization.Charting
Imports App.Shared

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Khai bao bien"

#End Region

#Region "Initial"

    ''' <summary>
    ''' CheckedChanged fires on both the radio being cleared and the one being set, so the Checked
    ''' test lets only the newly selected range rewrite the axes.
    ''' </summary>
    Private Sub ApplyLargeRangeAxes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadMicron.CheckedChanged
        If RadMicron.Checked Then

            'Thiet lap gia tri max min & interval cho the He
            With ChartCh1to8.ChartAreas(IntConstants.GetInt(9916)).AxisY
                ' Each chart gets Minimum, Maximum and Interval from its own constant slot.
                ' Changing one chart's scale means editing its three slots in every handler that
                ' should change.
                .Minimum = IntConstants.GetDouble(9920)
                .Maximum = IntConstants.GetDouble(9928)
                .Interval = IntConstants.GetDouble(9936)
            End With

            'Thiet lap gia tri max min & interval cho suc canh I
            With ChartCh9to16.ChartAreas(IntConstants.GetInt(9944)).AxisY
                .Minimum = IntConstants.GetDouble(9948)
                .Maximum = IntConstants.GetDouble(9956)
                .Interval = IntConstants.GetDouble(9964)
            End With

            'Thiet lap gia tri max min & interval cho suc canh II
            With ChartCh17to24.ChartAreas(IntConstants.GetInt(9972)).AxisY
                .Minimum = IntConstants.GetDouble(9976)
                .Maximum = IntConstants.GetDouble(9984)
                .Interval = IntConstants.GetDouble(9992)
            End With

            'Thiet lap gia tri max min & interval cho suc canh III
            With ChartCh25to32.ChartAreas(IntConstants.GetInt(10000)).AxisY
                .Minimum = IntConstants.GetDouble(10004)
                .Maximum = IntConstants.GetDouble(10012)
                .Interval = IntConstants.GetDouble(10020)
            End With

            'Thiet lap gia tri max min & interval cho suc canh IV
            With ChartCh33to40.ChartAreas(IntConstants.GetInt(10028)).AxisY
                .Minimum = IntConstants.GetDouble(10032)
                .Maximum = IntConstants.GetDouble(10040)
                .Interval = IntConstants.GetDouble(10048)
            End With

            'Thiet lap gia tri max min & interval cho suc canh V
            With ChartCh41to48.ChartAreas(IntConstants.GetInt(10056)).AxisY
                .Minimum = IntConstants.GetDouble(10060)
                .Maximum = IntConstants.GetDouble(10068)
                .Interval = IntConstants.GetDouble(10076)
            End With

        End If

    End Sub

    Private Sub ApplyMediumRangeAxes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadSubMicron.CheckedChanged
        ' Unlike the other two ranges, this one is applied only while _configFlagOne is set. With
        ' the flag clear, selecting it leaves the previous scales on all six charts.
        If RadSubMicron.Checked And _configFlagOne Then

            'Thiet lap gia tri max min & interval cho the He
            With ChartCh1to8.ChartAreas(IntConstants.GetInt(10084)).AxisY
                .Minimum = IntConstants.GetDouble(10088)
                .Maximum = IntConstants.GetDouble(10096)
                .Interval = IntConstants.GetDouble(10104)
            End With

            'Thiet lap gia tri max min & interval cho suc canh I
            With ChartCh9to16.ChartAreas(IntConstants.GetInt(10112)).AxisY
                .Minimum = IntConstants.GetDouble(10116)
                .Maximum = IntConstants.GetDouble(10124)
                .Interval = IntConstants.GetDouble(10132)
            End With

            'Thiet lap gia tri max min & interval cho suc canh II
            With ChartCh17to24.ChartAreas(IntConstants.GetInt(10140)).AxisY
                .Minimum = IntConstants.GetDouble(10144)
                .Maximum = IntConstants.GetDouble(10152)
                .Interval = IntConstants.GetDouble(10160)
            End With

            'Thiet lap gia tri max min & interval cho suc canh III
            With ChartCh25to32.ChartAreas(IntConstants.GetInt(10168)).AxisY
                .Minimum = IntConstants.GetDouble(10172)
                .Maximum = IntConstants.GetDouble(10180)
                .Interval = IntConstants.GetDouble(10188)
            End With

            'Thiet lap gia tri max min & interval cho suc canh IV
            With ChartCh33to40.ChartAreas(IntConstants.GetInt(10196)).AxisY
                .Minimum = IntConstants.GetDouble(10200)
                .Maximum = IntConstants.GetDouble(10208)
                .Interval = IntConstants.GetDouble(10216)
            End With

            'Thiet lap gia tri max min & interval cho suc canh V
            With ChartCh41to48.ChartAreas(IntConstants.GetInt(10224)).AxisY
                .Minimum = IntConstants.GetDouble(10228)
                .Maximum = IntConstants.GetDouble(10236)
                .Interval = IntConstants.GetDouble(10244)
            End With

        End If


    End Sub

    Private Sub ApplySmallRangeAxes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadSubSubMicron.CheckedChanged
        If RadSubSubMicron.Checked Then

            'Thiet lap gia tri max min & interval cho the He
            With ChartCh1to8.ChartAreas(IntConstants.GetInt(10252)).AxisY
                .Minimum = IntConstants.GetDouble(10256)
                .Maximum = IntConstants.GetDouble(10264)
                .Interval = IntConstants.GetDouble(10272)
            End With

            'Thiet lap gia tri max min & interval cho suc canh I
            With ChartCh9to16.ChartAreas(IntConstants.GetInt(10280)).AxisY
                .Minimum = IntConstants.GetDouble(10284)
                .Maximum = IntConstants.GetDouble(10292)
                .Interval = IntConstants.GetDouble(10300)
            End With

            'Thiet lap gia tri max min & interval cho suc canh II
            With ChartCh17to24.ChartAreas(IntConstants.GetInt(10308)).AxisY
                .Minimum = IntConstants.GetDouble(10312)
                .Maximum = IntConstants.GetDouble(10320)
                .Interval = IntConstants.GetDouble(10328)
            End With

            'Thiet lap gia tri max min & interval cho suc canh III
            With ChartCh25to32.ChartAreas(IntConstants.GetInt(10336)).AxisY
                .Minimum = IntConstants.GetDouble(10340)
                .Maximum = IntConstants.GetDouble(10348)
                .Interval = IntConstants.GetDouble(10356)
            End With

            'Thiet lap gia tri max min & interval cho suc canh IV
            With ChartCh33to40.ChartAreas(IntConstants.GetInt(10364)).AxisY
                .Minimum = IntConstants.GetDouble(10368)
                .Maximum = IntConstants.GetDouble(10376)
                .Interval = IntConstants.GetDouble(10384)
            End With

            'Thiet lap gia tri max min & interval cho suc canh V
            With ChartCh41to48.ChartAreas(IntConstants.GetInt(10392)).AxisY
                .Minimum = IntConstants.GetDouble(10396)
                .Maximum = IntConstants.GetDouble(10404)
                .Interval = IntConstants.GetDouble(10412)
            End With

        End If

    End Sub

    Private Sub HandleKeyPress(ByVal s1 As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles KeyInputBox.KeyPress
        ' The confirming key ends an entry. Whatever digits were gathered are checked once, then
        ' cleared whether or not they matched, so a wrong code must be retyped in full.
        If CStr(e.KeyChar) = StringConstants.GetString(11161) Then

            If _typedKeys = StringConstants.GetString(11262) Then
                ' The hidden page goes in at a fixed tab position taken from a constant.
                TabControl1.TabPages.Insert(IntConstants.GetInt(10436), TabPageConfiguration)
            End If
            _typedKeys = ""

        ElseIf CStr(e.KeyChar) >= StringConstants.GetString(11285) And CStr(e.KeyChar) <= StringConstants.GetString(11288) Then
            _typedKeys = String.Concat(_typedKeys, CStr(e.KeyChar))
        End If

    End Sub

    Private Sub UpdateStatusAndSend(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' This branch only sets _handleMessages and sends a request with an empty payload. The
        ' indicators and register string are handled only in the other branch, never on the same
        ' tick.
        If _configFlagSix Then
            _handleMessages = IntConstants.GetInt(10464) <> 0

            SendCommand(CType(IntConstants.GetInt(10468), DatabaseSettings.ChannelIndex), "")

        Else
            ' _digitalInputBoxes and _digitalInputStates are indexed together, so both arrays must cover
            ' the whole loop range.
            For i As Integer = IntConstants.GetInt(10472) To IntConstants.GetInt(10484)
                ' Only an exact match with the constant turns an indicator red. Every other value,
                ' including unexpected ones, shows green.
                If _digitalInputStates(i) = IntConstants.GetInt(10476) Then
                    _digitalInputBoxes(i).Text = StringConstants.GetString(11291)
                    _digitalInputBoxes(i).BackColor = Color.Red
                Else
                    _digitalInputBoxes(i).Text = StringConstants.GetString(11298)
                    _digitalInputBoxes(i).BackColor = Color.LawnGreen
                End If
            Next
            'Get value
            Dim objCheckBox As CheckBox
            Dim strRegister As String = ""
            ' One character per checkbox is added in index order, so the position of each
            ' character in the string matches the checkbox index. Reordering _digitalOutputCheckBoxes changes
            ' what the controller receives.
            For i As Integer = IntConstants.GetInt(10488) To IntConstants.GetInt(10496)
                objCheckBox = CType(_digitalOutputCheckBoxes(i), CheckBox)
                If objCheckBox.Checked Then
                    strRegister = String.Concat(strRegister, StringConstants.GetString(4672))
                Else
                    strRegister = String.Concat(strRegister, StringConstants.GetString(9389))
                End If
            Next
            ' The register string is framed by a fixed prefix and suffix before sending.
            ' SerialPort.Write throws if the port is not open, so the port must be opened before
            ' the timer reaches this branch.
            _serialPort.Write(String.Concat(StringConstants.GetString(11303), strRegister, StringConstants.GetString(11173)))

        End If

        ' _redrawCharts is recomputed right after the update. That value decides whether the
        ' next tick redraws the charts again.
        If _redrawCharts Then
            UpdateCharts(_probeValueCount)
            _redrawCharts = IntConstants.GetInt(10500) <> 0
        End If

        ' While _rescaleEncoders stays set, scaling runs on every tick.
        If _rescaleEncoders Then
            ScaleValues(_encoderCount)
        End If

    End Sub

#End Region


End Class
