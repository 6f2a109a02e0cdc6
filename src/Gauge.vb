' Draws and runs a round rotary control with GDI+: the UserControl paints a gradient ring and a
' scale, and the Knob child paints the body, cap and marker. edit_angleRotate maps Value linearly
' onto the marker angle across AngleRotateStart..360 − AngleRotateStart. rotate maps a pressed or
' dragged pointer back through that angle into Value, whose setter clamps, repaints and raises
' ValueChanged. While the pointer is over the knob, the wheel steps Value; moving over it starts
' TimerLight fading the ring toward the light colours, and leaving fades it back. Each resize
' keeps the control square and has recalc_values rescale every size from 150-pixel base figures.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D

<ToolboxBitmap(GetType(Gauge), "Gauge.png")> _
Partial Public Class Gauge
    Inherits Windows.Forms.UserControl
    ''' <summary>
    ''' Base figures that recalc_values copies one to one into the working fields, times kZoom:
    ''' _constScaleRadius 48 becomes _ScaleRadius 96 at a width of 300, and _constLocationLabel (62,
    ''' 127) becomes (124, 254).
    ''' </summary>
    Dim _constSize, _constBkGdWidth, _constBkGdHeight, _constBkGdBorderWidth As Integer
    Dim _constScaleRadius, _constScaleRadius2, _constScaleRadiusText As Integer
    Dim _constsizeFont As Single
    Dim _constKnobRadius, _constCapRadius As Integer
    Dim _constMarkerWidth, _constMarkerHeight, _constMarkerPosition As Integer
    Dim _constLabel, _constLocationLabel As Point
    Dim _constSizeLabel As Size
    Dim _constLabelSizeFont As Single
    ''' <summary>
    ''' Compared with Password at every paint of the control and of the knob; while the two differ,
    ''' each surface draws the word DEMO in red over its content.
    ''' </summary>
    Dim MyPassword As String
    ''' <summary>
    ''' Position of the background fade, from 0 for the background colours to CountStepLight for the
    ''' light colours; TimerLight raises it while flagLight is "Move" and lowers it while it is
    ''' "Leave".
    ''' </summary>
    Dim StepLight As Integer
    ''' <summary>
    ''' Direction of the running fade: "Move" after the pointer moves over the knob, "Leave" after
    ''' it leaves, and empty once TimerLight has reached the end and stopped.
    ''' </summary>
    Dim flagLight As String
    Dim curHand As Cursor
    Dim curHandMove As Cursor
    ''' <summary>
    ''' Set by load_value so that it runs only once, whichever of Load, DoubleClick or the first
    ''' Resize comes first.
    ''' </summary>
    Dim flagLoad As Boolean
    ''' <summary>
    ''' Width divided by the 150-pixel base; recalc_values sets it, and the scale and DEMO font
    ''' sizes are multiplied by it at paint time.
    ''' </summary>
    Dim kZoom As Double
    ''' <summary>
    ''' WF is declared without a type, so Gauge_Resize compares it late-bound; before the first
    ''' layout it is Nothing, which compares as 0, so the width wins that first comparison.
    ''' </summary>
    Dim WF, HF
    Dim addSTR
    ''' <summary>
    ''' Raised by every assignment to Value, after clamping and repainting, even when the number
    ''' stays the same.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#Region "Label"

    ''' <summary>
    ''' The Label properties keep their own copy and forward each set to the Label child; Label.Text
    ''' itself is written by Value's setter, load_value and rotate.
    ''' </summary>
    <DisplayName("VisibleLabel"), Description("Отображение"), Category("Label")> Public Property VisibleLabel() As Boolean
        Get
            Return _VisibleLabel
        End Get
        Set(ByVal value As Boolean)
            _VisibleLabel = value
            Label.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' recalc_values replaces Label.Font on every layout with a copy in the current family and
    ''' style at the scaled base size, so a font set here keeps its family and style but loses its
    ''' size at the next resize, while this getter still returns the font as set.
    ''' </summary>
    <DisplayName("FontLabel"), Description("Шрифт"), Category("Label")> Public Property FontLabel() As Font
        Get
            Return _FontLabel
        End Get
        Set(ByVal value As Font)
            _FontLabel = value
            Label.Font = value
        End Set
    End Property
    <DisplayName("ForeColorLabel"), Description("Цвет шрифта"), Category("Label")> Public Property ForeColorLabel() As Color
        Get
            Return _ForeColorLabel
        End Get
        Set(ByVal value As Color)
            _ForeColorLabel = value
            Label.ForeColor = value
        End Set
    End Property
    <DisplayName("BackColorLabel"), Description("Цвет фона"), Category("Label")> Public Property BackColorLabel() As Color
        Get
            Return _BackColorLabel
        End Get
        Set(ByVal value As Color)
            _BackColorLabel = value
            Label.BackColor = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only: only recalc_values sets it, together with SizeLabel, and applies both to
    ''' Label.Bounds.
    ''' </summary>
    <DisplayName("LocationLabel"), Description("Координаты левого верхнего угла"), Category("Label")> Public ReadOnly Property LocationLabel() As Point
        Get
            Return _LocationLabel
        End Get

    End Property
    <DisplayName("SizeLabel"), Description("Размеры"), Category("Label")> Public ReadOnly Property SizeLabel() As Size
        Get
            Return _SizeLabel
        End Get

    End Property
    Private _VisibleLabel As Boolean
    Private _FontLabel As Font
    Private _ForeColorLabel As Color
    Private _BackColorLabel As Color
    Private _LocationLabel As Point
    Private _SizeLabel As Size
#End Region

#Region "Value"


    ''' <summary>
    ''' Masked in the property grid by PasswordPropertyText; Refresh repaints the control and its
    ''' children, so the DEMO text on both surfaces appears or disappears together.
    ''' </summary>
    <PasswordPropertyText(True)> Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
            Refresh()
        End Set
    End Property


    Private _Password As String
    ''' <summary>
    ''' Base em size of the DEMO text, 14 from New, multiplied by kZoom when painted.
    ''' </summary>
    Private _PasswordSizeFont As Single

    ''' <summary>
    ''' Alpha used for the background colours, for the light colours as they are set, and for the
    ''' edge colour of Center-style knob, cap and marker brushes.
    ''' </summary>
    <Description("Яркость"), Category("Gauge")> Public Property Bright() As Integer
        Get
            Return _Bright
        End Get
        Set(ByVal value As Integer)
            _Bright = value
            ' Bright is the alpha of both background colours. _Bright is a Byte, so a value
            ' outside 0..255 throws OverflowException on the assignment above. The light colours
            ' keep the alpha they got when last set; the ring is painted from the current colours.
            _BkGdGrCol1 = Color.FromArgb(_Bright, _BkGdGrCol1.R, _BkGdGrCol1.G, _BkGdGrCol1.B)
            _BkGdGrCol2 = Color.FromArgb(_Bright, _BkGdGrCol2.R, _BkGdGrCol2.G, _BkGdGrCol2.B)
            ' The ring is repainted from the background colours at once, whatever step a running
            ' fade had reached; StepLight is not reset, so the next timer tick carries on from its
            ' old step.
            _LightColCurrentr1 = _BkGdGrCol1
            _LightColCurrentr2 = _BkGdGrCol2
            Refresh()
        End Set
    End Property

    Private _Bright As Byte

    ''' <summary>
    ''' Passed to the linear gradient brushes of the background rings and of Horizontal and Vertical
    ''' knob parts; Center and GradationsGray brushes don't use it.
    ''' </summary>
    <Description("Коррекция гаммы"), Category("Gauge")> Public Property GammaCorrection() As Boolean
        Get
            Return _GammaCorrection
        End Get
        Set(ByVal value As Boolean)
            _GammaCorrection = value
            Me.Refresh()
        End Set
    End Property

    Private _GammaCorrection As Boolean

    <Description("Цвет градиента"), Category("Knob")> Public Property GradientColor1() As Color
        Get
            Return _GradientColor1
        End Get
        Set(ByVal Value As Color)
            _GradientColor1 = Value
            Refresh()
        End Set
    End Property

    Private _GradientColor1 As Color

    <Description("Цвет градиента"), Category("Knob")> Public Property GradientColor2() As Color
        Get
            Return _GradientColor2
        End Get
        Set(ByVal Value As Color)
            _GradientColor2 = Value
            Refresh()
        End Set
    End Property

    Private _GradientColor2 As Color

    ''' <summary>
    ''' Clamps to ScaleMin..ScaleMax before storing: with the default 0..100, 130 is stored as 100
    ''' and −5 as 0.
    ''' </summary>
    <Description("Значение"), Category("Gauge")> Public Property Value() As Double
        Get
            Return _Value
        End Get
        Set(ByVal value As Double)
            If value > _ScaleMax Then
                value = _ScaleMax
            ElseIf value < _ScaleMin Then
                value = _ScaleMin
            End If
            _Value = value
            ' During a drag, rotate has already set angleRotate from the pointer and writes
            ' Label.Text after this setter returns; recomputing the angle here from the rounded
            ' value would move the marker off the pointer, to 3-degree steps for a 0..100 range
            ' over 300 degrees.
            If Not KnobMouseDown Then
                edit_angleRotate()
                Label.Text = _Value.ToString
                Label.Update()
                Knob.Invalidate()
            End If
            ' Invalidate without arguments covers only the control's own surface, ring and scale,
            ' so the highlighted scale number follows Value; the knob is invalidated on its own,
            ' above or by rotate.
            Invalidate()
            Update()
            RaiseEvent ValueChanged(Me, New System.EventArgs)
        End Set
    End Property
    ''' <summary>
    ''' Step for the mouse wheel. A new value is kept only if it differs from the old one, is
    ''' positive and is less than the width of the scale range; any other is ignored, so it has to
    ''' be set after ScaleMax and ScaleMin. With 0..100, 5 is kept and 100 is not.
    ''' </summary>
    <Description("Шаг"), Category("Gauge")> Public Property StepValue() As Integer
        Get
            Return _StepValue
        End Get
        Set(ByVal value As Integer)
            If _StepValue <> value AndAlso value > 0 And value < Math.Abs(_ScaleMax - _ScaleMin) Then _StepValue = value
        End Set
    End Property

    Private _Value As Double
    Private _StepValue As Integer

