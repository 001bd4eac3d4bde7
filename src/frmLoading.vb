' Implements a borderless splash window that checks for the flash ActiveX control when it first
' appears. On Shown, CurrentFlashFile reads the control's file path from the registry. If that
' path ends in .ocx, the window starts the file downloader's date check. Otherwise, or if the
' lookup throws, it shows a download button and a dialog instead. Drag support keeps the press
' point in LastClick and moves the window by the pointer's travel over the form or its labels and
' picture.
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

Partial Public Class frmLoading
    ''' <summary>
    ''' Set to 1 when the control is missing or the lookup failed, and to 0 when it was found.
    ''' </summary>
    Public flashFlag As Integer = 0
    Dim LastClick As Point


    Private Sub frmLoading_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Region = Shape.RoundedRegion(Size, 4, Shape.Corner.None)
        ' Stays invisible until the Shown handler sets Opacity to 1.
        Opacity = 0
    End Sub

    Private Sub frmLoading_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            Dim currentFlash As String = ""
            Dim fileExtension = ""

            ' Repaints before and after showing, so the window is drawn before the registry
            ' lookups and any modal dialog.
            Refresh()
            Opacity = 1
            Refresh()
            'Starts our Updater after the form is loaded and visible
            If System.IntPtr.Size = 8 Then
                currentFlash = Me.CurrentFlashFile()
                fileExtension = Path.GetExtension(currentFlash)
            ElseIf System.IntPtr.Size = 4 Then
                currentFlash = Me.CurrentFlashFile()
                fileExtension = Path.GetExtension(currentFlash)
            Else
                MessageBox.Show("OS Architecture x86, or 64bit not detected, Currently only Windows OS XP and above are supported.")
            End If

            ' The match is case-sensitive. For example, a registered path ending in "Flash.ocx"
            ' gives ".ocx" and starts the date check, while ".OCX" is treated as missing.
            If fileExtension.Contains(".ocx") = False Then
                lblUpdateText.Text = "Download And Install Required IE Flash Player To Use Cobra Show Creator."
                lblStatus.Text = "Flash Player missing..."
                Panel3.Visible = False
                btnDownloadFlash.Visible = True
                pbFlashError.Visible = True
                flashFlag = 1
                Dim flashDialog As New frmMessageBoxFlash
                flashDialog.ShowDialog()
            Else
                flashFlag = 0
                mFileDownloader.CheckFileDates(Nothing)
            End If

        Catch ex As Exception
            lblUpdateText.Text = "Download And Install Required IE Flash Player To Use Cobra Show Creator."
            lblStatus.Text = "Flash Player missing..."
            Panel3.Visible = False
            btnDownloadFlash.Visible = True
            pbFlashError.Visible = True
            flashFlag = 1
            Dim flashDialog As New frmMessageBoxFlash
            flashDialog.ShowDialog()

        End Try

    End Sub

#Region "Flash Player Checking Loaded"

    ''' <summary>
    ''' Two lookups. First, the default value under the ProgID's CLSID key gives the class id. Then
    ''' that id's InprocServer32 default value under HKLM gives the server file path. The function
    ''' throws when either key is absent, so callers need a handler.
    ''' </summary>
    Public Function CurrentFlashFile() As String
        Dim flash As String = ""
        Dim ClassId As String
        Using regKeyFlash As RegistryKey = Registry.ClassesRoot.OpenSubKey("ShockwaveFlash.ShockwaveFlash\CLSID", False)
            ClassId = regKeyFlash.GetValue("").ToString()
        End Using
        Using regKeyActiveX As RegistryKey = Registry.LocalMachine.OpenSubKey(String.Format("SOFTWARE\Classes\CLSID\{0}\InprocServer32", ClassId), False)
            flash = regKeyActiveX.GetValue("").ToString()
        End Using
        Return flash
    End Function

    ''' <summary>
    ''' Hides the error picture, restores the progress panel and starts the same date check as the
    ''' found branch.
    ''' </summary>
    Private Sub btnDownloadFlash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloadFlash.Click
        pbFlashError.Visible = False
        Panel3.Visible = True
        mFileDownloader.CheckFileDates(Nothing)
        btnDownloadFlash.Visible = False
    End Sub

#End Region

#Region "Mouse Events"

    ''' <summary>
    ''' Remembers where the drag started, so the MouseMove handlers move the form by the pointer's travel.
    ''' </summary>
    Private Sub frmLoading_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown, PictureBox1.MouseDown, Label1.MouseDown, lblUpdateText.MouseDown, lblStatus.MouseDown
        LastClick = e.Location
    End Sub

    ''' <summary>
    ''' LastClick and e share the coordinates of the same pressed control, so the delta is pure
    ''' pointer travel. For example, a press at (10,5) followed by a move to (14,3) shifts the
    ''' window 4 right and 2 up. The point under the pointer then stays fixed.
    ''' </summary>
    Private Sub frmLoading_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - LastClick.X)
            Me.Top = Me.Top + (e.Y - LastClick.Y)
        End If
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - LastClick.X)
            Me.Top = Me.Top + (e.Y - LastClick.Y)
        End If
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - LastClick.X)
            Me.Top = Me.Top + (e.Y - LastClick.Y)
        End If
    End Sub

    Private Sub lblUpdateText_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblUpdateText.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - LastClick.X)
            Me.Top = Me.Top + (e.Y - LastClick.Y)
        End If
    End Sub

    Private Sub lblStatus_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblStatus.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left = Me.Left + (e.X - LastClick.X)
            Me.Top = Me.Top + (e.Y - LastClick.Y)
        End If
    End Sub

#End Region

    Private Sub btnMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub btnCloseX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseX.Click
        Me.Close()
    End Sub
End Class
