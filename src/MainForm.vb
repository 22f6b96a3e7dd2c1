Imports System.Threading

Imports UcanDotNET

Partial Public Class MainForm
  ' This delegate enables asynchronous calls for adding
  ' items to the ListView control.
  Public Delegate Sub DelegateListViewItem(ByRef item As ListViewItem)

  Public Sub New()
    MyBase.New()

    '
    ' Required for Windows Form Designer support
    '
    InitializeComponent()

    ' Prepare first element in CAN message structure to send

    m_canMsgStruct(0) = USBcanServer.tCanMsgStruct.CreateInstance(&H441, 0)
    ' DLC 8 sends all 8 data bytes. Each send only overwrites bytes 0 to 3 with the counter.
    m_canMsgStruct(0).m_bDLC = 8

  End Sub

  '##############################################################################################
  ' <summary>
  ' The USBcanServer object is not instanciated until we call InitHardware().
  ' </summary>
  '
  Protected WithEvents m_USBcanInst1 As USBcanServer
  Protected WithEvents m_USBcanInst2 As USBcanServer

  '##############################################################################################
  ' <summary>
  ' Variables that tell if there is already a connection to the USBcan,
  ' which channel of the USBcan is used and of course the CANAPI handle.
  ' </summary>
  '
  Protected m_fIsInst1Initialized As Boolean = False
  Protected m_fIsInst2Initialized As Boolean = False
  Protected m_f2ndChannelInst1 As Boolean = False
  Protected m_f2ndChannelInst2 As Boolean = False
  ''' <summary>
  ''' &amp;HFF means that no device number has been read yet.
  ''' </summary>
  Protected m_DeviceNrInst1 As Byte = &HFF
  Protected m_DeviceNrInst2 As Byte = &HFF
  Protected m_fTxEchoMode As Boolean = False

  '##############################################################################################
  ' <summary>
  ' Declarations for the CAN message structures
  ' </summary>
  '
  Protected m_canMsgStruct(0) As USBcanServer.tCanMsgStruct
  Protected m_dwMsgCount As Integer = 0

  '##############################################################################################
  ' <summary>
  ' Declaration for the receive thread
  ' </summary>
  '
  Protected m_RxThread As Thread

  '##############################################################################################
  ' <summary>
  ' Declarations for wait handles
  ' </summary>
  '
  Protected m_RxWaitHandles() As WaitHandle = {New AutoResetEvent(False), New AutoResetEvent(False), New AutoResetEvent(False)}

#Region " Main Form "

  Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim proc As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
    StatusBarPanelPID.Text = proc.Id.ToString

    ' The log file path is relative to the current working directory.
    USBcanServer.SetDebugMode(-1, ".\MyLogFile.log", 0)
    MenuItemConnect.Enabled = True
    MenuItemConnectBasicG4.Enabled = True
    MenuItemShutdown.Enabled = False

  End Sub

  Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    ' Delete all resources.
    DeleteAllResources()

  End Sub

#End Region

#Region " Menu Click Events "

  Private Sub MenuItemConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemConnect.Click
    Dim bRetVal As Byte = 0

    ' Is the USB-CANmodul already connected?
    If (Me.m_fIsInst1Initialized = False) Then
      Dim eUcanMode As USBcanServer.tUcanMode

      ' Check De-/Activation of Tx Echo Mode.
      If MenuItemTxEchoMode.Checked Then
        ' Activate Tx Echo Mode within USBCAN32.DLL.
        eUcanMode = USBcanServer.tUcanMode.USBCAN_MODE_TXECHO
        m_fTxEchoMode = True
      Else
        ' Tx Echo Mode should be inactiv.
        eUcanMode = USBcanServer.tUcanMode.USBCAN_MODE_NORMAL
        m_fTxEchoMode = False
      End If

      ' Instanciate new USBcan object.
      m_USBcanInst1 = New USBcanServer

      ' Try to initialize USB-CANmodul (has no effect if already initialized).
      bRetVal = m_USBcanInst1.InitHardware(255)

      If (bRetVal = USBcanServer.USBCAN_NO_ERROR) Then
                ' Initialize the can-interface with wanted baudrate
                bRetVal = m_USBcanInst1.InitCan(0, USBcanServer.eUcanBaudrate.USBCAN_BAUD_1MBit, 0, &HFFFFFFFF, 0, eUcanMode, &H1A)
                If (bRetVal = USBcanServer.USBCAN_NO_ERROR) Then

                    Dim tHwInfo As USBcanServer.tUcanHardwareInfoEx
                    Dim tChInfo0 As USBcanServer.tUcanChannelInfo
                    Dim tChInfo1 As USBcanServer.tUcanChannelInfo
                    bRetVal = m_USBcanInst1.GetHardwareInfo(tHwInfo, tChInfo0, tChInfo1)
                    If (bRetVal = USBcanServer.USBCAN_NO_ERROR) Then
                        m_DeviceNrInst1 = tHwInfo.m_bDeviceNr
                    End If

                    If bRetVal = USBcanServer.USBCAN_NO_ERROR Then
                        If USBcanServer.CheckSupportCyclicMsg(tHwInfo) Then
                            Dim aCyclicDefineMsg(1) As USBcanServer.tCanMsgStruct
                            Dim aCyclicDefineMsgRead(1) As USBcanServer.tCanMsgStruct
                            ' Define first message, USBCAN_CANMSG_FF_STD = standard message with 11-Bit identifier
                            aCyclicDefineMsg(0) = USBcanServer.tCanMsgStruct.CreateInstance(&H61F, 0)
                            aCyclicDefineMsg(0).m_bData(0) = &H40 ' First parameter
                            aCyclicDefineMsg(0).m_bData(1) = 0   ' second parameter low byte
                            aCyclicDefineMsg(0).m_bData(2) = &H10   ' second parameter high byte
                            aCyclicDefineMsg(0).m_bData(3) = 0   ' third parameter high byte
                            aCyclicDefineMsg(0).m_dwTime = 1000 ' 1 second

                            ' Define second message as remote request
                            aCyclicDefineMsg(1) = USBcanServer.tCanMsgStruct.CreateInstance(&H71F, &H40)
                            aCyclicDefineMsg(1).m_bDLC = 1 ' data length = 1
                            aCyclicDefineMsg(1).m_dwTime = 1200 ' 1.2 seconds
                            bRetVal = m_USBcanInst1.DefineCyclicCanMsg(0, aCyclicDefineMsg)


                            bRetVal = m_USBcanInst1.ReadCyclicCanMsg(0, aCyclicDefineMsgRead, 0)

                            bRetVal = m_USBcanInst1.EnableCyclicCanMsg(0, Int32.MinValue)
                        End If
                    End If

                    ' re-initialize next CAN-channel (if available) of first opened interface
          bRetVal = m_USBcanInst1.InitCan(1, USBcanServer.eUcanBaudrate.USBCAN_BAUD_1MBit, 0, &HFFFFFFFF, 0, eUcanMode, &H1A)
          ' Failure on channel 1 does not undo the connection; channel 0 alone is enough. This
          ' result is the code shown in the status bar.
          If (bRetVal = USBcanServer.USBCAN_NO_ERROR) Then
            m_f2ndChannelInst1 = True

            ' Update StatusBar
            StatusBarPanelText.Text = "Successfully connected to multi-channel USB-CANmodul"

          Else ' 1-channel devices returns USBCAN_ERR_BAUDRATE or USBCAN_ERR_ILLCHANNEL
            ' Update StatusBar
            StatusBarPanelText.Text = "Successfully connected to single-channel USB-CANmodul"

          End If

                    ' Set the EventChanged flag for the USBcanInst class.
                    m_fIsInst1Initialized = True

                    ' Create, initialize and start receive thread.
                    m_RxThread = New Thread(New ThreadStart(AddressOf ThreadProcReceive))
                    ' This is a foreground thread, so the process stays alive until
                    ' DeleteAllResources has stopped it.
                    m_RxThread.Start()

                Else
                    'Init CAN not successful
                    ' Delete all allocated or initialized resources.
                    Me.m_USBcanInst1.Dispose()
                    ' The instance is released and the connected flag stays False, so Connect can
                    ' be tried again with a new instance.
                    Me.m_USBcanInst1 = Nothing

                    ' Update StatusBar
                    StatusBarPanelText.Text = "Initialisation of CAN failed"

                End If

            Else 'InitHW not sucessfully
                ' Delete all allocated or initialized resources.
                Me.m_USBcanInst1.Dispose()
                Me.m_USBcanInst1 = Nothing

                ' Update StatusBar
                StatusBarPanelText.Text = "Initialisation of Hardware failed"
            End If

            ' Update StatusBar
            StatusBarPanelCode.Text = (bRetVal).ToString("X2")

            ' Change state of Menu Items.
            If m_fIsInst1Initialized Then
                MenuItemConnect.Enabled = False
                MenuItemConnectBasicG4.Enabled = False
                MenuItemShutdown.Enabled = True
            End If

        Else
            ' USB-CANmodul already connected => error
            StatusBarPanelText.Text = "Already Connected"
        End If
    End Sub

    ''' <summary>
    ''' Accepts the first module found and ends the search, so at most that one instance is set up.
    ''' </summary>
    Private Sub MyEnumDelegateCallback(ByVal dwIndex_p As Integer, ByVal fIsUsed_p As Boolean, ByVal pHwInfoEx_p As USBcanServer.tUcanHardwareInfoEx, ByRef fDoInitialize_p As Boolean, ByRef fTryNext_p As Boolean)
        ' Always register a new instance for the USB-CAN-Modul.
        fDoInitialize_p = True
        m_DeviceNrInst1 = pHwInfoEx_p.m_bDeviceNr

        ' Stop enumeration after this USB-CANmodul
        fTryNext_p = False

    End Sub

    Private Sub MenuItemConnectBasicG4_Click(sender As Object, e As EventArgs) Handles MenuItemConnectBasicG4.Click
        Dim bRetVal As Byte = 0
        Dim canInst As USBcanServer()

        If (Me.m_fIsInst1Initialized = False) Then
            Dim eUcanMode As USBcanServer.tUcanMode

            'Check De-/Activation of Tx Echo Mode.
            If MenuItemTxEchoMode.Checked Then
                'Activate Tx Echo Mode within USBCAN32.DLL.
                eUcanMode = USBcanServer.tUcanMode.USBCAN_MODE_TXECHO
                Me.m_fTxEchoMode = True
            Else
                'Tx Echo Mode should be inactive.
                eUcanMode = USBcanServer.tUcanMode.USBCAN_MODE_NORMAL
                Me.m_fTxEchoMode = False
            End If

            canInst = USBcanServer.EnumerateHardware(&H1122, &H1122, AddressOf MyEnumDelegateCallback, False)
            ' When no module is found, nothing changes and no status is shown.
            If canInst IsNot Nothing Then
                Dim eUcanBaudrate As USBcanServer.eUcanBaudrate
                eUcanBaudrate = USBcanServer.eUcanBaudrate.USBCAN_BAUD_1MBit

                'try to init first and only channel
                m_USBcanInst1 = canInst(0)
                ' Channel 0 is the only channel used on this path.
                bRetVal = m_USBcanInst1.InitCan(0, eUcanBaudrate, 0, &HFFFFFFFF, 0, eUcanMode, &H1A)
                If (bRetVal = USBcanServer.USBCAN_NO_ERROR) Then
                    ' Update StatusBar
                    StatusBarPanelText.Text = "Successfully connected to single-channel USB-CANmodul"

                    ' Set the EventChanged flag for the USBcanInst class.
                    m_fIsInst1Initialized = True

                    ' Create, initialize and start receive thread.
                    m_RxThread = New Thread(New ThreadStart(AddressOf ThreadProcReceive))
                    m_RxThread.Start()

                Else
                    'Init CAN not successful
                    ' Delete all allocated or initialized resources.
                    Me.m_USBcanInst1.Dispose()
                    Me.m_USBcanInst1 = Nothing

                    ' Update StatusBar
                    StatusBarPanelText.Text = "Initialisation of CAN failed"

                End If

                ' Update StatusBar
                StatusBarPanelCode.Text = (bRetVal).ToString("X2")

                ' Change state of Menu Items.
                If m_fIsInst1Initialized Then
                    MenuItemConnect.Enabled = False
                    MenuItemConnectBasicG4.Enabled = False
                    MenuItemShutdown.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub MenuItemExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExit.Click
    Me.Close()
  End Sub

