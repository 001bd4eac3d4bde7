Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Serves stubs/UpdateServer with python3 -m http.server on 127.0.0.1 for the tests of one collection.
''' </summary>
Public Class StubServer
    Implements IDisposable

    ''' <summary>
    ''' The tests compare downloads with the files here, while the HTTP root is two levels up at
    ''' stubs/UpdateServer.
    ''' </summary>
    Public Shared ReadOnly Served As String = FindServedFolder()
    Public ReadOnly Address As String
    Private ReadOnly server As Process

    Public Sub New()
        ' Port 0 lets the system pick a free port; the listener stops at once so python3 can bind
        ' that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Address = "127.0.0.1:" & port
        ' Served from stubs/UpdateServer, so each served file's request path begins with
        ' Updater/x64.
        server = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & Path.GetFullPath(Path.Combine(Served, "..", "..")) & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        ' Polls for a TCP connection for at most 15 s, so no test sends a request before python3
        ' listens.
        Launcher.WaitFor(Function() CanConnect(port))
    End Sub

    Private Shared Function CanConnect(ByVal port As Integer) As Boolean
        Try
            Using client As New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Private Shared Function FindServedFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries' folder until one holds stubs/UpdateServer, wherever the
        ' build output lies.
        Do Until Directory.Exists(Path.Combine(folder, "stubs", "UpdateServer"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(folder, "stubs", "UpdateServer", "Updater", "x64")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

''' <summary>
''' Relays each request to the stub server and holds back each answer's body for 200 ms after its
''' headers, as a slow network link does.
''' </summary>
Public Class SlowRelay
    Public ReadOnly Address As String
    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)

    Public Sub New(ByVal target As String)
        listener.Start()
        Address = "127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port
        ' Only the port of target is used; the host is always loopback.
        Dim relaying As New Thread(Sub() Relay(CInt(target.Split(":"c)(1)))) With {.IsBackground = True}
        relaying.Start()
    End Sub

    Private Sub Relay(ByVal port As Integer)
        Do
            ' A failed exchange is swallowed so the loop goes on to accept the next connection.
            Try
                ' One exchange at a time, each with its own upstream connection, both closed once
                ' the answer is sent.
                Using client As TcpClient = listener.AcceptTcpClient(), upstream As New TcpClient("127.0.0.1", port)
                    Dim request As New StreamReader(client.GetStream(), Text.Encoding.ASCII)
                    Dim head As String = ""
                    ' Reads the request line and headers up to the blank line, which is kept so
                    ' the upstream sees a complete head; end of stream also stops the loop.
                    Do
                        Dim line As String = request.ReadLine()
                        head &= line & vbCrLf
                        If String.IsNullOrEmpty(line) Then Exit Do
                    Loop
                    upstream.GetStream().Write(Text.Encoding.ASCII.GetBytes(head), 0, head.Length)
                    Dim answer As New MemoryStream
                    ' CopyTo returns only when the server ends the stream, so the whole answer is
                    ' buffered before any of it is sent.
                    upstream.GetStream().CopyTo(answer)
                    Dim bytes As Byte() = answer.ToArray()
                    ' Just past the CRLF CRLF ending the headers: for 150 header characters before
                    ' that pair it is 154, so the first write sends exactly the status line and
                    ' headers.
                    Dim bodyStart As Integer = Text.Encoding.ASCII.GetString(bytes).IndexOf(vbCrLf & vbCrLf) + 4
                    client.GetStream().Write(bytes, 0, bodyStart)
                    Thread.Sleep(200)
                    client.GetStream().Write(bytes, bodyStart, bytes.Length - bodyStart)
                End Using
            Catch ex As Exception
            End Try
        Loop
    End Sub
End Class

''' <summary>
''' xUnit runs the tests of one collection one after another, which the module's shared globals
''' below need.
''' </summary>
<CollectionDefinition("Launcher")>
Public Class LauncherCollection
    Implements ICollectionFixture(Of StubServer)
End Class

''' <summary>
''' Starts the launcher's default frmLoading as the program does, in a program folder of the test's own.
''' </summary>
Public Module Launcher

    Private Const FlashClassId As String = "{5F0E6C7A-7C9E-4B3E-9F4A-2D1C3B4A5E60}"

    ''' <summary>The dialogs that the last run opened, as "type: text"; each was answered with OK.</summary>
    Public Opened As New List(Of String)

    Public Function NewProgramFolder() As String
        ' The extra program level gives the folder a random parent of its own.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "program")
        Directory.CreateDirectory(folder)
        cobraMainFolder = folder
        Return folder
    End Function

    ''' <summary>
    ''' Runs the splash against address until done holds (30 s at most), then runs check on the UI thread
    ''' and closes the splash; act runs once, after the first dialog was answered. Mono's Windows Forms
    ''' posts the worker's events to the first thread that made a control, so every run shares one.
    ''' </summary>
    Public Sub RunSplash(ByVal address As String, ByVal done As Func(Of frmLoading, Boolean), Optional ByVal check As Action(Of frmLoading) = Nothing, Optional ByVal act As Action(Of frmLoading) = Nothing)
        Dim failure As Exception = Nothing
        ' The launcher reads these globals, so they are reset before each run, and Opened then
        ' holds only this run's dialogs.
        ServerAddress = address
        inetFlag = 0
        Opened.Clear()
        Using finished As New ManualResetEventSlim
            ' Queued for the shared UI thread; the test thread blocks on finished until
            ' Application.Run returns.
            Runs.Add(
                Sub()
                    Dim splash As frmLoading = Global.CSCUpdater.My.MyProject.Forms.frmLoading
                    Dim deadline As Date = Now.AddSeconds(30)
                    Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                    AddHandler timer.Tick,
                        Sub()
                            ' Each 100 ms tick does one thing, in this order: answer a visible
                            ' dialog, else run act once after a dialog was answered, else test
                            ' done or the deadline.
                            Dim box As frmMessageBox = Application.OpenForms.OfType(Of frmMessageBox)().FirstOrDefault(Function(f) f.Visible)
                            If box IsNot Nothing Then
                                Opened.Add(box.GetType().Name & ": " & box.lblMessage.Text)
                                box.btnOK.PerformClick()
                            ElseIf act IsNot Nothing AndAlso Opened.Count > 0 Then
                                act(splash)
                                act = Nothing
                            ElseIf done(splash) OrElse Now > deadline Then
                                timer.Stop()
                                ' An assertion failing here would be thrown on the UI thread, so
                                ' it is kept and rethrown on the test thread after the run.
                                Try
                                    If check IsNot Nothing Then check(splash)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                splash.Close()
                            End If
                        End Sub
                    timer.Start()
                    Application.Run(splash)
                    timer.Dispose()
                    finished.Set()
                End Sub)
            finished.Wait()
        End Using
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>
    ''' Declared before UiThread so the queue exists when initialising UiThread starts its consumer.
    ''' </summary>
    Private ReadOnly Runs As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    Private Function StartUiThread() As Thread
        Dim ui As New Thread(
            Sub()
                For Each run As Action In Runs.GetConsumingEnumerable()
                    run()
                Next
            End Sub) With {.IsBackground = True}
        ' Windows Forms needs a single-threaded apartment on the thread running its message loop.
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Return ui
    End Function

    ''' <summary>True once the worker has run and the splash shows the given status.</summary>
    Public Function Finished(ByVal status As String) As Func(Of frmLoading, Boolean)
        Return Function(splash) Not bwtGetFiles.IsBusy AndAlso splash.lblStatus.Text = status
    End Function

    ''' <summary>The date that the stub server sends as Last-Modified for a served file.</summary>
    Public Function ServedDate(ByVal name As String) As Date
        Dim written As Date = File.GetLastWriteTime(Path.Combine(StubServer.Served, name))
        ' HTTP dates carry whole seconds, so the fraction is dropped: 10:15:07.6 becomes 10:15:07.
        Return written.AddTicks(-(written.Ticks Mod TimeSpan.TicksPerSecond))
    End Function

    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        ' Returns False on timeout instead of throwing, so the caller's assertion decides the
        ' failure.
        Dim deadline As Date = Now.AddSeconds(15)
        Do Until condition()
            If Now > deadline Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    Public Function Ran(ByVal folder As String, ByVal program As String) As Boolean
        Dim record As String = Path.Combine(folder, "ran.log")
        ' The launched program appends "<name> ran" to ran.log beside itself, so the text proves
        ' it started from this folder.
        Return WaitFor(Function() File.Exists(record) AndAlso File.ReadAllText(record).Contains(program & " ran"))
    End Function

    ''' <summary>Registers the Flash control as the installer stand-in does.</summary>
    Public Sub RegisterFlash()
        Registry.ClassesRoot.CreateSubKey("ShockwaveFlash.ShockwaveFlash\CLSID").SetValue("", FlashClassId)
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Classes\CLSID\" & FlashClassId & "\InprocServer32").SetValue("", "/flash/Flash.ocx")
    End Sub

    Public Sub RemoveFlash()
        ' With False, keys that are already gone raise nothing, so this serves both to make Flash
        ' missing and in Dispose.
        Registry.ClassesRoot.DeleteSubKeyTree("ShockwaveFlash.ShockwaveFlash", False)
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Classes\CLSID\" & FlashClassId, False)
    End Sub

End Module
