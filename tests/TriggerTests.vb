Imports System.IO

''' <summary>Trigger script, history folder, output folder, dropping a folder.</summary>
Public Class TriggerTests

    ''' <summary>
    ''' Each case breaks exactly one input, and the click must then show only the "確認" dialog and
    ''' write no script to the desktop.
    ''' </summary>
    <Fact>
    Public Sub CreateRefusesAMissingNameModeOrTable()
        Dim f As frmMain = ShowConnected()
        ' Each case: the name emptied or the list or modes cleared, and the control that gets the focus
        ' (none for the modes: the focus goes to chkINSERT, which the designer disables).
        Dim cases = {(f.txtFuncName, f.txtFuncName), (f.txtTriggerName, f.txtTriggerName), (f.txtLogName, f.txtLogName),
                     (Nothing, Nothing), (Nothing, CType(f.lstCreate, Control))}
        For Each c In cases
            ' Restores valid prefixes and one checked mode on every pass, so that only the input
            ' this case breaks can cause the refusal.
            f.txtFuncName.Text = "fnc_" : f.txtTriggerName.Text = "trg_" : f.txtLogName.Text = "log_"
            f.chkUPDATE.Checked = True
            f.lstCreate.Items.Clear()
            f.lstCreate.Items.Add("ORDERS")
            ' A single space, not an empty string, so the check has to treat blank text as
            ' missing.
            If c.Item1 IsNot Nothing Then c.Item1.Text = " "
            If c.Item2 Is Nothing Then f.chkUPDATE.Checked = False : f.chkDELETE.Checked = False
            If c.Item2 Is f.lstCreate Then f.lstCreate.Items.Clear()
            ' Deletes any script left by an earlier pass, so that the File.Exists check below
            ' reflects only this click.
            ClearDesktop()
            Using d As New Dialogs
                f.cmdCreate.PerformClick()
                Assert.Equal({"確認"}, d.Captions)
            End Using
            ' Skipped for the modes case, where the focus lands on a disabled box.
            If c.Item2 IsNot Nothing Then Assert.Same(c.Item2, f.ActiveControl)
            Assert.False(File.Exists(DesktopScript()))
        Next

        ' A script that cannot be written gives the error alone, not the success message too.
        f.chkUPDATE.Checked = True
        ' The last case cleared the list, so ORDERS is added back. The name boxes still hold their
        ' prefixes from the reset, and UPDATE is checked again above.
        f.lstCreate.Items.Add("ORDERS")
        ' A directory with the script's file name makes writing the file fail.
        Directory.CreateDirectory(DesktopScript())
        Using d As New Dialogs
            f.cmdCreate.PerformClick()
            Assert.Equal({"確認"}, d.Captions)
        End Using
        ' Removed so that ClearDesktop's File.Delete and later tests do not meet a directory at
        ' this path.
        Directory.Delete(DesktopScript())
        Assert.Contains("[ERROR] : NPGCreateTrigger.でエラーがありました.", LogText(f))
        Discard(f)
    End Sub

    ''' <summary>
    ''' Creates the script for all three modes, runs it through psql and checks the rows the
    ''' triggers log.
    ''' </summary>
    <Fact>
    Public Sub ScriptCreatesLogTablesAndTriggersThatKeepTheOldRows()
        Dim f As frmMain = ShowConnected()
        f.chkINSERT.Checked = True
        f.chkUPDATE.Checked = True
        f.chkDELETE.Checked = True
        f.lstTables.SelectedIndex = Items(f.lstTables).IndexOf("ORDERS")
        f.cmdAdd1.PerformClick()
        ' The script goes to the output folder in the box, not the desktop.
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "dorneRo-put")
        ' Deleting a leftover folder means the script read below can only come from this click.
        If Directory.Exists(strFolder) Then Directory.Delete(strFolder, True)
        f.txtFolderPut.Text = Directory.CreateDirectory(strFolder).FullName
        Dim strScript As String = Path.Combine(strFolder, "sqlTrigger.txt")
        Using d As New Dialogs
            f.cmdCreate.PerformClick()
            Assert.Equal({"確認"}, d.Captions)
        End Using
        ' Copies are sorted by file name, and the last one must match the written script byte for
        ' byte.
        Dim strCopies = Directory.GetFiles(HistoryFolder(), "sqlTrigger_*.txt").OrderBy(Function(s) s)
        Assert.Equal(File.ReadAllBytes(strScript), File.ReadAllBytes(strCopies.Last))

        ' With ON_ERROR_STOP=1, any failing statement in the script gives a nonzero exit code.
        Dim psql As New ProcessStartInfo("psql", String.Format("-h {0} -p {1} -U {2} -d {3} -v ON_ERROR_STOP=1 -f ""{4}""",
                                          Host, Port, User, DbName, strScript)) With {.UseShellExecute = False}
        psql.EnvironmentVariables("PGPASSWORD") = Password
        ' psql decodes the script file as Shift-JIS.
        psql.EnvironmentVariables("PGCLIENTENCODING") = "SJIS"
        Dim p As Process = Process.Start(psql)
        p.WaitForExit()
        Assert.Equal(0, p.ExitCode)

        ' Two inserts, one update and one delete make four log rows. The UPDATE row keeps id 1's
        ' old values (10.25, 'first'), and the DELETE row keeps id 2, whose amount 3 reads back as
        ' 3.00. concat_ws skips nulls, so each insert row prints only its mode.
        Sql("INSERT INTO orders VALUES (1, 10.25, 'a', 'first'), (2, 3, 'b', 'second');
             UPDATE orders SET amount = 11, memo = 'changed' WHERE id = 1; DELETE FROM orders WHERE id = 2;")
        ' An insert has no old row, so its log row holds the time and the mode alone.
        Assert.Equal("UPDATE 1 10.25 a first|DELETE 2 3.00 b second|INSERT|INSERT", Sql("SELECT string_agg(concat_ws(' ', tg_mode, id, amount, note, memo), '|' ORDER BY log_ymd, id) FROM log_orders"))
        ' One trigger per checked mode, each shown under its event name.
        Assert.Equal("DELETE,INSERT,UPDATE", Sql("SELECT string_agg(event_manipulation, ',' ORDER BY event_manipulation) FROM information_schema.triggers WHERE event_object_table = 'orders'"))
        Discard(f)
    End Sub

    <Fact>
    Public Sub HistoryOpensTheConnectionsTriggerFolder()
        Dim f As frmMain = ShowConnected()
        ClearOpened()
        f.cmdOpenTriggerFolder.PerformClick()
        Assert.Equal({HistoryFolder()}, Opened("explorer.exe", 1))
        Discard(f)
    End Sub

    <Fact>
    Public Sub OpenShowsTheOutputFolderOrTheDesktopWhenItIsMissing()
        Dim f As frmMain = ShowConnected()
        ClearOpened()
        Dim strFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "dorneRo-out")).FullName
        f.txtFolderPut.Text = strFolder
        f.cmdOpenFolderPut.PerformClick()
        ' This path does not exist, so the second click opens the desktop instead.
        f.txtFolderPut.Text = Path.Combine(strFolder, "missing")
        f.cmdOpenFolderPut.PerformClick()
        Assert.Equal({strFolder, basFile.pGetPath2DeskTop()}, Opened("explorer.exe", 2))
        Discard(f)
    End Sub

    <Fact>
    Public Sub DroppingOneFolderSetsTheBoxAndFilesOrSeveralItemsAreRefused()
        Dim f As frmMain = ShowConnected()
        Dim strFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "drop-here")).FullName
        Dim strFile As String = Path.Combine(strFolder, "a.txt")
        File.WriteAllText(strFile, "")
        ' Each drop pairs the dropped paths with the expected dialog count: one folder sets the
        ' box silently, while a file or two items give one dialog.
        For Each drop In {({strFolder}, 0), ({strFile}, 1), ({strFolder, strFolder}, 1)}
            Using d As New Dialogs
                Dim data As New DataObject(DataFormats.FileDrop, drop.Item1)
                ' Raise calls the box's protected OnDragDrop as a real drop would.
                Raise(f.txtFolderPut, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                Assert.Equal(drop.Item2, d.Captions.Count)
            End Using
            ' Refused drops leave the box holding the folder accepted by the first drop.
            Assert.Equal(strFolder, f.txtFolderPut.Text)
        Next
        Discard(f)
    End Sub

    Private Function HistoryFolder() As String
        Return Path.Combine(basFile.pGetAppPath(), "TriggerFiles", Host.Replace(".", "-") & "_" & DbName)
    End Function

    Private Function DesktopScript() As String
        Return Path.Combine(basFile.pGetPath2DeskTop(), "sqlTrigger.txt")
    End Function

    Private Sub ClearDesktop()
        ' File.Delete does not throw when the file is absent, so this is safe to call before every
        ' case.
        File.Delete(DesktopScript())
    End Sub

End Class
