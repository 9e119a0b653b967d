''' <summary>
''' Tests the contact persons window that opens for a client from the client list. Each test builds
''' two clients through OpenForSecondClient and works on client 2. Names are kept as typed, and rows
''' keep the order in which they were added. Message boxes and dialogs are queued before the click
''' that shows them.
''' </summary>
Public Class PersonsTests

    <Fact>
    Public Sub ListShowsTheClientsPersonsUnderItsName()
        Ui.Run(
            Sub(ui)
                Dim persons = ui.OpenForSecondClient(Of frmPersons)("btnPersons")
                ui.AddPerson(persons, "Петров Пётр")
                ui.AddPerson(persons, "Сидоров Иван")
                Dim clients = Ui.OpenForm(Of frmClients)()
                ' A person added for client 1 must not appear in client 2's list.
                ui.AddPerson(Ui.OpenFor(Of frmPersons)(clients, "btnPersons", 1), "Чужой")
                Dim again = Ui.OpenFor(Of frmPersons)(clients, "btnPersons", 2)
                Assert.Equal("  Наименование клиента:   ВЕКТОР", Ui.Label(again, "lblNameClient").Text)
                ' Column 1 holds the full names.
                Assert.Equal({"Петров Пётр", "Сидоров Иван"}, Ui.Column(again, "dgrPersons", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddAPerson()
        Ui.Run(
            Sub(ui)
                Dim persons = ui.OpenForSecondClient(Of frmPersons)("btnPersons")
                ui.AddPerson(persons, "Петров Пётр")
                ui.Add(Of frmAddPerson)(persons, "Контактное лицо добавлено успешно",
                                   "txtFIO", "Сидоров Иван", "txtTelephone", "222-22-22",
                                   "txtEmail", "sidorov@example.ru", "txtAddInfo", "главный инженер")
                ' Row 1 is the second person: id 2, then name, telephone, e-mail and notes, all as
                ' typed.
                Assert.Equal({2, "Сидоров Иван", "222-22-22", "sidorov@example.ru", "главный инженер"},
                             Ui.Rows(persons, "dgrPersons")(1).ItemArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditAPerson()
        Ui.Run(
            Sub(ui)
                Dim persons = ui.OpenForSecondClient(Of frmPersons)("btnPersons")
                ' Different telephones let column 2 show which row the edit changed.
                ui.AddPerson(persons, "Петров Пётр", "111-11-11")
                ui.AddPerson(persons, "Сидоров Иван", "222-22-22")
                ' Selects the second person by its id.
                Ui.SelectRow(persons, "dgrPersons", 2)
                ui.Fill(Of frmEditPerson)(
                    Sub(f)
                        Assert.Equal("Сидоров Иван", Ui.Find(Of TextBox)(f, "txtFIO").Text)
                        Assert.Equal("222-22-22", Ui.Find(Of TextBox)(f, "txtTelephone").Text)
                        Ui.Type(f, "txtTelephone", "333-33-33")
                        Ui.Click(f, "btnUpdate")
                    End Sub)
                ' Queued after Fill, because the dialog is shown first and this message follows
                ' it.
                ui.Answer("Информация о контактном лице обновлена успешно")
                Ui.Click(persons, "btnEdit")
                Assert.Equal({"111-11-11", "333-33-33"}, Ui.Column(persons, "dgrPersons", 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAPerson()
        Ui.Run(
            Sub(ui)
                Dim persons = ui.OpenForSecondClient(Of frmPersons)("btnPersons")
                ui.AddPerson(persons, "Петров Пётр")
                ui.AddPerson(persons, "Сидоров Иван")
                ' Id 1 is the first person, and the first confirmation names the person being
                ' deleted.
                Ui.SelectRow(persons, "dgrPersons", 1)
                ui.Answer("Контактное лицо Петров Пётр будет удален", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.Yes)
                ui.Answer("Контактное лицо клиента удалено успешно")
                Ui.Click(persons, "btnDelete")
                Assert.Equal({"Сидоров Иван"}, Ui.Column(persons, "dgrPersons", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyNameOrNoPersonsWriteNothing()
        Ui.Run(
            Sub(ui)
                Dim persons = ui.OpenForSecondClient(Of frmPersons)("btnPersons")
                ui.Answer("Нет контактных лиц для редактирования")
                Ui.Click(persons, "btnEdit")
                ui.Answer("Нет контактных лиц для удаления")
                Ui.Click(persons, "btnDelete")
                ' Only the full name is required. A telephone alone is refused, its label turns
                ' red and no message is shown, so nothing is queued for it.
                ui.Fill(Of frmAddPerson)(
                    Sub(f)
                        Ui.Type(f, "txtTelephone", "111-11-11")
                        Ui.Click(f, "btnAdd")
                        Assert.Equal(Color.Red, Ui.Label(f, "lblFIO").ForeColor)
                        Ui.Click(f, "btnClose")
                    End Sub)
                Ui.Click(persons, "btnAdd")
                ' The refused add and the empty Edit and Delete wrote no row.
                Assert.Empty(Ui.Rows(persons, "dgrPersons"))
            End Sub)
    End Sub
End Class
