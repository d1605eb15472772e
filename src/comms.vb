''' <summary>
''' A serial line for the power supply (pws.vb). The port number names the line through the
''' COMMS setting "COM" &amp; number, which is "COM" &amp; number itself unless set otherwise.
''' </summary>
Public Class comms
    Private port As System.IO.Ports.SerialPort
    Public BufferSize As Integer = 4096

    ''' <summary>
    ''' settings has the form "baud=19200 parity=N data=8 stop=1".
    ''' </summary>
    Public Sub Open(ByVal com As Integer, ByVal settings As String)
        Dim value As String

        Close()
        port = New System.IO.Ports.SerialPort(GetSetting(app_name, "COMMS", "COM" & com, "COM" & com))
        For Each value In Split(Trim(settings), " ")
            Select Case LCase(parse(value, "="))
                Case "baud"
                    port.BaudRate = Val(value)
                Case "parity"
                    port.Parity = InStr("NOEMS", UCase(value)) - 1
                Case "data"
                    port.DataBits = Val(value)
                Case "stop"
                    port.StopBits = IIf(value = "2", System.IO.Ports.StopBits.Two, System.IO.Ports.StopBits.One)
            End Select
        Next
        port.WriteBufferSize = BufferSize
        port.Open()
    End Sub

    Public Sub Write(ByVal text As String)
        port.Write(text)
    End Sub

    Public Sub Close()
        If Not port Is Nothing AndAlso port.IsOpen Then port.Close()
    End Sub
End Class
