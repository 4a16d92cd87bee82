''' <summary>
''' Pairs a System.Threading.Timer with an Int32 message time value.
''' </summary>
Public Structure TxStatusData
    Public MsgTimer As System.Threading.Timer
    Public MsgTime As Int32
End Structure
