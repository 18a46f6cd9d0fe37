' Builds the staging for a wall tied back to a second, dead man wall, and drives the wizard's
' wall-section preview and problem-type gallery. WizardStagesDeadManWall reads elevations and
' depths from the wizard text boxes. It rewrites the stages of Staging(0), adds a right wall
' through ADD_RIGHTWALL, then fills that wall's Staging(1) surfaces and joins the two walls with a
' single tieback. The preview path runs from the section button, resize and combo-box events into
' DrawWallSec and DrawWallSectionTemp. DrawWallSectionTemp paints a fresh bitmap as either an
' embedded-wall plan or a retaining-wall profile, depending on MyProblemType. The gallery handler
' turns the clicked item into a problem type number for ChangeProblemTypeParameters.
Imports DEEPEX2014.MOD_DeepCommandCenter

Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Creates five stages (indices 0 to 4) on both walls: original ground, two backfill stages
    ''' just below the tierod, backfill to the wall top, and a final dredge stage on the second
    ''' wall. Any exception is reported in a message box and the staging may be left part-built.
    ''' </summary>
    Private Sub WizardStagesDeadManWall(ByRef FRM As FRM_Wizard, ByRef INF As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseConvB As Boolean, ByRef UseParatieB As Boolean, ByVal OptAdjustImpactStresses As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim I, nStages, Stg, NTiebacksFix, NTiebacksGen As Integer
        Dim ZTie, ZR, L_DeadMan, W_DeadMan, X_DeadMan As Double
        Dim AddDeadMan As Boolean = False
        Dim UseConvbA As Boolean = UseConvB
        Dim UseParatieA As Boolean = UseParatieB

        DS.UseSprings = UseParatieA
        DS.UseConventional = UseConvbA

        Dim Xleft As Double = INF.Left
        Dim Xright As Double = INF.Right
        ' Despite its name, this is the top elevation of the first wall. Every backfill and dredge
        ' elevation below is measured down from it.
        Dim Xdredge As Double = DS.Staging(0).MyWall.Top
        Dim Zground As Double = CDbl(TXT_InitialGroundEL.Text)
        Dim XWall As Double = DS.Staging(0).MyWall.X
        ' The right-side surface starts at the wall X plus the section width, so the ground skips
        ' over the wall thickness.
        Dim XDeadMan As Double = DS.Staging(0).MyWall.X + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth()

        Try
            ' Every loop below runs To nStages, so 4 yields five stages, S(0) to S(4).
            nStages = 4

            Dim MYSTAGE As New MOD_StageClass.Stage

            ' Keeps only the first stage as the template, or creates a default one when the list
            ' is empty, so S(0) always exists before the stages are added.
            If DS.Staging(0).S.Count > 1 Then
                DS.Staging(0).S.RemoveRange(1, DS.Staging(0).S.Count - 1)
                DS.Staging(0).S(0).Copy_Methods(MYSTAGE, False, True, False, False, True)
            ElseIf DS.Staging(0).S.Count = 0 Then
                DS.Staging(0).S.Add(New MOD_StageClass.Stage)
                DS.Staging(0).S(0).SetDefaultStageMethods(DS, 0, 0)
            End If
            MYSTAGE = DS.Staging(0).S(0)
            MYSTAGE.SetDefaultStageMethods(DS, 0, 0)

            '------ Stage 1 (Dredge stage) ------------------------------------
            'Set a default base FS method
            Dim MYBASALMETHOD As MOD_StageClass.BasalFSmethod
            ' A basal method is added only when S(0) has none, so one the user already set is
            ' kept.
            If DS.Staging(0).S(0).BasalFS_Methods.Count = 0 Then
                MYBASALMETHOD = New MOD_StageClass.BasalFSmethod(0)
                MYBASALMETHOD.BasalFS_equation = 0 'Spangler Mohr equation
                DS.Staging(0).S(0).BasalFS_Methods.Add(MYBASALMETHOD)

            End If


            'Create the staging data
            'First, add any stages needed
            For I = 1 To nStages
                ' Appends four stages after the template, giving S(0) to S(4).
                DS.Staging(0).S.Add(New MOD_StageClass.Stage)
            Next
            'Next, set the stage parameters from previous stage (so we have method parameters)
            For I = 0 To nStages
                ' Each stage, including S(0), takes the template's methods. The calculated flags
                ' are cleared so results are recomputed for the new geometry.
                MYSTAGE.Copy_Methods(DS.Staging(0).S(I), False, True, False, False, True)
                DS.Staging(0).S(I).IsCalculated = False
                DS.Staging(0).S(I).SlopeStabIsCalculated = False
                DS.Staging(0).S(I).CostIsCalculated = False
                DS.Staging(0).S(I).Multi_Fixed = True ' Stability_SearchFixedCurve

                MOD_Stages.GenerateCustomPressures(DS.Staging(0).S(I), DS.Staging(0).MyWall)

                'Set ground surface data.
                DS.Staging(0).S(I).IncludeInReport = True

                ' Each side's ground surface is a two-point line, filled in per stage further
                ' down.
                ReDim DS.Staging(0).S(I).SurfaceL(1)
                ReDim DS.Staging(0).S(I).SurfaceR(1)

            Next

            'Water method
            DS.Staging(0).Water.OptionDewaterOnBothSides = False
            DS.UseConventional = UseConvbA
            DS.UseSprings = UseParatieA


            For I = 0 To nStages
                ' Every stage shares the groundwater elevation from the wizard, with the
                ' excavation-side level equal to it. The water mode is the combo index plus one.
                DS.Staging(0).S(I).Water.Z = CDbl(FRM.TXT_GWT.Text)
                DS.Staging(0).S(I).Water.Zexc = DS.Staging(0).S(I).Water.Z
                DS.Staging(0).S(I).Water.Mode = CBX_WaterMethod.SelectedIndex + 1
                DS.Staging(0).S(I).Water.Type = 2 'Use FEM installation water pressures
                DS.Staging(0).S(I).Water.Dexc = 0
                DS.Staging(0).S(I).Water.UseLining = False
                DS.Staging(0).S(I).Water.UpdatePressures = True


                If UseParatieA Then DS.Staging(0).S(I).Water.Mode = CBX_WaterMethod.SelectedIndex + 1
            Next


            ' Stage 0 is the original ground: left surface from the project left edge to the wall,
            ' right surface from behind the wall to the project right edge, all at the initial
            ' ground elevation.
            Stg = 0
            'Set ground surface data.
            ReDim DS.Staging(0).S(Stg).SurfaceL(1)
            ReDim DS.Staging(0).S(Stg).SurfaceR(1)

            DS.Staging(0).S(Stg).SurfaceL(0).X = INF.Left
            DS.Staging(0).S(Stg).SurfaceL(0).Y = Zground

            DS.Staging(0).S(Stg).SurfaceL(1).X = XWall
            DS.Staging(0).S(Stg).SurfaceL(1).Y = Zground

            DS.Staging(0).S(Stg).SurfaceR(0).X = XDeadMan
            DS.Staging(0).S(Stg).SurfaceR(0).Y = Zground

            DS.Staging(0).S(Stg).SurfaceR(1).X = Xright
            DS.Staging(0).S(Stg).SurfaceR(1).Y = DS.Staging(0).S(Stg).SurfaceR(0).Y

            DS.Staging(0).S(Stg).Name = "El. " & Math.Round(Zground, 3)
            Stg = Stg + 1

            ' Backfill stops this far below the wall top: the tierod depth plus 1 in unit system
            ' 1, otherwise plus 0.5. Example: tierod depth 3, unit system 1, wall top 100 gives 4,
            ' so the backfill surfaces sit at 96 and the tierod at 97.
            Dim DeltaZTieDeadMan As Double = CDbl(TXT_D_TIEROD.Text)
            If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 1 Then DeltaZTieDeadMan += 1 Else _
            DeltaZTieDeadMan += 0.5

            ' Stage 1 backfills both sides to just below the tierod elevation.
            DS.Staging(0).S(Stg).SurfaceL(0).X = INF.Left
            DS.Staging(0).S(Stg).SurfaceL(0).Y = Xdredge - DeltaZTieDeadMan

            DS.Staging(0).S(Stg).SurfaceL(1).X = XWall
            DS.Staging(0).S(Stg).SurfaceL(1).Y = Xdredge - DeltaZTieDeadMan

            DS.Staging(0).S(Stg).SurfaceR(0).X = XDeadMan
            DS.Staging(0).S(Stg).SurfaceR(0).Y = Xdredge - DeltaZTieDeadMan

            DS.Staging(0).S(Stg).SurfaceR(1).X = Xright
            DS.Staging(0).S(Stg).SurfaceR(1).Y = DS.Staging(0).S(Stg).SurfaceR(0).Y

            DS.Staging(0).S(Stg).Name = "Backfill " & Math.Round(DS.Staging(0).S(Stg).SurfaceR(0).Y, 3)


            Stg = Stg + 1
            ' The tierod elevation is the wall top minus the tierod depth text value.
            ZTie = CDbl(TXT_D_TIEROD.Text)

            ZTie = Xdredge - ZTie
            ' Stage 2 keeps the stage 1 surfaces and is named for the tierod elevation.
            DS.Staging(0).S(Stg).SurfaceL(0).X = INF.Left
            DS.Staging(0).S(Stg).SurfaceL(0).Y = Xdredge - DeltaZTieDeadMan

            DS.Staging(0).S(Stg).SurfaceL(1).X = XWall
            DS.Staging(0).S(Stg).SurfaceL(1).Y = Xdredge - DeltaZTieDeadMan

            DS.Staging(0).S(Stg).SurfaceR(0).X = XDeadMan
            DS.Staging(0).S(Stg).SurfaceR(0).Y = Xdredge - DeltaZTieDeadMan

            DS.Staging(0).S(Stg).SurfaceR(1).X = Xright
            DS.Staging(0).S(Stg).SurfaceR(1).Y = DS.Staging(0).S(Stg).SurfaceR(0).Y

            DS.Staging(0).S(Stg).Name = "Tierod El. " & Math.Round(ZTie, 3)
            Stg = Stg + 1

            ' Stage 3 backfills both sides up to the wall top.
            DS.Staging(0).S(Stg).SurfaceL(0).X = INF.Left
            DS.Staging(0).S(Stg).SurfaceL(0).Y = Xdredge

            DS.Staging(0).S(Stg).SurfaceL(1).X = XWall
            DS.Staging(0).S(Stg).SurfaceL(1).Y = Xdredge

            DS.Staging(0).S(Stg).SurfaceR(0).X = XDeadMan
            DS.Staging(0).S(Stg).SurfaceR(0).Y = Xdredge

            DS.Staging(0).S(Stg).SurfaceR(1).X = Xright
            DS.Staging(0).S(Stg).SurfaceR(1).Y = DS.Staging(0).S(Stg).SurfaceR(0).Y

            DS.Staging(0).S(Stg).Name = "Backfill " & Math.Round(DS.Staging(0).S(Stg).SurfaceR(0).Y, 3)
            Stg = Stg + 1

            ' Stage 4 keeps the full backfill on the first wall. Its dredge cut is applied to the
            ' second wall further down, and its name is set there.
            DS.Staging(0).S(Stg).SurfaceL(0).X = INF.Left
            DS.Staging(0).S(Stg).SurfaceL(0).Y = Xdredge

            DS.Staging(0).S(Stg).SurfaceL(1).X = XWall
            DS.Staging(0).S(Stg).SurfaceL(1).Y = Xdredge

            DS.Staging(0).S(Stg).SurfaceR(0).X = XDeadMan
            DS.Staging(0).S(Stg).SurfaceR(0).Y = Xdredge

            DS.Staging(0).S(Stg).SurfaceR(1).X = Xright
            DS.Staging(0).S(Stg).SurfaceR(1).Y = DS.Staging(0).S(Stg).SurfaceR(0).Y


            ' After this call Staging(1) is indexed with the same stage numbers as Staging(0),
            ' which the loops below depend on.
            DS.UseRightWall = True
            MOD_DeepCommandCenter.DeepCommandCenter.ADD_RIGHTWALL(DS, P3)

            Dim K As Integer
            ' Stages 0 to 3 of the second wall get a flat right surface at the initial ground
            ' elevation. Each starts at the X of stage 0's first point, and ReDim Preserve keeps
            ' that stored X.
            For K = 0 To nStages - 1
                ReDim Preserve DS.Staging(1).S(K).SurfaceR(1)

                DS.Staging(1).S(K).SurfaceR(0).Y = Zground
                DS.Staging(1).S(K).SurfaceR(1).Y = DS.Staging(1).S(K).SurfaceR(0).Y


                DS.Staging(1).S(K).SurfaceR(0).X = DS.Staging(1).S(0).SurfaceR(0).X
                DS.Staging(1).S(K).SurfaceR(1).X = DS.ProjectInfo.Right

            Next K

            ' The second wall's top is set equal to the first wall's top, and its height comes
            ' from the second height box.
            DS.Staging(1).MyWall.Top = Xdredge
            DS.Staging(1).MyWall.L = CDbl(TXT_Hwall2.Text)        'Height of wall

            'Set dredge surface data.
            Stg = nStages
            ' The last stage lowers the second wall's right surface by the dredge depth. Example:
            ' top 100 and depth 12 give 88, named "Dredge 88" on both walls.
            Dim D_Dredge = CDbl(FRM.TXT_D.Text)
            DS.Staging(1).S(Stg).SurfaceR(0).Y = Xdredge - D_Dredge
            DS.Staging(1).S(Stg).SurfaceR(1).Y = DS.Staging(1).S(Stg).SurfaceR(0).Y


            DS.Staging(0).S(Stg).Name = "Dredge " & Math.Round(DS.Staging(1).S(Stg).SurfaceR(0).Y, 3)
            DS.Staging(1).S(Stg).Name = DS.Staging(0).S(Stg).Name

            ' Clearing first makes the new tieback the only support, at index 0.
            DS.Supports.Clear()
            'now setup the tieback
            MOD_DeepCommandCenter.DeepCommandCenter.AddNewTieback(DS.Supports, DS.Staging(0).MyWall.X, ZTie, DS.Staging(1).MyWall.X, ZTie, DS.Staging(1).MyWall.X, nSectionCur, 0, 1, 1, -1, DS, P3)
            ' The activity flags at indices 0 and 1 are cleared.
            DS.Supports(0).IsActive(0) = False
            DS.Supports(0).IsActive(1) = False
            DS.Staging(0).MyWall.L = CDbl(TXT_Hwall.Text)        'Height of wall


            ' The model bottom is lowered, never raised, to reach the second wall's tip plus twice
            ' the backfill offset, rounded to a whole unit. Example: top 100, height 30, offset 4
            ' gives 62.
            DS.projectInfo.Bottom = Math.Min(DS.projectInfo.Bottom, Math.Round(DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L - DeltaZTieDeadMan * 2.0, 0))

            ' With impact adjustment on, stages 0 to 2 use an interaction factor of 0 and the last
            ' two stages use 0.667. Otherwise every stage uses 1 with the passive flag off. Both
            ' walls get the same value in every case.
            If OptAdjustImpactStresses = True Then
                For I = 0 To nStages - 2
                    DS.Staging(0).S(I).UsePassiveInteractionFactor = True
                    DS.Staging(0).S(I).DeadManInteractionFactor = 0.0
                    'Dredge side
                    DS.Staging(1).S(I).UsePassiveInteractionFactor = True
                    DS.Staging(1).S(I).DeadManInteractionFactor = 0.0
                Next I

                For I = nStages - 1 To nStages
                    DS.Staging(0).S(I).UsePassiveInteractionFactor = True
                    DS.Staging(0).S(I).DeadManInteractionFactor = Math.Round(2 / 3, 3)
                    'Dredge side
                    DS.Staging(1).S(I).UsePassiveInteractionFactor = True
                    DS.Staging(1).S(I).DeadManInteractionFactor = DS.Staging(0).S(I).DeadManInteractionFactor
                Next I


            Else
                For I = 0 To nStages
                    DS.Staging(0).S(I).UsePassiveInteractionFactor = False
                    DS.Staging(0).S(I).DeadManInteractionFactor = 1
                    'Dredge side
                    DS.Staging(1).S(I).UsePassiveInteractionFactor = False
                    DS.Staging(1).S(I).DeadManInteractionFactor = DS.Staging(0).S(I).DeadManInteractionFactor
                Next I
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": WIZARD ERROR")
        End Try
    End Sub

    ''' <summary>
    ''' Gives every stage of every wall its own active and passive pressure calculator, built from
    ''' the section's project information; the second constructor argument True marks the passive
    ''' one. Both loops include the returned counts as their last index.
    ''' </summary>
    Private Sub WizardStagesSetActivePassiveThurstCalculators(ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim NWalls As Integer = DS.GetNumberOfWalls()
        For IWNum = 0 To NWalls
            Dim NStages As Integer = DS.GetNumberOfStages()

            For R = 0 To NStages
                DS.Staging(IWNum).S(R).ActiveCFS = New MOD_SlopeActivePassive.ActivePassivePressureCalculator(DS.ProjectInfo)
                DS.Staging(IWNum).S(R).PassiveCFS = New MOD_SlopeActivePassive.ActivePassivePressureCalculator(DS.ProjectInfo, True)
            Next
        Next


    End Sub


    ''' <summary>
    ''' Each surcharge radio button shows its own input panel and switches the preview picture:
    ''' image 0 for two-step, 1 for triangular, 2 for strip.
    ''' </summary>
    Private Sub RB_Q_twoStep_CheckedChanged_1(sender As Object, e As EventArgs) Handles RB_Q_twoStep.CheckedChanged
        PAN_SUR_TWOSTEP.Visible = RB_Q_twoStep.Checked
        If RB_Q_twoStep.Checked = True Then PBX_Surcharge.Image = IMGL_Surcharges.Images(0)
    End Sub

    Private Sub RB_Q_triangular_CheckedChanged_1(sender As Object, e As EventArgs) Handles RB_Q_triangular.CheckedChanged
        On Error Resume Next
        PAN_SUR_TRIANGULAR.Visible = RB_Q_triangular.Checked
        If RB_Q_triangular.Checked = True Then
            PBX_Surcharge.Image = IMGL_Surcharges.Images(1)
        End If
    End Sub

    Private Sub RB_Q_Strip_CheckedChanged(sender As Object, e As EventArgs) Handles RB_Q_Strip.CheckedChanged
        PAN_Q_STRIP.Visible = RB_Q_Strip.Checked
        If RB_Q_Strip.Checked = True Then PBX_Surcharge.Image = IMGL_Surcharges.Images(2)
    End Sub

    ''' <summary>
    ''' Opens the section editor that matches the visible list: FRM_Wall for embedded walls,
    ''' FRM_RT_Wall otherwise. It then refreshes the selection, the ring spacing options and the
    ''' preview.
    ''' </summary>
    Private Sub BTN_SectionData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_SectionData.Click
        Dim NewSection As Boolean = False
        Dim WindX As Integer
        Dim NewWallSec As Boolean

        WindX = CBX_WallSections.SelectedIndex
        If CBX_WallSections.Visible = True Then
            Try
                ' A selection of -1 (nothing chosen) is opened as section 0.
                WindX = Math.Max(0, CBX_WallSections.SelectedIndex)
                Dim Frm As New FRM_Wall(False, WindX, NewSection, True)
                GetValues = NewSection
                ' When the dialog reports a new section, the selection moves to the index the
                ' dialog exposes.
                If GetValues = True Then
                    WindX = Frm.WallSectionIndex1
                End If
                Frm.Dispose()
            Catch ex As Exception

            End Try

            ' Wipes anything painted straight onto the control before the list is rebuilt and the
            ' bitmap is redrawn.
            With Me.PIC_Draw1.CreateGraphics
                .Clear(Me.PIC_Draw1.BackColor)
                .Dispose()
            End With

            Try
                UpdateWallList()
                ' Keeps the index inside the section array. Example: index 5 with an upper bound
                ' of 2 selects 2.
                WindX = Math.Max(WindX, 0)
                WindX = Math.Min(WindX, Project3D.WallSections.GetUpperBound(0))
                CBX_WallSections.SelectedIndex = WindX
            Catch ex As Exception

            End Try
        Else
            WindX = CBX_RT_WALL.SelectedIndex
            Dim FRM As New FRM_RT_Wall(True, NewWallSec, WindX, 0, nSectionCur)
            FRM.Dispose()
            CBX_RT_WALL.SelectedIndex = WindX
        End If

        Try
            SetRingVerticalSpaceOptsForCorrugated(DEEPEX2014.Project3D.WallSections(WindX))
        Catch ex As Exception

        End Try

        DrawWallSec()



    End Sub


    ''' <summary>
    ''' Refills the combo box with section names in array order, so a combo index equals a
    ''' WallSections index, which DrawWallSec relies on.
    ''' </summary>
    Private Sub UpdateWallList()
        Dim I As Integer
        Dim SN As String

        Try
            Me.CBX_WallSections.Items.Clear()
        Catch ex As Exception

        End Try

        Try
            For I = 0 To Project3D.WallSections.GetUpperBound(0)
                SN = Project3D.WallSections(I).Name
                Me.CBX_WallSections.Items.Add(SN)
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MyForm_Invalidate(ByVal sender As Object, ByVal e As System.EventArgs) Handles PIC_Draw1.Invalidated, Me.Invalidated
        Try
            Dim WindX As Integer = CBX_WallSections.SelectedIndex
            Dim WI As New MOD_WallTemplate.WallInstance
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MyForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PIC_Draw1.Paint, Me.Paint

    End Sub

    ''' <summary>
    ''' Draws the selected section with a default instance. With no selection the index -1 throws,
    ''' and the preview is left unchanged.
    ''' </summary>
    Private Sub DrawWallSec()
        Try
            Dim WindX As Integer = CBX_WallSections.SelectedIndex
            Dim WI As New MOD_WallTemplate.WallInstance
            DrawWallSectionTemp(WI, Project3D.WallSections(WindX))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The preview is redrawn on load, resize and move, so the bitmap follows the picture box size.
    ''' </summary>
    Private Sub Form_Rezise(sender As Object, e As EventArgs) Handles Me.Resize, Me.Move, MyBase.Load
        DrawWallSec()
    End Sub

    ''' <summary>
    ''' Paints into a new bitmap the size of the picture box. The old bitmap is disposed only after
    ''' the new one is assigned, so the control never shows a disposed image.
    ''' </summary>
    Private Sub DrawWallSectionTemp(ByRef MyW As MOD_WallTemplate.WallInstance, ByRef Wsec As MOD_Walls.Wall)


        Dim oldBmp As Image = bmpGEN
        bmpGEN = New Bitmap(PIC_Draw1.Width, PIC_Draw1.Height)
        Dim g As Graphics = Graphics.FromImage(bmpGEN)
        g.Clear(Me.PIC_Draw1.BackColor)


        ' Problem types numbered up to the tiered wall, plus the listed cofferdam, MSE panel and
        ' perimeter types, get the embedded-wall plan view; every other type gets the
        ' retaining-wall profile.
        If MyProblemType <= ProblemType_TieredWall Or MyProblemType = ProblemType_MSE_PrecastPanels Or MyProblemType = ProblemType_3D_ArbitaryPerimeter _
            Or MyProblemType = ProblemType_Cofferdam Or MyProblemType = ProblemType_Cofferdam_3D Then
            DrawWallSectionTempEmbeddedWall(g, MyW, Wsec)
        Else
            'PLOT AN REXTAINING WALL
            DrawRT_Wall(g, (PIC_Draw1.Height), (PIC_Draw1.Width))
        End If

        g.Dispose()
        PIC_Draw1.Image = bmpGEN
        If oldBmp IsNot Nothing Then oldBmp.Dispose()
        PIC_Draw1.Refresh()

    End Sub

    ''' <summary>
    ''' Frames the section from one width left to 2.5 widths right of the instance, and 1.25 times
    ''' the spacing above and below it, then draws its plan view. Sections of type 7 are skipped.
    ''' </summary>
    Private Sub DrawWallSectionTempEmbeddedWall(ByRef g As Graphics, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef Wsec As MOD_Walls.Wall)

        Dim RWstationX, Sm, X0, XL, XR, Wstart, [WEnd] As Double
        Dim GraphSettings As MODgraphs.GraphSetting
        Dim PN As New Pen(Color.Black, 1)
        Dim INF As MODprojectInfo.ProjectInformation

        Try
            If Wsec.WallType <> 7 Then

                INF.UnitSystem = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem

                INF.Left = -Wsec.W * 1 + MyW.X
                INF.Right = Wsec.W * 2.5 + MyW.X
                INF.Top = Wsec.S * 1.25 + MyW.Y
                INF.Bottom = -Wsec.S * 1.25 + MyW.Y

                'Set the scale for the picture
                Dim Scale1, Scale2 As Double
                Scale1 = Me.PIC_Draw1.Width / (INF.Right - INF.Left)
                Scale2 = Me.PIC_Draw1.Height / (INF.Top - INF.Bottom)
                ' The smaller scale is used so both extents fit. Example: a 350 by 200 pixel box
                ' with an extent of 7 by 2.5 gives 50 and 80, so 50 is used.
                If Scale2 < Scale1 Then Scale1 = Scale2
                'Set up the graph
                Call MOD_Draw2DPlan.Plan_Scales(GraphSettings, MyW.X, MyW.Y, Scale1, PIC_Draw1.Width, PIC_Draw1.Height)

                ' The drawing scale is multiplied by the project's unit conversion factor.
                Sm = Scale1 * MOD_3D_Project.Project3D.GeneralInfo.ConvDX

                'Set the scale factor (convert to pixels or whatever)
                RWstationX = Math.Abs(GraphSettings.Xmin + 0.5 * Wsec.W)

                MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan_WallALL(g, MyW, Wsec, GraphSettings, Scale1, Sm, 0, 0, PIC_Draw1.BackColor, INF, 0, -Wsec.W, MyW.X, MyW.Y, False, 0, 0, _
                                                                     MOD_DrawDeepEX2D.MyFontSmall, False, Nothing, False, MOD_3D_Project.Project3D)

            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Draws the selected retaining wall profile inside the bounding box of its path points, padded
    ''' 2 units on each side and by 10% of the height below.
    ''' </summary>
    Private Sub DrawRT_Wall(ByRef g As Graphics, ByRef MyHeight As Integer, ByRef MyWidth As Integer)


        Dim GraphSettings As MODgraphs.GraphSetting
        Dim DesHeight As Double = 40
        Dim DesWidth As Double = 60
        Dim Scale1 As Double
        Dim I As Integer
        Dim Xrt As Integer
        Dim MAxX, Ymin, Ymax As Double

        Try
            ' A selection of -1 falls back to the first retaining wall section.
            Dim MYSECTION As MOD_RT_WALL.RT_Wall = MOD_3D_Project.Project3D.RT_WallSections(Math.Max(CBX_RT_WALL.SelectedIndex, 0))
            MOD_RT_WALL.Set_RT_WallPath(MYSECTION, MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).MyWall(0), MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).ProjectInfo, Project3D)

            g.Clear(Me.PIC_Draw1.BackColor)

            Xrt = MYSECTION.x.GetUpperBound(0)

            GraphSettings.Xmin = MYSECTION.x(0)
            GraphSettings.Xmax = MYSECTION.x(0)
            GraphSettings.Ymin = MYSECTION.y(0)
            GraphSettings.Ymax = MYSECTION.y(0)

            For I = 1 To Xrt
                GraphSettings.Xmin = Math.Min(MYSECTION.x(I), GraphSettings.Xmin)
                GraphSettings.Xmax = Math.Max(MYSECTION.x(I), GraphSettings.Xmax)
                GraphSettings.Ymin = Math.Min(MYSECTION.y(I), GraphSettings.Ymin)
                GraphSettings.Ymax = Math.Max(MYSECTION.y(I), GraphSettings.Ymax)

            Next

            GraphSettings.Xmin += -2
            GraphSettings.Xmax += 2

            GraphSettings.Ymin = GraphSettings.Ymin - 0.1 * (GraphSettings.Ymax - GraphSettings.Ymin)


            GraphSettings.UseAutoScale = True
            GraphSettings.ReverseY = True
            Call SetDrawingScales(GraphSettings, MyWidth, MyHeight, DesWidth, DesHeight)


            ' Using one scale for both axes keeps the profile from being stretched.
            Scale1 = Math.Min(GraphSettings.ScaleX, GraphSettings.ScaleY)
            GraphSettings.ScaleX = Scale1
            GraphSettings.ScaleY = Scale1
            '------- Draw wall/surface stuff below

            Dim PLatform, BaseLoc As Double
            ' The base sits 5 units below the design section's first wall in unit system 1,
            ' otherwise 2, and the platform sits the same distance above it. Example: wall Y 0 in
            ' unit system 1 gives a base of -5 and a platform of 5.
            Dim SetbackFromBaseofRTwall = 5.0
            If Project3D.GeneralInfo.UnitSystem > 1 Then SetbackFromBaseofRTwall = 2.0
            BaseLoc = Project3D.DesignSections(nSectionCur).MyWall(0).Y + (-SetbackFromBaseofRTwall)
            PLatform = BaseLoc + SetbackFromBaseofRTwall * 2.0

            Draw_RetainingWall(g, GraphSettings, DesWidth, DesHeight, MYSECTION, MOD_DrawDeepEX2D.Show_Reinforcement, _
                               Project3D.GeneralInfo.UnitSystem, Project3D.GeneralInfo, True, True, BaseLoc, PLatform, Project3D.Soils, _
                               Project3D.HelicalAnchors, Project3D.NonHelicalSections, 0, Nothing, 0, 0)


        Catch ex As Exception

        End Try


    End Sub

    Private Sub CBX_WallSections_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WallSections.SelectedIndexChanged
        ' Only a real selection triggers a redraw, since clearing the list raises this event with
        ' -1.
        If CBX_WallSections.SelectedIndex >= 0 Then DrawWallSec()
    End Sub

    ''' <summary>
    ''' Finds the first gallery item whose tooltip matches the clicked one and turns its position
    ''' into a problem type. Quay-wall-only builds use the image tag instead of the position.
    ''' </summary>
    Private Sub Gallery1_SelectedItemChanged(sender As Object, e As Elegant.Ui.GallerySelectedItemChangedEventArgs) Handles GAL_PROB_TYPE.SelectedItemChanged
        Dim NewP As Integer = -1
        Dim Tlip As String = sender.SelectedItem.TooltipText.ToString
        Dim CateG As String = sender.SelectedItem.CategoryName.ToString
        Dim J As Integer
        Dim MaxNum As Integer = GAL_PROB_TYPE.Items.Count - 1

        For J = 0 To MaxNum
            If Tlip = GAL_PROB_TYPE.Items(J).TooltipText.ToString Then

                If VersionIsQuayWallOnly = True Then
                    NewP = GAL_PROB_TYPE.Items(J).Image.Tag
                Else
                    NewP = J
                    ' Position numbers skip one problem type: the gravity wall slot opens the
                    ' breakwater wall, and positions from the 3D cofferdam onward are shifted up
                    ' by one.
                    If J = ProblemType_GravityWall Then
                        NewP = ProblemType_BreakwaterWall
                    ElseIf J >= ProblemType_Cofferdam_3D Then
                        NewP += 1
                    End If
                End If

                Exit For
            End If
        Next

        ' MSE-only builds map position 2 to the gravity wall and offset every other value by the
        ' MSE block wall type. A tooltip with no match leaves -1 before this offset.
        If VersionIsMSEWALLOnly = True Then
            Select Case NewP
                Case 2
                    NewP = ProblemType_GravityWall
                Case Else
                    NewP += ProblemType_MSE_BlockWall
            End Select
        End If

        ChangeProblemTypeParameters(NewP)
    End Sub
End Class
End Namespace
