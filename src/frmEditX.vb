' Shows one row of table Xs, picked by IdXs, in two text boxes and saves edits back with an UPDATE
' over ODBC. The caller can assign the public connection, IdXs and parent form before the form
' opens, because Load reads IdXs and DbfConnection at once. Load and the update button share one
' command object and reopen the connection only if it is closed. After a successful save the
' parent form is refreshed and this form closes.
Imports System.Data.Odbc

Public Class frmEditX

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' RefreshForm is called on this form after a successful update.
    ''' </summary>
    Public ParentsForm As New frmXs
    Public DbfConnection As New OdbcConnection           ' Объект, реализующий подключение к базе данных.
    Dim DbfCommand As New OdbcCommand               ' Объект, инициирующий запросы к базе данных.
    ''' <summary>
    ''' Key of the edited row; both the SELECT and the UPDATE filter on it, so it must be set before
    ''' Load runs.
    ''' </summary>
    Public IdXs As Integer

    Dim reader As OdbcDataReader

    Private Sub btnClose_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles btnUpdate.Click

        ' A blank name marks its label red and blocks saving, while blank extra info is replaced
        ' by "-" instead.
        Dim Check = True

        If txtNameXs.Text.ToString = "" Then
            lblNameXs.ForeColor = Color.Red
            Check = False
        End If

        If txtAddInfo.Text.ToString = "" Then
            txtAddInfo.Text = "-"
        End If

        If Check = True Then
            DbfCommand.Connection = DbfConnection
            If DbfConnection.State = ConnectionState.Closed Then
                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Exit Sub
                End Try
            End If

            'Составляем запрос для обновления информации в таблице Xs
            DbfCommand.CommandText = "UPDATE Xs SET NameXs = ?, ADDINFO = ? WHERE IDXS = " + IdXs.ToString
            ' Cleared because the command is shared with Load; ODBC "?" placeholders are
            ' positional, so values must be added name first, then info.
            DbfCommand.Parameters.Clear()
            ' The name is stored in upper case.
            DbfCommand.Parameters.AddWithValue("NameXs", txtNameXs.Text.ToUpper)
            DbfCommand.Parameters.AddWithValue("AddInfo", txtAddInfo.Text.ToString)

            'Выполняем запрос и обрабатываем ошибку в случае неудачи.
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Информация о серой фирме не может быть обновлена.", MsgBoxStyle.Critical, "Обновление информации о серой фирме в базе данных")
                Exit Sub
            End Try

            MsgBox("Информация о серой фирме обновлена успешно", MsgBoxStyle.Information, "Обновление информации о серой фирме в базе данных")
            ' Reached only on success; each failure exits early and leaves the form open with its
            ' text.
            txtNameXs.Clear()
            txtAddInfo.Clear()
            ParentsForm.RefreshForm()
            Me.Close()
        End If

    End Sub

    Private Sub frmEditX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' If opening fails, Load only reports it; ExecuteReader below then throws and the outer
        ' Catch shows a second message.
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()

            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
            End Try
        End If


        DbfCommand.Connection = DbfConnection
        DbfCommand.CommandText = "Select NameXs, AddInfo From Xs Where IdXs = " + IdXs.ToString
        DbfCommand.Parameters.Clear()
        Try
            reader = DbfCommand.ExecuteReader
            ' With several matching rows the last one wins; with none, the boxes stay empty.
            While reader.Read
                txtNameXs.Text = reader.GetString(0)
                ' A failed read of the second column, such as a null value, is ignored and the box
                ' keeps its text.
                Try
                    txtAddInfo.Text = reader.GetString(1)
                Catch ex As Exception

                End Try
            End While
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.ToString + "Невозможно прочитать данные из базы данных", MsgBoxStyle.Critical, "Чтение из базы данных")
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try
    End Sub

End Class
