' Edits the date display settings: on load it fills the controls from My.Settings, and each change
' writes the new value back and has MainWindow refresh the date. Font and colour are picked in
' separate child windows that call back into フォント変更 and 色変更処理. The MainWindow field must be
' assigned before any change handler runs, because every handler calls it directly. At most one
' font window exists at a time, and it stays docked to this window's right edge.
Imports System.Windows

Public Class Win日付表示設定
    Public MainWindow As MainWindow

    Private WinFont As WinFont
    ''' <summary>
    ''' Set when the font window is created and cleared only by its close callback, so later clicks
    ''' reuse the same instance.
    ''' </summary>
    Private WinFontIsOpen As Boolean = False

    Private Sub Win日付表示設定_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        comboBox日付書式.Text = My.Settings.日付書式
        sliderFontSize.Value = My.Settings.日付FontSize
        textBlockフォント名.Text = My.Settings.日付font
        colorBorder.Background = New System.Windows.Media.SolidColorBrush(StringToColor(My.Settings.日付色))
        slider位置指定.Value = My.Settings.日付位置率

    End Sub

    Private Sub buttonフォント参照_Click(sender As Object, e As RoutedEventArgs) Handles buttonフォント参照.Click
        If WinFontIsOpen = False Then
            WinFontIsOpen = True
            WinFont = New WinFont
            With WinFont
                .WindowStartupLocation = System.Windows.WindowStartupLocation.Manual
                ' Places the font window flush against this window's right edge, top-aligned.
                .Left = Me.Left + Me.Width
                .Top = Me.Top
                .初期fontName = textBlockフォント名.Text
                .Title = "日付 Font設定"
                .Owner = Me
                .CallBackSub = AddressOf フォント変更
                .CallBackWhenClose = AddressOf WinFontWhenClose
            End With
        End If

        ' Runs whether the window was just created or already open, so an open window is shown
        ' again.
        WinFont.Show()
    End Sub

    Public Sub WinFontWhenClose()

        WinFontIsOpen = False
    End Sub

    Public Sub フォント変更(fontName As String)
        My.Settings.日付font = fontName
        textBlockフォント名.Text = fontName
        textBlockフォント名.FontFamily = New System.Windows.Media.FontFamily(fontName)
        MainWindow.Font設定()
    End Sub

    Private Sub comboBox日付書式_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox日付書式.DropDownClosed
        日付書式Set()
    End Sub

    Public Sub 日付書式Set()
        ' Without this guard, Loaded setting the controls would write settings back and call
        ' MainWindow before load finishes.
        If Me.IsLoaded Then
            My.Settings.日付書式 = 日付書式check(comboBox日付書式.Text)
            MainWindow.表示リセット()
        End If
    End Sub

    Private Function 日付書式check(fmt As String) As String
        ' A format that 日付toString turns into an empty string for the current time is saved as
        ' empty rather than as typed.
        If 日付toString(Now, fmt) = "" Then
            Return ""
        Else
            Return fmt
        End If
    End Function

    ''' <summary>
    ''' Applies the format after each key release, so typed formats take effect immediately.
    ''' </summary>
    Private Sub comboBox日付書式_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles comboBox日付書式.KeyUp
        日付書式Set()
    End Sub

    Private Sub button色_Click(sender As Object, e As RoutedEventArgs) Handles button色.Click
        With New Win色入力
            .Title = "時刻文字色"
            .Owner = Me
            .初期色 = StringToColor(My.Settings.日付色)
            .CallBackSub = AddressOf 色変更処理
            .Show()
        End With
    End Sub

    Public Sub 色変更処理(選択色 As System.Windows.Media.Color)
        colorBorder.Background = New System.Windows.Media.SolidColorBrush(選択色)
        ' Saved as Color.ToString text, which StringToColor reads back on the next load.
        My.Settings.日付色 = 選択色.ToString()

        MainWindow.日付text.Foreground = New System.Windows.Media.SolidColorBrush(選択色)
    End Sub

    Private Sub slider位置指定_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider位置指定.ValueChanged
        ' Guarded because Loaded setting Value raises this event.
        If Me.IsLoaded Then
            My.Settings.日付位置率 = slider位置指定.Value
            MainWindow.Sizeを変更する()
        End If
    End Sub

    Private Sub sliderFontSize_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles sliderFontSize.ValueChanged
        If Me.IsLoaded Then
            My.Settings.日付FontSize = sliderFontSize.Value
            MainWindow.Sizeを変更する()
        End If
    End Sub

    Private Sub Win日付表示設定_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        ' Moves the open font window along so it stays docked.
        If WinFontIsOpen Then
            WinFont.Left = Me.Left + Me.Width
            WinFont.Top = Me.Top
        End If
    End Sub
End Class
