''' <summary>
''' Entry form: it starts the program and must be passed the correct password before the client list
''' opens.
''' </summary>
Public Class frmAuth

    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmAuth)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Авторизация пользователей программы
        ' The password is the setting "Password" in the program's own .config file (Clientdb.exe.config),
        ' so it can be changed there without a rebuild.
        If txtPass.Text.ToString = Configuration.ConfigurationManager.OpenExeConfiguration(GetType(frmAuth).Assembly.Location).AppSettings.Settings("Password").Value Then
            ' Открываем список клиентов
            Dim Clients As New frmClients
            ' The form is hidden below rather than closed, because closing the main form passed to
            ' Application.Run would end the program.
            Clients.Show()
            ' Скрываем форму авторизации
            Me.Visible = False
        Else
            ' On a wrong password the form stays open, the label turns red and the box is emptied
            ' for another try.
            lblPass.ForeColor = Color.Red
            txtPass.Text = ""
        End If
    End Sub
End Class
