<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        _components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler written with a Handles clause
    ''' follows whatever control is assigned to the field. Assigning a new control detaches those
    ''' handlers from the old one.
    ''' </summary>
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    ''' <summary>
    ''' InitializeComponent as written only creates _components, so this field and every other
    ''' control field declared here hold Nothing until something else creates and assigns them.
    ''' Reading a property or adding a handler target before that raises a NullReferenceException. A
    ''' ComboBox reports SelectedIndex as -1 and SelectedItem as Nothing while no entry is chosen,
    ''' so code taking a port name from this box has to handle that case first.
    ''' </summary>
    Friend WithEvents ComboSerialPorts As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' ComboBox items are stored as Object, so a baud rate held as text must be converted to a
    ''' number before use. With DropDownStyle left at its default of DropDown, the user can also
    ''' type any text into the box, not just pick a listed value, so the conversion can fail.
    ''' </summary>
    Friend WithEvents ComboBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Friend makes this and the other controls reachable from any code in the assembly, not just
    ''' FrmMain. The rule about threads noted on _readerThread still applies to every such access,
    ''' wherever the calling code lives.
    ''' </summary>
    Friend WithEvents BtnConnect As System.Windows.Forms.Button
    ''' <summary>
    ''' RadioButton controls with AutoCheck on clear each other only when they share the same parent
    ''' container. If these three do not all sit in GroupDispResolution's Controls collection, two
    ''' of them can end up checked at once.
    ''' </summary>
    Friend WithEvents GroupDispResolution As System.Windows.Forms.GroupBox
    Friend WithEvents RadSubSubMicron As System.Windows.Forms.RadioButton
    Friend WithEvents RadSubMicron As System.Windows.Forms.RadioButton
    Friend WithEvents RadMicron As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Declaring a field only holds a reference. A label shows inside this group box only once it
    ''' is added to the box's Controls collection, so the four channel-count labels below are
    ''' grouped by that call, not by their order here.
    ''' </summary>
    Friend WithEvents GroupDeviceInfo As System.Windows.Forms.GroupBox
    Friend WithEvents LblInductiveProbeChannels As System.Windows.Forms.Label
    Friend WithEvents LblTemperatureChannels As System.Windows.Forms.Label
    Friend WithEvents LblDigitalInputsOutputs As System.Windows.Forms.Label
    Friend WithEvents LblEncoderChannels As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    ''' <summary>
    ''' Assigning Text from code raises TextChanged just as typing does. Any handler attached to
    ''' this box therefore also runs whenever the program fills it in, not only on user edits.
    ''' </summary>
    Friend WithEvents TxtDeviceTitle As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Controls on a TabPage that is not the selected tab still exist and accept property changes;
    ''' they are just not painted until their page is shown. Updates can therefore go to all pages,
    ''' but each one still costs work on the UI thread.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProbe1to16 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Each of the six charts is named for eight channels, together covering channels 1 to 48, the
    ''' same range as the 48 LblProbeReading labels. A Chart series keeps every point added to it
    ''' until removed, so feeding points without trimming old ones makes memory use and redraw time
    ''' grow.
    ''' </summary>
    Friend WithEvents ChartCh9to16 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartCh1to8 As System.Windows.Forms.DataVisualization.Charting.Chart
    ''' <summary>
    ''' Setting Visible to False or calling Hide on a TabPage does not remove its tab header from
    ''' TabControl1. Only removing the page from the TabPages collection, and inserting it again
    ''' later, takes the tab away and brings it back.
    ''' </summary>
    Friend WithEvents TabPageConfiguration As System.Windows.Forms.TabPage
    Friend WithEvents BtnApplyOffsets As System.Windows.Forms.Button
    Friend WithEvents BtnHideConfiguration As System.Windows.Forms.Button
    Friend WithEvents BtnReadOffsets As System.Windows.Forms.Button
    Friend WithEvents BtnModeSelect As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtAdcCountFrame As System.Windows.Forms.TextBox
    Friend WithEvents LblFinalReading As System.Windows.Forms.Label
    Friend WithEvents LblHardwareOffsets As System.Windows.Forms.Label
    Friend WithEvents LblAdcCount As System.Windows.Forms.Label
    Friend WithEvents TabPageProbe17to32 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEncoders As System.Windows.Forms.TabPage
    Friend WithEvents ChartCh17to24 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartCh25to32 As System.Windows.Forms.DataVisualization.Charting.Chart
    ''' <summary>
    ''' The 48 LblProbeReading labels run from 01 to 48 but are declared out of numeric order: 01,
    ''' then 09 down to 02, 16 down to 10, 17, then 24 down to 18. Code that gathers them into an
    ''' array must pick each field by the number in its name, not by declaration order or by
    ''' position in a Controls collection.
    ''' </summary>
    Friend WithEvents LblProbeReading01 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading09 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading08 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading07 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading06 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading05 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading04 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading03 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading02 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading16 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading15 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading14 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading13 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading12 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading11 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading10 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading17 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading24 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading23 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading22 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading21 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading20 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading19 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading18 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, and only while the message loop runs. A
    ''' long Tick handler delays painting and input for the whole form.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Power Packs shapes such as LineShape4 are drawn only when hosted by a ShapeContainer.
    ''' Removing this container stops the line from showing.
    ''' </summary>
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    ''' <summary>
    ''' LineShape4 is drawn by ShapeContainer2, so its end-point coordinates are placed within that
    ''' container's drawing area, not the form's.
    ''' </summary>
    Friend WithEvents LineShape4 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtDeviceInfo As System.Windows.Forms.TextBox
    Friend WithEvents LblScaleFactor As System.Windows.Forms.Label
    ''' <summary>
    ''' Labels 25 to 32 follow the same mixed ordering: 25 and 26 come first, then 31 down to 27,
    ''' then 32 last.
    ''' </summary>
    Friend WithEvents LblProbeReading25 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading26 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading31 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading30 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading29 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading28 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading27 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading32 As System.Windows.Forms.Label
    ''' <summary>
    ''' This page pairs the sixteen labels for readings 33 to 48 with two charts. ChartCh41to48 is
    ''' declared before ChartCh33to40, so declaration order again does not follow the channel order.
    ''' </summary>
    Friend WithEvents TabPageProbe33to48 As System.Windows.Forms.TabPage
    Friend WithEvents LblProbeReading48 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading47 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading46 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading45 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading44 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading43 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading42 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading41 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading40 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading39 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading38 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading37 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading36 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading35 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading34 As System.Windows.Forms.Label
    Friend WithEvents LblProbeReading33 As System.Windows.Forms.Label
    Friend WithEvents ChartCh41to48 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ChartCh33to40 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each of eight encoders has a Value box, a Factor box and a Reset button numbered 1 to 8,
    ''' declared in mixed order. Code that loops over encoders has to pair them by the digit in each
    ''' name.
    ''' </summary>
    Friend WithEvents TxtEncoder4Value As System.Windows.Forms.TextBox
    Friend WithEvents TxtEncoder3Value As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtEncoder2Value As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtEncoder1Value As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' A factor typed here arrives as a string. Double.Parse and Double.TryParse use the current
    ''' culture by default, so "0,5" and "0.5" read differently depending on regional settings. An
    ''' empty or non-numeric entry makes Parse throw, while TryParse returns False.
    ''' </summary>
    Friend WithEvents TxtEncoder1Factor As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Button.Click fires for a mouse click and for the Space key when the button has focus. Any
    ''' reset handler therefore runs for both kinds of input.
    ''' </summary>
    Friend WithEvents BtnResetEncoder8 As System.Windows.Forms.Button
    Friend WithEvents TxtEncoder8Factor As System.Windows.Forms.TextBox
    Friend WithEvents BtnResetEncoder7 As System.Windows.Forms.Button
    Friend WithEvents TxtEncoder7Factor As System.Windows.Forms.TextBox
    Friend WithEvents BtnResetEncoder6 As System.Windows.Forms.Button
    Friend WithEvents TxtEncoder6Factor As System.Windows.Forms.TextBox
    Friend WithEvents BtnResetEncoder5 As System.Windows.Forms.Button
    Friend WithEvents TxtEncoder5Factor As System.Windows.Forms.TextBox
    Friend WithEvents TxtEncoder8Value As System.Windows.Forms.TextBox
    Friend WithEvents TxtEncoder7Value As System.Windows.Forms.TextBox
    Friend WithEvents TxtEncoder6Value As System.Windows.Forms.TextBox
    Friend WithEvents TxtEncoder5Value As System.Windows.Forms.TextBox
    Friend WithEvents BtnResetEncoder4 As System.Windows.Forms.Button
    Friend WithEvents TxtEncoder4Factor As System.Windows.Forms.TextBox
    Friend WithEvents BtnResetEncoder3 As System.Windows.Forms.Button
    Friend WithEvents TxtEncoder3Factor As System.Windows.Forms.TextBox
    Friend WithEvents BtnResetEncoder2 As System.Windows.Forms.Button
    Friend WithEvents TxtEncoder2Factor As System.Windows.Forms.TextBox
    Friend WithEvents BtnResetEncoder1 As System.Windows.Forms.Button
    ''' <summary>
    ''' There are 32 digital input status boxes, TxtDin1Status to TxtDin32Status, declared out of
    ''' order. Labels 48 to 56 are interleaved among boxes 17 to 26. If _digitalInputCount is above
    ''' 32, there is no box to show the extra inputs.
    ''' </summary>
    Friend WithEvents TxtDin1Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin16Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin15Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin14Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin13Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin12Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin11Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin10Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin9Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin8Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin7Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin6Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin5Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin4Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin3Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin2Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin32Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin31Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin30Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin29Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin28Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin27Status As System.Windows.Forms.TextBox
    Friend WithEvents TxtDin26Status As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents TxtDin25Status As System.Windows.Forms.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents TxtDin24Status As System.Windows.Forms.TextBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TxtDin23Status As System.Windows.Forms.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents TxtDin22Status As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TxtDin21Status As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TxtDin20Status As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents TxtDin19Status As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TxtDin18Status As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents TxtDin17Status As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Setting Checked from code raises CheckedChanged exactly as a user click does. A handler that
    ''' sends an output state to the device also runs when code only mirrors a state read back,
    ''' unless that handler tells the two apart.
    ''' </summary>
    Friend WithEvents ChkDout16State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout15State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout14State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout13State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout12State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout11State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout10State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout9State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout8State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout7State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout6State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout5State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout4State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout3State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDout2State As System.Windows.Forms.CheckBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so this box is the first digital output despite the
    ''' different casing from ChkDout2State. Adding a ChkDout1State field would clash with it.
    ''' </summary>
    Friend WithEvents ChkDOUT1State As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Outputs 1 and 17 to 32 use the DOUT casing, while 2 to 16 use Dout. Because the language
    ''' ignores case, a reference or Handles clause written in either casing binds to the same
    ''' field.
    ''' </summary>
    Friend WithEvents ChkDOUT32State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT31State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT30State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT29State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT28State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT27State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT26State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT25State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT24State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT23State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT22State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT21State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT20State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT19State As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDOUT18State As System.Windows.Forms.CheckBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label88 As System.Windows.Forms.Label
    ''' <summary>
    ''' Output 17 is declared apart from outputs 18 to 32, after the label block, so the 32 output
    ''' check boxes are not contiguous. Any array of them must be filled by name.
    ''' </summary>
    Friend WithEvents ChkDOUT17State As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Until assigned, this holds the DisplayMode value zero. That may not be any named member if
    ''' the enumeration has none equal to zero.
    ''' </summary>
    Dim _currentState As Global.App.[Shared].DatabaseSettings.DisplayMode

    'Declare instances for reading and writing commands to interface box
    ''' <summary>
    ''' Code on this thread must not touch the form's controls directly. Windows Forms controls may
    ''' only be used from the thread that created them, so any update from here has to go through
    ''' Invoke or BeginInvoke on the form.
    ''' </summary>
    Dim _readerThread As System.Threading.Thread
    ''' <summary>
    ''' As a Short this count cannot pass 32767. An increment beyond that overflows.
    ''' </summary>
    Dim _encoderCount As Short
    ''' <summary>
    ''' A class-level Dim is Private, so unlike the Friend controls, these counts can be reached
    ''' only from code inside FrmMain. Like _encoderCount they are Short and start at zero, so each
    ''' reads as zero until assigned. The form declares status boxes for 32 inputs.
    ''' </summary>
    Dim _digitalInputCount As Short
    ''' <summary>
    ''' The form has 32 output check boxes, ChkDOUT1State to ChkDOUT32State, so an output count
    ''' above 32 has no box to show the extra outputs.
    ''' </summary>
    Dim _digitalOutputCount As Short
    ''' <summary>
    ''' Unlike the inputs, outputs, encoders and probes, temperature channels have no per-channel
    ''' display fields here. Only LblTemperatureChannels relates to them.
    ''' </summary>
    Dim _temperatureChannelCount As Short

    'Declare control arrays for storing controls of probes, encoder readings, etc.
End Class
