' Edits the address and extra info of one object record in an ODBC data source. The caller sets
' IdObject, the connection string on DbfConnection and ParentsForm before showing the form. Load
' reads the record into the text boxes. Update checks the input, writes both fields back by
' IdObject, refreshes the parent list and closes.
Imports System.Data.Odbc

Public Class frmEditObject

    ''' <summary>
    ''' The list form whose RefreshForm runs after a successful update. It starts as a fresh
    ''' instance unless the caller assigns one.
    ''' </summary>
    Public ParentsForm As New frmObjects
    ''' <summary>
    ''' Shared by load and update. Whichever needs it first opens it, and the form leaves it open.
    ''' </summary>
    Public DbfConnection As New OdbcConnection()
    Dim DbfCommand As New OdbcCommand()
    Dim Reader As OdbcDataReader
    ''' <summary>
    ''' Key of the record being edited. It must be set before Load runs, because Load reads it.
    ''' </summary>
    Public IdObject As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Dim Check As Boolean = True
        Dim MaxId As Integer = 0

        ' An empty address blocks saving and turns its label red.
        If txtAddress.Text.ToString = "" Then
            lblAddress.ForeColor = Color.Red
            Check = False
        End If
        ' Empty extra info becomes "-", even when the address check fails.
        If txtAddInfo.Text.ToString = "" Then
            txtAddInfo.Text = "-"
        End If

        If Check Then
            DbfCommand.Connection = DbfConnection
            If DbfConnection.State = ConnectionState.Closed Then
                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Exit Sub
                End Try
            End If
            DbfCommand.CommandText = "Select count(*) from objects"
            Try
                MaxId = DbfCommand.ExecuteScalar
            Catch ex As Exception
                MsgBox("Количество объектов клиента не может быть прочитано.", MsgBoxStyle.Critical, "Чтение из базы данных")
                Exit Sub
            End Try
            If MaxId = 0 Then
                MaxId = 1
            Else
                DbfCommand.CommandText = "Select max(IdObject) from objects"
                Try
                    MaxId = DbfCommand.ExecuteScalar
                Catch ex As Exception
                    MsgBox("Максимальный номер объекта клиента не может быть прочитан.", MsgBoxStyle.Critical, "Чтение из базы данных")
                    Exit Sub
                End Try
                MaxId += 1
            End If
            ' ODBC placeholders are positional, so the parameters must be added in Address,
            ' AddInfo, IdObject order. Clear drops values left on this reused command. The address
            ' is stored in lowercase.
            DbfCommand.CommandText = "UPDATE Objects Set Address = ?, AddInfo = ? WHERE IdObject = ?"
            DbfCommand.Parameters.Clear()
            DbfCommand.Parameters.AddWithValue("Address", txtAddress.Text.ToLower)
            DbfCommand.Parameters.AddWithValue("AddInfo", txtAddInfo.Text.ToString)
            DbfCommand.Parameters.AddWithValue("IdObject", IdObject)
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString + "Объект клиента не может быть добавлен.", MsgBoxStyle.Critical, "Добавление объекта клиента в базу данных")
                Exit Sub
            End Try
            MsgBox("Объект клиента добавлено успешно", MsgBoxStyle.Information, "Добавление объекта клиента в базу данных")
            ' The boxes are cleared before the parent list reloads and the form closes.
            txtAddress.Clear()
            txtAddInfo.Clear()
            ParentsForm.RefreshForm()
            Me.Close()
        End If
    End Sub

    Private Sub frmEditObject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If opening fails, execution continues, and ExecuteReader then throws into the outer
        ' Catch.
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
            End Try
        End If
        DbfCommand.Connection = DbfConnection
        DbfCommand.CommandText = "Select Address, AddInfo From Objects Where IdObject = " + IdObject.ToString
        Try
            Reader = DbfCommand.ExecuteReader
            ' If several rows match, the last row's values stay in the boxes.
            While Reader.Read
                txtAddress.Text = Reader.GetString(0)
                ' GetString throws on a NULL value, so a NULL AddInfo leaves the box empty instead
                ' of failing the whole load.
                Try
                    txtAddInfo.Text = Reader.GetString(1)
                Catch ex As Exception
                End Try
            End While
            Reader.Close()
        Catch ex As Exception
            MsgBox("Невозможно прочитать данные из базы данных", MsgBoxStyle.Critical, "Чтение из базы данных")
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            Exit Sub
        End Try
    End Sub

End Class
