Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports UcanDotNET
Imports Xunit

''' <summary>
''' Drives MainForm through its menu items, as a user would, with the stand-in reading a copy of
''' the shipped modules file: a two-channel module (device 0) and a single-channel module with
''' product code 0x1122 (device 1).
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ' Opens addCanMessage to the row rule test.
    Private Class RowForm
        Inherits MainForm

        ''' <summary>
        ''' Passes 0 as the middle argument, and every row the row rule test expects begins with 0.
        ''' With fRecvd_p False, the expected row ends in plain Tx with no time.
        ''' </summary>
        Public Sub AddRow(ByVal canMsg_p As USBcanServer.tCanMsgStruct, ByVal fRecvd_p As Boolean)
            addCanMessage(canMsg_p, 0, fRecvd_p)
        End Sub
    End Class

    ''' <summary>
    ''' Path.GetTempFileName already creates an empty file, so the constructor's File.Copy has to
    ''' overwrite it. xUnit builds a new instance for each test, so each test edits its own copy.
    ''' </summary>
    Private ReadOnly m_strModules As String = Path.GetTempFileName()
    Private m_Form As MainForm

    ''' <summary>
    ''' USBcanServer.ReadModules reads USBCAN_MODULES and the file afresh on every call, including
    ''' the half-second module watch. A test that rewrites this copy therefore plugs or unplugs
    ''' modules while the form runs.
    ''' </summary>
    Public Sub New()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "modules.txt"), m_strModules, True)
        Environment.SetEnvironmentVariable("USBCAN_MODULES", m_strModules)
    End Sub

    ''' <summary>
    ''' The form is closed before the file is deleted. With no file, ReadModules lists no module, so
    ''' a module still initialised would be reported unplugged at the watch's next run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Form IsNot Nothing Then m_Form.Close()
        File.Delete(m_strModules)
    End Sub

    ''' <summary>
    ''' Takes a ready-made form so the RowForm subclass can be shown. DoEvents handles the window
    ''' messages that Show queued before the test asserts.
    ''' </summary>
    Private Function ShowForm(Optional ByVal form_p As MainForm = Nothing) As MainForm
        m_Form = If(form_p, New MainForm)
        m_Form.Show()
        Application.DoEvents()
        Return m_Form
    End Function

    ' Pumps the message loop, so the receive thread's Invoke calls run, until the condition holds.
    Private Shared Function WaitFor(ByVal condition_p As Func(Of Boolean)) As Boolean
        ' Returns False after five seconds instead of throwing, so the caller's Assert.True fails.
        ' The 10 ms sleep keeps the loop from spinning while timer threads deliver frames.
        Dim deadline As DateTime = DateTime.Now.AddSeconds(5)
        Do Until condition_p()
            If DateTime.Now > deadline Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ' Each row's columns joined by "|".
    Private Shared Function Rows(ByVal form_p As MainForm) As String()
        ' For example, a sent frame with ID &H12 and two data bytes gives 0|0x012|2|AB 00 |Tx, as
        ' the row rule test expects.
        Return form_p.CanMsgListView.Items.Cast(Of ListViewItem)().Select(
            Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(subItem) subItem.Text))).ToArray()
    End Function

    ' Clicks Hardware Info and closes the dialog once it shows; Nothing when none showed.
    Private Shared Function OpenHwInfo(ByVal form_p As MainForm) As HwInfoForm
        Dim dlg As HwInfoForm = Nothing
        ' This Timer is the Windows Forms one, whose Tick runs on the UI thread, so it can read
        ' Application.OpenForms and close the dialog directly. Leaving the Using disposes it, so
        ' dlg stays Nothing when no dialog opened before then.
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        dlg = Application.OpenForms.OfType(Of HwInfoForm)().FirstOrDefault()
                                        If dlg IsNot Nothing Then dlg.Close()
                                    End Sub
            closer.Start()
            form_p.MenuItemHwInfo.PerformClick()
        End Using
        Return dlg
    End Function

    <Fact>
    Public Sub Start_ShowsTitleProcessIdAndWritesDebugLog()
        ' The log path is relative to the current directory. Deleting the file first means the
        ' SetDebugMode line found below was written by this start, since SetDebugMode logs its own
        ' call once a file is set.
        File.Delete(".\MyLogFile.log")
        Dim form As MainForm = ShowForm()
        Assert.Equal("USBcanDemoVB.Net", form.Text)
        Assert.Equal(Process.GetCurrentProcess().Id.ToString(), form.StatusBarPanelPID.Text)
        Assert.Contains("SetDebugMode", File.ReadAllText(".\MyLogFile.log"))
    End Sub

    <Fact>
    Public Sub TxEchoMode_TogglesAndListsTheSentMessageOnceAsEcho()
        Dim form As MainForm = ShowForm()
        ' Three clicks leave Tx echo on; the two asserts in between show the item toggles.
        form.MenuItemTxEchoMode.PerformClick()
        Assert.True(form.MenuItemTxEchoMode.Checked)
        form.MenuItemTxEchoMode.PerformClick()
        Assert.False(form.MenuItemTxEchoMode.Checked)
        form.MenuItemTxEchoMode.PerformClick()
        form.MenuItemConnect.PerformClick()
        form.MenuItemSendMsg.PerformClick()
        ' Channel 1 of the same module takes the frame as Rx. Because the frame is acknowledged,
        ' SendOnBus also queues it back on channel 0 with &H20 in m_bFF, which is listed as Ex.
        ' The match is on |0x441| so that rows of both channels count.
        Assert.True(WaitFor(Function() Rows(form).Count(Function(row) row.Contains("|0x441|")) = 2))
        Assert.Single(Rows(form), Function(row) row.StartsWith("0|0x441|8|00 00 00 00 00 00 00 00 |Ex "))
        Assert.Single(Rows(form), Function(row) row.StartsWith("1|0x441|8|00 00 00 00 00 00 00 00 |Rx "))
    End Sub

    <Fact>
    Public Sub Connect_TakesTheMultiChannelModuleAndSwitchesMenus()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        Assert.Equal("Successfully connected to multi-channel USB-CANmodul", form.StatusBarPanelText.Text)
        Assert.Equal("00", form.StatusBarPanelCode.Text)
        Assert.False(form.MenuItemConnect.Enabled)
        Assert.False(form.MenuItemConnectBasicG4.Enabled)
        Assert.True(form.MenuItemShutdown.Enabled)
    End Sub

    <Fact>
    Public Sub ConnectBasicG4_TakesTheModuleWithProductCode1122()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnectBasicG4.PerformClick()
        Assert.Equal("Successfully connected to single-channel USB-CANmodul", form.StatusBarPanelText.Text)
        Assert.Equal("00", form.StatusBarPanelCode.Text)
        Assert.False(form.MenuItemConnect.Enabled)
        Assert.True(form.MenuItemShutdown.Enabled)
        ' A frame that the other module puts on the bus is received and listed.
        Using usbcan As New USBcanServer
            ' The form holds device 1, so InitHardware(0) finds device 0 free. Leaving the Using
            ' calls Dispose, which shuts device 0 down and removes it from the shared used-devices
            ' table.
            usbcan.InitHardware(0)
            ' &H14 gives BTR0 0 and BTR1 &H14. &HFFFFFFFF is the Integer -1, an AMR with every bit
            ' set.
            usbcan.InitCan(0, USBcanServer.eUcanBaudrate.USBCAN_BAUD_1MBit, 0, &HFFFFFFFF, 0, 0, &H1A)
            ' SendOnBus hands the frame to every module in use. The form's channel 0 is
            ' initialised and is not the sender, so it queues the frame and acknowledges it.
            usbcan.WriteCanMsg(0, {USBcanServer.tCanMsgStruct.CreateInstance(&H123, 0)}, 0)
            Assert.True(WaitFor(Function() Rows(form).Any(Function(row) row.StartsWith("0|0x123|8|00 00 00 00 00 00 00 00 |Rx "))))
        End Using
    End Sub

    <Fact>
    Public Sub SendCanMessage_ListsTxRowsWithTheCounterAndTheOtherChannelReceives()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        ' Two sends; the test expects the fourth data byte to read 00 and then 01.
        form.MenuItemSendMsg.PerformClick()
        form.MenuItemSendMsg.PerformClick()
        Assert.True(WaitFor(Function() Rows(form).Count(Function(row) row.StartsWith("1|0x441|")) = 2))
        Dim astrRow() As String = Rows(form)
        ' Tx rows carry no time and are matched whole. Rx rows end in a time stamp, so only their
        ' start is compared.
        Assert.Contains("0|0x441|8|00 00 00 00 00 00 00 00 |Tx", astrRow)
        Assert.Contains("0|0x441|8|00 00 00 01 00 00 00 00 |Tx", astrRow)
        Assert.Contains(astrRow, Function(row) row.StartsWith("1|0x441|8|00 00 00 01 00 00 00 00 |Rx "))
    End Sub

    <Fact>
    Public Sub ReceiveCanMessages_ListsTheCyclicMessagesOnChannel1()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        ' No send is clicked, so these rows come from frames put on the bus after Connect alone.
        ' WaitFor covers the time until the first one arrives.
        Assert.True(WaitFor(Function() Rows(form).Any(Function(row) row.StartsWith("1|0x71F|"))))
        Assert.Contains(Rows(form), Function(row) Text.RegularExpressions.Regex.IsMatch(row, "^1\|0x61F\|8\|40 00 10 00 00 00 00 00 \|Rx \d+$"))
        ' 0x71F is listed as a remote request with DLC 1 and no data bytes, as in the row rules.
        Assert.Contains(Rows(form), Function(row) Text.RegularExpressions.Regex.IsMatch(row, "^1\|0x71F\|1\|Remote Request\|Rx \d+$"))
        Assert.Matches("^\d+ new CAN message received$", form.StatusBarPanelText.Text)
    End Sub

    <Fact>
    Public Sub CanStatus_OfAChannelTheSingleChannelModuleLacksCannotBeRead()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnectBasicG4.PerformClick()
        ' No other channel acknowledges the frame, so the CAN status of channel 0 changes.
        form.MenuItemSendMsg.PerformClick()
        ' The module's only channel sends and device 0 is not in use, so no channel acknowledges;
        ' SendOnBus sets STATUS_NO_ACK and raises StatusEvent. A status read of channel 1 then
        ' fails in CheckChannel with ERR_ILLCHANNEL instead of 00, since 1 >= m_nChannels of 1.
        Assert.True(WaitFor(Function() form.StatusBarPanelText.Text = "Error while reading status"))
        Assert.NotEqual("00", form.StatusBarPanelCode.Text)
    End Sub

    <Fact>
    Public Sub ResetCan_ResetsBothChannelsAndClearsTheList()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        form.MenuItemSendMsg.PerformClick()
        ' Waits for rows so the reset is seen clearing a list that was not empty.
        Assert.True(WaitFor(Function() Rows(form).Length >= 2))
        form.MenuItemResetCan.PerformClick()
        Assert.Empty(form.CanMsgListView.Items)
        Assert.Equal("Successfully reset CAN channel 1", form.StatusBarPanelText.Text)
        Assert.Equal("00", form.StatusBarPanelCode.Text)
    End Sub

    <Fact>
    Public Sub HardwareInfo_ShowsTheModuleAndItsChannels()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnectBasicG4.PerformClick()
        Dim dlg As HwInfoForm = OpenHwInfo(form)
        ' GetUserDllVersion's &H1 reads as major 1, minor 0, revision 0. Likewise, V4.1 r3 is an
        ' m_dwFwVersionEx of &H30104: low byte 4, next byte 1, top 16 bits 3.
        Assert.Equal("V1.0 r0", dlg.lbUserDllVersion.Text)
        Assert.Equal("1", dlg.lbDeviceNr.Text)
        Assert.Equal("1000002", dlg.lbSerialNr.Text)
        Assert.Equal("V4.1 r3", dlg.lbFwVersion.Text)
        Assert.Equal("0x00", dlg.lbErrorCode.Text)
        Assert.Equal("Normal", dlg.lbModeCh0.Text)
        ' 0x0014 splits into BTR0 0 and BTR1 &H14. That gives quanta of 2 clocks and a bit of 3 +
        ' 4 + 1 = 8 quanta, so 16 MHz / 16 = 1 MBit/s.
        Assert.Equal("1 MBit/s (0x0014)", dlg.lbBTR0Ch0.Text)
        Assert.Equal("0x1A", dlg.lbOCRCh0.Text)
        Assert.Equal("0xFFFFFFFF", dlg.lbAMRCh0.Text)
        ' Channel 1 lies beyond the module's one channel, so its m_fCanIsInit stays 0 in the info
        ' that GetHardwareInfo copies.
        Assert.Equal("Not Initialized", dlg.lbModeCh1.Text)
        ' Extended baud rate codes above 16 bits, on both channels of the other module.
        Using usbcan As New USBcanServer, dlgEx As New HwInfoForm
            usbcan.InitHardware(0)
            ' InitCan stores the extended rate in m_dwBaudrate unchanged. Both values exceed 16
            ' bits, so the labels must show all 32.
            usbcan.InitCan(0, USBcanServer.eUcanBaudrate.USBCAN_BAUD_1MBit, &H10000, &HFFFFFFFF, 0, 0, &H1A)
            usbcan.InitCan(1, USBcanServer.eUcanBaudrate.USBCAN_BAUD_1MBit, &H20000, &HFFFFFFFF, 0, 0, &H1A)
            dlgEx.SetUSBcan(usbcan)
            dlgEx.Show()
            Assert.Equal("65536 (0x00010000)", dlgEx.lbBaudExCh0.Text)
            Assert.Equal("131072 (0x00020000)", dlgEx.lbBaudExCh1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Disconnect_FreesTheModuleSoConnectingAgainWorks()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        form.MenuItemShutdown.PerformClick()
        Assert.True(form.MenuItemConnect.Enabled)
        Assert.True(form.MenuItemConnectBasicG4.Enabled)
        Assert.False(form.MenuItemShutdown.Enabled)
        ' Shutdown removed device 0 from the shared used-devices table. Had it stayed there,
        ' InitHardware would skip it and return ERR_NO_MODULE.
        form.MenuItemConnect.PerformClick()
        Assert.Equal("Successfully connected to multi-channel USB-CANmodul", form.StatusBarPanelText.Text)
    End Sub

    <Fact>
    Public Sub ModuleUnplugged_IsReportedAndConnectIsEnabledAgain()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        ' Drops device 0's line. WatchModule runs every half second, finds the line gone, marks
        ' the module disconnected and raises FatalDisconnectEvent once, well inside WaitFor's five
        ' seconds.
        File.WriteAllLines(m_strModules, File.ReadAllLines(m_strModules).Where(Function(line) Not line.StartsWith("0 ")))
        Assert.True(WaitFor(Function() form.MenuItemConnect.Enabled))
        Assert.Equal("USB-CANmodul (Device No. 0) was manually disconnected!", form.StatusBarPanelText.Text)
        Assert.False(form.MenuItemShutdown.Enabled)
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheWindowAndFreesTheModule()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        form.MenuItemExit.PerformClick()
        Assert.True(form.IsDisposed)
        ' A new form connects to device 0 only if Exit freed it; if the module were still in use,
        ' InitHardware would fail.
        form = ShowForm()
        form.MenuItemConnect.PerformClick()
        Assert.Equal("Successfully connected to multi-channel USB-CANmodul", form.StatusBarPanelText.Text)
    End Sub

    <Fact>
    Public Sub SelectingRows_ShowsHowManyAreSelected()
        Dim form As MainForm = ShowForm()
        form.MenuItemConnect.PerformClick()
        form.MenuItemSendMsg.PerformClick()
        Assert.True(WaitFor(Function() Rows(form).Length >= 2))
        form.CanMsgListView.Items(0).Selected = True
        form.CanMsgListView.Items(1).Selected = True
        Assert.Equal("2 messages were selected", form.StatusBarPanelText.Text)
        form.CanMsgListView.SelectedItems.Clear()
        Assert.Equal("No messages are selected", form.StatusBarPanelText.Text)
    End Sub

    <Fact>
    Public Sub RowRules_IdDigitsRemoteRequestEchoAndDirection()
        Dim form As RowForm = CType(ShowForm(New RowForm), RowForm)
        ' &H80 marks an extended frame, whose ID shows eight hex digits, against three for the
        ' standard &H12 below.
        Dim canMsg As USBcanServer.tCanMsgStruct = USBcanServer.tCanMsgStruct.CreateInstance(&H1ABCDEF, &H80)
        canMsg.m_dwTime = 42
        form.AddRow(canMsg, True)
        canMsg = USBcanServer.tCanMsgStruct.CreateInstance(&H12, &H40)
        canMsg.m_bDLC = 1
        canMsg.m_dwTime = 42
        form.AddRow(canMsg, True)
        ' &H20 with fRecvd_p True is listed as Ex, and DLC 0 leaves the data column empty.
        canMsg = USBcanServer.tCanMsgStruct.CreateInstance(&H12, &H20)
        canMsg.m_bDLC = 0
        canMsg.m_dwTime = 42
        form.AddRow(canMsg, True)
        ' No time is set on this sent frame, and the expected Tx row shows none. Only the two
        ' bytes of DLC 2 are listed.
        canMsg = USBcanServer.tCanMsgStruct.CreateInstance(&H12, 0)
        canMsg.m_bDLC = 2
        canMsg.m_bData(0) = &HAB
        form.AddRow(canMsg, False)
        Assert.Equal({"0|0x01ABCDEF|8|00 00 00 00 00 00 00 00 |Rx 42",
                      "0|0x012|1|Remote Request|Rx 42",
                      "0|0x012|0||Ex 42",
                      "0|0x012|2|AB 00 |Tx"}, Rows(form))
    End Sub

    <Fact>
    Public Sub WithoutModule_ConnectFailsAndTheDeviceMenusDoNothing()
        ' An empty file lists no module, so InitHardware returns ERR_NO_MODULE and
        ' EnumerateHardware returns Nothing.
        File.WriteAllText(m_strModules, "")
        Dim form As MainForm = ShowForm()
        form.MenuItemSendMsg.PerformClick()
        form.MenuItemResetCan.PerformClick()
        Assert.Null(OpenHwInfo(form))
        form.MenuItemConnectBasicG4.PerformClick()
        Assert.Equal("NotConnected", form.StatusBarPanelText.Text)
        Assert.Empty(form.CanMsgListView.Items)
        form.MenuItemConnect.PerformClick()
        Assert.Equal("Initialisation of Hardware failed", form.StatusBarPanelText.Text)
        Assert.NotEqual("00", form.StatusBarPanelCode.Text)
        Assert.True(form.MenuItemConnect.Enabled)
    End Sub

End Class
