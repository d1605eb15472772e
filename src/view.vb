' Renders stored tests as charts: force against position, speed or time on frmMain.graph, and
' temperature against time on frmMain.graph2, with the layout chosen by modulo.modo. ReDrawAll is
' the entry point: it rebuilds the grid pen and calls DrawAll. DrawAll sizes the bitmaps and
' places the origins, gathers per-test limits in InitAllTests, turns them into pixel scales in
' CalcScales, draws the axes and then hands the tests to DrawGraphs. Drawing runs on shared module
' state: the current test at, the sample counter, the subtest and turn indices, and the previous
' point held in DrawLine's statics. So DrawSample and DrawLine must be called in sample order,
' with resetDibuja set whenever a trace must not join the previous one. DrawCursor and HideCursor
' place overlay controls on the form for reading values in the time modes.
Option Strict Off
Option Explicit On
Module view
    ''' <summary>
    ''' Pen for the grid and axes. It is only created in ReDrawAll, so DrawAll and the scale
    ''' routines need ReDrawAll to have run once. DrawScaleX switches its DashStyle and leaves it at
    ''' Dot.
    ''' </summary>
    Dim pv As Pen 'dotlines
    ''' <summary>
    ''' Pen for the second trace (position or speed in time modes), turn marks and PFV target ticks.
    ''' GetNewColor, DrawAverage and DrawPeakForceVelocityGraph replace it for each test.
    ''' </summary>
    Dim pa As Pen = New Pen(Color.Red)
    ''' <summary>
    ''' Pen for the force trace and its circles; it is replaced together with pa.
    ''' </summary>
    Dim pr As Pen = New Pen(Color.Blue)

    ''' <summary>
    ''' When False, DrawSample stops drawing a subtest once its turn count is reached (file version
    ''' "2.0" only).
    ''' </summary>
    Public do_not_hide_ends As Boolean
    ''' <summary>
    ''' Nonzero makes DrawPeakForceVelocityGraph start each peak curve with a point at speed 0.
    ''' </summary>
    Public show_zero_point_PFV As Integer
    ''' <summary>
    ''' Nonzero draws a circle at every point in mode PFV.
    ''' </summary>
    Public show_circles_PFV As Integer
    ''' <summary>
    ''' Pen width used when averaging or in mode PFV; otherwise traces are 1 px wide.
    ''' </summary>
    Public thickness As Integer
    ''' <summary>
    ''' Nonzero adds the subtest number to the colour index, so each subtest of a test gets its own
    ''' colour.
    ''' </summary>
    Public MultiSpeedColour As Integer
    ''' <summary>
    ''' Bit flags: bit 1 labels circled points in DrawLine with force / speed, and bit 2 labels the
    ''' PFV target ticks.
    ''' </summary>
    Public ShowPeakDots As Integer


    ''' <summary>
    ''' DrawAll sets this; in time modes it adds offsetx*scaleX, which pans the chart sideways.
    ''' </summary>
    Dim ox As Integer ' origen de X, o sea coordenada X de 0,0
    ''' <summary>
    ''' Pixels from ox to the right margin; CalcScales divides this by the largest X value.
    ''' </summary>
    Dim ax As Integer ' ancho disponible

    ''' <summary>
    ''' Given in data units; DrawScaleX multiplies it by scaleX to get the pixel spacing, and
    ''' printing doubles it.
    ''' </summary>
    Dim stepX As Single 'separacion entre lineas
    Dim step_pos As Single
    Dim step_cell As Single
    ''' <summary>
    ''' Pixels per X unit, set by CalcScales. DrawAll draws nothing when it is 0.
    ''' </summary>
    Public scaleX As Single
    Public scale_min_X As Single
    ''' <summary>
    ''' Pixels per unit for the right-hand position or speed scale in time modes.
    ''' </summary>
    Public scale_pos As Single
    ''' <summary>
    ''' Pixels per force unit, zoom included.
    ''' </summary>
    Public scale_cell As Single

    ''' <summary>
    ''' Half the chart height, at least 100 px; CalcScales sizes the force band as ay*2-30.
    ''' </summary>
    Dim ay As Single
    ''' <summary>
    ''' Pixel row of zero force and of zero position or speed; CalcScales sets it.
    ''' </summary>
    Dim oy As Single


    ''' <summary>
    ''' Advanced once per sample by DrawSample; DrawAverage resets it.
    ''' </summary>
    Dim pos As Long 'contador
    ''' <summary>
    ''' Baseline row and usable height of the temperature chart on graph2.
    ''' </summary>
    Dim oy_temp As Single, ay_temp As Single
    ''' <summary>
    ''' Horizontal pixels per second and grid step of the temperature chart, which is always
    ''' time-based.
    ''' </summary>
    Dim scaleX_temp As Single, stepX_temp As Single
    ''' <summary>
    ''' Vertical pixels per temperature unit and the grid step in degrees.
    ''' </summary>
    Dim scale_temp As Single, step_temp As Single
    ''' <summary>
    ''' Lowest temperature rounded down to a multiple of 5; this value sits on oy_temp.
    ''' </summary>
    Dim temp_min_value_UU As Single
    Public pos_max_speed As Integer
    Public pos_min_speed As Integer
    ''' <summary>
    ''' Limits gathered by InitAllTests over all tests, in system units; CalcScales converts them to
    ''' user units.
    ''' </summary>
    Public MaxPosV As Single
    ''' <summary>
    ''' Holds the magnitude of the most negative speed; MaxSpeedV is raised to at least this value.
    ''' </summary>
    Public MinSpeedV As Single
    Public MaxSpeedV As Single
    Public MaxSecV As Single
    Public MaxForceTenV As Single
    Public MaxForceComV As Single
    ''' <summary>
    ''' DrawScaleTemp treats a value still at its start of 10000 as meaning no temperature data.
    ''' </summary>
    Public MinTempV As Single
    Public MaxTempV As Single
    ''' <summary>
    ''' When True, DrawLine takes the next point as a fresh start and draws no segment into it.
    ''' </summary>
    Private resetDibuja As Boolean
    ''' <summary>
    ''' Points handled since the last reset. DrawLine draws only when this is above 0, and turn
    ''' markers count only when it is above 1.
    ''' </summary>
    Private pos_rel As Long
    ''' <summary>
    ''' Set when a turn marker is passed; DrawLine clears it after drawing one mark.
    ''' </summary>
    Private turn_changed As Boolean
    Private subtest_changed As Boolean
    ''' <summary>
    ''' False stops DrawSample from calling DrawLine. DrawGraphs reloads the speed combo when the
    ''' walk ends with draw False.
    ''' </summary>
    Private draw As Boolean
    ''' <summary>
    ''' Index into at.channels of the next row; DrawSample advances it.
    ''' </summary>
    Private counter As Long
    ''' <summary>
    ''' Elapsed seconds of the current sample, adding DT per sample; this is the X value in time
    ''' modes.
    ''' </summary>
    Private time_val As Double
    Private prev_loop As Integer
    Private curr_subtest As Integer
    Private curr_turn As Integer

    Public tc_filter As Integer = 500

    Public target_pos As Short = 1
    ''' <summary>
    ''' Left and right margin in pixels; axis labels are drawn right-aligned at it.
    ''' </summary>
    Dim ml As Integer = 30
    ''' <summary>
    ''' Kept between 1 and 10 by zoom_mas and zoom_menos; it multiplies the time and force scales.
    ''' </summary>
    Public zoom As Single = 1
    ''' <summary>
    ''' Vertical pan in force units, turned into pixels through scale_cell.
    ''' </summary>
    Public offsety As Single = 0
    Public offsetx As Single = 0

    ''' <summary>
    ''' Se debe llamar antes de redimensionar, o trabajar llamando a esta funcion!
    ''' </summary>
    Sub ReDrawAll()
        ' Enables only the options that apply to the mode: spring in FP, width in FV and FVP,
        ' averaging in FP, FV and FVP.
        With frmMain
            .chkSpring.Enabled = modulo.modo = mode.FP
            .chkWidth.Enabled = modulo.modo = mode.FV Or modulo.modo = mode.FVP
            .chkAverage.Enabled = (modulo.modo = mode.FP) Or (modulo.modo = mode.FV) Or (modulo.modo = mode.FVP)
        End With
        ' The grid pen is rebuilt on every call, so a changed dotlines_color takes effect.
        pv = New Pen(ColorTranslator.FromOle(modulo.dotlines_color))

        ' Nothing makes CheckBitmap allocate a new bitmap sized to graph.
        DrawAll(Nothing)
        HideCursor()
        If (frmMain.graph.Visible) Then frmMain.graph.Refresh()
        If (frmMain.graph2.Visible) Then frmMain.graph2.Refresh()
        ' DrawAll returns early while cargando is True, so it is cleared here for later calls.
        frmMain.cargando = False
    End Sub

    ''' <summary>
    ''' Si el picturebox o bitmap no son validos, la funcion devuelve false
    ''' </summary>
    Private Function CheckBitmap(ByRef pic As PictureBox, ByRef im As Image)
        ' A zero-sized control cannot hold a bitmap; callers then skip drawing altogether.
        If pic.Width = 0 Or pic.Height = 0 Then Return False
        ' An existing image is reused as it is. Only a missing one is replaced with a blank
        ' bitmap, which is assigned to the control and returned through im.
        If (im Is Nothing) Then
            pic.Image = New Bitmap(pic.Width, pic.Height)
            im = pic.Image
        End If
        Return True
    End Function

    Sub DrawAll(ByRef im As Image, Optional ByVal solo_ensayo_numero_ As Integer = -1)
        Dim dFormat As StringFormat = New StringFormat
        Dim fnt As Font
        Dim col As Color
        Dim gr As Graphics
        Dim im2 As Image
        Dim t0 As Single = DateAndTime.Timer
        dFormat.Alignment = StringAlignment.Far


        'creo bitmaps si es necesario
        With frmMain
            ' graph keeps the image passed in. graph2 always gets a new blank bitmap, because im2
            ' is set to Nothing first.
            If CheckBitmap(.graph, im) = False Then Exit Sub
            im2 = Nothing
            If CheckBitmap(.graph2, im2) = False Then Exit Sub

            If (im Is Nothing Or im2 Is Nothing) Then Exit Sub
            If (im.Width = 0 Or im.Height = 0) Then Exit Sub

            gr = Graphics.FromImage(im)
            fnt = New Font("Times", 8.25, FontStyle.Regular)


            ' Returns while the form is still loading; by then the bitmaps have already been
            ' created.
            If (.cargando = True) Then Exit Sub
            .Cursor = Cursors.WaitCursor

            If (should_I_do_Average() Or modulo.modo = mode.PFV) Then
                grosor = thickness
            Else
                grosor = 1
            End If

            'ajuste de centros
            If modulo.modo = mode.FP Or modulo.modo = mode.FV Then
                ' Modes FP and FV plot signed X values, so the origin sits in the middle. Other
                ' modes plot from the left margin.
                ox = im.Width / 2
            Else
                ox = ml
            End If
            ' Example: width 800 in mode FP gives ox = 400 and ax = 370; other modes give ox = 30
            ' and ax = 740.
            ax = im.Width - ox - ml

            ' scaleX still holds the value from the previous draw here, because CalcScales runs
            ' further down.
            If modulo.modo = mode.FPT Or modulo.modo = mode.FVT Then
                ox += offsetx * scaleX
            End If

            ' CalcScales overwrites the oy set here.
            ay = im.Height / 2
            If ay < 100 Then ay = 100
            oy = ay + offsety * scale_cell
            ' Leaves 18 px at the bottom of graph2 for the time labels and 10 px at the top.
            oy_temp = im2.Height - 18
            ay_temp = oy_temp - 10

            col = If(imprimiendo, Color.White, ColorTranslator.FromOle(modulo.background_color))
            gr.Clear(col)
            Graphics.FromImage(im2).Clear(col)
            ' InitAllTests must run before CalcScales, which reads the maxima it gathers.
            InitAllTests()
            CalcScales()
            ' A zero X scale leaves nothing to place, so the cursor is restored before returning.
            If (scaleX = 0) Then .Cursor = Cursors.Default : Exit Sub

            DrawScales(gr, im, fnt)
            ' When InitAllTests runs to the end it leaves at as Nothing, so here only the
            ' temperature scale is drawn; traces are added per test later.
            DrawTempChannel(im2)

            ' DrawGraphs: aqui se pintan todos los ensayos
            DrawGraphs(im, gr, solo_ensayo_numero_)

            .Cursor = Cursors.Default
        End With

    End Sub

    ''' <summary>
    ''' Draws the vertical grid, X labels, axis title and axis lines. With thermocouple True it
    ''' draws them on the temperature chart instead: it uses the time scale, starts at the left
    ''' margin and spans the full width.
    ''' </summary>
    Private Sub DrawScaleX(ByVal im As Image, ByVal fnt As Font, ByVal thermocouple As Boolean)
        Dim dFormat As StringFormat = New StringFormat
        Dim brush As SolidBrush = New SolidBrush(ColorTranslator.FromOle(modulo.dotlines_color))
        Dim txt As String
        Dim x As Integer
        Dim y As Integer = oy
        Dim value As Double
        Dim xmin As Integer = 0
        Dim xmax As Integer
        Dim gr As Graphics
        Dim i As Single
        Dim option_speed As Integer = modulo.modo
        Dim new_ox As Single = ox
        Dim step_speed As Single

        ' Pixel spacing of the grid lines. Example: scaleX 2 px/unit and stepX 50 give a line
        ' every 100 px, labelled 0, 50, 100.
        step_speed = scaleX * stepX

        xmax = ax
        gr = Graphics.FromImage(im)

        If thermocouple Then
            y = oy_temp
            option_speed = mode.FPT
            new_ox = ml
            step_speed = scaleX_temp * stepX_temp
            xmax = im.Width
        End If

        'horizontal
        pv.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        ' With stretch on in modes FV and FVP the fixed grid is skipped; CalcScales then bases
        ' scaleX on one subtest, and DrawTest recalculates it.
        If Not modulo.stretch Or (option_speed <> mode.FV And option_speed <> mode.FVP) Then

            value = 0
            ' Every grid starts at ox, the data's zero. Modes FP and FV also mirror each line left of
            ' ox with a negated label.
            ' The step is kept at least 0.1 px so the loop always advances.
            If step_speed < 0.1 Then step_speed = 0.1
            For i = xmin To xmax Step step_speed

                x = GetX(value)
                If thermocouple Then x = GetX_temp(value)

                gr.DrawLine(pv, i + new_ox, 0, i + new_ox, im.Height)
                gr.DrawString(myFormat(value, dec_speed), fnt, brush, i + new_ox, y)

                If (option_speed = mode.FP Or option_speed = mode.FV) Then
                    gr.DrawLine(pv, new_ox - i, 0, new_ox - i, im.Height)
                    gr.DrawString(myFormat(-value, dec_speed), fnt, brush, new_ox - i, y)
                End If
                ' The label value grows by the same data step that sets the pixel spacing, so each
                ' label matches its line.
                value += If(thermocouple, stepX_temp, stepX)
            Next
        End If
        txt = ""
        Select Case option_speed
            Case mode.FP
                txt = modulo.str_pos
            Case mode.FVP, mode.FV
                txt = modulo.str_speed
            Case mode.FPT, mode.FVT
                txt = "s"
        End Select
        gr.DrawString(txt, fnt, brush, new_ox, y + 10)

        pv.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        gr.DrawLine(pv, new_ox, 0, new_ox, im.Height)

        ' The horizontal zero line is drawn only on the main chart.
        If Not thermocouple Then gr.DrawLine(pv, ml, y, im.Width - ml, y)

        ' Left at Dot because DrawScales and DrawScaleTemp draw their grids with pv straight
        ' afterwards.
        pv.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
    End Sub

    Private Sub DrawScales(ByVal gr As Graphics, ByVal im As Image, ByVal fnt As Font)
        Dim brush As Brush
        Dim force_brush As SolidBrush
        Dim dFormat As StringFormat = New StringFormat
        Dim i As Integer
        Dim chan As Short
        Dim value As Double = 0
        Dim dec_step As Short

        If ay < 100 Then ay = 100

        DrawScaleX(im, fnt, False)

        dFormat.Alignment = StringAlignment.Far

        'fuerza en las 2 horizontales
        chan = 0
        force_brush = New SolidBrush(ColorTranslator.FromOle(modulo.ColorCanal(chan, 0)))
        ' Steps under 1 get one decimal (step 0.5 gives 0.5, 1.0, 1.5); larger steps get whole
        ' numbers.
        dec_step = If(step_cell < 1, 1, 0)

        i = 0
        ' Lines go out from oy in both directions, scale_cell*step_cell px apart, until both edges
        ' are passed; values below zero are labelled with a minus sign. i is an Integer, so the
        ' running offset is rounded to whole pixels after each step.
        While oy - i > 0 Or oy + i < ay * 2
            If oy - i > 0 Then gr.DrawLine(pv, ml, oy - i, im.Width - ml, oy - i)
            If oy + i < im.Height Then gr.DrawLine(pv, ml, oy + i, im.Width - ml, oy + i)
            ' The zero line gets the force unit as its title instead of a number; that title is
            ' drawn after the loop.
            If (i > 0) Then
                gr.DrawString(myFormat(value, dec_step), fnt, force_brush, ml, oy - i - 7, dFormat)
                gr.DrawString(myFormat(-value, dec_step), fnt, force_brush, ml, oy + i - 7, dFormat)
            End If
            value = value + step_cell
            i += scale_cell * step_cell
        End While

        gr.DrawString(modulo.str_force, fnt, force_brush, ml, oy - 7, dFormat)

        'derecha - escala de posf
        If (modulo.modo = mode.FPT Or modulo.modo = mode.FVT) Then
            If (imprimiendo) Then
                brush = Brushes.DarkOrange
            Else
                chan = 0
                brush = New SolidBrush(ColorTranslator.FromOle(modulo.ColorCanal(chan, 1)))
            End If

            value = 0
            If scale_pos < 0.1 Then scale_pos = 0.1
            If (step_pos < 0.01) Then step_pos = 0.01
            ' Labels reach 90% of ay, which matches the 0.9 factor CalcScales uses for scale_pos.
            For i = 0 To ay * 0.9 Step scale_pos * step_pos
                If (i > 0) Then
                    gr.DrawString(myFormat(value, dec_speed), fnt, brush, im.Width - 10, oy - i - 7, dFormat)
                    gr.DrawString(myFormat(-value, dec_speed), fnt, brush, im.Width - 10, oy + i - 7, dFormat)
                End If
                value = value + step_pos
            Next
            gr.DrawString(IIf(modulo.modo = mode.FVT, modulo.str_speed, modulo.str_pos), fnt, brush, im.Width - 10, oy - 7, dFormat)
        End If
    End Sub

    Private Function GetY_pos(ByVal value As Single) As Integer
        ' Pixel rows grow downward, so positive values are drawn above oy.
        GetY_pos = oy - (value * scale_pos)
    End Function


    Private Function GetY_force(ByVal value As Single) As Integer
        On Error Resume Next
        ' invert_cell flips which side of oy positive force goes on. If the result does not fit an
        ' Integer, the error is ignored and the function returns 0, the top row.
        GetY_force = oy - (value * scale_cell * IIf(invert_cell, -1, 1))
        On Error GoTo 0
    End Function


    Private Function GetX_temp(ByVal Value As Single) As Integer
        ' Turns seconds into a pixel column measured from the left margin of graph2.
        GetX_temp = (Value * scaleX_temp) + ml
    End Function
    Private Function GetY_temp(ByVal value_UU As Single) As Integer
        ' Measured upward from oy_temp relative to temp_min_value_UU. Example: scale_temp 5 and a
        ' minimum of 20 put 30 degrees 50 px above the baseline.
        GetY_temp = oy_temp - ((value_UU - temp_min_value_UU) * scale_temp)
    End Function

    ''' <summary>
    ''' Collects limits over cTests(1..total_tests), a collection indexed from 1, while grid rows
    ''' start at 0. total_tests is read as it stands; DrawGraphs refreshes it from the grid only
    ''' after its own call here.
    ''' </summary>
    Sub InitAllTests()
        Dim count As Short
        Dim max_subtests As Short
        reset_max = True

        MaxSpeedV = 0
        MinSpeedV = 0
        MaxPosV = 0
        MaxSecV = 0

        MaxForceTenV = 0
        MaxForceComV = 0
        MinTempV = 10000 'valor absurdamente alto
        MaxTempV = 0

        For count = 0 To total_tests - 1
            at = cTests(count + 1)
            ' Each test's limits are updated before they are read.
            at.UpdateTestLimits()

            If (at.curr_test_time > MaxSecV) Then MaxSecV = at.curr_test_time
            If (max_subtests - 1 > at.number_of_subtests) Then at.number_of_subtests = max_subtests - 1
            If Math.Abs(at.minSpeed) > MinSpeedV Then MinSpeedV = Math.Abs(at.minSpeed)
            If (at.maxSpeed > MaxSpeedV) Then MaxSpeedV = at.maxSpeed
            If (MinSpeedV > MaxSpeedV) Then MaxSpeedV = MinSpeedV
            If (at.max_pos_t > MaxPosV) Then MaxPosV = at.max_pos_t

            ' When averaging and no position range has been found yet, the pass stops early and
            ' leaves at pointing to this test.
            If MaxPosV = 0 And Average Then Exit Sub

            ' comp_spring selects the spring-compensated force peaks.
            If (comp_spring) Then
                If (at.Ften_comp > MaxForceTenV) Then MaxForceTenV = at.Ften_comp
                If (at.Fcom_comp > MaxForceComV) Then MaxForceComV = at.Fcom_comp
            Else
                If (at.Ften > MaxForceTenV) Then MaxForceTenV = at.Ften
                If (at.Fcom > MaxForceComV) Then MaxForceComV = at.Fcom
            End If
            If (at.maxtemp > MaxTempV) Then MaxTempV = at.maxtemp
            If (at.mintemp < MinTempV) Then MinTempV = at.mintemp
        Next count
        ' Clearing at makes CalcScales skip its per-test time check and makes DrawTempChannel draw
        ' only the scale.
        at = Nothing
    End Sub

    Private Function should_I_do_Average() As Boolean
        Return (Average Or AverageLoops()) And modulo.modo <> mode.FPT And modulo.modo <> mode.FVT
    End Function

    ''' <summary>
    ''' Turns the gathered limits into pixel scales and grid steps. The mode picks the X branch; the
    ''' force scale, oy and the temperature scale are set in every mode.
    ''' </summary>
    Sub CalcScales()
        Dim t As Single
        Dim value_POSF As Single
        Dim value_force_ten As Single
        Dim value_force_com As Single
        Dim value_VEL As Single
        Dim value_scale_cell As Single
        Dim subtest_max_speed As Single
        Dim maxForce As Integer
        Dim max_temp_UU As Object
        Dim s As String

        ' at is set only when called from DrawTest or after InitAllTests stops early; that test's
        ' time can widen the time range.
        If (at IsNot Nothing) Then
            If (at.curr_test_time > MaxSecV) Then MaxSecV = at.curr_test_time
        End If

        value_POSF = ToUserUnits(MaxPosV, UT.POS)
        If modulo.modo = mode.FP Then
            If value_POSF < 0.001 Then value_POSF = 0.001
            ' Example: ax = 370 and a range of 50 units give 7.4 px/unit, which the 0.9 factor
            ' below reduces to 6.66, so the largest value lands at 90% of ax.
            scaleX = ax / value_POSF
            stepX = CalcStep(value_POSF)
        End If

        ' grafico posf-tiempo y velocidad-tiempo

        If (MaxSecV < 0.1) Then MaxSecV = 0.1
        If ((modulo.modo = mode.FPT) Or (modulo.modo = mode.FVT)) Then
            ' zoom raises the pixels per second and shrinks the grid step together.
            scaleX = ax / MaxSecV * zoom
            stepX = CalcStep(MaxSecV / zoom)
        End If


        ' The temperature chart's time axis spans graph2 minus both margins, with the same zoom.
        t = frmMain.graph2.Width - (ml * 2)
        scaleX_temp = (t / MaxSecV * zoom) * 0.9
        stepX_temp = CalcStep(MaxSecV / zoom)

        'Vel-Fuerza
        value_VEL = ToUserUnits(Math.Max(MaxSpeedV, MinSpeedV), UT.VEL)
        If value_VEL < 0.1 Then value_VEL = 0.1
        If ((modulo.modo = mode.FV) Or (modulo.modo = mode.FVP) Or (modulo.modo = mode.PFV)) Then
            scaleX = ax / value_VEL
            stepX = CalcStep(value_VEL)

            ' With stretch on, the X scale comes from the ';' field of at.cadena_maxspeed for the
            ' subtest being drawn (the first when all are shown), so that subtest fills the width.
            ' DrawTest recalculates scales per test, with at set, for the same reason.
            If frmMain.grd.Rows.Count > 0 And stretch And at IsNot Nothing Then
                s = at.cadena_maxspeed
                For i As Integer = 0 To curr_subtest
                    subtest_max_speed = Val(parse(s, ";"))
                Next
                If subtest_max_speed > 0 Then scaleX = ax / subtest_max_speed
            End If

        End If
        ' The X scale always keeps a 10% margin.
        scaleX *= 0.9

        ' When printing, grid lines are spaced twice as far apart.
        If (modulo.imprimiendo) Then stepX *= 2

        'calculamos el valor del centro e invertimos si es necesario más adelante en el momento de pintar
        value_force_ten = ToUserUnits(MaxForceTenV, UT.FORCE) * 1.05
        value_force_com = ToUserUnits(MaxForceComV, UT.FORCE) * 1.05

        ' Each force range is kept between 20 and 10000 user units.
        If value_force_ten < 20 Then value_force_ten = 20
        If value_force_ten > 10000 Then value_force_ten = 10000
        If value_force_com < 20 Then value_force_com = 20
        If value_force_com > 10000 Then value_force_com = 10000


        ' Pixel height of the force band, at least 100.
        maxForce = ay * 2 - 30
        If maxForce < 100 Then maxForce = 100
        t = value_force_ten + value_force_com

        value_scale_cell = IIf(invert_cell, value_force_ten, value_force_com)
        scale_cell = maxForce / t

        If ((modulo.modo = mode.FPT) Or (modulo.modo = mode.FVT)) Then
            ' Time modes centre the zero line and use the larger range for both directions.
            oy = maxForce / 2
            t = Math.Max(value_force_ten, value_force_com) * 2
            scale_cell = maxForce / t
        Else
            ' Example: ay 200 gives maxForce 370. Ranges of 100 and 300 give scale_cell 0.925, and
            ' without invert_cell or offset oy = 370*300/400 + 10 = 287.5. The band above oy then
            ' holds 300 units and the band below holds 100.
            oy = (maxForce * (value_scale_cell / t)) + (offsety * scale_cell) + 10
        End If

        ' The grid step comes from the unzoomed range divided by zoom, so zooming in gives finer
        ' labels.
        step_cell = CalcStep(t / zoom)


        If ((modulo.modo = mode.FPT)) Then
            ' With averaging and no position data, a range of 20 units is assumed.
            If value_POSF = 0 And Average Then value_POSF = 20
            If value_POSF < 0.001 Then value_POSF = 0.001
            ' The largest position sits at 90% of ay above oy.
            scale_pos = (ay / value_POSF) * 0.9

            step_pos = CalcStep(value_POSF)
            If step_pos < 0.01 Then step_pos = 0.01
        End If

        If (modulo.modo = mode.FVT) Then
            If value_VEL < 0.001 Then value_VEL = 0.001
            scale_pos = (ay / value_VEL) * 0.9

            step_pos = CalcStep(value_VEL)
        End If

        ' Zoom is applied after oy is placed, so zooming stretches the force axis about oy.
        scale_cell *= zoom

        ' Set the temperature scale
        max_temp_UU = ToUserUnits(MaxTempV, UT.TEMP)
        ' Rounds the top up to the next multiple of 5 and the bottom down: 47.3 and 22.8 become 50
        ' and 20.
        max_temp_UU = (Int(max_temp_UU / 5) + 1) * 5
        temp_min_value_UU = ToUserUnits(MinTempV, UT.TEMP)
        temp_min_value_UU = Int(temp_min_value_UU / 5) * 5
        ' value_force_com is reused here for the temperature span, which is at least 10 degrees.
        value_force_com = max_temp_UU - temp_min_value_UU
        If value_force_com < 10 Then value_force_com = 10
        scale_temp = ay_temp / value_force_com
        ' The temperature grid step is twice the computed step, and at least 5 degrees.
        step_temp = CalcStep(value_force_com) * 2
        If step_temp < 5 Then step_temp = 5
    End Sub

    Private Function AverageLoops() As Boolean
        ' Loop averaging applies only in modes FV and FVP.
        Return (frmMain.chkAverageLoops.Checked) And
                 (modulo.modo = mode.FV Or modulo.modo = mode.FVP)
    End Function

    ''' <summary>
    ''' Draws the tests after the axes. With solo_ensayo_numero_ below 0, each grid row whose view
    ''' cell is checked is drawn; otherwise only that row is drawn. Mode PFV draws peak points;
    ''' other modes draw averaged loops or raw samples.
    ''' </summary>
    Sub DrawGraphs(ByVal im As Image, ByVal gr As Graphics, Optional ByVal solo_ensayo_numero_ As Integer = -1)
        Dim t0 As Double = DateAndTime.Timer

        ' InitAllTests runs again here, which clears at before each test is picked.
        InitAllTests()
        ' From here on, total_tests follows the grid row count.
        total_tests = frmMain.grd.RowCount
        If total_tests = 0 Then HideCursor()

        If solo_ensayo_numero_ < 0 Then
            current_test = 0
        Else
            current_test = solo_ensayo_numero_
        End If

        If modulo.modo = mode.PFV Then
            If solo_ensayo_numero_ < 0 Then current_test = 0

            'pintamos puntitos
            While current_test < total_tests
                If (frmMain.grd.Item("view", current_test).Value) Then
                    DrawPeakForceVelocityGraph(gr)
                End If

                current_test += 1 'siguiente test
                ' A single requested test stops after one row.
                If (solo_ensayo_numero_ >= 0) Then Exit Sub
            End While
            Exit Sub
        End If

        subtest_changed = False
        turn_changed = False

        'pintamos los graficos - legibles
        If (solo_ensayo_numero_ >= 0) Then
            ' The single-test path draws the row without checking its view cell.
            at = cTests(current_test + 1)
            DrawTest(im, gr, at)
        Else
            While current_test < total_tests
                If (frmMain.grd.Item("view", current_test).Value) Then
                    ' An exception in one test is shown in a message box, and the loop moves on to
                    ' the next row.
                    Try
                        at = cTests(current_test + 1)
                        If (should_I_do_Average()) Then
                            DrawAverage(gr)
                        Else
                            DrawTest(im, gr, at)
                        End If
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                End If

                current_test += 1 'siguiente test
            End While
        End If
        ' The averaged path returns before the speed combo and the status bar are updated.
        If (should_I_do_Average()) Then Exit Sub

        If draw = False Then frmMain.LoadSpeedCombo()

        ' Leaves current_test on the last row, which later colour and temperature drawing read.
        current_test = total_tests - 1
        frmMain.estado.Panels(0).Text = total_tests & " " & msg(58)
    End Sub

    ''' <summary>
    ''' Walks one test's rows from curr_test_start (at least 1) to curr_test_end through DrawSample.
    ''' DrawSample and CalcScales read the shared at, which DrawGraphs sets to this same test before
    ''' the call.
    ''' </summary>
    Private Sub DrawTest(ByVal im As Image, ByVal gr As Graphics, ByVal at As CTest)
        Dim drawSpring As Boolean
        pos_rel = 0

        curr_turn = 0

        ' A negative subtest_filter starts at the first subtest; otherwise drawing starts at the
        ' filtered one.
        If subtest_filter < 0 Then
            curr_subtest = 0
        Else
            curr_subtest = modulo.subtest_filter
        End If

        drawSpring = frmMain.chkSpring.Checked
        time_val = 0


        counter = at.curr_test_start
        If counter < 1 Then counter = 1
        draw = True
        ' Colours count back from the last row: with 5 tests, row 0 uses index 4.
        GetNewColor(total_tests - current_test - 1)
        While (counter < at.curr_test_end)

            pos_rel = 0
            ' With stretch on in FV and FVP, the X scale is recalculated from this test.
            If draw And stretch And ((modulo.modo = mode.FV) Or (modulo.modo = mode.FVP)) Then
                CalcScales()
            End If

            ' This inner loop runs to the end, so the outer body runs once and the spring line is
            ' drawn at most once.
            While (counter < at.curr_test_end)
                DrawSample(im, gr)
            End While
            DrawTempChannel(frmMain.graph2.Image)

            If drawSpring Then
                DrawSpringLine(gr)
            End If
            drawSpring = False

        End While

    End Sub

    ''' <summary>
    ''' Draws the spring force line, offset + slope*position, between the test's minimum and maximum
    ''' position. It draws only in mode FP, with the spring box checked and compensation off.
    ''' </summary>
    Private Sub DrawSpringLine(ByVal gr As Graphics)
        Dim f_ten_UU As Single
        Dim f_com_UU As Single
        Dim max_pos_POSF As Single
        Dim x0, x1, y0, y1 As Integer

        If frmMain.chkCompensate.Checked = True Then
        Else
            x0 = ToUserUnits(at.min_pos_t, UT.POS) * scaleX
            x1 = ToUserUnits(at.max_pos_t, UT.POS) * scaleX
            max_pos_POSF = ToSystemUnits(at.max_pos_t, UT.POS) + at.test_center
            f_ten_UU = at.spring_offset + (at.spring_slope * at.min_pos_t)
            f_com_UU = at.spring_offset + (at.spring_slope * at.max_pos_t)

            If comp_spring = 0 Then
                y0 = GetY_force(ToUserUnits(f_ten_UU, UT.FORCE))
                y1 = GetY_force(ToUserUnits(f_com_UU, UT.FORCE))
            End If

            If (draw = True And modulo.modo = mode.FP) And frmMain.chkSpring.Checked Then
                gr.DrawLine(pa, ox + x0, y0, ox + x1, y1)
            End If

        End If
    End Sub



    ''' <summary>
    ''' Draws the averaged cycles of the current row with pens of width 2 (force) and 3 (second
    ''' trace), followed by its temperature trace.
    ''' </summary>
    Private Sub DrawAverage(ByVal gr As Graphics)
        Dim c2 As Long
        Dim c As Integer

        If total_tests <= 0 Then Exit Sub
        If Not frmMain.grd.Item("view", current_test).Value Then Exit Sub

        c = total_tests - current_test - 1
        c2 = ColorCanal(c, 0)
        pr = New Pen(ColorTranslator.FromOle(c2), 2)
        c2 = ColorCanal(c, 1)
        pa = New Pen(ColorTranslator.FromOle(c2), 3)

        GetTest()
        ' All subtests are drawn when subtest_filter is negative. curr_subtest is the shared index
        ' that DrawAverageLoop reads.
        If (subtest_filter < 0) Then
            For curr_subtest = 0 To at.number_of_subtests - 1
                DrawAverageLoop(gr)
            Next
        Else
            curr_subtest = modulo.subtest_filter
            DrawAverageLoop(gr)
        End If

        pos = 0
        DrawTempChannel(frmMain.graph2.Image)

    End Sub

    ''' <summary>
    ''' Draws one subtest's averaged cycle from 120 bins; a bin is drawn only if at least one turn
    ''' was counted in it.
    ''' </summary>
    Private Sub DrawAverageLoop(ByVal gr As Graphics)
        Dim sC, sP As state_machine.SAMPLE
        pos_rel = 0
        Dim x As Integer

        ' d runs to 120 and bin 120 maps back to 0, so the first bin is drawn again at the end and
        ' the cycle closes.
        For d As Short = 0 To 120
            x = d
            If (x > 119) Then x = 0

            at.GetAveragedData(curr_subtest, x, sC.posf, sC.speed, sC.force)
            at.CalcCompensation(sC.force, sC.posf)

            If at.vueltas_pos(curr_subtest, x) > 0 Then
                ' In mode FVP the X axis is |speed|, so at a sign change both branches must meet at
                ' x = 0. An extra point with speed 0 is drawn before the current one. sP starts
                ' with speed 0, so the first bin never inserts one.
                If (modulo.modo = mode.FVP) And sP.speed <> 0 Then
                    If (Math.Sign(sC.speed) <> Math.Sign(sP.speed)) Then
                        'inlcuimos en prev un paso con velocidad 0
                        Dim f As Single
                        Dim new_sample As state_machine.SAMPLE = sC
                        new_sample.speed = 0
                        f = Math.Abs(sC.speed) + Math.Abs(sP.speed)

                        ' Linear interpolation to speed 0. Example: previous speed -2 with force
                        ' -100 and current speed 3 with force 200 give f = 5 and force (400 -
                        ' 300)/5 = 20.
                        new_sample.force = ((sC.force * (f - Math.Abs(sC.speed))) + (sP.force * (f - Math.Abs(sP.speed)))) / f
                        DrawLine(gr, new_sample)
                    End If
                End If

                DrawLine(gr, sC)
                ' With pos_rel still 0, the first drawn bin only sets DrawLine's start point.
                pos_rel += 1
            End If

            ' sP follows every bin, whether it was drawn or not.
            sP = sC
        Next

    End Sub

    ''' <summary>
    ''' Plots two polylines per test: GetPeakForce(…, 1) at pfv_speed_max drawn positive, and
    ''' GetPeakForce(…, 0) at pfv_speed_min drawn negative, for each index below number_of_subtests.
    ''' Each can start at speed 0 with the spring offset (0 under comp_spring). The target ticks
    ''' follow.
    ''' </summary>
    Private Sub DrawPeakForceVelocityGraph(gr As Graphics)
        Dim c2 As Long, s As state_machine.SAMPLE
        Dim c As Integer
        Dim y1 As Integer = IIf(view.show_zero_point_PFV, 1, 2)

        at = cTests(current_test + 1)
        c = total_tests - current_test - 1
        c2 = ColorCanal(c, 0)
        pr = New Pen(ColorTranslator.FromOle(c2), 2)
        c2 = ColorCanal(c, 1)
        pa = New Pen(ColorTranslator.FromOle(c2), 3)

        ' resetDibuja keeps the first point from joining the previous test's curve.
        resetDibuja = True
        If show_zero_point_PFV Then
            s.speed = 0
            s.force = IIf(comp_spring, 0, at.spring_offset)
            DrawLine(gr, s, at.number_of_subtests <> 0)
        End If
        For curr_turn = 0 To at.number_of_subtests - 1
            turn_changed = True
            ' pos_rel = 2 lets DrawLine join consecutive peaks.
            pos_rel = 2
            s.speed = at.pfv_speed_max(curr_turn)
            s.force = at.GetPeakForce(curr_turn, 1)
            DrawLine(gr, s, at.number_of_subtests <> 0)
        Next


        ' The negative curve starts fresh rather than continuing from the last positive peak.
        resetDibuja = True
        If show_zero_point_PFV Then
            s.speed = 0
            s.force = IIf(comp_spring, 0, at.spring_offset)
            DrawLine(gr, s, at.number_of_subtests <> 0)
        End If
        For curr_turn = 0 To at.number_of_subtests - 1
            turn_changed = True
            s.speed = at.pfv_speed_min(curr_turn)
            s.force = -at.GetPeakForce(curr_turn, 0)
            DrawLine(gr, s, at.number_of_subtests <> 0)
        Next
        DrawPFVInterpolation(gr, 0)
        DrawPFVInterpolation(gr, 1)
        DrawTempChannel(frmMain.graph2.Image)
    End Sub

    ''' <summary>
    ''' For each target speed, draws a 12 px vertical tick at the target force. Nonzero min0_max1
    ''' uses target_forces_ten_v as positive; zero uses target_forces_com_v negated.
    ''' </summary>
    Private Sub DrawPFVInterpolation(gr As Graphics, min0_max1 As Short)
        Dim x, f As Single
        Dim s As String
        Dim x0, y0 As Long

        If gr Is Nothing Then Exit Sub
        For curr_turn = 0 To at.number_of_target_speeds - 1
            turn_changed = True
            x = ToUserUnits(at.target_speeds_v(curr_turn), UT.VEL)
            f = IIf(min0_max1, at.target_forces_ten_v(curr_turn), -at.target_forces_com_v(curr_turn))
            f = ToUserUnits(f, UT.FORCE)

            x0 = GetX(x)
            y0 = GetY_force(f)
            s = myFormat(f, dec_force) & " / " & x
            gr.DrawLine(pa, x0, y0 - 6, x0, y0 + 6)
            ' Bit 2 of ShowPeakDots adds a force / speed label above the tick.
            If ShowPeakDots And 2 Then gr.DrawString(s, frmMain.Font, Brushes.Black, x0 - 30, y0 - 22)
        Next
    End Sub


    ''' <summary>
    ''' Handles one step of the sample walk: it crosses subtest boundaries, skips turn-marker rows,
    ''' reads one sample and passes it to DrawLine.
    ''' </summary>
    Private Sub DrawSample(ByVal im As Image, ByVal gr As Graphics)
        Dim change As Boolean
        Dim s As state_machine.SAMPLE

        ' A zero boundary means there are no more subtests; counter jumps to the end so DrawTest's
        ' loops stop.
        If at.st_positions(curr_subtest) = 0 Then
            counter = at.curr_test_end
            Exit Sub
        End If

        ' Crossing the end row of the current subtest moves to the next subtest and resets its
        ' turn count.
        If (curr_subtest < MAX_SUBTESTS) And (counter > at.st_positions(curr_subtest) - 1) Then
            If do_not_hide_ends = False Then
                draw = False
                resetDibuja = True
                pos_rel = 0
            End If

            curr_subtest += 1
            draw = True
            If prev_loop > -1 Then at.curr_test_turns = at.st_turns(curr_subtest - 1)
            prev_loop = curr_subtest
            curr_turn = 0
            subtest_changed = True
            pos_rel = 0
            ' resetDibuja keeps the new subtest's trace from joining the previous one.
            resetDibuja = True

            Dim idx As Integer = total_tests - current_test - 1
            ' With MultiSpeedColour, each subtest shifts the colour index by its number.
            If view.MultiSpeedColour Then idx += curr_subtest
            GetNewColor(idx)
        End If

        'proceso el punto
        If counter < at.GetTestLength Then
            ' Rows with negative position are turn markers, not samples, and their magnitude names
            ' a subtest. A marker counts as a turn only after more than one point of this run, and
            ' when its magnitude is at least curr_subtest.
            While (counter < at.GetTestLength And at.channels(counter, CHPOS) < 0)
                If at.channels(counter, CHPOS) < 0 Then
                    If pos_rel > 1 And (-at.channels(counter, CHPOS)) >= curr_subtest Then
                        curr_turn += 1
                        ' Once the subtest's turn count is reached, the rest of it is not drawn.
                        If curr_turn >= at.st_turns(curr_subtest) And do_not_hide_ends = False And at.file_version = "2.0" Then
                            draw = False
                        End If
                        turn_changed = True
                    End If
                End If
                counter += 1
            End While

            ' The first row past the markers is read as the sample.
            s.posf = at.channels(counter, CHPOS_F)
            s.force = at.channels(counter, CHCELL_F)
            s.speed = at.channels(counter, CHVEL)
            s.temp = at.channels(counter, CHTMP)


            at.CheckSample(s.force, s.posf, modulo.modo = mode.FVT)

            at.CalcCompensation(s.force, s.posf)

            If draw Then
                DrawLine(gr, s)
            End If
        End If


        counter += 1
        pos += 1
        pos_rel += 1
        If change Then pos = 1
        ' time_val grows by DT per sample read; the marker rows skipped above add no time.
        time_val += DT
    End Sub

    Private Sub GetNewColor(ByVal idx As Integer)
        ' The channel 0 colour goes to the force pen pr and the channel 1 colour to pa, both at
        ' width grosor.
        Dim c2 As Long = ColorCanal(idx, 0)
        pr = New Pen(ColorTranslator.FromOle(c2), grosor)
        c2 = ColorCanal(idx, 1)
        pa = New Pen(ColorTranslator.FromOle(c2), grosor)
    End Sub

    Private Function GetX(ByVal Value As Single) As Integer
        ' Turns a data value into a pixel column measured from ox.
        GetX = (Value * scaleX) + ox
    End Function

    ''' <summary>
    ''' Draws from the previous point, kept in the statics cx, cy and cc across calls, to sample s.
    ''' Values arrive in system units and are converted first.
    ''' </summary>
    Private Sub DrawLine(ByVal gr As Graphics, ByVal s As state_machine.SAMPLE, Optional ByVal last_point As Boolean = False)
        Static cx, cy, cc As Long
        Dim value As Single
        Dim x As Long, y_force As Long, y_pos As Long

        s.posf = ToUserUnits(s.posf, UT.POS)
        s.speed = ToUserUnits(s.speed, UT.VEL)
        s.force = ToUserUnits(s.force, UT.FORCE)

        value = GetXvalue(s)
        x = GetX(value)


        ' Forces above 10000 user units are drawn at zero.
        If (s.force > 10000) Then s.force = 0
        y_force = GetY_force(s.force)
        ' In time charts the second trace is position (mode FPT) or speed (mode FVT), drawn against
        ' the right-hand scale.
        at.CheckSample(s.force, s.posf, modulo.modo = mode.FVT)

        ' The second trace's row is computed in every mode but drawn only in time modes.
        y_pos = GetY_pos(If((modulo.modo = mode.FPT), s.posf, s.speed))


        ' After a reset, the previous point becomes this point, so no segment is drawn into it.
        If resetDibuja Then
            cx = x
            cy = y_force
            cc = y_pos
        End If

        If (pos_rel > 0) Then
            Dim txt As String
            If (modulo.modo = mode.FPT Or modulo.modo = mode.FVT) Then
                ' modulo.change colours one segment gold and is then cleared.
                If modulo.change Then
                    gr.DrawLine(Pens.Gold, cx, cc, x, y_pos)
                    modulo.change = False
                Else
                    gr.DrawLine(pa, cx, cc, x, y_pos)
                End If
                If (modulo.show_turn_marks And turn_changed) Then
                    gr.DrawEllipse(pa, x - 3, y_pos - 3, 6, 6)
                    ' Label format: #subtest turn/turns (row index).
                    gr.DrawString("#" & curr_subtest & " " & curr_turn & "/" & at.curr_test_turns & " (" & counter & ")", frmMain.Font, Brushes.Black, x, y_pos)
                    turn_changed = False
                    subtest_changed = False
                End If
            End If

            If gr IsNot Nothing Then
                On Error Resume Next
                gr.DrawLine(pr, cx, cy, x, y_force)
                On Error GoTo 0

                ' Circles mark a subtest start, or every point in mode PFV when show_circles_PFV
                ' is set.
                If (modulo.show_turn_marks And subtest_changed) Or ((modulo.modo = mode.PFV) And show_circles_PFV) Then
                    gr.DrawEllipse(pr, x - 3, y_force - 3, 6, 6)
                    If (ShowPeakDots And 1) Then
                        ' Zero-speed anchor points get a circle but no label.
                        If s.speed <> 0 Then
                            txt = myFormat(s.force, dec_force) & " / " & myFormat(s.speed, dec_speed)
                            gr.DrawString(txt, frmMain.Font, Brushes.Red, x - 20, y_force + 13)
                        End If
                    End If

                    ' last_point also circles the previous point.
                    If last_point Then gr.DrawEllipse(pr, cx - 3, cy - 3, 6, 6)
                    subtest_changed = False
                End If
            End If
        End If
        ' Stores this point as the start of the next segment.
        cc = y_pos
        cx = x
        cy = y_force
        resetDibuja = False
    End Sub

    ''' <summary>
    ''' Draws the time grid of the temperature chart, then the horizontal temperature lines with
    ''' their labels.
    ''' </summary>
    Private Sub DrawScaleTemp(ByVal im As Image, ByVal fnt As Font)
        Dim y As Integer
        Dim gr As Graphics
        Dim value As Single
        Dim dFormat As StringFormat
        Dim brush As Brush

        DrawScaleX(im, fnt, True)

        ' MinTempV still at 10000 means no test lowered it, so there are no temperature lines to
        ' draw.
        If (MinTempV >= 10000) Then Exit Sub

        gr = Graphics.FromImage(im)
        dFormat = New StringFormat
        dFormat.Alignment = StringAlignment.Far
        brush = New SolidBrush(ColorTranslator.FromOle(modulo.dotlines_color))
        value = temp_min_value_UU

        While True
            y = GetY_temp(value)

            ' Lines rise from the rounded minimum by step_temp until one passes the top; the check
            ' against twice the height also ends the loop when a value maps far below the chart.
            If y > im.Height * 2 Or y < 0 Then Exit While


            gr.DrawLine(pv, ml, y, im.Width - ml, y)
            gr.DrawString(myFormat(value, 0), fnt, brush, ml, y - 7, dFormat)
            value += step_temp
        End While

        gr.DrawString(modulo.str_temp, fnt, brush, im.Width - 40, oy_temp - 7, dFormat)
    End Sub

    ''' <summary>
    ''' When the thermocouple box is checked, redraws the temperature scale on graph2 and then plots
    ''' at's temperature channel against time.
    ''' </summary>
    Public Sub DrawTempChannel(ByVal im2 As Image)
        Dim cc, x, a, y As Long
        Dim value_canal As Single
        ' Declared as Object, so the drawing calls are late-bound (Option Strict Off).
        Dim gr As Object
        Dim pr As Pen
        Dim i As Long
        Dim cc_t As Double
        Dim c As Integer

        If (frmMain.chkThermocouple.Checked = False) Then Exit Sub
        gr = Graphics.FromImage(im2)
        ' Same reversed colour index as the force trace of the current row.
        c = total_tests - current_test - 1

        pr = New Pen(ColorTranslator.FromOle(modulo.ColorCanal(c, 0)), 2)
        DrawScaleTemp(im2, frmMain.Font)
        ' With no tests or no current test, only the scale is drawn.
        If (total_tests = 0) Or (at Is Nothing) Then Exit Sub

        For i = at.curr_test_start To at.curr_test_end - 1
            x = GetX_temp(cc_t)
            value_canal = ToUserUnits(at.channels(i, CHTMP), UT.TEMP)
            y = GetY_temp(value_canal)

            ' Segments start once the elapsed time passes 0.002 s, after cc and a hold a real
            ' point. Samples that do not move x to the right draw nothing.
            If (cc_t > 0.002) And (x > cc) Then gr.DrawLine(pr, cc, a, x, y)

            cc_t += DT
            cc = x
            a = y
        Next
    End Sub

    ''' <summary>
    ''' Moves the crosshair overlay controls to pixel x and shows time, row index, position or
    ''' speed, force and optionally temperature. It works only in modes FPT and FVT with a current
    ''' test.
    ''' </summary>
    Sub DrawCursor(ByVal x As Integer)
        Dim d As Single
        Dim ptr As Long
        Dim tmp As String
        Dim myV As String
        Dim pos_Force As Single
        Dim y_force As Integer
        Dim p As Single
        Dim t As Boolean
        Dim temp_value As Single
        Dim y_pos As Integer

        If ((modulo.modo <> mode.FPT) And (modulo.modo <> mode.FVT)) Or at Is Nothing Then
            HideCursor()
            Exit Sub
        End If

        ' Example: ox 30, scaleX 10 px/s and x 130 give d = 10 s; with DT 0.001 that is row 10000,
        ' counted from the start of the filtered subtest.
        d = (x - ox) / scaleX
        If modulo.subtest_filter > 0 Then ptr = at.st_positions(modulo.subtest_filter - 1)
        ptr = ptr + (d / DT)
        If ptr < 0 Then ptr = 0
        ' The index is kept between 0 and the test length.
        If ptr > at.GetTestLength Then ptr = at.GetTestLength

        If at.channels Is Nothing Then Exit Sub
        pos_Force = at.channels(ptr, CHPOS_F)

        tmp = IIf(modulo.modo = mode.FPT, "Posf", "Vel")
        myV = IIf(modulo.modo = mode.FPT, modulo.str_pos, modulo.str_speed)

        p = at.channels(ptr, CHCELL_F)
        temp_value = at.channels(ptr, CHTMP)

        at.CheckSample(p, pos_Force, modulo.modo = mode.FVT)
        at.CalcCompensation(p, pos_Force)
        ' In mode FVT the value shown and marked is speed, read after compensation has been computed
        ' from position.
        If modulo.modo = mode.FVT Then pos_Force = at.channels(ptr, CHVEL)

        at.CheckSample(p, pos_Force, modulo.modo = mode.FVT)
        With frmMain
            y_pos = 0
            Try
                ' Same mapping as GetY_pos, offset by the chart's Top because the overlays use
                ' form coordinates. A failed calculation leaves y_pos at 0.
                y_pos = .graph.Top + oy - (pos_Force * scale_pos)
            Catch ex As Exception
            End Try
            ' The overlays are hidden when the point falls below the chart.
            If y_pos < .graph.Top + .graph.Height Then
                .picLineV.SetBounds(x, .graph.Top, 2, .graph.Height)
                .picLineH.SetBounds(x - 9, y_pos, 20, 2)
                .picLineV.Visible = True
                .picLineH.Visible = True
                t = .chkThermocouple.Checked
                Dim txt2 As String = IIf(modulo.modo = mode.FVT, "0.0", "0.00")
                ' The label is 70 px high with the temperature line and 56 px without it.
                .txtLabel.SetBounds(x + 30, y_pos, 90, IIf(t, 70, 56))
                .txtLabel.Text = "T: " & Format(d, "0.00") & " s" & vbCrLf & "Ptr: " & ptr & vbCrLf & tmp & ": " & Format(pos_Force, txt2) & " " & myV & vbCrLf & "Force: " & Format(p, "0.0") & " " & modulo.str_force & vbCrLf & IIf(t, "Temp: " & Format(temp_value, "0.0") & " " & modulo.str_temp, "")
                .txtLabel.Visible = True
                .txtLabel.ForeColor = Color.White
            Else
                .picLineV.Visible = False
                .picLineH.Visible = False
                .txtLabel.Visible = False
            End If

            ' A second marker shows the force value on the same column.
            y_force = .graph.Top + GetY_force(p)

            If y_force < .graph.Top + .graph.Height Then
                .picLineH2.SetBounds(x - 9, y_force, 20, 2)
                .picLineH2.Visible = True
                If modulo.modo = mode.FVT Then
                    y_pos = .graph.Top + GetY_pos(pos_Force)
                    .picLineH3.SetBounds(x - 9, y_pos, 20, 2)
                    .picLineH3.Visible = True
                Else
                    .picLineH3.Visible = False
                End If
            Else
                .picLineH2.Visible = False
                .picLineH3.Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears the pan offsets, sets zoom to 1 and stops any drag in progress.
    ''' </summary>
    Sub Reset_Zoom()
        offsety = 0
        offsetx = 0
        zoom = 1
        frmMain.moviendo = False
    End Sub
    Sub zoom_mas()
        ' Each step multiplies zoom by 1.4, capped at 10.
        zoom *= 1.4
        If zoom > 10 Then zoom = 10
        ReDrawAll()
    End Sub
    Sub zoom_menos()
        zoom /= 2
        ' Halving below 1 resets zoom and pan: 1.4 becomes 0.7, which resets to 1.
        If zoom < 1 Then Reset_Zoom()
        ReDrawAll()
    End Sub
    ''' <summary>
    ''' Modes FVP and PFV fold both directions onto positive speed. Modes FPT and FVT use elapsed
    ''' time.
    ''' </summary>
    Private Function GetXvalue(ByVal s As state_machine.SAMPLE) As Double
        ' Any mode not listed here returns 0.
        Select Case modulo.modo
            Case mode.FPT, mode.FVT
                GetXvalue = time_val
            Case mode.FP
                GetXvalue = s.posf
            Case mode.FV
                GetXvalue = s.speed
            Case mode.FVP
                GetXvalue = Math.Abs(s.speed)
            Case mode.PFV
                GetXvalue = Math.Abs(s.speed)
        End Select
    End Function
    ''' <summary>
    ''' Hides every cursor overlay; it is used when there is no test or the mode has no cursor.
    ''' </summary>
    Sub HideCursor()
        With frmMain
            .picLineV.Visible = False
            .picLineH.Visible = False
            .picLineH2.Visible = False
            .picLineH3.Visible = False
            .txtLabel.Visible = False
        End With
    End Sub

End Module
