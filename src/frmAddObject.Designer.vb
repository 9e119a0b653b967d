Partial Class frmAddObject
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

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtAddInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblAddInfo As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddObject))
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.txtAddInfo = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.lblAddInfo = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(392, 152)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Закрыть"
        '
        'txtAddress
        '
        Me.txtAddress.AccessibleDescription = "txtName"
        Me.txtAddress.AccessibleName = "txtName"
        Me.txtAddress.Location = New System.Drawing.Point(136, 16)
        Me.txtAddress.MaxLength = 200
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(368, 20)
        Me.txtAddress.TabIndex = 1
        Me.txtAddress.Text = ""
        '
        'txtAddInfo
        '
        Me.txtAddInfo.AccessibleDescription = "txtAddInfo"
        Me.txtAddInfo.AccessibleName = "txtAddInfo"
        Me.txtAddInfo.Location = New System.Drawing.Point(136, 48)
        Me.txtAddInfo.MaxLength = 200
        Me.txtAddInfo.Multiline = True
        Me.txtAddInfo.Name = "txtAddInfo"
        Me.txtAddInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddInfo.Size = New System.Drawing.Size(368, 96)
        Me.txtAddInfo.TabIndex = 2
        Me.txtAddInfo.Text = ""
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(8, 16)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(128, 20)
        Me.lblAddress.TabIndex = 5
        Me.lblAddress.Text = "Адрес объекта"
        '
        'lblAddInfo
        '
        Me.lblAddInfo.Location = New System.Drawing.Point(8, 48)
        Me.lblAddInfo.Name = "lblAddInfo"
        Me.lblAddInfo.TabIndex = 8
        Me.lblAddInfo.Text = "Доп. информация"
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleDescription = "btnAdd"
        Me.btnAdd.AccessibleName = "btnAdd"
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnAdd.Location = New System.Drawing.Point(272, 152)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 23)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "Добавить"
        '
        'frmAddObject
        '
        Me.AccessibleDescription = "frmAddPerson"
        Me.AccessibleName = "frmAddPerson"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 182)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblAddInfo)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtAddInfo)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddObject"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Добавление объекта"
        Me.ResumeLayout(False)

    End Sub

End Class
