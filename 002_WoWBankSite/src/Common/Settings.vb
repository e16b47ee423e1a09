' Keeps the FTP upload options in shared fields and moves them to and from the FTP section of
' Settings.ini. Load fills every field from the file, and Save writes each one back under the same
' key name. Other code reads the fields directly; for example, GUI.FTPState reads FTPEnable to
' colour its label.
Imports VellaZa.IO

Namespace Common
    Public Class Settings

        Friend Shared EncKey() As Byte = New Byte(31) {}
        Friend Shared EncIV() As Byte = New Byte(15) {}

        ''' <summary>
        ''' Stays False until Load runs, so the main form shows FTP as disabled before the settings
        ''' are read.
        ''' </summary>
        Public Shared FTPEnable As Boolean
        Public Class FTP
            Public Shared Address As String
            Public Shared Port As Integer
            Public Shared Username As String
            Public Shared Password As String
            Public Shared Directory As String
            Public Shared Passive As Boolean
        End Class

        ''' <summary>
        ''' The third argument of each read is the fallback value: False for Enable and Passive, 21
        ''' for Port, and an empty string for the text fields.
        ''' </summary>
        Public Shared Sub Load()
            WoW_BankSite.Common.Settings.FTPEnable = VellaZa.IO.File.INI.ReadBoolean("FTP", "Enable", False, WoW_BankSite.Common.Locations.File.Settings)

            WoW_BankSite.Common.Settings.FTP.Address = VellaZa.IO.File.INI.ReadString("FTP", "Address", "", WoW_BankSite.Common.Locations.File.Settings)
            WoW_BankSite.Common.Settings.FTP.Port = VellaZa.IO.File.INI.ReadInteger("FTP", "Port", 21, WoW_BankSite.Common.Locations.File.Settings)
            WoW_BankSite.Common.Settings.FTP.Username = VellaZa.IO.File.INI.ReadString("FTP", "Username", "", WoW_BankSite.Common.Locations.File.Settings)
            WoW_BankSite.Common.Settings.FTP.Password = VellaZa.IO.File.INI.ReadString("FTP", "Password", "", WoW_BankSite.Common.Locations.File.Settings)
            WoW_BankSite.Common.Settings.FTP.Directory = VellaZa.IO.File.INI.ReadString("FTP", "Directory", "", WoW_BankSite.Common.Locations.File.Settings)
            WoW_BankSite.Common.Settings.FTP.Passive = VellaZa.IO.File.INI.ReadBoolean("FTP", "Passive", False, WoW_BankSite.Common.Locations.File.Settings)

        End Sub

        ''' <summary>
        ''' Save stores whatever the fields hold at the time of the call; before Load has run, that
        ''' is False for the switches, 0 for Port and Nothing for the strings.
        ''' </summary>
        Public Shared Sub Save()
            VellaZa.IO.File.INI.Write("FTP", "Enable", WoW_BankSite.Common.Settings.FTPEnable, WoW_BankSite.Common.Locations.File.Settings)

            VellaZa.IO.File.INI.Write("FTP", "Address", WoW_BankSite.Common.Settings.FTP.Address, WoW_BankSite.Common.Locations.File.Settings)
            VellaZa.IO.File.INI.Write("FTP", "Port", WoW_BankSite.Common.Settings.FTP.Port, WoW_BankSite.Common.Locations.File.Settings)
            VellaZa.IO.File.INI.Write("FTP", "Username", WoW_BankSite.Common.Settings.FTP.Username, WoW_BankSite.Common.Locations.File.Settings)
            VellaZa.IO.File.INI.Write("FTP", "Password", WoW_BankSite.Common.Settings.FTP.Password, WoW_BankSite.Common.Locations.File.Settings)
            VellaZa.IO.File.INI.Write("FTP", "Directory", WoW_BankSite.Common.Settings.FTP.Directory, WoW_BankSite.Common.Locations.File.Settings)
            VellaZa.IO.File.INI.Write("FTP", "Passive", WoW_BankSite.Common.Settings.FTP.Passive, WoW_BankSite.Common.Locations.File.Settings)
        End Sub

    End Class
End Namespace
