''' <summary>
''' Draws a custom check box whose whole look is painted in its Paint handler: a rectangular frame
''' filled with a centre, horizontal or vertical gradient, and, when checked, either a stroked tick
''' or a gradient-filled circle. Nearly every property setter stores its value and calls Invalidate,
''' so a change reaches the screen through Paint and then create_control. Mouse events drive the
''' shared state: a click toggles Checked and raises CheckedChanged, movement sets the Light flag
''' and leaving clears it, and Light together with LightStyle picks the highlight colours for the
''' frame, the fill and the marker. Resize rescales k and the marker pen width from the smaller side
''' against a 100-pixel base. When Password does not match the shared MyPassword, a red "DEMO"
''' caption is painted over the control.
''' </summary>
Public Class _CheckBox
    ''' <summary>
    ''' Shared by every instance, so changing it alters the frame size of all check boxes. It is
    ''' subtracted from Width and Height so that the right and bottom edges of the outline stay
    ''' inside the client area.
    ''' </summary>
    Public Shared z As Integer = 1

    ''' <summary>
    ''' Scale factor set by recalc_values from the smaller side divided by 100. It starts at 1 until
    ''' the first Resize and scales only the DEMO font size.
    ''' </summary>
    Private k As Double = 1

    ''' <summary>
    ''' Reference size for the scaling. A 100×100 control gives k = 1 and keeps the marker pen at
    ''' its base width of 5.
    ''' </summary>
    Dim _constWidth As Integer = 100
    Dim _constHeight As Integer = 100
    Dim _constMarkerPenWidth As Integer = 5

    Event CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Public Shared g As Graphics
    Public Shared MyPassword As String = "Contoso Works"

    ''' <summary>
    ''' Compared with MyPassword on every paint. Until the two are equal, for example while this is
    ''' still Nothing, the DEMO caption is drawn.
    ''' </summary>
    Dim _Password As String
    ''' <summary>
    ''' Base size in points before scaling by k. For example, a 50-pixel control gives k = 0.5 and
    ''' an 18 × 0.5 = 9 pt starting size.
    ''' </summary>
    Dim _PasswordSizeFont As Single = 18
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Пароль"), _
    System.ComponentModel.PasswordPropertyText(True)> _
    Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("CheckBox"), _
  System.ComponentModel.Description("Цвет подсветки маркера")> _
   Property MarkerGrColorLight1() As Color
        Get
            Return _MarkerGrColorLight1
        End Get
        Set(ByVal value As Color)
            _MarkerGrColorLight1 = value
            Invalidate()
        End Set
    End Property
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет подсветки маркера")> _
    Property MarkerGrColorLight2() As Color
        Get
            Return _MarkerGrColorLight2
        End Get
        Set(ByVal value As Color)
            _MarkerGrColorLight2 = value
            Invalidate()
        End Set
    End Property
    <System.ComponentModel.Category("CheckBox"), _
  System.ComponentModel.Description("Цвет заливки маркера")> _
  Property MarkerGrColor1() As Color
        Get
            Return _MarkerGrColor1
        End Get
        Set(ByVal value As Color)
            _MarkerGrColor1 = value
            Invalidate()
        End Set
    End Property
    <System.ComponentModel.Category("CheckBox"), _
           System.ComponentModel.Description("Цвет заливки маркера")> _
    Property MarkerGrColor2() As Color
        Get
            Return _MarkerGrColor2
        End Get
        Set(ByVal value As Color)
            _MarkerGrColor2 = value
            Invalidate()
        End Set
    End Property



    Public Enum myMarkerStyle
        check
        circle
    End Enum
    Dim _MarkerStyle As myMarkerStyle = myMarkerStyle.circle
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Тип маркера")> _
    Public Property MarkerStyle() As myMarkerStyle
        Get
            Return _MarkerStyle
        End Get
        Set(ByVal value As myMarkerStyle)
            _MarkerStyle = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("CheckBox"), _
   System.ComponentModel.Description("Цвет подсветки границы CheckBox")> _
    Property CheckBoxPenLightColor() As Color
        Get
            Return _CheckBoxPenLightColor
        End Get
        Set(ByVal value As Color)
            _CheckBoxPenLightColor = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("CheckBox"), _
   System.ComponentModel.Description("Цвет подсветки CheckBox")> _
    Property CheckBoxLightGrColor1() As Color
        Get
            Return _CheckBoxLightGrColor1
        End Get
        Set(ByVal value As Color)
            _CheckBoxLightGrColor1 = value
            Invalidate()
        End Set
    End Property
    <System.ComponentModel.Category("CheckBox"), _
   System.ComponentModel.Description("Цвет подсветки CheckBox")> _
   Property CheckBoxLightGrColor2() As Color
        Get
            Return _CheckBoxLightGrColor2
        End Get
        Set(ByVal value As Color)
            _CheckBoxLightGrColor2 = value
            Invalidate()
        End Set
    End Property
    Dim _LightStyle As myLightStyle = myLightStyle.All
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Стиль подсветки")> _
    Public Property LightStyle() As myLightStyle
        Get
            Return _LightStyle
        End Get
        Set(ByVal value As myLightStyle)
            _LightStyle = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("CheckBox"), _
   System.ComponentModel.Description("Цвет подсветки маркера")> _
    Property MarkerColorLight() As Color
        Get
            Return _MarkerColorLight
        End Get
        Set(ByVal value As Color)
            _MarkerColorLight = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Position of the tick's lower vertex as a percentage of Width. With Width 100 and pen width 5
    ''' the vertex sits at x = 45 − 2.5 = 42.5.
    ''' </summary>
    Dim _MarkerCenterPoint As Integer = 45
    <System.ComponentModel.Category("CheckBox"), _
