''' <summary>
''' Runs a console acquisition loop on PCI9603 board 0. It asks for an input range, then sets up
''' software-triggered sequence sampling of channels 0 to 3 at 10 kHz, and prints the results in
''' millivolts until a key is pressed. Main polls the device status until the half-full flag is set,
''' then reads a half-buffer into ADBuffer. It converts the first 64 words using the range index
''' that SelectInputRange returned. After the device is created, every exit path reaches
''' Stop_Acquisition, which releases AD and then the device. All working values live in module-level
''' fields that the loop steps share.
''' </summary>
Module Module1
    Public Const MAX_AD_CHANNELS = 4

    Dim ADStatus As PCI9603.PCI9603_STATUS_AD
	Dim hDevice As Integer
    Dim DeviceLgcID As Integer
	Dim ADPara As PCI9603.PCI9603_PARA_AD
	Dim nReadSizeWords As Integer
    Dim nRetSizeWords As Integer
    Dim nReadSzie As Integer
    Dim nADChannel As Integer
    Dim ADData As Int16
    Dim fVolt As Single
    ''' <summary>
    ''' With an upper bound of 8192 this holds 8193 Integers, so a 4096-word read starting at
    ''' element 0 fits.
    ''' </summary>
    Dim ADBuffer(8192) As Integer
    ''' <summary>
    ''' Set before each wait so that the waiting message prints only once per half-buffer.
    ''' </summary>
    Dim bFirstWait As Boolean
    Dim Index As Integer
    Dim InputRange As Integer
    ''' <summary>
    ''' _kbhit returns nonzero while a keystroke is waiting, without taking it; _getch takes one key
    ''' without echo.
    ''' </summary>
    Public Declare Function _kbhit Lib "MSVCRT" () As Integer
    Public Declare Function _getch Lib "MSVCRT" () As Integer

    ''以下是宏定义-----

    Public Const INVALID_HANDLE_VALUE = -1
    Sub Main()
        Dim fSuccess As Boolean
        DeviceLgcID = 0                                           '本示例中采用板卡0，实际运用中用户可修改为其它值
        hDevice = PCI9603.PCI9603_CreateDevice(DeviceLgcID)
        If hDevice = INVALID_HANDLE_VALUE Then
            Console.WriteLine("CreateDevice error")
            ' Waits for a key so that the error stays readable before the program exits.
            _getch()
            Exit Sub
        End If
        ''首先确定输入量程
        InputRange = SelectInputRange()
        ''设定AD参数
        ADPara.ADMode = PCI9603.PCI9603_ADMODE_SEQUENCE   '连续AD方式
        ADPara.FirstChannel = 0                                    '从通道0开始采样
        ADPara.LastChannel = 3                                   '到通道3
        ADPara.Frequency = 10000                                    '10K Hz的采样速率
        ADPara.GroupInterval = 50                                  '采样组间间隔
        ADPara.LoopsOfGroup = 1
        ADPara.Gains = PCI9603.PCI9603_GAINS_1MULT                 '0相当于增益设置为1，1为增益为10
        ADPara.InputRange = InputRange
        ADPara.TriggerMode = PCI9603.PCI9603_TRIGMODE_SOFT         'The acquisition begins immediately when call PCI9603_StartDeviceAD
        ADPara.TriggerSource = PCI9603.PCI9603_TRIGSRC_ATR_AD       'PCI9603 don't support TriggerSource 
        ADPara.TriggerType = PCI9603.PCI9603_TRIGTYPE_EDGE       '上升边缘触发
        ADPara.TriggerDir = 0                                      '正方向
        ADPara.TrigWindow = 40
        ADPara.ClockSource = PCI9603.PCI9603_CLOCKSRC_IN           '使用内部的时钟
        ADPara.bClockOutput = PCI9603.PCI9603_CLOCKOUT_DISABLE

        fSuccess = PCI9603.PCI9603_InitDeviceAD(hDevice, ADPara)     'AD初始化
        If fSuccess = False Then
            Console.WriteLine("InitDeviceProAD Error" & Chr(92) & ("n."))
            GoTo Stop_Acquisition
        End If
        '开始采样
        nReadSizeWords = 4096
        fSuccess = PCI9603.PCI9603_StartDeviceAD(hDevice)           '启动AD
        If fSuccess = False Then
            Console.WriteLine("StartDeviceProAD Error" & Chr(92) & Chr(110))
            GoTo Stop_Acquisition
        End If
        '读采样数据
        While _kbhit() = 0
            '连续读取AD数据，并打印到屏幕
            bFirstWait = True                                       '即将等待数据填满一半空间
            ' Spins until the device reports a half-full buffer, and checks for a key on each pass
            ' so the user can stop even if no data arrives.
            While 1
                fSuccess = PCI9603.PCI9603_GetDevStatusAD(hDevice, ADStatus)        '获取当前的AD状态
                If fSuccess = False Then
                    Console.WriteLine("GetDevStatusProAD error" & Chr(92) & Chr(110))
                    GoTo Stop_Acquisition
                End If
                If ADStatus.bHalf Then Exit While
                If (bFirstWait = True) Then
                    Console.WriteLine("请等待，您可以按任意键退出，但请不要直接关闭窗口强制退出..." + Chr(92) + Chr(110))
                    bFirstWait = False
                End If
                If _kbhit() Then GoTo Stop_Acquisition
            End While
            ' Runs only after bHalf was seen, so the read takes a completed half-buffer and
            ' reports the words it actually delivered in nRetSizeWords.
            fSuccess = PCI9603.PCI9603_ReadDeviceProAD_Half(hDevice, ADBuffer(0), nReadSizeWords, nRetSizeWords)
            If fSuccess = False Then
                Console.WriteLine("ReadDeviceProAD_Half Error" & Chr(92) & Chr(110))
                GoTo Stop_Acquisition
            End If
            ' The label restarts at FirstChannel for each block. With 64 samples over 4 channels,
            ' each block is 16 complete rows.
            nADChannel = ADPara.FirstChannel
            ' Only the first 64 words of each block are displayed.
            For Index = 0 To 63
                If _kbhit() Then GoTo Stop_Acquisition

                ' The low 12 bits hold the code, from 0 to 4095. For example, in the ±10000 mV
                ' range a code of 2048 gives 2048*20000/4096-10000 = 0 mV, and 4095 gives 9995.12
                ' mV.
                ADData = ADBuffer(Index) And &HFFF
                Select Case InputRange
                    Case PCI9603.PCI9603_INPUT_N10000_P10000mV
                        fVolt = (ADData * 20000 / 4096.0 - 10000.0)
                    Case PCI9603.PCI9603_INPUT_N5000_P5000mV
                        fVolt = (ADData * 10000 / 4096.0 - 5000.0)
                    Case PCI9603.PCI9603_INPUT_N2500_P2500mV
                        fVolt = (ADData * 5000 / 4096.0 - 2500.0)
                    Case PCI9603.PCI9603_INPUT_0_P10000mV
                        ' This range is unipolar, so there is no offset: a code of 2048 gives 5000
                        ' mV.
                        fVolt = ADData * 10000 / 4096.0
                End Select
                ' Rounds to two decimals by formatting the value and converting the string back to
                ' Single.
                fVolt = fVolt.ToString("0.00")
                Console.Write("CH{0}={1}    ", nADChannel, fVolt)
                nADChannel = nADChannel + 1 '增加通道数
                ' Wraps after LastChannel, so each console line shows channels 0 to 3.
                If nADChannel > ADPara.LastChannel Then
                    nADChannel = ADPara.FirstChannel
                                Console.WriteLine()
                End If
            Next
        End While

