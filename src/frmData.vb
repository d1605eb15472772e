' Runs the data-acquisition setup window. A timer shows live position, load-cell, speed and
' temperature readings, and the user edits the test sequence, named profiles and filename features
' before starting a test. Grid edits become a comma- and semicolon-separated sequence string,
' which is saved to the settings store and reloaded into the test_seq_ array; each profile keeps
' its own copy of that string. The cargando flag is raised while code fills controls, so
' validation and change handlers skip saving. The form is reached through a shared default
' instance and is hidden rather than closed, so its state lasts between uses.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmData
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set True on load and False by Empezar. Closing stops the data transfer only while it is
    ''' True, so leaving without starting a test ends the transfer.
    ''' </summary>
    Public abortar As Boolean
    ''' <summary>
    ''' State of the maximum-speed calibration. min_loops counts warm-up peak updates,
    ''' max_speed_loops counts updates in a row with no new maximum, and max_speed_detected_RPM
    ''' holds the highest peak seen.
    ''' </summary>
    Dim max_speed_test_ongoing As Boolean
    Dim min_loops, max_speed_loops As Integer
    Dim max_speed_detected_RPM As Single

    ''' <summary>
    ''' True while a fixed-speed test started from cmdSpeedTest is running. It is cleared by
    ''' StopTests, or by ActualizaVelocidad when last_speed_UU is zero.
    ''' </summary>
    Dim vel_test As Boolean
    ''' <summary>
    ''' Timer ticks left in the current peak window. When it reaches zero the peaks are shown and
    ''' reset, and it is set back to 30.
    ''' </summary>
    Dim counter_clear As Integer

    ''' <summary>
    ''' Number of peak updates without a new maximum that are tolerated. Because the check is
    ''' greater-than, the calibration stops on the fourth such update.
    ''' </summary>
    Const MAX_LOOPS As Integer = 3

    ''' <summary>
    ''' Index of the current profile in cmbProfiles, or -1 for none. Its entry in profiles is at
    ''' selected + 1 because Collection is 1-based.
    ''' </summary>
    Dim selected As Integer = -1
    ''' <summary>
    ''' Sequence strings of the profiles, in the same order as the cmbProfiles items, without the
    ''' name prefix that is stored in the settings.
    ''' </summary>
    Dim profiles As New Collection

    ''' <summary>
    ''' Set only while the spring-test dialog opened by cmdSpringTest_Click is showing; addSample
    ''' forwards to it.
    ''' </summary>
    Dim frmSpringTest_ As frmSpringTest

    ''' <summary>
    ''' Raised while code fills the grids or checkboxes, so that CellValidated, CheckedChanged and
    ''' SaveFeatures do not write half-loaded values back to the settings.
    ''' </summary>
    Public cargando As Boolean

    'Actualizaciones
    Dim h As Integer

    ''' <summary>
    ''' Registers itself as the shared default instance when it is created from the DefInstance
    ''' getter, or when this form type is the program entry point. Any exception from the
    ''' entry-point lookup is ignored, and the form is then simply not registered.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns the shared instance, creating a new one if none exists or the previous one was
    ''' disposed. m_InitializingDefInstance tells the constructor to register itself during that
    ''' creation.
    ''' </summary>
    Public Shared Property DefInstance() As frmData
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmData
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmData)
            m_vb6FormDefInstance = Value
        End Set
    End Property
    Private Shared m_vb6FormDefInstance As frmData
    Private Shared m_InitializingDefInstance As Boolean

    Private Sub frmData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        frmData_visible = True

        ' Until Empezar clears this, closing the form stops the data transfer started below.
        abortar = True

        'Poner los textos del formulario
        Call ChangeLanguage(Me)


        temp_cycles = 0
        speed_RPM = 0

        pgbPos.Maximum = sensor_length
        pgbRPM.Maximum = 500
        pgbCell.Maximum = max_cell

        ' A non-positive hazard level is replaced by 100, and in that case the temperature bar
        ' keeps its designer maximum.
        If tc_hazard_level > 0 Then
            pgbTemp.Maximum = tc_hazard_level
        Else
            tc_hazard_level = 100
        End If



        lblSpeedUnit.Text = str_speed
        lblForceUnit1.Text = str_force
        lblForceUnit2.Text = str_force

        lblSpeedUnit2.Text = str_speed
        lblForceUnits0.Text = str_force
        lblTempUnits.Text = str_temp

        lblForceUnits.Text = str_force
        lblUnitsSlope.Text = str_force & "/" & str_pos
        ' Offset and slope from the latest spring test are shown in user units; the Validated
        ' handlers of these boxes convert them back.
        txtSpringOffset.Text = Str(ToUserUnits(latest_spring_offset, UT.FORCE))
        txtSpringSlope.Text = Str(ToUserUnits(latest_spring_slope, UT.SLOPE))
        Dim spring_test_info_icon As Icon
        spring_test_info_icon = New System.Drawing.Icon(SystemIcons.Information, 32, 32)
        Me.iconSpringInfo.Image = spring_test_info_icon.ToBitmap
        ToolTip1.SetToolTip(Me.iconSpringInfo, msg(204) & vbCrLf & spring_test_date_str)
        ' The icon is needed only to make the bitmap, so it is disposed once the bitmap has been
        ' made from it.
        spring_test_info_icon.Dispose()

        peak_detected = False
        StartDataTransfer()

        test = True


        Me.Left = 0
        tmrRPM.Enabled = True

        test_seq_str = GetSetting(app_name, "profiles", "test_seq", "")

        LoadTestSeqToGrid()

        ' Centres the form horizontally on the primary screen. For example, a screen width of 1920
        ' and a form width of 800 give Left = 560.
        Me.Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width - Me.Width) / 2

        ' Held True so that the CheckedChanged handlers, which call SaveFeatures, do not rewrite
        ' the features section while the features grid is still empty.
        cargando = True
        chkGenerateFilename.Checked = GetSetting(app_name, "features", "generate_filename", 1)
        chkFolders.Checked = EnableFolders
        cargando = False

        ' Profiles are loaded after the sequence grid. Selecting the stored profile there reloads
        ' the grid with that profile's sequence.
        LoadProfiles()
        LoadFeaturesGrid()

        'Activar el TRANSFER
        COMM_Start_Record()

        ' Shows the last PWM value divided by ten with one decimal; for example, 512 is shown as
        ' 51.2.
        txtLastPWM.Text = myFormat(last_pwm / 10, 1)

        ' Writes a default of 0 the first time so the key exists. The temperature-test panel is
        ' shown only when the stored value is non-zero.
        If GetSetting(app_name, "main", "enable_temp_test", "") = "" Then SaveSetting(app_name, "main", "enable_temp_test", "0")
        fraTempTest.Visible = Not (Val(GetSetting(app_name, "main", "enable_temp_test", 0)) = 0)


        LoadWindow(Me)
    End Sub
    ''' <summary>
    ''' Rebuilds the features grid from the settings keys feature0, feature1 and so on, each holding
    ''' name|value|flag, and stops at the first missing key. When no key exists at all it adds five
    ''' default rows.
    ''' </summary>
    Public Sub LoadFeaturesGrid()
        Dim feature, value, str As String
        Dim generate_file As Integer
        Dim cont As Integer
        cargando = True
        grdFeatures.Rows.Clear()
        Do
            str = GetSetting(app_name, "features", "feature" & cont, "")
            If (str <> "") Then
                ' Each parse call takes the leading field off str, so three calls give name, value
                ' and flag in turn; for example, Model|X|1 gives Model, X and 1.
                feature = parse(str, "|")
                value = parse(str, "|")
                generate_file = Val(parse(str, "|"))

                grdFeatures.Rows.Add(feature, value, generate_file)
                ' parse may have emptied str, so it is reset to a non-empty value to keep the loop
                ' going. The loop actually ends through the Else branch.
                str = "1"
                cont = cont + 1
            Else
                If cont = 0 Then
                    grdFeatures.Rows.Add("Brand", "...", 1)
                    grdFeatures.Rows.Add("Model", "...", 1)
                    grdFeatures.Rows.Add("Year", "...", 1)
                    grdFeatures.Rows.Add("Type", "...", 1)
                    grdFeatures.Rows.Add("Customer", "...")
                End If
                cargando = False
                Exit Sub
            End If
        Loop Until str = ""
        cargando = False
    End Sub
    Private Sub chkFilenameChanged()
        SaveFeatures()
    End Sub

    ''' <summary>
    ''' Fills grd from test_seq_ after LoadTestSeqToArray has parsed test_seq_str. It stops at the
    ''' first entry with a negative speed or after MAX_SUBTESTS.
    ''' </summary>
    Private Sub LoadTestSeqToGrid()
        Dim cont As Int16
        cargando = True
        LoadTestSeqToArray()
        With grd
            .Columns.Item(0).HeaderText = msg(16) & " (" & str_speed & ")"
            .Columns.Item(1).HeaderText = msg(115)
            .Columns.Item(2).HeaderText = msg(116)
            ' The script and tolerance columns are added once, hidden. The script column is shown
            ' only when pws_com is above zero.
            If .Columns.Count <= 3 Then
                .ColumnCount = 5
                .Columns.Item(3).Name = "pws_script"
                .Columns.Item("pws_script").HeaderText = "PWS Script"
                .Columns.Item("pws_script").Visible = False
                .Columns.Item(4).Name = "tolerance"
                .Columns.Item("tolerance").HeaderText = "Tolerance"
                .Columns.Item("tolerance").Visible = False

            End If

            If pws_com > 0 Then .Columns.Item("pws_script").Visible = True
            .Rows.Clear()

            For cont = 0 To MAX_SUBTESTS
                If test_seq_(cont).speed < 0 Then Exit For
                .Rows.Add()
                .Item(0, cont).Value = test_seq_(cont).speed
                .Item(1, cont).Value = test_seq_(cont).wait_cycles
                .Item(2, cont).Value = test_seq_(cont).record_cycles
                If pws_com > 0 Then .Item(3, cont).Value = test_seq_(cont).script
            Next

        End With
        cargando = False
    End Sub

    'Actualiza la posición y el canal auxiliar
    Private Sub tmrRPM_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRPM.Tick
        ' Each tick refreshes the readings, collects peak values in windows of 30 ticks and sends
        ' CMD_RUN at regular intervals.
        Dim value As Single


        'Si el formulario está cerrado

        If Me.Visible() = False Then
            Exit Sub
        End If

        'Actualiza la posición
        txtPos.Text = myFormat(ToUserUnits(ch_value(CHPOS_F), UT.POS), dec_speed)

        ' The bar uses the raw position channel clamped to the bar's range, while the text box
        ' uses the filtered channel in user units.
        value = ch_value(CHPOS)
        If value < pgbPos.Minimum Then value = pgbPos.Minimum
        If value > pgbPos.Maximum Then value = pgbPos.Maximum
        pgbPos.Value = value

        'Visualiza el valor de la célula de carga
        txtCell.BackColor = GetCellColor()
        txtCell.Text = myFormat(ToUserUnits(ch_value(CHCELL_F), UT.FORCE), dec_force)
        ' The load-cell bar shows the magnitude, capped at max_cell, so compression and rebound
        ' fill it alike.
        value = System.Math.Abs(ch_value(CHCELL_F))
        If value < max_cell Then
            pgbCell.Value = value
        Else
            pgbCell.Value = max_cell
        End If

        'Visualiza la velocidad
        txtRPM.Text = ch_value(CHRPM)
        value = ch_value(CHRPM)
        If value < pgbRPM.Maximum Then pgbRPM.Value = value Else pgbRPM.Value = pgbRPM.Maximum

        'Actualiza la temperatura
        txtTemp.Text = GetTempStr()
        txtTemp.BackColor = GetTempColor()
        ' The text is red on any background except red, where it turns black so it stays readable.
        txtTemp.ForeColor = IIf(txtTemp.BackColor = Color.Red, Color.Black, Color.Red)

        ' A negative temperature shows as an empty bar. At or above the hazard level the bar is
        ' full and turns red.
        value = ch_value(CHTMP)
        If value < 0 Then value = 0
        If value < pgbTemp.Maximum Then
            pgbTemp.Value = value
            pgbTemp.ForeColor = SystemColors.Highlight
        Else
            pgbTemp.Value = pgbTemp.Maximum 'Mantiene el máximo valor registrado
            pgbTemp.ForeColor = Color.Red
        End If

        ' Counts down the 30-tick window. When it hits zero, peak_detected is forced so that the
        ' peaks gathered in the window are shown and reset below on the same tick.
        If counter_clear > 0 Then
            counter_clear = counter_clear - 1
            If counter_clear = 0 Then
                peak_detected = True
            End If
        End If

        ' If peak_detected is already True while counter_clear is non-zero, the display refreshes
        ' but the peaks keep accumulating, because the reset below needs counter_clear to be zero.
        If peak_detected Then
            txtPeakRPM.Text = myFormat(max_peak_rpm, 0)
            txtPeakSpeed.Text = myFormat(ToUserUnits(max_peak_speed, UT.VEL), dec_speed)

            txtPeakSpeed.BackColor = IIf(estable_speed, Color.Green, Color.Yellow)

            txtPeakCompresion.Text = myFormat(ToUserUnits(min_peak_force, UT.FORCE), dec_force)
            txtPeakRebound.Text = myFormat(ToUserUnits(max_peak_force, UT.FORCE), dec_force)

            txtCycles.Text = temp_cycles

            ' Calibration tracking moves forward once per peak display, not once per tick.
            CheckSpeedTest()

            peak_detected = False
            If counter_clear = 0 Then
                max_peak_rpm = 0
                max_peak_speed = 0
                max_peak_force = 0
                min_peak_force = 0
                counter_clear = 30
            End If
        End If

        ' h reaches 11 before it exceeds 10, so CMD_RUN is sent on every 11th tick.
        h = h + 1
        If h > 10 Then
            COMM_OutputB(CMD_RUN)
            h = 0
        End If
    End Sub
    'Se ha activado el formulario. Volver a poner los campos
    Private Sub frmData_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        lblFreq.Visible = True
        txtSpeed.Visible = True
        lblSpeedUnit2.Visible = True

        txtTestName.Text = test_name
        ' Regenerates the test name from the features each time the form is reactivated while
        ' generation is on.
        If chkGenerateFilename.Checked = True Then GenerateFilename()

        cmdEmpezar.Text = msg(64)
        chkBorrar.CheckState = single_test
        UpdateVariables()
    End Sub
    Private Sub chkBorrar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBorrar.CheckStateChanged
        single_test = chkBorrar.CheckState
    End Sub
    Private Sub txtTestName_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtTestName.Validating
        With txtTestName
            CheckNameChars(.Text)
        End With
        UpdateVariables()
    End Sub

    Private Sub txtComment_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs)
        Dim Cancel As Boolean = eventArgs.Cancel
        eventArgs.Cancel = Cancel
    End Sub


    Private Sub cmbPosition_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Escape closes the form (Closing turns this into a hide while it is visible), and F5 starts
    ''' the test just as cmdEmpezar does.
    ''' </summary>
    Private Sub frmData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Escape Then Me.Close()
        If KeyCode = System.Windows.Forms.Keys.F5 Then
            cmdEmpezar_Click(cmdEmpezar, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Clears both test flags and, if abortar is set, stops the data transfer. While the form is
    ''' visible the close is cancelled and the form is hidden, so the default instance stays alive;
    ''' an already hidden form is allowed to close.
    ''' </summary>
    Private Sub frmData_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        test = False

        test_temp = False

        If abortar Then
            StopDataTransfer()
        End If

        If Me.Visible = False Then Exit Sub

        SaveWindow(Me)

        frmData_visible = False
        Me.Hide()
        e.Cancel = True 'Cancela el closing
    End Sub

    'Mira si cambia alguna variable. En ese caso actualiza las relaciones entre ellas
    Private Sub UpdateVariables()

        ' Copies the edited test name into test_name and stores it, then recomputes the test
        ' geometry and the speed state.
        test_name = txtTestName.Text

        SaveSetting(app_name, "main", "test_name", test_name)

        test_offset = 0
        test_sensor_length = sensor_length

        ' Angle step per sensor count over one revolution; for example, a sensor length of 1000
        ' gives about 0.00628.
        inc_ang = 2 * System.Math.PI / test_sensor_length

        ' Outside a speed or temperature test this stops the machine, and it runs on every name
        ' validation and form activation.
        ActualizaVelocidad()
        UpdateTestSequence()

    End Sub
    ''' <summary>
    ''' Rebuilds test_seq_str from the grid, one semicolon-terminated group of speed, wait, record
    ''' and script fields per row, then saves it and reparses it into test_seq_. new_multi_test and
    ''' new_target_speeds collect the record counts and the speeds as semicolon lists.
    ''' </summary>
    Private Sub UpdateTestSequence()
        Dim cont As Integer
        Dim tmp_str As String


        test_seq_str = ""
        new_multi_test = ""
        new_target_speeds = ""

        ' RowCount - 2 leaves out the blank new-row line at the bottom. The first row with an
        ' empty speed or record count ends the sequence.
        For cont = 0 To grd.RowCount - 2
            grd.Item(0, cont).Value = Replace(grd.Item(0, cont).Value, ",", ".") 'Cambia los separadores de decimal
            If Trim(grd.Item(0, cont).Value) = "" Or Trim(grd.Item(2, cont).Value) = "" Then Exit For
            ' A zero or blank wait or record count becomes 1 in the grid as well as in the string.
            If Val(grd.Item(1, cont).Value) = 0 Then grd.Item(1, cont).Value = "1"
            If Val(grd.Item(2, cont).Value) = 0 Then grd.Item(2, cont).Value = "1"

            tmp_str = grd.Item(3, cont).Value & ""
            ' Commas and semicolons separate fields and rows, so they are escaped in the script
            ' text.
            tmp_str = Replace(tmp_str, ",", "%2c") 'No puede haber comas
            tmp_str = Replace(tmp_str, ";", "%3b") 'No puede haber pto y coma

            ' Str puts a leading space before positive numbers. For example, speed "0,5", a blank
            ' wait, record 3 and no script produce " .5, 1, 3,,;".
            test_seq_str = test_seq_str & Str(Val(grd.Item(0, cont).Value)) & ","
            test_seq_str = test_seq_str & Str(Val(grd.Item(1, cont).Value)) & ","
            test_seq_str = test_seq_str & Str(Val(grd.Item(2, cont).Value)) & ","
            test_seq_str = test_seq_str & tmp_str & ","

            test_seq_str = test_seq_str & ";"

            new_multi_test = new_multi_test & grd.Item(2, cont).Value & ";"

            new_target_speeds = new_target_speeds & Str(Val(grd.Item(0, cont).Value)) & ";"
        Next

        SaveSetting(app_name, "profiles", "test_seq", test_seq_str)

        LoadTestSeqToArray()

    End Sub

    Private Sub cmdEmpezar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEmpezar.Click
        ' Commits any cell still being edited so that its value is part of the saved sequence.
        grd.CommitEdit(DataGridViewDataErrorContexts.Commit)
        Empezar()
    End Sub


    ''' <summary>
    ''' Needs at least one filled row plus the new-row line. Clearing abortar keeps the data
    ''' transfer running after the form hides, and the sequence and current profile are saved before
    ''' the form is hidden.
    ''' </summary>
    Public Sub Empezar()

        If grd.RowCount < 2 Then
            MsgBox("Please fill the Test Sequence List", vbExclamation)
            Exit Sub
        End If
        abortar = False


        UpdateVariables()

        UpdateTestSequence()
        UpdateProfiles()
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Takes the current raw load-cell reading as the new zero, stores it, sends it to the device
    ''' and recomputes the channel scales.
    ''' </summary>
    Private Sub btnZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZero.Click
        loadcell_zero = commsDLL.COMM_Get_CH_Raw(CHCELL)
        SaveSetting(app_name, "channels", "ch01_zero", Str(loadcell_zero))
        COMM_SendCommand(CMD_LC_ZERO, loadcell_zero)
        SetDataScales()
    End Sub


    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateVariables()
    End Sub

    Private Sub grd_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd.CurrentCellChanged

    End Sub

    ''' <summary>
    ''' Gives every row with a zero or blank wait count a value of 1, and every row with a zero or
    ''' blank record count a value of 3.
    ''' </summary>
    Private Sub grd_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grd.UserAddedRow
        Dim cont As Integer
        For cont = 0 To grd.Rows.Count - 1
            If Val(grd.Rows.Item(cont).Cells("wait").Value) = 0 Then grd.Rows.Item(cont).Cells("wait").Value = 1
            If Val(grd.Rows.Item(cont).Cells("record").Value) = 0 Then grd.Rows.Item(cont).Cells("record").Value = 3
        Next
    End Sub

    ''' <summary>
    ''' A zero last speed cancels the speed test. A running speed test is sent the speed typed in
    ''' txtSpeed; otherwise the machine is stopped unless a temperature test is running.
    ''' </summary>
    Private Sub ActualizaVelocidad()
        If last_speed_UU = 0 Then vel_test = False

        If vel_test Then
            UpdateSpeed(Val(txtSpeed.Text))
        ElseIf Not test_temp Then
            StopMachine()
        End If
    End Sub

    Private Sub txtSpeed_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpeed.Validated
        ActualizaVelocidad()
    End Sub

    Private Sub txtStroke_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActualizaVelocidad()
    End Sub
    Private Sub optSpeed0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActualizaVelocidad()
    End Sub

    Private Sub optSpeed1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActualizaVelocidad()
    End Sub

    ''' <summary>
    ''' Toggles the fixed-speed test. Starting stores the typed speed in last_speed_UU first, so a
    ''' zero or blank speed leaves vel_test cleared by ActualizaVelocidad. Stopping goes through
    ''' StopTests, which also ends a temperature test.
    ''' </summary>
    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeedTest.Click
        If vel_test = False Then
            vel_test = True

            last_speed_UU = Val(txtSpeed.Text)
            ActualizaVelocidad()
            cmdSpeedTest.Text = "Stop"
            cmdSpeedTest.BackColor = Color.Red
        Else
            StopTests()
        End If


    End Sub

    ''' <summary>
    ''' Hides and disables this form and stops the refresh timer while the modal spring test runs.
    ''' Afterwards it shows the new offset, slope and date and releases the dialog.
    ''' </summary>
    Private Sub cmdSpringTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpringTest.Click
        frmSpringTest_ = New frmSpringTest
        Me.Visible = False
        Me.Enabled = False

        tmrRPM.Enabled = False

        frmSpringTest_.ShowDialog()

        txtSpringOffset.Text = Format(ToUserUnits(latest_spring_offset, UT.FORCE), "0.000")
        txtSpringSlope.Text = Format(ToUserUnits(latest_spring_slope, UT.SLOPE), "0.000")
        ToolTip1.SetToolTip(Me.iconSpringInfo, msg(204) & vbCrLf & spring_test_date_str)

        tmrRPM.Enabled = True

        Me.Enabled = True
        Me.Visible = True
        frmSpringTest_.Dispose()
        frmSpringTest_ = Nothing
    End Sub

    Private Sub cmdAddProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddProfile.Click
        NewProfile()

    End Sub

    ''' <summary>
    ''' After confirmation, removes the selected profile from both lists (profiles is 1-based, hence
    ''' selected + 1) and saves. It then selects the first remaining profile, or clears the
    ''' selection when none is left.
    ''' </summary>
    Private Sub cmdRemoveProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveProfile.Click
        If cmbProfiles.Items.Count > 0 And selected >= 0 Then
            If MsgBox("Are you sure to remove profile '" & cmbProfiles.Items(selected) & "'?", vbQuestion + vbYesNo, "Profiles") = vbYes Then
                cmbProfiles.Items.RemoveAt(selected)
                profiles.Remove(selected + 1)
                SaveProfiles()
                If cmbProfiles.Items.Count > 0 Then
                    cmbProfiles.SelectedIndex = 0
                    selected = 0
                    test_seq_str = profiles.Item(selected + 1)
                Else
                    cmbProfiles.SelectedIndex = -1
                    cmbProfiles.Text = ""
                    selected = -1
                    test_seq_str = ""
                End If
                LoadTestSeqToGrid()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the choice in the settings and saves all profiles, then loads the chosen profile's
    ''' sequence into the grid with cargando raised.
    ''' </summary>
    Private Sub cmbProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProfiles.SelectedIndexChanged
        If cmbProfiles.Items.Count > 0 And cmbProfiles.SelectedIndex >= 0 Then
            selected = cmbProfiles.SelectedIndex
            SaveSetting(app_name, "profiles", "selected", selected)
            SaveProfiles()
            cargando = True
            test_seq_str = profiles.Item(selected + 1)
            LoadTestSeqToGrid()
            cargando = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the text typed in the combo as the selected profile's name, and saves the current
    ''' grid as that profile's sequence.
    ''' </summary>
    Private Sub cmbProfiles_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProfiles.Validated
        If cargando Then
        ElseIf cmbProfiles.Items.Count > 0 And selected >= 0 Then
            cmbProfiles.Items(selected) = sender.text
            UpdateTestSequence()
            ' Adding before position selected + 1 shifts the old entry to selected + 2, which is
            ' then removed. For example, with selected = 0 the new string lands at 1 and the old
            ' one at 2 is dropped.
            profiles.Add(test_seq_str, , selected + 1)
            profiles.Remove(selected + 2)
            SaveProfiles()
        End If
    End Sub

    ''' <summary>
    ''' Each edited cell rebuilds and saves the sequence and copies it into the current profile,
    ''' except while the grid is being filled.
    ''' </summary>
    Private Sub grd_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grd.CellValidated
        If cargando Then
            Exit Sub
        End If
        UpdateTestSequence()
        UpdateProfiles()

    End Sub

    ''' <summary>
    ''' Replaces the selected profile's sequence with test_seq_str, using the same
    ''' insert-then-remove step as cmbProfiles_Validated.
    ''' </summary>
    Private Sub UpdateProfiles()
        If cmbProfiles.Items.Count > 0 And selected >= 0 Then
            profiles.Add(test_seq_str, , selected + 1)
            profiles.Remove(selected + 2)
            SaveProfiles()
        End If
    End Sub
    Private Sub LoadProfiles()
        Dim cont, number As Integer
        Dim str As String

        ' Reads the stored profile count and the entries, each saved as name|sequence.
        number = GetSetting(app_name, "profiles", "number", 0)
        selected = GetSetting(app_name, "profiles", "selected", 0)
        cmbProfiles.Items.Clear()
        For cont = 0 To number - 1
            str = GetSetting(app_name, "profiles", "profile_" & cont, "")
            ' parse strips the name off str, so profiles receives only the sequence part.
            cmbProfiles.Items.Add(parse(str, "|"))
            profiles.Add(str)
        Next

        ' A stored index outside 0 to number-1 is ignored. Setting SelectedIndex raises
        ' SelectedIndexChanged, which loads that profile into the grid.
        If number > 0 And selected >= 0 And selected < number Then
            cmbProfiles.SelectedIndex = selected
        End If

        ' With no stored profiles an empty one is created, so there is always a profile to edit.
        If number = 0 Then
            Me.NewProfile()
        End If

    End Sub
    ''' <summary>
    ''' The new profile takes the next index and a name such as PROFILE 3 when two already exist.
    ''' Selecting it loads its empty sequence, and then the grid is cleared and the profiles are
    ''' saved.
    ''' </summary>
    Private Sub NewProfile()
        selected = cmbProfiles.Items.Count
        profiles.Add("")
        cmbProfiles.Items.Add("PROFILE " & selected + 1)
        cmbProfiles.SelectedIndex = selected
        cmbProfiles.Focus()
        grd.Rows.Clear()
        grd.Focus()

        SaveProfiles()
    End Sub

    ''' <summary>
    ''' Rewrites the features section from scratch so that deleted rows do not remain. DeleteSetting
    ''' raises an error when the section is absent, hence the error trap around it.
    ''' </summary>
    Private Sub SaveFeatures()
        Dim feature_name, feature_value As String
        Dim generate_filename_file As Integer
        Dim cont As Integer
        Dim filename_ As String

        If cargando = True Then Exit Sub

        On Error Resume Next
        DeleteSetting(app_name, "features")
        On Error GoTo 0

        ' test_comment is cleared here and rebuilt by GenerateFilename when filename generation is
        ' on.
        test_comment = ""

        SaveSetting(app_name, "features", "generate_filename", chkGenerateFilename.Checked)
        SaveSetting(app_name, "features", "folders", EnableFolders)

        filename_ = ""
        For cont = 0 To grdFeatures.Rows.Count - 1

            feature_name = grdFeatures.Rows(cont).Cells(0).Value
            feature_value = grdFeatures.Rows(cont).Cells(1).Value
            generate_filename_file = IIf(grdFeatures.Rows(cont).Cells(2).Value, 1, 0)

            ' Keys are numbered by grid row, and rows with no name are not written.
            If feature_name <> "" Then
                SaveSetting(app_name, "features", "feature" & cont, feature_name & "|" & feature_value & "|" & generate_filename_file)

            End If
        Next

        If chkGenerateFilename.Checked = True Then GenerateFilename()
    End Sub
    ''' <summary>
    ''' Builds the comment and the test name from the feature rows. Every named row adds a Name:
    ''' value line, marked (OFF) when its flag is clear, and flagged rows also supply a part of the
    ''' name.
    ''' </summary>
    Public Sub GenerateFilename()
        Dim feature_name, feature_value As String
        Dim generate_filename_file As Integer
        Dim cont As Integer
        Dim filename_, comment_ As String

        filename_ = ""
        comment_ = ""
        For cont = 0 To grdFeatures.Rows.Count - 1

            feature_name = grdFeatures.Rows(cont).Cells(0).Value
            feature_value = grdFeatures.Rows(cont).Cells(1).Value
            generate_filename_file = IIf(grdFeatures.Rows(cont).Cells(2).Value, 1, 0)

            If feature_name <> "" Then
                comment_ = comment_ & feature_name & ": " & feature_value & IIf(generate_filename_file, "", " (OFF)") & vbCrLf
                If generate_filename_file Then
                    ' The value left by CheckNameChars is written back to the cell when it
                    ' differs. Trailing dots are removed only from the part used in the name.
                    CheckNameChars(feature_value)
                    If feature_value <> grdFeatures.Rows(cont).Cells(1).Value Then grdFeatures.Rows(cont).Cells(1).Value = feature_value
                    RemoveDots(feature_value)
                    filename_ = filename_ & feature_value & "\"
                End If
            End If
        Next

        If comment_ <> "" Then test_comment = comment_

        Dim c As Integer
        c = Len(test_name)
        If EnableFolders Then
            ' For example, values RED and A2. with test_number 7 give RED_A2_007, or, with folders
            ' on, default_folder followed by RED\A2\RED_A2_007.
            filename_ = default_folder & filename_ & Replace(filename_, "\", "_")
        Else
            filename_ = Replace(filename_, "\", "_")
        End If
        filename_ = filename_ & Format(test_number, "000")

        test_name = filename_

        ' Only the displayed text is upper-cased here. test_name takes the upper-cased form when
        ' UpdateVariables next copies the text box.
        txtTestName.Text = UCase(filename_)


    End Sub

    ''' <summary>
    ''' Trims spaces and strips all trailing dots; for example, " A2.. " becomes "A2".
    ''' </summary>
    Private Sub RemoveDots(ByRef folder_name As String)
        folder_name = Trim(folder_name)
        While VB.Right(folder_name, 1) = "."
            folder_name = VB.Left(folder_name, Len(folder_name) - 1)
        End While
    End Sub
    Private Sub SaveProfiles()
        Dim cont As Integer
        Dim str As String

        ' Writes the count and each profile as name|sequence under profile_0, profile_1 and so on.
        ' After the loop, cont equals the count, so the key just past the end is deleted; going
        ' from 3 profiles to 2 deletes profile_2.
        SaveSetting(app_name, "profiles", "number", cmbProfiles.Items.Count)

        For cont = 0 To cmbProfiles.Items.Count - 1
            str = cmbProfiles.Items(cont)
            SaveSetting(app_name, "profiles", "profile_" & cont, str & "|" & profiles(cont + 1))
        Next

        On Error Resume Next
        DeleteSetting(app_name, "profiles", "profile_" & cont)
        On Error GoTo 0


    End Sub
    ''' <summary>
    ''' Forwards a sample index to the spring-test dialog. frmSpringTest_ is Nothing outside
    ''' cmdSpringTest_Click.
    ''' </summary>
    Public Sub addSample(ByRef cont As Long)
        frmSpringTest_.addSample(cont)
    End Sub

    Private Sub txtSpringOffset_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpringOffset.Validated
        ' Edited offset and slope are converted from user units back to the system units in which
        ' they are kept.
        latest_spring_offset = ToSystemUnits(Val(txtSpringOffset.Text), UT.FORCE)
    End Sub

    Private Sub txtSpringSlope_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSpringSlope.Validated
        latest_spring_slope = ToSystemUnits(Val(txtSpringSlope.Text), UT.SLOPE)
    End Sub

    Private Sub grdFeatures_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFeatures.CellContentClick

    End Sub

    Private Sub grdFeatures_CellValidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdFeatures.CellValidated
        If cargando Then
            Exit Sub
        End If
        SaveFeatures()

    End Sub

    Private Sub frmData_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        StopMachine()
    End Sub

    ''' <summary>
    ''' A tick in the flag column is committed at once so it is saved without leaving the cell.
    ''' Edits in other columns are saved on CellValidated.
    ''' </summary>
    Private Sub grdFeatures_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFeatures.CurrentCellDirtyStateChanged
        If cargando Then Exit Sub
        If grdFeatures.CurrentCell.ColumnIndex = 2 Then
            grdFeatures.CommitEdit(DataGridViewDataErrorContexts.Commit)
            SaveFeatures()
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, starts the maximum-speed calibration by resetting its counters and
    ''' setting PWM 512. Pressing again stops it through StopMaxSpeedVest.
    ''' </summary>
    Private Sub cmdCalibrateMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalibrateMax.Click
        If max_speed_test_ongoing = False Then

            If MsgBox(msg(238), vbQuestion + vbOKCancel) = vbCancel Then Exit Sub

            max_speed_test_ongoing = True
            max_speed_detected_RPM = 0
            max_speed_loops = 0
            min_loops = 0

            COMM_SetPwm(512)

            cmdCalibrateMax.Text = msg(147) 'Stop
        Else
            StopMaxSpeedVest()
        End If
    End Sub

    ''' <summary>
    ''' Called once per peak display. The first 10 calls are skipped; after that, each peak above
    ''' the maximum resets the counter, and once the maximum exceeds 5 RPM each call without a rise
    ''' adds one, so the fourth such call ends the run.
    ''' </summary>
    Private Sub CheckSpeedTest()
        If max_speed_test_ongoing Then
            If min_loops < 10 Then
                min_loops = min_loops + 1
            Else
                If max_peak_rpm > max_speed_detected_RPM Then
                    max_speed_detected_RPM = max_peak_rpm
                    max_speed_loops = 0
                ElseIf max_speed_detected_RPM > 5 Then
                    max_speed_loops = max_speed_loops + 1
                    If max_speed_loops > MAX_LOOPS Then
                        StopMaxSpeedVest()
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Offers to store the result only when the run ended by itself, with max_speed_loops above
    ''' MAX_LOOPS; a manual stop before that offers nothing. The % in msg(239) is replaced with the
    ''' RPM, and 1450 RPM becomes a vfd_maxspeed_RPM of 2900.
    ''' </summary>
    Private Sub StopMaxSpeedVest()
        max_speed_test_ongoing = False
        StopMachine()

        cmdCalibrateMax.Text = msg(135) 'Calibrate

        If max_speed_loops > MAX_LOOPS Then
            If MsgBox(Replace(msg(239), "%", myFormat(max_speed_detected_RPM, 1)), vbQuestion + vbOKCancel) = vbOK Then
                vfd_maxspeed_RPM = max_speed_detected_RPM / 0.5 'VFD_CONV
            End If
        End If
    End Sub

    Private Sub chkGenerateFilename_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGenerateFilename.CheckedChanged
        ' With generation on, the name box is locked and greyed, because GenerateFilename fills
        ' it.
        txtTestName.Enabled = Not chkGenerateFilename.Checked
        txtTestName.BackColor = IIf(chkGenerateFilename.Checked, SystemColors.ButtonFace, SystemColors.Window)
        SaveFeatures()

    End Sub

    Private Sub grd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd.KeyDown
        ' Insert, like a double click, adds an empty row above the current one.
        If e.KeyCode = Keys.Insert Then
            Dim row As Integer
            row = grd.CurrentRow.Index
            grd.Rows.Insert(row, 1)
        End If
    End Sub

    Private Sub grd_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grd.MouseDoubleClick
        Dim row As Integer
        row = grd.CurrentRow.Index
        grd.Rows.Insert(row, 1)
    End Sub

    Private Sub grd_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles grd.UserDeletedRow
        UpdateTestSequence()
    End Sub

    ''' <summary>
    ''' Toggles the temperature test. Starting resets the cycle count, greys the counter and sets
    ''' PWM 512; stopping goes through StopTests.
    ''' </summary>
    Private Sub btnTempTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTempTest.Click
        If Not test_temp Then
            test_temp = True
            temp_cycles = 0
            txtCycles.BackColor = Color.Gray
            txtCycles.Text = 0
            btnTempTest.BackColor = Color.Red
            btnTempTest.Text = msg(147) 'Stop
            COMM_SetPwm(512)
        Else
            StopTests()
        End If

    End Sub
    ''' <summary>
    ''' Ends whichever of the speed and temperature tests is running, stops the machine and restores
    ''' the button captions and colours.
    ''' </summary>
    Public Sub StopTests()
        If vel_test Then
            vel_test = False
            StopMachine()
            cmdSpeedTest.Text = "Test"
            cmdSpeedTest.BackColor = Color.Green
        End If
        If test_temp Then
            test_temp = False
            StopMachine()
            btnTempTest.BackColor = Color.Green
            btnTempTest.Text = msg(209)
            txtCycles.BackColor = Color.Green
        End If
    End Sub

    Private Sub chkFolders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFolders.CheckedChanged
        ' EnableFolders is stored as 1 or 0. Folder mode forces filename generation on and locks
        ' its checkbox, since the folder path is built by GenerateFilename.
        EnableFolders = IIf(chkFolders.Checked, 1, 0)
        If EnableFolders Then
            chkGenerateFilename.Checked = 1
            chkGenerateFilename.Enabled = 0
        Else
            chkGenerateFilename.Enabled = 1
        End If

        SaveFeatures()
    End Sub

    Private Sub grd_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grd.RowsAdded

    End Sub
End Class
