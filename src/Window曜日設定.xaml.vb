Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Public Class Window曜日設定
    ''' <summary>
    ''' Must be set before the window is shown, because every change handler calls it directly.
    ''' </summary>
    Public MainWindow As MainWindow

    Private Sub Window曜日設定_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        textBox曜日名.Text = My.Settings.曜日名
        ' The list order is the order of the saved names. Index 0 is Sunday only if the names
        ' start with Sunday, which lets SelectedIndex match DayOfWeek.
        comboBox曜日.ItemsSource = Split(My.Settings.曜日名, ",")
        slider位置指定.Value = My.Settings.曜円位置
        slider大きさ.Value = My.Settings.曜日幅率
        sliderFontSize.Value = My.Settings.曜日fontSize
        comboBox開始角.Text = My.Settings.曜日開始角
        ' Selecting today's weekday raises SelectionChanged, which colours the swatch and sets the
        ' clock's preview offset.
        comboBox曜日.SelectedIndex = Today.DayOfWeek
    End Sub

    Private Sub Window曜日設定_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' The clock goes back to the real date.
        MainWindow.Debug指令("終")
        MainWindow.表示リセット()
    End Sub

    Private Sub textBox曜日名_TextChanged(sender As Object, e As TextChangedEventArgs) Handles textBox曜日名.TextChanged
        If Not Me.IsLoaded Then Exit Sub
        ' Only seven names, Sunday first, are saved.
        If Split(textBox曜日名.Text, ",").Length = 7 Then
            My.Settings.曜日名 = textBox曜日名.Text
            ' The names are reloaded before the redraw, so the reset uses the new text.
            MainWindow.Read曜日data()
            MainWindow.表示リセット()
        End If
    End Sub

    ''' <summary>
    ''' 0 Sunday … 6 Saturday, as DayOfWeek
    ''' </summary>
    Private Function 選択曜日() As Integer
        Return comboBox曜日.SelectedIndex
    End Function

    Private Sub 曜日表示()
        ' The clock is shifted by the chosen weekday minus today's. For example, choosing
        ' Wednesday (3) on a Friday (5) passes -2.
        colorBorder.Background = New SolidColorBrush(Settings曜日色(選択曜日))
        ' The clock shows the date that falls on the chosen weekday.
        MainWindow.曜日色設定mode(選択曜日 - Today.DayOfWeek)
    End Sub

    Private Sub comboBox曜日_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles comboBox曜日.SelectionChanged
        曜日表示()
    End Sub

    Private Sub button色変更_Click(sender As Object, e As RoutedEventArgs) Handles button色変更.Click
        Dim w色入力 As New Win色入力
        w色入力.Title = comboBox曜日.Text & "の色"
        w色入力.Owner = Me
        w色入力.初期色 = Settings曜日色(選択曜日)
        w色入力.CallBackSub = AddressOf Me.色変更処理
        w色入力.Show()
        ' This only clears the local reference. The shown colour window stays open and still calls
        ' 色変更処理 back.
        w色入力 = Nothing
    End Sub

    Public Sub 色変更処理(選択色 As Color)
        ' The colour is saved first, so 曜日表示 reads the new colour for both the swatch and the
        ' clock.
        SetSettings曜日色(選択曜日, 選択色)
        曜日表示()
    End Sub

    Private Sub slider位置指定_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider位置指定.ValueChanged
        ' Changes raised before the window has loaded are not saved.
        If Not Me.IsLoaded Then Exit Sub
        My.Settings.曜円位置 = slider位置指定.Value
        MainWindow.表示リセット()
    End Sub

    Private Sub slider大きさ_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider大きさ.ValueChanged
        If Not Me.IsLoaded Then Exit Sub
        My.Settings.曜日幅率 = slider大きさ.Value
        ' Width and font size changes go through a resize instead of a display reset.
        MainWindow.Sizeを変更する()
    End Sub

    Private Sub sliderFontSize_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles sliderFontSize.ValueChanged
        If Not Me.IsLoaded Then Exit Sub
        My.Settings.曜日fontSize = sliderFontSize.Value
        MainWindow.Sizeを変更する()
    End Sub

    Private Sub comboBox開始角_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox開始角.DropDownClosed
        開始角set()
    End Sub

    Private Sub comboBox開始角_KeyUp(sender As Object, e As KeyEventArgs) Handles comboBox開始角.KeyUp
        開始角set()
    End Sub

    Private Sub 開始角set()
        ' In clock hours, as MainWindow.曜日の位置指定 reads it.
        My.Settings.曜日開始角 = Val(comboBox開始角.Text)
        MainWindow.表示リセット()
    End Sub

End Class
