' Stand-in for the USB-CANmodul's .NET library (UcanDotNET) and the module behind it, which can't
' be had here: there is no driver DLL and no hardware. The plugged-in modules are the lines of a
' text file (see ReadModules), and the initialised channels of the modules a process uses share
' a simulated CAN bus, as if they were cabled together. Error codes and status bits are the
' stand-in's own.
Imports System.Collections.Generic
Imports System.IO
Imports System.Threading

Public Class USBcanServer
    Implements IDisposable

    Public Const USBCAN_NO_ERROR As Byte = 0
    Private Const ERR_NO_MODULE As Byte = &H1        ' no such module, or it is used already
    Private Const ERR_NOT_INITIALIZED As Byte = &H2  ' hardware or channel not initialised
    Private Const ERR_ILLCHANNEL As Byte = &H3       ' the module lacks that channel
    Private Const ERR_DISCONNECTED As Byte = &H4     ' the module was unplugged
    Private Const WARN_NODATA As Byte = &H80         ' nothing queued

    Private Const ANY_CHANNEL As Byte = 255
    Private Const ALL_CHANNELS As Byte = &HFE
    Private Const FF_KEPT As Byte = &HC0             ' extended (&H80) and remote request (&H40)
    Private Const FF_TXECHO As Byte = &H20
    Private Const STATUS_NO_ACK As Short = &H1       ' a frame that no other channel acknowledged
    Private Const CYCLIC_ENABLE As Integer = Int32.MinValue

    Public Enum tUcanMode As Byte
        USBCAN_MODE_NORMAL = 0
        ' Handled by the library itself, so it is not part of a channel's controller mode.
        USBCAN_MODE_TXECHO = &H2
    End Enum

    Public Enum eUcanBaudrate As Short
        USBCAN_BAUD_1MBit = &H14 ' BTR0 in the high byte, BTR1 in the low byte
    End Enum

    Public Structure tCanMsgStruct
        Public m_dwID As Integer
        Public m_bFF As Byte        ' frame format: &H80 extended, &H40 remote request, &H20 Tx echo
        Public m_bDLC As Byte
        Public m_bData() As Byte
        Public m_dwTime As Integer  ' time stamp in ms; for a cyclic message its period

        Public Shared Function CreateInstance(ByVal dwID_p As Integer, ByVal bFF_p As Byte) As tCanMsgStruct
            Dim canMsg As tCanMsgStruct
            canMsg.m_dwID = dwID_p
            canMsg.m_bFF = bFF_p
            canMsg.m_bDLC = 8
            canMsg.m_bData = New Byte(7) {}
            Return canMsg
        End Function
    End Structure

    Public Structure tStatusStruct
        Public m_wCanStatus As Short
    End Structure

    Public Structure tUcanHardwareInfoEx
        Public m_UcanHandle As Byte
        Public m_bDeviceNr As Byte
        Public m_dwSerialNr As Integer
        Public m_dwFwVersionEx As Integer ' low byte major, next byte minor, top 16 bits revision
        Public m_dwProductCode As Integer
    End Structure

    Public Structure tUcanChannelInfo
        Public m_fCanIsInit As Byte
        Public m_bMode As Byte
        Public m_wCanStatus As Short
        Public m_bBTR0 As Byte
        Public m_bBTR1 As Byte
        Public m_dwBaudrate As Integer
        Public m_bOCR As Byte
        Public m_dwAMR As Integer
        Public m_dwACR As Integer
    End Structure

    Public Delegate Sub EnumCallback(ByVal dwIndex_p As Integer, ByVal fIsUsed_p As Boolean, ByVal pHwInfoEx_p As tUcanHardwareInfoEx, ByRef fDoInitialize_p As Boolean, ByRef fTryNext_p As Boolean)

    Public Event CanMsgReceivedEvent(ByVal bDeviceNr_p As Byte, ByVal bChannel_p As Byte)
    Public Event FatalDisconnectEvent(ByVal bDeviceNr_p As Byte)
    Public Event StatusEvent(ByVal bDeviceNr_p As Byte, ByVal bChannel_p As Byte)

    ' One line of the modules file.
    Private Class Device
        Public m_HwInfo As tUcanHardwareInfoEx
        Public m_nChannels As Integer
    End Class

    Private Class Channel
        Public m_Info As tUcanChannelInfo
        Public m_fTxEcho As Boolean
        Public m_RxQueue As New Queue(Of tCanMsgStruct)
        Public m_dwRecvdCount As Integer
        Public m_dwSentCount As Integer
        Public m_aCyclicMsg() As tCanMsgStruct = {}
        Public m_CyclicTimers As New List(Of Timer)
    End Class

    ' The modules that an instance of this process uses, by device number.
    Private Shared ReadOnly s_UsedDevices As New Dictionary(Of Byte, USBcanServer)
    Private Shared s_bNextHandle As Byte = 0
    Private Shared s_strDebugFile As String = Nothing
    Private Shared ReadOnly s_DebugLock As New Object

    Private ReadOnly m_Lock As New Object
    Private m_Device As Device = Nothing
    Private m_fDisconnected As Boolean = False
    Private m_Watch As Timer = Nothing
    Private ReadOnly m_aChannel() As Channel = {New Channel, New Channel}

