' Shows a read-only snapshot of a USB-CAN device in form labels when the form loads. The caller
' hands over an existing USBcanServer through SetUSBcan. The Load handler then reads the user DLL
' version, the device's hardware info and the records for both CAN channels, and shows each value
' as decimal, hex or descriptive text. A channel that reports it is not initialized shows only
' that state.
Imports UcanDotNET
Imports UcanDotNET.USBcanServer

Public Class HwInfoForm

    ''' <summary>
    ''' Holds the caller's server object. It stays Nothing until SetUSBcan runs, so Load would fail
    ''' on its first device call.
    ''' </summary>
    Protected m_USBcan As USBcanServer = Nothing

    Private Sub HwInfoForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Err As Byte = 0
        Dim HwInfoEx As tUcanHardwareInfoEx
        Dim pCanChInfo0 As tUcanChannelInfo
        Dim pCanChInfo1 As tUcanChannelInfo
        Dim MsgCount As Int16 = 0
        Dim MsgPending As Int16 = 0
        Dim UserDllVersion As Int32 = 0

        UserDllVersion = GetUserDllVersion()
        ' The version word packs the major number in bits 0–7, the minor in bits 8–15 and the
        ' revision in bits 16–31. For example, &H00050302 becomes "V2.3 r5".
        lbUserDllVersion.Text = "V" & (UserDllVersion And &HFF).ToString() & _
            "." & ((UserDllVersion >> 8) And &HFF).ToString() & _
            " r" & ((UserDllVersion >> 16) And &HFFFF).ToString()

        ' *** Hardware-Informationen abfragen ***
        Err = m_USBcan.GetHardwareInfo(HwInfoEx, pCanChInfo0, pCanChInfo1)

        lbHandle.Text = HwInfoEx.m_UcanHandle.ToString()
        lbDeviceNr.Text = HwInfoEx.m_bDeviceNr.ToString()
        lbSerialNr.Text = HwInfoEx.m_dwSerialNr.ToString()
        ' Uses the same bit layout as the DLL version above.
        lbFwVersion.Text = "V" & (HwInfoEx.m_dwFwVersionEx And &HFF).ToString() & _
            "." & ((HwInfoEx.m_dwFwVersionEx >> 8) And &HFF).ToString() & _
            " r" & ((HwInfoEx.m_dwFwVersionEx >> 16) And &HFFFF).ToString()
        ' X2 pads the returned byte to two hex digits, so 5 shows as 0x05.
        lbErrorCode.Text = "0x" & Err.ToString("X2")

        ' *** CAN-Controller 0 Informationen abfragen ***
        If pCanChInfo0.m_fCanIsInit = 0 Then
            ' *** The CAN-Controller 0 is not initialized ***
            lbModeCh0.Text = "Not Initialized"
        Else
            ' *** The CAN-Controller 0 is initialized ***
            If pCanChInfo0.m_bMode = 0 Then
                ' A mode of zero is shown as Normal, and any other value as Listen Only.
                lbModeCh0.Text = "Normal"
            Else
                lbModeCh0.Text = "Listen Only"
            End If
            lbStatusCh0.Text = GetCanStatusMessage(pCanChInfo0.m_wCanStatus) & _
                " (0x" & pCanChInfo0.m_wCanStatus.ToString("X4") & ")"
            ' BTR0 and BTR1 are joined into one four-digit hex value. For example, BTR0 0x00 and
            ' BTR1 0x14 show as 0x0014.
            lbBTR0Ch0.Text = GetBaudrateMessage(pCanChInfo0.m_bBTR0, pCanChInfo0.m_bBTR1) & _
                " (0x" & pCanChInfo0.m_bBTR0.ToString("X2") & pCanChInfo0.m_bBTR1.ToString("X2") & ")"
            lbBaudExCh0.Text = GetBaudrateExMessage(pCanChInfo0.m_dwBaudrate) & _
                " (0x" & pCanChInfo0.m_dwBaudrate.ToString("X8") & ")"
            lbOCRCh0.Text = "0x" & pCanChInfo0.m_bOCR.ToString("X2")
            lbAMRCh0.Text = "0x" & pCanChInfo0.m_dwAMR.ToString("X8")
            lbACRCh0.Text = "0x" & pCanChInfo0.m_dwACR.ToString("X8")

            ' The first out value goes to the received label and the second to the sent label.
            ' Channel 1 reuses the same counters, so its read overwrites them.
            Err = m_USBcan.GetMsgCountInfo(0, MsgCount, MsgPending)
            lbRecvdCountCh0.Text = MsgCount.ToString()
            lbSentCountCh0.Text = MsgPending.ToString()
        End If

        ' *** CAN-Controller 1 Informationen abfragen ***
        If pCanChInfo1.m_fCanIsInit = 0 Then
            ' *** The CAN-Controller 1 is not initialized ***
            lbModeCh1.Text = "Not Initialized"
        Else
            ' *** The CAN-Controller 1 is initialized ***
            If pCanChInfo1.m_bMode = 0 Then
                lbModeCh1.Text = "Normal"
            Else
                lbModeCh1.Text = "Listen Only"
            End If
            lbStatusCh1.Text = GetCanStatusMessage(pCanChInfo1.m_wCanStatus) & _
                " (0x" & pCanChInfo1.m_wCanStatus.ToString("X4") & ")"
            lbBTR0Ch1.Text = GetBaudrateMessage(pCanChInfo1.m_bBTR0, pCanChInfo1.m_bBTR1) & _
                " (0x" & pCanChInfo1.m_bBTR0.ToString("X2") & pCanChInfo1.m_bBTR1.ToString("X2") & ")"
            lbBaudExCh1.Text = GetBaudrateExMessage(pCanChInfo1.m_dwBaudrate) & _
                " (0x" & pCanChInfo1.m_dwBaudrate.ToString("X8") & ")"
            lbOCRCh1.Text = "0x" & pCanChInfo1.m_bOCR.ToString("X2")
            lbAMRCh1.Text = "0x" & pCanChInfo1.m_dwAMR.ToString("X8")
            lbACRCh1.Text = "0x" & pCanChInfo1.m_dwACR.ToString("X8")

            ' Same count query as channel 0, using channel index 1.
            Err = m_USBcan.GetMsgCountInfo(1, MsgCount, MsgPending)
            lbRecvdCountCh1.Text = MsgCount.ToString
            lbSentCountCh1.Text = MsgPending.ToString
        End If

    End Sub

    ''' <summary>
    ''' Must be called before the form is shown, so that Load has a server to query.
    ''' </summary>
    Public Sub SetUSBcan(ByRef pUSBcan_p As USBcanServer)
        m_USBcan = pUSBcan_p
    End Sub

    Private Sub lbLabelModeCh0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbLabelModeCh0.Click

    End Sub
End Class
