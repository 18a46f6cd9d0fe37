' Builds the axial-force/moment interaction envelope of a composite concrete section (concrete
' slices, rebars, prestressing bars and embedded steel shapes) for a bending axis at angle ang,
' with helpers that reset slice results, recompute slice areas, sum the plain axial capacity and
' find extreme fibres relative to that axis. IterateStrainsWithSteelSections first prepares the
' slices, then takes the extreme concrete and reinforcement nodes from LocateExtremeFibers and
' uses them as starting points for LocateNeutralAxis over a series of strain profiles. Each
' accepted profile is appended to the class arrays Nenv, Menv, eC, eT, sNA, NAexists and PHI,
' which are cleared at the start and grown one index at a time with ReDim Preserve, so array order
' follows sweep order. AS3600 sections get a further pass over these arrays.
Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices
Imports Clipper2Lib
Imports DeepEx2_Math
Imports DeepExcloud.MOD_Units

Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection


    Partial Public Class ConcreteDetailedSection





        ''' <summary>
        ''' Traces the envelope in a fixed order: the maximum-compression point, then
        ''' negative-moment points while the tension strain rises and then while the compression
        ''' strain moves away from eCmax, a zero-moment separator, then the mirrored positive-moment
        ''' points, and finally the maximum-compression point again so the curve closes. All seven
        ''' arrays must be grown together, because later code indexes them by the same istep.
        ''' </summary>
        Public Sub IterateStrainsWithSteelSections(ByRef ang As Double, ByRef eCmax As Double, ByRef eSmax As Double, ByRef RC As StructuralMaterial, ByRef RM As StructuralMaterial, ByRef CD As ConcreteCode, ByRef IsSpiral As Boolean, ByRef CS As ConcreteSection, ByRef MyConc As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation)

            Dim i, j As Integer

            Dim sN As New sNodeCl
            Dim inS, inR, inSmax, inSmin, inRmax, inRmin As New sNodeCl
            Dim foundRmax, foundRMin As Boolean
            Dim emax, pPHI As Double

            Dim ms As Integer
            Dim NmuSIM As Double
            Dim foundMax As Boolean

            Dim eCF, eSF As Double
            Dim istep As Integer

            Dim stepsN As Integer

            ' Number of subdivisions of each linear strain sweep; ACI sections get twice as many
            ' points.
            ms = 100
            If CD.IsACI Then ms = 200

            Dim MPL As sNodeCl
            ' Linear sweeps start from one sixth of the compression limit rather than from zero;
            ' with eCmax = -0.0035 the first profile uses eSF = -0.000583.
            Dim StepeC As Double = eCmax / 6
            ' Strain increment for the two stepped sweeps that follow the linear ones.
            Dim AX As Double = 0.00025
            ResetAllSliceResults()

            'Calculate Slice Areas and Centroids
            CalculateSliceCentroidsAreas()

            'Place Geometric Axes to the slices
            PlaceMomentArmsToSlicesAndRebars(PL, ang)

            'Calculate Max Axial Compression Force 

            Dim Pcompression As Double


            ' Plain capacity from areas and design strengths; replaced below for ACI and CSA
            ' sections.
            Pcompression = PaxialMax(RC, RM, CD, CS, MyI)

            ''STEP 1: CRACKING
            LocateExtremeFibers(ang, PL, inSmax, inSmin, inRmax, inRmin, foundRmax, foundRMin)

            '' Step 2: PLASTIC REGION FIRST PASS

            MPL = New sNodeCl
            'STEP 2A: FULLY PLASTIC CONCRETE SECTION
            Dim PBar As Double


            'REDIM EACH TIME BEFORE COMPARISON
            Nenv = Nothing
            ' Clearing the shared arrays makes every call start a fresh envelope instead of
            ' appending to the points of a previous angle.
            Menv = Nothing
            eC = Nothing
            eT = Nothing
            sNA = Nothing
            NAexists = Nothing


            ' Index 0 holds the pure-compression point, with zero moment and no strains assigned.
            istep = -1

            istep = istep + 1
            ReDim Preserve Menv(istep)
            ReDim Preserve Nenv(istep)
            ReDim Preserve eC(istep)
            ReDim Preserve eT(istep)
            ReDim Preserve sNA(istep)
            ReDim Preserve NAexists(istep)
            ReDim Preserve PHI(istep)
            Nenv(istep) = Pcompression

            ' The code-specific maximum compression replaces the summed value, both as point 0 and
            ' as the cap applied to every later point.
            If CD.IsACI Then Pcompression = ACI_ReturnMaxCompression(MyConc.Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI) : Nenv(istep) = Pcompression
            If CD.IsCSA Then Pcompression = CSA_ReturnMaxCompression(MyConc.Fc, RebarSteel(RebarMatIndex).Fb, IsSpiral, CS, MyI) : Nenv(istep) = Pcompression

            ' Negative-moment side: eCmax stays at the reference fibre inSmax while eSF runs
            ' linearly from eCmax/6 to eSmax; with ms = 100 and i = 50, eSF is the mean of the
            ' two.
            For i = 0 To ms

                eSF = StepeC + (eSmax - StepeC) * i / ms

                ' The neutral-axis search starts from the extreme concrete node while eSF is zero
                ' or negative, and from the extreme reinforcement node once it is positive.
                If eSF <= 0 Then
                    sN = inSmin.clone
                Else
                    sN = inRmin.clone
                End If
                PBar = 0
                NmuSIM = 0
                foundMax = False

                ' LocateNeutralAxis returns the moment in NmuSIM, the axial force in PBar, the
                ' factor in pPHI and, when foundMax is set, a node on the neutral axis.
                MPL = LocateNeutralAxis(eCmax, eSF, inSmax, sN, RC.ec2, RC.ec3, RC.eru, inR, PBar, NmuSIM, foundMax, CD, IsSpiral, pPHI, CS, MyConc, RebarSteel, MyI, False)

                ' Only profiles giving negative moment belong to this side; the others are skipped
                ' without ending the loop.
                If NmuSIM < 0 Then

                    istep = istep + 1

                    ReDim Preserve Menv(istep)
                    ReDim Preserve Nenv(istep)
                    ReDim Preserve eC(istep)
                    ReDim Preserve eT(istep)
                    ReDim Preserve sNA(istep)
                    ReDim Preserve NAexists(istep)
                    ReDim Preserve PHI(istep)
                    Menv(istep) = NmuSIM
                    ' Axial force is stored with the opposite sign of PBar and capped at the
                    ' maximum compression, so no point exceeds point 0.
                    Nenv(istep) = Math.Min(-PBar, Pcompression)
                    eC(istep) = eCmax
                    eT(istep) = eSF
                    PHI(istep) = pPHI
                    If foundMax Then
                        NAexists(istep) = True
                        sNA(istep) = MPL.clone
                    End If

                End If
            Next i

            ' Number of AX steps between the two strain limits; e.g. eCmax = -0.0035 and eSmax =
            ' 0.01 give CInt(-0.0135 / 0.00025) = -54, hence 54 steps through Math.Abs.
            stepsN = CInt((eCmax - eSmax) / AX)
            For j = 1 To Math.Abs(stepsN)

                eSF = eSmax
                ' eSF is held at eSmax while eCF moves by AX per step from eCmax toward positive
                ' values; pPHI is reset to 1 before each call.
                eCF = eCmax + AX * j
                sN = inRmin.clone
                PBar = 0
                NmuSIM = 0
                foundMax = False
                pPHI = 1

                MPL = LocateNeutralAxis(eCF, eSF, inSmax, sN, RC.ec2, RC.ec3, RC.eru, inR, PBar, NmuSIM, foundMax, CD, IsSpiral, pPHI, CS, MyConc, RebarSteel, MyI, False)

                If NmuSIM < 0 Then

                    istep = istep + 1

                    ReDim Preserve Menv(istep)
                    ReDim Preserve Nenv(istep)
                    ReDim Preserve eC(istep)
                    ReDim Preserve eT(istep)
                    ReDim Preserve sNA(istep)
                    ReDim Preserve NAexists(istep)
                    ReDim Preserve PHI(istep)
                    Menv(istep) = NmuSIM
                    Nenv(istep) = Math.Min(-PBar, Pcompression)
                    eC(istep) = eCF
                    eT(istep) = eSF
                    PHI(istep) = pPHI
                    If foundMax Then
                        NAexists(istep) = True
                        sNA(istep) = MPL.clone
                    End If
                ElseIf NmuSIM >= 0 Then
                    ' The first profile with non-negative moment ends this side.
                    Exit For
                End If
            Next j

            ' Separator point: it repeats the last axial force with zero moment and unset strains,
            ' marking the crossing between the two sides.
            istep = istep + 1
            ReDim Preserve Menv(istep)
            ReDim Preserve Nenv(istep)
            Nenv(istep) = Nenv(istep - 1)
            ReDim Preserve eC(istep)
            ReDim Preserve eT(istep)
            ReDim Preserve NAexists(istep)
            ReDim Preserve sNA(istep)
            ReDim Preserve PHI(istep)

            '' Step 2B: FULLY PLASTIC STEEL OF CONCRETE SECTION (Neutral Axis from the plastic region to the max steel tension region
            emax = eSmax
            Dim found1 As Boolean
            For j = 1 To Math.Abs(stepsN)
                eSF = eSmax
                ' Positive-moment side: reference and start nodes swap to inSmin and inRmax, and
                ' eCF starts at eSmax and drops by 0.00025 per step, clamped so it never exceeds
                ' zero; with eSmax = 0.01, j = 1 to 41 all give eCF = 0 and j = 42 gives -0.00025.
                eCF = emax - 0.00025 * (j - 1)
                eCF = Math.Min(eCF, 0)
                ' While eCF stays clamped at zero each step repeats the previous profile, so once
                ' a point is recorded identical strains are skipped rather than added again.
                If found1 Then If eCF = eC(istep) And eSF = eT(istep) Then Continue For
                sN = inRmax.clone
                PBar = 0
                NmuSIM = 0
                foundMax = False
                MPL = LocateNeutralAxis(eCF, eSF, inSmin, sN, RC.ec2, RC.ec3, RC.eru, inR, PBar, NmuSIM, foundMax, CD, IsSpiral, pPHI, CS, MyConc, RebarSteel, MyI, False)

                If NmuSIM > 0 Then
                    ' On the first positive result an extra point is inserted with that axial
                    ' force, zero moment and no strains, ahead of the point itself.
                    If Not found1 Then
                        istep = istep + 1
                        ReDim Preserve Menv(istep)
                        ReDim Preserve Nenv(istep)
                        ReDim Preserve eC(istep)
                        ReDim Preserve eT(istep)
                        ReDim Preserve sNA(istep)
                        ReDim Preserve NAexists(istep)
                        ReDim Preserve PHI(istep)
                        Nenv(istep) = -PBar
                        PHI(istep) = pPHI

                        found1 = True
                    End If
                    istep = istep + 1
                    ReDim Preserve Menv(istep)
                    ReDim Preserve Nenv(istep)
                    ReDim Preserve eC(istep)
                    ReDim Preserve eT(istep)
                    ReDim Preserve sNA(istep)
                    ReDim Preserve NAexists(istep)
                    ReDim Preserve PHI(istep)
                    If foundMax Then
                        NAexists(istep) = True
                        sNA(istep) = MPL.clone

                    End If
                    Menv(istep) = NmuSIM
                    Nenv(istep) = Math.Min(-PBar, Pcompression)
                    eC(istep) = eCF
                    eT(istep) = eSF
                    PHI(istep) = pPHI
                    found1 = True
                Else
                    ' The first profile without positive moment ends this sweep.
                    Exit For
                End If
            Next j

            ' Mirrors the first sweep: eSF runs back from eSmax to eCmax/6 with eCmax fixed at
            ' inSmin, stopping at the first profile whose moment is not positive.
            For i = 0 To ms

                eSF = eSmax + (-eSmax + StepeC) * i / ms

                If eSF <= 0 Then
                    sN = inSmax.clone
                Else
                    sN = inRmax.clone
                End If
                PBar = 0
                NmuSIM = 0
                foundMax = False

                MPL = LocateNeutralAxis(eCmax, eSF, inSmin, sN, RC.ec2, RC.ec3, RC.eru, inR, PBar, NmuSIM, foundMax, CD, IsSpiral, pPHI, CS, MyConc, RebarSteel, MyI, False)

                If NmuSIM > 0 Then

                    istep = istep + 1

                    ReDim Preserve Menv(istep)
                    ReDim Preserve Nenv(istep)
                    ReDim Preserve eC(istep)
                    ReDim Preserve eT(istep)
                    ReDim Preserve sNA(istep)
                    ReDim Preserve NAexists(istep)
                    ReDim Preserve PHI(istep)

                    Menv(istep) = NmuSIM
                    Nenv(istep) = Math.Min(-PBar, Pcompression)
                    eC(istep) = eCmax
                    eT(istep) = eSF
                    PHI(istep) = pPHI

                    If foundMax Then
                        NAexists(istep) = True
                        sNA(istep) = MPL.clone
                    End If


                Else
                    Exit For
                End If
            Next i

            ' Closing point at the maximum compression with zero moment, matching point 0.
            istep = istep + 1
            ReDim Preserve Menv(istep)
            ReDim Preserve Nenv(istep)
            Nenv(istep) = Pcompression
            ReDim Preserve eC(istep)
            ReDim Preserve eT(istep)
            ReDim Preserve NAexists(istep)
            ReDim Preserve sNA(istep)
            ReDim Preserve PHI(istep)

            ' Only general type 3 gets a further adjustment of the finished arrays, using the same
            ' extreme nodes.
            Select Case CD.GeneralType

                Case 3 'AS3600
                    AS3600_2018_AdjustForPHI(PL, inSmax, inSmin, inRmax, inRmin, foundRmax, foundRMin, RC, RM, CD, CS, MyI)

            End Select

        End Sub


        ''' <summary>
        ''' Zeroes force, strain and stress of each slice of the main section and of each
        ''' steel-shape polygon, so values from an earlier analysis do not carry into the new sums.
        ''' </summary>
        Public Sub ResetAllSliceResults()

            ' Slices are read from index 1; the entry at index 0 is not touched here or in the
            ' other slice loops.
            For i = 1 To Me.MyPoly.slicedPolygons.Count - 1
                ResetSliceResults(Me.MyPoly.slicedPolygons(i).ResultS)
            Next
            If Me.PolyBeams.Count > 0 Then
                For f = 0 To Me.PolyBeams.Count - 1
                    For p = 1 To Me.PolyBeams(f).slicedPolygons.Count - 1
                        ResetSliceResults(Me.PolyBeams(f).slicedPolygons(p).ResultS)
                    Next
                Next
            End If

        End Sub
        Public Sub ResetSliceResults(ByRef S As SliceResults)
            S.Force = 0
            S.strain = 0
            S.stress = 0
        End Sub

        ''' <summary>
        ''' Refreshes each slice area with calcArea before moment arms are placed; the centroid line
        ''' is only reached for slices with positive area.
        ''' </summary>
        Private Sub CalculateSliceCentroidsAreas()

            For i = 1 To Me.MyPoly.slicedPolygons.Count - 1
                Me.MyPoly.slicedPolygons(i).area = Me.MyPoly.slicedPolygons(i).calcArea
                If Me.MyPoly.slicedPolygons(i).area > 0 Then
                    Me.MyPoly.slicedPolygons(i).centroid = Me.MyPoly.slicedPolygons(i).centroid
                End If
            Next
            If Me.PolyBeams.Count > 0 Then
                For f = 0 To Me.PolyBeams.Count - 1
                    For p = 1 To Me.PolyBeams(f).slicedPolygons.Count - 1
                        Me.PolyBeams(f).slicedPolygons(p).area = Me.PolyBeams(f).slicedPolygons(p).calcArea
                        If Me.PolyBeams(f).slicedPolygons(p).area > 0 Then
                            Me.PolyBeams(f).slicedPolygons(p).centroid = Me.PolyBeams(f).slicedPolygons(p).centroid
                        End If
                    Next
                Next
            End If

        End Sub


        ''' <summary>
        ''' Sums the section's axial capacity: net concrete area times Fc/gConc plus rebar area
        ''' times Fb/gSteel, scaled by ConvFY, plus A·Fy·ConvFY of each steel shape, minus the total
        ''' effective prestress forces Pe_f.
        ''' </summary>
        Public Function PaxialMax(ByRef CM As StructuralMaterial, ByRef RM As StructuralMaterial, ByRef CD As ConcreteCode, ByRef CSEC As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            Dim Aconc, Arebar, ArebarP, PavailableC, PavailableT, Fpre, Tsteel, Pciu As Double


            ' Gross area of the first outer polygon; bar areas are subtracted from it below.
            Aconc = MyPoly.polygons(1).area
            Arebar = 0
            ArebarP = 0
            Fpre = 0
            Tsteel = 0
            PavailableC = CM.Fc / CD.gConc
            PavailableT = RM.Fb / CD.gSteel


            If MyRB IsNot Nothing Then
                For i = 0 To MyRB.GetUpperBound(0)
                    Arebar = Arebar + MyRB(i).RB.Ast
                Next
            End If
            If MyRBprestress IsNot Nothing Then
                For i = 0 To MyRBprestress.GetUpperBound(0)
                    ArebarP = ArebarP + MyRBprestress(i).RB.Ast
                    Fpre = Fpre + MyRBprestress(i).Pe_f
                Next
            End If

            If CSEC.HasSteelBeams Then
                If CSEC.SteelBMS IsNot Nothing Then
                    If CSEC.SteelBMS.Count > 0 Then
                        For i = 0 To CSEC.SteelBMS.Count - 1
                            Tsteel = Tsteel + CSEC.SteelBMS(i).BM.A * CSEC.SteelBMS(i).BM.Fy * MyI.ConvFY
                        Next
                    End If
                End If
            End If

            ' Prestressing bar area is removed from the concrete but not added back as steel.
            ' Example: Aconc = 100000, Arebar = 2000, no tendons or shapes, Fc = 30, gConc = 1.5,
            ' Fb = 500, gSteel = 1.15 give 98000·20 + 2000·434.8 ≈ 2829565 before ConvFY scaling.
            Pciu = ((Aconc - Arebar - ArebarP) * PavailableC + Arebar * PavailableT) * MyI.ConvFY + Tsteel - Fpre

            Return Pciu


        End Function

        ''' <summary>
        ''' Same summation as PaxialMax, but the rebar strength is used without the gSteel factor.
        ''' </summary>
        Public Function PTensionMax(ByRef CM As StructuralMaterial, ByRef RM As StructuralMaterial, ByRef CD As ConcreteCode, ByRef CSEC As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            Dim Aconc, Arebar, ArebarP, PavailableC, PavailableT, Fpre, Tsteel, Pciu As Double


            PavailableT = RM.Fb
            Arebar = 0
            ArebarP = 0
            Fpre = 0
            Tsteel = 0

            If MyRB IsNot Nothing Then
                For i = 0 To MyRB.GetUpperBound(0)
                    Arebar = Arebar + MyRB(i).RB.Ast
                Next
            End If
            If MyRBprestress IsNot Nothing Then
                For i = 0 To MyRBprestress.GetUpperBound(0)
                    ArebarP = ArebarP + MyRBprestress(i).RB.Ast
                    Fpre = Fpre + MyRBprestress(i).Pe_f
                Next
            End If

            If CSEC.HasSteelBeams Then
                If CSEC.SteelBMS IsNot Nothing Then
                    If CSEC.SteelBMS.Count > 0 Then
                        For i = 0 To CSEC.SteelBMS.Count - 1
                            Tsteel = Tsteel + CSEC.SteelBMS(i).BM.A * CSEC.SteelBMS(i).BM.Fy * MyI.ConvFY
                        Next
                    End If
                End If
            End If

            Pciu = ((Aconc - Arebar - ArebarP) * PavailableC + Arebar * PavailableT) * MyI.ConvFY + Tsteel - Fpre

            Return Pciu


        End Function

        ''' <summary>
        ''' Finds, about the line through SL at angle ang, the extreme concrete nodes into
        ''' SNmax/SNmin and the extreme reinforcement nodes into RBmax/RBmin; steel-shape vertices
        ''' are counted as reinforcement.
        ''' </summary>
        Public Sub LocateExtremeFibers(ByRef ang As Double, ByRef SL As sNodeCl, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl, ByRef RBmax As sNodeCl, ByRef RBmin As sNodeCl, ByRef RBfoundMax As Boolean, ByRef RBfoundMin As Boolean)

            Dim nd() As sNodeCl
            RBfoundMax = False
            RBfoundMin = False
            Dim maxYfound, minYfound As Boolean


            ' Only the first outer polygon of the concrete section is scanned.
            nd = Me.MyPoly.polygons(1).vertex.ToArray

            ExtremeNodesFromAxis(nd, SL, ang, SNmax, SNmin, maxYfound, minYfound)

            If MyRB IsNot Nothing Then
                ExtremeReinforcementNodesFromAxis(MyRB, SL, ang, RBmax, RBmin, RBfoundMax, RBfoundMin)
            End If


            If MyRBprestress IsNot Nothing Then
                Dim dDisR, dDiSL As New sNodeCl

                ' Distances restart at zero in every call, so RBmax and RBmin end up holding the
                ' last set scanned (rebars, then prestress, then each steel shape) wherever that
                ' call's found flag is true, including flags left true by an earlier call.
                ExtremeReinforcementNodesFromAxis(MyRBprestress, SL, ang, RBmax, RBmin, RBfoundMax, RBfoundMin)

            End If

            If Me.PolyBeams.Count > 0 Then
                For f = 0 To Me.PolyBeams.Count - 1
                    nd = Me.PolyBeams(f).polygons(1).vertex.ToArray
                    ExtremeNodesFromAxis(nd, SL, ang, RBmax, RBmin, RBfoundMax, RBfoundMin)

                Next
            End If



        End Sub


        ''' <summary>
        ''' For each bar, the perpendicular distance dt to the axis times the side sign from
        ''' NodePositionFromLine gives a signed distance; the largest positive value and the
        ''' smallest value at or below zero are kept. The outputs are points offset from S
        ''' perpendicular to the axis by those distances, not the bars themselves.
        ''' </summary>
        Sub ExtremeReinforcementNodesFromAxis(ByRef SF() As RebarPositioned, ByRef S As sNodeCl, ByRef ang As Double, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl, ByRef SNmaxFound As Boolean, ByRef SNminFound As Boolean)

            Dim StMax, StMin As New sNodeCl

            Dim i, j, NewL1 As Integer
            Dim d1, d2 As Double


            NewL1 = -1

            ' Both extremes start at S with zero distance, so a side with no qualifying bar leaves
            ' its found flag as this call received it.
            StMax = S.clone
            StMin = S.clone

            d1 = 0
            d2 = 0
            Dim SR As New sNodeCl
            Dim AddR As New sNodeCl
            For i = 0 To SF.GetUpperBound(0)
                Dim dt As Double
                Dim fndr As Boolean
                fndr = FindProjectionPointToLine(S.y, S.x, ang, SF(i).X, SF(i).Y, SR.x, SR.y)
                If fndr Then
                    AddR.x = SF(i).X
                    AddR.y = SF(i).Y
                    dt = DistanceBetweenNodes(SR, AddR)

                    ' SR is reused: after the distance is taken it holds the bar position, which
                    ' NodePositionFromLine and the clones below use.
                    SR.x = SF(i).X
                    SR.y = SF(i).Y

                    j = NodePositionFromLine(SR, S, ang)
                    ' With <= a later bar at the same distance replaces the current minimum; with
                    ' > the first bar at the maximum distance is kept.
                    If dt * j <= d2 Then
                        StMin = SR.clone
                        d2 = dt * j
                        SNminFound = True
                    End If

                    If dt * j > d1 Then
                        StMax = SR.clone
                        d1 = dt * j

                        SNmaxFound = True
                    End If
                End If
            Next
            Dim angle As Double

            If SNmaxFound Then
                SNmax = StMax.clone
                ' The max point lies at ang + 3π/2 from S and the min point at ang + π/2; e.g. ang
                ' = 0, S = (0, 0), d1 = 0.4 and d2 = -0.25 give SNmax ≈ (0, -0.4) and SNmin ≈ (0,
                ' 0.25).
                angle = ang + Math.PI / 2 + Math.PI
                SNmax.x = S.x + Math.Abs(d1) * Math.Cos(angle)
                SNmax.y = S.y + Math.Abs(d1) * Math.Sin(angle)
            End If

            If SNminFound Then
                SNmin = StMin.clone
                angle = ang + Math.PI / 2
                SNmin.x = S.x + Math.Abs(d2) * Math.Cos(angle)
                SNmin.y = S.y + Math.Abs(d2) * Math.Sin(angle)

            End If


        End Sub

        ''' <summary>
        ''' Same search over polygon vertices, starting at index 1 so the vertex at index 0 is not
        ''' scanned; the clone of the extreme vertex is moved onto the perpendicular through S in
        ''' the same way.
        ''' </summary>
        Sub ExtremeNodesFromAxis(ByRef SF() As sNodeCl, ByRef S As sNodeCl, ByRef ang As Double, ByRef SNmax As sNodeCl, ByRef SNmin As sNodeCl, ByRef SNmaxFound As Boolean, ByRef SNminFound As Boolean)

            Dim StMax, StMin As New sNodeCl

            Dim i, j, NewL1 As Integer
            Dim d1, d2 As Double


            NewL1 = -1

            StMax = S.clone
            StMin = S.clone

            d1 = 0
            d2 = 0
            Dim SR As New sNodeCl
            Dim angAddrS As Double
            For i = 1 To SF.GetUpperBound(0)
                Dim dt As Double
                Dim fndr As Boolean
                fndr = FindProjectionPointToLine(S.y, S.x, ang, SF(i).x, SF(i).y, SR.x, SR.y)
                If fndr Then
                    ' Distance from the vertex to its projection on the axis, i.e. its
                    ' perpendicular distance.
                    dt = DistanceBetweenNodes(SR, SF(i))

                    j = NodePositionFromLine(SF(i), S, ang)
                    If dt * j <= d2 Then
                        StMin = SF(i).clone
                        d2 = dt * j
                        SNminFound = True
                    End If

                    If dt * j > d1 Then
                        StMax = SF(i).clone
                        d1 = dt * j

                        SNmaxFound = True
                    End If
                End If
            Next

            If SNmaxFound Then
                SNmax = StMax.clone
                angAddrS = ang + Math.PI / 2 + Math.PI
                SNmax.x = S.x + Math.Abs(d1) * Math.Cos(angAddrS)
                SNmax.y = S.y + Math.Abs(d1) * Math.Sin(angAddrS)
            End If

            If SNminFound Then
                SNmin = StMin.clone

                angAddrS = ang + Math.PI / 2
                SNmin.x = S.x + Math.Abs(d2) * Math.Cos(angAddrS)
                SNmin.y = S.y + Math.Abs(d2) * Math.Sin(angAddrS)

            End If

        End Sub


    End Class

End Module
End Namespace
