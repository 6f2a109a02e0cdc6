''' <summary>
''' Draws a vertical capsule-shaped slider on PictureBox1 with a draggable knob, the Regulator child
''' control, and maps the knob's vertical position to an integer Value between MinValue and
''' MaxValue. edit_Reg turns Value into a knob top coordinate and edit_value does the reverse.
''' Dragging, clicks, the mouse wheel and direct assignment all end in the Value setter, which
''' clamps the value and raises ValueChanged. Depending on ActionClick and AutoMoving, a click jumps
''' the knob, animates it over count TimerSlider ticks, or steps Value by StepValue. Hovering fades
''' the body between its gradient and highlight colors over CountStepLight TimerLight ticks. Each
''' paint draws a vertical DEMO mark while Password differs from the shared MyPassword.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(Slider), "Slider.png")> _
Public Class Slider
#Region "Helper"
    Public Shared g As Graphics
    ''' <summary>
    ''' Scale factor for the DEMO mark's font, set in Slider_Resize to Height / _constHeight. At a
    ''' height of 300 the starting font size doubles from 10 to 20 before the DPI conversion.
    ''' </summary>
    Dim k As Double = 1
    Private _constWidth As Integer = 20
    ''' <summary>
    ''' Reference height used only for k; a 150-pixel control gives k = 1.
    ''' </summary>
    Private _constHeight As Integer = 150
    ' таймер подсветки фона 
    Dim StepLight As Integer = 0
    ''' <summary>
    ''' Fade direction shared by the mouse handlers and TimerLight_Tick. It holds "Move" while
    ''' fading toward the highlight colors, "Leave" while fading back, and an empty string once a
    ''' fade has finished. It starts as Nothing, which VB string comparison treats as equal to an
    ''' empty string.
    ''' </summary>
    Dim flagLight As String
    ' размер шрифта пароля
    Private _PasswordSizeFont As Single = 10

    ''' <summary>
    ''' Compared with each instance's Password in both paint handlers, and the DEMO mark is drawn
    ''' while they differ. Because the field is Shared, one value serves every Slider.
    ''' </summary>
    Public Shared MyPassword As String = "<LICENSE_PASSWORD>"
#End Region
#Region "События контрола"

    ''' <summary>
    ''' Raised only from the Value setter, after the clamped value is stored and, when not dragging,
    ''' the knob has been repositioned. Handlers reading Value therefore see the new number.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region
#Region "Вспомогательные переменные и константы"
    ' ФОН    
    Private _Password As String
    ''' <summary>
    ''' The color is kept in _BackColor and copied onto PictureBox1 by create_control at each paint;
    ''' Refresh repaints at once.
    ''' </summary>
    Overrides Property BackColor() As System.Drawing.Color
        Get
            Return _BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _BackColor = value
            Call Refresh()
        End Set
    End Property
    Private _BackColor As System.Drawing.Color = BackColor
    ' пароль
    <System.ComponentModel.Category("Slider")> _
    <System.ComponentModel.PasswordPropertyText(True)> _
    <System.ComponentModel.Description("Пароль")> _
    Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            ' Repainting right away makes a matching password remove the DEMO mark from the
            ' current image instead of waiting for the next paint.
            _Password = value
            Call Refresh()
        End Set
    End Property

#Region "границы и основной цвет"
    ' граница
    Private _WidthBorder As Integer = 1
    ' цвет границ фона
    <System.ComponentModel.Description("Цвет границы слайдера")> _
    <System.ComponentModel.Category("Slider")> _
    Property SliderBorderColor() As System.Drawing.Color
        Get
            Return _SliderBorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _SliderBorderColor = value
            Call Refresh()
        End Set
    End Property
    Private _SliderBorderColor As System.Drawing.Color = System.Drawing.Color.Gray
    ' ширина внутр линии слайдера
    <System.ComponentModel.Description("Ширина границы слайдера")> _
    <System.ComponentModel.Category("Slider")> _
    Property WidthBorder() As Integer
        Get
            Return _WidthBorder
        End Get
        Set(ByVal value As Integer)
            ' Serves both as the pen width and as the inset of the capsule path in create_control,
            ' which is half of it. A value of 0 skips the outline but keeps the full-size path.
            _WidthBorder = value
            Call Refresh()
        End Set
    End Property
    ' основной цвет градиента
    Private _GradientColor1 As System.Drawing.Color = System.Drawing.Color.Black

    <System.ComponentModel.Category("Slider")> _
    <System.ComponentModel.Description("Цвет градиента")> _
    Property GradientColor1() As System.Drawing.Color
        Get
            Return _GradientColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Resetting the current fade color snaps the body to the new base color at once.
            ' recalc_stepColorLight must follow so the per-tick increments run from this color to
            ' LightColor1.
            _GradientColor1 = value
            _LightColCurrentr1 = _GradientColor1
            Call recalc_stepColorLight()
            Call Refresh()
        End Set
    End Property
    ' доп цвет градиента
    Private _GradientColor2 As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    <System.ComponentModel.Category("Slider")> _
    <System.ComponentModel.Description("Цвет градиента")> _
    Property GradientColor2() As System.Drawing.Color
        Get
            Return _GradientColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Same as GradientColor1, but for the second fade color and LightColor2.
            _GradientColor2 = value
            _LightColCurrentr2 = _GradientColor2
            Call recalc_stepColorLight()
            Call Refresh()
        End Set
    End Property


#End Region
#Region "линия середины боковины"
    ' цвет линии середина слайдера
    Private _LineColor As System.Drawing.Color = System.Drawing.Color.Gray
    <System.ComponentModel.Description("Цвет внутренней линии слайдера")> _
    <System.ComponentModel.Category("Slider")> _
    Property LineColor() As System.Drawing.Color
        Get
            Return _LineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _LineColor = value
            Call Refresh()
        End Set
    End Property
    ' ширина линии середина слайдера
    Private _LineWidth As Integer = 3
    <System.ComponentModel.Category("Slider")> _
    <System.ComponentModel.Description("Ширина внутренней линии слайдера")> _
    Property LineWidth() As Integer
        Get
            Return _LineWidth
        End Get
        Set(ByVal value As Integer)
            _LineWidth = value
            Call Refresh()
        End Set
    End Property
    ' Отступ снизу и сверху для полосы середины - только для ленточного слайдера
    Private _LineOtstup As Integer = 10
    <System.ComponentModel.Category("Slider")> _
    <System.ComponentModel.Description("Отступ снизу и сверху для внутренней линии слайдера")> _
    Property LineOtstup() As Integer
        Get
            ' Top and bottom margin that bounds the knob's travel in edit_Reg, during drags and
            ' for click targets, and that shortens the center groove line. Raising it narrows the
            ' pixel range that maps onto MinValue through MaxValue.
            Return _LineOtstup
        End Get
        Set(ByVal value As Integer)
            _LineOtstup = value
            Call Refresh()
        End Set
    End Property
#End Region
#Region "значения слайдера"

    ' текущее значение слайдера
    Private _Value As Integer = 5
    <System.ComponentModel.Description("Шаг")> _
    <System.ComponentModel.Category("Slider")> _
    Property StepValue() As Integer
        Get
            Return _StepValue
        End Get
        Set(ByVal value As Integer)
            ' Only values strictly between 0 and the span of the range are kept. With MinValue 0
            ' and MaxValue 10, 1 through 9 are accepted; anything else is silently ignored and the
            ' old step stays.
            If _StepValue <> value AndAlso (value > 0 And value < Math.Abs(_MaxValue - _MinValue)) Then
                _StepValue = value
            End If
        End Set
    End Property
    <System.ComponentModel.Description("Текущее значение")> _
    <System.ComponentModel.Category("Slider")> _
    Property Value() As Integer
        Get
            Return _Value
        End Get
        Set(ByVal value As Integer)
            ' The comparison happens before clamping. Setting 15 while Value is already 10 (the
            ' maximum) still clamps to 10 and raises ValueChanged again.
            If value <> _Value Then
                If value > _MaxValue Then
                    value = _MaxValue
                ElseIf value < _MinValue Then
                    value = _MinValue
                End If

                _Value = value
                ' During a drag the mouse drives the knob, so the knob is not snapped to the
                ' rounded value's position. Otherwise edit_Reg moves the knob to match.
                If RegulatorMouseDown = False Then
                    Call edit_Reg()
                End If

                ' значение регулятора
                RaiseEvent ValueChanged(Me, New System.EventArgs())

            End If
        End Set
    End Property
    Private _MinValue As Integer = 0
    <System.ComponentModel.Description("Минимальное значение")> _
    <System.ComponentModel.Category("Slider")> _
    Property MinValue() As Integer
        Get
            Return _MinValue
        End Get
        Set(ByVal value As Integer)
            ' The current Value is not clamped here; only the knob moves, via edit_Reg. Value can
            ' therefore lie outside a newly narrowed range until it is set again.
            _MinValue = value
            Call edit_Reg()
        End Set
    End Property
    Private _MaxValue As Integer = 10
    <System.ComponentModel.Description("Максимальное значение")> _
    <System.ComponentModel.Category("Slider")> _
    Property MaxValue() As Integer
        Get
            Return _MaxValue
        End Get
        Set(ByVal value As Integer)
            ' As with MinValue, the knob moves but Value is left as it is.
            _MaxValue = value
            Call edit_Reg()
        End Set
    End Property

#End Region
#Region "методы клика и наведения"
    ' Действия при клике
    Enum TypActionClick As Integer
        ''' <summary>
        ''' None ignores clicks on the body. ToPoint moves the knob to the click, in the way
        ''' AutoMoving selects. AddStep moves Value by one StepValue toward the click.
        ''' </summary>
        None
        ToPoint
        AddStep
    End Enum
    Private _ActionClick As TypActionClick = TypActionClick.ToPoint
    <System.ComponentModel.Category("Slider")> _
    <System.ComponentModel.Description("Действия при клике")> _
    Property ActionClick() As TypActionClick
        Get
            Return _ActionClick
        End Get
        Set(ByVal value As TypActionClick)
            _ActionClick = value
        End Set
    End Property
    ' возможность получения фокуса при наведении на компоненту мышью
    Private _IsFocusAfterMove As Boolean = True
    <System.ComponentModel.Description("Получение фокуса при наведении")> _
    <System.ComponentModel.Category("Slider")> _
    Property IsFocusAfterMove() As Boolean
        Get
            ' When true, PictureBox1_MouseMove gives PictureBox1 focus, which Slider_MouseWheel
            ' relies on because Windows Forms sends wheel messages to the focused control.
            Return _IsFocusAfterMove
        End Get
        Set(ByVal value As Boolean)
            _IsFocusAfterMove = value
        End Set
    End Property
#End Region

#Region "Служебные переменные добав параметров"
    ''' <summary>
    ''' Alpha used for the surround color of Center gradients and applied to LightColor1 and
    ''' LightColor2 when they are set. It is a Byte, so the Integer Bright setter throws
    ''' OverflowException for values outside 0 to 255.
    ''' </summary>
    Private _Bright As Byte = 255 ' яркость гаммы
    Private _StepValue As Integer = 1 ' шаг слайдера

