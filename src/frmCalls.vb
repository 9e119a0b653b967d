Public Class frmCalls

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Must be set before the form loads, since every query filters on it.
    ''' </summary>
    Public IdClient As Integer
    Public ParentsForm As New frmClients
    ''' <summary>
    ''' This connection is passed to the add and edit forms. It is opened on demand and never closed
    ''' here.
    ''' </summary>
    Public DbfConnection As New Odbc.OdbcConnection
    Private DbfCommand As New Odbc.OdbcCommand
    Friend reader As Odbc.OdbcDataReader
    Friend daCalls As New Odbc.OdbcDataAdapter
    Friend dsCalls As New DataSet

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    Private Sub frmCalls_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Given before the open, so that edit and delete have it even when this load cannot open it.
        DbfCommand.Connection = DbfConnection
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
                Return
            End Try
        End If
        Try
            DbfCommand.CommandText = "Select NameClient from clients where IdClient = " & IdClient
            reader = DbfCommand.ExecuteReader
            Do While reader.Read
                ' Every returned row is appended after the designer prefix. With no row, only the
                ' prefix is shown.
                lblNameClient.Text = lblNameClient.Text & "  " & reader.GetString(0)
            Loop
        Catch ex As Exception
            MsgBox("Невозможно прочитать наименование клиента из базы данных", MsgBoxStyle.Critical, "Соединение с базой данных")
        Finally
            ' The reader is closed before DbfCommand is reused for the grid query, also when reading
            ' the name failed.
            If Not reader Is Nothing Then reader.Close()
        End Try
        ' This is reached only with an open connection, unless the reader step failed after the
        ' connection dropped.
        If DbfConnection.State = ConnectionState.Open Then
            Try
                ' Column 0 must stay IdCall, because edit and delete read the call id from grid
                ' column 0. The aliases become the grid headers.
                DbfCommand.CommandText = "select IdCall as 'Номер звонка', DATECALL as 'Дата звонка', " & _
                                        "Person as 'Контактное лицо клиента', result as 'Итоги звонка', " & _
                                        "addinfo as 'Дополнительные сведения' " & _
                                        "from Calls WHERE " & _
                                        "IdClient = " & IdClient.ToString & _
                                        " Order by DateCall Desc"
                DbfCommand.Connection = DbfConnection
                ' The adapter holds this same command object, so any later change to
                ' DbfCommand.CommandText changes what daCalls.Fill runs.
                daCalls.SelectCommand = DbfCommand
                daCalls.Fill(dsCalls, "Calls")
                dgrCalls.DataSource = dsCalls
                dgrCalls.DataMember = "Calls"
                ' Mono's read-only DataGrid fails on being entered while empty if its list allows new rows.
                DirectCast(CType(BindingContext(dsCalls, "Calls"), CurrencyManager).List, DataView).AllowNew = False
            Catch ex As Exception
                MsgBox(ex.ToString())
            End Try
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim AddCallForm As New frmAddCall
        AddCallForm.DbfConnection = DbfConnection
        AddCallForm.ParentsForm = Me
        AddCallForm.ShowDialog()
        AddCallForm.Dispose()
    End Sub

    ''' <summary>
    ''' Works only after daCalls.SelectCommand has been set to DbfCommand. The select text is reset
    ''' here because the count and delete queries overwrite it. Any date filter from the search box
    ''' is dropped.
    ''' </summary>
    Public Sub RefreshForm()
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
                Return
            End Try
        End If
        DbfCommand.CommandText = "select IdCall as 'Номер звонка', DATECALL as 'Дата звонка', " & _
                                "Person as 'Контактное лицо клиента', result as 'Итоги звонка', " & _
                                "addinfo as 'Дополнительные сведения' " & _
                                "from Calls WHERE " & _
                                "IdClient = " & IdClient.ToString & _
                                " Order by DateCall Desc"
        ' Fill appends to the existing table, so it is cleared first. Clearing keeps the table, so
        ' the grid is bound to "Calls" again below.
        ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with
        ' them; then unbound while it refills: rows that reach it while it is bound leave it
        ' unable to select another row.
        dsCalls.Clear()
        dgrCalls.DataSource = Nothing
        daCalls.Fill(dsCalls, "Calls")
        dgrCalls.SetDataBinding(dsCalls, "Calls")
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim intCount As Int16
        Dim EditCallForm As New frmEditCall

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
                Return
            End Try
        End If
        DbfCommand.CommandText = "Select count(*) from Calls where IdClient =" & IdClient.ToString
        intCount = CShort(DbfCommand.ExecuteScalar)
        ' CurrentRowIndex is -1 when the grid has no current row. The count checks the database,
        ' and the index checks the grid.
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted
        ' too; with OrElse, as a grid that Load never filled (CurrentRowIndex -1) has no table.
        If intCount = 0 Or dgrCalls.CurrentRowIndex < 0 OrElse dsCalls.Tables("Calls").Rows.Count = 0 Then
            MsgBox("Нет звонков клиенту для редактирования", MsgBoxStyle.Information, "Редактирование информации о звонках клиенту")
            Return
        End If
        EditCallForm.DbfConnection = DbfConnection
        EditCallForm.ParentsForm = Me
        ' The IdCall of the current grid row is taken from column 0.
        EditCallForm.IdCall = CInt(dgrCalls.Item(dgrCalls.CurrentRowIndex, 0))
        EditCallForm.ShowDialog()
        EditCallForm.Dispose()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim intCount As Int16

        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
                Return
            End Try
        End If
        DbfCommand.CommandText = "Select count(*) from Calls where IdClient =" & IdClient.ToString
        intCount = CShort(DbfCommand.ExecuteScalar)
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted
        ' too; with OrElse, as a grid that Load never filled (CurrentRowIndex -1) has no table.
        If intCount = 0 Or dgrCalls.CurrentRowIndex < 0 OrElse dsCalls.Tables("Calls").Rows.Count = 0 Then
            MsgBox("Нет звонков для удаления", MsgBoxStyle.Information, "Удаление информации о звонке клиенту")
            Return
        End If
        ' The delete runs only when both prompts are answered Yes.
        Dim Answ1 As DialogResult, Answ2 As DialogResult
        Answ1 = MessageBox.Show("Звонок будет удален из базы данных." & vbCrLf & _
                                     vbCrLf & "Продолжить?", "Удаление звонка клиенту", _
                                     MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If Answ1 = DialogResult.Yes Then
            Answ2 = MessageBox.Show("Вы уверены что хотите удалить данный звонок?", _
                                       "Удаление звонка клиенту", MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Error)
            If Answ2 = DialogResult.Yes Then
                DbfCommand.CommandText = "DELETE FROM CALLS WHERE IDCALL = " & _
                                                                dgrCalls.Item(dgrCalls.CurrentRowIndex, 0)
                Try
                    DbfCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("Звонок клиенту не может быть удален.", MsgBoxStyle.Critical, "Удаление звонка клиенту из базы данных")
                    Return
                End Try
                MsgBox("Звонок клиенту удален успешно", MsgBoxStyle.Information, "Удаление звонка клиенту из базы данных")
                ' This reloads the full list for the client, dropping any search filter.
                RefreshForm()
            End If
        End If
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
                Return
            End Try
        End If
        If DbfConnection.State = ConnectionState.Open Then
            ' An empty search box loads the same unfiltered list as Load.
            If TextBox1.Text.ToString = "" Then
                Try
                    DbfCommand.CommandText = "select IdCall as 'Номер звонка', DATECALL as 'Дата звонка', " & _
                                                                    "Person as 'Контактное лицо клиента', result as 'Итоги звонка', " & _
                                                                    "addinfo as 'Дополнительные сведения' from Calls WHERE " & _
                                                                    "IdClient = " & IdClient.ToString & _
                                                                    " Order by DateCall Desc"
                Catch ex As Exception
                    MsgBox("При поиске звонка возникла ошибка базы данных")
                End Try
            Else
                Try
                    DbfCommand.CommandText = "select IdCall as 'Номер звонка', DATECALL as 'Дата звонка', " & _
                                                                                    "Person as 'Контактное лицо клиента', result as 'Итоги звонка', " & _
                                                                                    "addinfo as 'Дополнительные сведения' from Calls WHERE " & _
                                                                                    "IdClient = " & IdClient.ToString & _
                                                                                    " and DateCall like '" & TextBox1.Text.ToString.Replace("'", "''") & _
                                                                                    "' Order by DateCall Desc"
                Catch ex As Exception
                    MsgBox("При поиске звонка возникла ошибка базы данных")
                End Try
            End If
            ' The connection and SelectCommand are set again here because Load may have returned
            ' before setting them when the first open failed.
            DbfCommand.Connection = DbfConnection
            ' The table is cleared before Fill. If Fill then fails, the grid is left empty.
            ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with them.
            dsCalls.Clear()
            dgrCalls.DataSource = Nothing
            daCalls.SelectCommand = DbfCommand
            Try
                daCalls.Fill(dsCalls, "Calls")
            Catch ex As Exception
                MsgBox("При выводе звонков клиенту возникла ошибка базы данных")
            End Try
            dgrCalls.DataSource = dsCalls
            dgrCalls.DataMember = "Calls"
        End If
    End Sub
End Class
