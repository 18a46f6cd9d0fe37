' Hit-tests plan-view objects of a 3D project against a screen point, builds construction time
' events tied to objects by tag, looks up events and wall perimeters, and merges another project
' into this one. Each Detect method saves the selection flags, clears them, sets them again for
' items whose detection path contains the point, and raises the caller's change flag if any flag
' now differs from the saved one. The merge copies soils, borings, materials, tiebacks, struts,
' wall sections and wale sections in that order. For each kind it records a list mapping the other
' project's index to this project's index. The design sections, copied last, are rewritten through
' those lists, so every list must be filled before that step.
Imports Clipper2Lib
Imports System.IO
Imports DeepEx2.MOD_NewDrawingFunctions
Imports DeepEx2.Emme3d
Imports DeepEx2.TimeEvents
Imports TopoMarkMapProjections
Imports System.Windows.Documents.DocumentStructures
Imports GeometryLibNet
Imports DeepExLink
Imports DeepEx2.SimpleShapes
Imports Newtonsoft.Json
Imports System.Text.Json
Imports System.Drawing.Drawing2D
Imports DeepEx2.MOD_TextDrawing
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports DeepExCloud
Imports System.Web
Imports System.Drawing.Text

Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Deep

        ''' <summary>
        ''' Returns the STR indices of borings hit at (MyX, MyY) and leaves exactly those selected
        ''' among the ones examined. With LookVisible, only the indices listed in BoringsVisible are
        ''' examined. Otherwise the whole list is walked. ChangeHasOccured is only ever set to True,
        ''' never reset, so the caller must clear it before the call.
        ''' </summary>
        Public Function DetectBorings3D(ByRef STR As List(Of Boring), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, Optional LookVisible As Boolean = True) As List(Of Integer)
            Dim I As Integer
            Dim ID As New List(Of Integer)
            If STR Is Nothing Then Return ID
            Dim J As Integer = STR.Count - 1
            ' In visible mode the saved-flag array is sized by BoringsVisible, not by STR, so SV
            ' is indexed by position in BoringsVisible while K is the real boring index.
            If LookVisible Then J = BoringsVisible.Count - 1
            If J < 0 Then Return ID
            Dim SV(J) As Boolean
            Dim K As Integer = -1
            If LookVisible Then
                For I = 0 To BoringsVisible.Count - 1
                    K = BoringsVisible(I)
                    SV(I) = STR(K).DetectPathPlan.IsSelected
                    STR(K).DetectPathPlan.IsSelected = False
                    ' An exception from IsDetected is swallowed, so that boring stays unselected
                    ' and is left out of the result.
                    Try
                        If STR(K).DetectPathPlan.IsDetected(MyX, MyY) = True Then
                            ID.Add(K)
                            STR(K).DetectPathPlan.IsSelected = True
                        End If
                    Catch ex As Exception

                    End Try
                Next I
                ' Compares old and new flags to report whether the selection display changed; the
                ' first difference is enough, so the loop exits there.
                For I = 0 To J
                    K = BoringsVisible(I)
                    If SV(I) <> STR(K).DetectPathPlan.IsSelected Then
                        ChangeHasOccured = True : Exit For
                    End If
                Next I
            Else
                ' This branch starts at index 1, so the boring at index 0 is neither cleared,
                ' tested nor compared.
                For I = 1 To J
                    SV(I) = STR(I).DetectPathPlan.IsSelected
                    STR(I).DetectPathPlan.IsSelected = False
                Next I
                For I = 1 To J
                    Try

                        If STR(I).DetectPathPlan.IsDetected(MyX, MyY) = True Then
                            ID.Add(I)
                            STR(I).DetectPathPlan.IsSelected = True
                        End If
                    Catch ex As Exception

                    End Try
                Next I
                For I = 1 To J
                    If SV(I) <> STR(I).DetectPathPlan.IsSelected Then
                        ChangeHasOccured = True : Exit For
                    End If
                Next I
            End If

            Return ID
        End Function
    ''' <summary>
    ''' Same save, clear, hit-test and compare steps as for borings, applied to every
    ''' cross-section's path. Unlike DetectBorings3D, it returns Nothing rather than an empty list
    ''' when no section is hit. A null STR still gives an empty list.
    ''' </summary>
    Public Function DetectCrossSections3D(ByRef STR As List(Of CrossSectionPlan), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            Dim I As Integer
            Dim ID As New List(Of Integer)
            If STR Is Nothing Then Return ID
            Dim J As Integer = STR.Count - 1
            ' With an empty list J is -1, so SV becomes an empty array before the guard below
            ' returns.
            Dim SV(J) As Boolean
            Dim K As Integer = -1
            If J < 0 Then Return ID
            For I = 0 To J
                SV(I) = STR(I).Path.DetectPath.IsSelected
                STR(I).Path.DetectPath.IsSelected = False
            Next I
            For I = 0 To J
                Try
                    If STR(I).Path.DetectPath.IsDetected(MyX, MyY) = True Then
                        ID.Add(I)
                        STR(I).Path.DetectPath.IsSelected = True
                    End If
                Catch ex As Exception

                End Try
            Next I

            For I = 0 To J
                If SV(I) <> STR(I).Path.DetectPath.IsSelected Then If SV(I) <> STR(I).Path.DetectPath.IsSelected Then ChangeHasOccured = True : Exit For
            Next I

            If ID.Count = 0 Then Return Nothing
            Return ID
        End Function
        ''' <summary>
        ''' Hit-tests the DesignSections array using each section's MyPlanDetect. Sections whose
        ''' LinkToDesignSection is True are neither cleared nor tested, so their selection flag
        ''' keeps its previous value. Returned values are indices into DesignSections.
        ''' </summary>
        Public Function DetectDesignSections(ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            Dim I As Integer
            Dim ID As New List(Of Integer)
            ' GetUpperBound gives -1 for an empty array, which the guard below turns into an empty
            ' result.
            Dim J As Integer = DesignSections.GetUpperBound(0)
            Dim SV(J) As Boolean
            Dim K As Integer = -1
            If J < 0 Then Return ID

            For I = 0 To J
                If DesignSections(I).LinkToDesignSection = False Then
                    SV(I) = DesignSections(I).MyPlanDetect.IsSelected
                    DesignSections(I).MyPlanDetect.IsSelected = False
                End If

            Next I
            For I = 0 To J
                Try
                    If DesignSections(I).LinkToDesignSection = False Then
                        If DesignSections(I).MyPlanDetect.IsDetected(MyX, MyY) = True Then
                            ID.Add(I)
                            DesignSections(I).MyPlanDetect.IsSelected = True
                        End If

                    End If
                Catch ex As Exception

                End Try
            Next I
            For I = 0 To J
                If SV(I) <> DesignSections(I).MyPlanDetect.IsSelected Then If SV(I) <> DesignSections(I).MyPlanDetect.IsSelected Then ChangeHasOccured = True : Exit For
            Next I


            Return ID
        End Function
        ''' <summary>
        ''' Hit-tests area surcharges the same way as the other Detect methods. A null STR returns
        ''' an empty list, while an empty STR returns Nothing.
        ''' </summary>
        Public Function DetectUniformAreaSurcharge3D(ByRef STR As List(Of UniformAreaSurcharge), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef OptShowAll As Boolean, ByRef MyN As Integer, ByRef MyCurrentLevel As Integer, OptConsiderExtends As Boolean) As List(Of Integer)
            Dim I As Integer
            Dim ID As New List(Of Integer)
            If STR Is Nothing Then Return ID
            Dim J As Integer = STR.Count - 1

            If J < 0 Then Return Nothing
            Dim SV(J) As Boolean
            If J < 0 Then Return ID
            For I = 0 To J

                ' A missing detection path is replaced by one built from four zeros before use, so
                ' the later steps can dereference it. This mutates the caller's surcharge.
                If STR(I).DetectPathPlan Is Nothing Then STR(I).DetectPathPlan = New DetectionPath(0, 0, 0, 0)
                SV(I) = STR(I).DetectPathPlan.IsSelected
                STR(I).DetectPathPlan.IsSelected = False
            Next I
            For I = 0 To J
                Try
                    If STR(I).DetectPathPlan.IsDetected(MyX, MyY) = True Then
                        ID.Add(I)
                        STR(I).DetectPathPlan.IsSelected = True
                    End If
                Catch ex As Exception

                End Try
            Next I

            ' The null check is always satisfied here, since the first loop filled every missing
            ' path.
            For I = 0 To J
                If STR(I).DetectPathPlan Is Nothing = False Then
                    If SV(I) <> STR(I).DetectPathPlan.IsSelected Then If SV(I) <> STR(I).DetectPathPlan.IsSelected Then ChangeHasOccured = True : Exit For
                End If
            Next I


            Return ID
        End Function
        ''' <summary>
        ''' Same save, clear, hit-test and compare steps for perimeters through DetectPath. It
        ''' returns Nothing when no perimeter is hit and an empty list when STR is null or empty.
        ''' </summary>
        Public Function DetectPerimeter3D(ByRef STR As List(Of Perimeter3D), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            Dim I As Integer
            Dim ID As New List(Of Integer)
            If STR Is Nothing Then Return ID
            Dim J As Integer = STR.Count - 1
            Dim SV(J) As Boolean
            Dim K As Integer = -1
            If J < 0 Then Return ID
            For I = 0 To J
                SV(I) = STR(I).DetectPath.IsSelected
                STR(I).DetectPath.IsSelected = False
            Next I
            For I = 0 To J
                Try
                    If STR(I).DetectPath.IsDetected(MyX, MyY) = True Then
                        ID.Add(I)
                        STR(I).DetectPath.IsSelected = True
                    End If
                Catch ex As Exception

                End Try
            Next I

            For I = 0 To J
                If SV(I) <> STR(I).DetectPath.IsSelected Then If SV(I) <> STR(I).DetectPath.IsSelected Then ChangeHasOccured = True : Exit For
            Next I

            If ID.Count = 0 Then Return Nothing
            Return ID
        End Function
        ''' <summary>
        ''' Wraps an anchor in a ConstructionTimeEvent of type TiebackAnchor. The anchor's Tag goes
        ''' into ObjectReference; that is the key ReturnLatestTimeEventForTagObject later matches
        ''' on. MyN is stored as the phase and MyEventType as the event type. The event is only
        ''' returned, not added to ConstructionEvents.
        ''' </summary>
        Public Function AddTimeEventAnchor3D(ByRef SP As Anchor3D, ByRef MyN As Integer, ByRef MyDate As Date, ByRef IsActiveB As Boolean, ByRef IsEnabledB As Boolean, ByRef MyDescription As String, ByRef MyEventType As Integer) As ConstructionTimeEvent
            Dim FX As New ConstructionTimeEvent
            Dim MyState As New ConstructionEventState
            MyState.IsActive = IsActiveB
            MyState.IsEnabled = IsEnabledB
            FX.State = MyState
            FX.ObjectType = ConstructionEventsModes.TiebackAnchor
            FX.ObjectReference = SP.Tag
            FX.Description = MyDescription
            FX.TimeStamp = MyDate
            FX.EventType = MyEventType
            FX.Phase = MyN
            Return FX
        End Function
        ''' <summary>
        ''' Same construction as AddTimeEventAnchor3D, with ObjectType Strut and the strut's Tag as
        ''' the reference.
        ''' </summary>
        Public Function AddTimeEventStrut3D(ByRef SP As Strut3DD, ByRef MyN As Integer, ByRef MyDate As Date, ByRef IsActiveB As Boolean, ByRef IsEnabledB As Boolean, ByRef MyDescription As String, ByRef MyEventType As Integer) As ConstructionTimeEvent
            Dim FX As New ConstructionTimeEvent
            Dim MyState As New ConstructionEventState
            MyState.IsActive = IsActiveB
            MyState.IsEnabled = IsEnabledB
            FX.State = MyState
            FX.ObjectType = ConstructionEventsModes.Strut
            FX.ObjectReference = SP.Tag
            FX.Description = MyDescription
            FX.TimeStamp = MyDate
            FX.EventType = MyEventType
            FX.Phase = MyN
            Return FX
        End Function
        ''' <summary>
        ''' Same construction, with ObjectType DiaphragmElements for a wall segment.
        ''' </summary>
        Public Function AddTimeEventWallSegment(ByRef SP As WallSegment, ByRef MyN As Integer, ByRef MyDate As Date, ByRef IsActiveB As Boolean, ByRef IsEnabledB As Boolean, ByRef MyDescription As String, ByRef MyEventType As Integer) As ConstructionTimeEvent
            Dim FX As New ConstructionTimeEvent
            Dim MyState As New ConstructionEventState
            MyState.IsActive = IsActiveB
            MyState.IsEnabled = IsEnabledB
            FX.State = MyState
            FX.ObjectType = ConstructionEventsModes.DiaphragmElements
            FX.ObjectReference = SP.Tag
            FX.Description = MyDescription
            FX.TimeStamp = MyDate
            FX.EventType = MyEventType
            FX.Phase = MyN
            Return FX
        End Function
        ''' <summary>
        ''' Same construction, with ObjectType WallPolygons for a wall perimeter.
        ''' </summary>
        Public Function AddTimeEventWallPerimeter(ByRef SP As WallPerimeter, ByRef MyN As Integer, ByRef MyDate As Date, ByRef IsActiveB As Boolean, ByRef IsEnabledB As Boolean, ByRef MyDescription As String, ByRef MyEventType As Integer) As ConstructionTimeEvent
            Dim FX As New ConstructionTimeEvent
            Dim MyState As New ConstructionEventState
            MyState.IsActive = IsActiveB
            MyState.IsEnabled = IsEnabledB
            FX.State = MyState
            FX.ObjectType = ConstructionEventsModes.WallPolygons
            FX.ObjectReference = SP.Tag
            FX.Description = MyDescription
            FX.TimeStamp = MyDate
            FX.EventType = MyEventType
            FX.Phase = MyN
            Return FX
        End Function
        ''' <summary>
        ''' Same construction, with ObjectType WallItems for a wall item.
        ''' </summary>
        Public Function AddTimeEventWallItem(ByRef SP As WallItemDx, ByRef MyN As Integer, ByRef MyDate As Date, ByRef IsActiveB As Boolean, ByRef IsEnabledB As Boolean, ByRef MyDescription As String, ByRef MyEventType As Integer) As ConstructionTimeEvent
            Dim FX As New ConstructionTimeEvent
            Dim MyState As New ConstructionEventState
            MyState.IsActive = IsActiveB
            MyState.IsEnabled = IsEnabledB
            FX.State = MyState
            FX.ObjectType = ConstructionEventsModes.WallItems
            FX.ObjectReference = SP.Tag
            FX.Description = MyDescription
            FX.TimeStamp = MyDate
            FX.EventType = MyEventType
            FX.Phase = MyN
            Return FX
        End Function
        ''' <summary>
        ''' Gets the events for TagToMatch within the date range and returns the one with the
        ''' greatest timestamp, or Nothing if none exist.
        ''' </summary>
        Public Function ReturnLatestTimeEventForTagObject(ByRef TagToMatch As String, ByRef MyStartDate As Date, ByRef MyEndDate As Date) As ConstructionTimeEvent
            Dim ST = ConstructionEvents.GetEventsByObject(MyStartDate, MyEndDate, TagToMatch)
            If ST Is Nothing Then Return Nothing
            If ST.Count = 0 Then Return Nothing
            Dim I As Integer
            Dim J As Integer
            ' J starts at the last event as the current candidate. The For bound J - 1 is fixed on
            ' entry, so moving J inside the loop does not shorten the scan. Example: timestamps 5,
            ' 9, 3 give J = 2, then 0 (5 > 3), then 1 (9 > 5), so the event with 9 is returned. On
            ' a tie the earlier candidate is kept, because the test is strictly greater.
            J = ST.Count - 1
            For I = 0 To J - 1
                If ST(I).TimeStamp.ToOADate > ST(J).TimeStamp.ToOADate Then
                    J = I
                End If
            Next I
            Return ST(J)
        End Function
        ''' <summary>
        ''' Collects every event of the given object type across all dates, keeping their order in
        ''' ConstructionEvents. It returns an empty list when there is none.
        ''' </summary>
        Public Function ReturnListForObjectTypes(ByRef ObjTypeToMatch As Integer) As List(Of ConstructionTimeEvent)
            Dim L As New List(Of ConstructionTimeEvent)
            For Each x As ConstructionTimeEvent In ConstructionEvents.TimeEvents
                If x.ObjectType = ObjTypeToMatch Then L.Add(x)
            Next
            Return L
        End Function
        ''' <summary>
        ''' Returns the first perimeter whose Tag equals TagToMatch, or Nothing. Both sides are
        ''' typed Object, so the equality is resolved at run time.
        ''' </summary>
        Public Function ReturnWallPerimeterByTag(ByRef TagToMatch As Object) As WallPerimeter
            If WallPerimeters Is Nothing Then Return Nothing
            For Each X In WallPerimeters
                If TagToMatch = X.Tag Then Return X
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same linear search as by tag, comparing Name instead, first match wins.
        ''' </summary>
        Public Function ReturnWallPerimeterByName(ByRef NameToMatch As Object) As WallPerimeter
            If WallPerimeters Is Nothing Then Return Nothing
            For Each X In WallPerimeters
                If NameToMatch = X.Name Then Return X
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Appends the content of project P to this project, reusing any item that already matches
        ''' one here. Each transform list maps P's index to the index here. Despite their names, the
        ''' lists map: soils (BoringTransformList), borings (MatConcreteTransformList), concrete
        ''' (MatSteelTransformList), steel (MatRebarSteelTransformList), rebar steel
        ''' (TiebackTransformList), tiebacks (StrutTransformList), struts
        ''' (WallSectionTransformList), wall sections (WaleSectionTransformList) and wale sections
        ''' (WaleSectionTransformList2).
        ''' </summary>
        Public Sub MergeOtherProject2D(ByRef P As Project3D_Deep)
            Dim I As Integer
            Dim SoilTransformList As New List(Of Integer)
            Dim BoringTransformList As New List(Of Integer)
            Dim J As Integer = Soils.Count - 1
            Dim L As Integer
            Dim M As New List(Of Integer)
            ' Slot 0 of soils and borings is mapped to itself, because the loops below start at
            ' index 1 and never copy it.
            SoilTransformList.Add(0)
            BoringTransformList.Add(0)
            Dim MatConcreteTransformList As List(Of Integer)
            Dim K1 As Integer

            Dim MatSteelTransformList As List(Of Integer)
            Dim K2 As Integer

            Dim MatRebarSteelTransformList As List(Of Integer)
            Dim K3 As Integer

            Dim TiebackTransformList As List(Of Integer)
            Dim L1 As Integer


            Dim StrutTransformList As List(Of Integer)
            Dim L2 As Integer

            Dim WallSectionTransformList As List(Of Integer)
            Dim L3 As Integer
            Dim WaleSectionTransformList As List(Of Integer)
            Dim M3 As Integer
            Dim H As Integer

            ' Example: this project has soils 0..2. P's soil 1 matches soil 2 here, and P's soil 2
            ' matches nothing, so it is appended as soil 3. BoringTransformList becomes 0, 2, 3.
            For I = 1 To P.Soils.Count - 1
                SoilTransformList.Add(I)
                L = SoilMatchingIndex(P.Soils(I))
                ' On a match the existing index is recorded and the GoTo skips the append, so no
                ' duplicate soil is created.
                If L >= 0 Then BoringTransformList.Add(L) : GoTo NG
                J += 1
                BoringTransformList.Add(J)
                Soils.Add(New Soil(False))
                P.Soils(I).CopyTo(Soils(J), False, False)
NG:
            Next I
            MatConcreteTransformList = New List(Of Integer)
            MatConcreteTransformList.Add(0)
            K1 = Borings.Count - 1
            Dim K4 As Integer
            ' Borings are never matched; every boring of P from index 1 is appended. Its layer
            ' indices are rewritten through the soil map, which is why soils must be merged first.
            For I = 1 To P.Borings.Count - 1
                Dim B As New Boring(False, False)
                Dim GmixID As Boolean = False
                Dim CheckBase As Boolean = False
                P.Borings(I).CopyTo(B, GmixID, CheckBase)
                For K4 = 1 To B.MyLayers.Count - 1
                    B.MyLayers(K4).LayerIndx = BoringTransformList(B.MyLayers(K4).LayerIndx)
                Next
                Borings.Add(B)
                K1 += 1
                MatConcreteTransformList.Add(K1)
            Next
            MatSteelTransformList = New List(Of Integer)

            ' Concrete, steel and rebar steel use zero-based arrays merged from index 0. An
            ' unmatched material grows the array with ReDim Preserve and receives a copy.
            K2 = Concrete.GetUpperBound(0)
            For I = 0 To P.Concrete.GetUpperBound(0)
                L = MaterialMatchingIndex(P.Concrete(I), Concrete)
                If L >= 0 Then MatSteelTransformList.Add(L) : GoTo NG1
                K2 = K2 + 1
                ReDim Preserve Concrete(K2)
                Copy_Material(P.Concrete(I), Concrete(K2))
                MatSteelTransformList.Add(K2)
NG1:
            Next I
            MatRebarSteelTransformList = New List(Of Integer)

            K3 = Steel.GetUpperBound(0)
            For I = 0 To P.Steel.GetUpperBound(0)
                L = MaterialMatchingIndex(P.Steel(I), Steel)
                If L >= 0 Then MatRebarSteelTransformList.Add(L) : GoTo NG2
                K3 = K3 + 1
                ReDim Preserve Steel(K3)
                Copy_Material(P.Steel(I), Steel(K3))
                MatRebarSteelTransformList.Add(K3)
NG2:
            Next I
            TiebackTransformList = New List(Of Integer)

            L1 = RebarSteel.GetUpperBound(0)
            For I = 0 To P.RebarSteel.GetUpperBound(0)
                L = MaterialMatchingIndex(P.RebarSteel(I), RebarSteel)
                If L >= 0 Then TiebackTransformList.Add(L) : GoTo NG3
                L1 = L1 + 1
                ReDim Preserve RebarSteel(L1)
                Copy_Material(P.RebarSteel(I), RebarSteel(L1))
                TiebackTransformList.Add(L1)
NG3:
            Next I
            StrutTransformList = New List(Of Integer)

            ' Tiebacks are merged after rebar steel, so RebarMatIndex can be remapped through that
            ' material's list.
            L2 = Tiebacks.GetUpperBound(0)
            For I = 0 To P.Tiebacks.GetUpperBound(0)
                L = TiebackMatchingIndex(P.Tiebacks(I), Tiebacks)
                If L >= 0 Then StrutTransformList.Add(L) : GoTo NG4
                L2 = L2 + 1
                ReDim Preserve Tiebacks(L2)
                Tiebacks(L2) = P.Tiebacks(I)
                Tiebacks(L2).RebarMatIndex = TiebackTransformList(Tiebacks(L2).RebarMatIndex)
                StrutTransformList.Add(L2)
NG4:
            Next I
            WallSectionTransformList = New List(Of Integer)

            ' Struts are remapped through the steel list for SteelMatIndex, so steel must already
            ' be merged.
            L3 = Struts.GetUpperBound(0)
            For I = 0 To P.Struts.GetUpperBound(0)
                L = StrutMatchingIndex(P.Struts(I), Struts)
                If L >= 0 Then WallSectionTransformList.Add(L) : GoTo NG5
                L3 = L3 + 1
                ReDim Preserve Struts(L3)
                Struts(L3) = P.Struts(I)
                Struts(L3).SteelMatIndex = MatRebarSteelTransformList(Struts(L3).SteelMatIndex)
                WallSectionTransformList.Add(L3)
NG5:
            Next I


            WaleSectionTransformList = New List(Of Integer)

            M3 = WallSections.GetUpperBound(0)
            For I = 0 To P.WallSections.GetUpperBound(0)
                L = WallSectionMatchingIndex(P.WallSections(I), WallSections)
                If L >= 0 Then WaleSectionTransformList.Add(L) : GoTo NG6
                M3 = M3 + 1
                ReDim Preserve WallSections(M3)
                CopyWallSection(P.WallSections(I), WallSections(M3), True, True, False)
                ' Each appended wall section gets a fresh tag from Project3D instead of keeping
                ' P's, so tags here are not duplicated.
                WallSections(M3).Tag = Project3D.SetNextWallSectionTag()
                WaleSectionTransformList.Add(M3)
NG6:
            Next I


            Dim WaleSectionTransformList2 As New List(Of Integer)
            H = WaleSections.Count - 1
            For I = 0 To P.WaleSections.Count - 1
                L = WaleSectionMatchingIndex(P.WaleSections(I), WaleSections)
                If L >= 0 Then WaleSectionTransformList2.Add(L) : GoTo NG7
                H = H + 1
                ' Wale sections live in a List and are appended as clones.
                WaleSections.Add(P.WaleSections(I).Clone)
                WaleSectionTransformList2.Add(H)
NG7:
            Next I


            Dim J3 As Integer
            ' I2 is the last design-section index before merging. It is the offset for links
            ' inside P's sections.
            Dim I2 As Integer = DesignSections.GetUpperBound(0)
            J3 = I2
            For I = 0 To P.DesignSections.GetUpperBound(0)
                Dim MyV As New DesignSection
                ' P's section is first copied with P as the context, so its references still
                ' resolve against P. The index fields are then remapped before the final copy into
                ' this project.
                P.DesignSections(I).Copy_DesignSection(MyV, True, True, True, True, True, True, True, True, True, True, False, True, True, P)
                MyV.BoringIndex = MatConcreteTransformList(MyV.BoringIndex)
                ' Links point within P's array, and P's sections are appended after the existing
                ' ones, so they shift by the old count. Example: with 4 sections here (I2 = 3), a
                ' link to P's section 2 becomes 6. A negative LinkIndex means no link and is left
                ' as is.
                If MyV.LinkIndex >= 0 Then MyV.LinkIndex += I2 + 1
                ' The upper bound is inclusive, so GetNumberOfWalls is expected to return the last
                ' wall index.
                For J = 0 To MyV.GetNumberOfWalls
                    MyV.Staging(J).MyWall.MyWallIndex = WaleSectionTransformList(MyV.Staging(J).MyWall.MyWallIndex)
                Next J
                For Each LX In MyV.WallElements
                    For J = 0 To LX.WallProperty.GetUpperBound(0)
                        LX.WallProperty(J) = WaleSectionTransformList(LX.WallProperty(J))
                    Next J
                Next
                For Each LX In MyV.LayerLines
                    LX.Index = BoringTransformList(LX.Index)
                Next
                For Each LX In MyV.Supports
                    ' Support indices are remapped according to their type; the same Index field
                    ' points into tiebacks or struts. WaleBeam supports are left unchanged here.
                    Select Case LX.Type
                        Case SupportTypes.Tieback
                            LX.Index = StrutTransformList(LX.Index)
                        Case SupportTypes.FreeStruts, SupportTypes.CornerSupports
                            LX.Index = WallSectionTransformList(LX.Index)
                        Case SupportTypes.WaleBeam
                    End Select
                Next LX
                For Each LX In MyV.WaleBeams
                    LX.Index = WaleSectionTransformList2(LX.Index)
                Next LX

                J3 = J3 + 1
                ReDim Preserve DesignSections(J3)
                DesignSections(J3) = New DesignSection
                ' The final copy uses Me as the context, so the remapped indices resolve against
                ' this project's merged lists.
                MyV.Copy_DesignSection(DesignSections(J3), True, True, True, True, True, True, True, True, True, True, False, True, True, Me)

            Next I
        End Sub
        ''' <summary>
        ''' Returns the index of the first soil here that MatchesSoil reports equal to SL, or -1.
        ''' Index 0 is never compared, in line with the merge leaving slot 0 alone.
        ''' </summary>
        Public Function SoilMatchingIndex(ByRef SL As Soil) As Integer
            Dim I As Integer
            For I = 1 To Soils.Count - 1

                If Soils(I).MatchesSoil(SL, True) Then Return I
            Next I
            Return -1
        End Function

    End Class

End Module
End Namespace
