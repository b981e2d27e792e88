''' <summary>
''' Asks whether anonymous usage data may be sent to Google Analytics and offers the privacy and
''' analytics terms as clickable labels. The answer is stored in the shared tempValue: "6" for Yes
''' and "7" for No. After any close, tempValue holds only "6" or "7".
''' </summary>
Public Class frmGA
    ''' <summary>
    ''' The link address is kept only in this tooltip, and the click handler reads it back from
    ''' there.
    ''' </summary>
    Private lblPrivacyLinkToolTip As New ToolTip
    Private lblGALinkToolTip As New ToolTip

    Private Sub frmGA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblInfo.Text = "NORVERIO's Office of CADD and Mapping Services would like to send anonymous usage data to Google Analytics. No personal data is ever sent. This is strickly usage data. See our Privacy Policy below. By selecting Yes, you acknowledge that you have reviewed the terms of our Privacy Policy and consent to the collection of anonymous usage data of the ODOTcadd Standards." & vbCrLf & vbCrLf &
            "Please select Yes to contribute to the success of our standards."

        ' The address set here is what lblPrivacyLink_Click opens, so changing the tooltip text
        ' changes the link target.
        lblPrivacyLinkToolTip.SetToolTip(lblPrivacyLink, "http://www.roads.example/Standards/Documents/Privacy%20Policy.pdf")
        lblGALinkToolTip.SetToolTip(lblGALink, "https://www.google.com/analytics/terms/us.html")

    End Sub
    Private Sub lblPrivacyLink_Click(sender As Object, e As EventArgs) Handles lblPrivacyLink.Click
        ' Process.Start with a URL or document path opens it in the shell's default handler.
        System.Diagnostics.Process.Start(lblPrivacyLinkToolTip.GetToolTip(lblPrivacyLink))
    End Sub

    Private Sub lblGALink_Click(sender As Object, e As EventArgs) Handles lblGALink.Click
        System.Diagnostics.Process.Start(lblGALinkToolTip.GetToolTip(lblGALink))
    End Sub

    Private Sub cmbYes_Click(sender As Object, e As EventArgs) Handles cmbYes.Click
        ' The value is set before Close so that FormClosed sees it and keeps it.
        tempValue = "6"
        Me.Close()
    End Sub

    Private Sub cmbNo_Click(sender As Object, e As EventArgs) Handles cmbNo.Click
        tempValue = "7"
        Me.Close()
    End Sub

    Private Sub frmGA_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Any value other than "6" is forced to "7", so closing from the title bar counts as No
        ' unless tempValue already held "6".
        If tempValue = "6" Then
        Else
            tempValue = "7"
        End If

    End Sub

End Class
