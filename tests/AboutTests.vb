''' <summary>
''' Opens Help, About past the default start prompts, checking the dialog's first two control texts
''' and that OK closes it.
''' </summary>
Public Class AboutTests
    Inherits Harness

    <Fact>
    Public Sub HelpAbout_ShowsTheTitleAndVersion_AndClosesOnOK()
        Dim f = Start()
        Answer("OK")

        f.AboutToolStripMenuItem.PerformClick()

        Dim about = Shown.Last().Split("|"c)
        Assert.Equal({"AboutBox1:ODOTcadd - Configure Training", "Version 1.0.0.0"}, about.Take(2))
        Assert.Equal("OK", about.Last())
    End Sub
End Class
