' Holds one sliced concrete section with its positioned bars, its M–N capacity envelope and the
' load pairs checked against that envelope. The plastic strain pass gives each concrete slice one
' of two end strains, depending on which side of the plastic centroid its projection falls, then
' computes slice stresses and sums slice forces into polygon 1. For load checks,
' GenerateLoadsAndEnvelopeRatiosFromElement fills Mload/Nload, Calculate_CombinedSTRChecks queries
' the envelope through the two Determine methods, and the ratios land in MyChecks. The
' Generate*Table methods turn these parallel arrays into string grids whose row 0 holds headers
' when requested.
Namespace DEEPEX2014
Partial Module MOD_ConcreteDetailSection
Partial Public Class ConcreteDetailedSection

    ''' <summary>
    ''' polygons(1) is used as the whole section: it supplies the gross area for the info text and
    ''' receives the summed slice force, while slicedPolygons is walked from index 1.
    ''' </summary>
    Public MyPoly As classPolygonSlice
    ''' <summary>
    ''' Zero-based list of positioned bars, read for selection, info strings and all rebar tables.
    ''' </summary>
    Public MyRB() As RebarPositioned


    ''' <summary>
    ''' Menv and Nenv are read together by index as the closed M–N capacity path passed to
    ''' Inter_ClosedPath_X and Inter_ClosedPath_Y.
    ''' </summary>
    Public Menv() As Double
    Public Nenv() As Double
    ''' <summary>
    ''' Strains per envelope point, shown multiplied by 1000 (per mille) in GenerateTable.
    ''' </summary>
    Public eC() As Double
    Public eT() As Double
    Public PHI() As Double 'curvature on ULS envelope
    ' code checks for loads
    Public Mload() As Double
    ''' <summary>
    ''' Nload(I) pairs with Mload(I), and MyChecks(I) holds the check result for that same pair.
    ''' </summary>
    Public Nload() As Double
    ''' <summary>
    ''' Rebuilt with one entry per load pair each time GenerateLoadsAndEnvelopeRatiosFromElement
    ''' runs.
    ''' </summary>
    Public MyChecks() As Concrete_Check


    ''' <summary>
    ''' Neutral-axis point per envelope point; GenerateTable reads sNA(I) only where NAexists(I) is
    ''' True.
    ''' </summary>
    Public sNA() As sNodeCl
    Public NAexists() As Boolean

    ''' <summary>
    ''' Indices into the material arrays passed to ReturnSectionInfo and ReturnSectionInfoSlab.
    ''' </summary>
    Public ConcMatIndex As Integer
    Public RebarMatIndex As Integer

    ''' <summary>
    ''' Must be True for a double click to open an editing form in HandleDoubleClick.
    ''' </summary>
    Public IsSelected As Boolean

    ''' <summary>
    ''' Assigns plastic strains to every sliced polygon with positive area, converts each strain to
    ''' a stress, and accumulates the slice forces into polygon 1.
    ''' </summary>
    Public Sub GenerateAllSliceStressStrainsPlastic(ByRef RC As StructuralMaterial, ByRef RD As ConcreteCode,
                                                    ByRef eCmax As Double, ByRef eTmax As Double, ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl,
                                                    ByRef ang As Double, ByRef Beta1 As Double, ByRef alpha1 As Double, ByRef ECQ_TYPE As Integer, ByRef MyI As ProjectInformation, ByRef nPLASTIC As sNodeCl
                                                    )
        ' generate strains
        Dim angOn As Double = ang + Math.PI / 2
        ' Reset before accumulating, otherwise a repeated call would add to the previous total.
        MyPoly.polygons(1).ResultS.Force = 0
        ' Index 0 of slicedPolygons is never processed, and slices with zero or negative area keep
        ' whatever results they already had.
        For I = 1 To MyPoly.slicedPolygons.Count - 1
            If MyPoly.slicedPolygons(I).area > 0 Then
                ' The angle is rotated by 90 degrees before being passed, so the projection line
                ' is perpendicular to ang.
                GenerateStrainAtConcreteSlicePlastic(MyPoly.slicedPolygons(I), eCmax, eTmax, sCmax, sTmax, angOn, nPLASTIC)

                ' Stress is computed from the strain set on the line above, so these two calls
                ' must stay in this order.
                CalculateConcreteStressOnSliceDueToStrain(MyPoly.slicedPolygons(I), RC, RD, Beta1, alpha1, ECQ_TYPE, eCmax, MyI)
                MyPoly.polygons(1).ResultS.Force += MyPoly.slicedPolygons(I).ResultS.Force
            End If
        Next


        Dim Xc(MyPoly.slicedPolygons.Count - 1) As Single
        Dim Yc(MyPoly.slicedPolygons.Count - 1) As Single
        Dim StraincI(MyPoly.slicedPolygons.Count - 1) As Single
        Dim sigmac(MyPoly.slicedPolygons.Count - 1) As Single
        Dim eArea(MyPoly.slicedPolygons.Count - 1) As Single

        For I = 1 To MyPoly.slicedPolygons.Count - 1
            Xc(I) = MyPoly.slicedPolygons(I).centroid.x
            Yc(I) = MyPoly.slicedPolygons(I).centroid.y
            StraincI(I) = MyPoly.slicedPolygons(I).ResultS.strain
            sigmac(I) = MyPoly.slicedPolygons(I).ResultS.stress

            eArea(I) = MyPoly.slicedPolygons(I).area

        Next

    End Sub
    ''' <summary>
    ''' Writes the strain of one slice, evaluated at its centroid; eTmax is passed negated, so
    ''' tension-side slices get the opposite sign to eCmax.
    ''' </summary>
    Public Sub GenerateStrainAtConcreteSlicePlastic(ByRef SL As sPolygonCl, ByRef eCmax As Double, ByRef eTmax As Double,
                                            ByRef sCmax As sNodeCl, ByRef sTmax As sNodeCl, ByRef angNormal As Double, ByRef nPLASTICcenter As sNodeCl)
        ' Because strain is set to 0 first, any error skipped here, or a non-positive area, leaves
        ' the slice at zero strain.
        On Error Resume Next 'ignore any errors and let solver continue
        SL.ResultS.strain = 0
        If SL.area <= 0 Then Exit Sub
        SL.ResultS.strain = ReturnStrainAtNodePlastic(SL.centroid, sCmax, angNormal, sTmax, eCmax, -eTmax, nPLASTICcenter)
        ' A NaN from the projection step is replaced by zero so that it cannot spread into the
        ' stress and force sums.
        If Double.IsNaN(SL.ResultS.strain) = True Then SL.ResultS.strain = 0

    End Sub
    ''' <summary>
    ''' Projects SL and the plastic centre nPL onto the line through S1 at angle ang, then compares
    ''' their distances from S1. For example, if sx lies 3 units from S1 and sy lies 5 units away,
    ''' the result is e1. It is 0 exactly at the plastic centre's distance and e2 beyond it.
    ''' Distances are unsigned, so only magnitude along the line matters.
    ''' </summary>
    Public Function ReturnStrainAtNodePlastic(ByRef SL As sNodeCl, ByRef S1 As sNodeCl,
                                       ByRef ang As Double, ByRef S2 As sNodeCl, ByRef e1 As Double, ByRef e2 As Double, ByRef nPL As sNodeCl) As Double
        Dim sx As New sNodeCl
        Dim R0 As Boolean = Snode_FindProjectionPointToLine(S1, ang, SL, sx)
        Dim R1 As Boolean
        Dim sy As New sNodeCl
        Dim R As Double = 0
        R1 = Snode_FindProjectionPointToLine(S1, ang, nPL, sy)
        ' When the projection of SL fails, R stays 0 and zero strain is returned.
        If R0 Then
            Dim dxlAB As Double = DistanceBetweenNodes(sx, S1)      ' distance from point to centroid
            Dim dcentrAB As Double = DistanceBetweenNodes(sy, S1)   ' distance from centroid of concrete to plastic centroid
            Dim Dlength As Double = DistanceBetweenNodes(S1, S2)

            If dxlAB < dcentrAB Then
                R = e1
            ElseIf dxlAB = dcentrAB Then
                R = 0.0#
            Else
                R = e2
            End If


        End If
        Return R

    End Function

    ''' <summary>
    ''' Opens an editing form for this section only when no bar is selected and the section itself
    ''' is selected. ChangedItems is written only when a form is actually created.
    ''' </summary>
    Public Sub HandleDoubleClick(ByRef ChangedItems As Boolean, ByRef MyIndex As Integer, ByRef SEC_TYPE As Integer)
        ' check double click on rebar
        Dim SELECTED_ITEMS_RB() As Integer
        ' IR ends at the number of selected bars minus one, so -1 means none are selected.
        Dim IR As Integer = -1
        If MyRB IsNot Nothing Then
            For I = 0 To MyRB.GetUpperBound(0)
                If MyRB(I).IsSelected Then
                    IR = IR + 1
                    ReDim Preserve SELECTED_ITEMS_RB(IR)
                    SELECTED_ITEMS_RB(IR) = I
                End If
            Next

            ' A selected bar takes priority: the section form is not opened.
            If IR >= 0 Then
                ' if rebar are selected
                Exit Sub
            End If
        End If
        ' CHECK WHETHER SLAB OR TEE
        If IsSelected Then
            ' SEC_TYPE 0 or 1 opens the section form, 2 opens the slab form, and any other value
            ' opens nothing.
            If SEC_TYPE <= 1 Then
                Dim RbForm As New FRM_ConcreteSectionsNew(SEC_TYPE, MyIndex)
                ChangedItems = RbForm.GetVals
            ElseIf SEC_TYPE = 2 Then
                ' SELECTED A SLAB 
                Dim RbForm As New FRM_SlabSections(MyIndex)
                ChangedItems = RbForm.GetVals
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-or-more-line text: material strengths and strains shown per mille, the gross
    ''' concrete area, then bar counts grouped by name. Any error jumps to the label and returns the
    ''' text built up to that point.
    ''' </summary>
    Public Function ReturnSectionInfo(ByRef SEC_POS As Integer, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation) As String
        On Error GoTo 1
        Dim R As String = "Fc= " & Math.Round(Concrete(ConcMatIndex).Fc, 2) & " " & MyI.UnitFy & ", Fy= " & Math.Round(RebarSteel(RebarMatIndex).Ft(0), 3) & MyI.UnitFy
        R = R & ", ec2= " & Math.Round(Concrete(ConcMatIndex).ec2 * 1000, 2)
        R = R & ", ecu= " & Math.Round(Concrete(ConcMatIndex).eru * 1000, 2)
        R = R & ", eud= " & Math.Round(RebarSteel(RebarMatIndex).eru * 1000, 2) & vbNewLine

        Dim BRM As Integer = -1
        Dim RBS() As String
        Dim NRR() As Integer
        R = R & "Ac= " & Math.Round(MyPoly.polygons(1).area, 2) & " " & MyI.UnitA & vbNewLine
        ' ADDING POSITIONED BARS
        If MyRB IsNot Nothing Then


            For I = 0 To MyRB.GetUpperBound(0)
                ' Bars with PLACEMENT 0 are counted for every position; other bars only when they
                ' match SEC_POS.
                If MyRB(I).PLACEMENT = 0 Or SEC_POS = MyRB(I).PLACEMENT Then
                    ' Groups bars by name in first-seen order, so names A, B, A give "2 bars A, 1
                    ' bars B".
                    If BRM < 0 Then
                        BRM = BRM + 1
                        ReDim Preserve RBS(BRM)
                        ReDim Preserve NRR(BRM)
                        RBS(BRM) = MyRB(I).RB.Name
                        NRR(BRM) = 1
                    Else
                        For J = 0 To BRM
                            If MyRB(I).RB.Name = RBS(J) Then
                                NRR(J) += 1
                                ' A name already in the list only increments its count and skips
                                ' the append below.
                                GoTo NEXTIX
                            End If
                        Next
                        BRM = BRM + 1
                        ReDim Preserve RBS(BRM)
                        ReDim Preserve NRR(BRM)
                        RBS(BRM) = MyRB(I).RB.Name
                        NRR(BRM) = 1
                    End If

                End If
