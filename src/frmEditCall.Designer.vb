Partial Public Class frmEditCall
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows
    'Для ее изменения используйте конструктор форм Windows.  
    'Не изменяйте ее в редакторе исходного кода.
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtAddInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblAddInfo As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmEditCall))
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtDateCall = New System.Windows.Forms.TextBox
        Me.txtPerson = New System.Windows.Forms.TextBox
        Me.txtResult = New System.Windows.Forms.TextBox
        Me.txtAddInfo = New System.Windows.Forms.TextBox
        Me.lblDateCall = New System.Windows.Forms.Label
        Me.lblPerson = New System.Windows.Forms.Label
        Me.lblResult = New System.Windows.Forms.Label
        Me.lblAddInfo = New System.Windows.Forms.Label
        Me.btnUpdate = New System.Windows.Forms.Button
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
        'btnUpdate
        '
        Me.btnUpdate.AccessibleDescription = "btnAdd"
        Me.btnUpdate.AccessibleName = "btnAdd"
        Me.btnUpdate.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnUpdate.Location = New System.Drawing.Point(272, 328)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(112, 23)
        Me.btnUpdate.TabIndex = 5
        Me.btnUpdate.Text = "Обновить"
        '
        'frmEditCall
        '
        Me.AccessibleDescription = "frmAddPerson"
        Me.AccessibleName = "frmAddPerson"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 358)
        Me.Controls.Add(Me.btnUpdate)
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
        Me.Name = "frmEditCall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Звонки клиенту"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents txtPerson As System.Windows.Forms.TextBox
    Friend WithEvents txtDateCall As System.Windows.Forms.TextBox
    Friend WithEvents lblPerson As System.Windows.Forms.Label
    Friend WithEvents lblDateCall As System.Windows.Forms.Label
End Class
