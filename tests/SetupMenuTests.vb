''' <summary>
''' Drives the setup menu commands end to end the way a user would, by clicking buttons and filling
''' grid cells on a form returned by Start. Answering runs an action and collects the dialog texts
''' it raises, and an optional callback such as ChooseFile or an OK setter answers those dialogs.
''' The round-trip test compares a Describe snapshot taken before saving with one taken after
''' clearing and reloading. Other tests check how text setups, button names, glass images and button
''' tables reach both the lists and the controls. NewFolder gives each test its own temporary
''' folder, so saved files never collide between tests.
''' </summary>
Public Class SetupMenuTests

    Private Shared Function NewFolder() As String
        ' The folder gets a random name under the temp path and is created before its full path is
        ' returned; nothing here deletes it afterwards.
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    <Fact>
    Public Sub SetupSavedAndLoadedThroughTheMenuComesBackWhole()
        Dim Data As String = NewFolder()
        Directory.CreateDirectory(Data & "/Glasses")
        File.WriteAllText(Data & "/Glasses/COUPE.png", "")
        Dim Main As TF = Start(Data)
        Main.BUTT_Add_Single.PerformClick()
        Main.DGV_Single("DGV_Single_Brand_1", 0).Value = "GIN"
        Main.DGV_Single("DGV_Single_Brand_2", 0).Value = "WELL"
        Main.DGV_Single("DGV_Single_Type", 0).Value = "GIN"
        ' Each Add button is clicked with its own tab selected, as a user would.
        Main.TC_Main.SelectedTab = Main.TabPage2
        Main.BUTT_Add_Dual.PerformClick()
        Main.DGV_Dual("DGV_Dual_Type", 0).Value = "JUICE"
        Main.TC_Main.SelectedTab = Main.TC_CocktailExtensions
        Main.BUTT_AddExtension.PerformClick()
        Main.TC_Main.SelectedTab = Main.TabPage3
        Main.BUTT_AddCocktail.PerformClick()
        Main.CB_Glass.SelectedItem = "COUPE"
        Main.TB_GlassInstruct.Text = "CHILL"
        Main.TB_ServingInstructions.Lines = {"", "STIR"}
        Main.CB_Extension.SelectedValue = 4
        Main.TB_PS2Name.Text = "DOUBLE"
        ' Index 12 is the last of the thirteen menu buttons a fresh start creates, so renaming and
        ' recolouring it checks that the final entry survives the round trip.
        Main.MenuButtons(12).Name = "DRINKS"
        Main.MenuButtons(12).Color = 9
        Dim Before As String = Describe(Main)

        Dim Saved As String = Path.Combine(NewFolder(), "Bar.xml")
        ' Exactly one dialog, the Save As box, may appear, and ChooseFile answers it with the
        ' target path.
        Assert.Equal({"Save As"}, Answering(Sub() Main.SaveSetupToolStripMenuItem.PerformClick(), ChooseFile(Saved)))
        Assert.True(File.Exists(Saved))
        ' The confirmation is answered OK so the clear goes ahead, unlike ClearSetupAsksFirst,
        ' where no answer leaves the items in place.
        Answering(Sub() Main.ClearSetupToolStripMenuItem.PerformClick(), Sub(Dialog) Dialog.DialogResult = DialogResult.OK)
        Assert.Empty(Main.Singles)
        ' Clearing must also release button slot 1, not just empty the item lists.
        Assert.False(Main.Buttons(1).Used)
        Assert.Equal({"Open"}, Answering(Sub() Main.LoadSetupToolStripMenuItem.PerformClick(), ChooseFile(Saved)))
        Assert.Equal(Before, Describe(Main))
        ' Besides the lists, the reload must refresh the glass combo and the singles grid.
        Assert.Equal("COUPE", Main.CB_Glass.Text)
        Assert.Equal(1, Main.DGV_Single.RowCount)
    End Sub

    ''' <summary>
    ''' Every part of the setup that SaveSetup writes, as text.
    ''' </summary>
    Private Shared Function Describe(ByVal Main As TF) As String
        Return String.Join(";", Main.Singles.Select(Function(S) S.Button & S.ButtonName & S.Type)) & "/" &
            String.Join(";", Main.Duals.Select(Function(D) D.Button & "," & D.Syrup & D.ButtonName & D.Type)) & "/" &
            String.Join(";", Main.Cocks.Select(Function(C) C.Button & C.Name & C.Mixer & C.Glass & C.GlassInstruction & String.Join("|", C.ServingInstructions))) & "/" &
            String.Join(";", Main.Extensions.Select(Function(E) E.Button & E.Name)) & "/" &
            String.Join(";", Main.MenuButtons.Select(Function(M) M.Type & M.Position & M.Name & M.Color)) & "/" &
            Main.TB_PS1Name.Text & Main.TB_PS2Name.Text & Main.TB_PS3Name.Text & "/" & Main.ButtonTable.Name &
            String.Join(";", Enumerable.Range(1, 160).Select(Function(B) Main.ButtonTable(B).Address))
    End Function

    <Fact>
    Public Sub ClearSetupAsksFirst()
        Dim Main As TF = Start()
        Main.BUTT_Add_Single.PerformClick()
        ' No callback answers the confirmation, so the clear is not carried out and the single
        ' added above must remain.
        Assert.Equal({"Clear all items of the setup?"}, Answering(Sub() Main.ClearSetupToolStripMenuItem.PerformClick()))
        Assert.Single(Main.Singles)
    End Sub

    <Fact>
    Public Sub TextSetupLoads()
        Dim Main As TF = Start()
        Dim Setup As String = Path.Combine(NewFolder(), "Old Bar.txt")
        ' An older tab-separated text layout with named sections, a button table name line and
        ' tab-separated table rows.
        File.WriteAllText(Setup, String.Join(vbCrLf, {
            "DorsaLor v1.42.6",
            "BUTTON NAMES AND COLORS:", "TYPE" & vbTab & "POSITION" & vbTab & "NAME" & vbTab & "COLOR",
            "SINGLES" & vbTab & "1" & vbTab & "CIDER" & vbTab & "5", "DUALS" & vbTab & "2" & vbTab & "SODA" & vbTab & "9",
            "COCKTAIL" & vbTab & "1" & vbTab & "DRINKS" & vbTab & "6", "",
            "SIZE NAMES:", "SHOT" & vbTab & "DOUBLE" & vbTab & "TALL",
            "SINGLE BUTTONS", "HEADER", "1" & vbTab & "GREY" & vbTab & "GOOSE" & vbTab & vbTab & "CIDER", "",
            "DUAL BUTTONS", "HEADER", "3" & vbTab & "4" & vbTab & "COLA" & vbTab & vbTab & vbTab & "SODA", "",
            "COCKTAILS", "COCKTAIL:", "COCKNAME1:MAI", "COCKNAME2:TAI", "COCKNAME3:", "BUTTON:5", "MIXER:0", "GLASS:HURRICANE",
            "GLASSINSTRUCT:ICE", "SERVEINSTRUCT1:SHAKE", "SERVEINSTRUCT2:", "SERVEINSTRUCT3:", "SERVEINSTRUCT4:", "SERVEINSTRUCT5:POUR", "",
            "BUTTON TABLE:" & vbTab & "House", "BUTTON TABLE", "HEADER", "HEADER",
            "True" & vbTab & "True" & vbTab & "1" & vbTab & "111", "False" & vbTab & "False" & vbTab & "2" & vbTab & "0",
            "True" & vbTab & "False" & vbTab & "PS1" & vbTab & "8", ""}))

        ' HURRICANE has no image in the Glasses folder, so the load warns with its name, and the
        ' cocktail's glass falls back to **NONE**.
        Assert.Equal({"Some glass image files were missing and will not be loaded" & vbNewLine & vbNewLine & "HURRICANE"}, Answering(Sub() LoadSetup(Setup)))
        ' The two brand fields GREY and GOOSE are joined with "|" into the button name.
        Assert.Equal("1GREY|GOOSECIDER", String.Join(";", Main.Singles.Select(Function(S) S.Button & S.ButtonName & S.Type)))
        Assert.Equal("3,4COLASODA", String.Join(";", Main.Duals.Select(Function(D) D.Button & "," & D.Syrup & D.ButtonName & D.Type)))
        Dim Cocktail As objCocktail = Main.Cocks.Single
        ' COCKNAME1 and COCKNAME2 join as "MAI|TAI" while the empty COCKNAME3 adds nothing, and
        ' serving instructions are read by their numbers 1 to 5.
        Assert.Equal({"MAI|TAI", "**NONE**", "ICE", "SHAKE", "POUR"}, {Cocktail.Name, Cocktail.Glass, Cocktail.GlassInstruction, Cocktail.ServingInstructions(1), Cocktail.ServingInstructions(5)})
        ' The second and third size names fill the second and third name boxes.
        Assert.Equal({"DOUBLE", "TALL"}, {Main.TB_PS2Name.Text, Main.TB_PS3Name.Text})
        Assert.Contains("CIDER", Main.DGV_Single_Type.Items.Cast(Of String))
        ' The text's DUALS type is expected to appear as DUAL in the menu buttons.
        Assert.Contains(Main.MenuButtons, Function(M) M.Type = "DUAL" AndAlso M.Position = 2 AndAlso M.Name = "SODA" AndAlso M.Color = 9)
        ' Slots 0 to 160 are scanned, and only the single's button, the dual's button and syrup,
        ' and the cocktail's button (1, 3, 4 and 5) may be marked used.
        Assert.Equal({1, 3, 4, 5}, Enumerable.Range(0, 161).Where(Function(B) Main.Buttons(B).Used))
        With Main.ButtonTable
            ' The table name "House" from the text is expected in upper case.
            Assert.Equal("HOUSE", .Name)
            Assert.Equal({1, 2}, {.Item(1).S, .Item(1).R})
            Assert.True(.Item(1).Rolled And .Item(2).Restricted)
            Assert.Equal(8, .PS1.Address)
        End With
        ' Loading the text setup must also store its button table as XML, under the upper-case
        ' name, in the button table folder.
        Assert.True(File.Exists(Main.DIR_ButtonTable & "/HOUSE.xml"))
    End Sub

    <Fact>
    Public Sub LoadSetupRefusesAWrongTypeAMissingAndABrokenFile()
        Dim Main As TF = Start()
        ' The .doc path is refused for its extension alone, while the .xml path is refused because
        ' the file is not there.
        Assert.Equal({"Wrong File Type"}, Answering(Sub() Assert.False(LoadSetup("/tmp/setup.doc"))))
        Assert.Equal({"Empty file or file does not exist"}, Answering(Sub() Assert.False(LoadSetup("/tmp/missing.xml"))))
        Dim Broken As String = Path.Combine(NewFolder(), "Broken.xml")
        File.WriteAllText(Broken, "<setupfile>")
        ' A truncated XML file must make LoadSetup return False; its message text is not checked.
        Answering(Sub() Assert.False(LoadSetup(Broken)))
        ' After the failed loads, grid edits must still reach Singles, so nothing was left
        ' half-loaded.
        Main.BUTT_Add_Single.PerformClick()
        Main.DGV_Single("DGV_Single_Type", 0).Value = "GIN"
        Assert.Equal("GIN", Main.Singles(0).Type)
    End Sub

    <Fact>
    Public Sub ChangedButtonNamesReachTheTypesAndTheSavedSetup()
        Dim Main As TF = Start()
        Main.BUTT_Add_Single.PerformClick()
        Main.DGV_Single("DGV_Single_Type", 0).Value = "BOURBON"
        Dim Seen As List(Of String) = Answering(Sub() Main.ChangeButtonNamesToolStripMenuItem.PerformClick(),
                                                Sub(Dialog)
                                                    ' The first row of the names grid is renamed and
                                                    ' recoloured before OK commits the change.
                                                    Dim Names As UI_ChangeButtonNames = Dialog
                                                    Names.DGV_MenuButtons("DGV_MenuButtons_Name", 0).Value = "CIDER"
                                                    Names.DGV_MenuButtons("DGV_MenuButtons_Color", 0).Value = "9"
                                                    Names.BUTT_OK.PerformClick()
                                                End Sub)
        Assert.Equal({"Change Button Names/Colors"}, Seen)
        ' Row 0 of the dialog grid lands at index 1 of the singles name and colour lists.
        Assert.Equal("CIDER", Main.ButtonNames_Singles(1))
        Assert.Equal(9, Main.ButtonColors_Singles(1))
        ' The rename must carry through to the existing single typed BOURBON, both in Singles and
        ' in its grid cell.
        Assert.Equal("CIDER", Main.Singles(0).Type)
        Assert.Equal("CIDER", Main.DGV_Single(4, 0).Value)
        SaveSetup(Main.DefaultSetupFile)
        ' The new name must also be written to the saved XML.
        Assert.Contains("<name>CIDER</name>", File.ReadAllText(Main.DefaultSetupFile))
    End Sub

    <Fact>
    Public Sub ImportedGlassIsOfferedAtOnce()
        Dim Main As TF = Start()
        Dim Glass As String = Path.Combine(NewFolder(), "COUPE.png")
        File.WriteAllText(Glass, "")
        ' The import copies the chosen image into the glasses folder and must refresh the glass
        ' combo straight away.
        Answering(Sub() Main.ImportNewGlassToolStripMenuItem.PerformClick(), ChooseFile(Glass))
        Assert.True(File.Exists(Main.DIR_Glasses & "/COUPE.png"))
        Assert.Contains("COUPE", Main.CB_Glass.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ImportedTextButtonTableIsNamedAfterItsFile()
        Dim Main As TF = Start()
        Dim Table As String = Path.Combine(NewFolder(), "Corner Bar.txt")
        ' The text table has no name line, so its name comes from the file name without extension
        ' and keeps its case, unlike HOUSE above.
        File.WriteAllText(Table, String.Join(vbCrLf, {"BUTTON TABLE", "HEADER", "HEADER", "True" & vbTab & "False" & vbTab & "3" & vbTab & "111", ""}))
        Answering(Sub() Main.ImportNewButtonTableToolStripMenuItem.PerformClick(), ChooseFile(Table))
        Assert.Equal("Corner Bar", Main.ButtonTable.Name)
        Assert.Equal(1, Main.ButtonTable(3).S)
        Assert.True(File.Exists(Main.DIR_ButtonTable & "/Corner Bar.xml"))
        Assert.Contains("Corner Bar", Main.CB_ButtonTables.Items.Cast(Of String))
        Assert.Equal("Corner Bar", Main.CB_ButtonTables.Text)
    End Sub

    <Fact>
    Public Sub HelpShowsInstructionsAndVersion()
        Dim Main As TF = Start()
        ' Each menu item is expected to raise exactly one dialog.
        Assert.Contains("Comm:", Answering(Sub() Main.InstructionsToolStripMenuItem.PerformClick()).Single)
        Assert.Equal({"DorsaLor" & vbNewLine & "Version 1.42.6"}, Answering(Sub() Main.AboutDorsaLorToolStripMenuItem.PerformClick()))
    End Sub
End Class
