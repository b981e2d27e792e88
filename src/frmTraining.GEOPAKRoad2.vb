Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the GEOPAK_Road2 course under txtLocation.Text. It creates the folders, copies user
    ''' data and sample project data, and writes the workspace cfg and project pcf. It then makes
    ''' shortcuts for each installed version flagged by the bin* fields.
    ''' </summary>
    Private Sub installGEOPAKRoad2Training()

        Dim WshShell As Object

        'Check for previous installations
        If (My.Computer.FileSystem.DirectoryExists(txtLocation.Text + "\GEOPAK_Road2") = True) Then
            ' The prompt warns that everything under the GEOPAK_Road2 folder will be removed.
            ' Other folders under txtLocation.Text are not touched.
            Dim msg = "A previous installation of the GEOPAK Road 2 training files exists." + vbNewLine + "Select OK to delete these files."
            ' ReturnVal is typed Object, so the comparison below with MsgBoxResult.Ok is resolved
            ' at run time. Closing the box with Cancel exits with nothing changed.
            Dim ReturnVal As Object = MsgBox(msg, MsgBoxStyle.OkCancel)
            'delete old installation
            If ReturnVal = MsgBoxResult.Ok Then
                ' DeleteAllContents removes the whole tree, including any files a trainee saved
                ' there. This call has no Try, so a locked file raises out of the method before
                ' anything new is created.
                My.Computer.FileSystem.DeleteDirectory(txtLocation.Text + "\GEOPAK_Road2", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                ' Cancel leaves the previous installation exactly as it was.
                Exit Sub
            End If
        End If

        ' Change to WaitCursor.
        Cursor.Current = Cursors.WaitCursor

        'Create root training directory
        Try
            ' This is the only step guarded by Try. Nothing has been written yet when it fails, so
            ' exiting needs no cleanup. A failure in any later step raises out of this method with
            ' the tree partly built.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2")
        Catch ex As Exception
            ' The exception text goes on a second line of the message. The wait cursor set just
            ' above is not restored on this path.
            MsgBox("Error: Folder " + txtLocation.Text + "could not be created." + vbNewLine + ex.Message)
            Exit Sub
        End Try

        'Create project folders structure
        My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2\ProjectPCF")
        ' ProjectData starts empty. The sample data copy later merges into it.
        My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2\ProjectData")

        ' Copy user directory
        Dim sS As String = My.Settings.strODOTcadd + "Standards\config\Standards\ODOTcadd_User\"
        ' No step creates the workspace folder itself. CopyDirectory creates
        ' workspace\ODOTcadd_User along with its missing parent. The cfg StreamWriter later needs
        ' that parent to exist, so this copy must stay ahead of it.
        Dim dS As String = txtLocation.Text + "\GEOPAK_Road2\workspace\ODOTcadd_User"
        ' CopyDirectory does not overwrite by default and throws if a destination file already
        ' exists. It relies on the root having been deleted or never present.
        My.Computer.FileSystem.CopyDirectory(sS, dS)

        'Create temp directory structure
        If (My.Computer.FileSystem.DirectoryExists(txtLocation.Text + "\GEOPAK_Road2\temp") = False) Then
            ' The five folders are created together only when temp is absent. After the delete or
            ' on a first install it is always absent here, so all five exist before the cfg names
            ' temp as NORVERIO_TEMP.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2\temp")
            ' CreateDirectory also creates any missing parents, so each subfolder call succeeds
            ' even on its own.
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2\temp\rsc")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2\temp\scr")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2\temp\sketchupimage")
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\GEOPAK_Road2\temp\tmp")
        End If

        ' Create Config File
        Dim strConfigFile As String = txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"
        ' The config lines use forward slashes, so both roots are converted. Example:
        ' "C:\Training" becomes "C:/Training", giving NORVERIO_USER =
        ' C:/Training/GEOPAK_Road2/workspace/ODOTcadd_User/.
        Dim szodotcadd As String = Replace(My.Settings.strODOTcadd, "\", "/")
        ' txtLocation.Text carries no trailing slash here, because "/GEOPAK_Road2/..." is appended
        ' to it directly in the lines below.
        Dim strsite As String = Replace(txtLocation.Text, "\", "/")
        ' StreamWriter creates or overwrites the cfg file, using UTF-8 without a byte order mark.
        ' It fails if the workspace folder does not yet exist.
        Using sw As New System.IO.StreamWriter(strConfigFile)
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("# Ixletec DOT Site Configuration Redirect")
            sw.WriteLine("# For the GEOPAK Road 1 Training Class")
            ' The header carries the local time of this run, so the file differs on every install
            ' even for the same location.
            sw.WriteLine("# Date: " + My.Computer.Clock.LocalTime.ToString)
            ' This closing dashed line matches the opening one and ends the comment header of the
            ' cfg.
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("")
            ' Everything in this block is skipped unless ODOTcadd is defined. Every shortcut below
            ' passes -wsODOTcadd=1 to meet this test.
            sw.WriteLine("%if defined(ODOTcadd)")
            ' The blank lines only space out the cfg text and have no effect on how it is read.
            sw.WriteLine("")
            ' szodotcadd is joined straight to folder names in the next lines, so the strODOTcadd
            ' setting must end with a separator. For example, "D:\Std\" becomes "D:/Std/", so
            ' NORVERIO_STD is "D:/Std/Standards/".
            sw.WriteLine("    NORVERIO_ROOT = " + szodotcadd + " #NORVERIO data Root.")
            sw.WriteLine("    NORVERIO_STD = " + szodotcadd + "Standards/ #NORVERIO Standards folder path.")
            sw.WriteLine("    NORVERIO_LOCAL = " + szodotcadd + "Local/" + vbTab + "#NORVERIO per site custom (in-house use)")
            ' This points at the same folder the ODOTcadd_User copy just filled. Both paths must
            ' change together.
            sw.WriteLine("    NORVERIO_USER = " + strsite + "/GEOPAK_Road2/workspace/ODOTcadd_User/ #User data folder.")
            ' The project folder named here is where GEOPAK_Road2.pcf is written further down.
            sw.WriteLine("    NORVERIO_PROJECT = " + strsite + "/GEOPAK_Road2/ProjectPCF/ #NORVERIO (*.pcf) folder path.")
            ' This names the temp tree created above. Its rsc, scr, sketchupimage and tmp
            ' subfolders already exist when the cfg is first read.
            sw.WriteLine("    NORVERIO_TEMP = " + strsite + "/GEOPAK_Road2/temp/ #NORVERIO Temp folder for temp resources")
            ' This is the same folder that receives the copied sample ProjectData, and it holds
            ' the 12345 project that the pcf refers to.
            sw.WriteLine("    NORVERIO_TRAININGDATA = " + strsite + "/GEOPAK_Road2/ProjectData/ #NORVERIO folder for Training Data")
            sw.WriteLine("")
            ' NORVERIO_TRAININGDATA is defined above but is not in this lock list.
            sw.WriteLine("    %lock NORVERIO_ROOT")
            sw.WriteLine("    %lock NORVERIO_STD")
            sw.WriteLine("    %lock NORVERIO_LOCAL")
            sw.WriteLine("    %lock NORVERIO_USER")
            sw.WriteLine("    %lock NORVERIO_PROJECT")
            sw.WriteLine("    %lock NORVERIO_TEMP")
            sw.WriteLine("")
            ' _USTN_USER is taken from the locked NORVERIO_USER through $( ) expansion and is then
            ' locked too. Both names therefore resolve to the same copied user folder.
            sw.WriteLine("    _USTN_USER = $(NORVERIO_USER)")
            sw.WriteLine("    %lock _USTN_USER")
            sw.WriteLine("")
            ' A fixed user name is set and locked, so every trainee who starts from this cfg
            ' shares the same user settings file name.
            sw.WriteLine("    _USTN_USERNAME = ODOTcadd")
            sw.WriteLine("    %lock _USTN_USERNAME")
            sw.WriteLine("")
            ' GlobalVariables.strMsLocalCFG is written as it stands, without the slash conversion
            ' applied to the two roots. It is included before the standards configs below, so
            ' those files are read after it.
            sw.WriteLine("    %include " + GlobalVariables.strMsLocalCFG)
            ' The blank line separates the local include from the site configs block that follows.
            sw.WriteLine("")
            sw.WriteLine("    #NORVERIO Site Configs")
            ' The wildcard include is guarded by %if exists. A Standards config folder with no
            ' matching .cfg files leaves the guard false instead of failing the include.
            sw.WriteLine("    %if exists ($(NORVERIO_STD)config\Standards\*.cfg)")
            sw.WriteLine("        %include $(NORVERIO_STD)config\Standards\*.cfg")
            sw.WriteLine("    %endif")
            sw.WriteLine("")
            ' This closes the %if defined(ODOTcadd) block opened near the top of the file.
            sw.WriteLine("%endif")
            sw.WriteLine("")
            sw.WriteLine("")
            ' Close flushes the text to disk. End Using then disposes the writer again, which
            ' StreamWriter allows.
            sw.Close()
        End Using

        ' Copy ProjectData
        sS = My.Settings.strODOTcadd + "Standards\NORVERIO\Training\GEOPAK_Road2\ProjectData\"
        ' The source ends with a backslash while the destination does not. CopyDirectory accepts
        ' both forms.
        dS = txtLocation.Text + "\GEOPAK_Road2\ProjectData"
        ' The copy merges into the empty ProjectData folder made earlier. Without overwrite it
        ' throws on any file that already exists, and none do in the fresh tree.
        My.Computer.FileSystem.CopyDirectory(sS, dS)

        'Create ProjectPCF
        Dim strPCFFile As String = txtLocation.Text + "\GEOPAK_Road2\ProjectPCF\GEOPAK_Road2.pcf"
        ' This recomputes the same slash-converted location as before, because txtLocation.Text
        ' has not changed since the cfg was written.
        strsite = Replace(txtLocation.Text, "\", "/")
        ' The ProjectPCF folder already exists, so this writer only creates or overwrites
        ' GEOPAK_Road2.pcf.
        Using sw As New System.IO.StreamWriter(strPCFFile)
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("# Sample Project Configuration File for NORVERIO CADD Standards Training")
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("")
            ' _USTN_PROJECTDESCR is plain descriptive text and does not affect any path.
            sw.WriteLine("_USTN_PROJECTDESCR = NORVERIO Project GEOPAK Road 1 #Project Description")
            ' With "C:\Training", this line becomes "_USTN_PROJECTDATA =
            ' C:/Training/GEOPAK_Road2/ProjectData/12345/Design/". That Design folder must come
            ' from the copied sample data, because nothing here creates it.
            sw.WriteLine("_USTN_PROJECTDATA = " + strsite + "/GEOPAK_Road2/ProjectData/12345/Design/")
            ' The project root is the parent of the Design folder above. Both paths end in "/" so
            ' that names can be appended after them.
            sw.WriteLine("NORVERIO_PROJECTROOT = " + strsite + "/GEOPAK_Road2/ProjectData/12345/")
            ' The PID 12345 also appears in the folder names and in the seed and coordinate file
            ' names below. Changing it means changing every one of them.
            sw.WriteLine("NORVERIO_PID = 12345")
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("")
            ' Later lines build on $(_USTN_PROJECTDATA), so this file depends on it being defined
            ' first, near the top.
            sw.WriteLine("MS_DEF = $(_USTN_PROJECTDATA) #Project Location Start")
            ' $(_DGNDIR) is written literally and resolved when the pcf is read, not here. vbTab
            ' only puts tabs before the trailing comment.
            sw.WriteLine("MS_BACKUP = $(_DGNDIR)" + vbTab + vbTab + "#Backup to same location as dgn")
            ' This expands to .../ProjectData/12345/Design/Standards/seed/ under the training
            ' root.
            sw.WriteLine("MS_SEEDFILES = $(_USTN_PROJECTDATA)Standards/seed/   # Search Directory for Project Specific Seed files.")
            ' Only a file name is given here. It is looked for in the MS_SEEDFILES folder set on
            ' the line above.
            sw.WriteLine("MS_DESIGNSEED = 12345_Seed2d.dgn   # Default Seed File.")
            ' The user coordinate library lives under Design/Survey/GCS inside the copied sample
            ' project.
            sw.WriteLine("MS_GEOCOORDINATE_USERLIBRARIES = $(_USTN_PROJECTDATA)Survey/GCS/12345_Custom.dty")
            ' This makes reference attachment start in the same Design folder as MS_DEF.
            sw.WriteLine("MS_REF_DEFAULTATTACHDIRECTORY = $(_USTN_PROJECTDATA)   # Default directory when attaching references")
            sw.WriteLine("")
            ' These three variables are locked so later configuration files cannot redirect seeds
            ' or coordinate libraries.
            sw.WriteLine("%lock MS_SEEDFILES")
            sw.WriteLine("%lock MS_DESIGNSEED")
            sw.WriteLine("%lock MS_GEOCOORDINATE_USERLIBRARIES")
            sw.WriteLine("")
            sw.WriteLine("#----------------------------------------------------------------------")
            sw.WriteLine("")
            sw.WriteLine("")
            ' This Close mirrors the one in the cfg block, and End Using disposes the writer
            ' afterwards.
            sw.Close()
        End Using

        ' The shell object is late bound, so CreateShortcut and the property names are resolved at
        ' run time. A shortcut is written to disk only when save() is called.
        WshShell = CreateObject("WScript.Shell")

        'Create Power shortcuts
        If binPowerGEOPAKSS2 = True Then
            ' Each binPowerGEOPAKSSn flag is tested on its own, so every flag that is set adds its
            ' own .lnk. They differ only in file name and in the strPathPGn and strProgramPathPGn
            ' pair used.
            Dim shortcut2 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\Power GEOPAK SS2.lnk")
            shortcut2.targetpath = strPathPG2
            shortcut2.WorkingDirectory = strProgramPathPG2
            shortcut2.Description = "NORVERIO GEOPAK Road 2 Training"
            ' The doubled quotes produce literal quotes. With "C:\Training", the arguments are
            ' -wc"C:\Training\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg" -wsODOTcadd=1, so a
            ' location containing spaces stays one argument. This path keeps its backslashes.
            shortcut2.Arguments = "-wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
            ' Without save the shortcut exists only in memory and no file appears in the folder.
            shortcut2.save()
        End If
        ' This follows the SS2 pattern, using the PG3 executable and working folder.
        If binPowerGEOPAKSS3 = True Then
            Dim shortcut3 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\Power GEOPAK SS3.lnk")
            shortcut3.targetpath = strPathPG3
            shortcut3.WorkingDirectory = strProgramPathPG3
            shortcut3.Description = "NORVERIO GEOPAK Road 2 Training"
            shortcut3.Arguments = "-wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
            shortcut3.save()
        End If
        ' This follows the SS2 pattern, using the PG4 executable and working folder.
        If binPowerGEOPAKSS4 = True Then
            Dim shortcut4 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\Power GEOPAK SS4.lnk")
            shortcut4.targetpath = strPathPG4
            shortcut4.WorkingDirectory = strProgramPathPG4
            shortcut4.Description = "NORVERIO GEOPAK Road 2 Training"
            shortcut4.Arguments = "-wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
            shortcut4.save()
        End If
        ' This follows the SS2 pattern, using the PG10 executable and working folder.
        If binPowerGEOPAKSS10 = True Then
            Dim shortcut10 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\Power GEOPAK SS10.lnk")
            shortcut10.targetpath = strPathPG10
            shortcut10.WorkingDirectory = strProgramPathPG10
            shortcut10.Description = "NORVERIO GEOPAK Road 2 Training"
            shortcut10.Arguments = "-wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
            shortcut10.save()
        End If

        'Create GEOPAK SE shortcuts
        If binPowerGEOPAKSS2 = True Or binPowerGEOPAKSS3 = True Or binPowerGEOPAKSS4 = True Or binPowerGEOPAKSS10 = True Then


        ElseIf binMicroStationSS3 = True Then
            ' This branch runs only when no binPowerGEOPAKSSn flag is set and binMicroStationSS3
            ' is. The ElseIf chain prefers the MS3 host over MS4 and then MS10, so shortcuts are
            ' built for at most one host version.
            If binGEOPAKSS2 = True Then
                ' When the Start Menu shortcut exists it is copied first. CreateShortcut then
                ' opens that existing .lnk, and only target, working folder, description and
                ' arguments are replaced, so its other properties carry over. If it is absent, a
                ' new shortcut is built from nothing.
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    ' CopyFile without overwrite throws if the destination exists. In the freshly
                    ' built tree it does not.
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS2.lnk")
                End If
                ' CreateShortcut returns a shortcut object for this path whether or not a file is
                ' already there. Setting properties and saving writes over the copied link.
                Dim shortcut2 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS2.lnk")
                ' The target is always the MS3 host here, whichever binGEOPAKSSn flag led to this
                ' block.
                shortcut2.targetpath = strPathMS3
                shortcut2.WorkingDirectory = strProgramPathMS3
                shortcut2.Description = "NORVERIO GEOPAK Road 2 Training"
                ' The host executable is the MS3 build for every GEOPAK version in this branch.
                ' Only the Load_GEOPAK_SSn switch differs, and it selects which GEOPAK version
                ' loads.
                shortcut2.Arguments = "-wsLoad_GEOPAK_SS2=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                ' save writes the .lnk, overwriting the copied file when one was made.
                shortcut2.save()
            End If
            ' This matches the SS2 block and differs only in the source Start Menu folder, the
            ' shortcut name and the Load_GEOPAK_SS3 switch.
            If binGEOPAKSS3 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS3.lnk")
                End If
                Dim shortcut3 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS3.lnk")
                shortcut3.targetpath = strPathMS3
                shortcut3.WorkingDirectory = strProgramPathMS3
                shortcut3.Description = "NORVERIO GEOPAK Road 2 Training"
                ' Only the Load_GEOPAK_SS3 switch differs from the SS2 arguments. The cfg path and
                ' ODOTcadd flag are the same.
                shortcut3.Arguments = "-wsLoad_GEOPAK_SS3=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut3.save()
            End If
            ' This is the SS4 counterpart, with the same MS3 target and the Load_GEOPAK_SS4
            ' switch.
            If binGEOPAKSS4 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS4.lnk")
                End If
                Dim shortcut4 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS4.lnk")
                shortcut4.targetpath = strPathMS3
                shortcut4.WorkingDirectory = strProgramPathMS3
                shortcut4.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut4.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut4.save()
            End If
            ' This is the SS10 counterpart. More than one binGEOPAKSSn flag may be set, and each
            ' then writes its own .lnk.
            If binGEOPAKSS10 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS10.lnk")
                End If
                Dim shortcut10 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS10.lnk")
                shortcut10.targetpath = strPathMS3
                shortcut10.WorkingDirectory = strProgramPathMS3
                shortcut10.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut10.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut10.save()
            End If
        ElseIf binMicroStationSS4 = True Then
            ' This branch is reached only when no Power flag and no binMicroStationSS3 flag is
            ' set. It writes the same four shortcut names as the MS3 branch, but they target
            ' strPathMS4.
            If binGEOPAKSS2 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS2.lnk")
                End If
                Dim shortcut2 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS2.lnk")
                ' Every shortcut in this branch points at the MS4 executable and uses
                ' strProgramPathMS4 as its working folder.
                shortcut2.targetpath = strPathMS4
                shortcut2.WorkingDirectory = strProgramPathMS4
                shortcut2.Description = "NORVERIO GEOPAK Road 2 Training"
                ' These arguments are identical to the MS3 branch. Only the host executable
                ' differs.
                shortcut2.Arguments = "-wsLoad_GEOPAK_SS2=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut2.save()
            End If
            ' This follows the SS2 block in this branch, with the Load_GEOPAK_SS3 switch.
            If binGEOPAKSS3 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS3.lnk")
                End If
                Dim shortcut3 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS3.lnk")
                shortcut3.targetpath = strPathMS4
                shortcut3.WorkingDirectory = strProgramPathMS4
                shortcut3.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut3.Arguments = "-wsLoad_GEOPAK_SS3=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut3.save()
            End If
            ' This follows the SS2 block in this branch, with the Load_GEOPAK_SS4 switch.
            If binGEOPAKSS4 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS4.lnk")
                End If
                Dim shortcut4 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS4.lnk")
                shortcut4.targetpath = strPathMS4
                shortcut4.WorkingDirectory = strProgramPathMS4
                shortcut4.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut4.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut4.save()
            End If
            ' This follows the SS2 block in this branch, with the Load_GEOPAK_SS10 switch.
            If binGEOPAKSS10 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS10.lnk")
                End If
                Dim shortcut10 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS10.lnk")
                shortcut10.targetpath = strPathMS4
                shortcut10.WorkingDirectory = strProgramPathMS4
                shortcut10.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut10.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut10.save()
            End If
        ElseIf binMicroStationSS10 = True Then
            ' This is the last choice in the chain. When no Power flag and none of
            ' binMicroStationSS3, SS4 or SS10 is set, no host shortcuts are written, and the
            ' install still ends with the completion message.
            If binGEOPAKSS2 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 2)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS2.lnk")
                End If
                Dim shortcut2 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS2.lnk")
                ' Every shortcut in this branch targets the MS10 executable and its working
                ' folder.
                shortcut2.targetpath = strPathMS10
                shortcut2.WorkingDirectory = strProgramPathMS10
                shortcut2.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut2.Arguments = "-wsLoad_GEOPAK_SS2=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut2.save()
            End If
            ' This follows the SS2 block in this branch, with the Load_GEOPAK_SS3 switch.
            If binGEOPAKSS3 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 3)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS3.lnk")
                End If
                Dim shortcut3 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS3.lnk")
                shortcut3.targetpath = strPathMS10
                shortcut3.WorkingDirectory = strProgramPathMS10
                shortcut3.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut3.Arguments = "-wsLoad_GEOPAK_SS3=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut3.save()
            End If
            ' This follows the SS2 block in this branch, with the Load_GEOPAK_SS4 switch.
            If binGEOPAKSS4 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 4)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS4.lnk")
                End If
                Dim shortcut4 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS4.lnk")
                shortcut4.targetpath = strPathMS10
                shortcut4.WorkingDirectory = strProgramPathMS10
                shortcut4.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut4.Arguments = "-wsLoad_GEOPAK_SS4=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                shortcut4.save()
            End If
            ' This follows the SS2 block in this branch, with the Load_GEOPAK_SS10 switch.
            If binGEOPAKSS10 = True Then
                If My.Computer.FileSystem.FileExists("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk") Then
                    My.Computer.FileSystem.CopyFile("C:\ProgramData\Microsoft\Windows\Start Menu\Programs\Bentley\Bentley GEOPAK Suite V8i (SELECTseries 10)\Bentley GEOPAK Civil Engineering Suite.lnk", txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS10.lnk")
                End If
                Dim shortcut10 = WshShell.CreateShortcut(txtLocation.Text + "\GEOPAK_Road2\ODOTcadd GEOPAK SS10.lnk")
                shortcut10.targetpath = strPathMS10
                shortcut10.WorkingDirectory = strProgramPathMS10
                shortcut10.Description = "NORVERIO GEOPAK Road 2 Training"
                shortcut10.Arguments = "-wsLoad_GEOPAK_SS10=1 -wc""" + txtLocation.Text + "\GEOPAK_Road2\workspace\GEOPAK_Road2.cfg"" -wsODOTcadd=1"
                ' The wait cursor is reset only after all shortcut saves have finished. An
                ' exception in any of them leaves it unchanged.
                shortcut10.save()
            End If
        End If


        ' Change back to Default.
        Cursor.Current = Cursors.Default


        ' Inform user of completion.
        MsgBox("Process Complete", MsgBoxStyle.OkOnly)

    End Sub


End Class
