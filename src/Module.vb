' Module共通 parses color strings and keeps one color per weekday in application settings. It also
' formats dates, optionally in the Japanese era calendar, reads and writes UTF-8 text, launches
' programs, creates shortcut files through a late-bound COM object, and splits CRLF/tab text into
' a two-dimensional string array. Module日出と日没を計算 gives the fraction of the lunar cycle for a date,
' measured from a reference new moon stored in settings. Its class 日出日没計算 holds one day's
' twilight, sunrise, transit and sunset results, and 計算実行 must run before Get結果 formats them. 計算実行
' chains the private series functions minute by minute: Julian-year time feeds solar longitude,
' right ascension, declination, distance and local sidereal time, and those give altitude and
' azimuth.
Imports System.Globalization
Imports System.IO
Imports System.Windows
Imports System.Windows.Media

''' <summary>
''' These helpers keep no state of their own; only the weekday color pair touches persisted data,
''' through application settings.
''' </summary>
Module Module共通

    ''' <summary>
    ''' 文字列 を 色に変換
    ''' </summary>
    Public Function StringToColor(色名 As String) As Color
        ' Any name or hex code that the WPF ColorConverter rejects throws here, and the catch
        ' turns it into opaque black, so callers never see an exception.
        Try
            ' ConvertFromString returns Object, which is converted to Color implicitly on return.
            Return ColorConverter.ConvertFromString(色名)
        Catch ex As Exception
            Return Color.FromRgb(0, 0, 0)
        End Try
    End Function

    ''' <summary>
    ''' The index follows DayOfWeek order, 0 for Sunday through 6 for Saturday. Stored strings go
    ''' through StringToColor, so an unparsable setting yields black.
    ''' </summary>
    Public Function Settings曜日色(ix As Integer) As Media.Color
        Dim code As String = ""
        Select Case ix
            Case 0 : code = My.Settings.日曜色
            Case 1 : code = My.Settings.月曜色
            Case 2 : code = My.Settings.火曜色
            Case 3 : code = My.Settings.水曜色
            Case 4 : code = My.Settings.木曜色
            Case 5 : code = My.Settings.金曜色
            Case 6 : code = My.Settings.土曜色
        End Select
        Return StringToColor(code)
    End Function

    ''' <summary>
    ''' The color is stored as its Color.ToString text (#AARRGGBB form), which StringToColor parses
    ''' back. An index outside 0–6 matches no case and stores nothing.
    ''' </summary>
    Public Sub SetSettings曜日色(ix As Integer, c As Media.Color)
        Dim code As String = c.ToString
        Select Case ix
            Case 0 : My.Settings.日曜色 = code
            Case 1 : My.Settings.月曜色 = code
            Case 2 : My.Settings.火曜色 = code
            Case 3 : My.Settings.水曜色 = code
            Case 4 : My.Settings.木曜色 = code
            Case 5 : My.Settings.金曜色 = code
            Case 6 : My.Settings.土曜色 = code
        End Select
    End Sub

    Public Function 日付toString(日付 As Date, fmt As String) As String
        ' Dates before year 1000, including the Date default, format as an empty string so unset
        ' values show blank.
        If 日付 < CDate("1000/01/01") Then
            日付toString = ""
            Exit Function
        End If
        ' An empty format falls back to the full date with 24-hour time.
        If fmt = "" Then fmt = "yyyy/MM/dd HH:mm:ss"

        ' The token 和暦 anywhere in the format selects the Japanese era calendar. The token is
        ' removed and the rest is used as an ordinary format, e.g. "和暦gg y年" becomes "gg y年".
        If InStr(fmt, "和暦") > 0 Then
            fmt = fmt.Replace("和暦", "")
            日付toString = ToString和暦(日付, fmt)
        Else
            ' An invalid custom format throws FormatException, which becomes an empty string here.
            Try
                Return 日付.ToString(fmt)
            Catch ex As Exception
                Return ""
            End Try
        End If
    End Function

    Public Function ToString和暦(日付 As Date, fmt As String) As String
        Try
            ' A newly constructed CultureInfo is writable, which allows its calendar to be
            ' replaced. Because JapaneseCalendar is supported by ja-JP, era specifiers render era
            ' names and years. A date outside that calendar's range throws and returns an empty
            ' string.
            Dim dfi = New CultureInfo("ja-JP").DateTimeFormat
            dfi.Calendar = New JapaneseCalendar()
            Return 日付.ToString(fmt, dfi)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function GetWinSize(fm As System.Windows.Forms.Form) As String
        ' Returns the Rectangle text of the working area of the monitor holding the form, not
        ' separate numeric values.
        Return System.Windows.Forms.Screen.FromControl(fm).WorkingArea.ToString
    End Function

#Region "Function ProcessStart(exePath As String)"

    ''' <summary>
    ''' 外部プログラムの起動
    ''' </summary>
    Public Sub ProcessStart(exePath As String)
        ' Failures such as a missing file are shown in a message box with the path and the error
        ' text, and are not rethrown.
        Try
            Process.Start(exePath)
        Catch ex As Exception
            MsgBox(exePath & vbNewLine & ex.Message, , "Process Start")
        End Try
    End Sub

