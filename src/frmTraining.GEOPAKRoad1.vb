' Builds a self-contained training folder for a road design class under the location typed in
' txtLocation, replacing any earlier copy once the user agrees. The single method first creates
' the folder tree. It then copies the user standards and project data from the standards root held
' in My.Settings.strODOTcadd, and writes a workspace .cfg and a project .pcf whose paths point
' back into that tree. Last, it writes .lnk shortcut files beside them, each launching an
' installed program with that .cfg and the define that switches its contents on. Which shortcuts
' appear depends on the installation flags and path fields of frmTraining, which must hold their
' values before the method runs.
Imports System.ComponentModel
Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

#Region "Form Events"

#Region "Methods used for multiple form events"

    ''' <summary>
    ''' The only early exits are a declined overwrite prompt and a failure to create the root
    ''' folder. Later file steps have no Try, so an exception from a copy or write stops the method
    ''' partway and leaves on disk whatever was already created. The order matters: folders first,
    ''' then the copy that creates workspace, then the .cfg written into it, then data, .pcf and
    ''' shortcuts.
    ''' </summary>
    Private Sub installGEOPAKRoad1Training()
        Dim strSrcStdsPath As String
        Dim strTrgStdsPath As String
        Dim msg As String
        ' Holds the MsgBox result as Object so it can be compared with vbOK; only OK leads to
        ' deletion, and any other result cancels.
        Dim Response As Object
        Dim strFirm As String
        Dim strFileCFG As String
        Dim strProjectLocation As String
        Dim strFilePCF As String
        ' WshShell and Link are late-bound COM objects, so their members are resolved at run time
        ' and a misspelled member fails only when that line executes.
        Dim WshShell As Object
        Dim Link As Object

        ' The training root is formed by appending \GEOPAK_Road1 to the text as typed; for example
        ' C:\Training gives C:\Training\GEOPAK_Road1, and every path below repeats that same
        ' concatenation.
        If My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\GEOPAK_Road1") Then
            msg = "A previous installation of the GEOPAK Road 1 training files exists." &
                vbNewLine & "Select OK to delete these files."
            Response = MsgBox(msg, MsgBoxStyle.OkCancel)
            ' Cancel, or closing the box, leaves the existing folder untouched and returns before
            ' anything is changed.
            If Response = vbOK Then
                ' DeleteAllContents removes the whole tree, including any edits made in an earlier
                ' session, so the new install starts from an empty root; a locked file makes this
                ' call throw.
                My.Computer.FileSystem.DeleteDirectory(txtLocation.Text & "\GEOPAK_Road1", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                Exit Sub
            End If
        End If
        ' The wait cursor stays up for the copy and write steps and is set back near the end of
        ' the method.
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Only this creation is guarded, so an invalid or inaccessible location is reported
            ' here and the method stops before any copying.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1")
        Catch ex As Exception
            MsgBox("Error: Folder " & txtLocation.Text & "could not be created." & vbNewLine & ex.Message)
            Exit Sub
        End Try
        ' These two folders are the targets later named by NORVERIO_PROJECT and
        ' NORVERIO_TRAININGDATA in the .cfg, and they are filled by the .pcf write and the project
        ' data copy.
        My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1\ProjectPCF")
        My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1\ProjectData")
        ' strODOTcadd is joined without a separator, so it must end with a backslash; with
        ' C:\ODOTcadd\ the source is C:\ODOTcadd\Standards\config\Standards\ODOTcadd_User\.
        strSrcStdsPath = My.Settings.strODOTcadd & "Standards\config\Standards\ODOTcadd_User\"
        strTrgStdsPath = txtLocation.Text & "\GEOPAK_Road1\workspace\ODOTcadd_User"
        ' This copy also creates the workspace folder, which no other step here creates, so the
        ' .cfg writer below depends on it running first; a missing source folder throws at this
        ' point.
        My.Computer.FileSystem.CopyDirectory(strSrcStdsPath, strTrgStdsPath)
        'fix for mstn78 _readonlybackups?'
        If Not My.Computer.FileSystem.DirectoryExists(txtLocation.Text & "\GEOPAK_Road1\temp") Then
            ' These folders back NORVERIO_TEMP in the .cfg; the root was just created empty, so on
            ' this path the surrounding check finds no temp folder and all five are made.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1\temp")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1\temp\rsc")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1\temp\scr")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1\temp\sketchupimage")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text & "\GEOPAK_Road1\temp\tmp")
        End If

        '---------------Create a Custom Config File------------------
        'get ODOTcadd folder name that matches user input
        strFileCFG = txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"
        ' Paths in the config file are written with forward slashes. With strODOTcadd =
        ' "C:\ODOTcadd\", strFirm is "C:/ODOTcadd/" and NORVERIO_STD becomes
        ' "C:/ODOTcadd/Standards/".
        strFirm = Replace(My.Settings.strODOTcadd, "\", "/")
        ' The install location gets the same slash conversion; with C:\Training, NORVERIO_USER is
        ' written as C:/Training/GEOPAK_Road1/workspace/ODOTcadd_User/.
        strProjectLocation = Replace(txtLocation.Text, "\", "/")

        'select installation files
        Using cfgFile As System.IO.StreamWriter = New System.IO.StreamWriter(strFileCFG)
            ' The StreamWriter creates or overwrites the .cfg with UTF-8 text; anything after a #
            ' on a written line is a note for readers of the .cfg, not part of the value.
            cfgFile.WriteLine("#----------------------------------------------------------------------")
            cfgFile.WriteLine("# Ixletec DOT Site Configuration Redirect")
            cfgFile.WriteLine("# For the GEOPAK Road 1 Training Class")
            ' LocalTime.ToString uses the current culture format, so this header line changes with
            ' each run and with machine settings.
            cfgFile.WriteLine("# Date: " & My.Computer.Clock.LocalTime.ToString)
            cfgFile.WriteLine("#----------------------------------------------------------------------")
            cfgFile.WriteLine("")
            'check for ODOTcadd
            cfgFile.WriteLine("%if defined(ODOTcadd)")
            ' Every definition from here to the matching %endif applies only when ODOTcadd is
            ' defined at start-up; launched without that define, the file sets nothing.
            cfgFile.WriteLine("")
            ' strFirm already ends with a slash, so suffixes such as Standards/ and Local/ are
            ' appended directly; the values keep a trailing slash because later references such as
            ' $(NORVERIO_STD)config join onto them with no separator.
            cfgFile.WriteLine("    NORVERIO_ROOT = " & strFirm & " #NORVERIO data Root.")
            cfgFile.WriteLine("    NORVERIO_STD = " & strFirm & "Standards/ #NORVERIO Standards folder path.")
            cfgFile.WriteLine("    NORVERIO_LOCAL = " & strFirm & "Local/" & vbTab & "#NORVERIO per site custom (in-house use)")
            ' Points at the copy made from the standards folder earlier, so user settings are read
            ' from the training tree and not from the shared standards.
            cfgFile.WriteLine("    NORVERIO_USER = " & strProjectLocation & "/GEOPAK_Road1/workspace/ODOTcadd_User/ #User data folder.")
            cfgFile.WriteLine("    NORVERIO_PROJECT = " & strProjectLocation & "/GEOPAK_Road1/ProjectPCF/ #NORVERIO (*.pcf) folder path.")
            cfgFile.WriteLine("    NORVERIO_TEMP = " & strProjectLocation & "/GEOPAK_Road1/temp/ #NORVERIO Temp folder for temp resources")
            cfgFile.WriteLine("    NORVERIO_TRAININGDATA = " & strProjectLocation & "/GEOPAK_Road1/ProjectData/ #NORVERIO folder for Training Data")
            cfgFile.WriteLine("")
            ' Locking keeps later config files from redefining these roots. NORVERIO_TRAININGDATA
            ' is not in this list.
            cfgFile.WriteLine("    %lock NORVERIO_ROOT")
            cfgFile.WriteLine("    %lock NORVERIO_STD")
            cfgFile.WriteLine("    %lock NORVERIO_LOCAL")
            cfgFile.WriteLine("    %lock NORVERIO_USER")
            cfgFile.WriteLine("    %lock NORVERIO_PROJECT")
            cfgFile.WriteLine("    %lock NORVERIO_TEMP")
            cfgFile.WriteLine("")
            ' $(NORVERIO_USER) is expanded by the program reading the file, so _USTN_USER follows
            ' the value set above, and the lock after it keeps later includes from redirecting the
            ' user folder.
            cfgFile.WriteLine("    _USTN_USER = $(NORVERIO_USER)")
            cfgFile.WriteLine("    %lock _USTN_USER")
            cfgFile.WriteLine("")
            ' The user name is a fixed value rather than the signed-in account, and it is locked
            ' so the site configs below cannot change it.
            cfgFile.WriteLine("    _USTN_USERNAME = ODOTcadd")
            cfgFile.WriteLine("    %lock _USTN_USERNAME")
            cfgFile.WriteLine("")
            ' strMsLocalCFG is a form field written verbatim after %include, so it must hold a
            ' path the program can resolve; it is read after the locks and before the site
            ' configs.
            cfgFile.WriteLine("    %include " & strMsLocalCFG)
            cfgFile.WriteLine("")
            cfgFile.WriteLine("    #NORVERIO Site Configs")
            ' These site configs are included after the %lock lines, so a setting in them cannot
            ' redefine the locked NORVERIO roots or _USTN_USER.
            cfgFile.WriteLine("    %if exists ($(NORVERIO_STD)config\Standards\*.cfg)")
            cfgFile.WriteLine("        %include $(NORVERIO_STD)config\Standards\*.cfg")

            cfgFile.WriteLine("    %endif")
            'check for ODOTcadd
            cfgFile.WriteLine("")
            ' Closes the outer %if defined(ODOTcadd); the %if exists block is closed first, and
            ' the two must stay nested in this order.
            cfgFile.WriteLine("%endif")
            cfgFile.WriteLine("")
            cfgFile.WriteLine("")
            ' Close flushes the text before Using disposes the writer, so the .cfg is complete on
            ' disk before the data copy starts.
            cfgFile.Close()
        End Using

        'Copy Working files
        strSrcStdsPath = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\GEOPAK_Road1\ProjectData\"
        ' The target is the empty ProjectData folder made earlier, so copied files never collide
        ' with existing ones; the source must exist under the standards root or the copy throws.
        strTrgStdsPath = txtLocation.Text & "\GEOPAK_Road1\ProjectData"
        My.Computer.FileSystem.CopyDirectory(strSrcStdsPath, strTrgStdsPath)

        '----Create a PCF file for in the ProjectPCF folder----
        strFilePCF = txtLocation.Text & "\GEOPAK_Road1\ProjectPCF\GEOPAK_Road1.pcf"
        ' Recomputed from the unchanged text box, so it equals the value used for the .cfg.
        strProjectLocation = Replace(txtLocation.Text, "\", "/")

        'select Project location
        Using pcfFile As System.IO.StreamWriter = New System.IO.StreamWriter(strFilePCF)
            ' The .pcf goes into ProjectPCF, the folder the .cfg names as NORVERIO_PROJECT.
            pcfFile.WriteLine("#----------------------------------------------------------------------")
            pcfFile.WriteLine("# Sample Project Configuration File for NORVERIO CADD Standards Training")
            pcfFile.WriteLine("#----------------------------------------------------------------------")
            pcfFile.WriteLine("")
            pcfFile.WriteLine("_USTN_PROJECTDESCR = NORVERIO Project GEOPAK Road 1 #Project Description")
            ' These paths assume the copied ProjectData holds a 12345 folder. NORVERIO_PID, these
            ' paths and the 12345_Seed2d.dgn and 12345_Custom.dty names below must change
            ' together.
            pcfFile.WriteLine("_USTN_PROJECTDATA = " & strProjectLocation & "/GEOPAK_Road1/ProjectData/12345/Design/")
            pcfFile.WriteLine("NORVERIO_PROJECTROOT = " & strProjectLocation & "/GEOPAK_Road1/ProjectData/12345/")
            pcfFile.WriteLine("NORVERIO_PID = 12345")
            pcfFile.WriteLine("#----------------------------------------------------------------------")
            pcfFile.WriteLine("")
            ' With C:\Training, _USTN_PROJECTDATA is
            ' C:/Training/GEOPAK_Road1/ProjectData/12345/Design/, and MS_DEF, MS_SEEDFILES and the
            ' reference directory all build on its trailing slash.
            pcfFile.WriteLine("MS_DEF = $(_USTN_PROJECTDATA) #Project Location Start")
            ' $(_DGNDIR) is left for the program to resolve at run time; nothing in this method
            ' supplies it.
            pcfFile.WriteLine("MS_BACKUP = $(_DGNDIR)" & vbTab & vbTab & "#Backup to same location as dgn")
            pcfFile.WriteLine("MS_SEEDFILES = $(_USTN_PROJECTDATA)Standards/seed/   # Search Directory for Project Specific Seed files.")
            pcfFile.WriteLine("MS_DESIGNSEED = 12345_Seed2d.dgn   # Default Seed File.")
            ' Resolves against _USTN_PROJECTDATA, so the copied data must contain the library
            ' under Design/Survey/GCS for this setting to find it.
            pcfFile.WriteLine("MS_GEOCOORDINATE_USERLIBRARIES = $(_USTN_PROJECTDATA)Survey/GCS/12345_Custom.dty")
            pcfFile.WriteLine("MS_REF_DEFAULTATTACHDIRECTORY = $(_USTN_PROJECTDATA)   # Default directory when attaching references")
            pcfFile.WriteLine("")
            ' Only the seed folder, seed file and coordinate library are locked; MS_DEF, MS_BACKUP
            ' and the reference directory can still be overridden by later configuration.
            pcfFile.WriteLine("%lock MS_SEEDFILES")
            pcfFile.WriteLine("%lock MS_DESIGNSEED")
            pcfFile.WriteLine("%lock MS_GEOCOORDINATE_USERLIBRARIES")
            pcfFile.WriteLine("")
            pcfFile.WriteLine("#----------------------------------------------------------------------")
            pcfFile.WriteLine("")
            pcfFile.WriteLine("")
            pcfFile.Close()
        End Using

        ' Created once and reused for every shortcut below; CreateShortcut builds the link in
        ' memory, and the .lnk file is written only when save is called.
        WshShell = CreateObject("WScript.Shell")

        'Loads GEOPAK SS2 if Power GEOPAK SS2 is installed
        If binPowerGEOPAKSS2 = True Then
            Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\Power GEOPAK SS2.lnk")
            ' The target and working directory come from the fields whose suffix matches the flag,
            ' here 2.
            Link.targetpath = strPathPG2
            Link.WorkingDirectory = strProgramPathPG2
            ' Description is stored in the .lnk and shown as its comment text.
            Link.Description = "NORVERIO GEOPAK Road 1 Training"
            ' -wc is followed directly by the quoted path of the workspace cfg written above.
            ' -wsODOTcadd=1 switches on the %if defined(ODOTcadd) block in that file.
            Link.Arguments = "-wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
            Link.save()
        End If
        'Loads GEOPAK SS3 if Power GEOPAK SS3 is installed
        If binPowerGEOPAKSS3 = True Then
            Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\Power GEOPAK SS3.lnk")
            Link.targetpath = strPathPG3
            Link.WorkingDirectory = strProgramPathPG3
            Link.Description = "NORVERIO GEOPAK Road 1 Training"
            ' Same arguments as the other Power shortcuts, so every variant opens the one .cfg
            ' written above.
            Link.Arguments = "-wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
            Link.save()
        End If
        'Loads GEOPAK SS4 if Power GEOPAK SS4 is installed
        If binPowerGEOPAKSS4 = True Then
            Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\Power GEOPAK SS4.lnk")
            Link.targetpath = strPathPG4
            Link.WorkingDirectory = strProgramPathPG4
            Link.Description = "NORVERIO GEOPAK Road 1 Training"
            Link.Arguments = "-wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
            Link.save()
        End If
        'Loads GEOPAK SS10 if Power GEOPAK SS10 is installed
        If binPowerGEOPAKSS10 = True Then
            Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\Power GEOPAK SS10.lnk")
            Link.targetpath = strPathPG10
            Link.WorkingDirectory = strProgramPathPG10
            Link.Description = "NORVERIO GEOPAK Road 1 Training"
            Link.Arguments = "-wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
            Link.save()
        End If
        'If Power GEOPAK is installed skip the Microstation GEOPAK training shortcuts
        If (binPowerGEOPAKSS2 Or binPowerGEOPAKSS3 Or binPowerGEOPAKSS4 Or binPowerGEOPAKSS10) = True Then
        Else
            ' Only the first of SS3, SS4 and SS10 whose flag is set supplies the host program;
            ' inside that branch each binGEOPAK flag is checked separately, so several shortcuts
            ' can share one host. For example, with both binMicroStationSS3 and binMicroStationSS4
            ' true, every shortcut targets strPathMS3.
            If binMicroStationSS3 = True Then
                If binGEOPAKSS2 = True Then
                    ' When the Start menu link exists it is copied first, and CreateShortcut on an
                    ' existing .lnk opens that file, so properties not set here, such as its icon,
                    ' carry over from the copy; otherwise the link holds only the four values set
                    ' below.
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        ' CopyFile without overwrite throws if the target exists, which cannot
                        ' happen here because the root was just created empty.
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS2.lnk")
                    End If

                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS2.lnk")
                    Link.targetpath = strPathMS3
                    Link.WorkingDirectory = strProgramPathMS3
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    ' -wsLoad_GEOPAK_SS2=1 defines a variable at start-up just as -wsODOTcadd=1
                    ' does; with C:\Training the full argument string is -wsLoad_GEOPAK_SS2=1
                    ' -wc"C:\Training\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg" -wsODOTcadd=1.
                    Link.Arguments = "-wsLoad_GEOPAK_SS2=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS3 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS3.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS3.lnk")
                    Link.targetpath = strPathMS3
                    Link.WorkingDirectory = strProgramPathMS3
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    ' Same pattern as the SS2 link; only the Start menu folder, the link name and
                    ' the Load_GEOPAK_SS3 define differ.
                    Link.Arguments = "-wsLoad_GEOPAK_SS3=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS4 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS4.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS4.lnk")
                    Link.targetpath = strPathMS3
                    Link.WorkingDirectory = strProgramPathMS3
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS10 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS10.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS10.lnk")
                    Link.targetpath = strPathMS3
                    Link.WorkingDirectory = strProgramPathMS3
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
            ElseIf binMicroStationSS4 = True Then
                ' Reached only when binMicroStationSS3 is false; the same four checks repeat with
                ' strPathMS4 and strProgramPathMS4 as the host.
                If binGEOPAKSS2 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS2.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS2.lnk")
                    Link.targetpath = strPathMS4
                    Link.WorkingDirectory = strProgramPathMS4
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS2=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS3 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS3.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS3.lnk")
                    Link.targetpath = strPathMS4
                    Link.WorkingDirectory = strProgramPathMS4
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS3=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS4 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS4.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS4.lnk")
                    Link.targetpath = strPathMS4
                    Link.WorkingDirectory = strProgramPathMS4
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS10 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS10.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS10.lnk")
                    Link.targetpath = strPathMS4
                    Link.WorkingDirectory = strProgramPathMS4
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
            ElseIf binMicroStationSS10 = True Then
                ' Last fallback; when no Power flag is set and none of binMicroStationSS3, SS4 or
                ' SS10 is set, no shortcut is written, yet the method still reports completion.
                If binGEOPAKSS2 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS2.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS2.lnk")
                    Link.targetpath = strPathMS10
                    Link.WorkingDirectory = strProgramPathMS10
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS2=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS3 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS3.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS3.lnk")
                    Link.targetpath = strPathMS10
                    Link.WorkingDirectory = strProgramPathMS10
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS3=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS4 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS4.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS4.lnk")
                    Link.targetpath = strPathMS10
                    Link.WorkingDirectory = strProgramPathMS10
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
                If binGEOPAKSS10 = True Then
                    If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                        My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk",
                    txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS10.lnk")
                    End If
                    Link = WshShell.CreateShortcut(txtLocation.Text & "\GEOPAK_Road1\ODOTcadd GEOPAK SS10.lnk")
                    Link.targetpath = strPathMS10
                    Link.WorkingDirectory = strProgramPathMS10
                    Link.Description = "NORVERIO GEOPAK Road 1 Training"
                    Link.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" & txtLocation.Text & "\GEOPAK_Road1\workspace\GEOPAK_Road1.cfg"" -wsODOTcadd=1"
                    Link.save()
                End If
            End If
        End If
        ' Reached on every path that gets past folder creation without an exception, so the
        ' completion message does not say which shortcuts, if any, were written.
        Cursor.Current = Cursors.Default
        MsgBox("Process Complete")
    End Sub

#End Region

#End Region

End Class
