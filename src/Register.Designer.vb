Partial Class Register
    Inherits System.Windows.Forms.Form

    Private txtRegKey As System.Windows.Forms.TextBox
    Private btnExit As System.Windows.Forms.Button
    Private lblRegKey As System.Windows.Forms.Label
    Private txtInfo As System.Windows.Forms.TextBox
    Private btnRegister As System.Windows.Forms.Button
    Private txtUser As System.Windows.Forms.TextBox
    Private lblUserName As System.Windows.Forms.Label

#Region "Windows Form Designer generated code"
    Private Sub InitializeComponent()
        Me.lblUserName = New System.Windows.Forms.Label
        Me.txtUser = New System.Windows.Forms.TextBox
        Me.btnRegister = New System.Windows.Forms.Button
        Me.txtInfo = New System.Windows.Forms.TextBox
        Me.lblRegKey = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.txtRegKey = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblUserName
        '
        Me.lblUserName.Location = New System.Drawing.Point(8, 128)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(176, 16)
        Me.lblUserName.TabIndex = 2
        Me.lblUserName.Text = "User Name: "
        '
        'txtUser
        '
        Me.txtUser.BackColor = System.Drawing.SystemColors.Info
        Me.txtUser.Location = New System.Drawing.Point(8, 148)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(548, 21)
        Me.txtUser.TabIndex = 0
        Me.txtUser.Text = ""
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(8, 244)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(96, 23)
        Me.btnRegister.TabIndex = 6
        Me.btnRegister.Text = "&Register"
        AddHandler Me.btnRegister.Click, AddressOf Me.BtnRegisterClick
        '
        'txtInfo
        '
        Me.txtInfo.BackColor = System.Drawing.SystemColors.Control
        Me.txtInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInfo.Location = New System.Drawing.Point(12, 8)
        Me.txtInfo.Multiline = True
        Me.txtInfo.Name = "txtInfo"
        Me.txtInfo.Size = New System.Drawing.Size(540, 112)
        Me.txtInfo.TabIndex = 8
        Me.txtInfo.Text = ""
        '
        'lblRegKey
        '
        Me.lblRegKey.Location = New System.Drawing.Point(8, 196)
        Me.lblRegKey.Name = "lblRegKey"
        Me.lblRegKey.Size = New System.Drawing.Size(232, 16)
        Me.lblRegKey.TabIndex = 4
        Me.lblRegKey.Text = "Registration Key / Registrierungsschlüssel:"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(460, 244)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(96, 23)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "&Exit"
        AddHandler Me.btnExit.Click, AddressOf Me.BtnExitClick
        '
        'txtRegKey
        '
        Me.txtRegKey.Location = New System.Drawing.Point(8, 216)
        Me.txtRegKey.Name = "txtRegKey"
        Me.txtRegKey.Size = New System.Drawing.Size(548, 21)
        Me.txtRegKey.TabIndex = 3
        Me.txtRegKey.Text = ""
        '
        'Register
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(564, 274)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.lblRegKey)
        Me.Controls.Add(Me.txtRegKey)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.txtInfo)
        Me.Name = "Register"
        Me.Text = "Register"
        AddHandler Me.Load, AddressOf Me.RegisterLoad
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
