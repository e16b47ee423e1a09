Imports WoW_BankSite.Common

''' <summary>
''' Shared set-up: a fresh Data folder in a temporary directory with the program's files pointed at
''' it, a saved-variables file with three characters, and the main form that Core reports to.
''' </summary>
Public Module Fixture
    Public Const GameKey As String = "SOFTWARE\Blizzard Entertainment\World of Warcraft"

    Public Function NewDataFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "banksite-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Locations.File.Settings = Path.Combine(Folder, "Settings.ini")
        Locations.File.Categories = Path.Combine(Folder, "Categories.txt")
        Locations.File.EKP = Path.Combine(Folder, "EKP.txt")
        Locations.File.ItemCategories = Path.Combine(Folder, "ItemDefaults.txt")
        Locations.File.Characters = Path.Combine(Folder, "Characters.txt")
        Locations.File.OutputFile = Path.Combine(Folder, "banksite.txt")
        Locations.File.ReadMe = Path.Combine(Folder, "ReadMe.txt")
        System.IO.File.WriteAllText(Locations.File.Settings, "")
        System.IO.File.WriteAllText(Locations.File.Categories, "Cloth" & vbCrLf & "Herbs" & vbCrLf)
        System.IO.File.WriteAllText(Locations.File.EKP, "VALUE=1" & vbTab & "DESCRIPTION=Common" & vbCrLf & "VALUE=5" & vbTab & "DESCRIPTION=Rare" & vbCrLf)
        System.IO.File.WriteAllText(Locations.File.ItemCategories, "")
        System.IO.File.WriteAllText(Locations.File.Characters, "")
        WoW_BankSite.Core.Characters.Items.Clear()
        WoW_BankSite.Core.Categories.ItemMatches.Clear()
        Settings.Load()
        Return Folder
    End Function

    ''' <summary>
    ''' Anna and Bert on Northwind, Cara on Southwind; Cara's 1000 Wool Cloth has a four-digit count,
    ''' and her single Gladius has no count line.
    ''' </summary>
    Public Function WriteSavedVariables(ByVal Folder As String) As String
        Dim Text As New System.Text.StringBuilder("Other_Save = {" & vbLf & "}" & vbLf & "BankItems_Save = {" & vbLf)
        Text.Append(Character("Anna|Northwind", Item("INV_Fabric_Linen_01", 2589, "Linen Cloth", 20) & Item("INV_Misc_Herb_01", 765, "Silverleaf", 5)))
        Text.Append(Character("Bert|Northwind", Item("INV_Potion_01", 118, "Minor Healing Potion", 3)))
        Text.Append(Character("Cara|Southwind", Item("INV_Fabric_Wool_01", 2592, "Wool Cloth", 1000) & Item("INV_Sword_04", 2488, "Gladius", 1)))
        Text.Append("}" & vbLf & "Later_Save = {" & vbLf & vbTab & "[""Dora|Eastwind""] = {" & vbLf & "}" & vbLf)
        Locations.File.WoW_SavedVariables = Path.Combine(Folder, "SavedVariables.lua")
        System.IO.File.WriteAllText(Locations.File.WoW_SavedVariables, Text.ToString)
        VellaZa.IO.File.INI.Write("Settings", "SavedVariables", Locations.File.WoW_SavedVariables, Locations.File.Settings)
        Return Locations.File.WoW_SavedVariables
    End Function

    Private Function Character(ByVal Header As String, ByVal Items As String) As String
        Return vbTab & "[""" & Header & """] = {" & vbLf & Items & vbTab & "}," & vbLf
    End Function

    Private Function Item(ByVal Icon As String, ByVal ID As Integer, ByVal Name As String, ByVal Count As Integer) As String
        Return vbTab & vbTab & "[1] = {" & vbLf & _
               vbTab & vbTab & vbTab & "[""icon""] = ""Interface\\Icons\\" & Icon & """," & vbLf & _
               vbTab & vbTab & vbTab & "[""link""] = ""|cffffffff|Hitem:" & ID & ":0:0:0|h[" & Name & "]|h|r""," & vbLf & _
               If(Count = 1, "", vbTab & vbTab & vbTab & "[""count""] = " & Count & "," & vbLf) & _
               vbTab & vbTab & "}," & vbLf
    End Function

    ''' <summary>
    ''' A main form for Core to report to, not shown.
    ''' </summary>
    Public Function NewMain() As WoW_BankSite.Forms.frmMain
        Forms.Main = New WoW_BankSite.Forms.frmMain
        Return Forms.Main
    End Function

    ''' <summary>
    ''' Gives the game's install key an InstallPath in Mono's registry, so the start shows no
    ''' "not installed" message.
    ''' </summary>
    Public Sub RegisterGame(ByVal Folder As String)
        Using Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(GameKey)
            If Key.GetValue("InstallPath") Is Nothing Then Key.SetValue("InstallPath", Folder)
        End Using
    End Sub

    ''' <summary>
    ''' Pumps messages until Done is true or five seconds pass.
    ''' </summary>
    Public Function WaitFor(ByVal Done As Func(Of Boolean)) As Boolean
        Dim Deadline As Date = Date.Now.AddSeconds(5)
        Do Until Done() OrElse Date.Now > Deadline
            Application.DoEvents()
            System.Threading.Thread.Sleep(1)
        Loop
        Return Done()
    End Function

    ''' <summary>
    ''' Runs Action, answers each message box it shows with Answer, and returns the boxes' texts.
    ''' </summary>
    Public Function AnswerMessageBoxes(ByVal Action As Action, Optional ByVal Answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim Texts As New List(Of String)
        Using Timer As New Timer
            Timer.Interval = 50
            AddHandler Timer.Tick, Sub()
                                       For Each Box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If Box.GetType.Name <> "MessageBoxForm" OrElse Box.DialogResult <> DialogResult.None Then Continue For
                                           Texts.Add(CStr(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)))
                                           Box.DialogResult = Answer
                                       Next
                                   End Sub
            Timer.Start()
            Action()
        End Using
        Return Texts
    End Function
End Module
