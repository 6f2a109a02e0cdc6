Imports System.Collections.Generic
Imports System.Drawing
Imports InstrumentationLib
Imports Xunit

''' <summary>
''' Checks _CheckBox by painting it onto bitmaps and raising its protected mouse methods through the
''' Drive helpers, then reading single pixels or counting coloured ones. The colours under test are
''' set to pure lime or blue, so IsLime and IsBlue can tell each painted part apart from the
''' defaults.
''' </summary>
Public Class CheckBoxTests
    <Fact>
    Sub PaintsTheBoxAndTheMarkerOfItsStyle()
        Dim box As New _CheckBox With {.MarkerGrColor1 = Color.Lime, .MarkerGrColor2 = Color.Lime, .MarkerColor = Color.Blue}
        Dim w As Integer = box.Width, h As Integer = box.Height
        ' Both gradient ends are lime, so a checked box at its default style must paint exactly
        ' lime here, centred across and three tenths of the height down.
        Assert.Equal(Color.Lime.ToArgb, Painted(box).GetPixel(w \ 2, h * 3 \ 10).ToArgb)
        box.Checked = False
        Dim empty As Bitmap = Painted(box)
        ' Once unchecked, the same point stays fully opaque because the box body covers it, but no
        ' lime pixel of the marker is left anywhere.
        Assert.Equal(255, empty.GetPixel(w \ 2, h * 3 \ 10).A)
        Assert.Equal(0, Count(empty, AddressOf IsLime))
        ' The check mark's lowest corner lies at MarkerCenterPoint across and MarkerOtstup up.
        box.MarkerStyle = _CheckBox.myMarkerStyle.check
        box.Checked = True
        Dim corner As New Point(CInt(w * 45 / 100 - box.MarkerPenWidth / 2), CInt(h - (h * 25 / 100 - box.MarkerPenWidth / 2)))
        Assert.Equal(Color.Blue.ToArgb, Painted(box).GetPixel(corner.X, corner.Y).ToArgb)
    End Sub

    <Fact>
    Sub ClickTogglesCheckedAndRaisesCheckedChanged()
        Dim box As New _CheckBox
        Dim seen As New List(Of Boolean)
        ' Checked is read inside the handler, so the list holds the state after each toggle. A new
        ' box starts checked, which gives False and then True.
        AddHandler box.CheckedChanged, Sub() seen.Add(box.Checked)
        Raise(box, "OnMouseClick", Mouse(10, 10))
        Raise(box, "OnMouseClick", Mouse(10, 10))
        Assert.Equal(New Boolean() {False, True}, seen)
    End Sub

    <Fact>
    Sub HoverLightsThePartsLightStyleNames()
        Dim box As New _CheckBox With {.CheckBoxLightGrColor1 = Color.Lime, .CheckBoxLightGrColor2 = Color.Lime, .MarkerGrColorLight1 = Color.Blue, .MarkerGrColorLight2 = Color.Blue}
        Dim fill As New Point(3, box.Height \ 2), marker As New Point(box.Width \ 2, box.Height * 3 \ 10)
        Raise(box, "OnMouseMove", Mouse(10, 10))
        Dim lit As Bitmap = Painted(box)
        Assert.True(IsLime(lit.GetPixel(fill.X, fill.Y)))
        Assert.True(IsBlue(lit.GetPixel(marker.X, marker.Y)))
        box.LightStyle = _CheckBox.myLightStyle.Marker
        lit = Painted(box)
        ' With LightStyle set to Marker, only the marker keeps its light colours and the box fill
        ' goes back to its plain ones.
        Assert.False(IsLime(lit.GetPixel(fill.X, fill.Y)))
        Assert.True(IsBlue(lit.GetPixel(marker.X, marker.Y)))
        Raise(box, "OnMouseLeave", EventArgs.Empty)
        Assert.False(IsBlue(Painted(box).GetPixel(marker.X, marker.Y)))
    End Sub

    <Fact>
    Sub ResizeScalesTheMarkerPenAndCreateControlPaintsOnABitmap()
        Dim box As New _CheckBox
        box.Size = New Size(60, 200)
        Assert.Equal(3, box.MarkerPenWidth)
        box.Size = New Size(10, 10)
        Assert.Equal(1, box.MarkerPenWidth)
        Using b As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(b)
            ' create_control draws the control onto a Graphics the caller owns, here a 10 by 10
            ' bitmap whose centre must come out opaque.
            box.create_control(g)
            Assert.Equal(255, b.GetPixel(5, 5).A)
        End Using
    End Sub
End Class
