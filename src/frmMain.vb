' Provides a form that connects to a PostgreSQL database, lists its user tables, and writes a
' script that creates a log table, a trigger function and a trigger for each table the user picks.
' Load restores the saved connection fields and the saved connection history. A successful connect
' then restores the settings kept for that host and database, and loads the table list. Tables
' move between lstTables and lstCreate with the add and remove buttons. cmdCreate writes the
' script, and cmdCheckTrigger asks basPostgreSQL for mismatches and moves those tables back into
' lstCreate. Handlers share mNpgSQLConn, and the mbolEvents flag keeps them from running inside
' one another.
Imports Npgsql
Imports System.IO
Imports System.Text
Public Class frmMain
    ''' <summary>画面が表示されたか</summary>
    Private mbolShown As Boolean = False
    ''' <summary>イベント遅延. TRUE(実行中)/FALSE(No Use)</summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Cleared when NPGDbConnection starts and set only after Open succeeds.
    ''' </summary>
    Private mbolConnectDB As Boolean = False

    ''' <summary>
    ''' Read once at Load from basComm.pGetDebugMode. When True, NPGGetTableList also writes its SQL
    ''' text to a file.
    ''' </summary>
    Private mbolDebugMode As Boolean = False

    ''' <summary>
    ''' NpgSQLコネクション
    ''' </summary>
    Private mNpgSQLConn As New NpgsqlConnection
    ''' <summary>
    ''' Padding of 100 spaces placed before fields in list box entries. Readers split entries on
    ''' tabs and trim each field, so the padding never reaches the values used.
    ''' </summary>
    Private mSPACE100 As String = Space(100)

    ''' <summary>
    ''' Starting form size, applied in Load before the saved form settings are restored.
    ''' </summary>
    Const mFORM_HEIGHT As Integer = 513
    Const mFORM_WIDTH As Integer = 691

    ''' <summary>フォームClosing</summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Saves form settings first, then writes lstLog to a timestamped log file, then saves the
        ' connection history and the common connection fields.
        basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, False, False, True, False, False, False, False, False)
        Call PutLog()

        '#### BD接続情報を保存
        Call GetSaveFormDBListPostgreSQL(basComm.eGetSave.eSave)

        '#### 共通設定情報を保存
        Call GetSaveFormSetting(basComm.eGetSave.eSave)

        ' panTables is enabled only after a successful connect. While disconnected the
        ' per-database file is not written, because its name comes from whatever host and database
        ' the text boxes hold.
        If panTables.Enabled = False Then
            Return
        End If

        ' ###### テーブルのある時
        ' ##### 接続DB単位の設定を保存する
        Call GetSaveFormSettingConnectDB(basComm.eGetSave.eSave)
    End Sub

    ''' <summary>フォームLoad</summary>
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '#### 画面サイズを初期化
        Me.Width = mFORM_WIDTH  '' 691
        ' The restore calls below run after the size is set, so any size they apply wins.
        Me.Height = mFORM_HEIGHT '' 513

        '#### タイトル
        Me.Text = Me.Text & " ver : " & basComm.pGetAppVersion(True)

        '#### 共通設定を復元
        basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False, False)

        '#### BD接続情報を復元
        Call GetSaveFormDBListPostgreSQL(basComm.eGetSave.eGet)

        '#### 共通設定情報を復元
        Call GetSaveFormSetting(basComm.eGetSave.eGet)

        '#### いったん非表示
        lstDbListPostgreSQL.Visible = False

        '#### 表示位置を設定する
        lstDbListPostgreSQL.Top = panPostgreSQL.Top + panPostgreSQL.Height + panPostgreSQL.Top
        ' Places the connection history list just below panPostgreSQL, lined up with the button
        ' that opens it. The list floats over the rest of the form.
        lstDbListPostgreSQL.Left = panPostgreSQL.Left + cmdPostgreSQLOpenDBlist.Left

        '#### 出力テーブル一覧
        ' 設定するのに動的に設定が必要 !!
        lstTables.DrawMode = DrawMode.OwnerDrawFixed
        lstCreate.DrawMode = DrawMode.OwnerDrawFixed
        ' Cleared here and filled by NPGGetTableList with the count of tables that have triggers.
        lblCountTrigger.Text = ""

        '#### Form描画領域サイズ
        Dim objsize As basCommForm.pinfWH = basCommForm.pGetFormClientSize(Me)
        lstCheckTrg.Left = lstLog.Left
        ' Puts the check-result list at the bottom of the client area, above the progress bar,
        ' with a bottom margin equal to its left offset. Example: client height 474, bar 23, list
        ' 150, left 12 gives Top = 474 - 23 - 150 - 12 = 289.
        lstCheckTrg.Top = objsize.h - objProgressBar.Height - lstCheckTrg.Height - lstCheckTrg.Left
        lstCheckTrg.Visible = False
        lstCheckTrg.DrawMode = DrawMode.OwnerDrawFixed

        cmdCloseLog.Visible = False
        ' Lines up the close button with the top right corner of the check-result list, so both
        ' can be shown and hidden together.
        cmdCloseLog.Left = lstCheckTrg.Left + lstCheckTrg.Width - cmdCloseLog.Width
        cmdCloseLog.Top = lstCheckTrg.Top - cmdCloseLog.Height

        ' Allows a folder to be dropped onto the output-folder box. The DragEnter and DragDrop
        ' handlers do the checking.
        txtFolderPut.AllowDrop = True

        lblMessage.Visible = False
        lblMessageStatus.Visible = False
        objProgressBar.Visible = False

        '#### テーブル一覧を無効にする
        panTables.Enabled = False

        '#### デバッグモードかどうかを取得する = Slient
        mbolDebugMode = basComm.pGetDebugMode()
    End Sub

    ''' <summary>フォーム表示</summary>
    Private Sub frmMain_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Shown can fire again, for example after the form is hidden and shown, so only the first
        ' time counts.
        If mbolShown = True Then
            Return
        End If
        mbolShown = True
    End Sub

    ''' <summary>[PostgreSQL:php]▼</summary>
    Private Sub cmdPostgreSQLOpenDBlist_Click(sender As System.Object, e As System.EventArgs) Handles cmdPostgreSQLOpenDBlist.Click
        '#### DB VIEW リスト 表示/非表示
        lstDbListPostgreSQL.Visible = Not lstDbListPostgreSQL.Visible
        ' The button toggles the list. Focus is moved to it only when the toggle has just made it
        ' visible.
        If lstDbListPostgreSQL.Visible = False Then
            Return
        End If

        ' Focus
        lstDbListPostgreSQL.Focus()
    End Sub
    ''' <summary>[PostgreSQL:php]接続</summary>
    Private Sub cmdPostgreSQLConnect_Click(sender As System.Object, e As System.EventArgs) Handles cmdPostgreSQLConnect.Click
        ' If another handler is running, the click is ignored.
        If mbolEvents = True Then
            Return
        End If
        mbolEvents = True

        ' テーブル一覧を無効にする
        panTables.Enabled = False

        '#### 入力チェック
        basComm.pRetVal = ChkInputDbConnectSetting()
        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo Exit_Try
        End If

        '#### ボタンを無効にする.
        basCommForm.pEnabledCommandButton(Me, False, False, True)

        '#### メッセージラベル表示
        basCommForm.pShowMessageLabel(Me, lblMessage, True, "PostgreSQL.接続中です...", 3)

        '#### NpgSQL 接続
        basComm.pRetVal = NPGDbConnection()
        ' NPGDbConnection already showed and logged the error, so this path only restores the
        ' controls.
        If basComm.pRetVal = basComm.eRetCode.failed Then
            ' テーブル一覧を無効にする
            panTables.Enabled = False
            '------------------------------------'
            GoTo Exit_Try
            '------------------------------------'
        End If

        ' テーブル一覧を有効にする
        panTables.Enabled = True

        ' この時点で接続先が実証されたので、接続DB単位の設定を復元する
        Call GetSaveFormSettingConnectDB(basComm.eGetSave.eGet)

        '#### テーブル一覧取得
        mbolEvents = False
        Call cmdTableList_Click(sender, e)