#End Region
#End Region
#Region "настройка слайдера и регулятора"
#Region "точка боковины и регулятор"
#Region "Сам слайдер"
    ' яркость
    <System.ComponentModel.Description("Яркость")> _
    <System.ComponentModel.Category("Slider")> _
    Property Bright() As Integer
        Get
            Return _Bright
        End Get
        Set(ByVal value As Integer)
            _Bright = value
            Call Refresh()
        End Set
    End Property
    ' стиль градиента
    Enum myGradientStyle As Integer
        ''' <summary>
        ''' Center fills from the shape's middle outward with a path gradient. Horizontal runs a
        ''' linear gradient across the width, and Vertical runs one down the height.
        ''' </summary>
        Center
        Horizontal
        Vertical
    End Enum
    Private _GradientStyle As myGradientStyle = myGradientStyle.Center
    <System.ComponentModel.Description("Стиль градиента")> _
    <System.ComponentModel.Category("Slider")> _
    Property GradientStyle() As myGradientStyle
        Get
            Return _GradientStyle
        End Get
        Set(ByVal value As myGradientStyle)
            _GradientStyle = value
            Call Refresh()
        End Set
    End Property
    ' коррекция гамма
    Private _GammaCorrection As Boolean = True
    <System.ComponentModel.Description("Коррекция гаммы")> _
    <System.ComponentModel.Category("Slider")> _
    Property GammaCorrection() As Boolean
        Get
            Return _GammaCorrection
        End Get
        Set(ByVal value As Boolean)
            _GammaCorrection = value
            Call Refresh()
        End Set
    End Property
    ' линию середины
    Private _MediumLineVisible As Boolean = True
    <System.ComponentModel.Description("Видимость линии среднего значения")> _
    <System.ComponentModel.Category("Slider")> _
    Property MediumLineVisible() As Boolean
        Get
            Return _MediumLineVisible
        End Get
        Set(ByVal value As Boolean)
            _MediumLineVisible = value
            Call Refresh()
        End Set
    End Property
    ' ширина линии середины
    Private _MediumLineWidth As Integer = 1
    <System.ComponentModel.Category("Slider")> _
    <System.ComponentModel.Description("Ширина линии среднего значения")> _
    Property MediumLineWidth() As Integer
        Get
            Return _MediumLineWidth
        End Get
        Set(ByVal value As Integer)
            _MediumLineWidth = value
            Call Refresh()
        End Set
    End Property
    ' цвет линий середины
    Private _MediumLineColor As System.Drawing.Color = System.Drawing.Color.Gray

