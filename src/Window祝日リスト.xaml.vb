Imports System.Windows
Imports System.Windows.Controls

Public Class Window祝日リスト
	Sub New()

		' この呼び出しは、デザイナで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。

	End Sub

	''' <summary>
	''' One holiday calculator is shared by every refresh of the list.
	''' </summary>
	Dim 祝日 As New Class祝日

	Private Sub Window祝日リスト_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

		TextBox年.Text = Now.Year.ToString
		祝日リスト設定()

	End Sub

	Private Sub buttonPlus1_Click(sender As Object, e As RoutedEventArgs) Handles buttonPlus1.Click
		add年(1)

	End Sub

	Private Sub buttonMinus1_Click(sender As Object, e As RoutedEventArgs) Handles buttonMinus1.Click
		add年(-1)

	End Sub

	Private Sub add年(増減 As Integer)
		With TextBox年
			Dim x As Integer = CInt(Val(.Text))
			' Empty, non-numeric or pre-1900 text restarts from the current year before the step.
			' For example, "abc" with the +1 button gives next year.
			If x = 0 Or x < 1900 Then
				x = Now.Year
			End If
			x += 増減
			.Text = x.ToString
		End With
	End Sub

	Private Sub textBox年_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox年.TextChanged

		' Every edit rebuilds the list. A year out of range leaves the previous list on screen.
		If IsLoaded Then 祝日リスト設定()

	End Sub

	Private Sub 祝日リスト設定()
		Dim 行 As String
		Dim 年 As Integer = CInt(Val(TextBox年.Text))
		' 9999 is left out too: its last day has no next day for Date, so the year cannot be built.
		If 年 < 1900 Or 年 > 9998 Then Exit Sub
		Dim 年頭 As New DateTime(年, 1, 1)
		Dim 年末 As New DateTime(年, 12, 31)
		Dim 和暦 As String = ToString和暦(年頭, "")

		TextBox和暦年.Text = 和暦
		Dim 日付 As DateTime = 年頭
		Dim 祝日 As String
		Dim builder As New Text.StringBuilder

		' 366 passes cover a leap year. A common year stops after 31 December, so it gets 365
		' checks.
		For x As Integer = 1 To 366
			祝日 = Me.祝日.Get祭日名(日付)
			If 祝日 <> "" Then
				行 = CStr(日付.Month) + "/" + CStr(日付.Day) + vbTab + 祝日 + vbCrLf
				builder.Append(行)
			End If
			日付 = 日付.AddDays(1)
			If 日付 > 年末 Then
				Exit For
			End If
		Next

		TextBox祝日リスト.Text = builder.ToString

	End Sub
End Class