Exit_Try:

        '#### 接続しているときは、変更できない.
        panPostgreSQL.Enabled = Not panTables.Enabled

        '#### ボタンを有効にする
        basCommForm.pEnabledCommandButton(Me, True, False, True)

        '#### メッセージラベルを閉じる
        basCommForm.pShowMessageLabel(Me, lblMessage, False, "接続中です...", 3)

        '#### イベント使用中解除
        mbolEvents = False

    End Sub

    ''' <summary>[PostgreSQL]クリア</summary>
    Private Sub cmdPostgreSQLClear_Click(sender As System.Object, e As System.EventArgs) Handles cmdPostgreSQLClear.Click
        ' Resets the connection fields to the defaults, with port 5432, without touching any saved
        ' file.
        ControlDefaultConnect()
        txtNpgSQLHostName.Focus()
    End Sub
    ''' <summary>閉じる</summary>
    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>[Log CHK Trg]閉じる</summary>
    Private Sub cmdCloseLog_Click(sender As System.Object, e As System.EventArgs) Handles cmdCloseLog.Click
        '#### LOG表示を閉じる
        cmdCloseLog.Visible = False
        ' Hides both the result list and its close button together.
        lstCheckTrg.Visible = False

        ' Focus
        lstTables.Focus()

        ' ステータスにメッセージを据え置かない.
        Application.DoEvents()
    End Sub
    ''' <summary>[PostgreSQL]DB切断</summary>
    Private Sub cmdDisConnect_Click(sender As System.Object, e As System.EventArgs) Handles cmdDisConnect.Click
        ' Ignored while another handler is running.
        If mbolEvents = True Then
            Return
        End If
        mbolEvents = True

        Try
            ' If Close or Dispose throws, the catch swallows it and the list and control resets
            ' after it are skipped. mbolEvents is still cleared below.
            mNpgSQLConn.Close()
            Call mNpgSQLConn.Dispose()

            '#### テーブル一覧メモリ解放
            lstTables.Items.Clear()

            '#### テーブル設定メモリ解放
            lstCreate.Items.Clear()

            '#### トリガーチェック結果メモリ解放
            lstCheckTrg.Items.Clear()

            '#### テーブル設定条件1
            txtFuncName.Text = ""
            ' Clears the per-table options so the next connection's restore starts from blank
            ' fields.
            txtHeader.Text = ""
            txtTriggerName.Text = ""
            chkINSERT.Checked = False
            chkUPDATE.Checked = False
            chkDELETE.Checked = False

            '#### 除外対象を含む
            chkHiddenNo.Checked = False

            '#### 表示の切り替え  BEGIN
            ' ログ部を閉じる
            lstCheckTrg.Visible = False
            cmdCloseLog.Visible = False

            '#### PostgreSQL 開始
            panPostgreSQL.Enabled = True

            '#### Table List を無効にする
            panTables.Enabled = False

        Catch ex As Exception

        End Try

        '#### イベント使用中解除
        mbolEvents = False

    End Sub
    ''' <summary>Trigger作成</summary>
    Private Sub cmdCreate_Click(sender As System.Object, e As System.EventArgs) Handles cmdCreate.Click
        ' Ignored while another handler is running.
        If mbolEvents = True Then
            Return
        End If
        mbolEvents = True
        Dim strMsg As String = ""
        ' The Do ... Loop While False block runs once. Each Exit Do leaves a failed check early,
        ' and the shared cleanup after the loop still runs.
        Do
            '#### 関数名
            If txtFuncName.Text.Trim.Length = 0 Then
                strMsg = "関数名が未設定です."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtFuncName.Focus()
                Exit Do
            End If

            If txtTriggerName.Text.Trim.Length = 0 Then
                strMsg = "トリガー名が未設定です."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtTriggerName.Focus()
                Exit Do
            End If

            If txtLogName.Text.Trim.Length = 0 Then
                strMsg = "ログテーブル名が未設定です."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtLogName.Focus()
                Exit Do
            End If

            '#### 更新条件
            If chkINSERT.Checked = False And chkUPDATE.Checked = False And chkDELETE.Checked = False Then
                strMsg = "更新モードがすべて未チェックです."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                chkINSERT.Focus()
                Exit Do
            End If

            '#### Create 件数
            If lstCreate.Items.Count = 0 Then
                strMsg = "Trigger作成対象のテーブルが未設定です."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
                lstCreate.Focus()
                Exit Do
            End If

            '#### ボタンを無効にする.
            basCommForm.pEnabledCommandButton(Me, False, False, True)

            '#### メッセージラベル表示
            basCommForm.pShowMessageLabel(Me, lblMessage, True, "作成中です...", 3)

            '#### トリガー作成
            basComm.pRetVal = NPGCreateTrigger()

            If basComm.pRetVal = basComm.eRetCode.failed Then
                Exit Do
            End If

            '#### 成功のメッセージを出す
            strMsg = "所定フォルダにファイルを作成しました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Loop While False
        '#### ボタンを有効にする
        basCommForm.pEnabledCommandButton(Me, True, False, True)

        '#### メッセージラベル表示
        basCommForm.pShowMessageLabel(Me, lblMessage, False, "取得中です...", 3)

        mbolEvents = False
    End Sub

    ''' <summary>[Log Trigger]チェック</summary>
    Private Sub cmdCheckTrigger_Click(sender As System.Object, e As System.EventArgs) Handles cmdCheckTrigger.Click
        ' Ignored while another handler is running.
        If mbolEvents = True Then
            Return
        End If
        mbolEvents = True

        '#### ボタンを無効にする.
        basCommForm.pEnabledCommandButton(Me, False, False, True)

        '#### メッセージラベル表示
        basCommForm.pShowMessageLabel(Me, lblMessage, True, "チェック中です...", 3)

        '#### トリガーチェック
        basComm.pRetVal = NPGCheckTrigger()

        ' Focus goes to lstCreate, where any mismatched tables now are.
        lstCreate.Focus()

        '#### ボタンを有効にする
        basCommForm.pEnabledCommandButton(Me, True, False, True)

        '#### メッセージラベル表示
        basCommForm.pShowMessageLabel(Me, lblMessage, False, "取得中です...", 3)

        mbolEvents = False

    End Sub
    ''' <summary>Triggerフォルダ</summary>
    Private Sub cmdOpenTriggerFolder_Click(sender As System.Object, e As System.EventArgs) Handles cmdOpenTriggerFolder.Click
        ' GetFolderNameToTrigger creates the history folder and its per-database subfolder if
        ' needed, so opening it cannot hit a missing path.
        Dim strFolder As String = GetFolderNameToTrigger()
        basFile.pOpenExplorer(strFolder)
    End Sub

    ''' <summary>
    ''' An empty box does nothing. A path that fails the folder check opens the desktop instead.
    ''' </summary>
    Private Sub cmdOpenFolderPut_Click(sender As Object, e As EventArgs) Handles cmdOpenFolderPut.Click
        '' フォルダの存在をチェック
        If txtFolderPut.Text.Trim.Length = 0 Then
            Return
        End If

        '#### フォルダ存在チェック
        basComm.pRetVal = basFile.pChk_Folder(txtFolderPut.Text.Trim)
        If basComm.pRetVal = basComm.eRetCode.failed Then
            '#### Desktopを開く
            basFile.pOpenExplorer(basFile.pGetPath2DeskTop())
            Return
        End If

        basFile.pOpenExplorer(txtFolderPut.Text.Trim)
    End Sub

    ''' <summary>[Table List]▼</summary>
    Private Sub cmdTableList_Click(sender As System.Object, e As System.EventArgs) Handles cmdTableList.Click
        If mbolEvents = True Then
            Return
        End If
        mbolEvents = True

        '#### ボタンを無効にする.
        basCommForm.pEnabledCommandButton(Me, False, False, True)

        '#### メッセージラベル表示
        basCommForm.pShowMessageLabel(Me, lblMessage, True, "取得中です...", 3)

        ' Errors are reported inside NPGGetTableList, so its return value is not needed here.
        Call NPGGetTableList()

        '#### ボタンを有効にする
        basCommForm.pEnabledCommandButton(Me, True, False, True)

        '#### メッセージラベル表示
        basCommForm.pShowMessageLabel(Me, lblMessage, False, "取得中です...", 3)

        mbolEvents = False

    End Sub

    ''' <summary>[非表示]▼</summary>
    Private Sub cmdHidden_Click(sender As System.Object, e As System.EventArgs) Handles cmdHidden.Click
        '#### ファイルを開く
        Call OpenFileHiddenTableList()
    End Sub

    ''' <summary>
    ''' Moves the selected table from lstTables to lstCreate.
    ''' </summary>
    Private Sub cmdAdd1_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdd1.Click
        If lstTables.Items.Count = 0 Then
            Return
        End If

        '' 選択がなければ、処理しない
        If lstTables.SelectedIndex = -1 Then
            Return
        End If

        ' The index is saved before the add, because RemoveAt needs the position of the item that
        ' was just copied.
        Dim intPos As Integer = lstTables.SelectedIndex
        Try
            ' lstTables.Text is the full text of the selected item, including padding and trigger
            ' marker. The entry is copied unchanged, so lstCreate draws it the same way.
            Call basCommForm.pAddListBoxItem(lstTables.Text, lstCreate, True, False, True, False, False, False, True)
            '#### 登録した項目を削除
            lstTables.Items.RemoveAt(intPos)

        Catch ex As Exception

        End Try

        ' 選択項目を解除
        lstTables.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Moves every table from lstTables to lstCreate.
    ''' </summary>
    Private Sub cmdAddAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddAll.Click
        If lstTables.Items.Count = 0 Then
            Return
        End If

        Dim intPos As Integer = 0
        Try
            '' ソートを一時的に無効にする
            lstCreate.Sorted = False
            For intPos = 0 To lstTables.Items.Count - 1
                Call basCommForm.pAddListBoxItem(CStr(lstTables.Items(intPos)), lstCreate, True, False, True, False, False, False, True)
            Next
            '#### 登録した項目を全削除
            lstTables.Items.Clear()

        Catch ex As Exception

        End Try

        ' Runs even after an exception, so lstCreate is never left unsorted.
        lstCreate.Sorted = True

        ' 選択項目を解除
        lstTables.SelectedIndex = -1
        lstCreate.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Moves the selected table back from lstCreate to lstTables, mirroring cmdAdd1_Click.
    ''' </summary>
    Private Sub cmdDel1_Click(sender As System.Object, e As System.EventArgs) Handles cmdDel1.Click
        If lstCreate.Items.Count = 0 Then
            Return
        End If

        '' 選択がなければ、処理しない
        If lstCreate.SelectedIndex = -1 Then
            Return
        End If

        Dim intPos As Integer = lstCreate.SelectedIndex
        Try
            Call basCommForm.pAddListBoxItem(lstCreate.Text, lstTables, True, False, True, False, False, False, True)
            '#### 登録した項目を削除
            lstCreate.Items.RemoveAt(intPos)

        Catch ex As Exception

        End Try

        ' 選択項目を解除
        lstCreate.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Moves every table back from lstCreate to lstTables, with sorting off during the adds as in
    ''' cmdAddAll_Click.
    ''' </summary>
    Private Sub cmdDelAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelAll.Click
        If lstCreate.Items.Count = 0 Then
            Return
        End If

        Dim intPos As Integer = 0
        Try
            '' ソートを一時的にOFFにする
            lstTables.Sorted = False
            For intPos = 0 To lstCreate.Items.Count - 1
                Call basCommForm.pAddListBoxItem(CStr(lstCreate.Items(intPos)), lstTables, True, False, True, False, False, False, True)
            Next
            '#### 登録した項目を全削除
            lstCreate.Items.Clear()

        Catch ex As Exception

        End Try

        ' ソート復元
        lstTables.Sorted = True

        ' 選択項目を解除
        lstTables.SelectedIndex = -1
        lstCreate.SelectedIndex = -1
    End Sub

    ''' <summary>条件クリア</summary>
    Private Sub lblDisp_DoubleClick(sender As Object, e As System.EventArgs) Handles lblDisp.DoubleClick
        ' Double-clicking the label clears the table name filter. The list changes only on the
        ' next reload.
        txtHeader.Text = ""
        txtHeader.Focus()
    End Sub
    ''' <summary>BD接続情報設定</summary>
    Private Sub lstDbListPostgreSQL_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lstDbListPostgreSQL.DoubleClick
        ' Ignored until the form has been shown once.
        If (mbolShown = False) Then
            Return
        End If
        If lstDbListPostgreSQL.Items.Count = 0 Then
            Return
        End If
        '' 選択がなければ、処理しない
        If lstDbListPostgreSQL.SelectedIndex = -1 Then
            Return
        End If

        ' 区切り文字 Tab
        Dim strWk() As String = lstDbListPostgreSQL.Text.Split(vbTab)
        If strWk.Length = 5 Then
            '#### DBの接続先情報を設定
            With txtNpgSQLHostName
                .Text = strWk(0).Trim
            End With
            With txtNpgSQLPort
                .Text = strWk(4).Trim
            End With
            With txtNpgSQLUserName
                .Text = strWk(1).Trim
            End With
            With txtNpgSQLPassword
                .Text = strWk(2).Trim
            End With
            With txtNpgSQLDbName
                .Text = strWk(3).Trim
            End With
        End If

        '' フォーカスをDB接続情報へ
        txtNpgSQLHostName.Focus()

        '#### DB VIEW リスト非表示
        lstDbListPostgreSQL.Visible = False

        '#### DB Connection
        Call cmdPostgreSQLConnect_Click(sender, e)

    End Sub
    ''' <summary>[除外対象を含む]変更</summary>
    Private Sub chkHiddenNo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkHiddenNo.CheckedChanged
        ' A checked box is shown with a light green back colour; unchecking it restores the form
        ' colour. The next four handlers do the same for their boxes.
        If chkHiddenNo.Checked = True Then
            chkHiddenNo.BackColor = Color.LightGreen
        Else
            chkHiddenNo.BackColor = Me.BackColor
        End If
    End Sub
    ''' <summary>[INSERT]変更</summary>
    Private Sub chkINSERT_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkINSERT.CheckedChanged
        If chkINSERT.Checked = True Then
            chkINSERT.BackColor = Color.LightGreen
        Else
            chkINSERT.BackColor = Me.BackColor
        End If
    End Sub
    ''' <summary>[UPDATE]変更</summary>
    Private Sub chkUPDATE_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkUPDATE.CheckedChanged
        If chkUPDATE.Checked = True Then
            chkUPDATE.BackColor = Color.LightGreen
        Else
            chkUPDATE.BackColor = Me.BackColor
        End If
    End Sub
    ''' <summary>[DELETE]変更</summary>
    Private Sub chkDELETE_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDELETE.CheckedChanged
        If chkDELETE.Checked = True Then
            chkDELETE.BackColor = Color.LightGreen
        Else
            chkDELETE.BackColor = Me.BackColor
        End If
    End Sub
    ''' <summary>[PARTITION]変更</summary>
    Private Sub chkPartiton_CheckedChanged(sender As Object, e As EventArgs) Handles chkPartiton.CheckedChanged
        If chkPartiton.Checked = True Then
            chkPartiton.BackColor = Color.LightGreen
        Else
            chkPartiton.BackColor = Me.BackColor
        End If
    End Sub

    ''' <summary>[PostgreSQL Table List]オーナードロー処理</summary>
    Private Sub lstTables_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstTables.DrawItem
        ' Index is -1 when the list is painted with no items. There is nothing to draw.
        If e.Index = -1 Then
            Return
        End If

        Try
            Dim MyBrush As System.Drawing.Brush
            ' Default brush in the list's fore colour. It is replaced with blue only for
            ' highlighted rows.
            MyBrush = New SolidBrush(lstTables.ForeColor)

            Dim strWork As String = CStr(lstTables.Items(e.Index))

            e.DrawBackground()

            '-- TRIGGER 設定がある場合には青字にする
            If strWork.IndexOf(basPostgreSQL.pMSG_TRIGGER) = -1 Or (e.State And DrawItemState.Selected) <> 0 Then
                'NoAction
            Else
                MyBrush = System.Drawing.Brushes.Blue
                ' The pink fill is drawn over the background and before the text, so the text
                ' stays readable on top.
                e.Graphics.FillRectangle(Brushes.LightPink, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End If

            e.Graphics.DrawString(CStr(lstTables.Items(e.Index)), _
                                    e.Font, _
                                    MyBrush, _
                                    New RectangleF(e.Bounds.X, e.Bounds.Y, _
                                                  e.Bounds.Width, e.Bounds.Height))

            ' Drawing errors are swallowed so a bad item cannot break painting of the whole list.
            e.DrawFocusRectangle()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>[PostgreSQL Table Create]オーナードロー処理</summary>
    Private Sub lstCreate_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstCreate.DrawItem
        ' Same drawing rules as lstTables_DrawItem, applied to lstCreate.
        If e.Index = -1 Then
            Return
        End If

        Try
            Dim MyBrush As System.Drawing.Brush
            MyBrush = New SolidBrush(lstCreate.ForeColor)

            Dim strWork As String = CStr(lstCreate.Items(e.Index))

            e.DrawBackground()

            '-- TRIGGER 設定がある場合には青字にする
            If strWork.IndexOf(basPostgreSQL.pMSG_TRIGGER) = -1 Or (e.State And DrawItemState.Selected) <> 0 Then
                'NoAction
            Else
                MyBrush = System.Drawing.Brushes.Blue
                e.Graphics.FillRectangle(Brushes.LightPink, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End If

            e.Graphics.DrawString(CStr(lstCreate.Items(e.Index)), _
                                    e.Font, _
                                    MyBrush, _
                                    New RectangleF(e.Bounds.X, e.Bounds.Y, _
                                                  e.Bounds.Width, e.Bounds.Height))

            e.DrawFocusRectangle()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>Log Trg Checkについて、オーナードロー処理</summary>
    Private Sub lstCheckTrg_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstCheckTrg.DrawItem
        ' Same drawing rules applied to the check-result list. Lines there that contain the marker
        ' get the same highlight.
        If e.Index = -1 Then
            Return
        End If

        Try
            Dim MyBrush As System.Drawing.Brush
            MyBrush = New SolidBrush(lstCheckTrg.ForeColor)

            Dim strWork As String = CStr(lstCheckTrg.Items(e.Index))

            e.DrawBackground()

            '-- TRIGGER 設定がある場合には青字にする
            If strWork.IndexOf(basPostgreSQL.pMSG_TRIGGER) = -1 Or (e.State And DrawItemState.Selected) <> 0 Then
                'NoAction
            Else
                MyBrush = System.Drawing.Brushes.Blue
                e.Graphics.FillRectangle(Brushes.LightPink, New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End If

            e.Graphics.DrawString(CStr(lstCheckTrg.Items(e.Index)), _
                                    e.Font, _
                                    MyBrush, _
                                    New RectangleF(e.Bounds.X, e.Bounds.Y, _
                                                  e.Bounds.Width, e.Bounds.Height))

            e.DrawFocusRectangle()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>[設置先フォルダ]ドラッグドロップ Text()</summary>
    Private Sub txtFolderPut_DragDrop(sender As Object, e As DragEventArgs) Handles txtFolderPut.DragDrop
        ' ドロップされたファイルの一覧を取得
        Dim fNames() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

        Dim ret As FileAttributes

        Dim strWork As String = "ファイルは設定できません."
        Dim i As Integer = 0

        ' Lets the drop animation end before any message box appears.
        Application.DoEvents()

        ' ディレクトリでない場合には，エラーメッセージを出す．
        If fNames.Length > 1 Then
            '  '### 複数のファイルがドロップされてきた場合
            strWork = "複数のフォルダは設定できません."
            MessageBox.Show(Me, strWork, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            ' ####### 属性を取得
            ret = IO.File.GetAttributes(fNames(0))
            'フォルダのみを取り扱う
            If (ret And FileAttributes.Directory) = FileAttributes.Directory Then
                txtFolderPut.Text = fNames(0)
            Else
                strWork = "ファイルは設定できません."
                ' Marks the file case so its warning is shown after the branch.
                i = 1
            End If

            If i = 1 Then
                MessageBox.Show(Me, strWork, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        '#### フォーカスを、最後にしておく
        txtFolderPut.Focus()

        '#### ボタンを有効にする
        basCommForm.pEnabledCommandButton(Me, True, False, True)
        basCommForm.pShowMessageLabel(Me, lblMessage, False, "取得中です...", 3)
        Application.DoEvents()
    End Sub

    ''' <summary>[設置先フォルダ]ドラッグドロップ Text()</summary>
    Private Sub txtFolderPut_DragEnter(sender As Object, e As DragEventArgs) Handles txtFolderPut.DragEnter
        ' ファイルがドラッグされている場合
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' ドラッグされたデータ形式を調べ、ファイルのとき
            ' below shows the effects users can see when dragging
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ''' <summary>ListBox & Log にメッセージ追加</summary>
    ''' <param name="strMsg"></param>
    ''' <param name="bolDateSet"></param>
    ''' <param name="bolErr"></param>
    ''' <remarks></remarks>
    Private Sub AddLog(ByVal strMsg As String, ByVal bolDateSet As Boolean, Optional ByVal bolErr As Boolean = False)
        ' Appends one line to lstLog. With a date: "yyyy/MM/dd HH:mm:ss : " plus an optional
        ' "[ERROR] : " and the message. Without a date the line is indented five spaces. Example:
        ' AddLog("x", False, True) adds "     [ERROR] : x".
        Dim strErr As String = ""
        Dim strToday As String = Now.ToString("yyyy/MM/dd HH:mm:ss")

        If bolErr = True Then
            strErr = "[ERROR] : "
        End If

        ' メッセージ追加
        If bolDateSet = False Then
            lstLog.Items.Add(Space(5) & strErr & strMsg)
        Else
            lstLog.Items.Add(strToday & " : " & strErr & strMsg)
        End If

        ' 最終を選択
        lstLog.SelectedIndex = lstLog.Items.Count - 1
    End Sub

    ''' <summary>BD接続情報を復元</summary>
    ''' <param name="eGS">eGet(取得)/eSave(保存)</param>
    ''' <remarks></remarks>
    Private Sub GetSaveFormDBListPostgreSQL(ByVal eGS As basComm.eGetSave)
        '#### BD接続情報を復元
        Dim strFileName As String = ""

        '### ファイル名
        Dim strPathFileName As String = basFile.pGetPath2GalratecAppSettingExeRoute()
        Dim strWork As String = ""
        Dim strWk() As String = Nothing
        Dim intPos As Integer = 0
        strFileName = basFile.pAdd_PathFileNet(strPathFileName, Me.Name & ".DbListPostgreSQL.ini")

        If eGS = basComm.eGetSave.eGet Then

            '#### Normal
            '' 設定フォルダにあるものを復元する
            lstDbListPostgreSQL.Items.Clear()
            ' Sorting is off while lines are added and turned on once after reading, so the list
            ' ends up sorted even if reading fails part-way.
            lstDbListPostgreSQL.Sorted = False
            If File.Exists(strFileName) = True Then
                Dim objReader As New StreamReader(strFileName, Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strWork = objReader.ReadLine()
                        If strWork Is Nothing Then
                            Exit Do
                        End If

                        ' ##### 特殊文字を排除 20160602 ADD BEGIN
                        strWork = basComm.pIn2String(strWork, False, "", False)
                        ' ##### 特殊文字を排除 20160602 ADD END

                        Select Case True
                            ' Lines starting with '#' (the header written on save) and blank lines
                            ' are skipped.
                            Case strWork.IndexOf("#") = 0
                                'NoAction
                            Case strWork.Length = 0
                                'NoAction
                            Case Else
                                ' The third field, the password, is saved encrypted.
                                strWk = strWork.Split(vbTab)
                                ' Only five-field lines get their third field through
                                ' pUnprotectString, with padding put back in front; other lines
                                ' are added unchanged. The list therefore holds plain field
                                ' values, and saving reverses this.
                                If strWk.Length = 5 Then strWk(2) = mSPACE100 & basComm.pUnprotectString(strWk(2).Trim)
                                lstDbListPostgreSQL.Items.Add(String.Join(vbTab, strWk))
                        End Select
                    Loop Until strWork Is Nothing

                Catch ex As Exception
                Finally
                    ' Closed in Finally, so the file is released even when a line fails to parse.
                    objReader.Close()
                End Try

                '#### LIST BOX のソートを有効にする.
                lstDbListPostgreSQL.Sorted = True
            End If
        Else
            '#### Normal
            '' すでにファイルがある場合には、削除する
            If File.Exists(strFileName) = True Then
                ' The old file is deleted and the whole list rewritten in its current order and
                ' content.
                Call File.Delete(strFileName)
            End If
            '' 設定フォルダに作成
            Dim objWrite As New StreamWriter(strFileName, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                ' Header lines start with '#', so the reader above skips them.
                objWrite.WriteLine("#-----------------------------------")
                objWrite.WriteLine("# App Name    : " & basFile.pGetAppExeName())
                objWrite.WriteLine("# App Version : " & basComm.pGetAppVersion(True))
                objWrite.WriteLine("#-----------------------------------")
                objWrite.WriteLine("")

                For intPos = 0 To lstDbListPostgreSQL.Items.Count - 1
                    strWk = CStr(lstDbListPostgreSQL.Items(intPos)).Split(vbTab)
                    ' The padding is trimmed off and the value passed through pProtectString, then
                    ' padding is put back. Reading removes it again with Trim.
                    If strWk.Length = 5 Then strWk(2) = mSPACE100 & basComm.pProtectString(strWk(2).Trim)
                    objWrite.WriteLine(String.Join(vbTab, strWk))
                Next

            Catch ex As Exception
            Finally
                objWrite.Close()
            End Try
        End If

    End Sub

    ''' <summary>共通情報を復元. EXEフォルダに作成</summary>
    ''' <param name="eGS">eGet(取得)/eSave(保存)</param>
    ''' <remarks></remarks>
    Private Sub GetSaveFormSetting(ByVal eGS As basComm.eGetSave)
        '#### 共通情報を復元
        Dim strPath As String = basFile.pGetPath2GalratecAppSettingExeRoute()
        Dim strFile As String = ""
        Dim strWork As String
        Dim intPos As Integer = 0
        Dim strItem As String
        Dim strValue As String = ""
        Dim dblValue As Double = 0
        Dim bolValue As Boolean = False

        '#### ファイル名を決定
        strFile = basFile.pAdd_PathFile(strPath, basFile.pGetApp2RouteExecuteName() & "_" & Me.Name & "_Setting.ini")

        If eGS = basComm.eGetSave.eGet Then
            '#### PostgreSQL接続情報
            txtNpgSQLHostName.Text = ""
            ' Defaults are set before reading, so a missing file or missing key leaves an empty
            ' form with port 5432.
            txtNpgSQLPort.Text = "5432"
            txtNpgSQLUserName.Text = ""
            txtNpgSQLPassword.Text = ""
            txtNpgSQLDbName.Text = ""

            '#### 復元
            If File.Exists(strFile) = False Then
                'NoAction
            Else
                Dim objReader As New StreamReader(strFile, Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strWork = objReader.ReadLine()
                        ' When ReadLine returns Nothing at end of file, the comparison with "" is
                        ' True in VB, so the body is skipped and Loop Until ends the loop.
                        If strWork <> "" Then
                            ' Splits at the first colon, keeping the colon in the key. Example:
                            ' "HOST_NAME:db1" has the colon at 10, giving key "HOST_NAME:" and
                            ' value "db1". A value that contains colons stays whole.
                            intPos = InStr(strWork, ":")
                            If intPos > 0 Then
                                strItem = Mid(strWork, 1, intPos)
                                strValue = Mid(strWork, intPos + 1)
                                '' strValue が UPPER/LOWER のいずれかなので、 UPPER & LOWER で判定することに変更する.
                                If UCase(strValue) = "TRUE" Then
                                    bolValue = True
                                Else
                                    bolValue = False
                                End If

                                ' Every line is converted both to a Boolean and to a number. Each
                                ' key below uses only the form it needs.
                                dblValue = basComm.pIn2Number(strValue)
                                Select Case strItem
                                    Case "HOST_NAME:" : txtNpgSQLHostName.Text = strValue
                                    ' The port goes through pIn2Number and back to text, so a
                                    ' stored "5432" shows as "5432".
                                    Case "PORT:" : txtNpgSQLPort.Text = dblValue.ToString()
                                    Case "USER_NAME:" : txtNpgSQLUserName.Text = strValue
                                    Case "PASSWORD:" : txtNpgSQLPassword.Text = basComm.pUnprotectString(strValue)
                                    Case "DB_NAME:" : txtNpgSQLDbName.Text = strValue
                                    Case Else
                                        'NoAction
                                End Select
                            End If
                        End If
                    Loop Until strWork Is Nothing
                    objReader.Close()
                Catch ex As Exception
                    'NoAction
                End Try
            End If
        Else
            ' If the old file cannot be deleted, saving is skipped and the old contents remain.
            If File.Exists(strFile) = True Then
                '#### いったん削除
                Try
                    File.Delete(strFile)
                Catch ex As Exception
                End Try
                '#### 削除NG
                If File.Exists(strFile) = True Then
                    Return
                End If
            End If
            Dim objWrite As New StreamWriter(strFile, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                ' The header lines match no key when read back. The date line has a colon but its
                ' key is not in the Select Case.
                objWrite.WriteLine("------------------------------------------------------")
                objWrite.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objWrite.WriteLine("------------------------------------------------------")

                '#### PostgreSQL接続情報
                objWrite.WriteLine("HOST_NAME:" & txtNpgSQLHostName.Text.Trim)
                objWrite.WriteLine("PORT:" & txtNpgSQLPort.Text.Trim)
                objWrite.WriteLine("USER_NAME:" & txtNpgSQLUserName.Text.Trim)
                ' The password is saved encrypted for the current user.
                objWrite.WriteLine("PASSWORD:" & basComm.pProtectString(txtNpgSQLPassword.Text.Trim))
                objWrite.WriteLine("DB_NAME:" & txtNpgSQLDbName.Text.Trim)

                objWrite.Close()
            Catch ex As Exception
                'NoAction
            End Try
        End If
    End Sub
    ''' <summary>接続DB単位に、設定を復元</summary>
    ''' <param name="eGS">eGet(取得)/eSave(保存)</param>
    ''' <remarks></remarks>
    Private Sub GetSaveFormSettingConnectDB(ByVal eGS As basComm.eGetSave)
        '#### 共通情報を復元
        Dim strPath As String = basCommForm.pGetFolderSetting()
        Dim strFile As String = GetFileNameToConnectDB() & ".txt"
        Dim strPathFile As String = ""
        Dim strWork As String
        Dim intPos As Integer = 0
        Dim strItem As String
        Dim strValue As String = ""
        Dim dblValue As Double = 0
        Dim bolValue As Boolean = False

        '#### ファイル名を決定
        strPathFile = basFile.pAdd_PathFile(strPath, strFile)

        If eGS = basComm.eGetSave.eGet Then
            ' #### コンポーネントの初期値
            txtHeader.Text = ""
            ' Defaults used when no per-database file exists: name prefixes "trg_", "fnc_trg_" and
            ' "log_", UPDATE and DELETE checked, INSERT unchecked.
            txtTriggerName.Text = "trg_"
            txtFuncName.Text = "fnc_trg_"
            txtLogName.Text = "log_"
            chkHiddenNo.Checked = False
            chkINSERT.Checked = False
            chkUPDATE.Checked = True
            chkDELETE.Checked = True
            chkPartiton.Checked = False

            ' #### 初期の書き込みフォルダを DeskTop にする
            txtFolderPut.Text = basFile.pGetPath2DeskTop()

            '#### 復元
            If File.Exists(strPathFile) = False Then
                'NoAction
            Else
                Dim objReader As New StreamReader(strPathFile, Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strWork = objReader.ReadLine()
                        If strWork <> "" Then
                            intPos = InStr(strWork, ":")
                            If intPos > 0 Then
                                strItem = Mid(strWork, 1, intPos)
                                strValue = Mid(strWork, intPos + 1)
                                '' strValue が UPPER/LOWER のいずれかなので、 UPPER & LOWER で判定することに変更する
                                If UCase(strValue) = "TRUE" Then
                                    bolValue = True
                                Else
                                    bolValue = False
                                End If

                                dblValue = basComm.pIn2Number(strValue)
                                Select Case strItem
                                    Case "HEADER:" : txtHeader.Text = strValue
                                    Case "TRIGGER_NAME:" : txtTriggerName.Text = strValue
                                    Case "FUNCTION_NAME:" : txtFuncName.Text = strValue
                                    Case "LOG_TABLE_NAME:" : txtLogName.Text = strValue
                                    ' Boolean.ToString on save writes "True" or "False". The UCase
                                    ' check above matches either case when read.
                                    Case "CHK_HIDDEN:" : chkHiddenNo.Checked = bolValue
                                    Case "CHK_INSERT:" : chkINSERT.Checked = bolValue
                                    Case "CHK_UPDATE:" : chkUPDATE.Checked = bolValue
                                    Case "CHK_DELETE:" : chkDELETE.Checked = bolValue
                                    Case "CHK_PARTITION:" : chkPartiton.Checked = bolValue
                                    Case "PUT_FOLDER:" : txtFolderPut.Text = strValue
                                    Case Else
                                        'NoAction
                                End Select
                            End If
                        End If
                    Loop Until strWork Is Nothing
                    objReader.Close()
                Catch ex As Exception
                    'NoAction
                End Try
            End If
        Else
            ' As in GetSaveFormSetting, a file that cannot be deleted is left as is and nothing is
            ' saved.
            If File.Exists(strPathFile) = True Then
                '#### いったん削除
                Try
                    File.Delete(strPathFile)
                Catch ex As Exception
                End Try
                '#### 削除NG
                If File.Exists(strPathFile) = True Then
                    Return
                End If
            End If
            Dim objWrite As New StreamWriter(strPathFile, False, Encoding.GetEncoding("Shift-JIS"))
            Try
                objWrite.WriteLine("------------------------------------------------------")
                objWrite.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objWrite.WriteLine("------------------------------------------------------")

                ' ### コンポーネントの情報
                objWrite.WriteLine("HEADER:" & txtHeader.Text.Trim)
                objWrite.WriteLine("TRIGGER_NAME:" & txtTriggerName.Text.Trim)
                objWrite.WriteLine("FUNCTION_NAME:" & txtFuncName.Text.Trim)
                objWrite.WriteLine("LOG_TABLE_NAME:" & txtLogName.Text.Trim)
                objWrite.WriteLine("CHK_HIDDEN:" & chkHiddenNo.Checked.ToString)
                objWrite.WriteLine("CHK_INSERT:" & chkINSERT.Checked.ToString)
                objWrite.WriteLine("CHK_UPDATE:" & chkUPDATE.Checked.ToString)
                objWrite.WriteLine("CHK_DELETE:" & chkDELETE.Checked.ToString)
                objWrite.WriteLine("CHK_PARTITION:" & chkPartiton.Checked.ToString)
                ' The folder is written without Trim, unlike the other text fields.
                objWrite.WriteLine("PUT_FOLDER:" & txtFolderPut.Text.ToString)

                objWrite.Close()
            Catch ex As Exception
                'NoAction
            End Try
        End If
    End Sub

    ''' <summary>接続DB単位に、設定ファイル名を返す. 拡張子以外</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileNameToConnectDB() As String

        '' ホスト名の . を - にする
        Dim strWk As String = txtNpgSQLHostName.Text.Trim.Replace(".", "-") & "_" & txtNpgSQLDbName.Text.Trim

        Return strWk
    End Function

    ''' <summary>非表示対象のテーブル一覧を含むファイル名を返す</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileNameToHiddenTable() As String
        '#### 記録先は、setting フォルダに保持する
        Dim strPath As String = basCommForm.pGetFolderSetting()
        ' Example: "a-b-c_sales" gives "hidden_a-b-c_sales.txt" in the setting folder.
        Dim strFile As String = "hidden_" & GetFileNameToConnectDB() & ".txt"
        Dim strPathFile As String = ""

        strPathFile = basFile.pAdd_PathFileNet(strPath, strFile)

        Return strPathFile
    End Function

    ''' <summary>トリガーファイルの履歴フォルダ名を返す. なければ作成する</summary>
    ''' <returns></returns>
    Private Function GetFolderNameToTrigger() As String
        ' Both folder levels are created on each call, so callers can write into the returned path
        ' at once.
        Dim strFolder As String = basFile.pAdd_PathFileNet(basFile.pGetAppPath(), "TriggerFiles")
        basFile.pCreateFolder(strFolder)

        '#### 接続DB単位のフォルダ
        strFolder = basFile.pAdd_PathFileNet(strFolder, GetFileNameToConnectDB())
        basFile.pCreateFolder(strFolder)

        Return strFolder
    End Function

    ''' <summary>非表示対象ファイルに記録されたテーブル名を呼び取る</summary>
    ''' <param name="rName">ファイル行一覧</param>
    ''' <returns>TRUE(あり)/FALSE(なし)</returns>
    ''' <remarks></remarks>
    Private Function GetHiddenTableList(ByRef rName As List(Of String)) As Boolean
        ' Fills rName with the upper-cased lines of the hidden-table file and returns True when at
        ' least one line was read. A missing file gives an empty list and False, with no message.
        Dim bolRet As Boolean = False

        '#### 記録されたファイル名を決定
        Dim strPathFile As String = GetFileNameToHiddenTable()
        Dim objRead As StreamReader = Nothing
        Dim strWK As String = ""
        Dim strMsg As String = ""

        'ファイル名リストポインタ初期化
        rName = New List(Of String)

        '#### ファイルの存在チェック
        basComm.pRetVal = basFile.pChk_File(strPathFile)

        If basComm.pRetVal = basComm.eRetCode.failed Then
            GoTo Exit_Try
            '--------------------------------------------'
        End If
        Try
            'ファイルをオープンする.(読み込み)
            objRead = New StreamReader(strPathFile, System.Text.Encoding.GetEncoding("Shift-JIS"))

            Do

                strWK = objRead.ReadLine()

                If IsNothing(strWK) Then Exit Do

                Select Case True
                    Case strWK.IndexOf("#") = 0
                        'NoAction
                    Case strWK.Trim.Length = 0
                        'NoAction
                    Case Else
                        ' Upper-cased because NPGGetTableList upper-cases table names before
                        ' comparing, making the match case-insensitive.
                        rName.Add(strWK.ToUpper)
                End Select
            Loop Until strWK Is Nothing

            objRead.Close()
        Catch ex As Exception
            strMsg = "GetHiddenTableList.でエラーがありました."
            strMsg = strMsg & vbCr & vbLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The log line has the CR LF removed so it stays on one line.
            Call AddLog(strMsg.Replace(vbCr & vbLf, ""), True, True)

        End Try
Exit_Try:
        '#### パラメータをチェック
        If rName.Count = 0 Then
            bolRet = False
        Else
            bolRet = True
        End If

        Return bolRet
    End Function

    ''' <summary>PostgreSQLデータベース接続</summary>
    ''' <returns>TRUE(成功)/FALSE(失敗)</returns>
    Private Function NPGDbConnection() As basComm.eRetCode

        '#### ローカル宣言
        Dim pRetCode As basComm.eRetCode = basComm.eRetCode.failed
        Dim strMsg As String = ""
        ' Each field goes through basComm.pIn2String. The port is converted with pIn2Number and
        ' CInt.
        Dim strHost As String = basComm.pIn2String(txtNpgSQLHostName.Text.Trim, False, "", False) ' データベースがあるコンピューターの名前または IP アドレス。
        Dim intPort As Integer = CInt(basComm.pIn2Number(txtNpgSQLPort.Text.Trim))  '（デフォルト = 5432)
        Dim strDbUser As String = basComm.pIn2String(txtNpgSQLUserName.Text.Trim, False, "", False) '接続に使用する PostgreSQL のユーザー名
        Dim strDbPswd As String = basComm.pIn2String(txtNpgSQLPassword.Text.Trim, False, "", False) '接続に使用するパスワード
        Dim strDbName As String = basComm.pIn2String(txtNpgSQLDbName.Text.Trim, False, "", False) '接続に使用するデータベースの名前

        Dim pNpgSQLConnStr As NpgsqlConnectionStringBuilder
        pNpgSQLConnStr = New NpgsqlConnectionStringBuilder

        Dim strDbInfo As String = ""

        ' 入力チェック
        lstDbListPostgreSQL.Visible = False

        mbolConnectDB = False

        ' Builds the history entry in the layout lstDbListPostgreSQL_DoubleClick splits: host
        ' padded to 20, user, then password, database and port each after the 100-space padding.
        strDbInfo = basComm.pAddRightSpace(strHost, 20)
        strDbInfo = strDbInfo & vbTab & strDbUser
        strDbInfo = strDbInfo & vbTab & mSPACE100 & strDbPswd
        strDbInfo = strDbInfo & vbTab & mSPACE100 & strDbName
        strDbInfo = strDbInfo & vbTab & mSPACE100 & intPort.ToString

        With pNpgSQLConnStr
            .Host = strHost
            .Port = intPort
            .Username = strDbUser
            .Password = strDbPswd
            .Database = strDbName
        End With


        Try
            ' A new connection object is built from the builder's string each time. The old object
            ' in mNpgSQLConn is only replaced here, not closed.
            mNpgSQLConn = New NpgsqlConnection(pNpgSQLConnStr.ConnectionString)
            Call mNpgSQLConn.Open()
            mbolConnectDB = True
            pRetCode = basComm.eRetCode.ok

            ' ### 接続し成功時の接続情報をリストに積む.
            basCommForm.pAddListBoxItem(strDbInfo, lstDbListPostgreSQL, True, False, True, False, False, False, True)

            AddLog("PostgreSQL.に接続しました.", True)
            AddLog(strHost & " : " & strDbName, False)
            Exit Try
            '------------------------------------'

        Catch ex As NpgsqlException
            strMsg = "NPGDbConnection.でエラーがありました."
            strMsg = strMsg & vbCr & vbLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            AddLog(strMsg.Replace(vbCr & vbLf, ""), True, True)
            AddLog(strHost & " : " & strDbUser, False)

        Catch ex As Exception
            strMsg = "NPGDbConnection.でエラーがありました."
            strMsg = strMsg & vbCr & vbLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            AddLog(strMsg.Replace(vbCr & vbLf, ""), True, True)
            AddLog(strHost & " : " & strDbUser, False)

        End Try

        '#### 返却
        Return pRetCode

    End Function

    ''' <summary>
    ''' PostgreSQL Table List
    ''' </summary>
    ''' <returns></returns>
    Private Function NPGGetTableList() As basComm.eRetCode

        '#### ローカル宣言
        Dim pRetCode As basComm.eRetCode = basComm.eRetCode.failed
        ' Starts as failed. It becomes ok only after all rows are read, so an empty result or an
        ' exception returns failed.
        Dim strMsg As String = ""
        Dim strTrg As String = ""
        Dim strSql As String = ""

        Dim objCmd As New NpgsqlCommand
        Dim objReader As NpgsqlDataReader = Nothing
        Dim strTable As String = ""

        Dim listHidden As New List(Of String)
        Dim bolSetHidden As Boolean = False
        Dim bolHidden As Boolean = False
        ' Upper-cased so it matches the upper-cased table names below.
        Dim strDispHeader As String = Me.txtHeader.Text.Trim.ToUpper
        Dim bolSetHead As Boolean = False
        Dim intCount As Integer = 0
        Dim intPos As Integer = 0

        '#### Table List 一覧を初期化
        lstTables.Items.Clear()
        ' Sorting is off while rows are added and turned on at Exit_Try, which every path reaches.
        ' lstCreate is emptied too, so the two lists never share a table.
        lstTables.Sorted = False
        ' #### Create List 一覧を初期化
        lstCreate.Items.Clear()

        ' #### Header の設定
        If strDispHeader.Length = 0 Then
            bolSetHead = False
        Else
            bolSetHead = True
        End If

        ' #### Hiddenを含めず取得する ?
        If chkHiddenNo.Checked = True Then
            ' Nothing
        Else
            ' The hidden-table file is read only when "include hidden" is unchecked. When it is
            ' checked, bolSetHidden stays False and no prefixes are applied.
            bolSetHidden = GetHiddenTableList(listHidden)
        End If

        '#### トリガー作成件数を初期化
        lblCountTrigger.Text = ""

        Try
            objCmd.Connection = mNpgSQLConn

            ' Lists user tables from pg_stat_user_tables. TRG is the table name when
            ' information_schema.triggers has at least one trigger on it, otherwise ''. Tables
            ' that appear as a child in pg_inherits are dropped by "p.oid is null", so only tables
            ' without a parent are listed. GROUP BY folds the duplicate rows the pg_description
            ' join can produce.
            strSql = " SELECT " & vbCrLf
            strSql = strSql & "  TABLE_NAME" & vbCrLf
            strSql = strSql & " ,TRG" & vbCrLf
            strSql = strSql & " FROM (" & vbCrLf
            strSql = strSql & " SELECT" & vbCrLf
            strSql = strSql & "  t.relname  as TABLE_NAME" & vbCrLf
            strSql = strSql & " ,COALESCE(tr.TABLE_NAME, '') as TRG" & vbCrLf
            strSql = strSql & " FROM " & vbCrLf
            strSql = strSql & "    pg_stat_user_tables as t" & vbCrLf
            strSql = strSql & "    LEFT OUTER JOIN(" & vbCrLf
            strSql = strSql & "        SELECT " & vbCrLf
            strSql = strSql & "        event_object_table as TABLE_NAME" & vbCrLf
            strSql = strSql & "        From information_schema.triggers" & vbCrLf
            strSql = strSql & "        group by event_object_table" & vbCrLf
            strSql = strSql & "    ) as tr" & vbCrLf
            strSql = strSql & "        ON t.relname = tr.TABLE_NAME" & vbCrLf
            strSql = strSql & "    LEFT OUTER JOIN pg_description As d" & vbCrLf
            strSql = strSql & "        On t.relid = d.objoid" & vbCrLf
            strSql = strSql & "    LEFT OUTER JOIN(" & vbCrLf
            strSql = strSql & "        SELECT " & vbCrLf
            strSql = strSql & "            pt.oid " & vbCrLf
            strSql = strSql & "        FROM " & vbCrLf
            strSql = strSql & "            pg_class b" & vbCrLf
            strSql = strSql & "            INNER JOIN pg_inherits i " & vbCrLf
            strSql = strSql & "                on i.inhparent = b.oid" & vbCrLf
            strSql = strSql & "            INNER JOIN  pg_class pt " & vbCrLf
            strSql = strSql & "                on pt.oid = i.inhrelid" & vbCrLf
            strSql = strSql & "        GROUP BY pt.oid" & vbCrLf
            strSql = strSql & "        ) as p" & vbCrLf
            strSql = strSql & "       ON t.relid = p.oid" & vbCrLf
            strSql = strSql & " WHERE p.oid is null" & vbCrLf
            strSql = strSql & " ) " & vbCrLf
            strSql = strSql & " GROUP BY TABLE_NAME,TRG" & vbCrLf
            strSql = strSql & " ORDER BY TABLE_NAME " & vbCrLf

            If mbolDebugMode = True Then
                ' In debug mode the SQL is written with its line breaks kept. Only the executed
                ' copy is flattened.
                basComm.pPutStringToFile(strSql, "sql_", False)
            End If

            ' CR LF pairs become spaces, so the command is sent as one line with the same meaning.
            objCmd.CommandText = strSql.Replace(vbCrLf, " ")
            objReader = objCmd.ExecuteReader(Data.CommandBehavior.Default)
            ' An empty result logs a message and leaves through Exit_Try with failed. The lists
            ' stay empty and the count shows 0.
            If objReader.HasRows = False Then
                strMsg = ".にテーブルはありませんでした."
                Call AddLog(strMsg, False, True)
                objReader.Close()
                GoTo Exit_Try
            End If
            ''　カラムを一覧に追加
            While objReader.Read()
                '' カラムが取得できたら、一覧表に表示
                bolHidden = False
                strTable = basComm.pIn2String(objReader.Item("TABLE_NAME"), False, "", False).ToUpper

                ' ### HEADER 指定がある場合
                If bolSetHead = True Then
                    ' Header filter matches anywhere in the name. Example: header "LOG" keeps
                    ' "T_LOG_A" and "LOG_B" and drops "ORDERS".
                    If strTable.IndexOf(strDispHeader) > -1 Then
                        bolHidden = False   ' 表示する
                    Else
                        bolHidden = True    ' 除外する
                    End If
                End If

                If bolHidden = True Then
                    GoTo LOOP_NEXT
                End If

                ' ### HIDDEN 指定がある場合
                If bolSetHidden = False Then
                Else
                    For intPos = 0 To listHidden.Count - 1
                        ' Hidden entries are prefixes: IndexOf = 0 means the name starts with the
                        ' entry. Example: entry "TMP" hides "TMP_A" but not "A_TMP". The first
                        ' matching entry stops the scan.
                        If strTable.IndexOf(listHidden(intPos)) = 0 Then
                            bolHidden = True
                            Exit For
                        End If
                    Next
                End If

                If bolHidden = True Then
                    GoTo LOOP_NEXT
                End If

                ' 操作対象とするか ?
                If basComm.pIn2String(objReader.Item("TRG"), False, "", False).Length = 0 Then
                    strTrg = ""
                Else
                    strTrg = basPostgreSQL.pMSG_TRIGGER
                    intCount = intCount + 1
                End If

                ' Item layout: upper-cased name, 100 spaces, a tab, then the marker or nothing.
                ' NPGCreateTrigger takes the text before the tab and trims it to get the name
                ' back.
                lstTables.Items.Add(strTable & mSPACE100 & vbTab & strTrg)
LOOP_NEXT:
            End While
            objReader.Close() 'Reader閉じる
            pRetCode = basComm.eRetCode.ok
        Catch ex As Exception
            strMsg = "NPGGetTableList.でエラーがありました."
            strMsg = strMsg & vbCr & vbLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Call AddLog(strMsg.Replace(vbCr & vbLf, "."), True, True)

        End Try

Exit_Try:

        lstTables.Sorted = True

        ' #### Trigger作成件数を表示
        lblCountTrigger.Text = intCount.ToString("#,0")

        '#### 返却
        Return pRetCode

    End Function

    ''' <summary>トリガー作成</summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function NPGCreateTrigger() As basComm.eRetCode
        ' Builds one script for all tables in lstCreate. It writes the script to the output
        ' folder, then copies it to the history folder. Returns ok only if both file steps finish.
        Dim pRetCode As basComm.eRetCode = basComm.eRetCode.failed

        '#### ローカル宣言
        Dim strMsg As String = ""
        Dim strWork As String = ""
        Dim strSplitBKT() As String = Nothing
        Dim listTable As New List(Of String) ' 操作対象テーブル
        Dim listTrigger As New List(Of String)  ' 出力内容
        Dim ofs As IO.StreamWriter = Nothing

        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim l As Integer = 0

        Dim strTable As String = ""
        Dim listFields As New List(Of basPostgreSQL.pinfFields)
        Dim infField As New basPostgreSQL.pinfFields

        Dim strHead5 As String = Space(5)
        Dim strHead7 As String = Space(7)
        Dim strHead10 As String = Space(10)

        Dim listMode As New List(Of String)

        ' Prefixes are lower-cased. Table names taken from lstCreate keep the upper case given by
        ' NPGGetTableList.
        Dim strTrigger As String = txtTriggerName.Text.Trim.ToLower
        Dim strFunc As String = txtFuncName.Text.Trim.ToLower
        Dim strLog As String = txtLogName.Text.Trim.ToLower
        Dim strTrgTblName As String = ""
        Dim strTrgFncName As String = ""
        Dim strLogTblName As String = ""
        Dim intError As Integer = 0

        Dim strPutFolder As String = txtFolderPut.Text.Trim
        Dim strFileName As String = "sqlTrigger"
        ' History copy name, for example sqlTrigger_ followed by yyyyMMddHHmmss and .txt. The
        ' script in the output folder always keeps the fixed name sqlTrigger.txt and is
        ' overwritten each time.
        Dim strFileNameTS As String = "sqlTrigger_" & Now.ToString("yyyyMMddHHmmss")
        Dim strPathFile As String = basFile.pAdd_PathFileNet(strPutFolder, strFileName & ".txt")
        Dim strPathFileLog As String = basFile.pAdd_PathFileNet(GetFolderNameToTrigger(), strFileNameTS & ".txt")

        ' #### プログレスバーの初期設定
        objProgressBar.Minimum = 0
        ' The bar's range is the number of tables to process.
        objProgressBar.Maximum = lstCreate.Items.Count
        objProgressBar.Value = 0
        objProgressBar.Visible = True

        ' Sorting lstCreate here fixes the order in which tables appear in the script.
        lstCreate.Sorted = True

        ' ##### App/処理を成立
        Application.DoEvents()

        ' Modes are kept in a fixed order, INSERT, UPDATE, DELETE. This order sets both the
        ' IF/ELSIF branch order and the order in the AFTER clause.
        If chkINSERT.Checked = True Then
            listMode.Add("INSERT")
        End If
        If chkUPDATE.Checked = True Then
            listMode.Add("UPDATE")
        End If
        If chkDELETE.Checked = True Then
            listMode.Add("DELETE")
        End If

        ' ##### TRIGGER_NAME
        strTrigger = basPostgreSQL.pChkLast1(strTrigger)
        strFunc = basPostgreSQL.pChkLast1(strFunc)
        strLog = basPostgreSQL.pChkLast1(strLog)

        Try
            For j = 0 To lstCreate.Items.Count - 1

                ' ##### テーブル名にタグがあるので、タグを除く
                strWork = CStr(lstCreate.Items(j))
                strSplitBKT = strWork.Split(vbTab)
                strTable = strSplitBKT(0).Trim

                'テーブル一覧リストに項目追加
                listTable.Add(strTable)

                ' Each name is prefix plus table name. Example: "trg_" and "ORDERS" give trigger
                ' "trg_ORDERS"; "log_" gives log table "log_ORDERS".
                strTrgFncName = strFunc & strTable
                strTrgTblName = strTrigger & strTable
                strLogTblName = strLog & strTable

                ' Fills listFields with the table's columns. On failure strMsg holds the reason.
                basComm.pRetVal = basPostgreSQL.pPostgreSQLTableNmToFieldInfo(mNpgSQLConn, strTable, listFields, strMsg)

                ' #### ファイルへの書き込み
                listTrigger.Add("-- ")
                listTrigger.Add("-- " & strTable)
                listTrigger.Add("-- ")
                listTrigger.Add("")

                ' A table whose columns cannot be read gets error comment lines in the script and
                ' is otherwise skipped. It is still listed in the header, and the file is still
                ' written.
                If basComm.pRetVal = basComm.eRetCode.failed Then
                    intError = intError + 1
                    listTrigger.Add("-- [ERROR] : [Information_schema.columns]の取得に失敗しました.")
                    listTrigger.Add("-- [ERROR] : " & strMsg)
                    listTrigger.Add("-- ")
                    Continue For
                End If

                '#### 既存のものがあれば削除
                listTrigger.Add("-- 既存のものがあれば削除する...")
                ' The DROP statements come first, so running the script again replaces the old
                ' trigger and function. The log table itself is not dropped.
                listTrigger.Add("DROP TRIGGER IF EXISTS " & strTrgTblName & " ON " & strTable & ";")
                listTrigger.Add("DROP FUNCTION IF EXISTS " & strTrgFncName & ";")
                listTrigger.Add("")
                ' ####  LOG TABLE の作成 ####
                listTrigger.Add("-- 履歴(ログ)テーブルを作成する.")
                listTrigger.Add("-- 履歴(ログ)テーブルには、PRIMARY KEYおよびINDEXは作成しません.")
                listTrigger.Add("-- 必要なときは、適時作成してください.")
                listTrigger.Add("")
                ' The log table holds a timestamp, the operation name, then one column per source
                ' column with the same type. Every column is nullable and there are no keys.
                listTrigger.Add("CREATE TABLE " & strLogTblName)
                listTrigger.Add(" ( ")
                listTrigger.Add(strHead5 & "  log_ymd timestamp with time zone NULL ")
                listTrigger.Add(strHead5 & ", tg_mode varchar(10) NULL ")
                ' メインテーブルのフィールド名(DBのカラムではない)を命令に積む
                For k = 0 To listFields.Count - 1
                    infField = listFields(k)
                    ' A size follows the type name. There is none when all three values are zero,
                    ' nor for a type other than numeric without a character length (int4, float8).
                    ' For numeric, precision and scale are used: precision 10 and scale 2 give
                    ' "numeric (10,2)", and scale 0 gives "(10)". Otherwise the character length is
                    ' used: 50 gives "varchar (50)".
                    strWork = strHead5 & ", " & infField.strFieldNm.Trim & " " & infField.strUdtName.Trim

                    ' ########## 固定長枠の指定方法 ##########
                    ' #### 固定長枠の指定なし ###
                    If (infField.intCharacterLength = 0) And (infField.intNumericPrecision = 0) And (infField.intNumericScale = 0) Then
                        'NoAction
                        ' #### integer,bigint
                    ElseIf infField.intCharacterLength = 0 And infField.strUdtName.Trim <> "numeric" Then
                        'NoAction
                        ' #### numeric
                    ElseIf infField.intCharacterLength = 0 Then
                        'intNumericScale
                        If infField.intNumericScale = 0 Then
                            strWork = strWork & " (" & infField.intNumericPrecision & ") "
                        Else
                            strWork = strWork & " (" & infField.intNumericPrecision & "," & infField.intNumericScale & ") "
                        End If
                        ' #### varchar,char
                    Else
                        strWork = strWork & " (" & infField.intCharacterLength & ") "
                    End If

                    ' Each field line begins with a comma, following log_ymd and tg_mode, so the
                    ' list stays well formed.
                    strWork = strWork & " NULL "
                    listTrigger.Add(strWork)

                Next
                listTrigger.Add(" )")
                ' When checked, the log table is declared partitioned by range on log_ymd. The
                ' partitions themselves are not part of this script.
                If chkPartiton.Checked = True Then
                    listTrigger.Add("PARTITION BY RANGE (log_ymd) ")
                End If
                listTrigger.Add(" ;")
                listTrigger.Add("")

                ' ####  トリガープロシージャを作成する
                listTrigger.Add("-- トリガープロシージャを作成する.")
                listTrigger.Add("")
                ' The body is quoted with $$, so quotes inside it need no escaping.
                listTrigger.Add("CREATE Or REPLACE FUNCTION " & strTrgFncName & "() RETURNS TRIGGER AS $$")
                listTrigger.Add("DECLARE")
                listTrigger.Add(strHead5 & strTrgFncName & "_id bigint;")
                listTrigger.Add("BEGIN")
                ' The first mode opens IF TG_OP = '<mode>' and each later one ELSIF TG_OP = '<mode>',
                ' so every firing is logged under its own operation.
                For k = 0 To listMode.Count - 1
                    If k = 0 Then
                        listTrigger.Add(strHead5 & "IF (TG_OP = '" & listMode(k) & "') THEN")
                    Else
                        listTrigger.Add(strHead5 & "ELSIF (TG_OP = '" & listMode(k) & "') THEN")
                    End If
                    ' Each branch inserts the current time, the operation name as a literal, and,
                    ' for each source column, its value from OLD.
                    listTrigger.Add(strHead7 & "INSERT INTO " & strLogTblName & " (")

                    listTrigger.Add(strHead10 & " log_ymd")
                    listTrigger.Add(strHead10 & ",tg_mode")
                    ' メインテーブルのフィールド名(DBのカラムではない)を命令に積む
                    For l = 0 To listFields.Count - 1
                        infField = listFields(l)
                        listTrigger.Add(strHead10 & "," & infField.strFieldNm)
                    Next
                    listTrigger.Add(strHead7 & ") VALUES (")
                    listTrigger.Add(strHead10 & "  CURRENT_TIMESTAMP ")
                    listTrigger.Add(strHead10 & ",'" & listMode(k) & "'")
                    For l = 0 To listFields.Count - 1
                        infField = listFields(l)
                        listTrigger.Add(strHead10 & ",OLD." & infField.strFieldNm)
                    Next
                    listTrigger.Add(strHead7 & ");")
                Next
                ' One "end if" closes the IF/ELSIF chain opened by the first mode.
                listTrigger.Add(strHead5 & "end if;")
                ' The trigger is declared AFTER ... FOR EACH ROW, and PostgreSQL ignores the
                ' return value of such triggers, so NULL is enough.
                listTrigger.Add("RETURN NULL;")
                listTrigger.Add("END")
                listTrigger.Add("$$ LANGUAGE plpgsql;")
                listTrigger.Add("")

                ' ####  トリガーを作成する
                listTrigger.Add("-- トリガーを作成する.")
                listTrigger.Add("")
                listTrigger.Add("CREATE TRIGGER " & strTrgTblName)
                ' Modes are joined with " OR " and followed by the table. Example: UPDATE and
                ' DELETE give "AFTER  UPDATE OR DELETE ON ORDERS", with two spaces after AFTER
                ' from the concatenation.
                strWork = "AFTER "
                If listMode.Count = 0 Then
                    strWork = strWork & " " & listMode(0)
                Else
                    strWork = strWork & " " & String.Join(" OR ", listMode) & " ON " & strTable
                End If
                listTrigger.Add(strWork)
                listTrigger.Add("FOR EACH ROW EXECUTE PROCEDURE " & strTrgFncName & "();")

            Next

            ' ##### ファイルの書き込み
            ofs = New StreamWriter(strPathFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            ' The script in the output folder is rewritten each time with append off. It starts
            ' with the table count and names, then the statements.
            ofs.WriteLine("-- ----#----#----#----#----#----#----#----#----#----#")
            ofs.WriteLine("-- 作成対象テーブル数 : " & listTable.Count.ToString)
            For j = 0 To listTable.Count - 1
                ofs.WriteLine("--      " & listTable(j))
            Next
            ofs.WriteLine("-- ----#----#----#----#----#----#----#----#----#----#")
            ofs.WriteLine("")
            For j = 0 To listTrigger.Count - 1
                ofs.WriteLine(listTrigger(j))
            Next
            ' Closed before the copy so the copy reads a complete file.
            ofs.Close()
            ofs.Dispose()

            ' ##### 作成フォルダにコピー
            basFile.pFileCopy(strPathFile, strPathFileLog, True)
            pRetCode = basComm.eRetCode.ok
        Catch ex As Exception
            strMsg = "NPGCreateTrigger.でエラーがありました."
            strMsg = strMsg & vbCr & vbLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Call AddLog(strMsg.Replace(vbCr & vbLf, "."), True, True)

        End Try

        '#### 操作系情報が戻る
        objProgressBar.Visible = False
        lstCreate.Sorted = False

        ' ##### App/処理を成立
        Application.DoEvents()

        Return pRetCode

    End Function

    ''' <summary>トリガー作成の結果を抽出</summary>
    ''' <returns></returns>
    Private Function NPGCheckTrigger() As basComm.eRetCode

        '#### ローカル宣言
        Dim pRetCode As basComm.eRetCode = basComm.eRetCode.ok
        Dim strMsg As String = ""

        Dim strLog As String = txtLogName.Text.Trim.ToLower
        Dim listCheck As New List(Of String)
        Dim listTable As New List(Of String)

        Dim strLine As String = ""
        Dim strHead() As String = Nothing
        Dim j As Integer = 0
        Dim k As Integer = 0

        ' ##### LOG一覧を初期化
        lstCheckTrg.Items.Clear()
        ' The result list and its close button are shown before the check runs, and DoEvents
        ' paints them right away.
        lstCheckTrg.Sorted = False
        lstCheckTrg.Visible = True
        cmdCloseLog.Visible = True

        ' ##### App/処理を成立
        Application.DoEvents()

        ' listCheck receives lines to display. listTable receives names of tables whose log setup
        ' does not match.
        pRetCode = basPostgreSQL.pPostgreSQLCheckTrigger(mNpgSQLConn, strLog, listCheck, listTable)

        'チェック結果を一覧に追加
        For j = 0 To listCheck.Count - 1
            Call lstCheckTrg.Items.Add(listCheck(j))
        Next

        ' ##### アンマッチがなければ、処理を終える.
        If listTable.Count = 0 Then
            Return pRetCode
            '--------------------------'
        End If

        ' #### メッセージラベル表示
        basCommForm.pShowMessageLabel(Me, lblMessage, True, "テーブル一覧の取得中です...", 3)

        ' Reloading clears lstCreate, so afterwards it holds only the mismatched tables moved
        ' below.
        Call NPGGetTableList()

        For j = 0 To listTable.Count - 1
            ' #### アンマッチのテーブルを作成対象へ移す
            For k = lstTables.Items.Count - 1 To 0 Step -1
                lstTables.SelectedIndex = k

                strLine = CStr(lstTables.Items(k))
                ' Only the text before the first "@" is compared, trimmed and lower-cased, against
                ' the mismatched name. The first match is moved and the inner loop ends.
                strHead = strLine.Split("@"c)
                If strHead(0).Trim.ToLower <> listTable(j).ToLower Then
                    Continue For
                End If

                '#### 登録
                Try
                    basCommForm.pAddListBoxItem(lstTables.Text, lstCreate, True, False, True, False, False, False, True)
                    '#### 登録した項目を削除
                    lstTables.Items.RemoveAt(k)
                Catch ex As Exception
                End Try

                Exit For
            Next
        Next

        ' 選択項目を解除
        lstTables.SelectedIndex = -1

        ' The count shown is lstCreate's size after the moves, not the size of listTable.
        strMsg = lstCreate.Items.Count & " 件のアンマッチがありました."
        strMsg = strMsg & vbCr & vbLf & " " & "Triggerの再作成をしてください."
        MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Return pRetCode

    End Function

    ''' <summary>接続入力項目チェック</summary>
    ''' <returns>TRUE(エラーなし)/FALSE(エラーあり)</returns>
    Private Function ChkInputDbConnectSetting() As basComm.eRetCode
        ' Starts as ok. Any check that fails sets strMsg and leaves the Try, and a non-empty
        ' strMsg turns the result into failed with a message and a log line.
        Dim pRetCode As basComm.eRetCode = basComm.eRetCode.ok
        Dim strMsg As String = ""
        Dim strHost As String = basComm.pIn2String(txtNpgSQLHostName.Text.Trim, False, "", False)
        ' The port is converted through pIn2Number back into text, so CDbl below always gets a
        ' number.
        Dim strPort As String = CStr(basComm.pIn2Number(txtNpgSQLPort.Text.Trim))
        Dim strDb As String = basComm.pIn2String(txtNpgSQLDbName.Text.Trim, False, "", False)
        Dim strUser As String = basComm.pIn2String(txtNpgSQLUserName.Text.Trim, False, "", False)
        Dim strPswd As String = basComm.pIn2String(txtNpgSQLPassword.Text.Trim, False, "", False)
        Try
            '#### 入力チェック
            '' Host
            If strHost.Length = 0 Then
                strMsg = "Host Name.が未設定です."
                txtNpgSQLHostName.Focus()
                Exit Try
            End If
            '' Port
            If CDbl(strPort) > 99999 And txtNpgSQLPort.Text.Trim.Length > 0 Then
                strMsg = "Port.が正しくありません."
                txtNpgSQLPort.Focus()
                Exit Try
            End If
            If CDbl(strPort) < 0 And txtNpgSQLPort.Text.Trim.Length > 0 Then
                strMsg = "Port.が正しくありません."
                txtNpgSQLPort.Focus()
                Exit Try
            End If
            '' DB
            If strDb.Length = 0 Then
                strMsg = "DB Name.が未設定です."
                txtNpgSQLDbName.Focus()
                Exit Try
            End If
            '' User
            If strUser.Length = 0 Then
                strMsg = "User Name.が未設定です."
                txtNpgSQLUserName.Focus()
                Exit Try
            End If
            '' Pass
            If strPswd.Length = 0 Then
                strMsg = "Password.が未設定です."
                txtNpgSQLPassword.Focus()
                Exit Try
            End If

            '#### IPAddressの書式チェック
            If basComm.pIsIpAddress(strHost) = basComm.eRetCode.failed Then
                strMsg = "Host Name.がIPAddressとして正しくありません."
                txtNpgSQLHostName.Focus()
                Exit Try
            End If

        Catch ex As Exception
            ' An exception becomes the error message, so it is shown and logged like a failed
            ' check.
            strMsg = "ChkInputDbConnectSetting.でエラーがありました."
            strMsg = strMsg & vbCr & vbLf & " " & ex.Message
        End Try
        If strMsg.Length = 0 Then
            Return pRetCode
        End If

        MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        pRetCode = basComm.eRetCode.failed
        AddLog(strMsg.Replace(vbCr & vbLf, "."), False, True)
        Return pRetCode
    End Function

    ''' <summary>コントロールの初期デフォルト設定</summary>
    Private Sub ControlDefaultConnect()
        ' Same defaults that GetSaveFormSetting applies before reading its file.
        txtNpgSQLHostName.Text = ""
        txtNpgSQLPort.Text = "5432"
        txtNpgSQLUserName.Text = ""
        txtNpgSQLPassword.Text = ""
        txtNpgSQLDbName.Text = ""
    End Sub


    ''' <summary>非表示対象テーブルの一覧</summary>
    Private Sub OpenFileHiddenTableList()
        ' An existing hidden-table file is opened as is. Otherwise a template with the rules as
        ' comment lines is written, then opened.
        Dim strPath As String = GetFileNameToHiddenTable()

        '#### ファイルの存在チェック
        basComm.pRetVal = basFile.pChk_File(strPath)
        If basComm.pRetVal = basComm.eRetCode.ok Then
            basComm.pOpenTextFile(strPath)
            Return
        End If

        Dim objWrite As New StreamWriter(strPath, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
        Try
            objWrite.WriteLine("------------------------------------------------------")
            objWrite.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
            objWrite.WriteLine("# 非表示テーブルの設定.")
            ' The template states the rules GetHiddenTableList and NPGGetTableList apply: prefix
            ' match, case-insensitive, '#' starts a comment line.
            objWrite.WriteLine("# 前方一致となります(完全一致はない.")
            objWrite.WriteLine("# 大文字/小文字は、関係なく非表示とします.")
            objWrite.WriteLine("# 先頭文字に#をつけると、コメント(取り込み対象外)となります.")
            objWrite.WriteLine("------------------------------------------------------")
            objWrite.WriteLine("")
            objWrite.Close()
        Catch ex As Exception
        End Try
        '#### テキストファイルを開く
        basComm.pOpenTextFile(strPath)

    End Sub

    ''' <summary>
    ''' ログファイルの書き込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PutLog()
        ' Each call writes a new file named "log" plus a timestamp, for example "log" then
        ' yyyyMMddHHmmss then ".txt", so earlier logs are kept.
        Dim strPath As String = basCommForm.pGetFolderLog()
        Dim strFileName As String = "log" & Now.ToString("yyyyMMddHHmmss") & ".txt"
        Dim strPathFile As String = basFile.pAdd_PathFileNet(strPath, strFileName)
        Dim objWrite As StreamWriter = Nothing
        Dim strMsg As String = ""

        Dim bol As Boolean = False
        Dim i As Integer = 0
        Try
            objWrite = New StreamWriter(strPathFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            ' Set only after the writer is created, so Finally closes it only when it exists.
            bol = True
            objWrite.WriteLine("#-----------------------------------")
            objWrite.WriteLine("# App Name    : " & basFile.pGetAppExeName())
            objWrite.WriteLine("# App Version : " & basComm.pGetAppVersion(True))
            objWrite.WriteLine("#-----------------------------------")
            objWrite.WriteLine("")

            For i = 0 To lstLog.Items.Count - 1
                objWrite.WriteLine(lstLog.Items(i))
            Next
        Catch ex As Exception
            strMsg = "PutLog.でエラーがありました."
            strMsg = strMsg & vbCr & vbLf & " " & ex.Message
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            If bol Then objWrite.Close()
        End Try
    End Sub

End Class
