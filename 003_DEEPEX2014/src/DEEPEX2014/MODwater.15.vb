Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.MsgBoxStyle
Imports System.Math
Imports System.IO.Directory
Imports System.IO.File
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.Mod_Statistics
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MODwater

#Region "RT Wall Constrain"

    ''' <summary>
    ''' Moves water-table nodes onto the wall outline and keeps Ny_A in step. Left of the wall they
    ''' are snapped to xA at level GWT.Z. Nodes that share a position are merged. A node is added
    ''' beside the wall face, and on the right nodes are pulled down to GWT.Zexc and across to XB.
    ''' The xA and XB values from Inter_ClosedPath_Y and Find_RT_Xlimits_AtEL serve as the left and
    ''' right x limits of the outline at a given elevation.
    ''' </summary>
    Public Sub Refine_RTwall_NyA(ByVal MyN As Integer, ByRef R As RT_Wall, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef Ny_A() As Integer, ByRef MyW As WallInstance)
        Dim xA As Double
        Dim XB As Double
        Dim I As Integer
        Dim J As Integer
        Dim ICheck As Integer
        Dim JCheck As Integer
        Dim TargetJ As Integer
        Dim yW As Double
        Dim yw1 As Double
        Dim k As Integer
        Dim StillEL As Boolean
        Dim NX As Integer
        Dim Ny As Integer
        Dim XA1 As Integer, maxX As Double, NY1 As Integer

        NX = Pw.GetUpperBound(0)
        Ny = Pw.GetUpperBound(1)

        '###Find ELEVATION STILL ACTIVE
        maxX = MyW.X
        ' When segment 1-2 of the outline is horizontal, the right-side pass must stop short of
        ' its far end, so maxX is widened to R.x(2).
        If R.y(1) = R.y(2) Then maxX = Max(maxX, R.x(2))
        ICheck = 1
        JCheck = 3
        StillEL = Pw(ICheck, JCheck).IsActive
        '######################constraint to the left of X=0 in the GWT
        If GWT.Z > R.y(1) Then

            StillEL = Inter_ClosedPath_Y(R.x, R.y, xA, XB, GWT.Z)
            For I = 0 To NX - 1
                TargetJ = Ny_A(I)
                ' Columns are scanned left to right, so the scan can stop at the first water-table
                ' node already past xA.
                If Pw(I, TargetJ).X > xA Then Exit For
                ' When xA lies between this column and the next, the next column's node moves to
                ' (xA, GWT.Z) as an active fixed-head node and takes this column's water-table
                ' row. For example, with xA = 2.0, X values 1.5 and 2.5, and XB = 4, the node at
                ' 2.5 moves to 2.0.
                If Pw(I, TargetJ).X < xA And Pw(I + 1, TargetJ).X > xA Then
                    If Pw(I + 1, TargetJ).X < XB Then
                        Pw(I + 1, TargetJ).X = xA
                        Pw(I + 1, TargetJ).Y = GWT.Z
                        Ny_A(I + 1) = TargetJ
                        Pw(I + 1, TargetJ).ClosedFlow = False
                        Pw(I + 1, TargetJ).DefinedHead = True
                        Pw(I + 1, TargetJ).IsActive = True
                        Pw(I + 1, TargetJ).H = GWT.Z
                        Pw(I + 1, TargetJ).Ho = GWT.Z
                    End If
                End If
            Next I
        End If
        '####### constraint to the right of exc Elevatin in the GWT
        StillEL = Pw(ICheck, JCheck).IsActive
        ' The bound is the smaller of the grid's column count and Ny_A's length, so both Pw(I, …)
        ' and Ny_A(I) stay in range.
        NY1 = Min(NX, Ny_A.GetUpperBound(0))
        For I = 0 To NY1
' The GoTo below comes back here after Ny_A(I) changes, so the new water-table row is checked
' again against the rest of the column.
newN:
            TargetJ = Ny_A(I)
            yW = Pw(I, TargetJ).Y
            yw1 = yW + 0.5
            For J = 0 To Ny
                ' Two rows in one column can hold the same point. The water-table row then
                ' switches to J, and the old node is lifted 0.5 and made inactive. For example, if
                ' rows 4 and 6 both sit at (3.0, 10.0), Ny_A becomes 6 and row 4 moves to Y 10.5.
                ' Because the old node no longer matches, the retry cannot switch back.
                If J <> TargetJ And Pw(I, TargetJ).X = Pw(I, J).X And yW = Pw(I, J).Y Then
                    Ny_A(I) = J
                    Pw(I, TargetJ).Y = yw1
                    Pw(I, TargetJ).IsActive = False
                    Pw(I, J).IsActive = True
                    Pw(I, J).DefinedHead = True
                    GoTo newN
                End If
            Next J
        Next I
        '#### GIVEN STATIC EQUILIBRIA TARGET PLACE TH GWT COMSTRain SHOULD STOP
        StillEL = Pw(ICheck, JCheck).IsActive

        I = I

        XA1 = Min(NX, Ny_A.GetUpperBound(0))
        For I = 0 To XA1
            TargetJ = Ny_A(I)
            ' Only the first column whose water-table node sits exactly at the wall x is handled,
            ' because the loop exits after it whether or not a node was added.
            If Pw(I, TargetJ).X = MyW.X Then
                StillEL = Find_RT_Xlimits_AtEL(R, GWT.Z, xA, XB)
                If R.y(1) = R.y(2) And R.x(2) > MyW.X Then
                    If Pw(I, TargetJ).X < xA Then
                        If Pw(I, TargetJ).Y > R.y(1) Then
                            ' The next column gets a closed-flow node at the same elevation only
                            ' when its water table lies in a different row. That node then joins
                            ' this row with head GWT.Z.
                            If Ny_A(I + 1) <> TargetJ Then

                                Pw(I + 1, TargetJ).DefinedHead = True
                                Pw(I + 1, TargetJ).IsActive = True
                                Pw(I + 1, TargetJ).ClosedFlow = True
                                Pw(I + 1, TargetJ).Y = Pw(I, TargetJ).Y
                                Pw(I + 1, TargetJ).Ho = GWT.Z
                                Pw(I + 1, TargetJ).H = GWT.Z
                                Ny_A(I + 1) = TargetJ
                            End If
                        End If

                    End If
                End If
                Exit For
            End If
        Next I
        '####### EXIT constraint further IN the GWT
        StillEL = Pw(ICheck, JCheck).IsActive

        ' The right-side pass runs only when the excavation level is above R.y(0) + R.Tt.
        If GWT.Zexc > R.y(0) + R.Tt Then
            StillEL = Find_RT_Xlimits_AtEL(R, GWT.Zexc, xA, XB)

            ' Columns are walked right to left. The whole Sub ends once the column to the left
            ' reaches maxX, so nodes at or left of the wall face are never touched here.
            For I = Min(NX, Ny_A.GetUpperBound(0)) To 1 Step -1
                TargetJ = Ny_A(I)
                If Pw(I - 1, TargetJ).X <= maxX Then
                    Exit Sub
                End If
                ' A water-table node above the excavation level is lowered to GWT.Zexc and becomes
                ' an active fixed-head node.
                If Pw(I, TargetJ).Y > GWT.Zexc Then


                    Pw(I, TargetJ).Y = GWT.Zexc
                    Pw(I, TargetJ).DefinedHead = True
                    Pw(I, TargetJ).IsActive = True
                    Pw(I, TargetJ).ClosedFlow = False
                    Pw(I, TargetJ).Y = Pw(I, TargetJ).Y
                    Pw(I, TargetJ).Ho = GWT.Z
                    Pw(I, TargetJ).H = GWT.Z
                End If

                ' When XB falls between the left column and this one, the left column's node moves
                ' onto XB with head GWT.Zexc and joins this row. The Sub then ends, so no further
                ' columns are processed.
                If Pw(I, TargetJ).X > XB And Pw(I - 1, TargetJ).X < XB Then
                    Pw(I - 1, TargetJ).X = XB
                    Pw(I - 1, TargetJ).DefinedHead = True
                    Pw(I - 1, TargetJ).IsActive = True
                    Pw(I - 1, TargetJ).ClosedFlow = True
                    Pw(I - 1, TargetJ).Y = Pw(I, TargetJ).Y
                    Pw(I - 1, TargetJ).Ho = GWT.Zexc
                    Pw(I - 1, TargetJ).H = GWT.Zexc
                    Ny_A(I - 1) = TargetJ
                    Exit Sub
                End If

                ' A node already left of XB is pushed right onto XB as an active closed-flow node
                ' with head GWT.Zexc.
                If Pw(I, TargetJ).X < XB Then
                    Pw(I, TargetJ).X = XB
                    Pw(I, TargetJ).X = XB
                    Pw(I, TargetJ).DefinedHead = True
                    Pw(I, TargetJ).IsActive = True
                    Pw(I, TargetJ).ClosedFlow = True
                    Pw(I, TargetJ).Y = Pw(I, TargetJ).Y
                    Pw(I, TargetJ).Ho = GWT.Zexc
                    Pw(I, TargetJ).H = GWT.Zexc
                End If
            Next I
        End If
        StillEL = Pw(ICheck, JCheck).IsActive

    End Sub

    ''' <summary>
    ''' Resets the flags of every node from its OnWallIndex and the water-table rows in Ny_A. It
    ''' then lines up the nodes above the water table under each column's water-table node. Ny_A
    ''' must cover every column from 0 to NX.
    ''' </summary>
    Public Sub Second_Round_Refine_GW_RT_Wal(MyN As Integer, ByRef R As RT_Wall, ByRef Pw As GroundWaterPoint(,), ByRef Ny_A() As Integer, ByRef GWT As GroundWaterStageData)
        Dim NX As Integer
        Dim Ny As Integer
        Dim I As Integer
        Dim J As Integer

        NX = Pw.GetUpperBound(0)
        Ny = Pw.GetUpperBound(1)
        For I = 0 To NX
            For J = 0 To Ny
                If Pw(I, J).OnWallIndex = 0 Then
                    Pw(I, J).IsActive = False
                Else

                    ' Rows above the column's water-table row are dry and inactive. Rows at or
                    ' below it are active.
                    If J < Ny_A(I) Then
                        Pw(I, J).IsActive = False
                        Pw(I, J).IsAboveGWT = True
                    Else
                        Pw(I, J).IsActive = True
                        Pw(I, J).IsAboveGWT = False
                    End If

                    ' Only nodes at or below GWT.Z change here. Those below it become closed flow,
                    ' and those exactly at it become fixed head. Nodes above GWT.Z keep the state
                    ' set just above.
                    Select Case Pw(I, J).OnWallIndex
                        Case 7
                            If Pw(I, J).Y < GWT.Z Then
                                Pw(I, J).IsActive = True
                                Pw(I, J).ClosedFlow = True
                                Pw(I, J).DefinedHead = False
                            ElseIf Pw(I, J).Y = GWT.Z Then
                                Pw(I, J).IsActive = True
                                Pw(I, J).ClosedFlow = False

                                Pw(I, J).DefinedHead = True
                            End If
                        Case 12
                            If Pw(I, J).Y < GWT.Z Then
                                Pw(I, J).IsActive = True
                                Pw(I, J).ClosedFlow = True
                                Pw(I, J).DefinedHead = False
                            ElseIf Pw(I, J).Y = GWT.Z Then
                                Pw(I, J).IsActive = True
                                Pw(I, J).ClosedFlow = False

                                Pw(I, J).DefinedHead = True
                            End If
                    End Select

                End If
            Next J
        Next I

        ' In inner columns, the rows above the water table take the x of the water-table node, so
        ' each column stays vertical above it. For example, with Ny_A(4) = 3 and Pw(4, 3).X = 2.7,
        ' rows 0 to 2 get X = 2.7.
        For I = 1 To NX - 1
            If Ny_A(I) > 0 Then
                For J = 0 To Ny_A(I) - 1
                    Pw(I, J).X = Pw(I, Ny_A(I)).X
                Next J
            End If
        Next I

    End Sub

    ''' <summary>
    ''' Turns the nodes with OnWallIndex 7 or 12 that lie above corner 1 and at or below GWT.Z into
    ''' fixed-head nodes. This happens only when GWT.Z is above GWT.Zexc.
    ''' </summary>
    Public Sub RT_Wall_DrainBackFace(ByRef MyN As Integer, ByRef PW As GroundWaterPoint(,), ByRef GWT As GroundWaterStageData, ByVal Xwall As Double, ByRef R As RT_Wall)
        Dim NX As Integer
        Dim Ny As Integer
        Dim I As Integer
        Dim J As Integer

        Dim Yw As Double
        NX = PW.GetUpperBound(0)
        Ny = PW.GetUpperBound(1)
        For I = 0 To NX
            For J = 0 To Ny
                If GWT.Z > GWT.Zexc Then
                    Yw = R.y(1)
                    If PW(I, J).OnWallIndex = 7 Or PW(I, J).OnWallIndex = 12 Then
                        If PW(I, J).Y <= GWT.Z And PW(I, J).Y > Yw Then
                            PW(I, J).DefinedHead = True
                            PW(I, J).ClosedFlow = False
                            ' The head is the node's own elevation unless GWT.Zexc is higher. For
                            ' example, Y = 8 and Zexc = 5 give H = 8, while Y = 4 and Zexc = 5
                            ' give H = 5.
                            PW(I, J).H = Max(PW(I, J).Y, GWT.Zexc)
                            PW(I, J).Ho = PW(I, J).H
                        End If
                    End If

                End If
            Next J
        Next I

    End Sub

    ''' <summary>
    ''' Snaps one node in each column to the water surface and resets Ny_A to that row. It then
    ''' moves a node onto the wall at the left water level. Finally, it raises inactive nodes just
    ''' below a horizontal segment 1-2 onto that segment as closed-flow nodes with their own
    ''' neighbour lists.
    ''' </summary>
    Public Sub Third_Round_Refine_GW_RT_Wal(MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef Pw(,) As GroundWaterPoint, ByRef MyST As Stage, ByRef GWT As GroundWaterStageData, ByRef Ny_A() As Integer, ByRef P3 As Project3D_Deep)
        Dim I As Integer
        Dim J As Integer
        Dim y1 As Integer
        Dim I1 As Integer
        Dim NX As Integer
        Dim Ny As Integer
        Dim yA As Double
        Dim yB As Double
        Dim YW As Double
        Dim dy12 As Double
        Dim dy2w As Double
        Dim StillEL As Boolean
        Dim xA As Double
        Dim XB As Double

        NX = Pw.GetUpperBound(0)
        Ny = Pw.GetUpperBound(1)

        For I = 0 To NX
            For J = 0 To Ny - 1
                yA = Pw(I, J).Y
                yB = Pw(I, J + 1).Y
                ' YW is the stage water level at the node's x, capped by the ground surface from
                ' Y_Surface.
                YW = Y_water(MyN, MyST.Water, Pw(I, J).X, MyST.SurfaceR(0).X)
                YW = Min(YW, Y_Surface(MyN, Pw(I, J).X, MyST, MyW, P3, False))
                ' Y falls as J grows, so this finds the first pair of rows that brackets YW. The
                ' closer of the two nodes moves onto YW. For example, yA = 10, yB = 9 and YW = 9.7
                ' give 0.3 < 0.7, so row J moves to 9.7 and Ny_A(I) = J.
                If yA >= YW And YW >= yB Then
                    dy12 = yA - YW
                    dy2w = YW - yB
                    If dy12 < dy2w Then
                        Pw(I, J).Y = YW
                        Pw(I, J).DefinedHead = True
                        Pw(I, J).Ho = YW
                        Pw(I, J).H = YW
                        Ny_A(I) = J
                    Else
                        Pw(I, J + 1).Y = YW
                        Pw(I, J + 1).DefinedHead = True
                        Pw(I, J + 1).Ho = YW
                        Pw(I, J + 1).H = YW
                        Ny_A(I) = J + 1
                    End If
                    Exit For
                End If
            Next J
        Next I
        yA = MyST.Water.Z
        yB = MyST.Water.Zexc
        StillEL = Find_RT_Xlimits_AtEL(R, yA, xA, XB)
        ' Only rows whose column-0 node lies exactly at Water.Z are searched. The GoTo leaves both
        ' loops after the first node that straddles xA has been moved onto it.
        For J = 0 To Ny
            If Pw(0, J).Y = yA Then
                For I1 = 0 To NX - 1
                    If Pw(I1, J).X < xA And Pw(I1 + 1, J).X > xA Then
                        Pw(I1 + 1, J).X = xA
                        Pw(I1 + 1, J).Y = yA
                        Pw(I1 + 1, J).DefinedHead = True
                        Pw(I1 + 1, J).Ho = yA
                        Pw(I1 + 1, J).H = yA
                        Pw(I1 + 1, J).IsActive = True
                        GoTo WaterLineDone
                    End If

                Next I1
            End If
        Next J
