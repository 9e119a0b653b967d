Imports System.Data.Odbc

''' <summary>
''' Edits the Persons row IdPerson, using DbfConnection, and reloads the list in ParentsForm.
''' </summary>
Public Class frmEditPerson

    ''' <summary>
    ''' RefreshForm is called on it after a successful update, so it must be set before the form is
    ''' shown.
    ''' </summary>
    Public ParentsForm As frmPersons
    ''' <summary>
    ''' Used by both Load and the update; whichever needs it first opens it, and this form never
    ''' closes it.
    ''' </summary>
    Public DbfConnection As New OdbcConnection
    Private DbfCommand As New OdbcCommand
    ''' <summary>
    ''' Kept as a field so that the catch in Load can close a reader opened before the failure.
    ''' </summary>
    Private Reader As OdbcDataReader
    ''' <summary>
    ''' Set this before showing the form, because Load reads the row by this id.
    ''' </summary>
    Public IdPerson As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validates FIO, writes four fields of the row IdPerson and, on success, reloads the parent
    ''' and closes. IdClient is not part of the update, so the person stays with its client. An
    ''' empty FIO turns its label red and sends nothing.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim Check As Boolean = True

        If txtFIO.Text.ToString = "" Then
            lblFIO.ForeColor = Color.Red
            Check = False
        End If
        If txtTelephone.Text.ToString = "" Then txtTelephone.Text = "-"
        If txtEmail.Text.ToString = "" Then txtEmail.Text = "-"
        If txtAddInfo.Text.ToString = "" Then txtAddInfo.Text = "-"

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

            DbfCommand.CommandText = "UPDATE Persons SET FIO = ?, telephone = ?, email = ?, AddInfo = ? WHERE IdPerson = ?"
            ' ODBC binds "?" by position, so the values follow the order of the query.
            DbfCommand.Parameters.Clear()
            ' Unlike the client edit, FIO is written as typed, without upper-casing.
            DbfCommand.Parameters.AddWithValue("FIO", txtFIO.Text.ToString)
            DbfCommand.Parameters.AddWithValue("telephone", txtTelephone.Text.ToString)
            DbfCommand.Parameters.AddWithValue("email", txtEmail.Text.ToString)
            DbfCommand.Parameters.AddWithValue("AddInfo", txtAddInfo.Text.ToString)
            DbfCommand.Parameters.AddWithValue("IdPerson", IdPerson)
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Информация о контактном лице не может быть обновлена.", MsgBoxStyle.Critical, "Обновление информации о контактном лице в базе данных")
                Exit Sub
            End Try

            MsgBox("Информация о контактном лице обновлена успешно", MsgBoxStyle.Information, "Обновление информации о контактном лице в базе данных")
            ParentsForm.RefreshForm()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the boxes from the row IdPerson. If Open fails, its message is shown and Load carries
    ''' on; the reader then fails too, a second message appears and the boxes stay empty.
    ''' </summary>
    Private Sub frmEditPerson_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
            End Try
        End If
        DbfCommand.Connection = DbfConnection
        DbfCommand.CommandText = "Select FIO, telephone, email, AddInfo From Persons Where IdPerson = ?"
        DbfCommand.Parameters.Clear()
        DbfCommand.Parameters.AddWithValue("IdPerson", IdPerson)
        Try
            Reader = DbfCommand.ExecuteReader
            ' A null field leaves its box empty.
            While Reader.Read
                txtFIO.Text = Reader.GetString(0)
                If Not Reader.IsDBNull(1) Then txtTelephone.Text = Reader.GetString(1)
                If Not Reader.IsDBNull(2) Then txtEmail.Text = Reader.GetString(2)
                If Not Reader.IsDBNull(3) Then txtAddInfo.Text = Reader.GetString(3)
            End While
            ' Closing the reader frees the connection for the update, because an open data reader
            ' keeps other commands on that connection from running.
            Reader.Close()
        Catch ex As Exception
            MsgBox("Невозможно прочитать данные из базы данных", MsgBoxStyle.Critical, "Чтение из базы данных")
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
        End Try
    End Sub

End Class
