''' <summary>
''' Shows one client's sites in a read-only grid and lets the user find, add, edit or delete them.
''' All queries share one connection and one command.
''' </summary>
Public Class frmObjects

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Must be set before the form is shown. Load, Find, Edit, Delete and RefreshForm all filter
    ''' sites by it.
    ''' </summary>
    Public IdClient As Integer
    Public DbfConnection As New Odbc.OdbcConnection
    Public DbfCommand As New Odbc.OdbcCommand
    Public Reader As Odbc.OdbcDataReader
    Public daObjects As New Odbc.OdbcDataAdapter
    Public dsObjects As New DataSet
    Public ParentsForm As New frmClients


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmObjects_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Given before the open, so that edit and delete have it even when this load cannot open it.
        DbfCommand.Connection = DbfConnection
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                'После всех проверок открываем соединение с базой
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If

        Try
            'Чтение наименования клиента из базы данных
            DbfCommand.CommandText = "Select NameClient from clients where IdClient = " & Me.IdClient
            Reader = DbfCommand.ExecuteReader()
            While Reader.Read()
                ' Appends to the designer text, so the name appears after the caption. If several
                ' rows match, each name is appended.
                Me.lblNameClient.Text = Me.lblNameClient.Text & "  " & Reader.GetString(0)
            End While
        Catch ex As Exception
            MsgBox("Невозможно прочитать наименование клиента из базы данных", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Соединение с базой данных")
        Finally
            ' Closed before the same command runs the sites query, also when reading the name failed.
            If Not Me.Reader Is Nothing Then Me.Reader.Close()
        End Try

        ' The sites are still loaded if reading the name failed, as long as the connection is
        ' open.
        If DbfConnection.State = ConnectionState.Open Then

            Try
                ' The aliases become the grid's column headers. IdObject must stay the first
                ' column because Edit and Delete read the id from column 0.
                DbfCommand.CommandText = "select IdObject as 'Номер объекта', Address as 'Адрес объекта', addinfo as 'Дополнительные сведения' from Objects WHERE IdClient = " & Me.IdClient.ToString
                DbfCommand.Connection = DbfConnection
                Me.daObjects.SelectCommand = DbfCommand
                Me.daObjects.Fill(Me.dsObjects, "Objects")
                Me.dgrObjects.DataSource = Me.dsObjects
                Me.dgrObjects.DataMember = "Objects"
                ' Mono's read-only DataGrid fails on being entered while empty if its list allows new rows.
                DirectCast(CType(BindingContext(Me.dsObjects, "Objects"), CurrencyManager).List, DataView).AllowNew = False
            Catch ex As Exception
                MsgBox("Невозможно прочитать информацию из базы данных", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Чтение информации из базы данных")
            End Try

        End If

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim addobject As New frmAddObject
        ' The dialog uses this form's open connection.
        addobject.DbfConnection = Me.DbfConnection
        addobject.ParentsForm = Me
        addobject.ShowDialog()
        addobject.Dispose()

    End Sub

    ''' <summary>
    ''' Reloads the client's sites into dsObjects, and the bound grid follows. It is called after a
    ''' delete and is public, so the dialogs given ParentsForm = Me can call it too.
    ''' </summary>
    Public Sub RefreshForm()


        If DbfConnection.State = ConnectionState.Closed Then
            Try
                'После всех проверок открываем соединение с базой
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If

        DbfCommand.CommandText = "select IdObject as 'Номер объекта', Address as 'Адрес объекта', addinfo as 'Дополнительные сведения' from Objects WHERE IdClient = " & Me.IdClient.ToString
        ' Reuses daObjects, whose SelectCommand is DbfCommand as set in Load. Setting CommandText
        ' drops any address filter from Find, so the full list is shown again.
        ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with
        ' them; then unbound while it refills: rows that reach it while it is bound leave it
        ' unable to select another row.
        Me.dsObjects.Clear()
        Me.dgrObjects.DataSource = Nothing
        Me.daObjects.Fill(Me.dsObjects, "Objects")
        Me.dgrObjects.SetDataBinding(Me.dsObjects, "Objects")

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        'если клиентов нет
        'Редактируем запись если таковая имеется

        Dim EditObject As New frmEditObject
        Dim CountObjects As Int16

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                'После всех проверок открываем соединение с базой
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If

        DbfCommand.CommandText = "Select count(*) from Objects where IdClient =" & Me.IdClient.ToString
        CountObjects = DbfCommand.ExecuteScalar()

        ' CurrentRowIndex is below zero when the grid has no current row, for example after a
        ' search finds nothing.
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted
        ' too; with OrElse, as a grid that Load never filled (CurrentRowIndex -1) has no table.
        If CountObjects = 0 Or Me.dgrObjects.CurrentRowIndex < 0 OrElse Me.dsObjects.Tables("Objects").Rows.Count = 0 Then
            MsgBox("Нет объектов для редактирования", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Редактирование информации об объекте клиента")
            Exit Sub
        End If

        EditObject.DbfConnection = Me.DbfConnection
        EditObject.ParentsForm = Me
        ' Column 0 of the current row holds IdObject.
        EditObject.IdObject = CInt(Me.dgrObjects.Item(Me.dgrObjects.CurrentRowIndex, 0))

        EditObject.ShowDialog()
        EditObject.Dispose()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        'если таблица пустая то, 
        'запрашиваем об удалении записи 
        'Удаляем запись

        Dim CountObjects As Int16

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                'После всех проверок открываем соединение с базой
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If

        DbfCommand.CommandText = "Select count(*) from Objects where IdClient =" & Me.IdClient.ToString
        CountObjects = DbfCommand.ExecuteScalar()

        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted
        ' too; with OrElse, as a grid that Load never filled (CurrentRowIndex -1) has no table.
        If CountObjects = 0 Or Me.dgrObjects.CurrentRowIndex < 0 OrElse Me.dsObjects.Tables("Objects").Rows.Count = 0 Then
            MsgBox("Нет объектов для удаления", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Удаление объекта клиента")
            Exit Sub
        End If

        If MessageBox.Show("Объект будет удален из базы данных." & vbCrLf & vbCrLf & "Продолжить?", "Удаление объекта клиента", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
            If MessageBox.Show("Вы уверены что хотите удалить объект ?", "Удаление объекта клиента", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then

                ' Runs only after both confirmations are answered Yes, and deletes by the id in
                ' column 0 of the current row.
                DbfCommand.CommandText = "DELETE FROM OBJECTS WHERE IdObject = " & Me.dgrObjects.Item(Me.dgrObjects.CurrentRowIndex, 0)
                Try
                    DbfCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("Объект клиента не может быть удален.", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Удаление объекта клиента из базы данных")
                    Exit Sub
                End Try

                MsgBox("Объект клиента удален успешно", MsgBoxStyle.OKOnly + MsgBoxStyle.Information, "Удаление объекта клиента из базы данных")

                ' Reload so the deleted row leaves the grid.
                Me.RefreshForm()

            End If
        End If

    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click

        ' The trimmed text is written back, so the box shows exactly what was searched.
        Me.txtAddress.Text = Trim(Me.txtAddress.Text.ToString())

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                'После всех проверок открываем соединение с базой
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If

        If DbfConnection.State = ConnectionState.Open Then

            Try
                ' The search text is lowercased and its single quotes are doubled so it stays one
                ' SQL string literal. The % on both sides matches it anywhere in the address, so
                ' empty text lists every site of the client.
                DbfCommand.CommandText = "select IdObject as 'Номер объекта', Address as 'Адрес объекта', addinfo as 'Дополнительные сведения' from Objects WHERE IdClient = " & Me.IdClient.ToString & " and address like '%" & Replace(Me.txtAddress.Text.ToLower(), "'", "''") & "%'"
            Catch ex As Exception
                MsgBox("При поиске объекта возникла ошибка базы данных")
            End Try

            DbfCommand.Connection = DbfConnection
            ' Cleared before Fill so the search result replaces the rows instead of being added to
            ' them.
            ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with them.
            Me.dsObjects.Clear()
            Me.dgrObjects.DataSource = Nothing
            Me.daObjects.SelectCommand = DbfCommand

            Try
                Me.daObjects.Fill(Me.dsObjects, "Objects")
            Catch ex As Exception
                MsgBox("При выводе объектов возникла ошибка базы данных")
            End Try

            Me.dgrObjects.DataSource = Me.dsObjects
            Me.dgrObjects.DataMember = "Objects"

        End If

    End Sub
End Class
