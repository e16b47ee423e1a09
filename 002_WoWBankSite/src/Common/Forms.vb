' Shared slots that let any code reach the program's forms; each one stays Nothing until it is
' assigned.
Namespace Common
    Public Class Forms

        Public Shared Main As WoW_BankSite.Forms.frmMain
        Public Shared BankItems As WoW_BankSite.Forms.frmBankItems
        Public Shared FTP As WoW_BankSite.Forms.frmFTP
        Public Shared FTPSettings As WoW_BankSite.Forms.frmFTPSettings
        Public Shared About As WoW_BankSite.Forms.frmAbout

    End Class
End Namespace
