Partial Class frmCalls
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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
    Friend WithEvents lblNameClient As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents dgrCalls As System.Windows.Forms.DataGrid
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFind As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCalls))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblNameClient = New System.Windows.Forms.Label()
        Me.dgrCalls = New System.Windows.Forms.DataGrid()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.dgrCalls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(744, 368)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(104, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Закрыть"
        '
        'lblNameClient
        '
        Me.lblNameClient.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblNameClient.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblNameClient.Location = New System.Drawing.Point(0, 0)
        Me.lblNameClient.Name = "lblNameClient"
        Me.lblNameClient.Size = New System.Drawing.Size(856, 23)
        Me.lblNameClient.TabIndex = 1
        Me.lblNameClient.Text = "  Наименование клиента: "
        '
        'dgrCalls
        '
        Me.dgrCalls.AccessibleDescription = "dgrClients"
        Me.dgrCalls.AccessibleName = "dgrClients"
        Me.dgrCalls.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.dgrCalls.CaptionText = "Звонки клиенту"
        Me.dgrCalls.DataMember = ""
        Me.dgrCalls.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgrCalls.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.dgrCalls.Location = New System.Drawing.Point(8, 80)
        Me.dgrCalls.Name = "dgrCalls"
        Me.dgrCalls.PreferredColumnWidth = 160
        Me.dgrCalls.ReadOnly = True
        Me.dgrCalls.Size = New System.Drawing.Size(840, 280)
        Me.dgrCalls.TabIndex = 2
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnAdd.Location = New System.Drawing.Point(8, 368)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(104, 23)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "Добавить"
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnEdit.Location = New System.Drawing.Point(120, 368)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(104, 23)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "Редактировать"
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnDelete.Location = New System.Drawing.Point(232, 368)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(104, 23)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.Text = "Удалить"
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnFind.Location = New System.Drawing.Point(192, 48)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.TabIndex = 2
        Me.btnFind.Text = "Найти"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(8, 48)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(176, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(664, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Введите дату в локальном формате (как видите в таблице). Можно использовать маск" & _
        "у - символ ""%"" (например ""%2007"")"
        '
        'frmCalls
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(856, 398)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.dgrCalls)
        Me.Controls.Add(Me.lblNameClient)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCalls"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Звонки клиенту"
        CType(Me.dgrCalls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
