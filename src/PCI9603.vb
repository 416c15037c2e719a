' Declares the managed side of the native PCI9603 library: fixed-layout structures that carry AD,
' DA and status data, the integer codes meant for their fields, and Declare entry points for
' device, AD, DA, digital I/O, register and port, file, event and parameter-store calls. Callers
' get an Integer device handle from PCI9603_CreateDevice or PCI9603_CreateDeviceEx and pass it as
' hDevice to the later device calls, while file calls take the Integer handle from
' PCI9603_CreateFileObject. Parameter and status structures cross to the native side by reference,
' so it reads the filled fields or writes results back into the caller's own variable. Every
' structure field is a 4-byte Integer, so each structure is a plain sequence of 32-bit values.
Imports System
Imports System.Runtime.InteropServices
''' <summary>
''' Members of a Module are shared and in scope project-wide, so callers use these structures,
''' constants and functions by name without creating an instance.
''' </summary>
Module PCI9603

#Region "Internal code"

    ''' <summary>
    ''' VB structures default to sequential layout, and this one is passed ByRef as a pointer, so
    ''' the native side reads the fields by position: 17 Integers, 68 bytes. Reordering, removing or
    ''' retyping a field shifts every later field.
    ''' </summary>
    Structure PCI9603_PARA_AD
        ''' <summary>
        ''' Takes one of the PCI9603_ADMODE_* codes, 0 or 1.
        ''' </summary>
        Dim ADMode As Integer
        Dim FirstChannel As Integer
        Dim LastChannel As Integer
        Dim Frequency As Integer
        Dim GroupInterval As Integer
        Dim LoopsOfGroup As Integer
        ''' <summary>
        ''' Takes a PCI9603_GAINS_* code, 0 to 3, not the multiplier itself: a gain of 8 is written
        ''' as 3.
        ''' </summary>
        Dim Gains As Integer
        ''' <summary>
        ''' Takes a PCI9603_INPUT_* code, 0 to 3, not a voltage.
        ''' </summary>
        Dim InputRange As Integer
        ''' <summary>
        ''' The AD trigger codes are PCI9603_TRIGMODE_SOFT (0) and PCI9603_TRIGMODE_POST (1). The DA
        ''' trigger codes reuse 0 and 1 with other names, so each number only means something in the
        ''' structure it is written to.
        ''' </summary>
        Dim TriggerMode As Integer
        Dim TriggerType As Integer
        Dim TriggerDir As Integer
        Dim TriggerSource As Integer
        ''' <summary>
        ''' Held as an Integer here, while PCI9603_SetDevTrigLevelDA takes its trigger level as a
        ''' Double.
        ''' </summary>
        Dim TrigLevelVolt As Integer
        Dim TrigWindow As Integer
        Dim ClockSource As Integer
        ''' <summary>
        ''' A flag stored as a 4-byte Integer so the layout stays all-Integer; written with
        ''' PCI9603_CLOCKOUT_DISABLE (0) or PCI9603_CLOCKOUT_ENABLE (1).
        ''' </summary>
        Dim bClockOutput As Integer
        Dim GroundingMode As Integer
    End Structure
    ''' <summary>
    ''' AD mode codes for PCI9603_PARA_AD.ADMode.
    ''' </summary>
    Public Const PCI9603_ADMODE_SEQUENCE As Integer = 0
    Public Const PCI9603_ADMODE_GROUP As Integer = 1

    ''' <summary>
    ''' Input range selector codes for PCI9603_PARA_AD.InputRange; the values are consecutive
    ''' indices, not millivolts.
    ''' </summary>
    Public Const PCI9603_INPUT_N10000_P10000mV As Integer = 0
    Public Const PCI9603_INPUT_N5000_P5000mV As Integer = 1
    Public Const PCI9603_INPUT_N2500_P2500mV As Integer = 2
    Public Const PCI9603_INPUT_0_P10000mV As Integer = 3

    ''' <summary>
    ''' Gain codes for PCI9603_PARA_AD.Gains; the codes 0 to 3 stand for the multipliers 1, 2, 4 and
    ''' 8 in that order.
    ''' </summary>
    Public Const PCI9603_GAINS_1MULT As Integer = 0
    Public Const PCI9603_GAINS_2MULT As Integer = 1
    Public Const PCI9603_GAINS_4MULT As Integer = 2
    Public Const PCI9603_GAINS_8MULT As Integer = 3

    ''' <summary>
    ''' AD trigger mode codes; PCI9603_TRIGMODE_SINGLE and PCI9603_TRIGMODE_CONTINUOUS below reuse
    ''' the same values 0 and 1.
    ''' </summary>
    Public Const PCI9603_TRIGMODE_SOFT As Integer = 0
    Public Const PCI9603_TRIGMODE_POST As Integer = 1

    ''' <summary>
    ''' AD trigger source and trigger type codes. Both sets start at 0, so each must go in its own
    ''' field.
    ''' </summary>
    Public Const PCI9603_TRIGSRC_DTR_AD As Integer = 0
    Public Const PCI9603_TRIGSRC_ATR_AD As Integer = 1
    Public Const PCI9603_TRIGTYPE_EDGE As Integer = 0
    Public Const PCI9603_TRIGTYPE_PULSE As Integer = 1

    ''' <summary>
    ''' Clock output and grounding mode codes, both 0 or 1.
    ''' </summary>
    Public Const PCI9603_CLOCKOUT_DISABLE As Integer = 0
    Public Const PCI9603_CLOCKOUT_ENABLE As Integer = 1
    Public Const PCI9603_GNDMODE_SE As Integer = 0
    Public Const PCI9603_GNDMODE_DI As Integer = 1

    ''' <summary>
    ''' The native side writes into this status block through a ByRef pointer from
    ''' PCI9603_GetDevStatusAD: six Integers, 24 bytes. Each field is a 4-byte flag.
    ''' </summary>
    Structure PCI9603_STATUS_AD
        Dim bNotEmpty As Integer
        Dim bHalf As Integer
        Dim bDynamic_Overflow As Integer
        Dim bStatic_Overflow As Integer
        Dim bConverting As Integer
        Dim bTriggerFlag As Integer
    End Structure

    ''' <summary>
    ''' Output settings passed by reference to PCI9603_InitDeviceDA and the DA parameter save, load
    ''' and reset calls: eight Integers, 32 bytes, in this order.
    ''' </summary>
    Structure PCI9603_PARA_DA
        Dim OutputRange As Integer
        Dim Frequency As Integer
        Dim LoopCount As Integer
        Dim TriggerMode As Integer
        Dim TriggerSource As Integer
        Dim TriggerDir As Integer
        Dim bSingleOut As Integer
        Dim ClockSource As Integer
    End Structure
    ''' <summary>
    ''' Matches the 64 per-segment flags bSegmentSts0 to bSegmentSts63 in PCI9603_STATUS_DMA.
    ''' </summary>
    Public Const PCI9603_MAX_SEGMENT_COUNT As Integer = 64


    ''' <summary>
    ''' Each entry is 8 bytes. The DA segment calls take one of these ByRef together with a
    ''' SegmentCount, so an array of them is passed by its first element and read as consecutive
    ''' 8-byte records.
    ''' </summary>
    Structure PCI9603_SEGMENT_INFO
        Dim SegLoopCount As Integer
        Dim SegmentSize As Integer
    End Structure
    ''' <summary>
    ''' Output range selector codes for PCI9603_PARA_DA.OutputRange; like the input codes, they are
    ''' indices, not voltages.
    ''' </summary>
    Public Const PCI9603_OUTPUT_0_P5000mV As Integer = 0
    Public Const PCI9603_OUTPUT_0_P10000mV As Integer = 1
    Public Const PCI9603_OUTPUT_N10000_P10000mV As Integer = 2
    Public Const PCI9603_OUTPUT_N5000_P5000mV As Integer = 3
    ''' <summary>
    ''' DA trigger mode codes 0 to 3 for PCI9603_PARA_DA.TriggerMode.
    ''' </summary>
    Public Const PCI9603_TRIGMODE_SINGLE As Integer = 0
    Public Const PCI9603_TRIGMODE_CONTINUOUS As Integer = 1
    Public Const PCI9603_TRIGMODE_STEPED As Integer = 2
    Public Const PCI9603_TRIGMODE_BURST As Integer = 3
    ''' <summary>
    ''' DA trigger source codes. Their numbering differs from the AD sources: ATR is 1 here and also
    ''' 1 for AD, but DTR is 2 here and 0 for AD.
    ''' </summary>
    Public Const PCI9603_TRIGSRC_SOFT_DA As Integer = 0
    Public Const PCI9603_TRIGSRC_ATR_DA As Integer = 1
    Public Const PCI9603_TRIGSRC_DTR_DA As Integer = 2
    ''' <summary>
    ''' Trigger direction codes, and clock source codes for the ClockSource fields of both parameter
    ''' structures.
    ''' </summary>
    Public Const PCI9603_TRIGDIR_NEGATIVE As Integer = 0
    Public Const PCI9603_TRIGDIR_POSITIVE As Integer = 1
    Public Const PCI9603_TRIGDIR_POSIT_NEGAT As Integer = 2
    Public Const PCI9603_CLOCKSRC_IN As Integer = 0
    Public Const PCI9603_CLOCKSRC_OUT As Integer = 1
    Public Const PCI9603_SEGMENT_HEADER_SIZE As Integer = 0

    ''' <summary>
    ''' Filled through a ByRef pointer by PCI9603_GetDevStatusDA for the channel in nDAChannel:
    ''' seven Integers, 28 bytes.
    ''' </summary>
    Structure PCI9603_STATUS_DA
        Dim bEnable As Integer
        Dim bTrigFlag As Integer
        Dim bConverting As Integer
        Dim nCurSegNum As Integer
        Dim nCurSegAddr As Integer
        Dim nCurLoopCount As Integer
        Dim nCurSegLoopCount As Integer
    End Structure

    ''' <summary>
    ''' 66 Integers in total, 264 bytes: one segment ID, one flag per segment and an overflow flag.
    ''' The 64 flags are separate named fields rather than an array, so the layout stays a plain
    ''' block of Integers. Changing their count means adding or removing named fields in order.
    ''' </summary>
    Structure PCI9603_STATUS_DMA
        Dim iCurSegmentID As Integer
        Dim bSegmentSts0 As Integer
        Dim bSegmentSts1 As Integer
        Dim bSegmentSts2 As Integer
        Dim bSegmentSts3 As Integer
        Dim bSegmentSts4 As Integer
        Dim bSegmentSts5 As Integer
        Dim bSegmentSts6 As Integer
        Dim bSegmentSts7 As Integer
        Dim bSegmentSts8 As Integer
        Dim bSegmentSts9 As Integer
        Dim bSegmentSts10 As Integer
        Dim bSegmentSts11 As Integer
        Dim bSegmentSts12 As Integer
        Dim bSegmentSts13 As Integer
        Dim bSegmentSts14 As Integer
        Dim bSegmentSts15 As Integer
        Dim bSegmentSts16 As Integer
        Dim bSegmentSts17 As Integer
        Dim bSegmentSts18 As Integer
        Dim bSegmentSts19 As Integer
        Dim bSegmentSts20 As Integer
        Dim bSegmentSts21 As Integer
        Dim bSegmentSts22 As Integer
        Dim bSegmentSts23 As Integer
        Dim bSegmentSts24 As Integer
        Dim bSegmentSts25 As Integer
        Dim bSegmentSts26 As Integer
        Dim bSegmentSts27 As Integer
        Dim bSegmentSts28 As Integer
        Dim bSegmentSts29 As Integer
        Dim bSegmentSts30 As Integer
        Dim bSegmentSts31 As Integer
        Dim bSegmentSts32 As Integer
        Dim bSegmentSts33 As Integer
        Dim bSegmentSts34 As Integer
        Dim bSegmentSts35 As Integer
        Dim bSegmentSts36 As Integer
        Dim bSegmentSts37 As Integer
        Dim bSegmentSts38 As Integer
        Dim bSegmentSts39 As Integer
        Dim bSegmentSts40 As Integer
        Dim bSegmentSts41 As Integer
        Dim bSegmentSts42 As Integer
        Dim bSegmentSts43 As Integer
        Dim bSegmentSts44 As Integer
        Dim bSegmentSts45 As Integer
        Dim bSegmentSts46 As Integer
        Dim bSegmentSts47 As Integer
        Dim bSegmentSts48 As Integer
        Dim bSegmentSts49 As Integer
        Dim bSegmentSts50 As Integer
        Dim bSegmentSts51 As Integer
        Dim bSegmentSts52 As Integer
        Dim bSegmentSts53 As Integer
        Dim bSegmentSts54 As Integer
        Dim bSegmentSts55 As Integer
        Dim bSegmentSts56 As Integer
        Dim bSegmentSts57 As Integer
        Dim bSegmentSts58 As Integer
        Dim bSegmentSts59 As Integer
        Dim bSegmentSts60 As Integer
        Dim bSegmentSts61 As Integer
        Dim bSegmentSts62 As Integer
        Dim bSegmentSts63 As Integer
        ''' <summary>
        ''' Last field, at byte offset 260 after the 65 Integers before it.
        ''' </summary>
        Dim bBufferOverflow As Integer
    End Structure

    ''' <summary>
    ''' Access codes 0 to 2 for the Mode argument of PCI9603_CreateFileObject.
    ''' </summary>
    Public Const PCI9603_modeRead As Integer = 0
    Public Const PCI9603_modeWrite As Integer = 1
    Public Const PCI9603_modeReadWrite As Integer = 2
    ''' <summary>
    ''' 4096 and 16384 are single bits (2^12 and 2^14), so Or-ing them with an access code keeps
    ''' both parts: PCI9603_modeWrite Or PCI9603_modeCreate is 4097.
    ''' </summary>
    Public Const PCI9603_modeCreate As Integer = 4096
    Public Const PCI9603_typeText As Integer = 16384

    ''' <summary>
    ''' Selector codes 0 to 3 for the RegisterID argument of PCI9603_GetDeviceAddr, in the same
    ''' order as its four ByRef address outputs.
    ''' </summary>
    Public Const PCI9603_REG_RAM_CPLD As Integer = 0
    Public Const PCI9603_REG_RAM_ADBUFFER As Integer = 1
    Public Const PCI9603_REG_RAM_DA0BUFFER As Integer = 2
    Public Const PCI9603_REG_RAM_DA1BUFFER As Integer = 3


