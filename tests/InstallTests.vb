''' <summary>Install Training Files, for each class, and the rules the installs rest on.</summary>
Public Class InstallTests
    Inherits Harness

    Public Sub New()
        ' Every test here gets the course folders of each class under the ODOTcadd folder before
        ' it registers any product.
        MakeCourses(ODOTcadd)
    End Sub

    ''' <summary>Asserts the install completed and copied the user workspace and the course data.</summary>
    Private Sub AssertCopied(course As String)
        ' The last message shown must be the completion notice; the user workspace is expected
        ' from Standards\config\Standards\ODOTcadd_User.
        Assert.Equal("Process Complete", Shown.Last())
        Assert.True(Installed(course, "workspace", "ODOTcadd_User", "user.ucf"))
        Assert.True(Installed(course, "ProjectData", "Design", "road.dgn"))
    End Sub

    <Fact>
    Public Sub OpenRoadsSurvey_ForPowerGEOPAKSS4()
        ' AddProduct returns the product's program folder, whose Bentley.ico the shortcut is
        ' expected to target.
        Dim pg4 = AddProduct("Power GEOPAK V8i (SELECTseries 4)")
        Install(Start(), "OpenRoads Survey")

        AssertCopied("OpenRoadsSurvey")
        ' temp\sketchupimage is not among the course data MakeCourses writes, so the install is
        ' expected to create it.
        Assert.True(Installed("OpenRoadsSurvey", "temp", "sketchupimage"))
        Assert.True(Installed("OpenRoadsSurvey", "ProjectPCF", "course.pcf"))
        ' The empty survey file is written for every course but must not be copied.
        Assert.False(Installed("OpenRoadsSurvey", "ProjectData", "Survey", "NORVERIOEmpty.txt"))
        Dim cfg = Lines("OpenRoadsSurvey", "workspace", "NORVERIO_OpenRoadsSurvey.cfg")
        ' The stored ODOTcadd setting ends in a backslash, yet the expected line joins the folder
        ' to '/Standards/' without it.
        Assert.Contains("NORVERIO_STD = " & ODOTcadd & "/Standards/ #NORVERIO Standards folder path.", cfg)
        Assert.Contains("NORVERIO_USER = " & Location & "/OpenRoadsSurvey/workspace/ODOTcadd_User/ #User data folder.", cfg)
        ' The include points at the Power GEOPAK program folder, the only product registered.
        Assert.Contains("%include " & pg4 & "/config/mslocal.cfg", cfg)
        ' Power GEOPAK runs alone, so no Load_GEOPAK switch comes before -wc; the cfg path is
        ' quoted because Root holds a space.
        AssertShortcut(pg4, "-wc""" & Location & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1",
                       "OpenRoadsSurvey", "NORVERIO OpenRoads Survey Training PowerGEOPAK SS4.lnk")
    End Sub

    <Fact>
    Public Sub OpenRoadsSurvey_ForGEOPAKSS10OnMicroStationSS10()
        Dim ms10 = AddProduct("MicroStation V8i (SELECTseries 10)")
        ' GEOPAK SS10 is registered under Wow6432Node with no icon of its own, so the shortcut
        ' targets MicroStation SS10.
        AddGEOPAK(10)
        Install(Start(), "OpenRoads Survey")

        AssertCopied("OpenRoadsSurvey")
        ' Loading GEOPAK on MicroStation adds -wsLoad_GEOPAK_SS10=1 ahead of the workspace
        ' arguments.
        AssertShortcut(ms10, "-wsLoad_GEOPAK_SS10=1 -wc""" & Location & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1",
                       "OpenRoadsSurvey", "NORVERIO OpenRoads Survey Training GEOPAK SS10.lnk")
    End Sub

    <Fact>
    Public Sub OpenRoadsDesign_ForGEOPAKSS4OnMicroStationSS3()
        Dim ms3 = AddProduct("MicroStation V8i (SELECTseries 3)")
        ' No MicroStation SS4 is registered, so GEOPAK SS4 is expected to fall back to
        ' MicroStation SS3.
        AddGEOPAK(4)
        Install(Start(), "OpenRoads Design")

        AssertCopied("OpenRoadsDesign")
        Assert.True(Installed("OpenRoadsDesign", "ProjectPCF", "course.pcf"))
        Assert.False(Installed("OpenRoadsDesign", "ProjectData", "Survey", "NORVERIOEmpty.txt"))
        Dim cfg = Lines("OpenRoadsDesign", "workspace", "NORVERIO_OpenRoadsDesign.cfg")
        ' The project line names the install's ProjectPCF folder, since the pcf files are copied
        ' there.
        Assert.Contains("NORVERIO_PROJECT = " & Location & "/OpenRoadsDesign/ProjectPCF/ #NORVERIO (*.pcf) folder path.", cfg)
        Assert.Contains("%include " & ms3 & "/config/mslocal.cfg", cfg)
        AssertShortcut(ms3, "-wsLoad_GEOPAK_SS4=1 -wc""" & Location & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1",
                       "OpenRoadsDesign", "NORVERIO OpenRoads Civil Design GEOPAK SS4.lnk")
    End Sub

    <Fact>
    Public Sub ODOTcaddStandardsTraining_ForPowerGEOPAKSS10()
        Dim pg10 = AddProduct("Power GEOPAK V8i (SELECTseries 10)")
        Install(Start(), "ODOTcadd Standards Training")

        AssertCopied("CADDStdsTraining")
        Assert.False(Installed("CADDStdsTraining", "ProjectData", "Survey", "NORVERIOEmpty.txt"))
        Dim cfg = Lines("CADDStdsTraining", "workspace", "ODOTcaddStdsTraining.cfg")
        ' Lines of this cfg are matched with their four-space indent, as Contains compares whole
        ' lines.
        Assert.Contains("    NORVERIO_TEMP = " & Location & "/CADDStdsTraining/temp/ #NORVERIO Temp folder for temp resources", cfg)
        Assert.Contains("    MS_PLT_ENGINE_CMDLINE_ARGS = -wc""" & Location & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1", cfg)
        Assert.Contains("    %include " & pg10 & "/config/mslocal.cfg", cfg)
        ' The install is expected to write a pcf named for a GRE project that MakeCourses never
        ' creates, pointing under ProjectData/GRE.
        Assert.Contains("_USTN_PROJECTDATA = " & Location & "/CADDStdsTraining/ProjectData/GRE/00000_GRE-72-13.67/Design/",
                        Lines("CADDStdsTraining", "ProjectPCF", "GRE_00000_GRE-72-13.67.pcf"))
        AssertShortcut(pg10, "-wc""" & Location & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1",
                       "CADDStdsTraining", "ODOTcadd PowerGEOPAK SS10.lnk")
    End Sub

    <Fact>
    Public Sub OpenRoadsConceptStationTraining_CopiesTheCourse()
        ' This class installs with no product registered at all.
        Install(Start(), "OpenRoads ConceptStation Training")

        Assert.Equal("Process Complete", Shown.Last())
        Assert.True(Installed("ConceptStationTraining", "course.txt"))
    End Sub

    <Fact>
    Public Sub BentleyMicroStationTraining_ForMicroStationSS4_MakesNoPowerGEOPAKShortcut()
        Dim ms4 = AddProduct("MicroStation V8i (SELECTseries 4)")
        ' Power GEOPAK SS3 is registered too, yet this class must get a shortcut only for
        ' MicroStation.
        AddProduct("Power GEOPAK V8i (SELECTseries 3)")
        Install(Start(), "Bentley MicroStation Training")

        Assert.Equal("Process Complete", Shown.Last())
        Assert.True(Installed("BentleyTraining", "MicroStationBasicUser", "lesson.dgn"))
        Assert.True(Installed("BentleyTraining", "MicroStationBasicUser", "LEARN Path - MicroStation Basic User.lnk"))
        ' The workspace files go to the fixed C:\ProgramData folder, under the working folder here.
        Dim workspace = Path.Combine(Root, "C:", "ProgramData", "Bentley", "MicroStation V8i (SELECTseries)", "Workspace")
        Assert.True(File.Exists(Path.Combine(workspace, "Users", "Bentley_Training.ucf")))
        Assert.True(File.Exists(Path.Combine(workspace, "Projects", "MicroStation_Basic_User.pcf")))
        ' A MicroStation shortcut for this class has empty arguments, with no workspace switch.
        AssertShortcut(ms4, "", "BentleyTraining", "MicroStation SS4.lnk")
        Assert.False(Installed("BentleyTraining", "Power GEOPAK SS3.lnk"))
    End Sub

    <Fact>
    Public Sub GEOPAKRoad1_ForGEOPAKSS4OnMicroStationSS4()
        Dim ms4 = AddProduct("MicroStation V8i (SELECTseries 4)")
        AddGEOPAK(4)
        Install(Start(), "GEOPAK Road 1")

        AssertCopied("GEOPAK_Road1")
        ' GEOPAK_Road1.cfg has its own name, not the NORVERIO_ prefix the OpenRoads cfg files use.
        Assert.Contains("    NORVERIO_USER = " & Location & "/GEOPAK_Road1/workspace/ODOTcadd_User/ #User data folder.",
                        Lines("GEOPAK_Road1", "workspace", "GEOPAK_Road1.cfg"))
        ' Both GEOPAK road classes point their project data at the '12345' project folder.
        Assert.Contains("_USTN_PROJECTDATA = " & Location & "/GEOPAK_Road1/ProjectData/12345/Design/",
                        Lines("GEOPAK_Road1", "ProjectPCF", "GEOPAK_Road1.pcf"))
        AssertShortcut(ms4, "-wsLoad_GEOPAK_SS4=1 -wc""" & Location & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1",
                       "GEOPAK_Road1", "ODOTcadd GEOPAK SS4.lnk")
    End Sub

    <Fact>
    Public Sub GEOPAKRoad2_ForPowerGEOPAKSS2()
        Dim pg2 = AddProduct("Power GEOPAK V8i (SELECTseries 2)")
        ' Power GEOPAK SS2 still yields a shortcut named after it, without a Load_GEOPAK switch.
        Install(Start(), "GEOPAK Road 2")

        AssertCopied("GEOPAK_Road2")
        Assert.Contains("    %include " & pg2 & "/config/mslocal.cfg", Lines("GEOPAK_Road2", "workspace", "GEOPAK_Road2.cfg"))
        Assert.Contains("NORVERIO_PROJECTROOT = " & Location & "/GEOPAK_Road2/ProjectData/12345/",
                        Lines("GEOPAK_Road2", "ProjectPCF", "GEOPAK_Road2.pcf"))
        AssertShortcut(pg2, "-wc""" & Location & "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1",
                       "GEOPAK_Road2", "Power GEOPAK SS2.lnk")
    End Sub

    <Fact>
    Public Sub OpenRoadsSurveyAndDesign_WithoutGEOPAKOrPowerGEOPAKSS4OrSS10_RefuseAndWriteNothing()
        AddProduct("MicroStation V8i (SELECTseries 4)")
        AddProduct("Power GEOPAK V8i (SELECTseries 3)")
        AddGEOPAK(4)
        Dim f = Start()
        ' Of these products only GEOPAK SS4 lists the two classes; without it the installs must refuse.
        f.binGEOPAKSS4 = False

        For Each course In {"OpenRoads Survey", "OpenRoads Design"}
            ' The same form is reused, and each refused install must add the GEOPAK notice as its
            ' last message.
            Install(f, course)

            Assert.StartsWith("The NORVERIO " & course & " Training may be configured for GEOPAK", Shown.Last())
        Next
        ' Neither refusal may create the installation folder.
        Assert.False(Directory.Exists(Location))
    End Sub

    <Fact>
    Public Sub EarlierInstall_IsLeftOnCancel_AndReplacedOnOK()
        Dim f = Start()
        Install(f, "OpenRoads ConceptStation Training")
        ' A file not in the course marks whether the earlier install survives.
        File.WriteAllText(Path.Combine(Location, "ConceptStationTraining", "notes.txt"), "")

        ' Cancel answers the prompt about the earlier install and must leave its files as they
        ' are.
        Install(f, "OpenRoads ConceptStation Training", "Cancel")
        Assert.StartsWith("A previous installation of the OpenRoads ConceptStation training files exists.", Shown.Last())
        Assert.True(Installed("ConceptStationTraining", "notes.txt"))

        ' The first OK accepts replacing the earlier install and the second closes the completion
        ' notice; notes.txt must go.
        Install(f, "OpenRoads ConceptStation Training", "OK", "OK")
        Assert.False(Installed("ConceptStationTraining", "notes.txt"))
        Assert.True(Installed("ConceptStationTraining", "course.txt"))
    End Sub

    <Fact>
    Public Sub GEOPAKRoads_WithPowerGEOPAK_MakeNoMicroStationGEOPAKShortcuts()
        AddProduct("MicroStation V8i (SELECTseries 4)")
        AddProduct("Power GEOPAK V8i (SELECTseries 4)")
        AddGEOPAK(4)
        Dim f = Start()
        ' Power GEOPAK SS4 and GEOPAK SS4 on MicroStation SS4 are all present; each road class
        ' must prefer the Power GEOPAK shortcut.
        Install(f, "GEOPAK Road 1")
        Install(f, "GEOPAK Road 2")

        For Each course In {"GEOPAK_Road1", "GEOPAK_Road2"}
            Assert.True(Installed(course, "Power GEOPAK SS4.lnk"))
            Assert.False(Installed(course, "ODOTcadd GEOPAK SS4.lnk"))
        Next
    End Sub

    <Fact>
    Public Sub GEOPAKSS4_RunsOnMicroStationSS4_ElseSS3_ElseSS10()
        ' Each round lists the MicroStation versions present, best first, so programs(0) is the
        ' one expected: SS4, then SS3 when SS4 is absent, then SS10.
        For Each found In {({"4", "3", "10"}), ({"3", "10"}), ({"10"})}
            ClearRegistry()
            AddGEOPAK(4)
            Dim programs = found.Select(Function(ss) AddProduct("MicroStation V8i (SELECTseries " & ss & ")")).ToList()
            ' Two OKs are queued since later rounds find the previous round's install and ask
            ' before replacing it.
            Install(Start(), "ODOTcadd Standards Training", "OK", "OK")

            AssertShortcut(programs(0), "-wsLoad_GEOPAK_SS4=1 -wc""" & Location & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1",
                           "CADDStdsTraining", "ODOTcadd GEOPAK SS4.lnk")
        Next
    End Sub
End Class
