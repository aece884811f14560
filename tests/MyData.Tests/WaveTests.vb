Imports Model
Imports MyData

Public Class WaveTests
    ' 1 s samples: preheat 25 -> 113.5 °C over 60 s, then a chip wave (240 °C), a dip to 200 °C,
    ' the main wave (250 °C) and cooling.
    Friend Shared Function Curve() As PointF()
        Dim ys As New List(Of Single)
        ' Sample i of the preheat is 25 + 1.5i, so x 59 is 113.5; the 16 fixed values then fill x
        ' 60 to 75.
        For i = 0 To 59 : ys.Add(25 + i * 1.5F) : Next
        ys.AddRange({150, 200, 240, 235, 210, 200, 215, 245, 250, 248, 230, 200, 170, 140, 120, 110})
        Return ys.Select(Function(y, i) New PointF(i, y)).ToArray
    End Function

    <Fact>
    Public Sub SplitIsWhereTheFirstValidLineClimbsSteeply()
        ' The dead line is marked Invalid and flat at zero; the later line is capped at 120 before
        ' x 61, so its steep climb would come later than the plain curve's.
        Dim dead As New LineInfo With {.Invalid = True, .Line = Curve().Select(Function(p) New PointF(p.X, 0)).ToArray}
        Dim later As New LineInfo With {.Line = Curve().Select(Function(p) New PointF(p.X, If(p.X < 61, Math.Min(p.Y, 120), p.Y))).ToArray}
        ' The invalid first line is skipped and the plain curve decides: 113.5 to 150 between x 59
        ' and 60. The later line's split does not count. With only the invalid line, the result is
        ' 0.
        Assert.Equal(59, WaveHelper.CalcSplitAnaly({dead, New LineInfo With {.Line = Curve()}, later}, 1D))
        Assert.Equal(0, WaveHelper.CalcSplitAnaly({dead}, 1D))
    End Sub

    <Fact>
    Public Sub FindsBothWavesInTimeOrderAboveTinning()
        ' Skipping 59 points keeps the absolute x values 59 to 75.
        Dim part = Curve().Skip(59).ToArray
        Dim waves = WaveHelper.FindWave(1D, part, 183D)
        ' The peaks are 240 at x 62 and 250 at x 68, split by the dip to 200 at x 65, which is
        ' where the second wave's UpP starts.
        Assert.Equal({240.0F, 250.0F}, waves.Select(Function(w) w.MaxP.Y))
        Assert.Equal({59.0F, 65.0F}, waves.Select(Function(w) w.UpP.X))
        ' Only peaks at or above the tinning temperature count.
        Assert.Equal(250.0F, WaveHelper.FindWave(1D, part, 245D).Single.MaxP.Y)
    End Sub

    <Fact>
    Public Sub ShallowDipKeepsOneWave()
        ' Holding x 64 to 66 at 230 makes the dip only 240 to 230, so the two peaks merge into one
        ' wave from x 59.
        Dim part = Curve().Skip(59).Select(Function(p) New PointF(p.X, If(p.X >= 64 AndAlso p.X <= 66, 230, p.Y))).ToArray
        Dim w = WaveHelper.FindWave(1D, part, 183D).Single
        Assert.Equal(59.0F, w.UpP.X)
        Assert.Equal(250.0F, w.MaxP.Y)
    End Sub
End Class