#End Region

#Region "quality paint"
    ''' <summary>
    ''' Both quality settings are applied by Quality_paint to each Graphics before the background,
    ''' scale and knob are drawn.
    ''' </summary>
    <Description("Качество отображения"), Category("Gauge quality paint")> Public Property CompositingQuality() As CompositingQuality
        Get
            Return _CompositingQuality
        End Get
        Set(ByVal value As CompositingQuality)
            _CompositingQuality = value
            Refresh()
        End Set
    End Property

    <Description("Сглаживание"), Category("Gauge quality paint")> Public Property SmoothingMode() As SmoothingMode
        Get
            Return _SmoothingMode
        End Get
        Set(ByVal value As SmoothingMode)
            _SmoothingMode = value
            Refresh()
        End Set
    End Property
    Private _CompositingQuality As CompositingQuality
    Private _SmoothingMode As SmoothingMode

#End Region

#Region "BackGd"
    ''' <summary>
    ''' Stored with Bright as alpha, whatever alpha the given colour has. The fade runs from this
    ''' colour to LightColor1, so the current ring colour is reset to it and the per-tick increments
    ''' are recomputed.
    ''' </summary>
    <Description("Цвет градиента для фона"), Category("BkGd")> Public Property BkGdGrCol1() As Color
        Get
            Return _BkGdGrCol1
        End Get
        Set(ByVal value As Color)
            _BkGdGrCol1 = Color.FromArgb(_Bright, value.R, value.G, value.B)
            _LightColCurrentr1 = _BkGdGrCol1
            recalc_stepColorLight()
            Refresh()
        End Set
    End Property
    <Description("Цвет градиента для фона"), Category("BkGd")> Public Property BkGdGrCol2() As Color
        Get
            Return _BkGdGrCol2
        End Get
        Set(ByVal value As Color)
            _BkGdGrCol2 = Color.FromArgb(_Bright, value.R, value.G, value.B)
            _LightColCurrentr2 = _BkGdGrCol2
            recalc_stepColorLight()
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' None leaves the background unpainted; Style1 draws three gradient rings.
    ''' </summary>
    Public Enum myBkGdStyle
        None
        Style1
    End Enum
    <Description("Стиль фона"), Category("BkGd")> Public Property BkGdStyle() As myBkGdStyle
        Get
            Return _BkGdStyle
        End Get
        Set(ByVal value As myBkGdStyle)
            _BkGdStyle = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' BkGdWidth, BkGdHeight and BkGdBorderWidth are overwritten from their base figures by
    ''' recalc_values on every resize, so a value set here lasts only until the control is resized.
    ''' </summary>
    <Description("Ширина области фона"), Category("BkGd")> Public Property BkGdWidth() As Integer
        Get
            Return _BkGdWidth
        End Get
        Set(ByVal value As Integer)
            _BkGdWidth = value
            Refresh()
        End Set
    End Property
    <Description("Высота области фона"), Category("BkGd")> Public Property BkGdHeight() As Integer
        Get
            Return _BkGdHeight
        End Get
        Set(ByVal value As Integer)
            _BkGdHeight = value
            Refresh()
        End Set
    End Property
    <Description("Ширина фонового края"), Category("BkGd")> Public Property BkGdBorderWidth() As Integer
        Get
            Return _BkGdBorderWidth
        End Get
        Set(ByVal value As Integer)
            _BkGdBorderWidth = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Target of the fade for the first ring colour; its alpha is replaced by Bright, but only its
    ''' red, green and blue take part in the fade.
    ''' </summary>
    <Description("Цвет градиента для подсветки фона"), Category("BkGd")> Public Property LightColor1() As Color
        Get
            Return _LightColor1
        End Get
        Set(ByVal value As Color)
            _LightColor1 = Color.FromArgb(_Bright, value.R, value.G, value.B)
            recalc_stepColorLight()
            Refresh()
        End Set
    End Property
    <Description("Цвет градиента для подсветки фона"), Category("BkGd")> Public Property LightColor2() As Color
        Get
            Return _LightColor2
        End Get
        Set(ByVal value As Color)
            _LightColor2 = Color.FromArgb(_Bright, value.R, value.G, value.B)
            recalc_stepColorLight()
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Only gates the start of a fade in the knob's mouse handlers; turning it off neither stops a
    ''' fade under way nor restores the background colours.
    ''' </summary>
    <Description("Вкл/Выкл подсветки фона"), Category("BkGd")> Public Property Light() As Boolean
        Get
            Return _Light
        End Get
        Set(ByVal value As Boolean)
            _Light = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Interval of TimerLight, which moves the fade one step per tick, so a full fade lasts
    ''' CountStepLight ticks; the defaults give 10 ticks at interval 10.
    ''' </summary>
    <Description("Интервал таймера подсветки фона"), Category("BkGd")> Public Property IntervalLight() As Integer
        Get
            Return _IntervalLight
        End Get
        Set(ByVal value As Integer)
            _IntervalLight = value
            TimerLight.Interval = value
        End Set
    End Property
    ''' <summary>
    ''' Number of ticks a fade takes. The per-channel increments are divided by it: from DimGray to
    ''' Aqua over 10 steps, red falls by 10.5 and green rises by 15 per tick. Zero makes them
    ''' infinite or NaN, and the next fade tick throws when converting them to colour channels.
    ''' </summary>
    <Description("Количество шагов смены цвета при подсветке фона"), Category("BkGd")> Public Property CountStepLight() As Integer
        Get
            Return _CountStepLight
        End Get
        Set(ByVal value As Integer)
            _CountStepLight = value
            recalc_stepColorLight()
        End Set
    End Property

    Private _BkGdGrCol1, _BkGdGrCol2 As Color
    Private _BkGdStyle As myBkGdStyle
    Private _BkGdWidth, _BkGdHeight, _BkGdBorderWidth As Integer
    Private _LightColor1, _LightColor2 As Color, _LightColCurrentr1, _LightColCurrentr2 As Color
    Private _Light As Boolean
    Private _IntervalLight, _CountStepLight As Integer
    ''' <summary>
    ''' Per-tick change of each channel for ring colours 1 and 2, background minus light divided by
    ''' CountStepLight; the fade subtracts them, so a positive increment lowers that channel toward
    ''' the light colour.
    ''' </summary>
    Dim stepCol1R, stepCol2R As Double
    Dim stepCol1G, stepCol2G As Double
    Dim stepCol1B, stepCol2B As Double
