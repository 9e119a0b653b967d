''' <summary>
''' Checks the calls list of one client through its forms: newest-first order, adding with a
''' day-first date, editing, deleting after confirmations, searching by exact date or pattern, and
''' rejected input. Dates are typed as day/month/year text, while the expected values are VB date
''' literals, which read month/day/year: typed "12/10/2007" is #10/12/2007#, 12 October 2007. Most
''' tests work on the calls of the second client, whose upper-cased name the first test expects to
''' be ВЕКТОР.
''' </summary>
Public Class CallsTests

    ''' <summary>
    ''' Index 1 is the date column, as the full row checked in AddACallWithADayFirstDate shows: id,
    ''' date, person, result, extra info.
    ''' </summary>
    Private Shared Function Dates(owner As Form, grid As String) As Date()
        Return Ui.Column(owner, grid, 1).Cast(Of Date).ToArray()
    End Function

    <Fact>
    Public Sub ListShowsTheClientsCallsNewestFirst()
        Ui.Run(
            Sub(ui)
                Dim calls = ui.OpenForSecondClient(Of frmCalls)("btnCalls")
                ' These three are added out of date order, so the expected order below comes from
                ' sorting, not from insertion.
                ui.AddCall(calls, "12/10/2007", "Петров")
                ui.AddCall(calls, "01/03/2008", "Сидоров")
                ui.AddCall(calls, "05/06/2006", "Иванов")
                Dim clients = Ui.OpenForm(Of frmClients)()
                ' A call for the first client must not show up in the list of the second.
                ui.AddCall(Ui.OpenFor(Of frmCalls)(clients, "btnCalls", 1), "01/01/2009", "Чужой")
                Dim again = Ui.OpenFor(Of frmCalls)(clients, "btnCalls", 2)
                Assert.Equal("  Наименование клиента:   ВЕКТОР", Ui.Label(again, "lblNameClient").Text)
                ' Newest first: 1 March 2008, 12 October 2007, 5 June 2006.
                Assert.Equal({#3/1/2008#, #10/12/2007#, #6/5/2006#}, Dates(again, "dgrCalls"))
            End Sub)
    End Sub

    <Fact>
    Public Sub AddACallWithADayFirstDate()
        Ui.Run(
            Sub(ui)
                Dim calls = ui.OpenForSecondClient(Of frmCalls)("btnCalls")
                ui.AddCall(calls, "01/03/2008", "Сидоров")
                ui.Add(Of frmAddCall)(calls, "Звонок клиенту добавлен успешно",
                                   "txtDateCall", "12/10/2007", "txtPerson", "Петров",
                                   "txtResult", "перезвонить", "txtAddInfo", "после обеда")
                ' The 12 October call is the second call added, so its id is 2, and it is the
                ' second row because the 1 March 2008 call is newer.
                Assert.Equal({2, #10/12/2007#, "Петров", "перезвонить", "после обеда"}, Ui.Rows(calls, "dgrCalls")(1).ItemArray)
            End Sub)
    End Sub

    <Fact>
    Public Sub EditACallKeepsItsDate()
        Ui.Run(
            Sub(ui)
                Dim calls = ui.OpenForSecondClient(Of frmCalls)("btnCalls")
                ui.AddCall(calls, "01/03/2008", "Сидоров")
                ui.AddCall(calls, "12/10/2007", "Петров")
                Ui.SelectRow(calls, "dgrCalls", 2)
                ui.Fill(Of frmEditCall)(
                    Sub(f)
                        ' The edit form shows the stored date as day.month.year with dots,
                        ' whatever separator was typed.
                        Assert.Equal("12.10.2007", Ui.Find(Of TextBox)(f, "txtDateCall").Text)
                        Assert.Equal("Петров", Ui.Find(Of TextBox)(f, "txtPerson").Text)
                        Ui.Type(f, "txtPerson", "Петров А.")
                        Ui.Click(f, "btnUpdate")
                    End Sub)
                ui.Answer("Информация о звонке клиенту обновлена успешно")
                Ui.Click(calls, "btnEdit")
                ' Only the person changed; the date is still 12 October 2007 after the update.
                Assert.Equal({#3/1/2008#, #10/12/2007#}, Dates(calls, "dgrCalls"))
                Assert.Equal({"Сидоров", "Петров А."}, Ui.Column(calls, "dgrCalls", 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteACall()
        Ui.Run(
            Sub(ui)
                Dim calls = ui.OpenForSecondClient(Of frmCalls)("btnCalls")
                ui.AddCall(calls, "01/03/2008", "Сидоров")
                ui.AddCall(calls, "12/10/2007", "Петров")
                Ui.SelectRow(calls, "dgrCalls", 1)
                ' Two confirmations come before the success message; deleting the selected first
                ' row, the newest call, leaves only Петров.
                ui.Answer("Звонок будет удален", DialogResult.Yes)
                ui.Answer("Вы уверены", DialogResult.Yes)
                ui.Answer("Звонок клиенту удален успешно")
                Ui.Click(calls, "btnDelete")
                Assert.Equal({"Петров"}, Ui.Column(calls, "dgrCalls", 2))
            End Sub)
    End Sub

    <Fact>
    Public Sub FindByDateOrMask()
        Ui.Run(
            Sub(ui)
                Dim calls = ui.OpenForSecondClient(Of frmCalls)("btnCalls")
                ui.AddCall(calls, "12/10/2007", "Петров")
                ui.AddCall(calls, "01/03/2008", "Сидоров")
                ui.AddCall(calls, "05/06/2007", "Иванов")
                Ui.Type(calls, "TextBox1", "12.10.2007")
                Ui.Click(calls, "btnFind")
                Assert.Equal({"Петров"}, Ui.Column(calls, "dgrCalls", 2))
                ' A "%" pattern matches both 2007 calls but not the 2008 one; Петров (12 October)
                ' comes before Иванов (5 June) because the list stays newest first.
                Ui.Type(calls, "TextBox1", "%2007")
                Ui.Click(calls, "btnFind")
                Assert.Equal({"Петров", "Иванов"}, Ui.Column(calls, "dgrCalls", 2))
            End Sub)
    End Sub

    ''' <summary>
    ''' Each rejected action must leave the data unchanged: editing or deleting with no calls,
    ''' adding with empty required fields or an impossible date, and editing with a date that is not
    ''' a date.
    ''' </summary>
    <Fact>
    Public Sub EmptyFieldsWrongDatesOrNoCallsWriteNothing()
        Ui.Run(
            Sub(ui)
                Dim calls = ui.OpenForSecondClient(Of frmCalls)("btnCalls")
                ui.Answer("Нет звонков клиенту для редактирования")
                Ui.Click(calls, "btnEdit")
                ui.Answer("Нет звонков для удаления")
                Ui.Click(calls, "btnDelete")
                ui.Fill(Of frmAddCall)(
                    Sub(f)
                        Ui.Click(f, "btnAdd")
                        For Each name In {"lblDateCall", "lblPerson", "lblResult"}
                            ' With every box empty, all three required labels turn red.
                            Assert.Equal(Color.Red, Ui.Label(f, name).ForeColor)
                        Next
                        ' February has no 31st, so this date gets the date-format message and no
                        ' row is added.
                        Ui.Type(f, "txtDateCall", "31/02/2008")
                        Ui.Type(f, "txtPerson", "Петров")
                        Ui.Type(f, "txtResult", "перезвонить")
                        Ui.Click(f, "btnAdd")
                        Ui.Click(f, "btnClose")
                    End Sub)
                ui.Answer("Возможно Вы ошиблись в формета даты")
                Ui.Click(calls, "btnAdd")
                Assert.Empty(Ui.Rows(calls, "dgrCalls"))

                ui.AddCall(calls, "12/10/2007", "Петров")
                ui.Fill(Of frmEditCall)(
                    Sub(f)
                        ' Free text in place of a date is rejected on update, and the stored 12
                        ' October date is kept.
                        Ui.Type(f, "txtDateCall", "12 октября")
                        Ui.Click(f, "btnUpdate")
                        Ui.Click(f, "btnClose")
                    End Sub)
                ui.Answer("Возможно Вы ошиблись в формета даты")
                Ui.Click(calls, "btnEdit")
                Assert.Equal({#10/12/2007#}, Dates(calls, "dgrCalls"))

                ' A search that matches nothing empties the list, so edit and delete again report
                ' that there are no calls.
                Ui.Type(calls, "TextBox1", "abc")
                Ui.Click(calls, "btnFind")
                ui.Answer("Нет звонков клиенту для редактирования")
                Ui.Click(calls, "btnEdit")
                ui.Answer("Нет звонков для удаления")
                Ui.Click(calls, "btnDelete")
            End Sub)
    End Sub
End Class
