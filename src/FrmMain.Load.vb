' Builds the main form when it loads: it starts error logging, fills the serial-port and baud-rate
' choices and restores the saved picks, then creates one column of input, minus, plus and output
' controls per channel inside Panel1, storing each input box in _analogInTextBoxes. After those
' controls exist it positions the row labels against Panel1, calls LoadControlArrays and
' InitializeButtonArrays, hides the configuration tab and sets fixed axis ranges on six channel
' charts. Last, a named mutex keyed on the product name limits the program to one running copy;
' only the first copy goes on to DatabaseSettings.LoadArlKeys and sets _configFlagOne.
Imports App.Shared

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    '*******************************************************  Form Events
#Region "FormEvents"

    ''' <summary>
    ''' Runs on the form's Load event, before the form is first shown, so everything below happens
    ''' once per form and in the order written.
    ''' </summary>
    Private Sub InitializeMainForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Error logging is set up before anything else, so every later step runs with logging
        ' already configured; each flag is a constant compared against zero.
        ErrorLog.Initialize(IntConstants.GetInteger(8612) <> 0, IntConstants.GetInteger(8616) <> 0)

        '----------------------------------------------------- Set up the options comboboxes
        Dim I As Integer

        ' The two fixed entries go in before any port name, so the first of them is the top item
        ' and also the fallback used when no protocol is saved.
        With ComboSerialPorts
            .Items.Add(StringConstants.GetString(10202))
            .Items.Add(StringConstants.GetString(10225))
        End With

        ' Port names are read from the system only here, so a port attached later will not appear
        ' until the form loads again. With no ports the array is empty, the upper bound is -1, and
        ' the loop adds nothing for any start of zero or more.
        Dim asPorts() As String = IO.Ports.SerialPort.GetPortNames()
        For I = IntConstants.GetInteger(8620) To asPorts.Length - 1 Step IntConstants.GetInteger(8624)
            ComboSerialPorts.Items.Add(asPorts(I))
        Next I

        With ComboBaudRate
            .Items.Add(StringConstants.GetString(10232))
            .Items.Add(StringConstants.GetString(10255))
            .Items.Add(StringConstants.GetString(10264))
            .Items.Add(StringConstants.GetString(10273))
            .Items.Add(StringConstants.GetString(10284))
            .Items.Add(StringConstants.GetString(10295))
            .Items.Add(StringConstants.GetString(10306))
            .Items.Add(StringConstants.GetString(10319))
            ' This default holds only until the stored setting below replaces it.
            .Text = StringConstants.GetString(10232)
        End With

        Dim sProtocol As String
        Dim sCOMPort As String

        ' GetSetting returns the supplied default, an empty string, when the key is missing, which
        ' is how a first run falls back to the fixed entry. A stored value is put into the
        ' combobox as it is, without checking it against the list items.
        sProtocol = GetSetting(Application.ProductName, StringConstants.GetString(10332), StringConstants.GetString(10357), "")

        If sProtocol = "" Then
            ComboSerialPorts.Text = StringConstants.GetString(10202)
        Else
            ComboSerialPorts.Text = sProtocol
        End If

        ' The value saved under this key is shown in ComboBaudRate. An empty value restores the
        ' default set above.
        sCOMPort = GetSetting(Application.ProductName, StringConstants.GetString(10332), StringConstants.GetString(10374), "")
        If sCOMPort = "" Then
            ComboBaudRate.Text = StringConstants.GetString(10232)
        Else
            ComboBaudRate.Text = sCOMPort
        End If


        ' Values oC / bar
        Dim index As Int16
        Dim lblAnalogIn As System.Windows.Forms.Label
        Dim txtAnalogIn As System.Windows.Forms.TextBox
        Dim btnMinus As System.Windows.Forms.Button
        Dim btnPlus As System.Windows.Forms.Button
        Dim txtAnalogOutValue As System.Windows.Forms.TextBox
        Dim txtAnalogOutUnit As System.Windows.Forms.TextBox
        Dim txtAnalogOutText As System.Windows.Forms.TextBox

        ' Each pass builds one channel column. Every control's Left is the index times its own
        ' Width plus a fixed offset, so controls of one kind line up side by side; with a width of
        ' 40 and an offset of 100, index 3 lands at 220. The index is Int16, so the bounds are
        ' narrowed with CShort.
        For index = CShort(IntConstants.GetInteger(8644)) To CShort(IntConstants.GetInteger(8796) - 1) Step CShort(IntConstants.GetInteger(8792))
            lblAnalogIn = New System.Windows.Forms.Label()
            With lblAnalogIn
                ' Names of the same control kind differ only by the formatted index suffix, so
                ' they stay unique in Panel1 as long as that format gives distinct text for each
                ' index.
                .Name = StringConstants.GetString(10391) & index.ToString(StringConstants.GetString(9163))
                .Height = IntConstants.GetInteger(8648)
                .Width = IntConstants.GetInteger(8652)
                ' Width is assigned before Left in every With block because Left reads .Width;
                ' swapping the two would place the control using its default width.
                .Left = index * .Width + IntConstants.GetInteger(8656)
                .Top = IntConstants.GetInteger(8660)
                ' The caption is the loop index shifted by a constant, so the number shown can
                ' differ from the array index; with a shift of 1, index 0 shows 1.
                .Text = (index + IntConstants.GetInteger(8664)).ToString(StringConstants.GetString(9163))
                .Font = New Font(StringConstants.GetString(1448), IntConstants.GetSingle(8668), CType(IntConstants.GetInteger(8672), FontStyle))
                .TextAlign = CType(IntConstants.GetInteger(8676), ContentAlignment)
            End With
            Panel1.Controls.Add(lblAnalogIn)

            txtAnalogIn = New System.Windows.Forms.TextBox()
            With txtAnalogIn
                .Name = StringConstants.GetString(10416) & index.ToString(StringConstants.GetString(9163))
                .Width = IntConstants.GetInteger(8680)
                .Left = index * .Width + IntConstants.GetInteger(8684)
                .Top = IntConstants.GetInteger(8688)
                .TextAlign = CType(IntConstants.GetInteger(8692), HorizontalAlignment)
                .ReadOnly = IntConstants.GetInteger(8696) <> 0
            End With
            Panel1.Controls.Add(txtAnalogIn)
            ' _analogInTextBoxes must be sized to hold every index this loop visits; an index
            ' above its upper bound throws IndexOutOfRangeException.
            _analogInTextBoxes(index) = txtAnalogIn

            btnMinus = New System.Windows.Forms.Button()
            With btnMinus
                .Name = StringConstants.GetString(10439) & index.ToString(StringConstants.GetString(9163))
                .Text = StringConstants.GetString(10466)
                .Width = IntConstants.GetInteger(8700)
                .Left = index * .Width + IntConstants.GetInteger(8704)
                .Top = IntConstants.GetInteger(8708)
                .Height = IntConstants.GetInteger(8712)
                ' The Tag holds the channel index as text. One handler serves every minus button
                ' and another every plus button, so the Tag is the only per-row data each button
                ' carries.
                .Tag = index.ToString
            End With
            AddHandler btnMinus.Click, AddressOf OnMinusButtonClick
            Panel1.Controls.Add(btnMinus)

            btnPlus = New System.Windows.Forms.Button()
            With btnPlus
                .Name = StringConstants.GetString(10473) & index.ToString(StringConstants.GetString(9163))
                .Text = StringConstants.GetString(10500)
                .Width = IntConstants.GetInteger(8716)
                .Left = index * .Width + IntConstants.GetInteger(8720)
                .Top = IntConstants.GetInteger(8724)
                .Height = IntConstants.GetInteger(8728)
                .Tag = index.ToString
            End With
            AddHandler btnPlus.Click, AddressOf OnPlusButtonClick
            Panel1.Controls.Add(btnPlus)

            txtAnalogOutValue = New System.Windows.Forms.TextBox()
            With txtAnalogOutValue
                .Name = StringConstants.GetString(10507) & index.ToString(StringConstants.GetString(9163))
                .Clear()
                .TextAlign = CType(IntConstants.GetInteger(8732), HorizontalAlignment)
                .MaxLength = IntConstants.GetInteger(8736)
                .Width = IntConstants.GetInteger(8740)
                .Left = index * .Width + IntConstants.GetInteger(8744)
                .Top = IntConstants.GetInteger(8748)
            End With
            Panel1.Controls.Add(txtAnalogOutValue)
            ' BringToFront moves this box to the top of Panel1's z-order, so it is drawn over any
            ' sibling control it overlaps.
            txtAnalogOutValue.BringToFront()

            txtAnalogOutUnit = New System.Windows.Forms.TextBox()
            With txtAnalogOutUnit
                .Name = StringConstants.GetString(10055) & index.ToString(StringConstants.GetString(9163))
                .MaxLength = IntConstants.GetInteger(8752)
                .Width = IntConstants.GetInteger(8756)
                .Left = index * .Width + IntConstants.GetInteger(8760)
                .Top = IntConstants.GetInteger(8764)
                .TextAlign = CType(IntConstants.GetInteger(8768), HorizontalAlignment)
            End With
            Panel1.Controls.Add(txtAnalogOutUnit)

            txtAnalogOutText = New System.Windows.Forms.TextBox()
            With txtAnalogOutText
                .Name = TextBoxPrefix & index.ToString(StringConstants.GetString(9163))
                .Width = IntConstants.GetInteger(8772)
                .Left = index * .Width + IntConstants.GetInteger(8776)
                .Top = IntConstants.GetInteger(8780)
                .TextAlign = CType(IntConstants.GetInteger(8784), HorizontalAlignment)
                .ReadOnly = IntConstants.GetInteger(8788) <> 0
            End With
            Panel1.Controls.Add(txtAnalogOutText)
        Next

        ' These labels are placed relative to Panel1.Top, so moving the panel moves them
        ' too.
        LblAdcCount.Top = Panel1.Top + IntConstants.GetInteger(8800)
        LblScaleFactor.Top = Panel1.Top + IntConstants.GetInteger(8804)
        LblHardwareOffsets.Top = Panel1.Top + IntConstants.GetInteger(8808)
        LblFinalReading.Top = Panel1.Top + IntConstants.GetInteger(8812)

        ' These calls come after the row loop, so every per-channel control already sits in
        ' Panel1.
        Call LoadControlArrays()
        InitializeButtonArrays()

        ' Removing the page only detaches it from TabControl1; the TabPageConfiguration object
        ' still exists and can be shown again with TabPages.Add.
        TabControl1.TabPages.Remove(TabPageConfiguration)

        ' Clear the charts
        ChartCh1to8.Series(SeriesName).Points.Clear()
        ChartCh9to16.Series(SeriesName).Points.Clear()
        ChartCh17to24.Series(SeriesName).Points.Clear()
        ChartCh25to32.Series(SeriesName).Points.Clear()
        ChartCh33to40.Series(SeriesName).Points.Clear()
        ChartCh41to48.Series(SeriesName).Points.Clear()

        ' Each chart gets a fixed Minimum, Maximum and Interval on both axes, so the scale stays
        ' the same whatever points are plotted. Every Y axis shares one title string and every X
        ' axis another, while the ChartAreas index is looked up separately for each block.
        With ChartCh1to8.ChartAreas(IntConstants.GetInteger(8816)).AxisY
            .Minimum = IntConstants.GetDouble(8820)
            .Maximum = IntConstants.GetDouble(8828)
            .Interval = IntConstants.GetDouble(8836)
            .Title = StringConstants.GetString(10567)
            .TitleAlignment = CType(IntConstants.GetInteger(8844), StringAlignment)
        End With

        With ChartCh1to8.ChartAreas(IntConstants.GetInteger(8848)).AxisX
            .Minimum = IntConstants.GetDouble(8852)
            .Maximum = IntConstants.GetDouble(8860)
            .Interval = IntConstants.GetDouble(8868)
            .Title = StringConstants.GetString(10594)
            .TitleAlignment = CType(IntConstants.GetInteger(8876), StringAlignment)
        End With

        With ChartCh9to16.ChartAreas(IntConstants.GetInteger(8880)).AxisY
            .Minimum = IntConstants.GetDouble(8884)
            .Maximum = IntConstants.GetDouble(8892)
            .Interval = IntConstants.GetDouble(8900)
            .Title = StringConstants.GetString(10567)
            .TitleAlignment = CType(IntConstants.GetInteger(8908), StringAlignment)
        End With

        With ChartCh9to16.ChartAreas(IntConstants.GetInteger(8912)).AxisX
            .Minimum = IntConstants.GetDouble(8916)
            .Maximum = IntConstants.GetDouble(8924)
            .Interval = IntConstants.GetDouble(8932)
            .Title = StringConstants.GetString(10594)
            .TitleAlignment = CType(IntConstants.GetInteger(8940), StringAlignment)
        End With

        With ChartCh17to24.ChartAreas(IntConstants.GetInteger(8944)).AxisY
            .Minimum = IntConstants.GetDouble(8948)
            .Maximum = IntConstants.GetDouble(8956)
            .Interval = IntConstants.GetDouble(8964)
            .Title = StringConstants.GetString(10567)
            .TitleAlignment = CType(IntConstants.GetInteger(8972), StringAlignment)
        End With

        With ChartCh17to24.ChartAreas(IntConstants.GetInteger(8976)).AxisX
            .Minimum = IntConstants.GetDouble(8980)
            .Maximum = IntConstants.GetDouble(8988)
            .Interval = IntConstants.GetDouble(8996)
            .Title = StringConstants.GetString(10594)
            .TitleAlignment = CType(IntConstants.GetInteger(9004), StringAlignment)
        End With

        With ChartCh25to32.ChartAreas(IntConstants.GetInteger(9008)).AxisY
            .Minimum = IntConstants.GetDouble(9012)
            .Maximum = IntConstants.GetDouble(9020)
            .Interval = IntConstants.GetDouble(9028)
            .Title = StringConstants.GetString(10567)
            .TitleAlignment = CType(IntConstants.GetInteger(9036), StringAlignment)
        End With

        With ChartCh25to32.ChartAreas(IntConstants.GetInteger(9040)).AxisX
            .Minimum = IntConstants.GetDouble(9044)
            .Maximum = IntConstants.GetDouble(9052)
            .Interval = IntConstants.GetDouble(9060)
            .Title = StringConstants.GetString(10594)
            .TitleAlignment = CType(IntConstants.GetInteger(9068), StringAlignment)
        End With

        With ChartCh33to40.ChartAreas(IntConstants.GetInteger(9072)).AxisY
            .Minimum = IntConstants.GetDouble(9076)
            .Maximum = IntConstants.GetDouble(9084)
            .Interval = IntConstants.GetDouble(9092)
            .Title = StringConstants.GetString(10567)
            .TitleAlignment = CType(IntConstants.GetInteger(9100), StringAlignment)
        End With

        With ChartCh33to40.ChartAreas(IntConstants.GetInteger(9104)).AxisX
            .Minimum = IntConstants.GetDouble(9108)
            .Maximum = IntConstants.GetDouble(9116)
            .Interval = IntConstants.GetDouble(9124)
            .Title = StringConstants.GetString(10594)
            .TitleAlignment = CType(IntConstants.GetInteger(9132), StringAlignment)
        End With

        With ChartCh41to48.ChartAreas(IntConstants.GetInteger(9136)).AxisY
            .Minimum = IntConstants.GetDouble(9140)
            .Maximum = IntConstants.GetDouble(9148)
            .Interval = IntConstants.GetDouble(9156)
            .Title = StringConstants.GetString(10567)
            .TitleAlignment = CType(IntConstants.GetInteger(9164), StringAlignment)
        End With

        With ChartCh41to48.ChartAreas(IntConstants.GetInteger(9168)).AxisX
            .Minimum = IntConstants.GetDouble(9172)
            .Maximum = IntConstants.GetDouble(9180)
            .Interval = IntConstants.GetDouble(9188)
            .Title = StringConstants.GetString(10594)
            .TitleAlignment = CType(IntConstants.GetInteger(9196), StringAlignment)
        End With

        ' ============================== Initialization finished

        ' Run only once: a second copy finds the named mutex already there and closes.
        Dim createdNew As Boolean
        ' The first argument requests initial ownership when its constant is non-zero, and the
        ' constructor sets createdNew to False when a mutex with this name already exists. Keeping
        ' it in DatabaseSettings.SingleInstanceMutex leaves it referenced after this method
        ' returns. Because the check follows all the setup above, a second copy builds the whole
        ' form before it closes.
        DatabaseSettings.SingleInstanceMutex = New Threading.Mutex(IntConstants.GetInteger(9200) <> 0, Application.ProductName, createdNew)
        If Not createdNew Then
            ' Closing during Load ends this form, and Exit Sub keeps LoadArlKeys and the flag
            ' below from running in the second copy.
            Close()
            Exit Sub
        End If
        ' Reached only in the copy that created the mutex.
        DatabaseSettings.LoadArlKeys()
        ' Set last, after every control, setting and chart above is in place.
        _configFlagOne = IntConstants.GetInteger(9204) <> 0

    End Sub

#End Region

End Class
