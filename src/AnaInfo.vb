''' <summary>
''' Analog pin with a Single value. Its range message carries a units string and, when flagged, a
''' minimum and maximum.
''' </summary>
Public Class AnaInfo
    Inherits BaseInfo

    Public Value As Single
    Public MinRange As Single
    Public MaxRange As Single
    Public Units As String
    ''' <summary>
    ''' Cleared here on a range reply or range timeout.
    ''' </summary>
    Public RangeLock As Boolean = False
    Public RangeLabel As New Label

    Public Sub New(ByVal _index As Byte, ByVal _name As String, ByVal _type As Byte)
        MyBase.New(_index, _name, _type)
        RangeTimer = New System.Threading.Timer(AddressOf RangeTimeout, "", -1, -1) ' Triggers on a range timeout
        ' A separate timer is needed because both the range and the read timeout 
        'can occur separately.
        '
        ' This is particularly noteworthy for widin with a incomplete message, 
        ' where the range message comes and can be lost before ever 
        '    getting a read message, which may or may not ever finish.
    End Sub

    Public Overrides Sub AddRowToTable()
        RangeLabel.Text = "Unknown"
        RangeLabel.Dock = DockStyle.Fill
        RangeLabel.TextAlign = ContentAlignment.MiddleCenter
        Dim UpdateButton As New Button
        UpdateButton.Text = "Update"
        UpdateButton.Dock = DockStyle.Fill
        AddHandler UpdateButton.Click, AddressOf Update_Click
        With GPIOInfo.GPIOTypesDict(Type).Table
            .Controls.Add(NameLabel)
            .Controls.Add(ValueLabel)
            .Controls.Add(RangeLabel)
            .Controls.Add(UpdateButton)
        End With
    End Sub

    Public Overrides Function ValueText() As String
        Return String.Format("{0:F2}", Value)
    End Function
    Public Overrides Function MaxRangeMsgSize() As Integer
        Return 25
    End Function
    Public Overrides Function MaxReadMsgSize(Optional ByVal InputsOnly As Boolean = False) As Integer
        Return 6
    End Function
    Public Overrides Function ParseRead(ByRef Data() As Byte, ByVal DataSize As Integer, ByVal ofs As Integer) As Integer
        ' Needs four bytes for the Single. For example, with DataSize 10, ofs may be at most 6.
        If ofs > DataSize - 4 Then
            ZB_DEMO1.DisplayError("Not enough bytes in read message.", True)
            Return ofs
        End If
        ofs = Util.Extract_Single(Data, ofs, Value)

        'Displays the value with two decimal places.
        ValueLabel.Text = ValueText()
        Return ofs
    End Function
    Public Overrides Function ParseRange(ByRef Data() As Byte, ByVal DataSize As Integer, ByVal ofs As Integer) As Integer
        'Extracts and prints out the range
        If ofs > DataSize - 1 Then
            ZB_DEMO1.DisplayError("Not enough bytes in range message.", True)
            Return ofs
        End If

        Dim MinRangeByte As Byte
        ofs = Util.Extract_Byte(Data, ofs, MinRangeByte)
        ' Stopped as soon as the header byte arrives, so "not analog" and "no range" replies also
        ' count as answers.
        RangeTimer.Change(-1, -1)
        RangeLock = False       'Reset the lock for range reading.
        ' 255 means the pin is not analog and 0 means it has no range. Both consume only the
        ' header byte.
        If MinRangeByte = 255 Then
            ZB_DEMO1.DisplayError("Error: Index = " & Index & ", name = " & Name & " isn't an analog I/O", True)
            RangeLabel.Text = "Error"
            Return ofs
        End If
        If MinRangeByte = 0 Then
            ZB_DEMO1.DisplayMessage("Index = " & Index & ", name = " & Name & "  has no range")
            RangeLabel.Text = "No Range"
            Return ofs
        End If

        ' Bit 7 (128) of the header says a minimum and maximum follow. The low four bits give the
        ' units length, and bits 4 to 6 are ignored. For example, &H83 means 3 unit characters
        ' plus 8 bytes for two Singles, so 11 bytes follow the header.
        Dim Signed As Byte = MinRangeByte And 128 'Signed variable is allowing negative values.
        'The first byte holds the size of the unit
        MinRangeByte = MinRangeByte And 15
        Dim SignedOfs As Integer = 0
        If Signed Then SignedOfs = 8
        ' A short range message returns DataSize and skips the rest of the data, unlike the other
        ' short cases, which return ofs.
        If ofs > DataSize - MinRangeByte - SignedOfs Then
            ZB_DEMO1.DisplayError("Not enough bytes in range message.", True)
            Return DataSize
        End If

        'Gets unit type characters
        ofs = Util.Extract_String(Data, ofs, Units, MinRangeByte)

        'Displays the range if signed, otherwise just the unit type
        If Signed Then
            ofs = Util.Extract_Single(Data, ofs, MinRange)
            ofs = Util.Extract_Single(Data, ofs, MaxRange)
            ' Units are appended with no separating space.
            RangeLabel.Text = String.Format("{0:F2} to {1:F2}", MinRange, MaxRange) & Units
        Else
            RangeLabel.Text = Units
        End If
        Return ofs
    End Function
    Private Sub RangeTimeout(ByVal state As Object)
        Dim form As ZB_DEMO1 = DirectCast(My.Application.OpenForms("ZB_DEMO1"), ZB_DEMO1)
        If form Is Nothing Then Exit Sub

        'Handle cross threading.
        If form.InvokeRequired Then
            form.Invoke(New TimeoutCallback(AddressOf RangeTimeout), New Object() {state})
            Exit Sub
        End If

        RangeLock = False       'Reset the lock for range reading.
        ZB_DEMO1.DisplayError("Error: Timeout reading range for index = " & Index & ", name = " & Name, True)
    End Sub
End Class
