Imports System.Globalization
Imports System.IO
Imports System.Text

Module basComm

    ''' <summary>処理結果</summary>
    Public Enum eRetCode
        ok = 0
        failed = 1
    End Enum

    ''' <summary>設定の取得/保存</summary>
    Public Enum eGetSave
        eGet = 0
        eSave = 1
    End Enum

    ''' <summary>直近の処理結果</summary>
    Public pRetVal As eRetCode = eRetCode.ok

    ''' <summary>DB接続情報</summary>
    Public Structure pinfDbSetting
        Public strHostName As String
        Public lngPort As Long
        Public strUserName As String
        Public strPassword As String
        Public strDBname As String
    End Structure

    ''' <summary>
    ''' 数値に変換する. Nothing, DBNull and text that is not a number give 0; an enum gives its
    ''' number.
    ''' </summary>
    Public Function pIn2Number(ByVal objValue As Object) As Double
        If objValue Is Nothing OrElse IsDBNull(objValue) Then
            Return 0
        End If
        If TypeOf objValue Is [Enum] Then
            Return Convert.ToDouble(objValue)
        End If
        If IsNumeric(objValue) = False Then
            Return 0
        End If
        Return CDbl(objValue)
    End Function

    ''' <summary>
    ''' 文字列に変換する. Nothing and DBNull give strDefault; anything else its text, tabs kept.
    ''' </summary>
    Public Function pIn2String(ByVal objValue As Object, ByVal bolTrim As Boolean, ByVal strDefault As String, ByVal bolUpper As Boolean) As String
        If objValue Is Nothing OrElse IsDBNull(objValue) Then
            Return strDefault
        End If
        Return objValue.ToString
    End Function

    ''' <summary>右側を空白で埋めて intLength 文字にする</summary>
    Public Function pAddRightSpace(ByVal strValue As String, ByVal intLength As Integer) As String
        Return strValue.PadRight(intLength)
    End Function

    ''' <summary>アプリのバージョン</summary>
    Public Function pGetAppVersion(ByVal bolFull As Boolean) As String
        Return Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
    End Function

    ''' <summary>デバッグモード: the environment variable DORNERO_DEBUG is 1</summary>
    Public Function pGetDebugMode() As Boolean
        Return Environment.GetEnvironmentVariable("DORNERO_DEBUG") = "1"
    End Function

    ''' <summary>文字列を log フォルダの新しいファイル (strHeader + 日時 .txt) に書き込む</summary>
    Public Sub pPutStringToFile(ByVal strValue As String, ByVal strHeader As String, ByVal bolAppend As Boolean)
        Dim strPathFile As String = basFile.pAdd_PathFileNet(basCommForm.pGetFolderLog(), strHeader & Now.ToString("yyyyMMddHHmmssfff") & ".txt")
        File.WriteAllText(strPathFile, strValue, Encoding.GetEncoding("Shift-JIS"))
    End Sub

    ''' <summary>IPv4 アドレス (0-255 の数字 4 つ) か</summary>
    Public Function pIsIpAddress(ByVal strValue As String) As eRetCode
        Dim strAry() As String = strValue.Split("."c)
        If strAry.Length <> 4 Then
            Return eRetCode.failed
        End If
        For Each strWk As String In strAry
            If strWk.Length = 0 OrElse strWk.Length > 3 OrElse strWk Like "*[!0-9]*" OrElse CInt(strWk) > 255 Then
                Return eRetCode.failed
            End If
        Next
        Return eRetCode.ok
    End Function

    ''' <summary>日付 (yyyy/MM/dd) か</summary>
    Public Function pIsDate(ByVal strValue As String, ByVal bolDateOnly As Boolean) As Boolean
        Dim datWk As Date
        Return Date.TryParseExact(strValue, New String() {"yyyy/MM/dd", "yyyy/M/d"}, CultureInfo.InvariantCulture, DateTimeStyles.None, datWk)
    End Function

    ''' <summary>
    ''' パスワードを暗号化する (DPAPI, 現在のユーザー). The result is Base64 text for a settings
    ''' file.
    ''' </summary>
    Public Function pProtectString(ByVal strValue As String) As String
        Return Convert.ToBase64String(Security.Cryptography.ProtectedData.Protect(Encoding.UTF8.GetBytes(strValue), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' pProtectString の復号. Text it cannot decrypt, such as a password saved in plain text before,
    ''' is returned as it is.
    ''' </summary>
    Public Function pUnprotectString(ByVal strValue As String) As String
        Try
            Return Encoding.UTF8.GetString(Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(strValue), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch ex As Exception
            Return strValue
        End Try
    End Function

    ''' <summary>テキストファイルをメモ帳で開く</summary>
    Public Sub pOpenTextFile(ByVal strPathFile As String)
        Diagnostics.Process.Start("notepad.exe", """" & strPathFile & """")
    End Sub

End Module
