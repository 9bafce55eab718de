' Edits one of three drawing-setting groups, chosen by 種別 as "年周", "年齢" or "目盛", in the stored
' application settings. Loaded copies the group's stored values into the controls, and each
' slider, the colour button and the start-angle combo box write their value back and ask
' MainWindow to redraw that part. MainWindow and 種別 must be assigned before the window loads.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Public Class Win設定年間
    ''' <summary>
    ''' Every handler and the colour callback call into this directly, so a window shown without it
    ''' set throws on the first edit.
    ''' </summary>
    Public MainWindow As MainWindow
    ''' <summary>
    ''' Any value other than the three handled ones matches no Case, so the controls keep their XAML
    ''' values and no edit is saved.
    ''' </summary>
    Public 種別 As String

    Private Sub Win設定年間_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Select Case 種別
            Case "年周"
                Me.Title = "年周回円設定"
                slider位置指定.Value = My.Settings.年周円位置
                slider濃度.Value = My.Settings.年周円濃度
                slider大きさ.Value = My.Settings.年周円幅率
                colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.年周円色))
                label_元旦位置.Content = "元旦位置"
                comboBox開始角.Text = My.Settings.年周開始角
            Case "年齢"
                Me.Title = "年齢円設定"
                slider位置指定.Value = My.Settings.年齢位置
                slider濃度.Value = My.Settings.年齢濃度
                slider大きさ.Value = My.Settings.年齢幅率
                colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.年齢色))
                label_元旦位置.Content = "生誕位置"
                comboBox開始角.Text = My.Settings.年齢開始角
            Case "目盛"
                Me.Title = "目盛設定"
                slider位置指定.Value = My.Settings.目盛位置
                slider濃度.Value = My.Settings.目盛濃度
                slider大きさ.Value = My.Settings.目盛直径
                colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.目盛色))
                ' 目盛 has no start angle, so the combo box and its labels are hidden, and 開始角set
                ' has no 目盛 case either.
                label_元旦位置.Visibility = Visibility.Hidden
                comboBox開始角.Visibility = Visibility.Hidden
                label_時方向.Visibility = Visibility.Hidden
        End Select
    End Sub

    Private Sub slider位置指定_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider位置指定.ValueChanged
        ' Changes raised before the window has loaded are skipped, so the controls' initial values
        ' never overwrite the stored settings or redraw.
        If Not Me.IsLoaded Then Exit Sub
        Select Case 種別
            Case "年周"
                My.Settings.年周円位置 = slider位置指定.Value
                ' Ring positions trigger a full display reset, while every 目盛 change goes through
                ' 目盛変更 instead.
                MainWindow.表示リセット()
            Case "年齢"
                My.Settings.年齢位置 = slider位置指定.Value
                MainWindow.表示リセット()
            Case "目盛"
                My.Settings.目盛位置 = slider位置指定.Value
                MainWindow.目盛変更()
        End Select
    End Sub

    Private Sub slider濃度_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider濃度.ValueChanged
        If Not Me.IsLoaded Then Exit Sub
        Select Case 種別
            Case "年周"
                My.Settings.年周円濃度 = slider濃度.Value
                ' Opacity feeds into colour, so the rings only need their colours reapplied, not a
                ' reset.
                MainWindow.色設定()
            Case "年齢"
                My.Settings.年齢濃度 = slider濃度.Value
                MainWindow.色設定()
            Case "目盛"
                My.Settings.目盛濃度 = slider濃度.Value
                MainWindow.目盛変更()
        End Select
    End Sub

    Private Sub slider大きさ_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider大きさ.ValueChanged
        If Not Me.IsLoaded Then Exit Sub
        Select Case 種別
            Case "年周"
                My.Settings.年周円幅率 = slider大きさ.Value
                ' Width ratios change the rings' size, so MainWindow's size routine redraws them.
                MainWindow.Sizeを変更する()
            Case "年齢"
                My.Settings.年齢幅率 = slider大きさ.Value
                MainWindow.Sizeを変更する()
            Case "目盛"
                My.Settings.目盛直径 = slider大きさ.Value
                MainWindow.目盛変更()
        End Select
    End Sub

    Private Sub button色変更_Click(sender As Object, e As RoutedEventArgs) Handles button色変更.Click
        Dim w色入力 As New Win色入力
        ' The title is 種別 plus "円色", so 目盛 also reads "目盛円色".
        w色入力.Title = 種別 & "円色"
        w色入力.Owner = Me
        Select Case 種別
            Case "年周"
                w色入力.初期色 = StringToColor(My.Settings.年周円色)
            Case "年齢"
                w色入力.初期色 = StringToColor(My.Settings.年齢色)
            Case "目盛"
                w色入力.初期色 = StringToColor(My.Settings.目盛色)
        End Select
        ' Show returns at once without waiting for a choice. The picked colour arrives later
        ' through this callback, and Owner ties the picker's lifetime to this window.
        w色入力.CallBackSub = AddressOf Me.色変更処理
        w色入力.Show()
        ' Only this local reference is dropped. The open picker keeps running and can still call
        ' back.
        w色入力 = Nothing
    End Sub

    Public Sub 色変更処理(選択色 As System.Windows.Media.Color)
        colorBorder.Background = New SolidColorBrush(選択色)
        Select Case 種別
            Case "年周"
                ' Color.ToString stores a "#AARRGGBB" string, which Loaded and the colour button
                ' read back through StringToColor.
                My.Settings.年周円色 = 選択色.ToString
                MainWindow.色設定()
            Case "年齢"
                My.Settings.年齢色 = 選択色.ToString
                MainWindow.色設定()
            Case "目盛"
                My.Settings.目盛色 = 選択色.ToString
                MainWindow.目盛変更()
        End Select
    End Sub

    ''' <summary>
    ''' This also fires when the list closes without a new pick, which saves the current text again.
    ''' </summary>
    Private Sub comboBox開始角_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox開始角.DropDownClosed
        開始角set()
    End Sub

    ''' <summary>
    ''' Runs on every key release, so typing "10" saves and redraws for 1 and 10 in turn.
    ''' </summary>
    Private Sub comboBox開始角_KeyUp(sender As Object, e As KeyEventArgs) Handles comboBox開始角.KeyUp
        開始角set()
    End Sub

    Private Sub 開始角set()
        Select Case 種別
            Case "年周"
                ' In clock hours, as MainWindow reads it. Val reads only the leading number: "9時"
                ' gives 9, while empty or non-numeric text gives 0.
                My.Settings.年周開始角 = Val(comboBox開始角.Text)
                MainWindow.年周回点の位置指定()
            Case "年齢"
                My.Settings.年齢開始角 = Val(comboBox開始角.Text)
                MainWindow.年齢の位置指定()
        End Select
    End Sub

End Class
