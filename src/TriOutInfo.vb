''' <summary>
''' Three-state output (0 LOW, 1 HIGH, 2 TRI). Two buttons offer the two values other than the
''' current one, and each carries its target in Tag.
''' </summary>
Public Class TriOutInfo
    Inherits DigInfo
    Public SetButton1 As Button
    Public SetButton2 As Button
    ''' <summary>
    ''' Starts locked; only the first successful ParseRead or EnableWrites unlocks it.
    ''' </summary>
    Public WriteLock As Boolean = True  'If an update was commanded, lock until we get
    'a response or a timeout.  Prevents sending multiple messages in a row before visual feedback
    'of setting has happened.

    Public Sub New(ByVal _index As Byte, ByVal _name As String, ByVal _type As Byte)
        MyBase.New(_index, _name, _type)
        WriteTimer = New System.Threading.Timer(AddressOf WriteTimeout, "", -1, -1) ' Triggers on a write timeout
    End Sub


    Public Overrides Sub AddRowToTable()
        SetButton1 = New Button
        SetButton1.Text = "Update"
        SetButton1.Dock = DockStyle.Bottom
        SetButton2 = New Button
        SetButton2.Dock = DockStyle.Top
        ' The second button stays hidden and disabled until the first valid read.
        SetButton2.Visible = False
        SetButton2.Enabled = False

        Dim SetPanel As New Panel
        SetPanel.Dock = DockStyle.Fill
        SetPanel.AutoSize = True
        SetPanel.AutoSizeMode = AutoSizeMode.GrowAndShrink
        SetPanel.Controls.Add(SetButton1)
        SetPanel.Controls.Add(SetButton2)
        SetPanel.Tag = False    'Tag is set to true when we know the value of the pin
        '(not just after a reset)
        'If the value of the pin is not known, a write from the controls users interface
        'may damage equipment connected to the pin.  The user can force a write with
        'an error message from the write function if this happens.
        AddHandler SetButton1.Click, AddressOf Update_Click
        With GPIOInfo.GPIOTypesDict(Type).Table
            .Controls.Add(NameLabel)
            .Controls.Add(ValueLabel)
            .Controls.Add(SetPanel)
        End With
    End Sub

    Public Overrides Sub SendWrite(ByVal NewValue As Object)
        If WriteLock Then Exit Sub
        WriteLock = True
        Value = CByte(NewValue)
        Dim Value1 As Byte = 0
        Dim Value2 As Byte = 0
        ' Button targets are derived from the requested value, so they match the label before the
        ' device acknowledges.
        TriValues(NewValue, Value1, Value2)
        ValueLabel.Text = TriText(NewValue)
        SetButton1.Text = "Set " & TriText(Value1)
        SetButton1.Tag = Value1
        ' Both buttons stay disabled until EnableWrites runs.
        SetButton1.Enabled = False
        SetButton2.Text = "Set " & TriText(Value2)
        SetButton2.Tag = Value2
        SetButton2.Enabled = False
        WriteTimer.Change(-1, -1) 'Disable the timer.
        ZB_DEMO1.SendZB_Tx_Cmd(GPIOInfo.GPIO_CLUST_WRITE, GPIOInfo.ENDPOINT_GPIO, New Byte() {Index, Type, CByte(NewValue)}, WriteTimer, TIMEOUT_WRITE_TIME)
        ZB_DEMO1.DisplayMessage("Sending Write Message")
        ZB_DEMO1.DisplayMessage("Index = " & Index & " New value = " & ValueText())
    End Sub

    Public Overrides Function ValueText() As String
        Return TriText(Value)
    End Function
    Public Overrides Function MaxReadMsgSize(Optional ByVal InputsOnly As Boolean = False) As Integer
        If InputsOnly Then Return 0
        Return MyBase.MaxReadMsgSize(InputsOnly)
    End Function
    Public Overrides Function ParseRead(ByRef Data() As Byte, ByVal DataSize As Integer, ByVal ofs As Integer) As Integer
        If ofs > DataSize - 1 Then
            ZB_DEMO1.DisplayError("Not enough bytes in read message.", True)
            Return ofs
        End If

        ofs = Util.Extract_Byte(Data, ofs, Value)
        ' SetButton1.Parent is the SetPanel built in AddRowToTable, and its Tag is the "value
        ' known" flag. AddRowToTable must run before any read is parsed.
        If SetButton1.Parent.Tag = False Then   'We don't yet know what the value of the 
            'pin really is, so don't allow a write from the write button.
            RemoveHandler SetButton1.Click, AddressOf Update_Click
            AddHandler SetButton1.Click, AddressOf SetTri_Click
            AddHandler SetButton2.Click, AddressOf SetTri_Click
            SetButton2.Visible = True
            SetButton2.Enabled = True
            SetButton1.Parent.Tag = True
            WriteLock = False           'We know the value is not a timeout, so now we can
            'send a write message.
        End If

        'Setup the values used for writing the tri value.
        Dim Value1 As Byte = 0
        Dim Value2 As Byte = 0
        ' For example, Value 1 (HIGH) gives Value1 = 0 and Value2 = 2, so the buttons read "Set
        ' LOW" and "Set TRI".
        TriValues(Value, Value1, Value2)
        ValueLabel.Text = TriText(Value)    'Sets value of control
        SetButton1.Text = "Set " & TriText(Value1)
        SetButton1.Tag = Value1
        SetButton2.Text = "Set " & TriText(Value2)
        SetButton2.Tag = Value2
        Return ofs
    End Function

    Public Overrides Sub EnableWrites()
        SetButton1.Enabled = True
        SetButton2.Enabled = True
        WriteLock = False       'By the time we get here, we know that the read message really
        'occured and not just the read command.
    End Sub

    Private Sub SetTri_Click(ByVal button As Object, ByVal e As System.EventArgs)
        ' Tag holds the target byte assigned from TriValues.
        Dim NewValue As Byte = button.tag
        SendWrite(NewValue)
    End Sub
    Private Sub TriValues(ByVal Value As Byte, ByRef Value1 As Byte, ByRef Value2 As Byte)
        If Value = GPIOInfo.GPIO_VALUE_LOW Then
            Value1 = GPIOInfo.GPIO_VALUE_TRI      ' Convert from class values to the serial values
            Value2 = GPIOInfo.GPIO_VALUE_HIGH
        ElseIf Value = GPIOInfo.GPIO_VALUE_HIGH Then
            Value1 = GPIOInfo.GPIO_VALUE_LOW
            Value2 = GPIOInfo.GPIO_VALUE_TRI
        ElseIf Value = GPIOInfo.GPIO_VALUE_TRI Then
            Value1 = GPIOInfo.GPIO_VALUE_LOW
            Value2 = GPIOInfo.GPIO_VALUE_HIGH
        Else
            ZB_DEMO1.DisplayError("Error: TriText received invalid value")
            Value1 = GPIOInfo.GPIO_VALUE_LOW
            Value2 = GPIOInfo.GPIO_VALUE_TRI
        End If
    End Sub
    Private Function TriText(ByVal Value As Byte) As String
        If Value = GPIOInfo.GPIO_VALUE_LOW Then Return "LOW"
        If Value = GPIOInfo.GPIO_VALUE_HIGH Then Return "HIGH"
        If Value = GPIOInfo.GPIO_VALUE_TRI Then Return "TRI"


        ZB_DEMO1.DisplayError("Error: TriText received invalid value")
        Return "Err"
    End Function
End Class
