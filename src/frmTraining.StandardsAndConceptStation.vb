' Installs two sets of training files under the folder typed into txtLocation: a
' standards-training tree with a generated workspace configuration, a sample project configuration
' and launch shortcuts, and a concept-station tree that is a plain copy. Both installers first
' offer to wipe an earlier install, then create the root folder, then copy source material from
' below My.Settings.strODOTcadd. The standards installer runs in a fixed order: it builds folders,
' copies the user workspace, writes the .cfg, makes shortcuts that point at that .cfg, copies the
' project data, writes the .pcf whose paths point into that data, and finally deletes placeholder
' files from the copied data. Both methods read txtLocation.Text on every path they build, so it
' must not change while they run.
Imports System.IO
Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the complete standards-training install under txtLocation.Text\CADDStdsTraining and
    ''' ends with a completion message; if the user declines the wipe, or the root folder cannot be
    ''' created, it returns before copying anything.
    ''' </summary>
    Private Sub installCADDStdsTraining()

        Dim strOrigPathODC As String                'Original path of ODOTcadd
        Dim strNewPathWorkspace As String           'New path of combined Standards and ODOTcadd_User workspace
        Dim strNewPathProjectPCF As String          'New path of project
        Dim strPCFBentley As String         'New path of Bentley Training PCF file
        Dim strCFGTraining As String        'New path of Training CFG file.
        Dim strtmp As String                'Used as a temp string variable.
        ' Holds the MsgBox result; it is declared as Object, so the comparison with vbOK below is
        ' resolved at run time.
        Dim brtn As Object

        ' A leftover tree is deleted as a whole, contents included, so the directory copy below
        ' always writes into a new destination and never meets existing files.
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\CADDStdsTraining") = True Then
            strtmp = "A previous installation of the ODOTcadd Standards training files exists." & vbNewLine & _
                        "Select OK to delete these files."
            brtn = MsgBox(strtmp, MsgBoxStyle.OkCancel)
            If brtn = vbOK Then
                My.Computer.FileSystem.DeleteDirectory(txtLocation.Text & "\CADDStdsTraining", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                Exit Sub
            End If

        End If

        Cursor.Current = Cursors.WaitCursor
        ' Only the creation of the root folder is guarded; exceptions from the later copies and
        ' writes are not caught inside this method and propagate to the caller.
        Try
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining")
        Catch ex As Exception
            ' The message shows only the location text, without the CADDStdsTraining subfolder
            ' that actually failed.
            MsgBox("Error: Folder " & txtLocation.Text & "could not be created." & vbNewLine & ex.Message)
            Exit Sub
        End Try

        'Need to have a data folder for PCFs.
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\CADDStdsTraining\ProjectPCF") = False Then
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining\ProjectPCF")
        End If

        'Need to have a folder for project data.
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\CADDStdsTraining\ProjectData") = False Then
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining\ProjectData")
        End If

        '###############################################################
        'Create a custom from standards and user_ODOTcadd
        strOrigPathODC = My.Settings.strODOTcadd & "Standards\config\Standards\ODOTcadd_User\"
        strNewPathWorkspace = txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcadd_User"
        ' Copies without overwrite; this succeeds because the wipe and the recreation above leave
        ' the workspace folder empty, and CopyDirectory creates workspace and ODOTcadd_User as it
        ' goes.
        My.Computer.FileSystem.CopyDirectory(strOrigPathODC, strNewPathWorkspace)

        'Create temp and sub temp folders
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\CADDStdsTraining\temp") = False Then
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining\temp")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining\temp\rsc")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining\temp\scr")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining\temp\sketchupimage")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\CADDStdsTraining\temp\tmp")
        End If

        ' This exact path is repeated in the .cfg body and in every shortcut's arguments, so a
        ' change here has to be made in all of those places.
        strCFGTraining = txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"

        'Create ODOTcaddStdsTraining.cfg
        Dim strCustomPathODC As String = Replace(My.Settings.strODOTcadd, "\", "/")
        Dim strCustomPath As String = Replace(txtLocation.Text, "\", "/")
        ' The writer creates or truncates the file; the Using block disposes it, so the explicit
        ' Close inside only ends writing early.
        Using rte As New StreamWriter(strCFGTraining)
            rte.WriteLine("#----------------------------------------------------------------------")
            rte.WriteLine("# Ixletec DOT Site Configuration Redirect")
            rte.WriteLine("# For the ODOTcadd Standards Training Class")
            rte.WriteLine("# Date: " & My.Computer.Clock.LocalTime.ToString)
            rte.WriteLine("#----------------------------------------------------------------------")
            rte.WriteLine("")
            ' Every definition sits inside this conditional, so the file takes effect only when
            ' the ODOTcadd variable is defined; the shortcuts below define it through
            ' -wsODOTcadd=1.
            rte.WriteLine("%if defined(ODOTcadd)")
            rte.WriteLine("")
            rte.WriteLine("    NORVERIO_ROOT = " & strCustomPathODC & " #NORVERIO data Root.")
            rte.WriteLine("    NORVERIO_STD = " & strCustomPathODC & "Standards/ #NORVERIO Standards folder path.")
            rte.WriteLine("    NORVERIO_LOCAL = " & strCustomPathODC & "Local/	#NORVERIO per site custom (in-house use)")
            ' Each path ends in "/" so that later references such as $(NORVERIO_STD)config resolve
            ' to a valid folder.
            rte.WriteLine("    NORVERIO_USER = " & strCustomPath & "/CADDStdsTraining/workspace/ODOTcadd_User/ #User data folder.")
            rte.WriteLine("    NORVERIO_PROJECT = " & strCustomPath & "/CADDStdsTraining/ProjectPCF/ #NORVERIO (*.pcf) folder path.")
            rte.WriteLine("    NORVERIO_TEMP = " & strCustomPath & "/CADDStdsTraining/temp/ #NORVERIO Temp folder for temp resources")
            rte.WriteLine("    NORVERIO_TRAININGDATA = " & strCustomPath & "/CADDStdsTraining/ProjectData/ #NORVERIO folder for Training Data")
            rte.WriteLine("")
            ' Locking these roots stops configuration files processed later from redirecting them
            ' away from the training folders.
            rte.WriteLine("    %lock NORVERIO_ROOT")
            rte.WriteLine("    %lock NORVERIO_STD")
            rte.WriteLine("    %lock NORVERIO_LOCAL")
            rte.WriteLine("    %lock NORVERIO_USER")
            rte.WriteLine("    %lock NORVERIO_PROJECT")
            rte.WriteLine("    %lock NORVERIO_TEMP")
            rte.WriteLine("")
            ' This line keeps the original backslash path inside quotes, matching the -wc argument
            ' the shortcuts pass, so plot-engine launches load the same configuration.
            rte.WriteLine("    MS_PLT_ENGINE_CMDLINE_ARGS = -wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1")
            rte.WriteLine("    %lock MS_PLT_ENGINE_CMDLINE_ARGS")
            rte.WriteLine("")
            rte.WriteLine("    _USTN_USER = $(NORVERIO_USER)")
            rte.WriteLine("    %lock _USTN_USER")
            rte.WriteLine("")
            rte.WriteLine("    _USTN_USERNAME = ODOTcadd")
            rte.WriteLine("    %lock _USTN_USERNAME")
            rte.WriteLine("")
            ' strMsLocalCFG is written out exactly as it stands, inside the ODOTcadd block, before
            ' the standards .cfg files are included.
            rte.WriteLine("    %include " & strMsLocalCFG)
            rte.WriteLine("")
            rte.WriteLine("    #NORVERIO Site Configs")
            ' The existence test guards the wildcard include, so a standards folder with no .cfg
            ' files does not break configuration processing.
            rte.WriteLine("    %if exists ($(NORVERIO_STD)config\Standards\*.cfg)")
            rte.WriteLine("        %include $(NORVERIO_STD)config\Standards\*.cfg")
            rte.WriteLine("    %endif")
            rte.WriteLine("")
            rte.WriteLine("%endif")
            rte.WriteLine("")
            rte.WriteLine("")
            rte.Close()
        End Using

        'populate the shortcuts
        Dim WshShell
        Dim oShellLink
        WshShell = CreateObject("WScript.Shell")

        'Create Shortcuts
        If binPowerGEOPAKSS4 Then
            oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd PowerGEOPAK SS4.lnk")
            oShellLink.targetpath = strPathPG4
            oShellLink.WorkingDirectory = strProgramPathPG4
            oShellLink.Description = "ODOTcadd Standards Training"
            ' The configuration path is wrapped in doubled quotes so that a location containing
            ' spaces reaches the program as one argument.
            oShellLink.Arguments = "-wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
            oShellLink.save()
        ElseIf binPowerGEOPAKSS10 Then
            oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd PowerGEOPAK SS10.lnk")
            oShellLink.targetpath = strPathPG10
            oShellLink.WorkingDirectory = strProgramPathPG10
            oShellLink.Description = "ODOTcadd Standards Training"
            oShellLink.Arguments = "-wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
            oShellLink.save()
        ElseIf binGEOPAKSS4 Then

            'copy the shortcut.
            If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") = True Then
                My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS4.lnk")
            End If

            ' If no MicroStation flag is set, the copied shortcut is kept unchanged, without the
            ' training arguments; if the Start Menu file is also missing, no shortcut is left at
            ' all.
            If binMicroStationSS4 = True Then
                oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS4.lnk")
                oShellLink.targetpath = strPathMS4
                oShellLink.WorkingDirectory = strProgramPathMS4
                oShellLink.Description = "ODOTcadd Standards Training"
                ' -wsLoad_GEOPAK_SS4=1 is placed before the shared -wc and -wsODOTcadd arguments;
                ' the SS10 branch follows the same pattern with its own variable.
                oShellLink.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
                oShellLink.save()
            ElseIf binMicroStationSS3 = True Then
                oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS4.lnk")
                oShellLink.targetpath = strPathMS3
                oShellLink.WorkingDirectory = strProgramPathMS3
                oShellLink.Description = "ODOTcadd Standards Training"
                oShellLink.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
                oShellLink.save()
            ElseIf binMicroStationSS10 = True Then
                oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS4.lnk")
                oShellLink.targetpath = strPathMS10
                oShellLink.WorkingDirectory = strProgramPathMS10
                oShellLink.Description = "ODOTcadd Standards Training"
                oShellLink.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
                oShellLink.save()
            End If
        ElseIf binGEOPAKSS10 Then

            'copy the shortcut.
            If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") = True Then
                My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS10.lnk")
            End If

            If binMicroStationSS4 = True Then
                oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS10.lnk")
                oShellLink.targetpath = strPathMS4
                oShellLink.WorkingDirectory = strProgramPathMS4
                oShellLink.Description = "ODOTcadd Standards Training"
                oShellLink.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
                oShellLink.save()
            ElseIf binMicroStationSS3 = True Then
                oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS10.lnk")
                oShellLink.targetpath = strPathMS3
                oShellLink.WorkingDirectory = strProgramPathMS3
                oShellLink.Description = "ODOTcadd Standards Training"
                oShellLink.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
                oShellLink.save()
            ElseIf binMicroStationSS10 = True Then
                oShellLink = WshShell.CreateShortcut(txtLocation.Text & "\CADDStdsTraining\ODOTcadd GEOPAK SS10.lnk")
                oShellLink.targetpath = strPathMS10
                oShellLink.WorkingDirectory = strProgramPathMS10
                oShellLink.Description = "ODOTcadd Standards Training"
                oShellLink.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\CADDStdsTraining\workspace\ODOTcaddStdsTraining.cfg"" -wsODOTcadd=1"
                oShellLink.save()
            End If
        End If

        '###############################################################
        'Copy the bentley data
        strOrigPathODC = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\CADDStdsTraining\ProjectData\"
        strNewPathProjectPCF = txtLocation.Text & "\CADDStdsTraining\ProjectData"
        My.Computer.FileSystem.CopyDirectory(strOrigPathODC, strNewPathProjectPCF)

        '###############################################################
        'Create Bentley Project Configuration File
        strPCFBentley = txtLocation.Text & "\CADDStdsTraining\ProjectPCF\GRE_00000_GRE-72-13.67.pcf"

        ' The path is recomputed here from the same text, with the same result as before.
        strCustomPath = Replace(txtLocation.Text, "\", "/")

        ' Parent folder data
        Using rte As New StreamWriter(strPCFBentley)
            rte.WriteLine("#----------------------------------------------------------------------")
            rte.WriteLine("# Sample Project Configuration File for NORVERIO CADD Standards Training")
            rte.WriteLine("#----------------------------------------------------------------------")
            rte.WriteLine("")
            rte.WriteLine("_USTN_PROJECTDESCR = NORVERIO Project GRE_00000_GRE-72-13.67 #Project Description")
            ' Later entries build on these two roots, so both must end in "/"; for example
            ' $(_USTN_PROJECTDATA)Standards/seed/ resolves to ".../Design/Standards/seed/".
            rte.WriteLine("_USTN_PROJECTDATA = " & strCustomPath & "/CADDStdsTraining/ProjectData/GRE/00000_GRE-72-13.67/Design/")
            rte.WriteLine("NORVERIO_PROJECTROOT = " & strCustomPath & "/CADDStdsTraining/ProjectData/GRE/00000_GRE-72-13.67/")
            rte.WriteLine("NORVERIO_PID = 00000")
            rte.WriteLine("#----------------------------------------------------------------------")
            rte.WriteLine("")
            rte.WriteLine("MS_DEF = $(_USTN_PROJECTDATA) #Project Location Start")
            ' _DGNDIR is not set here; backups follow whichever design file is open.
            rte.WriteLine("MS_BACKUP = $(_DGNDIR)		#Backup to same location as dgn")
            rte.WriteLine("MS_SEEDFILES = $(_USTN_PROJECTDATA)Standards/seed/   # Search Directory for Project Specific Seed files.")
            rte.WriteLine("MS_DESIGNSEED = 00000_Seed2d.dgn   # Default Seed File.")
            rte.WriteLine("MS_GEOCOORDINATE_USERLIBRARIES = $(_USTN_PROJECTDATA)Survey/GCS/00000_Custom.dty")
            rte.WriteLine("CIVIL_ROADWAY_TEMPLATE_LIBRARY = $(_USTN_PROJECTDATA)Geopak/00000_Templates.itl")
            rte.WriteLine("MS_PRINTDEF_PATH = $(_USTN_PROJECTDATA)Standards/plotdrv/")
            rte.WriteLine("MS_PLTFILES = $(NORVERIO_PROJECTROOT)ProjAdmin/PlanPackage")
            rte.WriteLine("MS_REF_DEFAULTATTACHDIRECTORY = $(_USTN_PROJECTDATA)   # Default directory when attaching references")
            rte.WriteLine("")
            ' Only the plot, seed, geocoordinate and template settings are locked; MS_DEF,
            ' MS_BACKUP, MS_PRINTDEF_PATH and the reference directory can still be changed by
            ' later configuration.
            rte.WriteLine("%lock MS_PLTFILES")
            rte.WriteLine("%lock MS_SEEDFILES")
            rte.WriteLine("%lock MS_DESIGNSEED")
            rte.WriteLine("%lock MS_GEOCOORDINATE_USERLIBRARIES")
            rte.WriteLine("%lock CIVIL_ROADWAY_TEMPLATE_LIBRARY")
            rte.WriteLine("")
            rte.WriteLine("#----------------------------------------------------------------------")
            rte.WriteLine("")
            rte.WriteLine("")
            rte.Close()
        End Using

        'remove empty dummy files if found...
        strNewPathProjectPCF = txtLocation.Text & "\CADDStdsTraining\ProjectData"
        ' Every NORVERIOEmpty.txt file under the copied project data is removed.
        With My.Computer.FileSystem
            ' Every NORVERIOEmpty.txt under the copied project data is removed. Only the installed
            ' copy is touched, not the source.
            For Each foundFile As String In .GetFiles( _
                    strNewPathProjectPCF, _
                    Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "NORVERIOEmpty.txt")
                ' A file that cannot be deleted is skipped without a message, so one failure does
                ' not stop the rest of the cleanup.
                Try
                    .DeleteFile(foundFile)
                Catch ex As Exception

                End Try

            Next
        End With

        ' The cursor is reset only on this success path; the early exits above return while the
        ' wait cursor is still set.
        Cursor.Current = Cursors.Default
        MsgBox("Process Complete")
    End Sub

    ''' <summary>
    ''' Installs the concept-station training files under txtLocation.Text\ConceptStationTraining,
    ''' using the same confirm, wipe and create steps as the standards installer, then copies one
    ''' source tree.
    ''' </summary>
    Private Sub installConceptStationTraining()

        Dim strOrigPathODC As String                'Original path of ODOTcadd
        Dim strNewPath As String                    'New path of the training files

        ' If the user picks Cancel, the earlier install is left in place and nothing is copied.
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\ConceptStationTraining") = True Then
            Dim strtmp As String = "A previous installation of the OpenRoads ConceptStation training files exists." & vbNewLine & _
                        "Select OK to delete these files."
            Dim brtn As Object = MsgBox(strtmp, MsgBoxStyle.OkCancel)
            If brtn = vbOK Then
                My.Computer.FileSystem.DeleteDirectory(txtLocation.Text & "\ConceptStationTraining", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                Exit Sub
            End If

        End If

        Cursor.Current = Cursors.WaitCursor
        Try
            ' Failure to create the root folder is reported and ends the method before the copy.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\ConceptStationTraining")
        Catch ex As Exception
            MsgBox("Error: Folder " & txtLocation.Text & "could not be created." & vbNewLine & ex.Message)
            Exit Sub
        End Try

        '###############################################################
        'Copy the bentley data
        strOrigPathODC = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\ConceptStationTraining\"
        strNewPath = txtLocation.Text & "\ConceptStationTraining"
        ' Overwrite is set to True; after the wipe the destination holds only the newly created
        ' empty root, so no earlier files are mixed in.
        My.Computer.FileSystem.CopyDirectory(strOrigPathODC, strNewPath, True)

        Cursor.Current = Cursors.Default
        MsgBox("Process Complete")
    End Sub

End Class
