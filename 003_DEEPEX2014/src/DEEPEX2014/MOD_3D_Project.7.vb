' Keeps 3D results and stage properties in XML, finds wall items by tag, and edits the project's
' 3D members. The XML element names written by WriteXMLresults3D are the same names that
' ReadXMLresults3D matches. Tag lookups visit every wall perimeter and then each of its segments
' in order. Level-based naming and activation match struts, walers and anchors to a level
' elevation within a fixed tolerance of 0.5. All of these methods share the instance lists
' WallPerimeters, WaleSegments, Struts3D, Anchors3D and NODES.
Option Explicit On
Imports ComputationCore
Imports System.Math
Imports System.Xml
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Deep





        Public Shared Sub ReadXMLlistFEMstageProperties(ByRef wn As XmlNodeList, ByRef L As List(Of FEM3D_Stage_properties))
            ' The list is cleared first, so reading replaces its contents. Only children named
            ' FEM3DstageProperties become entries, and any other child is ignored.
            L.Clear()
            For Each node As XmlNode In wn
                Select Case node.LocalName
                    Case "FEM3DstageProperties"
                        Dim a As New FEM3D_Stage_properties
                        a.ReadXML(node.ChildNodes)
                        L.Add(a)
                End Select

            Next

        End Sub

        Public Sub WriteXMLresults3D(ByRef wn As Xml.XmlWriter, ByRef ID As String, _
                                     Optional ByRef GENNAME As String = "Results3D")

            ' Each child element name written here has a matching case in ReadXMLresults3D.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Frame3DisCalculated", Frame3DisCalculated)
            wn.WriteElementString("FmaxSupports", FmaxSupports)

            ' Waler and steel connection results are written only for a calculated frame, so the
            ' reader must cope with these elements being absent.
            If Frame3DisCalculated = True Then
                WaleSegment.WriteXMLresultsList(wn, WaleSegments, "WalerResultsList")
                SteelConnectionInstance.WriteXMLresultList(wn, SteelConnections, "SteelConnectionResults")
            End If
            LineResults3d.WriteXMLlist(wn, LineDisplacementResults, "List", "LineDisplacementResults")
            MaxUtilityDamageResults.WriteToXML(wn, "Max", "MaxUtilityDamageResults")

            wn.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Nothing is reset before reading. A value whose element is missing keeps its current
        ''' contents, and elements can come in any order because they are matched by name.
        ''' </summary>
        Public Sub ReadXMLresults3D(ByRef wn As XmlNodeList)


            For Each node As XmlNode In wn
                Select Case node.LocalName
                    Case "Frame3DisCalculated"
                        Frame3DisCalculated = (node.InnerText)
                    Case "FmaxSupports"
                        FmaxSupports = node.InnerText
                    Case "WalerResultsList"
                        WaleSegment.ReadXMLresultsList(node.ChildNodes, WaleSegments)

                    Case "SteelConnectionResults"
                        SteelConnectionInstance.ReadXMLresultList(node.ChildNodes, SteelConnections)
                    Case "LineDisplacementResults"
                        LineResults3d.ReadXMLlist(node.ChildNodes, LineDisplacementResults)
                    Case "MaxUtilityDamageResults"
                        MaxUtilityDamageResults.ReadXML(node.ChildNodes)

                End Select

            Next

        End Sub

        Public Function GetWallItemsByTag(ByVal tag As String) As List(Of DeepExLink.WallItemDx)
            Dim SelItems As New List(Of DeepExLink.WallItemDx)

            ' Every perimeter and segment pair is searched, so a tag found in several segments
            ' gives several items, in perimeter order and then segment order.
            For i = 0 To WallPerimeters.Count - 1
                For j = 0 To WallPerimeters(i).SEGS.Count - 1
                    Dim item = GetWallItemDXByTag(tag, WallPerimeters, i, j, Me)
                    If item IsNot Nothing Then SelItems.Add(item)
                Next

            Next

            Return SelItems
        End Function
        ''' <summary>
        ''' Works like the single-argument overload, but for each hit it also appends to L the
        ''' perimeter index, the segment index and the item's position in that segment's ItemList. L
        ''' is not cleared first.
        ''' </summary>
        Public Function GetWallItemsByTag(ByVal tag As String, ByRef L As List(Of PairItemSelection)) As List(Of DeepExLink.WallItemDx)
            Dim SelItems As New List(Of DeepExLink.WallItemDx)

            For i = 0 To WallPerimeters.Count - 1
                For j = 0 To WallPerimeters(i).SEGS.Count - 1
                    Dim item = GetWallItemDXByTag(tag, WallPerimeters, i, j, Me)
                    If item IsNot Nothing Then
                        Dim CurselectPair As New PairItemSelection
                        CurselectPair.Index1 = i
                        CurselectPair.Index2 = j
                        '-----To find Index 3
                        Dim SelSegDx = GetSegmentDxByTag(WallPerimeters(i).SEGS(j).Tag)
                        ' The first ItemList entry with the same tag sets Index3. If no entry
                        ' matches, Index3 keeps the default that PairItemSelection gives it.
                        For k = 0 To SelSegDx.ItemList.Count - 1
                            If SelSegDx.ItemList(k).Tag = tag Then
                                CurselectPair.Index3 = k
                                Exit For
                            End If
                        Next

                        L.Add(CurselectPair)
                        SelItems.Add(item)
                    End If
                Next

            Next

            Return SelItems
        End Function
        Public Function GetWallItemByTag(ByVal tag As String, ByRef iWP As Integer, ByRef iSEG As Integer) As DeepExLink.WallItemDx

            ' Searches only the perimeter and segment given by iWP and iSEG.
            Return GetWallItemDXByTag(tag, WallPerimeters, iWP, iSEG, Me)

        End Function

        Public Sub SetNextSlab3DTag(ByRef S3 As Slab3D, ByRef NextTag As Integer)
            ' For example, NextTag 7 gives the tag "SLAB3DD_7" and leaves NextTag at 8, so a
            ' caller can pass the same counter for each new slab.
            S3.Tag = "SLAB3DD_" & NextTag
            NextTag += 1
        End Sub


        ''' <summary>
        ''' After the design section at DSindx is removed, every perimeter or segment index at or
        ''' above DSindx moves down by one, and the result is clamped at zero. For example, with
        ''' DSindx 2, index 3 becomes 2 and index 2 becomes 1. With DSindx 0, index 0 would become
        ''' -1 and is clamped back to 0.
        ''' </summary>
        Public Shared Sub DeleteDesignSection(ByRef DSindx As Integer, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            Try
                If WP.Count > 0 Then
                    For i = 0 To WP.Count - 1
                        If WP(i).DS_Index >= DSindx Then
                            WP(i).DS_Index -= 1
                            WP(i).DS_Index = Math.Max(WP(i).DS_Index, 0)
                        End If
                        For Each s In WP(i).SEGS
                            If s.DSindex >= DSindx Then
                                s.DSindex -= 1
                                s.DSindex = Math.Max(s.DSindex, 0)
                            End If
                        Next

                    Next
                End If
            Catch ex As Exception
            End Try
            ' The slab step has its own Try, so it still runs if the perimeter pass throws.
            ' Exceptions from either step are dropped without notice.
            Try
                Slab3D.RemoveOrMatchDSitemsForDeletedDS(DSindx, P3.Slabs3D, P3.DesignSections)
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Levels are lettered by their position in D3, so index 0 is A and index 1 is B. The
        ''' counter restarts for each level. Walers within 0.5 of a level get names such as "A_1"
        ''' and "A_2". Struts get names with no underscore, such as "A1", using the elevation from
        ''' ReturnMyElevation.
        ''' </summary>
        Public Sub RenameWalersAndSupportsForLevels(ByRef D3() As Double, ByRef S3 As List(Of Strut3DD), ByRef W3 As List(Of WaleSegment))
            If D3 Is Nothing Then Exit Sub
            For i = 0 To D3.GetUpperBound(0)

                Dim a = ChrW(65 + i).ToString.ToUpper & "_"
                Dim n As Integer = 0
                ' An item that lies within tolerance of two levels keeps the name from the later
                ' level, because the later pass overwrites the earlier one.
                For Each w3item In W3
                    If VAL_IsWithinTolerance(w3item.Z, D3(i), 0.5) Then
                        n += 1
                        w3item.Name = a & n
                    End If
                Next
            Next
            For i = 0 To D3.GetUpperBound(0)

                Dim a = ChrW(65 + i).ToString.ToUpper
                Dim n As Integer = 0
                For Each s3item In S3
                    Dim EL = s3item.ReturnMyElevation(Me.NODES, W3, S3)
                    If VAL_IsWithinTolerance(EL, D3(i), 0.5) Then
                        n += 1
                        s3item.Name = a & n
                    End If
                Next
            Next
        End Sub
        ''' <summary>
        ''' Uses the current stage as the source stage. The level elevation comes from D3_Levels, or
        ''' from Return_3D_LowestLevel when no current level is set (a negative index). The matching
        ''' tolerance is fixed at 0.5.
        ''' </summary>
        Public Sub ActivateDeactivateCurrentLevel(ByRef IsActive As Boolean, ByVal MyNtoChange As Integer, Optional ByVal ConsiderIsActive As Boolean = True)
            If D3_Levels Is Nothing Then Exit Sub
            Dim EL As Double = 0.0#
            Dim myN As Integer = StageNumber
            If myN < 0 Then Exit Sub

            If D3_CurrentLevel < 0 Then
                EL = Return_3D_LowestLevel(myN, WaleSegments, D3_CurrentLevel, Me)
            Else
                EL = D3_Levels(D3_CurrentLevel)
            End If
            ActivateDeactivateCurrentLevel(IsActive, myN, MyNtoChange, EL, 0.5, ConsiderIsActive)
        End Sub
        ''' <summary>
        ''' Sets the flag for stage MyNtochange on each strut, waler and anchor whose elevation is
        ''' within TOL of EL. A waler's elevation is its Z, an anchor's is the Z of X_START, and a
        ''' strut's comes from ReturnMyElevation. With ConsiderIsActive, only members already active
        ''' in stage MyN are changed.
        ''' </summary>
        Public Sub ActivateDeactivateCurrentLevel(ByRef IsActive As Boolean, ByRef MyN As Integer, ByRef MyNtochange As Integer, _
                                                  ByRef EL As Double, ByRef TOL As Double, Optional ByVal ConsiderIsActive As Boolean = True)
            If MyNtochange < 0 Then Exit Sub

            If ConsiderIsActive = True Then
                For Each strutItem In Struts3D
                    If strutItem.IsActive(MyN) Then
                        Dim ES3Del = strutItem.ReturnMyElevation(Me.NODES, WaleSegments, Struts3D)

                        If VAL_IsWithinTolerance(ES3Del, EL, TOL) Then
                            ' If the flag array is too short, it is grown first. For example, an
                            ' upper bound of 3 with MyNtochange 5 resizes the array to 6 elements.
                            ' Index 4 is then False, and index 5 receives IsActive.
                            Dim bef3d = strutItem.IsActive.GetUpperBound(0)
                            If MyNtochange > bef3d Then
                                ReDim Preserve strutItem.IsActive(MyNtochange)
                            End If
                            strutItem.IsActive(MyNtochange) = IsActive
                        End If
                    End If
                Next
                For Each Wale3D In WaleSegments
                    If Wale3D.IsActive(MyN) Then
                        If VAL_IsWithinTolerance(Wale3D.Z, EL, TOL) Then
                            Dim bef3d = Wale3D.IsActive.GetUpperBound(0)
                            If MyNtochange > bef3d Then
                                ReDim Preserve Wale3D.IsActive(MyNtochange)
                            End If
                            Wale3D.IsActive(MyNtochange) = IsActive
                        End If
                    End If
                Next

                For Each ANC3D In Anchors3D
                    If ANC3D.IsActive(MyN) Then
                        If VAL_IsWithinTolerance(ANC3D.X_START.Z, EL, TOL) Then
                            Dim bef3d = ANC3D.IsActive.GetUpperBound(0)
                            If MyNtochange > bef3d Then
                                ReDim Preserve ANC3D.IsActive(MyNtochange)
                            End If
                            ANC3D.IsActive(MyNtochange) = IsActive
                        End If
                    End If
                Next
            Else
                ' Here every member at the elevation is changed, whatever its state in stage MyN.
                ' This lets members that are currently inactive be switched on as well.
                For Each strutItem In Struts3D
                    Dim ES3Del = strutItem.ReturnMyElevation(Me.NODES, WaleSegments, Struts3D)

                    If VAL_IsWithinTolerance(ES3Del, EL, TOL) Then
                        Dim bef3d = strutItem.IsActive.GetUpperBound(0)
                        If MyNtochange > bef3d Then
                            ReDim Preserve strutItem.IsActive(MyNtochange)
                        End If
                        strutItem.IsActive(MyNtochange) = IsActive
                    End If

                Next
                For Each Wale3D In WaleSegments

                    If VAL_IsWithinTolerance(Wale3D.Z, EL, TOL) Then
                        Dim bef3d = Wale3D.IsActive.GetUpperBound(0)
                        If MyNtochange > bef3d Then
                            ReDim Preserve Wale3D.IsActive(MyNtochange)
                        End If
                        Wale3D.IsActive(MyNtochange) = IsActive
                    End If

                Next

                For Each ANC3D In Anchors3D

                    If VAL_IsWithinTolerance(ANC3D.X_START.Z, EL, TOL) Then
                        Dim bef3d = ANC3D.IsActive.GetUpperBound(0)
                        If MyNtochange > bef3d Then
                            ReDim Preserve ANC3D.IsActive(MyNtochange)
                        End If
                        ANC3D.IsActive(MyNtochange) = IsActive
                    End If

                Next

            End If


        End Sub


    End Class
End Module
End Namespace
