' Main client window for a folder of dBASE tables reached through ODBC. On load it opens the
' connection and fills a grid from the Clients table. Menu items create the six tables with their
' indexes, or compact them by copying each table out and back. All work shares one connection and
' one command, MyDBF, which is also the data adapter's select command, so each handler rewrites
' its CommandText before running it. The buttons either refill the grid with filtered rows or read
' the current row's id (column 0) and name (column 1) before deleting or opening another form.
Imports System.Data.Odbc
Public Class frmClients

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The one command object shared by every handler. Each handler sets CommandText just before it
    ''' executes. Only the two searches add a parameter, and they clear it again, because the other
    ''' statements have no placeholder. Once Load, creation or a search has assigned it as
    ''' daClients.SelectCommand, the adapter runs whatever text MyDBF holds at the moment Fill is
    ''' called.
    ''' </summary>
    Dim MyDBF As New OdbcCommand

    ''' <summary>
    ''' Builds a new, empty database in the db folder under the startup path. It moves any existing
    ''' folder aside, opens the connection, then drops, creates and indexes the six tables in turn.
    ''' Every step after the folder and connection setup catches its own error, shows a message and
    ''' goes on to the next step. Only a failure to prepare the folder, open the connection or
    ''' reopen it at the end stops the handler early.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        '
        ' Создание новой базы данных
        '
        If MessageBox.Show("Будет создана новая база данных." & vbCrLf & vbCrLf & "Продолжить?", "Создание базы данных", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            '
            ' Если каталог с базой данных существует, переименовываем
            ' его и создаем новый, иначе просто создаем каталог
            '
            Dim DirName As String = Application.StartupPath & "\db"
            ' Either branch ends with an empty db folder, so the earlier tables survive only in
            ' the renamed copy.
            Try
                If Not IO.Directory.Exists(DirName) Then
                    IO.Directory.CreateDirectory(DirName)
                Else
                    Dim NewDir As String
                    ' The backup name is the folder path plus a space, the year, month and day
                    ' joined by dots, then the hour, minute and second followed by the Cyrillic
                    ' letters ч, м and с. Parts are not zero-padded, so month 3 appears as "3".
                    ' Two runs in the same second produce the same name.
                    NewDir = DirName & " " & DateTime.Now.Year.ToString() & "." & DateTime.Now.Month.ToString() & "." & DateTime.Now.Day.ToString() & "_" & DateTime.Now.Hour.ToString() & "ч" & DateTime.Now.Minute.ToString() & "м" & DateTime.Now.Second.ToString() & "с"
                    ' Directory.Move throws when the target already exists or the folder cannot be
                    ' moved. The catch below then reports the failure and stops before any table
                    ' is touched.
                    IO.Directory.Move(DirName, NewDir)
                    IO.Directory.CreateDirectory(DirName)
                End If
            Catch excP As Exception
                ' Exiting here leaves the connection and the controls as they were.
                MsgBox("База данных не может быть создана в каталоге программы, либо она используется", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
                Exit Sub
            End Try
            '
            ' Пробуем открыть соединение с базой данных
            '
            MyDBF.Connection = OdbcConnection1
            ' The command is attached first. If the connection is already open it is reused as it
            ' is. Otherwise it is opened against the DefaultDir set in frmClients_Load.
            If OdbcConnection1.State = ConnectionState.Closed Then
                Try
                    OdbcConnection1.Open()
                Catch excP As Exception
                    ' Exiting here leaves the new, empty db folder in place with no tables in it.
                    MsgBox("Директория " & DirName & " не может быть использована для создания базы данных. ", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
                    Exit Sub
                End Try
            End If
            '
            ' Удаление таблиц базы данных если таковые существуют
            '
            Dim DbfName As String
            Try
                ' DbfName is rebuilt for each table as the folder path plus the table name plus
                ' .dbf. The dBASE driver keeps each table in its own file, so testing for the file
                ' tells whether the table exists.
                DbfName = DirName & "\Clients.dbf"
                ' DROP TABLE is attempted only when the file is present. A failed drop is
                ' reported, and the CREATE below is still tried.
                If IO.File.Exists(DbfName) Then
                    MyDBF.CommandText = "DROP TABLE Clients"
                    MyDBF.ExecuteNonQuery()
                End If
            Catch excP As Exception
                MsgBox("Ошибка удаления базы клиентов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Создаем новые таблицы в базе данных
            '
            Try
                ' IdClient is the key that the grid shows in column 0 and that the other tables
                ' refer to. There is no key constraint, so uniqueness is not enforced by the table
                ' itself.
                MyDBF.CommandText = "CREATE TABLE Clients (IdClient INT, NameClient VARCHAR(100), Telephone VARCHAR(100), Email VARCHAR(100), Address VARCHAR(150), AddInfo VARCHAR(250))"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox(excP.ToString() & "Ошибка создания базы клиентов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            '
            ' Создание индексов
            '
            Try
                ' CREATE INDEX without UNIQUE accepts duplicate IdClient values. The name IndIdCl
                ' is used again on Xs, Objects, Persons and Meets, each time attached to that
                ' table.
                MyDBF.CommandText = "Create INDEX IndIdCl On Clients (IdClient)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox(excP.ToString() & "Ошибка создания первичного ключа базы клиентов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndNmCl On Clients (NameClient)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса базы клиентов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            'Все аналогично с другими таблицами.


            '
            ' Удаление таблиц базы данных серых фирм
            '
            Try
                ' Same drop-if-file-exists pattern, now for the Xs table.
                DbfName = DirName & "\Xs.dbf"
                If IO.File.Exists(DbfName) Then
                    MyDBF.CommandText = "DROP TABLE Xs"
                    MyDBF.ExecuteNonQuery()
                End If
            Catch excP As Exception
                MsgBox("Ошибка удаления базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Создаем новые таблицы базы серых фирм
            '
            Try
                ' Each Xs row points at a client through IdClient. Button1_Click searches NameXs
                ' and returns the matching IdClient values.
                MyDBF.CommandText = "CREATE TABLE Xs (IdXs INT, IdClient INT, NameXs VARCHAR(100), AddInfo VARCHAR (200))"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Создаем индексы таблиц
            '
            Try
                ' Three indexes follow: by own id, by client id and by name, matching the columns
                ' Button1_Click filters on.
                MyDBF.CommandText = "Create INDEX IndIdXs On Xs (IdXs)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка добавления первичного ключа базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndIdCl On Xs (IdClient)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndNmXs On Xs (NameXs)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Удаление таблиц базы данных объектов
            '
            Try
                ' The Objects table gets the same drop, create and index sequence as the tables
                ' above.
                DbfName = DirName & "\Objects.dbf"
                If IO.File.Exists(DbfName) Then
                    MyDBF.CommandText = "DROP TABLE Objects"
                    MyDBF.ExecuteNonQuery()
                End If
            Catch excP As Exception
                MsgBox("Ошибка удаления базы объектов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Создание базы данных объектов
            '
            Try
                ' Objects rows belong to a client through IdClient and carry their own address and
                ' notes.
                MyDBF.CommandText = "CREATE TABLE Objects (IdObject INT, IdClient INT, Address VARCHAR(200), AddInfo VARCHAR(200))"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания базы объектов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndIdObj On Objects (IdObject)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка добавления первичного ключа базы объектов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndIdCl On Objects (IdClient)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса базы объектов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Удаление таблиц базы лиц, принимающих решения
            '
            Try
                ' Persons is handled like the tables above.
                DbfName = DirName & "\Persons.dbf"
                If IO.File.Exists(DbfName) Then
                    MyDBF.CommandText = "DROP TABLE Persons"
                    MyDBF.ExecuteNonQuery()
                End If
            Catch excP As Exception
                MsgBox("Ошибка удаления базы лиц, принимающих решения", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Создаем  таблицы базы лиц, принимающих решения
            '
            Try
                ' Persons rows hold a name, phone, email and notes per person, keyed to a client
                ' by IdClient.
                MyDBF.CommandText = "CREATE TABLE Persons (IdPerson INT, IdClient INT, FIO VARCHAR(200),telephone VARCHAR(100), email VARCHAR(100), AddInfo VARCHAR(200))"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания базы лиц, принимающих решения", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try

            '''''''''''''''''''' index 
            Try
                MyDBF.CommandText = "Create INDEX IndIdPer On Persons (IdPerson)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка добавления первичного ключа базы лиц, принимающих решения", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndIdCl On Persons (IdClient)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса базы лиц, принимающих решения", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Удаление таблиц базы данных встреч
            '
            Try
                ' Meets is handled like the tables above, with an extra index on the date.
                DbfName = DirName & "\Meets.dbf"
                If IO.File.Exists(DbfName) Then
                    MyDBF.CommandText = "DROP TABLE Meets"
                    MyDBF.ExecuteNonQuery()
                End If
            Catch excP As Exception
                MsgBox("Ошибка удаления базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Создаем таблицы базы встреч
            '
            Try
                ' DateMeet is the only DATE column in this table. The other descriptive fields are
                ' VARCHAR(200).
                MyDBF.CommandText = "CREATE TABLE Meets (IdMeet Int, IdClient INT, DateMeet DATE, Person VARCHAR(200), Concurents VARCHAR(200), Skidki VARCHAR(200), Result VARCHAR(200), AddInfo VARCHAR(200))"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            '''''''''''''''''''' index 
            Try
                MyDBF.CommandText = "Create INDEX IndIdMe On Meets (IdMeet)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка добавления первичного ключа базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndIdCl On Meets (IdClient)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса IndIdClient базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                ' A third index on the meeting date, in addition to the id and client indexes.
                MyDBF.CommandText = "Create INDEX IndDtMe On Meets (DateMeet)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса IndDateMeet базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Удаление таблиц базы звонков
            '
            Try
                ' Calls is the last table built here, following the same pattern as Meets.
                DbfName = DirName & "\Calls.dbf"
                If IO.File.Exists(DbfName) Then
                    MyDBF.CommandText = "DROP TABLE Calls"
                    MyDBF.ExecuteNonQuery()
                End If
            Catch excP As Exception
                MsgBox("Ошибка удаления базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Создание таблиц базы звонков
            '
            Try
                ' Calls mirrors Meets with fewer text fields: a date, the person spoken to, the
                ' result and notes.
                MyDBF.CommandText = "CREATE TABLE Calls (IdCall Int, IdClient INT, DateCall DATE, Person VARCHAR(200), Result VARCHAR(200), AddInfo VARCHAR(200))"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            '
            ' Индексы
            '
            Try
                MyDBF.CommandText = "Create INDEX IndIdCalls On Calls (IdCall)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка добавления первичного ключа базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                MyDBF.CommandText = "Create INDEX IndIdClient On Calls (IdClient)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox(excP.ToString() & "Ошибка создания индекса IndIdClient базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try
            Try
                ' Dates of calls get their own index, as with meetings.
                MyDBF.CommandText = "Create INDEX IndDtCall On Calls (DateCall)"
                MyDBF.ExecuteNonQuery()
            Catch excP As Exception
                MsgBox("Ошибка создания индекса IndDateCall базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
            End Try

            '
            ' Отключаемся от базы данных
            '
            OdbcConnection1.Close()
            ' This message appears whatever errors the drop, create and index steps reported
            ' above, because each of those steps catches its error and continues.
            MsgBox("База данных создана успешно", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Создание базы данных")
            Try
                ' The connection was closed just above and is opened again before the grid loads.
                ' If this fails, the handler exits before the controls are enabled and before
                ' MenuItem3 is disabled, so creation can be run again.
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с созданной базой данных не может быть установлено." & vbCrLf & "Возможно база данных еще не была создана!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
            ' These are the same eleven controls that frmClients_Load disables when the database
            ' cannot be opened. This undoes that once tables exist.
            btnAdd.Enabled = True
            btnDelete.Enabled = True
            btnFind.Enabled = True
            btnEdit.Enabled = True
            btnPersons.Enabled = True
            MenuItem5.Enabled = True
            btnObjects.Enabled = True
            btnCalls.Enabled = True
            btnMeets.Enabled = True
            btnX.Enabled = True
            Button1.Enabled = True


            ' Each alias becomes a grid column header. The column order matters: delete, edit and
            ' the detail buttons read column 0 as the client id and column 1 as the client name.
            MyDBF.CommandText = "select idclient as 'Номер клиента', nameclient as 'Наименование клиента', telephone as 'Контактный телефон', email as 'Электронная почта', address as 'Адрес', addinfo as 'Дополнительные сведения' from CLIENTS"
            MyDBF.Connection = OdbcConnection1
            ' The adapter's select command is the shared MyDBF object itself, not a copy.
            ' RefreshForm later changes only MyDBF.CommandText and relies on this link.
            daClients.SelectCommand = MyDBF
            ' Fill creates or fills the "Clients" table inside dsClients. That DataSet table is
            ' what every later search and reload clears and refills.
            daClients.Fill(dsClients, "Clients")
            dgrClients.DataSource = dsClients
            dgrClients.DataMember = "Clients"
            ' Mono's read-only DataGrid fails on being entered while empty if its list allows new rows.
            DirectCast(CType(BindingContext(dsClients, "Clients"), CurrencyManager).List, DataView).AllowNew = False
            ' Disabled once a database is open, so the folder cannot be moved aside again from
            ' this form while it is in use.
            MenuItem3.Enabled = False
        Else
            ' Answering No leaves the folder, the tables and the connection untouched.
            MsgBox("Операция отменена", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Создание базы данных")
        End If
    End Sub

    ''' <summary>
    ''' Exits the program. As with btnClose_Click, the exit goes through frmClients_Closing, which
    ''' closes the connection.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        '
        ' Выход из программы
        '
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Runs when the form first appears. It points the connection at the db folder and tries to
    ''' open it. On success it fills the grid and disables MenuItem3. On failure it disables the
    ''' data controls and leaves creation available.
    ''' </summary>
    Private Sub frmClients_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DefaultDir is the db folder under the startup path, the same folder MenuItem3_Click
        ' creates. Table names in the SQL therefore refer to the .dbf files in that folder. The
        ' DSN value names an ODBC data source that must exist on the machine.
        OdbcConnection1.ConnectionString = "MaxBufferSize=2048;DSN=dBASE Files;PageTimeout=5;DefaultDir=" & Application.StartupPath.ToString & "\db;DriverId=533"
        '
        ' Соединение с базой данных
        '
        Try
            OdbcConnection1.Open()
        Catch excP As Exception
            MsgBox("Соединение с базой данных не может быть установлено." & vbCrLf & "Возможно база данных еще не была создана!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
            ' The grid stays unbound and the eleven controls that need data are turned off.
            ' MenuItem3 keeps its state, so the user can still create a database, and
            ' MenuItem3_Click turns these controls back on.
            btnAdd.Enabled = False
            btnDelete.Enabled = False
            btnFind.Enabled = False
            btnEdit.Enabled = False
            btnPersons.Enabled = False
            MenuItem5.Enabled = False
            btnObjects.Enabled = False
            btnCalls.Enabled = False
            btnMeets.Enabled = False
            btnX.Enabled = False
            Button1.Enabled = False
            Exit Sub
        End Try
        ' Reached only after Open succeeded. The grid is loaded with the same query and binding as
        ' at the end of MenuItem3_Click.
        If OdbcConnection1.State = ConnectionState.Open Then
            MyDBF.CommandText = "select idclient as 'Номер клиента', nameclient as 'Наименование клиента', telephone as 'Контактный телефон', email as 'Электронная почта', address as 'Адрес', addinfo as 'Дополнительные сведения' from CLIENTS"
            MyDBF.Connection = OdbcConnection1
            daClients.SelectCommand = MyDBF
            ' This fill also links daClients.SelectCommand to MyDBF, which RefreshForm later
            ' depends on.
            daClients.Fill(dsClients, "Clients")
            dgrClients.DataSource = dsClients
            dgrClients.DataMember = "Clients"
            ' Mono's read-only DataGrid fails on being entered while empty if its list allows new rows.
            DirectCast(CType(BindingContext(dsClients, "Clients"), CurrencyManager).List, DataView).AllowNew = False
            ' With a database open, the create command is turned off for the rest of the session.
            MenuItem3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the add-client dialog. Unlike the other buttons, it needs no selected row or count
    ''' check, because nothing in the grid is read.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        '
        ' Добавление клиента
        '
        Dim frmInfo As New frmAddClient
        ' The dialog gets the shared connection and, through ParentsForm, a reference to this
        ' form.
        frmInfo.DbfConnection = OdbcConnection1
        frmInfo.ParentsForm = Me
        ' ShowDialog blocks until the dialog closes, so Dispose runs only after the user is done.
        frmInfo.ShowDialog()
        frmInfo.Dispose()
    End Sub

    ''' <summary>
    ''' Filters the grid to clients whose name contains the typed text, using a LIKE pattern passed
    ''' as an ODBC parameter.
    ''' </summary>
    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' The trimmed text is written back to the box, so it shows exactly what was searched.
        txtName.Text = Trim(txtName.Text.ToString())
        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        If OdbcConnection1.State = ConnectionState.Open Then
            Try
                ' Cleared first so the single ? placeholder receives exactly one parameter,
                ' whatever an earlier statement left behind.
                MyDBF.Parameters.Clear()
                ' This query has no address column. After a search the grid shows five columns
                ' instead of six, while columns 0 and 1 are still the id and the name.
                MyDBF.CommandText = "select idclient as 'Номер клиента', nameclient as 'Наименование клиента', telephone as 'Контактный телефон', email as 'Электронная почта', addinfo as 'Дополнительные сведения' from CLIENTS where nameclient like ?"
                ' ODBC binds ? placeholders by position, so the name given here does not link the
                ' value to the column. Example: "  ab " becomes "ab", which is sent as "%AB%" and
                ' matches any name containing AB. An empty box gives "%%", which matches every
                ' non-null name.
                MyDBF.Parameters.Add("NameClient", OdbcType.VarChar).Value = "%" & txtName.Text.ToUpper & "%"
            Catch excP As Exception
                ' The catch only covers setting the text and parameter. The fill below still runs.
                MsgBox("При поиске клиента возникла ошибка базы данных")
            End Try
            ' The connection is attached again before the adapter uses the command.
            MyDBF.Connection = OdbcConnection1
            ' Cleared so the results replace the grid rows instead of being appended to them.
            ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with them.
            dsClients.Clear()
            dgrClients.DataSource = Nothing
            ' The adapter now runs the search text and parameter held by MyDBF.
            daClients.SelectCommand = MyDBF
            Try
                ' If the fill fails, the error is reported and the grid is rebound below to the
                ' cleared, empty table.
                daClients.Fill(dsClients, "Clients")
            Catch excP As Exception
                MsgBox("При выводе клиентов возникла ошибка базы данных")
            End Try
            ' Cleared so later statements sharing MyDBF do not carry a value for a placeholder
            ' they lack. These include the count(*) checks in the button handlers and the reload
            ' in RefreshForm.
            MyDBF.Parameters.Clear()

            ' Rebinding after the fill, so the grid receives the filtered rows all at once.
            dgrClients.DataSource = dsClients
            dgrClients.DataMember = "Clients"
        End If
    End Sub

    ''' <summary>
    ''' Runs when this window closes. It closes the shared connection, then ends the whole
    ''' application, including any detail windows opened with Show.
    ''' </summary>
    Private Sub frmClients_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If OdbcConnection1.State = ConnectionState.Open Then
            Try
                ' A failed close is ignored so the exit still goes ahead.
                OdbcConnection1.Close()
            Catch excP As Exception

            End Try
        End If
        ' Mono's Application.Exit raises Closing on this form again, so it is handled once.
        RemoveHandler MyBase.Closing, AddressOf frmClients_Closing
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Reloads the full client list and is public so other code can ask for it. Here it is called
    ''' after a delete. It reopens the connection if needed. It sets neither MyDBF.Connection nor
    ''' daClients.SelectCommand, so it relies on Load, creation or a search having set them earlier.
    ''' </summary>
    Public Sub RefreshForm()
        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        ' Because daClients.SelectCommand is this same MyDBF, changing the text here is what makes
        ' the Fill below load every client with all six columns. A search filter in effect before
        ' is dropped.
        MyDBF.CommandText = "select idclient as 'Номер клиента', nameclient as 'Наименование клиента', telephone as 'Контактный телефон', email as 'Электронная почта', address as 'Адрес', addinfo as 'Дополнительные сведения' from CLIENTS"
        ' Cleared before filling so the reload replaces the rows instead of appending them.
        ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with
        ' them; then unbound while it refills: rows that reach it while it is bound leave it
        ' unable to select another row.
        dsClients.Clear()
        dgrClients.DataSource = Nothing
        ' If an earlier search left a parameter on MyDBF, it is still attached here. The search
        ' handlers clear theirs after filling.
        daClients.Fill(dsClients, "Clients")
        ' SetDataBinding sets DataSource and DataMember in one call, rebinding the grid to the
        ' refilled table.
        dgrClients.SetDataBinding(dsClients, "Clients")
    End Sub

    ''' <summary>
    ''' Deletes the client in the current grid row after two confirmations, then reloads the full
    ''' list.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        '
        ' Удаление клиента
        '
        Dim cnt As Int16
        ' Opens the connection if it is closed. Failure stops the delete with a message.
        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        MyDBF.CommandText = "Select count(*) from Clients"
        ' ExecuteScalar returns an Object that is converted to Int16 by implicit conversion. The
        ' count checks the file, and the next two tests check the grid. Or evaluates all three,
        ' and any one being true stops the delete.
        cnt = MyDBF.ExecuteScalar
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted too.
        If cnt = 0 Or dgrClients.CurrentRowIndex < 0 Or dsClients.Tables("Clients").Rows.Count = 0 Then
            MsgBox("Нет клиентов для удаления", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Удаление информации о клиенте")
            Exit Sub
        End If
        ' Both prompts show column 1, the client name, of the current row. The second prompt uses
        ' the Stop icon, and both must be answered Yes.
        If MessageBox.Show("Клиент '" & dgrClients.Item(dgrClients.CurrentRowIndex, 1) & "' будет удален из базы данных." & vbCrLf & vbCrLf & "Продолжить?", "Удаление клиента", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            If MessageBox.Show("Вы уверены что хотите удалить клиента '" & dgrClients.Item(dgrClients.CurrentRowIndex, 1) & "'?", "Удаление клиента", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = DialogResult.Yes Then
                ' The id from column 0 is written into the statement as text, so for id 12 the
                ' command reads "DELETE FROM CLIENTS WHERE IDCLIENT = 12". Since IdClient is not
                ' unique, every row carrying that id is removed.
                MyDBF.CommandText = "DELETE FROM CLIENTS WHERE IDCLIENT = " & dgrClients.Item(dgrClients.CurrentRowIndex, 0)
                Try
                    MyDBF.ExecuteNonQuery()
                Catch excP As Exception
                    MsgBox("Клиент не может быть удален.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Удаление из базы данных")
                    ' On failure the grid is not reloaded and still shows the row.
                    Exit Sub
                End Try
                MsgBox("Клиент удален успешно", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Удаление клиента из базы данных")
                ' The reload replaces any search result with the full list.
                RefreshForm()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Compacts each table in five steps: copy it to a _TEMP table, drop the original, copy it
    ''' back, rebuild its indexes, then drop the copy. The copy reads only rows still present, so
    ''' the rebuilt file holds just the current rows. Each step has its own Try, so a failed step is
    ''' reported and the next one still runs, except the first copy: when it fails (a _TEMP table
    ''' left from an earlier run, say), the compaction stops, so the original is only dropped after
    ''' its copy exists.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        '
        ' Сжатие классической базы данных
        '
        If OdbcConnection1.State = ConnectionState.Closed Then
            ' Opens the connection if it is closed. Failure stops before any table is copied.
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        '
        'Calls
        '
        MyDBF.CommandText = "SELECT * INTO CALLS_TEMP FROM Calls "
        Try
            ' SELECT INTO creates CALLS_TEMP as a new table. An Exit Sub at any first copy also
            ' skips the final success message.
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
            ' With no copy the table is not dropped: the compaction stops here.
            Exit Sub
        End Try
        ' From here on, Calls exists only as CALLS_TEMP until the copy back succeeds.
        MyDBF.CommandText = "DROP TABLE Calls "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
        End Try
        ' The copy back creates a new Calls table from CALLS_TEMP. The steps below then add its
        ' indexes.
        MyDBF.CommandText = "SELECT * INTO Calls FROM CALLS_TEMP"
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdCall On Calls (IdCall)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка добавления первичного ключа базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdClient On Calls (IdClient)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса IndIdClient базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndDateCall On Calls (DateCall)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса IndDateCall базы звонков", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        ' The copy is dropped last, so if the copy back failed, the rows are still in CALLS_TEMP.
        MyDBF.CommandText = "DROP TABLE CALLS_TEMP "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        '
        'Clients
        '
        MyDBF.CommandText = "SELECT * INTO CLIENTS_TEMP FROM CLIENTS "
        ' Tables are compacted in this order: Calls, Clients, Meets, Objects, Persons, Xs. If this
        ' copy fails, Calls is already compacted, while Clients, Meets, Objects, Persons and Xs
        ' are left as they were.
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
            Exit Sub
        End Try
        MyDBF.CommandText = "DROP TABLE Clients "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        ' Clients is the table shown in the grid. The grid keeps its loaded rows, because nothing
        ' here refills dsClients.
        MyDBF.CommandText = "SELECT * INTO Clients FROM CLIENTS_TEMP"
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdClient On Clients (IdClient)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString & "Ошибка создания первичного ключа базы клиентов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndNameClient On Clients (NameClient)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса базы клиентов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        ' Clients is rebuilt with both of its indexes, by id and by name, before the copy is
        ' dropped.
        MyDBF.CommandText = "DROP TABLE CLIENTS_TEMP "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        '
        'Meets
        '
        MyDBF.CommandText = "SELECT * INTO MEETS_TEMP FROM Meets "
        ' A failure here leaves Meets, Objects, Persons and Xs untouched, while Calls and Clients
        ' are already done.
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
            Exit Sub
        End Try
        MyDBF.CommandText = "DROP TABLE Meets "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        MyDBF.CommandText = "SELECT * INTO Meets FROM MEETS_TEMP"
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
        End Try
        '''''''''''''''''''' index 
        Try
            ' Meets gets three indexes again: by id, by client id and by date.
            MyDBF.CommandText = "Create INDEX IndIdMeet On Meets (IdMeet)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка добавления первичного ключа базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdClient On Meets (IdClient)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса IndIdClient базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndDateMeet On Meets (DateMeet)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса IndDateMeet базы встреч", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        MyDBF.CommandText = "DROP TABLE MEETS_TEMP "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        '
        'Objects
        '
        MyDBF.CommandText = "SELECT * INTO OBJECTS_TEMP FROM OBJECTS "
        ' Objects follows the same five steps. A failed first copy stops it and the three tables
        ' after it.
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
            Exit Sub
        End Try
        MyDBF.CommandText = "DROP TABLE OBJECTS "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        MyDBF.CommandText = "SELECT * INTO Objects FROM OBJECTS_TEMP"
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdObject On Objects (IdObject)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка добавления первичного ключа базы объектов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdClient On Objects (IdClient)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса базы объектов", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        MyDBF.CommandText = "DROP TABLE OBJECTS_TEMP "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        '
        'Persons
        '
        MyDBF.CommandText = "SELECT * INTO PERSONS_TEMP FROM PERSONS "
        ' Persons follows the same five steps.
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
            Exit Sub
        End Try
        MyDBF.CommandText = "DROP TABLE PERSONS "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        MyDBF.CommandText = "SELECT * INTO Persons FROM PERSONS_TEMP"
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdPerson On Persons (IdPerson)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка добавления первичного ключа базы лиц, принимающих решения", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdClient On Persons (IdClient)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса базы лиц, принимающих решения", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        MyDBF.CommandText = "DROP TABLE PERSONS_TEMP "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        '
        'Xs
        '
        MyDBF.CommandText = "SELECT * INTO XS_TEMP FROM XS "
        ' Xs is last, so a failed first copy here stops only its own compaction and the success
        ' message.
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
            Exit Sub
        End Try
        MyDBF.CommandText = "DROP TABLE XS "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try
        MyDBF.CommandText = "SELECT * INTO XS FROM XS_TEMP"
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString())
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdXs On Xs (IdXs)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка добавления первичного ключа базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndIdClient On Xs (IdClient)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        Try
            MyDBF.CommandText = "Create INDEX IndNameXs On Xs (NameXs)"
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox("Ошибка создания индекса базы серых фирм", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Создание базы данных")
        End Try
        ' Dropping XS_TEMP is the final table step before the success message.
        MyDBF.CommandText = "DROP TABLE XS_TEMP "
        Try
            MyDBF.ExecuteNonQuery()
        Catch excP As Exception
            MsgBox(excP.ToString)
        End Try

        ' Shown whatever errors other steps than the first copies reported above, and the grid is
        ' not reloaded afterwards.
        MsgBox("База данных сжата успешно", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Сжатие базы данных")
    End Sub

    ''' <summary>
    ''' Opens the edit dialog for the client in the current row, passing its id from column 0.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        '
        ' Редактирование информации о клиенте
        '
        Dim frmInfo As New frmEditClient
        Dim cnt As Int16

        ' Opens the connection if it is closed. Failure stops before the dialog appears.
        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        MyDBF.CommandText = "Select count(*) from Clients"
        ' Same emptiness test as in btnDelete_Click: the file count, the grid's current row and
        ' the grid's own row count.
        cnt = MyDBF.ExecuteScalar
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted too.
        If cnt = 0 Or dgrClients.CurrentRowIndex < 0 Or dsClients.Tables("Clients").Rows.Count = 0 Then
            MsgBox("Нет клиентов для обновления информации", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Обновление информации о клиенте")
            Exit Sub
        End If
        ' The dialog is modal and disposed after it closes. When the handler exits early above,
        ' the form created at the top is never shown.
        With frmInfo
            .DbfConnection = OdbcConnection1
            .ParentsForm = Me
            .IdClient = dgrClients.Item(dgrClients.CurrentRowIndex, 0)
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Opens the persons window for the selected client. It uses the same checks as editing, but
    ''' the window is not modal.
    ''' </summary>
    Private Sub btnPersons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPersons.Click
        '
        ' Просмотр информации о лицах принимающих решения
        '
        Dim frmInfo As New frmPersons
        Dim cnt As Int16

        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        MyDBF.CommandText = "Select count(*) from Clients"
        ' The count check and the two grid checks are the same as in btnDelete_Click.
        cnt = MyDBF.ExecuteScalar
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted too.
        If cnt = 0 Or dgrClients.CurrentRowIndex < 0 Or dsClients.Tables("Clients").Rows.Count = 0 Then
            MsgBox("Нет клиентов для просмотра информации", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Просмотр информации о клиенте")
            Exit Sub
        End If
        With frmInfo
            .DbfConnection = OdbcConnection1
            .ParentsForm = Me
            .IdClient = dgrClients.Item(dgrClients.CurrentRowIndex, 0)
            ' Show returns at once, so this form stays usable and several detail windows can be
            ' open together, all sharing the one connection. A form shown this way is disposed by
            ' WinForms when it closes.
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Same checks and hand-off as btnPersons_Click, opening frmObjects for the selected client's
    ''' id.
    ''' </summary>
    Private Sub btnObjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnObjects.Click
        '
        ' Просмотр информации об объектах
        '
        Dim frmInfo As New frmObjects
        Dim cnt As Int16

        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        MyDBF.CommandText = "Select count(*) from Clients"
        cnt = MyDBF.ExecuteScalar
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted too.
        If cnt = 0 Or dgrClients.CurrentRowIndex < 0 Or dsClients.Tables("Clients").Rows.Count = 0 Then
            MsgBox("Нет клиентов для просмотра информации", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Просмотр информации о клиенте")
            Exit Sub
        End If
        With frmInfo
            .DbfConnection = OdbcConnection1
            .ParentsForm = Me
            .IdClient = dgrClients.Item(dgrClients.CurrentRowIndex, 0)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Same checks and hand-off as btnPersons_Click, opening frmCalls for the selected client's id.
    ''' </summary>
    Private Sub btnCalls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalls.Click
        Dim frmInfo As New frmCalls
        Dim cnt As Int16

        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        MyDBF.CommandText = "Select count(*) from Clients"
        cnt = MyDBF.ExecuteScalar
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted too.
        If cnt = 0 Or dgrClients.CurrentRowIndex < 0 Or dsClients.Tables("Clients").Rows.Count = 0 Then
            MsgBox("Нет клиентов для просмотра информации", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Просмотр информации о клиенте")
            Exit Sub
        End If
        With frmInfo
            .DbfConnection = OdbcConnection1
            .ParentsForm = Me
            .IdClient = dgrClients.Item(dgrClients.CurrentRowIndex, 0)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Same checks and hand-off as btnPersons_Click, opening frmMeets for the selected client's id.
    ''' </summary>
    Private Sub btnMeets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMeets.Click
        '
        ' Форма встреч
        '
        Dim frmInfo As New frmMeets
        Dim cnt As Int16

        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        MyDBF.CommandText = "Select count(*) from Clients"
        cnt = MyDBF.ExecuteScalar
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted too.
        If cnt = 0 Or dgrClients.CurrentRowIndex < 0 Or dsClients.Tables("Clients").Rows.Count = 0 Then
            MsgBox("Нет клиентов для просмотра информации", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Просмотр информации о клиенте")
            Exit Sub
        End If
        With frmInfo
            .DbfConnection = OdbcConnection1
            .ParentsForm = Me
            .IdClient = dgrClients.Item(dgrClients.CurrentRowIndex, 0)
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Same checks and hand-off as btnPersons_Click, opening frmXs for the selected client's id.
    ''' </summary>
    Private Sub btnX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnX.Click
        '
        ' Форма серых фирм
        '
        Dim frmInfo As New frmXs
        Dim cnt As Int16

        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        MyDBF.CommandText = "Select count(*) from Clients"
        cnt = MyDBF.ExecuteScalar
        ' Mono's DataGrid keeps CurrentRowIndex at 0 when its table is empty, so its rows are counted too.
        If cnt = 0 Or dgrClients.CurrentRowIndex < 0 Or dsClients.Tables("Clients").Rows.Count = 0 Then
            MsgBox("Нет клиентов для просмотра информации", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Просмотр информации о клиенте")
            Exit Sub
        End If
        With frmInfo
            .DbfConnection = OdbcConnection1
            .ParentsForm = Me
            .IdClient = dgrClients.Item(dgrClients.CurrentRowIndex, 0)
            .Show()
        End With
    End Sub


    ''' <summary>
    ''' Filters the grid to clients that have at least one Xs row whose name contains the typed
    ''' text. An empty box lists every client.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '
        ' Поиск клиентов по серой фирме
        '
        TextBox1.Text = Trim(TextBox1.Text.ToString())
        If OdbcConnection1.State = ConnectionState.Closed Then
            Try
                OdbcConnection1.Open()
            Catch excP As Exception
                MsgBox("Соединение с базой данных не может быть установлено", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Соединение с базой данных")
                Exit Sub
            End Try
        End If
        If OdbcConnection1.State = ConnectionState.Open Then
            MyDBF.Parameters.Clear()
            ' After trimming, an empty box selects all clients without a placeholder. The
            ' parameters were just cleared, so none is sent.
            If TextBox1.Text.ToString = "" Then

                Try
                    ' This is the full list with the five search columns, without the address.
                    MyDBF.CommandText = "select idclient as 'Номер клиента', nameclient as 'Наименование клиента', telephone as 'Контактный телефон', email as 'Электронная почта', addinfo as 'Дополнительные сведения' from CLIENTS"
                Catch excP As Exception
                    MsgBox("При поиске клиента возникла ошибка базы данных")
                End Try
            Else
                Try
                    ' The subquery collects the IdClient values of matching Xs rows. Because of
                    ' IN, a client with several matching rows still appears once.
                    MyDBF.CommandText = "select idclient as 'Номер клиента', nameclient as 'Наименование клиента', telephone as 'Контактный телефон', email as 'Электронная почта', addinfo as 'Дополнительные сведения' from CLIENTS Where IdClient in (SELECT IDCLIENT FROM XS WHERE NAMEXS like ?)"
                    ' Example: "ab" is sent as "%AB%", matching Xs names that contain AB.
                    MyDBF.Parameters.Add("NameXs", OdbcType.VarChar).Value = "%" & TextBox1.Text.ToUpper & "%"
                Catch excP As Exception
                    MsgBox("При поиске клиента возникла ошибка базы данных")
                End Try
            End If
            MyDBF.Connection = OdbcConnection1
            ' Cleared while still bound, so that Mono's DataGrid drops its selected rows with them.
            dsClients.Clear()
            ' The grid is unbound while the adapter refills the table.
            dgrClients.DataSource = Nothing
            daClients.SelectCommand = MyDBF
            Try
                ' On failure the grid is rebound below to the cleared, empty table.
                daClients.Fill(dsClients, "Clients")
            Catch excP As Exception
                MsgBox(excP.ToString & "При выводе клиентов возникла ошибка базы данных")
            End Try
            ' Cleared for the same reason as in btnFind_Click: later statements sharing MyDBF have
            ' no placeholder.
            MyDBF.Parameters.Clear()

            dgrClients.DataSource = dsClients
            dgrClients.DataMember = "Clients"
        End If
    End Sub

    ''' <summary>
    ''' Ends the application. The Closing handler above closes the connection on the way out.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Application.Exit()
    End Sub
End Class
