<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SetKey
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_SetKey))
        Me.p_Top = New System.Windows.Forms.Panel()
        Me.p_Logo = New System.Windows.Forms.PictureBox()
        Me.lab_Title = New System.Windows.Forms.Label()
        Me.p_bottom = New System.Windows.Forms.Panel()
        Me.lab_xx = New System.Windows.Forms.Label()
        Me.butt_Yes = New System.Windows.Forms.Button()
        Me.butt_quit = New System.Windows.Forms.Button()
        Me.lab_Key = New System.Windows.Forms.Label()
        Me.lab_sm1 = New System.Windows.Forms.Label()
        Me.lab_Sm2 = New System.Windows.Forms.Label()
        Me.p_Top.SuspendLayout()
        CType(Me.p_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_bottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'p_Top
        '
        Me.p_Top.BackColor = System.Drawing.Color.WhiteSmoke
        Me.p_Top.Controls.Add(Me.p_Logo)
        Me.p_Top.Controls.Add(Me.lab_Title)
        Me.p_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_Top.Location = New System.Drawing.Point(0, 0)
        Me.p_Top.Name = "p_Top"
        Me.p_Top.Size = New System.Drawing.Size(497, 87)
        Me.p_Top.TabIndex = 2
        '
        'p_Logo
        '
        Me.p_Logo.Dock = System.Windows.Forms.DockStyle.Left
        Me.p_Logo.Image = CType(resources.GetObject("p_Logo.Image"), System.Drawing.Image)
        Me.p_Logo.Location = New System.Drawing.Point(0, 0)
        Me.p_Logo.Name = "p_Logo"
        Me.p_Logo.Size = New System.Drawing.Size(94, 87)
        Me.p_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.p_Logo.TabIndex = 1
        Me.p_Logo.TabStop = False
        '
        'lab_Title
        '
        Me.lab_Title.AutoSize = True
        Me.lab_Title.Font = New System.Drawing.Font("微软雅黑", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lab_Title.Location = New System.Drawing.Point(99, 12)
        Me.lab_Title.Name = "lab_Title"
        Me.lab_Title.Size = New System.Drawing.Size(268, 64)
        Me.lab_Title.TabIndex = 0
        Me.lab_Title.Text = "快捷键设置"
        '
        'p_bottom
        '
        Me.p_bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.p_bottom.Controls.Add(Me.lab_xx)
        Me.p_bottom.Controls.Add(Me.butt_Yes)
        Me.p_bottom.Controls.Add(Me.butt_quit)
        Me.p_bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.p_bottom.Location = New System.Drawing.Point(0, 226)
        Me.p_bottom.Name = "p_bottom"
        Me.p_bottom.Size = New System.Drawing.Size(497, 65)
        Me.p_bottom.TabIndex = 3
        '
        'lab_xx
        '
        Me.lab_xx.AutoSize = True
        Me.lab_xx.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_xx.ForeColor = System.Drawing.Color.White
        Me.lab_xx.Location = New System.Drawing.Point(3, 23)
        Me.lab_xx.Name = "lab_xx"
        Me.lab_xx.Size = New System.Drawing.Size(250, 20)
        Me.lab_xx.TabIndex = 7
        Me.lab_xx.Text = "(回车键和Esc键是保留按键将不被接受)"
        '
        'butt_Yes
        '
        Me.butt_Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butt_Yes.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_Yes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Yes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_Yes.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Yes.ForeColor = System.Drawing.Color.White
        Me.butt_Yes.Location = New System.Drawing.Point(277, 3)
        Me.butt_Yes.Name = "butt_Yes"
        Me.butt_Yes.Size = New System.Drawing.Size(105, 57)
        Me.butt_Yes.TabIndex = 1
        Me.butt_Yes.TabStop = False
        Me.butt_Yes.Text = "确认"
        Me.butt_Yes.UseVisualStyleBackColor = False
        '
        'butt_quit
        '
        Me.butt_quit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butt_quit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_quit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_quit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_quit.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_quit.ForeColor = System.Drawing.Color.White
        Me.butt_quit.Location = New System.Drawing.Point(389, 3)
        Me.butt_quit.Name = "butt_quit"
        Me.butt_quit.Size = New System.Drawing.Size(105, 57)
        Me.butt_quit.TabIndex = 0
        Me.butt_quit.TabStop = False
        Me.butt_quit.Text = "退出"
        Me.butt_quit.UseVisualStyleBackColor = False
        '
        'lab_Key
        '
        Me.lab_Key.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Key.ForeColor = System.Drawing.Color.Magenta
        Me.lab_Key.Location = New System.Drawing.Point(4, 97)
        Me.lab_Key.Name = "lab_Key"
        Me.lab_Key.Size = New System.Drawing.Size(488, 72)
        Me.lab_Key.TabIndex = 5
        Me.lab_Key.Text = "Ctlr+Alt+Shift+F8"
        Me.lab_Key.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lab_sm1
        '
        Me.lab_sm1.AutoSize = True
        Me.lab_sm1.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_sm1.ForeColor = System.Drawing.Color.Blue
        Me.lab_sm1.Location = New System.Drawing.Point(105, 173)
        Me.lab_sm1.Name = "lab_sm1"
        Me.lab_sm1.Size = New System.Drawing.Size(289, 20)
        Me.lab_sm1.TabIndex = 6
        Me.lab_sm1.Text = "请按键...(同时按Ctrl,Alt,Shift可以设置组合键)"
        '
        'lab_Sm2
        '
        Me.lab_Sm2.AutoSize = True
        Me.lab_Sm2.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Sm2.ForeColor = System.Drawing.Color.Blue
        Me.lab_Sm2.Location = New System.Drawing.Point(142, 193)
        Me.lab_Sm2.Name = "lab_Sm2"
        Me.lab_Sm2.Size = New System.Drawing.Size(216, 20)
        Me.lab_Sm2.TabIndex = 7
        Me.lab_Sm2.Text = "按回车键【确认】Esc键 【取消】"
        '
        'frm_SetKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(497, 291)
        Me.ControlBox = False
        Me.Controls.Add(Me.lab_Sm2)
        Me.Controls.Add(Me.lab_sm1)
        Me.Controls.Add(Me.lab_Key)
        Me.Controls.Add(Me.p_bottom)
        Me.Controls.Add(Me.p_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frm_SetKey"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.p_Top.ResumeLayout(False)
        Me.p_Top.PerformLayout()
        CType(Me.p_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_bottom.ResumeLayout(False)
        Me.p_bottom.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents p_Top As System.Windows.Forms.Panel
    Friend WithEvents lab_Title As System.Windows.Forms.Label
    Friend WithEvents p_bottom As System.Windows.Forms.Panel
    Friend WithEvents butt_quit As System.Windows.Forms.Button
    Friend WithEvents butt_Yes As System.Windows.Forms.Button
    Friend WithEvents lab_Key As System.Windows.Forms.Label
    Friend WithEvents lab_xx As System.Windows.Forms.Label
    Friend WithEvents lab_sm1 As System.Windows.Forms.Label
    Friend WithEvents lab_Sm2 As System.Windows.Forms.Label
    Friend WithEvents p_Logo As System.Windows.Forms.PictureBox
End Class
