Imports System.IO.Ports
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Public Class ZB_DEMO1
    Inherits System.Windows.Forms.Form

    ' Minimum wait before gui decides to Auto Update (in milliseconds)
    Private Const AUTO_UPDATE_TIME As Integer = 1000
    ' amount of time to wait to restore ping data from ping timeout and response
    Private Const PING_RESTORE_TIME As Integer = 3000
    ' amount of time to wait for Ping Response before reporting a Ping Test Failure
    Private Const PING_WAIT_TIME As Integer = 5000

    Private startTime As DateTime 'Used in debug message functions to keep track of time

    Private Nodes() As NodeInfo             'List of XBee perameters for nodes/routers on the network

    'XBee Timeout control variables
    Private PingTimer As System.Threading.Timer     'Ping timeout

    Friend WithEvents IOCountText As System.Windows.Forms.TextBox
    Friend WithEvents FirmwareVersionText As System.Windows.Forms.TextBox
    Friend WithEvents DeviceTypeText As System.Windows.Forms.TextBox
    Friend WithEvents ManufacturerText As System.Windows.Forms.TextBox
    Friend WithEvents TypeLabel As System.Windows.Forms.Label
    Friend WithEvents NetworkAddressLabel As System.Windows.Forms.Label
    Friend WithEvents GPIOEnabledText As System.Windows.Forms.TextBox
    Friend WithEvents AutoUpdateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents TargetSelBox As System.Windows.Forms.ListBox
    Friend WithEvents DeviceNameText As System.Windows.Forms.TextBox
    Friend WithEvents MsgWindow As System.Windows.Forms.RichTextBox
    Friend WithEvents EnableMessages As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Basic structure used to store information about the current network.  Not all the information is
    ''' currently used.
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure NodeInfo
        Public _MY As UInt16        '16-bit network address
        Public SH As UInt32         '64-bit address high
        Public SL As UInt32         '64-bit address low
        Public NI As String         'Node Information, usually the application, the node info can specify
        Public DT As Byte           'Device type. 0 = coordinator, 1 = router, 2 = end device 
    End Structure

    Public Delegate Sub DisplayErrorCallback(ByRef ErrMsg As String, ByVal DisplayMsgWindow As Boolean)
    ''' <summary>
    ''' Inside this class this delegate shadows System.Threading.TimerCallback. That is why timers
    ''' are created with the fully qualified name and Invoke uses the short one.
    ''' </summary>
    Public Delegate Sub TimerCallback(ByVal state As Object)

    Private Sub SendZB_AT_Cmd(ByRef cmdString As String, Optional ByVal param() As Byte = Nothing)
        ' Example: "ND" with no parameter gives framelength 4 and an 8-byte frame; "NR" with one
        ' parameter byte gives 5 and 9.
        Dim framelength As UInt16 = &H4 'Length = 2 byte command + 1 byte Frame ID + 1 byte Frame Type
        Dim frameId As Byte
        Dim totalFrameSize As Integer
        Dim i As Integer = 0

        ' Send the message to the serial port.
        frameId = NextFrameId()

        ' See if there are any optional parameters
        If (param IsNot Nothing) Then
            framelength += param.Length
        End If

        ' The 4 extra bytes are the start byte, the two length bytes and the checksum.
        totalFrameSize = framelength + 4
        Dim message(totalFrameSize - 1) As Byte
        'Fill in Frame Header
        i = Add_Byte(message, i, &H7E)              'Start of Frame designator
        ' The length counts the bytes from frame type to the last parameter. CalcCKS reads it high
        ' byte first, so it must be stored in that order.
        i = Add_Object_Reverse(message, i, framelength)
        'Fill in Frame Sequence
        i = Add_Byte(message, i, &H8) 'API Command
        i = Add_Byte(message, i, frameId) 'Frame ID
        'No need to byte swap the name because we're specifying the cmd string explicitly
        i = Add_Byte(message, i, Asc(cmdString(0)))
        i = Add_Byte(message, i, (Asc(cmdString(1))))

        If (param IsNot Nothing) Then
            'Add optional parameters
            i = Add_Bytes(message, i, param, param.Length)
        End If

        'Create checksum and put it in the message
        i = Add_Byte(message, i, CalcCKS(message))

        'Display message to user
        DisplayMessage("Sending AT Command")
        If (param Is Nothing) Then
            DisplayMessage("Command = " & cmdString & " With No Parameter")
        Else
            DisplayMessage("Command = " & cmdString & " Parameter = " & BitConverter.ToString(param))
        End If
        'Transmit the frame
        'Send this Tx Frame  
        Call SendTo_SelectedComPort(message, 0, totalFrameSize)

    End Sub

    ''' <summary>
    ''' Returns True when the frame was not written and False on success. Callers test for True to
    ''' bail out.
    ''' </summary>
    Private Function SendTo_SelectedComPort(ByRef TxBuf() As Byte, ByVal offset As Integer, ByVal NB As Integer) As Boolean
        Static last_tx_time As DateTime = DateTime.Now
        Const MIN_TX_SPACING As Double = 30

        Try
            Dim time_diff As TimeSpan = DateTime.Now - last_tx_time
            ' Writes are kept at least 30 ms apart. For example, 12 ms after the last write
            ' this sleeps 18 ms, blocking the calling thread, which is the UI thread for
            ' button handlers.
            If time_diff.TotalMilliseconds < MIN_TX_SPACING Then
                'Tx needs to be time spaced
                System.Threading.Thread.Sleep(MIN_TX_SPACING - time_diff.TotalMilliseconds)
            End If
            If SelectedSerialPort.IsOpen = False Then
                'If the COM port was not successfully opened, display error and indicate failure
                DisplayError("Error: Serial Port Closed")
                ClearSerialSettings()   'Close and clear COM port information
                Return True
            End If

            SelectedSerialPort.Write(TxBuf, offset, NB)
            ' Only a successful write resets the spacing clock. last_tx_time is kept across all
            ' calls on this form.
            last_tx_time = DateTime.Now
            'Display Buffer
            DisplayMessage("")
            DisplayMessage("-----Msg Txd (" & NB.ToString & ")------", Color.Green)
            PrintBuffer(TxBuf, NB, Color.Green)

        Catch InvalidOpExecption As InvalidOperationException
            DisplayError("Serial port is closed.", True)
            ClearSerialSettings()   'Close and clear COM port information
            Return True
        Catch UnauthorizedAccessException As UnauthorizedAccessException
            DisplayError("Serial port access denied.", True)
            CloseSelectedSerialPort()   ' Close and clear the COM port information.
            Return True
        Catch tex As TimeoutException
            DisplayError("Timeout writing to serial port.  Closing port.", True)
            CloseSelectedSerialPort()   'Close and clear COM port information
            Return True
        Catch ex As Exception
            DisplayError("Serial port error.", True)
            CloseSelectedSerialPort()   'Close and clear COM port information
            Return True
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Calls on a frame id from the tx timeout list and sends the message.  It is possible to have
    ''' more than one timeout to keep track of if multiple nodes are expected to respond.
    '''
    ''' This function is a simplified version of the function below. When given no timeout
    ''' List, it assumes only a single timeout is needed.
    ''' </summary>
    ''' <param name="ClusterID">Cluster-ID for the transmission</param>
    ''' <param name="DestEndpoint">Destination endpoint.  Set to 0x00 for GPIO commands.</param>
    ''' <param name="msg_array">Bytes to send to specifed point</param>
    ''' <param name="Timeout">Timeout timer that should be enabled to check for responses from this message</param>
    ''' <param name="TxTime">How much time out the timer should be set to if using the timeout parameter.</param>
    ''' <remarks></remarks>
    Public Sub SendZB_Tx_Cmd(ByVal ClusterID As UInt16, ByVal DestEndpoint As Byte, ByRef msg_array() As Byte, ByVal Timeout As System.Threading.Timer, ByVal TxTime As Integer)
        ' The single timer becomes a one-entry list. A Nothing timer is skipped both when flagged
        ' and when started.
        Dim TimeoutList As New List(Of TxStatusData)
        Dim dummy_timeout As New TxStatusData

        dummy_timeout.MsgTimer = Timeout
        dummy_timeout.MsgTime = TxTime
        TimeoutList.Add(dummy_timeout)

        SendZB_Tx_Cmd(ClusterID, DestEndpoint, msg_array, TimeoutList)
    End Sub

    ''' <summary>
    ''' Calls on a frame id from the tx timeout list and sends the message.
    ''' </summary>
    ''' <param name="ClusterID">Cluster-ID for the transmission</param>
    ''' <param name="DestEndpoint">Destination endpoint.  Set to 0x00 for GPIO commands.</param>
    ''' <param name="msg_array">Bytes to send to specifed point</param>
    ''' <param name="TimeoutList">List of timeouts to keep track of responses from this message.  Some messages are expected to recieve responses from more than 1 device.</param>
    ''' <remarks></remarks>
    Public Sub SendZB_Tx_Cmd(ByVal ClusterID As UInt16, ByVal DestEndpoint As Byte, ByVal msg_array() As Byte, Optional ByVal TimeoutList As List(Of TxStatusData) = Nothing)
        'The perameter length can get very long, so it's better to take the info from the GUI and put it in here first so it's not too confusing.
        Dim message_length As UInt16
        ' The frame is 24 + payload bytes long (start byte, two length bytes, 20 fixed bytes,
        ' checksum). So this 101-byte buffer holds a payload of at most 77 bytes.
        Dim message(100) As Byte
        Dim index As Integer = 0
        Dim frameId As Byte

        ' A frame id is drawn before the node check below, so one is used up even when nothing is
        ' sent.
        frameId = NextFrameId()

        If (SelectedNode < 0) Then
            'Not expected to encounter this error...
            Exit Sub
        End If

        index = Add_Byte(message, index, &H7E)              'Start of Frame designator
        ' 20 counts the fixed fields after the length: frame type 1, frame id 1, 64-bit address 8,
        ' 16-bit address 2, two endpoints 2, cluster 2, profile 2, radius 1 and reserved 1.
        message_length = 20 + msg_array.Length
        index = Add_UInt16_Reverse(message, index, message_length)    'Recieves the length of the whole message, doesn't include checksum and length indicator
        index = Add_Byte(message, index, &H11) 'API Command - Tx request
        index = Add_Byte(message, index, frameId) 'Frame ID
        'Load in the destination 64-bit address 
        index = Add_UInt32_Reverse(message, index, Nodes(SelectedNode).SH)
        index = Add_UInt32_Reverse(message, index, Nodes(SelectedNode).SL)
        'Load in the destination 16-bit address
        index = Add_UInt16_Reverse(message, index, Nodes(SelectedNode)._MY)

        'Load in other message information
        index = Add_Byte(message, index, GPIOInfo.ENDPOINT_RESPONSE) 'Source endpoint
        index = Add_Byte(message, index, DestEndpoint)
        index = Add_UInt16_Reverse(message, index, ClusterID)
        index = Add_Byte(message, index, &HC1) 'Profile ID
        index = Add_Byte(message, index, &H5)
        index = Add_Byte(message, index, &H0) 'Broadcast radius
        index = Add_Byte(message, index, &H0) 'Reserved
        index = Add_Bytes(message, index, msg_array, msg_array.Length)

        'Calculate the check sum now that we've filled in the whole message, and append it
        index = Add_Byte(message, index, CalcCKS(message))
        'Display message to user
        DisplayMessage("Length = " & CStr(message_length) & " FrameID = " & CStr(frameId))
        DisplayMessage("Destination Address = " & PrintBytesDashReverse(Nodes(SelectedNode).SH) + "-" + PrintBytesDashReverse(Nodes(SelectedNode).SL))
        DisplayMessage(String.Format("Destination Network Address = 0x{0:X4}", Nodes(SelectedNode)._MY))
        DisplayMessage(String.Format("Destination Endpoint = 0x{0:X2}", DestEndpoint))
        DisplayMessage(String.Format("Cluster ID = 0x{0:X4}", ClusterID))

        'Prepare the timeout structure to begin timeout
        If (SendTo_SelectedComPort(message, 0, index) = True) Then
            Exit Sub
        End If

        ' ConfirmTxTimers is indexed by frame id, so it needs an entry for every id NextFrameId
        ' can return.
        ConfirmTxTimers(frameId).SetTxTimeout(TimeoutList)

    End Sub

    Private Function CalcCKS(ByRef Vector() As Byte) As Byte
        Dim cks As Integer = 0
        'Check sum is calculated by adding all of the bytes in the message, including length bytes.
        Dim length As Integer = Vector(1) * 256 + Vector(2)
        ' Only the bytes after the length field are summed, starting at index 3. The start byte,
        ' the length bytes and the checksum slot are left out.
        For i As Integer = 0 To length - 1 Step 1 'This assumes length contains the length of only the Xbee command, and not the checksum 
            cks += Vector(i + 3)
            ' Each added byte is at most 0xFF and cks is kept at most 0xFF, so one subtraction is
            ' enough to keep the sum modulo 256.
            If (cks > &HFF) Then
                cks -= &H100
            End If
        Next i
        ' Example: summing 0x08, 0x01, 0x4E and 0x44 gives 0x9B, so the checksum is 0xFF - 0x9B =
        ' 0x64.
        Return &HFF - cks
    End Function

