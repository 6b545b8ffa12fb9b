' Runs a serial-port terminal window. Connect applies the settings object to SerialPort, opens it
' and starts a BackgroundWorker loop that polls for received bytes and formats them as ASCII, hex
' or decimal into the shared StringAppend buffer. When there is new data, the loop hands that
' buffer to the UI thread through a synchronous Invoke, which appends it to the rich text box. Key
' presses in the terminal and Enter in the packet box send bytes one at a time through
' TransmitPressedChar. Settings are loaded from last.zt on Shown and saved back on closing;
' LoadSettings replays the toggle buttons' click handlers so the UI matches the loaded values. The
' worker and the UI thread share rxContinue, rxError, UpdateIsBusy, StringAppend and BytesToWrap,
' and Connect must set rxContinue before it starts the worker.
Imports System.IO.Ports


Public Class frmMain

    ''' <summary>
    ''' Set by SetText while it appends; the receive loop skips its Invoke while this is True, so
    ''' the text waits in StringAppend for a later pass.
    ''' </summary>
    Public UpdateIsBusy As Boolean = False
    ''' <summary>
    ''' Loop condition of the receive worker: Connect sets it before RunWorkerAsync, and
    ''' StopSerialReceive clears it to end the loop.
    ''' </summary>
    Public rxContinue As Boolean = False
    ''' <summary>
    ''' Formatted received text, built on the worker thread and emptied by SetText on the UI thread
    ''' once it has been appended.
    ''' </summary>
    Public StringAppend As String = ""
    ''' <summary>
    ''' Set by the worker when BytesToRead or Read throws; SerialDataError and Connect set it back
    ''' to False.
    ''' </summary>
    Private rxError As Boolean = False
    Private MySettings As New settings  'settings from globals.vb
    ''' <summary>
    ''' When True, ScrollDown still scrolls to the end but no longer moves focus to the terminal.
    ''' </summary>
    Private ScrollDisable As Boolean = False
    ''' <summary>
    ''' Set by mode changes, purge and wrap toggling; Text2HEX and Text2DEC read it and clear it,
    ''' dropping the separator once.
    ''' </summary>
    Private JustChangedVisualizazion As Boolean = False
    ''' <summary>
    ''' Bytes shown since the last inserted line break. The worker increments it and inserts a
    ''' newline when it reaches WrapAfter.
    ''' </summary>
    Public BytesToWrap As Integer = 0
    ''' <summary>
    ''' Text length at which timerPurge_Tick trims the terminal contents.
    ''' </summary>
    Const max_bytes As Integer = 2147483000
    ''' <summary>
    ''' Holds the current display mode so each mode button acts only when its mode is not already
    ''' active; the values are only compared.
    ''' </summary>
    Private Enum TerminalMode As Byte
        asc = 1
        hex = 3
        dec = 4
    End Enum
    ''' <summary>
    ''' Relative file name used for the automatic load on Shown and save on close; LoadSettings does
    ''' not warn about a missing file or port when given this name.
    ''' </summary>
    Const lastSettingsFile As String = "last.zt"

