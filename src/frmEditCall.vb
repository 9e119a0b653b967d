' Loads one row of the Calls table, selected by IdCall, into four text boxes when the form loads,
' and writes the edited values back with an UPDATE when the update button is clicked. The caller
' sets IdCall and DbfConnection before showing the form. Both handlers share one OdbcCommand and
' the connection, which stays open after loading, so the update opens it only if it is closed.
' After a successful update the form refreshes ParentsForm and closes itself.
Partial Public Class frmEditCall

    Public Sub New()
        MyBase.New()

        'Этот вызов является обязательным для конструктора форм Windows.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This defaults to a new frmCalls, so the refresh after an update reaches an open list only if
    ''' the caller assigns its own form here.
    ''' </summary>
    Public ParentsForm As New frmCalls
    Public IdCall As Integer
    Public DbfConnection As New System.Data.Odbc.OdbcConnection
    Private DbfCommand As New System.Data.Odbc.OdbcCommand
    Private Reader As System.Data.Odbc.OdbcDataReader
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' All three checks run before the decision, so every empty required field gets a red label
        ' on the same click.
        Dim NoEmpty As Boolean = True
        If txtDateCall.Text.ToString = "" Then
            lblDateCall.ForeColor = Color.Red
            NoEmpty = False
        End If
        If txtPerson.Text.ToString = "" Then
            lblPerson.ForeColor = Color.Red
            NoEmpty = False
        End If
        If txtResult.Text.ToString = "" Then
            lblResult.ForeColor = Color.Red
            NoEmpty = False
        End If
        If NoEmpty Then
            DbfCommand.Connection = DbfConnection
            If DbfConnection.State = ConnectionState.Closed Then
                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Exit Sub
                End Try
            End If
            ' ODBC binds each "?" by position, so the AddWithValue calls below must stay in SET
            ' order.
            DbfCommand.CommandText = "UPDATE Calls SET DateCall = ?, Person = ?, Result = ?, AddInfo = ? WHERE IdCall = " + IdCall.ToString
            ' The command is reused on every click, so without clearing, a retry after a failed
            ' update would add four more parameters.
            DbfCommand.Parameters.Clear()
            DbfCommand.Parameters.AddWithValue("?", txtDateCall.Text.ToString)
            DbfCommand.Parameters.AddWithValue("?", txtPerson.Text.ToString)
            DbfCommand.Parameters.AddWithValue("?", txtResult.Text.ToString)
            DbfCommand.Parameters.AddWithValue("?", txtAddInfo.Text.ToString)
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString + "Информация о звонке клиенту не может быть обновлена. Возможно Вы ошиблись в формета даты", MsgBoxStyle.Critical, "Обновление информации о звонке клиенту в базу данных")
                Exit Sub
            End Try
            MsgBox("Информация о звонке клиенту обновлена успешно", MsgBoxStyle.Information, "Обновление информации о звонке клиенту в базу данных")
            txtDateCall.Clear()
            txtPerson.Clear()
            txtResult.Clear()
            txtAddInfo.Clear()
            ParentsForm.RefreshForm()
            Me.Close()
        End If

    End Sub

    Private Sub frmEditCall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If opening fails, the message is shown but loading continues, and ExecuteReader then
        ' raises the read error message as well.
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
            End Try
        End If
        DbfCommand.Connection = DbfConnection
        DbfCommand.CommandText = "Select DateCall, Person, Result, AddInfo From Calls Where IdCall = " + IdCall.ToString
        Try
            Reader = DbfCommand.ExecuteReader
            ' With no matching row the boxes stay empty; with several, the last row read wins.
            While Reader.Read
                ' The Date is converted to text in the current culture's format, and this text is
                ' sent back as a string on update.
                txtDateCall.Text = Reader.GetDate(0)
                txtPerson.Text = Reader.GetString(1)
                txtResult.Text = Reader.GetString(2)
                ' Reading AddInfo in its own Try keeps a failed read, such as a NULL, from
                ' aborting the whole load, and the box stays empty.
                Try
                    txtAddInfo.Text = Reader.GetString(3)
                Catch ex As Exception

                End Try
            End While
            Reader.Close()
        Catch ex As Exception
            MsgBox(ex.ToString + "Невозможно прочитать данные из базы данных", MsgBoxStyle.Critical, "Чтение из базы данных")
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
        End Try
    End Sub
End Class
