<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ALI88Main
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.p_Top = New System.Windows.Forms.Panel()
        Me.lab_Title = New System.Windows.Forms.Label()
        Me.lab_PaySm = New System.Windows.Forms.Label()
        Me.lab_PayKey = New System.Windows.Forms.Label()
        Me.lab_SetSm = New System.Windows.Forms.Label()
        Me.lab_SetKey = New System.Windows.Forms.Label()
        Me.p_bottom = New System.Windows.Forms.Panel()
        Me.butt_About = New System.Windows.Forms.Button()
        Me.butt_quit = New System.Windows.Forms.Button()
        Me.p_Top.SuspendLayout()
        Me.p_bottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'p_Top
        '
        Me.p_Top.BackColor = System.Drawing.Color.WhiteSmoke
        Me.p_Top.Controls.Add(Me.lab_Title)
        Me.p_Top.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_Top.Name = "p_Top"
        Me.p_Top.Size = New System.Drawing.Size(497, 70)
        '
        'lab_Title
        '
        Me.lab_Title.AutoSize = True
        Me.lab_Title.Font = New System.Drawing.Font("微软雅黑", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_Title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lab_Title.Location = New System.Drawing.Point(12, 12)
        Me.lab_Title.Name = "lab_Title"
        Me.lab_Title.Text = "【支付宝助手】"
        '
        'lab_PaySm
        '
        Me.lab_PaySm.AutoSize = True
        Me.lab_PaySm.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_PaySm.ForeColor = System.Drawing.Color.Blue
        Me.lab_PaySm.Location = New System.Drawing.Point(20, 92)
        Me.lab_PaySm.Name = "lab_PaySm"
        Me.lab_PaySm.Text = "支付快捷键:"
        '
        'lab_PayKey
        '
        Me.lab_PayKey.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_PayKey.ForeColor = System.Drawing.Color.Magenta
        Me.lab_PayKey.Location = New System.Drawing.Point(130, 82)
        Me.lab_PayKey.Name = "lab_PayKey"
        Me.lab_PayKey.Size = New System.Drawing.Size(360, 40)
        '
        'lab_SetSm
        '
        Me.lab_SetSm.AutoSize = True
        Me.lab_SetSm.Font = New System.Drawing.Font("微软雅黑", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_SetSm.ForeColor = System.Drawing.Color.Blue
        Me.lab_SetSm.Location = New System.Drawing.Point(20, 142)
        Me.lab_SetSm.Name = "lab_SetSm"
        Me.lab_SetSm.Text = "设置快捷键:"
        '
        'lab_SetKey
        '
        Me.lab_SetKey.Font = New System.Drawing.Font("微软雅黑", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lab_SetKey.ForeColor = System.Drawing.Color.Magenta
        Me.lab_SetKey.Location = New System.Drawing.Point(130, 132)
        Me.lab_SetKey.Name = "lab_SetKey"
        Me.lab_SetKey.Size = New System.Drawing.Size(360, 40)
        '
        'p_bottom
        '
        Me.p_bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.p_bottom.Controls.Add(Me.butt_About)
        Me.p_bottom.Controls.Add(Me.butt_quit)
        Me.p_bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.p_bottom.Name = "p_bottom"
        Me.p_bottom.Size = New System.Drawing.Size(497, 65)
        '
        'butt_About
        '
        Me.butt_About.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_About.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_About.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_About.ForeColor = System.Drawing.Color.White
        Me.butt_About.Location = New System.Drawing.Point(277, 3)
        Me.butt_About.Name = "butt_About"
        Me.butt_About.Size = New System.Drawing.Size(105, 57)
        Me.butt_About.Text = "关于"
        Me.butt_About.UseVisualStyleBackColor = False
        '
        'butt_quit
        '
        Me.butt_quit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_quit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_quit.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_quit.ForeColor = System.Drawing.Color.White
        Me.butt_quit.Location = New System.Drawing.Point(389, 3)
        Me.butt_quit.Name = "butt_quit"
        Me.butt_quit.Size = New System.Drawing.Size(105, 57)
        Me.butt_quit.Text = "退出"
        Me.butt_quit.UseVisualStyleBackColor = False
        '
        'ALI88Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(497, 255)
        Me.Controls.Add(Me.lab_SetKey)
        Me.Controls.Add(Me.lab_SetSm)
        Me.Controls.Add(Me.lab_PayKey)
        Me.Controls.Add(Me.lab_PaySm)
        Me.Controls.Add(Me.p_bottom)
        Me.Controls.Add(Me.p_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "ALI88Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "支付宝助手"
        Me.p_Top.ResumeLayout(False)
        Me.p_Top.PerformLayout()
        Me.p_bottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents p_Top As System.Windows.Forms.Panel
    Friend WithEvents lab_Title As System.Windows.Forms.Label
    Friend WithEvents lab_PaySm As System.Windows.Forms.Label
    Friend WithEvents lab_PayKey As System.Windows.Forms.Label
    Friend WithEvents lab_SetSm As System.Windows.Forms.Label
    Friend WithEvents lab_SetKey As System.Windows.Forms.Label
    Friend WithEvents p_bottom As System.Windows.Forms.Panel
    Friend WithEvents butt_About As System.Windows.Forms.Button
    Friend WithEvents butt_quit As System.Windows.Forms.Button
End Class