#Region "form routines"
    ''' <summary>
    ''' Starts as asc, so clicking btnModeAscii at startup does nothing and prints no banner.
    ''' </summary>
    Private Mode As TerminalMode = TerminalMode.asc

    ''' <summary>
    ''' Runs before Shown, so the colors used here come from the defaults of a new settings object,
    ''' not from last.zt.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = My.Application.Info.ProductName
        ssCopy.Text = My.Application.Info.Copyright

        ' The terminal's context menu offers only Copy, which is handled by rtfMenuCopy_Click.
        Dim rtfContextMenuStrip As New ContextMenuStrip
        Dim rtfCopy As New ToolStripMenuItem("Copy")
        rtfCopy.Image = My.Resources.page_copy
        AddHandler rtfCopy.Click, AddressOf rtfMenuCopy_Click

        rtfContextMenuStrip.Items.Add(rtfCopy)

        rtfTerminal.ContextMenuStrip = rtfContextMenuStrip

        ComList()

        rtfTerminal.BackColor = Color.FromArgb(MySettings.TerminalBackColor)
        rtfTerminal.ForeColor = Color.FromArgb(MySettings.TerminalForeColor)

        rtfTerminal.Text = ""
        ' The selection color is set while the box is empty, so the banner appended next takes the
        ' system color.
        rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalSystemColor)
        rtfTerminal.AppendText(My.Application.Info.ProductName & " version " & My.Application.Info.Version.ToString)
        If is_beta Then
            rtfTerminal.AppendText(" BETA")
        End If
        rtfTerminal.ForeColor = Color.FromArgb(MySettings.TerminalForeColor)


    End Sub

    ''' <summary>
    ''' Loads the last settings once the form is visible. It then checks "none" and disables the
    ''' other handshake items. If LoadSettings checked another item, checking "none" raises its
    ''' handler, which unchecks that item and sets MySettings.handshake to None. Either way,
    ''' handshake is None after startup.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LoadSettings(lastSettingsFile)
        mnuHSrts.Enabled = False
        mnuHSrtsxonxoff.Enabled = False
        mnuHSxonxoff.Enabled = False
        mnuHSnone.Checked = True
    End Sub

    ''' <summary>
    ''' The receive loop is stopped before the port closes. Settings are saved on every close,
    ''' whether or not a port was open.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing


        If (SerialPort.IsOpen) Then

            StopSerialReceive()
            Try
                SerialPort.Close()
            Catch ex As Exception
                MessageBox.Show("Error closing " & SerialPort.PortName, "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

        SaveSettings(lastSettingsFile)
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        ComList()
    End Sub

    ''' <summary>
    ''' One button both connects and disconnects; a selected port is required before either action
    ''' can happen.
    ''' </summary>
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        If cmbComPort.SelectedItem Is Nothing Then
            MessageBox.Show("No Com port selected", "com port", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If SerialPort.IsOpen Then
            Disconnect()
            Return
        End If

        Connect()
    End Sub

    'Disable only KeyPress
    Private Sub cmbComPort_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbComPort.KeyPress
        ' Swallows typed characters so a port can only be picked from the list.
        e.Handled = True
    End Sub

    Private Sub cmbBaudrate_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbBaudrate.KeyPress
        ' The same block on typing applies to the baud rate, so only listed rates can be chosen.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' A link text that is not an absolute URI is retried with an http scheme prefix. Links that
    ''' still fail to parse, or that use other schemes, are ignored.
    ''' </summary>
    Private Sub rtfTerminal_LinkClicked(sender As Object, e As LinkClickedEventArgs) Handles rtfTerminal.LinkClicked
        ' only web and mail links are opened
        Dim target As Uri = Nothing
        If Not Uri.TryCreate(e.LinkText, UriKind.Absolute, target) Then
            If Not Uri.TryCreate(Uri.UriSchemeHttp & Uri.SchemeDelimiter & e.LinkText, UriKind.Absolute, target) Then Return
        End If
        If target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps OrElse
           target.Scheme = Uri.UriSchemeFtp OrElse target.Scheme = Uri.UriSchemeMailto Then
            Process.Start(target.AbsoluteUri)
        End If
    End Sub


#End Region

#Region "COM"

    ''' <summary>
    ''' Rebuilds the list from the system's port names and selects the first entry, dropping any
    ''' earlier choice. With no ports, Connect is disabled and the combo shows a placeholder text.
    ''' </summary>
    Private Sub ComList()
        cmbComPort.Items.Clear()
        For i = 0 To My.Computer.Ports.SerialPortNames.Count - 1
            cmbComPort.Items.Add(My.Computer.Ports.SerialPortNames(i))
        Next
        If cmbComPort.Items.Count <> 0 Then
            cmbComPort.SelectedItem = cmbComPort.Items(0)
            btnConnect.Enabled = True
            cmbComPort.Enabled = True
        Else
            btnConnect.Enabled = False
            cmbComPort.Text = "NO COM!"
            cmbComPort.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Errors while closing are ignored, so the UI always returns to the disconnected state.
    ''' Because the port closes before rxContinue is cleared, the worker may fail one read in
    ''' between. That failure sets rxError, and Connect resets it before the next session.
    ''' </summary>
    Private Sub Disconnect()
        Try
            SerialPort.Close()
        Catch ex As Exception

        End Try
        StopSerialReceive()

        btnConnect.Image = My.Resources.Resources.accept
        btnConnect.ToolTipText = "Connect"
        btnConnect.Text = "Connect"
        cmbBaudrate.Enabled = True
        cmbComPort.Enabled = True
        btnRefresh.Enabled = True
        mnuComSettings.Enabled = True
        mnuLoadSettings.Enabled = True

        ' Trimming is needed only while data arrives, so the purge timer runs only while
        ' connected.
        timerPurge.Stop()

    End Sub

    ''' <summary>
    ''' Any failure before or during Open shows a message and returns with the UI still
    ''' disconnected. On success, it clears the terminal and the buffer, then starts the receive
    ''' loop. If the previous worker is still busy, setting rxContinue back to True keeps that same
    ''' loop running instead of starting a second one.
    ''' </summary>
    Private Sub Connect()

        ' Called while open, Connect acts as a disconnect.
        If SerialPort.IsOpen Then Disconnect() : Return

        'Updates Com list <- maybe not, because I want to disable RTC
        If Not My.Computer.Ports.SerialPortNames.Contains(cmbComPort.SelectedItem.ToString) Then
            MessageBox.Show(cmbComPort.SelectedItem & " doesn't exists anymore!", "error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ComList()
            Return
        End If

        SerialPort.PortName = cmbComPort.SelectedItem.ToString
        ' The rate comes from the combo, whose items are fixed because typing is blocked.
        SerialPort.BaudRate = CInt(cmbBaudrate.SelectedItem)
        SerialPort.RtsEnable = False
        SerialPort.DtrEnable = False
        SerialPort.Handshake = MySettings.handshake 'None
        ' Reads and writes wait without limit.
        SerialPort.ReadTimeout = SerialPort.InfiniteTimeout
        SerialPort.WriteTimeout = SerialPort.InfiniteTimeout
        ' Buffer sizes are fixed here and replace the values LoadSettings put on the port.
        SerialPort.ReadBufferSize = 4096
        SerialPort.WriteBufferSize = 2048
        ' Mono does not implement ReceivedBytesThreshold; the receive loop polls BytesToRead anyway.
        Try
            SerialPort.ReceivedBytesThreshold = 1
        Catch ex As NotImplementedException

        End Try
        ' Parity, data bits and stop bits come from MySettings, which the COM menu handlers
        ' update. Menu choices therefore take effect at the next Connect; the menu is disabled
        ' while connected.
        SerialPort.Parity = MySettings.parity
        SerialPort.DataBits = MySettings.databits
        SerialPort.StopBits = MySettings.stopbits

        Try
            SerialPort.Open()
        Catch UArg As UnauthorizedAccessException
            MessageBox.Show(SerialPort.PortName & " is used by another program", "error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        Catch ex As Exception
            MessageBox.Show("Error opening " & SerialPort.PortName, "error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try
        ' Leftover text from an earlier session is discarded along with the terminal contents and
        ' the wrap count.
        PurgeTerminal()
        StringAppend = ""
        rxContinue = True
        rxError = False

        If Not bgDataReceive.IsBusy Then

            bgDataReceive.RunWorkerAsync()

        End If

        btnConnect.Image = My.Resources.Resources.cancel
        btnConnect.ToolTipText = "Disconnect"
        btnConnect.Text = "Disconnect"
        cmbBaudrate.Enabled = False
        cmbComPort.Enabled = False
        btnRefresh.Enabled = False
        mnuComSettings.Enabled = False
        ' Loading settings is blocked while connected because LoadSettings writes port properties
        ' directly.
        mnuLoadSettings.Enabled = False

        timerPurge.Start()

    End Sub

#End Region

#Region "RTF"
    ''' <summary>
    ''' Polls BytesToRead on each pass, reads that many bytes and formats each non-zero byte
    ''' according to MySettings.visualization. The result goes into StringAppend and is shown
    ''' through a blocking Invoke of RTFUpdate, so the worker waits until the UI has appended it. On
    ''' an error with the port still open, SerialDataError is shown. If the port is closed and its
    ''' name has left the system list, SerialCriticalError runs and the worker ends. A closed port
    ''' whose name is still listed reports nothing.
    ''' </summary>
    Private Sub bgDataReceive_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgDataReceive.DoWork

        While rxContinue
            Dim toRead As Integer = 0
            ' A device that went away fails here first, so this counts as a receive error too.
            Try
                toRead = SerialPort.BytesToRead
            Catch ex As Exception
                rxError = True
            End Try
            Dim received As Byte() = New Byte(toRead) {}
            Dim new_data As Boolean = False

            Try
                SerialPort.Read(received, 0, toRead)
            Catch Tout As TimeoutException
                rxError = True
            Catch ex As Exception
                rxError = True
            End Try

            ' After a failed count or read, this pass formats nothing and goes straight to error
            ' handling.
            If rxError <> True Then

                If received.Length > 0 Then

                    For i = 0 To received.Length - 1
                        ' Zero-valued bytes are neither shown nor counted toward wrapping.
                        If received(i) > 0 Then
                            new_data = True

                            ' The mode string is read for every byte, so a mode switch on the UI
                            ' thread takes effect partway through a batch. Example: byte 79 gives
                            ' "4F" plus the spacer in HEX, and "079" plus the spacer in DEC.
                            Select Case MySettings.visualization
                                Case "HEX"

                                    StringAppend &= Byte2HEX(received(i))

                                Case "DEC"

                                    StringAppend &= received(i).ToString("D3") & MySettings.HexDecSpacer
                                Case Else ' default (ASCII)
                                    ' With ShowNonPrintable on, a byte below 32 is shown as its
                                    ' decimal value between double braces; for example, 9 becomes
                                    ' "{{9}}". CR and LF are also emitted raw after the marker, so
                                    ' lines still break. The flag only matters in this ASCII
                                    ' branch.
                                    If MySettings.ShowNonPrintable = True And received(i) < 32 Then
                                        StringAppend &= "{{" & received(i) & "}}"

                                        If received(i) = 10 Or received(i) = 13 Then
                                            StringAppend &= Chr(received(i))
                                        End If

                                    Else
                                        ' Chr maps bytes above 127 through the system's ANSI code
                                        ' page.
                                        StringAppend &= Chr(received(i))
                                    End If

                            End Select
                            If MySettings.Wrap Then
                                ' Purge and the mode and wrap handlers reset the count on the UI thread.
                                Threading.Interlocked.Increment(BytesToWrap)
                                ' Example: with WrapAfter 16, the 16th shown byte resets the count
                                ' to 0 and is followed by a newline, so each line holds 16 values.
                                If BytesToWrap >= MySettings.WrapAfter Then
                                    BytesToWrap = 0
                                    StringAppend &= vbNewLine
                                End If
                            End If
                        End If
                    Next i

                    ' When the UI is busy, nothing is lost: the text stays in StringAppend and
                    ' goes out with the next pass that has new data.
                    If (Not UpdateIsBusy) Then
                        If new_data Then
                            Invoke(New Windows.Forms.MethodInvoker(AddressOf RTFUpdate))

                        End If

                    End If

                End If

            End If

            If rxError Then
                If SerialPort.IsOpen Then
                    Invoke(New Windows.Forms.MethodInvoker(AddressOf SerialDataError))
                Else
                    ' A closed port whose name has disappeared counts as a removed device. The
                    ' worker returns here, because the loop cannot recover.
                    If Not My.Computer.Ports.SerialPortNames.Contains(SerialPort.PortName) Then
                        Invoke(New Windows.Forms.MethodInvoker(AddressOf SerialCriticalError))
                        Return
                    End If
                End If
            End If


        End While

    End Sub
    ''' <summary>
    ''' Runs on the UI thread through Invoke and passes the whole pending buffer to SetText.
    ''' </summary>
    Private Sub RTFUpdate()
        SetText(StringAppend)
    End Sub

    Public Delegate Sub SetTextCallback(text As String)

    ''' <summary>
    ''' Appends on the UI thread, re-invoking itself if called from another thread. It then empties
    ''' StringAppend. The worker is blocked in its Invoke during this call, so no bytes are added
    ''' between the append and the clear.
    ''' </summary>
    Private Sub SetText(text As String)

        UpdateIsBusy = True
        'check if the control is busy
        'is the caller in a different thread from the UI?
        If (rtfTerminal.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetText)
            Invoke(d, New Object() {text})
        Else

            rtfTerminal.AppendText(text)

        End If


        'clean
        StringAppend = ""
        UpdateIsBusy = False
        ' Passing False scrolls without taking focus, so typing in the packet box is not
        ' interrupted by incoming data.
        ScrollDown(False)

    End Sub

    ''' <summary>
    ''' Runs on the UI thread while the worker waits in Invoke. If it disconnects, rxContinue is
    ''' already False when the worker resumes, so the loop ends after this pass.
    ''' </summary>
    Private Sub SerialDataError()
        rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalErrorColor)

        rtfTerminal.AppendText(vbNewLine & "RX ERROR!" & vbNewLine)
        rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalForeColor)
        If MySettings.DisconnectOnRXError Then
            Disconnect()
        End If
        ' The error is shown once; the receive loop goes on with its next read.
        rxError = False
    End Sub

    ''' <summary>
    ''' Always disconnects; the worker returns right after this Invoke completes.
    ''' </summary>
    Private Sub SerialCriticalError()
        rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalErrorColor)
        rtfTerminal.AppendText(vbNewLine & "CRITICAL ERROR!")
        rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalForeColor)
        Disconnect()
    End Sub

