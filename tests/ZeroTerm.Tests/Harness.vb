Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts frmMain as the program does, in a folder of its own, and plays the user's part: keys,
''' dialogs and the stand-in serial port (stubs/serial-loopback.sh, started by the test command).
''' </summary>
Module Harness
    Public ReadOnly PortName As String = If(Environment.GetEnvironmentVariable("ZT_PORT"), "/dev/ttyUSB0")

    ''' <summary>
    ''' Makes a new empty folder the working folder, so last.zt starts absent, and returns it.
    ''' </summary>
    Function EnterNewFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "zt" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        Return folder
    End Function

    ''' <summary>
    ''' Shows a new frmMain in the given working folder, or in a new empty one.
    ''' </summary>
    Function StartForm(Optional folder As String = Nothing) As frmMain
        If folder Is Nothing Then EnterNewFolder() Else Environment.CurrentDirectory = folder
        Dim frm As New frmMain()
        frm.Show()
        Pump()
        Return frm
    End Function

    ''' <summary>
    ''' Selects the stand-in port and connects to it.
    ''' </summary>
    Sub Connect(frm As frmMain)
        frm.cmbComPort.SelectedItem = PortName
        frm.btnConnect.PerformClick()
        Assert.True(frm.SerialPort.IsOpen, "the stand-in port " & PortName & " did not open")
    End Sub

    ''' <summary>
    ''' Processes the form's messages until cond holds (5 s at most), or for 200 ms with no cond.
    ''' </summary>
    Function Pump(Optional cond As Func(Of Boolean) = Nothing) As Boolean
        Dim until As Date = Now.AddMilliseconds(If(cond Is Nothing, 200, 5000))
        Do
            Application.DoEvents()
            If cond IsNot Nothing AndAlso cond() Then Return True
            Threading.Thread.Sleep(10)
        Loop While Now < until
        Return cond Is Nothing
    End Function

    ''' <summary>
    ''' Waits until the terminal shows expected, and fails with the text it holds if it does not.
    ''' </summary>
    Sub Expect(frm As frmMain, expected As String)
        Pump(Function() frm.rtfTerminal.Text.Contains(expected))
        Assert.Contains(expected, frm.rtfTerminal.Text)
    End Sub

    ''' <summary>
    ''' Raises target's KeyDown as a key pressed on it does.
    ''' </summary>
    Sub Press(target As Control, key As Keys)
        Raise(target, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Raises target's KeyPress for each character, as typing does; returns the last KeyChar left.
    ''' </summary>
    Function TypeText(target As Control, text As String) As Char
        Dim e As KeyPressEventArgs = Nothing
        For Each c As Char In text
            e = New KeyPressEventArgs(c)
            Raise(target, "OnKeyPress", e)
        Next
        Return e.KeyChar
    End Function

    ''' <summary>
    ''' Types text in the packet box and presses Enter there.
    ''' </summary>
    Sub SendPacket(frm As frmMain, text As String)
        frm.txtPacket.Text = text
        Press(frm.txtPacket.TextBox, Keys.Enter)
    End Sub

    Sub Raise(target As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' Answers the next dialog titled caption from a timer that runs in its modal loop: act gets
    ''' the dialog, or the dialog is closed. The returned function tells whether it was seen.
    ''' </summary>
    Function Answer(caption As String, Optional act As Action(Of Form) = Nothing) As Func(Of Boolean)
        Dim seen As Boolean = False
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Text = caption AndAlso f.Visible)
                               If dialog Is Nothing Then Return
                               t.Stop()
                               seen = True
                               If act Is Nothing Then dialog.Close() Else act(dialog)
                           End Sub
        t.Start()
        Return Function() seen
    End Function

    ''' <summary>
    ''' Answers the next file dialog titled caption with path, as typing it and pressing Save or
    ''' Open does.
    ''' </summary>
    Function AnswerFile(caption As String, path As String) As Func(Of Boolean)
        Return Answer(caption, Sub(dialog)
                                   Dim all As Control() = dialog.Controls.Cast(Of Control).ToArray()
                                   all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                                   all.OfType(Of Button).First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
                               End Sub)
    End Function

    ''' <summary>
    ''' Runs the stand-in device script for another port name, to start or stop a second device.
    ''' </summary>
    Sub Loopback(port As String, Optional command As String = "")
        Dim script As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "serial-loopback.sh")
        Dim info As New ProcessStartInfo("bash", """" & script & """ " & command) With {.UseShellExecute = False}
        info.EnvironmentVariables("ZT_PORT") = port
        Process.Start(info).WaitForExit()
        Assert.Equal(command <> "stop", IO.File.Exists(port))
    End Sub
End Module