#End Region
#Region "GaugeScale"
    ''' <summary>
    ''' Swaps the ends of the scale: normally ScaleMin sits at the lower left and ScaleMax at the
    ''' lower right, and reversed the other way round. The angle is recomputed from Value and copied
    ''' to angleRotateLast, so the next drag measures its jump from the new marker position.
    ''' </summary>
    <Description("Поворот шкалы"), Category("GaugeScale")> Public Property ScaleReverse() As Boolean
        Get
            Return _ScaleReverse
        End Get
        Set(ByVal value As Boolean)
            _ScaleReverse = value
            edit_angleRotate()
            angleRotateLast = angleRotate
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Half the gap at the bottom of the scale, in degrees. The arc and the knob's range run from
    ''' AngleRotateStart to 360 − AngleRotateStart, clockwise from straight down, so 30 leaves a
    ''' 60-degree gap centred at the bottom.
    ''' </summary>
    <Description("Стартовый угол шкалы"), Category("GaugeScale")> Public Property AngleRotateStart() As Integer
        Get
            Return _AngleRotateStart
        End Get
        Set(ByVal value As Integer)
            _AngleRotateStart = value
            edit_angleRotate()
            angleRotateLast = angleRotate
            Refresh()
        End Set
    End Property
    <Description("Цвет цифр на шкале"), Category("GaugeScale")> Public Property ScaleNumberColor() As Color
        Get
            Return _ScaleNumberColor
        End Get
        Set(ByVal value As Color)
            _ScaleNumberColor = value
            Refresh()
        End Set
    End Property
    <Description("Видимость цифр на шкале"), Category("GaugeScale")> Public Property ScaleNumberVisible() As Boolean
        Get
            Return _ScaleNumberVisible
        End Get
        Set(ByVal value As Boolean)
            _ScaleNumberVisible = value
            Refresh()
        End Set
    End Property
    <Description("Ширина рисок шкалы"), Category("GaugeScale")> Public Property ScaleLineWidth() As Integer
        Get
            Return _ScaleLineWidth
        End Get
        Set(ByVal value As Integer)
            _ScaleLineWidth = value
            Refresh()
        End Set
    End Property
    <Description("Ширина линии шкалы"), Category("GaugeScale")> Public Property ScaleArcWidth() As Integer
        Get
            Return _ScaleArcWidth
        End Get
        Set(ByVal value As Integer)
            _ScaleArcWidth = value
            Refresh()
        End Set
    End Property
    <Description("Цвет шкалы"), Category("GaugeScale")> Public Property ScaleColor() As Color
        Get
            Return _ScaleColor
        End Get
        Set(ByVal value As Color)
            _ScaleColor = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' ScaleRadius is where the arc and the inner tick ends lie, and ScaleRadius2 is where the
    ''' outer tick ends lie; like ScaleRadiusText, both are overwritten by recalc_values on every
    ''' resize.
    ''' </summary>
    <Description("Радиус шкалы"), Category("GaugeScale")> Public Property ScaleRadius() As Integer
        Get
            Return _ScaleRadius
        End Get
        Set(ByVal value As Integer)
            _ScaleRadius = value
            Refresh()
        End Set
    End Property
    <Description("Полный радиус шкалы (с учитыванием рисок)"), Category("GaugeScale")> Public Property ScaleRadius2() As Integer
        Get
            Return _ScaleRadius2
        End Get
        Set(ByVal value As Integer)
            _ScaleRadius2 = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Spacing of ticks and numbers. A value is stored only if it is smaller than ScaleMax −
    ''' ScaleMin, so it must be set after the range; the range is not checked against it again
    ''' later.
    ''' </summary>
    <Description("Интервал значений"), Category("GaugeScale")> Public Property ScaleInterval() As Double
        Get
            Return _ScaleInterval
        End Get
        Set(ByVal value As Double)
            If value < _ScaleMax - _ScaleMin Then
                _ScaleInterval = value
                Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer ends of the scale; Value is clamped to them only when it is set. Changing them
    ''' repaints but neither re-clamps Value nor recomputes the marker angle.
    ''' </summary>
    <Description("Максимальное значение"), Category("GaugeScale")> Public Property ScaleMax() As Integer
        Get
            Return _ScaleMax
        End Get
        Set(ByVal value As Integer)
            _ScaleMax = value
            Refresh()
        End Set
    End Property
    <Description("Минимальное значение"), Category("GaugeScale")> Public Property ScaleMin() As Integer
        Get
            Return _ScaleMin
        End Get
        Set(ByVal value As Integer)
            _ScaleMin = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' None draws no ticks or numbers; Style1 turns each number along the circle, and Style2 keeps
    ''' the numbers upright and shifts them by quadrant.
    ''' </summary>
    Public Enum myScaleStyle
        None
        Style1
        Style2
    End Enum
    <Description("Стиль"), Category("GaugeScale")> Public Property ScaleStyle() As myScaleStyle
        Get
            Return _ScaleStyle
        End Get
        Set(ByVal value As myScaleStyle)
            _ScaleStyle = value
            Refresh()
        End Set
    End Property
    <Description("Размер шрифта"), Category("GaugeScale")> Public Property ScaleSizeFont() As Single
        Get
            Return _ScaleSizeFont
        End Get
        Set(ByVal value As Single)
            _ScaleSizeFont = value
            Refresh()
        End Set
    End Property
    <Description("Радиус рисования значений шкалы"), Category("GaugeScale")> Public Property ScaleRadiusText() As Integer
        Get
            Return _ScaleRadiusText
        End Get
        Set(ByVal value As Integer)
            _ScaleRadiusText = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' ScaleLightColor marks the number nearest Value while the knob is pressed, or at all times
    ''' with ScaleLightCurrentValue; ScaleLight has to be on in both cases.
    ''' </summary>
    <Description("Цвет подсветки значений шкалы"), Category("GaugeScale")> Public Property ScaleLightColor() As Color
        Get
            Return _ScaleLightColor
        End Get
        Set(ByVal value As Color)
            _ScaleLightColor = value
            Refresh()
        End Set
    End Property

    <Description("Вкл/Выкл подсветки значений шкалы"), Category("GaugeScale")> Public Property ScaleLight() As Boolean
        Get
            Return _ScaleLight
        End Get
        Set(ByVal value As Boolean)
            _ScaleLight = value
            Refresh()
        End Set
    End Property
    <Description("Вкл/Выкл подсветки ближайшего текущего значения шкалы"), Category("GaugeScale")> Public Property ScaleLightCurrentValue() As Boolean
        Get
            Return _ScaleLightCurrentValue
        End Get
        Set(ByVal value As Boolean)
            _ScaleLightCurrentValue = value
            Refresh()
        End Set
    End Property
    Private _ScaleStyle As myScaleStyle
    Private _ScaleRadius, _ScaleRadius2, _ScaleMin, _ScaleMax As Integer
    Private _ScaleInterval As Double, _ScaleColor As Color
    Private _ScaleArcWidth, _ScaleLineWidth As Integer
    Private _ScaleNumberVisible As Boolean
    Private _ScaleNumberColor As Color
    Private _ScaleSizeFont As Single
    Private _ScaleRadiusText As Integer
    Private _ScaleReverse As Boolean
    Private _AngleRotateStart As Integer
    Private _ScaleLightColor As Color
    Private _ScaleLight As Boolean
    Private _ScaleLightCurrentValue As Boolean

#End Region

