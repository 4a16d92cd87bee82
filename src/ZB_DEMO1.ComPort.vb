Imports System.Threading
Imports System.IO.Ports
Imports System.ComponentModel

Partial Public Class ZB_DEMO1
    Inherits System.Windows.Forms.Form

    Private Sub ZB_DEMO1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RefreshPortList()
        SendPing.Tag = True 'enable sendping button

        'init array that keeps track of TxStatus timeouts
        For index As Integer = 0 To ConfirmTxTimers.Length - 1
            ConfirmTxTimers(index) = New TxStatusTimeouts
        Next

        RabbitInfo.Initialize()

        ' Maps each pin type code to its display name and the table and tab that show it; codes 1,
        ' 16, 17 and 18 all share the digital out table and tab.
        GPIOInfo.GPIOTypesDict = New Dictionary(Of Integer, GPIOInfo.TypeInfo)
        Dim TI As New GPIOInfo.TypeInfo
        TI.Name = "Disabled" : TI.Table = Nothing : TI.Tab = Nothing
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_DISABLED, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Digital Out" : TI.Table = DigOutTable : TI.Tab = GPIODigOutTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_DIGITAL_OUT, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "LED" : TI.Table = LEDTable : TI.Tab = GPIOLEDTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_LED_OUT, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Sink Out" : TI.Table = DigOutTable : TI.Tab = GPIODigOutTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_SINK_OUT, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Source Out" : TI.Table = DigOutTable : TI.Tab = GPIODigOutTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_SOURCE_OUT, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Tri-State" : TI.Table = DigOutTable : TI.Tab = GPIODigOutTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_TRISTATE_OUT, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Analog Out" : TI.Table = AnaOutTable : TI.Tab = GPIOAnaOutTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_ANALOG_OUT, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Digital In" : TI.Table = DigInTable : TI.Tab = GPIODigInTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_DIGITAL_IN, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Switch" : TI.Table = SwitchTable : TI.Tab = GPIOSwitchTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_SWITCH_IN, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Analog In" : TI.Table = AnaInTable : TI.Tab = GPIOAnaInTab
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_ANALOG_IN, TI)
        TI = New GPIOInfo.TypeInfo() : TI.Name = "Invalid" : TI.Table = Nothing : TI.Tab = Nothing
        GPIOInfo.GPIOTypesDict.Add(GPIOInfo.GPIO_TYPE_INVALID, TI)

        FixToolTipControls(Me.Controls)

        ' Under Mono, text added to MsgWindow before it has a handle loses its colours; reading
        ' Handle creates the handle even while the Messages tab is hidden.
        Dim MsgWindowHandle As IntPtr = MsgWindow.Handle

        ResetSelectedNode(False)
        ' A write that blocks longer than 2000 ms throws TimeoutException.
        SelectedSerialPort.WriteTimeout = SERIAL_TIMEOUT
        ' A read that waits longer than 2000 ms throws TimeoutException, so the read thread leaves a
        ' closed port (Mono does not wake it) before the next port opens.
        SelectedSerialPort.ReadTimeout = SERIAL_TIMEOUT
        ' Started last, after the timers, the pin type table and the timeouts are set up.
        ReadThread.Start()
    End Sub

    Private Sub FixToolTipControls(ByRef oControlCollection As Object)
        Dim TipText As String
        For Each IterationControl As System.Windows.Forms.Control In oControlCollection

            TipText = ToolTip1.GetToolTip(IterationControl)
            If TipText <> "" Then
                ' Only a period followed by two spaces starts a new line; sentences separated by a
                ' single space stay on one line.
                TipText = TipText.Replace(".  ", "." & vbCrLf)
                ToolTip1.SetToolTip(IterationControl, TipText)
            End If

            ' Recurses into child controls so tooltips on controls inside group boxes and panels
            ' are also reformatted.
            FixToolTipControls(IterationControl.Controls)
        Next     'loop to next control
    End Sub 'FixToolTipControls

    ''' <summary>
    ''' Runs on FormClosing. The port is closed before the read thread is aborted; an
    ''' exception from closing the port is dropped, and any later one skips the steps after it.
    ''' </summary>
    Private Sub ZB_DEMO1_FormClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        Try
            SelectedSerialPort.Close()
        Catch ex As System.Exception
        End Try
        Try
            ReadThread.Abort()
            If PingTimer IsNot Nothing Then PingTimer.Dispose() 'Nothing until the first ping.
            XBeeTimer.Dispose()
            ResetSelectedNode(False)
            _Dialog1.Dispose()
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub TestCom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestCom.Click
        VRinfo.Text = Nothing
        CHinfo.Text = Nothing
        OPinfo.Text = Nothing
        NIinfo.Text = Nothing
        DeviceTypeXBeeUSBInfo.Text = Nothing
        HVinfo.Text = Nothing
        NetworkProtocolInfo.Text = Nothing
        ChipsetInfo.Text = Nothing

        ' A period of -1 cancels any pending XBee timeout from an earlier test before the port is
        ' reopened.
        XBeeTimer.Change(-1, -1)    'Disable the Timer

        ' Exits before any button is disabled, so nothing has to be re-enabled here.
        If ComPortsBox.SelectedItem Is Nothing Then
            DisplayError("Select a serial port", False) : Exit Sub
        End If

        Try
            PortCloseButton.Enabled = False

            RefreshPortListButton.Enabled = False
            TestCom.Enabled = False

            ' SerialPort rejects a PortName change while open, so the old port is closed first.
            If SelectedSerialPort.IsOpen Then
                CloseSelectedSerialPort()
            End If

            debugbox.Text = "Opening Port " & ComPortsBox.SelectedItem

            SelectedSerialPort.PortName = CStr(ComPortsBox.SelectedItem)
            ' A non-numeric entry throws here; the outer Catch shows the error, clears debugbox
            ' and the buttons are still re-enabled below.
            SelectedSerialPort.BaudRate = CInt(Baud.Text)
            ' Text matching no case leaves the previous handshake setting in place; the same
            ' applies to parity below.
            Select Case FlowControl.Text
                Case "NONE" : SelectedSerialPort.Handshake = Handshake.None
                Case "HARDWARE" : SelectedSerialPort.Handshake = Handshake.RequestToSend
                Case "XON/XOFF" : SelectedSerialPort.Handshake = Handshake.XOnXOff
            End Select
            SelectedSerialPort.DataBits = CInt(DataBits.Text)
            Select Case Parity.Text
                Case "NONE" : SelectedSerialPort.Parity = IO.Ports.Parity.None
                Case "ODD" : SelectedSerialPort.Parity = IO.Ports.Parity.Odd
                Case "EVEN" : SelectedSerialPort.Parity = IO.Ports.Parity.Even
                Case "MARK" : SelectedSerialPort.Parity = IO.Ports.Parity.Mark
                Case "SPACE" : SelectedSerialPort.Parity = IO.Ports.Parity.Space
            End Select
            ' Relies on the StopBits enum values, so "1" gives StopBits.One and "2" gives
            ' StopBits.Two.
            SelectedSerialPort.StopBits = CType(CInt(StopBits.Text), IO.Ports.StopBits)

            Try
                'Open Com Port
                SelectedSerialPort.Open()
                ' Restarts the receive parser so bytes from the new port are not read as the tail
                ' of an older frame.
                ParseState = XBEE_PARSE_START
                debugbox.Text = SelectedSerialPort.PortName

                SendZB_AT_Cmd("HV", Nothing)
                'give the XBee time to respond
                XBeeTimer.Change(XBEE_TIMEOUT_TIME, -1)

                ' These queries are sent straight after HV without waiting for replies.
                SendZB_AT_Cmd("VR", Nothing)
                SendZB_AT_Cmd("CH", Nothing)
                SendZB_AT_Cmd("OP", Nothing)
                SendZB_AT_Cmd("NI", Nothing)
                SendZB_AT_Cmd("AO", New Byte() {1})
                SendZB_AT_Cmd("ND", Nothing)

            Catch ex As System.Exception
                DisplayError("Error opening serial port", False)
                debugbox.Text = Nothing
            End Try
        Catch ex As System.Exception
            DisplayError("Error: " & ex.Message, False)
            debugbox.Text = Nothing
        End Try

        ' Runs whether or not the port opened.
        TargetSelBox.Enabled = True
        PortCloseButton.Enabled = True

        RefreshPortListButton.Enabled = True
        TestCom.Enabled = True
    End Sub

    ''' <summary>
    ''' Populates ComPortsBox with current serial ports
    ''' </summary>
    ''' <remarks>If fired while the selected serial port is open, or communication sequence is in progress, all hell will break lose.</remarks>
    Private Sub RefreshPortListButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshPortListButton.Click
        RefreshPortList()
    End Sub

    Private Sub RefreshPortList()
        ' Kept so the rebuilt list can reselect the same port if it is still present.
        Dim tmp As String = CStr(ComPortsBox.SelectedItem)

        ComPortsBox.Items.Clear()

        ' Ordered by the name before the trailing number, then by that number (its length, then
        ' its digits), so COM2 comes before COM10.
        Dim PortNames As New List(Of String)(My.Computer.Ports.SerialPortNames)
        Dim SortKey As Func(Of String, String) = Function(p) p.TrimEnd("0123456789".ToCharArray()) & vbNullChar & p.Length.ToString("D3") & p
        PortNames.Sort(Function(a, b) String.CompareOrdinal(SortKey(a), SortKey(b))) 'the rabbit platform complains if the com port list is not in numerical order
        For Each sPortName As String In PortNames
            ComPortsBox.Items.Add(sPortName)
        Next

        ComPortsBox.SelectedItem = tmp

    End Sub

    ''' <summary>
    ''' Closes current serial port and clears serial settings
    ''' </summary>
    ''' <remarks>Sub uses ComPortsBox.SelectedItem, so changing selection while send/receive sequence is in progress will cause funky behavior.</remarks>
    Private Sub CloseSelectedSerialPort()
        Try
            ' Runs even when no port is selected or the port is already closed.
            ClearSerialSettings()

            If ComPortsBox.SelectedItem <> Nothing Then 'make sure there is a selected item
                If SelectedSerialPort.IsOpen Then 'make sure serial port is open

                    'close com port
                    debugbox.Text = "Closing Port " & SelectedSerialPort.PortName
                    Try
                        SelectedSerialPort.Close()

                        'give windows time to close the port
                        Dim QuitWaiting As DateTime = DateTime.Now.AddSeconds(2)
                        ' DoEvents lets other UI events, including clicks, run during this 2
                        ' second wait.
                        Do
                            Application.DoEvents() 'to keep message pump flowing!
                            Thread.Sleep(50)
                        Loop Until QuitWaiting.Subtract(DateTime.Now).TotalSeconds <= 0

                    Catch ex As System.UnauthorizedAccessException
                        DisplayError("Error closing serial port", False)
                        RefreshPortList() 'rebuilds com port list. Usefull for USB com ports
                    End Try

                Else
                    DisplayError("Serial port is not open", False)
                End If 'end IsOpen'
            End If 'end '<> Nothing'
        Catch ex As System.Exception
        End Try

        ' Cleared on every path, including after an error.
        debugbox.Text = Nothing
    End Sub

End Class
