' Works out the holiday code and name for any date from a definition table that is loaded from
' Holiday.tsv into the 祝日定義 table of a 暦DataSet and can be written back to that file. Get祭日CD
' keeps one year of codes at a time; when a different year is asked for, 年間祭日設定 rebuilds that year
' from the rows valid in it. It resolves equinox and nth-Monday rows, then adds substitute
' holidays and in-between national holidays as negative codes. Get祭日名 turns a code into text and
' reads the table only for positive codes.
Option Explicit On
Imports System.IO

Public Class Class祝日

    '1月1日から12月31日までの祭日コードを格納する
    '閏年を想定する
    Dim 祭日CD(366) As Integer      '※365を超える可能性があるので2日分長くとっておく: 一応は解消された

    Public Ds As New 暦DataSet

    Private Tbl As DataTable

    ''' <summary>
    ''' Table codes are expected to be positive. These negative codes mark days derived in 年間祭日設定,
    ''' and the national-holiday pass tests for &gt; 0, so a substitute day never counts as a
    ''' neighbouring holiday.
    ''' </summary>
    Private Const 振替休日cd = -1
    Private Const 国民の休日cd = -2

    ''' <summary>
    ''' This is the year currently held in 祭日CD, and 0 means none yet. Because the array is rebuilt
    ''' only when the year changes, edits to Tbl do not reach a year that is already cached.
    ''' </summary>
    Private 設定年 As Integer = 0

    Sub New()
        Tbl = Ds.祝日定義
        table読み込み()
    End Sub

    ''' <summary>
    ''' テーブル読込
    ''' </summary>
    Private Sub table読み込み()
        ' Each parsed record supplies seven columns. Columns 1 and 6 stay as text, and the others
        ' go through Val, so a blank or non-numeric cell becomes 0.
        Dim D(,) As String = SplitCsv(TextRead(Path_HolidayFile), 7)
        Tbl.Clear()
        For i As Integer = 0 To D.GetLength(0) - 1
            Dim ROW As DataRow = Tbl.NewRow
            For j As Integer = 0 To 6
                If j = 1 Or j = 6 Then
                    ROW(j) = D(i, j)
                Else
                    ROW(j) = Val(D(i, j))
                End If
            Next
            Tbl.Rows.Add(ROW)
        Next
    End Sub

    ''' <summary>
    ''' Holidayファイル書込
    ''' </summary>
    Public Sub Write()
        ' Each row becomes one CRLF-terminated line, with its seven columns tab-separated in
        ' column order.
        Dim stb As New System.Text.StringBuilder
        For Each row In Tbl.Rows
            For j As Integer = 0 To 6
                Dim s As String = row(j).ToString
                If j > 0 Then
                    stb.Append(vbTab)
                End If
                stb.Append(s)
            Next
            stb.Append(vbCrLf)
        Next
        TextWrite(Path_HolidayFile, stb.ToString)
    End Sub

    ''' <summary>
    ''' 指定日の祭日名を取得する
    ''' </summary>
    Public Function Get祭日名(ymd As Date) As String
        Dim cd As Integer = Get祭日CD(ymd)

        ' Zero and the two negative codes are answered without the table. A positive code that no
        ' row defines also yields an empty name.
        Select Case cd
            Case 0
                Return ""
            Case 振替休日cd
                Return "振替休日"
            Case 国民の休日cd
                Return "国民の休日"
            Case Else
                Dim r() As DataRow = Tbl.Select("祭日CD=" & cd)
                If r.Length > 0 Then
                    Return CStr(r(0)("祭日名"))
                Else
                    Return ""
                End If
        End Select
    End Function

    ''' <summary>
    ''' 指定年月日の祭日コードを返す
    ''' </summary>
    ''' <param name="ymd">判定したい年月日</param>
    Public Function Get祭日CD(ymd As Date) As Integer
        Dim y As Integer = ymd.Year
        ' This is a zero-based index into 祭日CD: 1 January is 0, and 31 December is 364, or 365 in
        ' a leap year.
        Dim doy As Integer = ymd.DayOfYear - 1
        If y <> 設定年 Then
            年間祭日設定(y)
        End If

        Return 祭日CD(doy)
    End Function

    ''' <summary>
    ''' 年間祭日を設定
    ''' </summary>
    ''' <param name="y">指定年</param>
    Private Sub 年間祭日設定(y As Integer)
        Dim day As Date
        Dim ymd0 As Date = (CStr(y) + "/01/01")
        Dim ym1 As Date = ymd0.AddYears(1)
        Dim idx As Integer

        '祭日コード初期化
        For i As Integer = 0 To 366
            祭日CD(i) = 0
        Next

        '祭日反映
        For i = 0 To Tbl.Rows.Count - 1
            Dim row As DataRow = Tbl.Rows(i)
            Dim 開始年 As Integer = nz(row("開始年"))
            Dim 終了年 As Integer = nz(row("終了年"))
            ' An end year of 0 leaves the row valid with no upper limit.
            If 終了年 = 0 Then 終了年 = 99999999
            If y >= 開始年 And y <= 終了年 Then
                Dim mon As Integer = nz(row("月"))
                Dim dd As Integer = nz(row("日"))
                Dim 祭日cd As Integer = nz(row("祭日CD"))
                ' Only the day is replaced. 春 and 秋 compute it by formula, and 2 and 3 take the
                ' nth Monday of the row's month; any other kind keeps the row's fixed day.
                Select Case row("計算種別").ToString
                    Case "春"
                        dd = 春分の日(y)
                    Case "秋"
                        dd = 秋分の日(y)
                    Case "2"
                        dd = 第2月曜日(y, mon, dd)
                    Case "3"
                        dd = 第3月曜日(y, mon, dd)
                End Select
                ' A month and day that do not form a date throw here; the message is shown and
                ' only that row is skipped. Rows falling on the same date overwrite earlier ones.
                Try
                    day = (CStr(y) + "/" + CStr(mon) + "/" + CStr(dd))
                    idx = day.DayOfYear - 1
                    Me.祭日CD(idx) = 祭日cd
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, "祝日定義異常")
                End Try
            End If

        Next

        '振替休日判定
        If y >= 1973 Then
            idx = 0
            day = ymd0 '1月1日
            While day < ym1
                ' Example: if 3, 4 and 5 May carry codes and 3 May is a Sunday, the inner loop
                ' steps over 4 and 5 May and marks 6 May as a substitute.
                If 祭日CD(idx) <> 0 And day.DayOfWeek = DayOfWeek.Sunday Then
                    '祝祭日と重なれば翌月曜日を不許可とするマーキング
                    Do
                        If day >= ym1 Then Exit While
                        idx += 1
                        day = day.AddDays(1)
                    Loop While 祭日CD(idx) <> 0
                    祭日CD(idx) = 振替休日cd
                End If
                idx += 1
                day = day.AddDays(1)
            End While
        End If
        '国民の休日判定
        If y >= 1986 Then
            idx = 0
            day = ymd0
            While day < ym1
                ' Example: with positive codes on 21 and 23 September, and 22 September empty and
                ' not a Sunday, 22 September is marked. idx then advances two days, to the later
                ' day of the pair.
                If 祭日CD(idx) > 0 AndAlso 祭日CD(idx + 2) > 0 Then
                    If (祭日CD(idx + 1) = 0) AndAlso (day.AddDays(+1).DayOfWeek <> DayOfWeek.Sunday) Then '国民の祝日はその前日も翌日もいずれも祝日なら祝日扱いとする
                        祭日CD(idx + 1) = 国民の休日cd
                    End If
                    idx += 1
                    day = day.AddDays(1)
                End If
                idx += 1
                day = day.AddDays(1)
            End While
        End If

        設定年 = y
    End Sub

    ''' <summary>
    ''' 春分の日
    ''' </summary>
    ''' <param name="y">年</param>
    ''' <returns>春分の日(日)</returns>
    Private Function 春分の日(y As Integer) As Integer
        Dim dd As Integer
        ' For 2015: 0.24242 × 2015 = 488.48, minus Int(2015/4) = 503, plus 35.84, gives 21.32, so
        ' the result is 21. The month comes from the row.
        dd = CInt(Int(0.24242 * y - Int(y / 4) + 35.84))
        Return dd
    End Function
    ''' <summary>
    ''' 秋分の日
    ''' </summary>
    ''' <param name="y">年</param>
    ''' <returns>秋分の日(日)</returns>
    Private Function 秋分の日(y As Integer) As Integer
        Dim dd As Integer
        ' For 2015: 487.71 − 503 + 39.01 = 23.72, which gives 23.
        dd = CInt(Int(0.24204 * y - Int(y / 4) + 39.01))
        Return dd
    End Function

    ''' <summary>
    ''' 第2月曜日
    ''' </summary>
    ''' <param name="y">年</param>
    ''' <param name="m">月</param>
    Private Function 第2月曜日(y As Integer, m As Integer, d As Integer) As Integer
        Dim dd As Integer
        If y >= 2000 Then '2000年以降は、第2月曜日で判定
            dd = 第n月曜(y, m, 2)
        Else
            dd = d
        End If
        Return dd
    End Function

    ''' <summary>
    ''' 第3月曜日
    ''' </summary>
    ''' <param name="y">年</param>
    ''' <param name="m">月</param>
    Private Function 第3月曜日(y As Integer, m As Integer, d As Integer) As Integer
        Dim dd As Integer
        If y >= 2003 Then '2003年以降は、第3月曜日で判定
            dd = 第n月曜(y, m, 3)
        Else
            dd = d
        End If
        Return dd
    End Function

    ''' <summary>
    ''' 指定年月の第n月曜日を求める
    ''' </summary>
    ''' <param name="y">年</param>
    ''' <param name="m">月</param>
    ''' <param name="n">第n</param>
    ''' <returns>日</returns>
    Public Function 第n月曜(y As Integer, m As Integer, n As Integer) As Integer
        Dim ymd As Date = (CStr(y) + "/" + CStr(m) + "/" + "01")
        ' DatePart "w" gives Sunday = 1 through Saturday = 7. After subtracting 2 and lifting
        ' values ≤ 0 by 7, the first Monday falls on day 8 − w. Example: January 2024 starts on a
        ' Monday, so w becomes 7, and n = 2 gives 1 − 7 + 14 = 8.
        Dim w As Integer = DatePart("w", ymd, , ) - 2 '曜日で補正
        If w <= 0 Then
            w += 7
        End If
        Dim d As Integer = 1 - w + 7 * n
        Return d
    End Function

    ''' <summary>
    ''' みどりの日－判定
    ''' </summary>
    Private Function みどりの日(年 As Integer, ByRef 月 As Integer, ByRef 日 As Integer) As Integer
        If 年 < 1989 Then
            Return 0
        Else
            みどりの日 = 5
            If 年 <= 2006 Then '以下の年の4月29日
                月 = 4
                日 = 29
            Else '2007年以降は5月4日
                月 = 5
                日 = 4
            End If
        End If
    End Function


    ''' <summary>
    ''' null==0
    ''' </summary>
    Private Function nz(a As Object) As Integer
        If IsNumeric(a) Then
            Return CInt(a)
        Else
            Return 0
        End If
    End Function

    Private Function Path_HolidayFile() As String
        Return Path.Combine(My.Application.Info.DirectoryPath, "Holiday.tsv")
    End Function

End Class