#End Region

#Region "Import Function" '(Please do not change the below code manually)


    ''' <summary>
    ''' Each Declare binds by name to an export of the native PCI9603 library when first called.
    ''' Unless Ansi, Unicode or Auto is given, Declare marshals String arguments as ANSI and Boolean
    ''' results as 4-byte values where any nonzero means True.
    ''' </summary>
    Declare Function PCI9603_CreateDevice Lib "PCI9603" (ByVal DeviceLgcID As Integer) As Integer
    Declare Function PCI9603_CreateDeviceEx Lib "PCI9603" (ByVal DevicePhysID As Integer) As Integer
    Declare Function PCI9603_GetDeviceCount Lib "PCI9603" (ByVal hDevice As Integer) As Integer
    ''' <summary>
    ''' Both IDs come back through ByRef Integers, so the caller passes variables for the native
    ''' side to write into.
    ''' </summary>
    Declare Function PCI9603_GetDeviceCurrentID Lib "PCI9603" (ByVal hDevice As Integer, ByRef DeviceLgcID As Integer, ByRef DevicePhysID As Integer) As Boolean
    Declare Function PCI9603_ListDeviceDlg Lib "PCI9603" (ByVal hDevice As Integer) As Boolean
    Declare Function PCI9603_ReleaseDevice Lib "PCI9603" (ByVal hDevice As Integer) As Boolean

    '----------------------------------------------------------------------------------------
    '   Device OP AD function
    '----------------------------------------------------------------------------------------
    Declare Function PCI9603_ADCalibration Lib "PCI9603" (ByVal hDevice As Integer) As Integer
    Declare Function PCI9603_GetDevTriggerPos Lib "PCI9603" (ByVal hDevice As Integer, ByRef nTriggerPos As Integer) As Boolean
    ''' <summary>
    ''' The structure goes by reference, so the native side reads the caller's fields directly; fill
    ''' every field before the call.
    ''' </summary>
    Declare Function PCI9603_InitDeviceAD Lib "PCI9603" (ByVal hDevice As Integer, ByRef pADPara As PCI9603_PARA_AD) As Boolean
    Declare Function PCI9603_StartDeviceAD Lib "PCI9603" (ByVal hDevice As Integer) As Boolean
    ''' <summary>
    ''' A ByRef element hands the native side that element's address and nothing more. To read a
    ''' block, pass the first element of a UInt32 array that holds nReadSizeWords entries from that
    ''' point. The count actually read comes back in nRetSizeWords.
    ''' </summary>
    Declare Function PCI9603_ReadDeviceProAD_Npt Lib "PCI9603" (ByVal hDevice As Integer, ByRef ADBuffer As UInt32, ByVal nReadSizeWords As UInt32, ByRef nRetSizeWords As Integer) As Boolean
    Declare Function PCI9603_GetDevStatusAD Lib "PCI9603" (ByVal hDevice As Integer, ByRef pADStatus As PCI9603_STATUS_AD) As Boolean
    ''' <summary>
    ''' Same pattern with Integer elements and an Integer size, so the receiving array here is
    ''' Integer rather than UInt32.
    ''' </summary>
    Declare Function PCI9603_ReadDeviceProAD_Half Lib "PCI9603" (ByVal hDevice As Integer, ByRef ADBuffer As Integer, ByVal nReadSizeWords As Integer, ByRef nRetSizeWords As Integer) As Boolean
    ''' <summary>
    ''' UInt32 elements again, but the requested size is an Integer here.
    ''' </summary>
    Declare Function PCI9603_ReadDeviceDmaAD Lib "PCI9603" (ByVal hDevice As Integer, ByRef pADBuffer As UInt32, ByVal nReadSizeWords As Integer, ByRef nRetSizeWords As Integer) As Boolean
    Declare Function PCI9603_StopDeviceAD Lib "PCI9603" (ByVal hDevice As Integer) As Boolean
    Declare Function PCI9603_ReleaseDeviceAD Lib "PCI9603" (ByVal hDevice As Integer) As Boolean
    Declare Function PCI9603_SaveParaAD Lib "PCI9603" (ByVal hDevice As Integer, ByRef pADPara As PCI9603_PARA_AD) As Boolean
    Declare Function PCI9603_LoadParaAD Lib "PCI9603" (ByVal hDevice As Integer, ByRef pADPara As PCI9603_PARA_AD) As Boolean
    Declare Function PCI9603_ResetParaAD Lib "PCI9603" (ByVal hDevice As Integer, ByRef pADPara As PCI9603_PARA_AD) As Boolean

    '----------------------------------------------------------------------------------------
    '   Device OP DA function
    '----------------------------------------------------------------------------------------
    Declare Function PCI9603_SetDevTrigLevelDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal fTrigLevelVolt As Double) As Boolean
    Declare Function PCI9603_SetDevOutputImpedance Lib "PCI9603" (ByVal hDevice As Integer, ByVal lImpedance As Integer) As Boolean
    Declare Function PCI9603_SetDevFrequencyDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal nFrequency As Integer, ByVal nDAChannel As Integer) As Boolean
    ''' <summary>
    ''' SegmentInfo is the first element of a PCI9603_SEGMENT_INFO array of SegmentCount entries;
    ''' the native side receives only the address, so the count must not exceed the array length.
    ''' </summary>
    Declare Function PCI9603_ReadSegmentInfo Lib "PCI9603" (ByVal hDevice As Integer, ByVal SegmentCount As Integer, ByRef SegmentInfo As PCI9603_SEGMENT_INFO, ByVal nDAChannel As Integer) As Boolean
    ''' <summary>
    ''' Takes both the segment array, by its first element, and the DA parameter block by reference,
    ''' plus the channel.
    ''' </summary>
    Declare Function PCI9603_InitDeviceDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal SegmentCount As Integer, ByRef SegmentInfo As PCI9603_SEGMENT_INFO, ByRef pADPara As PCI9603_PARA_DA, ByVal nDAChannel As Integer) As Boolean
    ''' <summary>
    ''' The DA buffer uses 16-bit Short elements, and offsets and sizes are counted in these words,
    ''' not bytes. Writing 1024 words at offset 2048 covers elements 2048 to 3071 of the device
    ''' buffer. The count actually written is returned in nRetSizeWords.
    ''' </summary>
    Declare Function PCI9603_WriteDeviceBulkDA Lib "PCI9603" (ByVal hDevice As Integer, ByRef DABuffer As Short, ByVal nWriteOffsetWords As Integer, ByVal nWriteSizeWords As Integer, ByRef nRetSizeWords As Integer, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_ReadDeviceBulkDA Lib "PCI9603" (ByVal hDevice As Integer, ByRef DABuffer As Short, ByVal nReadOffsetWords As Integer, ByVal nReadSizeWords As Integer, ByRef nRetSizeWords As Integer, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_EnableDeviceDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_SetDeviceTrigDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal bSetSyncTrig As Boolean, ByVal nDAChannel As Integer) As Boolean
    ''' <summary>
    ''' The status block is filled for the given channel only, so each channel needs its own call
    ''' and variable.
    ''' </summary>
    Declare Function PCI9603_GetDevStatusDA Lib "PCI9603" (ByVal hDevice As Integer, ByRef pDAStatus As PCI9603_STATUS_DA, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_DisableDeviceDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_ReleaseDeviceDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal nDAChannel As Integer) As Boolean

    '----------------------------------------------------------------------------------------
    '   Device OP DA function-calibration
    '----------------------------------------------------------------------------------------
    Declare Function PCI9603_WriteDeviceOneDA Lib "PCI9603" (ByVal hDevice As Integer, ByVal ulDataCode As Integer, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_StartCalibration Lib "PCI9603" (ByVal hDevice As Integer) As Boolean
    ''' <summary>
    ''' pCalData is ByRef, so the calibration value comes back in the caller's variable.
    ''' SetDACalibration takes the same value ByVal.
    ''' </summary>
    Declare Function PCI9603_GetDACalibration Lib "PCI9603" (ByVal hDevice As Integer, ByVal OutputRange As Integer, ByVal CalMode As Integer, ByRef pCalData As Integer, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_SetDACalibration Lib "PCI9603" (ByVal hDevice As Integer, ByVal OutputRange As Integer, ByVal CalMode As Integer, ByVal CalData As Integer, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_StopCalibration Lib "PCI9603" (ByVal hDevice As Integer) As Boolean
    Declare Function PCI9603_SaveParaDA Lib "PCI9603" (ByVal hDevice As Integer, ByRef pDAPara As PCI9603_PARA_DA, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_LoadParaDA Lib "PCI9603" (ByVal hDevice As Integer, ByRef pDAPara As PCI9603_PARA_DA, ByVal nDAChannel As Integer) As Boolean
    Declare Function PCI9603_ResetParaDA Lib "PCI9603" (ByVal hDevice As Integer, ByRef pDAPara As PCI9603_PARA_DA, ByVal nDAChannel As Integer) As Boolean

    '----------------------------------------------------------------------------------------
    '   Device OP DIO function
    '----------------------------------------------------------------------------------------
    Declare Function PCI9603_GetDeviceDI Lib "PCI9603" (ByVal hDevice As Integer, ByRef bDISts As Byte) As Boolean
    Declare Function PCI9603_SetDeviceDO Lib "PCI9603" (ByVal hDevice As Integer, ByRef bDOSts As Byte) As Boolean
    Declare Function PCI9603_RetDeviceDO Lib "PCI9603" (ByVal hDevice As Integer, ByRef bDOSts As Byte) As Boolean

    '----------------------------------------------------------------------------------------
    '   Device register space function
    '----------------------------------------------------------------------------------------
    Declare Function PCI9603_GetDeviceAddr Lib "PCI9603" (ByVal hDevice As Integer, ByRef MemCPLDBase As Integer, ByRef MemADBuffer As Integer, ByRef MemDA0Buffer As Integer, ByRef MemDA1Buffer As Integer, ByVal RegisterID As Integer) As Boolean
    ''' <summary>
    ''' The output is an unsigned 32-bit value, so addresses at or above 2^31 keep their value
    ''' without wrapping negative.
    ''' </summary>
    Declare Function PCI9603_GetDeviceBar Lib "PCI9603" (ByVal hDevice As Integer, ByRef pulPCIBar As UInt32) As Boolean
    Declare Function PCI9603_GetDevVersion Lib "PCI9603" (ByVal hDevice As Integer, ByRef pulFmwVersion As UInt32, ByRef pulDriverVersion As UInt32) As Boolean
    ''' <summary>
    ''' Register writes take a base LinearAddr plus a byte offset. The word and ULong variants take
    ''' the value as a 32-bit Integer.
    ''' </summary>
    Declare Function PCI9603_WriteRegisterByte Lib "PCI9603" (ByVal hDevice As Integer, ByVal LinearAddr As UInt32, ByVal OffsetBytes As UInt32, ByVal Value As Byte) As Boolean
    Declare Function PCI9603_WriteRegisterWord Lib "PCI9603" (ByVal hDevice As Integer, ByVal LinearAddr As UInt32, ByVal OffsetBytes As UInt32, ByVal Value As Integer) As Boolean
    Declare Function PCI9603_WriteRegisterULong Lib "PCI9603" (ByVal hDevice As Integer, ByVal LinearAddr As UInt32, ByVal OffsetBytes As UInt32, ByVal Value As Integer) As Boolean
    ''' <summary>
    ''' Register and port reads return the value itself, with no success flag, so a failed read
    ''' cannot be told apart from a real value by the result alone.
    ''' </summary>
    Declare Function PCI9603_ReadRegisterByte Lib "PCI9603" (ByVal hDevice As Integer, ByVal LinearAddr As UInt32, ByVal OffsetBytes As UInt32) As Byte
    Declare Function PCI9603_ReadRegisterWord Lib "PCI9603" (ByVal hDevice As Integer, ByVal LinearAddr As UInt32, ByVal OffsetBytes As UInt32) As UInt16
    Declare Function PCI9603_ReadRegisterULong Lib "PCI9603" (ByVal hDevice As Integer, ByVal LinearAddr As UInt32, ByVal OffsetBytes As UInt32) As UInt32
    Declare Function PCI9603_WritePortByte Lib "PCI9603" (ByVal hDevice As Integer, ByVal nPort As UInt32, ByVal Value As Byte) As Boolean
    Declare Function PCI9603_WritePortWord Lib "PCI9603" (ByVal hDevice As Integer, ByVal nPort As UInt32, ByVal Value As Integer) As Boolean
    Declare Function PCI9603_WritePortULong Lib "PCI9603" (ByVal hDevice As Integer, ByVal nPort As UInt32, ByVal Value As UInt32) As Boolean
    Declare Function PCI9603_ReadPortByte Lib "PCI9603" (ByVal hDevice As Integer, ByVal nPort As UInt32) As Byte
    Declare Function PCI9603_ReadPortWord Lib "PCI9603" (ByVal hDevice As Integer, ByVal nPort As UInt32) As UInt16
    Declare Function PCI9603_ReadPortULong Lib "PCI9603" (ByVal hDevice As Integer, ByVal nPort As UInt32) As UInt32

    '----------------------------------------------------------------------------------------
    '   File control function
    '----------------------------------------------------------------------------------------
    Declare Function PCI9603_CreateFileObject Lib "PCI9603" (ByVal hDevice As Integer, ByVal strFileName As String, ByVal Mode As Integer) As Integer
    ''' <summary>
    ''' pDataBuffer is a buffer address passed by value as an Integer, not a ByRef element, so the
    ''' caller must supply the address itself, for example from a pinned array.
    ''' </summary>
    Declare Function PCI9603_WriteFile Lib "PCI9603" (ByVal hFileObject As Integer, ByVal pDataBuffer As Integer, ByVal nWriteSizeBytes As Integer) As Boolean
    Declare Function PCI9603_ReadFile Lib "PCI9603" (ByVal hFileObject As Integer, ByVal pDataBuffer As Integer, ByVal nOffsetBytes As Integer, ByVal nReadSizeBytes As Integer) As Boolean
    Declare Function PCI9603_SetFileOffset Lib "PCI9603" (ByVal hFileObject As Integer, ByVal nOffsetBytes As Integer) As Boolean
    Declare Function PCI9603_GetFileLength Lib "PCI9603" (ByVal hFileObject As Integer) As Integer
    Declare Function PCI9603_ReleaseFile Lib "PCI9603" (ByVal hFileObject As Integer) As Boolean
    ''' <summary>
    ''' Returns a 64-bit Long, so disk sizes above 2^31 bytes stay in range.
    ''' </summary>
    Declare Function PCI9603_GetDiskFreeBytes Lib "PCI9603" (ByVal strDiskName As String) As Long

    '----------------------------------------------------------------------------------------
    '   Other control function use in Windows system
    '----------------------------------------------------------------------------------------
    Declare Function PCI9603_CreateSystemEvent Lib "PCI9603" () As IntPtr
    Declare Function PCI9603_ReleaseSystemEvent Lib "PCI9603" (ByVal hEvent As IntPtr) As Integer
    Declare Function PCI9603_kbhit Lib "PCI9603" () As IntPtr
    Declare Function PCI9603_getch Lib "PCI9603" () As IntPtr
    ''' <summary>
    ''' Waits for nTimeUs microseconds using the given device handle.
    ''' </summary>
    Declare Function PCI9603_DelayTimeUs Lib "PCI9603" (ByVal hDevice As Integer, ByVal nTimeUs As Integer) As Boolean

    ''' <summary>
    ''' Parameter names and values go as ANSI strings by the Declare default; the Integer results
    ''' are not Boolean.
    ''' </summary>
    Declare Function PCI9603_SaveParaInt Lib "PCI9603" (ByVal hDevice As Integer, ByVal strParaName As String, ByVal nValue As Integer) As Integer
    Declare Function PCI9603_LoadParaInt Lib "PCI9603" (ByVal hDevice As Integer, ByVal strParaName As String, ByVal nDefaultVal As Integer) As Integer
    Declare Function PCI9603_SaveParaString Lib "PCI9603" (ByVal hDevice As Integer, ByVal strParaName As String, ByVal strParaVal As String) As Integer
    Declare Function PCI9603_LoadParaString Lib "PCI9603" (ByVal hDevice As Integer, ByVal strParaName As String, ByVal strParaVal As String, ByVal strDefaultVal As String) As Integer
    '-------------------------------------------------------------------
    'Get/Remove one or all last error information
    '-------------------------------------------------------------------
    Declare Function PCI9603_GetLastErrorEx Lib "PCI9603" (ByVal strFuncName As String, ByVal strErrorMsg As String) As Integer
    Declare Function PCI9603_RemoveLastErrorEx Lib "PCI9603" (ByVal strFuncName As String) As Integer

#End Region

End Module
