Partial Public Class frmAddCall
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
    Friend WithEvents txtAddInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblAddInfo As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtDateCall As System.Windows.Forms.TextBox
    Friend WithEvents txtPerson As System.Windows.Forms.TextBox
    Friend WithEvents lblDateCall As System.Windows.Forms.Label
    Friend WithEvents lblPerson As System.Windows.Forms.Label
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddCall))
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtDateCall = New System.Windows.Forms.TextBox
        Me.txtPerson = New System.Windows.Forms.TextBox
        Me.txtResult = New System.Windows.Forms.TextBox
        Me.txtAddInfo = New System.Windows.Forms.TextBox
        Me.lblDateCall = New System.Windows.Forms.Label
        Me.lblPerson = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.lblAddInfo = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(392, 328)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Закрыть"
        '
        'txtDateCall
        '
        Me.txtDateCall.AccessibleDescription = "txtName"
        Me.txtDateCall.AccessibleName = "txtName"
        Me.txtDateCall.Location = New System.Drawing.Point(152, 16)
        Me.txtDateCall.MaxLength = 100
        Me.txtDateCall.Name = "txtDateCall"
        Me.txtDateCall.Size = New System.Drawing.Size(352, 20)
        Me.txtDateCall.TabIndex = 1
        Me.txtDateCall.Text = ""
        '
        'txtPerson
        '
        Me.txtPerson.AccessibleDescription = "txtTelephone"
        Me.txtPerson.AccessibleName = "txtTelephone"
        Me.txtPerson.Location = New System.Drawing.Point(152, 56)
        Me.txtPerson.MaxLength = 200
        Me.txtPerson.Name = "txtPerson"
        Me.txtPerson.Size = New System.Drawing.Size(352, 20)
        Me.txtPerson.TabIndex = 2
        Me.txtPerson.Text = ""
        '
        'txtResult
        '
        Me.txtResult.AccessibleDescription = "txtEmail"
        Me.txtResult.AccessibleName = "txtEmail"
        Me.txtResult.Location = New System.Drawing.Point(152, 96)
        Me.txtResult.MaxLength = 200
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResult.Size = New System.Drawing.Size(352, 104)
        Me.txtResult.TabIndex = 3
        Me.txtResult.Text = ""
        '
        'txtAddInfo
        '
        Me.txtAddInfo.AccessibleDescription = "txtAddInfo"
        Me.txtAddInfo.AccessibleName = "txtAddInfo"
        Me.txtAddInfo.Location = New System.Drawing.Point(152, 224)
        Me.txtAddInfo.MaxLength = 200
        Me.txtAddInfo.Multiline = True
        Me.txtAddInfo.Name = "txtAddInfo"
        Me.txtAddInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddInfo.Size = New System.Drawing.Size(352, 96)
        Me.txtAddInfo.TabIndex = 4
        Me.txtAddInfo.Text = ""
        '
        'lblDateCall
        '
        Me.lblDateCall.Location = New System.Drawing.Point(8, 16)
        Me.lblDateCall.Name = "lblDateCall"
        Me.lblDateCall.Size = New System.Drawing.Size(144, 16)
        Me.lblDateCall.TabIndex = 5
        Me.lblDateCall.Text = "Дата звонка"
        '
        'lblPerson
        '
        Me.lblPerson.Location = New System.Drawing.Point(8, 56)
        Me.lblPerson.Name = "lblPerson"
        Me.lblPerson.Size = New System.Drawing.Size(144, 23)
        Me.lblPerson.TabIndex = 6
        Me.lblPerson.Text = "Контактное лицо клиента"
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(8, 96)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(112, 23)
        Me.lblResult.TabIndex = 7
        Me.lblResult.Text = "Итоги звонка"
        '
        'lblAddInfo
        '
        Me.lblAddInfo.Location = New System.Drawing.Point(8, 224)
        Me.lblAddInfo.Name = "lblAddInfo"
        Me.lblAddInfo.TabIndex = 8
        Me.lblAddInfo.Text = "Доп. информация"
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleDescription = "btnAdd"
        Me.btnAdd.AccessibleName = "btnAdd"
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnAdd.Location = New System.Drawing.Point(272, 328)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 23)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "Добавить"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Формат (ДД/ММ/ГГГГ)"
        '
        'frmAddCall
        '
        Me.AccessibleDescription = "frmAddPerson"
        Me.AccessibleName = "frmAddPerson"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 358)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblAddInfo)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.lblPerson)
        Me.Controls.Add(Me.lblDateCall)
        Me.Controls.Add(Me.txtAddInfo)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.txtPerson)
        Me.Controls.Add(Me.txtDateCall)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddCall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Звонки клиенту"
        Me.ResumeLayout(False)

    End Sub

End Class
