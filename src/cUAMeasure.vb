''' <summary>
''' Usage reporting to Google Analytics through its Measurement Protocol (version 1), asked for
''' with consent alone.
''' </summary>
Module UsageReporting

    ''' <summary>
    ''' Returns True only when the user consented to usage reporting. While no choice is stored,
    ''' the consent dialog is shown and its answer is stored, so it is asked once.
    ''' </summary>
    Public Function GAnalyticsCheck() As Boolean
        If My.Settings.GAConsent = "" Then
            tempValue = ""
            frmGA.ShowDialog()
            My.Settings.GAConsent = tempValue
        End If
        Return My.Settings.GAConsent = "6"
    End Function

    ''' <summary>
    ''' Makes a measure named name and posts its hit. Returns Nothing where the hit cannot be
    ''' posted.
    ''' </summary>
    Public Function registerUA(name As String) As cUAMeasure
        Dim objMeasure As New cUAMeasure(name)
        If objMeasure.postHit("Open") Then
            Return objMeasure
        End If
        objMeasure.tearDown()
        Return Nothing
    End Function
End Module

''' <summary>
''' One reported use of the program. Only a measure made by registerUA holds a client to post with;
''' a plain New cUAMeasure sends nothing.
''' </summary>
Public Class cUAMeasure
    Private client As WebClient
    Private strName As String

    Public Sub New()
    End Sub

    Friend Sub New(name As String)
        client = New WebClient
        strName = name
    End Sub

    ''' <summary>
    ''' Posts one event hit, the measure's name with action, to the collect address. Returns False
    ''' where it cannot be posted.
    ''' </summary>
    Friend Function postHit(action As String) As Boolean
        If client Is Nothing Then
            Return False
        End If
        If My.Settings.GAClientID = "" Then
            My.Settings.GAClientID = Guid.NewGuid.ToString
        End If
        Dim fields As New NameValueCollection
        fields.Add("v", "1")
        fields.Add("tid", My.Settings.GATrackingID)
        fields.Add("cid", My.Settings.GAClientID)
        fields.Add("t", "event")
        fields.Add("ec", strName)
        fields.Add("ea", action)
        Try
            client.UploadValues(My.Settings.GACollectURL, "POST", fields)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Posts the hit that records the closing of the design programs.
    ''' </summary>
    Public Sub postAppKill()
        postHit("AppKill")
    End Sub

    Public Sub tearDown()
        If client IsNot Nothing Then
            client.Dispose()
            client = Nothing
        End If
    End Sub
End Class
