Imports Microsoft.Win32

''' <summary>
''' Runs the program's forms as a user does, each test in a folder, a registry and settings of its
''' own: each modal dialog is answered with the next queued button and what it said is kept in Shown.
''' </summary>
Public MustInherit Class Harness
    Implements IDisposable

    ' A space in every path, as in a user profile with a two-word name.
    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "CADD " & Path.GetRandomFileName())
    Protected ReadOnly ODOTcadd As String = Path.Combine(Root, "ODOTcadd")
    Protected ReadOnly Location As String = Path.Combine(Root, "NORVERIO_Training")
    Protected ReadOnly Shown As New List(Of String)
    Private ReadOnly answers As New Queue(Of String)
    Private WithEvents tmr As New Timer With {.Interval = 50}
    Private ReadOnly forms As New List(Of Form)
    Private answered As Form
    Private waited As Integer

    Shared Sub New()
        ' Mono keeps the registry in this folder: the tests never touch the machine's.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
    End Sub

    Protected Sub New()
        Directory.CreateDirectory(ODOTcadd)
        Environment.CurrentDirectory = Root
        ClearRegistry()
        Settings.strODOTcadd = ODOTcadd & "\"
        Settings.GAConsent = "7"
        Settings.GAClientID = ""
        Settings("GATrackingID") = "UA-TEST-1"
        Settings("GACollectURL") = "http://127.0.0.1:9/collect"
        GlobalVariables.strMsLocalCFG = Nothing
        tmr.Start()
    End Sub

    Friend Shared ReadOnly Property Settings As WindowsApplication1.My.MySettings
        Get
            Return WindowsApplication1.My.MySettings.Default
        End Get
    End Property

    Protected Sub Answer(ParamArray buttons() As String)
        For Each b In buttons
            answers.Enqueue(b)
        Next
    End Sub

    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        Dim open = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToList()
        ' A dialog just answered may stay on screen until its loop ends: it is not answered twice,
        ' but one that stays for seconds is closed and said to be stuck.
        If open.Contains(answered) Then
            waited += 1
            If waited = 100 Then
                Shown.Add("stuck: " & answered.Name)
                answered.Close()
            End If
            Return
        End If
        answered = Nothing
        waited = 0
        If open.Count = 0 Then
            Return
        End If
        Dim dialog = open.Last()
        answered = dialog
        Dim text = dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Shown.Add(If(text Is Nothing, dialog.Name & ":" & String.Join("|", dialog.Controls.Cast(Of Control).Select(Function(c) c.Text)),
                     CStr(text.GetValue(dialog))))
        Dim answer = If(answers.Count = 0, "Close", answers.Dequeue())
        If answer = "Close" Then
            dialog.Close()
        Else
            dialog.Controls.OfType(Of Button).First(Function(b) b.Text = answer).PerformClick()
        End If
    End Sub

    ''' <summary>Starts the main window as the program does, answering its start prompts.</summary>
    Protected Function Start(ParamArray buttons() As String) As frmTraining
        Return Start(New frmTraining, buttons)
    End Function

    Protected Function Start(f As frmTraining, ParamArray buttons() As String) As frmTraining
        forms.Add(f)
        Answer(If(buttons.Length = 0, {"OK", "OK"}, buttons))
        f.Show()
        Return f
    End Function

    ''' <summary>Chooses a folder in the dialog that the button opens.</summary>
    Protected Sub ChooseFolder(f As frmTraining, button As Button, folder As String, ParamArray buttons() As String)
        f.FolderBrowserDialog1.SelectedPath = folder
        Answer("OK")
        Answer(buttons)
        button.PerformClick()
    End Sub

    Protected Shared Sub ClearRegistry()
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE", False)
    End Sub

    ''' <summary>Registers a product as its installer does, with its icon file in place.</summary>
    Protected Function AddProduct(displayName As String) As String
        Dim folder = Path.Combine(Root, "Programs", displayName)
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "Bentley.ico"), "")
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Bentley\Installed_Products\{" & Guid.NewGuid.ToString & "}")
            key.SetValue("DisplayProductName", displayName)
            key.SetValue("DisplayIcon", folder & "\Bentley.ico")
            key.SetValue("WorkspacePath", folder & "\WorkSpace\")
            key.SetValue("ProgramPath", folder & "\")
        End Using
        Return folder
    End Function

    ''' <summary>Registers GEOPAK of a SELECTseries with its geopak.exe in place.</summary>
    Protected Sub AddGEOPAK(series As Integer)
        Dim folder = Path.Combine(Root, "Programs", "GEOPAK V8i (SELECTseries " & series & ")")
        Directory.CreateDirectory(Path.Combine(folder, "bin"))
        File.WriteAllText(Path.Combine(folder, "bin", "geopak.exe"), "")
        Using key = Registry.LocalMachine.CreateSubKey("SOFTWARE\Wow6432Node\Bentley\GEOPAK\" & series)
            key.SetValue("PathName", folder & "\")
        End Using
    End Sub

    ''' <summary>Makes the training folders of every class, with course data, under an ODOTcadd folder.</summary>
    Protected Shared Sub MakeCourses(folder As String)
        Dim training = Path.Combine(folder, "Standards", "NORVERIO", "Training")
        For Each course In {"CADDStdsTraining", "OpenRoadsDesign", "OpenRoadsSurvey", "GEOPAK_Road1", "GEOPAK_Road2"}
            WriteFile(Path.Combine(training, course, "ProjectData", "Design", "road.dgn"))
            WriteFile(Path.Combine(training, course, "ProjectData", "Survey", "NORVERIOEmpty.txt"))
            WriteFile(Path.Combine(training, course, "ProjectPCF", "course.pcf"))
        Next
        WriteFile(Path.Combine(training, "ConceptStationTraining", "course.txt"))
        WriteFile(Path.Combine(training, "BentleyTraining", "MicroStationBasicUser", "lesson.dgn"))
        WriteFile(Path.Combine(training, "BentleyTraining", "LEARN Path - MicroStation Basic User.lnk"))
        WriteFile(Path.Combine(training, "BentleyTraining", "Workspace", "Bentley_Training.ucf"))
        WriteFile(Path.Combine(training, "BentleyTraining", "Workspace", "MicroStation_Basic_User.pcf"))
        WriteFile(Path.Combine(folder, "Standards", "config", "Standards", "ODOTcadd_User", "user.ucf"))
    End Sub

    Private Shared Sub WriteFile(file As String)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "")
    End Sub

    ''' <summary>Picks a class and clicks Install Training Files, answering each prompt.</summary>
    Protected Sub Install(f As frmTraining, course As String, ParamArray buttons() As String)
        f.txtLocation.Text = Location
        f.cmbClass.SelectedItem = course
        Assert.Equal(course, f.cmbClass.Text)
        Answer(If(buttons.Length = 0, {"OK"}, buttons))
        f.btnInstall.PerformClick()
    End Sub

    ''' <summary>The lines of a file the install wrote, under the installation folder.</summary>
    Protected Function Lines(ParamArray parts() As String) As String()
        Return File.ReadAllLines(Path.Combine({Location}.Concat(parts).ToArray()))
    End Function

    ''' <summary>Asserts the target (the program's icon, as the registry gives it) and arguments of a shortcut.</summary>
    Protected Sub AssertShortcut(program As String, arguments As String, ParamArray parts() As String)
        Dim fields = Lines(parts)
        Assert.Equal("TargetPath=" & program & "\Bentley.ico", fields(0))
        Assert.Equal("Arguments=" & arguments, fields(3))
    End Sub

    Protected Function Installed(ParamArray parts() As String) As Boolean
        Dim target = Path.Combine({Location}.Concat(parts).ToArray())
        Return File.Exists(target) OrElse Directory.Exists(target)
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
        forms.ForEach(Sub(f) f.Dispose())
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Root, True)
    End Sub
End Class
