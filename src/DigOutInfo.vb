''' <summary>
''' Writable two-state pin. Once a value is known, the button writes the opposite value from
''' GetOtherDigValue.
''' </summary>
Public Class DigOutInfo
    Inherits DigInfo
    Protected SetButton As Button
    Protected WriteLock As Boolean      'If an update was commanded, lock until we get
    'a response or a timeout.  Prevents sending multiple messages in a row before visual feedback
    'of setting has happened.

    Public Sub New(ByVal _index As Byte, ByVal _name As String, ByVal _type As Byte)
        MyBase.New(_index, _name, _type)
        WriteLock = True            'The write lock stays set until we get a valid read first.
        'This is mainly for digout, tri, and widout types that have a write message
        'that is the same length as a read message and it
        'Is possible to parse it first before sending it (which sends a write with
        'what would normally be a read message and triggers an error message on the
        'Serial Node board.
        WriteTimer = New System.Threading.Timer(AddressOf WriteTimeout, "", -1, -1) ' Triggers on a write timeout
    End Sub

    Public Overrides Sub AddRowToTable()
        SetButton = New Button
        SetButton.Text = "Update"
        SetButton.Dock = DockStyle.Fill
        ' False means the button still only requests reads. The first successful ParseRead
        ' switches it to SetDig_Click.
        SetButton.Tag = False   'Write lock should prevent us from sending a bad write value
        AddHandler SetButton.Click, AddressOf Update_Click
        With GPIOInfo.GPIOTypesDict(Type).Table
            .Controls.Add(NameLabel)
            .Controls.Add(ValueLabel)
            .Controls.Add(SetButton)
        End With
    End Sub

    Public Overrides Function ValueText() As String
        If Type = GPIOInfo.GPIO_TYPE_LED_OUT Then
            Return LEDText(Value)
        Else
            Return DigText(Value)
        End If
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
        'Finds the other value to set it to.
        Dim OtherValue As Byte = GetOtherDigValue()

        'Displays the value
        If Type = GPIOInfo.GPIO_TYPE_LED_OUT Then
            ValueLabel.Text = LEDText(Value)
            SetButton.Text = "Set " & LEDText(OtherValue)
        Else
            ValueLabel.Text = DigText(Value)
            SetButton.Text = "Set " & DigText(OtherValue)
        End If
        'If we get a timeout on either the write or the read, we don't change to the write button.
        If SetButton.Tag = False Then       'SetButton.Tag is false if we don't yet have
            'a valid reading of the actual state (in other words, this is the first
            'time reading the value of the button state.
            RemoveHandler SetButton.Click, AddressOf Update_Click
            ' The swap runs only once, because Tag becomes True. Repeating it would attach
            ' SetDig_Click again and send several writes per click.
            AddHandler SetButton.Click, AddressOf SetDig_Click
            SetButton.Tag = True
            WriteLock = False
        End If
        Return ofs
    End Function

    Public Overrides Sub EnableWrites()
        SetButton.Enabled = True
        WriteLock = False       'By the time we get here, we know that the read message really
        'occured and not just the read command.
    End Sub

    Public Overrides Sub SendWrite(ByVal NewValue As Object)
        ' Only one write at a time. Later the lock is cleared only by EnableWrites; ParseRead
        ' unlocks just on the first read.
        If WriteLock Then Exit Sub
        WriteLock = True
        ' The display changes before any acknowledgment: the label shows the requested value and
        ' the button offers the previous one.
        Dim SavedValue As Byte = Value
        Value = CByte(NewValue)
        If Type = GPIOInfo.GPIO_TYPE_LED_OUT Then
            ValueLabel.Text = LEDText(NewValue)
            SetButton.Text = "Set " & LEDText(SavedValue)
        Else
            ValueLabel.Text = DigText(NewValue)
            SetButton.Text = "Set " & DigText(SavedValue)
        End If
        ' Stays disabled until EnableWrites runs.
        SetButton.Enabled = False
        WriteTimer.Change(-1, -1) 'Disable the timer.
        ' Three-byte payload: index, type, new value.
        ZB_DEMO1.SendZB_Tx_Cmd(GPIOInfo.GPIO_CLUST_WRITE, GPIOInfo.ENDPOINT_GPIO, New Byte() {Index, Type, CByte(NewValue)}, WriteTimer, TIMEOUT_WRITE_TIME)
        ZB_DEMO1.DisplayMessage("Sending Write Message")
        ZB_DEMO1.DisplayMessage("Index = " & Index & " New value = " & ValueText())
    End Sub

    Private Sub SetDig_Click(ByVal button As Object, ByVal e As System.EventArgs)
        Dim NewValue As Byte = GetOtherDigValue()
        If NewValue = 255 Then Exit Sub 'GetOtherDigValue has shown the error; 255 is no pin value.
        SendWrite(NewValue)
    End Sub

End Class
