Imports System.IO.Ports

''' <summary>
''' The port list, COM Settings, connecting and disconnecting on the stand-in port.
''' </summary>
Public Class PortTests

    <Fact>
    Public Sub ConnectTypeReceiveDisconnectAndConnectAgain()
        Dim frm As frmMain = StartForm()
        Connect(frm)
        ' Or makes any one control still enabled fail, so while connected the port, baud rate, COM
        ' Settings and Refresh must all be locked.
        Assert.False(frm.cmbComPort.Enabled Or frm.cmbBaudrate.Enabled Or frm.mnuComSettings.Enabled Or frm.btnRefresh.Enabled)
        Assert.Equal("Disconnect", frm.btnConnect.Text)
        TypeText(frm.rtfTerminal, "Hello")
        Press(frm.rtfTerminal, Keys.Enter)
        ' The loopback sends every byte back, so the typed text returns, and Enter returns as byte
        ' 13, shown in the ASCII view as {{13}}.
        Expect(frm, "Hello{{13}}")

        frm.btnConnect.PerformClick()
        Assert.False(frm.SerialPort.IsOpen)
        Assert.True(frm.cmbComPort.Enabled And frm.cmbBaudrate.Enabled And frm.mnuComSettings.Enabled And frm.btnRefresh.Enabled)
        Assert.Equal("Connect", frm.btnConnect.Text)
        ' Lets pending messages run before the port is opened again.
        Pump()

        Connect(frm)
        TypeText(frm.rtfTerminal, "Hi")
        Press(frm.rtfTerminal, Keys.Enter)
        Expect(frm, "Hi{{13}}")
        frm.Close()
    End Sub

    <Fact>
    Public Sub PortListShowsSystemPortsFirstSelectedAndRefreshFollowsThem()
        Dim frm As frmMain = StartForm()
        ' The list must match the system's port names in the same order, with the first one
        ' selected.
        Assert.Equal(My.Computer.Ports.SerialPortNames.ToArray(), frm.cmbComPort.Items.Cast(Of String).ToArray())
        Assert.Equal(frm.cmbComPort.Items(0), frm.cmbComPort.SelectedItem)

        ' Loopback starts a second device and checks its port file exists; Refresh must list it,
        ' and after stop it must drop it again.
        Loopback("/dev/ttyUSB8")
        frm.btnRefresh.PerformClick()
        Assert.Contains("/dev/ttyUSB8", frm.cmbComPort.Items.Cast(Of String))
        Loopback("/dev/ttyUSB8", "stop")
        frm.btnRefresh.PerformClick()
        Assert.DoesNotContain("/dev/ttyUSB8", frm.cmbComPort.Items.Cast(Of String))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ConnectToPortThatLeftWarnsAndRefreshesList()
        Dim frm As frmMain = StartForm()
        Loopback("/dev/ttyUSB8")
        frm.btnRefresh.PerformClick()
        frm.cmbComPort.SelectedItem = "/dev/ttyUSB8"
        ' The device leaves after being selected but before Connect, so opening fails: the form
        ' must show 'error', stay closed, and remove the port from its list.
        Loopback("/dev/ttyUSB8", "stop")
        Dim seen = Answer("error")
        frm.btnConnect.PerformClick()
        Assert.True(seen())
        Assert.False(frm.SerialPort.IsOpen)
        Assert.DoesNotContain("/dev/ttyUSB8", frm.cmbComPort.Items.Cast(Of String))
        frm.Close()
    End Sub

    <Fact>
    Public Sub ComSettingsCheckOneAtATimeShowInStatusAndOpenThePort()
        Dim frm As frmMain = StartForm()
        ' Each group acts as a set of radio items: checking one unchecks the others in its group,
        ' and the status bar follows.
        frm.mnuParityEven.PerformClick()
        frm.mnuDataBits7.PerformClick()
        frm.mnuStopBits2.PerformClick()
        Assert.False(frm.mnuParityNone.Checked Or frm.mnuDataBits8.Checked Or frm.mnuStopBits1.Checked)
        Assert.Equal({"even", "7", "2"}, {frm.ssParity.Text, frm.ssDataBits.Text, frm.ssStopBits.Text})
        frm.mnuParityOdd.PerformClick()
        Assert.False(frm.mnuParityEven.Checked)
        Assert.Equal("odd", frm.ssParity.Text)
        Assert.True(frm.mnuHSnone.Checked)
        Assert.False(frm.mnuHSrts.Enabled Or frm.mnuHSxonxoff.Enabled Or frm.mnuHSrtsxonxoff.Enabled)

        ' Connect copies the checked menu values onto SerialPort, so odd parity, 7 data bits, two
        ' stop bits and no handshake are expected there.
        Connect(frm)
        Assert.Equal(Parity.Odd, frm.SerialPort.Parity)
        Assert.Equal(7, frm.SerialPort.DataBits)
        Assert.Equal(StopBits.Two, frm.SerialPort.StopBits)
        Assert.Equal(Handshake.None, frm.SerialPort.Handshake)
        frm.Close()
    End Sub

    <Fact>
    Public Sub DeviceGoneShowsRxErrorAndDisconnects()
        ' The device starts before the form, so its port is already listed when the form starts.
        Loopback("/dev/ttyUSB9")
        Dim frm As frmMain = StartForm()
        frm.cmbComPort.SelectedItem = "/dev/ttyUSB9"
        frm.btnConnect.PerformClick()
        Assert.True(frm.SerialPort.IsOpen)
        ' Stopping the device under an open port makes reads fail; with settings from a new folder
        ' the form must show RX ERROR! and then disconnect.
        Loopback("/dev/ttyUSB9", "stop")
        Expect(frm, "RX ERROR!")
        ' The disconnect can follow the message, so this waits until the button reads Connect
        ' again.
        Pump(Function() frm.btnConnect.Text = "Connect")
        Assert.False(frm.SerialPort.IsOpen)
        Assert.True(frm.cmbComPort.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub SingleRxErrorWithDisconnectOffShowsOnceAndReceivingGoesOn()
        Dim folder As String = EnterNewFolder()
        ' Writing last.zt into the new folder before the form starts is how DisconnectOnRXError
        ' reaches the form as False.
        Call New settings With {.DisconnectOnRXError = False}.Save("last.zt")
        Dim frm As frmMain = StartForm(folder)
        Connect(frm)
        ' One failed read, as the receive loop records it.
        GetType(frmMain).GetField("rxError", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(frm, True)
        ' Typed text still goes out and returns after the error, so receiving has gone on.
        TypeText(frm.rtfTerminal, "ok")
        Expect(frm, "ok")
        ' Equal first and last positions mean the message appears no more than once; the next
        ' check proves it appears at all.
        Assert.Equal(frm.rtfTerminal.Text.IndexOf("RX ERROR!"), frm.rtfTerminal.Text.LastIndexOf("RX ERROR!"))
        Assert.Contains("RX ERROR!", frm.rtfTerminal.Text)
        Assert.True(frm.SerialPort.IsOpen)
        frm.Close()
    End Sub

End Class
