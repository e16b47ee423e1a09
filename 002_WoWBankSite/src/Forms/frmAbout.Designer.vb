Namespace Forms
    Partial Public Class frmAbout

#Region " Windows Form Designer generated code (Modified) "

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private components As System.ComponentModel.IContainer

        Friend WithEvents graPanel As VellaZa.Controls.GradientPanel
        Friend WithEvents picLogo As System.Windows.Forms.PictureBox
        Friend WithEvents cmdClose As System.Windows.Forms.Button
        Friend WithEvents labHeader As System.Windows.Forms.Label
        Friend WithEvents labVersion As System.Windows.Forms.Label
        Friend WithEvents lnkWebsite As System.Windows.Forms.LinkLabel
        Friend WithEvents labLeftColour As System.Windows.Forms.Label
        Friend WithEvents labRightColour As System.Windows.Forms.Label
        Friend WithEvents dlgColour As System.Windows.Forms.ColorDialog
        Friend WithEvents labDirection As System.Windows.Forms.Label
        Friend WithEvents picFirst As System.Windows.Forms.PictureBox
        Friend WithEvents picSecond As System.Windows.Forms.PictureBox
        Friend WithEvents tmrAnimateLogo As System.Windows.Forms.Timer
        Friend WithEvents labDisclaimer As System.Windows.Forms.Label
        Friend WithEvents labRandomColour As System.Windows.Forms.Label
        Friend WithEvents labInformation As System.Windows.Forms.Label
        Friend WithEvents labMSN As System.Windows.Forms.Label
        Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

#End Region