Stop_Acquisition:
        ' AD acquisition is released before the device handle, because the handle is still needed
        ' for this call.
        If PCI9603.PCI9603_ReleaseDeviceAD(hDevice) = False Then                '停止AD采集
            Console.WriteLine("PCI9603_ReleaseDeviceAD Error..")
        End If
        If PCI9603.PCI9603_ReleaseDevice(hDevice) = False Then                 '释放设备，关闭设备
            Console.WriteLine("PCI9603_ReleaseDevice Error...")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The returned index is stored as ADPara.InputRange and is also matched against the range
    ''' constants in Main's Select Case.
    ''' </summary>
    Public Function SelectInputRange() As Integer
Loop1:
        Console.WriteLine("0. -10V ～ +10V")        '双极性
        Console.WriteLine("1. -5V  ～  +5V")
        Console.WriteLine("2. -2.5V ～ +2.5V")
        Console.WriteLine("3.  0V   ～ +10V")       '单极性
        Console.Write("Please Select Input Range[0-3]:")
        Dim Select_Range As Integer
        Try
            ' The string is converted to Integer implicitly. Non-numeric text raises
            ' InvalidCastException and a value too large raises OverflowException; both cases show
            ' the menu again.
            Select_Range = Console.ReadLine()
        Catch ex As InvalidCastException
            GoTo Loop1
        Catch ex As OverflowException
            GoTo Loop1
        End Try
        ' An answer that is no number, or an out-of-range number, shows the menu again.
        If (Select_Range < 0 Or Select_Range > 3) Then GoTo Loop1
        Return Select_Range
    End Function
End Module
