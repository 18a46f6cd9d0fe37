' Collects routines for wall sections in the excavation analysis. They post-process a stage's
' displacement profile for an anchored wall and build the outline polygon of a steel pile wall.
' They also apply section rules for trimming, pile spacing, lagging thickness and bending
' stiffness, and check a secant pile wall with its secondary piles adding capacity to the primary
' section. Most routines read a Wall section and convert its stored values with ProjectInformation
' factors such as ConvDX, ConvLD and ConvFY before comparing or combining them. Several routines
' write into their ByRef arguments, overwriting result arrays in place or creating missing
' sub-objects. Sections are found by tag regardless of case, compared field by field, and IDs of
' -1 are numbered above the current maximum.
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics.Interpolation
Imports MathNet.Numerics.LinearRegression
Imports DEEPEX2014.Mod_Dimensionsingular

Imports DEEPEX2014.Mod_Fonts
Imports DEEPEX2014.MOD_ProjectInfo

Imports DEEPEX2014.MOD_CLASSES

Namespace DEEPEX2014
Partial Module MOD_Walls


    ''' <summary>
    ''' Reshapes displacement column MyN of MyW below the excavation. The column is copied to dx,
    ''' realigned between node Disreq and iSP, zeroed below the required toe and written back. Then,
    ''' if the deflection changes sign below the excavation, the stretch from that crossing down to
    ''' the toe is rebuilt around a midpoint bulge. DR_Side selects which sign of deflection is
    ''' looked for above the crossing.
    ''' </summary>
    Public Sub CALTRANS_AdjustAnchWallDisplacements(ByRef MyST As Stage, ByRef MyW As WallResults, ByRef DR_Side As Integer, ByRef iSP As Integer, ByRef MyN As Integer)
        Dim iExc As Integer = MyW.RES.iExc(MyN)
        Dim RB As Double = MyW.RES.EL(iExc)
        ' Elevation of the required toe, ReqToe below the excavation level; RBindex is the node
        ' Find_iAtEL returns for it and is the deepest node allowed a non-zero displacement.
        Dim REQTE As Double = (MyW.RES.EL(iExc) - MyST.ReqToe)
        Dim RBindex As Integer = Find_iAtEL(MyW, REQTE)
        Dim MaxDepth As Double
        Dim Disreq As Integer

        ' Elevation DoFixDepthPercent of ReqToe below the excavation: with ReqToe 10 and 60
        ' percent, MaxDepth = REQTE + 10 × 40 / 100 = REQTE + 4, i.e. 6 below the excavation. At
        ' 100 percent it equals the toe, at 0 percent the excavation level.
        MaxDepth = REQTE + MyST.ReqToe * (100 - MyST.CALTRANS_Settings.DoFixDepthPercent) / 100
        Disreq = Find_iAtEL(MyW, MaxDepth)
        Dim dx(0 To MyW.RES.EL.GetUpperBound(0)) As Double, MXdx As Double
        Dim MAxDX As Integer
        ' Work on a one-dimensional copy so the realign helper and the zeroing act on dx before
        ' anything returns to the results table.
        For I = 0 To MyW.RES.EL.GetUpperBound(0)
            dx(I) = MyW.dx(I, MyN)
        Next
        Reallign_DX_AtTwoPoints(MyN, MyW, Disreq, iSP, dx)
        ' Nodes deeper than the required toe get no displacement; the guard skips the loop when
        ' the toe is already the last node.
        If RBindex < dx.GetUpperBound(0) Then
            For I = RBindex + 1 To dx.GetUpperBound(0)
                dx(I) = 0
            Next
        End If
        For I = 0 To MyW.RES.EL.GetUpperBound(0)
            MyW.dx(I, MyN) = dx(I)
        Next

        MXdx = 0
        MAxDX = -1
        ' Find the first node below the excavation where the deflection goes from the DR_Side
        ' direction to zero or the other sign. The scan starts at iExc + 1, so I - 1 never falls
        ' below iExc. With no crossing MAxDX stays -1 and the reshaping below is skipped.
        If DR_Side <= 0 Then
            For I = 0 To iExc
                MXdx = Math.Max(MXdx, MyW.dx(I, MyN))
            Next
            For I = iExc + 1 To MyW.RES.EL.GetUpperBound(0)
                If MyW.dx(I, MyN) <= 0 And MyW.dx(I - 1, MyN) > 0 Then
                    MAxDX = I
                    Exit For
                End If
            Next
        Else
            For I = 0 To iExc
                MXdx = Math.Min(MXdx, MyW.dx(I, MyN))
            Next
            For I = iExc + 1 To MyW.RES.EL.GetUpperBound(0)
                If MyW.dx(I, MyN) >= 0 And MyW.dx(I - 1, MyN) < 0 Then
                    MAxDX = I
                    Exit For
                End If
            Next
        End If
        If MAxDX > 0 Then
            ' Midpoint between crossing and toe; CType rounds halves to even, so MAxDX 20 and
            ' RBindex 31 give 25.5 and then iBulge 26.
            Dim iBulge As Integer = CType((MAxDX + RBindex) / 2, Integer)
            ' The bulge value is saved because the first Reallign_DX call may change dx(iBulge);
            ' it is restored before the second call, which works between the toe and the bulge.
            Dim rz = dx(iBulge)
            Reallign_DX(MyN, MyW, iBulge, MAxDX, dx, 0, 0, False, True, False)
            dx(iBulge) = rz
            Reallign_DX(MyN, MyW, RBindex, iBulge, dx, 0, 0, False, False, False)
            ' Flip the crossing-to-bulge stretch to the opposite sign; the loop does nothing when
            ' iBulge lies above MAxDX.
            For I = MAxDX To iBulge
                dx(I) *= -1
            Next
            ' Below the zeroed bulge each node takes the negated value at the same step below the
            ' crossing: with MAxDX 20 and iBulge 26, node 27 gets -dx(21) and node 28 gets
            ' -dx(22).
            Dim DIR As Integer = MAxDX
            dx(iBulge) = 0.0
            For I = iBulge + 1 To RBindex
                DIR += 1
                dx(I) = -dx(DIR)
            Next
            ' Only nodes from just below the crossing to the toe go back to MyW.dx; node MAxDX
            ' keeps its earlier value.
            For I = MAxDX + 1 To RBindex
                MyW.dx(I, MyN) = dx(I)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Builds an eight-vertex closed outline of a steel pile wall into GRP, which is cleared first.
    ''' Above the ground surfaces only a strip as wide as the converted beam depth, centred in the
    ''' wall width W, is drawn. Below them the full width W reaches down to the tip at Top - L. The
    ''' left edge steps out at ZB and the right edge at ZT.
    ''' </summary>
    Public Sub SteelPileWall_GenGRP(ByRef GRP As System.Drawing.Drawing2D.GraphicsPath, ByRef MyW As WallInstance, ByRef ST As Stage, ByRef DS As DesignSection, ByRef Xdraw As Double, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Wsec As Wall)

        Dim SteelAFP As Double
        Dim ZT As Double
        Dim ZB As Double
        Dim DrawW As Double

        SteelAFP = Wsec.Beam.D * DS.ProjectInfo.ConvDX

        DrawW = Wsec.W

        Dim XV(0 To 7) As Double
        Dim YV(0 To 7) As Double

        ' With W 3 and a converted depth of 1, the beam strip runs from Xdraw + 1 to Xdraw + 2.
        XV(0) = Xdraw + 0.5 * (DrawW - SteelAFP)
        YV(0) = MyW.Top

        XV(7) = Xdraw + 0.5 * (DrawW + SteelAFP)
        YV(7) = MyW.Top

        GRP.Reset()
        ' ZT is the first point of the right surface and ZB the last point of the left surface;
        ' both are clamped between tip and top so the steps stay on the wall.
        ZT = ST.SurfaceR(0).Y
        ZB = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        ZT = Math.Min(ZT, MyW.Top)
        ZT = Math.Max(ZT, MyW.Top - MyW.L)
        ZB = Math.Min(ZB, MyW.Top)
        ZB = Math.Max(ZB, MyW.Top - MyW.L)

        YV(1) = ZB
        ' When the left surface is at or above the top, the vertex moves to Xdraw and the
        ' full-width edge starts at the top with no step.
        If ZB < MyW.Top Then
            XV(1) = XV(0)
        Else
            XV(1) = Xdraw
        End If

        XV(2) = Xdraw
        YV(2) = ZB
        XV(3) = Xdraw
        YV(3) = MyW.Top - MyW.L

        XV(4) = Xdraw + Wsec.W
        YV(4) = YV(3)
        XV(5) = XV(4)
        YV(5) = ZT

        ' Same rule on the right: a surface at or above the top keeps the full-width edge up to
        ' the top.
        If ZT < MyW.Top Then
            XV(6) = XV(7)
        Else
            XV(6) = XV(4)
        End If
        YV(6) = ZT

        ' Vertices go through GenPointsF with the origin Xo, Yo and MyG before the polygon is
        ' added.
        Dim PTS1(0 To 7) As PointF
        GenPointsF(PTS1, XV, YV, Xo, Yo, MyG)
        GRP.AddPolygon(PTS1)
    End Sub


    ''' <summary>
    ''' True only for WallType 0 or 2 with neither reinforcement nor plain concrete and a width W,
    ''' rounded to three decimals, wider than the converted beam depth; type 0 then trims, type 2
    ''' follows CutWallFace. W 2.0 against a depth of 1.9996 rounds to 2.0 versus 2.0 and gives
    ''' False.
    ''' </summary>
    Public Function TrimWall(ByRef MyWW As Wall, ByRef MyI As ProjectInformation) As Boolean
        TrimWall = False
        If MyWW.WallType = 0 Or MyWW.WallType = 2 Then
            If MyWW.UseReinforcement = False And MyWW.UsePlainConcrete = False Then

                If Math.Round(MyWW.W, 3) > Math.Round(MyWW.Beam.D * MyI.ConvDX, 3) Then
                    If MyWW.WallType = 0 Then
                        TrimWall = True
                    ElseIf MyWW.WallType = 2 Then
                        TrimWall = MyWW.CutWallFace
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Passive-side pile spacing for WallType 0; any other type returns MyW.S. The width used is
    ''' the flange width of a bare beam at least as deep as W, otherwise W itself, and in that case
    ''' the result is cut by 10 percent. The result never exceeds MyW.S.
    ''' </summary>
    Public Function SetPassiveWallSpacing_CN_CODE(ByRef MyW As Wall, ByRef MyI As ProjectInformation) As Double
        Dim S As Double
        S = MyW.S

        Dim Dcc As Double
        Dim Bcc As Double
        Dim Bmin As Double
        Dim pF As Boolean

        Bmin = 1
        Dim C As Double = 5
        ' Bmin and the added clearance C are scaled by the same factor in metric projects.
        If MyI.UnitSystem = UnitSystemEnum.metric Then
            Bmin *= 3.280839895013123
            C *= 3.280839895013123
        End If


        pF = False
        If MyW.WallType = 0 Then

            Dcc = MyW.W
            If MyW.UseReinforcement = False Then
                Bcc = MyW.Beam.D * MyI.ConvDX
                ' Rounding both to three decimals keeps a beam whose depth equals W within
                ' round-off on the flange-width branch.
                If Math.Round(Bcc, 3) >= Math.Round(Dcc, 3) Then
                    Bcc = MyW.Beam.bf * MyI.ConvDX
                Else
                    Bcc = Dcc
                    pF = True
                End If
            Else
                Bcc = Dcc
                pF = True
            End If


            ' Narrow widths get 1.5 times their width plus C, wider ones their width plus C: with
            ' Bmin 1 and C 5, Bcc 0.8 gives 6.2 and Bcc 2 gives 7, or 6.3 after the 10 percent
            ' cut.
            If Bcc <= Bmin Then
                S = 1.5 * Bcc + C
            Else
                S = Bcc + C
            End If

            If pF = True Then S *= 0.9

            S = Math.Min(S, MyW.S)
        End If
        SetPassiveWallSpacing_CN_CODE = S

    End Function
    Public Function SetActiveWallSpacing_CN_CODE(ByRef MyW As Wall, ByRef MyI As ProjectInformation) As Double
        Dim S As Double
        S = MyW.S
        SetActiveWallSpacing_CN_CODE = S
    End Function
    Public Sub ResetConcLaggingMinMaxRchecks(ByRef C As ConcreteLagging_MinMaxReinforcement)
        C.IsApplicable = False
        C.AsMax = 0.0
        C.AsMin = 0.0
        C.AsCurrent = 0.0
        C.MeetsMaxReinf = False
        C.MeetsMinReinf = False
    End Sub

    ''' <summary>
    ''' Thickness read by lagging type: timber from the timber library at LagIndex_Timber, concrete
    ''' from the slab of the concrete library at LagIndex_Conc, steel from Lag_SteelT. Any other
    ''' type gives 0, and the index must be inside the matching array.
    ''' </summary>
    Public Function WallLaggingThick(ByRef W As Wall, ByRef P3 As Project3D_Deep) As Double

        WallLaggingThick = 0.0#
        Select Case W.LagType
            Case MOD_Walls.LaggingType.Timber : WallLaggingThick = P3.TimberLaggingSections(W.LagIndex_Timber).Thick

            Case MOD_Walls.LaggingType.reinforcedConcrete : WallLaggingThick = P3.ConcreteLaggingSections(W.LagIndex_Conc).MySlab.H

            Case MOD_Walls.LaggingType.Steel : WallLaggingThick = W.Lag_SteelT

        End Select
    End Function
    ''' <summary>
    ''' Only reinforced concrete lagging has an arching angle, taken from the section at
    ''' LagIndex_Conc; other types return 0.
    ''' </summary>
    Public Function WallLaggingArchingAngle(ByRef W As Wall, ByRef ConcreteLaggingSections() As ConcreteLagging) As Double

        WallLaggingArchingAngle = 0.0#
        If W.LagType = MOD_Walls.LaggingType.reinforcedConcrete Then
            WallLaggingArchingAngle = ConcreteLaggingSections(W.LagIndex_Conc).ArchAngle
        End If
    End Function
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Public Function GetMaxWallSectionID(ByRef W() As Wall) As Integer
        GetMaxWallSectionID = -1
        For I = 0 To W.GetUpperBound(0)
            GetMaxWallSectionID = Math.Max(GetMaxWallSectionID, W(I).ID)
        Next
    End Function
    <CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
    Public Sub ExamineWallSectionIDs(ByRef W() As Wall)
        Dim MaxID As Integer = GetMaxWallSectionID(W)
        For I = 0 To W.GetUpperBound(0)
            If W(I).ID = -1 Then
                MaxID = MaxID + 1
                W(I).ID = MaxID
            End If
        Next
    End Sub
    ''' <summary>
    ''' Bending stiffness as Bt × t³ / 12, with Bt set through WINPARA_SetDefaultWallMaterial and t
    ''' from PAR_GEN_WALL_TH; after conversion, Bt 30000 and t 0.5 give 30000 × 0.125 / 12 = 312.5.
    ''' </summary>
    Public Function GetWallEI(ByRef P3 As Project3D_Deep, ByRef MyW As Wall, ByRef Windex As Integer, ByRef MC() As StructuralMaterial, ByRef MST() As StructuralMaterial, ByRef DS As DesignSection, Optional ByRef UseKingPile As Boolean = False) As Double
        Dim Bt As Double
        Dim Et As String
        Dim t As Double

        Dim Mys As String = ""

        Dim LDCode As Integer = DS.ShapeType
        ' A helical pile that ignores hoop action takes its default material as a steel sheet pile
        ' wall.
        If DS.ShapeType = ShapeTypeEnum.HelicalPile And DS.IgnoreWallHoopAction Then LDCode = ShapeTypeEnum.SteelSheetPileWall

        WINPARA_SetDefaultWallMaterial(MyW, Windex, Mys, Bt, MC, MST, LDCode, P3.Timber, P3.RebarSteel)

        Dim mStr As String
        mStr = "   "


        ' Types below sheetPile_NZ and US timber piles never use the king pile option; NotUsed
        ' passes the caller's UseKingPile.
        If MyW.WallType < MOD_Walls.WallTypeEnum.sheetPile_NZ Or MyW.WallType = MOD_Walls.WallTypeEnum.TimberPile_US Then
            t = PAR_GEN_WALL_TH(MyW, Bt, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, Et, mStr, False, DS.ShapeType, DS.Staging(Windex).MyWall, P3, DS.IgnoreWallHoopAction)
        ElseIf MyW.WallType = MOD_Walls.WallTypeEnum.sheetPile_JP_TYPE Or MyW.WallType = MOD_Walls.WallTypeEnum.sheetPile Then

        ElseIf MyW.WallType = MOD_Walls.WallTypeEnum.NotUsed Then
            t = PAR_GEN_WALL_TH(MyW, Bt, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, Et, mStr, UseKingPile, DS.ShapeType, DS.Staging(Windex).MyWall, P3, DS.IgnoreWallHoopAction)

        End If


        ' Bt is converted with the stress factor and the square of the length factor before EI is
        ' formed.
        Bt *= DS.ProjectInfo.ConvFY * (DS.ProjectInfo.ConvLD ^ 2)
        GetWallEI = Bt * t ^ 3 / 12
    End Function

    ''' <summary>
    ''' Ensures a secondary pile section exists, creating and naming it when missing, and sizes it
    ''' as a circle: diameter from the first diaphragm, or Secant_EmptyPile_Size converted and
    ''' rounded to RoundDX decimals when the empty pile differs. A 0.6 diameter gives A = 0.36 π / 4
    ''' ≈ 0.283.
    ''' </summary>
    Public Sub SetSecondaryPileSection(ByRef W As Wall, ByRef MyI As ProjectInformation)
        If W.SecondaryPile Is Nothing Then
            W.SecondaryPile = New MOD_ConcreteSections.ConcreteSection(0)
            W.SecondaryPile.Name = "Secondary pile reinforcement"

        End If

        W.SecondaryPile.Type = 4
        W.SecondaryPile.H = W.Diaphragm(0).H
        If W.Secant_EmptyPile_Different Then W.SecondaryPile.H = Math.Round(W.Secant_EmptyPile_Size * MyI.ConvLD, MyI.RoundDX)
        W.SecondaryPile.A = W.SecondaryPile.H ^ 2 * Math.PI / 4

    End Sub
    ''' <summary>
    ''' Checks a secant pile wall node by node with the secondary piles adding capacity to the
    ''' primary slab section. Capacities come from interaction envelopes built for the secondary
    ''' pile and each slab section, and loads are split between the two parts by their share of
    ''' bending stiffness. Writes StressCheckM, StressCheck, MultR and MultL for stage MyN.
    ''' </summary>
    Public Sub SecantPile_2ndReinf_Mcapacity(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByVal MyP() As Double, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef DS As DesignSection, ByRef CC As ConcreteCode, ByRef FS As Double, ByRef MyWsec As Wall, ByRef PHI_GFRP As Double, ByRef P3 As Project3D_Deep)
        Dim I As Integer
        Dim RES As New MOD_RCsolver_Calculations.RCsolver


        Dim CItem As Integer = DS.ConcCodeIndex
        Dim Ccode As Integer
        ' ACI maps to solver code 2 and EC2 to 0; any other code leaves Ccode at 0.
        If CC.IsACI Then
            Ccode = 2
        ElseIf CC.IsEC2 Then
            Ccode = 0
        End If

        RES.Code_Selected = Ccode
        RES.CurrentConcreteCode = DS.ConcCodeIndex

        Dim nSLabs As Integer = MyWsec.Diaphragm.GetUpperBound(0)

        Dim SP(0 To nSLabs) As MOD_ConcreteSections.ConcreteSection
        Dim SPD(0 To nSLabs) As ConcreteDetailedSection,
            FcMAP(0 To nSLabs) As Double,
            FcM(0 To nSLabs) As Double
        Set_Dummy_ConcreteSectionsFromWall(RES, MyWsec, SP, CItem, False, 4, False, DS.ProjectInfo)
        Dim TMP As New ConcreteDetailedSection

        Dim Kt As Double = RES.Return_kt(P3.GeneralInfo, ConcreteCodes(CItem))

        ' Design strengths of the secondary pile are set before its envelope is generated from
        ' them.
        MyWsec.SecondaryPile.Fcd = RES.Return_Fcd(MyWsec.SecondaryPile.Fc, ConcreteCodes(CItem).gConc, ConcreteCodes(CItem).acc, Kt)
        MyWsec.SecondaryPile.Fyd = RES.Return_Fyd(ConcreteCodes(CItem), MyWsec.SecondaryPile.Fy, ConcreteCodes(CItem).gSteel, DS.ProjectInfo)

        TMP.SetFromConcreteSection(MyWsec.SecondaryPile, 0, True, True, True, 0, True, 1, MCONC, MREB, DS.ProjectInfo)


        TMP.GenerateEnvelope(MREB, MCONC, MyWsec.SecondaryPile, ConcreteCodes(CItem), PHI_GFRP, P3.GeneralInfo, False, False, 0)
        Array_Copy(TMP.Menv, MyWsec.SecondaryPile.Menv, -1)
        Array_Copy(TMP.Nenv, MyWsec.SecondaryPile.Nenv, -1)
        Dim M1 As Double, M2 As Double
        ' Allowable moments of one secondary pile at zero axial load, one per side.
        DetermineAllowableMomentsFromEnvelope(MyWsec.SecondaryPile, M1, M2, 0, True)


        Dim Eibase As Double
        Dim PC1 = 0.5
        Dim PC2 = 0.5
        Dim nPileEmpty As Integer
        nPileEmpty = 1
        ' Primary EI comes from the first diaphragm's Ixx and its concrete modulus; empty pile EI
        ' from the diameter to the fourth power and the unreinforced concrete modulus when one is
        ' set. Eibase 300 and EiEmpty 100 give PC1 0.75 and PC2 0.25.
        Eibase = MyWsec.Diaphragm(0).Ixx
        Eibase *= P3.Concrete(MyWsec.ConcMatIndex).E
        Dim ConcUnreinf As Integer = MyWsec.ConcMatIndex
        If Not MyWsec.UnreinforcedConcMatIndex < 0 Then ConcUnreinf = MyWsec.UnreinforcedConcMatIndex
        Dim EiEmpty As Double = 0.03436116964863836 * MyWsec.SecondaryPile.H ^ 4.0# * P3.Concrete(ConcUnreinf).E
        PC1 = Eibase / (Eibase + EiEmpty)
        PC2 = 1 - PC1
        ' With several empty piles their moment capacity is multiplied by the count and PC2 is the
        ' share of one pile: two piles give 300 / (300 + 200) = 0.6 and PC2 0.2 each.
        If MyWsec.Secant_MultipleEmptyPiles Then

            nPileEmpty = MyWsec.Secant_NemptyPiles
            M1 *= MyWsec.Secant_NemptyPiles
            M2 *= MyWsec.Secant_NemptyPiles
            PC1 = Eibase / (Eibase + MyWsec.Secant_NemptyPiles * EiEmpty)
            PC2 = (1 - PC1) / nPileEmpty

        End If


        ' Each slab section gets its own envelope and zero-axial allowable moments in FcMAP and
        ' FcM, indexed by slab number.
        For I = 0 To nSLabs


            SPD(I) = New ConcreteDetailedSection

            SPD(I).SetFromConcreteSection(SP(I), 0.0#, True, True, True, 0, True, 1, MCONC, MREB, P3.GeneralInfo)
            SPD(I).GenerateEnvelope(MREB, MCONC, SP(I), ConcreteCodes(CItem), PHI_GFRP, P3.GeneralInfo, False, False, 0)
            Array_Copy(SPD(I).Menv, SP(I).Menv, -1)
            Array_Copy(SPD(I).Nenv, SP(I).Nenv, -1)

            DetermineAllowableMomentsFromEnvelope(SP(I), FcMAP(I), FcM(I), 0, True)


        Next
        Dim M11 As Double
        Dim M22 As Double
        Dim stcheck As Double
        Dim EmptyM1 As Double
        Dim EmptyM2 As Double
        Dim P3D As Double
        Dim P4D As Double
        Dim MC As Double
        Dim P11 As Double
        Dim P3IN As Double
        Dim P4IN As Double
        Dim M3IN As Double
        Dim P3AX As Double

        For I = 0 To MyW.Nd

            ' Nodes flagged in DoNotUseBaseWall keep their previous results.
            If MyW.DoNotUseBaseWall(I, MyN) Then Continue For
            ' Zero-axial capacity is the slab's moment plus the secondary piles'; sections without
            ' user rebars use M11 for both sides.
            M11 = FcMAP(MyW.SlabIndex(I)) + M1
            M22 = FcM(MyW.SlabIndex(I)) + M2

            If SP(MyW.SlabIndex(I)).UseUserRebars Then
                MyW.StressCheckM(I, MyN) = WALL_STR_CHECK(MyW.M(I, MyN), M11, M22, FS)
            Else
                MyW.StressCheckM(I, MyN) = WALL_STR_CHECK(MyW.M(I, MyN), M11, M11, FS)
            End If
            MyW.StressCheck(I, MyN) = MyW.StressCheckM(I, MyN)

            ' With axial load, each part's moments are re-read from its envelope at its share of
            ' the load. A second check compares the load vector (M, P) with the capacity vector
            ' from each part's load-vector method, the secondary part scaled by the pile count.
            ' The ratio is FS × √(M² + P²) / √(P3D² + P4D²); StressCheck keeps the larger of this
            ' and the moment check.
            If Not MyP(I) = 0D Then


                DetermineAllowableMomentsFromEnvelope(SP(MyW.SlabIndex(I)), M11, M22, PC1 * MyP(I), True)
                DetermineAllowableMomentsFromEnvelope(MyWsec.SecondaryPile, EmptyM1, EmptyM2, PC2 * MyP(I), True)
                M11 += EmptyM1 * nPileEmpty
                M22 += EmptyM2 * nPileEmpty
                Dim stcheck2 As Double = WALL_STR_CHECK(MyW.M(I, MyN), M11, If(SP(MyW.SlabIndex(I)).UseUserRebars, M22, M11), FS)
                MyW.StressCheckM(I, MyN) = stcheck2
                Dim slabWS As MOD_ConcreteSections.ConcreteSection
                slabWS = SP(nSLabs)

                slabWS.DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SP(MyW.SlabIndex(I)), P3D, P4D, MC, P11, PC1 * MyW.M(I, MyN), PC1 * MyP(I), False)
                MyWsec.SecondaryPile.DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MyWsec.SecondaryPile, P3IN, P4IN, M3IN, P3AX, PC2 * MyW.M(I, MyN), PC2 * MyP(I), False)

                P3D += P3IN * nPileEmpty
                P4D += P4IN * nPileEmpty
                Try
                    stcheck = FS * Math.Sqrt(MyW.M(I, MyN) ^ 2.0# + MyP(I) ^ 2.0#) / Math.Sqrt(P3D ^ 2.0# + P4D ^ 2.0#)
                Catch EX As Exception
                    stcheck = 100
                End Try

                MyW.StressCheck(I, MyN) = Math.Max(MyW.StressCheckM(I, MyN), stcheck)
            End If

            ' Stored ultimate moments are the capacities divided by FS; with axial load these are
            ' the axial-adjusted values.
            If SP(MyW.SlabIndex(I)).UseUserRebars Then
                MyW.MultR(I, MyN) = M11 / FS
                MyW.MultL(I, MyN) = M22 / FS
            Else
                MyW.MultR(I, MyN) = M11 / FS
                MyW.MultL(I, MyN) = M11 / FS
            End If

        Next


    End Sub

    ''' <summary>
    ''' First section whose tag equals tag ignoring case, or Nothing when tag is Nothing or nothing
    ''' matches.
    ''' </summary>
    Public Function GetWallSectionByTag(ByRef W() As Wall, ByRef tag As String) As Wall
        GetWallSectionByTag = Nothing
        If tag Is Nothing Then Return Nothing
        For I = 0 To W.GetUpperBound(0)
            If W(I).Tag.ToUpper = tag.ToUpper Then Return W(I)
        Next
    End Function
    ''' <summary>
    ''' Index of the first section whose tag equals tag ignoring case, or -1 when tag is Nothing or
    ''' nothing matches.
    ''' </summary>
    Public Function GetWallSectionIndexByTag(ByRef W() As Wall, ByRef tag As String) As Integer
        GetWallSectionIndexByTag = -1
        If tag Is Nothing Then Return -1
        For I = 0 To W.GetUpperBound(0)
            If W(I).Tag.ToUpper = tag.ToUpper Then Return I
        Next
    End Function
    ''' <summary>
    ''' Returns False only when the first section in W matching W1 is at index 0; a missing array,
    ''' no match or a first match later in the array gives True.
    ''' </summary>
    Public Function WallSectionMatchingIndex(ByRef W1 As Wall, ByRef W() As Wall) As Boolean
        If W Is Nothing Then Return True
        For I = 0 To W.GetUpperBound(0)
            If WallSectionMatches(W1, W(I)) Then Return I <> 0
        Next
        Return True
    End Function

    ''' <summary>
    ''' Compares 2 wall sections and checks if they match. Wall sections are compared by name instead
    ''' of tag, because tags may be changed by the user while the program is executing.
    ''' </summary>
    ''' <param name="W1">Wall section 1</param>
    ''' <param name="W2">Wall section 2</param>
    ''' <returns>True if they match</returns>
    ''' <remarks></remarks>
    Public Function WallSectionMatches(ByRef W1 As Wall, ByRef W2 As Wall) As Boolean
        ' The comparison has side effects: a missing W2 is replaced by a new Wall in the caller's
        ' variable, and missing Lag_Settings, MyBoxSheet and SecondaryPile objects are created
        ' before being compared. Numbers must be exactly equal, and the first difference returns
        ' False.
        Dim I As Integer
        If W2 Is Nothing Then W2 = New Wall
        If W1.Lag_Settings Is Nothing Then W1.Lag_Settings = New LaggingAnalysisSettings

        ' Check name by name
        If W2.Name <> W1.Name Then Return False
        If Not W2.WallType = W1.WallType Then Return False
        If Not W2.PileType = W1.PileType Then Return False
        If Not W2.WallTypeClassIndex = W1.WallTypeClassIndex Then Return False
        If Not W2.PipeIsCustom = W1.PipeIsCustom Then Return False
        If Not W2.PipesIncludeConcreteCap = W1.PipesIncludeConcreteCap Then Return False
        If Not W2.Lb = W1.Lb Then Return False
        If Not W2.W = W1.W Then Return False
        If Not W2.S = W1.S Then Return False
        If Not W2.Swater = W1.Swater Then Return False
        If Not W2.Fc = W1.Fc Then Return False
        If Not W2.Econc = W1.Econc Then Return False
        If Not W2.FyRebar = W1.FyRebar Then Return False
        If Not W2.Esteel = W1.Esteel Then Return False
        If Not W2.FySteel = W1.FySteel Then Return False
        If Not W2.vP = W1.vP Then Return False
        If Not W2.Spass = W1.Spass Then Return False
        If Not W2.Sact = W1.Sact Then Return False
        If Not W2.PileOffset = W1.PileOffset Then Return False
        If Not W2.PileOffsetRigidBehavior = W1.PileOffsetRigidBehavior Then Return False
        If Not W2.PileOffsetStiffnessFactor = W1.PileOffsetStiffnessFactor Then Return False
        If Not W2.UsePileOffset = W1.UsePileOffset Then Return False
        If Not W2.gSteel = W1.gSteel Then Return False
        If Not W2.gConc = W1.gConc Then Return False
        If Not W2.UseReinforcement = W1.UseReinforcement Then Return False
        If Not W2.UsePlainConcrete = W1.UsePlainConcrete Then Return False
        If Not W2.FcTP = W1.FcTP Then Return False
        If Not W2.FillWConcrete = W1.FillWConcrete Then Return False
        If Not W2.UseCover = W1.UseCover Then Return False
        If Not W2.UsePipeThread = W1.UsePipeThread Then Return False
        If Not W2.ThreadReduce = W1.ThreadReduce Then Return False
        If Not W2.ConcreteEffectI = W1.ConcreteEffectI Then Return False
        If Not W2.LxUnbraced_Subgrade = W1.LxUnbraced_Subgrade Then Return False
        If Not W2.ConcMatIndex = W1.ConcMatIndex Then Return False
        If Not W2.ConcSteelIndex = W1.ConcSteelIndex Then Return False
        If Not W2.SteelMatIndex = W1.SteelMatIndex Then Return False
        If Not W2.UnreinforcedConcMatIndex = W1.UnreinforcedConcMatIndex Then Return False
        If Not W2.TimberMatIndex = W1.TimberMatIndex Then Return False
        If Not W2.UseGFRP = W1.UseGFRP Then Return False
        If Not W2.GFRPmatIndex = W1.GFRPmatIndex Then Return False
        If Not SheetPileMatches(W2.Sheet, W1.Sheet) Then Return False
        If Not SheetPileMatches(W2.CombinedSheet, W1.CombinedSheet) Then Return False

        If Not W1.Sheet.Equals(W1.Sheet) Then Return False

        If W1.MyBoxSheet Is Nothing Then W1.MyBoxSheet = New BoxSheetPile
        If W2.MyBoxSheet Is Nothing Then W2.MyBoxSheet = New BoxSheetPile

        If Not W2.UseDoubleChannel = W1.UseDoubleChannel Then Return False
        If Not W2.ChannelOffset = W1.ChannelOffset Then Return False
        If Not W2.SP_ClaysIgnore = W1.SP_ClaysIgnore Then Return False
        If Not W2.SP_ClaysM = W1.SP_ClaysM Then Return False

        If Not W2.Secant_EmptyPile_Different = W1.Secant_EmptyPile_Different Then Return False
        If Not W2.Secant_EmptyPile_Size = W1.Secant_EmptyPile_Size Then Return False
        If Not W2.Secant_MultipleEmptyPiles = W1.Secant_MultipleEmptyPiles Then Return False
        If Not W2.Secant_NemptyPiles = W1.Secant_NemptyPiles Then Return False
        If Not SteelBeamMatches(W2.Beam, W1.Beam) Then Return False

        If Not W2.UseMultipleSlabs = W1.UseMultipleSlabs Then Return False
        ' Diaphragm arrays must be the same length before slab lengths and sections are compared
        ' pair by pair.
        Dim ndI As Integer = W1.Diaphragm.GetUpperBound(0)
        If Not ndI = W2.Diaphragm.GetUpperBound(0) Then Return False
        If Not SteelBeamMatches(W2.Beam, W1.Beam) Then Return False

        For I = 0 To ndI
            If Not W2.Lslabsection(I) = W1.Lslabsection(I) Then Return False
            If Not W2.Diaphragm(I).Matches(W1.Diaphragm(I)) Then Return False
        Next

        ' User beams must agree in count and in every listed property, pair by pair.
        ndI = W1.UserBeams.GetUpperBound(0)
        If Not W2.UserBeams.GetUpperBound(0) = ndI Then Return False
        For I = 0 To ndI
            If Not W2.UserBeams(I).t = W1.UserBeams(I).t Then Return False
            If Not W2.UserBeams(I).E = W1.UserBeams(I).E Then Return False
            If Not W2.UserBeams(I).Ztop = W1.UserBeams(I).Ztop Then Return False
            If Not W2.UserBeams(I).Zbot = W1.UserBeams(I).Zbot Then Return False
            If Not W2.UserBeams(I).ERC1 = W1.UserBeams(I).ERC1 Then Return False
            If Not W2.UserBeams(I).ERC2 = W1.UserBeams(I).ERC2 Then Return False
        Next
        If Not W2.LagIndex_Conc = W1.LagIndex_Conc Then Return False
        If Not W2.LagIndex_Timber = W1.LagIndex_Timber Then Return False
        If Not W2.LagPosition = W1.LagPosition Then Return False
        If Not W2.LagType = W1.LagType Then Return False
        If Not W2.Lag_SteelFy = W1.Lag_SteelFy Then Return False
        If Not W2.Lag_SteelT = W1.Lag_SteelT Then Return False
        If Not W2.HasReinforcedSecondaryPile = W1.HasReinforcedSecondaryPile Then Return False

        If W1.SecondaryPile Is Nothing Then W1.SecondaryPile = New MOD_ConcreteSections.ConcreteSection(0I)
        If W2.SecondaryPile Is Nothing Then W2.SecondaryPile = New MOD_ConcreteSections.ConcreteSection(0I)

        If Not W2.MyVinylSheet.E = W1.MyVinylSheet.E Then Return False
        If Not W2.MyVinylSheet.Fy = W1.MyVinylSheet.Fy Then Return False
        If Not W2.MyVinylSheet.Fcreep = W1.MyVinylSheet.Fcreep Then Return False
        If Not W2.MyVinylSheet.Mallow = W1.MyVinylSheet.Mallow Then Return False
        If Not W2.MyVinylSheet.Mult = W1.MyVinylSheet.Mult Then Return False


        If Not W2.Lag_Settings.Equals(W1.Lag_Settings) Then Return False
        Return True
    End Function


End Module
End Namespace