WaterLineDone:

        ' This step needs segment 1-2 to be horizontal, to have nonzero length, and to reach right
        ' of the wall x.
        If R.x(1) <> R.x(2) And R.y(1) = R.y(2) And R.x(2) > MyW.X Then
            For I = 0 To NX
                ' Each column is scanned from the bottom up, stopping at row 1 so that row y1 - 1
                ' is always in range.
                For y1 = Ny To 1 Step -1
                    If Pw(I, y1).X > R.x(1) And Pw(I, y1).X < R.x(2) Then
                        If Pw(I, y1).Y < R.y(1) And Pw(I, y1 - 1).Y > R.y(1) Then
                            If Pw(I, y1).IsActive = False Then
                                Pw(I, y1).IsActive = True
                                Pw(I, y1).Y = R.y(1)
                                Pw(I, y1).ClosedFlow = True
                                Pw(I, y1).DefinedHead = False
                                Pw(I, y1).Ho = GWT.Z
                                Pw(I, y1).H = GWT.Z


                                ReDim Preserve Pw(I, y1).I(2)
                                ReDim Preserve Pw(I, y1).J(2)
                                Pw(I, y1).I(0) = I + 1
                                Pw(I, y1).I(1) = I
                                Pw(I, y1).I(2) = I - 1
                                Pw(I, y1).J(0) = y1
                                Pw(I, y1).J(1) = y1 - 1
                                Pw(I, y1).J(2) = y1
                                Pw(I, y1).IsAboveGWT = False
                            End If
                        End If
                    End If
                Next y1
            Next I
        End If

    End Sub

    ''' <summary>
    ''' Runs only when segment 1-2 is horizontal and reaches past MyW.RES.x. A first pass fixes the
    ''' nodes on that segment, at corner 2, and at the left and right x limits of each node's
    ''' elevation. A second pass repairs nodes that lie at or above the node in the row above.
    ''' </summary>
    Public Sub Fourth_Round_CheckCF_ATline1(MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef Pw(,) As GroundWaterPoint, ByRef MyST As Stage, ByRef GWT As GroundWaterStageData)
        Dim I As Integer
        Dim J As Integer
        Dim NX As Integer
        Dim Ny As Integer
        Dim IU As Integer
        Dim Ju As Integer
        Dim y1 As Integer
        Dim yushift As Double
        Dim ydrop As Double
        Dim yleft As Double
        Dim yright As Double
        Dim yleft1 As Double
        Dim StillEL As Boolean
        Dim xLel As Double
        Dim Xuel As Double
        Dim AnErr As Exception
        Dim J1 As Integer
        Dim xLel1 As Double
        Dim xrel1 As Double
        Dim Jabove As Integer
        Dim NY1 As Integer

        NX = Pw.GetUpperBound(0)
        Ny = Pw.GetUpperBound(1)
        If R.x(1) <> R.x(2) = True And R.y(1) = R.y(2) And MyW.RES.x < R.x(2) Then

            Dim Flag As Boolean
            Dim iW As Integer
            For I = 0 To NX
                For J = 0 To Ny
                    ' Closed-flow nodes lying strictly inside segment 1-2 are activated with wall
                    ' boundary type 1 and given head GWT.Z.
                    If Pw(I, J).ClosedFlow = True And Pw(I, J).Y = R.y(1) And Pw(I, J).X > R.x(1) And Pw(I, J).X < R.x(2) Then
                        Pw(I, J).IsActive = True
                        Set_StandardGWTboundary_RT_Wall(R, Pw, I, J, 1)
                        IU = Pw(I, J).I(2)
                        Ju = Pw(I, J).J(2)
                        ' Slot 2 of the neighbour list is redirected to the node directly above
                        ' whenever its current node is not an active closed-flow node.
                        If Pw(IU, Ju).ClosedFlow = False Or Pw(IU, Ju).IsActive = False Then
                            Pw(I, J).I(2) = I
                            Pw(I, J).J(2) = J - 1
                        End If
                        Pw(I, J).Ho = GWT.Z
                        Pw(I, J).Hp = GWT.Z
                    Else
                        ' Coordinates are compared at 6 decimals, so a node that is only nearly on
                        ' corner 2 still matches. It gets two neighbours, (I, J-1) and (I+1, J),
                        ' before boundary type 12 is applied.
                        If Round(Pw(I, J).X, 6) = Round(R.x(2), 6) And Round(Pw(I, J).Y, 6) = Round(R.y(2), 6) Then
                            Pw(I, J).ClosedFlow = True
                            Pw(I, J).IsActive = True
                            Pw(I, J).Ho = GWT.Z
                            Pw(I, J).H = GWT.Z


                            ReDim Preserve Pw(I, J).I(1)
                            ReDim Preserve Pw(I, J).J(2)
                            Pw(I, J).I(0) = I
                            Pw(I, J).I(1) = I + 1
                            Pw(I, J).J(0) = J - 1
                            Pw(I, J).J(1) = J
                            Set_StandardGWTboundary_RT_Wall(R, Pw, I, J, 12)
                        End If
                    End If
                    ' Nodes above both water levels are turned off.
                    If Pw(I, J).Y > Max(GWT.Z, GWT.Zexc) Then Pw(I, J).IsActive = False
                    StillEL = Find_RT_Xlimits_AtEL(R, Pw(I, J).Y, xLel, Xuel)
                    If StillEL = True Then
                        iW = Detect_RT_Wall_POS(R, Pw(I, J).X, Pw(I, J).Y)
                        If I > 0 Then
                            ' When the column to the left lies left of xLel, a node above corner 2
                            ' for which Detect_RT_Wall_POS returns 0 moves onto xLel as a
                            ' closed-flow node of type 7.
                            If iW = 0 And Pw(I - 1, J).X < xLel And J >= 1 Then
                                If Pw(I, J).Y > R.y(2) Then
                                    Pw(I, J).X = xLel
                                    Set_StandardGWTboundary_RT_Wall(R, Pw, I, J, 7)
                                    Pw(I, J).ClosedFlow = True
                                    Pw(I, J).IsActive = True
                                End If
                            End If
                        End If
                        If Pw(I, J).X <= xLel Then
                            If Pw(I, J).Y = GWT.Z Then
                                Pw(I, J).Y = GWT.Z
                                Pw(I, J).Ho = GWT.Z
                                Pw(I, J).H = GWT.Z
                                Pw(I, J).DefinedHead = True
                                Pw(I, J).ClosedFlow = False
                            End If
                            If (iW < 0) And Pw(I, J).DefinedHead = False Then
                                If Pw(I, J).Y < GWT.Z Then
                                    Pw(I, J).IsActive = True
                                    Try
                                        NY1 = Pw(I, J).I.GetUpperBound(0)
                                        NY1 = NY1
                                    Catch ex As Exception
                                        AnErr = ex
                                        Set_StandardGWTboundary(Pw, I, J, 0)
                                    End Try
                                End If

                            End If

                        End If
                        ' A node at or right of Xuel is moved to GWT.Zexc and made fixed head,
                        ' which changes its Y.
                        If Pw(I, J).X >= Xuel Then
                            Pw(I, J).Y = GWT.Zexc
                            Pw(I, J).Ho = GWT.Zexc
                            Pw(I, J).H = GWT.Zexc
                            Pw(I, J).DefinedHead = True
                            Pw(I, J).ClosedFlow = False
                        End If


                    End If
                    ' The limits are looked up again because the steps above may have moved the
                    ' node's Y.
                    StillEL = Find_RT_Xlimits_AtEL(R, Pw(I, J).Y, xLel, Xuel)
                    If Pw(I, J).Y > R.y(2) And StillEL Then
                        If Pw(I, J).ClosedFlow And I < Pw.GetUpperBound(0) And I > 0 Then

                            '############UPPER NODE
                            If Pw(I, J).I(2) = Nothing Then
                                Pw(I, J).I(2) = I + 1
                                Pw(I, J).J(2) = J + 1
                            End If

                        Else
                            'IS active THIS IS A NONACTIVE DRY AREA
                            If Pw(I, J).X < xLel And Pw(I, J).IsActive = False And Pw(I, J).Y < GWT.Z Then
                                If I > 0 And J > 0 Then
                                    Pw(I, J).IsActive = True
                                    Set_StandardGWTboundary(Pw, I, J, 0)
                                    I = I

                                End If
                            End If
                        End If

                    End If

                Next J
            Next I

            'Refine TGWT
            yleft1 = Pw(11, 11).X
            yleft = Pw(11, 11).Y
            yright = Pw(11, 12).X
            ydrop = Pw(11, 12).Y
            yushift = Pw(11, 10).Y

            I = I

            For I = 0 To NX
                ' Rows are scanned from Ny-1 up to 2, so rows J-1 and J+1 are always in range.
                For J = Ny - 1 To 2 Step -1
                    ' An inactive closed-flow node that lies at or above the active node in the
                    ' row above it moves to the midpoint of its two vertical neighbours. For
                    ' example, Y = 10 above and 9 below give 9.5. The node becomes an open active
                    ' node, and the node below takes closed-flow boundary 1.
                    If Pw(I, J).IsActive = False And Pw(I, J - 1).IsActive = True And Pw(I, J).ClosedFlow Then
                        If Pw(I, J).Y >= Pw(I, J - 1).Y And Pw(I, J).X < R.x(2) Then
                            Pw(I, J).Y = (Pw(I, J - 1).Y + Pw(I, J + 1).Y) / 2
                            Pw(I, J).X = (Pw(I, J - 1).X + Pw(I, J + 1).X) / 2
                            Set_StandardGWTboundary(Pw, I, J, 0)
                            Pw(I, J).ClosedFlow = False
                            Pw(I, J).IsActive = True
                            If Pw(I, J).X < R.x(2) Then
                                Pw(I, J).IsAboveGWT = False
                                Pw(I, J).Ho = GWT.Z
                                Pw(I, J).H = GWT.Z
                            End If
                            Set_StandardGWTboundary(Pw, I, J + 1, 1)
                            'check if cf if not drain
                            IU = Pw(I, J).I(0)
                            Ju = Pw(I, J).J(0)
                            ' If the slot-0 neighbour is not an active closed-flow node, slot 0 is
                            ' shifted one column right and one row up.
                            If Pw(IU, Ju).ClosedFlow = False Or Pw(IU, Ju).IsActive = False Then
                                Pw(I, J).I(0) = IU + 1
                                Pw(I, J).J(0) = Ju - 1
                            End If
                            Pw(I, J + 1).ClosedFlow = True
                            Pw(I, J + 1).IsActive = True
                            If Pw(I, J).X < R.x(2) Then
                                Pw(I, J + 1).IsAboveGWT = False
                                Pw(I, J + 1).Ho = GWT.Z
                                Pw(I, J + 1).H = GWT.Z
                            End If
                            I = I
                        End If
                    End If
                Next J
            Next I
        End If


    End Sub

    ''' <summary>
    ''' Sets the standard boundaries and heads on the inner nodes that have a nonzero OnWallIndex,
    ''' plus maximum heads for gallery nodes at base level. It then sets the outer edges: the side
    ''' with the higher level becomes a fixed-head column, and the other side and the bottom row
    ''' become closed flow.
    ''' </summary>
    Public Sub Set_DefaultFlowBoundaries_RT_Wall(ByVal MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef MyST As Stage, ByRef Pw(,) As GroundWaterPoint, ByRef GWT As GroundWaterStageData, nxW1 As Integer, nxW2 As Integer, nyW As Integer)
        Dim I As Integer
        Dim J As Integer
        Dim NX As Integer
        Dim Ny As Integer

        Dim HL As Double
        Dim HR As Double
        Dim RES As Double
        Dim zb1 As Double
        Dim ce As Double
        Dim H As Double
        Dim xEnd0 As Double
        Dim xEnd As Double
        Dim yG As Double
        Dim GA As DrainageGallery
        Dim x As Double

        NX = Pw.GetUpperBound(0)
        Ny = Pw.GetUpperBound(1)
        HL = GWT.Z
        HR = GWT.Zexc
        RES = MyW.RES.x
        RES = MyW.RES.x
        ' For a horizontal segment 1-2, the left/right split point RES is widened to R.x(2).
        If R.y(1) = R.y(2) Then RES = Max(RES, R.x(2))


        yG = R.y(0)
        For I = 1 To NX - 1
            For J = 1 To Ny - 1

                If Pw(I, J).OnWallIndex >= 1 Then
                    Set_StandardGWTboundary_RT_Wall(R, Pw, I, J, Pw(I, J).OnWallIndex)
                    Pw(I, J).ClosedFlow = True
                    ' A node at or left of RES, or any node with OnWallIndex 7, gets the left
                    ' level. The else branch therefore covers every node right of RES.
                    If Pw(I, J).X <= RES Or Pw(I, J).OnWallIndex = 7 Then
                        H = HL
                    ElseIf Pw(I, J).X > RES Or Pw(I, J).OnWallIndex = 3 Then
                        H = HR



                    End If
                    ' The head never drops below the node's elevation. For example, HR = 6 at a
                    ' node with Y = 7 gives H = 7.
                    Pw(I, J).H = Max(H, Pw(I, J).Y)
                    Pw(I, J).Ho = Pw(I, J).H

                    If R.Galleries.Count > 0 Then
                        ' Gallery heads apply only to nodes at R.y(0), matched to 4 decimals.
                        If Round(Pw(I, J).Y, 4) = Round(yG, 4) Then
                            For Each GA In R.Galleries
                                For Each x In GA.xBase
                                    ' Gallery base x values are measured from RES. The Exit For
                                    ' leaves only the xBase loop, so a later gallery can still
                                    ' overwrite MaxHead.
                                    If Round(x + RES, 5) = Round(Pw(I, J).X, 5) Then
                                        Pw(I, J).HasMaxHead = True
                                        Pw(I, J).MaxHead = GA.Y + yG - GA.r
                                        Exit For
                                    End If
                                Next
                            Next

                        End If
                    End If
                End If
            Next J
        Next I

        ' When HL ≥ HR, the whole left edge, corners included, is fixed at HL. The right edge is
        ' closed flow with types 4 and 6, and the bottom row uses type 1.
        If HL >= HR Then
            For J = 0 To Ny
                Pw(0, J).DefinedHead = True
                Pw(0, J).ClosedFlow = False
                Pw(0, J).Ho = HL
                Pw(0, J).H = HL
            Next J

            For J = 1 To Ny - 1
                Pw(NX, J).ClosedFlow = True
                Pw(NX, J).DefinedHead = False
                Pw(NX, J).Ho = HR
                Pw(NX, J).H = HR
                Set_StandardGWTboundary(Pw, NX, J, 4)
            Next J
            Pw(NX, Ny).ClosedFlow = True
            Pw(NX, Ny).DefinedHead = False
            Pw(NX, Ny).Ho = HR
            Pw(NX, Ny).H = HR
            Set_StandardGWTboundary(Pw, NX, Ny, 6)
            For I = 1 To NX - 1
                Pw(I, Ny).ClosedFlow = True
                Pw(I, Ny).DefinedHead = False
                ' On the bottom row, the side is chosen by MyW.RES.x itself, not by the widened
                ' RES used above.
                If Pw(I, Ny).X > MyW.RES.x Then
                    Pw(I, Ny).Ho = HR
                    Pw(I, Ny).H = HR
                Else
                    Pw(I, Ny).Ho = HL
                    Pw(I, Ny).H = HL
                End If
                Set_StandardGWTboundary(Pw, I, Ny, 1)
            Next I
        Else 'hr>hl
            ' When HR > HL, the setup is mirrored: the left edge is closed flow with types 2 and
            ' 5, and the right edge is fixed at HR.
            For J = 1 To Ny - 1
                Pw(0, J).DefinedHead = False
                Pw(0, J).ClosedFlow = True
                Pw(0, J).Ho = HL
                Pw(0, J).H = HL
                Set_StandardGWTboundary(Pw, 0, J, 2)

            Next J
            Pw(0, Ny).ClosedFlow = True
            Pw(0, Ny).DefinedHead = False
            Pw(0, Ny).Ho = HL
            Pw(0, Ny).H = HL
            Set_StandardGWTboundary(Pw, 0, Ny, 5)
            For J = 0 To Ny
                Pw(NX, J).ClosedFlow = False
                Pw(NX, J).DefinedHead = True
                Pw(NX, J).Ho = HR
                Pw(NX, J).H = HR

            Next J
            For I = 1 To NX - 1
                Pw(I, Ny).ClosedFlow = True
                Pw(I, Ny).DefinedHead = False
                If Pw(I, Ny).X > MyW.RES.x Then
                    Pw(I, Ny).Ho = HR
                    Pw(I, Ny).H = HR
                Else
                    Pw(I, Ny).Ho = HL
                    Pw(I, Ny).H = HL
                End If

                Set_StandardGWTboundary(Pw, I, Ny, 1)

            Next I

        End If
    End Sub

#End Region

#Region "Flow Net"

    ''' <summary>
    ''' Computes pore pressure at every point of each R.RL line for stage MyN and stores it in up(J,
    ''' MyN), or 0 when the calculation throws. After Refine_RT_U_wall, the nonzero values on
    ''' sloping or vertical lines are copied into the wall's left or right pressure rows.
    ''' </summary>
    Public Sub U_Wall_FlowNet_RT(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallResults, ByRef ST As Stage, ByRef GWT As GroundWaterStageData, ByRef MyUS As Integer, ByRef MyI As ProjectInformation, ByRef GW As GroundWater, ByRef MyWinst As WallInstance, ByRef P3 As Project3D_Deep)
        Dim I As Integer
        Dim J0 As Integer
        Dim J As Integer
        Dim Nx As Integer
        Dim M, I1 As Integer
        Dim u As Double
        Dim ML As Double
        Dim Yw As Double
        Dim J1 As Integer
        Dim MyS As PorosityDistribution
        Dim RES As Double
        Dim MINY, MINx, maxY As Double
        Dim xA As Double
        Dim XB As Double
        Dim X As Double
        Dim i111 As Integer
        Dim stillEL As Boolean
        Dim AnErr As Exception
        Dim yR As Double
        Dim yL As Double
        Dim iW As Integer

        Nx = R.RL.GetUpperBound(0)
        RES = MyW.RES.x
        If R.y(1) = R.y(2) Then RES = Max(RES, R.x(2))



        MINY = R.y(0)
        maxY = MyW.RES.Top
        ' Only points between ML (RES.Top - RES.L) and RES.Top are copied to the wall. For
        ' example, Top = 10 and L = 15 give a range of -5 to 10.
        ML = MyW.RES.Top - MyW.RES.L

        For I = 0 To Nx
            If R.RL(I).xp IsNot Nothing Then
                M = R.RL(I).xp.GetUpperBound(0)
                For J = 0 To M
                    Try
                        u = U_Point_FlowNet_RT_Wall(MyN, R, MyWinst, ST, RES, ST.Pwp, R.RL(I).xp(J), R.RL(I).yp(J), GWT, MyUS, MyI, GW, P3)


                        R.RL(I).up(J, MyN) = u

                    Catch ex As Exception
                        AnErr = ex
                        u = 0
                        R.RL(I).up(J, MyN) = 0
                    End Try
                Next J
            Else
                I = I
            End If
        Next I
        Refine_RT_U_wall(MyN, R, GWT, MyW.RES.x)

        For I = 0 To Nx
            If R.RL(I).yp IsNot Nothing Then
                M = R.RL(I).yp.GetUpperBound(0)
                ' Lines whose two ends share one elevation are skipped.
                If R.RL(I).yp(0) = R.RL(I).yp(M) Then
                Else
                    yR = R.RL(I).yp(0)
                    yL = R.RL(I).yp(M)
                    ' SwapValues is used so that yR ends up as the lower end of the line.
                    If yR > yL Then SwapValues(yL, yR)
                    For J = 0 To M
                        Try
                            ' Zero pressures are skipped, so they never overwrite a value already
                            ' stored in WpresL or WpresR.
                            If R.RL(I).up(J, MyN) = 0 Then Continue For
                            If R.RL(I).yp(J) <= maxY And R.RL(I).yp(J) >= ML Then
                                Yw = R.RL(I).yp(J)
                                ' Points exactly at a line end are nudged 0.01 inward before the
                                ' outline lookup. For example, on a line from 2 to 6, a point at 6
                                ' is looked up at 5.99.
                                If Yw = yR Then Yw = Yw + 0.01
                                If Yw = yL Then Yw = Yw - 0.01
                                If Find_RT_Xlimits_AtEL(R, Yw, xA, XB) Then
                                    ' The midpoint of the outline at that elevation separates the
                                    ' left face from the right face.
                                    X = 0.5 * (xA + XB)
                                    J1 = Find_iAtEL(MyW, R.RL(I).yp(J))
                                    ' A negative index from Find_iAtEL means the wall has no row
                                    ' at that elevation, so the point is skipped.
                                    If J1 < 0 Then Continue For
                                    If R.RL(I).xp(J) <= X Then

                                        MyW.WpresL(J1, MyN) = R.RL(I).up(J, MyN)

                                    Else
                                        MyW.WpresR(J1, MyN) = R.RL(I).up(J, MyN)
                                    End If
                                End If

                            End If

                        Catch ex As Exception
                            AnErr = ex
                        End Try
                    Next J
                End If
            End If
        Next I

    End Sub

#End Region

#Region "RT Wall DRAINAGE GALLERIES"


#End Region

End Module
End Namespace
