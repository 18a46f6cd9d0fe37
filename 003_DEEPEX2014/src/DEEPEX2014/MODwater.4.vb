Imports DEEPEX2014.MOD_UnitConversions
Imports DeepEx2
Imports GMap.NET.MapProviders
Imports System.IO.Ports
Imports TopoMarkMapProjections
Imports DevExpress.XtraBars.Utils
Imports DevExpress.XtraPivotGrid
Imports GMap.NET.Internals.DrawingBuffers
Imports System.Runtime.Remoting.Messaging
Namespace DEEPEX2014
Partial Module MODwater
	''' <summary>
	''' Shades the soil by vertical effective stress in colour bands. It covers both sides of and
	''' below the local wall and, when DS.UseRightWall is set, the second wall too. It then marks
	''' groundwater points and draws the legend at x1Legend, y1Legend.
	''' </summary>
	Public Sub DrawGWTshades_SVE(ByRef g As Drawing.Graphics, ByRef myW As MOD_WallTemplate.WallInstance, ByRef Pw(,) As GroundWaterPoint, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, Xo As Integer, Yo As Integer, MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef x1Legend As Integer, ByRef y1Legend As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

		Dim imax As Integer = Pw.GetUpperBound(0)
		Dim jmax As Integer = Pw.GetUpperBound(1)


		Dim dSVE_NEW As Double     'this is the incremented step of a colour band
		Dim dSVE As Double = 0.5     'this is the step of colour change
		Dim V As Double
		V = 10
		' Wall length over its number of segments; it serves as the search tolerance for face and
		' toe nodes.
		Dim dx As Double = myW.L / myW.Nd
		Dim d As Double = dx
        Dim pileOffset As Double = P3.WallSections(myW.MyWallIndex).GetPileOffsetBasedOnWallType()

        Dim SurfW(imax) As Double
		Dim ia As Integer
        ' Surface level per column, taken at the X of the column's row 0.
        For ia = 0 To imax
            SurfW(ia) = Y_SurfaceGeneral(MyN, Pw(ia, 0).X, DS, P3) 'find surface of local wall
        Next

		' The default step is 0.5. Unit system 2 uses 20, and higher systems use 20 divided by
		' that system's S factor, rounded to a whole number.
		If DS.MyInfo.UnitSystem = 2 Then dSVE = 20.0#
		If DS.MyInfo.UnitSystem > 2 Then dSVE = Math.Round(20.0# / UnitConvert(DS.MyInfo.UnitSystem - 1).S, 0)


		' Sentinels. Only points at or below the local surface count, so nodes above the surface
		' never set the range.
		Dim SVEmax As Double = -1.0E+10
		Dim SVEmin As Double = 1.0E+10
		Dim i, j As Integer
		For i = 0 To imax
			For j = 0 To jmax
				If Pw(i, j).Y <= SurfW(i) Then
					If Pw(i, j).SVE > SVEmax Then SVEmax = Pw(i, j).SVE
					If Pw(i, j).SVE < SVEmin Then SVEmin = Pw(i, j).SVE
				End If
			Next
		Next
		' Doubles the step until the range spans at most 20 steps. A range of 900 at step 20 gives
		' 45, then 22.5, then 11.25 at step 80. If no point lies at or below the surface, the
		' range is negative and the loop exits at once.
		Do
			dSVE_NEW = (SVEmax - SVEmin) / dSVE
			If dSVE_NEW <= 20 Then               'check that the total bands do not exceed 20
				Exit Do
			Else                                        'if the bands are more than 20
				dSVE = dSVE * 2                             'double the step of colour changes to halve the number of total colour bands
			End If
		Loop


		' Widens the range to whole multiples of the step, plus one step on each side. Int rounds
		' toward minus infinity, so min 13, max 187 and step 20 give -20 and 200, while a min of
		' -13 gives -40.
		SVEmin = Int(SVEmin / dSVE) * dSVE - dSVE
		SVEmax = Int(SVEmax / dSVE) * dSVE + dSVE


        ' LoopMax counts steps from SVEmin to SVEmax. From -20 to 200 at step 20 the loop visits
        ' 12 values, so LoopMax is 11 and bands c = 0..11 are drawn.
        Dim LoopMax As Integer = -1
        For dSVE_NEW = SVEmin To SVEmax Step dSVE
			LoopMax += 1
		Next

		' Caps V so that green, 255 - LoopMax*V, never drops below 0. For example, LoopMax 30
		' gives V = 8.5, so green falls from 255 to 0 and blue rises to 128.
		If V * LoopMax > 255 Then V = 255 / LoopMax


        Dim x1(), y1(), SVE1() As Double
        Dim x1Angle, x2Angle, y1Angle As Double
        Dim MyColor As Drawing.Color
        Dim r, gg As Integer
        Dim ie1 As Integer = 0           'index of the node at the left side of the local wall 
        Dim ie2 As Integer = 0           'index of the node at the right side of the local wall 
        Dim ie3 As Integer = 0           'index of the node at the bottom of the local wall 

        For i = 0 To imax
            ' Wall faces are matched on X rounded to two decimals, and the last match wins. The
            ' right face includes the pile offset for the wall type.
            If Math.Round(Pw(i, 0).X, 2) = Math.Round(myW.X, 2) Then ie1 = i
            If Math.Round(Pw(i, 0).X, 2) = Math.Round(myW.X + (myW.W + pileOffset), 2) Then ie2 = i
        Next
		' Index 0 means no exact match, so this falls back to the first node within dx of the
		' face. A face that really lies on node 0 also reaches this search.
		If ie1 = 0 Then
			For i = 0 To imax
				If Pw(i, 0).X >= (myW.X - dx) And Pw(i, 0).X <= (myW.X + dx) Then
					ie1 = i
					Exit For
				End If
			Next
		End If
		If ie2 = 0 Then
			For i = 0 To imax
				If Pw(i, 0).X >= (myW.X + (myW.W + pileOffset) - dx) And Pw(i, 0).X <= (myW.X + (myW.W + pileOffset) + dx) Then
					ie2 = i
					Exit For
				End If
			Next
		End If

		' Toe row: the node in column ie1 at Top - L by exact match, otherwise the first node
		' within dx.
		For j = 0 To jmax
			If Pw(ie1, j).Y = myW.Top - myW.L Then ie3 = j
		Next
		If ie3 = 0 Then
			For j = 0 To jmax
				If DS.MyInfo.UnitSystem = 1 Then
					If Pw(ie1, j).Y >= (myW.Top - myW.L - dx) And Pw(ie1, j).Y <= (myW.Top - myW.L + dx) Then
						ie3 = j
						Exit For
					End If
				Else
					If Pw(ie1, j).Y >= (myW.Top - myW.L - dx) And Pw(ie1, j).Y <= (myW.Top - myW.L + dx) Then
						ie3 = j
						Exit For
					End If
				End If
			Next
		End If


        'for the other side of the wall
        Dim ie1R As Integer = 0           'index of the node at the left side of the local wall 
        Dim ie2R As Integer = 0           'index of the node at the right side of the local wall 
        Dim ie3R As Integer = 0           'index of the node at the bottom of the local wall 

        If DS.UseRightWall = True Then
            ' Second-wall faces are found by exact match, and a face that matches nothing falls
            ' back to the first node within dx, as for the first wall.
            For i = 0 To imax
                If Math.Round(Pw(i, 0).X, 2) = Math.Round(DS.Staging(1).MyWall.X, 2) Then ie1R = i
                If Math.Round(Pw(i, 0).X, 2) = Math.Round(DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W, 2) Then ie2R = i
            Next
            If ie1R = 0 Then
                For i = 0 To imax
                    If Pw(i, 0).X >= (DS.Staging(1).MyWall.X - dx) And Pw(i, 0).X <= (DS.Staging(1).MyWall.X + dx) Then
                        ie1R = i
                        Exit For
                    End If
                Next
            End If
            If ie2R = 0 Then
                For i = 0 To imax
                    If Pw(i, 0).X >= (DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W - dx) And Pw(i, 0).X <= (DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W + dx) Then
                        ie2R = i
                        Exit For
                    End If
                Next
            End If
            For j = 0 To jmax
                ' Toe row of the second wall, with the same dx fallback as the first wall.
                If Pw(ie1R, j).Y = DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L Then ie3R = j
            Next
            If ie3R = 0 Then
                For j = 0 To jmax
                    If DS.MyInfo.UnitSystem = 1 Then
                        If Pw(ie1R, j).Y >= (DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L - dx) And Pw(ie1R, j).Y <= (DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L + dx) Then
                            ie3R = j
                            Exit For
                        End If
                    Else
                        If Pw(ie1R, j).Y >= (DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L - dx) And Pw(ie1R, j).Y <= (DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L + dx) Then
                            ie3R = j
                            Exit For
                        End If
                    End If
                Next
            End If

        End If



        Dim jdx() As Integer
        Dim idx() As Integer
        Dim iShade As Integer
        ReDim jdx(3)
		ReDim idx(3)
		' Soil left of the wall: cells in columns 0 to ie1, at all rows.
		For j = 0 To (jmax - 1)

			For i = 0 To (ie1 - 1)
				iShade = -1
				idx(0) = i
				jdx(0) = j
				idx(1) = i
				jdx(1) = (j + 1)
				idx(2) = (i + 1)
				jdx(2) = (j + 1)
				idx(3) = (i + 1)
				jdx(3) = j
				' Corners are taken around the cell in the order (i,j), (i,j+1), (i+1,j+1),
				' (i+1,j), keeping only those at or below the surface. A cell cut by the surface
				' thus becomes a triangle whose vertices are still in perimeter order.
				For ii = 0 To 3
					If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
						iShade = iShade + 1
						' Resizes the arrays to the corners kept so far, so each cell passes only
						' its own corners and values from earlier cells are overwritten or cut
						' off.
						ReDim Preserve x1(iShade), y1(iShade), SVE1(iShade)
						x1(iShade) = Pw(idx(ii), jdx(ii)).X
						y1(iShade) = Pw(idx(ii), jdx(ii)).Y
						SVE1(iShade) = Pw(idx(ii), jdx(ii)).SVE
					End If
				Next

				' Fewer than three corners cannot enclose an area.
				If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
				'this element has to b hatched
				For c = 0 To LoopMax
					' Band c covers SVEmin + c*dSVE up to one step higher.
					x1Angle = SVEmin + c * dSVE
					x2Angle = x1Angle + dSVE
					r = CInt(255 - c * V)
                    gg = CInt(V * c / 2)
                    ' FromArgb with three integers takes red, green and blue. Red therefore stays
                    ' 255, r sets the green value and gg sets the blue value. Both must lie in
                    ' 0..255 or FromArgb throws.
                    MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                    Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVE1, Xo, Yo, MyG, MyColor)
				Next
			Next

		Next

        
       
		' Under the wall: columns between the two faces, from the toe row ie3 on, so the wall body
		' itself is left unshaded.
		For j = ie3 To (jmax - 1)
			For i = ie1 To (ie2 - 1)
				iShade = -1
				idx(0) = i
				jdx(0) = j
				idx(1) = i
				jdx(1) = (j + 1)
				idx(2) = (i + 1)
				jdx(2) = (j + 1)
				idx(3) = (i + 1)
				jdx(3) = j
				For ii = 0 To 3
					If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
						iShade = iShade + 1
						ReDim Preserve x1(iShade), y1(iShade), SVE1(iShade)
						x1(iShade) = Pw(idx(ii), jdx(ii)).X
						y1(iShade) = Pw(idx(ii), jdx(ii)).Y
						SVE1(iShade) = Pw(idx(ii), jdx(ii)).SVE
					End If
				Next

				If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
				'this element has to b hatched
				For c = 0 To LoopMax
					x1Angle = SVEmin + c * dSVE
					x2Angle = x1Angle + dSVE
                    r = CInt(255 - c * V)
                    gg = CInt(V * c / 2)
                    MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                    Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVE1, Xo, Yo, MyG, MyColor)
				Next
			Next
		Next

        'Paint on the other side
        Dim jmaxRightStart As Integer = imax - 1
        ' Without a second wall the right side runs to the last column; with one it stops just
        ' before the second wall's left face.
        If DS.UseRightWall = True Then
            jmaxRightStart = ie1R - 1       'justt before the other side of the wall
        End If
        For j = 0 To (jmax - 1)
            For i = ie2 To jmaxRightStart
                iShade = -1
                idx(0) = i
                jdx(0) = j
                idx(1) = i
                jdx(1) = (j + 1)
                idx(2) = (i + 1)
                jdx(2) = (j + 1)
                idx(3) = (i + 1)
                jdx(3) = j
                For ii = 0 To 3
                    If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
                        iShade = iShade + 1
                        ReDim Preserve x1(iShade), y1(iShade), SVE1(iShade)
                        x1(iShade) = Pw(idx(ii), jdx(ii)).X
                        y1(iShade) = Pw(idx(ii), jdx(ii)).Y
                        SVE1(iShade) = Pw(idx(ii), jdx(ii)).SVE
                    End If
                Next

                If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
                'this element has to b hatched
                For c = 0 To LoopMax
                    x1Angle = SVEmin + c * dSVE
                    x2Angle = x1Angle + dSVE
                    r = CInt(255 - c * V)
                    gg = CInt(V * c / 2)
                    MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                    Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVE1, Xo, Yo, MyG, MyColor)
                Next
            Next
        Next

        If DS.UseRightWall = True Then
            ' Under the second wall, from its toe row, between its faces.
            For j = ie3R To (jmax - 1)
                For i = ie1R To (ie2R - 1)
                    iShade = -1
                    idx(0) = i
                    jdx(0) = j
                    idx(1) = i
                    jdx(1) = (j + 1)
                    idx(2) = (i + 1)
                    jdx(2) = (j + 1)
                    idx(3) = (i + 1)
                    jdx(3) = j
                    For ii = 0 To 3
                        If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
                            iShade = iShade + 1
                            ReDim Preserve x1(iShade), y1(iShade), SVE1(iShade)
                            x1(iShade) = Pw(idx(ii), jdx(ii)).X
                            y1(iShade) = Pw(idx(ii), jdx(ii)).Y
                            SVE1(iShade) = Pw(idx(ii), jdx(ii)).SVE
                        End If
                    Next

                    If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
                    'this element has to b hatched
                    For c = 0 To LoopMax
                        x1Angle = SVEmin + c * dSVE
                        x2Angle = x1Angle + dSVE
                        r = CInt(255 - c * V)
                        gg = CInt(V * c / 2)
                        MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                        Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVE1, Xo, Yo, MyG, MyColor)
                    Next
                Next
            Next

            ' Soil beyond the second wall, out to the last column.
            For j = 0 To jmax - 1
                For i = ie2R To imax - 1
                    iShade = -1
                    idx(0) = i
                    jdx(0) = j
                    idx(1) = i
                    jdx(1) = j + 1
                    idx(2) = (i + 1)
                    jdx(2) = (j + 1)
                    idx(3) = (i + 1)
                    jdx(3) = j
                    For ii = 0 To 3
                        If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
                            iShade = iShade + 1
                            ReDim Preserve x1(iShade), y1(iShade), SVE1(iShade)
                            x1(iShade) = Pw(idx(ii), jdx(ii)).X
                            y1(iShade) = Pw(idx(ii), jdx(ii)).Y
                            SVE1(iShade) = Pw(idx(ii), jdx(ii)).SVE
                        End If
                    Next

                    If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
                    'this element has to b hatched
                    For c = 0 To LoopMax
                        x1Angle = SVEmin + c * dSVE
                        x2Angle = x1Angle + dSVE
                        r = CInt(255 - c * V)
                        gg = CInt(V * c / 2)
                        MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                        Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVE1, Xo, Yo, MyG, MyColor)
                    Next
                Next
            Next

        End If


        'now draw the GWT on the active flow regime---------------------------------------------------
        Dim GWTmax As Double = 0.0#


        For i = 0 To imax
			For j = 0 To jmax
                ' Marks points with positive u whose effective stress is at or below GWTmax, which
                ' is 0.
                If Pw(i, j).u > 0 Then
                    If Pw(i, j).SVE <= GWTmax Then DrawGroundWaterGrid_Point(g, Pw(i, j), MyG, MyI, Xo, Yo, Pw(i, j).SVE, 2) 'draw the SVE GWT on the active side of the wall
                End If
            Next
		Next

		Dim Units As String = "sv' " 'vertical effective stress
		Units = Units & " (" & DS.ProjectInfo.UnitS & ")"


		' A failure in the legend is swallowed, so the shading already drawn stays and the call
		' returns normally.
		Try
			' The legend's end colour reuses the last band's green and blue values, so it matches
			' the shading.
			x1Angle = 255 - V * LoopMax
			y1Angle = LoopMax * V / 2
            DrawShadeMeasure(g, x1Legend, y1Legend, 15, 130, SVEmin, SVEmax, LoopMax, Units, 8, 255, 255, 255, x1Angle, 0, y1Angle)

		Catch ex As Exception
		End Try



	End Sub


    ''' <summary>
    ''' Same banding as DrawGWTshades_SVE but on total stress SVT, with the pile offset taken from
    ''' Wsec, no second wall and no groundwater markers.
    ''' </summary>
    Public Sub DrawGWTshades_SVT(ByRef g As Drawing.Graphics, ByRef myW As MOD_WallTemplate.WallInstance, ByRef Pw(,) As GroundWaterPoint, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, Xo As Integer, Yo As Integer, MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef x1Legend As Integer, ByRef y1Legend As Integer, ByRef Wsec As MOD_Walls.Wall, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'version for phases of pile/diaphragm walls and embedded walls
        Dim imax As Integer = Pw.GetUpperBound(0)
        Dim jmax As Integer = Pw.GetUpperBound(1)


        Dim dSVT_NEW As Double     'this is the incremented step of a colour band
        Dim dSVT As Double = 0.5     'this is the step of colour change
        Dim V As Double
        V = 10
        Dim dx As Double = myW.L / myW.Nd
        Dim d As Double = dx
        Dim pileOffset As Double = Wsec.GetPileOffsetBasedOnWallType()

        Dim SurfW(imax) As Double
        Dim ia As Integer
        For ia = 0 To imax
            SurfW(ia) = Y_SurfaceGeneral(MyN, Pw(ia, 0).X, DS, P3) 'find surface of local wall
        Next

        If DS.MyInfo.UnitSystem = 2 Then dSVT = 20.0#
        If DS.MyInfo.UnitSystem > 2 Then dSVT = Math.Round(20.0# / UnitConvert(DS.MyInfo.UnitSystem - 1).S, 0)


        Dim SVTmax As Double = -1.0E+10
        Dim SVTmin As Double = 1.0E+10
        Dim i, j As Integer
        For i = 0 To imax
            For j = 0 To jmax
                If Pw(i, j).Y <= SurfW(i) Then
                    If Pw(i, j).SVT > SVTmax Then SVTmax = Pw(i, j).SVT
                    If Pw(i, j).SVT < SVTmin Then SVTmin = Pw(i, j).SVT
                End If
            Next
        Next
        Do
            dSVT_NEW = (SVTmax - SVTmin) / dSVT
            If dSVT_NEW <= 20 Then               'check that the total bands do not exceed 20
                Exit Do
            Else                                        'if the bands are more than 20
                dSVT = dSVT * 2                             'double the step of colour changes to halve the number of total colour bands
            End If
        Loop


        ' Same widening as for SVE: min floors to a step multiple less one step, and max gets one
        ' step added.
        SVTmin = Int(SVTmin / dSVT) * dSVT - dSVT
        SVTmax = Int(SVTmax / dSVT) * dSVT + dSVT


        Dim LoopMax As Integer = -1
        For dSVT_NEW = SVTmin To SVTmax Step dSVT
            LoopMax += 1
        Next

        ' Keeps green, 255 - LoopMax*V, at or above 0.
        If V * LoopMax > 255 Then V = 255 / LoopMax


        Dim x1(), y1(), SVT1() As Double
        Dim x1Angle, x2Angle, y1Angle As Double
        Dim MyColor As Drawing.Color
        Dim r, gg As Integer
        Dim ie1 As Integer = 0           'index of the node at the left side of the local wall 
        Dim ie2 As Integer = 0           'index of the node at the right side of the local wall 
        Dim ie3 As Integer = 0           'index of the node at the bottom of the local wall 

        For i = 0 To imax
            If Math.Round(Pw(i, 0).X, 2) = Math.Round(myW.X, 2) Then ie1 = i
            If Math.Round(Pw(i, 0).X, 2) = Math.Round(myW.X + (myW.W + pileOffset), 2) Then ie2 = i
        Next
        ' Index 0 means no exact match, so this falls back to the first node within dx.
        If ie1 = 0 Then
            For i = 0 To imax
                If Pw(i, 0).X >= (myW.X - dx) And Pw(i, 0).X <= (myW.X + dx) Then
                    ie1 = i
                    Exit For
                End If
            Next
        End If
        If ie2 = 0 Then
            For i = 0 To imax
                If Pw(i, 0).X >= (myW.X + (myW.W + pileOffset) - dx) And Pw(i, 0).X <= (myW.X + (myW.W + pileOffset) + dx) Then
                    ie2 = i
                    Exit For
                End If
            Next
        End If

        For j = 0 To jmax
            If Pw(ie1, j).Y = myW.Top - myW.L Then ie3 = j
        Next
        If ie3 = 0 Then
            For j = 0 To jmax
                If DS.MyInfo.UnitSystem = 1 Then
                    If Pw(ie1, j).Y >= (myW.Top - myW.L - dx) And Pw(ie1, j).Y <= (myW.Top - myW.L + dx) Then
                        ie3 = j
                        Exit For
                    End If
                Else
                    If Pw(ie1, j).Y >= (myW.Top - myW.L - dx) And Pw(ie1, j).Y <= (myW.Top - myW.L + dx) Then
                        ie3 = j
                        Exit For
                    End If
                End If
            Next
        End If

        Dim jdx() As Integer
        Dim idx() As Integer
        Dim iShade As Integer
        ReDim jdx(3)
        ReDim idx(3)
        For j = 0 To (jmax - 1)

            For i = 0 To (ie1 - 1)
                iShade = -1
                idx(0) = i
                jdx(0) = j
                idx(1) = i
                jdx(1) = (j + 1)
                idx(2) = (i + 1)
                jdx(2) = (j + 1)
                idx(3) = (i + 1)
                jdx(3) = j
                For ii = 0 To 3
                    If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
                        iShade = iShade + 1
                        ReDim Preserve x1(iShade), y1(iShade), SVT1(iShade)
                        x1(iShade) = Pw(idx(ii), jdx(ii)).X
                        y1(iShade) = Pw(idx(ii), jdx(ii)).Y
                        SVT1(iShade) = Pw(idx(ii), jdx(ii)).SVT
                    End If
                Next

                If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
                'this element has to b hatched
                For c = 0 To LoopMax
                    x1Angle = SVTmin + c * dSVT
                    x2Angle = x1Angle + dSVT
                    r = CInt(255 - c * V)
                    gg = CInt(V * c / 2)
                    MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                    Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVT1, Xo, Yo, MyG, MyColor)
                Next
            Next
        Next



        ' Under the wall, from the toe row, between the faces.
        For j = ie3 To (jmax - 1)
            For i = ie1 To (ie2 - 1)
                iShade = -1
                idx(0) = i
                jdx(0) = j
                idx(1) = i
                jdx(1) = (j + 1)
                idx(2) = (i + 1)
                jdx(2) = (j + 1)
                idx(3) = (i + 1)
                jdx(3) = j
                For ii = 0 To 3
                    If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
                        iShade = iShade + 1
                        ReDim Preserve x1(iShade), y1(iShade), SVT1(iShade)
                        x1(iShade) = Pw(idx(ii), jdx(ii)).X
                        y1(iShade) = Pw(idx(ii), jdx(ii)).Y
                        SVT1(iShade) = Pw(idx(ii), jdx(ii)).SVT
                    End If
                Next

                If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
                'this element has to b hatched
                For c = 0 To LoopMax
                    x1Angle = SVTmin + c * dSVT
                    x2Angle = x1Angle + dSVT
                    r = CInt(255 - c * V)
                    gg = CInt(V * c / 2)
                    MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                    Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVT1, Xo, Yo, MyG, MyColor)
                Next
            Next
        Next

        'draw passive side-------------
        For j = 0 To (jmax - 1)
            ' Columns from the right face to the last column, at all rows.
            For i = ie2 To (imax - 1)
                iShade = -1
                idx(0) = i
                jdx(0) = j
                idx(1) = i
                jdx(1) = (j + 1)
                idx(2) = (i + 1)
                jdx(2) = (j + 1)
                idx(3) = (i + 1)
                jdx(3) = j
                For ii = 0 To 3
                    If Pw(idx(ii), jdx(ii)).Y <= SurfW(idx(ii)) Then
                        iShade = iShade + 1
                        ReDim Preserve x1(iShade), y1(iShade), SVT1(iShade)
                        x1(iShade) = Pw(idx(ii), jdx(ii)).X
                        y1(iShade) = Pw(idx(ii), jdx(ii)).Y
                        SVT1(iShade) = Pw(idx(ii), jdx(ii)).SVT
                    End If
                Next

                If iShade < 2 Then Continue For    'if this element is not supposed to be hatched ignore it and move to the next element
                'this element has to b hatched
                For c = 0 To LoopMax
                    x1Angle = SVTmin + c * dSVT
                    x2Angle = x1Angle + dSVT
                    r = CInt(255 - c * V)
                    gg = CInt(V * c / 2)
                    MyColor = System.Drawing.Color.FromArgb(255, r, gg)
                    Draw_GridShade(g, x1Angle, x2Angle, x1, y1, SVT1, Xo, Yo, MyG, MyColor)
                Next
            Next
        Next

        Dim Units As String = "svt " 'vertical total stress
        Units = Units & " (" & DS.ProjectInfo.UnitS & ")"


        Try
            x1Angle = 255 - V * LoopMax
            y1Angle = LoopMax * V / 2
            DrawShadeMeasure(g, x1Legend, y1Legend, 15, 130, SVTmin, SVTmax, LoopMax, Units, 8, 255, 255, 255, x1Angle, 0, y1Angle)

        Catch ex As Exception
        End Try

    End Sub

End Module
End Namespace