#End Region

#Region "keypress or keydown on rtfbox or txtbox"

    ''' <summary>
    ''' Enter and Backspace are sent as bytes 13 and 8. SuppressKeyPress keeps KeyPress from sending
    ''' them again and stops the box from editing its text. Delete may purge the terminal. End
    ''' scrolls down with focus, and Home is swallowed so the caret stays put.
    ''' </summary>
    Private Sub rtfTerminal_KeyDown(sender As Object, e As KeyEventArgs) Handles rtfTerminal.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter
                e.SuppressKeyPress = True
                TransmitPressedChar(13)

            Case Keys.Back
                e.SuppressKeyPress = True
                TransmitPressedChar(8)

            Case Keys.Delete
                e.SuppressKeyPress = True
                If MySettings.PurgeTerminalOnDeleteKey Then PurgeTerminal()

            Case Keys.End
                e.SuppressKeyPress = True
                ScrollDown()

            Case Keys.Home
                e.SuppressKeyPress = True

        End Select
    End Sub

    Private Sub rtfTerminal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles rtfTerminal.KeyPress
        ' Marking the key handled keeps the terminal read-only to typing; it shows only received
        ' data and echoes.
        e.Handled = True

        TransmitPressedChar(Asc(e.KeyChar))


    End Sub

    ''' <summary>
    ''' Does nothing while the port is closed. With echo on, the byte is appended directly in the
    ''' echo color in the current visualization; it skips StringAppend and does not count toward
    ''' wrapping. Exactly one byte is then written. Writes wait without limit, because Connect sets
    ''' an infinite WriteTimeout.
    ''' </summary>
    Private Sub TransmitPressedChar(s As Byte)
        If SerialPort.IsOpen Then

            If MySettings.echo Then

                rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalEchoColor)
                If MySettings.visualization = "ASC" Then
                    rtfTerminal.AppendText(Chr(s))
                ElseIf MySettings.visualization = "HEX" Then
                    rtfTerminal.AppendText(Byte2HEX(s))
                ElseIf MySettings.visualization = "DEC" Then
                    rtfTerminal.AppendText(s.ToString("D3") & MySettings.HexDecSpacer)
                End If

                rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalForeColor)

            End If
            Dim Txbuff(1) As Byte
            Txbuff(0) = s
            Txbuff(1) = 0
            SerialPort.Write(Txbuff, 0, 1)
        End If

    End Sub


#End Region

#Region "SETTINGS"

    ''' <summary>
    ''' The loop ends through rxContinue; DoWork never reads CancellationPending. Any exception from
    ''' CancelAsync, which is raised when the worker does not support cancellation, is ignored.
    ''' </summary>
    Private Sub StopSerialReceive()
        rxContinue = False

        Try
            bgDataReceive.CancelAsync()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' The serial values saved are taken from the SerialPort object's current properties; the
    ''' display and packet options come from MySettings and the form's controls.
    ''' </summary>
    Private Sub SaveSettings(Optional fileName As String = lastSettingsFile)
        MySettings.baudrate = SerialPort.BaudRate
        MySettings.comport = SerialPort.PortName
        MySettings.databits = SerialPort.DataBits
        MySettings.handshake = SerialPort.Handshake
        MySettings.parity = SerialPort.Parity
        MySettings.readbuffersize = SerialPort.ReadBufferSize
        MySettings.readtimeout = SerialPort.ReadTimeout
        MySettings.stopbits = SerialPort.StopBits
        MySettings.writebuffersize = SerialPort.WriteBufferSize
        MySettings.writetimeout = SerialPort.WriteTimeout

        MySettings.appendCR = chkAppendCR.Checked
        MySettings.appendLF = chkAppendLF.Checked
        Try
            ' A wrap length that is not a number leaves the previous WrapAfter unchanged.
            MySettings.WrapAfter = CInt(txtWrapAfter.Text)
        Catch ex As Exception

        End Try

        Try
            MySettings.Save(fileName)
        Catch ex As Exception
            'should never happen
            MessageBox.Show("Cannot save settings", "error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads into a temporary object and replaces MySettings only when Load returns one, so a
    ''' failed load keeps the current settings. Serial values go to both SerialPort and the matching
    ''' menu items. Toggles are then replayed through their click handlers.
    ''' </summary>
    Private Sub LoadSettings(Optional fileName As String = lastSettingsFile)
        Dim TempSettings As New settings()

        If Not System.IO.File.Exists(fileName) Then
            If fileName <> lastSettingsFile Then MessageBox.Show("File doesn't exists", "error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Else
            TempSettings = CType(MySettings.Load(fileName), settings)
            If TempSettings IsNot Nothing Then MySettings = TempSettings

        End If
        ' When the file is missing, TempSettings is still the new object, so this block runs with
        ' the unchanged MySettings. The port is selected only if it is in the current list.
        If TempSettings IsNot Nothing Then
            If cmbComPort.Items.Contains(MySettings.comport) Then
                SerialPort.PortName = MySettings.comport
                cmbComPort.SelectedItem = MySettings.comport
                cmbComPort.Text = MySettings.comport
            Else
                If fileName <> lastSettingsFile Then MessageBox.Show("COM port from settings file not found", "warning", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If


        SerialPort.BaudRate = MySettings.baudrate
        cmbBaudrate.SelectedItem = MySettings.baudrate
        cmbBaudrate.Text = MySettings.baudrate
        SerialPort.DataBits = MySettings.databits

        ' Checking a menu item raises its CheckedChanged handler, which unchecks the other items,
        ' updates the status text and writes the same value back to MySettings.
        If MySettings.databits = 8 Then
            mnuDataBits8.Checked = True
        ElseIf MySettings.databits = 7 Then
            mnuDataBits7.Checked = True
        ElseIf MySettings.databits = 6 Then
            mnuDataBits6.Checked = True
        ElseIf MySettings.databits = 5 Then
            mnuDataBits5.Checked = True
        ElseIf MySettings.databits = 4 Then
            mnuDataBits4.Checked = True
        End If

        SerialPort.Parity = MySettings.parity

        If MySettings.parity = Parity.Even Then
            mnuParityEven.Checked = True
        ElseIf MySettings.parity = Parity.Mark Then
            mnuParityMark.Checked = True
        ElseIf MySettings.parity = Parity.None Then
            mnuParityNone.Checked = True
        ElseIf MySettings.parity = Parity.Odd Then
            mnuParityOdd.Checked = True
        ElseIf MySettings.parity = Parity.Space Then
            mnuParitySpace.Checked = True
        End If

        SerialPort.StopBits = MySettings.stopbits

        If MySettings.stopbits = StopBits.None Then
            mnuStopBits0.Checked = True
        ElseIf MySettings.stopbits = StopBits.One Then
            mnuStopBits1.Checked = True
        ElseIf MySettings.stopbits = StopBits.OnePointFive Then
            mnuStopBits1_5.Checked = True
        ElseIf MySettings.stopbits = StopBits.Two Then
            mnuStopBits2.Checked = True
        End If


        SerialPort.Handshake = MySettings.handshake 'None

        If MySettings.handshake = Handshake.None Then
            mnuHSnone.Checked = True

        ElseIf MySettings.handshake = Handshake.RequestToSend Then
            mnuHSrts.Checked = True

        ElseIf MySettings.handshake = Handshake.RequestToSendXOnXOff Then
            mnuHSrtsxonxoff.Checked = True

        ElseIf MySettings.handshake = Handshake.XOnXOff Then
            mnuHSxonxoff.Checked = True
        End If

        ' Connect later overwrites both buffer sizes with its own fixed values.
        SerialPort.ReadBufferSize = MySettings.readbuffersize
        SerialPort.ReadTimeout = MySettings.readtimeout
        SerialPort.WriteBufferSize = MySettings.writebuffersize
        SerialPort.WriteTimeout = MySettings.writetimeout

        'ignore value if below 1, set to default
        If MySettings.WrapAfter < 1 Then MySettings.WrapAfter = Default_WrapAfter
        txtWrapAfter.Text = MySettings.WrapAfter.ToString

        ' Each flag is inverted and the button is then clicked; the handler inverts it back and
        ' updates the UI. Example: a loaded echo of True becomes False, and the click sets it to
        ' True and shows ON.
        MySettings.echo = Not MySettings.echo
        btnEcho.PerformClick()

        MySettings.Wrap = Not MySettings.Wrap
        btnWrap.PerformClick()

        MySettings.parseurl = Not MySettings.parseurl
        btnParseUrls.PerformClick()

        MySettings.ShowNonPrintable = Not MySettings.ShowNonPrintable
        btnShowNonPrintable.PerformClick()

        ' A mode button whose mode is already active does nothing, so no banner appears when the
        ' loaded mode matches the current one. An unknown value falls back to ASCII.
        Select Case MySettings.visualization
            Case "ASC"
                btnModeAscii.PerformClick()

            Case "HEX"
                btnModeHex.PerformClick()

            Case "DEC"
                btnModeDec.PerformClick()

            Case Else
                btnModeAscii.PerformClick()

        End Select

        ' The send buttons only set packetmode and their highlight; an unknown value falls back to
        ' ASC.
        Select Case MySettings.packetmode
            Case "ASC"
                btnSendASC.PerformClick()
            Case "HEX"
                btnSendHEX.PerformClick()
            Case "DEC"
                btnSendDEC.PerformClick()
            Case Else
                btnSendASC.PerformClick()
        End Select
        chkAppendCR.Checked = MySettings.appendCR
        chkAppendLF.Checked = MySettings.appendLF
    End Sub
#End Region

#Region "Sub Menu File"

    Private Sub rtfMenuCopy_Click()
        ' Clipboard.SetText throws on an empty string, so an empty selection returns first.
        If rtfTerminal.SelectedText.Length = 0 Then Return

        Clipboard.SetText(rtfTerminal.SelectedText)

    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub btnErase_Click(sender As Object, e As EventArgs) Handles btnErase.Click
        PurgeTerminal()

    End Sub

    ''' <summary>
    ''' Refuses an empty terminal. Saving uses the Text property, so the colors of echo, system and
    ''' error text are not kept.
    ''' </summary>
    Private Sub mnuSaveWindow_Click(sender As Object, e As EventArgs) Handles mnuSaveWindow.Click


        If rtfTerminal.TextLength = 0 Then
            MessageBox.Show("Are you kidding me?", "empty terminal", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        SFD.Title = "Save terminal content"
        SFD.DefaultExt = "txt"
        SFD.Filter = "Text files *.txt|*.txt"
        SFD.FileName = My.Application.Info.ProductName & ".txt"
        SFD.OverwritePrompt = True

        If SFD.ShowDialog() = DialogResult.OK Then
            System.IO.File.WriteAllText(SFD.FileName, rtfTerminal.Text)
        End If

    End Sub
    Private Sub mnuLoadSettings_Click(sender As Object, e As EventArgs) Handles mnuLoadSettings.Click

        OFD.Title = "Load settings"
        ' The filter is built from the dialog's DefaultExt, which is not set in this method.
        OFD.Filter = My.Application.Info.ProductName & " files *." & OFD.DefaultExt & "|*." & OFD.DefaultExt

        If OFD.ShowDialog() = DialogResult.OK Then
            LoadSettings(OFD.FileName)
        End If

    End Sub

    ''' <summary>
    ''' SFD is shared with the terminal-save command, so every property it uses is set again here.
    ''' </summary>
    Private Sub mnuSaveSettings_Click(sender As Object, e As EventArgs) Handles mnuSaveSettings.Click
        SFD.Title = "Save configuration"
        SFD.DefaultExt = "zt"
        SFD.FileName = ""
        SFD.Filter = My.Application.Info.ProductName & " configuration files *." & SFD.DefaultExt & "|*." & SFD.DefaultExt
        SFD.OverwritePrompt = True
        If SFD.ShowDialog = DialogResult.OK Then
            SaveSettings(SFD.FileName)
        End If

    End Sub

#End Region

#Region "mode functions"

    ''' <summary>
    ''' Sets the visualization string the worker reads for each byte. It resets the wrap count,
    ''' prints a banner in the system color and sets JustChangedVisualizazion. It also re-enables
    ''' the non-printable button and restores that button's highlight from the flag.
    ''' </summary>
    Private Sub btnModeAscii_Click(sender As Object, e As EventArgs) Handles btnModeAscii.Click
        If Mode <> TerminalMode.asc Then

            Mode = TerminalMode.asc
            btnModeAscii.BackColor = Color.Lime
            btnModeHex.BackColor = Color.Transparent
            btnModeDec.BackColor = Color.Transparent
            rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalSystemColor)
            rtfTerminal.AppendText(vbNewLine & "[ASCII visualization]" & vbNewLine)
            rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalForeColor)
            ssMode.Text = "ASC"
            MySettings.visualization = "ASC"
            BytesToWrap = 0
            btnShowNonPrintable.Enabled = True
            If MySettings.ShowNonPrintable Then
                btnShowNonPrintable.BackColor = Color.GreenYellow
            Else
                btnShowNonPrintable.BackColor = Color.Transparent
            End If
            JustChangedVisualizazion = True
        End If
    End Sub

    Private Sub btnShowNonPrintable_Click(sender As Object, e As EventArgs) Handles btnShowNonPrintable.Click

        ' The worker reads this flag for each byte, so toggling it changes output from the next
        ' received byte.
        MySettings.ShowNonPrintable = Not MySettings.ShowNonPrintable
        If MySettings.ShowNonPrintable Then
            btnShowNonPrintable.BackColor = Color.GreenYellow
        Else
            btnShowNonPrintable.BackColor = Color.Transparent
        End If


    End Sub
    ''' <summary>
    ''' The non-printable button is disabled here because the flag only affects the ASCII branch of
    ''' the receive loop.
    ''' </summary>
    Private Sub btnModeHex_Click(sender As Object, e As EventArgs) Handles btnModeHex.Click

        If Mode <> TerminalMode.hex Then
            Mode = TerminalMode.hex
            btnModeHex.BackColor = Color.Lime
            btnModeAscii.BackColor = Color.Transparent
            btnModeDec.BackColor = Color.Transparent
            rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalSystemColor)
            rtfTerminal.AppendText(vbNewLine & "[HEX visualization]" & vbNewLine)
            rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalForeColor)
            ssMode.Text = "HEX"
            MySettings.visualization = "HEX"
            BytesToWrap = 0
            btnShowNonPrintable.Enabled = False
            btnShowNonPrintable.BackColor = Color.Transparent
            JustChangedVisualizazion = True
        End If
    End Sub
    Private Sub btnModeDec_Click(sender As Object, e As EventArgs) Handles btnModeDec.Click
        If Mode <> TerminalMode.dec Then
            Mode = TerminalMode.dec
            btnModeDec.BackColor = Color.Lime
            btnModeAscii.BackColor = Color.Transparent
            btnModeHex.BackColor = Color.Transparent
            rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalSystemColor)
            rtfTerminal.AppendText(vbNewLine & "[DECIMAL visualization]" & vbNewLine)
            rtfTerminal.SelectionColor = Color.FromArgb(MySettings.TerminalForeColor)
            ssMode.Text = "DEC"
            MySettings.visualization = "DEC"
            BytesToWrap = 0
            btnShowNonPrintable.Enabled = False
            btnShowNonPrintable.BackColor = Color.Transparent
            JustChangedVisualizazion = True
        End If
    End Sub
    ''' <summary>
    ''' Tells Text2HEX and Text2DEC whether the spacer goes before or after each value.
    ''' </summary>
    Private Enum SeparatorLocation As Byte
        before = 0
        after = 1
    End Enum
#End Region

#Region "COM menu"

    ''' <summary>
    ''' The handshake items act as a radio group: each handler unchecks the others, and the If keeps
    ''' an unchecked item from doing anything. The value reaches the port only at the next Connect.
    ''' </summary>
    Private Sub mnuHSnone_CheckedChanged(sender As Object, e As EventArgs) Handles mnuHSnone.CheckedChanged
        If mnuHSnone.Checked Then
            mnuHSrtsxonxoff.Checked = False
            mnuHSrts.Checked = False
            mnuHSxonxoff.Checked = False
            ssHandshake.Text = "none"
            MySettings.handshake = Handshake.None
        End If
    End Sub

    Private Sub mnuHSrtsxonxoff_CheckedChanged(sender As Object, e As EventArgs) Handles mnuHSrtsxonxoff.CheckedChanged
        If mnuHSrtsxonxoff.Checked Then
            mnuHSnone.Checked = False
            mnuHSrts.Checked = False
            mnuHSxonxoff.Checked = False
            ssHandshake.Text = "RTS+XonXoff"
            MySettings.handshake = Handshake.RequestToSendXOnXOff

        End If
    End Sub

    Private Sub mnuHSrts_CheckedChanged(sender As Object, e As EventArgs) Handles mnuHSrts.CheckedChanged
        If mnuHSrts.Checked Then
            mnuHSnone.Checked = False
            mnuHSrtsxonxoff.Checked = False
            mnuHSxonxoff.Checked = False
            ssHandshake.Text = "RTS"
            MySettings.handshake = Handshake.RequestToSend
        End If
    End Sub

    Private Sub mnuHSxonxoff_CheckedChanged(sender As Object, e As EventArgs) Handles mnuHSxonxoff.CheckedChanged
        If mnuHSxonxoff.Checked Then
            mnuHSnone.Checked = False
            mnuHSrts.Checked = False
            mnuHSrtsxonxoff.Checked = False
            ssHandshake.Text = "XonXoff"
            MySettings.handshake = Handshake.XOnXOff
        End If
    End Sub
    ''' <summary>
    ''' Parity items use the same radio-group pattern; the status text and MySettings follow the
    ''' checked item.
    ''' </summary>
    Private Sub mnuParityEven_CheckedChanged(sender As Object, e As EventArgs) Handles mnuParityEven.CheckedChanged
        If mnuParityEven.Checked Then
            mnuParityOdd.Checked = False
            mnuParityNone.Checked = False
            mnuParityMark.Checked = False
            mnuParitySpace.Checked = False

            ssParity.Text = "even"
            MySettings.parity = Parity.Even
        End If
    End Sub

    Private Sub mnuParityNone_CheckedChanged(sender As Object, e As EventArgs) Handles mnuParityNone.CheckedChanged
        If mnuParityNone.Checked Then

            mnuParityOdd.Checked = False
            mnuParityEven.Checked = False
            mnuParityMark.Checked = False
            mnuParitySpace.Checked = False

            ssParity.Text = "none"
            MySettings.parity = Parity.None
        End If
    End Sub

    Private Sub mnuParityOdd_CheckedChanged(sender As Object, e As EventArgs) Handles mnuParityOdd.CheckedChanged
        If mnuParityOdd.Checked Then
            mnuParityNone.Checked = False
            mnuParityEven.Checked = False
            mnuParityMark.Checked = False
            mnuParitySpace.Checked = False

            ssParity.Text = "odd"
            MySettings.parity = Parity.Odd
        End If
    End Sub

    Private Sub mnuParityMark_CheckedChanged(sender As Object, e As EventArgs) Handles mnuParityMark.CheckedChanged
        If mnuParityMark.Checked Then
            mnuParityNone.Checked = False
            mnuParityEven.Checked = False
            mnuParityOdd.Checked = False
            mnuParitySpace.Checked = False

            ssParity.Text = "mark"
            MySettings.parity = Parity.Mark
        End If
    End Sub

    Private Sub mnuParitySpace_CheckedChanged(sender As Object, e As EventArgs) Handles mnuParitySpace.CheckedChanged
        If mnuParitySpace.Checked Then
            mnuParityNone.Checked = False
            mnuParityEven.Checked = False
            mnuParityMark.Checked = False
            mnuParityOdd.Checked = False

            ssParity.Text = "space"
            MySettings.parity = Parity.Space
        End If

    End Sub

    ''' <summary>
    ''' Data-bits items use the same pattern; the value is applied to SerialPort by Connect or
    ''' LoadSettings.
    ''' </summary>
    Private Sub mnuDataBits8_CheckedChanged(sender As Object, e As EventArgs) Handles mnuDataBits8.CheckedChanged
        If mnuDataBits8.Checked Then
            mnuDataBits7.Checked = False
            mnuDataBits6.Checked = False
            mnuDataBits5.Checked = False
            mnuDataBits4.Checked = False

            ssDataBits.Text = "8"
            MySettings.databits = 8
        End If
    End Sub

    Private Sub mnuDataBits7_CheckedChanged(sender As Object, e As EventArgs) Handles mnuDataBits7.CheckedChanged
        If mnuDataBits7.Checked Then
            mnuDataBits8.Checked = False
            mnuDataBits6.Checked = False
            mnuDataBits5.Checked = False
            mnuDataBits4.Checked = False

            ssDataBits.Text = "7"
            MySettings.databits = 7
        End If
    End Sub

    Private Sub mnuDataBits6_CheckedChanged(sender As Object, e As EventArgs) Handles mnuDataBits6.CheckedChanged
        If mnuDataBits6.Checked Then
            mnuDataBits8.Checked = False
            mnuDataBits7.Checked = False
            mnuDataBits5.Checked = False
            mnuDataBits4.Checked = False

            ssDataBits.Text = "6"
            MySettings.databits = 6
        End If
    End Sub

    Private Sub mnuDataBits5_CheckedChanged(sender As Object, e As EventArgs) Handles mnuDataBits5.CheckedChanged
        If mnuDataBits5.Checked Then
            mnuDataBits8.Checked = False
            mnuDataBits7.Checked = False
            mnuDataBits6.Checked = False
            mnuDataBits4.Checked = False

            ssDataBits.Text = "5"
            MySettings.databits = 5
        End If
    End Sub

    Private Sub mnuDataBits4_CheckedChanged(sender As Object, e As EventArgs) Handles mnuDataBits4.CheckedChanged
        If mnuDataBits4.Checked Then
            mnuDataBits8.Checked = False
            mnuDataBits7.Checked = False
            mnuDataBits6.Checked = False
            mnuDataBits5.Checked = False

            ssDataBits.Text = "4"
            MySettings.databits = 4
        End If
    End Sub

    ''' <summary>
    ''' Stop-bits items use the same pattern; the status bar shows the count as text.
    ''' </summary>
    Private Sub mnuStopBits0_CheckedChanged(sender As Object, e As EventArgs) Handles mnuStopBits0.CheckedChanged
        If mnuStopBits0.Checked Then
            mnuStopBits1.Checked = False
            mnuStopBits1_5.Checked = False
            mnuStopBits2.Checked = False

            ssStopBits.Text = "0"
            MySettings.stopbits = StopBits.None
        End If
    End Sub

    Private Sub mnuStopBits1_CheckedChanged(sender As Object, e As EventArgs) Handles mnuStopBits1.CheckedChanged
        If mnuStopBits1.Checked Then
            mnuStopBits0.Checked = False
            mnuStopBits1_5.Checked = False
            mnuStopBits2.Checked = False

            ssStopBits.Text = "1"
            MySettings.stopbits = StopBits.One
        End If
    End Sub

    Private Sub mnuStopBits1_5_CheckedChanged(sender As Object, e As EventArgs) Handles mnuStopBits1_5.CheckedChanged
        If mnuStopBits1_5.Checked Then
            mnuStopBits1.Checked = False
            mnuStopBits0.Checked = False
            mnuStopBits2.Checked = False

            ssStopBits.Text = "1.5"
            MySettings.stopbits = StopBits.OnePointFive
        End If
    End Sub

    Private Sub mnuStopBits2_CheckedChanged(sender As Object, e As EventArgs) Handles mnuStopBits2.CheckedChanged
        If mnuStopBits2.Checked Then
            mnuStopBits1.Checked = False
            mnuStopBits1_5.Checked = False
            mnuStopBits0.Checked = False

            ssStopBits.Text = "2"
            MySettings.stopbits = StopBits.Two
        End If
    End Sub


