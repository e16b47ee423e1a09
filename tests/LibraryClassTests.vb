Imports WoW_BankSite.Common
Imports WoW_BankSite.Core

''' <summary>
''' VellaZa's String.Parse, Win32.Kernel32 and GradientPanel, through the program's own callers.
''' </summary>
Public Class LibraryClassTests
    ''' <summary>
    ''' The categories file has a blank line and a second entry without EKP; the test expects the
    ''' blank line skipped, the missing EKP read as "1", and SELECTED=False read as False.
    ''' </summary>
    <Fact>
    Public Sub LoadsReadPairsWithGetValue()
        NewDataFolder()
        File.WriteAllText(Locations.File.ItemCategories, "ITEM=Linen Cloth" & vbTab & "CATEGORY=Cloth" & vbTab & "EKP=2" & vbCrLf & vbCrLf & "ITEM=Silverleaf" & vbTab & "CATEGORY=Herbs" & vbCrLf)
        File.WriteAllText(Locations.File.Characters, "NAME=Anna" & vbTab & "SERVER=Northwind" & vbTab & "SELECTED=False" & vbCrLf)
        Categories.Load()
        Characters.Load()
        Dim Linen As Categories.ItemCategory = CType(Categories.ItemMatches("Linen Cloth"), Categories.ItemCategory)
        Assert.Equal("Cloth", Linen.CategoryName)
        Assert.Equal("2", Linen.EKP)
        Assert.Equal("1", CType(Categories.ItemMatches("Silverleaf"), Categories.ItemCategory).EKP)
        Dim Anna As Characters.Character = CType(Characters.Items(0), Characters.Character)
        Assert.Equal("Northwind", Anna.Server)
        Assert.False(Anna.Selected)
        Assert.True(Characters.Items.Count = 1 AndAlso Anna.Name = "Anna")
    End Sub

    <Fact>
    Public Sub DriveHasSpaceForASmallFile()
        Dim Folder As String = NewDataFolder()
        Assert.True(VellaZa.IO.Drive.EnoughSpaceOnDriveForFileInBytes(Folder, Locations.File.EKP))
        ' A path that does not exist is expected to give Nothing instead of a number.
        Assert.Null(VellaZa.Win32.Kernel32.GetFreeDiskSpace(Path.Combine(Folder, "missing")))
    End Sub

    <Fact>
    Public Sub AboutDirectionLabelCyclesTheGradient()
        Using About As New WoW_BankSite.Forms.frmAbout
            About.Show()
            Dim Seen As New List(Of Integer)
            Dim Click As Reflection.MethodInfo = GetType(WoW_BankSite.Forms.frmAbout).GetMethod("labDirection_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Seen.Add(About.graPanel.GradientDirection)
            For i As Integer = 1 To 4
                Click.Invoke(About, New Object() {About.labDirection, EventArgs.Empty})
                Seen.Add(About.graPanel.GradientDirection)
            Next
            Assert.Equal(New Integer() {0, 1, 2, 3, 0}, Seen.ToArray)
            Assert.Same(About.graPanel, About.labHeader.Parent)
            About.Close()
        End Using
    End Sub
End Class
