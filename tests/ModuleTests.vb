Imports System.IO
Imports Npgsql

''' <summary>The module calls that the program does not make itself.</summary>
Public Class ModuleTests

    <Fact>
    Public Sub DbSettingFileIsWrittenWhenMissingAndReadWithItsFiveKeys()
        ' The test runs once for the settings folder under the program's folder and once for the
        ' per-user roaming folder.
        For Each bolRoaming As Boolean In {False, True}
            Dim strFile As String = Path.Combine(If(bolRoaming, basPostgreSQL.pGetFolderRoamingFENDADEXSetting(), basFile.pGetFolderAppPathSetting()), "DbSetting.txt")
            Dim sjis = Text.Encoding.GetEncoding("Shift-JIS")
            Dim inf As New basComm.pinfDbSetting
            Dim logs As New List(Of String)
            ' With no file, the read is expected to fail, to write a template containing PORT:5432
            ' in Shift-JIS, and to start explorer.exe once with the file's path. ClearOpened
            ' removes earlier launch records so that only this call is counted.
            File.Delete(strFile)
            ClearOpened()
            Assert.Equal(basComm.eRetCode.failed, basPostgreSQL.pGetDbConnectSetting(inf, logs, bolRoaming))
            Assert.Contains("PORT:5432", File.ReadAllLines(strFile, sjis))
            Assert.Equal({strFile}, Opened("explorer.exe", 1))

            ' The # line is expected to be skipped. Each key is split at its first colon only, so
            ' PASSWORD keeps "pa:ss", and the Japanese database name survives the Shift-JIS round
            ' trip.
            File.WriteAllLines(strFile, {"# Create Date : 2024/01/31", "HOST_NAME:10.1.2.3", "PORT:6543", "USER_NAME:app",
                                         "PASSWORD:pa:ss", "DB_NAME:ログ"}, sjis)
            Assert.Equal(basComm.eRetCode.ok, basPostgreSQL.pGetDbConnectSetting(inf, logs, bolRoaming))
            ' PORT is read into the Long field lngPort.
            Assert.Equal(("10.1.2.3", 6543L, "app", "pa:ss", "ログ"), (inf.strHostName, inf.lngPort, inf.strUserName, inf.strPassword, inf.strDBname))

            ' Without a DB_NAME line the read fails and strDBname is emptied, even though the
            ' previous call had set it.
            File.WriteAllLines(strFile, {"HOST_NAME:10.1.2.3", "PORT:6543", "USER_NAME:app", "PASSWORD:x"}, sjis)
            Assert.Equal(basComm.eRetCode.failed, basPostgreSQL.pGetDbConnectSetting(inf, logs, bolRoaming))
            Assert.Equal("", inf.strDBname)
        Next
    End Sub

    <Fact>
    Public Sub ConnectionOpensAndAWrongPasswordFailsIntoTheLogWithoutADialog()
        Dim inf As New basComm.pinfDbSetting With {.strHostName = Host, .lngPort = CLng(Port), .strUserName = User,
                                                   .strPassword = Password, .strDBname = DbName}
        Dim conn As NpgsqlConnection = Nothing
        Dim logs As New List(Of String)
        ' conn is passed ByRef and comes back open, and the success line is added to logs.
        Assert.Equal(basComm.eRetCode.ok, basPostgreSQL.pPostgreSQLDbConnection(inf, conn, logs))
        Assert.Equal(Data.ConnectionState.Open, conn.State)
        Assert.Contains("PostgreSQL.に接続しました.", logs)
        conn.Close()

        inf.strPassword = "wrong"
        logs.Clear()
        Using d As New Dialogs
            ' The fourth argument, False, is expected to suppress the message box, which Dialogs
            ' would otherwise record.
            Assert.Equal(basComm.eRetCode.failed, basPostgreSQL.pPostgreSQLDbConnection(inf, conn, logs, False))
            Application.DoEvents()
            Assert.Empty(d.Captions)
        End Using
        ' The module-level connected flag is expected to be False after a failed attempt.
        Assert.False(basPostgreSQL.pbolNpgsqlConnectDB)
        Assert.StartsWith("PostgreSQLDbConnection.でエラーがありました.", logs(0))
    End Sub

    <Fact>
    Public Sub ImportLogRowIsInsertedAndAMissingTableFailsWithAMessage()
        ResetDb()
        ' The log table is created from the script kept in the source tree, four folders up from
        ' the test output folder.
        Sql(File.ReadAllText(Path.Combine(basFile.pGetAppPath(), "../../../../src/sql/_log_import_table.sql")))
        Dim iLog = basPostgreSQL.pSetpiLogImportTable("t_sales", "P01", "import", "amount", "ABCDEFGHIJ")
        ' The start and end times are one day, one minute and thirty seconds apart: 86400 + 60 +
        ' 30 = 86490 seconds, which is the trn_second value expected below.
        iLog.datYmd_start = #2024-01-31 10:00:00#
        iLog.datYmd_end = #2024-02-01 10:01:30#
        iLog.eStatus_flg = basPostgreSQL.enumStatusflg.eERR
        Dim strMsg As String = ""
        Using conn As New NpgsqlConnection(ConnectionString())
            conn.Open()
            Assert.Equal(basComm.eRetCode.ok, basPostgreSQL.pINSERTlogImportTable(conn, iLog, strMsg))
            ' In the expected row, "amount" lands in sum_name, and the ten-character user value
            ' appears cut to its first eight characters in each of the last three columns.
            Assert.Equal("t_sales P01 import 2024-01-31 2024-02-01 86490 9 - amount ABCDEFGH ABCDEFGH ABCDEFGH",
                         Sql("SELECT concat_ws(' ', table_name, prg_id, prg_name, ymd_start, ymd_end, trn_second, status_flg, status_msg, sum_name, itanto, utanto, upgid) FROM _log_import_table"))
            Sql("DROP TABLE _log_import_table")
            ' Once the table is dropped, the same insert fails, and strMsg begins with the
            ' method's error text and names the missing table.
            Assert.Equal(basComm.eRetCode.failed, basPostgreSQL.pINSERTlogImportTable(conn, iLog, strMsg))
            Assert.StartsWith("pInSertlogImportTable.でエラーがありました.", strMsg)
            Assert.Contains("_log_import_table", strMsg)
        End Using
    End Sub

    <Fact>
    Public Sub PartitionBoundIsSplitIntoStartAndEndDates()
        Dim strStart As String = "", strEnd As String = "keep"
        ' Dashes become slashes and any time and zone suffix is dropped, so both plain dates and
        ' timestamps come back in yyyy/MM/dd form.
        Assert.Equal(basComm.eRetCode.ok, basPostgreSQL.pGetPartitionExpressionDate("FOR VALUES FROM ('2024-01-01') TO ('2024-02-01')", strStart, strEnd))
        Assert.Equal(("2024/01/01", "2024/02/01"), (strStart, strEnd))
        Assert.Equal(basComm.eRetCode.ok, basPostgreSQL.pGetPartitionExpressionDate("FOR VALUES FROM ('2024-03-01 00:00:00+09') TO ('2024-04-01 00:00:00+09')", strStart, strEnd))
        Assert.Equal(("2024/03/01", "2024/04/01"), (strStart, strEnd))
        strEnd = "keep"
        ' With no TO part the result is failed, strStart is still filled, and strEnd keeps its
        ' previous value.
        Assert.Equal(basComm.eRetCode.failed, basPostgreSQL.pGetPartitionExpressionDate("FOR VALUES FROM ('2024-05-01')", strStart, strEnd))
        Assert.Equal(("2024/05/01", "keep"), (strStart, strEnd))
    End Sub

    <Fact>
    Public Sub UrlDecodeAndSleepWithDoEvents()
        ' A plus sign becomes a space, percent codes become characters, and multi-byte percent
        ' sequences are decoded as UTF-8.
        Assert.Equal("a b+c/ログ", basCommNet4.pURLDecode("a+b%2Bc%2F%E3%83%AD%E3%82%B0"))
        Dim sw As Stopwatch = Stopwatch.StartNew()
        basCommNet4.pSleepDoEvents(25)
        ' The wait must last at least the requested number of milliseconds. The upper bound only
        ' guards against a hang.
        Assert.InRange(sw.ElapsedMilliseconds, 25, 5000)
    End Sub

End Class
