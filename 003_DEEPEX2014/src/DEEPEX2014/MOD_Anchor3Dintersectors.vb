' Finds which 3D anchors may clash by modelling each one as a cone along its start-to-end line and
' testing pairs of cones. SetInterectionLists must run first: it rebuilds each anchor's list of
' intersected tags. The count and the report then read those lists without recomputing them. The
' report turns the lists into a two-row string table of anchor names.
Namespace DEEPEX2014
Public Module MOD_Anchor3Dintersectors

	Public Class Anchor3Dintesector
		Friend Shared Function AnchorsInteresect(ByRef a1 As Anchor3D, ByRef a2 As Anchor3D,
												 ByRef P3 As Project3D_Deep) As Boolean
			Dim res As Boolean

			Dim l1 As List(Of NODE) = a1.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)
			Dim l2 As List(Of NODE) = a2.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)


			Dim p1 As New DeepExLink.Vertex(l1.Item(0).X, l1.Item(0).Y, l1.Item(0).Z)
			Dim idx As Integer = l1.Count - 1
			Dim p2 As New DeepExLink.Vertex(l1.Item(idx).X, l1.Item(idx).Y, l1.Item(idx).Z)
			' Cone radius is a percentage of the anchor's length plus half the fixed diameter
			' converted to model units, e.g. length 20 with tolerance 5 gives 1.0 plus half the
			' converted Dfix.
			Dim Dist1 As Double = Mod_Math.Node_Distance(p1, p2) * a1.InstallTolerance / 100 + 0.5 * P3.Tiebacks(a1.TB_Index).Dfix * P3.GeneralInfo.ConvDX

			Dim pt3 As New DeepExLink.Vertex(l2.Item(0).X, l2.Item(0).Y, l2.Item(0).Z)
			idx = l2.Count - 1
			Dim p4 As New DeepExLink.Vertex(l2.Item(idx).X, l2.Item(idx).Y, l2.Item(idx).Z)
			Dim Dist2 As Double = Mod_Math.Node_Distance(pt3, p4) * a2.InstallTolerance / 100 + 0.5 * P3.Tiebacks(a2.TB_Index).Dfix * P3.GeneralInfo.ConvDX

			' A failing intersection test counts as no intersection.
			Try
				res = DeepEx2.TiebackIntersectionTest.ConesIntersect(p1, p2, Dist1, pt3, p4, Dist2)
			Catch ex As Exception
				res = False
			End Try

			Return res
		End Function

		Friend Shared Function SetInterectionLists(ByRef P3 As Project3D_Deep) As Integer
			Dim NumInt As Integer = 0
			If P3.Anchors3D.Count = 0 Then Return NumInt
			For Each a As Anchor3D In P3.Anchors3D
				' The lists are recreated so that results from an earlier run are dropped.
				a.IntersectedAnchorTAGS = New List(Of String)
			Next
			For j1 As Integer = 0 To P3.Anchors3D.Count - 1 Step 1
				For j2 As Integer = 0 To P3.Anchors3D.Count - 1 Step 1
					If j1 = j2 Then Continue For
					' Every ordered pair is tested, so a pair is checked once from each side and
					' each anchor records its own hits; the Contains check keeps a tag from being
					' added twice.
					If P3.Anchors3D(j1).IntersectedAnchorTAGS.Contains(P3.Anchors3D(j2).Tag) = False Then
						If AnchorsInteresect(P3.Anchors3D(j1), P3.Anchors3D(j2), P3) = True Then

							P3.Anchors3D(j1).IntersectedAnchorTAGS.Add(P3.Anchors3D(j2).Tag)
						End If
					End If
				Next
			Next
			' The result is the number of anchors with at least one hit, not the number of pairs.
			NumInt = 0
			For Each a As Anchor3D In P3.Anchors3D
				If a.IntersectedAnchorTAGS.Count > 0 Then NumInt = NumInt + 1
			Next
			Return NumInt
		End Function

		Friend Shared Function NumberOfIntersectingAnchors(ByRef P3 As Project3D_Deep) As Integer
			Dim NumInt As Integer = 0
			' Needs the lists built by SetInterectionLists.
			For Each a As Anchor3D In P3.Anchors3D
				If a.IntersectedAnchorTAGS.Count > 0 Then NumInt = NumInt + 1
			Next
			Return NumInt
		End Function

		Friend Shared Function GeneratenTableReport(ByRef P3 As Project3D_Deep) As String(,)
			Dim NumInt As Integer = 0
			' Calc dim of string array
			For Each a As Anchor3D In P3.Anchors3D
				If a.IntersectedAnchorTAGS.Count > 0 Then NumInt = NumInt + 1
			Next
			' Column 0 holds the headers and each intersecting anchor gets one column after it:
			' three such anchors give Res(1, 3), which has four columns.
			Dim Res(1, NumInt) As String
			Res(0, 0) = "Anchor Name"
			Res(1, 0) = "Intersected anchors"
			Dim idx As Integer = 0
			For Each a As Anchor3D In P3.Anchors3D
				If a.IntersectedAnchorTAGS.Count > 0 Then
					idx = idx + 1
					Res(0, idx) = a.Name
					Dim s As String = ""
					For Each ss As String In a.IntersectedAnchorTAGS
						Dim id As Integer = Anchor3D.ReturnIndexFromTag(P3.Anchors3D, ss)
						' Tags that no longer match an anchor are skipped.
						If Not id < 0 Then
							s = s & P3.Anchors3D(id).Name & ", "
						End If
					Next
					If s.EndsWith(", ") = True Then
						s = s.Substring(0, s.Length - 2)
					End If
					' A single space stands in when no tag resolved to a name.
					If s = "" Then s = " "
					Res(1, idx) = s

				End If
			Next

			Return Res


		End Function
	End Class

End Module
End Namespace
