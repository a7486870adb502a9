Public Class SmokeTests
    <Fact>
    Public Sub MainFormOpens()
        Dim f = My.MyProject.Forms.Frm_Main
        f.Show()
        Application.DoEvents()
        Assert.Equal("File", f.MNU_File.Text)
    End Sub
End Class
