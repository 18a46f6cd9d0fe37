' Builds the construction stage sequence for a wizard-generated design section. It counts stages
' from the supports and the wall type chosen on the form, creates fresh stage objects, and writes
' each stage's left and right ground-surface polylines from the form's depths. For tied
' (Salzman1995Tied) supports, each right surface becomes a bench-and-slope profile. It then
' switches supports on stage by stage, recalculates stages with active supports, and fills in
' default groundwater and arching settings. A second routine copies trapezoidal pressure inputs
' into one stage of every wall and is called from the recalculation loop for tiered walls.
Imports System
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Elegant.Ui
Imports System.Drawing.Imaging
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModMain.PubStation
Imports DEEPEX2014.ModMain.DEEPsupport
Imports DEEPEX2014.ModMain.DEEPdraw
Imports DEEPEX2014.ModMain.XPS
Imports DEEPEX2014.DEEPSUPPORTinterface
Imports DEEPEX2014.MOD_RayleighRitz
Imports DEEPEX2014.MOD_VS
Imports DEEPEX2014.MOD_PyCurves
Imports DeepEx
Imports DEEPEX2014.GeneralModule
Imports DEEPEX2014.ModMath
Imports DEEPEX2014.MOD_Words
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.ModMain.StandardMod

Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ST.S from scratch, so earlier stages and their results are discarded, and DS, ST
    ''' and P3 are changed in place. W and D bound the wall section horizontally: every left surface
    ''' runs from INF.Left to W, and every right surface starts at D. Errors inside the main Try
    ''' show a message box, and the dewatering and cofferdam steps after it still run.
    ''' </summary>
    Private Sub WizardStages(ByRef FRM As FRM_Wizard,
                             ByRef ST As StageHolder,
                             ByRef INF As ProjectInformation,
                             ByRef DS As DesignSection,
                             ByRef UseConvB As Boolean,
                             ByRef UseParatieB As Boolean,
                             ByRef P3 As Project3D_Deep)

        'FIRST THING'S FIRST: DETERMINE THE NUMBER OF STAGES

        Dim I As Integer, J As Integer, II As Integer, kk As Integer
        Dim L As Double, R As Double, W As Double, D As Double, BOT As Double
        Dim Di As Double, Dtie As Double, Embed As Double
        Dim Dexc As Double
        Dim En As Integer
        Dim Angle As Double

        Dim ZeroStage As Boolean = False

        Dim rightW As Integer, tiedW As Integer
        Dim iip1 As Integer, jj As Integer
        Dim Zw As Integer

        Dim UseConv As Boolean = UseConvB
        Dim UseParatie As Boolean = UseParatieB

        ' En is passed to the stage recalculation call further down. Selections not listed here
        ' leave it at 0.
        Select Case FRM.CBX_Classical.SelectedIndex
            Case 0 : En = 6
            Case 1, 13 : En = 3
            Case 2 : En = 2
            Case 3 : En = 60 : End Select

        DS.UseSprings = UseParatie
        DS.UseConventional = UseConv

        ' These text-to-Double conversions sit outside the Try below, so non-numeric text raises
        ' an exception out of this routine instead of reaching the wizard error box.
        Di = TXT_Seg_Di.Text
        Dtie = TXT_SEG_Dtie.Text
        Embed = TXT_SEG_Embed.Text

        L = INF.Left
        R = INF.Right
        BOT = ST.MyWall.Top
        W = ST.MyWall.X
        ' D is the right face of the wall, its X plus the section width from the 3D project, so
        ' the excavation side begins at D.
        D = ST.MyWall.X + (P3.WallSections(ST.MyWall.MyWallIndex)).GetSectionWidth
        Angle = FRM.TXT_Angle.Text
        ' Angle is entered in degrees and converted to radians for Tan in the tied slope geometry.
        Angle = Angle * pi / 180


        ZeroStage = True  'ALWAYS INCLUDE ZERO STAGE (BEFORE EXCAVATION)

        'IF CANTIL OR ANCHORED WALL CASE OR SEGMENTED
        'ASSUME THE GROUND SURFACE IS HORIZONTAL (NO SLOPE)

        'Special Case analysis (segmented, underpin, etc), get absolute number of needed stages.
        Dim NSt As Integer = 0, NWL As Integer = 0
        Try
            Try
                ' One stage per support. If Supports cannot be read, the count falls back to 0.
                NSt = DS.Supports.Count - 1 + 1
            Catch ex As Exception
                NSt = 0
            End Try
            ' The zero-level option adds one stage before any excavation.
            If FRM.CHK_IncludeZeroLevel.Checked Then NSt += 1
            If Not FRM.RB_Cantilever.Checked Then 'Not a Cantilever
                'segmented underpin case gets removal steps ONLY
                'because the retaining walls are USER-SPECIFIED

                If FRM.RB_SegmentedWall.Checked Then ZeroStage = False

                ' For non-segmented walls, a second stage is added per support, used below as an
                ' install stage copied from the excavation stage before it. Example: 3 supports
                ' with the zero level gives NSt = 3 + 1 + 3 = 7, so stages 0..7. NWL = 1 moves the
                ' support loop start past the first copy.
                If ZeroStage Then
                    NSt += DS.Supports.Count - 1 + 1 'zero stage plus same number as removal stages.
                    NWL = NWL + 1
                    ZeroStage = True
                End If
            End If

            ST.S.Clear()
            ' NSt is the last index, so NSt + 1 stages are created. Their surface arrays are sized
            ' below before use.
            For I = 0 To NSt
                Dim MyStage As New MOD_StageClass.Stage()
                MyStage.SetDefaultStageMethods(DS, I, 0)
                MyStage.Name = "Stage " & I
                MyStage.IsCalculated = False
                MyStage.SlopeStabIsCalculated = False
                MyStage.CostIsCalculated = False
                MyStage.Multi_Fixed = True
                ST.S.Add(MyStage)
            Next

            'First stage description, fill leg and right:
            II = 0
            ' Zero-level stage: both sides are flat at the wall top BOT. II then points at the
            ' first excavation stage.
            If FRM.CHK_IncludeZeroLevel.Checked Then
                ReDim ST.S(II).SurfaceL(1)
                ReDim ST.S(II).SurfaceR(1)
                ST.S(II).SurfaceL(0).X = INF.Left
                ST.S(II).SurfaceL(0).Y = BOT
                ST.S(II).SurfaceL(1).X = W
                ST.S(II).SurfaceL(1).Y = BOT

                ST.S(II).SurfaceR(0).X = D
                ST.S(II).SurfaceR(0).Y = BOT
                ST.S(II).SurfaceR(1).X = R
                ST.S(II).SurfaceR(1).Y = ST.S(II).SurfaceR(0).Y
                II += 1
            End If

            'UNDERPIN STAGE DESCRIPTION
            Dexc = FRM.TXT_CantD.Text : If FRM.RB_SUP_EL2.Checked Then Dexc = FRM.DGR.Item(1, 0).Value
            If FRM.RB_Cantilever.Checked Then Dexc = FRM.TXT_D.Text
            If FRM.RB_SegmentedWall.Checked Then Dexc = Di - Embed

            If FRM.RB_TIERED.Checked Then
                If DGV_Tiers.Rows.Count > 0 Then
                    Dexc = DGV_Tiers.Item(3, 0).Value
                    Dexc += TXT_h2c.Text
                End If
            End If


            ' When the first excavation stage is also the last one, it is cut straight to BOT -
            ' Dexc. Example: a cantilever with no supports and the zero level gives NSt = 1 = II.
            If NSt = II Then
                ReDim Preserve ST.S(II).SurfaceL(1)
                ReDim Preserve ST.S(II).SurfaceR(1)
                ST.S(II).SurfaceL(0).X = INF.Left
                ST.S(II).SurfaceL(0).Y = BOT
                ST.S(II).SurfaceL(1).X = W
                ST.S(II).SurfaceL(1).Y = BOT

                ST.S(II).SurfaceR(0).X = D
                ST.S(II).SurfaceR(0).Y = BOT - Dexc
                ST.S(II).SurfaceR(1).X = R
                ST.S(II).SurfaceR(1).Y = ST.S(II).SurfaceR(0).Y
            End If

            ' Cantilevers get no further surface work, support activation or recalculation. The
            ' Else covers every other wall type.
            If FRM.RB_Cantilever.Checked Then

            Else
                If (NSt > II) Then
                    ' Tied supports need four right-surface points (bench, slope, bottom); other
                    ' types get a flat two-point line. The type of support 0 decides this for
                    ' every stage.
                    For I = II To NSt  'INITIALIZE ARRAYS
                        If DS.Supports(0).Type = MOD_Supports.SupportTypes.Salzman1995Tied Then
                            ReDim Preserve ST.S(I).SurfaceR(3)
                        Else
                            ReDim Preserve ST.S(I).SurfaceR(1)
                        End If
                        ReDim Preserve ST.S(I).SurfaceL(1)
                    Next

                    ST.S(II).SurfaceL(0).X = INF.Left
                    ST.S(II).SurfaceL(0).Y = BOT
                    ST.S(II).SurfaceL(1).X = W
                    ST.S(II).SurfaceL(1).Y = BOT
                    Dim KeepDinTact As Double = Dexc
                    If DS.Supports(0).Type <> MOD_Supports.SupportTypes.Salzman1995Tied Then
                        ST.S(II).SurfaceR(0).X = D
                        ST.S(II).SurfaceR(0).Y = BOT - KeepDinTact
                        ST.S(II).SurfaceR(1).X = R
                        ST.S(II).SurfaceR(1).Y = ST.S(II).SurfaceR(0).Y
                    End If

                    I = II
                    ' Tied profile for the first excavation: a bench from D to D + Lb at BOT -
                    ' Dexc, a slope down at Angle to BOT - TXT_D, then flat to R. Example: Dexc =
                    ' 2, TXT_D = 5 and Angle 45° give a run of (5 - 2) / 1 = 3, so point 2 sits at
                    ' D + Lb + 3.
                    If DS.Supports(0).Type = MOD_Supports.SupportTypes.Salzman1995Tied Then
                        ST.S(I).SurfaceR(0).X = D
                        ST.S(I).SurfaceR(0).Y = BOT - KeepDinTact
                        ST.S(I).SurfaceR(1).X = D + FRM.TXT_Lb.Text
                        ST.S(I).SurfaceR(1).Y = ST.S(I).SurfaceR(0).Y
                        ST.S(I).SurfaceR(2).Y = BOT - FRM.TXT_D.Text
                        ST.S(I).SurfaceR(2).X = ST.S(I).SurfaceR(1).X + (ST.S(I).SurfaceR(0).Y - ST.S(I).SurfaceR(2).Y) / Abs(Tan(Angle))
                        ST.S(I).SurfaceR(3).Y = BOT - FRM.TXT_D.Text
                        ST.S(I).SurfaceR(3).X = R
                        'Makes the Retaining wall only 2 points, intersect the anchor:
                        If FRM.CHK_UseRight.Checked Then
                            ' If the bench-plus-slope width is less than the remaining bottom
                            ' width, two extra points mirror the profile against R. Otherwise the
                            ' last segment rises from point 2 back to bench level at R.
                            Dim TempXPoint As Double = ST.S(I).SurfaceR(2).X - ST.S(I).SurfaceR(0).X
                            Dim TempXPoint2 As Double = R - ST.S(I).SurfaceR(2).X
                            If TempXPoint < TempXPoint2 Then
                                ReDim Preserve ST.S(I).SurfaceR(5)
                                ST.S(I).SurfaceR(5).X = R
                                ST.S(I).SurfaceR(5).Y = ST.S(I).SurfaceR(0).Y

                                ST.S(I).SurfaceR(4).X = ST.S(I).SurfaceR(5).X - FRM.TXT_Lb.Text
                                ST.S(I).SurfaceR(4).Y = ST.S(I).SurfaceR(5).Y

                                ST.S(I).SurfaceR(3).X = ST.S(I).SurfaceR(5).X - TempXPoint
                            Else
                                ST.S(I).SurfaceR(3).Y = ST.S(I).SurfaceR(0).Y
                            End If
                        End If

                    End If

                    ' The install stage after an excavation stage copies its geometry point by
                    ' point. Its arrays are resized first, since a tied stage may have grown to
                    ' six points.
                    If ZeroStage Then
                        tiedW = ST.S(I).SurfaceL.GetUpperBound(0)
                        rightW = ST.S(I).SurfaceR.GetUpperBound(0)
                        I += 1
                        ReDim Preserve ST.S(I).SurfaceL(tiedW)
                        ReDim Preserve ST.S(I).SurfaceR(rightW)
                        'COPY SURFACES FOR TIED WALL UNDERPIN STAGE
                        For jj = 0 To tiedW
                            ST.S(I).SurfaceL(jj).X = ST.S(I - 1).SurfaceL(jj).X
                            ST.S(I).SurfaceL(jj).Y = ST.S(I - 1).SurfaceL(jj).Y
                        Next jj
                        For jj = 0 To rightW
                            ST.S(I).SurfaceR(jj).X = ST.S(I - 1).SurfaceR(jj).X
                            ST.S(I).SurfaceR(jj).Y = ST.S(I - 1).SurfaceR(jj).Y
                        Next jj
                    End If

                    kk = 0
                    For I = II + 1 + NWL To NSt - 1

                        ST.S(I).SurfaceL(0).X = INF.Left
                        ST.S(I).SurfaceL(0).Y = BOT
                        ST.S(I).SurfaceL(1).X = W
                        ST.S(I).SurfaceL(1).Y = BOT

                        If I <= II + 1 + NWL Then iip1 = 1 Else iip1 = 0

                        ' Without ZeroStage, NWL is 0, so kk = I - II. Example: a segmented wall
                        ' with II = 1 uses support 1 at stage 2 and support 2 at stage 3.
                        If Not ZeroStage Then
                            kk = I - II - 2 * NWL + iip1 * NWL
                        Else
                            kk = kk + 1
                        End If

                        If DS.Supports(0).Type <> MOD_Supports.SupportTypes.Salzman1995Tied Then

                            ST.S(I).SurfaceR(0).X = D

                            ' Cut level under support kk. EL1 uses the support elevation minus a
                            ' common depth h2, EL2 takes a per-row depth below BOT from grid
                            ' column 1, and segmented walls use Z + Dtie - Di + Embed.
                            If FRM.RB_SUP_EL1.Checked Then
                                KeepDinTact = FRM.TXT_h2.Text
                                ST.S(I).SurfaceR(0).Y = DS.Supports(kk).Z - KeepDinTact
                            ElseIf FRM.RB_SUP_EL2.Checked Then
                                ST.S(I).SurfaceR(0).Y = BOT - FRM.DGR.Item(1, kk).Value
                            ElseIf FRM.RB_SegmentedWall.Checked Then
                                'USE Dtie here instead
                                ST.S(I).SurfaceR(0).Y = DS.Supports(kk).Z + Dtie - Di + Embed
                            ElseIf FRM.RB_TIERED.Checked Then
                                Dim DxTieIn As Double = DGV_Tiers.Item(4, 0).Value
                                Dim Y2min As Double = DS.Staging(0).MyWall.Top - DGV_Tiers.Item(0, 0).Value

                                ' Tiered walls cut DxTieIn below the support, but never below the
                                ' first tier height measured down from the first wall's top.
                                ST.S(I).SurfaceR(0).Y = Math.Max(DS.Supports(kk).Z - DxTieIn, Y2min)
                            End If


                            ST.S(I).SurfaceR(1).X = R
                            ST.S(I).SurfaceR(1).Y = ST.S(I).SurfaceR(0).Y

                        End If

                        'For TR Tied SOE EDEwalls
                        If (DS.Supports(0).Type = MOD_Supports.SupportTypes.Salzman1995Tied) Then
                            ' Tied stages repeat the bench-and-slope profile at this stage's
                            ' depth. KeepDinTact is reloaded from h2 in each pass, and there is no
                            ' tiered branch here.
                            ST.S(I).SurfaceR(0).X = D
                            KeepDinTact = FRM.TXT_h2.Text
                            If FRM.RB_SUP_EL1.Checked Then
                                ST.S(I).SurfaceR(0).Y = DS.Supports(kk).Z - KeepDinTact 'Single Y depth for All Supports and tied backfill anchor stages
                            ElseIf FRM.RB_SUP_EL2.Checked Then
                                ST.S(I).SurfaceR(0).Y = BOT - FRM.DGR.Item(1, kk).Value 'Single Y depth for All Supports and tied backfill anchor stages
                            ElseIf FRM.RB_SegmentedWall.Checked Then
                                ST.S(I).SurfaceR(0).Y = DS.Supports(kk).Z + Dtie - Di + Embed 'Single Y depth for All Supports and tied backfill anchor stages
                            End If
                            ST.S(I).SurfaceR(1).X = D + FRM.TXT_Lb.Text
                            ST.S(I).SurfaceR(1).Y = ST.S(I).SurfaceR(0).Y
                            ST.S(I).SurfaceR(2).Y = BOT - FRM.TXT_D.Text
                            ' With CHK_RakersToSamePoint, the slope toe is taken from the first
                            ' excavation stage, so every slope ends at the same X. Otherwise each
                            ' stage computes its toe from its own bench level and Angle.
                            If FRM.CHK_RakersToSamePoint.Checked = False Then
                                ST.S(I).SurfaceR(2).X = ST.S(I).SurfaceR(1).X + (ST.S(I).SurfaceR(0).Y - ST.S(I).SurfaceR(2).Y) / Abs(Tan(Angle))
                            Else
                                ST.S(I).SurfaceR(2).X = ST.S(II).SurfaceR(2).X
                            End If

                            ST.S(I).SurfaceR(3).Y = BOT - FRM.TXT_D.Text
                            ST.S(I).SurfaceR(3).X = R
                            'Makes the Retaining wall only 2 points, intersect the anchor:
                            If FRM.CHK_UseRight.Checked Then
                                Dim TempWidth1 As Double = ST.S(I).SurfaceR(2).X - ST.S(I).SurfaceR(0).X
                                Dim TempWidth2 As Double = R - ST.S(I).SurfaceR(2).X
                                If TempWidth1 < TempWidth2 Then
                                    ReDim Preserve ST.S(I).SurfaceR(5)
                                    ST.S(I).SurfaceR(5).X = R
                                    ST.S(I).SurfaceR(5).Y = ST.S(I).SurfaceR(0).Y

                                    ST.S(I).SurfaceR(4).X = ST.S(I).SurfaceR(5).X - FRM.TXT_Lb.Text
                                    ST.S(I).SurfaceR(4).Y = ST.S(I).SurfaceR(5).Y

                                    ST.S(I).SurfaceR(3).X = ST.S(I).SurfaceR(5).X - TempWidth1
                                Else
                                    ST.S(I).SurfaceR(3).Y = ST.S(I).SurfaceR(0).Y
                                End If
                            End If

                        End If 'SALzman1995Tied

                        If ZeroStage Then
                            tiedW = ST.S(I).SurfaceL.GetUpperBound(0)
                            rightW = ST.S(I).SurfaceR.GetUpperBound(0)
                            I += 1
                            ReDim Preserve ST.S(I).SurfaceL(tiedW)
                            ReDim Preserve ST.S(I).SurfaceR(rightW)
                            'COPY SURFACES FOR TIED WALL UNDERPIN STAGE
                            For jj = 0 To tiedW
                                ST.S(I).SurfaceL(jj).X = ST.S(I - 1).SurfaceL(jj).X
                                ST.S(I).SurfaceL(jj).Y = ST.S(I - 1).SurfaceL(jj).Y
                            Next jj
                            For jj = 0 To rightW
                                ST.S(I).SurfaceR(jj).X = ST.S(I - 1).SurfaceR(jj).X
                                ST.S(I).SurfaceR(jj).Y = ST.S(I - 1).SurfaceR(jj).Y
                            Next jj
                        End If

                    Next I

                    ' Final stage: a flat two-point right surface at full depth. ReDim without
                    ' Preserve drops any tied profile.
                    I = NSt
                    ST.S(I).SurfaceL(0).X = INF.Left
                    ST.S(I).SurfaceL(0).Y = BOT
                    ST.S(I).SurfaceL(1).X = W
                    ST.S(I).SurfaceL(1).Y = BOT
                    ReDim ST.S(I).SurfaceR(1)
                    ST.S(I).SurfaceR(0).X = D

                    ' Full depth is TXT_D, or the first tier's column 0 value for tiered walls
                    ' with rows.
                    Dim BackFillDepth As Double = FRM.TXT_D.Text
                    If FRM.MyProblemType = ProblemType_TieredWall Then
                        If DGV_Tiers.Rows.Count > 0 Then
                            BackFillDepth = DGV_Tiers.Item(0, 0).Value
                        End If
                    End If

                    ST.S(I).SurfaceR(0).Y = BOT - BackFillDepth
                    ST.S(I).SurfaceR(1).X = R
                    ST.S(I).SurfaceR(1).Y = ST.S(I).SurfaceR(0).Y

                End If

                Try
                    ' Zw serves as a flag. If support 0 or its IsActive array cannot be read,
                    ' activation and recalculation are skipped, along with the later Zexc updates.
                    Zw = DS.Supports(0).IsActive.GetUpperBound(0)
                Catch ex As Exception
                    Zw = -1
                    GoTo _ERR
                End Try

                'SET RAKER WALL ACTIVES
                If ZeroStage Then
                    ' All supports start active in every stage, then support J is switched off
                    ' through stage II + 2J. With II = 1, support 0 becomes active at stage 2,
                    ' support 1 at stage 4 and support 2 at stage 6, each in the copy stage after
                    ' the excavation below it.
                    For I = 0 To NSt
                        For J = 0 To DS.Supports.Count - 1
                            DS.Supports(J).IsActive(I) = True
                        Next J
                    Next I
                    For J = 0 To DS.Supports.Count - 1
                        For I = II + 2 * J To 0 Step -1
                            DS.Supports(J).IsActive(I) = False
                        Next I
                    Next J
                Else
                    If FRM.RB_SegmentedWall.Checked Then

                        ' Segmented walls: support J is off in stages 0..J and on from J + 1 to
                        ' NSt.
                        For J = 0 To DS.Supports.Count - 1
                            For I = 0 To NSt : DS.Supports(J).IsActive(I) = False : Next I
                        Next J

                        For J = 0 To DS.Supports.Count - 1
                            For I = J + 1 To NSt : DS.Supports(J).IsActive(I) = True : Next I
                        Next J

                    Else
                        Dim FirstSupportNumber As Integer = 1  'this is 1 because the I in the for loop is already equal to II+1
                        For I = II + FirstSupportNumber To NSt 'Rakers have not been activated 
                            For J = 0 To I - FirstSupportNumber - II : DS.Supports(J).IsActive(I) = True : Next J
                            For J = I To NSt - 1 - II : DS.Supports(J).IsActive(I) = False : Next J
                        Next I
                    End If
                End If

                ' Each stage with at least one active support is recalculated once, because Exit
                ' For stops after the first hit. Stages with no active support are left as built.
                ' An exception in one stage is discarded and the loop moves on.
                For I = 0 To NSt
                    Try
                        For J = 0 To DS.Supports.Count - 1
                            If DS.Supports(J).IsActive(I) Then

                                Call DeepCommandCenters.Update_Calc_CommandNewDS(DS, I, En, True, 0, False, False, 0, 0)

                                ' The combo index is compared with the tiered problem-type
                                ' constant, so tiered trapezoid inputs are applied after that
                                ' stage's recalculation.
                                Select Case CBX_Classical.SelectedIndex

                                    Case ProblemType_TieredWall
                                        SetCustomTrapezoidalParametersAllWallsForStage(DS, I)

                                End Select

                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                Next I
            End If

