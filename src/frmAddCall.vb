Imports System.Data.Odbc

Partial Public Class frmAddCall
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Форма, на которой данная форма вызвана
    Public ParentsForm As frmCalls = New frmCalls

    'Соединение с базой данных
    Public DbfConnection As OdbcConnection = New OdbcConnection

    'Команда работы с базой данных
    Dim DbfCommand As OdbcCommand = New OdbcCommand

    ' Кнопка "Закрыть"
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ' Кнопка "Добавить"
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim IsOK As Boolean = True  'True - нет ошибок

        'Номер добавляемого звонка
        Dim CountCalls As Integer = 0

        ' Проверка заполнения обязательных полей
        If Me.txtDateCall.Text.ToString = "" Then
            Me.lblDateCall.ForeColor = Color.Red
            IsOK = False
        End If

        If Me.txtPerson.Text.ToString = "" Then
            Me.lblPerson.ForeColor = Color.Red
            IsOK = False
        End If

        If Me.txtResult.Text.ToString = "" Then
            Me.lblResult.ForeColor = Color.Red
            IsOK = False
        End If

        ' All three checks run before leaving, so every empty required field gets its label marked
        ' red at once.
        If Not IsOK Then
            Exit Sub
        End If

        'Создаем команду для работы с базой данных
        DbfCommand.Connection = Me.DbfConnection

        'Открываем соединение с базой данных
        If Me.DbfConnection.State = ConnectionState.Closed Then
            ' The connection is assigned by the caller and may already be open, and opening it
            ' again would throw.
            Try
                Me.DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                Exit Sub
            End Try
        End If

        'Читаем количество звонков клиентам
        DbfCommand.CommandText = "Select count(*) from calls"
        Try
            CountCalls = DbfCommand.ExecuteScalar()
        Catch ex As Exception
            MsgBox("Количество звонков клиентам не может быть прочитано.", MsgBoxStyle.Critical, "Чтение из базы данных")
            Exit Sub
        End Try

        'Устанавливаем номер добавляемого звонка
        If CountCalls = 0 Then
            ' An empty table has no max(IdCall), so numbering starts at 1. Otherwise the new
            ' number is the maximum plus one, not the count, so gaps left by deleted rows cause no
            ' reuse: ids 1, 2, 5 give 6, where the count would give 4.
            CountCalls = 1
        Else
            'Получаем максимальный номер звонка
            DbfCommand.CommandText = "Select max(IdCall) from calls"
            Try
                CountCalls = DbfCommand.ExecuteScalar()
            Catch ex As Exception
                MsgBox("Максимальный номер звонка клиентам не может быть прочитан.", MsgBoxStyle.Critical, "Чтение из базы данных")
                Exit Sub
            End Try
            'Добавляем единицу для формирования нового номера
            CountCalls = CountCalls + 1

        End If

        'Добавляем новый звонок
        DbfCommand.CommandText = "INSERT INTO Calls VALUES ('" & CountCalls & "', '" & Me.ParentsForm.IdClient & _
        "', '" & Replace(Me.txtDateCall.Text.ToString, "'", "''") & "', ?, ?, ?)"
        ' The command is a form field reused by every click, so old parameters must be removed
        ' first. ODBC binds the ? markers by position, so these three must stay in the order
        ' Person, Result, AddInfo.
        DbfCommand.Parameters.Clear()
        DbfCommand.Parameters.AddWithValue("Person", Me.txtPerson.Text.ToString)
        DbfCommand.Parameters.AddWithValue("Result", Me.txtResult.Text.ToString)
        DbfCommand.Parameters.AddWithValue("AddInfo", Me.txtAddInfo.Text.ToString)
        Try
            DbfCommand.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox("Звонок клиенту не может быть добавлен. Возможно Вы ошиблись в формета даты", MsgBoxStyle.Critical, "Добавление звонка клиенту в базу данных")
            Exit Sub
        End Try

        'Сообщение пользователю
        MsgBox("Звонок клиенту добавлен успешно", MsgBoxStyle.Information, "Добавление звонка клиенту в базу данных")

        'Очищаем текстовые поля
        Me.txtDateCall.Clear()
        Me.txtPerson.Clear()
        Me.txtResult.Clear()
        Me.txtAddInfo.Clear()

        'Обновление содержимого в наивысшей форме
        Me.ParentsForm.RefreshForm()

        'Выходим из формы
        Me.Close()

    End Sub

End Class
