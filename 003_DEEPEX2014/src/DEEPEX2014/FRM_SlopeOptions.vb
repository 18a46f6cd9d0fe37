' Declares the controls of the slope options form as Friend WithEvents fields of a partial Form
' class, along with one private integer and a component container. Nothing here creates or places
' a control, so each field stays Nothing until it is assigned. Event handlers bound with Handles
' follow whatever control a field holds at the time. The settings are spread across tab pages,
' group boxes and panels. Text boxes take typed values, check boxes take on/off options, combo
' boxes offer list choices, and radio buttons pick the method and the crack depth mode.
Imports System.Windows
Namespace DEEPEX2014
Partial Public Class FRM_SlopeOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents means any handler bound with a Handles clause follows the field: assigning a new
    ''' control to it detaches handlers from the old instance and attaches them to the new one.
    ''' Setting a field to Nothing stops those handlers firing.
    ''' </summary>
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    ''' <summary>
    ''' Group boxes only frame and caption their contents, but setting Enabled to False on one
    ''' disables every child control inside it, which greys out a whole block of options at once.
    ''' </summary>
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TextBox exposes its contents only as a String through Text, so any value typed here must
    ''' be parsed before use, and the code that reads it has to handle empty, blank or non-numeric
    ''' text.
    ''' </summary>
    Friend WithEvents TXT_Rot As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Reading Checked gives a Boolean. Because the field is WithEvents, a CheckedChanged handler
    ''' bound with Handles also fires when code sets Checked to a different value, not only when the
    ''' user clicks.
    ''' </summary>
    Friend WithEvents CHK_UseSingleRadius As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_D14 As System.Windows.Forms.Label
    Friend WithEvents TXT_rSingle As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_IncludeTiebackOnSliceShear As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    ''' <summary>
    ''' These text boxes are declared as separate fields with no grouping type, so nothing ties
    ''' TXT_MP_vEXP, TXT_MP_mEXP, TXT_MP_LamdaZero and TXT_MP_FSinit together, and renaming or
    ''' removing one means finding each place that reads it by name.
    ''' </summary>
    Friend WithEvents TXT_MP_vEXP As System.Windows.Forms.TextBox
    Friend WithEvents TXT_MP_mEXP As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TXT_MP_LamdaZero As System.Windows.Forms.TextBox
    Friend WithEvents TXT_MP_FSinit As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Method radio buttons (RB_Spencer, RB_Ordinary, RB_Bishop, RB_Janbu, RB_Morgensten) are
    ''' declared apart from one another. They act as one exclusive choice only while they share the
    ''' same parent container, so moving one into another panel or group box lets two be checked at
    ''' once.
    ''' </summary>
    Friend WithEvents RB_Spencer As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' GRB_ExactCenter and the other GRB_ group boxes are plain containers, and which controls sit
    ''' inside them is set by what is added to their Controls collection, not by these declarations.
    ''' </summary>
    Friend WithEvents GRB_ExactCenter As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_DXX As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LAB_L20 As System.Windows.Forms.Label
    Friend WithEvents LAB_L21 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zc As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TXT_Xc As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents LAB_L25 As System.Windows.Forms.Label
    Friend WithEvents TXT_DZZ As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents LAB_L22 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ystep1 As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TXT_Xstep1 As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    ''' <summary>
    ''' No link between this check box and GRB_ExactRadii exists in these declarations. If ticking
    ''' it is meant to enable or reveal that group, the link has to be made in code that handles
    ''' CheckedChanged.
    ''' </summary>
    Friend WithEvents CHK_UseExactRadius As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_ExactRadii As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Rstart As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents LAB_L24 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rfin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L23 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents CHK_SpecifyRcoordinates As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_CoordinateR As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L29 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z2 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L27 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z1 As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents LAB_L28 As System.Windows.Forms.Label
    Friend WithEvents TXT_X2 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L26 As System.Windows.Forms.Label
    Friend WithEvents TXT_X1 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    ''' <summary>
    ''' A TabPage shows only after it is added to a TabControl's TabPages collection, and its
    ''' position there, not the number in its name, sets the tab order, so TabPage8 need not be the
    ''' eighth tab.
    ''' </summary>
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_TensionCrack As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Auto and user crack depth exclude each other only if both stay in the same parent container.
    ''' </summary>
    Friend WithEvents RB_CrackAuto As Elegant.Ui.RadioButton
    ''' <summary>
    ''' These are declared with the Elegant.Ui radio button type rather than the Windows Forms type
    ''' used by the method buttons, so code that loops over controls testing for
    ''' System.Windows.Forms.RadioButton may not treat these two alike.
    ''' </summary>
    Friend WithEvents RB_CrackUser As Elegant.Ui.RadioButton
    Friend WithEvents LAB_L30 As System.Windows.Forms.Label
    Friend WithEvents TXT_AUTO_DYi As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents TXT_Auto_DXi As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents TXT_AutoIter As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents RB_Ordinary As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Panels such as PAN_TOL group controls so they can be shown, hidden or disabled together, and
    ''' setting Visible to False on a panel hides all its children whatever their own Visible
    ''' values.
    ''' </summary>
    Friend WithEvents PAN_TOL As System.Windows.Forms.Panel
    Friend WithEvents PAN_RECT_DXDY As System.Windows.Forms.Panel
    ''' <summary>
    ''' A ComboBox reports SelectedIndex as -1 while nothing is selected. Any index read here only
    ''' has meaning against the item list in the order it was filled, so reordering the items
    ''' changes what each index stands for.
    ''' </summary>
    Friend WithEvents CBX_CenterMethod As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_TiebShearAdjust As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseAdjustTiebackShear As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_FactorTiebackShear As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents CHK_IgnoreTBYatWall As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_UseAvailableResistance As System.Windows.Forms.CheckBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents TXT_NegAngleLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents CHK_LimitNegativeAngles As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_ForceWallShear As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Panel2 and PanelNegAngle break the PAN_ prefix pattern, so searching for that prefix will
    ''' not find them.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PanelNegAngle As System.Windows.Forms.Panel
    Friend WithEvents GRB_Wave As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Wave As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_Ru As System.Windows.Forms.Panel
    Friend WithEvents Label643 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ru As System.Windows.Forms.TextBox
    ''' <summary>
    ''' CHK_UseRu is declared next to PAN_Ru, TXT_Ru and Label643, but the declarations keep them
    ''' independent. Unchecking the box leaves TXT_Ru's text and enabled state as they are unless
    ''' code changes them.
    ''' </summary>
    Friend WithEvents CHK_UseRu As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_POS_ANG As System.Windows.Forms.Panel
    Friend WithEvents TXT_PosAngleLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents CHK_LimiPosAngle As System.Windows.Forms.CheckBox
    Friend WithEvents Label71r As System.Windows.Forms.Label
    Friend WithEvents CBX_HoekBrown As System.Windows.Forms.ComboBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents CBX_SoilReinfType As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' CHK_MultiSearch and CHK_MultiThreading are independent check boxes, so both, one or neither
    ''' can be checked, unlike the radio buttons.
    ''' </summary>
    Friend WithEvents CHK_MultiSearch As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_MultiThreading As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_AutoAlgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_UseSoftSoilExploration As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_WAVE_ADJUST As System.Windows.Forms.Panel
    Friend WithEvents Label72WR As System.Windows.Forms.Label
    Friend WithEvents TXT_WaveAdjust As System.Windows.Forms.TextBox
    Friend WithEvents CHK_WaveGround As System.Windows.Forms.CheckBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents CBX_DrivingSideMode As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Private Int32, so it is 0 until something in this class assigns it.
    ''' </summary>
    Private nSectionCur As Int32
    ''' <summary>
    ''' Designer container for non-visual components created with the form; anything placed in it is
    ''' expected to be released when the form is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Once the tab pages are added, TabControl1 holds them as child controls, so disposing the
    ''' form disposes them too, along with everything placed on them.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents RB_Bishop As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Like the other text boxes, TXT_nMAX accepts any characters unless its properties or handlers
    ''' restrict input, so a count read from it may be zero, negative or not a number at all.
    ''' </summary>
    Friend WithEvents TXT_nMAX As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
End Namespace
