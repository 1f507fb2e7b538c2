' Sets up the main form's state and teardown. Most fields take their value from an IntConstants
' lookup as the form is constructed, before InitializeComponent builds the designer controls.
' Dispose releases the component container and then runs the base form's cleanup.
Imports App.Shared

Partial Public Class FrmMain
    Inherits Form

    'Wird vom Windows Form-Designer benötigt.

    Private _configFlagOne As Boolean = IntConstants.GetValue(10668) <> 0
    Private _configFlagTwo As Boolean = IntConstants.GetValue(10672) <> 0
    Private _serialPort As New IO.Ports.SerialPort
    Private _probeValueCount As Short = CShort(IntConstants.GetValue(10676))
    Private _handleMessages As Boolean = IntConstants.GetValue(10680) <> 0
    ''' <summary>
    ''' VB array bounds are upper indices, so subtracting one gives a length equal to the looked-up
    ''' value; a value of 8 yields indices 0 to 7.
    ''' </summary>
    Private _probeValues() As Single = New Single(IntConstants.GetValue(10684) - 1) {}
    Private _redrawCharts As Boolean = IntConstants.GetValue(10688) <> 0
    Private _probeReadingLabels() As Control = New Control(IntConstants.GetValue(10692) - 1) {}
    Private _analogInTextBoxes() As Control = New Control(IntConstants.GetValue(10696) - 1) {}
    Private _encoderValues() As Integer = New Integer(IntConstants.GetValue(10700) - 1) {}
    Private _rescaleEncoders As Boolean = IntConstants.GetValue(10704) <> 0
    Private _digitalInputBoxes() As Control = New Control(IntConstants.GetValue(10708) - 1) {}
    Private _digitalInputStates() As Integer = New Integer(IntConstants.GetValue(10712) - 1) {}
    Private _digitalOutputCheckBoxes() As Control = New Control(IntConstants.GetValue(10716) - 1) {}
    Private _configFlagSix As Boolean = IntConstants.GetValue(10720) <> 0
    Private _typedKeys As String = ""

    Public Sub New()

        ' Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose even if releasing the components throws.
        Try
            If disposing Then
                ' Components are only released on explicit disposal, and only when the container
                ' exists.
                If Not (_components Is Nothing) Then
                    _components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