NEXTIX:
            Next
            If BRM >= 0 Then
                For I = 0 To BRM
                    If I > 0 Then R = R & ", "
                    R = R & NRR(I) & " bars " & RBS(I)
                Next

            End If

        End If
1:
        Return R
    End Function
    ''' <summary>
    ''' Slab variant of the info text: it has no concrete area or steel eud line, and it reports
    ''' each bar group as name/spacing.
    ''' </summary>
    Public Function ReturnSectionInfoSlab(ByRef SEC_POS As Integer, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation) As String
        On Error GoTo 1
        Dim R As String = "Fc= " & Math.Round(Concrete(ConcMatIndex).Fc, 2) & " " & MyI.UnitFy & ", Fy= " & Math.Round(RebarSteel(RebarMatIndex).Ft(0), 3) & MyI.UnitFy
        R = R & ", ec2= " & Math.Round(Concrete(ConcMatIndex).ec2 * 1000, 2)
        R = R & ", ecu= " & Math.Round(Concrete(ConcMatIndex).eru * 1000, 2)

        Dim BRM As Integer = -1
        Dim RBS() As String
        Dim NRR() As Integer
        ' ADDING POSITIONED BARS
        If MyRB IsNot Nothing Then
            For I = 0 To MyRB.GetUpperBound(0)
                ' Same inclusion and grouping rules as ReturnSectionInfo.
                If MyRB(I).PLACEMENT = 0 Or SEC_POS = MyRB(I).PLACEMENT Then
                    If BRM < 0 Then
                        BRM = BRM + 1
                        ReDim Preserve RBS(BRM)
                        ReDim Preserve NRR(BRM)
                        RBS(BRM) = MyRB(I).RB.Name
                        NRR(BRM) = 1
                    Else
                        For J = 0 To BRM
                            If MyRB(I).RB.Name = RBS(J) Then
                                NRR(J) += 1
                                GoTo NEXTIX
                            End If
                        Next
                        BRM = BRM + 1
                        ReDim Preserve RBS(BRM)
                        ReDim Preserve NRR(BRM)
                        RBS(BRM) = MyRB(I).RB.Name
                        NRR(BRM) = 1
                    End If

                End If
