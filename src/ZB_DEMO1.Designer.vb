Partial Class ZB_DEMO1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.HVinfo = New System.Windows.Forms.TextBox
        Me.NIinfo = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.DeviceTypeXBeeUSBInfo = New System.Windows.Forms.TextBox
        Me.NetworkProtocolInfo = New System.Windows.Forms.TextBox
        Me.OPinfo = New System.Windows.Forms.TextBox
        Me.ChipsetInfo = New System.Windows.Forms.TextBox
        Me.CHinfo = New System.Windows.Forms.TextBox
        Me.VRinfo = New System.Windows.Forms.TextBox
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ComPortsBox = New System.Windows.Forms.ListBox
        Me.debugbox = New System.Windows.Forms.TextBox
        Me.RefreshPortListButton = New System.Windows.Forms.Button
        Me.PortCloseButton = New System.Windows.Forms.Button
        Me.TestCom = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.StopBits = New System.Windows.Forms.ComboBox
        Me.Parity = New System.Windows.Forms.ComboBox
        Me.DataBits = New System.Windows.Forms.ComboBox
        Me.FlowControl = New System.Windows.Forms.ComboBox
        Me.Baud = New System.Windows.Forms.ComboBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.GPIOTabs = New System.Windows.Forms.TabControl
        Me.GPIOInfoTab = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.AutoUpdateCheckBox = New System.Windows.Forms.CheckBox
        Me.IOCountText = New System.Windows.Forms.TextBox
        Me.FirmwareVersionText = New System.Windows.Forms.TextBox
        Me.DeviceNameText = New System.Windows.Forms.TextBox
        Me.DeviceTypeText = New System.Windows.Forms.TextBox
        Me.ManufacturerText = New System.Windows.Forms.TextBox
        Me.GPIOEnabledText = New System.Windows.Forms.TextBox
        Me.ProtocolVersionText = New System.Windows.Forms.TextBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.GPIODigInTab = New System.Windows.Forms.TabPage
        Me.DigInTable = New System.Windows.Forms.TableLayoutPanel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.GPIODigOutTab = New System.Windows.Forms.TabPage
        Me.DigOutTable = New System.Windows.Forms.TableLayoutPanel
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.GPIOAnaInTab = New System.Windows.Forms.TabPage
        Me.AnaInTable = New System.Windows.Forms.TableLayoutPanel
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.GPIOAnaOutTab = New System.Windows.Forms.TabPage
        Me.AnaOutTable = New System.Windows.Forms.TableLayoutPanel
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.GPIOSwitchTab = New System.Windows.Forms.TabPage
        Me.SwitchTable = New System.Windows.Forms.TableLayoutPanel
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.GPIOLEDTab = New System.Windows.Forms.TabPage
        Me.LEDTable = New System.Windows.Forms.TableLayoutPanel
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.TypeLabel = New System.Windows.Forms.Label
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.NetworkAddressLabel = New System.Windows.Forms.Label
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.MACAddressLabel = New System.Windows.Forms.Label
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.DeviceName = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SendPing = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.DiscoveredDevices = New System.Windows.Forms.GroupBox
        Me.TargetSelBox = New System.Windows.Forms.ListBox
        Me.NetReset = New System.Windows.Forms.Button
        Me.SendDMButton = New System.Windows.Forms.Button
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.EnableMessages = New System.Windows.Forms.CheckBox
        Me.ClearButton = New System.Windows.Forms.Button
        Me.MsgWindow = New System.Windows.Forms.RichTextBox
        Me.SelectedSerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GPIOTabs.SuspendLayout()
        Me.GPIOInfoTab.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GPIODigInTab.SuspendLayout()
        Me.DigInTable.SuspendLayout()
        Me.GPIODigOutTab.SuspendLayout()
        Me.DigOutTable.SuspendLayout()
        Me.GPIOAnaInTab.SuspendLayout()
        Me.AnaInTable.SuspendLayout()
        Me.GPIOAnaOutTab.SuspendLayout()
        Me.AnaOutTable.SuspendLayout()
        Me.GPIOSwitchTab.SuspendLayout()
        Me.SwitchTable.SuspendLayout()
        Me.GPIOLEDTab.SuspendLayout()
        Me.LEDTable.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.DiscoveredDevices.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(596, 645)
        Me.TabControl1.TabIndex = 0
        Me.TabControl1.Tag = ""
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox10)
        Me.TabPage1.Controls.Add(Me.GroupBox9)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(588, 619)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "PC Settings"
        Me.TabPage1.ToolTipText = "Serial port settings and parameters of the local XBee."
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label27)
        Me.GroupBox10.Controls.Add(Me.Label13)
        Me.GroupBox10.Controls.Add(Me.HVinfo)
        Me.GroupBox10.Controls.Add(Me.NIinfo)
        Me.GroupBox10.Controls.Add(Me.Label26)
        Me.GroupBox10.Controls.Add(Me.Label12)
        Me.GroupBox10.Controls.Add(Me.Label25)
        Me.GroupBox10.Controls.Add(Me.Label11)
        Me.GroupBox10.Controls.Add(Me.Label24)
        Me.GroupBox10.Controls.Add(Me.Label1)
        Me.GroupBox10.Controls.Add(Me.DeviceTypeXBeeUSBInfo)
        Me.GroupBox10.Controls.Add(Me.NetworkProtocolInfo)
        Me.GroupBox10.Controls.Add(Me.OPinfo)
        Me.GroupBox10.Controls.Add(Me.ChipsetInfo)
        Me.GroupBox10.Controls.Add(Me.CHinfo)
        Me.GroupBox10.Controls.Add(Me.VRinfo)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 181)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(574, 148)
        Me.GroupBox10.TabIndex = 1
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = " Radio Parameters "
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(277, 29)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(91, 13)
        Me.Label27.TabIndex = 7
        Me.Label27.Text = "Hardware Version"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(32, 107)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Node Identifier"
        '
        'HVinfo
        '
        Me.HVinfo.Location = New System.Drawing.Point(380, 26)
        Me.HVinfo.Name = "HVinfo"
        Me.HVinfo.ReadOnly = True
        Me.HVinfo.Size = New System.Drawing.Size(75, 20)
        Me.HVinfo.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.HVinfo, "XBee hardware version.  Returned by the AT command ""HV"".")
        '
        'NIinfo
        '
        Me.NIinfo.Location = New System.Drawing.Point(114, 104)
        Me.NIinfo.Name = "NIinfo"
        Me.NIinfo.ReadOnly = True
        Me.NIinfo.Size = New System.Drawing.Size(144, 20)
        Me.NIinfo.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.NIinfo, "String ID for the XBee.  Returned by the AT command ""NI"".")
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(34, 81)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(68, 13)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Device Type"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(282, 107)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Operating PAN ID"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 55)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(89, 13)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "Network Protocol"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(279, 81)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Operating Channel"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(297, 55)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(71, 13)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "XBee Chipset"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Radio SW Version"
        '
        'DeviceTypeXBeeUSBInfo
        '
        Me.DeviceTypeXBeeUSBInfo.Location = New System.Drawing.Point(114, 78)
        Me.DeviceTypeXBeeUSBInfo.Name = "DeviceTypeXBeeUSBInfo"
        Me.DeviceTypeXBeeUSBInfo.ReadOnly = True
        Me.DeviceTypeXBeeUSBInfo.Size = New System.Drawing.Size(75, 20)
        Me.DeviceTypeXBeeUSBInfo.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.DeviceTypeXBeeUSBInfo, "Type of ZigBee device can be Coordinator, Router, or End Device.  Determined from" & _
                " Software version of XBee.")
        '
        'NetworkProtocolInfo
        '
        Me.NetworkProtocolInfo.Location = New System.Drawing.Point(114, 52)
        Me.NetworkProtocolInfo.Name = "NetworkProtocolInfo"
        Me.NetworkProtocolInfo.ReadOnly = True
        Me.NetworkProtocolInfo.Size = New System.Drawing.Size(75, 20)
        Me.NetworkProtocolInfo.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.NetworkProtocolInfo, "Mesh networking protocol used by XBee.  Determined by software version.")
        '
        'OPinfo
        '
        Me.OPinfo.Location = New System.Drawing.Point(380, 104)
        Me.OPinfo.Name = "OPinfo"
        Me.OPinfo.ReadOnly = True
        Me.OPinfo.Size = New System.Drawing.Size(144, 20)
        Me.OPinfo.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.OPinfo, """Operating PAN ID of the XBee.  Returned by AT command ""OP"".")
        '
        'ChipsetInfo
        '
        Me.ChipsetInfo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ChipsetInfo.Location = New System.Drawing.Point(380, 52)
        Me.ChipsetInfo.Name = "ChipsetInfo"
        Me.ChipsetInfo.ReadOnly = True
        Me.ChipsetInfo.Size = New System.Drawing.Size(75, 20)
        Me.ChipsetInfo.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.ChipsetInfo, "XBee internal chipset.  Determined by hardware version.")
        '
        'CHinfo
        '
        Me.CHinfo.Location = New System.Drawing.Point(380, 78)
        Me.CHinfo.Name = "CHinfo"
        Me.CHinfo.ReadOnly = True
        Me.CHinfo.Size = New System.Drawing.Size(75, 20)
        Me.CHinfo.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.CHinfo, "Operating channel of the XBee.  Returned by AT command ""CH"".")
        '
        'VRinfo
        '
        Me.VRinfo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.VRinfo.Location = New System.Drawing.Point(114, 26)
        Me.VRinfo.Name = "VRinfo"
        Me.VRinfo.ReadOnly = True
        Me.VRinfo.Size = New System.Drawing.Size(75, 20)
        Me.VRinfo.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.VRinfo, "Software version of the XBee.  Returned by the AT command ""VR"".")
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.GroupBox2)
        Me.GroupBox9.Controls.Add(Me.RefreshPortListButton)
        Me.GroupBox9.Controls.Add(Me.PortCloseButton)
        Me.GroupBox9.Controls.Add(Me.TestCom)
        Me.GroupBox9.Controls.Add(Me.Label6)
        Me.GroupBox9.Controls.Add(Me.Label5)
        Me.GroupBox9.Controls.Add(Me.Label4)
        Me.GroupBox9.Controls.Add(Me.Label3)
        Me.GroupBox9.Controls.Add(Me.Label2)
        Me.GroupBox9.Controls.Add(Me.StopBits)
        Me.GroupBox9.Controls.Add(Me.Parity)
        Me.GroupBox9.Controls.Add(Me.DataBits)
        Me.GroupBox9.Controls.Add(Me.FlowControl)
        Me.GroupBox9.Controls.Add(Me.Baud)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(576, 169)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = " Select Com Port "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ComPortsBox)
        Me.GroupBox2.Controls.Add(Me.debugbox)
        Me.GroupBox2.Location = New System.Drawing.Point(152, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(202, 148)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Serial Port List"
        '
        'ComPortsBox
        '
        Me.ComPortsBox.FormattingEnabled = True
        Me.ComPortsBox.Location = New System.Drawing.Point(6, 19)
        Me.ComPortsBox.Name = "ComPortsBox"
        Me.ComPortsBox.Size = New System.Drawing.Size(189, 95)
        Me.ComPortsBox.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.ComPortsBox, "List of available serial ports.  Select port that XBee is connected to and then p" & _
                "ress ""Open Com Port"" button.")
        '
        'debugbox
        '
        Me.debugbox.Location = New System.Drawing.Point(6, 120)
        Me.debugbox.Name = "debugbox"
        Me.debugbox.ReadOnly = True
        Me.debugbox.Size = New System.Drawing.Size(189, 20)
        Me.debugbox.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.debugbox, "Displays status of selected serial port.")
        '
        'RefreshPortListButton
        '
        Me.RefreshPortListButton.Location = New System.Drawing.Point(23, 70)
        Me.RefreshPortListButton.Name = "RefreshPortListButton"
        Me.RefreshPortListButton.Size = New System.Drawing.Size(109, 23)
        Me.RefreshPortListButton.TabIndex = 2
        Me.RefreshPortListButton.Text = "&Refresh Port List"
        Me.ToolTip1.SetToolTip(Me.RefreshPortListButton, "Updates the listed serial ports.  This is useful for USB serial converters.")
        Me.RefreshPortListButton.UseVisualStyleBackColor = True
        '
        'PortCloseButton
        '
        Me.PortCloseButton.Location = New System.Drawing.Point(23, 99)
        Me.PortCloseButton.Name = "PortCloseButton"
        Me.PortCloseButton.Size = New System.Drawing.Size(109, 23)
        Me.PortCloseButton.TabIndex = 3
        Me.PortCloseButton.Text = "&Close Com Port"
        Me.ToolTip1.SetToolTip(Me.PortCloseButton, "Closes the current serial port (if open).")
        Me.PortCloseButton.UseVisualStyleBackColor = True
        '
        'TestCom
        '
        Me.TestCom.Location = New System.Drawing.Point(23, 41)
        Me.TestCom.Name = "TestCom"
        Me.TestCom.Size = New System.Drawing.Size(109, 23)
        Me.TestCom.TabIndex = 1
        Me.TestCom.Text = "&Open Com Port"
        Me.ToolTip1.SetToolTip(Me.TestCom, "Opens serial port selected in the ""Serial Port List"".")
        Me.TestCom.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(377, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Stop Bits"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(393, 109)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Parity"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(377, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Data Bits"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(360, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Flow Control"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(393, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Baud"
        '
        'StopBits
        '
        Me.StopBits.FormattingEnabled = True
        Me.StopBits.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.StopBits.Location = New System.Drawing.Point(431, 133)
        Me.StopBits.Name = "StopBits"
        Me.StopBits.Size = New System.Drawing.Size(134, 21)
        Me.StopBits.TabIndex = 9
        Me.StopBits.Text = "1"
        Me.ToolTip1.SetToolTip(Me.StopBits, "Sets the stop bits on the serial port.  Should match the settins on the XBee.")
        '
        'Parity
        '
        Me.Parity.FormattingEnabled = True
        Me.Parity.Items.AddRange(New Object() {"NONE", "ODD", "EVEN", "MARK", "SPACE"})
        Me.Parity.Location = New System.Drawing.Point(431, 106)
        Me.Parity.Name = "Parity"
        Me.Parity.Size = New System.Drawing.Size(134, 21)
        Me.Parity.TabIndex = 8
        Me.Parity.Text = "NONE"
        Me.ToolTip1.SetToolTip(Me.Parity, "Sets the parity of the serial port.  Should match the settings on the XBee.")
        '
        'DataBits
        '
        Me.DataBits.FormattingEnabled = True
        Me.DataBits.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.DataBits.Location = New System.Drawing.Point(431, 79)
        Me.DataBits.Name = "DataBits"
        Me.DataBits.Size = New System.Drawing.Size(134, 21)
        Me.DataBits.TabIndex = 7
        Me.DataBits.Text = "8"
        Me.ToolTip1.SetToolTip(Me.DataBits, "Sets the data bits for the serial port.  Should match the settings on the XBee.")
        '
        'FlowControl
        '
        Me.FlowControl.FormattingEnabled = True
        Me.FlowControl.Items.AddRange(New Object() {"NONE", "HARDWARE", "XON/XOFF"})
        Me.FlowControl.Location = New System.Drawing.Point(431, 52)
        Me.FlowControl.Name = "FlowControl"
        Me.FlowControl.Size = New System.Drawing.Size(134, 21)
        Me.FlowControl.TabIndex = 6
        Me.FlowControl.Text = "HARDWARE"
        Me.ToolTip1.SetToolTip(Me.FlowControl, "Select the flow control for the serial port.  This should probably be set to ""HA" & _
                "RDWARE"" so that the computer does not overload the XBee's internal buffers.")
        '
        'Baud
        '
        Me.Baud.FormattingEnabled = True
        Me.Baud.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200", "230400"})
        Me.Baud.Location = New System.Drawing.Point(431, 25)
        Me.Baud.Name = "Baud"
        Me.Baud.Size = New System.Drawing.Size(134, 21)
        Me.Baud.TabIndex = 5
        Me.Baud.Text = "115200"
        Me.ToolTip1.SetToolTip(Me.Baud, "Select the baud rate of the serial port.  This should match the baud rate of the" & _
                " XBee.")
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(588, 619)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Command Window"
        Me.TabPage2.ToolTipText = "Select remote XBee to connect to.  Communicate using Rabbit GPIO protocol."
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox6.Controls.Add(Me.GPIOTabs)
        Me.GroupBox6.Controls.Add(Me.GroupBox13)
        Me.GroupBox6.Controls.Add(Me.GroupBox12)
        Me.GroupBox6.Controls.Add(Me.GroupBox7)
        Me.GroupBox6.Controls.Add(Me.GroupBox11)
        Me.GroupBox6.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 171)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(576, 434)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = " Selected Device "
        '
        'GPIOTabs
        '
        Me.GPIOTabs.Controls.Add(Me.GPIOInfoTab)
        Me.GPIOTabs.Controls.Add(Me.GPIODigInTab)
        Me.GPIOTabs.Controls.Add(Me.GPIODigOutTab)
        Me.GPIOTabs.Controls.Add(Me.GPIOAnaInTab)
        Me.GPIOTabs.Controls.Add(Me.GPIOAnaOutTab)
        Me.GPIOTabs.Controls.Add(Me.GPIOSwitchTab)
        Me.GPIOTabs.Controls.Add(Me.GPIOLEDTab)
        Me.GPIOTabs.Location = New System.Drawing.Point(6, 71)
        Me.GPIOTabs.Name = "GPIOTabs"
        Me.GPIOTabs.SelectedIndex = 0
        Me.GPIOTabs.Size = New System.Drawing.Size(564, 357)
        Me.GPIOTabs.TabIndex = 5
        Me.GPIOTabs.Tag = ""
        '
        'GPIOInfoTab
        '
        Me.GPIOInfoTab.Controls.Add(Me.GroupBox4)
        Me.GPIOInfoTab.Controls.Add(Me.IOCountText)
        Me.GPIOInfoTab.Controls.Add(Me.FirmwareVersionText)
        Me.GPIOInfoTab.Controls.Add(Me.DeviceNameText)
        Me.GPIOInfoTab.Controls.Add(Me.DeviceTypeText)
        Me.GPIOInfoTab.Controls.Add(Me.ManufacturerText)
        Me.GPIOInfoTab.Controls.Add(Me.GPIOEnabledText)
        Me.GPIOInfoTab.Controls.Add(Me.ProtocolVersionText)
        Me.GPIOInfoTab.Controls.Add(Me.Label62)
        Me.GPIOInfoTab.Controls.Add(Me.Label61)
        Me.GPIOInfoTab.Controls.Add(Me.Label21)
        Me.GPIOInfoTab.Controls.Add(Me.Label60)
        Me.GPIOInfoTab.Controls.Add(Me.Label51)
        Me.GPIOInfoTab.Controls.Add(Me.Label20)
        Me.GPIOInfoTab.Controls.Add(Me.Label50)
        Me.GPIOInfoTab.Location = New System.Drawing.Point(4, 22)
        Me.GPIOInfoTab.Name = "GPIOInfoTab"
        Me.GPIOInfoTab.Padding = New System.Windows.Forms.Padding(3)
        Me.GPIOInfoTab.Size = New System.Drawing.Size(556, 331)
        Me.GPIOInfoTab.TabIndex = 6
        Me.GPIOInfoTab.Tag = "GPIO Info"
        Me.GPIOInfoTab.Text = "GPIO Info"
        Me.GPIOInfoTab.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.Controls.Add(Me.AutoUpdateCheckBox)
        Me.GroupBox4.Location = New System.Drawing.Point(301, 34)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(234, 124)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Auto Updates"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(6, 45)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(222, 73)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "Auto Updates send read messages to the selected device at regular intervals to up" & _
            "date the input type GPIO.  Auto updates will be disabled if multiple errors are " & _
            "encountered to prevent further errors."
        '
        'AutoUpdateCheckBox
        '
        Me.AutoUpdateCheckBox.AutoSize = True
        Me.AutoUpdateCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoUpdateCheckBox.Location = New System.Drawing.Point(6, 19)
        Me.AutoUpdateCheckBox.Name = "AutoUpdateCheckBox"
        Me.AutoUpdateCheckBox.Size = New System.Drawing.Size(121, 20)
        Me.AutoUpdateCheckBox.TabIndex = 0
        Me.AutoUpdateCheckBox.Text = "&Auto Updates"
        Me.AutoUpdateCheckBox.UseVisualStyleBackColor = True
        '
        'IOCountText
        '
        Me.IOCountText.Location = New System.Drawing.Point(170, 240)
        Me.IOCountText.Name = "IOCountText"
        Me.IOCountText.ReadOnly = True
        Me.IOCountText.Size = New System.Drawing.Size(75, 20)
        Me.IOCountText.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.IOCountText, "Number of inputs and outputs available using the GPIO protocol.")
        '
        'FirmwareVersionText
        '
        Me.FirmwareVersionText.Location = New System.Drawing.Point(170, 207)
        Me.FirmwareVersionText.Name = "FirmwareVersionText"
        Me.FirmwareVersionText.ReadOnly = True
        Me.FirmwareVersionText.Size = New System.Drawing.Size(75, 20)
        Me.FirmwareVersionText.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.FirmwareVersionText, "Firmware version of the device using the GPIO protocol.")
        '
        'DeviceNameText
        '
        Me.DeviceNameText.Location = New System.Drawing.Point(170, 174)
        Me.DeviceNameText.Name = "DeviceNameText"
        Me.DeviceNameText.ReadOnly = True
        Me.DeviceNameText.Size = New System.Drawing.Size(75, 20)
        Me.DeviceNameText.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.DeviceNameText, "A more readable version of the Device Type using a lookup table.")
        '
        'DeviceTypeText
        '
        Me.DeviceTypeText.Location = New System.Drawing.Point(170, 141)
        Me.DeviceTypeText.Name = "DeviceTypeText"
        Me.DeviceTypeText.ReadOnly = True
        Me.DeviceTypeText.Size = New System.Drawing.Size(75, 20)
        Me.DeviceTypeText.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.DeviceTypeText, "Selected device's type according to the GPIO protocol.")
        '
        'ManufacturerText
        '
        Me.ManufacturerText.Location = New System.Drawing.Point(170, 108)
        Me.ManufacturerText.Name = "ManufacturerText"
        Me.ManufacturerText.ReadOnly = True
        Me.ManufacturerText.Size = New System.Drawing.Size(75, 20)
        Me.ManufacturerText.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.ManufacturerText, "Manufacturer ID of the selected device according to the GPIO protocol.")
        '
        'GPIOEnabledText
        '
        Me.GPIOEnabledText.Location = New System.Drawing.Point(170, 42)
        Me.GPIOEnabledText.Name = "GPIOEnabledText"
        Me.GPIOEnabledText.ReadOnly = True
        Me.GPIOEnabledText.Size = New System.Drawing.Size(75, 20)
        Me.GPIOEnabledText.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.GPIOEnabledText, "Whether the selected device is a GPIO server.")
        '
        'ProtocolVersionText
        '
        Me.ProtocolVersionText.Location = New System.Drawing.Point(170, 75)
        Me.ProtocolVersionText.Name = "ProtocolVersionText"
        Me.ProtocolVersionText.ReadOnly = True
        Me.ProtocolVersionText.Size = New System.Drawing.Size(75, 20)
        Me.ProtocolVersionText.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.ProtocolVersionText, "Which version the GPIO protocol the device supports.")
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(93, 241)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(71, 16)
        Me.Label62.TabIndex = 0
        Me.Label62.Text = "I/O Count"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(37, 208)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(128, 16)
        Me.Label61.TabIndex = 0
        Me.Label61.Text = "Firmware Version"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(63, 175)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(102, 16)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Device Name"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(68, 142)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(97, 16)
        Me.Label60.TabIndex = 0
        Me.Label60.Text = "Device Type"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(68, 109)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(97, 16)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "Manufacturer"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(6, 43)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(159, 16)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "GPIO Enabled Device"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(42, 76)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(123, 16)
        Me.Label50.TabIndex = 0
        Me.Label50.Text = "Protocol Version"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GPIODigInTab
        '
        Me.GPIODigInTab.AutoScroll = True
        Me.GPIODigInTab.Controls.Add(Me.DigInTable)
        Me.GPIODigInTab.Location = New System.Drawing.Point(4, 22)
        Me.GPIODigInTab.Name = "GPIODigInTab"
        Me.GPIODigInTab.Size = New System.Drawing.Size(556, 331)
        Me.GPIODigInTab.TabIndex = 0
        Me.GPIODigInTab.Tag = "Digital In"
        Me.GPIODigInTab.Text = "Digital In"
        Me.GPIODigInTab.UseVisualStyleBackColor = True
        '
        'DigInTable
        '
        Me.DigInTable.AutoScrollMargin = New System.Drawing.Size(1, 2)
        Me.DigInTable.AutoSize = True
        Me.DigInTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DigInTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetPartial
        Me.DigInTable.ColumnCount = 3
        Me.DigInTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.DigInTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.DigInTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.DigInTable.Controls.Add(Me.Label15, 0, 0)
        Me.DigInTable.Controls.Add(Me.Label16, 1, 0)
        Me.DigInTable.Controls.Add(Me.Label49, 2, 0)
        Me.DigInTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.DigInTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DigInTable.Location = New System.Drawing.Point(0, 0)
        Me.DigInTable.Name = "DigInTable"
        Me.DigInTable.RowCount = 1
        Me.DigInTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.DigInTable.Size = New System.Drawing.Size(556, 39)
        Me.DigInTable.TabIndex = 1
        Me.DigInTable.Tag = ""
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(6, 3)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(360, 33)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Name"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label15, "(GPIO Index): GPIO Name")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(375, 3)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 33)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Value"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label16, "Most recent value of the I/O.")
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(453, 3)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(97, 33)
        Me.Label49.TabIndex = 1
        Me.Label49.Text = "Update"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label49, "Update the input.")
        '
        'GPIODigOutTab
        '
        Me.GPIODigOutTab.AutoScroll = True
        Me.GPIODigOutTab.Controls.Add(Me.DigOutTable)
        Me.GPIODigOutTab.Location = New System.Drawing.Point(4, 22)
        Me.GPIODigOutTab.Name = "GPIODigOutTab"
        Me.GPIODigOutTab.Size = New System.Drawing.Size(556, 331)
        Me.GPIODigOutTab.TabIndex = 1
        Me.GPIODigOutTab.Tag = "Digital Out"
        Me.GPIODigOutTab.Text = "Digital Out"
        Me.GPIODigOutTab.UseVisualStyleBackColor = True
        '
        'DigOutTable
        '
        Me.DigOutTable.AutoScroll = True
        Me.DigOutTable.AutoSize = True
        Me.DigOutTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.DigOutTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetPartial
        Me.DigOutTable.ColumnCount = 3
        Me.DigOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.DigOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.DigOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.DigOutTable.Controls.Add(Me.Label22, 0, 0)
        Me.DigOutTable.Controls.Add(Me.Label23, 1, 0)
        Me.DigOutTable.Controls.Add(Me.Label30, 2, 0)
        Me.DigOutTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.DigOutTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DigOutTable.Location = New System.Drawing.Point(0, 0)
        Me.DigOutTable.Name = "DigOutTable"
        Me.DigOutTable.RowCount = 1
        Me.DigOutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.DigOutTable.Size = New System.Drawing.Size(556, 39)
        Me.DigOutTable.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(6, 3)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(360, 33)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Name"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label22, "(GPIO Index): GPIO Name")
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(375, 3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(69, 33)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Value"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label23, "Most recent value of the I/O.")
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(453, 3)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(97, 33)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Set Output"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label30, "Set the output.")
        '
        'GPIOAnaInTab
        '
        Me.GPIOAnaInTab.AutoScroll = True
        Me.GPIOAnaInTab.Controls.Add(Me.AnaInTable)
        Me.GPIOAnaInTab.Location = New System.Drawing.Point(4, 22)
        Me.GPIOAnaInTab.Name = "GPIOAnaInTab"
        Me.GPIOAnaInTab.Size = New System.Drawing.Size(556, 331)
        Me.GPIOAnaInTab.TabIndex = 2
        Me.GPIOAnaInTab.Tag = "Analog In"
        Me.GPIOAnaInTab.Text = "Analog In"
        Me.GPIOAnaInTab.UseVisualStyleBackColor = True
        '
        'AnaInTable
        '
        Me.AnaInTable.AutoScrollMargin = New System.Drawing.Size(1, 2)
        Me.AnaInTable.AutoSize = True
        Me.AnaInTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AnaInTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetPartial
        Me.AnaInTable.ColumnCount = 4
        Me.AnaInTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AnaInTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.AnaInTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.AnaInTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.AnaInTable.Controls.Add(Me.Label14, 0, 0)
        Me.AnaInTable.Controls.Add(Me.Label17, 1, 0)
        Me.AnaInTable.Controls.Add(Me.Label18, 2, 0)
        Me.AnaInTable.Controls.Add(Me.Label19, 3, 0)
        Me.AnaInTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.AnaInTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnaInTable.Location = New System.Drawing.Point(0, 0)
        Me.AnaInTable.Name = "AnaInTable"
        Me.AnaInTable.RowCount = 1
        Me.AnaInTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.AnaInTable.Size = New System.Drawing.Size(556, 39)
        Me.AnaInTable.TabIndex = 2
        Me.AnaInTable.Tag = ""
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(232, 33)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Name"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label14, "(GPIO Index): GPIO Name")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(247, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 33)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Value"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label17, "Most recent value of the I/O.")
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(325, 3)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(119, 33)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Range"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label18, "Range of valid analog values.")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(453, 3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(97, 33)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Update"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label19, "Update the input.")
        '
        'GPIOAnaOutTab
        '
        Me.GPIOAnaOutTab.AutoScroll = True
        Me.GPIOAnaOutTab.Controls.Add(Me.AnaOutTable)
        Me.GPIOAnaOutTab.Location = New System.Drawing.Point(4, 22)
        Me.GPIOAnaOutTab.Name = "GPIOAnaOutTab"
        Me.GPIOAnaOutTab.Size = New System.Drawing.Size(556, 331)
        Me.GPIOAnaOutTab.TabIndex = 3
        Me.GPIOAnaOutTab.Tag = "Analog Out"
        Me.GPIOAnaOutTab.Text = "Analog Out"
        Me.GPIOAnaOutTab.UseVisualStyleBackColor = True
        '
        'AnaOutTable
        '
        Me.AnaOutTable.AutoSize = True
        Me.AnaOutTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AnaOutTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetPartial
        Me.AnaOutTable.ColumnCount = 5
        Me.AnaOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.AnaOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.AnaOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.AnaOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.AnaOutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.AnaOutTable.Controls.Add(Me.Label52, 0, 0)
        Me.AnaOutTable.Controls.Add(Me.Label53, 1, 0)
        Me.AnaOutTable.Controls.Add(Me.Label86, 2, 0)
        Me.AnaOutTable.Controls.Add(Me.Label55, 3, 0)
        Me.AnaOutTable.Controls.Add(Me.Label59, 4, 0)
        Me.AnaOutTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.AnaOutTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AnaOutTable.Location = New System.Drawing.Point(0, 0)
        Me.AnaOutTable.Name = "AnaOutTable"
        Me.AnaOutTable.RowCount = 1
        Me.AnaOutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.AnaOutTable.Size = New System.Drawing.Size(556, 39)
        Me.AnaOutTable.TabIndex = 4
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(6, 3)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(129, 33)
        Me.Label52.TabIndex = 0
        Me.Label52.Text = "Name"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label52, "(GPIO Index): GPIO Name")
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(144, 3)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(69, 33)
        Me.Label53.TabIndex = 0
        Me.Label53.Text = "Value"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label53, "Most recent value of the I/O.")
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(222, 3)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(119, 33)
        Me.Label86.TabIndex = 1
        Me.Label86.Text = "Range"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label86, "Range of valid analog values.")
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(350, 3)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(94, 33)
        Me.Label55.TabIndex = 1
        Me.Label55.Text = "New Value"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label55, "Enter new value to set here.")
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(453, 3)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(97, 33)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "Set Value"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label59, "Set the output to the level in the New Value column.")
        '
        'GPIOSwitchTab
        '
        Me.GPIOSwitchTab.AutoScroll = True
        Me.GPIOSwitchTab.Controls.Add(Me.SwitchTable)
        Me.GPIOSwitchTab.Location = New System.Drawing.Point(4, 22)
        Me.GPIOSwitchTab.Name = "GPIOSwitchTab"
        Me.GPIOSwitchTab.Size = New System.Drawing.Size(556, 331)
        Me.GPIOSwitchTab.TabIndex = 4
        Me.GPIOSwitchTab.Tag = "Switches"
        Me.GPIOSwitchTab.Text = "Switches"
        Me.GPIOSwitchTab.UseVisualStyleBackColor = True
        '
        'SwitchTable
        '
        Me.SwitchTable.AutoScrollMargin = New System.Drawing.Size(1, 2)
        Me.SwitchTable.AutoSize = True
        Me.SwitchTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SwitchTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetPartial
        Me.SwitchTable.ColumnCount = 3
        Me.SwitchTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.SwitchTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.SwitchTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.SwitchTable.Controls.Add(Me.Label8, 0, 0)
        Me.SwitchTable.Controls.Add(Me.Label9, 1, 0)
        Me.SwitchTable.Controls.Add(Me.Label10, 2, 0)
        Me.SwitchTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.SwitchTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SwitchTable.Location = New System.Drawing.Point(0, 0)
        Me.SwitchTable.Name = "SwitchTable"
        Me.SwitchTable.RowCount = 1
        Me.SwitchTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.SwitchTable.Size = New System.Drawing.Size(556, 39)
        Me.SwitchTable.TabIndex = 2
        Me.SwitchTable.Tag = ""
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(360, 33)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label8, "(GPIO Index): GPIO Name")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(375, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 33)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Value"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label9, "Most recent value of the I/O.")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(453, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 33)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Update"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label10, "Update the input.")
        '
        'GPIOLEDTab
        '
        Me.GPIOLEDTab.AutoScroll = True
        Me.GPIOLEDTab.Controls.Add(Me.LEDTable)
        Me.GPIOLEDTab.Location = New System.Drawing.Point(4, 22)
        Me.GPIOLEDTab.Name = "GPIOLEDTab"
        Me.GPIOLEDTab.Size = New System.Drawing.Size(556, 331)
        Me.GPIOLEDTab.TabIndex = 5
        Me.GPIOLEDTab.Tag = "LEDs"
        Me.GPIOLEDTab.Text = "LEDs"
        Me.GPIOLEDTab.UseVisualStyleBackColor = True
        '
        'LEDTable
        '
        Me.LEDTable.AutoSize = True
        Me.LEDTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LEDTable.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.OutsetPartial
        Me.LEDTable.ColumnCount = 3
        Me.LEDTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LEDTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.LEDTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 103.0!))
        Me.LEDTable.Controls.Add(Me.Label73, 0, 0)
        Me.LEDTable.Controls.Add(Me.Label74, 1, 0)
        Me.LEDTable.Controls.Add(Me.Label81, 2, 0)
        Me.LEDTable.Dock = System.Windows.Forms.DockStyle.Top
        Me.LEDTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LEDTable.Location = New System.Drawing.Point(0, 0)
        Me.LEDTable.Name = "LEDTable"
        Me.LEDTable.RowCount = 1
        Me.LEDTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
        Me.LEDTable.Size = New System.Drawing.Size(556, 39)
        Me.LEDTable.TabIndex = 3
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(6, 3)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(360, 33)
        Me.Label73.TabIndex = 0
        Me.Label73.Text = "Name"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label73, "(GPIO Index): GPIO Name")
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(375, 3)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(69, 33)
        Me.Label74.TabIndex = 0
        Me.Label74.Text = "Value"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label74, "Most recent value of the I/O.")
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.Location = New System.Drawing.Point(453, 3)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(97, 33)
        Me.Label81.TabIndex = 1
        Me.Label81.Text = "Set Output"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip1.SetToolTip(Me.Label81, "Turn the LEDs ON or OFF.")
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.TypeLabel)
        Me.GroupBox13.Location = New System.Drawing.Point(147, 19)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(76, 46)
        Me.GroupBox13.TabIndex = 1
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Type"
        '
        'TypeLabel
        '
        Me.TypeLabel.AutoSize = True
        Me.TypeLabel.Location = New System.Drawing.Point(6, 21)
        Me.TypeLabel.Name = "TypeLabel"
        Me.TypeLabel.Size = New System.Drawing.Size(68, 13)
        Me.TypeLabel.TabIndex = 0
        Me.TypeLabel.Text = "Device Type"
        Me.ToolTip1.SetToolTip(Me.TypeLabel, "Selected device's type of ZigBee device: can be Coordinator, Router, or End Devi" & _
                "ce.  This can be obtained through node discovery or the remote AT command ""VR"".")
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.NetworkAddressLabel)
        Me.GroupBox12.Location = New System.Drawing.Point(229, 19)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(87, 46)
        Me.GroupBox12.TabIndex = 2
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = " Net Address "
        '
        'NetworkAddressLabel
        '
        Me.NetworkAddressLabel.AutoSize = True
        Me.NetworkAddressLabel.Location = New System.Drawing.Point(25, 21)
        Me.NetworkAddressLabel.Name = "NetworkAddressLabel"
        Me.NetworkAddressLabel.Size = New System.Drawing.Size(31, 13)
        Me.NetworkAddressLabel.TabIndex = 0
        Me.NetworkAddressLabel.Text = "0000"
        Me.ToolTip1.SetToolTip(Me.NetworkAddressLabel, "Selected device's 16-bit network address.  This can be obtained through node disc" & _
                "overy or remote AT command ""MY"".")
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.MACAddressLabel)
        Me.GroupBox7.Location = New System.Drawing.Point(322, 19)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(138, 46)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = " IEEE Address "
        '
        'MACAddressLabel
        '
        Me.MACAddressLabel.AutoSize = True
        Me.MACAddressLabel.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.MACAddressLabel.Location = New System.Drawing.Point(6, 21)
        Me.MACAddressLabel.Name = "MACAddressLabel"
        Me.MACAddressLabel.Size = New System.Drawing.Size(124, 13)
        Me.MACAddressLabel.TabIndex = 0
        Me.MACAddressLabel.Text = "00-00-00-00-00-00-00-00"
        Me.ToolTip1.SetToolTip(Me.MACAddressLabel, "Selected device's unique 64-bit IEEE address.  This can be obtained through node " & _
                "discovery or remote AT commands ""SH"" and ""SL"".")
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.DeviceName)
        Me.GroupBox11.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(135, 46)
        Me.GroupBox11.TabIndex = 0
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = " Name "
        '
        'DeviceName
        '
        Me.DeviceName.AutoSize = True
        Me.DeviceName.Location = New System.Drawing.Point(6, 21)
        Me.DeviceName.Name = "DeviceName"
        Me.DeviceName.Size = New System.Drawing.Size(72, 13)
        Me.DeviceName.TabIndex = 0
        Me.DeviceName.Text = "Device Name"
        Me.ToolTip1.SetToolTip(Me.DeviceName, "Selected device's string identifier.  This can be obtained through node discovery" & _
                " or the remote AT command ""NI"".")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SendPing)
        Me.GroupBox1.Location = New System.Drawing.Point(466, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(104, 46)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Ping "
        '
        'SendPing
        '
        Me.SendPing.Dock = System.Windows.Forms.DockStyle.Top
        Me.SendPing.Location = New System.Drawing.Point(3, 16)
        Me.SendPing.Name = "SendPing"
        Me.SendPing.Size = New System.Drawing.Size(98, 23)
        Me.SendPing.TabIndex = 0
        Me.SendPing.Tag = ""
        Me.SendPing.Text = "Send &Ping"
        Me.ToolTip1.SetToolTip(Me.SendPing, "Send text ""PING/PONG"" to select devices on Digi's loopback cluster.  A timer reg" & _
                "isters how long it takes to get a reply.")
        Me.SendPing.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.DiscoveredDevices)
        Me.GroupBox5.Controls.Add(Me.NetReset)
        Me.GroupBox5.Controls.Add(Me.SendDMButton)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(576, 159)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = " Target Selection "
        '
        'DiscoveredDevices
        '
        Me.DiscoveredDevices.Controls.Add(Me.TargetSelBox)
        Me.DiscoveredDevices.Location = New System.Drawing.Point(133, 11)
        Me.DiscoveredDevices.Name = "DiscoveredDevices"
        Me.DiscoveredDevices.Size = New System.Drawing.Size(437, 142)
        Me.DiscoveredDevices.TabIndex = 2
        Me.DiscoveredDevices.TabStop = False
        Me.DiscoveredDevices.Text = " Devices Discovered "
        '
        'TargetSelBox
        '
        Me.TargetSelBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TargetSelBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TargetSelBox.FormattingEnabled = True
        Me.TargetSelBox.HorizontalScrollbar = True
        Me.TargetSelBox.Location = New System.Drawing.Point(3, 16)
        Me.TargetSelBox.Name = "TargetSelBox"
        Me.TargetSelBox.ScrollAlwaysVisible = True
        Me.TargetSelBox.Size = New System.Drawing.Size(431, 121)
        Me.TargetSelBox.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.TargetSelBox, "Select a node from the list by clicking on it.")
        '
        'NetReset
        '
        Me.NetReset.Location = New System.Drawing.Point(6, 56)
        Me.NetReset.Name = "NetReset"
        Me.NetReset.Size = New System.Drawing.Size(121, 23)
        Me.NetReset.TabIndex = 1
        Me.NetReset.Text = "Send Network &Reset"
        Me.ToolTip1.SetToolTip(Me.NetReset, "Sends network reset AT command ""NR"" with parameter 1.  This resets all of the no" & _
                "des on the network.")
        Me.NetReset.UseVisualStyleBackColor = True
        '
        'SendDMButton
        '
        Me.SendDMButton.Location = New System.Drawing.Point(6, 27)
        Me.SendDMButton.Name = "SendDMButton"
        Me.SendDMButton.Size = New System.Drawing.Size(121, 23)
        Me.SendDMButton.TabIndex = 0
        Me.SendDMButton.Text = "Send &Discovery Cmd"
        Me.ToolTip1.SetToolTip(Me.SendDMButton, "Sends node discovery AT command ""ND"".  This will discover all of the nodes on th" & _
                "e network.")
        Me.SendDMButton.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(588, 619)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Messages"
        Me.TabPage3.ToolTipText = "Messages window that shows XBee debug information."
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.GroupBox3.Controls.Add(Me.EnableMessages)
        Me.GroupBox3.Controls.Add(Me.ClearButton)
        Me.GroupBox3.Controls.Add(Me.MsgWindow)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(579, 607)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Message Window "
        '
        'EnableMessages
        '
        Me.EnableMessages.AutoSize = True
        Me.EnableMessages.Checked = True
        Me.EnableMessages.CheckState = System.Windows.Forms.CheckState.Checked
        Me.EnableMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EnableMessages.Location = New System.Drawing.Point(109, 580)
        Me.EnableMessages.Name = "EnableMessages"
        Me.EnableMessages.Size = New System.Drawing.Size(152, 20)
        Me.EnableMessages.TabIndex = 1
        Me.EnableMessages.Text = "&Enable Messages"
        Me.ToolTip1.SetToolTip(Me.EnableMessages, "Enable/Disable the printing of debug messages.  It can be useful to disable messa" & _
                "ges when auto updates are enabled.")
        Me.EnableMessages.UseVisualStyleBackColor = True
        '
        'ClearButton
        '
        Me.ClearButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.ClearButton.Location = New System.Drawing.Point(298, 578)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(162, 23)
        Me.ClearButton.TabIndex = 2
        Me.ClearButton.Text = "&Clear Message Window"
        Me.ToolTip1.SetToolTip(Me.ClearButton, "Clear all of the messages in the Message Window.")
        Me.ClearButton.UseVisualStyleBackColor = True
        '
        'MsgWindow
        '
        Me.MsgWindow.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.MsgWindow.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsgWindow.Location = New System.Drawing.Point(6, 19)
        Me.MsgWindow.Name = "MsgWindow"
        Me.MsgWindow.ReadOnly = True
        Me.MsgWindow.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedVertical
        Me.MsgWindow.Size = New System.Drawing.Size(567, 553)
        Me.MsgWindow.TabIndex = 0
        Me.MsgWindow.Text = ""
        Me.ToolTip1.SetToolTip(Me.MsgWindow, "Debug data from the Xbee.  The green text is transmitted data.  The blue text is" & _
                " received data.  The black text is message parsing information.  The red text is " & _
                "errors.")
        Me.MsgWindow.WordWrap = False
        '
        'SelectedSerialPort
        '
        Me.SelectedSerialPort.PortName = "COM6"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(6, 3)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(318, 29)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Name"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(333, 3)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(85, 29)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Value"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(6, 35)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(44, 16)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "digIn0"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(6, 100)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(44, 16)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "digIn2"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(6, 67)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(44, 16)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "digIn1"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(333, 35)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(32, 16)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Low"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(333, 67)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(36, 16)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "High"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(333, 100)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(32, 16)
        Me.Label38.TabIndex = 0
        Me.Label38.Text = "Low"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(427, 3)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(79, 16)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "Set Output"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(427, 38)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(75, 23)
        Me.Button5.TabIndex = 2
        Me.Button5.Text = "Set High"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(427, 70)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(75, 24)
        Me.Button6.TabIndex = 2
        Me.Button6.Text = "Set Low"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(427, 103)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(75, 24)
        Me.Button7.TabIndex = 2
        Me.Button7.Text = "Set High"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'ZB_DEMO1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(601, 649)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "ZB_DEMO1"
        Me.Text = "XBEE GPIO GUI"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GPIOTabs.ResumeLayout(False)
        Me.GPIOInfoTab.ResumeLayout(False)
        Me.GPIOInfoTab.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GPIODigInTab.ResumeLayout(False)
        Me.GPIODigInTab.PerformLayout()
        Me.DigInTable.ResumeLayout(False)
        Me.DigInTable.PerformLayout()
        Me.GPIODigOutTab.ResumeLayout(False)
        Me.GPIODigOutTab.PerformLayout()
        Me.DigOutTable.ResumeLayout(False)
        Me.DigOutTable.PerformLayout()
        Me.GPIOAnaInTab.ResumeLayout(False)
        Me.GPIOAnaInTab.PerformLayout()
        Me.AnaInTable.ResumeLayout(False)
        Me.AnaInTable.PerformLayout()
        Me.GPIOAnaOutTab.ResumeLayout(False)
        Me.GPIOAnaOutTab.PerformLayout()
        Me.AnaOutTable.ResumeLayout(False)
        Me.AnaOutTable.PerformLayout()
        Me.GPIOSwitchTab.ResumeLayout(False)
        Me.GPIOSwitchTab.PerformLayout()
        Me.SwitchTable.ResumeLayout(False)
        Me.SwitchTable.PerformLayout()
        Me.GPIOLEDTab.ResumeLayout(False)
        Me.GPIOLEDTab.PerformLayout()
        Me.LEDTable.ResumeLayout(False)
        Me.LEDTable.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.DiscoveredDevices.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
