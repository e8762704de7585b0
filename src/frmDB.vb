' Provides a MySQL administration window that stores the server, port, user, password, database
' and table names in the parent form's htOptions table and checks that the server and database can
' be reached. It also creates, empties, drops and counts a table of file records, lists databases
' and tables, and runs typed SQL. Every query this form runs goes through the shared myConnection
' field: an Open method replaces it, a helper runs mySQLCommandString on it, and CloseConnection
' disposes it, in that order. Progress and errors appear as coloured rows in lvwDBLog, and a short
' result goes to the first status bar panel. SetControlsAvailability queries the server each time
' it runs to decide which controls are enabled.
Imports MySql.Data.MySqlClient

''' <summary>
''' Nearly every method reads connection settings from parentRef.htOptions, so parentRef must be
''' assigned before BuildInitialForm or any button handler runs.
''' </summary>
Public Class frmDB

    ''' <summary>
    ''' Shared across all frmDB instances. It supplies htOptions, which holds the connection
    ''' settings and table names, and SaveOptions, which persists them.
    ''' </summary>
    Public Shared parentRef As frmMain
    ''' <summary>
    ''' The status bar is added to the form by InitializeExtendedStatusBar. Handlers write their
    ''' one-line result to Panels(0) and reset the progress bar to 0 before a new action.
    ''' </summary>
    Public sbDB As New ExtendedStatusBar
    ''' <summary>
    ''' mySQLCommandString is the statement the next DoExecuteNonQuery, DoExecuteReader or queued
    ''' job runs, so callers set it immediately before the call. myConnectionString is rebuilt from
    ''' htOptions on every open.
    ''' </summary>
    Public myConnectionString, mySQLCommandString As String
    ''' <summary>
    ''' myConnection is the single working connection. Each Open method closes and disposes the
    ''' previous object before creating a new one, and CloseConnection sets it to Nothing.
    ''' </summary>
    Public myConnection, myConnection2 As MySqlConnection
    Public myCommand, myCommand2 As MySqlCommand
    ''' <summary>
    ''' These values are copied from htOptions, not from the text boxes, at every open, so edits in
    ''' the text boxes take effect only after SaveDataBaseOptions has written them.
    ''' </summary>
    Public connServer, connPort, connUserId, connPassword, connDatabase, collectionTableName As String
    ''' <summary>
    ''' Callers set DBCommandSuccessful to True before a command; the helpers only ever set it to
    ''' False, in their exception handlers. So it reports whether any step failed since the caller's
    ''' reset.
    ''' </summary>
    Public CountButtonPressed, DBCommandSuccessful As Boolean
    ''' <summary>
    ''' Holds the last COUNT(*) value from GetCollectionCount or the affected-row count from
    ''' EraseSpecial or CopySpecial.
    ''' </summary>
    Public collectionRowCount As Integer
    ''' <summary>
    ''' Holds the thousands-grouped text of the last count. For example, 1234567 becomes "1,234,567"
    ''' under a culture whose group separator is a comma.
    ''' </summary>
    Public integerFormatString As String
    Public StopDatabaseUpdate As Boolean
    Public myListViewItem As ListViewItem
    Public exceptionType, exString As String
    Public excounter As Integer
    ''' <summary>
    ''' Holds the lines of the last exception text, split by ExceptionToListView.
    ''' </summary>
    Private exArray() As String
    ''' <summary>
    ''' LineFeed and CarriageReturn are stored as Object and converted with CChar or CStr where
    ''' ExceptionToListView uses them.
    ''' </summary>
    Public LineFeed As Object = Chr(10)
    Public CarriageReturn As Object = Chr(13)
    ''' <summary>
    ''' Set only by OpenConnectionToDatabase, and cleared at the start of each call to it.
    ''' </summary>
    Public DatabaseUndefined As Boolean
    ''' <summary>
    ''' Receives the value of the last ExecuteNonQuery or ExecuteScalar.
    ''' </summary>
    Public result As Integer
    ''' <summary>
    ''' Each Open method sets OpenSuccessful to False first and to True only if the connection state
    ''' is Open at the end, so a stale True never survives a failed open.
    ''' </summary>
    Public OpenSuccessful As Boolean
    Public outputString As String
    ''' <summary>
    ''' Filled by CheckIfDatabaseExists and CheckIfTableExists, which SetControlsAvailability calls
    ''' and then reads.
    ''' </summary>
    Public DatabaseExists, TableExists As Boolean
    ''' <summary>
    ''' This is the input to CheckIfTableExists, which the caller must set before the call. Both
    ''' check methods lowercase it in place.
    ''' </summary>
    Public stringToSearchFor As String
    ''' <summary>
    ''' Counts the rows DoExecuteReader read, so the list buttons can tell "none found" from
    ''' "listed".
    ''' </summary>
    Public foundCount As Integer
    ''' <summary>
    ''' The first SelectedIndexChanged event after construction is ignored, so the first selection
    ''' set does not overwrite tbxTable or start server queries. BuildInitialForm runs
    ''' SetControlsAvailability itself.
    ''' </summary>
    Public StopFirstTime As Boolean = True

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent, so every designer control exists when the form is
        ' scaled.
        ScaleForm(Me)
        'Add any initialization after the InitializeComponent() call
        InitializeExtendedStatusBar()
        ' GetCollectionCount, EraseSpecial and CopySpecial are queued onto the form's thread with
        ' BeginInvoke, so they use the controls and the connection fields from that thread only.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Only btnEraseSpecial gets a tooltip. It appears after 500 ms, stays for 8 seconds, and
        ' shows even when the form is not active.
        Dim toolTip1 As New ToolTip
        toolTip1.InitialDelay = 500
        toolTip1.AutoPopDelay = 8000
        toolTip1.ReshowDelay = 500
        toolTip1.ShowAlways = True
        toolTip1.SetToolTip(btnEraseSpecial, "Erase info about movies that really exist in collection. Dont erase info about duplicates. " & _
                            "You never want to erase these because they help avoid unnecessary downloads.")
    End Sub

