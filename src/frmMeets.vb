Option Explicit On 

Imports System.Data.Odbc
Imports Microsoft.VisualBasic.Strings

''' <summary>
''' Lists one client's meetings through a connection owned by the caller. Every handler reopens the
''' connection if it is closed.
''' </summary>
Public Class frmMeets

    Public Sub New()
        MyBase.New()

        'Этот вызов является обязательным для конструктора форм Windows Forms.
        InitializeComponent()

    End Sub

    Public IdClient As Integer
    Public ParentsForm As New frmClients
    Public DbfConnection As New OdbcConnection
    Private DbfCommand As New OdbcCommand
    Friend reader As Odbc.OdbcDataReader

    'Объявление Объекта Адаптер и Таблица Данных     
    Friend daMeets As New OdbcDataAdapter
    Friend dsMeets As New DataSet


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' IdClient and DbfConnection must be set before the form is shown. If the connection cannot be
    ''' opened, nothing is loaded.
    ''' </summary>
    Private Sub frmMeets_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Given before the open, so that edit and delete have it even when this load cannot open it.
        DbfCommand.Connection = DbfConnection
        'Проверка соединения
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        Try
            DbfCommand.CommandText = "Select NameClient from clients where IdClient = " & IdClient
            reader = DbfCommand.ExecuteReader()
            While reader.Read() = True
                ' Each matching row adds its name after two spaces. If no client matches, the
                ' label keeps its caption unchanged.
                Me.lblNameClient.Text = Me.lblNameClient.Text & "  " & reader.GetString(0)
            End While
        Catch ex As Exception
            MsgBox("Невозможно прочитать наименование клиента из базы данных", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
        Finally
            ' Closed also when reading the name failed, before the same command fills the grid.
            If Not reader Is Nothing Then reader.Close()
        End Try
        If DbfConnection.State = ConnectionState.Open Then
            Try
                DbfCommand.CommandText = "select IdMeet as 'Номер встречи', DATEMEET as 'Дата встречи', Person as 'Контактное лицо клиента', Concurents as 'Конкуренты', Skidki as 'Скидки', result as 'Итоги встречи', addinfo as 'Дополнительные сведения' from Meets WHERE IdClient = " & IdClient.ToString & " Order by DateMeet Desc"
                DbfCommand.Connection = DbfConnection
                daMeets.SelectCommand = DbfCommand
                daMeets.Fill(dsMeets, "Meets")
                dgrMeets.DataSource = dsMeets
                dgrMeets.DataMember = "Meets"
                ' Mono's read-only DataGrid fails on being entered while empty if its list allows new rows.
                DirectCast(CType(BindingContext(dsMeets, "Meets"), CurrencyManager).List, DataView).AllowNew = False
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim ofrmAddMeet As New frmAddMeet
        ofrmAddMeet.DbfConnection = DbfConnection
        ofrmAddMeet.ParentsForm = Me
        ofrmAddMeet.ShowDialog()
        ofrmAddMeet.Dispose()
    End Sub

    Public Sub RefreshForm()
        'Проверка соединения
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        ' Only the text is replaced because daMeets.SelectCommand is this same DbfCommand object.
        ' The select must be restored here because the edit and delete handlers leave a count or
        ' DELETE statement in it. This also drops any date filter.
        DbfCommand.CommandText = "select IdMeet as 'Номер встречи', DATEMEET as 'Дата встречи', Person as 'Контактное лицо клиента', Concurents as 'Конкуренты', Skidki as 'Скидки', result as 'Итоги встречи', addinfo as 'Дополнительные сведения' from Meets WHERE IdClient = " & IdClient.ToString & " Order by DateMeet Desc"
        ' The table has no primary key, so Fill would append a second copy of every row unless the
        ' table is emptied first.
        ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with
        ' them; then unbound while it refills: rows that reach it while it is bound leave it
        ' unable to select another row.
        dsMeets.Clear()
        dgrMeets.DataSource = Nothing
        daMeets.Fill(dsMeets, "Meets")
        dgrMeets.SetDataBinding(dsMeets, "Meets")
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim ofrmEditMeet As New frmEditMeet
        Dim iCount As Int16
        'Проверка соединения
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        DbfCommand.CommandText = "Select count(*) from Meets where IdClient =" & IdClient.ToString
        iCount = DbfCommand.ExecuteScalar
        ' CurrentRowIndex is -1 when the grid has no current row. Either condition stops the edit
        ' before column 0 is read.
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted
        ' too; with OrElse, as a grid that Load never filled (CurrentRowIndex -1) has no table.
        If iCount = 0 Or dgrMeets.CurrentRowIndex < 0 OrElse dsMeets.Tables("Meets").Rows.Count = 0 Then
            MsgBox("Нет встреч с клиентом для редактирования", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Редактирование информации о встречах с клиентом")
        Else
            ofrmEditMeet.DbfConnection = DbfConnection
            ofrmEditMeet.ParentsForm = Me
            ' Column 0 is IdMeet because of the column order in the select. Edit and delete both
            ' depend on keeping that order.
            ofrmEditMeet.IdMeet = dgrMeets.Item(dgrMeets.CurrentRowIndex, 0)
            ofrmEditMeet.ShowDialog()
            ofrmEditMeet.Dispose()
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim iCount As Int16
        'Проверка соединения
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        DbfCommand.CommandText = "Select count(*) from Meets where IdClient =" & IdClient.ToString
        iCount = DbfCommand.ExecuteScalar
        ' Same guard as in edit: no meetings in the database, or no row selected in the grid,
        ' means there is nothing to delete.
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted
        ' too; with OrElse, as a grid that Load never filled (CurrentRowIndex -1) has no table.
        If iCount = 0 Or dgrMeets.CurrentRowIndex < 0 OrElse dsMeets.Tables("Meets").Rows.Count = 0 Then
            MsgBox("Нет встреч для удаления", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Удаление встречи с клиентом")
        Else
            If MessageBox.Show("Встреча будет удалена из базы данных." & vbCrLf & vbCrLf & "Продолжить?", "Удаление встречи с клиентом", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                ' The row is deleted only if both confirmations are answered Yes.
                If MessageBox.Show("Вы уверены что хотите удалить данную встречу?", "Удаление встречи с клиентом", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = DialogResult.Yes Then
                    DbfCommand.CommandText = "DELETE FROM MEETS WHERE IDMEET = " & dgrMeets.Item(dgrMeets.CurrentRowIndex, 0)
                    Try
                        DbfCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("Встреча с клиентом не может быть удалена.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Удаление встречи с клиентом из базы данных")
                        Exit Sub
                    End Try
                    MsgBox("Встреча с клиентом удалена успешно", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Удаление встречи с клиентом из базы данных")
                    ' The reload shows all meetings again, even if a date filter was active.
                    RefreshForm()
                End If
            End If
        End If
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' The trimmed text is written back, so a box holding only spaces counts as empty and shows
        ' all meetings.
        TextBox1.Text = Trim(TextBox1.Text.ToString)
        'Проверка соединения 
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        If DbfConnection.State = ConnectionState.Open Then
            ' An empty mask brings back the full list for the client.
            If TextBox1.Text.ToString = "" Then
                Try
                    DbfCommand.CommandText = "select IdMeet as 'Номер встречи', DATEMEET as 'Дата встречи', Person as 'Контактное лицо клиента', Concurents as 'Конкуренты', Skidki as 'Скидки', result as 'Итоги встречи', addinfo as 'Дополнительные сведения' from Meets WHERE IdClient = " & IdClient.ToString & " Order by DateMeet Desc"
                Catch ex As Exception
                    MsgBox("При поиске встречи возникла ошибка базы данных")
                End Try
            Else
                Try
                    ' Cleared first so that only one value is bound to the single marker.
                    DbfCommand.Parameters.Clear()
                    DbfCommand.CommandText = "select IdMeet as 'Номер встречи', DATEMEET as 'Дата встречи', Person as 'Контактное лицо клиента', Concurents as 'Конкуренты', Skidki as 'Скидки', result as 'Итоги встречи', addinfo as 'Дополнительные сведения' from Meets WHERE IdClient = " & IdClient.ToString & " and DateMeet like ? Order by DateMeet Desc"
                    ' ODBC binds parameters by position, so the name is ignored and this value
                    ' fills the single "?". A mask such as "%2007" is matched with LIKE against
                    ' DateMeet.
                    DbfCommand.Parameters.Add("@DateMeet", OdbcType.VarChar).Value = TextBox1.Text.ToString
                Catch ex As Exception
                    MsgBox("При поиске встречи возникла ошибка базы данных")
                End Try
            End If
            DbfCommand.Connection = DbfConnection
            ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with them.
            dsMeets.Clear()
            dgrMeets.DataSource = Nothing
            daMeets.SelectCommand = DbfCommand
            Try
                daMeets.Fill(dsMeets, "Meets")
            Catch ex As Exception
                MsgBox("При выводе звонков клиенту возникла ошибка базы данных")
            End Try
            ' DbfCommand is shared with the count, delete and refresh queries, so the mask
            ' parameter is removed once Fill is done. A leftover value would otherwise travel with
            ' later commands that have no "?" marker.
            DbfCommand.Parameters.Clear()
            dgrMeets.DataSource = dsMeets
            dgrMeets.DataMember = "Meets"
        End If
    End Sub

End Class
