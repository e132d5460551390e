''' <summary>
''' Writes the touchscreen setup file through an XmlWriter and reads it back through an XmlDocument
''' into the shared TF object. Writing must go in order: XML_CreateNewFile, then XML_FileHeader,
''' which opens the "setupfile" root, then the Add helpers, then XML_Close, which ends that root and
''' closes the file. XML_LOAD_SetupFile checks the file and loads the document. It then hands each
''' selected node to a Read helper, which builds one object, appends it to a TF list and marks its
''' button numbers as used in TF.Buttons. It finishes by loading the button table through
''' LoadButtonTable, and the Finally block always restores TF's event flag and refreshes the UI.
''' </summary>
Module XML_Tools
    Private Const CTab As Char = ControlChars.Tab
    Private Const CQte As Char = Chr(34)
    'Returns an XML file with an indentation settings
    Friend Function XML_CreateNewFile(ByVal filename As String) As Xml.XmlWriter
        'Returns an XML file with an indentation settings
        Dim m_XWS As New Xml.XmlWriterSettings
        ' Indentation puts each element on its own line, so the file stays readable when opened by
        ' hand.
        m_XWS.Indent = True
        ' XmlWriter.Create creates the file, replacing any existing file of that name, and the
        ' caller owns the returned writer until XML_Close.
        Dim m_XW As Xml.XmlWriter = Xml.XmlWriter.Create(filename, m_XWS)
        ' Only the XML declaration is written here; XML_FileHeader must still open the root
        ' element that XML_Close ends.
        m_XW.WriteStartDocument()
        Return m_XW
    End Function
    'closes file
    Friend Sub XML_Close(ByRef xWrite As Xml.XmlWriter)
        ' Ends the root element opened by XML_FileHeader; WriteEndDocument then closes anything
        ' still open, and Close flushes and releases the file.
        xWrite.WriteEndElement()
        xWrite.WriteEndDocument()
        xWrite.Close()
    End Sub
    'Creates XML file header
    Friend Sub XML_FileHeader(ByRef xWrite As Xml.XmlWriter, ByVal IsButtonTable As Boolean)
        'Creates XML file header
        xWrite.WriteComment("Zenrebex Touchscreen Tower Setup")
        ' The root element is left open so that every element written afterwards nests inside it
        ' until XML_Close.
        xWrite.WriteStartElement("setupfile")
        ' XML_LOAD_SetupFile later splits this text on dots to get the major, minor, revision and
        ' sub-revision numbers.
        xWrite.WriteElementString("softwareversion", TF.SoftwareVersion)
        ' Written in the current culture's date format; the loader in this module never reads it
        ' back.
        xWrite.WriteElementString("time", CStr(Date.Now))
    End Sub
    ''' <summary>
    ''' Writes one single item in the element layout that XML_SetupFile_ReadSingle reads back. The
    ''' caller must already have opened a "singles" element, because the loader selects
    ''' setupfile/singles/item.
    ''' </summary>
    Friend Sub XML_AddSingle(ByRef xWrite As Xml.XmlWriter, ByVal item As objSingle)
        With item
            xWrite.WriteStartElement("item")
            xWrite.WriteStartElement("name")
            xWrite.WriteElementString("line1", .Brand_Line1)
            xWrite.WriteElementString("line2", .Brand_Line2)
            xWrite.WriteElementString("line3", .Brand_Line3)
            ' Closes "name" so that button and type become siblings of it inside "item".
            xWrite.WriteEndElement()
            xWrite.WriteElementString("button", .Button)
            xWrite.WriteElementString("type", .Type)
            xWrite.WriteEndElement()
        End With
    End Sub
    ''' <summary>
    ''' Same layout as a single plus a "syrup" element, which the reader also treats as a button
    ''' number to mark as used.
    ''' </summary>
    Friend Sub XML_AddDual(ByRef xWrite As Xml.XmlWriter, ByVal item As objDual)
        With item
            xWrite.WriteStartElement("item")
            xWrite.WriteStartElement("name")
            xWrite.WriteElementString("line1", .Brand_Line1)
            xWrite.WriteElementString("line2", .Brand_Line2)
            xWrite.WriteElementString("line3", .Brand_Line3)
            xWrite.WriteEndElement()
            xWrite.WriteElementString("button", .Button)
            xWrite.WriteElementString("syrup", .Syrup)
            xWrite.WriteElementString("type", .Type)
            xWrite.WriteEndElement()
        End With
    End Sub
    ''' <summary>
    ''' Writes a cocktail with three nested groups: the name lines, the glass screen, and the
    ''' serving instructions.
    ''' </summary>
    Friend Sub XML_AddCocktail(ByRef xWrite As Xml.XmlWriter, ByVal item As objCocktail)
        With item
            xWrite.WriteStartElement("item")
            xWrite.WriteStartElement("name")
            xWrite.WriteElementString("line1", .NameLine1)
            xWrite.WriteElementString("line2", .NameLine2)
            xWrite.WriteElementString("line3", .NameLine3)
            xWrite.WriteEndElement()
            xWrite.WriteElementString("button", .Button)
            xWrite.WriteElementString("mixer", .Mixer)
            xWrite.WriteStartElement("glass_screen")
            xWrite.WriteElementString("glass", .Glass)
            xWrite.WriteElementString("instruction", .GlassInstruction)
            xWrite.WriteEndElement()
            xWrite.WriteStartElement("instructions")
            ' ServingInstructions is read at indexes 1 to 5, so the array needs at least index 5;
            ' when i is 3 the element name is "line3".
            For i As Integer = 1 To 5
                xWrite.WriteElementString("line" & i, .ServingInstructions(i))
            Next
            xWrite.WriteEndElement()
            xWrite.WriteEndElement()
        End With
    End Sub
    Friend Sub XML_AddExtension(ByRef xWrite As Xml.XmlWriter, ByVal item As objExtension)
        With item
            ' A button number of 0 marks an unassigned extension, and nothing at all is written
            ' for it.
            If .Button = 0 Then Exit Sub
            xWrite.WriteStartElement("item")
            xWrite.WriteElementString("name", .Name)
            xWrite.WriteElementString("button", .Button)
            xWrite.WriteEndElement()
        End With
    End Sub
    ''' <summary>
    ''' Color and position are written as text, and XML_SetupFile_ReadMenuButtons turns them back
    ''' into integers with CInt.
    ''' </summary>
    Friend Sub XML_AddMenuButton(ByRef xWrite As Xml.XmlWriter, ByVal butt As objMenuButton)
        With butt
            xWrite.WriteStartElement("button")
            xWrite.WriteElementString("name", .Name)
            xWrite.WriteElementString("color", .Color)
            xWrite.WriteElementString("position", .Position)
            xWrite.WriteElementString("type", .Type)
            xWrite.WriteEndElement()
        End With
    End Sub

    'Loads the setup file (loads all data from XML setup file)
    Friend Function XML_LOAD_SetupFile(ByVal filename As String) As Boolean
        ' Returns before TF is touched when the name is empty or no file exists at that path, so
        ' the current setup is left as it was.
        With My.Computer.FileSystem
            If filename = "" OrElse .FileExists(filename) = False Then
                MessageBox.Show("Empty file or file does not exist")
                Return False
            End If
        End With
        With TF
            Try
                ' The Finally below resets DisableEvents and calls RefreshUI, also after a
                ' Return False.
                .DisableEvents = True
                ' Collects each distinct glass name that is not offered in CB_Glass, so that all
                ' of them can be reported in one message.
                Dim MissingGlasses As New List(Of String)
                ' Runs before the file is parsed, so a file that fails to load still leaves TF
                ' initialized rather than in its earlier state.
                .Initialize()
                Dim m_Doc As New Xml.XmlDocument
                ' Malformed XML throws here and reaches the outer Catch, which reports the error
                ' and returns False.
                m_Doc.Load(filename)
                Try
                    Dim m_NodeList As Xml.XmlNodeList
                    Dim m_Node As Xml.XmlNode

                    ' For example, "2.13.4" splits into "2", "13" and "4", giving Major 2, Minor 1
                    ' (the first digit), Revision 3 (the second digit) and SubRevision 4. A
                    ' missing version node throws, which aborts the load through the inner Catch.
                    Dim TempVerSplit() As String = m_Doc.SelectSingleNode("setupfile/softwareversion").InnerText.Split(".")
                    Dim Major As Integer = CInt(TempVerSplit(0))
                    Dim Minor As Integer = CInt(TempVerSplit(1).Substring(0, 1))
                    Dim Revision As Integer = 0
                    If TempVerSplit(1).Length > 1 Then Revision = CInt(TempVerSplit(1).Substring(1, 1))
                    Dim SubRevision As Integer = 0
                    ' SubRevision is read only when there are exactly three parts; "2.1" leaves
                    ' both Revision and SubRevision at 0.
                    If UBound(TempVerSplit) = 2 Then SubRevision = CInt(TempVerSplit(2))

                    'Top
                    m_NodeList = m_Doc.SelectNodes("setupfile/poursizes")
                    ' Each poursizes node found overwrites the same three text boxes, so the last
                    ' one wins.
                    For Each m_Node In m_NodeList
                        XML_SetupFile_ReadPourSizes(m_Node)
                    Next

                    TF.MenuButtons.Clear() 'CLEAR ALL MENU BUTTONS THEN REFILL THEM (modified this for the custom button feature. was just for color change so used to load only 1-5)
                    'LOAD COLORS
                    m_NodeList = m_Doc.SelectNodes("setupfile/menubuttons/button")
                    For Each m_Node In m_NodeList
                        XML_SetupFile_ReadMenuButtons(m_Node)
                    Next
                    ' Runs after the menu buttons are refilled and before any items are read.
                    Rebuild_UI_ComboBoxes()
                    'LOAD SINGLES 
                    m_NodeList = m_Doc.SelectNodes("setupfile/singles/item")
                    For Each m_Node In m_NodeList
                        XML_SetupFile_ReadSingle(m_Node)
                    Next
                    'LOAD Duals
                    m_NodeList = m_Doc.SelectNodes("setupfile/duals/item")
                    For Each m_Node In m_NodeList
                        XML_SetupFile_ReadDual(m_Node)
                    Next
                    'LOAD COCKTAILS
                    m_NodeList = m_Doc.SelectNodes("setupfile/cocktails/item")
                    For Each m_Node In m_NodeList
                        Dim TempCock As objCocktail = XML_SetupFile_ReadCocktail(m_Node)
                        ' A cocktail whose glass is not offered in CB_Glass still loads, but with
                        ' its glass set to "**NONE**".
                        If TF.CB_Glass.Items.Contains(TempCock.Glass) = False Then
                            If MissingGlasses.Contains(TempCock.Glass) = False Then MissingGlasses.Add(TempCock.Glass)
                            TempCock.Glass = "**NONE**"
                        End If
                        TF.Cocks.Add(TempCock)
                        ' TF.Buttons is indexed by the button number, so a number outside its
                        ' range throws and aborts the rest of the load.
                        TF.Buttons(TempCock.Button).Used = True
                    Next
                    'Load Extension
                    m_NodeList = m_Doc.SelectNodes("setupfile/extensions/item")
                    For Each m_Node In m_NodeList
                        XML_SetupFile_ReadExtension(m_Node)
                    Next

                    ' Each missing name appears on its own line, after a blank line that follows
                    ' the heading text.
                    If MissingGlasses.LongCount > 0 Then
                        Dim MessageText As String = "Some glass image files were missing and will not be loaded" & vbCrLf
                        For IX As Integer = 0 To MissingGlasses.LongCount - 1
                            MessageText &= vbCrLf & MissingGlasses(IX)
                        Next
                        MessageBox.Show(MessageText)
                    End If

                    'LOAD BUTTON TABLE
                    Dim BTName As String = m_Doc.SelectSingleNode("setupfile/buttontable/name").InnerText
                    ' An empty table name throws with no message, and the inner Catch shows the
                    ' general load error.
                    If BTName = "" Then Throw New Exception()
                    ' For a table named "Bar", the path becomes DIR_ButtonTable followed by
                    ' "\Bar.xml".
                    Dim BTFile As String = TF.DIR_ButtonTable & "\" & BTName & ".xml"
                    If IO.File.Exists(BTFile) Then
                        ' A standalone table file with that name takes precedence over the copy of
                        ' the table stored inside the setup file.
                        If LoadButtonTable(BTFile, "") = False Then Return False
                    Else 'LOAD FROM SETUP FILE AND CREATE NEW FILE AND SAVE..
                        ' With no standalone file, the table is read from the setup file itself
                        ' and then saved as its own file, so the next load finds it at BTFile.
                        If LoadButtonTable(filename, "") = False Then Return False
                        SaveButtonTable(BTFile, Nothing)
                    End If
                Catch ex As Exception
                    ' Covers parse failures after the document has loaded; the outer Catch covers
                    ' Initialize and Load. Both paths return False, and the Finally block still
                    ' runs.
                    MessageBox.Show("Error loading setup file" & vbNewLine & ex.Message)
                    Return False
                End Try
            Catch ex As Exception
                MessageBox.Show("Error loading setup file" & vbNewLine & ex.Message)
                Return False
            Finally
                .RefreshUI()
                .DisableEvents = False
            End Try
        End With
        ' Reached only when no step returned False or threw.
        Return True
    End Function
    'Button table WRITE
    Friend Sub XML_AddButtonTableButton(ByRef xWrite As Xml.XmlWriter, ByVal butt As objButtonTableItem)
        With butt
            xWrite.WriteStartElement("button")
            ' The item is stored lower-cased. The reader also accepts an "address" element, which
            ' this writer does not emit.
            xWrite.WriteElementString("item", .CLCS_Item.ToLower())
            xWrite.WriteElementString("s", .S)
            xWrite.WriteElementString("r", .R)
            xWrite.WriteElementString("restricted", .Restricted)
            xWrite.WriteElementString("rolled", .Rolled)
            xWrite.WriteEndElement()
        End With
    End Sub
    'Button table READ
    Friend Function XML_ReadButtonTableButton(ByVal m_node As Xml.XmlNode) As objButtonTableItem
        Dim ci As Integer
        Dim vc As String
        Dim Temp As New objButtonTableItem
        ' Children are matched by name, so their order does not matter; unknown elements are
        ' skipped and missing ones leave the defaults of objButtonTableItem.
        For ci = 0 To m_node.ChildNodes.Count - 1
            With m_node.ChildNodes.Item(ci)
                vc = .Name
                Select Case vc
                    ' InnerText is assigned as a string and converted implicitly to each field's
                    ' type.
                    Case "item" : Temp.CLCS_Item = .InnerText
                    Case "address" : Temp.Address = .InnerText
                    Case "s" : Temp.S = .InnerText
                    Case "r" : Temp.R = .InnerText
                    Case "restricted" : Temp.Restricted = .InnerText
                    Case "rolled" : Temp.Rolled = .InnerText
                End Select
            End With
        Next
        Return Temp
    End Function


    'Setup File READ
    'Pour Sizes
    Friend Sub XML_SetupFile_ReadPourSizes(ByVal m_node As Xml.XmlNode)
        Dim ci As Integer
        Dim vc As String
        For ci = 0 To m_node.ChildNodes.Count - 1
            With m_node.ChildNodes.Item(ci)
                vc = .Name
                Select Case vc
                    ' Only ps1 to ps3 are recognised, and they go straight into the pour-size name
                    ' text boxes.
                    Case "ps1" : TF.TB_PS1Name.Text = .InnerText
                    Case "ps2" : TF.TB_PS2Name.Text = .InnerText
                    Case "ps3" : TF.TB_PS3Name.Text = .InnerText
                End Select
            End With
        Next
    End Sub
    'MenuButtons
    Friend Sub XML_SetupFile_ReadMenuButtons(ByVal m_node As Xml.XmlNode)
        Dim ci As Integer
        Dim vc As String
        Dim TempButt As New objMenuButton
        For ci = 0 To m_node.ChildNodes.Count - 1
            With m_node.ChildNodes.Item(ci)
                vc = .Name
                Select Case vc
                    Case "name" : TempButt.Name = .InnerText
                    Case "type" : TempButt.Type = .InnerText
                    ' A non-numeric color or position makes CInt throw, which ends the whole load
                    ' through the loader's Catch.
                    Case "color" : TempButt.Color = CInt(.InnerText)
                    Case "position" : TempButt.Position = CInt(.InnerText)
                End Select
            End With
        Next
        ' Buttons are appended in file order; TF.MenuButtons was cleared by the loader beforehand.
        TF.MenuButtons.Add(TempButt)
    End Sub
    'Single
    Friend Sub XML_SetupFile_ReadSingle(ByVal m_node As Xml.XmlNode)
        Dim ci As Integer
        Dim vc As String
        Dim TempSingle As New objSingle
        For ci = 0 To m_node.ChildNodes.Count - 1
            With m_node.ChildNodes.Item(ci)
                vc = .Name
                Select Case vc
                    Case "button" : TempSingle.Button = .InnerText
                    Case "type" : TempSingle.Type = .InnerText
                    ' The name lines are nested one level deeper, so this case walks the children
                    ' of "name" itself.
                    Case "name"
                        Dim ni As Integer
                        For ni = 0 To .ChildNodes.Count - 1
                            vc = .ChildNodes.Item(ni).Name
                            Select Case vc
                                Case "line1" : TempSingle.Brand_Line1 = .ChildNodes.Item(ni).InnerText
                                Case "line2" : TempSingle.Brand_Line2 = .ChildNodes.Item(ni).InnerText
                                Case "line3" : TempSingle.Brand_Line3 = .ChildNodes.Item(ni).InnerText
                            End Select
                        Next
                End Select
            End With
        Next
        TF.Singles.Add(TempSingle)
        ' Setting Used twice for a repeated button number has no further effect.
        TF.Buttons(TempSingle.Button).Used = True
    End Sub
    'Dual
    Friend Sub XML_SetupFile_ReadDual(ByVal m_node As Xml.XmlNode)
        Dim ci As Integer
        Dim vc As String
        Dim TempDual As New objDual
        For ci = 0 To m_node.ChildNodes.Count - 1
            With m_node.ChildNodes.Item(ci)
                vc = .Name
                Select Case vc
                    ' Button and Syrup both receive text and are later used as indexes into
                    ' TF.Buttons.
                    Case "button" : TempDual.Button = .InnerText
                    Case "type" : TempDual.Type = .InnerText
                    Case "syrup" : TempDual.Syrup = .InnerText
                    Case "name"
                        Dim ni As Integer
                        For ni = 0 To .ChildNodes.Count - 1
                            With .ChildNodes.Item(ni)
                                vc = .Name
                                Select Case vc
                                    Case "line1" : TempDual.Brand_Line1 = .InnerText
                                    Case "line2" : TempDual.Brand_Line2 = .InnerText
                                    Case "line3" : TempDual.Brand_Line3 = .InnerText
                                End Select
                            End With
                        Next
                End Select
            End With
        Next
        TF.Duals.Add(TempDual)
        TF.Buttons(TempDual.Button).Used = True
        ' The syrup value is marked as a used button in the same way as the main button.
        TF.Buttons(TempDual.Syrup).Used = True
    End Sub
    'EXTENSION
    Friend Sub XML_SetupFile_ReadExtension(ByVal m_node As Xml.XmlNode)
        Dim ci As Integer
        Dim vc As String
        Dim TempE As New objExtension
        For ci = 0 To m_node.ChildNodes.Count - 1
            With m_node.ChildNodes.Item(ci)
                vc = .Name
                Select Case vc
                    ' An extension without a button element keeps the default Button of
                    ' objExtension and is still added and marked.
                    Case "button" : TempE.Button = CInt(.InnerText)
                    Case "name" : TempE.Name = .InnerText
                End Select
            End With
        Next
        TF.Extensions.Add(TempE)
        TF.Buttons(TempE.Button).Used = True
    End Sub
    'COCKTAIL
    Friend Function XML_SetupFile_ReadCocktail(ByVal m_node As Xml.XmlNode) As objCocktail
        Dim ci As Integer
        Dim vc As String
        Dim TempCock As New objCocktail
        For ci = 0 To m_node.ChildNodes.Count - 1
            With m_node.ChildNodes.Item(ci)
                vc = .Name
                Select Case vc
                    Case "button" : TempCock.Button = .InnerText
                    Case "mixer" : TempCock.Mixer = .InnerText
                    ' The glass screen's glass and instruction sit inside "glass_screen" and are
                    ' matched by name within it.
                    Case "glass_screen" : Dim i As Integer
                        For i = 0 To .ChildNodes.Count - 1
                            vc = .ChildNodes.Item(i).Name
                            Select Case vc
                                Case "glass" : TempCock.Glass = .ChildNodes.Item(i).InnerText
                                Case "instruction" : TempCock.GlassInstruction = .ChildNodes.Item(i).InnerText
                            End Select
                        Next
                    Case "name" : Dim i As Integer
                        For i = 0 To .ChildNodes.Count - 1
                            vc = .ChildNodes.Item(i).Name
                            Select Case vc
                                Case "line1" : TempCock.NameLine1 = .ChildNodes.Item(i).InnerText
                                Case "line2" : TempCock.NameLine2 = .ChildNodes.Item(i).InnerText
                                Case "line3" : TempCock.NameLine3 = .ChildNodes.Item(i).InnerText
                            End Select
                        Next
                    Case "instructions"
                        For ii As Integer = 0 To .ChildNodes.Count - 1
                            ' Each child is compared with "line1" to "line5"; "line4" fills
                            ' ServingInstructions(4), and any other name, such as "line6", is
                            ' ignored.
                            For S As Integer = 1 To 5
                                If .ChildNodes.Item(ii).Name = "line" & S Then
                                    TempCock.ServingInstructions(S) = .ChildNodes.Item(ii).InnerText
                                    Exit For
                                End If
                            Next
                        Next
                End Select
            End With
        Next
        ' The cocktail is returned rather than added, so the loader can check its glass before
        ' adding it to TF.Cocks and marking its button.
        Return TempCock
    End Function
End Module
