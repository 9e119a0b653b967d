''' <summary>
''' Tests the meetings window that opens for a client from the client list. It covers listing,
''' adding, editing, deleting and finding meetings, and the refusal of bad input. Each test builds a
''' fresh database with two clients through OpenForSecondClient and works on client 2. Dates are
''' typed day first, so "12/10/2007" is 12 October 2007. Expected message boxes and dialogs are
''' queued with Answer and Fill before the click that shows them, and Ui.Run fails if any of them is
''' never shown.
''' </summary>
Public Class MeetsTests

    ''' <summary>
    ''' Reads column 1 of a meetings grid, which holds the meeting dates, as Date values in grid
    ''' order.
    ''' </summary>
    Private Shared Function Dates(owner As Form, grid As String) As Date()
        Return Ui.Column(owner, grid, 1).Cast(Of Date).ToArray()
    End Function

    <Fact>
    Public Sub ListShowsTheClientsMeetingsNewestFirst()
        Ui.Run(
            Sub(ui)
                Dim meets = ui.OpenForSecondClient(Of frmMeets)("btnMeets")
                ' The meetings are added out of date order, so the assertion below proves that the
                ' list is sorted.
                ui.AddMeet(meets, "12/10/2007", "Петров")
                ui.AddMeet(meets, "01/03/2008", "Сидоров")
                ui.AddMeet(meets, "05/06/2006", "Иванов")
                Dim clients = Ui.OpenForm(Of frmClients)()
                ' A newer meeting for client 1 must not appear in client 2's list.
                ui.AddMeet(Ui.OpenFor(Of frmMeets)(clients, "btnMeets", 1), "01/01/2009", "Чужой")
                Dim again = Ui.OpenFor(Of frmMeets)(clients, "btnMeets", 2)
                Assert.Equal("  Наименование клиента:   ВЕКТОР", Ui.Label(again, "lblNameClient").Text)
                ' Newest first gives 1 March 2008, 12 October 2007, 5 June 2006; VB date literals
                ' are written month first.
                Assert.Equal({#3/1/2008#, #10/12/2007#, #6/5/2006#}, Dates(again, "dgrMeets"))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddAMeetingWithADayFirstDate()
        Ui.Run(
            Sub(ui)
                Dim meets = ui.OpenForSecondClient(Of frmMeets)("btnMeets")
                ui.AddMeet(meets, "01/03/2008", "Сидоров")
                ui.Add(Of frmAddMeet)(meets, "Встреча с клиентом добавлена успешно",
                                   "txtDateMeet", "12/10/2007", "txtPerson", "Петров",
                                   "txtConcurents", "Копыта и рога", "txtSkidki", "5%",
                                   "txtResult", "перезвонить")
                ' The second meeting added is older than the first, so it is row 1 in the
                ' newest-first grid, with id 2. Its last column was left unfilled and reads "-".
                Assert.Equal({2, #10/12/2007#, "Петров", "Копыта и рога", "5%", "перезвонить", "-"}, Ui.Rows(meets, "dgrMeets")(1).ItemArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditAMeetingKeepsItsDate()
        Ui.Run(
            Sub(ui)
                Dim meets = ui.OpenForSecondClient(Of frmMeets)("btnMeets")
                ui.AddMeet(meets, "01/03/2008", "Сидоров")
                ui.AddMeet(meets, "12/10/2007", "Петров")
                ' Selects the row with id 2, which is the 12 October 2007 meeting.
                Ui.SelectRow(meets, "dgrMeets", 2)
                ' Queued before btnEdit is clicked; the edit dialog shows the stored date as
                ' dd.MM.yyyy.
                ui.Fill(Of frmEditMeet)(
                    Sub(f)
                        Assert.Equal("12.10.2007", Ui.Find(Of TextBox)(f, "txtDateMeet").Text)
                        Assert.Equal("Петров", Ui.Find(Of TextBox)(f, "txtPerson").Text)
                        Ui.Type(f, "txtPerson", "Петров А.")
                        Ui.Click(f, "btnUpdate")
                    End Sub)
                ui.Answer("Встреча с клиентом добавлена успешно")
                Ui.Click(meets, "btnEdit")
                ' The date and the order stay as they were, and only the person has changed.
                Assert.Equal({#3/1/2008#, #10/12/2007#}, Dates(meets, "dgrMeets"))
                Assert.Equal({"Сидоров", "Петров А."}, Ui.Column(meets, "dgrMeets", 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAMeeting()
        Ui.Run(
            Sub(ui)
                Dim meets = ui.OpenForSecondClient(Of frmMeets)("btnMeets")
                ui.AddMeet(meets, "01/03/2008", "Сидоров")
                ui.AddMeet(meets, "12/10/2007", "Петров")
                ' Id 1 is the 1 March 2008 meeting. Deletion asks twice, each time answered Yes,
                ' then reports success, in that order.
                Ui.SelectRow(meets, "dgrMeets", 1)
                ui.Answer("Встреча будет удалена", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.Yes)
                ui.Answer("Встреча с клиентом удалена успешно")
                Ui.Click(meets, "btnDelete")
                Assert.Equal({"Петров"}, Ui.Column(meets, "dgrMeets", 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub FindByDateOrMask()
        Ui.Run(
            Sub(ui)
                Dim meets = ui.OpenForSecondClient(Of frmMeets)("btnMeets")
                ui.AddMeet(meets, "12/10/2007", "Петров")
                ui.AddMeet(meets, "01/03/2008", "Сидоров")
                ui.AddMeet(meets, "05/06/2007", "Иванов")
                Ui.Type(meets, "TextBox1", "12.10.2007")
                Ui.Click(meets, "btnFind")
                Assert.Equal({"Петров"}, Ui.Column(meets, "dgrMeets", 2))
                ' The % matches any leading text, so both 2007 meetings are found, newest first,
                ' and the 2008 one is left out.
                Ui.Type(meets, "TextBox1", "%2007")
                Ui.Click(meets, "btnFind")
                Assert.Equal({"Петров", "Иванов"}, Ui.Column(meets, "dgrMeets", 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyFieldsWrongDatesOrNoMeetingsWriteNothing()
        Ui.Run(
            Sub(ui)
                Dim meets = ui.OpenForSecondClient(Of frmMeets)("btnMeets")
                ' With no meetings, Edit and Delete each show a message and open no dialog.
                ui.Answer("Нет встреч с клиентом для редактирования")
                Ui.Click(meets, "btnEdit")
                ui.Answer("Нет встреч для удаления")
                Ui.Click(meets, "btnDelete")
                ui.Fill(Of frmAddMeet)(
                    Sub(f)
                        Ui.Click(f, "btnAdd")
                        ' Date, person and result are the required fields; an empty form marks
                        ' their labels red and shows no message.
                        For Each name In {"lblDateMeet", "lblPerson", "lblResult"}
                            Assert.Equal(Color.Red, Ui.Label(f, name).ForeColor)
                        Next
                        ' 31 February does not exist, so this Add shows the date message queued
                        ' below, which is answered while the dialog is still open.
                        Ui.Type(f, "txtDateMeet", "31/02/2008")
                        Ui.Type(f, "txtPerson", "Петров")
                        Ui.Type(f, "txtResult", "перезвонить")
                        Ui.Click(f, "btnAdd")
                        Ui.Click(f, "btnClose")
                    End Sub)
                ui.Answer("Возможно Вы ошиблись в формета даты")
                Ui.Click(meets, "btnAdd")
                ' Neither the empty attempt nor the bad-date attempt wrote a row.
                Assert.Empty(Ui.Rows(meets, "dgrMeets"))

                ui.AddMeet(meets, "12/10/2007", "Петров")
                ui.Fill(Of frmEditMeet)(
                    Sub(f)
                        ' Text that is not a date is also refused on edit, and the stored date
                        ' stays 12 October 2007.
                        Ui.Type(f, "txtDateMeet", "12 октября")
                        Ui.Click(f, "btnUpdate")
                        Ui.Click(f, "btnClose")
                    End Sub)
                ui.Answer("Возможно Вы ошиблись в формета даты")
                Ui.Click(meets, "btnEdit")
                Assert.Equal({#10/12/2007#}, Dates(meets, "dgrMeets"))
            End Sub)
    End Sub
End Class
