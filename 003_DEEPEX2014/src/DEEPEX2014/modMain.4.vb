' Keeps a design section's geometry consistent with its walls and supports. It snaps each stage's
' left and right ground surfaces onto the wall faces, places supports against the first wall,
' moves the objects of a section by a vector, and deletes supports, loads and surface points.
' Recheck_StagePoints_OneWall calls Erase_SurfacePoint to drop interior surface vertices that end
' up inside the wall, and Move_All hands each kind of object to a small Move_ helper or to the
' object's own Move. Many blocks swallow exceptions, so a failure can leave data partly updated
' without the caller being told.
Option Strict Off
Option Explicit On
Imports System
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports GeometryLibNet

Namespace DEEPEX2014

    Partial Module ModMain
        ''SOLVER
#Region "Static Functions"
        ''' <summary>
        ''' For every stage, pins the ends of both surfaces to wall faces. SurfaceL runs from the
        ''' left neighbour's right face (point 0) to the main wall's left face (last point).
        ''' SurfaceR runs from the main wall's right face (point 0) to the right neighbour's X (last
        ''' point). Interior points lying beyond those faces are then erased. A missing WLEFT or
        ''' WRIGHT leaves that outer end where it was.
        ''' </summary>
        Public Sub Recheck_StagePoints_OneWall(ByRef MyST As List(Of MOD_StageClass.Stage), ByRef MyW As MOD_WallTemplate.WallInstance, ByRef WLEFT As MOD_WallTemplate.WallInstance, ByRef WRIGHT As MOD_WallTemplate.WallInstance, ByRef WallSections() As MOD_Walls.Wall, ByRef MyRT As MOD_RT_WALL.RT_Wall)
            Dim DDX As Double
            Dim MyTipL As Double, MyTipR As Double
            Dim MyTipRL As Double, MyTipR2 As Double
            Dim MyTipL2 As Double
            Dim nMAX As Integer, i As Integer, j As Integer
            Dim DX As Double
            DDX = 0
            ' Every loop below uses this one bound, so each stage in MyST is handled with the same
            ' index range.
            nMAX = MyST.Count - 1
            'OPERATION ON LEFT WALL
            If WLEFT IsNot Nothing Then
                ' The left neighbour's right face is its X plus its section width; point 0 of each
                ' left surface is placed there.
                MyTipL2 = WallSections(WLEFT.MyWallIndex).GetSectionWidth
                For i = 0 To nMAX
                    MyST(i).SurfaceL(0).X = WLEFT.X + MyTipL2
                Next
                'OR NEW OPPOSITE
                If (WLEFT.WallIsInclined = True) Then
                    For i = 0 To nMAX
                        ' Inclined faces lean by (Top - Y) * tan(beta). For example, Top = 0, Y =
                        ' -5 and beta = 10 degrees give 5 * 0.1763 = 0.88 added to X.
                        MyST(i).SurfaceL(0).X += (WLEFT.Top - MyST(i).SurfaceL(0).Y) * Math.Tan(Mod_Math.RAD(WLEFT.BetaWall))
                    Next
                End If
            End If
            ' For an ordinary wall the last left point sits on the wall's X, its left face.
            If MyW.UseRT_Wall = False Then
                For i = 0 To nMAX
                    j = MyST(i).SurfaceL.GetUpperBound(0)
                    '2023.03.04 Change starts
                    For II As Integer = 0 To nMAX
                        MyST(i).SurfaceL(j).X = MyW.X
                    Next
                    '2023.03.04 Change ends
                Next
                If MyW.WallIsInclined = True Then
                    For i = 0 To nMAX
                        j = MyST(i).SurfaceL.GetUpperBound(0)
                        ' The same lean rule applies to the main wall, measured from its own Top.
                        MyST(i).SurfaceL(j).X += (MyW.Top - MyST(i).SurfaceL(j).Y) * Math.Tan(Mod_Math.RAD(MyW.BetaWall))
                    Next
                End If
            Else
                If Not MyRT Is Nothing Then
                    For i = 0 To nMAX
                        j = MyST(i).SurfaceL.GetUpperBound(0)
                        If MyST(i).BaseWallIsActive Then
                            ' For an RT wall the X comes from the RT outline at that point's
                            ' elevation. Stages whose base wall is inactive, or where the lookup
                            ' returns False, keep their previous X.
                            If MOD_RT_WALL.Find_RT_Xlimits_AtEL(MyRT, MyST(i).SurfaceL(j).Y, MyTipL, MyTipR) = True Then
                                MyST(i).SurfaceL(j).X = MyTipL
                            End If
                        End If
                    Next
                End If
            End If
            'OPERATION ON RIGHT WALL
            DX = WallSections(MyW.MyWallIndex).GetSectionWidth
            ' j stays 0 from here to the incline step below, so both blocks work on the first
            ' right point only.
            j = 0
            For i = 0 To nMAX
                ' The main wall's right face is its X plus its section width.
                MyST(i).SurfaceR(j).X = MyW.X + DX
            Next
            'RT WALL
            If MyW.UseRT_Wall = True Then
                '+ THIS IS A REDTAIN WALL
                If Not MyRT Is Nothing Then
                    For i = 0 To nMAX
                        If MyST(i).BaseWallIsActive Then
                            ' The right limit of the RT outline at this elevation replaces the
                            ' plain face position.
                            If MOD_RT_WALL.Find_RT_Xlimits_AtEL(MyRT, MyST(i).SurfaceR(0).Y, MyTipRL, MyTipR2) = True Then
                                MyST(i).SurfaceR(0).X = MyTipR2
                            End If
                        End If
                    Next
                End If
            End If
            ' Only ordinary walls get the lean correction; RT walls already took their X from the
            ' elevation lookup.
            If MyW.WallIsInclined = True AndAlso MyW.UseRT_Wall = False Then
                For i = 0 To nMAX
                    ' j is still 0, so only the first right point is shifted.
                    MyST(i).SurfaceR(j).X += (MyW.Top - MyST(i).SurfaceR(j).Y) * Math.Tan(Mod_Math.RAD(MyW.BetaWall))
                Next
            End If

            'OR NEW OPPOSITE
            If WRIGHT IsNot Nothing Then
                'NEW
                For i = 0 To nMAX
                    j = MyST(i).SurfaceR.GetUpperBound(0)
                    ' The last right point is placed on WRIGHT.X with no width added, i.e. the
                    ' neighbour's left face.
                    MyST(i).SurfaceR(j).X = WRIGHT.X
                Next
                If WRIGHT.WallIsInclined = True Then
                    For i = 0 To nMAX
                        j = MyST(i).SurfaceR.GetUpperBound(0)
                        ' The right neighbour's own Top and BetaWall give its lean.
                        MyST(i).SurfaceR(j).X += (WRIGHT.Top - MyST(i).SurfaceR(j).Y) * Math.Tan(Mod_Math.RAD(WRIGHT.BetaWall))
                    Next
                End If
            End If
            'ERASE POINTS AFTER THE WALL
            For i = 0 To nMAX
REDO_I2:
                ' Only interior points (1 to upper bound - 1) are tested, so the wall-face
                ' endpoints are never erased. Each deletion shifts later indices down, so the scan
                ' of that stage restarts from the top until no point lies past MyW.X.
                j = MyST(i).SurfaceL.GetUpperBound(0)
                For j = 1 To j - 1
                    If MyST(i).SurfaceL(j).X > MyW.X Then
                        'DELETE POINT
                        Erase_SurfacePoint(MyST(i), j, True)
                        GoTo REDO_I2
                    End If
                Next
            Next
            'ERASE POINTS AFTER THE BASE RIGHT WALL
            For i = 0 To nMAX
REDO_I3:
                j = MyST(i).SurfaceR.GetUpperBound(0)
                For j = 1 To j - 1
                    ' On the right side, interior points at or left of the main wall's right face
                    ' (MyW.X + DX) are removed, using the same restart-after-delete loop.
                    If MyST(i).SurfaceR(j).X <= MyW.X + DX Then
                        'DELETE POINT
                        Erase_SurfacePoint(MyST(i), j, False)
                        GoTo REDO_I3
                    End If
                Next
            Next
        End Sub
#End Region
        ''' <summary>
        ''' Copies each stage's right surface of ST1 onto the left surface of the stage with the
        ''' same index in ST2. ST2 needs at least as many stages as ST1.
        ''' </summary>
        Public Sub CopyStageSurfaceRightSideToLeft(ByRef ST1 As List(Of MOD_StageClass.Stage), ByRef ST2 As List(Of MOD_StageClass.Stage))
            Dim i As Integer

            For i = 0 To ST1.Count - 1
                MOD_Stages.Copy_Surface(ST1(i).SurfaceR, ST2(i).SurfaceL)
            Next
        End Sub
        ''' <summary>
        ''' Mirror of the copy above: each ST1 left surface goes to the ST2 right surface at the
        ''' same index.
        ''' </summary>
        Public Sub CopyStageSurfaceLeftSideToRight(ByRef ST1 As List(Of MOD_StageClass.Stage), ByRef ST2 As List(Of MOD_StageClass.Stage))
            'Copy Left element of the first to the second
            Dim i As Integer

            For i = 0 To ST1.Count - 1
                MOD_Stages.Copy_Surface(ST1(i).SurfaceL, ST2(i).SurfaceR)
            Next
        End Sub

        ''' <summary>
        ''' For each stage index, sets ST2's excavation-side water level to ST1's water level Z. It
        ''' also clears ST2's separate centre water elevation, so ST2 uses just these two levels.
        ''' ST2 must hold at least ST1.Count stages.
        ''' </summary>
        Public Sub PassLeftZSideWaterToRightZexc(ByRef ST1 As List(Of MOD_StageClass.Stage), ByRef ST2 As List(Of MOD_StageClass.Stage))

            'to be used in the function share to support (SHARED ANCHOR TOGETHER WITH PASSIVE ON LEFT SIDE)
            Dim i As Integer

            For i = 0 To ST1.Count - 1
                ST2(i).Water.Zexc = ST1(i).Water.Z      'INTENSION CORRECTED 18/03/2016
                ST2(i).UseDifferentCenterWaterEL = False
                '+ THIS WATER ON THE RIGHT WALL WILL NOT CONCUR TO MOBILIZED FORCE ON RIGHT WALL
                '+ IT DEFINES ONLY WATER ON LEFT WHEN PASSIVE ACTS ON LEFT
            Next
        End Sub

#Region "Move Objects"
        ''' <summary>
        ''' Places a support just right of the first wall and, for auto-length types, sets its free
        ''' length from the distance to the far end of the first stage's right surface. All work is
        ''' inside a Try with an empty Catch, so an error leaves the support partly updated.
        ''' </summary>
        Public Sub Recheck_SupportCoord(ByRef MySP As MOD_Supports.Support, ByRef MyST As List(Of MOD_StageClass.Stage), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'MODIFICHE PER I PALI (in pianta il passo è la profondità dello scavo)
            Dim i As Integer
            Dim J As Integer, DX As Double


            ' Both the pile offset and the base width come from wall section 0, so supports are
            ' always measured from the first wall.
            Dim PileOffset As Double = DS.GetWallSection(0, P3).GetPileOffsetBasedOnWallType
            Dim BaseW As Double = DS.GetWallSection(0, P3).W
            J = MyST(0).SurfaceR.GetUpperBound(0)
            ' The tip is the last point of stage 0's right surface, which
            ' Recheck_StagePoints_OneWall puts on the right neighbour or leaves at the surface
            ' end.
            Dim MyTip As Double = MyST(0).SurfaceR(J).X

            Dim nMAX As Integer = MyST.Count - 1
            ' DX is the gap from the support's start point to that tip. For example, tip 12, wall
            ' X 0, width 1 and offset 0.5 give DX = 10.5.
            DX = MyTip - DS.Staging(0).MyWall.X - BaseW - PileOffset
            Try
                ' RT walls return before X or Lfree are touched.
                If DS.Staging(0).MyWall.UseRT_Wall = True Then
                    Return
                End If
                MySP.X = DS.Staging(0).MyWall.X + BaseW + PileOffset

                If DS.GetWallSection(0, P3).WallType = 0 And Not DS.GetWallSection(0, P3).UseReinforcement Then
                    ' When the wall is wider than the capping beam depth (both rounded to 3
                    ' decimals), the support is centred on the beam. For example, W = 1.0 and D *
                    ' ConvDX = 0.6 add 0.2 to both X and DX.
                    If Math.Round(BaseW, 3) > Math.Round(DS.GetWallSection(0, P3).Beam.D * DS.ProjectInfo.ConvDX, 3) Then
                        MySP.X += (DS.GetWallSection(0, P3).W - DS.GetWallSection(0, P3).Beam.D * DS.ProjectInfo.ConvDX) * 0.5
                        DX += (DS.GetWallSection(0, P3).W - DS.GetWallSection(0, P3).Beam.D * DS.ProjectInfo.ConvDX) * 0.5
                    End If
                End If
                ' Lfree is one value, so every stage flagged AutoLength writes the same 2 * DX for
                ' types 1 and 3. Other types keep their length.
                For i = 0 To nMAX
                    If MySP.AutoLength(i) Then
                        Select Case MySP.Type
                            Case 0
                            Case 1
                                MySP.Lfree = 2 * DX
                            Case 2
                                'REAR ANCHOR
                            Case 3
                                MySP.Lfree = 2 * DX
                            Case 4      'FOOTING SOLVER
                            Case 5      'PERMANENT PLUS CURRENT STAGE
                        End Select
                    End If
                    '+ FAR SPECIALIZED CASE
                    If MySP.Type = 0 Then
                        If Not DS.UseRightWall Then
                            ' A negative cosine means an angle strictly between 90 and 270
                            ' degrees, for example 180. Such a type-0 strut is moved onto the X of
                            ' the wall its WallIndex names.
                            If Math.Cos(MySP.Angle * Math.PI / 180.0) < 0 Then
                                'HORIZONTAL STRUT
                                MySP.X = DS.Staging(MySP.WallIndex).MyWall.X
                            End If
                        Else
                            ' With a right wall, the strut is moved only when it has no end wall
                            ' (WallIndexEnd < 0) that differs from its start wall.
                            If MySP.WallIndexEnd < 0 And MySP.WallIndex <> MySP.WallIndexEnd Then
                                If Math.Cos(MySP.Angle * Math.PI / 180.0) < 0 Then
                                    'HORIZONTAL STRUT
                                    MySP.X = DS.Staging(MySP.WallIndex).MyWall.X
                                End If
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Applies the single-support placement to each support in the list, in order. An empty
        ''' list returns at once.
        ''' </summary>
        Public Sub Recheck_SupportCoord(ByRef MySP As List(Of MOD_Supports.Support), ByRef MyST As List(Of MOD_StageClass.Stage), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            If MySP.Count = 0 Then Return
            Dim i As Integer

            For i = 0 To MySP.Count - 1
                Recheck_SupportCoord(MySP(i), MyST, DS, P3)
            Next
        End Sub
        ''' <summary>
        ''' Moves a design section's data by (DX, DZ). The flags pick which groups move. Layer
        ''' lines, soil zones, sensors and topographic points are moved every time, and sensors and
        ''' topographic points move only vertically. Each group has its own Try, so one failing
        ''' group does not stop the rest.
        ''' </summary>
        Public Sub Move_All(ByVal DX As Double, ByVal DZ As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal MoveProjectInfoB As Boolean,
                                ByVal MoveCurrentBoringB As Boolean, ByVal MoveAllBoringsB As Boolean, ByVal MoveStagesB As Boolean,
                                ByVal MoveWallB As Boolean, ByVal MoveSupportsB As Boolean, ByVal MoveSurchargesB As Boolean,
                                ByVal Move3DloadsB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'MOVE ALL CONCUR OBJECTS BY A VECTOR DX,DZ
            'The program moves at the same time All concur data
            Dim I As Integer
            'ProjectInfo
            If MoveProjectInfoB Then
                'TOOLS == MOVE ALL DATA ================================ STEP 1 - move MODIFY PROJECT COORDS +++++++++++++++++
                Try
                    ' Both the project information and the section's own info carry the same kind
                    ' of extents, so both are shifted.
                    Move_ProjectInfo(DS.ProjectInfo, DX, DZ)
                    Move_ProjectInfo(DS.MyInfo, DX, DZ)
                Catch ex As Exception
                End Try
                'TOOLS == MOVE ALL DATA ================================ MOVE GRAPH DATA +++++++++++++++++++++++++
                Try
                    Move_GraphSetting(DS.GlobalXY, DX, DZ)
                Catch ex As Exception
                    ' This is the only block here that reports its error to the user.
                    MsgBox(ex.ToString)
                End Try
            End If
            If MoveAllBoringsB = True Then
                Try
                    ' All borings move through the first boring's Move_Borings. An empty list
                    ' raises an error here, which is swallowed.
                    P3.Borings(0).Move_Borings(DX, DZ, P3.Borings)
                Catch ex As Exception
                End Try
            Else
                If MoveCurrentBoringB = True Then
                    Try
                        P3.Borings(DS.BoringIndex).Move(DX, DZ)
                    Catch ex As Exception
                    End Try
                End If
            End If
            Try
                ' Layer lines are moved regardless of any flag.
                For Each MySL As ModBorings.SurfaceLine In DS.LayerLines
                    MySL.Move(DX, DZ)
                Next
            Catch ex As Exception
            End Try
            'MOVE ALSO SOIL ZONES
            '+ CAN'T INSERTED MORE MEMBER, IS A FIXED REGION
            For Each MySZ As MOD_SoilZone.SoilZone In DS.SoilZones
                MySZ.Move(DX, DZ)
            Next

            'WALLS
            If MoveWallB Then
                Try
                    For i = 0 To DS.GetNumberOfWalls()     'STAT NEW 2024.09.03
                        Move_Wall(DS.Staging(i).MyWall, DX, DZ)
                        If DS.Staging(i).MyWall.UseRT_Wall = True Then
                            ' An RT wall's path is rebuilt from the wall that was just moved, so
                            ' it must come after Move_Wall.
                            MOD_RT_WALL.Set_RT_WallPath(DS.Staging(i).RT_Wal, DS.Staging(i).MyWall, DS.ProjectInfo, P3)
                        End If
                    Next            'STAT NEW 2024.09.03  end
                Catch ex As Exception
                End Try
                If DS.WallElements.Count <> 0 Then
                    For i = 0 To DS.WallElements.Count - 1
                        DS.WallElements(i).Move(DX, DZ)
                    Next
                End If
            End If
            'ESCAVATION STAGES
            If MoveStagesB Then
                Try
                    ' Each wall's staging keeps its own stage list, so every wall's stages are
                    ' moved.
                    For j = 0 To DS.GetNumberOfWalls()
                        For I = 0 To DS.GetNumberOfStages()
                            Move_Stage(DS.Staging(j).S(I), DX, DZ)
                        Next I
                    Next j
                Catch ex As Exception
                End Try
                Try
                    For j = 0 To DS.GetNumberOfWalls()
                        For I = 0 To DS.GetNumberOfStages()
                            ' Pore-pressure points and water levels of each stage move in a
                            ' separate pass after the surfaces.
                            Move_StageWaterPoints(DS.Staging(j).S(I), DX, DZ)
                            Move_Water(DS.Staging(j).S(I).Water, DX, DZ)
                        Next I
                    Next j
                Catch ex As Exception
                End Try

            End If
            'SUPPORTS
            If MoveSupportsB Then
                Try
                    ' Wale beams and prescribed loads move with the supports.
                    Move_Supports(DS.Supports, DX, DZ)  'STAT NEW 2024.09.11  BEAMS ELEMENTS )
                Catch ex As Exception
                End Try

                Try
                    ' Prescribed loads move here through Move_Prescribed. The surcharge branch
                    ' moves them only when this flag is off, so they are never moved twice.
                    For I = 0 To DS.PrescribedLoads.Count - 1
                        DS.PrescribedLoads(I).Move_Prescribed(DX, DZ)
                    Next
                Catch ex As Exception
                End Try
                Try
                    If DS.WaleBeams.Count <> 0 Then
                        For I = 0 To DS.WaleBeams.Count - 1
                            DS.WaleBeams(I).x += DX
                            DS.WaleBeams(I).z += DZ
                        Next
                    End If
                Catch ex As Exception

                End Try

            End If
            'SURCHARGES
            If MoveSurchargesB Then
                Try

                    ' Line loads, strip surcharges and moment loads all move under the surcharge
                    ' flag.
                    For Each MyL As MOD_LineLoads.LineLoad In DS.LineLoads
                        MyL.Move(DX, DZ)
                    Next

                    'SURCHARGES
                    For I = 0 To DS.Surcharges.Count - 1
                        Move_Surcharge(DS.Surcharges(I), DX, DZ)
                    Next

                    'PRESCRIBED LOADS                   'STAT NEW 2024.09.03
                    If Not MoveSupportsB Then
                        ' Prescribed loads are shifted by raw X/Z only when supports were not
                        ' moved above.
                        For I = 0 To DS.PrescribedLoads.Count - 1
                            DS.PrescribedLoads(I).Z += DZ
                            DS.PrescribedLoads(I).X += DX
                        Next                                'STAT NEW 2024.09.03  end
                    End If
                    'MOMENT
                    For Each MyML As MOD_PARATIE.MomentLoad In DS.MomentLoads
                        MyML.Move(DX, DZ)
                    Next
                Catch ex As Exception

                End Try

            End If

            If Move3DloadsB Then
                Try
                    'FOOTINGS
                    For I = 0 To P3.Footings.Count - 1            'STAT NEW 2024.09.03
                        ' Footings receive both offsets and the 3D project.
                        P3.Footings(I).Move(DX, DZ, P3)
                    Next
                    'BUILDINGS
                    For I = 0 To P3.Buildings.Count - 1            'STAT NEW 2024.09.03
                        ' Buildings receive only the vertical offset.
                        P3.Buildings(I).Move(DZ, P3)
                    Next
                Catch ex As Exception
                End Try
            End If
            '3D SENSORS
            Try
                For Each MyConnector As MOD_SensorConnectorDS.SensorConnector2D_Simple In DS.SensorConnects.Connectors
                    For Each ConnectionL As MOD_Sensors_To_Supports.SensorLocationConnection In MyConnector.Connect.SENSOR_CONNECT
                        ' Sensor vertices and their graphs are shifted in elevation only; their
                        ' plan position is kept.
                        CType(ConnectionL.N3, DeepExLink.Vertex).z += DZ
                    Next

                    If MyConnector.MyGraph IsNot Nothing Then MyConnector.MyGraph.y += DZ
                Next
            Catch ex As Exception

            End Try
            Try
                'TOPOGRAPHIC MONITORING
                For Each ConnectionT As MOD_AlertHistory.TopoPointConnector In DS.TopoConnects.TopoContain.Items
                    ' Topographic points and their graphs likewise move only by DZ.
                    ConnectionT.z += DZ
                Next
                'TOPOGRAPHIC MONITORING GRAPHS
                If DS.TopoConnects.MyGraphs IsNot Nothing Then
                    For Each MyContainerG As MOD_GraphContainer.GraphContainer In DS.TopoConnects.MyGraphs
                        MyContainerG.y += DZ
                    Next
                End If
            Catch ex As Exception
            End Try


        End Sub
        ''' <summary>
        ''' Shifts the drawing extents: left and right by DX, top and bottom by DZ.
        ''' </summary>
        Public Sub Move_ProjectInfo(ByRef P As MODprojectInfo.ProjectInformation, ByVal DX As Double, ByVal DZ As Double)
            P.Left = P.Left + DX
            P.Right = P.Right + DX
            P.Top = P.Top + DZ
            P.Bottom = P.Bottom + DZ

        End Sub
        ''' <summary>
        ''' The graph's Y range is elevation, so it shifts by DZ.
        ''' </summary>
        Public Sub Move_GraphSetting(ByRef G As MODgraphs.GraphSetting, ByVal DX As Double, ByVal DZ As Double)
            'MOVE GRAPH DATA
            G.Xmax = G.Xmax + DX
            G.Xmin = G.Xmin + DX
            G.Ymax = G.Ymax + DZ
            G.Ymin = G.Ymin + DZ
        End Sub
        ''' <summary>
        ''' A wall instance is located by its X and Top only, so only those two change.
        ''' </summary>
        Public Sub Move_Wall(ByRef MyW As MOD_WallTemplate.WallInstance, ByVal DX As Double, ByVal DZ As Double)
            MyW.Top = MyW.Top + DZ
            MyW.X = MyW.X + DX


        End Sub
        ''' <summary>
        ''' Adds the offsets to every support's X and Z directly.
        ''' </summary>
        Public Sub Move_Supports(ByRef MySP As List(Of MOD_Supports.Support), ByVal DX As Double, ByVal DZ As Double)
            'MOVE SUPPORTS==================
            For Each MyS As MOD_Supports.Support In MySP
                MyS.X += DX
                MyS.Z += DZ
            Next
        End Sub

        Public Sub Move_Surcharge(ByRef MyS As MOD_StripSurcharges.Surcharge, ByVal DX As Double, ByVal DZ As Double)
            'SURCHARGES
            MyS.Move(DX, DZ)
        End Sub
        ''' <summary>
        ''' Water levels are elevations only, so DX is not used.
        ''' </summary>
        Public Sub Move_Water(ByRef W As MODwater.GroundWaterStageData, ByVal DX As Double, ByVal DZ As Double)
            W.Z = W.Z + DZ
            W.Zexc = W.Zexc + DZ
        End Sub

        ''' <summary>
        ''' The pore-pressure grid exists only after a flow net is calculated; otherwise nothing is
        ''' moved.
        ''' </summary>
        Public Sub Move_StageWaterPoints(ByRef S As MOD_StageClass.Stage, ByVal DX As Double, ByVal DZ As Double)
            Dim j As Integer, I As Integer
            'MOVE WATER POINTS
            If S.FlowNetIsCalculated Then
                Dim K As Double = S.Pwp.GetUpperBound(0)
                Dim P As Double = S.Pwp.GetUpperBound(1)
                For I = 0 To K
                    For J = 0 To P
                        S.Pwp(I, J).X += DX
                        S.Pwp(I, J).Y += DZ
                        ' Both heads are shifted by DZ along with the point's Y.
                        S.Pwp(I, J).H += DZ
                        S.Pwp(I, J).Ho += DZ
                    Next J
                Next I
            End If

        End Sub
        ''' <summary>
        ''' Shifts every point of both stage surfaces, then the stage's custom water surface if it
        ''' has one.
        ''' </summary>
        Public Sub Move_Stage(ByRef S As MOD_StageClass.Stage, ByVal DX As Double, ByVal DZ As Double)
            'MOVE ACTIVE AND PASSIVE SURFACE
            'MOVE BOTH SURFACES
            '+ LEFT SIDE
            Dim K As Integer = S.SurfaceL.GetUpperBound(0)
            Dim I As Integer
            For I = 0 To K
                S.SurfaceL(I).X = S.SurfaceL(I).X + DX
                S.SurfaceL(I).Y = S.SurfaceL(I).Y + DZ
            Next
            '+ RIGHT SIDE
            K = S.SurfaceR.GetUpperBound(0)
            For I = 0 To K
                S.SurfaceR(I).X = S.SurfaceR(I).X + DX
                S.SurfaceR(I).Y = S.SurfaceR(I).Y + DZ
            Next
            'STAT NEW 2023.07.01
            If S.Water.CustomSurface IsNot Nothing Then S.Water.CustomSurface.Move(DX, DZ)
            'STAT NEW 2023.07.01 end
        End Sub
#End Region
#Region "Erase Objects"
        ''' <summary>
        ''' Deletes support MyN and keeps the indices that refer to supports valid. With
        ''' OptionEraseWaleBeams set, wale beams on that support are deleted and the rest are
        ''' renumbered. Shared-support links are renumbered in every case, and unreferenced support
        ''' elements are removed last.
        ''' </summary>
        Public Sub Erase_Support(ByVal MyN As Integer, ByRef MySP As List(Of MOD_Supports.Support), ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptionEraseWaleBeams As Boolean, ByRef p3 As MOD_3D_Project.Project3D_Deep)

            Dim I As Integer
            '+ UTILIZZATO PER MODIFICATO COORDINATE X(CALCOLO DINAMICO)
            Dim NumOfStages As Integer = DS.GetNumberOfStages()
            ' After this removal every support past MyN is one index lower, which the renumbering
            ' below follows.
            MySP.RemoveAt(MyN)
            If OptionEraseWaleBeams Then
                Try
                    ' The loop runs backwards so that deleting a beam does not skip the next one.
                    For I = DS.WaleBeams.Count - 1 To 0 Step -1
                        If DS.WaleBeams(I).Supportindex = MyN Then
                            MOD_WaleBeams.DeleteWaleBeam(DS.WaleBeams, I, False, DS, p3)
                        End If
                    Next
                    For I = 0 To DS.WaleBeams.Count - 1
                        If DS.WaleBeams(I).Supportindex >= MyN Then
                            ' Beams that pointed past MyN drop by one. Max keeps the index from
                            ' going below 0.
                            DS.WaleBeams(I).Supportindex = Math.Max(DS.WaleBeams(I).Supportindex - 1, 0)
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If

            'SOLO PER ANCORAGGIO ATTIVO E PASSIVO
            If MySP.Count > 0 Then
                For I = 0 To MySP.Count - 1
                    ' Links to later supports shift down. A link to the deleted support is cleared
                    ' and its shared-reaction flag turned off.
                    If MySP(I).SharedSupportIndex > MyN Then
                        MySP(I).SharedSupportIndex -= 1
                    ElseIf MySP(I).SharedSupportIndex = MyN Then
                        '+ NO MORE SHARED
                        MySP(I).SharedSupportIndex = -1
                        MySP(I).ShareReactionload = False
                    End If
                Next
            End If
            ' Runs after all index fixes, so element references match the new list.
            DS.RemoveSupportElementsNotReferenced()

        End Sub
        ''' <summary>
        ''' An index out of range raises an exception here, which is swallowed, so the list stays
        ''' unchanged.
        ''' </summary>
        Public Sub Erase_Surcharge(ByVal MyN As Integer, ByRef MySP As List(Of MOD_StripSurcharges.Surcharge))
            Try
                MySP.RemoveAt(MyN)
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Same behaviour as Erase_Surcharge, applied to line loads.
        ''' </summary>
        Public Sub Erase_LineLoad(ByVal MyN As Integer, ByRef MySP As List(Of MOD_LineLoads.LineLoad))

            Try
                MySP.RemoveAt(MyN)
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Removes point MyN from one surface by moving later points down one place, then shrinking
        ''' the array by one. For example, upper bound 4 and MyN = 2: points 3 and 4 move to 2 and
        ''' 3, and the upper bound becomes 3.
        ''' </summary>
        Public Sub Erase_SurfacePoint(ByRef MyST As MOD_StageClass.Stage, ByVal MyN As Integer, ByVal IsLeft As Boolean)
            'FOR EASY, IF MyN = 5 it erase the first point at (index = 5)
            Dim I As Integer
            Dim nMAX As Integer
            If IsLeft Then
                nMAX = MyST.SurfaceL.GetUpperBound(0)
                If MyN < nMAX Then
                    For i = MyN To nMAX - 1
                        ' Each slot gets a new Dpoint built from the next point's X and Y.
                        MyST.SurfaceL(i) = New Dpoint With {.X = MyST.SurfaceL(i + 1).X, .Y = MyST.SurfaceL(i + 1).Y}
                    Next
                End If
                ' When MyN is the last index no shift happens; only the trim removes the point.
                ReDim Preserve MyST.SurfaceL(nMAX - 1)
            End If

            If Not IsLeft Then
                nMAX = MyST.SurfaceR.GetUpperBound(0)
                If MyN < nMAX Then
                    For i = MyN To nMAX - 1
                        MyST.SurfaceR(i) = New Dpoint With {.X = MyST.SurfaceR(i + 1).X, .Y = MyST.SurfaceR(i + 1).Y}
                    Next
                End If
                ReDim Preserve MyST.SurfaceR(nMAX - 1)
            End If
        End Sub

#End Region

    End Module

End Namespace
