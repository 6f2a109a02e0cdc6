Imports System.Drawing
Imports System.Windows.Forms
Imports InstrumentationLib
Imports Xunit

''' <summary>
''' Exercises Slider through its two named parts, the track PictureBox1 and the Regulator, by
''' raising their protected mouse methods. PlaceOf restates the expected mapping from a value to the
''' regulator's top edge, in which larger values sit lower. Slow moves and hover fades run by
''' ticking TimerSlider and TimerLight until each one stops itself.
''' </summary>
Public Class SliderTests
    ''' <summary>The regulator's top edge for a value, between the LineOtstup margins.</summary>
    Private Shared Function PlaceOf(slider As Slider, value As Integer) As Integer
        ' Travel is the height left once both LineOtstup margins and the regulator itself are
        ' taken off. MinValue maps to LineOtstup and MaxValue to Height - LineOtstup - RegHeight,
        ' and Math.Round rounds halves to even.
        Dim travel As Integer = slider.Height - 2 * slider.LineOtstup - slider.RegHeight
        Return CInt(Math.Round((value - slider.MinValue) * travel / (slider.MaxValue - slider.MinValue) + slider.LineOtstup))
    End Function

    Private Shared Sub ClickTrack(slider As Slider, y As Integer)
        Dim track = Part(slider, "PictureBox1")
        ' OnClick carries no position, so the move comes first and gives the track the pointer's
        ' y.
        Raise(track, "OnMouseMove", Mouse(5, y))
        Raise(track, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Sub PaintsTheTrackAndTheRegulator()
        Dim slider As New Slider With {.LineColor = Color.Lime, .RegGradientColor1 = Color.Blue, .RegGradientColor2 = Color.Blue}
        Dim track = Part(slider, "PictureBox1"), regulator = Part(slider, "Regulator")
        Assert.Equal(Color.Lime.ToArgb, Painted(track).GetPixel(track.Width \ 2, slider.LineOtstup + 5).ToArgb)
        Assert.True(Count(Painted(regulator), AddressOf IsBlue) > regulator.Width * regulator.Height \ 4)
    End Sub

    <Fact>
    Sub ValueIsClampedToTheRangeAndPlacesTheRegulator()
        Dim slider As New Slider
        Dim regulator = Part(slider, "Regulator")
        Dim raised As Integer = 0
        AddHandler slider.ValueChanged, Sub() raised += 1
        slider.Value = 20
        ' At default settings, 20 is clamped to 10, and the change from the default 5 raises
        ' ValueChanged.
        Assert.Equal(10, slider.Value)
        Assert.Equal(PlaceOf(slider, 10), regulator.Top)
        slider.MaxValue = 20
        ' Raising MaxValue leaves the value at 10, but the regulator moves to 10's new, higher
        ' place.
        Assert.Equal(PlaceOf(slider, 10), regulator.Top)
        slider.MinValue = -20
        slider.Value = -30
        Assert.Equal(-20, slider.Value)
        Assert.Equal(slider.LineOtstup, regulator.Top)
        slider.Value = -20
        ' Only the two real changes raised the event. Changing the range, or setting the value it
        ' already holds, raises nothing.
        Assert.Equal(2, raised)
    End Sub

    <Fact>
    Sub DraggingTheRegulatorMovesItAndTheValue()
        Dim slider As New Slider
        Dim regulator = Part(slider, "Regulator")
        Dim top As Integer = regulator.Top
        Raise(regulator, "OnMouseDown", Mouse(5, 10))
        ' Between two value places the regulator stays under the pointer.
        Raise(regulator, "OnMouseMove", Mouse(5, 13))
        Assert.Equal(top + 3, regulator.Top)
        Raise(regulator, "OnMouseMove", Mouse(5, 1000))
        ' A drag far below the track clamps the value at MaxValue and snaps the regulator to that
        ' value's place.
        Assert.Equal(10, slider.Value)
        Assert.Equal(PlaceOf(slider, 10), regulator.Top)
        Raise(regulator, "OnMouseUp", Mouse(5, 1000))
    End Sub

    <Fact>
    Sub ClickOnTheTrackActsAsActionClickAndAutoMovingFastSay()
        Dim slider As New Slider With {.ActionClick = Slider.TypActionClick.None}
        ClickTrack(slider, slider.Height - 15)
        ' With ActionClick None, a click leaves the value at 5. With AddStep, a click below the
        ' regulator adds one step and a click above it takes one away.
        Assert.Equal(5, slider.Value)
        slider.ActionClick = Slider.TypActionClick.AddStep
        ClickTrack(slider, slider.Height - 15)
        Assert.Equal(6, slider.Value)
        ClickTrack(slider, 12)
        Assert.Equal(5, slider.Value)
        slider.ActionClick = Slider.TypActionClick.ToPoint
        slider.AutoMoving = Slider.myAutoMoving.Fast
        ' The click aims at the middle of value 2's place, and a Fast ToPoint click sets both the
        ' value and the position at once.
        ClickTrack(slider, PlaceOf(slider, 2) + slider.RegHeight \ 2)
        Assert.Equal(2, slider.Value)
        Assert.Equal(PlaceOf(slider, 2), Part(slider, "Regulator").Top)
    End Sub

    <Fact>
    Sub SlowClickMovesTheRegulatorToThePointInSteps()
        Dim slider As New Slider
        Dim regulator = Part(slider, "Regulator")
        Dim raised As Integer = 0
        AddHandler slider.ValueChanged, Sub() raised += 1
        ClickTrack(slider, PlaceOf(slider, 1) + slider.RegHeight \ 2)
        ' By default the click changes the value only at the end. Two timer ticks carry the
        ' regulator there, and ValueChanged is raised once rather than on each tick.
        Assert.Equal(5, slider.Value)
        Assert.Equal(2, RunTimer(slider, "TimerSlider"))
        Assert.Equal(PlaceOf(slider, 1), regulator.Top)
        Assert.Equal(1, slider.Value)
        Assert.Equal(1, raised)
    End Sub

    <Fact>
    Sub WheelOverTheTrackStepsTheValue()
        Dim slider As New Slider
        Dim track = Part(slider, "PictureBox1")
        ' The wheel acts only after a move over the track. A downward notch adds one, matching
        ' larger values sitting lower.
        Raise(track, "OnMouseWheel", Mouse(5, 5, -120))
        Assert.Equal(5, slider.Value)
        Raise(track, "OnMouseMove", Mouse(5, 5))
        Raise(track, "OnMouseWheel", Mouse(5, 5, -120))
        Assert.Equal(6, slider.Value)
        Raise(track, "OnMouseWheel", Mouse(5, 5, 120))
        Assert.Equal(5, slider.Value)
    End Sub

    <Fact>
    Sub HoverLightsTheTrackAndTheRegulator()
        Dim slider As New Slider With {.BackColor = Color.White}
        Dim track = Part(slider, "PictureBox1"), regulator = Part(slider, "Regulator")
        Dim x As Integer = 3, y As Integer = slider.Height \ 4
        Dim before As Color = Painted(track).GetPixel(x, y)
        ' Each step of the fade repaints the track box, which paints the colours.
        Dim repaints As Integer = 0
        AddHandler track.Invalidated, Sub() repaints += 1
        ' CreateControl gives the track a handle, which Invalidate needs before it raises any
        ' Invalidated events to count.
        slider.CreateControl()
        Raise(track, "OnMouseMove", Mouse(x, y))
        ' Every tick but one invalidates the track, so the repaint count equals the ticks RunTimer
        ' reports, less one.
        Assert.Equal(RunTimer(slider, "TimerLight") - 1, repaints)
        Assert.True(Painted(track).GetPixel(x, y).R > before.R + 100)
        Raise(track, "OnMouseLeave", EventArgs.Empty)
        RunTimer(slider, "TimerLight")
        Assert.Equal(before, Painted(track).GetPixel(x, y))

        Dim plain As Integer = Count(Painted(regulator), AddressOf IsBlue)
        Raise(regulator, "OnMouseHover", EventArgs.Empty)
        Assert.True(Count(Painted(regulator), AddressOf IsBlue) > plain + 20)
        Raise(regulator, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(plain, Count(Painted(regulator), AddressOf IsBlue))
    End Sub

    <Fact>
    Sub TooltipCarriesTheTextOverTrackAndRegulator()
        Dim slider As New Slider With {.ToolTipText = "Volume", .ToolTipIsBalloon = True, .ToolTipActive = False}
        ' ToolTipText, ToolTipIsBalloon and ToolTipActive are read back from the private
        ' _ctrlToolTip, which holds one text for both parts.
        Dim tip As ToolTip = Field(slider, "_ctrlToolTip")
        Assert.Equal("Volume", tip.GetToolTip(Part(slider, "PictureBox1")))
        Assert.Equal("Volume", tip.GetToolTip(Part(slider, "Regulator")))
        Assert.True(tip.IsBalloon)
        Assert.False(tip.Active)
    End Sub
End Class
