' Generates a rectangular building model on a grid of nXcol by nYcol column lines: a footing at
' every grid node, a column per node and level, a slab panel per bay and level, optional grade and
' floor beams, basement, exterior and interior walls, and then rotation and piles. Each stage
' fills one of the shared arrays Foot, Columns, Floors, Beams and Walls, and later stages read the
' earlier ones, so floors must exist before beams and beams before walls. Members refer to each
' other by grid indices (i, j, k) and array positions rather than by reference. Floors store the
' links back through HasBeam, BeamIndex, HasWall and WallIndex.
Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class Building

        ''' <summary>
        ''' nST is the last stage index: every per-stage loop runs 0 To nST, so there are nST + 1
        ''' stages. The HasExteriorWalls and HasInteriorWalls parameters only set nExtSup and
        ''' nIntSup for beam sizing. Wall generation further down reads the building's own members
        ''' through Me. MyI is read only for its UnitSystem when the grade-beam density is chosen.
        ''' </summary>
        Public Sub Create_RectBuilding(HasBeams As Boolean, HasGradeBeams As Boolean, HasExteriorWalls As Boolean, HasInteriorWalls As Boolean, _
                                     ByRef nST As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim BasementStorey As Double, FloorStorey As Double
            Dim nExtSup As Integer, nIntSup As Integer
            Dim FootIsActual As Boolean = True
            Dim i As Integer, j As Integer, k As Integer, ss As Integer, n As Integer, myEx As Integer, p As Integer
            Dim DXf As Double, DYf As Double
            Dim nFLEVs As Integer
            Dim BEL As Double, FEL As Double, FBASE As Double
            Dim FloorOnFooting As Boolean
            Dim FloorLL() As Double, FloorDL() As Double
            Dim nXel As Integer, nyel As Integer
            Dim ELEV() As Double, TFLOOR() As Double
            Dim Bfloor As Double
            Dim LastBeamIndex As Integer

            ' nXcol column lines enclose nXcol - 1 bays. For example, nXcol = 4 gives nXel = 3
            ' bays, with footings and columns at indices 0..3 and floor panels at indices 0..2.
            nXel = nXcol - 1
            nyel = nYcol - 1
            nFLEVs = nXel * nyel

            'ELEVATIONS: FOOTING BOTTOM, BASEMENT FLOOR AND FIRST FLOOR
            BEL = System.Math.Round(GradeEL - Hb - FootT, 5)
            ' The basement floor level is the bottom of the excavation (depth Hb) raised by the
            ' base-slab thickness. With GradeEL = 0, Hb = 6 and FloorTBase = 0.5, FBASE = -5.5,
            ' and the footing bottom BEL = 0 - 6 - FootT.
            FBASE = System.Math.Round(GradeEL - Hb + FloorTBase, 5)
            ' The capping keeps the basement floor from sitting above grade when FloorTBase is
            ' larger than Hb. For example, Hb = 0.2 and FloorTBase = 0.5 would give +0.3, which is
            ' clamped to GradeEL.
            FBASE = System.Math.Min(FBASE, GradeEL)
            FEL = GradeEL
            FEL = System.Math.Round(FEL, 5)
            ' Basement columns span evenly from FBASE up to grade. Continuing the example with
            ' FBASE = -5.5 and nBasement = 2, each basement storey is (0 - (-5.5)) / 2 = 2.75.
            If nBasement > 0 Then
                BasementStorey = (FEL - FBASE) / nBasement
            Else
                ' With no basement the footing bottom is measured down from grade instead: FEL =
                ' 0, FootT = 1 and FloorTBase = 0.5 give BEL = -1.5. BasementStorey stays 0 in
                ' this branch, but no basement loop uses it.
                BEL = FEL - FootT - FloorTBase
            End If
            ' Both branches reach this line, so the value from the no-basement branch is rounded
            ' to five decimals like the others.
            BEL = System.Math.Round(BEL, 5)
            ' When nFloors is 0, FloorStorey stays 0. The aerial column loop is then skipped, and
            ' the floor-elevation loops below give every above-grade level FEL.
            If nFloors > 0 Then FloorStorey = H / nFloors

            ' Preserve keeps any existing stage flags and grows or shrinks the building's IsActive
            ' array to nST + 1 entries. The loop then marks every stage active.
            ReDim Preserve IsActive(0 To nST)
            For i = 0 To nST
                IsActive(i) = True
            Next i

            '************************************FOOTINGS ****************************************************
            ReDim Foot(0 To nXel, 0 To nyel)

            'DEFINE FOOTING PARAMETERS
            DXf = Xwidth / nXel
            ' The grid runs from (X0, Y0) towards negative X and positive Y. With Xwidth = 12 and
            ' nXel = 3, DXf = 4, so the footing lines sit at X0, X0 - 4, X0 - 8 and X0 - 12.
            DYf = Ywidth / nyel

            n = -1

            'BUILD THE FOOTINGS SET 0 TO BOTTOM LEVEL

            For i = 0 To nXel
                For j = 0 To nyel
                    ' One footing is created per grid node, (nXel + 1) * (nyel + 1) in all. Each
                    ' replaces any footing left in the freshly redimensioned Foot array.
                    Foot(i, j) = New MOD_Footings.Footing(True)
                    ' RedimStages must run before the per-stage arrays z and IsActive are written
                    ' in the stage loop below.
                    Foot(i, j).RedimStages(nST, True)
                    Foot(i, j).IsSurface = False
                    Foot(i, j).Shape = 0          'RECTANGULAR
                    Foot(i, j).Name = "Foot i= " & i & ", j=" & j

                    'DEFINE FOOTING GRID POSITION
                    Foot(i, j).x = X0 - DXf * i
                    ' Footings, columns, floor corners and beam ends all use this same sign
                    ' convention, X0 - step * i and Y0 + step * j. This keeps their coordinates
                    ' matching without any lookup.
                    Foot(i, j).y = Y0 + DYf * j

                    'DEFINE FOOTING PROPERTIES
                    Foot(i, j).Bx = FootBx
                    Foot(i, j).By = FootBy
                    Foot(i, j).T = FootT

                    ' Dx and Dy are a tenth of the footing sides: FootBx = 2 gives Dx = 0.2.
                    Foot(i, j).Dx = FootBx / 10
                    Foot(i, j).Dy = FootBy / 10

                    Foot(i, j).Dyw = 1 'm
                    Foot(i, j).nMin = 2

                    For ss = 0 To nST
                        ' In every stage, every footing bottom is set to the same elevation BEL.
                        ' Grade beams later take their height from z(0) of these footings.
                        Foot(i, j).z(ss) = BEL
                        Foot(i, j).IsActive(ss) = True
                    Next ss

                Next j

            Next i


            '*******************************************COLUMNS ******************************************************

            ReDim Columns(0 To nXel, 0 To nyel, 0 To nFloors + nBasement - 1)

            n = -1

            ' The Columns array stacks the levels with basement levels first (k = 0..nBasement -
            ' 1) and above-grade levels after them. As a result, one k index runs continuously
            ' from the lowest storey to the top.
            If nBasement > 0 Then

                'CREATE SUBTERRANEAN FLOOR (SET 1)
                For k = 0 To nBasement - 1
                    For i = 0 To nXel
                        For j = 0 To nyel

                            n = n + 1

                            Columns(i, j, k) = New MOD_Buildings.BuildingColumn
                            Columns(i, j, k).Redim_ForStages(nST)

                            'Column section
                            Columns(i, j, k).SEC = ColSec
                            Columns(i, j, k).Name = "COL Bas: i= " & i & ", j= " & j & " Lev= " & k

                            'Column elevation (top and bottom)
                            Columns(i, j, k).Xb = X0 - i * DXf
                            Columns(i, j, k).Yb = Y0 + j * DYf
                            ' Basement column k spans FBASE + k * BasementStorey to FBASE + (k +
                            ' 1) * BasementStorey. With FBASE = -5.5 and 2.75 per storey, level 0
                            ' spans -5.5 to -2.75 and level 1 spans -2.75 to 0, so the top
                            ' basement column ends at grade.
                            Columns(i, j, k).Zb = System.Math.Round(FBASE + k * BasementStorey, 5)

                            Columns(i, j, k).Xt = X0 - i * DXf
                            Columns(i, j, k).Yt = Y0 + j * DYf
                            Columns(i, j, k).Zt = System.Math.Round(FBASE + (k + 1) * BasementStorey, 5)

                            'MATERIAL
                            Columns(i, j, k).MAT.g = ColDENS

                        Next

                    Next

                Next
            End If

            ' Above-grade levels continue the k index from nBasement, and k - nBasement counts the
            ' storeys above FEL. With nBasement = 2, H = 10.5 and nFloors = 3, level k = 2 spans 0
            ' to 3.5 and k = 4 spans 7 to 10.5.
            If nFloors > 0 Then

                'CREATE AERIAL FLOORS (SET 2)
                For k = (0 + nBasement) To (nFloors + nBasement - 1)
                    For i = 0 To nXel
                        For j = 0 To nyel

                            n = n + 1

                            Columns(i, j, k) = New MOD_Buildings.BuildingColumn
                            Columns(i, j, k).Redim_ForStages(nST)

                            'Column section
                            Columns(i, j, k).SEC = ColSec

                            Columns(i, j, k).Name = "COL Sup: i= " & i & ", j= " & j & " Lev= " & k
                            'Column elevation (top and bottom)

                            Columns(i, j, k).Xb = X0 - i * DXf
                            Columns(i, j, k).Yb = Y0 + j * DYf
                            ' Zb is computed without Math.Round while Zt is rounded to five
                            ' decimals.
                            Columns(i, j, k).Zb = FEL + (k - nBasement) * FloorStorey

                            Columns(i, j, k).Xt = X0 - i * DXf
                            Columns(i, j, k).Yt = Y0 + j * DYf
                            Columns(i, j, k).Zt = System.Math.Round(FEL + (k + 1 - nBasement) * FloorStorey, 5)

                            'MATERIAL
                            Columns(i, j, k).MAT.g = ColDENS

                        Next

                    Next

                Next
            End If

            ' This is the product of the three upper bounds of Columns. When nFloors + nBasement
            ' is 0, the level bound is -1, so with one or more bays each way the product is
            ' negative and the sub exits below before building floors, beams, walls, rotation or
            ' piles.
            myEx = Columns.GetUpperBound(0) * Columns.GetUpperBound(1) * Columns.GetUpperBound(2)

            If myEx >= 0 Then
                n = -1
                For i = 0 To nXel
                    For j = 0 To nyel
                        'BOTTOM LEVEL
                        Columns(i, j, 0).Bot_ColIndexI = i
                        Columns(i, j, 0).Bot_ColIndexJ = j
                        Columns(i, j, 0).Bot_ColIndexK = -1
                        Columns(i, j, 0).Top_ColIndexI = i
                        Columns(i, j, 0).Top_ColIndexJ = j
                        ' A single-level building has no column above level 0, so its top link is
                        ' -1 and IsSupportingCol is False for every stage.
                        If (nFloors + nBasement) > 1 Then
                            Columns(i, j, 0).Top_ColIndexK = 1
                        Else
                            Columns(i, j, 0).Top_ColIndexK = -1
                        End If

                        For ss = 0 To nST
                            Columns(i, j, 0).IsSupportedOnFooting(ss) = True

                            If (nFloors + nBasement) > 1 Then
                                Columns(i, j, 0).IsSupportingCol(ss) = True
                            Else
                                Columns(i, j, 0).IsSupportingCol(ss) = False
                            End If
                            ' A failure here is shown in a message box, and the stage loop carries
                            ' on with the remaining flags.
                            Try
                                Columns(i, j, 0).IsSupportedOnCol(ss) = False
                            Catch ex As Exception
                                MsgBox(ex.ToString, , MyProgName & ": ERROR Creating Building On Supported Columns")
                            End Try
                            Columns(i, j, 0).IsActive(ss) = True

                        Next ss
                    Next j
                Next i
                If (nFloors + nBasement) > 1 Then

                    ' Levels 1 and up rest on the column directly below at the same (i, j), so the
                    ' bottom link is always k - 1.
                    For k = 1 To nFloors + nBasement - 1
                        For i = 0 To nXel
                            For j = 0 To nyel
                                n = n + 1
                                Columns(i, j, k).Top_ColIndexI = i
                                Columns(i, j, k).Bot_ColIndexI = i
                                Columns(i, j, k).Top_ColIndexJ = j
                                Columns(i, j, k).Bot_ColIndexJ = j
                                ' Only the topmost level, nFloors + nBasement - 1, gets -1 as its
                                ' top link. Every lower level points at k + 1.
                                If k < (nFloors + nBasement - 1) Then
                                    Columns(i, j, k).Top_ColIndexK = k + 1
                                Else
                                    Columns(i, j, k).Top_ColIndexK = -1
                                End If
                                Columns(i, j, k).Bot_ColIndexK = k - 1
                                '*********************
                                For ss = 0 To nST
                                    Columns(i, j, k).IsSupportedOnFooting(ss) = False
                                    Columns(i, j, k).IsSupportedOnCol(ss) = True
                                    Columns(i, j, k).IsSupportingCol(ss) = True

                                    ' The topmost column overrides the True set just above,
                                    ' because nothing rests on it.
                                    If k = (nBasement + nFloors - 1) Then
                                        Columns(i, j, k).IsSupportingCol(ss) = False
                                    End If

                                    Columns(i, j, k).IsActive(ss) = True
                                Next ss

                            Next j
                        Next i
                    Next k

                End If


                '******************************************************************************************************************
            Else
                ' Reached only when the upper-bound product is negative. Nothing after this point
                ' runs, including the rotation by THETA and the pile setup.
                Exit Sub

            End If

            'FLOORS
            'THE FLOORS ARE TAKEN AS SLABS SUPPORTED ON THE COLUMNS AT THEIR FOUR CORNERS,
            'WITH A DEAD LOAD AND A LIVE LOAD FOR EACH LEVEL.

            '.....dimension the arrays
            k = nFloors + nBasement
            i = nXel - 1
            j = nyel
            n = nXel * nyel * k - 1
            ' There is one panel per bay in each direction, and the levels run 0 to nFloors +
            ' nBasement. That is one level more than the columns have, because the top level is
            ' the roof slab on the last columns. For example, nXcol = 4, nYcol = 3 and five column
            ' levels give 3 x 2 panels on levels 0..5.
            ReDim Floors(0 To nXel - 1, 0 To nyel - 1, 0 To k)
            ' ELEV, TFLOOR, FloorLL and FloorDL hold one entry per slab level, and the panel loop
            ' below reads them by k.
            ReDim ELEV(0 To k)
            ReDim TFLOOR(0 To k)
            ReDim FloorLL(0 To k)
            ReDim FloorDL(0 To k)


            ' With nBasement = 2 and nFloors = 3, ELEV becomes -5.5, -2.75, then 0, 3.5, 7 and
            ' 10.5. Each entry matches the bottom of the column at that level, or the top of the
            ' last column for the roof.
            If nBasement > 0 Then
                ELEV(0) = FBASE
                n = -1
                If nBasement > 0 Then
                    For i = 0 To nBasement - 1
                        n = n + 1
                        ' n and i advance together in this loop, so the basement entries fill
                        ' indices 0..nBasement - 1 with FloorTB, LLB and DLB.
                        ELEV(i) = System.Math.Round(ELEV(0) + i * BasementStorey, 5)
                        TFLOOR(i) = FloorTB
                        FloorLL(n) = LLB
                        FloorDL(n) = DLB
                    Next
                End If
                ' This loop runs nFloors + 1 times because it also writes the roof level: the last
                ' pass sets ELEV(nBasement + nFloors) = FEL + nFloors * FloorStorey.
                If nFloors >= 0 Then
                    For i = 0 To nFloors
                        n = n + 1
                        ELEV(n) = System.Math.Round(FEL + i * FloorStorey, 5)
                        TFLOOR(n) = FloorT
                        FloorLL(n) = LL
                        FloorDL(n) = DL
                    Next
                End If
                ' Level 0 always takes the base-slab thickness, which replaces the FloorTB just
                ' written for the lowest basement.
                TFLOOR(0) = FloorTBase

            Else
                ' The first pass of the loop below overwrites ELEV(0) with FEL, so without a
                ' basement the lowest slab is at grade. TFLOOR(0) is then reset to FloorTBase.
                ELEV(0) = FBASE
                n = -1
                If nFloors >= 0 Then
                    For i = 0 To nFloors
                        n = n + 1
                        ELEV(n) = System.Math.Round(FEL + i * FloorStorey, 5)
                        TFLOOR(n) = FloorT
                        FloorLL(n) = LL
                        FloorDL(n) = DL
                    Next
                End If
                TFLOOR(0) = FloorTBase
            End If

            'SET THE FLOOR PARAMETERS
            Bfloor = FloorTBase
            n = -1
            ' This loop creates every slab panel with its geometry, thickness and per-stage loads.
            ' The support data is attached in the next loop.
            For k = 0 To nFloors + nBasement
                For i = 0 To nXel - 1
                    For j = 0 To nyel - 1
                        Floors(i, j, k) = New MOD_Buildings.Floor
                        ' Each panel carries four corners and four edges, indexed 0..3.
                        Floors(i, j, k).Redim_ForStages(nST, 3)

                        ' The arrays are forced to exactly four entries whatever size
                        ' Redim_ForStages gave them, keeping any values they already hold.
                        ReDim Preserve Floors(i, j, k).X(3)
                        ReDim Preserve Floors(i, j, k).Y(3)
                        ReDim Preserve Floors(i, j, k).Sup_ColIndexI(3)
                        ReDim Preserve Floors(i, j, k).Sup_ColIndexJ(3)
                        ReDim Preserve Floors(i, j, k).Sup_ColIndexK(3)
                        Floors(i, j, k).name = "Floor Lev= " & k & ", i= " & i & " j= " & j
                        'SET CORNERS AND ELEVATIONS OF FLOORS
                        Floors(i, j, k).X(0) = X0 - i * DXf
                        Floors(i, j, k).X(1) = X0 - (i + 1) * DXf
                        Floors(i, j, k).X(2) = Floors(i, j, k).X(1)
                        Floors(i, j, k).X(3) = Floors(i, j, k).X(0)

                        Floors(i, j, k).Y(0) = Y0 + j * DYf
                        Floors(i, j, k).Y(1) = Floors(i, j, k).Y(0)
                        Floors(i, j, k).Y(2) = Y0 + (j + 1) * DYf
                        Floors(i, j, k).Y(3) = Floors(i, j, k).Y(2)
                        ' A panel's Z is the slab level from ELEV. Floor beams and wall bases
                        ' later copy this value.
                        Floors(i, j, k).Z = ELEV(k)
                        Floors(i, j, k).T = TFLOOR(k)
                        'SET FLOOR LOADS
                        For ss = 0 To nST
                            Floors(i, j, k).IsActive(ss) = True
                            ' Loads are uniform per level and identical in every stage. Basement
                            ' levels use LLB and DLB, and the other levels use LL and DL.
                            Floors(i, j, k).LL(ss) = FloorLL(k)
                            Floors(i, j, k).DL(ss) = FloorDL(k)
                        Next ss
                    Next j
                Next i
            Next k

            'ESTABLISH SUPPORTS FOR EACH FLOOR AND THEIR INDICES
            'ONLY THE LOWEST LEVEL IS SUPPORTED ON THE FOOTINGS
            n = -1
            ' Support data is attached for every panel on levels 0..nBasement + nFloors, in the
            ' same order as the creation loop.
            For k = 0 To nBasement + nFloors
                For i = 0 To nXel - 1
                    For j = 0 To nyel - 1
                        n = n + 1
                        ' Only the lowest slab is taken as resting on the footings, and its
                        ' corners are marked as wall-supported in every stage. Every higher slab
                        ' rests on column corners.
                        If k = 0 Then
                            FloorOnFooting = True
                        Else
                            FloorOnFooting = False
                        End If

                        ReDim Preserve Floors(i, j, k).IsSupportedOnFooting(3)
                        ReDim Preserve Floors(i, j, k).Sup_ColIndexI(3)
                        ReDim Preserve Floors(i, j, k).Sup_ColIndexJ(3)
                        ReDim Preserve Floors(i, j, k).Sup_ColIndexK(3)

                        Floors(i, j, k).IsSupportedOnFooting(0) = FloorOnFooting
                        Floors(i, j, k).IsSupportedOnFooting(1) = FloorOnFooting
                        Floors(i, j, k).IsSupportedOnFooting(2) = FloorOnFooting
                        Floors(i, j, k).IsSupportedOnFooting(3) = FloorOnFooting

                        ' The corner column indices follow the corner numbering above, so corner c
                        ' of panel (i, j) sits on the column line at the same X and Y.
                        Floors(i, j, k).Sup_ColIndexI(0) = i
                        Floors(i, j, k).Sup_ColIndexI(1) = i + 1
                        Floors(i, j, k).Sup_ColIndexI(2) = i + 1
                        Floors(i, j, k).Sup_ColIndexI(3) = i

                        Floors(i, j, k).Sup_ColIndexJ(0) = j
                        Floors(i, j, k).Sup_ColIndexJ(1) = j
                        Floors(i, j, k).Sup_ColIndexJ(2) = j + 1
                        Floors(i, j, k).Sup_ColIndexJ(3) = j + 1

                        ' k - 1 is the column level just below the slab. For the ground slab this
                        ' gives -1, the same "no column" marker used in the column chain.
                        Floors(i, j, k).Sup_ColIndexK(0) = k - 1
                        Floors(i, j, k).Sup_ColIndexK(1) = k - 1
                        Floors(i, j, k).Sup_ColIndexK(2) = k - 1
                        Floors(i, j, k).Sup_ColIndexK(3) = k - 1

                        ' Level_N counts levels relative to grade. With nBasement = 2, level k = 0
                        ' is -2, k = 2 (at FEL) is 0, and the roof at k = 5 is 3.
                        Floors(i, j, k).Level_N = 0 - nBasement + k

                        For ss = 0 To nST
                            ' In each stage, each corner is supported either on a column or on a
                            ' wall, never both and never neither.
                            Floors(i, j, k).IsSupportedOnCol(0, ss) = Not FloorOnFooting
                            Floors(i, j, k).IsSupportedOnCol(1, ss) = Not FloorOnFooting
                            Floors(i, j, k).IsSupportedOnCol(2, ss) = Not FloorOnFooting
                            Floors(i, j, k).IsSupportedOnCol(3, ss) = Not FloorOnFooting
                            Floors(i, j, k).IsSupportedOnWall(0, ss) = FloorOnFooting
                            Floors(i, j, k).IsSupportedOnWall(1, ss) = FloorOnFooting
                            Floors(i, j, k).IsSupportedOnWall(2, ss) = FloorOnFooting
                            Floors(i, j, k).IsSupportedOnWall(3, ss) = FloorOnFooting
                        Next ss
                    Next j
                Next i
            Next k

            '*********************************************COUNT THE BEAMS OF ONE LEVEL***********************************************
            n = -1
            ' This count gives the beams on one level: nXel * (nyel + 1) along X plus (nXel + 1) *
            ' nyel along Y. For 3 x 2 bays that is 9 + 8 = 17 beams, so LastBeamIndex = 16.
            For i = 0 To nXel - 1
                For j = 0 To nyel
                    n = n + 1
                Next
            Next
            For i = 0 To nXel
                For j = 0 To nyel - 1
                    n = n + 1
                Next
            Next
            ' LastBeamIndex + 1 is the size of one level's block of beams. The grade and floor
            ' beam loops below produce exactly this many per level, in the same X-then-Y order.
            LastBeamIndex = n

            '*************************************************************GRADEBEAM(s)**************************************************************************
            If HasExteriorWalls Then nExtSup = 1
            If HasInteriorWalls Then nIntSup = 1

            Dim SPIAZZAMENTOx, SPIAZZAMENTOy As Double
            ' The offsets are zero here. At grade they leave every beam end exactly on its floor
            ' corner; the floor-beam loops set them again for every beam below.
            SPIAZZAMENTOx = 0.0R : SPIAZZAMENTOy = 0.0R

            ' Grade beams occupy indices 0..LastBeamIndex and sit on the level-0 panels. Any floor
            ' beams are appended after them.
            If HasGradeBeams Then

                ' Preserve keeps whatever Beams already held at these indices until each slot is
                ' replaced below.
                ReDim Preserve Beams(0 To LastBeamIndex)
                Try
                    ' n restarts so that the grade beams fill slots from 0 in the same order as
                    ' the counting loop.
                    n = -1
                    'GRADE BEAMS IN X DIRECTION
                    For i = 0 To nXel - 1
                        For j = 0 To nyel

                            n = n + 1
                            ' Beams on the outer lines j = 0 and j = nyel get a second argument of
                            ' 0 + nExtSup, and they fill only support slot 0 below. Interior beams
                            ' get 1 + nIntSup and fill slots 0 and 1.
                            If j = 0 Or j = nyel Then
                                Beams(n) = New MOD_Buildings.BuildingBeam
                                Beams(n).Redim_ForStages(nST, 0 + nExtSup)
                            Else
                                Beams(n) = New MOD_Buildings.BuildingBeam
                                Beams(n).Redim_ForStages(nST, 1 + nIntSup)
                            End If


                            'CONNECT THE OUTER NORTH AND SOUTH GRADE EDGE OF OUTER FLOORS
                            If j < nyel Then
                                ' For j < nyel, the beam lies along edge 0 of panel (i, j). The
                                ' last line j = nyel has no panel row of its own, so that branch
                                ' uses edge 2 (corners 3 to 2) of panel (i, nyel - 1).
                                Beams(n).X1 = Floors(i, j, 0).X(0) - SPIAZZAMENTOx
                                Beams(n).X2 = Floors(i, j, 0).X(1) + SPIAZZAMENTOx
                                Beams(n).Y1 = Floors(i, j, 0).Y(0)
                                Beams(n).Y2 = Floors(i, j, 0).Y(1)
                                'SET GRADE BEAMS AT MID THICKNESS OF THE FOOTING
                                Beams(n).Z1 = System.Math.Round(Foot(i, j).z(0) + Foot(i, j).T / 2, 5)
                                ' The grade beam sits at the footing bottom plus half its
                                ' thickness. With BEL = -7 and FootT = 1, both ends are at -6.5.
                                Beams(n).Z2 = Beams(n).Z1
                            Else
                                ' On line j = nyel, corners 3 and 2 of the last panel row give the
                                ' same X values as corners 0 and 1, but at Y0 + nyel * DYf.
                                Beams(n).X1 = Floors(i, nyel - 1, 0).X(3) - SPIAZZAMENTOx
                                Beams(n).X2 = Floors(i, nyel - 1, 0).X(2) + SPIAZZAMENTOx
                                Beams(n).Y1 = Floors(i, nyel - 1, 0).Y(3)
                                Beams(n).Y2 = Floors(i, nyel - 1, 0).Y(2)
                                'SET GRADE BEAMS AT MID THICKNESS OF THE FOOTING
                                Beams(n).Z1 = System.Math.Round(Foot(i, j).z(0) + Foot(i, j).T / 2, 5)
                                Beams(n).Z2 = Beams(n).Z1
                            End If
                            Beams(n).SEC = GradeBeam
                            'MATERIAL
                            Select Case MyI.UnitSystem
                                ' UnitSystem 1 takes the fixed density written here. Any other
                                ' unit system takes g from the first concrete of the 3-D project.
                                Case 1
                                    Beams(n).MAT.g = 0.15 'BEAM WEIGHT DENSITY
                                Case Else
                                    Beams(n).MAT.g = MOD_3D_Project.Project3D.Concrete(0).g ' CONCRETE BEAM WEIGHT DENSITY
                            End Select

                            ' Grade-beam end columns use K = -1, the same marker as a
                            ' footing-level bottom. The ends are at grid nodes (i, j) and (i + 1,
                            ' j).
                            Beams(n).IsSupportedOnFooting = True
                            'INDICES OF THE COLUMNS AT THE BEAM ENDS
                            Beams(n).Sup_ColIndex1I = i
                            Beams(n).Sup_ColIndex1J = j
                            Beams(n).Sup_ColIndex1K = -1
                            Beams(n).Sup_ColIndex2I = i + 1
                            Beams(n).Sup_ColIndex2J = j
                            Beams(n).Sup_ColIndex2K = -1

                            'FLOORS SUPPORTED BY THE BEAM
                            If j = 0 Then

                                ' An outer beam on j = 0 carries edge 0 of panel (i, 0) in every
                                ' stage. SupType(0) is rewritten with the same value on each pass.
                                For ss = 0 To nST
                                    Beams(n).SupType(0) = 0
                                    Beams(n).SupFL_I(0, ss) = i
                                    Beams(n).SupFL_J(0, ss) = j
                                    Beams(n).SupFL_K(0, ss) = 0
                                    Beams(n).SupIndex(0, ss) = 0

                                    p = 0
                                    ' This writes the back-link: the panel records, per stage,
                                    ' that this edge has a beam and stores the beam's index. Wall
                                    ' heights later use this link to subtract the beam depth.
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                Next ss

                            ElseIf j = nyel Then
                                ' An outer beam on j = nyel carries edge 2 of panel (i, nyel - 1),
                                ' the last row of panels.
                                For ss = 0 To nST
                                    Beams(n).SupType(0) = 0
                                    Beams(n).SupFL_I(0, ss) = i
                                    Beams(n).SupFL_J(0, ss) = j - 1
                                    Beams(n).SupFL_K(0, ss) = 0
                                    Beams(n).SupIndex(0, ss) = 2

                                    p = 0
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                Next ss
                            Else
                                'INTERNAL BEAM: SUPPORTS THE FLOORS ON BOTH SIDES
                                For ss = 0 To nST
                                    ' An interior line j carries edge 2 of panel (i, j - 1) in
                                    ' slot 0 and edge 0 of panel (i, j) in slot 1. Both panels
                                    ' therefore point to the same beam index.
                                    Beams(n).SupType(0) = 0
                                    Beams(n).SupFL_I(0, ss) = i
                                    Beams(n).SupFL_J(0, ss) = j - 1
                                    Beams(n).SupFL_K(0, ss) = 0
                                    Beams(n).SupIndex(0, ss) = 2

                                    p = 0
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n

                                    ' Slot 1 is filled only for interior beams, which is the case
                                    ' that receives the larger second argument in the
                                    ' Redim_ForStages call.
                                    Beams(n).SupType(1) = 0
                                    Beams(n).SupFL_I(1, ss) = i
                                    Beams(n).SupFL_J(1, ss) = j
                                    Beams(n).SupFL_K(1, ss) = 0
                                    Beams(n).SupIndex(1, ss) = 0

                                    p = 1
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                Next ss
                            End If
                        Next j
                    Next i

                    'GRADE BEAMS IN Y DIRECTION
                    For i = 0 To nXel
                        For j = 0 To nyel - 1

                            ' Y-direction beams follow straight on from the X-direction ones. For
                            ' 3 x 2 bays they take indices 9..16.
                            n = n + 1

                            'CONNECT THE OUTER WEST AND EAST GRADE EDGE OF OUTER FLOORS

                            If i = 0 Or i = nXel Then
                                ' Outer lines i = 0 and i = nXel are the edge beams. Every other i
                                ' is interior and carries two panels.
                                Beams(n) = New MOD_Buildings.BuildingBeam
                                Beams(n).Redim_ForStages(nST, 0 + nExtSup)
                            Else
                                Beams(n) = New MOD_Buildings.BuildingBeam
                                Beams(n).Redim_ForStages(nST, 1 + nIntSup)
                            End If


                            ' For i < nXel, the beam lies along edge 3 (corners 0 to 3) of panel
                            ' (i, j). Line i = nXel uses edge 1 (corners 1 to 2) of panel (nXel -
                            ' 1, j).
                            If i < nXel Then
                                Beams(n).X1 = Floors(i, j, 0).X(0)
                                Beams(n).X2 = Floors(i, j, 0).X(3)
                                Beams(n).Y1 = Floors(i, j, 0).Y(0) + SPIAZZAMENTOy
                                Beams(n).Y2 = Floors(i, j, 0).Y(3) - SPIAZZAMENTOy

                                'SET GRADE BEAMS AT MID THICKNESS OF THE FOOTING
                                Beams(n).Z1 = System.Math.Round(Foot(i, j).z(0) + Foot(i, j).T / 2, 5)
                                Beams(n).Z2 = Beams(n).Z1
                            Else
                                Beams(n).X1 = Floors(nXel - 1, j, 0).X(1)
                                Beams(n).X2 = Floors(nXel - 1, j, 0).X(2)
                                Beams(n).Y1 = Floors(nXel - 1, j, 0).Y(1) + SPIAZZAMENTOy
                                Beams(n).Y2 = Floors(nXel - 1, j, 0).Y(2) - SPIAZZAMENTOy
                                'SET GRADE BEAMS AT MID THICKNESS OF THE FOOTING
                                Beams(n).Z1 = System.Math.Round(Foot(i, j).z(0) + Foot(i, j).T / 2, 5)
                                ' Foot(nXel, j) exists because footings run to index nXel, so the
                                ' last line still reads its own footing level.
                                Beams(n).Z2 = Beams(n).Z1
                            End If
                            Beams(n).SEC = GradeBeam
                            'MATERIAL
                            Select Case MyI.UnitSystem
                                Case 1
                                    Beams(n).MAT.g = 0.15 'BEAM WEIGHT DENSITY
                                Case Else
                                    Beams(n).MAT.g = MOD_3D_Project.Project3D.Concrete(0).g ' CONCRETE BEAM WEIGHT DENSITY
                            End Select
                            Beams(n).IsSupportedOnFooting = True
                            'INDICES OF THE COLUMNS AT THE BEAM ENDS
                            Beams(n).Sup_ColIndex1I = i
                            Beams(n).Sup_ColIndex1J = j
                            Beams(n).Sup_ColIndex1K = -1
                            Beams(n).Sup_ColIndex2I = i
                            Beams(n).Sup_ColIndex2J = j + 1
                            Beams(n).Sup_ColIndex2K = -1

                            ' Line i = 0 carries edge 3 of panel (0, j).
                            If i = 0 Then
                                For ss = 0 To nST
                                    Beams(n).SupType(0) = 0
                                    Beams(n).SupFL_I(0, ss) = i
                                    Beams(n).SupFL_J(0, ss) = j
                                    Beams(n).SupFL_K(0, ss) = 0
                                    Beams(n).SupIndex(0, ss) = 3

                                    p = 0
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                Next ss
                            ElseIf i = nXel Then
                                ' Line i = nXel carries edge 1 of panel (nXel - 1, j).
                                For ss = 0 To nST
                                    Beams(n).SupType(0) = 0
                                    Beams(n).SupFL_I(0, ss) = i - 1
                                    Beams(n).SupFL_J(0, ss) = j
                                    Beams(n).SupFL_K(0, ss) = 0
                                    Beams(n).SupIndex(0, ss) = 1

                                    p = 0
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                Next ss
                            Else
                                'INTERNAL BEAM: SUPPORTS THE FLOORS ON BOTH SIDES
                                For ss = 0 To nST
                                    ' An interior line i carries edge 1 of panel (i - 1, j) in
                                    ' slot 0 and edge 3 of panel (i, j) in slot 1.
                                    Beams(n).SupType(0) = 0
                                    Beams(n).SupFL_I(0, ss) = i - 1
                                    Beams(n).SupFL_J(0, ss) = j
                                    Beams(n).SupFL_K(0, ss) = 0
                                    Beams(n).SupIndex(0, ss) = 1

                                    p = 0
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n

                                    Beams(n).SupType(1) = 0
                                    Beams(n).SupFL_I(1, ss) = i
                                    Beams(n).SupFL_J(1, ss) = j
                                    Beams(n).SupFL_K(1, ss) = 0
                                    Beams(n).SupIndex(1, ss) = 3

                                    p = 1
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                    Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                Next ss
                            End If
                        Next j
                    Next i

                Catch ex As Exception
                    ' An exception here ends all remaining grade-beam loops. It is reported by
                    ' message box, and execution continues.
                    MsgBox(ex.ToString, , MyProgName & ": Error Creating Grade Beams")
                End Try
                ' This leaves n at the last grade-beam index, LastBeamIndex. The floor-beam loop
                ' below continues numbering from n + 1, so floor beams append after the grade
                ' beams.
                n = Beams.GetUpperBound(0)

                'SET BEAM ACTIVE PARAMETER = TRUE
                For i = 0 To n
                    For ss = 0 To nST
                        Beams(i).IsActive(ss) = True
                    Next ss
                Next i
            End If

            ' With neither kind of beam, Beams is cleared, so it holds nothing from an earlier
            ' generation.
            If Not HasBeams AndAlso Not HasGradeBeams Then Beams = Nothing

            'GENERATING FLOOR BEAMS IF PRESENT
            If HasBeams Then
                ' Without grade beams, n restarts at -1 and the array holds (LastBeamIndex + 1) *
                ' levels slots. With them, one extra block is kept in front. For 17 beams per
                ' level and 5 levels, the result is 85 or 102 slots.
                If HasGradeBeams = False Then
                    n = -1
                    ' Preserve matters in the grade-beam branch: it keeps slots 0..LastBeamIndex
                    ' while the array grows for the floor beams.
                    ReDim Preserve Beams(0 To LastBeamIndex + (LastBeamIndex + 1) * (nFloors + nBasement - 1))

                Else
                    'ADD THE FLOOR BEAMS AFTER THE GRADE BEAMS
                    ReDim Preserve Beams(0 To LastBeamIndex + (LastBeamIndex + 1) * (nFloors + nBasement))

                End If


                Try
                    ' Beam levels run from 1 to the roof level. Slab level 0 is carried by grade
                    ' beams, if any, and floor beams never point at it.
                    For k = 1 To nFloors + nBasement
                        'FLOOR BEAMS IN X DIRECTION
                        For i = 0 To nXel - 1
                            For j = 0 To nyel
                                n = n + 1
                                ' Both offsets evaluate to zero whatever the column section is, so
                                ' every floor-beam end lands on its panel corner.
                                SPIAZZAMENTOx = 0.0R * Columns(i, j, k - 1).SEC.bx
                                SPIAZZAMENTOy = 0.0R * Columns(i, j, k - 1).SEC.by

                                ' A failure on one beam is reported, and the loops continue with
                                ' the next beam index.
                                Try
                                    If j = 0 Or j = nyel Then
                                        Beams(n) = New MOD_Buildings.BuildingBeam
                                        Beams(n).Redim_ForStages(nST, 0 + nExtSup)
                                    Else
                                        Beams(n) = New MOD_Buildings.BuildingBeam
                                        Beams(n).Redim_ForStages(nST, 1 + nIntSup)
                                    End If

                                    'CONNECT THE OUTER NORTH AND SOUTH EDGE OF OUTER FLOORS
                                    If j < nyel Then
                                        Beams(n).X1 = Floors(i, j, k).X(0) - SPIAZZAMENTOx
                                        Beams(n).X2 = Floors(i, j, k).X(1) + SPIAZZAMENTOx
                                        Beams(n).Y1 = Floors(i, j, k).Y(0)
                                        Beams(n).Y2 = Floors(i, j, k).Y(1)
                                        ' Floor beams lie at the slab level of the panel they
                                        ' carry, and both ends are at the same Z.
                                        Beams(n).Z1 = Floors(i, j, k).Z
                                        Beams(n).Z2 = Beams(n).Z1
                                    Else
                                        Beams(n).X1 = Floors(i, nyel - 1, k).X(3) - SPIAZZAMENTOx
                                        Beams(n).X2 = Floors(i, nyel - 1, k).X(2) + SPIAZZAMENTOx
                                        Beams(n).Y1 = Floors(i, nyel - 1, k).Y(3)
                                        Beams(n).Y2 = Floors(i, nyel - 1, k).Y(2)
                                        Beams(n).Z1 = Floors(i, nyel - 1, k).Z
                                        Beams(n).Z2 = Beams(n).Z1
                                    End If
                                    Beams(n).SEC = BeamSec
                                    Beams(n).MAT.g = BeamDENS

                                    Beams(n).IsSupportedOnFooting = False

                                    'INDICES OF THE COLUMNS AT THE BEAM ENDS (LEVEL BELOW)
                                    Beams(n).Sup_ColIndex1I = i
                                    Beams(n).Sup_ColIndex1J = j
                                    ' The end columns are those at level k - 1, whose tops reach
                                    ' ELEV(k). For example, column level 1 in the basement example
                                    ' tops out at 0, where slab level 2 sits.
                                    Beams(n).Sup_ColIndex1K = k - 1

                                    Beams(n).Sup_ColIndex2I = i + 1
                                    Beams(n).Sup_ColIndex2J = j
                                    Beams(n).Sup_ColIndex2K = k - 1

                                    'FLOORS SUPPORTED BY THE BEAM
                                    If j = 0 Then
                                        ' The edge assignment mirrors the grade beams, except that
                                        ' the panels are on level k instead of 0.
                                        For ss = 0 To nST
                                            Beams(n).SupType(0) = 0
                                            Beams(n).SupFL_I(0, ss) = i
                                            Beams(n).SupFL_J(0, ss) = j
                                            Beams(n).SupFL_K(0, ss) = k
                                            Beams(n).SupIndex(0, ss) = 0
                                            p = 0
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n

                                        Next ss
                                    ElseIf j = nyel Then
                                        For ss = 0 To nST
                                            Beams(n).SupType(0) = 0 : Beams(n).SupFL_I(0, ss) = i : Beams(n).SupFL_J(0, ss) = j - 1 : Beams(n).SupFL_K(0, ss) = k : Beams(n).SupIndex(0, ss) = 2
                                            p = 0
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                        Next ss
                                    Else
                                        For ss = 0 To nST
                                            Beams(n).SupType(0) = 0 : Beams(n).SupFL_I(0, ss) = i : Beams(n).SupFL_J(0, ss) = j - 1 : Beams(n).SupFL_K(0, ss) = k : Beams(n).SupIndex(0, ss) = 2
                                            p = 0
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n

                                            'AND for beam p=1 supported floor = Floors(i,j,k)
                                            Beams(n).SupType(1) = 0 : Beams(n).SupFL_I(1, ss) = i : Beams(n).SupFL_J(1, ss) = j : Beams(n).SupFL_K(1, ss) = k : Beams(n).SupIndex(1, ss) = 0
                                            p = 1
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                        Next ss
                                    End If
                                Catch ex As Exception
                                    MsgBox(ex.ToString, , MyProgName & ": ERROR GENERATING FLOOR BEAMS IN X DIRECTION")
                                End Try
                            Next j
                        Next i
                        'FLOOR BEAMS IN Y DIRECTION FOR BOTH CONTOUR (i=0 AND i=nXel) AND OTHER INTERNAL BEAMS
                        For i = 0 To nXel
                            For j = 0 To nyel - 1
                                n = n + 1
                                SPIAZZAMENTOx = 0.0R * Columns(i, j, k - 1).SEC.bx
                                SPIAZZAMENTOy = 0.0R * Columns(i, j, k - 1).SEC.by

                                Try
                                    If i = 0 Or i = nXel Then
                                        Beams(n) = New MOD_Buildings.BuildingBeam
                                        Beams(n).Redim_ForStages(nST, 0 + nExtSup)
                                    Else
                                        Beams(n) = New MOD_Buildings.BuildingBeam
                                        Beams(n).Redim_ForStages(nST, 1 + nIntSup)
                                    End If

                                    ' As with the grade beams, i < nXel uses edge 3 of panel (i,
                                    ' j), and the last line uses edge 1 of panel (nXel - 1, j),
                                    ' both on level k.
                                    If i < nXel Then
                                        Beams(n).X1 = Floors(i, j, k).X(0)
                                        Beams(n).X2 = Floors(i, j, k).X(3)
                                        Beams(n).Y1 = Floors(i, j, k).Y(0) + SPIAZZAMENTOy
                                        Beams(n).Y2 = Floors(i, j, k).Y(3) - SPIAZZAMENTOy

                                        Beams(n).Z1 = Floors(i, j, k).Z
                                        Beams(n).Z2 = Beams(n).Z1
                                    Else
                                        Beams(n).X1 = Floors(nXel - 1, j, k).X(1)
                                        Beams(n).X2 = Floors(nXel - 1, j, k).X(2)
                                        Beams(n).Y1 = Floors(nXel - 1, j, k).Y(1) + SPIAZZAMENTOy
                                        Beams(n).Y2 = Floors(nXel - 1, j, k).Y(2) - SPIAZZAMENTOy
                                        Beams(n).Z1 = Floors(nXel - 1, j, k).Z
                                        Beams(n).Z2 = Beams(n).Z1
                                    End If
                                    Beams(n).SEC = BeamSec
                                    Beams(n).MAT.g = BeamDENS

                                    Beams(n).IsSupportedOnFooting = False

                                    'INDICES OF THE COLUMNS AT THE BEAM ENDS (LEVEL BELOW)
                                    Beams(n).Sup_ColIndex1I = i
                                    Beams(n).Sup_ColIndex1J = j
                                    ' The ends are the level k - 1 columns at nodes (i, j) and (i,
                                    ' j + 1).
                                    Beams(n).Sup_ColIndex1K = k - 1

                                    Beams(n).Sup_ColIndex2I = i
                                    Beams(n).Sup_ColIndex2J = j + 1
                                    Beams(n).Sup_ColIndex2K = k - 1

                                    'FLOORS SUPPORTED BY THE BEAM
                                    If i = 0 Then
                                        ' On a Y line, i = 0 carries edge 3, i = nXel carries edge
                                        ' 1 of the last panel column, and interior lines carry
                                        ' edge 1 of panel i - 1 and edge 3 of panel i.
                                        For ss = 0 To nST
                                            Beams(n).SupType(0) = 0 : Beams(n).SupFL_I(0, ss) = i : Beams(n).SupFL_J(0, ss) = j : Beams(n).SupFL_K(0, ss) = k : Beams(n).SupIndex(0, ss) = 3
                                            p = 0 : Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True : Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                        Next ss
                                    ElseIf i = nXel Then
                                        For ss = 0 To nST
                                            Beams(n).SupType(0) = 0 : Beams(n).SupFL_I(0, ss) = i - 1 : Beams(n).SupFL_J(0, ss) = j : Beams(n).SupFL_K(0, ss) = k : Beams(n).SupIndex(0, ss) = 1
                                            p = 0
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                        Next ss
                                    Else
                                        For ss = 0 To nST
                                            Beams(n).SupType(0) = 0 : Beams(n).SupFL_I(0, ss) = i - 1 : Beams(n).SupFL_J(0, ss) = j : Beams(n).SupFL_K(0, ss) = k : Beams(n).SupIndex(0, ss) = 1
                                            p = 0
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n

                                            'AND for beam p=1 supported floor = Floors(i,j,k)
                                            Beams(n).SupType(1) = 0 : Beams(n).SupFL_I(1, ss) = i : Beams(n).SupFL_J(1, ss) = j : Beams(n).SupFL_K(1, ss) = k : Beams(n).SupIndex(1, ss) = 3
                                            p = 1
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).HasBeam(Beams(n).SupIndex(p, ss), ss) = True
                                            Floors(Beams(n).SupFL_I(p, ss), Beams(n).SupFL_J(p, ss), Beams(n).SupFL_K(p, ss)).BeamIndex(Beams(n).SupIndex(p, ss)) = n
                                        Next ss
                                    End If

                                Catch ex As Exception
                                    ' Failures are reported per beam, and the loop moves on to the
                                    ' next index.
                                    MsgBox(ex.ToString, , MyProgName & ": ERROR GENERATING FLOOR BEAMS IN Y DIRECTION")
                                End Try
                            Next j
                        Next i

                    Next k
                Catch ex As Exception
                    ' An exception escaping the inner handlers stops the remaining levels and is
                    ' reported here.
                    MsgBox(ex.ToString, , MyProgName & ": Error Creating Floor Beams")
                End Try

                '**************************************************************SET BEAM ACTIVE PARAMETER = TRUE
                n = Beams.GetUpperBound(0)
                For i = 0 To n
                    For ss = 0 To nST
                        Beams(i).IsActive(ss) = True
                    Next ss
                Next i
            End If


            '*************************************************WALLS*****************************************************************************

            n = -1
            ' Walls starts empty and grows by one slot per wall through ReDim Preserve. After each
            ' wall is added, n equals the last index.
            Walls = Nothing

            Try
                ' HasBasementWalls is the building's member, not a parameter of this method.
                If HasBasementWalls Then

                    If nBasement > 0 Then

                        ' Basement walls stand on each basement slab level k, around the perimeter
                        ' only. Their height is measured to slab k + 1, which always exists
                        ' because k stays below nBasement.
                        For k = 0 To nBasement - 1

                            'NORTH AND SOUTH BASEMENT WALLS
                            For i = 0 To nXel - 1

                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)

                                ' j is set directly: this wall sits on edge 0 of the first panel
                                ' row. It gets IsLocationType 2 and LoadBearingType 1, while
                                ' exterior walls get 1 and interior walls 0.
                                j = 0
                                Walls(n).xb1 = Floors(i, j, k).X(0)
                                Walls(n).xb2 = Floors(i, j, k).X(1)
                                Walls(n).yb1 = Floors(i, j, k).Y(0)
                                Walls(n).yb2 = Floors(i, j, k).Y(1)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 2
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 0
                                Walls(n).LoadsType = 0
                                Walls(n).LoadBearingType = 1

                                ' The panel stores which wall stands on this edge, mirroring
                                ' BeamIndex for beams.
                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                'WALL HEIGHT UP TO THE FLOOR ABOVE (OR TO THE BEAM BELOW IT)
                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        ' With no beam on that edge above, the wall reaches the
                                        ' underside of the next slab. For example, Z(k) = 0, Z(k +
                                        ' 1) = 3.5 and T = 0.3 give H = 3.2.
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    ' FootIsActual is True throughout, so this is the True case.
                                    ' The beam found through BeamIndex on the same edge of the
                                    ' slab above is subtracted: a depth of 0.5 gives H = 2.7. Only
                                    ' stage nST is checked.
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                ' The wall is passed to the BasementWall template's
                                ' CopyBuildingWallParameters only after its geometry and H are
                                ' set.
                                Call BasementWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    ' The panel is flagged in every stage as carrying a wall on
                                    ' this edge.
                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next

                                '****************************************************************************************************************************
                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)
                                ' The matching wall on the last panel row uses edge 2, running
                                ' from corner 3 to corner 2.
                                j = nyel - 1
                                Walls(n).xb1 = Floors(i, j, k).X(3)
                                Walls(n).xb2 = Floors(i, j, k).X(2)
                                Walls(n).yb1 = Floors(i, j, k).Y(3)
                                Walls(n).yb2 = Floors(i, j, k).Y(2)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 2
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 2
                                Walls(n).LoadsType = 0
                                Walls(n).LoadBearingType = 1

                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                Call BasementWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next
                            Next i

                            'WEST AND EAST BASEMENT WALLS
                            For j = 0 To nyel - 1
                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)
                                ' Here i is set directly inside the j loop. The wall sits on edge
                                ' 3 of panel (0, j), running from corner 0 to corner 3.
                                i = 0
                                Walls(n).xb1 = Floors(i, j, k).X(0)
                                Walls(n).xb2 = Floors(i, j, k).X(3)
                                Walls(n).yb1 = Floors(i, j, k).Y(0)
                                Walls(n).yb2 = Floors(i, j, k).Y(3)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 2
                                Walls(n).LoadBearingType = 1
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 3
                                Walls(n).LoadsType = 0

                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                Call BasementWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next
                                '****************************************************************************************************************************
                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)
                                ' The opposite wall sits on edge 1 of panel (nXel - 1, j), running
                                ' from corner 1 to corner 2.
                                i = nXel - 1
                                Walls(n).xb1 = Floors(i, j, k).X(1)
                                Walls(n).xb2 = Floors(i, j, k).X(2)
                                Walls(n).yb1 = Floors(i, j, k).Y(1)
                                Walls(n).yb2 = Floors(i, j, k).Y(2)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 2
                                Walls(n).LoadBearingType = 1
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 1
                                Walls(n).LoadsType = 0

                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                Call BasementWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next

                            Next j
                        Next k

                    End If

                End If


            Catch ex As Exception
                MsgBox(ex.ToString, , MyProgName & ": Error Generating Basement Walls")
            End Try

            'CREATE EXTERIOR WALLS

            Try
                Try
                    ' GetUpperBound on a Nothing array throws, so when no basement walls were made
                    ' the handler sets n to -1. Exterior walls then start at index 0.
                    n = Walls.GetUpperBound(0)

                Catch ex As Exception
                    n = -1

                End Try

                ' This tests the building's member. The method parameter of the same name only
                ' affected nExtSup.
                If Me.HasExteriorWalls Then
                    If nFloors > 0 Then
                        ' Exterior walls cover the above-grade levels only. The wall on the top
                        ' level measures its height to the roof slab at k + 1.
                        For k = 0 + nBasement To nBasement + nFloors - 1
                            For i = 0 To nXel - 1
                                'CREATE NORTH EXTERIOR WALL
                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)
                                j = 0
                                Walls(n).xb1 = Floors(i, j, k).X(0)
                                Walls(n).xb2 = Floors(i, j, k).X(1)
                                Walls(n).yb1 = Floors(i, j, k).Y(0)
                                Walls(n).yb2 = Floors(i, j, k).Y(1)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 1
                                ' Unlike basement walls, the load-bearing type comes from the
                                ' ExteriorWall template.
                                Walls(n).LoadBearingType = ExteriorWall.LoadBearingType
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 0
                                Walls(n).LoadsType = 0
                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                Call ExteriorWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next

                                'CREATE EXTERIOR WALL SOUTH

                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)
                                j = nyel - 1
                                Walls(n).xb1 = Floors(i, j, k).X(3)
                                Walls(n).xb2 = Floors(i, j, k).X(2)
                                Walls(n).yb1 = Floors(i, j, k).Y(3)
                                Walls(n).yb2 = Floors(i, j, k).Y(2)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 1
                                Walls(n).LoadBearingType = ExteriorWall.LoadBearingType
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 2
                                Walls(n).LoadsType = 0
                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                Call ExteriorWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next
                            Next i

                            For j = 0 To nyel - 1
                                'CREATE WEST EXTERIOR WALL
                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)
                                i = 0
                                Walls(n).xb1 = Floors(i, j, k).X(0)
                                Walls(n).xb2 = Floors(i, j, k).X(3)
                                Walls(n).yb1 = Floors(i, j, k).Y(0)
                                Walls(n).yb2 = Floors(i, j, k).Y(3)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 1
                                Walls(n).LoadBearingType = ExteriorWall.LoadBearingType
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 3
                                Walls(n).LoadsType = 0
                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                Call ExteriorWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next
                                'CREATE EAST EXTERIOR WALL
                                n = n + 1
                                ReDim Preserve Walls(0 To n)
                                Walls(n) = New BuildingWall(nST)
                                i = nXel - 1
                                Walls(n).xb1 = Floors(i, j, k).X(1)
                                Walls(n).xb2 = Floors(i, j, k).X(2)
                                Walls(n).yb1 = Floors(i, j, k).Y(1)
                                Walls(n).yb2 = Floors(i, j, k).Y(2)
                                Walls(n).zb = Floors(i, j, k).Z
                                Walls(n).IsLocationType = 1
                                Walls(n).LoadBearingType = ExteriorWall.LoadBearingType
                                Walls(n).Load_I = i
                                Walls(n).Load_J = j
                                Walls(n).Load_K = k
                                Walls(n).Load_Index = 1
                                Walls(n).LoadsType = 0
                                Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                    Case False
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                    Case FootIsActual
                                        Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                End Select
                                Call ExteriorWall.CopyBuildingWallParameters(Walls(n), True)

                                For ss = 0 To nST
                                    Walls(n).IsActive(ss) = True

                                    Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                Next
                            Next j
                        Next k
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, , MyProgName & ": Error Generating Exterior Walls")
            End Try

            'CREATE INTERNAL WALLS
            Try
                Try
                    n = Walls.GetUpperBound(0)

                Catch ex As Exception
                    n = -1
                End Try

                ' This tests the building's member, not the parameter of the same name. Interior
                ' walls run on every level, basement included, from 0 to nBasement + nFloors - 1.
                If Me.HasInteriorWalls Then
                    If (nFloors + nBasement) > 0 Then

                        ' n continues from the last wall made above, found again through
                        ' GetUpperBound, so interior walls append after basement and exterior
                        ' walls.
                        For k = 0 To nBasement + nFloors - 1
                            For i = 0 To nXel - 1
                                ' An interior line along X exists only between two panel rows.
                                ' With nyel = 2 there is one line, j = 1, and its wall sits on
                                ' edge 0 of panel (i, 1).
                                If nyel > 1 Then
                                    For j = 1 To nyel - 1

                                        n = n + 1
                                        ReDim Preserve Walls(0 To n)
                                        Walls(n) = New BuildingWall(nST)
                                        Walls(n).xb1 = Floors(i, j, k).X(0)
                                        Walls(n).xb2 = Floors(i, j, k).X(1)
                                        Walls(n).yb1 = Floors(i, j, k).Y(0)
                                        Walls(n).yb2 = Floors(i, j, k).Y(1)
                                        Walls(n).zb = Floors(i, j, k).Z
                                        Walls(n).IsLocationType = 0
                                        ' Interior walls always get LoadBearingType 2 here. It is
                                        ' set before the InteriorWall template call below.
                                        Walls(n).LoadBearingType = 2
                                        Walls(n).Load_I = i
                                        Walls(n).Load_J = j
                                        Walls(n).Load_K = k
                                        Walls(n).Load_Index = 0
                                        Walls(n).LoadsType = 0
                                        Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                        Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                            Case False
                                                Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                            Case FootIsActual
                                                Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                        End Select
                                        Call InteriorWall.CopyBuildingWallParameters(Walls(n), True)
                                        For ss = 0 To nST
                                            Walls(n).IsActive(ss) = True

                                            Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                        Next

                                    Next j
                                End If
                            Next i

                            '--------------------------------------------------------------------------------------------------
                            For j = 0 To nyel - 1
                                ' The same applies along Y: each line i = 1..nXel - 1 gets a wall
                                ' on edge 3 of panel (i, j), the edge shared with panel i - 1.
                                If nXel > 1 Then

                                    For i = 1 To nXel - 1
                                        n = n + 1
                                        ReDim Preserve Walls(0 To n)
                                        Walls(n) = New BuildingWall(nST)
                                        Walls(n).xb1 = Floors(i, j, k).X(0)
                                        Walls(n).xb2 = Floors(i, j, k).X(3)
                                        Walls(n).yb1 = Floors(i, j, k).Y(0)
                                        Walls(n).yb2 = Floors(i, j, k).Y(3)
                                        Walls(n).zb = Floors(i, j, k).Z
                                        Walls(n).IsLocationType = 0
                                        Walls(n).LoadBearingType = 2
                                        Walls(n).Load_I = i
                                        Walls(n).Load_J = j
                                        Walls(n).Load_K = k
                                        Walls(n).Load_Index = 3
                                        Walls(n).LoadsType = 0
                                        Floors(i, j, k).WallIndex(Walls(n).Load_Index) = n

                                        Select Case Floors(i, j, k + 1).HasBeam(Walls(n).Load_Index, nST)
                                            Case False
                                                Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Floors(i, j, k).Z
                                            Case FootIsActual
                                                Walls(n).H = Floors(i, j, k + 1).Z - Floors(i, j, k + 1).T - Beams(Floors(i, j, k + 1).BeamIndex(Walls(n).Load_Index)).SEC.by - Floors(i, j, k).Z
                                        End Select
                                        Call InteriorWall.CopyBuildingWallParameters(Walls(n), True)

                                        For ss = 0 To nST
                                            Walls(n).IsActive(ss) = True

                                            Floors(i, j, k).HasWall(Walls(n).Load_Index, ss) = True
                                        Next


                                    Next i
                                End If
                            Next j

                        Next k
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, , MyProgName & ": Error Generating Interior Walls")
            End Try

            ' ShortVersion is set True after the model is built.
            ShortVersion = True
            ' Rotation runs last, about the grid origin (X0, Y0), once every footing, column,
            ' panel, beam and wall coordinate has been written in the unrotated grid.
            If THETA <> 0 Then Rotate_BuildingItems(X0, Y0, THETA)

            ' With piles and a base slab, each footing's pile list is emptied. With piles and no
            ' base slab, SetPilesForFootings is called.
            If UsePiles Then
                If UseBaseSlab Then
                    Dim mfA As MOD_Footings.Footing

                    If Foot IsNot Nothing Then
                        ' For Each over the two-dimensional Foot array visits every footing in
                        ' turn.
                        For Each mfA In Foot
                            mfA.Piles.Clear()
                        Next
                    End If

                Else
                    ' This runs after any rotation, so SetPilesForFootings works with the final
                    ' footing positions.
                    Call SetPilesForFootings()

                End If

            End If

        End Sub
    End Class
End Module
End Namespace
