<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.panPostgreSQL = New System.Windows.Forms.Panel()
        Me.txtNpgSQLPort = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtNpgSQLDbName = New System.Windows.Forms.TextBox()
        Me.txtNpgSQLPassword = New System.Windows.Forms.TextBox()
        Me.txtNpgSQLUserName = New System.Windows.Forms.TextBox()
        Me.txtNpgSQLHostName = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmdPostgreSQLClear = New System.Windows.Forms.Button()
        Me.cmdPostgreSQLOpenDBlist = New System.Windows.Forms.Button()
        Me.cmdPostgreSQLConnect = New System.Windows.Forms.Button()
        Me.lstLog = New System.Windows.Forms.ListBox()
        Me.objStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.objProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMessageStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.panTables = New System.Windows.Forms.Panel()
        Me.chkPartiton = New System.Windows.Forms.CheckBox()
        Me.cmdCheckTrigger = New System.Windows.Forms.Button()
        Me.cmdOpenFolderPut = New System.Windows.Forms.Button()
        Me.txtFolderPut = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblCountTrigger = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLogName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdOpenTriggerFolder = New System.Windows.Forms.Button()
        Me.chkUPDATE = New System.Windows.Forms.CheckBox()
        Me.chkDELETE = New System.Windows.Forms.CheckBox()
        Me.chkINSERT = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.chkHiddenNo = New System.Windows.Forms.CheckBox()
        Me.txtFuncName = New System.Windows.Forms.TextBox()
        Me.txtTriggerName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdDisConnect = New System.Windows.Forms.Button()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.cmdDelAll = New System.Windows.Forms.Button()
        Me.cmdDel1 = New System.Windows.Forms.Button()
        Me.cmdAddAll = New System.Windows.Forms.Button()
        Me.cmdAdd1 = New System.Windows.Forms.Button()
        Me.lstCreate = New System.Windows.Forms.ListBox()
        Me.cmdTableList = New System.Windows.Forms.Button()
        Me.cmdHidden = New System.Windows.Forms.Button()
        Me.lstTables = New System.Windows.Forms.ListBox()
        Me.lblDisp = New System.Windows.Forms.Label()
        Me.lstDbListPostgreSQL = New System.Windows.Forms.ListBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lstCheckTrg = New System.Windows.Forms.ListBox()
        Me.cmdCloseLog = New System.Windows.Forms.Button()
        Me.panPostgreSQL.SuspendLayout()
        Me.objStatusStrip.SuspendLayout()
        Me.panTables.SuspendLayout()
        Me.SuspendLayout()
        '
        'panPostgreSQL
        '
        Me.panPostgreSQL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panPostgreSQL.Controls.Add(Me.txtNpgSQLPort)
        Me.panPostgreSQL.Controls.Add(Me.Label19)
        Me.panPostgreSQL.Controls.Add(Me.txtNpgSQLDbName)
        Me.panPostgreSQL.Controls.Add(Me.txtNpgSQLPassword)
        Me.panPostgreSQL.Controls.Add(Me.txtNpgSQLUserName)
        Me.panPostgreSQL.Controls.Add(Me.txtNpgSQLHostName)
        Me.panPostgreSQL.Controls.Add(Me.Label20)
        Me.panPostgreSQL.Controls.Add(Me.Label21)
        Me.panPostgreSQL.Controls.Add(Me.Label22)
        Me.panPostgreSQL.Controls.Add(Me.Label23)
        Me.panPostgreSQL.Controls.Add(Me.Label24)
        Me.panPostgreSQL.Controls.Add(Me.cmdPostgreSQLClear)
        Me.panPostgreSQL.Controls.Add(Me.cmdPostgreSQLOpenDBlist)
        Me.panPostgreSQL.Controls.Add(Me.cmdPostgreSQLConnect)
        Me.panPostgreSQL.Location = New System.Drawing.Point(6, 6)
        Me.panPostgreSQL.Name = "panPostgreSQL"
        Me.panPostgreSQL.Size = New System.Drawing.Size(212, 188)
        Me.panPostgreSQL.TabIndex = 31
        '
        'txtNpgSQLPort
        '
        Me.txtNpgSQLPort.Location = New System.Drawing.Point(75, 53)
        Me.txtNpgSQLPort.MaxLength = 6
        Me.txtNpgSQLPort.Name = "txtNpgSQLPort"
        Me.txtNpgSQLPort.Size = New System.Drawing.Size(68, 20)
        Me.txtNpgSQLPort.TabIndex = 401
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Green
        Me.Label19.Location = New System.Drawing.Point(41, 57)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 13)
        Me.Label19.TabIndex = 309
        Me.Label19.Text = "Port"
        '
        'txtNpgSQLDbName
        '
        Me.txtNpgSQLDbName.Location = New System.Drawing.Point(75, 125)
        Me.txtNpgSQLDbName.Name = "txtNpgSQLDbName"
        Me.txtNpgSQLDbName.Size = New System.Drawing.Size(127, 20)
        Me.txtNpgSQLDbName.TabIndex = 404
        '
        'txtNpgSQLPassword
        '
        Me.txtNpgSQLPassword.Location = New System.Drawing.Point(75, 101)
        Me.txtNpgSQLPassword.Name = "txtNpgSQLPassword"
        Me.txtNpgSQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNpgSQLPassword.Size = New System.Drawing.Size(127, 20)
        Me.txtNpgSQLPassword.TabIndex = 403
        '
        'txtNpgSQLUserName
        '
        Me.txtNpgSQLUserName.Location = New System.Drawing.Point(75, 77)
        Me.txtNpgSQLUserName.Name = "txtNpgSQLUserName"
        Me.txtNpgSQLUserName.Size = New System.Drawing.Size(127, 20)
        Me.txtNpgSQLUserName.TabIndex = 402
        '
        'txtNpgSQLHostName
        '
        Me.txtNpgSQLHostName.Location = New System.Drawing.Point(75, 29)
        Me.txtNpgSQLHostName.Name = "txtNpgSQLHostName"
        Me.txtNpgSQLHostName.Size = New System.Drawing.Size(127, 20)
        Me.txtNpgSQLHostName.TabIndex = 400
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Green
        Me.Label20.Location = New System.Drawing.Point(16, 129)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(58, 13)
        Me.Label20.TabIndex = 308
        Me.Label20.Text = "DB Name"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Green
        Me.Label21.Location = New System.Drawing.Point(14, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(59, 13)
        Me.Label21.TabIndex = 307
        Me.Label21.Text = "Password"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Green
        Me.Label22.Location = New System.Drawing.Point(6, 81)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(67, 13)
        Me.Label22.TabIndex = 306
        Me.Label22.Text = "User name"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Green
        Me.Label23.Location = New System.Drawing.Point(6, 32)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(67, 13)
        Me.Label23.TabIndex = 305
        Me.Label23.Text = "Host name"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Location = New System.Drawing.Point(3, 3)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(202, 23)
        Me.Label24.TabIndex = 108
        Me.Label24.Text = "PostgreSQL"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdPostgreSQLClear
        '
        Me.cmdPostgreSQLClear.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdPostgreSQLClear.Location = New System.Drawing.Point(149, 153)
        Me.cmdPostgreSQLClear.Name = "cmdPostgreSQLClear"
        Me.cmdPostgreSQLClear.Size = New System.Drawing.Size(53, 28)
        Me.cmdPostgreSQLClear.TabIndex = 105
        Me.cmdPostgreSQLClear.TabStop = False
        Me.cmdPostgreSQLClear.Text = "クリア"
        Me.cmdPostgreSQLClear.UseVisualStyleBackColor = False
        '
        'cmdPostgreSQLOpenDBlist
        '
        Me.cmdPostgreSQLOpenDBlist.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdPostgreSQLOpenDBlist.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdPostgreSQLOpenDBlist.Location = New System.Drawing.Point(5, 155)
        Me.cmdPostgreSQLOpenDBlist.Name = "cmdPostgreSQLOpenDBlist"
        Me.cmdPostgreSQLOpenDBlist.Size = New System.Drawing.Size(29, 23)
        Me.cmdPostgreSQLOpenDBlist.TabIndex = 12
        Me.cmdPostgreSQLOpenDBlist.TabStop = False
        Me.cmdPostgreSQLOpenDBlist.Text = "▼"
        Me.cmdPostgreSQLOpenDBlist.UseVisualStyleBackColor = False
        '
        'cmdPostgreSQLConnect
        '
        Me.cmdPostgreSQLConnect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPostgreSQLConnect.Location = New System.Drawing.Point(75, 153)
        Me.cmdPostgreSQLConnect.Name = "cmdPostgreSQLConnect"
        Me.cmdPostgreSQLConnect.Size = New System.Drawing.Size(68, 28)
        Me.cmdPostgreSQLConnect.TabIndex = 3
        Me.cmdPostgreSQLConnect.TabStop = False
        Me.cmdPostgreSQLConnect.Text = "接続"
        Me.cmdPostgreSQLConnect.UseVisualStyleBackColor = False
        '
        'lstLog
        '
        Me.lstLog.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstLog.FormattingEnabled = True
        Me.lstLog.Location = New System.Drawing.Point(6, 197)
        Me.lstLog.Name = "lstLog"
        Me.lstLog.Size = New System.Drawing.Size(207, 212)
        Me.lstLog.TabIndex = 35
        Me.lstLog.TabStop = False
        '
        'objStatusStrip
        '
        Me.objStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objProgressBar, Me.lblMessageStatus})
        Me.objStatusStrip.Location = New System.Drawing.Point(0, 452)
        Me.objStatusStrip.Name = "objStatusStrip"
        Me.objStatusStrip.Size = New System.Drawing.Size(1088, 22)
        Me.objStatusStrip.TabIndex = 36
        Me.objStatusStrip.Text = "StatusStrip1"
        '
        'objProgressBar
        '
        Me.objProgressBar.Name = "objProgressBar"
        Me.objProgressBar.Size = New System.Drawing.Size(100, 16)
        '
        'lblMessageStatus
        '
        Me.lblMessageStatus.BackColor = System.Drawing.Color.Green
        Me.lblMessageStatus.ForeColor = System.Drawing.Color.White
        Me.lblMessageStatus.Name = "lblMessageStatus"
        Me.lblMessageStatus.Size = New System.Drawing.Size(12, 17)
        Me.lblMessageStatus.Text = "-"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.Yellow
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(684, 164)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(321, 30)
        Me.lblMessage.TabIndex = 37
        Me.lblMessage.Text = "-"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'panTables
        '
        Me.panTables.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panTables.Controls.Add(Me.chkPartiton)
        Me.panTables.Controls.Add(Me.cmdCheckTrigger)
        Me.panTables.Controls.Add(Me.cmdOpenFolderPut)
        Me.panTables.Controls.Add(Me.txtFolderPut)
        Me.panTables.Controls.Add(Me.Label10)
        Me.panTables.Controls.Add(Me.lblCountTrigger)
        Me.panTables.Controls.Add(Me.Label9)
        Me.panTables.Controls.Add(Me.Label7)
        Me.panTables.Controls.Add(Me.Label5)
        Me.panTables.Controls.Add(Me.Label4)
        Me.panTables.Controls.Add(Me.txtLogName)
        Me.panTables.Controls.Add(Me.Label3)
        Me.panTables.Controls.Add(Me.cmdOpenTriggerFolder)
        Me.panTables.Controls.Add(Me.chkUPDATE)
        Me.panTables.Controls.Add(Me.chkDELETE)
        Me.panTables.Controls.Add(Me.chkINSERT)
        Me.panTables.Controls.Add(Me.Label6)
        Me.panTables.Controls.Add(Me.txtHeader)
        Me.panTables.Controls.Add(Me.chkHiddenNo)
        Me.panTables.Controls.Add(Me.txtFuncName)
        Me.panTables.Controls.Add(Me.txtTriggerName)
        Me.panTables.Controls.Add(Me.Label2)
        Me.panTables.Controls.Add(Me.Label1)
        Me.panTables.Controls.Add(Me.cmdDisConnect)
        Me.panTables.Controls.Add(Me.cmdCreate)
        Me.panTables.Controls.Add(Me.cmdDelAll)
        Me.panTables.Controls.Add(Me.cmdDel1)
        Me.panTables.Controls.Add(Me.cmdAddAll)
        Me.panTables.Controls.Add(Me.cmdAdd1)
        Me.panTables.Controls.Add(Me.lstCreate)
        Me.panTables.Controls.Add(Me.cmdTableList)
        Me.panTables.Controls.Add(Me.cmdHidden)
        Me.panTables.Controls.Add(Me.lstTables)
        Me.panTables.Controls.Add(Me.lblDisp)
        Me.panTables.Location = New System.Drawing.Point(224, 37)
        Me.panTables.Name = "panTables"
        Me.panTables.Size = New System.Drawing.Size(445, 412)
        Me.panTables.TabIndex = 38
        '
        'chkPartiton
        '
        Me.chkPartiton.AutoSize = True
        Me.chkPartiton.Location = New System.Drawing.Point(215, 134)
        Me.chkPartiton.Name = "chkPartiton"
        Me.chkPartiton.Size = New System.Drawing.Size(89, 17)
        Me.chkPartiton.TabIndex = 426
        Me.chkPartiton.TabStop = False
        Me.chkPartiton.Text = "PARTITION"
        Me.chkPartiton.UseVisualStyleBackColor = True
        '
        'cmdCheckTrigger
        '
        Me.cmdCheckTrigger.BackColor = System.Drawing.Color.Silver
        Me.cmdCheckTrigger.Location = New System.Drawing.Point(151, 3)
        Me.cmdCheckTrigger.Name = "cmdCheckTrigger"
        Me.cmdCheckTrigger.Size = New System.Drawing.Size(33, 30)
        Me.cmdCheckTrigger.TabIndex = 425
        Me.cmdCheckTrigger.TabStop = False
        Me.cmdCheckTrigger.Text = "C"
        Me.objToolTip.SetToolTip(Me.cmdCheckTrigger, "ログテーブルの情報をチェック")
        Me.cmdCheckTrigger.UseVisualStyleBackColor = False
        '
        'cmdOpenFolderPut
        '
        Me.cmdOpenFolderPut.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenFolderPut.Location = New System.Drawing.Point(338, 382)
        Me.cmdOpenFolderPut.Name = "cmdOpenFolderPut"
        Me.cmdOpenFolderPut.Size = New System.Drawing.Size(43, 26)
        Me.cmdOpenFolderPut.TabIndex = 424
        Me.cmdOpenFolderPut.TabStop = False
        Me.cmdOpenFolderPut.Text = "開く"
        Me.objToolTip.SetToolTip(Me.cmdOpenFolderPut, "トリガーの作成フォルダを開く")
        Me.cmdOpenFolderPut.UseVisualStyleBackColor = False
        '
        'txtFolderPut
        '
        Me.txtFolderPut.BackColor = System.Drawing.Color.Navy
        Me.txtFolderPut.ForeColor = System.Drawing.Color.White
        Me.txtFolderPut.Location = New System.Drawing.Point(19, 385)
        Me.txtFolderPut.Name = "txtFolderPut"
        Me.txtFolderPut.ReadOnly = True
        Me.txtFolderPut.Size = New System.Drawing.Size(313, 20)
        Me.txtFolderPut.TabIndex = 423
        Me.txtFolderPut.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Green
        Me.Label10.Location = New System.Drawing.Point(8, 369)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(159, 13)
        Me.Label10.TabIndex = 422
        Me.Label10.Text = "トリガーファイル作成先フォルダ"
        '
        'lblCountTrigger
        '
        Me.lblCountTrigger.BackColor = System.Drawing.Color.Green
        Me.lblCountTrigger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCountTrigger.ForeColor = System.Drawing.Color.White
        Me.lblCountTrigger.Location = New System.Drawing.Point(99, 8)
        Me.lblCountTrigger.Name = "lblCountTrigger"
        Me.lblCountTrigger.Size = New System.Drawing.Size(46, 21)
        Me.lblCountTrigger.TabIndex = 421
        Me.lblCountTrigger.Text = "9,999"
        Me.lblCountTrigger.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.objToolTip.SetToolTip(Me.lblCountTrigger, "作成済みのトリガー件数")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Maroon
        Me.Label9.Location = New System.Drawing.Point(209, 348)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(218, 13)
        Me.Label9.TabIndex = 420
        Me.Label9.Text = "※ テーブル名.青文字は既に Triggerあり"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(334, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(91, 13)
        Me.Label7.TabIndex = 418
        Me.Label7.Text = " + <テーブル名>"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(334, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 13)
        Me.Label5.TabIndex = 417
        Me.Label5.Text = " + <テーブル名>"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(333, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 13)
        Me.Label4.TabIndex = 416
        Me.Label4.Text = " + <テーブル名>"
        '
        'txtLogName
        '
        Me.txtLogName.Location = New System.Drawing.Point(273, 88)
        Me.txtLogName.MaxLength = 10
        Me.txtLogName.Name = "txtLogName"
        Me.txtLogName.Size = New System.Drawing.Size(59, 20)
        Me.txtLogName.TabIndex = 415
        Me.txtLogName.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Green
        Me.Label3.Location = New System.Drawing.Point(190, 91)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(81, 13)
        Me.Label3.TabIndex = 414
        Me.Label3.Text = "ログテーブル名"
        '
        'cmdOpenTriggerFolder
        '
        Me.cmdOpenTriggerFolder.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenTriggerFolder.Location = New System.Drawing.Point(386, 382)
        Me.cmdOpenTriggerFolder.Name = "cmdOpenTriggerFolder"
        Me.cmdOpenTriggerFolder.Size = New System.Drawing.Size(43, 26)
        Me.cmdOpenTriggerFolder.TabIndex = 413
        Me.cmdOpenTriggerFolder.TabStop = False
        Me.cmdOpenTriggerFolder.Text = "履歴"
        Me.objToolTip.SetToolTip(Me.cmdOpenTriggerFolder, "履歴)トリガーの作成フォルダを開く")
        Me.cmdOpenTriggerFolder.UseVisualStyleBackColor = False
        '
        'chkUPDATE
        '
        Me.chkUPDATE.AutoSize = True
        Me.chkUPDATE.Location = New System.Drawing.Point(289, 113)
        Me.chkUPDATE.Name = "chkUPDATE"
        Me.chkUPDATE.Size = New System.Drawing.Size(73, 17)
        Me.chkUPDATE.TabIndex = 412
        Me.chkUPDATE.TabStop = False
        Me.chkUPDATE.Text = "UPDATE"
        Me.chkUPDATE.UseVisualStyleBackColor = True
        '
        'chkDELETE
        '
        Me.chkDELETE.AutoSize = True
        Me.chkDELETE.Location = New System.Drawing.Point(368, 113)
        Me.chkDELETE.Name = "chkDELETE"
        Me.chkDELETE.Size = New System.Drawing.Size(70, 17)
        Me.chkDELETE.TabIndex = 411
        Me.chkDELETE.TabStop = False
        Me.chkDELETE.Text = "DELETE"
        Me.chkDELETE.UseVisualStyleBackColor = True
        '
        'chkINSERT
        '
        Me.chkINSERT.AutoSize = True
        Me.chkINSERT.Enabled = False
        Me.chkINSERT.Location = New System.Drawing.Point(215, 113)
        Me.chkINSERT.Name = "chkINSERT"
        Me.chkINSERT.Size = New System.Drawing.Size(68, 17)
        Me.chkINSERT.TabIndex = 409
        Me.chkINSERT.TabStop = False
        Me.chkINSERT.Text = "INSERT"
        Me.chkINSERT.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(122, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 408
        Me.Label6.Text = "(含む)"
        '
        'txtHeader
        '
        Me.txtHeader.Location = New System.Drawing.Point(64, 36)
        Me.txtHeader.MaxLength = 10
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Size = New System.Drawing.Size(55, 20)
        Me.txtHeader.TabIndex = 406
        Me.txtHeader.TabStop = False
        '
        'chkHiddenNo
        '
        Me.chkHiddenNo.AutoSize = True
        Me.chkHiddenNo.Location = New System.Drawing.Point(78, 347)
        Me.chkHiddenNo.Name = "chkHiddenNo"
        Me.chkHiddenNo.Size = New System.Drawing.Size(88, 17)
        Me.chkHiddenNo.TabIndex = 405
        Me.chkHiddenNo.TabStop = False
        Me.chkHiddenNo.Text = "除外を表示"
        Me.chkHiddenNo.UseVisualStyleBackColor = True
        '
        'txtFuncName
        '
        Me.txtFuncName.Location = New System.Drawing.Point(273, 66)
        Me.txtFuncName.MaxLength = 10
        Me.txtFuncName.Name = "txtFuncName"
        Me.txtFuncName.Size = New System.Drawing.Size(59, 20)
        Me.txtFuncName.TabIndex = 402
        Me.txtFuncName.TabStop = False
        '
        'txtTriggerName
        '
        Me.txtTriggerName.Location = New System.Drawing.Point(273, 44)
        Me.txtTriggerName.MaxLength = 10
        Me.txtTriggerName.Name = "txtTriggerName"
        Me.txtTriggerName.Size = New System.Drawing.Size(59, 20)
        Me.txtTriggerName.TabIndex = 401
        Me.txtTriggerName.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Green
        Me.Label2.Location = New System.Drawing.Point(225, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 308
        Me.Label2.Text = "関数名"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Green
        Me.Label1.Location = New System.Drawing.Point(212, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 307
        Me.Label1.Text = "トリガー名"
        '
        'cmdDisConnect
        '
        Me.cmdDisConnect.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cmdDisConnect.Location = New System.Drawing.Point(383, 5)
        Me.cmdDisConnect.Name = "cmdDisConnect"
        Me.cmdDisConnect.Size = New System.Drawing.Size(46, 28)
        Me.cmdDisConnect.TabIndex = 12
        Me.cmdDisConnect.TabStop = False
        Me.cmdDisConnect.Text = "切断"
        Me.cmdDisConnect.UseVisualStyleBackColor = False
        '
        'cmdCreate
        '
        Me.cmdCreate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdCreate.Location = New System.Drawing.Point(242, 4)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(90, 30)
        Me.cmdCreate.TabIndex = 11
        Me.cmdCreate.TabStop = False
        Me.cmdCreate.Text = "Trigger作成"
        Me.objToolTip.SetToolTip(Me.cmdCreate, "Trigger作成のSQL文を出力します")
        Me.cmdCreate.UseVisualStyleBackColor = False
        '
        'cmdDelAll
        '
        Me.cmdDelAll.Location = New System.Drawing.Point(196, 272)
        Me.cmdDelAll.Name = "cmdDelAll"
        Me.cmdDelAll.Size = New System.Drawing.Size(42, 23)
        Me.cmdDelAll.TabIndex = 10
        Me.cmdDelAll.TabStop = False
        Me.cmdDelAll.Text = "<<"
        Me.cmdDelAll.UseVisualStyleBackColor = True
        '
        'cmdDel1
        '
        Me.cmdDel1.Location = New System.Drawing.Point(196, 243)
        Me.cmdDel1.Name = "cmdDel1"
        Me.cmdDel1.Size = New System.Drawing.Size(42, 23)
        Me.cmdDel1.TabIndex = 9
        Me.cmdDel1.TabStop = False
        Me.cmdDel1.Text = "<"
        Me.cmdDel1.UseVisualStyleBackColor = True
        '
        'cmdAddAll
        '
        Me.cmdAddAll.Location = New System.Drawing.Point(196, 200)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.Size = New System.Drawing.Size(42, 23)
        Me.cmdAddAll.TabIndex = 8
        Me.cmdAddAll.TabStop = False
        Me.cmdAddAll.Text = ">>"
        Me.cmdAddAll.UseVisualStyleBackColor = True
        '
        'cmdAdd1
        '
        Me.cmdAdd1.Location = New System.Drawing.Point(196, 171)
        Me.cmdAdd1.Name = "cmdAdd1"
        Me.cmdAdd1.Size = New System.Drawing.Size(42, 23)
        Me.cmdAdd1.TabIndex = 7
        Me.cmdAdd1.TabStop = False
        Me.cmdAdd1.Text = ">"
        Me.cmdAdd1.UseVisualStyleBackColor = True
        '
        'lstCreate
        '
        Me.lstCreate.FormattingEnabled = True
        Me.lstCreate.Location = New System.Drawing.Point(248, 155)
        Me.lstCreate.Name = "lstCreate"
        Me.lstCreate.Size = New System.Drawing.Size(181, 186)
        Me.lstCreate.TabIndex = 6
        Me.lstCreate.TabStop = False
        '
        'cmdTableList
        '
        Me.cmdTableList.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdTableList.Location = New System.Drawing.Point(3, 3)
        Me.cmdTableList.Name = "cmdTableList"
        Me.cmdTableList.Size = New System.Drawing.Size(90, 30)
        Me.cmdTableList.TabIndex = 5
        Me.cmdTableList.TabStop = False
        Me.cmdTableList.Text = "テーブル一覧"
        Me.cmdTableList.UseVisualStyleBackColor = False
        '
        'cmdHidden
        '
        Me.cmdHidden.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHidden.Location = New System.Drawing.Point(3, 343)
        Me.cmdHidden.Name = "cmdHidden"
        Me.cmdHidden.Size = New System.Drawing.Size(68, 23)
        Me.cmdHidden.TabIndex = 4
        Me.cmdHidden.TabStop = False
        Me.cmdHidden.Text = "表示除外"
        Me.objToolTip.SetToolTip(Me.cmdHidden, "表示除外のメンテナンスを行います")
        Me.cmdHidden.UseVisualStyleBackColor = False
        '
        'lstTables
        '
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.Location = New System.Drawing.Point(3, 64)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(181, 277)
        Me.lstTables.TabIndex = 0
        Me.lstTables.TabStop = False
        '
        'lblDisp
        '
        Me.lblDisp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDisp.ForeColor = System.Drawing.Color.Black
        Me.lblDisp.Location = New System.Drawing.Point(11, 36)
        Me.lblDisp.Name = "lblDisp"
        Me.lblDisp.Size = New System.Drawing.Size(49, 21)
        Me.lblDisp.TabIndex = 407
        Me.lblDisp.Text = "表示"
        Me.lblDisp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.objToolTip.SetToolTip(Me.lblDisp, "ダブルクリックで、表示条件をクリア")
        '
        'lstDbListPostgreSQL
        '
        Me.lstDbListPostgreSQL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lstDbListPostgreSQL.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstDbListPostgreSQL.FormattingEnabled = True
        Me.lstDbListPostgreSQL.Location = New System.Drawing.Point(684, 40)
        Me.lstDbListPostgreSQL.Name = "lstDbListPostgreSQL"
        Me.lstDbListPostgreSQL.Size = New System.Drawing.Size(368, 121)
        Me.lstDbListPostgreSQL.TabIndex = 36
        Me.lstDbListPostgreSQL.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.Silver
        Me.cmdClose.Location = New System.Drawing.Point(616, 6)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(53, 28)
        Me.cmdClose.TabIndex = 106
        Me.cmdClose.TabStop = False
        Me.cmdClose.Text = "閉じる"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Maroon
        Me.Label8.Location = New System.Drawing.Point(226, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(317, 13)
        Me.Label8.TabIndex = 419
        Me.Label8.Text = "※ 本アプリは、変更前の値を保持することを目的としています"
        '
        'lstCheckTrg
        '
        Me.lstCheckTrg.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lstCheckTrg.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstCheckTrg.FormattingEnabled = True
        Me.lstCheckTrg.Location = New System.Drawing.Point(684, 271)
        Me.lstCheckTrg.Name = "lstCheckTrg"
        Me.lstCheckTrg.Size = New System.Drawing.Size(404, 160)
        Me.lstCheckTrg.TabIndex = 420
        Me.lstCheckTrg.TabStop = False
        '
        'cmdCloseLog
        '
        Me.cmdCloseLog.BackColor = System.Drawing.Color.Gray
        Me.cmdCloseLog.ForeColor = System.Drawing.Color.White
        Me.cmdCloseLog.Location = New System.Drawing.Point(684, 185)
        Me.cmdCloseLog.Name = "cmdCloseLog"
        Me.cmdCloseLog.Size = New System.Drawing.Size(53, 28)
        Me.cmdCloseLog.TabIndex = 421
        Me.cmdCloseLog.TabStop = False
        Me.cmdCloseLog.Text = "閉じる"
        Me.cmdCloseLog.UseVisualStyleBackColor = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1088, 474)
        Me.Controls.Add(Me.lstCheckTrg)
        Me.Controls.Add(Me.cmdCloseLog)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lstDbListPostgreSQL)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.panTables)
        Me.Controls.Add(Me.objStatusStrip)
        Me.Controls.Add(Me.lstLog)
        Me.Controls.Add(Me.panPostgreSQL)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "PostgreSQL Table Trigger"
        Me.panPostgreSQL.ResumeLayout(False)
        Me.panPostgreSQL.PerformLayout()
        Me.objStatusStrip.ResumeLayout(False)
        Me.objStatusStrip.PerformLayout()
        Me.panTables.ResumeLayout(False)
        Me.panTables.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panPostgreSQL As System.Windows.Forms.Panel
    Friend WithEvents txtNpgSQLPort As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtNpgSQLDbName As System.Windows.Forms.TextBox
    Friend WithEvents txtNpgSQLPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtNpgSQLUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtNpgSQLHostName As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cmdPostgreSQLClear As System.Windows.Forms.Button
    Friend WithEvents cmdPostgreSQLOpenDBlist As System.Windows.Forms.Button
    Friend WithEvents cmdPostgreSQLConnect As System.Windows.Forms.Button
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents objStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents objProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblMessageStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents panTables As System.Windows.Forms.Panel
    Friend WithEvents lstDbListPostgreSQL As System.Windows.Forms.ListBox
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lstTables As System.Windows.Forms.ListBox
    Friend WithEvents cmdHidden As System.Windows.Forms.Button
    Friend WithEvents cmdTableList As System.Windows.Forms.Button
    Friend WithEvents lstCreate As System.Windows.Forms.ListBox
    Friend WithEvents cmdDelAll As System.Windows.Forms.Button
    Friend WithEvents cmdDel1 As System.Windows.Forms.Button
    Friend WithEvents cmdAddAll As System.Windows.Forms.Button
    Friend WithEvents cmdAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmdCreate As System.Windows.Forms.Button
    Friend WithEvents cmdDisConnect As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFuncName As System.Windows.Forms.TextBox
    Friend WithEvents txtTriggerName As System.Windows.Forms.TextBox
    Friend WithEvents chkHiddenNo As System.Windows.Forms.CheckBox
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents lblDisp As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents chkDELETE As System.Windows.Forms.CheckBox
    Friend WithEvents chkINSERT As System.Windows.Forms.CheckBox
    Friend WithEvents chkUPDATE As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOpenTriggerFolder As System.Windows.Forms.Button
    Friend WithEvents txtLogName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCountTrigger As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtFolderPut As System.Windows.Forms.TextBox
    Friend WithEvents cmdOpenFolderPut As System.Windows.Forms.Button
    Friend WithEvents cmdCheckTrigger As System.Windows.Forms.Button
    Friend WithEvents lstCheckTrg As System.Windows.Forms.ListBox
    Friend WithEvents cmdCloseLog As System.Windows.Forms.Button
    Friend WithEvents chkPartiton As System.Windows.Forms.CheckBox
End Class
