' Lets the user edit three background colours kept as text in application settings. On load the
' three local brushes are filled from settings; each button opens a non-modal colour-input window
' preloaded with the current colour and hands it a callback. The callback saves the chosen colour,
' repaints the local brush and the matching brush on MainWindow, so MainWindow must be set before
' a choice is made.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Public Class Win設定背景
    Public MainWindow As MainWindow

    Private Sub Win設定背景_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        上.Color = StringToColor(My.Settings.天の色)
        中.Color = StringToColor(My.Settings.中間色)
        下.Color = StringToColor(My.Settings.地の色)
    End Sub

    Private Sub button天_Click(sender As Object, e As RoutedEventArgs) Handles button天.Click
        色変更("天")
    End Sub

    Private Sub button中_Click(sender As Object, e As RoutedEventArgs) Handles button中.Click
        色変更("中間")
    End Sub

    Private Sub button地_Click(sender As Object, e As RoutedEventArgs) Handles button地.Click
        色変更("地")
    End Sub

    ''' <summary>
    ''' Only the three literals passed by the buttons select a setting and callback; the title
    ''' reuses the value, so "天" gives "天の色".
    ''' </summary>
    Private Sub 色変更(種別 As String)
        Dim 入力Win = New Win色入力
        Dim 色 As String = ""
        Select Case 種別
            Case "天"
                色 = My.Settings.天の色
                入力Win.CallBackSub = AddressOf 天の色変更時処理
            Case "中間"
                色 = My.Settings.中間色
                入力Win.CallBackSub = AddressOf 中間の色変更時処理
            Case "地"
                色 = My.Settings.地の色
                入力Win.CallBackSub = AddressOf 地の色変更時処理
        End Select

        入力Win.Owner = Me
        入力Win.初期色 = StringToColor(色)
        入力Win.Title = 種別 & "の色"
        入力Win.Show()
        入力Win = Nothing
    End Sub

    Sub 天の色変更時処理(選択色 As Color)
        ' Stored as Color.ToString text, such as #FF000000 for black, which the Loaded handler
        ' reads back through StringToColor.
        My.Settings.天の色 = 選択色.ToString
        上.Color = 選択色
        MainWindow.天の.Color = 選択色
    End Sub

    Sub 中間の色変更時処理(選択色 As Color)
        My.Settings.中間色 = 選択色.ToString
        中.Color = 選択色
        MainWindow.中間の.Color = 選択色
    End Sub

    Sub 地の色変更時処理(選択色 As Color)
        My.Settings.地の色 = 選択色.ToString
        下.Color = 選択色
        MainWindow.地の.Color = 選択色
    End Sub
End Class
