Partial Class MainForm
    Inherits System.Windows.Forms.Form

  '
  ' Dispose replacement
  '
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MenuItemConnectBasicG4 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents CanMsgListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderMsg As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderLength As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderData As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItemDevice As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemConnect As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSendMsg As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanelText As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBarPanelCode As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItemResetCan As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemHwInfo As System.Windows.Forms.MenuItem
    Friend WithEvents ColumnHeaderChannel As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusBarPanelPID As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItemShutdown As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTxEchoMode As System.Windows.Forms.MenuItem

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItemFile = New System.Windows.Forms.MenuItem()
        Me.MenuItemExit = New System.Windows.Forms.MenuItem()
        Me.MenuItemDevice = New System.Windows.Forms.MenuItem()
        Me.MenuItemTxEchoMode = New System.Windows.Forms.MenuItem()
        Me.MenuItemConnect = New System.Windows.Forms.MenuItem()
        Me.MenuItemConnectBasicG4 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSendMsg = New System.Windows.Forms.MenuItem()
        Me.MenuItemResetCan = New System.Windows.Forms.MenuItem()
        Me.MenuItemHwInfo = New System.Windows.Forms.MenuItem()
        Me.MenuItemShutdown = New System.Windows.Forms.MenuItem()
        Me.StatusBar = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanelText = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelCode = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBarPanelPID = New System.Windows.Forms.StatusBarPanel()
        Me.CanMsgListView = New System.Windows.Forms.ListView()
        Me.ColumnHeaderChannel = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderMsg = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderLength = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderData = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderTime = New System.Windows.Forms.ColumnHeader()
        CType(Me.StatusBarPanelText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanelPID, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemFile, Me.MenuItemDevice})
        '
        'MenuItemFile
        '
        Me.MenuItemFile.Index = 0
        Me.MenuItemFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemExit})
        Me.MenuItemFile.Text = "&File"
        '
        'MenuItemExit
        '
        Me.MenuItemExit.Index = 0
        Me.MenuItemExit.Text = "E&xit"
        '
        'MenuItemDevice
        '
        Me.MenuItemDevice.Index = 1
        Me.MenuItemDevice.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemTxEchoMode, Me.MenuItemConnect, Me.MenuItemConnectBasicG4, Me.MenuItemSendMsg, Me.MenuItemResetCan, Me.MenuItemHwInfo, Me.MenuItemShutdown})
        Me.MenuItemDevice.Text = "&Device"
        '
        'MenuItemTxEchoMode
        '
        Me.MenuItemTxEchoMode.Index = 0
        Me.MenuItemTxEchoMode.Shortcut = System.Windows.Forms.Shortcut.CtrlT
        Me.MenuItemTxEchoMode.Text = "&Tx Echo Mode"
        '
        'MenuItemConnect
        '
        Me.MenuItemConnect.Index = 1
        Me.MenuItemConnect.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.MenuItemConnect.Text = "&Connect"
        '
        'MenuItemConnectBasicG4
        '
        Me.MenuItemConnectBasicG4.Index = 2
        Me.MenuItemConnectBasicG4.Text = "Connect to USB-CANmodul1 G4"
        '
        'MenuItemSendMsg
        '
        Me.MenuItemSendMsg.Index = 3
        Me.MenuItemSendMsg.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.MenuItemSendMsg.Text = "&Send CAN Message"
        '
        'MenuItemResetCan
        '
        Me.MenuItemResetCan.Index = 4
        Me.MenuItemResetCan.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.MenuItemResetCan.Text = "&Reset CAN"
        '
        'MenuItemHwInfo
        '
        Me.MenuItemHwInfo.Index = 5
        Me.MenuItemHwInfo.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.MenuItemHwInfo.Text = "Hardware &Info"
        '
        'MenuItemShutdown
        '
        Me.MenuItemShutdown.Index = 6
        Me.MenuItemShutdown.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.MenuItemShutdown.Text = "&Disconnect"
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 166)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanelText, Me.StatusBarPanelCode, Me.StatusBarPanelPID})
        Me.StatusBar.ShowPanels = True
        Me.StatusBar.Size = New System.Drawing.Size(769, 24)
        Me.StatusBar.TabIndex = 0
        Me.StatusBar.Text = "Not Connected"
        '
        'StatusBarPanelText
        '
        Me.StatusBarPanelText.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanelText.Name = "StatusBarPanelText"
        Me.StatusBarPanelText.Text = "NotConnected"
        Me.StatusBarPanelText.Width = 693
        '
        'StatusBarPanelCode
        '
        Me.StatusBarPanelCode.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StatusBarPanelCode.Name = "StatusBarPanelCode"
        Me.StatusBarPanelCode.Text = "00"
        Me.StatusBarPanelCode.ToolTipText = "USBCAN32.DLL ErrorCode"
        Me.StatusBarPanelCode.Width = 23
        '
        'StatusBarPanelPID
        '
        Me.StatusBarPanelPID.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StatusBarPanelPID.Name = "StatusBarPanelPID"
        Me.StatusBarPanelPID.Text = "0ABC"
        Me.StatusBarPanelPID.ToolTipText = "ProcessID"
        Me.StatusBarPanelPID.Width = 36
        '
        'CanMsgListView
        '
        Me.CanMsgListView.AllowColumnReorder = True
        Me.CanMsgListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderChannel, Me.ColumnHeaderMsg, Me.ColumnHeaderLength, Me.ColumnHeaderData, Me.ColumnHeaderTime})
        Me.CanMsgListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CanMsgListView.FullRowSelect = True
        Me.CanMsgListView.GridLines = True
        Me.CanMsgListView.Location = New System.Drawing.Point(0, 0)
        Me.CanMsgListView.Name = "CanMsgListView"
        Me.CanMsgListView.Size = New System.Drawing.Size(769, 166)
        Me.CanMsgListView.TabIndex = 1
        Me.CanMsgListView.UseCompatibleStateImageBehavior = False
        Me.CanMsgListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderChannel
        '
        Me.ColumnHeaderChannel.Text = "Ch"
        Me.ColumnHeaderChannel.Width = 25
        '
        'ColumnHeaderMsg
        '
        Me.ColumnHeaderMsg.Text = "Msg"
        Me.ColumnHeaderMsg.Width = 75
        '
        'ColumnHeaderLength
        '
        Me.ColumnHeaderLength.Text = "Length"
        Me.ColumnHeaderLength.Width = 47
        '
        'ColumnHeaderData
        '
        Me.ColumnHeaderData.Text = "Data"
        Me.ColumnHeaderData.Width = 146
        '
        'ColumnHeaderTime
        '
        Me.ColumnHeaderTime.Text = "Time"
        Me.ColumnHeaderTime.Width = 82
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(769, 190)
        Me.Controls.Add(Me.CanMsgListView)
        Me.Controls.Add(Me.StatusBar)
        Me.Menu = Me.MainMenu
        Me.Name = "MainForm"
        Me.Text = "USBcanDemoVB.Net"
        CType(Me.StatusBarPanelText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanelPID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
