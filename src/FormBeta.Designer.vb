<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBeta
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
        Me.components = New System.ComponentModel.Container()
        Me.ButtonPro = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonCUS = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonCra = New System.Windows.Forms.Button()
        Me.ButtonOrd2 = New System.Windows.Forms.Button()
        Me.ListBoxMSG = New System.Windows.Forms.ListBox()
        Me.ButtonORd = New System.Windows.Forms.Button()
        Me.ButtonCA = New System.Windows.Forms.Button()
        Me.ButtonSQL1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LinkLabel16 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBoxYuan = New System.Windows.Forms.TextBox()
        Me.TextBoxMubiao = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ButtonPro
        '
        Me.ButtonPro.Location = New System.Drawing.Point(258, 179)
        Me.ButtonPro.Name = "ButtonPro"
        Me.ButtonPro.Size = New System.Drawing.Size(102, 23)
        Me.ButtonPro.TabIndex = 28
        Me.ButtonPro.Text = "商品"
        Me.ButtonPro.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(465, 151)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(45, 24)
        Me.Button5.TabIndex = 27
        Me.Button5.Text = "Auto"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ButtonCUS
        '
        Me.ButtonCUS.Location = New System.Drawing.Point(14, 150)
        Me.ButtonCUS.Name = "ButtonCUS"
        Me.ButtonCUS.Size = New System.Drawing.Size(102, 23)
        Me.ButtonCUS.TabIndex = 26
        Me.ButtonCUS.Text = "Button0"
        Me.ButtonCUS.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(457, 32)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(53, 27)
        Me.Button3.TabIndex = 25
        Me.Button3.Text = "刷新"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(89, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 12)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "--%"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 12)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "CPU百分比"
        '
        'ButtonCra
        '
        Me.ButtonCra.Location = New System.Drawing.Point(387, 150)
        Me.ButtonCra.Name = "ButtonCra"
        Me.ButtonCra.Size = New System.Drawing.Size(45, 24)
        Me.ButtonCra.TabIndex = 22
        Me.ButtonCra.Text = "Qing"
        Me.ButtonCra.UseVisualStyleBackColor = True
        '
        'ButtonOrd2
        '
        Me.ButtonOrd2.Location = New System.Drawing.Point(258, 150)
        Me.ButtonOrd2.Name = "ButtonOrd2"
        Me.ButtonOrd2.Size = New System.Drawing.Size(102, 23)
        Me.ButtonOrd2.TabIndex = 21
        Me.ButtonOrd2.Text = "Button2"
        Me.ButtonOrd2.UseVisualStyleBackColor = True
        '
        'ListBoxMSG
        '
        Me.ListBoxMSG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBoxMSG.FormattingEnabled = True
        Me.ListBoxMSG.ItemHeight = 12
        Me.ListBoxMSG.Location = New System.Drawing.Point(14, 209)
        Me.ListBoxMSG.Name = "ListBoxMSG"
        Me.ListBoxMSG.Size = New System.Drawing.Size(512, 256)
        Me.ListBoxMSG.TabIndex = 20
        '
        'ButtonORd
        '
        Me.ButtonORd.Location = New System.Drawing.Point(136, 151)
        Me.ButtonORd.Name = "ButtonORd"
        Me.ButtonORd.Size = New System.Drawing.Size(102, 23)
        Me.ButtonORd.TabIndex = 19
        Me.ButtonORd.Text = "Button1"
        Me.ButtonORd.UseVisualStyleBackColor = True
        '
        'ButtonCA
        '
        Me.ButtonCA.Location = New System.Drawing.Point(132, 180)
        Me.ButtonCA.Name = "ButtonCA"
        Me.ButtonCA.Size = New System.Drawing.Size(102, 23)
        Me.ButtonCA.TabIndex = 18
        Me.ButtonCA.Text = "Xiao A"
        Me.ButtonCA.UseVisualStyleBackColor = True
        '
        'ButtonSQL1
        '
        Me.ButtonSQL1.Location = New System.Drawing.Point(10, 180)
        Me.ButtonSQL1.Name = "ButtonSQL1"
        Me.ButtonSQL1.Size = New System.Drawing.Size(102, 23)
        Me.ButtonSQL1.TabIndex = 17
        Me.ButtonSQL1.Text = "改态"
        Me.ButtonSQL1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 502)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "YUAN"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 547)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Fapiao"
        '
        'LinkLabel16
        '
        Me.LinkLabel16.AutoSize = True
        Me.LinkLabel16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LinkLabel16.Location = New System.Drawing.Point(385, 502)
        Me.LinkLabel16.Name = "LinkLabel16"
        Me.LinkLabel16.Size = New System.Drawing.Size(65, 12)
        Me.LinkLabel16.TabIndex = 1070
        Me.LinkLabel16.TabStop = True
        Me.LinkLabel16.Text = "[链接助手]"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LinkLabel1.Location = New System.Drawing.Point(385, 561)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(65, 12)
        Me.LinkLabel1.TabIndex = 1071
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "[链接助手]"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(449, 526)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1072
        Me.Button1.Text = "x"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextBoxYuan
        '
        Me.TextBoxYuan.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "a1", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextBoxYuan.Location = New System.Drawing.Point(59, 499)
        Me.TextBoxYuan.Multiline = True
        Me.TextBoxYuan.Name = "TextBoxYuan"
        Me.TextBoxYuan.Size = New System.Drawing.Size(301, 29)
        Me.TextBoxYuan.TabIndex = 85
        Me.TextBoxYuan.Text = My.MySettings.Default.a1
        '
        'TextBoxMubiao
        '
        Me.TextBoxMubiao.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "a2", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.TextBoxMubiao.Location = New System.Drawing.Point(59, 544)
        Me.TextBoxMubiao.Multiline = True
        Me.TextBoxMubiao.Name = "TextBoxMubiao"
        Me.TextBoxMubiao.Size = New System.Drawing.Size(301, 29)
        Me.TextBoxMubiao.TabIndex = 84
        Me.TextBoxMubiao.Text = My.MySettings.Default.a2
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = My.MySettings.Default.d1
        Me.CheckBox1.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "d1", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox1.Location = New System.Drawing.Point(367, 511)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 1073
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = My.MySettings.Default.d2
        Me.CheckBox2.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "d2", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.CheckBox2.Location = New System.Drawing.Point(367, 547)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox2.TabIndex = 1074
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'FormBeta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 587)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.LinkLabel16)
        Me.Controls.Add(Me.TextBoxYuan)
        Me.Controls.Add(Me.TextBoxMubiao)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButtonPro)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.ButtonCUS)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCra)
        Me.Controls.Add(Me.ButtonOrd2)
        Me.Controls.Add(Me.ListBoxMSG)
        Me.Controls.Add(Me.ButtonORd)
        Me.Controls.Add(Me.ButtonCA)
        Me.Controls.Add(Me.ButtonSQL1)
        Me.Name = "FormBeta"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonPro As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ButtonCUS As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonCra As System.Windows.Forms.Button
    Friend WithEvents ButtonOrd2 As System.Windows.Forms.Button
    Friend WithEvents ListBoxMSG As System.Windows.Forms.ListBox
    Friend WithEvents ButtonORd As System.Windows.Forms.Button
    Friend WithEvents ButtonCA As System.Windows.Forms.Button
    Friend WithEvents ButtonSQL1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMubiao As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxYuan As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel16 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox

End Class
