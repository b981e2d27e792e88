' Stand-in for WMI's StdRegProv registry provider, which GetObject("winmgmts:...") cannot reach
' under Mono. Its EnumKey and GetStringValue read HKEY_LOCAL_MACHINE through
' Microsoft.Win32.Registry, which Mono keeps as files under MONO_REGISTRY_PATH.
Public Module WmiStandIn
    ' Picked before the runtime's GetObject for the unqualified call.
    Public Function GetObject(PathName As String) As Object
        Return New StdRegProv
    End Function
End Module

Public Class StdRegProv
    ' The code StdRegProv returns for a missing key or value.
    Private Const ERROR_FILE_NOT_FOUND As Integer = 2

    Public Function EnumKey(hDefKey As Object, sSubKeyName As String, ByRef sNames As Object) As Integer
        Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sSubKeyName)
            If key Is Nothing Then
                Return ERROR_FILE_NOT_FOUND
            End If
            sNames = key.GetSubKeyNames()
        End Using
        Return 0
    End Function

    Public Function GetStringValue(hDefKey As Object, sSubKeyName As String, sValueName As String, ByRef sValue As Object) As Integer
        Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(sSubKeyName)
            If key Is Nothing OrElse key.GetValue(sValueName) Is Nothing Then
                Return ERROR_FILE_NOT_FOUND
            End If
            sValue = CStr(key.GetValue(sValueName))
        End Using
        Return 0
    End Function
End Class
