' Shows probe readings per channel in labels, text boxes and six charts, scales two encoder values
' by factors the user types in, and saves a comma-joined row of readings to an OLE DB table. The
' form methods read the shared `_probeValues`, `_encoderValues` and `_probeReadingLabels` and
' write through the shared `Connection`. Failures go to `WriteEntry` in the log module.
' `ErrorLog.Initialize` has to run before `Close`, and `WriteEntry` writes nothing until
' `Initialize` has turned output on. `LoadArlKeys` fills the setting-name table before it is read.
Imports InterfaceBox
Imports System.Data.OleDb
Imports System.IO
Imports System.Threading
Imports App.Shared

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Used both as the loop step in `UpdateCharts` and as the fewest text boxes a block must have
    ''' to be shown, so every block index is visited.
    ''' </summary>
    Private Const CorrectedSpectrumSize As Integer = 1
    Private Const SpectrumCountLoopIndex As Integer = 0
    ''' <summary>
    ''' Each offset marks where a group of eight channels begins and is also added to the block
    ''' index to get the chart X value; block 3 goes on the first chart at X 4.
    ''' </summary>
    Private Const ChanOfs0 As Integer = 1
    Private Const ChanOfs1 As Integer = 8
    Private Const ChanOfs2 As Integer = 16
    Private Const ChanOfs3 As Integer = 24
    Private Const ChanOfs4 As Integer = 32
    Private Const ChanOfs5 As Integer = 40
    ''' <summary>
    ''' Indexes into `_encoderValues`: encoders 1, 3 and 5 read index 0, and encoders 2, 4 and 6
    ''' read index 1.
    ''' </summary>
    Private Const ChanNumIndARL1 As Integer = 0
    Private Const ChanNumIndARL2 As Integer = 1

    ' The series every chart draws into.
    Private ReadOnly Property SeriesName As String
        Get
            Return StringConstants.GetString(2278)
        End Get
    End Property

    ' The name prefix of the final-reading text boxes built per channel on Load.
    Private ReadOnly Property TextBoxPrefix As String
        Get
            Return StringConstants.GetString(10536)
        End Get
    End Property


    ''' <summary>
    ''' `LastDataBlockIndex` is exclusive here, so blocks 0 to `LastDataBlockIndex - 1` are shown,
    ''' while `SaveReadings` also includes the block at `LastDataBlockIndex` itself.
    ''' </summary>
    Private Sub UpdateCharts(ByVal LastDataBlockIndex As Integer)

        ' All six series are cleared first so each call plots only the current values; without
        ' this, points from earlier calls would pile up.
        Me.ChartCh1to8.Series(SeriesName).Points.Clear()
        Me.ChartCh9to16.Series(SeriesName).Points.Clear()
        Me.ChartCh17to24.Series(SeriesName).Points.Clear()
        Me.ChartCh25to32.Series(SeriesName).Points.Clear()
        Me.ChartCh33to40.Series(SeriesName).Points.Clear()
        Me.ChartCh41to48.Series(SeriesName).Points.Clear()

        For startblockindex As Integer = 0 To LastDataBlockIndex - 1 Step CorrectedSpectrumSize
            ' Uses the block index as a position in `_probeReadingLabels`; the cast throws if that
            ' element is not a `Label`.
            Dim LowerRightCorner As Label = CType(Me._probeReadingLabels(startblockindex), Label)

            ' Get array of controls with a specific name. 
            Dim cSpecValueBox() As Control = Me.Panel1.Controls.Find(TextBoxPrefix + startblockindex.ToString("0"), True)

            ' Skip this block if its value textboxes weren't created.
            If cSpecValueBox.Count < CorrectedSpectrumSize Then

                ' Logged only when the error log has output turned on; the chart point for this
                ' block is skipped.
                WriteEntry("Some of the filtered data value textboxes have not been created.  " + startblockindex.ToString("0"))
            Else

                ' If several controls share the name, only the first match is used.
                Dim SpectrumValueBox As TextBox = CType(cSpecValueBox(SpectrumCountLoopIndex), TextBox)

                Dim y As Single = _probeValues(startblockindex)

                ' The micron option shows the bare number, and the two other options add " dB". If
                ' no option is checked, `RadSubMicron` gets selected and the label keeps its old
                ' text for this pass.
                If RadMicron.Checked = True Then
                    LowerRightCorner.Text = y.ToString("0.0000")
                ElseIf RadSubMicron.Checked = True Then
                    LowerRightCorner.Text = y.ToString("0.0000 dB")
                ElseIf RadSubSubMicron.Checked = True Then
                    LowerRightCorner.Text = y.ToString("0.0000 dB")
                Else
                    RadSubMicron.Checked = True
                End If

                ' The text box always uses the dB format, whatever unit option is selected.
                SpectrumValueBox.Text = y.ToString("0.0000 dB")

                ' Blocks are put in groups of eight by the first bound they fall below: block 10
                ' goes to the second chart at X 18.
                If startblockindex < ChanOfs1 Then
                    Me.ChartCh1to8.Series(SeriesName).Points.AddXY(startblockindex + ChanOfs0, y)
                ElseIf startblockindex < ChanOfs2 Then
                    Me.ChartCh9to16.Series(SeriesName).Points.AddXY(startblockindex + ChanOfs1, y)
                ElseIf startblockindex < ChanOfs3 Then
                    Me.ChartCh17to24.Series(SeriesName).Points.AddXY(startblockindex + ChanOfs2, y)
                ElseIf startblockindex < ChanOfs4 Then
                    Me.ChartCh25to32.Series(SeriesName).Points.AddXY(startblockindex + ChanOfs3, y)
                ElseIf startblockindex < ChanOfs5 Then
                    Me.ChartCh33to40.Series(SeriesName).Points.AddXY(startblockindex + ChanOfs4, y)
                Else
                    ' Every index from 40 up lands on the last chart, including any past 47.
                    Me.ChartCh41to48.Series(SeriesName).Points.AddXY(startblockindex + ChanOfs5, y)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' The `LastDataBlockIndex` parameter is not used. Each encoder's text box gets its value times
    ''' its factor, for example 0.4 times "2.5" shows "1.0000 dB".
    ''' </summary>
    Private Sub ScaleValues(ByVal LastDataBlockIndex As Integer)

        Dim SclFactor As Single
        ' Text that `IsNumeric` rejects, including an empty box, falls back to a factor of 1.0,
        ' which shows the raw value.
        If IsNumeric(TxtEncoder1Factor.Text) = True Then
            SclFactor = CSng(TxtEncoder1Factor.Text)
        Else
            SclFactor = 1.0
        End If
        Me.TxtEncoder1Value.Text = (_encoderValues(ChanNumIndARL1) * SclFactor).ToString("0.0000 dB")

        If IsNumeric(TxtEncoder2Factor.Text) = True Then
            SclFactor = CSng(TxtEncoder2Factor.Text)
        Else
            SclFactor = 1.0
        End If
        Me.TxtEncoder2Value.Text = (_encoderValues(ChanNumIndARL2) * SclFactor).ToString("0.0000 dB")

        If IsNumeric(TxtEncoder3Factor.Text) = True Then
            SclFactor = CSng(TxtEncoder3Factor.Text)
        Else
            SclFactor = 1.0
        End If
        Me.TxtEncoder3Value.Text = (_encoderValues(ChanNumIndARL1) * SclFactor).ToString("0.0000 dB")

        If IsNumeric(TxtEncoder4Factor.Text) = True Then
            SclFactor = CSng(TxtEncoder4Factor.Text)
        Else
            SclFactor = 1.0
        End If
        Me.TxtEncoder4Value.Text = (_encoderValues(ChanNumIndARL2) * SclFactor).ToString("0.0000 dB")

        If IsNumeric(TxtEncoder5Factor.Text) = True Then
            SclFactor = CSng(TxtEncoder5Factor.Text)
        Else
            SclFactor = 1.0
        End If
        Me.TxtEncoder5Value.Text = (_encoderValues(ChanNumIndARL1) * SclFactor).ToString("0.0000 dB")

        If IsNumeric(TxtEncoder6Factor.Text) = True Then
            SclFactor = CSng(TxtEncoder6Factor.Text)
        Else
            SclFactor = 1.0
        End If
        Me.TxtEncoder6Value.Text = (_encoderValues(ChanNumIndARL2) * SclFactor).ToString("0.0000 dB")

    End Sub
    Private Sub SaveReadings(ByVal LastDataBlockIndex As Integer)
        ' Record most recent data to database.
        Dim PRLDataStr As String = ""
        For blockindex As Integer = 0 To _probeValueCount - 1
            ' A row is written only when the loop reaches LastDataBlockIndex, so if
            ' _probeValueCount is not above it nothing is saved; blocks after it are ignored.
            ' With LastDataBlockIndex = 2 the string is "v0 dB,v1 dB,v2 dB".
            If blockindex < LastDataBlockIndex Then
                PRLDataStr = PRLDataStr + _probeValues(blockindex).ToString("0.0000 dB") + ","
            ElseIf blockindex = LastDataBlockIndex Then
                PRLDataStr = PRLDataStr + _probeValues(blockindex).ToString("0.0000 dB")
                ' OLE DB binds `?` placeholders by position, so the order the parameters are added
                ' in must match the column list; the names themselves are ignored.
                Dim SQLCmd As New OleDbCommand("INSERT INTO ARFARLDATA ([TDateAndTime], [FFTDataStr]) VALUES (?, ?)", Connection)
                ' The timestamp is stored as formatted text with milliseconds, not as a date
                ' value.
                SQLCmd.Parameters.AddWithValue("@TDateAndTime", Now.ToString("yyyy MM/dd HH:mm:ss.fff"))
                SQLCmd.Parameters.AddWithValue("@FFTDataStr", PRLDataStr)
                Try
                    ' Needs `Connection` to be open. Any failure, including a closed connection,
                    ' is caught, and the message and SQL text are logged without rethrowing.
                    SQLCmd.ExecuteNonQuery()
                Catch ex As Exception
                    WriteEntry(ex.Message)
                    WriteEntry(SQLCmd.CommandText)
                End Try
                SQLCmd.Dispose()

                ' Sets the builder to `TextHolder.SharedText`. No later index can equal
                ' `LastDataBlockIndex`, so at most one row is inserted per call.
                PRLDataStr = TextHolder.SharedText
            End If
        Next

    End Sub

