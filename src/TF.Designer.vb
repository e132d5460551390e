Partial Class TF
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TF))
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeButtonNamesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportNewGlassToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportNewButtonTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadSetupFromLCDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WritekmcToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InstructionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutDorsaLorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SS_StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CB_ButtonTables = New System.Windows.Forms.ComboBox()
        Me.Label_ButtonTable = New System.Windows.Forms.Label()
        Me.TC_Main_ButtonTable = New System.Windows.Forms.TabPage()
        Me.BUTT_SaveButtTable = New System.Windows.Forms.Button()
        Me.DGV_ButtonTable = New System.Windows.Forms.DataGridView()
        Me.DGV_ButtonTable_Use = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DGV_ButtonTable_Roll = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DGV_ButtonTable_CLCSButton = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_ButtonTable_Address = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_ButtonTable_SR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CB_Extension = New System.Windows.Forms.ComboBox()
        Me.TB_ServingInstructions = New System.Windows.Forms.TextBox()
        Me.TB_Trick = New System.Windows.Forms.TextBox()
        Me.TB_CockName3 = New System.Windows.Forms.TextBox()
        Me.TB_CockName2 = New System.Windows.Forms.TextBox()
        Me.TB_CockName1 = New System.Windows.Forms.TextBox()
        Me.TB_GlassInstruct = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NUD_Button = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CB_Glass = New System.Windows.Forms.ComboBox()
        Me.BUTT_RemoveCocktail = New System.Windows.Forms.Button()
        Me.BUTT_AddCocktail = New System.Windows.Forms.Button()
        Me.CB_Cocktail = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BUTT_Remove_Dual = New System.Windows.Forms.Button()
        Me.DGV_Dual = New System.Windows.Forms.DataGridView()
        Me.DGV_Dual_Button = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dual_SyrupButton = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dual_Name_1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dual_Name_2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dual_Name_3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Dual_Type = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.BUTT_Add_Dual = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TB_PS3Name = New System.Windows.Forms.TextBox()
        Me.TB_PS2Name = New System.Windows.Forms.TextBox()
        Me.TB_PS1Name = New System.Windows.Forms.TextBox()
        Me.BUTT_Remove_Single = New System.Windows.Forms.Button()
        Me.BUTT_Add_Single = New System.Windows.Forms.Button()
        Me.DGV_Single = New System.Windows.Forms.DataGridView()
        Me.DGV_Single_Button = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Single_Brand_1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Single_Brand_2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Single_Brand_3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Single_Type = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TC_Main = New System.Windows.Forms.TabControl()
        Me.TC_CocktailExtensions = New System.Windows.Forms.TabPage()
        Me.BUTT_RemoveExtension = New System.Windows.Forms.Button()
        Me.BUTT_AddExtension = New System.Windows.Forms.Button()
        Me.DGV_CocktailExtensions = New System.Windows.Forms.DataGridView()
        Me.DGV_CocktailExtensions_Button = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_CocktailExtensions_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TC_Main_ButtonTable.SuspendLayout()
        CType(Me.DGV_ButtonTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.NUD_Button, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV_Dual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        CType(Me.DGV_Single, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TC_Main.SuspendLayout()
        Me.TC_CocktailExtensions.SuspendLayout()
        CType(Me.DGV_CocktailExtensions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 115200
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.CommToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(636, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadSetupToolStripMenuItem, Me.SaveSetupToolStripMenuItem, Me.ClearSetupToolStripMenuItem, Me.ChangeButtonNamesToolStripMenuItem, Me.ImportNewGlassToolStripMenuItem, Me.ImportNewButtonTableToolStripMenuItem, Me.DownloadSetupFromLCDToolStripMenuItem, Me.WritekmcToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.FileToolStripMenuItem.Text = "Setup"
        '
        'LoadSetupToolStripMenuItem
        '
        Me.LoadSetupToolStripMenuItem.Name = "LoadSetupToolStripMenuItem"
        Me.LoadSetupToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.LoadSetupToolStripMenuItem.Text = "Load Setup from File"
        '
        'SaveSetupToolStripMenuItem
        '
        Me.SaveSetupToolStripMenuItem.Name = "SaveSetupToolStripMenuItem"
        Me.SaveSetupToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.SaveSetupToolStripMenuItem.Text = "Save Setup to File"
        '
        'ClearSetupToolStripMenuItem
        '
        Me.ClearSetupToolStripMenuItem.Name = "ClearSetupToolStripMenuItem"
        Me.ClearSetupToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ClearSetupToolStripMenuItem.Text = "Clear Setup"
        '
        'ChangeButtonNamesToolStripMenuItem
        '
        Me.ChangeButtonNamesToolStripMenuItem.Name = "ChangeButtonNamesToolStripMenuItem"
        Me.ChangeButtonNamesToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ChangeButtonNamesToolStripMenuItem.Text = "Change Button Names/Colors"
        '
        'ImportNewGlassToolStripMenuItem
        '
        Me.ImportNewGlassToolStripMenuItem.Name = "ImportNewGlassToolStripMenuItem"
        Me.ImportNewGlassToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ImportNewGlassToolStripMenuItem.Text = "Import New Glass"
        '
        'ImportNewButtonTableToolStripMenuItem
        '
        Me.ImportNewButtonTableToolStripMenuItem.Name = "ImportNewButtonTableToolStripMenuItem"
        Me.ImportNewButtonTableToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ImportNewButtonTableToolStripMenuItem.Text = "Import New Button Table"
        '
        'DownloadSetupFromLCDToolStripMenuItem
        '
        Me.DownloadSetupFromLCDToolStripMenuItem.Name = "DownloadSetupFromLCDToolStripMenuItem"
        Me.DownloadSetupFromLCDToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.DownloadSetupFromLCDToolStripMenuItem.Text = "Download Setup from LCD"
        '
        'WritekmcToolStripMenuItem
        '
        Me.WritekmcToolStripMenuItem.Name = "WritekmcToolStripMenuItem"
        Me.WritekmcToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.WritekmcToolStripMenuItem.Text = "Write Setup to LCD"
        '
        'CommToolStripMenuItem
        '
        Me.CommToolStripMenuItem.Name = "CommToolStripMenuItem"
        Me.CommToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.CommToolStripMenuItem.Text = "Comm"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InstructionsToolStripMenuItem, Me.AboutDorsaLorToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'InstructionsToolStripMenuItem
        '
        Me.InstructionsToolStripMenuItem.Name = "InstructionsToolStripMenuItem"
        Me.InstructionsToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.InstructionsToolStripMenuItem.Text = "Instructions"
        '
        'AboutDorsaLorToolStripMenuItem
        '
        Me.AboutDorsaLorToolStripMenuItem.Name = "AboutDorsaLorToolStripMenuItem"
        Me.AboutDorsaLorToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.AboutDorsaLorToolStripMenuItem.Text = "About DorsaLor"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SS_StatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 538)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(636, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'SS_StatusLabel
        '
        Me.SS_StatusLabel.Name = "SS_StatusLabel"
        Me.SS_StatusLabel.Size = New System.Drawing.Size(84, 17)
        Me.SS_StatusLabel.Text = "not connected"
        '
        'CB_ButtonTables
        '
        Me.CB_ButtonTables.FormattingEnabled = True
        Me.CB_ButtonTables.Location = New System.Drawing.Point(458, 27)
        Me.CB_ButtonTables.Name = "CB_ButtonTables"
        Me.CB_ButtonTables.Size = New System.Drawing.Size(173, 21)
        Me.CB_ButtonTables.TabIndex = 1
        '
        'Label_ButtonTable
        '
        Me.Label_ButtonTable.AutoSize = True
        Me.Label_ButtonTable.Location = New System.Drawing.Point(384, 27)
        Me.Label_ButtonTable.Name = "Label_ButtonTable"
        Me.Label_ButtonTable.Size = New System.Drawing.Size(68, 13)
        Me.Label_ButtonTable.TabIndex = 3
        Me.Label_ButtonTable.Text = "Button Table"
        '
        'TC_Main_ButtonTable
        '
        Me.TC_Main_ButtonTable.Controls.Add(Me.BUTT_SaveButtTable)
        Me.TC_Main_ButtonTable.Controls.Add(Me.DGV_ButtonTable)
        Me.TC_Main_ButtonTable.Location = New System.Drawing.Point(4, 22)
        Me.TC_Main_ButtonTable.Name = "TC_Main_ButtonTable"
        Me.TC_Main_ButtonTable.Padding = New System.Windows.Forms.Padding(3)
        Me.TC_Main_ButtonTable.Size = New System.Drawing.Size(619, 476)
        Me.TC_Main_ButtonTable.TabIndex = 3
        Me.TC_Main_ButtonTable.Text = "Button Table"
        Me.TC_Main_ButtonTable.UseVisualStyleBackColor = True
        '
        'BUTT_SaveButtTable
        '
        Me.BUTT_SaveButtTable.Location = New System.Drawing.Point(472, 21)
        Me.BUTT_SaveButtTable.Name = "BUTT_SaveButtTable"
        Me.BUTT_SaveButtTable.Size = New System.Drawing.Size(75, 23)
        Me.BUTT_SaveButtTable.TabIndex = 1
        Me.BUTT_SaveButtTable.Text = "Save"
        Me.BUTT_SaveButtTable.UseVisualStyleBackColor = True
        '
        'DGV_ButtonTable
        '
        Me.DGV_ButtonTable.AllowUserToAddRows = False
        Me.DGV_ButtonTable.AllowUserToDeleteRows = False
        Me.DGV_ButtonTable.AllowUserToResizeColumns = False
        Me.DGV_ButtonTable.AllowUserToResizeRows = False
        Me.DGV_ButtonTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ButtonTable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_ButtonTable_Use, Me.DGV_ButtonTable_Roll, Me.DGV_ButtonTable_CLCSButton, Me.DGV_ButtonTable_Address, Me.DGV_ButtonTable_SR})
        Me.DGV_ButtonTable.Location = New System.Drawing.Point(31, 21)
        Me.DGV_ButtonTable.Name = "DGV_ButtonTable"
        Me.DGV_ButtonTable.Size = New System.Drawing.Size(349, 421)
        Me.DGV_ButtonTable.TabIndex = 0
        '
        'DGV_ButtonTable_Use
        '
        Me.DGV_ButtonTable_Use.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DGV_ButtonTable_Use.HeaderText = "Use"
        Me.DGV_ButtonTable_Use.Name = "DGV_ButtonTable_Use"
        Me.DGV_ButtonTable_Use.Width = 32
        '
        'DGV_ButtonTable_Roll
        '
        Me.DGV_ButtonTable_Roll.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DGV_ButtonTable_Roll.HeaderText = "Roll"
        Me.DGV_ButtonTable_Roll.Name = "DGV_ButtonTable_Roll"
        Me.DGV_ButtonTable_Roll.Width = 31
        '
        'DGV_ButtonTable_CLCSButton
        '
        Me.DGV_ButtonTable_CLCSButton.HeaderText = "CLCS Button"
        Me.DGV_ButtonTable_CLCSButton.MaxInputLength = 3
        Me.DGV_ButtonTable_CLCSButton.Name = "DGV_ButtonTable_CLCSButton"
        Me.DGV_ButtonTable_CLCSButton.ReadOnly = True
        Me.DGV_ButtonTable_CLCSButton.Width = 95
        '
        'DGV_ButtonTable_Address
        '
        Me.DGV_ButtonTable_Address.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DGV_ButtonTable_Address.HeaderText = "Address"
        Me.DGV_ButtonTable_Address.MaxInputLength = 3
        Me.DGV_ButtonTable_Address.Name = "DGV_ButtonTable_Address"
        Me.DGV_ButtonTable_Address.Width = 70
        '
        'DGV_ButtonTable_SR
        '
        Me.DGV_ButtonTable_SR.HeaderText = "SR"
        Me.DGV_ButtonTable_SR.Name = "DGV_ButtonTable_SR"
        Me.DGV_ButtonTable_SR.Width = 50
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.CB_Extension)
        Me.TabPage3.Controls.Add(Me.TB_ServingInstructions)
        Me.TabPage3.Controls.Add(Me.TB_Trick)
        Me.TabPage3.Controls.Add(Me.TB_CockName3)
        Me.TabPage3.Controls.Add(Me.TB_CockName2)
        Me.TabPage3.Controls.Add(Me.TB_CockName1)
        Me.TabPage3.Controls.Add(Me.TB_GlassInstruct)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.NUD_Button)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.Label1)
        Me.TabPage3.Controls.Add(Me.CB_Glass)
        Me.TabPage3.Controls.Add(Me.BUTT_RemoveCocktail)
        Me.TabPage3.Controls.Add(Me.BUTT_AddCocktail)
        Me.TabPage3.Controls.Add(Me.CB_Cocktail)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(619, 476)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Cocktails"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(351, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(94, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Cocktail Extension"
        '
        'CB_Extension
        '
        Me.CB_Extension.FormattingEnabled = True
        Me.CB_Extension.Location = New System.Drawing.Point(354, 35)
        Me.CB_Extension.Name = "CB_Extension"
        Me.CB_Extension.Size = New System.Drawing.Size(121, 21)
        Me.CB_Extension.TabIndex = 29
        '
        'TB_ServingInstructions
        '
        Me.TB_ServingInstructions.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_ServingInstructions.Location = New System.Drawing.Point(24, 281)
        Me.TB_ServingInstructions.Multiline = True
        Me.TB_ServingInstructions.Name = "TB_ServingInstructions"
        Me.TB_ServingInstructions.Size = New System.Drawing.Size(314, 150)
        Me.TB_ServingInstructions.TabIndex = 28
        Me.TB_ServingInstructions.Text = "ABCDEFGHIJKLMNOPQRSTUVWXYZZ"
        '
        'TB_Trick
        '
        Me.TB_Trick.Location = New System.Drawing.Point(501, 265)
        Me.TB_Trick.Name = "TB_Trick"
        Me.TB_Trick.Size = New System.Drawing.Size(100, 20)
        Me.TB_Trick.TabIndex = 25
        Me.TB_Trick.Visible = False
        '
        'TB_CockName3
        '
        Me.TB_CockName3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_CockName3.Location = New System.Drawing.Point(24, 144)
        Me.TB_CockName3.Name = "TB_CockName3"
        Me.TB_CockName3.Size = New System.Drawing.Size(133, 26)
        Me.TB_CockName3.TabIndex = 24
        '
        'TB_CockName2
        '
        Me.TB_CockName2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_CockName2.Location = New System.Drawing.Point(24, 114)
        Me.TB_CockName2.Name = "TB_CockName2"
        Me.TB_CockName2.Size = New System.Drawing.Size(133, 26)
        Me.TB_CockName2.TabIndex = 23
        '
        'TB_CockName1
        '
        Me.TB_CockName1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_CockName1.Location = New System.Drawing.Point(24, 84)
        Me.TB_CockName1.Name = "TB_CockName1"
        Me.TB_CockName1.Size = New System.Drawing.Size(133, 26)
        Me.TB_CockName1.TabIndex = 21
        Me.TB_CockName1.Text = "LONG ISLANDIIII"
        '
        'TB_GlassInstruct
        '
        Me.TB_GlassInstruct.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_GlassInstruct.Location = New System.Drawing.Point(24, 236)
        Me.TB_GlassInstruct.Name = "TB_GlassInstruct"
        Me.TB_GlassInstruct.Size = New System.Drawing.Size(314, 26)
        Me.TB_GlassInstruct.TabIndex = 8
        Me.TB_GlassInstruct.Text = "ABCDEFGHIJKLMNOPQRSTUVWXYZZZ"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Cocktail Name Lines"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(286, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Button"
        '
        'NUD_Button
        '
        Me.NUD_Button.Location = New System.Drawing.Point(289, 36)
        Me.NUD_Button.Maximum = New Decimal(New Integer() {MAX_BUTTONS, 0, 0, 0})
        Me.NUD_Button.Name = "NUD_Button"
        Me.NUD_Button.Size = New System.Drawing.Size(59, 20)
        Me.NUD_Button.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 265)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Serving Instructions"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 220)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Glass Instructions"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 180)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Glass"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Cocktail"
        '
        'CB_Glass
        '
        Me.CB_Glass.FormattingEnabled = True
        Me.CB_Glass.Location = New System.Drawing.Point(24, 196)
        Me.CB_Glass.Name = "CB_Glass"
        Me.CB_Glass.Size = New System.Drawing.Size(121, 21)
        Me.CB_Glass.Sorted = True
        Me.CB_Glass.TabIndex = 5
        '
        'BUTT_RemoveCocktail
        '
        Me.BUTT_RemoveCocktail.Location = New System.Drawing.Point(105, 437)
        Me.BUTT_RemoveCocktail.Name = "BUTT_RemoveCocktail"
        Me.BUTT_RemoveCocktail.Size = New System.Drawing.Size(96, 23)
        Me.BUTT_RemoveCocktail.TabIndex = 4
        Me.BUTT_RemoveCocktail.Text = "Remove Cocktail"
        Me.BUTT_RemoveCocktail.UseVisualStyleBackColor = True
        '
        'BUTT_AddCocktail
        '
        Me.BUTT_AddCocktail.Location = New System.Drawing.Point(24, 437)
        Me.BUTT_AddCocktail.Name = "BUTT_AddCocktail"
        Me.BUTT_AddCocktail.Size = New System.Drawing.Size(75, 23)
        Me.BUTT_AddCocktail.TabIndex = 3
        Me.BUTT_AddCocktail.Text = "Add Cocktail"
        Me.BUTT_AddCocktail.UseVisualStyleBackColor = True
        '
        'CB_Cocktail
        '
        Me.CB_Cocktail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_Cocktail.FormattingEnabled = True
        Me.CB_Cocktail.Location = New System.Drawing.Point(24, 35)
        Me.CB_Cocktail.Name = "CB_Cocktail"
        Me.CB_Cocktail.Size = New System.Drawing.Size(231, 21)
        Me.CB_Cocktail.Sorted = True
        Me.CB_Cocktail.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.BUTT_Remove_Dual)
        Me.TabPage2.Controls.Add(Me.DGV_Dual)
        Me.TabPage2.Controls.Add(Me.BUTT_Add_Dual)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(619, 476)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Dual (w/Syrup)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'BUTT_Remove_Dual
        '
        Me.BUTT_Remove_Dual.Location = New System.Drawing.Point(91, 364)
        Me.BUTT_Remove_Dual.Name = "BUTT_Remove_Dual"
        Me.BUTT_Remove_Dual.Size = New System.Drawing.Size(79, 23)
        Me.BUTT_Remove_Dual.TabIndex = 3
        Me.BUTT_Remove_Dual.Text = "Remove Item"
        Me.BUTT_Remove_Dual.UseVisualStyleBackColor = True
        '
        'DGV_Dual
        '
        Me.DGV_Dual.AllowUserToAddRows = False
        Me.DGV_Dual.AllowUserToDeleteRows = False
        Me.DGV_Dual.AllowUserToResizeColumns = False
        Me.DGV_Dual.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGV_Dual.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DGV_Dual.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Dual.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Dual_Button, Me.DGV_Dual_SyrupButton, Me.DGV_Dual_Name_1, Me.DGV_Dual_Name_2, Me.DGV_Dual_Name_3, Me.DGV_Dual_Type})
        Me.DGV_Dual.Location = New System.Drawing.Point(6, 6)
        Me.DGV_Dual.Name = "DGV_Dual"
        Me.DGV_Dual.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Dual.Size = New System.Drawing.Size(599, 352)
        Me.DGV_Dual.TabIndex = 1
        '
        'DGV_Dual_Button
        '
        Me.DGV_Dual_Button.HeaderText = "Button"
        Me.DGV_Dual_Button.MaxInputLength = 3
        Me.DGV_Dual_Button.Name = "DGV_Dual_Button"
        Me.DGV_Dual_Button.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Dual_Button.Width = 50
        '
        'DGV_Dual_SyrupButton
        '
        Me.DGV_Dual_SyrupButton.HeaderText = "Syrup Button"
        Me.DGV_Dual_SyrupButton.MaxInputLength = 3
        Me.DGV_Dual_SyrupButton.Name = "DGV_Dual_SyrupButton"
        Me.DGV_Dual_SyrupButton.Width = 91
        '
        'DGV_Dual_Name_1
        '
        Me.DGV_Dual_Name_1.HeaderText = "Name Line-1"
        Me.DGV_Dual_Name_1.MaxInputLength = 10
        Me.DGV_Dual_Name_1.Name = "DGV_Dual_Name_1"
        Me.DGV_Dual_Name_1.Width = 90
        '
        'DGV_Dual_Name_2
        '
        Me.DGV_Dual_Name_2.HeaderText = "Name Line-2"
        Me.DGV_Dual_Name_2.MaxInputLength = 10
        Me.DGV_Dual_Name_2.Name = "DGV_Dual_Name_2"
        Me.DGV_Dual_Name_2.Width = 90
        '
        'DGV_Dual_Name_3
        '
        Me.DGV_Dual_Name_3.HeaderText = "Name Line-3"
        Me.DGV_Dual_Name_3.MaxInputLength = 10
        Me.DGV_Dual_Name_3.Name = "DGV_Dual_Name_3"
        Me.DGV_Dual_Name_3.Width = 90
        '
        'DGV_Dual_Type
        '
        Me.DGV_Dual_Type.HeaderText = "Type"
        Me.DGV_Dual_Type.Items.AddRange(New Object() {"**NONE**", "JUICE", "MIXER"})
        Me.DGV_Dual_Type.Name = "DGV_Dual_Type"
        Me.DGV_Dual_Type.Width = 125
        '
        'BUTT_Add_Dual
        '
        Me.BUTT_Add_Dual.Location = New System.Drawing.Point(6, 364)
        Me.BUTT_Add_Dual.Name = "BUTT_Add_Dual"
        Me.BUTT_Add_Dual.Size = New System.Drawing.Size(79, 23)
        Me.BUTT_Add_Dual.TabIndex = 2
        Me.BUTT_Add_Dual.Text = "Add Item"
        Me.BUTT_Add_Dual.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.TB_PS3Name)
        Me.TabPage1.Controls.Add(Me.TB_PS2Name)
        Me.TabPage1.Controls.Add(Me.TB_PS1Name)
        Me.TabPage1.Controls.Add(Me.BUTT_Remove_Single)
        Me.TabPage1.Controls.Add(Me.BUTT_Add_Single)
        Me.TabPage1.Controls.Add(Me.DGV_Single)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(619, 476)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Single"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(369, 419)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "PS3 Name"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(369, 393)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "PS2 Name"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(369, 367)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "PS1 Name"
        '
        'TB_PS3Name
        '
        Me.TB_PS3Name.Location = New System.Drawing.Point(433, 416)
        Me.TB_PS3Name.MaxLength = 7
        Me.TB_PS3Name.Name = "TB_PS3Name"
        Me.TB_PS3Name.Size = New System.Drawing.Size(100, 20)
        Me.TB_PS3Name.TabIndex = 5
        Me.TB_PS3Name.Text = "SHORT"
        '
        'TB_PS2Name
        '
        Me.TB_PS2Name.Location = New System.Drawing.Point(433, 390)
        Me.TB_PS2Name.MaxLength = 7
        Me.TB_PS2Name.Name = "TB_PS2Name"
        Me.TB_PS2Name.Size = New System.Drawing.Size(100, 20)
        Me.TB_PS2Name.TabIndex = 4
        Me.TB_PS2Name.Text = "LONG"
        '
        'TB_PS1Name
        '
        Me.TB_PS1Name.Location = New System.Drawing.Point(433, 364)
        Me.TB_PS1Name.MaxLength = 7
        Me.TB_PS1Name.Name = "TB_PS1Name"
        Me.TB_PS1Name.Size = New System.Drawing.Size(100, 20)
        Me.TB_PS1Name.TabIndex = 3
        Me.TB_PS1Name.Text = "SHOT"
        '
        'BUTT_Remove_Single
        '
        Me.BUTT_Remove_Single.Location = New System.Drawing.Point(91, 364)
        Me.BUTT_Remove_Single.Name = "BUTT_Remove_Single"
        Me.BUTT_Remove_Single.Size = New System.Drawing.Size(79, 23)
        Me.BUTT_Remove_Single.TabIndex = 2
        Me.BUTT_Remove_Single.Text = "Remove Item"
        Me.BUTT_Remove_Single.UseVisualStyleBackColor = True
        '
        'BUTT_Add_Single
        '
        Me.BUTT_Add_Single.Location = New System.Drawing.Point(6, 364)
        Me.BUTT_Add_Single.Name = "BUTT_Add_Single"
        Me.BUTT_Add_Single.Size = New System.Drawing.Size(79, 23)
        Me.BUTT_Add_Single.TabIndex = 1
        Me.BUTT_Add_Single.Text = "Add Item"
        Me.BUTT_Add_Single.UseVisualStyleBackColor = True
        '
        'DGV_Single
        '
        Me.DGV_Single.AllowUserToAddRows = False
        Me.DGV_Single.AllowUserToDeleteRows = False
        Me.DGV_Single.AllowUserToResizeColumns = False
        Me.DGV_Single.AllowUserToResizeRows = False
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.DGV_Single.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DGV_Single.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Single.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_Single_Button, Me.DGV_Single_Brand_1, Me.DGV_Single_Brand_2, Me.DGV_Single_Brand_3, Me.DGV_Single_Type})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Single.DefaultCellStyle = DataGridViewCellStyle3
        Me.DGV_Single.Location = New System.Drawing.Point(6, 6)
        Me.DGV_Single.Name = "DGV_Single"
        Me.DGV_Single.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_Single.Size = New System.Drawing.Size(527, 352)
        Me.DGV_Single.TabIndex = 0
        '
        'DGV_Single_Button
        '
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV_Single_Button.DefaultCellStyle = DataGridViewCellStyle4
        Me.DGV_Single_Button.HeaderText = "Button"
        Me.DGV_Single_Button.MaxInputLength = 3
        Me.DGV_Single_Button.Name = "DGV_Single_Button"
        Me.DGV_Single_Button.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Single_Button.Width = 50
        '
        'DGV_Single_Brand_1
        '
        Me.DGV_Single_Brand_1.HeaderText = "Brand Line-1"
        Me.DGV_Single_Brand_1.MaxInputLength = 10
        Me.DGV_Single_Brand_1.Name = "DGV_Single_Brand_1"
        Me.DGV_Single_Brand_1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Single_Brand_1.Width = 97
        '
        'DGV_Single_Brand_2
        '
        Me.DGV_Single_Brand_2.HeaderText = "Brand Line-2"
        Me.DGV_Single_Brand_2.MaxInputLength = 10
        Me.DGV_Single_Brand_2.Name = "DGV_Single_Brand_2"
        Me.DGV_Single_Brand_2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Single_Brand_2.Width = 97
        '
        'DGV_Single_Brand_3
        '
        Me.DGV_Single_Brand_3.HeaderText = "Brand Line-3"
        Me.DGV_Single_Brand_3.MaxInputLength = 10
        Me.DGV_Single_Brand_3.Name = "DGV_Single_Brand_3"
        Me.DGV_Single_Brand_3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Single_Brand_3.Width = 97
        '
        'DGV_Single_Type
        '
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV_Single_Type.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGV_Single_Type.HeaderText = "Type"
        Me.DGV_Single_Type.Items.AddRange(New Object() {"**NONE**", "BOURBON", "BRANDY", "GIN", "LIQUEUR", "OTHER", "RUM", "SCOTCH", "TEQUILA", "VODKA", "WHISKEY", ""})
        Me.DGV_Single_Type.Name = "DGV_Single_Type"
        Me.DGV_Single_Type.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_Single_Type.Width = 125
        '
        'TC_Main
        '
        Me.TC_Main.Controls.Add(Me.TabPage1)
        Me.TC_Main.Controls.Add(Me.TabPage2)
        Me.TC_Main.Controls.Add(Me.TabPage3)
        Me.TC_Main.Controls.Add(Me.TC_CocktailExtensions)
        Me.TC_Main.Controls.Add(Me.TC_Main_ButtonTable)
        Me.TC_Main.Location = New System.Drawing.Point(4, 32)
        Me.TC_Main.Name = "TC_Main"
        Me.TC_Main.SelectedIndex = 0
        Me.TC_Main.Size = New System.Drawing.Size(627, 502)
        Me.TC_Main.TabIndex = 0
        '
        'TC_CocktailExtensions
        '
        Me.TC_CocktailExtensions.Controls.Add(Me.BUTT_RemoveExtension)
        Me.TC_CocktailExtensions.Controls.Add(Me.BUTT_AddExtension)
        Me.TC_CocktailExtensions.Controls.Add(Me.DGV_CocktailExtensions)
        Me.TC_CocktailExtensions.Location = New System.Drawing.Point(4, 22)
        Me.TC_CocktailExtensions.Name = "TC_CocktailExtensions"
        Me.TC_CocktailExtensions.Padding = New System.Windows.Forms.Padding(3)
        Me.TC_CocktailExtensions.Size = New System.Drawing.Size(619, 476)
        Me.TC_CocktailExtensions.TabIndex = 4
        Me.TC_CocktailExtensions.Text = "Cocktail Extensions"
        Me.TC_CocktailExtensions.UseVisualStyleBackColor = True
        '
        'BUTT_RemoveExtension
        '
        Me.BUTT_RemoveExtension.Location = New System.Drawing.Point(91, 447)
        Me.BUTT_RemoveExtension.Name = "BUTT_RemoveExtension"
        Me.BUTT_RemoveExtension.Size = New System.Drawing.Size(79, 23)
        Me.BUTT_RemoveExtension.TabIndex = 4
        Me.BUTT_RemoveExtension.Text = "Remove Item"
        Me.BUTT_RemoveExtension.UseVisualStyleBackColor = True
        '
        'BUTT_AddExtension
        '
        Me.BUTT_AddExtension.Location = New System.Drawing.Point(6, 447)
        Me.BUTT_AddExtension.Name = "BUTT_AddExtension"
        Me.BUTT_AddExtension.Size = New System.Drawing.Size(79, 23)
        Me.BUTT_AddExtension.TabIndex = 3
        Me.BUTT_AddExtension.Text = "Add Item"
        Me.BUTT_AddExtension.UseVisualStyleBackColor = True
        '
        'DGV_CocktailExtensions
        '
        Me.DGV_CocktailExtensions.AllowUserToAddRows = False
        Me.DGV_CocktailExtensions.AllowUserToDeleteRows = False
        Me.DGV_CocktailExtensions.AllowUserToResizeColumns = False
        Me.DGV_CocktailExtensions.AllowUserToResizeRows = False
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.MenuHighlight
        Me.DGV_CocktailExtensions.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle6
        Me.DGV_CocktailExtensions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_CocktailExtensions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_CocktailExtensions_Button, Me.DGV_CocktailExtensions_Name})
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_CocktailExtensions.DefaultCellStyle = DataGridViewCellStyle7
        Me.DGV_CocktailExtensions.Location = New System.Drawing.Point(6, 6)
        Me.DGV_CocktailExtensions.Name = "DGV_CocktailExtensions"
        Me.DGV_CocktailExtensions.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_CocktailExtensions.Size = New System.Drawing.Size(311, 435)
        Me.DGV_CocktailExtensions.TabIndex = 1
        '
        'DGV_CocktailExtensions_Button
        '
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGV_CocktailExtensions_Button.DefaultCellStyle = DataGridViewCellStyle8
        Me.DGV_CocktailExtensions_Button.HeaderText = "Button"
        Me.DGV_CocktailExtensions_Button.MaxInputLength = 3
        Me.DGV_CocktailExtensions_Button.Name = "DGV_CocktailExtensions_Button"
        Me.DGV_CocktailExtensions_Button.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_CocktailExtensions_Button.Width = 50
        '
        'DGV_CocktailExtensions_Name
        '
        Me.DGV_CocktailExtensions_Name.HeaderText = "Name"
        Me.DGV_CocktailExtensions_Name.MaxInputLength = 10
        Me.DGV_CocktailExtensions_Name.Name = "DGV_CocktailExtensions_Name"
        Me.DGV_CocktailExtensions_Name.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGV_CocktailExtensions_Name.Width = 200
        '
        'TF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(636, 560)
        Me.Controls.Add(Me.Label_ButtonTable)
        Me.Controls.Add(Me.CB_ButtonTables)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TC_Main)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "TF"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "DorsaLor"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TC_Main_ButtonTable.ResumeLayout(False)
        CType(Me.DGV_ButtonTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.NUD_Button, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV_Dual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.DGV_Single, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TC_Main.ResumeLayout(False)
        Me.TC_CocktailExtensions.ResumeLayout(False)
        CType(Me.DGV_CocktailExtensions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
