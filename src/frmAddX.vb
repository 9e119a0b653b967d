' Adds a row to the Xs table for the client held by the parent form, after checking that a name
' was typed. btnAdd_Click opens the shared ODBC connection if needed, works out the next IdXs from
' the table, inserts the row through one reused command, then refreshes the parent and closes.
' Each failure shows a message box and leaves the form open.
Option Explicit
Imports System.Data.Odbc

Public Class frmAddX

    ''' <summary>
    ''' Source of the IdClient written with the new row; RefreshForm is called on it after a
    ''' successful insert.
    ''' </summary>
    Public ParentsForm As New frmXs
    Public DbfConnection As New OdbcConnection
    Private DbfCommand As New OdbcCommand

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close() ' Закрыть форму
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Проверка заполнения текстовых полей
        Dim Ok As Boolean = True
        Dim NewIdXs As Integer = 0

        If txtNameXs.Text.ToString = "" Then
            lblNameXs.ForeColor = Color.Red
            Ok = False
        End If
        ' An empty note is saved as "-" rather than left blank.
        If txtAddInfo.Text.ToString = "" Then txtAddInfo.Text = "-"

        If Ok = True Then
            ' Если все поля заполнены правильно, то ...

            DbfCommand.Connection = DbfConnection
            ' The command is reused, so parameters left from an earlier failed insert would
            ' otherwise pile up with the new four.
            DbfCommand.Parameters.Clear()
            If (DbfConnection.State = ConnectionState.Closed) Then

                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Exit Sub
                End Try
            End If
            ' Находим количество серых фирм
            DbfCommand.CommandText = "Select count(*) from Xs"
            Try
                NewIdXs = DbfCommand.ExecuteScalar
            Catch ex As Exception
                MsgBox("Количество серых фирм не может быть прочитано.", MsgBoxStyle.Critical, "Чтение из базы данных")
                Exit Sub
            End Try
            ' Создаем запрос для нахождения максимального номера серой фирмы
            If NewIdXs = 0 Then
                ' An empty table gets IdXs 1, since MAX over no rows returns NULL.
                NewIdXs = 1
            Else
                DbfCommand.CommandText = "Select max(IdXs) from Xs"
                Try
                    NewIdXs = DbfCommand.ExecuteScalar
                Catch ex As Exception
                    MsgBox("Максимальный номер серой фирмы не может быть прочитан.", MsgBoxStyle.Critical, "Чтение из базы данных")
                    Exit Sub
                End Try
                ' The next id is one past the largest, e.g. max 7 gives 8; gaps left by deleted
                ' rows are not reused.
                NewIdXs = NewIdXs + 1
            End If


            ' Добавляем в базу данных

            DbfCommand.CommandText = "INSERT INTO Xs VALUES (?, ?, ?, ?)"
            ' ODBC binds ? placeholders by position, so the Add order must match the table's
            ' column order; the names are not used for binding.
            DbfCommand.Parameters.Add(New OdbcParameter("IdXs", NewIdXs.ToString))
            DbfCommand.Parameters.Add(New OdbcParameter("IdClient", ParentsForm.IdClient.ToString))
            DbfCommand.Parameters.Add(New OdbcParameter("NameXs", txtNameXs.Text.ToUpper))
            DbfCommand.Parameters.Add(New OdbcParameter("AddInfo", txtAddInfo.Text.ToString))

            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Серая фирма не может быть добавлена.", MsgBoxStyle.Critical, "Добавление серой фирмы в базу данных")
                Exit Sub
            End Try

            MsgBox("Серая фирма добавлена успешно", MsgBoxStyle.Information, "Добавление серой фирмы в базу данных")
            txtNameXs.Clear()
            txtAddInfo.Clear()

            ' Refreshing before Close lets the parent list show the new row.
            ParentsForm.RefreshForm()
            Me.Close()

        End If
    End Sub

End Class
