Imports System.Diagnostics
Imports System.Drawing
Imports System.Reflection

' One test a feature, driven through the window as a user drives it.
<Collection("Program")>
Public Class FeatureTests

    <Fact>
    Public Sub Start_ShowsThreeTabsAndTheStandInPort()
        Assert.Equal("XBEE GPIO GUI", Read(Function() F.Text))
        Assert.Equal(3, Read(Function() F.TabControl1.TabCount))
        Assert.Contains(PORT, Read(Function() F.ComPortsBox.Items.Cast(Of String)().ToArray()))
    End Sub

    <Fact>
    Public Sub RefreshPortList_RereadsThePortsAndKeepsTheSelection()
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage1
                ' This name matches no real port, so its absence after the click shows that the
                ' list was rebuilt rather than appended to. Selecting PORT first checks that the
                ' selection survives the rebuild.
                F.ComPortsBox.Items.Add("/dev/ttyGONE")
                F.ComPortsBox.SelectedItem = PORT
                F.RefreshPortListButton.PerformClick()
            End Sub)
        Assert.DoesNotContain("/dev/ttyGONE", Read(Function() F.ComPortsBox.Items.Cast(Of String)().ToArray()))
        Assert.Equal(PORT, Read(Function() F.ComPortsBox.SelectedItem))
    End Sub

    <Fact>
    Public Sub OpenComPort_FillsTheRadioParameters()
        OpenPort()
        ' The label and the NoMoreNodes text are awaited together so the AT answers behind the
        ' fields below have arrived before they are read.
        Assert.True(WaitFor(Function() F.debugbox.Text = PORT & " - Radio Found" AndAlso F.MsgWindow.Text.Contains(NoMoreNodes)))
        Assert.Equal({"0x2141", "0x1946", "ZB", "Ember", "Coordinator", "15", "00-00-12-34-AB-CD-00-42", "STAND-IN COORD"},
                     Read(Function() {F.VRinfo.Text, F.HVinfo.Text, F.NetworkProtocolInfo.Text, F.ChipsetInfo.Text,
                                      F.DeviceTypeXBeeUSBInfo.Text, F.CHinfo.Text, F.OPinfo.Text, F.NIinfo.Text}))
    End Sub

    <Fact>
    Public Sub CloseComPort_ClearsTheRadioFieldsAndTheDevices()
        ' Discovering first gives the close both devices and radio fields to clear.
        Discover()
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage1
                F.PortCloseButton.PerformClick()
            End Sub)
        Assert.False(Read(Function() F.SelectedSerialPort.IsOpen))
        Assert.Equal(0, Read(Function() F.TargetSelBox.Items.Count))
        Assert.All(Read(Function() {F.VRinfo.Text, F.HVinfo.Text, F.ChipsetInfo.Text, F.NIinfo.Text, F.OPinfo.Text}),
                   Sub(t) Assert.Equal("", t))
    End Sub

    <Fact>
    Public Sub SendDiscovery_ListsEveryNode()
        Discover()
        ' Each entry joins SH and SL as eight bytes: 0x0013A200 and 0x40A1B2C3 give
        ' 00-13-A2-00-40-A1-B2-C3.
        Assert.Equal({"MY = 1A2B,  IEEE = 00-13-A2-00-40-A1-B2-C3,  NI = GPIO BOARD",
                      "MY = 3C4D,  IEEE = 00-13-A2-00-40-D5-E6-F7,  NI = PLAIN NODE"},
                     Read(Function() F.TargetSelBox.Items.Cast(Of String)().ToArray()))
    End Sub

    <Fact>
    Public Sub NetworkReset_ClearsTheListThenListsTheJoiningNodes()
        Discover()
        Run(Sub()
                ' The stale entry shows that the reset empties the list before the join messages
                ' refill it. Clearing the message window makes the counts below cover only this
                ' reset.
                F.TargetSelBox.Items.Add("stale")
                F.MsgWindow.Clear()
                F.NetReset.PerformClick()
            End Sub)
        Assert.True(WaitFor(Function() F.TargetSelBox.Items.Count = 2 AndAlso Not F.TargetSelBox.Items.Contains("stale")))
        Assert.Contains("Status = Coordinator Started", Messages())
        Assert.Equal(2, Count(Messages(), "Received Join Message"))
    End Sub

    <Fact>
    Public Sub SelectDevice_ShowsItsInfoAndEveryPin()
        SelectGpioNode()
        ' Router follows from device type 1 of the GPIO node's ND entry.
        Assert.Equal({"GPIO BOARD", "Router", "1A2B", "00-13-A2-00-40-A1-B2-C3"},
                     Read(Function() {F.DeviceName.Text, F.TypeLabel.Text, F.NetworkAddressLabel.Text, F.MACAddressLabel.Text}))
        ' These come from the cluster 0x40 reply: protocol version 1, 9 pins, manufacturer 0x101E,
        ' board 0xB100, and firmware 0x0102, shown as v01.02.
        Assert.Equal({"Yes", "1", "0x101E", "0xB100", "BL4S100", "v01.02", "9"},
                     Read(Function() {F.GPIOEnabledText.Text, F.ProtocolVersionText.Text, F.ManufacturerText.Text,
                                      F.DeviceTypeText.Text, F.DeviceNameText.Text, F.FirmwareVersionText.Text, F.IOCountText.Text}))
        ' The counts add up to the nine pins: digital input 0x81; digital outputs 0x01, 0x10, 0x11
        ' and 0x12; analog input 0xA3; analog output 0x20; switch 0x82; LED 0x02.
        Assert.Equal({"Digital In (1)", "Digital Out (4)", "Analog In (1)", "Analog Out (1)", "Switches (1)", "LEDs (1)"},
                     Read(Function() {F.GPIODigInTab.Text, F.GPIODigOutTab.Text, F.GPIOAnaInTab.Text, F.GPIOAnaOutTab.Text,
                                      F.GPIOSwitchTab.Text, F.GPIOLEDTab.Text}))
        Assert.True(Count(Messages(), "Received GPIO Name message:") > 1)
        ' Digital Input 0 holds 1 and shows as HIGH; Analog Input 0 has units V and a 0 to 10
        ' range.
        Assert.Equal("HIGH", Row(F.DigInTable, "Digital Input 0")(1).Text)
        Assert.Equal("0.00 to 10.00V", Row(F.AnaInTable, "Analog Input 0")(2).Text)
    End Sub

    <Fact>
    Public Sub SelectDevice_WithoutGpioServer_ShowsNo()
        Discover()
        Run(Sub() F.TargetSelBox.SelectedIndex = 1)
        Assert.Equal("checking...", Read(Function() F.GPIOEnabledText.Text))
        Assert.True(WaitFor(Function() F.GPIOEnabledText.Text = "No"))
        Assert.True(Read(Function() F.TargetSelBox.Enabled))
    End Sub

    <Fact>
    Public Sub SendPing_ShowsThePongThenTheButtonAgain()
        Discover()
        Run(Sub()
                F.TargetSelBox.SelectedIndex = 1
                F.SendPing.PerformClick()
            End Sub)
        Assert.True(WaitFor(Function() F.SendPing.Text Like "Pong in *ms"))
        Assert.True(WaitFor(Function() F.SendPing.Text = "Send Ping" AndAlso F.SendPing.Enabled, 5000))
    End Sub

    <Fact>
    Public Sub UpdateButton_RefreshesAnInput()
        SelectGpioNode()
        For Each Pin In {Tuple.Create(F.GPIODigInTab, F.DigInTable, "Digital Input 0", "HIGH"),
                         Tuple.Create(F.GPIOSwitchTab, F.SwitchTable, "Door Switch", "Open"),
                         Tuple.Create(F.GPIOAnaInTab, F.AnaInTable, "Analog Input 0", "3.30")}
            ShowPins(Pin.Item1)
            Dim Cells As Control() = Row(Pin.Item2, Pin.Item3)
            Run(Sub()
                    Cells(1).Text = "?"
                    DirectCast(Cells.Last(), Button).PerformClick()
                End Sub)
            Assert.True(WaitFor(Function() Cells(1).Text = Pin.Item4), Pin.Item3)
        Next
    End Sub

    <Fact>
    Public Sub DigitalOutput_WritesTheOtherValue()
        SelectGpioNode()
        ShowPins(F.GPIODigOutTab)
        Dim Cells As Control() = Row(F.DigOutTable, "Relay Output A")
        Dim Before As String = Read(Function() Cells(1).Text)
        Dim Other As String = If(Before = "LOW", "HIGH", "LOW")
        Assert.Equal("Set " & Other, Read(Function() Cells(2).Text))
        Run(Sub() DirectCast(Cells(2), Button).PerformClick())
        ' The row flips at once, before any reply, and the button then offers the old value.
        Assert.Equal({Other, "Set " & Before}, Read(Function() {Cells(1).Text, Cells(2).Text}))
        Assert.True(WaitFor(Function() F.MsgWindow.Text.Contains("name = Relay Output A Successfully written.") AndAlso Cells(2).Enabled))
        Run(Sub()
                Cells(1).Text = "?"
                F.SelectedInfo.SendReadsReq()
            End Sub)
        Assert.True(WaitFor(Function() Cells(1).Text = Other))
    End Sub

    <Fact>
    Public Sub TriStateOutput_OffersTheTwoOtherStates()
        SelectGpioNode()
        ShowPins(F.GPIODigOutTab)
        ' The board has exactly one tri-state pin (type 0x12), so Single holds.
        Dim Pin As TriOutInfo = Read(Function() F.SelectedInfo.GPIOPins.OfType(Of TriOutInfo)().Single())
        Dim States As String() = {"LOW", "HIGH", "TRI"}
        Dim Offered As String() = Read(Function() {Pin.SetButton1.Text, Pin.SetButton2.Text})
        ' The two buttons must offer exactly the two states not shown. Sorting makes the check
        ' independent of which button carries which state.
        Assert.Equal(States.Except({Read(Function() Pin.ValueText())}).Select(Function(s) "Set " & s).OrderBy(Function(s) s),
                     Offered.OrderBy(Function(s) s))
        Run(Sub() Pin.SetButton1.PerformClick())
        Dim Target As String = Offered(0).Substring(4)
        Assert.True(WaitFor(Function() F.MsgWindow.Text.Contains("Tri-State Line Successfully written.") AndAlso Pin.SetButton1.Enabled))
        Assert.Equal(Target, Read(Function() Pin.ValueText()))
        Assert.DoesNotContain("Set " & Target, Read(Function() {Pin.SetButton1.Text, Pin.SetButton2.Text}))
    End Sub

    <Fact>
    Public Sub AnalogOutput_WritesTheTypedNumber()
        SelectGpioNode()
        ShowPins(F.GPIOAnaOutTab)
        HideErrors()
        Dim Cells As Control() = Row(F.AnaOutTable, "Analog Output 0")
        Dim Press = Sub(Text As String)
                        Run(Sub()
                                Cells(3).Text = Text
                                DirectCast(Cells(4), Button).PerformClick()
                            End Sub)
                    End Sub
        Assert.Equal("0.00 to 10.00V", Read(Function() Cells(2).Text))
        Run(Sub() F.MsgWindow.Clear())
        ' Empty text sends nothing, and abc fails conversion locally before any write is sent.
        Press("")
        Assert.DoesNotContain("Sending Write Message", Messages())
        Press("abc")
        Assert.Equal({"Error: Converting ""abc"" to a number."}, Errors())
        Press("7.5")
        Assert.Equal("7.50", Read(Function() Cells(1).Text))
        Assert.True(WaitFor(Function() F.MsgWindow.Text.Contains("Analog Output 0 Successfully written.") AndAlso Cells(4).Enabled))
        Press("20")
        Assert.True(WaitFor(Function() Errors().Contains("Error: Write to Index = 5, name = Analog Output 0 was out of range")))
        Assert.True(WaitFor(Function() Cells(1).Text = "7.50" AndAlso Cells(4).Enabled))
    End Sub

    <Fact>
    Public Sub AutoUpdates_ReadTheInputsEverySecond()
        SelectGpioNode()
        HideErrors()
        Dim Cells As Control() = Row(F.DigInTable, "Digital Input 0")
        Run(Sub()
                F.GPIOTabs.SelectedTab = F.GPIOInfoTab
                F.AutoUpdateCheckBox.Checked = True
                Cells(1).Text = "?"
            End Sub)
        ' The 3000 wait allows more than one update cycle for the cleared cell to be refilled.
        Assert.True(WaitFor(Function() Cells(1).Text = "HIGH", 3000))
        ' Errors arriving while the dialog is open turn it off.
        Run(Sub()
                F.DisplayError("first")
                F.DisplayError("second")
            End Sub)
        Assert.False(Read(Function() F.AutoUpdateCheckBox.Checked))
        Assert.Equal("Multiple Errors: Disabling Auto Updates", Read(Function() Dialog().StatusLabel.Text))
        ' A reset unchecks it.
        Run(Sub() F.AutoUpdateCheckBox.Checked = True)
        Discover()
        Assert.False(Read(Function() F.AutoUpdateCheckBox.Checked))
    End Sub

    <Fact>
    Public Sub MessageWindow_ColoursLogsAndClears()
        EnsureOpen()
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage3
                F.ClearButton.PerformClick()
            End Sub)
        Assert.Equal("", Messages())
        Discover()
        HideErrors()
        ' The user pages up in the window (a Page Up key press as the window receives it); later
        ' messages still append at the end.
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage3
                ' &H100 is WM_KEYDOWN. WndProc is protected, so it is called through reflection to
                ' deliver the key as the control would receive it.
                Dim PageUp As Message = Message.Create(F.MsgWindow.Handle, &H100, New IntPtr(Keys.PageUp), IntPtr.Zero)
                GetType(RichTextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.MsgWindow, New Object() {PageUp})
            End Sub)
        Run(Sub() F.DisplayError("shown in red", True))
        Assert.EndsWith(">>> shown in red <<<" & Environment.NewLine, Messages())
        ' ColourOf selects the first occurrence of the text, so each check reads the colour of the
        ' earliest matching line.
        Dim ColourOf = Function(Text As String) Read(Function()
                                                         F.MsgWindow.Select(F.MsgWindow.Text.IndexOf(Text), Text.Length)
                                                         Return F.MsgWindow.SelectionColor
                                                     End Function)
        Assert.Equal(Color.Green, ColourOf("-----Msg Txd"))
        Assert.Equal(Color.Blue, ColourOf("-----Msg Rxd"))
        Assert.Equal(Color.Black, ColourOf("Received AT Response"))
        Assert.Equal(Color.Red, ColourOf(">>> shown in red <<<"))
        Run(Sub()
                ' A message given while logging is off is dropped, not held: turning logging back
                ' on does not bring it back.
                F.EnableMessages.Checked = False
                F.DisplayMessage("not logged")
                F.EnableMessages.Checked = True
            End Sub)
        Assert.DoesNotContain("not logged", Messages())
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage3
                F.ClearButton.PerformClick()
            End Sub)
        Assert.Equal("", Messages())
    End Sub

    <Fact>
    Public Sub ErrorDialog_ListsErrorsAndShowsAgainAfterClosing()
        HideErrors()
        Run(Sub()
                F.DisplayError("one")
                F.DisplayError("two")
            End Sub)
        ' Errors are listed in arrival order. Closing the dialog empties the list, so the next
        ' error starts a fresh one.
        Assert.Equal({"one", "two"}, Errors())
        Run(Sub() Dialog().Close())
        Assert.Empty(Errors())
        Run(Sub() F.DisplayError("three"))
        Assert.Equal({"three"}, Errors())
    End Sub
End Class