#End Region
#Region "Регулятор"
    ' перемещение регулятора
    Enum myAutoMoving As Integer
        ''' <summary>
        ''' Fast sets Value straight from the click position. Slow animates the knob to the click
        ''' over count TimerSlider ticks and sets Value at the end.
        ''' </summary>
        Fast
        Slow
    End Enum
    Private _AutoMoving As myAutoMoving = myAutoMoving.Slow
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Перемещение регулятора в точку клика")> _
    Property AutoMoving() As myAutoMoving
        Get
            Return _AutoMoving
        End Get
        Set(ByVal value As myAutoMoving)
            _AutoMoving = value
        End Set
    End Property

    ' типы линий перечеркивающих регулятор
    Enum myRegMediumLineStyle As Integer
        ''' <summary>
        ''' One draws a single horizontal line across the knob's middle. Three adds shorter lines at
        ''' a quarter and three quarters of the height, spanning the middle third of the width. None
        ''' draws no lines.
        ''' </summary>
        One
        Three
        None
    End Enum
    ' стиль линий
    Private _RegMediumLineStyle As myRegMediumLineStyle = myRegMediumLineStyle.Three
    <System.ComponentModel.Description("Стиль внутренних линий регулятора")> _
    <System.ComponentModel.Category("Regulator")> _
    Property RegMediumLineStyle() As myRegMediumLineStyle
        Get
            Return _RegMediumLineStyle
        End Get
        Set(ByVal value As myRegMediumLineStyle)
            _RegMediumLineStyle = value
            Call Refresh()
        End Set
    End Property
    ' ширина линий
    Private _RegMediumLineWidth As Integer = 1
    ' цвет
    <System.ComponentModel.Description("Цвет внутренних линий регулятора")> _
     <System.ComponentModel.Category("Regulator")> _
    Property RegMediumLineColor() As System.Drawing.Color
        Get
            Return _RegMediumLineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _RegMediumLineColor = value
            Call Refresh()
        End Set
    End Property
    Private _RegMediumLineColor As System.Drawing.Color = System.Drawing.Color.Gray
    ' ширина регулятора
    Private _RegWidth As Integer = 14
    ' высота регулятора
    Private _RegHeight As Integer = 20
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Высота регулятора")> _
     Property RegHeight() As Integer
        Get
            Return _RegHeight
        End Get
        Set(ByVal value As Integer)

            ' Only heights below the control's height are accepted; otherwise a message box
            ' appears and the old height stays. The child control is resized before edit_Reg and
            ' the repaint, so both use the new size.
            If value < Me.Height Then
                Regulator.Height = value
                _RegHeight = value
                Call edit_Reg()
                Call Refresh()
            Else
                MsgBox("Высота регулятора не может быть больше высота компонента!")
                Exit Property
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Ширина регулятора")> _
    Property RegWidth() As Integer
        Get
            Return _RegWidth
        End Get
        Set(ByVal value As Integer)

            ' Same rule for the width. edit_Reg then recenters the knob horizontally, so width 14
            ' in a 20-pixel control gives X = 3.
            If value < Me.Width Then
                Regulator.Width = value
                _RegWidth = value
                Call edit_Reg()
                Call Refresh()
            Else
                MsgBox("Ширина регулятора не может быть больше ширины компонента!")
                Exit Property
            End If
        End Set
    End Property
    ' ширина границы
    Private _RegWidthBorder As Integer = 1
    ' граница регулятора
    Private _RegBorderColor As System.Drawing.Color = System.Drawing.Color.Gray
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Цвет границы регулятора")> _
    Property RegBorderColor() As System.Drawing.Color
        Get
            Return _RegBorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _RegBorderColor = value
            Call Refresh()
        End Set
    End Property
    <System.ComponentModel.Description("Ширина границы регулятора")> _
    <System.ComponentModel.Category("Regulator")> _
    Property RegWidthBorder() As Integer
        Get
            Return _RegWidthBorder
        End Get
        Set(ByVal value As Integer)
            _RegWidthBorder = value
            Call Refresh()
        End Set
    End Property
    ' цвет регулятора
    Private _RegGradientColor1 As System.Drawing.Color = System.Drawing.Color.Black
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Цвет градиента регулятора")> _
    Property RegGradientColor1() As System.Drawing.Color
        Get
            Return _RegGradientColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            _RegGradientColor1 = value
            Call Refresh()
        End Set
    End Property
    Private _RegGradientColor2 As System.Drawing.Color = System.Drawing.Color.WhiteSmoke
    <System.ComponentModel.Description("Цвет градиента регулятора")> _
    <System.ComponentModel.Category("Regulator")> _
    Property RegGradientColor2() As System.Drawing.Color
        Get
            Return _RegGradientColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _RegGradientColor2 = value
            Call Refresh()
        End Set
    End Property

#End Region
#Region "Служебные переменные доб параметров"
    ' обводка границ
    <System.ComponentModel.Description("Цвет границы регулятора при подсветке")> _
    <System.ComponentModel.Category("Regulator")> _
    Property RegBacklightBorderColor() As System.Drawing.Color
        Get
            Return _RegBacklightBorderColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _RegBacklightBorderColor = value
            Call Refresh()
        End Set
    End Property
#End Region
#End Region
    ' подсветка фона
#Region "Подсветка"
    ' цвета градиентов подсветки
    <System.ComponentModel.Category("BkGd")> _
    <System.ComponentModel.Description("Цвет градиента для подсветки фона")> _
    Property LightColor1() As System.Drawing.Color
        Get
            Return _LightColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' The alpha is replaced by the current Bright, so a later change to Bright leaves
            ' colors already stored unchanged. The step sizes are recomputed because fades end at
            ' this color.
            _LightColor1 = Color.FromArgb(_Bright, value.R, value.G, value.B)
            Call recalc_stepColorLight()
            Call Refresh()
        End Set
    End Property
    <System.ComponentModel.Description("Цвет градиента для подсветки фона")> _
    <System.ComponentModel.Category("BkGd")> _
    Property LightColor2() As System.Drawing.Color
        Get
            Return _LightColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _LightColor2 = Color.FromArgb(_Bright, value.R, value.G, value.B)
            Call recalc_stepColorLight()
            Call Refresh()
        End Set
    End Property

    ' вкл/выкл подсветки фона
    <System.ComponentModel.Category("BkGd")> _
    <System.ComponentModel.Description("Вкл/Выкл подсветки фона")> _
    Property Light() As Boolean
        Get
            Return _Light
        End Get
        Set(ByVal value As Boolean)
            _Light = value
            Call Refresh()
        End Set
    End Property
    ' интервал работы таймера подсветки фона
    <System.ComponentModel.Description("Интервал таймера подсветки фона")> _
    <System.ComponentModel.Category("BkGd")> _
     Property IntervalLight() As Integer
        Get
            Return _IntervalLight
        End Get
        Set(ByVal value As Integer)
            _IntervalLight = value
            ' Pushed straight into TimerLight's interval; the field itself is read only by the
            ' getter.
            TimerLight.Interval = value
        End Set
    End Property
    ' колво смены цвета
    <System.ComponentModel.Category("BkGd")> _
    <System.ComponentModel.Description("Количество шагов смены цвета при подсветке фона")> _
   Property CountStepLight() As Integer
        Get
            Return _CountStepLight
        End Get
        Set(ByVal value As Integer)
            ' A fade takes this many ticks in each direction. The per-tick increment is the color
            ' distance divided by this count, e.g. 25 steps from 245 to 0 gives -9.8 per tick.
            _CountStepLight = value
            Call recalc_stepColorLight()
        End Set
    End Property


#End Region
#Region "Подсветка Регулятора"
    ' цвет подсветки регулятора
    Private _RegGradientStyle As myGradientStyle = myGradientStyle.Center
    Private _RegBacklightGradientColor1 As System.Drawing.Color = System.Drawing.Color.Aqua
    Private _RegBacklightGradientColor2 As System.Drawing.Color = System.Drawing.Color.Blue
    ' вкл выкл подсветки регулятора
    Private _RegBacklight As Boolean = True
    ' вкл выкл обводки границ
    Private _RegBacklightBorder As Boolean = True
    Private _RegBacklightBorderColor As System.Drawing.Color = System.Drawing.Color.Blue
    <System.ComponentModel.Category("Regulator")> _
     <System.ComponentModel.Description("Вкл/Выкл подсветки границы регулятора")> _
    Property RegBacklightBorder() As Boolean
        Get
            Return _RegBacklightBorder
        End Get
        Set(ByVal value As Boolean)
            ' There is no Refresh here; the setting shows on the knob's next repaint, which the
            ' hover handlers trigger.
            _RegBacklightBorder = value
        End Set
    End Property
    <System.ComponentModel.Description("Вкл/Выкл подсветки регулятора")> _
       <System.ComponentModel.Category("Regulator")> _
    Property RegBacklight() As Boolean
        Get
            Return _RegBacklight
        End Get
        Set(ByVal value As Boolean)
            _RegBacklight = value
        End Set
    End Property
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Цвет градиента при подсветке регулятора")> _
    Property RegBacklightGradientColor1() As System.Drawing.Color
        Get
            Return _RegBacklightGradientColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            _RegBacklightGradientColor1 = value
        End Set
    End Property
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Цвет градиента при подсветке регулятора")> _
    Property RegBacklightGradientColor2() As System.Drawing.Color
        Get
            Return _RegBacklightGradientColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            _RegBacklightGradientColor2 = value
        End Set
    End Property
#End Region
#Region "Градиент регулятора"
    ' стиль градиента регулятора
    <System.ComponentModel.Category("Regulator")> _
    <System.ComponentModel.Description("Стиль градиента")> _
 Property RegGradientStyle() As myGradientStyle
        Get
            Return _RegGradientStyle
        End Get
        Set(ByVal value As myGradientStyle)
            _RegGradientStyle = value
            Call Refresh()
        End Set
    End Property

#End Region
#Region "tooltip"
    ' текст подсказки
    Private _ToolTipText As String = ""
    <System.ComponentModel.Category("ToolTip")> _
    <System.ComponentModel.Description("Текст всплывающей подсказки")> _
    Property ToolTipText() As String
        Get
            Return _ToolTipText
        End Get
        Set(ByVal value As String)
            _ToolTipText = value
            ' The body and the knob get the same text, so the tip appears wherever the pointer is
            ' over the slider.
            ctrlToolTip.SetToolTip(PictureBox1, _ToolTipText)
            ctrlToolTip.SetToolTip(Regulator, _ToolTipText)
        End Set
    End Property
    ' тип подсказки
    Private _ToolTipIsBalloon As Boolean = False
    <System.ComponentModel.Category("ToolTip")> _
    <System.ComponentModel.Description("Тип всплывающей подсказки")> _
    Property ToolTipIsBalloon() As Boolean
        Get
            Return _ToolTipIsBalloon
        End Get
        Set(ByVal value As Boolean)
            _ToolTipIsBalloon = value
            ctrlToolTip.IsBalloon = _ToolTipIsBalloon
        End Set
    End Property
    ' вкл/откл показ всп. подсказки
    Private _ToolTipActive As Boolean = False
    <System.ComponentModel.Category("ToolTip")> _
    <System.ComponentModel.Description("Вкл/откл всплывающей подсказки")> _
    Property ToolTipActive() As Boolean
        Get
            Return _ToolTipActive
        End Get
        Set(ByVal value As Boolean)
            _ToolTipActive = value
            ctrlToolTip.Active = _ToolTipActive
        End Set
    End Property
#End Region
#Region "Настройки качества"
    Private _CompositingQuality As Drawing2D.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
   <System.ComponentModel.Category("Quality paint")> _
   <System.ComponentModel.Description("Качество отображения")> _
   Property CompositingQuality() As Drawing2D.CompositingQuality
      Get
         Return _CompositingQuality
      End Get
      Set(ByVal value As Drawing2D.CompositingQuality)
         _CompositingQuality = value
         ' применяем наши параметры качества при отображении
         Call Refresh()
      End Set
   End Property
   Private _SmoothingMode As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
   <System.ComponentModel.Category("Quality paint")> _
   <System.ComponentModel.Description("Сглаживание")> _
   Property SmoothingMode() As Drawing2D.SmoothingMode
      Get
         Return _SmoothingMode
      End Get
      Set(ByVal value As Drawing2D.SmoothingMode)
         _SmoothingMode = value
         ' применяем наши параметры качества при отображении
         Call Refresh()
      End Set
   End Property
#End Region
#End Region
#Region "Обработка событий мыши"
    ' максимальные и минимальные значения координат мыши над боковиной слайдера
    ' при работе с TimerSlider - автоматическая перемотка бегунка в указанную точку
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' The last pointer position is kept because PictureBox1_Click reads it, and Click carries
        ' no coordinates.
        PictureBox1MousePosX = e.X
        PictureBox1MousePosY = e.Y
        bMoveMouse = True
        ' Focus lets PictureBox1 receive the wheel events handled in Slider_MouseWheel.
        If _IsFocusAfterMove = True AndAlso PictureBox1.Focused = False Then PictureBox1.Focus()

        ' Any move while flagLight is not "Move" restarts the fade toward the highlight colors.
        ' After a completed fade flagLight is empty, so the timer is re-enabled, but its first
        ' tick finds StepLight already at CountStepLight and stops it again.
        If Me.flagLight <> "Move" And _Light = True Then
            Me.flagLight = "Move"
            TimerLight.Enabled = True
        End If

    End Sub
#Region "рисование слайдера"
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' The body is drawn first and the DEMO mark on top of it.
        Call create_control(e.Graphics)
        ' The mark appears only while Password does not equal the shared MyPassword.
        If MyPassword <> _Password Then
            ' COD - creation object
            Dim font As New System.Drawing.Font("Times New Roman", CSng(_PasswordSizeFont * k), FontStyle.Bold)

            ' Converts the point size to pixels: at 96 DPI a 10-point font gives 96 * 10 / 72 ≈
            ' 13.3. That figure is then used as the size of the new font and of the path text.
            Dim font_size As Single = _
                Me.CreateGraphics().DpiY * font.SizeInPoints / 72
            font = New Font("Times New Roman", font_size, FontStyle.Bold)

            ' Format the text vertically.
            Dim sf As New StringFormat
            sf.FormatFlags = StringFormatFlags.DirectionVertical

            ' Make the path, but do not add it to the graphics path.
            Dim path As New System.Drawing.Drawing2D.GraphicsPath
            ' The path is built only to measure the vertical text and is never drawn. Its bounds
            ' center the text: half the width and half the height are taken off the control's
            ' middle, and the path's offset from the origin is subtracted twice.
            path.AddString( _
                "DEMO", _
                font.FontFamily, _
                font.Style, _
                font_size, _
                New PointF(0, 0), _
                sf)

            ' Get the bounding rectangle.
            Dim bounds As RectangleF = path.GetBounds()

            ' Draw the text.
            e.Graphics.DrawString("DEMO", font, _
                Brushes.Red, _
                CType(Me.Width / 2 - bounds.Width / 2 - bounds.X - bounds.X, Single), _
                CType(Me.Height / 2 - bounds.Height / 2 - bounds.Y - bounds.Y, Single), _
                sf)
        End If
    End Sub
#End Region
#End Region
#Region "Рисование регулятора"
    ''' <summary>
    ''' Records the grab point inside the knob, so Regulator_MouseMove can keep that same point
    ''' under the pointer while dragging.
    ''' </summary>
    Private Sub Regulator_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Regulator.MouseDown
        RegulatorMouseDown = True
        RegulatorMouseDownY = e.Y
    End Sub
    ''' <summary>
    ''' The repaint lets create_Regulator switch to the backlight colors now that the pointer is
    ''' over the knob.
    ''' </summary>
    Private Sub Regulator_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Regulator.MouseHover 'курсор на регулятор
        RegulatorMouse = True

        Call Regulator.Refresh()
    End Sub
    ''' <summary>
    ''' Clearing the flag and repainting returns the knob to its normal colors.
    ''' </summary>
    Private Sub Regulator_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Regulator.MouseLeave 'курсор покидает регулятор
        RegulatorMouse = False

        Call Regulator.Refresh()
    End Sub
    Private Sub Regulator_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Regulator.MouseMove
        ' Marks the pointer as over the slider so the wheel stays active while it is over the
        ' knob.
        bMoveMouse = True
        If RegulatorMouseDown Then
            ' e.Y is relative to the knob, so the pointer's offset from the grab point is added to
            ' the knob's top. For example, top 65, grabbed at 8 and pointer now at 12 gives 65 -
            ' (8 - 12) = 69.
            Dim y As Integer = Regulator.Location.Y - (RegulatorMouseDownY - e.Y)
            ' Clamps the top between LineOtstup and Height - LineOtstup - RegHeight. For a
            ' 150-pixel control with the defaults that range is 10 to 120.
            If y < _LineOtstup Then
                y = _LineOtstup
            End If
            If y + _RegHeight >= Me.Height - _LineOtstup Then
                y = (Me.Height - _LineOtstup) - _RegHeight
            End If
            ' The knob is placed from the mouse first and Value is derived from it afterwards.
            ' Because RegulatorMouseDown is set, the Value setter does not snap the knob back to
            ' the rounded value's position.
            Regulator.Location = New Point(Regulator.Location.X, y)

            ' *************процедура изменение значения*************

            Call edit_value(y)
        End If
    End Sub
    ' процедура изменения значения
    Sub edit_Reg()

        ' Maps Value linearly onto the travel from LineOtstup to Height - LineOtstup - RegHeight,
        ' with MinValue at the top and MaxValue at the bottom. For example, height 150, margins
        ' 10, knob 20, range 0 to 10 and Value 5 give y = Round(5 * 110 / 10 + 10) = 65.
        Dim y As Integer = _
            Math.Round((_Value - _MinValue) * (Me.Height - 2 * _LineOtstup - _RegHeight) / (_MaxValue - _MinValue) _
            + _LineOtstup)
        ' These clamps matter when Value lies outside the range, which the MinValue and MaxValue
        ' setters allow.
        If y < _LineOtstup Then
            y = _LineOtstup
        End If
        If y + _RegHeight >= Me.Height - _LineOtstup Then
            y = (Me.Height - _LineOtstup) - _RegHeight
        End If
        ' Centers the knob horizontally; with the default sizes (20 - 14) / 2 = 3.
        Regulator.Location = New Point((Me.Width - _RegWidth) / 2, y)
    End Sub

    Private Sub edit_value(ByVal y As Object)
        ' Inverse of edit_Reg: y 65 gives 10 * 55 / 110 + 0 = 5. y 66 gives 5.09, which VB rounds
        ' to 5 when converting to Integer, so several pixels share one value. The result goes
        ' through the Value setter, which clamps it and raises ValueChanged.
        Me.Value = ((_MaxValue - _MinValue) * (y - _LineOtstup) / (Me.Height - 2 * _LineOtstup - _RegHeight)) + _MinValue

    End Sub
    Private Sub Regulator_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Regulator.MouseUp
        ' Ends the drag; from now on, changes to Value move the knob again through edit_Reg.
        RegulatorMouseDown = False
    End Sub
    Private Sub Regulator_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Regulator.Paint
        Call create_Regulator(e.Graphics)
        ' The same DEMO mark is drawn on the knob, shifted by the knob's location so its letters
        ' line up with those on the body underneath.
        If MyPassword <> _Password Then
            ' COD - creation object
            Dim font As New System.Drawing.Font("Times New Roman", CSng(_PasswordSizeFont * k), FontStyle.Bold)

            Dim font_size As Single = _
                Me.CreateGraphics().DpiY * font.SizeInPoints / 72
            font = New Font("Times New Roman", font_size, FontStyle.Bold)

            ' Format the text vertically.
            Dim sf As New StringFormat
            sf.FormatFlags = StringFormatFlags.DirectionVertical

            ' Make the path, but do not add it to the graphics path.
            Dim path As New System.Drawing.Drawing2D.GraphicsPath
            path.AddString( _
                "DEMO", _
                font.FontFamily, _
                font.Style, _
                font_size, _
                New PointF(0, 0), _
                sf)

            ' Get the bounding rectangle.
            Dim bounds As RectangleF = path.GetBounds()

            ' Draw the text.
            e.Graphics.DrawString("DEMO", font, _
                Brushes.Red, _
                CType(Me.Width / 2 - bounds.Width / 2 - bounds.X - bounds.X - Regulator.Location.X, Single), _
                CType(Me.Height / 2 - bounds.Height / 2 - bounds.Y - bounds.Y - Regulator.Location.Y, Single), _
                sf)
        End If
    End Sub
    ''' <summary>
    ''' Paints the knob from its current size and hover state. It runs from Regulator_Paint, so the
    ''' Refresh calls in the hover handlers are what switch it to the backlight colors.
    ''' </summary>
    Sub create_Regulator(ByVal g As System.Drawing.Graphics)
        Call Quality_paint(g)

        ' настраиваем обьект регулятора
        Dim mainPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        ' Capsule outline: a top half-circle of diameter Width from 180 to 360 degrees, and a
        ' bottom one placed Height - Width lower, from 0 to 180. CloseFigure joins them with
        ' straight sides. For a 14 by 20 knob the arcs sit in boxes at y 0 and y 6.
        mainPath.AddArc(0, 0, Regulator.Width, Regulator.Width, 180, 180)
        mainPath.AddArc(0, 0 + Regulator.Height - Regulator.Width, Regulator.Width, Regulator.Width, 360, 180)
        mainPath.CloseFigure()

        Dim clipPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath

        ' A copy one pixel smaller becomes the knob's Region. The corners outside the capsule are
        ' then neither painted nor hit by the mouse.
        clipPath.AddArc(0, 0, Regulator.Width - 1, Regulator.Width - 1, 180, 180)
        clipPath.AddArc(0, 0 + Regulator.Height - Regulator.Width, Regulator.Width - 1, Regulator.Width - 1, 360, 180)
        clipPath.CloseFigure()
        Regulator.Region = New Region(clipPath)

        Dim gradientColor1 As System.Drawing.Color
        Dim gradientColor2 As System.Drawing.Color
        ' The backlight colors apply only while the pointer is over the knob and RegBacklight is
        ' on.
        If RegulatorMouse = False Or _RegBacklight = False Then
            gradientColor1 = _RegGradientColor1
            gradientColor2 = _RegGradientColor2

        Else
            gradientColor1 = _RegBacklightGradientColor1
            gradientColor2 = _RegBacklightGradientColor2
        End If
        Select Case (_RegGradientStyle)
            Case myGradientStyle.Center
                Dim gradientShape1 As New Drawing2D.PathGradientBrush(mainPath)
                gradientShape1.CenterPoint = New PointF(Regulator.Width / 2, Regulator.Height / 2)
                gradientShape1.CenterColor = gradientColor2
                ' Only the surround color takes the Bright alpha; the center color keeps its own.
                gradientShape1.SurroundColors = New Color() {System.Drawing.Color.FromArgb(_Bright, gradientColor1.R, gradientColor1.G, gradientColor1.B)}
                g.FillPath(gradientShape1, mainPath)

            Case myGradientStyle.Horizontal
                Dim brush1 As New Drawing2D.LinearGradientBrush( _
                    New Point(0, Regulator.Height / 2), _
                    New Point(Regulator.Width, Regulator.Height / 2), _
                    gradientColor1, _
                    gradientColor2)
                brush1.GammaCorrection = _GammaCorrection
                g.FillPath(brush1, mainPath)

            Case myGradientStyle.Vertical
                Dim brush1 As New Drawing2D.LinearGradientBrush( _
                    New Point(0, 0), _
                    New Point(0, Regulator.Height), _
                    gradientColor1, _
                    gradientColor2)
                brush1.GammaCorrection = _GammaCorrection
                g.FillPath(brush1, mainPath)

        End Select
        If _RegWidthBorder > 0 Then
            Dim borderPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
            ' The border path is inset by half the pen width, so the centered stroke stays inside
            ' the clipped region. With a width of 2, the arcs start at 1 and shrink by 2.
            borderPath.AddArc(0 + _RegWidthBorder \ 2, 0 + _RegWidthBorder \ 2, Regulator.Width - _RegWidthBorder, Regulator.Width - _RegWidthBorder, 180, 180)
            borderPath.AddArc(0 + _RegWidthBorder \ 2, 0 + Regulator.Height - Regulator.Width + _RegWidthBorder \ 2, Regulator.Width - _RegWidthBorder, Regulator.Width - _RegWidthBorder, 360, 180)
            borderPath.CloseFigure()
            ' The border follows the same hover rule as the fill, but RegBacklightBorder decides
            ' it.
            If RegulatorMouse = False Or _RegBacklightBorder = False Then
                g.DrawPath(New Pen(_RegBorderColor, _RegWidthBorder), borderPath)
            Else
                g.DrawPath(New Pen(_RegBacklightBorderColor, _RegWidthBorder), borderPath)
            End If
        End If

        ' обводка регулятора
        If _RegMediumLineStyle = myRegMediumLineStyle.One Then
            ' регулятор обычный
            g.DrawLine( _
                New Pen(_RegMediumLineColor, _RegMediumLineWidth), _
                0, CInt(Regulator.Height / 2), Regulator.Width, CInt(Regulator.Height / 2))
        End If
        ' CInt rounds the third and quarter positions. For a 14 by 20 knob the short lines run
        ' from x 5 to 9 at y 5 and y 15.
        If _RegMediumLineStyle = myRegMediumLineStyle.Three Then
            ' регулятор 3 линии
            g.DrawLine( _
                New Pen(_RegMediumLineColor, _RegMediumLineWidth), _
            0, CInt(Regulator.Height / 2), Regulator.Width, CInt(Regulator.Height / 2))
            g.DrawLine( _
                New Pen(_RegMediumLineColor, _RegMediumLineWidth), _
            CInt(Regulator.Width / 3), CInt(Regulator.Height / 4), Regulator.Width - CInt(Regulator.Width / 3), CInt(Regulator.Height / 4))
            g.DrawLine( _
                New Pen(_RegMediumLineColor, _RegMediumLineWidth), _
            CInt(Regulator.Width / 3), Regulator.Height - CInt(Regulator.Height / 4), Regulator.Width - CInt(Regulator.Width / 3), Regulator.Height - CInt(Regulator.Height / 4))
        End If

    End Sub

