Imports VellaZa.Forms

Namespace Forms
Partial Public Class frmFTP
    Inherits WizardDialog

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents lvwLog As System.Windows.Forms.ListView
    Friend WithEvents colEvent As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkAutoClose As System.Windows.Forms.CheckBox
    Friend WithEvents tmrClose As System.Windows.Forms.Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFTP))
        Me.lvwLog = New System.Windows.Forms.ListView
        Me.colEvent = New System.Windows.Forms.ColumnHeader
        Me.cmdClose = New System.Windows.Forms.Button
        Me.chkAutoClose = New System.Windows.Forms.CheckBox
        Me.tmrClose = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lvwLog
        '
        Me.lvwLog.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.lvwLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colEvent})
        Me.lvwLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwLog.Location = New System.Drawing.Point(5, 84)
        Me.lvwLog.Name = "lvwLog"
        Me.lvwLog.Size = New System.Drawing.Size(489, 208)
        Me.lvwLog.TabIndex = 1
        Me.lvwLog.View = System.Windows.Forms.View.Details
        '
        'colEvent
        '
        Me.colEvent.Text = "Event"
        Me.colEvent.Width = 462
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.cmdClose.Enabled = False
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdClose.Location = New System.Drawing.Point(396, 306)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(96, 25)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        '
        'chkAutoClose
        '
        Me.chkAutoClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.chkAutoClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAutoClose.Location = New System.Drawing.Point(8, 309)
        Me.chkAutoClose.Name = "chkAutoClose"
        Me.chkAutoClose.Size = New System.Drawing.Size(295, 19)
        Me.chkAutoClose.TabIndex = 2
        Me.chkAutoClose.Text = "Auto-close this window when successfully uploaded."
        '
        'tmrClose
        '
        Me.tmrClose.Interval = 1000
        '
        'frmFTP
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(499, 338)
        Me.Controls.Add(Me.chkAutoClose)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lvwLog)
        Me.Description = "Please wait while BankSite uploads your new banking information to the server. In" & _
        " this version, a raw dump of the communication with the server is displayed belo" & _
        "w. This will be changed into a proper progress display in a later version of the" & _
        " software."
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Image = CType(resources.GetObject("$this.Image"), System.Drawing.Image)
        Me.Name = "frmFTP"
        Me.Text = "FTP Upload"
        Me.Title = "FTP Upload"
        Me.TrimBottomImageTop = 299
        Me.Controls.SetChildIndex(Me.lvwLog, 0)
        Me.Controls.SetChildIndex(Me.cmdClose, 0)
        Me.Controls.SetChildIndex(Me.chkAutoClose, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
