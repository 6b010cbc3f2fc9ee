Imports System.IO

''' <summary>Start, clear, move tables, close.</summary>
Public Class FormTests

    <Fact>
    Public Sub StartOpensTheWindowWithTheTablePanelDisabled()
        Dim f As frmMain = ShowForm()
        ' The expected window size at start, in pixels.
        Assert.Equal(691, f.Width)
        Assert.Equal(513, f.Height)
        ' The title carries the assembly version returned by basComm.pGetAppVersion.
        Assert.Equal("PostgreSQL Table Trigger ver : " & basComm.pGetAppVersion(True), f.Text)
        Assert.False(f.panTables.Enabled)
        Assert.True(f.panPostgreSQL.Enabled)
        Assert.False(f.lstDbListPostgreSQL.Visible)
        ' The list button toggles the saved-connection list: one click shows it and a second click
        ' hides it.
        f.cmdPostgreSQLOpenDBlist.PerformClick()
        Assert.True(f.lstDbListPostgreSQL.Visible)
        f.cmdPostgreSQLOpenDBlist.PerformClick()
        Assert.False(f.lstDbListPostgreSQL.Visible)
        Discard(f)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheFieldsAndSetsPort5432()
        Dim f As frmMain = ShowForm()
        f.txtNpgSQLHostName.Text = "10.0.0.1"
        f.txtNpgSQLPort.Text = "6000"
        f.txtNpgSQLUserName.Text = "u"
        f.txtNpgSQLPassword.Text = "p"
        f.txtNpgSQLDbName.Text = "d"
        f.cmdPostgreSQLClear.PerformClick()
        ' Clear empties the host, user, password and database fields but sets the port to 5432,
        ' the default PostgreSQL port, rather than leaving it blank.
        Assert.Equal({"", "5432", "", "", ""}, Fields(f))
        Discard(f)
    End Sub

    <Fact>
    Public Sub MoveButtonsMoveSelectedAndAllTablesBothWays()
        Dim f As frmMain = ShowConnected()
        ' The full table count is recorded so the test can check that moving tables back restores
        ' every entry.
        Dim intAll As Integer = f.lstTables.Items.Count

        f.lstTables.SelectedIndex = Items(f.lstTables).IndexOf("ORDERS")
        f.cmdAdd1.PerformClick()
        Assert.Equal({"ORDERS"}, Items(f.lstCreate))
        Assert.DoesNotContain("ORDERS", Items(f.lstTables))

        f.lstCreate.SelectedIndex = 0
        f.cmdDel1.PerformClick()
        Assert.Empty(f.lstCreate.Items)
        Assert.Equal(intAll, f.lstTables.Items.Count)

        f.cmdAddAll.PerformClick()
        Assert.Empty(f.lstTables.Items)
        Assert.Equal(intAll, f.lstCreate.Items.Count)

        f.cmdDelAll.PerformClick()
        Assert.Empty(f.lstCreate.Items)
        ' After everything is moved back, the list must be in ordinal sort order.
        Assert.Equal(Items(f.lstTables).OrderBy(Function(s) s, StringComparer.Ordinal), Items(f.lstTables))
        Discard(f)
    End Sub

    <Fact>
    Public Sub CloseSavesWhatTheNextStartAndConnectRestore()
        Dim f As frmMain = ShowConnected()
        f.txtTriggerName.Text = "hist_"
        f.Location = New Point(40, 30)
        f.cmdClose.PerformClick()
        ' DoEvents lets the close finish its saving before the files are read.
        Application.DoEvents()

        ' Log file names end with a yyyyMMddHHmmssfff timestamp, as pPutStringToFile writes them,
        ' so the last name in ordinal order is the newest file.
        Dim strLog As String = Directory.GetFiles(basCommForm.pGetFolderLog(), "log*.txt").OrderBy(Function(s) s).Last
        Assert.Contains("PostgreSQL.に接続しました.", File.ReadAllText(strLog, Text.Encoding.GetEncoding("Shift-JIS")))

        ' The password is saved encrypted, in the common settings and in the connection list.
        Dim strFolder As String = basFile.pGetPath2GalratecAppSettingExeRoute()
        ' The common settings file must not contain a PASSWORD line holding the plain password.
        Assert.DoesNotContain("PASSWORD:" & Password, File.ReadAllLines(Path.Combine(strFolder, "dorneRo_frmMain_Setting.ini")))
        ' The connection list file is tab-separated with the password in the third field, and no
        ' line may hold the password as plain text.
        Assert.DoesNotContain(Password, File.ReadAllLines(Path.Combine(strFolder, "frmMain.DbListPostgreSQL.ini")).Select(Function(s) s.Split(ChrW(9)).Skip(2).FirstOrDefault?.Trim))

        ' A new form reads the saved files: it is expected to open at the saved location and to
        ' fill the five fields from the last connection.
        f = ShowForm()
        Assert.Equal(New Point(40, 30), f.Location)
        Assert.Equal({Host, Port, User, Password, DbName}, Fields(f))
        ' The trigger name and the fields are cleared before the double-click, which proves that
        ' both are restored from the saved entry.
        f.txtTriggerName.Text = ""
        f.cmdPostgreSQLClear.PerformClick()
        f.lstDbListPostgreSQL.SelectedIndex = Items(f.lstDbListPostgreSQL).IndexOf(Host)
        Using d As New Dialogs
            Raise(f.lstDbListPostgreSQL, "OnDoubleClick", EventArgs.Empty)
        End Using
        Assert.Equal({Host, Port, User, Password, DbName}, Fields(f))
        Assert.Equal("hist_", f.txtTriggerName.Text)
        Discard(f)
    End Sub

End Class
