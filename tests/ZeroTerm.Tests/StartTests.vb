''' <summary>
''' The program starts as its own Main starts it, shows who it is, and closes.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainShowsProductNameVersionAndCopyrightAndExitLeavesSettings()
        Dim folder As String = EnterNewFolder()
        ' Main runs its own message loop and blocks until the program ends, so it gets a thread of
        ' its own.
        Dim program As New Threading.Thread(Sub() Global.ZeroTerm.My.MyApplication.Main(New String() {}))
        program.Start()
        Dim frm As frmMain = Nothing
        ' Pump waits up to 5 s for the form that Main opens to become visible.
        Assert.True(Pump(Function()
                             frm = Application.OpenForms.OfType(Of frmMain).FirstOrDefault()
                             Return frm IsNot Nothing AndAlso frm.Visible
                         End Function), "the main form did not open")
        ' The form belongs to the program's thread, so it is read and closed through Invoke on
        ' that thread.
        frm.Invoke(Sub()
                       Assert.Equal("ZeroTerm", frm.Text)
                       Assert.StartsWith("ZeroTerm version 1.0.0.0", frm.rtfTerminal.Text)
                       Assert.Equal("Copyright © 2026", frm.ssCopy.Text)
                       frm.mnuExit.PerformClick()
                   End Sub)
        ' Join gives false if Main has not returned within 5 s of Exit.
        Assert.True(program.Join(5000), "the program did not end")
        ' Exit must leave last.zt in the folder Main was started in.
        Assert.True(IO.File.Exists(IO.Path.Combine(folder, "last.zt")))
    End Sub

    <Fact>
    Public Sub ExitButtonClosesAndSavesLastSettings()
        Dim frm As frmMain = StartForm()
        frm.btnExit.PerformClick()
        ' The Exit button must close and dispose the form, not only hide it.
        Assert.True(frm.IsDisposed)
        Assert.True(IO.File.Exists("last.zt"))
    End Sub

    <Fact>
    Public Sub AboutShowsProductVersionCopyrightAndOkCloses()
        Dim frm As frmMain = StartForm()
        Dim shown As String = ""
        ' About is modal, so its labels are read and OK is pressed from the Answer timer running
        ' inside its loop.
        Dim seen = Answer("About ZeroTerm", Sub(dialog)
                                                Dim about As frmAbout = CType(dialog, frmAbout)
                                                shown = about.lblProduct.Text & "|" & about.lblVersion.Text & "|" & about.lblCopyright.Text
                                                about.btnOK.PerformClick()
                                            End Sub)
        frm.mnuAbout.PerformClick()
        Assert.True(seen())
        Assert.Equal("ZeroTerm|version 1.0.0.0|Copyright © 2026", shown)
        ' OK must close the dialog, so no visible frmAbout may remain.
        Assert.False(Application.OpenForms.OfType(Of frmAbout).Any(Function(f) f.Visible))
        frm.Close()
    End Sub

End Class
