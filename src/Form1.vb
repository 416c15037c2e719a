''' <summary>
''' Drives one analog output channel of a PCI9603 card from a small panel. Output opens the card,
''' sets up five output segments, fills a shared word buffer with square-wave data, writes that data
''' to the card's RAM, enables the channel, software-triggers it and shows one status snapshot. Stop
''' disables and releases the channel, then releases the device. The handle and channel number are
''' kept in fields so that Stop and form closing act on what Output opened. The Stop button's
''' enabled state marks whether the card is currently held.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Handle returned by PCI9603_CreateDevice. Both Stop and the error paths in Output release it.
    ''' </summary>
    Private hDevice As Int32
    Private DeviceID As Int32
    Private bReturnStatus As Boolean
    Private nWriteOffsetWords As Int32
    Private nWriteSizeWords As Int32
    Private nRetSizeWords As Int32            ' Returned Value
    Private SegmentCount As Int32
    Private bResetDA As Boolean
    Private WaveType As Int32
    Private fTrigVolt As Double
    Private SegmentIdx As Int32
    Private Index As Int32

    Private DAPara As PCI9603_PARA_DA
    ''' <summary>
    ''' Holds 32 entries, but only the first five are assigned here. The rest keep zero sizes.
    ''' </summary>
    Private SegmentInfo(31) As PCI9603_SEGMENT_INFO

    Private DAStatus As PCI9603_STATUS_DA
    Private SegmentAddr As Int32
    ''' <summary>
    ''' Laid end to end, the five segments use words 0 through 27392 of this 65536-word buffer.
    ''' </summary>
    Private DABuffer(65536 - 1) As Int16
    Private OutputRange As Int32
    ''' <summary>
    ''' Read from the combo box on each Output click. Stop reuses it to address the same channel.
    ''' </summary>
    Private nDAChannel As Int32
    Private fDAVolt As Single
    Private nDAData As Int32

    '************************************************************************/
    '  Event:       Click about DA_OutPut...
    Private Sub Button_OutPut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OutPut.Click

        ' Output is locked until Stop, so a second click cannot open the card again while it is
        ' still held. A failure below that leaves no card held unlocks it again.
        Button_OutPut.Enabled = False
        Button_Stop.Enabled = True

        fTrigVolt = 1000.0
        nWriteOffsetWords = 0
        DeviceID = 0
        SegmentIdx = 0
        nDAChannel = 0
        SegmentCount = 1
        ' Resetting the handle first means a failed open leaves INVALID_HANDLE_VALUE, which the
        ' check below detects.
        hDevice = INVALID_HANDLE_VALUE

        ' ********** 1. Open the device
        hDevice = PCI9603_CreateDevice(DeviceID)

        If hDevice = INVALID_HANDLE_VALUE Then

            MsgBox("Create Device Error...")
            Button_OutPut.Enabled = True
            Button_Stop.Enabled = False
            Exit Sub
        End If

        ' ********** 2.Init Parameter
        ' AO parameter
        DAPara.OutputRange = PCI9603_OUTPUT_N10000_P10000mV
        DAPara.Frequency = 100000
        DAPara.LoopCount = 0
        DAPara.TriggerSource = PCI9603_TRIGSRC_SOFT_DA
        DAPara.TriggerMode = PCI9603_TRIGMODE_CONTINUOUS
        DAPara.TriggerDir = PCI9603_TRIGDIR_POSITIVE
        DAPara.ClockSource = PCI9603_CLOCKSRC_IN

        ' Segment sizes are 6400, 6400, 6400, 4096 and 4096, for a total of 27392 words. Their
        ' loop counts are 25, 25, 256, 5 and 5.
        SegmentCount = 5

        SegmentInfo(0).SegLoopCount = 25
        SegmentInfo(0).SegmentSize = 6400
        SegmentInfo(1).SegLoopCount = 25
        SegmentInfo(1).SegmentSize = 6400
        SegmentInfo(2).SegLoopCount = 256
        SegmentInfo(2).SegmentSize = 6400
        SegmentInfo(3).SegLoopCount = 5
        SegmentInfo(3).SegmentSize = 4096
        SegmentInfo(4).SegLoopCount = 5
        SegmentInfo(4).SegmentSize = 4096

        ' Load preselects index 0, so this always gives a channel index.
        nDAChannel = ComboBox_DACH.SelectedIndex
        bReturnStatus = PCI9603_InitDeviceDA(hDevice, _
                                             SegmentCount, _
                                             SegmentInfo(0), _
                                             DAPara, _
                                             nDAChannel)

        If (bReturnStatus = False) Then

            MsgBox("PCI9603_InitDeviceDA Error")
            ' The device is released on this failure so that the next Output click can open it
            ' again.
            PCI9603_ReleaseDevice(hDevice)
            Button_OutPut.Enabled = True
            Button_Stop.Enabled = False
            Exit Sub
        End If

        SegmentAddr = 0

        ' Fill the buffer with fixed data
        Dim bFlag As Boolean
        Dim Times, Addrs As Int32
        Times = 32
        bFlag = False
        ' The flag flips whenever the absolute address is a multiple of 32. This gives 32 words of
        ' &HFFF followed by 32 words of 0, repeating. bFlag starts False and address 0 is a
        ' multiple of 32, so the first block is &HFFF. The loop runs to SegmentSize inclusive, so
        ' it writes one word past the segment, and the next segment's loop overwrites that word as
        ' its own first word.
        For Addrs = 0 To SegmentInfo(0).SegmentSize

            If (Addrs Mod Times = 0) Then

                If Not bFlag Then
                    bFlag = True
                Else
                    bFlag = False
                End If

            End If

            If (bFlag) Then
                DABuffer(Addrs) = &HFFFS
            Else
                DABuffer(Addrs) = &H0S
            End If
        Next 'Addrs
        ' The second segment starts right after the first, at address 6400.
        SegmentAddr = SegmentInfo(0).SegmentSize

        ' Fill the buffer with fixed data
        Times = 32
        bFlag = False
        For Addrs = SegmentAddr To SegmentAddr + SegmentInfo(1).SegmentSize Step 1

            If (Addrs Mod Times = 0) Then

                If Not bFlag Then
                    bFlag = True
                Else
                    bFlag = False
                End If

            End If

            If (bFlag) Then
                DABuffer(Addrs) = &HFFFS
            Else
                DABuffer(Addrs) = &H0S
            End If
        Next 'Addrs

        ' The third segment starts at 12800.
        SegmentAddr = SegmentInfo(0).SegmentSize + SegmentInfo(1).SegmentSize

        ' Fill the buffer with fixed data
        Times = 32
        bFlag = False
        For Addrs = SegmentAddr To SegmentAddr + SegmentInfo(2).SegmentSize Step 1

            If (Addrs Mod Times = 0) Then
                If Not bFlag Then
                    bFlag = True
                Else
                    bFlag = False
                End If

            End If

            If (bFlag) Then
                DABuffer(Addrs) = &HFFFS
            Else
                DABuffer(Addrs) = &H0S
            End If
        Next 'Addrs

        ' The fourth segment starts at 19200.
        SegmentAddr = SegmentInfo(0).SegmentSize + SegmentInfo(1).SegmentSize + SegmentInfo(2).SegmentSize

        ' Fill the buffer with fixed data
        Times = 32
        bFlag = False
        For Addrs = SegmentAddr To SegmentAddr + SegmentInfo(3).SegmentSize Step 1

            If (Addrs Mod Times = 0) Then
                If Not bFlag Then
                    bFlag = True
                Else
                    bFlag = False
                End If

            End If

            If (bFlag = True) Then
                DABuffer(Addrs) = &HFFFS
            Else
                DABuffer(Addrs) = &H0S
            End If
        Next 'Addrs

        ' The fifth segment starts at 23296, which is 728 × 32. Every segment start is a multiple
        ' of 32, so each segment, with bFlag reset to False, also begins with a &HFFF block.
        SegmentAddr = SegmentInfo(0).SegmentSize + SegmentInfo(1).SegmentSize + _
                      SegmentInfo(2).SegmentSize + SegmentInfo(3).SegmentSize

        ' Fill the buffer with fixed data
        Times = 32
        bFlag = False
        ' This loop's last write lands at word 27392, well inside the buffer.
        For Addrs = SegmentAddr To SegmentAddr + SegmentInfo(4).SegmentSize Step 1

            If (Addrs Mod Times = 0) Then

                If Not bFlag Then
                    bFlag = True
                Else
                    bFlag = False
                End If

            End If

            If (bFlag) Then
                DABuffer(Addrs) = &HFFFS
            Else
                DABuffer(Addrs) = &H0S
            End If
        Next 'Addrs

        ' MsgBox is modal, so the write below starts only after the box is dismissed.
        MsgBox("It is writting data to RAM....\n")

        nWriteSizeWords = 0

        ' The sum covers indices 0 through SegmentCount, which is 5. Index 5 is never assigned and
        ' adds zero, so the total is 27392 words.
        For SegmentIdx = 0 To SegmentCount Step 1

            nWriteSizeWords = nWriteSizeWords + SegmentInfo(SegmentIdx).SegmentSize

        Next

        ' The whole buffer sequence goes to the card in one call, starting at offset 0 of both the
        ' buffer and the card.
        bReturnStatus = PCI9603_WriteDeviceBulkDA(hDevice, _
                                                  DABuffer(0), _
                                                  0, _
                                                  nWriteSizeWords, _
                                                  nRetSizeWords, _
                                                  nDAChannel)

        If (bReturnStatus = False) Then

            MsgBox("WriteDeviceBulkDA Error!")
            PCI9603_ReleaseDevice(hDevice)
            Button_OutPut.Enabled = True
            Button_Stop.Enabled = False
            Exit Sub
        End If

        ' ********** Enable that card
        bReturnStatus = PCI9603_EnableDeviceDA(hDevice, _
                                               nDAChannel)
        ' A failed enable only shows a message. The trigger and the status read below still run.
        If (bReturnStatus = False) Then

            MsgBox("EnableDeviceDA Error!")
        End If

        ' ********** Set Trigger source
        PCI9603_SetDeviceTrigDA(hDevice, _
                                False, _
                                nDAChannel)

        ' ********** Get all kinds of Information
        PCI9603_GetDevStatusDA(hDevice, _
                               DAStatus, _
                               nDAChannel)

        ' These fields are read once, right after the software trigger. Nothing in this form
        ' refreshes them later.
        TextBox_CurSegNum.Text = DAStatus.nCurSegNum
        TextBox_CurSegAddr.Text = DAStatus.nCurSegAddr
        TextBox_LoopCount.Text = DAStatus.nCurLoopCount
        TextBox_SegLoopCount.Text = DAStatus.nCurSegLoopCount
        TextBox_TrigFlag.Text = DAStatus.bTrigFlag
    End Sub

    '************************************************************************/
    '  Event:       Click about stop DA
    '
    Private Sub Button_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Stop.Click

        ' The buttons are restored first, so Output becomes clickable again even if a release call
        ' below fails.
        Button_OutPut.Enabled = True
        Button_Stop.Enabled = False

        ' Teardown runs in reverse order of setup: disable output, release the channel's DA
        ' resources, then close the device handle opened by the last Output.
        PCI9603_DisableDeviceDA(hDevice, nDAChannel)

        bReturnStatus = PCI9603_ReleaseDeviceDA(hDevice, nDAChannel)
        If bReturnStatus = False Then

            MsgBox("PCI9603_ReleaseDeviceDA Error!")
        End If

        PCI9603_ReleaseDevice(hDevice)
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Closing the panel while the card is held releases it as Stop does.
        If Button_Stop.Enabled Then Button_Stop_Click(sender, e)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only Output starts enabled, because no card is held when the form loads.
        ComboBox_DACH.SelectedIndex = 0
        Button_OutPut.Enabled = True
        Button_Stop.Enabled = False

    End Sub
End Class
