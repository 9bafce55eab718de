''' <summary>
''' 色相 H (0～360度)・彩度 S (0～1)・明度 V (0～1) で表した色
''' </summary>
Public Class HsvColor
    ''' <summary>
    ''' Stored as given, with no clamping or wrapping. FromRgb produces H from 0 up to but not
    ''' including 360, and S and V from 0 to 1.
    ''' </summary>
    Public H As Single
    Public S As Single
    Public V As Single

    Sub New(h As Single, s As Single, v As Single)
        Me.H = h
        Me.S = s
        Me.V = v
    End Sub
End Class

Module ModuleHsv

    ''' <summary>
    ''' RGB → HSV. A grey has hue 0 and saturation 0.
    ''' </summary>
    Public Function FromRgb(色 As System.Drawing.Color) As HsvColor
        Dim r As Integer = 色.R
        Dim g As Integer = 色.G
        Dim b As Integer = 色.B
        Dim max As Integer = Math.Max(r, Math.Max(g, b))
        ' 幅 is the spread between the largest and smallest channel. A grey has a spread of 0, so
        ' the hue branch is skipped and no division by zero occurs.
        Dim 幅 As Single = max - Math.Min(r, Math.Min(g, b))
        Dim h As Single = 0
        If 幅 > 0 Then
            If max = r Then
                h = 60 * (g - b) / 幅
            ElseIf max = g Then
                h = 60 * (b - r) / 幅 + 120
            Else
                h = 60 * (r - g) / 幅 + 240
            End If
            ' Only the red sector can go negative. For example, (255, 0, 128) gives 60 * (0 - 128)
            ' / 255 = -30.1, which becomes 329.9.
            If h < 0 Then h += 360
        End If
        Dim s As Single = 0
        If max > 0 Then s = 幅 / max
        Return New HsvColor(h, s, max / 255.0F)
    End Function

    ''' <summary>
    ''' HSV → 不透明な RGB
    ''' </summary>
    Public Function ToRgb(hsv As HsvColor) As System.Drawing.Color
        ' Mod 360 turns 360 into 0, so i stays in the six 60-degree sectors 0 to 5.
        Dim h As Single = (hsv.H Mod 360) / 60
        Dim i As Integer = Int(h)
        Dim f As Single = h - i
        ' For example, H 90, S 1 and V 1 give h 1.5, i 1, f 0.5, v 255, p 0 and q 127.5. CInt
        ' rounds halves to even, so Case 1 returns (128, 255, 0).
        Dim v As Single = hsv.V * 255
        Dim p As Single = v * (1 - hsv.S)
        Dim q As Single = v * (1 - hsv.S * f)
        Dim t As Single = v * (1 - hsv.S * (1 - f))
        Select Case i
            Case 0 : Return System.Drawing.Color.FromArgb(CInt(v), CInt(t), CInt(p))
            Case 1 : Return System.Drawing.Color.FromArgb(CInt(q), CInt(v), CInt(p))
            Case 2 : Return System.Drawing.Color.FromArgb(CInt(p), CInt(v), CInt(t))
            Case 3 : Return System.Drawing.Color.FromArgb(CInt(p), CInt(q), CInt(v))
            Case 4 : Return System.Drawing.Color.FromArgb(CInt(t), CInt(p), CInt(v))
            Case Else : Return System.Drawing.Color.FromArgb(CInt(v), CInt(p), CInt(q))
        End Select
    End Function

End Module
