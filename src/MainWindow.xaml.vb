' Runs a circular desktop clock whose markers are placed on a dial each second. A DispatcherTimer,
' started just after a second boundary, sets 現在時間 and calls 位置更新, which runs the day, hour, minute
' and second updates in that order; each update skips its work while its cached value (日sv, 時sv,
' 分sv, 秒sv) is unchanged. 円位置指定 turns a fraction of a turn and a radius fraction into Canvas
' coordinates scaled by _基本直径, which Window_SizeChanged derives from the window size. Sizeを変更する
' resizes every element from that diameter and then calls 表示リセット, which clears the caches so
' everything is redrawn. Appearance, visibility and window bounds come from My.Settings, and drags
' or overlay resizes set Settings保存要請 so the settings are saved on closing.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Threading
Imports System.ComponentModel

Partial Public Class MainWindow
    Inherits Window

    ''' <summary>
    ''' Normally ticks once a second, but Timer_Interval分に変更 can stretch it to a minute and Debug指令
    ''' can shorten it, so the interval is not fixed.
    ''' </summary>
    Private Timer秒 As DispatcherTimer


    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' ボタンDown records the window's screen origin so that ボタンUp can tell a plain click from a
        ' drag.
        AddHandler MouseLeftButtonDown, AddressOf ボタンDown
        AddHandler MouseLeftButtonUp, AddressOf ボタンUp

        目盛り生成()
        矢印消去()
        ' InitializeComponent() の呼び出しの後で初期化を追加します。
        Timer秒 = New DispatcherTimer(DispatcherPriority.Normal)
        AddHandler Timer秒.Tick, AddressOf Timer秒_Tick
        ' TimerStart blocks until the wall-clock second changes, so ticks fall just after second
        ' boundaries.
        TimerStart()
    End Sub
    ''' <summary>
    ''' Screen position of the window's top-left corner when the left button went down; it is
    ''' compared on release to detect a move.
    ''' </summary>
    Dim ButtonDown時位置 As Point

    Private Sub ボタンDown(sender As Object, e As Object)

        ' Taken before DragMove, which does not return until the button is released, so this is
        ' the position before any drag.
        ButtonDown時位置 = PointToScreen(New Point(0, 0))
        ' While the 全面化層 overlay is open, the main window is not dragged.
        If 全面化層isOpen = False Then

            Try
                DragMove()
            Catch ex As Exception
                ' DragMove throws when the left button is not held down; that failure only
                ' produces a beep.
                Beep()
            End Try
        End If
    End Sub

    Private Sub ボタンUp(sender As Object, e As Object)
        ' An unchanged origin means the press and release were a plain click, so the configured
        ' target is launched; a changed origin means the window was moved.
        If PointToScreen(New Point(0, 0)) = ButtonDown時位置 Then
            移動なしクリック()
        Else
            ' The window returns to the normal state before its bounds are stored.
            If WindowState = Windows.WindowState.Maximized Then
                WindowState = Windows.WindowState.Normal
            End If
            WindowSize保存()
            ' Marks the settings as changed; they are written once, in MainWindow_Closing.
            Settings保存要請 = True
            ' Settingを保存
        End If
    End Sub

    ''' <summary>
    ''' Opens the path in My.Settings.実行ファイルパス; an empty setting does nothing.
    ''' </summary>
    Private Sub 移動なしクリック()
        Dim 実行ファイル As String = My.Settings.実行ファイルパス
        If 実行ファイル = "" Then Return
        ' A path without a colon is treated as relative to the application's base directory.
        If 実行ファイル.Contains(":") = False Then
            実行ファイル = AppDomain.CurrentDomain.BaseDirectory + "\" + 実行ファイル
        End If
        ' Files and directories are both handed to ProcessStart; a path that names neither is
        ' ignored.
        If IO.File.Exists(実行ファイル) Then
            ProcessStart(実行ファイル)
            Return
        End If
        If IO.Directory.Exists(実行ファイル) Then
            ProcessStart(実行ファイル)
        End If

    End Sub

    ''' <summary>
    ''' Dial diameter in device-independent units. Most sizes are percentages of it through 係数 =
    ''' _基本直径 * 0.01. It is 100 until the first SizeChanged.
    ''' </summary>
    Dim _基本直径 As Double = 100
    ''' <summary>
    ''' Time shown by the clock: set from Date.Now on each normal tick, or stepped by コマ送り in debug
    ''' mode.
    ''' </summary>
    Private 現在時間 As Date

    ''' <summary>
    ''' Order matters here. Fonts and colours come first, then 曜日名, the window bounds, the gradient
    ''' colours, and visibility; 表示要素変更 ends in Sizeを変更する. 表示リセット runs last to draw everything for
    ''' the current time.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ShowInTaskbar = My.Settings.タスクバーに表示
        現在時間 = Date.Now
        Font設定()
        色設定()
        Read曜日data()
        WindowSize復帰()
        天の.Color = StringToColor(My.Settings.天の色)
        中間の.Color = StringToColor(My.Settings.中間色)
        地の.Color = StringToColor(My.Settings.地の色)
        表示要素変更()
        表示リセット()

    End Sub
    ''' <summary>
    ''' The timer is stopped before saving so that no tick runs during closing; settings are written
    ''' only when a move or resize asked for it.
    ''' </summary>
    Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Timer秒.Stop()
        If Settings保存要請 Then My.Settings.Save()
    End Sub
    ''' <summary>
    ''' Restores the size with a minimum of 100 for each dimension, restores the position, then lets
    ''' Window位置確認 move the window to 0,0 if its centre is on no screen.
    ''' </summary>
    Private Sub WindowSize復帰()
        Me.Width = Math.Max(My.Settings.window_Width, 100)
        Me.Height = Math.Max(My.Settings.window_Height, 100)
        Left = My.Settings.window位置_X
        Top = My.Settings.window位置_Y
        Window位置確認()
    End Sub

    ''' <summary>
    ''' Copies the current bounds into My.Settings without saving them; writing to disk happens on
    ''' closing.
    ''' </summary>
    Private Sub WindowSize保存()
        My.Settings.window位置_X = Left
        My.Settings.window位置_Y = Top
        My.Settings.window_Width = Me.Width
        My.Settings.window_Height = Me.Height

    End Sub
    ''' <summary>
    ''' Returns True when the window centre lies inside a screen rectangle converted to WPF units;
    ''' otherwise it moves the window to 0,0 and returns False. It runs at startup and on every
    ''' minute change.
    ''' </summary>
    Private Function Window位置確認() As Boolean
        Dim wPos As New Point(Left + Me.Width * 0.5, Top + Me.Height * 0.5)

        ' Screen bounds come from Windows Forms in device pixels, so they go through ToWinPoint.
        For Each sc In System.Windows.Forms.Screen.AllScreens
            Dim topLeft = ToWinPoint(New System.Drawing.Point(sc.Bounds.X, sc.Bounds.Y))
            Dim bottomRight = ToWinPoint(New System.Drawing.Point(sc.Bounds.Width, sc.Bounds.Height))
            Dim rect As New Rect With {
                .X = topLeft.X,
                .Y = topLeft.Y,
                .Width = bottomRight.X,
                .Height = bottomRight.Y
            }
            If rect.Contains(wPos) Then
                Return True
            End If
        Next
        Left = 0
        Top = 0
        Return False
    End Function
    Private Function ToWinPoint(p As System.Drawing.Point) As Point
        Dim pf As New Point(p.X, p.Y)
        ' モニタのデバイスのピクセルへの変換
        Dim matrix = PresentationSource.FromVisual(Me).CompositionTarget.TransformFromDevice
        Return matrix.Transform(pf)
    End Function

    ''' <summary>
    ''' Sets a 1 s interval and spins until Now.Second changes, then starts the timer. It is also
    ''' called to undo the one-minute interval and the debug interval.
    ''' </summary>
    Private Sub TimerStart()
        Timer秒.Interval = New TimeSpan(0, 0, 1)
        Dim sec = Now.Second
        Do
            If sec <> Now.Second Then
                Timer秒.Start()
                Exit Do
            End If
            ' DoEvents keeps the window responsive during the wait, which can last up to a second;
            ' the 1 ms sleep avoids a tight loop.
            Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(1)
        Loop
    End Sub

    ''' <summary>
    ''' Applies text colours and font families from settings. Padding設定 runs last because it reads
    ''' the text heights.
    ''' </summary>
    Public Sub Font設定()

        時刻text.Foreground = New SolidColorBrush(StringToColor(My.Settings.時刻色))
        Font設定(時刻text, My.Settings.時刻font)

        日付text.Foreground = New SolidColorBrush(StringToColor(My.Settings.日付色))
        Font設定(日付text, My.Settings.日付font)

        祝日text.Foreground = New SolidColorBrush(StringToColor(My.Settings.祝日色))
        Font設定(祝日text, My.Settings.祝日font)

        Font設定(秒text, My.Settings.秒font)
        Font設定(分text, My.Settings.分font)
        Font設定(時text, My.Settings.時font)
        Padding設定()

    End Sub

    Private Sub Padding設定()
        Padding設定(秒text, My.Settings.秒縦調整)
        Padding設定(分text, My.Settings.分縦調整)
        Padding設定(時text, My.Settings.時縦調整)
    End Sub
    Private Sub Padding設定(tb As TextBlock, 調整 As Double)
        ' Example: 調整 0.1 on a block 20 high moves it 2 down, and -0.1 moves it 2 up.
        tb.Margin = New Thickness(0, tb.Height * 調整, 0, 0)
    End Sub

    Private Sub Font設定(tb As TextBlock, fontName As String)
        tb.FontFamily = New FontFamily(fontName)
    End Sub

    ''' <summary>
    ''' Applies marker colours and opacities. Some elements get new brushes, while for 分円周色, 時円周色
    ''' and 年齢色 the Color of an existing object is changed in place.
    ''' </summary>
    Public Sub 色設定()
        秒text.Foreground = New SolidColorBrush(StringToColor(My.Settings.秒円字色))
        秒text.Foreground.Opacity = My.Settings.秒円字濃度
        秒円.Stroke = New SolidColorBrush(StringToColor(My.Settings.秒円周色))

        分text.Foreground = New SolidColorBrush(StringToColor(My.Settings.分円字色))
        分text.Foreground.Opacity = My.Settings.分円字濃度
        分円周色.Color = StringToColor(My.Settings.分円周色)

        時text.Foreground = New SolidColorBrush(StringToColor(My.Settings.時円字色))
        時text.Foreground.Opacity = My.Settings.時円字濃度
        時円周色.Color = StringToColor(My.Settings.時円周色)

        太陽.Opacity = My.Settings.太陽濃度

        年周回円.Fill = New SolidColorBrush(StringToColor(My.Settings.年周円色))
        年周回円.Opacity = My.Settings.年周円濃度

        年齢色.Color = StringToColor(My.Settings.年齢色)
        年齢.Opacity = My.Settings.年齢濃度
    End Sub