#Region " Modules file "

    ''' <summary>
    ''' Reads the modules file named by USBCAN_MODULES, else modules.txt beside this DLL. A line is
    ''' "device-nr serial-nr product-code channels firmware", the last but one 1 or 2, product code
    ''' and firmware in hex; # begins a comment. No file means no module.
    ''' </summary>
    Private Shared Function ReadModules() As List(Of Device)
        Dim strFile As String = Environment.GetEnvironmentVariable("USBCAN_MODULES")
        Dim devices As New List(Of Device)
        If String.IsNullOrEmpty(strFile) Then
            strFile = Path.Combine(Path.GetDirectoryName(GetType(USBcanServer).Assembly.Location), "modules.txt")
        End If
        If File.Exists(strFile) Then
            For Each strLine As String In File.ReadAllLines(strFile)
                Dim astrField() As String = strLine.Split("#"c)(0).Split(New Char() {" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                If astrField.Length >= 5 Then
                    Dim dev As New Device
                    dev.m_HwInfo.m_bDeviceNr = Byte.Parse(astrField(0))
                    dev.m_HwInfo.m_dwSerialNr = Integer.Parse(astrField(1))
                    dev.m_HwInfo.m_dwProductCode = Convert.ToInt32(astrField(2), 16)
                    dev.m_nChannels = Integer.Parse(astrField(3))
                    dev.m_HwInfo.m_dwFwVersionEx = Convert.ToInt32(astrField(4), 16)
                    devices.Add(dev)
                End If
            Next
        End If
        Return devices
    End Function

    ''' <summary>
    ''' Runs every half second while a module is initialised: once its line is gone, the module is
    ''' unplugged, its calls fail and FatalDisconnectEvent is raised once.
    ''' </summary>
    Private Sub WatchModule(ByVal state_p As Object)
        Dim hwInfo As tUcanHardwareInfoEx
        SyncLock m_Lock
            If m_Device Is Nothing OrElse m_fDisconnected Then Return
            hwInfo = m_Device.m_HwInfo
        End SyncLock
        For Each dev As Device In ReadModules()
            If dev.m_HwInfo.m_bDeviceNr = hwInfo.m_bDeviceNr Then Return
        Next
        SyncLock m_Lock
            If m_Device Is Nothing OrElse m_fDisconnected Then Return
            m_fDisconnected = True
            m_Watch.Dispose()
            For Each ch As Channel In m_aChannel
                StopCyclic(ch)
            Next
        End SyncLock
        Log("FatalDisconnectEvent(" & hwInfo.m_bDeviceNr & ")", ERR_DISCONNECTED)
        RaiseEvent FatalDisconnectEvent(hwInfo.m_bDeviceNr)
    End Sub

#End Region

#Region " Hardware "

    Public Shared Function EnumerateHardware(ByVal dwProductCodeLow_p As Integer, ByVal dwProductCodeHigh_p As Integer, ByVal callback_p As EnumCallback, ByVal fEnumUsedDevs_p As Boolean) As USBcanServer()
        Dim instances As New List(Of USBcanServer)
        Dim dwIndex As Integer = 0
        For Each dev As Device In ReadModules()
            Dim fIsUsed As Boolean
            SyncLock s_UsedDevices
                fIsUsed = s_UsedDevices.ContainsKey(dev.m_HwInfo.m_bDeviceNr)
            End SyncLock
            If dev.m_HwInfo.m_dwProductCode >= dwProductCodeLow_p AndAlso dev.m_HwInfo.m_dwProductCode <= dwProductCodeHigh_p AndAlso (fEnumUsedDevs_p OrElse Not fIsUsed) Then
                Dim fDoInitialize As Boolean = False
                Dim fTryNext As Boolean = True
                callback_p(dwIndex, fIsUsed, dev.m_HwInfo, fDoInitialize, fTryNext)
                dwIndex += 1
                If fDoInitialize Then
                    Dim usbcan As New USBcanServer
                    If usbcan.InitHardware(dev.m_HwInfo.m_bDeviceNr) = USBCAN_NO_ERROR Then instances.Add(usbcan)
                End If
                If Not fTryNext Then Exit For
            End If
        Next
        Log("EnumerateHardware(0x" & dwProductCodeLow_p.ToString("X") & ", 0x" & dwProductCodeHigh_p.ToString("X") & ") instances", instances.Count)
        If instances.Count = 0 Then Return Nothing
        Return instances.ToArray()
    End Function

    ''' <summary>
    ''' Takes the module with that device number, or with 255 the first listed one that no instance
    ''' of this process uses. On an initialised instance it changes nothing.
    ''' </summary>
    Public Function InitHardware(ByVal bDeviceNr_p As Byte) As Byte
        Dim bRet As Byte = USBCAN_NO_ERROR
        SyncLock m_Lock
            If m_Device Is Nothing Then
                bRet = ERR_NO_MODULE
                SyncLock s_UsedDevices
                    For Each dev As Device In ReadModules()
                        If (bDeviceNr_p = 255 OrElse dev.m_HwInfo.m_bDeviceNr = bDeviceNr_p) AndAlso Not s_UsedDevices.ContainsKey(dev.m_HwInfo.m_bDeviceNr) Then
                            s_UsedDevices.Add(dev.m_HwInfo.m_bDeviceNr, Me)
                            dev.m_HwInfo.m_UcanHandle = s_bNextHandle
                            s_bNextHandle = CByte((s_bNextHandle + 1) Mod 255)
                            m_Device = dev
                            m_fDisconnected = False
                            m_Watch = New Timer(AddressOf WatchModule, Nothing, 500, 500)
                            bRet = USBCAN_NO_ERROR
                            Exit For
                        End If
                    Next
                End SyncLock
            End If
        End SyncLock
        Log("InitHardware(" & bDeviceNr_p & ")", bRet)
        Return bRet
    End Function

    Public Function GetHardwareInfo(ByRef pHwInfoEx_p As tUcanHardwareInfoEx, ByRef pCanChInfo0_p As tUcanChannelInfo, ByRef pCanChInfo1_p As tUcanChannelInfo) As Byte
        Dim bRet As Byte
        SyncLock m_Lock
            bRet = CheckModule()
            If bRet = USBCAN_NO_ERROR Then
                pHwInfoEx_p = m_Device.m_HwInfo
                pCanChInfo0_p = m_aChannel(0).m_Info
                pCanChInfo1_p = m_aChannel(1).m_Info
            End If
        End SyncLock
        Log("GetHardwareInfo()", bRet)
        Return bRet
    End Function

    ''' <summary>
    ''' Firmware from major version 3 on sends cyclic messages: the stand-in's own rule.
    ''' </summary>
    Public Shared Function CheckSupportCyclicMsg(ByVal pHwInfoEx_p As tUcanHardwareInfoEx) As Boolean
        Return (pHwInfoEx_p.m_dwFwVersionEx And &HFF) >= 3
    End Function

    ''' <summary>
    ''' Deinitialises one channel, or all with &amp;HFE; fShutdownHardware_p also frees the module.
    ''' </summary>
    Public Function Shutdown(ByVal bChannel_p As Byte, ByVal fShutdownHardware_p As Boolean) As Byte
        Dim bRet As Byte = ERR_NOT_INITIALIZED
        SyncLock m_Lock
            If m_Device IsNot Nothing Then
                bRet = USBCAN_NO_ERROR
                For bCh As Byte = 0 To 1
                    If bChannel_p = ALL_CHANNELS OrElse bChannel_p = bCh Then
                        StopCyclic(m_aChannel(bCh))
                        m_aChannel(bCh) = New Channel
                    End If
                Next
                If fShutdownHardware_p Then
                    m_Watch.Dispose()
                    SyncLock s_UsedDevices
                        s_UsedDevices.Remove(m_Device.m_HwInfo.m_bDeviceNr)
                    End SyncLock
                    m_Device = Nothing
                End If
            End If
        End SyncLock
        Log("Shutdown(" & bChannel_p & ", " & fShutdownHardware_p & ")", bRet)
        Return bRet
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Shutdown(ALL_CHANNELS, True)
    End Sub

#End Region

#Region " CAN channels "

    Public Function InitCan(ByVal bChannel_p As Byte, ByVal wBTR_p As Short, ByVal dwBaudrateEx_p As Integer, ByVal dwAMR_p As Integer, ByVal dwACR_p As Integer, ByVal bMode_p As Byte, ByVal bOCR_p As Byte) As Byte
        Dim bRet As Byte
        SyncLock m_Lock
            bRet = CheckModule()
            If bRet = USBCAN_NO_ERROR AndAlso bChannel_p >= m_Device.m_nChannels Then bRet = ERR_ILLCHANNEL
            If bRet = USBCAN_NO_ERROR Then
                With m_aChannel(bChannel_p)
                    .m_fTxEcho = (bMode_p And tUcanMode.USBCAN_MODE_TXECHO) <> 0
                    .m_Info.m_fCanIsInit = 1
                    .m_Info.m_bMode = bMode_p And Not tUcanMode.USBCAN_MODE_TXECHO
                    .m_Info.m_bBTR0 = (wBTR_p >> 8) And &HFF
                    .m_Info.m_bBTR1 = wBTR_p And &HFF
                    .m_Info.m_dwBaudrate = dwBaudrateEx_p
                    .m_Info.m_dwAMR = dwAMR_p
                    .m_Info.m_dwACR = dwACR_p
                    .m_Info.m_bOCR = bOCR_p
                End With
            End If
        End SyncLock
        Log("InitCan(" & bChannel_p & ", 0x" & wBTR_p.ToString("X4") & ", mode 0x" & bMode_p.ToString("X2") & ")", bRet)
        Return bRet
    End Function

    Public ReadOnly Property IsCan0Initialized() As Boolean
        Get
            Return CheckChannel(0) = USBCAN_NO_ERROR
        End Get
    End Property

    Public ReadOnly Property IsCan1Initialized() As Boolean
        Get
            Return CheckChannel(1) = USBCAN_NO_ERROR
        End Get
    End Property

    Public Function GetStatus(ByVal bChannel_p As Byte, ByRef pStatus_p As tStatusStruct) As Byte
        Dim bRet As Byte
        SyncLock m_Lock
            bRet = CheckChannel(bChannel_p)
            If bRet = USBCAN_NO_ERROR Then pStatus_p.m_wCanStatus = m_aChannel(bChannel_p).m_Info.m_wCanStatus
        End SyncLock
        Log("GetStatus(" & bChannel_p & ")", bRet)
        Return bRet
    End Function

    ''' <summary>
    ''' Stops the channel's cyclic messages and empties its receive queue; counters and CAN status
    ''' start again from zero.
    ''' </summary>
    Public Function ResetCan(ByVal bChannel_p As Byte, ByVal dwResetFlags_p As Integer) As Byte
        Dim bRet As Byte
        SyncLock m_Lock
            bRet = CheckChannel(bChannel_p)
            If bRet = USBCAN_NO_ERROR Then
                With m_aChannel(bChannel_p)
                    StopCyclic(m_aChannel(bChannel_p))
                    .m_RxQueue.Clear()
                    .m_dwRecvdCount = 0
                    .m_dwSentCount = 0
                    .m_Info.m_wCanStatus = 0
                End With
            End If
        End SyncLock
        Log("ResetCan(" & bChannel_p & ", 0x" & dwResetFlags_p.ToString("X") & ")", bRet)
        Return bRet
    End Function

    Public Function GetMsgCountInfo(ByVal bChannel_p As Byte, ByRef wRecvdMsgCount_p As Short, ByRef wSentMsgCount_p As Short) As Byte
        Dim bRet As Byte
        SyncLock m_Lock
            bRet = CheckChannel(bChannel_p)
            If bRet = USBCAN_NO_ERROR Then
                ' The counters are 16 bits wide and wrap.
                wRecvdMsgCount_p = CShort(m_aChannel(bChannel_p).m_dwRecvdCount And &H7FFF)
                wSentMsgCount_p = CShort(m_aChannel(bChannel_p).m_dwSentCount And &H7FFF)
            End If
        End SyncLock
        Log("GetMsgCountInfo(" & bChannel_p & ")", bRet)
        Return bRet
    End Function

#End Region

#Region " CAN messages "

    Public Function WriteCanMsg(ByVal bChannel_p As Byte, ByVal aCanMsg_p() As tCanMsgStruct, ByRef dwCount_p As Integer) As Byte
        Dim bRet As Byte = CheckChannel(bChannel_p)
        dwCount_p = 0
        If bRet = USBCAN_NO_ERROR Then
            For Each canMsg As tCanMsgStruct In aCanMsg_p
                SendOnBus(bChannel_p, canMsg)
            Next
            dwCount_p = aCanMsg_p.Length
        End If
        Log("WriteCanMsg(" & bChannel_p & ") count " & dwCount_p, bRet)
        Return bRet
    End Function

    ''' <summary>
    ''' Reads up to aCanMsg_p.Length messages of one channel's receive queue, of any channel with
    ''' 255, and sets the channel and the count.
    ''' </summary>
    Public Function ReadCanMsg(ByRef bChannel_p As Byte, ByVal aCanMsg_p() As tCanMsgStruct, ByRef dwCount_p As Integer) As Byte
        Dim bRet As Byte
        dwCount_p = 0
        SyncLock m_Lock
            bRet = CheckModule()
            If bRet = USBCAN_NO_ERROR Then
                bRet = WARN_NODATA
                For bCh As Byte = 0 To 1
                    Dim rxQueue As Queue(Of tCanMsgStruct) = m_aChannel(bCh).m_RxQueue
                    If (bChannel_p = ANY_CHANNEL OrElse bChannel_p = bCh) AndAlso rxQueue.Count > 0 Then
                        Do While dwCount_p < aCanMsg_p.Length AndAlso rxQueue.Count > 0
                            aCanMsg_p(dwCount_p) = rxQueue.Dequeue()
                            dwCount_p += 1
                        Loop
                        bChannel_p = bCh
                        bRet = USBCAN_NO_ERROR
                        Exit For
                    End If
                Next
            End If
        End SyncLock
        Log("ReadCanMsg(" & bChannel_p & ") count " & dwCount_p, bRet)
        Return bRet
    End Function

    ''' <summary>
    ''' Puts a frame on the bus: every other initialised channel of the modules this process uses
    ''' receives it, and in Tx echo mode the sender gets it back. With no other channel nobody
    ''' acknowledges it: it is lost and the sender's CAN status gets an error bit.
    ''' </summary>
    Private Sub SendOnBus(ByVal bChannel_p As Byte, ByVal canMsg_p As tCanMsgStruct)
        Dim fAcked As Boolean = False
        Dim fStatusChanged As Boolean = False
        Dim fEchoed As Boolean = False
        Dim bDeviceNr As Byte
        Dim dwTime As Integer = Environment.TickCount And Int32.MaxValue
        Dim modules As List(Of USBcanServer)
        SyncLock m_Lock
            If CheckChannel(bChannel_p) <> USBCAN_NO_ERROR Then Return
            bDeviceNr = m_Device.m_HwInfo.m_bDeviceNr
        End SyncLock
        SyncLock s_UsedDevices
            modules = New List(Of USBcanServer)(s_UsedDevices.Values)
        End SyncLock
        ' Each module takes the frame under its own lock only, so two senders never wait on each other.
        For Each usbcan As USBcanServer In modules
            fAcked = usbcan.ReceiveFromBus(canMsg_p, dwTime, If(usbcan Is Me, bChannel_p, ANY_CHANNEL)) Or fAcked
        Next
        SyncLock m_Lock
            If CheckChannel(bChannel_p) <> USBCAN_NO_ERROR Then Return
            Dim sender As Channel = m_aChannel(bChannel_p)
            If Not fAcked Then
                fStatusChanged = (sender.m_Info.m_wCanStatus And STATUS_NO_ACK) = 0
                sender.m_Info.m_wCanStatus = sender.m_Info.m_wCanStatus Or STATUS_NO_ACK
            Else
                sender.m_dwSentCount += 1
                If sender.m_fTxEcho Then
                    sender.m_RxQueue.Enqueue(CopyMsg(canMsg_p, (canMsg_p.m_bFF And FF_KEPT) Or FF_TXECHO, dwTime))
                    fEchoed = True
                End If
            End If
        End SyncLock
        If fStatusChanged Then RaiseEvent StatusEvent(bDeviceNr, bChannel_p)
        If fEchoed Then RaiseEvent CanMsgReceivedEvent(bDeviceNr, bChannel_p)
    End Sub

    ''' <summary>
    ''' Queues a frame from the bus on each initialised channel but the sending one; True when one
    ''' took it.
    ''' </summary>
    Private Function ReceiveFromBus(ByVal canMsg_p As tCanMsgStruct, ByVal dwTime_p As Integer, ByVal bSender_p As Byte) As Boolean
        Dim receivers As New List(Of Byte)
        Dim bDeviceNr As Byte
        SyncLock m_Lock
            If CheckModule() <> USBCAN_NO_ERROR Then Return False
            bDeviceNr = m_Device.m_HwInfo.m_bDeviceNr
            For bCh As Byte = 0 To 1
                If bCh <> bSender_p AndAlso CheckChannel(bCh) = USBCAN_NO_ERROR Then
                    m_aChannel(bCh).m_RxQueue.Enqueue(CopyMsg(canMsg_p, canMsg_p.m_bFF And FF_KEPT, dwTime_p))
                    m_aChannel(bCh).m_dwRecvdCount += 1
                    receivers.Add(bCh)
                End If
            Next
        End SyncLock
        For Each bCh As Byte In receivers
            RaiseEvent CanMsgReceivedEvent(bDeviceNr, bCh)
        Next
        Return receivers.Count > 0
    End Function

    ' A copy with its own data bytes: the caller may reuse its array.
    Private Shared Function CopyMsg(ByVal canMsg_p As tCanMsgStruct, ByVal bFF_p As Byte, ByVal dwTime_p As Integer) As tCanMsgStruct
        Dim canMsg As tCanMsgStruct = canMsg_p
        canMsg.m_bFF = bFF_p
        canMsg.m_bData = CType(canMsg_p.m_bData.Clone(), Byte())
        canMsg.m_dwTime = dwTime_p
        Return canMsg
    End Function

