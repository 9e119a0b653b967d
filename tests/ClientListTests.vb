Imports System.IO

Public Class ClientListTests

    ''' <summary>
    ''' Column 1 holds the client name, as the full row in AddAClient shows.
    ''' </summary>
    Private Shared Function Names(clients As Form) As String()
        Return Ui.Rows(clients, "dgrClients").Select(Function(r) CStr(r(1))).ToArray()
    End Function

    ''' <summary>
    ''' With no database, every one of the ten buttons is disabled, while the first item of the
    ''' second menu stays enabled and the second item does not.
    ''' </summary>
    <Fact>
    Public Sub WithNoDatabaseOnlyCreateIsLeft()
        Ui.Run(
            Sub(ui)
                ui.Answer("Возможно база данных еще не была создана")
                Dim clients = ui.LogIn()
                For Each name In {"btnAdd", "btnEdit", "btnDelete", "btnFind", "Button1", "btnPersons", "btnObjects", "btnCalls", "btnMeets", "btnX"}
                    Assert.False(Ui.Find(Of Button)(clients, name).Enabled, name)
                Next
                ' The second top menu is the one titled База данных, which holds the compaction
                ' command used below.
                Dim database = clients.Menu.MenuItems(1)
                Assert.True(database.MenuItems(0).Enabled)
                Assert.False(database.MenuItems(1).Enabled)
            End Sub)
    End Sub

    ''' <summary>
    ''' A folder that already holds a database file is renamed aside, with a name starting "db ",
    ''' and its file kept as it was; the new database starts empty and the two database menu items
    ''' swap their enabled states.
    ''' </summary>
    <Fact>
    Public Sub CreateMovesTheOldFolderAsideAndOpensAnEmptyDatabase()
        Ui.Run(
            Sub(ui)
                Dim folder = Path.Combine(Application.StartupPath, "db")
                Directory.CreateDirectory(folder)
                File.WriteAllText(Path.Combine(folder, "dbase.sqlite"), "damaged")
                Dim clients = ui.LogInToNewDatabase()
                ' Single() requires exactly one renamed folder.
                Dim aside = Directory.GetDirectories(Application.StartupPath, "db *").Single()
                Assert.Equal("damaged", File.ReadAllText(Path.Combine(aside, "dbase.sqlite")))
                Assert.Empty(Ui.Rows(clients, "dgrClients"))
                Assert.True(Ui.Find(Of Button)(clients, "btnAdd").Enabled)
                Assert.True(Ui.Find(Of Button)(clients, "btnX").Enabled)
                Assert.False(clients.Menu.MenuItems(1).MenuItems(0).Enabled)
                Assert.True(clients.Menu.MenuItems(1).MenuItems(1).Enabled)
            End Sub)
    End Sub

    ''' <summary>
    ''' Clients added in one session are listed after a new log-in, with names upper-cased, in the
    ''' order they were added.
    ''' </summary>
    <Fact>
    Public Sub TheListShowsEveryClientOnTheNextStart()
        Ui.Run(
            Sub(ui)
                Dim first = ui.LogInToNewDatabase()
                ui.AddClient(first, "Рога и копыта", "111-11-11")
                ui.AddClient(first, "Вектор")
                Dim clients = ui.LogIn()
                ' The new log-in must produce a different list form, not the same one reused.
                Assert.NotSame(first, clients)
                Assert.Equal({"РОГА И КОПЫТА", "ВЕКТОР"}, Names(clients))
                Assert.Equal("111-11-11", Ui.Rows(clients, "dgrClients")(0)(2))
                ' The grid columns carry six Russian captions in the table's column order.
                Assert.Equal({"Номер клиента", "Наименование клиента", "Контактный телефон", "Электронная почта", "Адрес", "Дополнительные сведения"},
                             Ui.Rows(clients, "dgrClients")(0).Table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
            End Sub)
    End Sub

    ''' <summary>
    ''' Compaction must keep every client and the call date of 12 October 2007, and ids must go on
    ''' from the highest one.
    ''' </summary>
    <Fact>
    Public Sub CompactionKeepsEveryRowAndItsDates()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.AddClient(clients, "Рога и копыта")
                ui.AddClient(clients, "Вектор")
                ui.AddCall(Ui.OpenFor(Of frmCalls)(clients, "btnCalls", 2), "12/10/2007", "Петров")
                ui.Answer("База данных сжата успешно")
                Ui.MenuClick(clients, "База данных", "Сжатие базы данных")

                Dim again = ui.LogIn()
                Assert.Equal({"РОГА И КОПЫТА", "ВЕКТОР"}, Names(again))
                Dim calls = Ui.Rows(Ui.OpenFor(Of frmCalls)(again, "btnCalls", 2), "dgrCalls")
                Assert.Equal(New Date(2007, 10, 12), calls.Single()(1))
                ui.AddClient(again, "Третий")
                ' After compaction the two clients still have ids 1 and 2, so the third gets 3:
                ' count 2, max 2, plus 1.
                Assert.Equal(3, Ui.Rows(again, "dgrClients").Last()(0))

                ' A copy left from an earlier run stops the compaction before it drops Calls.
                Ui.Sql("SELECT * INTO CALLS_TEMP FROM Calls")
                ui.AddCall(Ui.OpenFor(Of frmCalls)(again, "btnCalls", 2), "13/10/2007", "Сидоров")
                ui.Answer("""CALLS_TEMP"" already exists")
                Ui.MenuClick(again, "База данных", "Сжатие базы данных")
                ' The failed compaction leaves both calls of client 2 in place.
                Assert.Equal(2, Ui.Rows(Ui.OpenFor(Of frmCalls)(again, "btnCalls", 2), "dgrCalls").Length)
            End Sub)
    End Sub

    ''' <summary>
    ''' The name search ignores case and trims spaces around the text it is given.
    ''' </summary>
    <Fact>
    Public Sub FindByNamePartInAnyCase()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.AddClient(clients, "Рога и копыта")
                ui.AddClient(clients, "Вектор")
                ui.AddClient(clients, "Рогатка")
                Ui.Type(clients, "txtName", "  рога ")
                Ui.Click(clients, "btnFind")
                ' The search box itself is left holding the trimmed text.
                Assert.Equal("рога", Ui.Find(Of TextBox)(clients, "txtName").Text)
                ' Both names containing РОГА match; ВЕКТОР does not.
                Assert.Equal({"РОГА И КОПЫТА", "РОГАТКА"}, Names(clients))
            End Sub)
    End Sub

    ''' <summary>
    ''' The second search looks through the entries opened with btnX and lists their clients.
    ''' </summary>
    <Fact>
    Public Sub FindByGreyFirmAndAnEmptyBoxListsAll()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.AddClient(clients, "Рога и копыта")
                ui.AddClient(clients, "Вектор")
                ui.AddClient(clients, "Рогатка")
                ' Client 1 gets Тень and Тень и свет, and client 3 gets Полутень.
                Dim xs = Ui.OpenFor(Of frmXs)(clients, "btnX", 1)
                ui.AddX(xs, "Тень")
                ui.AddX(xs, "Тень и свет")
                ui.AddX(Ui.OpenFor(Of frmXs)(clients, "btnX", 3), "Полутень")
                Ui.Type(clients, "TextBox1", "тень")
                Ui.Click(clients, "Button1")
                ' "тень" matches inside Полутень as well, in any case; client 1 appears once even
                ' though two of its entries match, and client 2 has none.
                Assert.Equal({"РОГА И КОПЫТА", "РОГАТКА"}, Names(clients))
                Ui.Type(clients, "TextBox1", "")
                ' An empty search box brings back all three clients.
                Ui.Click(clients, "Button1")
                Assert.Equal(3, Names(clients).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub AddAClient()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.Add(Of frmAddClient)(clients, "Клиент добавлен успешно",
                                   "txtNameClient", "Рога и копыта", "txtTelephone", "111-11-11",
                                   "txtEmail", "roga@example.ru", "txtAddress", "Москва, ул. Ленина, 1")
                ' An empty table gives id 1, the name is upper-cased, and the extra info left
                ' empty is stored as "-".
                Assert.Equal({1, "РОГА И КОПЫТА", "111-11-11", "roga@example.ru", "Москва, ул. Ленина, 1", "-"},
                             Ui.Rows(clients, "dgrClients").Single().ItemArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditAClient()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.AddClient(clients, "Рога и копыта", "111-11-11")
                ui.AddClient(clients, "Вектор", "222-22-22")
                Ui.SelectRow(clients, "dgrClients", 2)
                ui.Fill(Of frmEditClient)(
                    Sub(f)
                        ' The edit form opens with the values of the selected second row.
                        Assert.Equal("ВЕКТОР", Ui.Find(Of TextBox)(f, "txtNameClient").Text)
                        Assert.Equal("222-22-22", Ui.Find(Of TextBox)(f, "txtTelephone").Text)
                        Ui.Type(f, "txtNameClient", "Вектор-М")
                        Ui.Type(f, "txtTelephone", "333-33-33")
                        Ui.Click(f, "btnUpdate")
                    End Sub)
                ui.Answer("Информация о клиенте обновлена успешно")
                Ui.Click(clients, "btnEdit")
                ' The edited name is stored upper-cased, and the first client is left as it was.
                Assert.Equal({"РОГА И КОПЫТА", "ВЕКТОР-М"}, Names(clients))
                Assert.Equal({"111-11-11", "333-33-33"}, Ui.Rows(clients, "dgrClients").Select(Function(r) r(2)))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAClientAfterTwoConfirmations()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.AddClient(clients, "Рога и копыта")
                ui.AddClient(clients, "Вектор")
                Ui.SelectRow(clients, "dgrClients", 1)
                ' The first prompt names the client in upper case, in quotes.
                ui.Answer("Клиент 'РОГА И КОПЫТА' будет удален", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.No)
                Ui.Click(clients, "btnDelete")
                ' Answering No to the second prompt cancels the delete and keeps both clients.
                Assert.Equal(2, Names(clients).Length)
                ui.Answer("будет удален", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.Yes)
                ui.Answer("Клиент удален успешно")
                Ui.Click(clients, "btnDelete")
                Assert.Equal({"ВЕКТОР"}, Names(clients))
            End Sub)
    End Sub

    ''' <summary>
    ''' Edit and delete on an empty list, and Add without a name, must each change nothing.
    ''' </summary>
    <Fact>
    Public Sub EmptyNameOrNoClientsWriteNothing()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.Answer("Нет клиентов для обновления информации")
                Ui.Click(clients, "btnEdit")
                ui.Answer("Нет клиентов для удаления")
                Ui.Click(clients, "btnDelete")
                ui.Fill(Of frmAddClient)(
                    Sub(f)
                        Ui.Type(f, "txtTelephone", "111-11-11")
                        Ui.Click(f, "btnAdd")
                        ' A missing name turns its label red and no row is written, even with a
                        ' telephone typed.
                        Assert.Equal(Color.Red, Ui.Label(f, "lblNameClient").ForeColor)
                        Ui.Click(f, "btnClose")
                    End Sub)
                Ui.Click(clients, "btnAdd")
                Assert.Empty(Ui.Rows(clients, "dgrClients"))

                ui.AddClient(clients, "Рога и копыта")
                Ui.Type(clients, "txtName", "zzz")
                Ui.Click(clients, "btnFind")
                ui.Answer("Нет клиентов для обновления информации")
                Ui.Click(clients, "btnEdit")
                ui.Answer("Нет клиентов для удаления")
                Ui.Click(clients, "btnDelete")
                ' Once a search leaves no rows, each of these five buttons refuses with the same
                ' message.
                For Each name In {"btnPersons", "btnObjects", "btnCalls", "btnMeets", "btnX"}
                    ui.Answer("Нет клиентов для просмотра информации")
                    Ui.Click(clients, name)
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' After a delete and a search shrink the list to one row, selecting row 1 must mark grid index
    ''' 0, so the row numbers used here start at 1 and the grid's at 0.
    ''' </summary>
    <Fact>
    Public Sub ARowHeaderClickAfterTheListShrinksSelectsThatRow()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                ui.AddClient(clients, "Рога и копыта")
                ui.AddClient(clients, "Вектор")
                ui.AddClient(clients, "Рогатка")
                ui.AddX(Ui.OpenFor(Of frmXs)(clients, "btnX", 1), "Тень")
                Ui.SelectRow(clients, "dgrClients", 3)
                ui.Answer("будет удален", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.Yes)
                ui.Answer("Клиент удален успешно")
                Ui.Click(clients, "btnDelete")
                Ui.SelectRow(clients, "dgrClients", 2)
                ' Only client 1 has an entry containing "тень", so a single row is left.
                Ui.Type(clients, "TextBox1", "тень")
                Ui.Click(clients, "Button1")
                Ui.SelectRow(clients, "dgrClients", 1)
                Assert.True(Ui.Find(Of DataGrid)(clients, "dgrClients").IsSelected(0))
            End Sub)
    End Sub

    ''' <summary>
    ''' Choosing Выход from the Файл menu must leave no open forms at all.
    ''' </summary>
    <Fact>
    Public Sub ExitClosesTheProgram()
        Ui.Run(
            Sub(ui)
                Dim clients = ui.LogInToNewDatabase()
                Ui.MenuClick(clients, "Файл", "Выход")
                Assert.Empty(Application.OpenForms)
            End Sub)
    End Sub
End Class
