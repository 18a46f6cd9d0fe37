Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml
Imports RenveVo2.MOD_SectionComposite

Namespace VALRANO
Partial Public Class FRM_TunnelInstance
    Inherits Form


    ''' <summary>
    ''' WithEvents lets other members attach to these controls with Handles clauses. Assigning a
    ''' different control to one of these fields moves those handlers onto the new control.
    ''' </summary>
    Friend WithEvents COL_GASKET_OFF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_GasketResults As System.Windows.Forms.DataGridView
    Friend WithEvents TBC_OTHER_RES As System.Windows.Forms.TabControl
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_ERECTION_BOLT_RES As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_GASKET_BOLT_RES As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents TAB_TRACK As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_TRACK_ROT As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_TrackRotation As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents CHK_Override_TrackRotatio As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Keep the full type names on these fields. The file imports VisualStyleElement, whose nested
    ''' types include Button and TextBox, so short names could bind to those classes instead of the
    ''' controls.
    ''' </summary>
    Friend WithEvents BTN_CTA_SetTwoTracks As Elegant.Ui.Button
    Friend WithEvents BTN_CTA_Single_Crane As Elegant.Ui.Button
    Friend WithEvents BTN_CTA_NORMAL As Elegant.Ui.Button
    Friend WithEvents BTN_SetStandardSingleTrack As Elegant.Ui.Button
    Friend WithEvents BTN_SET_E80 As Elegant.Ui.Button
    Friend WithEvents BTN_AddTrack As Elegant.Ui.Button
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_Fire As System.Windows.Forms.DataGridView
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents COL_FIRE_STAGE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_IsActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FireMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinSegmentOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_LineLoads As System.Windows.Forms.DataGridView
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents BTN_AddNewCollisionLoad As Elegant.Ui.Button
    Friend WithEvents COL_LOAD_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_TYPE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_Load_IsActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_LOAD_POS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_LOAD_OFFSET_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LOAD_DIST_WIDTH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_WATER As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_SetSubwayTrack As Elegant.Ui.Button
    Friend WithEvents COL_x As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_xABS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_W As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_F As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TRAIN_NAME As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_TrainIsActive As System.Windows.Forms.DataGridViewCheckBoxColumn
    ''' <summary>
    ''' Both instances are created together with the form, so they exist before any handler runs.
    ''' </summary>
    Dim t1 As New MOD_Tunnels.TunnelInstance
    Dim Ttemp As New MOD_Tunnels.TunnelInstance
    Dim UpdateOnchange As Boolean = False

    ''' <summary>
    ''' Inside this class the name Val means this field. Calling the Visual Basic Val conversion
    ''' function here therefore needs its qualified name.
    ''' </summary>
    Dim Val As New MOD_SegmentalLining.TunnelSegmentSectionHolder
    Dim TrainTgs As New List(Of String)


  

    ''' <summary>
    ''' InitializeComponent must run first, because it creates the designer controls. The
    ''' localization calls below then receive the fully built form instead of an empty one.
    ''' </summary>
    Friend Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MOD_Localization.InitFormLocale(Me)
        ' The form is registered into the caller's document under the given node, after its locale
        ' has been set.
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub
End Class

End Namespace
