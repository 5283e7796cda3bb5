Option Strict Off
Option Explicit On
Imports System.IO
Imports WhaleTrack.Whale

''' <summary>
''' The main window (jobs.md §0, J2 to J4) driven through the real form: its start on fresh settings,
''' New Data File, Open Data File and exit. The form keeps its settings file SYSDB.mdb beside
''' WhaleTrack.exe (the test output folder), so each test removes it before and after; data files go
''' to a temp folder.
''' </summary>
Public Class MainWindowTests

    Friend Shared ReadOnly SysFile As String = Path.Combine(Path.GetDirectoryName(GetType(WhaleTrack.Whale.WhaleTrack).Assembly.Location), "SYSDB.mdb")
    Private Const Prompt As String = "Data file does not exist!" & vbCrLf & "Would you like to create one?"
    Private Const UseDefault As String = "Do you want to use this database as your default database?"

    ''' <summary>The data file the settings name as default.</summary>
    Private Shared Function DefaultDataFile() As String
        Return SYSMOD.SysDB.Get_PREFS_STRING(SysDBB.PREFS_TYPE_STRING.DATAFILE)
    End Function

    ''' <summary>
    ''' Opens the window on fresh settings, answering the first-start prompt with a new data file
    ''' dir/first.mdb, runs body on the UI thread and closes the window.
    ''' </summary>
    Friend Shared Sub WithWindow(ByVal body As Action(Of WhaleTrack.Whale.WhaleTrack, String))
        Dim dir As String = Path.Combine(Path.GetTempPath(), "wt-main-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        File.Delete(SysFile)
        UiHelper.Reset()
        Dim f As WhaleTrack.Whale.WhaleTrack = Nothing
        Try
            UiHelper.Answer(MsgBoxResult.Yes, Path.Combine(dir, "first.mdb"))
            UiHelper.Run(Sub()
                             f = New WhaleTrack.Whale.WhaleTrack
                             f.Show()
                             body(f, dir)
                         End Sub)
        Finally
            UiHelper.Run(Sub() If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Close())
            File.Delete(SysFile)
            Directory.Delete(dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub FirstStartCreatesSettingsAndDataFileAndNextStartOpensIt()
        WithWindow(Sub(f, dir)
                       Assert.Equal(Prompt, UiHelper.Messages(0))
                       Assert.True(File.Exists(SysFile))
                       Assert.True(File.Exists(Path.Combine(dir, "first.mdb")))
                       Assert.Equal(Path.Combine(dir, "first.mdb"), DefaultDataFile())
                       f.Close()
                       UiHelper.Reset()
                       f = New WhaleTrack.Whale.WhaleTrack
                       f.Show()
                       Assert.DoesNotContain(Prompt, UiHelper.Messages)
                       f.Close()
                   End Sub)
    End Sub

    <Fact>
    Public Sub NewDataFileCreatesItAndMakesItTheDefault()
        WithWindow(Sub(f, dir)
                       Dim second As String = Path.Combine(dir, "second.mdb")
                       UiHelper.Answer(second, MsgBoxResult.Yes)
                       f.MenuItem14.PerformClick()
                       Assert.True(File.Exists(second))
                       Assert.Contains(UseDefault, UiHelper.Messages)
                       Assert.Equal(second, DefaultDataFile())
                   End Sub)
    End Sub

    <Fact>
    Public Sub NewDataFileRefusesAnExistingFile()
        WithWindow(Sub(f, dir)
                       Dim first As String = Path.Combine(dir, "first.mdb")
                       Dim size As Long = New FileInfo(first).Length
                       UiHelper.Answer(first)
                       f.MenuItem14.PerformClick()
                       Assert.Equal("File Already Exists!", UiHelper.Messages.Last())
                       Assert.Equal(size, New FileInfo(first).Length)
                   End Sub)
    End Sub

    <Fact>
    Public Sub OpenDataFileMakesItTheDefault()
        WithWindow(Sub(f, dir)
                       Dim other As String = Path.Combine(dir, "other.mdb")
                       UiHelper.Answer(other, MsgBoxResult.No)
                       f.MenuItem14.PerformClick()
                       Assert.Equal(Path.Combine(dir, "first.mdb"), DefaultDataFile())
                       UiHelper.Answer(other, MsgBoxResult.Yes)
                       f.MenuItem107.PerformClick()
                       Assert.Equal(other, DefaultDataFile())
                       ' Cancelled (no answer queued), New and Open ask nothing and leave the default as it is.
                       Dim asked As Integer = UiHelper.Messages.Count
                       f.MenuItem14.PerformClick()
                       f.MenuItem107.PerformClick()
                       Assert.Equal(asked, UiHelper.Messages.Count)
                       Assert.Equal(other, DefaultDataFile())
                   End Sub)
    End Sub

    ''' <summary>Import WhaleTrack Database twice, the second time cancelled: the rows come in once.</summary>
    <Fact>
    Public Sub ImportDatabaseCancelledImportsNothing()
        WithWindow(Sub(f, dir)
                       Dim other As String = Path.Combine(dir, "other.mdb"), db As New DataDBB
                       db.CreateDataDB(other)
                       db.OpenDataDB(other)
                       db.ADD_COMMENT(Today, #8:00:00 AM#, Today, #10:00:00 AM#, "there")
                       db.CloseDataDB()
                       For Each answer As String In {other, Nothing}
                           UiHelper.Answer(answer)
                           f.MenuItem76.PerformClick()
                       Next
                       Assert.Equal(1, SYSMOD.DataDB.Comment_Table().Rows.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AnErrorLeftUncaughtOnTheWindowsThreadIsShown()
        WithWindow(Sub(f, dir)
                       Application.OnThreadException(New IOException("Disk full"))
                       Assert.Contains("Disk full", UiHelper.Messages)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowShutsDownItsPartsAndItsClientServerWindow()
        WithWindow(Sub(f, dir)
                       Dim client As ServClient = f.SClient
                       Assert.True(client.Visible)
                       f.Close()
                       Assert.True(f.IsDisposed)
                       Assert.True(client.IsDisposed)
                   End Sub)
    End Sub
End Class
