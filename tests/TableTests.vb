Imports System.IO

''' <summary>Table list, hidden-table file, check triggers.</summary>
Public Class TableTests

    <Fact>
    Public Sub TableListTagsTriggersAndAppliesTheFilterAndHiddenPrefixes()
        Dim f As frmMain = ShowConnected()
        ' Deleting the hidden-table file first ensures that no table is hidden by it.
        File.Delete(HiddenFile())
        f.cmdTableList.PerformClick()
        ' The partitioned table and the inheritance pair each appear only as their parent table.
        ' Names are expected in upper case and in sorted order.
        Assert.Equal({"BROKEN", "ITEMS", "LOG_BROKEN", "LOG_TAGGED", "ORDERS", "PARENT_T", "SALES", "TAGGED", "TMP_WORK"},
                     Items(f.lstTables))
        ' A table that has a trigger carries a tab and @@TRIGGER@@ after its name. The Items
        ' helper strips this suffix.
        Assert.Equal({"BROKEN", "TAGGED"}, f.lstTables.Items.Cast(Of String).Where(Function(s) s.EndsWith(vbTab & "@@TRIGGER@@")).
                     Select(Function(s) s.Split(ChrW(9))(0).Trim))
        Assert.Equal("2", f.lblCountTrigger.Text)

        ' The filter is expected to match anywhere in the name regardless of case, so "ag" keeps
        ' LOG_TAGGED and TAGGED.
        f.txtHeader.Text = "ag"
        f.cmdTableList.PerformClick()
        Assert.Equal({"LOG_TAGGED", "TAGGED"}, Items(f.lstTables))
        ' Double-clicking the display label clears the filter text.
        Raise(f.lblDisp, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("", f.txtHeader.Text)

        ' Lines starting with # are ignored. Every other line hides the tables whose names begin
        ' with it, regardless of case, so TMP_WORK and both LOG_ tables disappear from the list.
        File.WriteAllLines(HiddenFile(), {"# comment", "tmp", "Log_"})
        f.cmdTableList.PerformClick()
        Assert.Equal({"BROKEN", "ITEMS", "ORDERS", "PARENT_T", "SALES", "TAGGED"}, Items(f.lstTables))
        ' With chkHiddenNo checked, the hidden-table file is ignored and all nine tables return.
        f.chkHiddenNo.Checked = True
        f.cmdTableList.PerformClick()
        Assert.Equal(9, f.lstTables.Items.Count)
        Discard(f)
    End Sub

    <Fact>
    Public Sub HiddenTableFileIsWrittenWithItsNotesAndOpenedInTheEditor()
        Dim f As frmMain = ShowConnected()
        File.Delete(HiddenFile())
        ClearOpened()
        f.cmdHidden.PerformClick()
        ' The button is expected to write a template, including a note on prefix matching, in
        ' Shift-JIS, and to open that file in Notepad.
        Assert.Contains("# 前方一致となります", File.ReadAllText(HiddenFile(), Text.Encoding.GetEncoding("Shift-JIS")))
        Assert.Equal({HiddenFile()}, Opened("notepad.exe", 1))
        Discard(f)
    End Sub

    <Fact>
    Public Sub CheckReportsMismatchedLogTablesAndMovesThemToTheCreationList()
        Dim f As frmMain = ShowConnected()
        Using d As New Dialogs
            f.cmdCheckTrigger.PerformClick()
            Assert.Equal({"確認"}, d.Captions)
        End Using
        Dim strCheck As String = String.Join(vbLf, f.lstCheckTrg.Items.Cast(Of String))
        ' BROKEN's log table lacks name and has an extra column, giving one error in each
        ' direction, while TAGGED matches its log table.
        Assert.Contains("[ERROR] : メイン⇒ログに.nameがない.", strCheck)
        Assert.Contains("[ERROR] : ログ⇒メインに.extraがない.", strCheck)
        Assert.Contains("[ERROR] : 2 件のエラーがありました.", strCheck)
        Assert.Contains("一致していました.", strCheck)
        ' A check that runs to the end reports success.
        Assert.Equal(basComm.eRetCode.ok, basComm.pRetVal)
        Assert.True(f.lstCheckTrg.Visible)
        ' The table that failed the check is moved from the table list into the creation list.
        Assert.Equal({"BROKEN"}, Items(f.lstCreate))
        Assert.DoesNotContain("BROKEN", Items(f.lstTables))
        f.cmdCloseLog.PerformClick()
        Assert.False(f.lstCheckTrg.Visible)
        Discard(f)
    End Sub

    Private Function HiddenFile() As String
        ' There is one hidden-table file per host and database in the setting folder. Dots in the
        ' host name become dashes in the file name.
        Return Path.Combine(basCommForm.pGetFolderSetting(), "hidden_" & Host.Replace(".", "-") & "_" & DbName & ".txt")
    End Function

End Class
