' Reads PostgreSQL connection settings from a Shift-JIS text file, opens an Npgsql connection with
' them, and offers helpers that work on that connection. pGetDbConnectSetting fills a
' pinfDbSetting, or writes a template file and fails when none exists. pPostgreSQLDbConnection
' turns that setting into an open connection and records success in pbolNpgsqlConnectDB.
' pPostgreSQLTableNmToFieldInfo lists a table's columns from information_schema, and
' pPostgreSQLCheckTrigger uses it to compare each triggered table with its prefixed log table.
' pSetpiLogImportTable builds a run record that pINSERTlogImportTable writes to _LOG_IMPORT_TABLE,
' and the last two helpers cut dates out of timestamp and partition-bound text.
Imports dorneRo.basComm
Imports System.IO
Imports System.Text
Imports Npgsql


Module basPostgreSQL

    ''' <summary>
    ''' Run states of an import record; pINSERTlogImportTable writes the numeric value (0, 1 or 9)
    ''' into status_flg.
    ''' </summary>
    Public Enum enumStatusflg
        eRun = 0
        eOK = 1
        eERR = 9
    End Enum
    ''' <summary>
    ''' One row of _LOG_IMPORT_TABLE as filled by pSetpiLogImportTable and written by
    ''' pINSERTlogImportTable; the insert derives trn_second from datYmd_start and datYmd_end and
    ''' takes ymdtime from the server clock rather than from lngTrnSecond and datYmdTime.
    ''' </summary>
    Public Structure pinfLogImportTable
        Public strTable_Name As String
        Public datYmdTime As Date
        Public strPrg_id As String
        Public strPrg_name As String
        Public lngCountInput As Long
        Public lngCountDbInsert As Long
        Public lngCountDbUpdate As Long
        Public datYmd_start As Date
        Public datYmd_end As Date
        Public lngTrnSecond As Long
        Public eStatus_flg As enumStatusflg
        Public strStatus_msg As String
        Public strSum_name As String
        Public lngSum_num_DB As Long
        Public lngSum_num_Input As Long
        ''' <summary>
        ''' Limited to eight characters by pSetpiLogImportTable, and written to itanto, utanto and
        ''' upgid alike.
        ''' </summary>
        Public strUpgid As String
    End Structure


    ''' <summary>
    ''' One column as read from information_schema.columns by pPostgreSQLTableNmToFieldInfo.
    ''' </summary>
    Public Structure pinfFields

        Public intNo As Integer
        Public strFieldNm As String
        Public strTypeNm As String
        Public intCharacterLength As Integer
        Public intNumericPrecision As Integer
        Public intNumericScale As Integer
        Public strUdtName As String
        ''' <summary>
        ''' Starts False for every column read; only pPostgreSQLCheckTrigger sets it, to mark a
        ''' column that has a same-named partner in the other table.
        ''' </summary>
        Public bolFind As Boolean
    End Structure

    Public Const pMSG_TRIGGER As String = "@@TRIGGER@@"


    ''' <summary>
    ''' Columns that only the log table carries; pPostgreSQLCheckTrigger counts them as matched so
    ''' they never raise a mismatch.
    ''' </summary>
    Public Const pFD_LOG_YMD As String = "log_ymd"
    Public Const pFD_TG_MODE As String = "tg_mode"

    ''' <summary>
    ''' True only after pPostgreSQLDbConnection has opened a connection; every attempt resets it to
    ''' False first, so a failed attempt leaves it False.
    ''' </summary>
    Public pbolNpgsqlConnectDB As Boolean = False

    ''' <summary>
    ''' Opens a new connection and hands it back in rNpgConn; this function never closes it, so the
    ''' caller owns it. Success adds host and database to rLog. Failure shows a message box unless
    ''' bolPutMsg is False, and logs the error on one line.
    ''' </summary>
    Public Function pPostgreSQLDbConnection(ByVal infDb As pinfDbSetting _
                               , ByRef rNpgConn As NpgsqlConnection _
                               , ByRef rLog As List(Of String) _
                               , Optional ByVal bolPutMsg As Boolean = True) As eRetCode

        Dim rc As eRetCode = eRetCode.failed
        Dim strWk As String = ""

        Const cPGSQL As String = "PostgreSQL."

        Dim NpgsqlCBuild As New NpgsqlConnectionStringBuilder

        Dim msg As String = ""

        ' Cleared before trying so a failed attempt never leaves an earlier success flagged.
        pbolNpgsqlConnectDB = False

        With NpgsqlCBuild
            .Host = infDb.strHostName
            .Port = infDb.lngPort
            .Username = infDb.strUserName
            .Password = infDb.strPassword
            .Database = infDb.strDBname
        End With

        Try

            rNpgConn = New NpgsqlConnection(NpgsqlCBuild.ConnectionString)

            ' If Open throws, rNpgConn still holds the unopened connection object and the result
            ' stays failed.
            rNpgConn.Open()

            pbolNpgsqlConnectDB = True

            rc = eRetCode.ok
            rLog.Add(msg)
            rLog.Add(cPGSQL & "に接続しました.")
            rLog.Add(infDb.strHostName & " : " & infDb.strDBname)

        Catch ex As NpgsqlException
            strWk = "PostgreSQLDbConnection.でエラーがありました."
            strWk = strWk & vbCrLf & " " & ex.Message

            If bolPutMsg = False Then
                'NOP
            Else
                Call MessageBox.Show(strWk, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Line breaks are removed so the log entry stays a single line while the message box
            ' keeps its two-line form.
            Call rLog.Add(strWk.Replace(vbCrLf, ""))
            rLog.Add(infDb.strHostName & " : " & infDb.strDBname)

        Catch ex As Exception
            strWk = "PostgreSQLDbConnection.でエラーがありました."
            strWk = strWk & vbCrLf & " " & ex.Message

            If bolPutMsg = False Then
                'NOP
            Else
                Call MessageBox.Show(strWk, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            Call rLog.Add(strWk.Replace(vbCrLf, ""))
            rLog.Add(infDb.strHostName & " : " & infDb.strDBname)

        End Try

        Return rc

    End Function

    ''' <summary>
    ''' Fills rInfDB from DbSetting.txt in the app setting folder, or in the roaming setting folder
    ''' when bolFolderRoaming is True. Returns ok only when all five keys were read. A missing file
    ''' is replaced by a template and the call fails, so the file has to be edited before a later
    ''' call can succeed.
    ''' </summary>
    Public Function pGetDbConnectSetting(ByRef rInfDB As pinfDbSetting _
                                        , ByRef rLogs As List(Of String) _
                                        , ByVal bolFolderRoaming As Boolean) As eRetCode

        pGetDbConnectSetting = eRetCode.failed

        Dim strPath As String = pGetFolderAppPathSetting()

        Const cFILE_NAME As String = "DbSetting.txt"

        Dim strWk As String = ""

        Dim strPathFile As String = ""

        Dim objStreamReader As StreamReader = Nothing
        Dim objStreamWriter As StreamWriter = Nothing

        Dim strLine As String = ""

        Dim intSt As Integer = 0
        Dim strKey As String = ""
        Dim strValue As String = ""
        Dim bolValue As Boolean = False
        Dim dblValue As Double = 0

        Dim intCt As Integer = 0

        If bolFolderRoaming = False Then

        Else
            strPath = pGetFolderRoamingFENDADEXSetting()
        End If

        strPathFile = pAdd_PathFileNet(strPath, cFILE_NAME)

        pCreateFolder(strPath)

        ' Blanked first so any failed path returns empty settings rather than values the caller
        ' passed in.
        With rInfDB
            .strHostName = ""
            .lngPort = 0
            .strUserName = ""
            .strPassword = ""
            .strDBname = ""
        End With

        Try

            pRetVal = pChk_File(strPathFile)

            ' No file yet: write a Shift-JIS template with placeholder values, log where it went,
            ' open it in Explorer and return failed.
            If pRetVal = eRetCode.failed Then

                objStreamWriter = New StreamWriter(strPathFile, False, Encoding.GetEncoding("Shift-JIS"))

                objStreamWriter.WriteLine("#----+----+----+----+----+----+----+----+")
                objStreamWriter.WriteLine("# PostgreSQL  DataBase Connect Setting ")
                objStreamWriter.WriteLine("# Create Date : " & Now.ToString("yyyy/MM/dd"))
                objStreamWriter.WriteLine("# パスワードは暗号化していません.")
                objStreamWriter.WriteLine("#----+----+----+----+----+----+----+----+")
                objStreamWriter.WriteLine("")
                objStreamWriter.WriteLine("HOST_NAME:<IPアドレス等登録してください>")
                objStreamWriter.WriteLine("PORT:5432")
                objStreamWriter.WriteLine("USER_NAME:<ユーザー名を等登録してください>")
                objStreamWriter.WriteLine("PASSWORD:<パスワードを登録してください>")
                objStreamWriter.WriteLine("DB_NAME:<DB名を等登録してください>")
                objStreamWriter.WriteLine("")

                objStreamWriter.Close()

                strWk = "pGetDbConnectSetting.でエラーがありました."
                Call rLogs.Add(strWk)

                strWk = "指定ファイルが存在しないので作成しました."
                Call rLogs.Add(strWk)

                strWk = "DBの接続設定を確認してください."
                Call rLogs.Add(strWk)

                strWk = "作成先は.下記になります."
                Call rLogs.Add(strWk)
                strWk = " " & strPath
                Call rLogs.Add(strWk)


                Call pOpenExplorer(strPathFile)

                Exit Function

            End If

            objStreamReader = New StreamReader(strPathFile, Encoding.GetEncoding("Shift-JIS"))

            ' Each line is KEY:value, and the value is everything after the first colon, so
            ' "PASSWORD:a:b" gives key "PASSWORD:" and value "a:b".
            Do
                strLine = objStreamReader.ReadLine()

                ' ReadLine returns Nothing at end of file, and in VB Nothing equals "", so that
                ' case also jumps to the Loop Until test, which then ends the loop.
                If strLine = "" Then Continue Do

                intSt = InStr(strLine, ":")

                ' Lines without a colon are skipped; comment lines that do hold one, such as the
                ' Create Date line, fall through the Select Case because their key matches no
                ' Case.
                If intSt = 0 Then
                    Continue Do
                End If

                ' The key keeps its trailing colon, which is why every Case label ends in ":";
                ' matching is case-sensitive.
                strKey = Mid(strLine, 1, intSt)
                strValue = Mid(strLine, intSt + 1)

                If UCase(strValue) = "TRUE" Then
                    bolValue = True
                Else
                    bolValue = False
                End If

                dblValue = pIn2Number(strValue)

                ' Each recognised key adds one to intCt; a repeated key adds again and its later
                ' value wins.
                Select Case strKey
                    Case "HOST_NAME:"
                        rInfDB.strHostName = strValue
                        intCt += 1

                    Case "PORT:"
                        ' PORT comes from pIn2Number of the value, converted to Long on
                        ' assignment.
                        rInfDB.lngPort = dblValue
                        intCt += 1

                    Case "USER_NAME:"
                        rInfDB.strUserName = strValue
                        intCt += 1

                    Case "PASSWORD:"
                        rInfDB.strPassword = strValue
                        intCt += 1

                    Case "DB_NAME:"
                        rInfDB.strDBname = strValue
                        intCt += 1

                End Select

            Loop Until strLine Is Nothing

            objStreamReader.Close()

            ' Exactly five recognised lines are required; any other count fails and logs the file
            ' path.
            If intCt <> 5 Then

                strWk = "pGetDbConnectSetting.でエラーがありました."
                strWk &= vbCrLf & " PostgreSQL接続の設定が正しくありません."
                strWk &= vbCrLf & " 設定ファイルの内容を確認してください."
                strWk &= vbCrLf & " File Name : " & strPathFile
                Call rLogs.Add(strWk)

                Exit Function
            End If

            pGetDbConnectSetting = eRetCode.ok


            strWk = "DB設定の取得に成功しました."
            Call rLogs.Add(strWk)

        Catch ex As Exception
            strWk = "pGetDbConnectSetting.でエラーがありました."
            strWk = strWk & vbCrLf & " " & ex.Message
            Call rLogs.Add(strWk)

        End Try

    End Function

    ''' <summary>
    ''' Makes sure a prefix ends in "-" or "_" by appending "_" otherwise: "log" becomes "log_",
    ''' while "log_" and "log-" come back unchanged, and an empty string becomes "_".
    ''' </summary>
    Public Function pChkLast1(ByVal inStr As String) As String

        Dim strRet As String = inStr
        Dim strWk As String = ""

        strWk = Microsoft.VisualBasic.Right(inStr, 1)

        Select Case strWk
            Case "-"
            Case "_"
            Case Else
                strRet = strRet & "_"
        End Select

        pChkLast1 = strRet

    End Function

    ''' <summary>
    ''' Returns the Setting folder under a fendadex folder inside the path from pGetPath2AppData,
    ''' creating each level in turn so the full path exists on return.
    ''' </summary>
    Public Function pGetFolderRoamingFENDADEXSetting() As String

        pGetFolderRoamingFENDADEXSetting = pAdd_PathFileNet(pGetPath2AppData(), "fendadex")

        pCreateFolder(pGetFolderRoamingFENDADEXSetting)

        pGetFolderRoamingFENDADEXSetting = pAdd_PathFileNet(pGetFolderRoamingFENDADEXSetting, "Setting")

        pCreateFolder(pGetFolderRoamingFENDADEXSetting)

    End Function


    ''' <summary>
    ''' Returns the logPostgreSQL folder under the application path, creating it if needed.
    ''' </summary>
    Public Function pGetFolderLogPostgreSQL() As String

        pGetFolderLogPostgreSQL = pAdd_PathFileNet(pGetAppPath(), "logPostgreSQL")

        pCreateFolder(pGetFolderLogPostgreSQL)

    End Function

    ''' <summary>
    ''' Builds a fresh import record in the eRun state, with all counters at zero, status message
    ''' "-", and start, end and record time all set to the current time.
    ''' </summary>
    Public Function pSetpiLogImportTable(ByVal strTableName As String, ByVal strPrgID As String, ByVal strPrgName As String, ByVal strSumName As String, ByVal strUpgid As String) As pinfLogImportTable

        Dim cUPGID As Integer = strUpgid.Length

        ' The program id is cut to eight characters, so "ABCDEFGHIJ" becomes "ABCDEFGH"; an empty
        ' id is stored as "-".
        If cUPGID > 8 Then cUPGID = 8

        With pSetpiLogImportTable

            .strTable_Name = strTableName
            .datYmdTime = Now
            .strPrg_id = strPrgID
            .strPrg_name = strPrgName
            .lngCountInput = 0
            .lngCountDbInsert = 0
            .lngCountDbUpdate = 0
            .datYmd_start = Now
            .datYmd_end = Now
            .eStatus_flg = enumStatusflg.eRun
            .strStatus_msg = "-"
            .strSum_name = strSumName
            .lngSum_num_DB = 0
            .lngSum_num_Input = 0
            If cUPGID = 0 Then
                .strUpgid = "-"
            Else
                .strUpgid = strUpgid.Substring(0, cUPGID)
            End If

        End With

    End Function

    ''' <summary>
    ''' Replaces rfd with the columns of strTableNm in ordinal order. Returns ok only when at least
    ''' one column row was found, so a missing table and a query error both give failed; only the
    ''' error case sets rMsg.
    ''' </summary>
    Public Function pPostgreSQLTableNmToFieldInfo(ByVal NpgSQLConn As NpgsqlConnection _
                                      , ByVal strTableNm As String _
                                      , ByRef rfd As List(Of pinfFields) _
                                      , ByRef rMsg As String) As eRetCode

        pPostgreSQLTableNmToFieldInfo = eRetCode.failed

        Dim objNpgSQLCommand As New NpgsqlCommand
        Dim dataReader As NpgsqlDataReader = Nothing

        Dim strSQL As String = ""

        Dim rcd As pinfFields : rcd = Nothing

        rfd = New List(Of pinfFields)

        rMsg = ""

        Try

            objNpgSQLCommand.Connection = NpgSQLConn

            strSQL = " Select"
            strSQL &= " ordinal_position"
            strSQL &= " ,column_name"
            strSQL &= " ,data_type"
            strSQL &= " ,character_maximum_length"
            strSQL &= " ,numeric_precision"
            strSQL &= " ,numeric_scale"
            strSQL &= " ,udt_name"
            strSQL &= " FROM information_schema.columns"
            strSQL &= " WHERE table_name = @table_name"
            strSQL &= " ORDER BY ordinal_position"


            objNpgSQLCommand.CommandText = strSQL
            ' The name is passed as a parameter and lowercased, since PostgreSQL stores unquoted
            ' identifiers in lower case; the filter is on table name only.
            objNpgSQLCommand.Parameters.AddWithValue("table_name", strTableNm.ToLower)

            dataReader = objNpgSQLCommand.ExecuteReader()

            If dataReader.HasRows = False Then
            Else
                While dataReader.Read

                    ' rcd is a structure, so each Add stores a copy, and reusing rcd for the next
                    ' row does not change rows already added.
                    rcd.intNo = pIn2Number(dataReader.Item("ordinal_position"))

                    rcd.strFieldNm = pIn2String(dataReader.Item("column_name"), False, "", False)
                    rcd.strTypeNm = pIn2String(dataReader.Item("data_type"), False, "", False)

                    rcd.intCharacterLength = pIn2Number(dataReader.Item("character_maximum_length"))
                    rcd.intNumericPrecision = pIn2Number(dataReader.Item("numeric_precision"))
                    rcd.intNumericScale = pIn2Number(dataReader.Item("numeric_scale"))
                    rcd.strUdtName = pIn2String(dataReader.Item("udt_name"), False, "", False)

                    rfd.Add(rcd)

                End While
                pPostgreSQLTableNmToFieldInfo = eRetCode.ok
            End If

            dataReader.Close()

        Catch ex As Exception

            rMsg = "PostgreSQLTableNmToFieldInfo.でエラーがありました. " & ex.Message

        Finally

            ' Disposed in Finally so the command is released on both success and error.
            objNpgSQLCommand.Dispose()

        End Try

    End Function


    ''' <summary>
    ''' For each table with triggers, compares its column names with those of its log table. Tables
    ''' with any mismatch go to rUnMatch, and the details go to rLog.
    ''' </summary>
    Public Function pPostgreSQLCheckTrigger(ByVal NpgSQLConn As NpgsqlConnection _
                                      , ByVal strHeaderLogTB As String _
                                      , ByRef rLog As List(Of String) _
                                      , ByRef rUnMatch As List(Of String)) As eRetCode

        ' Returns failed only when an exception is caught; tables with mismatches still give ok,
        ' so rUnMatch carries the outcome.
        pPostgreSQLCheckTrigger = eRetCode.failed

        Dim strWk As String = ""

        Dim objNpgSQLCommand As New NpgsqlCommand
        Dim dataReader As NpgsqlDataReader = Nothing

        Dim strSQL As String = ""

        Dim rcdTrigger As New List(Of String)

        Dim rcdFDMain As New List(Of pinfFields)
        Dim rcdFDLog As New List(Of pinfFields)

        Dim rcd As pinfFields : rcd = Nothing

        Dim ct As Integer = 0
        Dim ct1 As Integer = 0
        Dim ct2 As Integer = 0

        Dim intErrCt As Integer = 0

        Dim strSpace As String = Microsoft.VisualBasic.Space(5)

        ' Normalises the prefix so "log" and "log_" both lead to log tables named like log_orders.
        strHeaderLogTB = pChkLast1(strHeaderLogTB)

        ' Both lists are replaced, so entries the caller put in them beforehand are discarded.
        rLog = New List(Of String)
        rUnMatch = New List(Of String)

        Try

            objNpgSQLCommand.Connection = NpgSQLConn

            ' Lists each user table that is the target of at least one trigger; the GROUP BY
            ' collapses a table with several triggers to one row.
            strSQL = " SELECT"
            strSQL &= "  t.relname  as TABLE_NAME"
            strSQL &= " FROM pg_stat_user_tables as t"
            strSQL &= "    INNER JOIN("
            strSQL &= "        SELECT "
            strSQL &= "        event_object_table as TABLE_NAME"     'ユーザーテーブル名
            strSQL &= "        From information_schema.triggers"
            strSQL &= "        group by event_object_table"
            strSQL &= "    ) as tr"
            strSQL &= "    ON t.relname = tr.TABLE_NAME"
            strSQL &= " ORDER BY t.relname "

            objNpgSQLCommand.CommandText = strSQL

            dataReader = objNpgSQLCommand.ExecuteReader()

            If dataReader.HasRows = False Then

                strWk = "トリガーの設定はありませんでした."
                rLog.Add(strWk)

                dataReader.Close()

            Else

                While dataReader.Read
                    ' Lowercased to agree with the lowercased lookup in
                    ' pPostgreSQLTableNmToFieldInfo.
                    rcdTrigger.Add(pIn2String(dataReader.Item("TABLE_NAME"), False, "", False).ToLower)
                End While

                dataReader.Close()

                For ct1 = 0 To rcdTrigger.Count - 1

                    intErrCt = 0

                    rcdFDMain = New List(Of pinfFields)
                    rcdFDLog = New List(Of pinfFields)

                    strWk = rcdTrigger(ct1) & " のチェック中です..."
                    rLog.Add(strWk)

                    pRetVal = pPostgreSQLTableNmToFieldInfo(NpgSQLConn, rcdTrigger(ct1), rcdFDMain, strWk)

                    ' A failed or empty column lookup skips the table. No error is counted, and
                    ' the table is not added to rUnMatch.
                    If pRetVal = eRetCode.failed Then
                        Continue For
                    End If

                    ' The log table name is the normalised prefix followed by the main table name.
                    pRetVal = pPostgreSQLTableNmToFieldInfo(NpgSQLConn, strHeaderLogTB & rcdTrigger(ct1), rcdFDLog, strWk)
                    If pRetVal = eRetCode.failed Then
                        Continue For
                    End If

                    '項目名を突合
                    For ct = 0 To rcdFDMain.Count - 1
                        For ct2 = 0 To rcdFDLog.Count - 1
                            ' Names are compared exactly and case-sensitively; each main column
                            ' takes the first log column with its name, and both entries are
                            ' flagged found.
                            If rcdFDMain(ct).strFieldNm = rcdFDLog(ct2).strFieldNm Then
                                rcd = rcdFDMain(ct)
                                rcd.bolFind = True
                                rcdFDMain(ct) = rcd
                                rcdFDLog(ct2) = rcd
                                Exit For
                            End If
                        Next
                    Next

                    For ct = 0 To rcdFDLog.Count - 1

                        ' log_ymd and tg_mode are flagged found even though the main table has no
                        ' such columns.
                        If rcdFDLog(ct).strFieldNm = pFD_LOG_YMD Or rcdFDLog(ct).strFieldNm = pFD_TG_MODE Then
                            rcd = rcdFDLog(ct)
                            rcd.bolFind = True
                            rcdFDLog(ct) = rcd
                            Continue For
                        End If

                        If rcdFDLog(ct).bolFind = True Then
                            Continue For
                        End If

                        For ct2 = 0 To rcdFDMain.Count - 1
                            If rcdFDLog(ct).strFieldNm = rcdFDMain(ct2).strFieldNm Then
                                rcd = rcdFDLog(ct)
                                rcd.bolFind = True
                                rcdFDLog(ct) = rcd
                                rcdFDMain(ct2) = rcd
                                Exit For
                            End If
                        Next
                    Next

                    ' Counts main columns with no log partner, then log columns with no main
                    ' partner; for example, main (id, name) against log (log_ymd, tg_mode, id)
                    ' gives one error for name, and the table goes to rUnMatch.
                    For ct = 0 To rcdFDMain.Count - 1
                        If rcdFDMain(ct).bolFind = True Then
                            Continue For
                        End If
                        intErrCt += 1
                        strWk = strSpace & "[ERROR] : メイン⇒ログに." & rcdFDMain(ct).strFieldNm & "がない."
                        rLog.Add(strWk)
                    Next

                    For ct = 0 To rcdFDLog.Count - 1
                        If rcdFDLog(ct).bolFind = True Then
                            Continue For
                        End If
                        intErrCt += 1
                        strWk = strSpace & "[ERROR] : ログ⇒メインに." & rcdFDLog(ct).strFieldNm & "がない."
                        rLog.Add(strWk)
                    Next

                    strWk = strSpace & rcdTrigger(ct1) & " のチェック結果"
                    rLog.Add(strWk)
                    If intErrCt = 0 Then
                        strWk = strSpace & "一致していました."
                    Else
                        strWk = strSpace & "[ERROR] : " & intErrCt.ToString & " 件のエラーがありました."
                        rUnMatch.Add(rcdTrigger(ct1))
                    End If

                    rLog.Add(strWk)

                Next
            End If

            pPostgreSQLCheckTrigger = eRetCode.ok

        Catch ex As Exception

            strWk = "pPostgreSQLCheckTrigger.でエラーがありました." & vbCrLf &
                    " " & ex.Message

            rLog.Add(strWk)

        Finally

            objNpgSQLCommand.Dispose()

        End Try

    End Function

    Public Function pINSERTlogImportTable(ByVal NpgConn As NpgsqlConnection _
                                            , ByVal iLog As pinfLogImportTable _
                                            , ByRef rMsg As String) As eRetCode


        pINSERTlogImportTable = eRetCode.failed

        ' Whole seconds between start and end, so a start at 10:00:00 and an end at 10:01:30 give
        ' 90; this is the value written to trn_second.
        Dim lngSecond As Long = DateDiff(DateInterval.Second, iLog.datYmd_start, iLog.datYmd_end)

        Dim objCommand As New NpgsqlCommand
        Dim strSQL As String = ""

        '###SQL文の作成
        Try

            objCommand.Connection = NpgConn

            ' The unquoted name is folded to lower case by PostgreSQL, so rows go to
            ' _log_import_table.
            strSQL = " InSert Into _LOG_IMPORT_TABLE ( "
            strSQL &= "  table_name"
            strSQL &= " ,ymdtime"
            strSQL &= " ,prg_id"
            strSQL &= " ,prg_name"
            strSQL &= " ,count_import"
            strSQL &= " ,count_db_insert"
            strSQL &= " ,count_db_update"
            strSQL &= " ,ymd_start"
            strSQL &= " ,ymd_end"
            strSQL &= " ,trn_second"
            strSQL &= " ,status_flg"
            strSQL &= " ,status_msg"
            strSQL &= " ,sum_name"
            strSQL &= " ,sum_num_db"
            strSQL &= " ,sum_num_input"
            strSQL &= " ,delflg"
            strSQL &= " ,iymd"
            strSQL &= " ,itanto"
            strSQL &= " ,uymd"
            strSQL &= " ,utanto"
            strSQL &= " ,upgid"

            strSQL &= " ) Values ("

            strSQL &= "  @table_name"
            ' ymdtime takes the database server's clock rather than a client-side time.
            strSQL &= " ,  CURRENT_TIMESTAMP "
            strSQL &= " ,@prg_id"
            strSQL &= " ,@prg_name"
            ' Numeric values are written straight into the SQL text, while all text fields go
            ' through parameters.
            strSQL &= " , " & iLog.lngCountInput
            strSQL &= " , " & iLog.lngCountDbInsert
            strSQL &= " , " & iLog.lngCountDbUpdate
            ' Only the date part of start and end is written; the duration survives only in
            ' trn_second.
            strSQL &= " ,'" & iLog.datYmd_start.ToString("yyyy/MM/dd") & "'"
            strSQL &= " ,'" & iLog.datYmd_end.ToString("yyyy/MM/dd") & "'"
            strSQL &= " , " & lngSecond.ToString '    trn_second 
            strSQL &= " , " & pIn2Number(iLog.eStatus_flg).ToString '   status_flg
            strSQL &= " ,@status_msg"
            strSQL &= " ,@sum_name"
            strSQL &= " , " & iLog.lngSum_num_DB.ToString '    sum_num_db
            strSQL &= " , " & iLog.lngSum_num_Input.ToString '    sum_num_input
            strSQL &= " , 0"    '  ,delflg
            ' iymd and uymd hold the client's current date as an eight-digit yyyyMMdd number.
            strSQL &= " , " & Now.ToString("yyyyMMdd")    '  ,iymd
            ' The single upgid parameter fills itanto, utanto and upgid.
            strSQL &= " ,@upgid"    '  ,itanto
            strSQL &= " , " & Now.ToString("yyyyMMdd")    '  ,uymd
            strSQL &= " ,@upgid"    '  ,utanto
            strSQL &= " ,@upgid"    '  ,upgid

            strSQL &= " ) "

            objCommand.CommandText = strSQL

            objCommand.Parameters.AddWithValue("table_name", iLog.strTable_Name)
            objCommand.Parameters.AddWithValue("prg_id", iLog.strPrg_id)
            objCommand.Parameters.AddWithValue("prg_name", iLog.strPrg_name)
            objCommand.Parameters.AddWithValue("status_msg", iLog.strStatus_msg)
            objCommand.Parameters.AddWithValue("sum_name", iLog.strSum_name)
            objCommand.Parameters.AddWithValue("upgid", iLog.strUpgid)

            objCommand.ExecuteNonQuery()

            pINSERTlogImportTable = eRetCode.ok

        Catch ex As Exception
            rMsg = "pInSertlogImportTable.でエラーがありました."
            rMsg = rMsg & vbCrLf & " " & ex.Message
            ' Exit Function still runs the Finally block, so the command is disposed on failure
            ' too.
            Exit Function

        Finally

            objCommand.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Returns the first ten characters of a timestamp string, so "yyyy/MM/dd hh:mm:ss+09" gives
    ''' "yyyy/MM/dd". Shorter input comes back unchanged. A Nothing input makes .Length throw, the
    ''' empty Catch swallows it, and Nothing is returned.
    ''' </summary>
    Public Function pConvTimeStampWithZoneToDate(ByVal strTimeStamp As String) As String

        pConvTimeStampWithZoneToDate = strTimeStamp

        Try

            If strTimeStamp.Length < 10 Then
                Exit Function
            End If

            pConvTimeStampWithZoneToDate = strTimeStamp.Substring(0, 10)


        Catch ex As Exception

        End Try
    End Function

    '### rawテーブルのyyyy/MM/dd,yyyy-MM-dd from - to を切り分ける
    Public Function pGetPartitionExpressionDate(ByVal strValue As String, ByRef rStart As String, ByRef rEnd As String) As eRetCode

        ' Splits a partition bound such as "FOR VALUES FROM ('A') TO ('B')" into rStart and rEnd,
        ' with "-" turned into "/". Returns ok only when a TO part is present, though rStart may
        ' already be set on failure. Blank input returns failed with both outputs untouched.
        pGetPartitionExpressionDate = eRetCode.failed
        '((yyyy-MM-dd 00:00:00+09'') TO (yyyy-MM-dd 00:00:00+09''))
        Dim strWk As String = ""
        Dim strAry() As String = Nothing

        If strValue.Trim.Length = 0 Then
            Exit Function
        End If

        strValue = strValue.ToLower

        Try
            ' Lowercasing and removing spaces gives "forvaluesfrom('a')to('b')", and stripping the
            ' prefix leaves "('a')to('b')". Splitting on "t" then gives "('a')" and "o('b')", and
            ' the stray "o" is removed from the second piece below.
            strWk = strValue.Replace(" ", "")
            strWk = strWk.Replace("forvaluesfrom", "")
            strAry = strWk.Split("t"c)

            strWk = strAry(0).Replace("(", "")
            strWk = strWk.Replace(")", "")
            strWk = strWk.Replace("'", "")
            strWk = strWk.Replace("-", "/")

            ' A value that pIsDate rejects, such as a timestamp that became
            ' "yyyy/MM/dd00:00:00+09" once spaces were removed, is cut to its first ten
            ' characters.
            If pIsDate(strWk, True) Then
                rStart = strWk
            Else
                rStart = pConvTimeStampWithZoneToDate(strWk)
            End If

            If strAry.Length > 1 Then
                strWk = strAry(1).Replace("o", "")
                strWk = strWk.Replace("(", "")
                strWk = strWk.Replace(")", "")
                strWk = strWk.Replace("'", "")
                strWk = strWk.Replace("-", "/")

                If pIsDate(strWk, True) Then
                    rEnd = strWk
                Else
                    rEnd = pConvTimeStampWithZoneToDate(strWk)
                End If

                ' Any exception below is swallowed, leaving the result failed with whatever
                ' outputs were already assigned.
                pGetPartitionExpressionDate = eRetCode.ok
            End If

        Catch ex As Exception

        End Try

    End Function

End Module
