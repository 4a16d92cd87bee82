''' <summary>
''' Shows a digital input's one-byte value from read messages, and supplies text and toggle helpers
''' for the output subclasses. ParseRead stores the byte in Value and updates the label through
''' ValueText, which picks a helper by the type byte. GetOtherDigValue gives the opposite state of a
''' two-state output, with 255 meaning no valid value.
''' </summary>
Public Class DigInfo
    Inherits BaseInfo
    Public Value As Byte

    Public Sub New(ByVal _index As Byte, ByVal _name As String, ByVal _type As Byte)
        MyBase.New(_index, _name, _type)
    End Sub

    Public Overrides Sub AddRowToTable()
        Dim UpdateButton As New Button
        UpdateButton.Text = "Update"
        UpdateButton.Dock = DockStyle.Fill
        UpdateButton.Tag = Index
        AddHandler UpdateButton.Click, AddressOf Update_Click
        With GPIOInfo.GPIOTypesDict(Type).Table
            .Controls.Add(NameLabel)
            .Controls.Add(ValueLabel)
            .Controls.Add(UpdateButton)
        End With
    End Sub

    Public Overrides Function ValueText() As String
        ' Only digital-in and switch-in types are handled here; any other type shows "Error"
        ' unless a subclass overrides this method.
        If Type = GPIOInfo.GPIO_TYPE_DIGITAL_IN Then
            Return DigText(Value)
        ElseIf Type = GPIOInfo.GPIO_TYPE_SWITCH_IN Then
            Return SwitchText(Value)
        Else
            Return "Error"
        End If
    End Function
    Public Overrides Function MaxReadMsgSize(Optional ByVal InputsOnly As Boolean = False) As Integer
        ' A read reply for this entry holds one value byte.
        Return 3   'Each GPIO type may have a maximum read message size.
    End Function
    Public Overrides Function ParseRead(ByRef Data() As Byte, ByVal DataSize As Integer, ByVal ofs As Integer) As Integer

        ' At least one byte must remain; with DataSize 5, ofs 5 fails (5 > 4) and ofs 4 passes,
        ' and on failure ofs comes back unchanged.
        If ofs > DataSize - 1 Then
            ZB_DEMO1.DisplayError("Not enough bytes in read message.", True)
            Return ofs
        End If

        ' Extract_Byte returns the offset after the byte it read, and that offset is returned to
        ' the caller.
        ofs = Util.Extract_Byte(Data, ofs, Value)
        'Displays the value
        ValueLabel.Text = ValueText()

        Return ofs
    End Function

    ''' <summary>
    ''' Each helper maps only its listed constants and gives "Error" for any other byte.
    ''' </summary>
    Public Function DigText(ByVal Value As Byte) As String
        If Value = GPIOInfo.GPIO_VALUE_LOW Then Return "LOW"
        If Value = GPIOInfo.GPIO_VALUE_HIGH Then Return "HIGH"
        If Value = GPIOInfo.GPIO_VALUE_TRI Then Return "TRI"
        Return "Error"
    End Function
    Public Function LEDText(ByVal Value As Byte) As String
        If Value = GPIOInfo.GPIO_VALUE_OFF Then Return "OFF"
        If Value = GPIOInfo.GPIO_VALUE_ON Then Return "ON"
        Return "Error"
    End Function
    Public Function SwitchText(ByVal Value As Byte) As String
        If Value = GPIOInfo.GPIO_VALUE_OPEN Then Return "Open"
        If Value = GPIOInfo.GPIO_VALUE_CLOSED Then Return "Closed"
        Return "Error"
    End Function

    ''' <summary>
    ''' Each output type toggles between its own two values; for example, a sink output reading LOW
    ''' gives TRI.
    ''' </summary>
    Protected Function GetOtherDigValue() As Byte
        'Because this is a one bit value with two values, it returns the other one
        Select Case Type
            Case GPIOInfo.GPIO_TYPE_DIGITAL_OUT
                If Value = GPIOInfo.GPIO_VALUE_LOW Then Return GPIOInfo.GPIO_VALUE_HIGH
                If Value = GPIOInfo.GPIO_VALUE_HIGH Then Return GPIOInfo.GPIO_VALUE_LOW
            Case GPIOInfo.GPIO_TYPE_LED_OUT
                If Value = GPIOInfo.GPIO_VALUE_OFF Then Return GPIOInfo.GPIO_VALUE_ON
                If Value = GPIOInfo.GPIO_VALUE_ON Then Return GPIOInfo.GPIO_VALUE_OFF
            Case GPIOInfo.GPIO_TYPE_SINK_OUT
                If Value = GPIOInfo.GPIO_VALUE_LOW Then Return GPIOInfo.GPIO_VALUE_TRI
                If Value = GPIOInfo.GPIO_VALUE_TRI Then Return GPIOInfo.GPIO_VALUE_LOW
            Case GPIOInfo.GPIO_TYPE_SOURCE_OUT
                If Value = GPIOInfo.GPIO_VALUE_HIGH Then Return GPIOInfo.GPIO_VALUE_TRI
                If Value = GPIOInfo.GPIO_VALUE_TRI Then Return GPIOInfo.GPIO_VALUE_HIGH
            Case Else
                ' A type without a case here returns 255 at once, so the value error below is not
                ' shown as well.
                ZB_DEMO1.DisplayError("Error: unrecognized type(" & Type & ") in GetOtherDigValue.", True)
                Return 255
        End Select

        ' This is reached when the type matched but Value is not one of its two states, such as
        ' TRI on an LED output.
        ZB_DEMO1.DisplayError("Error: unrecognized value(" & Value & ") for " & Name & " type = " & GPIOInfo.GPIOTypesDict(Type).Name, True)
        Return 255
    End Function
End Class
