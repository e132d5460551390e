Public Class SerialTests

    Private Shared ReadOnly TowerPort As String = Environment.GetEnvironmentVariable("TOWER_PORT")

    <Fact>
    Public Sub CommFindsTheTowerAndAPortWithoutOneFallsBackToUsb()
        Dim Main As TF = Start()
        Dim Found As String = Nothing
        Dim Seen As List(Of String) = Answering(Sub() Main.CommToolStripMenuItem.PerformClick(),
            Sub(Dialog)
                If TypeOf Dialog IsNot WF_Comm_Menu Then Dialog.Close() : Exit Sub
                Dim Comm As WF_Comm_Menu = Dialog
                Comm.BUTT_Find.PerformClick()
                Found = Comm.SS_StatusLabel.Text & "|" & Main.SS_StatusLabel.Text & "|" & Comm.LB_COMports.SelectedItem
                ' After Find, a port that is neither USB nor the tower is chosen and confirmed.
                ' The test expects a "No LCD screen found." message and a fallback to USB.
                Comm.LB_COMports.SelectedItem = Comm.LB_COMports.Items.Cast(Of String).First(Function(Port) Port <> "USB" AndAlso Port <> TowerPort)
                Comm.Button1.PerformClick()
            End Sub)
        Assert.Equal("Connected: " & TowerPort & "|Connected: " & TowerPort & "|" & TowerPort, Found)
        ' The two windows are the comm menu itself and that message.
        Assert.Equal(2, Seen.Count)
        Assert.StartsWith("No LCD screen found.", Seen(1))
        Assert.Equal("USB", Main.COMport)
        Assert.Equal("not connected", Main.SS_StatusLabel.Text)
    End Sub

    ''' <summary>
    ''' Each part of the setup that goes to the LCD and comes back, as text.
    ''' </summary>
    Private Shared Function Describe(ByVal Main As TF) As String
        ' Serving instructions skip their always-empty index 0, and only buttons 1 to 160 are
        ' checked for Used.
        Return String.Join(";", Main.Singles.Select(Function(S) S.Button & S.ButtonName & S.Type)) & "/" &
            String.Join(";", Main.Duals.Select(Function(D) D.Button & "," & D.Syrup & D.ButtonName & D.Type)) & "/" &
            String.Join(";", Main.Cocks.Select(Function(C) C.Button & C.Name & C.Mixer & C.Glass & C.GlassInstruction & String.Join("|", C.ServingInstructions.Skip(1)))) & "/" &
            String.Join(";", Main.ButtonNames_Singles.Concat(Main.ButtonNames_Duals).Concat({Main.ButtonNames_Cocktail})) & "/" &
            String.Join(";", Main.ButtonColors_Singles.Skip(1).Concat(Main.ButtonColors_Duals.Skip(1)).Concat({Main.ButtonColors_Cocktail})) & "/" &
            Main.ButtonTable.Name & String.Join(",", Enumerable.Range(1, 160).Where(Function(B) Main.Buttons(B).Used))
    End Function

    Private Shared Function WriteClearAndDownload(ByVal Main As TF) As List(Of String)
        Main.COMport = TowerPort
        Dim Seen As List(Of String) = Answering(Sub() Main.WritekmcToolStripMenuItem.PerformClick())
        ' Clearing asks for confirmation, which is answered OK so that Singles is empty before the
        ' download.
        Answering(Sub() Main.ClearSetupToolStripMenuItem.PerformClick(), Sub(Dialog) Dialog.DialogResult = DialogResult.OK)
        Assert.Empty(Main.Singles)
        ' Messages from the write and the download are gathered, so an empty result means neither
        ' raised one.
        Seen.AddRange(Answering(Sub() Main.DownloadSetupFromLCDToolStripMenuItem.PerformClick()))
        Return Seen
    End Function

    <Fact>
    Public Sub SetupWrittenToTheLcdDownloadsBackWhole()
        Dim Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(Folder, "Glasses"))
        File.WriteAllText(Path.Combine(Folder, "Glasses", "HIGHBALL.bmp"), "")
        Dim Main As TF = Start(Folder)
        Main.BUTT_Add_Single.PerformClick()
        Main.BUTT_Add_Single.PerformClick()
        Main.DGV_Single("DGV_Single_Brand_2", 1).Value = "WELL"
        Main.DGV_Single("DGV_Single_Type", 1).Value = "GIN"
        Main.TC_Main.SelectedTab = Main.TabPage2
        Main.BUTT_Add_Dual.PerformClick()
        Main.DGV_Dual("DGV_Dual_Name_1", 0).Value = "ORANGE"
        Main.DGV_Dual("DGV_Dual_Type", 0).Value = "JUICE"
        Main.TC_Main.SelectedTab = Main.TC_CocktailExtensions
        Main.BUTT_AddExtension.PerformClick()
        Main.TC_Main.SelectedTab = Main.TabPage3
        Main.BUTT_AddCocktail.PerformClick()
        Main.TB_CockName2.Text = "SOUR"
        Main.TB_CockName2.Focus()
        Main.TB_CockName1.Focus()
        Main.CB_Glass.Focus()
        Main.CB_Glass.SelectedItem = "HIGHBALL"
        Main.TB_GlassInstruct.Text = "ROCKS"
        Main.TB_ServingInstructions.Lines = {"SHAKE", "", "STRAIN"}
        ' The singles hold 1 and 2, the dual 3 and 4, the extension 5 and the cocktail 6, so 5
        ' makes the extension the cocktail's mixer.
        Main.CB_Extension.SelectedValue = 5
        ' The menu buttons are changed directly, then Rebuild_UI_ComboBoxes refreshes the name
        ' lists from them.
        Main.MenuButtons(0).Name = "CIDER"
        Main.MenuButtons(0).Color = 0
        Main.MenuButtons(11).Color = 21
        Main.TC_Main.SelectedTab = Main.TabPage2
        ' This second dual takes buttons 7 and 8 and is named DUAL-7.
        Main.BUTT_Add_Dual.PerformClick()
        Rebuild_UI_ComboBoxes()
        Dim Before As String = Describe(Main)

        Assert.Empty(WriteClearAndDownload(Main))
        ' After the download, the extension's button 5 is expected to be missing from the used
        ' list, so ",5," is dropped from Before's list of used buttons.
        Assert.Equal(Before.Replace(",5,", ","), Describe(Main))
        Assert.True(File.Exists(Main.DIR_Data & "/LCD Tower.df"))
        Dim Script() As String = File.ReadAllLines(Main.DIR_Data & "/LCD Tower.kmc")
        ' The written script is expected to give the chosen glass a picture line, a constant and a
        ' #UI line.
        Assert.Contains("Picture: 2<HIGHBALL.bmp>", Script)
        Assert.Contains("HIGHBALL = 2", Script)
        Assert.Contains("#UI 145,15,HIGHBALL", Script)
        Assert.Equal("COCKT-6|SOUR", Main.CB_Cocktail.Text)
        Assert.Equal("DUAL-7", Main.Duals(1).ButtonName)
    End Sub

    <Fact>
    Public Sub WriteStopsWhenTheCompilerFails()
        Dim Main As TF = Start()
        Main.COMport = TowerPort
        ' The .df links into a missing folder, so the compiler can't write it.
        Process.Start("ln", "-s /missing/df """ & Main.DIR_Data & "/LCD Tower.df""").WaitForExit()
        Assert.Equal({"Compile failed"}, Answering(Sub() Main.WritekmcToolStripMenuItem.PerformClick()))
    End Sub

    <Fact>
    Public Sub MoreThanAHundredItemsDownloadWhole()
        Dim Main As TF = Start()
        ' With 105 singles, the test checks that a setup of more than a hundred items comes back
        ' in full.
        For Item As Integer = 1 To 105
            Main.BUTT_Add_Single.PerformClick()
        Next
        Dim Before As String = Describe(Main)
        Assert.Empty(WriteClearAndDownload(Main))
        Assert.Equal(Before, Describe(Main))
    End Sub

    <Fact>
    Public Sub WriteAndDownloadWithoutATowerChangeNothing()
        Dim Main As TF = Start()
        Main.BUTT_Add_Single.PerformClick()
        ' Start leaves COMport unset, so the write fails with a serial error before any script
        ' file is made.
        Assert.Equal({"Serial error. Check that unit is on and cable connected"}, Answering(Sub() Main.WritekmcToolStripMenuItem.PerformClick()))
        Assert.False(File.Exists(Main.DIR_Data & "/LCD Tower.kmc"))
        Main.COMport = "USB"
        ' On USB the download finds no LCD and leaves the single in place.
        Assert.Equal({"No LCD screen found"}, Answering(Sub() Main.DownloadSetupFromLCDToolStripMenuItem.PerformClick()))
        Assert.Single(Main.Singles)
    End Sub
End Class
