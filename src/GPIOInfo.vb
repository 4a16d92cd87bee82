''' <summary>
''' Runs the host side of a GPIO discovery and control exchange with a remote node, then builds one
''' UI row per pin. An info reply, handled by ParseGPIOInfo, sizes GPIOPins and starts a chain of
''' name requests. Each name reply fills pin objects into GPIOPins and asks for the next batch.
''' After the last batch it requests ranges and reads and unlocks the tab UI. Range, read and
''' write-status replies then update the pin objects, which are looked up by index through
''' IndexInRange. Shared state is GPIOPins, TabCount, the shared GPIOTypesDict and the timers, whose
''' callbacks run off the UI thread and marshal back to the ZB_DEMO1 form.
''' </summary>
Public Class GPIOInfo
    ''' <summary>
    ''' Destination endpoint passed to every request this class sends.
    ''' </summary>
    Public Const ENDPOINT_GPIO As Byte = &HDB

    Public Const ENDPOINT_RESPONSE As Byte = &HDA
    ''' <summary>
    ''' ParseGPIO dispatches replies on these five cluster IDs, while SendNamesReq, SendRangesReq
    ''' and SendReadsReq send on the NAME, ANA_RANGE and READ clusters.
    ''' </summary>
    Public Const GPIO_CLUST_INFO As UInt16 = &H40 '! GPIO info cluster
    Public Const GPIO_CLUST_NAME As UInt16 = &H41 '! GPIO names cluster
    Public Const GPIO_CLUST_ANA_RANGE As UInt16 = &H42 '! Analog Input Range cluster
    Public Const GPIO_CLUST_READ As UInt16 = &H43 '! GPIO read command cluster
    Public Const GPIO_CLUST_WRITE As UInt16 = &H44 '! GPIO write command cluster

    ''' <summary>
    ''' Pin type codes, which are also the keys of GPIOTypesDict; DISABLED has no pin class in
    ''' ParseGPIOName, so such pins stay Nothing in GPIOPins and are skipped everywhere else.
    ''' </summary>
    Public Const GPIO_TYPE_DISABLED As Byte = 0 '! Disabled type
    Public Const GPIO_TYPE_DIGITAL_OUT As Byte = 1 '! Generic digital output
    Public Const GPIO_TYPE_LED_OUT As Byte = 2 '! Generic LED output
    Public Const GPIO_TYPE_SINK_OUT As Byte = &H10 '! Digital sinking output
    Public Const GPIO_TYPE_SOURCE_OUT As Byte = &H11 '! Digital sourcing output
    Public Const GPIO_TYPE_TRISTATE_OUT As Byte = &H12 '! Tristate output
    Public Const GPIO_TYPE_ANALOG_OUT As Byte = &H20 '! Analog 0-10V analog output
    Public Const GPIO_TYPE_DIGITAL_IN As Byte = &H81 '! Generic digital input
    Public Const GPIO_TYPE_SWITCH_IN As Byte = &H82 '! Generic switch input
    Public Const GPIO_TYPE_ANALOG_IN As Byte = &HA3 '! Analog input.  During sampling, it will be floating indicating a high impedance.
    Public Const GPIO_TYPE_INVALID As Byte = &HFF '! Invalid type


    Public Const GPIO_VALUE_LOW As Byte = 0 '! Low digital value
    Public Const GPIO_VALUE_HIGH As Byte = 1 '! High digital value
    Public Const GPIO_VALUE_TRI As Byte = 2 '! Tri-state digital value
    Public Const GPIO_VALUE_OFF As Byte = 0 '! Off value
    Public Const GPIO_VALUE_ON As Byte = 1 '! On value
    Public Const GPIO_VALUE_OPEN As Byte = 0 '! Switch open value
    Public Const GPIO_VALUE_CLOSED As Byte = 1 '! Switch closed value

    ''' <summary>
    ''' Per-pin result codes read by ParseGPIOWrite; any nonzero status takes the failure path
    ''' there, including codes not listed here.
    ''' </summary>
    Public Const GPIO_STATUS_SUCCESS As Byte = 0 '! Write succeeded
    Public Const GPIO_STATUS_DISABLED As Byte = &HF0 '! GPIO is disabled, and can't be written
    Public Const GPIO_STATUS_BAD_TYPE As Byte = &HF1 '! GPIO can't be written in this type
    Public Const GPIO_STATUS_OUT_OF_RANGE As Byte = &HF2 '! GPIO value is out of range
    Public Const GPIO_STATUS_INVALID As Byte = &HFF '! No GPIO with this index

    Public Const TIMEOUT_INFO_TIME As Integer = 3000
    Public Const TIMEOUT_NAME_TIME As Integer = 4000

    ''' <summary>
    ''' A value type, but Table and Tab are references, so edits made through a copy taken from
    ''' GPIOTypesDict reach the shared controls.
    ''' </summary>
    Public Structure TypeInfo
        Public Table As TableLayoutPanel
        Public Tab As TabPage
        Public Name As String
    End Structure

    ''' <summary>
    ''' Must be filled before Reset or ParseGPIOName run, since both index it directly; every type
    ''' code that ParseGPIOName turns into a pin needs an entry, or the indexer throws
    ''' KeyNotFoundException.
    ''' </summary>
    Public Shared GPIOTypesDict As Dictionary(Of Integer, TypeInfo)

    'Main GPIO Info
    Public ProtocolVersion As Byte  'Needed
    Public Manufacturer As UInt16
    Public DeviceType As UInt16
    Public FirmwareVersion As UInt16
    Public IOCount As Byte  'Needed

    ''' <summary>
    ''' Pins shown per tab, keyed by tab because several types can share one tab (Reset checks
    ''' ContainsKey for that reason); the count feeds the "(n)" suffix on the tab text.
    ''' </summary>
    Public TabCount As New Dictionary(Of TabPage, Integer)

    'Main Pin Array
    Public GPIOPins() As BaseInfo ' Needed

    'Timers
    Public InfoTimer As New System.Threading.Timer(AddressOf InfoTimeout, "", Threading.Timeout.Infinite, Threading.Timeout.Infinite)
    ''' <summary>
    ''' Recreated by SendNamesReq for each name batch and disposed when a name entry arrives, so
    ''' NameTimeout fires only if a batch gets no usable reply.
    ''' </summary>
    Public NameTimer As System.Threading.Timer

    'Delegates
    Public Delegate Sub TimeoutCallback(ByVal state As Object)


    ''' <summary>
    ''' Returns the object to its pre-discovery state: no pins, zeroed header fields, tab captions
    ''' restored from their Tag, and every table cut back to its first row.
    ''' </summary>
    Public Sub Reset()
        ' Stopping timers first and pumping messages around a short sleep gives a timer callback
        ' already marshalled through Invoke a chance to finish before the state it touches is
        ' cleared.
        StopTimeouts()
        Application.DoEvents()
        Threading.Thread.Sleep(50)
        Application.DoEvents()

        ProtocolVersion = 0
        Manufacturer = 0
        DeviceType = 0
        FirmwareVersion = 0
        IOCount = 0
        TabCount.Clear()

        ' Reseeds TabCount with a zero for each tab, so ParseGPIOName can increment it without a
        ' missing-key check.
        For Each TypeInfo As TypeInfo In GPIOTypesDict.Values
            If TypeInfo.Tab IsNot Nothing Then
                TypeInfo.Tab.Text = CStr(TypeInfo.Tab.Tag)
                If Not TabCount.ContainsKey(TypeInfo.Tab) Then
                    TabCount.Add(TypeInfo.Tab, 0)
                End If
            End If


            If TypeInfo.Table IsNot Nothing Then
                TypeInfo.Table.Visible = False
                TypeInfo.Table.SuspendLayout()

                ' Walks down from the last control so RemoveAt never shifts an index still to
                ' be visited, and stops at ColumnCount so the first ColumnCount controls (the
                ' first row) stay. Removed controls are disposed, so their handles are released.
                For Index As Integer = TypeInfo.Table.Controls.Count - 1 To TypeInfo.Table.ColumnCount Step -1
                    Dim RowControl As Control = TypeInfo.Table.Controls(Index)
                    TypeInfo.Table.Controls.RemoveAt(Index)
                    RowControl.Dispose()
                Next

                TypeInfo.Table.ResumeLayout()
                TypeInfo.Table.Visible = True
            End If
        Next

        ' Clearing the array makes IndexInRange reject every incoming reply until a new info
        ' message rebuilds it.
        GPIOPins = Nothing
    End Sub

    ''' <summary>
    ''' Routes a reply to its handler by cluster ID and returns False only for an unknown cluster;
    ''' handlers report their own errors through the form, not through the return value.
    ''' </summary>
    Public Function ParseGPIO(ByVal ClusterID As UInt16, ByRef Data() As Byte, ByVal DataSize As UInt16) As Boolean
        Select Case ClusterID
            Case GPIO_CLUST_INFO
                ParseGPIOInfo(Data, DataSize)
            Case GPIO_CLUST_NAME
                ParseGPIOName(Data, DataSize)
            Case GPIO_CLUST_READ
                ParseGPIORead(Data, DataSize)
            Case GPIO_CLUST_ANA_RANGE
                ParseGPIORange(Data, DataSize)
            Case GPIO_CLUST_WRITE
                ParseGPIOWrite(Data, DataSize)
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Decodes the fixed info header, shows it, allocates one pin slot per I/O and starts the name
    ''' sequence with the tabs locked.
    ''' </summary>
    Private Sub ParseGPIOInfo(ByRef Data() As Byte, ByVal DataSize As Integer)
        Dim Index As Integer
        Dim strOut As String
        Dim nibbles() As Byte
        Dim TypeInfo As TypeInfo

        ' The header is 1 + 1 + 2 + 2 + 2 = 8 bytes: protocol version, I/O count, manufacturer,
        ' device type and firmware version.
        If DataSize < 8 Then
            ZB_DEMO1.DisplayError("Error: Not enough bytes in info message.", True)
            Return
        End If

        ' Any info reply cancels InfoTimer, so InfoTimeout no longer marks GPIO as unavailable.
        InfoTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        ZB_DEMO1.GPIOEnabledText.Text = "Yes"

        ZB_DEMO1.DisplayMessage("Received GPIO INFO message:")

        Index = 0
        Index = Util.Extract_Byte(Data, Index, ProtocolVersion)
        Index = Util.Extract_Byte(Data, Index, IOCount)
        Index = Util.Extract_UInt16(Data, Index, Manufacturer)
        Index = Util.Extract_UInt16(Data, Index, DeviceType)
        Index = Util.Extract_UInt16(Data, Index, FirmwareVersion)

        strOut = String.Format("{0:d}", ProtocolVersion)
        ZB_DEMO1.ProtocolVersionText.Text = strOut
        ZB_DEMO1.DisplayMessage("Cluster Version = " & strOut)

        strOut = "0x" & Util.PrintBytesReverse(Manufacturer)
        ZB_DEMO1.ManufacturerText.Text = strOut
        ZB_DEMO1.DisplayMessage("Manufacturer = " & strOut)

        strOut = "0x" & Util.PrintBytesReverse(DeviceType)
        ZB_DEMO1.DeviceTypeText.Text = strOut
        ZB_DEMO1.DisplayMessage("Device Type = " & strOut)

        strOut = RabbitInfo.GetName(DeviceType)
        ZB_DEMO1.DeviceNameText.Text = strOut
        ZB_DEMO1.DisplayMessage("Device Name = " & strOut)

        ' Each byte is printed as two decimal nibbles; on a little-endian machine, 0x1025 yields
        ' bytes 0x25 and 0x10 and is shown as "v10.25".
        nibbles = System.BitConverter.GetBytes(FirmwareVersion)
        strOut = String.Format("v{0:d}{1:d}.{2:d}{3:d}", (nibbles(1) And &HF0) >> 4, (nibbles(1) And &HF), (nibbles(0) And &HF0) >> 4, nibbles(0) And &HF)
        ZB_DEMO1.FirmwareVersionText.Text = strOut
        ZB_DEMO1.DisplayMessage("Firmware Version = " & strOut)

        strOut = String.Format("{0:d}", IOCount)
        ZB_DEMO1.IOCountText.Text = strOut
        ZB_DEMO1.DisplayMessage("I/O Count = " & strOut)

        ' Gives slots 0 to IOCount - 1; with an IOCount of 0 the array is empty, and the pins fill
        ' in as name replies arrive.
        ReDim GPIOPins(IOCount - 1)

        ' Only the first batch is requested here; ParseGPIOName requests each later batch after
        ' the previous reply is parsed.
        SendNamesReq(0)

        ZB_DEMO1.GPIOTabs.SelectedTab = ZB_DEMO1.GPIOInfoTab
        ZB_DEMO1.GPIOTabs.Enabled = False

        ' Hides and suspends every table while rows are added; the matching ResumeLayout and show
        ' happen in ParseGPIOName after the final name batch.
        For Each TypeInfo In GPIOTypesDict.Values
            If TypeInfo.Table IsNot Nothing Then
                TypeInfo.Table.Visible = False
                TypeInfo.Table.SuspendLayout()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses a name reply made of entries (index, type, length, name bytes), creates a typed pin
    ''' object and table row for each, then either requests the next batch or finishes discovery.
    ''' </summary>
    Private Sub ParseGPIOName(ByRef Data() As Byte, ByVal DataSize As Integer)
        Dim Index As Byte
        Dim Len As Byte
        Dim Type As Byte
        Dim TypeInfo As TypeInfo
        Dim Name As String
        Dim strOut As String
        Dim SizeIndex As Integer

        ZB_DEMO1.DisplayMessage("Received GPIO Name message:")
        ZB_DEMO1.DisplayMessage("Index   Type            Name")

        Name = ""
        SizeIndex = 0

        ' An entry needs at least the three header bytes, so the loop stops once fewer than three
        ' remain.
        While SizeIndex <= DataSize - 3
            SizeIndex = Util.Extract_Byte(Data, SizeIndex, Index)
            SizeIndex = Util.Extract_Byte(Data, SizeIndex, Type)

            ' An invalid type ends the entry after two bytes, with no length or name read.
            If Type = GPIO_TYPE_INVALID Then
                Continue While
            End If

            SizeIndex = Util.Extract_Byte(Data, SizeIndex, Len)

            ' Stops parsing if the declared name length runs past DataSize.
            If SizeIndex > (DataSize - Len) Then
                ZB_DEMO1.DisplayError("Error: Not enough bytes in name message.", True)
                Exit While
            End If

            SizeIndex = Util.Extract_String(Data, SizeIndex, Name, Len)

            ' An index beyond the allocated pins is reported and skipped; its name bytes were
            ' already consumed, so the next entry still lines up.
            If Index >= IOCount Then
                ZB_DEMO1.DisplayError("Error: Index (" & CStr(Index) & ") out of Range.", True)
                Continue While
            End If


            ' Disposing cancels the pending NameTimeout once a usable entry arrives; Timer.Dispose
            ' may be called repeatedly, so later entries in the same reply do no harm, and the
            ' Catch reports a missing timer without stopping the parse.
            Try
                NameTimer.Dispose()
            Catch ex As Exception
                ZB_DEMO1.DisplayError("Error: " & ex.Message, False)
            End Try

            ' Picks the pin class from the type code; unlisted codes such as DISABLED get no
            ' object and no row.
            If Type = GPIO_TYPE_ANALOG_IN Then
                GPIOPins(Index) = New AnaInfo(Index, Name, Type)

            ElseIf Type = GPIO_TYPE_ANALOG_OUT Then
                GPIOPins(Index) = New AnaOutInfo(Index, Name, Type)

            ElseIf Type = GPIO_TYPE_LED_OUT OrElse Type = GPIO_TYPE_DIGITAL_OUT OrElse Type = GPIO_TYPE_SINK_OUT OrElse Type = GPIO_TYPE_SOURCE_OUT Then
                GPIOPins(Index) = New DigOutInfo(Index, Name, Type)

            ElseIf Type = GPIO_TYPE_TRISTATE_OUT Then
                GPIOPins(Index) = New TriOutInfo(Index, Name, Type)

            ElseIf Type = GPIO_TYPE_SWITCH_IN OrElse Type = GPIO_TYPE_DIGITAL_IN Then
                GPIOPins(Index) = New DigInfo(Index, Name, Type)
            Else
                Continue While
            End If

            GPIOPins(Index).AddRowToTable()


            ' A digital output and an LED output sharing one tab both increment the same counter,
            ' so two such pins label the tab "Tag (2)".
            TabCount(GPIOTypesDict(Type).Tab) += 1

            GPIOTypesDict(Type).Tab.Text = GPIOTypesDict(Type).Tab.Tag & String.Format(" ({0:d})", TabCount(GPIOTypesDict(Type).Tab))


            strOut = String.Format("{0:d3}     {1, -15} {2}", Index, GPIOTypesDict(Type).Name, Name)
            ZB_DEMO1.DisplayMessage(strOut)
        End While

        ' Index holds the last entry read; with IOCount 10, a reply ending at index 5 asks for
        ' names from 6 on, while one ending at 9 completes discovery.
        If Index + 1 < IOCount Then
            SendNamesReq(Index + 1)
        Else
            ' Ranges and reads are requested only after every pin object exists, since both walk
            ' the whole GPIOPins array.
            SendRangesReq()
            SendReadsReq()

            ZB_DEMO1.AutoUpdateCheckBox.Enabled = True
            'Update Layout and Unlock Screen
            For Each TypeInfo In GPIOTypesDict.Values
                If TypeInfo.Table IsNot Nothing Then
                    TypeInfo.Table.ResumeLayout()
                    TypeInfo.Table.Visible = True
                End If
            Next
            ZB_DEMO1.GPIOTabs.Enabled = True
            ZB_DEMO1.TargetSelBox.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Parses range entries, each a pin index followed by pin-specific range data that the pin's
    ''' ParseRange consumes, returning the next offset.
    ''' </summary>
    Private Sub ParseGPIORange(ByRef Data() As Byte, ByVal DataSize As Integer)
        Dim Index As Integer
        Dim PinIndex As Integer
        Dim Size As Integer
        Dim AnaInfo As AnaInfo
        Dim strOut As String

        ZB_DEMO1.DisplayMessage("Received GPIO Range message:")
        ZB_DEMO1.DisplayMessage("Index   Min      Max      Units")

        Index = 0

        While Index <= DataSize - 1
            Index = Util.Extract_Byte(Data, Index, PinIndex)

            ' An unknown or empty pin slot consumes just its index byte, and the next byte is read
            ' as a new index.
            If Not IndexInRange(CByte(PinIndex)) Then
                Continue While
            End If

            Size = GPIOPins(PinIndex).ParseRange(Data, DataSize, Index)

            ' An unchanged offset means the pin took no range bytes, so nothing is printed and the
            ' next byte is read as an index.
            If Size = Index Then
                Continue While
            End If

            Index = Size
            ' Reaching here implies the pin parsed range data, so it is treated as an AnaInfo for
            ' the log line.
            AnaInfo = GPIOPins(PinIndex)

            strOut = String.Format("{0:d3}     {1:F2}   {2:F2}   {3}", PinIndex, AnaInfo.MinRange, AnaInfo.MaxRange, AnaInfo.Units)
            ZB_DEMO1.DisplayMessage(strOut)
        End While
    End Sub

    ''' <summary>
    ''' Parses read entries (index, type, then value bytes consumed by the pin's ParseRead),
    ''' releases each pin's read lock and logs its value.
    ''' </summary>
    Private Sub ParseGPIORead(ByRef Data() As Byte, ByVal DataSize As Integer)
        Dim Index As Integer
        Dim Size As Integer
        Dim BaseInfo As BaseInfo
        Dim Type As Integer
        Dim ReadTypeInfo As TypeInfo
        Dim TypeName As String

        ZB_DEMO1.DisplayMessage("Received GPIO Read message:")
        ZB_DEMO1.DisplayMessage("Index   Type            Value")

        Size = 0

        ' Two bytes are needed for index and type before the pin reads its own value bytes.
        While Size <= DataSize - 2
            Size = Util.Extract_Byte(Data, Size, Index)
            Size = Util.Extract_Byte(Data, Size, Type)
            If Not IndexInRange(CByte(Index)) Then
                Continue While
            End If

            ' A type mismatch is only reported; the value is still parsed with the stored pin's
            ' own format.
            If Not Type = GPIOPins(Index).Type Then
                ZB_DEMO1.DisplayError("Error: Type mismatch for Index " & CStr(Index) & ", name = " & GPIOPins(Index).Name, True)
            End If

            BaseInfo = GPIOPins(Index)

            ' Stopping the read timer and clearing ReadLock lets the next SendReadsReq include
            ' this pin again.
            BaseInfo.ReadTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
            BaseInfo.ReadLock = False

            ' Set by ParseGPIOWrite after a failed write, so writes are re-enabled only once a
            ' fresh value has been read.
            If BaseInfo.EnableWritesOnRead Then
                BaseInfo.EnableWritesOnRead = False
                BaseInfo.EnableWrites()
            End If

            Size = BaseInfo.ParseRead(Data, DataSize, Size)

            ' Unknown type codes are logged in hex, so 0x33 appears as "0x33".
            If GPIOTypesDict.TryGetValue(Type, ReadTypeInfo) Then
                TypeName = ReadTypeInfo.Name
            Else
                TypeName = String.Format("0x{0:X2}", Type)
            End If

            ZB_DEMO1.DisplayMessage(String.Format("{0:d3}     {1, -15} {2}", Index, TypeName, BaseInfo.ValueText()))
        End While

    End Sub

    ''' <summary>
    ''' Handles write-status entries of two bytes each (index, status), stopping the pin's write
    ''' timer and either re-enabling writes or reporting the failure.
    ''' </summary>
    Private Sub ParseGPIOWrite(ByRef Data() As Byte, ByVal DataSize As Integer)
        Dim Index As Byte
        Dim Status As Byte
        Dim Size As Integer

        ZB_DEMO1.DisplayMessage("Received GPIO Write Status message:")

        Size = 0

        While Size <= DataSize - 2
            Size = Util.Extract_Byte(Data, Size, Index)
            Size = Util.Extract_Byte(Data, Size, Status)
            If Not IndexInRange(Index) Then
                Continue While
            End If

            If GPIOPins(Index).WriteTimer IsNot Nothing Then
                GPIOPins(Index).WriteTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
            End If


            ' On success the pin accepts new writes at once.
            If Status = GPIO_STATUS_SUCCESS Then
                ZB_DEMO1.DisplayMessage("Index = " & Index & ", name = " & GPIOPins(Index).Name & " Successfully written.")

                GPIOPins(Index).EnableWrites()
            Else
                Select Case Status
                    Case GPIO_STATUS_DISABLED
                        ZB_DEMO1.DisplayError("Error: Index = " & Index & ", name = " & GPIOPins(Index).Name & " is Disabled.", True)
                    Case GPIO_STATUS_BAD_TYPE
                        ZB_DEMO1.DisplayError("Error: Write to Index = " & Index & ", name = " & GPIOPins(Index).Name & " is of a bad type.", True)
                    Case GPIO_STATUS_OUT_OF_RANGE
                        ZB_DEMO1.DisplayError("Error: Write to Index = " & Index & ", name = " & GPIOPins(Index).Name & " was out of range", True)
                    Case GPIO_STATUS_INVALID
                        ZB_DEMO1.DisplayError("Error: Write to invalid index = " & Index, True)
                    Case Else
                End Select

                ' On failure writes stay off, and a read is requested; ParseGPIORead re-enables
                ' writes when that read comes back.
                GPIOPins(Index).EnableWritesOnRead = True
                GPIOPins(Index).SendReadReq()
            End If
        End While

    End Sub

    ''' <summary>
    ''' True only if pins are allocated, Index is below the array length and that slot holds a pin;
    ''' slots with no name reply or an unhandled type fail here.
    ''' </summary>
    Public Function IndexInRange(ByVal Index As Byte) As Boolean
        If GPIOPins Is Nothing OrElse GPIOPins.GetLength(0) <= Index OrElse GPIOPins(Index) Is Nothing Then
            Return (False)
        End If
        Return (True)
    End Function

    ''' <summary>
    ''' Requests names for consecutive indexes from Start, capped at a third of the payload limit
    ''' per batch, matching the three header bytes per entry that ParseGPIOName reads.
    ''' </summary>
    Public Sub SendNamesReq(ByVal Start As Integer)
        Dim I As Integer
        Dim Count As Integer
        Dim Data() As Byte
        Dim Index As Byte

        Count = IOCount

        ' The division is floating-point and CInt rounds to the nearest integer, so the batch end
        ' is Start plus that rounded share.
        If Count > (ZB_DEMO1.ZB_MAX_DATA_SIZE / 3) + Start Then
            Count = CInt((ZB_DEMO1.ZB_MAX_DATA_SIZE / 3) + Start)
        End If

        ReDim Data(Count - Start - 1)
        Index = CByte(Start)

        ' With IOCount 10, Start 4 and the cap not reached, Data holds 4, 5, 6, 7, 8, 9.
        For I = 0 To Count - Start - 1
            Data(I) = Index
            Index += 1
        Next
        ' Any previous batch's timer is disposed first, so only the newest batch can time out.
        If NameTimer IsNot Nothing Then
            NameTimer.Dispose()
        End If

        NameTimer = New System.Threading.Timer(AddressOf NameTimeout, Start, Threading.Timeout.Infinite, Threading.Timeout.Infinite)

        ZB_DEMO1.SendZB_Tx_Cmd(GPIO_CLUST_NAME, ENDPOINT_GPIO, Data, NameTimer, TIMEOUT_NAME_TIME)

        ZB_DEMO1.DisplayMessage("Sending Name Message")
        ZB_DEMO1.DisplayMessage("Starting at Index = " & Start)
    End Sub

    ''' <summary>
    ''' Requests analog ranges for every pin that reports a nonzero range reply size and is not
    ''' range-locked, split into several messages when needed.
    ''' </summary>
    Public Sub SendRangesReq()
        Dim Count As Integer
        Dim First, Last As Byte
        Dim List As List(Of Byte), MsgList As List(Of TxStatusData)
        Dim MsgStatusData As TxStatusData

        List = New List(Of Byte)
        MsgList = New List(Of TxStatusData)
        Count = 0
        ' 255 marks an empty batch in First; Last only feeds the log line.
        First = 255
        Last = 255


        For Each pin As BaseInfo In GPIOPins
            If pin Is Nothing Then
                Continue For
            End If


            ' OrElse means the AnaInfo cast runs only for pins with a positive range size.
            Dim Size As Integer = pin.MaxRangeMsgSize()
            If (Size <= 0) OrElse (CType(pin, AnaInfo).RangeLock) Then
                Continue For
            End If


            ' Count totals each pin's expected reply size, not the request bytes; with three pins
            ' of size 40 and a limit from 80 to 119, the first two are sent together and the third
            ' starts a new message.
            If Count + Size > ZB_DEMO1.ZB_MAX_DATA_SIZE Then
                ZB_DEMO1.SendZB_Tx_Cmd(GPIO_CLUST_ANA_RANGE, ENDPOINT_GPIO, List.ToArray, MsgList)

                ZB_DEMO1.DisplayMessage("Sending Range Message")
                ZB_DEMO1.DisplayMessage("Index = " & First & " to " & Last)

                List.Clear()
                MsgList.Clear()
                Count = 0
                First = 255
            End If

            If First = 255 Then
                First = pin.Index
            End If

            Last = pin.Index

            List.Add(pin.Index)
            Count += Size
            MsgStatusData = New TxStatusData()
            ' Each requested pin's timer and timeout travel with the message in MsgList, matched
            ' by position to List.
            MsgStatusData.MsgTimer = pin.RangeTimer
            MsgStatusData.MsgTime = BaseInfo.TIMEOUT_ANA_RANGE_TIME
            MsgList.Add(MsgStatusData)
        Next

        If List.Count > 0 Then
            ZB_DEMO1.SendZB_Tx_Cmd(GPIO_CLUST_ANA_RANGE, ENDPOINT_GPIO, List.ToArray, MsgList)

            ZB_DEMO1.DisplayMessage("Sending Range Message")
            ZB_DEMO1.DisplayMessage("Index = " & First & " to " & Last)
        End If

        List = Nothing
        MsgList = Nothing
    End Sub

    ''' <summary>
    ''' Same batching as SendRangesReq for reads; InputsOnly is passed to MaxReadMsgSize, and pins
    ''' returning 0 are skipped.
    ''' </summary>
    Public Sub SendReadsReq(Optional ByVal InputsOnly As Boolean = False)
        Dim Count As Integer
        Dim First, Last As Byte
        Dim List As List(Of Byte), MsgList As List(Of TxStatusData)
        Dim MsgStatusData As TxStatusData

        List = New List(Of Byte)
        MsgList = New List(Of TxStatusData)
        Count = 0
        First = 255
        Last = 255


        For Each pin As BaseInfo In GPIOPins
            If pin Is Nothing Then
                Continue For
            End If

            Dim Size As Integer = pin.MaxReadMsgSize(InputsOnly)
            If Not (Size > 0 AndAlso Not pin.ReadLock) Then
                Continue For
            End If

            ' Marking the pin read-locked keeps a later call from requesting it again until
            ' ParseGPIORead clears the lock.
            pin.ReadLock = True

            If Count + Size > ZB_DEMO1.ZB_MAX_DATA_SIZE Then
                ZB_DEMO1.SendZB_Tx_Cmd(GPIO_CLUST_READ, ENDPOINT_GPIO, List.ToArray, MsgList)

                ZB_DEMO1.DisplayMessage("Sending Read Message")
                ZB_DEMO1.DisplayMessage("Index = " & First & " to " & Last)

                List.Clear()
                MsgList.Clear()
                Count = 0
                First = 255
            End If

            If First = 255 Then
                First = pin.Index
            End If

            Last = pin.Index

            List.Add(pin.Index)
            Count += Size
            MsgStatusData = New TxStatusData()
            MsgStatusData.MsgTimer = pin.ReadTimer
            MsgStatusData.MsgTime = BaseInfo.TIMEOUT_READ_TIME
            MsgList.Add(MsgStatusData)
        Next

        If List.Count > 0 Then
            ZB_DEMO1.SendZB_Tx_Cmd(GPIO_CLUST_READ, ENDPOINT_GPIO, List.ToArray, MsgList)

            ZB_DEMO1.DisplayMessage("Sending Read Message")
            ZB_DEMO1.DisplayMessage("Index = " & First & " to " & Last)
        End If

        List = Nothing
        MsgList = Nothing
    End Sub

    ''' <summary>
    ''' Index must fit in a Byte, because CByte throws OverflowException outside 0 to 255; writes to
    ''' absent pins are silently dropped.
    ''' </summary>
    Public Sub SendWriteReq(ByVal Index As Integer, ByVal Value As Object)
        If IndexInRange(CByte(Index)) Then
            GPIOPins(Index).SendWrite(Value)
        End If
    End Sub

    ''' <summary>
    ''' Halts the info timer, disposes the name timer and asks each existing pin to stop its own
    ''' timers.
    ''' </summary>
    Public Sub StopTimeouts()
        InfoTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)

        If NameTimer IsNot Nothing Then
            Try
                NameTimer.Dispose()
            Catch ex As Exception
                ZB_DEMO1.DisplayError("Error: " & ex.Message, False)
            End Try
        End If

        If GPIOPins IsNot Nothing Then
            For Each pin As BaseInfo In GPIOPins
                If pin Is Nothing Then
                    Continue For
                End If

                pin.StopTimeouts()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Runs on a timer thread when no info reply arrived, re-invoking itself on the form's thread
    ''' before touching controls.
    ''' </summary>
    Private Sub InfoTimeout(ByVal state As Object)
        ' The form is found by name among open forms, and nothing happens if it is closed.
        Dim myForm As ZB_DEMO1 = CType(My.Application.OpenForms.Item("ZB_DEMO1"), ZB_DEMO1)

        If myForm Is Nothing Then
            Return
        End If

        If myForm.InvokeRequired Then
            Dim d As New TimeoutCallback(AddressOf InfoTimeout)
            myForm.Invoke(d, New Object() {state})
        Else
            ' Marks GPIO as unsupported and turns auto-update off, while leaving target selection
            ' usable.
            myForm.GPIOEnabledText.Text = "No"
            myForm.TargetSelBox.Enabled = True
            myForm.AutoUpdateCheckBox.Checked = False
            myForm.AutoUpdateCheckBox.Enabled = False
            Return
        End If
    End Sub

    ''' <summary>
    ''' Runs when a name batch gets no usable reply, marshalling to the UI thread in the same way as
    ''' InfoTimeout.
    ''' </summary>
    Private Sub NameTimeout(ByVal state As Object)
        Dim myForm As ZB_DEMO1 = CType(My.Application.OpenForms.Item("ZB_DEMO1"), ZB_DEMO1)

        If myForm Is Nothing Then
            Return
        End If

        If myForm.InvokeRequired Then
            Dim d As New TimeoutCallback(AddressOf NameTimeout)
            myForm.Invoke(d, New Object() {state})
        Else
            ' Discovery cannot finish without every name, so the selected node is reset instead of
            ' continuing with a partial pin list.
            myForm.DisplayError("Error: Timeout while reading names...", True)
            myForm.ResetSelectedNode(True)

            myForm.DisplayError("Reseting Selected Node because name command timed out.", False)
            Return
        End If
    End Sub

End Class