#Region " Visual Style Fix "

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
            Me.graPanel = New VellaZa.Controls.GradientPanel
            Me.picLogo = New System.Windows.Forms.PictureBox
            Me.cmdClose = New System.Windows.Forms.Button
            Me.labHeader = New System.Windows.Forms.Label
            Me.labVersion = New System.Windows.Forms.Label
            Me.lnkWebsite = New System.Windows.Forms.LinkLabel
            Me.labLeftColour = New System.Windows.Forms.Label
            Me.labRightColour = New System.Windows.Forms.Label
            Me.dlgColour = New System.Windows.Forms.ColorDialog
            Me.labDirection = New System.Windows.Forms.Label
            Me.picFirst = New System.Windows.Forms.PictureBox
            Me.picSecond = New System.Windows.Forms.PictureBox
            Me.tmrAnimateLogo = New System.Windows.Forms.Timer(Me.components)
            Me.labDisclaimer = New System.Windows.Forms.Label
            Me.labRandomColour = New System.Windows.Forms.Label
            Me.labInformation = New System.Windows.Forms.Label
            Me.labMSN = New System.Windows.Forms.Label
            Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
            Me.SuspendLayout()
            '
            'graPanel
            '
            Me.graPanel.BorderColor = System.Drawing.Color.Black
            Me.graPanel.BorderHighlight = System.Drawing.SystemColors.ControlDark
            Me.graPanel.BorderLowlight = System.Drawing.SystemColors.ControlLightLight
            Me.graPanel.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.graPanel.Dock = System.Windows.Forms.DockStyle.Fill
            Me.graPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.graPanel.GradientDirection = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
            Me.graPanel.HAlignment = System.Drawing.StringAlignment.Center
            Me.graPanel.Image = Nothing
            Me.graPanel.ImageOffsetX = 2
            Me.graPanel.ImageOffsetY = 6
            Me.graPanel.LeftColor = System.Drawing.Color.Red
            Me.graPanel.Location = New System.Drawing.Point(0, 0)
            Me.graPanel.Name = "graPanel"
            Me.graPanel.RightColor = System.Drawing.Color.Salmon
            Me.graPanel.Size = New System.Drawing.Size(411, 255)
            Me.graPanel.TabIndex = 0
            Me.graPanel.TextColor = System.Drawing.Color.Black
            Me.graPanel.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Me.graPanel.TextString = ""
            Me.graPanel.VAlignment = System.Drawing.StringAlignment.Center
            '
            'picLogo
            '
            Me.picLogo.BackColor = System.Drawing.Color.Transparent
            Me.picLogo.Location = New System.Drawing.Point(25, 25)
            Me.picLogo.Name = "picLogo"
            Me.picLogo.Size = New System.Drawing.Size(96, 96)
            Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            Me.picLogo.TabIndex = 1
            Me.picLogo.TabStop = False
            '
            'cmdClose
            '
            Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
            Me.cmdClose.Location = New System.Drawing.Point(333, 229)
            Me.cmdClose.Name = "cmdClose"
            Me.cmdClose.TabIndex = 0
            Me.cmdClose.Text = "Close"
            Me.ToolTip.SetToolTip(Me.cmdClose, "Close this window")
            '
            'labHeader
            '
            Me.labHeader.AutoSize = True
            Me.labHeader.BackColor = System.Drawing.Color.Transparent
            Me.labHeader.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.labHeader.Location = New System.Drawing.Point(135, 26)
            Me.labHeader.Name = "labHeader"
            Me.labHeader.Size = New System.Drawing.Size(76, 22)
            Me.labHeader.TabIndex = 3
            Me.labHeader.Text = "BankSite"
            '
            'labVersion
            '
            Me.labVersion.AutoSize = True
            Me.labVersion.BackColor = System.Drawing.Color.Transparent
            Me.labVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.labVersion.Location = New System.Drawing.Point(209, 30)
            Me.labVersion.Name = "labVersion"
            Me.labVersion.Size = New System.Drawing.Size(33, 16)
            Me.labVersion.TabIndex = 4
            Me.labVersion.Text = "v1.00"
            '
            'lnkWebsite
            '
            Me.lnkWebsite.AutoSize = True
            Me.lnkWebsite.BackColor = System.Drawing.Color.Transparent
            Me.lnkWebsite.Location = New System.Drawing.Point(26, 234)
            Me.lnkWebsite.Name = "lnkWebsite"
            Me.lnkWebsite.Size = New System.Drawing.Size(140, 16)
            Me.lnkWebsite.TabIndex = 5
            Me.lnkWebsite.TabStop = True
            Me.lnkWebsite.Text = "www.author-site.example"
            Me.ToolTip.SetToolTip(Me.lnkWebsite, "Visit the author's website")
            '
            'labLeftColour
            '
            Me.labLeftColour.BackColor = System.Drawing.Color.Transparent
            Me.labLeftColour.Cursor = System.Windows.Forms.Cursors.Hand
            Me.labLeftColour.Location = New System.Drawing.Point(325, 231)
            Me.labLeftColour.Name = "labLeftColour"
            Me.labLeftColour.Size = New System.Drawing.Size(6, 8)
            Me.labLeftColour.TabIndex = 6
            Me.ToolTip.SetToolTip(Me.labLeftColour, "Select the Left Colour")
            '
            'labRightColour
            '
            Me.labRightColour.BackColor = System.Drawing.Color.Transparent
            Me.labRightColour.Cursor = System.Windows.Forms.Cursors.Hand
            Me.labRightColour.Location = New System.Drawing.Point(325, 241)
            Me.labRightColour.Name = "labRightColour"
            Me.labRightColour.Size = New System.Drawing.Size(6, 8)
            Me.labRightColour.TabIndex = 7
            Me.ToolTip.SetToolTip(Me.labRightColour, "Select the Right Colour")
            '
            'labDirection
            '
            Me.labDirection.BackColor = System.Drawing.Color.LightBlue
            Me.labDirection.Cursor = System.Windows.Forms.Cursors.Hand
            Me.labDirection.Location = New System.Drawing.Point(317, 231)
            Me.labDirection.Name = "labDirection"
            Me.labDirection.Size = New System.Drawing.Size(6, 8)
            Me.labDirection.TabIndex = 8
            Me.ToolTip.SetToolTip(Me.labDirection, "Gradient Direction")
            '
            'picFirst
            '
            Me.picFirst.Image = CType(resources.GetObject("picFirst.Image"), System.Drawing.Image)
            Me.picFirst.Location = New System.Drawing.Point(116, 245)
            Me.picFirst.Name = "picFirst"
            Me.picFirst.Size = New System.Drawing.Size(96, 96)
            Me.picFirst.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            Me.picFirst.TabIndex = 9
            Me.picFirst.TabStop = False
            Me.picFirst.Visible = False
            '
            'picSecond
            '
            Me.picSecond.Image = CType(resources.GetObject("picSecond.Image"), System.Drawing.Image)
            Me.picSecond.Location = New System.Drawing.Point(212, 245)
            Me.picSecond.Name = "picSecond"
            Me.picSecond.Size = New System.Drawing.Size(96, 96)
            Me.picSecond.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            Me.picSecond.TabIndex = 10
            Me.picSecond.TabStop = False
            Me.picSecond.Visible = False
            '
            'tmrAnimateLogo
            '
            Me.tmrAnimateLogo.Interval = 500
            '
            'labDisclaimer
            '
            Me.labDisclaimer.BackColor = System.Drawing.Color.Transparent
            Me.labDisclaimer.Location = New System.Drawing.Point(136, 50)
            Me.labDisclaimer.Name = "labDisclaimer"
            Me.labDisclaimer.Size = New System.Drawing.Size(262, 69)
            Me.labDisclaimer.TabIndex = 11
            Me.labDisclaimer.Text = "The software provided is provided ""as is"" without any express or implied warranty" & _
                " of any kind. Under no circumstances will Sam Example be held liable for any dire" & _
                "ct, indirect, incidental, special, exemplary or consequential damages."
            '
            'labRandomColour
            '
            Me.labRandomColour.BackColor = System.Drawing.Color.Turquoise
            Me.labRandomColour.Cursor = System.Windows.Forms.Cursors.Hand
            Me.labRandomColour.Location = New System.Drawing.Point(317, 241)
            Me.labRandomColour.Name = "labRandomColour"
            Me.labRandomColour.Size = New System.Drawing.Size(6, 8)
            Me.labRandomColour.TabIndex = 12
            Me.ToolTip.SetToolTip(Me.labRandomColour, "Random Colour")
            '
            'labInformation
            '
            Me.labInformation.BackColor = System.Drawing.Color.Transparent
            Me.labInformation.Location = New System.Drawing.Point(26, 130)
            Me.labInformation.Name = "labInformation"
            Me.labInformation.Size = New System.Drawing.Size(371, 54)
            Me.labInformation.TabIndex = 13
            Me.labInformation.Text = "If you have any ideas, suggestions, or even bug reports, then please click on the" & _
                " URL below to be taken to the BankSite website and use the forum to make a posting" & _
                ". Consult the ReadMe.txt file for information on the usage of this program."
            '
            'labMSN
            '
            Me.labMSN.BackColor = System.Drawing.Color.Transparent
            Me.labMSN.Location = New System.Drawing.Point(26, 195)
            Me.labMSN.Name = "labMSN"
            Me.labMSN.Size = New System.Drawing.Size(365, 29)
            Me.labMSN.TabIndex = 14
            Me.labMSN.Text = "And no, I don't know why I'm using the MSN logo ..."
            '
            'frmAbout
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.ClientSize = New System.Drawing.Size(411, 255)
            Me.ControlBox = False
            Me.Controls.Add(Me.labMSN)
            Me.Controls.Add(Me.labInformation)
            Me.Controls.Add(Me.labRandomColour)
            Me.Controls.Add(Me.labDisclaimer)
            Me.Controls.Add(Me.picSecond)
            Me.Controls.Add(Me.picFirst)
            Me.Controls.Add(Me.labDirection)
            Me.Controls.Add(Me.labRightColour)
            Me.Controls.Add(Me.labLeftColour)
            Me.Controls.Add(Me.lnkWebsite)
            Me.Controls.Add(Me.labVersion)
            Me.Controls.Add(Me.labHeader)
            Me.Controls.Add(Me.cmdClose)
            Me.Controls.Add(Me.picLogo)
            Me.Controls.Add(Me.graPanel)
            Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmAbout"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.ResumeLayout(False)

        End Sub

#End Region

    End Class
End Namespace