#End Region

#Region "stream functions (big routines)"

    ''' <summary>
    ''' Splits the byte into nibbles and maps 10 to 15 to "A" through "F". Example: 167 gives a high
    ''' nibble of 10 ("A") and a low nibble of 7, so the result is "A7" plus the spacer.
    ''' </summary>
    Private Function Byte2HEX(B As Byte) As String
        Dim highNibble, lowNibble As Byte
        Dim B2H As String = ""
        highNibble = (B And &HF0) >> 4
        If highNibble > 9 Then B2H = Chr(65 + highNibble - 10) Else B2H = highNibble.ToString

        lowNibble = B And &HF
        If lowNibble > 9 Then B2H = B2H & Chr(65 + lowNibble - 10) Else B2H = B2H & lowNibble.ToString
        B2H = B2H & MySettings.HexDecSpacer
        Return B2H
    End Function

    ''' <summary>
    ''' Turns each character's code into two hex digits, with the spacer before or after each value.
    ''' The spacer is dropped for the whole string when wrapping is on, the line count is 0 and the
    ''' spacer would lead, or right after a mode change. Example: "AB" with the spacer after gives
    ''' "41", spacer, "42", spacer. AscW codes above 255 produce more than two digits.
    ''' </summary>
    Private Function Text2HEX(st As String, Optional separatorLoc As SeparatorLocation = SeparatorLocation.before)

        Dim tmp = ""
        Dim writeSpacer As Boolean = True
        ' std, do not writestringseparator only if is start of screen or empty (purged)
        If BytesToWrap = 0 And separatorLoc = SeparatorLocation.before And MySettings.Wrap = True Then writeSpacer = False
        If JustChangedVisualizazion Then
            writeSpacer = False
            JustChangedVisualizazion = False
        End If

        For i = 0 To st.Length - 1
            If separatorLoc = SeparatorLocation.after Then
                tmp = tmp & AscW(st.Substring(i, 1)).ToString("X2")
                If writeSpacer = True Then tmp = tmp & MySettings.HexDecSpacer

            Else
                If writeSpacer = True Then tmp = tmp & MySettings.HexDecSpacer
                tmp = tmp & AscW(st.Substring(i, 1)).ToString("X2")

            End If

        Next
        Return tmp

    End Function

    ''' <summary>
    ''' Same spacer rules as Text2HEX, but it uses Asc (code page) and three decimal digits.
    ''' Example: "A" gives "065".
    ''' </summary>
    Private Function Text2DEC(st As String, Optional separatorLoc As SeparatorLocation = SeparatorLocation.before)

        Dim tmp = ""
        Dim writeSpacer As Boolean = True
        ' std, do not writestringseparator only if is start of screen or empty (purged)
        If BytesToWrap = 0 And separatorLoc = SeparatorLocation.before And MySettings.Wrap = True Then writeSpacer = False
        If JustChangedVisualizazion Then
            writeSpacer = False
            JustChangedVisualizazion = False
        End If

        For i = 0 To st.Length - 1
            If separatorLoc = SeparatorLocation.after Then
                tmp = tmp & Asc(st.Substring(i, 1)).ToString("D3")
                If writeSpacer = True Then tmp = tmp & MySettings.HexDecSpacer

            Else
                If writeSpacer = True Then tmp = tmp & MySettings.HexDecSpacer
                tmp = tmp & Asc(st.Substring(i, 1)).ToString("D3")

            End If

        Next


        Return tmp

    End Function

    ''' <summary>
    ''' Besides clearing the text, it resets the wrap count and drops the next separator, so output
    ''' starts cleanly at the top.
    ''' </summary>
    Private Sub PurgeTerminal()
        rtfTerminal.Text = ""
        BytesToWrap = 0
        JustChangedVisualizazion = True
    End Sub


