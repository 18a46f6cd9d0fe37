' Building records and the module-level helpers that act on them: unit conversion of sections and
' materials, a delimited text format for section properties, 2D drawing, component weights, an
' intersection test against a design section, vertical stress from footings or a base slab, and
' the Y limits of a 3D slope search. Stage-dependent results index each building's IsActive flags
' by stage number. String_ToBuildingSection reads back the field order that Section_ToString
' writes. Calculate_SZ_BuildingFootings_AtPoint adds up CalculateSZ3D over a list of buildings.
Imports DeepEx2014

Namespace DEEPEX2014
Partial Public Module MOD_Buildings

#Region "Print Results to text file"
    '-----------------------------------------------------------------------------------------------------------------------------------------------
    Public Partial Class Building
        Public Name As String
        Public BuildingType As Integer
        Public ShowName As Boolean
        Public ShortVersion As Boolean
        ''' <summary>
        ''' Activity flag for each stage, indexed by stage number; the last entry is treated as
        ''' holding for every later stage, both in ReturnListOfActiveStages and in CalculateSZ3D,
        ''' which clamps the stage index.
        ''' </summary>
        Public IsActive() As Boolean
        Public X0 As Double
        Public Y0 As Double
        Public Xwidth As Double
        Public Ywidth As Double
        Public nFloors As Integer
        Public nBasement As Integer
        Public H As Double
        Public Hb As Double
        Public GradeEL As Double
        Public LL As Double
        Public DL As Double
        Public DLB As Double
        Public LLB As Double
        Public nXcol As Integer
        Public nYcol As Integer
        Public FootBx As Double
        Public FootBy As Double
        Public FootT As Double
        Public HasGradeBeams As Boolean
        Public Floors(,,) As Floor
        Public FloorT As Double
        Public FloorTB As Double
        Public FloorTBase As Double
        Public ColSec As Section
        Public ColDENS As Double
        Public BeamSec As Section
        Public BeamDENS As Double
        Public HasBeams As Boolean
        Public GradeBeam As Section
        Public BasementWall As New BuildingWall
        Public ExteriorWall As New BuildingWall
        Public InteriorWall As New BuildingWall
        Public HasBasementWalls As Boolean
        Public HasExteriorWalls As Boolean
        Public HasInteriorWalls As Boolean
        Public ExteriorWallBottom_Continuous As Boolean
        Public ExteriorWallTop_Continuous As Boolean
        Public ExteriorWallLeft_Continuous As Boolean
        Public ExteriorWallRight_Continuous As Boolean
        Public Columns(,,) As BuildingColumn
        Public Foot(,) As Footing
        Public Beams() As BuildingBeam
        Public Walls() As BuildingWall
        ''' <summary>
        ''' Takes one of the DamageAnalysisMode_ constants declared below.
        ''' </summary>
        Public DamageAnalysisMode As Integer
        Public DSindex As Integer
        Public WallDamageResults As New List(Of BuildingWallSettlementResults)
        Public WallDamageSummary As New Building_SettlementDamage
        Public IncludeReliefLoad As Boolean
        Public THETA As Double
        Public DetectPath As DetectionPath
        ''' <summary>
        ''' When True, CalculateSZ3D takes vertical stress from BaseArea and ignores the Foot array.
        ''' </summary>
        Public UseBaseSlab As Boolean
        Public BaseArea As New UniformAreaSurcharge
        Public UsePiles As Boolean = False
        Public PileLength As Double = 30
        Public nxPILES As Integer = 2
        Public nyPILES As Integer = 2
        Public PileSectionIndex As Integer = 0

#Region "Constants for DamageAnalysisMode"
        Public Const DamageAnalysisMode_Ignore As Integer = 0
        Public Const DamageAnalysisMode_SingleDesignSection As Integer = 1
        Public Const DamageAnalysisMode_Plan As Integer = 2
        Public Const DamageAnalysisMode_Plan_Quick As Integer = 3
        Public Const DamageAnalysisMode_Plan_FEM3D As Integer = 4
#End Region

        ''' <summary>
        ''' Returns the stages from 0 to nStages in which the building is active; stages past the
        ''' end of IsActive count as active only if the last flag is True. Example: IsActive =
        ''' {False, True, True} and nStages = 4 gives 1 and 2 from the first loop, then 3 and 4
        ''' because IsActive(2) is True, so {1,2,3,4}.
        ''' </summary>
        Public Function ReturnListOfActiveStages(nStages As Object) As List(Of Integer)
            Dim L As New List(Of Integer)
            Dim n As Integer = IsActive.GetUpperBound(0)
            For i As Integer = 0 To n
                If i <= nStages Then
                    If IsActive(i) Then L.Add(i)
                End If
            Next
            If nStages > n And IsActive(n) Then
                For i As Integer = n + 1 To nStages
                    L.Add(i)
                Next
            End If
            Return L
        End Function

    End Class
#End Region

#Region "Sections"
    ''' <summary>
    ''' Appends A, bx, by, IsCircular and r, separated by DIVS and ended by CRLF;
    ''' String_ToBuildingSection expects exactly this order.
    ''' </summary>
    Public Sub Section_ToString(ByRef S As MOD_Buildings.Section,
                            ByRef e As String, ByRef DIVS As String)
        e = e & S.A & DIVS & S.bx & DIVS & S.by & DIVS &
                      S.IsCircular & DIVS & S.r & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads one section record starting at index n and leaves n just past the record's CRLF, so
    ''' calls can be chained over a text holding several records. n moves by the field length plus
    ''' one, so DIVS must be one character long. Each text value goes into a numeric or Boolean
    ''' field through implicit conversion. Example: with e = "2.5,1,1,False,0" &amp; vbCrLf and n =
    ''' 0, n becomes 4, 6, 8, 14 and finally 17, the end of the text.
    ''' </summary>
    Public Sub String_ToBuildingSection(ByRef S As MOD_Buildings.Section,
                                            ByRef e As String, ByRef n As Integer, ByRef DIVS As String)
        Dim n2 As Integer = e.IndexOf(DIVS, n)
        Dim s3 As String = e.Substring(n, (n2 - n))
        S.A = s3
        n = n + s3.Length + 1
        n2 = e.IndexOf(DIVS, n)
        s3 = e.Substring(n, (n2 - n))
        S.bx = s3
        n = n + s3.Length + 1
        n2 = e.IndexOf(DIVS, n)
        s3 = e.Substring(n, (n2 - n))
        S.by = s3
        n = n + s3.Length + 1
        n2 = e.IndexOf(DIVS, n)
        s3 = e.Substring(n, (n2 - n))
        S.IsCircular = s3
        n = n + s3.Length + 1
        n2 = e.IndexOf(vbCrLf, n)
        s3 = e.Substring(n, (n2 - n))
        S.r = s3
        n = n + s3.Length + 2
    End Sub
    ''' <summary>
    ''' Area scales with the square of the length factor and the other dimensions scale linearly.
    ''' Rounding keeps rL*2 decimals for A, bx and by, and rL decimals for r. Example: A = 2 with
    ''' U.L = 0.3048 gives 0.18580608, which rounds to 0.1858 when rL = 2.
    ''' </summary>
    Public Sub ModifyUnits_BuildingSection(ByRef S As MOD_Buildings.Section,
                                           ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
        S.A *= (U.L * U.L)
        S.bx *= U.L
        S.by *= U.L
        S.r *= U.L
        If DoRound = True Then
            S.A = Math.Round(S.A, U.rL * 2)
            S.bx = Math.Round(S.bx, U.rL * 2)
            S.by = Math.Round(S.by, U.rL * 2)
            S.r = Math.Round(S.r, U.rL)
        End If
    End Sub

    ''' <summary>
    ''' E is scaled by U.E, strengths by U.fc, TH by U.Dx, and unit weight g by force over length
    ''' cubed; rounding is applied only when DoROund is True.
    ''' </summary>
    Public Sub ModifyUnits_STRMaterial(ByRef M As MOD_Materials.StructuralMaterial, ByRef U As ModMain.UnitConversion, ByRef DoROund As Boolean)
        M.E *= U.E
        M.Fc *= U.fc
        ' A material with no Ft array gets one-element Ft, Fut, Fta and TH arrays, with Ft(0)
        ' copied from Fb before Fb is converted, so the loop below converts that copy exactly
        ' once.
        If M.Ft Is Nothing Then
            ReDim M.Ft(0)
            ReDim M.Fut(0)
            ReDim M.Fta(0)
            ReDim M.TH(0)
            M.Ft(0) = M.Fb
        End If
        M.Fb *= U.fc
        ' Fut and TH are indexed with Ft's upper bound, so they need at least as many entries as
        ' Ft.
        For i = 0 To M.Ft.GetUpperBound(0)
            M.Ft(i) *= U.fc
            M.Fut(i) *= U.fc
            M.TH(i) *= U.Dx
        Next
        M.Fv *= U.fc
        M.g *= U.F / U.L ^ 3

        If DoROund = True Then
            M.E = Math.Round(M.E, U.rE)
            M.Fb = Math.Round(M.Fb, U.rfc)
            M.Fc = Math.Round(M.Fc, U.rfc)
            For i = 0 To M.Ft.GetUpperBound(0)
                M.Ft(i) = Math.Round(M.Ft(i), U.rfc)
                M.Fut(i) = Math.Round(M.Fut(i), U.rfc)
                M.TH(i) = Math.Round(M.TH(i), U.rfc)
            Next
            M.Fv = Math.Round(M.Fv, U.rfc)
            M.g = Math.Round(M.g, U.rg)
        End If
    End Sub
#End Region

#Region "Global Functions"

#Region "Draw Buildings"
    ''' <summary>
    ''' Orders the buildings by descending Y0 before drawing, so that buildings with smaller Y0 are
    ''' drawn last and paint over the others. With ShowALL, each building active at stage MyN is
    ''' drawn in full. Otherwise only buildings whose plan outline is crossed by the section line
    ''' through (Xwall, Ysection) at THETAdeg are drawn, as a cut at that rotated section. An
    ''' exception in one building is caught so the remaining buildings still draw.
    ''' </summary>
    Public Sub Draw_Buildings2D(ByRef MyN As Integer, ByRef g As Graphics, ByRef B As List(Of Building), ByRef MyG As GraphSetting,
                                   ByRef Xo As Integer, ByRef Zo As Integer, ByRef MyI As ProjectInformation,
                                   ByRef Ysection As Double, ByRef ShowALL As Boolean,
                                   ByRef Viewwidth As Double, ByRef Xwall As Double, ByRef THETAdeg As Double)
        Dim i, j, Temp As Integer
        Dim i1 As Integer = B.Count - 1
        If i1 >= 0 Then
            Dim P(i1) As Integer
            For i = 0 To i1
                P(i) = i
            Next
            If i1 > 0 Then
                ' Swap-based sort of the index array P only; the list B itself is never reordered.
                For i = 0 To i1 - 1
                    For j = i + 1 To i1
                        If B(P(i)).Y0 < B(P(j)).Y0 Then
                            Temp = P(i)
                            P(i) = P(j)
                            P(j) = Temp
                        End If
                    Next
                Next
            End If
            If ShowALL = True Then
                For i = 0 To i1
                    Try
                        If B(P(i)).IsActive(MyN) Then
                            B(P(i)).Draw2D(MyN, g, MyG, Xo, Zo, 0, 0, MyI, RAD(THETAdeg))
                        Else
                        End If
                    Catch ex As Exception

                    End Try
                Next
            Else
                For i = 0 To i1
                    Try
                        Dim Pn As List(Of DeepExLink.Vertex) = B(P(i)).GeneratePerimeterNodes(False)
                        ' Repeats the first vertex so the closing edge of the outline is included
                        ' in the intersection test.
                        Pn.Add(Pn(0).Clone)

                        Dim xa, ya, xb, yb As Double
                        ' The section line reaches 1000 units to each side of (Xwall, Ysection),
                        ' so an outline lying entirely farther away is not drawn.
                        Dim Dist As Double = 1000
                        Dim THETArad As Double = RAD(THETAdeg)
                        xa = Xwall + Dist * Math.Cos(THETArad)
                        ya = Ysection + Dist * Math.Sin(THETArad)
                        xb = Xwall - Dist * Math.Cos(THETArad)
                        yb = Ysection - Dist * Math.Sin(THETArad)
                        Dim xInt, yInt As Double
                        If Path_Segment_Intersect(Pn, xa, ya, xb, yb, xInt, yInt) = True Then
                            B(P(i)).Draw2D_AtRotatedSection(MyN, g, MyG, Xo, Zo, Ysection, Temp, MyI, Xwall, Ysection, THETAdeg, Viewwidth)
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If
    End Sub