#Region "Debug関連"
    ''' <summary>
    ''' The first character of debug命令 selects the action and the rest is its argument; for example,
    ''' 日 followed by a date moves 現在時間 to that date but keeps the time of day.
    ''' </summary>
    Public Sub Debug指令(debug命令 As String)
        Select Case Mid(debug命令, 1, 1) ' 範囲コマンド=先頭の1文字
            Case "始"
                ' Only turns debug mode on; from then on, ticks call コマ送り instead of reading the
                ' clock.
                DebugMode = True
                Exit Select
            Case "日"
                Dim dateData = CDate(Mid(debug命令, 2))
                現在時間 = New Date(dateData.Year, dateData.Month, dateData.Day, 現在時間.Hour, 現在時間.Minute, 現在時間.Second)
                位置更新()
                Exit Select
            Case "更"
                ' A zero rate is replaced by 4 to avoid dividing by zero; rate 4 gives a 250 ms
                ' interval and rate 10 gives 100 ms.
                If Debug加速倍率 = 0 Then Debug加速倍率 = 4
                Dim ms = CInt(1000 / Debug加速倍率)
                Timer秒.Interval = New TimeSpan(0, 0, 0, 0, ms)
                Exit Select
            Case "止"
                Timer秒.Stop()
                Exit Select
            Case "▶"
                ' ▶ and ◀ set the step direction used by each debug tick and start the timer.
                debug増減 = 1
                Timer秒.Start()
                Exit Select
            Case "◀"
                debug増減 = -1
                Timer秒.Start()
                Exit Select
            ' 次 and 前 step once by hand without the timer.
            Case "次"
                コマ送り(1)
                Exit Select
            Case "前"
                コマ送り(-1)
                Exit Select
            ' 終 leaves debug mode and realigns the 1 s timer to the wall clock.
            Case "終"
                ' ====== default ======
                DebugMode = False
                Timer秒.Interval = New TimeSpan(0, 0, 1)
                TimerStart()
        End Select
    End Sub

    ''' <summary>
    ''' When True, Timer秒_Tick advances 現在時間 through コマ送り instead of reading Date.Now.
    ''' </summary>
    Dim DebugMode As Boolean = False

    Private 祝日 As New Class祝日
    Private 日出日没 As New 日出日没計算
    ''' <summary>
    ''' 表示リセット sets this when the time format contains "s", so 時刻text is refreshed every second; it
    ''' also keeps the timer from dropping to one-minute ticks.
    ''' </summary>
    Dim 時刻を秒で更新すべし As Boolean = False


    ''' <summary>
    ''' Step per debug tick: 1 goes forward, -1 goes back, and 0 holds still.
    ''' </summary>
    Private debug増減 As Integer = 1

    ''' <summary>
    ''' Shows the day a days from today in debug mode with a zero tick step, so the display holds
    ''' still. Resetting 日sv makes 日更新 redraw the weekday even when a is 0.
    ''' </summary>
    Public Sub 曜日色設定mode(a As Integer)
        Debug加速種別 = "日"
        debug増減 = 0
        DebugMode = True
        日sv = New Date(1900, 1, 1)
        現在時間 = Now
        コマ送り(a)
        日更新()
    End Sub

    ''' <summary>
    ''' Moves 現在時間 by a units of Debug加速種別 and redraws; an unmatched kind leaves the time unchanged
    ''' but still redraws. For example, 日 with a = -1 goes back one day.
    ''' </summary>
    Private Sub コマ送り(a As Integer)
        Select Case Debug加速種別
            Case "分"
                現在時間 = DateAdd(DateInterval.Minute, a, 現在時間)
            Case "時間"
                現在時間 = DateAdd(DateInterval.Hour, a, 現在時間)
            Case "日"
                現在時間 = DateAdd(DateInterval.Day, a, 現在時間)
            Case "月"
                現在時間 = DateAdd(DateInterval.Month, a, 現在時間)
            Case "年"
                現在時間 = DateAdd(DateInterval.Year, a, 現在時間)
        End Select
        位置更新()
    End Sub
