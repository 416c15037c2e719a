<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button_Stop = New System.Windows.Forms.Button
        Me.Button_OutPut = New System.Windows.Forms.Button
        Me.TextBox_LoopCount = New System.Windows.Forms.TextBox
        Me.TextBox_TrigFlag = New System.Windows.Forms.TextBox
        Me.TextBox_SegLoopCount = New System.Windows.Forms.TextBox
        Me.TextBox_CurSegAddr = New System.Windows.Forms.TextBox
        Me.TextBox_CurSegNum = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboBox_DACH = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button_Stop
        '
        Me.Button_Stop.Location = New System.Drawing.Point(158, 235)
        Me.Button_Stop.Name = "Button_Stop"
        Me.Button_Stop.Size = New System.Drawing.Size(75, 23)
        Me.Button_Stop.TabIndex = 27
        Me.Button_Stop.Text = "停止"
        Me.Button_Stop.UseVisualStyleBackColor = True
        '
        'Button_OutPut
        '
        Me.Button_OutPut.Location = New System.Drawing.Point(39, 235)
        Me.Button_OutPut.Name = "Button_OutPut"
        Me.Button_OutPut.Size = New System.Drawing.Size(75, 23)
        Me.Button_OutPut.TabIndex = 26
        Me.Button_OutPut.Text = "输出"
        Me.Button_OutPut.UseVisualStyleBackColor = True
        '
        'TextBox_LoopCount
        '
        Me.TextBox_LoopCount.Location = New System.Drawing.Point(146, 128)
        Me.TextBox_LoopCount.Name = "TextBox_LoopCount"
        Me.TextBox_LoopCount.ReadOnly = True
        Me.TextBox_LoopCount.Size = New System.Drawing.Size(100, 21)
        Me.TextBox_LoopCount.TabIndex = 25
        '
        'TextBox_TrigFlag
        '
        Me.TextBox_TrigFlag.Location = New System.Drawing.Point(146, 198)
        Me.TextBox_TrigFlag.Name = "TextBox_TrigFlag"
        Me.TextBox_TrigFlag.ReadOnly = True
        Me.TextBox_TrigFlag.Size = New System.Drawing.Size(100, 21)
        Me.TextBox_TrigFlag.TabIndex = 24
        '
        'TextBox_SegLoopCount
        '
        Me.TextBox_SegLoopCount.Location = New System.Drawing.Point(146, 163)
        Me.TextBox_SegLoopCount.Name = "TextBox_SegLoopCount"
        Me.TextBox_SegLoopCount.ReadOnly = True
        Me.TextBox_SegLoopCount.Size = New System.Drawing.Size(100, 21)
        Me.TextBox_SegLoopCount.TabIndex = 23
        '
        'TextBox_CurSegAddr
        '
        Me.TextBox_CurSegAddr.Location = New System.Drawing.Point(146, 93)
        Me.TextBox_CurSegAddr.Name = "TextBox_CurSegAddr"
        Me.TextBox_CurSegAddr.ReadOnly = True
        Me.TextBox_CurSegAddr.Size = New System.Drawing.Size(100, 21)
        Me.TextBox_CurSegAddr.TabIndex = 22
        '
        'TextBox_CurSegNum
        '
        Me.TextBox_CurSegNum.Location = New System.Drawing.Point(146, 57)
        Me.TextBox_CurSegNum.Name = "TextBox_CurSegNum"
        Me.TextBox_CurSegNum.ReadOnly = True
        Me.TextBox_CurSegNum.Size = New System.Drawing.Size(100, 21)
        Me.TextBox_CurSegNum.TabIndex = 21
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(31, 201)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 12)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "触发标志是否有效"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(43, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 12)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "当前段循环次数"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(43, 137)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 12)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "当前总循环次数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(73, 102)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 12)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "RAM段地址"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(85, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "RAM段号"
        '
        'ComboBox_DACH
        '
        Me.ComboBox_DACH.FormattingEnabled = True
        Me.ComboBox_DACH.Items.AddRange(New Object() {"0", "1"})
        Me.ComboBox_DACH.Location = New System.Drawing.Point(146, 26)
        Me.ComboBox_DACH.Name = "ComboBox_DACH"
        Me.ComboBox_DACH.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox_DACH.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(103, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "通道"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(295, 296)
        Me.Controls.Add(Me.Button_Stop)
        Me.Controls.Add(Me.Button_OutPut)
        Me.Controls.Add(Me.TextBox_LoopCount)
        Me.Controls.Add(Me.TextBox_TrigFlag)
        Me.Controls.Add(Me.TextBox_SegLoopCount)
        Me.Controls.Add(Me.TextBox_CurSegAddr)
        Me.Controls.Add(Me.TextBox_CurSegNum)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBox_DACH)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "PCI9603_DA"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Stop As System.Windows.Forms.Button
    Friend WithEvents Button_OutPut As System.Windows.Forms.Button
    Friend WithEvents TextBox_LoopCount As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_TrigFlag As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_SegLoopCount As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_CurSegAddr As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_CurSegNum As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_DACH As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
