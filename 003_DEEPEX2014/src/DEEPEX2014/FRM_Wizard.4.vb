' Loads one design section's settings into a modal form and runs it inside the constructor. The
' integer constructor resolves the section index and copies the first stage's wall and method
' settings into form fields. It then fills the combo boxes from project collections, sets
' defaults, converts units, and hides items for limited versions. Finally it shows the form as a
' dialog and disposes it. FormIsUpdating stays True until the controls are populated.
Option Explicit On
Imports System.Drawing
Imports System.Math
Imports System.Xml
Imports DeepEx
Imports DEEPEX2014.CloudData
Imports DEEPEX2014.structures
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Filled by the Copy call on the first stage's wall of the resolved section, so the form works
    ''' with its own wall instance.
    ''' </summary>
    Dim MyW1 As New MOD_WallTemplate.WallInstance
    Dim MyW11(0) As Wall
    ''' <summary>
    ''' Filled from the first stage's first S entry by Copy_Methods; if that call throws, the error
    ''' is ignored and the default Stage remains.
    ''' </summary>
    Dim STuser As New Stage


    Dim InitVals As Boolean = True
    Dim MySPIndex As Integer = 0


    Dim SheetPileChanged As Boolean = False
    Dim GridsAreUpdatingB As Boolean = False
    ''' <summary>
    ''' Starts True and is cleared only near the end of the integer constructor, once the lists and
    ''' default selections are in place.
    ''' </summary>
    Dim FormIsUpdating As Boolean = True
    Public MyProblemType As Integer = 0


    Dim nHYDselect As Integer = 0

    Dim BreakWaterTemplateInitial As New EmbankmentTemplate
    Dim Tstem As Double = -1, Tbase As Double = -1
    Dim UserNodes As New List(Of NODE)

