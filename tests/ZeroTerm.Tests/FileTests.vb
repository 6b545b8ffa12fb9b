''' <summary>
''' Links, copying, saving the terminal, and saving and loading settings.
''' </summary>
Public Class FileTests

    <Fact>
    Public Sub ParseUrlsTogglesLinkDetectionAndStatusLabel()
        Dim frm As frmMain = StartForm()
        ' A fresh form starts with link detection and its status label both on; And needs both on,
        ' and the Or check after one click needs both off, so each click must flip the two
        ' together.
        Assert.True(frm.rtfTerminal.DetectUrls And frm.ssParseUrls.Visible)
        frm.btnParseUrls.PerformClick()
        Assert.False(frm.rtfTerminal.DetectUrls Or frm.ssParseUrls.Visible)
        frm.btnParseUrls.PerformClick()
        Assert.True(frm.rtfTerminal.DetectUrls And frm.ssParseUrls.Visible)
        frm.Close()
    End Sub

    <Fact>
    Public Sub CopyMenuPutsTheSelectionOnTheClipboard()
        Dim frm As frmMain = StartForm()
        ' The first item of the terminal's context menu is taken as Copy, so this depends on that
        ' item order.
        Dim copy As ToolStripItem = frm.rtfTerminal.ContextMenuStrip.Items(0)
        ' The first 8 characters are the product name that a fresh form's terminal starts with.
        frm.rtfTerminal.Select(0, 8)
        copy.PerformClick()
        Assert.Equal("ZeroTerm", Clipboard.GetText())
        ' With an empty selection, Copy must leave the clipboard as it was, so the earlier text is
        ' still expected.
        frm.rtfTerminal.Select(0, 0)
        copy.PerformClick()
        Assert.Equal("ZeroTerm", Clipboard.GetText())
        frm.Close()
    End Sub

    <Fact>
    Public Sub SaveTerminalContentWritesItsTextAndAnEmptyTerminalIsRefused()
        Dim frm As frmMain = StartForm()
        Dim path As String = IO.Path.Combine(Environment.CurrentDirectory, "terminal.txt")
        ' The answer must be armed before the click because the Save dialog is modal; the timer
        ' answers it from inside the dialog's loop, and seen tells whether it appeared.
        Dim seen = AnswerFile("Save terminal content", path)
        frm.mnuSaveWindow.PerformClick()
        Assert.True(seen())
        Assert.Equal(frm.rtfTerminal.Text, IO.File.ReadAllText(path))

        ' After Purge the terminal is empty, so Save must show the 'empty terminal' box instead of
        ' writing a file.
        frm.btnErase.PerformClick()
        seen = Answer("empty terminal")
        frm.mnuSaveWindow.PerformClick()
        Assert.True(seen())
        frm.Close()
    End Sub

    <Fact>
    Public Sub SavedSettingsComeBackOnLoadAndFromLastOnStart()
        Dim frm As frmMain = StartForm()
        Dim folder As String = Environment.CurrentDirectory
        ' Port settings are saved as the last Connect applied them.
        frm.cmbBaudrate.SelectedItem = "9600"
        frm.mnuParityEven.PerformClick()
        frm.mnuDataBits7.PerformClick()
        frm.mnuStopBits2.PerformClick()
        Connect(frm)
        ' This second click disconnects, so the toggles below change only the form, not an open
        ' port.
        frm.btnConnect.PerformClick()
        ' AssertLoaded later checks each of these: HEX mode and echo ON in the status bar, DEC
        ' send shown yellow, wrap on with count 12, link detection off, and CR and LF checked.
        frm.btnShowNonPrintable.PerformClick()
        frm.btnModeHex.PerformClick()
        frm.btnSendDEC.PerformClick()
        frm.btnWrap.PerformClick()
        frm.txtWrapAfter.Text = "12"
        frm.btnEcho.PerformClick()
        frm.btnParseUrls.PerformClick()
        frm.chkAppendCR.Checked = True
        frm.chkAppendLF.Checked = True
        Dim file As String = IO.Path.Combine(folder, "mine.zt")
        Dim seen = AnswerFile("Save configuration", file)
        frm.mnuSaveSettings.PerformClick()
        Assert.True(seen())
        frm.Close()

        ' A new form starts in a new empty folder and shows the default ASC mode, so the values
        ' checked after Load can only come from mine.zt.
        Dim fresh As frmMain = StartForm()
        Assert.Equal("ASC", fresh.ssMode.Text)
        seen = AnswerFile("Load settings", file)
        fresh.mnuLoadSettings.PerformClick()
        Assert.True(seen())
        AssertLoaded(fresh)
        fresh.Close()

        ' Starting in the first form's folder, with no Load step, must bring back the same
        ' settings from what was left there when it closed.
        AssertLoaded(StartForm(folder))
    End Sub

    <Fact>
    Public Sub InvalidOrMissingSettingsFileGivesItsMessageAndKeepsSettings()
        Dim frm As frmMain = StartForm()
        frm.btnModeHex.PerformClick()
        frm.mnuParityOdd.PerformClick()
        ' The file exists but holds no settings, so Load must show 'error' and keep the HEX mode
        ' and odd parity set just above.
        IO.File.WriteAllText("bad.zt", "not settings")
        Dim seen = Answer("error")
        ' Both answers run together: one closes the error box, the other fills in the Open dialog;
        ' only the error one's seen is checked.
        AnswerFile("Load settings", IO.Path.GetFullPath("bad.zt"))
        frm.mnuLoadSettings.PerformClick()
        Assert.True(seen())
        Assert.Equal({"HEX", "odd"}, {frm.ssMode.Text, frm.ssParity.Text})
        ' The file is closed again, so it can be overwritten.
        IO.File.WriteAllText("bad.zt", "")

        ' The Open dialog lets only existing files through, so a file that is gone by the time it
        ' loads is given straight to LoadSettings. Its COM port step then warns of the current port.
        seen = Answer("error")
        ' The warning must also be closed, or its modal loop would keep LoadSettings from
        ' returning.
        Answer("warning")
        ' LoadSettings is private, so it is reached by reflection, with the file name as its only
        ' argument.
        GetType(frmMain).GetMethod("LoadSettings", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm, New Object() {"missing.zt"})
        Assert.True(seen())
        Assert.Equal({"HEX", "odd"}, {frm.ssMode.Text, frm.ssParity.Text})
        frm.Close()
    End Sub

    ''' <summary>
    ''' Checks every value set before saving, and closes the form it is given.
    ''' </summary>
    Private Sub AssertLoaded(frm As frmMain)
        Assert.Equal(PortName, frm.cmbComPort.SelectedItem)
        Assert.Equal("9600", frm.cmbBaudrate.SelectedItem)
        Assert.Equal({"even", "7", "2", "HEX", "ON"}, {frm.ssParity.Text, frm.ssDataBits.Text, frm.ssStopBits.Text, frm.ssMode.Text, frm.ssEcho.Text})
        Assert.True(frm.mnuParityEven.Checked And frm.mnuDataBits7.Checked And frm.mnuStopBits2.Checked)
        Assert.Equal(Color.Yellow, frm.btnSendDEC.BackColor)
        Assert.True(frm.ssWrap.Visible And frm.txtWrapAfter.Enabled)
        Assert.Equal("12", frm.txtWrapAfter.Text)
        Assert.False(frm.rtfTerminal.DetectUrls)
        Assert.True(frm.chkAppendCR.Checked And frm.chkAppendLF.Checked)
        frm.btnModeAscii.PerformClick()
        Assert.Equal(Color.Transparent, frm.btnShowNonPrintable.BackColor)
        frm.Close()
    End Sub

End Class
