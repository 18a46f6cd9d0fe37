' Part of the DesignSection class: it sizes load arrows for drawing, finds the critical circular
' toe safety factor, builds the ground-surface polyline and draws and saves the custom layer and
' pore pressure lines. The two load-scale functions scan this section's loads for one stage (and,
' in the first, the 3D project's loads) for the largest magnitude. They turn the plot's pixel
' extent into pixels per load unit. The circular safety factor overloads chain from both walls, to
' one wall's stage list, to a single stage, using -1 for "no valid value" and 1000 as the starting
' ceiling. SetGroundSurfaceArray fills caller arrays that GetGroundSurfacePoints turns into
' points, and StringToCustomSurfaceLines reads back the text layout CustomSurfaceLinesToString
' writes, moving a shared cursor.
Option Explicit On
Imports DeepEX2014.MOD_Reports
Imports DeepEX2014.MODsoils
Imports DeepEX2014.MOD_3D_Project
Imports System.Drawing.Drawing2D
Imports System.Text.Json.Serialization
Imports DeepEX2014.MOD_DrawingTools
Imports DeepEX2014.MOD_Combinations

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection

        'Define the graph settings for the soil layers

        'Determines which boring is associated with the Design Seciton
        'Determines if the DS is up to date
        'If true look at the custom surface lines to create the shape of the soil layers

        Public Function DetermineLoadDrawingScale(ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef IncludeLineLoadsB As Boolean, ByRef IncludeStripLoadsB As Boolean, ByRef P3 As Project3D_Deep) As Double
            'IDeally this should return the minimum of the scales for the horizontal and ver5tical load
            Dim ExtremeLoadH As Double
            Dim ExtremeLoadV As Double
            Dim ExtremeLoadHMin As Double
            Dim ExtremeLoadVMin As Double
            Dim ScaleH As Double
            Dim ScaleV As Double
            Dim I As Integer

            Dim NumberOfStages As Integer
            Dim MyStage, LTL As Integer

            Dim MyPixelHeight, MyPixelWidth As Integer
            Dim MinLoadScale As Double
            'Scales are inches/kip

            If IncludeLineLoadsB = True Then
                ' Each load source is scanned in its own Try block, so an exception there (for
                ' example a stage index past the end of a load's arrays) drops only the rest of
                ' that source and keeps the extremes found so far. All extremes start at 0, so
                ' maxima never fall below 0 and minima never rise above 0.
                Try
                    If Me.LineLoads.Count = 0 Then Exit Try
                    'Choose the max load
                    For I = 0 To Me.LineLoads.Count - 1
                        ' Px and Pz are indexed directly by stage MyN. Minima are kept beside
                        ' maxima so that large negative loads still set the scale once their
                        ' magnitudes are folded in at the end.
                        ExtremeLoadH = Math.Max(ExtremeLoadH, Me.LineLoads(I).Px(MyN))
                        ExtremeLoadV = Math.Max(ExtremeLoadV, Me.LineLoads(I).Pz(MyN))
                        ExtremeLoadHMin = Math.Min(ExtremeLoadHMin, Me.LineLoads(I).Px(MyN))
                        ExtremeLoadVMin = Math.Min(ExtremeLoadVMin, Me.LineLoads(I).Pz(MyN))

                    Next I
                Catch ex As Exception

                End Try
                Try
                    If P3.PointLoads Is Nothing Then Exit Try
                    For I = 0 To P3.PointLoads.GetUpperBound(0)
                        'Find the ctive stage
                        MyStage = Math.Min(MyN, P3.PointLoads(I).IsActive.GetUpperBound(0))
                        ExtremeLoadV = Math.Max(ExtremeLoadV, P3.PointLoads(I).Pz(MyStage))
                        ExtremeLoadVMin = Math.Min(ExtremeLoadVMin, P3.PointLoads(I).Pz(MyStage))
                    Next I
                Catch ex As Exception

                End Try

                Try
                    If Trains.Count > 0 Then

                        For I = 0 To Trains.Count - 1
                            For LTL = 0 To Trains(I).Trains.Count - 1
                                ' Train loads only raise the vertical maximum; their values never
                                ' enter the minima.
                                ExtremeLoadV = Math.Max(ExtremeLoadV, Trains(I).Trains(LTL).f)
                            Next LTL
                        Next I
                    End If
                Catch ex As Exception

                End Try
                'Check the Tunnel loads
                Try
                    If TunnelInstances.Count > 0 Then
                        For Each ST In Me.TunnelInstances
                            If ST.Trains.Count > 0 Then
                                For Each MyTL In ST.Trains
                                    ' Tunnel trains add only to the vertical extreme, while tunnel
                                    ' internal line loads below add the magnitude of Px to the
                                    ' horizontal extreme.
                                    ExtremeLoadV = Math.Max(ExtremeLoadV, MyTL.T.f)
                                Next MyTL
                            End If

                            If ST.InternalLineLoads.Count > 0 Then
                                For Each ITL In ST.InternalLineLoads
                                    ExtremeLoadH = Math.Max(ExtremeLoadH, Math.Abs(ITL.MyL.Px(MyN)))
                                Next ITL
                            End If
                        Next ST
                    End If
                Catch ex As Exception

                End Try
            End If
            If IncludeStripLoadsB = True Then
                Try
                    If Me.Surcharges.Count = 0 Then Exit Try
                    'Choose the max load
                    For I = 0 To Me.Surcharges.Count - 1
                        ' Each surcharge is read at both of its first index values, 0 and 1, for
                        ' stage MyN, and all four values feed both the maxima and the minima.
                        ExtremeLoadH = Math.Max(ExtremeLoadH, Me.Surcharges(I).Qx(0, MyN))
                        ExtremeLoadV = Math.Max(ExtremeLoadV, Me.Surcharges(I).Qz(0, MyN))
                        ExtremeLoadHMin = Math.Min(ExtremeLoadHMin, Me.Surcharges(I).Qx(0, MyN))
                        ExtremeLoadVMin = Math.Min(ExtremeLoadVMin, Me.Surcharges(I).Qz(0, MyN))
                        ExtremeLoadH = Math.Max(ExtremeLoadH, Me.Surcharges(I).Qx(1, MyN))
                        ExtremeLoadV = Math.Max(ExtremeLoadV, Me.Surcharges(I).Qz(1, MyN))
                        ExtremeLoadHMin = Math.Min(ExtremeLoadHMin, Me.Surcharges(I).Qx(1, MyN))
                        ExtremeLoadVMin = Math.Min(ExtremeLoadVMin, Me.Surcharges(I).Qz(1, MyN))
                    Next I
                Catch ex As Exception

                End Try
                Try
                    If TunnelInstances.Count > 0 Then
                        For Each ST In TunnelInstances
                            If ST.InternalLineLoads.Count > 0 Then
                                For Each ITL In ST.InternalLineLoads
                                    If ITL.MyL.IsActive(MyN) Then
                                        ' With strip loads on, an active tunnel internal line load
                                        ' is spread over its DistributionWidth to give an
                                        ' intensity. For example, Px = 12 over a width of 4 gives
                                        ' 3.
                                        ExtremeLoadH = Math.Max(ExtremeLoadH, ITL.MyL.Px(MyN) / ITL.DistributionWidth)
                                        ExtremeLoadHMin = Math.Min(ExtremeLoadHMin, ITL.MyL.Px(MyN) / ITL.DistributionWidth)
                                        ' ExtremeLoadH here is the running maximum over every
                                        ' source so far, not just this load, so the vertical
                                        ' extremes are pulled out to at least the horizontal ones.
                                        ExtremeLoadV = Math.Max(ExtremeLoadV, ExtremeLoadH)
                                        ExtremeLoadVMin = Math.Min(ExtremeLoadVMin, ExtremeLoadHMin)
                                    End If
                                Next ITL
                            End If
                        Next ST
                    End If
                Catch ex As Exception

                End Try

                'strip surcharges on the point loads
                Try
                    If P3.UniformAreaSurcharges Is Nothing Then Exit Try

                    For I = 0 To P3.UniformAreaSurcharges.Count - 1
                        ' Area surcharges use the same stage cap as point loads, against the upper
                        ' bound of their own IsActive array.
                        MyStage = Math.Min(MyN, P3.UniformAreaSurcharges(I).IsActive.GetUpperBound(0))
                        ExtremeLoadV = Math.Max(ExtremeLoadV, P3.UniformAreaSurcharges(I).qZ(MyStage))
                        ExtremeLoadVMin = Math.Min(ExtremeLoadVMin, P3.UniformAreaSurcharges(I).qZ(MyStage))
                    Next I
                Catch ex As Exception

                End Try

                Try
                    If Me.Supports.Count = 0 Then Exit Try

                    NumberOfStages = GetNumberOfStages()
                    ' The stage is capped at the value GetNumberOfStages returns before indexing
                    ' each support's wL.
                    MyStage = Math.Min(MyN, NumberOfStages)

                    'Choose the max distributed load on support element
                    For I = 0 To Me.Supports.Count - 1
                        ExtremeLoadV = Math.Max(ExtremeLoadV, Me.Supports(I).wL(MyStage))

                    Next I
                Catch ex As Exception

                End Try


                If P3.ExtrudedStructures.Count > 0 Then
                    ' qMax is read through the ExtrudedStructure type, not an instance, and counts
                    ' whenever the project holds any extruded structure.
                    ExtremeLoadV = Math.Max(ExtremeLoadV, MOD_ExtrudedStructure.ExtrudedStructure.qMax)
                End If

            End If

            ' Tunnel pressure extremes and cantilevered pier loads are read whatever the two
            ' Include flags say, and outside any Try block.
            For Each ST In TunnelInstances
                ExtremeLoadV = Math.Max(ExtremeLoadV, ST.getPmax(MyN))
                ExtremeLoadVMin = Math.Min(ExtremeLoadVMin, ST.getPmin(MyN))
            Next

            For Each tie As MOD_SupportElement.SupportElement In SupportElements
                If tie.IsActive(MyN) Then
                    If tie.Type = SupportType.CantileveredNonDrivenPier Then
                        ' The pier's stage is capped at the upper bound of its own wL array.
                        Dim MyStage2 As Integer = Math.Min(MyN, tie.MySupport.wL.GetUpperBound(0))
                        ExtremeLoadV = Math.Max(ExtremeLoadV, tie.MySupport.wL(MyStage2))
                    End If
                End If

            Next

            ' Folding the minima in by magnitude makes each scale follow the largest load of
            ' either sign; e.g. a horizontal max of 3 and min of -8 give 8.
            ExtremeLoadH = Math.Max(ExtremeLoadH, Math.Abs(ExtremeLoadHMin))
            ExtremeLoadV = Math.Max(ExtremeLoadV, Math.Abs(ExtremeLoadVMin))

            'Don't allow extreme loads to be less than zero
            ExtremeLoadH = Math.Max(ExtremeLoadH, 1)
            ' The floor of 1 also keeps the divisions below from dividing by zero when no load was
            ' found; a section whose loads are all smaller than 1 is scaled as if its largest load
            ' were 1.
            ExtremeLoadV = Math.Max(ExtremeLoadV, 1)

            'Physical extent in pixels
            MyPixelWidth = CInt(MyG.ScaleX * (MyG.Xmax - MyG.Xmin))
            ' Pixel extents are data ranges times the graph's pixels-per-unit scale, rounded by
            ' CInt.
            MyPixelHeight = CInt(MyG.ScaleY * (MyG.Ymax - MyG.Ymin))
            'Calculate scales (Pixels/unit)
            ScaleH = (MyPixelWidth * 0.05) / ExtremeLoadH
            ' The largest horizontal load is drawn at 5% of the plot width and the largest
            ' vertical one at 10% of its height. For example, width 800 px and ExtremeLoadH 8 give
            ' 40 / 8 = 5 px per unit; height 600 px and ExtremeLoadV 20 give 60 / 20 = 3. The
            ' smaller value, 3, is returned so both kinds of arrow fit their share.
            ScaleV = (MyPixelHeight * 0.1) / ExtremeLoadV
            'determines the smaller scale
            MinLoadScale = Math.Min(ScaleH, ScaleV)

            Return MinLoadScale

        End Function

        ''' <summary>
        ''' Horizontal-only version of the load scale: it counts just line loads and surcharges
        ''' flagged IsOnWall, ignores 3D-project and tunnel loads, and returns the width-based scale
        ''' alone.
        ''' </summary>
        Public Function DetermineLoadDrawingScaleWallSurchargeHOR(ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef IncludeLineLoadsB As Boolean, ByRef IncludeStripLoadsB As Boolean) As Double
            'IDeally this should return the minimum of the scales for the horizontal and ver5tical load
            Dim ExtremeLoadH As Double
            Dim ExtremeLoadHMin As Double
            Dim ScaleH As Double
            Dim I As Integer

            Dim MyPixelHeight, MyPixelWidth As Integer
            'Scales are inches/kip

            If IncludeLineLoadsB Then
                Try
                    If Me.LineLoads.Count = 0 Then Exit Try
                    'Choose the max load
                    For I = 0 To Me.LineLoads.Count - 1
                        ' Loads not on the wall are skipped entirely, so a section with none
                        ' leaves the extreme at 0 and the floor of 1 sets the scale.
                        If Me.LineLoads(I).IsOnWall Then
                            ExtremeLoadH = Math.Max(ExtremeLoadH, Me.LineLoads(I).Px(MyN))
                            ExtremeLoadHMin = Math.Min(ExtremeLoadHMin, Me.LineLoads(I).Px(MyN))
                        End If


                    Next I
                Catch ex As Exception

                End Try
            End If

            If IncludeStripLoadsB Then
                Try
                    If Me.Surcharges.Count = 0 Then Exit Try
                    'Choose the max load
                    For I = 0 To Me.Surcharges.Count - 1
                        If Me.Surcharges(I).IsOnWall Then
                            ExtremeLoadH = Math.Max(ExtremeLoadH, Me.Surcharges(I).Qx(0, MyN))
                            ExtremeLoadHMin = Math.Min(ExtremeLoadHMin, Me.Surcharges(I).Qx(0, MyN))
                            ExtremeLoadH = Math.Max(ExtremeLoadH, Me.Surcharges(I).Qx(1, MyN))
                            ExtremeLoadHMin = Math.Min(ExtremeLoadHMin, Me.Surcharges(I).Qx(1, MyN))
                        End If
                    Next I
                Catch ex As Exception

                End Try
            End If


            ' A negative wall load of larger magnitude than the positive maximum sets the scale,
            ' as in the combined version.
            ExtremeLoadH = Math.Max(ExtremeLoadH, Math.Abs(ExtremeLoadHMin))

            'Don't allow extreme loads to be less than zero
            ExtremeLoadH = Math.Max(ExtremeLoadH, 1)

            'Physical extent in pixels
            MyPixelWidth = CInt(MyG.ScaleX * (MyG.Xmax - MyG.Xmin))
            MyPixelHeight = CInt(MyG.ScaleY * (MyG.Ymax - MyG.Ymin))
            'Calculate scales (Pixels/unit)
            ScaleH = (MyPixelWidth * 0.05) / ExtremeLoadH

            Return ScaleH

        End Function

        ''' <summary>
        ''' Critical circular toe safety factor over all stages of the left wall and, when
        ''' UseRightWall is set, the right wall. The left value is accepted only when above 0 and
        ''' the right when 0 or more. Example: left -1 and right 1.3 give 1.3; left 1.5 and right
        ''' 1.2 give 1.2; left -1 with no right wall leaves 1000.
        ''' </summary>
        Public Function ReturnCriticalDS_FScircular() As Double
            Dim CircFS_R As Double
            Dim CircFS_L As Double

            ReturnCriticalDS_FScircular = 1000
            ' Staging(0).S is the stage list, so this resolves to the list overload, which returns
            ' -1 when no stage has a usable value.
            CircFS_L = ReturnCriticalDS_FScircular(Staging(0).S)
            If CircFS_L > 0 Then
                ReturnCriticalDS_FScircular = CircFS_L
            End If

            'Run a simliar check for the right wall.
            If UseRightWall = True Then
                CircFS_R = ReturnCriticalDS_FScircular(Staging(1).S)
                ' The minimum is taken only when both walls gave a value; otherwise the right
                ' wall's own value replaces the result.
                If CircFS_R >= 0 Then
                    If CircFS_L >= 0 Then
                        ReturnCriticalDS_FScircular = Math.Min(CircFS_L, CircFS_R)
                    Else

                        ReturnCriticalDS_FScircular = CircFS_R
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Same left/right combination as above, but each wall contributes only its stage MyN
        ''' through the single-stage overload.
        ''' </summary>
        Public Function ReturnCriticalDS_FScircular(ByRef MyN As Integer) As Double

            Dim CircFS_R As Double
            Dim CircFS_L As Double

            ReturnCriticalDS_FScircular = 1000
            CircFS_L = ReturnCriticalDS_FScircular(Staging(0).S(MyN))
            If CircFS_L > 0 Then
                ReturnCriticalDS_FScircular = CircFS_L
            End If

            'Run a simliar check for the right wall.
            If UseRightWall = True Then
                CircFS_R = ReturnCriticalDS_FScircular(Staging(1).S(MyN))
                If CircFS_R >= 0 Then
                    If CircFS_L >= 0 Then
                        ReturnCriticalDS_FScircular = Math.Min(CircFS_L, CircFS_R)
                    Else

                        ReturnCriticalDS_FScircular = CircFS_R
                    End If
                End If
            End If

        End Function

        ''' <summary>
        ''' Looks at one wall: iW = 0 is the left and 1 the right; any other iW returns the starting
        ''' value of 1000.
        ''' </summary>
        Public Function ReturnCriticalDS_FScircular(ByRef MyN As Integer, ByRef iW As Integer) As Double

            ReturnCriticalDS_FScircular = 1000
            Select Case iW
                Case 0
                    ReturnCriticalDS_FScircular = ReturnCriticalDS_FScircular(Staging(0).S(MyN))
                Case 1
                    ReturnCriticalDS_FScircular = ReturnCriticalDS_FScircular(Staging(1).S(MyN))
            End Select
        End Function

        Public Function ReturnCriticalDS_FScircular(ByRef ST As List(Of MOD_StageClass.Stage)) As Double
            'Returns the lowest circular toe safety factor of the calculated stages, or -1 if there is none
            Dim I As Integer
            Dim ThereIsAtLeastOneValidSlip As Boolean
            ReturnCriticalDS_FScircular = 1000
            For I = 0 To (ST.Count) - 1
                ' A stage counts only when circular FS is switched on, the stage is calculated and
                ' its ToeFS_Circular is 0 or more; both flags are always evaluated because And
                ' does not short-circuit.
                If ST(I).Use_FS_Circular And ST(I).IsCalculated Then
                    If ST(I).ToeFS_Circular >= 0 Then
                        ThereIsAtLeastOneValidSlip = True
                        ReturnCriticalDS_FScircular = Math.Min(ReturnCriticalDS_FScircular, ST(I).ToeFS_Circular)
                    End If
                End If
            Next I
            'Case that no slip was determined then return an errors
            If ThereIsAtLeastOneValidSlip = False Then
                ' -1 marks that no stage qualified, so callers can tell it apart from a real
                ' safety factor.
                ReturnCriticalDS_FScircular = -1
            End If
        End Function

        ''' <summary>
        ''' Returns the stage's ToeFS_Circular capped at 1000 (e.g. 1500 comes back as 1000), or -1
        ''' when the stage does not qualify.
        ''' </summary>
        Public Function ReturnCriticalDS_FScircular(ByRef ST As MOD_StageClass.Stage) As Double
            'Returns the circular toe safety factor of the stage, or -1 if there is none
            Dim ThereIsAtLeastOneValidSlip As Boolean
            ReturnCriticalDS_FScircular = 1000

            If ST.Use_FS_Circular And ST.IsCalculated Then
                If ST.ToeFS_Circular >= 0 Then
                    ThereIsAtLeastOneValidSlip = True
                    ReturnCriticalDS_FScircular = Math.Min(ReturnCriticalDS_FScircular, ST.ToeFS_Circular)
                End If
            End If

            'Case that no slip was determined then return an errors
            If ThereIsAtLeastOneValidSlip = False Then
                ReturnCriticalDS_FScircular = -1
            End If
        End Function

        ''' <summary>
        ''' Builds the ground surface from left to right into the ByRef arrays, which are
        ''' reallocated here. The order is an optional far-left point, wall 0's left surface, wall
        ''' 0's top corners when the wall stands above the ground, and wall 0's right surface. Then,
        ''' for each further wall, come its top corners and right surface, and last an optional
        ''' far-right point.
        ''' </summary>
        Public Sub SetGroundSurfaceArray(ByRef MyN As Integer, ByRef Xg As Double(), ByRef Zg As Double(), ByRef OptionIncludeBeyondLimits As Boolean)
            'consider adding points at x growing from the top of the wall to the retained side
            Dim UL As Integer
            Dim L As Integer
            Dim I As Integer
            Dim NumberOfPreWallPoints As Integer
            Dim NumberOfPostWallPoints As Integer
            Dim IndexPoints As Integer
            'Index of the first point on the right side of the first wall
            Dim ULTotal As Integer
            Dim W As Integer

            'Set up the array holding the ground surface lnes
            UL = Me.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)
            NumberOfPostWallPoints = Me.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)

            'establish the number of pre wall point on the left side
            If OptionIncludeBeyondLimits Then
                ' One extra leading slot is reserved for the far-left point, shifting every
                ' left-surface point up by one index.
                NumberOfPreWallPoints = 1
            End If

            ReDim Xg(UL + NumberOfPreWallPoints)
            ReDim Zg(UL + NumberOfPreWallPoints)

            'Add the wall points on the left side
            If OptionIncludeBeyondLimits Then
                ' The far-left point lies 50 project widths left of ProjectInfo.Left at the height
                ' of the first left-surface point, so the ground runs flat well beyond the model;
                ' e.g. Left 0 and Right 100 give x = -5000.
                Xg(0) = Me.ProjectInfo.Left - 50 * (Me.ProjectInfo.Right - Me.ProjectInfo.Left)
                Zg(0) = Me.Staging(0).S(MyN).SurfaceL(0).Y
            End If

            For I = NumberOfPreWallPoints To UL + NumberOfPreWallPoints
                Xg(I) = Me.Staging(0).S(MyN).SurfaceL(I - NumberOfPreWallPoints).X
                Zg(I) = Me.Staging(0).S(MyN).SurfaceL(I - NumberOfPreWallPoints).Y
            Next

            'Inclulde points on the left and right walls 
            IndexPoints = UL + NumberOfPreWallPoints

            ' A rock socket adds no wall corners, so the left surface joins the right surface
            ' directly.
            If Me.Staging(0).MyWall.WallType = ModBorings.LineType.RockSocket Then
                'Rock socket replaces the wall -- no wall points included
            ElseIf Me.Staging(0).S(MyN).BaseWallIsActive Then
                ' When the wall top is above the last left-surface point, a corner at the wall's X
                ' and top is added.
                If Me.Staging(0).MyWall.Top > Zg(IndexPoints) Then
                    IndexPoints = IndexPoints + 1
                    ReDim Preserve Xg(IndexPoints)
                    ReDim Preserve Zg(IndexPoints)
                    Xg(IndexPoints) = Me.Staging(0).MyWall.X
                    Zg(IndexPoints) = Me.Staging(0).MyWall.Top
                End If
                ' When the wall top is above the first right-surface point, a second corner is
                ' added at that point's X but at wall-top height, so the line crosses the top of
                ' the wall before dropping to the right ground.
                If Me.Staging(0).MyWall.Top > Me.Staging(0).S(MyN).SurfaceR(0).Y Then
                    IndexPoints = IndexPoints + 1
                    ReDim Preserve Xg(IndexPoints)
                    ReDim Preserve Zg(IndexPoints)
                    Xg(IndexPoints) = Me.Staging(0).S(MyN).SurfaceR(0).X
                    Zg(IndexPoints) = Me.Staging(0).MyWall.Top
                End If
            End If

            ' ULTotal is the index where wall 0's right surface starts, just after any corner
            ' points.
            ULTotal = IndexPoints + 1
            'Total array count
            IndexPoints = IndexPoints + 1 + NumberOfPostWallPoints
            ReDim Preserve Xg(IndexPoints)
            ReDim Preserve Zg(IndexPoints)

            For L = 0 To NumberOfPostWallPoints
                Xg(ULTotal + L) = Me.Staging(0).S(MyN).SurfaceR(L).X
                Zg(ULTotal + L) = Me.Staging(0).S(MyN).SurfaceR(L).Y
            Next
            ' Further walls come from Staging(1) up to Staging(GetNumberOfWalls()). Their left
            ' surfaces are only compared against, not copied, and the two counter variables are
            ' reused as that wall's last left index and its right-surface start index.
            If GetNumberOfWalls() > 0 Then
                'Also includ points on the other side of the wall(s
                For W = 1 To GetNumberOfWalls()
                    UL = Me.Staging(W).S(MyN).SurfaceR.GetUpperBound(0)
                    NumberOfPreWallPoints = Me.Staging(W).S(MyN).SurfaceL.GetUpperBound(0)
                    If Me.Staging(W).S(MyN).BaseWallIsActive Then
                        If Not Me.Staging(W).MyWall.WallType = ModBorings.LineType.RockSocket Then
                            ' Wall W's top is checked against the last point of its own left
                            ' surface, matching the wall 0 check.
                            If Me.Staging(W).MyWall.Top > Me.Staging(W).S(MyN).SurfaceL(NumberOfPreWallPoints).Y Then
                                'also add the pt on the ground (required for triangle meshing)
                                IndexPoints = IndexPoints + 1
                                ReDim Preserve Xg(IndexPoints)
                                ReDim Preserve Zg(IndexPoints)
                                Xg(IndexPoints) = Me.Staging(W).MyWall.X
                                Zg(IndexPoints) = Me.Staging(W).MyWall.Top
                            End If
                            If Me.Staging(W).MyWall.Top > Me.Staging(W).S(MyN).SurfaceR(0).Y Then
                                'also add the pt on the ground (required for triangle meshing)
                                IndexPoints = IndexPoints + 1
                                ReDim Preserve Xg(IndexPoints)
                                ReDim Preserve Zg(IndexPoints)
                                Xg(IndexPoints) = Me.Staging(W).S(MyN).SurfaceR(0).X
                                Zg(IndexPoints) = Me.Staging(W).MyWall.Top
                            End If
                        End If
                    End If

                    'Index of the first point on the right side of this wall
                    NumberOfPostWallPoints = IndexPoints + 1
                    'Total array count
                    IndexPoints = IndexPoints + 1 + UL

                    ReDim Preserve Xg(IndexPoints)
                    ReDim Preserve Zg(IndexPoints)

                    For L = 0 To UL
                        Xg(NumberOfPostWallPoints + L) = Me.Staging(W).S(MyN).SurfaceR(L).X
                        Zg(NumberOfPostWallPoints + L) = Me.Staging(W).S(MyN).SurfaceR(L).Y
                    Next
                Next W
            End If


            If OptionIncludeBeyondLimits Then
                IndexPoints = IndexPoints + 1
                ReDim Preserve Xg(IndexPoints)
                ReDim Preserve Zg(IndexPoints)

                I = IndexPoints
                ' The far-right point lies 50 project widths right of ProjectInfo.Right at the
                ' height of the last point already placed.
                Xg(I) = Me.ProjectInfo.Right + 50 * (Me.ProjectInfo.Right - Me.ProjectInfo.Left)
                Zg(I) = Zg(I - 1)
            End If

        End Sub

        ''' <summary>
        ''' Wraps SetGroundSurfaceArray and turns the coordinate pairs into PointF values in the
        ''' same left-to-right order.
        ''' </summary>
        Public Function GetGroundSurfacePoints(ByRef MyN As Integer, OptionIncludeBeyondLimits As Boolean) As List(Of PointF)
            'consider adding points at x growing from the top of the wall to the retained side

            Dim Xg() As Double
            Dim Zg() As Double

            SetGroundSurfaceArray(MyN, Xg, Zg, OptionIncludeBeyondLimits)

            Dim MyPts As New List(Of PointF)
            ' Returns Nothing, not an empty list, when the array was never allocated.
            If Xg Is Nothing Then Return Nothing

            ' CSng keeps only single precision, so large coordinates lose some digits in the
            ' returned points.
            For I As Integer = 0 To Xg.GetUpperBound(0)
                MyPts.Add(New PointF With {.X = CSng(Xg(I)), .Y = CSng(Zg(I))})
            Next

            Return MyPts

        End Function

        ''' <summary>
        ''' Builds surface lines from the boring at BoringIndex in the 3D project; On Error Resume
        ''' Next means any failure is passed over without notice.
        ''' </summary>
        Public Sub GenerateSurfaceLines(ByRef Angle As Double, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            Dim S As New DEEPEX2014.ModBorings.SurfaceLine
            S.GenerateFromDSAndBorings(P3.Borings(BoringIndex), Me, 0, Angle, True, P3.Soils)

        End Sub

        ''' <summary>
        ''' Same as above, but the caller chooses the boring.
        ''' </summary>
        Public Sub GenerateSurfaceLines(ByRef Angle As Double, ByRef P3 As Project3D_Deep, ByRef MyB As MOD_BoringClass.Boring)
            On Error Resume Next
            Dim S As New DEEPEX2014.ModBorings.SurfaceLine
            S.GenerateFromDSAndBorings(MyB, Me, 0, Angle, True, P3.Soils)
        End Sub
        ''' <summary>
        ''' Draws every custom layer line with the first LayerLineSettings entry, after first
        ''' overwriting that entry's X and Y label flags with Show_XY, so the stored settings change
        ''' as a side effect. An exception stops the drawing silently, and lines already drawn stay
        ''' on the canvas.
        ''' </summary>
        Public Sub DrawCustomLayerLines(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As Font)
            If Me.LayerLines.Count = 0 Then Exit Sub
            Try
                Dim IL As Integer
                Dim L As Integer

                L = Me.LayerLines.Count - 1

                Me.LayerLineSettings(0).ShowXvalues = Show_XY
                Me.LayerLineSettings(0).ShowYvalues = Show_XY
                For IL = 0 To L
                    Me.LayerLines(IL).Draw(g, Xo, Yo, MyInfo, Me.LayerLineSettings(0), MyG, MyFont)
                Next
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Delegates region filling to a fresh SurfaceLine, passing this section, the stage and the
        ''' soil list; any exception is swallowed.
        ''' </summary>
        Public Sub DrawCustomSoilLayers(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef MyN As Integer, ByRef Xo As Double, ByRef Zo As Double, ByRef ShowTranLevelB As Boolean, ByRef TranLevel As Integer, ByRef Soils As List(Of Soil))
            'looping through each soil under consideration, pick up the surface lines

            Dim SL As New ModBorings.SurfaceLine
            Try

                SL.DrawRegionsFromLayers(g, MyN, MyG, Xo, Zo, Me, Soils, ShowTranLevelB, TranLevel)

            Catch ex As Exception

            End Try
        End Sub

        Public Sub DrawPorePressureLines(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFont As Font, ByRef MyN As Integer)
            If Me.PorePressureLines.Count = 0 Then Exit Sub
            Try
                Dim IL As Integer
                Dim L As Integer

                L = Me.PorePressureLines.Count - 1

                ' One blue dashed pen is shared by all pore pressure lines and disposed when the
                ' Using block ends.
                Using PenL As New System.Drawing.Pen(Color.Blue)
                PenL.DashStyle = DashStyle.Dash
                For IL = 0 To L
                    Me.PorePressureLines(IL).Draw(g, Xo, Yo, MyG, PenL)

                Next
                End Using
            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Text layout: a header line, then UseCustomLineMode and the last index L joined by DIVS,
        ''' then a "* LAYER SURFACE LINE i" header followed by each line's own text, then an end
        ''' marker. L is -1 when there are no lines, which StringToCustomSurfaceLines reads as
        ''' "clear and switch custom mode off".
        ''' </summary>
        Public Function CustomSurfaceLinesToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            'This function will save the layer lines in case the user clicks ok on the borings window
            CustomSurfaceLinesToString = ""
            CustomSurfaceLinesToString = CustomSurfaceLinesToString & "* CUSTOM SURFACE LINE DATA" & vbNewLine

            Dim I As Integer
            Dim L As Integer
            L = LayerLines.Count - 1
            CustomSurfaceLinesToString = CustomSurfaceLinesToString & Me.UseCustomLineMode & DIVS & L & vbNewLine
            Dim s As String
            If L >= 0 Then
                For I = 0 To L
                    CustomSurfaceLinesToString = CustomSurfaceLinesToString & "* LAYER SURFACE LINE " & I & vbNewLine
                    s = LayerLines(I).ToString(DIVS, MyVER)
                    CustomSurfaceLinesToString = CustomSurfaceLinesToString & s
                Next I
            End If

            CustomSurfaceLinesToString = CustomSurfaceLinesToString & "*END CUSTOM SURFACE LINE DATA" & vbNewLine

        End Function
        ''' <summary>
        ''' Parses the layout written by CustomSurfaceLinesToString starting at cursor n, which is
        ''' ByRef and left just past the end marker. Each "+ 2" steps over a two-character
        ''' vbNewLine, and the "+ 1" after the mode field assumes DIVS is one character long.
        ''' </summary>
        Public Sub StringToCustomSurfaceLines(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim i, j As Integer
            Dim R As Integer
            Dim s As String
            ' Skips the header line.
            R = e.IndexOf(vbNewLine, n)
            s = e.Substring(n, R - n)

            n = n + s.Length + 2
            R = e.IndexOf(DIVS, n)
            s = e.Substring(n, R - n)
            ' The text written for the Boolean mode is converted back by Visual Basic on
            ' assignment.
            Me.UseCustomLineMode = s
            n = n + s.Length + 1

            R = e.IndexOf(vbNewLine, n)
            s = e.Substring(n, R - n)
            ' j is the last index, one less than the line count.
            j = CInt(s)
            n = n + s.Length + 2
            If j >= 0 Then
                For i = 0 To j
                    ' New lines are appended but filled through LayerLines(i) from index 0, so the
                    ' right entries are read only when the list starts empty.
                    Me.LayerLines.Add(New ModBorings.SurfaceLine)
                    R = e.IndexOf(vbNewLine, n)
                    s = e.Substring(n, R - n)
                    n = n + s.Length + 2
                    ' The cursor n is handed to FromString, which reads the line's body starting
                    ' there.
                    LayerLines(i).FromString(e, DIVS, n, MyVER)
                Next i
            Else
                ' A negative count clears any existing lines and turns custom mode off.
                Me.LayerLines.Clear()
                Me.UseCustomLineMode = False
            End If

            ' Consumes the end-marker line so the caller's cursor lands on the next section.
            R = e.IndexOf(vbNewLine, n)
            s = e.Substring(n, R - n)
            n = n + s.Length + 2
        End Sub

        ''' <summary>
        ''' Same layout as the layer lines, except the count line holds only the last index, with no
        ''' mode flag.
        ''' </summary>
        Public Function CustomPorePressureLinesToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            'This function will save the layer lines in case the user clicks ok on the borings window
            CustomPorePressureLinesToString = ""
            CustomPorePressureLinesToString = CustomPorePressureLinesToString & "* CUSTOM PORE PRESSURE LINE DATA" & vbNewLine

            Dim I As Integer
            Dim L As Integer
            L = PorePressureLines.Count - 1
            CustomPorePressureLinesToString = CustomPorePressureLinesToString & L & vbNewLine
            Dim s As String
            If L >= 0 Then
                For I = 0 To L
                    CustomPorePressureLinesToString = CustomPorePressureLinesToString & "* PORE PRESSURE LINE " & I & vbNewLine
                    s = PorePressureLines(I).ToString(DIVS, MyVER)
                    CustomPorePressureLinesToString = CustomPorePressureLinesToString & s
                Next I
            End If

            CustomPorePressureLinesToString = CustomPorePressureLinesToString & "*END CUSTOM PORE PRESSURE LINE DATA" & vbNewLine

        End Function


    End Class

End Module
End Namespace
