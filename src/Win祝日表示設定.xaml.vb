Imports System.Windows

''' <summary>
''' Settings window for how holidays are shown. Each control change is written straight to
''' My.Settings and pushed to MainWindow, so there is no separate apply step; only the holiday
''' definition table waits for button保存.
''' </summary>
Public Class Win祝日表示設定
    ''' <summary>
    ''' This must be set by whoever opens the window before any slider, font or colour change runs,
    ''' because those handlers call into it.
    ''' </summary>
    Public MainWindow As MainWindow

    Private WinFont As WinFont
    ''' <summary>
    ''' True while the WinFont instance is showing. WinFontWhenClose clears it, so the next click
    ''' builds a new window instead of calling Show on a closed one.
    ''' </summary>
    Private WinFontIsOpen As Boolean = False
    Private 祝日 As New Class祝日

    Private Sub Win祝日表示設定_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The slider ValueChanged handlers skip writing back while IsLoaded is false, so setting
        ' initial values does not trigger a resize in MainWindow.
        sliderFontSize.Value = My.Settings.祝日FontSize
        textBlockフォント名.Text = My.Settings.祝日font
        ' Colours are stored as text by Color.ToString, for example "#FFFF0000", and read back
        ' through StringToColor.
        colorBorder.Background = New System.Windows.Media.SolidColorBrush(StringToColor(My.Settings.祝日色))
        slider位置指定.Value = My.Settings.祝日位置率
        ' Edits in the grid go into 祝日's table and are only written to disk by button保存.
        dataGrid祝日定義.ItemsSource = 祝日.Ds.祝日定義.DefaultView
    End Sub

    Private Sub buttonフォント参照_Click(sender As Object, e As RoutedEventArgs) Handles buttonフォント参照.Click
        ' A second click while the font window is open skips this block and just calls Show on the
        ' existing instance again.
        If WinFontIsOpen = False Then
            WinFontIsOpen = True
            WinFont = New WinFont
            With WinFont
                .WindowStartupLocation = System.Windows.WindowStartupLocation.Manual
                ' The font window is docked against this window's right edge, and LocationChanged
                ' keeps it there when this window moves.
                .Left = Me.Left + Me.Width
                .Top = Me.Top
                .初期fontName = textBlockフォント名.Text
                .Title = "祝日 Font設定"
                .Owner = Me
                .CallBackSub = AddressOf フォント変更
                .CallBackWhenClose = AddressOf WinFontWhenClose
            End With
        End If

        WinFont.Show()
    End Sub

    Public Sub WinFontWhenClose()
        WinFontIsOpen = False
    End Sub

    Public Sub フォント変更(fontName As String)
        My.Settings.祝日font = fontName
        textBlockフォント名.Text = fontName
        textBlockフォント名.FontFamily = New System.Windows.Media.FontFamily(fontName)
        ' The setting and the preview label are updated before MainWindow.Font設定 is called.
        MainWindow.Font設定()
    End Sub

    Private Sub button色_Click(sender As Object, e As RoutedEventArgs) Handles button色.Click
        With New Win色入力
            .Title = "祝日文字色"
            .Owner = Me
            ' The colour window is modeless; the choice comes back through 色変更処理.
            .初期色 = StringToColor(My.Settings.祝日色)
            .CallBackSub = AddressOf 色変更処理
            .Show()
        End With
    End Sub

    Public Sub 色変更処理(選択色 As System.Windows.Media.Color)
        colorBorder.Background = New System.Windows.Media.SolidColorBrush(選択色)
        My.Settings.祝日色 = 選択色.ToString()
        ' The new colour is applied to MainWindow's holiday text directly, without a full redraw.
        MainWindow.祝日text.Foreground = New System.Windows.Media.SolidColorBrush(選択色)
    End Sub

    Private Sub slider位置指定_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider位置指定.ValueChanged
        ' This guard ignores value changes made before the window has finished loading.
        If Me.IsLoaded Then
            My.Settings.祝日位置率 = slider位置指定.Value
            MainWindow.Sizeを変更する()
        End If
    End Sub

    Private Sub sliderFontSize_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles sliderFontSize.ValueChanged
        If Me.IsLoaded Then
            My.Settings.祝日FontSize = sliderFontSize.Value
            MainWindow.Sizeを変更する()
        End If
    End Sub

    ''' <summary>
    ''' This saves only the holiday definition table; font, colour, size and position were already
    ''' written to My.Settings when they changed.
    ''' </summary>
    Private Sub button保存_Click(sender As Object, e As RoutedEventArgs) Handles button保存.Click
        祝日.Write()
    End Sub

    Private Sub Win祝日表示設定_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        ' WinFont is only touched while the flag says it is open, so a closed window is never
        ' moved.
        If WinFontIsOpen Then
            WinFont.Left = Me.Left + Me.Width
            WinFont.Top = Me.Top
        End If
    End Sub
End Class
