' Loads and saves the setup and its button table, and turns the setup into a display script that
' an external compiler builds and DFAutoLoad sends in chunks through SendDFstring. LoadSetup
' dispatches by file extension. Its text path, LoadSetup_TXT, fills the form's grids, lists and
' button Used flags, and can convert a button table embedded in the text file into its own XML
' file. CompileKMC reads that in-memory state: BuildLiquorPages and BuildCocktailPages give pages
' consecutive touch numbers, and the script goes out through the module-level oWrite writer, which
' its helper routines share and which must be open while they run. The remaining routines keep the
' button-table grid, the MenuButtons list and the name and colour arrays in step with each other.
Imports System.IO

Module Load_Save_Setup
    ''' <summary>
    ''' Wraps the project name and the readback strings in double quotes inside the generated
    ''' script.
    ''' </summary>
    Private Const CQuote As Char = ControlChars.Quote
    ''' <summary>
    ''' These three values are written into the script as constants of the same names. Every pour
    ''' command then starts with ROLL_CHAR when the ButtonTable entry is Rolled and with REG_POUR
    ''' otherwise, and every pour-size request starts with PS_REQ.
    ''' </summary>
    Private Const ROLL_CHAR As Integer = 250
    Private Const REG_POUR As Integer = 251
    Private Const PS_REQ As Integer = 252
    ''' <summary>
    ''' Shared script writer. CompileKMC opens and closes it, and SetButtonColors,
    ''' ShowGlassInstructions and ShowInstructions write to it directly, so those three may only run
    ''' between those two points.
    ''' </summary>
    Private oWrite As StreamWriter


#Region "Save Setup XML"
    ''' <summary>
    ''' Save the setup to an XML file.
    ''' </summary>
    Friend Sub SaveSetup(ByVal FileName As String)

        With TF
            .DisableEvents = True

            ' XML_CreateNewFile opens the target and XML_FileHeader writes the document start.
            ' Each section below is a start element, its children and an end element on this one
            ' writer, and XML_Close finishes the document.
            Dim xWrite As Xml.XmlWriter = XML_CreateNewFile(FileName)
            XML_FileHeader(xWrite, False)

            'Write Pour Sizes
            xWrite.WriteStartElement("poursizes")
            xWrite.WriteElementString("ps1", TF.TB_PS1Name.Text)
            xWrite.WriteElementString("ps2", TF.TB_PS2Name.Text)
            xWrite.WriteElementString("ps3", TF.TB_PS3Name.Text)
            xWrite.WriteEndElement()

            'Write menu buttons
            xWrite.WriteStartElement("menubuttons")
            ' MenuButtons is written as it stands; Rebuild_MenuButtons is what keeps it matching
            ' the ButtonNames_* and ButtonColors_* arrays.
            For Each objMB As objMenuButton In TF.MenuButtons
                XML_AddMenuButton(xWrite, objMB)
            Next
            xWrite.WriteEndElement() '/menubuttons

            'Write Singles
            xWrite.WriteStartElement("singles")
            For iIndex = 0 To .Singles.Count - 1
                ' An entry whose Button is 0 or lower is left out, so a row with no button
                ' assigned is not saved. Duals and cocktails are filtered the same way, while menu
                ' buttons and extensions are all written.
                If .Singles(iIndex).Button > 0 Then XML_AddSingle(xWrite, .Singles(iIndex))
            Next iIndex
            xWrite.WriteEndElement() '/singles

            'Write Duals
            xWrite.WriteStartElement("duals")
            For iIndex = 0 To .Duals.Count - 1
                If .Duals(iIndex).Button > 0 Then XML_AddDual(xWrite, .Duals(iIndex))
            Next iIndex
            xWrite.WriteEndElement() '/duals

            'Write Cocktails
            xWrite.WriteStartElement("cocktails")
            For iIndex = 0 To .Cocks.Count - 1
                If .Cocks(iIndex).Button > 0 Then XML_AddCocktail(xWrite, .Cocks(iIndex))
            Next iIndex
            xWrite.WriteEndElement() '/cocktails

            'Write Extensions
            xWrite.WriteStartElement("extensions")
            For Each objE As objExtension In TF.Extensions
                XML_AddExtension(xWrite, objE)
            Next
            xWrite.WriteEndElement() '/extensions

            'Save button table
            SaveButtonTable(FileName, xWrite)

            XML_Close(xWrite)
        End With
    End Sub

    ''' <summary>
    ''' Dispatches on the lower-cased extension: "xml" goes to XML_LOAD_SetupFile and "txt" reaches
    ''' LoadSetup_TXT through the label. Anything else shows a message and leaves through Exit
    ''' Function, which returns the Boolean default, False.
    ''' </summary>
    Public Function LoadSetup(Filename As String) As Boolean
        Select Case GetExtension(Filename).ToLower
            Case "xml"
                Return XML_LOAD_SetupFile(Filename)
            Case "txt"
                GoTo LTEXTLoad
            Case Else
                MessageBox.Show("Wrong File Type")
                Exit Function
        End Select
