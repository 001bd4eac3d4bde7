Imports System
Imports System.IO
Imports System.Net
Imports System.Text

Module mFileDownloader
    ''' <summary>
    ''' Worker that runs the per-file download loop in DoWork; its ProgressChanged and
    ''' RunWorkerCompleted events are handled below and are the only places that touch frmLoading
    ''' while an update runs.
    ''' </summary>
    Public WithEvents bwtGetFiles As New System.ComponentModel.BackgroundWorker
    Public ServerAddress As String = My.Settings.ServerAddress
    Public loadMessage As String = "Cobra Show Creator.."
    Public exeName As String = "CSC Launcher"
    Public fileLauncherName As String = "Cobra Show Creator Launcher"
    ''' <summary>
    ''' File-list entries are appended directly to this folder, so each entry is expected to start
    ''' with "/", for example "/data/a.bin" maps to "&lt;folder&gt;\data\a.bin".
    ''' </summary>
    Public cobraMainFolder As String = My.Application.Info.DirectoryPath
    ''' <summary>
    ''' Filled by GetFileList, so that function must run before DoWork builds its per-file URLs.
    ''' </summary>
    Public osType As String = ""
    ''' <summary>
    ''' Set to 1 when fetching the file list fails; RunWorkerCompleted reads it to choose between
    ''' the normal and the offline messages.
    ''' </summary>
    Public inetFlag As Integer = 0
    ''' <summary>
    ''' Set just before a frmMessageBox or frmMessageBox2 dialog is shown.
    ''' </summary>
    Public messageText As String

    ''' <summary>
    ''' Downloads the server's file list for the current architecture and returns its non-blank
    ''' lines, or Nothing on any failure.
    ''' </summary>
    Public Function GetFileList() As ArrayList
        Dim fileListUrl As String = ""
        Try

            ' A 64-bit process (8-byte pointers) uses the x64 folder and a 32-bit process uses
            ' x86; any other size only shows the message and leaves osType empty.
            If IntPtr.Size = 8 Then osType = "x64"
            If IntPtr.Size = 4 Then osType = "x86"
            If IntPtr.Size <> 8 AndAlso IntPtr.Size <> 4 Then
                MessageBox.Show("OS Architecture x86, or 64bit not detected, Currently only Windows OS XP and above are supported.")
            End If

            ' flashFlag chooses which list is fetched; any value other than 0 or 1 leaves the URL
            ' empty, so Create throws and the catch marks the connection as failed.
            If frmLoading.flashFlag = 0 Then fileListUrl = "http://" & ServerAddress & "/Updater/" & osType & "/FileListCSC.txt" 'Cobra Show Creator
            If frmLoading.flashFlag = 1 Then fileListUrl = "http://" & ServerAddress & "/Updater/" & osType & "/FileListFlash.txt" 'Flash Player

            Dim myrequest As HttpWebRequest = HttpWebRequest.Create(fileListUrl)
            myrequest.Method = "GET"
            ' The read/write timeout is 7000 ms for reading the list body.
            myrequest.ReadWriteTimeout = 7000

            Dim file As Stream = myrequest.GetResponse.GetResponseStream()
            Using objReader As New StreamReader(file)

                Dim fullPath As String = ""
                Dim fileList As New ArrayList
                Do
                    fullPath = objReader.ReadLine()
                    If fullPath Is Nothing Then Exit Do
                    ' Lines that are empty or only whitespace are dropped; kept lines are stored
                    ' untrimmed, exactly as the server sent them.
                    If fullPath.Trim.Length > 0 Then fileList.Add(fullPath)
                Loop
                Return fileList
            End Using
        Catch ex As Exception
            ' Any exception, whether from DNS, timeout, HTTP error or a bad URL, is treated as no
            ' internet.
            inetFlag = 1
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Prepares the loading form and worker, then starts the background check; returns True once
    ''' the worker has been started, and False if anything throws, such as RunWorkerAsync while the
    ''' worker is already busy.
    ''' </summary>
    Public Function CheckFileDates(ByVal FileList As ArrayList) As Boolean
        Try

            frmLoading.lblUpdateText.Text = "Checking for updates to the " & loadMessage
            ' RunWorkerCompleted only acts when this flag is True, so it has to be set before the
            ' worker starts.
            bwtGetFiles.WorkerReportsProgress = True
            'ok to cancel
            bwtGetFiles.WorkerSupportsCancellation = True

            'Get a fresh list of files from the server to Check
            Dim MyFileList As New ArrayList
            MyFileList = GetFileList()
            'Start checking the files with our background worker
            bwtGetFiles.RunWorkerAsync(GetFileList)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on the worker thread: for each list entry it requests the file, compares the server's
    ''' Last-Modified with the local write time, downloads on a mismatch or a missing file, and
    ''' finally appends a log of what happened.
    ''' </summary>
    Private Sub bwtGetFiles_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwtGetFiles.DoWork
        Dim myresponse As HttpWebResponse = Nothing
        Dim downloadFile As Boolean = False
        Dim fileSize As Integer = 0
        Dim bytesRead As Integer = 0
        Dim buffer(4095) As Byte
        Dim bytesReadSize As Integer = 0
        Dim loopCount As Integer = 0
        Dim lastModDtm As Date
        Dim debugMsgList As New ArrayList

        Try
            debugMsgList.Add(Now.ToString & ": Checking for updates to the Cobra Show Creator...")

            If bwtGetFiles.WorkerReportsProgress Then
                ' Here the progress number is the file count, not a percentage; ProgressChanged
                ' uses it as the maximum of the overall bar.
                bwtGetFiles.ReportProgress(CType(e.Argument, ArrayList).Count, "Overall Percentage Max")
                debugMsgList.Add(Now.ToString & ": Number of files to check (" & CType(e.Argument, ArrayList).Count.ToString & ")")
            End If

            'Update the Progress bar on the home screen
            For i As Integer = 0 To CType(e.Argument, ArrayList).Count - 1
                'Get the Info on the file to update
                bytesRead = 0
                ' The counters are reset per file so each download's percentage starts from zero.
                bytesReadSize = 0
                loopCount = 0
                Try
                    debugMsgList.Add(Now.ToString & ": Checking file: " & CType(e.Argument, ArrayList)(i).ToString().Replace("/", ""))
                    ' Entries that resolve outside the application folder are skipped before any
                    ' request is made; Exit Try moves on to the overall progress update for this
                    ' index.
                    If Not IsInsideMainFolder(CType(e.Argument, ArrayList)(i).ToString()) Then
                        debugMsgList.Add(Now.ToString & ": File path is outside the application folder, skipped")
                        Exit Try
                    End If
                    ' Each file gets its own request with a 10-second timeout; a 404 or timeout
                    ' throws and is logged by the inner catch.
                    Dim myrequest As HttpWebRequest = HttpWebRequest.Create("http://" & ServerAddress & "/Updater/" & osType & "/" & CType(e.Argument, ArrayList)(i).ToString())
                    myrequest.Timeout = 10000
                    myresponse = CType(myrequest.GetResponse, HttpWebResponse) 'Timeout

                    ' A file is only re-downloaded when this timestamp differs from the local
                    ' LastWriteTime.
                    lastModDtm = myresponse.LastModified
                    If Not (myresponse Is Nothing) Then
                        downloadFile = False

                        If bwtGetFiles.WorkerReportsProgress = True Then
                            bwtGetFiles.ReportProgress(-1, "Checking (" & CType(e.Argument, ArrayList)(i).ToString().Replace("/", "") & ")")
                        End If

                        ' The forward slashes in the entry are turned into backslashes to form the
                        ' local path.
                        If File.Exists(cobraMainFolder & CType(e.Argument, ArrayList)(i).ToString().Replace("/", "\")) Then

                            Dim file1 As New FileInfo(cobraMainFolder & CType(e.Argument, ArrayList)(i).ToString().Replace("/", "\"))

                            ' An existing options.conf is never replaced, so local settings
                            ' survive updates; it is downloaded only when missing.
                            If file1.Name.ToLower = "options.conf" Then
                            Else
                                ' Any difference, older or newer, triggers a download.
                                If file1.LastWriteTime <> myresponse.LastModified Then
                                    downloadFile = True
                                    ' Clears read-only and other attributes so the FileMode.Create
                                    ' overwrite below can succeed.
                                    file1.Attributes = FileAttributes.Normal
                                End If
                            End If

                        Else
                            'Else the file Does not exist, setting true to force an update
                            downloadFile = True
                        End If

                        If bwtGetFiles.WorkerReportsProgress = True Then
                            ' Resets the per-file bar to 0 before a possible download.
                            bwtGetFiles.ReportProgress(0, "Percentage")
                        End If

                        'Starting our file updates
                        If downloadFile = True Then
                            debugMsgList.Add(Now.ToString & ": Updating file")
                            If bwtGetFiles.WorkerReportsProgress = True Then
                                bwtGetFiles.ReportProgress(-1, "Updating (" & CType(e.Argument, ArrayList)(i).ToString().Replace("/", "") & ")")
                            End If

                            ' ContentLength is -1 when the server does not send a length, which is
                            ' why the percentage report below also requires fileSize > 0.
                            fileSize = CInt(myresponse.ContentLength)
                            If bwtGetFiles.WorkerReportsProgress = True Then
                                bwtGetFiles.ReportProgress(fileSize, "File Size")
                            End If

                            Dim dir As DirectoryInfo
                            ' This keeps everything up to and including the last backslash as the
                            ' folder: "\data\a.bin" gives "\data\", while "\a.bin" gives "\",
                            ' which is the main folder itself.
                            If InStrRev(CType(e.Argument, ArrayList)(i).ToString().Replace("/", "\"), "\", -1, CompareMethod.Text) > 0 Then
                                dir = New DirectoryInfo(cobraMainFolder & Mid(CType(e.Argument, ArrayList)(i).ToString().Replace("/", "\"), 1, InStrRev(CType(e.Argument, ArrayList)(i).ToString().Replace("/", "\"), "\", -1, CompareMethod.Text)))
                            Else
                                dir = New DirectoryInfo(cobraMainFolder)
                            End If

                            If dir.Exists = False Then  'If the folder does not exist we will create the folder
                                dir.Create()
                            End If

                            ' FileMode.Create truncates an existing file, so the local copy is
                            ' fully rewritten from the response stream.
                            Using fs As New FileStream(cobraMainFolder & CType(e.Argument, ArrayList)(i).ToString().Replace("/", "\"), FileMode.Create)
                                Do
                                    If bwtGetFiles.CancellationPending = True Then
                                        Exit Do
                                    Else
                                        'Else keep doing our work
                                        bytesReadSize = myresponse.GetResponseStream().Read(buffer, 0, 4096)
                                        bytesRead = bytesRead + bytesReadSize
                                        If bwtGetFiles.WorkerReportsProgress = True AndAlso fileSize > 0 Then
                                            ' For example, 8192 bytes read of a 16384-byte file
                                            ' reports 8192*100/16384 = 50.
                                            bwtGetFiles.ReportProgress(CInt(bytesRead * 100 / fileSize), "Percentage")
                                        End If
                                        If bytesReadSize = 0 Then Exit Do
                                        fs.Write(buffer, 0, bytesReadSize)
                                        If loopCount >= 10000 Then loopCount = 0
                                    End If
                                Loop

                            End Using

                            'Set it to the downloaded file date, this will define if an update is needed
                            Dim file2 As New FileInfo(cobraMainFolder & CType(e.Argument, ArrayList)(i).ToString().Replace("/", "\"))
                            ' Stamping the server time onto the file makes the next run's
                            ' comparison match, so the file is skipped until the server copy
                            ' changes.
                            file2.LastWriteTime = myresponse.LastModified
                            debugMsgList.Add("Done")
                        End If
                    Else
                        debugMsgList.Add(Now.ToString & ": File not found")
                    End If

                    If bwtGetFiles.WorkerReportsProgress = True Then
                        ' The file bar is always filled at the end, even when no download was
                        ' needed.
                        bwtGetFiles.ReportProgress(100, "Percentage")
                    End If

                    myresponse.GetResponseStream().Close()
                Catch ex As Exception
                    debugMsgList.Add(Now.ToString & ": " & ex.Message)
                    ' A failure only affects this file; the loop continues with the next entry.
                    If myresponse IsNot Nothing Then myresponse.Close()
                End Try

                'Update the overall Percentage bar
                If bwtGetFiles.WorkerReportsProgress = True Then
                    ' The overall bar counts files done, for example 3 after the third entry,
                    ' against the maximum reported at the start.
                    bwtGetFiles.ReportProgress(i + 1, "Overall Percentage")
                End If

                ' Pauses 50 ms per file between entries.
                System.Threading.Thread.Sleep(50)
            Next
            debugMsgList.Add(Now.ToString & ": Update Complete")
            debugMsgList.Add(Now.ToString & ": Loading Cobra Show Creator")
            debugMsgList.Add("")

            'write the variables of the debugmsglist to a log file
            Try
                ' The log is appended to log.txt in the application folder, so entries from
                ' earlier runs are kept.
                Using sw As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "\log.txt", True)
                    For i As Integer = 0 To debugMsgList.Count - 1
                        sw.WriteLine(debugMsgList(i).ToString)
                    Next
                End Using
            Catch ex As Exception
                'Nothing if log file fails to write.
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resolves the entry against the application folder and returns True only if the full path
    ''' stays inside it; for example "/../x.dll" resolves to the folder's parent and returns False.
    ''' </summary>
    Private Function IsInsideMainFolder(ByVal relativeName As String) As Boolean
        Try
            Dim basePath As String = Path.GetFullPath(cobraMainFolder & "\")
            ' A trailing separator stops a sibling such as "<folder>Old" from matching the prefix
            ' "<folder>".
            If Not basePath.EndsWith(Path.DirectorySeparatorChar) Then basePath = basePath & Path.DirectorySeparatorChar
            Dim targetPath As String = Path.GetFullPath(cobraMainFolder & relativeName.Replace("/", "\"))
            ' The comparison ignores case, matching Windows path rules; any exception from
            ' GetFullPath counts as outside.
            Return targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Receives the worker's reports on the thread that started it and dispatches on the UserState
    ''' text; an out-of-range value for a progress bar throws and is swallowed by the catch.
    ''' </summary>
    Private Sub bwtGetFiles_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwtGetFiles.ProgressChanged
        Try
            ' "File Size" reports carry a raw byte count that no bar uses, so they are dropped.
            If e.UserState.ToString = "File Size" Then
                'Just ignoring this mesage so the catch block won't catch it
                Exit Sub

            ElseIf e.UserState.ToString = "Percentage" Then
                'Update the file progress bar
                frmLoading.pgbDownloads.Value = e.ProgressPercentage
            ElseIf e.UserState.ToString = "Overall Percentage Max" Then
                'Update the main form progress bar
                frmLoading.pgbOverAllDownload.Maximum = e.ProgressPercentage
            ElseIf e.UserState.ToString = "Overall Percentage" Then
                'Update the main form progress bar
                frmLoading.pgbOverAllDownload.Value = e.ProgressPercentage
            ElseIf e.UserState.ToString.Length > 0 Then
                ' Any other non-empty text, such as "Checking (...)" or "Updating (...)", becomes
                ' the status label.
                frmLoading.lblUpdateText.Text = e.UserState.ToString
                frmLoading.Refresh()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After the check finishes, either launches the downloaded installer (flash mode) or starts
    ''' the main executable, using inetFlag to pick the message shown.
    ''' </summary>
    Private Sub bwtGetFiles_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwtGetFiles.RunWorkerCompleted
        Try
            If bwtGetFiles.WorkerReportsProgress = True Then
                ' In flash mode, having no connection only shows the offline UI; nothing is
                ' launched.
                If frmLoading.flashFlag = 1 Then
                    If inetFlag = 0 Then

                        ' The installer must have been downloaded into the main folder by the
                        ' worker.
                        If File.Exists(cobraMainFolder & "\install_flash_player.exe") Then
                            frmLoading.lblUpdateText.Text = "Loading Adobe Flash Player Installer..."
                            frmLoading.lblStatus.Text = "INSTALLING FLASH...."
                            frmLoading.Refresh()
                            System.Threading.Thread.Sleep(350)

                            messageText = "You will need to restart Cobra Show Creator upon Flash Player installtion."
                            Dim messageForm1 As New frmMessageBox
                            messageForm1.ShowDialog()

                            ' The loading form is closed before the installer starts, after the
                            ' restart notice is dismissed.
                            frmLoading.Close()
                            Process.Start(cobraMainFolder & "\install_flash_player.exe")
                        Else
                            messageText = "There was a problem loading Flash Player, please try again."
                            Dim messageForm1 As New frmMessageBox
                            messageForm1.ShowDialog()
                        End If
                    Else
                        frmLoading.lblUpdateText.Text = "Internet Connection is required to download flash. CSC Closing!"
                        frmLoading.lblStatus.Text = "Connection to Internet Failed...."
                        frmLoading.Panel3.Visible = False
                        frmLoading.pbNoNet.Visible = True
                    End If
                Else
                    ' The main executable is launched whenever it exists, even when the update was
                    ' skipped because the list could not be fetched.
                    If File.Exists(cobraMainFolder & "\Cobra Show Creator.exe") Then
                        If inetFlag = 0 Then
                            frmLoading.lblUpdateText.Text = "Loading " & loadMessage
                            frmLoading.lblStatus.Text = "LAUNCHING...."
                        Else
                            frmLoading.lblUpdateText.Text = "No Connection To Cobra Found Bypassing Update..."
                            frmLoading.lblStatus.Text = "Connection to Cobra Failed...."
                            frmLoading.Panel3.Visible = False
                            frmLoading.pbNoNet.Visible = True
                        End If

                        ' The launcher and the main executable are both registered before launch;
                        ' the return value is not checked.
                        AddToFirewall(fileLauncherName, cobraMainFolder & "\" & exeName & ".exe")
                        AddToFirewall("Cobra Show Creator", cobraMainFolder & "\Cobra Show Creator.exe")

                        frmLoading.Refresh()
                        System.Threading.Thread.Sleep(350)
                        ' With Wait set to False, Shell returns immediately and the 10000 timeout
                        ' has no effect.
                        Shell("""" & cobraMainFolder & "\Cobra Show Creator.exe" & """", AppWinStyle.NormalFocus, False, 10000)
                    Else
                        messageText = "There was a problem loading Cobra Show Creator.exe, File is missing or busy."
                        Dim messageForm1 As New frmMessageBox2
                        messageForm1.ShowDialog()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception is shown to the user through frmMessageBox2.
            messageText = ex.Message
            Dim messageForm1 As New frmMessageBox2
            messageForm1.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Adds an enabled, all-scope entry for the given executable to the current profile's
    ''' authorized applications through the Windows Firewall COM objects; every failure, including
    ''' missing permissions, is silently ignored.
    ''' </summary>
    Public Sub AddToFirewall(ByVal stFileDescription As String, ByVal stFilePath As String)
        Try
            'gets the file type in which to authorize
            Dim NetFwAppType As System.Type = System.Type.GetTypeFromProgID("HnetCfg.FwAuthorizedApplication")
            'create an instance of the object
            Dim BSPFWProgram As NetFwTypeLib.INetFwAuthorizedApplication = CType(Activator.CreateInstance(NetFwAppType), NetFwTypeLib.INetFwAuthorizedApplication)
            'set the name of the application
            BSPFWProgram.Name = stFileDescription
            'set the path of the application
            BSPFWProgram.ProcessImageFileName = stFilePath
            'set the app as enabled
            BSPFWProgram.Enabled = True
            'set the scope to all
            BSPFWProgram.Scope = NetFwTypeLib.NET_FW_SCOPE_.NET_FW_SCOPE_ALL
            'get the firewall manager type
            Dim NetFwMgrType As System.Type = System.Type.GetTypeFromProgID("HnetCfg.FwMgr")
            'create an instance of the object
            Dim FwMgr As NetFwTypeLib.INetFwMgr = CType(Activator.CreateInstance(NetFwMgrType), NetFwTypeLib.INetFwMgr)
            'get the profile
            Dim FireWallProfile As NetFwTypeLib.INetFwAuthorizedApplications = FwMgr.LocalPolicy.CurrentProfile.AuthorizedApplications
            'add the application to the profile
            FireWallProfile.Add(BSPFWProgram)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the lowercase hex MD5 of a local file, or Nothing if it cannot be opened or read.
    ''' </summary>
    Public Function MD5CalcFile(ByVal strPath As String) As String
        Try
            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim CurrentFile As Stream = New FileStream(strPath, FileMode.Open, FileAccess.Read)
            Dim bytes() As Byte = md5.ComputeHash(CurrentFile)
            CurrentFile.Close()
            Return ByteArrayToString(bytes)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Hashes the given stream to its end and then closes it, so the caller cannot reuse that
    ''' stream.
    ''' </summary>
    Public Function MD5CalcFile_http(ByVal objReader As Stream) As String
        Try
            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim bytes() As Byte = md5.ComputeHash(objReader)
            objReader.Close()
            Return ByteArrayToString(bytes)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes each byte as two hex digits, for example 0x0A becomes "0a", giving 32 characters for
    ''' an MD5 hash; lowercasing matters when comparing with other hashes as strings.
    ''' </summary>
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Try
            Dim hexBuilder As New System.Text.StringBuilder(arrInput.Length)
            Dim i As Integer

            For i = 0 To arrInput.Length - 1
                hexBuilder.Append(arrInput(i).ToString("X2"))
            Next
            Return hexBuilder.ToString.ToLower
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Plain holder for a user name, password and domain, each defaulting to an empty string.
    ''' </summary>
    Public Class CredentialsObj
        Public Username As String = ""
        Public Password As String = ""
        Public Domain As String = ""
    End Class
End Module
