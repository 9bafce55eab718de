Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Public Class Window時刻表示設定

	''' <summary> 親となるwindow </summary>
	Public MainWindow As MainWindow

	''' <summary> フォント指定画面 </summary>
	Private WinFont As WinFont
	''' <summary>
	''' This flag lets the font button reuse one open WinFont and lets LocationChanged move it.
	''' WinFontWhenClose clears it through the close callback.
	''' </summary>
	Private WinFontIsOpen As Boolean = False

	''' <summary> コンストラクタ </summary>
	Public Sub New()
		' この呼び出しは、デザイナで必要です。
		InitializeComponent()
		' InitializeComponent() 呼び出しの後で初期化を追加します。

	End Sub

	Private Sub Window時刻表示設定_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
		comboBox時刻書式.Text = My.Settings.時刻書式
		' The format counts as 24-hour when it contains an uppercase H, as in "HH:mm". Any other
		' format selects the 12-hour button.
		radioButton24.IsChecked = My.Settings.時刻書式.Contains("H")
		radioButton12.IsChecked = Not radioButton24.IsChecked
		sliderFontSize.Value = My.Settings.時刻fontSize
		textBlockフォント名.Text = My.Settings.時刻font
		' The colour is read back from the text that 色変更処理 stores with Color.ToString.
		colorBorder.Background = New SolidColorBrush(StringToColor(My.Settings.時刻色))
	End Sub

	Private Sub buttonフォント参照_Click(sender As Object, e As RoutedEventArgs) Handles buttonフォント参照.Click
		If WinFontIsOpen = False Then
			WinFontIsOpen = True
			WinFont = New WinFont()
			With WinFont
				.WindowStartupLocation = Windows.WindowStartupLocation.Manual
				' The font window opens against this window's right edge. The LocationChanged
				' handler keeps it there when this window moves.
				.Left = Left + Width
				.Top = Top
				.初期fontName = My.Settings.時刻font
				.Title = "時刻 Font設定"
				.Owner = Me
				'フォント変更時のコールバックを指定
				.CallBackSub = AddressOf Me.フォント変更
				'フォント画面が閉じた時の終了処理
				.CallBackWhenClose = AddressOf WinFontWhenClose
			End With
		End If
		' When the font window is already open, no second instance is created and the existing one
		' is shown again.
		WinFont.Show()
	End Sub

	Sub WinFontWhenClose()
		WinFontIsOpen = False
	End Sub

	Sub フォント変更(fontName As String)
		My.Settings.時刻font = fontName
		textBlockフォント名.Text = fontName
		textBlockフォント名.FontFamily = New FontFamily(fontName)
		' MainWindow must be set before a font is picked, because the new font is applied to the
		' clock at once.
		MainWindow.Font設定()
	End Sub

#Region "時刻書式"

	Private Sub comboBox時刻書式_DropDownClosed(sender As Object, e As EventArgs) Handles comboBox時刻書式.DropDownClosed
		' 入力リストから確定
		時刻書式Set()
	End Sub

	Private Sub comboBox時刻書式_KeyDown(sender As Object, e As KeyEventArgs) Handles comboBox時刻書式.KeyDown
	End Sub

	Sub 時刻書式Set()
		If IsLoaded Then
			' A format that fails the check is saved as an empty string instead of the typed text.
			My.Settings.時刻書式 = 日付書式check(comboBox時刻書式.Text)
			MainWindow.表示リセット()
		End If
	End Sub

	Private Function 日付書式check(fmt As String) As String
		Try
			' The format is tried on today's date, and the result must parse back with CDate. For
			' example, "HH:mm" gives a time such as "14:05", which parses, so fmt is returned. Any
			' exception returns "".
			Dim 確認 As Date = CDate(Today.ToString(fmt))
			Return fmt
		Catch ex As Exception
			Return ""
		End Try
	End Function

	''' <summary>
	''' Each key release checks and saves the text, so every typed character is applied to the clock
	''' immediately.
	''' </summary>
	Private Sub comboBox時刻書式_KeyUp(sender As Object, e As KeyEventArgs) Handles comboBox時刻書式.KeyUp
		時刻書式Set()
	End Sub

	Private Sub comboBox時刻書式_MouseLeave(sender As Object, e As MouseEventArgs) Handles comboBox時刻書式.MouseLeave
		FontSizeSet()
	End Sub

#End Region

#Region "色設定"

	Private Sub FontSizeSet()
		Dim num As Double = sliderFontSize.Value

		' The size is clamped to the range 8 to 48. For example, 60 is saved as 48.
		num = Math.Max(8, num)
		num = Math.Min(48, num)
		My.Settings.時刻fontSize = num
		MainWindow.Sizeを変更する()
	End Sub

	Private Sub radioButton24_Checked(sender As Object, e As RoutedEventArgs) Handles radioButton24.Checked
		' Switching to 24-hour uppercases only the hour letters. For example, "hh:mm" becomes
		' "HH:mm", and the result is then checked and saved.
		comboBox時刻書式.Text = comboBox時刻書式.Text.Replace("h", "H")
		時刻書式Set()
	End Sub

	Private Sub radioButton12_Checked(sender As Object, e As RoutedEventArgs) Handles radioButton12.Checked
		' This is the reverse swap. For example, "HH:mm" becomes "hh:mm".
		comboBox時刻書式.Text = comboBox時刻書式.Text.Replace("H", "h")
		時刻書式Set()
	End Sub

	Private Sub button色_Click(sender As Object, e As RoutedEventArgs) Handles button色.Click
		With New Win色入力()

			.Title = "時刻文字色"
			.Owner = Me
			.初期色 = StringToColor(My.Settings.時刻色)
			.CallBackSub = AddressOf 色変更処理
			.Show()
		End With
	End Sub

	Sub 色変更処理(選択色 As Color)
		colorBorder.Background = New SolidColorBrush(選択色)
		My.Settings.時刻色 = 選択色.ToString
		' The colour is pushed straight onto the clock text without a full redraw.
		MainWindow.時刻text.Foreground = New SolidColorBrush(選択色)
	End Sub

	Private Sub sliderFontSize_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles sliderFontSize.ValueChanged
		' Value changes raised while the window is still being built are not saved.
		If IsLoaded Then
			FontSizeSet()
		End If
	End Sub

#End Region

	Private Sub Window時刻表示設定_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
		If WinFontIsOpen Then
			' The open font window follows this window so that it stays against its right edge.
			WinFont.Left = Left + Width
			WinFont.Top = Top
		End If
	End Sub

End Class
