' Stand-in for the hardware: a ZigBee radio in API mode on a serial port (the local radio) and two
' remote nodes of its network, one running a GPIO server and one without. It reads API frames on
' standard input and writes the radio's frames on standard output; stubs/run joins it to the
' pseudo-terminal /dev/ttyUSB9 with socat. Every answer is computed from the request and from the
' pin state stored below.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Text

''' <summary>
''' Keeps only frames whose data and checksum bytes sum to 0xFF, and answers AT command (0x08) and
''' transmit (0x11) requests from a fixed table of two nodes; other frame types get no reply. The
''' only state that changes is the GPIO node's pin values: a write on cluster 0x44 stores a value
''' that later reads on cluster 0x43 return.
''' </summary>
Module RadioStandIn

    Private Class Pin
        Public Type As Byte
        Public Name As String
        Public Value As Single
        Public Units As String
        Public Min, Max As Single
    End Class

    Private Class Node
        Public MY As UShort
        Public SH, SL As UInteger
        Public NI As String
        Public Parent As UShort
        Public DeviceType As Byte
        Public Pins As List(Of Pin)     ' Nothing: no GPIO server on this node
    End Class

    ' The local radio: hardware Ember, firmware ZB coordinator 0x2141, so its payload limit is 80.
    Private Const HV As UShort = &H1946
    Private Const VR As UShort = &H2141
    Private Const CH As Byte = 15
    Private Const OP As ULong = &H1234ABCD0042UL
    Private Const NI As String = "STAND-IN COORD"
    Private Const PROFILE As UShort = &HC105
    Private Const MANUFACTURER As UShort = &H101E
    Private Const BOARD_ID As UShort = &HB100
    Private Const FIRMWARE As UShort = &H102

    Private ReadOnly Output As Stream = Console.OpenStandardOutput()
    Private Nodes As New List(Of Node)

    Sub Main()
        Dim Board As New List(Of Pin) From {
            NewPin(&H1, "Relay Output A", 0), NewPin(&H2, "Status LED Red", 1),
            NewPin(&H10, "Sinking Output", 0), NewPin(&H11, "Sourcing Output", 1),
            NewPin(&H12, "Tri-State Line", 2), NewPin(&H20, "Analog Output 0", 2.5F, "V", 0, 10),
            NewPin(&H81, "Digital Input 0", 1), NewPin(&H82, "Door Switch", 0),
            NewPin(&HA3, "Analog Input 0", 3.3F, "V", 0, 10)}
        Nodes.Add(New Node With {.MY = &H1A2B, .SH = &H13A200UI, .SL = &H40A1B2C3UI, .NI = "GPIO BOARD",
                                 .Parent = 0, .DeviceType = 1, .Pins = Board})
        Nodes.Add(New Node With {.MY = &H3C4D, .SH = &H13A200UI, .SL = &H40D5E6F7UI, .NI = "PLAIN NODE",
                                 .Parent = 0, .DeviceType = 2})

        Dim Input As Stream = Console.OpenStandardInput()
        Do
            Dim Data() As Byte = ReadFrame(Input)
            If Data Is Nothing Then Exit Do
            Select Case Data(0)
                Case &H8 : AtRequest(Data)
                Case &H11 : TransmitRequest(Data)
            End Select
        Loop
    End Sub

    Private Function NewPin(ByVal Type As Byte, ByVal Name As String, ByVal Value As Single,
                            Optional ByVal Units As String = Nothing, Optional ByVal Min As Single = 0,
                            Optional ByVal Max As Single = 0) As Pin
        Return New Pin With {.Type = Type, .Name = Name, .Value = Value, .Units = Units, .Min = Min, .Max = Max}
    End Function

    ' Returns the frame data of the next frame with a good checksum, or Nothing at the end of input.
    Private Function ReadFrame(ByVal Input As Stream) As Byte()
        Do
            Dim b As Integer
            Do
                b = Input.ReadByte()
                If b < 0 Then Return Nothing
            Loop Until b = &H7E
            Dim Header(1) As Byte
            If Not ReadAll(Input, Header) Then Return Nothing
            Dim Data(Header(0) * 256 + Header(1)) As Byte      ' frame data plus the checksum
            If Not ReadAll(Input, Data) Then Return Nothing
            If Data.Length > 1 AndAlso (ByteSum(Data) And &HFF) = &HFF Then
                ReDim Preserve Data(Data.Length - 2)
                Return Data
            End If
        Loop
    End Function

    Private Function ReadAll(ByVal Input As Stream, ByVal Buf() As Byte) As Boolean
        Dim Got As Integer = 0
        While Got < Buf.Length
            Dim n As Integer = Input.Read(Buf, Got, Buf.Length - Got)
            If n <= 0 Then Return False
            Got += n
        End While
        Return True
    End Function

    Private Function ByteSum(ByVal Data As IEnumerable(Of Byte)) As Integer
        Return Data.Sum(Function(x) CInt(x))
    End Function

    Private Sub Send(ByVal Data As List(Of Byte))
        Dim Frame As New List(Of Byte) From {&H7E, CByte(Data.Count >> 8), CByte(Data.Count And &HFF)}
        Frame.AddRange(Data)
        Frame.Add(CByte(&HFF - (ByteSum(Data) And &HFF)))
        Output.Write(Frame.ToArray(), 0, Frame.Count)
        Output.Flush()
    End Sub

    Private Sub AddBig(ByVal Buf As List(Of Byte), ByVal Value As ULong, ByVal Bytes As Integer)
        For i As Integer = Bytes - 1 To 0 Step -1
            Buf.Add(CByte((Value >> (8 * i)) And &HFFUL))
        Next
    End Sub

    Private Sub AddLittle(ByVal Buf As List(Of Byte), ByVal Value As UShort)
        Buf.AddRange(BitConverter.GetBytes(Value))
    End Sub

    ' An ND entry; a join message carries the same layout as its payload.
    Private Function NodeEntry(ByVal n As Node) As List(Of Byte)
        Dim Buf As New List(Of Byte)
        AddBig(Buf, n.MY, 2) : AddBig(Buf, n.SH, 4) : AddBig(Buf, n.SL, 4)
        Buf.AddRange(Encoding.ASCII.GetBytes(n.NI)) : Buf.Add(0)
        AddBig(Buf, n.Parent, 2) : Buf.Add(n.DeviceType) : Buf.Add(0)
        AddBig(Buf, PROFILE, 2) : AddBig(Buf, MANUFACTURER, 2)
        Return Buf
    End Function

    Private Sub AtResponse(ByVal FrameId As Byte, ByVal Cmd As String, ByVal Value As List(Of Byte))
        Dim Buf As New List(Of Byte) From {&H88, FrameId, CByte(AscW(Cmd(0))), CByte(AscW(Cmd(1))), 0}
        If Value IsNot Nothing Then Buf.AddRange(Value)
        Send(Buf)
    End Sub

    Private Sub AtRequest(ByVal Data() As Byte)
        ' Bytes after the two command letters are ignored, so a set request is answered as a query
        ' and changes nothing, unlike a real XBee, which applies the parameter.
        If Data.Length < 4 Then Return
        Dim FrameId As Byte = Data(1)
        Dim Cmd As String = ChrW(Data(2)) & ChrW(Data(3))
        Dim Value As New List(Of Byte)
        Select Case Cmd
            Case "HV" : AddBig(Value, HV, 2)
            Case "VR" : AddBig(Value, VR, 2)
            Case "CH" : Value.Add(CH)
            Case "OP" : AddBig(Value, OP, 8)
            Case "NI" : Value.AddRange(Encoding.ASCII.GetBytes(NI))
            Case "ND"
                ' All ND answers go out at once, while a real radio sends them as remote nodes
                ' reply within the discovery timeout.
                For Each n As Node In Nodes
                    AtResponse(FrameId, Cmd, NodeEntry(n))
                Next
                Value = Nothing
            Case "NR"
                AtResponse(FrameId, Cmd, Nothing)
                Send(New List(Of Byte) From {&H8A, 6})      ' modem status: coordinator started
                For Each n As Node In Nodes
                    Send(ExplicitRx(n, &HE8, &HE8, &H95, NodeEntry(n), 2))
                Next
                Return
            ' A real XBee answers an unknown command with status 2 (invalid command); this stub
            ' sends status 0 with no value.
            Case Else : Value = Nothing
        End Select
        AtResponse(FrameId, Cmd, Value)
    End Sub

    Private Function ExplicitRx(ByVal n As Node, ByVal SrcEp As Byte, ByVal DstEp As Byte, ByVal Cluster As UShort,
                                ByVal Payload As List(Of Byte), ByVal Options As Byte) As List(Of Byte)
        Dim Buf As New List(Of Byte) From {&H91}
        AddBig(Buf, n.SH, 4) : AddBig(Buf, n.SL, 4) : AddBig(Buf, n.MY, 2)
        Buf.Add(SrcEp) : Buf.Add(DstEp)
        AddBig(Buf, Cluster, 2) : AddBig(Buf, PROFILE, 2)
        Buf.Add(Options)
        Buf.AddRange(Payload)
        Return Buf
    End Function

    Private Sub TransmitRequest(ByVal Data() As Byte)
        If Data.Length < 20 Then Return
        Dim FrameId As Byte = Data(1)
        Dim SH As UInteger = CUInt(BigEndian(Data, 2, 4)), SL As UInteger = CUInt(BigEndian(Data, 6, 4))
        Dim DstEp As Byte = Data(13)
        Dim Cluster As UShort = CUShort(BigEndian(Data, 14, 2))
        Dim Payload As New List(Of Byte)(Data)
        Payload.RemoveRange(0, 20)

        ' A broadcast address is not in the table, so it gets delivery status 0x24 and is never
        ' delivered, where a real radio would broadcast it.
        Dim Target As Node = Nodes.Find(Function(n) n.SH = SH AndAlso n.SL = SL)
        If FrameId <> 0 Then
            Dim Status As New List(Of Byte) From {&H8B, FrameId}
            AddBig(Status, If(Target Is Nothing, &HFFFEUS, Target.MY), 2)
            Status.Add(0) : Status.Add(If(Target Is Nothing, CByte(&H24), CByte(0))) : Status.Add(0)
            Send(Status)
        End If
        If Target Is Nothing Then Return

        If DstEp = &HE8 AndAlso Cluster = &H12 Then
            Send(ExplicitRx(Target, &HE8, &HDA, &H11, Payload, 1))     ' ping loopback
        ElseIf DstEp = &HDB AndAlso Target.Pins IsNot Nothing Then
            Dim Reply As List(Of Byte) = Gpio(Target.Pins, Cluster, Payload)
            If Reply IsNot Nothing Then Send(ExplicitRx(Target, &HDB, &HDA, Cluster, Reply, 1))
        End If
    End Sub

    Private Function BigEndian(ByVal Data() As Byte, ByVal Start As Integer, ByVal Bytes As Integer) As ULong
        Dim Value As ULong = 0
        For i As Integer = Start To Start + Bytes - 1
            Value = (Value << 8) Or Data(i)
        Next
        Return Value
    End Function

    Private Function IsAnalog(ByVal Type As Byte) As Boolean
        Return Type = &H20 OrElse Type = &HA3
    End Function

    ' The GPIO server's five clusters; a reply holds as many records as fit the payload limit.
    Private Function Gpio(ByVal Pins As List(Of Pin), ByVal Cluster As UShort, ByVal Request As List(Of Byte)) As List(Of Byte)
        Dim Limit As Integer = If((VR And &HF000) = &H2000, 80, 72)
        Dim Reply As New List(Of Byte)
        Select Case Cluster
            Case &H40
                Reply.Add(1) : Reply.Add(CByte(Pins.Count))
                AddLittle(Reply, MANUFACTURER) : AddLittle(Reply, BOARD_ID) : AddLittle(Reply, FIRMWARE)
                Return Reply
            Case &H41, &H42, &H43
                For Each Index As Byte In Request
                    Dim Rec As New List(Of Byte) From {Index}
                    Dim p As Pin = If(Index < Pins.Count, Pins(Index), Nothing)
                    If p Is Nothing Then
                        Rec.Add(&HFF)
                    ElseIf Cluster = &H41 Then
                        Rec.Add(p.Type) : Rec.Add(CByte(p.Name.Length))
                        Rec.AddRange(Encoding.ASCII.GetBytes(p.Name))
                    ElseIf Cluster = &H42 Then
                        If Not IsAnalog(p.Type) Then
                            Rec.Add(&HFF)
                        ElseIf p.Units Is Nothing Then
                            Rec.Add(0)
                        Else
                            Rec.Add(CByte(&H80 Or p.Units.Length))
                            Rec.AddRange(Encoding.ASCII.GetBytes(p.Units))
                            Rec.AddRange(BitConverter.GetBytes(p.Min)) : Rec.AddRange(BitConverter.GetBytes(p.Max))
                        End If
                    Else
                        Rec.Add(p.Type)
                        If IsAnalog(p.Type) Then Rec.AddRange(BitConverter.GetBytes(p.Value)) Else Rec.Add(CByte(p.Value))
                    End If
                    If Reply.Count + Rec.Count > Limit Then Exit For
                    Reply.AddRange(Rec)
                Next
                Return Reply
            Case &H44
                Dim i As Integer = 0
                While i + 2 < Request.Count
                    Dim Index As Byte = Request(i), Type As Byte = Request(i + 1)
                    Dim p As Pin = If(Index < Pins.Count, Pins(Index), Nothing)
                    Dim Size As Integer = If(IsAnalog(Type), 4, 1)
                    If i + 2 + Size > Request.Count Then Exit While
                    Dim Value As Single = If(Size = 4, BitConverter.ToSingle(Request.ToArray(), i + 2), Request(i + 2))
                    i += 2 + Size
                    Reply.Add(Index)
                    If p Is Nothing Then
                        Reply.Add(&HFF)
                    ElseIf p.Type <> Type OrElse p.Type >= &H80 Then
                        Reply.Add(&HF1)
                    ElseIf Not Allowed(p, Value) Then
                        Reply.Add(&HF2)
                    Else
                        p.Value = Value
                        Reply.Add(0)
                    End If
                End While
                Return Reply
        End Select
        Return Nothing
    End Function

    Private Function Allowed(ByVal p As Pin, ByVal Value As Single) As Boolean
        Select Case p.Type
            Case &H1, &H2 : Return Value = 0 OrElse Value = 1
            Case &H10 : Return Value = 0 OrElse Value = 2
            Case &H11 : Return Value = 1 OrElse Value = 2
            Case &H12 : Return Value = 0 OrElse Value = 1 OrElse Value = 2
            Case Else : Return Value >= p.Min AndAlso Value <= p.Max
        End Select
    End Function
End Module
