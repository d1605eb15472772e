Option Strict Off

Imports VB = Microsoft.VisualBasic
Imports System.Text
Module commsDLL

    'this module includes all the functions and constants imported from
    'the comms DLL. you can access this function directly and use them to
    'save the session log, send commands, etc

    '===============================================================================================
    'external functions     ========================================================================
    '===============================================================================================
    Public Declare Function COMM_Open_Connection Lib "COMM32.dll" (ByVal port As Short, ByVal baud As Integer) As Short
    Public Declare Sub COMM_Close_Connection Lib "COMM32.dll" ()
    Public Declare Function COMM_Get_CH_Value Lib "COMM32.dll" (ByVal ch As Short, ByVal pNext As Integer) As Single
    Public Declare Function COMM_Get_CH_Raw Lib "COMM32.dll" (ByVal ch As Short) As Integer
    Public Declare Function COMM_Get_FIFO_Size Lib "COMM32.dll" () As Short
    Public Declare Sub COMM_Start_Record Lib "COMM32.dll" ()
    Public Declare Sub COMM_Stop_Record Lib "COMM32.dll" ()
    Public Declare Sub COMM_Set_Scales Lib "COMM32.dll" (ByVal ch As Short, ByVal newScale_ As Single, ByVal newOffset As Single)
    Public Declare Function COMM_Is_Connected Lib "COMM32.dll" () As Short
    ''' <summary>
    ''' The DLL writes into this buffer, so the caller sets its capacity before the call.
    ''' </summary>
    Public Declare Function COMM_Get_Text_Msg Lib "COMM32.dll" (ByVal msg As System.Text.StringBuilder) As Short
    Public Declare Sub COMM_OutputB Lib "COMM32.dll" (ByVal b As Short)
    Public Declare Sub COMM_SetFilters Lib "COMM32.dll" (ByVal pos_IIR As Short, ByVal cell_IIR As Short, ByVal vel_FIR As Short)
    Public Declare Sub COMM_GetVersion Lib "COMM32.dll" (ByVal version_str As StringBuilder)
    '===============================================================================================
    'end of external functions     =================================================================
    '===============================================================================================

    '===============================================================================================
    'registry functions     ========================================================================
    '===============================================================================================
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByVal phkResult As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Private Declare Function RegEnumValue Lib "advapi32.dll" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByVal lpcbValueName As Integer, ByVal lpReserved As Integer, ByVal lpType As Integer, ByVal lpData As String, ByVal lpcbData As Integer) As Integer

    '============================================================================================================
    'external constants =========================================================================================
    '============================================================================================================
    Public Const MAX_PWM As Short = 1023
    Public Const POT_ADC_RESOLUTION As Short = 1023
    Public Const SAMPLES_PER_SECOND As Short = 1000
    ''' <summary>
    ''' At 1000 samples per second this is 0.001 seconds per sample.
    ''' </summary>
    Public Const DT As Double = 1.0 / SAMPLES_PER_SECOND
    Public Const CMD_RUN As Integer = &H52
    Public Const CMD_STOP As Integer = &H53     'This is not being used for Starting experiment
    Public Const CMD_CONFIG As Integer = &H26
    '============================================================================================================
    '============================================================================================================
    '============================================================================================================
    Public port As Short

    'registry constants
    Private Const READ_CONTROL As Integer = &H20000
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private Const KEY_QUERY_VALUE As Integer = &H1
    Private Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Private Const KEY_NOTIFY As Integer = &H10
    Private Const SYNCHRONIZE As Integer = &H100000
    Private Const STANDARD_RIGHTS_READ As Integer = READ_CONTROL
    ''' <summary>
    ''' 131097 is &amp;H20019, the Or of STANDARD_RIGHTS_READ, KEY_QUERY_VALUE,
    ''' KEY_ENUMERATE_SUB_KEYS and KEY_NOTIFY.
    ''' </summary>
    Private Const KEY_READ As Integer = 131097
    Private Const ERROR_SUCCESS As Long = 0
    Private Const ERROR_NO_MORE_ITEMS As Long = 259
    Private Const REG_DWORD As Integer = 4

    Public rate_pwm As Single = 0
    Public Sub COMM_Init()
        'This function is equivalent to COMMInitialize function as its task is to initialize global DLL data.
        Dim vers As New StringBuilder(50)
        ' The version text is never read. The call is made only for its initialization side
        ' effect.
        COMM_GetVersion(vers)
    End Sub

    ''' <summary>
    ''' Val reads digits from the fifth character on and stops at the first non-digit, so "COM12"
    ''' gives 12 and "COM3 (USB)" gives 3. A number above 32767 cannot convert to Short and throws.
    ''' </summary>
    Function GetCOM(ByVal comm_txt As String) As Short
        'converts a string (arbitrary name of the COM port) in an actual COM port number. For regular COM ports it just returns the number
        'For special ports like SIMULATION it returns a weird number used in the DLL to distinguish these special cases.

        'recognize the actual COM port number if any
        GetCOM = VB.Val(Mid(comm_txt, 4))

        'special hack: for regular COM ports GetCOM returns the actual COM number.
        'in the case of someone trying to use "COM" or "COM0"
        'the conversion would end up converting to zero. but this is nonsense since there is not COM port 0
        If GetCOM = 0 Then
            'in this cases it might be trying to use a special port
            'just to check, convert comm_txt to lowercase and compare against "(simulation)". if a match is found
            'return the assigned port number for the simulator (defined in the DLL)

            If LCase(comm_txt) = "(simulation)" Then
                GetCOM = COMM_SIMULATION
            End If

            ' The name match ignores case but must be the exact whole string, parentheses
            ' included. Any other name without digits returns 0.
            If LCase(comm_txt) = "(ftdi)" Then
                GetCOM = COMM_FTDI
            End If
        End If
    End Function


    Public Sub COMM_SendCommand(ByVal key As Short, ByVal value As Integer)
        'This function sends a command to the motors. followinf the protocol the command structure
        'is as follows:
        '[key][low byte][high byte][checksum]

        Dim low_byte As Short
        Dim high_byte As Short
        Dim cs As Short

        ' When serie is False the command is dropped silently, and no error reaches the caller.
        If serie = False Then Exit Sub

        'clamp
        If value < 0 Then value = 0
        ' This clamp keeps the value within two bytes. 65535 sends 255 for both the low and high
        ' byte.
        If value > 65535 Then value = 65535


        'retrieve the low byte and high byte from the value
        low_byte = value And &HFF
        ' The value is clamped to 0..65535, so the high byte is always 0..255. For example, 1000
        ' gives a low byte of 232 and a high byte of 3.
        high_byte = Int(value / 256)

        'compute the checksum.
        'it is simply the xor of all the previous bytes
        cs = key Xor low_byte Xor high_byte

        'send each byte via the DLL
        COMM_OutputB(key)
        COMM_OutputB(low_byte)
        COMM_OutputB(high_byte)
        COMM_OutputB(cs)
    End Sub


    Public Sub COMM_ConfigureRamps(ByVal min_pwm As Short, ByVal rate As Short)
        COMM_SendCommand(CMD_MIN_PWM, min_pwm)
        COMM_SendCommand(CMD_PWM_RATE, rate)
    End Sub
    ''' <summary>
    ''' pwm is not limited to MAX_PWM here. Only the 0..65535 clamp in COMM_SendCommand applies, and
    ''' negative values become 0.
    ''' </summary>
    Public Sub COMM_SetPwm(ByVal pwm As Short)
        COMM_SendCommand(CMD_PWM, pwm)
        ' Each call sends a complete four-byte frame with its own checksum.
        COMM_SendCommand(CMD_PWM, pwm)

    End Sub
End Module
