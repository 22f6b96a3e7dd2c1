<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HwInfoForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControlHwInfo = New System.Windows.Forms.TabControl()
        Me.TabPageHwInfo = New System.Windows.Forms.TabPage()
        Me.lbHandle = New System.Windows.Forms.Label()
        Me.lbLabelFwVersion = New System.Windows.Forms.Label()
        Me.lbLabelSerialNr = New System.Windows.Forms.Label()
        Me.lbLabelDeviceNr = New System.Windows.Forms.Label()
        Me.lbLabelHandle = New System.Windows.Forms.Label()
        Me.lbDeviceNr = New System.Windows.Forms.Label()
        Me.lbSerialNr = New System.Windows.Forms.Label()
        Me.lbFwVersion = New System.Windows.Forms.Label()
        Me.lbLabelErrorCode = New System.Windows.Forms.Label()
        Me.lbErrorCode = New System.Windows.Forms.Label()
        Me.lbLabelUserDllVersion = New System.Windows.Forms.Label()
        Me.lbUserDllVersion = New System.Windows.Forms.Label()
        Me.TabPageCh0 = New System.Windows.Forms.TabPage()
        Me.lbModeCh0 = New System.Windows.Forms.Label()
        Me.lbLabelBaudExCh0 = New System.Windows.Forms.Label()
        Me.lbLabelBTR0Ch0 = New System.Windows.Forms.Label()
        Me.lbLabelModeCh0 = New System.Windows.Forms.Label()
        Me.lbBTR0Ch0 = New System.Windows.Forms.Label()
        Me.lbBaudExCh0 = New System.Windows.Forms.Label()
        Me.lbOCRCh0 = New System.Windows.Forms.Label()
        Me.lbAMRCh0 = New System.Windows.Forms.Label()
        Me.lbLabelOCRCh0 = New System.Windows.Forms.Label()
        Me.lbLabelACRCh0 = New System.Windows.Forms.Label()
        Me.lbLabelAMRCh0 = New System.Windows.Forms.Label()
        Me.lbACRCh0 = New System.Windows.Forms.Label()
        Me.lbLabelStatusCh0 = New System.Windows.Forms.Label()
        Me.lbStatusCh0 = New System.Windows.Forms.Label()
        Me.lbSentCountCh0 = New System.Windows.Forms.Label()
        Me.lbLabelRecvdCountCh0 = New System.Windows.Forms.Label()
        Me.lbLabelSentCountCh0 = New System.Windows.Forms.Label()
        Me.lbRecvdCountCh0 = New System.Windows.Forms.Label()
        Me.TabPageCh1 = New System.Windows.Forms.TabPage()
        Me.lbLabelStatusCh1 = New System.Windows.Forms.Label()
        Me.lbStatusCh1 = New System.Windows.Forms.Label()
        Me.lbModeCh1 = New System.Windows.Forms.Label()
        Me.lbLabelBaudExCh1 = New System.Windows.Forms.Label()
        Me.lbLabelBTR0Ch1 = New System.Windows.Forms.Label()
        Me.lbLabelModeCh1 = New System.Windows.Forms.Label()
        Me.lbBTR0Ch1 = New System.Windows.Forms.Label()
        Me.lbBaudExCh1 = New System.Windows.Forms.Label()
        Me.lbOCRCh1 = New System.Windows.Forms.Label()
        Me.lbAMRCh1 = New System.Windows.Forms.Label()
        Me.lbLabelOCRCh1 = New System.Windows.Forms.Label()
        Me.lbLabelACRCh1 = New System.Windows.Forms.Label()
        Me.lbLabelAMRCh1 = New System.Windows.Forms.Label()
        Me.lbACRCh1 = New System.Windows.Forms.Label()
        Me.lbRecvdCountCh1 = New System.Windows.Forms.Label()
        Me.lbLabelSentCountCh1 = New System.Windows.Forms.Label()
        Me.lbLabelRecvdCountCh1 = New System.Windows.Forms.Label()
        Me.lbSentCountCh1 = New System.Windows.Forms.Label()
        Me.ButtonHwInfoClose = New System.Windows.Forms.Button()
        Me.PanelButton = New System.Windows.Forms.Panel()
        Me.TabControlHwInfo.SuspendLayout()
        Me.TabPageHwInfo.SuspendLayout()
        Me.TabPageCh0.SuspendLayout()
        Me.TabPageCh1.SuspendLayout()
        Me.PanelButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlHwInfo
        '
        Me.TabControlHwInfo.Controls.Add(Me.TabPageHwInfo)
        Me.TabControlHwInfo.Controls.Add(Me.TabPageCh0)
        Me.TabControlHwInfo.Controls.Add(Me.TabPageCh1)
        Me.TabControlHwInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlHwInfo.Location = New System.Drawing.Point(0, 0)
        Me.TabControlHwInfo.Name = "TabControlHwInfo"
        Me.TabControlHwInfo.SelectedIndex = 0
        Me.TabControlHwInfo.Size = New System.Drawing.Size(272, 246)
        Me.TabControlHwInfo.TabIndex = 0
        '
        'TabPageHwInfo
        '
        Me.TabPageHwInfo.Controls.Add(Me.lbHandle)
        Me.TabPageHwInfo.Controls.Add(Me.lbLabelFwVersion)
        Me.TabPageHwInfo.Controls.Add(Me.lbLabelSerialNr)
        Me.TabPageHwInfo.Controls.Add(Me.lbLabelDeviceNr)
        Me.TabPageHwInfo.Controls.Add(Me.lbLabelHandle)
        Me.TabPageHwInfo.Controls.Add(Me.lbDeviceNr)
        Me.TabPageHwInfo.Controls.Add(Me.lbSerialNr)
        Me.TabPageHwInfo.Controls.Add(Me.lbFwVersion)
        Me.TabPageHwInfo.Controls.Add(Me.lbLabelErrorCode)
        Me.TabPageHwInfo.Controls.Add(Me.lbErrorCode)
        Me.TabPageHwInfo.Controls.Add(Me.lbLabelUserDllVersion)
        Me.TabPageHwInfo.Controls.Add(Me.lbUserDllVersion)
        Me.TabPageHwInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabPageHwInfo.Name = "TabPageHwInfo"
        Me.TabPageHwInfo.Size = New System.Drawing.Size(264, 220)
        Me.TabPageHwInfo.TabIndex = 0
        Me.TabPageHwInfo.Text = "Hardware Info"
        '
        'lbHandle
        '
        Me.lbHandle.Location = New System.Drawing.Point(104, 32)
        Me.lbHandle.Name = "lbHandle"
        Me.lbHandle.Size = New System.Drawing.Size(96, 16)
        Me.lbHandle.TabIndex = 4
        Me.lbHandle.Text = "N/A"
        '
        'lbLabelFwVersion
        '
        Me.lbLabelFwVersion.Location = New System.Drawing.Point(8, 104)
        Me.lbLabelFwVersion.Name = "lbLabelFwVersion"
        Me.lbLabelFwVersion.Size = New System.Drawing.Size(96, 16)
        Me.lbLabelFwVersion.TabIndex = 3
        Me.lbLabelFwVersion.Text = "Firmware Version:"
        '
        'lbLabelSerialNr
        '
        Me.lbLabelSerialNr.Location = New System.Drawing.Point(8, 80)
        Me.lbLabelSerialNr.Name = "lbLabelSerialNr"
        Me.lbLabelSerialNr.Size = New System.Drawing.Size(96, 16)
        Me.lbLabelSerialNr.TabIndex = 2
        Me.lbLabelSerialNr.Text = "Serial No.:"
        '
        'lbLabelDeviceNr
        '
        Me.lbLabelDeviceNr.Location = New System.Drawing.Point(8, 56)
        Me.lbLabelDeviceNr.Name = "lbLabelDeviceNr"
        Me.lbLabelDeviceNr.Size = New System.Drawing.Size(80, 16)
        Me.lbLabelDeviceNr.TabIndex = 1
        Me.lbLabelDeviceNr.Text = "Device No.:"
        '
        'lbLabelHandle
        '
        Me.lbLabelHandle.Location = New System.Drawing.Point(8, 32)
        Me.lbLabelHandle.Name = "lbLabelHandle"
        Me.lbLabelHandle.Size = New System.Drawing.Size(80, 16)
        Me.lbLabelHandle.TabIndex = 0
        Me.lbLabelHandle.Text = "Handle:"
        '
        'lbDeviceNr
        '
        Me.lbDeviceNr.Location = New System.Drawing.Point(104, 56)
        Me.lbDeviceNr.Name = "lbDeviceNr"
        Me.lbDeviceNr.Size = New System.Drawing.Size(96, 16)
        Me.lbDeviceNr.TabIndex = 4
        Me.lbDeviceNr.Text = "123"
        '
        'lbSerialNr
        '
        Me.lbSerialNr.Location = New System.Drawing.Point(104, 80)
        Me.lbSerialNr.Name = "lbSerialNr"
        Me.lbSerialNr.Size = New System.Drawing.Size(96, 16)
        Me.lbSerialNr.TabIndex = 4
        Me.lbSerialNr.Text = "12345678"
        '
        'lbFwVersion
        '
        Me.lbFwVersion.Location = New System.Drawing.Point(104, 104)
        Me.lbFwVersion.Name = "lbFwVersion"
        Me.lbFwVersion.Size = New System.Drawing.Size(96, 16)
        Me.lbFwVersion.TabIndex = 4
        Me.lbFwVersion.Text = "123.45"
        '
        'lbLabelErrorCode
        '
        Me.lbLabelErrorCode.Location = New System.Drawing.Point(8, 152)
        Me.lbLabelErrorCode.Name = "lbLabelErrorCode"
        Me.lbLabelErrorCode.Size = New System.Drawing.Size(96, 16)
        Me.lbLabelErrorCode.TabIndex = 3
        Me.lbLabelErrorCode.Text = "Error Code:"
        '
        'lbErrorCode
        '
        Me.lbErrorCode.Location = New System.Drawing.Point(104, 152)
        Me.lbErrorCode.Name = "lbErrorCode"
        Me.lbErrorCode.Size = New System.Drawing.Size(96, 16)
        Me.lbErrorCode.TabIndex = 4
        Me.lbErrorCode.Text = "0x23"
        '
        'lbLabelUserDllVersion
        '
        Me.lbLabelUserDllVersion.Location = New System.Drawing.Point(8, 128)
        Me.lbLabelUserDllVersion.Name = "lbLabelUserDllVersion"
        Me.lbLabelUserDllVersion.Size = New System.Drawing.Size(96, 16)
        Me.lbLabelUserDllVersion.TabIndex = 3
        Me.lbLabelUserDllVersion.Text = "UserDLL Version:"
        '
        'lbUserDllVersion
        '
        Me.lbUserDllVersion.Location = New System.Drawing.Point(104, 128)
        Me.lbUserDllVersion.Name = "lbUserDllVersion"
        Me.lbUserDllVersion.Size = New System.Drawing.Size(96, 16)
        Me.lbUserDllVersion.TabIndex = 4
        Me.lbUserDllVersion.Text = "0x23"
        '
        'TabPageCh0
        '
        Me.TabPageCh0.Controls.Add(Me.lbModeCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelBaudExCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelBTR0Ch0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelModeCh0)
        Me.TabPageCh0.Controls.Add(Me.lbBTR0Ch0)
        Me.TabPageCh0.Controls.Add(Me.lbBaudExCh0)
        Me.TabPageCh0.Controls.Add(Me.lbOCRCh0)
        Me.TabPageCh0.Controls.Add(Me.lbAMRCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelOCRCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelACRCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelAMRCh0)
        Me.TabPageCh0.Controls.Add(Me.lbACRCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelStatusCh0)
        Me.TabPageCh0.Controls.Add(Me.lbStatusCh0)
        Me.TabPageCh0.Controls.Add(Me.lbSentCountCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelRecvdCountCh0)
        Me.TabPageCh0.Controls.Add(Me.lbLabelSentCountCh0)
        Me.TabPageCh0.Controls.Add(Me.lbRecvdCountCh0)
        Me.TabPageCh0.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCh0.Name = "TabPageCh0"
        Me.TabPageCh0.Size = New System.Drawing.Size(264, 220)
        Me.TabPageCh0.TabIndex = 1
        Me.TabPageCh0.Text = "CAN Channel 0"
        '
        'lbModeCh0
        '
        Me.lbModeCh0.Location = New System.Drawing.Point(80, 8)
        Me.lbModeCh0.Name = "lbModeCh0"
        Me.lbModeCh0.Size = New System.Drawing.Size(120, 16)
        Me.lbModeCh0.TabIndex = 11
        Me.lbModeCh0.Text = "N/A"
        '
        'lbLabelBaudExCh0
        '
        Me.lbLabelBaudExCh0.Location = New System.Drawing.Point(8, 80)
        Me.lbLabelBaudExCh0.Name = "lbLabelBaudExCh0"
        Me.lbLabelBaudExCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelBaudExCh0.TabIndex = 8
        Me.lbLabelBaudExCh0.Text = "BTR Ext:"
        '
        'lbLabelBTR0Ch0
        '
        Me.lbLabelBTR0Ch0.Location = New System.Drawing.Point(8, 56)
        Me.lbLabelBTR0Ch0.Name = "lbLabelBTR0Ch0"
        Me.lbLabelBTR0Ch0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelBTR0Ch0.TabIndex = 6
        Me.lbLabelBTR0Ch0.Text = "BTR0/BTR1:"
        '
        'lbLabelModeCh0
        '
        Me.lbLabelModeCh0.Location = New System.Drawing.Point(8, 8)
        Me.lbLabelModeCh0.Name = "lbLabelModeCh0"
        Me.lbLabelModeCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelModeCh0.TabIndex = 5
        Me.lbLabelModeCh0.Text = "Mode:"
        '
        'lbBTR0Ch0
        '
        Me.lbBTR0Ch0.Location = New System.Drawing.Point(80, 56)
        Me.lbBTR0Ch0.Name = "lbBTR0Ch0"
        Me.lbBTR0Ch0.Size = New System.Drawing.Size(184, 16)
        Me.lbBTR0Ch0.TabIndex = 12
        Me.lbBTR0Ch0.Text = "N/A"
        '
        'lbBaudExCh0
        '
        Me.lbBaudExCh0.Location = New System.Drawing.Point(80, 80)
        Me.lbBaudExCh0.Name = "lbBaudExCh0"
        Me.lbBaudExCh0.Size = New System.Drawing.Size(184, 16)
        Me.lbBaudExCh0.TabIndex = 10
        Me.lbBaudExCh0.Text = "N/A"
        '
        'lbOCRCh0
        '
        Me.lbOCRCh0.Location = New System.Drawing.Point(80, 104)
        Me.lbOCRCh0.Name = "lbOCRCh0"
        Me.lbOCRCh0.Size = New System.Drawing.Size(104, 16)
        Me.lbOCRCh0.TabIndex = 12
        Me.lbOCRCh0.Text = "N/A"
        '
        'lbAMRCh0
        '
        Me.lbAMRCh0.Location = New System.Drawing.Point(80, 128)
        Me.lbAMRCh0.Name = "lbAMRCh0"
        Me.lbAMRCh0.Size = New System.Drawing.Size(96, 16)
        Me.lbAMRCh0.TabIndex = 9
        Me.lbAMRCh0.Text = "N/A"
        '
        'lbLabelOCRCh0
        '
        Me.lbLabelOCRCh0.Location = New System.Drawing.Point(8, 104)
        Me.lbLabelOCRCh0.Name = "lbLabelOCRCh0"
        Me.lbLabelOCRCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelOCRCh0.TabIndex = 6
        Me.lbLabelOCRCh0.Text = "OCR:"
        '
        'lbLabelACRCh0
        '
        Me.lbLabelACRCh0.Location = New System.Drawing.Point(8, 152)
        Me.lbLabelACRCh0.Name = "lbLabelACRCh0"
        Me.lbLabelACRCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelACRCh0.TabIndex = 8
        Me.lbLabelACRCh0.Text = "ACR:"
        '
        'lbLabelAMRCh0
        '
        Me.lbLabelAMRCh0.Location = New System.Drawing.Point(8, 128)
        Me.lbLabelAMRCh0.Name = "lbLabelAMRCh0"
        Me.lbLabelAMRCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelAMRCh0.TabIndex = 7
        Me.lbLabelAMRCh0.Text = "AMR:"
        '
        'lbACRCh0
        '
        Me.lbACRCh0.Location = New System.Drawing.Point(80, 152)
        Me.lbACRCh0.Name = "lbACRCh0"
        Me.lbACRCh0.Size = New System.Drawing.Size(96, 16)
        Me.lbACRCh0.TabIndex = 10
        Me.lbACRCh0.Text = "N/A"
        '
        'lbLabelStatusCh0
        '
        Me.lbLabelStatusCh0.Location = New System.Drawing.Point(8, 32)
        Me.lbLabelStatusCh0.Name = "lbLabelStatusCh0"
        Me.lbLabelStatusCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelStatusCh0.TabIndex = 8
        Me.lbLabelStatusCh0.Text = "Status:"
        '
        'lbStatusCh0
        '
        Me.lbStatusCh0.Location = New System.Drawing.Point(80, 32)
        Me.lbStatusCh0.Name = "lbStatusCh0"
        Me.lbStatusCh0.Size = New System.Drawing.Size(176, 16)
        Me.lbStatusCh0.TabIndex = 10
        Me.lbStatusCh0.Text = "N/A"
        '
        'lbSentCountCh0
        '
        Me.lbSentCountCh0.Location = New System.Drawing.Point(80, 200)
        Me.lbSentCountCh0.Name = "lbSentCountCh0"
        Me.lbSentCountCh0.Size = New System.Drawing.Size(96, 16)
        Me.lbSentCountCh0.TabIndex = 10
        Me.lbSentCountCh0.Text = "N/A"
        '
        'lbLabelRecvdCountCh0
        '
        Me.lbLabelRecvdCountCh0.Location = New System.Drawing.Point(8, 176)
        Me.lbLabelRecvdCountCh0.Name = "lbLabelRecvdCountCh0"
        Me.lbLabelRecvdCountCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelRecvdCountCh0.TabIndex = 7
        Me.lbLabelRecvdCountCh0.Text = "RecvdCount:"
        '
        'lbLabelSentCountCh0
        '
        Me.lbLabelSentCountCh0.Location = New System.Drawing.Point(8, 200)
        Me.lbLabelSentCountCh0.Name = "lbLabelSentCountCh0"
        Me.lbLabelSentCountCh0.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelSentCountCh0.TabIndex = 8
        Me.lbLabelSentCountCh0.Text = "SentCount:"
        '
        'lbRecvdCountCh0
        '
        Me.lbRecvdCountCh0.Location = New System.Drawing.Point(80, 176)
        Me.lbRecvdCountCh0.Name = "lbRecvdCountCh0"
        Me.lbRecvdCountCh0.Size = New System.Drawing.Size(96, 16)
        Me.lbRecvdCountCh0.TabIndex = 9
        Me.lbRecvdCountCh0.Text = "N/A"
        '
        'TabPageCh1
        '
        Me.TabPageCh1.Controls.Add(Me.lbLabelStatusCh1)
        Me.TabPageCh1.Controls.Add(Me.lbStatusCh1)
        Me.TabPageCh1.Controls.Add(Me.lbModeCh1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelBaudExCh1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelBTR0Ch1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelModeCh1)
        Me.TabPageCh1.Controls.Add(Me.lbBTR0Ch1)
        Me.TabPageCh1.Controls.Add(Me.lbBaudExCh1)
        Me.TabPageCh1.Controls.Add(Me.lbOCRCh1)
        Me.TabPageCh1.Controls.Add(Me.lbAMRCh1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelOCRCh1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelACRCh1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelAMRCh1)
        Me.TabPageCh1.Controls.Add(Me.lbACRCh1)
        Me.TabPageCh1.Controls.Add(Me.lbRecvdCountCh1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelSentCountCh1)
        Me.TabPageCh1.Controls.Add(Me.lbLabelRecvdCountCh1)
        Me.TabPageCh1.Controls.Add(Me.lbSentCountCh1)
        Me.TabPageCh1.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCh1.Name = "TabPageCh1"
        Me.TabPageCh1.Size = New System.Drawing.Size(264, 220)
        Me.TabPageCh1.TabIndex = 2
        Me.TabPageCh1.Text = "CAN Channel 1"
        '
        'lbLabelStatusCh1
        '
        Me.lbLabelStatusCh1.Location = New System.Drawing.Point(8, 32)
        Me.lbLabelStatusCh1.Name = "lbLabelStatusCh1"
        Me.lbLabelStatusCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelStatusCh1.TabIndex = 27
        Me.lbLabelStatusCh1.Text = "Status:"
        '
        'lbStatusCh1
        '
        Me.lbStatusCh1.Location = New System.Drawing.Point(80, 32)
        Me.lbStatusCh1.Name = "lbStatusCh1"
        Me.lbStatusCh1.Size = New System.Drawing.Size(176, 16)
        Me.lbStatusCh1.TabIndex = 28
        Me.lbStatusCh1.Text = "N/A"
        '
        'lbModeCh1
        '
        Me.lbModeCh1.Location = New System.Drawing.Point(80, 8)
        Me.lbModeCh1.Name = "lbModeCh1"
        Me.lbModeCh1.Size = New System.Drawing.Size(120, 16)
        Me.lbModeCh1.TabIndex = 24
        Me.lbModeCh1.Text = "N/A"
        '
        'lbLabelBaudExCh1
        '
        Me.lbLabelBaudExCh1.Location = New System.Drawing.Point(8, 80)
        Me.lbLabelBaudExCh1.Name = "lbLabelBaudExCh1"
        Me.lbLabelBaudExCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelBaudExCh1.TabIndex = 19
        Me.lbLabelBaudExCh1.Text = "BTR Ext:"
        '
        'lbLabelBTR0Ch1
        '
        Me.lbLabelBTR0Ch1.Location = New System.Drawing.Point(8, 56)
        Me.lbLabelBTR0Ch1.Name = "lbLabelBTR0Ch1"
        Me.lbLabelBTR0Ch1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelBTR0Ch1.TabIndex = 14
        Me.lbLabelBTR0Ch1.Text = "BTR0/BTR1:"
        '
        'lbLabelModeCh1
        '
        Me.lbLabelModeCh1.Location = New System.Drawing.Point(8, 8)
        Me.lbLabelModeCh1.Name = "lbLabelModeCh1"
        Me.lbLabelModeCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelModeCh1.TabIndex = 13
        Me.lbLabelModeCh1.Text = "Mode:"
        '
        'lbBTR0Ch1
        '
        Me.lbBTR0Ch1.Location = New System.Drawing.Point(80, 56)
        Me.lbBTR0Ch1.Name = "lbBTR0Ch1"
        Me.lbBTR0Ch1.Size = New System.Drawing.Size(184, 16)
        Me.lbBTR0Ch1.TabIndex = 26
        Me.lbBTR0Ch1.Text = "N/A"
        '
        'lbBaudExCh1
        '
        Me.lbBaudExCh1.Location = New System.Drawing.Point(80, 80)
        Me.lbBaudExCh1.Name = "lbBaudExCh1"
        Me.lbBaudExCh1.Size = New System.Drawing.Size(184, 16)
        Me.lbBaudExCh1.TabIndex = 23
        Me.lbBaudExCh1.Text = "N/A"
        '
        'lbOCRCh1
        '
        Me.lbOCRCh1.Location = New System.Drawing.Point(80, 104)
        Me.lbOCRCh1.Name = "lbOCRCh1"
        Me.lbOCRCh1.Size = New System.Drawing.Size(96, 16)
        Me.lbOCRCh1.TabIndex = 25
        Me.lbOCRCh1.Text = "N/A"
        '
        'lbAMRCh1
        '
        Me.lbAMRCh1.Location = New System.Drawing.Point(80, 128)
        Me.lbAMRCh1.Name = "lbAMRCh1"
        Me.lbAMRCh1.Size = New System.Drawing.Size(96, 16)
        Me.lbAMRCh1.TabIndex = 20
        Me.lbAMRCh1.Text = "N/A"
        '
        'lbLabelOCRCh1
        '
        Me.lbLabelOCRCh1.Location = New System.Drawing.Point(8, 104)
        Me.lbLabelOCRCh1.Name = "lbLabelOCRCh1"
        Me.lbLabelOCRCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelOCRCh1.TabIndex = 15
        Me.lbLabelOCRCh1.Text = "OCR:"
        '
        'lbLabelACRCh1
        '
        Me.lbLabelACRCh1.Location = New System.Drawing.Point(8, 152)
        Me.lbLabelACRCh1.Name = "lbLabelACRCh1"
        Me.lbLabelACRCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelACRCh1.TabIndex = 18
        Me.lbLabelACRCh1.Text = "ACR:"
        '
        'lbLabelAMRCh1
        '
        Me.lbLabelAMRCh1.Location = New System.Drawing.Point(8, 128)
        Me.lbLabelAMRCh1.Name = "lbLabelAMRCh1"
        Me.lbLabelAMRCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelAMRCh1.TabIndex = 16
        Me.lbLabelAMRCh1.Text = "AMR:"
        '
        'lbACRCh1
        '
        Me.lbACRCh1.Location = New System.Drawing.Point(80, 152)
        Me.lbACRCh1.Name = "lbACRCh1"
        Me.lbACRCh1.Size = New System.Drawing.Size(96, 16)
        Me.lbACRCh1.TabIndex = 22
        Me.lbACRCh1.Text = "N/A"
        '
        'lbRecvdCountCh1
        '
        Me.lbRecvdCountCh1.Location = New System.Drawing.Point(80, 176)
        Me.lbRecvdCountCh1.Name = "lbRecvdCountCh1"
        Me.lbRecvdCountCh1.Size = New System.Drawing.Size(96, 16)
        Me.lbRecvdCountCh1.TabIndex = 20
        Me.lbRecvdCountCh1.Text = "N/A"
        '
        'lbLabelSentCountCh1
        '
        Me.lbLabelSentCountCh1.Location = New System.Drawing.Point(8, 200)
        Me.lbLabelSentCountCh1.Name = "lbLabelSentCountCh1"
        Me.lbLabelSentCountCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelSentCountCh1.TabIndex = 18
        Me.lbLabelSentCountCh1.Text = "SentCount:"
        '
        'lbLabelRecvdCountCh1
        '
        Me.lbLabelRecvdCountCh1.Location = New System.Drawing.Point(8, 176)
        Me.lbLabelRecvdCountCh1.Name = "lbLabelRecvdCountCh1"
        Me.lbLabelRecvdCountCh1.Size = New System.Drawing.Size(72, 16)
        Me.lbLabelRecvdCountCh1.TabIndex = 16
        Me.lbLabelRecvdCountCh1.Text = "RecvdCount:"
        '
        'lbSentCountCh1
        '
        Me.lbSentCountCh1.Location = New System.Drawing.Point(80, 200)
        Me.lbSentCountCh1.Name = "lbSentCountCh1"
        Me.lbSentCountCh1.Size = New System.Drawing.Size(96, 16)
        Me.lbSentCountCh1.TabIndex = 22
        Me.lbSentCountCh1.Text = "N/A"
        '
        'ButtonHwInfoClose
        '
        Me.ButtonHwInfoClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonHwInfoClose.Location = New System.Drawing.Point(88, 8)
        Me.ButtonHwInfoClose.Name = "ButtonHwInfoClose"
        Me.ButtonHwInfoClose.Size = New System.Drawing.Size(75, 23)
        Me.ButtonHwInfoClose.TabIndex = 1
        Me.ButtonHwInfoClose.Text = "Close"
        '
        'PanelButton
        '
        Me.PanelButton.Controls.Add(Me.ButtonHwInfoClose)
        Me.PanelButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButton.Location = New System.Drawing.Point(0, 246)
        Me.PanelButton.Name = "PanelButton"
        Me.PanelButton.Size = New System.Drawing.Size(272, 40)
        Me.PanelButton.TabIndex = 2
        '
        'HwInfoForm
        '
        Me.AcceptButton = Me.ButtonHwInfoClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.ButtonHwInfoClose
        Me.ClientSize = New System.Drawing.Size(272, 286)
        Me.Controls.Add(Me.TabControlHwInfo)
        Me.Controls.Add(Me.PanelButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HwInfoForm"
        Me.ShowInTaskbar = False
        Me.Text = "Hardware Info"
        Me.TopMost = True
        Me.TabControlHwInfo.ResumeLayout(False)
        Me.TabPageHwInfo.ResumeLayout(False)
        Me.TabPageCh0.ResumeLayout(False)
        Me.TabPageCh1.ResumeLayout(False)
        Me.PanelButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControlHwInfo As System.Windows.Forms.TabControl
    Friend WithEvents TabPageHwInfo As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCh0 As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCh1 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonHwInfoClose As System.Windows.Forms.Button
    Friend WithEvents PanelButton As System.Windows.Forms.Panel
    Friend WithEvents lbLabelHandle As System.Windows.Forms.Label
    Friend WithEvents lbLabelDeviceNr As System.Windows.Forms.Label
    Friend WithEvents lbLabelSerialNr As System.Windows.Forms.Label
    Friend WithEvents lbLabelFwVersion As System.Windows.Forms.Label
    Friend WithEvents lbHandle As System.Windows.Forms.Label
    Friend WithEvents lbDeviceNr As System.Windows.Forms.Label
    Friend WithEvents lbSerialNr As System.Windows.Forms.Label
    Friend WithEvents lbFwVersion As System.Windows.Forms.Label
    Friend WithEvents lbModeCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelModeCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelBTR0Ch0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelBaudExCh0 As System.Windows.Forms.Label
    Friend WithEvents lbBTR0Ch0 As System.Windows.Forms.Label
    Friend WithEvents lbBaudExCh0 As System.Windows.Forms.Label
    Friend WithEvents lbOCRCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelOCRCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelACRCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelAMRCh0 As System.Windows.Forms.Label
    Friend WithEvents lbAMRCh0 As System.Windows.Forms.Label
    Friend WithEvents lbACRCh0 As System.Windows.Forms.Label
    Friend WithEvents lbModeCh1 As System.Windows.Forms.Label
    Friend WithEvents lbBTR0Ch1 As System.Windows.Forms.Label
    Friend WithEvents lbBaudExCh1 As System.Windows.Forms.Label
    Friend WithEvents lbOCRCh1 As System.Windows.Forms.Label
    Friend WithEvents lbAMRCh1 As System.Windows.Forms.Label
    Friend WithEvents lbACRCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelStatusCh0 As System.Windows.Forms.Label
    Friend WithEvents lbStatusCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelStatusCh1 As System.Windows.Forms.Label
    Friend WithEvents lbStatusCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelBaudExCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelBTR0Ch1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelModeCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelOCRCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelACRCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelAMRCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelErrorCode As System.Windows.Forms.Label
    Friend WithEvents lbErrorCode As System.Windows.Forms.Label
    Friend WithEvents lbSentCountCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelRecvdCountCh0 As System.Windows.Forms.Label
    Friend WithEvents lbLabelSentCountCh0 As System.Windows.Forms.Label
    Friend WithEvents lbRecvdCountCh0 As System.Windows.Forms.Label
    Friend WithEvents lbRecvdCountCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelSentCountCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelRecvdCountCh1 As System.Windows.Forms.Label
    Friend WithEvents lbSentCountCh1 As System.Windows.Forms.Label
    Friend WithEvents lbLabelUserDllVersion As System.Windows.Forms.Label
    Friend WithEvents lbUserDllVersion As System.Windows.Forms.Label
End Class
