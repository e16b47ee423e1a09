' Writes status text to labels on the main form, so Forms.Main must be assigned before either
' method is called.
Namespace Common
    Public Class GUI

        Public Shared Sub FTPState()

            If WoW_BankSite.Common.Settings.FTPEnable = True Then
            	WoW_BankSite.Common.Forms.Main.labFTPStatus.Text = "Enabled."
            	WoW_BankSite.Common.Forms.Main.labFTPStatus.ForeColor = Drawing.Color.Green
            Else
            	WoW_BankSite.Common.Forms.Main.labFTPStatus.Text = "Disabled."
            	WoW_BankSite.Common.Forms.Main.labFTPStatus.ForeColor = Drawing.Color.Red
            End If

        End Sub

        ''' <summary>
        ''' Refresh repaints the label at once, so the message shows even while a long task keeps
        ''' the UI thread busy.
        ''' </summary>
        Public Shared Sub Status(ByVal Text As String)
        	WoW_BankSite.Common.Forms.Main.labStatus.Text = Text
        	WoW_BankSite.Common.Forms.Main.labStatus.Refresh()
        End Sub
    End Class
End Namespace
