' Shows a maximized overlay with a circle centred on a fixed screen point that grows and shrinks
' with the mouse, so the pointer's distance from that point becomes 半径. A 50 ms timer polls the
' mouse and also moves the arrow shapes that replace the hidden cursor. Closed passes the last 半径
' to MainWindow.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Full-screen overlay where the mouse distance from 中心位置 sets 半径. Closing hands 半径 back to
''' MainWindow, so MainWindow must be set before the window closes.
''' </summary>
Public Class Window全面化層
    Public MainWindow As MainWindow
    ''' <summary>
    ''' Screen coordinates of the centre; Loaded and SizeChanged convert them into 中心位置, because
    ''' maximizing moves the window.
    ''' </summary>
    Public screen中心位置 As Point
    Public 中心位置 As Point
    Public 半径 As Double
    ''' <summary>
    ''' タイマー呼び出しする手順
    ''' </summary>
    ''' <remarks></remarks>
    Private dispatcherTimer As Windows.Threading.DispatcherTimer

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        AddHandler Me.MouseLeftButtonDown, AddressOf マウスButtonDown
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        dispatcherTimer = New Windows.Threading.DispatcherTimer(Windows.Threading.DispatcherPriority.Normal)
        dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        AddHandler dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        Me.Cursor = Cursors.Arrow
    End Sub
    Private Sub Window全面化層_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.WindowState = WindowState.Maximized
        dispatcherTimer.Start()
        Me.中心位置 = Me.PointFromScreen(Me.screen中心位置)
    End Sub
    Private Sub Window全面化層_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        dispatcherTimer.Stop()
        Me.Cursor = Cursors.Arrow
        Me.MainWindow.WhenClose全面化層(Me.半径)
    End Sub
    Private Sub dispatcherTimer_Tick(sender As Object, e As EventArgs)
        ' Polling waits for the maximized state, because 中心位置 is only converted correctly after
        ' that.
        If Me.WindowState <> WindowState.Maximized Then Exit Sub
        '半径計算
        Dim p As Point = Mouse.GetPosition(Me.円)
        ' The mouse is read relative to the circle's top-left corner, which lies 半径 left of and
        ' above the centre, so subtracting 半径 gives the offset from the centre.
        p.X = p.X - (Me.半径)
        p.Y = p.Y - (Me.半径)
        Dim radius As Integer
        ' The distance is rounded into an Integer, so an offset of (30, 40) gives 50, and the
        ' circle changes only when that whole number changes.
        radius = Math.Sqrt(p.X ^ 2 + p.Y ^ 2)
        If radius <> Me.半径 Then
            '全体半径更新
            '円の配置設定
            Canvas.SetLeft(Me.円, Me.中心位置.X - radius)
            Canvas.SetTop(Me.円, Me.中心位置.Y - radius)
            Me.円.Width = radius * 2
            Me.円.Height = radius * 2
            Me.半径 = radius
            'カーソル移動
            p.X = p.X + Me.中心位置.X
            p.Y = p.Y + Me.中心位置.Y
            カーソル移動と角度設定(p)
        End If
    End Sub
    Private Sub マウスButtonDown(sender As Object, e As Object)
        ' DragMove fails when the left button is no longer down, and that failure is answered with
        ' a beep.
        Try
            Me.DragMove()
        Catch ex As Exception
            Beep()
        End Try

    End Sub

    Public Sub 円の位置設定()
        Canvas.SetLeft(Me.円, Me.中心位置.X - Me.半径)
        Canvas.SetTop(Me.円, Me.中心位置.Y - Me.半径)
        Me.円.Width = Me.半径 * 2.0
        Me.円.Height = Me.半径 * 2.0
    End Sub
    Private Sub カーソル移動と角度設定(p As Point)
        Dim half As Integer = Me.矢印.Width * 0.5
        Canvas.SetLeft(Me.矢印, p.X - half)
        Canvas.SetTop(Me.矢印, p.Y - half)
        Canvas.SetLeft(Me.矢円, p.X - half)
        Canvas.SetTop(Me.矢円, p.Y - half)
        '以下角度計算
        Dim x As Integer = p.X - Me.中心位置.X
        Dim y As Integer = p.Y - Me.中心位置.Y
        ' The arguments to Atan2 are swapped and the result is subtracted from 90, which gives the
        ' clockwise screen angle from the +X axis: a point to the right gives 0, one below gives
        ' 90 and one to the left gives 180.
        Dim 角度 As Double = 90.0 - Math.Atan2(x, y) * 180.0 / Math.PI
        Me.カーソル角度.Angle = 角度
    End Sub

    Private Sub Window全面化層_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        If Me.WindowState <> WindowState.Maximized Then Exit Sub
        Me.中心位置 = Me.PointFromScreen(Me.screen中心位置)
        Me.円.Width = Me.半径 * 2.0
        Me.円.Height = Me.円.Width
        '円の配置設定
        Canvas.SetLeft(Me.円, Me.中心位置.X - Me.半径)
        Canvas.SetTop(Me.円, Me.中心位置.Y - Me.半径)
        Me.Cursor = Cursors.None
    End Sub

    ''' <summary>
    ''' 1 gives size 50, and 0 or any other value gives 0, which hides the arrow shapes.
    ''' </summary>
    Public Sub opacitySet(o As Integer)
        Dim ell As Integer = 0
        Select Case o
            Case 0
                ell = 0
            Case 1
                ell = 50
        End Select
        Me.矢円.Width = ell
        Me.矢円.Height = ell
        Me.矢印.Width = ell
        Me.矢印.Height = ell
    End Sub

    Private Sub Window全面化層_LayoutUpdated(sender As Object, e As EventArgs) Handles Me.LayoutUpdated

    End Sub

    Private Sub Window_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs)
        Me.Close()
    End Sub

    Private Sub 矢円_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles 矢円.MouseUp
        Me.Close()
    End Sub

    Private Sub 矢印_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles 矢印.MouseUp
        Me.Close()
    End Sub
End Class
