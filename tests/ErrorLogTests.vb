' ErrorLog writes to a path relative to the current directory, so each test runs in a folder of
' its own; the tests of this class share one collection and so never run at the same time.
Public Class ErrorLogTests
    Implements IDisposable

    Private ReadOnly _startFolder As String = Directory.GetCurrentDirectory()
    Private ReadOnly _folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName

    Public Sub New()
        Directory.SetCurrentDirectory(_folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(_startFolder)
        Directory.Delete(_folder, True)
    End Sub

    ' One log session as the form runs it: Initialize, an entry, Close. Returns the log's lines.
    Private Function LogOnce(ByVal createLog As Boolean, ByVal printParmsOnOpen As Boolean, ByVal entry As String) As String()
        ErrorLog.Initialize(createLog, printParmsOnOpen)
        ErrorLog.WriteEntry(entry)
        ErrorLog.Close()
        Return File.ReadAllLines(Directory.GetFiles(_folder).Single())
    End Function

    <Theory>
    <InlineData(True, 1)>
    <InlineData(False, 2)>
    Public Sub NewLogReplacesEarlierEntriesAndAppendedLogKeepsThem(ByVal createLog As Boolean, ByVal expectedLines As Integer)
        LogOnce(True, True, "first")
        Dim lines As String() = LogOnce(createLog, True, "second")
        Assert.Equal(expectedLines, lines.Length)
        Assert.EndsWith(" -- second", lines.Last())
    End Sub

    <Theory>
    <InlineData(True, 1)>
    <InlineData(False, 0)>
    Public Sub WriteEntryIsWrittenOnlyWithPrintParmsOnOpen(ByVal printParmsOnOpen As Boolean, ByVal expectedLines As Integer)
        Assert.Equal(expectedLines, LogOnce(True, printParmsOnOpen, "entry").Length)
    End Sub

End Class
