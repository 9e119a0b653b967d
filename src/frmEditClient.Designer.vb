Partial Class frmEditClient
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents txtNameClient As System.Windows.Forms.TextBox
    Friend WithEvents lblNameClient As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents lblTelephone As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtAddInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblAddInfo As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditClient))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.txtNameClient = New System.Windows.Forms.TextBox
        Me.lblNameClient = New System.Windows.Forms.Label
        Me.txtTelephone = New System.Windows.Forms.TextBox
        Me.lblTelephone = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtAddInfo = New System.Windows.Forms.TextBox
        Me.lblAddInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(392, 248)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Закрыть"
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnUpdate.Location = New System.Drawing.Point(272, 248)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(112, 23)
        Me.btnUpdate.TabIndex = 6
        Me.btnUpdate.Text = "Обновить"
        '
        'txtNameClient
        '
        Me.txtNameClient.Location = New System.Drawing.Point(152, 16)
        Me.txtNameClient.MaxLength = 100
        Me.txtNameClient.Name = "txtNameClient"
        Me.txtNameClient.Size = New System.Drawing.Size(352, 20)
        Me.txtNameClient.TabIndex = 1
        Me.txtNameClient.Text = ""
        '
        'lblNameClient
        '
        Me.lblNameClient.Location = New System.Drawing.Point(8, 16)
        Me.lblNameClient.Name = "lblNameClient"
        Me.lblNameClient.Size = New System.Drawing.Size(144, 23)
        Me.lblNameClient.TabIndex = 8
        Me.lblNameClient.Text = "Наименование клиента"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(152, 48)
        Me.txtTelephone.MaxLength = 100
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(352, 20)
        Me.txtTelephone.TabIndex = 2
        Me.txtTelephone.Text = ""
        '
        'lblTelephone
        '
        Me.lblTelephone.Location = New System.Drawing.Point(8, 48)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(144, 23)
        Me.lblTelephone.TabIndex = 9
        Me.lblTelephone.Text = "Контактный телефон"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(152, 80)
        Me.txtEmail.MaxLength = 100
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(352, 20)
        Me.txtEmail.TabIndex = 3
        Me.txtEmail.Text = ""
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(8, 80)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(144, 23)
        Me.lblEmail.TabIndex = 10
        Me.lblEmail.Text = "Электронная почта"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(152, 112)
        Me.txtAddress.MaxLength = 150
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(352, 20)
        Me.txtAddress.TabIndex = 4
        Me.txtAddress.Text = ""
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(8, 112)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(144, 23)
        Me.lblAddress.TabIndex = 11
        Me.lblAddress.Text = "Адрес"
        '
        'txtAddInfo
        '
        Me.txtAddInfo.Location = New System.Drawing.Point(152, 144)
        Me.txtAddInfo.MaxLength = 250
        Me.txtAddInfo.Multiline = True
        Me.txtAddInfo.Name = "txtAddInfo"
        Me.txtAddInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddInfo.Size = New System.Drawing.Size(352, 96)
        Me.txtAddInfo.TabIndex = 5
        Me.txtAddInfo.Text = ""
        '
        'lblAddInfo
        '
        Me.lblAddInfo.Location = New System.Drawing.Point(8, 144)
        Me.lblAddInfo.Name = "lblAddInfo"
        Me.lblAddInfo.Size = New System.Drawing.Size(144, 23)
        Me.lblAddInfo.TabIndex = 12
        Me.lblAddInfo.Text = "Доп. информация"
        '
        'frmEditClient
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 278)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtNameClient)
        Me.Controls.Add(Me.lblNameClient)
        Me.Controls.Add(Me.txtTelephone)
        Me.Controls.Add(Me.lblTelephone)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtAddInfo)
        Me.Controls.Add(Me.lblAddInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditClient"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Редактирование клиента"
        Me.ResumeLayout(False)

    End Sub

End Class
