' Extends a wall segment with helpers that stack 3D wall elements above and below the segment's
' own elevation range, and defines that element type with its connection fields and XML output.
' The segment's top is its start vertex Z and its bottom is that Z minus the base wall length. The
' "with elements" queries scan SEGS outward from those limits and return the index of the extreme
' element, or -1 when the segment itself is the limit. The add routines use those indexes to write
' TOP/BOT connection types and tags on both neighbours before appending. Other helpers intersect a
' plan line with segments, place a section cut in global coordinates, and build FEM perimeter
' nodes and a plan direction vector.
Imports System.Xml
Imports DeepEx2014.MOD_Tunnels
Imports MathNet.Numerics
Imports DeepExLink
Imports Point3d = DeepExLink.Point3d
Imports System.Text.Json.Serialization
Imports System.Text.Json

Namespace DEEPEX2014
Partial Module MOD_WallPerimeters

    Partial Public Class WallSegment


        ''' <summary>
        ''' Returns UserInterface when OverrideInterface is set. Otherwise it finds the wall by
        ''' WallSectionTag and asks that wall's type class for the value, using W scaled by
        ''' MyI.ConvLD, Beam.D and MyI.RoundDX. A wall that cannot be found gives 0.5.
        ''' </summary>
        Public Function ReturnInterfaceValue(ByRef wl As List(Of Wall), ByRef MyI As ProjectInformation) As Double
            If OverrideInterface Then
                Return UserInterface
            Else
                Dim mywall As Wall = Wall.ReturnFromTag(wl, WallSectionTag)
                If mywall Is Nothing Then Return 0.5
                Dim wmax As Double = mywall.Beam.D
                Dim wui As Double = mywall.W * MyI.ConvLD
                Return WallTypeClasses(mywall.WallTypeClassIndex).ReturnInterfaceR(wui, wmax, MyI.RoundDX)

            End If

        End Function
        ''' <summary>
        ''' Same computation as the List overload, but the wall is looked up in an array.
        ''' </summary>
        Public Function ReturnInterfaceValue(ByRef wl As Wall(), ByRef MyI As ProjectInformation) As Double
            If OverrideInterface Then
                Return UserInterface
            Else
                Dim mywall As Wall = Wall.ReturnFromTag(wl, WallSectionTag)
                If mywall Is Nothing Then Return 0.5
                Dim wmax As Double = mywall.Beam.D

                Dim wui As Double = mywall.W * MyI.ConvLD
                Return WallTypeClasses(mywall.WallTypeClassIndex).ReturnInterfaceR(wui, wmax, MyI.RoundDX)

            End If

        End Function

        ''' <summary>
        ''' Returns the actual bottom elevation of a wallsegment considering its wall sections an d its elements in 3D model
        ''' </summary>
        ''' <param name="ItmInx">Gets populated with the item index of the SEGS with lower elevation</param>
        Public Function GetBottomElevationWithElements(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, Optional ByRef ItmInx As Integer = -1) As Double

            ' The search starts from the segment's own bottom, so io stays -1 unless some element
            ' reaches strictly lower; callers read -1 as "the segment itself is lowest".
            Dim ell As Double = Me.GetBottomElevationStart(P3, iWP) 'Elevation should be set analogous to P2D plane
            Dim i As Integer = -1
            Dim io As Integer = -1
            For Each o As WallElement3D In SEGS
                i += 1
                ' Strict comparison: an element whose bottom equals the current minimum does not
                ' replace it, so on a tie the first one found wins.
                If o.Bottom < ell Then
                    ell = o.Bottom
                    io = i
                End If
            Next o
            ItmInx = io
            Return ell

        End Function

        ''' <summary>
        ''' Returns the actual top elevation of a wallsegment considering its wall sections an d its elements in 3D model
        ''' </summary>
        ''' <param name="ItmInx">Gets populated with the item index of the SEGS with higher elevation</param>
        Public Function GetTopElevationWithElements(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, Optional ByRef ItmInx As Integer = -1) As Double

            ' Mirror of the bottom search: it starts from the segment's top and only an element
            ' rising strictly higher sets io.
            Dim ell As Double = Me.GetTopElevationStart(P3, iWP) 'Elevation should be set analogous to P2D plane
            Dim i As Integer = -1
            Dim io As Integer = -1
            For Each o As WallElement3D In SEGS
                i += 1
                If o.Top > ell Then
                    ell = o.Top
                    io = i
                End If
            Next o
            ItmInx = io
            Return ell

        End Function


        ''' <summary>
        ''' Only PositionOption 0 is handled. An element whose bottom goes below the current lowest
        ''' point becomes a bottom extension; otherwise one whose top rises above the current
        ''' highest point becomes a top extension; any other element is not added.
        ''' </summary>
        Public Sub AddWallElementAuto(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, ByRef o As WallElement3D)

            Select Case o.PositionOption
                Case 0
                    Dim bot As Double
                    Dim top As Double
                    Dim iTOP As Integer = -1
                    Dim iBOT As Integer = -1
                    ' iTOP and iBOT come back as -1 when the segment itself sets the limit, which
                    ' selects the segment branches below.
                    top = Me.GetTopElevationWithElements(P3, iWP, iTOP) 'Elevation should be set analogous to P2D plane
                    bot = Me.GetBottomElevationWithElements(P3, iWP, iBOT)
                    If o.Bottom < bot Then
                        'create bottom connection of o element
                        If iBOT >= 0 Then

                            ' Elevations are compared after rounding to 3 decimals, so 10.0004 and
                            ' 10.0001 both become 10.000 and count as touching. The type 2 link is
                            ' then written on both elements, each pointing at the other's tag.
                            If Math.Round(SEGS(iBOT).Bottom, 3) = Math.Round(o.Top, 3) Then
                                o.TOP_CONNECTION_TYPE = 2
                                o.TOP_CONNECTED_ITEM_TAG = SEGS(iBOT).Tag
                                SEGS(iBOT).BOT_CONNECTED_ITEM_TAG = o.Tag
                                SEGS(iBOT).BOT_CONNECTION_TYPE = 2

                            Else
                                ' A gap between the new element and the lowest element leaves the
                                ' new element not connected at its top.
                                o.TOP_CONNECTION_TYPE = 0
                                o.TOP_CONNECTED_ITEM_TAG = ""

                            End If
                        Else
                            ' With no element below the segment, an element whose top touches the
                            ' segment bottom gets connection type 1 and no tag.
                            If Math.Round(bot, 3) = Math.Round(o.Top, 3) Then
                                o.TOP_CONNECTION_TYPE = 1
                                o.TOP_CONNECTED_ITEM_TAG = ""

                            Else
                                o.TOP_CONNECTION_TYPE = 0
                                o.TOP_CONNECTED_ITEM_TAG = ""

                            End If

                        End If

                        'add name
                        If o.Name = "" Then o.Name = "WEL" & SEGS.Count + 1
                        ' Exit Sub keeps a bottom extension from also reaching the top branch.
                        SEGS.Add(o)
                        Exit Sub
                    ElseIf o.Top > top Then
                        'create top connection of o element
                        If iTOP >= 0 Then
                            ' Mirror of the bottom case: the new element's bottom must meet the
                            ' highest element's top (to 3 decimals) to be linked both ways.
                            If Math.Round(SEGS(iTOP).Top, 3) = Math.Round(o.Bottom, 3) Then
                                o.BOT_CONNECTION_TYPE = 2
                                o.BOT_CONNECTED_ITEM_TAG = SEGS(iTOP).Tag
                                SEGS(iTOP).TOP_CONNECTED_ITEM_TAG = o.Tag
                                SEGS(iTOP).TOP_CONNECTION_TYPE = 2

                            Else
                                o.BOT_CONNECTION_TYPE = 0
                                o.BOT_CONNECTED_ITEM_TAG = ""

                            End If
                        Else
                            If Math.Round(top, 3) = Math.Round(o.Bottom, 3) Then
                                o.BOT_CONNECTION_TYPE = 1
                                o.BOT_CONNECTED_ITEM_TAG = ""

                            Else
                                o.BOT_CONNECTION_TYPE = 0
                                o.BOT_CONNECTED_ITEM_TAG = ""

                            End If

                        End If
                        ' The default name uses the count before adding; with three elements
                        ' already present the new one is named WEL4.
                        If o.Name = "" Then o.Name = "WEL" & SEGS.Count + 1
                        SEGS.Add(o)
                    Else
                        'would overlap an existing item. Nothing to do
                    End If
            End Select

        End Sub


        ''' <summary>
        ''' Appends a new tagged element stacked on the current top. It sits on the highest element
        ''' when one rises above the segment, otherwise on the segment's top elevation, and the link
        ''' is recorded on both sides.
        ''' </summary>
        Public Sub AddWallElementToTop(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, Optional ByVal UseHeight As Boolean = True, Optional ByVal UseDefSize As Double = 5, Optional ByVal ActivationStage As Integer = -1)

            ' -1 when SEGS is empty or no element rises above the segment top.
            Dim TopItem As Integer = TopElementItemIndex(P3, iWP)
            Dim o As New WallElement3D(True)
            If TopItem < 0 Then
                o.BOT_CONNECTION_TYPE = MOD_WallPerimeters.WallElement3D.CONNECTIONTYPE_WALLSEG
                o.BOT_CONNECTED_ITEM_TAG = Me.Tag
                o.Bottom = Me.GetTopElevationStart(P3, iWP)

            Else
                o.BOT_CONNECTION_TYPE = MOD_WallPerimeters.WallElement3D.CONNECTIONTYPE_WALLELEM
                o.BOT_CONNECTED_ITEM_TAG = SEGS(TopItem).Tag
                o.Bottom = SEGS(TopItem).Top
                SEGS(TopItem).TOP_CONNECTION_TYPE = MOD_WallPerimeters.WallElement3D.CONNECTIONTYPE_WALLELEM
                SEGS(TopItem).TOP_CONNECTED_ITEM_TAG = o.Tag

            End If
            ' With UseHeight, UseDefSize is a height: a bottom of 12 with the default 5 gives a
            ' top of 17. Otherwise UseDefSize is taken as the absolute top elevation.
            If UseHeight Then
                o.Top = o.Bottom + UseDefSize
            Else
                o.Top = UseDefSize
            End If
            o.UseMainWallSection = True
            If ActivationStage >= 0 Then o.StageManager.ActivateFromStage(ActivationStage)
            ' The name uses the count before adding, e.g. WTOP1 for an empty list.
            o.Name = "WTOP" & SEGS.Count + 1
            ' Section settings are copied from the last element in the list, which is not
            ' necessarily the element the new one sits on. They override the UseMainWallSection
            ' value set above.
            If SEGS.Count > 0 Then
                o.WallSectionTag = SEGS(SEGS.Count - 1).WallSectionTag
                o.UseMainWallSection = SEGS(SEGS.Count - 1).UseMainWallSection
            End If
            SEGS.Add(o)

        End Sub

        ''' <summary>
        ''' Mirror of AddWallElementToTop: it hangs a new element below the lowest element, or below
        ''' the segment bottom when no element reaches lower.
        ''' </summary>
        Public Sub AddWallElementToBOT(ByRef P3 As Project3D_Deep, ByRef iWP As Integer, Optional ByVal UseHeight As Boolean = True, Optional ByVal UseDefBottomSize As Double = 5, Optional ByVal ActivationStage As Integer = -1)
            Dim LowItem As Integer = Me.LowestElementItemIndex(P3, iWP)
            Dim o As New WallElement3D(True)
            If LowItem < 0 Then
                o.TOP_CONNECTION_TYPE = MOD_WallPerimeters.WallElement3D.CONNECTIONTYPE_WALLSEG
                o.TOP_CONNECTED_ITEM_TAG = Me.Tag
                o.Top = Me.GetBottomElevationStart(P3, iWP)

            Else
                o.TOP_CONNECTION_TYPE = MOD_WallPerimeters.WallElement3D.CONNECTIONTYPE_WALLELEM
                o.TOP_CONNECTED_ITEM_TAG = SEGS(LowItem).Tag
                o.Top = SEGS(LowItem).Bottom
                SEGS(LowItem).BOT_CONNECTION_TYPE = MOD_WallPerimeters.WallElement3D.CONNECTIONTYPE_WALLELEM
                SEGS(LowItem).BOT_CONNECTED_ITEM_TAG = o.Tag

            End If
            If UseHeight Then
                ' With UseHeight, a top of -8 and the default 5 give a bottom of -13. Otherwise
                ' the value is used as the absolute bottom elevation.
                o.Bottom = o.Top - UseDefBottomSize
            Else
                o.Bottom = UseDefBottomSize
            End If
            o.UseMainWallSection = True
            If ActivationStage >= 0 Then o.StageManager.ActivateFromStage(ActivationStage)
            o.Name = "WBOT" & SEGS.Count + 1
            If SEGS.Count > 0 Then
                o.WallSectionTag = SEGS(SEGS.Count - 1).WallSectionTag
                o.UseMainWallSection = SEGS(SEGS.Count - 1).UseMainWallSection
            End If
            SEGS.Add(o)

        End Sub

        ''' <summary>
        ''' The segment's top elevation is the Z of its start vertex.
        ''' </summary>
        Public Function GetTopElevationStart(ByRef P3 As Project3D_Deep, ByRef iWP As Integer) As Double
            Return GetStartVertexDX(P3.NODES, P3.NODES_VAR).Z

        End Function

        ''' <summary>
        ''' The bottom is the start Z minus the base wall length of perimeter iWP; for example, Z 0
        ''' with a length of 12 gives -12.
        ''' </summary>
        Public Function GetBottomElevationStart(ByRef P3 As Project3D_Deep, ByRef iWP As Integer) As Double

            Return GetStartVertexDX(P3.NODES, P3.NODES_VAR).Z - ReturnBaseWallLength(P3.WallPerimeters(iWP), P3.DesignSections)

        End Function

        Public Function LowestElementItemIndex(ByRef P3 As Project3D_Deep, ByRef iWP As Integer) As Integer

            'return the SEG index of the item in Me of which is in the lowest position (or bottom if no item). Returns -1 if no Items or top=bottom (problem)
            If SEGS.Count = 0 Then Return -1
            Dim i As Integer = -1
            Dim e1 As Double = GetTopElevationStart(P3, iWP)
            Dim e2 As Double = GetBottomElevationStart(P3, iWP)

            ' Because the minimum starts at the segment bottom, only elements reaching strictly
            ' below it count. With a bottom of -12 and elements at -10 and -15, the index of the
            ' -15 element is returned.
            Dim eLow As Double = e2
            For j As Integer = 0 To SEGS.Count - 1

                If SEGS(j).Bottom < eLow Then
                    eLow = SEGS(j).Bottom
                    i = j
                End If
            Next j

            Return i

        End Function
        Public Function TopElementItemIndex(ByRef P3 As Project3D_Deep, ByRef iWP As Integer) As Integer

            'return the SEG index of the item in Me of which is in the highest position (or top if no item). Returns -1 if no Items or top=bottom (problem)
            If SEGS.Count = 0 Then Return -1
            Dim i As Integer = -1
            Dim e1 As Double = GetTopElevationStart(P3, iWP)
            Dim e2 As Double = GetBottomElevationStart(P3, iWP)
            ' Because the maximum starts at the segment top, only elements reaching strictly above
            ' it are reported.
            Dim eHigh As Double = e1
            For j As Integer = 0 To SEGS.Count - 1

                If SEGS(j).Top > eHigh Then
                    eHigh = SEGS(j).Top
                    i = j
                End If
            Next j

            Return i

        End Function

        ''' <summary>
        ''' Passes SEGS together with the segment's top and bottom elevations to the shared
        ''' WallElement3D lookup.
        ''' </summary>
        Public Function ListOfItemsAtElevation(ByRef EL As Double, ByRef P3 As Project3D_Deep, ByRef iWP As Integer) As List(Of Integer)
            Dim e1 As Double = GetTopElevationStart(P3, iWP)
            Dim e2 As Double = GetBottomElevationStart(P3, iWP)
            Return WallElement3D.ListOfElementIndexesAtElevation(EL, SEGS, e1, e2)
        End Function

        ''' <summary>
        ''' Calculates the intersection of an infinite vector (P1-P2) with segment p1-p2
        ''' </summary>
        Public Function IntersectionPointWithInfiniteLine(ByRef P1 As Node3D, ByRef P2 As Node3D, ByRef nINT As Node3D, ByRef P3 As Project3D_Deep) As Boolean
            Dim n1 As Node3D
            Dim n2 As Node3D
            ' The segment's endpoints are taken from the project node lists.
            n1 = GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
            n2 = GetEndVertexNode3D(P3.NODES, P3.NODES_VAR)

            ' The line is defined by P2 and the direction angle from P1 to P2, and is intersected
            ' in plan with the segment n1-n2.
            Dim fIO As Double = Mod_Math.FindAnglefromX(P1, P2)
            If VectorLineSegmentIntersect(P2, fIO, n1, n2, nINT, False) Then
                ' Z is interpolated along P1-P2 using the plan axis with the larger difference, so
                ' the divisor is the larger of the two. Example: P1=(0,0,0), P2=(10,1,5),
                ' nINT.X=20 gives Z=5+(20-10)*5/10=10.
                If Math.Abs(P1.X - P2.X) > Math.Abs(P1.Y - P2.Y) Then
                    nINT.Z = P2.Z + (nINT.X - P2.X) * (P2.Z - P1.Z) / (P2.X - P1.X)
                Else
                    nINT.Z = P2.Z + (nINT.Y - P2.Y) * (P2.Z - P1.Z) / (P2.Y - P1.Y)
                End If
                Return True
            End If

            Return False

        End Function

        Public Shared Function IntersectionPointWithClosestWallSegment(ByRef P1 As Node3D, ByRef P2 As Node3D, ByRef nINT As Node3D, ByRef P3 As Project3D_Deep, ByRef L As List(Of WallSegment), Optional ByRef iSEG As Integer = -1) As Boolean

            'return the nearest intersection point of Vector P1-P2 with WallSegments in L

            Dim NL As New List(Of Node3D)
            Dim il As New List(Of Integer)
            Dim i As Integer = -1
            ' i counts every segment, whether or not it is hit, so il holds positions within L.
            For Each w As WallSegment In L
                Dim nn As New Node3D
                i += 1
                If w.IntersectionPointWithInfiniteLine(P1, P2, nn, P3) Then
                    NL.Add(nn.Clone)
                    il.Add(i)
                End If
            Next

            ' With no hit the function returns False and leaves nINT and iSEG unchanged.
            If NL.Count = 0 Then Return False
            If NL.Count = 1 Then
                nINT = NL(0).Clone
                iSEG = il(0)
                Return True
            End If
            ' The nearest hit is the one with the smallest plan distance from P2; among equal
            ' distances the earlier hit wins.
            Dim DMIN As Double = Node_DistancePlan(P2, NL(0))
            Dim im As Integer = 0
            Dim dcurr As Double = 0
            For j As Integer = 1 To NL.Count - 1
                dcurr = Node_DistancePlan(P2, NL(j))
                If dcurr < DMIN Then
                    im = j
                    DMIN = dcurr
                End If
            Next j

            nINT = NL(im).Clone
            iSEG = il(im)
            Return True

        End Function
        Public Function GenerateGlobalCutCoordinates(ByRef c As SectionForExtraction, ByRef P3 As Project3D_Deep) As List(Of Node3D) 'returns point array of section cut
            Dim CoordinatesList As New List(Of Node3D)
            Dim n1 As Node3D = GetStartVertexNode3D(P3.NODES, P3.NODES_VAR)
            Dim fAng As Double = GetAngleFromXrad(P3.NODES, P3.NODES_VAR)
            Dim mysecP As Node3D
            ' The outer perimeter points are copied, rotated about the origin by the segment
            ' angle, then shifted by the start vertex X and Y. The cut is therefore local to the
            ' segment start.
            For Each nn As Node3D In c.outer.PER.PT
                mysecP = nn.Clone
                CoordinatesList.Add(mysecP)
            Next nn
            Dim x0 As Double = 0
            Dim y0 As Double = 0
            Rotate_CoordinatesMult(CoordinatesList, x0, y0, fAng)
            Move_Coordinates(CoordinatesList, n1.X, n1.Y)
            Return CoordinatesList

        End Function

        Public Sub UpdateActive_FEM(ByRef IsActiveS() As Boolean)
            ' The array's upper bound decides how many IsActive entries are copied.
            For a As Integer = 0 To IsActiveS.GetUpperBound(0)
                IsActiveS(a) = Me.IsActive(a)
            Next
        End Sub

        Public Function Get_Perimeter_FEM(ByRef iPER As Integer) As List(Of FEnode3D)
            Dim useSingle As Boolean = Items.useSingleSection
            Dim mylist As New List(Of FEnode3D)
            Dim n1 As NODE = GetStartVertexDX(Project3D.NODES, Project3D.NODES_VAR, True, Project3D)
            Dim n2 As NODE = GetEndVertexDX(Project3D.NODES, Project3D.NODES_VAR, True)


            ' In single-item mode the outline is four nodes in loop order: start, end, then end
            ' and start each lowered by its depth.
            If useSingle Or Project3D.FEM3D_modelproperties.ModelWallSegmentsAsSingleItems Then
                mylist.Add(New FEnode3D(0, n1.X, n1.Y, n1.Z, 0))
                mylist.Add(New FEnode3D(0, n2.X, n2.Y, n2.Z, 0)) 'end node
                Dim iw As Integer = WallIndex
                Dim hsn1 As Double = ReturnBaseWallLength(Project3D.WallPerimeters(iPER), Project3D.DesignSections)
                Dim hsn2 As Double = ReturnBaseWallLengthEND(Project3D.WallPerimeters(iPER), Project3D.DesignSections)
                If Not useSingle Then
                    Dim lowItms As New List(Of NODE)
                    lowItms = GetWallItemPositionBottom(Project3D, True, False)
                    ' With more than one bottom position, the depths come from the first and last
                    ' bottom positions instead of the base lengths, rounded to 3 decimals. For
                    ' example, n1.Z=0 with a first bottom Z of -14.2 gives hsn1=14.2.
                    If lowItms.Count > 1 Then    'additional sections after or before
                        hsn1 = Math.Round(n1.Z - lowItms(0).Z, 3)
                        hsn2 = Math.Round(n2.Z - lowItms(lowItms.Count - 1).Z, 3)
                    End If

                End If

                mylist.Add(New FEnode3D(0, n2.X, n2.Y, n2.Z - hsn2, 0)) 'end node on top FEM
                mylist.Add(New FEnode3D(0, n1.X, n1.Y, n1.Z - hsn1, 0)) 'start node on top FEM

            Else
                Dim itmsTOP As New List(Of NODE)
                itmsTOP = GetWallItemPositionTop(Project3D, True, False)
                Dim itmsBOT As New List(Of NODE)
                itmsBOT = GetWallItemPositionBottom(Project3D, True, False)
                ' Top positions are added in order and bottom positions in reverse, so the node
                ' list runs around the outline as a loop.
                For Each n As NODE In itmsTOP
                    mylist.Add(New FEnode3D(0, n.X, n.Y, n.Z, 0)) 'end node
                Next
                For c As Integer = itmsBOT.Count - 1 To 0 Step -1
                    mylist.Add(New FEnode3D(0, itmsBOT(c).X, itmsBOT(c).Y, itmsBOT(c).Z, 0)) 'start node on top FEM
                Next


            End If
            Return mylist

        End Function


        Public Function Get_v1_v2_FEM() As Double()
            Dim n1 As NODE = GetStartVertexDX(Project3D.NODES, Project3D.NODES_VAR, True, Project3D)
            Dim n2 As NODE = GetEndVertexDX(Project3D.NODES, Project3D.NODES_VAR, True)
            ' The divisor is the full 3D length, so when the ends differ in Z the returned vector
            ' is shorter than 1. For n1=(0,0,0) and n2=(3,4,0) the result is {0.6,0.8,0}.
            Dim Lperi As Double = Math.Sqrt((n2.X - n1.X) ^ 2 + (n2.Y - n1.Y) ^ 2 + (n2.Z - n1.Z) ^ 2)

            Return {(n2.X - n1.X) / Lperi, (n2.Y - n1.Y) / Lperi, 0}

        End Function
    End Class


    Partial Public Class WallElement3D
        Public Name As String
        ''' <summary>
        ''' Tag stays empty unless the element is constructed with SetTag or assigned one; the
        ''' connection fields of neighbours refer to elements by this value.
        ''' </summary>
        Public Tag As String = ""
        Public StageManager As New ItemActiveStateManager

        Public IsSlave As Boolean
        Public UseMainWallSection As Boolean = True



        Public WallSectionTag As String = ""

        Public Xoff As Double 'offset from the element in the global reference system
        Public Top As Double ' global absolute elevation
        Public Bottom As Double 'global absolute elevation

        ''' <summary>
        ''' AddWallElementAuto acts only when this value is 0.
        ''' </summary>
        Public PositionOption As Integer '0:  element top position is given by Top value, no bottom position is given
        '-2: element top is given as a reference to a lower item, controlled by ConnectedElementTag, using the DEFAULTDISTANCE variable
        '0: element top position is given by TOP value, No Top position is generated automatically 
        '1: element top position is given by TOP value, A new element is generated below (only in editing mode)


        Public LengthMode As Integer = LengthMode_FULL
        Public Const LengthMode_FULL As Integer = 0
        Public ConnectionTopFixityType As Integer = 0 '0: no fixity along autoreferenced Y axis
        '1: fixity along autoreferenced Y 
        '2: full fixity
        Public ConnectionBotFixityType As Integer = 0 '0: no fixity along autoreferenced Y axis
        '1: fixity along autoreferenced Y 
        '2: full fixity

        Public Shared NextItemTagCounter As Integer = -1
        ''' <summary>
        ''' The shared counter starts at -1, so the first tag is WWELEM3D_0, then WWELEM3D_1, and so
        ''' on for each call.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            NextItemTagCounter += 1
            Return "WWELEM3D_" & NextItemTagCounter
        End Function

        Public Sub New(Optional ByVal SetTag As Boolean = False)
            If SetTag Then Tag = GetNextTag()
        End Sub

        ''' <summary>
        ''' Length is Top minus Bottom; for example, 17 and 12 give 5.
        ''' </summary>
        Public Function L() As Double
            Return Top - Bottom
        End Function

        Public Function Clone(Optional ByVal CopyTag As Boolean = True) As WallElement3D
            Dim out As New WallElement3D(False)
            ' MemberwiseClone copies fields one by one, so StageManager is the same object in the
            ' original and the copy.
            out = DirectCast(Me.MemberwiseClone, WallElement3D)
            ' With CopyTag False the copy gets an empty Tag, but its connection tags to neighbours
            ' are kept.
            If Not CopyTag Then out.Tag = ""
            Return out

        End Function
        ''' <summary>
        ''' The connection types hold one of the constants below. A tag is filled in only for
        ''' element-to-element links, plus the segment tag set by the top/bottom add routines.
        ''' </summary>
        Public TOP_CONNECTION_TYPE As Integer = 0
        Public TOP_CONNECTED_ITEM_TAG As String = ""
        Public BOT_CONNECTION_TYPE As Integer = 0
        Public BOT_CONNECTED_ITEM_TAG As String = ""
        ''' <summary>
        ''' AddWallElementAuto writes the literals 0, 1 and 2, which match these constants.
        ''' </summary>
        Public Const CONNECTIONTYPE_NOTCONNECTED As Integer = 0
        Public Const CONNECTIONTYPE_WALLSEG As Integer = 1
        Public Const CONNECTIONTYPE_WALLELEM As Integer = 2


        ''' <summary>
        ''' Tags are kept, so connection tags inside the copied list still match the copied
        ''' elements.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of WallElement3D)) As List(Of WallElement3D)
            Dim out As New List(Of WallElement3D)
            For Each el As WallElement3D In L
                out.Add(el.Clone(True))
            Next
            Return out
        End Function

        Public Shared Sub WriteToXMLlist(ByRef w As XmlWriter, ByRef WL As List(Of WallElement3D), ByRef GENNAME As String)
            ' The wrapper element carries ID "list", and each child's ID is its position in the
            ' list (0, 1, 2...).
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim i As Integer = -1
            For Each el As WallElement3D In WL
                i += 1
                el.WriteToXML(w, i, "WallElement3D")
            Next
            w.WriteEndElement()

        End Sub


        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "WallElement3D")

            'Write the start element.
            w.WriteStartElement(GENNAME)
            'Write the attributes
            w.WriteAttributeString("ID", ID)
            'Write the elements
            w.WriteElementString("Name", Name)
            w.WriteElementString("TAG", Tag)
            ' Values are turned into text by string concatenation, which uses the current
            ' culture's format for numbers and gives True/False for Booleans.
            w.WriteElementString("UseMainWallSection", "" & UseMainWallSection)
            w.WriteElementString("WallSectionTag", WallSectionTag)

            w.WriteElementString("Xoff", "" & Xoff)
            w.WriteElementString("Top", "" & Top)
            w.WriteElementString("Bottom", "" & Bottom)
            w.WriteElementString("PositionOption", "" & PositionOption)
            w.WriteElementString("IsSlave", "" & IsSlave)
            w.WriteElementString("LengthMode", "" & LengthMode)
            w.WriteElementString("TOP_CONNECTION_TYPE", "" & TOP_CONNECTION_TYPE)
            w.WriteElementString("TOP_CONNECTED_ITEM_TAG", TOP_CONNECTED_ITEM_TAG)
            w.WriteElementString("BOT_CONNECTION_TYPE", "" & BOT_CONNECTION_TYPE)
            w.WriteElementString("BOT_CONNECTED_ITEM_TAG", BOT_CONNECTED_ITEM_TAG)
            w.WriteElementString("ConnectionBotFixityType", "" & ConnectionBotFixityType)
            w.WriteElementString("ConnectionTopFixityType", "" & ConnectionTopFixityType)
            ' Stage data is nested in the element only when a StageManager is present.
            If Not StageManager Is Nothing Then
                StageManager.WriteToXML(w, "STAGES", "StageManager")

            End If
            'End Element.
            w.WriteEndElement()

        End Sub


    End Class


End Module
End Namespace
