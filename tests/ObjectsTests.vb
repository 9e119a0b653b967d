''' <summary>
''' Tests the objects window that opens for a client from the client list; each object is an address
''' with optional extra information. Each test creates two clients through OpenForSecondClient and
''' works on client 2. Addresses are stored and shown in lower case, in the order they were added.
''' Message boxes and dialogs are queued before the click that shows them.
''' </summary>
Public Class ObjectsTests

    <Fact>
    Public Sub ListShowsTheClientsObjectsUnderItsName()
        Ui.Run(
            Sub(ui)
                Dim objects = ui.OpenForSecondClient(Of frmObjects)("btnObjects")
                ui.AddObject(objects, "москва, ленина 1")
                ui.AddObject(objects, "тверь, мира 2")
                Dim clients = Ui.OpenForm(Of frmClients)()
                ' An address added for client 1 must not appear in client 2's list.
                ui.AddObject(Ui.OpenFor(Of frmObjects)(clients, "btnObjects", 1), "чужой адрес")
                Dim again = Ui.OpenFor(Of frmObjects)(clients, "btnObjects", 2)
                ' The header repeats the client's name in upper case, after leading spaces.
                Assert.Equal("  Наименование клиента:   ВЕКТОР", Ui.Label(again, "lblNameClient").Text)
                Assert.Equal({"москва, ленина 1", "тверь, мира 2"}, Ui.Column(again, "dgrObjects", 1))

                ' With a client name that cannot be read, the list is still shown.
                Ui.Sql("UPDATE Clients SET NameClient = NULL WHERE IdClient = 2")
                ' Sql writes straight to the dBASE files over ODBC, outside the program, so
                ' reopening the window shows this message before the list.
                ui.Answer("Невозможно прочитать наименование клиента")
                Assert.Equal({"москва, ленина 1", "тверь, мира 2"}, Ui.Column(Ui.OpenFor(Of frmObjects)(clients, "btnObjects", 2), "dgrObjects", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddAnObjectInLowerCase()
        Ui.Run(
            Sub(ui)
                Dim objects = ui.OpenForSecondClient(Of frmObjects)("btnObjects")
                ui.AddObject(objects, "москва, ленина 1")
                ' Mixed case typed here is stored in lower case, as the row below shows.
                ui.Add(Of frmAddObject)(objects, "Объект клиента добавлено успешно",
                                   "txtAddress", "Тверь, Мира 2", "txtAddInfo", "склад")
                ' Row 1 holds id 2, the lower-cased address and the extra information as typed.
                Assert.Equal({2, "тверь, мира 2", "склад"}, Ui.Rows(objects, "dgrObjects")(1).ItemArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditAnObject()
        Ui.Run(
            Sub(ui)
                Dim objects = ui.OpenForSecondClient(Of frmObjects)("btnObjects")
                ui.AddObject(objects, "москва, ленина 1")
                ui.AddObject(objects, "тверь, мира 2")
                ' Id 2 is the second row, because objects keep their insertion order.
                Ui.SelectRow(objects, "dgrObjects", 2)
                ui.Fill(Of frmEditObject)(
                    Sub(f)
                        Assert.Equal("тверь, мира 2", Ui.Find(Of TextBox)(f, "txtAddress").Text)
                        ' The edited address is lower-cased too.
                        Ui.Type(f, "txtAddress", "Тверь, Мира 3")
                        Ui.Click(f, "btnUpdate")
                    End Sub)
                ' Editing answers with the same success message as adding.
                ui.Answer("Объект клиента добавлено успешно")
                Ui.Click(objects, "btnEdit")
                Assert.Equal({"москва, ленина 1", "тверь, мира 3"}, Ui.Column(objects, "dgrObjects", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAnObject()
        Ui.Run(
            Sub(ui)
                Dim objects = ui.OpenForSecondClient(Of frmObjects)("btnObjects")
                ui.AddObject(objects, "москва, ленина 1")
                ui.AddObject(objects, "тверь, мира 2")
                Ui.SelectRow(objects, "dgrObjects", 2)
                ui.Answer("Объект будет удален", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.Yes)
                ui.Answer("Объект клиента удален успешно")
                Ui.Click(objects, "btnDelete")
                Assert.Equal({"москва, ленина 1"}, Ui.Column(objects, "dgrObjects", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub FindByAddressPart()
        Ui.Run(
            Sub(ui)
                Dim objects = ui.OpenForSecondClient(Of frmObjects)("btnObjects")
                ui.AddObject(objects, "москва, ленина 1")
                ui.AddObject(objects, "тверь, мира 2")
                ui.AddObject(objects, "москва, мира 5")
                ' Capital letters still match the lower-case stored addresses. Both "мира" rows
                ' contain the spaced text and the "ленина" row does not.
                Ui.Type(objects, "txtAddress", " Мира ")
                Ui.Click(objects, "btnFind")
                Assert.Equal({"тверь, мира 2", "москва, мира 5"}, Ui.Column(objects, "dgrObjects", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyAddressOrNoObjectsWriteNothing()
        Ui.Run(
            Sub(ui)
                Dim objects = ui.OpenForSecondClient(Of frmObjects)("btnObjects")
                ui.Answer("Нет объектов для редактирования")
                Ui.Click(objects, "btnEdit")
                ui.Answer("Нет объектов для удаления")
                Ui.Click(objects, "btnDelete")
                ' Only the address is required. With it empty, Add marks its label red and shows
                ' no message, so nothing is queued for it.
                ui.Fill(Of frmAddObject)(
                    Sub(f)
                        Ui.Type(f, "txtAddInfo", "склад")
                        Ui.Click(f, "btnAdd")
                        Assert.Equal(Color.Red, Ui.Label(f, "lblAddress").ForeColor)
                        Ui.Click(f, "btnClose")
                    End Sub)
                Ui.Click(objects, "btnAdd")
                ' The refused add and the empty Edit and Delete wrote no row.
                Assert.Empty(Ui.Rows(objects, "dgrObjects"))
            End Sub)
    End Sub
End Class
