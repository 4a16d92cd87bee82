Imports System.Reflection
Imports System.Threading

' Runs the program's main form, the ZB_DEMO1 default instance that the pin classes reach through
' ZB_DEMO1, on one thread that pumps its messages for all the tests, and acts on it there as a
' user would. The stand-in radio answers on /dev/ttyUSB9 (stubs/run).
Public Class ProgramFixture
    Implements IDisposable

    ''' <summary>
    ''' Shared so the Ui module's helpers reach the one form this fixture starts; it is set on the
    ''' UI thread before Shown fires, so it is ready once the constructor returns.
    ''' </summary>
    Public Shared Form As ZB_DEMO1
    Private ReadOnly UiThread As Thread

    ''' <summary>
    ''' Starts the form on its own thread and blocks until the form is first shown, so every test
    ''' can Invoke onto it from the start.
    ''' </summary>
    Public Sub New()
        Dim Shown As New ManualResetEvent(False)
        UiThread = New Thread(Sub()
                                  Form = WindowsApplication1.My.MyProject.Forms.ZB_DEMO1
                                  ' The handler is added before Application.Run, so the first
                                  ' Shown cannot be missed.
                                  AddHandler Form.Shown, Sub() Shown.Set()
                                  Application.Run(Form)
                              End Sub)
        ' Windows Forms needs a single-threaded apartment on its UI thread, and the apartment must
        ' be set before Start.
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        Shown.WaitOne()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Invoke runs Close on the form's own thread and waits for it to finish.
        Form.Invoke(New Action(AddressOf Form.Close))
        ' Closing the main window ends the program: Application.Run returns.
        If Not UiThread.Join(10000) Then Throw New Exception("Closing the main window did not end the program")
    End Sub
End Class

''' <summary>
''' Every test class marked Collection("Program") shares this one fixture, and xUnit runs the tests
''' of one collection one at a time, so no two tests act on the form at once.
''' </summary>
<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

