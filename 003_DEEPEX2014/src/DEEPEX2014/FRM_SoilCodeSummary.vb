' Declares the form's grid columns, its four unsized integer index arrays, a Boolean array and a
' Boolean flag; the WithEvents columns can be wired to handlers through Handles clauses, and each
' array must be sized before any code reads it.
Imports DEEPEX2014.MOD_General
Imports DevExpress.XtraPrinting.Native
Imports GMap.NET
Imports GMap.NET.Internals
Imports GMap.NET.MapProviders

Imports DEEPEX2014.MOD_SoilCodes.General_SoilCode 'Multicode class
Imports DEEPEX2014.MOD_StageClass.MultCodeUse  'Usercombination of soil codes'

Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FRM_SoilCodeSummary
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Col10 through Col13 are plain text columns; because they are WithEvents fields, assigning a
    ''' new column object to one detaches its Handles-bound handlers from the old object and
    ''' attaches them to the new one.
    ''' </summary>
    Friend WithEvents Col10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col13 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A text-box cell keeps whatever object is assigned to its Value, but a value typed by the
    ''' user is stored as a String unless the column's ValueType is set, so code reading numbers
    ''' from these columns has to convert them.
    ''' </summary>
    Friend WithEvents COL_FSearthRes As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FdriveEarth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WatDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_WatRES As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FHYD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FHYD_dSTAB As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A check-box cell's Value is Nothing until something sets it, so reading it as True or False
    ''' needs a Nothing check; a click in such a cell only changes the committed value once the edit
    ''' is committed or the cell leaves edit mode.
    ''' </summary>
    Friend WithEvents COL_MultInParatie As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_UseWallFS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CBX_Qskin As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FS_Qskin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Qnails As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_NailsFR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Cnails As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_SuNail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_UseFS_STR_Nails As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FS_STR_NAILS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DivideRatEnd As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_UseFS_Str_SNFacing As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FS_SNFacing As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_SNFacingPermanent As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Like the other check-box columns, this one holds a per-row Boolean in its cells rather than
    ''' a single setting for the whole grid.
    ''' </summary>
    Friend WithEvents COL_Use_SR_FS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FS_steelstrips_static As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_steelstrips_eq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_steelgrids_static As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_steelgrids_eq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_geosynthetic_static As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_geosynthetic_eq As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DoNotUseNetWater As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FS_Bearing As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_Sliding As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_F_VAR_FAR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_F_PERM_FAV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Use_FS_SoilR_GEO As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_FS_SoilR_GEO As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_FS_SoilR_GEO_EQ As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A text column like the others above; its position among the grid's columns depends on the
    ''' order in which the columns are added to the grid.
    ''' </summary>
    Friend WithEvents COL_FS_BEAR_MSE As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A button column has no click event of its own; clicks arrive through the owning grid's
    ''' CellContentClick, identified by this column's index.
    ''' </summary>
    Friend WithEvents COL_CASE_EDIT As System.Windows.Forms.DataGridViewButtonColumn

    ''' <summary>
    ''' These four arrays are declared without bounds, so each is Nothing until it is sized or
    ''' assigned, and reading Length or an element before then throws NullReferenceException.
    ''' </summary>
    Dim RowDSindex() As Integer ' this save the index off all datasets in combination in all stages
    ''' <summary>
    ''' A class-level Dim makes these fields Private, so only code inside this class can reach them;
    ''' the arrays share an element type, but nothing here ties their lengths together, so each must
    ''' be resized separately.
    ''' </summary>
    Dim RowStageIndex() As Integer
    Dim RowSoilCodeIndex() As Integer
    Dim RowSoilCaseIndex() As Integer

    ''' <summary>
    ''' Nothing until sized, like the index arrays above.
    ''' </summary>
    Dim DSuseMulti() As Boolean

    ''' <summary>
    ''' Starts as False, the default value for a Boolean field, until code sets it.
    ''' </summary>
    Dim DGVSareUpdating As Boolean

End Class
End Namespace
