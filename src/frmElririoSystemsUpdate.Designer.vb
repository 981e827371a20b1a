<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmElririoSystemsUpdate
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmElririoSystemsUpdate))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdLocalUpdate = New System.Windows.Forms.Button()
        Me.txtLocalServerPath = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdDownloadFromWeb = New System.Windows.Forms.Button()
        Me.lblProgressWebFiles = New System.Windows.Forms.Label()
        Me.pBarWebFiles = New System.Windows.Forms.ProgressBar()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.lblCloseSoftware = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(224, 41)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdLocalUpdate)
        Me.GroupBox1.Controls.Add(Me.txtLocalServerPath)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 50)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(417, 42)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Update from local server"
        '
        'cmdLocalUpdate
        '
        Me.cmdLocalUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdLocalUpdate.Location = New System.Drawing.Point(270, 12)
        Me.cmdLocalUpdate.Name = "cmdLocalUpdate"
        Me.cmdLocalUpdate.Size = New System.Drawing.Size(135, 24)
        Me.cmdLocalUpdate.TabIndex = 11
        Me.cmdLocalUpdate.Text = "Update"
        '
        'txtLocalServerPath
        '
        Me.txtLocalServerPath.Location = New System.Drawing.Point(10, 16)
        Me.txtLocalServerPath.Name = "txtLocalServerPath"
        Me.txtLocalServerPath.Size = New System.Drawing.Size(254, 20)
        Me.txtLocalServerPath.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdDownloadFromWeb)
        Me.GroupBox2.Controls.Add(Me.lblProgressWebFiles)
        Me.GroupBox2.Controls.Add(Me.pBarWebFiles)
        Me.GroupBox2.Location = New System.Drawing.Point(2, 101)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(417, 61)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Update from web server"
        '
        'cmdDownloadFromWeb
        '
        Me.cmdDownloadFromWeb.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDownloadFromWeb.Location = New System.Drawing.Point(270, 12)
        Me.cmdDownloadFromWeb.Name = "cmdDownloadFromWeb"
        Me.cmdDownloadFromWeb.Size = New System.Drawing.Size(135, 24)
        Me.cmdDownloadFromWeb.TabIndex = 10
        Me.cmdDownloadFromWeb.Text = "Download and update"
        '
        'lblProgressWebFiles
        '
        Me.lblProgressWebFiles.Location = New System.Drawing.Point(10, 39)
        Me.lblProgressWebFiles.Name = "lblProgressWebFiles"
        Me.lblProgressWebFiles.Size = New System.Drawing.Size(272, 16)
        Me.lblProgressWebFiles.TabIndex = 9
        Me.lblProgressWebFiles.Text = "#Progress"
        '
        'pBarWebFiles
        '
        Me.pBarWebFiles.Location = New System.Drawing.Point(10, 20)
        Me.pBarWebFiles.Name = "pBarWebFiles"
        Me.pBarWebFiles.Size = New System.Drawing.Size(254, 16)
        Me.pBarWebFiles.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lstStatus)
        Me.GroupBox3.Location = New System.Drawing.Point(2, 162)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(417, 189)
        Me.GroupBox3.TabIndex = 19
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Status"
        '
        'lstStatus
        '
        Me.lstStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.Location = New System.Drawing.Point(3, 16)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(411, 170)
        Me.lstStatus.TabIndex = 0
        '
        'lblCloseSoftware
        '
        Me.lblCloseSoftware.BackColor = System.Drawing.Color.Red
        Me.lblCloseSoftware.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblCloseSoftware.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloseSoftware.ForeColor = System.Drawing.Color.White
        Me.lblCloseSoftware.Location = New System.Drawing.Point(0, 351)
        Me.lblCloseSoftware.Name = "lblCloseSoftware"
        Me.lblCloseSoftware.Size = New System.Drawing.Size(421, 31)
        Me.lblCloseSoftware.TabIndex = 20
        Me.lblCloseSoftware.Text = "YOU NEED TO CLOSE SOFTWARE FOR UPDATE"
        Me.lblCloseSoftware.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 500
        '
        'frmElririoSystemsUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(421, 382)
        Me.Controls.Add(Me.lblCloseSoftware)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmElririoSystemsUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "ELRIRIO SYSTEMS - UPDATE"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtLocalServerPath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblProgressWebFiles As System.Windows.Forms.Label
    Friend WithEvents pBarWebFiles As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdLocalUpdate As System.Windows.Forms.Button
    Friend WithEvents cmdDownloadFromWeb As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents lblCloseSoftware As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
