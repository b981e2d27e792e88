' The designer half of the training setup form builds the layout and holds the Help menu and
' button handlers. Install stops running MicroStation and GEOPAK processes and then picks an
' install routine by exact match on the chosen class text. Where GAnalyticsCheck allows, it first
' registers a usage measure, and it finishes that measure afterwards. The folder picker builds the
' install path under the chosen folder. Each change to txtODOTcadd reloads the class list. The
' Documentation item opens a training PDF under the stored root folder and asks for that folder
' first if it is empty.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTraining
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes base disposal run even if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTraining))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtODOTcadd = New System.Windows.Forms.TextBox()
        Me.btnGetODOTcadd = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.cmbClass = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(447, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DocumentationToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'DocumentationToolStripMenuItem
        '
        Me.DocumentationToolStripMenuItem.Name = "DocumentationToolStripMenuItem"
        Me.DocumentationToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.DocumentationToolStripMenuItem.Text = "Documentation"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 43
        Me.Label3.Text = "ODOTcadd Location:"
        '
        'txtODOTcadd
        '
        Me.txtODOTcadd.Enabled = False
        Me.txtODOTcadd.Location = New System.Drawing.Point(127, 39)
        Me.txtODOTcadd.Name = "txtODOTcadd"
        Me.txtODOTcadd.Size = New System.Drawing.Size(281, 20)
        Me.txtODOTcadd.TabIndex = 44
        '
        'btnGetODOTcadd
        '
        Me.btnGetODOTcadd.Image = CType(resources.GetObject("btnGetODOTcadd.Image"), System.Drawing.Image)
        Me.btnGetODOTcadd.Location = New System.Drawing.Point(414, 35)
        Me.btnGetODOTcadd.Name = "btnGetODOTcadd"
        Me.btnGetODOTcadd.Size = New System.Drawing.Size(25, 25)
        Me.btnGetODOTcadd.TabIndex = 45
        Me.btnGetODOTcadd.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        Me.btnSelect.Image = CType(resources.GetObject("btnSelect.Image"), System.Drawing.Image)
        Me.btnSelect.Location = New System.Drawing.Point(414, 89)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(23, 23)
        Me.btnSelect.TabIndex = 42
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'txtLocation
        '
        Me.txtLocation.BackColor = System.Drawing.SystemColors.Window
        Me.txtLocation.Location = New System.Drawing.Point(127, 91)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.ReadOnly = True
        Me.txtLocation.Size = New System.Drawing.Size(281, 20)
        Me.txtLocation.TabIndex = 41
        Me.txtLocation.Text = "C:\NORVERIO_Training"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Installation Folder:"
        '
        'btnInstall
        '
        Me.btnInstall.Location = New System.Drawing.Point(316, 117)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(121, 23)
        Me.btnInstall.TabIndex = 39
        Me.btnInstall.Text = "Install Training Files"
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'cmbClass
        '
        Me.cmbClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClass.FormattingEnabled = True
        Me.cmbClass.Location = New System.Drawing.Point(127, 65)
        Me.cmbClass.Name = "cmbClass"
        Me.cmbClass.Size = New System.Drawing.Size(281, 21)
        Me.cmbClass.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Training Class:"
        '
        'frmTraining
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(447, 148)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtODOTcadd)
        Me.Controls.Add(Me.btnGetODOTcadd)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.cmbClass)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTraining"
        Me.Text = "ODOTcadd - Configure Training"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnGetODOTcadd As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