#End Region

#Region " Cyclic messages "

    Public Function DefineCyclicCanMsg(ByVal bChannel_p As Byte, ByVal aCanMsg_p() As tCanMsgStruct) As Byte
        Dim bRet As Byte
        SyncLock m_Lock
            bRet = CheckChannel(bChannel_p)
            If bRet = USBCAN_NO_ERROR Then
                Dim aCyclicMsg(aCanMsg_p.Length - 1) As tCanMsgStruct
                For nIndex As Integer = 0 To aCanMsg_p.Length - 1
                    aCyclicMsg(nIndex) = CopyMsg(aCanMsg_p(nIndex), aCanMsg_p(nIndex).m_bFF, aCanMsg_p(nIndex).m_dwTime)
                Next
                m_aChannel(bChannel_p).m_aCyclicMsg = aCyclicMsg
            End If
        End SyncLock
        Log("DefineCyclicCanMsg(" & bChannel_p & ") count " & aCanMsg_p.Length, bRet)
        Return bRet
    End Function

    Public Function ReadCyclicCanMsg(ByVal bChannel_p As Byte, ByVal aCanMsg_p() As tCanMsgStruct, ByRef dwCount_p As Integer) As Byte
        Dim bRet As Byte
        dwCount_p = 0
        SyncLock m_Lock
            bRet = CheckChannel(bChannel_p)
            If bRet = USBCAN_NO_ERROR Then
                For Each canMsg As tCanMsgStruct In m_aChannel(bChannel_p).m_aCyclicMsg
                    If dwCount_p >= aCanMsg_p.Length Then Exit For
                    aCanMsg_p(dwCount_p) = CopyMsg(canMsg, canMsg.m_bFF, canMsg.m_dwTime)
                    dwCount_p += 1
                Next
            End If
        End SyncLock
        Log("ReadCyclicCanMsg(" & bChannel_p & ") count " & dwCount_p, bRet)
        Return bRet
    End Function

    ''' <summary>
    ''' With bit 31 of the flags set, each defined message is sent every m_dwTime ms; without it,
    ''' sending stops.
    ''' </summary>
    Public Function EnableCyclicCanMsg(ByVal bChannel_p As Byte, ByVal dwFlags_p As Integer) As Byte
        Dim bRet As Byte
        SyncLock m_Lock
            bRet = CheckChannel(bChannel_p)
            If bRet = USBCAN_NO_ERROR Then
                Dim ch As Channel = m_aChannel(bChannel_p)
                StopCyclic(ch)
                If (dwFlags_p And CYCLIC_ENABLE) <> 0 Then
                    For Each canMsg As tCanMsgStruct In ch.m_aCyclicMsg
                        ch.m_CyclicTimers.Add(New Timer(Sub(state) SendOnBus(bChannel_p, canMsg), Nothing, canMsg.m_dwTime, canMsg.m_dwTime))
                    Next
                End If
            End If
        End SyncLock
        Log("EnableCyclicCanMsg(" & bChannel_p & ", 0x" & dwFlags_p.ToString("X8") & ")", bRet)
        Return bRet
    End Function

    Private Shared Sub StopCyclic(ByVal ch_p As Channel)
        For Each cyclicTimer As Timer In ch_p.m_CyclicTimers
            cyclicTimer.Dispose()
        Next
        ch_p.m_CyclicTimers.Clear()
    End Sub

