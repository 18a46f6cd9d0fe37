' Fills the wizard's input boxes, option buttons and labels with starting values taken from the
' current design section, the project's unit settings and stored user defaults. Initialize_Wiz
' sets fixed defaults first, and later steps overwrite some of them with values measured from the
' project. The excavation depth from GetExcavationHeight and the right-wall width are examples of
' such measured values. SetUpSPWbasic strips the form down to a reduced set of choices. The
' remaining helpers handle the corrugated ring preset, a surcharge preset, the analysis-mode
' description text and the SPT record list.
Imports System.Drawing.Drawing2D
Imports GeometryLibNet
Imports MathNet.Numerics
Imports OpenTK
Imports Triangle
Imports Triangle.Geometry
Imports Triangle.IO
Imports Triangle.Meshing
Imports GMap.NET.MapProviders
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement


Namespace DEEPEX2014

Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets defaults in a fixed order, so the steps that read the project, such as right-wall width
    ''' and excavation depth, must stay after the plain defaults they replace. MyU = 1 selects one
    ''' set of numeric defaults and any other value selects the second set.
    ''' </summary>
    Private Sub Initialize_Wiz(MyU As Integer)

        CBX_CantileverPressures.SelectedIndex = 0
        CBX_ResistingPressures.SelectedIndex = 0


        ' If the section has no stage or surface to read a start date from, the exception is
        ' caught and the date falls back to today.
        Try
            DATE_1.Value = Project3D.DesignSections(nSectionCur).Staging(0).S(0).Stage_StartDate
        Catch ex As Exception
            DATE_1.Value = Today
        End Try

        ' The label text is changed only when MyU is above 1, so with MyU = 1 it keeps its
        ' designer value.
        If MyU > 1 Then LAB_TEMP.Text = "C"

        ' Wall types not listed here leave every wall-type radio button as it was.
        Select Case Project3D.DesignSections(nSectionCur).Staging(0).MyWall.WallType
            Case DeepEx.WallTypes.ucSoldierPiles
                RB_SoldierPile.Checked = True
            Case DeepEx.WallTypes.ucSheetPiles
                RB_SheetPile.Checked = True
            Case DeepEx.WallTypes.ucSecantPiles
                RB_SecantPile.Checked = True
            Case DeepEx.WallTypes.ucTangentPiles
                RB_TangentPile.Checked = True
            Case DeepEx.WallTypes.ucDiaphragm
                RB_DiaphragmWall.Checked = True
            Case DeepEx.WallTypes.ucContigious
                RB_SPTCWall.Checked = True
        End Select

        If MyU = 1 Then
            TXT_D.Text = 50
            TXT_Hwall.Text = 70
            TXT_B.Text = 100
            TXT_Top.Text = MyW1.Top
            TXT_GWT.Text = Project3D.DesignSections(nSectionCur).Water(0, 0).Z
            TXT_MSE_Embed.Text = 2
            TXT_MSE_PanelH.Text = 5
            TXT_MSE_R_SPACE.Text = 2.5
            TXT_RingHsp.Text = 4
        Else
            TXT_D.Text = ProblemType_QuayWallSegmental
            TXT_Hwall.Text = ProblemType_3D_ArbitaryPerimeter
            TXT_B.Text = ProblemType_BreakwaterWall
            TXT_Top.Text = MyW1.Top
            TXT_GWT.Text = Project3D.DesignSections(nSectionCur).Water(0, 0).Z
            TXT_MSE_Embed.Text = 0.5
            TXT_MSE_PanelH.Text = 1.5
            TXT_MSE_R_SPACE.Text = 0.75
            TXT_RingHsp.Text = 1.2
        End If

        TXT_Swall.Text = MyW1.S
        TXT_Sact.Text = Project3D.WallSections(MyW1.MyWallIndex).Sact
        TXT_Spas.Text = Project3D.WallSections(MyW1.MyWallIndex).Spass
        TXT_Dwall.Text = Project3D.WallSections(MyW1.MyWallIndex).W

        CBX_MSE_R_TYPE.SelectedIndex = 0

        If MyU = 1 Then
            TXT_Lb.Text = ProblemType_QuayWallSegmental
            TXT_Lfix.Text = ProblemType_BreakwaterWall
        Else
            TXT_Lb.Text = 5
            TXT_Lfix.Text = 8
        End If

        If MyU = 1 Then
            TXT_CantD.Text = ProblemType_TopDown
            TXT_D1.Text = 8
            TXT_h.Text = ProblemType_TopDown
            TXT_h2.Text = 2
            TXT_mHexc.Text = 0.03
        Else
            TXT_CantD.Text = 3.5
            TXT_D1.Text = 3
            TXT_h.Text = 3.5
            TXT_h2.Text = 0.5
            TXT_mHexc.Text = 4.7
        End If


        If MyU = 1 Then
            TXT_q1.Text = 0.24
            TXT_q2.Text = 0.1
            TXT_Qtriang.Text = 0.3
            TXT_Q_STRIP.Text = 0.6
            TXT_Q_STRIP_L.Text = ProblemType_3D_ArbitaryPerimeter
            TXT_Q_Behind.Text = 2

            TXT_LQ1.Text = ProblemType_TopDown
            TXT_LQ2.Text = ProblemType_TopDown
            TXT_LQ_Triang.Text = ProblemType_QuayWallSegmental

            TXT_PassiveMax.Text = 6
        Else
            TXT_q1.Text = ProblemType_SegmentedUnderpin
            TXT_q2.Text = 5
            TXT_Qtriang.Text = ProblemType_QuayWallSegmental
            TXT_Q_STRIP.Text = ProblemType_QuayWallSegmental
            TXT_Q_STRIP_L.Text = 6
            TXT_Q_Behind.Text = 1

            TXT_LQ1.Text = 3.5
            TXT_LQ2.Text = 3.5
            TXT_LQ_Triang.Text = 5

            TXT_PassiveMax.Text = 300
        End If


        If MyU = 1 Then
            TXT_S.Text = ProblemType_TopDown
        Else
            TXT_S.Text = 3
        End If

        ' When a right wall is used, TXT_B is replaced by the horizontal gap between the right
        ' wall and the first right-surface point of stage 0. For example, 25.5 − 5.25 gives 20.25,
        ' rounded to 3 decimals.
        If Project3D.DesignSections(nSectionCur).UseRightWall Then
            CHK_UseRight.Checked = True
            PictureBox3.Visible = False
            PictureBox2.Visible = True

            TXT_B.Text = Math.Round(Project3D.DesignSections(nSectionCur).Staging(1).MyWall.X - Project3D.DesignSections(nSectionCur).Staging(0).S(0).SurfaceR(0).X, 3)
        End If


        ' The measured depth replaces the default depth and wall height only when it exceeds 2.
        ' For example, a depth of 12.3456 with a wall length of 10 gives TXT_D = 12.346 and
        ' TXT_Hwall = max(13.3456, 10) = 13.3456, which is not rounded.
        Dim ExcHeightX As Double = Me.GetExcavationHeight(Project3D.DesignSections(nSectionCur))

        If ExcHeightX > 2 Then
            TXT_D.Text = Math.Round(ExcHeightX, 3)
            TXT_Hwall.Text = Math.Max(ExcHeightX + 1, Project3D.DesignSections(nSectionCur).Staging(0).MyWall.L)
        End If

        LAB_S2.Text = Project3D.GeneralInfo.UnitS
        LAB_31.Text = Project3D.GeneralInfo.UnitL
        LAB_L30.Text = Project3D.GeneralInfo.UnitL
        LAB_L32.Text = Project3D.GeneralInfo.UnitL
        LAB_L24.Text = Project3D.GeneralInfo.UnitL
        LAB_L25.Text = Project3D.GeneralInfo.UnitL
        LAB_L26.Text = Project3D.GeneralInfo.UnitL
        LAB_L27.Text = Project3D.GeneralInfo.UnitL

        CHK_IgnoreHoop.Checked = Project3D.DesignSections(nSectionCur).IgnoreWallHoopAction

        ' MSUS gets one set of cap, ring, liner and tie-rod defaults, and every other unit system
        ' gets the other set. SIUS1 then replaces the two ring values with 0.8 and 1.
        If Project3D.GeneralInfo.UnitSystem = DeepEx.UnitSystem.MSUS Then
            TXT_CAP_B.Text = 3
            TXT_CAP_H.Text = 3
            TXT_RING_H.Text = 36.0
            TXT_RING_Thick.Text = 36.0
            TXT_LinerThick.Text = 1.5
            TXT_D_TIEROD.Text = 9
            TXT_InitialGroundEL.Text = -10
            TXT_BLOCK_TOP.Text = ProblemType_TopDown
        Else
            TXT_CAP_B.Text = 1
            TXT_CAP_H.Text = 0.8
            TXT_RING_H.Text = 80
            TXT_RING_Thick.Text = 100
            TXT_LinerThick.Text = 0.6
            If Project3D.GeneralInfo.UnitSystem = DeepEx.UnitSystem.SIUS1 Then
                TXT_RING_H.Text = 0.8
                TXT_RING_Thick.Text = 1
            End If

            TXT_D_TIEROD.Text = 3
            TXT_InitialGroundEL.Text = -3.5

            TXT_SEG_Embed.Text = 0.5
            TXT_SEG_Dtie.Text = 1.75
            TXT_Seg_Di.Text = 3.5
            TXT_BLOCK_TOP.Text = 4
        End If

        ' Any exception from the corrugated preset is swallowed, so a missing wall section does
        ' not stop the wizard from opening.
        Try

            Call SetRingVerticalSpaceOptsForCorrugated(Project3D.WallSections(Project3D.DesignSections(nSectionCur).Staging(0).MyWall.MyWallIndex))

        Catch ex As Exception

        End Try

        ' EFG_SUP2 is moved onto EFG_SUP1's spot so that the visible panel sits where the hidden
        ' one was.
        CBX_Support.SelectedIndex = 0
        RB_SUP_EL2.Checked = True
        EFG_SUP1.Visible = False
        EFG_SUP2.Visible = True
        EFG_SUP2.Location = EFG_SUP1.Location

        LAB_L43.Text = Project3D.GeneralInfo.UnitL
        LAB_L44.Text = Project3D.GeneralInfo.UnitL
        LAB_L45.Text = Project3D.GeneralInfo.UnitL

        ' The triangular picture is chosen only if that option was already checked, and this test
        ' runs before the strip option is forced on.
        If RB_Q_triangular.Checked Then
            PBX_Surcharge.Image = Me.IMGL_Surcharges.Images(1)
        End If

        RB_Q_Strip.Checked = True

        CBX_FHWA_PECK_SOFT_CLAY_GH.SelectedIndex = 2

        CBX_MSE_RSTEP.SelectedIndex = 0
        Call UpdateSplayOptionsAndInitiate(Project3D.GeneralInfo)

        ' Builds a unit-weight label from the force and length units, for example "kN" and "m"
        ' give "kN/m3".
        LAB_G3.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "3"
        LAB_G4.Text = LAB_G3.Text

        TXT_mAboveGWT.Text = STuser.mDriveFluid_AboveGWT
        TXT_mBelowGWT.Text = STuser.mDriveFluid_GWT


        InitializeMSEtrafficBarriers(Project3D.GeneralInfo)

    End Sub

    ''' <summary>
    ''' Runs the full initialisation and then replaces depth and wall height with the caller's
    ''' depth. The height is rounded to a whole number, for example 10 gives 13.
    ''' </summary>
    Private Sub Initialize_Wiz(MyU As Integer, ExcDepth As Double)

        Call Initialize_Wiz(MyU)

        TXT_D.Text = ExcDepth
        TXT_Hwall.Text = Math.Round(ExcDepth * 1.3, 0)

    End Sub

    ''' <summary>
    ''' Locks the form into conventional analysis and removes or disables the options that this mode
    ''' does not offer.
    ''' </summary>
    Private Sub SetUpSPWbasic()

        RB_AnalysisBoth.Enabled = False
        RB_Paratie.Enabled = False
        RB_Conventional.Checked = True

        ' Items are removed from index ProblemType_TopDown down to 1, working backwards so that
        ' each removal does not shift the indexes still to be removed. Item 0 is kept.
        For kk = ProblemType_TopDown To 1 Step -1
            GAL_PROB_TYPE.Items.RemoveAt(kk)
        Next

        CBX_Classical.Items.RemoveAt(3)

        CBX_LEM_BeamSupportAnalysis.Enabled = False
        ' The box is disabled and fixed at index 4, so the user cannot change this choice.
        CBX_LEM_BeamSupportAnalysis.SelectedIndex = 4


        CBX_DistributionApproach.SelectedIndex = 0
        CBX_DistributionApproach.Enabled = False

        RB_Code_AllinOne.Visible = False
        RB_Code_ALLinDS.Visible = False


    End Sub

    ''' <summary>
    ''' Applies only to walls whose class index is 45 and does nothing otherwise. Wsec1 is read but
    ''' never reassigned.
    ''' </summary>
    Private Sub SetRingVerticalSpaceOptsForCorrugated(ByRef Wsec1 As Wall)
        If Wsec1.WallTypeClassIndex = 45 Then

            ' The ring spacing is 3 times the sheet's b value, converted by ConvDX and rounded to
            ' 3 decimals. The result is capped at 4 in MSUS and at 1.2192 in other systems. For
            ' example, b = 0.5 with ConvDX = 1 gives 1.5, which is capped to 1.2192 outside MSUS.
            Dim hsp As Double = Math.Round(Wsec1.CorrugatedSheet.b * Project3D.GeneralInfo.ConvDX * 3, 3)

            If Project3D.GeneralInfo.UnitSystem = UnitSystem.MSUS Then
                hsp = Math.Min(hsp, 4)
            Else
                hsp = Math.Min(hsp, 1.2192)
            End If

            TXT_RingHsp.Text = hsp

            Dim h2hp As Double = 0.5
            ' The test relies on the enum order: every unit system numbered above MSUS gets 0.35.
            If Project3D.GeneralInfo.UnitSystem > UnitSystem.MSUS Then h2hp = 0.35

            TXT_h2B.Text = h2hp

            ' Forces hoop, lagging, sequence, steel waler and full-circle options on to match the
            ' corrugated setup.
            CHK_IgnoreHoop.Checked = True
            CHK_TreatWallAsLagging.Checked = True
            CHK_CircWallInSequence.Checked = True
            RB_CircWaler_Steel.Checked = True
            CBX_RING_SteelSection.Text = "W6x15"

            CHK_RingFullyCircular.Checked = True

        End If

    End Sub

    ''' <summary>
    ''' The preset values are written directly in MSUS. Other systems convert them from the unit set
    ''' at index 0 to the project's unit set at index UnitSystem − 1.
    ''' </summary>
    Private Sub SetSurchargeWMATA(ByRef MyI As ProjectInformation)
        Dim q1 As Double = 10.0
        Dim q2 As Double = 0.3
        Dim q3 As Double = 0.1

        If MyI.UnitSystem = UnitSystem.MSUS Then
            'nothing to do
        Else
            Dim UC As UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(0), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))

            ' q2 and q3 are scaled by the converter's S factor and rounded to RoundF + 1 decimals.
            ' q1 is scaled by its L factor and rounded to 3 decimals.
            q2 *= UC.S
            q3 *= UC.S

            q1 *= UC.L


            q2 = Math.Round(q2, MyI.RoundF + 1)
            q3 = Math.Round(q3, MyI.RoundF + 1)

            q1 = Math.Round(q1, 3)

        End If

        ' The two smaller values go to the two load boxes, and q1 fills both load-extent boxes.
        TXT_q1.Text = q2
        TXT_q2.Text = q3

        TXT_LQ1.Text = q1
        TXT_LQ2.Text = q1

    End Sub

    ''' <summary>
    ''' Returns the largest drop from the stage-0 wall top to the first right-surface point over
    ''' stages 0 to n. The running value starts at the function's default of 0, so the result is
    ''' never negative. For example, a top of 100 with surfaces at 100, 95 and 88 gives 12.
    ''' </summary>
    Private Function GetExcavationHeight(ByRef DS As DesignSection) As Double

        Dim n As Integer = DS.GetNumberOfStages

        For ki = 0 To n
            GetExcavationHeight = Math.Max(DS.Staging(0).MyWall.Top - DS.Staging(0).S(ki).SurfaceR(0).Y, GetExcavationHeight)
        Next

    End Function

    ''' <summary>
    ''' Types 0, 1 and 2 each set a description. Any other value shows an empty text and leaves
    ''' GRB_Toe as it was.
    ''' </summary>
    Private Sub UpdateDescribe(Type As Integer)

        Dim Ds As String = ""

        Select Case Type
            ' Only the limit-equilibrium mode enables the toe group box.
            Case 0  'LEM
                Ds = "Walls are analyzed with the limit-equilibrium method. Supports are fixed and each stage is independent."
                Ds &= "Thus, wall deflections (and likely wall bending moments) are not realistic for cases with multiple supports."
                GRB_Toe.Enabled = True
            Case 1  'NL
                Ds = "Walls are analyzed an elastoplastic analysis approach (Winkler springs on active and passive sides)."
                Ds &= "Initial stage is geostatic with no excavation. Displacements, wall bending, etc. depend on construction staging, soil, and support elasticity."
                GRB_Toe.Enabled = False
            Case 2  'BOTH
                Ds = "In this mode, the walls are analyzed first with a limit-equilibrium approach and limit-equilibrium wall embedment safety factors are stored."
                Ds &= "Then an elastoplastic analysis is performed and all other results (wall displacements, moments, support reactions, etc) are computed."
                GRB_Toe.Enabled = False
        End Select

        ' When LangNumber is 1, the Italian text replaces the English text already built, and
        ' GRB_Toe is set again to the same state.
        If LangNumber = 1 Then
            Select Case Type
                Case 0  'LEM
                    Ds = "Calcolo all'Equilibrio Limite. I supporti sono fissi e ciascuna fase è indipendente dalle altre."
                    Ds &= "Di conseguenza, la deformata ed il momento flettente della paratia non sono realistici, se sono presenti più ordini di supporti."
                    GRB_Toe.Enabled = True
                Case 1  'NL
                    Ds = "Analisi Non Lineare."
                    Ds &= "La fase iniziale è geostatica senza lo scavo. Gli spostamenti, i momenti flettenti, etc. dipendono dalla storia di carico, dal terreno e dalla rigidezza dei supporti."
                    GRB_Toe.Enabled = False
                Case 2  'BOTH
                    Ds = "In questa modalità, viene eseguito prima il calcolo all'Equilibrio Limite, dal quale vengono ricavati i parametri per la verifica dell'infissione della paratia."
                    Ds &= "Successivamente viene lanciata l'analisi Non Lineare, dalla quale vengono ricavati tutti gli altri risultati (spostamenti, momenti, reazioni dei supporti, ecc)."
                    GRB_Toe.Enabled = False
            End Select
        End If

        Me.LAB_Describe.Text = Ds

    End Sub

    ''' <summary>
    ''' Rebuilds the list with a placeholder at index 0 and the records numbered from 1. As a
    ''' result, list index k corresponds to the k-th record. iSELECT is read but never changed.
    ''' </summary>
    Private Sub UpdateSPTlist(ByRef iSELECT As Integer)

        CBX_SPTS.Items.Clear()

        CBX_SPTS.Items.Add("Not selected/default")

        Dim ii As Integer = 0

        If Project3D.SPT_Records IsNot Nothing Then
            For Each SP1 In Project3D.SPT_Records

                ii += 1
                CBX_SPTS.Items.Add(ii & ": " & SP1.Name)

            Next
        End If


        ' A negative iSELECT selects the placeholder. An index past the end of the list leaves
        ' nothing selected, because the list was just cleared.
        If iSELECT <= CBX_SPTS.Items.Count - 1 Then
            CBX_SPTS.SelectedIndex = Math.Max(iSELECT, 0)
        End If


    End Sub

End Class


End Namespace
