' Wall perimeters are saved and restored as XML, and a wall segment can be found by its end nodes
' and a perimeter by its Tag. A perimeter keeps a per-stage active-flag array that is grown, cut
' or spliced, and these stage edits are also passed to each segment's StageManager. Geometry
' queries take the start vertex of each segment, resolved through the project's node lists.
' WallSegment finds its linked DeepExLink WallSegmentDx by Tag. It exports and imports that object
' as XML, holding an imported string until the link exists, and writes a text record whose
' sections depend on the file version.
Imports System.Linq
Imports System.Text.Json.Serialization
Imports Clipper2Lib
Imports DeepExLink
Imports DeepExLink.Utilities

Namespace DEEPEX2014
Partial Module MOD_WallPerimeters
    Partial Public Class WallPerimeter

        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute, and nests the segment list and
        ''' the scalar fields inside it; the child order here does not matter to ReadXML, which
        ''' matches children by name.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef P3 As Project3D_Deep)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Name", Name)
            wn.WriteElementString("Tag", Tag)

            Call WallSegment.WriteXMLlist(wn, "SEGS", "segments", SEGS, P3)

            wn.WriteElementString("DS_Index", DS_Index)
            wn.WriteElementString("W_Index", W_Index)
            wn.WriteElementString("UserActive", UserActive)
            Call MOD_XML.WriteBooleanArrayToXM(wn, "IsActive", IsActive, "array")
            wn.WriteElementString("UsePerimeterOnly", UsePerimeterOnly)
            wn.WriteElementString("PER_Index", PER_Index)
            wn.WriteElementString("CounterNextSegmentIndex", CounterNextSegmentIndex)
            wn.WriteElementString("PerimeterTag", PerimeterTag)

            wn.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Reads the child nodes of a perimeter element, so the caller passes ChildNodes of the
        ''' element written by WriteToXML; names it doesn't recognise are skipped, and fields with
        ''' no element keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList, ByRef P3 As Project3D_Deep)

            For Each r As System.Xml.XmlNode In wn

                Select Case r.LocalName

                    ' Text values are assigned straight from InnerText and converted implicitly to
                    ' each field's type.
                    Case "Name" : Name = r.InnerText
                    Case "Tag" : Tag = r.InnerText
                    Case "SEGS" : Call WallSegment.ReadXMLlist(r.ChildNodes, SEGS, P3)
                    Case "DS_Index" : DS_Index = r.InnerText
                    Case "W_Index" : W_Index = r.InnerText
                    Case "UserActive" : UserActive = r.InnerText
                    Case "IsActive" : Call MOD_XML.ReadBooleanArrayFromXML(r, IsActive)
                    Case "UsePerimeterOnly" : UsePerimeterOnly = r.InnerText
                    Case "PER_Index" : PER_Index = r.InnerText
                    Case "PerimeterTag" : PerimeterTag = r.InnerText
                    Case "CounterNextSegmentIndex" : CounterNextSegmentIndex = r.InnerText

                End Select

            Next

        End Sub

        ''' <summary>
        ''' Finds the first segment joining the two nodes in either direction, so (3,5) matches a
        ''' segment with N1=5, N2=3; returns its position in SEGS, or -1 when no segment matches.
        ''' </summary>
        Public Function ReturnWallSegIndexMatchingNodes(ByRef n1 As Integer, ByRef n2 As Integer) As Integer

            Dim i = -1

            For Each s In SEGS

                i += 1

                If s.N1 = n1 Or s.N1 = n2 Then
                    If s.N2 = n1 Or s.N2 = n2 Then Return i
                End If

            Next

            Return -1

        End Function

        ''' <summary>
        ''' Returns the first perimeter whose Tag equals TAG_TO_MATCH, or Nothing for a null list,
        ''' an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef NN As List(Of WallPerimeter), ByRef TAG_TO_MATCH As String) As WallPerimeter

            If NN Is Nothing Then Return Nothing
            If NN.Count = 0 Then Return Nothing

            For i = 0 To NN.Count - 1
                If NN(i).Tag = TAG_TO_MATCH Then Return NN(i)
            Next

            Return Nothing

        End Function

        Public Shared Sub AddStage(ByRef nSTMAX As Integer, ByRef L As List(Of WallPerimeter))

            For Each W In L
                W.AddStage(nSTMAX)
            Next

        End Sub

        ''' <summary>
        ''' Appends one stage that copies the last flag, then pads or cuts the array so its upper
        ''' bound equals nSTMAX. With bound 2 and nSTMAX=5, the array becomes bound 3, and then
        ''' indexes 4 and 5 copy index 3. With nSTMAX=2, the added entry is cut again. IsActive must
        ''' hold at least one entry. Segment StageManagers are not touched here.
        ''' </summary>
        Public Sub AddStage(ByRef nSTMAX As Integer)

            Dim nC As Integer
            Dim n As Integer
            Dim i As Integer

            nC = IsActive.GetUpperBound(0)

            ReDim Preserve IsActive(nC + 1)

            IsActive(nC + 1) = IsActive(nC)


            n = IsActive.GetUpperBound(0)


            ' Padding copies the last flag, so new trailing stages inherit the final stage's
            ' state.
            If nSTMAX > n Then

                ReDim Preserve IsActive(nSTMAX)
                For i = n + 1 To nSTMAX
                    IsActive(i) = IsActive(n)
                Next

            ElseIf nSTMAX < n Then

                ReDim Preserve IsActive(nSTMAX)

            End If

        End Sub

        ''' <summary>
        ''' Calls DeleteStage on every perimeter in L.
        ''' </summary>
        Public Shared Sub Deletetage(ByRef MyN As Integer, ByRef L As List(Of WallPerimeter))

            For Each W In L
                W.DeleteStage(MyN)
            Next

        End Sub

        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer, ByRef L As List(Of WallPerimeter))

            For Each W In L
                W.InsertStage(MyN, nSTMAX)
            Next

        End Sub

        ''' <summary>
        ''' The flag is removed only if MyN is a valid index, but each segment's StageManager is
        ''' still asked to delete stage MyN.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)

            If MyN <= IsActive.GetUpperBound(0) Then
                Call MOD_Math.Array_RemoveItem(IsActive, MyN)
            End If

            For Each seg In SEGS

                If seg.StageManager IsNot Nothing Then
                    seg.StageManager.DeleteStage(MyN)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Copies the flag at MyN into a new entry at that position, pads or cuts the array so its
        ''' upper bound is nSTMAX, and then inserts stage MyN into each segment's StageManager.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer)

            Dim nC As Integer
            Dim i As Integer

            If MyN <= IsActive.GetUpperBound(0) Then
                Call MOD_Math.Array_InsertPoint(IsActive, IsActive(MyN), MyN)
            End If


            nC = IsActive.GetUpperBound(0)

            If nSTMAX > nC Then

                ReDim Preserve IsActive(nSTMAX)
                For i = nC + 1 To nSTMAX
                    IsActive(i) = IsActive(nC)
                Next

            ElseIf nSTMAX < nC Then

                ReDim Preserve IsActive(nSTMAX)

            End If


            For Each seg In SEGS

                If seg.StageManager IsNot Nothing Then
                    seg.StageManager.InsertStage(MyN)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Builds a polygon from each segment's start vertex, in SEGS order, and returns its area
        ''' centroid as a new NODE; only X and Y are set.
        ''' </summary>
        Public Function ReturnCenterNode(ByRef P3 As Project3D_Deep) As NODE

            Dim lst As New List(Of NODE)
            Dim cx As Double
            Dim cy As Double

            For Each s In SEGS
                lst.Add(s.GetStartVertexDX(P3.NODES, P3.NODES_VAR))
            Next

            Call MOD_Math.Region_Area_Centroid(lst, cx, cy)

            Return New NODE(False) With {.X = cx, .Y = cy}

        End Function


        ''' <summary>
        ''' Uses the same start-vertex list as ReturnCenterNode and returns only the first output of
        ''' FindMaxMinXY; the other five outputs are discarded.
        ''' </summary>
        Public Function FindMinX(ByRef P3 As Project3D_Deep) As Double

            Dim lst As New List(Of NODE)
            Dim mx, my, Mx2, My2, mz, Mz2 As Double

            For Each s In SEGS
                lst.Add(s.GetStartVertexDX(P3.NODES, P3.NODES_VAR))
            Next

            Call NODE.FindMaxMinXY(lst, mx, my, Mx2, My2, mz, Mz2, True)

            Return mx

        End Function

        ''' <summary>
        ''' Scans the start and end vertex Z of every segment and returns a two-item list, [min,
        ''' max].
        ''' </summary>
        Public Function ReturnMinMaxElevations(ByRef P3 As Project3D_Deep) As List(Of Double)

            ' With no segments, the list comes back as [1000000, -1000000].
            Dim mn As Double = 1000000
            Dim mx As Double = -mn

            For Each s In SEGS
                mn = Math.Min(Math.Min(s.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR).Z, mn), s.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR).Z)
                mx = Math.Max(Math.Max(s.GetEndVertexNode3D(P3.NODES, P3.NODES_VAR).Z, mx), s.GetStartVertexNode3D(P3.NODES, P3.NODES_VAR).Z)
            Next

            Dim lst As New List(Of Double)
            lst.Add(mn)
            lst.Add(mx)

            Return lst

        End Function

        ''' <summary>
        ''' Fills in blank names while building the list. A perimeter at position 2 with an empty or
        ''' Nothing Name is renamed "WP2" in place, and the new name is kept after the call.
        ''' </summary>
        Public Shared Function ReturnNamesList(ByRef L As List(Of WallPerimeter)) As List(Of String)

            Dim lst As New List(Of String)

            Dim i = -1

            For Each u In L
                i += 1
                If u.Name = "" Then u.Name = "WP" & CStr(i)
                lst.Add(u.Name)
            Next


            Return lst

        End Function

    End Class

    Partial Public Class WallSegment

        Public Name As String
        ''' <summary>
        ''' Defaults to a single space; the constructor replaces it with the given tag.
        ''' </summary>
        Public Tag As String = " "
        Public StartPT As New MOD_Perimeters3D.PerimeterPointInfo
        Public EndPT As New MOD_Perimeters3D.PerimeterPointInfo
        Public L1 As Double
        Public L2 As Double
        Public ToeType As Integer
        Public UseCustomDS As Boolean
        Public DSindex As Integer
        Public WallIndex As Integer
        Public MyDetect As MOD_NewDrawingFunctions.DetectionPath
        Public UseIndividualElements As Boolean
        Public Items As New DeepExLink.WallSegmentDx
        Public BracingLines As New List(Of MOD_BracingLine3D.BracingLine3D)

        ''' <summary>
        ''' Holds one of the ArchMode_ constants below; ToString saves it with the arch flags and
        ''' percentages.
        ''' </summary>
        Public ArchMode As Integer = 0
        Public Const ArchMode_Ignore As Integer = 0
        Public Const ArchMode_EAB_FlexibleCorners As Integer = 1
        Public Const ArchMode_EAB_RigidCorners As Integer = 2
        Public Const ArchMode_User_ReduceCorners As Integer = 3
        Public Const ArchMode_User_ReduceCenter As Integer = 4
        Public ConsiderArchOnStart As Boolean
        Public ConsiderArchOnEnd As Boolean
        Public ArchPercentAtCorner As Double = 50R
        Public ArchPercentAtCenter As Double = 100R
        Public ArchUser_aByH As Double = 0.35R

        Public LinkedDSpassWorstLoad As Boolean = True
        Public DoNotLinkToDesignSection As Boolean

        Public WallSectionTag As String = ""
        Public WallSectionIndex As Integer = 0

        Public AllignWithNodes As Integer = 0
        Public Const Allign_Standard = 0
        Public Const Allign_Center = 1
        Public Const Allign_Within = 2

        ''' <summary>
        ''' Gives per-stage active states for this segment; IsActive and the stage edits on
        ''' WallPerimeter go through it.
        ''' </summary>
        Public StageManager As New MOD_StageItemActive.ItemActiveStateManager

        Public UseCustomElevationStart As Boolean
        Public StartElevation As Double
        Public EndElevation As Double

        Public OverrideInterface As Boolean = False
        Public UserInterface As Double = 0.5

        Public Const ConnectionFixity_AUTO = 0
        Public Const ConnectionFixity_FIXED = 1
        Public Const ConnectionFixity_FREE = 2
        Public Const ConnectionFixity_User = 3
        Public FEMConnectStart As New MOD_WallPerimeters.FEM3D_WallConnection
        Public FEMConnectEND As New MOD_WallPerimeters.FEM3D_WallConnection

        ''' <summary>
        ''' Element list of this segment, separate from the perimeter's own SEGS of WallSegment
        ''' objects.
        ''' </summary>
        Public SEGS As New List(Of WallElement3D)
        Public MyAreaLoads As New List(Of WallAreaLoad3D)
        Public Cuts As New List(Of SectionForExtraction)
        Public FEM_MODEL_APPROACH As Integer = FEM_MODEL_APPROACH_CONTINUOUS_PLATE
        Public Const FEM_MODEL_APPROACH_CONTINUOUS_PLATE As Integer = 0
        Public Const FEM_MODEL_APPROACH_INDIVIDUAL_ELEMENTS_LAGGING As Integer = 1
        Public IgnoreLagging As Boolean = False

        ''' <summary>
        ''' Holds segment XML that arrived before a linked WallSegmentDx could be found;
        ''' UpdateSegmentFromCachedString applies it, and ResetCashedSaveString discards it.
        ''' </summary>
        Private cachedSaveString As String

        Public Sub New(segmentTag As String)
            Name = "New wall segment"
            Tag = segmentTag
        End Sub

        ''' <summary>
        ''' Both endpoint node numbers come from the N1 field of their point infos, StartPT for this
        ''' one and EndPT for N2.
        ''' </summary>
        Public Function N1() As Integer
            Return StartPT.N1
        End Function

        Public Function N2() As Integer
            Return EndPT.N1
        End Function

        Public Function IsVar1() As Boolean
            Return StartPT.IsVAR
        End Function

        Public Function IsVar2() As Boolean
            Return EndPT.IsVAR
        End Function

        ''' <summary>
        ''' Tag is the only link to the project's WallSegmentDx, so changing Tag detaches the
        ''' segment from its data; the Items field is not used for this lookup.
        ''' </summary>
        Public Function GetSegmentDx(ByRef P3 As Project3D_Deep) As WallSegmentDx
            Return P3.GetSegmentDxByTag(Tag)
        End Function

        ''' <summary>
        ''' Returns an empty list rather than Nothing when no linked segment exists.
        ''' </summary>
        Public Function GetItemList(ByRef P3 As Project3D_Deep) As List(Of WallItemDx)

            Dim ser = GetSegmentDx(P3)
            If Not ser Is Nothing Then
                Return ser.GetItemList()
            Else
                Return New List(Of WallItemDx)
            End If

        End Function


        ''' <summary>
        ''' Returns Nothing when unlinked; ToString then writes empty content between its markers.
        ''' </summary>
        Public Function GetSegmentDxAsXMLstring(ByRef P3 As Project3D_Deep) As String

            Dim ser = GetSegmentDx(P3)

            If Not ser Is Nothing Then
                Return Utilities.XML.ExportToSingleLineXmlString(ser)
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Returns True only when a linked segment exists and the string parses. If there is no
        ''' link, the string is cached and False is returned. If the string doesn't parse, False is
        ''' returned and the cache is left unchanged.
        ''' </summary>
        Public Function UpdateSegmentDxFromXMLstring(savedString As String, OptKeepBraceLines As Boolean, ByRef P3 As Project3D_Deep) As Boolean

            Dim mySer As WallSegmentDx = GetSegmentDx(P3)

            If Not mySer Is Nothing Then

                Dim mySerOther As WallSegmentDx = DeepExLink.Utilities.XML.ImportFromXMLString(Of WallSegmentDx)(savedString)

                If Not mySerOther Is Nothing Then
                    mySer.UpdatePropertiesFrom(mySerOther, True, False, OptKeepBraceLines)
                    Return True
                End If

            Else
                'WE ARE SAVING THE STRUIN TO UPDATE THE SEG AT THE FIRST CONNECTION
                cachedSaveString = savedString
            End If

            Return False

        End Function

        ''' <summary>
        ''' Applies the cached XML to the given segment. The cache is cleared only after a
        ''' successful parse, so a failed parse leaves it in place for another attempt; with nothing
        ''' cached, returns False.
        ''' </summary>
        Public Function UpdateSegmentFromCachedString(seg As WallSegmentDx, OptKeepBraceLines As Boolean) As Boolean
            If String.IsNullOrEmpty(cachedSaveString) Then Return False
            Dim mySerOther As WallSegmentDx = DeepExLink.Utilities.XML.ImportFromXMLString(Of WallSegmentDx)(cachedSaveString)

            If Not mySerOther Is Nothing Then
                seg.UpdatePropertiesFrom(mySerOther, True, False, OptKeepBraceLines)
                cachedSaveString = Nothing
                Return True
            End If

            Return False
        End Function

        Public Sub ResetCashedSaveString()
            cachedSaveString = Nothing
        End Sub

        ''' <summary>
        ''' Serializes only the linked segment's item list, not the whole segment; returns Nothing
        ''' when unlinked.
        ''' </summary>
        Public Function GetSegmentItemListAsXMLstring(ByRef P3 As Project3D_Deep) As String

            Dim ser = GetSegmentDx(P3)

            If Not ser Is Nothing Then

                Dim lst As List(Of WallItemDx) = ser.GetItemList()

                Return Utilities.XML.ExportToSingleLineXmlString(lst)
            End If

            Return Nothing

        End Function

        Public Function ConnectionStartFixityType() As Integer
            Return FEMConnectStart.TYPE
        End Function

        Public Function ConnectionEndFixityType() As Integer
            Return FEMConnectEND.TYPE
        End Function

        ''' <summary>
        ''' Goes through IsActive, which asks StageManager, not a local array.
        ''' </summary>
        Public Function GetActiveState(ByRef MyN As Integer) As Boolean
            Return IsActive(MyN)
        End Function

        ''' <summary>
        ''' Returns the lowest stage from 0 to nMAX that is active, or -1 if none is.
        ''' </summary>
        Public Function GetFirstActiveStage(ByRef nMAX As Integer) As Integer

            For i = 0 To nMAX
                If GetActiveState(i) = True Then Return i
            Next

            Return -1

        End Function

        ''' <summary>
        ''' Returns the first inactive stage after activation begins. With states F,T,T,F and
        ''' nMAX=3, the first active stage is 1 and the result is 3. Returns -1 if the segment is
        ''' never active or stays active through nMAX.
        ''' </summary>
        Public Function GetFirstDeactivatedStage(ByRef nMAX As Integer) As Integer

            ' This local shadows the N1 method inside this function.
            Dim N1 As Integer = GetFirstActiveStage(nMAX)
            If N1 < 0 Then Return -1

            For i = N1 To nMAX
                If GetActiveState(i) = False Then Return i
            Next

            Return -1

        End Function

        Public Function IsActive(ByRef MyN As Integer) As Boolean
            Return StageManager.IsActive(MyN)
        End Function

        ''' <summary>
        ''' Builds a versioned text record: each block is written only when MyVER reaches its
        ''' threshold. A reader must follow this exact order, because the arch line for 19.07 comes
        ''' before the 17.17 WALLSEGDX block.
        ''' </summary>
        Public Function ToString(DIVS As String, ByRef MyVER As Double, ByRef P3 As Project3D_Deep) As String

            ' Starts as Nothing, which VB concatenation treats as an empty string.
            Dim str As String

            str &= Name & DIVS
            str &= CStr(L1) & DIVS & CStr(L2) & DIVS
            str &= CStr(N1()) & DIVS & CStr(N2()) & DIVS & CStr(ToeType) & vbCrLf

            If MyVER >= 11.004 Then
                str &= UseCustomDS & DIVS & WallIndex & DIVS & DSindex & vbCrLf
            End If

            If MyVER >= 17.08 Then
                str &= Tag & vbCrLf
            End If


            If MyVER >= 17.11 Then

                ' Writes the last index, not the count, so a segment with no bracing lines writes
                ' -1.
                Dim ni As Integer = BracingLines.Count - 1
                str &= ni & vbCrLf

                If ni >= 0 Then
                    For I = 0 To ni
                        str &= BracingLines(I).ToString(DIVS, MyVER)
                    Next
                End If

            End If

            If MyVER >= 19.07 Then
                str &= ArchMode & DIVS & ConsiderArchOnStart & DIVS & ArchPercentAtCenter & DIVS & ArchPercentAtCorner & DIVS & ArchUser_aByH & DIVS & ConsiderArchOnEnd & vbCrLf
            End If

            If MyVER >= 17.17 Then
                str &= "#WALLSEGDX" & vbCrLf
                str &= GetSegmentDxAsXMLstring(P3)
                str &= "#ENDWALLSEGDX" & vbCrLf
            End If

            Return str

        End Function

    End Class

End Module
End Namespace
