Option Explicit On
Option Strict On

Module basCommNet4

    ''' <summary>
    ''' DoEventsしながらスリープする
    ''' </summary>
    ''' <param name="mSec">
    ''' スリープするミリ秒数
    ''' </param>
    Public Sub pSleepDoEvents(mSec As Long)
        Dim TmSec As Long

        ' Waits in 10 ms slices, so 25 sleeps three times (about 30 ms); zero or negative does not
        ' wait at all.
        For TmSec = 0 To mSec - 1 Step 10
            Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' URLデコードする
    ''' </summary>
    ''' <param name="strIn">
    ''' デコードする文字列
    ''' </param>
    ''' <returns>デコードされた文字列</returns>
    Public Function pURLDecode(strIn As String) As String
        ' Set first so the input comes back unchanged if decoding throws.
        pURLDecode = strIn
        Try
            pURLDecode = System.Net.WebUtility.UrlDecode(strIn)
        Catch ex As Exception
        End Try
    End Function

End Module