#End Region
#Region "рисование слайдера"
    ''' <summary>
    ''' Paints the slider body onto PictureBox1 using the current fade colors _LightColCurrentr1 and
    ''' _LightColCurrentr2 rather than GradientColor1 and GradientColor2. This is how
    ''' TimerLight_Tick's changes reach the screen. The body also gets a vertical groove line at its
    ''' center.
    ''' </summary>
    Sub create_control(ByVal g As System.Drawing.Graphics)
        ' The background is reapplied at every paint, so BackColor changes reach PictureBox1
        ' through the Refresh in its setter.
        PictureBox1.BackColor = _BackColor

        Call Quality_paint(g)
        Dim mainPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath
        ' Same capsule as the knob, sized to the whole control and inset by half the border width.
        mainPath.AddArc(0 + _WidthBorder \ 2, 0 + _WidthBorder \ 2, Me.Width - _WidthBorder, Me.Width - _WidthBorder, 180, 180)
        mainPath.AddArc(0 + _WidthBorder \ 2, 0 + Me.Height - Me.Width + _WidthBorder \ 2, Me.Width - _WidthBorder, Me.Width - _WidthBorder, 360, 180)
        mainPath.CloseFigure()
        ' The outline is drawn before the fill over the same path, so the fill covers the inner
        ' half of the stroke.
        If _WidthBorder > 0 Then
            g.DrawPath(New Pen(_SliderBorderColor, _WidthBorder), mainPath)
        End If
        Select Case (_GradientStyle)
            Case myGradientStyle.Center
                Dim gradientShape1 As New Drawing2D.PathGradientBrush(mainPath)
                gradientShape1.CenterPoint = New PointF(Me.Width / 2, Me.Height / 2)
                gradientShape1.CenterColor = _LightColCurrentr2
                gradientShape1.SurroundColors = New Color() {System.Drawing.Color.FromArgb(_Bright, _LightColCurrentr1.R, _LightColCurrentr1.G, _LightColCurrentr1.B)}
                g.FillPath(gradientShape1, mainPath)

            Case myGradientStyle.Horizontal
                Dim brush1 As New Drawing2D.LinearGradientBrush( _
                    New Point(0, Me.Height / 2), _
                    New Point(Me.Width, Me.Height / 2), _
                    _LightColCurrentr1, _
                    _LightColCurrentr2)
                brush1.GammaCorrection = _GammaCorrection
                g.FillPath(brush1, mainPath)

            Case myGradientStyle.Vertical
                Dim brush1 As New Drawing2D.LinearGradientBrush( _
                    New Point(0, 0), _
                    New Point(0, Me.Height), _
                    _LightColCurrentr1, _
                    _LightColCurrentr2)
                brush1.GammaCorrection = _GammaCorrection
                g.FillPath(brush1, mainPath)

        End Select
        ' рисуем линию
        g.DrawLine( _
            New Pen(_LineColor, _LineWidth), _
            CInt(Me.Width / 2), _LineOtstup, CInt(Me.Width / 2), Me.Height - _LineOtstup - 1)
        ' рисуем полосу середины
        If MediumLineVisible Then
            ' Runs from y = Height/2 - 1 at the left edge to Height/2 at the right edge, e.g. 74
            ' to 75 for a 150-pixel control.
            g.DrawLine( _
                New Pen(_MediumLineColor, _MediumLineWidth), _
                0, CInt(Me.Height / 2) - 1, Me.Width, CInt(Me.Height / 2))
        End If
    End Sub