#End Region

#Region "GUI: text visualization and automatic scroll"
    ''' <summary>
    ''' Keeps the digits 0 to 9 and passes codes 8 and 24 through unchanged; every other character
    ''' is replaced by the character with code 0.
    ''' </summary>
    Private Function TextBox_OnlyInteger(KeyC As Char) As Char
        Dim Kc As Integer = Asc(KeyC)

        If Kc < 48 And Kc <> 24 And Kc <> 8 Then
            Kc = 0

        ElseIf Kc > 57 Then  '48 è il codice di 0 in ascii e 57 è il codice di 9
            Kc = 0
        End If
        Return Chr(Kc)
    End Function

    ''' <summary>
    ''' Moves the caret to the end and scrolls to it. Focus moves to the terminal only when
    ''' ResetFocus is True and ScrollDisable is False.
    ''' </summary>
    Private Sub ScrollDown(Optional ResetFocus As Boolean = True)

        rtfTerminal.SelectionStart = rtfTerminal.TextLength
        rtfTerminal.ScrollToCaret()
        If ResetFocus And ScrollDisable = False Then
            rtfTerminal.Focus()
        End If

    End Sub

#End Region


#Region "Packet"

    ''' <summary>
    ''' On Enter, with an open port and some text, converts the packet to bytes and sends each one
    ''' through TransmitPressedChar, so echo applies per byte. In HEX and DEC modes, the first
    ''' separator found, in the order space, comma, dash, dot, percent, splits the values. Example:
    ''' HEX "0A,1B" gives bytes 10 and 27. Any bad value aborts the whole packet before anything is
    ''' sent.
    ''' </summary>
    Private Sub txtPacket_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPacket.KeyDown

        If SerialPort.IsOpen = False Then Return
        If txtPacket.TextLength = 0 Then Return
        If e.KeyCode <> Keys.Enter Then Return
        e.SuppressKeyPress = True

        Dim numbers() As String
        Dim txbytes() As Byte
        Dim packet_length As Integer = 0

        Dim packet As String = txtPacket.Text.Trim

        If MySettings.packetmode <> "ASC" Then
            'verifica separators (does not know which separator is used)
            Dim separator As String = ""

            If packet.Contains(" ") Then : separator = " "
            ElseIf packet.Contains(",") Then : separator = ","
            ElseIf packet.Contains("-") Then : separator = "-"
            ElseIf packet.Contains(".") Then : separator = "."
            ElseIf packet.Contains("%") Then : separator = "%"
            End If

            numbers = packet.Split(separator.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            packet_length = numbers.Length
            ' The array has one slot more than packet_length. packet_length is the number of bytes
            ' actually sent.
            ReDim txbytes(packet_length)
            If MySettings.packetmode = "HEX" Then
                For i = 0 To packet_length - 1
                    Try
                        ' Base 16 rejects non-hex text and values above FF. Either case shows the
                        ' message and sends nothing.
                        txbytes(i) = Convert.ToByte(numbers(i), 16)
                    Catch ex As Exception
                        MessageBox.Show("There are illegal chars for HEX entries", "illegal chars", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return

                    End Try
                Next

            ElseIf MySettings.packetmode = "DEC" Then
                For i = 0 To packet_length - 1
                    Try

                        txbytes(i) = Convert.ToByte(numbers(i), 10)

                    Catch ex As Exception

                        MessageBox.Show("There are illegal chars for DECIMAL entries", "illegal chars", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return

                    End Try

                Next
            End If


        Else 'ASC mode
            ' Each character is converted through the system code page; afterwards packet_length
            ' equals the character count.
            ReDim txbytes(packet.Length)
            Dim chars() As Char = packet.ToCharArray
            For i = 0 To chars.Length - 1
                Try
                    txbytes(i) = CByte(Asc(chars(i)))

                Catch ex As Exception
                    MessageBox.Show("Unknown Error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return
                End Try

            Next
            packet_length = txbytes.Length - 1
        End If

        ' Example: two bytes gives packet_length 2 and a three-slot array. CR raises packet_length
        ' to 3, grows the array to four slots and writes 13 into index 2; LF would then put 10
        ' into index 3.
        If chkAppendCR.Checked Then
            packet_length += 1
            ReDim Preserve txbytes(packet_length)
            txbytes(packet_length - 1) = 13
        End If
        If chkAppendLF.Checked Then
            packet_length += 1
            ReDim Preserve txbytes(packet_length)
            txbytes(packet_length - 1) = 10
        End If

        For i = 0 To packet_length - 1
            TransmitPressedChar(txbytes(i))

        Next

        If MySettings.PurgePacketTextBoxAfterEnter Then txtPacket.Text = ""
        ' Focus goes back to the terminal unless the option to stay in the packet box is set.
        ScrollDown(Not MySettings.ReturnOnPacketTextBoxAfterEnter)

    End Sub


#End Region

#Region "Wrap"
    Private Sub txtWrapAfter_KeyDown(sender As Object, e As KeyEventArgs) Handles txtWrapAfter.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            ' Moving focus away triggers txtWrapAfter_LostFocus, which validates the value.
            rtfTerminal.Focus()
        End If
    End Sub

    Private Sub txtWrapAfter_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtWrapAfter.KeyPress
        e.KeyChar = TextBox_OnlyInteger(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Accepts only a numeric value of at least 1; anything else restores the previous WrapAfter.
    ''' The box is then rewritten with the value actually kept.
    ''' </summary>
    Private Sub txtWrapAfter_LostFocus(sender As Object, e As EventArgs) Handles txtWrapAfter.LostFocus
        Dim tmpWrapAfterValue As Integer = 0
        If IsNumeric(txtWrapAfter.Text) And txtWrapAfter.TextLength Then
            'perform number confirmation
            tmpWrapAfterValue = CInt(txtWrapAfter.Text)
            'at least 1 byte is needed
            If tmpWrapAfterValue < 1 Then tmpWrapAfterValue = MySettings.WrapAfter
        Else
            tmpWrapAfterValue = MySettings.WrapAfter

        End If
        MySettings.WrapAfter = tmpWrapAfterValue

        txtWrapAfter.Text = MySettings.WrapAfter.ToString()
    End Sub

#End Region

#Region "Purge (timered)"
    ''' <summary>
    ''' Once the text reaches max_bytes, it keeps the text from about the midpoint onward, so the
    ''' newest output stays visible. Any error is ignored, leaving the text unchanged.
    ''' </summary>
    Private Sub timerPurge_Tick(sender As Object, e As EventArgs) Handles timerPurge.Tick
        Dim l As UInt32 = rtfTerminal.TextLength
        Dim n As Integer
        If l >= max_bytes Then

            n = (l / 2)

            Try
                rtfTerminal.Text = Mid(rtfTerminal.Text, n, l - n)
            Catch ex As Exception

            End Try

        End If
    End Sub

#End Region

#Region "Send ascii, hex and dec"
    ''' <summary>
    ''' Toggles wrapping and enables the length box only while wrapping is on. Either way it resets
    ''' the count, drops the next separator and starts a new line, so counting begins at a fresh
    ''' line.
    ''' </summary>
    Private Sub btnWrap_Click(sender As Object, e As EventArgs) Handles btnWrap.Click
        If MySettings.Wrap Then

            txtWrapAfter.Enabled = False
            MySettings.Wrap = False
            ssWrap.Visible = False
            btnWrap.BackColor = Color.Transparent

        Else

            txtWrapAfter.Enabled = True
            MySettings.Wrap = True
            ssWrap.Visible = True
            btnWrap.BackColor = Color.Lime

        End If
        BytesToWrap = 0
        JustChangedVisualizazion = True
        rtfTerminal.AppendText(vbNewLine)
    End Sub

    Private Sub btnSendASC_Click(sender As Object, e As EventArgs) Handles btnSendASC.Click
        btnSendASC.BackColor = Color.Yellow
        btnSendDEC.BackColor = Color.Transparent
        btnSendHEX.BackColor = Color.Transparent
        MySettings.packetmode = "ASC"
    End Sub

    Private Sub btnSendHEX_Click(sender As Object, e As EventArgs) Handles btnSendHEX.Click
        btnSendASC.BackColor = Color.Transparent
        btnSendDEC.BackColor = Color.Transparent
        btnSendHEX.BackColor = Color.Yellow
        MySettings.packetmode = "HEX"
    End Sub

    Private Sub btnSendDEC_Click(sender As Object, e As EventArgs) Handles btnSendDEC.Click
        btnSendASC.BackColor = Color.Transparent
        btnSendDEC.BackColor = Color.Yellow
        btnSendHEX.BackColor = Color.Transparent
        MySettings.packetmode = "DEC"
    End Sub

