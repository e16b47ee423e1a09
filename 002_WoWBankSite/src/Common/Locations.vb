' Builds each fixed path the program uses from the folder it starts in. Data files sit in a Data
' subfolder, while the output file and the ReadMe sit beside the executable. Each nested class
' computes its values once, on first use.
Imports System.IO

Namespace Common
Public Class Locations

    Public Class Path
        Public Shared Application As String = System.Windows.Forms.Application.StartupPath
        Public Shared Data As String = System.IO.Path.Combine(Application, "Data")
    End Class

    Public Class File
        ''' <summary>
        ''' These paths read Path.Data, so the Path class is initialised as soon as any File entry
        ''' is first used.
        ''' </summary>
        Public Shared Settings As String = System.IO.Path.Combine(WoW_BankSite.Common.Locations.Path.Data, "Settings.ini")
        Public Shared Categories As String = System.IO.Path.Combine(WoW_BankSite.Common.Locations.Path.Data, "Categories.txt")
        Public Shared EKP As String = System.IO.Path.Combine(WoW_BankSite.Common.Locations.Path.Data, "EKP.txt")
        Public Shared ItemCategories As String = System.IO.Path.Combine(WoW_BankSite.Common.Locations.Path.Data, "ItemDefaults.txt")
        Public Shared Characters As String = System.IO.Path.Combine(WoW_BankSite.Common.Locations.Path.Data, "Characters.txt")
        Public Shared OutputFile As String = System.IO.Path.Combine(WoW_BankSite.Common.Locations.Path.Application, "banksite.txt")
        ''' <summary>
        ''' Starts empty and must be set before parsing; while it is "", the existence check in
        ''' Parse.LoadBankItemsRaw fails and that method returns "it does not exist."
        ''' </summary>
        Public Shared WoW_SavedVariables As String = ""
        Public Shared WoW_Game As String = ""
        Public Shared ReadMe As String = System.IO.Path.Combine(WoW_BankSite.Common.Locations.Path.Application, "ReadMe.txt")
    End Class

    Public Class Web
        Public Shared SolvaTo As String = "http://www.maker-site.example"
        Public Shared SolvaToForum As String = "http://www.maker-site.example/forum"
        Public Shared BankItems As String = "http://www.curse-gaming.com/mod.php?addid=287"
        ''' <summary>
        ''' The two search entries end in an open query parameter, so callers append the search
        ''' term.
        ''' </summary>
        Public Shared Allakhazam As String = "http://wow.allakhazam.com/search.html?q="
        Public Shared ThottBot As String = "http://www.thottbot.com/?s="
    End Class
End Class
End Namespace
