' Holds the fields, the WithEvents control references and the integer problem-type codes for a
' wizard form, split across partial class files that share one set of state. The Public constants
' identify each problem type by an Integer code. The controls are text boxes, check boxes, radio
' buttons, combo boxes, panels, group boxes and grid columns from both Elegant.Ui and
' System.Windows.Forms. Event handlers in other parts of the class attach to these WithEvents
' fields through Handles clauses.
Imports Clipper2Lib.Clipper
Imports DeepEx2014.MOD_INPUT

Namespace DEEPEX2014
Partial Public Class FRM_Wizard : Inherits Form

    ''' <summary>
    ''' A class-level Dim is Private, so this flag is visible only inside FRM_Wizard, but from every
    ''' partial file of the class. It starts as False until some code sets it.
    ''' </summary>
    Dim GetValues As Boolean
    ''' <summary>
    ''' This field is Private like the one above and starts at 0 until it is assigned.
    ''' </summary>
    Dim MyUnitSystem0 As Integer

    ''' <summary>
    ''' Bitmap wraps GDI+ resources and is IDisposable. When this field is replaced, the earlier
    ''' image keeps its resources until it is disposed or finalized.
    ''' </summary>
    Dim bmpGEN As Bitmap
    ''' <summary>
    ''' As a Public field, code outside the form can read or write it, including after the form
    ''' closes. It is Nothing until something assigns it.
    ''' </summary>
    Public TextSoilsDescribe As String
    ''' <summary>
    ''' This Public field defaults to False, so it stays off unless code sets it.
    ''' </summary>
    Public EraseExistSoils As Boolean
