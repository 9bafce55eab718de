' Provides a window for choosing a color with hue, saturation and value sliders. On load, 初期色 is
' converted to HSV to position the sliders. Each slider change rebuilds the RGB color, shows it
' with its hex code, and passes it to CallBackSub so the caller can preview it live. Mouse wheel
' over a slider or its swatch border steps that slider. Closing restores and re-reports 初期色 unless
' OK was pressed, then runs CallBackWhenClose.
Imports System.Drawing.Drawing2D
Imports System
Imports System.Windows.Media
Imports System.Windows.Input
Imports System.Windows
''' <summary>
''' Win色入力.xaml の相互作用ロジック
''' </summary>
Public Class Win色入力
    ''' <summary>
    ''' Called with every recomputed color, including the color applied on load and the color
    ''' restored when the window closes without OK.
    ''' </summary>
    Public CallBackSub As System.Action(Of Color)
    Public CallBackWhenClose As System.Action
    Public 初期色 As Color
    Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Private Sub Win色入力_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        色指定(初期色)
    End Sub
    ''' <summary>
    ''' Stays True unless OK is pressed, so Cancel and any other way of closing the window both
    ''' revert to 初期色.
    ''' </summary>
    Private 色を戻す As Boolean = True

    Private Sub Win色入力_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' 色指定 ends with 更新, so CallBackSub receives 初期色 again and undoes the caller's preview
        ' before CallBackWhenClose runs.
        If 色を戻す Then
            色指定(初期色)
        End If
        '終了処理があればする
        If Not IsNothing(CallBackWhenClose) Then
            CallBackWhenClose.Invoke()
        End If
    End Sub
    Public Sub 色指定(ByVal 色 As Color)
        ' MclToDcl keeps only R, G and B, so any alpha in the given color is lost and every result
        ' is fully opaque.
        Dim hsv色 = FromRgb(MclToDcl(色))
        slider色相.Value = hsv色.H
        slider彩度.Value = hsv色.S
        ' Setting a slider to the value it already has raises no ValueChanged, so 更新 is called
        ' directly to make sure the preview and callback still run.
        slider明度.Value = hsv色.V
        更新()
    End Sub
    Private Function DclToMcl(dcl As System.Drawing.Color) As Color
        Return Color.FromRgb(dcl.R, dcl.G, dcl.B)
    End Function
    Private Function MclToDcl(mcl As Color) As System.Drawing.Color
        Return System.Drawing.Color.FromArgb(mcl.R, mcl.G, mcl.B)
    End Function

    Private Sub 更新()
        Dim 色 = HsvToRgb(slider色相.Value, slider彩度.Value, slider明度.Value)
        色表示.Background = New SolidColorBrush(色)
        ' Color.ToString gives #AARRGGBB. Taking the text from the fourth character drops the #
        ' and the alpha, so #FF336699 becomes #336699.
        textBlockRGB表記.Text = "#" + Mid(色.ToString, 4)
        If Not IsNothing(CallBackSub) Then
            CallBackSub.Invoke(色)
        End If
    End Sub
    ''' <summary>
    ''' The IsLoaded check ignores changes raised before the window has loaded. Hue affects both the
    ''' saturation swatches and the brightness swatch.
    ''' </summary>
    Private Sub slider色相_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider色相.ValueChanged
        If Me.IsLoaded Then
            更新()
            明度見本設定()
            彩度見本設定()
        End If
    End Sub
    ''' <summary>
    ''' Only the brightness swatch is refreshed, because the saturation swatches fix saturation at 0
    ''' and 1 and do not depend on this slider.
    ''' </summary>
    Private Sub slider彩度_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider彩度.ValueChanged
        If Me.IsLoaded Then
            更新()
            明度見本設定()
        End If
    End Sub
    ''' <summary>
    ''' Only the saturation swatches are refreshed, because the brightness swatch fixes value at 1.
    ''' </summary>
    Private Sub slider明度_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles slider明度.ValueChanged
        If Me.IsLoaded Then
            更新()
            彩度見本設定()
        End If
    End Sub
    ''' <summary>
    ''' These are the gradient endpoints: the current hue and value with full saturation and with
    ''' none.
    ''' </summary>
    Private Sub 彩度見本設定()
        Max彩度.Color = HsvToRgb(slider色相.Value, 1, slider明度.Value)
        Min彩度.Color = HsvToRgb(slider色相.Value, 0, slider明度.Value)
    End Sub
    Private Sub 明度見本設定()
        Max明度.Color = HsvToRgb(slider色相.Value, slider彩度.Value, 1)
    End Sub
    Private Function HsvToRgb(h As Single, s As Single, v As Single) As Color
        Return DclToMcl(HsvToRgbD(h, s, v))

    End Function
    Private Function HsvToRgbD(h As Single, s As Single, v As Single) As System.Drawing.Color
        Return 太陽時計.ToRgb(New HsvColor(h, s, v))  '逆変換
    End Function

    ''' <summary>
    ''' Each of these numbered border handlers steps the hue slider.
    ''' </summary>
    Private Sub Border_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs)
        色相Wheel(e)
    End Sub

    Private Sub Border_MouseWheel_1(sender As Object, e As Input.MouseWheelEventArgs)
        色相Wheel(e)
    End Sub

    Private Sub Border_MouseWheel_2(sender As Object, e As Input.MouseWheelEventArgs)
        色相Wheel(e)
    End Sub

    Private Sub Border_MouseWheel_3(sender As Object, e As Input.MouseWheelEventArgs)
        色相Wheel(e)
    End Sub

    Private Sub Border_MouseWheel_4(sender As Object, e As Input.MouseWheelEventArgs)
        色相Wheel(e)
    End Sub

    Private Sub Border_MouseWheel_5(sender As Object, e As Input.MouseWheelEventArgs)
        色相Wheel(e)
    End Sub

    Private Sub slider色相_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles slider色相.MouseWheel
        wheel増減(e.Delta, slider色相)
    End Sub
    Private Sub 色相Wheel(ByVal e As Input.MouseWheelEventArgs)
        wheel増減(e.Delta, slider色相)
    End Sub
    Private Sub slider彩度_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles slider彩度.MouseWheel
        wheel増減(e.Delta, slider彩度)
    End Sub

    Private Sub slider明度_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles slider明度.MouseWheel
        wheel増減(e.Delta, slider明度)
    End Sub

    Private Sub Border彩度_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles Border彩度.MouseWheel
        wheel増減(e.Delta, slider彩度)
    End Sub

    Private Sub Border明度_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles Border明度.MouseWheel
        wheel増減(e.Delta, slider明度)
    End Sub
    ''' <summary>
    ''' Moves one fixed step of Maximum/24 per wheel event. Only the sign of delta counts, and a
    ''' zero delta leaves the value unchanged. For example, with Maximum 360 each notch moves 15,
    ''' and the result is clamped to the range Minimum to Maximum.
    ''' </summary>
    Private Sub wheel増減(ByVal delta As Integer, ByVal slider As Controls.Slider)
        Dim 範囲最大 As Single = slider.Maximum
        Dim 細かさ As Single = 範囲最大 / 24
        Dim newValue As Single = 0
        If delta > 0 Then
            newValue = 細かさ
        End If
        If delta < 0 Then
            newValue = -細かさ
        End If
        Dim 値 As Single = slider.Value + newValue
        '念のため範囲を制限してから値に反映
        値 = Math.Max(値, slider.Minimum)
        値 = Math.Min(値, 範囲最大)
        slider.Value = 値
    End Sub

    Private Sub textBlockRGB表記_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles textBlockRGB表記.MouseDown
        ' Clicking the hex text copies it to the clipboard and confirms the copy in the title bar.
        Clipboard.SetText(textBlockRGB表記.Text)
        Me.Title = textBlockRGB表記.Text & "をコピーしました"
    End Sub

    Private Sub button_OK_Click(sender As Object, e As RoutedEventArgs) Handles button_OK.Click
        色を戻す = False
        Close()
    End Sub

    Private Sub button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles button_Cancel.Click
        色を戻す = True
        Close()
    End Sub
End Class
