' Declares part of a Windows Forms form class whose fields refer to DataGridViewTextBoxColumn
' objects, plus one private Integer. The column fields are Friend and WithEvents, so other code in
' the same assembly can read or replace them. Event handlers bound with Handles clauses follow
' whichever column instance a field currently holds. Every field starts as Nothing, so each column
' must be assigned before code touches its properties. The integer is the only state here that is
' not a grid column.
Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_SummaryPage
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Field names only tie code to objects; the header a user sees comes from each column's
    ''' HeaderText, so renaming a field changes no display text, and changing HeaderText leaves
    ''' every reference to the field intact.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WallMelement As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ShearElement As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' COL_STR1 to COL_STR3 sit together here while COL_STR4 comes later, but declaration order has
    ''' no effect on layout, because a grid places columns by DisplayIndex, which by default follows
    ''' the order columns are added to its Columns collection.
    ''' </summary>
    Friend WithEvents COL_STR1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_STR2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_STR3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FIC1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FIS1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Assigning a different column to a WithEvents field detaches Handles-clause handlers from the
    ''' old object and attaches them to the new one; assigning Nothing leaves those handlers bound
    ''' to no column at all.
    ''' </summary>
    Friend WithEvents COL_SupportRmax1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_STR4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_GEO1 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A text box column shows cell values through DefaultCellStyle.Format only when the value is
    ''' formattable, so a Double 1.2345 with Format "F2" displays as 1.23, while the String "1.2345"
    ''' displays unchanged.
    ''' </summary>
    Friend WithEvents COL_FSbasal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_PAS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_ROT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_Length As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_ZCUT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_mob As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_Active As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_HYD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Qflow As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_Slope As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_HOOP_FSBuck As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hoop_MaxF As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_HOOP_Max_Sigma As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FScircALL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_TipWedge2 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Column36 and Column35 are separate objects despite their near names; a column taken out of
    ''' one grid's Columns collection can then be added to another grid.
    ''' </summary>
    Friend WithEvents Column36 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Several grids have columns with parallel names in two sets, such as COL_FIC1 and COL_FIC2,
    ''' or COL_Qflow and COL_Qflow2. Each is a separate object. DataGridView refuses a column that
    ''' already belongs to another grid, so grids that show similar values each need their own
    ''' column instances.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The numbered DataGridViewTextBoxColumn names say nothing about which grid holds each column,
    ''' so that must be traced from where the column is added, not inferred from the number.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WallM22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Shear22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FIC2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FIS2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SupporR22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn35 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn37 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn38 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn39 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn40 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' COL_Qflow2, COL_FSlope and COL_COST_STAGE are distinct objects from COL_Qflow, COL_FS_Slope
    ''' and COL_COST. Changing a header or format on one does not change its counterpart.
    ''' </summary>
    Friend WithEvents COL_Qflow2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FSlope As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COST_STAGE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hoop_FS_Stage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hoop_Fmax_Stage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hoop_Stress_Stage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FScircDS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_TipWedge As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Column35 and every field above keep their reference after the column leaves a grid, so the
    ''' same object can be added back later without creating a new one.
    ''' </summary>
    Friend WithEvents Column35 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Dim at class level makes these three fields Private to the form. They are not reachable the
    ''' way the Friend controls above are. nSectionCur holds 0 until assigned, so anything that
    ''' reads it before a section is chosen sees 0.
    ''' </summary>
    Dim nSectionCur As Integer
End Class
End Namespace
