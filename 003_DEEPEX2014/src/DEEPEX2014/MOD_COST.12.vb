' Computes the excavation and dewatering cost of one construction stage, measured against a
' reference stage. Calc_Exc_COST calls Calc_Exc_Quantities, which compares the two stages'
' ground-surface profiles on each side of the wall to get cut and fill cross-section areas. It
' takes out the rock share, which A_Rock finds by clipping the boring's rock layers under each
' profile with A_SEGMENT. The quantities are then scaled, unit-converted, priced by
' COST_ExcavationAddToStageCost and added to the reference stage's running totals in Cost_S.
' Calculate_DewateringCosts decides from water elevations whether wells and pumps are needed, then
' sizes and prices them. Both routines read Cost_S of earlier stages, so those stages must be
' computed first.
Imports Clipper2Lib
Imports DeepEx2014
Imports GeometryLib
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Triangle.Primitives
Imports System.Array
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Diagnostics.Eventing
Imports System.Device
Imports DevExpress.XtraReports.Design
Imports System.Drawing.Imaging
Imports DevExpress.XtraPrinting.Native

Namespace DEEPEX2014
Partial Module MOD_COST


     ''' <summary>
     ''' Stage MyN is measured against stage REF_N. Its running totals are ST(REF_N).Cost_S totals
     ''' plus this stage's amounts, so REF_N must already hold its Cost_S before this call. Stage 0
     ''' always gets zero quantities and zero costs.
     ''' </summary>
     Sub Calc_Exc_COST(ByVal Minst As Double, ByVal Mmat As Double, ByVal MyN As Integer, ByVal REF_N As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef ST As List(Of Stage), ByRef MyW As WallInstance, ByRef MyB As Boring, ByRef MyI As ProjectInformation, ByVal IgnoreLeftSide As Boolean, ByRef P3 As Project3D_Deep)


        Dim Q_SoilEXC As Double
        Dim Q_Back As Double
        Dim Q_Rock As Double
        Dim Q_Haul As Double
        Dim Q_Compact As Double
        Dim Q_Cont As Double

        ' A stage measured against itself has no change in ground surface, so all six quantities
        ' are zero and the Calc_Exc_Quantities call is skipped.
        If MyN = REF_N Then
            Q_SoilEXC = 0
            Q_Back = 0
            Q_Rock = 0
            Q_Cont = 0
            Q_Compact = 0
            Q_Haul = 0
        Else
            'get unit quantities
            Calc_Exc_Quantities(MyN, REF_N, ST, MyW, MyB, Q_SoilEXC, Q_Back, Q_Rock, MyI, IgnoreLeftSide, P3)
            ' VOL_EXP is a percentage bulking allowance. For example, 100 units of soil plus 20 of
            ' rock with VOL_EXP = 25 gives 120 × 1.25 = 150 units to haul. Backfill is not
            ' included in the haul volume.
            Q_Haul = (Q_SoilEXC + Q_Rock) * (1 + C.C_EXC.VOL_EXP / 100) ' soil expansion for use in calculating the volume to be hauled off the site
            ' Q_Compact keeps its default of zero unless compaction is switched on.
            If C.C_EXC.Use_Mcompact Then Q_Compact = Q_Back ' amount of backfill to be compacted
            Select Case C.C_EXC.ContaminationType
                Case 0 ' No Contamination
                    Q_Cont = 0
                Case 1 ' all excavated material
                    Q_Cont = Q_SoilEXC + Q_Rock
                Case 2 ' percentage of the wall length
                Case 3 ' percentage of volume
                    Q_Cont = (Q_SoilEXC + Q_Rock) * C.C_EXC.CP / 100

            End Select

            ' now for the STAGE                
            If C.Use_Length Then
                ' Calc_Exc_Quantities returns cross-section areas. Multiplying by Exc_PER turns
                ' them into volumes over that length. When Use_Length is off, the values pass on
                ' unscaled.
                Q_SoilEXC = Q_SoilEXC * C.Exc_PER
                Q_Rock = Q_Rock * C.Exc_PER
                Q_Haul = Q_Haul * C.Exc_PER
                Q_Compact = Q_Compact * C.Exc_PER
                Q_Back = Q_Back * C.Exc_PER
                Q_Cont = Q_Cont * C.Exc_PER
            End If

            ' rescale the quantities for English units (cubic feet to cubic yards)
            If MyI.UnitSystem = UNITsystem.English Then
                Dim CONV3 As Double = 1 / 27
                Q_SoilEXC = Q_SoilEXC * CONV3
                Q_Back = Q_Back * CONV3
                Q_Rock = Q_Rock * CONV3
                Q_Compact = Q_Compact * CONV3
                Q_Haul = Q_Haul * CONV3
                Q_Cont = Q_Cont * CONV3
            End If
        End If

        ' Quantities for stage 0 are forced to zero whatever was computed above.
        If MyN = 0 Then
            STC.Vexc_Back = 0
            STC.Vexc_Comp = 0
            STC.Vexc_Cont = 0
            STC.Vexc_Soil = 0
            STC.Vexc_Rock = 0
            STC.Vexc_Haul = 0

            STC.Vexc_BackT = 0
            STC.Vexc_CompT = 0
            STC.Vexc_ContT = 0
            STC.Vexc_SoilT = 0
            STC.Vexc_RockT = 0
            STC.Vexc_HaulT = 0
        Else
            STC.Vexc_Back = Q_Back
            STC.Vexc_Comp = Q_Compact
            STC.Vexc_Cont = Q_Cont
            STC.Vexc_Soil = Q_SoilEXC
            STC.Vexc_Rock = Q_Rock
            STC.Vexc_Haul = Q_Haul
            ' Each cumulative value is the reference stage's cumulative value plus this stage's
            ' increment, so totals chain back through REF_N.
            STC.Vexc_HaulT = ST(REF_N).Cost_S.Vexc_HaulT + Q_Haul
            STC.Vexc_BackT = ST(REF_N).Cost_S.Vexc_BackT + Q_Back
            STC.Vexc_CompT = ST(REF_N).Cost_S.Vexc_CompT + Q_Compact
            STC.Vexc_ContT = ST(REF_N).Cost_S.Vexc_ContT + Q_Cont
            STC.Vexc_SoilT = ST(REF_N).Cost_S.Vexc_SoilT + Q_SoilEXC
            STC.Vexc_RockT = ST(REF_N).Cost_S.Vexc_RockT + Q_Rock
            STC.Vexc_HaulT = ST(REF_N).Cost_S.Vexc_HaulT + Q_Haul
        End If
        'get cost factor in each stage
        Dim TempF = 1.0
        ' Optional size factor f·(h/ST_D)^m based on the stage's excavation height. For example, f
        ' = 1, h = 6, ST_D = 3 and m = 0.5 give √2 ≈ 1.41. It scales the labour terms in
        ' COST_ExcavationAddToStageCost.
        If C.C_EXC.Use_Sizefactors = True Then
            Dim temph = ST(MyN).GetExcavationHeight
            TempF = C.C_EXC.f * ((temph / C.C_EXC.ST_D) ^ C.C_EXC.m)

            ' A factor of zero or below would cancel or flip the labour costs, so it falls back to
            ' the neutral value of 1.
            If TempF <= 0 Then TempF = 1
        End If

        Dim undiv As Double = 1

        If C.C_EXC.Use_Exc_Mult Then
            undiv = C.C_EXC.Exc_MULT
        End If
        If MyN = 0 Then
            STC.Cexc = 0
            STC.Cexc_Back = 0
            STC.Cexc_BackI = 0
            STC.Cexc_BackM = 0
            STC.Cexc_Comp = 0
            STC.Cexc_Cont = 0
            STC.Cexc_Soil = 0
            STC.Cexc_Rock = 0
            STC.Cexc_Haul = 0

            STC.CexcT = 0
            STC.Cexc_BackT = 0
            STC.Cexc_BackIT = 0
            STC.Cexc_BackMT = 0
            STC.Cexc_CompT = 0
            STC.Cexc_ContT = 0
            STC.Cexc_SoilT = 0
            STC.Cexc_RockT = 0
            STC.Cexc_HaulT = 0
        Else
            ' This must run after the STC.Vexc_* fields are set above, because the contamination
            ' cost reads STC.Vexc_Cont from STC instead of taking a parameter.
            COST_ExcavationAddToStageCost(STC, Minst, Mmat, TempF, C, Q_Back, Q_Compact, Q_SoilEXC, Q_Rock, Q_Haul)

            ' Cost totals follow the same chaining as the volume totals: the reference stage's
            ' total plus this stage's cost.
            STC.CexcT = ST(REF_N).Cost_S.CexcT + STC.Cexc

            STC.Cexc_BackT = ST(REF_N).Cost_S.Cexc_BackT + STC.Cexc_Back
            STC.Cexc_BackIT = ST(REF_N).Cost_S.Cexc_BackIT + STC.Cexc_BackI
            STC.Cexc_BackMT = ST(REF_N).Cost_S.Cexc_BackMT + STC.Cexc_BackM
            STC.Cexc_CompT = ST(REF_N).Cost_S.Cexc_CompT + STC.Cexc_Comp
            STC.Cexc_ContT = ST(REF_N).Cost_S.Cexc_ContT + STC.Cexc_Cont
            STC.Cexc_SoilT = ST(REF_N).Cost_S.Cexc_SoilT + STC.Cexc_Soil
            STC.Cexc_RockT = ST(REF_N).Cost_S.Cexc_RockT + STC.Cexc_Rock
            STC.Cexc_HaulT = ST(REF_N).Cost_S.Cexc_HaulT + STC.Cexc_Haul
        End If
    End Sub
    ''' <summary>
    ''' Fills the per-stage excavation cost components of STC and their sum Cexc. Labour terms use
    ''' Minst × tempF × unit rate × volume. Material terms use Mmat × unit rate × volume and take no
    ''' size factor. For example, Minst = 1, tempF = 1.2, S_L = 10 and 100 units of soil give
    ''' Cexc_Soil = 1200.
    ''' </summary>
    Public Sub COST_ExcavationAddToStageCost(ByRef STC As StageCost, ByRef Minst As Double, ByRef Mmat As Double, ByRef tempF As Double, ByRef C As COST, ByRef V_BackFill As Double, ByRef V_Compact As Double, ByRef V_ExcSoil As Double, ByRef V_ExcRock As Double, ByRef V_Haul As Double)
        STC.Cexc_BackI = Minst * tempF * (C.C_EXC.B_L) * V_BackFill
        STC.Cexc_BackM = Mmat * (C.C_EXC.B_M) * V_BackFill
        STC.Cexc_Back = STC.Cexc_BackI + STC.Cexc_BackM
        STC.Cexc_Comp = Minst * tempF * (C.C_EXC.C_L) * V_Compact

        STC.Cexc_Soil = Minst * tempF * (C.C_EXC.S_L) * V_ExcSoil
        STC.Cexc_Rock = Minst * tempF * (C.C_EXC.R_L) * V_ExcRock

        ' Contamination is charged as an extra over normal excavation, using the selected MC
        ' multiplier minus one, floored at zero. With MC = 1.5 each contaminated unit adds 0.5.
        ' This term does not use Minst or tempF.
        STC.Cexc_Cont = STC.Vexc_Cont * Math.Max(C.C_EXC.MC(C.C_EXC.ContaminationM) - 1, 0)
        ' Hauling is scaled by Minst only, so the excavation size factor does not affect it.
        STC.Cexc_Haul = Minst * (C.C_EXC.H_E) * V_Haul

        STC.Cexc = STC.Cexc_Back + STC.Cexc_Comp + STC.Cexc_Soil + STC.Cexc_Rock + STC.Cexc_Cont + STC.Cexc_Haul
    End Sub
    ''' <summary>
    ''' Returns cross-section areas, not volumes. Q_SoilEXC is the area where the current surface
    ''' lies below the reference surface, minus the rock removed. Q_Back is the area where it lies
    ''' above. Q_Rock is the drop in rock area under the profile. Left and right sides are summed
    ''' into the same ASOIL/AEXC accumulators.
    ''' </summary>
    Sub Calc_Exc_Quantities(ByVal MyN As Integer,
                       ByRef REF_N As Integer,
                            ByRef ST As List(Of Stage),
                            ByRef MyW As WallInstance,
                            ByRef MyB As Boring,
                            ByRef Q_SoilEXC As Double,
                            ByRef Q_Back As Double,
                            ByRef Q_Rock As Double,
                            ByRef MyI As ProjectInformation,
                            ByVal IgnoreLeftSide As Boolean,
                            ByRef P3 As Project3D_Deep)

        Dim X_Intersections() As Double
        Dim xi As Double
        Dim yi As Double
        Dim ASOIL As Double = 0
        Dim AEXC As Double = 0
        Dim TempQ_Rock As Double
        Dim TempA_Rock As Double
        Dim A_RockMy As Double
        Dim A_RockRef As Double

        ' IgnoreLeftSide skips the left profile entirely, so only the right side counts toward the
        ' areas.
        If IgnoreLeftSide = False Then
            'find intersection point between the ground surfaces
            '   'get left side 
            Dim nsegL = ST(REF_N).SurfaceL.GetUpperBound(0)
            Dim nsegL2 = ST(MyN).SurfaceL.GetUpperBound(0)
            ' XA collects every vertex x of both stages' left profiles. With 3 and 4 vertices
            ' (upper bounds 2 and 3), it holds indices 0 to 6 before any crossings are appended.
            Dim XA(nsegL + nsegL2 + 1) As Double
            Dim YA(nsegL + nsegL2 + 1) As Double
            For i = 0 To nsegL
                XA(i) = ST(REF_N).SurfaceL(i).X
            Next
            For i = nsegL + 1 To nsegL + nsegL2 + 1
                XA(i) = ST(MyN).SurfaceL(i - nsegL - 1).X
            Next

            Dim nint As Integer = -1
            'for each segment in the ground surface of the ref stage
            For i = 0 To nsegL - 1
                Dim ax As Double = ST(REF_N).SurfaceL(i).X
                Dim ay As Double = ST(REF_N).SurfaceL(i).Y
                Dim bx As Double = ST(REF_N).SurfaceL(i + 1).X
                Dim by As Double = ST(REF_N).SurfaceL(i + 1).Y
                Dim m1 As Double = (by - ay) / (bx - ax)
                For j = 0 To nsegL2 - 1
                    Dim cx As Double = ST(MyN).SurfaceL(j).X
                    Dim cy As Double = ST(MyN).SurfaceL(j).Y
                    Dim dx As Double = ST(MyN).SurfaceL(j + 1).X
                    Dim dy As Double = ST(MyN).SurfaceL(j + 1).Y
                    Dim m2 As Double = (dy - cy) / (dx - cx)
                    ' Segments with equal slope cannot cross at a single point and are skipped
                    ' before the intersection test.
                    If m2 = m1 Then Continue For
                    Dim intes = LineSegmentsIntesect(ax, ay, bx, by, cx, cy, dx, dy, xi, yi)
                    If intes Then
                        nint += 1
                        ReDim Preserve X_Intersections(nint)
                        X_Intersections(nint) = xi
                    End If
                Next
            Next

            If nint >= 0 Then
                ' Crossings are appended after the vertex x values. With upper bounds 2 and 3 and
                ' two crossings (nint = 1), XA grows to indices 0 to 8 and the crossings go into
                ' indices 7 and 8.
                ReDim Preserve XA(nsegL + nsegL2 + nint + 2)
                For i = nsegL + nsegL2 + 2 To nsegL + nsegL2 + nint + 2
                    XA(i) = X_Intersections(i - nsegL - nsegL2 - 2)
                Next
            End If

            'sort the list
            Dim i3 As Integer = XA.GetUpperBound(0)

            ' An exchange sort puts the break points in ascending x so adjacent entries form the
            ' integration intervals.
            For i = 0 To i3
                For j = i + 1 To i3
                    If XA(j) < XA(i) Then
                        Dim tempx As Double = XA(i)
                        XA(i) = XA(j)
                        XA(j) = tempx
                    End If
                Next
            Next

Back:

            ' Removes exactly equal x values one at a time, shifting the tail left and shrinking
            ' the array. After each removal it restarts the scan from the top. Without this step,
            ' zero-width intervals would remain.
            i3 = XA.GetUpperBound(0)
            For i = 0 To i3 - 1
                For j = i + 1 To i3
                    If XA(i) = XA(j) Then
                        For NN = j To i3 - 1
                            XA(NN) = XA(NN + 1)
                        Next
                        ReDim Preserve XA(i3 - 1)
                        GoTo back
                    End If
                Next
            Next
            'determinthe intersection points
            'For each partitioning point -->
            '  x2= easting of current partitioning point
            '  ycurrent = difference of elevations

            i3 = XA.GetUpperBound(0)
            ' Both profiles are sampled at the same x positions through Y_Surface, so their
            ' elevation difference can be integrated interval by interval.
            ReDim YA(i3)
            Dim YC(i3) As Double
            For i = 0 To i3
                YA(i) = Y_Surface(REF_N, XA(i), ST(REF_N), MyW, P3, False)
                YC(i) = Y_Surface(MyN, XA(i), ST(MyN), MyW, P3, False)
            Next

            For j = 0 To i3 - 1
                ' This is the trapezoid-rule area of the elevation difference (current minus
                ' reference) over one interval. For example, differences of −3 and −2 over an
                ' interval 4 wide give 0.5 × (−5 × 4) = −10, which adds 10 to ASOIL.
                Dim temp123 = 0.5 * ((YC(j + 1) - YA(j + 1) + YC(j) - YA(j)) * (XA(j + 1) - XA(j)))
                ' A negative or zero area means the ground was lowered and counts as excavated. A
                ' positive area means it was raised and counts as fill.
                If temp123 <= 0 Then
                    ASOIL += Math.Abs(temp123)
                Else
                    AEXC += Math.Abs(temp123)
                End If
            Next

        End If


        'get right side 
        Dim nsegR = ST(REF_N).SurfaceR.GetUpperBound(0)
        Dim nseg2R = ST(MyN).SurfaceR.GetUpperBound(0)
        Dim XB(nsegR + nseg2R + 1) As Double
        Dim YB(nsegR + nseg2R + 1) As Double
        For i = 0 To nsegR
            XB(i) = ST(REF_N).SurfaceR(i).X
        Next
        For i = nsegR + 1 To nsegR + nseg2R + 1
            XB(i) = ST(MyN).SurfaceR(i - nsegR - 1).X
        Next

        ' The right side repeats the left-side procedure with its own arrays, adding into the same
        ' ASOIL and AEXC totals.
        Dim nint2 As Integer = -1
        'for each segment in the ground surface of the ref stage
        For i = 0 To nsegR - 1
            Dim ax As Double = ST(REF_N).SurfaceR(i).X
            Dim ay As Double = ST(REF_N).SurfaceR(i).Y
            Dim bx As Double = ST(REF_N).SurfaceR(i + 1).X
            Dim by As Double = ST(REF_N).SurfaceR(i + 1).Y
            Dim m1 As Double = (by - ay) / (bx - ax)
            For j = 0 To nseg2R - 1
                Dim cx As Double = ST(MyN).SurfaceR(j).X
                Dim cy As Double = ST(MyN).SurfaceR(j).Y
                Dim dx As Double = ST(MyN).SurfaceR(j + 1).X
                Dim dy As Double = ST(MyN).SurfaceR(j + 1).Y
                Dim m2 As Double = (dy - cy) / (dx - cx)
                If m2 = m1 Then Continue For
                Dim intes = LineSegmentsIntesect(ax, ay, bx, by, cx, cy, dx, dy, xi, yi)
                If intes Then
                    nint2 += 1
                    ' X_Intersections is shared with the left pass. The counter restarts at −1, so
                    ' only entries 0 to nint2, rewritten here, are copied below.
                    ReDim Preserve X_Intersections(nint2)
                    X_Intersections(nint2) = xi
                End If
            Next
        Next


        If nint2 >= 0 Then
            ReDim Preserve XB(nsegR + nseg2R + nint2 + 2)
            For i = nsegR + nseg2R + 2 To nsegR + nseg2R + nint2 + 2
                XB(i) = X_Intersections(i - nsegR - nseg2R - 2)
            Next
        End If

        'sort the list
        Dim i2 As Integer = XB.GetUpperBound(0)

        For i = 0 To i2
            For j = i + 1 To i2
                If XB(j) < XB(i) Then
                    Dim tempx As Double = XB(i)
                    XB(i) = XB(j)
                    XB(j) = tempx
                End If
            Next
        Next

Back2:

        i2 = XB.GetUpperBound(0)
        For i = 0 To i2 - 1
            For j = i + 1 To i2
                If XB(i) = XB(j) Then
                    For NN = j To i2 - 1
                        XB(NN) = XB(NN + 1)
                    Next
                    ReDim Preserve XB(i2 - 1)
                    GoTo back2
                End If
            Next
        Next
        'determinthe intersection points
        'For each partitioning point -->
        ' x2= easting of current partitioning point
        ' ycurrent = difference of elevations

        i2 = XB.GetUpperBound(0)
        ReDim YB(i2)
        Dim YD(i2) As Double
        For i = 0 To i2
            YB(i) = Y_Surface(REF_N, XB(i), ST(REF_N), MyW, P3, False)
            YD(i) = Y_Surface(MyN, XB(i), ST(MyN), MyW, P3, False)
        Next

        For j = 0 To i2 - 1
            Dim temp123 = 0.5 * ((YD(j + 1) - YB(j + 1) + YD(j) - YB(j)) * (XB(j + 1) - XB(j)))
            If temp123 <= 0 Then
                ASOIL += Math.Abs(temp123)
            Else
                AEXC += Math.Abs(temp123)
            End If
        Next

        ' A_Rock gives the rock area still lying under a stage's profile. Subtracting the current
        ' stage's area from the reference stage's area gives the rock removed.
        TempA_Rock = A_Rock(ST(REF_N), MyB, MyI, P3)
        A_RockRef = TempA_Rock
        TempA_Rock = A_Rock(ST(MyN), MyB, MyI, P3)
        A_RockMy = TempA_Rock
        TempQ_Rock = A_RockRef - A_RockMy

        ' A small negative difference from round-off would otherwise reduce the rock quantity
        ' below zero and inflate the soil quantity.
        TempQ_Rock = Math.Max(TempQ_Rock, 0) 'fix imprecision
        Q_Rock = TempQ_Rock

        ' ASOIL includes all material cut, rock included. The rock share is taken out here so soil
        ' and rock are priced separately and not counted twice.
        Q_SoilEXC = ASOIL - Q_Rock
        Q_Back = AEXC

    End Sub
    ''' <summary>
    ''' Sums, over every rock layer in the boring and every segment of both surface profiles, the
    ''' area of the layer's elevation band that lies below the surface. The result is a
    ''' cross-section area of rock still in place for that stage.
    ''' </summary>
    Function A_Rock(ByVal ST As Stage, ByVal MyB As Boring, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Double
        Dim nlayers As Integer = MyB.Nlayers
        Dim MyRock As Integer = -1
        Dim myELTOP() As Double
        Dim MyELBOT() As Double
        ' Boring layers are indexed from 1. Each layer's band runs from its own EL down to the
        ' next layer's EL.
        For i = 1 To nlayers
            If P3.Soils(MyB.MyLayers(i).LayerIndx).SoilType = SoilTypes.LEFM_ROCK Then
                MyRock += 1
                ReDim Preserve myELTOP(MyRock)
                ReDim Preserve MyELBOT(MyRock)
                If i < nlayers Then
                    myELTOP(MyRock) = MyB.MyLayers(i).EL
                    MyELBOT(MyRock) = MyB.MyLayers(i + 1).EL
                Else
                    myELTOP(MyRock) = MyB.MyLayers(i).EL
                    ' The last layer has no layer below it, so its bottom is the smaller of its
                    ' own EL and MyI.Bottom.
                    MyELBOT(MyRock) = Math.Min(MyI.Bottom, MyB.MyLayers(i).EL)
                End If
            End If
        Next
        ' Without any rock layer the area is zero and the profiles are not scanned.
        If MyRock < 0 Then Return 0
        Dim nlsurf As Integer = ST.SurfaceL.GetUpperBound(0)
        Dim nRsurf As Integer = ST.SurfaceR.GetUpperBound(0)
        Dim tempANS As Double
        Dim Answer As Double
        ' Answer starts at the Double default of zero and accumulates across all layers and both
        ' sides.
        For i = 0 To MyRock
            For j = 0 To nlsurf - 1
                tempANS = A_SEGMENT(ST.SurfaceL(j).X, ST.SurfaceL(j).Y, ST.SurfaceL(j + 1).X, ST.SurfaceL(j + 1).Y, myELTOP(i), MyELBOT(i))
                Answer += tempANS
            Next
            For j = 0 To nRsurf - 1
                tempANS = A_SEGMENT(ST.SurfaceR(j).X, ST.SurfaceR(j).Y, ST.SurfaceR(j + 1).X, ST.SurfaceR(j + 1).Y, myELTOP(i), MyELBOT(i))
                Answer += tempANS
            Next
        Next
        Return Answer

    End Function
    ''' <summary>
    ''' Returns the part of the horizontal band between YB and YT that lies under the segment from
    ''' (x1,y1) to (x2,y2), over the segment's x-span. The cases split on whether the segment rises
    ''' or falls and where the band edges cut it. The slope is used to find the x where a band edge
    ''' meets the segment.
    ''' </summary>
    Function A_SEGMENT(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef YT As Double, ByRef YB As Double) As Double
        Dim Ax As Double = 0

        Dim myM As Double
        Dim xit As Double
        Dim xib As Double

        ' A vertical segment spans no width, and the slope below would divide by zero.
        If x2 = x1 Then Return 0
        myM = (y2 - y1) / (x2 - x1)


        ' If the band sits at or above the segment's highest point, no part of it is under the
        ' surface.
        If (YB >= Math.Max(y1, y2)) Then Return 0.0
        ' If the band sits wholly below the segment's lowest point, the full rectangle counts. For
        ' example, width 4 and a band from −3 to −1 give 8.
        If (YT <= Math.Min(y1, y2)) Then Return Math.Max((x2 - x1) * (YT - YB), 0)

        Try
            'y2> =y1
            If y2 >= y1 Then

                If YT <= y2 And YT > y1 And YB <= y1 Then
                    ' Rising segment with the band top cutting it and the bottom below y1: a full
                    ' rectangle below y1 plus a trapezoid up to YT. For (0,0)–(4,4) with YT = 2
                    ' and YB = −1: xit = 2, and the area is 4 × 1 + (4 + 2) × 2 / 2 = 10.
                    xit = (YT - y1) / myM + x1
                    Ax = (x2 - x1) * (y1 - YB) + ((x2 - x1) + (x2 - xit)) * (YT - y1) / 2
                ElseIf YT <= y2 And YT >= YB And YB <= y2 And YB >= y1 Then
                    xib = (YB - y1) / myM + x1
                    xit = (YT - y1) / myM + x1
                    Ax = (YT - YB) * ((x2 - xit) + (x2 - xib)) / 2

                ElseIf YT > y2 And YB <= y1 Then
                    Ax = (x2 - x1) * ((y2 - YB) + (y1 - YB)) / 2
                    'y2> =y1; if YB> =y1 And YB <y2
                ElseIf YT > y2 And YB < y2 And YB >= y1 Then
                    xib = (YB - y1) / myM + x1
                    Ax = (x2 - xib) * (y2 - YB) / 2
                End If
            End If
            'y1> y2
            If y1 > y2 Then

                ' Falling segment with the top cutting it and the bottom below y2: a trapezoid
                ' above y2 plus a full rectangle below it.
                If YB <= y2 And YT <= y1 And YT >= y2 Then
                    xit = (YT - y1) / myM + x1
                    Ax = ((xit - x1) + (x2 - x1)) * (YT - y2) / 2 + (x2 - x1) * (y2 - YB)

                ElseIf YT <= y1 And YT >= y2 And YB <= y1 And YB >= y2 Then
                    xib = (YB - y1) / myM + x1
                    xit = (YT - y1) / myM + x1
                    Ax = (xib - x1 + xit - x1) * (YT - YB) / 2

                ElseIf YT >= y1 And YB < y1 And YB >= y2 Then
                    xib = (YB - y1) / myM + x1
                    Ax = (xib - x1) * (y1 - YB) / 2

                ElseIf (YT >= y1 And YB <= y2) Then
                    Ax = (x2 - x1) * (y2 - YB + y1 - YB) / 2
                End If
            End If
        Catch ex As Exception
        End Try
LackOfSeperation:
        ' When no case matches, Ax stays zero. Negative results are clipped so an inverted band or
        ' reversed x order adds nothing.
        Return Math.Max(Ax, 0)

    End Function

    '************************************************* WHERE THE WALLS GO
    '************************************************* SOE
    '************************************************* MISC
    Sub Calculate_DewateringCosts(ByRef Minst As Double, ByRef Mmat As Double, ByRef MyW As WallInstance, ByVal MyN As Integer, ByVal REF_N As Integer, ByRef STC As StageCost, ByRef C As COST, ByRef ST As List(Of Stage), ByVal IgnoreLeftSide As Boolean)

        '        For IgnoreLeftSide during multi penetration use
        Dim WallTopL As Double
        ' Starts the dewatering routine. WallTopL and WallTopR are horizontal extents taken from
        ' stage 0's outer surface points and the wall position and width. They serve as lengths
        ' for sizing wells, and the sizing depends on which water-drop flags are set.
        Dim WallTopR As Double
        Dim ReqWellL As Boolean = False
        Dim ReqWellR As Boolean = False
        Dim ReqPumpL As Boolean = False
        Dim ReqPumpR As Boolean = False
        Dim IniWtElevL As Double
        Dim IniWtElevR As Double
        Dim R_IniWtElevL As Double
        Dim R_IniWtElevR As Double

        'find the left and rightmost extents
        WallTopL = MyW.X - ST(0).SurfaceL(0).X
        ' ns is reused later: first as the last right-surface index, then as ST.Count − 1.
        Dim ns As Integer = ST(0).SurfaceR.GetUpperBound(0)
        WallTopR = ST(0).SurfaceR(ns).X + MyW.W
        'left side use the ref and current stage to decide well or pumping requririement
        IniWtElevL = ST(REF_N).Water.Z
        R_IniWtElevL = ST(REF_N).Water.Zexc
        IniWtElevR = ST(MyN).Water.Z
        R_IniWtElevR = ST(MyN).Water.Zexc

        ' Compares this stage's water levels with the reference stage's. A drop in Z flags well
        ' need and a drop in Zexc flags pumping need; these drive the "actual" counts.
        If IniWtElevR < IniWtElevL Then ReqWellL = True
        If R_IniWtElevR < R_IniWtElevL Then ReqPumpL = True
        ns = ST.Count - 1
        ' Scans every stage, not just this one, against the reference levels at the wall x. The
        ' resulting flags drive the overall well and pump counts and the well cost.
        For i = 0 To ns
            Dim ElL As Double
            Dim ElR As Double
            ST(i).GetLeftRightWaterElev(ElL, ElR, MyW.X)
            If ElL < IniWtElevL Then ReqWellR = True
            If ElR < R_IniWtElevL Then ReqPumpR = True
        Next

        ' In a single-line If both statements after Then are conditional, so both well flags are
        ' cleared while the pump flags remain.
        If IgnoreLeftSide = True Then ReqWellL = False : ReqWellR = False

        'Now by stage
        Dim LwellL As Double
        Dim LWellR As Double

        Dim L_PumpL As Double
        Dim L_PumpR As Double

        Dim L_WellTotal As Double = 0
        Dim L_WellTotal2 As Double = 0

        Dim L_Wells As Double
        Dim L_Wells2 As Double

        If C.C_WTR.Include_wells Then
            If C.C_WTR.Wells_User Then
                ' With a user-given count, L_Wells2 is always that count. L_Wells takes it only
                ' when this stage flags a drop, otherwise it stays zero.
                L_Wells2 = C.C_WTR.Wells_Nuser
                If ReqWellL Then L_Wells = L_Wells2
                If ReqPumpL Then L_Wells = L_Wells2
            Else
                Dim tempF As Double = 1
                If C.Use_Length = True Then tempF = C.Exc_PER

                If ReqWellL = True Then
                    LwellL = WallTopL
                End If
                If ReqPumpL = True Then
                    L_PumpL = WallTopR
                End If


                ' The lengths add only for flags that are set. Each is scaled by Exc_PER when
                ' Use_Length is on, then divided by the square of the well spacing. For example,
                ' (20 + 30) × 10 / 5² = 20 wells.
                L_WellTotal = (LwellL + L_PumpL) * tempF
                L_Wells = L_WellTotal / (C.C_WTR.Wells_SP ^ 2)

                If ReqWellR = True Then
                    LWellR = WallTopL
                End If
                If ReqPumpR = True Then
                    L_PumpR = WallTopR
                End If

                L_WellTotal2 = (LWellR + L_PumpR) * tempF
                L_Wells2 = L_WellTotal2 / (C.C_WTR.Wells_SP ^ 2)
            End If
        End If


        'calc well 
        Dim L_Wells3 As Double = L_Wells2 * C.C_WTR.Wells_ST_D
        ' Well length and well cost come from L_Wells2, the count driven by every stage, not from
        ' this stage's own count.
        Dim C_WellsO_MAT As Double = (Mmat * L_Wells3) * (C.C_WTR.Wells_MAT)
        Dim C_WellsO_INST As Double = (Minst * L_Wells3) * (C.C_WTR.Wells_INST)
        Dim C_WellsO As Double = C_WellsO_MAT + C_WellsO_INST

        Dim L_Pumps_D_L As Double
        Dim L_Pumps_D_R As Double
        If C.C_WTR.Include_Pumps Then
            If C.C_WTR.Pumps_User Then
                L_Pumps_D_L = C.C_WTR.Pumps_Nuser
                If ReqWellL Then L_Pumps_D_R = L_Pumps_D_L
                If ReqPumpL Then L_Pumps_D_R = L_Pumps_D_L

            Else
                'Calc using the default way , assumes both side have identical pumping requirement, single empirical equation can predict the optimal demand
                L_Pumps_D_L = L_Wells2 / C.C_WTR.Pumps_Nwell
                ' Rounds the pump count up, with a minimum of 1 whenever there are wells. For
                ' example, 20 wells at 6 per pump gives 3.33, so 4 pumps; exactly 2.0 stays 2.
                ' CInt is used only to test for a fractional part.
                If L_Wells2 > 0 Then
                    L_Pumps_D_L = Math.Max(L_Pumps_D_L, 1)
                    Dim tempi As Integer = CInt(L_Pumps_D_L)
                    If Not tempi = L_Pumps_D_L Then L_Pumps_D_L = Int(L_Pumps_D_L + 1)
                End If

                ' The "actual" pump count follows the same rounding but is based on this stage's
                ' own well count, L_Wells.
                L_Pumps_D_R = L_Wells / C.C_WTR.Pumps_Nwell
                If L_Wells > 0 Then
                    L_Pumps_D_R = Math.Max(L_Pumps_D_R, 1)
                    Dim tempi As Integer = CInt(L_Pumps_D_R)
                    If Not tempi = L_Pumps_D_R Then L_Pumps_D_R = Int(L_Pumps_D_R + 1)
                End If

            End If
        End If

        'get total dewatering time of the project 
        'pump operating cost here
        Dim Tss As Double
        ' Stage time comes from a fixed per-stage value, an even share of the total, or the
        ' stage's own duration. Any other TimeType leaves Tss at zero.
        Select Case C.TimeType
            Case 0
                Tss = C.TimePerStage
            Case 1
                ' ns here equals ST.Count − 1. For example, 5 stages and a TimeTotal of 40 give 10
                ' per stage.
                Tss = C.TimeTotal / ns
            Case 2
                Tss = ST(MyN).Stage_Duration

        End Select


        Dim C_PumpsO_I As Double
        Dim C_PumpsO_I2 As Double
        ' Pumps run only while the stage differs from its reference. Operating cost is time × this
        ' stage's pump count × Minst × unit rate.
        If MyN = REF_N Then
            C_PumpsO_I = 0.0
            C_PumpsO_I2 = 0.0
        Else

            C_PumpsO_I = Tss * L_Pumps_D_R * (Minst) * C.C_WTR.Pumps_INST

        End If

        STC.Time_Dewater = Tss


        ' All cost outputs are cleared first so fields not recomputed below, such as Cwtr_Pumps_IT
        ' for stage 0, do not keep stale values.
        STC.Cwtr_Wells_INST = 0
        STC.Cwtr_Wells_MAT = 0
        STC.Cwtr_Pumps_I = 0
        STC.Cwtr_Pumps_IT = 0
        STC.Cwtr = 0
        STC.Cwtr_T = 0

        STC.WTR_Lwells = L_Wells3
        STC.WTR_nPumps = L_Pumps_D_L
        STC.WTR_nPumpsACT = L_Pumps_D_R
        STC.WTR_nWells = L_Wells2
        STC.WTR_nWellsACT = L_Wells

        STC.Cwtr_Wells_INST = C_WellsO_INST
        STC.Cwtr_Wells_MAT = C_WellsO_MAT
        STC.Cwtr_Pumps_I = C_PumpsO_I

        ' Stage 0 starts the running total with its well and pump costs.
        If MyN = 0 Then
            STC.Cwtr = STC.Cwtr_Wells_INST + STC.Cwtr_Wells_MAT + STC.Cwtr_Pumps_I
            STC.Cwtr_T = STC.Cwtr
        End If


        ' Later stages reuse LWellR and L_PumpR as scratch. The pump total starts at stage 0's
        ' pump cost and adds Cwtr_Pumps_I of stages 0 through MyN − 1, then this stage's.
        If MyN > 0 Then
            LWellR = ST(0).Cost_S.Cwtr_T
            L_PumpR = ST(0).Cost_S.Cwtr_Pumps_I
            For i = 0 To MyN - 1
                L_PumpR = L_PumpR + ST(i).Cost_S.Cwtr_Pumps_I
            Next
            STC.Cwtr_Pumps_IT = L_PumpR + STC.Cwtr_Pumps_I
            ' The running total chains from the previous stage (MyN − 1), not from REF_N, and adds
            ' only this stage's pump cost. Well costs enter it only through stage 0. Cwtr is still
            ' the full per-stage amount.
            STC.Cwtr_T = ST(MyN - 1).Cost_S.Cwtr_T + STC.Cwtr_Pumps_I

            STC.Cwtr = STC.Cwtr_Wells_INST + STC.Cwtr_Wells_MAT + STC.Cwtr_Pumps_I

        End If


    End Sub

End Module
End Namespace
