<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class checkproxy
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
        Me.lstproxy = New System.Windows.Forms.ListBox()
        Me.lsttime = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnFindproxy = New System.Windows.Forms.Button()
        Me.btnproxytest = New System.Windows.Forms.Button()
        Me.btnsave = New System.Windows.Forms.Button()
        Me.btnUseProxy = New System.Windows.Forms.Button()
        Me.btnrestore = New System.Windows.Forms.Button()
        Me.btnManualProxyTest = New System.Windows.Forms.Button()
        Me.chkSelect = New System.Windows.Forms.CheckBox()
        Me.txtboxWebSite = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtboxIP = New System.Windows.Forms.TextBox()
        Me.txtboxPort = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.lbladv = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstproxy
        '
        Me.lstproxy.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstproxy.FormattingEnabled = True
        Me.lstproxy.ItemHeight = 18
        Me.lstproxy.Location = New System.Drawing.Point(7, 27)
        Me.lstproxy.Name = "lstproxy"
        Me.lstproxy.Size = New System.Drawing.Size(240, 274)
        Me.lstproxy.TabIndex = 0
        '
        'lsttime
        '
        Me.lsttime.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsttime.FormattingEnabled = True
        Me.lsttime.ItemHeight = 18
        Me.lsttime.Location = New System.Drawing.Point(253, 27)
        Me.lsttime.Name = "lsttime"
        Me.lsttime.Size = New System.Drawing.Size(114, 274)
        Me.lsttime.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "搜索结果"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(255, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 18)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "响应时间"
        '
        'btnFindproxy
        '
        Me.btnFindproxy.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFindproxy.Location = New System.Drawing.Point(390, 27)
        Me.btnFindproxy.Name = "btnFindproxy"
        Me.btnFindproxy.Size = New System.Drawing.Size(97, 25)
        Me.btnFindproxy.TabIndex = 4
        Me.btnFindproxy.Text = "搜索代理"
        Me.btnFindproxy.UseVisualStyleBackColor = True
        '
        'btnproxytest
        '
        Me.btnproxytest.Location = New System.Drawing.Point(390, 89)
        Me.btnproxytest.Name = "btnproxytest"
        Me.btnproxytest.Size = New System.Drawing.Size(97, 25)
        Me.btnproxytest.TabIndex = 5
        Me.btnproxytest.Text = "测试代理"
        Me.btnproxytest.UseVisualStyleBackColor = True
        '
        'btnsave
        '
        Me.btnsave.Location = New System.Drawing.Point(390, 149)
        Me.btnsave.Name = "btnsave"
        Me.btnsave.Size = New System.Drawing.Size(97, 25)
        Me.btnsave.TabIndex = 6
        Me.btnsave.Text = "保存IE初始设置"
        Me.btnsave.UseVisualStyleBackColor = True
        '
        'btnUseProxy
        '
        Me.btnUseProxy.Location = New System.Drawing.Point(390, 214)
        Me.btnUseProxy.Name = "btnUseProxy"
        Me.btnUseProxy.Size = New System.Drawing.Size(97, 25)
        Me.btnUseProxy.TabIndex = 7
        Me.btnUseProxy.Text = "使用代理"
        Me.btnUseProxy.UseVisualStyleBackColor = True
        '
        'btnrestore
        '
        Me.btnrestore.Location = New System.Drawing.Point(390, 276)
        Me.btnrestore.Name = "btnrestore"
        Me.btnrestore.Size = New System.Drawing.Size(97, 25)
        Me.btnrestore.TabIndex = 8
        Me.btnrestore.Text = "恢复IE初始设置"
        Me.btnrestore.UseVisualStyleBackColor = True
        '
        'btnManualProxyTest
        '
        Me.btnManualProxyTest.Location = New System.Drawing.Point(390, 332)
        Me.btnManualProxyTest.Name = "btnManualProxyTest"
        Me.btnManualProxyTest.Size = New System.Drawing.Size(97, 25)
        Me.btnManualProxyTest.TabIndex = 9
        Me.btnManualProxyTest.Text = "自定义代理测试"
        Me.btnManualProxyTest.UseVisualStyleBackColor = True
        '
        'chkSelect
        '
        Me.chkSelect.AutoSize = True
        Me.chkSelect.Location = New System.Drawing.Point(7, 307)
        Me.chkSelect.Name = "chkSelect"
        Me.chkSelect.Size = New System.Drawing.Size(48, 16)
        Me.chkSelect.TabIndex = 10
        Me.chkSelect.Text = "全选"
        Me.chkSelect.UseVisualStyleBackColor = True
        '
        'txtboxWebSite
        '
        Me.txtboxWebSite.Location = New System.Drawing.Point(81, 307)
        Me.txtboxWebSite.Name = "txtboxWebSite"
        Me.txtboxWebSite.Size = New System.Drawing.Size(286, 21)
        Me.txtboxWebSite.TabIndex = 11
        Me.txtboxWebSite.Text = "输入网址也可搜索代理:http://www."
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(7, 363)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(66, 25)
        Me.Button7.TabIndex = 12
        Me.Button7.Text = "注册软件"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 338)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 18)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "IP地址"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(259, 335)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 18)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "端口"
        '
        'txtboxIP
        '
        Me.txtboxIP.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxIP.Location = New System.Drawing.Point(55, 336)
        Me.txtboxIP.Name = "txtboxIP"
        Me.txtboxIP.Size = New System.Drawing.Size(97, 21)
        Me.txtboxIP.TabIndex = 15
        '
        'txtboxPort
        '
        Me.txtboxPort.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtboxPort.Location = New System.Drawing.Point(287, 335)
        Me.txtboxPort.Name = "txtboxPort"
        Me.txtboxPort.Size = New System.Drawing.Size(80, 21)
        Me.txtboxPort.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(78, 366)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(280, 18)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "注册软件、获取注册码、请联系support@mail.example"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(10, 395)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(488, 21)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "重要提示! 使用前请阅此协议: 勿使用本软件从事非法活动、浏览非法网站。使用既接受。"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(12, 416)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(475, 52)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "请您点击以下广告支持我们完善软件,搜索更多更好的代理!                    " & _
            "            点击下面网页搜索更多！"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(12, 458)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(108, 23)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "↓点击下面↓"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(359, 458)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(108, 23)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "↓点击下面↓"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(2, 484)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(501, 107)
        Me.WebBrowser1.TabIndex = 22
        '
        'lbladv
        '
        Me.lbladv.Font = New System.Drawing.Font("Trebuchet MS", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbladv.ForeColor = System.Drawing.Color.Red
        Me.lbladv.Location = New System.Drawing.Point(0, 484)
        Me.lbladv.Name = "lbladv"
        Me.lbladv.Size = New System.Drawing.Size(487, 107)
        Me.lbladv.TabIndex = 23
        Me.lbladv.Text = "  广告位                                广告位"
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.ForeColor = System.Drawing.Color.Blue
        Me.lblNote.Location = New System.Drawing.Point(158, 336)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(95, 21)
        Me.lblNote.TabIndex = 24
        '
        'checkproxy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 592)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.lbladv)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtboxPort)
        Me.Controls.Add(Me.txtboxIP)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.txtboxWebSite)
        Me.Controls.Add(Me.chkSelect)
        Me.Controls.Add(Me.btnManualProxyTest)
        Me.Controls.Add(Me.btnrestore)
        Me.Controls.Add(Me.btnUseProxy)
        Me.Controls.Add(Me.btnsave)
        Me.Controls.Add(Me.btnproxytest)
        Me.Controls.Add(Me.btnFindproxy)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lsttime)
        Me.Controls.Add(Me.lstproxy)
        Me.Name = "checkproxy"
        Me.Text = "代理搜索器-全球嗅探版hy-v2.0"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstproxy As System.Windows.Forms.ListBox
    Friend WithEvents lsttime As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFindproxy As System.Windows.Forms.Button
    Friend WithEvents btnproxytest As System.Windows.Forms.Button
    Friend WithEvents btnsave As System.Windows.Forms.Button
    Friend WithEvents btnUseProxy As System.Windows.Forms.Button
    Friend WithEvents btnrestore As System.Windows.Forms.Button
    Friend WithEvents btnManualProxyTest As System.Windows.Forms.Button
    Friend WithEvents chkSelect As System.Windows.Forms.CheckBox
    Friend WithEvents txtboxWebSite As System.Windows.Forms.TextBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtboxIP As System.Windows.Forms.TextBox
    Friend WithEvents txtboxPort As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents lbladv As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label

End Class
