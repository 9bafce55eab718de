Imports Xunit

Public Class SunTests
    ''' <summary>
    ''' Published times for Tokyo on 2024-06-21: sunrise 04:25, culmination 11:43, sunset 19:00.
    ''' </summary>
    <Fact>
    Public Sub 既定の地点の日出南中日没()
        Dim r As New Module日出と日没を計算.日出日没計算
        ' Each of the three times must land within one minute of the published value.
        r.計算実行(#2024/06/21#, 9, 35.7, 139.7718, 6.6)
        Assert.InRange((r.日出 - #2024/06/21 04:25#).TotalMinutes, -1, 1)
        Assert.InRange((r.南中 - #2024/06/21 11:43#).TotalMinutes, -1, 1)
        Assert.InRange((r.日没 - #2024/06/21 19:00#).TotalMinutes, -1, 1)
        ' Civil twilight must begin before sunrise and end after sunset.
        Assert.True(r.市民薄明始まり < r.日出 And r.日没 < r.市民薄明終わり)
        ' Get結果 formats each event as "label, tab, HH:mm, CRLF".
        Assert.Contains("●日の出　" & vbTab & r.日出.ToString("HH:mm") & vbCrLf, r.Get結果())
        Assert.Contains("天文薄明終わり" & vbTab & r.天文薄明終わり.ToString("HH:mm") & vbCrLf, r.Get結果())
    End Sub

    <Fact>
    Public Sub 日が沈まない日と昇らない日は日出と日没が空()
        Dim 白夜 As New Module日出と日没を計算.日出日没計算
        白夜.計算実行(#2024/06/21#, 1, 78.2, 15.6, 0)
        Dim 極夜 As New Module日出と日没を計算.日出日没計算
        極夜.計算実行(#2024/12/21#, 1, 78.2, 15.6, 0)
        ' At latitude 78.2 the midsummer and midwinter dates have no sunrise or sunset. Both
        ' fields stay Date.MinValue, and Get結果 prints them as 00:00.
        For Each r In {白夜, 極夜}
            Assert.Equal(Date.MinValue, r.日出)
            Assert.Equal(Date.MinValue, r.日没)
            Assert.Contains("●日の出　" & vbTab & "00:00", r.Get結果())
            Assert.Contains("●日の入り" & vbTab & "00:00", r.Get結果())
        Next
    End Sub
End Class
