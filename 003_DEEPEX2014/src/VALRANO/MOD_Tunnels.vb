' Holds the geometry and bookkeeping for tunnel cross-sections and for tunnel instances placed in
' a model. TunnelSection works out lining areas, weight and thickness from its dimensions, with
' circular (SHAPE_TYPE 0) and box (SHAPE_TYPE 1) shapes evaluated, and it writes and reads section
' lists as XML and finds sections by Tag. A TunnelInstance points at its section through
' SectionTag. getAnalysisSection copies that section's generic geometry and fills it with
' per-stage activity, pressure and contraction data; when asked, it also rebuilds TunnelResults,
' which the min/max envelope functions then scan stage by stage. ModifyUnits and Clone walk every
' owned list, so a new list field needs handling in both.
Imports System.Math
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_SegmentalLining


Namespace DEEPEX2014
Partial Module MOD_Tunnels

    Partial Public Class TunnelSection








        ''' <summary>
        ''' Writes one TunnelSections element around all sections, each written by its own
        ''' WriteToXML with its zero-based position in the list.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As Xml.XmlWriter, ByRef T As List(Of TunnelSection))

            w.WriteStartElement("TunnelSections")
            ' The ID attribute carries the number of sections, not an identifier.
            w.WriteAttributeString("ID", T.Count)
            ' Starts at -1 so the first item is written with index 0.
            Dim cn As Integer = -1
            For Each Item In T
                cn += 1
                Item.WriteToXML(w, cn)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the list contents with the sections found among the given nodes; only nodes
        ''' named TunnelSection are read and any other node names are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef xl As Xml.XmlNodeList, ByRef T As List(Of TunnelSection))
            T.Clear()


            For Each Item As Xml.XmlNode In xl
                Select Case Item.LocalName
                    Case "TunnelSection"
                        ' Each section is built with the False constructor and then filled from
                        ' its child nodes, so its values come from the XML rather than from
                        ' defaults.
                        Dim TS As New TunnelSection(False)
                        TS.ReadFromXML(Item.ChildNodes)
                        T.Add(TS)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Linear search that returns the first section whose Tag matches, so with duplicate tags
        ''' the earlier one wins; returns Nothing when no tag matches.
        ''' </summary>
        Public Shared Function ReturnBasedOnTag(ByRef mytag As String, ByRef TunnelSections As List(Of TunnelSection)) As TunnelSection
            For Each item In TunnelSections
                If item.Tag = mytag Then Return item
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same search as ReturnBasedOnTag but gives the position, or -1 when no tag matches, so
        ''' callers must check before indexing.
        ''' </summary>
        Public Shared Function ReturnIndexBasedOnTag(ByRef mytag As String, ByRef TunnelSections As List(Of TunnelSection)) As Integer
            Dim cn As Integer = -1
            For Each item In TunnelSections
                cn += 1
                If item.Tag = mytag Then Return cn
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Scales every length dimension by the length factor before regenerating the generic
        ''' section, so the regenerated outline is built from converted values.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            r *= U.L
            b *= U.L
            H *= U.L
            rH *= U.L
            rV *= U.L
            If Not GenericSection Is Nothing Then

            End If
            ' Rebuilds the generic section from the just-scaled dimensions; for the user-defined
            ' shape (4) the generic section's own points are then converted by UpdateUnits.
            updategenericsection(Me)
            If SHAPE_TYPE = 4 Then
                GenericSection.UpdateUnits(U.L)
            End If

            TunnelFiller.ModifyUnits(U, DoRound)

        End Sub

        ''' <summary>
        ''' Lining weight per unit length: ring area times weq/heq of the final lining. Example for
        ''' a circle with r=5 and heq=0.3: area = π(25−22.09) ≈ 9.14, then multiplied by weq/0.3.
        ''' Shapes 2 to 4 return 0.
        ''' </summary>
        Public Function ReturnTotalWeigth(ByRef LSEC As List(Of LiningSection)) As Double
            Dim weq As Double = LSEC(LiningId_final).Weq
            Select Case SHAPE_TYPE
                Case 0
                    Dim heq As Double = LSEC(LiningId_final).heq
                    Dim ratio As Double = weq / heq
                    Dim area As Double = PI * (r ^ 2 - (r - heq) ^ 2)
                    Return area * ratio
                Case 1
                    ' The box shape takes its thickness from the wall lining, while weq above
                    ' still comes from the final lining.
                    Dim heq As Double = LSEC(LiningId_wall).heq
                    Dim ratio As Double = weq / heq
                    ' Outer rectangle minus an inner one shrunk by heq once in each direction;
                    ' with b=6, H=4, heq=0.3 this is 24 − 5.7×3.7 = 2.91.
                    Dim area As Double = (b * H - (b - heq) * (H - heq))

                    Return area * ratio
                Case 2

                Case 3

                Case 4

            End Select

            Return 0
        End Function
        ''' <summary>
        ''' Same lining area as ReturnTotalWeigth without the weight ratio; for shapes 2 to 4 the
        ''' function ends without a Return, so the Double default of 0 comes back.
        ''' </summary>
        Public Function ReturnCrossSectionArea(ByRef LSEC As List(Of LiningSection)) As Double
            Dim weq As Double = LSEC(LiningId_final).Weq
            Select Case SHAPE_TYPE
                Case 0
                    Dim heq As Double = LSEC(LiningId_final).heq
                    Dim area As Double = PI * (r ^ 2 - (r - heq) ^ 2)
                    Return area
                Case 1
                    Dim heq As Double = LSEC(LiningId_wall).heq
                    Dim ratio As Double = weq / heq
                    Dim area As Double = (b * H - (b - heq) * (H - heq))

                    Return area
                Case 2

                Case 3

                Case 4

            End Select
        End Function
        ''' <summary>
        ''' Area of the void inside the lining; for shapes 0 and 1 it equals ReturnFullArea minus
        ''' ReturnCrossSectionArea. Example: r=5, heq=0.3 gives π×4.7² ≈ 69.4. Returns 0 for other
        ''' shapes.
        ''' </summary>
        Public Function ReturnOpeningArea(ByRef LSEC As List(Of LiningSection))
            Dim area As Double = 0
            Select Case SHAPE_TYPE
                Case 0
                    Dim heq As Double = LSEC(LiningId_final).heq
                    area = PI * ((r - heq) ^ 2)
                Case 1
                    Dim heq As Double = LSEC(LiningId_wall).heq
                    area = ((b - heq) * (H - heq))
                Case 2

                Case 3

                Case 4

            End Select


            Return area
        End Function
        ''' <summary>
        ''' Area enclosed by the outer boundary, π·r² for a circle or b·H for a box, regardless of
        ''' lining thickness.
        ''' </summary>
        Public Function ReturnFullArea(ByRef LSEC As List(Of LiningSection)) As Double
            Select Case SHAPE_TYPE
                Case 0
                    Dim heq As Double = LSEC(LiningId_final).heq
                    Dim area As Double = PI * (r ^ 2)
                    Return area
                Case 1
                    Dim heq As Double = LSEC(LiningId_wall).heq
                    Dim area As Double = (b * H)

                    Return area
                Case 2

                Case 3

                Case 4

            End Select
        End Function

        ''' <summary>
        ''' Lining thickness heq, taken from the final lining for circles and from the wall lining
        ''' for boxes; other shapes get the Double default 0.
        ''' </summary>
        Public Function ReturnThickness(ByRef LSEC As List(Of LiningSection)) As Double
            Select Case SHAPE_TYPE
                Case 0

                    Return LSEC(LiningId_final).heq
                Case 1

                    Return LSEC(LiningId_wall).heq
                Case 2

                Case 3

                Case 4

            End Select
        End Function


    End Class

    Partial Public Class TunnelInstance
        ''' <summary>
        ''' Copied in Clone together with the other settings.
        ''' </summary>
        Public Rinter As Double = 1

        Public StageParam As New List(Of TunnelInstanceStageProperties)
        Public ConsolidationParam As New List(Of TunnelInstanceStageProperties)
        Public StiffnessParam As New List(Of TunnelInstanceStageProperties)

        Public Models As New List(Of TunnelModelRegion)
        Public TunnelResults As New List(Of TunnelSegmentResults)
        Public calcSoilLoss As New List(Of Double)
        Public FlowRate As New List(Of Double)

        ''' <summary>
        ''' Holds one of the three WaterBoundaries_ constants below; new instances start with closed
        ''' boundaries.
        ''' </summary>
        Public WaterBoundaries As Integer = WaterBoundaries_closed

        Public Const WaterBoundaries_closed As Integer = 0
        Public Const WaterBoundaries_perm As Integer = 1
        Public Const WaterBoundaries_User As Integer = 2

        Public Rings As New List(Of TunnelRing2D)
        Public JointResults As New List(Of SegmentalJointResultHolder)
        Public GasketOffsets As New List(Of Double)
        Public GasketRelaxationPercent As Double = 50

        ''' <summary>
        ''' -1 marks the value as unset: ModifyUnits only converts it when it is positive, so the
        ''' marker survives a unit change.
        ''' </summary>
        Public GasketMaxDXSLS As Double = -1
        Public SpecifyTrackBaseRotation As Boolean = False
        Public UserDefinedTrackBaseRotation As Double = 0
        Public Trains As New List(Of MOD_TrainLoads.TrainStageHolder)

        Public FireOptions As New List(Of TunnelFireOptions)
        ''' <summary>
        ''' Same -1 unset convention as GasketMaxDXSLS, converted with the Dx factor instead of Dmm.
        ''' </summary>
        Public MinSegmentOffsetDX As Double = -1
        Public InternalLineLoads As New List(Of TunnelInternalLoad)
        ''' <summary>
        ''' Builds the staged analysis section. The section whose Tag equals SectionTag must exist
        ''' in the list, because its generic section is copied and resized to Nstages stages, and
        ''' the copy, not the shared section, is filled and returned.
        ''' </summary>
        Public Function getAnalysisSection(Nstages As Integer, ByRef TunnelSections As List(Of TunnelSection), OptClearTunnelResults As Boolean)
            Dim myacctsection As genericTunnelSection =
                CType(TunnelSection.ReturnBasedOnTag(SectionTag, TunnelSections).GenericSection.copyme, genericTunnelSection)
            myacctsection.redimStg(Nstages)

            If OptClearTunnelResults Then
                TunnelResults.Clear()
            End If

            ' Soil loss and flow rate are reset to Nstages+1 zeros, since the loop runs 0 To
            ' Nstages inclusive, one entry more than the per-stage arrays below.
            calcSoilLoss.Clear()
            FlowRate.Clear()

            For t = 0 To Nstages
                calcSoilLoss.Add(0)
                FlowRate.Add(0)
            Next

            ' Models of Type 4 are left out of activity and results; every other model gets its
            ' per-stage activity copied onto its generic object.
            For i = 0 To Models.Count - 1
                If Models(i).Type = 4 Then
                    Continue For
                End If

                Dim genericObject = myacctsection.ModelToGenericObject(i, 0, False)
                For t = 0 To Nstages - 1
                    genericObject.stg_Activity(t) = Models(i).IsActive(t)
                Next
                If OptClearTunnelResults = True Then
                    ' Only models whose index lies beyond the section's Areas get a results
                    ' holder, sized from the mesh node list that ModelToGenericObject returns when
                    ' its last argument is True.
                    If i > myacctsection.Areas.Count - 1 Then
                        TunnelResults.Add(New TunnelSegmentResults)
                        Dim myList = CType(myacctsection.ModelToGenericObject(i, TunnelResults(TunnelResults.Count - 1).sectionId, True), List(Of MeshNode))

                        TunnelResults(TunnelResults.Count - 1).RedimTunnelResults(Nstages, myList.Count)
                        TunnelResults(TunnelResults.Count - 1).addXYcoordinates(myList)
                        For t = 0 To Nstages - 1
                            TunnelResults(TunnelResults.Count - 1).IsActive(t) = Models(i).IsActive(t)
                        Next
                    End If

                End If
            Next

            ' Applies stage parameters; entries whose stage number MyN is Nstages or more are
            ' ignored.
            For i = 0 To StageParam.Count - 1

                Dim N = StageParam(i).MyN

                If N < Nstages Then
                    Dim genericObject = myacctsection.ModelToGenericObject(StageParam(i).ModelArea, 0, False)
                    ' Models within the section's Areas get internal pressure and optional partial
                    ' deactivation.
                    If StageParam(i).ModelArea <= myacctsection.Areas.Count - 1 Then
                        genericObject.stg_HydrostaticPressure(N) = StageParam(i).InternalPressure
                        If StageParam(i).hasPartialDeactivation Then
                            genericObject.stg_PartialActivity(N) = StageParam(i).PercentDeactivation
                            genericObject.stg_HasPartialActivity(N) = True

                        End If
                    ElseIf Not IsNumeric(genericObject) Then

                        genericObject.stg_HydrostaticPressure(N) = StageParam(i).InternalPressure
                        If StageParam(i).hasActivateContraction Then
                            genericObject.stg_Contraction(N) = StageParam(i).SoilLossPercent
                            genericObject.stg_hasContraction(N) = True
                        End If

                    End If
                End If


            Next
            Return myacctsection
        End Function
        ''' <summary>
        ''' Finds where the path from (x1,y1) to (x2,y2) meets the outer boundary of a Type 0 or 1
        ''' model and passes the matching angle back through angInt.
        ''' </summary>
        Public Function getSegmentOuterLineIntersection(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef angInt As Double) As Dpoint
            ' With at most two models, only the first Type 0 or 1 model is tried; if there is
            ' none, the start point comes back unchanged.
            If Not Models.Count > 2 Then

                Dim myInt = New Dpoint
                myInt.X = x1
                myInt.Y = y1
                If Models.Count > 0 Then

                    For i As Integer = 0 To Models.Count - 1
                        If Models(i).Type <= 1 Then
                            'segment inner or outer
                            myInt = Models(i).outer.FindClosestIntersectionWithPath(x1, y1, x2, y2, angInt)
                            Exit For
                        End If
                    Next


                End If
                Return myInt
            Else

                Dim possibleIntersection As New List(Of Dpoint)
                Dim angInt_possible As New List(Of Double)
                For i As Integer = 0 To Models.Count - 1
                    If Models(i).Type <= 1 Then
                        'segment inner or outer
                        Dim myInt = New Dpoint
                        myInt.X = x1
                        myInt.Y = y1
                        myInt = Models(i).outer.FindClosestIntersectionWithPath(x1, y1, x2, y2, angInt)
                        ' A hit counts when both coordinates differ from the start point, or
                        ' otherwise when the returned angle is non-zero.
                        If Not myInt.X = x1 And Not myInt.Y = y1 Then
                            possibleIntersection.Add(myInt)
                            angInt_possible.Add(angInt)
                        Else
                            If Not angInt = 0D Then
                                possibleIntersection.Add(myInt)
                                angInt_possible.Add(angInt)
                            End If
                        End If

                    End If
                Next

                If possibleIntersection.Count > 0 Then
                    Dim cn As Integer = 0
                    ' Seeding minDist from the first candidate lets the loop start at 0; with
                    ' candidates 3 and 2 units away, the second is chosen and its angle written to
                    ' angInt.
                    Dim minDist As Double = Math.Sqrt((possibleIntersection(0).X - x1) ^ 2 + (possibleIntersection(0).Y - y1) ^ 2)

                    For i As Integer = 0 To possibleIntersection.Count - 1

                        Dim dist As Double = Math.Sqrt((possibleIntersection(i).X - x1) ^ 2 + (possibleIntersection(i).Y - y1) ^ 2)
                        If dist < minDist Then
                            cn = i
                            minDist = dist
                        End If

                    Next
                    angInt = angInt_possible(cn)
                    Return possibleIntersection(cn)
                End If

            End If

        End Function
        ''' <summary>
        ''' Characteristic size of the linked section: diameter 2r for a circle, the mean of b and H
        ''' for a box (b=6, H=4 gives 5), and for shape 4 half the bounding-box width plus half its
        ''' height.
        ''' </summary>
        Public Function getD(ByRef TunnelSections As List(Of TunnelSection))
            Dim mysection As TunnelSection
            For j = 0 To TunnelSections.Count - 1
                If TunnelSections(j).Tag = Me.SectionTag Then
                    mysection = TunnelSections(j)
                End If
            Next
            ' If several sections share the tag, the last match in the list is used.
            If mysection.SHAPE_TYPE = 0 Then
                Return mysection.r * 2
            ElseIf mysection.SHAPE_TYPE = 1 Then
                Return (mysection.b + mysection.H) / 2
            ElseIf mysection.SHAPE_TYPE = 2 Then
                Return (mysection.b + mysection.H + mysection.r) / 2
            ElseIf mysection.SHAPE_TYPE = 3 Then
                Return (mysection.rH * 2 + mysection.H + mysection.rV * 2) / 2
            ElseIf mysection.SHAPE_TYPE = 4 Then
                Dim minx As Double = 10000000
                Dim maxx As Double = -10000000
                Dim miny As Double = 10000000
                Dim maxy As Double = -10000000

                For i = 0 To mysection.GenericSection.ExPolUser.pointlist.Count - 1
                    minx = Math.Min(minx, mysection.GenericSection.ExPolUser.pointlist(i).x)
                    maxx = Math.Max(maxx, mysection.GenericSection.ExPolUser.pointlist(i).x)

                    miny = Math.Min(miny, mysection.GenericSection.ExPolUser.pointlist(i).y)
                    maxy = Math.Max(maxy, mysection.GenericSection.ExPolUser.pointlist(i).y)
                Next
                Return (maxx - minx) / 2 + (maxy - miny) / 2
            End If
            Return 0


        End Function

        ''' <summary>
        ''' Lowest internal pressure among stage parameters for stage MyN; 10000000 is the starting
        ''' value, so no match, or a minimum exactly equal to it, returns 0.
        ''' </summary>
        Public Function getPmin(MyN As Integer) As Double
            Dim Min As Double = 10000000
            For i = 0 To StageParam.Count - 1
                If StageParam(i).MyN = MyN Then
                    Min = Math.Min(StageParam(i).InternalPressure, Min)
                End If
            Next
            If Min = 10000000 Then Return 0 Else Return Min
        End Function
        ''' <summary>
        ''' Highest internal pressure for stage MyN, using -10000000 as the starting value, which
        ''' likewise makes no match return 0.
        ''' </summary>
        Public Function getPmax(MyN As Integer) As Double
            Dim max As Double = -10000000
            For i = 0 To StageParam.Count - 1
                If StageParam(i).MyN = MyN Then
                    max = Math.Max(StageParam(i).InternalPressure, max)
                End If
            Next
            If max = -10000000 Then Return 0 Else Return max
        End Function

        ''' <summary>
        ''' Envelope of axial force for stage MyN over all result holders in TunnelResults; the
        ''' envelope functions that follow use the same sentinel-and-zero pattern on other result
        ''' arrays.
        ''' </summary>
        Public Function Axialmin(MyN As Integer) As Double
            Dim Min As Double = 10000000
            For i = 0 To TunnelResults.Count - 1
                Min = Math.Min(Min, TunnelResults(i).Nmin(MyN))
            Next
            If Min = 10000000 Then Return 0 Else Return Min
        End Function

        Public Function Axialmax(MyN As Integer) As Double
            Dim max As Double = -10000000
            For i = 0 To TunnelResults.Count - 1
                max = Math.Max(max, TunnelResults(i).Nmax(MyN))
            Next
            If max = -10000000 Then Return 0 Else Return max
        End Function
        Public Function shearmin(MyN As Integer) As Double
            Dim Min As Double = 10000000
            For i = 0 To TunnelResults.Count - 1
                Min = Math.Min(Min, TunnelResults(i).Qmin(MyN))
            Next
            If Min = 10000000 Then Return 0 Else Return Min
        End Function
        Public Function shearmax(MyN As Integer) As Double
            Dim max As Double = -10000000
            For i = 0 To TunnelResults.Count - 1
                max = Math.Max(max, TunnelResults(i).Qmax(MyN))
            Next
            If max = -10000000 Then Return 0 Else Return max
        End Function
        Public Function Mmin(MyN As Integer) As Double
            Dim Min As Double = 10000000
            For i = 0 To TunnelResults.Count - 1
                Min = Math.Min(Min, TunnelResults(i).Mmin(MyN))
            Next
            If Min = 10000000 Then Return 0 Else Return Min
        End Function
        Public Function Mmax(MyN As Integer) As Double
            Dim max As Double = -10000000
            For i = 0 To TunnelResults.Count - 1
                max = Math.Max(max, TunnelResults(i).Mmax(MyN))
            Next
            If max = -10000000 Then Return 0 Else Return max
        End Function
        Public Function dxmin(MyN As Integer) As Double
            Dim Min As Double = 10000000
            For i = 0 To TunnelResults.Count - 1
                Min = Math.Min(Min, TunnelResults(i).dxmin(MyN))
            Next
            If Min = 10000000 Then Return 0 Else Return Min
        End Function
        Public Function dxmax(MyN As Integer) As Double
            Dim max As Double = -10000000
            For i = 0 To TunnelResults.Count - 1
                max = Math.Max(max, TunnelResults(i).Dxmax(MyN))
            Next
            If max = -10000000 Then Return 0 Else Return max
        End Function
        Public Function dymin(MyN As Integer) As Double
            Dim Min As Double = 10000000
            For i = 0 To TunnelResults.Count - 1
                Min = Math.Min(Min, TunnelResults(i).dymin(MyN))
            Next
            If Min = 10000000 Then Return 0 Else Return Min
        End Function
        Public Function dymax(MyN As Integer) As Double
            Dim max As Double = -10000000
            For i = 0 To TunnelResults.Count - 1
                max = Math.Max(max, TunnelResults(i).Dymax(MyN))
            Next
            If max = -10000000 Then Return 0 Else Return max
        End Function
        ''' <summary>
        ''' Converts positions and lengths to the new unit system; models are converted without
        ''' rounding, while stage parameters, trains and loads follow DoRound.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            x *= u.L
            z *= u.L
            For Each item In Models
                item.ModifyUnits(u, False)
            Next

            For Each item In StageParam
                item.ModifyUnits(u, DoRound)
            Next
            ' Gasket limits and offsets use the Dmm factor and are rounded to rDx+3 decimals when
            ' DoRound is set.
            If GasketMaxDXSLS > 0 Then
                GasketMaxDXSLS *= u.Dmm
                If DoRound = True Then GasketMaxDXSLS = Math.Round(GasketMaxDXSLS, u.rDx + 3)
            End If

            For i = 0 To GasketOffsets.Count - 1
                GasketOffsets(i) *= u.Dmm
            Next
            If DoRound = True Then
                For i = 0 To GasketOffsets.Count - 1
                    GasketOffsets(i) = Math.Round(GasketOffsets(i), u.rDx + 3)
                Next
            End If
            For Each item In Trains
                item.ModifyUnits(u, DoRound)
            Next
            If MinSegmentOffsetDX > 0 Then
                MinSegmentOffsetDX *= u.Dx
                If DoRound Then MinSegmentOffsetDX = Math.Round(MinSegmentOffsetDX, u.rDx + 3)
            End If
            For Each item In InternalLineLoads
                item.modifyUnits(u, DoRound)
            Next
        End Sub

        ''' <summary>
        ''' Builds a copy whose list items are copied through each item's Clone; TunnelResults,
        ''' JointResults, calcSoilLoss and FlowRate are not copied and start empty.
        ''' </summary>
        Public Function Clone(ByRef CopyTag As Boolean) As TunnelInstance
            Dim myTunnelInstance As New TunnelInstance
            myTunnelInstance.Name = Me.Name
            ' Without CopyTag the clone keeps its default Tag, so it can be added alongside the
            ' original without clashing with it by tag.
            If CopyTag = True Then myTunnelInstance.Tag = Me.Tag
            myTunnelInstance.x = Me.x
            myTunnelInstance.z = Me.z
            myTunnelInstance.WaterBoundaries = Me.WaterBoundaries
            myTunnelInstance.Rinter = Me.Rinter
            myTunnelInstance.SectionTag = Me.SectionTag
            myTunnelInstance.TBM_PROFILE_TAG = TBM_PROFILE_TAG
            For Each item In Models
                myTunnelInstance.Models.Add(item.Clone)
            Next
            For Each item In StageParam
                myTunnelInstance.StageParam.Add(item.Clone)
            Next
            For Each item In ConsolidationParam
                myTunnelInstance.ConsolidationParam.Add(item.Clone)
            Next
            For Each item In StiffnessParam
                myTunnelInstance.StiffnessParam.Add(item.Clone)
            Next
            For Each item In Rings
                myTunnelInstance.Rings.Add(item.Clone)
            Next
            myTunnelInstance.CalculateCrackWidths = CalculateCrackWidths
            ' The offsets are Doubles, so AddRange copies their values and the two instances do
            ' not share the list.
            myTunnelInstance.GasketOffsets.AddRange(GasketOffsets)
            myTunnelInstance.GasketRelaxationPercent = GasketRelaxationPercent

            myTunnelInstance.GasketMaxDXSLS = GasketMaxDXSLS
            myTunnelInstance.SpecifyTrackBaseRotation = SpecifyTrackBaseRotation
            myTunnelInstance.UserDefinedTrackBaseRotation = UserDefinedTrackBaseRotation

            For Each item In Trains
                myTunnelInstance.Trains.Add(item.Clone)
            Next
            For Each item In FireOptions
                myTunnelInstance.FireOptions.Add(item.Clone)
            Next
            myTunnelInstance.MinSegmentOffsetDX = MinSegmentOffsetDX

            For Each Item In InternalLineLoads
                myTunnelInstance.InternalLineLoads.Add(Item.Clone)
            Next


            Return myTunnelInstance
        End Function

    End Class


End Module
End Namespace
