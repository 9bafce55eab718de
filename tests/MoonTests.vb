Imports Xunit

Public Class MoonTests
    <Fact>
    Public Sub 基準新月から半周期で満月()
        Dim 基準 As Date = CDate(Global.太陽時計.My.Settings.基準新月日時)
        ' Half of a 29.53-day synodic month after the reference new moon should give an age
        ' fraction of 0.5.
        Assert.Equal(0.5, 月齢計算(基準.AddDays(14.765)), 4)
    End Sub

    <Fact>
    Public Sub 基準新月より前の日付も0から1()
        Dim 基準 As Date = CDate(Global.太陽時計.My.Settings.基準新月日時)
        Dim 月齢 = 月齢計算(基準.AddDays(-1000))
        Assert.InRange(月齢, 0, 0.999999)
        ' 1000 / 29.530589 ≈ 33.8632, so 1000 days earlier the age wraps to 1 − 0.8632 ≈ 0.1368.
        Assert.Equal(1 - (1000 / 29.530589 - Int(1000 / 29.530589)), 月齢, 6)
    End Sub
End Class
