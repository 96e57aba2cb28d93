<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblGame As System.Windows.Forms.Label
    Friend WithEvents cbGame As System.Windows.Forms.ComboBox
    Friend WithEvents lstServers As System.Windows.Forms.ListBox
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdDirs As System.Windows.Forms.Button
    Friend WithEvents cmdSettings As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblGame = New System.Windows.Forms.Label
        Me.cbGame = New System.Windows.Forms.ComboBox
        Me.lstServers = New System.Windows.Forms.ListBox
        Me.cmdNew = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdDirs = New System.Windows.Forms.Button
        Me.cmdSettings = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblGame
        '
        Me.lblGame.AutoSize = True
        Me.lblGame.Location = New System.Drawing.Point(16, 16)
        Me.lblGame.Name = "lblGame"
        Me.lblGame.Size = New System.Drawing.Size(38, 16)
        Me.lblGame.TabIndex = 0
        Me.lblGame.Text = "Game:"
        '
        'cbGame
        '
        Me.cbGame.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGame.Items.AddRange(New Object() {"ET", "WOLF"})
        Me.cbGame.Location = New System.Drawing.Point(64, 12)
        Me.cbGame.Name = "cbGame"
        Me.cbGame.Size = New System.Drawing.Size(96, 21)
        Me.cbGame.TabIndex = 1
        '
        'lstServers
        '
        Me.lstServers.Location = New System.Drawing.Point(16, 40)
        Me.lstServers.Name = "lstServers"
        Me.lstServers.Size = New System.Drawing.Size(264, 225)
        Me.lstServers.TabIndex = 2
        '
        'cmdNew
        '
        Me.cmdNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNew.Location = New System.Drawing.Point(296, 40)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(88, 24)
        Me.cmdNew.TabIndex = 3
        Me.cmdNew.Text = "New"
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEdit.Location = New System.Drawing.Point(296, 72)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(88, 24)
        Me.cmdEdit.TabIndex = 4
        Me.cmdEdit.Text = "Edit"
        '
        'cmdDirs
        '
        Me.cmdDirs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDirs.Location = New System.Drawing.Point(296, 104)
        Me.cmdDirs.Name = "cmdDirs"
        Me.cmdDirs.Size = New System.Drawing.Size(88, 24)
        Me.cmdDirs.TabIndex = 5
        Me.cmdDirs.Text = "Directories"
        '
        'cmdSettings
        '
        Me.cmdSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSettings.Location = New System.Drawing.Point(296, 136)
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(88, 24)
        Me.cmdSettings.TabIndex = 6
        Me.cmdSettings.Text = "Settings"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(400, 280)
        Me.Controls.Add(Me.cmdSettings)
        Me.Controls.Add(Me.cmdDirs)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.lstServers)
        Me.Controls.Add(Me.cbGame)
        Me.Controls.Add(Me.lblGame)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "X-Loader"
        Me.ResumeLayout(False)

    End Sub

End Class
