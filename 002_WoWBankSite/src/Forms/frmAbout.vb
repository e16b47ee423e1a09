' Shows an About window whose controls sit on a two-colour gradient panel, with a logo that
' flickers between two images. Load picks a random colour pair, moves the visible controls onto
' the panel and starts the logo timer. The colour, direction and random labels then let the user
' restyle the panel at runtime. The Random instance is created inside SelectRandomColour, and the
' Tick handler needs it, so that method must run before the timer starts; Load ensures this by
' calling it first. Closing stops the timer and clears the shared About reference.
Namespace Forms
    Partial Public Class frmAbout
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Created by SelectRandomColour, not here, and also used for the timer's random intervals.
        ''' </summary>
        Dim Rnd As Random
        ''' <summary>
        ''' 0 while the first logo image is showing, 1 while the second is.
        ''' </summary>
        Dim LogoFrame As Integer = 0

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' Starts on the first image so the picture matches LogoFrame = 0.
            Me.picLogo.Image = Me.picFirst.Image

            Me.SelectRandomColour()
            ' Reparenting places these controls on the gradient panel so they draw over its
            ' background.
            Me.picLogo.Parent = Me.graPanel
            Me.labHeader.Parent = Me.graPanel
            Me.labVersion.Parent = Me.graPanel
            Me.lnkWebsite.Parent = Me.graPanel
            Me.labDisclaimer.Parent = Me.graPanel
            Me.labInformation.Parent = Me.graPanel
            Me.labMSN.Parent = Me.graPanel

            Me.labVersion.Text = "v" + System.Windows.Forms.Application.ProductVersion
            Me.labLeftColour.BackColor = Me.graPanel.LeftColor
            Me.labRightColour.BackColor = Me.graPanel.RightColor
            ' Enabled only after SelectRandomColour has created Rnd, which the Tick handler reads.
            Me.tmrAnimateLogo.Enabled = True
        End Sub

        Private Sub frmAbout_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
            Me.tmrAnimateLogo.Enabled = False
            ' Clears the shared reference to this form as it closes.
            Common.Forms.About = Nothing
        End Sub

        Private Sub SelectRandomColour()
            ' A new Random is made on each call. The upper bound of Next is exclusive, so the
            ' result is 0 to 6 and picks exactly one of the seven cases.
            Rnd = New Random
            Dim LeftColor, RightColor As System.Drawing.Color

            Select Case (Rnd.Next(0, 7))
                Case 0
                    LeftColor = Color.LightSkyBlue
                    RightColor = Color.Azure
                Case 1
                    LeftColor = Color.DarkOrange
                    RightColor = Color.Yellow
                Case 2
                    LeftColor = Color.DeepPink
                    RightColor = Color.LightPink
                Case 3
                    LeftColor = Color.DarkViolet
                    RightColor = Color.Violet
                Case 4
                    LeftColor = Color.RoyalBlue
                    RightColor = Color.LightSteelBlue
                Case 5
                    LeftColor = Color.Green
                    RightColor = Color.Lime
                Case 6
                    LeftColor = Color.Red
                    RightColor = Color.Salmon
            End Select

            ' The swatch labels and the panel get the same pair, so the swatches show the current
            ' ends of the gradient.
            Me.labLeftColour.BackColor = LeftColor
            Me.labRightColour.BackColor = RightColor
            Me.graPanel.LeftColor = LeftColor
            Me.graPanel.RightColor = RightColor
        End Sub

        Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
            Me.Close()
        End Sub

        Private Sub lnkWebsite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
            Process.Start(Common.Locations.Web.SolvaTo)
        End Sub

        Private Sub labLeftColour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labLeftColour.Click
            ' Seeds the dialog with the current colour; Cancel leaves both the swatch and the
            ' panel unchanged.
            Me.dlgColour.Color = Me.labLeftColour.BackColor

            If Me.dlgColour.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.labLeftColour.BackColor = Me.dlgColour.Color
                Me.graPanel.LeftColor = Me.dlgColour.Color
            End If
        End Sub

        Private Sub labRightColour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labRightColour.Click
            Me.dlgColour.Color = Me.labRightColour.BackColor

            If Me.dlgColour.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.labRightColour.BackColor = Me.dlgColour.Color
                Me.graPanel.RightColor = Me.dlgColour.Color
            End If
        End Sub

        Private Sub labDirection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labDirection.Click
            ' Steps through LinearGradientMode: Horizontal 0, Vertical 1, ForwardDiagonal 2,
            ' BackwardDiagonal 3. From 3, the sum 3 + 1 = 4 exceeds BackwardDiagonal and wraps
            ' back to Horizontal 0.
            Dim GradientDirection As Integer = Me.graPanel.GradientDirection + 1

            If GradientDirection > Drawing2D.LinearGradientMode.BackwardDiagonal Then
                GradientDirection = Drawing2D.LinearGradientMode.Horizontal
            End If

            Me.graPanel.GradientDirection = GradientDirection
        End Sub

        Private Sub labRandomColour_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles labRandomColour.Click
            Me.SelectRandomColour()
        End Sub

        Private Sub tmrAnimateLogo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAnimateLogo.Tick
            ' Case Else treats any non-zero frame as the second image, so the logo always
            ' alternates between the two.
            Select Case (Me.LogoFrame)
                Case 0
                    Me.picLogo.Image = Me.picSecond.Image
                    Me.LogoFrame = 1

                Case Else
                    Me.picLogo.Image = Me.picFirst.Image
                    Me.LogoFrame = 0
            End Select

            ' The upper bound of Next is exclusive, so each frame lasts between 25 and 349
            ' milliseconds, which gives an irregular flicker.
            Me.tmrAnimateLogo.Interval = Rnd.Next(25, 350)
        End Sub

    End Class
End Namespace
