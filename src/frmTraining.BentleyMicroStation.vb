Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

    Private Sub installBentleyMicroStationTraining()
        Dim folderExists As Boolean
        Dim strSource, strTarget As String
        Dim message As String
        Dim objShell, objShortCut As Object
        ' The chosen folder is joined with "\BentleyTraining", so a trailing backslash in
        ' txtLocation.Text gives a doubled separator.
        folderExists = My.Computer.FileSystem.DirectoryExists(txtLocation.Text + "\BentleyTraining") 'Check to see of Bentley MicroStation training already exists in this location
        If folderExists = True Then
            message = "A previous installation of the Bentley MicroStation training files exists." + vbNewLine + _
                      "Select OK to delete these files."
            Dim reply As Object = MsgBox(message, MsgBoxStyle.OkCancel)
            If reply = MsgBoxResult.Ok Then
                ' Deletes the whole existing tree, including any files the user added there,
                ' before anything new is copied.
                My.Computer.FileSystem.DeleteDirectory(txtLocation.Text + "\BentleyTraining", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                ' Cancel leaves the earlier copy untouched and installs nothing.
                Exit Sub
            End If
        End If
        Cursor.Current = Cursors.WaitCursor 'Set cursor to wait cursor

        'Create directory to put user files.
        Try
            My.Computer.FileSystem.CreateDirectory(txtLocation.Text + "\BentleyTraining")
        Catch myException As Exception
            MsgBox("Error: Folder " + txtLocation.Text + "could not be created." + vbNewLine + myException.Message)
            Exit Sub
        End Try

        'Copy Training Files
        strSource = My.Settings.strODOTcadd + "Standards\NORVERIO\Training\BentleyTraining\MicroStationBasicUser\"
        strTarget = txtLocation.Text + "\BentleyTraining\MicroStationBasicUser"
        My.Computer.FileSystem.CopyDirectory(strSource, strTarget, True)
        strSource = My.Settings.strODOTcadd + "Standards\NORVERIO\Training\BentleyTraining\LEARN Path - MicroStation Basic User.lnk"
        ' The shortcut goes into MicroStationBasicUser, so this copy has to follow the directory
        ' copy that creates that folder.
        strTarget = txtLocation.Text + "\BentleyTraining\MicroStationBasicUser\" + "LEARN Path - MicroStation Basic User.lnk"
        ' These two copies sit outside any Try, so a missing source throws out of this method
        ' without a message box.
        My.Computer.FileSystem.CopyFile(strSource, strTarget, True)

        'Copy Workspace Files
        strSource = My.Settings.strODOTcadd + "Standards\NORVERIO\Training\BentleyTraining\Workspace\Bentley_Training.ucf"
        ' The workspace files go to a fixed shared folder, whatever location was chosen, and
        ' overwrite any earlier copy.
        strTarget = "C:\ProgramData\Bentley\MicroStation V8i (SELECTseries)\Workspace\Users\Bentley_Training.ucf"
        Try
            My.Computer.FileSystem.CopyFile(strSource, strTarget, True)
        Catch myException As Exception
            ' Exiting here leaves the course files copied but skips the project file and all
            ' shortcuts.
            MsgBox("Error: File " + strTarget + "could not be created." + vbNewLine + myException.Message)
            Exit Sub
        End Try

        strSource = My.Settings.strODOTcadd + "Standards\NORVERIO\Training\BentleyTraining\Workspace\MicroStation_Basic_User.pcf"
        strTarget = "C:\ProgramData\Bentley\MicroStation V8i (SELECTseries)\Workspace\Projects\MicroStation_Basic_User.pcf"
        Try
            My.Computer.FileSystem.CopyFile(strSource, strTarget, True)
        Catch myException As Exception
            ' Exiting here leaves the user file already in place but creates no shortcuts.
            MsgBox("Error: File " + strTarget + "could not be created." + vbNewLine + myException.Message)
            Exit Sub
        End Try

        'Create Shortcut
        objShell = CreateObject("WScript.Shell")
        'If we find MicroStation SS3, create a shortcut in the training folder
        If binMicroStationSS3 = True Then
            ' MicroStation shortcuts go in the training folder root, and one is made for each
            ' version found.
            objShortCut = objShell.CreateShortcut(txtLocation.Text + "\BentleyTraining\MicroStation SS3.lnk")
            objShortCut.targetpath = strPathMS3
            objShortCut.WorkingDirectory = strProgramPathMS3
            objShortCut.Description = "Bentley MicroStation Training"
            ' Late-bound COM call; saving writes the .lnk file, replacing one of the same name.
            objShortCut.save()
        End If
        'If we find MicroStation SS4, create a shortcut in the training folder
        If binMicroStationSS4 = True Then
            objShortCut = objShell.CreateShortcut(txtLocation.Text + "\BentleyTraining\MicroStation SS4.lnk")
            objShortCut.targetpath = strPathMS4
            objShortCut.WorkingDirectory = strProgramPathMS4
            objShortCut.Description = "Bentley MicroStation Training"
            objShortCut.save()
        End If
        'If we find MicroStation SS10, create a shortcut in the training folder
        If binMicroStationSS10 = True Then
            objShortCut = objShell.CreateShortcut(txtLocation.Text + "\BentleyTraining\MicroStation SS10.lnk")
            objShortCut.targetpath = strPathMS10
            objShortCut.WorkingDirectory = strProgramPathMS10
            objShortCut.Description = "Bentley MicroStation Training"
            objShortCut.save()
        End If

        'Power GEOPAK
        If binMicroStationSS3 = True Or binMicroStationSS4 = True Or binMicroStationSS10 = True Then
            'This is a training course for Bascit MicroStation.  No shortcuts need to be created
        Else
            'If we find Power GEOPAK SS2, create a shortcut in the training folder
            If binPowerGEOPAKSS2 = True Then
                ' Reached only when no MicroStation version was found; each GEOPAK version found
                ' still gets its own shortcut.
                objShortCut = objShell.CreateShortcut(txtLocation.Text + "\BentleyTraining\Power GEOPAK SS2.lnk")
                objShortCut.targetpath = strPathPG2
                objShortCut.WorkingDirectory = strProgramPathPG2
                objShortCut.Description = "Bentley MicroStation Training"
                objShortCut.save()
            End If
            'If we find Power GEOPAK SS3, create a shortcut in the training folder
            If binPowerGEOPAKSS3 = True Then
                objShortCut = objShell.CreateShortcut(txtLocation.Text + "\BentleyTraining\Power GEOPAK SS3.lnk")
                objShortCut.targetpath = strPathPG3
                objShortCut.WorkingDirectory = strProgramPathPG3
                objShortCut.Description = "Bentley MicroStation Training"
                objShortCut.save()
            End If
            'If we find Power GEOPAK SS4, create a shortcut in the training folder
            If binPowerGEOPAKSS4 = True Then
                objShortCut = objShell.CreateShortcut(txtLocation.Text + "\BentleyTraining\Power GEOPAK SS4.lnk")
                objShortCut.targetpath = strPathPG4
                objShortCut.WorkingDirectory = strProgramPathPG4
                objShortCut.Description = "Bentley MicroStation Training"
                objShortCut.save()
            End If
            'If we find Power GEOPAK SS10, create a shortcut in the training folder
            If binPowerGEOPAKSS10 = True Then
                objShortCut = objShell.CreateShortcut(txtLocation.Text + "\BentleyTraining\Power GEOPAK SS10.lnk")
                objShortCut.targetpath = strPathPG10
                objShortCut.WorkingDirectory = strProgramPathPG10
                objShortCut.Description = "Bentley MicroStation Training"
                objShortCut.save()
            End If
        End If

        ' Only reached when every guarded step succeeded.
        Cursor.Current = Cursors.Default 'Set cursor back to default
        MsgBox("Process Complete")
    End Sub

End Class