#Region "Marker"
    <Description("Высота маркера"), Category("Marker")> Public Property MarkerHeight() As Integer
        Get
            Return _MarkerHeight
        End Get
        Set(ByVal value As Integer)
            _MarkerHeight = value
            Refresh()
        End Set
    End Property
    <Description("Ширина маркера"), Category("Marker")> Public Property MarkerWidth() As Integer
        Get
            Return _MarkerWidth
        End Get
        Set(ByVal value As Integer)
            _MarkerWidth = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Distance from the knob centre to the centre of the marker; like the marker sizes, it is
    ''' overwritten by recalc_values with 36 × kZoom.
    ''' </summary>
    <Description("Позиция маркера"), Category("Marker")> Public Property MarkerPosition() As Integer
        Get
            Return _MarkerPosition
        End Get
        Set(ByVal value As Integer)
            _MarkerPosition = value
            Refresh()
        End Set
    End Property
    <Description("Стиль градиента маркера"), Category("Marker")> Public Property MarkerGradientStyle() As myGradientStyle
        Get
            Return _MarkerGradientStyle
        End Get
        Set(ByVal value As myGradientStyle)
            _MarkerGradientStyle = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Circle and Diamond fill a MarkerWidth × MarkerHeight box; Style1 is a bar along the radius.
    ''' </summary>
    Public Enum myMarkerStyle
        Circle
        Diamond
        Style1
    End Enum

    <Description("Стиль маркера"), Category("Marker")> Public Property MarkerStyle() As myMarkerStyle
        Get
            Return _MarkerStyle
        End Get
        Set(ByVal value As myMarkerStyle)
            _MarkerStyle = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' The light pair replaces MarkerColor1/2 while the pointer is over the knob or the knob is
    ''' pressed, if MarkerLight is on.
    ''' </summary>
    <Description("Цвет подсветки маркера"), Category("Marker")> Public Property MarkerLightColor1() As Color
        Get
            Return _MarkerLightColor1
        End Get
        Set(ByVal value As Color)
            _MarkerLightColor1 = value
            Refresh()
        End Set
    End Property
    <Description("Цвет подсветки маркера"), Category("Marker")> Public Property MarkerLightColor2() As Color
        Get
            Return _MarkerLightColor2
        End Get
        Set(ByVal value As Color)
            _MarkerLightColor2 = value
            Refresh()
        End Set
    End Property

    <Description("Цвет маркера"), Category("Marker")> Public Property MarkerColor1() As Color
        Get
            Return _MarkerColor1
        End Get
        Set(ByVal value As Color)
            _MarkerColor1 = value
            Refresh()
        End Set
    End Property
    <Description("Цвет маркера"), Category("Marker")> Public Property MarkerColor2() As Color
        Get
            Return _MarkerColor2
        End Get
        Set(ByVal value As Color)
            _MarkerColor2 = value
            Refresh()
        End Set
    End Property

    <Description("Вкл/Выкл подсветки маркера"), Category("Marker")> Public Property MarkerLight() As Boolean
        Get
            Return _MarkerLight
        End Get
        Set(ByVal value As Boolean)
            _MarkerLight = value
            Refresh()
        End Set
    End Property

    Private _MarkerStyle As myMarkerStyle
    Private _MarkerWidth, _MarkerHeight, _MarkerPosition As Integer
    Private _MarkerGradientStyle As myGradientStyle
    Private _MarkerLightColor1 As Color, _MarkerLightColor2 As Color, _MarkerLight As Boolean
    Private _MarkerColor1 As Color, _MarkerColor2 As Color
#End Region

#Region "Knob"
    ''' <summary>
    ''' Accepted only if not larger than KnobRadius, otherwise ignored; recalc_values sets it to 28
    ''' × kZoom against a knob radius of 45 × kZoom.
    ''' </summary>
    <Description("Радиус колпачка"), Category("Knob")> Public Property CapRadius() As Integer
        Get
            Return _CapRadius
        End Get
        Set(ByVal value As Integer)
            If value <= _KnobRadius Then
                _CapRadius = value
                Refresh()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Resizes the Knob box to a square of twice the radius and moves it by half the change so its
    ''' centre stays put: a 90-wide box given radius 40 becomes 80 wide and shifts 5 pixels right
    ''' and down. The next resize of the control replaces the radius with 45 × kZoom.
    ''' </summary>
    <Description("Радиус кнопки"), Category("Knob")> Public Property KnobRadius() As Integer
        Get
            Return _KnobRadius
        End Get
        Set(ByVal value As Integer)
            _KnobRadius = value
            Knob.Location = New Point(Knob.Location.X + (Knob.Width - _KnobRadius * 2) / 2, Knob.Location.Y + (Knob.Width - _KnobRadius * 2) / 2)
            Knob.Width = _KnobRadius * 2
            Knob.Height = _KnobRadius * 2
            Refresh()
        End Set
    End Property
    Public Enum myCapReflection
        Circle
        Blik
    End Enum
    <Browsable(False), Description("Стиль градиента колпачка"), Category("Knob")> Public Property CapReflection() As myCapReflection
        Get
            Return _CapReflection
        End Get
        Set(ByVal value As myCapReflection)
            _CapReflection = value
            Refresh()
        End Set
    End Property
    Public Enum myKnobStyle
        Circle
        Style1
    End Enum
    <Description("Стиль кнопки"), Category("Knob")> Public Property KnobStyle() As myKnobStyle
        Get
            Return _KnobStyle
        End Get
        Set(ByVal value As myKnobStyle)
            _KnobStyle = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' All paints body and cap, Cap only the cap, Knob only the body; the marker is painted in
    ''' every case.
    ''' </summary>
    Public Enum myKnobVisibleStyle
        All
        Cap
        Knob
    End Enum

    <Description("Стиль кнопки"), Category("Knob")> Public Property KnobVisibleStyle() As myKnobVisibleStyle
        Get
            Return _KnobVisibleStyle
        End Get
        Set(ByVal value As myKnobVisibleStyle)
            _KnobVisibleStyle = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' create_brush takes a myGradientStyle, and CapGradientStyle reaches it converted by number,
    ''' so these members must stay in the same order as myGradientStyle.
    ''' </summary>
    Public Enum myInnerGradientStyle
        Center
        Horizontal
        Vertical
        GradationsGray
    End Enum
    <Description("Стиль градиента колпачка"), Category("Knob")> Public Property CapGradientStyle() As myInnerGradientStyle
        Get
            Return _CapGradientStyle
        End Get
        Set(ByVal value As myInnerGradientStyle)
            _CapGradientStyle = value
            Refresh()
        End Set
    End Property
    Public Enum myGradientStyle
        Center
        Horizontal
        Vertical
        GradationsGray
    End Enum
    <Description("Стиль градиента кнопки"), Category("Knob")> Public Property KnobGradientStyle() As myGradientStyle
        Get
            Return _KnobGradientStyle
        End Get
        Set(ByVal value As myGradientStyle)
            _KnobGradientStyle = value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Outline of the knob body only, drawn with a one-pixel pen in KnobDrawColor.
    ''' </summary>
    <Description("Рисовать контур"), Category("Knob")> Public Property KnobDrawContur() As Boolean
        Get
            Return _KnobDrawContur
        End Get
        Set(ByVal value As Boolean)
            _KnobDrawContur = value
            Refresh()
        End Set
    End Property
    <Description("Цвет контура"), Category("Knob")> Public Property KnobDrawColor() As Color
        Get
            Return _KnobDrawColor
        End Get
        Set(ByVal value As Color)
            _KnobDrawColor = value
            Refresh()
        End Set
    End Property

    Private _KnobVisibleStyle As myKnobVisibleStyle
    Private _CapGradientStyle As myInnerGradientStyle
    Private _CapReflection As myCapReflection
    Private _KnobStyle As myKnobStyle
    Private _KnobGradientStyle As myGradientStyle
    Private _KnobDrawContur As Boolean
    Private _KnobDrawColor As Color
    Private _CapRadius As Integer, _KnobRadius As Integer

#End Region

#Region "Gauge"

    ''' <summary>
    ''' Reads the knob radius from the designer size of the Knob box, places the marker for the
    ''' current Value and shows Value in the label; flagLoad makes its callers run it once.
    ''' </summary>
    Private Sub load_value()
        flagLoad = True
        _KnobRadius = Knob.Width / 2
        edit_angleRotate()
        angleRotateLast = angleRotate
        Knob.Cursor = Cursors.Hand
        Label.Text = _Value.ToString
        Label.Update()
    End Sub

    Public Sub New()
        ' Base figures for the 150 x 150 control; recalc_values scales them by kZoom. They and
        ' the scale range come first: under Mono the designer's font scaling already resizes the
        ' control inside InitializeComponent, and Gauge_Resize needs them.
        _constSize = 150
        _constBkGdWidth = 150
        _constBkGdHeight = 150
        _constBkGdBorderWidth = 20
        _constScaleRadius = 48
        _constScaleRadius2 = 53
        _constScaleRadiusText = 55
        _constKnobRadius = 45
        _constCapRadius = 28
        _constMarkerWidth = 8
        _constMarkerHeight = 8
        _constMarkerPosition = 36
        _constLocationLabel = New Point(62, 127)
        _constSizeLabel = New Size(26, 15)
        _constLabelSizeFont = 9
        ScaleMax = 100
        InitializeComponent()

        ' Under Mono the box still covers its corners outside Knob.Region; a transparent back
        ' shows the scale there.
        Knob.BackColor = Color.Transparent
        _PasswordSizeFont = 14
        MyPassword = "<LICENSE_PASSWORD>"

        ' Bright comes before the colours, which take it as their alpha, and the scale range
        ' before everything that divides by it.
        Bright = 255
        CountStepLight = 10
        IntervalLight = 10
        BkGdGrCol1 = Color.DimGray
        BkGdGrCol2 = Color.WhiteSmoke
        LightColor1 = Color.Aqua
        LightColor2 = Color.Blue
        Light = True
        BkGdStyle = myBkGdStyle.Style1
        ScaleMin = 0
        ScaleInterval = 10
        ' StepValue's setter only keeps a step below the range width, so it comes after ScaleMax
        ' and ScaleMin; against 0..100, the 5 is kept.
        StepValue = 5
        AngleRotateStart = 30
        ScaleStyle = myScaleStyle.Style1
        ScaleColor = Color.Black
        ScaleLineWidth = 1
        ScaleArcWidth = 1
        ScaleNumberVisible = True
        ScaleNumberColor = Color.Black
        ScaleSizeFont = 6
        ScaleLightColor = Color.Red
        ScaleLight = True
        GradientColor1 = Color.DimGray
        GradientColor2 = Color.Gainsboro
        KnobDrawContur = True
        KnobDrawColor = Color.Black
        CapGradientStyle = myInnerGradientStyle.Vertical
        CapReflection = myCapReflection.Blik
        MarkerColor1 = Color.Black
        MarkerColor2 = Color.DimGray
        MarkerLightColor1 = Color.OrangeRed
        MarkerLightColor2 = Color.Yellow
        MarkerLight = True
        VisibleLabel = True
        ' Takes the designer's label font; recalc_values below then puts a scaled copy on the
        ' Label, while FontLabel keeps returning this one.
        FontLabel = Label.Font
        ForeColorLabel = Color.Black
        BackColorLabel = Color.Transparent
        CompositingQuality = CompositingQuality.HighQuality
        SmoothingMode = SmoothingMode.HighQuality
        GammaCorrection = True
        ' Lays everything out for the current size, overwriting the radii and marker sizes from
        ' the base figures.
        recalc_values()
    End Sub

    ''' <summary>
    ''' Scales every size from its base figure by kZoom = Width / 150, so a 300 wide control
    ''' gets a knob radius of 90. The knob stays centred.
    ''' </summary>
    Private Sub recalc_values()
        kZoom = Me.Width / _constSize
        _BkGdWidth = _constBkGdWidth * kZoom
        _BkGdHeight = _constBkGdHeight * kZoom
        _BkGdBorderWidth = _constBkGdBorderWidth * kZoom
        _ScaleRadius = _constScaleRadius * kZoom
        _ScaleRadius2 = _constScaleRadius2 * kZoom
        _ScaleRadiusText = _constScaleRadiusText * kZoom
        _KnobRadius = _constKnobRadius * kZoom
        _CapRadius = _constCapRadius * kZoom
        _MarkerWidth = _constMarkerWidth * kZoom
        _MarkerHeight = _constMarkerHeight * kZoom
        _MarkerPosition = _constMarkerPosition * kZoom
        ' Centres the knob box: at 150 pixels the radius is 45 and the box covers (30, 30) to
        ' (120, 120).
        Knob.Bounds = New Rectangle(Me.Width / 2 - _KnobRadius, Me.Height / 2 - _KnobRadius, _KnobRadius * 2, _KnobRadius * 2)
        _LocationLabel = New Point(_constLocationLabel.X * kZoom, _constLocationLabel.Y * kZoom)
        _SizeLabel = New Size(_constSizeLabel.Width * kZoom, _constSizeLabel.Height * kZoom)
        Label.Bounds = New Rectangle(_LocationLabel, _SizeLabel)
        ' Rebuilt from the 9-point base each time, keeping the Label's current family and style,
        ' so the size doesn't compound over repeated resizes.
        Label.Font = New Font(Label.Font.FontFamily, CSng(_constLabelSizeFont * kZoom), Label.Font.Style)
        ' Gauge_Resize compares the next width with this to tell which side the user changed.
        WF = Me.Width
        Refresh()
    End Sub

    Private Sub Quality_paint(ByVal g As Graphics)
        g.CompositingQuality = _CompositingQuality
        g.SmoothingMode = _SmoothingMode
    End Sub
    ''' <summary>
    ''' Handles both Load and DoubleClick; once flagLoad is set by the first run, a double click
    ''' changes nothing.
    ''' </summary>
    Private Sub Gauge_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load, Me.DoubleClick
        If Not flagLoad Then
            load_value()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the control square. If the width differs from the one recorded at the last layout, the
    ''' width was changed and the height follows; otherwise the width follows the height. Going from
    ''' 150 to 200 wide sets Height to 200, which raises Resize again; that nested call finds the
    ''' sides equal and lays out, and the outer call then lays out once more.
    ''' </summary>
    Private Sub Gauge_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        If Me.Width <> Me.Height Then
            If WF <> Me.Width Then
                Me.Height = Me.Width
            Else
                Me.Width = Me.Height
            End If
        End If
        If Not flagLoad Then
            load_value()
        End If
        recalc_values()
    End Sub

    ''' <summary>
    ''' The ring goes first so the ticks and numbers lie over it; the Knob child paints itself
    ''' separately in Knob_Paint.
    ''' </summary>
    Private Sub Gauge_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        create_BkGd(e.Graphics)
        create_scale(e.Graphics)
        If MyPassword <> _Password Then
            ' The DEMO size is worked out as the scale numbers' size is: points times kZoom,
            ' turned into pixels with the vertical DPI, then measured as a path so the word can be
            ' placed near the centre.
            Dim fontDemo As New Font("Times New Roman", CSng(_PasswordSizeFont * kZoom), FontStyle.Bold)
            Dim dDemo As Single = Me.CreateGraphics.DpiY * fontDemo.SizeInPoints / 72
            fontDemo = New Font("Times New Roman", dDemo, FontStyle.Bold)
            Dim path As New Drawing2D.GraphicsPath
            path.AddString("DEMO", fontDemo.FontFamily, fontDemo.Style, dDemo, New PointF(0, 0), StringFormat.GenericDefault)
            Dim rectText As RectangleF = path.GetBounds
            e.Graphics.DrawString("DEMO", fontDemo, Drawing.Brushes.Red, Me.Width / 2 - rectText.Width / 2 - rectText.X - rectText.X - rectText.X - rectText.X, Me.Height / 2 - rectText.Height / 2 - rectText.Y - rectText.Y)
        End If
    End Sub

    ''' <summary>
    ''' Each ring path holds two ellipses; with the default alternate fill mode the inner one is a
    ''' hole, so FillPath paints only the band between them. The three bands are filled in order,
    ''' each over the last, and the second runs its gradient with the colours swapped against the
    ''' other two.
    ''' </summary>
    Private Sub create_BkGd(ByVal g As Graphics)
        Quality_paint(g)
        Dim p As New GraphicsPath
        Select Case _BkGdStyle
            Case myBkGdStyle.None

            Case myBkGdStyle.Style1

                ' Band 1 spans the whole background ellipse down to an inset of half the border:
                ' at 150 pixels with border 20, radii 75 to 65.
                p.AddEllipse(New RectangleF(CSng(Me.Width / 2 - _BkGdWidth / 2), CSng(Me.Height / 2 - _BkGdHeight / 2), CSng(_BkGdWidth), CSng(_BkGdHeight)))
                p.AddEllipse(New RectangleF(CSng(Me.Width / 2 - _BkGdWidth / 2 + _BkGdBorderWidth / 2), CSng(Me.Height / 2 - _BkGdHeight / 2 + _BkGdBorderWidth / 2), CSng(_BkGdWidth - _BkGdBorderWidth), CSng(_BkGdHeight - _BkGdBorderWidth)))
                ' The gradient runs diagonally across the band's bounds, from _LightColCurrentr1
                ' at the top left to _LightColCurrentr2 at the bottom right; these hold the
                ' background colours at rest and the faded colours during a fade.
                Dim point1 As New Point(p.GetBounds.X, p.GetBounds.Y), point2 As New Point(p.GetBounds.X + p.GetBounds.Width, p.GetBounds.Y + p.GetBounds.Height)

                Dim l1 As New LinearGradientBrush(point1, point2, _LightColCurrentr1, _LightColCurrentr2) 'Light color
                l1.GammaCorrection = _GammaCorrection

                Dim p2 As New GraphicsPath

                ' Band 2 lies within band 1, roughly from radius 67.5 to 71.7 at border 20.
                p2.AddEllipse(New RectangleF(CSng(Me.Width / 2 - _BkGdWidth / 2 + _BkGdBorderWidth / 10), CSng(Me.Height / 2 - _BkGdHeight / 2 + _BkGdBorderWidth / 10), CSng(_BkGdWidth - _BkGdBorderWidth / 3), CSng(_BkGdHeight - _BkGdBorderWidth / 3)))
                p2.AddEllipse(New RectangleF(CSng(Me.Width / 2 - _BkGdWidth / 2 + _BkGdBorderWidth / 2 - _BkGdBorderWidth / 8), CSng(Me.Height / 2 - _BkGdHeight / 2 + _BkGdBorderWidth / 2 - _BkGdBorderWidth / 8), CSng(_BkGdWidth - _BkGdBorderWidth + _BkGdBorderWidth / 4), CSng(_BkGdHeight - _BkGdBorderWidth + _BkGdBorderWidth / 4)))
                Dim point21 As New Point(p2.GetBounds.X, p2.GetBounds.Y), point22 As New Point(p2.GetBounds.X + p2.GetBounds.Width, p2.GetBounds.Y + p2.GetBounds.Height)

                Dim l2 As New LinearGradientBrush(point21, point22, _LightColCurrentr2, _LightColCurrentr1) 'Light color
                l2.GammaCorrection = _GammaCorrection


                Dim p3 As New GraphicsPath
                ' Band 3 is a fixed 5 pixels wide, not scaled by kZoom, just outside the inner
                ' edge of band 1: radii 65 to 70 at 150 pixels.
                p3.AddEllipse(New RectangleF(CSng(Me.Width / 2 - _BkGdWidth / 2 + _BkGdBorderWidth / 2 - 5), CSng(Me.Height / 2 - _BkGdHeight / 2 + _BkGdBorderWidth / 2 - 5), CSng(_BkGdWidth - _BkGdBorderWidth + 10), CSng(_BkGdHeight - _BkGdBorderWidth + 10)))
                p3.AddEllipse(New RectangleF(CSng(Me.Width / 2 - _BkGdWidth / 2 + _BkGdBorderWidth / 2), CSng(Me.Height / 2 - _BkGdHeight / 2 + _BkGdBorderWidth / 2), CSng(_BkGdWidth - _BkGdBorderWidth), CSng(_BkGdHeight - _BkGdBorderWidth)))
                Dim point31 As New Point(p3.GetBounds.X, p3.GetBounds.Y), point32 As New Point(p3.GetBounds.X + p3.GetBounds.Width, p3.GetBounds.Y + p3.GetBounds.Height)

                Dim l3 As New LinearGradientBrush(point31, point32, _LightColCurrentr1, _LightColCurrentr2) 'Light color
                l3.GammaCorrection = _GammaCorrection

                g.FillPath(l1, p)
                g.FillPath(l2, p2)
                g.FillPath(l3, p3)

        End Select
    End Sub

    ''' <summary>
    ''' Ticks are placed with x = centre − r·cos θ and y = centre + r·sin θ, θ starting at 90 +
    ''' AngleRotateStart degrees, which mirrors the GDI+ angle left to right. With start 30 the
    ''' first tick, at 120 degrees, lands at the lower right, and later ones go anticlockwise over
    ''' the top to the lower left; the arc is drawn the other way but covers the same points.
    ''' </summary>
    Private Sub create_scale(ByVal g As Graphics)
        ' Any exception while drawing the scale is caught and dropped: an interval of 0, which the
        ' ScaleInterval setter accepts, makes the tick count infinite and the array bound fail,
        ' leaving the scale undrawn instead of ending the paint.
        Try
            Quality_paint(g)
            Dim fontScale As New Font("Times New Roman", CSng(_ScaleSizeFont * kZoom), FontStyle.Bold)
            ' AddString takes its size in pixels, so the point size, already scaled by kZoom, is
            ' converted with the vertical DPI: 6 points at 96 DPI gives 8 pixels.
            Dim emSize As Single = Me.CreateGraphics.DpiY * fontScale.SizeInPoints / 72
            Dim path As New GraphicsPath
            Select Case _ScaleStyle
                Case myScaleStyle.None

                Case myScaleStyle.Style1
                    ' With start 30 the arc begins at 120 degrees, lower left in GDI+ terms, and
                    ' sweeps 300 degrees clockwise to the lower right, leaving the 60-degree gap
                    ' at the bottom.
                    path.AddArc(CInt(Me.Width / 2) - _ScaleRadius, CInt(Me.Height / 2) - _ScaleRadius, _ScaleRadius * 2, _ScaleRadius * 2, 90 + _AngleRotateStart, 360 - _AngleRotateStart * 2)
                    Dim r1 As Integer = _ScaleRadius, r2 As Integer = _ScaleRadius2
                    Dim angle0 As Double = (90 + _AngleRotateStart) * Math.PI / 180
                    ' Number of intervals. A range of 100 with interval 10 gives 10 intervals and
                    ' 11 ticks; with start 30, angleStep = 300 / 10 = 30 degrees each.
                    Dim NumberMark = Math.Round(Math.Abs(_ScaleMax - _ScaleMin) / _ScaleInterval)
                    Dim angleStep = (360 - _AngleRotateStart * 2) / NumberMark * Math.PI / 180
                    Dim xA = Me.Width / 2, yA = Me.Height / 2
                    ' Two points per tick, the inner end on ScaleRadius and the outer on
                    ' ScaleRadius2; an upper bound of NumberMark × 2 + 1 gives exactly NumberMark
                    ' + 1 pairs, one per tick.
                    Dim tickEnds(NumberMark * 2 + 1) As Point
                    For i As Integer = 0 To NumberMark
                        ' At 150 pixels, the first inner end is 75 − 48·cos 120° = 99 across and
                        ' 75 + 48·sin 120° ≈ 116.6 down, about (99, 117) once converted to whole
                        ' pixels.
                        tickEnds(i * 2).X = xA - r1 * Math.Cos(angle0 + i * angleStep)
                        tickEnds(i * 2).Y = yA + r1 * Math.Sin(angle0 + i * angleStep)

                        tickEnds(i * 2 + 1).X = xA - r2 * Math.Cos(angle0 + i * angleStep)
                        tickEnds(i * 2 + 1).Y = yA + r2 * Math.Sin(angle0 + i * angleStep)
                        g.DrawLine(New Pen(_ScaleColor, _ScaleLineWidth), tickEnds(i * 2).X, tickEnds(i * 2).Y, tickEnds(i * 2 + 1).X, tickEnds(i * 2 + 1).Y)
                    Next

                    g.DrawPath(New Pen(_ScaleColor, _ScaleArcWidth), path)

                    If ScaleNumberVisible Then
                        Dim labelIndex As Integer = 0
                        Dim stepN As Double, minN As Double, maxN As Double
                        ' Numbers are laid out in tick order from the lower right: normally from
                        ' ScaleMax down to ScaleMin, so ScaleMin ends at the lower left, where the
                        ' knob's lowest angle is; reversed, from ScaleMin up.
                        If _ScaleReverse Then
                            stepN = _ScaleInterval
                            minN = _ScaleMin
                            maxN = _ScaleMax
                        Else
                            stepN = -_ScaleInterval
                            minN = _ScaleMax
                            maxN = _ScaleMin
                        End If
                        For i As Double = minN To maxN Step stepN
                            ' Rounding the loop variable also sets where the next step starts, so
                            ' the counter, and the text and highlight test built from it, stay on
                            ' two-decimal values after many fractional steps.
                            i = Math.Round(i, 2)
                            Dim pathMeasure As New GraphicsPath
                            pathMeasure.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(0, 0), StringFormat.GenericDefault)
                            Dim rectText As RectangleF = pathMeasure.GetBounds

                            Dim pathLabel As New GraphicsPath
                            ' Each number is first laid out centred straight below the middle of
                            ' the control, ScaleRadiusText down; subtracting rectText.X cancels
                            ' the blank space AddString leaves before the glyphs.
                            pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(Me.Width / 2 - rectText.Width / 2 - rectText.X, Me.Height / 2 + _ScaleRadiusText), StringFormat.GenericDefault)
                            ' Numbers with an angle between 180 and 360 degrees end up on the
                            ' upper half after the turn below and would read upside down, so they
                            ' are first flipped about their own middle; those at 120 or 420
                            ' degrees, lower right and lower left, need no flip.
                            If ((angle0 + labelIndex * angleStep) * 180 / Math.PI > 180) And ((angle0 + labelIndex * angleStep) * 180 / Math.PI < 360) Then
                                Dim myMatrix As New Drawing2D.Matrix
                                myMatrix.RotateAt(180, New PointF(Me.Width / 2, Me.Height / 2 + _ScaleRadiusText + rectText.Y + rectText.Height / 2))
                                pathLabel.Transform(myMatrix)
                            End If

                            Dim myMatrix2 As New Drawing2D.Matrix
                            ' The turn brings the number from straight below the centre to its
                            ' tick: 450 − θ, so 330 degrees for the first number at θ = 120, which
                            ' GDI+ applies as 30 degrees anticlockwise, toward the lower right.
                            Dim angleText = 360 - (angle0 + labelIndex * angleStep) * 180 / Math.PI + 90
                            Dim center = New PointF(Me.Width / 2, Me.Height / 2)
                            myMatrix2.RotateAt(angleText, center)
                            pathLabel.Transform(myMatrix2)

                            Dim brush As Brush
                            ' Picks the one number nearest Value. When Value lies exactly halfway
                            ' between two numbers both pass the first test, and the second drops
                            ' the one whose successor in loop order is just as close, so the later
                            ' one wins: with interval 10, not reversed, Value 45 highlights 40,
                            ' not 50.
                            If (KnobMouseDown Or _ScaleLightCurrentValue) And Math.Abs(i - Value) <= Math.Abs(stepN) / 2 And Not (Math.Abs(i + stepN - Value) = Math.Abs(stepN) / 2) And _ScaleLight = True Then
                                brush = New SolidBrush(_ScaleLightColor)
                            Else
                                brush = New SolidBrush(_ScaleNumberColor)
                            End If

                            g.FillPath(brush, pathLabel)
                            labelIndex += 1
                        Next
                    End If

                ' Same arc and ticks as Style1; only the numbers differ: they stay upright near
                ' the point ScaleRadiusText out along their angle.
                Case myScaleStyle.Style2
                    path.AddArc(CInt(Me.Width / 2) - _ScaleRadius, CInt(Me.Height / 2) - _ScaleRadius, _ScaleRadius * 2, _ScaleRadius * 2, 90 + _AngleRotateStart, 360 - _AngleRotateStart * 2)
                    Dim r1 As Integer = _ScaleRadius, r2 As Integer = _ScaleRadius2
                    Dim angle0 As Double = (90 + _AngleRotateStart) * Math.PI / 180
                    Dim NumberMark = Math.Round(Math.Abs(_ScaleMax - _ScaleMin) / _ScaleInterval)
                    Dim angleStep = (360 - _AngleRotateStart * 2) / NumberMark * Math.PI / 180
                    Dim xA = Me.Width / 2, yA = Me.Height / 2
                    Dim tickEnds(NumberMark * 2 + 1) As Point
                    For i As Integer = 0 To NumberMark
                        tickEnds(i * 2).X = xA - r1 * Math.Cos(angle0 + i * angleStep)
                        tickEnds(i * 2).Y = yA + r1 * Math.Sin(angle0 + i * angleStep)

                        tickEnds(i * 2 + 1).X = xA - r2 * Math.Cos(angle0 + i * angleStep)
                        tickEnds(i * 2 + 1).Y = yA + r2 * Math.Sin(angle0 + i * angleStep)
                        g.DrawLine(New Pen(_ScaleColor, _ScaleLineWidth), tickEnds(i * 2).X, tickEnds(i * 2).Y, tickEnds(i * 2 + 1).X, tickEnds(i * 2 + 1).Y)
                    Next

                    g.DrawPath(New Pen(_ScaleColor, _ScaleArcWidth), path)

                    If ScaleNumberVisible Then
                        Dim labelIndex As Integer = 0
                        Dim stepN As Double, minN As Double, maxN As Double
                        If _ScaleReverse Then
                            stepN = _ScaleInterval
                            minN = _ScaleMin
                            maxN = _ScaleMax
                        Else
                            stepN = -_ScaleInterval
                            minN = _ScaleMax
                            maxN = _ScaleMin
                        End If

                        For i As Double = minN To maxN Step stepN
                            i = Math.Round(i, 2)

                            ' Anchor on the same mirrored circle as the ticks: θ between 90 and
                            ' 180 is lower right, 180 to 270 upper right, 270 to 360 upper left,
                            ' and above 360 lower left.
                            Dim centerX = xA - _ScaleRadiusText * Math.Cos(angle0 + labelIndex * angleStep)
                            Dim centerY = yA + _ScaleRadiusText * Math.Sin(angle0 + labelIndex * angleStep)

                            Dim pathMeasure As New GraphicsPath
                            pathMeasure.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(0, 0), StringFormat.GenericDefault)
                            Dim rectText As RectangleF = pathMeasure.GetBounds

                            Dim pathLabel As New GraphicsPath

                            ' The exact tests at 90, 180, 270 and 360, and the open ranges between
                            ' them, cover every angle from 90 up exactly once, and with
                            ' AngleRotateStart not negative no angle falls below 90. The offsets
                            ' keep right-half numbers roughly centred on their anchor and put
                            ' left-half numbers to its left.
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI = 360 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX - rectText.Width - rectText.X - rectText.Width / 2 - rectText.X / 2, centerY - rectText.Height - rectText.Y / 2), StringFormat.GenericDefault)
                            End If
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI = 180 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX, centerY - rectText.Height - rectText.Y / 2), StringFormat.GenericDefault)
                            End If
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI = 270 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX - rectText.Width - rectText.X / 2, centerY - rectText.Height - rectText.Y - rectText.Height / 2 - rectText.Y), StringFormat.GenericDefault)
                            End If
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI = 90 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX - rectText.Width + rectText.X / 2, centerY), StringFormat.GenericDefault)
                            End If
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI > 360 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX - rectText.Width - rectText.X - rectText.Width / 2 - rectText.X / 2, centerY - rectText.Height - rectText.Y / 2), StringFormat.GenericDefault)
                            End If
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI > 90 And (angle0 + labelIndex * angleStep) * 180 / Math.PI < 180 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX - rectText.Width + rectText.X + rectText.Width / 2 + rectText.X / 2, centerY - rectText.Height - rectText.Y / 2), StringFormat.GenericDefault)
                            End If
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI > 180 And (angle0 + labelIndex * angleStep) * 180 / Math.PI < 270 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX - rectText.Width + rectText.X + rectText.Width / 2 + rectText.X / 2, centerY - rectText.Height - rectText.Y / 2), StringFormat.GenericDefault)
                            End If
                            If (angle0 + labelIndex * angleStep) * 180 / Math.PI > 270 And (angle0 + labelIndex * angleStep) * 180 / Math.PI < 360 Then
                                pathLabel.AddString(i.ToString, fontScale.FontFamily, fontScale.Style, emSize, New PointF(centerX - rectText.Width - rectText.X - rectText.Width / 2 - rectText.X / 2, centerY - rectText.Height - rectText.Y / 2), StringFormat.GenericDefault)
                            End If

                            Dim brush As Brush
                            If (KnobMouseDown Or _ScaleLightCurrentValue) And Math.Abs(i - Value) <= Math.Abs(stepN) / 2 And Not (Math.Abs(i + stepN - Value) = Math.Abs(stepN) / 2) And _ScaleLight = True Then
                                brush = New SolidBrush(_ScaleLightColor)
                            Else
                                brush = New SolidBrush(_ScaleNumberColor)
                            End If
                            g.FillPath(brush, pathLabel)
                            labelIndex += 1
                        Next
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' The knob box paints itself, then, without the matching password, the same DEMO text centred
    ''' on the knob.
    ''' </summary>
    Private Sub Knob_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Knob.Paint
        create_Knob(e.Graphics)
        If MyPassword <> _Password Then
            Dim fontDemo As New Font("Times New Roman", CSng(_PasswordSizeFont * kZoom), FontStyle.Bold)
            Dim dDemo As Single = Me.CreateGraphics.DpiY * fontDemo.SizeInPoints / 72
            fontDemo = New Font("Times New Roman", dDemo, FontStyle.Bold)
            Dim path As New Drawing2D.GraphicsPath
            path.AddString("DEMO", fontDemo.FontFamily, fontDemo.Style, dDemo, New PointF(0, 0), StringFormat.GenericDefault)
            Dim rectText As RectangleF = path.GetBounds
            e.Graphics.DrawString("DEMO", fontDemo, Drawing.Brushes.Red, Knob.Width / 2 - rectText.Width / 2 - rectText.X - rectText.X - rectText.X - rectText.X, Knob.Height / 2 - rectText.Height / 2 - rectText.Y - rectText.Y)
        End If

    End Sub

    ''' <summary>
    ''' Paints the knob box: the body, the cap with its reflection, and the marker at angleRotate.
    ''' </summary>
    Private Sub create_Knob(ByVal g As Graphics)
        Quality_paint(g)
        ' Centre of the knob box in its own coordinates; every knob part is placed around it.
        Dim xc As Single = Knob.Width / 2, yc As Single = Knob.Height / 2
        ' One pixel inside the circle, as for the Slider's regulator, so the corners of the box
        ' show what lies underneath.
        Dim clipPath As New GraphicsPath
        clipPath.AddEllipse(0, 0, Knob.Width - 1, Knob.Height - 1)
        Knob.Region = New Region(clipPath)

        If _KnobVisibleStyle <> myKnobVisibleStyle.Cap Then
            Dim knobPath As New GraphicsPath
            If _KnobStyle = myKnobStyle.Style1 Then
                ' A ribbed rim: 48 corners alternating between the full radius and 0.9 of it.
                Dim p(47) As PointF
                For i As Integer = 0 To 47
                    ' With a 90-pixel box, xc is 45 and the corners alternate between radius 44
                    ' and 39.6, 7.5 degrees apart.
                    Dim r As Single = (xc - 1) * If(i Mod 2 = 0, 1, 0.9)
                    p(i) = New PointF(xc + r * Math.Cos(i * Math.PI / 24), yc + r * Math.Sin(i * Math.PI / 24))
                Next
                knobPath.AddPolygon(p)
            Else
                knobPath.AddEllipse(0, 0, Knob.Width - 1, Knob.Height - 1)
            End If
            ' The brush spans the bounds of the shape it fills, so the gradient covers the body
            ' whatever its size.
            g.FillPath(create_brush(knobPath, _KnobGradientStyle, _GradientColor1, _GradientColor2), knobPath)
            If _KnobDrawContur Then g.DrawPath(New Pen(_KnobDrawColor), knobPath)
        End If

        If _KnobVisibleStyle <> myKnobVisibleStyle.Knob Then
            Dim capPath As New GraphicsPath
            ' The cap is a circle of CapRadius around the same centre, painted over the body.
            capPath.AddEllipse(xc - _CapRadius, yc - _CapRadius, _CapRadius * 2.0F, _CapRadius * 2.0F)
            ' The knob's colours in reverse order, so the cap stands out from the body.
            g.FillPath(create_brush(capPath, _CapGradientStyle, _GradientColor2, _GradientColor1), capPath)
            ' White at alpha 150 lets the cap colours show through the highlight.
            Dim reflection As New SolidBrush(Color.FromArgb(150, Color.White))
            Select Case _CapReflection
                Case myCapReflection.Circle
                    ' A round highlight in the upper left of the cap.
                    g.FillEllipse(reflection, xc - _CapRadius * 0.6F, yc - _CapRadius * 0.6F, _CapRadius * 0.5F, _CapRadius * 0.5F)
                Case myCapReflection.Blik
                    ' A glare along the upper left rim of the cap.
                    g.DrawArc(New Pen(reflection, _CapRadius * 0.15F), xc - _CapRadius * 0.8F, yc - _CapRadius * 0.8F, _CapRadius * 1.6F, _CapRadius * 1.6F, 190, 70)
            End Select
        End If

        ' The marker is built straight below the centre, at angle 0, and then turned by
        ' angleRotate about the centre; GDI+ turns clockwise, as angleRotate counts.
        Dim markerPath As New GraphicsPath
        ' At 150 pixels the box is 90 wide, so the marker centre starts at (45, 81); angleRotate
        ' 30 swings it toward the lower left, ScaleMin's end of the scale when not reversed.
        Dim ym As Single = yc + _MarkerPosition
        Dim w As Single = _MarkerWidth, h As Single = _MarkerHeight
        Select Case _MarkerStyle
            Case myMarkerStyle.Circle
                markerPath.AddEllipse(xc - w / 2, ym - h / 2, w, h)
            Case myMarkerStyle.Diamond
                markerPath.AddPolygon(New PointF() {New PointF(xc, ym - h / 2), New PointF(xc + w / 2, ym), New PointF(xc, ym + h / 2), New PointF(xc - w / 2, ym)})
            Case myMarkerStyle.Style1
                ' A bar along the radius, half as wide and twice as long as the marker size.
                markerPath.AddRectangle(New RectangleF(xc - w / 4, ym - h, w / 2, h * 2))
        End Select
        Dim myMatrix As New Matrix
        myMatrix.RotateAt(angleRotate, New PointF(xc, yc))
        markerPath.Transform(myMatrix)
        ' Highlighted while the pointer is over the knob or the knob is pressed.
        If _MarkerLight And (bMoveMouse Or KnobMouseDown) Then
            g.FillPath(create_brush(markerPath, _MarkerGradientStyle, _MarkerLightColor1, _MarkerLightColor2), markerPath)
        Else
            g.FillPath(create_brush(markerPath, _MarkerGradientStyle, _MarkerColor1, _MarkerColor2), markerPath)
        End If
    End Sub

    ''' <summary>
    ''' The brush for a knob part. Center puts color2 in the middle and color1, with the Bright
    ''' alpha, at the edge, as on the Slider; GradationsGray ignores both colours.
    ''' </summary>
    Private Function create_brush(ByVal path As GraphicsPath, ByVal style As myGradientStyle, ByVal color1 As Color, ByVal color2 As Color) As Brush
        ' The bounds of the shape fix where the linear gradients start and end.
        Dim rect As RectangleF = path.GetBounds
        Select Case style
            Case myGradientStyle.Center
                Dim b As New PathGradientBrush(path)
                b.CenterColor = color2
                ' A single surround colour serves every point of the path's edge.
                b.SurroundColors = New Color() {Color.FromArgb(_Bright, color1.R, color1.G, color1.B)}
                Return b
            Case myGradientStyle.GradationsGray
                ' The two Gray end colours are overridden by the five-stop blend along the
                ' top-left to bottom-right diagonal.
                Dim b As New LinearGradientBrush(rect, Color.Gray, Color.Gray, LinearGradientMode.ForwardDiagonal)
                Dim blend As New ColorBlend
                blend.Colors = New Color() {Color.DimGray, Color.Gainsboro, Color.Gray, Color.WhiteSmoke, Color.DimGray}
                blend.Positions = New Single() {0, 0.25, 0.5, 0.75, 1}
                b.InterpolationColors = blend
                Return b
            Case Else
                ' Horizontal runs color1 to color2 left to right; Vertical, and any other value
                ' reaching this case, runs top to bottom.
                Dim b As New LinearGradientBrush(rect, color1, color2, If(style = myGradientStyle.Horizontal, LinearGradientMode.Horizontal, LinearGradientMode.Vertical))
                b.GammaCorrection = _GammaCorrection
                Return b
        End Select
    End Function
    ''' <summary>
    ''' True from the first mouse move over the knob until it leaves; it gates the wheel handler,
    ''' the marker highlight, and whether the wheel handler still needs attaching.
    ''' </summary>
    Private bMoveMouse As Boolean

    Private Sub Knob_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Knob.MouseLeave
        bMoveMouse = False
        ' Detached on leave, so the wheel steps Value only while the pointer is over the knob.
        RemoveHandler Knob.MouseWheel, AddressOf Me.Gauge_MouseWheel
        ' Starts the fade back unless it is already heading there; the timer carries on from the
        ' current StepLight, so a leave in the middle of a fade reverses it without a jump.
        If flagLight <> "Leave" And _Light Then
            flagLight = "Leave"
            TimerLight.Enabled = True
        End If
    End Sub

    Private Sub Knob_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Knob.MouseMove
        ' Wheel messages go to the focused control, so the knob takes focus as soon as the pointer
        ' moves over it.
        If Not Knob.Focused Then Knob.Focus()
        ' bMoveMouse is still False only on the first move after entering, so the handler is
        ' attached once per visit and detached in Knob_MouseLeave.
        If Not bMoveMouse Then AddHandler Knob.MouseWheel, AddressOf Me.Gauge_MouseWheel

        bMoveMouse = True
        If KnobMouseDown Then
            EditReg = False
            rotate(e.X, e.Y, False)
            EditReg = True
            ' Repaints the scale on every drag step so the highlighted number follows the pointer.
            If _ScaleLight Then
                Invalidate()
                Me.Update()
            End If

        End If

        ' Armed once per entry: later moves find flagLight already "Move" and leave the timer
        ' alone.
        If flagLight <> "Move" And _Light Then
            flagLight = "Move"
            TimerLight.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' True between MouseDown and MouseUp on the knob; it makes Value's setter leave the angle and
    ''' label to rotate, and it turns on the scale highlight.
    ''' </summary>
    Private KnobMouseDown As Boolean
    ''' <summary>
    ''' angleRotate is the marker angle in whole degrees, clockwise from straight down, kept within
    ''' AngleRotateStart..360 − AngleRotateStart; angleRotateLast is the angle after the previous
    ''' rotate, used to spot jumps across the bottom gap.
    ''' </summary>
    Dim angleRotate As Integer
    Dim angleRotateLast As Integer

    Private Sub Knob_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Knob.MouseDown

        ' Set before rotate so that the Value setter leaves angleRotate and the label to rotate,
        ' and so that the scale highlight turns on.
        KnobMouseDown = True
        Knob.Cursor = Cursors.Hand
        EditReg = False
        ' click = True lets the knob jump straight to where it was pressed, even more than 180
        ' degrees from the marker.
        rotate(e.X, e.Y, True)
        EditReg = True
    End Sub

    Private Sub Knob_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Knob.MouseUp
        Knob.Cursor = Cursors.Hand
        KnobMouseDown = False
        ' Repaints the control and the knob without the drag-only highlights: the scale number
        ' stays highlighted only with ScaleLightCurrentValue, and the marker only while the
        ' pointer stays over the knob.
        Refresh()
    End Sub
    Dim EditReg As Boolean
    ''' <summary>
    ''' Turns a pointer position in knob coordinates into a marker angle and a Value. With a
    ''' 90-pixel knob, start 30 and range 0..100, pointer (80, 60) is 67 degrees from straight down
    ''' on the right, so the angle is 360 − 67 = 293 and Value = (293 − 30) × 100 / 300 ≈ 87.67,
    ''' rounded to 88.
    ''' </summary>
    Private Sub rotate(ByVal x As Integer, ByVal y As Integer, ByVal click As Boolean)
        Dim x0 = Knob.Width / 2
        Dim y0 = Knob.Height / 2
        ' The pointer exactly on the centre gives no angle, so the knob stays where it is.
        If x = x0 And y = y0 Then Exit Sub
        angleRotate = angleGR(x0, y0, x0, Knob.Height, x, y)
        ' angleGR gives 0..180 on either side of straight down; a pointer right of centre gets 360
        ' minus that, so angles grow clockwise from the bottom, through the left and top, to the
        ' lower right.
        If x > (Knob.Width / 2) Then angleRotate = 360 - angleRotate
        ' Clamps into the scale's span; a pointer in the bottom gap lands on the nearer end.
        If Me.angleRotate > 360 - _AngleRotateStart Then Me.angleRotate = 360 - Me._AngleRotateStart
        If Me.angleRotate < Me._AngleRotateStart Then Me.angleRotate = _AngleRotateStart

        ' While dragging, a jump of more than 180 degrees means the pointer crossed the bottom
        ' gap, from 330 on the right to 30 on the left for example; the marker stays where it was
        ' instead of wrapping from one end to the other.
        If Math.Abs(angleRotateLast - Me.angleRotate) > 180 And Not click Then
            Me.angleRotate = angleRotateLast
        Else
            If Math.Abs(angleRotateLast - Me.angleRotate) < 180 Or click Then
                ' Strictly inside the span, the value comes from the angle; at either end, the
                ' code below sets the exact end value instead, and only if Value isn't there
                ' already, so holding the pointer in the gap doesn't raise ValueChanged on every
                ' move.
                If Me.angleRotate < 360 - Me._AngleRotateStart And Me.angleRotate > Me._AngleRotateStart Then
                    Knob.Invalidate()
                    Knob.Update()
                    Dim digits As Integer = 0
                    ' Intervals below 1 keep one decimal; others give whole numbers.
                    If Me._ScaleInterval < 1 Then digits = 1 Else digits = 0

                    ' The inverse of edit_angleRotate: with start 30 and 0..100, angle 180 gives
                    ' (180 − 30) × 100 / 300 = 50.
                    Value = Math.Round((angleRotate - Me._AngleRotateStart) * Math.Abs(_ScaleMax - _ScaleMin) / (360 - Me._AngleRotateStart * 2) + Me._ScaleMin, digits)

                    ' Value is assigned a second time here, so ValueChanged is raised twice for
                    ' one move when ScaleReverse is on. The mirror keeps ScaleMin: with 10..100,
                    ' 82 becomes 28.
                    If Me.ScaleReverse = True Then
                        Value = Me._ScaleMax + Me._ScaleMin - Value
                    End If
                Else
                    ' The high-angle end, which is ScaleMax, or ScaleMin when reversed.
                    If Me.angleRotate >= 360 - Me._AngleRotateStart And Value <> If(Me.ScaleReverse, _ScaleMin, _ScaleMax) Then
                        Me.angleRotate = 360 - Me._AngleRotateStart
                        Knob.Invalidate()
                        Knob.Update()
                        If Me.ScaleReverse = True Then
                            Value = Me._ScaleMin
                        Else
                            Value = Me._ScaleMax
                        End If

                    End If
                    If Me.angleRotate <= Me._AngleRotateStart And Value <> If(Me.ScaleReverse, _ScaleMax, _ScaleMin) Then
                        Me.angleRotate = Me._AngleRotateStart
                        Knob.Invalidate()
                        Knob.Update()
                        If Me.ScaleReverse = True Then
                            Value = Me._ScaleMax
                        Else
                            Value = Me._ScaleMin
                        End If

                    End If
                End If
            End If
        End If
        ' Written here because the Value setter skips the label while the knob is pressed.
        Label.Text = _Value.ToString
        Label.Update()
        ' Recorded on every call, including a refused jump, where it equals the old angle.
        angleRotateLast = angleRotate
    End Sub

    Private Sub edit_angleRotate()
        ' With the same settings, Value 50 gives 50 * 300 / 100 + 30 = 180. ScaleMax must differ
        ' from ScaleMin. The result is stored in an Integer, so it is rounded to whole degrees.
        ' With ScaleReverse, ScaleMax sits at AngleRotateStart, as rotate maps it.
        angleRotate = If(_ScaleReverse, _ScaleMax - _Value, _Value - _ScaleMin) * (360 - Me._AngleRotateStart * 2) / Math.Abs(_ScaleMax - _ScaleMin) + _AngleRotateStart
    End Sub
    Function angleGR(ByVal xc, ByVal yc, ByVal x0, ByVal y0, ByVal x, ByVal y) As Double

        Dim a = distance(xc, yc, x, y)
        Dim b = distance(x, y, x0, y0)
        Dim c = distance(xc, yc, x0, y0)
        ' Law of cosines: this is the angle at (xc, yc) between the rays to (x0, y0) and to (x,
        ' y), in 0..180 degrees. With centre (45,45), reference (45,90) and pointer (90,45): a =
        ' 45, c = 45 and b ≈ 63.64, so the ratio is 0 and the result is 90. Both a and c must be
        ' non-zero; a is zero when the pointer sits exactly on the centre, which rotate skips.
        Dim angle As Double = Math.Acos((a ^ 2 + c ^ 2 - b ^ 2) / (2 * a * c))
        angle = Math.Round(angle * (180 / Math.PI))
        Return angle
    End Function 'функция вычисления угла

    Function distance(ByVal x1, ByVal y1, ByVal x2, ByVal y2) As Double
        Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
    End Function 'функция нахождения расстояния между точками
#End Region

#Region "TimerLight"

    ''' <summary>
    ''' One fade step per tick. "Move" lowers each channel by its increment times StepLight until
    ''' StepLight reaches CountStepLight; "Leave" counts StepLight back to 0. Both branches give the
    ''' same colour for the same StepLight, so turning back mid-way doesn't jump: from DimGray to
    ''' Aqua over 10 steps, green is 105 + 15 × 4 = 165 at step 4 either way.
    ''' </summary>
    Private Sub TimerLight_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLight.Tick
        If flagLight = "Move" Then
            If StepLight < _CountStepLight Then
                StepLight += 1

                Dim newR1 = Int(_BkGdGrCol1.R) - stepCol1R * StepLight
                Dim newG1 = Int(_BkGdGrCol1.G) - stepCol1G * StepLight
                Dim newB1 = Int(_BkGdGrCol1.B) - stepCol1B * StepLight
                ' Color.FromArgb with three values gives alpha 255, so during a fade the ring is
                ' opaque whatever Bright is.
                _LightColCurrentr1 = Color.FromArgb(newR1, newG1, newB1)

                Dim newR2 = Int(_BkGdGrCol2.R) - stepCol2R * StepLight
                Dim newG2 = Int(_BkGdGrCol2.G) - stepCol2G * StepLight
                Dim newB2 = Int(_BkGdGrCol2.B) - stepCol2B * StepLight
                _LightColCurrentr2 = Color.FromArgb(newR2, newG2, newB2)
                Invalidate()
                Update()
            Else
                ' At the end the timer stops and flagLight is cleared, so the next move or leave
                ' can start a fade again.
                flagLight = ""
                TimerLight.Enabled = False
            End If
        End If

        If flagLight = "Leave" Then
            If StepLight > 0 Then
                StepLight -= 1

                Dim newR1 = Int(_LightColor1.R) + stepCol1R * (_CountStepLight - StepLight)
                Dim newG1 = Int(_LightColor1.G) + stepCol1G * (_CountStepLight - StepLight)
                Dim newB1 = Int(_LightColor1.B) + stepCol1B * (_CountStepLight - StepLight)
                _LightColCurrentr1 = Color.FromArgb(newR1, newG1, newB1)

                Dim newR2 = Int(_LightColor2.R) + stepCol2R * (_CountStepLight - StepLight)
                Dim newG2 = Int(_LightColor2.G) + stepCol2G * (_CountStepLight - StepLight)
                Dim newB2 = Int(_LightColor2.B) + stepCol2B * (_CountStepLight - StepLight)
                _LightColCurrentr2 = Color.FromArgb(newR2, newG2, newB2)
                Invalidate()
                Update()
            Else
                flagLight = ""
                TimerLight.Enabled = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Called whenever a background colour, a light colour or the step count changes, since the
    ''' increments depend on all of them; alpha takes no part.
    ''' </summary>
    Private Sub recalc_stepColorLight()
        ' An increment is negative where the light channel is higher: DimGray's green 105 against
        ' Aqua's 255 gives (105 − 255) / 10 = −15 per step.
        stepCol1R = (Int(_BkGdGrCol1.R) - Int(_LightColor1.R)) / _CountStepLight
        stepCol1G = (Int(_BkGdGrCol1.G) - Int(_LightColor1.G)) / _CountStepLight
        stepCol1B = (Int(_BkGdGrCol1.B) - Int(_LightColor1.B)) / _CountStepLight

        stepCol2R = (Int(_BkGdGrCol2.R) - Int(_LightColor2.R)) / _CountStepLight
        stepCol2G = (Int(_BkGdGrCol2.G) - Int(_LightColor2.G)) / _CountStepLight
        stepCol2B = (Int(_BkGdGrCol2.B) - Int(_LightColor2.B)) / _CountStepLight
    End Sub

#End Region
    ''' <summary>
    ''' Attached to Knob.MouseWheel only while the pointer is over the knob. Each wheel event moves
    ''' Value one StepValue in the direction of the turn, whatever the size of e.Delta, and the
    ''' Value setter clamps the result: 98 plus 5 gives 100.
    ''' </summary>
    Private Sub Gauge_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If bMoveMouse Then
            If e.Delta > 0 Then
                Value = _Value + _StepValue
            Else
                Value = _Value - _StepValue
            End If
        End If
    End Sub
End Class