#End Region

#Region "目盛り生成"
    ''' <summary>
    ''' Creates 目盛数 ellipses named 目盛 plus their index; 目盛変更 reads the index to place each one, and
    ''' the name prefix is how the tick marks are found among 枠組's children.
    ''' </summary>
    Private Sub 目盛り生成()
        Dim 目盛直径 = My.Settings.目盛直径
        For i As Integer = 0 To My.Settings.目盛数 - 1
            Dim ell As New Shapes.Ellipse()
            ell.Name = "目盛" & i
            ell.Width = 目盛直径
            ell.Height = 目盛直径
            ' Z-index 1 draws the tick marks above children left at the default 0.
            Panel.SetZIndex(ell, 1)
            枠組.Children.Add(ell)
        Next
        目盛変更()
    End Sub

    Public Sub 目盛変更()
        ' The setting is a percentage of the dial; for example, 5 on a 200 dial gives 10.
        Dim 目盛直径 = CInt(My.Settings.目盛直径 * 0.01 * _基本直径)
        Dim 目盛位置 = My.Settings.目盛位置
        Dim 目盛色 = StringToColor(My.Settings.目盛色)
        Dim 目盛濃度 = CDbl(My.Settings.目盛濃度)

        Dim 目盛brush = New SolidColorBrush(目盛色)
        For Each item In 枠組.Children
            ' Only children whose name starts with 目盛 are treated as tick marks.
            If (Mid(item.Name, 1, 2) = "目盛") Then
                Dim 目盛No = CInt(Val(Mid(item.name, 3)))
                ' Tick n of N sits at fraction n/N of a turn; tick 3 of 12 is 0.25, the 3 o'clock
                ' position.
                Dim 目盛率 = 目盛No / My.Settings.目盛数
                Dim 円直径 = _基本直径
                Dim pos As New 円位置指定(円直径, 目盛率, 目盛位置, 目盛直径)
                With CType(item, Windows.Shapes.Ellipse)
                    .Fill = 目盛brush
                    .Opacity = 目盛濃度
                    .Width = 目盛直径
                    .Height = 目盛直径
                    .SetValue(Canvas.LeftProperty, pos.X)
                    .SetValue(Canvas.TopProperty, pos.Y)
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Converts a fraction of a turn and a radius fraction into the Canvas top-left of a small
    ''' circle centred on that point. Subtracting 0.25, with screen Y pointing down, puts fraction 0
    ''' at 12 o'clock and makes it run clockwise. 基本直径 and 小円直径 are Integer, so fractional sizes
    ''' passed in are rounded.
    ''' </summary>
    Class 円位置指定
        Sub New(基本直径 As Integer, 角率 As Double, 径率 As Double, 小円直径 As Integer)
            角率 -= 0.25
            Dim 中心 = 小円直径 * 0.5
            Dim 円半径 = 基本直径 * 0.5
            Dim 半径 = 円半径 * 径率
            Dim 角度 = 2 * Math.PI * 角率
            ' Example: with dial 100, 角率 0, 径率 0.8 and small circle 10, the angle is -π/2, so X =
            ' 50 + 0 - 5 = 45 and Y = 50 - 40 - 5 = 5, at the top centre.
            X = 円半径 + (半径 * Math.Cos(角度)) - 中心
            Y = 円半径 + (半径 * Math.Sin(角度)) - 中心

        End Sub

        Public X, Y As Double
    End Class
#End Region

#Region "曜日表示"
    ''' <summary>
    ''' Indexed by DayOfWeek, with 0 as Sunday. Read曜日data replaces the array with the comma-split
    ''' setting, so the setting lists Sunday first.
    ''' </summary>
    Private 曜日名(6) As String
    Private 曜日color(6) As Media.Color
    Private 昼時色, 夜時色 As Color
    Public Sub Read曜日data()
        曜日名 = Split(My.Settings.曜日名, ",")
    End Sub
