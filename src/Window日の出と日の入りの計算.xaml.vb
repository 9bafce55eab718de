' Shows sun event times for one date and place, and can list one event day by day over a period.
' On load, the rows of Location.tsv fill a DataTable that backs the place combo box, and
' My.Settings fills the input boxes. 計算 reads the date picker and text boxes, runs 日出日没計算 and
' writes the result. Any edit calls 計算依頼, which shows the 決定, 戻す and 計算 buttons and clears the
' result. 決定 saves the inputs and closes the window; 戻す reloads the saved settings.
Imports Microsoft.VisualBasic
Imports System.Windows
Imports System.Windows.Controls

Public Class Window日の出と日の入りの計算
    Public DataSet1 As New 暦DataSet
    ''' <summary>
    ''' Refers to DataSet1.DataTable地点情報 once Loaded has run. Its row order matches the combo box
    ''' indices used in the DropDownClosed handler.
    ''' </summary>
    Dim 地点情報tbl As DataTable

    Private Sub Window日の出と日の入りの計算_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        地点情報tbl = DataSet1.DataTable地点情報
        ' The date must be set before FromSettings, because 計算 calculates nothing without it.
        DatePicker日付.SelectedDate = Now             '表示日付を設定
        位置データ読み込み()
        FromSettings()

        ' The list controls stay hidden until a period is picked in comboBox計算期間.
        comboBox出力種別.Visibility = Visibility.Hidden
        button年間計算.Visibility = Visibility.Hidden
    End Sub

    Private Sub Window日の出と日の入りの計算_Closed(sender As Object, e As EventArgs) Handles Me.Closed

    End Sub

    ''' <summary>
    ''' Filling the boxes fires their TextChanged handlers, which can make buttons visible. So 決定
    ''' and 戻す are hidden afterwards, and 計算 hides its own button.
    ''' </summary>
    Private Sub FromSettings()
        comboBox_47リスト.Text = My.Settings.場所名
        textBox緯度.Text = My.Settings.緯度.ToString
        textBox経度.Text = My.Settings.経度.ToString
        textBox標高.Text = My.Settings.標高.ToString
        textBox時差.Text = My.Settings.時差.ToString
        計算()
        button戻す.Visibility = Visibility.Hidden
        button決定.Visibility = Visibility.Hidden
    End Sub

    Private Sub button決定_Click(sender As Object, e As RoutedEventArgs) Handles button決定.Click
        My.Settings.場所名 = comboBox_47リスト.Text
        ' Val reads only the leading number, so "35.6abc" gives 35.6 and text with no number gives
        ' 0.
        My.Settings.緯度 = Val(textBox緯度.Text)
        My.Settings.経度 = Val(textBox経度.Text)
        My.Settings.標高 = Val(textBox標高.Text)
        My.Settings.時差 = Val(textBox時差.Text)

        ' Without Save, the new values would last only for this run.
        My.Settings.Save()
        Me.Close()  'ウィンドウを閉じる
    End Sub

    Private Sub button戻す_Click(sender As Object, e As RoutedEventArgs) Handles button戻す.Click
        FromSettings()
    End Sub

    Private Sub button計算_Click(sender As Object, e As RoutedEventArgs) Handles button計算.Click
        計算()
    End Sub

    Private Sub 計算()
        ' A cleared or unreadable date field has no date, so nothing is calculated.
        If Not DatePicker日付.SelectedDate.HasValue Then Exit Sub
        Dim d As Date = DatePicker日付.SelectedDate.Value
        Dim 緯度 As Double = Val(textBox緯度.Text)
        Dim 経度 As Double = Val(textBox経度.Text)
        Dim 標高 As Double = Val(textBox標高.Text)
        Dim 時差 As Double = Val(textBox時差.Text)

        ' A fresh calculator is made for each run; Get結果 is read only after 計算実行 has filled it.
        Dim r As New Module日出と日没を計算.日出日没計算
        r.計算実行(d, 時差, 緯度, 経度, 標高)
        textBox結果.Text = comboBox_47リスト.Text & vbTab & d.ToString("yyyy/MM/dd") & vbCrLf
        textBox結果.Text += r.Get結果()
        ' The shown result now matches the inputs, so the button stays hidden until 計算依頼 shows it
        ' again.
        Me.button計算.Visibility = Visibility.Hidden
    End Sub

    Private Sub 位置データ読み込み()
        Dim s As String = TextRead(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Location.tsv"))

        ' If the read text is empty, the table and combo box are left unchanged.
        If s <> "" Then
            ' Each row gives five columns: name, longitude, latitude, elevation and time
            ' difference. Longitude comes before latitude.
            Dim x(,) As String = SplitCsv(s, 5)
            With 地点情報tbl
                ' Clearing first keeps a reload from adding duplicate rows.
                .Clear()
                For row As Integer = 0 To x.GetLength(0) - 1
                    Dim dRow As DataRow = 地点情報tbl.NewRow()

                    For j As Integer = 0 To 4
                        Dim v As String = x(row, j)
                        Select Case j
                            Case 0
                                dRow("名前") = v
                            Case 1
                                dRow("経度") = 度to小数(v)
                            Case 2
                                dRow("緯度") = 度to小数(v)
                            Case 3
                                dRow("標高") = Val(v)
                            Case 4
                                dRow("時差") = Val(v)
                        End Select
                    Next
                    .Rows.Add(dRow)
                Next
            End With

            ' The unsorted, unfiltered DefaultView keeps table order, so SelectedIndex equals the
            ' row index.
            comboBox_47リスト.ItemsSource = 地点情報tbl.DefaultView
            comboBox_47リスト.DisplayMemberPath = "名前"
            comboBox_47リスト.SelectedValuePath = "名前"
        End If

    End Sub

    ''' <summary>
    ''' Turns "d:m:s" text into decimal degrees rounded to 0.0001. For example, "135:30:36" gives
    ''' 135 + 30/60 + 36/3600 = 135.51. Text without a colon goes straight to Val.
    ''' </summary>
    Private Function 度to小数(s As String) As Double
        If s.Contains(":") Then
            Dim Splits() As String = Split(s, ":")
            Dim r As Double = Val(Splits(0))
            If Splits.Length > 1 Then r += Val(Splits(1)) / 60
            If Splits.Length > 2 Then r += Val(Splits(2)) / 3600
            Return Math.Round(r * 10000) * 0.0001
        Else
            Return Val(s)
        End If
    End Function

    Private Sub comboBox_47リスト_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox_47リスト.DropDownClosed
        Dim i As Integer = comboBox_47リスト.SelectedIndex
        ' With no place chosen, the saved settings are restored instead.
        If i < 0 Then
            FromSettings()
            Return
        End If

        Dim rec = 地点情報tbl.Rows(i)
        textBox経度.Text = rec("経度").ToString
        textBox緯度.Text = rec("緯度").ToString
        textBox標高.Text = rec("標高").ToString
        textBox時差.Text = rec("時差").ToString
        計算()

        ' Changing the boxes has already run 計算依頼, so 決定 is also showing by this point.
        Me.button戻す.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' Writes one line per day for the chosen event kind, from the picked date up to but not
    ''' including dateEnd. The loop runs at most 367 times, which covers a year that includes a leap
    ''' day. For example, 月間 from Jan 31 in a non-leap year ends before Feb 28, which gives 28
    ''' lines.
    ''' </summary>
    Private Sub 年間計算()
        Dim 種別 As String = comboBox出力種別.Text
        Dim 期間 As String = comboBox計算期間.Text
        Dim builder = New System.Text.StringBuilder
        builder.Append(種別 & vbCrLf)

        Dim r As New Module日出と日没を計算.日出日没計算
        ' With no date, the method leaves the window as it was.
        If Not DatePicker日付.SelectedDate.HasValue Then Exit Sub
        Dim d As Date = DatePicker日付.SelectedDate.Value
        Dim dateEnd As Date = d.AddYears(1)
        Select Case 期間
            Case "年間"
                dateEnd = d.AddYears(1)
            Case "月間"
                dateEnd = d.AddMonths(1)
            Case "週間"
                dateEnd = d.AddDays(7)
            ' Any other period covers just the one picked day.
            Case Else
                dateEnd = d.AddDays(1)
        End Select

        textBox結果.Text = "計算中"
        Me.Cursor = System.Windows.Input.Cursors.Wait
        For nextDay As Integer = 0 To 366
            Dim nowDate As Date = d.AddDays(nextDay)
            If nowDate >= dateEnd Then Exit For
            Dim 緯度 As Double = Val(textBox緯度.Text)
            Dim 経度 As Double = Val(textBox経度.Text)
            Dim 標高 As Double = Val(textBox標高.Text)
            Dim 時差 As Double = Val(textBox時差.Text)

            r.計算実行(nowDate, 時差, 緯度, 経度, 標高)

            Dim 出力日時 As Date
            ' 方位 stays 0 for the twilight kinds, so no second column is written. A value of 0 or
            ' less is left out as well. For 南中, this column holds the altitude.
            Dim 方位 As Double = 0

            Select Case 種別
                Case "日の出"
                    出力日時 = r.日出
                    方位 = r.日出方位
                Case "日の入り"
                    出力日時 = r.日没
                    方位 = r.日没方位
                Case "南中"
                    出力日時 = r.南中
                    方位 = r.南中高度
                Case "天文薄明始まり"
                    出力日時 = r.天文薄明始まり
                Case "航海薄明始まり"
                    出力日時 = r.航海薄明始まり
                Case "市民薄明始まり"
                    出力日時 = r.市民薄明始まり
                Case "市民薄明終わり"
                    出力日時 = r.市民薄明終わり
                Case "航海薄明終わり"
                    出力日時 = r.航海薄明終わり
                Case "天文薄明終わり"
                    出力日時 = r.天文薄明終わり
            End Select
            ' If 種別 matches no case, 出力日時 keeps its default and prints as 0001/01/01 00:00.
            Dim s As String = 出力日時.ToString("yyyy/MM/dd HH:mm")
            If 方位 > 0 Then
                s = s & vbTab & vbTab & 方位.ToString("0.0")
            End If
            builder.Append(s + vbCrLf)


        Next
        textBox結果.Text = builder.ToString
        textBox結果.SelectAll()
        Me.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub

    Private Sub DatePicker日付_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker日付.CalendarClosed
        計算()
    End Sub

    ''' <summary>
    ''' Marks the shown result as stale: it clears the result and shows the buttons, but does not
    ''' recalculate. The IsLoaded check skips this when the handlers fire during start-up.
    ''' </summary>
    Private Sub 計算依頼()
        If Me.IsLoaded Then
            button決定.Visibility = Visibility.Visible     '初期化の段階で発生することがあるから、メニューで設定済か判断するために使う
            button戻す.Visibility = Visibility.Visible
            button計算.Visibility = Visibility.Visible
            textBox結果.Text = ""
        End If
    End Sub

    Private Sub textBox緯度_TextChanged(sender As Object, e As TextChangedEventArgs) Handles textBox緯度.TextChanged
        計算依頼()
    End Sub

    Private Sub textBox経度_TextChanged(sender As Object, e As TextChangedEventArgs) Handles textBox経度.TextChanged
        計算依頼()
    End Sub

    Private Sub textBox標高_TextChanged(sender As Object, e As TextChangedEventArgs) Handles textBox標高.TextChanged
        計算依頼()
    End Sub

    Private Sub textBox時差_TextChanged(sender As Object, e As TextChangedEventArgs) Handles textBox時差.TextChanged
        計算依頼()
    End Sub

    ''' <summary>
    ''' Typing in the date only marks the result stale; picking from the calendar recalculates at
    ''' once.
    ''' </summary>
    Private Sub DatePicker日付_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles DatePicker日付.KeyDown
        計算依頼()
    End Sub

    Private Sub button翌日_Click(sender As Object, e As RoutedEventArgs) Handles button翌日.Click
        If Not DatePicker日付.SelectedDate.HasValue Then Exit Sub
        Dim d As Date = DatePicker日付.SelectedDate.Value
        ' Setting the date here does not run any recalculating handler, so 計算 is called directly.
        DatePicker日付.SelectedDate = d.AddDays(1)
        計算()
    End Sub

    Private Sub comboBox計算期間_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles comboBox計算期間.SelectionChanged
        ' Once shown, these controls stay visible for the rest of the session.
        Me.comboBox出力種別.Visibility = Visibility.Visible
        Me.button年間計算.Visibility = Visibility.Visible
    End Sub

    Private Sub button年間計算_Click(sender As Object, e As RoutedEventArgs) Handles button年間計算.Click
        年間計算()
    End Sub

    Private Sub textBlock地区参照_MouseDown(sender As Object, e As Input.MouseButtonEventArgs) Handles textBlock地区参照.MouseDown
        ' Opens a reference web page through ProcessStart.
        ProcessStart("http://astro-notes.example/env/solar-j.html")
    End Sub
End Class
