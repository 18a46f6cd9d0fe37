' Declares the controls of a Windows Forms window as Friend WithEvents fields, along with two
' private WaleBeam working values and a Boolean change flag. The DesignerGenerated attribute marks
' the class as maintained by the Windows Forms Designer, and Partial lets other declarations of
' frm_Walebeam add to these members. The three Imports let code in this class use members of
' ParameterSelection, MOD_WaleBeams and System.Data.SqlClient without qualifying their names.
Imports DEEPEX2014.ParameterSelection
Imports DEEPEX2014.MOD_WaleBeams
Imports System.Data.SqlClient


Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Walebeam
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field from here down is WithEvents, so any Handles clause naming it stays
    ''' bound when a new control is assigned: VB detaches handlers from the old object and attaches
    ''' them to the new one. Friend lets any code in the same assembly read or replace these
    ''' controls, not just this form.
    ''' </summary>
    Friend WithEvents PAN_CONC_CAP2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents LAB_M16 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite the TXT_ prefix, this field and the other TXT_ fields here other than TXT_OffsetSup
    ''' are Label controls, so the user cannot type into them and any value they show is set in code
    ''' through their Text property.
    ''' </summary>
    Friend WithEvents TXT_SUP_MxBOTU As System.Windows.Forms.Label
    Friend WithEvents TXT_SUP_MxTOPU As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents LAB_F10 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents LAB_M13 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents LAB_M14 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents LAB_F11 As System.Windows.Forms.Label
    Friend WithEvents TXT_SUP_PCAP As System.Windows.Forms.Label
    Friend WithEvents LAB_M15 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_M12 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPAN_MxBOTU As System.Windows.Forms.Label
    Friend WithEvents TXT_SPAN_MTOPU As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_F8 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPAN_MyULT As System.Windows.Forms.Label
    Friend WithEvents LAB_M9 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_M10 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPAN_MyALL As System.Windows.Forms.Label
    Friend WithEvents LAB_F9 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPAN_Pall As System.Windows.Forms.Label
    Friend WithEvents LAB_M11 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPAN_Pult As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LAB_F13 As System.Windows.Forms.Label
    Friend WithEvents TXT_SUP_Vcap As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_F12 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPAN_VCAP As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_STR_V As System.Windows.Forms.Label
    Friend WithEvents LAB_VSTR As System.Windows.Forms.Label
    Friend WithEvents LAB_F15 As System.Windows.Forms.Label
    Friend WithEvents TXT_Vyy As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents LAB_F14 As System.Windows.Forms.Label
    Friend WithEvents TXT_Vxx As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TXT_FSusedC2 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TXT_FSusedConc1 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' DGR_W is the one DataGridView declared here. Being WithEvents, its cell and row events can
    ''' be handled through Handles clauses in the form's code.
    ''' </summary>
    Friend WithEvents DGR_W As System.Windows.Forms.DataGridView
    Friend WithEvents LAB_F18 As System.Windows.Forms.Label
    Friend WithEvents TXT_VcapX As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TXT_VcapY As System.Windows.Forms.Label
    Friend WithEvents LAB_F17 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TXT_SupportIndex As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    ''' <summary>
    ''' Because this ComboBox is WithEvents, a change of selection can raise SelectedIndexChanged
    ''' into a Handles-bound method; setting SelectedIndex from code raises that event too, not just
    ''' a user pick.
    ''' </summary>
    Friend WithEvents CBX_SectionType As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_OFFSET1 As System.Windows.Forms.Panel
    Friend WithEvents PAN_OFFSET2 As System.Windows.Forms.Panel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    ''' <summary>
    ''' TXT_OffsetSup is the only TextBox among these fields, so it is the one place here where the
    ''' user can type a value. Its Text is always a string, so code must convert it before using it
    ''' as a number.
    ''' </summary>
    Friend WithEvents TXT_OffsetSup As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Dim at class level makes tempW and tempWresults Private to this form. Both are typed
    ''' WaleBeam, so whether assigning one to the other shares or copies data depends on how
    ''' WaleBeam is declared.
    ''' </summary>
    Dim tempW As WaleBeam
    Dim tempWresults As WaleBeam
    ''' <summary>
    ''' Starts as False when the form is created. Only this form can read or set it.
    ''' </summary>
    Dim WaleSectionsChangedB As Boolean
End Class
End Namespace
