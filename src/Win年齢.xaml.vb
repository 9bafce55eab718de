' Dialog for the age display. It loads the saved birthday, cycle kind and start angle into its
' controls, and each edit goes straight into My.Settings and calls MainWindow.年齢の位置指定, so the main
' window previews changes live. On close the saved values are put back unless OK cleared 戻す指令.
' While the dialog is open the age element is forced visible; on close it is hidden again if it
' was hidden before. The dialog shows the age in years and the progress through the chosen cycle
' (years, days or lunar month) as text, and as a bar or a moon-shaped ellipse.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class Win年齢
  Public MainWindow As MainWindow
  Dim sv誕生日 As Date
  Dim sv種別 As String
  Dim sv開始角 As Single
  Dim sv_v年齢 As Boolean
  ''' <summary>
  ''' Starts True, so closing from the title bar restores the saved values just as Cancel does.
  ''' </summary>
  Dim 戻す指令 As Boolean = True

#Region "ウィンドウイベント"

  Private Sub Win年齢_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    sv_v年齢 = My.Settings.v年齢
    My.Settings.v年齢 = True              ''一時的に「表示」にする
    If sv_v年齢 = False Then
      MainWindow.年齢.Visibility = Visibility.Visible
    End If

    sv誕生日 = My.Settings.誕生日
    sv種別 = My.Settings.年齢種別
    sv開始角 = My.Settings.年齢開始角
    Me.誕生日.SelectedDate = sv誕生日
    Me.comboBox種別.Text = sv種別
    Me.comboBox開始角.Text = sv開始角
    年齢計算(Now)
  End Sub

  Private Sub Win年齢_Closed(sender As Object, e As EventArgs) Handles Me.Closed
    If 戻す指令 = True Then
      My.Settings.誕生日 = sv誕生日
      My.Settings.年齢種別 = sv種別
      My.Settings.年齢開始角 = sv開始角
      MainWindow.年齢の位置指定()
    End If

    My.Settings.v年齢 = sv_v年齢            ''一時的に隠していた場合、「隠し」に戻す
    If sv_v年齢 = False Then
      MainWindow.年齢.Visibility = Visibility.Hidden
    End If
    MainWindow.表示要素変更()
    MainWindow.Win年齢isOpen = False
  End Sub

#End Region

#Region "年齢計算"

  Private Sub 誕生日_SelectedDateChanged(sender As Object, e As SelectionChangedEventArgs) Handles 誕生日.SelectedDateChanged
    ' A cleared date field has no date, so nothing is saved or recalculated until one is chosen.
    If Me.IsLoaded And 誕生日.SelectedDate.HasValue Then
      My.Settings.誕生日 = 誕生日.SelectedDate.Value
      If comboBox種別.Text = "月齢" Then
        comboBox種別.Text = "84年"               ''月齢なら84年にしておく
        種別set()
      End If
      MainWindow.年齢の位置指定()
      年齢計算(Now)
    End If
  End Sub

  Public Sub 年齢計算(現在 As Date)
    If Me.IsLoaded And 誕生日.SelectedDate.HasValue Then
      Dim 年齢 As Double
      年齢 = 年齢計算(現在, 誕生日.SelectedDate.Value)
      textBlock年齢.Text = 年齢.ToString("0.000")
      進捗計算(現在, 年齢)
    End If
  End Sub

  Private Sub 進捗計算(現在 As Date, 年齢 As Double)
    Dim 種別 As String = Get種別()
    Dim 進捗率 As Double
    ' Val reads the number at the start of the text: "84年" gives 84 and "33日" gives 33. Text with
    ' no leading number gives 0, which is replaced by 1.
    Dim 分母 As Double = Val(Me.comboBox種別.Text)
    Dim 表記 As String = 種別
    If 分母 = 0 Then 分母 = 1    ''初期値
    Select Case 種別
      Case "月齢"
        進捗率 = 月齢計算(現在)
        分母 = 29.530589
        表記 = "日"
      Case "年"
        進捗率 = 年齢 / 分母
      Case "日"
        ' SelectedDate is already known to have a value, because 年齢計算 checks it before calling
        ' here.
        Dim 生存期間 As Nullable(Of TimeSpan) = 現在 - 誕生日.SelectedDate
        進捗率 = 生存期間.Value.TotalDays / 分母
      Case Else
        '''ありえない
    End Select

    Dim 進捗 As String = ""
    ' Example for kind 年 with 分母 84 and age 100.8: 進捗率 is 1.2, 整数 is 1 and 端数率 is 0.2, so the text
    ' reads "84 + 16.80年  ② 20%".
    Dim 整数 As Integer = Int(進捗率)
    Dim 端数率 As Double = 進捗率 - 整数
    If 整数 > 0 Then
      進捗 &= 分母
      If 整数 > 1 Then
        進捗 += " x " & 整数
      End If
      進捗 += " + "
    End If
    ' For years in the first cycle only the percentage is shown, since the fraction in years would
    ' repeat the age.
    If 整数 <> 0 Or 種別 <> "年" Then
      進捗 += (端数率 * 分母).ToString("0.00") & 表記 & "  "
    End If
    ' The cycle in progress is 整数 + 1, and 丸数字 only covers 1 to 50.
    If 整数 >= 1 And 整数 < 50 Then
      進捗 += 丸数字(整数 + 1) & " "
    End If
    進捗 += (端数率 * 100).ToString("0") & "%"


    textBlock進捗表示.Text = 進捗
    PB進捗率.Value = 端数率
    If 種別 = "月齢" Then
      Eli月齢表示.Visibility = Visibility.Visible
      PB進捗率.Visibility = Visibility.Hidden
      月齢表示(端数率)
    Else
      Eli月齢表示.Visibility = Visibility.Hidden
      PB進捗率.Visibility = Visibility.Visible
    End If

  End Sub

  ''' <summary>
  ''' Maps 1–50 onto three separate Unicode runs of circled numbers. Any other n gives an empty
  ''' string.
  ''' </summary>
  Private Function 丸数字(n As Integer) As String
    Dim 丸 As Integer = 0
    Select Case n
      Case 1 To 20
        丸 = &H2460 + n - 1     ''①～⑳
      Case 21 To 35
        丸 = &H3251 + n - 21    ''㉑～㉟
      Case 36 To 50
        丸 = &H32B1 + n - 36    ''㊱～㊿
    End Select

    If 丸 = 0 Then
      丸数字 = ""
    Else
      丸数字 = ChrW(丸)
    End If


  End Function

  ''' <summary>
  ''' Any text containing 年 counts as years, exactly 月齢 counts as lunar, and everything else counts
  ''' as days.
  ''' </summary>
  Private Function Get種別() As String
    Dim 表示 As String = Me.comboBox種別.Text
    If 表示.Contains("年") = True Then
      Get種別 = "年"
      Exit Function
    End If
    If 表示 = "月齢" Then
      Get種別 = 表示
      Exit Function
    End If
    Get種別 = "日"
  End Function

  ''' <summary>
  ''' The gradient offset rises from 0 to 1 over the first half of the cycle and falls back over the
  ''' second; for example, 0.25 and 0.75 both give 0.5. The rotation flips the lit side between the
  ''' halves.
  ''' </summary>
  Private Sub 月齢表示(端数率 As Double)
    Dim 透明度 As Double
    If 端数率 < 0.5 Then
      透明度 = 端数率 * 2
      RT月齢.Angle = 90
    Else
      透明度 = (1 - 端数率) * 2
      RT月齢.Angle = 270
    End If
    ' The two stops sit 0.03 on either side of the edge, clamped to 0..1, which gives a narrow
    ' soft edge.
    GS月齢1.Offset = Math.Max(透明度 - 0.03, 0)
    GS月齢2.Offset = Math.Min(透明度 + 0.03, 1)

  End Sub

#End Region

#Region "種別"

  Private Sub comboBox種別_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox種別.DropDownClosed
    Dim n As Integer
    Select Case comboBox種別.Text
      Case "33日", "28日", "23日"
        n = 9
      Case Else
        n = 6
    End Select
    ' Resets the start angle to the default for the chosen kind before both values are saved.
    Me.comboBox開始角.Text = n
    種別set()
    開始角set()
  End Sub

    Private Sub comboBox種別_KeyUp(sender As Object, e As KeyEventArgs) Handles comboBox種別.KeyUp
        種別set()
    End Sub
    Private Sub 種別set()
        My.Settings.年齢種別 = comboBox種別.Text
        MainWindow.年齢の位置指定()
    End Sub

    Private Sub comboBox開始角_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox開始角.DropDownClosed
        開始角set()
    End Sub

    Private Sub comboBox開始角_KeyUp(sender As Object, e As KeyEventArgs) Handles comboBox開始角.KeyUp
        開始角set()
    End Sub
    Private Sub 開始角set()
        My.Settings.年齢開始角 = Val(comboBox開始角.Text)
        MainWindow.年齢の位置指定()
    End Sub

#End Region

#Region "ボタン"

  ''' <summary>
  ''' Whole years come from the yyyymmdd difference divided by 10000, so a difference of 239999
  ''' gives 23 because the birthday has not yet come. The fraction is the day-of-year gap over
  ''' 365.25, plus 1 when it is negative.
  ''' </summary>
  Private Function 年齢計算(今日 As Date, 誕生日 As Date) As Double
    Dim 整数 As Integer = (今日.Year * 10000 + 今日.Month * 100 + 今日.Day -
                           (誕生日.Year * 10000 + 誕生日.Month * 100 + 誕生日.Day)) \ 10000
    Dim 端数 As Double = (今日.DayOfYear - 誕生日.DayOfYear) / 365.25
    If 端数 < 0 Then 端数 += 1
    年齢計算 = 整数 + 端数
  End Function

  Private Sub button_OK_Click(sender As Object, e As RoutedEventArgs) Handles button_OK.Click

    戻す指令 = False
    ' Close raises the Closed event, which reads 戻す指令.
    Close()
  End Sub

  Private Sub button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles button_Cancel.Click
    戻す指令 = True           ''「外す」．sv値を戻す．
    Close()
  End Sub

  Private Sub button矢_Click(sender As Object, e As RoutedEventArgs) Handles button矢.Click
    Dim 種別 As String = Get種別()
    If 種別 = "月齢" Then
      種別 = "日"
    End If
    ' MainWindow reads these fields in 加速試験. The lunar kind is run as days.
    MainWindow.Debug加速倍率 = 4
    MainWindow.Debug加速種別 = 種別
    MainWindow.加速試験()
  End Sub

  Private Sub textBlock周期_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles textBlock周期.MouseDown
    ProcessStart("https://www.google.co.jp/search?num=100&safe=off&client=firefox-b&q=" & comboBox種別.Text & "周期+年齢")
  End Sub

#End Region


End Class