Public Module Ui
    Public Const PORT As String = "/dev/ttyUSB9"
    ' The last answer to a discovery: waiting for it leaves no answer in flight.
    Public Const NoMoreNodes As String = "ND response - No Data"

    Public Function F() As ZB_DEMO1
        Return ProgramFixture.Form
    End Function

    ''' <summary>
    ''' Control.Invoke blocks until the delegate has run on the UI thread and rethrows here any
    ''' exception it raised.
    ''' </summary>
    Public Sub Run(ByVal Action As Action)
        F.Invoke(Action)
    End Sub

    Public Function Read(Of T)(ByVal Getter As Func(Of T)) As T
        Return DirectCast(F.Invoke(Getter), T)
    End Function

    ''' <summary>
    ''' Each check runs on the UI thread. The loop checks at least once even when Ms is zero and
    ''' sleeps 50 ms between checks, so a condition that turns true is seen within about 50 ms.
    ''' </summary>
    Public Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Ms As Integer = 6000) As Boolean
        Dim Until As DateTime = DateTime.Now.AddMilliseconds(Ms)
        Do
            If Read(Condition) Then Return True
            Thread.Sleep(50)
        Loop While DateTime.Now < Until
        Return False
    End Function

    ''' <summary>
    ''' Builds the failure message for asserts: the node count, the debug text, the dialog's errors
    ''' and the last 1500 characters of the message window, joined by "|".
    ''' </summary>
    Public Function Diag() As String
        Return Read(Function() F.TargetSelBox.Items.Count & "|" & F.debugbox.Text & "|" & String.Join("|", Errors()) & "|" & F.MsgWindow.Text.Substring(Math.Max(0, F.MsgWindow.Text.Length - 1500)))
    End Function

    Public Function Messages() As String
        Return Read(Function() F.MsgWindow.Text)
    End Function

    ''' <summary>
    ''' Counts non-overlapping occurrences from the length lost by removing them; e.g. "abab" and
    ''' "ab" gives (4 - 0) \ 2 = 2.
    ''' </summary>
    Public Function Count(ByVal Text As String, ByVal Part As String) As Integer
        Return (Text.Length - Text.Replace(Part, "").Length) \ Part.Length
    End Function

    ''' <summary>
    ''' Returns Nothing when no error dialog is open.
    ''' </summary>
    Public Function Dialog() As ErrorDialog
        Return Read(Function() Application.OpenForms.OfType(Of ErrorDialog)().FirstOrDefault())
    End Function

    ' The errors the dialog shows; none while it is hidden.
    Public Function Errors() As String()
        Return Read(Function()
                        ' Dialog calls Read again from the UI thread; Invoke on the form's own
                        ' thread runs the delegate directly, so this nesting does not block.
                        Dim d As ErrorDialog = Dialog()
                        If d Is Nothing OrElse Not d.Visible Then Return New String() {}
                        Return d.ErrorList.Items.Cast(Of String)().ToArray()
                    End Function)
    End Function

    ''' <summary>
    ''' Hides the dialog instead of closing it, so Errors reads it as empty while the instance stays
    ''' open.
    ''' </summary>
    Public Sub HideErrors()
        Run(Sub()
                For Each d As ErrorDialog In Application.OpenForms.OfType(Of ErrorDialog)().ToList()
                    d.Hide()
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Refreshes the list first so Name can be selected, and clears the message window so later
    ''' waits see only this session's output.
    ''' </summary>
    Public Sub OpenPort(Optional ByVal Name As String = PORT)
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage1
                F.RefreshPortListButton.PerformClick()
                F.ComPortsBox.SelectedItem = Name
                F.MsgWindow.Clear()
                F.TestCom.PerformClick()
            End Sub)
    End Sub

    Public Sub EnsureOpen()
        ' Skips reopening when the radio port is already open and identified, so tests run in any
        ' order share one session.
        If Read(Function() F.SelectedSerialPort.IsOpen AndAlso F.debugbox.Text = PORT & " - Radio Found") Then Return
        OpenPort()
        ' Waiting for NoMoreNodes as well as the found text lets the discovery answers that follow
        ' opening finish before the test goes on.
        Assert.True(WaitFor(Function() F.debugbox.Text = PORT & " - Radio Found" AndAlso F.MsgWindow.Text.Contains(NoMoreNodes)), Diag())
    End Sub

    Public Sub Discover()
        EnsureOpen()
        Run(Sub()
                F.TabControl1.SelectedTab = F.TabPage2
                F.MsgWindow.Clear()
                F.SendDMButton.PerformClick()
            End Sub)
        ' Two entries are expected from the discovery; Diag supplies the failure text.
        Assert.True(WaitFor(Function() F.TargetSelBox.Items.Count = 2 AndAlso F.MsgWindow.Text.Contains(NoMoreNodes)), Diag())
    End Sub

    ' Selects the node with the GPIO server and waits until its names, ranges and reads are in.
    Public Sub SelectGpioNode()
        Discover()
        Run(Sub()
                F.MsgWindow.Clear()
                F.TargetSelBox.SelectedIndex = 0
            End Sub)
        ' Each wait has the default 6 s limit: first the checkbox must be enabled, then the third
        ' cell of the analog row and the second cell of the digital row must leave "Unknown".
        Assert.True(WaitFor(Function() F.AutoUpdateCheckBox.Enabled))
        Assert.True(WaitFor(Function() Row(F.AnaInTable, "Analog Input 0")(2).Text <> "Unknown" AndAlso
                                Row(F.DigInTable, "Digital Input 0")(1).Text <> "Unknown"))
    End Sub

    ' The controls of the pin row whose name is Name, left to right.
    Public Function Row(ByVal Table As TableLayoutPanel, ByVal Name As String) As Control()
        Return Read(Function()
                        Dim Cells As List(Of Control) = Table.Controls.Cast(Of Control)().ToList()
                        ' The last match wins when a name occurs more than once; with no match the
                        ' index is -1, Skip(-1) skips nothing, and the cells from the start of the
                        ' table come back.
                        Dim i As Integer = Cells.FindLastIndex(Function(c) c.Text.EndsWith("): " & Name))
                        ' Relies on cells being added row by row, so the ColumnCount controls
                        ' starting at the matching one form its row.
                        Return Cells.Skip(i).Take(Table.ColumnCount).ToArray()
                    End Function)
    End Function

    Public Sub ShowPins(ByVal Tab As TabPage)
        Run(Sub()
                ' The outer tab is selected before the inner pin tab.
                F.TabControl1.SelectedTab = F.TabPage2
                F.GPIOTabs.SelectedTab = Tab
            End Sub)
    End Sub

    ''' <summary>
    ''' Builds a frame from 0x7E, the data length as two big-endian bytes, the data, then 255 minus
    ''' the low byte of the data sum; e.g. data 88 01 sums to 0x89 and gives 7E 00 02 88 01 76.
    ''' </summary>
    Public Function Frame(ByVal ParamArray Data() As Byte) As Byte()
        Dim Sum As Integer = Data.Sum(Function(b) CInt(b))
        Return New Byte() {&H7E, CByte(Data.Length >> 8), CByte(Data.Length And 255)}.Concat(Data).Concat({CByte(255 - (Sum And 255))}).ToArray()
    End Function

    ' Numbers as single bytes, strings as ASCII, Singles as the radio sends them.
    Public Function Bytes(ByVal ParamArray Parts() As Object) As Byte()
        Dim Out As New List(Of Byte)
        For Each Part As Object In Parts
            If TypeOf Part Is String Then
                Out.AddRange(System.Text.Encoding.ASCII.GetBytes(CStr(Part)))
            ElseIf TypeOf Part Is Single Then
                ' BitConverter writes the Single in the machine's byte order.
                Out.AddRange(BitConverter.GetBytes(CSng(Part)))
            ElseIf TypeOf Part Is Byte() Then
                ' Byte arrays are spliced in whole, which lets Bytes calls nest.
                Out.AddRange(DirectCast(Part, Byte()))
            Else
                ' CByte throws OverflowException for numbers outside 0 to 255.
                Out.Add(CByte(Part))
            End If
        Next
        Return Out.ToArray()
    End Function

    Public Function AtFrame(ByVal Command As String, ByVal ParamArray Value() As Object) As Byte()
        ' Bytes(Value) turns the value parts into one array, which the outer call splices after
        ' the command letters and a zero byte; e.g. AtFrame("NI", "SPLIT") frames 88 01 'N' 'I' 00
        ' followed by "SPLIT".
        Return Frame(Bytes(&H88, 1, Command, 0, Bytes(Value)))
    End Function

    ' Hands bytes to the receive parser as the serial read thread does, one read per chunk.
    Public Sub Feed(ByVal ParamArray Chunks()() As Byte)
        Dim Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim T As Type = GetType(ZB_DEMO1)
        Run(Sub()
                For Each Chunk As Byte() In Chunks
                    ' Each chunk overwrites the start of RxBuffer, so a chunk must fit in it.
                    ' ParseRx therefore has to carry any unfinished frame from one call to the
                    ' next, which the split-frame test relies on.
                    Chunk.CopyTo(DirectCast(T.GetField("RxBuffer", Flags).GetValue(F), Byte()), 0)
                    T.GetField("NBytes", Flags).SetValue(F, Chunk.Length)
                    T.GetMethod("ParseRx", Flags).Invoke(F, Nothing)
                Next
            End Sub)
    End Sub
End Module