#Region "DECLARATIONS1"
    'ProblemTYPE
    Public Const ProblemType_TiebacksOneWall As Integer = 0
    ''' <summary>
    ''' The codes are not contiguous: no constant here equals 4 or 7. Code that loops over or
    ''' range-checks problem types should test these names, not assume every value from 0 to 26 has
    ''' a meaning.
    ''' </summary>
    Public Const ProblemType_TiebacksTwoWalls As Integer = 1
    Public Const ProblemType_StrutsTwoWalls As Integer = 2
    Public Const ProblemType_RakersOneWall As Integer = 3
    Public Const ProblemType_DeadManWall As Integer = 5
    Public Const ProblemType_BinTypeWall As Integer = 6
    Public Const ProblemType_3D_Struts_Rect As Integer = 8
    ''' <summary>
    ''' VB names are case-insensitive, so this constant can be referenced with any casing, including
    ''' the ProblemType_ pattern its neighbours use.
    ''' </summary>
    Public Const ProblemTYpe_Circular As Integer = 9
    Public Const ProblemType_TopDown As Integer = 10
    Public Const ProblemType_Cantilever As Integer = 11
    Public Const ProblemType_SegmentedUnderpin As Integer = 12
    Public Const ProblemType_TieredWall As Integer = 13
    Public Const ProblemType_QuayWall As Integer = 14
    Public Const ProblemType_QuayWallSegmental As Integer = 15
    Public Const ProblemType_QuayWallSegmentalSlantedBase As Integer = 16
    Public Const ProblemType_MSE_BlockWall As Integer = 17
    Public Const ProblemType_MSE_PrecastPanels As Integer = 18
    Public Const ProblemType_QuayWall_WaveBarrier As Integer = 19
    Public Const ProblemType_3D_ArbitaryPerimeter As Integer = 20
    Public Const ProblemType_Cofferdam As Integer = 21
    Public Const ProblemType_Cofferdam_3D As Integer = 22
    Public Const ProblemType_GravityWall As Integer = 23
    Public Const ProblemType_SoilnailWall As Integer = 24
    Public Const ProblemType_BreakwaterWall As Integer = 25
    ''' <summary>
    ''' Const values are compiled into callers as literals. If a number here changes, other
    ''' assemblies that use it keep the old value until they are rebuilt.
    ''' </summary>
    Public Const ProblemType_BoundedMSEWall As Integer = 26
#End Region

#Region "DECLARATIONS2"
#End Region

    ''' <summary>
    ''' With Friend WithEvents, handlers declared with Handles on this field are unhooked from the
    ''' old control and hooked to the new one whenever the field is reassigned. Friend also lets
    ''' other code in the assembly reach the control.
    ''' </summary>
    Friend WithEvents LAB_L15 As Elegant.Ui.Label
    Friend WithEvents Label37 As Elegant.Ui.Label
    Friend WithEvents TXT_Sact As Elegant.Ui.TextBox
    Friend WithEvents TXT_Spas As Elegant.Ui.TextBox
    Friend WithEvents TXT_Swall As Elegant.Ui.TextBox
    Friend WithEvents Label21 As Elegant.Ui.Label
    Friend WithEvents Label28 As Elegant.Ui.Label
    Friend WithEvents TXT_AngleB As Elegant.Ui.TextBox
    Friend WithEvents TXT_Angle As Elegant.Ui.TextBox
    Friend WithEvents TXT_S As Elegant.Ui.TextBox
    Friend WithEvents Label10 As Elegant.Ui.Label
    Friend WithEvents CHK_RakersToSamePoint As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Lfix As Elegant.Ui.TextBox
    Friend WithEvents LAB_Lxif As Elegant.Ui.Label
    Friend WithEvents TXT_Lb As Elegant.Ui.TextBox
    Friend WithEvents LAB_Setback As Elegant.Ui.Label
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents LAB_SP1 As Elegant.Ui.Label
    Friend WithEvents TXT_K As Elegant.Ui.TextBox
    Friend WithEvents TXT_TBdesign As Elegant.Ui.TextBox
    Friend WithEvents CHK_TB_EST As Elegant.Ui.CheckBox
    Friend WithEvents CHK_NewSupportSections As Elegant.Ui.CheckBox
    Friend WithEvents CHK_IncludePrestressTiebacks As Elegant.Ui.CheckBox
    Friend WithEvents CHK_TBModelAsWires As Elegant.Ui.CheckBox
    Friend WithEvents TXT_TBprestress As Elegant.Ui.TextBox
    Friend WithEvents Label9 As Elegant.Ui.Label
    Friend WithEvents RB_SUP_EL2 As Elegant.Ui.RadioButton
    Friend WithEvents RB_SUP_EL1 As Elegant.Ui.RadioButton
    Friend WithEvents Label12 As Elegant.Ui.Label
    Friend WithEvents EFG_SUP1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_EquallySpace As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Nsupports As Elegant.Ui.TextBox
    Friend WithEvents TXT_CantD As Elegant.Ui.TextBox
    Friend WithEvents Label13 As Elegant.Ui.Label
    Friend WithEvents CHK_IncludeZeroLevel As Elegant.Ui.CheckBox
    Friend WithEvents LAB_L5 As Elegant.Ui.Label
    Friend WithEvents TXT_D1 As Elegant.Ui.TextBox
    Friend WithEvents Label16 As Elegant.Ui.Label
    Friend WithEvents LAB_L8 As Elegant.Ui.Label
    ''' <summary>
    ''' This label uses the System.Windows.Forms type, while the labels around it use
    ''' Elegant.Ui.Label. Code that sets appearance members must use the members of whichever type
    ''' is declared.
    ''' </summary>
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_h As Elegant.Ui.TextBox
    Friend WithEvents Label18 As Elegant.Ui.Label
    Friend WithEvents LAB_L9 As Elegant.Ui.Label
    Friend WithEvents TXT_h2 As Elegant.Ui.TextBox
    Friend WithEvents Label22 As Elegant.Ui.Label
    Friend WithEvents Label24 As Elegant.Ui.Label
    Friend WithEvents LAB_L10 As Elegant.Ui.Label
    Friend WithEvents EFG_SUP2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_h2B As Elegant.Ui.TextBox
    Friend WithEvents CHK_Springs As Elegant.Ui.CheckBox
    Friend WithEvents RB_Q_twoStep As Elegant.Ui.RadioButton
    Friend WithEvents RB_Q_doNotUse As Elegant.Ui.RadioButton
    Friend WithEvents RB_Q_triangular As Elegant.Ui.RadioButton
    Friend WithEvents TXT_q2 As Elegant.Ui.TextBox
    Friend WithEvents TXT_q1 As Elegant.Ui.TextBox
    Friend WithEvents TXT_Qtriang As Elegant.Ui.TextBox
    Friend WithEvents TXT_LQ1 As Elegant.Ui.TextBox
    Friend WithEvents TXT_LQ_Triang As Elegant.Ui.TextBox
    Friend WithEvents TXT_LQ2 As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Windows Forms radio buttons are mutually exclusive per parent container. Which of these
    ''' options can be chosen together therefore depends on the container each one is placed in.
    ''' </summary>
    Friend WithEvents RB_STR_LRFD As Elegant.Ui.RadioButton
    Friend WithEvents RB_STR_ASD As Elegant.Ui.RadioButton
    Friend WithEvents RB_STR_Eurocode_2007 As Elegant.Ui.RadioButton
    Friend WithEvents RB_STR_KeepCurrentSettings As Elegant.Ui.RadioButton
    Friend WithEvents EfgGroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Code_OneCase As Elegant.Ui.RadioButton
    Friend WithEvents RB_Code_AllinOne As Elegant.Ui.RadioButton
    Friend WithEvents RB_Code_ALLinDS As Elegant.Ui.RadioButton
    Friend WithEvents RB_Code_No As Elegant.Ui.RadioButton
    Friend WithEvents CHK_LinkDesignSection As Elegant.Ui.CheckBox
    Friend WithEvents CHK_CreateBaseCase As Elegant.Ui.CheckBox
    ''' <summary>
    ''' A Windows Forms ComboBox reports SelectedIndex -1 when nothing is selected. Code that
    ''' indexes lists by the selection must handle that case.
    ''' </summary>
    Friend WithEvents CBX_SoilCodeCase As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SoilCode As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_Next As Elegant.Ui.Button
    Friend WithEvents BTN_Previous As Elegant.Ui.Button
    Friend WithEvents RB_STR_Italian_08 As Elegant.Ui.RadioButton
    Friend WithEvents GRB_ClassicalMethods As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Classical As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_WallSections As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WallSections As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Unlike most check boxes here, this one is a System.Windows.Forms.CheckBox, so its state is
    ''' read through that type's Checked or CheckState members.
    ''' </summary>
    Friend WithEvents CHK_UseExistingWall As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_TiebackFreeLength As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_TBFR As System.Windows.Forms.Label
    Friend WithEvents RB_Cantilever As Elegant.Ui.RadioButton
    ''' <summary>
    ''' DataGridView cells hold their values as Object, which can be Nothing or DBNull for an empty
    ''' cell. Values read from these columns need a conversion and an empty check before any
    ''' arithmetic.
    ''' </summary>
    Friend WithEvents COL_D As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hexc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ELEV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite the CHK prefix, this field and the next are radio buttons. Checking one can clear
    ''' the other when they share a container, unlike independent check boxes.
    ''' </summary>
    Friend WithEvents CHK_ModelHalf As Elegant.Ui.RadioButton
    Friend WithEvents CHK_UseRight As Elegant.Ui.RadioButton
    Friend WithEvents PAN_Tiebacks As System.Windows.Forms.Panel
    Friend WithEvents PAN_Springs As System.Windows.Forms.Panel
    Friend WithEvents PAN_hNextStage As System.Windows.Forms.Panel
    Friend WithEvents LAB_Describe As System.Windows.Forms.Label
    Friend WithEvents GRB_Toe As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_ToeFS As System.Windows.Forms.Panel
    Friend WithEvents RTXT_TOE_DL As Elegant.Ui.TextBox
    Friend WithEvents TXT_ToeMinFS As Elegant.Ui.TextBox
    Friend WithEvents CHK_Toe_AutoDesign As Elegant.Ui.CheckBox
    Friend WithEvents LAB_L19 As Elegant.Ui.Label
    Friend WithEvents PIC_Circular As System.Windows.Forms.PictureBox
    Friend WithEvents RB_CircularShaft As Elegant.Ui.RadioButton
    Friend WithEvents GRB_Circular As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This Public Integer starts at 0. Code outside the form can set it, so its value is not
    ''' controlled by the form alone.
    ''' </summary>
    Public nSectionCur As Integer
    Friend WithEvents CHK_PassMax As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_S2 As Elegant.Ui.Label
    Friend WithEvents PAN_ResistUserSlope As System.Windows.Forms.Panel
    Friend WithEvents BTN_PassiveSlopeOptions As Elegant.Ui.Button
    Friend WithEvents PAN_DriveFluidPressures As System.Windows.Forms.Panel
    Friend WithEvents TXT_mAboveGWT As Elegant.Ui.TextBox
    Friend WithEvents LAB_G3 As Elegant.Ui.Label
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents TXT_mBelowGWT As Elegant.Ui.TextBox
    Friend WithEvents LAB_G4 As Elegant.Ui.Label
    Friend WithEvents Label121 As Elegant.Ui.Label
    ''' <summary>
    ''' SelectedIndex is -1 until an item is chosen, so code that reads the selection must handle
    ''' that value.
    ''' </summary>
    Friend WithEvents CBX_MSE_TrafficBarrier As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_MSE_TRAFFIC As System.Windows.Forms.Panel
    Friend WithEvents PAN_MSE_Barrier As System.Windows.Forms.Panel
    Friend WithEvents LAB_L94 As Elegant.Ui.Label
    Friend WithEvents TXT_BarrierBase As Elegant.Ui.TextBox
    Friend WithEvents Label126 As Elegant.Ui.Label
    Friend WithEvents LAB_L93 As Elegant.Ui.Label
    Friend WithEvents TXT_BarrierH As Elegant.Ui.TextBox
    Friend WithEvents Label125 As Elegant.Ui.Label
    Friend WithEvents LAB_L95 As Elegant.Ui.Label
    Friend WithEvents TXT_BarrierT As Elegant.Ui.TextBox
    Friend WithEvents Label127 As Elegant.Ui.Label
    Friend WithEvents PAN_BarrierStickup As System.Windows.Forms.Panel
    Friend WithEvents LAB_L96 As Elegant.Ui.Label
    Friend WithEvents TXT_Barrier_Xclear As Elegant.Ui.TextBox
    Friend WithEvents Label130 As Elegant.Ui.Label
    Friend WithEvents Label122 As Elegant.Ui.Label
    Friend WithEvents TXT_BarrierStickup As Elegant.Ui.TextBox
    Friend WithEvents Label128 As Elegant.Ui.Label
    Friend WithEvents PAN_Hwall2B As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents PAN_TIDAL_WATER_DIF As System.Windows.Forms.Panel
    Friend WithEvents PAN_QUAY_L4_m4 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Like the other WithEvents buttons, click handling binds through Handles clauses on this
    ''' field, not through explicit AddHandler calls.
    ''' </summary>
    Friend WithEvents BTN_EditBreakwater As Elegant.Ui.Button

    ''' <summary>
    ''' IContainer is the Windows Forms type that holds non-visual components so they can be
    ''' disposed together. The field is Nothing until it is assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
End Namespace
