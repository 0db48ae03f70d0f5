Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cboMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cboLogFile As System.Windows.Forms.ComboBox
    Friend WithEvents btnMoveFiles As System.Windows.Forms.Label
    Friend WithEvents picButtonDown As System.Windows.Forms.PictureBox
    Friend WithEvents lblDir As System.Windows.Forms.Label
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents btnAbout As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Label
    Friend WithEvents picNormal As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.cboMethod = New System.Windows.Forms.ComboBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.cboLogFile = New System.Windows.Forms.ComboBox
        Me.btnMoveFiles = New System.Windows.Forms.Label
        Me.lblDir = New System.Windows.Forms.Label
        Me.btnAbout = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Label
        Me.picButtonDown = New System.Windows.Forms.PictureBox
        Me.picNormal = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'cboMethod
        '
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.Location = New System.Drawing.Point(184, 145)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(224, 21)
        Me.cboMethod.TabIndex = 2
        '
        'cboMode
        '
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.Location = New System.Drawing.Point(184, 120)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(224, 21)
        Me.cboMode.TabIndex = 1
        '
        'cboLogFile
        '
        Me.cboLogFile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLogFile.Location = New System.Drawing.Point(184, 170)
        Me.cboLogFile.Name = "cboLogFile"
        Me.cboLogFile.Size = New System.Drawing.Size(224, 21)
        Me.cboLogFile.TabIndex = 3
        '
        'btnMoveFiles
        '
        Me.btnMoveFiles.BackColor = System.Drawing.Color.Transparent
        Me.btnMoveFiles.Location = New System.Drawing.Point(23, 200)
        Me.btnMoveFiles.Name = "btnMoveFiles"
        Me.btnMoveFiles.Size = New System.Drawing.Size(379, 26)
        Me.btnMoveFiles.TabIndex = 4
        '
        'lblDir
        '
        Me.lblDir.BackColor = System.Drawing.Color.Transparent
        Me.lblDir.ForeColor = System.Drawing.SystemColors.Control
        Me.lblDir.Location = New System.Drawing.Point(21, 48)
        Me.lblDir.Name = "lblDir"
        Me.lblDir.Size = New System.Drawing.Size(387, 64)
        Me.lblDir.TabIndex = 0
        Me.lblDir.Text = "Click To Select Directory"
        Me.lblDir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnAbout
        '
        Me.btnAbout.BackColor = System.Drawing.Color.Transparent
        Me.btnAbout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnAbout.ForeColor = System.Drawing.SystemColors.Control
        Me.btnAbout.Location = New System.Drawing.Point(381, 15)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(16, 16)
        Me.btnAbout.TabIndex = 0
        Me.btnAbout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Transparent
        Me.btnExit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnExit.ForeColor = System.Drawing.SystemColors.Control
        Me.btnExit.Location = New System.Drawing.Point(403, 15)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(16, 16)
        Me.btnExit.TabIndex = 0
        Me.btnExit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picButtonDown
        '
        Me.picButtonDown.Image = CType(resources.GetObject("picButtonDown.Image"), System.Drawing.Image)
        Me.picButtonDown.Location = New System.Drawing.Point(8, 128)
        Me.picButtonDown.Name = "picButtonDown"
        Me.picButtonDown.Size = New System.Drawing.Size(16, 50)
        Me.picButtonDown.TabIndex = 5
        Me.picButtonDown.TabStop = False
        '
        'picNormal
        '
        Me.picNormal.Image = CType(resources.GetObject("picNormal.Image"), System.Drawing.Image)
        Me.picNormal.Location = New System.Drawing.Point(32, 128)
        Me.picNormal.Name = "picNormal"
        Me.picNormal.Size = New System.Drawing.Size(16, 50)
        Me.picNormal.TabIndex = 6
        Me.picNormal.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(434, 248)
        Me.Controls.Add(Me.picNormal)
        Me.Controls.Add(Me.picButtonDown)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.lblDir)
        Me.Controls.Add(Me.btnMoveFiles)
        Me.Controls.Add(Me.cboLogFile)
        Me.Controls.Add(Me.cboMode)
        Me.Controls.Add(Me.cboMethod)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File reOrganizer"
        Me.TransparencyKey = System.Drawing.Color.Lime
        Me.ResumeLayout(False)

    End Sub

End Class