#End Region
    Private Sub Slider_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' проверяем пароль
        If MyPassword <> _Password Then
        End If

    End Sub
    Private Sub Slider_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' k rescales the DEMO font to the new height. edit_Reg refits the knob to the new travel
        ' before PictureBox1 is stretched to fill the control and everything is repainted.
        k = Me.Height / _constHeight
        Call edit_Reg()
        PictureBox1.Height = Me.Height
        PictureBox1.Width = Me.Width
        Me.Refresh()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        ' The click position comes from the last MouseMove, since Click carries no coordinates.
        PictureBox1ClickMousePosX = PictureBox1MousePosX
        PictureBox1ClickMousePosY = PictureBox1MousePosY

        Select Case _ActionClick
            Case Is = TypActionClick.None
                ' ничего не делаем
            Case Is = TypActionClick.ToPoint
                Select Case _AutoMoving
                    ' Fast centers the knob on the click by passing the pointer y minus half the
                    ' knob height. No clamp is needed here, because the Value setter clamps and
                    ' edit_Reg then places the knob.
                    Case Is = myAutoMoving.Fast
                        ' выставляем реальное значение мыши
                        Call edit_value(PictureBox1MousePosY - CInt(_RegHeight / 2))
                    Case Is = myAutoMoving.Slow
                        ' перебрасываем бегунок боковины на клик мыши
                        ' бегунок на клик
                        PictureBox1ClickMousePosY -= CInt(_RegHeight / 2)
                        ' Target top for the animation, clamped to the same travel as a drag. A
                        ' click at y 120 with a 20-pixel knob gives a target of 110.
                        If PictureBox1ClickMousePosY < _LineOtstup Then
                            PictureBox1ClickMousePosY = _LineOtstup
                        End If
                        If PictureBox1ClickMousePosY + _RegHeight > Me.Height - _LineOtstup Then
                            PictureBox1ClickMousePosY = (Me.Height - _LineOtstup) - _RegHeight
                        End If
                        ' Distance per tick. From top 65 to 110 with count 2 this is 45 / 2 =
                        ' 22.5, stored as 22 because VB rounds halves to even. The final tick
                        ' lands exactly on the target anyway.
                        interval = Math.Abs(Regulator.Location.Y - PictureBox1ClickMousePosY) / count
                        ' Reset before enabling, so a click during a running animation starts a
                        ' new one from the knob's current spot.
                        countMoving = 0
                        TimerSlider.Enabled = True
                End Select
            Case Is = TypActionClick.AddStep
                ' A click below the knob's top adds a step and any other click subtracts one;
                ' Value clamps at the ends.
                If PictureBox1ClickMousePosY > Regulator.Location.Y Then
                    Value = _Value + _StepValue
                Else
                    Value = _Value - _StepValue
                End If


        End Select
    End Sub

