<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Set_QyInfo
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Set_QyInfo))
        Me.p_All = New System.Windows.Forms.Panel
        Me.lab_s3 = New System.Windows.Forms.Label
        Me.lab_s2 = New System.Windows.Forms.Label
        Me.lab_s1 = New System.Windows.Forms.Label
        Me.text_QySkBz = New System.Windows.Forms.TextBox
        Me.text_QySkj = New System.Windows.Forms.TextBox
        Me.text_QyMc = New System.Windows.Forms.TextBox
        Me.p_bottom = New System.Windows.Forms.Panel
        Me.lab_xx = New System.Windows.Forms.Label
        Me.butt_Yes = New System.Windows.Forms.Button
        Me.butt_quit = New System.Windows.Forms.Button
        Me.lab_QySkSm = New System.Windows.Forms.Label
        Me.lab_QySkjSm = New System.Windows.Forms.Label
        Me.lab_QyMcSm = New System.Windows.Forms.Label
        Me.p_Top = New System.Windows.Forms.Panel
        Me.p_Logo = New System.Windows.Forms.PictureBox
        Me.lab_Title = New System.Windows.Forms.Label
        Me.p_All.SuspendLayout()
        Me.p_bottom.SuspendLayout()
        Me.p_Top.SuspendLayout()
        CType(Me.p_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'p_All
        '
        Me.p_All.BackColor = System.Drawing.Color.White
        Me.p_All.Controls.Add(Me.lab_s3)
        Me.p_All.Controls.Add(Me.lab_s2)
        Me.p_All.Controls.Add(Me.lab_s1)
        Me.p_All.Controls.Add(Me.text_QySkBz)
        Me.p_All.Controls.Add(Me.text_QySkj)
        Me.p_All.Controls.Add(Me.text_QyMc)
        Me.p_All.Controls.Add(Me.p_bottom)
        Me.p_All.Controls.Add(Me.lab_QySkSm)
        Me.p_All.Controls.Add(Me.lab_QySkjSm)
        Me.p_All.Controls.Add(Me.lab_QyMcSm)
        Me.p_All.Controls.Add(Me.p_Top)
        Me.p_All.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_All.Location = New System.Drawing.Point(1, 1)
        Me.p_All.Name = "p_All"
        Me.p_All.Size = New System.Drawing.Size(535, 397)
        Me.p_All.TabIndex = 0
        '
        'lab_s3
        '
        Me.lab_s3.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_s3.ForeColor = System.Drawing.Color.Gray
        Me.lab_s3.Location = New System.Drawing.Point(125, 249)
        Me.lab_s3.Name = "lab_s3"
        Me.lab_s3.Size = New System.Drawing.Size(404, 59)
        Me.lab_s3.TabIndex = 25
        Me.lab_s3.Text = "标志号:在支付时生成的订单号使用" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          以区分不同的收款信息" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          " & _
            "企业自己定制"
        Me.lab_s3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_s2
        '
        Me.lab_s2.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_s2.ForeColor = System.Drawing.Color.Gray
        Me.lab_s2.Location = New System.Drawing.Point(125, 191)
        Me.lab_s2.Name = "lab_s2"
        Me.lab_s2.Size = New System.Drawing.Size(404, 16)
        Me.lab_s2.TabIndex = 24
        Me.lab_s2.Text = "输入收款机器的编号,多台机器设置不同编号"
        Me.lab_s2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_s1
        '
        Me.lab_s1.Font = New System.Drawing.Font("微软雅黑", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_s1.ForeColor = System.Drawing.Color.Gray
        Me.lab_s1.Location = New System.Drawing.Point(116, 131)
        Me.lab_s1.Name = "lab_s1"
        Me.lab_s1.Size = New System.Drawing.Size(413, 16)
        Me.lab_s1.TabIndex = 23
        Me.lab_s1.Text = "您的企业名称(eg:xxxx超市,xxxx便利店,xxxx酒店,xxxx专卖店)"
        Me.lab_s1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'text_QySkBz
        '
        Me.text_QySkBz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.text_QySkBz.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.text_QySkBz.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.text_QySkBz.Location = New System.Drawing.Point(115, 212)
        Me.text_QySkBz.Name = "text_QySkBz"
        Me.text_QySkBz.Size = New System.Drawing.Size(417, 34)
        Me.text_QySkBz.TabIndex = 21
        Me.text_QySkBz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'text_QySkj
        '
        Me.text_QySkj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.text_QySkj.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.text_QySkj.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.text_QySkj.Location = New System.Drawing.Point(115, 153)
        Me.text_QySkj.Name = "text_QySkj"
        Me.text_QySkj.Size = New System.Drawing.Size(417, 34)
        Me.text_QySkj.TabIndex = 20
        Me.text_QySkj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'text_QyMc
        '
        Me.text_QyMc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.text_QyMc.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.text_QyMc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.text_QyMc.Location = New System.Drawing.Point(115, 92)
        Me.text_QyMc.Name = "text_QyMc"
        Me.text_QyMc.Size = New System.Drawing.Size(417, 34)
        Me.text_QyMc.TabIndex = 19
        Me.text_QyMc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'p_bottom
        '
        Me.p_bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.p_bottom.Controls.Add(Me.lab_xx)
        Me.p_bottom.Controls.Add(Me.butt_Yes)
        Me.p_bottom.Controls.Add(Me.butt_quit)
        Me.p_bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.p_bottom.Location = New System.Drawing.Point(0, 332)
        Me.p_bottom.Name = "p_bottom"
        Me.p_bottom.Size = New System.Drawing.Size(535, 65)
        Me.p_bottom.TabIndex = 18
        '
        'lab_xx
        '
        Me.lab_xx.AutoSize = True
        Me.lab_xx.Font = New System.Drawing.Font("微软雅黑", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_xx.ForeColor = System.Drawing.Color.White
        Me.lab_xx.Location = New System.Drawing.Point(7, 19)
        Me.lab_xx.Name = "lab_xx"
        Me.lab_xx.Size = New System.Drawing.Size(302, 25)
        Me.lab_xx.TabIndex = 8
        Me.lab_xx.Text = "(按F10保存 按Esc取消 按Tab跳格)"
        '
        'butt_Yes
        '
        Me.butt_Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butt_Yes.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_Yes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_Yes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_Yes.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Yes.ForeColor = System.Drawing.Color.White
        Me.butt_Yes.Location = New System.Drawing.Point(315, 3)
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
        Me.butt_quit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_quit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.butt_quit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butt_quit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_quit.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_quit.ForeColor = System.Drawing.Color.White
        Me.butt_quit.Location = New System.Drawing.Point(427, 3)
        Me.butt_quit.Name = "butt_quit"
        Me.butt_quit.Size = New System.Drawing.Size(105, 57)
        Me.butt_quit.TabIndex = 0
        Me.butt_quit.TabStop = False
        Me.butt_quit.Text = "退出"
        Me.butt_quit.UseVisualStyleBackColor = False
        '
        'lab_QySkSm
        '
        Me.lab_QySkSm.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_QySkSm.ForeColor = System.Drawing.Color.Black
        Me.lab_QySkSm.Location = New System.Drawing.Point(3, 220)
        Me.lab_QySkSm.Name = "lab_QySkSm"
        Me.lab_QySkSm.Size = New System.Drawing.Size(106, 21)
        Me.lab_QySkSm.TabIndex = 16
        Me.lab_QySkSm.Text = "收款标志:"
        Me.lab_QySkSm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_QySkjSm
        '
        Me.lab_QySkjSm.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_QySkjSm.ForeColor = System.Drawing.Color.Black
        Me.lab_QySkjSm.Location = New System.Drawing.Point(3, 159)
        Me.lab_QySkjSm.Name = "lab_QySkjSm"
        Me.lab_QySkjSm.Size = New System.Drawing.Size(106, 21)
        Me.lab_QySkjSm.TabIndex = 15
        Me.lab_QySkjSm.Text = "收款机编号:"
        Me.lab_QySkjSm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lab_QyMcSm
        '
        Me.lab_QyMcSm.Font = New System.Drawing.Font("微软雅黑", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_QyMcSm.ForeColor = System.Drawing.Color.Black
        Me.lab_QyMcSm.Location = New System.Drawing.Point(3, 98)
        Me.lab_QyMcSm.Name = "lab_QyMcSm"
        Me.lab_QyMcSm.Size = New System.Drawing.Size(106, 22)
        Me.lab_QyMcSm.TabIndex = 14
        Me.lab_QyMcSm.Text = "企业名称:"
        Me.lab_QyMcSm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'p_Top
        '
        Me.p_Top.BackColor = System.Drawing.Color.WhiteSmoke
        Me.p_Top.Controls.Add(Me.p_Logo)
        Me.p_Top.Controls.Add(Me.lab_Title)
        Me.p_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_Top.Location = New System.Drawing.Point(0, 0)
        Me.p_Top.Name = "p_Top"
        Me.p_Top.Size = New System.Drawing.Size(535, 87)
        Me.p_Top.TabIndex = 3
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
        Me.lab_Title.Size = New System.Drawing.Size(220, 64)
        Me.lab_Title.TabIndex = 0
        Me.lab_Title.Text = "企业信息"
        '
        'frm_Set_QyInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CancelButton = Me.butt_quit
        Me.ClientSize = New System.Drawing.Size(537, 399)
        Me.Controls.Add(Me.p_All)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frm_Set_QyInfo"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frm_Set_Ali88"
        Me.p_All.ResumeLayout(False)
        Me.p_All.PerformLayout()
        Me.p_bottom.ResumeLayout(False)
        Me.p_bottom.PerformLayout()
        Me.p_Top.ResumeLayout(False)
        Me.p_Top.PerformLayout()
        CType(Me.p_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents p_All As System.Windows.Forms.Panel
    Friend WithEvents p_Top As System.Windows.Forms.Panel
    Friend WithEvents p_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents lab_Title As System.Windows.Forms.Label
    Friend WithEvents lab_QySkSm As System.Windows.Forms.Label
    Friend WithEvents lab_QySkjSm As System.Windows.Forms.Label
    Friend WithEvents lab_QyMcSm As System.Windows.Forms.Label
    Friend WithEvents p_bottom As System.Windows.Forms.Panel
    Friend WithEvents butt_Yes As System.Windows.Forms.Button
    Friend WithEvents butt_quit As System.Windows.Forms.Button
    Friend WithEvents text_QyMc As System.Windows.Forms.TextBox
    Friend WithEvents text_QySkBz As System.Windows.Forms.TextBox
    Friend WithEvents text_QySkj As System.Windows.Forms.TextBox
    Friend WithEvents lab_s3 As System.Windows.Forms.Label
    Friend WithEvents lab_s2 As System.Windows.Forms.Label
    Friend WithEvents lab_s1 As System.Windows.Forms.Label
    Friend WithEvents lab_xx As System.Windows.Forms.Label
End Class