#End Region

#Region " ListView Events and Helpers "

  Private Sub CanMsgListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanMsgListView.SelectedIndexChanged
    Dim nItems As Integer = CanMsgListView.SelectedItems.Count

    If (nItems > 0) Then
      StatusBarPanelText.Text = nItems & " messages were selected"

    Else
      StatusBarPanelText.Text = "No messages are selected"

    End If

  End Sub

#End Region

#Region " Control Events "

  Private Sub MenuItemSendMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSendMsg.Click
    ' Initialise message structure.

    Dim bRetVal As Byte = 0

    ' Check if CAN is initialized.
    If m_fIsInst1Initialized = True Then

            ' set first 4 data bytes to w unique number
            m_canMsgStruct(0).m_bData(0) = CType((m_dwMsgCount >> 24) And 255, Byte)
            ' Together with the lines around it, this stores the counter highest byte first. For
            ' example, a count of 258 (&H102) gives data 00 00 01 02. The And 255 mask keeps each
            ' byte in range even when the shift brings in sign bits.
            m_canMsgStruct(0).m_bData(1) = CType((m_dwMsgCount >> 16) And 255, Byte)
            m_canMsgStruct(0).m_bData(2) = CType((m_dwMsgCount >> 8) And 255, Byte)
            m_canMsgStruct(0).m_bData(3) = CType((m_dwMsgCount >> 0) And 255, Byte)

            ' Transmit CAN message.
            bRetVal = m_USBcanInst1.WriteCanMsg(0, m_canMsgStruct, 0)
      If bRetVal = USBcanServer.USBCAN_NO_ERROR Then
        StatusBarPanelText.Text = "Sent CAN message"
        StatusBarPanelCode.Text = (bRetVal).ToString("X2")

                SyncLock m_USBcanInst1
                    ' add CAN message to list view, only when TxEchoMode not activated
                    If Not m_fTxEchoMode Then
                        ' In Tx echo mode the sent message comes back through the receive path and
                        ' is listed there. Adding it here as well would list it twice.
                        addCanMessage(m_canMsgStruct(0), 0, False)

                        ' Make the last added item visible
                        CanMsgListView.EnsureVisible(CanMsgListView.Items.Count - 1)
                    End If
                End SyncLock

            Else
                'Update StatusBar
        StatusBarPanelText.Text = "Error while sending CAN message"
        StatusBarPanelCode.Text = (bRetVal).ToString("X2")

            End If
            ' Incremented after failed sends as well, so a failed number is never reused.
            m_dwMsgCount += 1
        End If ' End of 'If m_fIsInst1Initialized = True'

    End Sub

    Private Sub MenuItemResetCan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemResetCan.Click
        Dim bRetVal As Byte = 0

        ' Check if CAN is initialized.
        If m_fIsInst1Initialized = True Then

            ' Reset CAN.
            If Me.m_USBcanInst1.IsCan0Initialized Then
                bRetVal = Me.m_USBcanInst1.ResetCan(0, &HF003)
                If bRetVal = USBcanServer.USBCAN_NO_ERROR Then
                    'Update StatusBar
                    StatusBarPanelText.Text = "Successfully reset CAN channel 0"
                    StatusBarPanelCode.Text = (bRetVal).ToString("X2")

                    ' Clear ListView.
                    CanMsgListView.Items.Clear()

                Else
                    'Update StatusBar
                    StatusBarPanelText.Text = "Error while reseting CAN channel 0"
                    StatusBarPanelCode.Text = (bRetVal).ToString("X2")

                End If
            End If
            If Me.m_USBcanInst1.IsCan1Initialized Then
                bRetVal = Me.m_USBcanInst1.ResetCan(1, 0)
                ' The list is cleared when either channel resets. The status bar keeps the result
                ' of the last channel reset.
                If bRetVal = USBcanServer.USBCAN_NO_ERROR Then
                    'Update StatusBar
                    StatusBarPanelText.Text = "Successfully reset CAN channel 1"
                    StatusBarPanelCode.Text = (bRetVal).ToString("X2")

                    ' Clear ListView.
                    CanMsgListView.Items.Clear()

                Else
                    'Update StatusBar
                    StatusBarPanelText.Text = "Error while reseting CAN channel 1"
                    StatusBarPanelCode.Text = (bRetVal).ToString("X2")

                End If
            End If
        End If ' End of 'If m_fIsInst1Initialized = True'

    End Sub

    Private Sub MenuItemHwInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemHwInfo.Click
        If m_fIsInst1Initialized = True Then
            Dim hwinfoDlg As New HwInfoForm

            ' Update StatusBar
            StatusBarPanelText.Text = "Hardware Info"

            hwinfoDlg.SetUSBcan(Me.m_USBcanInst1)
            hwinfoDlg.ShowDialog(Me)

        End If
    End Sub

    Private Sub MenuItemShutdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemShutdown.Click

        'Update StatusBar
        StatusBarPanelText.Text = "USB-CANmodul is being shut down"
        Dim fWasInitialized As Boolean = m_fIsInst1Initialized

        ' Delete all allocated or initialized resources.
        DeleteAllResources()

        If fWasInitialized Then
            ' Activate Menu Item.
            MenuItemTxEchoMode.Enabled = True

            'Update StatusBar
            StatusBarPanelText.Text = "Not Connected"
        End If

        ' Change state of Menu Items.
        MenuItemConnect.Enabled = True
        MenuItemConnectBasicG4.Enabled = True
        MenuItemShutdown.Enabled = False

    End Sub

    Private Sub MenuItemTxEchoMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemTxEchoMode.Click
        ' Only the check mark changes here. The mode is read when connecting, so a change takes
        ' effect at the next connect.
        If MenuItemTxEchoMode.Checked Then
            MenuItemTxEchoMode.Checked = False
        Else
            MenuItemTxEchoMode.Checked = True
        End If
    End Sub
