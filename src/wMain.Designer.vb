<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class wMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(wMain))
        Me.btnClose = New System.Windows.Forms.Button
        Me.grpMain = New System.Windows.Forms.GroupBox
        Me.lstInformation = New System.Windows.Forms.ListBox
        Me.grpCredits = New System.Windows.Forms.GroupBox
        Me.lblTrialVersion = New System.Windows.Forms.Label
        Me.btnTestB = New System.Windows.Forms.Button
        Me.btnTestA = New System.Windows.Forms.Button
        Me.lblGENeSYS = New System.Windows.Forms.LinkLabel
        Me.lblBuild = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblAuthor = New System.Windows.Forms.Label
        Me.PollTimer = New System.Windows.Forms.Timer(Me.components)
        Me.KittBar = New System.Windows.Forms.ProgressBar
        Me.KittTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnAbout = New System.Windows.Forms.Button
        Me.grpMain.SuspendLayout()
        Me.grpCredits.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(358, 573)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(78, 29)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'grpMain
        '
        Me.grpMain.Controls.Add(Me.lstInformation)
        Me.grpMain.ForeColor = System.Drawing.Color.White
        Me.grpMain.Location = New System.Drawing.Point(8, 6)
        Me.grpMain.Name = "grpMain"
        Me.grpMain.Size = New System.Drawing.Size(426, 450)
        Me.grpMain.TabIndex = 1
        Me.grpMain.TabStop = False
        Me.grpMain.Text = " SMSRelay "
        '
        'lstInformation
        '
        Me.lstInformation.BackColor = System.Drawing.Color.Black
        Me.lstInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstInformation.ForeColor = System.Drawing.Color.Yellow
        Me.lstInformation.FormattingEnabled = True
        Me.lstInformation.ItemHeight = 15
        Me.lstInformation.Location = New System.Drawing.Point(6, 19)
        Me.lstInformation.Name = "lstInformation"
        Me.lstInformation.ScrollAlwaysVisible = True
        Me.lstInformation.Size = New System.Drawing.Size(414, 424)
        Me.lstInformation.TabIndex = 0
        '
        'grpCredits
        '
        Me.grpCredits.Controls.Add(Me.lblTrialVersion)
        Me.grpCredits.Controls.Add(Me.btnTestB)
        Me.grpCredits.Controls.Add(Me.btnTestA)
        Me.grpCredits.Controls.Add(Me.lblGENeSYS)
        Me.grpCredits.Controls.Add(Me.lblBuild)
        Me.grpCredits.Controls.Add(Me.lblVersion)
        Me.grpCredits.Controls.Add(Me.lblAuthor)
        Me.grpCredits.ForeColor = System.Drawing.Color.White
        Me.grpCredits.Location = New System.Drawing.Point(8, 492)
        Me.grpCredits.Name = "grpCredits"
        Me.grpCredits.Size = New System.Drawing.Size(426, 70)
        Me.grpCredits.TabIndex = 2
        Me.grpCredits.TabStop = False
        Me.grpCredits.Text = "Information"
        '
        'lblTrialVersion
        '
        Me.lblTrialVersion.AutoSize = True
        Me.lblTrialVersion.Location = New System.Drawing.Point(321, 50)
        Me.lblTrialVersion.Name = "lblTrialVersion"
        Me.lblTrialVersion.Size = New System.Drawing.Size(71, 13)
        Me.lblTrialVersion.TabIndex = 5
        Me.lblTrialVersion.Text = "(Trial Version)"
        Me.lblTrialVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTrialVersion.Visible = False
        '
        'btnTestB
        '
        Me.btnTestB.Enabled = False
        Me.btnTestB.ForeColor = System.Drawing.Color.Red
        Me.btnTestB.Location = New System.Drawing.Point(150, 40)
        Me.btnTestB.Name = "btnTestB"
        Me.btnTestB.Size = New System.Drawing.Size(54, 23)
        Me.btnTestB.TabIndex = 5
        Me.btnTestB.Text = "TEST B"
        Me.btnTestB.UseVisualStyleBackColor = True
        Me.btnTestB.Visible = False
        '
        'btnTestA
        '
        Me.btnTestA.Enabled = False
        Me.btnTestA.ForeColor = System.Drawing.Color.Red
        Me.btnTestA.Location = New System.Drawing.Point(150, 11)
        Me.btnTestA.Name = "btnTestA"
        Me.btnTestA.Size = New System.Drawing.Size(54, 23)
        Me.btnTestA.TabIndex = 4
        Me.btnTestA.Text = "TEST A"
        Me.btnTestA.UseVisualStyleBackColor = True
        Me.btnTestA.Visible = False
        '
        'lblGENeSYS
        '
        Me.lblGENeSYS.AutoSize = True
        Me.lblGENeSYS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGENeSYS.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblGENeSYS.LinkColor = System.Drawing.Color.White
        Me.lblGENeSYS.Location = New System.Drawing.Point(248, 27)
        Me.lblGENeSYS.Name = "lblGENeSYS"
        Me.lblGENeSYS.Size = New System.Drawing.Size(144, 16)
        Me.lblGENeSYS.TabIndex = 3
        Me.lblGENeSYS.TabStop = True
        Me.lblGENeSYS.Text = "www.relayvendor.example"
        Me.lblGENeSYS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBuild
        '
        Me.lblBuild.AutoSize = True
        Me.lblBuild.ForeColor = System.Drawing.Color.Black
        Me.lblBuild.Location = New System.Drawing.Point(15, 52)
        Me.lblBuild.Name = "lblBuild"
        Me.lblBuild.Size = New System.Drawing.Size(36, 13)
        Me.lblBuild.TabIndex = 5
        Me.lblBuild.Text = "Build: "
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.ForeColor = System.Drawing.Color.Black
        Me.lblVersion.Location = New System.Drawing.Point(15, 34)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(45, 13)
        Me.lblVersion.TabIndex = 4
        Me.lblVersion.Text = "Version:"
        '
        'lblAuthor
        '
        Me.lblAuthor.AutoSize = True
        Me.lblAuthor.ForeColor = System.Drawing.Color.Black
        Me.lblAuthor.Location = New System.Drawing.Point(15, 16)
        Me.lblAuthor.Name = "lblAuthor"
        Me.lblAuthor.Size = New System.Drawing.Size(120, 13)
        Me.lblAuthor.TabIndex = 3
        Me.lblAuthor.Text = "Author: John Doe"
        '
        'PollTimer
        '
        '
        'KittBar
        '
        Me.KittBar.ForeColor = System.Drawing.Color.Red
        Me.KittBar.Location = New System.Drawing.Point(8, 463)
        Me.KittBar.Name = "KittBar"
        Me.KittBar.Size = New System.Drawing.Size(426, 23)
        Me.KittBar.TabIndex = 3
        '
        'KittTimer
        '
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(305, 573)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.Size = New System.Drawing.Size(47, 29)
        Me.btnAbout.TabIndex = 4
        Me.btnAbout.Text = "About"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'wMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 611)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.KittBar)
        Me.Controls.Add(Me.grpCredits)
        Me.Controls.Add(Me.grpMain)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "wMain"
        Me.Opacity = 0.9
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SMSRelay"
        Me.grpMain.ResumeLayout(False)
        Me.grpCredits.ResumeLayout(False)
        Me.grpCredits.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents grpMain As System.Windows.Forms.GroupBox
    Friend WithEvents grpCredits As System.Windows.Forms.GroupBox
    Friend WithEvents lblAuthor As System.Windows.Forms.Label
    Friend WithEvents lblGENeSYS As System.Windows.Forms.LinkLabel
    Friend WithEvents PollTimer As System.Windows.Forms.Timer
    Friend WithEvents KittBar As System.Windows.Forms.ProgressBar
    Friend WithEvents KittTimer As System.Windows.Forms.Timer
    Friend WithEvents btnTestA As System.Windows.Forms.Button
    Friend WithEvents lblBuild As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lstInformation As System.Windows.Forms.ListBox
    Friend WithEvents btnTestB As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents lblTrialVersion As System.Windows.Forms.Label

End Class
