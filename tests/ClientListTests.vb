Imports System.IO

Public Class ClientListTests

    Private Shared Function Names(clients As Form) As String()
        Return Ui.Rows(clients, "dgrClients").Select(Function(r) CStr(r(1))).ToArray()
    End Function

    <Fact>
    Public Sub WithNoDatabaseOnlyCreateIsLeft()
        Ui.Run(
            Sub(ui)
                ui.Answer("Возможно база данных еще не была создана")
                Dim clients = ui.LogIn()
                For Each name In {"btnAdd", "btnEdit", "btnDelete", "btnFind", "Button1", "btnPersons", "btnObjects", "btnCalls", "btnMeets", "btnX"}
                    Assert.False(Ui.Find(Of Button)(clients, name).Enabled, name)
                Next
                Dim database = clients.Menu.MenuItems(1)
                Assert.True(database.MenuItems(0).Enabled)
                Assert.False(database.MenuItems(1).Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub CreateMovesTheOldFolderAsideAndOpensAnEmptyDatabase()
        Ui.Run(
            Sub(ui)
                Dim folder = Path.Combine(Application.StartupPath, "db")
                Directory.CreateDirectory(folder)
                File.WriteAllText(Path.Combine(folder, "dbase.sqlite"), "damaged")
                Dim clients = ui.LogInToNewDatabase()
                Dim aside = Directory.GetDirectories(Application.StartupPath, "db *").Single()
                Assert.Equal("damaged", File.ReadAllText(Path.Combine(aside, "dbase.sqlite")))
                Assert.Empty(Ui.Rows(clients, "dgrClients"))
                Assert.True(Ui.Find(Of Button)(clients, "btnAdd").Enabled)
                Assert.True(Ui.Find(Of Button)(clients, "btnX").Enabled)
                Assert.False(clients.Menu.MenuItems(1).MenuItems(0).Enabled)
                Assert.True(clients.Menu.MenuItems(1).MenuItems(1).Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub TheListShowsEveryClientOnTheNextStart()
        Ui.Run(
            Sub(ui)
                Dim first = ui.LogInToNewDatabase()
                ui.AddClient(first, "Рога и копыта", "111-11-11")
                ui.AddClient(first, "Вектор")
                Dim clients = ui.LogIn()
                Assert.NotSame(first, clients)
                Assert.Equal({"РОГА И КОПЫТА", "ВЕКТОР"}, Names(clients))
                Assert.Equal("111-11-11", Ui.Rows(clients, "dgrClients")(0)(2))
            End Sub)
    End Sub
End Class
