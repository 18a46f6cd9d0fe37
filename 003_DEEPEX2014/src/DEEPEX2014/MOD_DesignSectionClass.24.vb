' Builds a new embankment cross-section from an embankment template. It copies settings from the
' project's first design section, strips walls, loads and extra stages, and lays a flat ground
' profile around one wall. In the condensed model it then forms a trapezoid embankment and raises
' the stage surfaces to it through SetStageSurfacePointsForEmbankment, which calls
' Split_StageLine. It adds the embankment soil layer, optional custom water, stone columns,
' geotextile reinforcement with staging, slope-search radii and a top surcharge or train load. A
' last helper gathers the non-empty segmental-joint messages from every tunnel.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    ''' <summary>
    ''' Represents a design section in the project, including geometry, loads, reinforcement, and analysis settings.
    ''' </summary>
    Partial Public Class DesignSection

        ''' <summary>
        ''' Sets stage-specific surface points for an embankment geometry, intersecting the given points with the embankment shape.
        ''' </summary>
        ''' <param name="PTS">Points of the embankment surface.</param>
        ''' <param name="MyN">Index of the stage being processed.</param>
        ''' <param name="P3">Reference to the Project3D_Deep instance.</param>
        Public Sub SetStageSurfacePointsForEmbankment(ByRef PTS As List(Of Dpoint), ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            Dim nWalls As Integer = GetNumberOfWalls()
            Dim myWall As Integer
            Dim MyStage As Stage
            Dim Y As Double
            ' Runs once for each staging entry 0..nWalls. Each pass edits stage MyN of the first
            ' staging entry and uses that entry's wall to split the lines.
            For myWall = 0 To nWalls
                MyStage = Staging(0).S(MyN)
                ' Adds a vertex at every embankment corner X first. The raising loops below only
                ' touch existing vertices, so without these splits a crest lying between two
                ' vertices would be cut off.
                For i = 0 To PTS.Count - 1
                    Split_StageLine(MyN, PTS(i).X, MyStage, Staging(myWall).MyWall, P3)
                Next

                ' Math.Max only ever raises a vertex, so ground already above the embankment is
                ' kept. Where Find_VALatX reports no value at that X, the vertex is left as it
                ' was.
                For i = 0 To MyStage.SurfaceL.GetUpperBound(0)
                    If Find_VALatX(PTS, MyStage.SurfaceL(i).X, Y, 0) Then
                        MyStage.SurfaceL(i).Y = Math.Max(MyStage.SurfaceL(i).Y, Y)
                    End If
                Next

                For i = 0 To MyStage.SurfaceR.GetUpperBound(0)
                    If Find_VALatX(PTS, MyStage.SurfaceR(i).X, Y, 0) Then
                        MyStage.SurfaceR(i).Y = Math.Max(MyStage.SurfaceR(i).Y, Y)
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Splits surface lines at the given X coordinate by inserting points and adjusting Y values.
        ''' </summary>
        ''' <param name="myN">Index of the stage being processed.</param>
        ''' <param name="X">The X coordinate at which to split.</param>
        ''' <param name="ST">The Stage object to update.</param>
        ''' <param name="MyW">Wall instance used for calculations.</param>
        ''' <param name="P3">Reference to Project3D_Deep instance.</param>
        ''' <remarks>
        ''' This method is called by SetStageSurfacePointsForEmbankment to insert intersection points in left/right surface lines.
        ''' </remarks>
        Private Sub Split_StageLine(ByRef myN As Integer, ByRef X As Double, ByRef ST As Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef P3 As Project3D_Deep)
            ' X left of the first left-surface vertex or right of the last right-surface vertex is
            ' outside the section and is ignored.
            If X < ST.SurfaceL(0).X Then Exit Sub
            If X > ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X Then Exit Sub
            Dim i As Integer
            Dim Y As Double
            Dim isLeft As Boolean

            ' X before the last left vertex belongs to the left line, and X past the first right
            ' vertex to the right line. When neither test holds, isLeft keeps its default of
            ' False.
            If X < (ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X) Then isLeft = True
            If X > ST.SurfaceR(0).X Then isLeft = False

            ' X falling between the end of the left line and the start of the right line (the wall
            ' zone) gets no split.
            If isLeft = False And X < ST.SurfaceR(0).X Then Exit Sub
            Dim iLXi As Integer 'the line that will be splitted if left
            Dim iRXi As Integer 'the line that will not move if left

            If isLeft Then
                Dim n = ST.SurfaceL.GetUpperBound(0)

                ' Finds the segment with SurfaceL(i).X <= X < SurfaceL(i+1).X. The range guards
                ' above ensure one is found.
                For i = 0 To n - 1
                    If X < ST.SurfaceL(i + 1).X And X >= ST.SurfaceL(i).X Then
                        iLXi = i
                        Exit For
                    End If
                Next
                iRXi = iLXi + 1
                ' If X already matches a vertex, the line is left unchanged, so repeated calls
                ' with the same X add no duplicate points.
                If X = ST.SurfaceL(iLXi + 1).X Or X = ST.SurfaceL(iLXi).X Then Exit Sub

                'interpolate the Y at this X 
                Y = Y_Surface(myN, X, ST, MyW, P3, False)
                ' Grows the array by one and shifts entries iRXi..n up by one index from the top
                ' down, so nothing is overwritten. Example: X = {-50, 0} and X = -20 gives iLXi =
                ' 0 and iRXi = 1, so the result is {-50, -20, 0}.
                ReDim Preserve ST.SurfaceL(n + 1)
                For i = n To iRXi Step -1
                    ST.SurfaceL(i + 1).X = ST.SurfaceL(i).X
                    ST.SurfaceL(i + 1).Y = ST.SurfaceL(i).Y
                Next
                ST.SurfaceL(iRXi).X = X
                ST.SurfaceL(iRXi).Y = Y

            Else

                Dim n = ST.SurfaceR.GetUpperBound(0)
                ' The right-line search accepts X equal to either end of a segment. The equality
                ' test just below then exits for those cases, so only interior X values are
                ' inserted.
                For i = 0 To n - 1
                    If X >= ST.SurfaceR(i).X And X <= ST.SurfaceR(i + 1).X Then
                        iLXi = i
                        Exit For
                    End If
                Next
                iRXi = iLXi + 1
                If X = ST.SurfaceR(iLXi + 1).X Or X = ST.SurfaceR(iLXi).X Then Exit Sub

                'interpolate the Y at this X 
                Y = Y_Surface(myN, X, ST, MyW, P3, False)
                ' Same grow-and-shift insertion as on the left line, applied to SurfaceR.
                ReDim Preserve ST.SurfaceR(n + 1)
                For i = n To iRXi Step -1
                    ST.SurfaceR(i + 1).X = ST.SurfaceR(i).X
                    ST.SurfaceR(i + 1).Y = ST.SurfaceR(i).Y
                Next
                ST.SurfaceR(iRXi).X = X
                ST.SurfaceR(iRXi).Y = Y

            End If
        End Sub

        ''' <summary>
        ''' Generates a DesignSection for an embankment based on the provided template and project geometry.
        ''' Copies properties from the project's first design section, sets geometry, builds surface lines,
        ''' and incorporates stone columns and soil reinforcement as needed.
        ''' </summary>
        ''' <param name="P3">The parent Project3D_Deep instance.</param>
        ''' <param name="xLEFT">Left X coordinate for the new design section.</param>
        ''' <param name="xRIGHT">Right X coordinate for the new design section.</param>
        ''' <param name="embT">Embankment template to use for geometry and properties.</param>
        ''' <param name="OptUseCondensedModel">Use a condensed single-stage model if true.</param>
        ''' <param name="OptSetCustomWater">Use custom water elevations for left and right sides if true.</param>
        ''' <param name="ELwaterLeft">Left water elevation (optional).</param>
        ''' <param name="ELwaterRight">Right water elevation (optional).</param>
        ''' <returns>The generated DesignSection instance.</returns>
        Public Shared Function GenerateFromEmbankmentTemplate(ByRef P3 As Project3D_Deep,
                                                    ByRef xLEFT As Double, ByRef xRIGHT As Double,
                                                    ByRef embT As MOD_EmbankmentTemplate.EmbankmentTemplate,
                                                     Optional ByVal OptUseCondensedModel As Boolean = False,
                                                     Optional ByVal OptSetCustomWater As Boolean = False,
                                                     Optional ByVal ELwaterLeft As Double = 0,
                                                     Optional ByVal ELwaterRight As Double = 0) As DesignSection
            Dim angR As Double = 0.0#
            Dim L As Double = xLEFT
            Dim R As Double = xRIGHT
            Dim NS As New DesignSection
            ' The project's first design section is the template. Its settings are copied into NS
            ' according to the Boolean flags, and everything not wanted is cleared below.
            Dim MySec As DesignSection = P3.DesignSections(0)
            Call MySec.Copy_DesignSection(NS, True, True, True, True, False, False, True, False, False, False, False, False, False, P3)

            With NS


                .SlopeStageAssumptions.Clear()

                .AngleFromY = Mod_Math.DEG(angR)
                ' Staging entries are removed from the highest index down so the remaining indices
                ' stay valid, which leaves only Staging(0) and a single wall.
                If .GetNumberOfWalls > 0 Then
                    For i = .GetNumberOfWalls To 1 Step -1
                        .Staging.RemoveAt(i)
                    Next
                    .UseRightWall = False
                End If


                ' Supports, loads, columns and reinforcement from the template are dropped. The
                ' embankment adds its own later.
                .Supports.Clear()
                .WaleBeams.Clear()
                .WallElements.Clear()
                .LineLoads.Clear()
                .Surcharges.Clear()
                .MomentLoads.Clear()
                .StoneColumns.Clear()
                .SoilReinforcements.Clear()
                .PrescribedLoads.Clear()


                .Staging(0).MyWall.X = 0
                .Staging(0).MyWall.Y = 0
                .AngleFromY = 0

                .ProjectInfo.Left = xLEFT
                .ProjectInfo.Right = xRIGHT
                ' Left and right limits are kept to three decimals so the X values written into
                ' the surface lines match exactly.
                .ProjectInfo.Left = Math.Round(.ProjectInfo.Left, 3)
                .ProjectInfo.Right = Math.Round(.ProjectInfo.Right, 3)

                Dim N As Integer
                Dim WW As Double
                Dim L1 As Double
                Dim myWall As Integer
                Dim Nsoils As Integer
                Dim iStage As Integer

                ' Builds the X breakpoints [Left, wall face, wall face + section width, Right].
                ' Example: Left = -50, Right = 60 and width 0.6 give {-50, 0, 0.6, 60}. N = 0, so
                ' the loop runs once.
                Dim myList As New List(Of Double)
                myList.Add(.ProjectInfo.Left)
                N = 0
                For myWall = 0 To N
                    L1 = 0.0#
                    myList.Add(L1)
                    WW = P3.WallSections(0).GetSectionWidth
                    myList.Add(L1 + WW)
                Next
                myList.Add(.ProjectInfo.Right)
                For i = 0 To myList.Count - 1
                    myList(i) = Math.Round(myList(i), 3)
                Next


                ' Stages 1..Nsoils are removed from the top down, leaving only stage 0.
                Nsoils = .GetNumberOfStages
                If Nsoils > 0 Then
                    For i = Nsoils To 1 Step -1
                        .Staging(0).S.RemoveAt(i)
                    Next
                End If

                ' Each stage gets a two-point left line from myList(k) to myList(k+1) and a
                ' two-point right line from myList(k+2) to myList(k+3). k advances by 2 for each
                ' wall.
                Dim k As Integer = 0
                For myWall = 0 To N
                    .Staging(myWall).MyWall.X = myList(k + 1)
                    .Staging(myWall).MyWall.MyWallIndex = 0
                    ' Wall length is set to one half and Y is set equal to it. The template-driven
                    ' code below replaces the length.
                    .Staging(myWall).MyWall.L = 1 / 2
                    .Staging(myWall).MyWall.Y = .Staging(myWall).MyWall.L
                    For st = 0 To .GetNumberOfStages
                        ReDim Preserve .Staging(myWall).S(st).SurfaceL(1)
                        ReDim Preserve .Staging(myWall).S(st).SurfaceR(1)
                        .Staging(myWall).S(st).SurfaceL(0).X = myList(k)
                        .Staging(myWall).S(st).SurfaceL(1).X = myList(k + 1)
                        .Staging(myWall).S(st).SurfaceR(0).X = myList(k + 2)
                        .Staging(myWall).S(st).SurfaceR(1).X = myList(k + 3)
                        .Staging(myWall).S(st).BaseWallIsActive = False
                        .Staging(myWall).S(st).WedgeSettings.UseActivePressureSmoothing = True
                        .Staging(myWall).S(st).WedgeSettings.SmoothingErrorValue = True
                    Next
                    k += 2

                Next


                ' The wall top starts at the ground level read at stage 0.
                Dim GroundL As Double = .GetGroundLevel(0, 0)
                .Staging(0).MyWall.Top = GroundL
                Dim hasDeepWall As Boolean = GroundL <> 0

                ' NstagesTOT is 1 in both the plain and condensed cases, so one stage is added and
                ' the embankment work happens in stage 1.
                Dim NstagesTOT As Integer = 1
                If OptUseCondensedModel = True Then NstagesTOT = 1
                If NstagesTOT > 0 Then
                    For i = 1 To NstagesTOT
                        .AddStage(P3, "")
                    Next
                End If
                .UseCustomLineMode = True
                Dim MyDEEP As MOD_BoringClass.Boring = Nothing
                If MyDEEP Is Nothing Then
                    .GenerateSurfaceLines(0, P3)
                Else
                    .GenerateSurfaceLines(0, P3, MyDEEP)
                End If
                Dim X() As Double
                Dim xi() As Double
                ' SetGroundSurfaceArray fills X and xi with the ground profile of stage 0. These
                ' arrays become the first layer line.
                Call .SetGroundSurfaceArray(0, X, xi, False)


                Call .LayerLines(0).GenerateFromXYvalues(X, xi, False, 0, 0)
                ' A right water level above the left one switches the driving side and the problem
                ' type.
                If ELwaterRight > ELwaterLeft Then
                    .UserDrivingSide = True
                    .ProblemType = 2
                End If
                .SlopeSR(0).Type = 3

                Dim hasWalltemp As Boolean = False
                Dim iStart As Integer = 0
                Dim FOUNDHASWALL As Boolean = False
                Dim embankmentLayerAdded As Boolean
                Dim Yint As Double
                Dim EMBankmentheightBase As Double = 0.0#
                Dim EMBankmentheightTOP As Double = 0.0#
                Dim X2() As Double
                Dim XI2() As Double
                ' X2 and XI2 are working copies, so the embankment layer can be built without
                ' altering the ground arrays used for LayerLines(0).
                Array_Copy(X, X2)
                Array_Copy(xi, XI2)
                Dim EMBankmentTopEL As Double = embT.TOP_EL
                Dim EMBankmentCenter As Double = 0.0#
                If Not embT Is Nothing Then

                    ' Loops stages 0..NstagesTOT. In the condensed model stage 0 is skipped and
                    ' only stage 1 gets the embankment.
                    For iStage = 0 To NstagesTOT
                        If OptUseCondensedModel = True Then
                            If iStage = 0 Then Continue For
                        End If

                        hasWalltemp = embT.UseWall
                        FOUNDHASWALL = embT.UseStickUpElevation

                        If embT.UseWall Then
                            ' Wall bottom is ground minus embedment, rounded to 0.1, and wall
                            ' length is Top minus bottom rounded to a whole number. Example:
                            ' ground 10 and embedment 6.04 give bottom 4.0, so L = 6.
                            Dim _bottom As Double = Math.Round(GroundL - embT.WallEmbedBelowBase, 1)
                            If embT.SPECIFY_TOP_EL Then .Staging(0).MyWall.Top = embT.TOP_EL
                            .Staging(0).MyWall.L = Math.Round(.Staging(0).MyWall.Top - _bottom)
                            .Staging(0).MyWall.MyWallIndex = embT.WallSectionIndex
                            ' The right surface starts at the back face of the chosen wall
                            ' section.
                            .Staging(0).S(iStage).SurfaceR(0).X = Math.Round(.Staging(0).MyWall.X + P3.WallSections(embT.WallSectionIndex).GetSectionWidth, 3)
                        Else
                            .Staging(0).MyWall.L = 1
                            .Staging(0).S(iStage).BaseWallIsActive = False
                        End If
                        ' Only the condensed model builds the embankment geometry, layer, water,
                        ' columns and reinforcement.
                        If OptUseCondensedModel Then

                            Dim iii = iStage

                            Dim PTS = New List(Of Dpoint)
                            ' FindEmbankmentBasePoints fills PTS for this stage and also supplies
                            ' the top elevation and centre X used below.
                            Call .FindEmbankmentBasePoints(iStage, PTS, P3, embT, EMBankmentTopEL, EMBankmentCenter)

                            'update the stage surface values
                            If PTS.Count = 2 Then
                                PTS.Insert(1, New Dpoint With {.X = EMBankmentCenter - embT.TOP_WIDTH / 2, .Y = EMBankmentTopEL})
                                PTS.Insert(2, New Dpoint With {.X = EMBankmentCenter + embT.TOP_WIDTH / 2, .Y = EMBankmentTopEL})
                                .SetStageSurfacePointsForEmbankment(PTS, iStage, P3)
                                .Staging(0).S(iStage).AnalyzeSlopeStability = True
                                .SlopeSR(0).Type = 3
                                .Staging(0).S(iStage).BaseWallIsActive = True


                                ' embankmentLayerAdded ensures the embankment layer is inserted
                                ' only once, even if more stages pass through here.
                                If embankmentLayerAdded = False Then
                                    ' Wall top starts at the embankment top. It is then overridden
                                    ' by WallTopEL for a stick-up wall and last by TOP_EL when
                                    ' SPECIFY_TOP_EL is set.
                                    .Staging(0).MyWall.Top = EMBankmentTopEL
                                    If embT.UseWall Then
                                        If embT.UseStickUpElevation Then .Staging(0).MyWall.Top = embT.WallTopEL

                                        Dim _bottom As Double = Math.Round(GroundL - embT.WallEmbedBelowBase, 1)
                                        If embT.SPECIFY_TOP_EL Then .Staging(0).MyWall.Top = embT.TOP_EL
                                        .Staging(0).MyWall.L = Math.Round(.Staging(0).MyWall.Top - _bottom)
                                    End If
                                    Dim MyL As New ModBorings.SurfaceLine
                                    ' Each embankment corner is inserted into the ground profile.
                                    ' Profile points inside the embankment's X range then take the
                                    ' embankment's Y outright (not a maximum), so the layer line
                                    ' follows the trapezoid there and the ground elsewhere.
                                    For m = 0 To PTS.Count - 1
                                        Call Path_Insert_Xintersect(X2, XI2, PTS(m).X, PTS(m).Y)
                                    Next
                                    For m = 0 To X2.GetUpperBound(0)
                                        If Find_VALatX(PTS, X2(m), Yint, 0) Then
                                            XI2(m) = Yint
                                        End If
                                    Next
                                    Dim NN = X2.GetUpperBound(0)
                                    ReDim MyL.PT(NN)
                                    For m = 0 To NN
                                        MyL.PT(m).X = X2(m)
                                        MyL.PT(m).Y = XI2(m)
                                    Next
                                    MyL.MyName = P3.Soils(embT.SOIL_INDEX).Name
                                    MyL.Index = embT.SOIL_INDEX
                                    MyL.OCR = 1
                                    ' Inserting at index 0 puts the embankment soil layer ahead of
                                    ' every ground layer.
                                    .LayerLines.Insert(0, MyL)
                                End If
                                If embT.UseWall Then
                                    .Staging(0).S(iStage).BaseWallIsActive = True
                                Else
                                    .Staging(0).S(iStage).BaseWallIsActive = False
                                End If
                                embankmentLayerAdded = True
                                ' Custom water sets the left level in Z and the right level in
                                ' Zexc.
                                If OptSetCustomWater Then

                                    .Staging(0).S(iStage).Water.UseCustomSurface = False

                                    .Staging(0).S(iStage).Water.Z = ELwaterLeft
                                    .Staging(0).S(iStage).Water.Zexc = ELwaterRight
                                    ' With a wall, the lower side's level is raised to at least
                                    ' the toe elevation on that side: right toe PTS(3) when the
                                    ' left is higher, left toe PTS(0) otherwise.
                                    If embT.UseWall Then

                                        .Staging(0).S(iStage).Water.Type = 2
                                        .Staging(0).S(iStage).Water.Mode = 3
                                        If ELwaterLeft > ELwaterRight Then
                                            .Staging(0).S(iStage).Water.Zexc = Math.Max(.Staging(0).S(iStage).Water.Zexc, PTS(3).Y)
                                        Else
                                            .Staging(0).S(iStage).Water.Z = Math.Max(.Staging(0).S(iStage).Water.Z, PTS(0).Y)
                                        End If
                                    Else
                                        If ELwaterLeft > ELwaterRight Then
                                            ' Without a wall, a four-point water line is built
                                            ' only if the higher left level lies on the left slope
                                            ' between toe and crest. It runs flat to where that
                                            ' level meets the slope.
                                            If ELwaterLeft <= PTS(1).Y And ELwaterLeft >= PTS(0).Y Then
                                                Dim MYL As New ModBorings.SurfaceLine
                                                ReDim MYL.PT(3)
                                                MYL.PT(0).X = .Staging(0).S(iStage).SurfaceL(0).X : MYL.PT(0).Y = ELwaterLeft
                                                MYL.PT(1).X = Find_xVALinBetweenY(ELwaterLeft, PTS(0), PTS(1)) : MYL.PT(1).Y = ELwaterLeft
                                                ' On the right side the line meets the right slope
                                                ' when the right level lies on it. Otherwise it
                                                ' steps to the right toe X at no less than the toe
                                                ' elevation and continues flat to the right limit.
                                                If ELwaterRight <= PTS(2).Y And ELwaterRight >= PTS(3).Y Then
                                                    MYL.PT(2).X = Find_xVALinBetweenY(ELwaterRight, PTS(2), PTS(3)) : MYL.PT(2).Y = ELwaterRight
                                                    MYL.PT(3).X = .Staging(0).S(iStage).GetRightXLimit : MYL.PT(3).Y = ELwaterRight
                                                Else
                                                    MYL.PT(2).X = PTS(3).X : MYL.PT(2).Y = Math.Max(ELwaterRight, PTS(3).Y)
                                                    MYL.PT(3).X = .Staging(0).S(iStage).GetRightXLimit : MYL.PT(3).Y = Math.Max(ELwaterRight, PTS(3).Y)
                                                End If

                                                ' MYL.Copy receives the stage's custom water
                                                ' surface, and the custom surface is then turned on
                                                ' with water type 2.
                                                MYL.MyName = "Water" : MYL.Copy(.Staging(0).S(iStage).Water.CustomSurface)
                                                .Staging(0).S(iStage).Water.UseCustomSurface = True
                                                .Staging(0).S(iStage).Water.Type = 2
                                            End If

                                        Else
                                            ' Mirror case for a right level at or above the left.
                                            ' It requires the right level to lie on the right
                                            ' slope, and the left side either meets the left slope
                                            ' or is held at the left toe.
                                            If ELwaterRight <= PTS(2).Y And ELwaterRight >= PTS(3).Y Then
                                                Dim MYL As New ModBorings.SurfaceLine
                                                ReDim MYL.PT(3)
                                                MYL.PT(0).X = .Staging(0).S(iStage).SurfaceL(0).X
                                                If ELwaterLeft <= PTS(1).Y And ELwaterLeft >= PTS(0).Y Then
                                                    MYL.PT(0).Y = ELwaterLeft
                                                    MYL.PT(1).Y = ELwaterLeft : MYL.PT(1).X = Find_xVALinBetweenY(ELwaterLeft, PTS(0), PTS(1))
                                                Else
                                                    MYL.PT(0).Y = Math.Max(ELwaterLeft, PTS(0).Y)
                                                    MYL.PT(1).X = PTS(0).X : MYL.PT(1).Y = Math.Max(ELwaterLeft, PTS(0).Y)
                                                End If
                                                MYL.PT(2).X = Find_xVALinBetweenY(ELwaterRight, PTS(2), PTS(3)) : MYL.PT(2).Y = ELwaterRight
                                                MYL.PT(3).X = .Staging(0).S(iStage).GetRightXLimit : MYL.PT(3).Y = ELwaterRight
                                                MYL.MyName = "Water" : MYL.Copy(.Staging(0).S(iStage).Water.CustomSurface)
                                                .Staging(0).S(iStage).Water.UseCustomSurface = True
                                                .Staging(0).S(iStage).Water.Type = 2
                                            End If
                                        End If
                                    End If
                                End If

                                If embT.UseStoneColumns Then
                                    ' Stone columns are added only for stage 1.
                                    If iStage = 1 Then


                                        ' ss is midway between the wall X and the start of stage
                                        ' 0's right surface. Example: wall at 0 and surface at 0.6
                                        ' give ss = 0.3. Two groups are added, one at ss toward
                                        ' the left toe and one at ss plus spacing toward the right
                                        ' toe, spanning from STC.z down to STC.z - STC.L.
                                        Dim ss As Double = .MyWall(0).X + (.Staging(0).S(0).SurfaceR(0).X - .MyWall(0).X) / 2
                                        Call DeepCommandCenter.AddNewStoneColumnGroup(NS, ss, embT.STC.z, embT.STC.z - embT.STC.L, iStage, False, embT.STONEC_SPACING, PTS(0).X, embT.STC)
                                        Call DeepCommandCenter.AddNewStoneColumnGroup(NS, ss + embT.STONEC_SPACING, embT.STC.z, embT.STC.z - embT.STC.L, iStage, False, embT.STONEC_SPACING, PTS(PTS.Count - 1).X, embT.STC)

                                    End If
                                End If
                                If embT.UseGeotextiles Then

                                    Dim ReinfList = New List(Of MOD_SoilReinforcement.SoilReinforcement)
                                    ' Reinforcement rows are generated upward from the right toe
                                    ' toward the right crest at the vertical spacing given by the
                                    ' template.
                                    embT.SoilReinf.GenerateSoilReinforcementGroupFromBottom(NS, ReinfList, iStage, PTS(3).X, PTS(3).Y, PTS(2).X, PTS(2).Y, 1, embT.SoilReinfSpacingV, embT.SoilReinf.Type, -1, embT.SoilReinf.Index)
                                    For Each rr In ReinfList
                                        ' Each row's fixed length reaches back to the left slope
                                        ' face at the row's elevation, never past the left toe.
                                        ' Example: rr.X = 20, face at -15 and Lfree 5 give Lfix =
                                        ' 20 - (-15) - 5 = 30.
                                        Dim minx As Double = Find_xVALinBetweenY(rr.Z, PTS(0), PTS(1))
                                        minx = Math.Max(minx, PTS(0).X)
                                        rr.Lfix = rr.X - minx - rr.Lfree
                                        rr.SetEndPoint()
                                        rr.IsContinuous = True
                                    Next
                                    Call embT.SoilReinf.AddSoilReiforcementGroup(.SoilReinforcements, ReinfList, Project3D.GeneralInfo.UnitSystem)
                                End If
                            End If
                        End If

                    Next
                End If
                ' Nail-shear slope settings and radii points are applied only when at least one
                ' reinforcement row exists.
                Dim FOUNDSTAT As Boolean = .SoilReinforcements.Count > 0

                If FOUNDSTAT Then

                    .SlopeSR(0).UseAvailableNailShearMethod = True
                    .SlopeSR(0).nR = 15
                    If embT.IncludeAllSoilRstages Then 'SET THE ALLOWED NAIL STAGES
                        ' iStageEnd is one less than GetNumberOfStages. One extra stage and slope
                        ' assumption are added for each reinforcement row after the first.
                        Dim iStageEnd As Integer = .GetNumberOfStages() - 1
                        For i = 1 To .SoilReinforcements.Count - 1

                            .AddStage(P3, "")
                            MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.AddOnlyIfDoesNotExistForStage(.SlopeStageAssumptions, i, .SlopeSR(0))
                        Next
                        Dim NailIndx As Integer = 0
                        Dim NstagesNew As Integer = .GetNumberOfStages
                        ' The first row is active from stage 0 through iStageEnd.
                        Call .SoilReinforcements(0).SetActiveFrom(0, iStageEnd, False, False)
                        Dim iSt As Integer
                        For iSt = iStageEnd + 1 To NstagesNew - 1
                            NailIndx += 1
                            .SoilReinforcements(NailIndx).SetEndPoint()
                            ' In each added stage, the last two left-surface points and the first
                            ' two right-surface points are set to the row's elevation. Their X
                            ' values are taken from the row's X2 and X1, so that stage's surface
                            ' sits at that row.
                            Dim ii = .Staging(0).S(iSt).SurfaceL.GetUpperBound(0)
                            .Staging(0).S(iSt).SurfaceL(ii).Y = .SoilReinforcements(NailIndx).Z
                            .Staging(0).S(iSt).SurfaceL(ii - 1).Y = .SoilReinforcements(NailIndx).Z
                            .Staging(0).S(iSt).SurfaceL(ii - 1).X = .SoilReinforcements(NailIndx).X2
                            .Staging(0).S(iSt).SurfaceR(0).Y = .SoilReinforcements(NailIndx).Z
                            .Staging(0).S(iSt).SurfaceR(1).Y = .SoilReinforcements(NailIndx).Z
                            .Staging(0).S(iSt).SurfaceR(1).X = .SoilReinforcements(NailIndx).X1
                            Call .SoilReinforcements(NailIndx).SetActiveFrom(iStageEnd, iSt, False, False)
                        Next

                        ' The last row is made active across all stages, from 0 to NstagesNew - 1.
                        iStageEnd = .SoilReinforcements.Count - 1
                        Call .SoilReinforcements(iStageEnd).SetActiveFrom(0, NstagesNew - 1, False, False)

                        iSt = .GetNumberOfStages
                        ' Slope radii run vertically from the third right-surface point of the
                        ' last stage down to the project bottom.
                        .SlopeSR(0).RPstart.X = .Staging(0).S(iSt).SurfaceR(2).X
                        .SlopeSR(0).RPstart.Y = .Staging(0).S(iSt).SurfaceR(2).Y
                        .SlopeSR(0).RPfinish.X = .SlopeSR(0).RPstart.X
                        .SlopeSR(0).RPfinish.Y = .ProjectInfo.Bottom
                        ' xL is half the start X and xR is xL plus the start X. Example: start X
                        ' 20 gives xL = 10 and xR = 30.
                        .SlopeSR(0).xL = 0 + .SlopeSR(0).RPstart.X / 2
                        .SlopeSR(0).xR = .SlopeSR(0).xL + .SlopeSR(0).RPstart.X
                        .SlopeSR(0).UseRadiiPoints = True

                    Else
                        ' Without stage-wise nails, the same radii settings are taken from the
                        ' last existing stage.
                        Dim lastStage As Integer = .GetNumberOfStages
                        .SlopeSR(0).RPstart.X = .Staging(0).S(lastStage).SurfaceR(2).X
                        .SlopeSR(0).RPstart.Y = .Staging(0).S(lastStage).SurfaceR(2).Y
                        .SlopeSR(0).RPfinish.X = .SlopeSR(0).RPstart.X
                        .SlopeSR(0).RPfinish.Y = .ProjectInfo.Bottom
                        .SlopeSR(0).xL = 0 + .SlopeSR(0).RPstart.X / 2
                        .SlopeSR(0).xR = .SlopeSR(0).xL + .SlopeSR(0).RPstart.X
                        .SlopeSR(0).UseRadiiPoints = True
                    End If
                End If

                ' A top load is placed only on an embankment without a wall, in a newly added last
                ' stage.
                If embT.UseWall = False Then
                    If embT.SurchargeType > 0 Then
                        .AddStage(P3, "")
                        Dim newstage As Integer = .GetNumberOfStages
                        Dim SIDE_INSET As Double = 1
                        ' The inset from each crest edge is 1, or 1/2 when UnitSystem is above 1.
                        If .ProjectInfo.UnitSystem > 1 Then SIDE_INSET = 1 / 2
                        ' p1 is the second-to-last left-surface point and p2 is the second
                        ' right-surface point. Each is moved inward by the inset.
                        Dim iL = .Staging(0).S(newstage).SurfaceL.GetUpperBound(0) - 1
                        Dim p1 = .Staging(0).S(newstage).SurfaceL(iL)
                        p1.X += SIDE_INSET
                        Dim p2 = .Staging(0).S(newstage).SurfaceR(1)
                        p2.X -= SIDE_INSET
                        ' Type 1 adds a surface surcharge qSur from p1 to p2, and type 2 adds a
                        ' train load of width p2.X - p1.X. Example: p1.X = -5 and p2.X = 5 with
                        ' inset 1 give a width of 8.
                        Select Case embT.SurchargeType
                            Case 1
                                Call DeepCommandCenter.AddNewSurfaceSurcharge(.Surcharges, p1.X, p1.Y, p2.X, p2.Y, embT.qSur, 0, NS, newstage)
                            Case 2
                                Call DeepCommandCenter.AddNewTrainLoad(NS, newstage, 0, P3, p2.X - p1.X, embT.NoTracks)
                        End Select
                    End If
                End If

                ' Raises both top limits by 10 above their copied values.
                .ProjectInfo.Top += 10
                .MyInfo.Top += 10
            End With


            Return NS
        End Function


        ''' <summary>
        ''' Runs SetSegmentalJointResultsForTunnel on each tunnel instance and returns only the
        ''' non-empty messages. The list is empty when every tunnel reports nothing.
        ''' </summary>
        Public Function SetSegmentalJointResultsForAllTunnels(ByRef P3 As Project3D_Deep) As List(Of String)
            Dim Msg = New List(Of String)
            For Each tunl In TunnelInstances
                Dim s = SetSegmentalJointResultsForTunnel(tunl, P3)
                If s <> "" Then
                    Msg.Add(s)
                End If
            Next
            Return Msg
        End Function

    End Class 'DesignSection


End Module


End Namespace
