Imports System.IO

''' <summary>
''' Provides Windows Forms helpers shared by the program's forms: reading a form's client size,
''' locating the setting and log folders under the program's folder, saving and restoring a form's
''' screen position, centering a message label, enabling or disabling buttons through nested
''' containers, and adding strings to a list box without duplicates. The folder helpers call basFile
''' and create the folder if it is missing, so callers can write into the returned path at once.
''' Each form's position is kept in a small text file named after the form, in the per-user settings
''' folder. The restore branch sets a manual start position, which takes effect when it runs before
''' the form is shown.
''' </summary>
Module basCommForm

    ''' <summary>幅と高さ</summary>
    Public Structure pinfWH
        Public w As Integer
        Public h As Integer
    End Structure

    ''' <summary>フォームの描画領域サイズ</summary>
    Public Function pGetFormClientSize(ByVal frm As Form) As pinfWH
        Dim objWH As pinfWH
        ' ClientSize is the drawable area inside the borders, title bar and menu, so it is smaller
        ' than the form's Width and Height.
        objWH.w = frm.ClientSize.Width
        objWH.h = frm.ClientSize.Height
        Return objWH
    End Function

    ''' <summary>アプリのフォルダ下の setting フォルダ. なければ作成する</summary>
    Public Function pGetFolderSetting() As String
        Return basFile.pGetFolderAppPathSetting()
    End Function

    ''' <summary>アプリのフォルダ下の log フォルダ. なければ作成する</summary>
    Public Function pGetFolderLog() As String
        ' The log folder sits directly under the program's folder, and basComm.pPutStringToFile
        ' writes its timestamped files here.
        Dim strFolder As String = basFile.pAdd_PathFileNet(basFile.pGetAppPath(), "log")
        basFile.pCreateFolder(strFolder)
        Return strFolder
    End Function

    ''' <summary>フォームの表示位置を保存(eSave)/復元(eGet)する</summary>
    Public Sub pGetSaveFormSetting(ByVal eGS As basComm.eGetSave, ByVal frm As Form _
                                   , ByVal bolSize As Boolean, ByVal bolWindowState As Boolean _
                                   , ByVal bolLocation As Boolean, ByVal bolFont As Boolean _
                                   , ByVal bolBackColor As Boolean, ByVal bolTopMost As Boolean _
                                   , ByVal bolOpacity As Boolean, ByVal bolSplitter As Boolean)
        ' One file per form, named after frm.Name, in the per-user roaming settings folder that
        ' basFile creates if it is missing. Two forms with the same Name share one file.
        Dim strFile As String = basFile.pAdd_PathFileNet(basFile.pGetPath2GalratecAppSettingExeRoute(), frm.Name & ".FormSetting.ini")
        Dim strAry() As String

        ' Only the location is stored or restored. When bolLocation is False, nothing is read or
        ' written.
        If bolLocation = False Then
            Return
        End If

        If eGS = basComm.eGetSave.eSave Then
            ' The position is saved as one line "left,top", for example "40,30", and replaces the
            ' previous file.
            File.WriteAllText(strFile, frm.Left & "," & frm.Top)
            Return
        End If

        ' Without a saved file, the form keeps whatever position it already had.
        If File.Exists(strFile) = False Then
            Return
        End If
        strAry = File.ReadAllText(strFile).Split(","c)
        ' Manual is needed so that a Location set before the form is shown is used instead of the
        ' default placement.
        frm.StartPosition = FormStartPosition.Manual
        ' pIn2Number turns a part that is not a number into 0, so a file holding "40,x" restores
        ' the form to (40, 0).
        frm.Location = New Point(CInt(basComm.pIn2Number(strAry(0))), CInt(basComm.pIn2Number(strAry(1))))
    End Sub

    ''' <summary>メッセージラベルをフォームの中央に表示/非表示する</summary>
    Public Sub pShowMessageLabel(ByVal frm As Form, ByVal lbl As Label, ByVal bolShow As Boolean, ByVal strMsg As String, ByVal intDoEvents As Integer)
        lbl.Text = strMsg
        ' Integer division centers the label: a client area 600 pixels wide and a label 200 pixels
        ' wide give Left = (600 - 200) \ 2 = 200.
        lbl.Left = (frm.ClientSize.Width - lbl.Width) \ 2
        lbl.Top = (frm.ClientSize.Height - lbl.Height) \ 2
        lbl.Visible = bolShow
        ' BringToFront keeps the label above any controls that overlap the center of the form.
        lbl.BringToFront()
        ' Each pass lets queued paint and input messages run, so the label appears during long
        ' work on the UI thread. A value of 0 or less skips the loop.
        For intCt As Integer = 1 To intDoEvents
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>フォームのボタンを有効/無効にする. bolChild: パネル内のボタンも</summary>
    Public Sub pEnabledCommandButton(ByVal ctlParent As Control, ByVal bolEnabled As Boolean, ByVal bolTextBox As Boolean, ByVal bolChild As Boolean)
        ' Buttons are set directly. With bolChild, every other control is searched recursively, so
        ' buttons inside panels and group boxes are reached at any depth, while the children of a
        ' button are not visited.
        For Each ctl As Control In ctlParent.Controls
            If TypeOf ctl Is Button Then
                ctl.Enabled = bolEnabled
            ElseIf bolChild Then
                pEnabledCommandButton(ctl, bolEnabled, bolTextBox, bolChild)
            End If
        Next
    End Sub

    ''' <summary>同じ項目がなければ、リストに追加する</summary>
    Public Sub pAddListBoxItem(ByVal strItem As String, ByVal lst As ListBox _
                               , ByVal bolTrim As Boolean, ByVal bolUpper As Boolean _
                               , ByVal bolSelect As Boolean, ByVal bolTop As Boolean _
                               , ByVal bolClear As Boolean, ByVal bolSort As Boolean _
                               , ByVal bolNoDouble As Boolean)
        ' For strings, Contains compares by value and is case-sensitive, so an equal string
        ' already in the list is not added a second time.
        If lst.Items.Contains(strItem) Then
            Return
        End If
        lst.Items.Add(strItem)
    End Sub

End Module
