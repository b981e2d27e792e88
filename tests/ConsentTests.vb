''' <summary>The usage-data consent dialog and the usage reporting that rests on it.</summary>
Public Class ConsentTests
    Inherits Harness

    Private ReadOnly collector As New Collector

    Public Sub New()
        ' Points the reporting at this test's listener in place of the address the base
        ' constructor set.
        Settings("GACollectURL") = collector.Address
    End Sub

    <Fact>
    Public Sub Start_AsksConsentOnce_AndYesReportsTheStart()
        Settings.GAConsent = ""

        ' With consent empty the start asks for it; Yes is queued after the two start prompts.
        Dim f = Start("OK", "OK", "Yes")
        ' A second start must not ask again.
        Start()

        Assert.True(f.Enabled)
        Assert.Equal("6", Settings.GAConsent)
        Assert.Equal(1, Shown.Where(Function(s) s.StartsWith("frmGA:")).Count())
        ' Two starts give four hits, the first being Open and the second AppKill.
        Assert.Equal(4, collector.Hits.Count)
        Dim hit = collector.Hits(0)
        Assert.Equal({"1", "UA-TEST-1", "event", "ConfigureTraining.Open", "Open"}, {hit("v"), hit("tid"), hit("t"), hit("ec"), hit("ea")})
        Assert.Equal("AppKill", collector.Hits(1)("ea"))
        ' The client id is made once and kept.
        Assert.NotEmpty(hit("cid"))
        Assert.Equal(Settings.GAClientID, hit("cid"))
        Assert.True(collector.Hits.All(Function(h) h("cid") = hit("cid")))
    End Sub

    <Fact>
    Public Sub Consent_NoOrClosingTheDialogRefuses_AndIsNotAskedAgain()
        For Each button In {"No", "Close"}
            Settings.GAConsent = ""
            tempValue = "6"
            Answer(button)

            Assert.False(GAnalyticsCheck())
            ' The repeat call must not show the dialog again, so two buttons leave two entries in
            ' Shown.
            Assert.False(GAnalyticsCheck())

            Assert.Equal("7", Settings.GAConsent)
        Next
        Assert.Equal(2, Shown.Count)
        Assert.Empty(collector.Hits)
    End Sub

    <Fact>
    Public Sub Install_IsReportedWithConsent_AndNothingIsSentWithout()
        MakeCourses(ODOTcadd)
        Dim f = Start()
        Install(f, "GEOPAK Road 1")
        ' The base constructor leaves consent at '7', so this install posts nothing.
        Assert.Empty(collector.Hits)

        Settings.GAConsent = "6"
        Install(f, "GEOPAK Road 2")

        ' The class 'GEOPAK Road 2' appears upper-cased and without spaces as
        ' 'InstallGEOPAKROAD2'.
        Assert.Equal({"ConfigureTraining.InstallGEOPAKROAD2", "ConfigureTraining.InstallGEOPAKROAD2"}, collector.Hits.Select(Function(h) h("ec")))
        Assert.Equal({"Open", "AppKill"}, collector.Hits.Select(Function(h) h("ea")))
    End Sub

    <Fact>
    Public Sub Measure_MadeWithNew_PostsNothing_AndAnAddressWhereNothingListensGivesNothing()
        Dim measure As New cUAMeasure
        measure.postAppKill()
        measure.tearDown()
        Assert.Empty(collector.Hits)

        collector.Dispose()
        ' Once the listener is closed, registerUA gives Nothing rather than a measure.
        Assert.Null(registerUA("ConfigureTraining.Open"))
    End Sub

    Public Overrides Sub Dispose()
        collector.Dispose()
        MyBase.Dispose()
    End Sub
End Class
