' Runs a stepwise speed calibration and plots its results on this configuration form.
' StartSpeedCalibration clears earlier results and calls NextCalStep, which sends the PWM value of
' the current grid row to the machine. Each call to StoreCalStep stores the RPM shown at that
' moment, advances cal_step and calls NextCalStep again, until a row ends the run by saving and
' stopping. The shared arrays speed_cal_pwm and speed_cal_rpm feed InitGraph, which redraws the
' curve, and manual grid edits update those arrays too. The remaining handlers copy control values
' into settings or enable related report options.
Partial Friend Class frmConfiguracion
	Inherits System.Windows.Forms.Form

    'calibration vars
    Private d As Short

    Private Sub StartSpeedCalibration()
        'inicializa las variables y comienza el proceso de calibracion
        Dim i As Integer

        ' Cancelling returns before any grid value, array or flag is changed.
        If MsgBox("The Machine will start the calibration process. Press Continue", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ' Only the measured columns and rpm array are cleared; column 0 and speed_cal_pwm keep the
        ' PWM values the steps will use.
        For i = 0 To grdSpeed.Rows.Count - 1
            grdSpeed.Rows(i).Cells(1).Value = ""
            grdSpeed.Rows(i).Cells(1).Style.BackColor = Color.White
            grdSpeed.Rows(i).Cells(2).Value = ""
            speed_cal_rpm(i) = 0
        Next

        calibrating_speed = True

        cal_step = 0
        calibrating_speed = True
        UpdateRPMbox(True)
        cmdCalibrate.Text = msg(147)
        cmdCalibrate.BackColor = Color.Red
        ' The first PWM command goes out before the graph is redrawn, so the plot shows the
        ' configured PWM points at zero rpm.
        NextCalStep()

        InitGraph()
    End Sub
    Private Sub InitGraph()
        Dim a, b As Integer ' posicion en pixeles
        Dim k1, k2 As Single
        Dim n, x, y As Integer

        ' inicializa todo el entorno del grafico
        If pic.Width = 0 Or pic.Height = 0 Then Exit Sub
        If im Is Nothing Then
            pic.BackgroundImage = New System.Drawing.Bitmap(pic.Width, pic.Height)
            im = pic.BackgroundImage
        End If
        If im.Width = 0 Or im.Height = 0 Then Exit Sub
        If gr IsNot Nothing Then gr.Dispose()
        gr = Graphics.FromImage(im)
        gr.Clear(Color.White)

        ox = 25
        oy = im.Height - 20

        ' For a 440-pixel-wide image, k1 = (440 - 40) / 100 = 4 pixels per PWM percent; k2 fits 0
        ' to 800 rpm between the top margin and oy.
        k1 = (im.Width - 40) / 100 ' pixels por % de PWM
        k2 = (oy - 20) / 800 ' pixels por rpm

        For n = 10 To 100 Step 10
            x = k1 * n
            gr.DrawLine(Pens.LightGray, ox + x, 20, ox + x, im.Height - 20)
        Next
        For n = 100 To 800 Step 100
            y = k2 * n
            gr.DrawString(n, Me.Font, Brushes.Blue, 0, oy - y - 5)
            gr.DrawLine(Pens.LightGray, ox, oy - y, im.Width - 20, oy - y)
        Next
        ' musestra los ejes
        gr.DrawLine(Pens.Black, ox, 20, ox, oy)
        gr.DrawLine(Pens.Black, ox, im.Height - 20, im.Width - 20, im.Height - 20)
        ' y las calibraciones
        ' primer punto especial para el 0
        a = k1 * min_PWM / 10.24
        b = 0
        ' The first segment starts on the zero-rpm axis at min_PWM / 10.24 scaled by k1; each
        ' later segment joins the previous point to the current one.
        For n = 0 To grd.Rows.Count - 1
            ' Stops at the first zero PWM entry, so unfilled rows are not drawn.
            If speed_cal_pwm(n) = 0 Then Exit For

            x = k1 * speed_cal_pwm(n)
            y = k2 * speed_cal_rpm(n)
            gr.DrawEllipse(Pens.Blue, ox + x - 2, oy - y - 2, 4, 4)
            gr.DrawLine(Pens.Blue, a + ox, oy - b, x + ox, oy - y)
            a = x : b = y
        Next
        pic.Refresh()
    End Sub
    Private Sub StoreCalStep()
        Dim rpm As Single = Val(txtRPMConf.Text)
        ' The stored PWM comes from the row's column 0, and the rpm from whatever txtRPMConf shows
        ' when this runs.
        speed_cal_pwm(cal_step) = Val(grdSpeed.Rows(cal_step).Cells(0).Value)
        speed_cal_rpm(cal_step) = rpm
        grdSpeed.Rows(cal_step).Cells(1).Value = myFormat(rpm, 1)
        grdSpeed.Rows(cal_step).Cells(2).Value = GetMMs(rpm)
        InitGraph()
        cal_step += 1
        NextCalStep()
    End Sub
    Private Sub NextCalStep()
        estable_speed = False
        ' Stepping continues only below the last grid row and while the row's PWM is positive;
        ' otherwise the results are saved and the run ends.
        If cal_step < grdSpeed.Rows.Count - 1 And grdSpeed.Rows(cal_step).Cells(0).Value > 0 Then
            ' The grid value is multiplied by 10 before sending; the stability flag and the
            ' 15-cycle counter are reset for the new step.
            COMM_SendCommand(CMD_PWM, Val(grdSpeed.Rows(cal_step).Cells(0).Value) * 10)
            cal_cycles = 15
            If cal_step > 0 Then grdSpeed.Rows(cal_step - 1).Selected = False
            grdSpeed.Rows(cal_step).Selected = True
        Else
            SaveCalSpeed()
            StopSpeedCalibration()
        End If
    End Sub
    Private Sub StopSpeedCalibration()
        calibrating_speed = False
        StopMachine()
        cmdCalibrate.Text = msg(146)
        cmdCalibrate.BackColor = Color.Green
        UpdateRPMbox(False)
    End Sub

    Private Sub grdSpeed_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdSpeed.CellValidated
        Dim k As Integer = e.RowIndex
        ' Only the first 10 rows are copied into the calibration arrays.
        If k >= 10 Then Exit Sub
        Select Case e.ColumnIndex
            Case 0
                speed_cal_pwm(k) = Val(grdSpeed.Rows(k).Cells(0).Value)
            Case 1
                speed_cal_rpm(k) = Val(grdSpeed.Rows(k).Cells(1).Value)
                grdSpeed.Rows(k).Cells(2).Value = GetMMs(speed_cal_rpm(k))
        End Select
        ' Any edit, even in an ignored column, saves and redraws.
        SaveCalSpeed()
        InitGraph()
    End Sub

    Private Sub chkEnableSpeedCal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableSpeedCal.CheckedChanged
        ' CheckState is stored rather than Checked, so an indeterminate state passes through too.
        enable_speed_cal = chkEnableSpeedCal.CheckState
    End Sub


    ''' <summary>
    ''' Unchecking does nothing here; the option that becomes checked sets the controls in its own
    ''' handler.
    ''' </summary>
    Private Sub optScreenshot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optScreenshot.CheckedChanged
        If Me.optScreenshot.Checked = True Then
            Me.chkInterpolation.Enabled = False
            Me.cmbReportSecondGraph.Enabled = False
        End If
    End Sub

    Private Sub optDetailed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDetailed.CheckedChanged
        If Me.optDetailed.Checked = True Then
            Me.chkInterpolation.Enabled = True
            Me.cmbReportSecondGraph.Enabled = True
        End If
    End Sub

    Private Sub cmdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSet.Click
        txtStroke.Text = txtMeasStroke.Text
    End Sub

    Private Sub txtSensorLength_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSensorLength.Validated
        ' Val returns 0 for text that does not start with a number.
        sensor_length = Val(txtSensorLength.Text)
    End Sub

End Class
