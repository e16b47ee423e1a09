' Looks up the game's install folder in the local machine registry and returns it.
Imports Microsoft.Win32

Namespace Core
Public Class HelperFunctions

    Public Shared Function FindWoWDirectory() As String
        Try
            ' If the key is absent, OpenSubKey returns Nothing and the next call throws. The catch
            ' then shows help for finding the file by hand, and the function returns Nothing.
            Dim PI As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Blizzard Entertainment\World of Warcraft")
            FindWoWDirectory = CType(PI.GetValue("InstallPath"), String)
            PI.Close()
        Catch ex As Exception
            MessageBox.Show("World of Warcraft does not appear to be installed on your system." & vbCrLf & vbCrLf & "If this isn't the case, you will need to manually select your" & vbCrLf & "SavedVariables.lua file. It is located in the following:" & vbCrLf & vbCrLf & "Warcraft\WTF\Account\<wowLogin>\SavedVariables.lua.", "WoW not found!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


End Class
End Namespace
