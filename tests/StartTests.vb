''' <summary>The start, and the choices of the ODOTcadd and installation folders.</summary>
Public Class StartTests
    Inherits Harness

    <Fact>
    Public Sub Start_FindsTheInstalledProducts_ListsTheirClasses_AndClosesTheDesignPrograms()
        AddProduct("Power GEOPAK V8i (SELECTseries 4)")
        AddProduct("MicroStation V8i (SELECTseries 10)")
        MakeCourses(ODOTcadd)
        ' A copy of /bin/sleep named ustation.exe, run for 60 seconds, gives the start a design
        ' program to close.
        File.Copy("/bin/sleep", Path.Combine(Root, "ustation.exe"))
        Dim designProgram = Process.Start(New ProcessStartInfo(Path.Combine(Root, "ustation.exe"), "60") With {.UseShellExecute = False})

        Dim f = Start()

        ' Only Power GEOPAK SS4 and MicroStation SS10 are registered, so neither MicroStation SS4
        ' nor GEOPAK SS4 may be flagged.
        Assert.True(f.binPowerGEOPAKSS4)
        Assert.True(f.binMicroStationSS10)
        Assert.False(f.binMicroStationSS4 Or f.binGEOPAKSS4)
        ' The mslocal.cfg path comes from the Power GEOPAK program folder, not the MicroStation
        ' one, joined with '/'.
        Assert.Equal(Path.Combine(Root, "Programs", "Power GEOPAK V8i (SELECTseries 4)") & "/config/mslocal.cfg", GlobalVariables.strMsLocalCFG)
        ' With every course folder present, all seven classes are listed in this order.
        Assert.Equal({"ODOTcadd Standards Training", "OpenRoads Design", "OpenRoads Survey", "OpenRoads ConceptStation Training",
                      "Bentley MicroStation Training", "GEOPAK Road 1", "GEOPAK Road 2"}, f.cmbClass.Items.Cast(Of String))
        Assert.Equal("ODOTcadd Standards Training", f.cmbClass.Text)
        Assert.True(f.btnInstall.Enabled)
        Assert.Equal(ODOTcadd & "\", f.txtODOTcadd.Text)
        ' The sleep would last a minute; exiting within five seconds means the start ended it.
        Assert.True(designProgram.WaitForExit(5000))
        ' Mono has no drive C:, so the code's own read-only check fires and empties the location.
        Assert.Equal({"Running the application will close MicroStation. Select OK to continue", "C:\ is read-only!"}, Shown)
        Assert.Equal("", f.txtLocation.Text)
    End Sub

    <Fact>
    Public Sub Start_WithNothingInstalled_ListsNoClass_AndDisablesInstall()
        Dim f = Start()

        Assert.Empty(f.cmbClass.Items)
        Assert.False(f.btnInstall.Enabled)
    End Sub

    <Fact>
    Public Sub Start_CancelOnTheClosePrompt_ClosesTheWindow()
        ' Cancel goes to the first start prompt, the one about closing MicroStation.
        Dim f = Start("Cancel")

        Assert.False(f.Visible)
    End Sub

    <Fact>
    Public Sub ODOTcaddFolder_AskedAtFirstStart_IsTakenOnlyWhenNamedODOTcadd()
        ' An empty folder setting makes the start ask for the ODOTcadd folder, preselected here.
        Settings.strODOTcadd = ""
        Dim f As New frmTraining
        f.FolderBrowserDialog1.SelectedPath = ODOTcadd
        Start(f, "OK", "OK", "OK")
        Assert.Equal(ODOTcadd & "\", Settings.strODOTcadd)
        Assert.Equal(ODOTcadd & "\", f.txtODOTcadd.Text)
        ' The ODOTcadd folder was made empty, so no class can be listed yet.
        Assert.Empty(f.cmbClass.Items)

        Directory.CreateDirectory(Path.Combine(Root, "Other"))
        ' A folder not named ODOTcadd is refused with a message, answered by the extra OK.
        ChooseFolder(f, f.btnGetODOTcadd, Path.Combine(Root, "Other"), "OK")
        Assert.Equal(ODOTcadd & "\", Settings.strODOTcadd)
        Assert.Contains("Please select the ODOTcadd folder.", Shown.Last())

        Dim withCourses = Path.Combine(Root, "Courses", "ODOTcadd")
        MakeCourses(withCourses)
        ChooseFolder(f, f.btnGetODOTcadd, withCourses)
        Assert.Equal(withCourses & "\", Settings.strODOTcadd)
        Assert.Equal(withCourses & "\", f.txtODOTcadd.Text)
        ' Without registered products, only the three classes listed here are offered for the new
        ' folder's courses.
        Assert.Equal({"OpenRoads ConceptStation Training", "GEOPAK Road 1", "GEOPAK Road 2"}, f.cmbClass.Items.Cast(Of String))
        Assert.True(f.btnInstall.Enabled)
    End Sub

    <Fact>
    Public Sub InstallationFolder_IsNORVERIO_TrainingInTheChosenFolder()
        Dim f = Start()

        ChooseFolder(f, f.btnSelect, Root)

        Assert.Equal(Root & "\NORVERIO_Training", f.txtLocation.Text)
    End Sub
End Class
