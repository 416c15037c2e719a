''' <summary>
''' The DA panel as its start creates it, on the stand-in card: buttons are clicked, and each modal
''' message box is closed and its text recorded.
''' </summary>
Public Class DATests

    ''' <summary>
    ''' Clicks while a 20 ms timer looks for modal forms, reads each one's private msgbox_text by
    ''' reflection and closes it, so a box opened during the click cannot stall the test; returns
    ''' the texts in the order found, empty if none showed.
    ''' </summary>
    Private Shared Function Click(button As Button) As List(Of String)
        Dim texts As New List(Of String)
        Using closer As New Timer With {.Interval = 20}
            AddHandler closer.Tick,
                Sub()
                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                        texts.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                        box.Close()
                    Next
                End Sub
            closer.Start()
            button.PerformClick()
        End Using
        Return texts
    End Function

    ''' <summary>
    ''' The panel is shown, not only constructed, so any Load handler runs before buttons are
    ''' clicked.
    ''' </summary>
    Private Shared Function ShownPanel() As Form1
        Dim panel As New Form1()
        panel.Show()
        Return panel
    End Function

    <Fact>
    Public Sub OutputPlaysTheSquareWaveOnTheChosenChannel()
        Using panel = ShownPanel()
            panel.ComboBox_DACH.SelectedIndex = 1
            Assert.Equal({"It is writting data to RAM....\n"}, Click(panel.Button_OutPut))

            Assert.Equal({"0", "0", "1"}, {panel.TextBox_CurSegNum.Text, panel.TextBox_CurSegAddr.Text, panel.TextBox_TrigFlag.Text})
            Assert.False(panel.Button_OutPut.Enabled)
            Assert.True(panel.Button_Stop.Enabled)
            ' 27392 samples is the total of the five segments built below: 3 × 6400 + 2 × 4096 =
            ' 19200 + 8192.
            Dim ram(27391) As Short, read As Integer
            ' hDevice is private, so reflection reads it to fetch the card's DA memory directly.
            Dim hDevice = GetType(Form1).GetField("hDevice", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(panel)
            Assert.True(PCI9603.PCI9603_ReadDeviceBulkDA(hDevice, ram(0), 0, 27392, read, 1))
            Assert.Equal(27392, read)
            Dim expected As New List(Of Short)
            For Each size In {6400, 6400, 6400, 4096, 4096}
                ' Square wave of period 64: i \ 32 even gives &HFFF, odd gives 0; e.g. i = 40
                ' gives 1, so 0.
                expected.AddRange(Enumerable.Range(0, size).Select(Function(i) If((i \ 32) Mod 2 = 0, &HFFFS, 0S)))
            Next
            Assert.Equal(expected, ram)
            Click(panel.Button_Stop)
        End Using
    End Sub

    <Fact>
    Public Sub StopReleasesTheCard()
        Using panel = ShownPanel()
            Click(panel.Button_OutPut)
            Assert.Empty(Click(panel.Button_Stop))

            Assert.True(panel.Button_OutPut.Enabled)
            Assert.False(panel.Button_Stop.Enabled)
            ' A second Output after Stop must not fail to create the device again.
            Assert.DoesNotContain("Create Device Error...", Click(panel.Button_OutPut))
            Click(panel.Button_Stop)
        End Using
    End Sub

    <Fact>
    Public Sub AChannelNotInTheListFailsInit()
        Using panel = ShownPanel()
            ' With no item selected, the typed 7 is the only channel value shown; init is expected
            ' to reject it and leave the buttons unchanged.
            panel.ComboBox_DACH.SelectedIndex = -1
            panel.ComboBox_DACH.Text = "7"
            Assert.Equal({"PCI9603_InitDeviceDA Error"}, Click(panel.Button_OutPut))
            Assert.True(panel.Button_OutPut.Enabled)
            Assert.False(panel.Button_Stop.Enabled)
        End Using
    End Sub
End Class
