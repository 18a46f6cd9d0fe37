' Provides the soil-data editing form, with two ways to build it. The first constructor exports
' localization data: it creates the controls, then registers the form and the items of each
' context menu under one XML node. The second constructor opens the form for editing. It shows,
' hides or disables control groups by release, demo, slope and thrust-mode flags. It then loads
' each project soil into the working list MySoils, at the same 1-based index, and records each
' one's original number before displaying the selected soil.
Option Explicit On

Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODstringFunctions
Imports System.Math
Imports TopoMark
Imports Clipper2Lib

Imports DEEPEX2014.MOD_GetPoissonStrain

Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form
    'class to manage the SOIL DATA
    '
    Private kP_EstimateTag As Integer = -1 'if >-1 then there is a Kp popup menu that was used to access one of the estimating forms
    ''' <summary>
    ''' Like kP_EstimateTag, -1 means no Ka estimating menu is active; any value of 0 or more marks
    ''' the menu that was used.
    ''' </summary>
    Private kA_EstimateTag As Integer = -1 'if >-1 then there is a Ka popup menu that was used to access one of the estimating forms
    ''' <summary>
    ''' Index 0 is never loaded, so entries match the project's 1-based soil numbers.
    ''' </summary>
    Private MySoils As New List(Of Soil)       'collection of soils
    Private CopySoilIndex As Integer = -1   'soil index of the soil to be copied into this soil
    ''' <summary>
    ''' These three fields are ordinary variables holding 0, 1 and 2, not constants.
    ''' </summary>
    Private Bond_TYPE_TIEBACKS As Integer = 0  'bond type of tiebacks or anchors
    Private Bond_TYPE_NAILS As Integer = 1  'bond type of soil nails
    Private Bond_TYPE_CONCRETEWALLS As Integer = 2  'bond type of concrete walls (tremie piles or slurry walls)
    ''' <summary>
    ''' Entry 0 is a placeholder with the value 0. Entry i starts as i and maps working soil i back
    ''' to project soil i.
    ''' </summary>
    Private MyOriginalSoilNumber As New List(Of Integer) 'original soil number of each edited soil

    Private UserHasClickedOK As Boolean = False

    ''' <summary>
    ''' WithEvents lets Handles clauses attach methods to these buttons' events.
    ''' </summary>
    Private WithEvents BTN_PASS As Elegant.Ui.Button
    Private WithEvents BTN_UnsatEdit As Elegant.Ui.Button

#Region "INITIALIZATION"
#Region "FORM_CONSTRUCTOR"
    ''' <summary>
    ''' Used for localization export only. It records control and menu-item texts into xDoc and
    ''' loads no soil data.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        ' The returned node becomes the parent that every context menu's items are written under.
        Dim myNode As Xml.XmlElement = MOD_Localization.AddControlFormToXml(Me, xDoc, node)

        'Initialize all items connected to localization
        For Each tms As ToolStripMenuItem In CNTM_ATM.Items
            ' The loop variable is typed ToolStripMenuItem, so every entry in each menu's Items
            ' must be a menu item; a separator would fail the cast.
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_Bond.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_Cohesion.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_DR_Estimate.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EST_AlphaH.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EST_AlphaV.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EST_EUR.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EST_Evc.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EST_EXP.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_Est_Ko.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EST_Kx.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EST_Kz.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EstKa.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_EstKp.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_Eu.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_FR_Calc.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_FrCV_Clay.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        ' This is a single menu item rather than a menu, so it is passed directly instead of
        ' looping over its Items.
        MOD_Localization.RecurseToolMenuItemItemXml(CNTM_FrCV_Clay1, xDoc, myNode)
        For Each tms As ToolStripMenuItem In CNTM_FRcv_Estimate.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_FRpeak_EstClay.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_FRpeak_Estimate.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_Gsat.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_n60.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_Poisson.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_PoissonClay.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
        For Each tms As ToolStripMenuItem In CNTM_Su_Est.Items
            MOD_Localization.RecurseToolMenuItemItemXml(tms, xDoc, myNode)
        Next
    End Sub

    ''' <summary>
    ''' nSindex is 1-based; a value below 1 is raised to 1 before use. If DoNotAllowEditingB is set,
    ''' only EfgGroupBox1 is disabled.
    ''' </summary>
    Public Sub New(ByVal nSectionCur1 As Integer, ByVal nSindex As Integer, ByVal DoNotAllowEditingB As Boolean)
        'nSIndex    index of soil selected (1 based)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()

        ' This section index is read later, when choosing the unit system for the displayed
        ' values.
        Me.nSectionCur = nSectionCur1

        ' The soil-nail groups are hidden here in release builds but are re-shown further down
        ' when slope items are enabled. In effect they stay hidden only in a release build without
        ' slope items.
        If ModMain.VersionRelease Then
            Me.GRB_SoilNails.Visible = False
            Me.GRB_SoilNails2.Visible = False
        Else
            Me.GRB_SoilNails.Visible = True
            Me.GRB_SoilNails.Enabled = True
            Me.GRB_SoilNails2.Visible = True
            Me.GRB_SoilNails2.Enabled = True
        End If

        If ModMain.LangNumber = 1 Then 'Italian
            Me.LST_Model.Items(0) = "Elasto-Plastico (Carico-Ricarico Lineare)"
            Me.LST_Model.Items(1) = "Esponenziale"
            Me.LST_Model.Items(2) = "Costanti k"
        End If

        ' Item 3 is set after the language branch, so it stays in English for every language.
        Me.LST_Model.Items(3) = "HS-Small (approximated procedure)"

        'EnableSoilSpringParameters flag: if False enables only basic model Elasto-plastic. True enables all other models
        ModMain.EnableSoilSpringParameters = MOD_DesignSections.Determine_ElasticParametersAreNeeded(Project3D.DesignSections)
        ' The enable button is shown only when the design sections need no elastic parameters. In
        ' that case the spring and modulus groups are also disabled below.
        If Not ModMain.EnableSoilSpringParameters Then
            Me.BTN_EnableElastoplastic.Visible = True
        Else
            Me.BTN_EnableElastoplastic.Visible = False
        End If

        ' In automatic thrust mode, the tab for the thrust coefficients is removed and the
        ' automatic Ka/Kp checkbox is hidden.
        If ModMain.ThrustModeAuto Then
            Me.TabControl1.TabPages.Remove(TabPage2)
            Me.CHK_Auto_KaKP.Visible = False
        End If

        Me.TOG_ShowTestData.Pressed = MOD_DrawDeepEX2D.Show_SoilTestData

        Try

            ' Demo mode disables the editing groups, but soils are still loaded and displayed
            ' below.
            If ModMain.VersionDemo Then ' if in demo mode disallow some functions
                MsgBox("Demo version can not edit soil properties.", , ModMain.MyProgName & ": DEMO VERSION")
                GRBSoilData.Enabled = False 'disable controls

                GroupBox10.Enabled = False
                GroupBox1.Enabled = False
                EfgGroupBox1.Enabled = False
                EfgGroupBox2.Enabled = False
                EfgGroupBox3.Enabled = False
                EfgGroupBox4.Enabled = False
                EfgGroupBox8.Enabled = False
                GRB_Eload.Enabled = False
                GRB_Ereload.Enabled = False
                GRB_Springs.Enabled = False
                GRB_SubgradeModulus.Enabled = False
                TabControl2.Enabled = False

            Else 'not Demo version
                If Not ModMain.EnableSoilSpringParameters Then

                    Me.GRB_Eload.Enabled = False
                    Me.GroupBox1.Enabled = False
                    Me.GRB_Ereload.Enabled = False
                    Me.GRB_Springs.Enabled = False
                    Me.GRB_SubgradeModulus.Enabled = False
                    Me.TXT_FRpeak.Enabled = False
                    Me.TXT_FRcv.Enabled = False

                End If
            End If

            If ModMain.EnableSlopeItems Or Not ModMain.VersionRelease Then
                Me.GRB_SoilNails.Enabled = True
                Me.GRB_SoilNails.Visible = True
                Me.GRB_SoilNails2.Enabled = True
                Me.GRB_SoilNails2.Visible = True
            End If

            ' This inner handler discards any error from reading the automatic Kp flags or
            ' applying units, so soil loading continues regardless.
            Try

                Me.CHK_Auto_KaKP.Checked = MOD_DrawDeepEX2D.Auto_SoilKP
                Me.CHK_Caquot_KeriselKP.Checked = MOD_DrawDeepEX2D.Auto_SoilKP_Caquot

                UpdateSoilUnits(Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem)

            Catch ex As Exception

            End Try

            'update userSoils collection
            '
            MyNsoils = Project3D.Soils.Count - 1
            ' Count - 1 excludes index 0. For example, 4 project entries give soils 1 to 3.
            Nsoils = Project3D.Soils.Count - 1

            Soil.SetTailingParametersAllSoils(MySoils) 'set Tailing Parameters 

            ' This must run before the loop below, which addresses MySoils.Item(i) for every i up
            ' to MyNsoils.
            Soil.RedimPreserve(MySoils, MyNsoils, False) 'copy material properties

            Me.MyOriginalSoilNumber.Add(0) 'no analogous original soil

            Dim i As Integer
            ' With MyNsoils = 3, MyOriginalSoilNumber becomes [0, 1, 2, 3], and project soils 1 to
            ' 3 are passed through CopyTo into the working slots 1 to 3.
            For i = 1 To MyNsoils
                Me.MyOriginalSoilNumber.Add(i)
                Project3D.Soils.Item(i).CopyTo(MySoils.Item(i), True, False)
            Next

            'load the known soils combo box
            For i = 0 To 18
                ' The loop bounds add 19 descriptions, indices 0 to 18, in order, so a combo box
                ' index equals the known-soil index.
                Me.CBX_KnownSoil.Items.Add(KnownSoil.ReturnDescription(i))
            Next

            'display the soil tabs
            '
            nSindex = Max(nSindex, 1)

            ' The form is filled for the chosen soil before the list selection is set.
            Me.UpdateSoilsForm(nSindex)

            ' The list is 0-based while soil numbers are 1-based. For example, nSindex 1 selects
            ' row 0.
            SoilList1.SelectedIndex = nSindex - 1 'select the index

            If DoNotAllowEditingB Then
                EfgGroupBox1.Enabled = False
            End If

            ' In the basic SPW configuration, both strain-related tabs are removed after the tabs
            ' for the selected soil are displayed.
            If ModMain.IsBasicSPW Then
                Me.TabControl1.TabPages.Remove(TabPage3) 'remove the tab of high strain element modeling
                Me.TabControl1.TabPages.Remove(TabPage9) 'remove the tab of strain model
            End If

        Catch ex As Exception
            ' Any other setup error is shown to the user, and the form is still created with
            ' whatever was loaded before the error.
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Releases the designer's components only when disposing is True, then lets the base form
    ''' release its own resources.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Called by the Dispose function in the base class.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region 'FORM_CONSTRUCTOR
#End Region 'INITIALIZATION

End Class
End Namespace