#End Region

#Region " USB-CANmodul Event Handler Methods"

    Private Sub USBcan_CanMsgReceived(ByVal bDeviceNr_p As Byte, ByVal bChannel_p As Byte) Handles m_USBcanInst1.CanMsgReceivedEvent
        ' Events from other device numbers are ignored. m_DeviceNrInst1 is &HFF until a connect
        ' has read the module's device number.
        If (m_DeviceNrInst1 = bDeviceNr_p) Then
            ' Inform receive thread.
            CType(m_RxWaitHandles(1), AutoResetEvent).[Set]()
        End If


    End Sub

    Private Sub USBcan_FatalDisconnect(ByVal bDeviceNr_p As Byte) Handles m_USBcanInst1.FatalDisconnectEvent
        EditStatusBar(0, "USB-CANmodul (Device No. " + bDeviceNr_p.ToString + ") was manually disconnected!")

        ' Delete all allocated or initialized resources.
        DeleteAllResources()

        ' Change state of Menu Items.
        MenuItemConnect.Enabled = True
        MenuItemConnectBasicG4.Enabled = True
        MenuItemShutdown.Enabled = False

    End Sub

    ''' <summary>
    ''' Not filtered by device number. The receive thread then reads the status of both channels 0
    ''' and 1.
    ''' </summary>
    Private Sub USBcan_Status(ByVal bDeviceNr_p As Byte, ByVal bChannel_p As Byte) Handles m_USBcanInst1.StatusEvent
        ' Inform receive thread.
        CType(m_RxWaitHandles(2), AutoResetEvent).[Set]()

    End Sub
