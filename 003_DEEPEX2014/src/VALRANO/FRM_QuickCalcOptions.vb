' Declares the controls and private state of FRM_QuickCalcOptions, a Windows Forms Form, as one
' Partial part of the class, so these fields belong to the same class as any other Partial
' declaration of it. Controls come from two libraries, System.Windows.Forms and Elegant.Ui, and
' several kinds (label, check box, combo box, button, panel) appear in both, so code that reads or
' handles a control has to use its declared type. Which control sits inside which group box or
' panel depends on how the controls are added to their containers, not on the order of these
' declarations. The Private fields at the end hold form state that only code of this class can
' read or change.
Imports System.ComponentModel

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control is declared WithEvents, so Handles clauses can bind to it, and assigning a new
    ''' instance to the field moves those handlers to the new control. Renaming a field means
    ''' renaming every reference to it, including any Handles clause.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Friend access lets any code in the same assembly read these controls or assign new instances
    ''' to them, not only the form itself.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' One ErrorProvider can flag any number of input controls at once, and each control keeps its
    ''' own error text.
    ''' </summary>
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    ''' <summary>
    ''' LAB_ labels are named one by one, while the LabelN fields are numbered, and the numbers run
    ''' out of order in this list (Label8 is followed by Label35 and Label34), so a label's number
    ''' says nothing about where it is declared or which input it sits beside.
    ''' </summary>
    Friend WithEvents LAB_FHWAnote As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LAB_KpFS As System.Windows.Forms.Label
    Friend WithEvents LAB_KoMult As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_EQ_ExcessRu As System.Windows.Forms.Label
    Friend WithEvents LAB_EQ_BEF2 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_Delta As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LAB_SoilCase As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Panel_Ok is the only Elegant.Ui.Panel; Panel1 to Panel4 and every PAN_ field are
    ''' System.Windows.Forms.Panel, so the panels cannot all be handled through one panel type.
    ''' </summary>
    Friend WithEvents Panel_Ok As Elegant.Ui.Panel
    ''' <summary>
    ''' Every group box field, whatever its prefix (EfgGroup, EfgGroupBox, EFGgroup, GRB, Group_,
    ''' GroupBox), is a System.Windows.Forms.GroupBox; GroupBox1 and EfgGroup1_PeckFHWA both carry a
    ''' 1, and Group_Basal, GRB_Drive_Adaptive and GRB_CIRC_BASAL carry no number, so the numbers
    ''' are not a reliable key.
    ''' </summary>
    Friend WithEvents EfgGroup0_TrapezoidPressureOptions As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Every text box field in the class, with or without the TXT_ prefix, is an
    ''' Elegant.Ui.TextBox; its text arrives as a string, so numeric entries have to be parsed and
    ''' range-checked before use, and ErrorProvider1 can mark each box that fails.
    ''' </summary>
    Friend WithEvents TXT_HtriangBot As Elegant.Ui.TextBox
    Friend WithEvents TXT_HtriangKa As Elegant.Ui.TextBox
    Friend WithEvents TXT_KaTrapezoid As Elegant.Ui.TextBox
    Friend WithEvents TXT_KaTrapezoid2 As Elegant.Ui.TextBox
    Friend WithEvents TXT_mClays As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup1_PeckFHWA As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Use50PercentLimit As Elegant.Ui.CheckBox
    Friend WithEvents EfgGroup3_TwoStepPress As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Drive_TwoStep_RM2 As Elegant.Ui.TextBox
    Friend WithEvents TXT_Drive_TwoStep_RM1 As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup6_Settlement As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_SETTL_nD As Elegant.Ui.TextBox
    Friend WithEvents TXT_SETTL_iFP As Elegant.Ui.TextBox
    Friend WithEvents TXT_SETTL_DcminF As Elegant.Ui.TextBox
    Friend WithEvents TXT_SETTL_DsF As Elegant.Ui.TextBox
    Friend WithEvents CHK_SETTL_SpringClough As Elegant.Ui.CheckBox
    Friend WithEvents EfgGroupBox2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The RB_Prest radio buttons share the Prest tag, while TXT_Pr1 and TXT_Pr2 use the shorter
    ''' Pr, so a search for Prest finds only the three radio buttons.
    ''' </summary>
    Friend WithEvents RB_PrestFromTo As Elegant.Ui.RadioButton
    Friend WithEvents RB_PrestAll As Elegant.Ui.RadioButton
    Friend WithEvents RB_PrestThisStage As Elegant.Ui.RadioButton
    Friend WithEvents TXT_Pr2 As Elegant.Ui.TextBox
    Friend WithEvents TXT_Pr1 As Elegant.Ui.TextBox
    ''' <summary>
    ''' Label17 is an Elegant.Ui.Label, while every other numbered label is a
    ''' System.Windows.Forms.Label.
    ''' </summary>
    Friend WithEvents Label17 As Elegant.Ui.Label
    Friend WithEvents EfgGroup4_PassiveFS As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_KoPass As Elegant.Ui.TextBox
    Friend WithEvents TXT_KpDiv As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup5_UserEQ As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_EQ_Ru As Elegant.Ui.TextBox
    ''' <summary>
    ''' RB_EQ_Impervious and RB_EQ_Pervious are interleaved with the TXT_EQ_ boxes, and the bot
    ''' boxes are declared before the top ones; declaration order sets neither tab order nor
    ''' position.
    ''' </summary>
    Friend WithEvents RB_EQ_Impervious As Elegant.Ui.RadioButton
    Friend WithEvents TXT_EQ_Pbot As Elegant.Ui.TextBox
    Friend WithEvents RB_EQ_Pervious As Elegant.Ui.RadioButton
    Friend WithEvents TXT_EQ_Zbot As Elegant.Ui.TextBox
    Friend WithEvents TXT_EQ_Ptop As Elegant.Ui.TextBox
    Friend WithEvents TXT_EQ_Ztop As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup7_ElasticM As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_mElastic As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup10_Paratie As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseActualKaKp As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ControlESP As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Delta As Elegant.Ui.TextBox
    Friend WithEvents TXT_Paratie_Niter As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup9_StatisticalOpt As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Confidence As Elegant.Ui.TextBox
    Friend WithEvents CHK_STAT_AutoSTRConfidence As Elegant.Ui.CheckBox
    Friend WithEvents TXT_STAT_nIter As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup8_ParatieElastic As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_STRIP_Paratie As Elegant.Ui.CheckBox
    Friend WithEvents TXT_STRIP_BETA As Elegant.Ui.TextBox
    Friend WithEvents EfgGroup11_Caquot As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' CHK_KpCaquotEquation and RB_KpCaquot below are separate controls of different types, so
    ''' changing one has no effect on the other unless form code ties them together.
    ''' </summary>
    Friend WithEvents CHK_KpCaquotEquation As Elegant.Ui.CheckBox
    Friend WithEvents EfgGroup12_Kp As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Of the five RB_Kp radio buttons, RB_KpSoubra and RB_KpCaquot have no underscore after Kp
    ''' while the other three do, so a search for RB_Kp_ finds only three of them.
    ''' </summary>
    Friend WithEvents RB_KpSoubra As Elegant.Ui.RadioButton
    Friend WithEvents RB_KpCaquot As Elegant.Ui.RadioButton
    Friend WithEvents RB_Kp_Lancelotta As Elegant.Ui.RadioButton
    Friend WithEvents RB_Kp_Coulomb As Elegant.Ui.RadioButton
    Friend WithEvents RB_Kp_Rankine As Elegant.Ui.RadioButton
    Friend WithEvents EfgGroup13_SCODES As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SoilCodeCase As Elegant.Ui.ComboBox
    Friend WithEvents CBX_SoilCode As Elegant.Ui.ComboBox
    Friend WithEvents RBTN_SCODES_EDIT As Elegant.Ui.Button
    ''' <summary>
    ''' RB_Code_Multi, RB_Code_OneCase and RB_Code_No are declared next to CBX_SoilCodeCase and
    ''' CBX_SoilCode, but nothing in these declarations links a radio button to a combo box; any
    ''' such rule lives in form code.
    ''' </summary>
    Friend WithEvents RB_Code_Multi As Elegant.Ui.RadioButton
    Friend WithEvents RB_Code_OneCase As Elegant.Ui.RadioButton
    Friend WithEvents RB_Code_No As Elegant.Ui.RadioButton
    ''' <summary>
    ''' Both dialog button fields end in an underscore, RBTN_Cancel_ and RBTN_OK_, and every
    ''' reference or Handles clause has to include it.
    ''' </summary>
    Friend WithEvents RBTN_Cancel_ As Elegant.Ui.Button
    Friend WithEvents RBTN_OK_ As Elegant.Ui.Button
    Friend WithEvents ScreenTipControl1 As Elegant.Ui.ScreenTip
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    ''' <summary>
    ''' CHK_SolveUntilStage is an Elegant.Ui.CheckBox and CBX_SolveUntilStage an
    ''' Elegant.Ui.ComboBox; their names match after the prefix, so the prefix alone tells them
    ''' apart.
    ''' </summary>
    Friend WithEvents CHK_SolveUntilStage As Elegant.Ui.CheckBox
    Friend WithEvents CBX_SolveUntilStage As Elegant.Ui.ComboBox
    Friend WithEvents EFGgroup14_PassiveLimit As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_LimitPassive As Elegant.Ui.CheckBox
    Friend WithEvents TXT_PassiveMaxPressure As Elegant.Ui.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseWallRigidity As Elegant.Ui.CheckBox
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    ''' <summary>
    ''' These three settlement text boxes lack the TXT_ prefix used by the other Elegant.Ui text
    ''' boxes, so a search by prefix misses them.
    ''' </summary>
    Friend WithEvents SETTL_RAT_CANT As Elegant.Ui.TextBox
    Friend WithEvents SETTL_RAT_SUP_REMOVED As Elegant.Ui.TextBox
    Friend WithEvents SETTL_RAT_SUP_INPLACE As Elegant.Ui.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GRB_15_Wedge As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_ForceWedge As Elegant.Ui.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' VB identifiers are not case sensitive, so the mixed MIN, MAX and Max spellings in
    ''' TXT_WactMIN, TXT_WactMAX, TXT_WpassMax and TXT_WpassMIN do not matter in references from
    ''' code.
    ''' </summary>
    Friend WithEvents TXT_WactMIN As Elegant.Ui.TextBox
    Friend WithEvents CHK_OptimizeWedge As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_WactMAX As Elegant.Ui.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TXT_WpassMax As Elegant.Ui.TextBox
    Friend WithEvents TXT_WpassMIN As Elegant.Ui.TextBox
    Friend WithEvents CHK_Wedge_ACT As Elegant.Ui.CheckBox
    Friend WithEvents CBX_ProblemType As Elegant.Ui.ComboBox
    Friend WithEvents CHK_UserDrivingSide As Elegant.Ui.CheckBox
    Friend WithEvents GRB_7_8 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Group_Basal As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Clough As Elegant.Ui.CheckBox
    Friend WithEvents CHK_BasalFS As Elegant.Ui.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GRB16_ToeFS As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Toe_UseFSrot As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Toe_UseLength As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Toe_UseFSpass As Elegant.Ui.CheckBox
    Friend WithEvents GRB17_AdvancedNL As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_AllowTension As Elegant.Ui.CheckBox
    Friend WithEvents GRB18 As System.Windows.Forms.GroupBox
    Friend WithEvents Lab_LayerList As System.Windows.Forms.Label
    Friend WithEvents BTN_LayerLinesModify As Elegant.Ui.Button
    Friend WithEvents CBX_LayerLines As Elegant.Ui.ComboBox
    ''' <summary>
    ''' Unlike most CHK_ fields, this one is a System.Windows.Forms.CheckBox, as are
    ''' CHK_Adapt_UseSuPeck, the CHK_Basal options and the CHK_FHWA/CHK_FWHA options below. Code
    ''' that casts or loops over CHK_ controls as Elegant.Ui.CheckBox cannot treat these the same
    ''' way.
    ''' </summary>
    Friend WithEvents CHK_SupportsArePermanent As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Btrap As Elegant.Ui.TextBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    ''' <summary>
    ''' CHK_Drive_TrapSetPressure and CHK_Drive_FHWASetPressure are Elegant.Ui.CheckBox, while
    ''' CHK_FHWA_UseFSrot and the other FHWA check boxes further down are
    ''' System.Windows.Forms.CheckBox, so the FHWA check boxes cannot all be handled through one
    ''' CheckBox type.
    ''' </summary>
    Friend WithEvents CHK_Drive_TrapSetPressure As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Drive_FHWASetPressure As Elegant.Ui.CheckBox
    Friend WithEvents TXT_BtrapFHWA As Elegant.Ui.TextBox
    Friend WithEvents PAN_FHWA_HEXC As System.Windows.Forms.Panel
    Friend WithEvents PAN_FHWA2 As System.Windows.Forms.Panel
    Friend WithEvents GRB_19_NEG_MOMENTS As System.Windows.Forms.GroupBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents TXT_WallBeam_NegativeMoment As Elegant.Ui.TextBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents GRB_Drive_Adaptive As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This and the following CBX_ fields are System.Windows.Forms.ComboBox, while
    ''' CBX_SoilCodeCase, CBX_SoilCode, CBX_SolveUntilStage, CBX_ProblemType and CBX_LayerLines are
    ''' Elegant.Ui.ComboBox. Shared handling of CBX_ controls has to allow for both types.
    ''' </summary>
    Friend WithEvents CBX_Adaptive_HMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LAB_ADAP_HBOT As System.Windows.Forms.Label
    Friend WithEvents LAB_ADAP_HTOP As System.Windows.Forms.Label
    ''' <summary>
    ''' Names built on this tag vary (LAB_ADAP_, TXT_Adapt_, CBX_Adaptive_, PAN_AdaptDR_,
    ''' TXT_DriveAdapt_, PAN_AdaptKaKo), and PAN_Adapt_mKa differs in case from TXT_Adapt_mKA, so
    ''' only a case-insensitive search for adap finds them all.
    ''' </summary>
    Friend WithEvents TXT_Adapt_Hbot As Elegant.Ui.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TXT_Adapt_Htop As Elegant.Ui.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents CBX_Apparent_Method As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_Adapt_mKa As System.Windows.Forms.Panel
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents TXT_Adapt_mKA As Elegant.Ui.TextBox
    Friend WithEvents CHK_Adapt_UseSuPeck As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_DistributionApproach As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' BTN_EditSoilPress is a System.Windows.Forms.Button, while BTN_LayerLinesModify and the RBTN_
    ''' buttons are Elegant.Ui.Button. Members and event signatures should be checked against the
    ''' actual type before a control is swapped or handled generically.
    ''' </summary>
    Friend WithEvents BTN_EditSoilPress As System.Windows.Forms.Button
    Friend WithEvents PAN_AdaptDR_mH As System.Windows.Forms.Panel
    Friend WithEvents TXT_DriveAdapt_mH2 As Elegant.Ui.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents GRB_CIRC_BASAL As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_CIRC_SLOPE_METHOD As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_AdaptKaKo As System.Windows.Forms.Panel
    Friend WithEvents LAB_AdaptKaKo As System.Windows.Forms.Label
    Friend WithEvents TXT_RatKaKo As Elegant.Ui.TextBox
    ''' <summary>
    ''' CHK_BasalFS_Standard and CHK_BasalFS_Circular use BasalFS_, while CHK_Basal_PrandtlCN and
    ''' CHK_Basal_Prandtl use Basal_; all four are System.Windows.Forms.CheckBox, whereas
    ''' CHK_BasalFS above is an Elegant.Ui.CheckBox.
    ''' </summary>
    Friend WithEvents CHK_BasalFS_Standard As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Basal_PrandtlCN As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_BasalFS_Circular As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Basal_Prandtl As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_ApplyToWalls As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_NL_ANALYSIS_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_FHWA_PECK_SOFT_CLAY_GH As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_FHWA_UseFSrot As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' CHK_FWHA_AddWaterToThrust spells FWHA where its neighbors spell FHWA, so a search for
    ''' CHK_FHWA misses it.
    ''' </summary>
    Friend WithEvents CHK_FWHA_AddWaterToThrust As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_FHWA_MultWATER As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' PAN_FS_ROT_WALL, PAN_FS_ROT_WALL_OPT and PAN_FS_ROT_WALLM are all System.Windows.Forms.Panel
    ''' and differ only by suffix, so a reference to the wrong one still compiles and fails only at
    ''' run time.
    ''' </summary>
    Friend WithEvents PAN_FS_ROT_WALL As System.Windows.Forms.Panel
    Friend WithEvents PAN_FS_ROT_WALL_OPT As System.Windows.Forms.Panel
    Friend WithEvents CBX_FS_ROT_WALL_OPTION As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents LAB_M1 As System.Windows.Forms.Label
    Friend WithEvents TXT_FS_ROT_mRES_USER As Elegant.Ui.TextBox
    Friend WithEvents PAN_FS_ROT_WALLM As System.Windows.Forms.Panel
    ''' <summary>
    ''' CBX_NL_ENGINE is declared apart from CBX_NL_ANALYSIS_TYPE, and both are
    ''' System.Windows.Forms.ComboBox, so SelectedIndex reads -1 until an item is selected or set,
    ''' and code reading it has to allow for that.
    ''' </summary>
    Friend WithEvents CBX_NL_ENGINE As System.Windows.Forms.ComboBox

#Region "VARIABLES"

    ''' <summary>
    ''' Until the form code assigns them, the Boolean fields hold False and the Integer fields hold
    ''' 0.
    ''' </summary>
    Private GetValues As Boolean
    ''' <summary>
    ''' Reading Nst or nDES before form code assigns it gives 0 rather than an error; as a loop
    ''' bound, For i = 1 To 0 runs zero times, and as a divisor it would fail.
    ''' </summary>
    Private Nst As Integer
    ''' <summary>
    ''' EditRight1 and EditBoth1 are separate Booleans, so both can be True at the same time unless
    ''' form code keeps them apart.
    ''' </summary>
    Private EditRight1 As Boolean
    Private EditBoth1 As Boolean

    ''' <summary>
    ''' OptionSelect1 and nDES are Private like the rest of this region, so only code of
    ''' FRM_QuickCalcOptions, in any of its Partial parts, can set them.
    ''' </summary>
    Private OptionSelect1 As Integer
    Private nDES As Integer

#End Region

End Class
End Namespace
