Imports Xunit

Public Class DateTextTests
    <Fact>
    Public Sub 書式どおりの日付文字列()
        Assert.Equal("2024.5.1", 日付toString(#2024/05/01 13:02:03#, "yyyy.M.d"))
    End Sub

    <Fact>
    Public Sub 和暦の印で和暦になる()
        ' The 和暦 marker can appear anywhere in the format and switches to Japanese era output; the
        ' marker itself is dropped from the result.
        Assert.Equal("令和6年5月1日", 日付toString(#2024/05/01#, "和暦ggy年M月d日"))
        Assert.Equal("明治33年", 日付toString(#1900/05/01#, "gg和暦y年"))
        ' Before the Japanese calendar's first era.
        Assert.Equal("", 日付toString(#1800/05/01#, "和暦ggy年"))
    End Sub

    <Fact>
    Public Sub 空の書式は既定の書式()
        ' An empty format falls back to "yyyy/MM/dd HH:mm:ss".
        Assert.Equal(#2024/05/01 13:02:03#.ToString("yyyy/MM/dd HH:mm:ss"), 日付toString(#2024/05/01 13:02:03#, ""))
    End Sub

    <Fact>
    Public Sub 千年より前は空文字()
        Assert.Equal("", 日付toString(#0999/12/31#, "yyyy"))
        ' Nothing here is Date.MinValue, year 1, which is also below 1000 and gives "".
        Assert.Equal("", 日付toString(Nothing, "yyyy"))
    End Sub

    <Fact>
    Public Sub 例外になる書式は空文字()
        ' A lone "%" is not a valid custom date format in .NET and throws, which 日付toString turns
        ' into "".
        Assert.Equal("", 日付toString(#2024/05/01#, "%"))
    End Sub
End Class
