Imports System.Drawing
Imports InstrumentationLib
Imports Xunit

''' <summary>
''' Exercises Gauge through its painted face and the child controls Knob and Label, which Part finds
''' by name. Pointer input goes to the knob, and its angle, clockwise from straight down, maps onto
''' ScaleMin..ScaleMax. The face bitmap shows the rings, the scale and the numbers, while the knob
''' bitmap carries the marker. Hover fades run by ticking TimerLight until it stops itself.
''' </summary>
Public Class GaugeTests
    ''' <summary>The pixel of a painted knob at an angle counted as rotate counts: clockwise from straight down.</summary>
    Private Shared Function AtAngle(k As Bitmap, degrees As Double, radius As Double) As Color
        Dim a As Double = degrees * Math.PI / 180
        ' Screen y grows downward, so 0 degrees is the point below the centre, 90 the point to its
        ' left and 180 the point above it. That puts 330 low on the right and 30 low on the left.
        Return k.GetPixel(CInt(k.Width / 2 - radius * Math.Sin(a)), CInt(k.Height / 2 + radius * Math.Cos(a)))
    End Function

    <Fact>
    Sub PaintsRingScaleNumbersKnobAndTheMarkerAtTheValuesAngle()
        Dim gauge As New Gauge With {.ScaleColor = Color.Blue, .ScaleNumberColor = Color.Lime, .MarkerColor1 = Color.Lime, .MarkerColor2 = Color.Lime}
        gauge.Value = gauge.ScaleMax
        Dim face As Bitmap = Painted(gauge)
        Assert.Equal(255, face.GetPixel(gauge.Width \ 2, gauge.BkGdBorderWidth \ 4).A)
        Assert.True(Count(face, AddressOf IsBlue) > 50)
        Assert.True(Count(face, AddressOf IsLime) > 50)

        Dim knob = Part(gauge, "Knob")
        Dim k As Bitmap = Painted(knob)
        Assert.Equal(255, k.GetPixel(knob.Width \ 2, 3).A)
        ' ScaleMax sits at 360 - AngleRotateStart, ScaleMin at AngleRotateStart.
        Assert.Equal(Color.Lime.ToArgb, AtAngle(k, 330, gauge.MarkerPosition).ToArgb)
        Assert.NotEqual(Color.Lime.ToArgb, AtAngle(k, 30, gauge.MarkerPosition).ToArgb)
        ' Bright is the alpha of each ring, also when set after their colours.
        gauge.Bright = 100
        Assert.True(Painted(gauge).GetPixel(gauge.Width \ 2, gauge.BkGdBorderWidth \ 4).A < 200)
    End Sub

    <Fact>
    Sub KnobVisibleStyleCapLeavesTheBodyUnpainted()
        Dim gauge As New Gauge With {.KnobVisibleStyle = Gauge.myKnobVisibleStyle.Cap}
        Dim knob = Part(gauge, "Knob")
        Dim k As Bitmap = Painted(knob)
        Assert.Equal(0, k.GetPixel(knob.Width \ 2, 3).A)
        Assert.Equal(255, k.GetPixel(knob.Width \ 2, knob.Height \ 2 + gauge.CapRadius \ 2 + 5).A)
    End Sub

    <Fact>
    Sub ValueSetInCodeIsClampedShownAndReported()
        Dim gauge As New Gauge With {.MarkerColor1 = Color.Lime, .MarkerColor2 = Color.Lime}
        Dim raised As Integer = 0
        AddHandler gauge.ValueChanged, Sub() raised += 1
        gauge.Value = 150
        Assert.Equal(100, gauge.Value)
        Assert.Equal("100", Part(gauge, "Label").Text)
        gauge.Value = -5
        Assert.Equal(0, gauge.Value)
        ' Each out-of-range value still changes the stored value once it is clamped, so each
        ' raises ValueChanged once.
        Assert.Equal(2, raised)
        ' A reversed scale puts ScaleMax at AngleRotateStart, where its number stands.
        gauge.Value = 100
        gauge.ScaleReverse = True
        Assert.Equal(Color.Lime.ToArgb, AtAngle(Painted(Part(gauge, "Knob")), 30, gauge.MarkerPosition).ToArgb)
    End Sub

    <Fact>
    Sub DragFollowsThePointerLightsTheNearestNumberAndDoesNotFlipAcrossTheBottom()
        Dim gauge As New Gauge With {.ScaleLightColor = Color.Lime}
        Dim knob = Part(gauge, "Knob")
        Dim w As Integer = knob.Width, h As Integer = knob.Height
        ' The top of the knob is 180 degrees round, halfway along the 300 degrees from 30 to 330,
        ' which gives 50. The right edge, at 270 degrees, gives (270 - 30) / 300 of 100, which is
        ' 80.
        Raise(knob, "OnMouseDown", Mouse(w \ 2, 1))
        Assert.Equal(50, gauge.Value)
        Raise(knob, "OnMouseMove", Mouse(w - 1, h \ 2))
        Assert.Equal(80, gauge.Value)
        Assert.True(Count(Painted(gauge), AddressOf IsLime) > 10)
        ' Into the dead zone right of the bottom: the end of the scale.
        Raise(knob, "OnMouseMove", Mouse(w \ 2 + 5, h - 1))
        Assert.Equal(100, gauge.Value)
        ' Just left of the bottom lies under 30 degrees, on the ScaleMin side, yet during this
        ' drag the value stays at the end it already reached.
        Raise(knob, "OnMouseMove", Mouse(w \ 2 - 5, h - 1))
        Assert.Equal(100, gauge.Value)
        Raise(knob, "OnMouseUp", Mouse(w \ 2 - 5, h - 1))
        ' Releasing the pointer clears the lit number, so no lime remains on the face.
        Assert.Equal(0, Count(Painted(gauge), AddressOf IsLime))
        ' A press on the centre pixel has no angle and leaves the value.
        Raise(knob, "OnMouseDown", Mouse(w \ 2, h \ 2))
        Assert.Equal(100, gauge.Value)
        Raise(knob, "OnMouseUp", Mouse(w \ 2, h \ 2))

        ' A reversed scale mirrors within ScaleMin..ScaleMax, and its dead zones give its own ends.
        gauge.ScaleMin = 10
        gauge.ScaleReverse = True
        Raise(knob, "OnMouseDown", Mouse(w - 1, h \ 2))
        ' Unreversed, 270 degrees on a 10..100 scale gives 10 + 0.8 * 90 = 82. Reversed, this is
        ' mirrored to 10 + 100 - 82 = 28.
        Assert.Equal(28, gauge.Value)
        Raise(knob, "OnMouseUp", Mouse(w - 1, h \ 2))
        gauge.Value = 100
        ' This is a new press rather than a continued drag, so the dead zone right of the bottom
        ' gives the reversed scale's end there, which is ScaleMin.
        Raise(knob, "OnMouseDown", Mouse(w \ 2 + 5, h - 1))
        Assert.Equal(10, gauge.Value)
    End Sub

    <Fact>
    Sub WheelOverTheKnobStepsTheValueWithinTheScale()
        Dim gauge As New Gauge With {.Value = 98}
        Dim knob = Part(gauge, "Knob")
        ' The wheel is ignored until a mouse move marks the pointer as over the knob, and it is
        ' ignored again after OnMouseLeave.
        Raise(knob, "OnMouseWheel", Mouse(10, 10, 120))
        Assert.Equal(98, gauge.Value)
        Raise(knob, "OnMouseMove", Mouse(10, 10))
        Raise(knob, "OnMouseWheel", Mouse(10, 10, 120))
        Assert.Equal(100, gauge.Value)
        Raise(knob, "OnMouseWheel", Mouse(10, 10, -120))
        Assert.Equal(100 - gauge.StepValue, gauge.Value)
        Raise(knob, "OnMouseLeave", EventArgs.Empty)
        Raise(knob, "OnMouseWheel", Mouse(10, 10, -120))
        Assert.Equal(100 - gauge.StepValue, gauge.Value)
    End Sub

    <Fact>
    Sub HoverFadesTheRingToTheLightColoursAndBack()
        Dim gauge As New Gauge
        Dim knob = Part(gauge, "Knob")
        Dim x As Integer = gauge.Width \ 2, y As Integer = gauge.BkGdBorderWidth \ 4
        Dim before As Color = Painted(gauge).GetPixel(x, y)
        Raise(knob, "OnMouseMove", Mouse(10, 10))
        RunTimer(gauge, "TimerLight")
        Dim lit As Color = Painted(gauge).GetPixel(x, y)
        ' LightColor1 and LightColor2 are Aqua and Blue, the ring's own colours grey.
        Assert.True(lit.B > lit.R + 150 And before.B < before.R + 10)
        Raise(knob, "OnMouseLeave", EventArgs.Empty)
        RunTimer(gauge, "TimerLight")
        ' Once the fade back has finished, the ring pixel must match its earlier colour exactly,
        ' not only roughly.
        Assert.Equal(before, Painted(gauge).GetPixel(x, y))
    End Sub

    <Fact>
    Sub ResizeKeepsItSquareAndScalesTheParts()
        Dim gauge As New Gauge
        gauge.Size = New Size(300, 200)
        ' A 300 by 200 size is made square on its width, and a later change to Height alone
        ' squares it on that side instead.
        Assert.Equal(New Size(300, 300), gauge.Size)
        Assert.Equal(90, gauge.KnobRadius)
        ' The knob is centred, with a side of 2 * KnobRadius = 180 and 60 left on each side of
        ' 300. The 52-wide label at x 124 is centred as well, since 124 + 26 = 150.
        Assert.Equal(New Rectangle(60, 60, 180, 180), Part(gauge, "Knob").Bounds)
        Assert.Equal(40, gauge.BkGdBorderWidth)
        Assert.Equal(New Point(124, 254), gauge.LocationLabel)
        Assert.Equal(New Size(52, 30), gauge.SizeLabel)
        gauge.Height = 150
        Assert.Equal(New Size(150, 150), gauge.Size)
        Assert.Equal(45, gauge.KnobRadius)
    End Sub
End Class
