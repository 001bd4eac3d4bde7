Imports System.Reflection

''' <summary>
''' One test a job of the launcher, started as the program starts it, against the stub update server.
''' </summary>
<Collection("Launcher")>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Loopback port 1, used where the tests expect no update server to answer.
    ''' </summary>
    Private Const NoServer As String = "127.0.0.1:1"
    Private ReadOnly server As StubServer
    ''' <summary>
    ''' NewProgramFolder also points cobraMainFolder at this folder; xUnit makes a new instance for
    ''' each test, so every test starts in an empty program folder of its own.
    ''' </summary>
    Private ReadOnly folder As String = NewProgramFolder()

    ''' <summary>
    ''' xUnit passes the one StubServer of the Launcher collection, so all tests share one running
    ''' server.
    ''' </summary>
    Public Sub New(ByVal server As StubServer)
        Me.server = server
    End Sub

    ''' <summary>
    ''' Clears the Flash keys so a registration made in one test does not reach the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveFlash()
    End Sub

    <Fact>
    Public Sub Start_WithFlashRegistered_TakesFoundPathAndRunsUpdate()
        RegisterFlash()
        RunSplash(server.Address, Finished("LAUNCHING...."),
            Sub(splash)
                ' With the keys that RegisterFlash wrote, flashFlag is expected to stay 0 and the
                ' download button hidden.
                Assert.Equal(0, splash.flashFlag)
                Assert.False(splash.btnDownloadFlash.Visible)
                Assert.Equal(4, splash.pgbOverAllDownload.Maximum)
            End Sub)
    End Sub

    <Fact>
    Public Sub Update_DownloadsFilesBesideProgramWithServerDatesAndLogs()
        RegisterFlash()
        ' log.txt sits in the launcher's own folder and outlives each test, so the length read
        ' first lets the last check search only what this run appended.
        Dim log As String = Path.Combine(Global.CSCUpdater.My.MyProject.Application.Info.DirectoryPath, "log.txt")
        Dim logged As Integer = If(File.Exists(log), File.ReadAllText(log).Length, 0)
        RunSplash(server.Address, Finished("LAUNCHING...."),
            Sub(splash)
                Assert.Equal(4, splash.pgbOverAllDownload.Value)
                Assert.Equal(100, splash.pgbDownloads.Value)
            End Sub)
        ' Each served file must arrive byte for byte and carry the server's date cut to whole
        ' seconds, as ServedDate gives it.
        For Each name As String In {"Cobra Show Creator.exe", "data/show.txt", "options.conf"}
            Assert.Equal(File.ReadAllBytes(Path.Combine(StubServer.Served, name)), File.ReadAllBytes(Path.Combine(folder, name)))
            Assert.Equal(ServedDate(name), File.GetLastWriteTime(Path.Combine(folder, name)))
        Next
        Assert.Contains("Checking file: datashow.txt", File.ReadAllText(log).Substring(logged))
    End Sub

    <Fact>
    Public Sub Update_KeepsUnchangedFileAndOptionsAndSkipsPathLeavingFolder()
        RegisterFlash()
        Dim show As String = Path.Combine(folder, "data", "show.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(show))
        File.WriteAllText(show, "same date as the server's")
        ' Same date as the server's copy but different text, so the file survives only if the
        ' launcher judges by date and skips it.
        File.SetLastWriteTime(show, ServedDate("data/show.txt"))
        Dim options As String = Path.Combine(folder, "options.conf")
        File.WriteAllText(options, "the user's own options")
        RunSplash(server.Address, Finished("LAUNCHING...."))
        Assert.Equal("same date as the server's", File.ReadAllText(show))
        Assert.Equal("the user's own options", File.ReadAllText(options))
        ' folder is the program subfolder of a random temp folder, so its parent belongs to this
        ' test alone.
        Assert.False(File.Exists(Path.Combine(folder, "..", "outside.txt")))
    End Sub

    <Fact>
    Public Sub Update_OverSlowConnection_FetchesListAndLaunches()
        RegisterFlash()
        ' SlowRelay holds back each body by 200 ms; the run also ends once a dialog opened, so a
        ' failure shows at once instead of at the 30 s deadline, and Assert.Empty then rejects it.
        RunSplash(New SlowRelay(server.Address).Address, Function(splash) Finished("LAUNCHING....")(splash) OrElse Opened.Count > 0)
        Assert.Empty(Opened)
        Assert.True(Ran(folder, "Cobra Show Creator.exe"))
    End Sub

    <Fact>
    Public Sub Launch_StartsMainProgramWhenWorkerCompletes()
        RegisterFlash()
        RunSplash(server.Address, Finished("LAUNCHING...."))
        Assert.True(Ran(folder, "Cobra Show Creator.exe"))
    End Sub

    <Fact>
    Public Sub Launch_WithoutMainProgram_ShowsFrmMessageBox2()
        RegisterFlash()
        ' Empty folder and no server, so there is no main program to start; the run stops once the
        ' first dialog was answered.
        RunSplash(NoServer, Function(splash) Opened.Count > 0)
        Assert.Equal({"frmMessageBox2: There was a problem loading Cobra Show Creator.exe, File is missing or busy."}, Opened)
    End Sub

    <Fact>
    Public Sub NoConnection_BypassesUpdateAndStartsExistingProgram()
        RegisterFlash()
        ' A main program already in place gives the bypass something to start.
        File.Copy(Path.Combine(StubServer.Served, "Cobra Show Creator.exe"), Path.Combine(folder, "Cobra Show Creator.exe"))
        RunSplash(NoServer, Finished("Connection to Cobra Failed...."),
            Sub(splash)
                Assert.Equal("No Connection To Cobra Found Bypassing Update...", splash.lblUpdateText.Text)
                Assert.True(splash.pbNoNet.Visible)
            End Sub)
        Assert.True(Ran(folder, "Cobra Show Creator.exe"))
    End Sub

    <Fact>
    Public Sub FlashMissing_ShowsButtonErrorPictureAndFlashDialog()
        RemoveFlash()
        RunSplash(server.Address, Function(splash) Opened.Count > 0,
            Sub(splash)
                Assert.Equal("Flash Player missing...", splash.lblStatus.Text)
                Assert.True(splash.btnDownloadFlash.Visible)
                Assert.True(splash.pbFlashError.Visible)
            End Sub)
        Assert.StartsWith("frmMessageBoxFlash: ", Opened.Single())
        Assert.Contains("Download Flash Here", Opened.Single())
    End Sub

    <Fact>
    Public Sub DownloadFlash_StartsInstallerAfterRestartNotice()
        RemoveFlash()
        ' act clicks the button only after the Flash dialog was answered; done never holds, so the
        ' run lasts until the 30 s deadline while the restart notice is answered.
        RunSplash(server.Address, Function(splash) False, act:=Sub(splash) splash.btnDownloadFlash.PerformClick())
        Assert.Equal("frmMessageBox: You will need to restart Cobra Show Creator upon Flash Player installtion.", Opened.Last())
        Assert.True(Ran(folder, "install_flash_player.exe"))
    End Sub

    <Fact>
    Public Sub Drag_MovesSplashByPointerTravel()
        RemoveFlash()
        ' Worked example: the splash at (100,100), pressed at (10,10) and dragged to (40,30),
        ' travels (30,20) and ends at (130,120); act waits until the Flash dialog was answered.
        RunSplash(server.Address, Function(splash) True,
            Sub(splash) Assert.Equal(New Point(130, 120), splash.Location),
            Sub(splash)
                splash.Location = New Point(100, 100)
                Raise(splash.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                Raise(splash.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 30, 0))
            End Sub)
    End Sub

    ''' <summary>
    ''' OnMouseDown and OnMouseMove are protected on Control, so reflection calls them to raise the
    ''' events a real pointer would.
    ''' </summary>
    Private Shared Sub Raise(ByVal control As Control, ByVal handler As String, ByVal e As MouseEventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {e})
    End Sub

End Class
