' Loads one row of the Meets table into six text boxes and writes the edited values back over
' ODBC. Callers set DbfConnection, IdMeet and ParentsForm before the form loads. Load opens the
' connection if it is closed and fills the boxes. The update button checks the required fields,
' runs a parameterised UPDATE, refreshes the parent and closes the form. Both steps reuse one
' command object, replacing its text and parameters each time.
Imports System.Data.Odbc
''' <summary>Форма редактирования встречи с клиентом</summary>
Public Class frmEditMeet

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' After a successful save, RefreshForm is called on whatever form is assigned here.
    ''' </summary>
    Public ParentsForm As frmMeets = New frmMeets
    Public DbfConnection As New OdbcConnection
    Dim DbfCommand As New OdbcCommand
    ''' <summary>
    ''' Row key, concatenated into both SQL statements; it stays 0 unless assigned before Load.
    ''' </summary>
    Public IdMeet As Integer
    Dim Reader As OdbcDataReader

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Close()

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        ' Date, person and result are required: an empty one turns its label red and blocks the
        ' save. Competitors, discounts and extra info get "-" instead, so they are never written
        ' empty.
        Dim NoEmptyFields As Boolean = True

        If txtDateMeet.Text.ToString = "" Then lblDateMeet.ForeColor = Color.Red : NoEmptyFields = False

        If txtPerson.Text.ToString = "" Then lblPerson.ForeColor = Color.Red : NoEmptyFields = False

        If txtConcurents.Text.ToString = "" Then txtConcurents.Text = "-"

        If txtSkidki.Text.ToString = "" Then txtSkidki.Text = "-"

        If txtResult.Text.ToString = "" Then lblResult.ForeColor = Color.Red : NoEmptyFields = False

        If txtAddInfo.Text.ToString = "" Then txtAddInfo.Text = "-"

        If NoEmptyFields = True Then


            With DbfCommand

                .Connection = DbfConnection
                If DbfConnection.State = ConnectionState.Closed Then
                    Try
                        DbfConnection.Open()
                    Catch ex As Exception
                        MsgBox("Соединение с базой данных не может быть установлено.", MsgBoxStyle.Critical, "Соединение с базой данных")
                        Exit Sub
                    End Try
                End If

                ' ODBC placeholders are positional, so the AddWithValue calls below must follow
                ' this column order; their names play no part in binding.
                .CommandText = "UPDATE Meets SET DateMeet = ?, " & _
                "Person = ?, " & _
                "Concurents = ?, " & _
                "SKIDKI = ?, " & _
                "RESULT = ?, " & _
                "AddInfo = ? WHERE IdMeet = " & IdMeet.ToString
                .Parameters.Clear()
                .Parameters.AddWithValue("DateMeet", txtDateMeet.Text.ToString)
                .Parameters.AddWithValue("Person", txtPerson.Text.ToString)
                .Parameters.AddWithValue("Concurents", txtConcurents.Text.ToString)
                .Parameters.AddWithValue("SKIDKI", txtSkidki.Text.ToString)
                .Parameters.AddWithValue("RESULT", txtResult.Text.ToString)
                .Parameters.AddWithValue("AddInfo", txtAddInfo.Text.ToString)

                ' If this fails, for example because the driver cannot convert the date text, a
                ' message is shown and the form stays open with the entered values.
                Try
                    .ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox("Серая фирма не может быть добавлена. Возможно Вы ошиблись в формета даты", MsgBoxStyle.Critical, "Добавление встречи с клиентом в базу данных")
                    Exit Sub
                End Try

            End With
            MsgBox("Встреча с клиентом добавлена успешно", MsgBoxStyle.Information, "Добавление встречи с клиентом в базу данных")

            txtDateMeet.Clear()
            txtPerson.Clear()
            txtConcurents.Clear()
            txtSkidki.Clear()
            txtResult.Clear()
            txtAddInfo.Clear()
            ParentsForm.RefreshForm()
            Close()
        End If

    End Sub

    Private Sub frmEditMeet_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' If opening fails, execution continues and ExecuteReader throws, which the handler below
        ' reports.
        If DbfConnection.State = ConnectionState.Closed Then
            Try
                DbfConnection.Open()
            Catch ex As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical, "Соединение с базой данных")
            End Try
        End If

        DbfCommand.Connection = DbfConnection

        DbfCommand.CommandText = "Select DateMeet, Person, Concurents, SKIDKI, RESULT, AddInfo From Meets Where IdMeet = " & IdMeet.ToString
        Try
            Reader = DbfCommand.ExecuteReader
            ' Only one row is expected; if none matches, the boxes stay empty.
            While Reader.Read
                ' The Date is implicitly converted to text in the current culture, and that same
                ' text is sent back as the DateMeet parameter on update.
                txtDateMeet.Text = Reader.GetDate(0)
                txtPerson.Text = Reader.GetString(1)
                txtConcurents.Text = Reader.GetString(2)
                txtSkidki.Text = Reader.GetString(3)
                txtResult.Text = Reader.GetString(4)
                ' GetString throws on a DBNull AddInfo, so the box is left empty for such rows
                ' instead of aborting the load.
                Try
                    txtAddInfo.Text = Reader.GetString(5)
                Catch ex As Exception

                End Try
            End While
            Reader.Close()
        Catch ex As Exception
            MsgBox(ex.ToString & "Невозможно прочитать данные из базы данных", MsgBoxStyle.Critical, "Чтение из базы данных")
            If Reader IsNot Nothing Then Reader.Close()
            Exit Sub
        End Try

    End Sub
End Class
