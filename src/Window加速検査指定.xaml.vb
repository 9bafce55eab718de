' A small draggable window that drives a time-acceleration debug mode on MainWindow. It writes the
' acceleration type and rate into MainWindow's Debug加速種別 and Debug加速倍率 fields and sends
' single-character commands through Debug指令. On load it sends 始 and then 更, and it starts in the
' stopped state. On close it sends 終, resets MainWindow's display and clears its open flag. The
' buttons and keys switch between a stopped state, where the step buttons show, and a running
' state, where only Stop shows.
Imports System.Windows

Public Class Window加速検査指定
    ''' <summary>
    ''' Must be assigned before the window loads, because Window_Loaded uses it at once.
    ''' </summary>
    Public MainWindow As MainWindow
    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AddHandler Me.MouseLeftButtonDown, Sub(sender, e) Me.DragMove()
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        DP日付.SelectedDate = Now()
        初期設定(MainWindow.Debug加速種別, MainWindow.Debug加速倍率)
        MainWindow.Debug指令("始")
        ' 更 follows 始 so that MainWindow picks up the type and rate just read back into the
        ' controls.
        MainWindow.Debug指令("更")
        停止()
    End Sub

    Private Sub Window加速検査指定_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.Save()
        MainWindow.Debug指令("終")
        MainWindow.表示リセット()
        MainWindow.Window加速検査指定isOpen = False
    End Sub

    Public Sub 初期設定(加速種別 As String, 加速倍率 As Integer)
        ' コンボボックスを設定
        ComboBox加速種別.Text = 加速種別
        comboBox加速倍率.Text = 加速倍率.ToString
        ' スライダを初期化
        slider加速.Value = 加速倍率
    End Sub

    Private Sub ComboBox加速種別_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox加速種別.DropDownClosed
        MainWindow.Debug加速種別 = ComboBox加速種別.Text
        ' The rate is re-read from the combo text as well. Val takes leading digits, so "3x" gives
        ' 3 and empty text gives 0.
        MainWindow.Debug加速倍率 = Val(comboBox加速倍率.Text)
        MainWindow.Debug指令("更")
    End Sub

    Private Sub comboBox加速倍率_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox加速倍率.DropDownClosed
        slider加速.Value = Val(comboBox加速倍率.Text)
        MainWindow.Debug加速倍率 = slider加速.Value
    End Sub

    Private Sub slider加速_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider加速.ValueChanged
        ' Changes made before the window has loaded are not passed to MainWindow.
        If Me.IsLoaded = True Then
            ' Converting Double to Integer rounds half to even, so 2.5 becomes 2 and 3.5 becomes
            ' 4.
            Dim 倍率 As Integer = slider加速.Value
            comboBox加速倍率.Text = 倍率.ToString
            MainWindow.Debug加速倍率 = 倍率
            MainWindow.Debug指令("更")
        End If
    End Sub

    Private Sub buttonStop_Click(sender As Object, e As RoutedEventArgs) Handles button_Stop.Click
        停止()
    End Sub

    Private Sub 停止()
        MainWindow.Debug指令("止")
        コマ送りボタン表示(Visibility.Visible)
    End Sub

    Private Sub 再開()
        ' Space calls this only when Stop is hidden, which is the stopped state, where both
        ' direction buttons are visible. It therefore sends ◀ and then ▶, ending in forward play
        ' with the reverse button shown.
        If button_GoBack.Visibility = Visibility.Visible Then
            巻き戻し()
        End If
        If button_Go.Visibility = Visibility.Visible Then
            早送り()
        End If
    End Sub

    Private Sub button_Go_Click(sender As Object, e As RoutedEventArgs) Handles button_Go.Click
        早送り()
    End Sub

    Private Sub 早送り()
        MainWindow.Debug指令("▶")
        コマ送りボタン表示(Visibility.Hidden)
        button_GoBack.Visibility = Visibility.Visible
    End Sub


    Private Sub button_GoBack_Click(sender As Object, e As RoutedEventArgs) Handles button_GoBack.Click
        巻き戻し()
    End Sub

    Private Sub 巻き戻し()
        MainWindow.Debug指令("◀")
        コマ送りボタン表示(Visibility.Hidden)
        button_Go.Visibility = Visibility.Visible
    End Sub

    ''' <summary>
    ''' Callers that pass Hidden then re-show the opposite direction button, so direction can be
    ''' switched without stopping first.
    ''' </summary>
    Private Sub コマ送りボタン表示(vis As Visibility)
        button_Next.Visibility = vis
        button_Back.Visibility = vis
        button_Go.Visibility = vis
        button_GoBack.Visibility = vis
        If vis = Visibility.Hidden Then
            button_Stop.Visibility = Visibility.Visible
        Else
            button_Stop.Visibility = Visibility.Hidden
        End If

    End Sub
    Private Sub button_Next_Click(sender As Object, e As RoutedEventArgs) Handles button_Next.Click
        次へ()
    End Sub

    Private Sub button_Back_Click(sender As Object, e As RoutedEventArgs) Handles button_Back.Click
        前へ()
    End Sub

    Private Sub 次へ()
        MainWindow.Debug指令("次")
    End Sub
    Private Sub 前へ()
        MainWindow.Debug指令("前")
    End Sub

    Private Sub Window_KeyDown(sender As Object, e As Input.KeyEventArgs)
        ' F, A, D and S act in either state, so for example D still sends 次 while running.
        Select Case e.Key
            Case Input.Key.Space
                If button_Stop.Visibility = Visibility.Visible Then
                    停止()
                Else
                    再開()
                End If
            Case Input.Key.F
                早送り()
            Case Input.Key.A
                巻き戻し()
            Case Input.Key.D
                次へ()
            Case Input.Key.S
                前へ()
        End Select
    End Sub

    Private Sub DP日付_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DP日付.CalendarClosed
        日付変更()
    End Sub

    Private Sub DP日付_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles DP日付.KeyUp
        日付変更()
    End Sub

    Private Sub 日付変更()
        ' An empty or unparseable entry leaves SelectedDate empty and nothing is sent. KeyUp
        ' resends the date on each keystroke that yields a valid one.
        If Not DP日付.SelectedDate.HasValue Then Exit Sub
        Dim 選択日付 As Date
        選択日付 = DP日付.SelectedDate.Value

        ' In this custom format, "/" is replaced by the current culture's date separator.
        MainWindow.Debug指令("日" & 選択日付.ToString("yyyy/MM/dd"))
    End Sub

End Class