LTEXTLoad:
        Return LoadSetup_TXT(Filename)
    End Function

    ''' <summary>
    ''' Reads a tab-separated text setup. After the version line, each line's first field names a
    ''' section, and that section's handler reads the following lines itself, so sections may come
    ''' in any order and unrecognised lines are passed over. Returns True only when the whole file
    ''' was parsed; a missing or corrupt file returns False after the fallbacks below.
    ''' </summary>
    Public Function LoadSetup_TXT(Filename As String) As Boolean
        With TF
            ' A missing file is not treated as corrupt. The form is reset, and that reset state is
            ' written over DefaultSetupFile through SaveSetup, which writes XML whatever the
            ' extension.
            If Not File.Exists(Filename) Then
                .Initialize()
                SaveSetup(.DefaultSetupFile)

                Return False
            End If
            Dim objReader As New StreamReader(Filename)
            Try
                .DisableEvents = True
                .Initialize()
                ' Collects glass names that are not among the CB_Glass items, each listed once, so
                ' that one warning can list them all after parsing.
                Dim lstGlassNames As New List(Of String)

                Try
                    ' The first line has the form "DorsaLor v1.42.6". Splitting on "v" gives
                    ' "DorsaLor " and "1.42.6", read as major 1, minor 4 (one digit), sub 2 and
                    ' subsub 6. Any other prefix or layout throws and is handled as a corrupt
                    ' file.
                    Dim sVer() As String = objReader.ReadLine.Split("v")
                    If sVer(0) <> "DorsaLor " Then Throw New Exception
                    Dim iMajor As Integer = CInt(sVer(1).Split(".")(0))
                    Dim iMinor As Integer = CInt(sVer(1).Split(".")(1).Substring(0, 1))
                    Dim iSub As Integer = 0
                    If sVer(1).Split(".")(1).Length > 1 Then iSub = CInt(sVer(1).Split(".")(1).Substring(1, 1))
                    Dim iSubSub As Integer = 0
                    If UBound(sVer(1).Split(".")) = 2 Then iSubSub = CInt(sVer(1).Split(".")(2))


                    ' Runs until Peek reports the end of the stream. Each section handler consumes
                    ' its own lines, so when it returns, the next line read here is the first one
                    ' after that section.
                    While (objReader.Peek() <> -1)

                        ' Only this header line is upper-cased. Lines read inside the sections
                        ' keep their case, so keys such as COCKNAME1 or BUTTON must already be
                        ' upper case in the file.
                        Dim StrLine() As String = objReader.ReadLine().ToUpper.Split(vbTab)

                        Select Case StrLine(0)
                            ' The line after the header is skipped, and rows then run to the first
                            ' empty first field. Column 1 is the position in the name and colour
                            ' arrays: a row "SINGLES, 3, RUM, 4" sets name 3 to RUM and colour 3
                            ' to 4. COCKTAIL rows ignore the position because there is only one
                            ' cocktail button.
                            Case "BUTTON NAMES AND COLORS:"
                                objReader.ReadLine()
                                While (objReader.Peek() <> -1)
                                    Dim Line() As String = objReader.ReadLine.Split(vbTab)
                                    If Line(0) = "" Then Exit While
                                    Select Case Line(0).ToUpper()
                                        Case "SINGLES"
                                            My.Forms.TF.ButtonNames_Singles(Line(1)) = Line(2)
                                            My.Forms.TF.ButtonColors_Singles(Line(1)) = Line(3)
                                        Case "DUALS"
                                            My.Forms.TF.ButtonNames_Duals(Line(1)) = Line(2)
                                            My.Forms.TF.ButtonColors_Duals(Line(1)) = Line(3)
                                        Case "COCKTAIL"
                                            My.Forms.TF.ButtonNames_Cocktail = Line(2)
                                            My.Forms.TF.ButtonColors_Cocktail = Line(3)
                                    End Select
                                End While

                            ' The next line holds the three pour-size names, tab-separated, in
                            ' PS1, PS2, PS3 order. With fewer than three fields, indexing throws
                            ' and the corrupt-file handler takes over.
                            Case "SIZE NAMES:"
                                Dim Line() As String = objReader.ReadLine.Split(vbTab)
                                .TB_PS1Name.Text = Line(0)
                                .TB_PS2Name.Text = Line(1)
                                .TB_PS3Name.Text = Line(2)

                            ' StrLine(1) is the table name taken from an upper-cased line, so the
                            ' XML file looked up in DIR_ButtonTable uses the upper-case name.
                            ' Files below minor version 3 always load that XML. Later files prefer
                            ' it, and otherwise read the table embedded in this text file under
                            ' that name and then save it as XML in DIR_ButtonTable.
                            Case "BUTTON TABLE:"
                                If iMinor < 3 Then
                                    LoadButtonTable(.DIR_ButtonTable & "\" & StrLine(1) & ".xml")
                                Else
                                    If File.Exists(.DIR_ButtonTable & "\" & StrLine(1) & ".xml") Then
                                        LoadButtonTable(.DIR_ButtonTable & "\" & StrLine(1) & ".xml")
                                    Else
                                        If StrLine(1) <> "" Then
                                            ' Filename ends in .txt on this path, so
                                            ' LoadButtonTable routes to LoadButtonTable_TXT, which
                                            ' scans this same file for its BUTTON TABLE block and
                                            ' names the table after the forced name.
                                            LoadButtonTable(Filename, StrLine(1))
                                            SaveButtonTable(.DIR_ButtonTable & "\" & StrLine(1) & ".xml")
                                        End If
                                    End If
                                End If
                            ' The header row is skipped, and rows run until a blank or "-1" first
                            ' field. Each row goes both to the DGV_Single grid, as five text
                            ' columns, and to the Singles list, and its button number is flagged
                            ' Used in Buttons.
                            Case "SINGLE BUTTONS"
                                objReader.ReadLine()
                                While (objReader.Peek() <> -1)
                                    Dim Line() As String = objReader.ReadLine.Split(vbTab)
                                    If Line(0) = "" Or Line(0) = "-1" Then Exit While

                                    Dim newRow As New Windows.Forms.DataGridViewRow
                                    newRow.CreateCells(.DGV_Single)

                                    newRow.Cells(0).Value = Line(0)
                                    newRow.Cells(1).Value = Line(1)
                                    newRow.Cells(2).Value = Line(2)
                                    newRow.Cells(3).Value = Line(3)
                                    newRow.Cells(4).Value = Line(4)
                                    .DGV_Single.Rows.Add(newRow)

                                    Dim newSingle As New objSingle
                                    ' A non-numeric first field makes CInt throw, which ends the
                                    ' whole load in the corrupt-file handler rather than skipping
                                    ' the row.
                                    newSingle.Button = CInt(Line(0))
                                    .Buttons(newSingle.Button).Used = True
                                    newSingle.Brand_Line1 = Line(1)
                                    newSingle.Brand_Line2 = Line(2)
                                    newSingle.Brand_Line3 = Line(3)
                                    newSingle.Type = Line(4)
                                    .Singles.Add(newSingle)
                                End While
                            ' Same layout as singles with one more column, the syrup button, which
                            ' is flagged Used as well as the dual's own button. Here only an empty
                            ' first field ends the block.
                            Case "DUAL BUTTONS"
                                objReader.ReadLine()
                                While (objReader.Peek() <> -1)
                                    Dim Line() As String = objReader.ReadLine.Split(vbTab)
                                    If Line(0) = "" Then Exit While

                                    Dim newRow As New Windows.Forms.DataGridViewRow
                                    newRow.CreateCells(.DGV_Dual)

                                    newRow.Cells(0).Value = Line(0)
                                    newRow.Cells(1).Value = Line(1)
                                    newRow.Cells(2).Value = Line(2)
                                    newRow.Cells(3).Value = Line(3)
                                    newRow.Cells(4).Value = Line(4)
                                    newRow.Cells(5).Value = Line(5)
                                    .DGV_Dual.Rows.Add(newRow)

                                    Dim newDual As New objDual
                                    newDual.Button = CInt(Line(0))
                                    .Buttons(newDual.Button).Used = True
                                    newDual.Syrup = CInt(Line(1))
                                    .Buttons(newDual.Syrup).Used = True
                                    newDual.Brand_Line1 = Line(2)
                                    newDual.Brand_Line2 = Line(3)
                                    newDual.Brand_Line3 = Line(4)
                                    newDual.Type = Line(5)
                                    .Duals.Add(newDual)
                                End While
                            ' Each cocktail is a fixed run of thirteen KEY:value lines in exactly
                            ' this order: COCKTAIL, COCKNAME1 to 3, BUTTON, MIXER, GLASS,
                            ' GLASSINSTRUCT and SERVEINSTRUCT1 to 5. A key out of place throws and
                            ' sends the whole load to the corrupt-file handler. A line with an
                            ' empty key ends the section.
                            Case "COCKTAILS"

                                While (objReader.Peek() <> -1)
                                    Dim newCock As New objCocktail
                                    ' Splitting on ":" means Line(1) holds only the text between
                                    ' the first and second colon, so a value written after a key
                                    ' cannot itself contain a colon.
                                    Dim Line() As String = objReader.ReadLine.Split(":")
                                    If Line(0) = "" Then Exit While
                                    If Line(0) <> "COCKTAIL" Then Throw New Exception
                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "COCKNAME1" Then Throw New Exception
                                    newCock.NameLine1 = Line(1)
                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "COCKNAME2" Then Throw New Exception
                                    newCock.NameLine2 = Line(1)
                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "COCKNAME3" Then Throw New Exception
                                    newCock.NameLine3 = Line(1)

                                    .CB_Cocktail.Items.Add(newCock.Name)

                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "BUTTON" Then Throw New Exception
                                    newCock.Button = CInt(Line(1))
                                    .Buttons(newCock.Button).Used = True

                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "MIXER" Then Throw New Exception
                                    ' A Mixer of 0 also flags Buttons(0) as Used. That flag is
                                    ' cleared once all sections are read, and ShowInstructions
                                    ' treats a zero Mixer as no mixer.
                                    newCock.Mixer = CInt(Line(1))
                                    .Buttons(newCock.Mixer).Used = True

                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "GLASS" Then Throw New Exception
                                    ' A glass not among the CB_Glass items is stored as
                                    ' "**NONE**", the value ShowGlassInstructions treats as no
                                    ' picture. Its name goes once into lstGlassNames for the
                                    ' warning.
                                    If .CB_Glass.Items.Contains(Line(1)) Then
                                        newCock.Glass = Line(1)
                                    Else
                                        newCock.Glass = "**NONE**"
                                        If Not lstGlassNames.Contains(Line(1)) Then lstGlassNames.Add(Line(1))
                                    End If

                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "GLASSINSTRUCT" Then Throw New Exception
                                    newCock.GlassInstruction = Line(1)

                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "SERVEINSTRUCT1" Then Throw New Exception
                                    ' ServingInstructions is filled from index 1 to 5, and
                                    ' ShowInstructions reads the same five slots.
                                    newCock.ServingInstructions(1) = Line(1)
                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "SERVEINSTRUCT2" Then Throw New Exception
                                    newCock.ServingInstructions(2) = Line(1)
                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "SERVEINSTRUCT3" Then Throw New Exception
                                    newCock.ServingInstructions(3) = Line(1)
                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "SERVEINSTRUCT4" Then Throw New Exception
                                    newCock.ServingInstructions(4) = Line(1)
                                    Line = objReader.ReadLine.Split(":")
                                    If Line(0) <> "SERVEINSTRUCT5" Then Throw New Exception
                                    newCock.ServingInstructions(5) = Line(1)

                                    .Cocks.Add(newCock)

                                    ' Runs after every cocktail, so once the section ends the
                                    ' cocktail page is enabled and the first cocktail is selected.
                                    .CockPageEnable(True)
                                    .CB_Cocktail.SelectedIndex = 0
                                End While
                        End Select

                    End While

                    ' Button 0 stands for "none": a zero Mixer or Syrup reaches it through the
                    ' Used assignments above. Clearing its flag here undoes whatever those rows
                    ' set.
                    .Buttons(0).Used = False

                    objReader.Close()

                    ' Both rebuilds refill the type drop-downs from the name arrays just loaded,
                    ' and each ends by regenerating MenuButtons from those arrays.
                    Rebuild_Single_Boxes()
                    Rebuild_Dual_Boxes()
                    If lstGlassNames.LongCount > 0 Then
                        Dim strErr As String = "Some glass image files were missing and will not be loaded" & vbNewLine
                        For iIndex As Integer = 0 To lstGlassNames.LongCount - 1
                            strErr = strErr & vbNewLine & lstGlassNames(iIndex)
                        Next
                        MessageBox.Show(strErr)
                    End If
                Catch ex As Exception
                    ' A corrupt non-default file falls back to the default through LoadSetup. If
                    ' the default itself is corrupt, the form is reset and rewritten as the
                    ' default instead, so the fallback goes at most one level deep. Both paths
                    ' return False.
                    If Filename <> .DefaultSetupFile Then
                        MessageBox.Show("Setup File Corrupt. Reloading Default.")
                        objReader.Close()
                        LoadSetup(.DefaultSetupFile)
                    Else
                        MessageBox.Show("Default Setup File Corrupt. Clearing Data.")
                        .Initialize()
                        SaveSetup(.DefaultSetupFile)
                    End If
                    Return False
                End Try
            Catch ex As Exception
                ' Reached only by exceptions outside the inner handler's reach, such as from
                ' Initialize before parsing starts or from the inner Catch block itself.
                MessageBox.Show("Save File Corrupted, loaded valid data to this point")
                Return False
            End Try

            ' Reached only after a complete parse; each Return above leaves the method before this
            ' line.
            .DisableEvents = False
        End With
        Return True
    End Function
#End Region

#Region "Common Functions used in later compile and load"
    ''' <summary>
    ''' Returns this type's singles ordered by ButtonName, then moves the first entry whose
    ''' Brand_Line1 equals the type name and whose Brand_Line2 is "WELL" to the front. For example,
    ''' a sorted [A, B, W], with W as that well entry, becomes [W, A, B]. A type with no singles
    ''' gives an empty list.
    ''' </summary>
    Friend Function SortSingles(type As String) As List(Of objSingle)
        Dim Sorted As New List(Of objSingle)
        With My.Forms.TF
            For bIndex = 0 To My.Forms.TF.Singles.Count - 1
                If .Singles(bIndex).Type = type Then
                    Sorted.Add(.Singles(bIndex))
                End If
            Next
            ' String.CompareTo is culture-sensitive, so the order follows the current culture's
            ' rules rather than raw character codes.
            Sorted.Sort(Function(p1, p2) p1.ButtonName.CompareTo(p2.ButtonName))
            'Check for "-WELL-"
            For iIndex = 0 To Sorted.Count - 1
                If Sorted(iIndex).Brand_Line1 = type And Sorted(iIndex).Brand_Line2 = "WELL" Then
                    Dim sval As objSingle = Sorted(iIndex)
                    ' RemoveAt and then Insert(0) shift the entries before it down one place while
                    ' keeping their sorted order. The loop exits at once, so only the first
                    ' matching entry moves.
                    Sorted.RemoveAt(iIndex)
                    Sorted.Insert(0, sval)
                    Exit For
                End If
            Next

            Return Sorted
        End With

    End Function

    ''' <summary>
    ''' Same filter and ButtonName sort as SortSingles, without moving a well entry to the front.
    ''' </summary>
    Friend Function SortDuals(type As String) As List(Of objDual)
        Dim Sorted As New List(Of objDual)
        With My.Forms.TF
            For bIndex = 0 To My.Forms.TF.Duals.Count - 1
                If .Duals(bIndex).Type = type Then
                    Sorted.Add(.Duals(bIndex))
                End If
            Next
            Sorted.Sort(Function(p1, p2) p1.ButtonName.CompareTo(p2.ButtonName))
            Return Sorted
        End With

    End Function

    ''' <summary>
    ''' Builds new objDual objects for every dual whose Type is not "**NONE**", copying only the
    ''' three brand lines and Syrup. It then reshapes the lines so the syrup number shows as the
    ''' third line and sorts the result by ButtonName. TF.Duals itself is not modified, because the
    ''' rewrite below works on the new objects.
    ''' </summary>
    Friend Function GetSyrups() As List(Of objDual)
        Dim Syrups As New List(Of objDual)

        For iIndex = 0 To My.Forms.TF.Duals.Count - 1
            If My.Forms.TF.Duals(iIndex).Type <> "**NONE**" Then
                Dim newSyrup As New objDual
                newSyrup.Brand_Line1 = My.Forms.TF.Duals(iIndex).Brand_Line1
                newSyrup.Brand_Line2 = My.Forms.TF.Duals(iIndex).Brand_Line2
                newSyrup.Brand_Line3 = My.Forms.TF.Duals(iIndex).Brand_Line3
                newSyrup.Syrup = My.Forms.TF.Duals(iIndex).Syrup
                Syrups.Add(newSyrup)
            End If
        Next

        For iIndex As Integer = 0 To Syrups.Count - 1
            If Syrups(iIndex).Brand_Line3 <> "" Then Syrups(iIndex).Brand_Line2 = Syrups(iIndex).Brand_Line3
            Syrups(iIndex).Brand_Line3 = Syrups(iIndex).Syrup
        Next

        Syrups.Sort(Function(p1, p2) p1.ButtonName.CompareTo(p2.ButtonName))
        Return Syrups

    End Function

    ''' <summary>
    ''' Lays out touch pages for the syrup list, then every dual type, then every single type,
    ''' numbering pages one after another from StartingTouchPage. A page holds up to 15 buttons. A
    ''' type with more entries spills onto further pages linked by NextPage and PrevPage in a ring,
    ''' and a type with no entries gets no page.
    ''' </summary>
    Friend Function BuildLiquorPages(ByVal StartingTouchPage As Integer) As List(Of objLiquorPage)
        Dim NewLiquorPages As New List(Of objLiquorPage)

        'Get list of Single Types
        Dim singleTypes As New List(Of String)
        ' Element 0 of ButtonNames_Singles and ButtonNames_Duals is not a type, matching the
        ' 1-based positions used by the menu code.
        For iIndex As Integer = 1 To My.Forms.TF.ButtonNames_Singles.Count - 1
            singleTypes.Add(My.Forms.TF.ButtonNames_Singles(iIndex))
        Next
        Dim dualTypes As New List(Of String)
        For iIndex As Integer = 1 To My.Forms.TF.ButtonNames_Duals.Count - 1
            dualTypes.Add(My.Forms.TF.ButtonNames_Duals(iIndex))
        Next
        Dim Syrups As List(Of objDual) = GetSyrups()


        Dim newTouchPage As objLiquorPage

        'Build syrups
        If Syrups.Count > 0 Then
            ' The SYRUP page always takes StartingTouchPage, and all syrups go on this one page.
            ' With no syrups that number is skipped rather than reused, so dual pages start one
            ' later either way: with a start of 168, the syrup page is 168 and the first dual page
            ' is 169.
            newTouchPage = New objLiquorPage
            newTouchPage.Type = "SYRUP"
            newTouchPage.TouchNum = StartingTouchPage
            StartingTouchPage = StartingTouchPage + 1

            For iIndex As Integer = 0 To Syrups.Count - 1
                ' ButtonTouchMakro takes the syrup number, so CompileKMC's pour handler for this
                ' slot uses the ButtonTable entry of that number.
                newTouchPage(iIndex) = Syrups(iIndex).ButtonName
                newTouchPage.ButtonTouchMakro(iIndex) = Syrups(iIndex).Syrup
            Next
            NewLiquorPages.Add(newTouchPage)
        Else
            StartingTouchPage = StartingTouchPage + 1
        End If

        'Build Duals Pages
        For iIndex As Integer = 0 To dualTypes.Count - 1
            Dim curDual As List(Of objDual) = SortDuals(dualTypes(iIndex))
            If curDual.Count > 0 Then   'Only build page for Types with Buttons loaded.
                Dim PS_Pages As Integer = 1
                ' The page count is count/15 rounded up: 15 entries give Fix(15/15) = 1 page, 16
                ' give 1 + 1 = 2, and 31 give 2 + 1 = 3. Fewer than 15 entries always give one
                ' page.
                If curDual.Count < 15 Then
                    'Do nothing
                Else
                    PS_Pages = CInt(Fix(curDual.Count / 15))
                    If (curDual.Count Mod 15) > 0 Then PS_Pages = PS_Pages + 1
                End If

                For ptPS As Integer = 1 To PS_Pages
                    newTouchPage = New objLiquorPage
                    newTouchPage.Type = dualTypes(iIndex)
                    newTouchPage.TouchNum = StartingTouchPage
                    StartingTouchPage = StartingTouchPage + 1
                    ' Every page except the last is filled with exactly 15 entries starting at
                    ' (ptPS-1)*15; with three pages, page 2 takes entries 15 to 29.
                    If ptPS <> PS_Pages Then
                        For BtnIndex As Integer = 0 To 14
                            newTouchPage(BtnIndex) = curDual((ptPS - 1) * 15 + BtnIndex).ButtonName
                            newTouchPage.ButtonTouchMakro(BtnIndex) = curDual((ptPS - 1) * 15 + BtnIndex).Button
                            ' Non-last pages point forward to the next number, and the first
                            ' page's PrevPage points to the last page to close the ring. For three
                            ' pages numbered 170 to 172, page 170 has Next 171 and Prev 172, and
                            ' page 171 has Next 172 and Prev 170.
                            newTouchPage.NextPage = newTouchPage.TouchNum + 1
                            If ptPS = 1 Then
                                newTouchPage.PrevPage = newTouchPage.TouchNum + (PS_Pages - 1)
                            Else
                                newTouchPage.PrevPage = newTouchPage.TouchNum - 1
                            End If
                        Next BtnIndex
                    Else
                        ' On the last page, BtnIndex runs over the remaining entries' absolute
                        ' indices, and subtracting (PS_Pages-1)*15 gives the slot on this page.
                        ' Because ptPS equals PS_Pages here, the list index works out to BtnIndex
                        ' itself: with 31 entries, entry 30 lands in slot 0 of page 3.
                        For BtnIndex As Integer = ((PS_Pages - 1) * 15) To curDual.Count - 1
                            newTouchPage(BtnIndex - ((PS_Pages - 1) * 15)) = curDual((ptPS - 1) * 15 + BtnIndex - ((PS_Pages - 1) * 15)).ButtonName
                            newTouchPage.ButtonTouchMakro(BtnIndex - ((PS_Pages - 1) * 15)) = curDual((ptPS - 1) * 15 + BtnIndex - ((PS_Pages - 1) * 15)).Button
                            ' Only a multi-page type links its last page, with Prev to the page
                            ' before and Next back to the first (172 links to 171 and 170 in the
                            ' example above). A single page leaves both links unset, and
                            ' CompileKMC then draws no NEXT button.
                            If (PS_Pages > 1) Then
                                newTouchPage.PrevPage = newTouchPage.TouchNum - 1
                                newTouchPage.NextPage = newTouchPage.TouchNum - (PS_Pages - 1)
                            End If
                        Next BtnIndex
                    End If
                    NewLiquorPages.Add(newTouchPage)
                Next ptPS
            End If
        Next


        ' Single types are paged exactly like duals, after all dual pages, so their numbers
        ' continue from the last dual page.
        For iIndex As Integer = 0 To singleTypes.Count - 1
            Dim curSinglePS As List(Of objSingle) = SortSingles(singleTypes(iIndex))
            If curSinglePS.Count > 0 Then
                Dim PS_Pages As Integer
                If curSinglePS.Count < 15 Then
                    PS_Pages = 1
                Else
                    PS_Pages = CInt(Fix(curSinglePS.Count / 15))
                    If (curSinglePS.Count Mod 15) > 0 Then PS_Pages = PS_Pages + 1
                End If
                For ptPS As Integer = 1 To PS_Pages
                    newTouchPage = New objLiquorPage
                    newTouchPage.Type = singleTypes(iIndex)
                    newTouchPage.TouchNum = StartingTouchPage
                    StartingTouchPage = StartingTouchPage + 1
                    If ptPS <> PS_Pages Then
                        For BtnIndex As Integer = 0 To 14
                            newTouchPage(BtnIndex) = curSinglePS((ptPS - 1) * 15 + BtnIndex).ButtonName
                            newTouchPage.ButtonTouchMakro(BtnIndex) = curSinglePS((ptPS - 1) * 15 + BtnIndex).Button
                            newTouchPage.NextPage = newTouchPage.TouchNum + 1
                            If ptPS = 1 Then
                                newTouchPage.PrevPage = newTouchPage.TouchNum + (PS_Pages - 1)
                            Else
                                newTouchPage.PrevPage = newTouchPage.TouchNum - 1
                            End If
                        Next BtnIndex
                    Else
                        For BtnIndex As Integer = ((PS_Pages - 1) * 15) To curSinglePS.Count - 1
                            newTouchPage(BtnIndex - ((PS_Pages - 1) * 15)) = curSinglePS((ptPS - 1) * 15 + BtnIndex - ((PS_Pages - 1) * 15)).ButtonName
                            newTouchPage.ButtonTouchMakro(BtnIndex - ((PS_Pages - 1) * 15)) = curSinglePS((ptPS - 1) * 15 + BtnIndex - ((PS_Pages - 1) * 15)).Button
                            If (PS_Pages > 1) Then
                                newTouchPage.PrevPage = newTouchPage.TouchNum - 1
                                newTouchPage.NextPage = newTouchPage.TouchNum - (PS_Pages - 1)
                            End If
                        Next BtnIndex
                    End If
                    NewLiquorPages.Add(newTouchPage)
                Next ptPS
            End If
        Next
        Return NewLiquorPages
    End Function

    ''' <summary>
    ''' Groups cocktails into 26 buckets by the first letter of NameLine1, index 1 for A through 26
    ''' for Z, sorts each bucket by Name and pages it, with touch numbers continuing from
    ''' StartingTouchPage. Each page slot also records the cocktail's index in TF.Cocks, which
    ''' CompileKMC passes to ShowGlassInstructions and ShowInstructions. Returns 27 page lists;
    ''' element 0 is never paged.
    ''' </summary>
    Private Function BuildCocktailPages(StartingTouchPage As Integer) As Array
        Dim TF As DorsaLor.TF = My.Forms.TF

        Dim CPG(26) As List(Of objCocktail)
        Dim CockPages(26) As List(Of objLiquorPage)


        For CP = 0 To 26
            CPG(CP) = New List(Of objCocktail)
            CockPages(CP) = New List(Of objLiquorPage)
        Next CP


        For iIndex = 0 To TF.Cocks.Count - 1

            ' Asc of the upper-cased first character minus 64 maps "A" (65) to 1 and "Z" (90) to
            ' 26. NameLine1 must therefore be non-empty and start with a letter to land in a
            ' bucket that gets paged.
            Dim iLetter As Integer = Asc(TF.Cocks(iIndex).NameLine1.Substring(0, 1).ToUpper) - 64
            CPG(iLetter).Add(TF.Cocks(iIndex))
        Next iIndex


        For LI As Integer = 1 To 26
            CPG(LI).Sort(Function(p1, p2) p1.Name.CompareTo(p2.Name))
        Next LI

        For L2 As Integer = 1 To 26
            If CPG(L2).Count > 0 Then
                Dim PS_Pages As Integer
                ' Up to 14 cocktails share one page; above that, pages hold 12 each, rounded up.
                ' 15 cocktails give 1 + 1 = 2 pages (12 and 3), 24 give 2, and 25 give 3.
                ' CompileKMC draws slots 12 and 13 in the bottom row, which a 12-slot page leaves
                ' free for PREV and NEXT.
                If CPG(L2).Count <= 14 Then
                    PS_Pages = 1
                Else
                    PS_Pages = CInt(Fix(CPG(L2).Count / 12))
                    If (CPG(L2).Count Mod 12) > 0 Then PS_Pages = PS_Pages + 1
                End If
                For ptCock As Integer = 1 To PS_Pages
                    Dim NewCockPage As New objLiquorPage
                    ' Numbers are handed out in letter order, so all of A's pages come before B's.
                    NewCockPage.TouchNum = StartingTouchPage
                    StartingTouchPage = StartingTouchPage + 1
                    If ptCock <> PS_Pages Then
                        For BtnIndex As Integer = 0 To 11
                            ' Each sorted cocktail is mapped back to its index in TF.Cocks by
                            ' Name. Two cocktails with the same complete name both
                            ' resolve to the first one, and that index is what
                            ' ShowGlassInstructions and ShowInstructions read.
                            For IndexGlobal As Integer = 0 To TF.Cocks.Count - 1
                                If TF.Cocks(IndexGlobal).Name = CPG(L2)((ptCock - 1) * 12 + BtnIndex).Name Then
                                    NewCockPage(BtnIndex) = TF.Cocks(IndexGlobal).Name
                                    NewCockPage.ButtonTouchMakro(BtnIndex) = TF.Cocks(IndexGlobal).Button
                                    NewCockPage.CocktailIndex(BtnIndex) = IndexGlobal
                                    Exit For 'any IndexGlobal
                                End If
                            Next IndexGlobal
                            ' Links follow the same ring scheme as BuildLiquorPages, using 12
                            ' slots per page instead of 15.
                            NewCockPage.NextPage = NewCockPage.TouchNum + 1
                            If ptCock = 1 Then
                                NewCockPage.PrevPage = NewCockPage.TouchNum + (PS_Pages - 1)
                            Else
                                NewCockPage.PrevPage = NewCockPage.TouchNum - 1
                            End If
                        Next BtnIndex
                    Else
                        ' The last page uses the same absolute-to-slot arithmetic as
                        ' BuildLiquorPages with 12 in place of 15: with 25 cocktails, entry 24
                        ' lands in slot 0 of page 3.
                        For BtnIndex As Integer = ((PS_Pages - 1) * 12) To CPG(L2).Count - 1
                            For IndexGlobal As Integer = 0 To TF.Cocks.Count - 1
                                If TF.Cocks(IndexGlobal).Name = CPG(L2)((ptCock - 1) * 12 + BtnIndex - ((PS_Pages - 1) * 12)).Name Then
                                    NewCockPage(BtnIndex - ((PS_Pages - 1) * 12)) = TF.Cocks(IndexGlobal).Name
                                    NewCockPage.ButtonTouchMakro(BtnIndex - ((PS_Pages - 1) * 12)) = TF.Cocks(IndexGlobal).Button
                                    NewCockPage.CocktailIndex(BtnIndex - ((PS_Pages - 1) * 12)) = IndexGlobal
                                    Exit For 'any IndexGlobal
                                End If
                            Next IndexGlobal
                            If (PS_Pages > 1) Then
                                NewCockPage.PrevPage = NewCockPage.TouchNum - 1
                                NewCockPage.NextPage = NewCockPage.TouchNum - (PS_Pages - 1)
                            End If
                        Next BtnIndex
                    End If
                    CockPages(L2).Add(NewCockPage)
                Next ptCock
            End If
        Next L2
        ' The array of page lists goes out typed As Array, and CompileKMC receives it into a
        ' List(Of objLiquorPage)() variable indexed by letter.
        Return CockPages
    End Function

    ''' <summary>
    ''' Returns the TouchNum of the first page with the given Type, or -1 when no page has it. Pages
    ''' are added in ascending number, so the first match is the type's lowest page, the one the
    ''' main-menu buttons link to.
    ''' </summary>
    Friend Function FindStartPage(type As String, pages As List(Of objLiquorPage)) As Integer
        For iIndex = 0 To pages.Count - 1
            If pages(iIndex).Type = type Then
                Return pages(iIndex).TouchNum
            End If
        Next
        Return -1
    End Function
#End Region

#Region "Save Setup KMC"

    ''' <summary>
    ''' Writes the #FA text-colour and #FE button-colour lines for one menu button to oWrite. The
    ''' colour code itself becomes the third #FE value. Codes 1, 2, 9 and 11 get WHITE text; 7 gets
    ''' BLACK text and 16 instead of YELLOW as the last #FE value; every other code gets BLACK text.
    ''' </summary>
    Private Sub SetButtonColors(color As Integer)
        Select Case color
            Case 1, 2, 9, 11
                oWrite.WriteLine("#FA WHITE, BLACK;" & vbTab & ";Set Text Color")
                oWrite.WriteLine("#FE WHITE,WHITE," & color & ",WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
            Case 7
                oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
                oWrite.WriteLine("#FE WHITE,WHITE," & color & ",WHITE,WHITE,16" & vbTab & ";Set button color")
            Case Else
                oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
                oWrite.WriteLine("#FE WHITE,WHITE," & color & ",WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
        End Select
    End Sub


    ''' <summary>
    ''' Turns the current setup into a script file and builds it. It counts entries per type, lays
    ''' out liquor and cocktail pages, and writes the fixed macros, the main menu, one handler per
    ''' page and per button, and the readback tables. It then runs the external compiler on the file
    ''' and, on exit code 0, sends the compiled .df file with DFAutoLoad.
    ''' </summary>
    Friend Sub CompileKMC(ByVal filename As String)
        With My.Forms.TF
            .DisableEvents = True

            ' oWrite has to be set before SetButtonColors, ShowGlassInstructions and
            ' ShowInstructions are reached below, since they write to it directly.
            oWrite = CreateOrOverwriteTextFile(filename)
            Dim sLine As String


            'CREATE MENU BUTTON REFERENCE TABLE

            'Create Folder Counters
            Dim CockFolder(26) As Integer

            'Get count of singles per type
            Dim singleCount(My.Forms.TF.ButtonNames_Singles.Count - 1) As Integer
            ' singleCount is indexed by type position (1 upward, with 0 unused), and a single
            ' whose Type matches no name is not counted. The menu below reads positions 1 to 10,
            ' so ButtonNames_Singles needs at least 11 entries.
            For iIndex = 0 To My.Forms.TF.Singles.Count - 1
                For iIndexTypes = 1 To My.Forms.TF.ButtonNames_Singles.Count - 1
                    If My.Forms.TF.Singles(iIndex).Type = My.Forms.TF.ButtonNames_Singles(iIndexTypes) Then
                        singleCount(iIndexTypes) = singleCount(iIndexTypes) + 1
                    End If
                Next
            Next

            'Get count of duals
            Dim dualCount(2) As Integer
            ' Only the dual types at positions 1 and 2 are counted; the main menu has one button
            ' for each of those two.
            For iIndex = 0 To My.Forms.TF.Duals.Count - 1
                If My.Forms.TF.Duals(iIndex).Type = My.Forms.TF.ButtonNames_Duals(1) Then
                    dualCount(1) = dualCount(1) + 1
                End If
                If My.Forms.TF.Duals(iIndex).Type = My.Forms.TF.ButtonNames_Duals(2) Then
                    dualCount(2) = dualCount(2) + 1
                End If
            Next

            ' Liquor pages start at 168. Cocktail pages continue right after the last liquor page,
            ' or also start at 168 when no liquor page exists at all.
            Dim liquorPages As List(Of objLiquorPage) = BuildLiquorPages(168)
            Dim StartingTouchPage As Integer = 168
            If liquorPages.Count > 0 Then StartingTouchPage = liquorPages(liquorPages.Count - 1).TouchNum + 1

            ' CockPages(letter) holds that letter's pages in order, so element (0) of a list is
            ' the page the letter's menu button opens.
            Dim CockPages As List(Of objLiquorPage)() = BuildCocktailPages(StartingTouchPage)

            'Check for Cocktail Folder
            If .Cocks.Count > 0 Then
                ' Counts cocktails per letter with the same Asc - 64 mapping as
                ' BuildCocktailPages, so a non-zero CockFolder entry means CockPages has at least
                ' one page for that letter.
                For CFIndex = 0 To .Cocks.Count - 1
                    CockFolder(Asc(.Cocks(CFIndex).NameLine1.Substring(0, 1).ToUpper) - 64) = CockFolder(Asc(.Cocks(CFIndex).NameLine1.Substring(0, 1).ToUpper) - 64) + 1
                Next CFIndex
            End If

            'WRITE FILE START!!!!!!!!!!!!!!!!!!!!!
            oWrite.WriteLine("eDIPTFT43-A " & CQuote & "LCD Tower v" & TF.SoftwareVersion & "-" & My.Forms.TF.ButtonTable.Name & CQuote & " " & ";Projectname")

            ' The include file and the bitmap folders are taken from the application's startup
            ' folder, so they have to sit beside the executable.
            oWrite.WriteLine("include <" & Application.StartupPath & "\default_constant.kmi>")
            oWrite.WriteLine("LogFontWidth:   0")
            oWrite.WriteLine("ExportOverview: 0")
            oWrite.WriteLine("ExportWinFont:  0")
            oWrite.WriteLine("ExportOverview: 0")

            oWrite.WriteLine("Path: <" & Application.StartupPath & "\BITMAPS\color\border>")
            oWrite.WriteLine("Border: 20   <border20.bmp>")
            oWrite.WriteLine("MAXCOLORDEPTH: 16")
            oWrite.WriteLine("Path: <" & Application.StartupPath & "\BITMAPS\color>")
            oWrite.WriteLine("Picture: 1 <zenrebex.jpg>")

            oWrite.WriteLine("PATH: <" & My.Forms.TF.DIR_Glasses & ">")
            ' Glass pictures are numbered from 2 because picture 1 is already declared above. Each
            ' file also gets a constant named after the file name without its extension:
            ' martini.bmp becomes picture 2 with "martini = 2", the name ShowGlassInstructions
            ' passes to #UI. Numbers follow GetFiles order.
            Dim iGlass As Integer = 2
            Dim Glass_Directory As New DirectoryInfo(My.Forms.TF.DIR_Glasses)
            Dim gLassFiles() As FileInfo = Glass_Directory.GetFiles()
            For Each gFile As FileInfo In gLassFiles
                Dim gName As String = gFile.Name
                oWrite.WriteLine("Picture: " & iGlass & "<" & gName & ">")
                oWrite.WriteLine(RemoveExtension(gName) & " = " & iGlass)
                iGlass = iGlass + 1
            Next


            oWrite.WriteLine("WinFont: 6, " & CQuote & "Arial" & CQuote & ",0,1, 32,127, 26")
            oWrite.WriteLine("WinFont: 9, " & CQuote & "Arial" & CQuote & ",0,1, 32,127, 19")
            oWrite.WriteLine("WinFont: 10, " & CQuote & "Arial" & CQuote & ",0,1, 32,127, 15")

            ' Makro names declared here are used by name in the rest of the script, such as #MN
            ' MnSelectDrinkType or #MG MnScreenSaver.
            oWrite.WriteLine(";Makros")
            oWrite.WriteLine("MnSelectDrinkType = 0")
            oWrite.WriteLine("MnPourAnimation = 1")
            oWrite.WriteLine("MnInsertPS_BackButtons = 2")
            oWrite.WriteLine("MnInsertBackButton = 3")

            oWrite.WriteLine("MnScreenSaver = 255")
            oWrite.WriteLine("MnScreenSaver3 = 254")
            oWrite.WriteLine("MnScreenSaver2 = 253")
            oWrite.WriteLine("MnScreenSaver1 = 252")
            oWrite.WriteLine("MnReady = 251")
            oWrite.WriteLine("MnSendROLL_PS1 = 250")
            oWrite.WriteLine("MnError = 249")

            oWrite.WriteLine(";TouchMakros")
            oWrite.WriteLine("Back = 255")
            oWrite.WriteLine("Download=254")
            oWrite.WriteLine("None = 0")

            ' Later pour lines refer to these only by name, so the numeric values live solely in
            ' the module constants.
            oWrite.WriteLine("PS_REQ = " & PS_REQ)
            oWrite.WriteLine("ROLL_CHAR = " & ROLL_CHAR)
            oWrite.WriteLine("REG_POUR = " & REG_POUR)

            oWrite.WriteLine("PS1 = 161")
            oWrite.WriteLine("PS2 = 162")
            oWrite.WriteLine("PS3 = 163")
            oWrite.WriteLine("ROLL = 164")

            ' Syrup1 to Syrup3 are the touch codes of the hidden syrup buttons. Syrup3 = 168 is
            ' the number BuildLiquorPages(168) gives the SYRUP page, so the third hidden press
            ' leads to that page's handler when syrups exist.
            oWrite.WriteLine("Syrup1 = 166")
            oWrite.WriteLine("Syrup2 = 167")
            oWrite.WriteLine("Syrup3 = 168")

            ' These addresses come from the loaded button table's four special entries, so
            ' compiling after switching tables changes them.
            oWrite.WriteLine("PS1_ADDR = " & .ButtonTable.PS1.Address)
            oWrite.WriteLine("PS2_ADDR = " & .ButtonTable.PS2.Address)
            oWrite.WriteLine("PS3_ADDR = " & .ButtonTable.PS3.Address)
            oWrite.WriteLine("ROLL_ADDR = " & .ButtonTable.Roll.Address)

            oWrite.WriteLine("Cocktail_Menu=165")

            oWrite.WriteLine(";Bit Makros for PS verification")
            oWrite.WriteLine("PS1_Verify = 6")
            oWrite.WriteLine("PS2_Verify = 7")
            oWrite.WriteLine("PS3_Verify = 5")
            oWrite.WriteLine("KeyOff = 16")
            oWrite.WriteLine("KeyOn = 8")

            oWrite.WriteLine()
            oWrite.WriteLine("PowerOnMakro:" & vbTab & vbTab & "; runs after power-on")
            oWrite.WriteLine("#TA")
            oWrite.WriteLine("#AS 0 ;Turn off buzzer")
            oWrite.WriteLine("#FD WHITE,WHITE")
            oWrite.WriteLine("#FZ BLACK, WHITE")
            oWrite.WriteLine("#DL")

            oWrite.WriteLine("#UI 100,50,1")
            oWrite.WriteLine("#ZF 10" & vbTab & ";Set font to #10")
            oWrite.WriteLine("#ZC 255,150,""100 Example Road Unit 1|Springfield, ST 00000|Ph: 555.010.0100 Fax: 555.010.0101|Email: info@company.example""")
            oWrite.WriteLine("#X 20")

            oWrite.WriteLine("#X 20")
            oWrite.WriteLine("#YA 1; enable auto scan of input ports")


            ' Reset, watchdog and brown-out all continue at MnSelectDrinkType, the main menu macro
            ' written further down.
            oWrite.WriteLine("ResetMakro:" & vbTab & vbTab & "; runs after external reset")
            oWrite.WriteLine("#MN MnSelectDrinkType")
            oWrite.WriteLine("WatchdogMakro:" & vbTab & "; runs after a crash (>500ms)")
            oWrite.WriteLine("#MN MnSelectDrinkType")
            oWrite.WriteLine("BrownOutMakro:" & vbTab & "; runs when supply voltage drops <3V")
            oWrite.WriteLine("#MN MnSelectDrinkType")

            ' Each screen-saver variant clears the screen and covers it with one full-screen touch
            ' area whose action is Back, so any touch returns to the main menu through Touch:
            ' Back.
            oWrite.WriteLine("Makro:      MnScreenSaver")
            oWrite.WriteLine("#AA 1")
            oWrite.WriteLine("#YH 50")
            oWrite.WriteLine("#MK 0")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#AL 0, 0")
            oWrite.WriteLine("#AE 0,0")
            oWrite.WriteLine("#AT 0,0,XMAX,YMAX, None,Back, """)
            oWrite.WriteLine("#ZF 10" & vbTab & ";Set font to #10")
            oWrite.WriteLine("#MA MnScreenSaver1, MnScreenSaver3" & vbTab & ",20")

            oWrite.WriteLine()
            oWrite.WriteLine("Makro:      MnScreenSaver1")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#FD BLACK, BLACK")
            oWrite.WriteLine("#FZ WHITE, BLACK")
            oWrite.WriteLine("#AL 0, 0")
            oWrite.WriteLine("#AE 0,0")
            oWrite.WriteLine("#YH 50")
            oWrite.WriteLine("#UI 110,100,1")
            oWrite.WriteLine("#ZC 255,15,""100 Example Road Unit 1|Springfield, ST 00000|Ph: 555.010.0100 Fax: 555.010.0101|Email: info@company.example""")
            oWrite.WriteLine("#AT 0,0,XMAX,YMAX, None,Back, """)
            oWrite.WriteLine("Makro:      MnScreenSaver2")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#AL 0, 0")
            oWrite.WriteLine("#AE 0,0")
            oWrite.WriteLine("#YH 50")
            oWrite.WriteLine("#UI 25,25,1")
            oWrite.WriteLine("#ZC 170,135,""100 Example Road Unit 1|Springfield, ST 00000|Ph: 555.010.0100 Fax: 555.010.0101|Email: info@company.example""")
            oWrite.WriteLine("#AT 0,0,XMAX,YMAX, None,Back, """)
            oWrite.WriteLine("Makro:    MnScreenSaver3")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#AL 0, 0")
            oWrite.WriteLine("#AE 0,0")
            oWrite.WriteLine("#YH 50")
            oWrite.WriteLine("#UI 150,150,1")
            oWrite.WriteLine("#ZC 290,65,""100 Example Road Unit 1|Springfield, ST 00000|Ph: 555.010.0100 Fax: 555.010.0101|Email: info@company.example""")
            oWrite.WriteLine("#AT 0,0,XMAX,YMAX, None,Back, """)
            oWrite.WriteLine("Makro: MnSendROLL_PS1")
            oWrite.WriteLine("#SB ROLL_ADDR, PS1_ADDR")
            oWrite.WriteLine("Makro: MnReady")
            oWrite.WriteLine("#YA 1; enable auto scan of input ports")
            oWrite.WriteLine("Makro: MnPourAnimation")
            oWrite.WriteLine("#DF 16")
            oWrite.WriteLine("#ZF 6")
            oWrite.WriteLine("#FZ WHITE,0")
            oWrite.WriteLine("#ZC XMAX/2,YMAX/2, ""Pouring...""")
            oWrite.WriteLine("#X 25")

            oWrite.WriteLine("#MK 0")
            ' Draws the bottom row shared by every liquor page: BACK at col 5 and the three
            ' pour-size switches at cols 1 to 3 in radio group 1, labelled with the TB_PS names as
            ' they are at compile time. With ButtSize_X 90 and spcr_X 6, col 5 spans x 390 to 480.
            oWrite.WriteLine("Makro:      MnInsertPS_BackButtons")
            oWrite.WriteLine(";---- Constants" & vbTab)
            oWrite.WriteLine("ButtSize_X = 90")
            oWrite.WriteLine("ButtSize_Y = 60")
            oWrite.WriteLine("spcr_X = 6")
            oWrite.WriteLine("spcr_Y = 8")
            oWrite.WriteLine(";---- Place Cocktail Button")
            oWrite.WriteLine("col = 5")
            oWrite.WriteLine("Row = 4")

            oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
            oWrite.WriteLine("#FE WHITE,WHITE,RED,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")

            oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, Back, ""BACK""")



            oWrite.WriteLine(";----Set up Shot/Double/Short Buttons")
            oWrite.WriteLine("#AR 1" & vbTab & ";Set new switches to radio group 1")
            oWrite.WriteLine("#FE 8,8,16,8,8,3")
            oWrite.WriteLine(";----PLace hot/Double/Short switch")
            oWrite.WriteLine("col = 1")
            oWrite.WriteLine("Row = 4")
            oWrite.WriteLine("#AE 20,0")
            oWrite.WriteLine("#AK spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, PS1, 0, ""C" & .TB_PS1Name.Text & """")
            oWrite.WriteLine("#AP PS1,1 ;Turn on PS1 light")
            oWrite.WriteLine(vbTab & ";----PLace hot/Double/Short switch")
            oWrite.WriteLine("col = 2")
            oWrite.WriteLine("Row = 4")
            oWrite.WriteLine("#AE 20,0")
            oWrite.WriteLine("#AK spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, PS2, 0, ""C" & .TB_PS2Name.Text & """")
            oWrite.WriteLine(";----PLace hot/Double/Short switch")
            oWrite.WriteLine("col = 3")
            oWrite.WriteLine("Row = 4")
            oWrite.WriteLine("#AE 20,0")
            oWrite.WriteLine("#AK spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, PS3, 0, ""C" & .TB_PS3Name.Text & """")

            oWrite.WriteLine("#AA 1")
            oWrite.WriteLine("#MG MnScreenSaver, 200")
            ' BACK for cocktail pages at col 4, row 4 of their 4x4 grid, the place slot 15 would
            ' take; that is one reason the cocktail page loop below draws only slots 0 to 13.
            oWrite.WriteLine("Makro:      MnInsertBackButton")
            oWrite.WriteLine(";---- Constants")
            oWrite.WriteLine("ButtSize_X = 110")
            oWrite.WriteLine("ButtSize_Y = 60")
            oWrite.WriteLine("spcr_X = 6")
            oWrite.WriteLine("spcr_Y = 8")
            oWrite.WriteLine(";---- Place Cocktail Button")
            oWrite.WriteLine("col = 4")
            oWrite.WriteLine("Row = 4")

            oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
            oWrite.WriteLine("#FE WHITE,WHITE,RED,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")

            oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, Back, ""BACK""")
            oWrite.WriteLine("#MG MnScreenSaver, 200")

            ' The main menu grid uses 110x60 buttons. Single positions 1 to 8 fill cols 1 and 2,
            ' position 9 goes to col 3 row 1, the cocktail button to col 3 row 2 and the hidden
            ' syrup button to col 3 row 3. Column 4 holds dual 1, single position 10 and dual 2 in
            ' rows 1 to 3.
            oWrite.WriteLine("Makro:      MnSelectDrinkType")
            oWrite.WriteLine("#MK 0")
            oWrite.WriteLine("#AS 0 ;Turn off buzzer")
            oWrite.WriteLine("#TA")
            oWrite.WriteLine("#TC 0" & vbTab & ";Remove Cursor")
            oWrite.WriteLine("#AE 0,W0")
            oWrite.WriteLine("#AI 1")
            oWrite.WriteLine("#FT BLACK, BLACK")
            oWrite.WriteLine("#FD BLACK, BLACK")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#AL 0, 0")
            oWrite.WriteLine(";---- Constants")
            oWrite.WriteLine("ButtSize_X = 110")
            oWrite.WriteLine("ButtSize_Y = 60")
            oWrite.WriteLine("spcr_X = 6")
            oWrite.WriteLine("spcr_Y = 8")
            oWrite.WriteLine(";#DL" & vbTab & "; Set background to black")
            oWrite.WriteLine("#AF 9" & vbTab & "; Set font no. 5 for buttons")
            oWrite.WriteLine("#AE 20,0 ;Set button type")

            ' bnt walks positions 1 to 8 column by column: col 1 takes rows 1 to 4 for positions 1
            ' to 4, and col 2 takes positions 5 to 8. A position with no singles leaves a gap
            ' rather than moving later buttons up.
            Dim col As Integer = 1
            Dim Row As Integer = 1
            Dim bnt As Integer = 1
            For col = 1 To 2
                For Row = 1 To 4
                    If singleCount(bnt) > 0 Then
                        oWrite.WriteLine(";---- Place Menu Button")
                        oWrite.WriteLine("Col = " & col)
                        oWrite.WriteLine("Row = " & Row)
                        SetButtonColors(My.Forms.TF.ButtonColors_Singles(bnt))
                        ' The button's touch action is the type's first page number from
                        ' FindStartPage. Rectangle example: col 2, row 3 with 110x60 buttons and
                        ' spacers 6 and 8 gives x 122 to 232 and y 144 to 204.
                        oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & FindStartPage(My.Forms.TF.ButtonNames_Singles(bnt), liquorPages) & ", ""C" & My.Forms.TF.ButtonNames_Singles(bnt) & """")
                    End If
                    bnt = bnt + 1
                Next
            Next

            If singleCount(9) > 0 Then
                'write shot button
                oWrite.WriteLine(";---- Place Shot Button")
                oWrite.WriteLine("col = 3")
                oWrite.WriteLine("Row = 1")
                SetButtonColors(My.Forms.TF.ButtonColors_Singles(9))
                oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & FindStartPage(My.Forms.TF.ButtonNames_Singles(9), liquorPages) & ", ""C" & My.Forms.TF.ButtonNames_Singles(9) & """")
            End If


            If singleCount(10) > 0 Then
                'write Beer button
                oWrite.WriteLine(";---- Place Shot Button")
                oWrite.WriteLine("col = 4")
                oWrite.WriteLine("Row = 2")
                SetButtonColors(My.Forms.TF.ButtonColors_Singles(10))
                oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & FindStartPage(My.Forms.TF.ButtonNames_Singles(10), liquorPages) & ", ""C" & My.Forms.TF.ButtonNames_Singles(10) & """")
            End If


            If .Cocks.Count > 0 Then
                'WRITE COCKTAIL BUTTON
                oWrite.WriteLine(";---- Place Cocktail Button")
                oWrite.WriteLine("col = 3")
                oWrite.WriteLine("Row = 2")
                SetButtonColors(My.Forms.TF.ButtonColors_Cocktail)

                oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, Cocktail_Menu, ""C" & My.Forms.TF.ButtonNames_Cocktail & """")
            End If


            If dualCount(1) > 0 Then
                'WRITE DUAL JUICE BUTTON
                oWrite.WriteLine(";---- Place Juice Button")
                oWrite.WriteLine("col = 4")
                oWrite.WriteLine("Row = 1")
                SetButtonColors(My.Forms.TF.ButtonColors_Duals(1))
                oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & FindStartPage(My.Forms.TF.ButtonNames_Duals(1), liquorPages) & ", ""C" & My.Forms.TF.ButtonNames_Duals(1) & """")
            End If

            If dualCount(2) > 0 Then
                'write DUAL MIXER BUTTON
                oWrite.WriteLine(";---- Place Mixer Button")
                oWrite.WriteLine("col = 4")
                oWrite.WriteLine("Row = 3")
                SetButtonColors(My.Forms.TF.ButtonColors_Duals(2))
                oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & FindStartPage(My.Forms.TF.ButtonNames_Duals(2), liquorPages) & ", ""C" & My.Forms.TF.ButtonNames_Duals(2) & """")
            End If

            ' The hidden syrup button is black on black and is written only when some dual of type
            ' 1 or 2 exists. Its Syrup1 action starts the chain of hidden presses written under
            ' Touch: Syrup1 and Touch: Syrup2.
            If dualCount(1) + dualCount(2) > 0 Then
                oWrite.WriteLine(";---- Place Hidden Syrup Button")
                oWrite.WriteLine("col = 3")
                oWrite.WriteLine("Row = 3")
                oWrite.WriteLine("#FE BLACK,BLACK,BLACK,BLACK,BLACK,BLACK" & vbTab & ";Set button color")
                oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, Syrup1, """"")
                oWrite.WriteLine("#MG MnScreenSaver, 200 ;Start screen saver if not pressed")
            End If

            ' A 7x4 letter grid in which slot col + 7*(row-1) is the letter number, so J (10) sits
            ' at row 2, col 3. A letter gets a button only if CockFolder counts a cocktail for it.
            ' Slots 27 and 28 lie past Z, and col 7 row 4 holds BACK.
            oWrite.WriteLine("Makro: Cocktail_Menu")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#AL 0, 0")
            oWrite.WriteLine("#MK 0")
            oWrite.WriteLine(";---- Constants")
            oWrite.WriteLine("ButtSize_X = 63")
            oWrite.WriteLine("ButtSize_Y = 60")
            oWrite.WriteLine("spcr_X = 5")
            oWrite.WriteLine("spcr_Y = 8")
            oWrite.WriteLine("#AF 6" & vbTab & "; Set font no. 5 for buttons")
            oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
            oWrite.WriteLine("#FE WHITE,WHITE,GREEN,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")

            oWrite.WriteLine("#AE 20,0 ;Set button type")
            oWrite.WriteLine(";---- Place Menu Button")
            Dim tBtn As Integer
            For Row = 1 To 4
                For col = 1 To 7
                    tBtn = col + (7 * (Row - 1))
                    If tBtn <= 26 Then
                        If CockFolder(tBtn) > 0 Then
                            oWrite.WriteLine("col =" & col)
                            oWrite.WriteLine("row =" & Row)
                            sLine = "#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, "
                            ' Chr(tBtn + 64) turns the slot back into its letter, and the button
                            ' opens that letter's first cocktail page.
                            sLine = sLine & CockPages(tBtn)(0).TouchNum & ", ""C" & Chr(tBtn + 64) & """"
                            oWrite.WriteLine(sLine)
                        End If
                    End If
                Next
            Next

            oWrite.WriteLine("col = 7")
            oWrite.WriteLine("Row = 4")
            oWrite.WriteLine("#AF 10")
            oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
            oWrite.WriteLine("#FE WHITE,WHITE,RED,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
            oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, Back, ""BACK""")
            ' After BACK, the macro repeats the PS1 request lines also written under Touch: PS1
            ' below.
            oWrite.WriteLine("#YA 0" & vbTab & ";Deactivate port scan")
            oWrite.WriteLine("#YD KeyOn, 0, 1")
            oWrite.WriteLine("#SB PS_REQ, PS1_ADDR")
            oWrite.WriteLine("#YA 1" & vbTab & ";REactivate port scan")
            oWrite.WriteLine("#MG MnScreenSaver, 200")

            ' Touch: Back, the action of every BACK button and screen-saver area, clears the
            ' screen and returns to the main menu.
            oWrite.WriteLine("Touch:      Back")
            oWrite.WriteLine("#YH 100")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#MK 0")
            oWrite.WriteLine("#MN MnSelectDrinkType")

            oWrite.WriteLine("Touch: Cocktail_Menu")
            oWrite.WriteLine("#MN Cocktail_Menu")

            ' Each liquor page becomes a handler named by its TouchNum. It draws a 3x5 grid of up
            ' to 15 buttons, where slot = (row-1)*5 + col-1, an optional NEXT at col 4 row 4, and
            ' the bottom row from MnInsertPS_BackButtons. Only the SYRUP page uses the different
            ' button colour.
            For C_LiquorPage As Integer = 0 To liquorPages.Count - 1

                oWrite.WriteLine("Touch: " & liquorPages(C_LiquorPage).TouchNum)
                oWrite.WriteLine("#DL")
                oWrite.WriteLine("#AL 0, 0")
                oWrite.WriteLine("ButtSize_X = 91")
                oWrite.WriteLine("ButtSize_Y = 60")
                oWrite.WriteLine("spcr_X = 5")
                oWrite.WriteLine("spcr_Y = 8")
                oWrite.WriteLine("#AF 10" & vbTab & "; Set font no. 5 for buttons")
                oWrite.WriteLine("#FA WHITE, BLACK;" & vbTab & ";Set Text Color")
                If liquorPages(C_LiquorPage).Type = "SYRUP" Then
                    oWrite.WriteLine("#FE WHITE,WHITE,5,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
                Else
                    oWrite.WriteLine("#FE WHITE,WHITE,BLUE,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
                End If

                oWrite.WriteLine("#AE 20,0 ;Set button type")

                For RowDraw As Integer = 1 To 3
                    For ColDraw As Integer = 1 To 5
                        Dim indexBtn As Integer = (RowDraw - 1) * 5 + ColDraw - 1
                        If liquorPages(C_LiquorPage).ButtonTouchMakro(indexBtn) <> Nothing Then
                            oWrite.WriteLine("Col =" & ColDraw)
                            oWrite.WriteLine("Row =" & RowDraw)
                            oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & liquorPages(C_LiquorPage).ButtonTouchMakro(indexBtn) & ", ""C" & liquorPages(C_LiquorPage)(indexBtn) & """")
                        Else
                            ' Setting RowDraw past 3 and leaving the inner loop ends both loops at
                            ' the first empty slot. This works because both page builders fill
                            ' slots from 0 without gaps.
                            RowDraw = 9
                            Exit For
                        End If
                    Next ColDraw
                Next RowDraw

                ' Liquor pages get only a NEXT button. On the last page of a multi-page type,
                ' NextPage wraps to the first page, and single-page types have no link.
                If liquorPages(C_LiquorPage).NextPage <> Nothing Then
                    oWrite.WriteLine("Col = 4")
                    oWrite.WriteLine("Row = 4")
                    oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
                    oWrite.WriteLine("#FE WHITE,WHITE,GREEN,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
                    oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & liquorPages(C_LiquorPage).NextPage & ", ""NEXT""")
                End If


                oWrite.WriteLine("#MN MnInsertPS_BackButtons")
                oWrite.WriteLine("#X 5")
                oWrite.WriteLine("#MG MnScreenSaver, 200")

                ' Each filled slot gets a handler keyed by its button number. The handler sends
                ' ROLL_CHAR when that ButtonTable entry is Rolled and REG_POUR otherwise, with the
                ' entry's address, plays MnPourAnimation, and returns to this page with #MT.
                For sButt As Integer = 0 To 15
                    If liquorPages(C_LiquorPage).ButtonTouchMakro(sButt) <> Nothing Then
                        oWrite.WriteLine("Touch: " & liquorPages(C_LiquorPage).ButtonTouchMakro(sButt))
                        If .ButtonTable(liquorPages(C_LiquorPage).ButtonTouchMakro(sButt)).Rolled Then
                            oWrite.WriteLine("#SB ROLL_CHAR," & .ButtonTable(liquorPages(C_LiquorPage).ButtonTouchMakro(sButt)).Address)
                        Else
                            oWrite.WriteLine("#SB REG_POUR," & .ButtonTable(liquorPages(C_LiquorPage).ButtonTouchMakro(sButt)).Address)
                        End If
                        oWrite.WriteLine("#MN MnPourAnimation")
                        oWrite.WriteLine("#MT " & liquorPages(C_LiquorPage).TouchNum)
                    End If
                Next

                oWrite.WriteLine()
            Next C_LiquorPage


            'READ LIST OF COCK PAGES AND FILL SUB AREA FOR EACH LETTER
            For C_CockPageRead As Integer = 1 To 26
                For C_CockPageCount As Integer = 0 To CockPages(C_CockPageRead).Count - 1

                    oWrite.WriteLine("Touch: " & CockPages(C_CockPageRead)(C_CockPageCount).TouchNum)
                    oWrite.WriteLine("#DL")
                    oWrite.WriteLine("#AL 0, 0")
                    oWrite.WriteLine("#MK 0")
                    oWrite.WriteLine("ButtSize_X = 110")
                    oWrite.WriteLine("ButtSize_Y = 60")
                    oWrite.WriteLine("spcr_X = 6")
                    oWrite.WriteLine("spcr_Y = 8")
                    oWrite.WriteLine("#AF 10" & vbTab & "; Set font no. 5 for buttons")
                    oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
                    oWrite.WriteLine("#FE WHITE,WHITE,GREEN,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
                    oWrite.WriteLine("#AE 20,0 ;Set button type")

                    For RowDraw As Integer = 1 To 4
                        For ColDraw As Integer = 1 To 4
                            Dim BtnDraw As Integer = (RowDraw - 1) * 4 + ColDraw - 1
                            ' BtnDraw <= 13 keeps slots 14 and 15 off the page, since slot 15's
                            ' place is taken by BACK. A page of up to 14 cocktails therefore fits
                            ' exactly.
                            If CockPages(C_CockPageRead)(C_CockPageCount).ButtonTouchMakro(BtnDraw) <> Nothing And BtnDraw <= 13 Then
                                oWrite.WriteLine("Col =" & ColDraw)
                                oWrite.WriteLine("Row =" & RowDraw)
                                oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & CockPages(C_CockPageRead)(C_CockPageCount).ButtonTouchMakro(BtnDraw) & ", ""C" & CockPages(C_CockPageRead)(C_CockPageCount)(BtnDraw) & """")
                            Else
                                RowDraw = 9
                                Exit For
                            End If
                        Next ColDraw
                    Next RowDraw
                    ' Multi-page letters get PREV at col 1 and NEXT at col 2 of row 4, the places
                    ' slots 12 and 13 would use; those slots are empty on such pages because each
                    ' holds at most 12.
                    If CockPages(C_CockPageRead)(C_CockPageCount).NextPage <> Nothing Then
                        oWrite.WriteLine("Col = 1")
                        oWrite.WriteLine("Row = 4")
                        oWrite.WriteLine("#FA BLACK, BLACK;" & vbTab & ";Set Text Color")
                        oWrite.WriteLine("#FE WHITE,WHITE,16,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
                        oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & CockPages(C_CockPageRead)(C_CockPageCount).PrevPage & ", ""PREV""")
                        oWrite.WriteLine("Col = 2")
                        oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, " & CockPages(C_CockPageRead)(C_CockPageCount).NextPage & ", ""NEXT""")
                    End If

                    oWrite.WriteLine("#MN MnInsertBackButton")
                    oWrite.WriteLine("#X 5")
                    oWrite.WriteLine("#MG MnScreenSaver, 200")
                    ' For each cocktail on the page, the glass screen [0] and the pour and
                    ' instruction handlers [1] and [2] are written with this page's number, so
                    ' their BACK and final return lead here.
                    For nButt As Integer = 0 To 13

                        If CockPages(C_CockPageRead)(C_CockPageCount).ButtonTouchMakro(nButt) <> Nothing Then
                            ShowGlassInstructions(CockPages(C_CockPageRead)(C_CockPageCount).CocktailIndex(nButt), CockPages(C_CockPageRead)(C_CockPageCount).TouchNum)
                            ShowInstructions(CockPages(C_CockPageRead)(C_CockPageCount).CocktailIndex(nButt), CockPages(C_CockPageRead)(C_CockPageCount).TouchNum)
                        Else
                            Exit For
                        End If
                    Next nButt
                    oWrite.WriteLine()
                Next
            Next C_CockPageRead


            ' Each pour-size touch pauses port scanning, writes #YD KeyOn, sends PS_REQ with that
            ' size's address, waits, then turns scanning back on.
            oWrite.WriteLine("Touch: PS1")
            oWrite.WriteLine("#YA 0" & vbTab & ";Deactivate port scan")
            oWrite.WriteLine("#YD KeyOn, 0, 1")
            oWrite.WriteLine("#SB PS_REQ, PS1_ADDR")
            oWrite.WriteLine("#X 10")
            oWrite.WriteLine("#YA 1" & vbTab & ";REactivate port scan")

            oWrite.WriteLine("Touch: PS2")
            oWrite.WriteLine("#YA 0" & vbTab & ";Deactivate port scan")
            oWrite.WriteLine("#YD KeyOn, 0, 1")
            oWrite.WriteLine("#SB PS_REQ, PS2_ADDR")
            oWrite.WriteLine("#X 10")
            oWrite.WriteLine("#YA 1" & vbTab & ";REactivate port scan")

            oWrite.WriteLine("Touch: PS3")
            oWrite.WriteLine("#YA 0" & vbTab & ";Deactivate port scan")
            oWrite.WriteLine("#YD KeyOn, 0, 1")
            oWrite.WriteLine("#SB PS_REQ, PS3_ADDR")
            oWrite.WriteLine("#X 10")
            oWrite.WriteLine("#YA 1" & vbTab & ";REactivate port scan")

            ' Touch: Syrup1 draws the second hidden button (col 3, row 4) leading to Syrup2.
            ' Touch: Syrup2 draws the third (col 4, row 4) leading to Syrup3, the SYRUP page's
            ' number.
            oWrite.WriteLine("Touch: Syrup1")
            oWrite.WriteLine(";---- Place Hidden Syrup Button 2")
            oWrite.WriteLine("col = 3")
            oWrite.WriteLine("Row = 4")
            oWrite.WriteLine("#FE BLACK,BLACK,BLACK,BLACK,BLACK,BLACK" & vbTab & ";Set button color")
            oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, Syrup2, """)
            oWrite.WriteLine("#MG MnScreenSaver, 200 ;Start screen saver if not pressed")

            oWrite.WriteLine("Touch: Syrup2")
            oWrite.WriteLine(";---- Place Hidden Syrup Button 2")
            oWrite.WriteLine("col = 4")
            oWrite.WriteLine("Row = 4")
            oWrite.WriteLine("#FE BLACK,BLACK,BLACK,BLACK,BLACK,BLACK" & vbTab & ";Set button color")
            oWrite.WriteLine("#AT spcr_X*col+(col-1)*ButtSize_X, spcr_Y*Row+(Row-1)*ButtSize_Y, spcr_X*col+ButtSize_X*col, spcr_Y*Row+ButtSize_Y*Row, None, Syrup3, """)
            oWrite.WriteLine("#MG MnScreenSaver, 200 ;Start screen saver if not pressed")

            ' PS1_Verify to PS3_Verify set the matching pour-size switch. KeyOff shows STATION OFF
            ' and KeyOn returns to the main menu, while the numbered bit macros hold only #X 0.
            oWrite.WriteLine("BitMakro: PS1_Verify")
            oWrite.WriteLine("#AP PS1,1 ;Change PS button pressed")
            oWrite.WriteLine("BitMakro:   PS2_Verify")
            oWrite.WriteLine("#AP PS2,1 ;Change PS button pressed")
            oWrite.WriteLine("BitMakro:   PS3_Verify")
            oWrite.WriteLine("#AP PS3,1 ;Change PS button pressed")
            oWrite.WriteLine("BitMakro: 1")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 2")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 3")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 4")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: KeyOff")
            oWrite.WriteLine("#FD BLACK,BLACK")
            oWrite.WriteLine("#FZ WHITE, 0")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#AL 0, 0")
            oWrite.WriteLine("#YH 50")
            oWrite.WriteLine("#ZF 6")
            oWrite.WriteLine("#ZC XMAX/2,YMAX/2,""STATION OFF""")
            oWrite.WriteLine("#YD KeyOn, 0, KeyOn")
            oWrite.WriteLine("BitMakro: KeyOn")
            oWrite.WriteLine("#YH 100")
            oWrite.WriteLine("#MN MnSelectDrinkType")

            oWrite.WriteLine("BitMakro: 15")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 14")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 13")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 12")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 11")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 10")
            oWrite.WriteLine("#X 0")
            oWrite.WriteLine("BitMakro: 9")
            oWrite.WriteLine("#X 0")

            oWrite.WriteLine()
            oWrite.WriteLine(";Touch Codes used")
            ' Download[3] lists every touch code: first the count, then up to 100 codes from
            ' singles, duals and cocktails in that order, with the trailing comma trimmed. With
            ' 130 entries, it holds 130 and codes 0 to 99, and Download[4] holds codes 100 to 129.
            ' With no entries, the line is just "#SB 0".
            oWrite.WriteLine("Touch: Download[3]")
            Dim TouchCodes(.Singles.Count + .Duals.Count + .Cocks.Count - 1) As Object
            Dim iTouch As Integer = 0
            For Each [single] As objSingle In .Singles
                TouchCodes(iTouch) = [single].Button
                iTouch = iTouch + 1
            Next
            For Each dual As objDual In .Duals
                TouchCodes(iTouch) = dual.Button
                iTouch = iTouch + 1
            Next

            For Each cock As objCocktail In .Cocks
                TouchCodes(iTouch) = cock.Button
                iTouch = iTouch + 1
            Next

            sLine = "#SB " & iTouch & ","
            For iBtntext As Integer = 1 To 100
                If iBtntext <= iTouch Then
                    sLine = sLine & TouchCodes(iBtntext - 1) & ","
                End If
            Next
            sLine = sLine.Substring(0, Len(sLine) - 1)
            oWrite.WriteLine(sLine)
            ' Written only when there are more than 100 codes. The #MK 4 line ends the Download[3]
            ' handler just before the Download[4] handler begins.
            If TouchCodes.Count > 100 Then
                oWrite.WriteLine("#MK 4")
                oWrite.WriteLine("Touch: Download[4]")
                sLine = "#SB "
                For iBtntext = 100 To UBound(TouchCodes)
                    sLine = sLine & TouchCodes(iBtntext) & ","
                Next
                sLine = sLine.Substring(0, Len(sLine) - 1)
                oWrite.WriteLine(sLine)
            End If

            oWrite.WriteLine()
            oWrite.WriteLine("Touch: Download[5]")
            oWrite.WriteLine(";Touch Codes for readback-Item Category Names")
            sLine = "#SB "
            Dim Name As Object
            For Each btnName As String In My.Forms.TF.ButtonNames_Singles
                ' Appending eight spaces and keeping eight characters pads short names and cuts
                ' long ones, so every name field has the same width: "RUM" becomes "RUM" plus five
                ' spaces, and "MARGARITAS" becomes "MARGARIT".
                Name = btnName & "        "
                Name = Name.Substring(0, 8)
                sLine = sLine & CQuote & Name & CQuote & ","
            Next
            For Each btnName As String In My.Forms.TF.ButtonNames_Duals
                Name = btnName & "        "
                Name = Name.Substring(0, 8)
                sLine = sLine & CQuote & Name & CQuote & ","
            Next
            Name = My.Forms.TF.ButtonNames_Cocktail & "        "
            Name = Name.Substring(0, 8)
            sLine = sLine & CQuote & Name & CQuote
            oWrite.WriteLine(sLine)

            oWrite.WriteLine()
            oWrite.WriteLine("Touch: Download[6]")
            oWrite.WriteLine(";Touch Codes for readback-Button Colors")
            sLine = "#SB "
            ' Colours are written from position 1 of each array, then the cocktail colour,
            ' separated by commas.
            For iBtn As Integer = 1 To My.Forms.TF.ButtonColors_Singles.Count - 1
                sLine = sLine & My.Forms.TF.ButtonColors_Singles(iBtn) & ","
            Next
            For iBtn As Integer = 1 To My.Forms.TF.ButtonColors_Duals.Count - 1
                sLine = sLine & My.Forms.TF.ButtonColors_Duals(iBtn) & ","
            Next
            sLine = sLine & My.Forms.TF.ButtonColors_Cocktail
            oWrite.WriteLine(sLine)

            oWrite.WriteLine()
            oWrite.WriteLine(";Touch Codes for readback-Singles")
            ' Each single's readback sits under its own Button[3] handler: "S", the padded type
            ' name and the ButtonName.
            For Each [single] As objSingle In My.Forms.TF.Singles
                Name = [single].Type & "        "
                Name = Name.Substring(0, 8)
                oWrite.WriteLine("Touch: " & [single].Button & "[3]")
                oWrite.WriteLine("#SB " & CQuote & "S" & CQuote & "," & CQuote & Name & CQuote & "," & CQuote & [single].ButtonName & CQuote)
            Next
            oWrite.WriteLine(";Touch Codes for readback-Duals")
            For Each dual As objDual In My.Forms.TF.Duals
                ' Dual readback adds the syrup number between the padded type and the ButtonName,
                ' after a "D" marker.
                oWrite.WriteLine("Touch: " & dual.Button & "[3]")
                Name = dual.Type & "        "
                Name = Name.Substring(0, 8)
                oWrite.WriteLine("#SB " & CQuote & "D" & CQuote & "," & CQuote & Name & CQuote & "," & dual.Syrup & "," & CQuote & dual.ButtonName & CQuote)
            Next

            oWrite.WriteLine(";Touch Codes for readback-Cocktails")
            Name = My.Forms.TF.ButtonNames_Cocktail & "        "
            Name = Name.Substring(0, 8)

            For Each cock As objCocktail In My.Forms.TF.Cocks
                oWrite.WriteLine("Touch: " & cock.Button & "[3]")
                oWrite.WriteLine("#MK 4")
                oWrite.WriteLine("#SB " & CQuote & "C" & CQuote & "," & CQuote & Name & CQuote & "," & cock.Mixer & "," & CQuote & cock.Name & CQuote)
                oWrite.WriteLine("Touch: " & cock.Button & "[4]")
                oWrite.WriteLine("#MK 5")
                oWrite.WriteLine("#SB " & CQuote & cock.Glass & "|" & cock.GlassInstruction & CQuote)
                oWrite.WriteLine("Touch: " & cock.Button & "[5]")
                oWrite.WriteLine("#MK 6")
                oWrite.WriteLine("#SB " & CQuote & cock.ServingInstructions(1) & "|" & cock.ServingInstructions(2) & CQuote)
                oWrite.WriteLine("Touch: " & cock.Button & "[6]")
                oWrite.WriteLine("#SB " & CQuote & cock.ServingInstructions(3) & "|" & cock.ServingInstructions(4) & "|" & cock.ServingInstructions(5) & CQuote)
                oWrite.WriteLine("#MK 3")
            Next

            ' Closing flushes the StreamWriter's buffer, so the file is complete on disk before
            ' the compiler reads it.
            oWrite.Close()

            Dim FTCompile As New Process
            ' The compiler is expected in a fixed subfolder of the executable's own folder.
            FTCompile.StartInfo.FileName = GetDirectoryfromFilename(Application.ExecutablePath) & "\ELECTRONIC ASSEMBLY LCD Tools\ediptftcomp.exe"
            FTCompile.StartInfo.Arguments = CQuote & filename & CQuote
            ' The quoted filename reaches the compiler as one argument even with spaces in the
            ' path. WaitForExit blocks the calling thread until the compiler ends, so any exit
            ' code but 0 is a failed compile, and no .df is sent.
            FTCompile.Start()
            FTCompile.WaitForExit()
            If FTCompile.ExitCode <> 0 Then
                'Compile Failed
                MessageBox.Show("Compile failed")
            Else
                DFAutoLoad(RemoveExtension(filename) & ".df")
            End If
            .DisableEvents = False
        End With
    End Sub

    ''' <summary>
    ''' Writes a cocktail's first screen, its Button[0] handler. It shows the glass picture unless
    ''' Glass is "**NONE**", a touch-to-pour prompt, the glass instruction and a BACK to menupage.
    ''' The #MK 1 line pairs this screen with the [1] handler that ShowInstructions writes next.
    ''' cock is an index into TF.Cocks.
    ''' </summary>
    Private Sub ShowGlassInstructions(cock As Integer, menupage As Integer)
        oWrite.WriteLine("Touch: " & My.Forms.TF.Cocks(cock).Button & "[0]")
        oWrite.WriteLine("#DL")
        oWrite.WriteLine("#MK 1")
        oWrite.WriteLine("#AL 0, 0")
        oWrite.WriteLine("#AE 0,0")
        ' The full-screen touch area's action is the cocktail's own button code, so a press
        ' anywhere on this screen sends that code again.
        oWrite.WriteLine("#AT 0,0,XMAX,YMAX, None," & My.Forms.TF.Cocks(cock).Button & ",""""")
        Select Case My.Forms.TF.Cocks(cock).Glass.ToUpper
            Case "**NONE**"
                'do nothing
            Case Else
                ' The upper-cased Glass value is passed to #UI as a name, so it has to match one
                ' of the constants written for the glass files at the top of the script.
                oWrite.WriteLine("#UI 145,15," & My.Forms.TF.Cocks(cock).Glass.ToUpper)
        End Select
        oWrite.WriteLine("#ZF 6")
        oWrite.WriteLine("#FZ BLACK, WHITE")
        If My.Forms.TF.Cocks(cock).Glass.ToUpper <> "**NONE**" Then
            oWrite.WriteLine("#ZC XMAX/2,YMAX/3+20, """ & My.Forms.TF.Cocks(cock).Glass.ToUpper & "-TOUCH TO POUR""")
        Else
            oWrite.WriteLine("#ZC XMAX/2,YMAX/3+20, ""TOUCH TO POUR""")
        End If

        oWrite.WriteLine("#FZ WHITE,0")
        oWrite.WriteLine("#ZC XMAX/2,240,""" & My.Forms.TF.Cocks(cock).GlassInstruction & """")
        oWrite.WriteLine("#AE 20,0")
        oWrite.WriteLine("#FE WHITE,WHITE,RED,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
        ' BACK sits in the top-right corner, x XMAX-80 to XMAX and y 0 to 60, and returns to the
        ' cocktail page that listed this drink.
        oWrite.WriteLine("#AT XMAX-80, 0, XMAX, 60, None, " & menupage & ", ""BACK""")
        oWrite.WriteLine("#MG MnScreenSaver, 200 ;Start screen saver if not pressed")

    End Sub

    ''' <summary>
    ''' Writes the pour steps of a cocktail. The [1] handler pours the cocktail's button. When Mixer
    ''' is non-zero, it then shows PRESS AGAIN with #MK 2, and the [2] handler pours the mixer.
    ''' After the last pour comes the serving-instruction screen if any line is set, or otherwise a
    ''' jump back to menupage with #MT.
    ''' </summary>
    Private Sub ShowInstructions(cock As Integer, menupage As Integer)
        Dim C As objCocktail
        C = My.Forms.TF.Cocks(cock)

        oWrite.WriteLine("Touch: " & C.Button & "[1]")
        If My.Forms.TF.ButtonTable(C.Button).Rolled Then
            oWrite.WriteLine("#SB ROLL_CHAR," & My.Forms.TF.ButtonTable(C.Button).Address)
        Else
            oWrite.WriteLine("#SB REG_POUR," & My.Forms.TF.ButtonTable(C.Button).Address)
        End If
        oWrite.WriteLine("#MN MnPourAnimation")
        oWrite.WriteLine("#AE 20,0")
        oWrite.WriteLine("LineStart = 15")
        oWrite.WriteLine("LineY = 35")

        ' Mixer 0 means no mixer, matching the loader, which treats button 0 as none.
        If C.Mixer <> 0 Then
            oWrite.WriteLine("#MK 2")
            oWrite.WriteLine("#X 20")
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#FE WHITE,WHITE,RED,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
            ' The full-screen area sends the cocktail's code again, and the #MK 2 above pairs that
            ' press with the [2] mixer handler written next. The serving-instruction lines below
            ' then follow that handler instead of [1].
            oWrite.WriteLine("#AT 0,0,XMAX,YMAX, None, " & C.Button & ", """" ;Place full screen button that goes back to proper cocktail menu")
            oWrite.WriteLine("#ZC XMAX/2,YMAX/2-15,""PRESS AGAIN|TO ADD MIXERS""")
            oWrite.WriteLine("Touch: " & C.Button & "[2]")
            If My.Forms.TF.ButtonTable(C.Mixer).Rolled Then
                oWrite.WriteLine("#SB ROLL_CHAR," & My.Forms.TF.ButtonTable(C.Mixer).Address)
            Else
                oWrite.WriteLine("#SB REG_POUR," & My.Forms.TF.ButtonTable(C.Mixer).Address)
            End If
            oWrite.WriteLine("#MN MnPourAnimation")
        End If


        If C.ServingInstructions(1) <> "" Or C.ServingInstructions(2) <> "" Or C.ServingInstructions(3) <> "" Or C.ServingInstructions(4) <> "" Or C.ServingInstructions(5) <> "" Then
            oWrite.WriteLine("#DL")
            oWrite.WriteLine("#FE WHITE,WHITE,BLUE,WHITE,WHITE,YELLOW" & vbTab & ";Set button color")
            ' Here the full-screen area leads back to menupage, the cocktail page that listed this
            ' drink.
            oWrite.WriteLine("#AT 0,0,XMAX,YMAX, None," & menupage & ", """"" & vbTab & ";Place full screen button that goes back to proper cocktail menu")
            oWrite.WriteLine("#ZC XMAX/2,LineStart,""SERVING INSTRUCTIONS""")
            If C.ServingInstructions(1) <> "" Then oWrite.WriteLine("#ZL 15,LineStart+LineY*2,""" & C.ServingInstructions(1) & """")
            If C.ServingInstructions(2) <> "" Then oWrite.WriteLine("#ZL 15,LineStart+LineY*3,""" & C.ServingInstructions(2) & """")
            If C.ServingInstructions(3) <> "" Then oWrite.WriteLine("#ZL 15,LineStart+LineY*4,""" & C.ServingInstructions(3) & """")
            If C.ServingInstructions(4) <> "" Then oWrite.WriteLine("#ZL 15,LineStart+LineY*5,""" & C.ServingInstructions(4) & """")
            If C.ServingInstructions(5) <> "" Then oWrite.WriteLine("#ZL 15,LineStart+LineY*6,""" & C.ServingInstructions(5) & """")
            oWrite.WriteLine("#MG MnScreenSaver, 200 ;Start screen saver if not pressed")
        Else
            oWrite.WriteLine("#MT " & menupage)
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole compiled file into memory and passes it to SendDFstring in chunks of 255
    ''' bytes, with the last chunk holding the remainder. It updates Data_Transfer_Screen and pauses
    ''' 50 ms after each chunk, so 600 bytes go as 255, 255 and 90. A failed send shows a message
    ''' and stops at that chunk.
    ''' </summary>
    Friend Sub DFAutoLoad(filename As String)
        'direction file format should be parsed into 255 byte chunks

        Dim DFNumBytes As Integer = 255

        Dim objFile As New FileInfo(filename)
        ' The stream and reader are closed as soon as the bytes are read, so the file is not held
        ' open during the transfer.
        Dim ffstream As New FileStream(filename, FileMode.Open, FileAccess.Read)
        Dim objReader As New BinaryReader(ffstream)
        Dim fileBytes() As Byte = objReader.ReadBytes(objFile.Length)
        objReader.Close()
        ffstream.Close()
        Dim aSendBytes(DFNumBytes - 1) As Byte

        ' (UBound \ 255) + 1 is the chunk count given to the progress screen. 600 bytes have
        ' UBound 599, and 599 \ 255 = 2, so 3 chunks. Exactly 510 bytes give 509 \ 255 = 1, so 2
        ' chunks.
        Data_Transfer_Screen.ShowInitialScreen_TS_Update((UBound(fileBytes) \ DFNumBytes) + 1)


        Dim iIndex As Integer = 0
        While (iIndex <= UBound(fileBytes))

            ' A full chunk is taken while at least 255 bytes remain (UBound - iIndex >= 254);
            ' otherwise the buffer is shrunk to the rest, 90 bytes for the 600-byte example. Only
            ' the final chunk can be short, so shrinking aSendBytes never affects an earlier send.
            If (UBound(fileBytes) - iIndex >= DFNumBytes - 1) Then
                For ByteIndex As Integer = 0 To DFNumBytes - 1
                    aSendBytes(ByteIndex) = fileBytes(iIndex)
                    iIndex = iIndex + 1
                Next ByteIndex
            Else
                ReDim aSendBytes(UBound(fileBytes) - iIndex)
                For ByteIndex As Integer = 0 To UBound(aSendBytes)
                    aSendBytes(ByteIndex) = fileBytes(iIndex)
                    iIndex = iIndex + 1
                Next ByteIndex
            End If
            Data_Transfer_Screen.UpdateStatus(0, 1)

            If Not SendDFstring(aSendBytes) Then
                MessageBox.Show("Serial Send Error")
                Exit Sub
            End If
            ' The pause follows every chunk, so a 600-byte file spends at least 150 ms in pauses
            ' alone.
            Threading.Thread.Sleep(50)

        End While
        Data_Transfer_Screen.Close()

    End Sub

#End Region

#Region "Button Table Save/load"

    ''' <summary>
    ''' Resets the button-table grid to 164 rows numbered 1 to 164, all in use and not rolled, then
    ''' turns the last four rows into PS1, PS2, PS3 and ROLL with fixed addresses. Only the grid
    ''' changes; the ButtonTable object is not touched. Any exception is swallowed, leaving the rows
    ''' added so far.
    ''' </summary>
    Friend Sub NewButtonTable()
        With TF
            Try
                .DGV_ButtonTable.Rows.Clear()
                For iIndex As Integer = 1 To 164
                    Dim newRow As New Windows.Forms.DataGridViewRow
                    newRow.CreateCells(.DGV_ButtonTable)

                    newRow.Cells(0).Value = True
                    newRow.Cells(1).Value = False
                    newRow.Cells(2).Value = iIndex
                    .DGV_ButtonTable.Rows.Add(newRow)
                Next iIndex

                ' Grid indices are zero-based, so rows 160 to 163 are the ones numbered 161 to
                ' 164.
                .DGV_ButtonTable("DGV_ButtonTable_Use", 160).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 160).Value = "PS1"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 160).Value = 121

                .DGV_ButtonTable("DGV_ButtonTable_Use", 161).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 161).Value = "PS2"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 161).Value = 120

                .DGV_ButtonTable("DGV_ButtonTable_Use", 162).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 162).Value = "PS3"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 162).Value = 123

                .DGV_ButtonTable("DGV_ButtonTable_Use", 163).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 163).Value = "ROLL"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 163).Value = 124
            Catch

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Redraws the grid from the ButtonTable object: one row per button from 1 to MAX_BUTTONS, then
    ''' four rows for PS1, PS2, PS3 and ROLL. The four special rows always show Use checked and
    ''' Rolled clear, whatever the object holds. Exceptions are swallowed.
    ''' </summary>
    Friend Sub RebuildButtonTable()
        With TF
            Try
                .DGV_ButtonTable.Rows.Clear()
                For iIndex As Integer = 1 To TF.MAX_BUTTONS
                    Dim newRow As New Windows.Forms.DataGridViewRow
                    newRow.CreateCells(.DGV_ButtonTable)
                    newRow.Cells(0).Value = Not .ButtonTable(iIndex).Restricted
                    newRow.Cells(1).Value = .ButtonTable(iIndex).Rolled
                    newRow.Cells(2).Value = iIndex
                    newRow.Cells(3).Value = .ButtonTable(iIndex).Address
                    ' Use is shown as the inverse of Restricted, and the last cell joins S and R,
                    ' so S 2 and R 5 give "S2R5".
                    newRow.Cells(4).Value = "S" & .ButtonTable(iIndex).S & "R" & .ButtonTable(iIndex).R
                    .DGV_ButtonTable.Rows.Add(newRow)
                Next
                Dim iSpecial() As String = {"PS1", "PS2", "PS3", "ROLL"}
                ' The four parallel arrays keep the special entries in the order PS1, PS2, PS3,
                ' ROLL, matched to iSpecial by index.
                Dim iSpecial_Addresses() As Integer = {.ButtonTable.PS1.Address, .ButtonTable.PS2.Address, .ButtonTable.PS3.Address, .ButtonTable.Roll.Address}
                Dim iSpecial_S() As Integer = {.ButtonTable.PS1.S, .ButtonTable.PS2.S, .ButtonTable.PS3.S, .ButtonTable.Roll.S}
                Dim iSpecial_R() As Integer = {.ButtonTable.PS1.R, .ButtonTable.PS2.R, .ButtonTable.PS3.R, .ButtonTable.Roll.R}
                For iIndex As Integer = 1 To 4
                    Dim newRow As New Windows.Forms.DataGridViewRow
                    newRow.CreateCells(.DGV_ButtonTable)
                    newRow.Cells(0).Value = True
                    newRow.Cells(1).Value = False
                    newRow.Cells(2).Value = iSpecial(iIndex - 1)
                    newRow.Cells(3).Value = iSpecial_Addresses(iIndex - 1)
                    newRow.Cells(4).Value = "S" & iSpecial_S(iIndex - 1) & "R" & iSpecial_R(iIndex - 1)
                    .DGV_ButtonTable.Rows.Add(newRow)
                Next

            Catch
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Writes the buttontable element: the name, then MAX_BUTTONS numbered entries, then the four
    ''' special entries. It writes to xWrite when one is given, and otherwise to a file it creates,
    ''' heads and closes itself. FileName is only used in that second case.
    ''' </summary>
    Friend Sub SaveButtonTable(FileName As String, Optional xWrite As Xml.XmlWriter = Nothing)
        With TF
            .DisableEvents = True

            ' bOpen records whether the caller owns the writer, so the file is only closed here
            ' when this method opened it.
            Dim bOpen As Boolean = True
            If xWrite Is Nothing Then
                bOpen = False
                xWrite = XML_CreateNewFile(FileName)
                XML_FileHeader(xWrite, True)
            End If

            'Write button table
            xWrite.WriteStartElement("buttontable")
            xWrite.WriteElementString("name", TF.ButtonTable.Name)

            For iIndex = 1 To TF.MAX_BUTTONS
                XML_AddButtonTableButton(xWrite, .ButtonTable(iIndex))
            Next

            XML_AddButtonTableButton(xWrite, TF.ButtonTable.PS1)
            XML_AddButtonTableButton(xWrite, TF.ButtonTable.PS2)
            XML_AddButtonTableButton(xWrite, TF.ButtonTable.PS3)
            XML_AddButtonTableButton(xWrite, TF.ButtonTable.Roll)

            If Not bOpen Then XML_Close(xWrite)
            ' Runs after writing, so a newly saved table file in DIR_ButtonTable shows up in
            ' CB_ButtonTables at once.
            Rebuild_ButtonTableComboBox()

            .DisableEvents = False
        End With
    End Sub


    ''' <summary>
    ''' Loads a table by extension: XML through XML_LOAD_ButtonTable, text through
    ''' LoadButtonTable_TXT with ForceName. The grid is rebuilt from the loaded table only when the
    ''' loader returns True. An unknown extension shows a message and returns False, and ForceName
    ''' has no effect on XML files.
    ''' </summary>
    Friend Function LoadButtonTable(filename As String, Optional ForceName As String = "") As Boolean
        Dim bLoaded As Boolean
        Select Case GetExtension(filename).ToLower
            Case "xml"
                bLoaded = XML_LOAD_ButtonTable(filename)
            Case "txt"
                GoTo LTEXTLoad
            Case Else
                MessageBox.Show("Wrong File Type")
        End Select
        GoTo LEndNowLOad
LTEXTLoad:
        bLoaded = LoadButtonTable_TXT(filename, ForceName)
LEndNowLOad:
        If bLoaded Then
            RebuildButtonTable()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the button table from an XML file into TF.ButtonTable. It sets the table name and
    ''' combo text from setupfile/buttontable/name, then routes each button node by its CLCS_Item to
    ''' PS1, PS2, PS3 or Roll (case-insensitive) or to the numbered slot. Any failure inside the Try
    ''' shows one message and returns False.
    ''' </summary>
    Friend Function XML_LOAD_ButtonTable(filename As String) As Boolean
        With TF
            If Not IO.File.Exists(filename) Then
                MessageBox.Show("Error loading button table. File Does Not Exist")
                Return False
            End If
            Dim XMLRead As New Xml.XmlDocument
            ' Load runs before the Try, so an unparsable file raises its exception to the caller
            ' instead of showing the message below.
            XMLRead.Load(filename)

            Dim oNodeList As Xml.XmlNodeList
            Dim oNode As Xml.XmlNode

            .DisableEvents = True
            Try
                Dim iButtonTable As objButtonTable = .ButtonTable
                ' The softwareversion node must exist: SelectSingleNode returns Nothing for a
                ' missing node, and reading InnerText then throws into the Catch below.
                Dim s As String = XMLRead.SelectSingleNode("setupfile/softwareversion").InnerText
                Dim iMajor As Integer = CInt(s.Split(".")(0))
                Dim iMinor As Integer = CInt(s.Split(".")(1).Substring(0, 1))
                Dim iSub As Integer = 0
                If s.Split(".")(1).Length > 1 Then iSub = CInt(s.Split(".")(1).Substring(1, 1))
                Dim iSubSub As Integer = 0
                If UBound(s.Split(".")) = 2 Then iSubSub = CInt(s.Split(".")(2))
                iButtonTable.Name = XMLRead.SelectSingleNode("setupfile/buttontable/name").InnerText
                .CB_ButtonTables.Text = iButtonTable.Name

                oNodeList = XMLRead.SelectNodes("setupfile/buttontable/button")
                For Each oNode In oNodeList
                    Dim newButton As objButtonTableItem = XML_ReadButtonTableButton(oNode)
                    Select Case newButton.CLCS_Item.ToLower
                        Case "ps1"
                            iButtonTable.PS1 = newButton
                        Case "ps2"
                            iButtonTable.PS2 = newButton
                        Case "ps3"
                            iButtonTable.PS3 = newButton
                        Case "roll"
                            iButtonTable.Roll = newButton
                        Case Else
                            Try
                                ' A CLCS_Item that is non-numeric or out of range is skipped by
                                ' the inner Catch, and the remaining nodes still load.
                                iButtonTable(CInt(newButton.CLCS_Item)) = newButton
                            Catch ex As Exception
                                'Ignore if out of button table bounds
                            End Try
                    End Select
                Next

            Catch
                MessageBox.Show("Error Loading Button Table")
                .DisableEvents = False
                Return False
            End Try
            .DisableEvents = False
            Return True
        End With
    End Function

    ''' <summary>
    ''' Reads the BUTTON TABLE block of a tab-separated text file into TF.ButtonTable, naming the
    ''' table ForceName or, if that is empty, the file name without its extension. It returns False
    ''' with no message when the file is missing, and after one message when any row fails to parse.
    ''' </summary>
    Friend Function LoadButtonTable_TXT(FileName As String, Optional ForceName As String = "") As Boolean
        If Not File.Exists(FileName) Then Return False
        Dim objReader As New StreamReader(FileName)
        With TF
            .DisableEvents = True
            Try
                ' The name is set before any row is read, so it stays even if parsing fails later.
                If ForceName <> "" Then
                    .ButtonTable.Name = ForceName
                    My.Forms.TF.CB_ButtonTables.Text = ForceName
                Else
                    .ButtonTable.Name = RemoveExtension(GetFileOrDirectoryNameFromPath(FileName))
                    My.Forms.TF.CB_ButtonTables.Text = RemoveExtension(GetFileOrDirectoryNameFromPath(FileName))
                End If


                ' The table is not cleared first, so entries the file does not list keep their
                ' previous values.
                While (objReader.Peek() <> -1)
                    Dim Line() As String = objReader.ReadLine.Split(vbTab)
                    ' Only a first field equal to "BUTTON TABLE", in any case, starts the block,
                    ' so a setup file's "BUTTON TABLE:" line naming the table is passed over. The
                    ' two lines after the header are skipped, and rows run to the first blank
                    ' first field.
                    If Line(0).ToUpper = "BUTTON TABLE" Then
                        objReader.ReadLine()
                        objReader.ReadLine()
                        While (objReader.Peek() <> -1)
                            Line = objReader.ReadLine().Split(vbTab)
                            If Line(0) = "" Then Exit While
                            Dim newButton As New objButtonTableItem
                            newButton.CLCS_Item = Line(2)
                            newButton.Restricted = Not CBool(Line(0))
                            If Not newButton.Restricted Then newButton.Address = CInt(Line(3)) Else newButton.Address = 110
                            ' Rows are Use, Roll, item, address. A row whose Use is false becomes
                            ' Restricted and gets address 110 without its address column being
                            ' parsed. PS1, PS2, PS3 and ROLL must be upper case and keep their
                            ' previous Rolled value; any other item must be a number, used as the
                            ' slot index.
                            Select Case newButton.CLCS_Item
                                Case "PS1"
                                    .ButtonTable.PS1 = newButton
                                Case "PS2"
                                    .ButtonTable.PS2 = newButton
                                Case "PS3"
                                    .ButtonTable.PS3 = newButton
                                Case "ROLL"
                                    .ButtonTable.Roll = newButton
                                Case Else
                                    newButton.Rolled = CBool(Line(1))
                                    .ButtonTable(CInt(newButton.CLCS_Item)) = newButton
                            End Select
                        End While
                    End If
                End While
                objReader.Close()
            Catch ex As Exception
                MessageBox.Show("Error loading button table.")
                objReader.Close()
                .DisableEvents = False
                Return False
            End Try
            .DisableEvents = False
        End With
        Return True
    End Function

    ''' <summary>
    ''' Copies lines from objReader into FileName up to and including the "**END OF SETUP**" line,
    ''' or to the end if that line never comes, and leaves the reader just after the marker. On an
    ''' exception it shows a message and resets the grid to NewButtonTable's 164-row layout, also
    ''' clearing Roll on the four special rows.
    ''' </summary>
    Friend Sub WriteButtonTable_FromSetup(objReader As StreamReader, FileName As String)
        With TF
            .DisableEvents = True

            Try
                'first copy the front of the setup file
                .DisableEvents = True
                Dim objNewWriter As New StreamWriter(FileName)
                While (objReader.Peek() <> -1)
                    Dim Line As String = objReader.ReadLine()
                    objNewWriter.WriteLine(Line)
                    ' The marker line itself is written before the loop exits, so the copy ends
                    ' with it.
                    If Line = "**END OF SETUP**" Then Exit While
                End While

                objNewWriter.Close()
            Catch ex As Exception
                ' The grid reset below mirrors NewButtonTable and also sets the Roll column to
                ' False on rows 160 to 163.
                MessageBox.Show("Error saving button table.")
                .DGV_ButtonTable.Rows.Clear()
                For iIndex As Integer = 1 To 164
                    Dim newRow As New Windows.Forms.DataGridViewRow
                    newRow.CreateCells(.DGV_ButtonTable)

                    newRow.Cells(0).Value = True
                    newRow.Cells(1).Value = False
                    newRow.Cells(2).Value = iIndex
                    .DGV_ButtonTable.Rows.Add(newRow)
                Next iIndex

                .DGV_ButtonTable("DGV_ButtonTable_Use", 160).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 160).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 160).Value = "PS1"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 160).Value = 121

                .DGV_ButtonTable("DGV_ButtonTable_Use", 161).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 161).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 161).Value = "PS2"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 161).Value = 120

                .DGV_ButtonTable("DGV_ButtonTable_Use", 162).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 162).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 162).Value = "PS3"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 162).Value = 123

                .DGV_ButtonTable("DGV_ButtonTable_Use", 163).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 163).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 163).Value = "ROLL"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 163).Value = 124

            End Try
            .DisableEvents = False
        End With
    End Sub

    ''' <summary>
    ''' Same body as WriteButtonTable_FromSetup.
    ''' </summary>
    Friend Sub WriteButtonTable_FromSetup_DELETE(objReader As StreamReader, FileName As String)
        With TF
            .DisableEvents = True

            Try
                'first copy the front of the setup file
                .DisableEvents = True
                Dim objNewWriter As New StreamWriter(FileName)
                While (objReader.Peek() <> -1)
                    Dim Line As String = objReader.ReadLine()
                    objNewWriter.WriteLine(Line)
                    If Line = "**END OF SETUP**" Then Exit While
                End While

                objNewWriter.Close()
            Catch ex As Exception
                MessageBox.Show("Error saving button table.")
                .DGV_ButtonTable.Rows.Clear()
                For iIndex As Integer = 1 To 164
                    Dim newRow As New Windows.Forms.DataGridViewRow
                    newRow.CreateCells(.DGV_ButtonTable)

                    newRow.Cells(0).Value = True
                    newRow.Cells(1).Value = False
                    newRow.Cells(2).Value = iIndex
                    .DGV_ButtonTable.Rows.Add(newRow)
                Next iIndex

                .DGV_ButtonTable("DGV_ButtonTable_Use", 160).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 160).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 160).Value = "PS1"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 160).Value = 121

                .DGV_ButtonTable("DGV_ButtonTable_Use", 161).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 161).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 161).Value = "PS2"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 161).Value = 120

                .DGV_ButtonTable("DGV_ButtonTable_Use", 162).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 162).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 162).Value = "PS3"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 162).Value = 123

                .DGV_ButtonTable("DGV_ButtonTable_Use", 163).Value = True
                .DGV_ButtonTable("DGV_ButtonTable_Roll", 163).Value = False
                .DGV_ButtonTable("DGV_ButtonTable_CLCSButton", 163).Value = "ROLL"
                .DGV_ButtonTable("DGV_ButtonTable_Address", 163).Value = 124

            End Try
            .DisableEvents = False
        End With
    End Sub

#End Region

#Region "Menu Buttons and Lists"
    ''' <summary>
    ''' MenuButtons take the names and colours of ButtonNames_* and ButtonColors_*: singles at
    ''' positions 1-10, duals 1-2 and the cocktail button 1.
    ''' </summary>
    Friend Sub Rebuild_MenuButtons()
        ' The list is cleared first, so the result mirrors the arrays exactly: singles in position
        ' order, then duals, then the single cocktail entry.
        TF.MenuButtons.Clear()
        For Position As Integer = 1 To TF.ButtonNames_Singles.Count - 1
            TF.MenuButtons.Add(New objMenuButton With {.Type = "SINGLE", .Position = Position, .Name = TF.ButtonNames_Singles(Position), .Color = TF.ButtonColors_Singles(Position)})
        Next
        For Position As Integer = 1 To TF.ButtonNames_Duals.Count - 1
            TF.MenuButtons.Add(New objMenuButton With {.Type = "DUAL", .Position = Position, .Name = TF.ButtonNames_Duals(Position), .Color = TF.ButtonColors_Duals(Position)})
        Next
        TF.MenuButtons.Add(New objMenuButton With {.Type = "COCKTAIL", .Position = 1, .Name = TF.ButtonNames_Cocktail, .Color = TF.ButtonColors_Cocktail})
    End Sub

    ''' <summary>
    ''' ButtonNames_* and ButtonColors_* take the names and colours of MenuButtons.
    ''' </summary>
    Friend Sub Rebuild_UI_ComboBoxes()
        ' Position indexes the arrays directly, so each menu button's Position must lie within
        ' that array's bounds. The rebuild calls come after the loop because Rebuild_MenuButtons
        ' clears MenuButtons, and a List cannot change while For Each is enumerating it.
        For Each MenuButton As objMenuButton In TF.MenuButtons
            Select Case MenuButton.Type
                Case "SINGLE"
                    TF.ButtonNames_Singles(MenuButton.Position) = MenuButton.Name
                    TF.ButtonColors_Singles(MenuButton.Position) = MenuButton.Color
                Case "DUAL"
                    TF.ButtonNames_Duals(MenuButton.Position) = MenuButton.Name
                    TF.ButtonColors_Duals(MenuButton.Position) = MenuButton.Color
                Case "COCKTAIL"
                    TF.ButtonNames_Cocktail = MenuButton.Name
                    TF.ButtonColors_Cocktail = MenuButton.Color
            End Select
        Next
        ' Both rebuilds end by calling Rebuild_MenuButtons, so MenuButtons is regenerated twice
        ' from the arrays just written and ends matching them.
        Rebuild_Single_Boxes()
        Rebuild_Dual_Boxes()
    End Sub

    Friend Sub Rebuild_Single_Boxes()
        TF.DGV_Single_Type.Items.Clear()
        ' AddRange takes the whole array, including element 0, which the menu code skips.
        TF.DGV_Single_Type.Items.AddRange(TF.ButtonNames_Singles.ToArray)
        Rebuild_MenuButtons()
    End Sub

    Friend Sub Rebuild_Dual_Boxes()
        TF.DGV_Dual_Type.Items.Clear()
        TF.DGV_Dual_Type.Items.AddRange(TF.ButtonNames_Duals.ToArray)
        Rebuild_MenuButtons()
    End Sub

    Friend Sub Rebuild_ButtonTableComboBox()
        TF.CB_ButtonTables.Items.Clear()
        ' Only *.xml files in DIR_ButtonTable are listed, by name without extension, and the box
        ' text is then set to the current table's name.
        For Each TableFile As String In Directory.GetFiles(TF.DIR_ButtonTable, "*.xml")
            TF.CB_ButtonTables.Items.Add(RemoveExtension(GetFileOrDirectoryNameFromPath(TableFile)))
        Next
        TF.CB_ButtonTables.Text = TF.ButtonTable.Name
    End Sub
#End Region

End Module
