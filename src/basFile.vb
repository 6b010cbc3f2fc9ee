Imports System.IO
Imports System.Reflection

''' <summary>
''' Wraps the file-system and path calls used across the program: joining paths, checking that files
''' and folders exist with eRetCode results, creating folders on demand, copying files, and locating
''' the program's folder, its executable name, the desktop and the roaming application-data folder.
''' Two settings locations are built here, one under the program's folder and one per user under
''' application data. Both are created before their path is returned, so callers can write into them
''' directly.
''' </summary>
Module basFile

    ''' <summary>フォルダとファイル名を結合する</summary>
    Public Function pAdd_PathFileNet(ByVal strFolder As String, ByVal strFile As String) As String
        ' Path.Combine returns strFile alone when it is a rooted path, and adds a separator only
        ' when strFolder does not already end with one.
        Return Path.Combine(strFolder, strFile)
    End Function

    ''' <summary>フォルダとファイル名を結合する</summary>
    Public Function pAdd_PathFile(ByVal strFolder As String, ByVal strFile As String) As String
        Return pAdd_PathFileNet(strFolder, strFile)
    End Function

    ''' <summary>ファイルの存在チェック</summary>
    Public Function pChk_File(ByVal strPathFile As String) As basComm.eRetCode
        ' The existence check is mapped onto eRetCode so callers can compare with
        ' basComm.eRetCode.ok. A path that names a folder gives failed.
        Return If(File.Exists(strPathFile), basComm.eRetCode.ok, basComm.eRetCode.failed)
    End Function

    ''' <summary>フォルダの存在チェック</summary>
    Public Function pChk_Folder(ByVal strFolder As String) As basComm.eRetCode
        Return If(Directory.Exists(strFolder), basComm.eRetCode.ok, basComm.eRetCode.failed)
    End Function

    ''' <summary>フォルダがなければ作成する</summary>
    Public Sub pCreateFolder(ByVal strFolder As String)
        ' CreateDirectory also creates any missing parent folders along the path.
        If Directory.Exists(strFolder) = False Then
            Directory.CreateDirectory(strFolder)
        End If
    End Sub

    ''' <summary>ファイルをコピーする</summary>
    Public Sub pFileCopy(ByVal strSource As String, ByVal strDest As String, ByVal bolOverWrite As Boolean)
        ' When bolOverWrite is False and the destination already exists, File.Copy throws an
        ' IOException.
        File.Copy(strSource, strDest, bolOverWrite)
    End Sub

    ''' <summary>アプリのフォルダ</summary>
    Public Function pGetAppPath() As String
        ' This is the folder of the running assembly's file, and the setting and log folders are
        ' built under it.
        Return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>アプリの実行ファイル名</summary>
    Public Function pGetAppExeName() As String
        Return Path.GetFileName(Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>アプリの実行ファイル名 (拡張子なし)</summary>
    Public Function pGetApp2RouteExecuteName() As String
        ' This name labels the per-user settings folder, so renaming the executable moves its
        ' settings to a new, empty folder.
        Return Path.GetFileNameWithoutExtension(pGetAppExeName())
    End Function

    ''' <summary>デスクトップ</summary>
    Public Function pGetPath2DeskTop() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    End Function

    ''' <summary>ユーザーのアプリケーションデータ (Roaming)</summary>
    Public Function pGetPath2AppData() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    End Function

    ''' <summary>アプリケーションデータ下の Galratec\[実行ファイル名]. なければ作成する</summary>
    Public Function pGetPath2GalratecAppSettingExeRoute() As String
        ' The folder lies two levels under roaming application data: a fixed folder name, then the
        ' executable name without its extension. It is created if missing.
        Dim strFolder As String = pAdd_PathFileNet(pAdd_PathFileNet(pGetPath2AppData(), "Galratec"), pGetApp2RouteExecuteName())
        pCreateFolder(strFolder)
        Return strFolder
    End Function

    ''' <summary>アプリのフォルダ下の setting フォルダ. なければ作成する</summary>
    Public Function pGetFolderAppPathSetting() As String
        ' The setting folder is created on first use, so callers can write files into it without
        ' checking.
        Dim strFolder As String = pAdd_PathFileNet(pGetAppPath(), "setting")
        pCreateFolder(strFolder)
        Return strFolder
    End Function

    ''' <summary>エクスプローラーで開く</summary>
    Public Sub pOpenExplorer(ByVal strPath As String)
        ' The path is wrapped in quotes so that a folder name with spaces reaches the program as a
        ' single argument.
        Diagnostics.Process.Start("explorer.exe", """" & strPath & """")
    End Sub

End Module
