''' <summary>Connect, connection list, disconnect, debug mode.</summary>
Public Class ConnectTests

    <Fact>
    Public Sub GoodValuesConnectListTheTablesAndLockThePanel()
        ' ShowConnected resets the database first, so the table list holds exactly the tables that
        ' ResetDb creates.
        Dim f As frmMain = ShowConnected()
        Assert.Contains("PostgreSQL.に接続しました.", LogText(f))
        Assert.True(f.panTables.Enabled)
        Assert.False(f.panPostgreSQL.Enabled)
        Assert.Contains("ORDERS", Items(f.lstTables))
        ' Disconnecting and then connecting again with the same host checks that the saved
        ' connection list gains no second entry for that host.
        f.cmdDisConnect.PerformClick()
        Connect(f)
        Assert.Equal(1, Items(f.lstDbListPostgreSQL).Where(Function(s) s = Host).Count)
        Discard(f)
    End Sub

    <Fact>
    Public Sub InputChecksRunInOrderWithMessageFocusAndLogLine()
        Dim f As frmMain = ShowForm()
        ' Each case: host, port, db, user, password, the field that gets the focus, the log line.
        Dim cases = {({"", "5432", "d", "u", "p"}, f.txtNpgSQLHostName, "Host Name.が未設定です."),
                     ({"1.2.3.4", "100000", "", "", ""}, f.txtNpgSQLPort, "Port.が正しくありません."),
                     ({"1.2.3.4", "-1", "", "", ""}, f.txtNpgSQLPort, "Port.が正しくありません."),
                     ({"1.2.3.4", "5432", "", "", ""}, f.txtNpgSQLDbName, "DB Name.が未設定です."),
                     ({"1.2.3.4", "5432", "d", "", ""}, f.txtNpgSQLUserName, "User Name.が未設定です."),
                     ({"1.2.3.4", "5432", "d", "u", ""}, f.txtNpgSQLPassword, "Password.が未設定です."),
                     ({"localhost", "5432", "d", "u", "p"}, f.txtNpgSQLHostName, "Host Name.がIPAddressとして正しくありません."),
                     ({"1.2.3.256", "5432", "d", "u", "p"}, f.txtNpgSQLHostName, "Host Name.がIPAddressとして正しくありません.")}
        ' The cases follow the form's check order. An empty host is reported first. A bad port is
        ' reported even when the database, user and password are still empty. Then database, user
        ' and password are checked in turn, and the IPv4 format of the host only once every field
        ' is filled.
        For Each c In cases
            f.txtNpgSQLHostName.Text = c.Item1(0)
            ' Both a value above the port range and a negative value are expected to be rejected
            ' as an invalid port.
            f.txtNpgSQLPort.Text = c.Item1(1)
            f.txtNpgSQLDbName.Text = c.Item1(2)
            f.txtNpgSQLUserName.Text = c.Item1(3)
            f.txtNpgSQLPassword.Text = c.Item1(4)
            ' Dialogs closes every message box shown during the click and records its caption.
            ' Each failed check is expected to show exactly one box, titled 確認.
            Using d As New Dialogs
                f.cmdPostgreSQLConnect.PerformClick()
                Assert.Equal({"確認"}, d.Captions)
            End Using
            ' Focus is expected to move to the field at fault, so ActiveControl must be that text
            ' box.
            Assert.Same(c.Item2, f.ActiveControl)
            ' Only the last log line is compared, because earlier cases leave their own lines in
            ' the log.
            Assert.EndsWith("[ERROR] : " & c.Item3, CStr(f.lstLog.Items(f.lstLog.Items.Count - 1)))
            Assert.True(f.panPostgreSQL.Enabled)
            Assert.False(f.panTables.Enabled)
        Next
        Discard(f)
    End Sub

    <Fact>
    Public Sub WrongPasswordOrServerDownLeaveThePanelOpenWithAnErrorLine()
        Dim f As frmMain = ShowForm()
        ' Two connections are expected to fail at the connection step with the same log line: the
        ' configured port with a wrong password, and port 1, where no server is expected to
        ' listen.
        For Each strPort As String In {Port, "1"}
            Using d As New Dialogs
                Connect(f, strPassword:="wrong", strPort:=strPort)
                Assert.Equal({"確認"}, d.Captions)
            End Using
            Assert.Contains("[ERROR] : NPGDbConnection.でエラーがありました.", LogText(f))
            Assert.True(f.panPostgreSQL.Enabled)
            Assert.False(f.panTables.Enabled)
            ' Clearing the log keeps the second pass from passing on the line left by the first
            ' pass.
            f.lstLog.Items.Clear()
        Next
        Discard(f)
    End Sub

    <Fact>
    Public Sub DoubleClickOnASavedEntryFillsTheFieldsAndConnects()
        Dim f As frmMain = ShowConnected()
        f.cmdDisConnect.PerformClick()
        ' The fields are cleared before the double-click, which proves that the values come from
        ' the saved entry and not from earlier typing.
        f.cmdPostgreSQLClear.PerformClick()
        f.cmdPostgreSQLOpenDBlist.PerformClick()
        f.lstDbListPostgreSQL.SelectedIndex = Items(f.lstDbListPostgreSQL).IndexOf(Host)
        ' OnDoubleClick is protected, so Raise calls it through reflection and then pumps pending
        ' messages.
        Raise(f.lstDbListPostgreSQL, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal({Host, Port, User, Password, DbName}, Fields(f))
        ' A double-click is expected to hide the list and connect straight away.
        Assert.False(f.lstDbListPostgreSQL.Visible)
        Assert.True(f.panTables.Enabled)
        Discard(f)
    End Sub

    <Fact>
    Public Sub DisconnectEmptiesTheListsAndUnlocksTheConnectionPanel()
        Dim f As frmMain = ShowConnected()
        ' A table is moved into the creation list first, so the later check that the list is empty
        ' shows that disconnecting really clears it.
        f.lstTables.SelectedIndex = 0
        f.cmdAdd1.PerformClick()
        f.cmdDisConnect.PerformClick()
        Assert.Empty(f.lstTables.Items)
        Assert.Empty(f.lstCreate.Items)
        Assert.Equal("", f.txtFuncName.Text & f.txtTriggerName.Text & f.txtHeader.Text)
        Assert.False(f.chkUPDATE.Checked Or f.chkDELETE.Checked)
        Assert.True(f.panPostgreSQL.Enabled)
        Assert.False(f.panTables.Enabled)
        ' The connection is held in a private field, read here through reflection to confirm the
        ' connection itself is closed and not only the panels.
        Dim conn = GetType(frmMain).GetField("mNpgSQLConn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
        Assert.Equal(Data.ConnectionState.Closed, CType(conn, Npgsql.NpgsqlConnection).State)
        Discard(f)
    End Sub

    <Fact>
    Public Sub DebugModeWritesTheTableListSqlToAFile()
        ResetDb()
        ' The variable is set only while the form is created and is cleared before connecting. The
        ' test therefore expects debug mode to be read when the form starts.
        Environment.SetEnvironmentVariable("DORNERO_DEBUG", "1")
        Dim f As frmMain = ShowForm()
        Environment.SetEnvironmentVariable("DORNERO_DEBUG", Nothing)
        ' Older sql_ files are deleted so that Single finds exactly the one file written by this
        ' connection.
        For Each strFile As String In IO.Directory.GetFiles(basCommForm.pGetFolderLog(), "sql_*.txt")
            IO.File.Delete(strFile)
        Next
        Connect(f)
        Dim strFiles = IO.Directory.GetFiles(basCommForm.pGetFolderLog(), "sql_*.txt")
        ' The file is expected to hold the table-list query, which reads pg_stat_user_tables.
        Assert.Contains("pg_stat_user_tables", IO.File.ReadAllText(strFiles.Single))
        Discard(f)
    End Sub

End Class