#End Region

#Region "Echo"

    ''' <summary>
    ''' Only flips the echo flag and its indicators; TransmitPressedChar reads the flag on every
    ''' byte it sends.
    ''' </summary>
    Private Sub btnEcho_Click(sender As Object, e As EventArgs) Handles btnEcho.Click
        ' ui updates

        If MySettings.echo Then
            'disable echo
            ssEcho.Text = "OFF"
            ssEcho.ToolTipText = "Echo is OFF"
            btnEcho.BackColor = Color.Transparent
            MySettings.echo = False

        Else
            'enable echo
            ssEcho.Text = "ON"
            ssEcho.ToolTipText = "Echo is ON"
            btnEcho.BackColor = Color.Lime
            MySettings.echo = True

        End If

    End Sub

    ''' <summary>
    ''' DetectUrls decides whether link text is turned into links at all, and so whether
    ''' rtfTerminal_LinkClicked can be raised.
    ''' </summary>
    Private Sub btnParseUrls_Click(sender As Object, e As EventArgs) Handles btnParseUrls.Click
        If MySettings.parseurl Then
            rtfTerminal.DetectUrls = False
            MySettings.parseurl = False
            btnParseUrls.BackColor = Color.Transparent
            ssParseUrls.Visible = False
        Else
            rtfTerminal.DetectUrls = True
            MySettings.parseurl = True
            btnParseUrls.BackColor = Color.Lime
            ssParseUrls.Visible = True
        End If
    End Sub
#End Region

End Class
