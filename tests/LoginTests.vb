''' <summary>
''' Checks the login window: a wrong password is refused in place, and the right one, read from the
''' Password entry of the program's config file, hides the login window and opens the client list.
''' Ui.Run removes the database folders first, so the right login also shows the program's message
''' about the missing database, which the test must expect.
''' </summary>
Public Class LoginTests

    <Fact>
    Public Sub WrongPasswordIsRefusedAndRightOneOpensTheClientList()
        Ui.Run(
            Sub(ui)
                Dim auth As New frmAuth
                auth.Show()
                Ui.Type(auth, "txtPass", "guess")
                Ui.Click(auth, "Button1")
                ' A refused password shows no message box, and any box would fail the run because
                ' nothing is queued yet.
                Assert.Equal(Color.Red, Ui.Label(auth, "lblPass").ForeColor)
                Assert.Equal("", Ui.Find(Of TextBox)(auth, "txtPass").Text)
                Assert.Empty(Application.OpenForms.OfType(Of frmClients)())

                ui.Answer("не может быть установлено")
                Ui.Type(auth, "txtPass", Ui.Password)
                Ui.Click(auth, "Button1")
                Assert.False(auth.Visible)
                Assert.True(Ui.OpenForm(Of frmClients)().Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub APasswordChangedInTheSettingsIsTheOneAsked()
        Dim settings = Configuration.ConfigurationManager.OpenExeConfiguration(GetType(frmAuth).Assembly.Location)
        ' The raw file text is kept so that Finally restores it exactly, even when an assertion
        ' fails.
        Dim given = IO.File.ReadAllText(settings.FilePath)
        settings.AppSettings.Settings("Password").Value = "новый пароль"
        settings.Save()
        Try
            Ui.Run(
                Sub(ui)
                    Dim auth As New frmAuth
                    auth.Show()
                    Ui.Type(auth, "txtPass", Ui.Password)
                    Ui.Click(auth, "Button1")
                    ' Once the setting has changed, the usual password is refused like any wrong
                    ' one.
                    Assert.Equal(Color.Red, Ui.Label(auth, "lblPass").ForeColor)

                    ui.Answer("не может быть установлено")
                    Ui.Type(auth, "txtPass", "новый пароль")
                    Ui.Click(auth, "Button1")
                    Assert.True(Ui.OpenForm(Of frmClients)().Visible)
                End Sub)
        Finally
            IO.File.WriteAllText(settings.FilePath, given)
        End Try
    End Sub
End Class
