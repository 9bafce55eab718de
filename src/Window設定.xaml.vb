' A settings window that loads persisted display options into checkboxes, writes each click back
' to My.Settings and asks the owning MainWindow to redraw. Each option checkbox also shows or
' hides a button that opens a detail settings window, placed just offset from this one and given
' the same MainWindow reference. A separate startup checkbox reflects and toggles a shortcut file
' in the user's Startup folder. On close, the window clears MainWindow's open flag and triggers
' one final redraw. The caller must assign MainWindow before the window loads, because the close
' handler, the redraw helper and the child-window helper all use it.
Imports System.IO
Imports System.Windows

Partial Public Class Window設定
    ''' <summary>
    ''' Set by the caller after construction and before the window is shown; nothing in this class
    ''' assigns it.
    ''' </summary>
    Public MainWindow As MainWindow
    Private Sub Window設定_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The startup state comes from whether the shortcut file exists on disk, not from
        ' My.Settings.
        checkBoxスタートアップ登録set()
        checkBoxタスクバーに表示.IsChecked = My.Settings.タスクバーに表示

        checkBox秒.IsChecked = My.Settings.v秒
        checkBox分.IsChecked = My.Settings.v分
        checkBox12時間.IsChecked = My.Settings.v12時間
        checkBox太陽.IsChecked = My.Settings.v太陽

        checkBox曜日.IsChecked = My.Settings.v曜日
        checkBox年間.IsChecked = My.Settings.v年間
        checkBox年齢.IsChecked = My.Settings.v年齢
        checkBox目盛.IsChecked = My.Settings.v目盛

        checkBox日付.IsChecked = My.Settings.v日付
        checkBox時刻.IsChecked = My.Settings.v時刻
        checkBox祝日.IsChecked = My.Settings.v祝日

        ボタン表示(button秒, checkBox秒)
        ボタン表示(button分, checkBox分)
        ボタン表示(button時, checkBox12時間)
        ボタン表示(button曜日, checkBox曜日)
        ボタン表示(button年間, checkBox年間)
        ボタン表示(button年齢, checkBox年齢)
        ボタン表示(button目盛, checkBox目盛)
        ボタン表示(button日付, checkBox日付)
        ボタン表示(button時刻, checkBox時刻)
        ボタン表示(button祝日, checkBox祝日)
        ボタン表示(button太陽, checkBox太陽)
    End Sub
    Private Sub Window設定_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' The flag is reset before the final redraw.
        MainWindow.Window設定isOpen = False
        変更時()
    End Sub
    ''' <summary>
    ''' This is the single route to a redraw; every option change and the close event go through it.
    ''' </summary>
    Private Sub 変更時()
        MainWindow.表示要素変更()
    End Sub
    ''' <summary>
    ''' This is the only option without a matching detail button, so it just persists the value and
    ''' redraws.
    ''' </summary>
    Private Sub checkBoxタスクバーに表示_Click(sender As Object, e As RoutedEventArgs) Handles checkBoxタスクバーに表示.Click
        My.Settings.タスクバーに表示 = checkBoxタスクバーに表示.IsChecked
        変更時()
    End Sub
    ''' <summary>
    ''' Each option handler follows the same order: sync its button's visibility, store the value in
    ''' My.Settings, then redraw MainWindow.
    ''' </summary>
    Private Sub checkBox秒_Click(sender As Object, e As RoutedEventArgs) Handles checkBox秒.Click
        ボタン表示(button秒, checkBox秒)
        My.Settings.v秒 = checkBox秒.IsChecked
        変更時()
    End Sub
    Private Sub checkBox分_Click(sender As Object, e As RoutedEventArgs) Handles checkBox分.Click
        ボタン表示(button分, checkBox分)
        My.Settings.v分 = checkBox分.IsChecked
        変更時()
    End Sub
    Private Sub checkBox12時間_Click(sender As Object, e As RoutedEventArgs) Handles checkBox12時間.Click
        ボタン表示(button時, checkBox12時間)
        My.Settings.v12時間 = checkBox12時間.IsChecked
        変更時()
    End Sub
    Private Sub checkBox曜日_Click(sender As Object, e As RoutedEventArgs) Handles checkBox曜日.Click
        ボタン表示(button曜日, checkBox曜日)
        My.Settings.v曜日 = checkBox曜日.IsChecked
        変更時()
    End Sub
    Private Sub checkBox年間_Click(sender As Object, e As RoutedEventArgs) Handles checkBox年間.Click
        ボタン表示(button年間, checkBox年間)
        My.Settings.v年間 = checkBox年間.IsChecked
        変更時()
    End Sub
    Private Sub checkBox年齢_Click(sender As Object, e As RoutedEventArgs) Handles checkBox年齢.Click
        ボタン表示(button年齢, checkBox年齢)
        My.Settings.v年齢 = checkBox年齢.IsChecked
        変更時()
    End Sub
    Private Sub checkBox目盛_Click(sender As Object, e As RoutedEventArgs) Handles checkBox目盛.Click
        ボタン表示(button目盛, checkBox目盛)
        My.Settings.v目盛 = checkBox目盛.IsChecked
        変更時()
    End Sub
    Private Sub checkBox日付_Click(sender As Object, e As RoutedEventArgs) Handles checkBox日付.Click
        ボタン表示(button日付, checkBox日付)
        My.Settings.v日付 = checkBox日付.IsChecked
        変更時()
    End Sub
    Private Sub checkBox時刻_Click(sender As Object, e As RoutedEventArgs) Handles checkBox時刻.Click
        ボタン表示(button時刻, checkBox時刻)
        My.Settings.v時刻 = checkBox時刻.IsChecked
        変更時()
    End Sub
    Private Sub checkBox祝日_Click(sender As Object, e As RoutedEventArgs) Handles checkBox祝日.Click
        ボタン表示(button祝日, checkBox祝日)
        My.Settings.v祝日 = checkBox祝日.IsChecked
        変更時()
    End Sub
    Private Sub checkBox太陽_Click(sender As Object, e As RoutedEventArgs) Handles checkBox太陽.Click
        ボタン表示(button太陽, checkBox太陽)
        My.Settings.v太陽 = checkBox太陽.IsChecked
        変更時()
    End Sub
    ''' <summary>
    ''' The button is Hidden rather than Collapsed, so it keeps its layout space and the other
    ''' buttons do not shift. A Nothing (indeterminate) IsChecked counts as not checked and hides
    ''' the button.
    ''' </summary>
    Private Sub ボタン表示(b As Controls.Button, c As Controls.CheckBox)
        If c.IsChecked Then
            b.Visibility = Visibility.Visible
        Else
            b.Visibility = Visibility.Hidden
        End If
    End Sub
    Private Sub button時刻_Click(sender As Object, e As RoutedEventArgs) Handles button時刻.Click
        Dim f = New Window時刻表示設定
        OpenForm(f)
    End Sub
    Private Sub button日付_Click(sender As Object, e As RoutedEventArgs) Handles button日付.Click
        Dim f = New Win日付表示設定
        OpenForm(f)
    End Sub
    Private Sub button祝日_Click(sender As Object, e As RoutedEventArgs) Handles button祝日.Click
        Dim f = New Win祝日表示設定
        OpenForm(f)
    End Sub
    Private Sub button曜日_Click(sender As Object, e As RoutedEventArgs) Handles button曜日.Click
        Dim f = New Window曜日設定
        OpenForm(f)
    End Sub
    ''' <summary>
    ''' The parameter is late-bound, so any window type with Owner, Left, Top, MainWindow and Show
    ''' members works; a type missing one of them fails only at run time. The offset cascades the
    ''' child window: if this window sits at Left 100, Top 50, the child opens at 108, 82. Show is
    ''' modeless, so several detail windows can be open at once.
    ''' </summary>
    Private Sub OpenForm(fm As Object)
        fm.Owner = Me
        fm.Left = Left + 8
        fm.Top = Top + 32
        fm.MainWindow = MainWindow
        fm.Show()
    End Sub
    Private Sub button秒_Click(sender As Object, e As RoutedEventArgs) Handles button秒.Click
        ' A String argument selects the String overload, which builds a Win設定円 for this kind.
        OpenForm("秒")
    End Sub
    Private Sub button分_Click(sender As Object, e As RoutedEventArgs) Handles button分.Click
        OpenForm("分")
    End Sub
    Private Sub button時_Click(sender As Object, e As RoutedEventArgs) Handles button時.Click
        OpenForm("時")
    End Sub
    Private Sub button太陽_Click(sender As Object, e As RoutedEventArgs) Handles button太陽.Click
        OpenForm("太陽")
    End Sub
    ''' <summary>
    ''' Inside this overload, f is typed as Win設定円 rather than String, so the call at the end
    ''' resolves to the Object overload and does not recurse.
    ''' </summary>
    Private Sub OpenForm(種別 As String)
        Dim f = New Win設定円
        f.種別 = 種別
        OpenForm(f)
    End Sub
    Private Sub button年間_Click(sender As Object, e As RoutedEventArgs) Handles button年間.Click
        openForm設定年間("年周")
    End Sub
    Private Sub button年齢_Click(sender As Object, e As RoutedEventArgs) Handles button年齢.Click
        openForm設定年間("年齢")
    End Sub
    Private Sub button目盛_Click(sender As Object, e As RoutedEventArgs) Handles button目盛.Click
        openForm設定年間("目盛")
    End Sub
    ''' <summary>
    ''' Three kinds share this window type, which is told which one it is through 種別 before it is
    ''' shown.
    ''' </summary>
    Private Sub openForm設定年間(種別 As String)
        Dim f = New Win設定年間
        f.種別 = 種別
        OpenForm(f)
    End Sub
    Private Sub button背景色_Click(sender As Object, e As RoutedEventArgs) Handles button背景色.Click
        Dim f = New Win設定背景
        OpenForm(f)
    End Sub
    Private Sub checkBoxスタートアップ登録set()
        checkBoxスタートアップ登録.IsChecked = File.Exists(Getショートカットのパス())
    End Sub
    Private Sub checkBoxスタートアップ登録_Checked(sender As Object, e As RoutedEventArgs) Handles checkBoxスタートアップ登録.Checked
        ' The IsLoaded check stops check-state changes made before the window has loaded from
        ' creating the shortcut.
        If IsLoaded Then
            Makeショートカットファイル(Getショートカットのパス)
        End If
    End Sub
    Private Sub checkBoxスタートアップ登録_Unchecked(sender As Object, e As RoutedEventArgs) Handles checkBoxスタートアップ登録.Unchecked
        If IsLoaded Then
            Try
                ' Any exception from the delete is swallowed, so the checkbox can end up unchecked
                ' even though the file is still there.
                File.Delete(Getショートカットのパス)
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Function Getショートカットのパス() As String
        ' The existence check, the creation and the deletion all use this path, so the three stay
        ' in step.
        Return Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\太陽時計.lnk"
    End Function
    Private Sub buttonアプリ登録_Click(sender As Object, e As RoutedEventArgs) Handles buttonアプリ登録.Click
        Dim f = New Winアプリ登録
        ' MainWindow is made the owner instead of this window because this window closes right
        ' away, and in WPF closing an owner also closes the windows it owns.
        f.Owner = Me.MainWindow
        f.Show()
        Me.Close()
    End Sub

End Class
