Imports System.Data.Odbc

''' <summary>
''' Adds one row to Persons under the client ParentsForm.IdClient, using DbfConnection.
''' </summary>
Public Class frmAddPerson

    ''' <summary>
    ''' Supplies the IdClient of the new row and has RefreshForm called on it after success, so it
    ''' must be set before Add is clicked.
    ''' </summary>
    Public ParentsForm As frmPersons
    ''' <summary>
    ''' Opened here only when closed and left open afterwards, so an open connection from the caller
    ''' is reused.
    ''' </summary>
    Public DbfConnection As New OdbcConnection
    Private DbfCommand As New OdbcCommand

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Follows the same path as adding a client: name check, next id, insert, clear, parent reload,
    ''' close. The person is tied to its client through ParentsForm.IdClient, read at insert time. A
    ''' failed database step keeps the form open with its entries.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim Ok As Boolean = True
        Dim NewIdPerson As Integer = 0

        ' Only the name is required; other empty fields are stored as "-".
        If txtFIO.Text.ToString = "" Then
            lblFIO.ForeColor = Color.Red
            Ok = False
        End If
        If txtTelephone.Text.ToString = "" Then txtTelephone.Text = "-"
        If txtEmail.Text.ToString = "" Then txtEmail.Text = "-"
        If txtAddInfo.Text.ToString = "" Then txtAddInfo.Text = "-"

        If Ok = True Then
            DbfCommand.Connection = DbfConnection
            ' Cleared first so that a retry after a failed insert starts from an empty parameter
            ' list.
            DbfCommand.Parameters.Clear()
            If DbfConnection.State = ConnectionState.Closed Then
                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Exit Sub
                End Try
            End If
            ' Находим количество контактных лиц
            DbfCommand.CommandText = "Select count(*) from Persons"
            Try
                ' Count and max run over the whole Persons table, not just this client's rows:
                ' with persons 1 to 4 spread over two clients, the next person gets 5 whichever
                ' client it joins.
                NewIdPerson = DbfCommand.ExecuteScalar
            Catch ex As Exception
                MsgBox("Количество контактных лиц не может быть прочитано.", MsgBoxStyle.Critical, "Чтение из базы данных")
                Exit Sub
            End Try
            ' An empty table has no max(IdPerson), so numbering starts at 1.
            If NewIdPerson = 0 Then
                NewIdPerson = 1
            Else
                DbfCommand.CommandText = "Select max(IdPerson) from Persons"
                Try
                    NewIdPerson = DbfCommand.ExecuteScalar
                Catch ex As Exception
                    MsgBox("Максимальный номер контактного лица не может быть прочитан.", MsgBoxStyle.Critical, "Чтение из базы данных")
                    Exit Sub
                End Try
                NewIdPerson = NewIdPerson + 1
            End If

            DbfCommand.CommandText = "INSERT INTO Persons VALUES (?, ?, ?, ?, ?, ?)"
            ' ODBC binds "?" by position, in the column order of Persons.
            DbfCommand.Parameters.AddWithValue("IdPerson", NewIdPerson)
            DbfCommand.Parameters.AddWithValue("IdClient", ParentsForm.IdClient)
            ' Unlike the client name, FIO is stored as typed, without upper-casing.
            DbfCommand.Parameters.AddWithValue("FIO", txtFIO.Text.ToString)
            DbfCommand.Parameters.AddWithValue("telephone", txtTelephone.Text.ToString)
            DbfCommand.Parameters.AddWithValue("email", txtEmail.Text.ToString)
            DbfCommand.Parameters.AddWithValue("AddInfo", txtAddInfo.Text.ToString)
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Контактное лицо не может быть добавлено.", MsgBoxStyle.Critical, "Добавление контактного лица в базу данных")
                Exit Sub
            End Try

            MsgBox("Контактное лицо добавлено успешно", MsgBoxStyle.Information, "Добавление контактного лица в базу данных")
            txtFIO.Clear()
            txtTelephone.Clear()
            txtEmail.Clear()
            txtAddInfo.Clear()

            ParentsForm.RefreshForm()
            Me.Close()
        End If
    End Sub

End Class