#End Region

#Region "Function TextRead(readFilePath As String) As String"

    ''' <summary>
    ''' ファイルからテキストへの読み込み
    ''' </summary>
    ''' <param name="readFilePath">読込ファイルパス</param>
    Public Function TextRead(readFilePath As String) As String
        ' Any read error yields an empty string, so a failed read cannot be told apart from an
        ' empty file.
        TextRead = ""
        Try
            Using sr As StreamReader = New StreamReader(readFilePath, System.Text.Encoding.UTF8)
                TextRead = sr.ReadToEnd()
            End Using
        Catch ex As Exception
            TextRead = ""
        End Try
    End Function

#End Region

#Region "Function TextWrite(writeFilePath As String) As Boolean"

    ''' <summary>
    ''' ファイルへのテキストの書き込み
    ''' </summary>
    ''' <param name="writeFilePath">出力ファイルパス</param>
    Public Function TextWrite(writeFilePath As String, 内容 As String) As Boolean
        Try
            ' Append is False, so an existing file is overwritten. The Using block closes the
            ' writer before True is returned.
            Using sw As StreamWriter = New StreamWriter(writeFilePath, False, System.Text.Encoding.UTF8)
                sw.Write(内容)
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

#End Region

#Region "Function Make Shortcut"

    ''' <summary>
    ''' ショートカットファイル作成
    ''' </summary>
    ''' <param name="ショートカットのパス">ショートカットのパス</param>
    Public Sub Makeショートカットファイル(ショートカットのパス As String)
        ' This overload points the shortcut at the running application's own executable in its
        ' folder, with no arguments.
        Dim ショートカットのリンク先 = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe"
        Dim 作業フォルダ = My.Application.Info.DirectoryPath
        Makeショートカットファイル(ショートカットのパス, ショートカットのリンク先, "", 作業フォルダ)
    End Sub

    ''' <summary>
    ''' ショートカットファイル作成
    ''' </summary>
    ''' <param name="ショートカットのパス">ショートカットのパス</param>
    ''' <param name="ショートカットのリンク先">ショートカットのリンク先</param>
    ''' <returns>空文字:成功 それ以外:エラーメッセージ</returns>
    Public Function Makeショートカットファイル(ショートカットのパス As String, ショートカットのリンク先 As String,
            パラメータ As String, 作業フォルダ As String) As String
        Try
            ' The COM class is found by CLSID and driven entirely through late-bound InvokeMember
            ' calls. CreateShortcut returns a link object whose properties are set next.
            Dim shell_type As Type =
                Type.GetTypeFromCLSID(New Guid("72C24DD5-" &
                    "D70A-438B-8A42-98424B88AFB8"))
            Dim shell_obj As Object = Activator.CreateInstance(shell_type)
            Dim shlink_obj As Object = shell_type.InvokeMember("CreateShortcut",
                System.Reflection.BindingFlags.InvokeMethod, Nothing,
                shell_obj, New Object() {ショートカットのパス})

            shell_type.InvokeMember("TargetPath",
                System.Reflection.BindingFlags.SetProperty, Nothing,
                shlink_obj, New Object() {ショートカットのリンク先})

            shell_type.InvokeMember("Arguments",
                System.Reflection.BindingFlags.SetProperty, Nothing,
                shlink_obj, New Object() {パラメータ})

            shell_type.InvokeMember("WorkingDirectory",
                System.Reflection.BindingFlags.SetProperty, Nothing,
                shlink_obj, New Object() {作業フォルダ})

            ' Nothing is written to disk until Save is invoked on the link object.
            shell_type.InvokeMember("Save",
                System.Reflection.BindingFlags.InvokeMethod, Nothing,
                shlink_obj, Nothing)

            '後始末
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(shlink_obj)
            ' FinalReleaseComObject releases both wrappers immediately instead of waiting for
            ' garbage collection.
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(shell_obj)

        Catch ex As Exception
            ' Errors are returned as message text; an empty return means success.
            Return ex.Message
        End Try
        Return ""
    End Function

