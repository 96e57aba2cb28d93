<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSetDirs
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtWolf As System.Windows.Forms.TextBox
    Friend WithEvents txtET As System.Windows.Forms.TextBox
    Friend WithEvents fbd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdGetRtcwDir As System.Windows.Forms.Button
    Friend WithEvents cmdGetDirET As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtET = New System.Windows.Forms.TextBox
        Me.txtWolf = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdGetDirET = New System.Windows.Forms.Button
        Me.cmdGetRtcwDir = New System.Windows.Forms.Button
        Me.fbd = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "RTCW: Enemy Territory:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "RTCW:"
        '
        'txtET
        '
        Me.txtET.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtET.Location = New System.Drawing.Point(152, 14)
        Me.txtET.Name = "txtET"
        Me.txtET.Size = New System.Drawing.Size(272, 20)
        Me.txtET.TabIndex = 2
        Me.txtET.Text = ""
        '
        'txtWolf
        '
        Me.txtWolf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWolf.Location = New System.Drawing.Point(152, 46)
        Me.txtWolf.Name = "txtWolf"
        Me.txtWolf.Size = New System.Drawing.Size(272, 20)
        Me.txtWolf.TabIndex = 3
        Me.txtWolf.Text = ""
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Location = New System.Drawing.Point(360, 80)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 24)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Location = New System.Drawing.Point(288, 80)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(64, 24)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "OK"
        '
        'cmdGetDirET
        '
        Me.cmdGetDirET.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGetDirET.Location = New System.Drawing.Point(432, 12)
        Me.cmdGetDirET.Name = "cmdGetDirET"
        Me.cmdGetDirET.Size = New System.Drawing.Size(24, 24)
        Me.cmdGetDirET.TabIndex = 10
        Me.cmdGetDirET.Text = "..."
        '
        'cmdGetRtcwDir
        '
        Me.cmdGetRtcwDir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGetRtcwDir.Location = New System.Drawing.Point(432, 44)
        Me.cmdGetRtcwDir.Name = "cmdGetRtcwDir"
        Me.cmdGetRtcwDir.Size = New System.Drawing.Size(24, 24)
        Me.cmdGetRtcwDir.TabIndex = 11
        Me.cmdGetRtcwDir.Text = "..."
        '
        'fbd
        '
        Me.fbd.RootFolder = System.Environment.SpecialFolder.MyComputer
        Me.fbd.ShowNewFolderButton = False
        '
        'frmSetDirs
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(466, 117)
        Me.Controls.Add(Me.cmdGetRtcwDir)
        Me.Controls.Add(Me.cmdGetDirET)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtWolf)
        Me.Controls.Add(Me.txtET)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetDirs"
        Me.Text = "Set Game Directory"
        Me.ResumeLayout(False)

    End Sub

End Class