NEXTIX:
            Next
            If BRM >= 0 Then
                For I = 0 To BRM
                    If I > 0 Then R = R & ", "
                    ' Spacing is the X span between the first and last bar of the whole MyRB array
                    ' divided by that group's count, e.g. X from 0 to 1000 with 5 bars gives 200.
                    Dim SPC As Double = Math.Abs(MyRB(MyRB.GetUpperBound(0)).X - MyRB(0).X) / NRR(I)
                    R = R & " bars " & RBS(I) & "/" & Math.Round(SPC, 0) & " " & MyI.UnitD

                Next
            End If
            ' Second-direction text is appended only inside the MyRB check, using the first MyRV
            ' entry.
            If MyRV IsNot Nothing Then
                R = R & ", second direction bars: " & MyRV(0).RB.Name & "/" & Math.Round(MyRV(0).Spacing, 0) & " " & MyI.UnitD
            End If
        End If


1:
        Return R
    End Function
    ''' <summary>
    ''' Builds a 10-column grid with one row per envelope point and row 0 for headers when
    ''' OptAddHeaders is set. s stays Nothing when no envelope exists. eC, eT, Nenv, NAexists, sNA
    ''' and PHI are indexed up to Menv's upper bound.
    ''' </summary>
    Public Sub GenerateTable(ByRef OptAddHeaders As Boolean, ByRef s(,) As String, ByRef MyI As ProjectInformation)
        s = Nothing
        If Menv Is Nothing Then Exit Sub
        Dim I As Integer
        Dim UB As Integer = Menv.GetUpperBound(0)
        Dim k As Integer = 0
        Dim MyAdd As Integer
        If OptAddHeaders = True Then MyAdd = 1
        ' The first index is the column (0 to 9) and the second is the row.
        ReDim s(9, UB + MyAdd)
        If OptAddHeaders = True Then
            s(0, 0) = "Point"
            s(1, 0) = "eC (o/oo)"
            s(2, 0) = "eT (o/oo)"
            s(3, 0) = "M (" & MyI.UnitM & ")"
            s(4, 0) = "N (" & MyI.UnitF & ")"
            s(5, 0) = "N/A exists"
            s(6, 0) = "N/A x (" & MyI.UnitMM & ")"
            s(7, 0) = "N/A y (" & MyI.UnitMM & ")"
            s(8, 0) = "Distance N/A to PL (" & MyI.UnitMM & ")"
            s(9, 0) = GREEK_PHI
        End If
        Dim DIST As Double
        For I = 0 To UB
            k = I + MyAdd
            s(0, k) = I
            s(1, k) = Math.Round(eC(I) * 1000, 4)
            s(2, k) = Math.Round(eT(I) * 1000, 4)
            s(3, k) = Math.Round(Menv(I), 2)
            s(4, k) = Math.Round(Nenv(I), 2)
            ' Neutral-axis columns and PHI are filled only for points that have a neutral axis;
            ' the others show "-".
            If NAexists(I) Then
                s(5, k) = "Yes"
                s(6, k) = Math.Round(sNA(I).x, 1)
                s(7, k) = Math.Round(sNA(I).y, 1)
                ' Euclidean distance from the neutral-axis point to PL, e.g. (3,4) against (0,0)
                ' gives 5.
                DIST = Math.Pow(Math.Pow(sNA(I).x - PL.x, 2) + Math.Pow(sNA(I).y - PL.y, 2), 0.5)
                s(8, k) = Math.Round(DIST, 1)
                s(9, k) = PHI(I)
            Else
                s(5, k) = "No"
                s(6, k) = "-"
                s(7, k) = "-"
                s(8, k) = "-"
                s(9, k) = "-"
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds a 4-column bar table with headers always in row 0. ShowForces switches the last two
    ''' columns from diameter and area to strain and force.
    ''' </summary>
    Public Sub GenerateRebarTable(ByRef OptAddHeaders As Boolean, ByRef s(,) As String, ByRef MyI As ProjectInformation, Optional ShowForces As Boolean = False)
        s = Nothing
        If MyRB Is Nothing Then Exit Sub
        Dim I As Integer
        Dim UB As Integer = MyRB.GetUpperBound(0)
        Dim k As Integer = 0
        Dim MyAdd As Integer = 1     ' ALWAYS ADD THE HEADERS
        ReDim s(3, UB + MyAdd)

        s(0, 0) = "ID: Rebar des."
        s(1, 0) = "x, y (" & MyI.UnitD & ")"
        If ShowForces Then
            s(2, 0) = "Strain"
            s(3, 0) = "Force (" & MyI.UnitF & ")"
            For I = 0 To UB
                k = I + MyAdd
                ' The ID is written as "n: name" in the force layout and as "n name" in the
                ' geometry layout.
                s(0, k) = (I + 1) & ": " & MyRB(I).RB.Name
                s(1, k) = Math.Round(MyRB(I).X, 2) & ", " & Math.Round(MyRB(I).Y, 2)
                s(2, k) = MyRB(I).e
                s(3, k) = Math.Round(MyRB(I).F, 3)
            Next
        Else

            s(2, 0) = "Diam (" & MyI.UnitD & ")"
            s(3, 0) = "Area (" & MyI.UnitD & "2)"
            For I = 0 To UB
                k = I + MyAdd
                s(0, k) = (I + 1) & " " & MyRB(I).RB.Name
                s(1, k) = Math.Round(MyRB(I).X, 2) & ", " & Math.Round(MyRB(I).Y, 2)
                s(2, k) = Math.Round(MyRB(I).RB.D, MyI.RoundDX)
                s(3, k) = Math.Round(MyRB(I).RB.Ast, MyI.RoundA)
            Next
        End If
    End Sub

    ''' <summary>
    ''' One row per load pair: moment, axial force, moment ratio and overall ratio from MyChecks,
    ''' with the header row when requested.
    ''' </summary>
    Public Sub GenerateLoadAndCheckTable(ByRef OptAddHeaders As Boolean, ByRef S(,) As String, ByRef MyI As ProjectInformation)
        S = Nothing
        If Mload Is Nothing Then Exit Sub
        Dim I As Integer
        Dim UB As Integer = Mload.GetUpperBound(0)
        Dim k As Integer = 0
        Dim MyAdd As Integer
        If OptAddHeaders = True Then MyAdd = 1
        ReDim S(3, UB + MyAdd)
        If OptAddHeaders = True Then
            S(0, I) = "Moment " & MyI.UnitM
            S(1, I) = "Axial " & MyI.UnitF
            S(2, I) = "RAT M"
            S(3, I) = "RAT"
        End If
        For I = 0 To UB
            k = I + MyAdd
            S(0, k) = Math.Round(Mload(I), 2)
            S(1, k) = Math.Round(Nload(I), 2)
            S(2, k) = Math.Round(MyChecks(I).StressCheckM, 3)
            S(3, k) = Math.Round(MyChecks(I).StressCheck, 3)
        Next
    End Sub
    ''' <summary>
    ''' Same as GenerateLoadAndCheckTable, plus the two moment capacities stored for each load.
    ''' </summary>
    Public Sub GenerateExtendedLoadAndCheckTable(ByRef OptAddHeaders As Boolean, ByRef S(,) As String, ByRef MyI As ProjectInformation)
        S = Nothing
        If Mload Is Nothing Then Exit Sub
        Dim I As Integer
        Dim UB As Integer = Mload.GetUpperBound(0)
        Dim k As Integer = 0
        Dim MyAdd As Integer
        If OptAddHeaders = True Then MyAdd = 1
        ReDim S(5, UB + MyAdd)
        If OptAddHeaders = True Then
            S(0, I) = "Moment (" & MyI.UnitM & ")"
            S(1, I) = "Axial (" & MyI.UnitF & ")"
            S(2, I) = "RAT M"
            S(3, I) = "RAT"
            S(4, I) = "McapL (" & MyI.UnitM & ")"
            S(5, I) = "McapR (" & MyI.UnitM & ")"
        End If
        For I = 0 To UB
            k = I + MyAdd
            S(0, k) = Math.Round(Mload(I), 2)
            S(1, k) = Math.Round(Nload(I), 2)
            S(2, k) = Math.Round(MyChecks(I).StressCheckM, 3)
            S(3, k) = Math.Round(MyChecks(I).StressCheck, 3)
            ' McapXtop is shown negated, while McapXbot is shown as stored.
            S(4, k) = Math.Round(-MyChecks(I).McapXtop, 3)
            S(5, k) = Math.Round(MyChecks(I).McapXbot, 3)
        Next
    End Sub

    ''' <summary>
    ''' Lists each bar's number, name, diameter, area, x and y, with a header row when
    ''' OptIncludeHeaders is set. Area is rounded to one more digit than RoundA.
    ''' </summary>
    Public Sub GenerateReinforcementPositionTable(ByRef s(,) As String, ByRef OptIncludeHeaders As Boolean, ByRef MyI As ProjectInformation)
        Dim I, k, MyAdd As Integer
        If OptIncludeHeaders = True Then MyAdd = 1
        k = MyRB.GetUpperBound(0) + MyAdd
        ReDim s(5, k)
        If OptIncludeHeaders = True Then
            s(0, 0) = "No."
            s(1, 0) = "Bar"
            s(2, 0) = "Diam. (" & MyI.UnitD & ")"
            s(3, 0) = "Area (" & MyI.UnitA & ")"
            s(4, 0) = "x (" & MyI.UnitD & ")"
            s(5, 0) = "y (" & MyI.UnitD & ")"
        End If
        Dim k0 As Integer
        For J = 0 To MyRB.GetUpperBound(0)
            k0 = J + MyAdd
            s(0, k0) = J + 1
            s(1, k0) = MyRB(J).RB.Name
            s(2, k0) = Math.Round(MyRB(J).RB.D, MyI.RoundDX)
            s(3, k0) = Math.Round(MyRB(J).RB.Ast, MyI.RoundA + 1)
            s(4, k0) = Math.Round(MyRB(J).X, MyI.RoundDX)
            s(5, k0) = Math.Round(MyRB(J).Y, MyI.RoundDX)
        Next
    End Sub


    ' PREPARING LOADS AND CHECKS

    Public Sub GenerateLoadsAndEnvelopeRatiosFromElement(ByRef CE As ConcreteElement, ByRef POS As Integer, ByRef MyGeneralMode As Integer)
        ' Cleared first, so if the element produces no loads, Mload stays Nothing and MyChecks is
        ' cleared, which makes the load tables return Nothing.
        Mload = Nothing
        Nload = Nothing
        CE.GenerateLoadMomentAxialArrays(Mload, Nload, Nothing, Nothing, POS, MyGeneralMode)
        MyChecks = Nothing
        If Mload Is Nothing Then Exit Sub

        Dim I As Integer
        Dim UB As Integer = Mload.GetUpperBound(0)
        ' One check per load pair; each BeamLoad carries only the moment Mx and the axial force P.
        ReDim MyChecks(UB)
        Dim BCI(UB) As BeamLoad
        For I = 0 To BCI.GetUpperBound(0)
            BCI(I).Mx = Mload(I)
            BCI(I).P = Nload(I)
        Next

        ' A factor of 1 means no capacity scaling, and True overwrites any previous check values.
        Calculate_CombinedSTRChecks(BCI, MyChecks, 1, True)
    End Sub
    ''' <summary>
    ''' For each load, computes an axial ratio, a moment ratio and a radial ratio along the load
    ''' vector against the Menv/Nenv envelope, and stores the largest as StressCheck. Capacities are
    ''' divided by MyFS. Any failed envelope query leaves 0 or the zero-load baseline in place.
    ''' </summary>
    Public Sub Calculate_CombinedSTRChecks(ByRef MyL() As BeamLoad, ByRef BC() As Concrete_Check, ByRef MyFS As Double, ByRef ResetChecksB As Boolean)

        'ULS
        Dim J As Integer
        Dim RAT As Double
        Dim MBR As Double
        Dim MTR As Double
        Dim PR As Double
        Dim MomRATTENSION As Double
        Dim MomRATCOMP As Double

        Dim PIY0 As Double
        Dim PIY1 As Double
        Dim PFY0 As Double
        Dim PFY1 As Double
        Dim n As Integer
        Try
            ' Baseline capacities at zero moment and at zero axial force are found once and reused
            ' for loads with zero axial force.
            Call DetermineAllowableAxialLoadFromEnvelope(PFY0, PFY1, 0, False)
        Catch ex As Exception
        End Try
        Try
            ' TurnToABS is True here, so the zero-axial moment capacities are stored as
            ' magnitudes.
            Call DetermineAllowableMomentsFromEnvelope(MomRATCOMP, MomRATTENSION, 0, True)
        Catch ex As Exception
        End Try


        n = MyL.GetUpperBound(0)
        Try
            For J = 0 To n

                Dim RATP As Double
                Dim RATM As Double
                Dim ka As Double

                Dim RATQ As Double
                Dim MBRS As Double
                Dim MTRS As Double
                Dim KWB As Double
                Dim KWT As Double
                PR = MyL(J).P
                MTR = MyL(J).Mx

                RAT = 0 'MAX RATIO
                ' Each load starts from the baseline values, so results from the previous load
                ' never carry over.
                MTRS = MomRATTENSION
                MBRS = MomRATCOMP
                PIY0 = PFY0
                PIY1 = PFY1
                KWT = MomRATCOMP
                MBR = MomRATTENSION
                KWB = PFY0
                ka = PFY1
                ' With zero axial force the envelope queries below are skipped and the baseline
                ' capacities are used.
                If PR = 0 Then

                Else
                    ' A failure sets both moment capacities to 0, which later makes the moment
                    ' ratio infinite or NaN.
                    Try
                        ' CAPACITIES FOR MOMENTS AT GIVEN AXIAL
                        Call DetermineAllowableMomentsFromEnvelope(MBRS, MTRS, PR, False)

                    Catch ex As Exception
                        ' not possible
                        MTRS = 0
                        MBRS = 0
                    End Try
                    Try
                        ' CAPACITIES FOR AXIAL AT GIVEN MOMENT
                        Call DetermineAllowableAxialLoadFromEnvelope(PIY0, PIY1, MTR, False)

                    Catch ex As Exception
                        ' not possible
                        PIY0 = 0
                        PIY1 = 0
                    End Try

                    ' If this query fails, KWB, KWT, ka and MBR keep their baseline values from
                    ' above.
                    Try
                        ' CAPACITIES ALONG THE LOAD VECTOR
                        Call DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(KWB, KWT, ka, MBR, MTR, PR, False)
                    Catch ex As Exception
                        ' not possible
                    End Try
                End If

                Dim kaM As Double = PIY0 ' capacity at given moment
                Dim kaP As Double = PIY1
                Dim kbP As Double = MBRS  ' at given axial
                Dim kbM As Double = MTRS
                Dim KwbP As Double = KWB
                Dim KwtP As Double = KWT
                ' With zero axial force, the radial capacity reduces to the zero-axial moment
                ' capacity matching the sign of MTR.
                If PR = 0 Then
                    KwbP = 0
                    If MTR >= 0 Then
                        KwtP = Math.Abs(MBRS)
                    Else
                        KwtP = Math.Abs(MTRS)
                    End If
                End If

                ' All working capacities are divided by the factor MyFS.
                If MyFS <> 1 Then
                    Dim XFS As Double = 1 / MyFS
                    kaM *= XFS
                    kaP *= XFS
                    kbP *= XFS
                    kbM *= XFS
                    KwbP *= XFS
                    KwtP *= XFS
                End If
                ' CALCULATE STRESS CHECKS
                Try
                    ' Non-negative axial loads are compared with the along-vector capacity
                    ' KWB/MyFS; negative ones with kaP, the envelope capacity at the given moment.
                    If PR >= 0 Then
                        RATP = PR / (KWB / MyFS)
                        BC(J).Pcap = KWB / MyFS
                    Else
                        RATP = PR / kaP
                        BC(J).Pcap = kaP
                    End If

                Catch
                    ' Double division by zero gives Infinity or NaN instead of throwing, which is
                    ' why RAT is tested for infinity below.
                    RATP = 100
                End Try
                RAT = Math.Max(RAT, RATP)
                ' Moment ratio
                Try
                    If MTR >= 0 Then
                        RATM = MTR / kbP
                    Else
                        RATM = Math.Abs(MTR / kbM)
                    End If
                Catch
                    RATM = 100
                End Try
                ' An infinite axial ratio is replaced only by a moment ratio of 1 or more;
                ' otherwise RAT stays infinite.
                If Double.IsInfinity(RAT) Then
                    If RATM >= 1 Then RAT = RATM
                Else
                    RAT = Math.Max(RAT, RATM)
                End If
                ' another

                Try
                    ' Ratio of load length to capacity length, e.g. PR=300 and MTR=400 give 500;
                    ' against 600 and 800, that is 1000, so RATQ=0.5.
                    RATQ = Math.Sqrt(PR ^ 2 + MTR ^ 2) / Math.Sqrt(KwbP ^ 2 + KwtP ^ 2)
                Catch
                    RATQ = 100
                End Try

                RAT = Math.Max(RAT, RATQ)
                BC(J).McapXbot = kbP
                BC(J).McapXtop = kbM
                ' Without reset, StressCheck keeps the larger of the old and new values, and
                ' StressCheckM is left unchanged.
                If ResetChecksB = True Then
                    BC(J).StressCheck = RAT
                    BC(J).StressCheckM = RATM
                Else
                    BC(J).StressCheck = Math.Max(RAT, BC(J).StressCheck)
                End If

            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Asks Inter_ClosedPath_Y for the two moments where the envelope reaches axial force Paxial:
    ''' RATQ goes to MallowTop and MBOT to MallowBot. Both are 0 when no intersection is found or an
    ''' exception occurs. Absolute values are taken only after a successful lookup.
    ''' </summary>
    Public Sub DetermineAllowableMomentsFromEnvelope(ByRef MallowBot As Double, ByRef MallowTop As Double, ByRef Paxial As Double, ByRef TurnToABS As Boolean)
        Dim RATQ As Double
        Dim MBOT As Double
        Dim R As Boolean
        Try
            R = Inter_ClosedPath_Y(Menv, Nenv, RATQ, MBOT, Paxial)
            If R = True Then
                MallowBot = MBOT
                MallowTop = RATQ
            Else
                MallowBot = 0.0#
                MallowTop = 0.0#
            End If
        Catch ex As Exception
            MallowBot = 0.0#
            MallowTop = 0.0#
        End Try
        If TurnToABS = True And R = True Then
            MallowBot = Math.Abs(MallowBot)
            MallowTop = Math.Abs(MallowTop)
        End If

    End Sub
    ''' <summary>
    ''' Asks Inter_ClosedPath_X for the two axial forces where the envelope reaches moment M:
    ''' XMAXBOT goes to PallowComp and XMAXTOP to PallowTen. Both are 0 on failure. Absolute values
    ''' are taken only after a successful lookup.
    ''' </summary>
    Public Sub DetermineAllowableAxialLoadFromEnvelope(ByRef PallowComp As Double, ByRef PallowTen As Double, ByRef M As Double, ByRef TurnToABS As Boolean)

        Dim R0 As Boolean
        Dim XMAXBOT As Double
        Dim XMAXTOP As Double
        Try
            R0 = Inter_ClosedPath_X(Menv, Nenv, XMAXBOT, XMAXTOP, M)
            If R0 = True Then

                PallowTen = XMAXTOP
                PallowComp = XMAXBOT

            Else
                PallowComp = 0.0#
                PallowTen = 0.0#
            End If
        Catch ex As Exception
            PallowComp = 0.0#
            PallowTen = 0.0#
        End Try
        If TurnToABS = True And R0 = True Then
            PallowComp = Math.Abs(PallowComp)
            PallowTen = Math.Abs(PallowTen)
        End If

    End Sub


End Class
End Module
End Namespace