#End Region
#Region " Receive Thread "

    ''' <summary>
    ''' Receive loop, run on its own thread. WaitAny returns the lowest signalled index, so a
    ''' pending exit request (0) wins over queued receive (1) or status (2) work. The loop only ends
    ''' through handle 0.
    ''' </summary>
    Public Sub ThreadProcReceive()
        Dim nIndex As Integer
        Dim bExitLoop As Boolean = False
        Do
            ' Wait for an event.
            nIndex = WaitHandle.WaitAny(m_RxWaitHandles)

            Select Case nIndex
                Case 0
                    ' Exit thread.
                    bExitLoop = True
                Case 1
                    ReceiveAllCanMessages()
                Case 2
                    ReceiveStatus(0)
                    ReceiveStatus(1)

            End Select

        Loop While (Not bExitLoop)

    End Sub

    Private Sub ReceiveAllCanMessages()
        ' The buffer holds 5 messages. The loop below keeps reading until the read no longer
        ' succeeds, so a fuller FIFO is drained over several reads.
        Dim canMsgStructFifo(4) As USBcanServer.tCanMsgStruct
        Dim nMsgCount As Integer = 0
        Dim bRetVal As Byte = 0
        Dim bChannel As Byte = 0

        ' Read out CAN FIFO.
        Do
            ' Read CAN message.
            bChannel = 255
            ' bChannel is reset to 255 before every read. The channel it holds afterwards is shown
            ' for every message of that batch.
            bRetVal = m_USBcanInst1.ReadCanMsg(bChannel, canMsgStructFifo, nMsgCount)
            If bRetVal = USBcanServer.USBCAN_NO_ERROR Then
                ' Update StatusBar
                EditStatusBar(bRetVal, nMsgCount.ToString & " new CAN message received")

                For nIndex As Integer = 0 To nMsgCount - 1
                    ' Display received CAN message.
                    addCanMessage(canMsgStructFifo(nIndex), bChannel)
                Next nIndex
            Else
                ' Every failure ends the loop; only a result other than &H80 is shown as an error.
                If bRetVal <> &H80 Then
                    ' Update StatusBar
                    EditStatusBar(bRetVal, "Error while reading CAN message")
                End If
            End If
        Loop While (bRetVal = USBcanServer.USBCAN_NO_ERROR)

        ' Scrolls once, after the whole FIFO has been drained, rather than once per message.
        CanMsgListView.Invoke(New MethodInvoker(AddressOf EnsureVisibleListViewItem))

    End Sub

    ''' <summary>
    ''' Builds one list row: channel, ID, DLC, data and time. fRecvd is False only for a sent
    ''' message that is listed directly.
    ''' </summary>
    Protected Sub addCanMessage(ByRef canMsgStruct_p As USBcanServer.tCanMsgStruct, ByVal bChannel_p As Byte, Optional ByVal fRecvd As Boolean = True)
        ' Add message to ListViewItem.
        Dim nIndex As Integer
        Dim astrItem(4) As String


        'Fill list view items with CAN message data.
        astrItem(0) = bChannel_p.ToString()
        ' Bit &H80 marks an extended frame, whose ID is shown with 8 hex digits. Standard IDs use
        ' 3 digits, for example 0x441.
        If (canMsgStruct_p.m_bFF And &H80) <> 0 Then
            astrItem(1) = "0x" & canMsgStruct_p.m_dwID.ToString("X8")
        Else
            astrItem(1) = "0x" & canMsgStruct_p.m_dwID.ToString("X3")
        End If
        astrItem(2) = canMsgStruct_p.m_bDLC

        ' Remote requests carry no data bytes, so only the label is shown.
        If (canMsgStruct_p.m_bFF And &H40) <> 0 Then
            astrItem(3) = "Remote Request"
        Else
            astrItem(3) = ""
            ' A DLC of 0 leaves the data column empty.
            For nIndex = 0 To canMsgStruct_p.m_bDLC - 1
                astrItem(3) = astrItem(3) + canMsgStruct_p.m_bData(nIndex).ToString("X2") & " "
            Next nIndex
        End If

        ' Check if message was received.
        If (canMsgStruct_p.m_bFF And &H20) <> 0 Then
            ' Bit &H20 marks a message echoed in Tx echo mode; it is shown as "Ex" with its time
            ' stamp.
            astrItem(4) = "Ex " & canMsgStruct_p.m_dwTime.ToString()
        Else
            If fRecvd Then
                astrItem(4) = "Rx " & canMsgStruct_p.m_dwTime.ToString()
            Else
                ' CAN message was not received => it was transmitted.
                astrItem(4) = "Tx"
            End If
        End If


        ' Called from the receive thread. Invoke adds the item on the UI thread and waits until it
        ' is done.
        CanMsgListView.Invoke(New DelegateListViewItem(AddressOf AddListViewItem), New ListViewItem(astrItem))

    End Sub

    Private Sub AddListViewItem(ByRef item As ListViewItem)
        CanMsgListView.Items.Add(item)
    End Sub

    Private Sub EnsureVisibleListViewItem()
        ' Make the last added item visible
        If CanMsgListView.Items.Count > 0 Then
            ' Guards against an empty list, where Count - 1 would be -1.
            CanMsgListView.EnsureVisible(CanMsgListView.Items.Count - 1)
        End If
    End Sub

    Private Sub ReceiveStatus(ByVal bChannel_p As Integer)

        Dim tStatus As USBcanServer.tStatusStruct = Nothing
        Dim bRetVal As Byte = 0

        ' Update StatusBar
        bRetVal = Me.m_USBcanInst1.GetStatus(CType(bChannel_p, Byte), tStatus)
        If (bRetVal = USBcanServer.USBCAN_NO_ERROR) Then
            ' The channel status is shown as 4 hex digits.
            EditStatusBar(bRetVal, "CAN status of channel " & bChannel_p.ToString() + ": " & tStatus.m_wCanStatus.ToString("X4"))
        Else
            EditStatusBar(bRetVal, "Error while reading status")
        End If


    End Sub
#End Region
#Region " GUI Thread Safe Access "

  ''' <summary>
  ''' Stops the receive thread, shuts the module down and clears the connected flag. It is called on
  ''' form close, on Disconnect and on fatal disconnect. When nothing is connected it does nothing,
  ''' so a second call has no effect.
  ''' </summary>
  Private Sub DeleteAllResources()
    Dim nRetry As Integer

    ' Is USB-CANmodul initialized?
    If m_fIsInst1Initialized Then
      ' Set the exit wait handle and wait for the thread to exit.
            For nRetry = 1 To 5
                ' Setting the exit handle before each Join means a signal the thread has already
                ' consumed is given again. The wait is at most 5 × 500 ms = 2.5 s. After that,
                ' shutdown goes on whether or not the thread has ended.
                CType(m_RxWaitHandles(0), AutoResetEvent).[Set]()

                If m_RxThread.Join(500) Then
                    ' Exit loop.
                    Exit For
                End If
            Next nRetry

      ' Destroy thread.
      m_RxThread = Nothing

            ' Close down the USB-CANmodul.
            m_USBcanInst1.Shutdown(&HFE, True)

            ' Cleared only after Shutdown, so the flag stays True while the instance is still in
            ' use.
            m_fIsInst1Initialized = False

            ' Wait until all threads have terminated.
            System.Threading.Thread.Sleep(500)

            ' Delete USBcanInstance.
            Me.m_USBcanInst1 = Nothing
        End If


  End Sub

    Private m_bErrorCode As Byte
    Private m_strStatusText As String

    ''' <summary>
    ''' Reads the values saved by EditStatusBar, so it must only run through that Invoke.
    ''' </summary>
    Private Sub ThreadSafeEditStatusBar()
        ' Show error code text.
        StatusBarPanelCode.Text = m_bErrorCode.ToString("X2")

        ' Show status text.
        StatusBarPanelText.Text = m_strStatusText
    End Sub

    Public Sub EditStatusBar(ByVal bErrorCode_p As Byte, ByVal strStatus_p As String)
        ' m_bErrorCode and m_strStatusText are shared by every caller. The lock keeps them
        ' unchanged until the synchronous Invoke below has shown them.
        SyncLock Me
            ' Save the parameters in member variables.
            m_bErrorCode = bErrorCode_p
            m_strStatusText = strStatus_p

            ' Invoke blocks the calling thread until the UI thread has run the update. When called
            ' from the UI thread, it runs directly.
            Me.Invoke(New MethodInvoker(AddressOf ThreadSafeEditStatusBar))
        End SyncLock

    End Sub

#End Region

    Private Sub StatusBar_PanelClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.StatusBarPanelClickEventArgs) Handles StatusBar.PanelClick
    End Sub
End Class
