' Validates the address field, then inserts a new client object row through the ODBC connection,
' numbering it one past the current highest IdObject, or 1 when the table is empty. The owning
' IdClient is read from ParentsForm, which is refreshed after a successful insert before this form
' closes. DbfConnection is public and is opened here only when closed; this form never closes it.
' Any failure shows a message box and leaves the form open.
Imports System.Data.Odbc
Partial Public Class frmAddObject
    Inherits System.Windows.Forms.Form
    'Форма для добавления объектов клиента
    Public ParentsForm As New frmObjects
    Public DbfConnection As New OdbcConnection
    ''' <summary>
    ''' One command object is reused for all three queries, so its parameters must be empty before
    ''' each INSERT; that is why the Finally clears them.
    ''' </summary>
    Dim DbfCommand As New OdbcCommand

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim ValidData As Boolean = True
        Dim IdObject As Integer = 0

        ' An empty address turns its label red and skips saving; nothing here resets the colour
        ' afterwards.
        If (txtAddress.Text.ToString = "") Then
            lblAddress.ForeColor = Color.Red
            ValidData = False
        End If

        ' Blank extra info is stored as "-" instead of an empty string.
        If (txtAddInfo.Text.ToString = "") Then
            txtAddInfo.Text = "-"
        End If
        'Данные корректны
        If (ValidData = True) Then
            DbfCommand.Connection = DbfConnection
            If DbfConnection.State = ConnectionState.Closed Then
                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Exit Sub
                End Try
            End If

            ' The count is checked first because max() over an empty table returns NULL rather
            ' than a number. With ids 1, 2 and 5 present, max gives 5 and the new id is 6.
            DbfCommand.CommandText = "Select count(*) from objects"
            Try
                IdObject = DbfCommand.ExecuteScalar
            Catch ex As Exception
                MsgBox("Количество объектов клиента не может быть прочитано.", MsgBoxStyle.Critical, "Чтение из базы данных")
                Exit Sub
            End Try

            If IdObject = 0 Then
                IdObject = 1
            Else
                DbfCommand.CommandText = "Select max(IdObject) from objects"
                Try
                    IdObject = DbfCommand.ExecuteScalar
                Catch ex As Exception
                    MsgBox("Максимальный номер объекта клиента не может быть прочитан.", MsgBoxStyle.Critical, "Чтение из базы данных")
                    Exit Sub
                End Try
                IdObject = IdObject + 1
            End If

            DbfCommand.CommandText = "INSERT INTO Objects VALUES (?, ?, ?, ?)"
            ' The parameters bind by position to the four ? marks in this order, and the numeric
            ' ids are passed as strings.
            DbfCommand.Parameters.AddWithValue("@IdObject", CStr(IdObject))
            DbfCommand.Parameters.AddWithValue("@IdClient", CStr(ParentsForm.IdClient))
            ' The address is always saved in lower case.
            DbfCommand.Parameters.AddWithValue("@Address", txtAddress.Text.ToLower)
            DbfCommand.Parameters.AddWithValue("@AddInfo", txtAddInfo.Text.ToString)
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString + "Объект клиента не может быть добавлен.", MsgBoxStyle.Critical, "Добавление объекта клиента в базу данных")
                Exit Sub
            Finally
                DbfCommand.Parameters.Clear()
            End Try

            MsgBox("Объект клиента добавлено успешно", MsgBoxStyle.Information, "Добавление объекта клиента в базу данных")
            'Очищаем поля формы
            txtAddress.Clear()
            txtAddInfo.Clear()

            ' The parent form is refreshed before closing, so the new row appears in its list.
            ParentsForm.RefreshForm()
            Me.Close()
        End If
    End Sub
End Class
