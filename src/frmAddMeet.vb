' A dialog that adds one client meeting record to the Meets table through ODBC. On Add, it checks
' the required fields and fills the optional ones with a placeholder. It then opens the shared
' connection if needed and computes the next meeting id from the table. It inserts the row for the
' parent form's client, clears the inputs, refreshes the parent form and closes. Any database
' failure shows a message and stops without inserting or closing.
Partial Public Class frmAddMeet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IdClient is read from this form for each inserted row, and RefreshForm is called on it after
    ''' a successful insert.
    ''' </summary>
    Public ParentsForm As New frmMeets()

    ''' <summary>
    ''' Opened by btnAdd_Click only when it is closed, and left open afterwards.
    ''' </summary>
    Public DbfConnection As New System.Data.Odbc.OdbcConnection

    Private DbfCommand As New System.Data.Odbc.OdbcCommand

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Every check runs before ok is tested, so all missing required fields turn red at once
        ' rather than only the first.
        Dim ok = True
        Dim IdMeet As Integer = 0

        If txtDateMeet.Text.ToString = "" Then
            lblDateMeet.ForeColor = Color.Red
            ok = False
        End If

        If txtPerson.Text.ToString = "" Then
            lblPerson.ForeColor = Color.Red
            ok = False
        End If

        ' Optional fields get "-" written into the box itself, so the insert never stores an empty
        ' string for them.
        If txtConcurents.Text.ToString = "" Then
            txtConcurents.Text = "-"
        End If

        If txtSkidki.Text.ToString = "" Then
            txtSkidki.Text = "-"
        End If

        If txtResult.Text.ToString = "" Then
            lblResult.ForeColor = Color.Red
            ok = False
        End If

        If txtAddInfo.Text.ToString = "" Then
            txtAddInfo.Text = "-"
        End If

        If ok = True Then
            DbfCommand.Connection = DbfConnection
            If DbfConnection.State = ConnectionState.Closed Then
                Try
                    DbfConnection.Open()
                Catch ex As Exception
                    MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                    Return
                End Try
            End If

            ' The count is checked first so an empty table gets id 1, because max over no rows
            ' yields no number.
            DbfCommand.CommandText = "Select count(*) from meets"
            Try
                IdMeet = CInt(DbfCommand.ExecuteScalar())
            Catch ex As Exception
                MsgBox("Количество встреч с клиентом не может быть прочитано.", MsgBoxStyle.Critical, "Чтение из базы данных")
                Return
            End Try

            If IdMeet = 0 Then
                IdMeet = 1
            Else
                DbfCommand.CommandText = "Select max(IdMeet) from meets"
                Try
                    IdMeet = CInt(DbfCommand.ExecuteScalar())
                Catch ex As Exception
                    MsgBox("Максимальный номер встречи с клиентами не может быть прочитан.", MsgBoxStyle.Critical, "Чтение из базы данных")
                    Return
                End Try
                ' For example, if the largest stored IdMeet is 7, the new meeting gets 8.
                IdMeet += 1
            End If

            ' Each text value has its single quotes doubled, so O'Neil becomes O''Neil and stays
            ' inside its quoted literal. A badly formatted date makes this insert fail, which the
            ' handler below reports.
            DbfCommand.CommandText = "INSERT INTO Meets VALUES ('" & IdMeet & "', '" & ParentsForm.IdClient & "', '" & Replace(txtDateMeet.Text.ToString, "'", "''") & "', '" & Replace(txtPerson.Text.ToString, "'", "''") & "', '" & Replace(txtConcurents.Text.ToString, "'", "''") & "', '" & Replace(txtSkidki.Text.ToString, "'", "''") & "', '" & Replace(txtResult.Text.ToString, "'", "''") & "', '" & Replace(txtAddInfo.Text.ToString, "'", "''") & "')"
            Try
                DbfCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Встреча с клиентом не может быть добавлена. Возможно Вы ошиблись в формета даты", MsgBoxStyle.Critical, "Добавление встречи с клиентом в базу данных")
                Return
            End Try

            MsgBox("Встреча с клиентом добавлена успешно", MsgBoxStyle.Information, "Добавление встречи с клиентом в базу данных")

            ' The boxes are cleared only on success, so on any earlier return the user's input
            ' stays for correction.
            txtDateMeet.Clear()
            txtPerson.Clear()
            txtConcurents.Clear()
            txtSkidki.Clear()
            txtResult.Clear()
            txtAddInfo.Clear()

            ParentsForm.RefreshForm()

            Me.Close()
        End If
    End Sub

End Class