#Region "Help"
    'ODOTCADDHELP FOR HELP MENU
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' AboutBox1 is the form's default instance, shown modally.
        AboutBox1.ShowDialog()
    End Sub

    'ODOTCADDHELP FOR HELP MENU
    Private Sub DocumentationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentationToolStripMenuItem.Click
        Dim strODOTcaddsDocs As String

        ' An empty setting means no root folder has been chosen yet.
        If My.Settings.strODOTcadd <> "" Then
            ' The root is joined with no separator added, so the stored value must already end in
            ' a backslash.
            strODOTcaddsDocs = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\Doc\SelmeVo.pdf"
            System.Diagnostics.Process.Start(strODOTcaddsDocs)
        Else
            Dim Response As Boolean
            ' getODOTcadd reports with a Boolean, and only on True is the setting read again to
            ' build the path.
            Response = getODOTcadd()
            If Response = True Then
                strODOTcaddsDocs = My.Settings.strODOTcadd & "Standards\NORVERIO\Training\Doc\SelmeVo.pdf"
                System.Diagnostics.Process.Start(strODOTcaddsDocs)
            Else
                getODOTcadd()
            End If
        End If
    End Sub

    'BUTTON EVENT FOR INSTALLING TRAINING FILES
    Private Sub btnInstall_Click_1(sender As Object, e As EventArgs) Handles btnInstall.Click
        Dim objMeasure As cUAMeasure = New cUAMeasure

        ' Wait set to True blocks until each taskkill exits, so the applications are stopped
        ' before any install routine touches their files.
        Shell("Taskkill /im ustation.exe", AppWinStyle.MinimizedFocus, True)
        Shell("Taskkill /im geopak.exe", AppWinStyle.MinimizedFocus, True)
        Shell("Taskkill /im powergeopak.exe", AppWinStyle.MinimizedFocus, True)

        ' These patterns have no wildcard characters, so Like needs the whole text to match, and
        ' under the default binary compare that match is case-sensitive.
        If cmbClass.Text Like "OpenRoads Survey" Then

            ' Registration depends on consent, but the install below runs either way.
            If GAnalyticsCheck() = True Then
                objMeasure = registerUA("ConfigureTraining.InstallORSurvey")
            End If

            ' No branch matches an empty selection, and then nothing is installed.
            installOpenRoadsSurvey()

        ElseIf cmbClass.Text Like "OpenRoads Design" Then

            If GAnalyticsCheck() = True Then
                objMeasure = registerUA("ConfigureTraining.InstallORDesign")
            End If

            installOpenRoadsDesign()

        ElseIf cmbClass.Text Like "ODOTcadd Standards Training" Then

            If GAnalyticsCheck() = True Then
                objMeasure = registerUA("ConfigureTraining.InstallODOTcaddStandards")
            End If

            installCADDStdsTraining()

        ElseIf cmbClass.Text Like "OpenRoads ConceptStation Training" Then

            If GAnalyticsCheck() = True Then
                objMeasure = registerUA("ConfigureTraining.InstallODOTcaddStandards")
            End If

            installConceptStationTraining()

        ElseIf cmbClass.Text Like "Bentley MicroStation Training" Then

            If GAnalyticsCheck() = True Then
                objMeasure = registerUA("ConfigureTraining.InstallBentleyMicroStation")
            End If

            installBentleyMicroStationTraining()

        ElseIf cmbClass.Text Like "GEOPAK Road 1" Then

            If GAnalyticsCheck() = True Then
                objMeasure = registerUA("ConfigureTraining.InstallGEOPAKROAD1")
            End If

            installGEOPAKRoad1Training()

        ElseIf cmbClass.Text Like "GEOPAK Road 2" Then

            If GAnalyticsCheck() = True Then
                objMeasure = registerUA("ConfigureTraining.InstallGEOPAKROAD2")
            End If

            installGEOPAKRoad2Training()

        End If

        ' objMeasure starts as a new, unregistered instance, so postAppKill and tearDown still run
        ' when consent was refused or no class matched. Only a Nothing returned by registerUA skips
        ' them.
        If objMeasure Is Nothing Then
            Exit Sub
        Else
            objMeasure.postAppKill()
            objMeasure.tearDown()
            objMeasure = Nothing
        End If
    End Sub

    Private Sub btnSelect_Click_1(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        Dim strRight As String
        Dim strLeft As String

        FolderBrowserDialog1.Description = "Select Training File Installation Folder"
        ' With the new-folder button hidden, the user can pick only a folder that already exists.
        FolderBrowserDialog1.ShowNewFolderButton = False

        ' If the dialog is cancelled, txtLocation keeps its value, which at first is the designer
        ' default.
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A drive root comes back ending in a backslash; dropping it keeps the separator
            ' single, e.g. "D:\" gives "D:\NORVERIO_Training" and "D:\Work" gives
            ' "D:\Work\NORVERIO_Training".
            strRight = Strings.Right(FolderBrowserDialog1.SelectedPath, 1)

            If strRight = "\" Then
                strLeft = FolderBrowserDialog1.SelectedPath
                ' Len minus one removes just the trailing backslash.
                strLeft = Strings.Left(strLeft, Len(strLeft) - 1)
                txtLocation.Text = strLeft & "\NORVERIO_Training"
            Else
                txtLocation.Text = FolderBrowserDialog1.SelectedPath & "\NORVERIO_Training"
            End If
        End If
    End Sub

    Private Sub btnGetODOTcadd_Click(sender As Object, e As EventArgs) Handles btnGetODOTcadd.Click
        ' The button and the Documentation fallback share this same folder prompt.
        getODOTcadd()
    End Sub

    Private Sub txtODOTcadd_TextChanged(sender As Object, e As EventArgs) Handles txtODOTcadd.TextChanged
        ' The box is disabled, so this fires only when code sets the text, and it reloads the
        ' class choices for the new root.
        classList()
    End Sub


#End Region

End Class
