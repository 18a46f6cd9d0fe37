' Generated from the declarations of the designer parts (Friend WithEvents X As T): each control is created,
' named, captioned from its name and placed in the container declared before it; the page toggles stand in the navigation bar, docked top, and
' those the designer parts leave bare carry their page (index into tabPages) in Tag. Handles clauses wire the events.
Namespace DEEPEX2014
Partial Class FRM_SummaryPage

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        InitializeComponentNew1()
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "FRM_SummaryPage"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub InitializeComponentNew1()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn11"}
        Me.COL_WallMelement = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WallMelement"}
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn16"}
        Me.COL_ShearElement = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_ShearElement"}
        Me.COL_STR1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_STR1"}
        Me.COL_STR2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_STR2"}
        Me.COL_STR3 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_STR3"}
        Me.COL_FIC1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FIC1"}
        Me.COL_FIS1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FIS1"}
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn18"}
        Me.COL_SupportRmax1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SupportRmax1"}
        Me.DataGridViewTextBoxColumn19 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn19"}
        Me.COL_STR4 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_STR4"}
        Me.COL_GEO1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_GEO1"}
        Me.COL_FSbasal = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FSbasal"}
        Me.COL_FS_PAS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_PAS"}
        Me.COL_FS_ROT = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_ROT"}
        Me.COL_FS_Length = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Length"}
        Me.COL_FS_ZCUT = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_ZCUT"}
        Me.COL_FS_mob = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_mob"}
        Me.COL_FS_Active = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Active"}
        Me.COL_FS_HYD = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_HYD"}
        Me.COL_Qflow = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Qflow"}
        Me.COL_FS_Slope = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_Slope"}
        Me.COL_COST = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_COST"}
        Me.COL_HOOP_FSBuck = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_HOOP_FSBuck"}
        Me.COL_Hoop_MaxF = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Hoop_MaxF"}
        Me.COL_HOOP_Max_Sigma = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_HOOP_Max_Sigma"}
        Me.COL_FScircALL = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FScircALL"}
        Me.COL_FS_TipWedge2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_TipWedge2"}
        Me.Column36 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column36"}
        Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn20"}
        Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn22"}
        Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn23"}
        Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn24"}
        Me.COL_WallM22 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WallM22"}
        Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn25"}
        Me.COL_Shear22 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Shear22"}
        Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn26"}
        Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn27"}
        Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn28"}
        Me.COL_FIC2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FIC2"}
        Me.COL_FIS2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FIS2"}
        Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn29"}
        Me.COL_SupporR22 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SupporR22"}
        Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn30"}
        Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn31"}
        Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn32"}
        Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn33"}
        Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn34"}
        Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn35"}
        Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn36"}
        Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn37"}
        Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn38"}
        Me.DataGridViewTextBoxColumn39 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn39"}
        Me.DataGridViewTextBoxColumn40 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn40"}
        Me.COL_Qflow2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Qflow2"}
        Me.COL_FSlope = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FSlope"}
        Me.COL_COST_STAGE = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_COST_STAGE"}
        Me.COL_Hoop_FS_Stage = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Hoop_FS_Stage"}
        Me.COL_Hoop_Fmax_Stage = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Hoop_Fmax_Stage"}
        Me.COL_Hoop_Stress_Stage = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Hoop_Stress_Stage"}
        Me.COL_FScircDS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FScircDS"}
        Me.COL_FS_TipWedge = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS_TipWedge"}
        Me.Column35 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column35"}
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner() With {.Form = Me}
        Me.NavigationBar1 = New Elegant.Ui.NavigationBar() With {.Name = "NavigationBar1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TOG_SUMMARY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SUMMARY", .Text = "SUMMARY", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "0"}
        Me.ToggleButton2 = New Elegant.Ui.ToggleButton() With {.Name = "ToggleButton2", .Text = "Wall Results", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "2"}
        Me.DGV_ALL = New System.Windows.Forms.DataGridView() With {.Name = "DGV_ALL", .Location = New System.Drawing.Point(3, 81)}
        Me.Panel1 = New Elegant.Ui.Panel() With {.Name = "Panel1", .Location = New System.Drawing.Point(3, 107)}
        Me.Button1 = New Elegant.Ui.Button() With {.Name = "Button1", .Text = "Button1", .Location = New System.Drawing.Point(3, 3)}
        Me.COL_SUMALL = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SUMALL"}
        Me.COL_DS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DS"}
        Me.COL_ST = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_ST"}
        Me.COL_WALL = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WALL"}
        Me.COL_Index = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Index"}
        Me.TOG_Supports = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Supports", .Text = "Supports", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "1"}
        Me.DGV_Supports = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Supports", .Location = New System.Drawing.Point(3, 55)}
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn1"}
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn2"}
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn3"}
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn4"}
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn5"}
        Me.DGV_Wall = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Wall", .Location = New System.Drawing.Point(3, 81)}
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn6"}
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn7"}
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn8"}
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn9"}
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn10"}
        Me.DGV_WallVsStage = New System.Windows.Forms.DataGridView() With {.Name = "DGV_WallVsStage", .Location = New System.Drawing.Point(3, 107)}
        Me.DGV_SupportsVsStage = New System.Windows.Forms.DataGridView() With {.Name = "DGV_SupportsVsStage", .Location = New System.Drawing.Point(3, 133)}
        Me.TOG_WallM = New Elegant.Ui.ToggleButton() With {.Name = "TOG_WallM", .Text = "WallM", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "3"}
        Me.ToggleButton1 = New Elegant.Ui.ToggleButton() With {.Name = "ToggleButton1", .Text = "Support R vs Stage", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "4"}
        Me.Panel2 = New Elegant.Ui.Panel() With {.Name = "Panel2", .Location = New System.Drawing.Point(3, 211)}
        Me.listDesignSections = New Elegant.Ui.ComboBox() With {.Name = "listDesignSections", .Location = New System.Drawing.Point(3, 3)}
        Me.Label1 = New Elegant.Ui.Label() With {.Name = "Label1", .Text = "Label1", .Location = New System.Drawing.Point(3, 29)}
        Me.DGV_SupportDS = New System.Windows.Forms.DataGridView() With {.Name = "DGV_SupportDS", .Location = New System.Drawing.Point(3, 55)}
        Me.TOG_ToeFSvsStage = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ToeFSvsStage", .Text = "ToeFSvsStage", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "6"}
        Me.DGV_ToeFSvsStage = New System.Windows.Forms.DataGridView() With {.Name = "DGV_ToeFSvsStage", .Location = New System.Drawing.Point(3, 107)}
        Me.TOG_SupportRvsStage = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SupportRvsStage", .Text = "SupportRvsStage", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "5"}
        Me.DGV_SupportCheckVsStage = New System.Windows.Forms.DataGridView() With {.Name = "DGV_SupportCheckVsStage", .Location = New System.Drawing.Point(3, 159)}
        Me.TOG_SupportCheckVsStageDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SupportCheckVsStageDS", .Text = "SupportCheckVsStageDS", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "7"}
        Me.DGV_ToeFSResistDrive = New System.Windows.Forms.DataGridView() With {.Name = "DGV_ToeFSResistDrive", .Location = New System.Drawing.Point(3, 211)}
        Me.TOG_ToeFS_ResistDrive = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ToeFS_ResistDrive", .Text = "ToeFS ResistDrive", .Location = New System.Drawing.Point(3, 237)}
        Me.TOG_LaunchDiagrams = New Elegant.Ui.ToggleButton() With {.Name = "TOG_LaunchDiagrams", .Text = "LaunchDiagrams", .Location = New System.Drawing.Point(3, 263)}
        Me.Label2 = New Elegant.Ui.Label() With {.Name = "Label2", .Text = "Label2", .Location = New System.Drawing.Point(3, 289)}
        Me.listWalls = New Elegant.Ui.ComboBox() With {.Name = "listWalls", .Location = New System.Drawing.Point(3, 315)}
        Me.TOG_wallV = New Elegant.Ui.ToggleButton() With {.Name = "TOG_wallV", .Text = "wallV", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "9"}
        Me.DGV_Shear = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Shear", .Location = New System.Drawing.Point(3, 367)}
        Me.Panel3 = New System.Windows.Forms.Panel() With {.Name = "Panel3", .Location = New System.Drawing.Point(3, 393)}
        Me.DGV_DSview = New System.Windows.Forms.DataGridView() With {.Name = "DGV_DSview", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_SummaryDSview = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SummaryDSview", .Text = "SummaryDSview", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "10"}
        Me.COL_M = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_M"}
        Me.COL_V = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_V"}
        Me.COL_DX = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DX"}
        Me.COL_R = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_R"}
        Me.COL_SupportCheck = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SupportCheck"}
        Me.COL_ToeFS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_ToeFS"}
        Me.COL_Comment = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Comment"}
        Me.CNTM_Right = New System.Windows.Forms.ContextMenuStrip() With {.Name = "CNTM_Right"}
        Me.CopyTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CopyTableToolStripMenuItem", .Text = "CopyTable"}
        Me.BTN_CopyTable = New Elegant.Ui.Button() With {.Name = "BTN_CopyTable", .Text = "CopyTable", .Location = New System.Drawing.Point(3, 55)}
        Me.Panel4 = New Elegant.Ui.Panel() With {.Name = "Panel4", .Location = New System.Drawing.Point(3, 81)}
        Me.TabControl1 = New System.Windows.Forms.TabControl() With {.Name = "TabControl1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabPage1 = New System.Windows.Forms.TabPage() With {.Name = "TabPage1", .Text = "TabPage1"}
        Me.TAB_Supports = New System.Windows.Forms.TabPage() With {.Name = "TAB_Supports", .Text = "TAB Supports"}
        Me.TabPage2 = New System.Windows.Forms.TabPage() With {.Name = "TabPage2", .Text = "TabPage2"}
        Me.TAB_WallVsStage = New System.Windows.Forms.TabPage() With {.Name = "TAB_WallVsStage", .Text = "TAB WallVsStage"}
        Me.TAB_SupportRvsStage = New System.Windows.Forms.TabPage() With {.Name = "TAB_SupportRvsStage", .Text = "TAB SupportRvsStage"}
        Me.TAB_SupportRvsStageDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_SupportRvsStageDS", .Text = "TAB SupportRvsStageDS"}
        Me.TAB_ToeFSvsStageDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_ToeFSvsStageDS", .Text = "TAB ToeFSvsStageDS"}
        Me.TAB_SupportCheckVsStage = New System.Windows.Forms.TabPage() With {.Name = "TAB_SupportCheckVsStage", .Text = "TAB SupportCheckVsStage"}
        Me.TAB_ToeFS_RESByDRIVE = New System.Windows.Forms.TabPage() With {.Name = "TAB_ToeFS_RESByDRIVE", .Text = "TAB ToeFS RESByDRIVE"}
        Me.TAB_WallV = New System.Windows.Forms.TabPage() With {.Name = "TAB_WallV", .Text = "TAB WallV"}
        Me.TAB_SummaryVsDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_SummaryVsDS", .Text = "TAB SummaryVsDS"}
        Me.TAB_SummaryVsDSextended = New System.Windows.Forms.TabPage() With {.Name = "TAB_SummaryVsDSextended", .Text = "TAB SummaryVsDSextended"}
        Me.DGV_ExtendedSummary = New System.Windows.Forms.DataGridView() With {.Name = "DGV_ExtendedSummary", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_SummaryExtendedDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SummaryExtendedDS", .Text = "SummaryExtendedDS", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "11"}
        Me.ToggleButton3 = New Elegant.Ui.ToggleButton() With {.Name = "ToggleButton3", .Text = "All Design Sections", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25)}
        Me.ToggleButton4 = New Elegant.Ui.ToggleButton() With {.Name = "ToggleButton4", .Text = "Current Design Section", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25)}
        Me.COL_ToeMin = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_ToeMin"}
        Me.COL_ToeFSpas = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_ToeFSpas"}
        Me.COL_FSrot = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FSrot"}
        Me.COL_FSLENGTH = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FSLENGTH"}
        Me.COL_FSpasMob = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FSpasMob"}
        Me.COL_FS5 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS5"}
        Me.TAB_ExtendedOneDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_ExtendedOneDS", .Text = "TAB ExtendedOneDS"}
        Me.DGV_ExtendedOneDS = New System.Windows.Forms.DataGridView() With {.Name = "DGV_ExtendedOneDS", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_ExtendedOneDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ExtendedOneDS", .Text = "ExtendedOneDS", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "12"}
        Me.TAB_KaKpForDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_KaKpForDS", .Text = "TAB KaKpForDS"}
        Me.TOG_KaKpDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_KaKpDS", .Text = "KaKpDS", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_ShowWarnings = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowWarnings", .Text = "ShowWarnings", .Location = New System.Drawing.Point(3, 29)}
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainer1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Label3 = New System.Windows.Forms.Label() With {.Name = "Label3", .Text = "Label3", .Location = New System.Drawing.Point(3, 3)}
        Me.Label4 = New System.Windows.Forms.Label() With {.Name = "Label4", .Text = "Label4", .Location = New System.Drawing.Point(3, 29)}
        Me.DGV_KpDown = New System.Windows.Forms.DataGridView() With {.Name = "DGV_KpDown", .Location = New System.Drawing.Point(3, 55)}
        Me.DGV_KaUP = New System.Windows.Forms.DataGridView() With {.Name = "DGV_KaUP", .Location = New System.Drawing.Point(3, 81)}
        Me.DataGridViewTextBoxColumn41 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn41"}
        Me.DataGridViewTextBoxColumn42 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn42"}
        Me.DataGridViewTextBoxColumn44 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn44"}
        Me.DataGridViewTextBoxColumn45 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn45"}
        Me.DataGridViewTextBoxColumn46 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn46"}
        Me.DataGridViewTextBoxColumn47 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn47"}
        Me.DataGridViewTextBoxColumn48 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn48"}
        Me.DataGridViewTextBoxColumn49 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn49"}
        Me.DataGridViewTextBoxColumn50 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn50"}
        Me.CK_Notes2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_Notes2"}
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn12"}
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn13"}
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn14"}
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn15"}
        Me.COL_FS5B = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_FS5B"}
        Me.COL_EQsoil = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_EQsoil"}
        Me.COL_EQwat = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_EQwat"}
        Me.CK_Layer = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_Layer"}
        Me.CK_Drain = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_Drain"}
        Me.CK_Method = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_Method"}
        Me.CK_WDFR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_WDFR"}
        Me.CK_FR = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_FR"}
        Me.CK_c = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_c"}
        Me.CK_SU = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_SU"}
        Me.CK_KaH = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_KaH"}
        Me.CK_KpH = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_KpH"}
        Me.CK_Notes = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "CK_Notes"}
        Me.TAB_SupportsEach = New System.Windows.Forms.TabPage() With {.Name = "TAB_SupportsEach", .Text = "TAB SupportsEach"}
        Me.DGV_SupportsEach = New System.Windows.Forms.DataGridView() With {.Name = "DGV_SupportsEach", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_SupportRvsStageEach = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SupportRvsStageEach", .Text = "SupportRvsStageEach", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "14"}
        Me.TOG_Reinforcement = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Reinforcement", .Text = "Reinforcement", .Location = New System.Drawing.Point(3, 55)}
        Me.TAB_Reinforcement = New System.Windows.Forms.TabPage() With {.Name = "TAB_Reinforcement", .Text = "TAB Reinforcement"}
        Me.DGV_Reinforcement = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Reinforcement", .Location = New System.Drawing.Point(3, 3)}
        Me.COL_WR1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_WR1"}
        Me.TOG_Lagging = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Lagging", .Text = "Lagging", .Location = New System.Drawing.Point(3, 29)}
        Me.TAB_Lagging = New System.Windows.Forms.TabPage() With {.Name = "TAB_Lagging", .Text = "TAB Lagging"}
        Me.DGV_Lag = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Lag", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_Basal = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Basal", .Text = "Basal", .Location = New System.Drawing.Point(3, 29)}
        Me.TAB_Basal = New System.Windows.Forms.TabPage() With {.Name = "TAB_Basal", .Text = "TAB Basal"}
        Me.DGV_BasalFS = New System.Windows.Forms.DataGridView() With {.Name = "DGV_BasalFS", .Location = New System.Drawing.Point(3, 3)}
        Me.COL_BasalCalc = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_BasalCalc"}
        Me.COL_BasalFS = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_BasalFS"}
        Me.COL_CloughEIcalc = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CloughEIcalc"}
        Me.COL_CloughEI = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CloughEI"}
        Me.COL_CloughEIdxmax = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CloughEIdxmax"}
        Me.COL_CloughDxP = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CloughDxP"}
        Me.COL_SettleMax1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SettleMax1"}
        Me.COL_SETTL_Am = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SETTL_Am"}
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column1"}
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column5"}
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column2"}
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column3"}
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column4"}
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column6"}
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column7"}
        Me.COL_Avx = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Avx"}
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column8"}
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column9"}
        Me.COL_Avz = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Avz"}
        Me.TOG_Cracking = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Cracking", .Text = "Cracking", .Location = New System.Drawing.Point(3, 29)}
        Me.TAB_Cracking = New System.Windows.Forms.TabPage() With {.Name = "TAB_Cracking", .Text = "TAB Cracking"}
        Me.DGV_Cracking = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Cracking", .Location = New System.Drawing.Point(3, 3)}
        Me.DataGridViewTextBoxColumn43 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn43"}
        Me.COL_CR2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CR2"}
        Me.COL_CR3 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CR3"}
        Me.COL_CR4 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CR4"}
        Me.COL_CR5 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CR5"}
        Me.COL_CR6 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_CR6"}
        Me.TOG_RT_Wall = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RT_Wall", .Text = "RT Wall", .Location = New System.Drawing.Point(3, 29)}
        Me.TAB_RTwall = New System.Windows.Forms.TabPage() With {.Name = "TAB_RTwall", .Text = "TAB RTwall"}
        Me.DGV_RT_Wall = New System.Windows.Forms.DataGridView() With {.Name = "DGV_RT_Wall", .Location = New System.Drawing.Point(3, 3)}
        Me.DataGridViewTextBoxColumn51 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn51"}
        Me.DataGridViewTextBoxColumn52 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn52"}
        Me.DataGridViewTextBoxColumn53 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn53"}
        Me.DataGridViewTextBoxColumn54 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn54"}
        Me.DataGridViewTextBoxColumn55 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn55"}
        Me.DataGridViewTextBoxColumn56 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn56"}
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column10"}
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column11"}
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column12"}
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column13"}
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column14"}
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column27"}
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column15"}
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column16"}
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column17"}
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column18"}
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column19"}
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column20"}
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column21"}
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column22"}
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column23"}
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column24"}
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column25"}
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column26"}
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column28"}
        Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column29"}
        Me.Column30 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column30"}
        Me.Column31 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column31"}
        Me.Column32 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column32"}
        Me.Column33 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column33"}
        Me.Column34 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "Column34"}
        Me.CHK_ReportWallElements = New Elegant.Ui.CheckBox() With {.Name = "CHK_ReportWallElements", .Text = "ReportWallElements", .Location = New System.Drawing.Point(3, 29)}
        Me.TOG_SlopeOneDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeOneDS", .Text = "SlopeOneDS", .Location = New System.Drawing.Point(3, 55)}
        Me.TAB_SlopeOneDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_SlopeOneDS", .Text = "TAB SlopeOneDS"}
        Me.DGR_SlopeOne = New System.Windows.Forms.DataGridView() With {.Name = "DGR_SlopeOne", .Location = New System.Drawing.Point(3, 3)}
        Me.Separator1 = New Elegant.Ui.Separator() With {.Name = "Separator1", .Location = New System.Drawing.Point(3, 29)}
        Me.TOG_WaleBeamsOneDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_WaleBeamsOneDS", .Text = "WaleBeamsOneDS", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons"}
        Me.TAB_WaleBeamsOneDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_WaleBeamsOneDS", .Text = "TAB WaleBeamsOneDS"}
        Me.DGV_WalesOneDS = New System.Windows.Forms.DataGridView() With {.Name = "DGV_WalesOneDS", .Location = New System.Drawing.Point(3, 3)}
        Me.TAB_SoilNailsOneDS = New System.Windows.Forms.TabPage() With {.Name = "TAB_SoilNailsOneDS", .Text = "TAB SoilNailsOneDS"}
        Me.DGR_SoilNailsOneDS = New System.Windows.Forms.DataGridView() With {.Name = "DGR_SoilNailsOneDS", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_SoilNailsOneDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SoilNailsOneDS", .Text = "SoilNailsOneDS", .Location = New System.Drawing.Point(3, 29)}
        Me.COL_Lag_Name = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_Name"}
        Me.COL_Lag_T = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_T"}
        Me.COL_Lag_Sxx = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_Sxx"}
        Me.COL_Lag_Angle = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_Angle"}
        Me.COL_Lag_Mat = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_Mat"}
        Me.COL_Lag_Span = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_Span"}
        Me.COL_Lag_P = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_P"}
        Me.COL_LAG_Axial = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_LAG_Axial"}
        Me.COL_Lag_M = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_M"}
        Me.COL_Lag_V = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_V"}
        Me.COL_Lag_Mcap = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_Mcap"}
        Me.COL_Lag_Vcap = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_Vcap"}
        Me.COL_Lag_FS_M = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_FS_M"}
        Me.COL_Lag_FS_V = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_Lag_FS_V"}
        Me.COL_SigmaRi = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SigmaRi"}
        Me.COL_SigmaRout = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_SigmaRout"}
        Me.TAB_COSTS = New System.Windows.Forms.TabPage() With {.Name = "TAB_COSTS", .Text = "TAB COSTS"}
        Me.Tab_CostsAll = New Elegant.Ui.TabControl() With {.Name = "Tab_CostsAll", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.Tab_Cost_Summary = New Elegant.Ui.TabPage() With {.Name = "Tab_Cost_Summary", .Text = "Tab Cost Summary"}
        Me.Tab_Cost_Walls = New Elegant.Ui.TabPage() With {.Name = "Tab_Cost_Walls", .Text = "Tab Cost Walls"}
        Me.Tab_Cost_Supports = New Elegant.Ui.TabPage() With {.Name = "Tab_Cost_Supports", .Text = "Tab Cost Supports"}
        Me.Tab_Cost_Walers = New Elegant.Ui.TabPage() With {.Name = "Tab_Cost_Walers", .Text = "Tab Cost Walers"}
        Me.Tab_Cost_Excavation = New Elegant.Ui.TabPage() With {.Name = "Tab_Cost_Excavation", .Text = "Tab Cost Excavation"}
        Me.Tab_Cost_Dewatering = New Elegant.Ui.TabPage() With {.Name = "Tab_Cost_Dewatering", .Text = "Tab Cost Dewatering"}
        Me.TOG_CostSummaryOneDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CostSummaryOneDS", .Text = "CostSummaryOneDS", .Location = New System.Drawing.Point(3, 3)}
        Me.DGV_Costs_All = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Costs_All", .Location = New System.Drawing.Point(3, 29)}
        Me.DGV_Costs_Wall = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Costs_Wall", .Location = New System.Drawing.Point(3, 55)}
        Me.DGV_Costs_Dewatering = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Costs_Dewatering", .Location = New System.Drawing.Point(3, 81)}
        Me.DGV_Costs_Support = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Costs_Support", .Location = New System.Drawing.Point(3, 107)}
        Me.DGV_Costs_Walers = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Costs_Walers", .Location = New System.Drawing.Point(3, 133)}
        Me.DGV_Costs_Excavation = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Costs_Excavation", .Location = New System.Drawing.Point(3, 159)}
        Me.TOG_HeelBlock = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HeelBlock", .Text = "HeelBlock", .Location = New System.Drawing.Point(3, 185)}
        Me.TAB_HeelBlocks = New System.Windows.Forms.TabPage() With {.Name = "TAB_HeelBlocks", .Text = "TAB HeelBlocks"}
        Me.DGV_HeelBlocks = New System.Windows.Forms.DataGridView() With {.Name = "DGV_HeelBlocks", .Location = New System.Drawing.Point(3, 3)}
        Me.BTN_GenReports = New Elegant.Ui.Button() With {.Name = "BTN_GenReports", .Text = "GenReports", .Location = New System.Drawing.Point(3, 29)}
        Me.Panel5 = New System.Windows.Forms.Panel() With {.Name = "Panel5", .Location = New System.Drawing.Point(3, 55)}
        Me.BTN_FrameRES = New Elegant.Ui.Button() With {.Name = "BTN_FrameRES", .Text = "FrameRES", .Location = New System.Drawing.Point(3, 3)}
        Me.GroupBox1 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox1", .Text = "GroupBox1", .Location = New System.Drawing.Point(3, 29)}
        Me.TXT_MAXMIN_RLAGGING = New System.Windows.Forms.TextBox() With {.Name = "TXT_MAXMIN_RLAGGING", .Location = New System.Drawing.Point(3, 3)}
        Me.TAB_Buildings = New System.Windows.Forms.TabPage() With {.Name = "TAB_Buildings", .Text = "TAB Buildings"}
        Me.DGV_Buildings = New System.Windows.Forms.DataGridView() With {.Name = "DGV_Buildings", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_BuildingSummary = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BuildingSummary", .Text = "BuildingSummary", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "25"}
        Me.TAB_TUNNELS_DS = New System.Windows.Forms.TabPage() With {.Name = "TAB_TUNNELS_DS", .Text = "TAB TUNNELS DS"}
        Me.DGV_TUNNEL_ALL_DS = New System.Windows.Forms.DataGridView() With {.Name = "DGV_TUNNEL_ALL_DS", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_TUNNEL_ALL_DS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNEL_ALL_DS", .Text = "TUNNEL ALL DS", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "26"}
        Me.TOG_TUNNELS_DS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNELS_DS", .Text = "TUNNELS DS", .Dock = System.Windows.Forms.DockStyle.Top, .Size = New System.Drawing.Size(149, 25), .RadioGroupName = "NavigationBarToggleButtons", .Tag = "27"}
        Me.TAB_TUNNEL_SINGLE_DS = New System.Windows.Forms.TabPage() With {.Name = "TAB_TUNNEL_SINGLE_DS", .Text = "TAB TUNNEL SINGLE DS"}
        Me.DGV_TUNNEL_DS = New System.Windows.Forms.DataGridView() With {.Name = "DGV_TUNNEL_DS", .Location = New System.Drawing.Point(3, 3)}
        Me.GroupBox2 = New System.Windows.Forms.GroupBox() With {.Name = "GroupBox2", .Text = "GroupBox2", .Location = New System.Drawing.Point(3, 29)}
        Me.Label5T = New Elegant.Ui.Label() With {.Name = "Label5T", .Text = "Label5T", .Location = New System.Drawing.Point(3, 3)}
        Me.CBX_TUNNEL2D = New System.Windows.Forms.ComboBox() With {.Name = "CBX_TUNNEL2D", .Location = New System.Drawing.Point(3, 29)}
        Me.PAN_502 = New System.Windows.Forms.Panel() With {.Name = "PAN_502", .Location = New System.Drawing.Point(3, 55)}
        Me.LinkLabel1_502 = New System.Windows.Forms.LinkLabel() With {.Name = "LinkLabel1_502", .Text = "LinkLabel1 502", .Location = New System.Drawing.Point(3, 3)}
        Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn21"}
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "DataGridViewTextBoxColumn17"}
        Me.COL_DZ = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.Name = "COL_DZ"}
        Me.NavigationBar1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_SUMMARY, Me.ToggleButton2, Me.TOG_Supports, Me.TOG_WallM, Me.ToggleButton1, Me.TOG_ToeFSvsStage, Me.TOG_SupportRvsStage, Me.TOG_SupportCheckVsStageDS, Me.TOG_ToeFS_ResistDrive, Me.TOG_LaunchDiagrams, Me.TOG_wallV, Me.TOG_SummaryDSview, Me.TOG_SummaryExtendedDS, Me.ToggleButton3, Me.ToggleButton4, Me.TOG_ExtendedOneDS, Me.TOG_KaKpDS, Me.TOG_ShowWarnings, Me.TOG_SupportRvsStageEach, Me.TOG_Reinforcement, Me.TOG_Lagging, Me.TOG_Basal, Me.TOG_Cracking, Me.TOG_RT_Wall, Me.TOG_SlopeOneDS, Me.Separator1, Me.TOG_WaleBeamsOneDS, Me.TOG_SoilNailsOneDS, Me.TOG_CostSummaryOneDS, Me.TOG_HeelBlock, Me.TOG_BuildingSummary, Me.TOG_TUNNEL_ALL_DS, Me.TOG_TUNNELS_DS})
    End Sub

End Class
End Namespace
