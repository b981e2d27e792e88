' Finds which MicroStation, GEOPAK and Power GEOPAK releases are installed and gets the form ready
' for them. It reads install records from the registry through WMI's StdRegProv and keeps the
' icon, workspace and program paths in the form's fields. A product's flag is set only when its
' icon file exists on disk. The load first fills the picker directory, then scans two registry
' keys and checks files, sets strMsLocalCFG from the last product found, and calls classList. It
' then asks the user before ending running instances, checks drive C and records a usage event.
' Cancel at the prompt closes the form before any step after the prompt runs.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.Strings
Imports System.IO
Imports Microsoft.Win32
Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

    ' The products that frmTraining_Load finds installed, and the icon (strPath*), workspace
    ' (strWSPath*) and program (strProgramPath*) paths read for them from the registry.
    Friend binMicroStationSS3, binMicroStationSS4, binMicroStationSS10 As Boolean
    ''' <summary>
    ''' GEOPAK flags are set only inside a MicroStation block, so a GEOPAK release counts only when
    ''' MicroStation SS3, SS4 or SS10 is found and that release's geopak.exe exists.
    ''' </summary>
    Friend binGEOPAKSS2, binGEOPAKSS3, binGEOPAKSS4, binGEOPAKSS10 As Boolean
    ''' <summary>
    ''' Power GEOPAK flags depend only on their own icon file and never on the GEOPAK paths.
    ''' </summary>
    Friend binPowerGEOPAKSS2, binPowerGEOPAKSS3, binPowerGEOPAKSS4, binPowerGEOPAKSS10 As Boolean
    Friend strPathMS3, strPathMS4, strPathMS10, strPathPG2, strPathPG3, strPathPG4, strPathPG10 As String
    Friend strWSPathMS3, strWSPathMS4, strWSPathMS10, strWSPathPG2, strWSPathPG3, strWSPathPG4, strWSPathPG10 As String
    Friend strProgramPathMS3, strProgramPathMS4, strProgramPathMS10 As String
    Friend strProgramPathPG2, strProgramPathPG3, strProgramPathPG4, strProgramPathPG10 As String
    ''' <summary>
    ''' These come from the PathName value under the GEOPAK key, not from Installed_Products, and
    ''' "bin\geopak.exe" is appended with no separator, so a found path has to end with a backslash.
    ''' </summary>
    Friend strProgramPathGK2, strProgramPathGK3, strProgramPathGK4, strProgramPathGK10 As String

    Private Sub frmTraining_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim arrSubKeys As Object()
        Dim arrGEOPAKSubKeys As Object()
        Dim strVersion As String
        Dim arrSubKey As Object

        Dim hive As String
        Dim keypath As String
        Dim objRegistry As Object
        Dim strMsg As String
        Dim msg As Object


        'If there is already a value stored in the settings then use that as the picker directory
        If My.Computer.FileSystem.DirectoryExists(My.Settings.strODOTcadd) Then
            txtODOTcadd.Text = My.Settings.strODOTcadd
        Else
            ' A False result gives one more attempt, and the second call's result is not checked.
            If getODOTcadd() = False Then
                getODOTcadd()
            End If

        End If

        ' StdRegProv names the hive by this number rather than by a key object.
        Const HKEY_LOCAL_MACHINE = &H80000002
        ' "." in the WMI moniker means the local computer.
        hive = "."

        ' objRegistry is late bound, so EnumKey and GetStringValue return their results through
        ' the variables passed to them.
        objRegistry = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & _
        hive & "\root\default:StdRegProv")
        keypath = "SOFTWARE\Bentley\Installed_Products"


        ' EnumKey fills arrSubKeys with the subkey names, and the check below skips the scan when
        ' nothing comes back.
        objRegistry.EnumKey(HKEY_LOCAL_MACHINE, keypath, arrSubKeys)
        'You want to find this folder in registry: "{7D261A21-953C-4974-B897-A2A6C75B1FE3}"
        '"DisplayProductName" = "MicroStation V8i (SELECTseries 3)"
        '"DisplayIcon" = "C:\Program Files (x86)\Bentley\MicroStation V8i SS3\Bentley.ico"
        '"WorkspacePath" = "C:\ProgramData\Bentley\MicroStation V8i SS3\WorkSpace\"
        '"ProgramPath" = "C:\Program Files (x86)\Bentley\MicroStation V8i SS3\"
        If Not IsNothing(arrSubKeys) Then
            ' Each subkey is matched on the exact DisplayProductName text. For example, a subkey
            ' named "MicroStation V8i (SELECTseries 4)" fills strPathMS4, strWSPathMS4 and
            ' strProgramPathMS4, and a second subkey with the same name overwrites them.
            For Each arrSubKey In arrSubKeys
                ' Errors are ignored inside the loop so one unreadable subkey does not stop the
                ' scan. strVersion is not cleared between subkeys.
                On Error Resume Next
                objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                                       "DisplayProductName", strVersion)
                If strVersion = "MicroStation V8i (SELECTseries 3)" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "DisplayIcon", strPathMS3)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "WorkspacePath", strWSPathMS3)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "ProgramPath", strProgramPathMS3)
                ElseIf strVersion = "MicroStation V8i (SELECTseries 4)" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "DisplayIcon", strPathMS4)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "WorkspacePath", strWSPathMS4)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "ProgramPath", strProgramPathMS4)
                ElseIf strVersion = "MicroStation V8i (SELECTseries 10)" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "DisplayIcon", strPathMS10)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "WorkspacePath", strWSPathMS10)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "ProgramPath", strProgramPathMS10)
                ElseIf strVersion = "Power GEOPAK V8i (SELECTseries 2)" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "DisplayIcon", strPathPG2)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "WorkspacePath", strWSPathPG2)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "ProgramPath", strProgramPathPG2)
                ElseIf strVersion = "Power GEOPAK V8i (SELECTseries 3)" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "DisplayIcon", strPathPG3)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "WorkspacePath", strWSPathPG3)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "ProgramPath", strProgramPathPG3)
                ElseIf strVersion = "Power GEOPAK V8i (SELECTseries 4)" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "DisplayIcon", strPathPG4)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "WorkspacePath", strWSPathPG4)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "ProgramPath", strProgramPathPG4)
                ElseIf strVersion = "Power GEOPAK V8i (SELECTseries 10)" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "DisplayIcon", strPathPG10)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "WorkspacePath", strWSPathPG10)

                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "ProgramPath", strProgramPathPG10)
                End If
                ' Normal error raising is restored after each subkey, and Resume Next is switched
                ' on again at the top of the next pass.
                On Error GoTo 0
            Next
        End If
        'will find a folder listed like {D8FF6704-259D-4840-98BD-5CC33D2C7796}

        hive = "."


        objRegistry = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & _
        hive & "\root\default:StdRegProv")
        ' Wow6432Node is the 32-bit view of HKLM\SOFTWARE on 64-bit Windows.
        keypath = "SOFTWARE\Wow6432Node\Bentley\GEOPAK"
        ' If the enumeration raises an error, control jumps to cont and the GEOPAK scan is
        ' skipped.
        On Error GoTo cont
        objRegistry.EnumKey(HKEY_LOCAL_MACHINE, keypath, arrGEOPAKSubKeys)
        ' GoTo 0 turns the handler off, and GoTo -1 clears the pending error state so that a later
        ' handler can take effect.
        On Error GoTo 0
        On Error GoTo -1
        If Not IsNothing(arrGEOPAKSubKeys) Then
            For Each arrSubKey In arrGEOPAKSubKeys
                'For this key need to know "PathName"
                On Error Resume Next
                objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                    "PathName", strVersion)

                ' Like matches with wildcards, and the parentheses are literal there, so a
                ' PathName containing "(SELECTseries 10)" does not match the pattern for release
                ' 2, 3 or 4. The release number has to appear in the folder path itself, because
                ' the same value is used both to choose the release and as the stored path.
                If strVersion Like "*(SELECTseries 2)*" Then
                    ' Reads PathName again, this time into the field for the matched release.
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                                               "PathName", strProgramPathGK2)
                ElseIf strVersion Like "*(SELECTseries 3)*" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                                                               "PathName", strProgramPathGK3)
                ElseIf strVersion Like "*(SELECTseries 4)*" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "PathName", strProgramPathGK4)
                ElseIf strVersion Like "*(SELECTseries 10)*" Then
                    objRegistry.GetStringValue(HKEY_LOCAL_MACHINE, keypath & "\" & arrSubKey, _
                        "PathName", strProgramPathGK10)
                End If
                On Error GoTo 0
            Next
        End If
' Reached after a normal scan and also from the error jump set before EnumKey.
cont:
        ' Both resets run again here because the jump from the handler arrives with an error still
        ' pending.
        On Error GoTo 0
        On Error GoTo -1

        'After the list is created then
        'go through each of the versions based on the above read and check to see if the version is installed for the user

        If My.Computer.FileSystem.FileExists(strPathMS3) Then
            ' The icon file stands in as the install test. The config path takes forward slashes,
            ' so a program path "X:\App\" gives "X:/App/config/mslocal.cfg".
            strMsLocalCFG = strProgramPathMS3 & "config\mslocal.cfg"
            strMsLocalCFG = Replace(strMsLocalCFG, "\", "/")
            binMicroStationSS3 = True
            ' The same four GEOPAK tests repeat in each MicroStation block. The flags are only
            ' ever set to True here, so a repeat has no further effect.
            If My.Computer.FileSystem.FileExists(strProgramPathGK2 & "bin\geopak.exe") Then
                binGEOPAKSS2 = True
            End If

            If My.Computer.FileSystem.FileExists(strProgramPathGK3 & "bin\geopak.exe") Then
                binGEOPAKSS3 = True
            End If

            If My.Computer.FileSystem.FileExists(strProgramPathGK4 & "bin\geopak.exe") Then
                binGEOPAKSS4 = True
            End If
            If My.Computer.FileSystem.FileExists(strProgramPathGK10 & "bin\geopak.exe") Then
                binGEOPAKSS10 = True
            End If

        End If

        If My.Computer.FileSystem.FileExists(strPathMS4) Then
            ' Each later block that finds its product overwrites strMsLocalCFG, so the last found
            ' in the order MS3, MS4, MS10, PG2, PG3, PG4, PG10 decides it.
            strMsLocalCFG = strProgramPathMS4 & "config\mslocal.cfg"
            strMsLocalCFG = Replace(strMsLocalCFG, "\", "/")
            binMicroStationSS4 = True
            If My.Computer.FileSystem.FileExists(strProgramPathGK2 & "bin\geopak.exe") Then
                binGEOPAKSS2 = True
            End If

            If My.Computer.FileSystem.FileExists(strProgramPathGK3 & "bin\geopak.exe") Then
                binGEOPAKSS3 = True
            End If

            If My.Computer.FileSystem.FileExists(strProgramPathGK4 & "bin\geopak.exe") Then
                binGEOPAKSS4 = True
            End If
            If My.Computer.FileSystem.FileExists(strProgramPathGK10 & "bin\geopak.exe") Then
                binGEOPAKSS10 = True
            End If
        End If

        If My.Computer.FileSystem.FileExists(strPathMS10) Then
            strMsLocalCFG = strProgramPathMS10 & "config\mslocal.cfg"
            strMsLocalCFG = Replace(strMsLocalCFG, "\", "/")
            binMicroStationSS10 = True
            If My.Computer.FileSystem.FileExists(strProgramPathGK2 & "bin\geopak.exe") Then
                binGEOPAKSS2 = True
            End If

            If My.Computer.FileSystem.FileExists(strProgramPathGK3 & "bin\geopak.exe") Then
                binGEOPAKSS3 = True
            End If

            If My.Computer.FileSystem.FileExists(strProgramPathGK4 & "bin\geopak.exe") Then
                binGEOPAKSS4 = True
            End If
            If My.Computer.FileSystem.FileExists(strProgramPathGK10 & "bin\geopak.exe") Then
                binGEOPAKSS10 = True
            End If
        End If

        ' The Power GEOPAK blocks set only their own flag and the config path, not the GEOPAK
        ' flags.
        If My.Computer.FileSystem.FileExists(strPathPG2) Then
            strMsLocalCFG = strProgramPathPG2 & "config\mslocal.cfg"
            strMsLocalCFG = Replace(strMsLocalCFG, "\", "/")
            binPowerGEOPAKSS2 = True
        End If

        If My.Computer.FileSystem.FileExists(strPathPG3) Then
            strMsLocalCFG = strProgramPathPG3 & "config\mslocal.cfg"
            strMsLocalCFG = Replace(strMsLocalCFG, "\", "/")
            binPowerGEOPAKSS3 = True
        End If

        If My.Computer.FileSystem.FileExists(strPathPG4) Then
            strMsLocalCFG = strProgramPathPG4 & "config\mslocal.cfg"
            strMsLocalCFG = Replace(strMsLocalCFG, "\", "/")
            binPowerGEOPAKSS4 = True
        End If

        If My.Computer.FileSystem.FileExists(strPathPG10) Then
            strMsLocalCFG = strProgramPathPG10 & "config\mslocal.cfg"
            strMsLocalCFG = Replace(strMsLocalCFG, "\", "/")
            binPowerGEOPAKSS10 = True
        End If
        ' Runs after detection is finished and before the prompt, so it runs even when the user
        ' then cancels.
        Call classList()
        strMsg = "Running the application will close MicroStation. Select OK to continue"
        msg = MsgBox(strMsg, MsgBoxStyle.OkCancel)
        ' OK ends the programs. Cancel closes the form, and the load stops there.
        If msg = MsgBoxResult.Ok Then
            ' With Wait set to True, each taskkill finishes before the next starts, and all three
            ' run whether or not those programs are open.
            Shell("Taskkill /im ustation.exe", AppWinStyle.MinimizedFocus, True)
            Shell("Taskkill /im geopak.exe", AppWinStyle.MinimizedFocus, True)
            Shell("Taskkill /im powergeopak.exe", AppWinStyle.MinimizedFocus, True)
        Else
            Me.Close()
            Exit Sub
        End If

        Dim di As DirectoryInfo
        'Run some checks to make sure that there are not issues.
        di = My.Computer.FileSystem.GetDirectoryInfo("C:\")
        ' A bitwise test of the ReadOnly attribute, and when it is set the location box is
        ' cleared.
        If (di.Attributes And FileAttributes.ReadOnly) > 0 Then
            MsgBox("C:\ is read-only!")
            txtLocation.Text = ""
        End If

        ' When GAnalyticsCheck is False, the new instance made here is kept, so the Else branch
        ' still calls postAppKill and tearDown on it. Only a Nothing returned by registerUA skips
        ' those calls.
        Dim objMeasure As New cUAMeasure
        If GAnalyticsCheck() = True Then
            objMeasure = registerUA("ConfigureTraining.Open")
        End If

        If objMeasure Is Nothing Then
            Exit Sub
        Else
            ' postAppKill runs before tearDown, and the reference is released afterwards.
            objMeasure.postAppKill()
            objMeasure.tearDown()
            objMeasure = Nothing
        End If


    End Sub
End Class
