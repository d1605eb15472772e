''' <summary>
''' Holds the program's shared settings and helper routines. Globals are read from the per-user
''' settings store by LoadConfig and written back by SaveConfig. Values convert between internal
''' units and the chosen display units, target speeds become drive output sent through the COMM
''' routines, and form text is localised from the msg table. LoadLanguage must fill msg before
''' ChangeLanguage reads control tags. SetUnitConstants must run before ToUserUnits or ToSystemUnits
''' give meaningful results, because the coefficients are zero until then. The module also registers
''' and removes the .shkx file association under HKEY_CLASSES_ROOT.
''' </summary>
Module modulo

    ''' <summary>
    ''' Unit categories that ToUserUnits and ToSystemUnits switch on; POS and VEL share the same
    ''' coefficient.
    ''' </summary>
    Public Enum UT
        FORCE
        POS
        VEL
        TEMP
        SLOPE
    End Enum

    ''' <summary>
    ''' Stored as a number under main/peak_max and read back into peak_max by LoadConfig.
    ''' </summary>
    Public Enum PEAK_MAX_TYPE
        PM_MAXIMUM
        PM_TURN
    End Enum
    Public Enum P_USER
        OPE = 0
        ENG
        ADM
    End Enum
    ''' <summary>
    ''' Values held in modo; LoadConfig and SaveConfig map FP through FVT to their text names and to
    ''' the optX radio buttons on the main form.
    ''' </summary>
    Public Enum mode
        FP = 0
        FVP
        FV
        FPT
        FVT
        PFV
    End Enum

    ''' <summary>
    ''' Application name under which every GetSetting and SaveSetting call in this module keeps its
    ''' sections.
    ''' </summary>
    Public Const app_name As String = "ShockAnalyzer21"
    Public Const version_software As String = "2.1.30"
    Public Const fecha_software As String = "16-FEB-2026"
    Public version As Single
    ''' <summary>
    ''' Last output sent by UpdateSpeed in open loop, after clamping; StopMachine resets it to 0.
    ''' </summary>
    Public last_pwm As Long
    ''' <summary>
    ''' ANSI registry calls used by RegisterExtension and DesRegistraExtension below, with handles
    ''' passed as Integer.
    ''' </summary>
    Declare Function RegCreateKey Lib "advapi32.dll" Alias "RegCreateKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
    Declare Function RegSetValue Lib "advapi32.dll" Alias "RegSetValueA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal dwType As Integer, ByVal lpData As String, ByVal cbData As Integer) As Integer
    Declare Function RegDeleteKey Lib "advapi32.dll" Alias "RegDeleteKeyA" (ByVal hKey As Integer, ByVal lpSubKey As String) As Integer


    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const REG_SZ As Integer = 1

    Public frmConfiguracion_ As frmConfiguracion
    Public frmRunning_ As frmRunning
    Public fauto As frmAuto
    Public frmData_visible As Boolean
    Public frmRunning_visible As Boolean

    ''' <summary>
    ''' Working folder last set by ChangeDir; saved and reloaded under main/path.
    ''' </summary>
    Public curr_path As String
    Public save_path As String
    ''' <summary>
    ''' This initial value is also the fallback LoadConfig applies when the stored setting is empty,
    ''' and save_path falls back to default_folder in turn.
    ''' </summary>
    Public default_folder As String = "C:\ShockTests\"
    ''' <summary>
    ''' Maps .shkx to the shkx class and gives that class a description, an icon and an open command
    ''' that passes the clicked file as %1. Icon and executable paths are built from CurDir() at the
    ''' time of the call, so the working folder must be the program's folder when this runs.
    ''' Otherwise the association points somewhere else.
    ''' </summary>
    Public Sub RegisterExtension()

        RegSetValue(HKEY_CLASSES_ROOT, ".shkx", REG_SZ, "shkx", 0)
        RegSetValue(HKEY_CLASSES_ROOT, "shkx", REG_SZ, "ShockAbsorber Test File (linear)", 0)
        RegSetValue(HKEY_CLASSES_ROOT, "shkx\DefaultIcon", REG_SZ, CurDir() & "\prilavik.ico", 0)
        RegSetValue(HKEY_CLASSES_ROOT, "shkx\shell\open\command", REG_SZ, CurDir() & "\ShockAnalyzer.exe %1", 0)
    End Sub
    ''' <summary>
    ''' Removes what RegisterExtension wrote; the return values of the delete calls are not checked.
    ''' </summary>
    Public Sub DesRegistraExtension()
        RegDeleteKey(HKEY_CLASSES_ROOT, ".shkx")
        ' A key with subkeys is not deleted, so the deepest go first.
        RegDeleteKey(HKEY_CLASSES_ROOT, "shkx\shell\open\command")
        RegDeleteKey(HKEY_CLASSES_ROOT, "shkx\shell\open")
        RegDeleteKey(HKEY_CLASSES_ROOT, "shkx\shell")
        RegDeleteKey(HKEY_CLASSES_ROOT, "shkx\DefaultIcon")
        RegDeleteKey(HKEY_CLASSES_ROOT, "shkx")
    End Sub

    Public reset_max As Boolean
    Public enable_change_dir As Integer
    Public enable_glitch_filter As Boolean
    Public wait_stable_speed As Integer
    Public enable_closed_loop As Integer
    Public last_speed_UU As Single
    ''' <summary>
    ''' MAX_FILTER_POS caps current_filter in UpdateFilters. MAX_FILTER_THR caps thr_filter in
    ''' LoadConfig and also sets the upper bound of pos_filter.
    ''' </summary>
    Public Const MAX_FILTER_POS As Integer = 1000
    Public Const MAX_FILTER_THR As Integer = 20
    Public Const MAX_VARIABLE_FILTER As Integer = 20
    Public thr_filter As Integer = 0

    ''' <summary>
    ''' VB array bounds are upper bounds, so this has MAX_FILTER_THR + 1 elements, indices 0 through
    ''' 20.
    ''' </summary>
    Public pos_filter(MAX_FILTER_THR) As Single

    Public Const MIN_FORCE_PK As Single = 2
    Public Const MIN_SPEED_PK As Single = 0.01

    ''' <summary>
    ''' Number of file0 to file9 slots kept in the recent section.
    ''' </summary>
    Private Const MAX_RECENT_FILES As Integer = 10
    Public Const VFD_MIN_RPM As Single = 5


    Public Const INI_THRESHOLD As Integer = 5
    ''' <summary>
    ''' Calibration table length. The speed_cal arrays are declared with one extra slot, so
    ''' LoadCalSpeed can still write its zero terminator after ten entries.
    ''' </summary>
    Public Const MAX_CALS As Integer = 10

    Public enable_speed_cal As Integer
    ''' <summary>
    ''' Command codes for COMM_SendCommand; in this module UpdateSpeed sends CMD_REF in closed loop
    ''' and StopMachine sends CMD_PWM.
    ''' </summary>
    Public Const CMD_T_OFFSET = 212
    Public Const CMD_PWM As Integer = 207
    Public Const CMD_REF As Integer = 210
    Public Const CMD_LC_ZERO As Integer = 218
    Public Const CMD_LC_SCALE As Integer = 219
    Public Const CMD_MIN_PWM As Integer = 213
    Public Const CMD_PWM_RATE As Integer = 214

    Public Const POS_WAIT As Integer = 1
    Public Const POS_BDC As Integer = 2
    Public Const POS_TDC As Integer = 3

    Public subtest_filter As Integer = -1

    ''' <summary>
    ''' Localised text table indexed by the number in a control's Tag. LoadLanguage fills it from
    ''' index 1 upwards, so msg(0) stays empty.
    ''' </summary>
    Public msg(300) As String

    ''' <summary>
    ''' Used as a length in UpdateSpeed's speed-to-rpm conversion; LoadConfig replaces this initial
    ''' 20 with the stored value, whose default is 1.
    ''' </summary>
    Public stroke As Single = 20

    Public dyno_name As String
    Public idioma As String
    Public apaisado As Short
    Public print_temperature As Short
    Public tabla As Short
    Public logo As Short
    Public color_print As Short
    Public invert_cell As Short
    Public loadcell_zero As Long
    Public position_zero As Long
    Public comp_spring As Short
    Public autosave As Short

    Public enable_backupfiles As Short
    Public vfd_maxspeed_RPM As Integer
    Public min_PWM As Integer
    Public stop_at_BDC As Integer
    Public export_raw As Short
    Public export_header As Short
    Public show_turn_marks As Short
    Public EnableFolders As Short

    Public inc_ang As Double
    Public grosor As Integer
    Public str_pos As String
    Public coef_force As Single
    Public dec_force As Integer
    Public str_force As String
    Public coef_speed As Single
    Public dec_speed As Single
    Public str_speed As String
    Public coef_temp As Single
    Public offset_temp As Integer
    Public str_temp As String
    Public dec_spring As Integer
    Public str_spring As String
    Public unitsForce As Short
    Public unitsVel As Short
    Public unitsTemp As Short
    Public imprimiendo As Boolean
    Public modo As Integer
    Public Average As Boolean
    Public stretch As Boolean
    Public maxLengthTime As Integer

    Public Const PI As Double = 3.14159265358979
    ''' <summary>
    ''' Eight rows of two colours. The row is the test number masked to 0..7 by ColorCanal, and the
    ''' column picks one of two palettes; the third column is never filled here.
    ''' </summary>
    Public colores(8, 2) As Long
    Public change As Boolean = False
    ''' <summary>
    ''' Sets the built-in palette, then lets each entry be overridden by a hex string in the color
    ''' section: colorNN for column 0 and 1colorNN for column 1. The default passed to GetSetting is
    ''' the built-in value in hex, so a missing key keeps it. The dotted-line and background colours
    ''' are read the same way.
    ''' </summary>
    Public Sub CargarColor()
        Dim i As Short, n As String

        colores(0, 0) = &H1000F0
        colores(1, 0) = &H6060E0
        colores(2, 0) = &H5000D0
        colores(3, 0) = &H7000C0
        colores(4, 0) = &H9000B0
        colores(5, 0) = &HB000B0
        colores(6, 0) = &HD000B0
        colores(7, 0) = &HF000B0

        colores(0, 1) = &HF01010
        colores(1, 1) = &HE03030
        colores(2, 1) = &HD04040
        colores(3, 1) = &HC05050
        colores(4, 1) = &HB06060
        colores(5, 1) = &HB07070
        colores(6, 1) = &HB08080
        colores(7, 1) = &HB09090

        ' UBound of a two-dimensional array without a rank argument gives the first dimension's
        ' bound, 8, so rows 0 to 7 are read.
        For i = 0 To UBound(colores) - 1
            n = "color" & Format$(i, "00")

            colores(i, 0) = Val("&H" & GetSetting(app_name, "color", n, Hex(colores(i, 0))) & "&")
            colores(i, 1) = Val("&H" & GetSetting(app_name, "color", "1" & n, Hex(colores(i, 1))) & "&")
        Next i

        dotlines_color = Val("&H" & GetSetting(app_name, "color", "dotline", "008000") & "&")
        background_color = Val("&H" & GetSetting(app_name, "color", "background", "FFFFFF") & "&")

    End Sub
    ''' <summary>
    ''' And 7 wraps any test number onto the eight rows: test 9 uses row 1 and test 8 uses row 0.
    ''' </summary>
    Public Function ColorCanal(ByRef ensayo As Short, ByVal i As Integer) As Long
        Return colores(ensayo And 7, i)
    End Function

    ''' <summary>
    ''' Builds a pattern of one leading zero plus decimales zeros after the point, then swaps a
    ''' comma separator for a period, so output uses a period whatever the regional settings.
    ''' Example: 3.14159 with 2 gives "3.14", and with 0 gives "3"; zero or negative decimales give
    ''' an integer.
    ''' </summary>
    Public Function myFormat(ByVal numero As Object, ByVal decimales As Integer) As String
        Dim s As String
        s = "0"
        If decimales > 0 Then s = "0."
        While decimales > 0
            s = s & "0"
            decimales = decimales - 1
        End While
        myFormat = Replace$(Format$(numero, s), ",", ".")
    End Function

    ''' <summary>
    ''' Picks a round grid step for a range. The tests run from the largest bound down, and each
    ''' later match overwrites r, so their order must stay descending. Example: 300 gives 50, 0.07
    ''' gives 0.01, and anything above 40000 gives 5000.
    ''' </summary>
    Public Function CalcStep(ByRef numero As Object) As Single
        Dim r As Single

        r = 5000
        If numero <= 40000 Then r = 3000
        If numero <= 15000 Then r = 2000
        If numero <= 10000 Then r = 1000
        If numero <= 5000 Then r = 500
        If numero <= 2000 Then r = 250
        If numero <= 1200 Then r = 100
        If numero <= 500 Then r = 50
        If numero <= 220 Then r = 20
        If numero <= 150 Then r = 15
        If numero <= 100 Then r = 10
        If numero <= 50 Then r = 5
        If numero <= 20 Then r = 2
        If numero <= 10 Then r = 1
        If numero <= 5 Then r = 0.5
        If numero <= 2 Then r = 0.2
        If numero <= 1 Then r = 0.1
        If numero <= 0.5 Then r = 0.05
        If numero <= 0.2 Then r = 0.02
        If numero <= 0.1 Then r = 0.01
        If numero <= 0.05 Then r = 0.005
        If numero <= 0.02 Then r = 0.002
        If numero <= 0.01 Then r = 0.001

        CalcStep = r

    End Function

    ''' <summary>
    ''' Splits s0 at the first c: s0 keeps the text before it and s1 gets the text after it. Without
    ''' c, s0 is unchanged and s1 is empty. Example: "Open~Opens a file" with "~" gives "Open" and
    ''' "Opens a file".
    ''' </summary>
    Public Sub parse(ByRef s0 As String, ByRef s1 As String, ByRef c As String)
        Dim i As Short

        s1 = ""

        i = InStr(s0, c)
        If i > 0 Then
            s1 = Mid$(s0, i + 1)
            s0 = Left$(s0, i - 1)
        End If

    End Sub

    ''' <summary>
    ''' Turns the unitsForce, unitsVel and unitsTemp choices into coefficients, labels and decimal
    ''' counts. ToUserUnits multiplies by these, and the Kg and mm cases use coefficient 1, so
    ''' internal values equal those displays. A selector outside the listed cases leaves the
    ''' previous values in place.
    ''' </summary>
    Public Sub SetUnitConstants()

        coef_temp = 1
        Select Case unitsForce
            Case 0
                ' Example: an internal 10 shows as 98 N in this case, or 22.27 Lbs in case 2.
                coef_force = 9.8
                str_force = "N"
                dec_force = 0

                dec_spring = 3
                str_spring = "N/m"
            Case 1
                coef_force = 1.0
                str_force = "Kg"
                dec_force = 1

                dec_spring = 5
                str_spring = "Kg/mm"
            Case 2
                coef_force = 2.2272756
                str_force = "Lbs"

                dec_spring = 4
                str_spring = "Lb/in"
        End Select

        Select Case unitsVel
            Case 0
                ' Example: an internal 500 shows as 0.5 m/s here, or 19.69 in/s in case 2.
                coef_speed = 0.001
                str_pos = "m"
                str_speed = "m/s"
                dec_speed = 3
            Case 1
                coef_speed = 1.0
                str_pos = "mm"
                str_speed = "mm/s"
                dec_speed = 1
            Case 2
                coef_speed = 0.03937008
                str_pos = "in"
                str_speed = "in/s"
                dec_speed = 2
        End Select

        Select Case unitsTemp
            Case 0
                str_temp = "ºC"
                coef_temp = 1
                offset_temp = 0
            Case 1
                str_temp = "ºF"
                ' Example: an internal 100 shows as 100 * 1.8 + 32 = 212.
                coef_temp = 1.8
                offset_temp = 32
                dec_force = 1
        End Select
    End Sub

    ''' <summary>
    ''' Walks every control of the form breadth first, using a Collection as a queue. It takes the
    ''' head, handles its children, queues any child that has children of its own, then removes the
    ''' head. A Tag holding a msg index replaces the text, while "*" or an empty Tag leaves it
    ''' alone. A "~" in the message splits the caption from the tool tip, which is set through the
    ''' form's late-bound ToolTip member. Any form passed here therefore needs one when a message
    ''' carries help. The menu tree is walked the same way afterwards.
    ''' </summary>
    Public Sub ChangeLanguage(ByRef f As Form)
        Dim ctl As Control
        Dim mi As MenuItem
        Dim ctls As New Collection
        Dim s As String
        Dim col As Object
        Dim help As String

        f.Icon = frmMain.Icon
        ' The Do ... Loop While False body runs exactly once.
        Do
            s = ""
            help = ""
            ' The form's own Tag is the msg index for its title.
            If f.Tag <> "" Then f.Text = msg(f.Tag)

            ctls.Add(f)
            Do While ctls.Count() > 0
                col = ctls.Item(1)
                For Each ctl In col.Controls
                    s = ctl.Tag
                    If s <> "" And s <> "*" Then
                        s = msg(s)
                        parse(s, help, "~")
                        If s <> "" Then ctl.Text = s
                        If help <> "" Then
                            CObj(f).ToolTip.SetToolTip(ctl, help)
                        End If
                        On Error GoTo 0
                    End If
                    ' Only controls with children are queued, so each control is visited once, as
                    ' a child of its container.
                    If Not ctl.Controls Is Nothing Then
                        If ctl.Controls.Count() > 0 Then ctls.Add(ctl)
                    End If
                Next
                ctls.Remove(1)
            Loop
            ' Reuses the emptied queue for the menu tree, seeded with the form's main menu. A form
            ' without a menu queues Nothing, which the check below skips before removing it.
            ctls.Clear()
            ctls.Add(f.Menu())
            Do While ctls.Count() > 0
                col = ctls.Item(1)
                If Not col Is Nothing Then
                    For Each mi In col.MenuItems
                        s = mi.Tag
                        ' Menu tags must also be a positive number, so a menu item with a
                        ' non-numeric tag keeps its text.
                        If s <> "" And s <> "*" And Val(s) > 0 Then
                            s = msg(s)
                            parse(s, help, "~")
                            If s <> "" Then mi.Text = s
                            If help <> "" Then
                                ' A menu item is no control and takes no tool tip.
                                On Error Resume Next
                                CObj(f).ToolTip.SetToolTip(mi, help)
                            End If
                            On Error GoTo 0
                        End If
                        If Not mi.MenuItems Is Nothing Then
                            If mi.MenuItems.Count() > 0 Then ctls.Add(mi)
                        End If
                    Next
                End If
                ctls.Remove(1)
            Loop
        Loop While False
    End Sub

    ''' <summary>
    ''' Applies ChangeLanguage's tag rule to the top-level items of a context menu only. Submenus
    ''' are not visited, and any tool-tip text after "~" is dropped.
    ''' </summary>
    Public Sub ChangeLanguageContext(ByRef mn As ContextMenu)
        Dim m As MenuItem
        Dim s As String
        Dim help As String

        For Each m In mn.MenuItems()
            s = m.Tag
            help = ""
            If s <> "" And s <> "*" Then
                s = msg(s)
                parse(s, help, "~")
                If s <> "" Then m.Text = s
                On Error GoTo 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' For KeyPress handlers. A typed comma becomes a period, so decimals are always entered with a
    ''' period. Enter is sent on as a Tab and swallowed by setting the code to 0. The caller must
    ''' pass its key code variable by reference for either change to take effect.
    ''' </summary>
    Public Sub enter(ByRef KeyAscii As Short)

        If KeyAscii = 44 Then KeyAscii = 46
        If KeyAscii = 13 Then
            SendKeys.Send(vbTab)
            KeyAscii = 0
        End If
    End Sub


    Private Sub DirIdiomas(ByRef path As String)
        Dim s As String
        s = Dir(path, FileAttribute.Normal)
        While s <> ""
            s = Dir()
        End While
    End Sub

    ''' <summary>
    ''' Reads the file &lt;appdir&gt;\&lt;idioma&gt;.lan and stores one message per CRLF-terminated
    ''' line in msg(1), msg(2) and so on, so a message's number is its line number. Only the text
    ''' after the first ";" is kept, and a line without ";" is kept whole. A final line with no CRLF
    ''' after it is not stored. Any error, such as a missing file or more lines than msg holds, ends
    ''' the load quietly and keeps what was read so far.
    ''' </summary>
    Public Sub LoadLanguage()
        Dim s, s0 As String
        Dim i, n As Short

        On Error GoTo end_proc
        If idioma = "" Then idioma = "English"
        FileOpen(1, appdir & "\" & idioma & ".lan", OpenMode.Input)
        ' InputString with LOF reads the whole file in one call.
        s = InputString(1, LOF(1))
        FileClose(1)
        i = InStr(s, vbCrLf)
        While i > 0
            s0 = Left$(s, i - 1)
            s = Mid$(s, i + 2)
            i = InStr(s0, ";")
            n = n + 1
            ' Replacing the two characters \r with the two-character CRLF keeps the length
            ' unchanged, so the position i found above still points just before the text.
            s0 = Replace(s0, "\r", vbCrLf)
            msg(n) = Mid$(s0, i + 1)
            i = InStr(s, vbCrLf)
        End While
end_proc:
    End Sub

    ''' <summary>
    ''' Selects the whole text of a TextBox so that typing replaces it; any other control type is
    ''' ignored.
    ''' </summary>
    Public Sub foco(ByRef ctl As Control)

        If Not TypeOf ctl Is TextBox Then Exit Sub
        CType(ctl, TextBox).SelectionStart = 0
        CType(ctl, TextBox).SelectionLength = Len(ctl.Text)
    End Sub

    Public test_name As String
    Public test_comment As String
    Public test_number As Integer
    Public test_stroke As Single
    Public test_angle As Single
    Public test_delay As Single
    Public test_sensor_length As Short
    Public test_first_loop_sample As Single
    Public latest_spring_offset As Single
    Public latest_spring_slope As Single
    Public spring_test_date_str As String

    Public thermocouple_offset As Short
    Public sensor_length As Single
    Public max_cell As Single
    Public peak_max As PEAK_MAX_TYPE
    Public closed_loop As Boolean
    Public Kp As Integer
    Public Ki As Integer
    Public report_type As Integer
    Public report_interpolation As Integer
    Public report_second_graph As Integer

    Public Const MIN_TEMP As Integer = -40
    Public cell_warning_level As Single
    Public cell_hazard_level As Single
    Public tc_cold_level As Single
    Public tc_warning_level As Single
    Public tc_hazard_level As Single
    Public speed_for_warmup As Single

    Public user_s() As String
    Public user As Short
    Public passEnabled As Boolean

    Public single_test As Short
    Public puerto As Short
    Public baud As Integer
    Public background_color As Long
    Public dotlines_color As Long

    Public serie As Boolean
    Public todas_las_zonas As Boolean
    Public test As Boolean
    Public semaforo As Boolean
    Public new_multi_test As String
    Public new_target_speeds As String
    Public appdir As String
    Public test_offset As Single
    Public speed_real_time As Single

    ''' <summary>
    ''' Paired calibration points: speed_cal_pwm(i) is the output value for speed_cal_rpm(i).
    ''' LoadCalSpeed fills them and ends the list with a 0 pair, and ImplementLinearization reads
    ''' them in order.
    ''' </summary>
    Public speed_cal_pwm(MAX_CALS) As Single
    Public speed_cal_rpm(MAX_CALS) As Single

    ''' <summary>
    ''' Treats the last three characters of test_name as a counter, adds one and rebuilds the name
    ''' with an underscore before a three-digit suffix. Names shorter than three characters are
    ''' padded with zeros first. Example: "TEST_009" becomes "TEST_010", and "TEST_999" becomes
    ''' "TEST_1000". "RUN" gives Val("RUN") = 0, so the counter is 1 and the name becomes "_001",
    ''' because all three characters are taken as the counter.
    ''' </summary>
    Public Sub GetNextFileName()
        Dim sufijo As String

        While Len(test_name) < 3
            test_name = test_name & "0"
        End While
        test_number = Val(Right$(test_name, 3)) + 1

        ' The Else branch is reached only when the last three characters parse as -2 or less, such
        ' as "-05". The name then keeps all of its text and has "001" appended.
        If test_number > 0 Then
            sufijo = Format$(test_number, "000")
            test_name = Left$(test_name, Len(test_name) - 3)
            If Right$(test_name, 1) <> "_" Then test_name = test_name & "_"
        Else
            sufijo = "001"
            test_number = 1
        End If
        test_name = test_name & sufijo
    End Sub

    ''' <summary>
    ''' Returns the text before the first c and leaves the rest, after c, in cadena. Without c it
    ''' returns the whole string and empties cadena. Repeated calls therefore walk a delimited list:
    ''' "1,2,3" yields "1", "2", "3", then "" on later calls.
    ''' </summary>
    Function parse(ByRef cadena As String, ByVal c As String) As String
        Dim n As Integer

        n = InStr(cadena, c)
        If n > 0 Then
            parse = Left$(cadena, n - 1)
            cadena = Mid$(cadena, n + 1)
        Else
            parse = cadena
            cadena = ""
        End If

    End Function


    ''' <summary>
    ''' Restores position and size from the "left,top,width,height,state" text that SaveWindow
    ''' stores under the form's name; the state field is not read. A stored coordinate of -32000 is
    ''' reset to 0. Returns True only when a stored value exists; otherwise it returns False and
    ''' leaves the form untouched.
    ''' </summary>
    Public Function LoadWindow(ByVal f As Form) As Boolean
        Dim s As String

        s = GetSetting(app_name, f.Name, "window", "")
        If s <> "" Then
            f.Left = Val(parse(s, ","))
            If f.Left = -32000 Then f.Left = 0

            f.Top = Val(parse(s, ","))
            If f.Top = -32000 Then f.Top = 0

            f.Width = Val(parse(s, ","))
            f.Height = Val(parse(s, ","))

            LoadWindow = True
        End If


    End Function

    ''' <summary>
    ''' Hidden forms are skipped, so the last placement saved while visible is kept.
    ''' </summary>
    Public Sub SaveWindow(ByVal f As Form)

        If f.Visible() Then
            SaveSetting(app_name, f.Name, "window", f.Left & "," & f.Top & "," & f.Width & "," & f.Height & "," & f.WindowState())
        End If


    End Sub

    ''' <summary>
    ''' Takes a target speed in user units, stores it in last_speed_UU and converts it to rpm as
    ''' speed / stroke / PI * 60 in internal units. Because rpm is an Integer, the result is
    ''' rounded. Example: 100 mm/s with stroke 20 gives 5 / 3.14159 * 60 = 95.5, stored as 95.
    ''' Filters are retuned only for a positive rpm, which keeps UpdateFilters from dividing by
    ''' zero.
    ''' </summary>
    Public Sub UpdateSpeed(ByVal speed_UU As Single)
        Dim rpm As Integer
        Dim pwm As Long

        last_speed_UU = speed_UU
        rpm = ToSystemUnits(speed_UU, UT.VEL) / stroke / PI * 60
        If rpm > 0 Then UpdateFilters(rpm)

        ' Closed loop hands the rpm to the controller as its reference, and the command is sent
        ' twice in a row.
        If closed_loop Then
            COMM_SendCommand(CMD_REF, rpm)
            COMM_SendCommand(CMD_REF, rpm)
        Else
            ' Guards the division in the proportional branch below.
            If vfd_maxspeed_RPM = 0 Then vfd_maxspeed_RPM = 1
            pwm = 0
            ' With calibration on, the rpm computed from stroke * PI goes through the calibration
            ' table and the result is scaled by 10.23. Otherwise the output is the share of the
            ' drive's top speed times MAX_PWM. Example: a top speed of 450 rpm with stroke 20
            ' gives 450 / 60 * 20 * PI = 471.2 at full output, so 100 asks for about 21.2% of
            ' MAX_PWM.
            If enable_speed_cal Then
                pwm = ImplementLinearization(ToSystemUnits(speed_UU, UT.VEL) / (stroke * PI) * 60) * 10.23
            Else
                pwm = ToSystemUnits(speed_UU, UT.VEL) / (vfd_maxspeed_RPM / 60 * stroke * PI) * MAX_PWM
            End If

            ' The upper clamp comes first. Values above 1 but below min_PWM are then raised to
            ' min_PWM, while 0 and 1 pass through unchanged, so a zero request still sends 0.
            If pwm > MAX_PWM Then pwm = MAX_PWM

            If pwm > 1 And pwm < min_PWM Then pwm = min_PWM
            last_pwm = pwm
            COMM_SetPwm(pwm)
        End If
    End Sub

    ''' <summary>
    ''' Piecewise-linear lookup of output against rpm, starting from an implicit point (0 rpm, 0)
    ''' and walking the table until the first rpm of 0 or less. Table rpm values must rise, since
    ''' the first entry at or above new_rpm is used. Example: with points (30 rpm, 10) and (120 rpm,
    ''' 40), 15 rpm gives 10 * 15 / 30 = 5 and 75 rpm gives 10 + 30 * 45 / 90 = 25. Speeds past the
    ''' last point, or any speed with an empty table, return 100.
    ''' </summary>
    Public Function ImplementLinearization(ByVal new_rpm As Single) As Single
        Dim i As Short
        Dim y1 As Single
        Dim y1_pwm As Single
        Dim delta_x As Single
        Dim delta_y As Single
        Dim rpm As Single

        'calculamos PWM en funcion del linear output table
        i = 0
        y1 = 0
        y1_pwm = 0
        Do While i < MAX_CALS
            'y = y' + (y''-y')*(x-x')/(x''-x')
            If speed_cal_rpm(i) <= 0 Then
                Exit Do
            Else
                If new_rpm <= speed_cal_rpm(i) Then
                    delta_x = new_rpm - y1
                    delta_y = (speed_cal_pwm(i) - y1_pwm)
                    rpm = (speed_cal_rpm(i) - y1)
                    ImplementLinearization = y1_pwm + delta_y * delta_x / rpm
                    Exit Function
                Else
                    y1 = speed_cal_rpm(i)
                    y1_pwm = speed_cal_pwm(i)
                End If
            End If
            i = i + 1
        Loop

        ImplementLinearization = 100
    End Function


    ''' <summary>
    ''' Weighted brightness of a packed colour: 0.15 for the low byte, 0.5 for the middle byte and
    ''' 0.35 for the high byte. Example: &amp;H808080 gives 128 * (0.15 + 0.5 + 0.35) = 128; results
    ''' run from 0 to 255.
    ''' </summary>
    Public Function Intensidad(ByVal color As Integer) As Integer

        Intensidad = (color And &HFF) * 0.15 + ((color And &HFF00) / 256) * 0.5 + ((color And &HFF0000) / 65536) * 0.35

    End Function



    ''' <summary>
    ''' Converts rpm to a speed using test_stroke as the length: rpm / 60 * stroke * PI, then
    ''' converts that to user units; angulo is not used. A test_stroke below 1 is raised to 1 and
    ''' written back to the shared field. Example: 60 rpm with stroke 20 gives 62.83 internal.
    ''' </summary>
    Public Function CalculaVelocidad(ByVal rpm As Single, ByVal angulo As Single) As Single

        If test_stroke < 1.0# Then test_stroke = 1.0#
        CalculaVelocidad = ToUserUnits(rpm / 60 * (test_stroke * PI), UT.VEL)
    End Function

    ''' <summary>
    ''' Clears the speed target and the moving_up flag, sends a zero CMD_PWM twice, and resets
    ''' last_pwm and stop_timer.
    ''' </summary>
    Public Sub StopMachine()
        last_speed_UU = 0
        moving_up = 0
        COMM_SendCommand(CMD_PWM, 0)
        COMM_SendCommand(CMD_PWM, 0)
        last_pwm = 0
        stop_timer = 0
    End Sub

    ''' <summary>
    ''' Pushes channel scales through COMM_Set_Scales: channel 0 with an offset of 0, and channel 1
    ''' with loadcell_zero as its offset.
    ''' </summary>
    Public Sub SetDataScales()

        COMM_Set_Scales(0, ch_scale(0), 0)
        COMM_Set_Scales(1, ch_scale(1), loadcell_zero)

    End Sub


    Public Sub InitUserLabels(ByVal labels() As String)
        user_s = labels
    End Sub


    ''' <summary>
    ''' Converts an internal value for display using the coefficients from SetUnitConstants;
    ''' ToSystemUnits is its inverse. SLOPE is force per length, so it takes the force coefficient
    ''' over the length coefficient. Example: 1 internal in N and m gives 9.8 / 0.001 = 9800. A
    ''' unit_type outside the five cases returns 0.
    ''' </summary>
    Public Function ToUserUnits(ByVal value As Single, ByVal unit_type As UT) As Single
        Select Case unit_type
            Case UT.FORCE
                Return value * coef_force
            Case UT.POS, UT.VEL
                Return value * coef_speed
            Case UT.TEMP
                Return value * coef_temp + offset_temp
            Case UT.SLOPE
                Return value * coef_force / coef_speed
        End Select
    End Function


    ''' <summary>
    ''' Example: 212 entered in ºF gives (212 - 32) / 1.8 = 100 internal. With coefficients still 0,
    ''' before SetUnitConstants has run, the division is infinite for FORCE, POS and VEL.
    ''' </summary>
    Public Function ToSystemUnits(ByVal value As Single, ByVal unit_type As UT) As Single
        Select Case unit_type
            Case UT.FORCE
                Return value / coef_force
            Case UT.POS, UT.VEL
                Return value / coef_speed
            Case UT.TEMP
                Return (value - offset_temp) / coef_temp
            Case UT.SLOPE
                Return value / coef_force * coef_speed

        End Select
    End Function

    ''' <summary>
    ''' Uses the IR reading instead of the thermocouple channel when IR_com(0) is positive, and a
    ''' reading of 1000 or more yields "---". Otherwise 0.5 is added before conversion and Int drops
    ''' the fraction after it. Example: 24.6 becomes 25.1, shown as 25 in ºC, or as Int(77.18) = 77
    ''' in ºF.
    ''' </summary>
    Public Function GetTempStr() As String
        Dim temp As Single

        temp = ch_value(CHTMP)
        If IR_com(0) > 0 Then temp = ExtComms.COMM_Get_CH_Value(COMMS_ENUM.COMM_IR0, 0)
        If temp < 1000 Then
            GetTempStr = Int(ToUserUnits(temp + 0.5, UT.TEMP))
        Else
            GetTempStr = "---"
        End If
    End Function

    ''' <summary>
    ''' Makes new_dir the working folder, trying at most twice. An empty new_dir is replaced by
    ''' C:\TMP\, which is created if needed. If ChDir fails, the error is shown and the second pass
    ''' tries C:\TMP\. Because new_dir is ByRef, the caller sees the folder actually used, or an
    ''' empty string when both attempts fail. The main window title shows the result.
    ''' </summary>
    Public Sub ChangeDir(ByRef new_dir As String)
        Dim i As Short

        For i = 1 To 2
            If new_dir = "" Then
                new_dir = "C:\TMP\"
                On Error Resume Next
                MkDir(new_dir)
                On Error GoTo 0
            End If

            On Error Resume Next
            ChDir(new_dir)
            If Err.Number <> 0 Then
                MsgBox(Err.Description, vbInformation)
                new_dir = ""
            Else
                Exit For
            End If
            On Error GoTo 0
        Next
        curr_path = new_dir
        frmMain.Text = "ShockAnalyzer. V" & version_software & "  " & new_dir
    End Sub


    ''' <summary>
    ''' Adds a column to the main grid, or only renames it when the name already exists, so a
    ''' repeated call keeps the column's width and visibility. New columns take their width from the
    ''' columns section, with ancho as the default, and a width of 10 or less hides the column.
    ''' SaveConfig writes 0 for hidden columns, so hiding lasts across restarts. Read-only columns
    ''' are shaded grey, and left switches from right to left alignment.
    ''' </summary>
    Public Sub AddColumn(ByVal nombre As String, ByVal texto As String, ByVal ancho As Integer, Optional ByVal left As Boolean = False, Optional ByVal noeditable As Boolean = False)
        Dim c As DataGridViewColumn
        Dim v As Integer

        With frmMain
            If .grd.Columns.Contains(nombre) Then
                .grd.Columns.Item(nombre).HeaderText = texto
            Else
                .grd.Columns.Add(nombre, texto)
                c = .grd.Columns.Item(nombre)
                If noeditable Then
                    c.ReadOnly = True
                    c.CellTemplate.Style.BackColor = Color.LightGray
                End If
                If left Then
                    c.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Else
                    c.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                End If
                v = GetSetting(app_name, "columns", c.Name, ancho)
                If v > 10 Then
                    c.Width = v
                Else
                    c.Visible = False
                End If

                c = Nothing
            End If
        End With

    End Sub


    ''' <summary>
    ''' Returns the smaller of two integers; on a tie it returns b, which equals a.
    ''' </summary>
    Public Function MIN_I(ByVal a As Integer, ByVal b As Integer) As Integer
        Return IIf(a < b, a, b)
    End Function
    ''' <summary>
    ''' Reads every stored setting into the shared fields and main-form controls, using the default
    ''' written in each call. The form's cargando flag is set for the whole load and restored to its
    ''' earlier value at the end. SaveConfig returns at once while the flag is set, so nothing is
    ''' written back while the settings are half loaded. Settings held by pws are loaded last.
    ''' </summary>
    Public Sub LoadConfig()
        Dim s As String
        Dim cargando As Boolean

        With frmMain
            cargando = .cargando()
            .cargando = True
            curr_path = GetSetting(app_name, "main", "path", "")
            default_folder = GetSetting(app_name, "main", "default_folder", "")
            If default_folder = "" Then default_folder = "C:\ShockTests\"

            save_path = GetSetting(app_name, "main", "save_path", "")
            If save_path = "" Or save_path = "\" Then
                save_path = default_folder
            End If

            test_name = GetSetting(app_name, "main", "test_name", "TEST_001")
            If test_name = "" Then test_name = "TEST_001"
            test_number = Val(GetSetting(app_name, "main", "test_test_number", 1))

            vfd_maxspeed_RPM = Val(GetSetting(app_name, "main", "vfd_maxspeed_RPM", "450"))
            min_PWM = Val(GetSetting(app_name, "main", "min_pwm", "20"))
            rate_pwm = Val(GetSetting(app_name, "main", "pwm_rate", "0"))
            ' Ramps are configured right after min_PWM and rate_pwm are read. LoadCalSpeed follows
            ' and fills the calibration table that UpdateSpeed uses.
            COMM_ConfigureRamps(min_PWM, rate_pwm)
            stroke = Val(GetSetting(app_name, "main", "stroke", "1"))
            stop_at_BDC = Val(GetSetting(app_name, "main", "stop_at_BDC", "0"))
            LoadCalSpeed()

            cell_warning_level = Val(GetSetting(app_name, "cell", "warning", 900))
            cell_hazard_level = Val(GetSetting(app_name, "cell", "hazard", 1100))

            thermocouple_offset = Val(GetSetting(app_name, "thermocouple", "offset", 0))
            tc_cold_level = Val(GetSetting(app_name, "thermocouple", "cold_level", MIN_TEMP))
            tc_warning_level = Val(GetSetting(app_name, "thermocouple", "warning_level", 0))
            tc_hazard_level = Val(GetSetting(app_name, "thermocouple", "hazard_level", 0))
            tc_filter = Val(GetSetting(app_name, "thermocouple", "tc_filter", 500))
            speed_for_warmup = Val(GetSetting(app_name, "thermocouple", "speed_for_warmup", 300))

            closed_loop = Val(GetSetting(app_name, "main", "closed_loop", "0")) <> 0
            Kp = Val(GetSetting(app_name, "main", "kp", 1))
            Ki = Val(GetSetting(app_name, "main", "ki", 1))
            peak_max = Val(GetSetting(app_name, "main", "peak_max", 0))

            show_zero_point_PFV = Val(GetSetting(app_name, "main", "show_zero_point_PFV", 0))
            show_circles_PFV = Val(GetSetting(app_name, "main", "show_circles_PFV", 1))
            enable_change_dir = Val(GetSetting(app_name, "main", "enable_change_dir", 1))
            wait_stable_speed = Val(GetSetting(app_name, "main", "wait_stable_speed", 1))

            test_comment = GetSetting(app_name, "main", "comment", "")
            puerto = Val(GetSetting(app_name, "COMMS", "main_com", "2"))
            baud = Val(GetSetting(app_name, "COMMS", "baud", "0"))
            idioma = GetSetting(app_name, "main", "language", "english")

            unitsForce = Val(GetSetting(app_name, "main", "units_force", "1"))
            unitsVel = Val(GetSetting(app_name, "main", "units_vel", "1"))
            unitsTemp = Val(GetSetting(app_name, "main", "units_temp", "0"))

            single_test = Val(GetSetting(app_name, "main", "single_test", Str(1)))
            autosave = Val(GetSetting(app_name, "main", "autosave", "1"))
            enable_backupfiles = Val(GetSetting(app_name, "main", "enable_backupfiles", "1"))
            maxLengthTime = Val(GetSetting(app_name, "main", "maxlength", "50"))

            thickness = Val(GetSetting(app_name, "color", "thickness", "2"))
            MultiSpeedColour = Val(GetSetting(app_name, "color", "multispeed_color", "2"))
            .mnMultiColor.Checked = (MultiSpeedColour <> 0)
            ShowPeakDots = Val(GetSetting(app_name, "main", "ShowPeakDots", "1"))
            ' Only bit 0 of ShowPeakDots drives the checkbox; the full value is kept and saved.
            .chkDots.Checked = (ShowPeakDots And 1) <> 0

            logo = Val(GetSetting(app_name, "report", "logo", "1"))
            apaisado = Val(GetSetting(app_name, "report", "landscape", "1"))
            print_temperature = Val(GetSetting(app_name, "report", "print_temperature", "1"))
            tabla = Val(GetSetting(app_name, "report", "table", "0"))
            color_print = Val(GetSetting(app_name, "report", "color_print", "1"))
            report_type = Val(GetSetting(app_name, "report", "report_type", "1"))
            report_interpolation = Val(GetSetting(app_name, "report", "interpolation", "1"))
            report_second_graph = Val(GetSetting(app_name, "report", "report_second_graph", "0"))

            ' An unknown text leaves modo and the radio buttons as they were. The values are
            ' the mode enum's, and PFV is not restored here.
            s = GetSetting(app_name, "main", "optionx", "FP")
            If s = "FP" Then
                .optX_FP.Checked = True
                modo = mode.FP
            End If
            If s = "FVP" Then
                .optX_FVP.Checked = True
                modo = mode.FVP
            End If
            If s = "FV" Then
                .optX_FV.Checked = True
                modo = mode.FV
            End If
            If s = "FPT" Then
                .optX_FPT.Checked = True
                modo = mode.FPT
            End If
            If s = "FVT" Then
                .optX_FVT.Checked = True
                modo = mode.FVT
            End If

            .chkAverage.Checked = Val(GetSetting(app_name, "main", "average", 0)) <> 0
            .chkWidth.Checked = Val(GetSetting(app_name, "main", "adjust", 0)) <> 0

            .chkThermocouple.Checked = Val(GetSetting(app_name, "main", "show_temp", 0)) <> 0
            .chkSpring.Checked = Val(GetSetting(app_name, "main", "spring", 0)) <> 0
            comp_spring = Val(GetSetting(app_name, "main", "compensate", 0))
            .chkCompensate.Checked = comp_spring <> 0
            invert_cell = Val(GetSetting(app_name, "main", "invert_cell", "0"))
            .chkInvert.Checked = invert_cell <> 0
            .chkMulticolor.Checked = MultiSpeedColour <> 0

            dyno_name = GetSetting(app_name, "dyno", "dyno_name", "ShockAnalyzer-1")
            sensor_length = Val(GetSetting(app_name, "dyno", "sensor_length", "100"))
            max_cell = Val(GetSetting(app_name, "dyno", "max_cell", "1000"))

            pot_pos_max = Val(GetSetting(app_name, "dyno", "pos_pos_max", "100"))
            pot_pos_min = Val(GetSetting(app_name, "dyno", "pos_pos_min", "0"))
            pot_pos_mid = Val(GetSetting(app_name, "dyno", "pos_pos_mid", "50"))

            enable_closed_loop = Val(GetSetting(app_name, "dyno", "enable_closed_loop", 0))

            With frmData.DefInstance()
            End With

            MaxSecV = Val(GetSetting(app_name, "scale", "max_time", "10"))
            MaxSpeedV = Val(GetSetting(app_name, "scale", "MaxSpeedT", "10"))
            MaxForceTenV = Val(GetSetting(app_name, "scale", "MaxForceT", "10"))

            ch_max(0) = Val(GetSetting(app_name, "channels", "ch00_max", "500"))
            ch_scale(0) = Val(GetSetting(app_name, "channels", "ch00_scale", "1"))
            ch_decs(0) = Val(GetSetting(app_name, "channels", "ch00_decs", "1"))

            ch_max(1) = Val(GetSetting(app_name, "channels", "ch01_max", "500"))
            ch_scale(1) = Val(GetSetting(app_name, "channels", "ch01_scale", "0.01"))
            ch_decs(1) = Val(GetSetting(app_name, "channels", "ch01_decs", "1"))
            loadcell_zero = Val(GetSetting(app_name, "channels", "ch01_zero", "1"))

            ch_max(2) = Val(GetSetting(app_name, "channels", "ch02_max", "300"))
            ch_decs(2) = Val(GetSetting(app_name, "channels", "ch02_decs", "0"))

            thr_filter = Val(GetSetting(app_name, "filter", "thr_filter", "7"))
            ' Capped at MAX_FILTER_THR, the bound that also sizes pos_filter.
            If thr_filter > MAX_FILTER_THR Then thr_filter = MAX_FILTER_THR

            filter_size = Val(GetSetting(app_name, "filter", "filter", "15"))
            speed_filter_size = Val(GetSetting(app_name, "filter", "speed_filter", "0"))
            position_pct_filter = Val(GetSetting(app_name, "filter", "position_pct_filter", "0.10"))
            speed_pct_filter = Val(GetSetting(app_name, "filter", "speed_pct_filter", "0.05"))
            load_cell_delay = Val(GetSetting(app_name, "filter", "load_cell_delay", "7"))

            ' Runs after filter_size, the two percentage filters and load_cell_delay are read,
            ' since it derives the filter lengths from them and sends them on. 200 rpm is the
            ' starting target until UpdateSpeed supplies one.
            UpdateFilters(200)
            loop_peak_threshold = Val(GetSetting(app_name, "filter", "loop_peak_threshold", "1"))
            enable_glitch_filter = Val(GetSetting(app_name, "filter", "enable_glitch_filter", 0)) <> 0
            latest_spring_offset = Val(GetSetting(app_name, "main", "spring_offset", "0"))
            latest_spring_slope = Val(GetSetting(app_name, "main", "spring_slope", "0"))
            s = GetSetting(app_name, "main", "spring_test_date", "")
            ' A stored date that cannot be read as a date is replaced by the current date and time
            ' as text.
            If IsDate(s) Then
                spring_test_date_str = s
            Else
                spring_test_date_str = DateTime.Now().ToString()
            End If
            ' A missing setting reads as Val("") = 0, so passwords are off by default and the
            ' users button is hidden.
            passEnabled = Val(GetSetting(app_name, "admin", "password_enabled", "")) <> 0
            .cmdUsers.Visible = passEnabled
            export_raw = Val(GetSetting(app_name, "main", "export_raw", 0))
            export_header = Val(GetSetting(app_name, "main", "export_header", 1))
            show_turn_marks = Val(GetSetting(app_name, "main", "show_turn_marks", 0))
            EnableFolders = Val(GetSetting(app_name, "features", "folders", 0))

            CargarColor()

            .cargando = cargando

        End With

        pws.PWS_LoadConfig()

    End Sub

    ''' <summary>
    ''' Scales the filters to the cycle time of target_rpm: 60 / rpm seconds, times 1000, times a
    ''' fraction. Example: 200 rpm with fractions 0.10 and 0.05 gives 300, so current_filter is 30
    ''' and speed_filter_size is 15. current_filter is then kept between filter_size and
    ''' MAX_FILTER_POS, and filter_size wins if it is larger. target_rpm must be positive, and
    ''' UpdateSpeed checks this before calling.
    ''' </summary>
    Public Sub UpdateFilters(ByVal target_rpm As Single)
        Dim time_cycle As Single

        time_cycle = 60 / target_rpm
        current_filter = time_cycle * 1000 * position_pct_filter
        speed_filter_size = time_cycle * 1000 * speed_pct_filter

        If current_filter > MAX_FILTER_POS Then current_filter = MAX_FILTER_POS
        If current_filter < filter_size Then current_filter = filter_size

        ' Sends filter_size, filter_size minus load_cell_delay (15 - 7 = 8 with the defaults) and
        ' the speed length. current_filter is not sent here.
        COMM_SetFilters(filter_size, filter_size - load_cell_delay, speed_filter_size)
    End Sub

    ''' <summary>
    ''' Pairs the i-th entry of the "|"-separated output list with the i-th entry of the rpm list.
    ''' It stops when the output list runs out or after MAX_CALS entries. With the rpm list empty by
    ''' default, every rpm is 0 and the table counts as empty. Example: "10|40" with "30|120" gives
    ''' (10, 30) and (40, 120), with the terminator at index 2.
    ''' </summary>
    Private Sub LoadCalSpeed()
        Dim s0, s1 As String
        Dim i As Integer

        s0 = GetSetting(app_name, "dyno", "speed_cal_list", "10|40|60|80|100")
        s1 = GetSetting(app_name, "dyno", "speed_cal_res", "")
        enable_speed_cal = GetSetting(app_name, "dyno", "enable_speed_cal", "0")

        While s0 <> "" And i < MAX_CALS
            speed_cal_pwm(i) = Val(parse(s0, "|"))
            speed_cal_rpm(i) = Val(parse(s1, "|"))
            i = i + 1
        End While
        ' i can reach MAX_CALS here, and the arrays' extra slot holds this 0 terminator, which
        ' ends ImplementLinearization's walk.
        speed_cal_pwm(i) = 0
        speed_cal_rpm(i) = 0


    End Sub

    ''' <summary>
    ''' Writes all MAX_CALS entries, zeros included, each followed by "|". Str adds a leading space
    ''' to non-negative numbers, which Val ignores when LoadCalSpeed reads them back. The trailing
    ''' "|" leaves the list empty after the tenth item, which ends that loop.
    ''' </summary>
    Public Sub SaveCalSpeed()
        Dim s0, s1 As String
        Dim i As Integer

        s0 = ""
        s1 = ""

        SaveSetting(app_name, "dyno", "enable_speed_cal", enable_speed_cal)
        For i = 0 To MAX_CALS - 1
            s0 = s0 & Str(speed_cal_pwm(i)) & "|"
            s1 = s1 & Str(speed_cal_rpm(i)) & "|"
        Next
        SaveSetting(app_name, "dyno", "speed_cal_list", s0)
        SaveSetting(app_name, "dyno", "speed_cal_res", s1)
    End Sub

    ''' <summary>
    ''' Keeps up to ten names, file0 (newest) to file9, and makes a name without a backslash
    ''' absolute with the current folder. Saving the newest name again, compared case-insensitively,
    ''' changes nothing. Otherwise entries move down one slot, looping from file8 back to file0 so
    ''' each is copied before it is overwritten. file9's old value is lost, and the new name goes
    ''' into file0. Empty slots are not copied.
    ''' </summary>
    Public Sub SaveRecentFile(ByVal newFileName As String)
        Dim oldFileName As String
        Dim n As Short

        If InStr(newFileName, "\") = 0 Then newFileName = CurDir() & "\" & newFileName
        If LCase(newFileName) = LCase(GetSetting(app_name, "recent", "file0", "")) Then
            Exit Sub
        Else
            For n = MAX_RECENT_FILES - 2 To 0 Step -1
                oldFileName = GetSetting(app_name, "recent", "file" & n, "")
                If oldFileName <> "" Then SaveSetting(app_name, "recent", "file" & (n + 1), oldFileName)
            Next
        End If
        SaveSetting(app_name, "recent", "file0", newFileName)
    End Sub

    ''' <summary>
    ''' Rebuilds the recent-files menu from the names SaveRecentFile keeps, newest first.
    ''' </summary>
    Public Sub LoadRecentFiles()
        Dim s As String
        Dim n As Short

        frmMain.mnRecent.MenuItems.Clear()
        For n = 0 To MAX_RECENT_FILES - 1
            s = GetSetting(app_name, "recent", "file" & n, "")
            If s <> "" Then frmMain.mnRecent.MenuItems.Add(s, AddressOf OpenRecentFile)
        Next
    End Sub

    ''' <summary>
    ''' The menu caption is the stored full path, which is passed to doc_LoadGroup as a one-item
    ''' array.
    ''' </summary>
    Private Sub OpenRecentFile(ByVal sender As Object, ByVal e As EventArgs)
        doc_LoadGroup(New String() {CType(sender, MenuItem).Text})
    End Sub

    ''' <summary>
    ''' Mirror of LoadConfig. It does nothing while the main form's cargando flag is set, which
    ''' LoadConfig sets during loading.
    ''' </summary>
    Public Sub SaveConfig()
        Dim n As Short
        Dim col As DataGridViewColumn
        Dim s As String

        With frmMain
            If .cargando Then Exit Sub
            SaveSetting(app_name, "main", "path", curr_path)
            SaveSetting(app_name, "main", "default_folder", default_folder)
            SaveSetting(app_name, "main", "save_path", save_path)
            SaveSetting(app_name, "main", "test_name", test_name)
            SaveSetting(app_name, "main", "test_test_number", test_number)

            SaveSetting(app_name, "main", "min_pwm", Str(min_PWM))
            SaveSetting(app_name, "main", "pwm_rate", Str(rate_pwm))
            SaveSetting(app_name, "main", "stroke", Str(stroke))
            SaveSetting(app_name, "main", "stop_at_BDC", Str(stop_at_BDC))
            SaveSetting(app_name, "dyno", "enable_speed_cal", enable_speed_cal)
            SaveSetting(app_name, "main", "vfd_maxspeed_RPM", Str(vfd_maxspeed_RPM))

            SaveSetting(app_name, "main", "closed_loop", IIf(closed_loop, "1", "0"))
            SaveSetting(app_name, "main", "kp", Str(Kp))
            SaveSetting(app_name, "main", "ki", Str(Ki))

            SaveSetting(app_name, "cell", "warning", Str(cell_warning_level))
            SaveSetting(app_name, "cell", "hazard", Str(cell_hazard_level))

            SaveSetting(app_name, "thermocouple", "offset", Str(thermocouple_offset))
            SaveSetting(app_name, "thermocouple", "tc_filter", Str(tc_filter))
            SaveSetting(app_name, "thermocouple", "cold_level", Str(tc_cold_level))
            SaveSetting(app_name, "thermocouple", "warning_level", Str(tc_warning_level))
            SaveSetting(app_name, "thermocouple", "hazard_level", Str(tc_hazard_level))
            SaveSetting(app_name, "thermocouple", "speed_for_warmup", Str(speed_for_warmup))

            SaveSetting(app_name, "main", "show_zero_point_PFV", Str(show_zero_point_PFV))
            SaveSetting(app_name, "main", "show_circles_PFV", Str(show_circles_PFV))

            SaveSetting(app_name, "main", "enable_change_dir", Str(enable_change_dir))
            SaveSetting(app_name, "main", "wait_stable_speed", Str(wait_stable_speed))

            SaveSetting(app_name, "main", "peak_max", Str(peak_max))

            SaveSetting(app_name, "main", "comment", test_comment)
            SaveSetting(app_name, "COMMS", "main_com", Str(puerto))
            SaveSetting(app_name, "COMMS", "baud", Str(baud))
            SaveSetting(app_name, "main", "language", idioma)

            SaveSetting(app_name, "main", "units_force", Str(unitsForce))
            SaveSetting(app_name, "main", "units_vel", Str(unitsVel))
            SaveSetting(app_name, "main", "units_temp", Str(unitsTemp))

            SaveSetting(app_name, "main", "single_test", Str(single_test))
            SaveSetting(app_name, "main", "autosave", Str(autosave))
            SaveSetting(app_name, "main", "enable_backupfiles", Str(enable_backupfiles))

            SaveSetting(app_name, "main", "maxlength", Str(maxLengthTime))

            SaveSetting(app_name, "color", "thickness", Str(thickness))
            SaveSetting(app_name, "color", "multispeed_color", Str(MultiSpeedColour))
            SaveSetting(app_name, "main", "ShowPeakDots", Str(ShowPeakDots))

            SaveSetting(app_name, "report", "landscape", Str(apaisado))
            SaveSetting(app_name, "report", "print_temperature", Str(print_temperature))
            SaveSetting(app_name, "report", "table", Str(tabla))
            SaveSetting(app_name, "report", "color_print", Str(color_print))
            SaveSetting(app_name, "report", "report_type", Str(report_type))
            SaveSetting(app_name, "report", "interpolation", Str(report_interpolation))
            SaveSetting(app_name, "report", "report_second_graph", Str(report_second_graph))

            ' The last checked option wins. With none checked the stored text is empty, and
            ' LoadConfig then leaves modo unchanged.
            s = ""
            If .optX_FP.Checked() Then s = "FP"
            If .optX_FVP.Checked() Then s = "FVP"
            If .optX_FV.Checked() Then s = "FV"
            If .optX_FPT.Checked Then s = "FPT"
            If .optX_FVT.Checked Then s = "FVT"

            SaveSetting(app_name, "main", "optionx", s)
            SaveSetting(app_name, "main", "average", IIf(Average, 1, 0))
            SaveSetting(app_name, "main", "adjust", IIf(stretch, 1, 0))

            SaveSetting(app_name, "main", "show_temp", IIf(.chkThermocouple.Checked, 1, 0))
            SaveSetting(app_name, "main", "spring", IIf(.chkSpring.Checked, 1, 0))
            SaveSetting(app_name, "main", "compensate", IIf(.chkCompensate.Checked(), 1, 0))
            SaveSetting(app_name, "main", "invert_cell", Str(invert_cell))

            SaveSetting(app_name, "dyno", "dyno_name", dyno_name)
            SaveSetting(app_name, "dyno", "sensor_length", Str(sensor_length))
            SaveSetting(app_name, "dyno", "max_cell", Str(max_cell))

            SaveSetting(app_name, "scale", "max_time", Str(MaxSecV))
            SaveSetting(app_name, "scale", "MaxSpeedT", Str(MaxSpeedV))
            SaveSetting(app_name, "scale", "MaxForceT", Str(MaxForceTenV))

            For n = 0 To 3
                SaveSetting(app_name, "channels", "ch0" & n & "_max", Str(ch_max(n)))
                SaveSetting(app_name, "channels", "ch0" & n & "_scale", Str(ch_scale(n)))
                SaveSetting(app_name, "channels", "ch0" & n & "_decs", Str(ch_decs(n)))
            Next


            SaveSetting(app_name, "filter", "thr_filter", Str(thr_filter))
            SaveSetting(app_name, "filter", "filter", Str(filter_size))
            SaveSetting(app_name, "filter", "load_cell_delay", Str(load_cell_delay))
            SaveSetting(app_name, "filter", "position_pct_filter", Str(position_pct_filter))
            SaveSetting(app_name, "filter", "speed_pct_filter", Str(speed_pct_filter))
            SaveSetting(app_name, "filter", "loop_peak_threshold", Str(loop_peak_threshold))
            SaveSetting(app_name, "filter", "enable_glitch_filter", Str(CInt(enable_glitch_filter)))
            SaveSetting(app_name, "main", "spring_offset", Str(latest_spring_offset))
            SaveSetting(app_name, "main", "spring_slope", Str(latest_spring_slope))
            SaveSetting(app_name, "main", "spring_test_date", spring_test_date_str)

            ' Hidden columns are stored with width 0, which AddColumn reads back as hidden.
            For Each col In frmMain.grd.Columns
                SaveSetting(app_name, "columns", col.Name, IIf(col.Visible, col.Width, 0))
            Next

            SaveSetting(app_name, "main", "export_raw", export_raw)
            SaveSetting(app_name, "main", "export_header", export_header)
            SaveSetting(app_name, "main", "show_turn_marks", show_turn_marks)

            SaveSetting(app_name, "features", "folders", EnableFolders)
        End With

        ' Settings held by pws are saved after the main ones.
        pws.PWS_SaveConfig()
    End Sub

    ''' <summary>
    ''' Creates default_folder when Dir finds no entry in it and the folder does not exist. If
    ''' creation fails, it shows the error and returns False. True means the folder was already
    ''' there or was created.
    ''' </summary>
    Public Function CheckDefaultFolder() As Boolean
        Dim s As String

        s = Dir(default_folder)

        If s = "" And Not System.IO.Directory.Exists(default_folder) Then
            Try
                MkDir(default_folder)
            Catch ex As Exception
                MsgBox(Err.Description, vbExclamation)
                CheckDefaultFolder = False
                Exit Function
            End Try
        End If
        CheckDefaultFolder = True
    End Function

    ''' <summary>
    ''' Replaces each of the nine characters in s that Windows forbids in file names with "_",
    ''' warning once with msg(237) however many are found. Example: "a:b?c" becomes "a_b_c". The
    ''' loop consumes s one character at a time.
    ''' </summary>
    Public Sub CheckNameChars(ByRef filename As String)
        Dim s As String
        Dim Warning As Boolean

        s = "<>:""/\|?*"

        Do Until s = ""
            Dim ch As String
            ch = Left(s, 1)
            If InStr(filename, ch) Then
                If Not Warning Then
                    MsgBox(msg(237), vbExclamation)
                    Warning = True
                End If
                filename = Replace(filename, ch, "_")
            End If
            s = Mid(s, 2)
        Loop
    End Sub

    ''' <summary>
    ''' Returns the lowercased extension with its dot: five characters for names ending in shkx in
    ''' any case, and four otherwise. It returns "" if that slice does not start with a period.
    ''' Examples: "RUN.SHKX" gives ".shkx", "a.csv" gives ".csv", and "a.xlsx" gives "".
    ''' </summary>
    Public Function GetExt(ByRef filename As String) As String
        GetExt = ""
        If LCase(Right$(filename, 4)) = "shkx" Then
            If Len(filename) > 5 Then GetExt = LCase(Right$(filename, 5))
        Else
            If Len(filename) > 4 Then GetExt = LCase(Right$(filename, 4))
        End If
        If Left$(GetExt, 1) <> "." Then GetExt = ""
    End Function

    ''' <summary>
    ''' Separates the folder from the file name. Text containing a NUL splits there, with the folder
    ''' before it and the rest after it. Otherwise the split falls after the last backslash, and
    ''' ruta keeps that backslash. Example: "C:\T\a.shkx" gives ruta "C:\T\" and cadena "a.shkx".
    ''' With no backslash, ruta is "" and cadena is unchanged.
    ''' </summary>
    Public Sub split_path_file(ByRef cadena As String, ByRef ruta As String)
        Dim i As Integer

        i = InStr(cadena, vbNullChar)
        If i = 0 Then
            i = 1
            ' Each pass jumps just past the next backslash, so i ends one position after the last
            ' one.
            While InStr(i, cadena, "\") > 0
                i = InStr(i, cadena, "\") + 1
            End While
            ruta = Left$(cadena, i - 1)
            cadena = Mid(cadena, i)
        Else
            ruta = Left$(cadena, i - 1)
            cadena = Mid(cadena, i + 1)
        End If
    End Sub
End Module