#End Region
    ''' <summary>
    ''' Bounds are saved before and restored after ShowInTaskbar changes, so the window keeps its
    ''' place.
    ''' </summary>
    Public Sub 表示要素変更()
        If ShowInTaskbar <> My.Settings.タスクバーに表示 Then
            WindowSize保存()
            ShowInTaskbar = My.Settings.タスクバーに表示
            WindowSize復帰()
        End If
        ' Realigns the 1 s timer, undoing any one-minute interval set while seconds were hidden.
        TimerStart()
        秒円.Visibility = getVisibility(My.Settings.v秒)
        秒text.Visibility = 秒円.Visibility
        分円.Visibility = getVisibility(My.Settings.v分)
        分text.Visibility = 分円.Visibility
        時円.Visibility = getVisibility(My.Settings.v12時間)
        太陽.Visibility = getVisibility(My.Settings.v太陽)
        時text.Visibility = 時円.Visibility
        曜日text.Visibility = getVisibility(My.Settings.v曜日)
        年周回円.Visibility = getVisibility(My.Settings.v年間)
        年齢.Visibility = getVisibility(My.Settings.v年齢)
        時刻text.Visibility = getVisibility(My.Settings.v時刻)
        日付text.Visibility = getVisibility(My.Settings.v日付)
        ' Tick marks are found by type Ellipse and the 目盛 name prefix.
        Dim 目盛Visibility = getVisibility(My.Settings.v目盛)
        For i = 0 To 枠組.Children.Count - 1
            Dim item = 枠組.Children(i)
            If item.DependencyObjectType.Name = "Ellipse" Then
                Dim ell = CType(item, Shapes.Ellipse)
                If Mid(ell.Name, 1, 2) = "目盛" Then
                    ell.Visibility = 目盛Visibility
                End If
            End If
        Next
        昼時色 = StringToColor(My.Settings.昼時色)
        夜時色 = StringToColor(My.Settings.夜時色)
        ' Sizeを変更する ends in 表示リセット, so newly visible elements are positioned at once.
        Sizeを変更する()
    End Sub

    Private Function getVisibility(visible As Boolean) As Visibility
        If visible Then
            Return Visibility.Visible
        Else
            Return Visibility.Collapsed
        End If
    End Function

    ''' <summary>
    ''' In debug mode a tick only steps the time; the arrow check and the interval switch are
    ''' skipped.
    ''' </summary>
    Private Sub Timer秒_Tick(sender As Object, e As EventArgs)
        If DebugMode Then
            コマ送り(debug増減)
            Return
        End If
        現在時間 = Date.Now
        ' With seconds hidden and no seconds in the time format, the interval may drop to one
        ' minute.
        If My.Settings.v秒 = False AndAlso Not 時刻を秒で更新すべし Then
            Timer_Interval分に変更()
        End If
        位置更新()
        矢印残留調査()
    End Sub

    ''' <summary>
    ''' With seconds hidden and none in the time format, the first tick at second 0 switches to
    ''' one-minute ticks, which then stay on minute boundaries. Only a 1 s interval is switched, so
    ''' debug intervals are left alone. TimerStart sets 1 s again.
    ''' </summary>
    Private Sub Timer_Interval分に変更()
        If 現在時間.Second = 0 Then
            If Timer秒.Interval = New TimeSpan(0, 0, 1) Then
                Timer秒.Interval = New TimeSpan(0, 1, 0)
            End If
        End If
    End Sub

#Region "位置および文字更新"
    ''' <summary>
    ''' Last drawn values. -1 and the 1900 date never match a real time, so after a reset every part
    ''' redraws.
    ''' </summary>
    Private 秒sv As Integer = -1
    Private 分sv As Integer = -1
    Private 時sv As Integer = -1
    Private 日sv As Date = New Date(1900, 1, 1)


    ''' <summary>
    ''' Clears the caches and redraws everything; Sizeを変更する calls this after each resize.
    ''' </summary>
    Public Sub 表示リセット()
        秒sv = -1
        分sv = -1
        時sv = -1
        日sv = New Date(1900, 1, 1)
        位置更新()
        時刻を秒で更新すべし = My.Settings.時刻書式.Contains("s")

    End Sub

    ''' <summary>
    ''' The day runs first, so the sunrise and sunset values from 計算実行 are current when the hour and
    ''' minute updates place 太陽.
    ''' </summary>
    Private Sub 位置更新()
        日更新()
        時更新()
        分更新()
        秒更新()
    End Sub

    Private Sub 秒更新()
        Dim 秒 = 現在時間.Second
        If 秒 = 秒sv Then Return
        秒sv = 秒
        ' With a seconds format, the time text is refreshed here; otherwise 分更新 and 時更新 refresh
        ' it.
        If 時刻を秒で更新すべし Then
            時刻更新()
        End If
        If My.Settings.v秒 = False Then Return
        ' For example, 15 s gives 0.25, the 3 o'clock position.
        Dim 角率 = 秒 / 60
        Dim pos As New 円位置指定(_基本直径, 角率, My.Settings.秒円位置, 秒円.Width)
        Canvas.SetLeft(秒円, pos.X)
        Canvas.SetTop(秒円, pos.Y)
        Canvas.SetLeft(秒text, pos.X)
        Canvas.SetTop(秒text, pos.Y)
        秒text.Text = 秒
    End Sub
    Private Sub 時刻更新()
        時刻text.Text = 現在時間.ToString(My.Settings.時刻書式)
    End Sub
    Private Sub 分更新()
        Dim 分 = 現在時間.Minute
        If 分sv = 分 Then Return
        分sv = 分
        ' Taskbar progress shows the fraction of the day elapsed; for example, 18:30 gives 18.5 /
        ' 24 ≈ 0.77.
        TaskBarItemInfo.ProgressValue = (現在時間.Hour + (分 / 60)) / 24
        時刻更新()
        太陽の位置指定()
        時間12の位置設定()
        年齢の位置指定()
        If My.Settings.v分 Then
            Dim 角率 = 分 / 60
            Dim pos As New 円位置指定(_基本直径, 角率, My.Settings.分円位置, 分円.Width)
            Canvas.SetLeft(分円, pos.X)
            Canvas.SetTop(分円, pos.Y)
            Canvas.SetLeft(分text, pos.X)
            Canvas.SetTop(分text, pos.Y)
            分text.Text = 分
        End If
        ' Once a minute, if the window centre has left every screen, the stored bounds are applied
        ' again.
        If Not Window位置確認() Then
            WindowSize復帰()
        End If
    End Sub
    Private Sub 時更新()
        Dim 時 = 現在時間.Hour
        If 時sv = 時 Then Return
        時sv = 時
        時刻更新()
        時間12の位置設定()
        太陽の位置指定()
        曜日の位置指定()
        年齢の位置指定()
    End Sub
    ''' <summary>
    ''' Runs only when the date changes. It recomputes sunrise and sunset for the configured offset,
    ''' latitude, longitude and elevation, then redraws the date, holiday, weekday, year and age
    ''' markers.
    ''' </summary>
    Private Sub 日更新()
        Dim nowD = 現在時間.Date
        If nowD = 日sv Then Return
        日sv = nowD
        日出日没.計算実行(nowD, My.Settings.時差, My.Settings.緯度, My.Settings.経度, My.Settings.標高)
        日付text.Text = 日付toString(現在時間, My.Settings.日付書式)
        祝日設定()
        曜日設定()
        曜日の位置指定()
        年周回点の位置指定()
        年齢の位置指定()
        ' Keeps the DP日付 of an open Window加速検査指定 in step with the shown date.
        If Window加速検査指定isOpen Then
            Window加速検査指定.DP日付.SelectedDate = nowD
        End If
    End Sub

    Private Sub 祝日設定()
        If My.Settings.v祝日 Then
            ' While Window設定 is open, a fixed sample text replaces the holiday name.
            If Window設定isOpen Then
                祝日text.Text = "祝日の設定例"
            Else
                祝日text.Text = 祝日.Get祭日名(現在時間)
            End If
        Else
            祝日text.Text = ""
        End If
    End Sub
    Private Sub 時間12の位置設定()
        If My.Settings.v12時間 Then
            Dim h = 現在時間.Hour
            ' The day colour applies from 6:00 up to 17:59; the night colour applies otherwise.
            If (h >= 6) And (h < 18) Then
                時刻色.Color = 昼時色
            Else
                時刻色.Color = 夜時色
            End If
            ' Hours above 12 fold into 1 to 12, while 0 stays 0; for example, 15:30 gives h = 3
            ' and a fraction of 3.5 / 12.
            If (h > 12) Then h -= 12
            Dim 角率 = (h + (現在時間.Minute / 60)) / 12
            Dim pos As New 円位置指定(_基本直径, 角率, My.Settings.時円位置, 時円.Width)
            Canvas.SetLeft(時円, pos.X)
            Canvas.SetTop(時円, pos.Y)
            Canvas.SetLeft(時text, pos.X)
            Canvas.SetTop(時text, pos.Y)
            時text.Text = h
        End If
    End Sub
    Private Sub 太陽の位置指定()
        Dim 現在時刻率 = (現在時間.Hour + 現在時間.Minute / 60) / 24
        ' Adding 0.5 puts noon at the top and midnight at the bottom; for example, 06:00 gives
        ' 0.75, the 9 o'clock side.
        Dim pos As New 円位置指定(_基本直径, 現在時刻率 + 0.5, My.Settings.太陽位置, 太陽.Width)
        Canvas.SetLeft(太陽, pos.X)
        Canvas.SetTop(太陽, pos.Y)

        Dim tC As Color
        ' 太陽色 from sunrise up to sunset, 月色 otherwise.
        If (現在時間 >= 日出日没.日出) And (現在時間 < 日出日没.日没) Then
            tC = StringToColor(My.Settings.太陽色)
        Else
            tC = StringToColor(My.Settings.月色)
        End If
        太陽色.Color = tC

        Dim 日出30分後 = 日出日没.日出.AddMinutes(30)
        Dim 日没30分前 = 日出日没.日没.AddMinutes(-30)
        ' From civil dawn to 30 minutes after sunrise, and from 30 minutes before sunset to civil
        ' dusk, the gradient offset drops to 0.9.
        If (((現在時間 >= 日出日没.市民薄明始まり) AndAlso (現在時間 < 日出30分後)) OrElse (((現在時間 > 日没30分前)) AndAlso (現在時間 < 日出日没.市民薄明終わり))) Then
            太陽色.Offset = 0.9
        Else
            太陽色.Offset = 0.99
        End If
    End Sub

    Private Sub 曜日設定()
        If My.Settings.v曜日 Then
            ' Both 曜日名 and Settings曜日色 are indexed by DayOfWeek.
            Dim n = 現在時間.DayOfWeek
            曜日text.Text = 曜日名(n)
            曜日色.Color = Settings曜日色(n)

        End If
    End Sub

    Private Sub 曜日の位置指定()
        If My.Settings.v曜日 Then
            Dim dw = 現在時間.DayOfWeek
            Dim h = 現在時間.Hour
            ' The marker moves through the week hour by hour; for example, Wednesday (3) at 12:00
            ' gives 3.5 / 7 = 0.5. 曜日開始角 is in clock hours, so 3 adds a quarter turn.
            Dim 角率 = (dw + (h / 24)) / 7
            Dim 開始角率 As Single = My.Settings.曜日開始角 / 12
            Dim pos As New 円位置指定(_基本直径, 角率 + 開始角率, My.Settings.曜円位置, 曜日text.Width)
            Canvas.SetLeft(曜日text, pos.X)
            Canvas.SetTop(曜日text, pos.Y)
        End If
    End Sub
    Private Sub 曜日の位置指定_水平位置()
        Dim i = CInt(現在時間.DayOfWeek)
        Dim 開始率 = 0.4
        Dim x = ((1 - 開始率) * 0.5) + (開始率 * (i / 6))
        Dim 位置x = (x * _基本直径) - (曜日text.Width * 0.5)
        Dim 位置y = 0.6 * _基本直径
        Canvas.SetLeft(曜日text, 位置x)
        Canvas.SetTop(曜日text, 位置y)
        曜日text.Text = 曜日名(i)
        曜日の色設定(i)
    End Sub
    Private Sub 曜日の色設定(曜日 As Integer)
        Dim c As Color
        Select Case 曜日
            Case 0
                c = Colors.Red
            Case 6
                c = Colors.Blue
            Case Else
                c = Colors.Black
        End Select
        曜日色.Color = c
    End Sub
    Public Sub 年周回点の位置指定()
        If My.Settings.v年間 Then
            Dim 大晦日 = New Date(現在時間.Year, 12, 31)
            Dim 今年の日数 = 大晦日.DayOfYear
            ' Hours since the start of the year are divided by the hours in the year. The year
            ' length comes from the DayOfYear of 31 December, so leap years count 366 days.
            Dim 現在のdayHour = CDbl((現在時間.DayOfYear - 1) * 24) + 現在時間.Hour

            Dim 角率 = 現在のdayHour / (今年の日数 * 24)
            ' The start angle is in clock hours, as for the weekday marker.
            Dim 開始角率 As Double = My.Settings.年周開始角 / 12
            Dim pos As New 円位置指定(_基本直径, 角率 + 開始角率, My.Settings.年周円位置, 年周回円.Width)
            Canvas.SetLeft(年周回円, pos.X)
            Canvas.SetTop(年周回円, pos.Y)
        End If
    End Sub

    Public Sub 年齢の位置指定()
        ' An open Win年齢 is updated on every call, even when the age marker is hidden.
        If Win年齢isOpen Then Win年齢.年齢計算(現在時間)
        If My.Settings.v年齢 Then
            Dim 誕生 = My.Settings.誕生日
            Dim 生存期間 = 現在時間 - 誕生
            Dim 年齢種別 = My.Settings.年齢種別
            ' Val reads the leading number of 年齢種別; with 月齢, or with no number, the result of 月齢計算
            ' is used as the fraction.
            Dim 年 = Val(年齢種別)
            Dim 年齢率 As Double
            If (年齢種別 = "月齢") Or (年 = 0) Then
                年齢率 = 月齢計算(現在時間)
            Else
                ' A 年 suffix turns years into days, so "10年" makes one turn every 3652.5 days;
                ' otherwise the number is days per turn.
                If 年齢種別.Contains("年") Then 年 *= 365.25
                年齢率 = 生存期間.TotalDays / 年
            End If
            Dim 開始角率 As Double = My.Settings.年齢開始角 / 12
            Dim pos As New 円位置指定(_基本直径, 年齢率 + 開始角率, My.Settings.年齢位置, 年齢.Width)
            Canvas.SetLeft(年齢, pos.X)
            Canvas.SetTop(年齢, pos.Y)
        End If
    End Sub

#End Region

#Region "サイズ再生成"

    ''' <summary>
    ''' The dial takes the smaller of 80 % of the width and 75 % of the height; a 300×200 window
    ''' gives min(240, 150) = 150.
    ''' </summary>
    Private Sub Window_SizeChanged(sender As Object, e As SizeChangedEventArgs)

        _基本直径 = Math.Min(e.NewSize.Width * 0.8, e.NewSize.Height * 0.75)
        Sizeを変更する()
    End Sub
    ''' <summary>
    ''' Sizes are percentages of the dial through 係数; for example, a 200 dial with 秒幅率 8 gives a
    ''' 16-unit second marker.
    ''' </summary>
    Public Sub Sizeを変更する()
        枠組.Width = _基本直径
        枠組.Height = _基本直径
        Dim 係数 = _基本直径 * 0.01
        円枠.Width = _基本直径
        円枠.Height = _基本直径
        ' The large circle is inset 2 % on each side and spans 96 %.
        Canvas.SetLeft(大円, 係数 * 2)
        Canvas.SetTop(大円, 係数 * 2)
        大円.Width = 係数 * 96
        大円.Height = 大円.Width

        Canvas.SetLeft(日付text, 0)
        ' Text boxes are as wide as the dial and 1.5 times their font size high; 日付位置率 sets the
        ' top as a percentage of the dial.
        Canvas.SetTop(日付text, 係数 * My.Settings.日付位置率)
        日付text.Width = _基本直径
        日付text.Height = 係数 * My.Settings.日付FontSize * 1.5
        日付text.FontSize = 係数 * My.Settings.日付FontSize
        時刻text.FontSize = 係数 * My.Settings.時刻fontSize
        ' No setting places the time, so it is centred on the dial.
        Canvas.SetLeft(時刻text, 0)
        時刻text.Width = _基本直径
        時刻text.Height = 係数 * My.Settings.時刻fontSize * 1.5
        ' For example, dial 200 and 時刻fontSize 10 give a height of 30 and a top of 85.
        Canvas.SetTop(時刻text, (_基本直径 - 時刻text.Height) / 2)

        Canvas.SetLeft(祝日text, 0)
        Canvas.SetTop(祝日text, 係数 * My.Settings.祝日位置率)
        祝日text.Width = _基本直径
        祝日text.Height = 係数 * My.Settings.祝日FontSize * 1.5
        祝日text.FontSize = 係数 * My.Settings.祝日FontSize

        太陽.Width = 係数 * My.Settings.太陽幅率
        太陽.Height = 太陽.Width

        Dim 時幅率 = 係数 * My.Settings.時幅率
        時円.Width = 時幅率
        時円.Height = 時幅率
        時text.Width = 時幅率
        時text.Height = 時幅率
        時text.FontSize = 係数 * My.Settings.時fontSize

        Dim 分幅率 = 係数 * My.Settings.分幅率
        分円.Width = 分幅率
        分円.Height = 分幅率
        分text.Width = 分幅率
        分text.Height = 分幅率
        分text.FontSize = 係数 * My.Settings.分fontSize

        Dim 秒幅率 = 係数 * My.Settings.秒幅率
        秒円.Width = 秒幅率
        秒円.Height = 秒幅率
        秒text.Width = 秒幅率
        秒text.Height = 秒幅率
        秒text.FontSize = 係数 * My.Settings.秒fontSize

        曜日text.Width = 係数 * My.Settings.曜日幅率
        曜日text.Height = 曜日text.Width
        曜日text.FontSize = 係数 * My.Settings.曜日fontSize

        年周回円.Width = 係数 * My.Settings.年周円幅率
        年周回円.Height = 年周回円.Width

        年齢.Width = 係数 * My.Settings.年齢幅率
        年齢.Height = 年齢.Width

        目盛変更()
        ' The vertical offset is a fraction of the text height, so it must follow the sizes set
        ' above. 表示リセット then repositions the markers using the new widths.
        Padding設定()
        表示リセット()

    End Sub
#End Region

#Region "佇まい"

    Private Sub 円枠_MouseMove(sender As Object, e As MouseEventArgs) Handles 円枠.MouseMove
        周辺位置判断()

    End Sub

    Private Sub 大円_MouseMove(sender As Object, e As MouseEventArgs) Handles 大円.MouseMove
        周辺位置判断()
    End Sub

    ''' <summary>
    ''' Shows the resize arrow when no button is pressed and the pointer lies within a quarter of
    ''' the arrow radius of the rim. For example, dial 200 and arrow width 40 give a band from
    ''' radius 95 to 105.
    ''' </summary>
    Private Sub 周辺位置判断()
        Dim mPos = Mouse.GetPosition(枠組)
        Dim r = _基本直径 * 0.5
        Dim dx = mPos.X - r
        Dim dy = mPos.Y - r
        Dim 距離 = Math.Sqrt(Math.Pow(dx, 2) + Math.Pow(dy, 2))
        Dim 差 = 距離 - r
        Dim ArrowR = CInt(矢円.Width * 0.5)
        If (Mouse.LeftButton <> MouseButtonState.Pressed) Then
            If (差 > (0 - ArrowR) * 0.25) And (差 < ArrowR * 0.25) Then
                ' A point right of the centre gives 0° and a point below gives 90°, matching a
                ' clockwise RotateTransform.
                Dim 角度 = 90 - (Math.Atan2(dx, dy) * 180 / Math.PI)
                矢印角度.Angle = 角度
                矢円.Opacity = 1
                矢印.Opacity = 1
                ' The arrow and its circle are centred on the pointer, and the system cursor is
                ' hidden while they show.
                Canvas.SetTop(矢円, r + dy - ArrowR)
                Canvas.SetLeft(矢円, r + dx - ArrowR)
                Canvas.SetTop(矢印, r + dy - ArrowR)
                Canvas.SetLeft(矢印, r + dx - ArrowR)
                Me.Cursor = Cursors.None
            Else
                矢印消去()
            End If
        End If

    End Sub

    Private Sub 矢印消去()
        矢円.Opacity = 0
        矢印.Opacity = 0
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Runs on each tick, so the arrow hides or follows even when no MouseMove arrives.
    ''' </summary>
    Private Sub 矢印残留調査()
        If 矢円.Opacity = 0 Then Return
        If (Mouse.LeftButton <> MouseButtonState.Pressed) Then
            周辺位置判断()
        End If
    End Sub

    Private Sub 時刻text_MouseMove(sender As Object, e As MouseEventArgs) Handles 時刻text.MouseMove
        周辺位置判断()
    End Sub

    Private Sub 祝日text_MouseMove(sender As Object, e As MouseEventArgs) Handles 祝日text.MouseMove
        周辺位置判断()
    End Sub
    Private Sub 枠組_MouseMove(sender As Object, e As MouseEventArgs) Handles 枠組.MouseMove
        周辺位置判断()
    End Sub

    Dim 全面化層 As Window全面化層
    Public 全面化層isOpen As Boolean = False


    Private Sub open全面化層()

        ' The radius is rounded to whole units and also gives the dial centre in 枠組 coordinates.
        Dim 中心r = CInt(_基本直径 * 0.5)
        Dim 中心Pos As New Point(中心r, 中心r)
        Dim screen中心 As Point = 枠組.PointToScreen(中心Pos)

        矢印消去()

        ' Reuses the open overlay; a new one is made only after WhenClose全面化層 clears the flag.
        If 全面化層isOpen = False Then
            全面化層 = New Window全面化層
            全面化層isOpen = True
        End If
        With 全面化層
            .MainWindow = Me
            .Top = Top
            .Left = Left
            .Width = _基本直径
            .Height = _基本直径
            .半径 = 中心r
            .screen中心位置 = screen中心
            .Show()
        End With
    End Sub


    Private Sub 矢印_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles 矢印.MouseDown
        open全面化層()
    End Sub

    Private Sub 矢円_MouseDown(sender As Object, e As MouseButtonEventArgs) Handles 矢円.MouseDown
        open全面化層()
    End Sub

    ''' <summary>
    ''' The overlay calls this with the chosen radius; clearing the flag makes the next open create
    ''' a fresh overlay.
    ''' </summary>
    Public Sub WhenClose全面化層(半径 As Double)
        全面化層isOpen = False
        ウインドウサイズを変更する(半径)
    End Sub

    ''' <summary>
    ''' Scales the window so the dial radius becomes new半径, keeping its centre. For example, radius
    ''' 50 to 75 is a ratio of 1.5, so a 200-wide window grows to 300 and Left moves back 50.
    ''' </summary>
    Public Sub ウインドウサイズを変更する(new半径 As Double)
        If WindowState = Windows.WindowState.Maximized Then
            WindowState = Windows.WindowState.Normal

        End If

        Dim ratio = new半径 / (_基本直径 * 0.5)
        Dim dWidth = Width * (ratio - 1)
        Dim dHeight = Height * (ratio - 1)
        Dim new_size As New Size(Width * ratio, Height * ratio)
        Dim new_pos As New Point(Left - (dWidth * 0.5), Top - (dHeight * 0.5))
        ' The window is collapsed while its bounds change and is made visible again even if a
        ' change fails.
        Visibility = Visibility.Collapsed
        Try
            Width = new_size.Width
            Height = new_size.Height
            Left = new_pos.X
            Top = new_pos.Y

        Catch ex As Exception
            Beep()
        End Try
        Visibility = Visibility.Visible
        WindowSize保存()
        Settings保存要請 = True
    End Sub
#End Region

#Region "設定関連"

    Private Sub Mitem終了_Click(sender As Object, e As RoutedEventArgs) Handles Mitem終了.Click
        Me.Close()
    End Sub
    Dim Window設定 As Window設定
    ''' <summary>
    ''' Set after drags and overlay resizes; MainWindow_Closing saves only when it is True.
    ''' </summary>
    Dim Settings保存要請 As Boolean = False

    Private Sub Mitem設定_Click(sender As Object, e As RoutedEventArgs) Handles Mitem設定.Click
        Open設定()

    End Sub
    Public Window設定isOpen As Boolean = False
    ''' <summary>
    ''' Window設定 is created only when none is open; otherwise the existing one is repositioned
    ''' beside the dial and shown again.
    ''' </summary>
    Private Sub Open設定()
        If Window設定isOpen = False Then
            Window設定 = New Window設定
            Window設定isOpen = True
        End If
        '関連windowは常に前面に
        Window設定の位置指定()
        With Window設定
            .Owner = Me
            .MainWindow = Me
            .Show()
        End With
    End Sub
    Private Sub Window設定の位置指定()
        Windowの位置指定(Window設定)
    End Sub

    ''' <summary>
    ''' Keeps an open Window設定 beside the dial while the main window moves.
    ''' </summary>
    Private Sub MainWindow_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged   ' windowの移動
        If Window設定isOpen Then
            Window設定の位置指定()
            Return
        End If

    End Sub

    Dim Win年齢 As Win年齢
    Public Win年齢isOpen As Boolean = False
    Private IsWindow最大化 As Boolean = False


    Private Sub Mitem加速試験_Click(sender As Object, e As RoutedEventArgs) Handles Mitem加速試験.Click
        加速試験()

    End Sub

    Dim Window加速検査指定 As Window加速検査指定
    Public Window加速検査指定isOpen As Boolean = False

    ''' <summary>
    ''' Places a new Window加速検査指定 on the dial rim at fraction 0.375 (half past four) and passes the
    ''' current step kind and rate. When it is already open, only 初期設定 and Show run.
    ''' </summary>
    Public Sub 加速試験()
        Dim pos As New 円位置指定(_基本直径, 0.375, 1, 0)
        ' TranslatePoint converts dial coordinates to window coordinates, which are then added to
        ' Left and Top.
        Dim screenPos = 枠組.TranslatePoint(New Point(pos.X, pos.Y), Me)
        If Window加速検査指定isOpen = False Then
            Window加速検査指定isOpen = True
            Window加速検査指定 = New Window加速検査指定
            With Window加速検査指定
                .Owner = Me
                If WindowState = WindowState.Maximized Then
                    .WindowStartupLocation = WindowStartupLocation.CenterOwner
                End If
                .Left = Left + screenPos.X
                .Top = Top + screenPos.Y
                .MainWindow = Me
            End With

        End If
        Window加速検査指定.初期設定(Debug加速種別, Debug加速倍率)
        Window加速検査指定.Show()
    End Sub

    ''' <summary>
    ''' The step unit used by コマ送り and the rate used by the 更 command; a rate of 4 gives 250 ms
    ''' ticks.
    ''' </summary>
    Public Debug加速種別 As String = "時間"
    Public Debug加速倍率 As Double = 4

#End Region

#Region "祝日数表示"
    Private Sub Mitem祝日_Click(sender As Object, e As RoutedEventArgs) Handles Mitem祝日.Click
        ' A new list window is created on every click, so several can be open at once.
        Dim w日数 As New Window祝日リスト
        w日数.Owner = Me
        w日数.Show()
    End Sub

#End Region
    Private Sub Mitem日没計算_Click(sender As Object, e As RoutedEventArgs) Handles Mitem日没計算.Click
        Dim w日出日没 As New Window日の出と日の入りの計算
        w日出日没.Owner = Me
        w日出日没.Show()
    End Sub
    ''' <summary>
    ''' With left Ctrl held, each wheel step scales the window by 1.25 or 0.8 about its centre; for
    ''' example, 400 wide grows to 500 and Left moves back 50. The dial follows through
    ''' Window_SizeChanged.
    ''' </summary>
    Private Sub Grid_MouseWheel(sender As Object, e As MouseWheelEventArgs)
        Dim s As KeyStates = Keyboard.GetKeyStates(Key.LeftCtrl)
        If (s And KeyStates.Down) <> KeyStates.Down Then Return
        Dim d = e.Delta
        Dim ratio As Double = 1
        If d > 0 Then ratio = 1.25
        If d < 0 Then ratio = 0.8

        Dim wStart = CInt(Me.Width * ratio)
        Dim hStart = CInt(Me.Height * ratio)
        IsEnabled = False
        Dim dw = wStart - Me.Width
        Dim dh = hStart - Me.Height
        Width = wStart
        Height = hStart
        Left -= dw * 0.5
        Top -= dh * 0.5
        IsEnabled = True
    End Sub

    Private Sub Mitem年齢計算_Click(sender As Object, e As RoutedEventArgs) Handles Mitem年齢計算.Click
        ' Win年齢 is created and placed once; later clicks only show it again while Win年齢isOpen
        ' stays True.
        If Win年齢isOpen = False Then
            Win年齢isOpen = True
            Win年齢 = New Win年齢
            With Win年齢
                .MainWindow = Me
                .Owner = Me
                Windowの位置指定(Win年齢)
            End With
        End If
        Win年齢.Show()

    End Sub

    ''' <summary>
    ''' Puts a child window to the right of the dial with its top level with the dial's top; when
    ''' this window is maximised, the child is centred on its owner instead.
    ''' </summary>
    Private Sub Windowの位置指定(win As Window)
        If WindowState = WindowState.Maximized Then
            win.WindowStartupLocation = WindowStartupLocation.CenterOwner
            Exit Sub
        End If
        Dim pos = 枠組.TranslatePoint(New Point(0, 0), Me)
        win.WindowStartupLocation = WindowStartupLocation.Manual
        win.Left = Left + pos.X + 枠組.Width
        win.Top = Top + pos.Y
    End Sub

#Region "意味無し"

    Private Sub Window_MouseDown(sender As Object, e As MouseButtonEventArgs)

    End Sub
    Private Sub Window_MouseMove(sender As Object, e As MouseEventArgs)

    End Sub
    Private Sub Window_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)

    End Sub
    Private Sub Window_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)

    End Sub
#End Region

End Class
