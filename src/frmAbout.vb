Public Class frmAbout

#Region "form routines"

    ''' <summary>
    ''' Shows the same product name, version and copyright that frmMain shows, from the assembly.
    ''' </summary>
    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "About " & My.Application.Info.ProductName
        lblProduct.Text = My.Application.Info.ProductName
        lblVersion.Text = "version " & My.Application.Info.Version.ToString
        lblCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

#End Region

End Class