' Reached normally, or by GoTo when the support activity arrays are missing.
_ERR:
            'SET INITIAL WATER LEVELS
            Dim NW As Integer = DS.GetNumberOfWalls

            ' NW is used as an upper index, so walls 0..NW each get no driving pressure below
            ' grade in every stage.
            For jj = 0 To NW
                For I = 0 To NSt
                    DS.Staging(jj).S(I).DriveType_PressuresBelowGrade = MOD_DesignSectionClass.PressureModes_BelowGrade.NoDrive
                Next I
            Next jj


            DS.UseConventional = UseConv
            DS.UseSprings = UseParatie

            ' Every stage gets the same groundwater elevation from TXT_GWT, measured at grade. The
            ' mode is the combo index plus one.
            For I = 0 To NSt
                ST.S(I).Water.Z = FRM.TXT_GWT.Text
                ST.S(I).Water.Mode = CBX_WaterMethod.SelectedIndex + 1
                ST.S(I).Water.Type = MODwater.WaterTypes.ZwaterAtGrade
                ST.S(I).Water.Dexc = 0
                ST.S(I).Water.UseLining = False
                ST.S(I).Water.UpdatePressures = True

                ' Arching settings are created when missing, then arching is switched on for the
                ' stage.
                If ST.S(I).ArchingSettingsNL Is Nothing Then
                    ST.S(I).ArchingSettingsNL = New ArchingEquationsLEM
                End If
                ST.S(I).ArchingSettingsNL.ConsiderArching = True

                'Cantilevered underpinning case
                If UseParatie Then ST.S(I).Water.Mode = CBX_WaterMethod.SelectedIndex + 1
            Next I

            ' Cantilevers set the excavation-side water level to the lower of the cut surface and
            ' the groundwater. Exit Try then skips the support-based block below.
            If FRM.RB_Cantilever.Checked Then
                For I = 0 To NSt
                    ST.S(I).Water.Zexc = Min(ST.S(I).SurfaceR(0).Y, ST.S(I).Water.Z)
                Next
                Exit Try
            End If

            If Zw >= 0 Then
                If DS.Supports(0).Type <> MOD_Supports.SupportTypes.Salzman1995Tied Then
                    For I = 0 To NSt
                        ST.S(I).Water.Zexc = Min(ST.S(I).SurfaceR(0).Y, ST.S(I).Water.Z)
                    Next
                Else
                    ' For tied profiles, point 3 is the cut bottom. Stages whose right surface has
                    ' two points, such as the final and zero-level stages, throw on index 3 and
                    ' fall back to point 1.
                    For I = 0 To NSt
                        Try
                            ST.S(I).Water.Zexc = Min(ST.S(I).SurfaceR(3).Y, ST.S(I).Water.Z)
                        Catch ex As Exception
                            ST.S(I).Water.Zexc = Min(ST.S(I).SurfaceR(1).Y, ST.S(I).Water.Z)
                        End Try
                    Next
                End If
            End If

        Catch ex As Exception
            ' Any other failure is reported in a message box, and the dewatering, right-wall and
            ' cofferdam steps below still run.
            MsgBox(ex.ToString, , MyProgName & ":  WIZARD ERROR")
        End Try

        ST.Water.OptionDewaterOnBothSides = False
        ' Both-side dewatering applies to wall type 0, segmented underpins and soil-nail walls.
        ' Stage 0 keeps water at grade, while stages 1..GetNumberOfStages get water at the
        ' excavation level.
        If P3.WallSections(ST.MyWall.MyWallIndex).WallType = 0 Or MyProblemType = ProblemType_SegmentedUnderpin Or MyProblemType = ProblemType_SoilnailWall Then
            ST.Water.OptionDewaterOnBothSides = True
            If DS.GetNumberOfStages > 0 Then
                For I = 1 To DS.GetNumberOfStages
                    ST.S(I).Water.Type = MODwater.WaterTypes.ZwaterAtExcavation
                    ST.S(I).Water.Dexc = 0
                    MODwater.Set_GroundWaterEL(ST.Water, I, I, DS, 0)
                Next I
            End If
        End If

        ' The second wall receives the first wall's water settings. Then Zexc and Z are exchanged
        ' in each stage, so that wall's two sides are the reverse of the first wall's.
        If DS.UseRightWall Then
            MODwater.CopyWater(ST.Water, DS.Staging(1).Water, True, False)
            For I = 0 To NSt
                Mod_Math.SwapValues(DS.Staging(1).S(I).Water.Zexc, DS.Staging(1).S(I).Water.Z)
            Next I
        End If

        ' Cofferdams: any left (-1) or right (1) surface above the initial ground elevation is
        ' reset to a level surface at that elevation, stage by stage on every wall.
        If MyProblemType = ProblemType_Cofferdam Or MyProblemType = ProblemType_Cofferdam_3D Then
            Dim InitialGroundEL As Double = TXT_InitialGroundEL.Text
            For WallIndex As Integer = 0 To DS.GetNumberOfWalls
                For I = 0 To DS.GetNumberOfStages
                    Dim ELleft As Double = DS.Staging(WallIndex).S(I).GetSurfaceELleft
                    Dim ELright As Double = DS.Staging(WallIndex).S(I).GetSurfaceELright
                    If ELleft > InitialGroundEL Then DS.SetLevelSurface(InitialGroundEL, -1, WallIndex, I, I, P3)
                    If ELright > InitialGroundEL Then DS.SetLevelSurface(InitialGroundEL, 1, WallIndex, I, I, P3)
                Next I
            Next WallIndex
        End If

    End Sub
    ''' <summary>
    ''' Copies the trapezoidal earth-pressure inputs from the form into stage MyN of walls
    ''' 0..GetNumberOfWalls. The text boxes are converted to Double, so non-numeric input throws;
    ''' the caller's per-stage Try discards that exception.
    ''' </summary>
    Private Sub SetCustomTrapezoidalParametersAllWallsForStage(ByRef DS As DesignSection, ByRef MyN As Integer)

        Dim N As Integer = MyN
        Dim HtriTOP As Double = TXT_HtriTOP.Text
        Dim HtriBOT As Double = TXT_HtriBOT.Text
        Dim Hexc As Double = TXT_mHexc.Text

        Dim NW As Integer = DS.GetNumberOfWalls
        For J As Integer = 0 To NW
            DS.Staging(J).S(N).Drive_Ka_Htri = HtriTOP
            DS.Staging(J).S(N).Drive_Ka_HtriBot = HtriBOT
            DS.Staging(J).S(N).Drive_KaTrap_UseHdefinition = True
            DS.Staging(J).S(N).Drive_TwoStep_RM1 = Hexc
        Next

    End Sub

End Class
End Namespace
