''' <summary>
''' Abstract base for one GPIO entry shown as a row in its type's table. It holds the entry's index,
''' name and type byte, its name and value labels, lock flags and three timers. SendReadReq sends a
''' read command and hands ReadTimer to SendZB_Tx_Cmd. If the timer fires, ReadTimeout runs on the
''' UI thread and clears ReadLock. If a write times out, WriteTimeout sets EnableWritesOnRead and
''' sends a read, so a failed follow-up read still calls EnableWrites.
''' </summary>
Public MustInherit Class BaseInfo
    ''' <summary>
    ''' Each timeout is passed to SendZB_Tx_Cmd together with the matching timer.
    ''' </summary>
    Public Const TIMEOUT_READ_TIME As Integer = 4000
    Public Const TIMEOUT_ANA_RANGE_TIME As Integer = 4000
    Public Const TIMEOUT_WRITE_TIME As Integer = 4000

    Public Index As Byte
    Public Name As String
    Public Type As Byte

    Protected NameLabel As New Label
    Protected ValueLabel As New Label

    ''' <summary>
    ''' SendReadReq sets ReadLock so repeated Update clicks send only one read, and ReadTimeout
    ''' clears it; WriteTimeout sets EnableWritesOnRead.
    ''' </summary>
    Public ReadLock As Boolean = False
    Public EnableWritesOnRead As Boolean = False

    ''' <summary>
    ''' Due time and period of -1 leave the timer disabled until Change arms it, and its callback
    ''' runs on a thread-pool thread, not the UI thread.
    ''' </summary>
    Public ReadTimer As New System.Threading.Timer(AddressOf ReadTimeout, "", -1, -1) ' Triggers on a read timeout.
    ''' <summary>
    ''' These stay Nothing unless a subclass creates them, which is why StopTimeouts checks for
    ''' Nothing before using them.
    ''' </summary>
    Public WriteTimer As System.Threading.Timer 'Triggers on a write timeout
    Public RangeTimer As System.Threading.Timer 'Triggers on a range timeout

    Protected Sub New(ByVal _index As Byte, ByVal _name As String, ByVal _type As Byte)
        Index = _index
        Name = _name
        Type = _type

        ' For example, index 3 and name "Pump" give "(3): Pump".
        NameLabel.Text = "(" & Index & "): " & Name
        NameLabel.Dock = DockStyle.Fill
        NameLabel.TextAlign = ContentAlignment.MiddleCenter
        ValueLabel.Text = "Unknown"
        ValueLabel.Dock = DockStyle.Fill
        ValueLabel.TextAlign = ContentAlignment.MiddleCenter
    End Sub

    Public MustOverride Sub AddRowToTable()
    Public MustOverride Function ValueText() As String
    ''' <summary>
    ''' Subclasses return the offset just past the bytes they consumed, or ofs unchanged when the
    ''' data is too short.
    ''' </summary>
    Public MustOverride Function ParseRead(ByRef Data() As Byte, ByVal DataSize As Integer, ByVal ofs As Integer) As Integer


    Public Overridable Sub SendWrite(ByVal Value As Object)
        ZB_DEMO1.DisplayError("Error: Index = " & Index & ", name = " & Name & ", Type = " & GPIOInfo.GPIOTypesDict(Type).Name & " does not support writes.")
    End Sub
    Public Overridable Sub SendReadReq()
        ' If a read is already pending, this call sends nothing.
        If ReadLock Then Exit Sub
        ReadLock = True
        ' Disarms any earlier countdown before the new command is sent with this timer.
        ReadTimer.Change(-1, -1) 'Disable the timer.
        ZB_DEMO1.SendZB_Tx_Cmd(GPIOInfo.GPIO_CLUST_READ, GPIOInfo.ENDPOINT_GPIO, New Byte() {Index}, ReadTimer, TIMEOUT_READ_TIME)
        ZB_DEMO1.DisplayMessage("Sending Read Message")
        ZB_DEMO1.DisplayMessage("Index = " & Index)
    End Sub
    Public Overridable Function MaxRangeMsgSize() As Integer   'Each GPIO type may have a maximum range message size.
        ' Types that do not override this report a size of 0.
        Return 0    'Default is that it doesn't, so range messages are always complete reads.
    End Function
    Public Overridable Function MaxReadMsgSize(Optional ByVal InputsOnly As Boolean = False) As Integer
        Return 0    'Return default incomplete message.
    End Function

    Public Overridable Sub EnableWrites()
        'By default, don't do anything.
    End Sub
    Public Overridable Function ParseRange(ByRef Data() As Byte, ByVal DataSize As Integer, ByVal ofs As Integer) As Integer
        ZB_DEMO1.DisplayError("Error: Type = " & GPIOInfo.GPIOTypesDict(Type).Name & " does not have a range function.")
        Return ofs
    End Function

    ''' <summary>
    ''' Disarms every timer this entry has, so no timeout message fires after this call.
    ''' </summary>
    Public Overridable Sub StopTimeouts()
        ReadTimer.Change(-1, -1)
        If WriteTimer IsNot Nothing Then WriteTimer.Change(-1, -1)
        If RangeTimer IsNot Nothing Then RangeTimer.Change(-1, -1)
    End Sub

    Public Delegate Sub TimeoutCallback(ByVal state As Object)
    Private Sub ReadTimeout(ByVal state As Object)
        Dim form As ZB_DEMO1 = DirectCast(My.Application.OpenForms("ZB_DEMO1"), ZB_DEMO1)
        ' If the form is not open, the timeout is dropped.
        If form Is Nothing Then Exit Sub

        'Handle cross threading.
        If form.InvokeRequired Then
            ' Re-runs this method on the UI thread with the same state, then exits so the body
            ' runs only once.
            form.Invoke(New TimeoutCallback(AddressOf ReadTimeout), New Object() {state})
            Exit Sub
        End If

        ReadLock = False
        ' This read came from WriteTimeout, so writes are re-enabled even though the read also
        ' failed, letting the user try again.
        If EnableWritesOnRead Then
            EnableWritesOnRead = False
            EnableWrites()
        End If
        ZB_DEMO1.DisplayError("Error: Timeout reading value for index = " & Index & ", name = " & Name, True)
    End Sub
    Protected Sub WriteTimeout(ByVal state As Object)
        Dim form As ZB_DEMO1 = DirectCast(My.Application.OpenForms("ZB_DEMO1"), ZB_DEMO1)
        If form Is Nothing Then Exit Sub

        'Handle cross threading.
        If form.InvokeRequired Then
            form.Invoke(New TimeoutCallback(AddressOf WriteTimeout), New Object() {state})
            Exit Sub
        End If
        ZB_DEMO1.DisplayError("Error: Timeout writing for index = " & Index & ", name = " & Name, True)
        ZB_DEMO1.DisplayError("       Performing a read to get the current value.", True)
        ' The flag is set before the read, so ReadTimeout can tell this read apart; if ReadLock is
        ' already set, SendReadReq sends nothing.
        EnableWritesOnRead = True
        SendReadReq()   'If a write is Not acknowledged by the device, we try a read to see if the
        'write failed or just the acknowledgement.
    End Sub
    Protected Sub Update_Click(ByVal button As Object, ByVal e As System.EventArgs)
        SendReadReq()
    End Sub

End Class
