Option Strict On
Option Explicit On
Option Infer Off

Imports System.IO.Ports
Imports System.Math
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ZB_DEMO1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The WithEvents controls below are Nothing until InitializeComponent runs, so no control may
    ''' be used before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer adds no component that needs disposing, so
        ' this guard prevents a NullReferenceException on close.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on both paths, including the finalizer path where disposing is
        ' False and managed objects must not be touched.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents SwitchTable As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents AnaInTable As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents RefreshPortListButton As System.Windows.Forms.Button
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents HVinfo As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents DeviceTypeXBeeUSBInfo As System.Windows.Forms.TextBox
    Friend WithEvents NetworkProtocolInfo As System.Windows.Forms.TextBox
    Friend WithEvents ChipsetInfo As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

#Region "Constants"

    ''' <summary>
    ''' The hardware kind sits in the high byte, so compare (value And XBEE_HARDWARE_MASK) against
    ''' these constants. For example &amp;H1A03 And &amp;HFF00 = &amp;H1A00, which matches
    ''' XBEE_HARDWARE_EMBER_PRO.
    ''' </summary>
    Public Const XBEE_HARDWARE_MASK As Integer = &HFF00
    Public Const XBEE_HARDWARE_FREESCALE As Integer = &H1700
    Public Const XBEE_HARDWARE_FREESCALE_PRO As Integer = &H1800
    Public Const XBEE_HARDWARE_EMBER As Integer = &H1900
    Public Const XBEE_HARDWARE_EMBER_PRO As Integer = &H1A00

    ''' <summary>
    ''' The low byte drops out under the hardware mask, so every minor revision of one hardware kind
    ''' compares equal, e.g. &amp;H1905 and &amp;H1910 both give &amp;H1900.
    ''' </summary>
    Public Const XBEE_MINOR_VERSION_MASK As Integer = &HFF

    ''' <summary>
    ''' This mask keeps only the top nibble. For example &amp;H2341 And &amp;HF000 = &amp;H2000,
    ''' which matches XBEE_PROTOCOL_ZB.
    ''' </summary>
    Public Const XBEE_PROTOCOL_MASK As Integer = &HF000
    ''' <summary>
    ''' After masking, compare with = and not with a bit test. A bit test for &amp;H1000 would also
    ''' match &amp;H3000, which is neither constant.
    ''' </summary>
    Public Const XBEE_PROTOCOL_ZNET As Integer = &H1000
    Public Const XBEE_PROTOCOL_ZB As Integer = &H2000

    ''' <summary>
    ''' This mask keeps the second nibble. For example &amp;H2341 And &amp;HF00 = &amp;H300, which
    ''' matches XBEE_TYPE_ROUTER.
    ''' </summary>
    Public Const XBEE_TYPE_MASK As Integer = &HF00
    ''' <summary>
    ''' These values share the &amp;H100 bit, so a bit test for coordinator would also match a
    ''' router (&amp;H300 And &amp;H100 = &amp;H100) and an end device (&amp;H900 And &amp;H100 =
    ''' &amp;H100). Compare with = after masking.
    ''' </summary>
    Public Const XBEE_TYPE_COORDINATOR As Integer = &H100
    Public Const XBEE_TYPE_ROUTER As Integer = &H300
    Public Const XBEE_TYPE_END_DEVICE As Integer = &H900

    'Modem status code
    Public Const XBEE_MODEM_HW_RESET As Integer = 0
    ''' <summary>
    ''' The status codes run 0 through 6 in order. A status byte outside that range matches none of
    ''' these constants.
    ''' </summary>
    Public Const XBEE_MODEM_WATCHDOG_RESET As Integer = 1
    Public Const XBEE_MODEM_ASSOCIATION As Integer = 2
    Public Const XBEE_MODEM_DISASSOCIATION As Integer = 3
    Public Const XBEE_MODEM_SYNCHRONIZATION_LOST As Integer = 4
    Public Const XBEE_MODEM_COORDINATOR_REALIGNMENT As Integer = 5
    Public Const XBEE_MODEM_COORDINATOR_STARTED As Integer = 6

    ' SENDING/RECEIVING MESSAGE CONSTANTS
    ' set to use the older ZNET 2.5 AT Api and message sending payload
    Public Const ZB_USING_ZNET_2_5 As Boolean = True

    ' Max payload size for ZNET 2.5 messages
    Public Const ZNET_MAX_PAYLOAD As Byte = 72
    ' Max payload size for ZB messages
    Public Const ZB_MAX_PAYLOAD As Byte = 80

    ' max payload size for GPIO xbee messages that will be sent from the GUI,
    ' since ZNET 2.5 has a smaller max payload size, I'm using it here for testing
    Public ZB_MAX_DATA_SIZE As Byte = ZNET_MAX_PAYLOAD

    ' ZDO End points for APP Messages sending, receiving, and Xbee Join
    ' messages respectively.
    Public Const XBEE_ENDPOINT_DATA As Byte = &HE8

    ' ZDO APP profile Cluster id, for XBEE Loop BACK Test Message 
    Public Const XBEE_DATA_CLUST_SERIAL_LOOPBACK As UInt16 = &H12

    ' ZDO APP profile Cluster id, for XBEE Serial Data Request Message 
    Public Const XBEE_DATA_CLUST_SERIAL_DATA As UInt16 = &H11

    ' cpp def Manual Xbee Join Messsage CLUSTER ID
    Public Const XBEE_DATA_CLUST_JOIN_MSG As UInt16 = &H95

#End Region


    ' Timeout time for sent commands to report errors (in milliseconds)
    ' Value is pretty conservative, timeouts should generally be thrown much faster than this.
    Private Const XBEE_TIMEOUT_TIME As Integer = 2000

    ' Class variables
    Protected Const XBEE_PARSE_START As Integer = 0
    ''' <summary>
    ''' The parser moves through these states in order. START waits for a frame, SIZE0 and SIZE1
    ''' each take one of the two length bytes, and DATA collects the body.
    ''' </summary>
    Protected Const XBEE_PARSE_SIZE0 As Integer = 1
    Protected Const XBEE_PARSE_SIZE1 As Integer = 2
    ''' <summary>
    ''' These are Integer constants while ParseState is a Byte, so with Option Strict On each
    ''' assignment to ParseState needs an explicit conversion.
    ''' </summary>
    Protected Const XBEE_PARSE_DATA As Integer = 3

    ''' <summary>
    ''' The upper bound is 110, so the buffer holds 111 bytes, indices 0 to 110. That is more than
    ''' ZB_MAX_PAYLOAD (80), which leaves room beyond the payload itself.
    ''' </summary>
    Private RxBuffer(110) As Byte
    ''' <summary>
    ''' This defaults to 0, which is XBEE_PARSE_START, so a new form begins by waiting for the start
    ''' of a frame.
    ''' </summary>
    Private ParseState As Byte
    ''' <summary>
    ''' This starts at 0 when the form is created.
    ''' </summary>
    Private NBytes As Integer

    ' minimum firmware version for GPIO software mode
    Private MIN_VERSION As Integer = &H21

    ' number of milliseconds to wait for serial port timeout
    Private Const SERIAL_TIMEOUT As Integer = 2000

    ' index of node that is selected in Target Selector
    ' -1 if there is not any node selected on Target Selector
    Public SelectedNode As Integer = -1

    ' XBee node stuff
    Public SelectedInfo As New GPIOInfo

    ' indicates timeout status for each frame id
    Private ConfirmTxTimers(255) As TxStatusTimeouts

    ' Thread for calling data reading functions
    Private ReadThread As New Thread(AddressOf Me.ZBReadCommPort)

    ' timer to indicate when no messages have been recieved from the radio in a while
    Private XBeeTimer As New System.Threading.Timer(AddressOf Me.XBeeTimeout, "", -1, -1)

    ' periodically sends auto update messages to the target after set time interval
    Private AutoUpdateTimer As New System.Threading.Timer(AddressOf Me.AutoUpdate, "", -1, -1)

    ' _Dialog1 is used to check if the radio is connected, and connects Me form to the ErrorDialog Class
    Private _Dialog1 As New ErrorDialog

End Class
