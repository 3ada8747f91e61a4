<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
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
        Me.butt_PayKey = New System.Windows.Forms.Button()
        Me.butt_SetKey = New System.Windows.Forms.Button()
        Me.butt_Ali88 = New System.Windows.Forms.Button()
        Me.butt_QyInfo = New System.Windows.Forms.Button()
        Me.p_bottom = New System.Windows.Forms.Panel()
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
        Me.lab_Title.Text = "设置"
        '
        'butt_PayKey
        '
        Me.butt_PayKey.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_PayKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_PayKey.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_PayKey.ForeColor = System.Drawing.Color.White
        Me.butt_PayKey.Location = New System.Drawing.Point(20, 85)
        Me.butt_PayKey.Name = "butt_PayKey"
        Me.butt_PayKey.Size = New System.Drawing.Size(220, 57)
        Me.butt_PayKey.Text = "支付快捷键"
        Me.butt_PayKey.UseVisualStyleBackColor = False
        '
        'butt_SetKey
        '
        Me.butt_SetKey.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_SetKey.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_SetKey.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_SetKey.ForeColor = System.Drawing.Color.White
        Me.butt_SetKey.Location = New System.Drawing.Point(257, 85)
        Me.butt_SetKey.Name = "butt_SetKey"
        Me.butt_SetKey.Size = New System.Drawing.Size(220, 57)
        Me.butt_SetKey.Text = "设置快捷键"
        Me.butt_SetKey.UseVisualStyleBackColor = False
        '
        'butt_Ali88
        '
        Me.butt_Ali88.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_Ali88.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_Ali88.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_Ali88.ForeColor = System.Drawing.Color.White
        Me.butt_Ali88.Location = New System.Drawing.Point(20, 152)
        Me.butt_Ali88.Name = "butt_Ali88"
        Me.butt_Ali88.Size = New System.Drawing.Size(220, 57)
        Me.butt_Ali88.Text = "签约信息"
        Me.butt_Ali88.UseVisualStyleBackColor = False
        '
        'butt_QyInfo
        '
        Me.butt_QyInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.butt_QyInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butt_QyInfo.Font = New System.Drawing.Font("微软雅黑", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.butt_QyInfo.ForeColor = System.Drawing.Color.White
        Me.butt_QyInfo.Location = New System.Drawing.Point(257, 152)
        Me.butt_QyInfo.Name = "butt_QyInfo"
        Me.butt_QyInfo.Size = New System.Drawing.Size(220, 57)
        Me.butt_QyInfo.Text = "企业信息"
        Me.butt_QyInfo.UseVisualStyleBackColor = False
        '
        'p_bottom
        '
        Me.p_bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.p_bottom.Controls.Add(Me.butt_quit)
        Me.p_bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.p_bottom.Name = "p_bottom"
        Me.p_bottom.Size = New System.Drawing.Size(497, 65)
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
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.butt_quit
        Me.ClientSize = New System.Drawing.Size(497, 290)
        Me.Controls.Add(Me.butt_PayKey)
        Me.Controls.Add(Me.butt_SetKey)
        Me.Controls.Add(Me.butt_Ali88)
        Me.Controls.Add(Me.butt_QyInfo)
        Me.Controls.Add(Me.p_bottom)
        Me.Controls.Add(Me.p_Top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "设置"
        Me.p_Top.ResumeLayout(False)
        Me.p_Top.PerformLayout()
        Me.p_bottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents p_Top As System.Windows.Forms.Panel
    Friend WithEvents lab_Title As System.Windows.Forms.Label
    Friend WithEvents butt_PayKey As System.Windows.Forms.Button
    Friend WithEvents butt_SetKey As System.Windows.Forms.Button
    Friend WithEvents butt_Ali88 As System.Windows.Forms.Button
    Friend WithEvents butt_QyInfo As System.Windows.Forms.Button
    Friend WithEvents p_bottom As System.Windows.Forms.Panel
    Friend WithEvents butt_quit As System.Windows.Forms.Button
End Class
