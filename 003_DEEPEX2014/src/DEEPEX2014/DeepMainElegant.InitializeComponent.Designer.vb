' Generated from the declarations of the designer parts (Friend WithEvents X As T): each control is created,
' named and captioned from its name. The ribbon's tab pages hold the groups of one job each and each group the
' buttons, drop-downs and boxes that the code shows, hides or enables with it; a drop-down's items are in its
' popup menu; tabs and groups are captioned by what they hold. Handles clauses wire the events.
' A control whose code writes its caption as Tag & value carries the caption from its name in Tag.
' A control whose name says nothing (Button1, DropDown1, Label1, ...) is captioned by what its handler does or
' what it labels; the unit and pile profile boxes are as wide as their longest item. One no code handles is not offered, nor a split button's popup that holds only separators or nothing.
Namespace DEEPEX2014
Partial Class DeepMainElegant

    ' A wall's friction boxes stand in its PAN_WALL_DELTA_DRIVE panel beside its Wall δ drop-down, which names them: the
    ' label, the drive box and the resist box top-down, which the program shows, labels and sizes (DeepMainElegant.21.vb).
    Friend WithEvents ButtonGroup_Wall1_D As Elegant.Ui.ButtonGroup
    Friend WithEvents ButtonGroup_Wall2_D As Elegant.Ui.ButtonGroup

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        InitializeComponentPart1()
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
        InitializeComponentPart8()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1280, 800)
        Me.Name = "DeepMainElegant"
        Me.Text = "DeepMainElegant"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub InitializeComponentPart1()
        Me.Ribbon1 = New Elegant.Ui.Ribbon() With {.Name = "Ribbon1"}
        Me.RibbonTabPage6 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage6", .Text = "Settings and help"}
        Me.RibbonTabPage1 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage1", .Text = "Project"}
        Me.panelInfo = New Elegant.Ui.RibbonGroup() With {.Name = "panelInfo", .Text = "Project"}
        Me.RibbonTabPage2 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage2", .Text = "Batch tests"}
        Me.RibbonTabPage5 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage5", .Text = "Model"}
        Me.formFrameSkinner = New Elegant.Ui.FormFrameSkinner() With {.Form = Me}
        Me.RibbonGroupPanel19 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel19", .Text = "Ground surface"}
        Me.RibbonGroupPanel32 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel32", .Text = "Wall"}
        Me.RibbonGroupPanel1 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel1", .Text = "Design section"}
        Me.RibbonTabPage7 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage7", .Text = "Results"}
        Me.RibbonTabPage9 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage9", .Text = "Loads and supports"}
        Me.RibbonTabPage10 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage10", .Text = "Conventional"}
        Me.RibbonTabPage11 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage11", .Text = "Analysis"}
        Me.RibbonTabPage12 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage12", .Text = "Seismic"}
        Me.RibbonTabPage13 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage13", .Text = "Non-linear"}
        Me.btnProjectInfo = New Elegant.Ui.Button() With {.Name = "btnProjectInfo", .Text = "Project Info"}
        Me.BTN_MoveModel = New Elegant.Ui.Button() With {.Name = "BTN_MoveModel", .Text = "Move Model"}
        Me.btnDesignSectionInfo = New Elegant.Ui.Button() With {.Name = "btnDesignSectionInfo", .Text = "Section Info"}
        Me.btnEditSection = New Elegant.Ui.Button() With {.Name = "btnEditSection", .Text = "Edit Section"}
        Me.RibbonGroup_ACT = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_ACT", .Text = "Activation"}
        Me.RibbonGroup7 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup7", .Text = "Language"}
        Me.btnDesignSectionView = New Elegant.Ui.Button() With {.Name = "btnDesignSectionView", .Text = "View Section"}
        Me.btnDesignSectionAdd = New Elegant.Ui.Button() With {.Name = "btnDesignSectionAdd", .Text = "Add Section"}
        Me.btnDeleteSection = New Elegant.Ui.Button() With {.Name = "btnDeleteSection", .Text = "Delete Section"}
        Me.RibbonGroup8 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup8", .Text = "Supports"}
        Me.RibbonGroup9 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup9", .Text = "Tests"}
        Me.RibbonGroup13 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup13", .Text = "Settings"}
        Me.Label18 = New Elegant.Ui.Label() With {.Name = "Label18", .Text = "Translation"}
        Me.btnSettings = New Elegant.Ui.Button() With {.Name = "btnSettings", .Text = "Settings"}
        Me.RBTN_Activate = New Elegant.Ui.Button() With {.Name = "RBTN_Activate", .Text = "Activate"}
        Me.Button1 = New Elegant.Ui.Button() With {.Name = "Button1", .Text = "Export Captions"}
        Me.RibbonGroupPanel7 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel7", .Text = "Groundwater"}
        Me.RibbonGroupPanel17 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel17", .Text = "Piles"}
        Me.RibbonGroup16 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup16", .Text = "Loads"}
        Me.RibbonGroupPanel16 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel16", .Text = "Stages"}
        Me.RibbonGroupPanel18 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel18", .Text = "Non-linear options"}
        Me.RibbonGroupPanel25 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel25", .Text = "Soils"}
        Me.RBTN_StatisticalSoilParam = New Elegant.Ui.Button() With {.Name = "RBTN_StatisticalSoilParam", .Text = "Statistical Soil Parameters"}
        Me.CHK_UseSoilBond = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseSoilBond", .Text = "Use Soil Bond"}
        Me.RibbonGroupPanel_EQ1 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel_EQ1", .Text = "Seismic"}
        Me.CHK_UseSeismic = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseSeismic", .Text = "Use Seismic"}
        Me.RibbonGroupPanel_EQ2 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel_EQ2", .Text = "Seismic accelerations"}
        Me.RibbonGroupPanel_EQ3 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel_EQ3", .Text = "Seismic options"}
        Me.RibbonGroupPanel_EQ4 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel_EQ4", .Text = "Seismic method"}
        Me.Label4 = New Elegant.Ui.Label() With {.Name = "Label4", .Text = "Method"}
        Me.Label7 = New Elegant.Ui.Label() With {.Name = "Label7", .Text = "Effects"}
        Me.Label5 = New Elegant.Ui.Label() With {.Name = "Label5", .Text = "Height"}
        Me.Label6 = New Elegant.Ui.Label() With {.Name = "Label6", .Text = "B Factor"}
        Me.RibbonDrop_EQ_Method = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_EQ_Method", .Text = "Method", .Tag = "Method: "}
        Me.RibbonButton6 = New Elegant.Ui.ToggleButton() With {.Name = "RibbonButton6", .Text = "Seismic Effects"}
        Me.CHK_EQ_FromHexc = New Elegant.Ui.CheckBox() With {.Name = "CHK_EQ_FromHexc", .Text = "From Excavation Height"}
        Me.RTXT_EQ_B = New Elegant.Ui.TextBox() With {.Name = "RTXT_EQ_B", .LabelText = "Semirigid multiplier B", .TextEditorWidth = 50, .Size = New System.Drawing.Size(175, 20)}
        Me.RBTN_EQ_PAR_Water = New Elegant.Ui.DropDown() With {.Name = "RBTN_EQ_PAR_Water", .Text = "Water", .Tag = "Water: "}
        Me.RBTN_EQ_EditParatie = New Elegant.Ui.Button() With {.Name = "RBTN_EQ_EditParatie", .Text = "Edit Non-linear Seismic"}
        Me.RibbonGroup28 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup28", .Text = "Passive pressures"}
        Me.RibbonGroup29 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup29", .Text = "Design codes"}
        Me.RibbonGroup30 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup30", .Text = "Analysis"}
        Me.RibbonGroupPanel_WallFriction = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel_WallFriction", .Text = "Wall friction"}
        Me.RibbonGroup_Conventional_Methods = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_Conventional_Methods", .Text = "Conventional methods"}
        Me.RibbonGroupPanel24 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel24", .Text = "Supports and stages"}
        Me.TXT_DeltaZ = New Elegant.Ui.TextBox() With {.Name = "TXT_DeltaZ", .LabelText = "Mesh Δz", .TextEditorWidth = 50, .Size = New System.Drawing.Size(100, 20)}
        Me.LabelDummy6 = New Elegant.Ui.Label() With {.Name = "LabelDummy6", .Text = "LabelDummy6"}
        Me.Label10 = New Elegant.Ui.Label() With {.Name = "Label10", .Text = "Label10"}
        Me.Label15 = New Elegant.Ui.Label() With {.Name = "Label15", .Text = "Label15"}
        Me.Separator5 = New Elegant.Ui.Separator() With {.Name = "Separator5"}
        Me.ButtonGroup_Wall1_D = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup_Wall1_D"}
        Me.RibbonDrop_Wall1_D = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_Wall1_D", .Text = "Wall 1 δ"}
        Me.RibbonDrop_Drive_FrictionMode = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_Drive_FrictionMode", .Text = "Drive", .Tag = "Drive: "}
        Me.RibbonDrop_RES_FrictionMode = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_RES_FrictionMode", .Text = "Resist", .Tag = "Resist: "}
        Me.RTXT_Wall1_D = New Elegant.Ui.TextBox() With {.Name = "RTXT_Wall1_D", .TextEditorWidth = 40, .Dock = System.Windows.Forms.DockStyle.Top}
        Me.Separator4 = New Elegant.Ui.Separator() With {.Name = "Separator4"}
        Me.ButtonGroup_Wall2_D = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup_Wall2_D"}
        Me.RibbonDrop_Wall2_D = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_Wall2_D", .Text = "Wall 2 δ"}
        Me.RibbonDrop_Drive_FrictionMode2 = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_Drive_FrictionMode2", .Text = "Drive", .Tag = "Drive: "}
        Me.RibbonDrop_RES_FrictionMode2 = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_RES_FrictionMode2", .Text = "Resist", .Tag = "Resist: "}
        Me.RTXT_Wall2_D = New Elegant.Ui.TextBox() With {.Name = "RTXT_Wall2_D", .TextEditorWidth = 40, .Dock = System.Windows.Forms.DockStyle.Top}
        Me.RibbonDrop_SupportModel = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_SupportModel", .Text = "Support Model", .Tag = "Support Model: "}
        Me.RibbonDropDown_Cantilever = New Elegant.Ui.DropDown() With {.Name = "RibbonDropDown_Cantilever", .Text = "Cantilever", .Tag = "Cantilever: "}
        Me.RBTN_StageMethods = New Elegant.Ui.Button() With {.Name = "RBTN_StageMethods", .Text = "Stage Methods"}
        Me.RibbonGroup_Results_Stability = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_Results_Stability", .Text = "Stability"}
        Me.RBTN_Results_WallFS = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_WallFS", .Text = "Wall FS"}
        Me.RBTN_Results_Global = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Global", .Text = "Global"}
        Me.RBTN_Results_GlobalContours = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_GlobalContours", .Text = "Global Contours"}
        Me.RBTN_Results_GlobalSlices = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_GlobalSlices", .Text = "Global Slices"}
        Me.RBTN_Results_Moment = New Elegant.Ui.RibbonGroup() With {.Name = "RBTN_Results_Moment", .Text = "Wall results"}
        Me.RBTN_Results_WallM = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_WallM", .Text = "Moment"}
        Me.RBTN_Results_Shear = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Shear", .Text = "Shear"}
        Me.RBTN_Results_Displacement = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Displacement", .Text = "Displacement"}
        Me.RBTN_Results_SupportR = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_SupportR", .Text = "Support Reactions"}
        Me.RibbonGroup36 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup36", .Text = "Pressures"}
        Me.RBTN_Results_Sht_Wall = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Sht_Wall", .Text = "Horizontal Stress"}
        Me.RBTN_Results_Svt_Wall = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Svt_Wall", .Text = "Vertical Stress"}
        Me.RBTN_Results_Sve_Wall = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Sve_Wall", .Text = "Vertical Effective Stress"}
        Me.RBTN_Results_q = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_q", .Text = "Surcharges"}
        Me.RBTN_Results_EQ = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_EQ", .Text = "Seismic"}
        Me.RBTN_Results_Uwall = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Uwall", .Text = "Water Pressures"}
        Me.RibbonGroup_Results_SoilMass = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_Results_SoilMass", .Text = "Soil mass"}
        Me.RBTN_Results_Ucontours = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Ucontours", .Text = "Ucontours"}
        Me.RBTN_Results_Whead = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Whead", .Text = "Whead"}
        Me.RBTN_Results_WaterGrid = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_WaterGrid", .Text = "Water Grid"}
        Me.RBTN_Results_UpliftFS = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_UpliftFS", .Text = "Uplift FS"}
        Me.RBTN_Results_SVTcontours = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_SVTcontours", .Text = "Total Vertical Stress Contours"}
        Me.RBTN_Results_SveContours = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_SveContours", .Text = "Effective Vertical Stress Contours"}
        Me.RibbonGroup38 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup38", .Text = "Envelope"}
        Me.RBTN_Results_ShowMinMax = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_ShowMinMax", .Text = "Show Min Max"}
        Me.RBTN_Results_Envelope = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Envelope", .Text = "Envelope"}
        Me.RibbonGroup44 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup44", .Text = "Calculate"}
        Me.RibbonGroup45 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup45", .Text = "Summary"}
        Me.RBTN_ShowWarnings = New Elegant.Ui.Button() With {.Name = "RBTN_ShowWarnings", .Text = "Warnings"}
        Me.RBTN_ShowSummaryALL = New Elegant.Ui.Button() With {.Name = "RBTN_ShowSummaryALL", .Text = "Summary All", .Tag = 2}
        Me.RBTN_ShowSummary = New Elegant.Ui.Button() With {.Name = "RBTN_ShowSummary", .Text = "Summary"}
        Me.RibbonGroup46 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup46", .Text = "Print"}
        Me.RBTN_Print_Screen = New Elegant.Ui.Button() With {.Name = "RBTN_Print_Screen", .Text = "Print Screen"}
        Me.RibbonGroupBefRawData = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupBefRawData", .Text = "Non-linear files"}
        Me.RBTN_PAR_ShowInput = New Elegant.Ui.Button() With {.Name = "RBTN_PAR_ShowInput", .Text = "Show Input"}
        Me.RBTN_PAR_ShowOutput = New Elegant.Ui.Button() With {.Name = "RBTN_PAR_ShowOutput", .Text = "Show Output"}
        Me.RBTN_PAR_ShowXYE = New Elegant.Ui.Button() With {.Name = "RBTN_PAR_ShowXYE", .Text = "Show XYE"}
        Me.CHK_Paratie_CopyToDirectory = New Elegant.Ui.CheckBox() With {.Name = "CHK_Paratie_CopyToDirectory", .Text = "Copy to Directory"}
        Me.RibbonGroup_Conventional_WallEmbed = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_Conventional_WallEmbed", .Text = "Wall embedment"}
        Me.RibbonGroup_Paratie_Zcut = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_Paratie_Zcut", .Text = "Cut-off depth"}
        Me.RibbonGroup_Conventional_Basal = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_Conventional_Basal", .Text = "Basal stability"}
        Me.RibbonGroup53 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup53", .Text = "Wall friction angles"}
        Me.CHK_UseZcut = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseZcut", .Text = "Use Z Cut"}
        Me.TXT_Zcut = New Elegant.Ui.TextBox() With {.Name = "TXT_Zcut"}
        Me.RibbonGroup54 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup54", .Text = "Design sections"}
        Me.RibbonGroup55 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup55", .Text = "FEM"}
        Me.RibbonGroup56 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup56", .Text = "Active and passive wedges"}
        Me.RibbonGroup_Conventional_OptimizeToe = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_Conventional_OptimizeToe", .Text = "Toe design"}
        Me.RibbonGroup58 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup58", .Text = "Schedule"}
        Me.RibbonGroup59 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup59", .Text = "Drilling (HDD)"}
        Me.RibbonGroup60 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup60", .Text = "Structural codes"}
        Me.RibbonDrop_SteelCode_Allow = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_SteelCode_Allow", .Text = "Steel Design", .Tag = "Steel Design: "}
        Me.RDROP_STR_Standard = New Elegant.Ui.DropDown() With {.Name = "RDROP_STR_Standard", .Text = "Sizes", .Tag = "Sizes: "}
        Me.RBTN_CONC_Code = New Elegant.Ui.DropDown() With {.Name = "RBTN_CONC_Code", .Text = "Concrete Design", .Tag = "Concrete Design: "}
        Me.CHK_Use_WallFS = New Elegant.Ui.CheckBox() With {.Name = "CHK_Use_WallFS", .Text = "Use Wall FS"}
        Me.CHK_IncludeAxial = New Elegant.Ui.CheckBox() With {.Name = "CHK_IncludeAxial", .Text = "Include Axial"}
        Me.RTXT_Wall_STR_FS = New Elegant.Ui.TextBox() With {.Name = "RTXT_Wall_STR_FS", .LabelText = "Wall FS", .TextEditorWidth = 50, .Size = New System.Drawing.Size(105, 20)}
        Me.RBTN_OptimizeOptions = New Elegant.Ui.Button() With {.Name = "RBTN_OptimizeOptions", .Text = "OptimizeOptions"}
        Me.CHK_Optimize_Supports = New Elegant.Ui.CheckBox() With {.Name = "CHK_Optimize_Supports", .Text = "Optimize Supports"}
        Me.CHK_Optimize_Wall = New Elegant.Ui.CheckBox() With {.Name = "CHK_Optimize_Wall", .Text = "Optimize Wall"}
        Me.CHK_Toe_AutoDesign = New Elegant.Ui.CheckBox() With {.Name = "CHK_Toe_AutoDesign", .Text = "Toe Auto Design"}
        Me.TXT_ToeMinFS = New Elegant.Ui.TextBox() With {.Name = "TXT_ToeMinFS", .LabelText = "Req. FS", .TextEditorWidth = 50, .Size = New System.Drawing.Size(100, 20)}
        Me.RTXT_TOE_DL = New Elegant.Ui.TextBox() With {.Name = "RTXT_TOE_DL", .LabelText = "DL", .TextEditorWidth = 50, .Size = New System.Drawing.Size(100, 20)}
        Me.RibbonGroup61 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup61", .Text = "Grid and snap"}
        Me.btnGRID = New Elegant.Ui.ToggleButton() With {.Name = "btnGRID", .Text = "Grid"}
        Me.btnAxesOnOff = New Elegant.Ui.ToggleButton() With {.Name = "btnAxesOnOff", .Text = "Axes On/Off"}
        Me.btnSNAP = New Elegant.Ui.ToggleButton() With {.Name = "btnSNAP", .Text = "Snap"}
        Me.btnSnapOption = New Elegant.Ui.Button() With {.Name = "btnSnapOption", .Text = "Snap Options"}
        Me.RibbonGroup62 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup62", .Text = "Tools"}
        Me.ToolBarButton45N = New Elegant.Ui.Button() With {.Name = "ToolBarButton45N", .Text = "Zoom In"}
        Me.ToolBarButton46N = New Elegant.Ui.Button() With {.Name = "ToolBarButton46N", .Text = "Zoom Out"}
        Me.ToolBarButton47N = New Elegant.Ui.ToggleButton() With {.Name = "ToolBarButton47N", .Text = "Zoom Move"}
        Me.ToolBarButton48N = New Elegant.Ui.Button() With {.Name = "ToolBarButton48N", .Text = "Zoom All"}
        Me.RibbonGroup63 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup63", .Text = "Show"}
        Me.ToolBarButton45NN = New Elegant.Ui.ToggleButton() With {.Name = "ToolBarButton45NN", .Text = "Show Soil CF"}
        Me.ToolBarButton46NN = New Elegant.Ui.ToggleButton() With {.Name = "ToolBarButton46NN", .Text = "Show XY"}
        Me.ToolBarButton47NN = New Elegant.Ui.ToggleButton() With {.Name = "ToolBarButton47NN", .Text = "Show Dimensions"}
        Me.TLB_ShowAssumptions = New Elegant.Ui.ToggleButton() With {.Name = "TLB_ShowAssumptions", .Text = "Show Assumptions"}
        Me.TLB_ShowKaKp = New Elegant.Ui.ToggleButton() With {.Name = "TLB_ShowKaKp", .Text = "Show Ka Kp"}
        Me.RibbonGroup64 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup64", .Text = "View"}
        Me.TLSTR_TopView = New Elegant.Ui.Button() With {.Name = "TLSTR_TopView", .Text = "Top View"}
        Me.TLSTR_2Dplan = New Elegant.Ui.Button() With {.Name = "TLSTR_2Dplan", .Text = "2D Plan"}
        Me.TLSTR_3D = New Elegant.Ui.Button() With {.Name = "TLSTR_3D", .Text = "TLSTR 3D", .Visible = False}
        Me.RibbonGroup65 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup65", .Text = "Draw to graphics"}
        Me.Label19 = New Elegant.Ui.Label() With {.Name = "Label19", .Text = "Item to Draw"}
        Me.CBX_DrawItemToGraphics = New Elegant.Ui.ComboBox() With {.Name = "CBX_DrawItemToGraphics"}
        Me.CBX_DrawItemToGraphics.Items.AddRange(New Object() {"Wall", "Supports", "Line loads", "Soil layers", "Surface point", "Surface line", "Boring section", "Groundwater", "Footing", "Surcharges"})
        Me.RibbonGroup66 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup66", .Text = "Cost"}
        Me.MNU_Gen3D = New Elegant.Ui.Button() With {.Name = "MNU_Gen3D", .Text = "Gen3D"}
        Me.RBTN_CostOptions = New Elegant.Ui.Button() With {.Name = "RBTN_CostOptions", .Text = "Cost Options"}
        Me.CHK_Cost_Calc = New Elegant.Ui.CheckBox() With {.Name = "CHK_Cost_Calc", .Text = "Cost Calc"}
        Me.CHK_Schedule_Use = New Elegant.Ui.CheckBox() With {.Name = "CHK_Schedule_Use", .Text = "Schedule Use"}
        Me.RBTN_Crews = New Elegant.Ui.Button() With {.Name = "RBTN_Crews", .Text = "Crews"}
        Me.RBTN_StageTimes = New Elegant.Ui.Button() With {.Name = "RBTN_StageTimes", .Text = "Stage Times"}
        Me.RBTN_Expenses = New Elegant.Ui.Button() With {.Name = "RBTN_Expenses", .Text = "Expenses"}
        Me.ListBoringDS = New Elegant.Ui.ComboBox() With {.Name = "ListBoringDS"}
        Me.RTXT_SurfaceEL_EL = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_SurfaceEL_EL", .LabelText = "Left", .TextEditorWidth = 65, .Size = New System.Drawing.Size(110, 20), .DecimalPlaces = 3}
        Me.RTXT_SurfaceEL_Center = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_SurfaceEL_Center", .LabelText = "Center", .TextEditorWidth = 65, .Size = New System.Drawing.Size(110, 20), .DecimalPlaces = 3}
        Me.RTXT_SurfaceEL_R = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_SurfaceEL_R", .LabelText = "Right", .TextEditorWidth = 65, .Size = New System.Drawing.Size(110, 20), .DecimalPlaces = 3}
        Me.Separator6 = New Elegant.Ui.Separator() With {.Name = "Separator6"}
        Me.RibbonDrop_SurfaceOptions = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_SurfaceOptions", .Text = "Surface Options"}
        Me.RTXT_Water_Left = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_Water_Left", .LabelText = "Left", .TextEditorWidth = 65, .Size = New System.Drawing.Size(110, 20), .DecimalPlaces = 3}
        Me.RTXT_Water_Center = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_Water_Center", .LabelText = "Center", .TextEditorWidth = 65, .Size = New System.Drawing.Size(110, 20), .DecimalPlaces = 3}
        Me.RTXT_Water_Right = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_Water_Right", .LabelText = "Right", .TextEditorWidth = 65, .Size = New System.Drawing.Size(110, 20), .DecimalPlaces = 3}
        Me.BTN_Stage_Add = New Elegant.Ui.Button() With {.Name = "BTN_Stage_Add", .Text = "Add Stage"}
        Me.Label1 = New Elegant.Ui.Label() With {.Name = "Label1", .Text = "Water EL"}
        Me.RibbonDrop_DrainedMode = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_DrainedMode", .Text = "Drained", .Tag = "Drained: "}
        Me._PanelMain = New System.Windows.Forms.Panel() With {.Name = "_PanelMain", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainerMain", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip() With {.Name = "ToolStrip1"}
        Me.Tool_select = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_select", .Text = "Select", .CheckOnClick = True}
        Me.Tool_Erase = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Erase", .Text = "Erase", .CheckOnClick = True}
        Me.Tool_Split = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Split", .Text = "Split", .CheckOnClick = True}
        Me.Tool_Tieback = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Tieback", .Text = "Tieback", .CheckOnClick = True}
        Me.Tool_Strut = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Strut", .Text = "Strut", .CheckOnClick = True}
        Me.Tool_Raker = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Raker", .Text = "Raker", .CheckOnClick = True}
        Me.Tool_Slab = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Slab", .Text = "Slab", .CheckOnClick = True}
        Me.Tool_FixedSupport = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_FixedSupport", .Text = "Fixed Support", .CheckOnClick = True}
        Me.Tool_Spring = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Spring", .Text = "Spring", .CheckOnClick = True}
        Me.Tool_Surcharge = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Surcharge", .Text = "Surcharge", .CheckOnClick = True}
        Me.Tool_PointLoad = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_PointLoad", .Text = "Surface Line Load", .CheckOnClick = True}
        Me.Tool_AddWallSurcharge = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_AddWallSurcharge", .Text = "Wall Surcharge", .CheckOnClick = True}
        Me.Tool_AddWallLineLoad = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_AddWallLineLoad", .Text = "Wall Line Load", .CheckOnClick = True}
        Me.Tool_DrawLine = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_DrawLine", .Text = "Prescribed Load", .CheckOnClick = True}
        Me.Tool_Footing = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Footing", .Text = "Footing", .CheckOnClick = True}
        Me.Tool_AddBldg = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_AddBldg", .Text = "Building", .CheckOnClick = True}
        Me.Tool_Excavate = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Excavate", .Text = "Excavate", .CheckOnClick = True}
        Me.Tool_Backfill = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Backfill", .Text = "Backfill", .CheckOnClick = True}
        Me.Tool_AutoDesign = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_AutoDesign", .Text = "Auto Design", .CheckOnClick = True}
        Me.TREE_ALL = New System.Windows.Forms.TreeView() With {.Name = "TREE_ALL", .Dock = System.Windows.Forms.DockStyle.Fill}
        ' The project tree's folders, addressed by position in Update_GenTree (ModMain): roots 0-9 and their fixed sub-folders.
        Me.TREE_ALL.Nodes.AddRange(New System.Windows.Forms.TreeNode() {
            New System.Windows.Forms.TreeNode("Design Sections"),
            New System.Windows.Forms.TreeNode("Soils"),
            New System.Windows.Forms.TreeNode("Borings"),
            New System.Windows.Forms.TreeNode("Materials", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Steel"), New System.Windows.Forms.TreeNode("Concrete"), New System.Windows.Forms.TreeNode("Rebar Steel"), New System.Windows.Forms.TreeNode("User Materials"), New System.Windows.Forms.TreeNode("Timber")}),
            New System.Windows.Forms.TreeNode("Wall Sections"),
            New System.Windows.Forms.TreeNode("Supports", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Tiebacks"), New System.Windows.Forms.TreeNode("Struts"), New System.Windows.Forms.TreeNode("Slabs"), New System.Windows.Forms.TreeNode("Helical Anchors"), New System.Windows.Forms.TreeNode("Wale Sections"), New System.Windows.Forms.TreeNode("Wale Supports"), New System.Windows.Forms.TreeNode("Timber Lagging"), New System.Windows.Forms.TreeNode("Concrete Lagging")}),
            New System.Windows.Forms.TreeNode("Footings"),
            New System.Windows.Forms.TreeNode("Buildings"),
            New System.Windows.Forms.TreeNode("Surface Loads", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Uniform Area Surcharges"), New System.Windows.Forms.TreeNode("Point Loads"), New System.Windows.Forms.TreeNode("Vehicles"), New System.Windows.Forms.TreeNode("Surcharge Grids")}),
            New System.Windows.Forms.TreeNode("3D Items", New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Nodes"), New System.Windows.Forms.TreeNode("Variable Nodes"), New System.Windows.Forms.TreeNode("Perimeters"), New System.Windows.Forms.TreeNode("Surfaces"), New System.Windows.Forms.TreeNode("Wall Perimeters"), New System.Windows.Forms.TreeNode("Wale Segments"), New System.Windows.Forms.TreeNode("Anchors"), New System.Windows.Forms.TreeNode("Struts"), New System.Windows.Forms.TreeNode("Slabs")})})
        Me.SplitContainerCenter = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainerCenter", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabControlDesignSection = New Elegant.Ui.TabControl() With {.Name = "TabControlDesignSection", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.ApplicationMenu1 = New Elegant.Ui.ApplicationMenu()
        Me.ButtonNew = New Elegant.Ui.Button() With {.Name = "ButtonNew", .Text = "New"}
        Me.ButtonOpen = New Elegant.Ui.Button() With {.Name = "ButtonOpen", .Text = "Open"}
        Me.ButtonSave = New Elegant.Ui.Button() With {.Name = "ButtonSave", .Text = "Save"}
        Me.ButtonImport = New Elegant.Ui.Button() With {.Name = "ButtonImport", .Text = "Import Paratie 7"}
        Me.ButtonPrint = New Elegant.Ui.Button() With {.Name = "ButtonPrint", .Text = "ButtonPrint", .Visible = False}
        Me.Panel4 = New Elegant.Ui.Panel() With {.Name = "Panel4"}
        Me.ButtonGroup1 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup1"}
        Me.TabControl4 = New System.Windows.Forms.TabControl() With {.Name = "TabControl4", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabPage15 = New System.Windows.Forms.TabPage() With {.Name = "TabPage15", .Text = "Analysis Log"}
        Me.TXT_Anal_PRG = New System.Windows.Forms.TextBox() With {.Name = "TXT_Anal_PRG", .Multiline = True, .ScrollBars = System.Windows.Forms.ScrollBars.Vertical, .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabPage16 = New System.Windows.Forms.TabPage() With {.Name = "TabPage16", .Text = "Messages"}
        Me.TXT_CalgMSG = New System.Windows.Forms.TextBox() With {.Name = "TXT_CalgMSG", .Multiline = True, .ScrollBars = System.Windows.Forms.ScrollBars.Vertical, .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.RBTN_Show_CF = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Show_CF", .Text = "Show CF"}
        Me.RBTN_Show_Dim = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Show_Dim", .Text = "Show Dimensions"}
        Me.RBTN_Show_Assumptions = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Show_Assumptions", .Text = "Show Assumptions"}
        Me.RBTN_ShowXY = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_ShowXY", .Text = "Show XY"}
        Me.btnAxesOn2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAxesOn2", .Text = "Axes"}
        Me.RBTN_Snap = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Snap", .Text = "Snap"}
        Me.RBTN_ZoomIn = New Elegant.Ui.Button() With {.Name = "RBTN_ZoomIn", .Text = "Zoom In"}
        Me.RBTN_ZoomOut = New Elegant.Ui.Button() With {.Name = "RBTN_ZoomOut", .Text = "Zoom Out"}
        Me.RBTN_ZoomAll = New Elegant.Ui.Button() With {.Name = "RBTN_ZoomAll", .Text = "Zoom All"}
        Me.ButtonGroup2 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup2"}
        Me.btnCalcSelected = New Elegant.Ui.Button() With {.Name = "btnCalcSelected", .Text = "Calc Selected"}
        Me.btnCalcAll = New Elegant.Ui.Button() With {.Name = "btnCalcAll", .Text = "Calc All"}
        Me.LabelCalculate = New Elegant.Ui.Label() With {.Name = "LabelCalculate", .Text = "LabelCalculate"}
        Me.CNTM_Tab = New System.Windows.Forms.ContextMenuStrip() With {.Name = "CNTM_Tab"}
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "ToolStripMenuItem1", .Text = "StripMenuItem1"}
        Me.CNTM_Right = New System.Windows.Forms.ContextMenuStrip() With {.Name = "CNTM_Right"}
        Me.CNTM_R_Add = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R_Add", .Text = "R Add"}
        Me.CNTM_R_Del = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R_Del", .Text = "R Del"}
        Me.CNTM_R_Act = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R_Act", .Text = "R Act"}
        Me.CNTM_R_Deact = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R_Deact", .Text = "R Deact"}
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.IMGL_DrawParatie = New System.Windows.Forms.ImageList()
        Me.CNTM_Sections = New System.Windows.Forms.ContextMenuStrip() With {.Name = "CNTM_Sections"}
        Me.MNU_Sections_Edit = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "MNU_Sections_Edit", .Text = "Edit Section"}
        Me.MNU_Section_Add = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "MNU_Section_Add", .Text = "Add Section"}
        Me.MNU_Section_DEL = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "MNU_Section_DEL", .Text = "Delete Section"}
        Me.MNU_Section_VIEW = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "MNU_Section_VIEW", .Text = "View Section"}
        Me.IMGL_InfoParatie = New System.Windows.Forms.ImageList()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.PopupMenu1 = New Elegant.Ui.PopupMenu()
        Me.RBTM_EQ_Semirigid = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_Semirigid", .Text = "Semi-rigid"}
        Me.RBTM__EQ_RichardsShi = New Elegant.Ui.Button() With {.Name = "RBTM__EQ_RichardsShi", .Text = "Richards-Shi"}
        Me.RBTM_EQ_WoodAuto = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_WoodAuto", .Text = "Wood Auto"}
        Me.RBTM_EQ_User = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_User", .Text = "User"}
        Me.PopupMenu2 = New Elegant.Ui.PopupMenu()
        Me.RBTM_EQ_PAR_Pervious = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_PAR_Pervious", .Text = "Pervious", .Tag = 1}
        Me.RBTM_EQ_PAR_Impervious = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_PAR_Impervious", .Text = "Impervious", .Tag = 0}
        Me.PopupMenu3 = New Elegant.Ui.PopupMenu()
        Me.RBTM_Analysis_Conventional = New Elegant.Ui.Button() With {.Name = "RBTM_Analysis_Conventional", .Text = "Limit Equilibrium"}
        Me.RBTM_Analysis_Paratie = New Elegant.Ui.Button() With {.Name = "RBTM_Analysis_Paratie", .Text = "Analysis Paratie"}
        Me.PopupMenu6 = New Elegant.Ui.PopupMenu()
        Me.RBTM_Drained_Drained = New Elegant.Ui.Button() With {.Name = "RBTM_Drained_Drained", .Text = "Drained"}
        Me.RBTM_Drained_Undrained = New Elegant.Ui.Button() With {.Name = "RBTM_Drained_Undrained", .Text = "Undrained"}
        Me.RBTM_Drained_SelectUndrained = New Elegant.Ui.Button() With {.Name = "RBTM_Drained_SelectUndrained", .Text = "Select Undrained"}
        Me.PopupMenu7 = New Elegant.Ui.PopupMenu()
        Me.RBTM_Water_Hydrostatic = New Elegant.Ui.Button() With {.Name = "RBTM_Water_Hydrostatic", .Text = "Hydrostatic"}
        Me.RBTM_Water_SimpleFlow = New Elegant.Ui.Button() With {.Name = "RBTM_Water_SimpleFlow", .Text = "Simple Flow"}
        Me.RBTM_Water_Flownet = New Elegant.Ui.Button() With {.Name = "RBTM_Water_Flownet", .Text = "Flow Net"}
        Me.RBTM_Water_UserMode = New Elegant.Ui.Button() With {.Name = "RBTM_Water_UserMode", .Text = "User"}
        Me.PopupMenu8 = New Elegant.Ui.PopupMenu()
        Me.RBTM_DR_D_No = New Elegant.Ui.Button() With {.Name = "RBTM_DR_D_No", .Text = "No Friction"}
        Me.RBTM_DR_D_Coulomb = New Elegant.Ui.Button() With {.Name = "RBTM_DR_D_Coulomb", .Text = "Coulomb"}
        Me.PopupMenu9 = New Elegant.Ui.PopupMenu()
        Me.RBTM_RES_D_Ignore = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Ignore", .Text = "Ignore"}
        Me.RBTM_RES_D_Coulomb = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Coulomb", .Text = "Coulomb"}
        Me.RBTM_RES_D_Caquot = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Caquot", .Text = "Caquot"}
        Me.RBTM_RED_D_Lancellotta = New Elegant.Ui.Button() With {.Name = "RBTM_RED_D_Lancellotta", .Text = "Lancellotta"}
        Me.PopupMenu10 = New Elegant.Ui.PopupMenu()
        Me.RBTM_DR_D_No2 = New Elegant.Ui.Button() With {.Name = "RBTM_DR_D_No2", .Text = "No Friction"}
        Me.RBTM_DR_D_Coulomb2 = New Elegant.Ui.Button() With {.Name = "RBTM_DR_D_Coulomb2", .Text = "Coulomb"}
        Me.PopupMenu11 = New Elegant.Ui.PopupMenu()
        Me.RBTM_RES_D_Ignore2 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Ignore2", .Text = "Ignore"}
        Me.RBTM_RES_D_Columb2 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Columb2", .Text = "Coulomb"}
        Me.RBTM_RES_D_Caquot2 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Caquot2", .Text = "Caquot"}
        Me.RBTM_RES_D_Lancellotta2 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Lancellotta2", .Text = "Lancellotta"}
        Me.PopupMenu12 = New Elegant.Ui.PopupMenu()
        Me.RBTM_Drive_Ka = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_Ka", .Text = "Active"}
        Me.RBTM_Drive_Ko = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_Ko", .Text = "At Rest"}
        Me.RBTM_Drive_Peck = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_Peck", .Text = "Peck"}
        Me.RBTM_Drive_CustomTrap = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_CustomTrap", .Text = "Custom Trapezoidal"}
        Me.RBTM_Drive_FHWA = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_FHWA", .Text = "FHWA"}
        Me.RBTM_Drive_TwoStep = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_TwoStep", .Text = "Two Step"}
        Me.RBTM_Drive_User = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_User", .Text = "User"}
        Me.PopupMenu13 = New Elegant.Ui.PopupMenu()
        Me.RBTM_SupportMode_Normal = New Elegant.Ui.Button() With {.Name = "RBTM_SupportMode_Normal", .Text = "Normal"}
        Me.RBTM_SupportMode_Trib = New Elegant.Ui.Button() With {.Name = "RBTM_SupportMode_Trib", .Text = "Tributary"}
        Me.PopupMenu14 = New Elegant.Ui.PopupMenu()
        Me.RBTM_CANT_Free = New Elegant.Ui.Button() With {.Name = "RBTM_CANT_Free", .Text = "CANT Free"}
        Me.RBTM_CANT_Fixed = New Elegant.Ui.Button() With {.Name = "RBTM_CANT_Fixed", .Text = "CANT Fixed"}
        Me.PopupMenu15 = New Elegant.Ui.PopupMenu()
        Me.RBTM_DR_Below_Normal = New Elegant.Ui.Button() With {.Name = "RBTM_DR_Below_Normal", .Text = "Normal"}
        Me.RBTM_DR_Below_Zero = New Elegant.Ui.Button() With {.Name = "RBTM_DR_Below_Zero", .Text = "Zero"}
        Me.RBTM_DR_Below_Ka = New Elegant.Ui.Button() With {.Name = "RBTM_DR_Below_Ka", .Text = "Ka"}
        Me.PopupMenu16 = New Elegant.Ui.PopupMenu()
        Me.RBTM_RES_Kp = New Elegant.Ui.Button() With {.Name = "RBTM_RES_Kp", .Text = "Passive"}
        Me.RBTM_RES_Ko = New Elegant.Ui.Button() With {.Name = "RBTM_RES_Ko", .Text = "At Rest"}
        Me.RBTM_RES_KoMult = New Elegant.Ui.Button() With {.Name = "RBTM_RES_KoMult", .Text = "Ko Multiplied"}
        Me.RBTM_RES_KpDivide = New Elegant.Ui.Button() With {.Name = "RBTM_RES_KpDivide", .Text = "Kp Divided"}
        Me.RBTM_Analysis_Both = New Elegant.Ui.Button() With {.Name = "RBTM_Analysis_Both", .Text = "Analysis Both"}
        Me.PopupMenu17 = New Elegant.Ui.PopupMenu()
        Me.RBTM_WALL1_D_No = New Elegant.Ui.Button() With {.Name = "RBTM_WALL1_D_No", .Text = "No Friction"}
        Me.RBTM_WALL1_D_PerCent = New Elegant.Ui.Button() With {.Name = "RBTM_WALL1_D_PerCent", .Text = "δ in % of φ"}
        Me.RBTM_WALL1_D_SetD = New Elegant.Ui.Button() With {.Name = "RBTM_WALL1_D_SetD", .Text = "Set δ"}
        Me.PopupMenu18 = New Elegant.Ui.PopupMenu()
        Me.RBTM_WALL2_D_No = New Elegant.Ui.Button() With {.Name = "RBTM_WALL2_D_No", .Text = "No Friction"}
        Me.RBTM_WALL2_D_PerCent = New Elegant.Ui.Button() With {.Name = "RBTM_WALL2_D_PerCent", .Text = "δ in % of φ"}
        Me.RBTM_WALL2_D_Set = New Elegant.Ui.Button() With {.Name = "RBTM_WALL2_D_Set", .Text = "Set δ"}
        Me.PopupMenu19 = New Elegant.Ui.PopupMenu()
        Me.RBTM_Change_Add = New Elegant.Ui.Button() With {.Name = "RBTM_Change_Add", .Text = "Add Soil Change"}
        Me.RBTM_Change_EraseStageAll = New Elegant.Ui.Button() With {.Name = "RBTM_Change_EraseStageAll", .Text = "Erase Stage Changes"}
        Me.RBTM_Change_EraseAll = New Elegant.Ui.Button() With {.Name = "RBTM_Change_EraseAll", .Text = "Erase All Changes"}
        Me.PopupMenu20 = New Elegant.Ui.PopupMenu()
        Me.RBTM_ALL_EC3_2007 = New Elegant.Ui.Button() With {.Name = "RBTM_ALL_EC3_2007", .Text = "Eurocode 3, 2005"}
        Me.RBTM_ALL_ASD9 = New Elegant.Ui.Button() With {.Name = "RBTM_ALL_ASD9", .Text = "AISC ASD 9th (USA)"}
        Me.RBTM_ALL_LRFD13th = New Elegant.Ui.Button() With {.Name = "RBTM_ALL_LRFD13th", .Text = "LRFD 13th (USA)"}
        Me.RBTM_ALL_Italian_UNI = New Elegant.Ui.Button() With {.Name = "RBTM_ALL_Italian_UNI", .Text = "EC3 2005 (gM0=1.10)"}
        Me.RBTM_ALL_BS_Steel = New Elegant.Ui.Button() With {.Name = "RBTM_ALL_BS_Steel", .Text = "EC3 2005 (gM0=1.05)"}
        Me.RBTM_ALL_Other = New Elegant.Ui.Button() With {.Name = "RBTM_ALL_Other", .Text = "ALL Other", .Visible = False}
        Me.PopupMenu21 = New Elegant.Ui.PopupMenu()
        Me.RBTM_CONC_E207 = New Elegant.Ui.Button() With {.Name = "RBTM_CONC_E207", .Text = "Eurocode 2, 2005"}
        Me.RBTM_CONC_ACI2008 = New Elegant.Ui.Button() With {.Name = "RBTM_CONC_ACI2008", .Text = "ACI 318, 2008 (US)"}
        Me.RBTM_CONC_EC2_1993 = New Elegant.Ui.Button() With {.Name = "RBTM_CONC_EC2_1993", .Text = "Eurocode 2, 1993"}
        Me.RBTM_CONC_ACI2002 = New Elegant.Ui.Button() With {.Name = "RBTM_CONC_ACI2002", .Text = "ACI 318, 2002 (US)"}
        Me.listMeasurementUnits = New Elegant.Ui.ComboBox() With {.Name = "listMeasurementUnits"}
        Me.listMeasurementUnits.Items.AddRange(New Object() {"English Units (kips, ft, inches)", "Metric Units (kN, m, cm)", "Metric Units (N, m, mm)", "Engineering Metric Units (Tons, m, cm)", "Engineering Metric Units (kgf, m, cm)", "Consistent SI (kN, m, m)"})
        Me.listLanguages = New Elegant.Ui.ComboBox() With {.Name = "listLanguages"}
        Me.PopupMenu22 = New Elegant.Ui.PopupMenu()
        Me.RBTM_Surface_Reset = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_Reset", .Text = "Reset Surface"}
        Me.RBTM_Surface_LeftLevel = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_LeftLevel", .Text = "Left Level"}
        Me.RBTM_Surface_RightLevel = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_RightLevel", .Text = "Right Level"}
        Me.RBTM_Surface_Table = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_Table", .Text = "Surface Table"}
        Me.RBTM_Surface_LeftBench = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_LeftBench", .Text = "Left Bench"}
        Me.RBTM_Surface_LeftSlope = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_LeftSlope", .Text = "Left Slope"}
        Me.RBTM_Surface_RightBench = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_RightBench", .Text = "Right Bench"}
    End Sub

    Private Sub InitializeComponentPart2()
        Me.RBTM_Surface_RightSlope = New Elegant.Ui.Button() With {.Name = "RBTM_Surface_RightSlope", .Text = "Right Slope"}
        Me.RBTM_ALLother_EC3_1993 = New Elegant.Ui.Button() With {.Name = "RBTM_ALLother_EC3_1993", .Text = "EC3-1993"}
        Me.RBTM_ALLother_LRFD2nd = New Elegant.Ui.Button() With {.Name = "RBTM_ALLother_LRFD2nd", .Text = "LRFD 2nd, 2003"}
        Me.RBTM_ALLother_LRFD2000 = New Elegant.Ui.Button() With {.Name = "RBTM_ALLother_LRFD2000", .Text = "LRFD 1st, 2000"}
        Me.RBTM_ALLother_AASHTO_ASD = New Elegant.Ui.Button() With {.Name = "RBTM_ALLother_AASHTO_ASD", .Text = "AASHTO ASD, 2000"}
        Me.RBTM_ALLother_AASHTO_ULT00 = New Elegant.Ui.Button() With {.Name = "RBTM_ALLother_AASHTO_ULT00", .Text = "AASHTO Strength, 2000"}
        Me.Separator12 = New Elegant.Ui.Separator() With {.Name = "Separator12"}
        Me.CHK_UseWall = New System.Windows.Forms.CheckedListBox() With {.Name = "CHK_UseWall", .Dock = System.Windows.Forms.DockStyle.Top, .Height = 36}
        Me.PopupMenu23 = New Elegant.Ui.PopupMenu()
        Me.RTB_Base = New Elegant.Ui.Button() With {.Name = "RTB_Base", .Text = "Default"}
        Me.RTB_AutoItalian = New Elegant.Ui.Button() With {.Name = "RTB_AutoItalian", .Text = "Auto Italian"}
        Me.RTB_AutoCanadian = New Elegant.Ui.Button() With {.Name = "RTB_AutoCanadian", .Text = "Auto Canadian"}
        Me.RTB_AutoToRock = New Elegant.Ui.Button() With {.Name = "RTB_AutoToRock", .Text = "Auto to Rock"}
        Me.RTB_AutoToEL = New Elegant.Ui.Button() With {.Name = "RTB_AutoToEL", .Text = "Auto to Elevation"}
        Me.LAB_L2 = New Elegant.Ui.Label() With {.Name = "LAB_L2", .Text = "L2"}
        Me.LAB_L5 = New Elegant.Ui.Label() With {.Name = "LAB_L5", .Text = "L5"}
        Me.RibbonGroupPanel46 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel46", .Text = "Cost results"}
        Me.RBTN_Results_Cost = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Cost", .Text = "Cost"}
        Me.RBTN_Results_Time = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Time", .Text = "Time"}
        Me.RBTN_Results_Tables = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Tables", .Text = "Tables"}
        Me.PopupMenu24 = New Elegant.Ui.PopupMenu()
        Me.RBTM_STR_Standard_0 = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_0", .Text = "All (US, EUR)"}
        Me.RBTM_STR_Standard_1 = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_1", .Text = "US Sizes"}
        Me.RBTM_STR_Standard_2 = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_2", .Text = "EUR Sizes"}
        Me.Panel7 = New Elegant.Ui.Panel() With {.Name = "Panel7"}
        Me.LAB_W_R = New Elegant.Ui.Label() With {.Name = "LAB_W_R", .Text = "Right"}
        Me.LAB_W_C = New Elegant.Ui.Label() With {.Name = "LAB_W_C", .Text = "Center"}
        Me.LAB_W_L = New Elegant.Ui.Label() With {.Name = "LAB_W_L", .Text = "Left"}
        Me.Panel8 = New Elegant.Ui.Panel() With {.Name = "Panel8"}
        Me.Label2 = New Elegant.Ui.Label() With {.Name = "Label2", .Text = "Left EL"}
        Me.LAB_CenterEL = New Elegant.Ui.Label() With {.Name = "LAB_CenterEL", .Text = "Center EL"}
        Me.Label8 = New Elegant.Ui.Label() With {.Name = "Label8", .Text = "Right EL"}
        Me.RBTN_Results_Settlement = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Settlement", .Text = "Settlement"}
        Me.RibbonGroup1 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup1", .Text = "Display"}
        Me.RDROP_Legend = New Elegant.Ui.DropDown() With {.Name = "RDROP_Legend", .Text = "Legend"}
        Me.MNU_DIS_MOM_SHEAR = New Elegant.Ui.DropDown() With {.Name = "MNU_DIS_MOM_SHEAR", .Text = "Moment and Shear"}
        Me.MNU_DIS_PRESSURES = New Elegant.Ui.DropDown() With {.Name = "MNU_DIS_PRESSURES", .Text = "Pressures"}
        Me.RDROP_DisplayResults = New Elegant.Ui.DropDown() With {.Name = "RDROP_DisplayResults", .Text = "Display Results"}
        Me.PopupMenu25 = New Elegant.Ui.PopupMenu()
        Me.PopupMenu26 = New Elegant.Ui.PopupMenu()
        Me.MNU_LegendOn = New Elegant.Ui.Button() With {.Name = "MNU_LegendOn", .Text = "Legend On"}
        Me.MNU_LegendOff = New Elegant.Ui.Button() With {.Name = "MNU_LegendOff", .Text = "Legend Off"}
        Me.MNU_DIS_M_Lines = New Elegant.Ui.Button() With {.Name = "MNU_DIS_M_Lines", .Text = "Lines"}
        Me.MNU_DIS_M_Shade = New Elegant.Ui.Button() With {.Name = "MNU_DIS_M_Shade", .Text = "Shade"}
        Me.PopupMenu27 = New Elegant.Ui.PopupMenu()
        Me.MNU_DIS_PRESS_Lines = New Elegant.Ui.Button() With {.Name = "MNU_DIS_PRESS_Lines", .Text = "Lines"}
        Me.MNU_DIS_PRESS_LinesArrows = New Elegant.Ui.Button() With {.Name = "MNU_DIS_PRESS_LinesArrows", .Text = "Lines and Arrows"}
        Me.MNU_DIS_PRESS_Fill_Arrows = New Elegant.Ui.Button() With {.Name = "MNU_DIS_PRESS_Fill_Arrows", .Text = "Fill and Arrows"}
        Me.MNU_DIS_PRESS_Fill = New Elegant.Ui.Button() With {.Name = "MNU_DIS_PRESS_Fill", .Text = "Fill"}
        Me.PopupMenu28 = New Elegant.Ui.PopupMenu()
        Me.MNU_DIS_LeftRight = New Elegant.Ui.Button() With {.Name = "MNU_DIS_LeftRight", .Text = "Left and Right"}
        Me.MNU_DIS_Left = New Elegant.Ui.Button() With {.Name = "MNU_DIS_Left", .Text = "Left"}
        Me.MNU_DIS_Right = New Elegant.Ui.Button() With {.Name = "MNU_DIS_Right", .Text = "Right"}
        Me.MNU_DIS_Over = New Elegant.Ui.Button() With {.Name = "MNU_DIS_Over", .Text = "Over"}
        Me.ButtonGroup3 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup3"}
        Me.ButtonGroup4 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup4"}
        Me.ButtonGroupSeismAx = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroupSeismAx"}
        Me.ButtonGroupSeismicAz = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroupSeismicAz"}
        Me.ButtonGroup5 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup5"}
        Me.LabelConventionalSeismic = New Elegant.Ui.Label() With {.Name = "LabelConventionalSeismic", .Text = "LabelConventionalSeismic"}
        Me.LabelMeshDelta = New Elegant.Ui.Label() With {.Name = "LabelMeshDelta", .Text = "LabelMeshDelta"}
        Me.ButtonGroup6 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup6"}
        Me.LabelCopyFileInWD = New Elegant.Ui.Label() With {.Name = "LabelCopyFileInWD", .Text = "LabelCopyFileInWD"}
        Me.ButtonGroup7 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup7"}
        Me.LabelCalculateCosts = New Elegant.Ui.Label() With {.Name = "LabelCalculateCosts", .Text = "LabelCalculateCosts"}
        Me.ButtonGroup8 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup8"}
        Me.LabelEstimateProjSch = New Elegant.Ui.Label() With {.Name = "LabelEstimateProjSch", .Text = "LabelEstimateProjSch"}
        Me.ButtonGroupWallEmb = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroupWallEmb"}
        Me.LabelOptimizeWallEmb = New Elegant.Ui.Label() With {.Name = "LabelOptimizeWallEmb", .Text = "LabelOptimizeWallEmb"}
        Me.Separator29 = New Elegant.Ui.Separator() With {.Name = "Separator29"}
        Me.TOG_DisplayRatiosAsDiagrams = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DisplayRatiosAsDiagrams", .Text = "Ratios as Diagrams"}
        Me.RBTM_ALL_NTC_2008 = New Elegant.Ui.Button() With {.Name = "RBTM_ALL_NTC_2008", .Text = "EC3 NTC 2008 (Italy)"}
        Me.Separator30 = New Elegant.Ui.Separator() With {.Name = "Separator30"}
        Me.Separator31 = New Elegant.Ui.Separator() With {.Name = "Separator31"}
        Me.RBTM_CONC_NTC2008 = New Elegant.Ui.Button() With {.Name = "RBTM_CONC_NTC2008", .Text = "NTC 2008 (ITA)"}
        Me.Separator32 = New Elegant.Ui.Separator() With {.Name = "Separator32"}
        Me.autosaveTimer = New System.Windows.Forms.Timer()
        Me.RBTM_EQ_PAR_Auto = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_PAR_Auto", .Text = "Auto", .Tag = -1}
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader() With {.Name = "ColumnHeader1"}
        Me.BTN_CloseProgram = New Elegant.Ui.Button() With {.Name = "BTN_CloseProgram", .Text = "CloseProgram"}
        Me.RibbonGroup6 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup6", .Text = "Wall checks"}
        Me.BTN_WhatIsNew = New Elegant.Ui.Button() With {.Name = "BTN_WhatIsNew", .Text = "What's New"}
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar() With {.Name = "ProgressBar1", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.recentDocumentControl = New Elegant.Ui.RecentDocumentsControl() With {.Name = "recentDocumentControl"}
        Me.BTN_EditMaxPassivePressureLimit = New Elegant.Ui.Button() With {.Name = "BTN_EditMaxPassivePressureLimit", .Text = "Max Passive Pressure"}
        Me.Separator33 = New Elegant.Ui.Separator() With {.Name = "Separator33"}
        Me.BTN_DoNotPerformWallSTR = New Elegant.Ui.ToggleButton() With {.Name = "BTN_DoNotPerformWallSTR", .Text = "No Wall Checks"}
        Me.Separator34 = New Elegant.Ui.Separator() With {.Name = "Separator34"}
        Me.BTN_HighSeismicCriteria = New Elegant.Ui.ToggleButton() With {.Name = "BTN_HighSeismicCriteria", .Text = "High Seismic Criteria"}
        Me.RGROUP_PARATIE_FS = New Elegant.Ui.RibbonGroup() With {.Name = "RGROUP_PARATIE_FS", .Text = "Safety factors"}
        Me.CHK_UseParatieConventionalFS = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseParatieConventionalFS", .Text = "Use Conventional FS"}
        Me.BTN_recentFiles = New Elegant.Ui.DropDown() With {.Name = "BTN_recentFiles", .Text = "Recent Files"}
        Me.RecentFilesPopup = New Elegant.Ui.ApplicationMenuRightPanePopupMenu()
        Me.BTN_OpenHelpManual = New Elegant.Ui.Button() With {.Name = "BTN_OpenHelpManual", .Text = "Help Manual"}
        Me.RibbonGroup14 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup14", .Text = "Comments"}
        Me.Button2 = New Elegant.Ui.Button() With {.Name = "Button2", .Text = "About"}
        Me.Button3 = New Elegant.Ui.Button() With {.Name = "Button3", .Text = "System Info", .Tag = "1"}
        Me.GROUP_Cracking = New Elegant.Ui.RibbonGroup() With {.Name = "GROUP_Cracking", .Text = "Cracking"}
        Me.CHK_UseLongTerm = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseLongTerm", .Text = "Use Long Term"}
        Me.TXT_CrackLongTerm = New Elegant.Ui.TextBox() With {.Name = "TXT_CrackLongTerm"}
        Me.TXT_CrackShortTerm = New Elegant.Ui.TextBox() With {.Name = "TXT_CrackShortTerm"}
        Me.TimerCav = New System.Windows.Forms.Timer()
        Me.Separator35 = New Elegant.Ui.Separator() With {.Name = "Separator35"}
        Me.TOG_OptimizeWedge = New Elegant.Ui.ToggleButton() With {.Name = "TOG_OptimizeWedge", .Text = "OptimizeWedge"}
        Me.Separator36 = New Elegant.Ui.Separator() With {.Name = "Separator36"}
        Me.TOG_KaC1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_KaC1", .Text = "KaC1"}
        Me.TOG_KpC1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_KpC1", .Text = "KpC1"}
        Me.Separator37 = New Elegant.Ui.Separator() With {.Name = "Separator37"}
        Me.TOG_KaC2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_KaC2", .Text = "KaC2"}
        Me.TOG_KpC2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_KpC2", .Text = "KpC2"}
        Me.BTN_OpenDocsWeb = New Elegant.Ui.Button() With {.Name = "BTN_OpenDocsWeb", .Text = "Online Docs"}
        Me.BTN_VisitGeologismiki = New Elegant.Ui.Button() With {.Name = "BTN_VisitGeologismiki", .Text = "Visit Website"}
        Me.RibbonGroup15 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup15", .Text = "Examples and manuals"}
        Me.BTN_OpenExamplesClassic = New Elegant.Ui.Button() With {.Name = "BTN_OpenExamplesClassic", .Text = "Examples"}
        Me.BTN_OpenExamplesNL = New Elegant.Ui.Button() With {.Name = "BTN_OpenExamplesNL", .Text = "Non-linear Examples"}
        Me.ButtonGroup11 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup11"}
        Me.CHK_IgnoreComments = New Elegant.Ui.CheckBox() With {.Name = "CHK_IgnoreComments", .Text = "Ignore Comments"}
        Me.LAB_CommentsParatie = New Elegant.Ui.Label() With {.Name = "LAB_CommentsParatie", .Text = "Paratie file comments"}
        Me.BTN_OpenTheoryMan = New Elegant.Ui.Button() With {.Name = "BTN_OpenTheoryMan", .Text = "Theory Manual"}
        Me.RibbonTabPageOptimize = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPageOptimize", .Text = "Optimize"}
        Me.RibbonGroup17 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup17", .Text = "Support design"}
        Me.BTN_DES_Support = New Elegant.Ui.ToggleButton() With {.Name = "BTN_DES_Support", .Text = "Design Support"}
        Me.Tool_DES_Support = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_DES_Support", .Text = "Design Support"}
        Me.RibbonGroup18 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup18", .Text = "Redesign"}
        Me.BTN_Redesign_Options = New Elegant.Ui.Button() With {.Name = "BTN_Redesign_Options", .Text = "Redesign Options"}
        Me.BTN_WedgeOptions = New Elegant.Ui.Button() With {.Name = "BTN_WedgeOptions", .Text = "WedgeOptions"}
        Me.BTN_CustomLayers = New Elegant.Ui.SplitButton() With {.Name = "BTN_CustomLayers", .Text = "Custom Layers"}
        Me.PopupMenu37 = New Elegant.Ui.PopupMenu()
        Me.TOG_customLayers = New Elegant.Ui.ToggleButton() With {.Name = "TOG_customLayers", .Text = "Use Custom Layers"}
        Me.BTN_ResetCustomLayers = New Elegant.Ui.Button() With {.Name = "BTN_ResetCustomLayers", .Text = "Reset Custom Layers"}
        Me.TOG_DrawCustomLayerLine = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawCustomLayerLine", .Text = "Draw Custom Layer Line"}
        Me.RBTN_SlopeShowALL = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_SlopeShowALL", .Text = "Show All Surfaces"}
        Me.DRP_SlopeOther = New Elegant.Ui.DropDown() With {.Name = "DRP_SlopeOther", .Text = "Slope Display"}
        Me.PopupMenu38 = New Elegant.Ui.PopupMenu()
        Me.TOG_SlopeArrows = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeArrows", .Text = "Arrows"}
        Me.TOG_SlopeShowNormal = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeShowNormal", .Text = "Normal Forces"}
        Me.TOG_SlopeShowWater = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeShowWater", .Text = "Water Forces"}
        Me.TOG_SlopeShowShear = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeShowShear", .Text = "Shear Forces"}
        Me.TOG_SlopeShowSelected = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeShowSelected", .Text = "Selected Surface"}
        Me.TOG_SlopeShowSliceVals = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeShowSliceVals", .Text = "Slice Values"}
        Me.TOG_SlopeShowInterslice = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeShowInterslice", .Text = "Interslice Forces"}
        Me.TOG_SlopeShowCoord = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeShowCoord", .Text = "Coordinates"}
        Me.Group_GEO_OPT = New Elegant.Ui.RibbonGroup() With {.Name = "Group_GEO_OPT", .Text = "Geotechnical design"}
        Me.TOG_AutoDes_GEO_TB = New Elegant.Ui.ToggleButton() With {.Name = "TOG_AutoDes_GEO_TB", .Text = "AutoDes GEO TB"}
        Me.TOG_AutoDesignWall = New Elegant.Ui.ToggleButton() With {.Name = "TOG_AutoDesignWall", .Text = "AutoDesignWall"}
        Me.RibbonGroup19 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup19", .Text = "Optimize"}
        Me.RibbonSlope = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonSlope", .Text = "Slope"}
        Me.RibbonGroup48 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup48", .Text = "Slope stability"}
        Me.ButtonGroup10 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup10"}
        Me.CHK_Slope_Use = New Elegant.Ui.CheckBox() With {.Name = "CHK_Slope_Use", .Text = "Slope Use"}
        Me.LabelPerformGlobalStability = New Elegant.Ui.Label() With {.Name = "LabelPerformGlobalStability", .Text = "LabelPerformGlobalStability"}
        Me.RBTN_Slope_Options = New Elegant.Ui.Button() With {.Name = "RBTN_Slope_Options", .Text = "Slope Options"}
        Me.Separator42 = New Elegant.Ui.Separator() With {.Name = "Separator42"}
        Me.BTN_SLP_ANALYSIS_OPT = New Elegant.Ui.SplitButton() With {.Name = "BTN_SLP_ANALYSIS_OPT", .Text = "Analysis Method"}
        Me.Separator39 = New Elegant.Ui.Separator() With {.Name = "Separator39"}
        Me.BTN_SlopeSurfaceType = New Elegant.Ui.SplitButton() With {.Name = "BTN_SlopeSurfaceType", .Text = "Surface Type"}
        Me.BTN_SLP_CENTER_OPT = New Elegant.Ui.SplitButton() With {.Name = "BTN_SLP_CENTER_OPT", .Text = "Center Options"}
        Me.BTN_SLP_RAD_OPT = New Elegant.Ui.SplitButton() With {.Name = "BTN_SLP_RAD_OPT", .Text = "Radius Options"}
        Me.Separator40 = New Elegant.Ui.Separator() With {.Name = "Separator40"}
        Me.TOG_SLOPE_Rsingle = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_Rsingle", .Text = "Single Radius"}
        Me.TOG_SLOPE_RADIUS_2P = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_RADIUS_2P", .Text = "Radius from 2 Points"}
        Me.TOG_SLOPE_RECT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_RECT", .Text = "Center Grid"}
        Me.TOG_DrawUserSlope = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawUserSlope", .Text = "Draw User Surface"}
        Me.TOG_SlopeDrawBlockPTS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SlopeDrawBlockPTS", .Text = "Draw Block Points"}
        Me.TOG_Slope_PickCenter = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Slope_PickCenter", .Text = "Pick Center"}
        Me.PopupMenu33 = New Elegant.Ui.PopupMenu()
        Me.TOG_SLP_ANAL_MP = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLP_ANAL_MP", .Text = "Morgenstern-Price"}
        Me.TOG_SLP_ANAL_SPENCER = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLP_ANAL_SPENCER", .Text = "Spencer"}
        Me.TOG_StoreIntermediateSurfaces = New Elegant.Ui.ToggleButton() With {.Name = "TOG_StoreIntermediateSurfaces", .Text = "Store Intermediate Surfaces"}
        Me.Separator41 = New Elegant.Ui.Separator() With {.Name = "Separator41"}
        Me.PopupMenu34 = New Elegant.Ui.PopupMenu()
        Me.BTN_SLP_CENTER_RECT = New Elegant.Ui.Button() With {.Name = "BTN_SLP_CENTER_RECT", .Text = "Center Grid"}
        Me.PopupMenu35 = New Elegant.Ui.PopupMenu()
        Me.BTN_SLP_SUR_CIRCULAR = New Elegant.Ui.Button() With {.Name = "BTN_SLP_SUR_CIRCULAR", .Text = "Circular"}
        Me.BTN_SLP_SUR_CIRC_ACTW = New Elegant.Ui.Button() With {.Name = "BTN_SLP_SUR_CIRC_ACTW", .Text = "Circular, Active Wall"}
        Me.BTN_SLP_SUR_CIRC_PASW = New Elegant.Ui.ToggleButton() With {.Name = "BTN_SLP_SUR_CIRC_PASW", .Text = "Circular, Passive Wall"}
        Me.BTN_SLP_SUR_CIRC_ACTPASW = New Elegant.Ui.Button() With {.Name = "BTN_SLP_SUR_CIRC_ACTPASW", .Text = "Circular, Active and Passive Wall"}
        Me.Button6 = New Elegant.Ui.Button() With {.Name = "Button6", .Text = "Button6", .Visible = False}
        Me.BTN_SLP_SUR_USER = New Elegant.Ui.Button() With {.Name = "BTN_SLP_SUR_USER", .Text = "User Surface"}
        Me.BTN_SLP_CENTER_PT = New Elegant.Ui.Button() With {.Name = "BTN_SLP_CENTER_PT", .Text = "Center Point"}
        Me.Separator44 = New Elegant.Ui.Separator() With {.Name = "Separator44"}
        Me.BTN_SLP_CENTER_RECT_REL = New Elegant.Ui.ToggleButton() With {.Name = "BTN_SLP_CENTER_RECT_REL", .Text = "Relative Center Grid"}
        Me.BTN_SLP_CENTER_PT_REL = New Elegant.Ui.Button() With {.Name = "BTN_SLP_CENTER_PT_REL", .Text = "Relative Center Point"}
        Me.PopupMenu36 = New Elegant.Ui.PopupMenu()
        Me.BTN_SLP_RAD_SINGLE = New Elegant.Ui.Button() With {.Name = "BTN_SLP_RAD_SINGLE", .Text = "Single Radius"}
        Me.BTN_SLP_RAD_2P = New Elegant.Ui.Button() With {.Name = "BTN_SLP_RAD_2P", .Text = "Radii Between 2 Points"}
        Me.BTN_SLP_RAD_2VAL = New Elegant.Ui.Button() With {.Name = "BTN_SLP_RAD_2VAL", .Text = "Radii Between 2 Values"}
        Me.Ribbon_SLP_Draw = New Elegant.Ui.RibbonGroup() With {.Name = "Ribbon_SLP_Draw", .Text = "Slip surfaces"}
        Me.BTN_SLP_SUR_BLOCK = New Elegant.Ui.Button() With {.Name = "BTN_SLP_SUR_BLOCK", .Text = "Block Surface"}
        Me.RibbonGroup20 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup20", .Text = "Slope display"}
        Me.Ribbon_SlopeCode = New Elegant.Ui.RibbonGroup() With {.Name = "Ribbon_SlopeCode", .Text = "Slope code"}
        Me.Panel11 = New Elegant.Ui.Panel() With {.Name = "Panel11"}
        Me.LAB_SlopeCode = New Elegant.Ui.Label() With {.Name = "LAB_SlopeCode", .Text = "SlopeCode"}
        Me.ButtonGroup12 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup12"}
        Me.CHK_UseSlopeCode = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseSlopeCode", .Text = "Use Slope Code"}
        Me.Label12 = New Elegant.Ui.Label() With {.Name = "Label12", .Text = "Slope Code"}
        Me.Separator7 = New Elegant.Ui.Separator() With {.Name = "Separator7"}
        Me.BTN_SelectSlopeCode = New Elegant.Ui.Button() With {.Name = "BTN_SelectSlopeCode", .Text = "Select Slope Code"}
        Me.PopupMenu29 = New Elegant.Ui.PopupMenu()
        Me.BTN_SCODES_GEN_EUR07 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_EUR07", .Text = "EC7-07"}
        Me.Separator22 = New Elegant.Ui.Separator() With {.Name = "Separator22"}
        Me.BTN_SCODES_GEN_DM08 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_DM08", .Text = "DM08 Italy"}
        Me.RibbonGroup21 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup21", .Text = "Soil nails"}
        Me.PopupMenu39 = New Elegant.Ui.PopupMenu()
        Me.BTN_NailsIncludeShear = New Elegant.Ui.Button() With {.Name = "BTN_NailsIncludeShear", .Text = "Nails Include Shear"}
        Me.BTN_NailsIgnoreShear = New Elegant.Ui.Button() With {.Name = "BTN_NailsIgnoreShear", .Text = "Nails Ignore Shear"}
        Me.Separator46 = New Elegant.Ui.Separator() With {.Name = "Separator46"}
        Me.BTN_SoilNails_External = New Elegant.Ui.Button() With {.Name = "BTN_SoilNails_External", .Text = "External Nail Stability"}
        Me.BTN_SoilNails_Internal = New Elegant.Ui.Button() With {.Name = "BTN_SoilNails_Internal", .Text = "Internal Nail Stability"}
        Me.BTN_TableSoilNails = New Elegant.Ui.SplitButton() With {.Name = "BTN_TableSoilNails", .Text = "Soil Nails Table"}
        Me.Separator47 = New Elegant.Ui.Separator() With {.Name = "Separator47"}
        Me.BTN_RepositionNails = New Elegant.Ui.Button() With {.Name = "BTN_RepositionNails", .Text = "Reposition Nails"}
        Me.btnAddNail = New Elegant.Ui.ToggleButton() With {.Name = "btnAddNail", .Text = "Add Nail"}
        Me.btnAddNailGroup = New Elegant.Ui.ToggleButton() With {.Name = "btnAddNailGroup", .Text = "Add Nail Group"}
        Me.Separator48 = New Elegant.Ui.Separator() With {.Name = "Separator48"}
        Me.BTN_NailsActivate = New Elegant.Ui.Button() With {.Name = "BTN_NailsActivate", .Text = "Activate Nails", .Tag = True}
        Me.BTN_NailsDeactivate = New Elegant.Ui.Button() With {.Name = "BTN_NailsDeactivate", .Text = "Deactivate Nails", .Tag = False}
        Me.Separator49 = New Elegant.Ui.Separator() With {.Name = "Separator49"}
        Me.BTN_NailsErase = New Elegant.Ui.Button() With {.Name = "BTN_NailsErase", .Text = "Erase Nails"}
        Me.RibbonGroup22 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup22", .Text = "Import"}
        Me.BTN_ImportDXF = New Elegant.Ui.SplitButton() With {.Name = "BTN_ImportDXF", .Text = "Import DXF"}
        Me.BTN_CPT = New Elegant.Ui.SplitButton() With {.Name = "BTN_CPT", .Text = "CPT"}
        Me.PopupMenu40 = New Elegant.Ui.PopupMenu()
        Me.BTN_ImportGeologismiki = New Elegant.Ui.Button() With {.Name = "BTN_ImportGeologismiki", .Text = "Import CPT"}
        Me.BTN_ExtractCPTtoBorings = New Elegant.Ui.Button() With {.Name = "BTN_ExtractCPTtoBorings", .Text = "CPT to Borings"}
        Me.Button4 = New Elegant.Ui.Button() With {.Name = "Button4", .Text = "CPT Logs"}
        Me.RibbonGroup23 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup23", .Text = "Save and open"}
        Me.DropSave = New Elegant.Ui.DropDown() With {.Name = "DropSave", .Text = "Save"}
        Me.PopupMenu41 = New Elegant.Ui.PopupMenu()
        Me.DropOpen = New Elegant.Ui.DropDown() With {.Name = "DropOpen", .Text = "Open"}
        Me.PopupMenu42 = New Elegant.Ui.PopupMenu()
        Me.BTN_Save2 = New Elegant.Ui.Button() With {.Name = "BTN_Save2", .Text = "Save"}
        Me.BTN_Open2 = New Elegant.Ui.Button() With {.Name = "BTN_Open2", .Text = "Open"}
        Me.SPL_AdvancedNLoptions = New Elegant.Ui.SplitButton() With {.Name = "SPL_AdvancedNLoptions", .Text = "Advanced Options"}
        Me.PopupMenu43 = New Elegant.Ui.PopupMenu()
        Me.TOG_AdjustKoWithFR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_AdjustKoWithFR", .Text = "Adjust Ko with Friction"}
        Me.TOG_UseActualKaKPinParatie = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UseActualKaKPinParatie", .Text = "Use Actual Ka Kp"}
        Me.Separator51 = New Elegant.Ui.Separator() With {.Name = "Separator51"}
        Me.TOG_AllowSlaveTension = New Elegant.Ui.ToggleButton() With {.Name = "TOG_AllowSlaveTension", .Text = "Allow Slave Tension"}
        Me.Ribbon_SlopeCalculate = New Elegant.Ui.RibbonGroup() With {.Name = "Ribbon_SlopeCalculate", .Text = "Calculate slope"}
        Me.BTN_SlopeCalculate = New Elegant.Ui.Button() With {.Name = "BTN_SlopeCalculate", .Text = "Calculate Slope"}
        Me.Separator52 = New Elegant.Ui.Separator() With {.Name = "Separator52"}
        Me.btnWater = New Elegant.Ui.SplitButton() With {.Name = "btnWater", .Text = "Water"}
        Me.PopupMenu44 = New Elegant.Ui.PopupMenu()
        Me.TOG_DrawGWT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawGWT", .Text = "Draw Water Table"}
        Me.TOG_DrawPorePressureLine = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawPorePressureLine", .Text = "Draw Pore Pressure Line"}
        Me.Separator53 = New Elegant.Ui.Separator() With {.Name = "Separator53"}
        Me.RBTN_Water_DefineUserPress = New Elegant.Ui.Button() With {.Name = "RBTN_Water_DefineUserPress", .Text = "Define User Pressures"}
        Me.Separator54 = New Elegant.Ui.Separator() With {.Name = "Separator54"}
        Me.TOG_UseWaterLiner = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UseWaterLiner", .Text = "Use Water Liner"}
        Me.BTN_IntegrityCheck = New Elegant.Ui.Button() With {.Name = "BTN_IntegrityCheck", .Text = "Integrity Check"}
        Me.Separator55 = New Elegant.Ui.Separator() With {.Name = "Separator55"}
        Me.TOG_FR_OnClays1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FR_OnClays1", .Text = "Clay Reinforcement Interaction, Wall 1"}
        Me.Separator56 = New Elegant.Ui.Separator() With {.Name = "Separator56"}
        Me.TOG_FR_OnClays2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FR_OnClays2", .Text = "Clay Reinforcement Interaction, Wall 2"}
        Me.DROP_CF_Table = New Elegant.Ui.DropDown() With {.Name = "DROP_CF_Table", .Text = "Soil Table"}
        Me.PopupMenu4 = New Elegant.Ui.PopupMenu()
        Me.TOG_CF_TAB_0 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CF_TAB_0", .Text = "Table Top Left", .Tag = 0}
        Me.TOG_CF_TAB_1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CF_TAB_1", .Text = "Table Top Right", .Tag = 1}
        Me.TOG_CF_TAB_2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CF_TAB_2", .Text = "Table Bottom Right", .Tag = 2}
        Me.TOG_CF_TAB_3 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CF_TAB_3", .Text = "Table Bottom Left", .Tag = 3}
        Me.Separator57 = New Elegant.Ui.Separator() With {.Name = "Separator57"}
        Me.TOG_CustomResultAxisPos = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CustomResultAxisPos", .Text = "Custom Axis Position"}
        Me.NUM_ResultAxesZ = New Elegant.Ui.NumericUpDown() With {.Name = "NUM_ResultAxesZ", .DecimalPlaces = 3}
        Me.Ribbon_Scracth = New Elegant.Ui.RibbonGroup() With {.Name = "Ribbon_Scracth", .Text = "Scratch"}
        Me.BTN_OpenScratch = New Elegant.Ui.Button() With {.Name = "BTN_OpenScratch", .Text = "Open Scratch"}
        Me.Separator58 = New Elegant.Ui.Separator() With {.Name = "Separator58"}
        Me.BTN_SCODES_GEN_XP94 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_XP94", .Text = "XP P94"}
        Me.Separator59 = New Elegant.Ui.Separator() With {.Name = "Separator59"}
        Me.BTN_SCODES_GEN_GR = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_GR", .Text = "Greek"}
        Me.Separator60 = New Elegant.Ui.Separator() With {.Name = "Separator60"}
        Me.BTN_SCODES_GEN_DIN = New Elegant.Ui.ToggleButton() With {.Name = "BTN_SCODES_GEN_DIN", .Text = "DIN"}
        Me.Separator61 = New Elegant.Ui.Separator() With {.Name = "Separator61"}
        Me.BTN_SCODES_GEN_AASHTO2010 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_AASHTO2010", .Text = "AASHTO 2010"}
        Me.Separator62 = New Elegant.Ui.Separator() With {.Name = "Separator62"}
        Me.BTN_STRC_US_AASHTO = New Elegant.Ui.Button() With {.Name = "BTN_STRC_US_AASHTO", .Text = "US AASHTO Settings", .Tag = 4}
        Me.Separator_SlopeType = New Elegant.Ui.Separator() With {.Name = "Separator_SlopeType"}
        Me.TOG_SLOPE_CHAR_0 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_CHAR_0", .Text = "General", .Tag = 0}
        Me.TOG_SLOPE_CHAR_1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_CHAR_1", .Text = "Excavation", .Tag = 1}
        Me.TOG_SLOPE_CHAR_2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_CHAR_2", .Text = "Temporary", .Tag = 2}
        Me.TOG_SLOPE_CHAR_3 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_CHAR_3", .Text = "Permanent", .Tag = 3}
        Me.TOG_SLOPE_CHAR_4 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_CHAR_4", .Text = "Extreme Earthquake", .Tag = 4}
        Me.TOG_SLOPE_CHAR_5 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_CHAR_5", .Text = "Extreme Water", .Tag = 5}
        Me.Panel6 = New System.Windows.Forms.Panel() With {.Name = "Panel6", .Dock = System.Windows.Forms.DockStyle.Bottom, .Height = 180}
        Me.btnMoveUp = New Elegant.Ui.Button() With {.Name = "btnMoveUp", .Text = "Move Up"}
        Me.btnMoveDown = New Elegant.Ui.Button() With {.Name = "btnMoveDown", .Text = "Move Down"}
        Me.buttonAddBlankDS = New Elegant.Ui.Button() With {.Name = "buttonAddBlankDS", .Text = "Add Blank Section"}
        Me.BTN_VisitPellavia = New Elegant.Ui.Button() With {.Name = "BTN_VisitPellavia", .Text = "VisitPellavia", .Visible = False}
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader() With {.Name = "ColumnHeader2"}
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader() With {.Name = "ColumnHeader3"}
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader() With {.Name = "ColumnHeader4"}
        Me.RibbonGroup24 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup24", .Text = "Slurry trench"}
        Me.SPLT_Trench = New Elegant.Ui.SplitButton() With {.Name = "SPLT_Trench", .Text = "Trench"}
        Me.BTN_AnalyzeTrench = New Elegant.Ui.Button() With {.Name = "BTN_AnalyzeTrench", .Text = "Analyze Trench"}
        Me.PopupMenu45 = New Elegant.Ui.PopupMenu()
        Me.BTN_TrenchResults = New Elegant.Ui.Button() With {.Name = "BTN_TrenchResults", .Text = "Trench Results"}
        Me.BTN_Trench_TableResults = New Elegant.Ui.Button() With {.Name = "BTN_Trench_TableResults", .Text = "Trench Table"}
        Me.BTN_SaveAsVersion2011_1 = New Elegant.Ui.Button() With {.Name = "BTN_SaveAsVersion2011_1", .Text = "Save As Version 2011", .Tag = "11"}
        Me.RibbonTabPageMSE = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPageMSE", .Text = "MSE walls"}
        Me.RibbonGroup25 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup25", .Text = "Soil reinforcement"}
        Me.SplitButton1 = New Elegant.Ui.SplitButton() With {.Name = "SplitButton1", .Text = "Reinforcement Options"}
        Me.TOG_Draw_SoilReinforcement = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Draw_SoilReinforcement", .Text = "Draw SoilReinforcement"}
        Me.TOG_DrawSoilReinforcementGroup = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawSoilReinforcementGroup", .Text = "DrawSoilReinforcementGroup"}
        Me.btnDrawSoilNailFace = New Elegant.Ui.ToggleButton() With {.Name = "btnDrawSoilNailFace", .Text = "DrawSoilNailFace"}
        Me.PopupMenu47 = New Elegant.Ui.PopupMenu()
        Me.BTN_SoilR_PositionOnSurface = New Elegant.Ui.Button() With {.Name = "BTN_SoilR_PositionOnSurface", .Text = "SoilR PositionOnSurface"}
        Me.BTN_SoilR_EraseAll = New Elegant.Ui.Button() With {.Name = "BTN_SoilR_EraseAll", .Text = "SoilR EraseAll"}
        Me.RibbonGroupMSE = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupMSE", .Text = "MSE walls"}
        Me.Tog_AddMSE = New Elegant.Ui.ToggleButton() With {.Name = "Tog_AddMSE", .Text = "AddMSE"}
        Me.SPLT_MSE_Options = New Elegant.Ui.SplitButton() With {.Name = "SPLT_MSE_Options", .Text = "MSE Options"}
        Me.PopupMenu48 = New Elegant.Ui.PopupMenu()
        Me.BTN_EraseMSEwalls = New Elegant.Ui.Button() With {.Name = "BTN_EraseMSEwalls", .Text = "EraseMSEwalls"}
        Me.BTN_Tutorials = New Elegant.Ui.Button() With {.Name = "BTN_Tutorials", .Text = "Tutorials"}
        Me.GRB_BatchOptions = New Elegant.Ui.RibbonGroup() With {.Name = "GRB_BatchOptions", .Text = "Batch tests"}
        Me.BTN_PerformBatchTesting = New Elegant.Ui.Button() With {.Name = "BTN_PerformBatchTesting", .Text = "PerformBatchTesting"}
        Me.BTN_CompareBatchFiles = New Elegant.Ui.Button() With {.Name = "BTN_CompareBatchFiles", .Text = "CompareBatchFiles"}
        Me.Separator63 = New Elegant.Ui.Separator() With {.Name = "Separator63"}
        Me.Separator64 = New Elegant.Ui.Separator() With {.Name = "Separator64"}
        Me.btnToolExcavate2 = New Elegant.Ui.ToggleButton() With {.Name = "btnToolExcavate2", .Text = "Excavate"}
        Me.btnToolBackfill2 = New Elegant.Ui.ToggleButton() With {.Name = "btnToolBackfill2", .Text = "Backfill"}
        Me.Separator45 = New Elegant.Ui.Separator() With {.Name = "Separator45"}
        Me.DRP_ThrustMode = New Elegant.Ui.DropDown() With {.Name = "DRP_ThrustMode", .Text = "ThrustMode", .Visible = False}
        Me.PopupMenu49 = New Elegant.Ui.PopupMenu()
        Me.BTN_ThrustAuto = New Elegant.Ui.Button() With {.Name = "BTN_ThrustAuto", .Text = "ThrustAuto"}
        Me.BTN_Thrust_Man0 = New Elegant.Ui.Button() With {.Name = "BTN_Thrust_Man0", .Text = "Thrust Man0"}
        Me.BTN_Thrust_Man1 = New Elegant.Ui.Button() With {.Name = "BTN_Thrust_Man1", .Text = "Thrust Man1"}
        Me.PopupMenu50 = New Elegant.Ui.PopupMenu()
        Me.btnMaterialConcrete = New Elegant.Ui.Button() With {.Name = "btnMaterialConcrete", .Text = "Concrete"}
        Me.btnReinforcementSteel = New Elegant.Ui.Button() With {.Name = "btnReinforcementSteel", .Text = "Reinforcement Steel"}
        Me.btnSteel = New Elegant.Ui.Button() With {.Name = "btnSteel", .Text = "Steel"}
        Me.Separator65 = New Elegant.Ui.Separator() With {.Name = "Separator65"}
        Me.btnMaterialUser = New Elegant.Ui.Button() With {.Name = "btnMaterialUser", .Text = "User Material"}
        Me.btnMaterialTimber = New Elegant.Ui.Button() With {.Name = "btnMaterialTimber", .Text = "Timber"}
        Me.DRP_ProblemType = New Elegant.Ui.DropDown() With {.Name = "DRP_ProblemType", .Text = "Auto drive"}
        Me.PopupMenu51 = New Elegant.Ui.PopupMenu()
        Me.TOG_ProblemType_Auto = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ProblemType_Auto", .Text = "Auto drive", .Tag = -1}
        Me.TOG_ProblemType_0 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ProblemType_0", .Text = "Facing walls", .Tag = 0}
        Me.TOG_ProblemType_1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ProblemType_1", .Text = "Bin type walls", .Tag = 1}
        Me.TOG_ProblemType_3 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ProblemType_3", .Text = "Excavation right", .Tag = 3}
        Me.Separator66 = New Elegant.Ui.Separator() With {.Name = "Separator66"}
        Me.BTN_LinkDS = New Elegant.Ui.Button() With {.Name = "BTN_LinkDS", .Text = "Link Sections"}
        Me.TOG_ProblemType_2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ProblemType_2", .Text = "Excavation left", .Tag = 2}
        Me.BTN_STR_MatChange2 = New Elegant.Ui.SplitButton() With {.Name = "BTN_STR_MatChange2", .Text = "Material Changes"}
        Me.PopupMenu52 = New Elegant.Ui.PopupMenu()
        Me.BTN_Edit_STRmatChanges = New Elegant.Ui.Button() With {.Name = "BTN_Edit_STRmatChanges", .Text = "Edit Material Changes"}
        Me.BTN_STRmatChange_Erase = New Elegant.Ui.Button() With {.Name = "BTN_STRmatChange_Erase", .Text = "Erase Stage Material Changes"}
        Me.BTN_STRmatChange_EraseAll = New Elegant.Ui.Button() With {.Name = "BTN_STRmatChange_EraseAll", .Text = "Erase All Material Changes"}
        Me.SPLT_ToeFS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_ToeFS", .Text = "Toe FS"}
        Me.PopupMenu53 = New Elegant.Ui.PopupMenu()
        Me.TOG_ToeFS_passive = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ToeFS_passive", .Text = "Passive FS"}
        Me.TOG_ToeFS_Rotation = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ToeFS_Rotation", .Text = "Rotation FS"}
    End Sub

    Private Sub InitializeComponentPart3()
        Me.TOG_ToeFS_Length = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ToeFS_Length", .Text = "Length FS"}
        Me.SPLT_Basal = New Elegant.Ui.SplitButton() With {.Name = "SPLT_Basal", .Text = "Basal"}
        Me.PopupMenu54 = New Elegant.Ui.PopupMenu()
        Me.TOG_BasalFS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BasalFS", .Text = "Basal FS"}
        Me.btnAddWallSurcharge2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddWallSurcharge2", .Text = "Add Wall Surcharge"}
        Me.btnAddWallLineLoad2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddWallLineLoad2", .Text = "Add Wall Line Load"}
        Me.Separator75 = New Elegant.Ui.Separator() With {.Name = "Separator75"}
        Me.btnDrawMoment2 = New Elegant.Ui.ToggleButton() With {.Name = "btnDrawMoment2", .Text = "Add Moment"}
        Me.btnAddPrescribed2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddPrescribed2", .Text = "Add Prescribed Load"}
        Me.Separator77 = New Elegant.Ui.Separator() With {.Name = "Separator77"}
        Me.btnAddBuilding2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddBuilding2", .Text = "Add Building"}
        Me.btnDrawFooting2 = New Elegant.Ui.ToggleButton() With {.Name = "btnDrawFooting2", .Text = "Add Footing"}
        Me.btnAdd3Dsurcharge = New Elegant.Ui.ToggleButton() With {.Name = "btnAdd3Dsurcharge", .Text = "Add 3D Surcharge"}
        Me.Panel2 = New Elegant.Ui.Panel() With {.Name = "Panel2"}
        Me.Panel1 = New Elegant.Ui.Panel() With {.Name = "Panel1"}
        Me.TabGeneral = New System.Windows.Forms.TabControl() With {.Name = "TabGeneral", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.TabPage1 = New System.Windows.Forms.TabPage() With {.Name = "TabPage1", .Text = "TabPage1"}
        Me.GRB_LowerViewDraw = New System.Windows.Forms.GroupBox() With {.Name = "GRB_LowerViewDraw", .Text = "LowerViewDraw", .Location = New System.Drawing.Point(3, 3)}
        Me.TAB_TREEVIEW = New System.Windows.Forms.TabPage() With {.Name = "TAB_TREEVIEW", .Text = "TAB TREEVIEW"}
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip() With {.Name = "ToolStrip2"}
        Me.Tool_select2 = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_select2", .Text = "Select", .CheckOnClick = True}
        Me.Tool_Erase2 = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Erase2", .Text = "Erase2", .CheckOnClick = True}
        Me.Tool_Split2 = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Split2", .Text = "Split", .CheckOnClick = True}
        Me.Tool_Excavate2 = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Excavate2", .Text = "Excavate", .CheckOnClick = True}
        Me.Tool_Backfill2 = New System.Windows.Forms.ToolStripButton() With {.Name = "Tool_Backfill2", .Text = "Backfill", .CheckOnClick = True}
        Me.ButtonGroup9 = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroup9"}
        Me.CNTM_WallOptions = New Elegant.Ui.ContextMenu()
        Me.btn_Draw_Wall_Element_Left = New Elegant.Ui.Button() With {.Name = "btn_Draw_Wall_Element_Left", .Text = "Draw Wall Element Left"}
        Me.btn_Draw_Wall_Element_Right = New Elegant.Ui.Button() With {.Name = "btn_Draw_Wall_Element_Right", .Text = "Draw Wall Element Right"}
        Me.GRB_Locale = New System.Windows.Forms.GroupBox() With {.Name = "GRB_Locale", .Text = "Locale", .Location = New System.Drawing.Point(3, 3)}
        Me.BTN_EstimateCost = New Elegant.Ui.Button() With {.Name = "BTN_EstimateCost", .Text = "Estimate Cost"}
        Me.RBTN_EditBoring2 = New Elegant.Ui.SplitButton() With {.Name = "RBTN_EditBoring2", .Text = "Edit Boring"}
        Me.SeparatorCPT = New Elegant.Ui.Separator() With {.Name = "SeparatorCPT"}
        Me.SeparatorLoadAdvanced = New Elegant.Ui.Separator() With {.Name = "SeparatorLoadAdvanced"}
        Me.RBTN_ElasticLoadOoptions2 = New Elegant.Ui.Button() With {.Name = "RBTN_ElasticLoadOoptions2", .Text = "Elastic Load Options"}
        Me.editEditWall1 = New Elegant.Ui.SplitButton() With {.Name = "editEditWall1", .Text = "Edit Wall"}
        Me.PopupMenu58 = New Elegant.Ui.PopupMenu()
        Me.TOG_AddLeftWallBeam = New Elegant.Ui.ToggleButton() With {.Name = "TOG_AddLeftWallBeam", .Text = "Add Left Wall Beam"}
        Me.btnEditWall2B = New Elegant.Ui.SplitButton() With {.Name = "btnEditWall2B", .Text = "Edit Wall 2"}
        Me.PopupMenu59 = New Elegant.Ui.PopupMenu()
        Me.TOG_AddRightWallbeam = New Elegant.Ui.ToggleButton() With {.Name = "TOG_AddRightWallbeam", .Text = "Add Right Wall Beam"}
        Me.Separator1 = New Elegant.Ui.Separator() With {.Name = "Separator1"}
        Me.BTN_EditLoadCombs = New Elegant.Ui.Button() With {.Name = "BTN_EditLoadCombs", .Text = "Edit Load Combinations"}
        Me.BTN_LoadCombAssign = New Elegant.Ui.Button() With {.Name = "BTN_LoadCombAssign", .Text = "Assign Load Combinations"}
        Me.RibbonDrop_WaterMode = New Elegant.Ui.SplitButton() With {.Name = "RibbonDrop_WaterMode", .Text = "Water", .Tag = "Water: "}
        Me.Separator76 = New Elegant.Ui.Separator() With {.Name = "Separator76"}
        Me.Separator78 = New Elegant.Ui.Separator() With {.Name = "Separator78"}
        Me.RDROP_AutoTB = New Elegant.Ui.DropDown() With {.Name = "RDROP_AutoTB", .Text = "Tieback Auto Design", .Tag = "Tieback Auto Design: "}
        Me.RibbonDrop_SCODE = New Elegant.Ui.SplitButton() With {.Name = "RibbonDrop_SCODE", .Text = "Soil Code"}
        Me.PopupMenu5 = New Elegant.Ui.PopupMenu()
        Me.RBTM_SCODE_None = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_None", .Text = "None"}
        Me.Separator9 = New Elegant.Ui.Separator() With {.Name = "Separator9"}
        Me.BTN_SelectSoilCode = New Elegant.Ui.Button() With {.Name = "BTN_SelectSoilCode", .Text = "Select Soil Code"}
        Me.Separator20 = New Elegant.Ui.Separator() With {.Name = "Separator20"}
        Me.RBTM_SCODE_EUR1 = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_EUR1", .Text = "EC7-07 DA-1/1"}
        Me.RBTM_SCODE_EUR2 = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_EUR2", .Text = "EC7-07 DA-1/2"}
        Me.Separator10 = New Elegant.Ui.Separator() With {.Name = "Separator10"}
        Me.RBTM_SCODE_ITA1 = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_ITA1", .Text = "DM08 APP1-A"}
        Me.RBTM_SCODE_ITA2 = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_ITA2", .Text = "DM08 APP1-B"}
        Me.RBTM_SCODE_ITA3 = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_ITA3", .Text = "DM08 EQK"}
        Me.RBTM_SCODE_ITA5 = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_ITA5", .Text = "DM08 EQK-STR"}
        Me.Separator11 = New Elegant.Ui.Separator() With {.Name = "Separator11"}
        Me.RBTM_SCODE_UseMulti = New Elegant.Ui.Button() With {.Name = "RBTM_SCODE_UseMulti", .Text = "Use Multiple Codes"}
        Me.Separator21 = New Elegant.Ui.Separator() With {.Name = "Separator21"}
        Me.BTN_CurrentSoilCodeSettings = New Elegant.Ui.Button() With {.Name = "BTN_CurrentSoilCodeSettings", .Text = "Current Code Settings"}
        Me.BTN_SCODES_GEN_PEN_DOT = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_PEN_DOT", .Text = "PennDOT"}
        Me.Separator79 = New Elegant.Ui.Separator() With {.Name = "Separator79"}
        Me.BTN_OptimizeAll = New Elegant.Ui.Button() With {.Name = "BTN_OptimizeAll", .Text = "OptimizeAll"}
        Me.BTN_ImportABIM = New Elegant.Ui.Button() With {.Name = "BTN_ImportABIM", .Text = "Import ABIM"}
        Me.RBTN_Hoop_Force = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Hoop_Force", .Text = "Hoop Force"}
        Me.RBTM_STR_Standard_4 = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_4", .Text = "South Korean"}
        Me.BTN_SaveAsVersion2012 = New Elegant.Ui.Button() With {.Name = "BTN_SaveAsVersion2012", .Text = "Save As Version 2012", .Tag = "12"}
        Me.BTN_StageCalculations = New Elegant.Ui.Button() With {.Name = "BTN_StageCalculations", .Text = "Stage Calculations"}
        Me.DRP_STAGES_DEL = New Elegant.Ui.DropDown() With {.Name = "DRP_STAGES_DEL", .Text = "Edit Stages"}
        Me.PopupMenu60 = New Elegant.Ui.PopupMenu()
        Me.BTN_Stage_Delete = New Elegant.Ui.Button() With {.Name = "BTN_Stage_Delete", .Text = "Delete Stage"}
        Me.BTN_Stage_Insert = New Elegant.Ui.Button() With {.Name = "BTN_Stage_Insert", .Text = "Insert Stage"}
        Me.BTN_Stage_Copy = New Elegant.Ui.Button() With {.Name = "BTN_Stage_Copy", .Text = "Copy Stage"}
        Me.BTN_Stage_Paste = New Elegant.Ui.Button() With {.Name = "BTN_Stage_Paste", .Text = "Paste Stage"}
        Me.btnSoilTypes2 = New Elegant.Ui.SplitButton() With {.Name = "btnSoilTypes2", .Text = "Soil Types"}
        Me.BTN_SoilChangeCommands = New Elegant.Ui.Button() With {.Name = "BTN_SoilChangeCommands", .Text = "Soil Changes"}
        Me.Separator80 = New Elegant.Ui.Separator() With {.Name = "Separator80"}
        Me.DropDown2 = New Elegant.Ui.DropDown() With {.Name = "DropDown2", .Text = "Edit"}
        Me.PopupMenu61 = New Elegant.Ui.PopupMenu()
        Me.Separator83 = New Elegant.Ui.Separator() With {.Name = "Separator83"}
        Me.BTN_EditWall2 = New Elegant.Ui.Button() With {.Name = "BTN_EditWall2", .Text = "Edit Wall"}
        Me.Separator82 = New Elegant.Ui.Separator() With {.Name = "Separator82"}
        Me.BTN_EditTiebacks2 = New Elegant.Ui.Button() With {.Name = "BTN_EditTiebacks2", .Text = "Edit Tiebacks"}
        Me.BTN_EditStruts2 = New Elegant.Ui.Button() With {.Name = "BTN_EditStruts2", .Text = "Edit Struts"}
        Me.BTN_EditSlabs2 = New Elegant.Ui.Button() With {.Name = "BTN_EditSlabs2", .Text = "Edit Slabs"}
        Me.BTN_EditHelical2 = New Elegant.Ui.Button() With {.Name = "BTN_EditHelical2", .Text = "Edit Helicals"}
        Me.BTN_EditWales2 = New Elegant.Ui.Button() With {.Name = "BTN_EditWales2", .Text = "Edit Wales"}
        Me.Separator81 = New Elegant.Ui.Separator() With {.Name = "Separator81"}
        Me.BTN_EditMaterials2 = New Elegant.Ui.Button() With {.Name = "BTN_EditMaterials2", .Text = "Edit Materials"}
        Me.Separator2 = New Elegant.Ui.Separator() With {.Name = "Separator2"}
        Me.BTN_SLP_SUR_AUTO = New Elegant.Ui.Button() With {.Name = "BTN_SLP_SUR_AUTO", .Text = "Auto Surface"}
        Me.Tab3D = New System.Windows.Forms.TabPage() With {.Name = "Tab3D", .Text = "Tab3D"}
        Me.TREE_3D = New System.Windows.Forms.TreeView() With {.Name = "TREE_3D", .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.GRB_3DWiz = New System.Windows.Forms.GroupBox() With {.Name = "GRB_3DWiz", .Text = "3DWiz", .Location = New System.Drawing.Point(3, 3)}
        Me.Separator3 = New Elegant.Ui.Separator() With {.Name = "Separator3"}
        Me.BTN_WaleSections = New Elegant.Ui.Button() With {.Name = "BTN_WaleSections", .Text = "Wale Sections"}
        Me.TOG_ADD_3DSTRUT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ADD_3DSTRUT", .Text = "ADD 3DSTRUT"}
        Me.BTN_Calculate3D_Frames = New Elegant.Ui.Button() With {.Name = "BTN_Calculate3D_Frames", .Text = "Calculate3D Frames"}
        Me.BTN_Refresh3Dsupports = New Elegant.Ui.Button() With {.Name = "BTN_Refresh3Dsupports", .Text = "Refresh3Dsupports"}
        Me.TOG_ADD_3DANCHOR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ADD_3DANCHOR", .Text = "ADD 3DANCHOR"}
        Me.SPL_CodeOptions = New Elegant.Ui.SplitButton() With {.Name = "SPL_CodeOptions", .Text = "Code Options"}
        Me.PopupMenu62 = New Elegant.Ui.PopupMenu()
        Me.TOG_BlackWhite3D = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BlackWhite3D", .Text = "BlackWhite3D"}
        Me.BTN_3DExplode = New Elegant.Ui.Button() With {.Name = "BTN_3DExplode", .Text = "3DExplode"}
        Me.BTN_StartSettings = New Elegant.Ui.Button() With {.Name = "BTN_StartSettings", .Text = "Start Settings"}
        Me.BTN_SCODES_GEN_CALTRANS_12 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_CALTRANS_12", .Text = "SCODES GEN CALTRANS 12", .Visible = False}
        Me.Button5 = New Elegant.Ui.Button() With {.Name = "Button5", .Text = "Button5"}
        Me.Separator8 = New Elegant.Ui.Separator() With {.Name = "Separator8"}
        Me.BTN_SCODES_GEN_CALTRANS_12_MOD = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_CALTRANS_12_MOD", .Text = "SCODES GEN CALTRANS 12 MOD", .Visible = False}
        Me.Separator50 = New Elegant.Ui.Separator() With {.Name = "Separator50"}
        Me.Separator84 = New Elegant.Ui.Separator() With {.Name = "Separator84"}
        Me.Separator38 = New Elegant.Ui.Separator() With {.Name = "Separator38"}
        Me.RibbonDrop_DR_BelowSub = New Elegant.Ui.DropDown() With {.Name = "RibbonDrop_DR_BelowSub", .Text = "Below Subgrade", .Tag = "Below Subgrade: "}
        Me.DRP_BEAM_LEM = New Elegant.Ui.DropDown() With {.Name = "DRP_BEAM_LEM", .Text = "Beam Analysis"}
        Me.PopupMenu63 = New Elegant.Ui.PopupMenu()
        Me.Separator85 = New Elegant.Ui.Separator() With {.Name = "Separator85"}
        Me.BTN_LEM_Blum = New Elegant.Ui.Button() With {.Name = "BTN_LEM_Blum", .Text = "Blum", .Tag = CInt(BEAM_ANALYSIS_TYPE.BEAM_ON_ELASTIC_SP)}
        Me.BTN_LEM_FHWA = New Elegant.Ui.Button() With {.Name = "BTN_LEM_FHWA", .Text = "FHWA", .Tag = CInt(BEAM_ANALYSIS_TYPE.BEAM_ON_ELASTIC_SP_fhwa)}
        Me.BTN_LEM_SIMPLE_SPAN_NEG = New Elegant.Ui.Button() With {.Name = "BTN_LEM_SIMPLE_SPAN_NEG", .Text = "Simple Span", .Tag = CInt(BEAM_ANALYSIS_TYPE.SIMPLE_SPAN_NEG)}
        Me.BTN_WALL_NEG_MOMENT = New Elegant.Ui.Button() With {.Name = "BTN_WALL_NEG_MOMENT", .Text = "Wall Negative Moment"}
        Me.RBTM_Drive_AdaptiveApparent = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_AdaptiveApparent", .Text = "Adaptive Apparent"}
        Me.RibbonGroup26 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup26", .Text = "Copy to folder"}
        Me.Separator86 = New Elegant.Ui.Separator() With {.Name = "Separator86"}
        Me.Separator87 = New Elegant.Ui.Separator() With {.Name = "Separator87"}
        Me.BTN_IgnorePassiveOverDepth = New Elegant.Ui.Button() With {.Name = "BTN_IgnorePassiveOverDepth", .Text = "Ignore Passive over Depth"}
        Me.RBTN_Kp_USER = New Elegant.Ui.Button() With {.Name = "RBTN_Kp_USER", .Text = "User Kp"}
        Me.BTN_Resist_PassiveSlope = New Elegant.Ui.Button() With {.Name = "BTN_Resist_PassiveSlope", .Text = "Passive Slope"}
        Me.Separator89 = New Elegant.Ui.Separator() With {.Name = "Separator89"}
        Me.Separator88 = New Elegant.Ui.Separator() With {.Name = "Separator88"}
        Me.TOG_3D_SPLIT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_3D_SPLIT", .Text = "3D SPLIT"}
        Me.BTN_3D_Refresh = New Elegant.Ui.Button() With {.Name = "BTN_3D_Refresh", .Text = "3D Refresh"}
        Me.TOG_HideWallElementResults = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HideWallElementResults", .Text = "Hide Wall Element Results"}
        Me.TOG_ShowTiebackDims = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowTiebackDims", .Text = "Show Tieback Dimensions"}
        Me.TOG_ShearStrength = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShearStrength", .Text = "Shear Strength"}
        Me.Separator91 = New Elegant.Ui.Separator() With {.Name = "Separator91"}
        Me.Separator90 = New Elegant.Ui.Separator() With {.Name = "Separator90"}
        Me.BTN_LEM_CT_SHORING_MANUAL = New Elegant.Ui.Button() With {.Name = "BTN_LEM_CT_SHORING_MANUAL", .Text = "Continuous Span", .Tag = CInt(BEAM_ANALYSIS_TYPE.CONT_SPAN_NEG)}
        Me.RBTM_DR_Below_UserSlopes = New Elegant.Ui.Button() With {.Name = "RBTM_DR_Below_UserSlopes", .Text = "User Slopes"}
        Me.Separator92 = New Elegant.Ui.Separator() With {.Name = "Separator92"}
        Me.BTN_DR_UserPressureBelowGrade_Edit = New Elegant.Ui.Button() With {.Name = "BTN_DR_UserPressureBelowGrade_Edit", .Text = "User Pressure Below Grade"}
        Me.Separator93 = New Elegant.Ui.Separator() With {.Name = "Separator93"}
        Me.Separator94 = New Elegant.Ui.Separator() With {.Name = "Separator94"}
        Me.BTN_CALTRANS_SETTINGS = New Elegant.Ui.Button() With {.Name = "BTN_CALTRANS_SETTINGS", .Text = "CALTRANS Settings"}
        Me.SPLT_TEST_ActiveWedges = New Elegant.Ui.SplitButton() With {.Name = "SPLT_TEST_ActiveWedges", .Text = "Active Wedges"}
        Me.PopupMenu64 = New Elegant.Ui.PopupMenu()
        Me.BTN_ActiveSearch2 = New Elegant.Ui.Button() With {.Name = "BTN_ActiveSearch2", .Text = "Active Search"}
        Me.BTN_Test_AutoSearchPressures = New Elegant.Ui.Button() With {.Name = "BTN_Test_AutoSearchPressures", .Text = "Auto Search Pressures"}
        Me.BTN_AutoThrustOptions = New Elegant.Ui.Button() With {.Name = "BTN_AutoThrustOptions", .Text = "Auto Thrust Options"}
        Me.BTN_PassiveSearch2 = New Elegant.Ui.Button() With {.Name = "BTN_PassiveSearch2", .Text = "Passive Search"}
        Me.Separator71 = New Elegant.Ui.Separator() With {.Name = "Separator71"}
        Me.TOG_Show_Ka_Kp_Searches = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Show_Ka_Kp_Searches", .Text = "Show Ka Kp Searches"}
        Me.MNU_AddNewLinkedSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "MNU_AddNewLinkedSectionToolStripMenuItem", .Text = "AddNewLinkedSection"}
        Me.BTN_DXF = New Elegant.Ui.Button() With {.Name = "BTN_DXF", .Text = "DXF"}
        Me.DRP_EQ_Mode_TwoWalls = New Elegant.Ui.DropDown() With {.Name = "DRP_EQ_Mode_TwoWalls", .Text = "Two Walls", .Tag = "Two Walls: "}
        Me.PopupMenu65 = New Elegant.Ui.PopupMenu()
        Me.TOG_EQ_2_AUTO = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EQ_2_AUTO", .Text = "Auto"}
        Me.TOG_EQ_2_LEFT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EQ_2_LEFT", .Text = "Left"}
        Me.TOG_EQ_2RIGHT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EQ_2RIGHT", .Text = "Right"}
        Me.SPLT_NL_Arching = New Elegant.Ui.SplitButton() With {.Name = "SPLT_NL_Arching", .Text = "NL Arching"}
        Me.PopupMenu66 = New Elegant.Ui.PopupMenu()
        Me.TOG_NL_ARCH_YES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_NL_ARCH_YES", .Text = "Arching"}
        Me.TOG_NL_ARCH_NO = New Elegant.Ui.ToggleButton() With {.Name = "TOG_NL_ARCH_NO", .Text = "No Arching"}
        Me.Separator95 = New Elegant.Ui.Separator() With {.Name = "Separator95"}
        Me.TOG_WallDeltaDifferentDrive1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_WallDeltaDifferentDrive1", .Text = "Different Driving δ"}
        Me.TOG_WallDeltaDifferentDrive2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_WallDeltaDifferentDrive2", .Text = "Different Driving δ"}
        Me.Separator96 = New Elegant.Ui.Separator() With {.Name = "Separator96"}
        Me.PAN_WALL_DELTA_DRIVE1 = New Elegant.Ui.Panel() With {.Name = "PAN_WALL_DELTA_DRIVE1", .Size = New System.Drawing.Size(60, 30)}
        Me.RTXT_Wall1_Ddrive = New Elegant.Ui.TextBox() With {.Name = "RTXT_Wall1_Ddrive", .TextEditorWidth = 40, .Dock = System.Windows.Forms.DockStyle.Top}
        Me.PAN_WALL_DELTA_DRIVE2 = New Elegant.Ui.Panel() With {.Name = "PAN_WALL_DELTA_DRIVE2", .Size = New System.Drawing.Size(60, 30)}
        Me.RTXT_Wall2_Drive = New Elegant.Ui.TextBox() With {.Name = "RTXT_Wall2_Drive", .TextEditorWidth = 40, .Dock = System.Windows.Forms.DockStyle.Top}
        Me.LAB_WALL1_DELTA = New Elegant.Ui.Label() With {.Name = "LAB_WALL1_DELTA", .Text = "Wall 1 δ", .Dock = System.Windows.Forms.DockStyle.Top}
        Me.LAB_WALL2_DELTA = New Elegant.Ui.Label() With {.Name = "LAB_WALL2_DELTA", .Text = "Wall 2 δ", .Dock = System.Windows.Forms.DockStyle.Top}
        Me.Separator97 = New Elegant.Ui.Separator() With {.Name = "Separator97"}
        Me.TOG_UseRowesMethod = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UseRowesMethod", .Text = "Rowe's Method"}
        Me.SPLT_THRUST = New Elegant.Ui.SplitButton() With {.Name = "SPLT_THRUST", .Text = "Thrust"}
        Me.PopupMenu67 = New Elegant.Ui.PopupMenu()
        Me.TOG_THRUST_AUTO = New Elegant.Ui.ToggleButton() With {.Name = "TOG_THRUST_AUTO", .Text = "Auto Thrust"}
        Me.TOG_THRUST_MANUAL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_THRUST_MANUAL", .Text = "Manual Thrust"}
        Me.TOG_THRUST_USER = New Elegant.Ui.ToggleButton() With {.Name = "TOG_THRUST_USER", .Text = "User Thrust"}
        Me.RBTM_STR_Standard_5 = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_5", .Text = "China"}
        Me.BTN_DXF2 = New Elegant.Ui.Button() With {.Name = "BTN_DXF2", .Text = "DXF"}
        Me.BTN_TEST_ACTIVE_CUSTOM = New Elegant.Ui.Button() With {.Name = "BTN_TEST_ACTIVE_CUSTOM", .Text = "Custom Active Test"}
        Me.Separator98 = New Elegant.Ui.Separator() With {.Name = "Separator98"}
        Me.BTN_SheetPileCorrosion = New Elegant.Ui.Button() With {.Name = "BTN_SheetPileCorrosion", .Text = "Sheet Pile Corrosion"}
        Me.TOG_SLOPE_AUTO_SETLEFT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_AUTO_SETLEFT", .Text = "Auto Left"}
        Me.TOG_SLOPE_AUTO_SETRIGHT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLOPE_AUTO_SETRIGHT", .Text = "Auto Right"}
        Me.BTN_HydStruts = New Elegant.Ui.Button() With {.Name = "BTN_HydStruts", .Text = "Hydraulic Struts"}
        Me.BTN_Drive_KaKo = New Elegant.Ui.Button() With {.Name = "BTN_Drive_KaKo", .Text = "Ka and Ko"}
        Me.RBTM_Water_Balance = New Elegant.Ui.Button() With {.Name = "RBTM_Water_Balance", .Text = "Balanced"}
        Me.BTN_CODEMODE_ASD1989 = New Elegant.Ui.Button() With {.Name = "BTN_CODEMODE_ASD1989", .Text = "ASD 1989 Settings", .Tag = 1}
        Me.BTN_TEST_PASSIVE_CUSTOM = New Elegant.Ui.Button() With {.Name = "BTN_TEST_PASSIVE_CUSTOM", .Text = "Custom Passive Test"}
        Me.RBTN_Results_SHapparent = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_SHapparent", .Text = "Apparent Pressures"}
        Me.Separator99 = New Elegant.Ui.Separator() With {.Name = "Separator99"}
        Me.TOG_Drive_Use3D = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Drive_Use3D", .Text = "3D Driving Wedges"}
        Me.BTN_3D_PressureSearchOptions = New Elegant.Ui.Button() With {.Name = "BTN_3D_PressureSearchOptions", .Text = "3D Pressure Search Options"}
        Me.Separator100 = New Elegant.Ui.Separator() With {.Name = "Separator100"}
        Me.TOG_3D_PassWedge = New Elegant.Ui.ToggleButton() With {.Name = "TOG_3D_PassWedge", .Text = "3D Passive Wedge"}
        Me.Separator101 = New Elegant.Ui.Separator() With {.Name = "Separator101"}
        Me.TOG_UpdateSu = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UpdateSu", .Text = "Update Su Every Stage"}
        Me.TXT_ToeMinFS_CANT = New Elegant.Ui.TextBox() With {.Name = "TXT_ToeMinFS_CANT", .LabelText = "Min FS", .TextEditorWidth = 50, .Size = New System.Drawing.Size(100, 20)}
        Me.BTN_HydWaleSections = New Elegant.Ui.Button() With {.Name = "BTN_HydWaleSections", .Text = "Hydraulic Wale Sections"}
        Me.BTN_DRIVE_KaMULT = New Elegant.Ui.Button() With {.Name = "BTN_DRIVE_KaMULT", .Text = "Ka Multiplier"}
        Me.Separator102 = New Elegant.Ui.Separator() With {.Name = "Separator102"}
        Me.RBTM_Water_BalanceThick = New Elegant.Ui.Button() With {.Name = "RBTM_Water_BalanceThick", .Text = "Balanced with Wall Thickness"}
        Me.Separator103 = New Elegant.Ui.Separator() With {.Name = "Separator103"}
        Me.Separator104 = New Elegant.Ui.Separator() With {.Name = "Separator104"}
        Me.RBTM_Drained_TOTALSTRESS = New Elegant.Ui.Button() With {.Name = "RBTM_Drained_TOTALSTRESS", .Text = "Total Stress"}
        Me.Separator105 = New Elegant.Ui.Separator() With {.Name = "Separator105"}
        Me.TOG_NetWaterPressures = New Elegant.Ui.ToggleButton() With {.Name = "TOG_NetWaterPressures", .Text = "Net Water Pressures"}
        Me.ButtonGenerateTriangles = New System.Windows.Forms.Button() With {.Name = "ButtonGenerateTriangles", .Text = "ButtonGenerateTriangles", .Location = New System.Drawing.Point(3, 3)}
        Me.TOG_SLP_ANAL_ORDINARY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLP_ANAL_ORDINARY", .Text = "Ordinary"}
        Me.RBTN_Results_ShTotal = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_ShTotal", .Text = "Total Pressures"}
        Me.Separator106 = New Elegant.Ui.Separator() With {.Name = "Separator106"}
        Me.BTN_SLP_CENTER_PT_LOW_SUPPORT = New Elegant.Ui.Button() With {.Name = "BTN_SLP_CENTER_PT_LOW_SUPPORT", .Text = "Center at Lowest Support"}
        Me.BTN_SLP_CENTER_PT_LOW_SUPPORT_R = New Elegant.Ui.Button() With {.Name = "BTN_SLP_CENTER_PT_LOW_SUPPORT_R", .Text = "Center at Lowest Support, Right"}
        Me.SPLT_TIEBACK_STR_MODE = New Elegant.Ui.SplitButton() With {.Name = "SPLT_TIEBACK_STR_MODE", .Text = "Tieback Structural Mode"}
        Me.PopupMenu68 = New Elegant.Ui.PopupMenu()
        Me.TOG_TB_STR_DEFAULT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TB_STR_DEFAULT", .Text = "Default", .Tag = 0}
        Me.TOG_TB_STR_Custom = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TB_STR_Custom", .Text = "Custom", .Tag = 1}
        Me.TOG_TB_STR_CODE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TB_STR_CODE", .Text = "Code", .Tag = 2}
        Me.ButtonGenerateHoloLink = New System.Windows.Forms.Button() With {.Name = "ButtonGenerateHoloLink", .Text = "ButtonGenerateHoloLink", .Location = New System.Drawing.Point(3, 29)}
        Me.TOG_ShowSPT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowSPT", .Text = "Show SPT"}
        Me.Separator74 = New Elegant.Ui.Separator() With {.Name = "Separator74"}
        Me.BTN_Est_FromSPT = New Elegant.Ui.Button() With {.Name = "BTN_Est_FromSPT", .Text = "Estimate from SPT"}
        Me.RBTM_STR_Standard_6 = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_6", .Text = "Australia"}
        Me.TOG_FS_embed_Circ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FS_embed_Circ", .Text = "Circular Embedment FS"}
        Me.BTN_Settle3D = New Elegant.Ui.Button() With {.Name = "BTN_Settle3D", .Text = "Settle3D"}
        Me.BTN_DamageSettings = New Elegant.Ui.Button() With {.Name = "BTN_DamageSettings", .Text = "DamageSettings"}
        Me.PAN_SPEECH = New System.Windows.Forms.Panel() With {.Name = "PAN_SPEECH", .Location = New System.Drawing.Point(3, 55)}
        Me.TOG_Speech = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Speech", .Text = "Speech"}
        Me.TXT_Speech = New System.Windows.Forms.TextBox() With {.Name = "TXT_Speech", .Location = New System.Drawing.Point(3, 3)}
        Me.BTN_Drive_GermanEAB = New Elegant.Ui.Button() With {.Name = "BTN_Drive_GermanEAB", .Text = "German EAB"}
        Me.SPL_BORING_SHOW = New Elegant.Ui.SplitButton() With {.Name = "SPL_BORING_SHOW", .Text = "Show Boring"}
        Me.PopupMenu46 = New Elegant.Ui.PopupMenu()
        Me.BTN_BOR_EXACT = New Elegant.Ui.Button() With {.Name = "BTN_BOR_EXACT", .Text = "Boring at Position", .Tag = BoringShow_OnActualLocation}
        Me.BTN_BOR_SIDE = New Elegant.Ui.Button() With {.Name = "BTN_BOR_SIDE", .Text = "Boring at Side", .Tag = BoringShow_OnSide}
        Me.BTN_BOR_SIDE_TABLE = New Elegant.Ui.Button() With {.Name = "BTN_BOR_SIDE_TABLE", .Text = "Boring Table at Side", .Tag = BoringShow_OnSideAndTable}
        Me.BTN_GenHoloItems = New Elegant.Ui.Button() With {.Name = "BTN_GenHoloItems", .Text = "Generate Holo Link"}
        Me.TOG_CNmethodStiffness = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CNmethodStiffness", .Text = "CN Method Support Stiffness"}
        Me.Panel13 = New Elegant.Ui.Panel() With {.Name = "Panel13"}
        Me.Panel14 = New Elegant.Ui.Panel() With {.Name = "Panel14"}
        Me.Panel15 = New Elegant.Ui.Panel() With {.Name = "Panel15"}
        Me.Panel16 = New Elegant.Ui.Panel() With {.Name = "Panel16"}
        Me.Panel17 = New Elegant.Ui.Panel() With {.Name = "Panel17"}
        Me.RibbonContextualTabGroup1 = New Elegant.Ui.RibbonContextualTabGroup()
        Me.RibbonGroupFEM = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupFEM", .Text = "FEM results"}
        Me.TOG_FEM_Uwater = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_Uwater", .Text = "Water Pressure", .Tag = FEM_Plotter.RES_WATER_U}
        Me.TOG_FEM_WaterH = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_WaterH", .Text = "Water Head", .Tag = FEM_Plotter.RES_WATER_H}
        Me.TOG_FEM_SVT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_SVT", .Text = "Total Vertical Stress", .Tag = FEM_Plotter.RES_SIGMAZZ_TOT}
        Me.TOG_FEM_SVE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_SVE", .Text = "Effective Vertical Stress", .Tag = FEM_Plotter.RES_SIGMAZZ_EFF}
        Me.TOG_FEM_MESH = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_MESH", .Text = "Mesh"}
        Me.RibbonTabPage3 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage3", .Text = "View"}
        Me.RibbonTabPage4 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage4", .Text = "Reports, cost and schedule"}
        Me.RibbonTabPage8 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage8", .Text = "Result views"}
        Me.TOG_FEM_ShE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_ShE", .Text = "Horizontal Stress", .Tag = FEM_Plotter.RES_SIGMAXX}
        Me.TOG_FEM_SHEAR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_SHEAR", .Text = "Shear Stress", .Tag = FEM_Plotter.RES_SHEAR_T}
        Me.TOG_FEM_DX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_DX", .Text = "DX", .Tag = FEM_Plotter.RES_DX}
        Me.TOG_FEM_DZ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_DZ", .Text = "DZ", .Tag = FEM_Plotter.RES_DZ}
        Me.SeparatorFEM = New Elegant.Ui.Separator() With {.Name = "SeparatorFEM"}
        Me.RBTM_Analysis_FEM = New Elegant.Ui.Button() With {.Name = "RBTM_Analysis_FEM", .Text = "Finite Elements"}
        Me.RBTM_Analysis_FEM_LEM = New Elegant.Ui.Button() With {.Name = "RBTM_Analysis_FEM_LEM", .Text = "LEM + FEM"}
        Me.Separator107 = New Elegant.Ui.Separator() With {.Name = "Separator107"}
        Me.TOG_TOE_FS_UseTipResistance = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOE_FS_UseTipResistance", .Text = "Use Tip Resistance"}
        Me.BTN_OPT_SUPPORT_LOCATIONS = New Elegant.Ui.Button() With {.Name = "BTN_OPT_SUPPORT_LOCATIONS", .Text = "OPT SUPPORT LOCATIONS"}
        Me.RBTM_RES_D_DM72 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_DM72", .Text = "DM72"}
        Me.RBTM_RES_D2_DM72 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D2_DM72", .Text = "DM72"}
        Me.Separator108 = New Elegant.Ui.Separator() With {.Name = "Separator108"}
        Me.TOG_FS_TIP_WEDGE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FS_TIP_WEDGE", .Text = "Tip Wedge FS"}
        Me.TOG_FE_DEFORMED_MESH = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FE_DEFORMED_MESH", .Text = "Deformed Mesh", .Tag = FEM_Plotter.RES_DEFORMATION}
        Me.TOG_FE_YIELD_POINTS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FE_YIELD_POINTS", .Text = "Yield Points", .Tag = FEM_Plotter.RES_YIELDEDELEMENTS}
        Me.BTN_CheckUpdates = New Elegant.Ui.Button() With {.Name = "BTN_CheckUpdates", .Text = "Check Updates"}
        Me.RBTM_STR_Standard_1_CAN = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_1_CAN", .Text = "CAN"}
        Me.SeparatorDM = New Elegant.Ui.Separator() With {.Name = "SeparatorDM"}
        Me.BTN_ImpactLoads = New Elegant.Ui.Button() With {.Name = "BTN_ImpactLoads", .Text = "Impact Loads"}
        Me.BTN_ViewInHoloDeepEX = New Elegant.Ui.Button() With {.Name = "BTN_ViewInHoloDeepEX", .Text = "ViewInHoloDeepEX"}
        Me.BTN_GetHoloDeepEX = New Elegant.Ui.Button() With {.Name = "BTN_GetHoloDeepEX", .Text = "GetHoloDeepEX"}
        Me.TOG_3D_SECTIONS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_3D_SECTIONS", .Text = "3D SECTIONS"}
        Me.CNTM_Right_3D = New System.Windows.Forms.ContextMenuStrip() With {.Name = "CNTM_Right_3D"}
        Me.CNTM_R3D_ADD = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R3D_ADD", .Text = "R3D ADD"}
        Me.CNTM_R3D_DELETE = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R3D_DELETE", .Text = "R3D DELETE"}
        Me.CNTM_R3D_ACT = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R3D_ACT", .Text = "R3D ACT"}
        Me.CNTM_R3D_DEACT = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R3D_DEACT", .Text = "R3D DEACT"}
        Me.Separator109 = New Elegant.Ui.Separator() With {.Name = "Separator109"}
        Me.TOG_EQ_ActiveCFS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EQ_ActiveCFS", .Text = "Seismic Active Wedge"}
        Me.TOG_SLP_USERAUTOSTART = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLP_USERAUTOSTART", .Text = "User Auto Start"}
        Me.TOG_SLP_DRAW_USERAUTOSTART = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLP_DRAW_USERAUTOSTART", .Text = "Draw User Auto Start"}
        Me.TOG_EQ_MO_TO_ROCK = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EQ_MO_TO_ROCK", .Text = "M-O to Rock"}
        Me.BTN_MinDrivingPressures = New Elegant.Ui.Button() With {.Name = "BTN_MinDrivingPressures", .Text = "Min Driving Pressures"}
        Me.DRP_3D_DRAW = New Elegant.Ui.DropDown() With {.Name = "DRP_3D_DRAW", .Text = "3D DRAW"}
        Me.PopupMenu69 = New Elegant.Ui.PopupMenu()
        Me.TOG_DRAW_3D_WALESTRUTCONFIG = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_3D_WALESTRUTCONFIG", .Text = "DRAW 3D WALESTRUTCONFIG"}
        Me.TOG_DRAW_3D_PERIMETER = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_3D_PERIMETER", .Text = "DRAW 3D PERIMETER"}
        Me.TOG_3D_SNAP = New Elegant.Ui.ToggleButton() With {.Name = "TOG_3D_SNAP", .Text = "3D SNAP"}
        Me.BTN_Calc3D_Settings = New Elegant.Ui.Button() With {.Name = "BTN_Calc3D_Settings", .Text = "Calc3D Settings"}
        Me.BTN_Drive_WMATA = New Elegant.Ui.Button() With {.Name = "BTN_Drive_WMATA", .Text = "WMATA"}
        Me.Separator110 = New Elegant.Ui.Separator() With {.Name = "Separator110"}
        Me.BTN_LEM_WMATA = New Elegant.Ui.Button() With {.Name = "BTN_LEM_WMATA", .Text = "WMATA", .Tag = 4}
        Me.MNU_UseRightWall = New Elegant.Ui.SplitButton() With {.Name = "MNU_UseRightWall", .Text = "Add right wall"}
        Me.PopupMenu70 = New Elegant.Ui.PopupMenu()
        Me.BTN_ADD_WALLRIGHT = New Elegant.Ui.Button() With {.Name = "BTN_ADD_WALLRIGHT", .Text = "Add Right Wall"}
        Me.BTN_DELETE_WALL_RIGHT = New Elegant.Ui.Button() With {.Name = "BTN_DELETE_WALL_RIGHT", .Text = "Delete Right Wall"}
        Me.Panel20 = New Elegant.Ui.Panel() With {.Name = "Panel20"}
        Me.CBX_PileAnalysisProfile = New Elegant.Ui.ComboBox() With {.Name = "CBX_PileAnalysisProfile"}
        Me.BTN_EditPileAnalysisProfile = New Elegant.Ui.Button() With {.Name = "BTN_EditPileAnalysisProfile", .Text = "Edit Pile Profile"}
        Me.Separator111 = New Elegant.Ui.Separator() With {.Name = "Separator111"}
        Me.BTN_ResetSurface3D_Anchors = New Elegant.Ui.Button() With {.Name = "BTN_ResetSurface3D_Anchors", .Text = "ResetSurface3D Anchors"}
        Me.Separator112 = New Elegant.Ui.Separator() With {.Name = "Separator112"}
        Me.BTN_FEM_OPT = New Elegant.Ui.Button() With {.Name = "BTN_FEM_OPT", .Text = "FEM Options"}
        Me.Separator113 = New Elegant.Ui.Separator() With {.Name = "Separator113"}
        Me.TOG_FS_ROT_NETMETHOD = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FS_ROT_NETMETHOD", .Text = "Rotation FS Net Method"}
        Me.Separator114 = New Elegant.Ui.Separator() With {.Name = "Separator114"}
        Me.Separator115 = New Elegant.Ui.Separator() With {.Name = "Separator115"}
        Me.BTN_PassiveSofteningOpt = New Elegant.Ui.Button() With {.Name = "BTN_PassiveSofteningOpt", .Text = "Passive Softening"}
        Me.TOG_ADD_TRAIN_LOAD = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ADD_TRAIN_LOAD", .Text = "Add Train Load"}
        Me.TOG_FEM_Uexcess = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_Uexcess", .Text = "Excess Pore Pressure", .Tag = FEM_Plotter.RES_WATER_EXCESPOREPRESSURE}
        Me.Separator116 = New Elegant.Ui.Separator() With {.Name = "Separator116"}
        Me.BTN_EditBearingPlates = New Elegant.Ui.Button() With {.Name = "BTN_EditBearingPlates", .Text = "Edit Bearing Plates"}
        Me.TimerVoice = New System.Windows.Forms.Timer()
        Me.BTN_SteppedWalls_Opt = New Elegant.Ui.Button() With {.Name = "BTN_SteppedWalls_Opt", .Text = "Stepped Walls"}
        Me.Separator117 = New Elegant.Ui.Separator() With {.Name = "Separator117"}
        Me.BTN_RollerLoads = New Elegant.Ui.Button() With {.Name = "BTN_RollerLoads", .Text = "Roller Loads"}
        Me.BTN_FEM_STAGE_OPTIONS = New Elegant.Ui.Button() With {.Name = "BTN_FEM_STAGE_OPTIONS", .Text = "FEM Stage Options"}
        Me.DRP_Opt3D = New Elegant.Ui.DropDown() With {.Name = "DRP_Opt3D", .Text = "Opt3D"}
        Me.PopupMenu71 = New Elegant.Ui.PopupMenu()
        Me.BTN_OptSTRUTS3D_Exist = New Elegant.Ui.Button() With {.Name = "BTN_OptSTRUTS3D_Exist", .Text = "OptSTRUTS3D Exist"}
        Me.Separator118 = New Elegant.Ui.Separator() With {.Name = "Separator118"}
        Me.BTN_Move3Dlevel = New Elegant.Ui.Button() With {.Name = "BTN_Move3Dlevel", .Text = "Move3Dlevel"}
        Me.Separator119 = New Elegant.Ui.Separator() With {.Name = "Separator119"}
        Me.BTN_3D_RENAME_STRUTS_WALERS = New Elegant.Ui.Button() With {.Name = "BTN_3D_RENAME_STRUTS_WALERS", .Text = "3D RENAME STRUTS WALERS"}
        Me.Separator120 = New Elegant.Ui.Separator() With {.Name = "Separator120"}
        Me.BTN_3D_ActivatePreviousStage = New Elegant.Ui.Button() With {.Name = "BTN_3D_ActivatePreviousStage", .Text = "3D ActivatePreviousStage"}
        Me.BTN_3D_DeactivatePreviousStage = New Elegant.Ui.Button() With {.Name = "BTN_3D_DeactivatePreviousStage", .Text = "3D DeactivatePreviousStage"}
        Me.Separator121 = New Elegant.Ui.Separator() With {.Name = "Separator121"}
        Me.BTN_3D_ActivateNextStage = New Elegant.Ui.Button() With {.Name = "BTN_3D_ActivateNextStage", .Text = "3D ActivateNextStage"}
        Me.BTN_3D_DeactNextStage = New Elegant.Ui.Button() With {.Name = "BTN_3D_DeactNextStage", .Text = "3D DeactNextStage"}
        Me.Separator122 = New Elegant.Ui.Separator() With {.Name = "Separator122"}
        Me.Separator123 = New Elegant.Ui.Separator() With {.Name = "Separator123"}
        Me.BTN_3D_DeactivateCurrentStage = New Elegant.Ui.Button() With {.Name = "BTN_3D_DeactivateCurrentStage", .Text = "3D DeactivateCurrentStage"}
        Me.BTN_3D_ActivateCurrentStage = New Elegant.Ui.Button() With {.Name = "BTN_3D_ActivateCurrentStage", .Text = "3D ActivateCurrentStage"}
        Me.Separator3DaddDel = New Elegant.Ui.Separator() With {.Name = "Separator3DaddDel"}
        Me.BTN_3D_AddNewSupportLevel = New Elegant.Ui.Button() With {.Name = "BTN_3D_AddNewSupportLevel", .Text = "3D AddNewSupportLevel"}
        Me.RBTM_Drive_TwoStepUser = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_TwoStepUser", .Text = "Two Step User"}
        Me.RBTM_Drive_NYC_DEP = New Elegant.Ui.Button() With {.Name = "RBTM_Drive_NYC_DEP", .Text = "NYC DEP"}
        Me.BTN_BelowExcNYCDEP = New Elegant.Ui.Button() With {.Name = "BTN_BelowExcNYCDEP", .Text = "NYC DEP"}
        Me.BTN_TimberStrutSections = New Elegant.Ui.Button() With {.Name = "BTN_TimberStrutSections", .Text = "TimberStrutSections"}
    End Sub

    Private Sub InitializeComponentPart4()
        Me.BTN_TimberWaleSections = New Elegant.Ui.Button() With {.Name = "BTN_TimberWaleSections", .Text = "TimberWaleSections"}
        Me.Separator124 = New Elegant.Ui.Separator() With {.Name = "Separator124"}
        Me.TOG_Wall1_General = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Wall1_General", .Text = "Wall1 General", .Tag = CInt(WALL_CONDITION.GENERAL)}
        Me.TOG_Wall1_Temporary = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Wall1_Temporary", .Text = "Wall1 Temporary", .Tag = CInt(WALL_CONDITION.TEMPORARY)}
        Me.TOG_Wall1_Permanent = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Wall1_Permanent", .Text = "Wall1 Permanent", .Tag = CInt(WALL_CONDITION.PERMANENT)}
        Me.Separator125 = New Elegant.Ui.Separator() With {.Name = "Separator125"}
        Me.TOG_Wall2_General = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Wall2_General", .Text = "Wall2 General", .Tag = CInt(WALL_CONDITION.GENERAL)}
        Me.TOG_Wall2_Temporary = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Wall2_Temporary", .Text = "Wall2 Temporary", .Tag = CInt(WALL_CONDITION.TEMPORARY)}
        Me.TOG_Wall2_Permanent = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Wall2_Permanent", .Text = "Wall2 Permanent", .Tag = CInt(WALL_CONDITION.PERMANENT)}
        Me.Separator126 = New Elegant.Ui.Separator() With {.Name = "Separator126"}
        Me.BTN_Duration = New Elegant.Ui.Button() With {.Name = "BTN_Duration", .Text = "Duration"}
        Me.TOG_PartialConsolidation = New Elegant.Ui.ToggleButton() With {.Name = "TOG_PartialConsolidation", .Text = "PartialConsolidation"}
        Me.TOG_DrawTiedown = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawTiedown", .Text = "DrawTiedown"}
        Me.TOG_DrawPinColumn = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawPinColumn", .Text = "DrawPinColumn"}
        Me.TOG_DrawSlabElem = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawSlabElem", .Text = "DrawSlabElem"}
        Me.ToggleButton1 = New Elegant.Ui.ToggleButton() With {.Name = "ToggleButton1", .Text = "gleButton1", .Visible = False}
        Me.TOG_DrawPileElem = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawPileElem", .Text = "DrawPileElem"}
        Me.RTB_AutoITA_EQ = New Elegant.Ui.Button() With {.Name = "RTB_AutoITA_EQ", .Text = "Auto Italian Seismic"}
        Me.TOG_CANT_CALTRANS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CANT_CALTRANS", .Text = "CANT CALTRANS"}
        Me.Separator127 = New Elegant.Ui.Separator() With {.Name = "Separator127"}
        Me.TOG_DrawWallSegment3D = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawWallSegment3D", .Text = "DrawWallSegment3D"}
        Me.TOG_DrawWaler3DonWallSeg = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawWaler3DonWallSeg", .Text = "DrawWaler3DonWallSeg"}
        Me.BTN_AdvancedSoilEstimation = New Elegant.Ui.Button() With {.Name = "BTN_AdvancedSoilEstimation", .Text = "AdvancedSoilEstimation"}
        Me.BTN_ViewStatSoil = New Elegant.Ui.Button() With {.Name = "BTN_ViewStatSoil", .Text = "ViewStatSoil"}
        Me.SPLT_CPT = New Elegant.Ui.SplitButton() With {.Name = "SPLT_CPT", .Text = "CPT"}
        Me.PopupMenu72 = New Elegant.Ui.PopupMenu()
        Me.TOG_CPT_qt2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CPT_qt2", .Text = "CPT qt"}
        Me.TOG_CPT_SBTn2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CPT_SBTn2", .Text = "CPT SBTn"}
        Me.TOG_CPT_fs2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CPT_fs2", .Text = "CPT fs"}
        Me.TOG_CPT_u22 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CPT_u22", .Text = "CPT u2"}
        Me.SPLT_STATISTICAL_RES = New Elegant.Ui.SplitButton() With {.Name = "SPLT_STATISTICAL_RES", .Text = "Soil Estimates"}
        Me.PopupMenu73 = New Elegant.Ui.PopupMenu()
        Me.Separator128 = New Elegant.Ui.Separator() With {.Name = "Separator128"}
        Me.TOG_EST_DENSITY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_DENSITY", .Text = "Density"}
        Me.TOG_EST_FRICTION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_FRICTION", .Text = "Friction"}
        Me.TOG_EST_Su = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_Su", .Text = "Su"}
        Me.TOG_EST_E = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_E", .Text = "E"}
        Me.Separator129 = New Elegant.Ui.Separator() With {.Name = "Separator129"}
        Me.TOG_EST_ShowPTvals = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_ShowPTvals", .Text = "Show Point Values"}
        Me.TOG_EST_SHOW_LEGEND = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_SHOW_LEGEND", .Text = "Show Legend"}
        Me.TOG_EST_DR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_DR", .Text = "Dr"}
        Me.TOG_EST_e50 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_e50", .Text = "e50"}
        Me.TOG_EST_Kreese = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_Kreese", .Text = "k Reese"}
        Me.TOG_OCR_EST = New Elegant.Ui.ToggleButton() With {.Name = "TOG_OCR_EST", .Text = "OCR"}
        Me.TOG_EST_BONDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EST_BONDS", .Text = "Bonds"}
        Me.BTN_SOILEST_PLAN = New Elegant.Ui.Button() With {.Name = "BTN_SOILEST_PLAN", .Text = "Plan View"}
        Me.Separator130 = New Elegant.Ui.Separator() With {.Name = "Separator130"}
        Me.BTN_Atterberg_limits = New Elegant.Ui.Button() With {.Name = "BTN_Atterberg_limits", .Text = "Atterberg limits"}
        Me.Separator131 = New Elegant.Ui.Separator() With {.Name = "Separator131"}
        Me.TOG_Show_AtterbergLimits = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Show_AtterbergLimits", .Text = "Show Atterberg Limits"}
        Me.BTN_OCR_TESTS = New Elegant.Ui.Button() With {.Name = "BTN_OCR_TESTS", .Text = "OCR Tests"}
        Me.TOG_Show_OCR_Tests = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Show_OCR_Tests", .Text = "Show OCR Tests"}
        Me.TOG_TestsTableView = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TestsTableView", .Text = "Tests Table View"}
        Me.Panel21 = New System.Windows.Forms.Panel() With {.Name = "Panel21", .Location = New System.Drawing.Point(3, 29)}
        Me.BTN_SOIL_EST_MAP_DOWN = New Elegant.Ui.Button() With {.Name = "BTN_SOIL_EST_MAP_DOWN", .Text = "Map Down"}
        Me.BTN_SOIL_EST_MAP_UP = New Elegant.Ui.Button() With {.Name = "BTN_SOIL_EST_MAP_UP", .Text = "Map Up"}
        Me.Separator132_P = New Elegant.Ui.Separator() With {.Name = "Separator132_P"}
        Me.RBTM_RES_D_EC7 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_EC7", .Text = "EC7"}
        Me.RBTM_RES_D_EC7_Orr = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_EC7_Orr", .Text = "EC7 Orr"}
        Me.Separator132bb = New Elegant.Ui.Separator() With {.Name = "Separator132bb"}
        Me.RBTM_RES_D_EC72 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_EC72", .Text = "EC7"}
        Me.RBTM_RES_D_EC7_Orr2 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_EC7_Orr2", .Text = "EC7 Orr"}
        Me.BTN_MODS = New Elegant.Ui.Button() With {.Name = "BTN_MODS", .Text = "Modules"}
        Me.BTN_Drive_AASHTO = New Elegant.Ui.Button() With {.Name = "BTN_Drive_AASHTO", .Text = "AASHTO"}
        Me.DRP_FEM_Arrows = New Elegant.Ui.DropDown() With {.Name = "DRP_FEM_Arrows", .Text = "FEM Arrows"}
        Me.PopupMenu74 = New Elegant.Ui.PopupMenu()
        Me.TOG_FEM_DISP_NO_ARROWS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_DISP_NO_ARROWS", .Text = "No Arrows"}
        Me.TOG_FEM_DISP_COMB = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_DISP_COMB", .Text = "Combined"}
        Me.TOG_FEM_DISP_DX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_DISP_DX", .Text = "DX"}
        Me.TOG_FEM_DISP_DZ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_DISP_DZ", .Text = "DZ"}
        Me.Separator132 = New Elegant.Ui.Separator() With {.Name = "Separator132"}
        Me.TOG_FEM_DISP_ARROWS_SHOWVALS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_DISP_ARROWS_SHOWVALS", .Text = "Show Values"}
        Me.RTB_AutoFHWA = New Elegant.Ui.Button() With {.Name = "RTB_AutoFHWA", .Text = "Auto FHWA"}
        Me.RTB_BS8081_1989 = New Elegant.Ui.Button() With {.Name = "RTB_BS8081_1989", .Text = "BS 8081 1989"}
        Me.BTN_AASHTO_GSBTW2 = New Elegant.Ui.Button() With {.Name = "BTN_AASHTO_GSBTW2", .Text = "AASHTO GSBTW"}
        Me.BTN_AASHTO_GFRP2 = New Elegant.Ui.Button() With {.Name = "BTN_AASHTO_GFRP2", .Text = "AASHTO GFRP"}
        Me.Separator133 = New Elegant.Ui.Separator() With {.Name = "Separator133"}
        Me.Separator134 = New Elegant.Ui.Separator() With {.Name = "Separator134"}
        Me.BTN_WaveOptions = New Elegant.Ui.Button() With {.Name = "BTN_WaveOptions", .Text = "Wave Options"}
        Me.RBTN_Results_WavePressures = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_WavePressures", .Text = "Wave Pressures"}
        Me.BTN_WAVE_OPTS = New Elegant.Ui.Button() With {.Name = "BTN_WAVE_OPTS", .Text = "Wave Options"}
        Me.BTN_InsertWallOnLeft = New Elegant.Ui.Button() With {.Name = "BTN_InsertWallOnLeft", .Text = "Insert Wall on Left"}
        Me.BTN_SCODES_GEN_BS_6349 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_BS_6349", .Text = "BS 6349"}
        Me.TOG_TIDAL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TIDAL", .Text = "Tidal"}
        Me.SPLT_BEARING_CAP = New Elegant.Ui.SplitButton() With {.Name = "SPLT_BEARING_CAP", .Text = "Bearing Capacity"}
        Me.PopupMenu75 = New Elegant.Ui.PopupMenu()
        Me.TOG_BC_Vesic_1973 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BC_Vesic_1973", .Text = "Vesic 1973"}
        Me.TOG_BC_Meyerhoff_1963 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BC_Meyerhoff_1963", .Text = "Meyerhof 1963"}
        Me.TOG_BC_HANSEN_1970 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BC_HANSEN_1970", .Text = "Hansen 1970"}
        Me.TOG_BC_EC7 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BC_EC7", .Text = "EC7"}
        Me.TOG_ADD_RAKER_PILE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ADD_RAKER_PILE", .Text = "Add Raker Pile"}
        Me.Separator135 = New Elegant.Ui.Separator() With {.Name = "Separator135"}
        Me.TOG_DAMAGE_COST_DO_NOT_PERFORM = New Elegant.Ui.CheckBox() With {.Name = "TOG_DAMAGE_COST_DO_NOT_PERFORM", .Text = "DAMAGE COST DO NOT PERFORM"}
        Me.TXT_FS_Shaft = New Elegant.Ui.TextBox() With {.Name = "TXT_FS_Shaft", .LabelText = "FS Shaft", .TextEditorWidth = 50, .Size = New System.Drawing.Size(120, 20)}
        Me.TXT_FS_Bearing = New Elegant.Ui.TextBox() With {.Name = "TXT_FS_Bearing", .LabelText = "FS Bearing", .TextEditorWidth = 50, .Size = New System.Drawing.Size(120, 20)}
        Me.Separator136 = New Elegant.Ui.Separator() With {.Name = "Separator136"}
        Me.TOG_UTL_CONTOURS_NO = New Elegant.Ui.ComboBox() With {.Name = "TOG_UTL_CONTOURS_NO"}
        Me.BTN_TUNNEL_SECTIONS = New Elegant.Ui.Button() With {.Name = "BTN_TUNNEL_SECTIONS", .Text = "TUNNEL SECTIONS"}
        Me.Separator137 = New Elegant.Ui.Separator() With {.Name = "Separator137"}
        Me.TOG_DRAW_TUNNEL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_TUNNEL", .Text = "DRAW TUNNEL"}
        Me.TOG_DRAW_TUNNEL_3D = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_TUNNEL_3D", .Text = "DRAW TUNNEL 3D"}
        Me.BTN_GEN_CONNECTIONS_3D = New Elegant.Ui.Button() With {.Name = "BTN_GEN_CONNECTIONS_3D", .Text = "GEN CONNECTIONS 3D"}
        Me.BTN_DriveCTA = New Elegant.Ui.Button() With {.Name = "BTN_DriveCTA", .Text = "CTA"}
        Me.Separator138 = New Elegant.Ui.Separator() With {.Name = "Separator138"}
        Me.TOG_EnableMultiThread = New Elegant.Ui.ToggleButton() With {.Name = "TOG_EnableMultiThread", .Text = "Multi-threading"}
        Me.BTN_Cancel = New Elegant.Ui.Button() With {.Name = "BTN_Cancel", .Text = "Cancel"}
        Me.BTN_GenerateEndPlatesStruts = New Elegant.Ui.Button() With {.Name = "BTN_GenerateEndPlatesStruts", .Text = "GenerateEndPlatesStruts"}
        Me.btn_save_xml = New Elegant.Ui.Button() With {.Name = "btn_save_xml", .Text = "save xml"}
        Me.btnTestXMLopen = New Elegant.Ui.Button() With {.Name = "btnTestXMLopen", .Text = "TestXMLopen"}
        Me.TabSensitivity = New Elegant.Ui.RibbonTabPage() With {.Name = "TabSensitivity", .Text = "Sensitivity"}
        Me.RibbonGroup10 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup10", .Text = "Sensitivity options"}
        Me.BTN_SensitivityAnalysisOptions = New Elegant.Ui.Button() With {.Name = "BTN_SensitivityAnalysisOptions", .Text = "SensitivityAnalysisOptions"}
        Me.RIB_sensitivityResults = New Elegant.Ui.RibbonGroup() With {.Name = "RIB_sensitivityResults", .Text = "Strength reduction"}
        Me.RibbonGroup12 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup12", .Text = "Sensitivity analysis"}
        Me.BTN_runSensitivity = New Elegant.Ui.Button() With {.Name = "BTN_runSensitivity", .Text = "runSensitivity"}
        Me.CBX_Sens_Variable = New Elegant.Ui.ComboBox() With {.Name = "CBX_Sens_Variable"}
        Me.TOG_FEM_PERFORM_C_PHI = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_PERFORM_C_PHI", .Text = "FEM PERFORM C PHI"}
        Me.DRP_FE_SEC = New Elegant.Ui.DropDown() With {.Name = "DRP_FE_SEC", .Text = "Sections"}
        Me.PopupMenu76 = New Elegant.Ui.PopupMenu()
        Me.TOG_DRAW_FE_SECTION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_FE_SECTION", .Text = "Draw Section"}
        Me.TOG_FE_SECTIONS_HIDE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FE_SECTIONS_HIDE", .Text = "Hide Sections"}
        Me.BTN_SOE_FOOTINGS_NL = New Elegant.Ui.Button() With {.Name = "BTN_SOE_FOOTINGS_NL", .Text = "Footings Non-linear"}
        Me.TOG_DRAW_SOILZONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_SOILZONE", .Text = "Draw Soil Zone"}
        Me.Separator140 = New Elegant.Ui.Separator() With {.Name = "Separator140"}
        Me.BTN_SOILZONES_ERASE = New Elegant.Ui.Button() With {.Name = "BTN_SOILZONES_ERASE", .Text = "Erase Soil Zones"}
        Me.TabMonitoring = New Elegant.Ui.RibbonTabPage() With {.Name = "TabMonitoring", .Text = "Monitoring"}
        Me.RGB_SiteMaster = New Elegant.Ui.RibbonGroup() With {.Name = "RGB_SiteMaster", .Text = "Site monitoring"}
        Me.BTN_Open_SiteMaster = New Elegant.Ui.Button() With {.Name = "BTN_Open_SiteMaster", .Text = "Open SiteMaster"}
        Me.BTN_INCL_Add = New Elegant.Ui.Button() With {.Name = "BTN_INCL_Add", .Text = "INCL Add"}
        Me.RibbonGroup_INCL_Results = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_INCL_Results", .Text = "Inclinometers and sensors"}
        Me.CHK_ShowDisplacements = New Elegant.Ui.CheckBox() With {.Name = "CHK_ShowDisplacements", .Text = "ShowDisplacements"}
        Me.RibbonGroupTimeline = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupTimeline", .Text = "Time line"}
        Me.Slide_Date = New Elegant.Ui.Slider() With {.Name = "Slide_Date"}
        Me.BTN_AutoPlay = New Elegant.Ui.Button() With {.Name = "BTN_AutoPlay", .Text = "AutoPlay"}
        Me.CHK_UseTimeLine = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseTimeLine", .Text = "UseTimeLine"}
        Me.CBX_DisplacementType = New Elegant.Ui.ComboBox() With {.Name = "CBX_DisplacementType"}
        Me.CBX_DisplacementType.Items.AddRange(New Object() {"Cumulative A", "Rotated A", "Difference A", "Incremental deviation A", "Checksum A", "Vertical A", "Vector", "Incremental A"})
        Me.Panel27 = New Elegant.Ui.Panel() With {.Name = "Panel27"}
        Me.CBX_TimeInterval = New Elegant.Ui.ComboBox() With {.Name = "CBX_TimeInterval"}
        Me.CBX_TimeInterval.Items.AddRange(New Object() {"Daily", "Weekly", "Monthly", "Yearly"})
        Me.Panel28 = New Elegant.Ui.Panel() With {.Name = "Panel28"}
        Me.TXT_Wait = New Elegant.Ui.TextBox() With {.Name = "TXT_Wait"}
        Me.Separator141 = New Elegant.Ui.Separator() With {.Name = "Separator141"}
        Me.DRP_INCL_CONTOURS = New Elegant.Ui.DropDown() With {.Name = "DRP_INCL_CONTOURS", .Text = "INCL CONTOURS"}
        Me.PopupMenu77 = New Elegant.Ui.PopupMenu()
        Me.TOG_INCL_CONT_NONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_CONT_NONE", .Text = "INCL CONT NONE", .Tag = 0}
        Me.TOG_INCL_CONT_POLAR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_CONT_POLAR", .Text = "INCL CONT POLAR", .Tag = 1}
        Me.TOG_INCL_CONT_X = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_CONT_X", .Text = "INCL CONT X", .Tag = 2}
        Me.TOG_INCL_CONT_Y = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_CONT_Y", .Text = "INCL CONT Y", .Tag = 3}
        Me.SPLT_SENSOR_RESULTS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_SENSOR_RESULTS", .Text = "SENSOR RESULTS"}
        Me.Separator142b = New Elegant.Ui.Separator() With {.Name = "Separator142b"}
        Me.Separator142C = New Elegant.Ui.Separator() With {.Name = "Separator142C"}
        Me.TOG_INCL_DISP_NONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_DISP_NONE", .Text = "INCL DISP NONE"}
        Me.TOG_INCL_DISP_POLAR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_DISP_POLAR", .Text = "INCL DISP POLAR"}
        Me.TOG_INCL_DISP_TOP_VIEW = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_DISP_TOP_VIEW", .Text = "INCL DISP TOP VIEW"}
        Me.SPLT_CONNECT_SENSOR = New Elegant.Ui.SplitButton() With {.Name = "SPLT_CONNECT_SENSOR", .Text = "CONNECT SENSOR"}
        Me.PopupMenu78 = New Elegant.Ui.PopupMenu()
        Me.Separator1423 = New Elegant.Ui.Separator() With {.Name = "Separator1423"}
        Me.BTN_SensorConnectToSup = New Elegant.Ui.Button() With {.Name = "BTN_SensorConnectToSup", .Text = "SensorConnectToSup"}
        Me.Separator142 = New Elegant.Ui.Separator() With {.Name = "Separator142"}
        Me.PAN_TIMELINE = New Elegant.Ui.Panel() With {.Name = "PAN_TIMELINE"}
        Me.Panel26 = New Elegant.Ui.Panel() With {.Name = "Panel26"}
        Me.LAB_EndDate = New Elegant.Ui.Label() With {.Name = "LAB_EndDate", .Text = "EndDate"}
        Me.LAB_SelectedDate = New Elegant.Ui.Label() With {.Name = "LAB_SelectedDate", .Text = "SelectedDate"}
        Me.Label11BB = New Elegant.Ui.Label() With {.Name = "Label11BB", .Text = "Label11BB"}
        Me.LAB_DateStart2 = New Elegant.Ui.Label() With {.Name = "LAB_DateStart2", .Text = "DateStart2"}
        Me.TOG_UPDATE_SENSOR_CALC = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UPDATE_SENSOR_CALC", .Text = "UPDATE SENSOR CALC"}
        Me.Separator143B = New Elegant.Ui.Separator() With {.Name = "Separator143B"}
        Me.Separator143c = New Elegant.Ui.Separator() With {.Name = "Separator143c"}
        Me.TOG_SENS_STRESSCHECK_MAX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SENS_STRESSCHECK_MAX", .Text = "SENS STRESSCHECK MAX"}
        Me.TOG_SENS_STRESSCHECK_GEO = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SENS_STRESSCHECK_GEO", .Text = "SENS STRESSCHECK GEO"}
        Me.TOG_SENS_STRESSCHECK_STR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SENS_STRESSCHECK_STR", .Text = "SENS STRESSCHECK STR"}
        Me.Separator143_DD = New Elegant.Ui.Separator() With {.Name = "Separator143_DD"}
        Me.BTN_ViewSensorsToBuildings = New Elegant.Ui.Button() With {.Name = "BTN_ViewSensorsToBuildings", .Text = "ViewSensorsToBuildings"}
        Me.BTN_AddSensorToExtStructreConnect = New Elegant.Ui.Button() With {.Name = "BTN_AddSensorToExtStructreConnect", .Text = "AddSensorToExtStructreConnect"}
        Me.PopupMenu79 = New Elegant.Ui.PopupMenu()
        Me.TOG_VIEW_BUILDING_ALERT_STATUS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_VIEW_BUILDING_ALERT_STATUS", .Text = "VIEW BUILDING ALERT STATUS"}
        Me.Separator1433 = New Elegant.Ui.Separator() With {.Name = "Separator1433"}
        Me.BTN_InclMomentList = New Elegant.Ui.Button() With {.Name = "BTN_InclMomentList", .Text = "InclMomentList"}
        Me.TOG_InclMomentCalc = New Elegant.Ui.ToggleButton() With {.Name = "TOG_InclMomentCalc", .Text = "InclMomentCalc"}
        Me.TOG_InclinoMoment_ShowM = New Elegant.Ui.ToggleButton() With {.Name = "TOG_InclinoMoment_ShowM", .Text = "InclinoMoment ShowM"}
        Me.TOG_InclinoMoment_ShowDX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_InclinoMoment_ShowDX", .Text = "InclinoMoment ShowDX"}
        Me.BTN_PassInclToStage = New Elegant.Ui.Button() With {.Name = "BTN_PassInclToStage", .Text = "PassInclToStage"}
        Me.Separator143 = New Elegant.Ui.Separator() With {.Name = "Separator143"}
        Me.TOG_InclinometerStageSelectDX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_InclinometerStageSelectDX", .Text = "InclinometerStageSelectDX"}
        Me.TOG_INCL_SHOW_FITTEDDX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_SHOW_FITTEDDX", .Text = "INCL SHOW FITTEDDX"}
        Me.TOG_SHOW_INCL_STAGE_MOMENT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SHOW_INCL_STAGE_MOMENT", .Text = "SHOW INCL STAGE MOMENT"}
        Me.BTN_StageInclinoManualEdit = New Elegant.Ui.Button() With {.Name = "BTN_StageInclinoManualEdit", .Text = "StageInclinoManualEdit"}
        Me.SPLT_TOPO = New Elegant.Ui.SplitButton() With {.Name = "SPLT_TOPO", .Text = "TOPO"}
        Me.PopupMenu80 = New Elegant.Ui.PopupMenu()
        Me.BTN_TOPO_ImportUpdatePTS = New Elegant.Ui.Button() With {.Name = "BTN_TOPO_ImportUpdatePTS", .Text = "TOPO ImportUpdatePTS"}
        Me.BTN_SensorSummaryTable = New Elegant.Ui.Button() With {.Name = "BTN_SensorSummaryTable", .Text = "SensorSummaryTable"}
        Me.SPLT_TimeLine = New Elegant.Ui.SplitButton() With {.Name = "SPLT_TimeLine", .Text = "TimeLine"}
        Me.PopupMenu81 = New Elegant.Ui.PopupMenu()
        Me.BTN_EditTimeLineEvents = New Elegant.Ui.Button() With {.Name = "BTN_EditTimeLineEvents", .Text = "EditTimeLineEvents"}
        Me.BTN_EraseAllTimeLineEvents = New Elegant.Ui.Button() With {.Name = "BTN_EraseAllTimeLineEvents", .Text = "EraseAllTimeLineEvents"}
        Me.Separator144V = New Elegant.Ui.Separator() With {.Name = "Separator144V"}
        Me.BTN_CTIME_SHOW_ALL = New Elegant.Ui.Button() With {.Name = "BTN_CTIME_SHOW_ALL", .Text = "CTIME SHOW ALL"}
        Me.BTN_CTIME_SHOW_STAGE = New Elegant.Ui.Button() With {.Name = "BTN_CTIME_SHOW_STAGE", .Text = "CTIME SHOW STAGE"}
        Me.Separator144VV = New Elegant.Ui.Separator() With {.Name = "Separator144VV"}
        Me.TOG_CTIME_ANCHORS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CTIME_ANCHORS", .Text = "CTIME ANCHORS"}
        Me.TOG_CTIME_STRUTS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CTIME_STRUTS", .Text = "CTIME STRUTS"}
        Me.TOG_CTIME_WALLS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CTIME_WALLS", .Text = "CTIME WALLS"}
        Me.Separator144re = New Elegant.Ui.Separator() With {.Name = "Separator144re"}
        Me.BTN_TopoTemplatesEdit = New Elegant.Ui.Button() With {.Name = "BTN_TopoTemplatesEdit", .Text = "TopoTemplatesEdit"}
        Me.BTN_SaveSiteMasterProject = New Elegant.Ui.Button() With {.Name = "BTN_SaveSiteMasterProject", .Text = "SaveSiteMasterProject"}
        Me.Sep144 = New Elegant.Ui.Separator() With {.Name = "Sep144"}
        Me.BTN_SLOPE_CUSTOM_STAGE = New Elegant.Ui.Button() With {.Name = "BTN_SLOPE_CUSTOM_STAGE", .Text = "SLOPE CUSTOM STAGE"}
        Me.BTN_SlopeDoNotUseCustom = New Elegant.Ui.Button() With {.Name = "BTN_SlopeDoNotUseCustom", .Text = "SlopeDoNotUseCustom"}
        Me.BTN_ImportDeep2D = New Elegant.Ui.Button() With {.Name = "BTN_ImportDeep2D", .Text = "ImportDeep2D"}
        Me.BTN_Drive_Schnabel1982 = New Elegant.Ui.Button() With {.Name = "BTN_Drive_Schnabel1982", .Text = "Schnabel 1982"}
        Me.Separator1440 = New Elegant.Ui.Separator() With {.Name = "Separator1440"}
        Me.TOG_Tunnel_Settlement = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Tunnel_Settlement", .Text = "Tunnel Settlement"}
        Me.TOG_Tunnel_Settlement_Consolidation = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Tunnel_Settlement_Consolidation", .Text = "Tunnel Settlement Consolidation"}
        Me.Separator144 = New Elegant.Ui.Separator() With {.Name = "Separator144"}
        Me.SPLT_SurfaceElevations = New Elegant.Ui.SplitButton() With {.Name = "SPLT_SurfaceElevations", .Text = "SurfaceElevations"}
        Me.PopupMenu82 = New Elegant.Ui.PopupMenu()
        Me.Separator145a = New Elegant.Ui.Separator() With {.Name = "Separator145a"}
        Me.TOG_SURFACEEL_DO_NOTSHOW = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SURFACEEL_DO_NOTSHOW", .Text = "SURFACEEL DO NOTSHOW", .Tag = 0}
        Me.TOG_SURFACEEL_SHADED_CONTOURS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SURFACEEL_SHADED_CONTOURS", .Text = "SURFACEEL SHADED CONTOURS", .Tag = 1}
        Me.TOG_SURFACEEL_CONTOURS_ONLY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SURFACEEL_CONTOURS_ONLY", .Text = "SURFACEEL CONTOURS ONLY", .Tag = 2}
        Me.TOG_SURFACEEL_SHADES_CONTOURS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SURFACEEL_SHADES_CONTOURS", .Text = "SURFACEEL SHADES CONTOURS", .Tag = 3}
        Me.Separator145c = New Elegant.Ui.Separator() With {.Name = "Separator145c"}
        Me.TOG_SURFACEEL_POINTS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SURFACEEL_POINTS", .Text = "SURFACEEL POINTS"}
        Me.BTN_GenSoilZoneWiz = New Elegant.Ui.Button() With {.Name = "BTN_GenSoilZoneWiz", .Text = "GenSoilZoneWiz"}
        Me.Separator145TT = New Elegant.Ui.Separator() With {.Name = "Separator145TT"}
        Me.BTN_TopoGenGraphs = New Elegant.Ui.Button() With {.Name = "BTN_TopoGenGraphs", .Text = "TopoGenGraphs"}
        Me.BTN_TopoReportInstances = New Elegant.Ui.Button() With {.Name = "BTN_TopoReportInstances", .Text = "TopoReportInstances"}
        Me.Separator145AASD = New Elegant.Ui.Separator() With {.Name = "Separator145AASD"}
        Me.BTN_TOPO_AlertSets = New Elegant.Ui.Button() With {.Name = "BTN_TOPO_AlertSets", .Text = "TOPO AlertSets"}
        Me.TOG_INCL_CONT_SETTLEMENT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_CONT_SETTLEMENT", .Text = "INCL CONT SETTLEMENT", .Tag = 4}
        Me.TOG_INCL_CONTOURS_INCLUDETOPO = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_CONTOURS_INCLUDETOPO", .Text = "INCL CONTOURS INCLUDETOPO"}
        Me.TOG_INCL_CONTOURS_INCLUDE_INCL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_INCL_CONTOURS_INCLUDE_INCL", .Text = "INCL CONTOURS INCLUDE INCL"}
        Me.Separator145t1 = New Elegant.Ui.Separator() With {.Name = "Separator145t1"}
        Me.BTN_ConnectTopoToDS = New Elegant.Ui.Button() With {.Name = "BTN_ConnectTopoToDS", .Text = "ConnectTopoToDS"}
        Me.DRP_TOPO_DS_VIEW = New Elegant.Ui.DropDown() With {.Name = "DRP_TOPO_DS_VIEW", .Text = "TOPO DS VIEW"}
        Me.PopupMenu83 = New Elegant.Ui.PopupMenu()
        Me.TOG_TOPO_DS_VIEW_CLEAR = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_DS_VIEW_CLEAR", .Text = "TOPO DS VIEW CLEAR"}
        Me.TOG_TOPO_DS_VIEW_Dxyz = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_DS_VIEW_Dxyz", .Text = "TOPO DS VIEW Dxyz", .Tag = TopoPointConnectorDS.Result_Dxyz}
        Me.TOG_TOPO_DS_VIEW_DxDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_DS_VIEW_DxDS", .Text = "TOPO DS VIEW DxDS", .Tag = TopoPointConnectorDS.Result_DxDS}
        Me.TOG_TOPO_DS_VIEW_Dxy = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_DS_VIEW_Dxy", .Text = "TOPO DS VIEW Dxy", .Tag = TopoPointConnectorDS.Result_Dxy}
        Me.TOG_TOPO_DS_VIEW_Dz = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_DS_VIEW_Dz", .Text = "TOPO DS VIEW Dz", .Tag = TopoPointConnectorDS.Result_Dz}
        Me.TOG_TOPO_DS_VIEW_Dx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_DS_VIEW_Dx", .Text = "TOPO DS VIEW Dx", .Tag = TopoPointConnectorDS.Result_Dx}
        Me.TOG_TOPO_DS_VIEW_Dy = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_DS_VIEW_Dy", .Text = "TOPO DS VIEW Dy", .Tag = TopoPointConnectorDS.Result_Dy}
        Me.Separator145 = New Elegant.Ui.Separator() With {.Name = "Separator145"}
        Me.TOG_TOPO_STORE_DS_GRAPHS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TOPO_STORE_DS_GRAPHS", .Text = "TOPO STORE DS GRAPHS"}
        Me.Separator146 = New Elegant.Ui.Separator() With {.Name = "Separator146"}
        Me.BTN_SensorConnect2D_New = New Elegant.Ui.Button() With {.Name = "BTN_SensorConnect2D_New", .Text = "SensorConnect2D New"}
        Me.Separator147 = New Elegant.Ui.Separator() With {.Name = "Separator147"}
        Me.TOG_DS_ForceKaFactorAASHTO = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DS_ForceKaFactorAASHTO", .Text = "DS ForceKaFactorAASHTO"}
        Me.SPLT_BuildingDamageCost = New Elegant.Ui.SplitButton() With {.Name = "SPLT_BuildingDamageCost", .Text = "BuildingDamageCost"}
        Me.PopupMenu84 = New Elegant.Ui.PopupMenu()
        Me.TOG_Damage_Cost_Do_NotPerform = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Damage_Cost_Do_NotPerform", .Text = "Damage Cost Do NotPerform", .Tag = 0}
        Me.Separator148 = New Elegant.Ui.Separator() With {.Name = "Separator148"}
        Me.TOG_Damage_Cost_Perform = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Damage_Cost_Perform", .Text = "Damage Cost Perform", .Tag = 1}
        Me.BTN_DamageCost_selectProfile = New Elegant.Ui.Button() With {.Name = "BTN_DamageCost_selectProfile", .Text = "DamageCost selectProfile"}
        Me.Separator149 = New Elegant.Ui.Separator() With {.Name = "Separator149"}
        Me.BTN_DamageCostCalculateNow = New Elegant.Ui.Button() With {.Name = "BTN_DamageCostCalculateNow", .Text = "DamageCostCalculateNow"}
        Me.Separator150 = New Elegant.Ui.Separator() With {.Name = "Separator150"}
        Me.TOG_BDAMAGE_SHOW_COST_AVERAGE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BDAMAGE_SHOW_COST_AVERAGE", .Text = "BDAMAGE SHOW COST AVERAGE"}
        Me.Separator151 = New Elegant.Ui.Separator() With {.Name = "Separator151"}
        Me.BTN_EXT_Damage_AllStructuresGlobal = New Elegant.Ui.Button() With {.Name = "BTN_EXT_Damage_AllStructuresGlobal", .Text = "EXT Damage AllStructuresGlobal"}
        Me.BTN_EXT_DamageIgnore = New Elegant.Ui.Button() With {.Name = "BTN_EXT_DamageIgnore", .Text = "EXT DamageIgnore"}
        Me.DRP_DAMAGE_COST_CONTOURS = New Elegant.Ui.DropDown() With {.Name = "DRP_DAMAGE_COST_CONTOURS", .Text = "DAMAGE COST CONTOURS"}
        Me.PopupMenu85 = New Elegant.Ui.PopupMenu()
        Me.TOG_DAMAGE_COST_CONTOUR_NONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DAMAGE_COST_CONTOUR_NONE", .Text = "DAMAGE COST CONTOUR NONE", .Tag = BuildingDamageCostAnalysisSettings.ContourResults_None}
        Me.TOG_DAMAGE_COST_CONTOUR_AVERAGE_UNIT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DAMAGE_COST_CONTOUR_AVERAGE_UNIT", .Text = "DAMAGE COST CONTOUR AVERAGE UNIT", .Tag = BuildingDamageCostAnalysisSettings.ContourResults_Cost_Average}
        Me.TOG_DAMAGE_COST_CONTOUR_COST95 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DAMAGE_COST_CONTOUR_COST95", .Text = "DAMAGE COST CONTOUR COST95", .Tag = BuildingDamageCostAnalysisSettings.ContourResults_Cost_95}
        Me.TOG_DAMAGE_COST_CONTOUR_TOTAL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DAMAGE_COST_CONTOUR_TOTAL", .Text = "DAMAGE COST CONTOUR TOTAL", .Tag = BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost}
        Me.TOG_DAMAGE_COST_CONTOUR_TOTAL_95 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DAMAGE_COST_CONTOUR_TOTAL_95", .Text = "DAMAGE COST CONTOUR TOTAL 95", .Tag = BuildingDamageCostAnalysisSettings.ContourResults_Total_Cost_95}
        Me.Separator152BB = New Elegant.Ui.Separator() With {.Name = "Separator152BB"}
        Me.BTN_Extruded_STR_AdjustEL = New Elegant.Ui.Button() With {.Name = "BTN_Extruded_STR_AdjustEL", .Text = "Extruded STR AdjustEL"}
        Me.BTN_TOPO_AdjustWallPer = New Elegant.Ui.Button() With {.Name = "BTN_TOPO_AdjustWallPer", .Text = "TOPO AdjustWallPer"}
        Me.BTN_TopoGraphsDark = New Elegant.Ui.Button() With {.Name = "BTN_TopoGraphsDark", .Text = "TopoGraphsDark"}
        Me.TOG_BDG_MultiThread = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BDG_MultiThread", .Text = "BDG MultiThread"}
        Me.BTN_DGM_COST_CALC = New Elegant.Ui.Button() With {.Name = "BTN_DGM_COST_CALC", .Text = "DGM COST CALC"}
        Me.SPLT_3D_WIZ = New Elegant.Ui.SplitButton() With {.Name = "SPLT_3D_WIZ", .Text = "3D WIZ"}
        Me.PopupMenu86 = New Elegant.Ui.PopupMenu()
        Me.TOG_DRAW_2D_DESIGNSECTION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_2D_DESIGNSECTION", .Text = "DRAW 2D DESIGNSECTION"}
        Me.TOG_TUNNEL_DS_QUICK_GEN = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNEL_DS_QUICK_GEN", .Text = "TUNNEL DS QUICK GEN"}
        Me.Separator152_IMPGL = New Elegant.Ui.Separator() With {.Name = "Separator152_IMPGL"}
        Me.BTN_ImportElevationsGoogle = New Elegant.Ui.Button() With {.Name = "BTN_ImportElevationsGoogle", .Text = "ImportElevationsGoogle"}
        Me.TOG_DrawSubwayAllignment = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawSubwayAllignment", .Text = "DrawSubwayAllignment"}
        Me.BTN_ImportElevOpenStreet = New Elegant.Ui.Button() With {.Name = "BTN_ImportElevOpenStreet", .Text = "ImportElevOpenStreet"}
        Me.BTN_ImportTopo2 = New Elegant.Ui.Button() With {.Name = "BTN_ImportTopo2", .Text = "ImportTopo2"}
        Me.TOG_ShowDTM_Triangulation = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowDTM_Triangulation", .Text = "ShowDTM Triangulation"}
        Me.TOG_DRAW_CROSS_SECTION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_CROSS_SECTION", .Text = "DRAW CROSS SECTION"}
        Me.Separator152CV = New Elegant.Ui.Separator() With {.Name = "Separator152CV"}
        Me.TOG_DrawBoringOnMap = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawBoringOnMap", .Text = "DrawBoringOnMap"}
        Me.TOG_POSITION_BORINGONMAP = New Elegant.Ui.ToggleButton() With {.Name = "TOG_POSITION_BORINGONMAP", .Text = "POSITION BORINGONMAP"}
        Me.TOG_SHOW_3D_DXY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SHOW_3D_DXY", .Text = "SHOW 3D DXY"}
        Me.TOG_DRAW_3D_EMBANKMENT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_3D_EMBANKMENT", .Text = "DRAW 3D EMBANKMENT"}
        Me.Separator153 = New Elegant.Ui.Separator() With {.Name = "Separator153"}
        Me.Separator152 = New Elegant.Ui.Separator() With {.Name = "Separator152"}
        Me.TOG_GEN_DS_FROM_3D_EMBANKMENT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GEN_DS_FROM_3D_EMBANKMENT", .Text = "GEN DS FROM 3D EMBANKMENT"}
        Me.TOG_DAMAGE_COST_CONTOUR_CATEGORY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DAMAGE_COST_CONTOUR_CATEGORY", .Text = "DAMAGE COST CONTOUR CATEGORY", .Tag = BuildingDamageCostAnalysisSettings.ContourResults_DamageCategory}
        Me.TOG_ADD_SUBWAY_STATION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ADD_SUBWAY_STATION", .Text = "ADD SUBWAY STATION"}
        Me.RibbonTab3D = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTab3D", .Text = "3D"}
        Me.RibbonGroupMAP = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupMAP", .Text = "Map and buildings"}
        Me.SPLT_BUILDINGS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_BUILDINGS", .Text = "BUILDINGS"}
        Me.PopupMenu87 = New Elegant.Ui.PopupMenu()
        Me.Separator154E = New Elegant.Ui.Separator() With {.Name = "Separator154E"}
        Me.TOG_DRAW_PROJECT_REGION2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_PROJECT_REGION2", .Text = "DRAW PROJECT REGION2"}
        Me.BTN_ImportBuildingsGoogleMap2 = New Elegant.Ui.Button() With {.Name = "BTN_ImportBuildingsGoogleMap2", .Text = "ImportBuildingsGoogleMap2"}
        Me.BTN_ImportBuildingsAtCurrentLatLong2 = New Elegant.Ui.Button() With {.Name = "BTN_ImportBuildingsAtCurrentLatLong2", .Text = "ImportBuildingsAtCurrentLatLong2"}
        Me.BTN_BLDG_IMPORT_FILE2 = New Elegant.Ui.Button() With {.Name = "BTN_BLDG_IMPORT_FILE2", .Text = "BLDG IMPORT FILE2"}
        Me.BTN_RemoveEXTstruct2 = New Elegant.Ui.Button() With {.Name = "BTN_RemoveEXTstruct2", .Text = "RemoveEXTstruct2"}
        Me.TOG_MOVE_PLAN2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_MOVE_PLAN2", .Text = "MOVE PLAN2"}
        Me.RibbonGroupSUR = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupSUR", .Text = "Import"}
        Me.Separator154 = New Elegant.Ui.Separator() With {.Name = "Separator154"}
        Me.Separator155 = New Elegant.Ui.Separator() With {.Name = "Separator155"}
        Me.RibbonGroup113DSUP = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup113DSUP", .Text = "3D supports"}
        Me.Panel22 = New Elegant.Ui.Panel() With {.Name = "Panel22"}
        Me.BTN_OPTIMIZE_3DFRAME2 = New Elegant.Ui.Button() With {.Name = "BTN_OPTIMIZE_3DFRAME2", .Text = "OPTIMIZE 3DFRAME2"}
        Me.RibbonGroup11 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup11", .Text = "3D view"}
        Me.RibbonGroup3DGEN = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup3DGEN", .Text = "3D frame"}
        Me.SPLT_Images = New Elegant.Ui.SplitButton() With {.Name = "SPLT_Images", .Text = "Images"}
        Me.PopupMenu88 = New Elegant.Ui.PopupMenu()
        Me.BTN_ImgPlan2 = New Elegant.Ui.Button() With {.Name = "BTN_ImgPlan2", .Text = "ImgPlan2"}
        Me.Panel23_3D = New Elegant.Ui.Panel() With {.Name = "Panel23_3D"}
        Me.LAB_SUP_LEV = New Elegant.Ui.Label() With {.Name = "LAB_SUP_LEV", .Text = "SUP LEV"}
        Me.Panel12 = New Elegant.Ui.Panel() With {.Name = "Panel12"}
        Me.RibbonGroup32 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup32", .Text = "Tunnels, utilities and transport"}
        Me.SPLT_MAP = New Elegant.Ui.SplitButton() With {.Name = "SPLT_MAP", .Text = "MAP"}
        Me.PopupMenu89 = New Elegant.Ui.PopupMenu()
        Me.BTN_MAP2 = New Elegant.Ui.ToggleButton() With {.Name = "BTN_MAP2", .Text = "MAP2"}
        Me.BTN_TunnelSettlementAllDS = New Elegant.Ui.Button() With {.Name = "BTN_TunnelSettlementAllDS", .Text = "TunnelSettlementAllDS"}
        Me.Separator139a = New Elegant.Ui.Separator() With {.Name = "Separator139a"}
        Me.TOG_DRAW_UTILITY_QUICK = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_UTILITY_QUICK", .Text = "DRAW UTILITY QUICK"}
        Me.Separator139d = New Elegant.Ui.Separator() With {.Name = "Separator139d"}
        Me.TOG_SHOW_DXY_UTILITIES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SHOW_DXY_UTILITIES", .Text = "SHOW DXY UTILITIES"}
        Me.SplitButton2 = New Elegant.Ui.SplitButton() With {.Name = "SplitButton2", .Text = "Tunnels"}
        Me.PopupMenu90 = New Elegant.Ui.PopupMenu()
        Me.ToggleButton2 = New Elegant.Ui.ToggleButton() With {.Name = "ToggleButton2", .Text = "gleButton2", .Visible = False}
        Me.TOG_UTL_CONTOURS_DZ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UTL_CONTOURS_DZ", .Text = "UTL CONTOURS DZ", .Tag = LineResults3d.Contour_Settlement}
        Me.BTN_tunnelWizard = New Elegant.Ui.Button() With {.Name = "BTN_tunnelWizard", .Text = "tunnelWizard"}
        Me.CBX_SupportLevels = New Elegant.Ui.ComboBox() With {.Name = "CBX_SupportLevels"}
        Me.BTN_TUNNEL_SETTL_3D_OPTS = New Elegant.Ui.Button() With {.Name = "BTN_TUNNEL_SETTL_3D_OPTS", .Text = "TUNNEL SETTL 3D OPTS"}
        Me.BTN_TunnelCostOpts = New Elegant.Ui.Button() With {.Name = "BTN_TunnelCostOpts", .Text = "TunnelCostOpts"}
        Me.BTN_DELETE_ALL_CONNECTIONS = New Elegant.Ui.Button() With {.Name = "BTN_DELETE_ALL_CONNECTIONS", .Text = "DELETE ALL CONNECTIONS"}
        Me.Separator139CC = New Elegant.Ui.Separator() With {.Name = "Separator139CC"}
        Me.TOG_SHOW_3DCOST = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SHOW_3DCOST", .Text = "SHOW 3DCOST"}
        Me.SPLT_CALC_3D = New Elegant.Ui.SplitButton() With {.Name = "SPLT_CALC_3D", .Text = "CALC 3D"}
        Me.PopupMenu91 = New Elegant.Ui.PopupMenu()
        Me.BTN_CALC_3DFRAME = New Elegant.Ui.Button() With {.Name = "BTN_CALC_3DFRAME", .Text = "CALC 3DFRAME"}
        Me.BTN_Calc3D_CostONLY = New Elegant.Ui.Button() With {.Name = "BTN_Calc3D_CostONLY", .Text = "Calc3D CostONLY"}
        Me.BTN_ExamineSTRwithinDIST = New Elegant.Ui.Button() With {.Name = "BTN_ExamineSTRwithinDIST", .Text = "ExamineSTRwithinDIST"}
        Me.SPLT_Wizard2D = New Elegant.Ui.SplitButton() With {.Name = "SPLT_Wizard2D", .Text = "2D Wizard"}
        Me.PopupMenu92 = New Elegant.Ui.PopupMenu()
        Me.BTN_SOE_Wizard = New Elegant.Ui.Button() With {.Name = "BTN_SOE_Wizard", .Text = "SOE Wizard"}
        Me.BTN_BasementWiz = New Elegant.Ui.Button() With {.Name = "BTN_BasementWiz", .Text = "Basement Wizard"}
        Me.BTN_StationWizFull = New Elegant.Ui.Button() With {.Name = "BTN_StationWizFull", .Text = "Station Wizard"}
    End Sub

    Private Sub InitializeComponentPart5()
        Me.Separator139SLB = New Elegant.Ui.Separator() With {.Name = "Separator139SLB"}
        Me.BTN_3D_GEN_SLABS_AT_WALLPER = New Elegant.Ui.Button() With {.Name = "BTN_3D_GEN_SLABS_AT_WALLPER", .Text = "3D Slabs at Wall Perimeter"}
        Me.BTN_3D_GenAllSlabs = New Elegant.Ui.Button() With {.Name = "BTN_3D_GenAllSlabs", .Text = "3D All Slabs"}
        Me.BTN_GenBasementWalls = New Elegant.Ui.Button() With {.Name = "BTN_GenBasementWalls", .Text = "Basement Walls"}
        Me.BTN_Gen_BasementWallsALL = New Elegant.Ui.Button() With {.Name = "BTN_Gen_BasementWallsALL", .Text = "All Basement Walls"}
        Me.TOG_HIDE_EXTRUDED_STRUCTURES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HIDE_EXTRUDED_STRUCTURES", .Text = "Hide Extruded Structures"}
        Me.DRP_FEM_q = New Elegant.Ui.DropDown() With {.Name = "DRP_FEM_q", .Text = "FEM q"}
        Me.PopupMenu93 = New Elegant.Ui.PopupMenu()
        Me.TOG_FEMQ_qx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMQ_qx", .Text = "qx", .Tag = FEM_Plotter.RES_Qx}
        Me.TOG_FEMQ_qy = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMQ_qy", .Text = "qy", .Tag = FEM_Plotter.RES_Qy}
        Me.TOG_FEMQ_absq = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMQ_absq", .Text = "Absolute q", .Tag = FEM_Plotter.RES_Qabs}
        Me.RBTN_Results_CPHI = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_CPHI", .Text = "c-φ"}
        Me.DRP_FEM_sprin = New Elegant.Ui.DropDown() With {.Name = "DRP_FEM_sprin", .Text = "FEM sprin"}
        Me.PopupMenu94 = New Elegant.Ui.PopupMenu()
        Me.TOG_FEMprin_s1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMprin_s1", .Text = "σ1"}
        Me.TOG_FEMprin_s2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMprin_s2", .Text = "σ2"}
        Me.TOG_FEMprin_s3 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMprin_s3", .Text = "σ3"}
        Me.RBTM_Water_UnconfinedFlow = New Elegant.Ui.Button() With {.Name = "RBTM_Water_UnconfinedFlow", .Text = "Unconfined Flow"}
        Me.DRP_FE_SHOW = New Elegant.Ui.DropDown() With {.Name = "DRP_FE_SHOW", .Text = "Show"}
        Me.PopupMenu95 = New Elegant.Ui.PopupMenu()
        Me.TOG_DRAW_FE_ShowEle = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_FE_ShowEle", .Text = "Show Elements"}
        Me.TOG_DRAW_FE_ShowNodes = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_FE_ShowNodes", .Text = "Show Nodes"}
        Me.Separator139BCC = New Elegant.Ui.Separator() With {.Name = "Separator139BCC"}
        Me.TOG_RT_BC_IncludeMsoilRESX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RT_BC_IncludeMsoilRESX", .Text = "Include Soil Moment"}
        Me.TOG_FEM_normu = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_normu", .Text = "Total Displacement", .Tag = FEM_Plotter.RES_abs_DU}
        Me.BTN_SuProfileList = New Elegant.Ui.Button() With {.Name = "BTN_SuProfileList", .Text = "Su Profiles"}
        Me.BTN_SuProfileAssign = New Elegant.Ui.Button() With {.Name = "BTN_SuProfileAssign", .Text = "Assign Su Profile"}
        Me.BTN_STRC_IS800_2007 = New Elegant.Ui.Button() With {.Name = "BTN_STRC_IS800_2007", .Text = "IS 800: 2007 Settings", .Tag = 18}
        Me.Separator139 = New Elegant.Ui.Separator() With {.Name = "Separator139"}
        Me.TOG_UTL_CONTOURS_axialStrain = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UTL_CONTOURS_axialStrain", .Text = "Axial Strain", .Tag = LineResults3d.Contour_AxialStrain}
        Me.TOG_UTL_CONTOURS_ShearStrainV = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UTL_CONTOURS_ShearStrainV", .Text = "Vertical Shear Strain", .Tag = LineResults3d.Contour_ShearStrainVertical}
        Me.TOG_UTL_CONTOURS_ShearStrainH = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UTL_CONTOURS_ShearStrainH", .Text = "Horizontal Shear Strain", .Tag = LineResults3d.Contour_ShearStrainHorizontal}
        Me.TOG_UTL_CONTOURS_ShearStrainCOMB = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UTL_CONTOURS_ShearStrainCOMB", .Text = "Combined Shear Strain", .Tag = LineResults3d.Contour_ShearStrainCombined}
        Me.BTN_DAMAGE_UTIL_ONLY = New Elegant.Ui.Button() With {.Name = "BTN_DAMAGE_UTIL_ONLY", .Text = "Utility Damage Only"}
        Me.TOG_UTL_CONTOURS_DAMAGESCORE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UTL_CONTOURS_DAMAGESCORE", .Text = "Damage Score", .Tag = LineResults3d.Contour_DamageScore}
        Me.SPLT_UTIL_DAMAGE_CLASS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_UTIL_DAMAGE_CLASS", .Text = "UTIL DAMAGE CLASS"}
        Me.PopupMenu96 = New Elegant.Ui.PopupMenu()
        Me.BTN_UTL_PROF_EDIT = New Elegant.Ui.Button() With {.Name = "BTN_UTL_PROF_EDIT", .Text = "UTL PROF EDIT"}
        Me.BTN_UTL_PROF_RESET = New Elegant.Ui.Button() With {.Name = "BTN_UTL_PROF_RESET", .Text = "UTL PROF RESET"}
        Me.BTN_UTL_PROF_ADD_NEW = New Elegant.Ui.Button() With {.Name = "BTN_UTL_PROF_ADD_NEW", .Text = "UTL PROF ADD NEW"}
        Me.BTN_UTL_DMG_DEL = New Elegant.Ui.Button() With {.Name = "BTN_UTL_DMG_DEL", .Text = "UTL DMG DEL"}
        Me.SPLT_UTL_DAMAGE_COST = New Elegant.Ui.SplitButton() With {.Name = "SPLT_UTL_DAMAGE_COST", .Text = "UTL DAMAGE COST"}
        Me.SPLT_TRANSPORTATION = New Elegant.Ui.SplitButton() With {.Name = "SPLT_TRANSPORTATION", .Text = "TRANSPORTATION"}
        Me.PopupMenu97 = New Elegant.Ui.PopupMenu()
        Me.BTN_TransportCalc = New Elegant.Ui.Button() With {.Name = "BTN_TransportCalc", .Text = "TransportCalc"}
        Me.BTN_TrimSurfaceBeyondProject = New Elegant.Ui.Button() With {.Name = "BTN_TrimSurfaceBeyondProject", .Text = "TrimSurfaceBeyondProject"}
        Me.TOG_ADD_3DRAKER = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ADD_3DRAKER", .Text = "ADD 3DRAKER"}
        Me.Separator156cc = New Elegant.Ui.Separator() With {.Name = "Separator156cc"}
        Me.BTN_TrasportServiceLevels = New Elegant.Ui.Button() With {.Name = "BTN_TrasportServiceLevels", .Text = "TrasportServiceLevels"}
        Me.SPLT_PointsOfInterest = New Elegant.Ui.SplitButton() With {.Name = "SPLT_PointsOfInterest", .Text = "PointsOfInterest"}
        Me.PopupMenu98 = New Elegant.Ui.PopupMenu()
        Me.TOG_PointOfInterestAdd = New Elegant.Ui.ToggleButton() With {.Name = "TOG_PointOfInterestAdd", .Text = "PointOfInterestAdd"}
        Me.BTN_PointOfInterestGENAUTO = New Elegant.Ui.Button() With {.Name = "BTN_PointOfInterestGENAUTO", .Text = "PointOfInterestGENAUTO"}
        Me.BTN_PointsOfInterestDelete = New Elegant.Ui.Button() With {.Name = "BTN_PointsOfInterestDelete", .Text = "PointsOfInterestDelete"}
        Me.BTN_RoutingOptions = New Elegant.Ui.Button() With {.Name = "BTN_RoutingOptions", .Text = "RoutingOptions"}
        Me.SeparatorTRV = New Elegant.Ui.Separator() With {.Name = "SeparatorTRV"}
        Me.SPLT_TRANSPORT_RESULTS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_TRANSPORT_RESULTS", .Text = "TRANSPORT RESULTS"}
        Me.PopupMenu99 = New Elegant.Ui.PopupMenu()
        Me.TOG_TRANSPORT_None = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TRANSPORT_None", .Text = "TRANSPORT None", .Tag = 0}
        Me.TOG_TRANSPORT_SERVICELEVEL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TRANSPORT_SERVICELEVEL", .Text = "TRANSPORT SERVICELEVEL", .Tag = 1}
        Me.Separator156 = New Elegant.Ui.Separator() With {.Name = "Separator156"}
        Me.TOG_TRANSPORT_VIEWROUTES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TRANSPORT_VIEWROUTES", .Text = "TRANSPORT VIEWROUTES"}
        Me.TOG_ARCH_ALL_DS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ARCH_ALL_DS", .Text = "ARCH ALL DS"}
        Me.BTN_FEM_DRAWSCALE = New Elegant.Ui.Button() With {.Name = "BTN_FEM_DRAWSCALE", .Text = "FEM DRAWSCALE"}
        Me.Separator157 = New Elegant.Ui.Separator() With {.Name = "Separator157"}
        Me.BTN_WALESEG_RECONNECT = New Elegant.Ui.Button() With {.Name = "BTN_WALESEG_RECONNECT", .Text = "WALESEG RECONNECT"}
        Me.DRP_SETTLVIEW_OPT = New Elegant.Ui.DropDown() With {.Name = "DRP_SETTLVIEW_OPT", .Text = "SETTLVIEW OPT"}
        Me.PopupMenu100 = New Elegant.Ui.PopupMenu()
        Me.TOG_SETTL_3D_NO_PT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SETTL_3D_NO_PT", .Text = "SETTL 3D NO PT", .Tag = 0}
        Me.TOG_SETTL_3D_SHOW_DV = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SETTL_3D_SHOW_DV", .Text = "SETTL 3D SHOW DV", .Tag = 1}
        Me.TOG_MoveMapRef = New Elegant.Ui.ToggleButton() With {.Name = "TOG_MoveMapRef", .Text = "MoveMapRef"}
        Me.BTN_TRASPO_BASIC_CALC = New Elegant.Ui.Button() With {.Name = "BTN_TRASPO_BASIC_CALC", .Text = "TRASPO BASIC CALC"}
        Me.Separator158 = New Elegant.Ui.Separator() With {.Name = "Separator158"}
        Me.BTN_edit_Time_Histories = New Elegant.Ui.Button() With {.Name = "BTN_edit_Time_Histories", .Text = "Edit Time Histories"}
        Me.RibbonGroupPanel_EQ5 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupPanel_EQ5", .Text = "Seismic FEM"}
        Me.BTN_FEM_Seismic_Mode = New Elegant.Ui.DropDown() With {.Name = "BTN_FEM_Seismic_Mode", .Text = "FEM Seismic Mode"}
        Me.PopupMenu101 = New Elegant.Ui.PopupMenu()
        Me.BTN_FEM_SEISMIC_PSEUDOSTATIC = New Elegant.Ui.Button() With {.Name = "BTN_FEM_SEISMIC_PSEUDOSTATIC", .Text = "Pseudostatic"}
        Me.BTN_FEM_SEISMIC_TIMEHISTORY = New Elegant.Ui.Button() With {.Name = "BTN_FEM_SEISMIC_TIMEHISTORY", .Text = "Time History"}
        Me.Ribbon_Dynamic_PostProcess = New Elegant.Ui.RibbonGroup() With {.Name = "Ribbon_Dynamic_PostProcess", .Text = "Dynamic results"}
        Me.CBX_dynamicTimestepView = New Elegant.Ui.ComboBox() With {.Name = "CBX_dynamicTimestepView"}
        Me.BTN_dynamicShowAnalysis = New Elegant.Ui.Button() With {.Name = "BTN_dynamicShowAnalysis", .Text = "Play Analysis"}
        Me.BTN_FEM_THoptions = New Elegant.Ui.Button() With {.Name = "BTN_FEM_THoptions", .Text = "Time History Options"}
        Me.Separator159E = New Elegant.Ui.Separator() With {.Name = "Separator159E"}
        Me.BTN_ImportUtilitiesShapeFile = New Elegant.Ui.Button() With {.Name = "BTN_ImportUtilitiesShapeFile", .Text = "ImportUtilitiesShapeFile"}
        Me.BTN_ImportSubwayLinesShapeFiles = New Elegant.Ui.Button() With {.Name = "BTN_ImportSubwayLinesShapeFiles", .Text = "ImportSubwayLinesShapeFiles"}
        Me.VideoTimerdyn = New System.Windows.Forms.Timer()
        Me.TOG_IgnoreHoopAction = New Elegant.Ui.ToggleButton() With {.Name = "TOG_IgnoreHoopAction", .Text = "Ignore Hoop Action"}
        Me.Separator159 = New Elegant.Ui.Separator() With {.Name = "Separator159"}
        Me.BTN_ImportSoils = New Elegant.Ui.Button() With {.Name = "BTN_ImportSoils", .Text = "ImportSoils"}
        Me.BTN_ExportSoilsBorings = New Elegant.Ui.Button() With {.Name = "BTN_ExportSoilsBorings", .Text = "ExportSoilsBorings"}
        Me.BTN_ImportBuildingsFromDxf = New Elegant.Ui.Button() With {.Name = "BTN_ImportBuildingsFromDxf", .Text = "ImportBuildingsFromDxf"}
        Me.Separator160 = New Elegant.Ui.Separator() With {.Name = "Separator160"}
        Me.TOG_TreatWallAsLagging = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TreatWallAsLagging", .Text = "TreatWallAsLagging"}
        Me.TogDrawSoilReinfOnWall = New Elegant.Ui.ToggleButton() With {.Name = "TogDrawSoilReinfOnWall", .Text = "DrawSoilReinfOnWall"}
        Me.BTN_DriveMSE = New Elegant.Ui.Button() With {.Name = "BTN_DriveMSE", .Text = "DriveMSE"}
        Me.RibbonGroup33MSE = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup33MSE", .Text = "MSE safety factors"}
        Me.TXT_MSE_FS_GEO = New Elegant.Ui.TextBox() With {.Name = "TXT_MSE_FS_GEO"}
        Me.TXT_MSE_PHI_STR = New Elegant.Ui.TextBox() With {.Name = "TXT_MSE_PHI_STR"}
        Me.Separator161GR = New Elegant.Ui.Separator() With {.Name = "Separator161GR"}
        Me.GRP_GRAV_ROT_FS = New Elegant.Ui.DropDown() With {.Name = "GRP_GRAV_ROT_FS", .Text = "GRP GRAV ROT FS"}
        Me.PopupMenu102 = New Elegant.Ui.PopupMenu()
        Me.TOG_GRV_SUP_0 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GRV_SUP_0", .Text = "GRV SUP 0", .Tag = CInt(MSE_WALL_SUP_MOMENTS.NONE)}
        Me.TOG_GRV_SUP_1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GRV_SUP_1", .Text = "GRV SUP 1", .Tag = CInt(MSE_WALL_SUP_MOMENTS.APPLY)}
        Me.TOG_GRV_SUP_2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GRV_SUP_2", .Text = "GRV SUP 2", .Tag = CInt(MSE_WALL_SUP_MOMENTS.K0andKa)}
        Me.DRP_MSE_Sliding = New Elegant.Ui.DropDown() With {.Name = "DRP_MSE_Sliding", .Text = "MSE Sliding"}
        Me.PopupMenu103 = New Elegant.Ui.PopupMenu()
        Me.TOG_MSE_SLIDE_0 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_MSE_SLIDE_0", .Text = "MSE SLIDE 0", .Tag = CInt(MSE_SLIDING_METHOD.FHWA)}
        Me.TOG_MSE_SLIDE_1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_MSE_SLIDE_1", .Text = "MSE SLIDE 1", .Tag = CInt(MSE_SLIDING_METHOD.NCMA)}
        Me.Separator161MSE = New Elegant.Ui.Separator() With {.Name = "Separator161MSE"}
        Me.DRP_MSE_BEARING = New Elegant.Ui.DropDown() With {.Name = "DRP_MSE_BEARING", .Text = "MSE BEARING"}
        Me.PopupMenu104 = New Elegant.Ui.PopupMenu()
        Me.TOG_MSE_BEARING_0 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_MSE_BEARING_0", .Text = "MSE BEARING 0", .Tag = CInt(MSE_BEARING_METHOD.NCMA_LONG)}
        Me.TOG_MSE_BEARING_1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_MSE_BEARING_1", .Text = "MSE BEARING 1", .Tag = CInt(MSE_BEARING_METHOD.NCMA_SHORT)}
        Me.TOG_GRAVITY_AVERAGE_BEARING_STRESS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GRAVITY_AVERAGE_BEARING_STRESS", .Text = "GRAVITY AVERAGE BEARING STRESS"}
        Me.BTN_EXTR_STR_REGEN_WALLS = New Elegant.Ui.Button() With {.Name = "BTN_EXTR_STR_REGEN_WALLS", .Text = "EXTR STR REGEN WALLS"}
        Me.TOG_Draw_PointsOfInterest = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Draw_PointsOfInterest", .Text = "Draw PointsOfInterest"}
        Me.RBTM_RES_D_Coulomb_DAS = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Coulomb_DAS", .Text = "Coulomb Das"}
        Me.RBTM_RES_D_Coulomb_DAS2 = New Elegant.Ui.Button() With {.Name = "RBTM_RES_D_Coulomb_DAS2", .Text = "Coulomb Das"}
        Me.Separator161CC = New Elegant.Ui.Separator() With {.Name = "Separator161CC"}
        Me.BTN_ConsequenceLevel = New Elegant.Ui.Button() With {.Name = "BTN_ConsequenceLevel", .Text = "ConsequenceLevel"}
        Me.DRP_CODES_CAN = New Elegant.Ui.DropDown() With {.Name = "DRP_CODES_CAN", .Text = "Canada"}
        Me.PopupMenu105 = New Elegant.Ui.PopupMenu()
        Me.BTN_LC_CAN_NR24 = New Elegant.Ui.Button() With {.Name = "BTN_LC_CAN_NR24", .Text = "NR24"}
        Me.BTN_LC_CAN_NR24_28_CRANES = New Elegant.Ui.Button() With {.Name = "BTN_LC_CAN_NR24_28_CRANES", .Text = "NR24-28 Cranes"}
        Me.Separator161 = New Elegant.Ui.Separator() With {.Name = "Separator161"}
        Me.BTN_LC_CAN_S16_9_LOW = New Elegant.Ui.Button() With {.Name = "BTN_LC_CAN_S16_9_LOW", .Text = "S16-9 Low"}
        Me.BTN_LC_CAN_S16_9_TYP = New Elegant.Ui.Button() With {.Name = "BTN_LC_CAN_S16_9_TYP", .Text = "S16-9 Typical"}
        Me.BTN_LC_CAN_S16_9_HIGH = New Elegant.Ui.Button() With {.Name = "BTN_LC_CAN_S16_9_HIGH", .Text = "S16-9 High"}
        Me.Separator162 = New Elegant.Ui.Separator() With {.Name = "Separator162"}
        Me.TXT_ViewHeight = New Elegant.Ui.NumericUpDown() With {.Name = "TXT_ViewHeight", .DecimalPlaces = 2}
        Me.RibbonGroup33STC = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup33STC", .Text = "Stone columns and BIM"}
        Me.DRP_DRAW_STONE_COL = New Elegant.Ui.DropDown() With {.Name = "DRP_DRAW_STONE_COL", .Text = "DRAW STONE COL"}
        Me.PopupMenu106 = New Elegant.Ui.PopupMenu()
        Me.TOG_DRAW_STONE_COLUMN = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_STONE_COLUMN", .Text = "DRAW STONE COLUMN"}
        Me.TOG_DRAW_STONE_COLUMN_GROUP = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_STONE_COLUMN_GROUP", .Text = "DRAW STONE COLUMN GROUP"}
        Me.BTN_STONEC_DEL_ALL = New Elegant.Ui.Button() With {.Name = "BTN_STONEC_DEL_ALL", .Text = "STONEC DEL ALL"}
        Me.BTN_WIZ_EMBANKMENT = New Elegant.Ui.Button() With {.Name = "BTN_WIZ_EMBANKMENT", .Text = "Embankment Wizard"}
        Me.BTN_RailwaySpeedProf = New Elegant.Ui.Button() With {.Name = "BTN_RailwaySpeedProf", .Text = "RailwaySpeedProf"}
        Me.BTN_FEM_CALC_RESUME_FROM_LAST = New Elegant.Ui.Button() With {.Name = "BTN_FEM_CALC_RESUME_FROM_LAST", .Text = "FEM CALC RESUME FROM LAST"}
        Me.BTN_EQUATIONS_INCLUDE = New Elegant.Ui.Button() With {.Name = "BTN_EQUATIONS_INCLUDE", .Text = "EQUATIONS INCLUDE"}
        Me.Separator163CD = New Elegant.Ui.Separator() With {.Name = "Separator163CD"}
        Me.BTN_LaunchCadmapper = New Elegant.Ui.Button() With {.Name = "BTN_LaunchCadmapper", .Text = "LaunchCadmapper"}
        Me.TOG_GRAV_HIGH_FS_ROT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GRAV_HIGH_FS_ROT", .Text = "GRAV HIGH FS ROT"}
        Me.BTN_3D_WIZ_CATERPILLAR_SOE = New Elegant.Ui.Button() With {.Name = "BTN_3D_WIZ_CATERPILLAR_SOE", .Text = "3D Caterpillar Wizard"}
        Me.BTN_3D_FEM_VIEW_MODEL = New Elegant.Ui.Button() With {.Name = "BTN_3D_FEM_VIEW_MODEL", .Text = "3D FEM VIEW MODEL"}
        Me.TOG_DRAW_WALL_TO_INSERT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_WALL_TO_INSERT", .Text = "DRAW WALL TO INSERT"}
        Me.BTN_timeDomainResults = New Elegant.Ui.Button() With {.Name = "BTN_timeDomainResults", .Text = "timeDomainResults"}
        Me.Separator163D = New Elegant.Ui.Separator() With {.Name = "Separator163D"}
        Me.BTN_SubwayOperationalSettings = New Elegant.Ui.Button() With {.Name = "BTN_SubwayOperationalSettings", .Text = "SubwayOperationalSettings"}
        Me.BTN_SubwayOperationalAnalyze = New Elegant.Ui.Button() With {.Name = "BTN_SubwayOperationalAnalyze", .Text = "SubwayOperationalAnalyze"}
        Me.Separator163OPP = New Elegant.Ui.Separator() With {.Name = "Separator163OPP"}
        Me.BTN_SubwayOperationalResults = New Elegant.Ui.Button() With {.Name = "BTN_SubwayOperationalResults", .Text = "SubwayOperationalResults"}
        Me.Separator163 = New Elegant.Ui.Separator() With {.Name = "Separator163"}
        Me.Separator164 = New Elegant.Ui.Separator() With {.Name = "Separator164"}
        Me.TOG_SOURCE_POINTS_SHOW = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SOURCE_POINTS_SHOW", .Text = "SOURCE POINTS SHOW"}
        Me.BTN_SubwayOper_ShowNewResults = New Elegant.Ui.Button() With {.Name = "BTN_SubwayOper_ShowNewResults", .Text = "SubwayOper ShowNewResults"}
        Me.BTN_SourcePointsRegen = New Elegant.Ui.Button() With {.Name = "BTN_SourcePointsRegen", .Text = "SourcePointsRegen"}
        Me.BTN_DeleteLeftWall = New Elegant.Ui.Button() With {.Name = "BTN_DeleteLeftWall", .Text = "Delete Left Wall"}
        Me.SPLT_BIM = New Elegant.Ui.SplitButton() With {.Name = "SPLT_BIM", .Text = "BIM"}
        Me.PopupMenu107 = New Elegant.Ui.PopupMenu()
        Me.BTN_ExportBIMfile = New Elegant.Ui.Button() With {.Name = "BTN_ExportBIMfile", .Text = "ExportBIMfile"}
        Me.BTN_TrainTravelAnalysisResults = New Elegant.Ui.Button() With {.Name = "BTN_TrainTravelAnalysisResults", .Text = "TrainTravelAnalysisResults"}
        Me.Separator165CC = New Elegant.Ui.Separator() With {.Name = "Separator165CC"}
        Me.BTN_SEGMENTAL_RING_TEMPLATES = New Elegant.Ui.Button() With {.Name = "BTN_SEGMENTAL_RING_TEMPLATES", .Text = "SEGMENTAL RING TEMPLATES"}
        Me.BTN_SEG_LINING_PANELS = New Elegant.Ui.Button() With {.Name = "BTN_SEG_LINING_PANELS", .Text = "SEG LINING PANELS"}
        Me.TOG_FEM_RESET_DISPLACEMENTS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_RESET_DISPLACEMENTS", .Text = "FEM RESET DISPLACEMENTS"}
        Me.TOG_UseSteelForSecantShear = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UseSteelForSecantShear", .Text = "UseSteelForSecantShear"}
        Me.BTN_TBM_Profiles = New Elegant.Ui.Button() With {.Name = "BTN_TBM_Profiles", .Text = "TBM Profiles"}
        Me.BTN_TunnelGaskets = New Elegant.Ui.Button() With {.Name = "BTN_TunnelGaskets", .Text = "TunnelGaskets"}
        Me.RGB_TunnelsFS = New Elegant.Ui.RibbonGroup() With {.Name = "RGB_TunnelsFS", .Text = "Tunnels"}
        Me.TXT_TBM_ConcretePHI = New Elegant.Ui.TextBox() With {.Name = "TXT_TBM_ConcretePHI"}
        Me.TXT_FS_Panel_hanging = New Elegant.Ui.TextBox() With {.Name = "TXT_FS_Panel_hanging"}
        Me.TXT_FS_GasketTunnel = New Elegant.Ui.TextBox() With {.Name = "TXT_FS_GasketTunnel"}
        Me.SPLT_SUBWAY_OPTIMIZER = New Elegant.Ui.SplitButton() With {.Name = "SPLT_SUBWAY_OPTIMIZER", .Text = "SUBWAY OPTIMIZER"}
        Me.PopupMenu108 = New Elegant.Ui.PopupMenu()
        Me.BTN_SUBWAY_OPT_PERFORM = New Elegant.Ui.Button() With {.Name = "BTN_SUBWAY_OPT_PERFORM", .Text = "SUBWAY OPT PERFORM"}
        Me.Separator1651 = New Elegant.Ui.Separator() With {.Name = "Separator1651"}
        Me.BTN_SUBWAYOPT_GEN_STATIONS_FROM_ROADS = New Elegant.Ui.Button() With {.Name = "BTN_SUBWAYOPT_GEN_STATIONS_FROM_ROADS", .Text = "SUBWAYOPT GEN STATIONS FROM ROADS"}
        Me.TOG_FIT_START_STATION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FIT_START_STATION", .Text = "FIT START STATION"}
        Me.TOG_FIT_STATION_AT_POINT2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FIT_STATION_AT_POINT2", .Text = "FIT STATION AT POINT2"}
        Me.TOG_FIT_END_STATION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FIT_END_STATION", .Text = "FIT END STATION"}
        Me.Separator1652 = New Elegant.Ui.Separator() With {.Name = "Separator1652"}
        Me.TOG_SUBWAY_OPT_DRAW_REGION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SUBWAY_OPT_DRAW_REGION", .Text = "SUBWAY OPT DRAW REGION"}
        Me.TOG_SUBWAY_SEARCH_NO_PASS_REGIONS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SUBWAY_SEARCH_NO_PASS_REGIONS", .Text = "SUBWAY SEARCH NO PASS REGIONS"}
        Me.Separator1653 = New Elegant.Ui.Separator() With {.Name = "Separator1653"}
        Me.TOG_SUBWAYOPT_SHOW_STATIONS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SUBWAYOPT_SHOW_STATIONS", .Text = "SUBWAYOPT SHOW STATIONS"}
        Me.TOG_OPTIMIZE_TUNNEL_LINING = New Elegant.Ui.ToggleButton() With {.Name = "TOG_OPTIMIZE_TUNNEL_LINING", .Text = "OPTIMIZE TUNNEL LINING"}
        Me.DRP_Tunnel2D = New Elegant.Ui.DropDown() With {.Name = "DRP_Tunnel2D", .Text = "Tunnel2D"}
        Me.PopupMenu109 = New Elegant.Ui.PopupMenu()
        Me.TOG_FEM_HideTunnelResults = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM_HideTunnelResults", .Text = "Hide Tunnel Results"}
        Me.TOG_SHOW_TUNNEL_JOINT_STRESSES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SHOW_TUNNEL_JOINT_STRESSES", .Text = "SHOW TUNNEL JOINT STRESSES"}
        Me.TOG_TUNNEL_JOINT_ROTATIONS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNEL_JOINT_ROTATIONS", .Text = "TUNNEL JOINT ROTATIONS"}
        Me.BTN_TunnelDataOpts = New Elegant.Ui.Button() With {.Name = "BTN_TunnelDataOpts", .Text = "TunnelDataOpts"}
        Me.SPLT_TUNNEL_ANALYSIS_OPTS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_TUNNEL_ANALYSIS_OPTS", .Text = "TUNNEL ANALYSIS OPTS"}
        Me.PopupMenu110 = New Elegant.Ui.PopupMenu()
        Me.TOG_TUNNEL_SPRINGS_DO_NOT_RUN = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNEL_SPRINGS_DO_NOT_RUN", .Text = "TUNNEL SPRINGS DO NOT RUN"}
        Me.TOG_MOVE_ROADS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_MOVE_ROADS", .Text = "MOVE ROADS"}
        Me.TOG_HideRoads = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HideRoads", .Text = "HideRoads"}
        Me.BTN_ImportSubwayDXF = New Elegant.Ui.Button() With {.Name = "BTN_ImportSubwayDXF", .Text = "ImportSubwayDXF"}
        Me.BTN_SCODES_BS_97_ACCIDENTAL = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_BS_97_ACCIDENTAL", .Text = "BS 97 Accidental"}
        Me.BTN_SCODES_GEN_BS_EC7 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_BS_EC7", .Text = "BS EC7"}
        Me.BTN_SCODES_GEN_BS_EC7_DA1_AND_ACCIDENTAL = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_BS_EC7_DA1_AND_ACCIDENTAL", .Text = "BS EC7 DA1 and Accidental"}
        Me.TOG_DRAW_FE_MESHZONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_FE_MESHZONE", .Text = "DRAW FE MESHZONE"}
        Me.TOG_TUNNEL_SHOW_VOLUMELOSS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNEL_SHOW_VOLUMELOSS", .Text = "TUNNEL SHOW VOLUMELOSS"}
        Me.TOG_TUNNEL_SHOW_INFLOWS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNEL_SHOW_INFLOWS", .Text = "TUNNEL SHOW INFLOWS"}
        Me.BTN_SCODES_GEN_AASHTO9TH_EXTEND = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_AASHTO9TH_EXTEND", .Text = "AASHTO 9th Extended"}
        Me.BTN_SCODES_PAS8610_2016 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_PAS8610_2016", .Text = "PAS 8610 2016"}
        Me.BTN_SCODES_AREAMA_2019 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_AREAMA_2019", .Text = "AREMA 2019"}
        Me.Separator165 = New Elegant.Ui.Separator() With {.Name = "Separator165"}
        Me.BTN_SoilStatisticalProp = New Elegant.Ui.Button() With {.Name = "BTN_SoilStatisticalProp", .Text = "Statistical Soil Properties"}
        Me.Separator166 = New Elegant.Ui.Separator() With {.Name = "Separator166"}
        Me.TOG_ANALYSIS_STATISTICAL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ANALYSIS_STATISTICAL", .Text = "Statistical Analysis"}
        Me.Separator167CC = New Elegant.Ui.Separator() With {.Name = "Separator167CC"}
        Me.BTN_STAT_SETTINGS = New Elegant.Ui.Button() With {.Name = "BTN_STAT_SETTINGS", .Text = "Statistics Settings"}
        Me.BTN_SCODES_ASCE7_22_LRFD = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_ASCE7_22_LRFD", .Text = "ASCE 7-22 LRFD"}
        Me.Separator167 = New Elegant.Ui.Separator() With {.Name = "Separator167"}
        Me.Separator168FW = New Elegant.Ui.Separator() With {.Name = "Separator168FW"}
        Me.BTN_FloodAnalysisSettings = New Elegant.Ui.Button() With {.Name = "BTN_FloodAnalysisSettings", .Text = "Flood Analysis Settings"}
        Me.TOG_WAVE_ISFLOODING = New Elegant.Ui.ToggleButton() With {.Name = "TOG_WAVE_ISFLOODING", .Text = "Wave Flooding"}
        Me.TOG_FLOW_ISFLOODING = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FLOW_ISFLOODING", .Text = "Flow Flooding"}
        Me.RGROUP_DRAW_AUTO2 = New Elegant.Ui.RibbonGroup() With {.Name = "RGROUP_DRAW_AUTO2", .Text = "Automatic surfaces"}
        Me.RibbonTabPageFEM3D = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPageFEM3D", .Text = "FEM 3D"}
        Me.RibbonGroupFEM3D_OPTS = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupFEM3D_OPTS", .Text = "Model options"}
        Me.RibbonGroup33_FEM_VIEW = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup33_FEM_VIEW", .Text = "View"}
        Me.BTN_VIEW_3D_FEM = New Elegant.Ui.Button() With {.Name = "BTN_VIEW_3D_FEM", .Text = "VIEW 3D FEM"}
        Me.RibbonGroup3D_FEMRES = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup3D_FEMRES", .Text = "Results"}
        Me.Tool_Erase3 = New Elegant.Ui.ToggleButton() With {.Name = "Tool_Erase3", .Text = "Erase3"}
        Me.BTN_TrainSections = New Elegant.Ui.Button() With {.Name = "BTN_TrainSections", .Text = "TrainSections"}
        Me.SPLT_FEM3D_MODEL_OPT = New Elegant.Ui.SplitButton() With {.Name = "SPLT_FEM3D_MODEL_OPT", .Text = "FEM3D MODEL OPT"}
        Me.PopupMenu111 = New Elegant.Ui.PopupMenu()
        Me.BTN_FEM3D_MODEL_OPT = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_MODEL_OPT", .Text = "FEM3D MODEL OPT"}
        Me.SPLT_FEM3D_STAGE_OPTS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_FEM3D_STAGE_OPTS", .Text = "FEM3D STAGE OPTS"}
        Me.PopupMenu112 = New Elegant.Ui.PopupMenu()
        Me.BTN_FEM3D_StageOpts = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_StageOpts", .Text = "FEM3D StageOpts"}
        Me.SPLT_RES_FEM3D_SOIL = New Elegant.Ui.SplitButton() With {.Name = "SPLT_RES_FEM3D_SOIL", .Text = "RES FEM3D SOIL"}
        Me.SPLT_RES_FEM3D_SUPPORTS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_RES_FEM3D_SUPPORTS", .Text = "RES FEM3D SUPPORTS"}
        Me.SplitButton3 = New Elegant.Ui.SplitButton() With {.Name = "SplitButton3", .Text = "SplitButton3", .Visible = False}
        Me.SPLT_RES_FEM3D_WALLS = New Elegant.Ui.SplitButton() With {.Name = "SPLT_RES_FEM3D_WALLS", .Text = "RES FEM3D WALLS"}
        Me.PopupMenu113 = New Elegant.Ui.PopupMenu()
        Me.TOG_RESFEM_SOIL_NONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_NONE", .Text = "RESFEM SOIL NONE", .Tag = -1}
        Me.Separator168 = New Elegant.Ui.Separator() With {.Name = "Separator168"}
        Me.TOG_RESFEM_SOIL_Sxx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_Sxx", .Text = "RESFEM SOIL Sxx", .Tag = 0}
        Me.TOG_RESFEM_SOIL_SYY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_SYY", .Text = "RESFEM SOIL SYY", .Tag = 1}
        Me.TOG_RESFEM_SOIL_SZZ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_SZZ", .Text = "RESFEM SOIL SZZ", .Tag = 2}
        Me.Separator169 = New Elegant.Ui.Separator() With {.Name = "Separator169"}
        Me.TOG_RESFEM_SOIL_txx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_txx", .Text = "RESFEM SOIL txx", .Tag = 3}
        Me.TOG_RESFEM_SOIL_TYY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_TYY", .Text = "RESFEM SOIL TYY", .Tag = 4}
        Me.TOG_RESFEM_SOIL_TYZ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_TYZ", .Text = "RESFEM SOIL TYZ", .Tag = 5}
        Me.Separator170 = New Elegant.Ui.Separator() With {.Name = "Separator170"}
        Me.TOG_RESFEM_SOIL_DX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_DX", .Text = "RESFEM SOIL DX", .Tag = 6}
        Me.TOG_RESFEM_SOIL_DYY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_DYY", .Text = "RESFEM SOIL DYY", .Tag = 7}
        Me.TOG_RESFEM_SOIL_DZZ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_DZZ", .Text = "RESFEM SOIL DZZ", .Tag = 8}
        Me.PopupMenu114 = New Elegant.Ui.PopupMenu()
        Me.TOG_RESFEM3_SUP_NONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_NONE", .Text = "RESFEM3 SUP NONE", .Tag = -1}
        Me.Separator171 = New Elegant.Ui.Separator() With {.Name = "Separator171"}
        Me.TOG_RESFEM3_SUP_AXIAL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_AXIAL", .Text = "RESFEM3 SUP AXIAL", .Tag = 0}
        Me.Separator173 = New Elegant.Ui.Separator() With {.Name = "Separator173"}
        Me.TOG_RESFEM3_SUP_Qy = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_Qy", .Text = "RESFEM3 SUP Qy", .Tag = 1}
        Me.TOG_RESFEM3_SUP_SHEAR_Qz = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_SHEAR_Qz", .Text = "RESFEM3 SUP SHEAR Qz", .Tag = 2}
        Me.Separator172 = New Elegant.Ui.Separator() With {.Name = "Separator172"}
        Me.TOG_RESFEM3_SUP_TORSION = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_TORSION", .Text = "RESFEM3 SUP TORSION", .Tag = 3}
        Me.Separator174 = New Elegant.Ui.Separator() With {.Name = "Separator174"}
        Me.TOG_RESFEM3_SUP_Mxx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_Mxx", .Text = "RESFEM3 SUP Mxx", .Tag = 4}
        Me.TOG_RESFEM3_SUP_Myy = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_Myy", .Text = "RESFEM3 SUP Myy", .Tag = 5}
        Me.Separator175 = New Elegant.Ui.Separator() With {.Name = "Separator175"}
        Me.TOG_RESFEM3_SUP_Uxx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_Uxx", .Text = "RESFEM3 SUP Uxx", .Tag = 6}
        Me.TOG_RESFEM3_SUP_DYY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_DYY", .Text = "RESFEM3 SUP DYY", .Tag = 7}
        Me.TOG_RESFEM3_SUP_DZZ = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_DZZ", .Text = "RESFEM3 SUP DZZ", .Tag = 8}
        Me.Separator176 = New Elegant.Ui.Separator() With {.Name = "Separator176"}
        Me.SPLT_FEM3D_HIDE = New Elegant.Ui.SplitButton() With {.Name = "SPLT_FEM3D_HIDE", .Text = "FEM3D HIDE"}
        Me.PopupMenu115 = New Elegant.Ui.PopupMenu()
        Me.TOG_FEM3D_HIDE_SOIL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_SOIL", .Text = "FEM3D HIDE SOIL"}
        Me.TOG_FEM3D_HIDE_WALLS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_WALLS", .Text = "FEM3D HIDE WALLS"}
        Me.TOG_FEM3D_HideBuildings = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HideBuildings", .Text = "FEM3D HideBuildings"}
        Me.RibbonGroup33FEM3DSL = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup33FEM3DSL", .Text = "Surfaces and soils"}
        Me.SPLT_3D_SURFACES = New Elegant.Ui.SplitButton() With {.Name = "SPLT_3D_SURFACES", .Text = "3D SURFACES"}
        Me.PopupMenu116 = New Elegant.Ui.PopupMenu()
        Me.BTN_EDIT_GROUNDSURFACE = New Elegant.Ui.Button() With {.Name = "BTN_EDIT_GROUNDSURFACE", .Text = "EDIT GROUNDSURFACE"}
        Me.BTN_SURFACE_EXC_EDIT = New Elegant.Ui.Button() With {.Name = "BTN_SURFACE_EXC_EDIT", .Text = "SURFACE EXC EDIT"}
        Me.BTN_FEM3D_WATER = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_WATER", .Text = "FEM3D WATER"}
        Me.SPLT_3D_SOIL = New Elegant.Ui.SplitButton() With {.Name = "SPLT_3D_SOIL", .Text = "3D SOIL"}
        Me.PopupMenu117 = New Elegant.Ui.PopupMenu()
        Me.BTN_FEM3D_SOIL_STRATA_EDIT = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_SOIL_STRATA_EDIT", .Text = "FEM3D SOIL STRATA EDIT"}
        Me.Separator181 = New Elegant.Ui.Separator() With {.Name = "Separator181"}
        Me.TOG_RESFEM3_SUP_rx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_rx", .Text = "RESFEM3 SUP rx", .Tag = 9}
        Me.TOG_RESFEM3_SUP_ry = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_ry", .Text = "RESFEM3 SUP ry", .Tag = 10}
        Me.TOG_RESFEM3_SUP_rz = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SUP_rz", .Text = "RESFEM3 SUP rz", .Tag = 11}
        Me.PopupMenu118 = New Elegant.Ui.PopupMenu()
        Me.TOG_RESFEM3_SHELL_NONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_NONE", .Text = "RESFEM3 SHELL NONE", .Tag = -1}
        Me.Separator177 = New Elegant.Ui.Separator() With {.Name = "Separator177"}
        Me.TOG_RESFEM3_SHELL_s11 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_s11", .Text = "RESFEM3 SHELL s11", .Tag = 0}
        Me.TOG_RESFEM3_SHELL_s22 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_s22", .Text = "RESFEM3 SHELL s22", .Tag = 1}
        Me.TOG_RESFEM3_SHELL_s12 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_s12", .Text = "RESFEM3 SHELL s12", .Tag = 2}
        Me.Separator178 = New Elegant.Ui.Separator() With {.Name = "Separator178"}
        Me.TOG_RESFEM3_SHELL_m11 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_m11", .Text = "RESFEM3 SHELL m11", .Tag = 3}
        Me.TOG_RESFEM3_SHELL_m22 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_m22", .Text = "RESFEM3 SHELL m22", .Tag = 4}
        Me.TOG_RESFEM3_SHELL_m12 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_m12", .Text = "RESFEM3 SHELL m12", .Tag = 5}
        Me.Separator179 = New Elegant.Ui.Separator() With {.Name = "Separator179"}
        Me.TOG_RESFEM3_SHELL_q1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_q1", .Text = "RESFEM3 SHELL q1", .Tag = 6}
        Me.TOG_RESFEM3_SHELL_q2 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_q2", .Text = "RESFEM3 SHELL q2", .Tag = 7}
        Me.Separator180 = New Elegant.Ui.Separator() With {.Name = "Separator180"}
        Me.TOG_RESFEM3_SHELL_ux = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_ux", .Text = "RESFEM3 SHELL ux", .Tag = 8}
        Me.TOG_RESFEM3_SHELL_uy = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_uy", .Text = "RESFEM3 SHELL uy", .Tag = 9}
        Me.TOG_RESFEM3_SHELL_uz = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_uz", .Text = "RESFEM3 SHELL uz", .Tag = 10}
        Me.Separator182 = New Elegant.Ui.Separator() With {.Name = "Separator182"}
        Me.TOG_RESFEM3_SHELL_rx = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_rx", .Text = "RESFEM3 SHELL rx", .Tag = 11}
        Me.TOG_RESFEM3_SHELL_ry = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_ry", .Text = "RESFEM3 SHELL ry", .Tag = 12}
        Me.TOG_RESFEM3_SHELL_rz = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_rz", .Text = "RESFEM3 SHELL rz", .Tag = 13}
        Me.TOG_FEM3D_HIDE_walers = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_walers", .Text = "FEM3D HIDE walers"}
        Me.TOG_FEM3D_HIDE_struts = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_struts", .Text = "FEM3D HIDE struts"}
        Me.RibbonGroup33 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup33", .Text = "Mesh and calculate"}
        Me.BTN_FEM3D_GEN_MESH = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_GEN_MESH", .Text = "FEM3D GEN MESH"}
        Me.SPLT_FEM3D_CALC = New Elegant.Ui.SplitButton() With {.Name = "SPLT_FEM3D_CALC", .Text = "FEM3D CALC"}
        Me.PopupMenu119 = New Elegant.Ui.PopupMenu()
        Me.BTN_FEM3D_CALC = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_CALC", .Text = "FEM3D CALC"}
        Me.BTN_FEM3D_CALC_FROM_LAST = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_CALC_FROM_LAST", .Text = "FEM3D CALC FROM LAST"}
        Me.TOG_FEM3D_SHOW_DEFORMED = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_SHOW_DEFORMED", .Text = "FEM3D SHOW DEFORMED"}
        Me.BTN_LAGGING_ARCHING = New Elegant.Ui.Button() With {.Name = "BTN_LAGGING_ARCHING", .Text = "LAGGING ARCHING"}
        Me.DRP_FEM3D_Undrained = New Elegant.Ui.DropDown() With {.Name = "DRP_FEM3D_Undrained", .Text = "FEM3D Undrained"}
        Me.PopupMenu120 = New Elegant.Ui.PopupMenu()
        Me.TOG_FEM3U_DesignSection = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3U_DesignSection", .Text = "FEM3U DesignSection", .Tag = -1}
        Me.TOG_FEM3U_Drained = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3U_Drained", .Text = "FEM3U Drained", .Tag = 0}
        Me.TOG_FEM3U_UNDRAINED = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3U_UNDRAINED", .Text = "FEM3U UNDRAINED", .Tag = 1}
        Me.TOG_FEM3U_DEFAULT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3U_DEFAULT", .Text = "FEM3U DEFAULT", .Tag = 2}
        Me.SPLT_FEM3D_WAT = New Elegant.Ui.SplitButton() With {.Name = "SPLT_FEM3D_WAT", .Text = "FEM3D WAT"}
        Me.PopupMenu121 = New Elegant.Ui.PopupMenu()
        Me.TOG_FEM3D_HYD = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HYD", .Text = "FEM3D HYD", .Tag = 0}
        Me.TOG_FEM3D_FLOW = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_FLOW", .Text = "FEM3D FLOW", .Tag = 1}
        Me.TOG_FEM3D_HideWaterSurfaces = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HideWaterSurfaces", .Text = "FEM3D HideWaterSurfaces"}
        Me.TOG_FEM3D_HIDE_ANCHORS3D = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_ANCHORS3D", .Text = "FEM3D HIDE ANCHORS3D"}
        Me.TOG_FEM3D_HIDE_SLABS3D = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_SLABS3D", .Text = "FEM3D HIDE SLABS3D"}
        Me.BTN_SCODES_AASHTO9TH_SEPARATEWIND = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_AASHTO9TH_SEPARATEWIND", .Text = "AASHTO 9th Separate Wind"}
        Me.TOG_TUNNELRES_SMOOTH = New Elegant.Ui.ToggleButton() With {.Name = "TOG_TUNNELRES_SMOOTH", .Text = "TUNNELRES SMOOTH"}
        Me.BTN_FEM3D_ADD_STAGE = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_ADD_STAGE", .Text = "FEM3D ADD STAGE"}
        Me.BTN_FEM3D_DELETESTAGE = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_DELETESTAGE", .Text = "FEM3D DELETESTAGE"}
        Me.BTN_FEM3D_InsertStage = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_InsertStage", .Text = "FEM3D InsertStage"}
        Me.TOG_LimitCantileverShear = New Elegant.Ui.ToggleButton() With {.Name = "TOG_LimitCantileverShear", .Text = "LimitCantileverShear"}
        Me.BTN_LimitCantileverShear = New Elegant.Ui.Button() With {.Name = "BTN_LimitCantileverShear", .Text = "LimitCantileverShear"}
        Me.RibbonGroup34UNDO = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup34UNDO", .Text = "Model"}
        Me.CHK_UNDO_DISABLE = New Elegant.Ui.CheckBox() With {.Name = "CHK_UNDO_DISABLE", .Text = "UNDO DISABLE"}
        Me.BTN_FEM3D_SUMMARY = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_SUMMARY", .Text = "FEM3D SUMMARY"}
        Me.BTN_FEM_STAGEALL = New Elegant.Ui.Button() With {.Name = "BTN_FEM_STAGEALL", .Text = "FEM STAGEALL"}
        Me.BTN_3D_WIZ_CATERPILLAR_SOE2 = New Elegant.Ui.Button() With {.Name = "BTN_3D_WIZ_CATERPILLAR_SOE2", .Text = "3D WIZ CATERPILLAR SOE2"}
        Me.TOG_SELECT_SLAB3D_TIEDOWNS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SELECT_SLAB3D_TIEDOWNS", .Text = "SELECT SLAB3D TIEDOWNS"}
        Me.BTN_ADD_TIEDOWNS_SLAB3D = New Elegant.Ui.Button() With {.Name = "BTN_ADD_TIEDOWNS_SLAB3D", .Text = "ADD TIEDOWNS SLAB3D"}
        Me.BTN_ADD_PILES_GROUP_SLAB3D = New Elegant.Ui.Button() With {.Name = "BTN_ADD_PILES_GROUP_SLAB3D", .Text = "ADD PILES GROUP SLAB3D"}
        Me.TOG_FEMadjustWalers = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMadjustWalers", .Text = "FEMadjustWalers"}
        Me.BTN_REFRESH_FEM3D = New Elegant.Ui.Button() With {.Name = "BTN_REFRESH_FEM3D", .Text = "REFRESH FEM3D"}
        Me.DRP_3D_SURCHARGE = New Elegant.Ui.DropDown() With {.Name = "DRP_3D_SURCHARGE", .Text = "3D SURCHARGE"}
    End Sub

    Private Sub InitializeComponentPart6()
        Me.PopupMenu122 = New Elegant.Ui.PopupMenu()
        Me.BTN_3D_ADD_WALL_PERIMETER_SURCHARGES = New Elegant.Ui.Button() With {.Name = "BTN_3D_ADD_WALL_PERIMETER_SURCHARGES", .Text = "3D ADD WALL PERIMETER SURCHARGES"}
        Me.TOG_FEM3D_HIDE_LOADS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_LOADS", .Text = "FEM3D HIDE LOADS"}
        Me.TOG_FEM3D_HIDE_FOUNDATIONS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_FOUNDATIONS", .Text = "FEM3D HIDE FOUNDATIONS"}
        Me.TOG_FEM3D_HIDE_TUNNELS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_TUNNELS", .Text = "FEM3D HIDE TUNNELS"}
        Me.TOG_FEM3D_HIDE_BOLTS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_BOLTS", .Text = "FEM3D HIDE BOLTS"}
        Me.TOG_FEM3D_VIEWMAXSCALES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_VIEWMAXSCALES", .Text = "FEM3D VIEWMAXSCALES"}
        Me.TOG_DRAW_STRUT_SPLAY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_STRUT_SPLAY", .Text = "DRAW STRUT SPLAY"}
        Me.BTN_REMOVE_DUPLICATE_STR = New Elegant.Ui.Button() With {.Name = "BTN_REMOVE_DUPLICATE_STR", .Text = "REMOVE DUPLICATE STR"}
        Me.BTN_REGEN_WALLPERIMETER_ELEV = New Elegant.Ui.Button() With {.Name = "BTN_REGEN_WALLPERIMETER_ELEV", .Text = "REGEN WALLPERIMETER ELEV"}
        Me.BTN_Anchors3DIntersect = New Elegant.Ui.Button() With {.Name = "BTN_Anchors3DIntersect", .Text = "Anchors3DIntersect"}
        Me.Separator183cc = New Elegant.Ui.Separator() With {.Name = "Separator183cc"}
        Me.BTN_Anchor3DIntersectionRep = New Elegant.Ui.Button() With {.Name = "BTN_Anchor3DIntersectionRep", .Text = "Anchor3DIntersectionRep"}
        Me.TOG_ANCHOR3D_SHOW_INTERSECTED = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ANCHOR3D_SHOW_INTERSECTED", .Text = "ANCHOR3D SHOW INTERSECTED"}
        Me.TOG_ShowIntersectionCones = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowIntersectionCones", .Text = "ShowIntersectionCones"}
        Me.DRP_Anchor3D_QUICK = New Elegant.Ui.DropDown() With {.Name = "DRP_Anchor3D_QUICK", .Text = "Anchor3D QUICK"}
        Me.PopupMenu123 = New Elegant.Ui.PopupMenu()
        Me.Separator183AAA = New Elegant.Ui.Separator() With {.Name = "Separator183AAA"}
        Me.BTN_ANCH3D_SetAngles = New Elegant.Ui.Button() With {.Name = "BTN_ANCH3D_SetAngles", .Text = "ANCH3D SetAngles"}
        Me.BTN_ANCH3D_SetAngles_CurrentLevel = New Elegant.Ui.Button() With {.Name = "BTN_ANCH3D_SetAngles_CurrentLevel", .Text = "ANCH3D SetAngles CurrentLevel"}
        Me.Separator183AABB = New Elegant.Ui.Separator() With {.Name = "Separator183AABB"}
        Me.BTN_ANCH3D_TO_ROCK_ALL = New Elegant.Ui.Button() With {.Name = "BTN_ANCH3D_TO_ROCK_ALL", .Text = "ANCH3D TO ROCK ALL"}
        Me.Separator183f = New Elegant.Ui.Separator() With {.Name = "Separator183f"}
        Me.BTN_DeleteAnchorsAboveWalls = New Elegant.Ui.Button() With {.Name = "BTN_DeleteAnchorsAboveWalls", .Text = "DeleteAnchorsAboveWalls"}
        Me.BTN_MoveTopAnchorRows = New Elegant.Ui.Button() With {.Name = "BTN_MoveTopAnchorRows", .Text = "MoveTopAnchorRows"}
        Me.Separator183NC = New Elegant.Ui.Separator() With {.Name = "Separator183NC"}
        Me.BTN_3D_NODES_MERGE_DELETE = New Elegant.Ui.Button() With {.Name = "BTN_3D_NODES_MERGE_DELETE", .Text = "3D NODES MERGE DELETE"}
        Me.DRP_HK_CODES = New Elegant.Ui.DropDown() With {.Name = "DRP_HK_CODES", .Text = "Hong Kong"}
        Me.PopupMenu124 = New Elegant.Ui.PopupMenu()
        Me.BTN_HK_2020_GFM = New Elegant.Ui.Button() With {.Name = "BTN_HK_2020_GFM", .Text = "HK 2020 GFM"}
        Me.BTN_HK_2020_PFM = New Elegant.Ui.Button() With {.Name = "BTN_HK_2020_PFM", .Text = "HK 2020 PFM"}
        Me.Separator183PB = New Elegant.Ui.Separator() With {.Name = "Separator183PB"}
        Me.TOG_PILE_ABUT_MODE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_PILE_ABUT_MODE", .Text = "Pile Abutment Mode"}
        Me.DRP_RES_WATER3D = New Elegant.Ui.DropDown() With {.Name = "DRP_RES_WATER3D", .Text = "RES WATER3D"}
        Me.PopupMenu125 = New Elegant.Ui.PopupMenu()
        Me.TOG_RESFEM3_U_PressuresSteady = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_U_PressuresSteady", .Text = "RESFEM3 U PressuresSteady", .Tag = 9}
        Me.TOG_RESFEM3_U_NoRES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_U_NoRES", .Text = "RESFEM3 U NoRES", .Tag = -1}
        Me.TOG_RESFEM3_U_Excess = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_U_Excess", .Text = "RESFEM3 U Excess", .Tag = 10}
        Me.TOG_RESFEM3_U_Waterflow = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_U_Waterflow", .Text = "RESFEM3 U Waterflow", .Tag = 11}
        Me.TOG_RESFEM3_U_FlowX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_U_FlowX", .Text = "RESFEM3 U FlowX", .Tag = 12}
        Me.TOG_RESFEM3_FlowY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_FlowY", .Text = "RESFEM3 FlowY"}
        Me.TOG_RESFEM3_U_TotalHead = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_U_TotalHead", .Text = "RESFEM3 U TotalHead", .Tag = 14}
        Me.SPLT_GIF_GENERATOR = New Elegant.Ui.SplitButton() With {.Name = "SPLT_GIF_GENERATOR", .Text = "GIF GENERATOR"}
        Me.PopupMenu126 = New Elegant.Ui.PopupMenu()
        Me.BTN_GIF_EXPORT = New Elegant.Ui.Button() With {.Name = "BTN_GIF_EXPORT", .Text = "GIF EXPORT"}
        Me.BTN_GIF_ExportMultDS = New Elegant.Ui.Button() With {.Name = "BTN_GIF_ExportMultDS", .Text = "GIF ExportMultDS"}
        Me.DRP_FEM3D_GIF = New Elegant.Ui.DropDown() With {.Name = "DRP_FEM3D_GIF", .Text = "FEM3D GIF"}
        Me.PopupMenu127 = New Elegant.Ui.PopupMenu()
        Me.BTN_FEM3D_ExportGIF = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_ExportGIF", .Text = "FEM3D ExportGIF"}
        Me.BTN_FEM3D_GIF_LAST_CLEAR = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_GIF_LAST_CLEAR", .Text = "FEM3D GIF LAST CLEAR"}
        Me.DRP_FEM3D_soilcutsection = New Elegant.Ui.DropDown() With {.Name = "DRP_FEM3D_soilcutsection", .Text = "FEM3D soilcutsection"}
        Me.PopupMenu128 = New Elegant.Ui.PopupMenu()
        Me.Separator183 = New Elegant.Ui.Separator() With {.Name = "Separator183"}
        Me.BTN_GEN_FEM3D_2D_SECTION = New Elegant.Ui.Button() With {.Name = "BTN_GEN_FEM3D_2D_SECTION", .Text = "GEN FEM3D 2D SECTION"}
        Me.TOG_FEM3D_Hide2Dsections = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_Hide2Dsections", .Text = "FEM3D Hide2Dsections"}
        Me.Separator184 = New Elegant.Ui.Separator() With {.Name = "Separator184"}
        Me.BTN_FEM3D_LineViewItems = New Elegant.Ui.Button() With {.Name = "BTN_FEM3D_LineViewItems", .Text = "FEM3D LineViewItems"}
        Me.TOG_FEM3D_LinesVisible = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_LinesVisible", .Text = "FEM3D LinesVisible"}
        Me.Separator186 = New Elegant.Ui.Separator() With {.Name = "Separator186"}
        Me.TOG_FEM3D_DIS_EXTRUDE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_DIS_EXTRUDE", .Text = "FEM3D DIS EXTRUDE"}
        Me.CNTM_R3D_Act_FromThisStage = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R3D_Act_FromThisStage", .Text = "R3D Act FromThisStage"}
        Me.CNTM_R3D_DeactUpToStage = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CNTM_R3D_DeactUpToStage", .Text = "R3D DeactUpToStage"}
        Me.TOG_HDD_STR_INSTALL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_STR_INSTALL", .Text = "HDD STR INSTALL"}
        Me.TOG_HDD_STR_OPER = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_STR_OPER", .Text = "HDD STR OPER"}
        Me.TOG_HDD_RES_AxialOper = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_RES_AxialOper", .Text = "HDD RES AxialOper"}
        Me.Separator188_A = New Elegant.Ui.Separator() With {.Name = "Separator188_A"}
        Me.TOG_HDD_RES_Pallow = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_RES_Pallow", .Text = "HDD RES Pallow"}
        Me.Separator188 = New Elegant.Ui.Separator() With {.Name = "Separator188"}
        Me.DRP_DRAW_3D_ELEMENTS = New Elegant.Ui.DropDown() With {.Name = "DRP_DRAW_3D_ELEMENTS", .Text = "DRAW 3D ELEMENTS"}
        Me.PopupMenu134 = New Elegant.Ui.PopupMenu()
        Me.TOG_DRAW_3D_PINPILE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_3D_PINPILE", .Text = "DRAW 3D PINPILE"}
        Me.Separator189BB = New Elegant.Ui.Separator() With {.Name = "Separator189BB"}
        Me.BTN_DELETE_ALL_BRACKETS = New Elegant.Ui.Button() With {.Name = "BTN_DELETE_ALL_BRACKETS", .Text = "DELETE ALL BRACKETS"}
        Me.BTN_BRACKETS_GEN_THIS_LEVEL = New Elegant.Ui.Button() With {.Name = "BTN_BRACKETS_GEN_THIS_LEVEL", .Text = "BRACKETS GEN THIS LEVEL"}
        Me.BTN_BRACKETS_REGEN_ALL = New Elegant.Ui.Button() With {.Name = "BTN_BRACKETS_REGEN_ALL", .Text = "BRACKETS REGEN ALL"}
        Me.Separator1893 = New Elegant.Ui.Separator() With {.Name = "Separator1893"}
        Me.BTN_SHOW_3D_SUMMARY = New Elegant.Ui.Button() With {.Name = "BTN_SHOW_3D_SUMMARY", .Text = "SHOW 3D SUMMARY"}
        Me.Separator189CC = New Elegant.Ui.Separator() With {.Name = "Separator189CC"}
        Me.BTN_COLUMNS_QUICK_GEN = New Elegant.Ui.Button() With {.Name = "BTN_COLUMNS_QUICK_GEN", .Text = "COLUMNS QUICK GEN"}
        Me.Separator189 = New Elegant.Ui.Separator() With {.Name = "Separator189"}
        Me.TOG_GEN_DECK_BEAMS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GEN_DECK_BEAMS", .Text = "GEN DECK BEAMS"}
        Me.TimerGettingStarted = New System.Windows.Forms.Timer()
        Me.DRP_SCODES_CALTRANS = New Elegant.Ui.DropDown() With {.Name = "DRP_SCODES_CALTRANS", .Text = "CALTRANS"}
        Me.PopupMenu135 = New Elegant.Ui.PopupMenu()
        Me.BTN_SCODES_GEN_CALTRANS_12b = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_CALTRANS_12b", .Text = "CALTRANS 12b"}
        Me.BTN_SCODES_GEN_CALTRANS_12_MOD_B = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_CALTRANS_12_MOD_B", .Text = "CALTRANS 12 Mod B"}
        Me.BTN_CALTRANS_2019_8TH = New Elegant.Ui.Button() With {.Name = "BTN_CALTRANS_2019_8TH", .Text = "CALTRANS 2019 8th"}
        Me.BTN_CALTRANS_2019_8TH_ABUTMENTS = New Elegant.Ui.Button() With {.Name = "BTN_CALTRANS_2019_8TH_ABUTMENTS", .Text = "CALTRANS 2019 8th Abutments"}
        Me.Separator190 = New Elegant.Ui.Separator() With {.Name = "Separator190"}
        Me.TOG_UseAxialFSgeotechForOpt = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UseAxialFSgeotechForOpt", .Text = "Use Axial Geotechnical FS"}
        Me.TOG_FS_HYD_WalLEmbed = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FS_HYD_WalLEmbed", .Text = "Hydraulic FS Wall Embedment"}
        Me.BTN_FS_ROT_ADVANCED = New Elegant.Ui.Button() With {.Name = "BTN_FS_ROT_ADVANCED", .Text = "Rotation FS Options"}
        Me.BTN_INCL_PASS_FITTED_FROM_OTHER_DS = New Elegant.Ui.Button() With {.Name = "BTN_INCL_PASS_FITTED_FROM_OTHER_DS", .Text = "Include Passive from Other Section"}
        Me.TimerMutliThread = New System.Windows.Forms.Timer()
        Me.PopupMenu136 = New Elegant.Ui.PopupMenu()
        Me.DRP_CAP_PLAN_REACT = New Elegant.Ui.DropDown() With {.Name = "DRP_CAP_PLAN_REACT", .Text = "CAP PLAN REACT"}
        Me.PopupMenu137 = New Elegant.Ui.PopupMenu()
        Me.TOG_CAP_PILE_R_NotVisib = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CAP_PILE_R_NotVisib", .Text = "CAP PILE R NotVisib", .Tag = 0}
        Me.TOG_CAP_PILE_R_Total = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CAP_PILE_R_Total", .Text = "CAP PILE R Total", .Tag = 1}
        Me.TOG_CAP_PILE_R_XY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CAP_PILE_R_XY", .Text = "CAP PILE R XY", .Tag = 2}
        Me.TOG_CAP_PILE_R_X = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CAP_PILE_R_X", .Text = "CAP PILE R X", .Tag = 3}
        Me.TOG_CAP_PILE_R_Y = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CAP_PILE_R_Y", .Text = "CAP PILE R Y", .Tag = 4}
        Me.TOG_CAP_PILE_R_LocalXY = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CAP_PILE_R_LocalXY", .Text = "CAP PILE R LocalXY", .Tag = 5}
        Me.TOG_ShowPileXDirection = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowPileXDirection", .Text = "ShowPileXDirection"}
        Me.TOG_CAP_PILE_R_Z = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CAP_PILE_R_Z", .Text = "CAP PILE R Z", .Tag = 6}
        Me.BTN_EditStrutPressLevels3D = New Elegant.Ui.Button() With {.Name = "BTN_EditStrutPressLevels3D", .Text = "EditStrutPressLevels3D"}
        Me.BTN_WIZ_BREAKWATER = New Elegant.Ui.Button() With {.Name = "BTN_WIZ_BREAKWATER", .Text = "Breakwater Wizard"}
        Me.BTN_ImportBoringsAI = New Elegant.Ui.Button() With {.Name = "BTN_ImportBoringsAI", .Text = "ImportBoringsAI"}
        Me.ButtonGroupBEFStability = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroupBEFStability"}
        Me.SeparatorAnalysis = New Elegant.Ui.Separator() With {.Name = "SeparatorAnalysis"}
        Me.ButtonGroupMeshDeltaValue = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroupMeshDeltaValue"}
        Me.DropDown1 = New Elegant.Ui.DropDown() With {.Name = "DropDown1", .Text = "Save As"}
        Me.ApplicationMenuRightPanePopupMenu1 = New Elegant.Ui.ApplicationMenuRightPanePopupMenu()
        Me.ButtonSaveAs_ = New Elegant.Ui.Button() With {.Name = "ButtonSaveAs_", .Text = "Save As"}
        Me.SaveAsVersion2007_ = New Elegant.Ui.Button() With {.Name = "SaveAsVersion2007_", .Text = "Save As Version 2007"}
        Me.SaveAsVersion2006_ = New Elegant.Ui.Button() With {.Name = "SaveAsVersion2006_", .Text = "Save As Version 2006"}
        Me.ScreenTip1 = New Elegant.Ui.ScreenTip()
        Me.RibbonGroup2 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup2", .Text = "More results"}
        Me.BTN_ShowTransparent = New Elegant.Ui.ToggleButton() With {.Name = "BTN_ShowTransparent", .Text = "Show Transparent"}
        Me.RBTN_SCODES_EDIT = New Elegant.Ui.SplitButton() With {.Name = "RBTN_SCODES_EDIT", .Text = "Edit Soil Codes"}
        Me.Panel3 = New Elegant.Ui.Panel() With {.Name = "Panel3"}
        Me.Panel5 = New Elegant.Ui.Panel() With {.Name = "Panel5"}
        Me.RBTN_Results_GlobalEnv = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_GlobalEnv", .Text = "Global Envelope"}
        Me.RBTN_Results_STR = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_STR", .Text = "Structural"}
        Me.RBTN_Results_WaterNet = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_WaterNet", .Text = "Water Net"}
        Me.RBTN_Results_Wlineload = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Wlineload", .Text = "Wall Line Loads"}
        Me.SectionImages = New System.Windows.Forms.ImageList()
        Me.RibbonGroupDiagrams = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroupDiagrams", .Text = "Diagrams"}
        Me.MNU_DIS_M_Gradient = New Elegant.Ui.Button() With {.Name = "MNU_DIS_M_Gradient", .Text = "Gradient"}
        Me.Panel9 = New System.Windows.Forms.Panel() With {.Name = "Panel9", .Location = New System.Drawing.Point(3, 3)}
        Me.Separator13 = New Elegant.Ui.Separator() With {.Name = "Separator13"}
        Me.Separator14 = New Elegant.Ui.Separator() With {.Name = "Separator14"}
        Me.RBTM_CONC_ITA2000_ULT = New Elegant.Ui.Button() With {.Name = "RBTM_CONC_ITA2000_ULT", .Text = "Italia 2000 - Service"}
        Me.RBTM_CONC_ITA2000_ALL = New Elegant.Ui.Button() With {.Name = "RBTM_CONC_ITA2000_ALL", .Text = "Italia 2000 - Strength"}
        Me.RibbonGroup3 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup3", .Text = "Ratios"}
        Me.TOG_RAT_COMB = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RAT_COMB", .Text = "Combined Ratio"}
        Me.TOG_RAT_Moment = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RAT_Moment", .Text = "Moment Ratio"}
        Me.TOG_RAT_Shear = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RAT_Shear", .Text = "Shear Ratio"}
        Me.ContextMenuExtenderProvider1 = New Elegant.Ui.ContextMenuExtenderProvider()
        Me.PopupMenu30 = New Elegant.Ui.PopupMenu()
        Me.BTN_REP_Options = New Elegant.Ui.Button() With {.Name = "BTN_REP_Options", .Text = "Report Options"}
        Me.BTN_REP_PrintSummary = New Elegant.Ui.Button() With {.Name = "BTN_REP_PrintSummary", .Text = "Print Summary"}
        Me.SPLT_Settlements = New Elegant.Ui.SplitButton() With {.Name = "SPLT_Settlements", .Text = "Settlements"}
        Me.PopupMenu55 = New Elegant.Ui.PopupMenu()
        Me.BTN_PerformBatchTestingWithSave = New Elegant.Ui.Button() With {.Name = "BTN_PerformBatchTestingWithSave", .Text = "PerformBatchTestingWithSave"}
        Me.BTN_BatchForm = New Elegant.Ui.Button() With {.Name = "BTN_BatchForm", .Text = "BatchForm"}
        Me.TOG_Zoom1to1 = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Zoom1to1", .Text = "Zoom 1:1"}
        Me.TOG_SLP_ANAL_BISHOP = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SLP_ANAL_BISHOP", .Text = "Bishop"}
        Me.Separator67 = New Elegant.Ui.Separator() With {.Name = "Separator67"}
        Me.Separator68 = New Elegant.Ui.Separator() With {.Name = "Separator68"}
        Me.BTN_STRC_EUR_ALLOW = New Elegant.Ui.Button() With {.Name = "BTN_STRC_EUR_ALLOW", .Text = "Eurocode Allowable Settings", .Tag = 5}
        Me.BTN_SCODES_GEN_EUR_DA1 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_EUR_DA1", .Text = "EC7 DA1"}
        Me.Separator69 = New Elegant.Ui.Separator() With {.Name = "Separator69"}
        Me.Separator70 = New Elegant.Ui.Separator() With {.Name = "Separator70"}
        Me.RibbonGroup_PileSettings = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup_PileSettings", .Text = "Piles and nails"}
        Me.BTN_PileSettings = New Elegant.Ui.Button() With {.Name = "BTN_PileSettings", .Text = "Pile Settings"}
        Me.Separator72 = New Elegant.Ui.Separator() With {.Name = "Separator72"}
        Me.LAB_SoilNailTestQskin = New Elegant.Ui.Label() With {.Name = "LAB_SoilNailTestQskin", .Text = "Soil nails"}
        Me.ButtonGroupSlopeNailsQ = New Elegant.Ui.ButtonGroup() With {.Name = "ButtonGroupSlopeNailsQ"}
        Me.Panel10 = New Elegant.Ui.Panel() With {.Name = "Panel10"}
        Me.Group_UserGraphs = New Elegant.Ui.RibbonGroup() With {.Name = "Group_UserGraphs", .Text = "User graphs"}
        Me.BTN_UserGraphs = New Elegant.Ui.Button() With {.Name = "BTN_UserGraphs", .Text = "User Graphs"}
        Me.RBTM_STR_Standard_3 = New Elegant.Ui.Button() With {.Name = "RBTM_STR_Standard_3", .Text = "UB System"}
        Me.Separator73 = New Elegant.Ui.Separator() With {.Name = "Separator73"}
        Me.TOG_SLP_RadiiWallBottom = New Elegant.Ui.Button() With {.Name = "TOG_SLP_RadiiWallBottom", .Text = "Radii to Wall Bottom"}
        Me.RibbonGroup27 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup27", .Text = "Support options"}
        Me.DRP_Supports = New Elegant.Ui.DropDown() With {.Name = "DRP_Supports", .Text = "Supports"}
        Me.PopupMenu56 = New Elegant.Ui.PopupMenu()
        Me.Separator43 = New Elegant.Ui.Separator() With {.Name = "Separator43"}
        Me.RibbonGroup31 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup31", .Text = "Assistant"}
        Me.DRP_Loads = New Elegant.Ui.DropDown() With {.Name = "DRP_Loads", .Text = "Loads", .Visible = False}
        Me.PopupMenu57 = New Elegant.Ui.PopupMenu()
        Me.TOG_PILERES_LOCAL_REACT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_PILERES_LOCAL_REACT", .Text = "PILERES LOCAL REACT"}
        Me.Separator191 = New Elegant.Ui.Separator() With {.Name = "Separator191"}
        Me.Separator192 = New Elegant.Ui.Separator() With {.Name = "Separator192"}
        Me.DRP_SCODES_USACE = New Elegant.Ui.DropDown() With {.Name = "DRP_SCODES_USACE", .Text = "USACE"}
        Me.PopupMenu138 = New Elegant.Ui.PopupMenu()
        Me.BTN_SCODE_USACE_EM1110_2_2104_TableE1 = New Elegant.Ui.Button() With {.Name = "BTN_SCODE_USACE_EM1110_2_2104_TableE1", .Text = "EM 1110-2-2104 Table E1"}
        Me.BTN_SCODE_USACE_EM1110_2_2104_TableE2 = New Elegant.Ui.Button() With {.Name = "BTN_SCODE_USACE_EM1110_2_2104_TableE2", .Text = "EM 1110-2-2104 Table E2"}
        Me.BTN_SCODE_USACE_EM1110_2_2104_TableE3 = New Elegant.Ui.Button() With {.Name = "BTN_SCODE_USACE_EM1110_2_2104_TableE3", .Text = "EM 1110-2-2104 Table E3"}
        Me.SPLT_AI_CHAT = New Elegant.Ui.SplitButton() With {.Name = "SPLT_AI_CHAT", .Text = "AI CHAT"}
        Me.PopupMenu139 = New Elegant.Ui.PopupMenu()
        Me.TOG_AI_CHAT_DO_NOT_START = New Elegant.Ui.ToggleButton() With {.Name = "TOG_AI_CHAT_DO_NOT_START", .Text = "AI CHAT DO NOT START"}
        Me.BTN_START_WIZ = New Elegant.Ui.Button() With {.Name = "BTN_START_WIZ", .Text = "START WIZ"}
        Me.BTN_AI_GenerateProblemCases = New Elegant.Ui.Button() With {.Name = "BTN_AI_GenerateProblemCases", .Text = "AI GenerateProblemCases"}
        Me.Separator193 = New Elegant.Ui.Separator() With {.Name = "Separator193"}
        Me.SPLT_CN_LoadCombs = New Elegant.Ui.SplitButton() With {.Name = "SPLT_CN_LoadCombs", .Text = "China"}
        Me.PopupMenu140 = New Elegant.Ui.PopupMenu()
        Me.BTN_SCODES_GEN_CN3_2 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_CN3_2", .Text = "China Grade 3"}
        Me.BTN_SCODES_GEN_CN2_2 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_CN2_2", .Text = "China Grade 2"}
        Me.BTN_SCODES_GEN_CN1_2 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_GEN_CN1_2", .Text = "China Grade 1"}
        Me.BTN_SCODES_SWEDEN_EC7_1997 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_SWEDEN_EC7_1997", .Text = "Sweden EC7 1997"}
        Me.SPLT_CALIBRATION_AI = New Elegant.Ui.SplitButton() With {.Name = "SPLT_CALIBRATION_AI", .Text = "CALIBRATION AI"}
        Me.PopupMenu141 = New Elegant.Ui.PopupMenu()
        Me.BTN_CalibrationAnalysis = New Elegant.Ui.Button() With {.Name = "BTN_CalibrationAnalysis", .Text = "CalibrationAnalysis"}
        Me.btn_getstartedWiz2 = New Elegant.Ui.Button() With {.Name = "btn_getstartedWiz2", .Text = "getstartedWiz2"}
        Me.BTN_ExampleVideos = New Elegant.Ui.Button() With {.Name = "BTN_ExampleVideos", .Text = "ExampleVideos"}
        Me.BTN_TrainingVideos = New Elegant.Ui.Button() With {.Name = "BTN_TrainingVideos", .Text = "TrainingVideos"}
        Me.RibbonGroup34W = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup34W", .Text = "Reports"}
        Me.BTN_Workshops = New Elegant.Ui.Button() With {.Name = "BTN_Workshops", .Text = "Workshops"}
        Me.Separator194_UNSAT = New Elegant.Ui.Separator() With {.Name = "Separator194_UNSAT"}
        Me.BTN_UnsatOptions = New Elegant.Ui.Button() With {.Name = "BTN_UnsatOptions", .Text = "Unsaturated Options"}
        Me.Separator194T = New Elegant.Ui.Separator() With {.Name = "Separator194T"}
        Me.BTN_TransientParameters = New Elegant.Ui.Button() With {.Name = "BTN_TransientParameters", .Text = "Transient Parameters"}
        Me.BTN_FEM_3D_Prestress = New Elegant.Ui.Button() With {.Name = "BTN_FEM_3D_Prestress", .Text = "FEM 3D Prestress"}
        Me.BTN_REP_Print_Current = New Elegant.Ui.Button() With {.Name = "BTN_REP_Print_Current", .Text = "Print Current"}
        Me.BTN_REP_Print_AllDS = New Elegant.Ui.Button() With {.Name = "BTN_REP_Print_AllDS", .Text = "Print All Sections"}
        Me.BTN_REP_Print_DSreportALL = New Elegant.Ui.Button() With {.Name = "BTN_REP_Print_DSreportALL", .Text = "All Section Reports"}
        Me.BTN_REP_Print_DSreport = New Elegant.Ui.Button() With {.Name = "BTN_REP_Print_DSreport", .Text = "Section Report"}
        Me.BTN_REP_Print_QuickSummary = New Elegant.Ui.Button() With {.Name = "BTN_REP_Print_QuickSummary", .Text = "Quick Summary"}
        Me.BTN_REP_FullOptions = New Elegant.Ui.Button() With {.Name = "BTN_REP_FullOptions", .Text = "Full Options"}
        Me.Separator15 = New Elegant.Ui.Separator() With {.Name = "Separator15"}
        Me.MNU_Sections_AddAsNew = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "MNU_Sections_AddAsNew", .Text = "Sections AddAsNew"}
        Me.RBTM_EQ_WoodManual = New Elegant.Ui.ToggleButton() With {.Name = "RBTM_EQ_WoodManual", .Text = "Wood Manual"}
        Me.Separator16 = New Elegant.Ui.Separator() With {.Name = "Separator16"}
        Me.RBTM_EQ_Mononobe = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_Mononobe", .Text = "Mononobe-Okabe"}
        Me.Separator17 = New Elegant.Ui.Separator() With {.Name = "Separator17"}
        Me.Separator18 = New Elegant.Ui.Separator() With {.Name = "Separator18"}
        Me.Separator19 = New Elegant.Ui.Separator() With {.Name = "Separator19"}
        Me.RBTM_EQ_Rigid = New Elegant.Ui.Button() With {.Name = "RBTM_EQ_Rigid", .Text = "Rigid"}
        Me.RibbonGroup4 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup4", .Text = "Load combinations"}
        Me.SPLT_LoadComb = New Elegant.Ui.SplitButton() With {.Name = "SPLT_LoadComb", .Text = "Load Combinations"}
        Me.PANEL_LoadComb = New Elegant.Ui.Panel() With {.Name = "PANEL_LoadComb"}
        Me.CHK_UseLC = New Elegant.Ui.CheckBox() With {.Name = "CHK_UseLC", .Text = "Use Load Combinations"}
        Me.CBX_LoadCombs = New Elegant.Ui.ComboBox() With {.Name = "CBX_LoadCombs"}
        Me.Label3 = New Elegant.Ui.Label() With {.Name = "Label3", .Text = "Combination"}
        Me.PopupMenu31 = New Elegant.Ui.PopupMenu()
        Me.BTN_ShowLoadCombinations = New Elegant.Ui.Button() With {.Name = "BTN_ShowLoadCombinations", .Text = "Show Load Combinations"}
        Me.Separator23 = New Elegant.Ui.Separator() With {.Name = "Separator23"}
        Me.BTN_GenerateLCpermutations = New Elegant.Ui.Button() With {.Name = "BTN_GenerateLCpermutations", .Text = "Generate Permutations"}
        Me.Separator24 = New Elegant.Ui.Separator() With {.Name = "Separator24"}
        Me.BTN_GenerateAllDS = New Elegant.Ui.Button() With {.Name = "BTN_GenerateAllDS", .Text = "Generate All Sections"}
        Me.PopupMenu32 = New Elegant.Ui.PopupMenu()
        Me.BTN_STRC_US_ALLOW = New Elegant.Ui.Button() With {.Name = "BTN_STRC_US_ALLOW", .Text = "US Allowable Settings", .Tag = 1}
        Me.BTN_STRC_US_LRFD = New Elegant.Ui.Button() With {.Name = "BTN_STRC_US_LRFD", .Text = "US LRFD Settings", .Tag = 2}
        Me.BTN_STRC_EUR = New Elegant.Ui.Button() With {.Name = "BTN_STRC_EUR", .Text = "Eurocode 2, 3 Settings", .Tag = 0}
        Me.Separator25 = New Elegant.Ui.Separator() With {.Name = "Separator25"}
        Me.Separator26 = New Elegant.Ui.Separator() With {.Name = "Separator26"}
        Me.BTN_CodeAdvanced = New Elegant.Ui.Button() With {.Name = "BTN_CodeAdvanced", .Text = "Advanced"}
        Me.RibbonTabPage14 = New Elegant.Ui.RibbonTabPage() With {.Name = "RibbonTabPage14", .Text = "Structural design"}
        Me.RibbonGroup5 = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup5", .Text = "Capacity checks"}
        Me.CHK_Use_Custom_FS_TBGEO = New Elegant.Ui.CheckBox() With {.Name = "CHK_Use_Custom_FS_TBGEO", .Text = "Use Custom FS TBGEO"}
        Me.TXT_Tieback_FS_Geo = New Elegant.Ui.TextBox() With {.Name = "TXT_Tieback_FS_Geo"}
        Me.TOG_ShowMcap = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowMcap", .Text = "Show Moment Capacity"}
        Me.TOG_ShowVcap = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowVcap", .Text = "Show Shear Capacity"}
        Me.Separator27 = New Elegant.Ui.Separator() With {.Name = "Separator27"}
        Me.TOG_ConsiderServiceConc = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ConsiderServiceConc", .Text = "Consider Service Concrete"}
        Me.RBTN_Results_Axial = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_Axial", .Text = "Axial"}
        Me.RBTN_Results_iHYD = New Elegant.Ui.ToggleButton() With {.Name = "RBTN_Results_iHYD", .Text = "Hydraulic Gradient"}
        Me.BTN_STRC_ITA = New Elegant.Ui.Button() With {.Name = "BTN_STRC_ITA", .Text = "Italian NTC 2008 Settings", .Tag = 3}
        Me.Separator28 = New Elegant.Ui.Separator() With {.Name = "Separator28"}
        Me.TOG_CodesShowIndividual = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CodesShowIndividual", .Text = "Show Individual Codes"}
        Me.TOG_RESFEM_SOIL_DTOTAL = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM_SOIL_DTOTAL", .Text = "RESFEM SOIL DTOTAL", .Tag = 15}
        Me.Separator185 = New Elegant.Ui.Separator() With {.Name = "Separator185"}
        Me.TOG_RESFEM3D_SOIL_FAILRAT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3D_SOIL_FAILRAT", .Text = "RESFEM3D SOIL FAILRAT", .Tag = 16}
        Me.TOG_RESFEM3D_SOIL_LOADANGLE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3D_SOIL_LOADANGLE", .Text = "RESFEM3D SOIL LOADANGLE", .Tag = 17}
        Me.TOG_RESFEM3_SHELL_COMB_S = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_COMB_S", .Text = "RESFEM3 SHELL COMB S", .Tag = 14}
        Me.TOG_RESFEM3_SHELL_uxy = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RESFEM3_SHELL_uxy", .Text = "RESFEM3 SHELL uxy", .Tag = 15}
        Me.TOG_FEMprin_FAILRAT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMprin_FAILRAT", .Text = "Failure Ratio", .Tag = FEM_Plotter.Res_failureRatio}
        Me.TOG_FEMprin_LoadAngle = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEMprin_LoadAngle", .Text = "Load Angle", .Tag = FEM_Plotter.RES_lodeAngle}
        Me.Separator187 = New Elegant.Ui.Separator() With {.Name = "Separator187"}
        Me.SPLT_EC7_2023 = New Elegant.Ui.SplitButton() With {.Name = "SPLT_EC7_2023", .Text = "EC7 2023"}
        Me.PopupMenu129 = New Elegant.Ui.PopupMenu()
        Me.BTN_SCODES_EC7_23_CC1 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_EC7_23_CC1", .Text = "EC7 2023 CC1"}
        Me.BTN_SCODES_EC7_23_CC2 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_EC7_23_CC2", .Text = "EC7 2023 CC2"}
        Me.BTN_SCODES_EC7_23_CC3 = New Elegant.Ui.Button() With {.Name = "BTN_SCODES_EC7_23_CC3", .Text = "EC7 2023 CC3"}
        Me.BTN_HEELBLOCKS = New Elegant.Ui.Button() With {.Name = "BTN_HEELBLOCKS", .Text = "Heel Blocks"}
        Me.TOG_FEM3D_HIDE_SOILZONES = New Elegant.Ui.ToggleButton() With {.Name = "TOG_FEM3D_HIDE_SOILZONES", .Text = "FEM3D HIDE SOILZONES"}
        Me.TOG_DRAW_Utility2D = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DRAW_Utility2D", .Text = "Draw 2D Utilities"}
        Me.DRP_HYDFRAC_RES = New Elegant.Ui.DropDown() With {.Name = "DRP_HYDFRAC_RES", .Text = "HYDFRAC RES"}
        Me.PopupMenu130 = New Elegant.Ui.PopupMenu()
        Me.TOG_HDD_RES_Pmax = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_RES_Pmax", .Text = "HDD RES Pmax"}
        Me.TOG_HDD_RES_Ufluid = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_RES_Ufluid", .Text = "HDD RES Ufluid"}
        Me.BTN_HDD_Calc3D = New Elegant.Ui.Button() With {.Name = "BTN_HDD_Calc3D", .Text = "HDD Calc3D"}
        Me.Separator1888 = New Elegant.Ui.Separator() With {.Name = "Separator1888"}
        Me.BTN_HDD_CALCULATE_3D = New Elegant.Ui.Button() With {.Name = "BTN_HDD_CALCULATE_3D", .Text = "HDD CALCULATE 3D"}
        Me.SPLT_HDD_2D = New Elegant.Ui.SplitButton() With {.Name = "SPLT_HDD_2D", .Text = "HDD 2D"}
        Me.PopupMenu131 = New Elegant.Ui.PopupMenu()
        Me.BTN_HDD_OPTS_2D = New Elegant.Ui.Button() With {.Name = "BTN_HDD_OPTS_2D", .Text = "HDD OPTS 2D"}
        Me.BTN_HDD_CALC_2D = New Elegant.Ui.Button() With {.Name = "BTN_HDD_CALC_2D", .Text = "HDD CALC 2D"}
        Me.TOG_HDD_RES_PullThrust = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_RES_PullThrust", .Text = "HDD RES PullThrust"}
        Me.BTN_UtilitySections = New Elegant.Ui.Button() With {.Name = "BTN_UtilitySections", .Text = "UtilitySections"}
        Me.TOG_RES_HDD_StressCheck = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RES_HDD_StressCheck", .Text = "RES HDD StressCheck"}
        Me.TOG_RES_HDD_Settlement = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RES_HDD_Settlement", .Text = "RES HDD Settlement"}
        Me.TOG_RES_HDD_Pmin = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RES_HDD_Pmin", .Text = "RES HDD Pmin"}
        Me.BTN_SOE_AI_OPTS = New Elegant.Ui.RibbonTabPage() With {.Name = "BTN_SOE_AI_OPTS", .Text = "AI"}
        Me.RibbonGroup34_AI_OPTS = New Elegant.Ui.RibbonGroup() With {.Name = "RibbonGroup34_AI_OPTS", .Text = "Excavation designer"}
        Me.SPLIT_AI_EXC = New Elegant.Ui.SplitButton() With {.Name = "SPLIT_AI_EXC", .Text = "SPLIT AI EXC"}
        Me.PopupMenu132 = New Elegant.Ui.PopupMenu()
        Me.BTN_AI_SOE_CALC = New Elegant.Ui.Button() With {.Name = "BTN_AI_SOE_CALC", .Text = "AI SOE CALC"}
        Me.BTN_AI_SOE_OPTS = New Elegant.Ui.Button() With {.Name = "BTN_AI_SOE_OPTS", .Text = "AI SOE OPTS"}
        Me.DRP_HDD_STRESS_CHECKS = New Elegant.Ui.DropDown() With {.Name = "DRP_HDD_STRESS_CHECKS", .Text = "HDD STRESS CHECKS"}
        Me.PopupMenu133 = New Elegant.Ui.PopupMenu()
        Me.TOG_HDD_STR_NONE = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_STR_NONE", .Text = "HDD STR NONE"}
        Me.TOG_HDD_STR_MAX = New Elegant.Ui.ToggleButton() With {.Name = "TOG_HDD_STR_MAX", .Text = "HDD STR MAX"}
        Me.LST_Sections = New System.Windows.Forms.ListView() With {.Name = "LST_Sections", .Location = New System.Drawing.Point(3, 3)}
        Me.AddAsNewSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "AddAsNewSectionToolStripMenuItem", .Text = "AddAsNewSection"}
        Me.CopySectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "CopySectionToolStripMenuItem", .Text = "CopySection"}
        Me.PasteSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem() With {.Name = "PasteSectionToolStripMenuItem", .Text = "PasteSection"}
        Me.Transparent_HScrollBar1 = New Elegant.Ui.VerticalScrollBar() With {.Name = "Transparent_HScrollBar1"}
        Me.btnAddTieback3 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddTieback3", .Text = "Add Tieback"}
        Me.btnAddRaker2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddRaker2", .Text = "Add Raker"}
        Me.btnAddSlab2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddSlab2", .Text = "Add Slab"}
        Me.btnAddFixed2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddFixed2", .Text = "Add Fixed"}
        Me.btnAddSpring2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddSpring2", .Text = "Add Spring"}
        Me.btnAddWalerSupport2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddWalerSupport2", .Text = "Add Waler Support"}
        Me.btnAddHeelblock2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddHeelblock2", .Text = "Add Heel Block"}
        Me.btnAddStrut3 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddStrut3", .Text = "Add Strut"}
        Me.btnAddStripSurcharge2 = New Elegant.Ui.ToggleButton() With {.Name = "btnAddStripSurcharge2", .Text = "Add Strip Surcharge"}
        Me.btnAddSurfaceLineLoad = New Elegant.Ui.ToggleButton() With {.Name = "btnAddSurfaceLineLoad", .Text = "Add Surface Line Load"}
        Me.RBTN_ShowDiagrams = New Elegant.Ui.Button() With {.Name = "RBTN_ShowDiagrams", .Text = "Show Diagrams"}
        Me.TOG_Clough = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Clough", .Text = "Clough"}
        Me.TOG_CloughUseMod = New Elegant.Ui.ToggleButton() With {.Name = "TOG_CloughUseMod", .Text = "Clough Modified"}
        Me.RBTM_Water_Transient = New Elegant.Ui.Button() With {.Name = "RBTM_Water_Transient", .Text = "Transient"}
        Me.RTXT_EQ_Ax = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_EQ_Ax", .LabelText = "Ax (g)", .TextEditorWidth = 70, .Size = New System.Drawing.Size(115, 20), .DecimalPlaces = 3}
        Me.RTXT_EQ_Az = New Elegant.Ui.NumericUpDown() With {.Name = "RTXT_EQ_Az", .LabelText = "Az (g)", .TextEditorWidth = 70, .Size = New System.Drawing.Size(115, 20), .DecimalPlaces = 3}
        Me.TOG_Settle_Calc = New Elegant.Ui.ToggleButton() With {.Name = "TOG_Settle_Calc", .Text = "Settlement Calc"}
        Me.RibbonDrop_Drive = New Elegant.Ui.SplitButton() With {.Name = "RibbonDrop_Drive", .Text = "Drive", .Tag = "Drive: "}
        Me.RibbonDrop_Resist = New Elegant.Ui.SplitButton() With {.Name = "RibbonDrop_Resist", .Text = "Resist", .Tag = "Resist: "}
        Me.RibbonDrop_AnalysisType = New Elegant.Ui.SplitButton() With {.Name = "RibbonDrop_AnalysisType", .Text = "Analysis Type", .Tag = "Analysis Type: "}
        Me.LABEL_SOILCODE = New Elegant.Ui.Label() With {.Name = "LABEL_SOILCODE", .Text = "Soil code", .Tag = "Soil code: "}
        Me.RBTN_DriveFluidPressures = New Elegant.Ui.Button() With {.Name = "RBTN_DriveFluidPressures", .Text = "Fluid Pressures"}
        Me.TXT_Tieback_FS_STR = New Elegant.Ui.TextBox() With {.Name = "TXT_Tieback_FS_STR"}
        Me.btnDrawWalerBeam2 = New Elegant.Ui.ToggleButton() With {.Name = "btnDrawWalerBeam2", .Text = "Add Waler Beam"}
        Me.CHK_SoilNailTestQskin = New Elegant.Ui.CheckBox() With {.Name = "CHK_SoilNailTestQskin", .Text = "Skin Friction from Tests"}
        Me.CHK_CalculateGEOaxial = New Elegant.Ui.CheckBox() With {.Name = "CHK_CalculateGEOaxial", .Text = "Calculate Geotechnical Axial"}
        Me.TOG_ShowGlobalAxes = New Elegant.Ui.ToggleButton() With {.Name = "TOG_ShowGlobalAxes", .Text = "Show Global Axes"}
        Me.TOG_RES_AI_SHOW_DX_PREDICT = New Elegant.Ui.ToggleButton() With {.Name = "TOG_RES_AI_SHOW_DX_PREDICT", .Text = "RES AI SHOW DX PREDICT"}
        Me.TOG_IGNORE_SUP_ELEMENTS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_IGNORE_SUP_ELEMENTS", .Text = "Ignore Support Elements"}
        Me.TOG_DrawBasementWall = New Elegant.Ui.ToggleButton() With {.Name = "TOG_DrawBasementWall", .Text = "Draw Basement Wall"}
        Me.TOG_SupportElements = New Elegant.Ui.ToggleButton() With {.Name = "TOG_SupportElements", .Text = "Support Elements"}
        Me.TOG_GEN_AI_AllDesignSections = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GEN_AI_AllDesignSections", .Text = "GEN AI AllDesignSections"}
        Me.TOG_GEN_AI_CalculateDS = New Elegant.Ui.ToggleButton() With {.Name = "TOG_GEN_AI_CalculateDS", .Text = "GEN AI CalculateDS"}
        Me.TOG_UsePlasticModulusSheetPiles = New Elegant.Ui.ToggleButton() With {.Name = "TOG_UsePlasticModulusSheetPiles", .Text = "Plastic Modulus for Sheet Piles"}
        Me.TOG_NoWalls = New Elegant.Ui.ToggleButton() With {.Name = "TOG_NoWalls", .Text = "No Walls"}
        Me.TOG_BIM_ExportGroundSurfaceAsSLAB = New Elegant.Ui.ToggleButton() With {.Name = "TOG_BIM_ExportGroundSurfaceAsSLAB", .Text = "BIM ExportGroundSurfaceAsSLAB"}
        Me.SPLT_Reports = New Elegant.Ui.SplitButton() With {.Name = "SPLT_Reports", .Text = "Reports"}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Ribbon1, Me._PanelMain})
        Me.Ribbon1.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.RibbonTabPage1, Me.RibbonTabPage5, Me.RibbonTabPage9, Me.RibbonTabPage11, Me.RibbonTabPage12, Me.RibbonTabPage10, Me.RibbonTabPage13, Me.RibbonTabPage14, Me.RibbonTabPage7, Me.RibbonTabPage8, Me.RibbonTabPage3, Me.RibbonTabPage4, Me.RibbonTabPageOptimize, Me.RibbonSlope, Me.RibbonTabPageMSE, Me.TabSensitivity, Me.TabMonitoring, Me.RibbonTab3D, Me.RibbonTabPageFEM3D, Me.BTN_SOE_AI_OPTS, Me.RibbonTabPage6, Me.RibbonTabPage2})
        Me.RibbonTabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.panelInfo, Me.RibbonGroupPanel1, Me.RibbonGroup54, Me.RibbonGroup44, Me.Ribbon_Scracth, Me.RibbonGroup_ACT})
        Me.RibbonTabPage5.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroupPanel25, Me.RibbonGroupPanel32, Me.RibbonGroupPanel19, Me.RibbonGroupPanel7, Me.RibbonGroup22})
        Me.RibbonTabPage9.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup16, Me.RibbonGroup8, Me.RibbonGroup27, Me.RibbonGroupPanel16})
        Me.RibbonTabPage11.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup30, Me.RibbonGroup55, Me.RibbonGroup9, Me.RibbonGroupPanel17})
        Me.RibbonTabPage12.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroupPanel_EQ1, Me.RibbonGroupPanel_EQ2, Me.RibbonGroupPanel_EQ3, Me.RibbonGroupPanel_EQ4, Me.RibbonGroupPanel_EQ5})
        Me.RibbonTabPage10.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup_Conventional_Methods, Me.RibbonGroupPanel24, Me.RibbonGroup_Conventional_WallEmbed, Me.RibbonGroup_Conventional_Basal, Me.RibbonGroup_Conventional_OptimizeToe, Me.RibbonGroup28})
        Me.RibbonTabPage13.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroupPanel18, Me.RibbonGroupBefRawData, Me.RibbonGroup_Paratie_Zcut, Me.RGROUP_PARATIE_FS, Me.RibbonGroupPanel_WallFriction, Me.RibbonGroup6})
        Me.RibbonTabPage14.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup29, Me.RibbonGroup60, Me.RibbonGroup5, Me.GROUP_Cracking, Me.RibbonGroup_PileSettings, Me.RibbonGroup4})
        Me.RibbonTabPage7.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup_Results_Stability, Me.RBTN_Results_Moment, Me.RibbonGroup36, Me.RibbonGroup_Results_SoilMass, Me.RibbonGroup45})
        Me.RibbonTabPage8.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup1, Me.RibbonGroup38, Me.RibbonGroup2, Me.RibbonGroup3, Me.RibbonGroupDiagrams, Me.RibbonGroupFEM, Me.Ribbon_Dynamic_PostProcess, Me.Group_UserGraphs})
        Me.RibbonTabPage3.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup61, Me.RibbonGroup62, Me.RibbonGroup63, Me.RibbonGroup64, Me.RibbonGroup65})
    End Sub

    Private Sub InitializeComponentPart7()
        Me.RibbonTabPage4.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup46, Me.RibbonGroup34W, Me.RibbonGroup66, Me.RibbonGroup58, Me.RibbonGroupPanel46})
        Me.RibbonTabPageOptimize.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup17, Me.RibbonGroup18, Me.Group_GEO_OPT, Me.RibbonGroup19, Me.RibbonGroup56})
        Me.RibbonSlope.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup48, Me.Ribbon_SLP_Draw, Me.RGROUP_DRAW_AUTO2, Me.RibbonGroup20, Me.Ribbon_SlopeCode, Me.RibbonGroup21, Me.Ribbon_SlopeCalculate, Me.RibbonGroup24})
        Me.RibbonTabPageMSE.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup25, Me.RibbonGroupMSE, Me.RibbonGroup33MSE})
        Me.TabSensitivity.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup10, Me.RIB_sensitivityResults, Me.RibbonGroup12})
        Me.TabMonitoring.Controls.AddRange(New System.Windows.Forms.Control() {Me.RGB_SiteMaster, Me.RibbonGroup_INCL_Results, Me.RibbonGroupTimeline})
        Me.RibbonTab3D.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroupMAP, Me.RibbonGroupSUR, Me.RibbonGroup113DSUP, Me.RibbonGroup11, Me.RibbonGroup3DGEN, Me.RibbonGroup32, Me.RibbonGroup33STC, Me.RGB_TunnelsFS, Me.RibbonGroup59})
        Me.RibbonTabPageFEM3D.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroupFEM3D_OPTS, Me.RibbonGroup33_FEM_VIEW, Me.RibbonGroup33, Me.RibbonGroup3D_FEMRES, Me.RibbonGroup33FEM3DSL, Me.RibbonGroup34UNDO})
        Me.BTN_SOE_AI_OPTS.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup34_AI_OPTS, Me.RibbonGroup31})
        Me.RibbonTabPage6.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonGroup13, Me.RibbonGroup7, Me.RibbonGroup23, Me.RibbonGroup15, Me.RibbonGroup14})
        Me.RibbonTabPage2.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRB_BatchOptions})
        Me.panelInfo.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnProjectInfo, Me.BTN_MoveModel, Me.BTN_recentFiles, Me.listMeasurementUnits, Me.LAB_L5, Me.DropDown1, Me.BTN_ImportABIM})
        Me.listMeasurementUnits.Width = 245
        Me.RibbonGroupPanel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnDesignSectionInfo, Me.btnEditSection, Me.ListBoringDS})
        Me.RibbonGroup54.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnDesignSectionView, Me.btnDesignSectionAdd, Me.btnDeleteSection, Me.buttonAddBlankDS, Me.btnMoveUp, Me.btnMoveDown})
        Me.RibbonGroup44.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonGroup2, Me.SPLT_Wizard2D, Me.BTN_Cancel})
        Me.Ribbon_Scracth.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_OpenScratch})
        Me.RibbonGroup_ACT.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_CloseProgram})
        Me.RibbonGroupPanel25.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSoilTypes2, Me.RBTN_EditBoring2, Me.BTN_SoilChangeCommands, Me.RBTN_StatisticalSoilParam, Me.CHK_UseSoilBond, Me.SPL_BORING_SHOW})
        Me.RibbonGroupPanel32.Controls.AddRange(New System.Windows.Forms.Control() {Me.editEditWall1, Me.btnEditWall2B, Me.DropDown2, Me.BTN_STR_MatChange2, Me.MNU_UseRightWall, Me.TOG_NoWalls, Me.TOG_DrawBasementWall})
        ' The ground and water boxes carry their own labels (LabelText, shown and hidden with the box); the free labels
        ' Label2, LAB_CenterEL, Label8, LAB_W_L, LAB_W_C, LAB_W_R and Label1 stood in columns of their own, away from them.
        Me.RibbonGroupPanel19.Controls.AddRange(New System.Windows.Forms.Control() {Me.RTXT_SurfaceEL_EL, Me.RTXT_SurfaceEL_Center, Me.RTXT_SurfaceEL_R, Me.Separator6, Me.RibbonDrop_SurfaceOptions})
        Me.RibbonGroupPanel7.Controls.AddRange(New System.Windows.Forms.Control() {Me.RTXT_Water_Left, Me.RTXT_Water_Center, Me.RTXT_Water_Right, Me.RibbonDrop_WaterMode, Me.RibbonDrop_DrainedMode, Me.btnWater})
        Me.RibbonGroup22.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_ImportDXF, Me.BTN_CPT})
        Me.RibbonGroup16.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnAddStripSurcharge2, Me.btnAddSurfaceLineLoad, Me.btnAddWallSurcharge2, Me.btnAddWallLineLoad2, Me.btnDrawMoment2, Me.btnAddPrescribed2, Me.Separator75, Me.btnAddBuilding2, Me.btnDrawFooting2, Me.btnAdd3Dsurcharge, Me.Separator77, Me.SeparatorLoadAdvanced, Me.RBTN_ElasticLoadOoptions2, Me.DRP_Loads, Me.TOG_ADD_TRAIN_LOAD})
        Me.RibbonGroup8.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnAddTieback3, Me.btnAddStrut3, Me.btnAddRaker2, Me.btnAddSlab2, Me.btnAddFixed2, Me.btnAddSpring2, Me.btnAddWalerSupport2, Me.btnAddHeelblock2, Me.btnDrawWalerBeam2, Me.Separator43})
        Me.RibbonGroup27.Controls.AddRange(New System.Windows.Forms.Control() {Me.DRP_Supports, Me.RDROP_AutoTB, Me.SPLT_TIEBACK_STR_MODE, Me.TOG_CNmethodStiffness, Me.TOG_SupportElements, Me.TOG_IGNORE_SUP_ELEMENTS})
        Me.RibbonGroupPanel16.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Stage_Add, Me.DRP_STAGES_DEL, Me.btnToolExcavate2, Me.btnToolBackfill2, Me.Separator45})
        Me.RibbonGroup30.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_AnalysisType, Me.DRP_ProblemType, Me.TXT_DeltaZ, Me.LAB_L2})
        Me.RibbonGroup55.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM_OPT, Me.BTN_FEM_STAGE_OPTIONS, Me.BTN_PassiveSofteningOpt, Me.BTN_SteppedWalls_Opt, Me.BTN_RollerLoads, Me.BTN_ImpactLoads, Me.BTN_EditBearingPlates, Me.BTN_UnsatOptions, Me.BTN_TransientParameters})
        Me.RibbonGroup9.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_TEST_ActiveWedges, Me.SPLT_THRUST, Me.DRP_ThrustMode, Me.SPLT_CPT, Me.SPLT_STATISTICAL_RES, Me.BTN_SOIL_EST_MAP_DOWN, Me.BTN_SOIL_EST_MAP_UP})
        Me.RibbonGroupPanel17.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBX_PileAnalysisProfile, Me.BTN_EditPileAnalysisProfile, Me.SPLT_BEARING_CAP, Me.TXT_FS_Shaft, Me.TXT_FS_Bearing})
        Me.CBX_PileAnalysisProfile.Width = 235
        Me.RibbonGroupPanel_EQ1.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_UseSeismic})
        Me.RibbonGroupPanel_EQ2.Controls.AddRange(New System.Windows.Forms.Control() {Me.RTXT_EQ_Ax, Me.RTXT_EQ_Az})
        Me.RibbonGroupPanel_EQ3.Controls.AddRange(New System.Windows.Forms.Control() {Me.DRP_EQ_Mode_TwoWalls, Me.TOG_EQ_ActiveCFS, Me.TOG_EQ_MO_TO_ROCK, Me.BTN_HighSeismicCriteria})
        ' Its drop-down, toggle and check box carry their captions and the B box its label (LabelText); the free labels
        ' Label4, Label7, Label5 and Label6 (Method, Effects, Height, B Factor) stood in a column of their own, away from them.
        Me.RibbonGroupPanel_EQ4.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_EQ_Method, Me.RibbonButton6, Me.CHK_EQ_FromHexc, Me.RTXT_EQ_B, Me.RBTN_EQ_PAR_Water, Me.RBTN_EQ_EditParatie})
        Me.RibbonGroupPanel_EQ5.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM_Seismic_Mode})
        Me.RibbonGroup_Conventional_Methods.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_Drive, Me.RibbonDrop_Resist, Me.RibbonDrop_DR_BelowSub, Me.RBTN_DriveFluidPressures, Me.RBTN_Kp_USER, Me.BTN_DRIVE_KaMULT, Me.BTN_MinDrivingPressures, Me.DRP_BEAM_LEM})
        Me.RibbonGroupPanel24.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_SupportModel, Me.RibbonDropDown_Cantilever, Me.RBTN_StageMethods})
        Me.RibbonGroup_Conventional_WallEmbed.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_ToeFS, Me.TXT_ToeMinFS_CANT, Me.TOG_FS_TIP_WEDGE, Me.TOG_TOE_FS_UseTipResistance, Me.TOG_FS_ROT_NETMETHOD})
        Me.RibbonGroup_Conventional_Basal.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_Basal})
        Me.RibbonGroup_Conventional_OptimizeToe.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_Toe_AutoDesign, Me.TXT_ToeMinFS, Me.RTXT_TOE_DL})
        Me.RibbonGroup28.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_IgnorePassiveOverDepth, Me.BTN_Resist_PassiveSlope, Me.BTN_EditMaxPassivePressureLimit, Me.BTN_DR_UserPressureBelowGrade_Edit})
        Me.RibbonGroupPanel18.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPL_AdvancedNLoptions, Me.SPLT_NL_Arching, Me.TOG_UseRowesMethod, Me.TOG_NetWaterPressures, Me.TOG_Clough, Me.TOG_CloughUseMod, Me.TOG_Settle_Calc})
        Me.RibbonGroupBefRawData.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_PAR_ShowInput, Me.RBTN_PAR_ShowOutput, Me.RBTN_PAR_ShowXYE, Me.CHK_Paratie_CopyToDirectory})
        Me.RibbonGroup_Paratie_Zcut.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_UseZcut, Me.TXT_Zcut})
        Me.RGROUP_PARATIE_FS.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_UseParatieConventionalFS})
        Me.RibbonGroupPanel_WallFriction.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonGroup_Wall1_D, Me.RibbonDrop_Drive_FrictionMode, Me.RibbonDrop_RES_FrictionMode, Me.Separator4, Me.ButtonGroup_Wall2_D, Me.RibbonDrop_Drive_FrictionMode2, Me.RibbonDrop_RES_FrictionMode2})
        Me.ButtonGroup_Wall1_D.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_Wall1_D, Me.PAN_WALL_DELTA_DRIVE1})
        Me.PAN_WALL_DELTA_DRIVE1.Controls.AddRange(New System.Windows.Forms.Control() {Me.RTXT_Wall1_D, Me.RTXT_Wall1_Ddrive, Me.LAB_WALL1_DELTA})
        Me.ButtonGroup_Wall2_D.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_Wall2_D, Me.PAN_WALL_DELTA_DRIVE2})
        Me.PAN_WALL_DELTA_DRIVE2.Controls.AddRange(New System.Windows.Forms.Control() {Me.RTXT_Wall2_D, Me.RTXT_Wall2_Drive, Me.LAB_WALL2_DELTA})
        Me.RibbonGroup6.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_DoNotPerformWallSTR, Me.TOG_HideWallElementResults, Me.TOG_ShowTiebackDims, Me.TOG_ShearStrength})
        Me.RibbonGroup29.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_SCODE, Me.LABEL_SOILCODE, Me.SPL_CodeOptions, Me.RBTN_SCODES_EDIT, Me.SPLT_EC7_2023, Me.DRP_SCODES_USACE, Me.DRP_SCODES_CALTRANS, Me.DRP_HK_CODES, Me.DRP_CODES_CAN, Me.SPLT_CN_LoadCombs})
        Me.RibbonGroup60.Controls.AddRange(New System.Windows.Forms.Control() {Me.RibbonDrop_SteelCode_Allow, Me.RDROP_STR_Standard, Me.RBTN_CONC_Code, Me.CHK_Use_WallFS, Me.CHK_IncludeAxial, Me.RTXT_Wall_STR_FS, Me.TOG_UsePlasticModulusSheetPiles})
        Me.RibbonGroup5.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_Use_Custom_FS_TBGEO, Me.TXT_Tieback_FS_Geo, Me.TXT_Tieback_FS_STR, Me.CHK_CalculateGEOaxial, Me.TOG_ShowMcap, Me.TOG_ShowVcap, Me.TOG_ConsiderServiceConc, Me.TOG_CodesShowIndividual, Me.TOG_IgnoreHoopAction})
        Me.GROUP_Cracking.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_UseLongTerm, Me.TXT_CrackLongTerm, Me.TXT_CrackShortTerm})
        Me.RibbonGroup_PileSettings.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_PileSettings, Me.Separator72, Me.LAB_SoilNailTestQskin, Me.CHK_SoilNailTestQskin})
        Me.RibbonGroup4.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_LoadComb, Me.CHK_UseLC, Me.CBX_LoadCombs, Me.Label3})
        Me.RibbonGroup_Results_Stability.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Results_WallFS, Me.RBTN_Results_Global, Me.RBTN_Results_GlobalContours, Me.RBTN_Results_GlobalSlices})
        Me.RBTN_Results_Moment.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Results_WallM, Me.RBTN_Results_Shear, Me.RBTN_Results_Displacement, Me.RBTN_Results_SupportR, Me.RBTN_Results_Axial, Me.RBTN_Results_ShTotal})
        Me.RibbonGroup36.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Results_Sht_Wall, Me.RBTN_Results_Svt_Wall, Me.RBTN_Results_Sve_Wall, Me.RBTN_Results_q, Me.RBTN_Results_EQ, Me.RBTN_Results_Uwall, Me.RBTN_Results_SHapparent})
        Me.RibbonGroup_Results_SoilMass.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Results_Ucontours, Me.RBTN_Results_Whead, Me.RBTN_Results_WaterGrid, Me.RBTN_Results_UpliftFS, Me.RBTN_Results_SVTcontours, Me.RBTN_Results_SveContours, Me.RBTN_Results_iHYD})
        Me.RibbonGroup45.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_ShowWarnings, Me.RBTN_ShowSummaryALL, Me.RBTN_ShowSummary, Me.BTN_StageCalculations})
        Me.RibbonGroup1.Controls.AddRange(New System.Windows.Forms.Control() {Me.RDROP_Legend, Me.MNU_DIS_MOM_SHEAR, Me.MNU_DIS_PRESSURES, Me.RDROP_DisplayResults, Me.TOG_DisplayRatiosAsDiagrams, Me.RBTN_ShowDiagrams})
        Me.RibbonGroup38.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Results_ShowMinMax, Me.RBTN_Results_Envelope})
        Me.RibbonGroup2.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Results_GlobalEnv, Me.RBTN_Results_STR, Me.RBTN_Results_WaterNet, Me.RBTN_Results_Wlineload, Me.RBTN_Results_Settlement, Me.BTN_ShowTransparent, Me.RBTN_Hoop_Force})
        Me.RibbonGroup3.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_RAT_COMB, Me.TOG_RAT_Moment, Me.TOG_RAT_Shear, Me.SPLT_Settlements})
        Me.RibbonGroupDiagrams.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_ShowGlobalAxes})
        Me.RibbonGroupFEM.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEM_Uwater, Me.TOG_FEM_WaterH, Me.TOG_FEM_SVT, Me.TOG_FEM_SVE, Me.TOG_FEM_MESH, Me.TOG_FEM_ShE, Me.TOG_FEM_SHEAR, Me.TOG_FEM_DX, Me.TOG_FEM_DZ, Me.TOG_FEM_Uexcess, Me.TOG_FE_DEFORMED_MESH, Me.TOG_FE_YIELD_POINTS, Me.DRP_FEM_Arrows, Me.DRP_FEM_q, Me.DRP_FEM_sprin, Me.DRP_FE_SHOW, Me.DRP_FE_SEC, Me.TOG_UTL_CONTOURS_NO})
        Me.Ribbon_Dynamic_PostProcess.Controls.AddRange(New System.Windows.Forms.Control() {Me.CBX_dynamicTimestepView, Me.BTN_dynamicShowAnalysis, Me.BTN_FEM_THoptions})
        Me.Group_UserGraphs.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_UserGraphs})
        Me.RibbonGroup61.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnGRID, Me.btnAxesOnOff, Me.btnSNAP, Me.btnSnapOption})
        Me.RibbonGroup62.Controls.AddRange(New System.Windows.Forms.Control() {Me.ToolBarButton45N, Me.ToolBarButton46N, Me.ToolBarButton47N, Me.ToolBarButton48N})
        Me.RibbonGroup63.Controls.AddRange(New System.Windows.Forms.Control() {Me.ToolBarButton45NN, Me.ToolBarButton46NN, Me.ToolBarButton47NN, Me.TLB_ShowAssumptions, Me.TLB_ShowKaKp, Me.RBTN_Show_CF, Me.RBTN_Show_Dim, Me.RBTN_Show_Assumptions, Me.RBTN_ShowXY})
        Me.RibbonGroup64.Controls.AddRange(New System.Windows.Forms.Control() {Me.TLSTR_TopView, Me.TLSTR_2Dplan, Me.TLSTR_3D, Me.RBTN_ZoomIn, Me.RBTN_ZoomOut, Me.RBTN_ZoomAll, Me.TOG_Zoom1to1})
        Me.RibbonGroup65.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label19, Me.CBX_DrawItemToGraphics, Me.btnAxesOn2, Me.RBTN_Snap})
        Me.RibbonGroup46.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Print_Screen, Me.SPLT_Reports, Me.BTN_DXF, Me.BTN_DXF2})
        Me.RibbonGroup34W.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_REP_Print_Current, Me.BTN_REP_Print_AllDS, Me.BTN_REP_Print_DSreportALL, Me.BTN_REP_Print_DSreport, Me.BTN_REP_Print_QuickSummary, Me.BTN_REP_FullOptions, Me.BTN_REP_Options, Me.BTN_REP_PrintSummary})
        Me.RibbonGroup66.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_CostOptions, Me.CHK_Cost_Calc, Me.BTN_EstimateCost})
        Me.RibbonGroup58.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_Schedule_Use, Me.RBTN_Crews, Me.RBTN_StageTimes, Me.RBTN_Expenses, Me.BTN_Duration})
        Me.RibbonGroupPanel46.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Results_Cost, Me.RBTN_Results_Time, Me.RBTN_Results_Tables})
        Me.RibbonGroup17.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_DES_Support})
        Me.RibbonGroup18.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Redesign_Options, Me.BTN_WedgeOptions, Me.TOG_OptimizeWedge})
        Me.Group_GEO_OPT.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_AutoDes_GEO_TB, Me.TOG_AutoDesignWall})
        Me.RibbonGroup19.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_OptimizeOptions, Me.CHK_Optimize_Supports, Me.CHK_Optimize_Wall, Me.BTN_OPT_SUPPORT_LOCATIONS, Me.BTN_OptimizeAll})
        Me.RibbonGroup56.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_KaC1, Me.TOG_KpC1, Me.Separator37, Me.TOG_KaC2, Me.TOG_KpC2})
        Me.RibbonGroup48.Controls.AddRange(New System.Windows.Forms.Control() {Me.RBTN_Slope_Options, Me.Separator42, Me.BTN_SLP_ANALYSIS_OPT, Me.BTN_SlopeSurfaceType})
        Me.Ribbon_SLP_Draw.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_SLP_CENTER_OPT, Me.BTN_SLP_RAD_OPT, Me.TOG_SLOPE_Rsingle, Me.TOG_SLOPE_RADIUS_2P, Me.TOG_SLOPE_RECT, Me.TOG_Slope_PickCenter, Me.BTN_SLP_SUR_BLOCK, Me.TOG_SlopeDrawBlockPTS, Me.TOG_DrawUserSlope})
        Me.RGROUP_DRAW_AUTO2.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_SLP_USERAUTOSTART, Me.TOG_SLP_DRAW_USERAUTOSTART})
        Me.RibbonGroup20.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_Slope_Use, Me.BTN_CustomLayers, Me.DRP_SlopeOther})
        Me.Ribbon_SlopeCode.Controls.AddRange(New System.Windows.Forms.Control() {Me.LAB_SlopeCode, Me.CHK_UseSlopeCode, Me.Label12, Me.Separator7, Me.BTN_SelectSlopeCode})
        Me.RibbonGroup21.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_TableSoilNails, Me.Separator47, Me.BTN_RepositionNails, Me.btnAddNail, Me.btnAddNailGroup, Me.Separator48, Me.BTN_NailsActivate, Me.BTN_NailsDeactivate, Me.Separator49, Me.BTN_NailsErase})
        Me.Ribbon_SlopeCalculate.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_SlopeCalculate, Me.Separator52, Me.DROP_CF_Table, Me.NUM_ResultAxesZ})
        Me.RibbonGroup24.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_Trench, Me.BTN_AnalyzeTrench})
        Me.RibbonGroup25.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitButton1, Me.TOG_Draw_SoilReinforcement, Me.TOG_DrawSoilReinforcementGroup, Me.btnDrawSoilNailFace, Me.TogDrawSoilReinfOnWall, Me.TOG_TreatWallAsLagging, Me.BTN_DriveMSE})
        Me.RibbonGroupMSE.Controls.AddRange(New System.Windows.Forms.Control() {Me.Tog_AddMSE, Me.SPLT_MSE_Options})
        Me.RibbonGroup33MSE.Controls.AddRange(New System.Windows.Forms.Control() {Me.TXT_MSE_FS_GEO, Me.TXT_MSE_PHI_STR, Me.Separator161GR, Me.GRP_GRAV_ROT_FS, Me.DRP_MSE_Sliding, Me.DRP_MSE_BEARING, Me.TXT_ViewHeight})
        Me.RibbonGroup10.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_SensitivityAnalysisOptions})
        Me.RIB_sensitivityResults.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEM_PERFORM_C_PHI})
        Me.RibbonGroup12.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_runSensitivity, Me.CBX_Sens_Variable})
        Me.RGB_SiteMaster.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Open_SiteMaster, Me.BTN_INCL_Add, Me.SPLT_TOPO, Me.SPLT_SurfaceElevations, Me.DRP_TOPO_DS_VIEW, Me.SPLT_BuildingDamageCost, Me.DRP_DAMAGE_COST_CONTOURS})
        Me.RibbonGroup_INCL_Results.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_ShowDisplacements, Me.DRP_INCL_CONTOURS, Me.SPLT_SENSOR_RESULTS, Me.TOG_INCL_DISP_NONE, Me.TOG_INCL_DISP_POLAR, Me.TOG_INCL_DISP_TOP_VIEW, Me.SPLT_CONNECT_SENSOR, Me.TOG_UPDATE_SENSOR_CALC, Me.TOG_SENS_STRESSCHECK_MAX, Me.TOG_SENS_STRESSCHECK_GEO, Me.TOG_SENS_STRESSCHECK_STR, Me.BTN_ViewSensorsToBuildings, Me.BTN_AddSensorToExtStructreConnect})
        Me.RibbonGroupTimeline.Controls.AddRange(New System.Windows.Forms.Control() {Me.Slide_Date, Me.BTN_AutoPlay, Me.CHK_UseTimeLine, Me.CBX_DisplacementType, Me.CBX_TimeInterval, Me.TXT_Wait, Me.LAB_DateStart2, Me.LAB_SelectedDate, Me.LAB_EndDate, Me.Label11BB, Me.SPLT_TimeLine})
        Me.RibbonGroupMAP.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_MAP, Me.SPLT_BUILDINGS, Me.SPLT_Images, Me.SPLT_3D_WIZ, Me.BTN_ImportBuildingsFromDxf})
        Me.RibbonGroupSUR.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_ImportSoils, Me.BTN_ExportSoilsBorings, Me.BTN_ImportUtilitiesShapeFile, Me.BTN_ImportSubwayLinesShapeFiles})
        Me.RibbonGroup113DSUP.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_ADD_3DSTRUT, Me.TOG_ADD_3DANCHOR, Me.DRP_3D_DRAW, Me.DRP_Opt3D, Me.LAB_SUP_LEV, Me.CBX_SupportLevels, Me.BTN_OPTIMIZE_3DFRAME2})
        Me.RibbonGroup11.Controls.AddRange(New System.Windows.Forms.Control() {Me.TOG_3D_SPLIT, Me.BTN_3D_Refresh, Me.TOG_3D_SECTIONS, Me.BTN_ResetSurface3D_Anchors, Me.BTN_GEN_CONNECTIONS_3D, Me.BTN_DELETE_ALL_CONNECTIONS, Me.BTN_GenerateEndPlatesStruts, Me.BTN_ViewInHoloDeepEX, Me.BTN_GetHoloDeepEX, Me.TOG_BlackWhite3D, Me.BTN_3DExplode})
        Me.RibbonGroup3DGEN.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_Calculate3D_Frames, Me.BTN_Refresh3Dsupports, Me.SPLT_CALC_3D, Me.TOG_SHOW_3DCOST, Me.MNU_Gen3D})
        Me.RibbonGroup32.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitButton2, Me.BTN_TUNNEL_SETTL_3D_OPTS, Me.BTN_TunnelCostOpts, Me.SPLT_UTIL_DAMAGE_CLASS, Me.SPLT_UTL_DAMAGE_COST, Me.SPLT_TRANSPORTATION, Me.SPLT_PointsOfInterest, Me.SPLT_TRANSPORT_RESULTS, Me.DRP_SETTLVIEW_OPT})
        Me.RibbonGroup33STC.Controls.AddRange(New System.Windows.Forms.Control() {Me.DRP_DRAW_STONE_COL, Me.SPLT_BIM})
        Me.RGB_TunnelsFS.Controls.AddRange(New System.Windows.Forms.Control() {Me.TXT_TBM_ConcretePHI, Me.TXT_FS_Panel_hanging, Me.TXT_FS_GasketTunnel, Me.SPLT_SUBWAY_OPTIMIZER, Me.DRP_Tunnel2D, Me.SPLT_TUNNEL_ANALYSIS_OPTS, Me.BTN_TUNNEL_SECTIONS, Me.TOG_DRAW_TUNNEL, Me.TOG_DRAW_TUNNEL_3D})
        Me.RibbonGroup59.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_HDD_2D, Me.DRP_HYDFRAC_RES, Me.DRP_HDD_STRESS_CHECKS, Me.TOG_HDD_STR_INSTALL, Me.TOG_HDD_STR_OPER, Me.TOG_HDD_RES_AxialOper, Me.TOG_HDD_RES_Pallow})
        Me.RibbonGroupFEM3D_OPTS.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_FEM3D_MODEL_OPT, Me.SPLT_FEM3D_STAGE_OPTS, Me.BTN_FEM_3D_Prestress})
        Me.RibbonGroup33_FEM_VIEW.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_VIEW_3D_FEM, Me.Tool_Erase3, Me.BTN_TrainSections})
        Me.RibbonGroup33.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM3D_GEN_MESH, Me.SPLT_FEM3D_CALC, Me.DRP_FEM3D_Undrained, Me.SPLT_FEM3D_WAT, Me.BTN_FEM3D_SUMMARY, Me.BTN_FEM_STAGEALL})
        Me.RibbonGroup3D_FEMRES.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_RES_FEM3D_SOIL, Me.SPLT_RES_FEM3D_SUPPORTS, Me.SplitButton3, Me.SPLT_RES_FEM3D_WALLS, Me.SPLT_FEM3D_HIDE, Me.DRP_RES_WATER3D, Me.DRP_CAP_PLAN_REACT, Me.DRP_FEM3D_soilcutsection, Me.SPLT_GIF_GENERATOR, Me.DRP_FEM3D_GIF})
        Me.RibbonGroup33FEM3DSL.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_3D_SURFACES, Me.SPLT_3D_SOIL})
        Me.RibbonGroup34UNDO.Controls.AddRange(New System.Windows.Forms.Control() {Me.CHK_UNDO_DISABLE, Me.BTN_REFRESH_FEM3D, Me.DRP_3D_SURCHARGE, Me.DRP_Anchor3D_QUICK, Me.DRP_DRAW_3D_ELEMENTS, Me.TOG_FEMadjustWalers, Me.TOG_SELECT_SLAB3D_TIEDOWNS, Me.BTN_ADD_TIEDOWNS_SLAB3D, Me.BTN_ADD_PILES_GROUP_SLAB3D, Me.BTN_3D_WIZ_CATERPILLAR_SOE2})
        Me.RibbonGroup34_AI_OPTS.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLIT_AI_EXC, Me.TOG_RES_AI_SHOW_DX_PREDICT, Me.TOG_GEN_AI_AllDesignSections, Me.TOG_GEN_AI_CalculateDS})
        Me.RibbonGroup31.Controls.AddRange(New System.Windows.Forms.Control() {Me.SPLT_AI_CHAT, Me.SPLT_CALIBRATION_AI})
        Me.RibbonGroup13.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSettings, Me.RBTN_Activate, Me.listLanguages, Me.TOG_EnableMultiThread, Me.TOG_Speech, Me.PAN_SPEECH, Me.BTN_MODS, Me.BTN_StartSettings})
        Me.RibbonGroup7.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label18, Me.Button1})
        Me.RibbonGroup23.Controls.AddRange(New System.Windows.Forms.Control() {Me.DropSave, Me.DropOpen})
        Me.RibbonGroup15.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_OpenExamplesClassic, Me.BTN_OpenExamplesNL, Me.BTN_OpenTheoryMan, Me.BTN_OpenDocsWeb, Me.BTN_WhatIsNew, Me.BTN_CheckUpdates, Me.BTN_Workshops, Me.BTN_VisitGeologismiki, Me.BTN_VisitPellavia, Me.BTN_OpenHelpManual, Me.BTN_Tutorials})
        Me.RibbonGroup14.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button2, Me.Button3, Me.CHK_IgnoreComments, Me.LAB_CommentsParatie})
        Me.GRB_BatchOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_PerformBatchTesting, Me.BTN_CompareBatchFiles, Me.btn_save_xml, Me.btnTestXMLopen, Me.BTN_PerformBatchTestingWithSave, Me.BTN_BatchForm})
        Me._PanelMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainerMain})
        Me.SplitContainerMain.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TREE_ALL, Me.ToolStrip1})
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tool_select2, Me.Tool_Erase, Me.Tool_Split2, Me.Tool_Tieback, Me.Tool_Strut, Me.Tool_Raker, Me.Tool_Slab, Me.Tool_FixedSupport, Me.Tool_Spring, Me.Tool_Surcharge, Me.Tool_PointLoad, Me.Tool_AddWallSurcharge, Me.Tool_AddWallLineLoad, Me.Tool_DrawLine, Me.Tool_Footing, Me.Tool_AddBldg, Me.Tool_Excavate2, Me.Tool_Backfill2, Me.Tool_AutoDesign, Me.Tool_DES_Support})
        ' Erase is registered with the ribbon's Erase toggle (Tool_Erase3) alone: the toolbar's Erase shows its state
        AddHandler Me.Tool_Erase3.PressedChanged, Sub() Me.Tool_Erase.Checked = Me.Tool_Erase3.Pressed
        Me.SplitContainerMain.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.SplitContainerCenter})
        Me.SplitContainerCenter.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControlDesignSection})
        Me.ApplicationMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.ButtonNew, Me.ButtonOpen, Me.ButtonSave, Me.ButtonImport, Me.ButtonPrint})
        Me.SplitContainerCenter.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl4})
        Me.TabControl4.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TabPage15, Me.TabPage16})
        Me.TabPage15.Controls.AddRange(New System.Windows.Forms.Control() {Me.TXT_Anal_PRG})
        ' The progress bar stands in a strip of its own height, so hiding it at the end of a run, while the Analysis Log
        ' tab is shown, leaves the Messages box its size (a box resized on a hidden tab wraps its lines under its scroll bar).
        Dim PAN_Progress As New System.Windows.Forms.Panel() With {.Name = "PAN_Progress", .Dock = System.Windows.Forms.DockStyle.Top, .Height = Me.ProgressBar1.Height}
        PAN_Progress.Controls.Add(Me.ProgressBar1)
        Me.TabPage16.Controls.AddRange(New System.Windows.Forms.Control() {Me.TXT_CalgMSG, Me.CHK_UseWall, PAN_Progress, Me.Panel6})
        Me.ButtonGroup2.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCalcSelected, Me.btnCalcAll})
        Me.CNTM_Tab.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.CNTM_Right.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CNTM_R_Add, Me.CNTM_R_Del, Me.CNTM_R_Act, Me.CNTM_R_Deact})
        Me.CNTM_Sections.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MNU_Sections_Edit, Me.MNU_Section_Add, Me.MNU_Section_DEL, Me.MNU_Section_VIEW})
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_EQ_Semirigid, Me.RBTM__EQ_RichardsShi, Me.RBTM_EQ_WoodAuto, Me.RBTM_EQ_User, Me.RBTM_EQ_WoodManual, Me.RBTM_EQ_Mononobe, Me.RBTM_EQ_Rigid})
        Me.PopupMenu2.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_EQ_PAR_Pervious, Me.RBTM_EQ_PAR_Impervious, Me.RBTM_EQ_PAR_Auto})
        Me.PopupMenu3.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_Analysis_Conventional, Me.RBTM_Analysis_Paratie, Me.RBTM_Analysis_Both, Me.RBTM_Analysis_FEM, Me.RBTM_Analysis_FEM_LEM})
        Me.PopupMenu6.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_Drained_Drained, Me.RBTM_Drained_Undrained, Me.RBTM_Drained_SelectUndrained, Me.RBTM_Drained_TOTALSTRESS})
        Me.PopupMenu7.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_Water_Hydrostatic, Me.RBTM_Water_SimpleFlow, Me.RBTM_Water_Flownet, Me.RBTM_Water_UserMode, Me.RBTM_Water_BalanceThick, Me.RBTM_Water_Balance, Me.RBTM_Water_Transient, Me.RBTM_Water_UnconfinedFlow})
        Me.PopupMenu8.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_DR_D_No, Me.RBTM_DR_D_Coulomb})
        Me.PopupMenu9.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_RES_D_Ignore, Me.RBTM_RES_D_Coulomb, Me.RBTM_RES_D_Caquot, Me.RBTM_RED_D_Lancellotta, Me.RBTM_RES_D_DM72, Me.RBTM_RES_D_EC7, Me.RBTM_RES_D_EC7_Orr, Me.RBTM_RES_D_Coulomb_DAS})
        Me.PopupMenu10.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_DR_D_No2, Me.RBTM_DR_D_Coulomb2})
        Me.PopupMenu11.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_RES_D_Ignore2, Me.RBTM_RES_D_Columb2, Me.RBTM_RES_D_Caquot2, Me.RBTM_RES_D_Lancellotta2, Me.RBTM_RES_D2_DM72, Me.RBTM_RES_D_EC72, Me.RBTM_RES_D_EC7_Orr2, Me.RBTM_RES_D_Coulomb_DAS2})
        Me.PopupMenu12.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_Drive_Ka, Me.RBTM_Drive_Ko, Me.RBTM_Drive_Peck, Me.RBTM_Drive_CustomTrap, Me.RBTM_Drive_FHWA, Me.RBTM_Drive_TwoStep, Me.RBTM_Drive_User, Me.RBTM_Drive_AdaptiveApparent, Me.RBTM_Drive_TwoStepUser, Me.RBTM_Drive_NYC_DEP, Me.BTN_Drive_KaKo, Me.BTN_Drive_GermanEAB, Me.BTN_Drive_AASHTO, Me.BTN_DriveCTA, Me.BTN_Drive_Schnabel1982, Me.BTN_Drive_WMATA})
        Me.PopupMenu13.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_SupportMode_Normal, Me.RBTM_SupportMode_Trib})
        Me.PopupMenu14.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_CANT_Free, Me.RBTM_CANT_Fixed})
        Me.PopupMenu15.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_DR_Below_Normal, Me.RBTM_DR_Below_Zero, Me.RBTM_DR_Below_Ka, Me.RBTM_DR_Below_UserSlopes, Me.BTN_BelowExcNYCDEP})
        Me.PopupMenu16.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_RES_Kp, Me.RBTM_RES_Ko, Me.RBTM_RES_KoMult, Me.RBTM_RES_KpDivide})
        Me.PopupMenu17.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_WALL1_D_No, Me.RBTM_WALL1_D_PerCent, Me.RBTM_WALL1_D_SetD})
        Me.PopupMenu18.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_WALL2_D_No, Me.RBTM_WALL2_D_PerCent, Me.RBTM_WALL2_D_Set})
        Me.PopupMenu19.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_Change_Add, Me.RBTM_Change_EraseStageAll, Me.RBTM_Change_EraseAll})
        Me.PopupMenu20.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_ALL_EC3_2007, Me.RBTM_ALL_ASD9, Me.RBTM_ALL_LRFD13th, Me.RBTM_ALL_Italian_UNI, Me.RBTM_ALL_BS_Steel, Me.RBTM_ALL_Other, Me.RBTM_ALL_NTC_2008, Me.RBTM_ALLother_EC3_1993, Me.RBTM_ALLother_LRFD2nd, Me.RBTM_ALLother_LRFD2000, Me.RBTM_ALLother_AASHTO_ASD, Me.RBTM_ALLother_AASHTO_ULT00})
        Me.PopupMenu21.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_CONC_E207, Me.RBTM_CONC_ACI2008, Me.RBTM_CONC_EC2_1993, Me.RBTM_CONC_ACI2002, Me.RBTM_CONC_NTC2008, Me.RBTM_CONC_ITA2000_ULT, Me.RBTM_CONC_ITA2000_ALL})
        Me.PopupMenu22.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_Surface_Reset, Me.RBTM_Surface_LeftLevel, Me.RBTM_Surface_RightLevel, Me.RBTM_Surface_Table, Me.RBTM_Surface_LeftBench, Me.RBTM_Surface_LeftSlope, Me.RBTM_Surface_RightBench, Me.RBTM_Surface_RightSlope, Me.Separator12})
        Me.PopupMenu23.Items.AddRange(New System.Windows.Forms.Control() {Me.RTB_Base, Me.RTB_AutoItalian, Me.RTB_AutoCanadian, Me.RTB_AutoToRock, Me.RTB_AutoToEL, Me.RTB_AutoFHWA, Me.RTB_BS8081_1989, Me.RTB_AutoITA_EQ})
        Me.PopupMenu24.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_STR_Standard_0, Me.RBTM_STR_Standard_1, Me.RBTM_STR_Standard_2, Me.RBTM_STR_Standard_3, Me.RBTM_STR_Standard_4, Me.RBTM_STR_Standard_5, Me.RBTM_STR_Standard_6, Me.RBTM_STR_Standard_1_CAN})
        Me.PopupMenu26.Items.AddRange(New System.Windows.Forms.Control() {Me.MNU_LegendOn, Me.MNU_LegendOff})
        Me.PopupMenu27.Items.AddRange(New System.Windows.Forms.Control() {Me.MNU_DIS_PRESS_Lines, Me.MNU_DIS_PRESS_LinesArrows, Me.MNU_DIS_PRESS_Fill_Arrows, Me.MNU_DIS_PRESS_Fill})
        Me.PopupMenu25.Items.AddRange(New System.Windows.Forms.Control() {Me.MNU_DIS_LeftRight, Me.MNU_DIS_Left, Me.MNU_DIS_Right, Me.MNU_DIS_Over})
        Me.PopupMenu28.Items.AddRange(New System.Windows.Forms.Control() {Me.MNU_DIS_M_Lines, Me.MNU_DIS_M_Shade, Me.MNU_DIS_M_Gradient})
        Me.PopupMenu37.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_customLayers, Me.BTN_ResetCustomLayers, Me.TOG_DrawCustomLayerLine, Me.RBTN_SlopeShowALL})
        Me.PopupMenu38.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_SlopeArrows, Me.TOG_SlopeShowNormal, Me.TOG_SlopeShowWater, Me.TOG_SlopeShowShear, Me.TOG_SlopeShowSelected, Me.TOG_SlopeShowSliceVals, Me.TOG_SlopeShowInterslice, Me.TOG_SlopeShowCoord, Me.TOG_SLOPE_CHAR_0, Me.TOG_SLOPE_CHAR_1, Me.TOG_SLOPE_CHAR_2, Me.TOG_SLOPE_CHAR_3, Me.TOG_SLOPE_CHAR_4, Me.TOG_SLOPE_CHAR_5})
        Me.PopupMenu33.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_SLP_ANAL_MP, Me.TOG_SLP_ANAL_SPENCER, Me.TOG_StoreIntermediateSurfaces, Me.Separator41, Me.TOG_SLP_ANAL_ORDINARY, Me.TOG_SLP_ANAL_BISHOP})
        Me.PopupMenu34.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SLP_CENTER_RECT})
        Me.PopupMenu35.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SLP_SUR_CIRCULAR, Me.BTN_SLP_SUR_CIRC_ACTW, Me.BTN_SLP_SUR_CIRC_PASW, Me.BTN_SLP_SUR_CIRC_ACTPASW, Me.Button6, Me.BTN_SLP_SUR_USER, Me.BTN_SLP_CENTER_PT, Me.Separator44, Me.BTN_SLP_CENTER_RECT_REL, Me.BTN_SLP_CENTER_PT_REL, Me.BTN_SLP_CENTER_PT_LOW_SUPPORT, Me.BTN_SLP_CENTER_PT_LOW_SUPPORT_R, Me.TOG_SLOPE_AUTO_SETLEFT, Me.TOG_SLOPE_AUTO_SETRIGHT})
        Me.PopupMenu36.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SLP_RAD_SINGLE, Me.BTN_SLP_RAD_2P, Me.BTN_SLP_RAD_2VAL, Me.TOG_SLP_RadiiWallBottom})
        Me.PopupMenu29.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator22})
        Me.PopupMenu39.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_NailsIncludeShear, Me.BTN_NailsIgnoreShear, Me.Separator46, Me.BTN_SoilNails_External, Me.BTN_SoilNails_Internal})
        Me.PopupMenu40.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_ImportGeologismiki, Me.BTN_ExtractCPTtoBorings, Me.Button4})
        Me.PopupMenu41.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Save2})
        Me.PopupMenu42.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Open2})
        Me.PopupMenu43.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_AdjustKoWithFR, Me.TOG_UseActualKaKPinParatie, Me.Separator51, Me.TOG_AllowSlaveTension})
        Me.PopupMenu44.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DrawGWT, Me.TOG_DrawPorePressureLine, Me.Separator53, Me.RBTN_Water_DefineUserPress, Me.Separator54, Me.TOG_UseWaterLiner, Me.BTN_IntegrityCheck, Me.Separator55, Me.TOG_FR_OnClays1, Me.Separator56, Me.TOG_FR_OnClays2, Me.BTN_WaveOptions, Me.RBTN_Results_WavePressures, Me.BTN_WAVE_OPTS, Me.TOG_TIDAL, Me.BTN_FloodAnalysisSettings, Me.TOG_WAVE_ISFLOODING, Me.TOG_FLOW_ISFLOODING})
        Me.PopupMenu4.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_CF_TAB_0, Me.TOG_CF_TAB_1, Me.TOG_CF_TAB_2, Me.TOG_CF_TAB_3, Me.Separator57, Me.TOG_CustomResultAxisPos})
        Me.PopupMenu45.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_TrenchResults, Me.BTN_Trench_TableResults})
        Me.PopupMenu47.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SoilR_PositionOnSurface, Me.BTN_SoilR_EraseAll})
        Me.PopupMenu48.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_EraseMSEwalls})
        Me.PopupMenu49.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_ThrustAuto, Me.BTN_Thrust_Man0, Me.BTN_Thrust_Man1})
        Me.PopupMenu50.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator65})
        Me.PopupMenu51.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_ProblemType_Auto, Me.TOG_ProblemType_0, Me.TOG_ProblemType_1, Me.TOG_ProblemType_3, Me.Separator66, Me.BTN_LinkDS, Me.TOG_ProblemType_2})
        Me.PopupMenu52.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Edit_STRmatChanges, Me.BTN_STRmatChange_Erase, Me.BTN_STRmatChange_EraseAll})
        Me.PopupMenu53.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_ToeFS_passive, Me.TOG_ToeFS_Rotation, Me.TOG_ToeFS_Length, Me.TOG_FS_embed_Circ})
        Me.PopupMenu54.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_BasalFS})
        Me.Panel6.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabGeneral})
        Me.TabGeneral.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TabPage1, Me.TAB_TREEVIEW, Me.Tab3D})
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.GRB_LowerViewDraw})
        Me.TAB_TREEVIEW.Controls.AddRange(New System.Windows.Forms.Control() {Me.ToolStrip2, Me.GRB_Locale})
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tool_select, Me.Tool_Erase2, Me.Tool_Split, Me.Tool_Excavate, Me.Tool_Backfill, Me.MNU_AddNewLinkedSectionToolStripMenuItem})
        Me.CNTM_WallOptions.Items.AddRange(New System.Windows.Forms.Control() {Me.btn_Draw_Wall_Element_Left, Me.btn_Draw_Wall_Element_Right})
        Me.PopupMenu58.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_AddLeftWallBeam})
        Me.PopupMenu59.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_AddRightWallbeam, Me.Separator1})
        Me.PopupMenu5.Items.AddRange(New System.Windows.Forms.Control() {Me.RBTM_SCODE_None, Me.Separator9, Me.BTN_SelectSoilCode, Me.Separator20, Me.RBTM_SCODE_EUR1, Me.RBTM_SCODE_EUR2, Me.Separator10, Me.RBTM_SCODE_ITA1, Me.RBTM_SCODE_ITA2, Me.RBTM_SCODE_ITA3, Me.RBTM_SCODE_ITA5, Me.Separator11, Me.RBTM_SCODE_UseMulti, Me.Separator21, Me.BTN_CurrentSoilCodeSettings, Me.BTN_SCODES_GEN_PEN_DOT, Me.Separator79, Me.BTN_SCODES_GEN_EUR07, Me.BTN_SCODES_GEN_DM08, Me.BTN_SCODES_GEN_XP94, Me.BTN_SCODES_GEN_GR, Me.BTN_SCODES_GEN_DIN, Me.BTN_SCODES_GEN_AASHTO2010, Me.BTN_SCODES_GEN_BS_6349, Me.BTN_SCODES_BS_97_ACCIDENTAL, Me.BTN_SCODES_GEN_BS_EC7, Me.BTN_SCODES_GEN_BS_EC7_DA1_AND_ACCIDENTAL, Me.BTN_SCODES_GEN_AASHTO9TH_EXTEND, Me.BTN_SCODES_PAS8610_2016, Me.BTN_SCODES_AREAMA_2019, Me.BTN_SCODES_ASCE7_22_LRFD, Me.BTN_SCODES_AASHTO9TH_SEPARATEWIND, Me.BTN_SCODES_GEN_EUR_DA1})
        Me.PopupMenu60.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_Stage_Delete, Me.BTN_Stage_Insert, Me.BTN_Stage_Copy, Me.BTN_Stage_Paste})
        Me.PopupMenu61.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator83, Me.BTN_EditWall2, Me.Separator82, Me.BTN_EditTiebacks2, Me.BTN_EditStruts2, Me.BTN_EditSlabs2, Me.BTN_EditHelical2, Me.BTN_EditWales2, Me.Separator81, Me.BTN_EditMaterials2, Me.Separator2, Me.BTN_SLP_SUR_AUTO, Me.btnMaterialConcrete, Me.btnReinforcementSteel, Me.btnSteel, Me.btnMaterialUser, Me.btnMaterialTimber, Me.BTN_WaleSections, Me.BTN_HydWaleSections, Me.BTN_HydStruts})
        Me.Tab3D.Controls.AddRange(New System.Windows.Forms.Control() {Me.TREE_3D, Me.GRB_3DWiz})
        Me.PopupMenu62.Items.AddRange(New System.Windows.Forms.Control() {Me.Button5, Me.Separator8, Me.Separator50, Me.Separator84, Me.Separator38})
        Me.PopupMenu63.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator85, Me.BTN_LEM_Blum, Me.BTN_LEM_FHWA, Me.BTN_LEM_SIMPLE_SPAN_NEG, Me.BTN_WALL_NEG_MOMENT, Me.BTN_LEM_CT_SHORING_MANUAL})
        Me.PopupMenu64.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_ActiveSearch2, Me.BTN_Test_AutoSearchPressures, Me.BTN_AutoThrustOptions, Me.BTN_PassiveSearch2, Me.Separator71, Me.TOG_Show_Ka_Kp_Searches})
        Me.PopupMenu65.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_EQ_2_AUTO, Me.TOG_EQ_2_LEFT, Me.TOG_EQ_2RIGHT})
        Me.PopupMenu66.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_NL_ARCH_YES, Me.TOG_NL_ARCH_NO, Me.Separator95, Me.TOG_WallDeltaDifferentDrive1, Me.TOG_WallDeltaDifferentDrive2, Me.Separator96})
        Me.PopupMenu67.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_THRUST_AUTO, Me.TOG_THRUST_MANUAL, Me.TOG_THRUST_USER, Me.BTN_TEST_ACTIVE_CUSTOM, Me.Separator98, Me.BTN_SheetPileCorrosion, Me.BTN_TEST_PASSIVE_CUSTOM, Me.Separator99, Me.TOG_Drive_Use3D, Me.BTN_3D_PressureSearchOptions, Me.Separator100, Me.TOG_3D_PassWedge, Me.Separator101, Me.TOG_UpdateSu})
        Me.GRB_3DWiz.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonGenerateTriangles, Me.ButtonGenerateHoloLink})
        Me.PopupMenu68.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_TB_STR_DEFAULT, Me.TOG_TB_STR_Custom, Me.TOG_TB_STR_CODE, Me.Separator74})
        Me.PAN_SPEECH.Controls.AddRange(New System.Windows.Forms.Control() {Me.TXT_Speech, Me.Panel21})
        Me.PopupMenu46.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_BOR_EXACT, Me.BTN_BOR_SIDE, Me.BTN_BOR_SIDE_TABLE, Me.BTN_GenHoloItems})
        Me.CNTM_Right_3D.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CNTM_R3D_ADD, Me.CNTM_R3D_DELETE, Me.CNTM_R3D_ACT, Me.CNTM_R3D_DEACT, Me.CNTM_R3D_Act_FromThisStage, Me.CNTM_R3D_DeactUpToStage, Me.MNU_Sections_AddAsNew, Me.AddAsNewSectionToolStripMenuItem, Me.CopySectionToolStripMenuItem, Me.PasteSectionToolStripMenuItem})
        Me.PopupMenu69.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DRAW_3D_WALESTRUTCONFIG, Me.TOG_DRAW_3D_PERIMETER, Me.TOG_3D_SNAP, Me.BTN_Calc3D_Settings, Me.Separator110, Me.BTN_LEM_WMATA})
        Me.PopupMenu70.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_ADD_WALLRIGHT, Me.BTN_DELETE_WALL_RIGHT, Me.BTN_InsertWallOnLeft, Me.BTN_DeleteLeftWall})
        Me.PopupMenu71.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_OptSTRUTS3D_Exist, Me.Separator118, Me.BTN_Move3Dlevel, Me.Separator119, Me.BTN_3D_RENAME_STRUTS_WALERS, Me.Separator120, Me.BTN_3D_ActivatePreviousStage, Me.BTN_3D_DeactivatePreviousStage, Me.Separator121, Me.BTN_3D_ActivateNextStage, Me.BTN_3D_DeactNextStage, Me.Separator122, Me.Separator123, Me.BTN_3D_DeactivateCurrentStage, Me.BTN_3D_ActivateCurrentStage, Me.Separator3DaddDel, Me.BTN_3D_AddNewSupportLevel, Me.BTN_TimberStrutSections, Me.BTN_TimberWaleSections, Me.Separator124, Me.TOG_Wall1_General, Me.TOG_Wall1_Temporary, Me.TOG_Wall1_Permanent, Me.Separator125, Me.TOG_Wall2_General, Me.TOG_Wall2_Temporary, Me.TOG_Wall2_Permanent, Me.Separator126, Me.TOG_PartialConsolidation, Me.TOG_DrawTiedown, Me.TOG_DrawPinColumn, Me.TOG_DrawSlabElem, Me.ToggleButton1, Me.TOG_DrawPileElem, Me.TOG_CANT_CALTRANS, Me.Separator127, Me.TOG_DrawWallSegment3D, Me.TOG_DrawWaler3DonWallSeg, Me.BTN_AdvancedSoilEstimation, Me.BTN_ViewStatSoil})
        Me.PopupMenu72.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_CPT_qt2, Me.TOG_CPT_SBTn2, Me.TOG_CPT_fs2, Me.TOG_CPT_u22})
        Me.PopupMenu73.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator128, Me.TOG_EST_DENSITY, Me.TOG_EST_FRICTION, Me.TOG_EST_Su, Me.TOG_EST_E, Me.Separator129, Me.TOG_EST_ShowPTvals, Me.TOG_EST_SHOW_LEGEND, Me.TOG_EST_DR, Me.TOG_EST_e50, Me.TOG_EST_Kreese, Me.TOG_OCR_EST, Me.TOG_EST_BONDS, Me.BTN_SOILEST_PLAN, Me.Separator130, Me.BTN_Atterberg_limits, Me.Separator131, Me.TOG_Show_AtterbergLimits, Me.BTN_OCR_TESTS, Me.TOG_Show_OCR_Tests, Me.TOG_TestsTableView, Me.TOG_ShowSPT, Me.BTN_Est_FromSPT, Me.BTN_SoilStatisticalProp, Me.TOG_ANALYSIS_STATISTICAL, Me.BTN_STAT_SETTINGS})
        Me.PopupMenu74.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEM_DISP_NO_ARROWS, Me.TOG_FEM_DISP_COMB, Me.TOG_FEM_DISP_DX, Me.TOG_FEM_DISP_DZ, Me.Separator132, Me.TOG_FEM_DISP_ARROWS_SHOWVALS, Me.Separator133, Me.Separator134})
        Me.PopupMenu75.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_BC_Vesic_1973, Me.TOG_BC_Meyerhoff_1963, Me.TOG_BC_HANSEN_1970, Me.TOG_BC_EC7, Me.Separator135})
        Me.PopupMenu76.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DRAW_FE_SECTION, Me.TOG_FE_SECTIONS_HIDE, Me.BTN_SOE_FOOTINGS_NL, Me.TOG_DRAW_SOILZONE, Me.Separator140, Me.BTN_SOILZONES_ERASE})
        Me.PopupMenu77.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_INCL_CONT_NONE, Me.TOG_INCL_CONT_POLAR, Me.TOG_INCL_CONT_X, Me.TOG_INCL_CONT_Y})
        Me.PopupMenu78.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator1423, Me.BTN_SensorConnectToSup, Me.Separator142})
        Me.PopupMenu79.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_VIEW_BUILDING_ALERT_STATUS, Me.Separator1433, Me.BTN_InclMomentList, Me.TOG_InclMomentCalc, Me.TOG_InclinoMoment_ShowM, Me.TOG_InclinoMoment_ShowDX, Me.BTN_PassInclToStage, Me.Separator143, Me.TOG_InclinometerStageSelectDX, Me.TOG_INCL_SHOW_FITTEDDX, Me.TOG_SHOW_INCL_STAGE_MOMENT, Me.BTN_StageInclinoManualEdit})
        Me.PopupMenu80.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_TOPO_ImportUpdatePTS, Me.BTN_SensorSummaryTable})
        Me.PopupMenu81.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_EditTimeLineEvents, Me.BTN_EraseAllTimeLineEvents, Me.Separator144V, Me.BTN_CTIME_SHOW_ALL, Me.BTN_CTIME_SHOW_STAGE, Me.Separator144VV, Me.TOG_CTIME_ANCHORS, Me.TOG_CTIME_STRUTS, Me.TOG_CTIME_WALLS, Me.Separator144re, Me.BTN_TopoTemplatesEdit, Me.BTN_SaveSiteMasterProject, Me.Sep144, Me.BTN_SLOPE_CUSTOM_STAGE, Me.BTN_SlopeDoNotUseCustom, Me.BTN_ImportDeep2D, Me.Separator1440, Me.Separator144})
        Me.PopupMenu82.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator145a, Me.TOG_SURFACEEL_DO_NOTSHOW, Me.TOG_SURFACEEL_SHADED_CONTOURS, Me.TOG_SURFACEEL_CONTOURS_ONLY, Me.TOG_SURFACEEL_SHADES_CONTOURS, Me.Separator145c, Me.TOG_SURFACEEL_POINTS, Me.BTN_GenSoilZoneWiz, Me.Separator145TT, Me.BTN_TopoGenGraphs, Me.BTN_TopoReportInstances, Me.Separator145AASD, Me.BTN_TOPO_AlertSets, Me.TOG_INCL_CONT_SETTLEMENT, Me.TOG_INCL_CONTOURS_INCLUDETOPO, Me.TOG_INCL_CONTOURS_INCLUDE_INCL, Me.Separator145t1, Me.BTN_ConnectTopoToDS})
        Me.PopupMenu83.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_TOPO_DS_VIEW_CLEAR, Me.TOG_TOPO_DS_VIEW_Dxyz, Me.TOG_TOPO_DS_VIEW_DxDS, Me.TOG_TOPO_DS_VIEW_Dxy, Me.TOG_TOPO_DS_VIEW_Dz, Me.TOG_TOPO_DS_VIEW_Dx, Me.TOG_TOPO_DS_VIEW_Dy, Me.Separator145, Me.TOG_TOPO_STORE_DS_GRAPHS, Me.Separator146, Me.BTN_SensorConnect2D_New, Me.Separator147, Me.TOG_DS_ForceKaFactorAASHTO})
        Me.PopupMenu84.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_Damage_Cost_Do_NotPerform, Me.Separator148, Me.TOG_Damage_Cost_Perform, Me.BTN_DamageCost_selectProfile, Me.Separator149, Me.BTN_DamageCostCalculateNow, Me.Separator150, Me.TOG_BDAMAGE_SHOW_COST_AVERAGE, Me.Separator151, Me.BTN_EXT_Damage_AllStructuresGlobal, Me.BTN_EXT_DamageIgnore, Me.BTN_Settle3D, Me.BTN_DamageSettings, Me.TOG_DAMAGE_COST_DO_NOT_PERFORM})
        Me.PopupMenu85.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DAMAGE_COST_CONTOUR_NONE, Me.TOG_DAMAGE_COST_CONTOUR_AVERAGE_UNIT, Me.TOG_DAMAGE_COST_CONTOUR_COST95, Me.TOG_DAMAGE_COST_CONTOUR_TOTAL, Me.TOG_DAMAGE_COST_CONTOUR_TOTAL_95, Me.Separator152BB, Me.BTN_Extruded_STR_AdjustEL, Me.BTN_TOPO_AdjustWallPer, Me.BTN_TopoGraphsDark, Me.TOG_BDG_MultiThread, Me.BTN_DGM_COST_CALC, Me.TOG_DAMAGE_COST_CONTOUR_CATEGORY})
        Me.PopupMenu86.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DRAW_2D_DESIGNSECTION, Me.TOG_TUNNEL_DS_QUICK_GEN, Me.Separator152_IMPGL, Me.BTN_ImportElevationsGoogle, Me.TOG_DrawSubwayAllignment, Me.BTN_ImportElevOpenStreet, Me.BTN_ImportTopo2, Me.TOG_ShowDTM_Triangulation, Me.TOG_DRAW_CROSS_SECTION, Me.Separator152CV, Me.TOG_DrawBoringOnMap, Me.TOG_POSITION_BORINGONMAP, Me.TOG_SHOW_3D_DXY, Me.TOG_DRAW_3D_EMBANKMENT, Me.Separator153, Me.Separator152, Me.TOG_GEN_DS_FROM_3D_EMBANKMENT, Me.TOG_ADD_SUBWAY_STATION})
        Me.PopupMenu87.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator154E, Me.TOG_DRAW_PROJECT_REGION2, Me.BTN_ImportBuildingsGoogleMap2, Me.BTN_ImportBuildingsAtCurrentLatLong2, Me.BTN_BLDG_IMPORT_FILE2, Me.BTN_RemoveEXTstruct2, Me.TOG_MOVE_PLAN2})
        Me.PopupMenu88.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_ImgPlan2})
        Me.PopupMenu89.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_MAP2, Me.BTN_TunnelSettlementAllDS, Me.Separator139a, Me.TOG_DRAW_UTILITY_QUICK, Me.Separator139d, Me.TOG_SHOW_DXY_UTILITIES})
        Me.PopupMenu90.Items.AddRange(New System.Windows.Forms.Control() {Me.ToggleButton2, Me.TOG_UTL_CONTOURS_DZ, Me.BTN_tunnelWizard})
        Me.PopupMenu91.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_CALC_3DFRAME, Me.BTN_Calc3D_CostONLY, Me.BTN_ExamineSTRwithinDIST})
        Me.PopupMenu92.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SOE_Wizard, Me.BTN_BasementWiz, Me.BTN_StationWizFull, Me.Separator139SLB, Me.BTN_3D_GEN_SLABS_AT_WALLPER, Me.BTN_3D_GenAllSlabs, Me.BTN_GenBasementWalls, Me.BTN_Gen_BasementWallsALL, Me.TOG_HIDE_EXTRUDED_STRUCTURES, Me.BTN_WIZ_EMBANKMENT, Me.BTN_3D_WIZ_CATERPILLAR_SOE, Me.BTN_WIZ_BREAKWATER})
        Me.PopupMenu93.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEMQ_qx, Me.TOG_FEMQ_qy, Me.TOG_FEMQ_absq, Me.RBTN_Results_CPHI})
        Me.PopupMenu94.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEMprin_s1, Me.TOG_FEMprin_s2, Me.TOG_FEMprin_s3, Me.TOG_FEMprin_FAILRAT, Me.TOG_FEMprin_LoadAngle})
        Me.PopupMenu95.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DRAW_FE_ShowEle, Me.TOG_DRAW_FE_ShowNodes, Me.Separator139BCC, Me.TOG_RT_BC_IncludeMsoilRESX, Me.TOG_FEM_normu, Me.BTN_SuProfileList, Me.BTN_SuProfileAssign, Me.Separator139, Me.TOG_UTL_CONTOURS_axialStrain, Me.TOG_UTL_CONTOURS_ShearStrainV, Me.TOG_UTL_CONTOURS_ShearStrainH, Me.TOG_UTL_CONTOURS_ShearStrainCOMB, Me.BTN_DAMAGE_UTIL_ONLY, Me.TOG_UTL_CONTOURS_DAMAGESCORE})
        Me.PopupMenu96.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_UTL_PROF_EDIT, Me.BTN_UTL_PROF_RESET, Me.BTN_UTL_PROF_ADD_NEW, Me.BTN_UTL_DMG_DEL})
        Me.PopupMenu97.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_TransportCalc, Me.BTN_TrimSurfaceBeyondProject, Me.TOG_ADD_3DRAKER, Me.Separator156cc, Me.BTN_TrasportServiceLevels})
        Me.PopupMenu98.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_PointOfInterestAdd, Me.BTN_PointOfInterestGENAUTO, Me.BTN_PointsOfInterestDelete, Me.BTN_RoutingOptions, Me.SeparatorTRV, Me.TOG_Draw_PointsOfInterest})
        Me.PopupMenu99.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_TRANSPORT_None, Me.TOG_TRANSPORT_SERVICELEVEL, Me.Separator156, Me.TOG_TRANSPORT_VIEWROUTES, Me.TOG_ARCH_ALL_DS, Me.BTN_FEM_DRAWSCALE, Me.Separator157, Me.BTN_WALESEG_RECONNECT})
        Me.PopupMenu100.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_SETTL_3D_NO_PT, Me.TOG_SETTL_3D_SHOW_DV, Me.TOG_MoveMapRef, Me.BTN_TRASPO_BASIC_CALC, Me.Separator158})
        Me.PopupMenu101.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM_SEISMIC_PSEUDOSTATIC, Me.BTN_FEM_SEISMIC_TIMEHISTORY, Me.BTN_edit_Time_Histories})
        Me.PopupMenu102.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_GRV_SUP_0, Me.TOG_GRV_SUP_1, Me.TOG_GRV_SUP_2})
        Me.PopupMenu103.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_MSE_SLIDE_0, Me.TOG_MSE_SLIDE_1, Me.Separator161MSE})
        Me.PopupMenu104.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_MSE_BEARING_0, Me.TOG_MSE_BEARING_1, Me.TOG_GRAVITY_AVERAGE_BEARING_STRESS, Me.BTN_EXTR_STR_REGEN_WALLS, Me.Separator161CC, Me.BTN_ConsequenceLevel})
        Me.PopupMenu105.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_LC_CAN_NR24, Me.BTN_LC_CAN_NR24_28_CRANES, Me.Separator161, Me.BTN_LC_CAN_S16_9_LOW, Me.BTN_LC_CAN_S16_9_TYP, Me.BTN_LC_CAN_S16_9_HIGH, Me.Separator162})
        Me.PopupMenu106.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DRAW_STONE_COLUMN, Me.TOG_DRAW_STONE_COLUMN_GROUP, Me.BTN_STONEC_DEL_ALL, Me.BTN_RailwaySpeedProf, Me.BTN_FEM_CALC_RESUME_FROM_LAST, Me.BTN_EQUATIONS_INCLUDE, Me.Separator163CD, Me.BTN_LaunchCadmapper, Me.TOG_GRAV_HIGH_FS_ROT, Me.BTN_3D_FEM_VIEW_MODEL, Me.TOG_DRAW_WALL_TO_INSERT, Me.BTN_timeDomainResults, Me.Separator163D, Me.Separator163OPP, Me.Separator163, Me.Separator164, Me.TOG_SOURCE_POINTS_SHOW, Me.BTN_SourcePointsRegen})
        Me.PopupMenu107.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_ExportBIMfile, Me.BTN_TrainTravelAnalysisResults, Me.Separator165CC, Me.BTN_SEGMENTAL_RING_TEMPLATES, Me.BTN_SEG_LINING_PANELS, Me.TOG_FEM_RESET_DISPLACEMENTS, Me.TOG_UseSteelForSecantShear, Me.BTN_TBM_Profiles, Me.BTN_TunnelGaskets, Me.TOG_BIM_ExportGroundSurfaceAsSLAB})
        Me.PopupMenu108.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SUBWAY_OPT_PERFORM, Me.Separator1651, Me.BTN_SUBWAYOPT_GEN_STATIONS_FROM_ROADS, Me.TOG_FIT_START_STATION, Me.TOG_FIT_STATION_AT_POINT2, Me.TOG_FIT_END_STATION, Me.Separator1652, Me.TOG_SUBWAY_OPT_DRAW_REGION, Me.TOG_SUBWAY_SEARCH_NO_PASS_REGIONS, Me.Separator1653, Me.TOG_SUBWAYOPT_SHOW_STATIONS, Me.TOG_OPTIMIZE_TUNNEL_LINING, Me.BTN_SubwayOperationalSettings, Me.BTN_SubwayOperationalAnalyze, Me.BTN_SubwayOperationalResults, Me.BTN_SubwayOper_ShowNewResults})
        Me.PopupMenu109.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEM_HideTunnelResults, Me.TOG_SHOW_TUNNEL_JOINT_STRESSES, Me.TOG_TUNNEL_JOINT_ROTATIONS, Me.BTN_TunnelDataOpts, Me.TOG_Tunnel_Settlement, Me.TOG_Tunnel_Settlement_Consolidation})
        Me.PopupMenu110.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_TUNNEL_SPRINGS_DO_NOT_RUN, Me.TOG_MOVE_ROADS, Me.TOG_HideRoads, Me.BTN_ImportSubwayDXF, Me.TOG_DRAW_FE_MESHZONE, Me.TOG_TUNNEL_SHOW_VOLUMELOSS, Me.TOG_TUNNEL_SHOW_INFLOWS, Me.Separator165, Me.Separator166, Me.Separator167CC, Me.Separator167, Me.Separator168FW})
        Me.PopupMenu111.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM3D_MODEL_OPT})
        Me.PopupMenu112.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM3D_StageOpts, Me.BTN_FEM3D_ADD_STAGE, Me.BTN_FEM3D_DELETESTAGE, Me.BTN_FEM3D_InsertStage})
        Me.PopupMenu113.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_RESFEM_SOIL_NONE, Me.Separator168, Me.TOG_RESFEM_SOIL_Sxx, Me.TOG_RESFEM_SOIL_SYY, Me.TOG_RESFEM_SOIL_SZZ, Me.Separator169, Me.TOG_RESFEM_SOIL_txx, Me.TOG_RESFEM_SOIL_TYY, Me.TOG_RESFEM_SOIL_TYZ, Me.Separator170, Me.TOG_RESFEM_SOIL_DX, Me.TOG_RESFEM_SOIL_DYY, Me.TOG_RESFEM_SOIL_DZZ, Me.TOG_RESFEM_SOIL_DTOTAL, Me.TOG_RESFEM3D_SOIL_FAILRAT, Me.TOG_RESFEM3D_SOIL_LOADANGLE})
        Me.PopupMenu114.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_RESFEM3_SUP_NONE, Me.Separator171, Me.TOG_RESFEM3_SUP_AXIAL, Me.Separator173, Me.TOG_RESFEM3_SUP_Qy, Me.TOG_RESFEM3_SUP_SHEAR_Qz, Me.Separator172, Me.TOG_RESFEM3_SUP_TORSION, Me.Separator174, Me.TOG_RESFEM3_SUP_Mxx, Me.TOG_RESFEM3_SUP_Myy, Me.Separator175, Me.TOG_RESFEM3_SUP_Uxx, Me.TOG_RESFEM3_SUP_DYY, Me.TOG_RESFEM3_SUP_DZZ, Me.Separator176, Me.TOG_RESFEM3_SUP_rx, Me.TOG_RESFEM3_SUP_ry, Me.TOG_RESFEM3_SUP_rz})
        Me.PopupMenu115.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEM3D_HIDE_SOIL, Me.TOG_FEM3D_HIDE_WALLS, Me.TOG_FEM3D_HideBuildings, Me.TOG_FEM3D_HIDE_ANCHORS3D, Me.TOG_FEM3D_HIDE_SLABS3D, Me.TOG_FEM3D_HIDE_LOADS, Me.TOG_FEM3D_HIDE_FOUNDATIONS, Me.TOG_FEM3D_HIDE_TUNNELS, Me.TOG_FEM3D_HIDE_BOLTS, Me.TOG_FEM3D_HIDE_SOILZONES, Me.TOG_FEM3D_HIDE_walers, Me.TOG_FEM3D_HIDE_struts})
        Me.PopupMenu116.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_EDIT_GROUNDSURFACE, Me.BTN_SURFACE_EXC_EDIT, Me.BTN_FEM3D_WATER})
        Me.PopupMenu117.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM3D_SOIL_STRATA_EDIT, Me.Separator181})
        Me.PopupMenu118.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_RESFEM3_SHELL_NONE, Me.Separator177, Me.TOG_RESFEM3_SHELL_s11, Me.TOG_RESFEM3_SHELL_s22, Me.TOG_RESFEM3_SHELL_s12, Me.Separator178, Me.TOG_RESFEM3_SHELL_m11, Me.TOG_RESFEM3_SHELL_m22, Me.TOG_RESFEM3_SHELL_m12, Me.Separator179, Me.TOG_RESFEM3_SHELL_q1, Me.TOG_RESFEM3_SHELL_q2, Me.Separator180, Me.TOG_RESFEM3_SHELL_ux, Me.TOG_RESFEM3_SHELL_uy, Me.TOG_RESFEM3_SHELL_uz, Me.Separator182, Me.TOG_RESFEM3_SHELL_rx, Me.TOG_RESFEM3_SHELL_ry, Me.TOG_RESFEM3_SHELL_rz, Me.TOG_RESFEM3_SHELL_COMB_S, Me.TOG_RESFEM3_SHELL_uxy})
        Me.PopupMenu119.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM3D_CALC, Me.BTN_FEM3D_CALC_FROM_LAST, Me.TOG_FEM3D_SHOW_DEFORMED, Me.BTN_LAGGING_ARCHING})
        Me.PopupMenu120.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEM3U_DesignSection, Me.TOG_FEM3U_Drained, Me.TOG_FEM3U_UNDRAINED, Me.TOG_FEM3U_DEFAULT})
        Me.PopupMenu121.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_FEM3D_HYD, Me.TOG_FEM3D_FLOW, Me.TOG_FEM3D_HideWaterSurfaces, Me.TOG_TUNNELRES_SMOOTH, Me.TOG_LimitCantileverShear, Me.BTN_LimitCantileverShear})
        Me.PopupMenu122.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_3D_ADD_WALL_PERIMETER_SURCHARGES, Me.TOG_FEM3D_VIEWMAXSCALES, Me.TOG_DRAW_STRUT_SPLAY, Me.BTN_REMOVE_DUPLICATE_STR, Me.BTN_REGEN_WALLPERIMETER_ELEV, Me.BTN_Anchors3DIntersect, Me.Separator183cc, Me.BTN_Anchor3DIntersectionRep, Me.TOG_ANCHOR3D_SHOW_INTERSECTED, Me.TOG_ShowIntersectionCones})
        Me.PopupMenu123.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator183AAA, Me.BTN_ANCH3D_SetAngles, Me.BTN_ANCH3D_SetAngles_CurrentLevel, Me.Separator183AABB, Me.BTN_ANCH3D_TO_ROCK_ALL, Me.Separator183f, Me.BTN_DeleteAnchorsAboveWalls, Me.BTN_MoveTopAnchorRows, Me.Separator183NC, Me.BTN_3D_NODES_MERGE_DELETE})
        Me.PopupMenu124.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_HK_2020_GFM, Me.BTN_HK_2020_PFM, Me.Separator183PB, Me.TOG_PILE_ABUT_MODE})
        Me.PopupMenu125.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_RESFEM3_U_PressuresSteady, Me.TOG_RESFEM3_U_NoRES, Me.TOG_RESFEM3_U_Excess, Me.TOG_RESFEM3_U_Waterflow, Me.TOG_RESFEM3_U_FlowX, Me.TOG_RESFEM3_FlowY, Me.TOG_RESFEM3_U_TotalHead})
        Me.PopupMenu126.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_GIF_EXPORT, Me.BTN_GIF_ExportMultDS})
        Me.PopupMenu127.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_FEM3D_ExportGIF, Me.BTN_FEM3D_GIF_LAST_CLEAR})
        Me.PopupMenu128.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator183, Me.BTN_GEN_FEM3D_2D_SECTION, Me.TOG_FEM3D_Hide2Dsections, Me.Separator184, Me.BTN_FEM3D_LineViewItems, Me.TOG_FEM3D_LinesVisible, Me.Separator186, Me.TOG_FEM3D_DIS_EXTRUDE})
        Me.PopupMenu134.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_DRAW_3D_PINPILE, Me.Separator189BB, Me.BTN_DELETE_ALL_BRACKETS, Me.BTN_BRACKETS_GEN_THIS_LEVEL, Me.BTN_BRACKETS_REGEN_ALL, Me.Separator1893, Me.BTN_SHOW_3D_SUMMARY, Me.Separator189CC, Me.BTN_COLUMNS_QUICK_GEN, Me.Separator189, Me.TOG_GEN_DECK_BEAMS})
        Me.PopupMenu135.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SCODES_GEN_CALTRANS_12b, Me.BTN_SCODES_GEN_CALTRANS_12_MOD_B, Me.BTN_CALTRANS_2019_8TH, Me.BTN_CALTRANS_2019_8TH_ABUTMENTS, Me.Separator190, Me.TOG_UseAxialFSgeotechForOpt, Me.TOG_FS_HYD_WalLEmbed, Me.BTN_FS_ROT_ADVANCED, Me.BTN_INCL_PASS_FITTED_FROM_OTHER_DS, Me.BTN_SCODES_GEN_CALTRANS_12, Me.BTN_SCODES_GEN_CALTRANS_12_MOD, Me.BTN_CALTRANS_SETTINGS})
        Me.PopupMenu137.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_CAP_PILE_R_NotVisib, Me.TOG_CAP_PILE_R_Total, Me.TOG_CAP_PILE_R_XY, Me.TOG_CAP_PILE_R_X, Me.TOG_CAP_PILE_R_Y, Me.TOG_CAP_PILE_R_LocalXY, Me.TOG_ShowPileXDirection, Me.TOG_CAP_PILE_R_Z, Me.BTN_EditStrutPressLevels3D, Me.BTN_ImportBoringsAI, Me.TOG_PILERES_LOCAL_REACT})
        Me.ApplicationMenuRightPanePopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.ButtonSaveAs_, Me.SaveAsVersion2007_, Me.SaveAsVersion2006_, Me.BTN_SaveAsVersion2012, Me.BTN_SaveAsVersion2011_1})
        Me.Panel21.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel9})
        Me.PopupMenu55.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator67, Me.Separator68, Me.Separator69, Me.Separator70})
        Me.PopupMenu56.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_ADD_RAKER_PILE})
        Me.PopupMenu57.Items.AddRange(New System.Windows.Forms.Control() {Me.Separator191, Me.Separator192})
        Me.PopupMenu138.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SCODE_USACE_EM1110_2_2104_TableE1, Me.BTN_SCODE_USACE_EM1110_2_2104_TableE2, Me.BTN_SCODE_USACE_EM1110_2_2104_TableE3})
        Me.PopupMenu139.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_AI_CHAT_DO_NOT_START, Me.BTN_START_WIZ, Me.BTN_AI_GenerateProblemCases, Me.Separator193})
        Me.PopupMenu140.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SCODES_GEN_CN3_2, Me.BTN_SCODES_GEN_CN2_2, Me.BTN_SCODES_GEN_CN1_2, Me.BTN_SCODES_SWEDEN_EC7_1997})
        Me.PopupMenu141.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_CalibrationAnalysis, Me.btn_getstartedWiz2, Me.BTN_ExampleVideos, Me.BTN_TrainingVideos})
        Me.PopupMenu31.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_ShowLoadCombinations, Me.Separator23, Me.BTN_GenerateLCpermutations, Me.Separator24, Me.BTN_GenerateAllDS, Me.BTN_EditLoadCombs, Me.BTN_LoadCombAssign})
        Me.PopupMenu32.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_STRC_US_ALLOW, Me.BTN_STRC_US_LRFD, Me.BTN_STRC_EUR, Me.Separator25, Me.Separator26, Me.BTN_CodeAdvanced, Me.BTN_STRC_ITA, Me.BTN_STRC_US_AASHTO, Me.BTN_STRC_EUR_ALLOW, Me.BTN_STRC_IS800_2007, Me.BTN_CODEMODE_ASD1989, Me.BTN_AASHTO_GSBTW2, Me.BTN_AASHTO_GFRP2})
        Me.PopupMenu129.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_SCODES_EC7_23_CC1, Me.BTN_SCODES_EC7_23_CC2, Me.BTN_SCODES_EC7_23_CC3, Me.BTN_HEELBLOCKS, Me.TOG_DRAW_Utility2D})
        Me.PopupMenu130.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_HDD_RES_Pmax, Me.TOG_HDD_RES_Ufluid, Me.BTN_HDD_Calc3D, Me.Separator1888, Me.BTN_HDD_CALCULATE_3D})
        Me.PopupMenu131.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_HDD_OPTS_2D, Me.BTN_HDD_CALC_2D, Me.TOG_HDD_RES_PullThrust, Me.BTN_UtilitySections, Me.TOG_RES_HDD_StressCheck, Me.TOG_RES_HDD_Settlement, Me.TOG_RES_HDD_Pmin})
        Me.PopupMenu132.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_AI_SOE_CALC, Me.BTN_AI_SOE_OPTS})
        Me.PopupMenu133.Items.AddRange(New System.Windows.Forms.Control() {Me.TOG_HDD_STR_NONE, Me.TOG_HDD_STR_MAX})
        Me.Panel9.Controls.AddRange(New System.Windows.Forms.Control() {Me.LST_Sections})
        Me.RDROP_DisplayResults.Popup = Me.PopupMenu25
        Me.BTN_recentFiles.Popup = Me.RecentFilesPopup
        Me.BTN_CustomLayers.Popup = Me.PopupMenu37
        Me.DRP_SlopeOther.Popup = Me.PopupMenu38
        Me.BTN_CPT.Popup = Me.PopupMenu40
        Me.DropSave.Popup = Me.PopupMenu41
        Me.DropOpen.Popup = Me.PopupMenu42
        Me.SPL_AdvancedNLoptions.Popup = Me.PopupMenu43
        Me.btnWater.Popup = Me.PopupMenu44
        Me.DROP_CF_Table.Popup = Me.PopupMenu4
        Me.SPLT_Trench.Popup = Me.PopupMenu45
        Me.SplitButton1.Popup = Me.PopupMenu47
        Me.SPLT_MSE_Options.Popup = Me.PopupMenu48
        Me.DRP_ThrustMode.Popup = Me.PopupMenu49
        Me.DRP_ProblemType.Popup = Me.PopupMenu51
        Me.BTN_STR_MatChange2.Popup = Me.PopupMenu52
        Me.SPLT_ToeFS.Popup = Me.PopupMenu53
        Me.SPLT_Basal.Popup = Me.PopupMenu54
        Me.editEditWall1.Popup = Me.PopupMenu58
        Me.btnEditWall2B.Popup = Me.PopupMenu59
        Me.RibbonDrop_SCODE.Popup = Me.PopupMenu5
        Me.DRP_STAGES_DEL.Popup = Me.PopupMenu60
        Me.DropDown2.Popup = Me.PopupMenu61
        Me.SPL_CodeOptions.Popup = Me.PopupMenu32
        Me.DRP_BEAM_LEM.Popup = Me.PopupMenu63
        Me.SPLT_TEST_ActiveWedges.Popup = Me.PopupMenu64
        Me.DRP_EQ_Mode_TwoWalls.Popup = Me.PopupMenu65
        Me.SPLT_NL_Arching.Popup = Me.PopupMenu66
        Me.SPLT_THRUST.Popup = Me.PopupMenu67
        Me.SPLT_TIEBACK_STR_MODE.Popup = Me.PopupMenu68
        Me.SPL_BORING_SHOW.Popup = Me.PopupMenu46
        Me.DRP_3D_DRAW.Popup = Me.PopupMenu69
        Me.MNU_UseRightWall.Popup = Me.PopupMenu70
        Me.DRP_Opt3D.Popup = Me.PopupMenu71
        Me.SPLT_CPT.Popup = Me.PopupMenu72
        Me.SPLT_STATISTICAL_RES.Popup = Me.PopupMenu73
        Me.DRP_FEM_Arrows.Popup = Me.PopupMenu74
        Me.SPLT_BEARING_CAP.Popup = Me.PopupMenu75
        Me.DRP_FE_SEC.Popup = Me.PopupMenu76
        Me.DRP_INCL_CONTOURS.Popup = Me.PopupMenu77
        Me.SPLT_CONNECT_SENSOR.Popup = Me.PopupMenu78
        Me.SPLT_TOPO.Popup = Me.PopupMenu80
        Me.SPLT_TimeLine.Popup = Me.PopupMenu81
        Me.SPLT_SurfaceElevations.Popup = Me.PopupMenu82
        Me.DRP_TOPO_DS_VIEW.Popup = Me.PopupMenu83
        Me.SPLT_BuildingDamageCost.Popup = Me.PopupMenu84
        Me.DRP_DAMAGE_COST_CONTOURS.Popup = Me.PopupMenu85
        Me.SPLT_3D_WIZ.Popup = Me.PopupMenu86
        Me.SPLT_BUILDINGS.Popup = Me.PopupMenu87
        Me.SPLT_Images.Popup = Me.PopupMenu88
        Me.SPLT_MAP.Popup = Me.PopupMenu89
        Me.SplitButton2.Popup = Me.PopupMenu90
        Me.SPLT_CALC_3D.Popup = Me.PopupMenu91
        Me.SPLT_Wizard2D.Popup = Me.PopupMenu92
        Me.DRP_FEM_q.Popup = Me.PopupMenu93
        Me.DRP_FEM_sprin.Popup = Me.PopupMenu94
        Me.DRP_FE_SHOW.Popup = Me.PopupMenu95
        Me.SPLT_UTIL_DAMAGE_CLASS.Popup = Me.PopupMenu96
        Me.SPLT_TRANSPORTATION.Popup = Me.PopupMenu97
        Me.SPLT_PointsOfInterest.Popup = Me.PopupMenu98
        Me.SPLT_TRANSPORT_RESULTS.Popup = Me.PopupMenu99
        Me.LST_Sections.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me._PanelMain.BringToFront()
        Me.Ribbon1.ApplicationMenu = Me.ApplicationMenu1
    End Sub

    Private Sub InitializeComponentPart8()
        Me.DRP_SETTLVIEW_OPT.Popup = Me.PopupMenu100
        Me.BTN_FEM_Seismic_Mode.Popup = Me.PopupMenu101
        Me.GRP_GRAV_ROT_FS.Popup = Me.PopupMenu102
        Me.DRP_MSE_Sliding.Popup = Me.PopupMenu103
        Me.DRP_MSE_BEARING.Popup = Me.PopupMenu104
        Me.DRP_CODES_CAN.Popup = Me.PopupMenu105
        Me.DRP_DRAW_STONE_COL.Popup = Me.PopupMenu106
        Me.SPLT_BIM.Popup = Me.PopupMenu107
        Me.SPLT_SUBWAY_OPTIMIZER.Popup = Me.PopupMenu108
        Me.DRP_Tunnel2D.Popup = Me.PopupMenu109
        Me.SPLT_TUNNEL_ANALYSIS_OPTS.Popup = Me.PopupMenu110
        Me.SPLT_FEM3D_MODEL_OPT.Popup = Me.PopupMenu111
        Me.SPLT_FEM3D_STAGE_OPTS.Popup = Me.PopupMenu112
        Me.SPLT_FEM3D_HIDE.Popup = Me.PopupMenu115
        Me.SPLT_3D_SURFACES.Popup = Me.PopupMenu116
        Me.SPLT_3D_SOIL.Popup = Me.PopupMenu117
        Me.SPLT_FEM3D_CALC.Popup = Me.PopupMenu119
        Me.DRP_FEM3D_Undrained.Popup = Me.PopupMenu120
        Me.SPLT_FEM3D_WAT.Popup = Me.PopupMenu121
        Me.DRP_3D_SURCHARGE.Popup = Me.PopupMenu122
        Me.DRP_Anchor3D_QUICK.Popup = Me.PopupMenu123
        Me.DRP_HK_CODES.Popup = Me.PopupMenu124
        Me.DRP_RES_WATER3D.Popup = Me.PopupMenu125
        Me.SPLT_GIF_GENERATOR.Popup = Me.PopupMenu126
        Me.DRP_FEM3D_GIF.Popup = Me.PopupMenu127
        Me.DRP_FEM3D_soilcutsection.Popup = Me.PopupMenu128
        Me.DRP_DRAW_3D_ELEMENTS.Popup = Me.PopupMenu134
        Me.DRP_SCODES_CALTRANS.Popup = Me.PopupMenu135
        Me.DRP_CAP_PLAN_REACT.Popup = Me.PopupMenu137
        Me.DropDown1.Popup = Me.ApplicationMenuRightPanePopupMenu1
        Me.DRP_Supports.Popup = Me.PopupMenu56
        Me.DRP_Loads.Popup = Me.PopupMenu57
        Me.DRP_SCODES_USACE.Popup = Me.PopupMenu138
        Me.SPLT_AI_CHAT.Popup = Me.PopupMenu139
        Me.SPLT_CN_LoadCombs.Popup = Me.PopupMenu140
        Me.SPLT_CALIBRATION_AI.Popup = Me.PopupMenu141
        Me.SPLT_LoadComb.Popup = Me.PopupMenu31
        Me.SPLT_EC7_2023.Popup = Me.PopupMenu129
        Me.DRP_HYDFRAC_RES.Popup = Me.PopupMenu130
        Me.SPLT_HDD_2D.Popup = Me.PopupMenu131
        Me.SPLIT_AI_EXC.Popup = Me.PopupMenu132
        Me.DRP_HDD_STRESS_CHECKS.Popup = Me.PopupMenu133
        Me.RibbonDrop_EQ_Method.Popup = Me.PopupMenu1
        Me.RBTN_EQ_PAR_Water.Popup = Me.PopupMenu2
        Me.RibbonDrop_AnalysisType.Popup = Me.PopupMenu3
        Me.RibbonDrop_DrainedMode.Popup = Me.PopupMenu6
        Me.RibbonDrop_WaterMode.Popup = Me.PopupMenu7
        Me.RibbonDrop_Drive_FrictionMode.Popup = Me.PopupMenu8
        Me.RibbonDrop_RES_FrictionMode.Popup = Me.PopupMenu9
        Me.RibbonDrop_Drive_FrictionMode2.Popup = Me.PopupMenu10
        Me.RibbonDrop_RES_FrictionMode2.Popup = Me.PopupMenu11
        Me.RibbonDrop_Drive.Popup = Me.PopupMenu12
        Me.RibbonDrop_SupportModel.Popup = Me.PopupMenu13
        Me.RibbonDropDown_Cantilever.Popup = Me.PopupMenu14
        Me.RibbonDrop_DR_BelowSub.Popup = Me.PopupMenu15
        Me.RibbonDrop_Resist.Popup = Me.PopupMenu16
        Me.RibbonDrop_Wall1_D.Popup = Me.PopupMenu17
        Me.RibbonDrop_Wall2_D.Popup = Me.PopupMenu18
        Me.btnSoilTypes2.Popup = Me.PopupMenu19
        Me.RibbonDrop_SteelCode_Allow.Popup = Me.PopupMenu20
        Me.RBTN_CONC_Code.Popup = Me.PopupMenu21
        Me.RibbonDrop_SurfaceOptions.Popup = Me.PopupMenu22
        Me.RDROP_AutoTB.Popup = Me.PopupMenu23
        Me.RDROP_STR_Standard.Popup = Me.PopupMenu24
        Me.RDROP_Legend.Popup = Me.PopupMenu26
        Me.MNU_DIS_PRESSURES.Popup = Me.PopupMenu27
        Me.MNU_DIS_MOM_SHEAR.Popup = Me.PopupMenu28
        Me.BTN_SLP_ANALYSIS_OPT.Popup = Me.PopupMenu33
        Me.BTN_SLP_CENTER_OPT.Popup = Me.PopupMenu34
        Me.BTN_SlopeSurfaceType.Popup = Me.PopupMenu35
        Me.BTN_SLP_RAD_OPT.Popup = Me.PopupMenu36
        Me.BTN_TableSoilNails.Popup = Me.PopupMenu39
        Me.SPLT_SENSOR_RESULTS.Popup = Me.PopupMenu79
        Me.SPLT_RES_FEM3D_SOIL.Popup = Me.PopupMenu113
        Me.SPLT_RES_FEM3D_SUPPORTS.Popup = Me.PopupMenu114
        Me.SPLT_RES_FEM3D_WALLS.Popup = Me.PopupMenu118
    End Sub

End Class
End Namespace
