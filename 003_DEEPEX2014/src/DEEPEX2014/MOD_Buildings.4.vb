' Keeps a building's stage data, geometry, units and saved text in step across all its parts: a
' grid of footings, stacks of columns and floor cells, a list of beams and walls, and a base area.
' Each part keeps arrays indexed by construction stage. DeleteStage moves later stages down
' through CopyStage, then shrinks every part's stage arrays to match the building's IsActive
' array. MoveBuilding_Footing moves the columns, floor vertices, beam ends and wall bases tied to
' a footing onto its plan position, the Move_ helpers shift single parts vertically, and
' ModifyUnits rescales every stored quantity. String_ToBuilding reads a building back from text at
' a running position, either as full part arrays or, in the short form, by regenerating a
' rectangular building and its loads.
Imports DEEPEX2014.MODprojectInfo
Imports System.Text.Json
Imports DeepEx.DeepExCloud
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_Buildings
    Partial Public Class Building


        ''' <summary>
        ''' Removes stage nDEL by copying each later stage one slot down, then shrinking all stage
        ''' arrays by one. Example: with IsActive(0..3) and nDEL = 1, stage 2 goes to 1 and stage 3
        ''' to 2, leaving stages 0..2. When only one stage exists (upper bound 0), nothing is
        ''' removed, but the base area arrays are still resized at the end. nDEL is expected to lie
        ''' within the current stages.
        ''' </summary>
        Public Sub DeleteStage(ByRef nDEL As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                               ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim i, j, n As Integer
            Dim nMAX_OLD As Integer
            Dim I1, I2, KMAX, K As Integer
            ' The building's own IsActive array sets the stage count; every other part is resized
            ' to follow it.
            n = IsActive.GetUpperBound(0)
            If n > 0 Then

                ' The shift must run before the ReDim, since ReDim Preserve drops the last slot
                ' and with it any stage data not yet moved down.
                For i = nDEL To n - 1
                    I1 = i + 1
                    CopyStage(I1, i, DS, P3)

                Next i
                ' redim all variables with stages to reduce memory
                n -= 1
                ReDim Preserve IsActive(n)
                ' sets
                Try
                    I1 = Foot.GetUpperBound(0)
                    I2 = Foot.GetUpperBound(1)
                    For i = 0 To I1
                        For j = 0 To I2
                            ' Footings are given the deleted stage index rather than the new upper
                            ' bound. A failure here is shown to the user, while failures for the
                            ' other parts below are ignored.
                            Foot(i, j).Erase_Stage(nDEL, DS, P3)
                        Next
                    Next
                Catch ex As Exception
                    MsgBox(ex.ToString, , MyProgName & ": ERROR DELETING STAGE FOR BUILDING FOOTINGS")

                End Try

                ' sets
                Try
                    I1 = Floors.GetUpperBound(0)
                    I2 = Floors.GetUpperBound(1)
                    KMAX = Floors.GetUpperBound(2)
                    For K = 0 To KMAX
                        For i = 0 To I1
                            For j = 0 To I2
                                Try
                                    ' The floor's current vertex upper bound is passed along with
                                    ' the new stage bound; 3 is used when X is not set.
                                    nMAX_OLD = Floors(i, j, K).X.GetUpperBound(0)
                                Catch ex As Exception
                                    nMAX_OLD = 3
                                End Try
                                Floors(i, j, K).Redim_ForStages(n, nMAX_OLD)
                            Next
                        Next
                    Next
                Catch ex As Exception

                End Try
                ' sets
                Try
                    I1 = Columns.GetUpperBound(0)
                    I2 = Columns.GetUpperBound(1)
                    KMAX = Columns.GetUpperBound(2)
                    For K = 0 To KMAX
                        For i = 0 To I1
                            For j = 0 To I2
                                Columns(i, j, K).Redim_ForStages(n)
                            Next
                        Next
                    Next
                Catch ex As Exception

                End Try

                ' sets
                Try
                    I1 = Beams.GetUpperBound(0)

                    For i = 0 To I1
                        Try
                            ' For beams the upper bound of the first dimension of SupportsItems is
                            ' passed with the new stage bound, or 0 when that array is unset.
                            nMAX_OLD = Beams(i).SupportsItems.GetUpperBound(0)
                        Catch ex As Exception
                            nMAX_OLD = 0
                        End Try

                        Beams(i).Redim_ForStages(n, nMAX_OLD)
                    Next

                Catch ex As Exception

                End Try
            End If
            'CHECK ALL REDIM
            Try
                ' Runs whether or not a stage was removed, so the base area's three stage arrays
                ' always end with the same upper bound as IsActive; ReDim Preserve also creates
                ' them if they were unset.
                I1 = IsActive.GetUpperBound(0)
                ReDim Preserve BaseArea.IsActive(I1)
                ReDim Preserve BaseArea.qZ(I1)
                ReDim Preserve BaseArea.Z(I1)
            Catch ex As Exception

            End Try


        End Sub
        ''' <summary>
        ''' Walls carry only the active flag per stage.
        ''' </summary>
        Public Sub CopyStage_BuildingWall(ByRef B As BuildingWall, ByRef N1 As Integer, ByRef N2 As Integer)
            B.IsActive(N2) = B.IsActive(N1)
        End Sub
        ''' <summary>
        ''' Copies every per-stage array of a column from stage N1 to N2; both indices must lie
        ''' within the column's stage arrays or the call throws.
        ''' </summary>
        Public Sub CopyStage_BuildingColumn(ByRef C As BuildingColumn, ByRef N1 As Integer, ByRef N2 As Integer)
            C.IsActive(N2) = C.IsActive(N1)
            C.IsSupportedOnCol(N2) = C.IsSupportedOnCol(N1)
            C.IsSupportedOnFooting(N2) = C.IsSupportedOnFooting(N1)
            C.IsSupportingCol(N2) = C.IsSupportingCol(N1)
            C.Pb(N2) = C.Pb(N1)
            C.Pt(N2) = C.Pt(N1)
        End Sub
        ''' <summary>
        ''' Beam support data is two-dimensional, indexed (support item, stage), so each item's
        ''' stage N1 entry is copied to N2 in all four support arrays. The item count comes from
        ''' SupFL_I and is taken to be the same for SupFL_J, SupFL_K and SupportsItems.
        ''' </summary>
        Public Sub CopyStage_BuildingBeam(ByRef B As BuildingBeam, ByRef N1 As Integer, ByRef N2 As Integer)
            Dim i, MAXI As Integer

            B.IsActive(N2) = B.IsActive(N1)
            B.IsSupportedOnCol(N2) = B.IsSupportedOnCol(N1)

            B.R1z(N2) = B.R1z(N1)
            B.R2z(N2) = B.R2z(N1)
            MAXI = B.SupFL_I.GetUpperBound(0)
            For i = 0 To MAXI
                B.SupFL_I(i, N2) = B.SupFL_I(i, N1)
                B.SupFL_J(i, N2) = B.SupFL_J(i, N1)
                B.SupFL_K(i, N2) = B.SupFL_K(i, N1)
                B.SupportsItems(i, N2) = B.SupportsItems(i, N1)
            Next
        End Sub
        ''' <summary>
        ''' Copies stage N1 into stage N2 for the building and all its parts: floors, columns,
        ''' beams, walls, footings and the base surcharge. Parts whose arrays are not set are skipped.
        ''' </summary>
        Public Sub CopyStage(ByVal N1 As Integer, ByVal N2 As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            ' This line has no Try around it, so IsActive must exist and contain both N1 and N2.
            IsActive(N2) = IsActive(N1)
            ' Each part has its own Try. An unset array (For Each over Nothing throws) or a bad
            ' index skips the rest of that part only. Elements handled before the failure keep
            ' their copied values, and the later parts still run.
            Try
                For Each F As Floor In Floors
                    F.CopyStage(N1, N2)
                Next
            Catch ex As Exception
            End Try
            Try
                For Each C As BuildingColumn In Columns
                    CopyStage_BuildingColumn(C, N1, N2)
                Next
            Catch ex As Exception
            End Try
            Try
                For Each Bm As BuildingBeam In Beams
                    CopyStage_BuildingBeam(Bm, N1, N2)
                Next
            Catch ex As Exception
            End Try
            Try
                For Each Wl As BuildingWall In Walls
                    CopyStage_BuildingWall(Wl, N1, N2)
                Next
            Catch ex As Exception
            End Try
            Try
                For Each Ft As Footing In Foot
                    Ft.CopyStage(N1, N2, DS, P3)
                Next
            Catch ex As Exception
            End Try
            Try
                BaseArea.IsActive(N2) = BaseArea.IsActive(N1)
                BaseArea.qZ(N2) = BaseArea.qZ(N1)
                BaseArea.Z(N2) = BaseArea.Z(N1)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' MemberwiseClone copies field values only, so each clone shares its arrays and part
        ''' objects with the original. Changing a footing or column through a clone therefore
        ''' changes the original building too; only the list itself is new.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of Building)) As List(Of Building)
            Dim B As Building
            Dim L2 As New List(Of Building)
            For Each B In L
                L2.Add(B.MemberwiseClone)
            Next
            Return L2
        End Function


        ''' <summary>
        ''' Moves everything attached to footing (i, j) onto the footing's current x, y: the column
        ''' stack at that grid position, the floor vertices and beam ends whose support column
        ''' indices are (i, j), and then the wall base lines taken from floor vertices. Call it
        ''' after the footing's coordinates have been changed.
        ''' </summary>
        Public Sub MoveBuilding_Footing(ByRef i As Integer, ByRef j As Integer)
            Dim XFoot As Double
            Dim YFoot As Double
            Dim Ix As Integer
            Dim B As Integer, Bx As Integer

            Dim K As Integer
            Dim MAXIX As Integer, kMAX As Integer
            Dim II As Integer
            Dim JJ As Integer, JMAX As Integer
            Dim iCell As Integer, jCell As Integer, nB As Integer

            ' FOOTING LOCATION
            XFoot = Foot(i, j).x
            YFoot = Foot(i, j).y
            ' ERASE PILE DATA IN MODEL FOR COLUMN
            Foot(i, j).ResetPileXYZ(Project3D)
            ' MOVE COLUMNS AT BASE OF FOOTING
            Try
                ' Every level K of the column stack at (i, j) is made vertical over the footing:
                ' top and bottom both take its plan coordinates, and elevations are left
                ' unchanged.
                kMAX = Columns.GetUpperBound(2)
                ' FIND ALL COLUMN NODES BELOW FOOTING
                For K = 0 To kMAX
                    Columns(i, j, K).Xb = XFoot
                    Columns(i, j, K).Yb = YFoot
                    Columns(i, j, K).Xt = XFoot
                    Columns(i, j, K).Yt = YFoot
                Next

            Catch ex As Exception

            End Try

            ' move FLOOR CONNECTION OBJECTS
            Try
                ' GET SIZE OF FLOOR NETWORK
                II = Floors.GetUpperBound(0)
                JJ = Floors.GetUpperBound(1)
                kMAX = Floors.GetUpperBound(2)
                ' SEARCH ALL AREAS
                For K = 0 To kMAX
                    For iCell = 0 To II
                        For jCell = 0 To JJ
                            JMAX = Floors(iCell, jCell, K).X.GetUpperBound(0)
                            For Bx = 0 To JMAX
                                ' FLOOR CELL IS CONNECTED TO THIS FOOTING JOINT
                                If Floors(iCell, jCell, K).Sup_ColIndexI(Bx) = i And Floors(iCell, jCell, K).Sup_ColIndexJ(Bx) = j Then
                                    ' change coordinates of this floor cell
                                    Floors(iCell, jCell, K).X(Bx) = XFoot
                                    Floors(iCell, jCell, K).Y(Bx) = YFoot
                                End If
                            Next
                        Next
                    Next
                Next
            Catch ex As Exception

            End Try

            Try
                ' MOVE BEAM CONNECTIONS
                II = Beams.GetUpperBound(0)
                For nB = 0 To II
                    ' Each beam end is tested on its own, so a beam with both ends on this footing
                    ' gets both ends moved.
                    If Beams(nB).Sup_ColIndex1I = i And Beams(nB).Sup_ColIndex1J = j Then
                        Beams(nB).X1 = XFoot
                        Beams(nB).Y1 = YFoot
                    End If
                    If Beams(nB).Sup_ColIndex2I = i And Beams(nB).Sup_ColIndex2J = j Then
                        Beams(nB).X2 = XFoot
                        Beams(nB).Y2 = YFoot
                    End If
                Next


            Catch ex As Exception

            End Try

            Try ' WALLS
                II = Walls.GetUpperBound(0)
                ' With no walls the method returns here; since this is the last step, nothing else
                ' is skipped.
                If II < 0 Then Exit Sub
                ' UPDATE WALL X-Y for bases on this footing
                ' FIND ALL FLOORS WITH REFERENCES TO THIS WALL
                II = Floors.GetUpperBound(0)
                JJ = Floors.GetUpperBound(1)
                kMAX = Floors.GetUpperBound(2)
                For K = 0 To kMAX
                    For iCell = 0 To II
                        For jCell = 0 To JJ
                            MAXIX = Floors(iCell, jCell, K).X.GetUpperBound(0)
                            For Ix = 0 To MAXIX
                                ' Only the first column of HasWall is tested for each vertex.
                                If Floors(iCell, jCell, K).HasWall(Ix, 0) Then
                                    B = Floors(iCell, jCell, K).WallIndex(Ix)
                                    If Ix < MAXIX Then
                                        Walls(B).xb1 = Floors(iCell, jCell, K).X(Ix)
                                        Walls(B).yb1 = Floors(iCell, jCell, K).Y(Ix)
                                        Walls(B).xb2 = Floors(iCell, jCell, K).X(Ix + 1)
                                        Walls(B).yb2 = Floors(iCell, jCell, K).Y(Ix + 1)
                                    Else
                                        Walls(B).xb1 = Floors(iCell, jCell, K).X(Ix)
                                        Walls(B).yb1 = Floors(iCell, jCell, K).Y(Ix)
                                        Walls(B).xb2 = Floors(iCell, jCell, K).X(0)
                                        Walls(B).yb2 = Floors(iCell, jCell, K).Y(0)
                                    End If

                                End If
                            Next
                        Next
                    Next
                Next K
                Ix = Ix
            Catch ex As Exception

            End Try


        End Sub

        ''' <summary>
        ''' Vertical shifts by DZ; a wall moves only its base elevation zb.
        ''' </summary>
        Public Sub Move_BuildingWall(ByRef BW As BuildingWall, ByRef DZ As Double)

            BW.zb += DZ

        End Sub

        ''' <summary>
        ''' Both column ends move by the same amount, so column length is kept.
        ''' </summary>
        Public Sub Move_BuildingColumn(ByRef BC As BuildingColumn, ByRef DZ As Double)

            BC.Zb += DZ
            BC.Zt += DZ

        End Sub

        Public Sub Move_BuildingFloor(ByRef BF As Floor, ByRef DZ As Double)

            BF.Z += DZ

        End Sub

        ''' <summary>
        ''' Both beam ends move together, so the beam's slope is kept.
        ''' </summary>
        Public Sub Move_BuildingBeam(ByRef BM As BuildingBeam, ByRef DZ As Double)

            BM.Z2 += DZ
            BM.Z1 += DZ

        End Sub

        ''' <summary>
        ''' Converts the general parameters first, then each part collection. Each collection has
        ''' its own Try, so an unset array skips only that collection.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
            Dim i, j, MAXI, JMAX, MAXK, K As Integer

            ModifyUnits_BldgGeneralParameters(U, DoRound)
            ' MODIFY UNITS OF FOOTINGS
            Try

                MAXI = Foot.GetUpperBound(0)
                JMAX = Foot.GetUpperBound(1)
                For i = 0 To MAXI
                    For j = 0 To JMAX
                        Foot(i, j).modifyunits(U, DoRound)
                    Next
                Next

            Catch ex As Exception

            End Try
            ' MODIFY UNITS OF BUILDING COLUMNS
            Try
                MAXI = Columns.GetUpperBound(0)
                JMAX = Columns.GetUpperBound(1)
                MAXK = Columns.GetUpperBound(2)
                For K = 0 To MAXK
                    For i = 0 To MAXI
                        For j = 0 To JMAX
                            Columns(i, j, K).ModifyUnits(U, DoRound)
                        Next
                    Next
                Next
            Catch ex As Exception

            End Try
            ' MODIFY UNITS OF BUILDING BEAM
            Try
                MAXI = Beams.GetUpperBound(0)
                For i = 0 To MAXI
                    Beams(i).ModifyUnits_BuildingBeam(U, DoRound)
                Next
            Catch ex As Exception

            End Try
            ' FLOOR CONNECTION OBJECTS
            Try
                MAXI = Floors.GetUpperBound(0)
                JMAX = Floors.GetUpperBound(1)
                MAXK = Floors.GetUpperBound(2)
                For K = 0 To MAXK
                    For i = 0 To MAXI
                        For j = 0 To JMAX
                            Floors(i, j, K).ModifyUnits(U, DoRound)
                        Next
                    Next
                Next

            Catch ex As Exception

            End Try
            ' WALLS
            Try
                MAXI = Walls.GetUpperBound(0)
                For i = 0 To MAXI
                    Walls(i).ModifyUnits(U, DoRound)
                Next

            Catch ex As Exception

            End Try

        End Sub
        Public Sub ModifyUnits_BldgGeneralParameters(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
            ' Densities are force per volume and take F / L^3; for example, F = 2 and L = 0.5 give
            ' a factor of 2 / 0.125 = 16. Dead and live loads take the S factor, and all lengths
            ' and coordinates take L.
            ColDENS *= U.F / U.L ^ 3
            BeamDENS *= U.F / U.L ^ 3
            ModifyUnits_BuildingSection(GradeBeam, U, DoRound)
            ModifyUnits_BuildingSection(BeamSec, U, DoRound)
            ModifyUnits_BuildingSection(ColSec, U, DoRound)

            DL *= U.S
            DLB *= U.S
            FloorT *= U.L
            FloorTB *= U.L
            FloorTBase *= U.L

            FootBx *= U.L
            FootBy *= U.L
            FootT *= U.L

            GradeEL *= U.L
            H *= U.L
            Hb *= U.L

            LL *= U.S
            LLB *= U.S

            X0 *= U.L
            Y0 *= U.L

            Xwidth *= U.L
            Ywidth *= U.L
            PileLength *= U.L

            BasementWall.ModifyUnits(U, DoRound)
            ExteriorWall.ModifyUnits(U, DoRound)
            InteriorWall.ModifyUnits(U, DoRound)
            ' Here only the pile length is rounded, to three decimals; for everything else DoRound
            ' is just passed on to the sections and walls.
            If DoRound Then PileLength = Math.Round(PileLength, 3)
        End Sub
        ''' <summary>
        ''' Reads a building from E starting at position N and leaves N just past the last field
        ''' read. A field ends in CrLf, and N advances by its length plus 2, or in DIVS, and N
        ''' advances by its length plus 1, so DIVS is taken as one character. The read order must
        ''' match the order of the text, and MyVER selects version-dependent fields.
        ''' </summary>
        Public Sub String_ToBuilding(ByRef E As String, ByRef N As Integer, ByRef MyI As ProjectInformation,
                                     ByRef MyVER As Double, ByRef DIVS As String)
            Dim V As String, VAL As Boolean
            Dim Lmain As Integer
            Dim NNN, NROW, NS1 As Integer
            Dim I1 As Integer, I2 As Integer, I3 As Integer, DOIT, IsBase() As Boolean
            ' NAME Of BUILDING
            Lmain = E.IndexOf(ControlChars.CrLf, N)
            V = E.Substring(N, Lmain - N)
            Name = V
            N += V.Length + 2 ' COMMA
            ' SHORT VERSION (JUST COLUMNS AVAIL)
            Lmain = E.IndexOf(ControlChars.CrLf, N)
            V = E.Substring(N, Lmain - N)
            ' The second line is the short-form flag. It decides below whether the parts are read
            ' from the text or regenerated; a conversion failure here is not caught.
            VAL = CType(V, Boolean)
            ShortVersion = VAL
            N += V.Length + 2 ' COMMA
            String_ToGeneralBuildingParameters(E, N, DIVS, MyVER)

            ' ACTIVE
            Try
                Lmain = E.IndexOf(ControlChars.CrLf, N)
                V = E.Substring(N, Lmain - N)
                ' The line holds the upper bound of the stage arrays, so NNN + 1 flag lines
                ' follow; 2 means three lines. A negative value means no stages and leaves
                ' IsActive unset. Any failure in this block is ignored and leaves N where reading
                ' stopped.
                NNN = CType(V, Integer)
                N += V.Length + 2 ' COMMA
                If NNN >= 0 Then
                    ReDim Preserve IsActive(NNN)
                    ReDim Preserve IsBase(NNN)
                    For I1 = 0 To NNN
                        Lmain = E.IndexOf(ControlChars.CrLf, N)
                        V = E.Substring(N, Lmain - N)
                        IsActive(I1) = CType(V, Boolean)
                        ' IsBase keeps a copy of the flags just read, so the short form can
                        ' restore IsActive after regenerating the building.
                        IsBase(I1) = CType(V, Boolean)
                        N += V.Length + 2 ' COMMA
                    Next I1
                Else
                    ' NO STAGES
                    IsActive = Nothing
                End If
            Catch ex As Exception

            End Try

            ' Text from version 18.02 on carries the base slab value here, read up to the next
            ' carriage return.
            If MyVER >= 18.02 Then
                UseBaseSlab = ModMain.GetTextToCharNew(E, N, CChar(vbCr))
            End If
            ' IF SHORT VERS=FALSE THEN BUILDING HAS A FULL SET OF COLUMNS, FOOTINGS, FLOORS, ETC
            If Not VAL Then
                'EACH ARRAY LOADED WITH -1 IF MEMORY STILL NOT CREATED

                Try  ' FOOTINGS
                    ' The footing grid header gives the upper bounds of both grid dimensions,
                    ' separated by DIVS and ended by CrLf.
                    Lmain = E.IndexOf(DIVS, N)
                    V = E.Substring(N, Lmain - N)
                    NNN = CType(V, Integer)
                    N += V.Length + 1 ' COMMA
                    Lmain = E.IndexOf(ControlChars.CrLf, N)
                    V = E.Substring(N, Lmain - N)
                    NROW = CType(V, Integer)
                    N += V.Length + 2 ' COMMA

                    ' A negative bound throws straight to the handler, which counts it as no
                    ' footings and shows nothing. NS1 is still 0 at this point, so whether a
                    ' message appears depends only on NNN and NROW.
                    If NNN >= 0 And NROW >= 0 Then
                        ReDim Foot(NNN, NROW)
                    Else
                        Throw New Exception
                    End If


                    For I1 = 0 To NNN
                        For I2 = 0 To NROW
                            Foot(I1, I2) = New MOD_Footings.Footing(True)
                            ' StringToFooting returns the position just after its footing, which
                            ' becomes the new N.
                            N = Foot(I1, I2).StringToFooting(E, N, MyVER, DIVS)
                        Next
                    Next
                Catch ex As Exception
                    If NNN < 0 Or NROW < 0 Or NS1 < 0 Then
                        ' NO FOOTINGS DEFINED
                    ElseIf NNN >= 0 And NROW >= 0 And NS1 >= 0 Then
                        ' ALL should be defined
                        MsgBox(ex.ToString, , MyProgName & ": Error Reading footings for building")
                    End If
                End Try

                Try ' FLOORS
                    ' The floor header gives three upper bounds. Cells are read level by level,
                    ' with I3 outermost, so the text must list them in that order.
                    Lmain = E.IndexOf(DIVS, N)
                    V = E.Substring(N, Lmain - N)
                    NNN = CType(V, Integer)
                    N += V.Length + 1 ' COMMA
                    Lmain = E.IndexOf(DIVS, N)
                    V = E.Substring(N, Lmain - N)
                    NROW = CType(V, Integer)
                    N += V.Length + 1 ' COMMA
                    Lmain = E.IndexOf(ControlChars.CrLf, N)
                    V = E.Substring(N, Lmain - N)
                    NS1 = CType(V, Integer)
                    N += V.Length + 2 ' COMMA
                    If NNN >= 0 And NROW >= 0 And NS1 >= 0 Then
                        ReDim Floors(NNN, NROW, NS1)
                    Else
                        Throw New Exception
                    End If


                    For I3 = 0 To NS1
                        For I1 = 0 To NNN
                            For I2 = 0 To NROW
                                Floors(I1, I2, I3) = New Floor()
                                Floors(I1, I2, I3).String_ToBuildingFLoor(E, N, DIVS)
                            Next
                        Next
                    Next
                Catch ex As Exception
                    ' A negative bound means no floors and stays silent; any other failure is
                    ' shown.
                    If NNN < 0 Or NROW < 0 Or NS1 < 0 Then
                        ' NO FLOOR DEFINED
                    ElseIf NNN >= 0 And NROW >= 0 And NS1 >= 0 Then
                        ' ALL should be defined
                        MsgBox(ex.ToString, , MyProgName & ": Error Reading floors for building")
                    End If
                End Try

                Try ' COLUMNS
                    ' Columns use the same three-bound header and the same read order as floors.
                    Lmain = E.IndexOf(DIVS, N)
                    V = E.Substring(N, Lmain - N)
                    NNN = CType(V, Integer)
                    N += V.Length + 1 ' COMMA
                    Lmain = E.IndexOf(DIVS, N)
                    V = E.Substring(N, Lmain - N)
                    NROW = CType(V, Integer)
                    N += V.Length + 1 ' COMMA
                    Lmain = E.IndexOf(ControlChars.CrLf, N)
                    V = E.Substring(N, Lmain - N)
                    NS1 = CType(V, Integer)
                    N += V.Length + 2 ' COMMA

                    If NNN >= 0 And NROW >= 0 And NS1 >= 0 Then
                        ReDim Columns(NNN, NROW, NS1)
                    Else
                        Throw New Exception
                    End If

                    For I3 = 0 To NS1
                        For I1 = 0 To NNN
                            For I2 = 0 To NROW
                                Columns(I1, I2, I3) = New BuildingColumn()
                                Columns(I1, I2, I3).String_ToBuildingColumn(E, N, DIVS, MyVER)
                            Next
                        Next
                    Next
                Catch ex As Exception
                    If NNN >= 0 And NROW >= 0 And NS1 >= 0 Then
                        ' ALL should be defined
                        MsgBox(ex.ToString, , MyProgName & ": Error reading columns for building")

                    ElseIf NNN < 0 Or NROW < 0 Or NS1 < 0 Then
                        ' NO COLUMNS DEFINED
                    End If
                End Try

                Try ' WALLS
                    Lmain = E.IndexOf(ControlChars.CrLf, N)
                    V = E.Substring(N, Lmain - N)
                    ' Walls and beams are plain lists with one upper-bound line. A value of -1
                    ' gives an empty array, and no walls are read.
                    NNN = CType(V, Integer)
                    N += V.Length + 2 ' COMMA

                    ReDim Walls(NNN)
                    For I1 = 0 To NNN

                        Walls(I1) = New BuildingWall
                        Walls(I1).String_ToBuildingWall(E, N, DIVS, MyVER)
                    Next I1
                Catch ex As Exception
                    ' The test uses NROW and NS1 left over from the column header, so a wall read
                    ' error is shown only if those are also non-negative. I1 in the message is the
                    ' wall that failed.
                    If NNN >= 0 And NROW >= 0 And NS1 >= 0 Then
                        ' ALL should be defined
                        MsgBox(ex.ToString, , MyProgName & ": Error reading building wall " & I1)
                    ElseIf NNN < 0 Or NROW < 0 Or NS1 < 0 Then
                        ' NOTHING DEFINED
                    End If
                End Try

                Try ' BEAMS
                    Lmain = E.IndexOf(ControlChars.CrLf, N)
                    V = E.Substring(N, Lmain - N)
                    NNN = CType(V, Integer)
                    N += V.Length + 2 ' COMMA

                    ReDim Beams(NNN)

                    For I1 = 0 To NNN
                        Beams(I1) = New BuildingBeam
                        Beams(I1).String_ToBuildingBeam(E, N, DIVS, MyVER)


                    Next I1
                Catch ex As Exception
                    ' For beams, showing an error depends only on the beam bound.
                    If NNN >= 0 Then
                        ' ALL should be defined
                        MsgBox(ex.ToString, , MyProgName & ": Error reading building beam " & I1)

                    ElseIf NNN < 0 Then
                        ' NO BEAMS DEFINED
                    End If
                End Try


            Else
                ' NOT A FULL BUILDING MODEL ACTIVE

                If IsActive Is Nothing Then NNN = -1 Else NNN = IsActive.GetUpperBound(0)
                ' In the short form, the full part arrays are generated as a rectangular building
                ' from the stored beam, grade beam and wall flags. NNN is the stage upper bound,
                ' or -1 when no stages exist, in which case the loop below does not run.
                Create_RectBuilding(HasBeams, HasGradeBeams, HasExteriorWalls, HasInteriorWalls, NNN, MyI)
                For I1 = 0 To NNN
                    ' The stage flags read from the text are put back after generation. Loads are
                    ' then computed for each stage, with DOIT true only for stage 0. A failure for
                    ' one stage is shown and the next stage still runs, and GenerateBuildingMat is
                    ' called once, after all stages.
                    IsActive(I1) = IsBase(I1)
                    Try
                        If I1 = 0 Then DOIT = True Else DOIT = False
                        CALC_BuildingLoads(I1, DOIT, MyI, Project3D)
                    Catch ex As Exception
                        MsgBox(ex.ToString, , MyProgName & ": ERROR GENERATING BUILDING LOADS AT OPEN FILE")

                    End Try
                Next
                GenerateBuildingMat(True, Project3D)
            End If

        End Sub
    End Class
End Module
End Namespace
