' Builds a training workspace under the folder typed in txtLocation and points a launch shortcut
' at it. It stops unless one of the four GEOPAK or PowerGEOPAK flags on the form is set, and it
' asks before wiping an earlier install. It then creates the folder tree and copies user files
' from the standards root in My.Settings.strODOTcadd. Next it writes a cfg file that sets and
' locks the NORVERIO_* path variables, and it creates a .lnk that starts the program with that
' cfg. The order matters: the user-file copy creates the workspace folder the cfg is written into,
' and training data is copied last. The form fields it reads are set outside this method: the
' version flags, the executable and working-directory paths, and strMsLocalCFG.
Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

    Private Sub installOpenRoadsDesign()

        ' The Then branch is empty, so the method goes on when at least one of the four flags is
        ' True and returns after the beep and message when none is.
        If binPowerGEOPAKSS4 = True Or binPowerGEOPAKSS10 = True Or binGEOPAKSS4 = True Or binGEOPAKSS10 = True Then
        Else
            Beep()
            MsgBox("The NORVERIO OpenRoads Design Training may be configured for GEOPAK V8i (SELECTseries 4-10) or PowerGEOPAK V8i (SELECTseries 4-10) only")
            Exit Sub
        End If

        'Declare variables
        Dim strSourceDir As String
        Dim strDestDir As String
        Dim userConfigFile As String
        Dim strODOTcaddEdit As String
        Dim strLocationEdit As String

        'Check if installation directory exists
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\OpenRoadsDesign") Then
            'if directory exists, ask user if they wish to delete installation directory
            Dim Ques As String = "A previous installation of the OpenRoads Design training files exists." & vbNewLine & "Select OK to delete these files."
            ' Any answer other than OK, including Cancel or closing the box, ends the method
            ' before anything on disk changes.
            Dim ans As Object = MsgBox(Ques, MsgBoxStyle.OkCancel)
            If ans = vbOK Then
                ' If the delete throws, the method exits, and whatever part of the old tree
                ' survived stays in place.
                Try
                    ' If user selects to delete installation directory, delete installation directory
                    My.Computer.FileSystem.DeleteDirectory(txtLocation.Text & "\OpenRoadsDesign", FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                    Beep()
                    MsgBox("The old training files could not be deleted.")
                    Exit Sub
                End Try
            Else
                Exit Sub
            End If
        End If

        'Set Cursor to Hourglass
        Cursor.Current = Cursors.WaitCursor

        ' create installation directory
        Try
            ' After the delete above, this folder is absent, so every later step writes into a
            ' fresh tree.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsDesign")
        Catch ex As Exception
            MsgBox("Error: Folder " & txtLocation.Text & "could not be created." & vbNewLine & ex.Message)
            Exit Sub
        End Try

        '.     Create PCF Directory
        If Not My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\OpenRoadsDesign\ProjectPCF") Then
            ' ProjectPCF is created empty here, so the PCF copy near the end has no existing files
            ' to collide with.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsDesign\ProjectPCF")
        End If

        'Copy ODOTcadd_user files
        strSourceDir = My.Settings.strODOTcadd & "Standards\config\Standards\ODOTcadd_User\"
        ' strODOTcadd must end with a backslash because "Standards" is appended directly. For
        ' example, C:\ODOTcadd\ gives C:\ODOTcadd\Standards\config\Standards\ODOTcadd_User\. This
        ' copy also creates the workspace folder that the cfg file below is written into.
        strDestDir = txtLocation.Text & "\OpenRoadsDesign\workspace\ODOTcadd_User"
        ' CopyDirectory is called without an overwrite flag and with no Try, so a failure here
        ' propagates out of the method.
        My.Computer.FileSystem.CopyDirectory(strSourceDir, strDestDir)

        ' Create temp files
        If Not My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\OpenRoadsDesign\temp") Then
            ' create temp directory
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsDesign\temp")
            ' create temp/rsc directory
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsDesign\temp\rsc")
            ' create temp/scr directory
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsDesign\temp\scr")
            ' create temp/sketchupimage directory
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsDesign\temp\sketchupimage")
            ' create temp/tmp directory
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\OpenRoadsDesign\temp\tmp")
        End If

        'Create NORVERIO cfg file
        userConfigFile = txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"

        'Replace backslash in strODOTcadd
        strODOTcaddEdit = Replace(My.Settings.strODOTcadd, "\", "/")
        ' The cfg uses forward slashes. With C:\Training as the location, NORVERIO_USER becomes
        ' C:/Training/OpenRoadsDesign/workspace/ODOTcadd_User/.
        strLocationEdit = Replace(txtLocation.Text, "\", "/")

        Using myWriter As New System.IO.StreamWriter(userConfigFile)

            myWriter.WriteLine("#----------------------------------------------------------------------")
            myWriter.WriteLine("# Ixletec DOT Site Configuration Redirect")
            myWriter.WriteLine("# For the ODOTcadd OpenRoads Civil Design Training Class")
            myWriter.WriteLine("# Date: " & My.Computer.Clock.LocalTime.ToString)
            myWriter.WriteLine("#----------------------------------------------------------------------")
            myWriter.WriteLine("")
            ' NORVERIO_ROOT takes strODOTcadd as it is, so its trailing slash is what lets
            ' NORVERIO_STD and NORVERIO_LOCAL append "Standards/" and "Local/" directly.
            myWriter.WriteLine("NORVERIO_ROOT = " & strODOTcaddEdit & " #NORVERIO data Root.")
            myWriter.WriteLine("NORVERIO_STD = " & strODOTcaddEdit & "Standards/ #NORVERIO Standards folder path.")
            myWriter.WriteLine("NORVERIO_LOCAL = " & strODOTcaddEdit & "Local/" & vbTab & "#NORVERIO per site custom (in-house use)")
            myWriter.WriteLine("NORVERIO_USER = " & strLocationEdit & "/OpenRoadsDesign/workspace/ODOTcadd_User/ #User data folder.")
            myWriter.WriteLine("NORVERIO_PROJECT = " & strLocationEdit & "/OpenRoadsDesign/ProjectPCF/ #NORVERIO (*.pcf) folder path.")
            myWriter.WriteLine("NORVERIO_TEMP = " & strLocationEdit & "/OpenRoadsDesign/temp/ #NORVERIO Temp folder for temp resources")
            ' ProjectData does not exist yet when this line is written; it is filled by the copy
            ' near the end of the method.
            myWriter.WriteLine("NORVERIO_TRAININGDATA = " & strLocationEdit & "/OpenRoadsDesign/ProjectData/ #NORVERIO folder for Training Data")

            myWriter.WriteLine("")
            ' Locked variables cannot be reassigned by configuration read later. That includes the
            ' MicroStation local file and the site configs included below. NORVERIO_TRAININGDATA is
            ' not in this list.
            myWriter.WriteLine("%lock NORVERIO_ROOT")
            myWriter.WriteLine("%lock NORVERIO_STD")
            myWriter.WriteLine("%lock NORVERIO_LOCAL")
            myWriter.WriteLine("%lock NORVERIO_USER")
            myWriter.WriteLine("%lock NORVERIO_PROJECT")
            myWriter.WriteLine("%lock NORVERIO_TEMP")
            myWriter.WriteLine("")
            ' The program's user folder is redirected to the copied ODOTcadd_User folder and then
            ' locked, as with the NORVERIO paths.
            myWriter.WriteLine("_USTN_USER = $(NORVERIO_USER)") 'location of NORVERIO User Files
            myWriter.WriteLine("%lock _USTN_USER")
            myWriter.WriteLine("")
            ' The user name is fixed to ODOTcadd and locked, whoever runs the shortcut.
            myWriter.WriteLine("_USTN_USERNAME = ODOTcadd")
            myWriter.WriteLine("%lock _USTN_USERNAME")

            ' write MS local
            myWriter.WriteLine("")
            ' This is included after the locks, so it cannot change the NORVERIO paths or the user
            ' settings above.
            myWriter.WriteLine("%include " & strMsLocalCFG)

            myWriter.WriteLine("")
            myWriter.WriteLine("#NORVERIO Site Configs")
            ' The wildcard include is wrapped in an exists test, so it applies only when at least
            ' one matching .cfg file is present under the standards config folder.
            myWriter.WriteLine("%if exists ($(NORVERIO_STD)config\Standards\*.cfg)")
            myWriter.WriteLine("  %include $(NORVERIO_STD)config\Standards\*.cfg")
            myWriter.WriteLine("%endif")

            myWriter.WriteLine("")
            myWriter.WriteLine("")
            myWriter.Close()
        End Using

        ' The Windows Script Host object is late-bound, so the property names below such as
        ' targetpath and save are resolved at run time.
        Dim WshShell As Object = CreateObject("WScript.Shell")

        'Create MicroStation shortcut
        Dim shortcutPG As Object

        ' The If/ElseIf chain makes at most one shortcut, taking the first True flag in this
        ' order: PowerGEOPAK SS4, PowerGEOPAK SS10, GEOPAK SS4, GEOPAK SS10.
        If binPowerGEOPAKSS4 = True Then
            shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design PowerGEOPAK SS4.lnk")
            shortcutPG.targetpath = strPathPG4
            shortcutPG.WorkingDirectory = strProgramPathPG4
            shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
            ' The doubled quotes produce one quote each. With C:\Training the arguments read
            ' -wc"C:\Training\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"
            ' -wsODOTcadd=1.
            shortcutPG.Arguments = "-wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
            shortcutPG.save()
        ElseIf binPowerGEOPAKSS10 = True Then
            shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design PowerGEOPAK SS10.lnk")
            shortcutPG.targetpath = strPathPG10
            shortcutPG.WorkingDirectory = strProgramPathPG10
            shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
            shortcutPG.Arguments = "-wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
            shortcutPG.save()
        ElseIf binGEOPAKSS4 = True Then

            'check if shortcut exists on client
            If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                ' The copied Start Menu shortcut keeps its own target and arguments. It is
                ' replaced by CreateShortcut below only when one of the three MicroStation flags
                ' is True; otherwise it stays as copied.
                My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS4.lnk")
            End If

            ' The MicroStation flags are tested in the order SS4, SS3, SS10. Each case writes the
            ' same GEOPAK SS4 file name and adds -wsLoad_GEOPAK_SS4=1 before the cfg argument.
            If binMicroStationSS4 = True Then
                shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS4.lnk")
                shortcutPG.targetpath = strPathMS4
                shortcutPG.WorkingDirectory = strProgramPathMS4
                shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
                shortcutPG.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
                shortcutPG.save()
            ElseIf binMicroStationSS3 = True Then
                shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS4.lnk")
                shortcutPG.targetpath = strPathMS3
                shortcutPG.WorkingDirectory = strProgramPathMS3
                shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
                shortcutPG.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
                shortcutPG.save()

            ElseIf binMicroStationSS10 = True Then
                shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS4.lnk")
                shortcutPG.targetpath = strPathMS10
                shortcutPG.WorkingDirectory = strProgramPathMS10
                shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
                shortcutPG.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
                shortcutPG.save()
            End If

        ElseIf binGEOPAKSS10 = True Then

            'check if shortcut exists on client
            If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                ' This mirrors the SS4 branch for the SELECTseries 10 Start Menu shortcut, with
                ' the same rule about when the copy is replaced.
                My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS10.lnk")
            End If

            ' The flag order and file handling match the SS4 branch; only the .lnk name and the
            ' -wsLoad_GEOPAK_SS10=1 argument differ.
            If binMicroStationSS4 = True Then
                shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS10.lnk")
                shortcutPG.targetpath = strPathMS4
                shortcutPG.WorkingDirectory = strProgramPathMS4
                shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
                shortcutPG.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
                shortcutPG.save()
            ElseIf binMicroStationSS3 = True Then
                shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS10.lnk")
                shortcutPG.targetpath = strPathMS3
                shortcutPG.WorkingDirectory = strProgramPathMS3
                shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
                shortcutPG.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
                shortcutPG.save()

            ElseIf binMicroStationSS10 = True Then
                shortcutPG = WshShell.CreateShortcut(txtLocation.Text & "\OpenRoadsDesign\NORVERIO OpenRoads Civil Design GEOPAK SS10.lnk")
                shortcutPG.targetpath = strPathMS10
                shortcutPG.WorkingDirectory = strProgramPathMS10
                shortcutPG.Description = "NORVERIO OpenRoads Civil Design Training"
                shortcutPG.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\OpenRoadsDesign\workspace\NORVERIO_OpenRoadsDesign.cfg"" -wsODOTcadd=1"
                shortcutPG.save()
            End If
        End If

        'copy NORVERIO Training Data files
        strSourceDir = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\OpenRoadsDesign\ProjectData\"
        strDestDir = txtLocation.Text & "\OpenRoadsDesign\ProjectData"
        ' This relies on the same trailing-backslash rule for strODOTcadd. It creates ProjectData,
        ' the folder that NORVERIO_TRAININGDATA in the cfg already points to.
        My.Computer.FileSystem.CopyDirectory(strSourceDir, strDestDir)

        'copy NORVERIO PCF files
        strSourceDir = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\OpenRoadsDesign\ProjectPCF"
        strDestDir = txtLocation.Text & "\OpenRoadsDesign\ProjectPCF"
        ' The source path has no trailing separator, unlike the other copies. CopyDirectory copies
        ' into the ProjectPCF folder made earlier, which is still empty.
        My.Computer.FileSystem.CopyDirectory(strSourceDir, strDestDir)

        'Delete the odotempty.txt files
        strDestDir = txtLocation.Text & "\OpenRoadsDesign\ProjectData"


        ' NORVERIOEmpty.txt files are removed from every level of ProjectData after the copy. A
        ' file that cannot be deleted is left in place without a message.
        For Each _file As String In My.Computer.FileSystem.GetFiles _
    (strDestDir, FileIO.SearchOption.SearchAllSubDirectories, "NORVERIOEmpty.txt")
            Try
                My.Computer.FileSystem.DeleteFile(_file)
            Catch ex As Exception

            End Try
        Next

        ' Set Cursor to default
        Cursor.Current = Cursors.Default
        ' This message is reached only when every step above finished without an unhandled
        ' exception.
        MsgBox("Process Complete")

    End Sub

End Class