System.ComponentModel.Description("Отступ от края по х для центральной точки маркера (%)")> _
    Public Property MarkerCenterPoint() As Integer
        Get
            Return _MarkerCenterPoint
        End Get
        Set(ByVal value As Integer)
            ' Values of 90 or more are ignored silently, and the property keeps its old value.
            ' Negative values are accepted.
            If value < 90 Then
                _MarkerCenterPoint = value
                Invalidate()
            End If
        End Set
    End Property

    Dim _MarkerOtstup As Integer = 25
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Отступы от края при рисовании маркера (0-25%)")> _
    Public Property MarkerOtstup() As Integer
        Get
            Return _MarkerOtstup
        End Get
        Set(ByVal value As Integer)
            ' Values of 26 or more are ignored silently. With 25 on a 100-pixel box, the marker
            ' starts 25 − pen/2 pixels from each edge.
            If value < 26 Then
                _MarkerOtstup = value
                Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Byte but exposed as Integer, so assigned values must fit 0–255. It becomes the
    ''' alpha of the surround colour in the Center gradient and in the circle marker. Linear
    ''' gradients ignore it.
    ''' </summary>
    Dim _Bright As Byte = 255
    <System.ComponentModel.Category("CheckBox"), _
   System.ComponentModel.Description("Яркость")> _
   Public Property Bright() As Integer
        Get
            Return _Bright
        End Get
        Set(ByVal value As Integer)
            ' The Integer is narrowed to Byte here. An assignment outside 0–255 fails at this
            ' line, before Invalidate runs.
            _Bright = value
            Invalidate()
        End Set
    End Property

    Dim _GammaCorrection As Boolean = True
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Коррекция гаммы")> _
      Property GammaCorrection() As Boolean
        Get
            Return _GammaCorrection
        End Get
        Set(ByVal value As Boolean)
            _GammaCorrection = value
            Invalidate()
        End Set
    End Property
    Dim _Checked As Boolean = True
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Значение")> _
   Public Property Checked() As Boolean
        Get
            Return _Checked
        End Get
        Set(ByVal value As Boolean)
            ' Raises CheckedChanged on every assignment, even when the value is unchanged.
            ' Handlers can therefore fire twice for the same state.
            _Checked = value
            Invalidate()
            RaiseEvent CheckedChanged(Me, New System.EventArgs)

        End Set
    End Property
    ''' <summary>
    ''' True while the pointer is over the control. MouseMove sets it and MouseLeave clears it.
    ''' create_control reads it to choose between normal and highlight colours.
    ''' </summary>
    Private Light As Boolean = False
    Dim _CompositingQuality As System.Drawing.Drawing2D.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
    <System.ComponentModel.Category("LED quality paint"), _
    System.ComponentModel.Description("Качество отображения")> _
    Public Property CompositingQuality() As System.Drawing.Drawing2D.CompositingQuality
        Get
            Return _CompositingQuality
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.CompositingQuality)
            _CompositingQuality = value
            Invalidate()
        End Set
    End Property
    Dim _SmoothingMode As System.Drawing.Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
    <System.ComponentModel.Category("LED quality paint"), _
    System.ComponentModel.Description("Сглаживание")> _
    Public Property SmoothingMode() As System.Drawing.Drawing2D.SmoothingMode
        Get
            Return _SmoothingMode
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.SmoothingMode)
            _SmoothingMode = value
            Invalidate()
        End Set
    End Property

    Dim _CheckBoxPenColor As Color = Color.Black
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет границы")> _
       Property CheckBoxPenColor() As Color
        Get
            Return _CheckBoxPenColor
        End Get
        Set(ByVal value As Color)
            _CheckBoxPenColor = value
            Invalidate()
        End Set
    End Property
    Dim _CheckBoxPenLightColor As Color = Color.Orange
    Dim _CheckBoxBrushGrColor1 As Color = Color.WhiteSmoke
    Dim _CheckBoxBrushGrColor2 As Color = Color.Gray

    Dim _CheckBoxLightGrColor1 As Color = Color.Orange
    Dim _CheckBoxLightGrColor2 As Color = Color.Gray
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Цвет градиента")> _
      Public Property CheckBoxBrushGrColor1() As Color
        Get
            Return _CheckBoxBrushGrColor1
        End Get
        Set(ByVal value As Color)
            _CheckBoxBrushGrColor1 = value
            Invalidate()
        End Set
    End Property
    <System.ComponentModel.Category("CheckBox"), _
     System.ComponentModel.Description("Цвет градиента")> _
      Public Property CheckBoxBrushGrColor2() As Color
        Get
            Return _CheckBoxBrushGrColor2
        End Get
        Set(ByVal value As Color)
            _CheckBoxBrushGrColor2 = value
            Invalidate()
        End Set
    End Property

    Dim _CheckBoxPenWidth As Integer = 2
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Ширина границы")> _
       Public Property CheckBoxPenWidth() As Integer
        Get
            Return _CheckBoxPenWidth
        End Get
        Set(ByVal value As Integer)
            _CheckBoxPenWidth = value
            Invalidate()
        End Set
    End Property

    Public Enum myGradientStyle
        Center
        Horizontal
        Vertical
    End Enum

    Dim _CheckBoxGradientStyle As myGradientStyle = myGradientStyle.Horizontal
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Стиль градиента")> _
      Public Property CheckBoxGradientStyle() As myGradientStyle
        Get
            Return _CheckBoxGradientStyle
        End Get
        Set(ByVal value As myGradientStyle)
            _CheckBoxGradientStyle = value
            Invalidate()
        End Set
    End Property

    Dim _MarkerColor As Color = Color.Gray
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Стиль градиента")> _
    Public Property MarkerColor() As Color
        Get
            Return _MarkerColor
        End Get
        Set(ByVal value As Color)
            _MarkerColor = value
            Invalidate()
        End Set
    End Property

    Dim _MarkerGrColorLight1 As Color = Color.Gold
    Dim _MarkerGrColorLight2 As Color = Color.White
    Dim _MarkerGrColor1 As Color = Color.Silver
    Dim _MarkerGrColor2 As Color = Color.White

    ''' <summary>
    ''' The field initializer copies the base width, so it starts at 5 until Resize replaces it with
    ''' the scaled value.
    ''' </summary>
    Dim _MarkerPenWidth As Integer = _constMarkerPenWidth
    <System.ComponentModel.Category("CheckBox"), _
    System.ComponentModel.Description("Стиль градиента")> _
          Public Property MarkerPenWidth() As Integer
        Get
            Return _MarkerPenWidth
        End Get
        Set(ByVal value As Integer)
            _MarkerPenWidth = value
            Invalidate()
        End Set
    End Property
    Dim _MarkerColorLight As Color = Color.DarkSalmon

    ''' <summary>
    ''' Goes through the Checked property, not the field, so that the repaint and the CheckedChanged
    ''' event both happen.
    ''' </summary>
    Private Sub _CheckBox_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If _Checked = True Then
            Checked = False
        ElseIf _Checked = False Then
            Checked = True
        End If
    End Sub

    Private Sub _CheckBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Light = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' Sets the flag and repaints on every mouse move, not only on entry, so the control redraws
    ''' continuously while the pointer moves over it.
    ''' </summary>
    Private Sub _CheckBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Light = True
        Invalidate()
    End Sub

    Private Sub _CheckBox_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        create_control(e.Graphics)
    End Sub
    Public Enum myLightStyle
        CheckBox
        CheckBoxBorder
        Marker
        All
        None
    End Enum

    ''' <summary>
    ''' Paints the whole control onto the given Graphics in a fixed order: quality settings, then
    ''' the outline, then the gradient fill, then the marker if checked, then the DEMO caption. The
    ''' fill is drawn after the outline and covers its inner half, so the visible border is thinner
    ''' than CheckBoxPenWidth.
    ''' </summary>
    Public Overloads Sub create_control(ByVal g As Graphics)
        Quality_paint(g)

        Dim enterCol As Color
        Dim exitCol As Color
        'brush
        Dim GP As New Drawing2D.GraphicsPath
        With GP
            ' The same path defines the outline, the fill area and, for the Center style, the
            ' gradient brush. For a 100×80 control it is 0,0 to 99,79.
            Dim R As New RectangleF(0, 0, Me.Width - z, Me.Height - z)
            .AddRectangle(R)
        End With

        'outline
        If Light And (_LightStyle = myLightStyle.CheckBoxBorder Or _LightStyle = myLightStyle.All) Then
            ' The highlight pen is used only when the pointer is over the control and LightStyle
            ' is CheckBoxBorder or All.
            g.DrawPath(New Pen(_CheckBoxPenLightColor, _CheckBoxPenWidth), GP)
        Else
            g.DrawPath(New Pen(_CheckBoxPenColor, _CheckBoxPenWidth), GP)
        End If

        ' The fill colours switch to the highlight pair only for LightStyle CheckBox or All. The
        ' other styles keep the normal gradient while the pointer is over the control.
        If Light And (_LightStyle = myLightStyle.CheckBox Or _LightStyle = myLightStyle.All) Then
            enterCol = _CheckBoxLightGrColor1
            exitCol = _CheckBoxLightGrColor2
        Else
            enterCol = _CheckBoxBrushGrColor1
            exitCol = _CheckBoxBrushGrColor2
        End If

        Select Case _CheckBoxGradientStyle
            Case myGradientStyle.Center
                Dim P As New Drawing2D.PathGradientBrush(GP)
                ' The centre goes to the middle of the control. exitCol is the centre colour and
                ' enterCol, with _Bright as alpha, is the single colour all around the edge.
                P.CenterPoint = New PointF(Me.Width / 2, Me.Height / 2)
                P.CenterColor = exitCol

                Dim COL(0) As Color
                ' A single-element array gives the whole border one surround colour.
                COL(0) = Color.FromArgb(_Bright, enterCol.R, enterCol.G, enterCol.B)

                P.SurroundColors = COL
                g.FillPath(P, GP)
            Case myGradientStyle.Horizontal

                ' The gradient runs left to right across the full width. Height / 2 is a Double
                ' that is converted to Integer for Point, so odd heights round.
                Dim My_p1 As New Point(0, Me.Height / 2)
                Dim My_p2 As New Point(Me.Width, Me.Height / 2)
                Dim P As New Drawing2D.LinearGradientBrush(My_p1, My_p2, enterCol, exitCol)
                P.GammaCorrection = _GammaCorrection
                g.FillPath(P, GP)

            Case myGradientStyle.Vertical
                ' Top-to-bottom gradient. The x value of both points is 0 because only the
                ' direction and length matter.
                Dim My_p1 As New Point(0, 0)
                Dim My_p2 As New Point(0, Me.Height)
                Dim P As New Drawing2D.LinearGradientBrush(My_p1, My_p2, enterCol, exitCol)
                P.GammaCorrection = _GammaCorrection
                g.FillPath(P, GP)
        End Select

        'если галка установлена то производям остальные операции
        If _Checked = True Then
            ' Each coordinate is moved back by half the pen width so the stroke stays centred.
            ' Example: Width and Height 100, MarkerOtstup 25, pen 5 give cord1_x = cord1_y = 22.5,
            ' cord1_symmetry_y = 47.5 and cord2_x = 42.5.
            Dim cord1_x = Me.Width * _MarkerOtstup / 100 - _MarkerPenWidth / 2
            Dim cord1_symmetry_x = Me.Width * 50 / 100 - _MarkerPenWidth / 2
            Dim cord1_y = Me.Height * _MarkerOtstup / 100 - _MarkerPenWidth / 2
            Dim cord1_symmetry_y = Me.Height * 50 / 100 - _MarkerPenWidth / 2
            Dim cord2_x = Me.Width * _MarkerCenterPoint / 100 - _MarkerPenWidth / 2


            Dim check_GP As New Drawing2D.GraphicsPath
            ' Created only for the circle style. The check style never reads it, so staying
            ' Nothing is harmless there.
            Dim b As Drawing2D.PathGradientBrush = Nothing
            Select Case _MarkerStyle
                Case myMarkerStyle.check
                    ' With the example values the tick runs from (22.5, 47.5) down to (42.5, 77.5)
                    ' and then up to (77.5, 22.5). The down and up points mirror the inset from
                    ' the bottom and right edges.
                    check_GP.AddLine(New PointF(cord1_x, cord1_symmetry_y), New PointF(cord2_x, Me.Height - cord1_y))
                    check_GP.AddLine(New PointF(cord2_x, Me.Height - cord1_y), New PointF(Me.Width - cord1_x, cord1_y))
                Case myMarkerStyle.circle
                    ' The ellipse is inset by cord1 on every side. With the example values it is a
                    ' 55×55 circle at 22.5, 22.5.
                    check_GP.AddEllipse(New RectangleF(cord1_x, cord1_y, Me.Width - cord1_x * 2, Me.Height - cord1_y * 2))


                    b = New Drawing2D.PathGradientBrush(check_GP)
                    ' The highlight centre is moved toward the upper left: 22.5 + (100 − 22.5) / 4
                    ' = 41.875 on each axis, which gives the circle a lit, rounded look.
                    b.CenterPoint = New PointF(cord1_x + (Me.Width - cord1_x) / 4, cord1_y + (Me.Height - cord1_y) / 4)
            End Select

            ' The marker uses its highlight colours only when Light is set and LightStyle is
            ' Marker or All.
            If Light And (_LightStyle = myLightStyle.Marker Or _LightStyle = myLightStyle.All) Then
                Select Case _MarkerStyle
                    Case myMarkerStyle.check
                        Dim markPen As New Pen(_MarkerColorLight, _MarkerPenWidth)
                        markPen.StartCap = Drawing2D.LineCap.Round
                        markPen.EndCap = Drawing2D.LineCap.Round

                        markPen.LineJoin = Drawing2D.LineJoin.Round
                        g.DrawPath(markPen, check_GP)
                    Case myMarkerStyle.circle

                        ' The second colour is the centre and the first, with _Bright as alpha, is
                        ' the rim. This is the same pairing the normal branch uses.
                        b.CenterColor = _MarkerGrColorLight2
                        Dim COL(0) As Color
                        COL(0) = Color.FromArgb(_Bright, _MarkerGrColorLight1.R, _MarkerGrColorLight1.G, _MarkerGrColorLight1.B)
                        b.SurroundColors = COL
                        g.FillPath(b, check_GP)
                End Select
            Else
                Select Case _MarkerStyle
                    Case myMarkerStyle.check
                        Dim markPen As New Pen(_MarkerColor, _MarkerPenWidth)
                        markPen.StartCap = Drawing2D.LineCap.Round
                        markPen.EndCap = Drawing2D.LineCap.Round
                        markPen.LineJoin = Drawing2D.LineJoin.Round
                        g.DrawPath(markPen, check_GP)
                    Case myMarkerStyle.circle

                        b.CenterColor = _MarkerGrColor2
                        Dim COL(0) As Color
                        COL(0) = Color.FromArgb(_Bright, _MarkerGrColor1.R, _MarkerGrColor1.G, _MarkerGrColor1.B)
                        b.SurroundColors = COL
                        g.FillPath(b, check_GP)
                End Select
            End If
        End If

        ' Runs on every paint until Password is set to the shared MyPassword value. A comparison
        ' with a Nothing password still counts as a mismatch.
        If MyPassword <> _Password Then
            Dim F As Font
            F = New Font("Times New Roman", CSng(_PasswordSizeFont * k), FontStyle.Bold)
            ' Turns the point size into pixels at the screen's vertical DPI. For example, 96 dpi
            ' and 18 pt give 24. A new Graphics is created for this on each paint.
            Dim my_size_font As Single = Me.CreateGraphics.DpiY * F.SizeInPoints / 72
            F = New Font("Times New Roman", my_size_font, FontStyle.Bold)
            Dim GP1 As New Drawing2D.GraphicsPath()
            ' The text is laid out as a path only so its bounding box can be measured for
            ' centring. The path itself is never drawn.
            GP1.AddString("DEMO", F.FontFamily, F.Style, my_size_font, New PointF(0, 0), StringFormat.GenericDefault)

            Dim my_rectf As RectangleF = GP1.GetBounds
            ' The measured width and height are halved around the control's centre, and the box
            ' offsets X and Y are subtracted again to correct for the space the font leaves before
            ' the glyphs.
            g.DrawString("DEMO", F, Brushes.Red, Me.Width / 2 - my_rectf.Width / 2 - my_rectf.X - my_rectf.X - my_rectf.X - my_rectf.X, Me.Height / 2 - my_rectf.Height / 2 - my_rectf.Y - my_rectf.Y)
        End If
    End Sub

    ''' <summary>
    ''' Runs before any drawing so that the outline, the fill and the marker all use the chosen
    ''' smoothing and compositing.
    ''' </summary>
    Private Sub Quality_paint(ByVal g As Graphics)
        g.CompositingQuality = _CompositingQuality
        g.SmoothingMode = _SmoothingMode
    End Sub

    ''' <summary>
    ''' Called on Resize. It keeps the marker stroke proportional to the control and fixes k for the
    ''' DEMO font.
    ''' </summary>
    Private Sub recalc_values()
        ' The smaller side decides the scale. A 50×80 control gives k = 50 / 100 = 0.5.
        If Me.Width <= Me.Height Then
            k = Me.Width / _constWidth
        Else
            k = Me.Height / _constHeight
        End If

        ' The width never falls below 1. With k = 0.5, 5 × 0.5 = 2.5 goes to the Integer property
        ' and VB rounds it to even, giving 2. With k = 0.1 the result is 0.5, so 1 is used
        ' instead.
        If _constMarkerPenWidth * k > 1 Then
            ' Assigning through the property also calls Invalidate, which repaints the resized
            ' control.
            MarkerPenWidth = _constMarkerPenWidth * k
        Else
            MarkerPenWidth = 1
        End If
    End Sub

    Private Sub _CheckBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        recalc_values()
    End Sub
End Class