#Region "Print XBEE Data"

    ''' <summary>
    ''' Sends a discover message to all nodes. The expected response Is a
    ''' UI indication from all nodes on the network.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SendDMButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendDMButton.Click
        ' Send the message to the card.

        SendZB_AT_Cmd("ND")

        'Remove all devices from the target list (since we're about to start over)
        TargetSelBox.Items.Clear()

        'Clear out old node list
        Nodes = Nothing

        'Also set the selected node to none
        ResetSelectedNode()
    End Sub

    ''' <summary>
    ''' Reset all devices on the network.
    '''
    ''' This should be the first message sent to a devices when re-initializing
    ''' a network.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NetReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetReset.Click
        ' Send the message to the card.

        SendZB_AT_Cmd("NR", {&H1})

        'Remove all devices from the target list (since we're about to start over)
        TargetSelBox.Items.Clear()

        'Clear out old node list
        Nodes = Nothing

        'Also set the selected node to none
        ResetSelectedNode()
    End Sub

#End Region

    Private Sub SendPing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendPing.Click
        Dim message As String
        If SelectedNode >= 0 Then
            SendPing.Enabled = False 'Do not allow user to spam send pings for now.  We'll simplify by re-enabling when the device timer times out. 
            ' Tag False marks a ping cycle in progress. The selection handler re-enables the
            ' button only when Tag is True, which PingRestore sets.
            SendPing.Tag = False 'To indicate to other functions if we need to update the enable state.
            SendPing.Text = "Sending..."

            ' Send the message to the card.

            message = "PING/PONG"
            ' No timeout list is passed, so a transmit failure only reports an error and the ping
            ' timer below still runs.
            SendZB_Tx_Cmd(XBEE_DATA_CLUST_SERIAL_LOOPBACK, XBEE_ENDPOINT_DATA, System.Text.Encoding.ASCII.GetBytes(message))

            DisplayMessage("Sending Ping/Pong Message")

            'We're actually incorrectly assuming the connection is good and the PING should generate a pong.
            'This isn't always true because the message could fail or be lost, but we'll assume that's not the case.
            startTime = DateTime.Now
            ' This timer fires once. PingTimeout then shows the timeout and arms a 3 s restore, so
            ' if the cycle runs to the end the button returns at least 8 s after the click.
            PingTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf Me.PingTimeout), startTime, PING_WAIT_TIME, Timeout.Infinite)

        Else
            DisplayError("No device selected.")
        End If
    End Sub

    Private Sub PingTimeout(ByVal state As Object)
        ' System.Threading.Timer callbacks run on a pool thread, so the work is re-posted to the
        ' UI thread before touching controls.
        If SendPing.InvokeRequired Then
            Invoke(New TimerCallback(AddressOf Me.PingTimeout), state)
        Else
            SendPing.Text = "Timeout!"
            ' The timer is disposed from inside its own callback, and PingTimer then holds the
            ' restore timer.
            PingTimer.Dispose()
            PingTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf Me.PingRestore), "", PING_RESTORE_TIME, Timeout.Infinite)
        End If
    End Sub

    Private Sub PingRestore(ByVal state As Object)
        If SendPing.InvokeRequired Then
            Invoke(New TimerCallback(AddressOf Me.PingRestore), state)
        Else
            SendPing.Text = "Send Ping" 'String that we set the button to originally (this way we can also re-translate it better.)
            SendPing.Tag = True 'To indicate to other functions if we need to update the enable state.
            ' With no node selected the button stays disabled even after the ping cycle ends.
            If SelectedNode >= 0 Then   'Only enable if we have a node selected to send to.
                SendPing.Enabled = True
            End If
            PingTimer.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Runs every AUTO_UPDATE_TIME while Auto Updates is checked and sends read messages for the
    ''' input pins of the selected device.
    ''' </summary>
    Private Sub AutoUpdate(ByVal state As Object)
        If InvokeRequired Then
            Invoke(New TimerCallback(AddressOf Me.AutoUpdate), state)
        Else
            SelectedInfo.SendReadsReq(True)
        End If
    End Sub

    Private Sub XBeeTimeout(ByVal state As Object)
        ' The form is found by name in OpenForms. If it is closed or renamed, the lookup gives
        ' Nothing and the timeout is dropped.
        Dim frmB As ZB_DEMO1 = CType(My.Application.OpenForms("ZB_DEMO1"), ZB_DEMO1)

        If frmB IsNot Nothing Then
            If frmB.InvokeRequired Then
                frmB.Invoke(New TimerCallback(AddressOf Me.XBeeTimeout), state)
            Else
                If (Not SelectedSerialPort Is Nothing) Then
                    frmB.debugbox.Text = SelectedSerialPort.PortName & " - Timeout"
                Else
                    frmB.debugbox.Text = "Timeout"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the message window text box
    ''' </summary>
    ''' <param name="sender">Object that called this routine.</param>
    ''' <param name="e">Event corresponding to what caused this routine to be called.</param>
    ''' <remarks></remarks>
    Private Sub ClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearButton.Click
        MsgWindow.Clear()
    End Sub

