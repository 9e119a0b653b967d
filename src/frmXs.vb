Imports System.Data.Odbc

''' <summary>
''' Shows and manages the grey firms of the client in IdClient. One connection and one command
''' object are shared by every action on this form.
''' </summary>
Public Class frmXs

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Must be set before the form loads, because it goes into every query.
    ''' </summary>
    Public IdClient As Integer
    Public ParentsForm As New frmClients
    ''' <summary>
    ''' The caller supplies the connection. This form opens it when it is closed and passes it on to
    ''' the add and edit windows.
    ''' </summary>
    Public DbfConnection As New OdbcConnection
    Private DbfCommand As New OdbcCommand
    Friend reader As OdbcDataReader
    Friend daXs As New OdbcDataAdapter
    Friend dsXs As New DataSet

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmXs_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '  Поиск серых фирм

        ' Given before the open, so that edit and delete have it even when this load cannot open it.
        DbfCommand.Connection = DbfConnection
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()

            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, _
                       "Соединение с базой данных")

                Exit Sub
            End Try
        End If

        '  Чтение данных из БД

        Try

            '  Считывание наименования клиента

            DbfCommand.CommandText = "Select NameClient from clients where IdClient = " & IdClient

            reader = DbfCommand.ExecuteReader

            While reader.Read
                ' The label keeps its designer prefix, and a name is appended for each returned
                ' row.
                lblNameClient.Text &= "  " & reader.GetString(0)
            End While

        Catch ex As Exception
            MsgBox("Невозможно прочитать наименование клиента из базы данных", MsgBoxStyle.Critical, _
                   "Соединение с базой данных")
        Finally
            ' The reader is closed before the adapter below reuses the same command, also when
            ' reading the name failed.
            If Not reader Is Nothing Then reader.Close()
        End Try


        If DbfConnection.State = ConnectionState.Open Then
            Try
                DbfCommand.CommandText = "select IdXs as 'Номер серой фирмы', NameXs as 'Наименование серой фирмы'" & _
                ", AddInfo as 'Дополнительная информация' From Xs Where IdClient = " & Me.IdClient.ToString

                DbfCommand.Connection = DbfConnection

                daXs.SelectCommand = DbfCommand
                daXs.Fill(dsXs, "Xs")
                dgrXs.DataSource = dsXs
                dgrXs.DataMember = "Xs"
                ' Mono's read-only DataGrid fails on being entered while empty if its list allows new rows.
                DirectCast(CType(BindingContext(dsXs, "Xs"), CurrencyManager).List, DataView).AllowNew = False
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If



    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim MyAddForm As New frmAddX

        MyAddForm.DbfConnection = Me.DbfConnection
        MyAddForm.ParentsForm = Me
        MyAddForm.ShowDialog()
        MyAddForm.Dispose()
    End Sub

    Public Sub RefreshForm()

        '  Подключение к БД

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, _
                          "Соединение с базой данных")

                Exit Sub
            End Try
        End If



        ' Заполнение грида с данными из таблицы XS

        DbfCommand.CommandText = "select IdXs as 'Номер серой фирмы', NameXs as 'Наименование серой фирмы'" & _
        ", AddInfo as 'Дополнительная информация' From Xs Where IdClient = " & Me.IdClient.ToString

        ' Fill adds rows to the existing "Xs" table, so it is emptied first.
        ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with
        ' them; then unbound while it refills: rows that reach it while it is bound leave it
        ' unable to select another row.
        dsXs.Clear()
        dgrXs.DataSource = Nothing

        ' daXs.SelectCommand is DbfCommand itself, and the edit and delete handlers leave a count
        ' or DELETE in its text, so the select text must be set again before this Fill.
        daXs.Fill(dsXs, "Xs")
        dgrXs.SetDataBinding(dsXs, "Xs")

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim CountXs As Short
        Dim MyEditForm As New frmEditX

        '  Подключение к БД

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, _
                          "Соединение с базой данных")

                Exit Sub
            End Try
        End If

        '  Есть ли  фирмы клиента для редактирования

        DbfCommand.CommandText = "Select count(*) from Xs where IdClient =" & Me.IdClient.ToString

        ' The count is held as a Short, and CShort throws above 32767.
        CountXs = CShort(DbfCommand.ExecuteScalar)

        ' The count comes from the database, not the grid. With zero firms the grid has no current
        ' row to read.
        If CountXs = 0 Then

            MsgBox("Нет серых фирм для редактирования", MsgBoxStyle.Information, _
                    "Редактирование информации о серых фирмах клиента")
            Exit Sub
        End If


        '  Вызов формы редактирования

        MyEditForm.DbfConnection = Me.DbfConnection
        MyEditForm.ParentsForm = Me
        ' Column 0 is IdXs and column 1 is NameXs, in the order of the select. Reordering that
        ' select changes which value is passed here and used in the DELETE.
        MyEditForm.IdXs = dgrXs.Item(dgrXs.CurrentRowIndex, 0)
        MyEditForm.ShowDialog()
        MyEditForm.Dispose()
    End Sub


    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim CountXs As Short

        '  Подключение к БД

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, _
                          "Соединение с базой данных")

                Exit Sub
            End Try
        End If

        '  Есть ли фирмы клиента для удаления

        DbfCommand.CommandText = "Select count(*) from Xs where IdClient =" & Me.IdClient.ToString

        CountXs = CShort(DbfCommand.ExecuteScalar)

        If CountXs = 0 Then

            MsgBox("Нет серых фирм для удаления", MsgBoxStyle.Information, _
                    "Удаление информации о звонке клиенту")
            Exit Sub
        End If

        '  Получаем информацию по строке для удаления

        If MessageBox.Show("Серая фирма ' " & dgrXs.Item(dgrXs.CurrentRowIndex, 1) & " ' будет удалена из базы данных." & _
                                  vbCrLf & vbCrLf & "Продолжить?", _
                                  "Удаление серой фирмы", _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            ' Deletion needs Yes on both prompts. No on either one leaves the data unchanged.
            If MessageBox.Show("Вы уверены что хотите удалить серую фирму ' " & dgrXs.Item(dgrXs.CurrentRowIndex, 1) & _
                               " ' ?", _
                                     "Удаление серой фирмы", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes Then

                '   DELETE

                DbfCommand.CommandText = "DELETE FROM XS WHERE IDXS = " & dgrXs.Item(dgrXs.CurrentRowIndex, 0)

                Try
                    DbfCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("Серая фирма не может быть удалена.", _
                           MsgBoxStyle.Critical, "Удаление серой фирмы")
                    ' On failure the list is not reloaded.
                    Exit Sub
                End Try

                ' The list is reloaded only after a successful delete.
                MsgBox("Серая фирма удалена успешно", MsgBoxStyle.Information, "Удаление серой фирмы")

                ' Обновление грида

                Me.RefreshForm()

            End If
        End If
    End Sub
End Class
