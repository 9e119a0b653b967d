Partial Class frmAddPerson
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
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtFIO As System.Windows.Forms.TextBox
    Friend WithEvents lblFIO As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents lblTelephone As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtAddInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblAddInfo As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddPerson))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtFIO = New System.Windows.Forms.TextBox
        Me.lblFIO = New System.Windows.Forms.Label
        Me.txtTelephone = New System.Windows.Forms.TextBox
        Me.lblTelephone = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtAddInfo = New System.Windows.Forms.TextBox
        Me.lblAddInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(392, 240)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Закрыть"
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnAdd.Location = New System.Drawing.Point(272, 240)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 23)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "Добавить"
        '
        'txtFIO
        '
        Me.txtFIO.Location = New System.Drawing.Point(152, 16)
        Me.txtFIO.MaxLength = 200
        Me.txtFIO.Name = "txtFIO"
        Me.txtFIO.Size = New System.Drawing.Size(352, 20)
        Me.txtFIO.TabIndex = 1
        Me.txtFIO.Text = ""
        '
        'lblFIO
        '
        Me.lblFIO.Location = New System.Drawing.Point(8, 16)
        Me.lblFIO.Name = "lblFIO"
        Me.lblFIO.Size = New System.Drawing.Size(144, 23)
        Me.lblFIO.TabIndex = 7
        Me.lblFIO.Text = "ФИО"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(152, 56)
        Me.txtTelephone.MaxLength = 100
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(352, 20)
        Me.txtTelephone.TabIndex = 2
        Me.txtTelephone.Text = ""
        '
        'lblTelephone
        '
        Me.lblTelephone.Location = New System.Drawing.Point(8, 56)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(144, 23)
        Me.lblTelephone.TabIndex = 8
        Me.lblTelephone.Text = "Контактный телефон"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(152, 96)
        Me.txtEmail.MaxLength = 100
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(352, 20)
        Me.txtEmail.TabIndex = 3
        Me.txtEmail.Text = ""
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(8, 96)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(144, 23)
        Me.lblEmail.TabIndex = 9
        Me.lblEmail.Text = "Электронная почта"
        '
        'txtAddInfo
        '
        Me.txtAddInfo.Location = New System.Drawing.Point(152, 136)
        Me.txtAddInfo.MaxLength = 200
        Me.txtAddInfo.Multiline = True
        Me.txtAddInfo.Name = "txtAddInfo"
        Me.txtAddInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddInfo.Size = New System.Drawing.Size(352, 96)
        Me.txtAddInfo.TabIndex = 4
        Me.txtAddInfo.Text = ""
        '
        'lblAddInfo
        '
        Me.lblAddInfo.Location = New System.Drawing.Point(8, 136)
        Me.lblAddInfo.Name = "lblAddInfo"
        Me.lblAddInfo.Size = New System.Drawing.Size(144, 23)
        Me.lblAddInfo.TabIndex = 10
        Me.lblAddInfo.Text = "Доп. информация"
        '
        'frmAddPerson
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 270)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtFIO)
        Me.Controls.Add(Me.lblFIO)
        Me.Controls.Add(Me.txtTelephone)
        Me.Controls.Add(Me.lblTelephone)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.txtAddInfo)
        Me.Controls.Add(Me.lblAddInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddPerson"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Добавление контактного лица"
        Me.ResumeLayout(False)

    End Sub

End Class
