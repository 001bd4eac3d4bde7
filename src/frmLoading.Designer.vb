<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoading
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoading))
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pgbDownloads = New System.Windows.Forms.ProgressBar()
        Me.pgbOverAllDownload = New System.Windows.Forms.ProgressBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblUpdateText = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btnDownloadFlash = New System.Windows.Forms.Button()
        Me.pbNoNet = New System.Windows.Forms.PictureBox()
        Me.pbFlashError = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnMinimize = New System.Windows.Forms.Button()
        Me.btnCloseX = New System.Windows.Forms.Button()
        Me.Panel3.SuspendLayout()
        CType(Me.pbNoNet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFlashError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Location = New System.Drawing.Point(14, 164)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(137, 24)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "UPDATING...."
        '
        'pgbDownloads
        '
        Me.pgbDownloads.Location = New System.Drawing.Point(3, 5)
        Me.pgbDownloads.Name = "pgbDownloads"
        Me.pgbDownloads.Size = New System.Drawing.Size(167, 10)
        Me.pgbDownloads.TabIndex = 3
        '
        'pgbOverAllDownload
        '
        Me.pgbOverAllDownload.Location = New System.Drawing.Point(3, 21)
        Me.pgbOverAllDownload.Name = "pgbOverAllDownload"
        Me.pgbOverAllDownload.Size = New System.Drawing.Size(167, 10)
        Me.pgbOverAllDownload.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(318, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(204, 34)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Show Creator"
        '
        'lblUpdateText
        '
        Me.lblUpdateText.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdateText.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdateText.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblUpdateText.Location = New System.Drawing.Point(11, 128)
        Me.lblUpdateText.Name = "lblUpdateText"
        Me.lblUpdateText.Size = New System.Drawing.Size(501, 17)
        Me.lblUpdateText.TabIndex = 29
        Me.lblUpdateText.Text = "Checking for updates to the Cobra Show Creator."
        Me.lblUpdateText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.pgbOverAllDownload)
        Me.Panel3.Controls.Add(Me.pgbDownloads)
        Me.Panel3.Location = New System.Drawing.Point(342, 157)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(176, 38)
        Me.Panel3.TabIndex = 41
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(369, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 44)
        Me.Label2.TabIndex = 42
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(380, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 34)
        Me.Label3.TabIndex = 43
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel4.Location = New System.Drawing.Point(4, 198)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(521, 4)
        Me.Panel4.TabIndex = 55
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(521, 4)
        Me.Panel1.TabIndex = 54
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel2.Location = New System.Drawing.Point(521, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(4, 198)
        Me.Panel2.TabIndex = 53
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel5.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Panel5.Location = New System.Drawing.Point(4, 4)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(4, 198)
        Me.Panel5.TabIndex = 52
        '
        'btnDownloadFlash
        '
        Me.btnDownloadFlash.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnDownloadFlash.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnDownloadFlash.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.btnDownloadFlash.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.btnDownloadFlash.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnDownloadFlash.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDownloadFlash.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownloadFlash.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnDownloadFlash.Location = New System.Drawing.Point(332, 162)
        Me.btnDownloadFlash.Name = "btnDownloadFlash"
        Me.btnDownloadFlash.Size = New System.Drawing.Size(159, 23)
        Me.btnDownloadFlash.TabIndex = 56
        Me.btnDownloadFlash.Text = "Download Flash Here"
        Me.btnDownloadFlash.UseVisualStyleBackColor = False
        Me.btnDownloadFlash.Visible = False
        '
        'pbNoNet
        '
        Me.pbNoNet.Image = My.Resources.Resources.NoNet
        Me.pbNoNet.Location = New System.Drawing.Point(448, 129)
        Me.pbNoNet.Name = "pbNoNet"
        Me.pbNoNet.Size = New System.Drawing.Size(64, 61)
        Me.pbNoNet.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbNoNet.TabIndex = 58
        Me.pbNoNet.TabStop = False
        Me.pbNoNet.Visible = False
        '
        'pbFlashError
        '
        Me.pbFlashError.Image = My.Resources.Resources._error
        Me.pbFlashError.Location = New System.Drawing.Point(240, 151)
        Me.pbFlashError.Name = "pbFlashError"
        Me.pbFlashError.Size = New System.Drawing.Size(52, 43)
        Me.pbFlashError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbFlashError.TabIndex = 57
        Me.pbFlashError.TabStop = False
        Me.pbFlashError.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.cobraWord1
        Me.PictureBox1.Location = New System.Drawing.Point(7, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(323, 116)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 37
        Me.PictureBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(348, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(155, 34)
        Me.Label4.TabIndex = 60
        Me.Label4.Text = "BETA V4.0"
        Me.Label4.Visible = False
        '
        'btnMinimize
        '
        Me.btnMinimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMinimize.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnMinimize.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.btnMinimize.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.btnMinimize.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnMinimize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMinimize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimize.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnMinimize.Location = New System.Drawing.Point(473, 14)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Size = New System.Drawing.Size(18, 18)
        Me.btnMinimize.TabIndex = 511
        Me.btnMinimize.Text = "-"
        Me.btnMinimize.UseVisualStyleBackColor = False
        '
        'btnCloseX
        '
        Me.btnCloseX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCloseX.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnCloseX.FlatAppearance.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.btnCloseX.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.btnCloseX.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.ControlDark
        Me.btnCloseX.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCloseX.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseX.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.btnCloseX.Location = New System.Drawing.Point(497, 14)
        Me.btnCloseX.Name = "btnCloseX"
        Me.btnCloseX.Size = New System.Drawing.Size(18, 18)
        Me.btnCloseX.TabIndex = 510
        Me.btnCloseX.Text = "X"
        Me.btnCloseX.UseVisualStyleBackColor = False
        '
        'frmLoading
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(529, 206)
        Me.Controls.Add(Me.btnMinimize)
        Me.Controls.Add(Me.btnCloseX)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.pbNoNet)
        Me.Controls.Add(Me.pbFlashError)
        Me.Controls.Add(Me.btnDownloadFlash)
        Me.Controls.Add(Me.lblUpdateText)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmLoading"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "COBRA® Show Creator"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Fuchsia
        Me.Panel3.ResumeLayout(False)
        CType(Me.pbNoNet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFlashError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pgbDownloads As System.Windows.Forms.ProgressBar
    Friend WithEvents pgbOverAllDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblUpdateText As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents btnDownloadFlash As System.Windows.Forms.Button
    Friend WithEvents pbFlashError As System.Windows.Forms.PictureBox
    Friend WithEvents pbNoNet As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnMinimize As System.Windows.Forms.Button
    Friend WithEvents btnCloseX As System.Windows.Forms.Button

End Class
