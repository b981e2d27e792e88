' Lets the user locate the ODOTcadd folder, lists the training classes whose folders exist under
' it, and installs the OpenRoads Survey class into the folder typed in txtLocation. getODOTcadd
' stores the chosen root in My.Settings.strODOTcadd with a trailing backslash. classList and
' installOpenRoadsSurvey build every source path by appending "Standards\..." to that setting, so
' it must be set before either runs. The install step checks the bin* flags, rebuilds the
' OpenRoadsSurvey folder tree, copies user and project data, writes a configuration redirect file
' and creates one launch shortcut chosen from the same flags. The bin*, strPath* and
' strProgramPath* values are form members that these methods read but never assign.
Imports System.IO

Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    ''' <summary>
    ''' Shows the root exactly as stored in My.Settings, trailing backslash included.
    ''' </summary>
    Friend WithEvents txtODOTcadd As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Install base folder; every install path appends "\OpenRoadsSurvey" to this text, so it is
    ''' expected without a trailing separator.
    ''' </summary>
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    ''' <summary>
    ''' Filled only by classList; the selected text names the class to install.
    ''' </summary>
    Friend WithEvents cmbClass As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Rebuilds the class list from scratch, adding an entry only when its training folder exists
    ''' under the stored root. The OpenRoads Design, Survey and Standards entries also need one of
    ''' the GEOPAK SS4/SS10 flags, and the MicroStation entry needs one of its seven flags.
    ''' ConceptStation and the two GEOPAK Road entries depend only on their folders.
    ''' </summary>
    Private Sub classList()
        cmbClass.Items.Clear()

        'NORVERIO CADD Standards Training
        'OpenRoads Training
        If binGEOPAKSS4 Or _
            binGEOPAKSS10 Or _
            binPowerGEOPAKSS4 Or _
            binPowerGEOPAKSS10 Then
            ' For example, a root of C:\ODOTcadd\ checks
            ' C:\ODOTcadd\Standards\NORVERIO\Training\CADDStdsTraining.
            If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd & "Standards\NORVERIO\Training\CADDStdsTraining") Then
                cmbClass.Items.Add("ODOTcadd Standards Training")
            End If
            If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd & "Standards\NORVERIO\Training\OpenRoadsDesign") Then
                cmbClass.Items.Add("OpenRoads Design")
            End If
            If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd & "Standards\NORVERIO\Training\OpenRoadsSurvey") Then
                cmbClass.Items.Add("OpenRoads Survey")
            End If
        End If

        If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd & "Standards\NORVERIO\Training\ConceptStationTraining") Then
            cmbClass.Items.Add("OpenRoads ConceptStation Training")
        End If

        'Bentley MicroStation Training
        If binMicroStationSS3 Or _
            binMicroStationSS4 Or _
            binMicroStationSS10 Or _
            binPowerGEOPAKSS2 Or _
            binPowerGEOPAKSS3 Or _
            binPowerGEOPAKSS4 Or _
            binPowerGEOPAKSS10 Then
            If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd & "Standards\NORVERIO\Training\BentleyTraining") Then
                cmbClass.Items.Add("Bentley MicroStation Training")
            End If
        End If

        'Bentley GEOPAK Road Design Training - Levels 1 and 2
        If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd & "Standards\NORVERIO\Training\GEOPAK_Road1") Then
            cmbClass.Items.Add("GEOPAK Road 1")
        End If
        If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd & "Standards\NORVERIO\Training\GEOPAK_Road2") Then
            cmbClass.Items.Add("GEOPAK Road 2")
        End If

        ' Installing is possible only when at least one class was found; preselecting index 0
        ' means SelectedItem is never empty while the button is enabled.
        If cmbClass.Items.Count > 0 Then
            cmbClass.SelectedIndex = 0
            btnInstall.Enabled = True
        Else
            btnInstall.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Asks for the ODOTcadd folder and returns True only when the chosen folder's last path
    ''' element is exactly "ODOTcadd". A wrong folder or an OK on the cancel prompt returns False
    ''' and leaves the stored setting unchanged.
    ''' </summary>
    Private Function getODOTcadd() As Boolean
        Dim strMsg As String

        Dim strArray() As String
        Dim boolReturn As Boolean = True


        'Ask user to find the ODOTcadd folder
        FolderBrowserDialog1.Description = "Select the ODOTcadd folder containing the NORVERIO CADD Standards"

        ' The folder must already exist, so creating a new one from the dialog is turned off.
        FolderBrowserDialog1.ShowNewFolderButton = False

        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            strArray = Split(FolderBrowserDialog1.SelectedPath, IO.Path.DirectorySeparatorChar)

            ' Split on the directory separator makes the last element the selected folder's own
            ' name. A drive root such as C:\ ends in an empty element and is rejected.
            If strArray(UBound(strArray)) <> "ODOTcadd" Then
                strMsg = "You selected the following folder: " & vbCrLf
                strMsg = strMsg & FolderBrowserDialog1.SelectedPath & " " & vbCrLf
                strMsg = strMsg & "Please select the ODOTcadd folder."
                MsgBox(strMsg)
                boolReturn = False
            Else
                ' The stored path keeps a trailing backslash because every caller appends
                ' "Standards\..." directly. For example, C:\ODOTcadd becomes C:\ODOTcadd\, and
                ' that becomes C:\ODOTcadd\Standards\NORVERIO\Training.
                My.Settings.strODOTcadd = FolderBrowserDialog1.SelectedPath & "\"
                ' Shows the stored value, with its trailing backslash, so the text box and the
                ' setting stay in step.
                txtODOTcadd.Text = My.Settings.strODOTcadd
            End If
        Else
            strMsg = "The ODOTcadd folder location must be specified in order to use this application."
            strMsg = strMsg & vbCrLf & "Select OK to continue, Cancel to exit the application"
            ' OK returns False so the caller can ask again; Cancel closes the form.
            Dim varReturn As Object = MsgBox(strMsg, MsgBoxStyle.OkCancel)
            If varReturn = MsgBoxResult.Cancel Then
                Me.Close()
            Else
                boolReturn = False
            End If
        End If
        Return boolReturn

    End Function

    ''' <summary>
    ''' Installs the OpenRoads Survey class under txtLocation\OpenRoadsSurvey. The steps run in
    ''' order: version check, optional removal of an older install, folder tree, user folder copy,
    ''' configuration file, shortcut, and training data copy. Each later step writes into folders
    ''' the earlier steps made.
    ''' </summary>
    Private Sub installOpenRoadsSurvey()

        'Requires Bentley GEOPAK
        If Not (binPowerGEOPAKSS4 Or _
        binPowerGEOPAKSS10 Or _
        binGEOPAKSS4 Or _
        binGEOPAKSS10) _
        Then
            Beep()
            ' Stops before touching the disk, so nothing is deleted when no supported flag is set.
            MsgBox("The NORVERIO OpenRoads Survey Training may be configured for GEOPAK V8i (SELECTseries 4-10) or PowerGEOPAK V8i (SELECTseries 4-10) only")
            Exit Sub
        End If

        'Create the install folder
        Dim strMsg As String
        ' An existing install is removed only after the user confirms; Cancel or a failed delete
        ' ends the install with the old files left as they are.
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\OpenRoadsSurvey") Then
            strMsg = "A previous installation of the OpenRoads Survey training files exists." & vbCrLf
            strMsg = strMsg & "Select OK to delete these files."
            Dim varReturn As Object = MsgBox(strMsg, MsgBoxStyle.OkCancel)
            If varReturn = MsgBoxResult.Ok Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(txtLocation.Text & "\OpenRoadsSurvey", FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                    MsgBox("There was an error deleting the old data.")
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End If
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            ' Recreates the class root, which is empty at this point because any earlier copy was
            ' deleted above.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey")
        Catch ex As Exception
            MsgBox("Error: Folder " & txtLocation.Text & "could not be created." & vbCrLf & ex.Message)
            Exit Sub
        End Try

        If Not My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\OpenRoadsSurvey\ProjectPCF") Then
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey\ProjectPCF")
        End If
        If Not My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\OpenRoadsSurvey\ProjectData") Then
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey\ProjectData")
        End If

        'Copy the existing ODOTcadd_User as the training user folder.
        Dim strPathFrom As String = My.Settings.strODOTcadd & "Standards\config\Standards\ODOTcadd_User\"
        Dim strPathTo As String = txtLocation.Text & "\OpenRoadsSurvey\workspace\ODOTcadd_User"
        ' Copies the whole ODOTcadd_User folder from the standards tree into
        ' workspace\ODOTcadd_User; CopyDirectory creates the workspace folder on the way, and the
        ' configuration file below is written into it.
        My.Computer.FileSystem.CopyDirectory(strPathFrom, strPathTo)

        ' The four temp subfolders are created only together with temp itself.
        If Not My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\OpenRoadsSurvey\temp") Then
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey\temp")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey\temp\rsc")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey\temp\scr")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey\temp\sketchupimage")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsSurvey\temp\tmp")
        End If

        'Create the Site Redirect file
        Dim strFileName As String
        Dim strPath As String
        Dim strInstallPath As String
        ' The redirect file lives beside the copied user folder, and every shortcut below passes
        ' this same path.
        strFileName = txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"

        ' The configuration file is written with forward slashes. For example, C:\ODOTcadd\
        ' becomes C:/ODOTcadd/, so NORVERIO_STD reads C:/ODOTcadd/Standards/ with no separator
        ' added in code.
        strPath = Replace(My.Settings.strODOTcadd, "\", "/")
        ' The install path has no trailing slash, so each value adds its own. For example,
        ' D:\Training gives NORVERIO_PROJECT = D:/Training/OpenRoadsSurvey/ProjectPCF/.
        strInstallPath = Replace(txtLocation.Text, "\", "/")

        ' A new StreamWriter on a path replaces any existing file of that name.
        Using sw As New StreamWriter(strFileName)
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("# Ixletec DOT Site Configuration Redirect")
            sw.WriteLine("# For the ODOTcadd OpenRoads Survey Training Class")
            ' The timestamp only goes into a comment line of the configuration file.
            sw.WriteLine("# Date: " & My.Computer.Clock.LocalTime.ToString)
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("")
            sw.WriteLine("NORVERIO_ROOT = " & strPath & " #NORVERIO data Root.")
            sw.WriteLine("NORVERIO_STD = " & strPath & "Standards/ #NORVERIO Standards folder path.")
            sw.WriteLine("NORVERIO_LOCAL = " & strPath & "Local/" & vbTab & "#NORVERIO per site custom (in-house use)")
            sw.WriteLine("NORVERIO_USER = " & strInstallPath & "/OpenRoadsSurvey/workspace/" & "ODOTcadd_User/ #User data folder.")
            sw.WriteLine("NORVERIO_PROJECT = " & strInstallPath & "/OpenRoadsSurvey/ProjectPCF/ #NORVERIO (*.pcf) folder path.")
            sw.WriteLine("NORVERIO_TEMP = " & strInstallPath & "/OpenRoadsSurvey/temp/" & " #NORVERIO Temp folder for temp resources")
            sw.WriteLine("NORVERIO_TRAININGDATA = " & strInstallPath & "/OpenRoadsSurvey/ProjectData/ #NORVERIO folder for Training Data")

            ' Locks all the root variables except NORVERIO_TRAININGDATA, which stays unlocked.
            sw.WriteLine("%lock NORVERIO_ROOT")
            sw.WriteLine("%lock NORVERIO_STD")
            sw.WriteLine("%lock NORVERIO_LOCAL")
            sw.WriteLine("%lock NORVERIO_USER")
            sw.WriteLine("%lock NORVERIO_PROJECT")
            sw.WriteLine("%lock NORVERIO_TEMP")
            sw.WriteLine("")


            ' NORVERIO_USER must already be defined above so that $(NORVERIO_USER) expands here.
            sw.WriteLine("_USTN_USER = $(NORVERIO_USER)")
            sw.WriteLine("%lock _USTN_USER")
            sw.WriteLine("")

            sw.WriteLine("_USTN_USERNAME = ODOTcadd")
            sw.WriteLine("%lock _USTN_USERNAME")
            sw.WriteLine("")

            ' The strMsLocalCFG include comes after the user and project variables are defined and
            ' locked.
            sw.WriteLine("%include " & strMsLocalCFG)
            sw.WriteLine("")

            sw.WriteLine("#NORVERIO Site Configs")
            ' Includes every .cfg file in the standards config folder, and only when at least one
            ' exists.
            sw.WriteLine("%if exists ($(NORVERIO_STD)config\Standards\*.cfg)")
            sw.WriteLine("  %include $(NORVERIO_STD)config\Standards\*.cfg")
            sw.WriteLine("%endif")
            sw.WriteLine("")
            sw.WriteLine("")

            sw.Close()
        End Using

        ' Late-bound COM object; CreateShortcut and the properties set below are resolved at run
        ' time, not checked at compile time.
        Dim wS = CreateObject("WScript.Shell")
        Dim wShell As Object

        'Create the shortcuts
        If binPowerGEOPAKSS4 Then
            wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training PowerGEOPAK SS4.lnk")
            wShell.targetpath = strPathPG4
            wShell.WorkingDirectory = strProgramPathPG4
            wShell.Description = "NORVERIO OpenRoads Survey Training"
            ' The doubled quotes put literal quotes around the configuration path so a path with
            ' spaces stays one argument. For D:\Training it gives
            ' -wc"D:\Training\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"
            ' -wsODOTcadd=1.
            wShell.Arguments = "-wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
            wShell.save
        ElseIf binPowerGEOPAKSS10 Then
            wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training PowerGEOPAK SS10.lnk")
            wShell.targetpath = strPathPG10
            wShell.WorkingDirectory = strProgramPathPG10
            wShell.Description = "NORVERIO OpenRoads Survey Training"
            wShell.Arguments = "-wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
            wShell.save
        ElseIf binGEOPAKSS4 Then
            ' The copied Start Menu shortcut keeps its own target. When one of the three
            ' MicroStation flags is set, the block below overwrites the same file name with a
            ' shortcut that carries the training arguments.
            If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS4.lnk")
            End If
            ' Picks the first MicroStation flag in the order SS4, SS3, SS10; -wsLoad_GEOPAK_SS4=1
            ' is passed in addition to the configuration file.
            If binMicroStationSS4 Then
                wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS4.lnk")
                wShell.targetpath = strPathMS4
                wShell.WorkingDirectory = strProgramPathMS4
                wShell.Description = "NORVERIO OpenRoads Survey Training"
                wShell.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
                wShell.save()
            ElseIf binMicroStationSS3 Then
                wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS4.lnk")
                wShell.targetpath = strPathMS3
                wShell.WorkingDirectory = strProgramPathMS3
                wShell.Description = "NORVERIO OpenRoads Survey Training"
                wShell.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
                wShell.save()
            ElseIf binMicroStationSS10 Then
                wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS4.lnk")
                wShell.targetpath = strPathMS10
                wShell.WorkingDirectory = strProgramPathMS10
                wShell.Description = "NORVERIO OpenRoads Survey Training"
                wShell.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
                wShell.save()
            End If
        ElseIf binGEOPAKSS10 Then
            If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS10.lnk")
            End If
            If binMicroStationSS4 Then
                wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS10.lnk")
                wShell.targetpath = strPathMS4
                wShell.WorkingDirectory = strProgramPathMS4
                wShell.Description = "NORVERIO OpenRoads Survey Training"
                ' Same as the SS4 branch except that the shortcut name and the
                ' -wsLoad_GEOPAK_SS10=1 argument name SS10.
                wShell.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
                wShell.save()
            ElseIf binMicroStationSS3 Then
                wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS10.lnk")
                wShell.targetpath = strPathMS3
                wShell.WorkingDirectory = strProgramPathMS3
                wShell.Description = "NORVERIO OpenRoads Survey Training"
                wShell.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
                wShell.save()
            ElseIf binMicroStationSS10 Then
                wShell = wS.CreateShortcut(txtLocation.Text & "\OpenRoadsSurvey\NORVERIO OpenRoads Survey Training GEOPAK SS10.lnk")
                wShell.targetpath = strPathMS10
                wShell.WorkingDirectory = strProgramPathMS10
                wShell.Description = "NORVERIO OpenRoads Survey Training"
                wShell.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\OpenRoadsSurvey\workspace\NORVERIO_OpenRoadsSurvey.cfg"" -wsODOTcadd=1"
                wShell.save()
            End If
        End If

        'Populate the project data folder with the training files
        strPathFrom = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\OpenRoadsSurvey\ProjectData\"
        strPathTo = txtLocation.Text & "\OpenRoadsSurvey\ProjectData"
        ' Fills the ProjectData folder made earlier with the class's training data.
        My.Computer.FileSystem.CopyDirectory(strPathFrom, strPathTo)

        strPathFrom = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\OpenRoadsSurvey\ProjectPCF"
        strPathTo = txtLocation.Text & "\OpenRoadsSurvey\ProjectPCF"
        ' Copies the class's PCF files into the folder that NORVERIO_PROJECT points to in the
        ' configuration file.
        My.Computer.FileSystem.CopyDirectory(strPathFrom, strPathTo)

        strPathTo = txtLocation.Text & "\OpenRoadsSurvey\ProjectData"
        ' Searches every subfolder of the copied project data and deletes each file named
        ' NORVERIOEmpty.txt; a file that cannot be deleted is skipped so the rest are still
        ' removed.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(strPathTo, _
      FileIO.SearchOption.SearchAllSubDirectories, "NORVERIOEmpty.txt")
            Try
                My.Computer.FileSystem.DeleteFile(foundFile)
            Catch ex As Exception
            End Try
        Next

        ' Restores the cursor set to wait before the folder work began.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        MsgBox("Process Complete")
    End Sub

End Class
