Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports System.Threading

' The rules, branches and error paths that the features rest on.
<Collection("Program")>
Public Class RuleTests

    ' An ND entry, also the payload of a join message: MY, SH, SL, NI, parent, type, status,
    ' profile, manufacturer.
    Private Function NodeEntry(ByVal MY As Integer, ByVal SL As Byte, ByVal NI As String) As Byte()
        ' Lays out MY as two big-endian bytes, the high serial bytes 00 00 00 01, the low serial
        ' bytes 00 00 00 SL, and NI with a zero terminator, followed by fixed fields.
        ' NodeEntry(&H5555, 2, "EXTRA") therefore lists as IEEE 00-00-00-01-00-00-00-02 below.
        Return Bytes(MY >> 8, MY And 255, 0, 0, 0, 1, 0, 0, 0, SL, NI, 0, &HFF, &HFE, 1, 0, &HC1, 5, &H10, &H1E)
    End Function

    Private Function Join(ByVal MY As Integer, ByVal SL As Byte, ByVal Payload() As Byte) As Byte()
        ' The address bytes match a NodeEntry with the same MY and SL, so the join refers to that
        ' node; the payload follows the fixed header bytes.
        Return Frame(Bytes(&H91, 0, 0, 0, 1, 0, 0, 0, SL, MY >> 8, MY And 255, &HE8, &HE8, 0, &H95, &HC1, 5, 2, Payload))
    End Function

    Private Function Items() As String()
        Return Read(Function() F.TargetSelBox.Items.Cast(Of String)().ToArray())
    End Function

    ''' <summary>
    ''' Walks three branches in turn: no port selected, then a terminal that never answers, then the
    ''' radio's port.
    ''' </summary>
    <Fact>
    Public Sub OpenComPort_WithoutPortOrRadio_ReportsItThenFindsTheRadio()
        HideErrors()
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage1
                F.ComPortsBox.SelectedIndex = -1
                F.TestCom.PerformClick()
            End Sub)
        ' Only this error shows because HideErrors ran first.
        Assert.Equal({"Select a serial port"}, Errors())
        Const SILENT As String = "/dev/ttyUSB8"
        ' The spawned process creates a pseudo-terminal linked at SILENT whose other end only
        ' sleeps, so nothing ever answers on it.
        Using NoRadio As Process = Process.Start("socat", "PTY,link=" & SILENT & ",raw,echo=0 EXEC:""sleep 60""")
            Try
                ' Waits up to 5 s for the link to exist before opening it.
                Assert.True(SpinWait.SpinUntil(Function() IO.File.Exists(SILENT), 5000))
                OpenPort(SILENT)
                ' Right after opening, debugbox shows just the port name; the timeout text must
                ' follow within 3 s.
                Assert.Equal(SILENT, Read(Function() F.debugbox.Text))
                Assert.True(WaitFor(Function() F.debugbox.Text = SILENT & " - Timeout", 3000))
                ' The read thread leaves the silent port, so the radio's port opened next is found.
                OpenPort()
                Assert.True(WaitFor(Function() F.debugbox.Text = PORT & " - Radio Found" AndAlso F.MsgWindow.Text.Contains(NoMoreNodes)), Diag())
            Finally
                ' Kill and Delete run even when an assert fails, so the link does not outlive the
                ' test.
                NoRadio.Kill()
                IO.File.Delete(SILENT)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SendPing_WithNoAnswer_ShowsTimeout()
        Discover()
        HideErrors()
        ' Adds a third node at index 2, after the two discovered ones; the test expects a ping to
        ' it to fail.
        Feed(AtFrame("ND", NodeEntry(&H7777, 9, "UNREACHABLE")))
        Run(Sub()
                F.TargetSelBox.SelectedIndex = 2
                F.SendPing.PerformClick()
            End Sub)
        Assert.True(WaitFor(Function() F.SendPing.Text = "Timeout!", 7000))
        Assert.Contains("Delivery Status = Error: Address Not Found", Errors())
    End Sub

    <Fact>
    Public Sub ReceiveParser_JoinsSplitFrames_IgnoresBadChecksumsAndStrayBytes()
        EnsureOpen()
        HideErrors()
        Dim Good As Byte() = AtFrame("NI", "SPLIT")
        ' The first chunk ends after five bytes, inside the frame, so the parser must keep it
        ' until the rest arrives.
        Feed(Good.Take(5).ToArray(), Good.Skip(5).ToArray())
        Assert.Equal("SPLIT", Read(Function() F.NIinfo.Text))
        Dim Bad As Byte() = AtFrame("NI", "BAD")
        ' Flipping the checksum's low bit makes the frame fail its check.
        Bad(Bad.Length - 1) = CByte(Bad.Last() Xor 1)
        ' The stray bytes 1 and 2 come before the frame start, and each is reported and dropped.
        Feed(Bytes(1, 2, Bad))
        ' NIinfo keeps the value from the good frame.
        Assert.Equal("SPLIT", Read(Function() F.NIinfo.Text))
        Assert.Equal({"Disregarding Byte = 1", "Disregarding Byte = 2", "Error: Bad checksum, message being ignored."}, Errors())
    End Sub

    <Fact>
    Public Sub AtResponses_DecodeHardwareFirmwareAndNodes()
        Discover()
        ' Each pair holds the first HV value byte and the chipset name shown for it; 0x2B has no
        ' entry and shows "Unknown".
        For Each c In {(&H17, "Freescale"), (&H18, "Freescale Pro"), (&H19, "Ember"), (&H1A, "Ember Pro"), (&H2B, "Unknown")}
            Feed(AtFrame("HV", c.Item1, 5))
            Assert.Equal(c.Item2, Read(Function() F.ChipsetInfo.Text))
        Next
        ' Each case holds the first VR byte, then the protocol, device type and ZB_MAX_DATA_SIZE
        ' that the asserts expect it to set.
        For Each c In {(&H11, "ZNET 2.5", "Coordinator", 72), (&H23, "ZB", "Router", 80), (&H19, "ZNET 2.5", "End Device", 72),
                       (&H25, "ZB", "Unknown", 80), (&H31, "Unknown", "Coordinator", 80)}
            Feed(AtFrame("VR", c.Item1, &H41))
            Assert.Equal({c.Item2, c.Item3, CStr(c.Item4)},
                         Read(Function() {F.NetworkProtocolInfo.Text, F.DeviceTypeXBeeUSBInfo.Text, CStr(F.ZB_MAX_DATA_SIZE)}))
        Next
        HideErrors()
        Feed(AtFrame("VR", &H21, &H20))
        Assert.Equal({"Use SW version 1x21 or higher"}, Errors())

        ' A new node is added; a join from the same address replaces its entry in place.
        Feed(AtFrame("ND", NodeEntry(&H5555, 2, "EXTRA")))
        Assert.Equal("MY = 5555,  IEEE = 00-00-00-01-00-00-00-02,  NI = EXTRA", Items()(2))
        ' Same SL, and so the same IEEE address, with a new MY: the entry at index 2 is rewritten
        ' and no new entry appears.
        Feed(Join(&H6666, 2, NodeEntry(&H6666, 2, "EXTRA")))
        Assert.Equal({"MY = 6666,  IEEE = 00-00-00-01-00-00-00-02,  NI = EXTRA"}, Items().Skip(2))
        Run(Sub() F.MsgWindow.Clear())
        ' A three-byte payload is too short for a node entry; it is reported in the message window
        ' and the list stays at three.
        Feed(Join(&H6666, 2, Bytes(1, 2, 3)))
        Assert.Contains("Error: Join Message missing bytes", Messages())
        Assert.Equal(3, Items().Length)
    End Sub

    ''' <summary>
    ''' Clears the dialog first so the returned errors are only those this call raised, and asserts
    ''' that ParseGPIO accepted the cluster.
    ''' </summary>
    Private Function Parse(ByVal Info As GPIOInfo, ByVal Cluster As UShort, ByVal Data() As Byte) As String()
        HideErrors()
        Run(Sub() Assert.True(Info.ParseGPIO(Cluster, Data, CUShort(Data.Length))))
        Return Errors()
    End Function

    <Fact>
    Public Sub GpioParsers_HandleShortUnknownAndInvalidRecords()
        Discover()      ' no node selected: requests that parsing triggers are not sent
        Dim Info As New GPIOInfo
        ' A three-byte info message is too short.
        Assert.Equal({"Error: Not enough bytes in info message."}, Parse(Info, GPIOInfo.GPIO_CLUST_INFO, Bytes(1, 5, 0)))
        ' An unknown cluster makes ParseGPIO return False.
        Assert.False(Read(Function() Info.ParseGPIO(&H45, Bytes(0), 1)))
        Run(Sub()
                ' Sets up five empty pins by hand; the timer has due time and period -1, so it
                ' never fires.
                Info.Reset()
                Info.IOCount = 5
                ReDim Info.GPIOPins(4)
                Info.NameTimer = New Timer(Sub(s) Return, Nothing, -1, -1)
            End Sub)

        ' Names: an invalid record has no name, an unknown type gets no pin, an index past the count is refused.
        Assert.Equal({"Error: Not enough bytes in name message."}, Parse(Info, GPIOInfo.GPIO_CLUST_NAME, Bytes(4, &H81, 10, "ab")))
        ' After the two leading bytes come the records: index 4 has an unknown type, index 9 is
        ' past IOCount 5, and indexes 0 to 3 get the pin classes asserted below.
        Assert.Equal({"Error: Index (9) out of Range."},
                     Parse(Info, GPIOInfo.GPIO_CLUST_NAME, Bytes(0, &HFF, 4, &H33, 1, "u", 9, &H81, 1, "v", 0, &HA3, 1, "a",
                                                                1, &H81, 1, "d", 2, &H1, 1, "o", 3, &H12, 1, "t")))
        ' Index 4 stays Nothing because its type was unknown.
        Assert.Equal({"AnaInfo", "DigInfo", "DigOutInfo", "TriOutInfo", Nothing},
                     Info.GPIOPins.Select(Function(p) If(p Is Nothing, Nothing, p.GetType().Name)))

        ' Ranges: no range, not analog, units with limits, units alone, too short.
        Dim Analog As AnaInfo = DirectCast(Info.GPIOPins(0), AnaInfo)
        ' Each case holds the record bytes, the label text after parsing and the joined errors;
        ' the last, too-short case leaves the label at "mA" from the case before.
        For Each c In {(Bytes(0, 0), "No Range", ""),
                       (Bytes(0, 255), "Error", "Error: Index = 0, name = a isn't an analog I/O"),
                       (Bytes(0, &H81, "V", 1.0F, 5.0F), "1.00 to 5.00V", ""),
                       (Bytes(0, &H2, "mA"), "mA", ""),
                       (Bytes(0, &H83, "V"), "mA", "Not enough bytes in range message.")}
            Assert.Equal(c.Item3, String.Join("|", Parse(Info, GPIOInfo.GPIO_CLUST_ANA_RANGE, c.Item1)))
            Assert.Equal(c.Item2, Read(Function() Analog.RangeLabel.Text))
        Next

        ' Reads: a type that does not match is reported and still read; a short value is refused.
        Assert.Equal({"Error: Type mismatch for Index 1, name = d"}, Parse(Info, GPIOInfo.GPIO_CLUST_READ, Bytes(1, &H82, 1)))
        Assert.Equal("HIGH", Info.GPIOPins(1).ValueText())
        Assert.Equal({"Not enough bytes in read message."}, Parse(Info, GPIOInfo.GPIO_CLUST_READ, Bytes(0, &HA3, 1)))

        ' Writes: each status, a failure leading to a re-read.
        Run(Sub() F.MsgWindow.Clear())
        ' Status 0 is a success, reported in the message window and not in the dialog.
        Assert.Empty(Parse(Info, GPIOInfo.GPIO_CLUST_WRITE, Bytes(2, 0)))
        Assert.Contains("Index = 2, name = o Successfully written.", Messages())
        For Each c In {(&HF0, "Error: Index = 2, name = o is Disabled."),
                       (&HF1, "Error: Write to Index = 2, name = o is of a bad type."),
                       (&HF2, "Error: Write to Index = 2, name = o was out of range"),
                       (&HFF, "Error: Write to invalid index = 2")}
            Assert.Equal({c.Item2}, Parse(Info, GPIOInfo.GPIO_CLUST_WRITE, Bytes(2, c.Item1)))
            Assert.True(Info.GPIOPins(2).EnableWritesOnRead)
        Next
    End Sub

    ''' <summary>
    ''' Test subclass that reaches GetOtherDigValue by setting the inherited Value first.
    ''' </summary>
    Private Class Output
        Inherits DigOutInfo
        Public Sub New(ByVal Type As Byte)
            MyBase.New(0, "out", Type)
        End Sub
        Public Function Other(ByVal Current As Byte) As Byte
            Value = Current
            Return GetOtherDigValue()
        End Function
    End Class

    <Fact>
    Public Sub DigitalOutputs_OfferTheOtherValidValue()
        HideErrors()
        ' Each case holds the pin type, the current value and the value offered; e.g. type 16
        ' swaps 0 and 2, while 255 marks a value or type with no other value, and that case is
        ' reported.
        For Each c In {(1, 0, 1), (2, 1, 0), (16, 0, 2), (16, 2, 0), (17, 1, 2), (17, 2, 1), (16, 1, 255), (18, 0, 255)}
            Assert.Equal(CByte(c.Item3), Read(Function() New Output(CByte(c.Item1)).Other(CByte(c.Item2))))
        Next
        Assert.Equal({"Error: unrecognized value(1) for out type = Sink Out", "Error: unrecognized type(18) in GetOtherDigValue."}, Errors())

        Dim Tri As New TriOutInfo(0, "tri", &H12)
        Run(Sub() Tri.AddRowToTable())
        ' The two buttons offer the two states other than the one read; e.g. a read of 1 offers
        ' LOW and TRI.
        For Each c In {(0, "Set TRI", "Set HIGH"), (1, "Set LOW", "Set TRI"), (2, "Set LOW", "Set HIGH")}
            Assert.Equal({c.Item2, c.Item3}, Read(Function()
                                                      Tri.ParseRead(Bytes(c.Item1), 1, 0)
                                                      Return {Tri.SetButton1.Text, Tri.SetButton2.Text}
                                                  End Function))
        Next
    End Sub

    Private Function Batches(ByVal Kind As String) As String()
        ' Captures the "a to b" index range after each Sending line; \r?\n matches either line
        ' ending.
        Return Regex.Matches(Messages(), "Sending " & Kind & " Message\r?\nIndex = (\d+ to \d+)").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub Requests_AreSplitAtThePayloadLimit()
        SelectGpioNode()
        Try
            Run(Sub()
                    F.MsgWindow.Clear()
                    ' With a limit of 6, reads go out in the batches asserted below; ranges are
                    ' requested only for pins 5 and 8, as the second assert shows.
                    F.ZB_MAX_DATA_SIZE = 6
                    F.SelectedInfo.SendReadsReq()
                    F.ZB_MAX_DATA_SIZE = 25
                    F.SelectedInfo.SendRangesReq()
                End Sub)
            Assert.Equal({"0 to 1", "2 to 3", "4 to 4", "5 to 5", "6 to 7", "8 to 8"}, Batches("Read"))
            Assert.Equal({"5 to 5", "8 to 8"}, Batches("Range"))
            ' Names are asked for a third of the limit at a time, the next batch after each answer.
            Run(Sub()
                    F.MsgWindow.Clear()
                    F.ZB_MAX_DATA_SIZE = 6
                    ' With a limit of 6, each request covers 2 pins, so the nine pins 0 to 8 need
                    ' five name requests before the range request goes out.
                    F.SelectedInfo.SendNamesReq(0)
                End Sub)
            Assert.True(WaitFor(Function() F.MsgWindow.Text.Contains("Sending Range Message")))
            Assert.Equal(5, Count(Messages(), "Sending Name Message"))
        Finally
            ' Restores 80, the limit that a ZB version answer sets in AtResponses, so later tests
            ' see the usual size.
            Run(Sub() F.ZB_MAX_DATA_SIZE = 80)
        End Try
    End Sub

    <Fact>
    Public Sub TxStatus_StartsTheWaitingTimers_AndAMissingOneFlagsThem()
        HideErrors()
        Dim Fired As New ManualResetEvent(False)
        Dim Waiting As New Timer(Sub(s) Fired.Set(), Nothing, -1, -1)
        Dim Status As New TxStatusTimeouts
        ' Arming with a 100 ms timeout does not start the timer; only StartMsgTimer does, and it
        ' then fires within 2 s.
        Status.SetTxTimeout(Waiting, 100)
        Assert.False(Fired.WaitOne(300))
        Status.StartMsgTimer()
        Assert.True(Fired.WaitOne(2000))
        Fired.Reset()
        ' Rearms with a 60 s timeout and no StartMsgTimer call; the timer still fires between 2.5
        ' and 4.5 s later, and the transmit failure error appears.
        Status.SetTxTimeout(Waiting, 60000)
        Assert.False(Fired.WaitOne(2500))
        Assert.True(Fired.WaitOne(2000))
        Assert.True(WaitFor(Function() Errors().Contains("Error: Message Failed to Transmit")))
    End Sub

    <Fact>
    Public Sub BoardNames_AndByteOrder()
        Assert.Equal("BL4S150", RabbitInfo.GetName(&HB150US))
        Assert.Equal("Unknown", RabbitInfo.GetName(&H1234US))
        Dim U16 As UShort, U32 As UInteger, U64 As ULong
        ' Extract_UInt16 reads the low byte first; the Reverse forms read the high byte first.
        Util.Extract_UInt16(Bytes(&H34, &H12), 0, U16)
        Assert.Equal(&H1234US, U16)
        Util.Extract_UInt16_Reverse(Bytes(&H12, &H34), 0, U16)
        Assert.Equal(&H1234US, U16)
        ' Returns the offset after the value: start 1 plus 4 bytes gives 5.
        Assert.Equal(5, Util.Extract_UInt32_Reverse(Bytes(0, 1, 2, 3, 4), 1, U32))
        Assert.Equal(&H1020304UI, U32)
        Util.Extract_UInt64_Reverse(Bytes(0, 0, 0, 0, 0, 0, 1, 2), 0, U64)
        Assert.Equal(&H102UL, U64)
        Dim Buf(5) As Byte
        ' Each Add returns the next free offset, so the UInt16 call's 2 becomes the UInt32's start
        ' and the result is 6, which fills Buf exactly.
        Assert.Equal(6, Util.Add_UInt32_Reverse(Buf, Util.Add_UInt16_Reverse(Buf, 0, &H1234US), &H5678ABCDUI))
        Assert.Equal(Bytes(&H12, &H34, &H56, &H78, &HAB, &HCD), Buf)
        Assert.Equal("12-34", Util.PrintBytesDashReverse(&H1234US))
        Assert.Equal("1234", Util.PrintBytesReverse(&H1234US))
    End Sub
End Class