#Region "Таймер перемещения бегунка"

    Private Sub TimerSlider_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSlider.Tick
        ' Moves the knob interval pixels towards the clicked point on each tick. The last of the
        ' count moves lands exactly on it, and the value is then taken from there, as a drag does.
        countMoving += 1
        ' With count 2, the first tick moves 22 pixels (65 to 87). The second snaps to 110 and
        ' sets Value to 10 * 100 / 110 ≈ 9.
        If countMoving < count Then
            Regulator.Location = New Point(Regulator.Location.X, Regulator.Location.Y + Math.Sign(PictureBox1ClickMousePosY - Regulator.Location.Y) * interval)
        Else
            ' Stopping first means no further tick follows this final move.
            TimerSlider.Enabled = False
            Regulator.Location = New Point(Regulator.Location.X, PictureBox1ClickMousePosY)
            Call edit_value(PictureBox1ClickMousePosY)
        End If
    End Sub
#End Region
#Region "Таймер подсветки фона"

    Private Sub TimerLight_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLight.Tick
        ' вкл подсвет
        Dim colR1 As Double
        ' Each tick moves both fade colors by one step. On "Move", color = base - step *
        ' StepLight, so StepLight 25 reaches the highlight color. With a black base and WhiteSmoke
        ' highlight the step is -9.8, giving 9.8, drawn as 10, after one tick.
        Dim colG1 As Double
        Dim colB1 As Double

        Dim colR2 As Double
        Dim colG2 As Double
        Dim colB2 As Double
        If flagLight = "Move" Then
            ' StepLight is shared by both directions, so a "Leave" that interrupts a "Move"
            ' resumes from the same step instead of jumping.
            If StepLight < _CountStepLight Then
                StepLight += 1


                colR1 = Int(_GradientColor1.R) - stepCol1R * StepLight
                colG1 = Int(_GradientColor1.G) - stepCol1G * StepLight
                colB1 = Int(_GradientColor1.B) - stepCol1B * StepLight

                _LightColCurrentr1 = Color.FromArgb(colR1, colG1, colB1)

                colR2 = Int(_GradientColor2.R) - stepCol2R * StepLight
                colG2 = Int(_GradientColor2.G) - stepCol2G * StepLight
                colB2 = Int(_GradientColor2.B) - stepCol2B * StepLight
                _LightColCurrentr2 = Color.FromArgb(colR2, colG2, colB2)

                ' Invalidate(True) includes the child controls, and Update paints them at once
                ' rather than waiting for the message queue.
                Me.Invalidate(True)
                Me.Update()
            Else
                ' Reaching the end clears flagLight, so the next mouse move or leave can start a
                ' new fade.
                flagLight = ""
                TimerLight.Enabled = False
            End If
        End If
        ' вскл подсвет
        If flagLight = "Leave" Then
            If StepLight > 0 Then
                StepLight -= 1


                ' Walks back from the highlight. At StepLight 24 this gives 245 - 9.8 * 1 = 235.2,
                ' the same as the "Move" formula at step 24, and StepLight 0 returns to the base
                ' color.
                colR1 = Int(_LightColor1.R) + stepCol1R * (_CountStepLight - StepLight)
                colG1 = Int(_LightColor1.G) + stepCol1G * (_CountStepLight - StepLight)
                colB1 = Int(_LightColor1.B) + stepCol1B * (_CountStepLight - StepLight)

                _LightColCurrentr1 = Color.FromArgb(colR1, colG1, colB1)

                colR2 = Int(_LightColor2.R) + stepCol2R * (_CountStepLight - StepLight)
                colG2 = Int(_LightColor2.G) + stepCol2G * (_CountStepLight - StepLight)
                colB2 = Int(_LightColor2.B) + stepCol2B * (_CountStepLight - StepLight)
                _LightColCurrentr2 = Color.FromArgb(colR2, colG2, colB2)

                Me.Invalidate(True)
                Me.Update()
            Else
                flagLight = ""
                TimerLight.Enabled = False
            End If
        End If
    End Sub
