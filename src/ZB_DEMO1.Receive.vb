' Receives and decodes XBee API frames from the selected serial port. ZBReadCommPort runs an
' endless read loop into the shared RxBuffer and NBytes, and marshals ParseRx onto the form's
' thread when it is called from another thread. ParseRx rebuilds frames byte by byte across reads,
' checks the checksum and hands the frame data to DemuxRx. DemuxRx picks a parser by API
' identifier: modem status, AT command response, transmit status or explicit receive. The parsers
' update the info labels and the log, and the join and node-discovery paths feed AddNode, which
' keeps Nodes and TargetSelBox.Items index-aligned.
Imports System.Text
Imports System.Math
Imports System.Threading

Partial Public Class ZB_DEMO1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the form back to its no-radio state. It blanks the info labels, empties TargetSelBox
    ''' and Nodes together so AddNode's index pairing starts fresh, and stops XBeeTimer. Exceptions
    ''' from the timer or from the port-list refresh are swallowed, so debugbox is still cleared.
    ''' </summary>
    Private Sub ClearSerialSettings()
        VRinfo.Text = Nothing
        CHinfo.Text = Nothing
        OPinfo.Text = Nothing
        NIinfo.Text = Nothing
        DeviceTypeXBeeUSBInfo.Text = Nothing
        HVinfo.Text = Nothing
        NetworkProtocolInfo.Text = Nothing
        ChipsetInfo.Text = Nothing

        'Clear old entries
        TargetSelBox.Items.Clear()
        ResetSelectedNode(False)
        ' With Nodes set to Nothing, the next AddNode call builds a new one-element array and uses
        ' index 0.
        Nodes = Nothing

        'Stop Timer
        Try
            ' Passing Timeout.Infinite for both the due time and the period stops XBeeTimer
            ' without disposing it, so a later Change call can start it again.
            XBeeTimer.Change(Timeout.Infinite, Timeout.Infinite)
            RefreshPortList()
        Catch ex As Exception
        End Try
        debugbox.Text = Nothing

    End Sub

    ''' <summary>
    ''' The close and refresh buttons stay disabled while CloseSelectedSerialPort runs and are
    ''' turned back on only after it returns.
    ''' </summary>
    Private Sub PortCloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortCloseButton.Click
        Me.PortCloseButton.Enabled = False
        Me.TestCom.Enabled = False

        Me.RefreshPortListButton.Enabled = False
        CloseSelectedSerialPort()
        debugbox.Text = Nothing
        'output, clear out old stuff
        'Restores the buttons to original state
        Me.PortCloseButton.Enabled = True
        Me.RefreshPortListButton.Enabled = True
        Me.TestCom.Enabled = True
    End Sub

    ''' <summary>
    ''' SelectedSerialPort.Read and ParseRx share RxBuffer and NBytes. Me.Invoke is synchronous, so
    ''' ParseRx finishes on the UI thread before the next Read can overwrite either of them.
    ''' </summary>
    Private Sub ZBReadCommPort()
        While True
            Try

                If (SelectedSerialPort.IsOpen) Then
                    ' Read blocks until at least one byte is available, or until the port's read
                    ' timeout raises the TimeoutException caught below. It returns how many of the
                    ' up to 100 bytes it stored.
                    NBytes = SelectedSerialPort.Read(RxBuffer, 0, 100)

                    If (InvokeRequired = True) Then
                        Me.Invoke(New ParseRxCallback(AddressOf ParseRx))
                    Else
                        ParseRx()
                    End If
                End If

            Catch ex As InvalidOperationException
            Catch exio As System.IO.IOException
            Catch exto As System.TimeoutException
            Catch exab As ThreadAbortException 'The form is closing; the abort ends the thread.
            Catch ex As Exception
                ' Invalid-operation, I/O and timeout exceptions above are swallowed and the loop
                ' reads again. Any other exception looks up the open ZB_DEMO1 form by name, shows
                ' two error lines and closes the port, each marshalled to the UI thread when
                ' needed. The loop then continues.
                Dim XBeeInfoForm As ZB_DEMO1
                XBeeInfoForm = My.Application.OpenForms.Item("ZB_DEMO1")
                If (XBeeInfoForm Is Nothing = False) Then
                    If (XBeeInfoForm.InvokeRequired = True) Then
                        XBeeInfoForm.Invoke(New DisplayErrorCallback(AddressOf XBeeInfoForm.DisplayError), "Com Port Exception", False)
                        XBeeInfoForm.Invoke(New DisplayErrorCallback(AddressOf XBeeInfoForm.DisplayError), "Closing Serial Port", False)

                    Else
                        XBeeInfoForm.DisplayError("Com Port Exception", False)
                        XBeeInfoForm.DisplayError("Closing Serial Port", False)

                    End If
                    If (XBeeInfoForm.InvokeRequired = True) Then
                        XBeeInfoForm.Invoke(New CloseCOMPortCallback(AddressOf CloseSelectedSerialPort))
                    Else
                        XBeeInfoForm.CloseSelectedSerialPort()

                    End If
                End If
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Runs a byte-wise state machine over the NBytes just read. ParseState and the Static locals
    ''' survive between calls, so a frame split over several reads is put back together. RxData
    ''' holds the whole frame: delimiter at 0, length at 1 and 2, frame data from 3, and the
    ''' checksum last.
    ''' </summary>
    Private Sub ParseRx()
        ' Starts with 111 bytes and is only grown, by the ReDim Preserve below, so it keeps its
        ' largest size for later frames.
        Static RxData(110) As Byte
        Static total_bytes As Integer
        Static rx_count As Integer
        Static checksum As Byte

        Dim b As Byte
        Dim i As Integer

        For i = 0 To (NBytes - 1)
            b = RxBuffer(i)
            Select Case ParseState
                Case XBEE_PARSE_START  'Find Start of Message
                    ' Bytes before a 0x7E delimiter are reported and dropped, which brings the
                    ' parser back in step after stray or lost bytes.
                    If (b = &H7E) Then
                        RxData(0) = &H7E
                        ParseState = XBEE_PARSE_SIZE0
                    Else
                        DisplayError("Disregarding Byte = " + b.ToString, True)
                    End If
                Case XBEE_PARSE_SIZE0  'Length Byte 1
                    ' The length is big-endian, high byte first. Example: 0x00 then 0x13 gives
                    ' total_bytes = 0*256 + 19 = 19 bytes of frame data.
                    total_bytes = b * 256
                    RxData(1) = b
                    ParseState = XBEE_PARSE_SIZE1
                Case XBEE_PARSE_SIZE1  'Length Byte 2
                    ParseState = XBEE_PARSE_DATA
                    RxData(2) = b
                    ' Checksum and counter are reset only once the length is known, so values left
                    ' from an earlier or broken frame do not carry into this one.
                    checksum = 0
                    rx_count = 0
                    total_bytes += b
                    ' A full frame needs total_bytes + 4 slots: delimiter, two length bytes, the
                    ' data and the checksum. ReDim to upper bound total_bytes + 3 gives exactly
                    ' that. Example: total_bytes 200 needs 204 slots, which is more than 111, so
                    ' RxData grows to 204.
                    If (RxData.Length < total_bytes + 4) Then
                        ReDim Preserve RxData(total_bytes + 3)
                    End If
                    DisplayMessage("")
                    DisplayMessage("-----Msg Rxd (" + (total_bytes + 4).ToString + ")------", Drawing.Color.Blue)
                Case XBEE_PARSE_DATA  'Frame data and checksum
                    ' rx_count values 0 to total_bytes - 1 are frame data, stored from index 3.
                    ' rx_count = total_bytes is the checksum byte.
                    If (rx_count < total_bytes) Then
                        RxData(rx_count + 3) = b
                        ' The sum is kept modulo 256 in an Integer, because adding to a Byte past
                        ' 255 raises an overflow under VB's default checked arithmetic. Example:
                        ' 0xF0 + 0x20 = 0x110, which is reduced to 0x10.
                        Dim TempChecksum As Integer = checksum
                        TempChecksum += b
                        If (TempChecksum > 255) Then
                            TempChecksum -= 256
                        End If

                        checksum = TempChecksum
                    ElseIf (rx_count = total_bytes) Then
                        RxData(total_bytes + 3) = b
                        ' The raw frame, delimiter through checksum, is dumped before the shift
                        ' below overwrites its start.
                        PrintBuffer(RxData, total_bytes + 4, Drawing.Color.Blue)
                        ' Shifts the frame data down to index 0, so data(0) in DemuxRx and the
                        ' parsers is the API identifier and offsets count from it. Bytes past
                        ' total_bytes keep stale values.
                        Buffer.BlockCopy(RxData, 3, RxData, 0, total_bytes)
                        ' A valid frame satisfies data sum + checksum = 0xFF modulo 256. Example:
                        ' data 0x8A 0x06 sums to 0x90, so the expected checksum is 0xFF - 0x90 =
                        ' 0x6F.
                        If (((255 - checksum) <> b)) Then
                            DisplayError("Error: Bad checksum, message being ignored.", True)
                        Else
                            DemuxRx(RxData, total_bytes)
                        End If
                        ' Whether the frame was accepted or rejected, the parser goes back to
                        ' looking for a new delimiter.
                        ParseState = XBEE_PARSE_START
                    End If
                    rx_count += 1
            End Select
        Next

    End Sub

    ''' <summary>
    ''' size counts frame data only, starting with the identifier in data(0). VB Select Case does
    ''' not fall through, so 0x97, 0x10, 0x90 and 0x92 hit empty cases and are dropped, and 0x90
    ''' does not reach ParseZBResp. Unlisted identifiers are dropped as well.
    ''' </summary>
    Private Sub DemuxRx(ByRef data() As Byte, ByVal size As Integer)

        Select Case (data(0))
            Case &H8A
                ParseModemStatus(data, size)
            Case &H88
                ParseATResp(data, size)
            Case &H97
            Case &H10
            Case &H8B
                ParseZB_TX_Status(data, size)
            Case &H90
            Case &H91
                ParseZBResp(data, size)
            Case &H92
        End Select


    End Sub

    ''' <summary>
    ''' Uses black when no colour is given.
    ''' </summary>
    Private Sub PrintBuffer(ByRef buf() As Byte, ByVal size As Integer)
        PrintBuffer(buf, size, Drawing.Color.Black)
    End Sub
    ''' <summary>
    ''' Writes a hex dump with 8 bytes per line: hex pairs first, then printable ASCII (0x20 to
    ''' 0x7E) or '.' for other bytes. Each missing byte on the last line is padded with three spaces
    ''' so the text column lines up. Example: size 10 gives one full line and a second line with 2
    ''' bytes and 6 pads.
    ''' </summary>
    Private Sub PrintBuffer(ByRef buf() As Byte, ByVal size As Integer, ByVal TextColor As System.Drawing.Color)
        Dim i, j As Integer
        Dim s1, s2 As String
        i = 0
        While (i < size)
            s1 = ""
            s2 = ""
            j = 0
            While (j < 8)
                If (i < size) Then
                    s1 = s1 + String.Format("{0:X2} ", buf(i))
                    If (buf(i) > &H1F And buf(i) < &H7F) Then
                        s2 = s2 + Chr(buf(i))
                    Else
                        s2 = s2 + "."
                    End If
                Else
                    s1 = s1 + "   "
                End If
                i = i + 1
                j = j + 1
            End While
            DisplayMessage(s1 + " " + s2, TextColor)
        End While
    End Sub

    ''' <summary>
    ''' Adds or updates the node whose 64-bit address is SH and SL. Index i in Nodes and in
    ''' TargetSelBox.Items always refers to the same node, so both are written at i.
    ''' </summary>
    Private Sub AddNode(ByVal _MY As UInt16, ByVal SH As UInt32, ByVal SL As UInt32, ByVal NI As String, ByVal DType As Byte)
        Dim new_node As Boolean = True
        Dim n As NodeInfo
        Dim output As String
        Dim i As Integer = 0

        'Create node
        n._MY = _MY
        n.SH = SH
        n.SL = SL
        n.NI = NI
        n.DT = DType

        If (Nodes Is Nothing) Then
            ' For the first node, i stays 0 and new_node stays True.
            ReDim Nodes(0)
        Else
            i = 0
            ' A node matches only on both address halves. On a match, i is its index. Otherwise
            ' the loop ends with i = Nodes.Length, which is the slot the ReDim below creates.
            For Each x In Nodes
                If (x.SH = SH) Then
                    If (x.SL = SL) Then
                        new_node = False
                        Exit For
                    End If
                End If
                i = i + 1
            Next
            If (new_node = True) Then
                ' An upper bound of Nodes.Length gives one more element. Example: 3 nodes with no
                ' match leave i = 3, the array grows to 4, and the new node lands at index 3.
                ReDim Preserve Nodes(Nodes.Length)
            End If
        End If

        Nodes(i) = n

        output = String.Format("MY = {0:X4}", n._MY) + ",  IEEE = " + Util.PrintBytesDashReverse(n.SH) + "-" + Util.PrintBytesDashReverse(n.SL) + ",  NI = " + n.NI
        If (new_node = True) Then
            TargetSelBox.Items.Add(output)
        Else
            ' A known address replaces its list text in place instead of adding a second entry.
            TargetSelBox.Items(i) = output
        End If
    End Sub
    ''' <summary>
    ''' Handles a 0x91 frame: a fixed 18-byte header followed by the payload. Join messages are
    ''' accepted from any device and registered through AddNode. Any other message must come from
    ''' the selected node and carry profile 0xC105 before it is routed by endpoint and cluster.
    ''' </summary>
    Private Sub ParseZBResp(ByRef buf() As Byte, ByVal size As Integer)
        Dim SourceAddress64 As UInt64
        Dim SourceAddress16 As UInt16
        Dim SourceEndpoint, DestinationEndpoint As Byte
        Dim ClusterID As UInt16
        Dim ProfileID As UInt16
        Dim Options As Byte
        Dim i As Integer


        Dim payload_len As Integer
        Dim PayLoad_data(0) As Byte

        DisplayMessage("Received ZigBee Explicit Rx Indicator Message:")

        ' 18 bytes = 1 identifier, 8 + 2 address bytes, 1 + 1 endpoints, 2 cluster, 2 profile and
        ' 1 options: the header read below.
        If (size < 18) Then
            DisplayError("Error: Not Enough Bytes in ZigBee RX message.", True)
            Return
        End If

        ' Each Util.Extract call takes the current offset and returns the offset of the next
        ' field, so the reads must stay in wire order. After Options, i is 18.
        i = 1   ' API Identifier
        i = Util.Extract_UInt64_Reverse(buf, i, SourceAddress64)
        i = Util.Extract_UInt16_Reverse(buf, i, SourceAddress16)
        i = Util.Extract_Byte(buf, i, SourceEndpoint)
        i = Util.Extract_Byte(buf, i, DestinationEndpoint)
        i = Util.Extract_UInt16_Reverse(buf, i, ClusterID)
        i = Util.Extract_UInt16_Reverse(buf, i, ProfileID)
        i = Util.Extract_Byte(buf, i, Options)

        ' Everything after the header is payload. Example: size 30 gives payload_len 12.
        payload_len = size - i
        If (size < (i + payload_len)) Then     'Not enough bytes
            DisplayError("Error: Not Enough Bytes in ZigBee RX message.", True)
            Return
        Else
            Util.Extract_Bytes(buf, i, PayLoad_data, payload_len)
        End If

        'Print out RX Data
        DisplayMessage("Source Address = " + Util.PrintBytesDashReverse(SourceAddress64))
        DisplayMessage(String.Format("Source Network Address = 0x{0:X4}", SourceAddress16))
        DisplayMessage(String.Format("Source Endpoint = 0x{0:X2}", SourceEndpoint))
        DisplayMessage(String.Format("Destination Endpoint = 0x{0:X2}", DestinationEndpoint))

        DisplayMessage(String.Format("Cluster ID = 0x{0:X4}", ClusterID))
        DisplayMessage(String.Format("Profile ID = 0x{0:X4}", ProfileID))

        ' Only an options value of exactly 0x01 counts as acknowledged. Any other value, including
        ' combined bits, is reported as broadcast.
        If (Options = &H1) Then
            DisplayMessage("Options = Packet Acknowledged")
        Else
            DisplayMessage("Options = Packet was a broadcast packet")
        End If

        ' This is tested before the selected-node filter, so a device can join whether or not
        ' another node is selected.
        If (DestinationEndpoint = XBEE_ENDPOINT_DATA And ClusterID = XBEE_DATA_CLUST_JOIN_MSG) Then   'New node join message
            DisplayMessage("Received Join Message")
            ' The join payload has 18 fixed bytes: 2 network address, 4 + 4 IEEE address, 2
            ' parent, 1 device type, 1 status, 2 reserved and 2 manufacturer. The name field fills
            ' the rest.
            If (payload_len < 18) Then
                DisplayMessage("Error: Join Message missing bytes")
                Return
            End If

            Dim NI_StrSize As Integer
            ' Example: a 25-byte payload leaves a 7-byte name field.
            NI_StrSize = payload_len - 18


            Dim SH, SL As UInt32
            Dim NI As String
            Dim DeviceType As Byte
            Dim ParentNetworkAddress As UInt16
            Dim Status As Byte
            Dim Reserved As UInt16
            Dim ManufacturerID As UInt16

            i = 0
            ' SourceAddress16 is overwritten with the address carried in the payload, and that is
            ' the value AddNode records.
            i = Util.Extract_UInt16_Reverse(PayLoad_data, i, SourceAddress16)
            i = Util.Extract_UInt32_Reverse(PayLoad_data, i, SH)
            i = Util.Extract_UInt32_Reverse(PayLoad_data, i, SL)
            ' The last byte of the name field is left out of the string, while i skips the whole
            ' field. Example: a 7-byte field gives a 6-character name.
            NI = System.Text.Encoding.ASCII.GetString(PayLoad_data, i, NI_StrSize - 1)
            i += NI_StrSize

            i = Util.Extract_UInt16_Reverse(PayLoad_data, i, ParentNetworkAddress)
            i = Util.Extract_Byte(PayLoad_data, i, DeviceType)
            i = Util.Extract_Byte(PayLoad_data, i, Status)
            i = Util.Extract_UInt16_Reverse(PayLoad_data, i, Reserved)
            i = Util.Extract_UInt16_Reverse(PayLoad_data, i, ManufacturerID)

            AddNode(SourceAddress16, SH, SL, NI, DeviceType)


            DisplayMessage(String.Format("MY = 0x{0:X4}", SourceAddress16))
            DisplayMessage("IEEE = " + Util.PrintBytesDashReverse(SH) + "-" + Util.PrintBytesDashReverse(SL))
            DisplayMessage("NI = " + NI)
            DisplayMessage(String.Format("Parent Network Address = {0:X4}", ParentNetworkAddress))
            DisplayMessage(String.Format("Device Type =  {0:X2}", DeviceType))
            DisplayMessage(String.Format("Status =  {0:X2}", Status))
            DisplayMessage(String.Format("Profile =  {0:X4}", ProfileID))
            DisplayMessage(String.Format("Manufacturer ID =  {0:X4}", ManufacturerID))

        ElseIf (Not (SelectedNode >= 0 AndAlso SourceAddress64 = Nodes(SelectedNode).SH * &H100000000& + Nodes(SelectedNode).SL)) Then
            'Ignore all other messages from other devices
            DisplayMessage("Ignoring- Source Address doesn't match selected device")
            ' Reached when SelectedNode is negative or the 64-bit source differs from SH * 2^32 +
            ' SL of the selected node. AndAlso stops Nodes from being indexed with a negative
            ' value. Example: SH 0x0013A200 and SL 0x40A1B2C3 match source 0x0013A20040A1B2C3.
            Return
        ElseIf (ProfileID <> &HC105) Then
            DisplayMessage("Ignoring- profile doesn't match Digi profile")
            Return

        ElseIf (DestinationEndpoint = GPIOInfo.ENDPOINT_RESPONSE) Then
            'Packet from selected XBee
            Select Case ClusterID
                Case XBEE_DATA_CLUST_SERIAL_DATA
                    ' The whole payload must decode to exactly this text. Any other serial data on
                    ' this cluster is ignored without a message.
                    If (System.Text.Encoding.Default.GetString(PayLoad_data) = "PING/PONG") Then
                        ' The pending timer is disposed first. The new timer below has an infinite
                        ' period, so it calls PingRestore only once, after PING_RESTORE_TIME
                        ' milliseconds.
                        PingTimer.Dispose()

                        Dim stopTime As System.DateTime = System.DateTime.Now
                        Dim timediff As System.TimeSpan
                        Dim output As String
                        timediff = stopTime - startTime

                        ' {0:n0} rounds to whole milliseconds and adds group separators. Example:
                        ' 1234.6 shows as 1,235.
                        output = String.Format("Pong in {0:n0}ms", timediff.TotalMilliseconds)

                        SendPing.Text = output
                        DisplayMessage(output)
                        PingTimer = New System.Threading.Timer(AddressOf PingRestore, "", PING_RESTORE_TIME, Timeout.Infinite)
                    End If
                Case Else
                    ' Every other cluster goes to SelectedInfo.ParseGPIO, whose return value says
                    ' whether it recognised the cluster.
                    If (SelectedInfo.ParseGPIO(ClusterID, PayLoad_data, payload_len) = False) Then
                        DisplayMessage("Unrecognized Cluster ID = " & ClusterID)
                    End If
            End Select

        Else
            DisplayMessage("Unknown Endpoint = " & DestinationEndpoint)
        End If

    End Sub
    ''' <summary>
    ''' Handles a 0x8B frame. From offset 1 it reads frame ID, 16-bit network address, retry count,
    ''' delivery status and discovery status, in that order.
    ''' </summary>
    Private Sub ParseZB_TX_Status(ByRef buf() As Byte, ByVal size As Integer)
        Dim FrameID As Byte
        Dim NetworkAddress As UInt16
        Dim Retries As Byte
        Dim DeliveryStatus, DiscoveryStatus As Byte
        Dim str As String

        Dim i As Integer

        DisplayMessage("Received Transmit Status Message:")

        i = 1
        i = Util.Extract_Byte(buf, i, FrameID)
        i = Util.Extract_UInt16_Reverse(buf, i, NetworkAddress)
        i = Util.Extract_Byte(buf, i, Retries)
        i = Util.Extract_Byte(buf, i, DeliveryStatus)
        i = Util.Extract_Byte(buf, i, DiscoveryStatus)

        ' The received FrameID is used directly as the index into ConfirmTxTimers. A non-zero
        ' delivery status starts no timer.
        If (DeliveryStatus = 0) Then
            ConfirmTxTimers(FrameID).StartMsgTimer()
        End If

        str = String.Format("Frame ID = " & FrameID)
        DisplayMessage(str)

        str = String.Format("Remote Network Address = 0x{0:X4}", NetworkAddress)
        DisplayMessage(str)

        str = String.Format("Transmit Retry Count = {0:d}", Retries)
        DisplayMessage(str)

        str = "Delivery Status = "
        Select Case DeliveryStatus
            Case &H0
                str += "Success"
            Case &H2
                str += "Error: CCA Failure"
            Case &H15
                str += "Error: Invalid Destination Point"
            Case &H21
                str += "Error: Network ACK Failure"
            Case &H22
                str += "Error: Not Joined to Network"
            Case &H23
                str += "Error: Self-Addressed"
            Case &H24
                str += "Error: Address Not Found"
            Case &H25
                str += "Error: Route Not Found"
            Case Else
                str += "Error: Unknown"
        End Select

        ' Only status 0 is logged as a normal message. Every non-zero status, known or not, goes
        ' through DisplayError.
        If (DeliveryStatus = 0) Then
            DisplayMessage(str)
        Else
            DisplayError(str, True)
        End If

        str = "Discovery Status = "
        Select Case DiscoveryStatus
            Case &H0
                str += "No Discovery Overhead"
            Case &H1
                str += "Address Discovery"
            Case &H2
                str += "Route Discovery"
            Case &H3
                str += "Address and Route Discovery"
            Case Else
                str += "Unknown"
        End Select
        DisplayMessage(str)

    End Sub
    ''' <summary>
    ''' Handles a 0x8A frame. The status code is data(1), so at least two bytes are required.
    ''' </summary>
    Private Sub ParseModemStatus(ByRef data() As Byte, ByVal size As Integer)
        Dim status As String


        DisplayMessage("Received Modem Status Message")


        If (size < 2) Then
            DisplayError("Modem Status Message too small", True)
            Return
        End If

        Select Case data(1)
            Case XBEE_MODEM_HW_RESET
                status = "Hardware Reset"
            Case XBEE_MODEM_WATCHDOG_RESET
                status = "Watchdog Timer Reset"

            Case XBEE_MODEM_ASSOCIATION
                status = "Association"
            Case XBEE_MODEM_DISASSOCIATION
                status = "Disassociation"
            Case XBEE_MODEM_SYNCHRONIZATION_LOST
                status = "Synchronization Lost"
            Case XBEE_MODEM_COORDINATOR_REALIGNMENT
                status = "Coordinator Realignment"
            Case XBEE_MODEM_COORDINATOR_STARTED
                status = "Coordinator Started"
            Case Else
                ' Unrecognised codes return here, so CH and OP are not queried for them.
                DisplayError("Modem Status unrecognized.  Status = " + data(1).ToString, True)
                Return
        End Select
        DisplayMessage("Status = " + status)


        ' After a recognised status the channel and PAN ID are queried again. The replies come
        ' back as AT responses, and ParseATResp's CH and OP branches update CHinfo and OPinfo.
        SendZB_AT_Cmd("CH", Nothing)
        SendZB_AT_Cmd("OP", Nothing)


    End Sub
    ''' <summary>
    ''' Handles a 0x88 frame: data(1) is the frame ID, data(2) and data(3) are the command letters,
    ''' data(4) is the command status, and the parameter starts at data(5). Commands are matched by
    ''' their letter codes. Each known command updates its own label, and unmatched commands are
    ''' only logged.
    ''' </summary>
    Private Sub ParseATResp(ByRef data() As Byte, ByVal size As Integer)
        Dim next_parameter As Integer
        Dim str As String
        Dim i, Char1, Char2 As Byte

        Dim param_len As Integer
        Dim u64 As UInt64
        Dim u16 As UInt16

        ' param_len counts the bytes after the status byte. Example: an HV reply with a 2-byte
        ' value has size 7, so param_len = 2.
        param_len = size - 5
        next_parameter = 5

        Char1 = data(2)
        Char2 = data(3)
        str = "Received AT Response:" + " AT CMD = " + Convert.ToChar(Char1) + Convert.ToChar(Char2)
        DisplayMessage(str)

        If (Char1 = &H48) And (Char2 = &H56) Then
            '"HV"

            If param_len >= 2 Then
                'Kill watchdog timer, successfully established serial com
                XBeeTimer.Change(Timeout.Infinite, Timeout.Infinite)

                ' u16 holds the two parameter bytes for the masking below, while the shown text
                ' prints the same bytes in the order received.
                Util.Extract_UInt16_Reverse(data, next_parameter, u16)

                str = String.Format("0x{0:X2}{1:X2}", data(next_parameter), data(next_parameter + 1))
                DisplayMessage("XBee Hardware Version = " + str)

                HVinfo.Text = str
                debugbox.Text = SelectedSerialPort.PortName + " - Radio Found"

                'Extract chipset
                If (u16 And XBEE_HARDWARE_MASK) = XBEE_HARDWARE_FREESCALE Then
                    ' The masked bits select the chipset. A value that matches none of the four
                    ' shows Unknown.
                    str = "Freescale"
                ElseIf (u16 And XBEE_HARDWARE_MASK) = XBEE_HARDWARE_FREESCALE_PRO Then
                    str = "Freescale Pro"

                ElseIf (u16 And XBEE_HARDWARE_MASK) = XBEE_HARDWARE_EMBER Then
                    str = "Ember"
                ElseIf (u16 And XBEE_HARDWARE_MASK) = XBEE_HARDWARE_EMBER_PRO Then
                    str = "Ember Pro"
                Else
                    str = "Unknown"
                End If
                ChipsetInfo.Text = str
            End If
        ElseIf (Char1 = &H56) And (Char2 = &H52) Then
            '"VR"
            If param_len >= 2 Then
                Util.Extract_UInt16_Reverse(data, next_parameter, u16)
                str = String.Format("0x{0:X2}{1:X2}", data(next_parameter), data(next_parameter + 1))
                DisplayMessage("XBee Firmware Version = " + str)

                VRinfo.Text = str

                'check if okay
                If (data(next_parameter + 1) < MIN_VERSION) Then
                    ' Only the low byte of the version is compared with MIN_VERSION. The warning
                    ' does not stop the decoding that follows.
                    DisplayError("Use SW version 1x21 or higher", False)
                End If


                'Extract Network Protocol
                If (u16 And XBEE_PROTOCOL_MASK) = XBEE_PROTOCOL_ZNET Then
                    ' The detected protocol sets ZB_MAX_DATA_SIZE. An unknown protocol leaves the
                    ' previous limit in place.
                    str = "ZNET 2.5"
                    ZB_MAX_DATA_SIZE = ZNET_MAX_PAYLOAD
                ElseIf (u16 And XBEE_PROTOCOL_MASK) = XBEE_PROTOCOL_ZB Then
                    str = "ZB"
                    ZB_MAX_DATA_SIZE = ZB_MAX_PAYLOAD

                Else
                    str = "Unknown"
                End If
                NetworkProtocolInfo.Text = str

                'Extract Device Type
                If (u16 And XBEE_TYPE_MASK) = XBEE_TYPE_COORDINATOR Then
                    ' For ZNET firmware with the router type bits, the label is left blank and the
                    ' SM reply decides between Router and End Device.
                    str = "Coordinator"
                ElseIf (u16 And XBEE_TYPE_MASK) = XBEE_TYPE_ROUTER Then
                    If (u16 And XBEE_PROTOCOL_MASK) = XBEE_PROTOCOL_ZNET Then
                        str = Nothing
                        SendZB_AT_Cmd("SM", Nothing)
                    Else
                        str = "Router"
                    End If
                ElseIf (u16 And XBEE_TYPE_MASK) = XBEE_TYPE_END_DEVICE Then
                    str = "End Device"
                Else
                    str = "Unknown"
                End If
                DeviceTypeXBeeUSBInfo.Text = str

            End If
        ElseIf (Char1 = &H53) And (Char2 = &H4D) Then
            '"SM"
            i = data(next_parameter)

            ' A Text set to Nothing reads back as an empty string. So this branch writes after the
            ' ZNET case above or after ClearSerialSettings, and an SM reply leaves an already
            ' filled label alone.
            If (DeviceTypeXBeeUSBInfo.Text = "") Then
                ' SM 0 is shown as Router. Any non-zero value is shown as End Device.
                If (i = 0) Then
                    str = "Router"
                Else
                    str = "End Device"
                End If
                DeviceTypeXBeeUSBInfo.Text = str
            End If

        ElseIf (Char1 = &H43) And (Char2 = &H48) Then
            'CH
            i = data(next_parameter)
            ' The channel is shown as at least two decimal digits. Example: 5 shows as 05.
            str = String.Format("{0:d2}", data(next_parameter))
            DisplayMessage("Operating Channel = " + str)
            CHinfo.Text = str
        ElseIf (Char1 = &H4F) And (Char2 = &H50) Then
            'OP
            If param_len >= 8 Then
                ' Eight or more bytes are shown as a 64-bit PAN ID. Two to seven bytes show only
                ' the first two bytes in hex.
                Util.Extract_UInt64_Reverse(data, next_parameter, u64)

                str = Util.PrintBytesDashReverse(u64)
            ElseIf param_len >= 2 Then
                Util.Extract_UInt16_Reverse(data, next_parameter, u16)

                str = String.Format("{0:X2}{1:X2}", data(next_parameter), data(next_parameter + 1))
            End If
            DisplayMessage("Operating Pan ID = " + str)
            OPinfo.Text = str
        ElseIf (Char1 = &H49) And (Char2 = &H44) Then
            'ID
            Util.Extract_UInt16_Reverse(data, next_parameter, u16)

            str = String.Format("{0:X2}{1:X2}", data(next_parameter), data(next_parameter + 1))
            DisplayMessage("Pan ID = " + str)
        ElseIf (Char1 = &H4E) And (Char2 = &H44) Then
            'ND
            Dim SourceAddress16 As UInt16
            Dim SH, SL As UInt32
            Dim NI As String
            Dim DeviceType As Byte
            Dim ParentNetworkAddress As UInt16
            Dim Status As Byte
            Dim Reserved As UInt16
            Dim ManufacturerID As UInt16
            Dim NI_StrSize As Integer
            Dim str_temp As String
            Dim i_temp As Integer

            ' An ND reply uses the same 18-fixed-byte layout as the join payload, starting at
            ' data(5). NI_StrSize = size - 23 = param_len - 18 is the name field. Example: size 30
            ' gives a 7-byte field.
            If param_len >= 18 Then
                NI_StrSize = size - 23

                DisplayMessage("ND response")


                i_temp = next_parameter
                i_temp = Util.Extract_UInt16_Reverse(data, i_temp, SourceAddress16)
                i_temp = Util.Extract_UInt32_Reverse(data, i_temp, SH)
                i_temp = Util.Extract_UInt32_Reverse(data, i_temp, SL)
                ' As in ParseZBResp, the last byte of the name field is left out of the string.
                NI = System.Text.Encoding.ASCII.GetString(data, i_temp, NI_StrSize - 1)
                i_temp += NI_StrSize

                i_temp = Util.Extract_UInt16_Reverse(data, i_temp, ParentNetworkAddress)
                i_temp = Util.Extract_Byte(data, i_temp, DeviceType)
                i_temp = Util.Extract_Byte(data, i_temp, Status)
                i_temp = Util.Extract_UInt16_Reverse(data, i_temp, Reserved)
                i_temp = Util.Extract_UInt16_Reverse(data, i_temp, ManufacturerID)

                ' Each ND reply registers or refreshes one node, so running discovery again
                ' updates list entries in place instead of duplicating them.
                AddNode(SourceAddress16, SH, SL, NI, DeviceType)


                str_temp = String.Format("MY = 0x{0:X4}", SourceAddress16)
                DisplayMessage(str_temp)
                str_temp = "IEEE = " + Util.PrintBytesDashReverse(SH) + "-" + Util.PrintBytesDashReverse(SL)
                DisplayMessage(str_temp)
                str_temp = "NI = " + NI
                DisplayMessage(str_temp)
                str_temp = String.Format("Parent Network Address = {0:X4}", ParentNetworkAddress)
                DisplayMessage(str_temp)
                str_temp = String.Format("Device Type =  {0:X2}", DeviceType)
                DisplayMessage(str_temp)
                str_temp = String.Format("Status =  {0:X2}", Status)
                DisplayMessage(str_temp)
                str_temp = String.Format("Profile =  {0:X4}", Reserved)
                DisplayMessage(str_temp)
                str_temp = String.Format("Manufacturer ID =  {0:X4}", ManufacturerID)
                DisplayMessage(str_temp)
            Else
                DisplayMessage("ND response - No Data")
            End If
        ElseIf (Char1 = &H4E) And (Char2 = &H49) Then
            'NI
            If param_len > 0 Then
                ' Here the whole parameter is taken as the name, with no byte dropped.
                str = System.Text.Encoding.ASCII.GetString(data, next_parameter, param_len)
                DisplayMessage("XBee name = " + str)

                NIinfo.Text = str
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns 1 to 255 in turn and never 0. At 255, val is reset before the increment, so the next
    ''' value is 1 and the Byte never overflows. Static keeps val between calls.
    ''' </summary>
    Private Function NextFrameId() As Byte
        'This function automatically cycles through a non-zero value

        Static val As Byte = 0

        If (val = 255) Then
            val = 0
        End If
        val += 1
        NextFrameId = val

    End Function
End Class