#Region "GUI Support Routines"

    Public Delegate Sub ParseRxCallback()
    Public Delegate Sub CloseCOMPortCallback()
    Public Delegate Sub AutoUpdateCallback(ByVal IncludeRanges As Boolean)


    'Put a breakpoint here to catch all errors
    Public Sub DisplayError(ByRef ErrMsg As String, Optional ByVal DisplayMsgWindow As Boolean = False)
        ' With no open form of this name the error is dropped silently.
        Dim frmB As ZB_DEMO1 = CType(My.Application.OpenForms("ZB_DEMO1"), ZB_DEMO1)
        If (frmB IsNot Nothing) Then

            'Check if we need to invoke from another thread
            If frmB.InvokeRequired = True Then
                ' Invoke blocks the calling thread until the UI thread has handled the error.
                frmB.Invoke(New DisplayErrorCallback(AddressOf Me.DisplayError), ErrMsg, DisplayMsgWindow)
            Else
                If (_Dialog1.Visible) Then
                    If (frmB.AutoUpdateCheckBox.Checked) Then
                        'To prevent constant errors from updates from filling the error list and filling up memory,
                        'we'll stop auto updating when errors occur and alert the user. 
                        '(Since the updates could be started after a disconnect more than one error message could be generated)
                        'The previous update timer will continue to tick, so leave it running to set multiple errors.
                        frmB.AutoUpdateCheckBox.Checked = False
                        _Dialog1.StatusLabel.Text = "Multiple Errors: Disabling Auto Updates"
                    End If

                    'Add error to list.
                    _Dialog1.ErrorList.Items.Add(ErrMsg)
                    _Dialog1.BringToFront()
                Else 'If the dialog window isn't visible, clear the list and add the first error.
                    ' A hidden dialog starts over, so reopening it shows only errors raised since
                    ' then.
                    _Dialog1.ErrorList.Items.Clear()
                    _Dialog1.ErrorList.Items.Add(ErrMsg)
                    _Dialog1.BringToFront()
                    _Dialog1.Show()
                End If
                If (DisplayMsgWindow) Then
                    'This is needed becasue sometimes the user switches panels or has the message window closed
                    'when attempting an action, and in those cases an alert is needed.
                    DisplayMessage(">>> " & ErrMsg & " <<<", Color.Red)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Provides fairly basic write messages to the msg window. 
    ''' </summary>
    ''' <param name="Msg">String to be displayed onscreen.</param>
    ''' <remarks></remarks>
    Public Sub DisplayMessage(ByRef Msg As String)
        DisplayMessage(Msg, Color.Black)
    End Sub

    Public Sub DisplayMessage(ByRef Msg As String, ByVal TextColor As Color)
        'Writes message to msg window. Checks to see if a return has been written before checking to see that there is
        'something to write.
        If (EnableMessages.Checked AndAlso (Msg <> "" OrElse MsgWindow.TextLength > 0)) Then
            ' The colour is set at the end, where the text is appended, wherever the user left the caret.
            MsgWindow.Select(MsgWindow.TextLength, 0)
            MsgWindow.SelectionColor = TextColor
            MsgWindow.AppendText(Msg & Environment.NewLine)    'Writes a new line in the window
        End If
    End Sub

    ''' <summary>
    ''' Resets the display after the device information.
    ''' </summary>
    ''' <param name="EnableTargetSelBox"></param>
    ''' <remarks></remarks>
    Public Sub ResetSelectedNode(Optional ByVal EnableTargetSelBox As Boolean = True)
        ' Unchecking raises CheckedChanged, which stops AutoUpdateTimer.
        AutoUpdateCheckBox.Checked = False
        ' ConfirmTxTimers must already be filled, since For Each over Nothing throws. Stopping
        ' every entry empties the pending response lists, so no earlier send can start or flag a
        ' timer after this reset.
        For Each ConTim As TxStatusTimeouts In ConfirmTxTimers
            ConTim.StopTimeouts()
        Next

        ' -1 means no node. SendPing_Click, PingRestore and SendZB_Tx_Cmd all test for it before
        ' indexing Nodes.
        SelectedNode = -1

        SelectedInfo.Reset()

        TypeLabel.Text = "Device Type"
        NetworkAddressLabel.Text = "0000"
        MACAddressLabel.Text = "00-00-00-00-00-00-00-00"
        DeviceName.Text = "Device Name"

        GPIOEnabledText.Text = ""

        ProtocolVersionText.Text = ""
        ManufacturerText.Text = ""
        DeviceTypeText.Text = ""
        DeviceNameText.Text = ""
        FirmwareVersionText.Text = ""
        IOCountText.Text = ""
        AutoUpdateCheckBox.Enabled = False

        GPIOTabs.SelectedTab = GPIOInfoTab
        TargetSelBox.Enabled = EnableTargetSelBox
        SendPing.Enabled = False

    End Sub

    ''' <summary>
    ''' Enables or disables auto update of the device
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AutoUpdateCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoUpdateCheckBox.CheckedChanged
        ' AUTO_UPDATE_TIME is both the first delay and the period, so updates start 1 s after
        ' checking and repeat every second.
        If AutoUpdateCheckBox.Checked = True Then
            'Set auto updating to every second
            AutoUpdateTimer.Change(AUTO_UPDATE_TIME, AUTO_UPDATE_TIME)
        Else
            'Disable auto update
            AutoUpdateTimer.Change(-1, -1)
        End If
    End Sub

    ''' <summary>
    ''' The user has selected a specific unit to communicate with. Update the display with the unit's info.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TargetSelBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TargetSelBox.SelectedIndexChanged
        If TargetSelBox.SelectedItem = Nothing Then
            DisplayError("Select a device")
            Exit Sub
        End If

        ' ResetSelectedNode(False) below leaves the box disabled.
        TargetSelBox.Enabled = False

        ResetSelectedNode(False)

        ' SelectedIndex is used directly as an index into Nodes, so the list entries must stay in
        ' the same order as Nodes.
        SelectedNode = TargetSelBox.SelectedIndex

        ' A DT outside 0 to 2 leaves the "Device Type" text set by the reset.
        Select Case (Nodes(SelectedNode).DT)
            Case 0
                TypeLabel.Text = "Coordinator"
            Case 1
                TypeLabel.Text = "Router"
            Case 2
                TypeLabel.Text = "End Device"

        End Select

        ' Display the Network Address (16 bits) -ASCII
        NetworkAddressLabel.Text = String.Format("{0:X4}", Nodes(SelectedNode)._MY)

        'Print 64 bit combination of 64-bit address high and low
        MACAddressLabel.Text = PrintBytesDashReverse(Nodes(SelectedNode).SH) + "-" + PrintBytesDashReverse(Nodes(SelectedNode).SL)

        ' Display the Node Identifier
        DeviceName.Text = Nodes(SelectedNode).NI

        ' Tag is False during a ping cycle, so the button stays disabled until PingRestore.
        If SendPing.Tag = True Then
            SendPing.Enabled = True
        End If

        'Do an initial info look-up for the new-now selected node.
        SendZB_Tx_Cmd(GPIOInfo.GPIO_CLUST_INFO, GPIOInfo.ENDPOINT_GPIO, {0}, SelectedInfo.InfoTimer, GPIOInfo.TIMEOUT_INFO_TIME)
        DisplayMessage("Sending Info Message")
        GPIOEnabledText.Text = "checking..." 'Tell the user that the system is sort of waiting for information.
    End Sub

