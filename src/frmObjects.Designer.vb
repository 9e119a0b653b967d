Partial Class frmObjects
    Inherits System.Windows.Forms.Form

    'Форма переопределяет метод Dispose, чтобы очистить список 
    'компонентов.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblNameClient As System.Windows.Forms.Label
    Friend WithEvents dgrObjects As System.Windows.Forms.DataGrid
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmObjects))
        Me.btnClose = New System.Windows.Forms.Button
        Me.dgrObjects = New System.Windows.Forms.DataGrid
        Me.lblNameClient = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        CType(Me.dgrObjects, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(448, 368)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Закрыть"
        '
        'dgrObjects
        '
        Me.dgrObjects.AccessibleDescription = "dgrClients"
        Me.dgrObjects.AccessibleName = "dgrClients"
        Me.dgrObjects.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.dgrObjects.CaptionText = "Объекты"
        Me.dgrObjects.DataMember = ""
        Me.dgrObjects.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgrObjects.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgrObjects.Location = New System.Drawing.Point(8, 80)
        Me.dgrObjects.Name = "dgrObjects"
        Me.dgrObjects.PreferredColumnWidth = 170
        Me.dgrObjects.ReadOnly = True
        Me.dgrObjects.Size = New System.Drawing.Size(552, 280)
        Me.dgrObjects.TabIndex = 3
        '
        'lblNameClient
        '
        Me.lblNameClient.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNameClient.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblNameClient.Location = New System.Drawing.Point(0, 0)
        Me.lblNameClient.Name = "lblNameClient"
        Me.lblNameClient.Size = New System.Drawing.Size(568, 23)
        Me.lblNameClient.TabIndex = 4
        Me.lblNameClient.Text = "  Наименование клиента: "
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnAdd.Location = New System.Drawing.Point(8, 368)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 23)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Добавить"
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEdit.Location = New System.Drawing.Point(128, 368)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(112, 23)
        Me.btnEdit.TabIndex = 5
        Me.btnEdit.Text = "Редактировать"
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnDelete.Location = New System.Drawing.Point(248, 368)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(112, 23)
        Me.btnDelete.TabIndex = 6
        Me.btnDelete.Text = "Удалить"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Введите адрес или его часть:"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(8, 48)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(264, 20)
        Me.txtAddress.TabIndex = 1
        Me.txtAddress.Text = ""
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnFind.Location = New System.Drawing.Point(280, 48)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(80, 23)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "Найти"
        '
        'frmObjects
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(568, 398)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblNameClient)
        Me.Controls.Add(Me.dgrObjects)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmObjects"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Объекты"
        CType(Me.dgrObjects, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
