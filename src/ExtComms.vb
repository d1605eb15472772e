''' <summary>
''' Wraps a native communications DLL for the IR modules. ECOMMS_Init reads each module's port from
''' the application settings, tries to open it and stores the resulting port, or 0, in IR_com.
''' ECOMM_Save_Config writes IR_com back to the settings and ECOMM_Close closes each module's
''' connection. Only modules below IR_MODULES are handled, which with the value 1 means COMM_IR0
''' alone, although IR_com has two slots.
''' </summary>
Module ExtComms
#Region "ENUMERATES AND CONSTANTS"
    Enum COMMS_ENUM
        COMM_IR0
        COMM_IR1
        COMM_IR2
    End Enum

    Public Const COMM_SIMULATION As Integer = 1000
    Public Const COMM_FTDI As Integer = 1002

    Public Const IR_MODULES As Integer = 1
#End Region

    ''' <summary>
    ''' A bound of 1 gives two slots, indexes 0 and 1.
    ''' </summary>
    Public IR_com(1) As Integer 'save for IR0 nd IR1 connections (0 if fails/not connected)

#Region "EXTERNAL FUNCTIONS"
    Public Declare Function COMM_Open_Connection Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByVal port As Integer, Optional ByVal opts As Integer = 0) As Integer
    Public Declare Function COMM_Get_Status Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM) As Integer
    Public Declare Function COMM_Close_Connection Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM) As Integer
    Public Declare Function COMM_Get_CH_Value Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByVal channel As Integer) As Single
    Public Declare Function COMM_Get_CH_Raw Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByVal channel As Integer) As Long
    Public Declare Function COMM_Get_CH_Address Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByVal channel As Integer) As Long
    Public Declare Function COMM_Get_CH_Name Lib "EXTCOMMS40.dll" (ByVal ch As Integer, ByRef name As String, ByRef unit As String) As Integer
    Public Declare Function COMM_Get_Status_txt Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByRef stat As String) As Integer
    Public Declare Function COMM_Send_Command Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByVal cmd As Integer, ByVal value As Integer) As Integer
    Public Declare Function COMM_Set_Baud_n_Refresh Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByVal baud_rate As Long, ByVal refresh_rate As Integer) As Integer
    Public Declare Function COMM_Get_CH_Timeout Lib "EXTCOMMS40.dll" (ByVal com_type As COMMS_ENUM, ByVal channel As Integer) As Integer
#End Region

    Public Sub ECOMMS_Init()
        ' The module index is added to COMM_IR0 to select the module, and the settings key is
        ' built from it as "COMM_IR0", "COMM_IR1" and so on.
        For c1% = 0 To IR_MODULES - 1
            IR_com(c1) = EXT_Init_(COMMS_ENUM.COMM_IR0 + c1%, "COMM_IR" & c1%)
        Next
    End Sub

    Private Function EXT_Init_(ByVal ECOMM_type As COMMS_ENUM, ByVal MOD_NAME As String) As Integer
        ' A missing setting reads as -1 and is stored as 0, so a port of 0 means no connection is
        ' attempted.
        Dim port As Integer = Val(GetSetting(app_name, "COMMS", MOD_NAME, "-1"))
        If port < 0 Then
            port = 0
            SaveSetting(app_name, "COMMS", MOD_NAME, port)
        End If
        If port > 0 Then
            ' The DLL's Integer result is converted to Boolean, so any nonzero value counts as
            ' opened.
            Dim st As Boolean = COMM_Open_Connection(ECOMM_type, port)
            If Not st Then port = 0
        End If
        ' Returns the configured port number, or 0 when it did not open; ECOMM_Save_Config writes
        ' it back.
        EXT_Init_ = port
    End Function

    Public Sub ECOMM_Close()
        ' Every module is closed whether or not its connection opened.
        For c1% = 0 To IR_MODULES - 1
            Call COMM_Close_Connection(COMMS_ENUM.COMM_IR0 + c1%)
        Next
    End Sub

    Public Sub ECOMM_Save_Config()
        For c1% = 0 To IR_MODULES - 1
            Call SaveSetting(app_name, "COMMS", "COMM_IR" & c1%, IR_com(c1%))
        Next
    End Sub
End Module