#End Region
End Class

''' <summary>
''' One instance is kept per frame id. SetTxTimeout arms a 3 s transmit-status timer and
''' StartMsgTimer disarms it and starts each response timer. If the 3 s run out first, every
''' response timer is made to fire at once and an error is shown.
''' </summary>
Public Class TxStatusTimeouts
    Private Const TX_STATUS_TIME As Integer = 3000

    Private TxTimer As System.Threading.Timer
    Private MsgTimers As List(Of TxStatusData)

    Public Sub New()
        ' Created disarmed; only SetTxTimeout starts it.
        TxTimer = New System.Threading.Timer(New System.Threading.TimerCallback(AddressOf Me.TxTimeout), "", Timeout.Infinite, Timeout.Infinite)
        MsgTimers = New List(Of TxStatusData)
    End Sub

    Delegate Sub TimeoutCallback(ByVal state As Object)
    Private Sub TxTimeout(ByVal state As Object)
        Dim frmB As ZB_DEMO1 = CType(My.Application.OpenForms("ZB_DEMO1"), ZB_DEMO1)
        If (frmB IsNot Nothing) Then
            If (frmB.InvokeRequired) Then
                ' Timer callbacks run on a pool thread, so this is re-posted to the UI thread
                ' before the list and the error dialog are touched.
                frmB.Invoke(New TimeoutCallback(AddressOf TxTimeout), state)
                Exit Sub
            End If
            For Each txstat As TxStatusData In MsgTimers
                If (txstat.MsgTimer IsNot Nothing) Then
                    ' A 1 ms due time makes each caller's timeout callback run right away instead
                    ' of after its full wait.
                    txstat.MsgTimer.Change(1, Timeout.Infinite) 'Flag the timer as expired
                End If
            Next

            ' Cleared so that a late StartMsgTimer for this frame id starts nothing.
            MsgTimers.Clear()
            frmB.DisplayError("Error: Message Failed to Transmit")
        End If
    End Sub

    ''' <summary>
    ''' Starts a project TX timeout.  Used if only one message needs to be callbacked, typically used
    ''' by a non-xbee sub someplace.
    ''' </summary>
    ''' <param name="_MsgTimer">Timer to stop when a transmit fails</param>
    ''' <remarks></remarks>
    Public Sub SetTxTimeout(ByVal _MsgTimer As System.Threading.Timer, ByVal _MsgTime As Integer)
        TxTimer.Change(TX_STATUS_TIME, Timeout.Infinite)
        ' Each call replaces the previous list, so only the latest send on this frame id is
        ' tracked.
        MsgTimers.Clear()
        Dim newdata As New TxStatusData
        newdata.MsgTime = _MsgTime
        newdata.MsgTimer = _MsgTimer
        MsgTimers.Add(newdata)
    End Sub

    ''' <summary>
    ''' Sets a new XBEE Tx Timeout.
    ''' </summary>
    ''' <param name="MsgData">List of one or more timers to initialize with a failed status</param>
    ''' <remarks></remarks>
    Public Sub SetTxTimeout(ByRef MsgData As List(Of TxStatusData))
        TxTimer.Change(TX_STATUS_TIME, Timeout.Infinite)
        MsgTimers.Clear()
        ' A Nothing list leaves nothing to flag, so a failure then only shows the error.
        If (MsgData IsNot Nothing) Then
            MsgTimers.AddRange(MsgData)
        End If
    End Sub

    ''' <summary>
    ''' Sets the time for any timers stored within to count down the time till a message is expected
    ''' to be sent.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StartMsgTimer()
        TxTimer.Change(Timeout.Infinite, Timeout.Infinite)
        For Each cur_tx_data As TxStatusData In MsgTimers
            If (cur_tx_data.MsgTimer IsNot Nothing) Then
                cur_tx_data.MsgTimer.Change(cur_tx_data.MsgTime, Timeout.Infinite) ' set period
            End If
        Next
        ' Cleared so a repeated status for the same frame id does not start the timers twice.
        MsgTimers.Clear()
    End Sub

    Public Sub StopTimeouts()
        TxTimer.Change(Timeout.Infinite, Timeout.Infinite)
        MsgTimers.Clear()
    End Sub

End Class
