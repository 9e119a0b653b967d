Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user does. Each test runs on its own STA thread, against an
''' empty data folder. A System.Windows.Forms.Timer, ticking inside the modal loops that the program
''' enters, answers its message boxes and fills its modal dialogs in the order the test expects them.
''' </summary>
Public Class Ui

    Public Const Password As String = "<ADMIN_PASSWORD>"

    Private Class Expectation
        Public Expected As String
        Public Matches As Func(Of Form, Boolean)
        Public Act As Action(Of Form)
    End Class

    Private ReadOnly Expectations As New Queue(Of Expectation)
    Private ReadOnly Handled As New HashSet(Of Form)
    Private WithEvents Ticker As New System.Windows.Forms.Timer With {.Interval = 30}
    Private Failure As Exception
    Private IdleTicks As Integer

    ''' <summary>Runs a test body on a new STA thread after the program's db folders are removed.</summary>
    Public Shared Sub Run(body As Action(Of Ui))
        Dim err As ExceptionDispatchInfo = Nothing
        For Each folder In Directory.GetDirectories(Application.StartupPath, "db*")
            Directory.Delete(folder, True)
        Next
        Dim worker As New Thread(
            Sub()
                Dim ui As New Ui
                Try
                    ui.Ticker.Start()
                    body(ui)
                    ui.Check()
                Catch ex As Exception
                    err = ExceptionDispatchInfo.Capture(If(ui.Failure, ex))
                Finally
                    ui.Ticker.Stop()
                    For Each f In Application.OpenForms.Cast(Of Form).ToList()
                        f.Dispose()
                    Next
                End Try
            End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        If Not worker.Join(120000) Then Throw New TimeoutException("the forms did not finish")
        If err IsNot Nothing Then err.Throw()
    End Sub

    ''' <summary>Expects a message box whose text contains part, and answers it with reply.</summary>
    Public Sub Answer(part As String, Optional reply As DialogResult = DialogResult.OK)
        Expectations.Enqueue(New Expectation With {
            .Expected = "a message with «" & part & "»",
            .Matches = Function(f) If(MessageText(f), "").Contains(part),
            .Act = Sub(f) f.DialogResult = reply})
    End Sub

    ''' <summary>Expects the modal dialog T and fills it as the user would.</summary>
    Public Sub Fill(Of T As Form)(fillIn As Action(Of T))
        Expectations.Enqueue(New Expectation With {
            .Expected = "the dialog " & GetType(T).Name,
            .Matches = Function(f) TypeOf f Is T,
            .Act = Sub(f) fillIn(DirectCast(f, T))})
    End Sub

    ''' <summary>Fails when a message or dialog that the test expected was never shown.</summary>
    Public Sub Check()
        If Failure IsNot Nothing Then ExceptionDispatchInfo.Capture(Failure).Throw()
        If Expectations.Count > 0 Then Throw New Exception("never shown: " & Expectations.Peek().Expected)
    End Sub

    Private Shared Function MessageText(f As Form) As String
        If f.GetType().Name <> "MessageBoxForm" Then Return Nothing
        Return CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        Dim top = Application.OpenForms.Cast(Of Form).ToList().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If top Is Nothing Then Return
        If Handled.Contains(top) Then
            ' A dialog that its filler left open would hold the test forever.
            IdleTicks += 1
            If IdleTicks > 300 Then Fail(top, New Exception(top.Name & " was left open"))
            Return
        End If
        Handled.Add(top)
        IdleTicks = 0
        If Expectations.Count = 0 OrElse Not Expectations.Peek().Matches(top) Then
            Dim what = If(Expectations.Count = 0, "nothing", Expectations.Peek().Expected)
            Fail(top, New Exception("expected " & what & ", but " & If(MessageText(top), top.Name) & " was shown"))
            Return
        End If
        Dim act = Expectations.Dequeue().Act
        ' Run outside Tick: Mono does not tick a timer again while its Tick runs, and the act may
        ' open a modal message box that the next tick has to answer.
        top.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    act(top)
                Catch ex As Exception
                    Fail(top, ex)
                End Try
            End Sub))
    End Sub

    Private Sub Fail(top As Form, ex As Exception)
        If Failure Is Nothing Then Failure = ex
        top.DialogResult = DialogResult.Cancel
    End Sub

    ' ---- what a user does ----

    Public Shared Function Find(Of T As Control)(owner As Control, name As String) As T
        Return DirectCast(owner.Controls.Find(name, True).Single(), T)
    End Function

    Public Shared Sub Type(owner As Control, box As String, text As String)
        Find(Of TextBox)(owner, box).Text = text
    End Sub

    ''' <summary>Clicks a button, after the events that came before it, as a user's click is.</summary>
    Public Shared Sub Click(owner As Control, button As String)
        Application.DoEvents()
        Find(Of Button)(owner, button).PerformClick()
    End Sub

    Public Shared Function Label(owner As Control, name As String) As Label
        Return Find(Of Label)(owner, name)
    End Function

    ''' <summary>Clicks a menu item of the form by the captions on its path.</summary>
    Public Shared Sub MenuClick(owner As Form, ParamArray path As String())
        Dim items = owner.Menu.MenuItems
        Dim item As MenuItem = Nothing
        For Each caption In path
            item = items.Cast(Of MenuItem).Single(Function(m) m.Text = caption)
            items = item.MenuItems
        Next
        Application.DoEvents()
        item.PerformClick()
    End Sub

    ''' <summary>The rows that a DataGrid of the form shows.</summary>
    Public Shared Function Rows(owner As Control, grid As String) As DataRow()
        Dim g = Find(Of DataGrid)(owner, grid)
        Return DirectCast(g.DataSource, DataSet).Tables(g.DataMember).Rows.Cast(Of DataRow).ToArray()
    End Function

    ''' <summary>The values of one column of a DataGrid of the form.</summary>
    Public Shared Function Column(owner As Control, grid As String, index As Integer) As Object()
        Return Rows(owner, grid).Select(Function(r) r(index)).ToArray()
    End Function

    ''' <summary>Selects the grid row whose first column holds id by a click on its row header.</summary>
    Public Shared Sub SelectRow(owner As Control, grid As String, id As Integer)
        Dim all = Rows(owner, grid)
        Dim g = Find(Of DataGrid)(owner, grid)
        Application.DoEvents()
        Dim cell = g.GetCellBounds(Array.FindIndex(all, Function(r) CInt(r(0)) = id), 0)
        Dim down = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        down.Invoke(g, {New MouseEventArgs(MouseButtons.Left, 1, cell.X - 4, cell.Y + cell.Height \ 2, 0)})
    End Sub

    ''' <summary>Runs a statement on the program's database through the data source, beside the program.</summary>
    Public Shared Sub Sql(statement As String)
        Using db As New Odbc.OdbcConnection("DSN=dBASE Files;DefaultDir=" & Path.Combine(Application.StartupPath, "db"))
            db.Open()
            Call New Odbc.OdbcCommand(statement, db).ExecuteNonQuery()
        End Using
    End Sub

    Public Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ' ---- the program's own ways in ----

    ''' <summary>Logs in from the login window and returns the client list that opens.</summary>
    Public Function LogIn() As frmClients
        Dim auth As New frmAuth
        auth.Show()
        Type(auth, "txtPass", Password)
        Click(auth, "Button1")
        Return OpenForm(Of frmClients)()
    End Function

    ''' <summary>Logs in with no database and makes one with the menu "База данных" > "Создать".</summary>
    Public Function LogInToNewDatabase() As frmClients
        Answer("не может быть установлено")
        Dim clients = LogIn()
        Answer("Будет создана новая база данных", DialogResult.Yes)
        Answer("База данных создана успешно")
        MenuClick(clients, "База данных", "Создать")
        Return clients
    End Function

    ''' <summary>Opens a per-client window with its button on the client list, for the client id.</summary>
    Public Shared Function OpenFor(Of T As Form)(clients As frmClients, button As String, id As Integer) As T
        SelectRow(clients, "dgrClients", id)
        Click(clients, button)
        Return OpenForm(Of T)()
    End Function

    ''' <summary>Makes a database with the clients 1 "Рога и копыта" and 2 "Вектор", and opens a
    ''' per-client window with its button for client 2.</summary>
    Public Function OpenForSecondClient(Of T As Form)(button As String) As T
        Dim clients = LogInToNewDatabase()
        AddClient(clients, "Рога и копыта")
        AddClient(clients, "Вектор")
        Return OpenFor(Of T)(clients, button, 2)
    End Function

    ''' <summary>Adds a row through the "Добавить" of a list window and its dialog T: types into the
    ''' dialog's boxes, given as name and text pairs, clicks its "Добавить" and answers success.</summary>
    Public Sub Add(Of T As Form)(list As Form, success As String, ParamArray boxes As String())
        Fill(Of T)(
            Sub(f)
                For i = 0 To boxes.Length - 2 Step 2
                    Type(f, boxes(i), boxes(i + 1))
                Next
                Click(f, "btnAdd")
            End Sub)
        Answer(success)
        Click(list, "btnAdd")
    End Sub

    Public Sub AddClient(clients As frmClients, name As String, Optional telephone As String = "")
        Add(Of frmAddClient)(clients, "Клиент добавлен успешно", "txtNameClient", name, "txtTelephone", telephone)
    End Sub

    Public Sub AddPerson(persons As frmPersons, fio As String, Optional telephone As String = "")
        Add(Of frmAddPerson)(persons, "Контактное лицо добавлено успешно", "txtFIO", fio, "txtTelephone", telephone)
    End Sub

    Public Sub AddObject(objects As frmObjects, address As String)
        Add(Of frmAddObject)(objects, "Объект клиента добавлено успешно", "txtAddress", address)
    End Sub

    Public Sub AddCall(calls As frmCalls, day As String, person As String)
        Add(Of frmAddCall)(calls, "Звонок клиенту добавлен успешно", "txtDateCall", day, "txtPerson", person, "txtResult", "договорились")
    End Sub

    Public Sub AddMeet(meets As frmMeets, day As String, person As String)
        Add(Of frmAddMeet)(meets, "Встреча с клиентом добавлена успешно", "txtDateMeet", day, "txtPerson", person, "txtResult", "договор")
    End Sub

    Public Sub AddX(xs As frmXs, name As String)
        Add(Of frmAddX)(xs, "Серая фирма добавлена успешно", "txtNameXs", name)
    End Sub
End Class
