''' <summary>
''' The terminal on the stand-in loopback port: receive views, wrap, typing and echo, packets
''' and purge. Every byte sent comes back and shows as received.
''' </summary>
Public Class TerminalTests

    <Fact>
    Public Sub ReceiveViewsAscWithAndWithoutShowHexAndDecWithMarkers()
        Dim frm As frmMain = StartForm()
        Connect(frm)
        ' In DEC send mode the packet is decimal byte values separated by spaces.
        frm.btnSendDEC.PerformClick()
        SendPacket(frm, "9 0 65 13 10 66")
        ' The ASCII view shows 9, 13 and 10 as {{n}} markers, with CR and LF also written after
        ' their markers; byte 0 shows nothing, so 65 follows {{9}} directly.
        Expect(frm, "{{9}}A{{13}}" & vbCr & "{{10}}" & vbLf & "B")
        ' With non-printable display switched, tab 9 arrives as a real tab with no marker.
        frm.btnShowNonPrintable.PerformClick()
        SendPacket(frm, "9 67")
        Expect(frm, "B" & vbTab & "C")

        frm.btnModeHex.PerformClick()
        ' A second HEX click must not add a second header; the single-header check at the end
        ' proves it.
        frm.btnModeHex.PerformClick()
        ' Byte 0 is absent from the hex view too: 72 and 10 show as 48 0A.
        SendPacket(frm, "0 72 10")
        Expect(frm, "C" & vbNewLine & "[HEX visualization]" & vbNewLine & "48 0A ")
        frm.btnModeDec.PerformClick()
        ' The DEC view pads each byte to three digits, so 7 shows as 007, and byte 0 is again left
        ' out.
        SendPacket(frm, "7 0 255")
        Expect(frm, "0A " & vbNewLine & "[DECIMAL visualization]" & vbNewLine & "007 255 ")
        frm.btnModeAscii.PerformClick()
        ' Switching back to ASCII adds its header even with no new data.
        Expect(frm, "255 " & vbNewLine & "[ASCII visualization]" & vbNewLine)
        Assert.Equal("ASC", frm.ssMode.Text)
        Assert.Single(frm.rtfTerminal.Lines, Function(line) line.Contains("[HEX visualization]"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub WrapAfterCountBreaksReceivedLinesAndCountBoxKeepsAValidNumber()
        Dim frm As frmMain = StartForm()
        Connect(frm)
        Assert.False(frm.txtWrapAfter.Enabled)
        frm.btnWrap.PerformClick()
        Assert.True(frm.txtWrapAfter.Enabled And frm.ssWrap.Visible)
        ' A non-digit is answered by setting KeyChar to character 0, so x is refused, while a
        ' digit comes back unchanged.
        Assert.Equal(ChrW(0), TypeText(frm.txtWrapAfter.TextBox, "x"))
        Assert.Equal("3"c, TypeText(frm.txtWrapAfter.TextBox, "3"))
        SetWrapAfter(frm, "3")
        SendPacket(frm, "ABCDEFG")
        ' Count 3 breaks the 7 received characters into lines of 3, 3 and 1.
        Expect(frm, "ABC" & vbNewLine & "DEF" & vbNewLine & "G")

        ' An empty or zero count on leaving the box brings back the last valid count, 3.
        For Each entry As String In {"", "0"}
            SetWrapAfter(frm, entry)
            Assert.Equal("3", frm.txtWrapAfter.Text)
        Next
        frm.btnWrap.PerformClick()
        Assert.False(frm.txtWrapAfter.Enabled Or frm.ssWrap.Visible)
        frm.Close()
    End Sub

    <Fact>
    Public Sub TypingSendsEachKeyAndEchoShowsItInTheView()
        Dim frm As frmMain = StartForm()
        frm.btnEcho.PerformClick()
        Assert.Equal("ON", frm.ssEcho.Text)
        Dim before As String = frm.rtfTerminal.Text
        TypeText(frm.rtfTerminal, "x")
        ' With echo on but no port open, typing adds nothing to the view.
        Assert.Equal(before, frm.rtfTerminal.Text)
        frm.btnEcho.PerformClick()
        Assert.Equal("OFF", frm.ssEcho.Text)

        Connect(frm)
        frm.btnModeHex.PerformClick()
        TypeText(frm.rtfTerminal, "A")
        Press(frm.rtfTerminal, Keys.Enter)
        Press(frm.rtfTerminal, Keys.Back)
        ' A is 41, and Enter and Backspace go out as 0D and 08.
        Expect(frm, "[HEX visualization]" & vbNewLine & "41 0D 08 ")
        frm.btnEcho.PerformClick()
        TypeText(frm.rtfTerminal, "B")
        ' With echo on, each typed B shows twice: once echoed and once received.
        Expect(frm, "08 42 42 ")
        frm.btnModeDec.PerformClick()
        TypeText(frm.rtfTerminal, "B")
        Expect(frm, "[DECIMAL visualization]" & vbNewLine & "066 066 ")
        frm.btnModeAscii.PerformClick()
        TypeText(frm.rtfTerminal, "C")
        Expect(frm, "[ASCII visualization]" & vbNewLine & "CC")
        frm.Close()
    End Sub

    <Fact>
    Public Sub PacketSendsAscHexAndDecWithSeparatorsAndAppendedCrLf()
        Dim frm As frmMain = StartForm()
        ' The packet box is expected at a width of 250.
        Assert.Equal(250, frm.txtPacket.TextBox.Width)
        Connect(frm)
        frm.btnSendHEX.PerformClick()
        frm.chkAppendCR.Checked = True
        SendPacket(frm, "48 49")
        Expect(frm, "HI{{13}}")
        frm.chkAppendCR.Checked = False
        ' Comma, hyphen, dot and percent all separate hex bytes, so these four packets send J to
        ' Q.
        For Each packet As String In {"4A,4B", "4C-4D", "4E.4F", "50%51"}
            SendPacket(frm, packet)
        Next
        ' {{13}} and CR come from the earlier packet sent with CR appended; the four packets after
        ' it add J to Q with no CR.
        Expect(frm, "{{13}}" & vbCr & "JKLMNOPQ")
        frm.btnSendDEC.PerformClick()
        SendPacket(frm, "82 83")
        frm.btnSendASC.PerformClick()
        frm.chkAppendLF.Checked = True
        ' Leading and trailing spaces are dropped in ASCII mode, and LF is appended as byte 10.
        SendPacket(frm, " Hi ")
        Expect(frm, "PQRSHi{{10}}")
        frm.Close()
    End Sub

    <Fact>
    Public Sub IllegalHexOrDecPacketGivesItsMessageAndSendsNothing()
        Dim frm As frmMain = StartForm()
        Connect(frm)
        frm.btnSendHEX.PerformClick()
        ' 4G holds a non-hex digit, 100 has three digits, and 41,42 43 mixes comma and space; each
        ' must show 'illegal chars'.
        For Each packet As String In {"4G", "100", "41,42 43"}
            Dim seen = Answer("illegal chars")
            SendPacket(frm, packet)
            Assert.True(seen(), packet)
        Next
        frm.btnSendDEC.PerformClick()
        ' 256 does not fit one byte and 6A is not decimal.
        For Each packet As String In {"256", "6A"}
            Dim seen = Answer("illegal chars")
            SendPacket(frm, packet)
            Assert.True(seen(), packet)
        Next
        SendPacket(frm, "65")
        ' Waits for 65 to come back, then pumps longer so that bytes from any refused packet would
        ' also have arrived; only A may be shown.
        Pump(Function() frm.rtfTerminal.TextLength > 0)
        Pump()
        Assert.Equal("A", frm.rtfTerminal.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub PurgeButtonAndDeleteKeyClearTheTerminalAndRestartWrapAndEndScrolls()
        Dim frm As frmMain = StartForm()
        Connect(frm)
        frm.btnWrap.PerformClick()
        SetWrapAfter(frm, "3")
        SendPacket(frm, "AB")
        Expect(frm, "AB")
        frm.btnErase.PerformClick()
        Assert.Equal("", frm.rtfTerminal.Text)
        SendPacket(frm, "CDEF")
        ' Purge restarts the wrap count: CDEF breaks after three characters, even though AB came
        ' in before the purge.
        Expect(frm, "CDE" & vbNewLine & "F")
        ' Delete in the terminal clears it as the Purge button does.
        Press(frm.rtfTerminal, Keys.Delete)
        Assert.Equal("", frm.rtfTerminal.Text)

        frm.rtfTerminal.AppendText("one" & vbNewLine & "two")
        frm.rtfTerminal.SelectionStart = 0
        ' End must move the caret to the end of all the text, not just the end of the first line.
        Press(frm.rtfTerminal, Keys.End)
        Assert.Equal(frm.rtfTerminal.TextLength, frm.rtfTerminal.SelectionStart)
        frm.Close()
    End Sub

    ''' <summary>
    ''' Types a count in the wrap box and leaves it.
    ''' </summary>
    Private Sub SetWrapAfter(frm As frmMain, count As String)
        ' LostFocus is raised directly because the box is never focused here; the count is checked
        ' when the box is left.
        frm.txtWrapAfter.Text = count
        Raise(frm.txtWrapAfter.TextBox, "OnLostFocus", EventArgs.Empty)
    End Sub

End Class
