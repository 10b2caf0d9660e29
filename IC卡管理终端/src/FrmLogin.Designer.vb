<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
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
        Me.BtnLogin = New System.Windows.Forms.Button()
        Me.TxtLoginPassword = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.TxtLoginName = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'BtnLogin
        '
        Me.BtnLogin.Font = New System.Drawing.Font("宋体", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.BtnLogin.Location = New System.Drawing.Point(267, 25)
        Me.BtnLogin.Name = "BtnLogin"
        Me.BtnLogin.Size = New System.Drawing.Size(95, 71)
        Me.BtnLogin.TabIndex = 10
        Me.BtnLogin.Text = "登 录"
        Me.BtnLogin.UseVisualStyleBackColor = True
        '
        'TxtLoginPassword
        '
        Me.TxtLoginPassword.Location = New System.Drawing.Point(98, 75)
        Me.TxtLoginPassword.Name = "TxtLoginPassword"
        Me.TxtLoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtLoginPassword.Size = New System.Drawing.Size(163, 21)
        Me.TxtLoginPassword.TabIndex = 9
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(39, 78)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(53, 12)
        Me.label2.TabIndex = 8
        Me.label2.Text = "密  码："
        '
        'TxtLoginName
        '
        Me.TxtLoginName.Location = New System.Drawing.Point(98, 25)
        Me.TxtLoginName.Name = "TxtLoginName"
        Me.TxtLoginName.Size = New System.Drawing.Size(163, 21)
        Me.TxtLoginName.TabIndex = 7
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(39, 28)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(53, 12)
        Me.label1.TabIndex = 6
        Me.label1.Text = "用户名："
        '
        'FrmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 116)
        Me.Controls.Add(Me.BtnLogin)
        Me.Controls.Add(Me.TxtLoginPassword)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.TxtLoginName)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents BtnLogin As Button
    Private WithEvents TxtLoginPassword As TextBox
    Private WithEvents label2 As Label
    Private WithEvents TxtLoginName As TextBox
    Private WithEvents label1 As Label
End Class
