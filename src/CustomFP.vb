''' <summary>
''' Plots force against position for the current test onto a bitmap that serves as a PictureBox's
''' background image. CheckMaxs widens the running position and force ranges from each sample.
''' DrawGraph then uses those ranges to set the origin, scale and offsets, clears the bitmap, has
''' DrawScale draw the force grid and plots the test's samples as connected segments. Last, it marks
''' the live reading with a small circle. GetX and GetY turn data values into pixels using the
''' fields DrawGraph last set, so DrawLine and DrawScale give correct results only after DrawGraph
''' has set them.
''' </summary>
Public Class CustomFP
    ''' <summary>
    ''' The maximums start at -10000 and the minimums at 10000, so the first sample passed to
    ''' CheckMaxs replaces both; after that the ranges only grow.
    ''' </summary>
    Public MaxPosT As Single = -10000
    Public min_pos As Single = 10000
    Public MaxForceT As Single = -10000
    ''' <summary>
    ''' Holds the force recorded at the sample that set the current min_pos.
    ''' </summary>
    Public maxPosForce As Single
    Public min_force As Single = 10000
    Public f As Font
    Public show_X_axis As Boolean           'display a specific value on x axis
    ''' <summary>
    ''' Lower limits on the plotted spans, so a flat or empty range still gets a finite scale.
    ''' </summary>
    Const MIN_DELTA_POS As Integer = 10
    Const MIN_DELTA_FORCE As Integer = 10
    Dim OX As Long, OY As Long
    ''' <summary>
    ''' Grid spacing in force units, set by DrawGraph before it calls DrawScale.
    ''' </summary>
    Dim step_cell As Single
    Public gr As Graphics
    Public im As Image
    Dim scaleX As Single
    Dim scaleY As Single
    Public offsetX As Single
    Public offsetY As Single
    Public bkcolor_ As Color

    Sub Init(ByRef pic As PictureBox, ByVal bkcolor As Color)
        ' A zero-sized box cannot back a Bitmap, so nothing is set up.
        If pic.Width = 0 Or pic.Height = 0 Then Exit Sub
        ' An existing bitmap is kept even if the box has since been resized.
        If im Is Nothing Then
            pic.BackgroundImage = New Bitmap(pic.Width, pic.Height)
            im = pic.BackgroundImage
        End If
        If im.Width = 0 Or im.Height = 0 Then Exit Sub
        gr = Graphics.FromImage(im)
        bkcolor_ = bkcolor
        gr.Clear(bkcolor)
        f = pic.Font
    End Sub

    Private Sub DrawScale(ByVal pic As PictureBox)
        Dim Ytmp As Long
        Dim brush_ As Brush = Brushes.DarkGreen
        Dim grid_pen As New Pen(Color.DarkGreen)
        grid_pen.DashStyle = Drawing2D.DashStyle.Dash

        Dim v As Single = 0
        ' Grid lines go from 0 up to MaxForceT in steps of step_cell, and each positive value is
        ' mirrored below zero. With step 5 and MaxForceT 12 the lines fall at 0, ±5 and ±10. Lines
        ' start at x=20 so they leave room for the labels at x=0.
        While v <= MaxForceT
            Ytmp = GetY(v)
            gr.DrawLine(grid_pen, 20, Ytmp, im.Width, Ytmp)
            gr.DrawString(myFormat(v, dec_force), f, brush_, 0, Ytmp)

            If v > 0 Then
                Ytmp = GetY(-v)
                gr.DrawLine(grid_pen, 20, Ytmp, im.Width, Ytmp)
                gr.DrawString(myFormat(-v, dec_force), f, brush_, 0, Ytmp)
            End If

            v = v + step_cell
        End While
        gr.DrawString("Kg", f, brush_, 0, 0)
        ' Draws a horizontal line at the spring offset across the whole position range and labels
        ' it at mid-width.
        If show_X_axis Then
            DrawLine(min_pos, Doc.at.spring_offset, MaxPosT, Doc.at.spring_offset, Pens.LightGreen)
            gr.DrawString(myFormat(Doc.at.spring_offset, dec_force) & " " & ShockAnalyzer.str_force, f, brush_, im.Width / 2, GetY(Doc.at.spring_offset))
        End If
        grid_pen.Dispose()
    End Sub

    Private Function GetX(ByVal value As Single) As Long
        ' The centre of the position range maps to the bitmap centre. With OX 200, offsetX 50 and
        ' scaleX 2, a value of 60 maps to 220.
        GetX = OX + (value - offsetX) * scaleX
    End Function

    Private Function GetY(ByVal value As Single) As Long
        ' Pixel Y grows downward, so the value is subtracted. The invert checkbox flips the sign
        ' so that larger forces plot lower.
        GetY = OY - (value - offsetY) * scaleY * IIf(frmMain.chkInvert.Checked, -1, 1)
    End Function

    Sub DrawGraph(ByVal pic As PictureBox, Optional ByVal green_ As Boolean = False)
        ' These are Static so they keep their values between calls; after plotting they hold the
        ' live point's pixel position.
        Static Xanterior As Single, Yanterior As Single, Xpoint As Single, Ypoint As Single
        Dim pen_ As Pen = Pens.Red
        If green_ Then pen_ = Pens.LightGreen

        Dim pos_span As Single
        Dim force_span As Object

        Dim t As Single = DateAndTime.Timer
        If Doc.at Is Nothing Then Exit Sub

        ' The bitmap is made 10 pixels shorter than the box, so the box needs more than 10 pixels
        ' of height.
        If pic.Width = 0 Or pic.Height <= 10 Then Exit Sub
        If im Is Nothing Then
            pic.BackgroundImage = New Bitmap(pic.Width, pic.Height - 10)
            im = pic.BackgroundImage
        End If
        If im.Width = 0 Or im.Height = 0 Then Exit Sub

        OX = im.Width / 2
        OY = im.Height / 2


        ' Positions 20..120 on a 400-pixel width give span 100, scaleX 360/100 = 3.6 and offsetX
        ' 70. The data fills 90% of the width and leaves 5% on each side. With no samples the span
        ' is negative and is raised to MIN_DELTA_POS.
        pos_span = MaxPosT - min_pos
        If pos_span <= MIN_DELTA_POS Then pos_span = MIN_DELTA_POS
        scaleX = (im.Width * 0.9) / pos_span
        offsetX = (MaxPosT + min_pos) / 2

        force_span = MaxForceT - min_force
        ' The clamp keeps force_span at 10 or more, so scaleY is always set here.
        If force_span < MIN_DELTA_FORCE Then force_span = MIN_DELTA_FORCE
        If force_span <> 0 Then
            scaleY = (im.Height * 0.9) / force_span
        End If
        step_cell = CalcStep(force_span / view.zoom)
        offsetY = (MaxForceT + min_force) / 2

        If gr IsNot Nothing Then gr.Dispose()
        gr = Graphics.FromImage(im)
        gr.Clear(bkcolor_)
        DrawScale(pic)
        Dim primerpunto As Boolean = True
        Dim count_st As Integer
        ' Only samples with a positive CHPOS value are plotted, as CHPOS_F against CHCELL_F.
        For count As Integer = Doc.at.test_init To Doc.at.counter - 1
            If Doc.at.channels(count, CHPOS) > 0 Then
                Xpoint = GetX(Doc.at.channels(count, CHPOS_F))
                Ypoint = GetY(Doc.at.channels(count, CHCELL_F))

                ' count_st moves to the next stroke start each time the sample index matches it,
                ' which breaks the line there. This relies on st_positions being ascending and
                ' holding indexes of plotted samples.
                If count = Doc.at.st_positions(count_st) Then
                    primerpunto = True
                    count_st += 1
                End If
                If Not primerpunto Then gr.DrawLine(pen_, Xanterior, Yanterior, Xpoint, Ypoint)
                primerpunto = False
                Xanterior = Xpoint
                Yanterior = Ypoint
            End If
        Next
        'draw actual point if is recording
        If status_record = ST_REC.ST_DATA_IDLE Then
            Xpoint = GetX(Doc.at.channels(Doc.at.test_init, CHPOS_F))
            Ypoint = GetY(Doc.at.channels(Doc.at.test_init, CHCELL_F))

            gr.DrawLine(pen_, Xanterior, Yanterior, Xpoint, Ypoint)
        End If

        ' The live channel reading is drawn as a 6-pixel circle centred on its point. It is yellow
        ' while waiting to record.
        Xanterior = GetX(ch_value(CHPOS_F))
        Yanterior = GetY(ch_value(CHCELL_F))
        If status_record = ST_REC.ST_WAIT Then pen_ = Pens.Yellow
        gr.DrawEllipse(pen_, Xanterior - 3, Yanterior - 3, 6, 6)

    End Sub

    Sub DrawLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal p As Pen)
        Dim x_ As Integer, y_ As Integer, X_1 As Integer, Y_1 As Integer

        x_ = GetX(x1)
        y_ = GetY(y1)
        X_1 = GetX(x2)
        Y_1 = GetY(y2)

        gr.DrawLine(p, x_, y_, X_1, Y_1)
    End Sub

    ''' <summary>
    ''' Every sample should pass through here before DrawGraph runs, so that the scale covers all
    ''' the data.
    ''' </summary>
    Sub CheckMaxs(ByVal posf As Single, ByVal force As Single)
        If posf > MaxPosT Then MaxPosT = posf
        If posf < min_pos Then
            min_pos = posf
            maxPosForce = force
        End If
        If force > MaxForceT Then MaxForceT = force
        If force < min_force Then min_force = force
    End Sub
End Class
