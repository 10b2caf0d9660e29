<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TEST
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
        Me.MONEY = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn = New System.Windows.Forms.Button()
        Me.txt = New System.Windows.Forms.TextBox()
        Me.number = New System.Windows.Forms.TextBox()
        Me.ext = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtWell = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'MONEY
        '
        Me.MONEY.Location = New System.Drawing.Point(352, 56)
        Me.MONEY.Name = "MONEY"
        Me.MONEY.Size = New System.Drawing.Size(100, 21)
        Me.MONEY.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(93, 115)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "计水卡片"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(193, 115)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "计电卡片"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(299, 115)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "双计卡片"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(405, 115)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 4
        Me.Button4.Text = "高级卡"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(311, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "金额："
        '
        'btn
        '
        Me.btn.Location = New System.Drawing.Point(56, 306)
        Me.btn.Name = "btn"
        Me.btn.Size = New System.Drawing.Size(75, 23)
        Me.btn.TabIndex = 6
        Me.btn.Text = "Button5"
        Me.btn.UseVisualStyleBackColor = True
        '
        'txt
        '
        Me.txt.Location = New System.Drawing.Point(144, 346)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(609, 21)
        Me.txt.TabIndex = 7
        '
        'number
        '
        Me.number.Location = New System.Drawing.Point(144, 308)
        Me.number.Name = "number"
        Me.number.Size = New System.Drawing.Size(100, 21)
        Me.number.TabIndex = 8
        '
        'ext
        '
        Me.ext.Location = New System.Drawing.Point(265, 308)
        Me.ext.Name = "ext"
        Me.ext.Size = New System.Drawing.Size(185, 21)
        Me.ext.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(136, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "井号："
        '
        'TxtWell
        '
        Me.TxtWell.Location = New System.Drawing.Point(177, 56)
        Me.TxtWell.Name = "TxtWell"
        Me.TxtWell.Size = New System.Drawing.Size(100, 21)
        Me.TxtWell.TabIndex = 10
        '
        'TEST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtWell)
        Me.Controls.Add(Me.ext)
        Me.Controls.Add(Me.number)
        Me.Controls.Add(Me.txt)
        Me.Controls.Add(Me.btn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.MONEY)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "TEST"
        Me.Text = " "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MONEY As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents btn As Button
    Friend WithEvents txt As TextBox
    Friend WithEvents number As TextBox
    Friend WithEvents ext As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtWell As TextBox
End Class
