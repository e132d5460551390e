''' <summary>
''' Checks start-up against a data folder. A first start must raise no dialogs, create the four
''' subfolders and a default setup file, and a second start on the same folder must load that setup,
''' table and defaults back. Old folders beside the program must be moved into the data folder on
''' first start.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartWritesDefaultSetupAndSecondStartLoadsIt()
        Dim Main As TF = Nothing
        Assert.Empty(Answering(Sub() Main = Start()))
        Dim Folder As String = Main.DIR_Data
        For Each SubFolder As String In {"Setup Files", "Glasses", "Button Tables", "Backup"}
            Assert.True(Directory.Exists(Path.Combine(Folder, SubFolder)), SubFolder)
        Next
        Assert.True(File.Exists(Path.Combine(Folder, "Setup Files", "Current.xml")))
        ' The default single types list **NONE** first, then the rest in alphabetical order.
        Assert.Equal({"**NONE**", "BOURBON", "BRANDY", "GIN", "LIQUEUR", "OTHER", "RUM", "SCOTCH", "TEQUILA", "VODKA", "WHISKEY"}, Main.DGV_Single_Type.Items.Cast(Of String))
        Assert.Equal(13, Main.MenuButtons.Count)
        Dim TableName As String = Main.ButtonTable.Name

        ' Passing the same folder makes this a second start, which loads instead of writing
        ' defaults.
        Dim Messages As List(Of String) = Answering(Sub() Main = Start(Folder))
        Assert.Empty(Messages)
        Assert.Equal(TableName, Main.ButtonTable.Name)
        ' Skip(1) leaves out index 0, so only the two named dual types are compared.
        Assert.Equal({"JUICE", "MIXER"}, Main.ButtonNames_Duals.Skip(1))
        Assert.Equal(13, Main.MenuButtons.Count)
        Assert.Contains(TableName, Main.CB_ButtonTables.Items.Cast(Of String))
        Assert.Equal("**NONE**", Main.CB_Glass.Items(0))
        Assert.Equal("**NONE**", Main.Extensions.Single.Name)
    End Sub

    <Fact>
    Public Sub FirstStartMovesOldFoldersBesideTheProgram()
        Dim OldGlasses As String = Path.Combine(Application.StartupPath, "Glasses")
        Directory.CreateDirectory(OldGlasses)
        File.WriteAllText(Path.Combine(OldGlasses, "FLUTE.png"), "")
        Dim Main As TF = Nothing
        Assert.Empty(Answering(Sub() Main = Start()))
        ' The old folder must be gone afterwards, moved rather than copied, with its image now
        ' offered in CB_Glass.
        Assert.False(Directory.Exists(OldGlasses))
        Assert.True(File.Exists(Main.DIR_Glasses & "/FLUTE.png"))
        Assert.Contains("FLUTE", Main.CB_Glass.Items.Cast(Of String))
    End Sub
End Class
