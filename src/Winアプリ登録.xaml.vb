' Fills a combo box with every .exe under the application folder except this application's own,
' plus every file in its shortcut folder. The chosen path is loaded from settings and saved back
' on close.
Imports IO = System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class Winアプリ登録

    Private Sub Winアプリ登録_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        comboBox.Text = My.Settings.実行ファイルパス
        comboSet()
    End Sub
    Private Sub Winアプリ登録_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        My.Settings.実行ファイルパス = comboBox.Text
    End Sub

    Private Sub comboSet()
        Dim directoryName As String = My.Application.Info.DirectoryPath

        ' Mid is 1-based, so starting at length+2 skips the folder and its backslash: for C:\App
        ' (6 characters), l is 8 and C:\App\tool.exe becomes tool.exe.
        Dim l As Integer = Len(directoryName) + 2
        With comboBox
            .Items.Clear()
            For Each f In IO.Directory.GetFiles(directoryName, "*.exe", IO.SearchOption.AllDirectories)
                Dim fn As String = System.IO.Path.GetFileNameWithoutExtension(f)
                If fn <> My.Application.Info.AssemblyName Then
                    .Items.Add(Mid(f, l))
                End If
            Next

            'アプリ登録に追加
            For Each f In IO.Directory.GetFiles(directoryName & "\shortcut")
                .Items.Add(Mid(f, l))
            Next
        End With
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As RoutedEventArgs) Handles buttonOK.Click
        Me.Close()
    End Sub

    Private Sub textBlock実行ファイルパス_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles textBlock実行ファイルパス.MouseUp
        ProcessStart(My.Application.Info.DirectoryPath & "\shortcut")

    End Sub
End Class
