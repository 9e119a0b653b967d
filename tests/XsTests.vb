''' <summary>
''' Tests the grey firms window, which opens with btnX from the client list for a client. Each test
''' builds two clients through OpenForSecondClient and works on client 2. Firm names are stored in
''' upper case, and the extra information is kept as typed. Message boxes and dialogs are queued
''' before the click that shows them.
''' </summary>
Public Class XsTests

    <Fact>
    Public Sub ListShowsTheClientsGreyFirmsUnderItsName()
        Ui.Run(
            Sub(ui)
                Dim xs = ui.OpenForSecondClient(Of frmXs)("btnX")
                ui.AddX(xs, "Тень")
                ui.AddX(xs, "Полутень")
                Dim clients = Ui.OpenForm(Of frmClients)()
                ' A firm added for client 1 must not appear in client 2's list.
                ui.AddX(Ui.OpenFor(Of frmXs)(clients, "btnX", 1), "Чужая")
                Dim again = Ui.OpenFor(Of frmXs)(clients, "btnX", 2)
                Assert.Equal("  Наименование клиента:   ВЕКТОР", Ui.Label(again, "lblNameClient").Text)
                ' Names typed in mixed case come back upper-cased, in the order they were added.
                Assert.Equal({"ТЕНЬ", "ПОЛУТЕНЬ"}, Ui.Column(again, "dgrXs", 1))

                ' With a client name that cannot be read, the list is still shown.
                Ui.Sql("UPDATE Clients SET NameClient = NULL WHERE IdClient = 2")
                ' Sql changes the dBASE table outside the program, so the window reads the NULL
                ' name the next time it opens.
                ui.Answer("Невозможно прочитать наименование клиента")
                Assert.Equal({"ТЕНЬ", "ПОЛУТЕНЬ"}, Ui.Column(Ui.OpenFor(Of frmXs)(clients, "btnX", 2), "dgrXs", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddAGreyFirmInUpperCase()
        Ui.Run(
            Sub(ui)
                Dim xs = ui.OpenForSecondClient(Of frmXs)("btnX")
                ui.AddX(xs, "Тень")
                ui.Add(Of frmAddX)(xs, "Серая фирма добавлена успешно",
                                   "txtNameXs", "Полутень", "txtAddInfo", "через неё оплата")
                ' Row 1 holds id 2, the upper-cased name and the extra information as typed.
                Assert.Equal({2, "ПОЛУТЕНЬ", "через неё оплата"}, Ui.Rows(xs, "dgrXs")(1).ItemArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditAGreyFirm()
        Ui.Run(
            Sub(ui)
                Dim xs = ui.OpenForSecondClient(Of frmXs)("btnX")
                ui.AddX(xs, "Тень")
                ui.AddX(xs, "Полутень")
                Ui.SelectRow(xs, "dgrXs", 2)
                ui.Fill(Of frmEditX)(
                    Sub(f)
                        ' The edit dialog shows the stored upper-case name.
                        Assert.Equal("ПОЛУТЕНЬ", Ui.Find(Of TextBox)(f, "txtNameXs").Text)
                        Ui.Type(f, "txtNameXs", "Сумерки")
                        Ui.Click(f, "btnUpdate")
                    End Sub)
                ui.Answer("Информация о серой фирме обновлена успешно")
                Ui.Click(xs, "btnEdit")
                ' The new name is upper-cased on update as well.
                Assert.Equal({"ТЕНЬ", "СУМЕРКИ"}, Ui.Column(xs, "dgrXs", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAGreyFirm()
        Ui.Run(
            Sub(ui)
                Dim xs = ui.OpenForSecondClient(Of frmXs)("btnX")
                ui.AddX(xs, "Тень")
                ui.AddX(xs, "Полутень")
                Ui.SelectRow(xs, "dgrXs", 1)
                ' The confirmation quotes the stored upper-case name of the row with id 1.
                ui.Answer("Серая фирма ' ТЕНЬ ' будет удалена", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.Yes)
                ui.Answer("Серая фирма удалена успешно")
                Ui.Click(xs, "btnDelete")
                Assert.Equal({"ПОЛУТЕНЬ"}, Ui.Column(xs, "dgrXs", 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub EmptyNameOrNoGreyFirmsWriteNothing()
        Ui.Run(
            Sub(ui)
                Dim xs = ui.OpenForSecondClient(Of frmXs)("btnX")
                ui.Answer("Нет серых фирм для редактирования")
                Ui.Click(xs, "btnEdit")
                ui.Answer("Нет серых фирм для удаления")
                Ui.Click(xs, "btnDelete")
                ' Only the name is required; extra information alone marks the name label red and
                ' shows no message.
                ui.Fill(Of frmAddX)(
                    Sub(f)
                        Ui.Type(f, "txtAddInfo", "через неё оплата")
                        Ui.Click(f, "btnAdd")
                        Assert.Equal(Color.Red, Ui.Label(f, "lblNameXs").ForeColor)
                        Ui.Click(f, "btnClose")
                    End Sub)
                Ui.Click(xs, "btnAdd")
                Assert.Empty(Ui.Rows(xs, "dgrXs"))
            End Sub)
    End Sub
End Class