#End Region 'Draw Buildings

#Region "Calculate Weight"
    ''' <summary>
    ''' Weight = plan length × height × density × thickness × unopened fraction. Example: L = 10, H
    ''' = 3, DENS = 25, T = 0.2 and 20% open give 10*3*25*0.2*0.8 = 120. An inactive wall returns 0.
    ''' </summary>
    Public Function CALC_BuildingWallWeight(ByRef MyN As Integer, ByRef W As BuildingWall, ByRef IsActive As Boolean) As Double
        If IsActive = False Then Return 0
        Dim A, L As Double
        L = Math.Sqrt((W.xb1 - W.xb2) ^ 2 + (W.yb1 - W.yb2) ^ 2)
        A = L * W.H
        Return A * W.DENS * W.T * (1 - W.PERcentOpen / 100)
    End Function
    ''' <summary>
    ''' Weight = 3D length between the end points × section area × material unit weight; 0 when
    ''' inactive.
    ''' </summary>
    Public Function CALC_BuildingBeamWeight(ByRef MyN As Integer, ByRef B As BuildingBeam, ByRef IsActive As Boolean) As Double
        If IsActive = False Then Return 0
        Dim L As Double
        L = Math.Sqrt((B.X1 - B.X2) ^ 2 + (B.Y1 - B.Y2) ^ 2 + (B.Z1 - B.Z2) ^ 2)
        Return L * B.SEC.A * B.MAT.g
    End Function
    ''' <summary>
    ''' Same length × area × unit weight rule as beams, using the column's bottom and top points.
    ''' </summary>
    Public Function CALC_BuildingColumnWeight(ByRef MyN As Integer, ByRef C As BuildingColumn, ByRef IsActive As Boolean)
        If IsActive = False Then Return 0
        Dim L As Double
        L = Math.Sqrt((C.Xb - C.Xt) ^ 2 + (C.Yb - C.Yt) ^ 2 + (C.Zb - C.Zt) ^ 2)

        Return L * C.SEC.A * C.MAT.g
    End Function
    ''' <summary>
    ''' Multiplies the floor's plan polygon area by the stage's dead and live loads, hands both
    ''' parts back through WDL and WLL, and returns their sum. The stage index is capped at the last
    ''' entry of DL, so stage 5 with three DL entries uses index 2; LL needs at least as many
    ''' entries as DL.
    ''' </summary>
    Public Function CALC_BuildingFloorWeight(ByRef MyN1 As Integer, ByRef F As Floor, ByRef WDL As Double, ByRef WLL As Double, ByRef IsActive As Boolean) As Double
        If IsActive = False Then Return 0
        Dim A As Double
        Dim i As Integer
        A = Region_Area(F.X, F.Y, True)
        i = Math.Min(MyN1, F.DL.GetUpperBound(0))
        WDL = A * F.DL(i)
        WLL = A * F.LL(i)
        Return WDL + WLL
    End Function
#End Region 'Calculate Weight

#Region "Intersection"
    ''' <summary>
    ''' Builds a 2000-unit line through the first-stage wall point of the design section along
    ''' AngleFromY. If the building outline crosses it, the crossing points are moved into
    ''' section-local coordinates, and the building counts only if their X span overlaps
    ''' ProjectInfo.Left to Right.
    ''' </summary>
    Public Function BuildingIntersectsDS(ByRef BL As Building, ByRef DS As DesignSection) As Boolean
        Dim Xo(1) As Double, Yo(1) As Double
        With DS.Staging(0).MyWall
            Xo(0) = .X - 1000 * Math.Cos(RAD(DS.AngleFromY))
            Xo(1) = .X + 1000 * Math.Cos(RAD(DS.AngleFromY))
            Yo(0) = .Y - 1000 * Math.Sin(RAD(DS.AngleFromY))
            Yo(1) = .Y + 1000 * Math.Sin(RAD(DS.AngleFromY))
        End With
        Dim Pn As List(Of DeepExLink.Vertex) = BL.GeneratePerimeterNodes(False)
        Pn.Add(Pn(0).Clone)
        Dim nXo As Double()
        Dim nYo As Double()
        If Path_Segment_Intersect_List(Pn, Xo(0), Yo(0), Xo(1), Yo(1), nXo, nYo) = True Then
            TransformCoordinatesXref(nXo, nYo, DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY, False)

            Dim xMax0 As Double = Array_FindMax(nXo)
            Dim xMin0 As Double = Array_FindMin(nXo)
            If xMin0 > DS.ProjectInfo.Right Then Return False
            If xMax0 < DS.ProjectInfo.Left Then Return False
            Return True
        Else
            ' With no crossing, the building counts only when its origin (X0, Y0) lies inside a
            ' zone around the wall point that is 15 wide, or 5 when UnitSystem is above 1.
            Dim Threshold As Double = 15
            If DS.ProjectInfo.UnitSystem > 1 Then Threshold = 5
            If PointIsWithinZone(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY,
                                 Threshold, Threshold, BL.X0, BL.Y0) = False Then Return False
            Return True
        End If
    End Function
#End Region 'Intersection

#Region "With FEM3D"
    ''' <summary>
    ''' Vertical stress at (x, y, z) from one building at stage MyN1. The stage is clamped to the
    ''' range of IsActive, so later stages reuse the last flag. The F_LP value of the first soil
    ''' entry is passed on to each stress routine.
    ''' </summary>
    Public Function CalculateSZ3D(ByRef MyN1 As Integer, ByRef B As Building, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double,
                                  ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As Double
        Dim MyN As Integer
        MyN = Math.Max(0, Math.Min(MyN1, B.IsActive.GetUpperBound(0)))

        If B.IsActive(MyN) = False Then Return 0
        Dim x4 As Double = tempUserCode.S(0).F_LP
        Dim F As Footing
        Dim Sz As Double
        Sz = 0
        If B.UseBaseSlab = False Then
            ' Without a base slab, adds the contribution of every footing in Foot, active or not;
            ' any active check is left to Footing_Sz3D.
            For Each F In B.Foot
                Sz += Footing_Sz3D(F, MyN, x, y, z, v, 0.0#, P3, x4)
            Next
        Else
            If Not B.BaseArea Is Nothing Then
                Try
                    ' The surcharge routine works on arrays, so the single point goes in as
                    ' one-element arrays. A fixed value of 0.25 is used in place of v, and an
                    ' exception leaves this contribution at 0.
                    Dim Sz1(0), x1(0), y1(0), z1(0), v1(0) As Double
                    x1(0) = x
                    y1(0) = y
                    z1(0) = z
                    v1(0) = 0.25
                    CALC_UniformAreaSurchargeQz(MyN, Sz1, x1, y1, z1, v1, B.BaseArea, 0.25, 5.0#, x4)

                    Sz += Sz1(0)
                Catch ex As Exception
                End Try
            End If
        End If


        Return Sz
    End Function
    ''' <summary>
    ''' Vertical stress at (x, y, z) from the footings (or base slabs) of every building in BL,
    ''' each by CalculateSZ3D with the stage and load factor it applies. Returns 0 when BL is
    ''' Nothing.
    ''' </summary>
    Public Function Calculate_SZ_BuildingFootings_AtPoint(ByRef MyN As Integer, ByRef BL As List(Of Building), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double,
                                                          ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep) As Double
        Dim Sz As Double = 0
        If BL Is Nothing Then Return 0
        For Each B As Building In BL
            Sz += CalculateSZ3D(MyN, B, x, y, z, v, tempUserCode, P3)
        Next
        Return Sz
    End Function
#End Region

#Region "Search unknown number of footings"
    ''' <summary>
    ''' Sets the Y range [y1, y2] of the 3D search from L3D_Type. Type 0 uses the wall band Y ± S/2.
    ''' Type 1 uses the envelope of the active footings in F1, falling back to the wall band. Type 2
    ''' uses Y ± half the largest S among the wall and the active supports. Type 3 uses the stored
    ''' offsets, in sorted order. Any other type leaves both temporary limits at 0.
    ''' </summary>
    Public Sub Find_Ylimits_BuildingFootings(ByRef MyN As Integer, ByRef MyW As WallInstance, ByRef SP As List(Of Support), ByRef F1(,) As Footing,
                                             ByRef y1 As Double, ByRef y2 As Double, ByRef SL As SlopeSearch, ByRef ExaminePreviousLimits As Boolean)
        Dim tempY1 As Double
        Dim tempY2 As Double
        Dim i, j, n1, n2, n As Integer
        Dim maxB As Double
        Dim TEMPisActive As Boolean = False
        If SL.L3D_Type = 0 Then
            tempY1 = MyW.Y - MyW.S / 2
            tempY2 = MyW.Y + MyW.S / 2
        ElseIf SL.L3D_Type = 1 Then
            tempY1 = MyW.Y
            tempY2 = MyW.Y
            Try
                n1 = F1.GetUpperBound(0)
                n2 = F1.GetUpperBound(1)

                ' The envelope starts at the wall's own Y, so the result always contains MyW.Y
                ' even when every footing lies to one side.
                For i = 0 To n1
                    For j = 0 To n2
                        If F1(i, j).IsActive(MyN) = True Then
                            tempY1 = Math.Min(tempY1, F1(i, j).y - F1(i, j).By / 2)
                            tempY2 = Math.Max(tempY2, F1(i, j).y + F1(i, j).By / 2)
                            TEMPisActive = True
                        End If


                    Next
                Next
                If TEMPisActive = False Then
                    tempY1 = MyW.Y - MyW.S / 2
                    tempY2 = MyW.Y + MyW.S / 2
                    GoTo Finished_Search_Footings
                End If
            Catch ex As Exception
                tempY1 = MyW.Y - MyW.S / 2
                tempY2 = MyW.Y + MyW.S / 2
            End Try
        ElseIf SL.L3D_Type = 2 Then
            maxB = MyW.S
            tempY1 = MyW.Y - MyW.S / 2
            tempY2 = MyW.Y + MyW.S / 2
            Try 'to search both exterior and interior footings
                n = SP.Count - 1
                ' An empty support list is sent to the Catch, which keeps the wall band alone.
                ' Example: Y = 10, S = 4 and one active support with S = 6 give 7 to 13.
                If n < 0 Then Throw New Exception
                For i = 0 To n
                    If SP(i).IsActive(MyN) = True Then
                        maxB = Math.Max(maxB, SP(i).S)
                        TEMPisActive = True
                    End If

                Next

                tempY1 = MyW.Y - maxB / 2
                tempY2 = MyW.Y + maxB / 2
            Catch ex As Exception 'just examine exterior footing
                tempY1 = MyW.Y - MyW.S / 2
                tempY2 = MyW.Y + MyW.S / 2

            End Try
        ElseIf SL.L3D_Type = 3 Then
            tempY1 = MyW.Y + Math.Min(SL.L3D_Ymin, SL.L3D_Yplus)
            tempY2 = MyW.Y + Math.Max(SL.L3D_Yplus, SL.L3D_Ymin)
        Else

        End If

Finished_Search_Footings:
        ' With ExaminePreviousLimits the new range only widens the one passed in; previous limits
        ' of 5 to 12 combined with 7 to 13 give 5 to 13.
        If ExaminePreviousLimits = False Then
            y1 = tempY1
            y2 = tempY2
        Else
            y1 = Math.Min(y1, tempY1)
            y2 = Math.Max(y2, tempY2)
        End If
    End Sub

#End Region 'Search unknown number of footings

#End Region 'Global Functions

End Module
End Namespace