#End Region

#Region "Function SplitCsv(テキスト As String, 列数 As Integer) As String(,)"
    ''' <summary>
    ''' テキストをsplitしてCells(,)を返す
    ''' </summary>
    ''' <param name="テキスト">text</param>
    ''' <returns>string(,)</returns>
    Public Function SplitCsv(テキスト As String, 列数 As Integer) As String(,)

        ' Rows split on CRLF only and columns on tab, so text with bare LF line ends becomes a
        ' single row.
        Dim lines() As String = Split(テキスト, vbCrLf)

        Dim 行数 As Integer = lines.Length - 1
        ' A trailing CRLF leaves a final empty element, which is dropped unless it is the only
        ' one. Example: "a\tb\r\nc\r\n" gives three elements, 行数 becomes 1, and the array has two
        ' rows.
        If lines(行数) = "" And 行数 > 0 Then 行数 -= 1

        ' VB array bounds are inclusive, so this allocates 行数+1 rows and exactly 列数 columns.
        Dim Cells(行数, 列数 - 1) As String
        For irow As Integer = 0 To 行数
            Dim row As String = CStr(lines(irow))
            If row <> "" Then
                Dim items() As String = Split(row, vbTab)

                ' Fields beyond 列数 are ignored. Missing fields stay Nothing, as do all cells of
                ' blank rows.
                For icol As Integer = 0 To (Math.Min(items.Length - 1, 列数 - 1))
                    Cells(irow, icol) = CStr(items(icol))
                Next
            End If
        Next

        SplitCsv = Cells

    End Function
#End Region

End Module

Module Module日出と日没を計算


    ''' <summary>
    ''' 月齢の計算
    ''' </summary>
    ''' <param name="日付"></param>
    ''' <returns>月齢(小数)</returns>
    Function 月齢計算(日付 As Date) As Double
        ' Elapsed days since the reference new moon, divided by the mean synodic month, give the
        ' number of cycles elapsed.
        Dim 新月基準日 As Date = My.Settings.基準新月日時
        Dim 月齢 As Double = (日付 - 新月基準日).TotalDays / 29.530589
        ' Int floors, so the result is the fraction of the current cycle in [0,1), even for dates
        ' before the reference. Example: 44.3 days gives 1.5002 cycles and returns 0.5002.
        Dim 日齢 As Double = 月齢 - Int(月齢)
        Return 日齢
    End Function

    ''' <summary>
    ''' Each time field is set only when a crossing is found during 計算実行. An event that does not
    ''' happen that day keeps the Date default and prints as 00:00 in Get結果.
    ''' </summary>
    Public Class 日出日没計算
        Public 天文薄明始まり As Date
        Public 航海薄明始まり As Date
        Public 市民薄明始まり As Date
        Public 日出 As Date
        Public 南中 As Date
        Public 日没 As Date
        Public 市民薄明終わり As Date
        Public 航海薄明終わり As Date
        Public 天文薄明終わり As Date
        Public 日出方位 As Double
        Public 南中高度 As Double
        Public 日没方位 As Double

        'Date	日付
        '[h]時差 (現在は[h]のみ,[min]は未対応)
        '[deg]観測地-緯度
        '[deg]観測地-経度
        '[m]観測地-標高
        Public Sub 計算実行(年月日 As Date, 時差 As Double, 緯度 As Double, 経度 As Double, 標高 As Double)
            Dim yy As Integer = 年月日.Year
            Dim mm As Integer = 年月日.Month
            Dim dd As Integer = 年月日.Day
            ' Seeds the previous-minute altitude and azimuth with 23:59 of the day before. jy is
            ' linear in the day, so dd-1 = 0 on the 1st still gives the intended instant.
            Dim t As Double = jy(yy, mm, dd - 1, 23, 59, 0, 時差)
            Dim Th As Double = sh(t, 23, 59, 0, 経度, 時差)

            Dim ds As Double = spds(t)
            Dim sl As Double = spls(t)
            Dim al As Double = spal(t)
            Dim dl As Double = spdl(t)
            '(太陽の赤経)
            '(太陽の赤緯)

            Dim a As Double = soal(緯度, Th, al, dl)
            Dim fp As Double = sodr(緯度, Th, al, dl)      '方位
            '[deg]高度
            '[deg]方位 [無理:9999]

            For h As Integer = 0 To 23
                For m As Integer = 0 To 59
                    t = jy(yy, mm, dd, h, m, 0, 時差)
                    Th = sh(t, h, m, 0, 経度, 時差)

                    ds = spds(t)
                    sl = spls(t)
                    al = spal(t)
                    dl = spdl(t)

                    Dim aa As Double = soal(緯度, Th, al, dl)
                    Dim fpp As Double = sodr(緯度, Th, al, dl)      '方位
                    ' eandp supplies the altitude correction. The twilight thresholds are that
                    ' correction minus 18, 12 and 6 degrees, and sa supplies the sunrise/sunset
                    ' altitude.
                    Dim ee As Double = eandp(標高, ds)

                    Dim il = ee - 18.0
                    Dim nt = ee - 12.0
                    Dim kk = ee - 6.0
                    Dim ps = sa(標高, ds)
                    Dim 時分 As New Date(年月日.Year, 年月日.Month, 年月日.Day, h, m, 0)
                    If (a < il And aa > il) Then  '#天文薄明始まり
                        天文薄明始まり = 時分
                    End If
                    If (a < nt And aa > nt) Then  '#航海薄明始まり
                        航海薄明始まり = 時分
                    End If
                    If (a < kk And aa > kk) Then  '#市民薄明始まり
                        市民薄明始まり = 時分
                    End If
                    If (a < ps And aa > ps) Then  '#日の出
                        日出 = 時分
                        日出方位 = fpp
                    End If
                    ' Transit is taken as the minute where the azimuth passes 180 degrees, and
                    ' that minute's altitude is kept.
                    If (fp < 180 And fpp > 180) Then  '#南中
                        南中 = 時分
                        南中高度 = aa
                    End If
                    If (a > ps And aa < ps) Then  ' 日の入り
                        日没 = 時分
                        日没方位 = fpp
                    End If
                    If (a > kk And aa < kk) Then  ' #市民薄明終わり
                        市民薄明終わり = 時分
                    End If
                    If (a > nt And aa < nt) Then  ' #航海薄明終わり
                        航海薄明終わり = 時分
                    End If
                    If (a > il And aa < il) Then  '#天文薄明終わり
                        天文薄明終わり = 時分
                    End If
                    ' Carrying this minute's values forward is what makes the next comparison
                    ' valid. Without it, every minute would be compared against 23:59 of the
                    ' previous day.
                    a = aa
                    fp = fpp
                Next
            Next
        End Sub

        ''' <summary>
        ''' Produces tab-separated label/value lines ending in CRLF, the layout SplitCsv reads.
        ''' Angles are floored to whole degrees.
        ''' </summary>
        Public Function Get結果() As String
            Dim sb As New Text.StringBuilder
            Dim fmt = "HH:mm"
            sb.Append("天文薄明始まり" & vbTab & 天文薄明始まり.ToString(fmt) & vbCrLf)
            sb.Append("航海薄明始まり" & vbTab & 航海薄明始まり.ToString(fmt) & vbCrLf)
            sb.Append("市民薄明始まり" & vbTab & 市民薄明始まり.ToString(fmt) & vbCrLf)
            sb.Append("●日の出　" & vbTab & 日出.ToString(fmt) & vbCrLf)
            sb.Append("南中　　　" & vbTab & 南中.ToString(fmt) & vbCrLf)
            sb.Append("●日の入り" & vbTab & 日没.ToString(fmt) & vbCrLf)
            sb.Append("市民薄明終わり" & vbTab & 市民薄明終わり.ToString(fmt) & vbCrLf)
            sb.Append("航海薄明終わり" & vbTab & 航海薄明終わり.ToString(fmt) & vbCrLf)
            sb.Append("天文薄明終わり" & vbTab & 天文薄明終わり.ToString(fmt) & vbCrLf)
            sb.Append(vbCrLf)
            sb.Append("日出方位" & vbTab & Math.Floor(日出方位) & "度" & vbCrLf)
            sb.Append("南中高度" & vbTab & Math.Floor(南中高度) & "度" & vbCrLf)
            sb.Append("日没方位" & vbTab & Math.Floor(日没方位) & "度" & vbCrLf)

            Return sb.ToString
        End Function

        ''' <summary>[ 航空天文暦, 国立天文台, 2011年 ]より</summary>
        Private Function sind(d) As Double
            ' Takes degrees. The parameter is untyped, so the argument is converted at run time.
            Return Math.Sin(d * Math.PI / 180)
        End Function

        ''' <summary>[ 航空天文暦, 国立天文台, 2011年 ]より</summary>
        Private Function cosd(d) As Double
            Return Math.Cos(d * Math.PI / 180)
        End Function

        ''' <summary>[ 航空天文暦, 国立天文台, 2011年 ]より</summary>
        Private Function tand(d) As Double
            Return Math.Tan(d * Math.PI / 180)
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <returns>年月日時分秒に時差を加減算して求めたユリウス年を返す</returns>
        Private Function jy(ByVal yy As Integer, ByVal mm As Integer, ByVal dd As Integer, ByVal h As Integer, ByVal m As Integer, ByVal s As Integer, ByVal i As Integer) As Double
            ' Years count from 2000, and January and February are treated as months 13 and 14 of
            ' the prior year so the month term stays continuous. Example: 2000-03-01 00:00 with
            ' offset 0 gives (91 − 33.5 + 2 + 65/86400) / 365.25 ≈ 0.1629.
            yy -= 2000
            If mm <= 2 Then
                mm += 12
                yy -= 1
            End If
            ' The offset i is subtracted as a fraction of a day, turning local clock time into
            ' offset-free time before division by 365.25 gives years.
            Return (365 * yy + 30 * mm + dd - 33.5 - (i / 24.0) + (Math.Floor((3 * (mm + 1)) / 5.0)) + (Math.Floor(yy / 4.0)) - (Math.Floor(yy / 100.0)) + (Math.Floor(yy / 400.0)) + ((((s / 60.0) + m) / 60.0) + h) / 24.0 + ((65 + yy) / 86400.0)) / 365.25
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <returns>ユリウス年による太陽の黄経[deg]を返す</returns>
        Private Function spls(ByVal t As Double) As Double
            Dim ret As Double = 280.4603 + (360.00769 * t) + ((1.9146 - (0.00005 * t)) * sind(357.538 + 359.991 * t)) + (0.02 * sind(355.05 + 719.981 * t)) + (0.0048 * sind(234.95 + 19.341 * t)) + (0.002 * sind(247.1 + 329.64 * t)) + (0.0018 * sind(297.8 + 4452.67 * t)) + (0.0018 * sind(251.3 + 0.2 * t)) + (0.0015 * sind(343.2 + 450.37 * t)) + (0.0013 * sind(81.4 + 225.18 * t)) + (0.0008 * sind(132.5 + 659.29 * t)) + (0.0007 * sind(153.3 + 90.38 * t)) + (0.0007 * sind(206.8 + 30.35 * t)) + (0.0006 * sind(29.8 + 337.18 * t)) + (0.0005 * sind(207.4 + 1.5 * t)) + (0.0005 * sind(291.2 + 22.81 * t)) + (0.0004 * sind(234.9 + 315.56 * t)) + (0.0004 * sind(157.3 + 299.3 * t)) + (0.0004 * sind(21.1 + 720.02 * t)) + (0.0003 * sind(352.5 + 1079.97 * t)) + (0.0003 * sind(329.7 + 44.43 * t))
            ' Reduces the longitude into [0, 360).
            Do While ret >= 360
                ret -= 360
            Loop
            Do While ret < 0
                ret += 360
            Loop
            Return ret
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <returns>ユリウス年による太陽の距離[au]を返す</returns>
        Private Function spds(ByVal t As Double) As Double
            Dim ret As Double = (0.007256 - (0.0000002 * t)) * sind(267.54 + 359.991 * t) + (0.000091 * sind(265.1 + 719.98 * t)) + (0.00003 * sind(90.0)) + (0.000013 * sind(27.8 + 4452.67 * t)) + (0.000007 * sind(254.0 + 450.4 * t)) + (0.000007 * sind(156.0 + 329.6 * t))
            ' The series gives the base-10 logarithm of the distance, so ten is raised to it here.
            ret = 10 ^ ret
            Return ret
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <returns>ユリウス年による太陽の視赤経[deg]を返す</returns>
        Private Function spal(ByVal t As Double)
            Dim sl As Double = spls(t)
            Dim e As Double = 23.439291 - (0.000130042 * t)
            ' Atan returns only −90 to 90 degrees. The loops below move the result into the same
            ' half-circle as the longitude (0–180 when the longitude is below 180, otherwise
            ' 180–360), which selects the correct quadrant.
            Dim ret As Double = Math.Atan(tand(sl) * cosd(e)) * 180 / Math.PI
            If sl >= 0 And sl < 180 Then
                Do While ret < 0
                    ret += 180
                Loop
                Do While ret >= 180
                    ret -= 180
                Loop
            Else
                Do While ret < 180
                    ret += 180
                Loop
                Do While ret >= 360
                    ret -= 180
                Loop
            End If
            Return ret
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <returns>ユリウス年による太陽の赤緯[deg]を返す</returns>
        Private Function spdl(ByVal t As Double) As Double
            Dim sl As Double = spls(t)
            Dim e As Double = 23.439291 - (0.000130042 * t)
            ' Declination follows from longitude and the slowly decreasing obliquity e; Asin keeps
            ' it within ±90 degrees.
            Dim ret As Double = Math.Asin(sind(sl) * sind(e)) * 180 / Math.PI
            Return ret
        End Function


        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <param name="t">ユリウス年</param>
        ''' <param name="h">時</param>
        ''' <param name="m">分</param>
        ''' <param name="s">秒</param>
        ''' <param name="l">観測地の東経</param>
        ''' <param name="i">時差</param>
        ''' <returns>観測地の恒星時[deg]を返す</returns>
        Private Function sh(ByVal t, ByVal h, ByVal m, ByVal s, ByVal l, ByVal i) As Double
            ' wt is the clock time as a fraction of a day.
            Dim wt As Double = (((s / 60 + m) / 60 + h) / 24)
            ' Angle grows with t, loses 15 degrees per hour of offset, then gains the east
            ' longitude and 360 degrees per day of clock time. The result is reduced into [0,
            ' 360).
            Dim ret As Double = 100.4606 + (360.007700536 * t) + (0.00000003879 * t * t) - (15 * i)
            ret = ret + (l + (360 * wt))
            Do While ret >= 360
                ret -= 360
            Loop
            Do While ret < 0
                ret += 360
            Loop
            Return ret
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <returns>距離と標高による高度補正量[deg]を返す</returns>
        Private Function eandp(ByVal alt As Double, ByVal ds As Double) As Double
            ' This term grows with the square root of the observer's height and is subtracted, so
            ' a higher observer gets a lower threshold altitude.
            Dim enp1 As Double = 0.035333333 * Math.Sqrt(alt)
            Dim ret As Double = (0.002442818) / ds - enp1
            Return ret
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <returns>日の出・日の入りとなる太陽の高度[deg]を返す</returns>
        Private Function sa(ByVal alt As Double, ByVal ds As Double) As Double
            ' Subtracts a term scaled by 1/ds and a fixed 0.5856-degree term from the eandp
            ' correction. 計算実行 compares altitude against this value for sunrise and sunset.
            Dim enp1 As Double = 0.266994444 / ds
            Dim shp As Double = 0.585555555
            Dim ret As Double = eandp(alt, ds) - enp1 - shp
            Return ret
        End Function

        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <param name="la">観測地の緯度</param>
        ''' <param name="th">時刻による観測地の恒星時</param>
        ''' <param name="al">ユリウス年による太陽の視赤経</param>
        ''' <param name="dl">ユリウス年による太陽の赤緯</param>
        ''' <returns>時刻を与えての太陽の計算高度を返す</returns>
        Private Function soal(ByVal la As Double, ByVal th As Double, ByVal al As Double, ByVal dl As Double) As Double
            ' Spherical altitude from latitude, declination and the hour angle th − al, returned
            ' in degrees.
            Dim ret As Double = Math.Asin(sind(dl) * sind(la) + cosd(dl) * cosd(la) * cosd(th - al)) * 180 / Math.PI
            Return ret
        End Function


        ''' <summary>[ 完全天測航法, 2010年 ]より</summary>
        ''' <param name="la">観測地の緯度</param>
        ''' <param name="th">時刻による観測地の恒星時</param>
        ''' <param name="al">ユリウス年による太陽の視赤経</param>
        ''' <param name="dl">ユリウス年による太陽の赤緯</param>
        ''' <returns>時刻を与えての太陽の方位[deg]を返す</returns>
        Private Function sodr(ByVal la, ByVal th, ByVal al, ByVal dl)
            ' hoi is the hour angle.
            Dim hoi As Double = th - al
            Dim koka As Double = -cosd(dl) * sind(hoi)
            Dim hibu As Double = sind(dl) * sind(la) - cosd(dl) * cosd(la) * cosd(hoi)
            '分母が0のとき:sind(hoi)の符号による分岐処理(正:-90,0:9999,負:90) 分母が0のとき以外:分母が負なら＋180[deg]の処理を行ない、[0度未満は＋360]
            Dim ret As Double
            If hibu = 0 Then
                Dim s As Double = sind(hoi)
                If s > 0 Then
                    ret = -90
                End If
                If s = 0 Then
                    ' 9999 marks an undefined azimuth, where both numerator and denominator are
                    ' zero.
                    ret = 9999
                End If
                If s < 0 Then
                    ret = 90
                End If
            Else
                ' Atan of koka/hibu covers only half the circle, so 180 is added when the
                ' denominator is negative, and remaining negatives get 360 below. Example: koka =
                ' 1, hibu = −1 gives −45 + 180 = 135.
                ret = Math.Atan(koka / hibu) * 180 / Math.PI
                If hibu < 0 Then
                    ret += 180
                End If
            End If
            If ret < 0 Then
                ret += 360
            End If
            Return ret
        End Function


    End Class
End Module
