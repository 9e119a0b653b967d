Partial Class frmClients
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
    Friend WithEvents dgrClients As System.Windows.Forms.DataGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnCalls As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents daClients As System.Data.Odbc.OdbcDataAdapter
    Friend WithEvents dsClients As New System.Data.DataSet
    Friend WithEvents OdbcConnection1 As New System.Data.Odbc.OdbcConnection
    Friend WithEvents btnMeets As System.Windows.Forms.Button
    Friend WithEvents btnObjects As System.Windows.Forms.Button
    Friend WithEvents btnPersons As System.Windows.Forms.Button
    Friend WithEvents btnX As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmClients))
        Me.dgrClients = New System.Windows.Forms.DataGrid
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnMeets = New System.Windows.Forms.Button
        Me.btnCalls = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.daClients = New System.Data.Odbc.OdbcDataAdapter
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnObjects = New System.Windows.Forms.Button
        Me.btnPersons = New System.Windows.Forms.Button
        Me.btnX = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        CType(Me.dgrClients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgrClients
        '
        Me.dgrClients.AccessibleDescription = "dgrClients"
        Me.dgrClients.AccessibleName = "dgrClients"
        Me.dgrClients.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.dgrClients.CaptionText = "Клиенты"
        Me.dgrClients.DataMember = ""
        Me.dgrClients.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgrClients.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgrClients.Location = New System.Drawing.Point(8, 120)
        Me.dgrClients.Name = "dgrClients"
        Me.dgrClients.PreferredColumnWidth = 160
        Me.dgrClients.ReadOnly = True
        Me.dgrClients.Size = New System.Drawing.Size(1000, 328)
        Me.dgrClients.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Введите официальное наименование или его часть:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(8, 40)
        Me.txtName.MaxLength = 100
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(288, 20)
        Me.txtName.TabIndex = 13
        Me.txtName.Text = ""
        '
        'btnFind
        '
        Me.btnFind.AccessibleDescription = "btnFind"
        Me.btnFind.AccessibleName = "btnFind"
        Me.btnFind.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFind.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnFind.Location = New System.Drawing.Point(304, 40)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(112, 23)
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "Найти"
        '
        'btnMeets
        '
        Me.btnMeets.AccessibleDescription = "btnMeets"
        Me.btnMeets.AccessibleName = "btnMeets"
        Me.btnMeets.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnMeets.Location = New System.Drawing.Point(248, 456)
        Me.btnMeets.Name = "btnMeets"
        Me.btnMeets.Size = New System.Drawing.Size(112, 24)
        Me.btnMeets.TabIndex = 9
        Me.btnMeets.Text = "Встречи"
        '
        'btnCalls
        '
        Me.btnCalls.AccessibleDescription = "btnCalls"
        Me.btnCalls.AccessibleName = "btnCalls"
        Me.btnCalls.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnCalls.Location = New System.Drawing.Point(368, 456)
        Me.btnCalls.Name = "btnCalls"
        Me.btnCalls.Size = New System.Drawing.Size(112, 24)
        Me.btnCalls.TabIndex = 10
        Me.btnCalls.Text = "Звонки"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4})
        Me.MenuItem1.Text = "Файл"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 0
        Me.MenuItem4.Text = "Выход"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem5})
        Me.MenuItem2.Text = "База данных"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.Text = "Создать"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "Сжатие базы данных"
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleDescription = "btnAdd"
        Me.btnAdd.AccessibleName = "btnAdd"
        Me.btnAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnAdd.Location = New System.Drawing.Point(656, 88)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 23)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Добавить"
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleDescription = "btnEdit"
        Me.btnEdit.AccessibleName = "btnEdit"
        Me.btnEdit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEdit.Location = New System.Drawing.Point(776, 88)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(112, 23)
        Me.btnEdit.TabIndex = 5
        Me.btnEdit.Text = "Редактировать"
        '
        'btnObjects
        '
        Me.btnObjects.AccessibleDescription = "btnObjects"
        Me.btnObjects.AccessibleName = "btnObjects"
        Me.btnObjects.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnObjects.Location = New System.Drawing.Point(128, 456)
        Me.btnObjects.Name = "btnObjects"
        Me.btnObjects.Size = New System.Drawing.Size(112, 24)
        Me.btnObjects.TabIndex = 8
        Me.btnObjects.Text = "Объекты"
        '
        'btnPersons
        '
        Me.btnPersons.AccessibleDescription = "btnPersons"
        Me.btnPersons.AccessibleName = "btnPersons"
        Me.btnPersons.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnPersons.Location = New System.Drawing.Point(8, 456)
        Me.btnPersons.Name = "btnPersons"
        Me.btnPersons.Size = New System.Drawing.Size(112, 24)
        Me.btnPersons.TabIndex = 7
        Me.btnPersons.Text = "Контактные лица"
        '
        'btnX
        '
        Me.btnX.AccessibleDescription = "btnX"
        Me.btnX.AccessibleName = "btnX"
        Me.btnX.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnX.Location = New System.Drawing.Point(488, 456)
        Me.btnX.Name = "btnX"
        Me.btnX.Size = New System.Drawing.Size(112, 24)
        Me.btnX.TabIndex = 11
        Me.btnX.Text = "Серые фирмы"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleDescription = "btnDelete"
        Me.btnDelete.AccessibleName = "btnDelete"
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnDelete.Location = New System.Drawing.Point(896, 88)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(112, 23)
        Me.btnDelete.TabIndex = 6
        Me.btnDelete.Text = "Удалить"
        '
        'Button1
        '
        Me.Button1.AccessibleDescription = "btnFind"
        Me.Button1.AccessibleName = "btnFind"
        Me.Button1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button1.Location = New System.Drawing.Point(304, 88)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Найти"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 88)
        Me.TextBox1.MaxLength = 100
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(288, 20)
        Me.TextBox1.TabIndex = 14
        Me.TextBox1.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(296, 23)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Введите наименование серой фирмы или его часть:"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.Location = New System.Drawing.Point(888, 456)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 23)
        Me.btnClose.TabIndex = 12
        Me.btnClose.Text = "Выйти"
        '
        'frmClients
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.ClientSize = New System.Drawing.Size(1016, 489)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnX)
        Me.Controls.Add(Me.btnPersons)
        Me.Controls.Add(Me.btnObjects)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnCalls)
        Me.Controls.Add(Me.btnMeets)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgrClients)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmClients"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Клиентская база"
        CType(Me.dgrClients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
