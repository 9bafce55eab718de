Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Lists the system fonts and preselects 初期fontName. Each pick goes to CallBackSub and to the
''' clipboard, and closing calls CallBackWhenClose.
''' </summary>
Public Class WinFont
    ''' <summary>
    ''' コールバック SUB
    ''' </summary>
    Public CallBackSub As Action(Of String)
    Public CallBackWhenClose As Action
    Public 初期fontName As String
    Private 初期選択中 As Boolean
    Private Sub WinFont_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ListBox_FontName.ItemsSource = Media.Fonts.SystemFontFamilies

        初期選択中 = True
        With ListBox_FontName
            For i As Integer = 0 To .Items.Count - 1
                ' Matches on the family's display string. If several match, the last one stays
                ' selected.
                If .Items.Item(i).ToString = 初期fontName Then
                    .SelectedIndex = i
                End If
            Next
            .ScrollIntoView(.SelectedItem)
        End With
        初期選択中 = False
    End Sub

    Private Sub WinFont_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        If Not IsNothing(CallBackWhenClose) Then CallBackWhenClose()
    End Sub

    Private Sub ListBox_FontName_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles ListBox_FontName.MouseLeftButtonDown
    End Sub

    Private Sub ListBox_FontName_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ListBox_FontName.SelectionChanged
        ' Ignores selection changes made before the window has loaded and the preselection in
        ' Loaded, so only a pick is applied and copied.
        If Not Me.IsLoaded Or 初期選択中 Then Return
        Dim fn As String = ListBox_FontName.SelectedValue.ToString
        If Not IsNothing(CallBackSub) Then CallBackSub(fn)
        Clipboard.SetText(fn)
    End Sub
End Class