#End Region
#Region "Переменные"
    ''' <summary>
    ''' Set while the pointer is over the body or the knob and cleared on leaving the body;
    ''' Slider_MouseWheel ignores the wheel while it is false.
    ''' </summary>
    Private bMoveMouse As Boolean = False ' флаг прорисовки рабочей области
    Private RegulatorMouseDown As Boolean = False ' флаг передвижения рагулятора мышью
    ''' <summary>
    ''' Pointer y inside the knob at mouse-down, in the knob's own coordinates.
    ''' </summary>
    Private RegulatorMouseDownY As Integer
    Private RegulatorMouse As Boolean = False ' показывает что мышь над регулятором

    ''' <summary>
    ''' Last pointer position over the body, kept for PictureBox1_Click.
    ''' </summary>
    Private PictureBox1MousePosX As Integer ' координаты мыши над боковиной ввода

    Private PictureBox1MousePosY As Integer
    Private PictureBox1ClickMousePosX As Integer ' координаты клика мыши над боковиной ввода
    ''' <summary>
    ''' Target knob top for the Slow animation, after centering and clamping.
    ''' </summary>
    Private PictureBox1ClickMousePosY As Integer
    ''' <summary>
    ''' Number of TimerSlider ticks an animated move takes; the last one always lands on the target.
    ''' </summary>
    Private count As Integer = 2 ' количество движений для автоматического бегунка
    ''' <summary>
    ''' Pixels moved per tick during the animation, computed in PictureBox1_Click.
    ''' </summary>
    Private interval As Integer
    Private countMoving As Integer ' сделанные движения автоматического бегунка

    ''' <summary>
    ''' Runs at the start of both paint routines, so the quality properties affect the body and the
    ''' knob alike.
    ''' </summary>
    Private Sub Quality_paint(ByVal g As System.Drawing.Graphics)
        g.CompositingQuality = _CompositingQuality
        g.SmoothingMode = _SmoothingMode
    End Sub


   ''' <summary>
   ''' Wires the wheel handler to PictureBox1 once InitializeComponent has created it.
   ''' </summary>
   Public Sub New()

      ' Этот вызов является обязательным для конструктора форм Windows Forms.
      InitializeComponent()

      ' Добавьте все инициализирующие действия после вызова InitializeComponent().
      AddHandler PictureBox1.MouseWheel, AddressOf Slider_MouseWheel
      ' The backing fields are read from the designer-configured tooltip, so the properties report
      ' its actual state instead of the field defaults.
      _ToolTipIsBalloon = ctrlToolTip.IsBalloon
        _ToolTipActive = ctrlToolTip.Active
    End Sub


   Private Sub Slider_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
      ' Wheel input counts only while the pointer is over the slider.
      If bMoveMouse = False Then Exit Sub
      ' Scrolling down (negative delta) increases Value, which moves the knob down, matching the
      ' top-to-bottom orientation.
      If e.Delta < 0 Then
         Value = _Value + _StepValue
      Else
         Value = _Value - _StepValue
      End If
   End Sub