#Region "Initialization"


    ''' <summary>
    ''' Only initializes controls and locale and registers the form in the given XML document; it
    ''' loads no section data and does not show the form.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitFormLocale()
        ' Add any initialization after the InitializeComponent() call.
        Dim formNode As XmlElement = AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByVal nsectionCur1 As Integer)
        Try

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            InitFormLocale()

            ' Add any initialization after the InitializeComponent() call.
            nSectionCur = nsectionCur1
            ' From here nSectionCur holds the index returned by GetMyDSparent, while lines that
            ' use nsectionCur1 still read the index exactly as passed in.
            nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)
            GRB_StrutOpt.Dock = DockStyle.Fill
            GRB_2.Dock = DockStyle.Fill
            UpdateShapeLists()

            Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Copy(MyW1, True, True, True, True, False, True)


            Try
                Project3D.DesignSections(nSectionCur).Staging(0).S(0).Copy_Methods(STuser, True, True, False, True, True)
            Catch ex As Exception

            End Try
            MyUnitSystem0 = Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem

            Initialize_Wiz(MyUnitSystem0)

            Update_BoringListElegant(CBX_Borings, Project3D.Borings)
            UpdateAllSoilsLists()


            CBX_MSE_BACK.SelectedIndex = 0

            ' BoringIndex is one-based against the zero-based list, so a BoringIndex of 1 selects
            ' the first boring.
            CBX_Borings.SelectedIndex = Project3D.DesignSections(nSectionCur).BoringIndex - 1
            CBX_MIN_PRESSURE_TYPE.SelectedIndex = 0
            CBX_StrutType.SelectedIndex = 0

            ' Only UseConventional selects Conventional and only UseSprings selects Paratie; both
            ' flags set, or neither, falls to the combined option.
            If Project3D.DesignSections(nSectionCur).UseConventional And Not Project3D.DesignSections(nSectionCur).UseSprings Then
                RB_Conventional.Checked = True
            ElseIf Not Project3D.DesignSections(nSectionCur).UseConventional And Project3D.DesignSections(nSectionCur).UseSprings Then
                RB_Paratie.Checked = True
            Else
                RB_AnalysisBoth.Checked = True
            End If
            ' This runs after the choice above so that a limited version always forces
            ' Conventional and locks the other two options.
            If VersionIsLimitedToLEMfixed Then
                RB_Conventional.Checked = True
                RB_Paratie.Enabled = False
                RB_AnalysisBoth.Enabled = False
            End If

            If Project3D.DesignSections(nSectionCur).NL_ANALYSIS_TYPE = 1 Then CHK_NL_USE_LEM.Checked = True

            If LangNumber = 1 Then GRB_Toe.Text = "Ottimizza infissione paratia (solo per analisi all'Equilibrio Limite e paratia singola)"

            LAB_AdaptKaKo.Text = GREEK_Sigma + ".dr = " + GREEK_Sigma + "h.Ka + m (" + GREEK_Sigma + "h.Ko - " + GREEK_Sigma + ".h.Ka)"

            CBX_Classical.SelectedIndex = 0

            TXT_h2B.Text = 0.5
            ' The default of 0.5 is replaced by 2 when the section's unit system is 1.
            If Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem = 1 Then TXT_h2B.Text = 2


            CBX_MSE_REINF_METHOD.SelectedIndex = Project3D.DesignSections(nSectionCur).Staging(0).S(0).MSE_REINF_METHOD


            ' Seeds one grid row with 2 and 2.5; any failure here is ignored.
            Try
                DGR.Rows.Add(1)
                DGR(0, 0).Value = 2
                DGR(1, 0).Value = 2.5

            Catch ex As Exception

            End Try

            For i = 0 To SoilCodes.GetUpperBound(0)
                CBX_SoilCode.Items.Add(SoilCodes(i).Name)
            Next
            ' Index 2 assumes SoilCodes has at least three entries.
            CBX_SoilCode.SelectedIndex = 2

            If TBC_Wizard.TabPages.Contains(TabPage3) Then TBC_Wizard.TabPages.Remove(TabPage3)

            Try
                Dim j As Integer = Project3D.Tiebacks.GetUpperBound(0)
                CBX_Index.Items.Clear()
                For i = 0 To j
                    CBX_Index.Items.Add(Project3D.Tiebacks(i).Name)
                Next
                CBX_Index.SelectedIndex = 0
            Catch ex As Exception

            End Try

            Try
                CBX_TiebackFreeLength.SelectedIndex = 0
                ' AutoTiebackMethod 0 maps to index 1 and 1 maps to index 2; any other value
                ' leaves index 0.
                If Project3D.DesignSections(nsectionCur1).AutoTiebackMethod = 0 Or _
                        Project3D.DesignSections(nsectionCur1).AutoTiebackMethod = 1 _
                    Then CBX_TiebackFreeLength.SelectedIndex = Project3D.DesignSections(nsectionCur1).AutoTiebackMethod + 1
            Catch ex As Exception

            End Try

            CBX_DistributionApproach.SelectedIndex = Project3D.DesignSections(nsectionCur1).OptUseDistributionSurchargeApproachLEM

            TXT_STRIP_BETA.Text = Project3D.DesignSections(nsectionCur1).Staging(0).S(0).STRIP_BETA

            If UseCodeMode Then
                EfgGroupBox4.Enabled = False
                EfgGroupBox3.Enabled = False
            End If

            Try

                Dim j As Integer = Project3D.WallSections.GetUpperBound(0)
                For i = 0 To j
                    CBX_WallSections.Items.Add(Project3D.WallSections(i).Name)
                Next
                CBX_WallSections.SelectedIndex = Project3D.DesignSections(nsectionCur1). _
                    MyWallIndex(0)
            Catch ex As Exception
                ' If the wall section list cannot be filled or selected, the whole group is
                ' disabled rather than failing the form.
                GRB_WallSections.Enabled = False

            End Try

            Try
                For i = 0 To Project3D.RT_WallSections.Count - 1
                    CBX_RT_WALL.Items.Add(Project3D.RT_WallSections(i).Name)
                Next i
                CBX_RT_WALL.SelectedIndex = 0
            Catch ex As Exception

            End Try

            If LangNumber = 1 Then RB_Cantilever.Text = "Mensola"


            UpdateSPTlist(0)
            ' Selections made after this point happen with FormIsUpdating already False.
            FormIsUpdating = False
            ' This overrides the selection derived from AutoTiebackMethod earlier.
            CBX_TiebackFreeLength.SelectedIndex = 2
            CBX_LEM_BeamSupportAnalysis.SelectedIndex = 4

            Me_Convert_Units(Project3D.GeneralInfo.UnitSystem)

            If IsBasicSPW Then SetUpSPWbasic()

            If VersionIsQuayWallOnly Then QuayWallOnlyHideItems()
            If VersionIsMSEWALLOnly Then MSEWallOnlyHideItems()
            CBX_WaterMethod.SelectedIndex = 1

            ' With more than one design section in the project, the new-support-sections option
            ' starts unchecked.
            If Project3D.DesignSections.GetUpperBound(0) > 0 Then _
                CHK_NewSupportSections.Checked = False

            Try
                BreakWaterTemplateInitial.SetDefaultSingleBreakWater(Project3D.GeneralInfo)
            Catch ex As Exception

            End Try

            ' ShowDialog blocks until the user closes the form, so constructing this object runs
            ' the whole interaction before the base Dispose call.
            ShowDialog()

            MyBase.Dispose()


        Catch ex As Exception
            ' Any exception not caught inside the setup shows its full text and ends construction.
            MsgBox(ex.ToString)

        End Try
    End Sub
#End Region

End Class
End Namespace
