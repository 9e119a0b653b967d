Option Strict Off
Option Explicit On
Imports System.Data.Odbc
Public Class frmPersons

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Every query filters on this value, so callers must set it before the form is shown. If left
    ''' at zero, the client name stays blank and the grid gets no matching rows.
    ''' </summary>
    Public IdClient As Integer

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The initializer creates its own frmClients instance until a caller assigns the real parent.
    ''' </summary>
    Public ParentsForm As New frmClients ' ссылка на форму-родителя
    ''' <summary>
    ''' The connection is opened here if it is closed, handed to the add and edit dialogs, and never
    ''' closed by this form.
    ''' </summary>
    Public DbfConnection As New OdbcConnection ' соединение с базой данных
    Dim DbfCommand As New Odbc.OdbcCommand ' комманда SQL
    Friend reader As Odbc.OdbcDataReader
    Friend daPersons As New Odbc.OdbcDataAdapter
    Friend dsPersons As New DataSet
    Private Sub frmPersons_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Given before the open, so that edit and delete have it even when this load cannot open it.
        DbfCommand.Connection = DbfConnection
        ' проверяем состояние соединения с базой данных
        If DbfConnection.State = ConnectionState.Closed Then
            ' Если соединение не открыто, открываем его
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", _
                MsgBoxStyle.OKOnly + vbCritical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        Try
            ' получаем название клиентской компании из базы данных
            DbfCommand.CommandText = "Select NameClient from clients where IdClient = " & IdClient
            reader = DbfCommand.ExecuteReader
            Do While reader.Read
                ' Each matching row is appended to the caption text set in the designer. No match
                ' leaves only the caption.
                lblNameClient.Text = lblNameClient.Text & "  " & reader.GetString(0)
            Loop
        Catch exNameRead As Exception
            MsgBox("Невозможно прочитать наименование клиента из базы данных", _
            MsgBoxStyle.OKOnly + vbCritical, "Соединение с базой данных")
        Finally
            ' The reader must be closed before DbfCommand runs again for the grid fill below, also
            ' when reading the name failed.
            If Not reader Is Nothing Then reader.Close()
        End Try
        ' проверяем состояние соединения с базой данных
        If DbfConnection.State = ConnectionState.Open Then
            Try
                'заполняем таблицу в gridView информацией
                DbfCommand.CommandText = "select IdPerson as 'Номер контактного лица', " & _
                                    "FIO as 'ФИО', telephone as 'Контактный телефон', email as 'Электронная почта', " & _
                                    "addinfo as 'Дополнительные сведения' from PERSONS" & _
                                     " WHERE IdClient = " & IdClient.ToString
                DbfCommand.Connection = DbfConnection
                ' The shared command is bound to the adapter here. RefreshForm relies on this
                ' binding.
                daPersons.SelectCommand = DbfCommand
                daPersons.Fill(dsPersons, "Persons")
                dgrPersons.DataSource = dsPersons
                dgrPersons.DataMember = "Persons"
                ' Mono's read-only DataGrid fails on being entered while empty if its list allows new rows.
                DirectCast(CType(BindingContext(dsPersons, "Persons"), CurrencyManager).List, DataView).AllowNew = False
            Catch exConnection As Exception
                MsgBox(exConnection.ToString)
            End Try
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim FormAddPerson As New frmAddPerson
        FormAddPerson.DbfConnection = DbfConnection
        FormAddPerson.ParentsForm = Me
        FormAddPerson.ShowDialog()
        FormAddPerson.Dispose()
    End Sub

    Public Sub RefreshForm() ' обновление формы
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", _
                MsgBoxStyle.OKOnly + vbCritical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        DbfCommand.CommandText = "select IdPerson as 'Номер контактного лица', " & _
                                    "FIO as 'ФИО', telephone as 'Контактный телефон', email as 'Электронная почта', " & _
                                    "addinfo as 'Дополнительные сведения' from PERSONS" & _
                                     " WHERE IdClient = " & IdClient.ToString
        ' Clear removes the rows but keeps the "Persons" table, so the grid is bound again to the
        ' same DataMember below.
        ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with
        ' them; then unbound while it refills: rows that reach it while it is bound leave it
        ' unable to select another row.
        dsPersons.Clear()
        dgrPersons.DataSource = Nothing
        ' This works only because Load set DbfCommand as daPersons.SelectCommand, so changing
        ' CommandText above changes what the adapter fills. If this form ever gets its own command
        ' object, it must be assigned to the adapter here.
        daPersons.Fill(dsPersons, "Persons")
        dgrPersons.SetDataBinding(dsPersons, "Persons")
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' Проверяем существуют ли контактные лица клиента
        Dim FormEditPerson As New frmEditPerson
        ' проверяем состояние соединения с базой данных
        If DbfConnection.State = ConnectionState.Closed Then
            ' Если соединение не открыто, открываем его
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", _
                MsgBoxStyle.OKOnly + vbCritical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        DbfCommand.CommandText = "Select count(*) from Persons where IdClient =" & _
        IdClient.ToString
        Dim cnt As Short
        ' ExecuteScalar returns an Object. With Option Strict Off it is converted implicitly to
        ' Short, which throws past 32767.
        cnt = DbfCommand.ExecuteScalar()
        ' An empty list is caught here, before the grid is asked for a current row.
        If cnt = 0 Then
            MsgBox("Нет контактных лиц для редактирования", _
            MsgBoxStyle.OKOnly + vbInformation, "Редактирование информации о контактном лице клиента")
            Exit Sub
        Else
            ' Если контактные лица есть, выводим форму для редактирования
            FormEditPerson.DbfConnection = DbfConnection
            FormEditPerson.ParentsForm = Me
            ' Column 0 is IdPerson and column 1 is FIO, following the column order of the select.
            ' Reordering that query changes which values edit and delete use.
            FormEditPerson.IdPerson = dgrPersons.Item(dgrPersons.CurrentRowIndex, 0)
            FormEditPerson.ShowDialog()
            FormEditPerson.Dispose()
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' проверяем состояние соединения с базой данных
        If DbfConnection.State = ConnectionState.Closed Then
            ' Если соединение не открыто, открываем его
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", _
                 MsgBoxStyle.OKOnly + vbCritical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        Dim cnt As Short
        DbfCommand.CommandText = "Select count(*) from Persons where IdClient =" & _
            IdClient.ToString
        cnt = DbfCommand.ExecuteScalar()
        ' Проверяем количество контактных лиц клиента
        If cnt = 0 Then
            ' Если контактных лиц нет, выводим сообщение об ошибке
            MsgBox("Нет контактных лиц для удаления", _
            MsgBoxStyle.OKOnly + vbInformation, "Удаление информации о контактном лице клиента")
            Exit Sub
        End If
        ' Если контактное лицо существует, запрашиваем на удаление
        If MessageBox.Show("Контактное лицо " & dgrPersons.Item(dgrPersons.CurrentRowIndex, 1) & _
         " будет удален из базы данных." & vbCrLf & vbCrLf & "Продолжить?", "Удаление контактного лица клиента", _
         MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            If MessageBox.Show("Вы уверены что хотите удалить контактное лицо " & _
            dgrPersons.Item(dgrPersons.CurrentRowIndex, 1) & "?", "Удаление контактного лица клиента", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Hand) = Windows.Forms.DialogResult.Yes Then
                ' ODBC binds "?" by position, so the parameter name is not matched against the
                ' SQL.
                DbfCommand.CommandText = "DELETE FROM PERSONS WHERE IDPERSON = ?"
                DbfCommand.Parameters.Clear()
                DbfCommand.Parameters.AddWithValue("IdPerson", dgrPersons.Item(dgrPersons.CurrentRowIndex, 0))
                Try
                    DbfCommand.ExecuteNonQuery()
                Catch exDel As Exception
                    ' Parameters are cleared on both paths so the next query on the shared command
                    ' carries no leftover value.
                    DbfCommand.Parameters.Clear()
                    MsgBox("Контактное лицо клиента не может быть удалено.", _
                    MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Удаление контактного лица клиента из базы данных")
                    Exit Sub
                End Try
                DbfCommand.Parameters.Clear()
                MsgBox("Контактное лицо клиента удалено успешно", _
                MsgBoxStyle.OKOnly + vbInformation, "Удаление контактного лица клиента из базы данных")
                RefreshForm()
            End If
        End If
    End Sub

End Class