End Class

Namespace Global.App.Shared
    ''' <summary>
    ''' Shared state and constants used across the program: the database connection, flags,
    ''' protocol-style code numbers and the names of the setting keys.
    ''' </summary>
    Module DatabaseSettings
        ''' <summary>
        ''' Created without a connection string or opening here; `SaveReadings` expects it to be set
        ''' up and opened elsewhere.
        ''' </summary>
        Public Connection As New OleDbConnection
        Public IsArlEnabled As Boolean = False
        Public LastMessage As String = ""
        Public SingleInstanceMutex As Mutex
        Public Const ReadBufferLength As Integer = 48
        Public Const HeaderLength As Integer = 8
        Public Const ChannelCount As Integer = 32
        Public Const SampleCount As Integer = 32
        Public Const CommandCode0 As Short = 0
        Public Const CommandCode1 As Short = 1
        Public Const CommandCode2 As Short = 2
        Public Const CommandCode3 As Short = 3
        Public Const CommandCode4 As Short = 4
        Public Const CommandCode5 As Short = 5
        Public Const CommandCode6 As Short = 6
        Public Const CommandCode7 As Short = 7
        Public Const CommandCode8 As Short = 8
        Public Const CommandCode9 As Short = 9
        Public Const CommandCode10 As Short = 10
        Public Const CommandCode11 As Short = 11
        Public Const CommandCode12 As Short = 12
        Public Const CommandCode13 As Short = 13
        Public Const CommandCode76 As Short = 76
        Public Const StatusCode101 As Integer = 101
        Public Const StatusCode102 As Integer = 102
        Public Const StatusCode103 As Integer = 103
        Public Const StatusCode104 As Integer = 104
        Public Const StatusCode105 As Integer = 105
        Public Const StatusCode106 As Integer = 106
        Public Const StatusCode107 As Integer = 107
        Public Const StatusCode108 As Integer = 108
        ''' <summary>
        ''' Declared with upper bound 13, so it holds 14 slots; `LoadArlKeys` fills slots 0 to 7 and
        ''' the rest stay `Nothing`.
        ''' </summary>
        Public ArlSettingNames(13) As String
        Public Const ArlSerialKey As String = "ARLSERL"
        Public Const ArlOfrdKey As String = "ARLOFRD"
        Public Const ArlOfstKey As String = "ARLOFST"
        Public Const ArlAdcRdDelayKey As String = "ARLADCRDDELAY"
        Public Const ArlBaudKey As String = "ARLBAUD"
        Public Const ArlBrdCountKey As String = "ARLBRDCNT"
        Public Const ArlLastBrdChCountKey As String = "ARLLASTBRDCHCNT"
        Public Const ArlFilterDepthKey As String = "ARLFILTERDEPTH"

        ''' <summary>
        ''' Has to run before `ArlSettingNames` is read, because until then every slot is `Nothing`.
        ''' </summary>
        Public Sub LoadArlKeys()
            ArlSettingNames(0) = ArlSerialKey
            ArlSettingNames(1) = ArlOfrdKey
            ArlSettingNames(2) = ArlOfstKey
            ArlSettingNames(3) = ArlAdcRdDelayKey
            ArlSettingNames(4) = ArlBaudKey
            ArlSettingNames(5) = ArlBrdCountKey
            ArlSettingNames(6) = ArlLastBrdChCountKey
            ArlSettingNames(7) = ArlFilterDepthKey
        End Sub

        ''' <summary>
        ''' Values 0 to 31 line up with `ChannelCount` of 32, and the two named entries after them
        ''' take 32 and 33.
        ''' </summary>
        Public Enum ChannelIndex As Integer
            Channel0 = 0
            Channel1 = 1
            Channel2 = 2
            Channel3 = 3
            Channel4 = 4
            Channel5 = 5
            Channel6 = 6
            Channel7 = 7
            Channel8 = 8
            Channel9 = 9
            Channel10 = 10
            Channel11 = 11
            Channel12 = 12
            Channel13 = 13
            Channel14 = 14
            Channel15 = 15
            Channel16 = 16
            Channel17 = 17
            Channel18 = 18
            Channel19 = 19
            Channel20 = 20
            Channel21 = 21
            Channel22 = 22
            Channel23 = 23
            Channel24 = 24
            Channel25 = 25
            Channel26 = 26
            Channel27 = 27
            Channel28 = 28
            Channel29 = 29
            Channel30 = 30
            Channel31 = 31
            GATEWAY = 32
            FROMCBUS = 33
        End Enum

        Public Enum DisplayMode As Integer
            Option0 = 0
            Option1 = 1
            Option2 = 2
            Option3 = 3
            Option4 = 4
        End Enum

    End Module

    Module ErrorLog
        ''' <summary>
        ''' The relative path resolves against the process's current working directory, not the
        ''' program's folder.
        ''' </summary>
        Private Const LogFileName As String = ".\ErrLog.txt"
        Private LogStream As FileStream
        Private wrtext As StreamWriter
        Private EmitLog As Boolean
        Private NewLogCreated As Boolean

        ''' <summary>
        ''' `CreateLog` chooses between truncating the file and appending to it; Append mode also
        ''' creates the file if it does not exist. `PrintParmsOnOpen` sets whether `WriteEntry`
        ''' writes anything at all.
        ''' </summary>
        Sub Initialize(ByVal CreateLog As Boolean, ByVal PrintParmsOnOpen As Boolean)
            NewLogCreated = CreateLog
            EmitLog = PrintParmsOnOpen
            If NewLogCreated Then
                LogStream = New FileStream(LogFileName, FileMode.Create, FileAccess.Write)
                NewLogCreated = True
            Else
                LogStream = New FileStream(LogFileName, FileMode.Append, FileAccess.Write)
            End If
            ' The writer buffers its output, so entries may reach the file only on `Flush` or
            ' `Close`.
            wrtext = New StreamWriter(LogStream)
        End Sub
        ''' <summary>
        ''' Expects `Initialize` to have run, otherwise the stream field is `Nothing`. Errors while
        ''' flushing or closing the writer are swallowed so that the stream close is still
        ''' attempted.
        ''' </summary>
        Sub Close()
            Try
                wrtext.Flush()
                wrtext.Close()
            Catch ex As Exception
            End Try
            LogStream.Close()
        End Sub
        ''' <summary>
        ''' `LogString` is never changed despite being passed `ByRef`. Each line is a millisecond
        ''' timestamp, then " -- ", then the message.
        ''' </summary>
        Sub WriteEntry(ByRef LogString As String)

            If EmitLog = True Then
                wrtext.WriteLine(Now.ToString("yyyy MM/dd HH:mm:ss.fff") + " -- " + LogString)
            End If
        End Sub

    End Module

End Namespace
