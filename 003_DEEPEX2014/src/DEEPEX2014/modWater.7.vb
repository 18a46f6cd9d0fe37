' Sets the boundary conditions and starting heads of a two-dimensional grid of GroundWaterPoint
' nodes that is split by two wall columns, nxW1 and nxW2, reaching down to row nyW. Each node gets
' ClosedFlow and DefinedHead flags, a head H with Ho set to the same value, and a category passed
' to Set_StandardGWTboundary. The two stages are either the fixed levels GWT.Z (left) and GWT.Zexc
' (right), or GWT.CustomSurface sampled at node X positions. Set_DefaultFlowBoundaries sets the
' outer edges, the top row and the wall faces, and hands the wall columns to
' Set_PermeableWallNodes when GW.AllowFlowThroughWall is set. Set_FullFlowNodes fills the
' interior. All three write into the same array in place, so where they overlap the later writer
' wins.
Option Explicit On
Option Strict On
Imports System.Math

Namespace DEEPEX2014
Partial Module MODwater
    ''' <summary>
    ''' Writes flags and heads onto edge columns 0 and nx, top row ny and, when LeftWallIsActiveB is
    ''' True, both wall faces down to row nyW. It does not touch interior nodes. The higher stage
    ''' decides which outer edge is fixed over its whole column; the lower edge is closed unless
    ''' GWT.ConstantHead is set.
    ''' </summary>
    Public Sub Set_DefaultFlowBoundaries(
            ByVal MyN As Integer,
            ByRef MyW As MOD_WallResults.WallResults,
            ByRef MyST As MOD_StageClass.Stage,
            ByRef Pw(,) As GroundWaterPoint,
            ByRef GWT As GroundWaterStageData,
            ByVal nxW1 As Integer,
            ByVal nxW2 As Integer,
            ByVal nyW As Integer,
            ByRef LeftWallIsActiveB As Boolean,
            ByRef GW As GroundWater)

        ' Subroutine to set default flow boundaries

        Dim i As Integer
        Dim j As Integer
        Dim nx As Integer
        Dim ny As Integer
        Dim RES As Double   'grid resolution
        Dim ZstageL As Double
        Dim ZstageR As Double

        ' Set some parameters
        RES = MyW.RES.x

        ' These are the highest indices, so column nx is the right edge and row ny the top row
        ' used for the Coast nodes and the corners.
        nx = Pw.GetUpperBound(0)
        ny = Pw.GetUpperBound(1)

        ' Both branches run the same steps. The custom-surface branch differs only in taking the
        ' stages from GWT.CustomSurface at chosen X positions instead of the fixed levels.
        If Not GWT.UseCustomSurface Then

            ' Initially assume a static water surface (not custom surface)
            ZstageL = GWT.Z
            ZstageR = GWT.Zexc

            ' Wall faces, rows 1 to nyW-1, are closed with no fixed head. The left face starts at
            ' ZstageL and is typed Wall; the right face starts at ZstageR and is typed
            ' ImpermeableWall.
            If LeftWallIsActiveB = True Then
                For i = 1 To nyW - 1
                    Pw(nxW1, i).ClosedFlow = True
                    Pw(nxW1, i).DefinedHead = False
                    Pw(nxW1, i).H = ZstageL
                    Pw(nxW1, i).Ho = ZstageL
                    Set_StandardGWTboundary(Pw, nxW1, i, StandardBoundaryGWT.Wall)

                    Pw(nxW2, i).ClosedFlow = True
                    Pw(nxW2, i).DefinedHead = False
                    Pw(nxW2, i).H = ZstageR
                    Pw(nxW2, i).Ho = ZstageR
                    Set_StandardGWTboundary(Pw, nxW2, i, StandardBoundaryGWT.ImpermeableWall)
                Next i

                Pw(nxW1, nyW).ClosedFlow = True
                Pw(nxW1, nyW).DefinedHead = False
                Pw(nxW1, nyW).H = ZstageL
                Pw(nxW1, nyW).Ho = ZstageL
                'iBOUND for left base of wall point
                Set_StandardGWTboundary(Pw, nxW1, i, StandardBoundaryGWT.WallBaseLeft)

                ' The loop above leaves i equal to nyW when nyW is at least 1, so this block and
                ' the WallBaseLeft call just above both address the wall base row.
                Pw(nxW2, i).ClosedFlow = True
                Pw(nxW2, i).DefinedHead = False
                Pw(nxW2, i).H = ZstageR
                Pw(nxW2, i).Ho = ZstageR
                Set_StandardGWTboundary(Pw, nxW2, i, StandardBoundaryGWT.WallBaseRight)
            End If

            ' Equal stages also take this branch; for example, GWT.Z = 5 and GWT.Zexc = 2 make the
            ' left edge the fixed-head side.
            If ZstageL >= ZstageR Then
                ' Waterboard is on the left
                ' Set left boundary
                For j = 0 To ny
                    ' The left edge is fixed at ZstageL over rows 0 to ny, both corners included.
                    Pw(0, j).DefinedHead = True
                    Pw(0, j).ClosedFlow = False
                    Pw(0, j).Ho = ZstageL
                    Pw(0, j).H = ZstageL
                Next j

                ' Without ConstantHead the right edge is closed and typed Wall, and its top node
                ' is typed as the top-right corner. With ConstantHead, rows 1 to ny are fixed at
                ' ZstageR and row 0 is left as it was.
                If Not GWT.ConstantHead Then
                    ' Set right boundary
                    For j = 1 To ny - 1
                        Pw(nx, j).ClosedFlow = True
                        Pw(nx, j).DefinedHead = False
                        Pw(nx, j).Ho = ZstageR
                        Pw(nx, j).H = ZstageR
                        Set_StandardGWTboundary(Pw, nx, j, StandardBoundaryGWT.Wall)
                    Next j

                    Pw(nx, ny).ClosedFlow = True
                    Pw(nx, ny).DefinedHead = False
                    Pw(nx, ny).Ho = ZstageR
                    Pw(nx, ny).H = ZstageR
                    Set_StandardGWTboundary(Pw, nx, ny, StandardBoundaryGWT.TopRightCorner)
                Else
                    For j = 1 To ny
                        Pw(nx, j).ClosedFlow = False
                        Pw(nx, j).DefinedHead = True
                        Pw(nx, j).Ho = ZstageR
                        Pw(nx, j).H = ZstageR
                    Next j
                End If
                ' Top-row nodes between the edges are closed and typed Coast. Their starting head
                ' switches side at MyW.RES.x: with RES.x = 0.5, a node at X = 1 takes ZstageR and
                ' one at X = 0.5 takes ZstageL.
                For i = 1 To nx - 1
                    Pw(i, ny).ClosedFlow = True
                    Pw(i, ny).DefinedHead = False
                    If Pw(i, ny).X > MyW.RES.x Then
                        Pw(i, ny).Ho = ZstageR
                        Pw(i, ny).H = ZstageR
                    Else
                        Pw(i, ny).Ho = ZstageL
                        Pw(i, ny).H = ZstageL
                    End If
                    Set_StandardGWTboundary(Pw, i, ny, StandardBoundaryGWT.Coast)
                Next i
            Else
                ' Waterboard is on the right
                ' Set left boundary
                If Not GWT.ConstantHead Then
                    ' The lower-stage left edge is closed and typed ImpermeableWall at ZstageL.
                    ' The top-left corner below starts at ZstageR instead.
                    For j = 1 To ny - 1
                        Pw(0, j).DefinedHead = False
                        Pw(0, j).ClosedFlow = True
                        Pw(0, j).Ho = ZstageL
                        Pw(0, j).H = ZstageL
                        Set_StandardGWTboundary(Pw, 0, j, StandardBoundaryGWT.ImpermeableWall)
                    Next j

                    Pw(0, ny).ClosedFlow = True
                    Pw(0, ny).DefinedHead = False
                    Pw(0, ny).Ho = ZstageR
                    Pw(0, ny).H = ZstageR
                    Set_StandardGWTboundary(Pw, 0, ny, StandardBoundaryGWT.TopLeftCorner)
                Else
                    ' Set left boundary
                    For j = 1 To ny
                        ' With ConstantHead, rows 1 to ny of the left edge are fixed at ZstageL;
                        ' row 0 is not written in this case.
                        Pw(0, j).DefinedHead = True
                        Pw(0, j).ClosedFlow = False
                        Pw(0, j).Ho = ZstageL
                        Pw(0, j).H = ZstageL
                    Next j
                End If

                ' Set right boundary
                For j = 0 To ny
                    ' The higher-stage right edge is fixed at ZstageR over every row, corners
                    ' included.
                    Pw(nx, j).ClosedFlow = False
                    Pw(nx, j).DefinedHead = True
                    Pw(nx, j).Ho = ZstageR
                    Pw(nx, j).H = ZstageR
                Next j

                For i = 1 To nx - 1
                    Pw(i, ny).ClosedFlow = True
                    Pw(i, ny).DefinedHead = False
                    If Pw(i, ny).X > MyW.RES.x Then
                        Pw(i, ny).Ho = ZstageR
                        Pw(i, ny).H = ZstageR
                    Else
                        Pw(i, ny).Ho = ZstageL
                        Pw(i, ny).H = ZstageL
                    End If
                    Set_StandardGWTboundary(Pw, i, ny, StandardBoundaryGWT.Coast)
                Next i
                ' Runs last in this branch, so it overrides the settings above. Left-edge nodes
                ' whose Y equals ZstageL exactly get a fixed ZstageL head, the top-left corner
                ' included when it lies at that level. ClosedFlow is left unchanged.
                For j = 0 To ny
                    If Pw(0, j).Y = ZstageL Then
                        Pw(0, j).DefinedHead = True
                        Pw(0, j).H = ZstageL
                        Pw(0, j).Ho = ZstageL
                    End If
                Next j
            End If


        Else
            ' Set head boundaries adjacent to walls with custom surface
            ZstageL = GWT.CustomSurface.Y_Surface(Pw(nxW1, 0).X)
            ' The stages are sampled at the row-0 X of the two wall columns and are used only for
            ' the wall faces that follow.
            ZstageR = GWT.CustomSurface.Y_Surface(Pw(nxW2, 0).X)

            ' The wall setup matches the static branch, and i again ends at nyW for the base-row
            ' assignments.
            If LeftWallIsActiveB = True Then
                For i = 1 To nyW - 1
                    Pw(nxW1, i).ClosedFlow = True
                    Pw(nxW1, i).DefinedHead = False
                    Pw(nxW1, i).H = ZstageL
                    Pw(nxW1, i).Ho = ZstageL
                    Set_StandardGWTboundary(Pw, nxW1, i, StandardBoundaryGWT.Wall)

                    Pw(nxW2, i).ClosedFlow = True
                    Pw(nxW2, i).DefinedHead = False
                    Pw(nxW2, i).H = ZstageR
                    Pw(nxW2, i).Ho = ZstageR
                    Set_StandardGWTboundary(Pw, nxW2, i, StandardBoundaryGWT.ImpermeableWall)
                Next i

                Pw(nxW1, nyW).ClosedFlow = True
                Pw(nxW1, nyW).DefinedHead = False
                Pw(nxW1, nyW).H = ZstageL
                Pw(nxW1, nyW).Ho = ZstageL
                'iBOUND for left base of wall point
                Set_StandardGWTboundary(Pw, nxW1, i, StandardBoundaryGWT.WallBaseLeft)

                Pw(nxW2, i).ClosedFlow = True
                Pw(nxW2, i).DefinedHead = False
                Pw(nxW2, i).H = ZstageR
                Pw(nxW2, i).Ho = ZstageR
                Set_StandardGWTboundary(Pw, nxW2, i, StandardBoundaryGWT.WallBaseRight)
            End If

            ' The stages are resampled at the two outer edges, replacing the wall values. For
            ' example, a surface at 3 at Pw(0,0).X and at 6 at Pw(nx,0).X selects the right-hand
            ' branch.
            ZstageL = GWT.CustomSurface.Y_Surface(Pw(0, 0).X)
            ZstageR = GWT.CustomSurface.Y_Surface(Pw(nx, 0).X)
            If ZstageL >= ZstageR Then
                ' Waterboard is on the left
                ' Set left boundary
                For j = 0 To ny
                    Pw(0, j).DefinedHead = True
                    Pw(0, j).ClosedFlow = False
                    Pw(0, j).Ho = ZstageL
                    Pw(0, j).H = ZstageL
                Next j

                If Not GWT.ConstantHead Then
                    ' Set right boundary
                    For j = 1 To ny - 1
                        Pw(nx, j).ClosedFlow = True
                        Pw(nx, j).DefinedHead = False
                        Pw(nx, j).Ho = ZstageR
                        Pw(nx, j).H = ZstageR
                        Set_StandardGWTboundary(Pw, nx, j, StandardBoundaryGWT.Wall)
                    Next j

                    Pw(nx, ny).ClosedFlow = True
                    Pw(nx, ny).DefinedHead = False
                    Pw(nx, ny).Ho = ZstageR
                    Pw(nx, ny).H = ZstageR
                    Set_StandardGWTboundary(Pw, nx, ny, StandardBoundaryGWT.TopRightCorner)
                Else
                    For j = 1 To ny
                        Pw(nx, j).ClosedFlow = False
                        Pw(nx, j).DefinedHead = True
                        Pw(nx, j).Ho = ZstageR
                        Pw(nx, j).H = ZstageR
                    Next j
                End If
                For i = 1 To nx - 1
                    Pw(i, ny).ClosedFlow = True
                    Pw(i, ny).DefinedHead = False
                    If Pw(i, ny).X > MyW.RES.x Then
                        Pw(i, ny).Ho = ZstageR
                        Pw(i, ny).H = ZstageR
                    Else
                        Pw(i, ny).Ho = ZstageL
                        Pw(i, ny).H = ZstageL
                    End If
                    Set_StandardGWTboundary(Pw, i, ny, StandardBoundaryGWT.Coast)
                Next i
            Else
                ' Waterboard is on the right
                ' Set left boundary
                If Not GWT.ConstantHead Then
                    For j = 1 To ny - 1
                        Pw(0, j).DefinedHead = False
                        Pw(0, j).ClosedFlow = True
                        Pw(0, j).Ho = ZstageL
                        Pw(0, j).H = ZstageL
                        Set_StandardGWTboundary(Pw, 0, j, StandardBoundaryGWT.ImpermeableWall)
                    Next j

                    Pw(0, ny).ClosedFlow = True
                    Pw(0, ny).DefinedHead = False
                    Pw(0, ny).Ho = ZstageR
                    Pw(0, ny).H = ZstageR
                    Set_StandardGWTboundary(Pw, 0, ny, StandardBoundaryGWT.TopLeftCorner)
                Else
                    ' Set left boundary
                    For j = 1 To ny
                        Pw(0, j).DefinedHead = True
                        Pw(0, j).ClosedFlow = False
                        Pw(0, j).Ho = ZstageL
                        Pw(0, j).H = ZstageL
                    Next j
                End If

                ' Set right boundary
                For j = 0 To ny
                    Pw(nx, j).ClosedFlow = False
                    Pw(nx, j).DefinedHead = True
                    Pw(nx, j).Ho = ZstageR
                    Pw(nx, j).H = ZstageR
                Next j

                For i = 1 To nx - 1
                    Pw(i, ny).ClosedFlow = True
                    Pw(i, ny).DefinedHead = False
                    If Pw(i, ny).X > MyW.RES.x Then
                        Pw(i, ny).Ho = ZstageR
                        Pw(i, ny).H = ZstageR
                    Else
                        Pw(i, ny).Ho = ZstageL
                        Pw(i, ny).H = ZstageL
                    End If
                    Set_StandardGWTboundary(Pw, i, ny, StandardBoundaryGWT.Coast)
                Next i
                For j = 0 To ny
                    If Pw(0, j).Y = ZstageL Then
                        Pw(0, j).DefinedHead = True
                        Pw(0, j).H = ZstageL
                        Pw(0, j).Ho = ZstageL
                    End If
                Next j
            End If
        End If

        ' In the custom case ZstageL and ZstageR now hold edge values, so they are resampled at
        ' the wall columns first; in the static case they still equal GWT.Z and GWT.Zexc. The call
        ' rewrites rows 1 to nyW of both wall columns whatever LeftWallIsActiveB is, replacing the
        ' closed-face settings.
        If GW.AllowFlowThroughWall Then
            ' If flow through wall is allowed then the boundary conditions are set on the waterboard side
            ' and on the opposite side of the wall
            If GWT.UseCustomSurface Then
                ZstageL = GWT.CustomSurface.Y_Surface(Pw(nxW1, 0).X)
                ZstageR = GWT.CustomSurface.Y_Surface(Pw(nxW2, 0).X)
            End If
            Set_PermeableWallNodes(Pw, ZstageL, ZstageR, nyW, nxW1, nxW2)
        End If

    End Sub
    ''' <summary>
    ''' Opens both wall columns over rows 1 to nyW and splits each at the lower stage ELmin. Nodes
    ''' at or above ELmin get a fixed head equal to their own side's stage and a Wall or
    ''' ImpermeableWall type. Nodes below start at that stage with a free head and are typed
    ''' SpecifiedFlow. For example, ELwl = 10 and ELwr = 4 give ELmin = 4: a left node at Y = 6 is
    ''' fixed at 10, and a left node at Y = 2 is free, starting at 10. The ByRef arguments are only
    ''' read.
    ''' </summary>
    Public Sub Set_PermeableWallNodes(ByRef PW(,) As GroundWaterPoint,
                                      ByRef ELwl As Double,
                                      ByRef ELwr As Double,
                                      ByRef nyW As Integer,
                                      ByRef nxW1 As Integer,
                                      ByRef nxW2 As Integer)

        Dim i As Integer
        Dim ELmin As Double

        ' One threshold serves both faces, so on the higher-stage side the nodes between ELmin and
        ' that side's own stage are fixed as well.
        ELmin = Min(ELwl, ELwr)

        ' Set boundaries for the wall nodes

        ' First set left boundary
        For i = 1 To nyW
            PW(nxW1, i).ClosedFlow = False
            PW(nxW1, i).DefinedHead = False ' Assume variable head within a node

            PW(nxW1, i).H = ELwl
            PW(nxW1, i).Ho = ELwl
            If PW(nxW1, i).Y >= ELmin Then
                PW(nxW1, i).DefinedHead = True
                Set_StandardGWTboundary(PW, nxW1, i, StandardBoundaryGWT.Wall)
            Else
                Set_StandardGWTboundary(PW, nxW1, i, StandardBoundaryGWT.SpecifiedFlow)
            End If

            PW(nxW2, i).ClosedFlow = False
            PW(nxW2, i).DefinedHead = False ' Assume variable head within a node

            PW(nxW2, i).H = ELwr
            PW(nxW2, i).Ho = ELwr
            If PW(nxW2, i).Y >= ELmin Then
                PW(nxW2, i).DefinedHead = True
                Set_StandardGWTboundary(PW, nxW2, i, StandardBoundaryGWT.ImpermeableWall)
            Else
                Set_StandardGWTboundary(PW, nxW2, i, StandardBoundaryGWT.SpecifiedFlow)
            End If

            'iBOUND for top of right side of wall
            'Head at top = Head outside
        Next i

    End Sub
    ''' <summary>
    ''' Gives starting heads to interior nodes, columns 1 to nx-1 up to row ny-1, and types each one
    ''' SpecifiedFlow. Outer edges and row ny are left to Set_DefaultFlowBoundaries. Columns left of
    ''' nxW1 take the left stage and columns right of nxW2 the right stage, while columns between
    ''' take a head spread across the wall. In column i the lowest row written is Ny_A(i), raised to
    ''' 1 when smaller.
    ''' </summary>
    Public Sub Set_FullFlowNodes(
            ByVal MyN As Integer,
            ByRef MyW As MOD_WallResults.WallResults,
            ByRef PW(,) As GroundWaterPoint,
            ByRef GWT As GroundWaterStageData,
            ByRef Ny_A() As Integer,
            ByVal nxW1 As Integer,
            ByVal nxW2 As Integer,
            ByVal nyW As Integer,
            ByRef LeftWallIsActiveB As Boolean)


        ' Subroutine to define the head in the nodes in the domain
        ' behind the waterboard

        Dim i As Integer
        Dim j As Integer
        Dim nx As Integer
        Dim ny As Integer
        Dim ZstageL As Double
        Dim ZstageR As Double
        Dim Delta As Double

        If Not GWT.UseCustomSurface Then
            ZstageL = GWT.Z ' waterboard level
            ZstageR = GWT.Zexc
            nx = PW.GetUpperBound(0)
            ny = PW.GetUpperBound(1)

            ' Behind wall
            For i = 1 To nxW1 - 1
                ' Max keeps row 0 unwritten even when Ny_A(i) is 0 or negative. If Ny_A(i) exceeds
                ' ny-1, the loop is empty and the column gets nothing.
                For j = Max(Ny_A(i), 1) To ny - 1
                    PW(i, j).H = ZstageL
                    PW(i, j).Ho = ZstageL
                    Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                Next j
            Next i

            ' With the wall active, only rows nyW+1 to ny-1 are filled between the faces, so rows
            ' at or below the wall base keep their earlier values.
            If LeftWallIsActiveB = True Then
                'forward parallel to the wall
                Delta = (ZstageR - ZstageL) / (PW(nxW2, nyW).X - PW(nxW1, nyW).X)
                For i = nxW1 To nxW2
                    For j = nyW + 1 To ny - 1
                        PW(i, j).H = ZstageL + Delta * (PW(i, j).X - PW(nxW1, nyW).X)
                        PW(i, j).Ho = PW(i, j).H
                        Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                    Next j
                Next i
            Else
                ' Without an active wall the same slope covers each column from Ny_A(i) upward. It
                ' is still anchored on the X of the two row-nyW base nodes.
                Delta = (ZstageR - ZstageL) / (PW(nxW2, nyW).X - PW(nxW1, nyW).X)
                For i = nxW1 To nxW2
                    For j = Max(Ny_A(i), 1) To ny - 1
                        PW(i, j).H = ZstageL + Delta * (PW(i, j).X - PW(nxW1, nyW).X)
                        PW(i, j).Ho = PW(i, j).H
                        Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                    Next j
                Next i
            End If

            'Right of the wall should be full flow cells except for boundaries on left and right edges

            For i = nxW2 + 1 To nx - 1
                For j = Max(Ny_A(i), 1) To ny - 1
                    PW(i, j).H = ZstageR
                    PW(i, j).Ho = ZstageR
                    Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                Next j
            Next i
        Else
            ' Wherever a loop body runs in this branch, GWT.Z and GWT.Zexc are overwritten by
            ' surface samples before use. Columns outside the wall each take the surface level at
            ' their own row-0 X, so heads vary column by column rather than being one level per
            ' side.
            ZstageL = GWT.Z ' waterboard level
            ZstageR = GWT.Zexc
            nx = PW.GetUpperBound(0)
            ny = PW.GetUpperBound(1)

            ' Behind wall
            For i = 1 To nxW1 - 1
                'get custom surface
                ZstageL = GWT.CustomSurface.Y_Surface(PW(i, 0).X)
                For j = Max(Ny_A(i), 1) To ny - 1
                    PW(i, j).H = ZstageL
                    PW(i, j).Ho = ZstageL
                    Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                Next j
            Next i

            If LeftWallIsActiveB = True Then
                ' The slope is taken between the surface levels at the two face columns and then
                ' applied with the same formula as in the static branch.
                ZstageL = GWT.CustomSurface.Y_Surface(PW(nxW1, 0).X)
                ZstageR = GWT.CustomSurface.Y_Surface(PW(nxW2, 0).X)
                'backwards parallel to the wall
                Delta = (ZstageR - ZstageL) / (PW(nxW2, nyW).X - PW(nxW1, nyW).X)
                For i = nxW1 To nxW2
                    For j = nyW + 1 To ny - 1
                        PW(i, j).H = ZstageL + Delta * (PW(i, j).X - PW(nxW1, nyW).X)
                        PW(i, j).Ho = PW(i, j).H
                        Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                    Next j
                Next i
            Else
                'get custom surface
                For i = nxW1 To nxW2
                    ' Here Delta holds a head rather than a slope: each column between the faces
                    ' takes the surface level at its own row-0 X.
                    Delta = GWT.CustomSurface.Y_Surface(PW(i, 0).X)
                    For j = Max(Ny_A(i), 1) To ny - 1
                        PW(i, j).H = Delta
                        PW(i, j).Ho = PW(i, j).H
                        Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                    Next j
                Next i

            End If

            'Right of the wall should be full flow cells except for boundaries on left and right edges

            For i = nxW2 + 1 To nx - 1
                ' The right-hand region is resampled per column, so each column gets the surface
                ' level above it.
                ZstageR = GWT.CustomSurface.Y_Surface(PW(i, 0).X)
                For j = Max(Ny_A(i), 1) To ny - 1
                    PW(i, j).H = ZstageR
                    PW(i, j).Ho = ZstageR
                    Set_StandardGWTboundary(PW, i, j, StandardBoundaryGWT.SpecifiedFlow)
                Next j
            Next i
        End If

    End Sub

End Module
End Namespace
