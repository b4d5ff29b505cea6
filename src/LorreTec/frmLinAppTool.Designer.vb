Namespace LorreTec
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinAppTool
    Inherits System.Windows.Forms.Form

#Region "-----Components used-----"
    Private WithEvents btnExit As System.Windows.Forms.Button
    Private WithEvents btnCodeGen As System.Windows.Forms.Button
    Private WithEvents lbl_device As System.Windows.Forms.Label
    Private WithEvents cbo_device As System.Windows.Forms.ComboBox
    Private WithEvents btnConfigLDF As System.Windows.Forms.Button
    Private WithEvents btnConfigECU As System.Windows.Forms.Button
#End Region

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLinAppTool))
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnCodeGen = New System.Windows.Forms.Button
        Me.lbl_device = New System.Windows.Forms.Label
        Me.cbo_device = New System.Windows.Forms.ComboBox
        Me.btnConfigLDF = New System.Windows.Forms.Button
        Me.btnConfigECU = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label_Sys_Clk = New System.Windows.Forms.Label
        Me.txt_sys_clk = New System.Windows.Forms.TextBox
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(437, 143)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(142, 44)
        Me.btnExit.TabIndex = 11
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnCodeGen
        '
        Me.btnCodeGen.Location = New System.Drawing.Point(293, 143)
        Me.btnCodeGen.Name = "btnCodeGen"
        Me.btnCodeGen.Size = New System.Drawing.Size(142, 44)
        Me.btnCodeGen.TabIndex = 10
        Me.btnCodeGen.Text = "Code Generation"
        Me.btnCodeGen.UseVisualStyleBackColor = True
        '
        'lbl_device
        '
        Me.lbl_device.AutoSize = True
        Me.lbl_device.BackColor = System.Drawing.Color.Transparent
        Me.lbl_device.Location = New System.Drawing.Point(295, 41)
        Me.lbl_device.Name = "lbl_device"
        Me.lbl_device.Size = New System.Drawing.Size(88, 13)
        Me.lbl_device.TabIndex = 9
        Me.lbl_device.Text = "Device Selection"
        '
        'cbo_device
        '
        Me.cbo_device.FormattingEnabled = True
        Me.cbo_device.Items.AddRange(New Object() {"XC836", "XC835", "XC824", "XC822", "XC878", "XC874", "XC886"})
        Me.cbo_device.Location = New System.Drawing.Point(437, 33)
        Me.cbo_device.Name = "cbo_device"
        Me.cbo_device.Size = New System.Drawing.Size(142, 21)
        Me.cbo_device.TabIndex = 8
        '
        'btnConfigLDF
        '
        Me.btnConfigLDF.Location = New System.Drawing.Point(149, 143)
        Me.btnConfigLDF.Name = "btnConfigLDF"
        Me.btnConfigLDF.Size = New System.Drawing.Size(142, 44)
        Me.btnConfigLDF.TabIndex = 7
        Me.btnConfigLDF.Text = "LDF Configuration"
        Me.btnConfigLDF.UseVisualStyleBackColor = True
        '
        'btnConfigECU
        '
        Me.btnConfigECU.Location = New System.Drawing.Point(5, 143)
        Me.btnConfigECU.Name = "btnConfigECU"
        Me.btnConfigECU.Size = New System.Drawing.Size(142, 44)
        Me.btnConfigECU.TabIndex = 6
        Me.btnConfigECU.Text = "ECU Configuration"
        Me.btnConfigECU.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(584, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProjectToolStripMenuItem, Me.OpenProjectToolStripMenuItem, Me.ToolStripSeparator1, Me.SaveProjectToolStripMenuItem, Me.SaveAsProjectToolStripMenuItem, Me.ToolStripSeparator2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewProjectToolStripMenuItem
        '
        Me.NewProjectToolStripMenuItem.Name = "NewProjectToolStripMenuItem"
        Me.NewProjectToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.NewProjectToolStripMenuItem.Text = "&New Project"
        '
        'OpenProjectToolStripMenuItem
        '
        Me.OpenProjectToolStripMenuItem.Name = "OpenProjectToolStripMenuItem"
        Me.OpenProjectToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.OpenProjectToolStripMenuItem.Text = "&Open Project"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'SaveProjectToolStripMenuItem
        '
        Me.SaveProjectToolStripMenuItem.Name = "SaveProjectToolStripMenuItem"
        Me.SaveProjectToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SaveProjectToolStripMenuItem.Text = "&Save Project"
        '
        'SaveAsProjectToolStripMenuItem
        '
        Me.SaveAsProjectToolStripMenuItem.Name = "SaveAsProjectToolStripMenuItem"
        Me.SaveAsProjectToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SaveAsProjectToolStripMenuItem.Text = "Save &As Project ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(173, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = Global.LinAppTool.My.Resources.Resources.Pelrebex
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Location = New System.Drawing.Point(5, 33)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(170, 101)
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'Label_Sys_Clk
        '
        Me.Label_Sys_Clk.AutoSize = True
        Me.Label_Sys_Clk.BackColor = System.Drawing.Color.Transparent
        Me.Label_Sys_Clk.Location = New System.Drawing.Point(295, 85)
        Me.Label_Sys_Clk.Name = "Label_Sys_Clk"
        Me.Label_Sys_Clk.Size = New System.Drawing.Size(115, 13)
        Me.Label_Sys_Clk.TabIndex = 17
        Me.Label_Sys_Clk.Text = "Peripheral Clock (MHz)"
        '
        'txt_sys_clk
        '
        Me.txt_sys_clk.Enabled = False
        Me.txt_sys_clk.Location = New System.Drawing.Point(437, 85)
        Me.txt_sys_clk.MaxLength = 5
        Me.txt_sys_clk.Name = "txt_sys_clk"
        Me.txt_sys_clk.Size = New System.Drawing.Size(142, 20)
        Me.txt_sys_clk.TabIndex = 19
        '
        'frmLinAppTool
        '
        Me.ClientSize = New System.Drawing.Size(584, 196)
        Me.Controls.Add(Me.txt_sys_clk)
        Me.Controls.Add(Me.Label_Sys_Clk)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnCodeGen)
        Me.Controls.Add(Me.lbl_device)
        Me.Controls.Add(Me.cbo_device)
        Me.Controls.Add(Me.btnConfigLDF)
        Me.Controls.Add(Me.btnConfigECU)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLinAppTool"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LIN GUI Configurator"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveAsProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label_Sys_Clk As System.Windows.Forms.Label
    Friend WithEvents txt_sys_clk As System.Windows.Forms.TextBox
End Class
End Namespace
