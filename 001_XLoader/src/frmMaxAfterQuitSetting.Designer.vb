<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaxAfterQuitSetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbMaxAfterQuit As System.Windows.Forms.CheckBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents txtCI As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpHover As System.Windows.Forms.GroupBox
    Friend WithEvents cbHover As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents grpAutoConnect As GroupBox
    Friend WithEvents grpButtons As GroupBox
    Friend WithEvents cbAutoConnect As CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCI = New System.Windows.Forms.TextBox()
        Me.cbMaxAfterQuit = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpHover = New System.Windows.Forms.GroupBox()
        Me.cbHover = New System.Windows.Forms.CheckBox()
        Me.grpAutoConnect = New System.Windows.Forms.GroupBox()
        Me.grpButtons = New System.Windows.Forms.GroupBox()
        Me.cbAutoConnect = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.grpHover.SuspendLayout()
        Me.grpAutoConnect.SuspendLayout()
        Me.grpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Check Intervals (Secs):"
        '
        'txtCI
        '
        Me.txtCI.Location = New System.Drawing.Point(152, 64)
        Me.txtCI.Name = "txtCI"
        Me.txtCI.Size = New System.Drawing.Size(64, 20)
        Me.txtCI.TabIndex = 1
        Me.txtCI.Text = "0"
        Me.txtCI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbMaxAfterQuit
        '
        Me.cbMaxAfterQuit.Location = New System.Drawing.Point(16, 32)
        Me.cbMaxAfterQuit.Name = "cbMaxAfterQuit"
        Me.cbMaxAfterQuit.Size = New System.Drawing.Size(200, 24)
        Me.cbMaxAfterQuit.TabIndex = 2
        Me.cbMaxAfterQuit.Text = "Restore X-Loader After Game Quit"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(144, 24)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(16, 24)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.TabIndex = 4
        Me.cmdSave.Text = "Save"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtCI)
        Me.GroupBox1.Controls.Add(Me.cbMaxAfterQuit)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(234, 128)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Restore Settings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "*This option may cause lag"
        '
        'grpHover
        '
        Me.grpHover.Controls.Add(Me.cbHover)
        Me.grpHover.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpHover.Location = New System.Drawing.Point(0, 128)
        Me.grpHover.Name = "grpHover"
        Me.grpHover.Size = New System.Drawing.Size(234, 60)
        Me.grpHover.TabIndex = 6
        Me.grpHover.TabStop = False
        Me.grpHover.Text = "Hover Selection Settings"
        '
        'cbHover
        '
        Me.cbHover.Location = New System.Drawing.Point(16, 24)
        Me.cbHover.Name = "cbHover"
        Me.cbHover.TabIndex = 0
        Me.cbHover.Text = "On"
        '
        'grpAutoConnect
        '
        Me.grpAutoConnect.Controls.Add(Me.cbAutoConnect)
        Me.grpAutoConnect.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpAutoConnect.Location = New System.Drawing.Point(0, 188)
        Me.grpAutoConnect.Name = "grpAutoConnect"
        Me.grpAutoConnect.Size = New System.Drawing.Size(234, 64)
        Me.grpAutoConnect.TabIndex = 7
        Me.grpAutoConnect.TabStop = False
        Me.grpAutoConnect.Text = "Auto-connect Setting"
        '
        'grpButtons
        '
        Me.grpButtons.Controls.Add(Me.cmdSave)
        Me.grpButtons.Controls.Add(Me.cmdCancel)
        Me.grpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpButtons.Location = New System.Drawing.Point(0, 252)
        Me.grpButtons.Name = "grpButtons"
        Me.grpButtons.Size = New System.Drawing.Size(234, 59)
        Me.grpButtons.TabIndex = 8
        Me.grpButtons.TabStop = False
        '
        'cbAutoConnect
        '
        Me.cbAutoConnect.Location = New System.Drawing.Point(16, 20)
        Me.cbAutoConnect.Name = "cbAutoConnect"
        Me.cbAutoConnect.TabIndex = 1
        Me.cbAutoConnect.Text = "On"
        '
        'frmMaxAfterQuitSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(234, 311)
        Me.Controls.Add(Me.grpButtons)
        Me.Controls.Add(Me.grpAutoConnect)
        Me.Controls.Add(Me.grpHover)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMaxAfterQuitSetting"
        Me.Text = "Program Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpHover.ResumeLayout(False)
        Me.grpAutoConnect.ResumeLayout(False)
        Me.grpButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