#End Region

    ''' <summary>
    ''' Both exit buttons dispose the whole form, so a new frmDB must be built to show it again.
    ''' </summary>
    Private Sub btnDBExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBExit.Click
        Me.Dispose()
    End Sub

    Private Sub btnDBLogExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBLogExit.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' SaveDataBaseOptions persists the settings first, so SetControlsAvailability then queries the
    ''' server with the values just saved.
    ''' </summary>
    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click
        SaveDataBaseOptions()
        sbDB.Panels(0).Text = "Database settings saved"
        SetControlsAvailability()
    End Sub

    ''' <summary>
    ''' The settings are saved first because the Open methods read htOptions, not the text boxes.
    ''' The check then uses exactly what the user typed.
    ''' </summary>
    Private Sub btnCheckIfDBIsOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckIfDBIsOnline.Click
        SaveDataBaseOptions()
        sbDB.Panels(0).Text = "Database settings saved"
        lvwDBLog.Items.Clear()
        sbDB.Panels(0).Text = "Trying to connect to MySQL server"
        sbDB.progressBar.Value = 0
        sbDB.progressBar.Update()
        ' Testing the text box here matches htOptions("mysqldatabase"), because
        ' SaveDataBaseOptions has just copied the text box into it.
        If tbxMySQLDatabase.Text = "" Then
            ' comment: no database specified
            OpenConnectionToServer()
            If OpenSuccessful Then
                sbDB.Panels(0).Text = "Connect to MySQL server successful"
            Else
                sbDB.Panels(0).Text = "Connect to MySQL server failed"
            End If
            CloseConnection()
        Else
            ' comment: database name is specified
            OpenConnectionToDatabase()
            If OpenSuccessful Then
                ' comment: connection established
                sbDB.Panels(0).Text = "Connect to database " & tbxMySQLDatabase.Text & " successful"
                CloseConnection()
            ElseIf DatabaseUndefined Then
                ' comment: specified database doesnt exist, lets create it
                sbDB.Panels(0).Text = ""
                Dim response As MsgBoxResult = MsgBox("Database " & connDatabase & " doesnt exist. Do you want to create it?", MsgBoxStyle.YesNo, "Missing database")
                If response = MsgBoxResult.Yes Then
                    ' The failed open left an unopened connection object in myConnection.
                    ' CloseConnection disposes it before the server-only connection replaces it.
                    CloseConnection()
                    lvwDBLog.Items.Clear()
                    ' The server-level connection string has no Database key, so it can open even
                    ' though the named database does not exist yet.
                    OpenConnectionToServer()
                    If OpenSuccessful Then
                        ' comment: connection established, create database
                        mySQLCommandString = "CREATE DATABASE " & QuoteIdentifier(connDatabase) & ";"
                        DBCommandSuccessful = True
                        DoExecuteNonQuery()
                        CloseConnection()
                        If DBCommandSuccessful Then
                            sbDB.Panels(0).Text = "Database " & connDatabase & " created"
                        Else
                            sbDB.Panels(0).Text = "Database " & connDatabase & " creation failed"
                        End If
                        ' These controls are enabled after the CREATE attempt without calling
                        ' SetControlsAvailability, so the other table buttons keep their current
                        ' state.
                        cbTableSelection.Enabled = True
                        tbxTable.Enabled = True
                        btnCreateTable.Enabled = True
                    Else
                        ' comment: failed to connect to server
                        sbDB.Panels(0).Text = "Database creation failed"
                    End If
                Else
                    ' comment: dont create database
                    sbDB.Panels(0).Text = "Creation of database cancelled"
                    ' Declining creation disables every table operation, since none of them can
                    ' work without the database.
                    cbTableSelection.Enabled = False
                    tbxTable.Enabled = False
                    btnCreateTable.Enabled = False
                    btnCreateCollection.Enabled = False
                    btnCountRecords.Enabled = False
                    btnDeleteTable.Enabled = False
                    btnClearTable.Enabled = False
                End If
            Else
                ' comment: failed to connect to db server
                sbDB.Panels(0).Text = "Connect to MySQL database failed"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empties the table by dropping it and re-creating it with the fixed file-record schema, not
    ''' by deleting rows. Any column or index the table had beyond that schema is gone afterwards.
    ''' </summary>
    Private Sub btnClearTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearTable.Click
        ' An empty table name returns without a status message.
        If tbxTable.Text = "" Then
            Exit Sub
        End If
        lvwDBLog.Items.Clear()
        OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            sbDB.Panels(0).Text = "Connect to MySQL server failed"
            Exit Sub
        End If
        ' comment: confirm
        Dim response As MsgBoxResult = MsgBox("Do you want to delete all records from table " & tbxTable.Text & "?", MsgBoxStyle.YesNo, "Warning - Deleting all records from table")
        If response = MsgBoxResult.Yes Then
            response = MsgBox("Are you really, really sure you want to erase all records from table " & tbxTable.Text & "?", MsgBoxStyle.YesNo, "Warning - DELETE ALL RECORDS")
            If response = MsgBoxResult.Yes Then
                ' comment: first drop the table
                mySQLCommandString = "DROP TABLE " & QuoteIdentifier(tbxTable.Text) & ";"
                DBCommandSuccessful = True
                DoExecuteNonQuery()
                If Not DBCommandSuccessful Then
                    sbDB.Panels(0).Text = "Failed to delete records from table " & tbxTable.Text
                    CloseConnection()
                    Exit Sub
                End If
                ' comment: then re-create the table
                mySQLCommandString = "CREATE TABLE " & QuoteIdentifier(tbxTable.Text) & " " & _
                                     "(   " & _
                                     "filename varchar(255) NOT NULL," & _
                                     "  filesize bigint(20) NOT NULL," & _
                                     "  filepath varchar(255) NOT NULL," & _
                                     "  filetime varchar(255) NOT NULL," & _
                                     "  fileMD5 varchar(255) default NULL," & _
                                     "  KEY indexPicture (filename,filesize)," & _
                                     "  KEY indexMD5 (fileMD5) " & _
                                     " ) ;"
                DBCommandSuccessful = True
                DoExecuteNonQuery()
                ' CloseConnection sets myConnection to Nothing, so the later CloseConnection calls
                ' in this handler find Nothing and return without logging.
                CloseConnection()
                If DBCommandSuccessful Then
                    sbDB.Panels(0).Text = "All records deleted from table " & tbxTable.Text
                End If
                CloseConnection()
            Else
                sbDB.Panels(0).Text = "No records deleted"
            End If
        Else
            sbDB.Panels(0).Text = "No records deleted"
        End If
        CloseConnection()
    End Sub

    ''' <summary>
    ''' Drops the table after two confirmations. It clears tbxTable, but htOptions still holds the
    ''' dropped name, so SetControlsAvailability finds no such table and leaves Create enabled while
    ''' the row operations are disabled.
    ''' </summary>
    Private Sub btnDeleteTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteTable.Click
        If tbxTable.Text = "" Then
            Exit Sub
        End If
        lvwDBLog.Items.Clear()
        OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            sbDB.Panels(0).Text = "Connect to MySQL server failed"
            Exit Sub
        End If
        ' comment: confirm
        Dim response As MsgBoxResult = MsgBox("Do you want to delete table " & tbxTable.Text & "?", MsgBoxStyle.YesNo, "Warning - Deleting table")
        If response = MsgBoxResult.Yes Then
            response = MsgBox("Are you really, really sure you want to DELETE table " & tbxTable.Text & "?", MsgBoxStyle.YesNo, "Warning - DELETE OF TABLE")
            If response = MsgBoxResult.Yes Then
                ' comment: drop the table
                mySQLCommandString = "DROP TABLE IF EXISTS " & QuoteIdentifier(tbxTable.Text) & ";"
                DBCommandSuccessful = True
                DoExecuteNonQuery()
                If DBCommandSuccessful Then
                    sbDB.Panels(0).Text = "Table " & tbxTable.Text & " deleted"
                    tbxTable.Text = ""
                    parentRef.SaveOptions()
                End If
                CloseConnection()
            Else
                sbDB.Panels(0).Text = "No table deleted"
            End If
        Else
            sbDB.Panels(0).Text = "No table deleted"
        End If
        CloseConnection()
        SetControlsAvailability()
    End Sub

    ''' <summary>
    ''' Counts rows in two steps: this handler opens the connection, and the queued
    ''' GetCollectionCount runs the query and closes it.
    ''' </summary>
    Private Sub btnCountRecords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCountRecords.Click
        If tbxTable.Text = "" Then
            Exit Sub
        End If
        lvwDBLog.Items.Clear()
        OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            sbDB.Panels(0).Text = "Connect to MySQL server failed"
            Exit Sub
        End If
        ' Tells GetCollectionCount to print the result. The job resets the flag after printing.
        Me.CountButtonPressed = True
        ' The queued job uses the connection that was just opened through myConnection and closes
        ' it itself. It runs on the form's thread, so no other button can change myConnection,
        ' myCommand or result meanwhile.
        BeginInvoke(New MethodInvoker(AddressOf GetCollectionCount))
        ' BeginInvoke returns at once and the job runs only after this handler returns, so this
        ' text is visible until the job replaces it.
        sbDB.Panels(0).Text = "Counting records. Wait"
        Exit Sub
    End Sub

    ''' <summary>
    ''' Requires myConnection to be open already, since it runs no Open method of its own. It reads
    ''' tbxTable when it runs, not when the button was pressed.
    ''' </summary>
    Private Sub GetCollectionCount()

        '   comment: store active form fields in form variables

        collectionTableName = tbxTable.Text

        Try
            mySQLCommandString = "SELECT COUNT(*) FROM " & QuoteIdentifier(collectionTableName) & ";"
            myListViewItem = lvwDBLog.Items.Add(mySQLCommandString)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Blue
            myCommand = New MySqlCommand(mySQLCommandString)
            myCommand.Connection = myConnection
            ' COUNT(*) comes back as a 64-bit value. CInt converts it, and a count above
            ' 2,147,483,647 raises an OverflowException that the last Catch reports.
            result = CInt(myCommand.ExecuteScalar)
            myListViewItem = lvwDBLog.Items.Add("SQL command processed")
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Green
            ' comment: store the count in collectionRowCount
            collectionRowCount = result
            ' The final 0 placeholder makes an empty table print "0" instead of an empty string;
            ' 1234567 prints as "1,234,567" under a comma culture.
            integerFormatString = Format(result, "###,###,###,###,##0")
            ' comment: print it
            If Me.CountButtonPressed Then
                Me.CountButtonPressed = False
                outputString = "Table " & collectionTableName & " contains " & integerFormatString & " records"
                sbDB.Panels(0).Text = outputString
                myListViewItem = lvwDBLog.Items.Add(outputString)
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Black
            End If
            ' The connection is closed only on success. On the exception paths it stays in
            ' myConnection until the next Open method or CloseConnection disposes it.
            CloseConnection()
        Catch ex As MySqlException
            sbDB.Panels(0).Text = "Failed to count records in table"
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
        Catch exn As System.Net.Sockets.SocketException
            sbDB.Panels(0).Text = "Failed to count records in table"
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
        Catch exx As Exception
            sbDB.Panels(0).Text = "Failed to count records in table"
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the named table with the file-record schema and records its name as the movie or
    ''' picture table, according to the selection.
    ''' </summary>
    Private Sub btnCreateTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateTable.Click
        If tbxTable.Text = "" Then
            Exit Sub
        End If
        ' SaveDataBaseOptions clears tbxTable and then refills it from htOptions under the same
        ' key it just wrote, so the typed name survives. For example, "films" with Movies selected
        ' is stored and then read back.
        SaveDataBaseOptions()
        lvwDBLog.Items.Clear()
        OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            sbDB.Panels(0).Text = "Connect to MySQL server failed"
            Exit Sub
        End If
        ' comment: confirm
        Dim response As MsgBoxResult = MsgBox("Do you want to create a new table named " & tbxTable.Text & "?", MsgBoxStyle.YesNo, "Warning - Creation of new table")
        If response = MsgBoxResult.Yes Then
            ' There is no IF NOT EXISTS, so an existing table raises a MySqlException,
            ' DBCommandSuccessful becomes False, and the status reads "Table creation failed".
            mySQLCommandString = "CREATE TABLE " & QuoteIdentifier(tbxTable.Text) & " " & _
                                 "(   " & _
                                 "filename varchar(255) NOT NULL," & _
                                 "  filesize bigint(20) NOT NULL," & _
                                 "  filepath varchar(255) NOT NULL," & _
                                 "  filetime varchar(255) NOT NULL," & _
                                 "  fileMD5 varchar(255) default NULL," & _
                                 "  KEY indexPicture (filename,filesize)," & _
                                 "  KEY indexMD5 (fileMD5) " & _
                                 " ) ;"
            DBCommandSuccessful = True
            DoExecuteNonQuery()
            CloseConnection()
            If DBCommandSuccessful Then
                sbDB.Panels(0).Text = "Creation of table " & tbxTable.Text & " successful"
                ' Index 0 is the movie table and any other index is the picture table. The same
                ' convention is used in SaveDataBaseOptions, SetTableValues and
                ' SetControlsAvailability.
                If cbTableSelection.SelectedIndex = 0 Then
                    parentRef.htOptions("mysqlmovietable") = tbxTable.Text
                Else
                    parentRef.htOptions("mysqlpicturetable") = tbxTable.Text
                End If
                parentRef.SaveOptions()
            Else
                sbDB.Panels(0).Text = "Table creation failed"
            End If
        Else
            sbDB.Panels(0).Text = "Creation of table cancelled"
        End If
        SetControlsAvailability()
    End Sub

    ''' <summary>
    ''' Opens no connection here. It builds a connection string that includes the database and
    ''' passes it, with the table name and file type, to a modeless frmNewList.
    ''' </summary>
    Private Sub btnCreateCollection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateCollection.Click
        If tbxTable.Text = "" Then
            Exit Sub
        End If
        sbDB.Panels(0).Text = ""
        lvwDBLog.Items.Clear()
        Dim myDialog As New frmNewList
        myDialog.htOptions = parentRef.htOptions
        ' The settings come from htOptions, so unsaved edits in the text boxes are not used.
        connServer = parentRef.htOptions("mysqlserver")
        connPort = parentRef.htOptions("mysqlport")
        connUserId = parentRef.htOptions("mysqluser")
        connPassword = parentRef.htOptions("mysqlpassword")
        connDatabase = parentRef.htOptions("mysqldatabase")
        myConnectionString = "Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=" & connPassword & ";Database=" & connDatabase
        myDialog.myConnectionString = Me.myConnectionString
        collectionTableName = tbxTable.Text
        myDialog.collectionTablename = collectionTableName
        ' WantedFileType is "MOVIE" for selection 0 and "PICTURE" otherwise.
        If cbTableSelection.SelectedIndex = 0 Then
            ' comment: creating collection from movie directories
            myDialog.Text = "Select directories for movie database update"
            myDialog.WantedFileType = "MOVIE"
        Else
            ' comment: creating collection from picture directories
            myDialog.Text = "Select directories for picture database update"
            myDialog.WantedFileType = "PICTURE"
        End If
        ' Show returns at once, so this form stays usable while the dialog is open.
        myDialog.Show()
    End Sub

    ''' <summary>
    ''' Opens a connection to the server alone, without a database, so it also works before the
    ''' configured database exists. If disposing the previous connection throws, it returns with
    ''' OpenSuccessful still False.
    ''' </summary>
    Private Sub OpenConnectionToServer()
        OpenSuccessful = False
        If Not myConnection Is Nothing Then
            Try
                myConnection.Close()
                myConnection.Dispose()
            Catch ex As Exception
                DBCommandSuccessful = False
                ' comment: add error message to listbox
                exceptionType = "Exception"
                ExceptionToListView(exceptionType, ex)
                Exit Sub
            End Try
        End If
        ' comment: open connection
        connServer = parentRef.htOptions("mysqlserver")
        connPort = parentRef.htOptions("mysqlport")
        connUserId = parentRef.htOptions("mysqluser")
        connPassword = parentRef.htOptions("mysqlpassword")
        ' The connection string has no Database key, which is what lets the online check create a
        ' missing database.
        myConnectionString = "Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=" & connPassword
        ' comment: log database string without the password
        myListViewItem = lvwDBLog.Items.Add("Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=*****")
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue
        Try
            ' myConnection is assigned before Open, so a failed Open leaves an unopened object in
            ' it. That is why success is judged by State rather than by whether the field is
            ' Nothing.
            myConnection = New MySqlConnection(myConnectionString)
            myConnection.Open()
            myListViewItem = lvwDBLog.Items.Add("Connection opened to server")
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Green
        Catch ex As MySqlException
            ' comment: add error message to listbox
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
        End Try
        ' OpenSuccessful depends only on the final connection state, whichever exception branch
        ' ran.
        If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
            OpenSuccessful = True
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Like OpenConnectionToServer but with the configured database in the connection string. It
    ''' also records whether the failure was an unknown database.
    ''' </summary>
    Private Sub OpenConnectionToDatabase()
        OpenSuccessful = False
        If Not myConnection Is Nothing Then
            Try
                myConnection.Close()
                myConnection.Dispose()
            Catch ex As Exception
                DBCommandSuccessful = False
                ' comment: add error message to listbox
                exceptionType = "Exception"
                ExceptionToListView(exceptionType, ex)
                Exit Sub
            End Try
        End If
        ' comment: open connection
        DatabaseUndefined = False
        connServer = parentRef.htOptions("mysqlserver")
        connPort = parentRef.htOptions("mysqlport")
        connUserId = parentRef.htOptions("mysqluser")
        connPassword = parentRef.htOptions("mysqlpassword")
        connDatabase = parentRef.htOptions("mysqldatabase")
        myConnectionString = "Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=" & connPassword & ";Database=" & connDatabase
        ' comment: log database string without the password
        myListViewItem = lvwDBLog.Items.Add("Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=*****;Database=" & connDatabase)
        myListViewItem.EnsureVisible()
        myListViewItem.ForeColor = Color.Blue
        Try
            myConnection = New MySqlConnection(myConnectionString)
            myConnection.Open()
            myListViewItem = lvwDBLog.Items.Add("Connection opened to database")
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Green
        Catch ex As MySqlException
            ' comment: add error message to listbox
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
            ' DatabaseUndefined is set when the MySQL message contains "Unknown database". The
            ' online check uses this flag to offer creating the database instead of reporting a
            ' plain failure.
            If ex.Message.LastIndexOf("Unknown database") >= 0 Then
                DatabaseUndefined = True
            End If
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
        End Try
        If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
            OpenSuccessful = True
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same connection string as OpenConnectionToDatabase but without the progress rows. It serves
    ''' the check methods that SetControlsAvailability runs repeatedly; errors are still logged and
    ''' DatabaseUndefined is not touched.
    ''' </summary>
    Private Sub OpenConnectionToDatabaseWithNoLogging()
        OpenSuccessful = False
        If Not myConnection Is Nothing Then
            Try
                myConnection.Close()
                myConnection.Dispose()
            Catch ex As Exception
                DBCommandSuccessful = False
                ' comment: add error message to listbox
                exceptionType = "Exception"
                ExceptionToListView(exceptionType, ex)
                Exit Sub
            End Try
        End If
        ' comment: open connection
        connServer = parentRef.htOptions("mysqlserver")
        connPort = parentRef.htOptions("mysqlport")
        connUserId = parentRef.htOptions("mysqluser")
        connPassword = parentRef.htOptions("mysqlpassword")
        connDatabase = parentRef.htOptions("mysqldatabase")
        myConnectionString = "Data Source=" & connServer & ";Port=" & connPort & ";User Id=" & connUserId & ";Password=" & connPassword & ";Database=" & connDatabase
        Try
            myConnection = New MySqlConnection(myConnectionString)
            myConnection.Open()
        Catch ex As MySqlException
            ' comment: add error message to listbox
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
        End Try
        If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
            OpenSuccessful = True
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Acts only when myConnection is set and then sets it to Nothing, so after the first call
    ''' further calls return without logging or disposing.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If Not myConnection Is Nothing Then
                myListViewItem = lvwDBLog.Items.Add("Close connection")
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Blue
                myConnection.Close()
                myConnection.Dispose()
                ' Clearing the field lets the Open methods skip their dispose step and makes the
                ' open-state checks in the helpers fail.
                myConnection = Nothing
                myListViewItem = lvwDBLog.Items.Add("Connection closed")
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Green
            End If
        Catch ex As MySqlException
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
        End Try
    End Sub

    ''' <summary>
    ''' Runs mySQLCommandString on the already open myConnection and stores the affected-row count
    ''' in result. When the connection is not open nothing runs, and DBCommandSuccessful keeps the
    ''' value the caller set.
    ''' </summary>
    Private Sub DoExecuteNonQuery()
        Try
            If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
                myCommand = New MySqlCommand(mySQLCommandString)
                ' Logs the statement in 100-character rows. A 250-character statement gives rows
                ' for characters 0 to 99 and 100 to 199, then chunkLength shrinks to 50 for the
                ' last row.
                Dim chunkLength As Integer = 100
                Dim counter As Integer = 0
                Dim textLength As Integer = mySQLCommandString.Length
                Dim chunky As String
                While counter < textLength
                    If counter + chunkLength > textLength Then
                        chunkLength = textLength - counter
                    End If
                    chunky = mySQLCommandString.Substring(counter, chunkLength)
                    counter += 100
                    myListViewItem = lvwDBLog.Items.Add(chunky)
                    myListViewItem.EnsureVisible()
                    myListViewItem.ForeColor = Color.Blue
                End While
                myCommand.Connection = myConnection
                ' For DDL statements such as CREATE or DROP, the count stored in result is not
                ' used by the callers here.
                result = myCommand.ExecuteNonQuery
                myListViewItem = lvwDBLog.Items.Add("SQL command processed")
                myListViewItem.EnsureVisible()
                myListViewItem.ForeColor = Color.Green
            End If
        Catch ex As MySqlException
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
            DBCommandSuccessful = False
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
            DBCommandSuccessful = False
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
            DBCommandSuccessful = False
        End Try
    End Sub

    ''' <summary>
    ''' Reopens a connection to the configured database, runs mySQLCommandString as a reader, and
    ''' logs a heading row followed by one row per record. Only String and Int64 columns are
    ''' printed.
    ''' </summary>
    Private Sub DoExecuteReader()
        ' comment: special method for showing databases and tables
        foundCount = 0
        If Not myConnection Is Nothing Then
            Try
                myConnection.Close()
                myConnection.Dispose()
            Catch ex As Exception
                DBCommandSuccessful = False
                ' comment: add error message to listbox
                exceptionType = "Exception"
                ExceptionToListView(exceptionType, ex)
            End Try
        End If
        Try
            ' The open is logged. If it fails, the state check below is False, nothing runs, and
            ' no exception reaches this Try.
            OpenConnectionToDatabase()
            If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
                myCommand = New MySqlCommand(mySQLCommandString)
                ' comment: split of commands in log
                Dim chunkLength As Integer = 100
                Dim counter As Integer = 0
                Dim textLength As Integer = mySQLCommandString.Length
                Dim chunky As String
                While counter < textLength
                    If counter + chunkLength > textLength Then
                        chunkLength = textLength - counter
                    End If
                    chunky = mySQLCommandString.Substring(counter, chunkLength)
                    counter += 100
                    myListViewItem = lvwDBLog.Items.Add(chunky)
                    myListViewItem.EnsureVisible()
                    myListViewItem.ForeColor = Color.Blue
                End While
                myCommand.Connection = myConnection
                Dim firstRecord As Boolean = True
                Dim myReader As MySqlDataReader = myCommand.ExecuteReader()
                Dim nrOfCols, i As Integer
                Dim ty As Type
                Dim logString As String
                While myReader.Read
                    foundCount += 1
                    nrOfCols = myReader.FieldCount
                    ' The headings come from the first record, so a result with no rows adds no
                    ' heading row.
                    If firstRecord Then
                        firstRecord = False
                        ' comment: add columnheadings to list
                        i = 0
                        logString = ""
                        While i < nrOfCols
                            logString = logString & myReader.GetName(i) & " "
                            i += 1
                        End While
                        myListViewItem = lvwDBLog.Items.Add(logString & "   ")
                        myListViewItem.EnsureVisible()
                        myListViewItem.ForeColor = Color.Black
                    End If
                    i = 0
                    logString = ""
                    While i < nrOfCols
                        ' Columns of any other type, for example a 32-bit integer or a date, are
                        ' left out without a placeholder, so later values shift left of their
                        ' headings.
                        ty = myReader.GetFieldType(i)
                        If ty.Name = "String" Then
                            logString = logString & myReader.GetString(i) & " "
                        End If
                        If ty.Name = "Int64" Then
                            logString = logString & myReader.GetInt64(i).ToString & " "
                        End If
                        i += 1
                    End While
                    ' Each logged row ends with three spaces after the values, matching the
                    ' heading row.
                    myListViewItem = lvwDBLog.Items.Add(logString & "   ")
                    myListViewItem.EnsureVisible()
                    myListViewItem.ForeColor = Color.Black
                End While
                ' Focus must move to the log before SendKeys, which sends Ctrl with the plus key
                ' to whichever control has focus.
                lvwDBLog.Focus()
                System.Windows.Forms.SendKeys.Send("^{+}")

                myReader.Close()
                ' The Finally below calls CloseConnection again, and that second call finds
                ' Nothing and returns.
                CloseConnection()
            End If
        Catch ex As MySqlException
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
            DBCommandSuccessful = False
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
            DBCommandSuccessful = False
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
            DBCommandSuccessful = False
        Finally
            ' A command that throws leaves no reader or connection open either.
            CloseConnection()
        End Try
    End Sub

    ''' <summary>
    ''' The public entry point that fills the text boxes from htOptions. It writes defaults
    ''' (localhost, 3306, root, an empty password, myDB) into htOptions for missing keys without
    ''' persisting them, then picks a table and sets control states.
    ''' </summary>
    Public Sub BuildInitialForm()

        ' comment: start form
        ' comment: init datbase options, fill collection types and sources

        If parentRef.htOptions.ContainsKey("mysqlserver") Then
            tbxMySQLServer.Text = parentRef.htOptions("mysqlserver")
        Else
            tbxMySQLServer.Text = "localhost"
            parentRef.htOptions("mysqlserver") = tbxMySQLServer.Text
        End If
        If parentRef.htOptions.ContainsKey("mysqlport") Then
            tbxMySQLPort.Text = parentRef.htOptions("mysqlport")
        Else
            tbxMySQLPort.Text = "3306"
            parentRef.htOptions("mysqlport") = tbxMySQLPort.Text
        End If
        If parentRef.htOptions.ContainsKey("mysqluser") Then
            tbxMySQLUser.Text = parentRef.htOptions("mysqluser")
        Else
            tbxMySQLUser.Text = "root"
            parentRef.htOptions("mysqluser") = tbxMySQLUser.Text
        End If
        If parentRef.htOptions.ContainsKey("mysqlpassword") Then
            tbxMySQLPassword.Text = parentRef.htOptions("mysqlpassword")
        Else
            tbxMySQLPassword.Text = ""
            parentRef.htOptions("mysqlpassword") = tbxMySQLPassword.Text
        End If
        If parentRef.htOptions.ContainsKey("mysqldatabase") Then
            tbxMySQLDatabase.Text = parentRef.htOptions("mysqldatabase")
        Else
            tbxMySQLDatabase.Text = "myDB"
            parentRef.htOptions("mysqldatabase") = tbxMySQLDatabase.Text
        End If
        ' With no database name, the table selection and text are left as they were, and
        ' SetControlsAvailability then disables and clears them.
        If parentRef.htOptions("mysqldatabase") <> "" Then
            ' comment: database defined, lets set table name
            If parentRef.htOptions.ContainsKey("mysqlmovietable") Then
                cbTableSelection.SelectedIndex = 0
                tbxTable.Text = parentRef.htOptions("mysqlmovietable")
            ElseIf parentRef.htOptions.ContainsKey("mysqlpicturetable") Then
                cbTableSelection.SelectedIndex = 1
                tbxTable.Text = parentRef.htOptions("mysqlpicturetable")
            Else
                cbTableSelection.SelectedIndex = 0
                tbxTable.Text = ""
            End If
        End If
        SetControlsAvailability()
    End Sub

    ''' <summary>
    ''' After the first ignored event, each change reloads the stored name for the chosen kind and
    ''' then re-queries the server to set control states.
    ''' </summary>
    Private Sub cbTableSelection_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTableSelection.SelectedIndexChanged
        If StopFirstTime Then
            StopFirstTime = False
        Else
            SetTableValues()
            SetControlsAvailability()
        End If
    End Sub

    ''' <summary>
    ''' Copies the stored name for the selected kind into tbxTable. gbMovieSpecial is shown only for
    ''' Movies with a non-empty name; a missing key gives an empty text box.
    ''' </summary>
    Private Sub SetTableValues()
        If cbTableSelection.SelectedIndex = 0 Then
            If parentRef.htOptions.ContainsKey("mysqlmovietable") Then
                tbxTable.Text = parentRef.htOptions("mysqlmovietable")
                If tbxTable.Text = "" Then
                    gbMovieSpecial.Visible = False
                Else
                    gbMovieSpecial.Visible = True
                End If
            Else
                tbxTable.Text = ""
                gbMovieSpecial.Visible = False
            End If
        Else
            gbMovieSpecial.Visible = False
            If parentRef.htOptions.ContainsKey("mysqlpicturetable") Then
                tbxTable.Text = parentRef.htOptions("mysqlpicturetable")
            Else
                tbxTable.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the text boxes into htOptions, storing the table name under the movie or picture key
    ''' according to the selection. It then reloads tbxTable from htOptions and persists everything
    ''' through parentRef.SaveOptions.
    ''' </summary>
    Private Sub SaveDataBaseOptions()
        lvwDBLog.Items.Clear()
        sbDB.Panels(0).Text = ""
        sbDB.progressBar.Value = 0
        sbDB.progressBar.Update()
        parentRef.htOptions("mysqlserver") = tbxMySQLServer.Text
        parentRef.htOptions("mysqlport") = tbxMySQLPort.Text
        parentRef.htOptions("mysqluser") = tbxMySQLUser.Text
        parentRef.htOptions("mysqlpassword") = tbxMySQLPassword.Text
        parentRef.htOptions("mysqldatabase") = tbxMySQLDatabase.Text
        If cbTableSelection.SelectedIndex = 0 Then
            parentRef.htOptions("mysqlmovietable") = tbxTable.Text
        Else
            parentRef.htOptions("mysqlpicturetable") = tbxTable.Text
        End If
        ' Clearing tbxTable before SetTableValues means the text box ends up equal to the stored
        ' value for the current selection.
        tbxTable.Text = ""
        ' This runs after the new database name is written, so it queries the newly configured
        ' database.
        FillCBTables()
        SetTableValues()
        parentRef.SaveOptions()
    End Sub

    ''' <summary>
    ''' Panel 0 springs to fill the width and carries every status message; panel 1 has a fixed
    ''' width of 200 pixels.
    ''' </summary>
    Private Sub InitializeExtendedStatusBar()
        Dim panelInfo = New System.Windows.Forms.StatusBarPanel
        Dim panelDummy = New System.Windows.Forms.StatusBarPanel

        panelInfo.AutoSize = StatusBarPanelAutoSize.Spring
        panelDummy.Width = 200
        sbDB.Panels.Add(panelInfo)
        sbDB.Panels.Add(panelDummy)
        sbDB.ShowPanels = True
        sbDB.setProgressBar = 1
        sbDB.progressBar.Minimum = 0
        sbDB.progressBar.Value = 0
        sbDB.progressBar.TabStop = False
        sbDB.progressBar.BorderStyle = System.Windows.Forms.BorderStyle.None

        Me.Controls.Add(sbDB)
    End Sub

    ''' <summary>
    ''' Writes each line of ex.ToString() to the log in red. Carriage returns become spaces, and
    ''' output stops at the first line shorter than two characters.
    ''' </summary>
    Sub ExceptionToListView(ByVal exceptionType As String, ByVal ex As System.Exception)
        ' Splitting on line feed alone leaves a trailing carriage return on each Windows line,
        ' which the Replace calls below turn into a space.
        exArray = ex.ToString.Split(CChar(LineFeed))
        excounter = 0
        While excounter < exArray.Length
            exString = exArray(excounter)
            exString = exString.Replace(CStr(CarriageReturn), " ")
            exString = exString.Replace(CStr(LineFeed), " ")
            ' A blank line, which becomes a single space after the replacement, ends the output
            ' even if more lines follow it.
            If exString.Length < 2 Then
                Exit Sub
            End If
            myListViewItem = lvwDBLog.Items.Add(exString)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Red
            excounter = excounter + 1
        End While

    End Sub

    ''' <summary>
    ''' Wraps a MySQL identifier in backticks and doubles any backtick inside it. For example,
    ''' my`tab becomes `my``tab`, and Nothing becomes an empty quoted name.
    ''' </summary>
    Private Function QuoteIdentifier(ByVal name As String) As String
        If name Is Nothing Then
            name = ""
        End If
        Return "`" & name.Replace("`", "``") & "`"
    End Function

    ''' <summary>
    ''' Lists databases through DoExecuteReader, which connects with the configured database. If
    ''' that database is missing, the open fails without an exception reaching DoExecuteReader,
    ''' DBCommandSuccessful stays True, and the status reads "No databases found".
    ''' </summary>
    Private Sub btnShowAllDatabases_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAllDatabases.Click
        lvwDBLog.Items.Clear()
        mySQLCommandString = "SHOW DATABASES ;"
        DBCommandSuccessful = True
        DoExecuteReader()
        If DBCommandSuccessful Then
            If foundCount > 0 Then
                sbDB.Panels(0).Text = "Databases listed in log"
            Else
                sbDB.Panels(0).Text = "No databases found"
            End If
        Else
            sbDB.Panels(0).Text = "Failed to list databases"
        End If
    End Sub

    Private Sub btnShowAllTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowAllTables.Click
        lvwDBLog.Items.Clear()
        ' SHOW TABLES without FROM lists the connection's default database, which is the
        ' configured database in htOptions.
        mySQLCommandString = "SHOW TABLES ;"
        DBCommandSuccessful = True
        DoExecuteReader()
        If DBCommandSuccessful Then
            If foundCount > 0 Then
                sbDB.Panels(0).Text = "Tables listed in log"
            Else
                sbDB.Panels(0).Text = "No tables found"
            End If
        Else
            sbDB.Panels(0).Text = "Failed to list tables"
        End If
    End Sub

    ''' <summary>
    ''' Runs the typed text through DoExecuteReader, so both queries and other statements run and
    ''' any rows are logged. On success the status bar is not updated.
    ''' </summary>
    Private Sub btnExecuteCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecuteCommand.Click
        If cbDBCommand.Text = "" Then
            sbDB.Panels(0).Text = "Enter SQL command"
            Exit Sub
        End If
        lvwDBLog.Items.Clear()
        mySQLCommandString = cbDBCommand.Text
        ' Each run adds the text to the drop-down history, including repeats of the same command.
        cbDBCommand.Items.Add(mySQLCommandString)
        DBCommandSuccessful = True
        DoExecuteReader()
    End Sub

    ''' <summary>
    ''' Opens the connection here and queues EraseSpecial, which runs the DELETE on it and closes
    ''' it, the same two-step pattern as the record count.
    ''' </summary>
    Private Sub btnEraseSpecial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEraseSpecial.Click
        If tbxTable.Text = "" Then
            Exit Sub
        End If
        lvwDBLog.Items.Clear()
        OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            sbDB.Panels(0).Text = "Connect to MySQL server failed"
            Exit Sub
        End If
        sbDB.Panels(0).Text = "Processing erase. Wait"
        BeginInvoke(New MethodInvoker(AddressOf EraseSpecial))
    End Sub

    ''' <summary>
    ''' Deletes every row whose filepath is not an empty string. Rows with an empty filepath remain,
    ''' and CopySpecial copies exactly those rows.
    ''' </summary>
    Private Sub EraseSpecial()
        '   comment: store active form fields in form variables
        collectionTableName = tbxTable.Text
        ' comment: delete all records that has a filepath
        Try
            ' The doubled quotes produce "" inside the SQL, which MySQL reads as an empty string
            ' literal unless the ANSI_QUOTES mode is on.
            mySQLCommandString = "DELETE FROM " & QuoteIdentifier(collectionTableName) & " WHERE FILEPATH <> """" ;"
            myListViewItem = lvwDBLog.Items.Add(mySQLCommandString)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Blue
            myCommand = New MySqlCommand(mySQLCommandString)
            myCommand.Connection = myConnection
            ' Stores the number of rows deleted, which is also what the status message reports.
            result = myCommand.ExecuteNonQuery
            myListViewItem = lvwDBLog.Items.Add("SQL command processed")
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Green
            ' comment: result in collectionRowCount 
            collectionRowCount = result
            integerFormatString = Format(result, "###,###,###,###,##0")
            ' comment: print it
            outputString = integerFormatString & " records deleted"
            sbDB.Panels(0).Text = outputString
            myListViewItem = lvwDBLog.Items.Add(outputString)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Black
            CloseConnection()
        Catch ex As MySqlException
            sbDB.Panels(0).Text = "Failed to delete records in table"
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
        Catch exn As System.Net.Sockets.SocketException
            sbDB.Panels(0).Text = "Failed to delete records in table"
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
        Catch exx As Exception
            sbDB.Panels(0).Text = "Failed to delete records in table"
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
        End Try
    End Sub

    ''' <summary>
    ''' Both the source and the target table names are required. A missing target moves focus to its
    ''' text box instead of connecting.
    ''' </summary>
    Private Sub btnCopySpecial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopySpecial.Click
        If tbxTable.Text = "" Then
            Exit Sub
        End If
        If tbxToTable.Text = "" Then
            sbDB.Panels(0).Text = "Enter name of table to which records should be copied"
            tbxToTable.Focus()
            Exit Sub
        End If
        lvwDBLog.Items.Clear()
        OpenConnectionToDatabase()
        If Not OpenSuccessful Then
            sbDB.Panels(0).Text = "Connect to MySQL server failed"
            Exit Sub
        End If
        sbDB.Panels(0).Text = "Processing copy. Wait"
        BeginInvoke(New MethodInvoker(AddressOf CopySpecial))
    End Sub

    ''' <summary>
    ''' Inserts into the target table every row of the source table whose filepath is empty. SELECT
    ''' * requires the target to have the same columns in the same order, as a table made by
    ''' btnCreateTable_Click does.
    ''' </summary>
    Private Sub CopySpecial()
        '   comment: store active form fields in form variables
        collectionTableName = tbxTable.Text
        ' The table names are read once when the job starts. Later edits in the text boxes do
        ' not change the running statement.
        Dim toTable As String = tbxToTable.Text
        ' comment: copy all records that has no filepath to specified table
        Try
            mySQLCommandString = "INSERT INTO " & QuoteIdentifier(toTable) & " SELECT * FROM " & QuoteIdentifier(collectionTableName) & " WHERE FILEPATH = """" ;"
            myListViewItem = lvwDBLog.Items.Add(mySQLCommandString)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Blue
            myCommand = New MySqlCommand(mySQLCommandString)
            myCommand.Connection = myConnection
            ' The target text box is cleared before the statement runs. The name stays in toTable
            ' for the result message.
            tbxToTable.Text = ""
            ' Stores the number of rows inserted into the target table.
            result = myCommand.ExecuteNonQuery
            myListViewItem = lvwDBLog.Items.Add("SQL command processed")
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Green
            ' comment: result in collectionRowCount 
            collectionRowCount = result
            integerFormatString = Format(result, "###,###,###,###,##0")
            ' comment: print it
            outputString = integerFormatString & " records copied from " & collectionTableName & " to " & toTable
            sbDB.Panels(0).Text = outputString
            myListViewItem = lvwDBLog.Items.Add(outputString)
            myListViewItem.EnsureVisible()
            myListViewItem.ForeColor = Color.Black
            CloseConnection()
        Catch ex As MySqlException
            sbDB.Panels(0).Text = "Failed to copy records in table"
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
        Catch exn As System.Net.Sockets.SocketException
            sbDB.Panels(0).Text = "Failed to copy records in table"
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
        Catch exx As Exception
            sbDB.Panels(0).Text = "Failed to copy records in table"
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
        End Try
    End Sub

    ''' <summary>
    ''' Sets control states from htOptions, not the text boxes. If a database is set, it first
    ''' queries the server for that database and then for the stored table of the selected kind.
    ''' </summary>
    Private Sub SetControlsAvailability()
        ' The key must be present, and BuildInitialForm writes a default for it.
        If parentRef.htOptions("mysqldatabase") = "" Then
            cbTableSelection.Enabled = False
            cbTableSelection.Text = ""
            tbxTable.Enabled = False
            tbxTable.Text = ""
            btnCreateTable.Enabled = False
            btnCreateCollection.Enabled = False
            btnCountRecords.Enabled = False
            btnDeleteTable.Enabled = False
            btnClearTable.Enabled = False
            gbCopyTable.Visible = False
            gbMovieSpecial.Visible = False
        Else
            ' comment: specified database must exist, else it could be created by mistake
            CheckIfDatabaseExists()
            If DatabaseExists Then
                ' comment: database exists
                cbTableSelection.Enabled = True
                tbxTable.Enabled = True
                If cbTableSelection.SelectedIndex = 0 Then
                    ' comment: handle control for movie tables
                    cbTableSelection.Text = "Movies"
                    ' For Movies both groups become visible here, and the checks below only enable
                    ' or disable them.
                    gbCopyTable.Visible = True
                    gbMovieSpecial.Visible = True
                    If parentRef.htOptions("mysqlmovietable") = "" Then
                        ' comment: no specified table
                        btnCreateTable.Enabled = True
                        btnCreateCollection.Enabled = False
                        btnCountRecords.Enabled = False
                        btnDeleteTable.Enabled = False
                        btnClearTable.Enabled = False
                        gbMovieSpecial.Enabled = False
                        gbCopyTable.Enabled = False
                    Else
                        ' comment: database and movie table specified
                        stringToSearchFor = parentRef.htOptions("mysqlmovietable")
                        CheckIfTableExists()
                        If TableExists Then
                            ' comment: table exists
                            btnCreateTable.Enabled = True
                            btnCreateCollection.Enabled = True
                            btnCountRecords.Enabled = True
                            btnDeleteTable.Enabled = True
                            btnClearTable.Enabled = True
                            gbMovieSpecial.Enabled = True
                            gbCopyTable.Enabled = True
                        Else
                            ' comment: table doesnt exist
                            btnCreateTable.Enabled = True
                            btnCreateCollection.Enabled = False
                            btnCountRecords.Enabled = False
                            btnDeleteTable.Enabled = False
                            btnClearTable.Enabled = False
                            gbCopyTable.Enabled = False
                            gbMovieSpecial.Enabled = False
                        End If
                    End If
                Else
                    ' comment: handle control for picture tables
                    cbTableSelection.Text = "Pictures"
                    gbMovieSpecial.Visible = False
                    If parentRef.htOptions("mysqlpicturetable") = "" Then
                        ' comment: no specified table
                        btnCreateTable.Enabled = True
                        btnCreateCollection.Enabled = False
                        btnCountRecords.Enabled = False
                        btnDeleteTable.Enabled = False
                        btnClearTable.Enabled = False
                        gbCopyTable.Enabled = False
                        gbMovieSpecial.Visible = False
                    Else
                        ' comment: database and picture table specified
                        stringToSearchFor = parentRef.htOptions("mysqlpicturetable")
                        CheckIfTableExists()
                        If TableExists Then
                            ' comment: table exists
                            btnCreateTable.Enabled = True
                            btnCreateCollection.Enabled = True
                            btnCountRecords.Enabled = True
                            btnDeleteTable.Enabled = True
                            btnClearTable.Enabled = True
                            gbCopyTable.Enabled = True
                            gbMovieSpecial.Visible = False
                        Else
                            ' comment: table doesnt exist
                            btnCreateTable.Enabled = True
                            btnCreateCollection.Enabled = False
                            btnCountRecords.Enabled = False
                            btnDeleteTable.Enabled = False
                            btnClearTable.Enabled = False
                            gbCopyTable.Enabled = False
                            gbMovieSpecial.Visible = False
                        End If
                    End If
                End If
            Else
                ' comment: database doesnt exist
                cbTableSelection.Enabled = False
                tbxTable.Enabled = False
                btnCreateTable.Enabled = False
                btnCreateCollection.Enabled = False
                btnCountRecords.Enabled = False
                btnDeleteTable.Enabled = False
                btnClearTable.Enabled = False
                gbCopyTable.Enabled = False
                ' When the database is missing, the movie group is disabled but kept visible for
                ' Movies, and hidden for any other selection.
                If cbTableSelection.Text = "Movies" Then
                    gbMovieSpecial.Enabled = False
                Else
                    gbMovieSpecial.Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The comparison ignores case because both names are lowercased. The search stops at the
    ''' first matching name.
    ''' </summary>
    Private Sub CheckIfDatabaseExists()
        ' Opens with the configured database in the connection string, so a database that does not
        ' exist fails to open, error rows are logged, and DatabaseExists stays False.
        DatabaseExists = False
        ' comment: create database list
        stringToSearchFor = parentRef.htOptions("mysqldatabase")
        ' Lowercasing both sides makes "MyDB" match a listed "mydb".
        stringToSearchFor = stringToSearchFor.ToLower
        mySQLCommandString = "SHOW DATABASES ;"
        Try
            OpenConnectionToDatabaseWithNoLogging()
            If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
                myCommand = New MySqlCommand(mySQLCommandString)
                myCommand.Connection = myConnection
                Dim myReader As MySqlDataReader = myCommand.ExecuteReader()
                Dim foundDatabase As String
                While myReader.Read
                    foundDatabase = myReader.GetString(0)
                    foundDatabase = foundDatabase.ToLower
                    If foundDatabase = stringToSearchFor Then
                        DatabaseExists = True
                        Exit While
                    End If
                End While
                myReader.Close()
                ' This closes the connection directly instead of calling CloseConnection, so no
                ' log rows are added and myConnection keeps the closed object until the next Open
                ' method disposes it.
                myConnection.Close()
            End If
        Catch ex As MySqlException
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
            DBCommandSuccessful = False
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
            DBCommandSuccessful = False
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
            DBCommandSuccessful = False
        End Try
    End Sub

    ''' <summary>
    ''' Looks for stringToSearchFor, which the caller must set, among the tables of the configured
    ''' database, ignoring case. The search stops at the first match.
    ''' </summary>
    Private Sub CheckIfTableExists()
        TableExists = False
        ' comment: create table list
        mySQLCommandString = "SHOW TABLES FROM " & QuoteIdentifier(CStr(parentRef.htOptions("mysqldatabase"))) & " ;"
        stringToSearchFor = stringToSearchFor.ToLower
        Try
            OpenConnectionToDatabaseWithNoLogging()
            If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
                myCommand = New MySqlCommand(mySQLCommandString)
                myCommand.Connection = myConnection
                Dim myReader As MySqlDataReader = myCommand.ExecuteReader()
                Dim foundTable As String
                While myReader.Read
                    foundTable = myReader.GetString(0)
                    foundTable = foundTable.ToLower
                    If foundTable = stringToSearchFor Then
                        TableExists = True
                        Exit While
                    End If
                End While
                myReader.Close()
                myConnection.Close()
            End If
        Catch ex As MySqlException
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
            DBCommandSuccessful = False
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
            DBCommandSuccessful = False
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
            DBCommandSuccessful = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs SHOW TABLES on the configured database through the unlogged open and reads every
    ''' returned name. A failure adds error rows to the log and sets DBCommandSuccessful to False.
    ''' </summary>
    Private Sub FillCBTables()
        ' TableExists is reset here, so SetControlsAvailability must run CheckIfTableExists again
        ' before reading it.
        TableExists = False
        ' comment: create table list
        mySQLCommandString = "SHOW TABLES FROM " & QuoteIdentifier(CStr(parentRef.htOptions("mysqldatabase"))) & " ;"
        Try
            OpenConnectionToDatabaseWithNoLogging()
            If Not myConnection Is Nothing AndAlso myConnection.State = ConnectionState.Open Then
                myCommand = New MySqlCommand(mySQLCommandString)
                myCommand.Connection = myConnection
                Dim myReader As MySqlDataReader = myCommand.ExecuteReader()
                Dim foundTable As String
                While myReader.Read
                    foundTable = myReader.GetString(0)
                End While
                myReader.Close()
            End If
        Catch ex As MySqlException
            exceptionType = "MySqlException"
            ExceptionToListView(exceptionType, ex)
            DBCommandSuccessful = False
        Catch exn As System.Net.Sockets.SocketException
            exceptionType = "System.Net.Sockets.SocketException"
            ExceptionToListView(exceptionType, exn)
            DBCommandSuccessful = False
        Catch exx As Exception
            exceptionType = "Exception"
            ExceptionToListView(exceptionType, exx)
            DBCommandSuccessful = False
        End Try
    End Sub

End Class
