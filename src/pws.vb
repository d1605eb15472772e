''' <summary>
''' Sends text commands to a supply on a serial port through the shared mycom object, keeping the
''' port and command strings in the application's stored settings. PWS_LoadConfig must run before
''' Initialise, which opens the port and sends the start commands. SetCurrent then sends further
''' commands, and EndTest sends the closing commands and shuts the port. A port number of 0 makes
''' each of these do nothing.
''' </summary>
Module pws

    Public WithEvents mycom As New comms

    Public pws_com As Integer = 0
    Private conn_string As String = ""
    Private init_string As String = ""
    Private end_string As String = ""

    Public Sub PWS_LoadConfig()
        pws_com = GetSetting(app_name, "pws", "pws_com", "0")
        conn_string = GetSetting(app_name, "pws", "connection_string", "baud=19200 parity=N data=8 stop=1")
        ' VB strings have no escapes, so the defaults hold literal backslash-r and backslash-n
        ' text, which CRsLFs turns into control characters only when sending.
        init_string = GetSetting(app_name, "pws", "init_string", "PV 14.53\r\nPC(0.0)\r\nOUT(1)\r\n")
        end_string = GetSetting(app_name, "pws", "end_string", "PC(0.0)\r\nOUT(0)\r\n")
    End Sub
    Public Sub PWS_SaveConfig()
        ' Port 0 means no supply is used. Only the port is saved then, so the stored strings stay
        ' as they were.
        SaveSetting(app_name, "pws", "pws_com", pws_com)
        If pws_com = 0 Then Exit Sub

        SaveSetting(app_name, "pws", "connection_string", conn_string)
        SaveSetting(app_name, "pws", "init_string", init_string)
        SaveSetting(app_name, "pws", "end_string", end_string)

    End Sub


    Public Sub Initialise()
        If pws_com = 0 Then
            Exit Sub
        End If
        If conn_string = "" Then Exit Sub
        mycom.BufferSize = 32000
        mycom.Open(pws_com, conn_string)
        mycom.Write(CRsLFs(init_string))
    End Sub

    Public Sub SetCurrent(txt As String)
        If pws_com = 0 Then
            Exit Sub
        End If
        mycom.Write(CRsLFs(txt))
    End Sub

    Public Sub EndTest()
        If pws_com = 0 Then
            Exit Sub
        End If
        mycom.Write(CRsLFs(end_string))
        mycom.Close()
    End Sub
    Private Function CRsLFs(intxt As String) As String
        intxt = Replace(intxt, "\r", vbCr)
        intxt = Replace(intxt, "\n", vbLf)
        ' A carriage return is always appended, so "PC(0.0)\r\n" is sent as PC(0.0), CR, LF, CR.
        CRsLFs = intxt & vbCr
    End Function

End Module
