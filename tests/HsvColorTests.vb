Imports System.Drawing
Imports Xunit

Public Class HsvColorTests
    <Fact>
    Public Sub 色からHSVそして同じ色()
        ' Each colour must survive RGB to HSV and back exactly, compared as whole ARGB integers.
        For Each c In {Color.FromArgb(255, 0, 0), Color.FromArgb(128, 128, 128), Color.FromArgb(150, 200, 40), Color.FromArgb(51, 102, 204), Color.FromArgb(120, 40, 200), Color.FromArgb(200, 30, 120)}
            Dim hsv = FromRgb(c)
            Assert.InRange(hsv.H, 0, 360)
            Assert.Equal(c.ToArgb, ToRgb(hsv).ToArgb)
        Next
        Dim 灰 = FromRgb(Color.FromArgb(128, 128, 128))
        ' Grey has no saturation, and its value is 128/255, about 0.50196, checked to 5 places.
        Assert.Equal(0, 灰.S)
        Assert.Equal(128 / 255, 灰.V, 5)
    End Sub

    <Fact>
    Public Sub 色相から色()
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb, ToRgb(New HsvColor(120, 1, 1)).ToArgb)
        ' A hue of 360 wraps around to the same red as 0.
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb, ToRgb(New HsvColor(360, 1, 1)).ToArgb)
        Assert.Equal(Color.FromArgb(255, 255, 255).ToArgb, ToRgb(New HsvColor(200, 0, 1)).ToArgb)
        ' The precision is 0 digits, so the hue only needs to round to 210.
        Assert.Equal(210, FromRgb(Color.FromArgb(0, 128, 255)).H, 0)
    End Sub
End Class
