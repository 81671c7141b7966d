<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class register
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(register))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtboxMachineCode = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtboxlicense = New System.Windows.Forms.TextBox
        Me.btnregister = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "机器码"
        '
        'txtboxMachineCode
        '
        Me.txtboxMachineCode.Font = New System.Drawing.Font("Trebuchet MS", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxMachineCode.Location = New System.Drawing.Point(25, 46)
        Me.txtboxMachineCode.Multiline = True
        Me.txtboxMachineCode.Name = "txtboxMachineCode"
        Me.txtboxMachineCode.Size = New System.Drawing.Size(376, 68)
        Me.txtboxMachineCode.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 18)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "请输入注册码"
        '
        'txtboxlicense
        '
        Me.txtboxlicense.Font = New System.Drawing.Font("Trebuchet MS", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxlicense.Location = New System.Drawing.Point(25, 158)
        Me.txtboxlicense.Multiline = True
        Me.txtboxlicense.Name = "txtboxlicense"
        Me.txtboxlicense.Size = New System.Drawing.Size(376, 75)
        Me.txtboxlicense.TabIndex = 3
        '
        'btnregister
        '
        Me.btnregister.Font = New System.Drawing.Font("Trebuchet MS", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnregister.Location = New System.Drawing.Point(150, 239)
        Me.btnregister.Name = "btnregister"
        Me.btnregister.Size = New System.Drawing.Size(130, 24)
        Me.btnregister.TabIndex = 4
        Me.btnregister.Text = "注册软件"
        Me.btnregister.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 266)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(379, 153)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(150, 423)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(130, 24)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "最新版本"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'register
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 462)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnregister)
        Me.Controls.Add(Me.txtboxlicense)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtboxMachineCode)
        Me.Controls.Add(Me.Label1)
        Me.Name = "register"
        Me.Text = "注册软件"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtboxMachineCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtboxlicense As System.Windows.Forms.TextBox
    Friend WithEvents btnregister As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
