Public Class StartTests

    <Fact>
    Public Sub ProgramStartsWithProductNameAndVersionLine()
        Dim frm As New frmMain()
        frm.Show()
        Application.DoEvents()
        Console.WriteLine("TITLE=" & frm.Text & " TERM=" & frm.rtfTerminal.Text & " COPY=" & frm.ssCopy.Text)
        Assert.Equal("ZeroTerm", frm.Text)
        Assert.StartsWith("ZeroTerm version 1.0.0.0", frm.rtfTerminal.Text)
        frm.Close()
    End Sub

End Class
