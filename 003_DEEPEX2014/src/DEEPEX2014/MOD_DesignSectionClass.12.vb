Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass


	Partial Class DesignSection


		Public Sub AddNewWallLineLoad(ByVal MyX1 As Double, ByVal MyY1 As Double, ByVal MyQz As Double, ByVal MyQx As Double, ByVal MyN As Integer)

			Dim ns As Integer
			Dim i As Integer
			Dim ILine As Integer
			ns = Me.GetNumberOfStages
			LineLoads.Add(New MOD_LineLoads.LineLoad)
			ILine = LineLoads.Count - 1
			LineLoads(ILine) = New MOD_LineLoads.LineLoad
			' The name is the list index as text, e.g. "3" for the fourth load.
			LineLoads(ILine).name = CStr(ILine)
			LineLoads(ILine).X = MyX1
			LineLoads(ILine).IsSurface = False
			LineLoads(ILine).IsElastic = True
			LineLoads(ILine).IsOnWall = True
			LineLoads(ILine).KeepBehindWall = False
			With LineLoads(ILine)
				' Each per-stage array gets ns+1 entries, for stages 0 to ns. The load starts
				' inactive at every stage, and then ActivateLineLoad is called with MyN.
				ReDim .IsActive(ns)
				ReDim Preserve .Z(ns)
				ReDim Preserve .Px(ns)
				ReDim Preserve .Pz(ns)
			End With
			For i = 0 To ns
				LineLoads(ILine).Px(i) = MyQx
				LineLoads(ILine).Pz(i) = MyQz
				LineLoads(ILine).IsActive(i) = False
				LineLoads(ILine).Z(i) = MyY1
			Next
			ActivateLineLoad(LineLoads(ILine), True, MyN, ns)


		End Sub

		Public Sub PassWallInstanceToResultsAllWalls(ByRef P3 As MOD_3D_Project.Project3D_Deep)

			Dim Nw As Integer
			Dim Wsec As MOD_Walls.Wall
			Dim iW As Integer
			Nw = Me.GetNumberOfWalls
			' Nw is used as the last wall index, so the loop runs to Nw inclusive.
			For iW = 0 To Nw

				Wsec = Me.GetWallSection(iW, P3)
				Me.PassWallInstanceDataToWallResults(Me.Staging(iW).MyWall, Wsec, Me.Staging(iW).Wres)
				Me.PassBaseWallActiveToWallResults(Me.Staging(iW).S, Me.Staging(iW).Wres)

			Next

		End Sub

		Public Sub PassWallInstanceDataToWallResults(ByRef Wi As MOD_WallTemplate.WallInstance, ByRef Wsec As MOD_Walls.Wall, ByRef W As MOD_WallResults.WallResults)

			' Because W is ByRef, a results object created here replaces the caller's Nothing.
			If W Is Nothing Then
				W = New MOD_WallResults.WallResults
			End If
			W.RES.Top = Wi.Top
			W.RES.L = Wi.L
			W.RES.x = Wi.X
			W.RES.y = Wi.Y
			W.S = Wsec.S
			W.Spass = Wsec.Spass
			W.Sact = Wsec.Sact
			W.Swater = Wsec.Swater

		End Sub
		Public Sub PassBaseWallActiveToWallResults(ByRef ST As List(Of Stage), ByRef W As MOD_WallResults.WallResults)

			Dim iSTmax As Integer
			Dim i As Integer

			iSTmax = ST.Count - 1
			' If ST is empty, iSTmax is -1 and the array becomes empty.
			ReDim Preserve W.BaseWallIsActive(iSTmax)
			For i = 0 To iSTmax
				W.BaseWallIsActive(i) = ST(i).BaseWallIsActive
			Next

		End Sub

		Public Function ListOfWallsAtX(ByRef x As Double, ByRef MyN As Integer) As List(Of Integer)
			'*****************************************************************
			' Given the projected local coordinate system x (projection of the global coordinate system)
			' this function returns a list of walls for which the stage MyN
			' contains local coordinates at that x
			'*****************************************************************
			Dim LWIndex As New List(Of Integer)

			Dim Nw As Integer
			Dim i As Integer

			Nw = Me.GetNumberOfWalls
			' With Nw = 0, wall 0 is returned whatever x is.
			If Nw = 0 Then
				LWIndex.Add(0)
				Return LWIndex
			Else
				' Points beyond the project limits map to the first or last wall. Inside the
				' limits, the list may hold several walls, or none.
				If x < Me.ProjectInfo.Left Then
					LWIndex.Add(0)
					Return LWIndex
				ElseIf x > Me.ProjectInfo.Right Then
					LWIndex.Add(Nw)
					Return LWIndex
				End If
				For i = 0 To Nw
					If x >= Me.Staging(i).S(MyN).SurfaceL(0).X And x <= Me.Staging(i).S(MyN).GetRightXLimit Then
						LWIndex.Add(i)
					End If
				Next
			End If

			Return LWIndex

		End Function

		Function GetWallSideForX(ByRef iW As Integer, ByRef MyN As Integer, ByRef x As Double) As Integer
			'*****************************************************************
			' Given the index of a wall and the local coordinate of a point, this
			' function returns:
			'	1) 0 if the abscissa x lies between the walls at the current stage
			'	2)+1 if the abscissa lies on the (positive) left side of the wall (larger x)
			'	3) -1 if the abscissa lies on the (negative)right side of the wall (smaller x)
			'*****************************************************************
			If x <= Me.Staging(iW).S(MyN).SurfaceL(Me.Staging(iW).S(MyN).SurfaceL.GetUpperBound(0)).X Then
				Return -1
			ElseIf x >= Me.Staging(iW).S(MyN).SurfaceR(0).X Then
				Return 1
			Else
				Return 0
			End If

		End Function

		Public Function GetProjectedXCoordinateToDSlocalXaxis(ByRef x1 As Double, ByRef y1 As Double) As Double

			'************************************************************************************
			'  This function  determines the x local coordinate of a point (x1,y1) given
			'  in the global coordinate system as defined in the DeepEx
			'  program, by rotating the global axis sistem to match the coordinate system of the active
			'  design section, (SUCH AS FOUND IN THE PARATIE PROGRAM). Given the angle between the two, ANGLEFROMY, as found in the
			'  workplan file or by the user. The global angle is
			'    CCW from Positive X to Y global
			' A rotation of PHI  CW.
			'************************************************************************************
			Dim Phi As Double
			Dim XPROJ As Double
			Dim YPROJ As Double

			Phi = RAD(Me.AngleFromY)

			' Cos(90°) is not exactly zero in floating point, hence the rounding.
			If Math.Round(Math.Cos(Phi), 4) = 0 Then
				'if AngleFromY=90 degrees (the global Y axis is the local x axis) do nothing
				Return x1
			End If

			If FindProjectionPointToLine(Me.Staging(0).MyWall.Y, Me.Staging(0).MyWall.X, Phi, x1, y1, XPROJ, YPROJ) Then
				' The local x is the first wall's X plus or minus the distance to the projected point,
				' depending on the side. For example, wall X = 10 and a projection 3 units away ahead
				' along the section axis (cos Phi) give 13, and 3 units behind give 7.
				If (XPROJ - Me.Staging(0).MyWall.X) * Math.Cos(Phi) < 0 Then
					Return Me.Staging(0).MyWall.X - Math.Sqrt((XPROJ - Me.Staging(0).MyWall.X) ^ 2 + (YPROJ - Me.Staging(0).MyWall.Y) ^ 2)
				End If
				Return Me.Staging(0).MyWall.X + Math.Sqrt((XPROJ - Me.Staging(0).MyWall.X) ^ 2 + (YPROJ - Me.Staging(0).MyWall.Y) ^ 2)
			Else
				Return x1
			End If
		End Function
		Function TransformGlobalToLocalCoordinates(ByRef xGlobal As Double, ByRef yGlobal As Double) As Dpoint
			Dim PtoLocal As New Dpoint
			Dim phi As Double

			PtoLocal.X = xGlobal
			PtoLocal.Y = yGlobal

			' A zero angle means the two systems coincide.
			If Me.AngleFromY = 0 Then Return PtoLocal

			phi = RAD(Me.AngleFromY)
			' The point is rotated by -phi about the first wall's position.
			Rotate_Coordinates(PtoLocal.X, PtoLocal.Y, Me.Staging(0).MyWall.X, Me.Staging(0).MyWall.Y, -phi)

			Return PtoLocal

		End Function
		Sub PassStageSurfaceToNextWall(ByRef iW As Integer)
			'**************************************************************************
			' Given a wall index counted from 0 from the left wall in the project
			' the surface information at all stages is passed by wall instance
			' to the next wall (iW+1)
			'**************************************************************************
			Dim MyN As Integer

			For MyN = 0 To Me.GetNumberOfStages
				PassStageSurfaceToNextWall(iW, MyN)
			Next
		End Sub
		Sub PassStageSurfaceToNextWall(ByRef iW As Integer, ByRef MyN As Integer)
			'**************************************************************************
			' Given a wall index counted from 0 from the left wall in the project
			' the surface information at that stage is passed by wall instance
			' to the next wall (iW+1)
			'**************************************************************************
			If iW = Me.GetNumberOfWalls Then Return
			' The right surface of wall iW becomes the left surface of wall iW+1.
			Copy_Surface(Me.Staging(iW).S(MyN).SurfaceR, Me.Staging(iW + 1).S(MyN).SurfaceL)
		End Sub


		Sub RemoveWallItems(ByRef iW As Integer, ByVal nDES As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

			Dim n As Integer
			Dim i As Integer

			' After each erase the list has changed, so Continue Do restarts the scan from the
			' end. Exit Do is reached only when a full pass finds no match or an exception ends
			' the pass.
			Do
				' Any exception is swallowed and stops this removal step, and the method moves on
				' to the next item type.
				Try
					n = Me.Supports.Count - 1
					For i = n To 0 Step -1
						' A support is removed if either of its ends is attached to the wall.
						If Me.Supports(i).WallIndexEnd = iW Or Me.Supports(i).WallIndex = iW Then
							Erase_Support(i, Me.Supports, Me, True, P3)
							Continue Do
						End If
					Next
				Catch ex As Exception
				End Try
				Exit Do
			Loop

			Try
				' Iterating over a copy lets items be removed from LineLoads without breaking the
				' enumeration.
				For Each LL As MOD_LineLoads.LineLoad In Me.LineLoads.ToList()
					If LL.WallIndex = iW And LL.IsOnWall Then
						Me.LineLoads.Remove(LL)
					End If
				Next
			Catch ex As Exception
			End Try

			Do
				Try
					n = Me.Surcharges.Count - 1
					For i = n To 0 Step -1
						If Me.Surcharges(i).IsOnWall And Me.Surcharges(i).WallIndex = iW Then
							Erase_Surcharge(i, Me.Surcharges)
							Continue Do
						End If
					Next
				Catch ex As Exception
				End Try
				Exit Do
			Loop

			Do
				Try
					If Me.PrescribedLoads.Count = 0 Then Exit Do
					n = Me.PrescribedLoads.Count - 1
					For i = n To 0 Step -1
						If Me.PrescribedLoads(i).WallIndex = iW Then
							MOD_PrescribedConditions.PrescribedLoad.Delete_PrescribedLoad(Me.PrescribedLoads, i)
							Continue Do
						End If
					Next
				Catch ex As Exception
				End Try
				Exit Do
			Loop


			Do
				Try
					If Me.MomentLoads.Count = 0 Then Exit Do
					n = Me.MomentLoads.Count - 1
					For i = n To 0 Step -1
						If Me.MomentLoads(i).WallIndex = iW Then
							MOD_PARATIE.MomentLoad.DeleteMomentLoad(Me.MomentLoads, i)
							Continue Do
						End If
					Next
				Catch ex As Exception
				End Try
				Exit Do
			Loop

			Do
				Try
					n = Me.WallElements.Count - 1
					For i = n To 0 Step -1
						If Me.WallElements(i).WallIndex = iW Then
							MOD_WallElements.DeleteWallElement(P3, Me.WallElements, i, Me, nDES)
							Continue Do
						End If
					Next
				Catch ex As Exception
				End Try
				Exit Do
			Loop


		End Sub

	End Class
 End Module
End Namespace
