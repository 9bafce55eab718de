' A settings window that edits one of four groups of saved display settings, chosen by the string
' in 種別 ("秒", "分", "時" or "太陽"), and applies each change to the owning MainWindow at once. On load
' it copies the group's My.Settings values into the sliders, colour swatches and font name; for
' "太陽" it relabels the colour buttons and hides the vertical and font controls. Each slider
' handler writes its value back to the matching setting, then calls the MainWindow method for that
' property. Colour and font choices come from child windows (Win色入力, WinFont), which report back
' through the public callback methods here.
Imports System.Windows
Imports System.Windows.Media

Public Class Win設定円
    ''' <summary>
    ''' Must be assigned before any control changes after load, since every handler calls back into
    ''' it.
    ''' </summary>
    Public MainWindow As MainWindow
    ''' <summary>
    ''' Selects the settings group; a value other than the four cases matches no branch, so nothing
    ''' is loaded or saved.
    ''' </summary>
    Public 種別 As String
    Private WinFont As WinFont
    ''' <summary>
    ''' Keeps a single WinFont instance; it is set when that window opens and cleared by
    ''' WinFontWhenClose.
    ''' </summary>
    Private WinFontIsOpen As Boolean = False
    ''' <summary>
    ''' Slider values set here are clamped to the XAML ranges: position 0–2, size 1–100, opacity
    ''' 0–1, offset −1 to 1.
    ''' </summary>
    Private Sub Win設定円_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        '設定読み込み
        Select Case 種別
            Case "秒"
                Title = "秒円設定"
                slider位置指定.Value = My.Settings.秒円位置
                slider文字濃度.Value = My.Settings.秒円字濃度
                slider大きさ.Value = My.Settings.秒幅率
                colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.秒円字色))
                colorBorder円周色.Background = New SolidColorBrush(StringToColor(My.Settings.秒円周色))
                slider縦調整.Value = My.Settings.秒縦調整
                textBlockフォント名.Text = My.Settings.秒font
            Case "分"
                Title = "分円設定"
                slider位置指定.Value = My.Settings.分円位置
                slider文字濃度.Value = My.Settings.分円字濃度
                slider大きさ.Value = My.Settings.分幅率
                colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.分円字色))
                colorBorder円周色.Background = New SolidColorBrush(StringToColor(My.Settings.分円周色))
                slider縦調整.Value = My.Settings.分縦調整
                textBlockフォント名.Text = My.Settings.分font
            Case "時"
                Title = "12時円設定"
                slider位置指定.Value = My.Settings.時円位置
                slider文字濃度.Value = My.Settings.時円字濃度
                slider大きさ.Value = My.Settings.時幅率
                colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.時円字色))
                colorBorder円周色.Background = New SolidColorBrush(StringToColor(My.Settings.時円周色))
                slider縦調整.Value = My.Settings.時縦調整
                textBlockフォント名.Text = My.Settings.時font
            Case "太陽"
                Title = "太陽設定"
                slider位置指定.Value = My.Settings.太陽位置
                slider文字濃度.Value = My.Settings.太陽濃度
                slider大きさ.Value = My.Settings.太陽幅率
                colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.太陽色))
                ' For the sun the second swatch shows 月色, not a circumference colour.
                colorBorder円周色.Background = New SolidColorBrush(StringToColor(My.Settings.月色))
                button文字色変更.Content = "太陽色"
                button円周色変更.Content = "月色"
                label_文字濃度.Content = "透明度"
                slider縦調整.Visibility = Visibility.Hidden
                textBlockフォント名.Visibility = Visibility.Hidden
                label_縦調整.Visibility = Visibility.Hidden
                label_フォント名.Visibility = Visibility.Hidden
                buttonフォント参照.Visibility = Visibility.Hidden
        End Select
    End Sub
    Private Sub slider位置指定_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider位置指定.ValueChanged
        ' Ignores ValueChanged events raised before the window has loaded, such as when the XAML
        ' sets initial slider values.
        If Me.IsLoaded Then
            Select Case 種別
                Case "秒"
                    My.Settings.秒円位置 = slider位置指定.Value
                Case "分"
                    My.Settings.分円位置 = slider位置指定.Value
                Case "時"
                    My.Settings.時円位置 = slider位置指定.Value
                Case "太陽"
                    My.Settings.太陽位置 = slider位置指定.Value
            End Select
            ' A position change needs a full redraw, not just a colour or size update.
            MainWindow.表示リセット()
        End If
    End Sub
    Private Sub slider文字濃度_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider文字濃度.ValueChanged
        If Me.IsLoaded Then
            Select Case 種別
                Case "秒"
                    My.Settings.秒円字濃度 = slider文字濃度.Value
                Case "分"
                    My.Settings.分円字濃度 = slider文字濃度.Value
                Case "時"
                    My.Settings.時円字濃度 = slider文字濃度.Value
                Case "太陽"
                    My.Settings.太陽濃度 = slider文字濃度.Value
            End Select
            MainWindow.色設定()
        End If
    End Sub
    Private Sub slider大きさ_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider大きさ.ValueChanged
        If Me.IsLoaded Then
            Select Case 種別
                Case "秒"
                    My.Settings.秒幅率 = slider大きさ.Value
                    ' Font size follows the size ratio; for example, a slider value of 60 gives a
                    ' font size of 40.2. The sun case stores no font size.
                    My.Settings.秒fontSize = My.Settings.秒幅率 * 0.67
                Case "分"
                    My.Settings.分幅率 = slider大きさ.Value
                    My.Settings.分fontSize = My.Settings.分幅率 * 0.67
                Case "時"
                    My.Settings.時幅率 = slider大きさ.Value
                    My.Settings.時fontSize = My.Settings.時幅率 * 0.67
                Case "太陽"
                    My.Settings.太陽幅率 = slider大きさ.Value
            End Select
            MainWindow.Sizeを変更する()
        End If
    End Sub
    Private Sub button文字色変更_Click(sender As Object, e As RoutedEventArgs) Handles button文字色変更.Click
        ' Each click opens a new, modeless colour window. The chosen colour comes back through
        ' CallBackSub, not through a return value.
        Dim nWin色入力 As New Win色入力
        ' Builds the window title, for example "分円 文字色". The sun case overrides it with "太陽色".
        Dim buttonName As String = 種別 + "円 文字色"
        Select Case 種別
            Case "秒"
                nWin色入力.初期色 = StringToColor(My.Settings.秒円字色)
            Case "分"
                nWin色入力.初期色 = StringToColor(My.Settings.分円字色)
            Case "時"
                nWin色入力.初期色 = StringToColor(My.Settings.時円字色)
            Case "太陽"
                nWin色入力.初期色 = StringToColor(My.Settings.太陽色)
                buttonName = "太陽色"
        End Select
        nWin色入力.Owner = Me
        nWin色入力.Title = buttonName
        nWin色入力.CallBackSub = AddressOf 文字色変更処理
        nWin色入力.Show()
        ' Clears only the local reference; the window that is shown stays open and can still call
        ' back.
        nWin色入力 = Nothing
    End Sub
    Public Sub 文字色変更処理(選択色 As Color)
        colorBorder.Background = New SolidColorBrush(選択色)
        Select Case 種別
            Case "秒"
                ' Color.ToString stores the "#AARRGGBB" form, which StringToColor reads back when
                ' the window next loads.
                My.Settings.秒円字色 = 選択色.ToString
            Case "分"
                My.Settings.分円字色 = 選択色.ToString
            Case "時"
                My.Settings.時円字色 = 選択色.ToString
            Case "太陽"
                My.Settings.太陽色 = 選択色.ToString
                ' The sun case redraws the main window, which gives the sun 太陽色 by day and 月色
                ' by night, and returns before 色設定.
                MainWindow.表示リセット()
                Exit Sub
        End Select
        MainWindow.色設定()
    End Sub
    Private Sub button円周色変更_Click(sender As Object, e As RoutedEventArgs) Handles button円周色変更.Click
        Dim nWin色入力 As New Win色入力
        ' Gives titles such as "秒円周色"; the sun case uses "月色".
        Dim buttonName As String = 種別 + "円周色"
        Select Case 種別
            Case "秒"
                nWin色入力.初期色 = StringToColor(My.Settings.秒円周色)
            Case "分"
                nWin色入力.初期色 = StringToColor(My.Settings.分円周色)
            Case "時"
                nWin色入力.初期色 = StringToColor(My.Settings.時円周色)
            Case "太陽"
                nWin色入力.初期色 = StringToColor(My.Settings.月色)
                buttonName = "月色"
        End Select
        nWin色入力.Owner = Me
        nWin色入力.Title = buttonName
        nWin色入力.CallBackSub = AddressOf 円周色変更処理
        nWin色入力.Show()
        nWin色入力 = Nothing
    End Sub
    Public Sub 円周色変更処理(選択色 As Color)
        colorBorder円周色.Background = New SolidColorBrush(選択色)
        Select Case 種別
            Case "秒"
                My.Settings.秒円周色 = 選択色.ToString
            Case "分"
                My.Settings.分円周色 = 選択色.ToString
            Case "時"
                My.Settings.時円周色 = 選択色.ToString
            Case "太陽"
                My.Settings.月色 = 選択色.ToString
                ' Like the text colour handler, the sun case redraws and returns without calling
                ' 色設定.
                MainWindow.表示リセット()
                Exit Sub
        End Select
        MainWindow.色設定()
    End Sub
    ''' <summary>
    ''' The sun hides this slider, so Case Else returns before Font設定 is called.
    ''' </summary>
    Private Sub slider縦調整_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider縦調整.ValueChanged
        If Me.IsLoaded Then
            Select Case 種別
                Case "秒"
                    My.Settings.秒縦調整 = slider縦調整.Value
                Case "分"
                    My.Settings.分縦調整 = slider縦調整.Value
                Case "時"
                    My.Settings.時縦調整 = slider縦調整.Value
                Case Else
                    Exit Sub
            End Select
            MainWindow.Font設定()
        End If
    End Sub
    Private Sub buttonフォント参照_Click(sender As Object, e As RoutedEventArgs) Handles buttonフォント参照.Click
        ' A second click reuses the open font window instead of creating another, then shows it
        ' again.
        If WinFontIsOpen = False Then
            WinFontIsOpen = True
            WinFont = New WinFont
            With WinFont
                .WindowStartupLocation = WindowStartupLocation.Manual
                ' Places the font window against this window's right edge; for example, Left 100
                ' and Width 300 put it at Left 400.
                .Left = Me.Left + Me.Width
                .Top = Me.Top
                .Title = 種別
                .初期fontName = textBlockフォント名.Text
                .Owner = Me
                .CallBackSub = AddressOf フォント変更
                ' WinFont calls this so that the next click can create a fresh window.
                .CallBackWhenClose = AddressOf WinFontWhenClose
            End With
        End If
        WinFont.Show()
    End Sub
    ''' <summary>
    ''' Resets the flag so that buttonフォント参照 and LocationChanged stop using the closed window.
    ''' </summary>
    Public Sub WinFontWhenClose()
        WinFontIsOpen = False
    End Sub
    ''' <summary>
    ''' Only the 秒, 分 and 時 groups store a font. The text block is updated in every case and shows
    ''' the name in the chosen typeface as a preview.
    ''' </summary>
    Public Sub フォント変更(fontName As String)
        Select Case 種別
            Case "秒"
                My.Settings.秒font = fontName
            Case "分"
                My.Settings.分font = fontName
            Case "時"
                My.Settings.時font = fontName
        End Select
        textBlockフォント名.Text = fontName
        textBlockフォント名.FontFamily = New FontFamily(fontName)
        MainWindow.Font設定()
    End Sub
    ''' <summary>
    ''' Keeps an open font window docked to the right edge when this window moves.
    ''' </summary>
    Private Sub Win設定円_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If WinFontIsOpen = True Then
            WinFont.Left = Me.Left + Me.Width
            WinFont.Top = Me.Top
        End If
    End Sub
End Class
