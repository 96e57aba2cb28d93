<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddEdit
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
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblServers As System.Windows.Forms.Label
    Friend WithEvents txtname As System.Windows.Forms.TextBox
    Friend WithEvents txtip As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtport As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtpassword As System.Windows.Forms.TextBox
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbVersion As System.Windows.Forms.ComboBox
    Friend WithEvents grpServerInfo As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpButtons As System.Windows.Forms.GroupBox
    Friend WithEvents cbMod As System.Windows.Forms.ComboBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddEdit))
        Me.txtDetails = New System.Windows.Forms.TextBox
        Me.lbl2 = New System.Windows.Forms.Label
        Me.lbl1 = New System.Windows.Forms.Label
        Me.lblServers = New System.Windows.Forms.Label
        Me.txtname = New System.Windows.Forms.TextBox
        Me.txtip = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtport = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtpassword = New System.Windows.Forms.TextBox
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.cbVersion = New System.Windows.Forms.ComboBox
        Me.grpServerInfo = New System.Windows.Forms.GroupBox
        Me.cbMod = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.grpButtons = New System.Windows.Forms.GroupBox
        Me.grpServerInfo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDetails
        '
        Me.txtDetails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDetails.Location = New System.Drawing.Point(16, 24)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.Size = New System.Drawing.Size(400, 80)
        Me.txtDetails.TabIndex = 0
        Me.txtDetails.Text = ""
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.BackColor = System.Drawing.Color.White
        Me.lbl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.Location = New System.Drawing.Point(240, 56)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(30, 16)
        Me.lbl2.TabIndex = 4
        Me.lbl2.Text = "Mod:"
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.BackColor = System.Drawing.Color.White
        Me.lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(16, 56)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(22, 16)
        Me.lbl1.TabIndex = 2
        Me.lbl1.Text = "I.P."
        '
        'lblServers
        '
        Me.lblServers.AutoSize = True
        Me.lblServers.BackColor = System.Drawing.Color.White
        Me.lblServers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServers.Location = New System.Drawing.Point(16, 24)
        Me.lblServers.Name = "lblServers"
        Me.lblServers.Size = New System.Drawing.Size(39, 16)
        Me.lblServers.TabIndex = 0
        Me.lblServers.Text = "Name:"
        '
        'txtname
        '
        Me.txtname.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtname.Location = New System.Drawing.Point(88, 24)
        Me.txtname.MaxLength = 255
        Me.txtname.Name = "txtname"
        Me.txtname.Size = New System.Drawing.Size(328, 20)
        Me.txtname.TabIndex = 1
        Me.txtname.Text = ""
        '
        'txtip
        '
        Me.txtip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtip.Location = New System.Drawing.Point(88, 56)
        Me.txtip.MaxLength = 255
        Me.txtip.Name = "txtip"
        Me.txtip.Size = New System.Drawing.Size(128, 20)
        Me.txtip.TabIndex = 3
        Me.txtip.Text = ""
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Location = New System.Drawing.Point(272, 24)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(64, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Location = New System.Drawing.Point(352, 24)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(240, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Port:"
        '
        'txtport
        '
        Me.txtport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtport.Location = New System.Drawing.Point(288, 88)
        Me.txtport.MaxLength = 50
        Me.txtport.Name = "txtport"
        Me.txtport.Size = New System.Drawing.Size(128, 20)
        Me.txtport.TabIndex = 9
        Me.txtport.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Password:"
        '
        'txtpassword
        '
        Me.txtpassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtpassword.Location = New System.Drawing.Point(88, 120)
        Me.txtpassword.MaxLength = 50
        Me.txtpassword.Name = "txtpassword"
        Me.txtpassword.Size = New System.Drawing.Size(128, 20)
        Me.txtpassword.TabIndex = 11
        Me.txtpassword.Text = ""
        '
        'il
        '
        Me.il.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.il.ImageSize = New System.Drawing.Size(73, 36)
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Version:"
        '
        'cbVersion
        '
        Me.cbVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVersion.Location = New System.Drawing.Point(88, 88)
        Me.cbVersion.Name = "cbVersion"
        Me.cbVersion.Size = New System.Drawing.Size(128, 21)
        Me.cbVersion.TabIndex = 7
        '
        'grpServerInfo
        '
        Me.grpServerInfo.Controls.Add(Me.cbMod)
        Me.grpServerInfo.Controls.Add(Me.txtname)
        Me.grpServerInfo.Controls.Add(Me.txtip)
        Me.grpServerInfo.Controls.Add(Me.cbVersion)
        Me.grpServerInfo.Controls.Add(Me.Label1)
        Me.grpServerInfo.Controls.Add(Me.Label2)
        Me.grpServerInfo.Controls.Add(Me.txtpassword)
        Me.grpServerInfo.Controls.Add(Me.Label3)
        Me.grpServerInfo.Controls.Add(Me.lbl2)
        Me.grpServerInfo.Controls.Add(Me.lbl1)
        Me.grpServerInfo.Controls.Add(Me.txtport)
        Me.grpServerInfo.Controls.Add(Me.lblServers)
        Me.grpServerInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpServerInfo.Location = New System.Drawing.Point(0, 0)
        Me.grpServerInfo.Name = "grpServerInfo"
        Me.grpServerInfo.Size = New System.Drawing.Size(434, 160)
        Me.grpServerInfo.TabIndex = 0
        Me.grpServerInfo.TabStop = False
        Me.grpServerInfo.Text = "Server Information"
        '
        'cbMod
        '
        Me.cbMod.Items.AddRange(New Object() {"ET Fortress", "ET Pro", "Shrub", "True Combat", "Ultra Shrub", "Wegin"})
        Me.cbMod.Location = New System.Drawing.Point(288, 56)
        Me.cbMod.Name = "cbMod"
        Me.cbMod.Size = New System.Drawing.Size(128, 21)
        Me.cbMod.TabIndex = 5
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDetails)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 160)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(434, 120)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Server Extra Details"
        '
        'grpButtons
        '
        Me.grpButtons.Controls.Add(Me.cmdOK)
        Me.grpButtons.Controls.Add(Me.cmdCancel)
        Me.grpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpButtons.Location = New System.Drawing.Point(0, 280)
        Me.grpButtons.Name = "grpButtons"
        Me.grpButtons.Size = New System.Drawing.Size(434, 63)
        Me.grpButtons.TabIndex = 2
        Me.grpButtons.TabStop = False
        '
        'frmAddEdit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(434, 343)
        Me.Controls.Add(Me.grpButtons)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpServerInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.grpServerInfo.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.grpButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
