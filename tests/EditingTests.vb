''' <summary>
''' Each test starts a fresh main window through Start and works one tab as a user would, by
''' clicking its buttons and setting grid cells and combo boxes. It then checks TF's lists (Singles,
''' Duals, Cocks, Extensions) and the Used flags in Buttons. TypeInto and Answering return the texts
''' of the message boxes a step raised, so an empty list means the step passed validation. After a
''' rejected edit, a test calls CancelEdit before typing again.
''' </summary>
Public Class EditingTests

    ''' <summary>
    ''' Types Text into a grid cell as a user does, and leaves the cell.
    ''' </summary>
    Private Shared Function TypeInto(ByVal Grid As DataGridView, ByVal Column As String, ByVal Row As Integer, ByVal Text As String) As List(Of String)
        ' EndEdit runs the grid's cell validation. Any message box it raises is closed by
        ' Answering and its text returned. If validation cancels, the cell stays in edit mode.
        Return Answering(Sub()
                             Grid.CurrentCell = Grid(Column, Row)
                             Grid.BeginEdit(True)
                             Grid.EditingControl.Text = Text
                             Grid.EndEdit()
                         End Sub)
    End Function

    <Fact>
    Public Sub SingleTabAddsEditsAndRemovesSingles()
        Dim Main As TF = Start()
        Main.BUTT_Add_Single.PerformClick()
        Main.BUTT_Add_Single.PerformClick()
        ' Each new single is expected to take the next free button, here 1 and then 2.
        Assert.Equal({1, 2}, Main.Singles.Select(Function(S) S.Button))

        Main.DGV_Single("DGV_Single_Brand_1", 0).Value = "GREY"
        Main.DGV_Single("DGV_Single_Brand_2", 0).Value = "GOOSE"
        Main.DGV_Single("DGV_Single_Type", 0).Value = "VODKA"
        ' Brand 1 and Brand 2 are expected to be joined with "|" into ButtonName.
        Assert.Equal("GREY|GOOSE", Main.Singles(0).ButtonName)
        Assert.Equal("VODKA", Main.Singles(0).Type)

        ' Button 2 belongs to the second single, so the edit is refused with one message and the
        ' single keeps button 1.
        Assert.Equal({"Button value already used or restricted. Change or press ESC to revert"}, TypeInto(Main.DGV_Single, "DGV_Single_Button", 0, "2"))
        Assert.Equal(1, Main.Singles(0).Button)
        ' The refused edit left the cell in edit mode. Cancelling restores 1, so the next edit
        ' starts from there.
        Main.DGV_Single.CancelEdit()
        Assert.Empty(TypeInto(Main.DGV_Single, "DGV_Single_Button", 0, "7"))
        Assert.Equal(7, Main.Singles(0).Button)
        ' Moving to 7 frees button 1 and takes 7.
        Assert.False(Main.Buttons(1).Used)
        Assert.True(Main.Buttons(7).Used)

        ' Any cell in row 0 makes that row the one the remove button acts on.
        Main.DGV_Single.CurrentCell = Main.DGV_Single(0, 0)
        Main.BUTT_Remove_Single.PerformClick()
        Assert.Equal({2}, Main.Singles.Select(Function(S) S.Button))
        Assert.False(Main.Buttons(7).Used)
    End Sub

    <Fact>
    Public Sub DualTabTakesAButtonAndASyrupAndFreesBoth()
        Dim Main As TF = Start()
        Main.TC_Main.SelectedTab = Main.TabPage2
        Main.BUTT_Add_Dual.PerformClick()
        Main.BUTT_Add_Dual.PerformClick()
        ' Each dual takes two buttons, its own and its syrup's, so two duals hold 1-2 and 3-4.
        Assert.Equal({"1-2", "3-4"}, Main.Duals.Select(Function(D) D.Button & "-" & D.Syrup))
        Main.DGV_Dual("DGV_Dual_Name_1", 1).Value = "COLA"
        Main.DGV_Dual("DGV_Dual_Type", 1).Value = "MIXER"
        Assert.Equal("COLA", Main.Duals(1).ButtonName)
        Assert.Equal("MIXER", Main.Duals(1).Type)

        ' Button 1 is the first dual's button, so it is refused as a syrup.
        Assert.NotEmpty(TypeInto(Main.DGV_Dual, "DGV_Dual_SyrupButton", 1, "1"))
        Main.DGV_Dual.CancelEdit()
        Assert.Empty(TypeInto(Main.DGV_Dual, "DGV_Dual_SyrupButton", 1, "9"))
        Assert.Equal(9, Main.Duals(1).Syrup)
        ' Moving the syrup from 4 to 9 frees 4.
        Assert.False(Main.Buttons(4).Used)

        Main.DGV_Dual.CurrentCell = Main.DGV_Dual(0, 1)
        Main.BUTT_Remove_Dual.PerformClick()
        Assert.Equal({1}, Main.Duals.Select(Function(D) D.Button))
        ' Removing the dual frees both of its buttons, 3 and 9.
        Assert.False(Main.Buttons(3).Used)
        Assert.False(Main.Buttons(9).Used)
    End Sub

    <Fact>
    Public Sub CocktailTabEditsTheShownCocktail()
        ' An empty HURRICANE.bmp in the data folder's Glasses folder gives the glass box a
        ' HURRICANE entry to select.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(Folder, "Glasses"))
        File.WriteAllText(Path.Combine(Folder, "Glasses", "HURRICANE.bmp"), "")
        Dim Main As TF = Start(Folder)
        Main.TC_Main.SelectedTab = Main.TC_CocktailExtensions
        ' The extension is added first, so it holds button 1 and the cocktails get 2 and 3.
        Main.BUTT_AddExtension.PerformClick()
        Main.TC_Main.SelectedTab = Main.TabPage3
        Main.BUTT_AddCocktail.PerformClick()
        Main.BUTT_AddCocktail.PerformClick()
        Assert.Equal({2, 3}, Main.Cocks.Select(Function(C) C.Button))
        ' The cocktail added last is the one shown.
        Assert.Equal("COCKT-3", Main.CB_Cocktail.Text)

        Main.CB_Cocktail.SelectedItem = "COCKT-2"
        Main.TB_CockName1.Text = "mai"
        Main.TB_CockName2.Text = "tai"
        ' Focus passes through the name box to the glass box, as a user tabbing would, before the
        ' name is checked as the upper-cased "MAI|TAI".
        Main.TB_CockName1.Focus()
        Main.CB_Glass.Focus()
        Main.CB_Glass.SelectedItem = "HURRICANE"
        Main.TB_GlassInstruct.Text = "FILL WITH ICE"
        Main.TB_ServingInstructions.Lines = {"SHAKE", "STRAIN"}
        ' The extension box's value is an extension's button number, so 1 picks the added
        ' extension and becomes the cocktail's Mixer.
        Main.CB_Extension.SelectedValue = 1
        Dim Cocktail As objCocktail = Main.Cocks(0)
        Assert.Equal("MAI|TAI", Cocktail.Name)
        Assert.Equal("MAI|TAI", Main.CB_Cocktail.Text)
        Assert.Equal("HURRICANE", Cocktail.Glass)
        Assert.Equal("FILL WITH ICE", Cocktail.GlassInstruction)
        ' ServingInstructions holds six lines with index 0 left empty, so the two typed lines fill
        ' indexes 1 and 2.
        Assert.Equal({"", "SHAKE", "STRAIN", "", "", ""}, Cocktail.ServingInstructions)
        Assert.Equal(1, Cocktail.Mixer)

        ' The shown cocktail (button 2) is removed, which frees 2 and shows COCKT-3.
        Main.BUTT_RemoveCocktail.PerformClick()
        Assert.Equal("COCKT-3", Main.CB_Cocktail.Text)
        Assert.False(Main.Buttons(2).Used)
        Main.BUTT_RemoveCocktail.PerformClick()
        Assert.Empty(Main.Cocks)
        ' With no cocktails left, the button number box is disabled.
        Assert.False(Main.NUD_Button.Enabled)
    End Sub

    ''' <summary>
    ''' Single on 1, cocktails on 2 and 3; the shown cocktail (3) asks for button 1.
    ''' </summary>
    <Theory>
    <InlineData("Swap", 1, 3)>
    <InlineData("Next", 4, 1)>
    <InlineData("Cancel", 3, 1)>
    Public Sub ButtonConflictIsSettledByTheDialog(ByVal Choice As String, ByVal CocktailButton As Integer, ByVal SingleButton As Integer)
        Dim Main As TF = Start()
        Main.BUTT_Add_Single.PerformClick()
        Main.TC_Main.SelectedTab = Main.TabPage3
        Main.BUTT_AddCocktail.PerformClick()
        Main.BUTT_AddCocktail.PerformClick()
        ' Cocktail 3 asks for button 1, which the single holds. The one dialog that opens is
        ' answered by clicking the button whose text is Choice.
        Dim Seen As List(Of String) = Answering(Sub() Main.NUD_Button.Value = 1,
                                                Sub(Dialog) Dialog.Controls.OfType(Of Button).Single(Function(B) B.Text = Choice).PerformClick())
        Assert.Equal({"Button Conflict"}, Seen)
        Assert.Equal(CocktailButton, Main.Cocks(1).Button)
        Assert.Equal(CocktailButton, Main.NUD_Button.Value)
        Assert.Equal(SingleButton, Main.Singles(0).Button)
        Assert.Equal(CStr(SingleButton), CStr(Main.DGV_Single(0, 0).Value))
        ' For buttons 1 to 4, each is expected Used when it holds the cocktail, the single or
        ' cocktail 2. For "Next" (cocktail 4, single 1) this gives True, True, False, True.
        Assert.Equal({1, 2, 3, 4}.Select(Function(B) B = CocktailButton Or B = SingleButton Or B = 2), Main.Buttons.Skip(1).Take(4).Select(Function(B) B.Used))
    End Sub

    <Fact>
    Public Sub ExtensionTabAddsChecksAndRemovesExtensions()
        Dim Main As TF = Start()
        Main.TC_Main.SelectedTab = Main.TC_CocktailExtensions
        Main.BUTT_AddExtension.PerformClick()
        Main.TC_Main.SelectedTab = Main.TabPage3
        Main.BUTT_AddCocktail.PerformClick()
        Main.TC_Main.SelectedTab = Main.TC_CocktailExtensions
        ' There are two rows: the "**NONE" entry on button 0 and the added extension.
        Assert.Equal(2, Main.DGV_CocktailExtensions.RowCount)
        Assert.Equal(2, Main.CB_Extension.Items.Count)
        Main.CB_Extension.SelectedValue = 1

        Main.DGV_CocktailExtensions.CurrentCell = Main.DGV_CocktailExtensions(0, 1)
        ' Button 2 is the cocktail's, so the extension's number is refused and stays 1.
        Assert.Equal({"Button value already used. Change or press ESC to revert"}, TypeInto(Main.DGV_CocktailExtensions, "DGV_CocktailExtensions_Button", 1, "2"))
        Main.DGV_CocktailExtensions.CancelEdit()
        Assert.Equal(1, Main.Extensions(1).Button)

        Main.DGV_CocktailExtensions.CurrentCell = Main.DGV_CocktailExtensions(0, 1)
        ' The cocktail uses this extension as its mixer, so removing it shows one warning.
        ' Answering OK removes the extension, sets the cocktail's Mixer to 0 and frees button 1.
        Assert.Single(Answering(Sub() Main.BUTT_RemoveExtension.PerformClick(), Sub(Dialog) Dialog.DialogResult = DialogResult.OK))
        Assert.Single(Main.Extensions)
        Assert.Equal(0, Main.Cocks(0).Mixer)
        Assert.False(Main.Buttons(1).Used)
    End Sub

    <Fact>
    Public Sub ButtonTableIsSavedFromTheGridAndLoadsBack()
        Dim Main As TF = Start()
        Main.TC_Main.SelectedTab = Main.TC_Main_ButtonTable
        ' Row i holds button i + 1, as the checks below read button 5 for row 4, 6 for row 5 and 7
        ' for row 6. Unticking Use is read back as Restricted.
        Main.DGV_ButtonTable("DGV_ButtonTable_Use", 4).Value = False
        Main.DGV_ButtonTable("DGV_ButtonTable_Roll", 5).Value = True
        Main.DGV_ButtonTable("DGV_ButtonTable_Address", 6).Value = "111"
        Main.DGV_ButtonTable("DGV_ButtonTable_Address", 162).Value = "7"
        Main.CB_ButtonTables.Text = "BAR"
        Main.BUTT_SaveButtTable.PerformClick()
        Assert.True(File.Exists(Main.DIR_ButtonTable & "/BAR.xml"))
        Assert.Contains("BAR", Main.CB_ButtonTables.Items.Cast(Of String))

        ' Switching to DEFAULT and back to BAR reloads the table, so the checks read what was
        ' saved, not the grid.
        Main.CB_ButtonTables.SelectedItem = "DEFAULT"
        Assert.False(Main.ButtonTable(5).Restricted)
        Main.CB_ButtonTables.SelectedItem = "BAR"
        With Main.ButtonTable
            Assert.Equal("BAR", .Name)
            Assert.True(.Item(5).Restricted)
            Assert.True(.Item(6).Rolled)
            Assert.Equal({1, 2}, {.Item(7).S, .Item(7).R})
            Assert.Equal({12, 2}, {.PS3.S, .PS3.R})
            Assert.False(.Item(8).Restricted Or .Item(8).Rolled)
        End With
        Main.TC_Main.SelectedTab = Main.TabPage1
        Main.BUTT_Add_Single.PerformClick()
        Main.BUTT_Add_Single.PerformClick()
        Main.BUTT_Add_Single.PerformClick()
        Main.BUTT_Add_Single.PerformClick()
        Main.BUTT_Add_Single.PerformClick()
        ' Button 5 is restricted, so the fifth single skips to 6.
        Assert.Equal({1, 2, 3, 4, 6}, Main.Singles.Select(Function(S) S.Button))
    End Sub
End Class
