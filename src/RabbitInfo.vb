Imports Microsoft.VisualBasic
Imports System

Public MustInherit Class RabbitInfo

    Private Shared RabbitName As New Dictionary(Of UInt16, String)
    ''' <summary>
    ''' Clearing first lets this run again without Add throwing on a duplicate key.
    ''' </summary>
    Public Shared Sub Initialize()
        RabbitName.Clear()

        ' values from Dynamic C xbeehelper.lib
        RabbitName.Add(&HB100US, "BL4S100")
        RabbitName.Add(&HB150US, "BL4S150")
        RabbitName.Add(&HB230US, "BL4S230")
        ' the RCM4510 uses subBoardType 10 with a Digi Template base with SGPIO_MJ1
        RabbitName.Add(&H4510US, "RCM4510W")
    End Sub

    ''' <summary>
    ''' IDs not registered, including any lookup made before Initialize, give "Unknown".
    ''' </summary>
    Public Shared Function GetName(ByVal BoardID As UInt16) As String
        Dim rabbit As String = ""
        If RabbitName.TryGetValue(BoardID, rabbit) Then
            Return rabbit
        Else
            Return "Unknown"
        End If
    End Function
End Class
