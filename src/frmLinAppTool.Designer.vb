<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinAppTool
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
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnCodeGen = New System.Windows.Forms.Button()
        Me.lbl_device = New System.Windows.Forms.Label()
        Me.cbo_device = New System.Windows.Forms.ComboBox()
        Me.btnConfigLDF = New System.Windows.Forms.Button()
        Me.btnConfigECU = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(419, 98)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(130, 44)
        Me.btnExit.TabIndex = 11
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnCodeGen
        '
        Me.btnCodeGen.Location = New System.Drawing.Point(283, 98)
        Me.btnCodeGen.Name = "btnCodeGen"
        Me.btnCodeGen.Size = New System.Drawing.Size(130, 44)
        Me.btnCodeGen.TabIndex = 10
        Me.btnCodeGen.Text = "Code Generation"
        Me.btnCodeGen.UseVisualStyleBackColor = True
        '
        'lbl_device
        '
        Me.lbl_device.AutoSize = True
        Me.lbl_device.Location = New System.Drawing.Point(24, 25)
        Me.lbl_device.Name = "lbl_device"
        Me.lbl_device.Size = New System.Drawing.Size(88, 13)
        Me.lbl_device.TabIndex = 9
        Me.lbl_device.Text = "Device Selection"
        '
        'cbo_device
        '
        Me.cbo_device.FormattingEnabled = True
        Me.cbo_device.Items.AddRange(New Object() {"TLE9832"})
        Me.cbo_device.Location = New System.Drawing.Point(147, 17)
        Me.cbo_device.Name = "cbo_device"
        Me.cbo_device.Size = New System.Drawing.Size(130, 21)
        Me.cbo_device.TabIndex = 8
        '
        'btnConfigLDF
        '
        Me.btnConfigLDF.Location = New System.Drawing.Point(147, 98)
        Me.btnConfigLDF.Name = "btnConfigLDF"
        Me.btnConfigLDF.Size = New System.Drawing.Size(130, 44)
        Me.btnConfigLDF.TabIndex = 7
        Me.btnConfigLDF.Text = "LDF Configuration"
        Me.btnConfigLDF.UseVisualStyleBackColor = True
        '
        'btnConfigECU
        '
        Me.btnConfigECU.Location = New System.Drawing.Point(11, 98)
        Me.btnConfigECU.Name = "btnConfigECU"
        Me.btnConfigECU.Size = New System.Drawing.Size(130, 44)
        Me.btnConfigECU.TabIndex = 6
        Me.btnConfigECU.Text = "ECU Configuration"
        Me.btnConfigECU.UseVisualStyleBackColor = True
        '
        'frmLinAppTool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 160)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnCodeGen)
        Me.Controls.Add(Me.lbl_device)
        Me.Controls.Add(Me.cbo_device)
        Me.Controls.Add(Me.btnConfigLDF)
        Me.Controls.Add(Me.btnConfigECU)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLinAppTool"
        Me.Text = "Lin Description File Configurator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents btnExit As System.Windows.Forms.Button
    Private WithEvents btnCodeGen As System.Windows.Forms.Button
    Private WithEvents lbl_device As System.Windows.Forms.Label
    Private WithEvents cbo_device As System.Windows.Forms.ComboBox
    Private WithEvents btnConfigLDF As System.Windows.Forms.Button
    Private WithEvents btnConfigECU As System.Windows.Forms.Button

End Class