#End Region

    Private Sub PictureBox1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        bMoveMouse = False
        ' Starts the fade back to the base colors unless one is already running; the first tick
        ' counts down from wherever StepLight stands.
        If Me.flagLight <> "Leave" And _Light = True Then
            Me.flagLight = "Leave"
            TimerLight.Enabled = True
        End If
    End Sub
#Region "подсветка"

    ' цвета градиент
    Dim _LightColor1 As System.Drawing.Color = System.Drawing.Color.FromArgb(_Bright, System.Drawing.Color.WhiteSmoke.R, System.Drawing.Color.WhiteSmoke.G, System.Drawing.Color.WhiteSmoke.B)
    ''' <summary>
    ''' This color and _LightColor1 above take their alpha from _Bright, which is already 255 here
    ''' because it is declared earlier and field initializers run in declaration order.
    ''' </summary>
    Dim _LightColor2 As System.Drawing.Color = System.Drawing.Color.FromArgb(_Bright, System.Drawing.Color.Black.R, System.Drawing.Color.Black.G, System.Drawing.Color.Black.B)
    ''' <summary>
    ''' The current fade colors start at the base gradient colors, which is the unhighlighted state.
    ''' </summary>
    Dim _LightColCurrentr1 As System.Drawing.Color = _GradientColor1
    Dim _LightColCurrentr2 As System.Drawing.Color = _GradientColor2
    ' вкл выкл подсветки
    Dim _Light As Boolean = True
    ' интервал таймера ман подсветки
    Dim _IntervalLight As Integer = 10
    Private _CountStepLight As Integer = 25

    ' шаги изменения цвета при подсветке
    Private stepCol1R As Double = (Int(_GradientColor1.R) - Int(_LightColor1.R)) / _CountStepLight
    ''' <summary>
    ''' These starting steps match what recalc_stepColorLight computes. Each is the per-tick
    ''' distance from base to highlight, and it is negative when the highlight is brighter.
    ''' </summary>
    Private stepCol1G As Double = (Int(_GradientColor1.G) - Int(_LightColor1.G)) / _CountStepLight
    Private stepCol1B As Double = (Int(_GradientColor1.B) - Int(_LightColor1.B)) / _CountStepLight
    Private stepCol2R As Double = (Int(_GradientColor2.R) - Int(_LightColor2.R)) / _CountStepLight
    Private stepCol2G As Double = (Int(_GradientColor2.G) - Int(_LightColor2.G)) / _CountStepLight
    Private stepCol2B As Double = (Int(_GradientColor2.B) - Int(_LightColor2.B)) / _CountStepLight

    ''' <summary>
    ''' Must run whenever a base color, a highlight color or CountStepLight changes, because
    ''' TimerLight_Tick only reads these increments.
    ''' </summary>
    Private Sub recalc_stepColorLight()
        stepCol1R = (Int(_GradientColor1.R) - Int(_LightColor1.R)) / _CountStepLight
        stepCol1G = (Int(_GradientColor1.G) - Int(_LightColor1.G)) / _CountStepLight
        stepCol1B = (Int(_GradientColor1.B) - Int(_LightColor1.B)) / _CountStepLight

        stepCol2R = (Int(_GradientColor2.R) - Int(_LightColor2.R)) / _CountStepLight
        stepCol2G = (Int(_GradientColor2.G) - Int(_LightColor2.G)) / _CountStepLight
        stepCol2B = (Int(_GradientColor2.B) - Int(_LightColor2.B)) / _CountStepLight
    End Sub

#End Region

    Private Sub Regulator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Regulator.Click

    End Sub
End Class
