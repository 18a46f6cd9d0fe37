' Builds a complete caterpillar support-of-excavation model inside the 3D project P3 from the
' values entered on the wizard form FRM. It runs as one long sequence: it traces the internal
' perimeter and its nodes, chooses or creates wall sections for the ring, king and edge panels,
' and turns the perimeter into a wall perimeter. It then adds a concrete cap waler with cap king
' braces and optional deeper walers, followed by subgrade panels under the braces. Last come the
' excavation surface, the water surfaces and the final model refresh. PT_PAN1 and PT_PAN2 are
' filled together and paired by position; that pairing decides which segments get king sections,
' where braces run, and where subgrade panels are placed.
Imports System.Math


Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D

        Public Shared Sub GenerateNewCaterpillarSOEwiz(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef FRM As FRM_3D_Wiz_Caterpilar_SOE)
            Dim PerIOR As New MOD_Perimeters3D.Perimeter3D(True)
            ' Tor is the geometric tolerance passed to perimeter generation when node positions
            ' are compared.
            Dim Tor As Double = 0.001

            ' Filled in parallel by GenerateCaterpillarPerimeter; item i of PT_PAN1 and item i of
            ' PT_PAN2 are the two ends of one king brace pair, so both lists must keep the same
            ' count and order.
            Dim PT_PAN1 As New List(Of Point)
            Dim PT_PAN2 As New List(Of Point)

            Dim DPTS() As Dpoint

            ' Captured before this routine adds any struts, so the cut generator called near the
            ' end receives the last index of the struts that existed beforehand.
            Dim Ntot As Integer = P3.Struts3D.Count - 1

            ' With no wale segments yet, the project is treated as fresh: the extra surface,
            ' perimeter, wall perimeter and all nodes are removed before re-initialising. Removal
            ' must come before InitializeAsNew so that the reset starts from the first perimeter
            ' and surface only.
            If P3.WaleSegments.Count = 0 Then
                P3.ClearWallPerimetersInModel()

                If P3.Surfaces3D.Count = 2 Then P3.Surfaces3D.RemoveAt(1)
                If P3.Perimeters3D.Count = 2 Then P3.Perimeters3D.RemoveAt(1)
                If P3.WallPerimeters.Count = 1 Then P3.WallPerimeters.RemoveAt(0)
                P3.NODES.Clear()

                P3.InitializeAsNew()
                P3.InitializeFromProject()
            End If

            'Determine a DPoint array with Caterpillar cross-sections and calculate wall reference elevation and mean Tws...
            DPTS = GenerateCaterpillarPerimeter(P3, FRM, PT_PAN1, PT_PAN2)
            ' Form text is converted implicitly to Double, so text that is not numeric raises an
            ' exception here and at the other TXT_ reads.
            Dim Zw As Double = FRM.TXT_Z.Text 'Wall top elevation
            ' N0 is the node count before the internal perimeter's nodes are appended. It is
            ' applied to both panel point lists so their entries line up with the nodes generated
            ' next.
            Dim N0 As Integer = 0 'Start index for perimeter and nodes
            Try
                N0 = P3.NODES.Count
            Catch ex As Exception
                N0 = 0
            End Try
            ' This shift must happen before GeneratePerimeterAndNodesFromDpoints appends nodes,
            ' because the node count changes once it runs.
            AddValueToPointList(PT_PAN1, N0)
            AddValueToPointList(PT_PAN2, N0)

            'Add perimeter and nodes of the internal SOE...
            Project3D_Utilities.Perimeters.GeneratePerimeterAndNodesFromDpoints(PerIOR, P3.NODES, DPTS, Zw, True, Tor)
            P3.UpdateNodesInModel()
            PerIOR.Name = "Caterpillar SOE internal perimeter"
            P3.Perimeters3D.Add(PerIOR)

            'Id of Perimeter, will have the same id as storage, but not the same tag...
            Dim IDper As Integer = P3.Perimeters3D.Count - 1




            'Define walls for caterpillar and king braces...
            Dim INDsect As New List(Of Integer)
            ' Tw is the ring wall thickness; it is also used below for the king T offset and the
            ' cap beam width.
            Dim Tw As Double = FRM.TXT_Tr.Text 'Walls thicknes, in diaphragm Tr, in king tk, in secant Tr
            If Tw <= 0 Then Tw = 1 'non zero to avoid exceptions


            'Set caterpillar as concrete (all cases rely in the existence of predefined segments in the project so
            Dim IndPan As Integer = -1
            ' Each branch reuses the first existing wall section that matches the type code and
            ' thickness. Otherwise it adds a new section and takes the last array index, since the
            ' new section is appended at the end. If neither case applies, IndPan stays at -1.
            Select Case FRM.CBX_WALLTYPE.SelectedIndex
                Case 0 'diaphram
                    INDsect = Wall.ReturnMatchingIndexList(P3.WallSections, 20, Tw)
                    If INDsect.Count > 0 Then
                        IndPan = INDsect(0)
                    Else
                        P3.AddNewDiaphragmWallSection(Tw, "Ring Panel ")
                        IndPan = P3.WallSections.GetUpperBound(0)
                    End If

                Case 1 'secant
                    INDsect = Wall.ReturnMatchingIndexList(P3.WallSections, 8, Tw)
                    If INDsect.Count > 0 Then
                        IndPan = INDsect(0)
                    Else
                        ' The secant section name carries the thickness after the phi symbol, for
                        ' example "Secant pile ring φ0.8" when Tw = 0.8.
                        P3.AddNewSecantPileWallSection(Tw, "Secant pile ring " & GREEK_PHI & Tw)
                        IndPan = P3.WallSections.GetUpperBound(0)
                    End If
                    ' The user can open the wall form on the chosen section before segments are
                    ' tied to it.
                    If MsgBox("Would you like to edit the secant pile wall?", MsgBoxStyle.YesNo, MyProgName & ": Edit perimeter wall section?") = MsgBoxResult.Yes Then
                        Dim BRN As Boolean
                        Dim Form_WS As New FRM_Wall(False, IndPan, BRN)
                    End If
            End Select

            'Set props for king brace wall panels..
            Dim INDsectK As New List(Of Integer)
            Dim Tk As Double = FRM.TXT_dK.Text
            Dim wK As Double = FRM.TXT_wK.Text
            Dim wfK As Double = FRM.TXT_tK.Text
            ' Offset for the king T section is the king width less the ring thickness, for example
            ' wK = 2.0 and Tw = 0.8 give 1.2.
            Dim OffsectK As Double = wK - Tw
            Dim IndPanK As Integer = -1

            ' Same reuse-or-create pattern as the ring panels, keyed on king depth Tk; IndPanK
            ' stays at -1 if neither case matches.
            Select Case FRM.CBX_WALLTYPE_KING.SelectedIndex
                Case 0 'diaphram T ...
                    ' Type code 29 is also used for the L and R edge panels, so an edge panel
                    ' whose depth equals Tk reuses the king T section instead of getting its own.
                    INDsectK = Wall.ReturnMatchingIndexList(P3.WallSections, 29, Tk)
                    If INDsectK.Count > 0 Then
                        IndPanK = INDsectK(0)
                    Else
                        P3.AddNewDiaphragmWallSectionT(Tk, "King Panel ", wK, wfK, OffsectK)
                        IndPanK = P3.WallSections.GetUpperBound(0)
                    End If


                Case 1 'tangent
                    INDsectK = Wall.ReturnMatchingIndexList(P3.WallSections, 14, Tk)
                    If INDsectK.Count > 0 Then
                        IndPanK = INDsectK(0)
                    Else
                        P3.AddNewTangentPileWallSection(Tk, "King pile " & GREEK_PHI & Tk)
                        wK = Tk
                        IndPanK = P3.WallSections.GetUpperBound(0)
                    End If

                    If MsgBox("Would you like to edit the king pile?", MsgBoxStyle.YesNo, MyProgName & ": Edit perimeter wall section?") = MsgBoxResult.Yes Then
                        Dim BRN As Boolean
                        Dim Form_WS As New FRM_Wall(False, IndPanK, BRN)
                    End If

            End Select
            'Inserts an edge L panel if needed, as width is already known, and also the depth => similar to the king brace...
            Dim IndPanCutL As Integer = -1
            ' A selected index above 0 means an edge opening shape was chosen. Index 2
            ' additionally triggers cut generation after the excavation surface is built.
            If FRM.CBX_LeftOpeningShape.SelectedIndex > 0 Then
                'then set how many sections need to be created...
                Dim wL As Double = FRM.TXT_wL1.Text
                Dim dL As Double = FRM.TXT_dL1.Text
                ' The edge T offset is 80% of the panel width, for example wL = 1.5 gives 1.2.
                Dim Offset_L As Double = wL * 0.8
                Dim INDsectL As New List(Of Integer)
                INDsectL = Wall.ReturnMatchingIndexList(P3.WallSections, 29, dL)
                If INDsectL.Count > 0 Then
                    IndPanCutL = INDsectL(0)
                Else
                    P3.AddNewDiaphragmWallSectionT(dL, "Edge Panel L", wL, wfK, Offset_L)
                    IndPanCutL = P3.WallSections.GetUpperBound(0)
                End If
            End If

            'Inserts an edge R panel if needed, as width is already known, and also the depth => similar to the king brace...
            Dim IndPanCutR As Integer = -1
            If FRM.CBX_RightOpeningShape.SelectedIndex > 0 Then
                'then set how many sections need to be created...
                Dim wR As Double = FRM.TXT_wR1.Text
                Dim dR As Double = FRM.TXT_dR.Text

                Dim Offset_R As Double = wR * 0.8
                Dim INDsectR As New List(Of Integer)

                INDsectR = Wall.ReturnMatchingIndexList(P3.WallSections, 29, dR)
                If INDsectR.Count > 0 Then
                    IndPanCutR = INDsectR(0)
                Else
                    P3.AddNewDiaphragmWallSectionT(dR, "Edge Panel R", wR, wfK, Offset_R)
                    IndPanCutR = P3.WallSections.GetUpperBound(0)
                End If
            End If

            'Final update for project structure...
            P3.UpdateWallSectionsInModel()


            'New Wall perimeter needs to be linked to the provided Perimeter3D...
            Dim WPER As New MOD_WallPerimeters.WallPerimeter(True, P3)
            WPER.SetFromPerimeter(PerIOR, IDper, 0, 0, 0, 0, P3)

            Dim L_Wall As Double = FRM.TXT_Lwall.Text
            ' Every segment starts with the ring section IndPan. A segment whose end points match
            ' a pair from either panel list is switched to the king section IndPanK.
            For Each seg In WPER.SEGS
                seg.DoNotLinkToDesignSection = True
                seg.WallSectionTag = P3.WallSections(IndPan).Tag
                seg.WallSectionIndex = IndPan
                If WallSegmentMatchesPointPair(seg, PT_PAN1) Then
                    seg.WallSectionTag = P3.WallSections(IndPanK).Tag
                    seg.WallSectionIndex = IndPanK
                End If
                If WallSegmentMatchesPointPair(seg, PT_PAN2) Then
                    seg.WallSectionTag = P3.WallSections(IndPanK).Tag
                    seg.WallSectionIndex = IndPanK
                End If
                ' Errors while setting lengths and the single section are swallowed so one failing
                ' segment does not stop the loop. Lengths are rewritten again after wall items are
                ' generated.
                Try
                    seg.L1 = L_Wall
                    seg.L2 = L_Wall
                    seg.Items.useSingleSection = True
                    seg.Items.SetSingleSection(P3.WallSections(seg.WallSectionIndex).Tag)
                    seg.Items.ItemList(0).Dimension.z = L_Wall
                Catch ex As Exception

                End Try
                seg.DoNotLinkToDesignSection = True

            Next

            P3.WallPerimeters.Add(WPER)

            'Set DXprof array with depths and distances...
            Dim Nwal As Integer = 3
            ' Iaxb is sized from the starting value Nwal = 3, before any depth rows are counted,
            ' and every entry is set to -1 (True).
            Dim Iaxb(Nwal) As Boolean : ArraySetVal(Iaxb, -1)
            Dim Wdep As New List(Of Double)
            Dim WDim As New List(Of Double)

            ' Each grid row supplies a depth from column 2 and a distance below top from column 1.
            ' The distance is turned into an elevation, so Zw = 100 with distance 4 gives 96. The
            ' placeholder new row is skipped.
            If FRM.DGR.Rows.Count > 0 Then
                For i As Integer = 0 To FRM.DGR.Rows.Count - 1
                    If FRM.DGR.Rows(i).IsNewRow = False Then
                        Dim dep As Double = FRM.DGR.Item(2, i).Value
                        Wdep.Add(dep)
                        Dim D_Sup As Double = FRM.DGR.Item(1, i).Value
                        WDim.Add(Zw - D_Sup)
                    End If
                Next
            End If

            ' Each extra waler level adds two stages, so Nwal = 3 + 2 × rows; two rows give Nwal =
            ' 7.
            If Wdep.Count > 0 Then Nwal += Wdep.Count * 2

            ' Default cap beam depth is 6, or 2 when UnitSystem is above 1. The width is 1.25 × Tw
            ' rounded to 2 decimals, so Tw = 0.8 gives 1.0.
            Dim Ws_dim As Double = 6
            Dim Ws_DX As Double = Round(Tw * 1.25, 2)
            If P3.GeneralInfo.UnitSystem > 1 Then Ws_dim = 2

            Dim IND_WPER As Integer = P3.WallPerimeters.Count - 1

            ' The cap waler centre sits half the cap width below the wall top, for example Zw =
            ' 100 and Ws_DX = 1.0 give 99.5.
            Dim Z_CB As Double = Zw - Ws_DX / 2
            'Define ring wala ...
            Dim Ind_DR As Integer = P3.ReturnWalerMatching(P3.WaleSections, 1, Ws_dim, Ws_DX, P3.GeneralInfo)
            If Ind_DR < 0 Then 'Add cap beam...
                Dim wls As New MOD_Wales.WaleSection
                wls.Type = 1
                wls.SL = New ConcreteSection(0)
                wls.Name = "TOP CONCRETE CAP"
                'Default concrete section, trasngularr or rectangularr...
                Ws_dim = Ws_dim * P3.GeneralInfo.ConvLD
                Ws_DX = Ws_DX * P3.GeneralInfo.ConvLD

                Dim diam As Double = 6
                wls.SL.Name = "TOP CONCRETE CAP"
                If P3.GeneralInfo.UnitSystem > 1 Then diam = 0.15 * P3.GeneralInfo.ConvLD
                wls.SL.SetDefaultRectangularSection(Ws_DX, Ws_dim, Rebars(5), P3.GeneralInfo, diam)

                Dim Ncals As Integer = P3.WaleSections.Count - 1
                ' A new cap takes the BM value of the first existing wale section when there is
                ' one.
                If Ncals >= 0 Then wls.BM = P3.WaleSections(0).BM

                Ncals = Ncals + 1
                ' A blank section is appended and then filled from wls through Copy, and Ind_DR
                ' points at that last entry.
                P3.WaleSections.Add(New MOD_Wales.WaleSection)
                Ncals = P3.WaleSections.Count - 1
                wls.Copy(P3.WaleSections(Ncals))
                Ind_DR = Ncals

            End If

            P3.UpdateWaleSectionsInModel()

            'Define two Waler segments at the perimeter (with different orientation):
            Dim IndWall = 0
            ' NWAL_T is the last wale index before the cap walers are generated, so every segment
            ' from NWAL_T + 1 onward belongs to this routine.
            Dim NWAL_T As Integer = P3.WaleSegments.Count - 1

            Call Gen3D_FullWalesForWall(P3.WallPerimeters(IND_WPER), P3.WaleSegments, Z_CB, Ind_DR, IND_WPER, -1, Nwal, 1, Iaxb, "CAP_", IndWall, False, 0, P3)

            'Set all waler segments created to be attached to wall perimeter...
            For i As Integer = NWAL_T + 1 To P3.WaleSegments.Count - 1

                P3.WaleSegments(i).IsCapBeam = True
                P3.WaleSegments(i).SP_Index = -1
                P3.WaleSegments(i).WL_Index = Ind_DR
                'Anything less than 300 mm needs to define like that ...!!!!!!!!!
                P3.WaleSegments(i).ConnectionTypeToStartWaler = 0
                P3.WaleSegments(i).ConnectionTypeToEndWaler = 0
            Next
            'END OF CAP BEAMS DEFINITION

            'Relase caterpillar/mini caterpillar braces...
            Dim IndKingB As Integer = FRM.CBX_StrutType.SelectedIndex


            ' For each panel pair, the wall segments holding the two points are located. A brace
            ' is added only when both are found and they are different segments.
            For i As Integer = 0 To PT_PAN1.Count - 1
                Dim IND_SEG1 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(IND_WPER).SEGS, PT_PAN1(i))
                Dim IND_SEG2 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(IND_WPER).SEGS, PT_PAN2(i))

                'Select Base segment for strut definition, None, Steel or Concrete...
                If IND_SEG1 >= 0 And IND_SEG2 >= 0 Then
                    If IND_SEG1 <> IND_SEG2 Then
                        Select Case IndKingB
                            Case 0, 1

                                Dim ST_INCL As New Strut3DD
                                ' The wale search starts at NWAL_T + 1, so only cap walers created
                                ' in this call can be brace ends.
                                Dim INDF1 As Integer = MOD_Wales3D.WaleSegment.ReturnIndexFromMatchingCriteria(P3.WaleSegments, IND_WPER, IND_SEG1, NWAL_T + 1)
                                Dim INDF2 As Integer = MOD_Wales3D.WaleSegment.ReturnIndexFromMatchingCriteria(P3.WaleSegments, IND_WPER, IND_SEG2, NWAL_T + 1)
                                If INDF1 >= 0 And INDF2 >= 0 Then
                                    ' Strut type 0 gives a concrete brace indexed into the slab
                                    ' list, and type 1 gives a steel brace indexed into the steel
                                    ' strut list.
                                    If IndKingB = 0 Then
                                        ST_INCL.IsConcrete = True
                                        ST_INCL.StrutSectionType = 3
                                        ST_INCL.SP_Index = FRM.CBX_Slabs.SelectedIndex
                                    ElseIf IndKingB = 1 Then
                                        ST_INCL.IsConcrete = False
                                        ST_INCL.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex
                                        ST_INCL.StrutSectionType = 0
                                    End If

                                    ST_INCL.Name = "Cap King Brace " & i + 1
                                    ST_INCL.UseWaleN1 = True
                                    ST_INCL.WL1_Index = INDF1
                                    ST_INCL.WL1_TAG = P3.WaleSegments(INDF1).Tag
                                    ST_INCL.N1 = P3.WaleSegments(INDF1).N1
                                    ' The brace is attached at mid-length of the first cap waler,
                                    ' and the same offset is used on the opposite waler, so a
                                    ' 6-long waler gives offset 3 at both ends.
                                    ST_INCL.OFFset1 = P3.WaleSegments(INDF1).ReturnLength(P3, False) / 2

                                    ST_INCL.UseWaleN2 = True
                                    ST_INCL.N2 = P3.WaleSegments(INDF2).N1
                                    ST_INCL.WL2_Index = INDF2
                                    ST_INCL.WL2_TAG = P3.WaleSegments(INDF2).Tag
                                    ST_INCL.OFFset2 = ST_INCL.OFFset1

                                    ' Stage activation of the brace is copied from the first cap
                                    ' waler, so it appears together with the cap beam.
                                    ST_INCL.ResetActivationsFromWaler(P3.WaleSegments(INDF1))
                                    ST_INCL.GENERALTYPE = 0  'By default and when generating new...
                                    P3.Struts3D.Add(ST_INCL)
                                End If

                            ' Type 2 places two steel braces per pair, at 25% and 75% of the first
                            ' waler's length; a 4-long waler gives offsets 1 and 3 on both ends.
                            Case 2
                                Dim INDF1 As Integer = MOD_Wales3D.WaleSegment.ReturnIndexFromMatchingCriteria(P3.WaleSegments, IND_WPER, IND_SEG1, NWAL_T + 1)
                                Dim INDF2 As Integer = MOD_Wales3D.WaleSegment.ReturnIndexFromMatchingCriteria(P3.WaleSegments, IND_WPER, IND_SEG2, NWAL_T + 1)
                                If INDF1 >= 0 And INDF2 >= 0 Then


                                    Dim ST_INCL As New Strut3DD
                                    ST_INCL.IsConcrete = False
                                    ST_INCL.GENERALTYPE = 0 'By default and when generating new...
                                    ST_INCL.StrutSectionType = 0
                                    ST_INCL.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex
                                    ST_INCL.Name = "Cap King Brace " & i + 1 & "a"
                                    ST_INCL.UseWaleN1 = True
                                    ST_INCL.WL1_Index = INDF1
                                    ST_INCL.WL1_TAG = P3.WaleSegments(INDF1).Tag
                                    ST_INCL.N1 = P3.WaleSegments(INDF1).N1
                                    ST_INCL.OFFset1 = P3.WaleSegments(INDF1).ReturnLength(P3, False) * 0.25
                                    ST_INCL.UseWaleN2 = True
                                    ST_INCL.N2 = P3.WaleSegments(INDF2).N1
                                    ST_INCL.WL2_Index = INDF2
                                    ST_INCL.WL2_TAG = P3.WaleSegments(INDF2).Tag
                                    ST_INCL.OFFset2 = ST_INCL.OFFset1

                                    ST_INCL.ResetActivationsFromWaler(P3.WaleSegments(INDF1))
                                    P3.Struts3D.Add(ST_INCL)

                                    Dim ST_INCL_b As New Strut3DD
                                    ST_INCL_b.IsConcrete = False
                                    ST_INCL_b.GENERALTYPE = 0 'By default and when generating new...
                                    ST_INCL_b.StrutSectionType = 0
                                    ST_INCL_b.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex
                                    ST_INCL_b.Name = "Cap King Brace " & i + 1 & "b"
                                    ST_INCL_b.UseWaleN1 = True
                                    ST_INCL_b.WL1_Index = INDF1
                                    ST_INCL_b.WL1_TAG = P3.WaleSegments(INDF1).Tag
                                    ST_INCL_b.N1 = P3.WaleSegments(INDF1).N1
                                    ST_INCL_b.OFFset1 = P3.WaleSegments(INDF1).ReturnLength(P3, False) * 0.75
                                    ST_INCL_b.UseWaleN2 = True
                                    ST_INCL_b.N2 = P3.WaleSegments(INDF2).N1
                                    ST_INCL_b.WL2_Index = INDF2
                                    ST_INCL_b.WL2_TAG = P3.WaleSegments(INDF2).Tag
                                    ST_INCL_b.OFFset2 = ST_INCL_b.OFFset1

                                    ST_INCL_b.ResetActivationsFromWaler(P3.WaleSegments(INDF1))
                                    P3.Struts3D.Add(ST_INCL_b)
                                End If
                        End Select
                    End If
                End If
            Next


            'Waler at the end of the different panels is provided by generating again the calling method

            'Now it is time to include waler beams in the King beam - above top braces for Secant wall and below top brace row for Diaphragm wall...
            If Wdep.Count > 0 Then

                Select Case FRM.CBX_WALLTYPE.SelectedIndex
                    Case 0
                        GenerateAdditionalSupportsWalersForCaterpillar(FRM, P3, Wdep, IND_WPER, Nwal, Ind_DR, IndKingB, PT_PAN1, PT_PAN2)
                    Case 1
                        GenerateAdditionalSupportsWalersForCaterpillarSecantWall(FRM, P3, Wdep, IND_WPER, Nwal, Ind_DR, IndKingB, PT_PAN1, PT_PAN2)
                End Select

            End If

            'Finally add additional nodes and panels to handle excavation under the concrete caterpillar...
            'Add sub grade panel in the level between the caterp;ar and the abutment...

            Dim Hexc As Double = FRM.TXT_Hexc.Text
            ' For each valid pair, one subgrade panel is added between the mid-points of the two
            ' king segments, at the excavation bottom Zw − Hexc.
            For i As Integer = 0 To PT_PAN1.Count - 1
                Dim IND_SEG1 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(IND_WPER).SEGS, PT_PAN1(i))
                Dim IND_SEG2 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(IND_WPER).SEGS, PT_PAN2(i))
                If IND_SEG1 >= 0 And IND_SEG2 >= 0 Then

                    Dim nod_B As New NODE
                    Dim nod_T As New NODE

                    'Add nodes in middle poiunt of each segment
                    nod_B = Mod_Math.FindMidPoint(P3.NODES(P3.WallPerimeters(IND_WPER).SEGS(IND_SEG1).N1), P3.NODES(P3.WallPerimeters(IND_WPER).SEGS(IND_SEG1).N2))
                    nod_T = Mod_Math.FindMidPoint(P3.NODES(P3.WallPerimeters(IND_WPER).SEGS(IND_SEG2).N1), P3.NODES(P3.WallPerimeters(IND_WPER).SEGS(IND_SEG2).N2))
                    nod_B.Name = "BN" & (i + 1).ToString
                    nod_T.Name = "TN" & (i + 1).ToString

                    ' Each node gets its own tag from the running tag source; B is taken before T,
                    ' matching the order of the additions.
                    nod_B.TAG = NODE.SetNextTag
                    nod_T.TAG = NODE.SetNextTag

                    nod_B.Z = Zw - Hexc
                    nod_T.Z = nod_B.Z

                    ' B is added before T, so afterwards B is at Count − 2 and T is at Count − 1,
                    ' which is exactly how the new segment's start and end are set.
                    P3.NODES.Add(nod_B)
                    P3.NODES.Add(nod_T)

                    Dim NsegOLD As Integer = P3.WallPerimeters(IND_WPER).SEGS.Count - 1
                    Dim newSEGm As MOD_WallPerimeters.WallSegment = P3.WallPerimeters(IND_WPER).AddNewSegment()
                    ' If the new segment reused the previous last segment's tag, it takes the next
                    ' free tag so the two stay distinct.
                    If newSEGm.Tag = P3.WallPerimeters(IND_WPER).SEGS(NsegOLD).Tag Then newSEGm.Tag = P3.WallPerimeters(IND_WPER).GetNextAvailableSegmentTag

                    newSEGm.StartPT.N1 = P3.NODES.Count - 2
                    newSEGm.StartPT.IsVAR = False
                    newSEGm.StartPT.NodeTAG = P3.NODES(newSEGm.StartPT.N1).TAG

                    newSEGm.EndPT.N1 = P3.NODES.Count - 1
                    newSEGm.EndPT.IsVAR = False
                    newSEGm.EndPT.NodeTAG = P3.NODES(newSEGm.EndPT.N1).TAG

                    ' A subgrade panel spans from the excavation bottom down to the wall toe, for
                    ' example L_Wall = 20 and Hexc = 8 give 12.
                    newSEGm.L1 = L_Wall - Hexc
                    newSEGm.L2 = newSEGm.L1
                    newSEGm.DoNotLinkToDesignSection = True
                    newSEGm.WallSectionIndex = IndPan
                    newSEGm.AllignWithNodes = 1 'By default
                    newSEGm.Name = "Subgrade panels " & i + 1

                    newSEGm.Items.useSingleSection = True
                    newSEGm.Items.SetSingleSection(P3.WallSections(newSEGm.WallSectionIndex).Tag)
                End If
            Next

            'Update IsActive (begin and end) vector of active states...
            ArraySetVal(P3.WallPerimeters(IND_WPER).IsActive, -1)

            P3.UpdateWallSectionsInModel()
            P3.UpdateWallPerimetersInModel()
            'Replicate lengths...
            Project3D_Utilities.WallPerimeterWiz.GenerateWallItemsForWallPerimeter(P3.WallPerimeters(IND_WPER), P3, P3.WallSections)

            'Update Lengths with user values (at this stage the values are transformed to meters and ldu...
            Dim dsm As DeepExLink.WallSegmentDx
            ' Subgrade segments are recognised by their name prefix and get L_Wall − Hexc; all
            ' others get L_Wall. The length goes into L1, L2, the segment Dx dimension and every
            ' item dimension.
            For Each seg In P3.WallPerimeters(IND_WPER).SEGS
                Dim Lseg As Double = L_Wall
                If seg.Name.StartsWith("Subgrade") Then Lseg = L_Wall - Hexc Else
                seg.L1 = Lseg
                seg.L2 = Lseg
                dsm = seg.GetSegmentDx(P3)
                dsm.Dimension.z = Lseg
                If seg.Items.ItemList IsNot Nothing Then
                    For Each itm In seg.Items.ItemList
                        itm.Dimension.z = Lseg
                    Next
                End If
            Next

            'Update wall perimeters, user may change N1 or N2 at the definition, thus justifi it here...
            P3.UpdateWallSectionsInModel()
            P3.UpdateWallPerimetersInModel()
            P3.UpdateWaleSectionsInModel()


            P3.UpdateWaleSegmentsInModel()
            P3.UpdateStrutSectionsInModel()
            P3.UpdateSupportsInModel() 'set slabs...

            'Define the new SB3 surface limit in between the two waler elev, (cap beam elev and lower Ws level)
            Dim S1 As New MOD_Surfaces3D.Surface3D
            S1.Name = "Excavation in caterpillar SOE"
            S1.Type = 1 'Set as soil (eventually may require to set it as structure to connect the mini caterpillar...
            S1.UsePerimeter = True
            S1.iPER = IDper
            ReDim S1.Zuser(Nwal), S1.IsActive(Nwal)
            S1.Zuser(0) = Zw 'Ground surface - but should connect to the original surface
            ' Stage 1 lowers the excavation by the cap depth converted with ConvDX, and stage 2
            ' repeats that level while the cap waler is installed.
            S1.Zuser(1) = Zw - Round(Ws_dim * P3.GeneralInfo.ConvDX, 3)
            S1.Zuser(2) = S1.Zuser(1)

            ' Without depth rows, stage 3 is final excavation. Otherwise each row fills a pair of
            ' stages, digging to and then holding at its elevation. With two rows at 96 and 92 and
            ' Zw − Hexc = 88: stages 3,4 = 96; 5,6 = 92; 7 = 88.
            If Nwal = 3 Then
                S1.Zuser(3) = Zw - Hexc
            Else
                Dim N As Integer = 1
                For Each Dv In WDim
                    N += 2
                    S1.Zuser(N) = Dv
                    S1.Zuser(N + 1) = Dv
                Next
                S1.Zuser(Nwal) = Zw - Hexc
            End If
            S1.MyColor = Color.Khaki
            ArraySetVal(S1.IsActive, -1)
            S1.WP_Index = IND_WPER
            P3.Surfaces3D.Add(S1)

            ' When either side uses opening shape 2, the cut generator works on the new surface
            ' with a default height of 60. Nwal is then re-read from that surface's stage array so
            ' that the water arrays below keep the same stage count.
            If FRM.CBX_LeftOpeningShape.SelectedIndex = 2 Or FRM.CBX_RightOpeningShape.SelectedIndex = 2 Then
                Dim NsurfCutout As Integer = P3.Surfaces3D.Count - 1
                Dim H_default As Double = 60
                WizardDeepEX3D.GenerateWaleSegmentsEtcForLeftAndRightCuts(P3, IND_WPER, IDper, NsurfCutout, FRM.CBX_LeftOpeningShape.SelectedIndex, FRM.CBX_RightOpeningShape.SelectedIndex, H_default, , Ntot)
                Nwal = P3.Surfaces3D(NsurfCutout).Zuser.GetUpperBound(0)

            End If

            If MsgBox("Would you like to resize the natural ground surface (plan coordinates)?", MsgBoxStyle.YesNo, MyProgName & ":  3D Wizard Recommendation") = MsgBoxResult.Yes Then
                Gen3D_ResizeWorldPerimeter(P3.NODES_VAR, P3.NODES, P3.Perimeters3D, P3.Perimeters3D(0), P3.GeneralInfo)
            End If

            ' With no water surfaces yet, a natural water level is created over perimeter 0. It is
            ' filled either from the chosen design section or from a single user value.
            If P3.Water3D.Count = 0 Then
                Dim WAT As New MOD_Surfaces3D.Surface3D With {.Name = "Natural water"}
                WAT.Type = 2 '0 water ; 1 earth ; 2 structure
                WAT.UsePerimeter = True
                WAT.iPER = 0
                ReDim WAT.Zuser(Nwal), WAT.IsActive(Nwal)
                'User may select if it should set water to match this phase or a new value..
                ArraySetVal(WAT.IsActive, -1)
                If FRM.CHK_WATER_DS.Checked = True Then
                    Dim DS As MOD_DesignSectionClass.DesignSection = P3.DesignSections(FRM.CBX_DS.SelectedIndex)
                    For i As Integer = 0 To Nwal
                        ' The stage index is clamped to the design section's stage count, so later
                        ' 3D stages reuse the last design stage's water level.
                        Dim IND As Integer = Min(i, DS.GetNumberOfStages())
                        WAT.Zuser(i) = DS.Staging(0).S(IND).Water.Z
                    Next
                Else
                    'Likely it is a good idea to put the current value of water to activate wall...
                    Dim WL As Double = FRM.TXT_WATER_USER.Text
                    ArraySetVal(WAT.Zuser, WL)
                End If

                P3.Water3D.Add(WAT)
                ' Water inside the excavation never rises above the excavation surface. For
                ' example, natural water at 95 with excavation at 92 gives 92. It is inactive at
                ' stage 0, before digging starts.
                Dim WAT2 As New MOD_Surfaces3D.Surface3D With {.Name = "Water within excavation"}
                WAT2.Type = 2 '0 water ; 1 earth ; 2 structure
                ReDim WAT2.Zuser(Nwal), WAT2.IsActive(Nwal)
                ArraySetVal(WAT2.IsActive, -1)
                WAT2.IsActive(0) = False
                WAT2.UsePerimeter = True
                WAT2.iPER = S1.iPER
                For i As Integer = 0 To Nwal
                    WAT2.Zuser(i) = Min(WAT.Zuser(i), S1.Zuser(i))
                Next
                P3.Water3D.Add(WAT2)
            Else
                ' The existing natural water is kept and, when the design section option is off,
                ' overwritten with the user level.
                Dim WAT As MOD_Surfaces3D.Surface3D = P3.Water3D(0)
                If FRM.CHK_WATER_DS.Checked = False Then
                    Dim WL As Double = FRM.TXT_WATER_USER.Text
                    ArraySetVal(WAT.Zuser, WL)
                End If
                Dim WAT2 As New MOD_Surfaces3D.Surface3D With {.Name = "Water within excavation"}
                WAT2.Type = 2 '0 water ; 1 earth ; 2 structure
                ReDim WAT2.Zuser(Nwal), WAT2.IsActive(Nwal)
                ArraySetVal(WAT2.IsActive, -1)
                WAT2.IsActive(0) = False

                WAT2.UsePerimeter = True
                WAT2.iPER = S1.iPER
                For i As Integer = 0 To Nwal
                    ' The index is clamped because the existing water surface may have fewer
                    ' stages than the new Nwal; extra stages reuse its last level.
                    Dim Ind As Integer = Min(i, WAT.Zuser.GetUpperBound(0))
                    WAT2.Zuser(i) = Min(WAT.Zuser(Ind), S1.Zuser(i))
                Next
                P3.Water3D.Add(WAT2)
            End If


            ' Model bottom is recomputed from the updated project before tags are assigned and FEM
            ' boundaries are fitted to the nodes.
            P3.FEM3D_modelproperties.Zmin = P3.ReturnProjectBottom()

            ' Missing tags and indexes are filled for the new surfaces and water, and wall
            ' perimeter tags are set from their indexes, before the final model update and
            ' re-initialisation.
            P3.SetMissingSurfaceTagsAndIndexes(P3.Surfaces3D)
            P3.SetMissingSurfaceTagsAndIndexes(P3.Water3D)
            P3.SetWallPerimeterTagFromIndex()

            P3.AdjustFEMBoundariesForNodes()

            P3.UpdateNodesInModel()
            P3.UpdateSurfacesInModel()
            P3.InitializeFromProject()

        End Sub



    End Class

End Module

End Namespace
