Partial Class frmAddX
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtAddInfo As System.Windows.Forms.TextBox
    Friend WithEvents lblAddInfo As System.Windows.Forms.Label
    Friend WithEvents txtNameXs As System.Windows.Forms.TextBox
    Friend WithEvents lblNameXs As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAddX))
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtNameXs = New System.Windows.Forms.TextBox
        Me.lblNameXs = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtAddInfo = New System.Windows.Forms.TextBox
        Me.lblAddInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(392, 144)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(112, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Закрыть"
        '
        'txtNameXs
        '
        Me.txtNameXs.AccessibleDescription = "txtTelephone"
        Me.txtNameXs.AccessibleName = "txtTelephone"
        Me.txtNameXs.Location = New System.Drawing.Point(152, 8)
        Me.txtNameXs.MaxLength = 200
        Me.txtNameXs.Name = "txtNameXs"
        Me.txtNameXs.Size = New System.Drawing.Size(352, 20)
        Me.txtNameXs.TabIndex = 1
        Me.txtNameXs.Text = ""
        '
        'lblNameXs
        '
        Me.lblNameXs.Location = New System.Drawing.Point(8, 8)
        Me.lblNameXs.Name = "lblNameXs"
        Me.lblNameXs.Size = New System.Drawing.Size(144, 32)
        Me.lblNameXs.TabIndex = 6
        Me.lblNameXs.Text = "Наименование серой фирмы"
        '
        'btnAdd
        '
        Me.btnAdd.AccessibleDescription = "btnAdd"
        Me.btnAdd.AccessibleName = "btnAdd"
        Me.btnAdd.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnAdd.Location = New System.Drawing.Point(272, 144)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(112, 23)
        Me.btnAdd.TabIndex = 3
        Me.btnAdd.Text = "Добавить"
        '
        'txtAddInfo
        '
        Me.txtAddInfo.AccessibleDescription = "txtAddInfo"
        Me.txtAddInfo.AccessibleName = "txtAddInfo"
        Me.txtAddInfo.Location = New System.Drawing.Point(152, 40)
        Me.txtAddInfo.MaxLength = 200
        Me.txtAddInfo.Multiline = True
        Me.txtAddInfo.Name = "txtAddInfo"
        Me.txtAddInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddInfo.Size = New System.Drawing.Size(352, 96)
        Me.txtAddInfo.TabIndex = 2
        Me.txtAddInfo.Text = ""
        '
        'lblAddInfo
        '
        Me.lblAddInfo.BackColor = System.Drawing.Color.PowderBlue
        Me.lblAddInfo.Location = New System.Drawing.Point(8, 40)
        Me.lblAddInfo.Name = "lblAddInfo"
        Me.lblAddInfo.TabIndex = 8
        Me.lblAddInfo.Text = "Доп. информация"
        '
        'frmAddX
        '
        Me.AccessibleDescription = "frmAddPerson"
        Me.AccessibleName = "frmAddPerson"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(512, 174)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblAddInfo)
        Me.Controls.Add(Me.lblNameXs)
        Me.Controls.Add(Me.txtAddInfo)
        Me.Controls.Add(Me.txtNameXs)
        Me.Controls.Add(Me.btnClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAddX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Серые фирмы"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
