<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuComSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParity = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParityNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParityEven = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParityOdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParityMark = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuParitySpace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopBits = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopBits1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopBits2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopBits1_5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStopBits0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataBits = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataBits8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataBits7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataBits6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataBits5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataBits4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHandShake = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHSnone = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHSxonxoff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHSrts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHSrtsxonxoff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnConnect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbComPort = New System.Windows.Forms.ToolStripComboBox()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cmbBaudrate = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnModeAscii = New System.Windows.Forms.ToolStripButton()
        Me.btnShowNonPrintable = New System.Windows.Forms.ToolStripButton()
        Me.btnModeHex = New System.Windows.Forms.ToolStripButton()
        Me.btnModeDec = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnWrap = New System.Windows.Forms.ToolStripButton()
        Me.txtWrapAfter = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnErase = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEcho = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnParseUrls = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExit = New System.Windows.Forms.ToolStripButton()
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.rtfTerminal = New System.Windows.Forms.RichTextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ssDataBits = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssStopBits = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssParity = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssHandshake = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssEcho = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssMode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssWrap = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssParseUrls = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssCopy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bgDataReceive = New System.ComponentModel.BackgroundWorker()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.txtPacket = New System.Windows.Forms.ToolStripTextBox()
        Me.btnSendASC = New System.Windows.Forms.ToolStripButton()
        Me.btnSendHEX = New System.Windows.Forms.ToolStripButton()
        Me.btnSendDEC = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.chkAppendCR = New System.Windows.Forms.CheckBox()
        Me.chkAppendLF = New System.Windows.Forms.CheckBox()
        Me.timerPurge = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuComSettings, Me.mnuAbout})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(951, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveWindow, Me.mnuSaveSettings, Me.mnuLoadSettings, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuSaveWindow
        '
        Me.mnuSaveWindow.Image = Global.ZeroTerm.My.Resources.Resources.page_save
        Me.mnuSaveWindow.Name = "mnuSaveWindow"
        Me.mnuSaveWindow.Size = New System.Drawing.Size(189, 22)
        Me.mnuSaveWindow.Text = "&Save terminal content"
        '
        'mnuSaveSettings
        '
        Me.mnuSaveSettings.Image = Global.ZeroTerm.My.Resources.Resources.disk
        Me.mnuSaveSettings.Name = "mnuSaveSettings"
        Me.mnuSaveSettings.Size = New System.Drawing.Size(189, 22)
        Me.mnuSaveSettings.Text = "S&ave settings"
        '
        'mnuLoadSettings
        '
        Me.mnuLoadSettings.Image = Global.ZeroTerm.My.Resources.Resources.application_get
        Me.mnuLoadSettings.Name = "mnuLoadSettings"
        Me.mnuLoadSettings.Size = New System.Drawing.Size(189, 22)
        Me.mnuLoadSettings.Text = "&Load settings"
        '
        'mnuExit
        '
        Me.mnuExit.Image = Global.ZeroTerm.My.Resources.Resources.door_out
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(189, 22)
        Me.mnuExit.Text = "&Exit"
        '
        'mnuComSettings
        '
        Me.mnuComSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParity, Me.mnuStopBits, Me.mnuDataBits, Me.mnuHandShake})
        Me.mnuComSettings.Name = "mnuComSettings"
        Me.mnuComSettings.Size = New System.Drawing.Size(92, 20)
        Me.mnuComSettings.Text = "&COM Settings"
        '
        'mnuParity
        '
        Me.mnuParity.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParityNone, Me.mnuParityEven, Me.mnuParityOdd, Me.mnuParityMark, Me.mnuParitySpace})
        Me.mnuParity.Name = "mnuParity"
        Me.mnuParity.Size = New System.Drawing.Size(133, 22)
        Me.mnuParity.Text = "&Parity"
        '
        'mnuParityNone
        '
        Me.mnuParityNone.Checked = True
        Me.mnuParityNone.CheckOnClick = True
        Me.mnuParityNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuParityNone.Name = "mnuParityNone"
        Me.mnuParityNone.Size = New System.Drawing.Size(105, 22)
        Me.mnuParityNone.Text = "&None"
        '
        'mnuParityEven
        '
        Me.mnuParityEven.CheckOnClick = True
        Me.mnuParityEven.Name = "mnuParityEven"
        Me.mnuParityEven.Size = New System.Drawing.Size(105, 22)
        Me.mnuParityEven.Text = "&Even"
        '
        'mnuParityOdd
        '
        Me.mnuParityOdd.CheckOnClick = True
        Me.mnuParityOdd.Name = "mnuParityOdd"
        Me.mnuParityOdd.Size = New System.Drawing.Size(105, 22)
        Me.mnuParityOdd.Text = "&Odd"
        '
        'mnuParityMark
        '
        Me.mnuParityMark.CheckOnClick = True
        Me.mnuParityMark.Name = "mnuParityMark"
        Me.mnuParityMark.Size = New System.Drawing.Size(105, 22)
        Me.mnuParityMark.Text = "&Mark"
        '
        'mnuParitySpace
        '
        Me.mnuParitySpace.CheckOnClick = True
        Me.mnuParitySpace.Name = "mnuParitySpace"
        Me.mnuParitySpace.Size = New System.Drawing.Size(105, 22)
        Me.mnuParitySpace.Text = "&Space"
        '
        'mnuStopBits
        '
        Me.mnuStopBits.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStopBits1, Me.mnuStopBits2, Me.mnuStopBits1_5, Me.mnuStopBits0})
        Me.mnuStopBits.Name = "mnuStopBits"
        Me.mnuStopBits.Size = New System.Drawing.Size(133, 22)
        Me.mnuStopBits.Text = "S&top bits"
        '
        'mnuStopBits1
        '
        Me.mnuStopBits1.Checked = True
        Me.mnuStopBits1.CheckOnClick = True
        Me.mnuStopBits1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuStopBits1.Name = "mnuStopBits1"
        Me.mnuStopBits1.Size = New System.Drawing.Size(89, 22)
        Me.mnuStopBits1.Text = "1"
        '
        'mnuStopBits2
        '
        Me.mnuStopBits2.CheckOnClick = True
        Me.mnuStopBits2.Name = "mnuStopBits2"
        Me.mnuStopBits2.Size = New System.Drawing.Size(89, 22)
        Me.mnuStopBits2.Text = "2"
        '
        'mnuStopBits1_5
        '
        Me.mnuStopBits1_5.CheckOnClick = True
        Me.mnuStopBits1_5.Name = "mnuStopBits1_5"
        Me.mnuStopBits1_5.Size = New System.Drawing.Size(89, 22)
        Me.mnuStopBits1_5.Text = "1.5"
        '
        'mnuStopBits0
        '
        Me.mnuStopBits0.CheckOnClick = True
        Me.mnuStopBits0.Name = "mnuStopBits0"
        Me.mnuStopBits0.Size = New System.Drawing.Size(89, 22)
        Me.mnuStopBits0.Text = "0"
        '
        'mnuDataBits
        '
        Me.mnuDataBits.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataBits8, Me.mnuDataBits7, Me.mnuDataBits6, Me.mnuDataBits5, Me.mnuDataBits4})
        Me.mnuDataBits.Name = "mnuDataBits"
        Me.mnuDataBits.Size = New System.Drawing.Size(133, 22)
        Me.mnuDataBits.Text = "&Data bits"
        '
        'mnuDataBits8
        '
        Me.mnuDataBits8.Checked = True
        Me.mnuDataBits8.CheckOnClick = True
        Me.mnuDataBits8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuDataBits8.Name = "mnuDataBits8"
        Me.mnuDataBits8.Size = New System.Drawing.Size(80, 22)
        Me.mnuDataBits8.Text = "8"
        '
        'mnuDataBits7
        '
        Me.mnuDataBits7.CheckOnClick = True
        Me.mnuDataBits7.Name = "mnuDataBits7"
        Me.mnuDataBits7.Size = New System.Drawing.Size(80, 22)
        Me.mnuDataBits7.Text = "7"
        '
        'mnuDataBits6
        '
        Me.mnuDataBits6.CheckOnClick = True
        Me.mnuDataBits6.Name = "mnuDataBits6"
        Me.mnuDataBits6.Size = New System.Drawing.Size(80, 22)
        Me.mnuDataBits6.Text = "6"
        '
        'mnuDataBits5
        '
        Me.mnuDataBits5.CheckOnClick = True
        Me.mnuDataBits5.Name = "mnuDataBits5"
        Me.mnuDataBits5.Size = New System.Drawing.Size(80, 22)
        Me.mnuDataBits5.Text = "5"
        '
        'mnuDataBits4
        '
        Me.mnuDataBits4.CheckOnClick = True
        Me.mnuDataBits4.Name = "mnuDataBits4"
        Me.mnuDataBits4.Size = New System.Drawing.Size(80, 22)
        Me.mnuDataBits4.Text = "4"
        '
        'mnuHandShake
        '
        Me.mnuHandShake.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHSnone, Me.mnuHSxonxoff, Me.mnuHSrts, Me.mnuHSrtsxonxoff})
        Me.mnuHandShake.Name = "mnuHandShake"
        Me.mnuHandShake.Size = New System.Drawing.Size(133, 22)
        Me.mnuHandShake.Text = "&Handshake"
        '
        'mnuHSnone
        '
        Me.mnuHSnone.Checked = True
        Me.mnuHSnone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuHSnone.Name = "mnuHSnone"
        Me.mnuHSnone.Size = New System.Drawing.Size(179, 22)
        Me.mnuHSnone.Text = "&None"
        '
        'mnuHSxonxoff
        '
        Me.mnuHSxonxoff.Name = "mnuHSxonxoff"
        Me.mnuHSxonxoff.Size = New System.Drawing.Size(179, 22)
        Me.mnuHSxonxoff.Text = "&Software (Xon Xoff)"
        '
        'mnuHSrts
        '
        Me.mnuHSrts.Name = "mnuHSrts"
        Me.mnuHSrts.Size = New System.Drawing.Size(179, 22)
        Me.mnuHSrts.Text = "&Hardware (RTS)"
        '
        'mnuHSrtsxonxoff
        '
        Me.mnuHSrtsxonxoff.Name = "mnuHSrtsxonxoff"
        Me.mnuHSrtsxonxoff.Size = New System.Drawing.Size(179, 22)
        Me.mnuHSrtsxonxoff.Text = "H&ardware+Software"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(24, 20)
        Me.mnuAbout.Text = "?"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnConnect, Me.ToolStripLabel1, Me.cmbComPort, Me.btnRefresh, Me.ToolStripLabel2, Me.cmbBaudrate, Me.ToolStripSeparator3, Me.btnShowNonPrintable, Me.btnModeAscii, Me.btnModeHex, Me.btnModeDec, Me.ToolStripSeparator1, Me.btnWrap, Me.txtWrapAfter, Me.ToolStripLabel5, Me.ToolStripSeparator4, Me.btnErase, Me.ToolStripSeparator5, Me.btnEcho, Me.ToolStripSeparator6, Me.btnParseUrls, Me.ToolStripSeparator2, Me.btnExit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(951, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnConnect
        '
        Me.btnConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnConnect.Image = Global.ZeroTerm.My.Resources.Resources.accept
        Me.btnConnect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(23, 22)
        Me.btnConnect.Text = "Connect"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripLabel1.Text = "Port"
        '
        'cmbComPort
        '
        Me.cmbComPort.Name = "cmbComPort"
        Me.cmbComPort.Size = New System.Drawing.Size(121, 25)
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = Global.ZeroTerm.My.Resources.Resources.arrow_refresh
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(23, 22)
        Me.btnRefresh.Text = "Refresh COM list"
        Me.btnRefresh.ToolTipText = "Refresh COM ports"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(54, 22)
        Me.ToolStripLabel2.Text = "Baudrate"
        '
        'cmbBaudrate
        '
        Me.cmbBaudrate.Items.AddRange(New Object() {"110", "300", "1200", "2400", "4800", "9600", "19200", "31250", "38400", "57600", "115200", "230400", "460800", "921600"})
        Me.cmbBaudrate.MaxDropDownItems = 15
        Me.cmbBaudrate.Name = "cmbBaudrate"
        Me.cmbBaudrate.Size = New System.Drawing.Size(121, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnModeAscii
        '
        Me.btnModeAscii.BackColor = System.Drawing.Color.Lime
        Me.btnModeAscii.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnModeAscii.Image = CType(resources.GetObject("btnModeAscii.Image"), System.Drawing.Image)
        Me.btnModeAscii.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnModeAscii.Name = "btnModeAscii"
        Me.btnModeAscii.Size = New System.Drawing.Size(33, 22)
        Me.btnModeAscii.Text = "ASC"
        Me.btnModeAscii.ToolTipText = "View received bytes as ASCII"
        '
        'btnShowNonPrintable
        '
        Me.btnShowNonPrintable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnShowNonPrintable.Image = CType(resources.GetObject("btnShowNonPrintable.Image"), System.Drawing.Image)
        Me.btnShowNonPrintable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowNonPrintable.Name = "btnShowNonPrintable"
        Me.btnShowNonPrintable.Size = New System.Drawing.Size(46, 22)
        Me.btnShowNonPrintable.Text = "SHOW"
        Me.btnShowNonPrintable.ToolTipText = "Show not printable chars"
        '
        'btnModeHex
        '
        Me.btnModeHex.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnModeHex.Image = CType(resources.GetObject("btnModeHex.Image"), System.Drawing.Image)
        Me.btnModeHex.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnModeHex.Name = "btnModeHex"
        Me.btnModeHex.Size = New System.Drawing.Size(33, 22)
        Me.btnModeHex.Text = "HEX"
        Me.btnModeHex.ToolTipText = "View received bytes as HEXADECIMAL"
        '
        'btnModeDec
        '
        Me.btnModeDec.BackColor = System.Drawing.Color.Transparent
        Me.btnModeDec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnModeDec.Image = CType(resources.GetObject("btnModeDec.Image"), System.Drawing.Image)
        Me.btnModeDec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnModeDec.Name = "btnModeDec"
        Me.btnModeDec.Size = New System.Drawing.Size(33, 22)
        Me.btnModeDec.Text = "DEC"
        Me.btnModeDec.ToolTipText = "View received bytes as DECIMAL"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnWrap
        '
        Me.btnWrap.Image = Global.ZeroTerm.My.Resources.Resources.arrow_undo
        Me.btnWrap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWrap.Name = "btnWrap"
        Me.btnWrap.Size = New System.Drawing.Size(82, 22)
        Me.btnWrap.Text = "Wrap after"
        Me.btnWrap.ToolTipText = "Wrap after n bytes received"
        '
        'txtWrapAfter
        '
        Me.txtWrapAfter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWrapAfter.Name = "txtWrapAfter"
        Me.txtWrapAfter.Size = New System.Drawing.Size(30, 25)
        Me.txtWrapAfter.Text = "40"
        Me.txtWrapAfter.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(85, 22)
        Me.ToolStripLabel5.Text = "received bytes "
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnErase
        '
        Me.btnErase.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnErase.Image = Global.ZeroTerm.My.Resources.Resources.lightning
        Me.btnErase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnErase.Name = "btnErase"
        Me.btnErase.Size = New System.Drawing.Size(58, 22)
        Me.btnErase.Text = "purge"
        Me.btnErase.ToolTipText = "Erase window content"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnEcho
        '
        Me.btnEcho.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnEcho.Image = Global.ZeroTerm.My.Resources.Resources.text_allcaps
        Me.btnEcho.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEcho.Name = "btnEcho"
        Me.btnEcho.Size = New System.Drawing.Size(53, 22)
        Me.btnEcho.Text = "echo"
        Me.btnEcho.ToolTipText = "Local Echo"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btnParseUrls
        '
        Me.btnParseUrls.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnParseUrls.Image = Global.ZeroTerm.My.Resources.Resources.world_link
        Me.btnParseUrls.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnParseUrls.Name = "btnParseUrls"
        Me.btnParseUrls.Size = New System.Drawing.Size(23, 22)
        Me.btnParseUrls.Text = "Parse urls"
        Me.btnParseUrls.ToolTipText = "Parse urls"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnExit
        '
        Me.btnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExit.Image = Global.ZeroTerm.My.Resources.Resources.door_out
        Me.btnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(23, 22)
        Me.btnExit.Text = "Exit"
        '
        'rtfTerminal
        '
        Me.rtfTerminal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtfTerminal.BackColor = System.Drawing.Color.Black
        Me.rtfTerminal.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfTerminal.Cursor = System.Windows.Forms.Cursors.Default
        Me.rtfTerminal.Font = New System.Drawing.Font("Lucida Sans Typewriter", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtfTerminal.ForeColor = System.Drawing.Color.Lime
        Me.rtfTerminal.Location = New System.Drawing.Point(0, 75)
        Me.rtfTerminal.Name = "rtfTerminal"
        Me.rtfTerminal.ReadOnly = True
        Me.rtfTerminal.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtfTerminal.ShortcutsEnabled = False
        Me.rtfTerminal.Size = New System.Drawing.Size(951, 321)
        Me.rtfTerminal.TabIndex = 2
        Me.rtfTerminal.Text = "ZeroTerm"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssDataBits, Me.ssStopBits, Me.ssParity, Me.ssHandshake, Me.ssEcho, Me.ssMode, Me.ssWrap, Me.ssParseUrls, Me.ssCopy})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 396)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(951, 25)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ssDataBits
        '
        Me.ssDataBits.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssDataBits.Name = "ssDataBits"
        Me.ssDataBits.Size = New System.Drawing.Size(17, 20)
        Me.ssDataBits.Text = "8"
        Me.ssDataBits.ToolTipText = "Data Bits"
        '
        'ssStopBits
        '
        Me.ssStopBits.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssStopBits.Name = "ssStopBits"
        Me.ssStopBits.Size = New System.Drawing.Size(17, 20)
        Me.ssStopBits.Text = "1"
        Me.ssStopBits.ToolTipText = "Stop Bits"
        '
        'ssParity
        '
        Me.ssParity.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssParity.Name = "ssParity"
        Me.ssParity.Size = New System.Drawing.Size(38, 20)
        Me.ssParity.Text = "none"
        Me.ssParity.ToolTipText = "Parity"
        '
        'ssHandshake
        '
        Me.ssHandshake.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssHandshake.Name = "ssHandshake"
        Me.ssHandshake.Size = New System.Drawing.Size(38, 20)
        Me.ssHandshake.Text = "none"
        Me.ssHandshake.ToolTipText = "Handshake"
        '
        'ssEcho
        '
        Me.ssEcho.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssEcho.Image = Global.ZeroTerm.My.Resources.Resources.text_allcaps
        Me.ssEcho.Name = "ssEcho"
        Me.ssEcho.Size = New System.Drawing.Size(48, 20)
        Me.ssEcho.Text = "OFF"
        Me.ssEcho.ToolTipText = "Echo"
        '
        'ssMode
        '
        Me.ssMode.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssMode.Image = Global.ZeroTerm.My.Resources.Resources.eye
        Me.ssMode.Name = "ssMode"
        Me.ssMode.Size = New System.Drawing.Size(49, 20)
        Me.ssMode.Text = "ASC"
        Me.ssMode.ToolTipText = "Terminal view mode"
        '
        'ssWrap
        '
        Me.ssWrap.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssWrap.Image = Global.ZeroTerm.My.Resources.Resources.arrow_undo
        Me.ssWrap.Name = "ssWrap"
        Me.ssWrap.Size = New System.Drawing.Size(60, 20)
        Me.ssWrap.Text = "WRAP"
        '
        'ssParseUrls
        '
        Me.ssParseUrls.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ssParseUrls.Image = Global.ZeroTerm.My.Resources.Resources.world_link
        Me.ssParseUrls.Name = "ssParseUrls"
        Me.ssParseUrls.Size = New System.Drawing.Size(85, 20)
        Me.ssParseUrls.Text = "Parse URLS"
        '
        'ssCopy
        '
        Me.ssCopy.Name = "ssCopy"
        Me.ssCopy.Size = New System.Drawing.Size(584, 20)
        Me.ssCopy.Spring = True
        Me.ssCopy.Text = "copy"
        Me.ssCopy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bgDataReceive
        '
        Me.bgDataReceive.WorkerSupportsCancellation = True
        '
        'OFD
        '
        Me.OFD.DefaultExt = "zt"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.txtPacket, Me.btnSendASC, Me.btnSendHEX, Me.btnSendDEC, Me.ToolStripSeparator7})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 49)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(951, 25)
        Me.ToolStrip2.TabIndex = 4
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(74, 22)
        Me.ToolStripLabel3.Text = "Send Packet:"
        '
        'txtPacket
        '
        Me.txtPacket.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPacket.Name = "txtPacket"
        Me.txtPacket.Size = New System.Drawing.Size(250, 25)
        Me.txtPacket.TextBox.MinimumSize = Me.txtPacket.Size 'Mono sizes a ToolStripTextBox to its text
        Me.txtPacket.ToolTipText = "bytes to send all in once. Press return to send"
        '
        'btnSendASC
        '
        Me.btnSendASC.BackColor = System.Drawing.Color.Yellow
        Me.btnSendASC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSendASC.Image = CType(resources.GetObject("btnSendASC.Image"), System.Drawing.Image)
        Me.btnSendASC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSendASC.Name = "btnSendASC"
        Me.btnSendASC.Size = New System.Drawing.Size(33, 22)
        Me.btnSendASC.Text = "ASC"
        Me.btnSendASC.ToolTipText = "Packet is written in ASCII format"
        '
        'btnSendHEX
        '
        Me.btnSendHEX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSendHEX.Image = CType(resources.GetObject("btnSendHEX.Image"), System.Drawing.Image)
        Me.btnSendHEX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSendHEX.Name = "btnSendHEX"
        Me.btnSendHEX.Size = New System.Drawing.Size(33, 22)
        Me.btnSendHEX.Text = "HEX"
        Me.btnSendHEX.ToolTipText = "Packet is written in HEXADECIMAL format"
        '
        'btnSendDEC
        '
        Me.btnSendDEC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSendDEC.Image = CType(resources.GetObject("btnSendDEC.Image"), System.Drawing.Image)
        Me.btnSendDEC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSendDEC.Name = "btnSendDEC"
        Me.btnSendDEC.Size = New System.Drawing.Size(33, 22)
        Me.btnSendDEC.Text = "DEC"
        Me.btnSendDEC.ToolTipText = "Packet is written in DECIMAL format"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'chkAppendCR
        '
        Me.chkAppendCR.AutoSize = True
        Me.chkAppendCR.Location = New System.Drawing.Point(444, 53)
        Me.chkAppendCR.Name = "chkAppendCR"
        Me.chkAppendCR.Size = New System.Drawing.Size(102, 17)
        Me.chkAppendCR.TabIndex = 8
        Me.chkAppendCR.Text = "Append CR (13)"
        Me.chkAppendCR.UseVisualStyleBackColor = True
        '
        'chkAppendLF
        '
        Me.chkAppendLF.AutoSize = True
        Me.chkAppendLF.Location = New System.Drawing.Point(552, 53)
        Me.chkAppendLF.Name = "chkAppendLF"
        Me.chkAppendLF.Size = New System.Drawing.Size(99, 17)
        Me.chkAppendLF.TabIndex = 9
        Me.chkAppendLF.Text = "Append LF (10)"
        Me.chkAppendLF.UseVisualStyleBackColor = True
        '
        'timerPurge
        '
        Me.timerPurge.Interval = 5000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(951, 421)
        Me.Controls.Add(Me.chkAppendLF)
        Me.Controls.Add(Me.chkAppendCR)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.rtfTerminal)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.ShowIcon = False
        Me.Text = "ZeroTerm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbComPort As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmbBaudrate As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnConnect As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort
    Friend WithEvents rtfTerminal As System.Windows.Forms.RichTextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents mnuComSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParity As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopBits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnErase As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSaveSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParityNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParityEven As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParityOdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParityMark As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParitySpace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopBits1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopBits2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopBits1_5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataBits As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataBits8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataBits7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopBits0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssDataBits As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssStopBits As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssParity As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bgDataReceive As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnEcho As System.Windows.Forms.ToolStripButton
    Friend WithEvents ssEcho As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ssCopy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnParseUrls As System.Windows.Forms.ToolStripButton
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnModeAscii As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnModeHex As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnModeDec As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ssMode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuHandShake As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHSnone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHSxonxoff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHSrts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHSrtsxonxoff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssHandshake As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents txtPacket As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents chkAppendCR As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppendLF As System.Windows.Forms.CheckBox
    Friend WithEvents txtWrapAfter As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDataBits6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataBits5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataBits4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnWrap As System.Windows.Forms.ToolStripButton
    Friend WithEvents timerPurge As System.Windows.Forms.Timer
    Friend WithEvents ssWrap As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnSendASC As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSendHEX As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSendDEC As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ssParseUrls As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnShowNonPrintable As System.Windows.Forms.ToolStripButton

End Class
