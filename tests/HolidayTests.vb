Imports System.Reflection
Imports System.Runtime.Serialization
Imports Xunit

Public Class HolidayTests
    ''' <summary>
    ''' Class祝日's constructor finds Holiday.tsv through My.Application, which needs a running WPF
    ''' Application. This fills its table from the shipped file the way table読み込み does.
    ''' </summary>
    Private Shared Function 祝日() As Class祝日
        ' GetUninitializedObject skips the constructor entirely, so only the two fields set by
        ' reflection below have values; every other field stays at its default.
        Dim c = CType(FormatterServices.GetUninitializedObject(GetType(Class祝日)), Class祝日)
        Dim tbl = New 暦DataSet().祝日定義
        Dim d(,) = SplitCsv(TextRead(FileTests.同梱("Holiday.tsv")), 7)
        For i = 0 To d.GetLength(0) - 1
            Dim row = tbl.NewRow
            For j = 0 To 6
                ' Columns 1 and 6 (name and 計算種別) stay strings, and the rest go through Val, so a
                ' blank end year becomes 0.
                row(j) = If(j = 1 Or j = 6, CObj(d(i, j)), Val(d(i, j)))
            Next
            tbl.Rows.Add(row)
        Next
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
        ' The strings "Tbl" and "祭日CD" must match Class祝日's private field names. If either is
        ' renamed, GetField returns Nothing and this line throws.
        GetType(Class祝日).GetField("Tbl", flags).SetValue(c, tbl)
        ' Integer(366) allocates 367 elements, indices 0 through 366.
        GetType(Class祝日).GetField("祭日CD", flags).SetValue(c, New Integer(366) {})
        Return c
    End Function

    ''' <summary>
    ''' The year's list as Window祝日リスト builds it.
    ''' </summary>
    Private Shared Function リスト(c As Class祝日, 年 As Integer) As String
        Dim sb As New Text.StringBuilder
        Dim 日付 As New Date(年, 1, 1)
        ' The loop walks every day until the year rolls over, which is 366 calls for 2024.
        While 日付.Year = 年
            Dim 名 = c.Get祭日名(日付)
            ' Only days with a name are listed, one "M/D name" line each, separated by vbLf.
            If 名 <> "" Then sb.Append(日付.Month & "/" & 日付.Day & " " & 名 & vbLf)
            日付 = 日付.AddDays(1)
        End While
        Return sb.ToString
    End Function

    <Fact>
    Public Sub 二〇二四年の祝日リスト()
        ' In 2024, 2/11, 5/5, 8/11, 9/22 and 11/3 fall on Sundays, so each is followed by 振替休日 on
        ' the Monday.
        Assert.Equal(
            "1/1 元日" & vbLf & "1/8 成人の日" & vbLf & "2/11 建国記念の日" & vbLf & "2/12 振替休日" & vbLf &
            "2/23 天皇誕生日" & vbLf & "3/20 春分の日" & vbLf & "4/29 昭和の日" & vbLf & "5/3 憲法記念日" & vbLf &
            "5/4 みどりの日" & vbLf & "5/5 こどもの日" & vbLf & "5/6 振替休日" & vbLf & "7/15 海の日" & vbLf &
            "8/11 山の日" & vbLf & "8/12 振替休日" & vbLf & "9/16 敬老の日" & vbLf & "9/22 秋分の日" & vbLf &
            "9/23 振替休日" & vbLf & "10/14 スポーツの日" & vbLf & "11/3 文化の日" & vbLf & "11/4 振替休日" & vbLf &
            "11/23 勤労感謝の日" & vbLf,
            リスト(祝日(), 2024))
    End Sub

    <Fact>
    Public Sub 国民の休日と一日限りの祝日()
        Dim c = 祝日()
        ' 4/30 and 5/2 of 2019 each lie between two holidays, so they become 国民の休日.
        Assert.Equal("国民の休日", c.Get祭日名(#2019/04/30#))
        Assert.Equal("天皇の即位の日", c.Get祭日名(#2019/05/01#))
        Assert.Equal("国民の休日", c.Get祭日名(#2019/05/02#))
        Assert.Equal("即位礼正殿の儀", c.Get祭日名(#2019/10/22#))
        Assert.Equal("国民の休日", c.Get祭日名(#2026/09/22#))
        ' A Sunday between two holidays stays a Sunday, and before 1986 a weekday does too.
        Assert.Equal("", c.Get祭日名(#1986/05/04#))
        ' This checks the same date in 1985, a weekday before the 国民の休日 rule applied.
        Assert.Equal("", c.Get祭日名(#1985/05/04#))
    End Sub

    <Fact>
    Public Sub 振替休日は連休の次の平日で1973年から()
        Dim c = 祝日()
        ' 2008-05-04 is a Sunday followed by こどもの日.
        Assert.Equal("振替休日", c.Get祭日名(#2008/05/06#))
        ' 1967-01-01 was a Sunday, but substitute holidays start in 1973, so this date has no
        ' name.
        Assert.Equal("", c.Get祭日名(#1967/01/02#))
        Assert.Equal("振替休日", c.Get祭日名(#1973/04/30#))
    End Sub

    <Fact>
    Public Sub 開始年と終了年と計算種別()
        Dim c = 祝日()
        ' These pairs show a holiday moving from a fixed date one year to a Monday the next,
        ' decided by the table's start year, end year and 計算種別.
        Assert.Equal("成人の日", c.Get祭日名(#1999/01/15#))
        Assert.Equal("成人の日", c.Get祭日名(#2000/01/10#))
        Assert.Equal("海の日", c.Get祭日名(#2002/07/20#))
        Assert.Equal("海の日", c.Get祭日名(#2003/07/21#))
        Assert.Equal("天皇誕生日", c.Get祭日名(#2018/12/23#))
        ' In 2019 neither the old date nor the new date of 天皇誕生日 is a holiday, because of the end
        ' year and start year.
        Assert.Equal("", c.Get祭日名(#2019/12/23#))
        Assert.Equal("", c.Get祭日名(#2019/02/23#))
        Assert.Equal("スポーツの日", c.Get祭日名(#2021/07/23#))
        ' The equinox days are calculated per year rather than taken from a fixed month and day.
        Assert.Equal("春分の日", c.Get祭日名(#2025/03/20#))
        Assert.Equal("秋分の日", c.Get祭日名(#2025/09/23#))
    End Sub
End Class
