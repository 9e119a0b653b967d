Imports System.Data.Odbc

''' <summary>
''' Adds one row to Clients, using DbfConnection, and reloads the list in ParentsForm.
''' </summary>
Public Class frmAddClient

    ''' <summary>
    ''' Its RefreshForm is called after each successful insert, so it must be assigned before the
    ''' Add button can succeed.
    ''' </summary>
    Public ParentsForm As frmClients
    ''' <summary>
    ''' The form opens this connection only when it is closed and never closes it, so a connection
    ''' the caller passes in already open stays open.
    ''' </summary>
    Public DbfConnection As New OdbcConnection
    ''' <summary>
    ''' One command runs the count, max and insert queries in turn; only its text and parameters
    ''' change between them.
    ''' </summary>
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
    ''' Checks the name, picks the next IdClient, inserts the row, clears the boxes, reloads the
    ''' parent and closes. A failed database step shows a message and returns with the form still
    ''' open and its entries kept, so the user can retry. The "-" placeholders are written into the
    ''' boxes before the name result is known, so they also appear after a rejected click.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim Ok As Boolean = True
        Dim NewIdClient As Integer = 0

        ' Only the name is required; other empty fields are stored as "-".
        If txtNameClient.Text.ToString = "" Then
            lblNameClient.ForeColor = Color.Red
            Ok = False
        End If
        If txtTelephone.Text.ToString = "" Then txtTelephone.Text = "-"
        If txtEmail.Text.ToString = "" Then txtEmail.Text = "-"
        If txtAddress.Text.ToString = "" Then txtAddress.Text = "-"
        If txtAddInfo.Text.ToString = "" Then txtAddInfo.Text = "-"

        If Ok = True Then
            DbfCommand.Connection = DbfConnection
            ' Cleared first so that a retry after a failed insert does not bind the six earlier
            ' values ahead of the new ones.
            DbfCommand.Parameters.Clear()
            If DbfConnection.State = ConnectionState.Closed Then
                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Exit Sub
                End Try
            End If
            ' Находим количество клиентов
            DbfCommand.CommandText = "Select count(*) from Clients"
            Try
                ' ExecuteScalar returns an Object, which is converted to Integer on assignment.
                NewIdClient = DbfCommand.ExecuteScalar
            Catch ex As Exception
                MsgBox("Количество клиентов не может быть прочитано.", MsgBoxStyle.Critical, "Чтение из базы данных")
                Exit Sub
            End Try
            ' An empty table has no max(IdClient), so numbering starts at 1.
            If NewIdClient = 0 Then
                NewIdClient = 1
            Else
                DbfCommand.CommandText = "Select max(IdClient) from Clients"
                Try
                    NewIdClient = DbfCommand.ExecuteScalar
                Catch ex As Exception
                    MsgBox("Максимальный номер клиента не может быть прочитан.", MsgBoxStyle.Critical, "Чтение из базы данных")
                    Exit Sub
                End Try
                ' With ids 1, 2 and 5 present, count is 3 and max is 5, so the new client gets 6;
                ' the count only decides whether max is read at all.
                NewIdClient = NewIdClient + 1
            End If

            DbfCommand.CommandText = "INSERT INTO Clients VALUES (?, ?, ?, ?, ?, ?)"
            ' ODBC binds "?" by position, in the column order of Clients. The name is stored
            ' upper-case, since the name search upper-cases its pattern.
            DbfCommand.Parameters.AddWithValue("IdClient", NewIdClient)
            DbfCommand.Parameters.AddWithValue("NameClient", txtNameClient.Text.ToUpper)
            DbfCommand.Parameters.AddWithValue("Telephone", txtTelephone.Text.ToString)
            DbfCommand.Parameters.AddWithValue("Email", txtEmail.Text.ToString)
            DbfCommand.Parameters.AddWithValue("Address", txtAddress.Text.ToString)
            DbfCommand.Parameters.AddWithValue("AddInfo", txtAddInfo.Text.ToString)
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Клиент не может быть добавлен.", MsgBoxStyle.Critical, "Добавление клиента в базу данных")
                Exit Sub
            End Try

            MsgBox("Клиент добавлен успешно", MsgBoxStyle.Information, "Добавление клиента в базу данных")
            txtNameClient.Clear()
            txtTelephone.Clear()
            txtEmail.Clear()
            txtAddress.Clear()
            txtAddInfo.Clear()

            ' Reloading before closing lets the parent grid show the new row as soon as this form
            ' goes away.
            ParentsForm.RefreshForm()
            Me.Close()
        End If
    End Sub

End Class
