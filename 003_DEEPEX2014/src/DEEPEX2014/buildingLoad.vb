' Turns a building's footings or base slab into loads on a 2D soil finite-element mesh, with plan
' X on the mesh x axis and elevation on the mesh y axis. AddinMesh puts a horizontal segment into
' the mesh where each footing or the slab bears. During staged analysis, recordStage checks
' whether the load is active, and activateLoad turns footing forces or slab pressure into a line
' pressure. activateLoadFooting then finds the triangle edges lying on that line and writes
' Traction records to the output. SoilElementsFoundation is filled on the first activateLoad call
' and reused afterwards.
Imports DeepEx2

Namespace DEEPEX2014

	Class buildingLoad
		Public PointLoad As Boolean = False
		Public Onwall As Boolean = False
		Public ymin As Double
		Public ymax As Double
		''' <summary>
		''' Must be True for recordStage to apply any load.
		''' </summary>
		Public active As Boolean = False
		Public meshDensitySoil As Double
		Public build As Building
		''' <summary>
		''' Load factors indexed by stage number; activateLoad reads MyLF(stg), so the list needs an
		''' entry for every stage that gets loaded.
		''' </summary>
		Public MyLF As New List(Of Double)
		''' <summary>
		''' Indices into the triangle list passed to LocateElements.
		''' </summary>
		Public SoilElementsFoundation As New List(Of Integer)

		''' <summary>
		''' The strip is centred on Y0 with total width Ywidth: Y0 = 10 and Ywidth = 4 give 8 to 12.
		''' Only footings whose y lies in it, bounds included, are meshed and loaded.
		''' </summary>
		Sub New(ByRef b As Building, ByRef ymin As Double, ByRef ymax As Double, ByRef LF As List(Of Double))
			Me.build = b
			Me.ymin = b.Y0 - b.Ywidth / 2
			Me.ymax = b.Y0 + b.Ywidth / 2
			Me.MyLF.AddRange(LF)
		End Sub
		''' <summary>
		''' The slab is meshed as one segment across its full X range at level Z(0). Footings are
		''' meshed only if their y is inside the strip, each as a segment of width Bx centred on x
		''' at its z(0).
		''' </summary>
		Sub AddinMesh(ByRef mesh As MeshGMSH, ByRef meshdensitysOIL As Double, ByRef stagesurfaces As List(Of FEsurfaces))

			If build.UseBaseSlab Then
				Dim xi As Double
				Dim xf As Double

				Dim zi As Double
				xi = Array_FindMin(build.BaseArea.X)
				xf = Array_FindMax(build.BaseArea.X)

				zi = build.BaseArea.Z(0)
				Dim i0 As Integer = mesh.CheckIfExistingElseNewPoint(xi, zi, meshdensitysOIL, True)
				Dim if0 As Integer = mesh.CheckIfExistingElseNewPoint(xf, zi, meshdensitysOIL, True)

				mesh.addsegment(New MeshSegment(mesh.points(i0), mesh.points(if0)))

			Else
				For i As Integer = 0 To build.Foot.GetUpperBound(0)
					For j As Integer = 0 To build.Foot.GetUpperBound(1)
						If build.Foot(i, j).y <= ymax And build.Foot(i, j).y >= ymin Then
							Dim xi As Object = build.Foot(i, j).x - build.Foot(i, j).Bx / 2
							Dim xf As Object = build.Foot(i, j).x + build.Foot(i, j).Bx / 2

							Dim zi As Object = build.Foot(i, j).z(0)
							Dim i0 As Integer = mesh.CheckIfExistingElseNewPoint(xi, build.Foot(i, j).z(0), meshdensitysOIL, True)
							Dim if0 As Integer = mesh.CheckIfExistingElseNewPoint(xf, build.Foot(i, j).z(0), meshdensitysOIL, True)

							mesh.addsegment(New MeshSegment(mesh.points(i0), mesh.points(if0)))
						End If
					Next
				Next
			End If

		End Sub
		Sub addMeshField(ByRef mesh As MeshGMSH, lsoil As Double)

		End Sub
		''' <summary>
		''' Finds the triangles with a node at the foundation level whose x lies within the
		''' foundation's X range. For footings, the range spans all footings, with no y filtering.
		''' </summary>
		Sub LocateElements(ByRef trianglelist As List(Of FEquadTriangle))
			SoilElementsFoundation.Clear()
			Dim xmax As Double = -1.0E+08
			Dim xmin As Double = 1.0E+08
			If build.UseBaseSlab = False Then

				For i As Integer = 0 To build.Foot.GetUpperBound(0)
					For j As Integer = 0 To build.Foot.GetUpperBound(1)
						xmax = Math.Max(xmax, build.Foot(i, j).x + build.Foot(i, j).Bx / 2)
						xmin = Math.Min(xmin, build.Foot(i, j).x - build.Foot(i, j).Bx / 2)
					Next
				Next
				Dim z As Double = build.GradeEL - build.Hb - build.FootT 'assume base is rigid niw timozenko beam
				For j As Integer = 0 To trianglelist.Count - 1
					' Levels are compared exactly. The first node found at level z decides, so a
					' triangle whose N1 is at z but outside the range is not tested again through
					' N2 or N3.
					If trianglelist(j).N1.y = z Then
						If trianglelist(j).N1.x <= xmax And trianglelist(j).N1.x >= xmin Then SoilElementsFoundation.Add(j)
					ElseIf trianglelist(j).N2.y = z Then
						If trianglelist(j).N2.x <= xmax And trianglelist(j).N2.x >= xmin Then SoilElementsFoundation.Add(j)
					ElseIf trianglelist(j).N3.y = z Then
						If trianglelist(j).N3.x <= xmax And trianglelist(j).N3.x >= xmin Then SoilElementsFoundation.Add(j)
					End If
				Next
			Else
				xmin = Array_FindMin(build.BaseArea.X)
				xmax = Array_FindMax(build.BaseArea.X)
				Dim z As Double = build.BaseArea.Z(0)
				For j As Integer = 0 To trianglelist.Count - 1
					If trianglelist(j).N1.y = z Then
						If trianglelist(j).N1.x <= xmax And trianglelist(j).N1.x >= xmin Then SoilElementsFoundation.Add(j)
					ElseIf trianglelist(j).N2.y = z Then
						If trianglelist(j).N2.x <= xmax And trianglelist(j).N2.x >= xmin Then SoilElementsFoundation.Add(j)
					ElseIf trianglelist(j).N3.y = z Then
						If trianglelist(j).N3.x <= xmax And trianglelist(j).N3.x >= xmin Then SoilElementsFoundation.Add(j)
					End If
				Next

			End If
		End Sub
		Sub recordStage(factor, ByRef trianglelist, outputFile, stg)
			' Stages past the end of IsActive are skipped instead of raising an index error.
			If stg > Me.build.IsActive.GetUpperBound(0) Then Exit Sub
			If active And Me.build.IsActive(stg) Then
				activateLoad(factor, trianglelist, outputFile, stg)
			End If
		End Sub
		Sub activateLoad(factor, ByRef trianglelist, outputFile, stg)
			' Runs only while the list is empty, so after the first call the located elements are
			' kept.
			If Me.SoilElementsFoundation.Count = 0 Then Me.LocateElements(trianglelist)

			If build.UseBaseSlab = False Then

				For i As Integer = 0 To build.Foot.GetUpperBound(0)
					For j As Integer = 0 To build.Foot.GetUpperBound(1)
						If build.Foot(i, j).y <= ymax And build.Foot(i, j).y >= ymin Then
							Dim xi As Object = build.Foot(i, j).x - build.Foot(i, j).Bx / 2
							Dim xf As Object = build.Foot(i, j).x + build.Foot(i, j).Bx / 2

							Dim zi As Object = build.Foot(i, j).z(stg)
							' w reduces to 1 / (Bx * strip width), spreading the footing force
							' over its width and the strip. For example, P = 100, LF = 1.5, Bx = 2
							' and a strip 5 wide give w = 0.1 and a pressure of 15.
							Dim w As Double = 1.0 / build.Foot(i, j).Bx / build.Foot(i, j).By * (build.Foot(i, j).By / (ymax - ymin))
							Me.activateLoadFooting(factor, trianglelist, outputFile, stg, xi, xf, zi, zi, build.Foot(i, j).P(stg) * Me.MyLF(stg) * w)
						End If
					Next j
				Next i
			Else
				Dim xi As Double
				Dim xf As Double

				Dim zi As Double = 0
				xi = Array_FindMin(build.BaseArea.X)
				xf = Array_FindMax(build.BaseArea.X)

				zi = build.BaseArea.Z(0)
				' The slab load uses qZ times the stage load factor and always sits at level Z(0).
				Me.activateLoadFooting(factor, trianglelist, outputFile, stg, xi, xf, zi, zi, build.BaseArea.qZ(stg) * Me.MyLF(stg))
			End If
		End Sub
		''' <summary>
		''' Scans every edge of every triangle and loads the edges that lie on the segment from (xi,
		''' yi) to (xf, yf) and fall within its extent. The pressure qz is scaled by factor and
		''' written as the negated second component at both edge nodes; the first component is zero.
		''' </summary>
		Sub activateLoadFooting(factor, ByRef trianglelist, outputFile, stg, xi, xf, yi, yf, qz)


			' Edge i runs from node i to node upperNode(i): 0 to 2, 1 to 0, and 2 to 1.
			Dim upperNode = {2, 0, 1}
			Dim x1, x2 As Double
			Dim y1, y2 As Double
			Dim slopeL, intersetionL As Double
			Dim w1, w2 As Double
			Dim segLength As Double = Math.Sqrt((xf - xi) ^ 2 + (yf - yi) ^ 2)
			Dim w1x, w2x, w1y, w2y As Double
			Dim slope As Double = (yf - yi) / (xf - xi)
			Dim intersetion As Double = yi - (yf - yi) / (xf - xi) * xi
			Dim addsegList As New List(Of MeshSegment)
			For n As Integer = 0 To trianglelist.Count - 1
				For i As Integer = 0 To 2
					x1 = trianglelist(n).getNode(i).X
					' Here x1 and x2 hold the X coordinates of the edge's two nodes, while y1 and
					' y2 hold their Y coordinates.
					x2 = trianglelist(n).getNode(upperNode(i)).X
					y1 = trianglelist(n).getNode(i).Y
					y2 = trianglelist(n).getNode(upperNode(i)).Y
					' A vertical edge divides by zero and gives an infinite or NaN slope, which
					' fails the collinearity test below.
					slopeL = (y2 - y1) / (x2 - x1)
					intersetionL = y1 - (y2 - y1) / (x2 - x1) * x1
					If Math.Abs(slopeL - slope) <= 0.00001 And Math.Abs(intersetionL - intersetion) <= 0.00001 Then
						Dim xmin0 = Math.Min(x1, x2)
						' Both ends of the edge must fall within the segment's x and y ranges,
						' with a tolerance of 1e-5.
						If xmin0 - Math.Min(xi, xf) >= -0.00001 And Math.Max(x1, x2) - Math.Max(xi, xf) <= 0.00001 Then
							Dim ymin0 = Math.Min(y1, y2)
							If ymin0 - Math.Min(yi, yf) >= -0.00001 And Math.Max(y1, y2) - Math.Max(yi, yf) <= 0.00001 Then
								' An edge shared by two triangles is matched from both sides. Only
								' the first triangle in list order gets the traction.
								If checkreoccurance(x1, y1, x2, y2, addsegList) Then
									w1 = Math.Sqrt((x1 - xi) ^ 2 + (y1 - yi) ^ 2)
									w2 = Math.Sqrt((x2 - xi) ^ 2 + (y2 - yi) ^ 2)
									w1x = factor * qz
									w2x = factor * qz
									w1y = factor * 0
									w2y = factor * 0

									' The slot that holds the pair of values moves with the edge
									' index, so the values line up with the edge being loaded. For
									' edges 1 and 2 the node order is swapped.
									If i = 0 Then
										outputFile.WriteLine("Traction " & n + 1 & " 0 0 " & w1y & " " & w2y & " 0 0  0 0 " & -w1x & " " & -w2x & " 0 0 ")
									ElseIf i = 1 Then
										outputFile.WriteLine("Traction " & n + 1 & " " & w2y & " " & w1y & " 0 0 0 0 " & -w2x & " " & -w1x & " 0 0 0 0 ")
									Else
										outputFile.WriteLine("Traction " & n + 1 & " 0 0 0 0 " & w2y & " " & w1y & " 0 0 0 0 " & -w2x & " " & -w1x)
									End If
									addsegList.Add(New MeshSegment(New MeshNode(0, x1, y1, 0), New MeshNode(0, x2, y2, 0)))

									' Leaves the edge loop, so each triangle gets at most one
									' traction line.
									Exit For
								End If
							End If
						End If
					End If
				Next
			Next

		End Sub
		''' <summary>
		''' Returns True when no stored segment has the same x and y extents. Coordinates are
		''' compared exactly, and direction does not matter: (1,-3)-(0,-3) matches a stored
		''' (0,-3)-(1,-3).
		''' </summary>
		Function checkreoccurance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByRef list As List(Of MeshSegment))
			Dim flag As Boolean = True
			For i As Integer = 0 To list.Count - 1
				If Math.Min(x1, x2) = Math.Min(list(i).n1.x, list(i).n2.x) And Math.Max(x1, x2) = Math.Max(list(i).n1.x, list(i).n2.x) Then
					If Math.Min(y1, y2) = Math.Min(list(i).n1.y, list(i).n2.y) And Math.Max(y1, y2) = Math.Max(list(i).n1.y, list(i).n2.y) Then
						flag = False
						Exit For
					End If
				End If
			Next
			Return flag
		End Function
	End Class
End Namespace
