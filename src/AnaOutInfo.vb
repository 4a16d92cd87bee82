''' <summary>
''' Analog output. The Set button writes the number typed in NewValueText as a Single.
''' </summary>
Public Class AnaOutInfo
    Inherits AnaInfo

    Protected NewValueText As New TextBox
    Protected SetButton As New Button
    Public WriteLock As Boolean = True      'If an update was commanded, lock until we get
    'a response or a timeout.  Prevents sending multiple messages in a row before visual feedback
    'of setting has happened.


    Public Sub New(ByVal _index As Byte, ByVal _name As String, ByVal _type As Byte)
        MyBase.New(_index, _name, _type)
        WriteTimer = New System.Threading.Timer(AddressOf WriteTimeout, "", -1, -1) ' Triggers on a write timeout
    End Sub


    Public Overrides Sub AddRowToTable()
        RangeLabel.Text = "Unknown"
        RangeLabel.Dock = DockStyle.Fill
        RangeLabel.TextAlign = ContentAlignment.MiddleCenter
        NewValueText.Dock = DockStyle.Fill
        NewValueText.TextAlign = HorizontalAlignment.Right
        SetButton.Text = "Update"
        SetButton.Tag = False   'Write lock should prevent us from sending a bad write value
        SetButton.Dock = DockStyle.Fill
        AddHandler SetButton.Click, AddressOf Update_Click
        With GPIOInfo.GPIOTypesDict(Type).Table
            .Controls.Add(NameLabel)
            .Controls.Add(ValueLabel)
            .Controls.Add(RangeLabel)
            .Controls.Add(NewValueText)
            .Controls.Add(SetButton)
        End With
    End Sub

    ''' <summary>
    ''' Only one write at a time. ParseRead unlocks after the first read, and EnableWrites unlocks
    ''' after a write timeout.
    ''' </summary>
    Public Overrides Sub SendWrite(ByVal NewValue As Object)
        If WriteLock Then Exit Sub
        WriteLock = True
        ' CSng narrows the Double from SetAna_Click, so both the label and the bytes sent carry
        ' the rounded Single.
        Value = CSng(NewValue)
        ValueLabel.Text = ValueText()
        NewValueText.Text = ""
        SetButton.Enabled = False
        ' Six-byte payload: index, type, then the Single's four bytes in the byte order
        ' BitConverter uses on this machine.
        Dim NewBytes(5) As Byte
        NewBytes(0) = Index
        NewBytes(1) = Type
        Buffer.BlockCopy(BitConverter.GetBytes(CSng(NewValue)), 0, NewBytes, 2, 4)
        WriteTimer.Change(-1, -1) 'Disable the timer.
        ZB_DEMO1.SendZB_Tx_Cmd(GPIOInfo.GPIO_CLUST_WRITE, GPIOInfo.ENDPOINT_GPIO, NewBytes, WriteTimer, TIMEOUT_WRITE_TIME)
        ZB_DEMO1.DisplayMessage("Sending Write Message")
        ZB_DEMO1.DisplayMessage("Index = " & Index & " New value = " & ValueText())
    End Sub

    Public Overrides Function MaxReadMsgSize(Optional ByVal InputsOnly As Boolean = False) As Integer
        If InputsOnly Then Return 0
        Return MyBase.MaxReadMsgSize(InputsOnly)
    End Function
    Public Overrides Function ParseRead(ByRef Data() As Byte, ByVal DataSize As Integer, ByVal ofs As Integer) As Integer
        Dim NewOfs As Integer = MyBase.ParseRead(Data, DataSize, ofs)
        ' An unchanged offset means the base parse rejected a short message, so the button is not
        ' switched to writes on bad data.
        If NewOfs = ofs Then Return NewOfs  'Aborting  due to error in MyBase.Parse, so Parse doesn't update info
        If SetButton.Tag = False Then
            RemoveHandler SetButton.Click, AddressOf Update_Click
            AddHandler SetButton.Click, AddressOf SetAna_Click
            SetButton.Text = "Set Value"
            SetButton.Tag = True
            WriteLock = False
        End If
        Return NewOfs
    End Function

    Public Overrides Sub EnableWrites()
        SetButton.Enabled = True
        WriteLock = False       'By the time we get here, we know that the read message really
        'occured and not just the read command.
    End Sub

    Private Sub SetAna_Click(ByVal button As Object, ByVal e As System.EventArgs)
        ' Empty input is ignored without a message.
        If NewValueText.Text = "" Then Exit Sub
        Dim NewValue As Object
        Try     'Exception thrown if NewValueText doesn't contain a valid value.
            ' CDbl parses with the current culture's number format. Text that is not a number
            ' raises InvalidCastException, which is reported below and sends nothing.
            NewValue = CDbl(NewValueText.Text)
            SendWrite(NewValue)
        Catch exp As InvalidCastException
            ZB_DEMO1.DisplayError("Error: Converting """ & NewValueText.Text & """ to a number.")
        End Try
    End Sub
End Class
