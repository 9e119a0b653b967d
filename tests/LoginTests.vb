Public Class LoginTests

    <Fact>
    Public Sub WrongPasswordIsRefusedAndRightOneOpensTheClientList()
        Ui.Run(
            Sub(ui)
                Dim auth As New frmAuth
                auth.Show()
                Ui.Type(auth, "txtPass", "guess")
                Ui.Click(auth, "Button1")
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
End Class
