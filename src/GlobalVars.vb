' Module-level shared state for the whole program: a CommManager instance created when the module
' loads, connection and startup flags, fixed stream buffers, gain and limit settings, and per-slot
' send and result flags. Any code can read or write these fields directly, so each value is
' whatever the last caller set. Two helpers convert between strings of binary digits and numbers.
Imports System.Runtime.CompilerServices
Imports System
Module GlobalVars
    ' Global Variables
    Public comm As New CommManager
    Public X, Y, fnum As Long
    Public Z As Long
    Public a As Long
    Public I As UInt64
    Public PortsList As String
    Public tempstring As String
    Public Got As String
    Public CoMin As String
    Public sTrIn As String
    Public StrFinal As String
    Public PageSize As Integer
    Public ConStat As Boolean
    Public CommPort As String
    Public CommPortsList() As String
    Public TryCOmPort As String
    Public StartupFinished As Boolean = False
    Public ErrorCon As Boolean
    Public ProgramFurthur As Boolean
    Public SerialPortsAvailable As String
    Public LineCount As Double
    Public WriteFlag As Boolean
    Public CurrentPosition As Long
    Public Speed As Integer
    Public EncoderCounts As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so each stream buffer holds 1001 entries, indices 0 to 1000.
    ''' </summary>
    Public StreamPosError(1000) As Integer
    Public StreamCurrentPosition(1000) As Integer
    Public StreamSpeed(1000) As Integer
    Public StreamCurrent(1000) As Integer
    Public StreamEncoderCounts(1000) As Integer
    Public StreamEncoder(1000) As Integer
    Public StreamDataCount As Integer
    Public PosErrorMul As Integer
    Public CurrentPositionMul As Integer
    Public SpeedMul As Integer
    Public EncoderMul As Integer
    Public CurrentMul As Integer
    Public EncoderCountsMul As Integer
    Public StreamAvoidCounts As Integer
    Public OEM_Variant As String
    Public Current_Slave_ID As Byte
    Public RefreshDelay As Integer
    Public MotionStatus As Byte
    Public PreviousMotionStatus As Byte
    Public SearchSlaveFlag As Boolean

    Public PP_Gain As Short
    Public PI_Gain As Short
    Public PFF_Gain As Short
    Public PD_Gain As Short
    Public PV_Gain As Short
    Public IV_Gain As Short
    Public DV_Gain As Short
    Public C_Limit As Short
    Public CP_Gain As Short
    Public CI_Gain As Short
    Public C_Trigger As Short
    Public Flt_Time_Cnst As Short
    Public PFA_Gain_n_I_Mul As Short
    Public Slave_Addr_Read As Byte
    Public ENC_PPR As Short
    Public M_Poles As Byte


    Public MsgOkTimeout As Boolean
    Public LastComPort As Byte
    Public LastSlaveId As Byte
    Public HeartBeatCount As Short
    Public ErrorState As Boolean
    Public SettingsFile As String
    Public DoMotionAbsoluteFlag As Boolean
    Public FormCLosingFlag As Boolean
    ''' <summary>
    ''' SendOk and ResultError each hold 201 entries, indices 0 to 200.
    ''' </summary>
    Public SendOk(200) As Boolean
    Public ResultError(200) As Boolean
    Public ModeSelectioExecuteModbus As Boolean
    Public LastDirCommand As Byte


    ''' <summary>
    ''' With no declared return type the result is an Object holding a Long.
    ''' </summary>
    Public Function GetBinDecNum(ByVal Bin As String)
        ' this function converts the binary string  into the value of 
        ' such binary number.
        Dim DigitValue As Integer, k As Integer

        Dim BigVal As Long
        Dim CharPos As Integer

        BigVal = 0
        CharPos = Len(Bin)

        DigitValue = 0
        k = 0
        ' Walks the string from its last character to its first, so k is the bit weight index;
        ' "1011" gives 1+2+8=11, and an empty string gives 0.
        For k = 1 To CharPos
            DigitValue = Val(Mid(Bin, CharPos, 1))
            CharPos = CharPos - 1
            ' Any character whose Val is nonzero counts as a 1 bit; non-digits read as 0.
            If DigitValue <> 0 Then BigVal = BigVal + (2 ^ (k - 1))
        Next

        GetBinDecNum = BigVal
    End Function


    ''' <summary>
    ''' Repeated division by two collects remainders least significant first, then reverses them; 6
    ''' gives "011", reversed to "110".
    ''' </summary>
    Public Function GetDecBinStr(ByVal xDecimal As Double) As String
        Dim DivRem As Integer
        Dim RetVal As String
        Dim DivOut As Long
        DivRem = xDecimal Mod 2
        DivOut = xDecimal \ 2
        RetVal = ""

        Do Until DivOut <= 0
            RetVal = RetVal & DivRem
            xDecimal = DivOut
            DivRem = xDecimal Mod 2
            DivOut = xDecimal \ 2
        Loop

        ' The loop exits before storing the final remainder, so the leading 1 bit is added here.
        If DivRem > 0 Then RetVal = RetVal & DivRem
        ' An input of 0 leaves RetVal empty, so it returns "0".
        If RetVal = "" Then RetVal = "0"
        GetDecBinStr = StrReverse(RetVal)
    End Function

End Module