#End Region

#Region " Checks "

    Private Function CheckModule() As Byte
        If m_Device Is Nothing Then Return ERR_NOT_INITIALIZED
        If m_fDisconnected Then Return ERR_DISCONNECTED
        Return USBCAN_NO_ERROR
    End Function

    Private Function CheckChannel(ByVal bChannel_p As Byte) As Byte
        Dim bRet As Byte = CheckModule()
        If bRet <> USBCAN_NO_ERROR Then Return bRet
        If bChannel_p >= m_Device.m_nChannels Then Return ERR_ILLCHANNEL
        If m_aChannel(bChannel_p).m_Info.m_fCanIsInit = 0 Then Return ERR_NOT_INITIALIZED
        Return USBCAN_NO_ERROR
    End Function

#End Region

#Region " Texts and debug log "

    ''' <summary>
    ''' Appends one line a library call, with its result, to the file; level 0 stops the log.
    ''' </summary>
    Public Shared Sub SetDebugMode(ByVal dwDbgLevel_p As Integer, ByVal strLogFile_p As String, ByVal dwFlags_p As Integer)
        SyncLock s_DebugLock
            s_strDebugFile = If(dwDbgLevel_p = 0, Nothing, strLogFile_p)
        End SyncLock
        Log("SetDebugMode(0x" & dwDbgLevel_p.ToString("X") & ", " & strLogFile_p & ", 0x" & dwFlags_p.ToString("X") & ")", USBCAN_NO_ERROR)
    End Sub

    Private Shared Sub Log(ByVal strCall_p As String, ByVal dwResult_p As Integer)
        SyncLock s_DebugLock
            If s_strDebugFile IsNot Nothing Then
                File.AppendAllText(s_strDebugFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & strCall_p & " = 0x" & dwResult_p.ToString("X2") & Environment.NewLine)
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' The stand-in's own version, V1.0 r0: low byte major, next byte minor, top 16 bits revision.
    ''' </summary>
    Public Shared Function GetUserDllVersion() As Integer
        Return &H1
    End Function

    Public Shared Function GetCanStatusMessage(ByVal wCanStatus_p As Short) As String
        If wCanStatus_p = 0 Then Return "OK"
        Dim strText As String = ""
        If (wCanStatus_p And STATUS_NO_ACK) <> 0 Then strText = "No acknowledge "
        If (wCanStatus_p And Not STATUS_NO_ACK) <> 0 Then strText &= "0x" & (wCanStatus_p And Not STATUS_NO_ACK).ToString("X4")
        Return strText.Trim()
    End Function

    ''' <summary>
    ''' The bit rate that BTR0 and BTR1 give at a 16 MHz clock: a time quantum of 2 * (BRP + 1)
    ''' clocks, a bit of 1 + (TSEG1 + 1) + (TSEG2 + 1) quanta.
    ''' </summary>
    Public Shared Function GetBaudrateMessage(ByVal bBTR0_p As Byte, ByVal bBTR1_p As Byte) As String
        Dim nQuantumClocks As Integer = 2 * ((bBTR0_p And &H3F) + 1)
        Dim nBitQuanta As Integer = 3 + (bBTR1_p And &HF) + ((bBTR1_p >> 4) And &H7)
        Dim dBitRate As Double = 16000000.0 / (nQuantumClocks * nBitQuanta)
        If dBitRate >= 1000000.0 Then
            Return (dBitRate / 1000000.0).ToString("0.###", Globalization.CultureInfo.InvariantCulture) & " MBit/s"
        End If
        Return (dBitRate / 1000.0).ToString("0.###", Globalization.CultureInfo.InvariantCulture) & " kBit/s"
    End Function

    Public Shared Function GetBaudrateExMessage(ByVal dwBaudrateEx_p As Integer) As String
        If dwBaudrateEx_p = 0 Then Return "BTR0/BTR1 used"
        Return dwBaudrateEx_p.ToString()
    End Function

#End Region

End Class
