''' <summary>
''' Values shared between the forms.
''' </summary>
Module GlobalVariables
    ' The MicroStation local configuration file that frmTraining_Load found, with forward
    ' slashes. Each workspace .cfg includes it.
    Public strMsLocalCFG As String
    ' The consent dialog's answer: "6" for Yes, "7" for anything else.
    Public tempValue As String
End Module
