' Supplies the 3D project's plan-view visibility tests, plus helpers that add wall sections and
' query tunnels and supports. The GenerateList functions each filter one element collection by
' elevation, by active stage and by the 2D rectangle of a GraphSetting, and return the indices
' that pass. The IsWithinDrawing and PointIsWithin overloads do the rectangle tests. Steel
' connections are matched through WaleSegmentsVisible, so that list must be filled with the
' visible wale indices before GenerateListOfSteelConnection3DwithinViewLimits runs. The
' AddNew...WallSection routines each grow WallSections by one slot and use the previous last
' section as a template.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports Elegant.Ui
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.ModRoutingDistances
Imports DEEPEX2014.MOD_DeepExcavation_Classes
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.timeHistoryMultiplier
Imports DEEPEX2014.MOD_ConnectionManager
Imports DEEPEX2014.MOD_Wales
Imports DEEPEX2014.ModRoutingType
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.modDomeCalculations
Imports DEEPEX2014.MOD_Documentation
Imports DEEPEX2014.MOD_SoilProperties
Imports csDeepExPDF
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODprojectSettings
Imports DEEPEX2014.MOD_STAGES
Imports DEEPEX2014.MOD_LOADS
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_OUTPUT_VAR
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_RetainingStructure
Imports DEEPEX2014.Mod_Buttress3D
Imports DeepEx2014.MOD_Slab
Imports DEEPEX2014.MOD_STEEL_STRUCTURE
Imports DEEPEX2014.MOD_TrainLoads
Imports DEEPEX2014.MOD_Windows
Imports DEEPEX2014.MOD_TIMBER_SECTIONS
Imports DEEPEX2014.MOD_BUILDING_SECTIONS
Imports DEEPEX2014.Mod_Reports
Imports DEEPEX2014.MOD_TunnelBare
Imports DEEPEX2014.MOD_SubwayAlignmentOptimization
Imports DEEPEX2014.MOD_SteelConnectionDesignBase
Imports DEEPEX2014.MOD_SupportElementGroup
Imports DEEPEX2014.MOD_SteelConnectionInstance
Imports DEEPEX2014.MOD_WallTypeClass
Imports DEEPEX2014.MOD_RoutingTransportation

Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Deep


        ''' <summary>
        ''' Returns indices into Struts3D for struts that pass the elevation test against Zlowest
        ''' and ViewingHeight, are active at stage MyN and have a plan segment touching the view
        ''' rectangle. The stage index is clamped to the last entry of IsActive. For example, if
        ''' IsActive has 5 entries (upper bound 4) and MyN is 7, entry 4 is read.
        ''' </summary>
        Public Function GenerateListOfStruts3DwithinViewLimits(ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Zlowest As Double) As List(Of Integer)
            Dim ViewHeight As Double = Me.ViewingHeight

            Dim temp = New List(Of Integer)
            For i1 = 0 To Me.Struts3D.Count - 1
                Dim EL = Struts3D(i1)
                If EL.IsWithinElevation(WaleSegments, Zlowest, ViewHeight, Me.Struts3D) Then
                    If EL.IsActive(Min(EL.IsActive.GetUpperBound(0), MyN)) Then
                        Dim N1 As New NODE(False)
                        Dim N2 As New NODE(False)
                        ' Stored points are cloned so the visibility test cannot alter the strut's
                        ' own nodes. With fewer than two stored points, the endpoints are computed
                        ' from project nodes, perimeters and wale segments instead.
                        If EL.PT.Count >= 2 Then
                            N1 = Me.Struts3D(i1).PT(0).Clone(True)
                            N2 = Me.Struts3D(i1).PT(1).Clone(True)
                        Else
                            EL.SetStartAndEndNodes(N1, N2, Me.NODES, 0, 0, Me.WallPerimeters, Me.WaleSegments, False, Me, False, False)
                        End If
                        If Me.IsWithinDrawing(MyG, N1, N2) Then
                            temp.Add(i1)
                        End If
                    End If
                End If
            Next
            Return temp

        End Function
        ''' <summary>
        ''' Returns indices into WaleSegments whose Z passes VAL_IsWithinTolerance against Zlowest
        ''' and ViewingHeight, that are active at the clamped stage MyN, and whose start/end nodes
        ''' touch the view rectangle. A segment is skipped when GetStartEndNodes returns Nothing or
        ''' fewer than two nodes.
        ''' </summary>
        Public Function GenerateListOfWaleSegments3DwithinViewLimits(ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Zlowest As Double) As List(Of Integer)
            Dim ViewHeight As Double = Me.ViewingHeight

            Dim temp = New List(Of Integer)
            For i1 = 0 To Me.WaleSegments.Count - 1
                Dim EL = WaleSegments(i1)
                If (VAL_IsWithinTolerance(EL.Z, Zlowest, ViewHeight)) Then
                    If EL.IsActive(Min(EL.IsActive.GetUpperBound(0), MyN)) Then

                        Dim N As List(Of NODE) = (EL.GetStartEndNodes(Me.NODES, Me.NODES_VAR, Me.WallPerimeters, Me.WaleSegments, True))
                        If N IsNot Nothing Then
                            If N.Count > 1 Then
                                If Me.IsWithinDrawing(MyG, N(0), N(1)) Then
                                    temp.Add(i1)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            Return temp

        End Function
        ''' <summary>
        ''' Returns indices of StationOptions whose entry segment PT_IN(0)–PT_OUT(0) touches the
        ''' view. The result is Nothing only when both StationOptions and StartStations are empty.
        ''' If only StartStations has entries, an empty list is returned, because start stations are
        ''' never added.
        ''' </summary>
        Public Function GenerateListOfVisibleCandidateStations(ByRef MyG As GraphSetting, ByRef o As SubwayPositionOptimization) As List(Of Integer)
            If o.StationOptions.Count = 0 And o.StartStations.Count = 0 Then Return Nothing
            Dim temp = New List(Of Integer)
            If o.StationOptions.Count > 0 Then
                For i1 = 0 To o.StationOptions.Count - 1
                    ' Options with no PT_IN points are skipped. PT_OUT(0) is read whenever PT_IN
                    ' has a point, so both lists are expected to be filled together.
                    If o.StationOptions(i1).PT_IN.Count > 0 Then
                        Dim np1 = FindMidPoint(o.StationOptions(i1).PT_IN(0), o.StationOptions(i1).PT_OUT(0))
                        If Me.IsWithinDrawing(MyG, o.StationOptions(i1).PT_IN(0), o.StationOptions(i1).PT_OUT(0)) Then
                            temp.Add(i1)
                        End If
                    End If
                Next

            End If
            Return temp
        End Function
        ''' <summary>
        ''' Unlike the other list builders, this returns Nothing both for a missing or empty L and
        ''' when no group is visible. The list is created only on the first hit, so callers must
        ''' check for Nothing rather than for Count = 0.
        ''' </summary>
        Public Function GenerateSupportElementGroupsVisible(ByRef MyG As GraphSetting, ByRef L As List(Of SupportElementGroup), ByRef MyN As Integer) As List(Of Integer)
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim temp As List(Of Integer)
            For i1 = 0 To L.Count - 1
                If L(i1).IsWithinViewLimits(MyG) Then
                    If temp Is Nothing Then temp = New List(Of Integer)
                    temp.Add(i1)
                End If
            Next
            Return temp
        End Function

        ''' <summary>
        ''' A segment counts as drawn if it has any point inside the rectangle. Either endpoint
        ''' inside returns True at once. Segments whose endpoints both lie on the same outer side
        ''' are rejected cheaply. Otherwise the segment is tested against the top, left, bottom and
        ''' right edges. Example with X and Y from 0 to 10: the segment (-1,5)–(11,5) has no
        ''' endpoint inside and is not wholly on one side, but it crosses the left edge, so the
        ''' result is True.
        ''' </summary>
        Public Function IsWithinDrawing(ByRef MyG As GraphSetting, ByRef NN1 As NODE, ByRef NN2 As NODE) As Boolean
            Dim x1 As Double
            Dim y1 As Double

            If Me.PointIsWithin(MyG, NN1) Then Return True
            If Me.PointIsWithin(MyG, NN2) Then Return True


            If NN1.X < MyG.Xmin And NN2.X < MyG.Xmin Then Return False
            If NN1.X > MyG.Xmax And NN2.X > MyG.Xmax Then Return False
            If NN1.Y < MyG.Ymin And NN2.Y < MyG.Ymin Then Return False
            If NN1.Y > MyG.Ymax And NN2.Y > MyG.Ymax Then Return False

            ' The intersection coordinates x1 and y1 are written by LineSegmentsIntesect and not
            ' used here. Only the Boolean result matters.
            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmin, MyG.Ymax, MyG.Xmax, MyG.Ymax, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmin, MyG.Ymin, MyG.Xmin, MyG.Ymax, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmin, MyG.Ymin, MyG.Xmax, MyG.Ymin, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmax, MyG.Ymin, MyG.Xmax, MyG.Ymax, x1, y1) Then Return True

            Return False
        End Function
        ''' <summary>
        ''' Same clipping logic as the NODE overload, for Node3D endpoints. A Nothing endpoint fails
        ''' its PointIsWithin test and then fails when its X is read in the side checks.
        ''' </summary>
        Public Function IsWithinDrawing(ByRef MyG As GraphSetting, ByRef NN1 As Node3D, ByRef NN2 As Node3D) As Boolean
            Dim x1 As Double
            Dim y1 As Double

            If Me.PointIsWithin(MyG, NN1) Then Return True
            If Me.PointIsWithin(MyG, NN2) Then Return True


            If NN1.X < MyG.Xmin And NN2.X < MyG.Xmin Then Return False
            If NN1.X > MyG.Xmax And NN2.X > MyG.Xmax Then Return False
            If NN1.Y < MyG.Ymin And NN2.Y < MyG.Ymin Then Return False
            If NN1.Y > MyG.Ymax And NN2.Y > MyG.Ymax Then Return False

            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmin, MyG.Ymax, MyG.Xmax, MyG.Ymax, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmin, MyG.Ymin, MyG.Xmin, MyG.Ymax, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmin, MyG.Ymin, MyG.Xmax, MyG.Ymin, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.X, NN1.Y, NN2.X, NN2.Y, MyG.Xmax, MyG.Ymin, MyG.Xmax, MyG.Ymax, x1, y1) Then Return True

            Return False
        End Function
        ''' <summary>
        ''' Same clipping logic for sNodeCl endpoints, which expose lowercase x and y.
        ''' </summary>
        Public Function IsWithinDrawing(ByRef MyG As GraphSetting, ByRef NN1 As sNodeCl, ByRef NN2 As sNodeCl) As Boolean
            Dim x1 As Double
            Dim y1 As Double

            If Me.PointIsWithin(MyG, NN1) Then Return True
            If Me.PointIsWithin(MyG, NN2) Then Return True


            If NN1.x < MyG.Xmin And NN2.x < MyG.Xmin Then Return False
            If NN1.x > MyG.Xmax And NN2.x > MyG.Xmax Then Return False
            If NN1.y < MyG.Ymin And NN2.y < MyG.Ymin Then Return False
            If NN1.y > MyG.Ymax And NN2.y > MyG.Ymax Then Return False

            If LineSegmentsIntesect(NN1.x, NN1.y, NN2.x, NN2.y, MyG.Xmin, MyG.Ymax, MyG.Xmax, MyG.Ymax, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.x, NN1.y, NN2.x, NN2.y, MyG.Xmin, MyG.Ymin, MyG.Xmin, MyG.Ymax, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.x, NN1.y, NN2.x, NN2.y, MyG.Xmin, MyG.Ymin, MyG.Xmax, MyG.Ymin, x1, y1) Then Return True
            If LineSegmentsIntesect(NN1.x, NN1.y, NN2.x, NN2.y, MyG.Xmax, MyG.Ymin, MyG.Xmax, MyG.Ymax, x1, y1) Then Return True

            Return False
        End Function
        ''' <summary>
        ''' True as soon as any route point lies inside the rectangle (edges included). False if
        ''' every point is outside or mypoints is empty. Only points are tested, so a route whose
        ''' segments cross the view with all vertices outside returns False.
        ''' </summary>
        Public Function RouteIsWithin(ByRef MyG As GraphSetting, ByRef n As TransportationMapRouteService) As Boolean

            For i = 0 To n.mypoints.Count - 1
                If n.mypoints(i).X > MyG.Xmax Then
                    If i = n.mypoints.Count - 1 Then
                        Return False
                    Else
                        Continue For
                    End If
                ElseIf n.mypoints(i).X < MyG.Xmin Then
                    If i = n.mypoints.Count - 1 Then
                        Return False
                    Else
                        Continue For
                    End If

                ElseIf n.mypoints(i).Y > MyG.Ymax Then
                    If i = n.mypoints.Count - 1 Then
                        Return False
                    Else
                        Continue For
                    End If

                ElseIf n.mypoints(i).Y < MyG.Ymin Then
                    If i = n.mypoints.Count - 1 Then
                        Return False
                    Else
                        Continue For
                    End If
                Else
                    Return True
                End If
            Next
            Return False

        End Function
        ''' <summary>
        ''' Inclusive bounds test on X and Y only. A point exactly on Xmin, Xmax, Ymin or Ymax
        ''' counts as inside, and Z is ignored.
        ''' </summary>
        Public Function PointIsWithin(ByRef MyG As GraphSetting, ByRef n As NODE) As Boolean
            If n.X > MyG.Xmax Then
                Return False
            ElseIf n.X < MyG.Xmin Then
                Return False
            ElseIf n.Y > MyG.Ymax Then
                Return False
            ElseIf n.Y < MyG.Ymin Then
                Return False
            Else
                Return True
            End If
        End Function
        ''' <summary>
        ''' Only this overload guards against Nothing, returning False so that a missing Node3D is
        ''' treated as outside.
        ''' </summary>
        Public Function PointIsWithin(ByRef MyG As GraphSetting, ByRef n As Node3D) As Boolean
            If n Is Nothing Then Return False

            If n.X > MyG.Xmax Then
                Return False
            ElseIf n.X < MyG.Xmin Then
                Return False
            ElseIf n.Y > MyG.Ymax Then
                Return False
            ElseIf n.Y < MyG.Ymin Then
                Return False
            Else
                Return True
            End If
        End Function
        Public Function PointIsWithin(ByRef MyG As GraphSetting, ByRef n As sNodeCl) As Boolean
            If n.x > MyG.Xmax Then
                Return False
            ElseIf n.x < MyG.Xmin Then
                Return False
            ElseIf n.y > MyG.Ymax Then
                Return False
            ElseIf n.y < MyG.Ymin Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Returns indices into SteelConnections for connections in the elevation band whose waler
        ''' is in WaleSegmentsVisible and active at stage MyN. A connection with STRUT_TAG_TYPE 0
        ''' must also have its strut tag present in Struts3D. Visibility is then judged by one
        ''' point: the first stiffener's N1, or failing that, the first point of the first strut
        ''' weld path.
        ''' </summary>
        Public Function GenerateListOfSteelConnection3DwithinViewLimits(ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef Zlowest As Double) As List(Of Integer)
            Dim ViewHeight As Double = Me.ViewingHeight
            Dim temp = New List(Of Integer)
            For i1 = 0 To Me.SteelConnections.Count - 1
                Dim EL = Me.SteelConnections(i1)
                If VAL_IsWithinTolerance(EL.Z, Zlowest, ViewHeight) Then
                    Dim MYw = Me.WalerTagVisibleFromVisibleList(EL.WALER_TAG)
                    If MYw IsNot Nothing Then
                        If MYw.IsActiveGeneral(MyN) Then
                            If EL.STRUT_TAG_TYPE = 0 Then
                                Dim MYs = Strut3DD.ReturnFromTag(Me.Struts3D, EL.STRUT_TAG)
                                If MYs Is Nothing Then Continue For
                            End If
                            If EL.Stiffeners IsNot Nothing Then
                                If EL.Stiffeners.Count > 0 Then
                                    If Me.PointIsWithin(MyG, EL.Stiffeners(0).N1) Then
                                        temp.Add(i1)
                                        ' Skips the weld test so that a connection whose stiffener
                                        ' point is inside is added only once.
                                        Continue For
                                    End If
                                End If
                            End If
                            If EL.StrutWelds IsNot Nothing Then
                                If EL.StrutWelds.Count > 0 Then
                                    If EL.StrutWelds(0).Path IsNot Nothing Then
                                        If EL.StrutWelds(0).Path.Count > 0 Then
                                            If Me.PointIsWithin(MyG, EL.StrutWelds(0).Path(0)) Then
                                                temp.Add(i1)
                                            Else
                                            End If
                                        Else
                                        End If
                                    Else
                                    End If
                                Else
                                End If
                            Else
                            End If
                        Else
                        End If
                    Else
                    End If
                Else
                End If
            Next
            Return temp

        End Function
        ''' <summary>
        ''' Searches only the indices held in WaleSegmentsVisible, not all wale segments, and
        ''' returns the first whose Tag equals tagToMatch. If tags repeat, the earlier visible index
        ''' wins. Nothing means no visible match, or that the visible list is empty or unset.
        ''' </summary>
        Public Function WalerTagVisibleFromVisibleList(ByRef tagToMatch As String) As WaleSegment
            If Me.WaleSegmentsVisible Is Nothing Then Return Nothing
            If Me.WaleSegmentsVisible.Count = 0 Then Return Nothing

            For Each i In Me.WaleSegmentsVisible
                If Me.WaleSegments(i).Tag = tagToMatch Then Return Me.WaleSegments(i)
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' With AddNotSelected the placeholder takes index 0, so list position i then maps to
        ''' WallPerimeters(i - 1). Without it, positions map one to one.
        ''' </summary>
        Public Function generatelistofWallPerimeternames(Optional ByVal AddNotSelected As Boolean = False) As List(Of String)
            Dim temp = New List(Of String)
            If AddNotSelected Then temp.Add("Not selected")

            For Each WP In Me.WallPerimeters
                temp.Add(WP.Name)
            Next
            Return temp
        End Function
        ''' <summary>
        ''' Reconnects each segment from iSTART onward to its attached walers, passing the whole
        ''' WaleSegments list so links to earlier segments can still be resolved. A caller can pass
        ''' the first new index to redo only the added segments.
        ''' </summary>
        Public Sub ReconnectWaleSegments(Optional ByVal iSTART As Integer = 0)
            If Me.WaleSegments Is Nothing Then Return
            If Me.WaleSegments.Count = 0 Then Return

            For i1 = iSTART To Me.WaleSegments.Count - 1
                Me.WaleSegments(i1).ReconnectToAttachedWalers(Me.WaleSegments, 0)
            Next
        End Sub
        ''' <summary>
        ''' Appends a rectangular diaphragm wall section. The previous last section is copied into
        ''' WL as a template, the wall-type fields and sizes are overridden, and WL is copied into
        ''' the new last slot. WallSections must already hold at least one section to serve as the
        ''' template.
        ''' </summary>
        Public Sub AddNewDiaphragmWallSection(ByRef thickL As Double, ByRef MyName As String)
            Dim MaxI = Me.WallSections.GetUpperBound(0)
            Dim WL = New Wall
            ReDim Preserve Me.WallSections(MaxI + 1)
            CopyWallSection(Me.WallSections(MaxI), WL, True, False, False)
            ' MaxI is still the old upper bound, so with three existing sections and MyName "DW"
            ' the new section is named "DW2" and stored at index 3.
            WL.Name = MyName & MaxI
            WL.Tag = SetNextWallSectionTag()
            WL.WallType = 4
            WL.WallTypeClassIndex = 20
            WL.UseMultipleSlabs = False
            WL.Diaphragm(0).Type = 0
            WL.W = thickL
            WL.S = 1
            WL.Sact = 1
            WL.Spass = 1
            WL.Swater = 1
            ' The cover value 3 is kept for UnitSystem 0 and 1. Larger unit systems replace it
            ' with 0.12 converted by ConvLD.
            WL.Diaphragm(0).RSbot(0).C = 3
            WL.Diaphragm(0).RStop(0).C = 3
            If Me.GeneralInfo.UnitSystem > 1 Then
                WL.Diaphragm(0).RSbot(0).C = 0.12 * Me.GeneralInfo.ConvLD
                WL.Diaphragm(0).RStop(0).C = 0.12 * Me.GeneralInfo.ConvLD
            End If


            ' Section depth is the wall thickness in section units, and the width is one converted
            ' length unit, so the area is the rectangle H × Bf.
            WL.Diaphragm(0).H = WL.W * Me.GeneralInfo.ConvLD
            WL.Diaphragm(0).Bf = Me.GeneralInfo.ConvLD
            WL.Diaphragm(0).Tw = Me.GeneralInfo.ConvLD

            WL.Diaphragm(0).A = WL.Diaphragm(0).H * WL.Diaphragm(0).Bf
            WL.Diaphragm(0).Ixx = WL.Diaphragm(0).Return_Ixx(True, Project3D.GeneralInfo)
            MaxI += 1
            CopyWallSection(WL, Me.WallSections(MaxI), True, True, True)
        End Sub
        ''' <summary>
        ''' Like AddNewDiaphragmWallSection, but builds a T-shaped section. Shor sets both the
        ''' flange width and all four spacings S, Sact, Spass and Swater. The flange and web
        ''' thicknesses are converted and rounded to RoundDX, the area comes from Return_Area, and
        ''' the wall-type class settings are then pushed onto WL. For example, with ConvLD 1 and
        ''' RoundDX 2, Shor 3 gives Bf 3.00.
        ''' </summary>
        Public Sub AddNewDiaphragmWallSectionT(ByRef thickL As Double, ByRef MyName As String, ByRef Shor As Double, ByRef tFlange1 As Double, ByRef tWEB1 As Double)
            Dim MaxI = Me.WallSections.GetUpperBound(0)
            Dim WL = New Wall
            ReDim Preserve Me.WallSections(MaxI + 1)
            CopyWallSection(Me.WallSections(MaxI), WL, True, False, False)
            WL.Name = MyName & MaxI
            WL.Tag = SetNextWallSectionTag()
            WL.WallType = 4
            WL.WallTypeClassIndex = 29
            WL.UseMultipleSlabs = False
            WL.Diaphragm(0).Type = 1
            WL.W = thickL
            WL.S = Shor
            WL.Sact = Shor
            WL.Spass = Shor
            WL.Swater = Shor
            WL.Diaphragm(0).RSbot(0).C = 3
            WL.Diaphragm(0).RStop(0).C = 3
            If Me.GeneralInfo.UnitSystem > 1 Then
                WL.Diaphragm(0).RSbot(0).C = 0.12 * Me.GeneralInfo.ConvLD
                WL.Diaphragm(0).RStop(0).C = 0.12 * Me.GeneralInfo.ConvLD
            End If

            WL.Diaphragm(0).Bf = Math.Round(Shor * Me.GeneralInfo.ConvLD, Me.GeneralInfo.RoundDX)
            WL.Diaphragm(0).H = WL.W * Me.GeneralInfo.ConvLD
            WL.Diaphragm(0).Tf = Math.Round(tFlange1 * Me.GeneralInfo.ConvLD, Me.GeneralInfo.RoundDX)
            WL.Diaphragm(0).Tw = Math.Round(tWEB1 * Me.GeneralInfo.ConvLD, Me.GeneralInfo.RoundDX)
            WL.Diaphragm(0).A = WL.Diaphragm(0).Return_Area(False, Me.GeneralInfo)
            WL.Diaphragm(0).Ixx = WL.Diaphragm(0).Return_Ixx(True, Project3D.GeneralInfo)
            Dim WT As New WallTypeClass
            WT.SetWallType(WT, WL.WallTypeClassIndex)
            WT.PassSettingsToWall(WL, Me.GeneralInfo)
            MaxI += 1
            CopyWallSection(WL, Me.WallSections(MaxI), True, True, True)
        End Sub

        ''' <summary>
        ''' Appends a secant pile section of circular piles with diameter thickL. Pile spacing is
        ''' 1.5 × thickL rounded to one decimal (0.8 gives 1.2), and the same value is used for the
        ''' active, passive and water spacings.
        ''' </summary>
        Public Sub AddNewSecantPileWallSection(ByRef thickL As Double, ByRef MyName As String)
            Dim MaxI = Me.WallSections.GetUpperBound(0)
            Dim WL = New Wall
            ReDim Preserve Me.WallSections(MaxI + 1)

            CopyWallSection(Me.WallSections(MaxI), WL, True, False, False)

            WL.Name = MyName & MaxI
            WL.Tag = SetNextWallSectionTag()
            WL.WallType = 2
            WL.WallTypeClassIndex = 8
            WL.UseMultipleSlabs = False

            WL.Diaphragm(0).Type = 4
            WL.W = thickL
            WL.S = Math.Round(1.5 * thickL, 1)
            WL.Sact = WL.S
            WL.Spass = WL.S
            WL.Swater = WL.S
            WL.Diaphragm(0).RSbot(0).C = 3
            WL.Diaphragm(0).RStop(0).C = 3
            If Me.GeneralInfo.UnitSystem > 1 Then
                WL.Diaphragm(0).RSbot(0).C = 0.12 * Me.GeneralInfo.ConvLD
                WL.Diaphragm(0).RStop(0).C = 0.12 * Me.GeneralInfo.ConvLD
            End If
            WL.Diaphragm(0).RStop(0).N = 10

            WL.Diaphragm(0).H = thickL * Me.GeneralInfo.ConvLD
            WL.Diaphragm(0).Bf = Me.GeneralInfo.ConvLD
            WL.Diaphragm(0).Tw = Me.GeneralInfo.ConvLD

            ' Circular pile area πD²/4 from the converted diameter. For example, H 0.8 gives about
            ' 0.503.
            WL.Diaphragm(0).A = WL.Diaphragm(0).H ^ 2 * PI / 4
            WL.Diaphragm(0).Ixx = WL.Diaphragm(0).Return_Ixx(True, Project3D.GeneralInfo)
            Dim WT As New WallTypeClass
            WT.SetWallType(WT, WL.WallTypeClassIndex)
            WT.PassSettingsToWall(WL, Me.GeneralInfo)

            MaxI += 1
            CopyWallSection(WL, Me.WallSections(MaxI), True, True, True)
            ' The type index is written again on the stored copy after the template copy and the
            ' wall-type settings pass, so the new slot carries index 8.
            Me.WallSections(MaxI).WallTypeClassIndex = 8
        End Sub
        ''' <summary>
        ''' Appends a tangent pile section where spacing equals the diameter, so adjacent piles
        ''' touch. In the first two unit systems, the cover is the template's cover scaled by 1.5.
        ''' Otherwise it is set to 0.05 converted by ConvLD.
        ''' </summary>
        Public Sub AddNewTangentPileWallSection(ByRef thickL As Double, ByRef MyName As String)
            Dim MaxI = Me.WallSections.GetUpperBound(0)
            Dim WL = New Wall
            ReDim Preserve Me.WallSections(MaxI + 1)

            CopyWallSection(Me.WallSections(MaxI), WL, True, False, False)

            WL.Name = MyName & MaxI
            WL.Tag = SetNextWallSectionTag()
            WL.WallType = 3
            WL.WallTypeClassIndex = 14
            WL.UseMultipleSlabs = False
            WL.Diaphragm(0).Type = 4
            WL.W = thickL
            WL.S = thickL
            WL.Sact = WL.S
            WL.Spass = WL.S
            WL.Swater = WL.S
            WL.Diaphragm(0).RSbot(0).C *= 1.5
            WL.Diaphragm(0).RStop(0).C *= 1.5
            If Me.GeneralInfo.UnitSystem > 1 Then
                WL.Diaphragm(0).RSbot(0).C = 0.05 * Me.GeneralInfo.ConvLD
                WL.Diaphragm(0).RStop(0).C = 0.05 * Me.GeneralInfo.ConvLD
            End If
            WL.Diaphragm(0).RStop(0).N = 10

            WL.Diaphragm(0).H = thickL * Me.GeneralInfo.ConvLD
            WL.Diaphragm(0).Bf = Me.GeneralInfo.ConvLD
            WL.Diaphragm(0).Tw = Me.GeneralInfo.ConvLD

            WL.Diaphragm(0).A = WL.Diaphragm(0).H ^ 2 * PI / 4
            WL.Diaphragm(0).Ixx = WL.Diaphragm(0).Return_Ixx(True, Project3D.GeneralInfo)

            Dim WT As New WallTypeClass
            WT.SetWallType(WT, WL.WallTypeClassIndex)
            WT.PassSettingsToWall(WL, Me.GeneralInfo)

            MaxI += 1
            CopyWallSection(WL, Me.WallSections(MaxI), True, True, True)
            ' Reasserts type index 14 on the stored section after the copy, for the same reason as
            ' in the secant pile routine.
            Me.WallSections(MaxI).WallTypeClassIndex = 14
        End Sub
        ''' <summary>
        ''' Clamps every stage's EQx and EQz time-history index to the last valid
        ''' TimeHistoryMultipliers index, for example after multipliers are removed. If the list is
        ''' empty, both indices become -1. The stage loop runs up to Nstages inclusive, so Stages
        ''' must hold Nstages + 1 entries.
        ''' </summary>
        Public Sub CheckMaximumIndexTimeHistories()
            Dim max1 = Me.DesignSections.GetUpperBound(0)
            For I1 = 0 To max1
                Dim t1 = Me.DesignSections(I1).Nstages
                For I2 = 0 To t1
                    Me.DesignSections(I1).Stages(I2).EQxTimeHistoryId = Min(Me.DesignSections(I1).Stages(I2).EQxTimeHistoryId, Me.TimeHistoryMultipliers.Count - 1)
                    Me.DesignSections(I1).Stages(I2).EQzTimeHistoryId = Min(Me.DesignSections(I1).Stages(I2).EQzTimeHistoryId, Me.TimeHistoryMultipliers.Count - 1)

                Next
            Next
        End Sub
        ''' <summary>
        ''' Finds the first waler section of the given TYPE whose dimensions match D and H. Both
        ''' inputs are converted by ConvLD, and both sides are rounded to RoundDX before comparing.
        ''' Type 0 compares against BM.D and BM.bf, and type 1 against SL.H and SL.Bf. Other types
        ''' never match. Example: D 0.3, ConvLD 100, RoundDX 1 gives 30.0, which matches a BM.D of
        ''' 30.04. Returns -1 when nothing matches.
        ''' </summary>
        Public Function ReturnWalerMatching(ByRef L As List(Of WaleSection), ByRef TYPE As Integer, ByRef H As Double, ByRef D As Double, ByRef MyI As ProjectInformation) As Integer
            If L Is Nothing Then Return -1
            If L.Count - 1 < 0 Then Return -1
            For i1 = 0 To L.Count - 1
                If L(i1).Type = TYPE Then
                    Select Case L(i1).Type
                        Case 0
                            If Math.Round(D * MyI.ConvLD, MyI.RoundDX) = Math.Round(L(i1).BM.D, MyI.RoundDX) Then
                                If Math.Round(H * MyI.ConvLD, MyI.RoundDX) = Math.Round(L(i1).BM.bf, MyI.RoundDX) Then Return i1
                            End If
                        Case 1
                            If Math.Round(D * MyI.ConvLD, MyI.RoundDX) = Math.Round(L(i1).SL.H, MyI.RoundDX) Then
                                If Math.Round(H * MyI.ConvLD, MyI.RoundDX) = Math.Round(L(i1).SL.Bf, MyI.RoundDX) Then Return i1
                            End If

                    End Select
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Resolves a wall segment's section in three ways, checked in order.
        ''' DoNotLinkToDesignSection uses WallSectionIndex directly. UseCustomDS goes through the
        ''' segment's own design section and wall index. Otherwise the perimeter iWP's design
        ''' section and wall index are used, and iWP is read only in this last case.
        ''' </summary>
        Public Function ReturnWallSectionFromWallSegment(ByRef w As WallSegment, ByRef iWP As Integer) As Wall
            If w.DoNotLinkToDesignSection Then
                Return Me.WallSections(w.WallSectionIndex)
            End If
            If w.UseCustomDS Then
                Dim DMy = Me.DesignSections(w.DSindex)
                Dim wID = DMy.MyWall(w.WallIndex).MyWallIndex
                Return WallSections(wID)
            Else
                Dim WPmy = Me.WallPerimeters(iWP)
                Dim DMy = Me.DesignSections(Me.WallPerimeters(iWP).DS_Index)
                ' A W_Index of -1 (or any negative value) is clamped to 0, so the first wall of
                ' the design section is used.
                Dim wID = DMy.MyWall(Math.Max(Me.WallPerimeters(iWP).W_Index, 0)).MyWallIndex
                Return WallSections(wID)
            End If

        End Function

        ''' <summary>
        ''' True only when at least one design section has tunnel instances and no stage of any
        ''' section's Staging(0) has an active wall. The first active wall returns False
        ''' immediately. Ntunnels is added once per stage, which does not matter because only its
        ''' comparison with zero is used.
        ''' </summary>
        Public Function IsTunnelMode() As Boolean
            Dim Tunneling = True
            Dim Ntunnels = 0
            For Each DS In Me.DesignSections
                Dim ns = DS.GetNumberOfStages()
                For [iS] = 0 To ns
                    If DS.Staging(0).S([iS]).AnyWallIsActive Then Return False
                    Ntunnels += DS.TunnelInstances.Count
                Next
            Next
            If Ntunnels = 0 Then Tunneling = False
            Return Tunneling
        End Function
        ''' <summary>
        ''' True when any design section has at least one tunnel instance, regardless of walls or
        ''' stages.
        ''' </summary>
        Public Function HasTunnels() As Boolean
            Dim Tunneling = True
            Dim Ntunnels = 0
            For Each DS In Me.DesignSections
                Ntunnels += DS.TunnelInstances.Count
            Next
            If Ntunnels = 0 Then Tunneling = False
            Return Tunneling
        End Function

        ''' <summary>
        ''' Passes the project's TrainSections to each design section so it can check its own tunnel
        ''' instances against them.
        ''' </summary>
        Public Sub ExamineTunnelInstanceTrainSections()
            For i2 = 0 To Me.DesignSections.GetUpperBound(0)
                Me.DesignSections(i2).ExamineTunnelInstanceTrainSections(Me.TrainSections)

            Next
        End Sub


    End Class

End Module
End Namespace
