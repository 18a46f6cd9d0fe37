' Draws groundwater results onto a section view with GDI+. It marks a single grid point as a small
' cross with its rounded value, and it draws colour bands of head H or of u over a rectangular
' GroundWaterPoint grid. Both band routines take the same path: they find the value range over
' active points, widen it outward to whole band steps and count the bands. They then locate the
' grid columns and row that bound the wall and shade cells left of, under and right of the wall
' through Draw_GridShade. Each ends with a legend drawn by DrawShadeMeasure.
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module MODwater
    ''' <summary>
    ''' Marks one grid point with a cross and writes MyVal, rounded to RoundDig digits, beside it in
    ''' yellow. X is measured from Xmin, or from Xmax with the direction flipped when ReverseX is
    ''' set. Y is always measured down from Ymax. The font, brush and pen are created on each call
    ''' and disposed at the end.
    ''' </summary>
    Public Sub DrawGroundWaterGrid_Point(ByRef g As Graphics, ByRef Pw As GroundWaterPoint, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByVal MyVal As Double, ByVal RoundDig As Integer)
        Dim x1 As Integer, x2 As Integer, y1 As Integer, y2 As Integer
        Dim MyOffset1 = 8
        Dim dy As Integer = 20
        Dim MyOffset2 As Integer = 8
        Dim G_Pen As New Pen(Color.OrangeRed)
        Dim Brush As New SolidBrush(Color.Red)
        Dim sx As Double = MyG.ScaleX
        Dim sy As Double = MyG.ScaleY
        Dim Xstart As Integer, Ystart As Integer
        Dim xx As Double, yy As Double
        Dim X As Single, Y As Single
        Dim myFrb As New System.Drawing.Font("Arial", CSng(8), FontStyle.Regular)
        Dim newText As String
        Dim N2 As Integer = 0
        ' With ReverseX the pixel X becomes Xo + (Xmax - Pw.X) * sx, so larger X values plot
        ' further left.
        If MyG.ReverseX = False Then
            Xstart = 1
            xx = MyG.Xmin
        Else
            Xstart = -1
            xx = MyG.Xmax
        End If
        If MyG.ReverseY = False Then
            Ystart = 1
            yy = MyG.Ymin
        Else
            Ystart = -1
            yy = MyG.Ymax
        End If
        'CASE POINTS
        G_Pen.Width = 1
        x1 = CInt(Xo + (Pw.X - xx) * Xstart * sx)
        ' Screen Y grows downward, so Ymax sits at Yo. For example, Ymax 10, Pw.Y 4, sy 5 and Yo
        ' 20 give y1 = 50.
        y1 = CInt(Yo + (MyG.Ymax - Pw.Y) * sy)
        ' The two diagonals span ±2 pixels around the point and form an X.
        g.DrawLine(G_Pen, x1 - 2, y1 - 2, x1 + 2, y1 + 2)
        g.DrawLine(G_Pen, x1 - 2, y1 + 2, x1 + 2, y1 - 2)
        ' The label starts just below and to the right of the cross.
        X = x1 + 2
        Y = y1 + 2
        Brush.Color = Color.Yellow
        newText = CStr(Math.Round(MyVal, RoundDig))
        g.DrawString(newText, myFrb, Brush, X, Y)
        myFrb.Dispose()
        Brush.Dispose()
        G_Pen.Dispose()
    End Sub
    ''' <summary>
    ''' Shades head H in bands of MydH over the grid. Cells in the wall strip are drawn only from
    ''' row yt onward, where yt is the row at the active wall bottom of section MyN in stage 0. The
    ''' legend is drawn at x1Legend, y1Legend.
    ''' </summary>
    Public Sub DrawGWTshades(ByRef g As Graphics, ByRef myW As WallInstance, ByRef Pw As GroundWaterPoint(,), ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef x1Legend As Integer, ByRef y1Legend As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
        Dim ix As Integer
        Dim iy As Integer
        Dim jx As Integer
        Dim jy As Integer
        Dim i As Integer = Pw.GetUpperBound(0)
        Dim j As Integer = Pw.GetUpperBound(1)
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double, dh As Double
        Dim MyMaxWT As Double
        Dim MyMinWT As Double
        Dim MydH As Double = 2
        Dim AlphaOffset As Double = 25
        Dim ItemColor As Color
        ' The band step is 2 in unit system 1 and 1 in every higher unit system.
        If DS.MyInfo.UnitSystem >= 2 Then MydH = 1
        Dim dx As Double = myW.L / myW.Nd
        Dim dy As Double = dx
        Dim MyWT As Double = DS.Staging(0).S(MyN).WallBottomActive
        Dim WOffset As Double = P3.WallSections(myW.MyWallIndex).GetPileOffsetBasedOnWallType()
        ' The ±1e10 starting values are replaced by the first active point, so inactive points
        ' never affect the range.
        MyMaxWT = -Math.Pow(10, 10)
        MyMinWT = Math.Pow(10, 10)
        For ix = 0 To i
            For iy = 0 To j
                If Pw(ix, iy).IsActive = True Then
                    If Pw(ix, iy).H > MyMaxWT Then MyMaxWT = Pw(ix, iy).H
                    If Pw(ix, iy).H < MyMinWT Then MyMinWT = Pw(ix, iy).H
                End If
            Next
        Next
        ' Int floors the value, which widens the range by one step on each side. For example, H
        ' from 3.4 to 9.1 with step 2 gives 0 to 10.
        MyMinWT = Int(MyMinWT / MydH) * MydH - MydH
        MyMaxWT = Int(MyMaxWT / MydH) * MydH + MydH
        ' N is the index of the last band. Stepping 0, 2, 4, 6, 8, 10 gives N = 5, so the shading
        ' loops run iShade 0 to 5.
        Dim N As Integer = -1
        For dh = MyMinWT To MyMaxWT Step MydH
            N += 1
        Next
        ' Caps the per-band fade so that 255 - N * AlphaOffset never goes below 0. With N = 12, 25
        ' * 12 = 300, so AlphaOffset becomes 21.25.
        If AlphaOffset * N > 255 Then AlphaOffset = 255 / N
        Dim xt As Integer = Nothing
        Dim xu As Integer = Nothing
        Dim yt As Integer = Nothing
        ' xt is the column at the wall's left face and xu the column at its right face (wall X
        ' plus W plus pile offset). These are found by exact X comparison along row 0.
        For ix = 0 To i
            If Pw(ix, 0).X = myW.X Then xt = ix
            If Pw(ix, 0).X = myW.X + (myW.W + WOffset) Then xu = ix
        Next
        ' A zero index counts as not found, so the first column within one cell width dx of the
        ' face is taken instead.
        If xt = 0 Then
            For ix = 0 To i
                If Pw(ix, 0).X >= myW.X - dx And Pw(ix, 0).X <= myW.X + dx Then
                    xt = ix
                    Exit For
                End If
            Next
        End If
        If xu = 0 Then
            For ix = 0 To i
                If Pw(ix, 0).X >= myW.X + (myW.W + WOffset) - dx And Pw(ix, 0).X <= myW.X + (myW.W + WOffset) + dx Then
                    xu = ix
                    Exit For
                End If
            Next
        End If
        For iy = 0 To j
            ' yt is the row whose Y equals the active wall bottom elevation. Both unit branches below apply
            ' the same ±dy test.
            If Pw(xt, iy).Y = MyWT Then yt = iy
        Next
        ' When no row matches exactly, the first row within dy (equal to dx) of the wall bottom is
        ' used.
        If yt = 0 Then
            For iy = 0 To j
                If DS.MyInfo.UnitSystem = 1 Then
                    If Pw(xt, iy).Y >= MyWT - dy And Pw(xt, iy).Y <= MyWT + dy Then
                        yt = iy
                        Exit For
                    End If
                Else
                    If Pw(xt, iy).Y >= MyWT - dy And Pw(xt, iy).Y <= MyWT + dy Then
                        yt = iy
                        Exit For
                    End If
                End If
            Next
        End If
        ' ************DRAW SHADES FOR WALL LEFT *********************
        'PARAMETRI
        Dim nCount As Integer
        Dim wX(3) As Integer
        Dim wY(3) As Integer
        Dim ZArray() As Double
        Dim XArray() As Double
        Dim YArray() As Double
        ' This is the left pass: every row, and columns up to the one before xt, so each cell lies
        ' wholly left of the wall face.
        For iy = 0 To j - 1
            For ix = 0 To xt - 1
                nCount = -1
                ' The corners are listed in order around the cell, so the active ones form a
                ' polygon outline.
                wX(0) = ix ' WALL ARRAY COORDINATES    
                wY(0) = iy
                wX(1) = ix
                wY(1) = iy + 1
                wX(2) = ix + 1
                wY(2) = iy + 1
                wX(3) = ix + 1
                wY(3) = iy
                For jx = 0 To 3 'SINGOLA RIGA INERENTE CELLA
                    If Pw(wX(jx), wY(jx)).IsActive = True Then
                        nCount += 1
                        ' ReDim Preserve starts again at size 1 for each cell, so corners left
                        ' over from the previous cell are dropped.
                        ReDim Preserve ZArray(nCount)
                        ReDim Preserve XArray(nCount)
                        ReDim Preserve YArray(nCount)
                        ' The arrays receive the point's X, Y and H in that order, whatever their
                        ' names suggest. Draw_GridShade gets them in this order.
                        ZArray(nCount) = Pw(wX(jx), wY(jx)).X
                        XArray(nCount) = Pw(wX(jx), wY(jx)).Y
                        YArray(nCount) = Pw(wX(jx), wY(jx)).H
                    End If
                Next
                ' At least three active corners (nCount 2 or more) are needed to enclose an area.
                ' Cells with fewer are skipped.
                If nCount >= 2 Then
                    For iShade = 0 To N
                        x1 = MyMinWT + iShade * MydH
                        x2 = x1 + MydH
                        ' The blue channel fades by AlphaOffset per band, and red and green equal
                        ' the band index. Band 0 is pure blue (0,0,255); band 4 with offset 25 is
                        ' (4,4,155).
                        Dim bAlpha As Integer = CInt(255 - iShade * AlphaOffset)
                        ItemColor = Color.FromArgb(iShade, iShade, bAlpha)
                        Draw_GridShade(g, x1, x2, ZArray, XArray, YArray, Xo, Yo, MyG, ItemColor)
                    Next
                End If
            Next
        Next
        ' With no active wall, yt becomes 0, so the strip between xt and xu is shaded over its
        ' full height.
        If DS.Staging(0).S(MyN).AnyWallIsActive = False Then yt = 0
        'DRAW SHADES WHERE WALL IS
        'DA SOffeTTO
        For iy = yt To j - 1
            ' This is the wall strip: columns xt to xu-1, rows from yt to the last cell row.
            For ix = xt To xu - 1
                nCount = -1
                wX(0) = ix ' WALL ARRAY COORDINATES    
                wY(0) = iy
                wX(1) = ix
                wY(1) = iy + 1
                wX(2) = ix + 1
                wY(2) = iy + 1
                wX(3) = ix + 1
                wY(3) = iy
                For jx = 0 To 3 'SINGOLA RIGA INERENTE CELLA
                    If Pw(wX(jx), wY(jx)).IsActive = True Then
                        nCount += 1
                        ReDim Preserve ZArray(nCount)
                        ReDim Preserve XArray(nCount)
                        ReDim Preserve YArray(nCount)
                        ZArray(nCount) = Pw(wX(jx), wY(jx)).X
                        XArray(nCount) = Pw(wX(jx), wY(jx)).Y
                        YArray(nCount) = Pw(wX(jx), wY(jx)).H
                    End If
                Next
                If nCount >= 2 Then
                    For iShade = 0 To N
                        x1 = MyMinWT + iShade * MydH
                        x2 = x1 + MydH
                        Dim bAlpha As Integer = CInt(255 - iShade * AlphaOffset)
                        ItemColor = Color.FromArgb(iShade, iShade, bAlpha)
                        Draw_GridShade(g, x1, x2, ZArray, XArray, YArray, Xo, Yo, MyG, ItemColor)
                    Next
                End If
            Next
        Next
        ' This is the right pass: every row, and columns from xu to the last cell column.
        For iy = 0 To j - 1
            For ix = xu To i - 1
                nCount = -1
                wX(0) = ix ' WALL ARRAY COORDINATES    
                wY(0) = iy
                wX(1) = ix
                wY(1) = iy + 1
                wX(2) = ix + 1
                wY(2) = iy + 1
                wX(3) = ix + 1
                wY(3) = iy
                For jx = 0 To 3 'SINGOLA RIGA INERENTE CELLA
                    If Pw(wX(jx), wY(jx)).IsActive = True Then
                        nCount += 1
                        ReDim Preserve ZArray(nCount)
                        ReDim Preserve XArray(nCount)
                        ReDim Preserve YArray(nCount)
                        ZArray(nCount) = Pw(wX(jx), wY(jx)).X
                        XArray(nCount) = Pw(wX(jx), wY(jx)).Y
                        YArray(nCount) = Pw(wX(jx), wY(jx)).H
                    End If
                Next
                If nCount >= 2 Then
                    For iShade = 0 To N
                        x1 = MyMinWT + iShade * MydH
                        x2 = x1 + MydH
                        Dim bAlpha As Integer = CInt(255 - iShade * AlphaOffset)
                        ItemColor = Color.FromArgb(iShade, iShade, bAlpha)
                        Draw_GridShade(g, x1, x2, ZArray, XArray, YArray, Xo, Yo, MyG, ItemColor)
                    Next
                End If
            Next
        Next
        ' ***************************DRAW LEGEND 
        Dim MyTitle As String = "H"
        ' The legend title shows the length unit of the project, for example "H (m)".
        MyTitle += " (" & DS.ProjectInfo.UnitL & ")"
        Try
            ' x1 and y1 hold the red/green and blue values of the last band (N), matching the
            ' colours used above. Any exception from the legend drawing is swallowed.
            x1 = N
            y1 = 255 - N * AlphaOffset
            DrawShadeMeasure(g, x1Legend, y1Legend, 15, 130, MyMinWT, MyMaxWT, N, MyTitle, 8, 0, x1, 0, x1, 255, y1)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shades u in the same way as DrawGWTshades, with some differences. The band step depends on
    ''' the unit system. Wall width comes from Wsec rather than myW, and the wall columns are
    ''' matched after rounding X to two decimals. The wall strip starts at the row for myW.Top -
    ''' myW.L.
    ''' </summary>
    Public Sub DrawGWTshadesU(ByRef g As Graphics, ByRef myW As WallInstance, ByRef Pw As GroundWaterPoint(,), ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByRef DS As DesignSection, ByRef x1Legend As Integer, ByRef y1Legend As Integer, ByRef Wsec As MOD_Walls.Wall)
        Dim ix As Integer
        Dim iy As Integer
        Dim jx As Integer
        Dim jy As Integer
        Dim i As Integer = Pw.GetUpperBound(0)
        Dim j As Integer = Pw.GetUpperBound(1)
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        Dim MyMaxU As Double
        Dim MyMinU As Double
        Dim MyDU As Double = 0.5
        Dim AlphaOffset As Double = 10
        Dim ItemColor As Color
        Dim dx As Double = myW.L / myW.Nd
        Dim dy As Double = dx
        Dim WOffset As Double = Wsec.GetPileOffsetBasedOnWallType()
        ' The step is 0.5 in unit system 1 and 20 in unit system 2. Higher systems divide 20 by
        ' the S factor of UnitConvert entry UnitSystem-1 and round to a whole number.
        If DS.MyInfo.UnitSystem = 2 Then MyDU = 20
        If DS.MyInfo.UnitSystem > 2 Then MyDU = Math.Round(20 / UnitConvert(DS.MyInfo.UnitSystem - 1).S, 0)
        MyMaxU = -Math.Pow(10, 10)
        MyMinU = Math.Pow(10, 10)
        For ix = 0 To i
            For iy = 0 To j
                If Pw(ix, iy).IsActive = True Then
                    If Pw(ix, iy).u > MyMaxU Then MyMaxU = Pw(ix, iy).u
                    If Pw(ix, iy).u < MyMinU Then MyMinU = Pw(ix, iy).u
                End If
            Next
        Next
        ' With step 20 and u from 3.2 to 47.9, the range becomes -20 to 60, which gives 5 bands (N
        ' = 4).
        MyMinU = Int(MyMinU / MyDU) * MyDU - MyDU
        MyMaxU = Int(MyMaxU / MyDU) * MyDU + MyDU
        Dim N As Integer = -1
        For dh = MyMinU To MyMaxU Step MyDU
            N += 1
        Next
        ' Starting from 10 per band, the fade is capped as before so that green stays at or above
        ' 0.
        If AlphaOffset * N > 255 Then AlphaOffset = 255 / N
        Dim xt As Integer = Nothing
        Dim xu As Integer = Nothing
        Dim yt As Integer = Nothing
        ' Rounding both sides to two decimals lets grid X values that carry floating-point noise
        ' still match the wall faces exactly.
        Dim myxW As Double = Math.Round(myW.X, 2)
        Dim myxPileOffset As Double = Math.Round((myW.X + (Wsec.W + WOffset)), 2)
        For ix = 0 To i
            If Math.Round(Pw(ix, 0).X, 2) = myxW Then xt = ix
            If Math.Round(Pw(ix, 0).X, 2) = myxPileOffset Then xu = ix
        Next
        If xt = 0 Then
            For ix = 0 To i
                If Pw(ix, 0).X >= myW.X - dx And Pw(ix, 0).X <= myW.X + dx Then
                    xt = ix
                    Exit For
                End If
            Next
        End If
        If xu = 0 Then
            For ix = 0 To i
                If Pw(ix, 0).X >= myW.X + (Wsec.W + WOffset) - dx And Pw(ix, 0).X <= myW.X + (Wsec.W + WOffset) + dx Then
                    xu = ix
                    Exit For
                End If
            Next
        End If
        For iy = 0 To j
            ' The target row is at the wall toe, Top minus length L, rather than at a staged
            ' bottom. This method never resets yt for an inactive wall.
            If Pw(xt, iy).Y = myW.Top - myW.L Then yt = iy
        Next
        If yt = 0 Then
            For iy = 0 To j
                If DS.MyInfo.UnitSystem = 1 Then
                    If Pw(xt, iy).Y >= myW.Top - myW.L - dy And Pw(xt, iy).Y <= myW.Top - myW.L + dy Then
                        yt = iy
                        Exit For
                    End If
                Else
                    If Pw(xt, iy).Y >= myW.Top - myW.L - dy And Pw(xt, iy).Y <= myW.Top - myW.L + dy Then
                        yt = iy
                        Exit For
                    End If
                End If
            Next
        End If
        ' ************DRAW SHADES FOR WALL LEFT *********************
        'PARAMETRI
        Dim nCount As Integer
        Dim wX(3) As Integer
        Dim wY(3) As Integer
        Dim ZArray() As Double
        Dim XArray() As Double
        Dim YArray() As Double
        For iy = 0 To j - 1
            For ix = 0 To xt - 1
                nCount = -1
                wX(0) = ix ' WALL ARRAY COORDINATES    
                wY(0) = iy
                wX(1) = ix
                wY(1) = iy + 1
                wX(2) = ix + 1
                wY(2) = iy + 1
                wX(3) = ix + 1
                wY(3) = iy
                For jx = 0 To 3 'SINGOLA RIGA INERENTE CELLA
                    If Pw(wX(jx), wY(jx)).IsActive = True Then
                        nCount += 1
                        ReDim Preserve ZArray(nCount)
                        ReDim Preserve XArray(nCount)
                        ReDim Preserve YArray(nCount)
                        ZArray(nCount) = Pw(wX(jx), wY(jx)).X
                        XArray(nCount) = Pw(wX(jx), wY(jx)).Y
                        YArray(nCount) = Pw(wX(jx), wY(jx)).u
                    End If
                Next
                If nCount >= 2 Then
                    For iShade = 0 To N
                        x1 = MyMinU + iShade * MyDU
                        x2 = x1 + MyDU
                        Dim bAlpha As Integer = CInt(255 - iShade * AlphaOffset)
                        ' Red rises by half the fade step and green falls by the full step, while
                        ' blue stays at 255. Band 0 is cyan (0,255,255); band 4 with offset 10 is
                        ' (20,215,255).
                        Dim bMain As Integer = CInt(AlphaOffset * iShade / 2)
                        ItemColor = Color.FromArgb(bMain, bAlpha, 255)
                        Draw_GridShade(g, x1, x2, ZArray, XArray, YArray, Xo, Yo, MyG, ItemColor)
                    Next
                End If
            Next
        Next
        'DRAW SHADES WHERE WALL IS
        'DA SOffeTTO
        For iy = yt To j - 1
            For ix = xt To xu - 1
                nCount = -1
                wX(0) = ix ' WALL ARRAY COORDINATES    
                wY(0) = iy
                wX(1) = ix
                wY(1) = iy + 1
                wX(2) = ix + 1
                wY(2) = iy + 1
                wX(3) = ix + 1
                wY(3) = iy
                For jx = 0 To 3 'SINGOLA RIGA INERENTE CELLA
                    If Pw(wX(jx), wY(jx)).IsActive = True Then
                        nCount += 1
                        ReDim Preserve ZArray(nCount)
                        ReDim Preserve XArray(nCount)
                        ReDim Preserve YArray(nCount)
                        ZArray(nCount) = Pw(wX(jx), wY(jx)).X
                        XArray(nCount) = Pw(wX(jx), wY(jx)).Y
                        YArray(nCount) = Pw(wX(jx), wY(jx)).u
                    End If
                Next
                If nCount >= 2 Then
                    For iShade = 0 To N
                        x1 = MyMinU + iShade * MyDU
                        x2 = x1 + MyDU
                        Dim bAlpha As Integer = CInt(255 - iShade * AlphaOffset)
                        Dim bMain As Integer = CInt(AlphaOffset * iShade / 2)
                        ItemColor = Color.FromArgb(bMain, bAlpha, 255)
                        Draw_GridShade(g, x1, x2, ZArray, XArray, YArray, Xo, Yo, MyG, ItemColor)
                    Next
                End If
            Next
        Next
        For iy = 0 To j - 1
            For ix = xu To i - 1
                nCount = -1
                wX(0) = ix ' WALL ARRAY COORDINATES    
                wY(0) = iy
                wX(1) = ix
                wY(1) = iy + 1
                wX(2) = ix + 1
                wY(2) = iy + 1
                wX(3) = ix + 1
                wY(3) = iy
                For jx = 0 To 3 'SINGOLA RIGA INERENTE CELLA
                    If Pw(wX(jx), wY(jx)).IsActive = True Then
                        nCount += 1
                        ReDim Preserve ZArray(nCount)
                        ReDim Preserve XArray(nCount)
                        ReDim Preserve YArray(nCount)
                        ZArray(nCount) = Pw(wX(jx), wY(jx)).X
                        XArray(nCount) = Pw(wX(jx), wY(jx)).Y
                        YArray(nCount) = Pw(wX(jx), wY(jx)).u
                    End If
                Next
                If nCount >= 2 Then
                    For iShade = 0 To N
                        x1 = MyMinU + iShade * MyDU
                        x2 = x1 + MyDU
                        Dim bAlpha As Integer = CInt(255 - iShade * AlphaOffset)
                        Dim bMain As Integer = CInt(AlphaOffset * iShade / 2)
                        ItemColor = Color.FromArgb(bMain, bAlpha, 255)
                        Draw_GridShade(g, x1, x2, ZArray, XArray, YArray, Xo, Yo, MyG, ItemColor)
                    Next
                End If
            Next
        Next
        ' ***************************DRAW LEGEND 
        Dim MyTitle As String = "u"
        MyTitle += " (" & DS.ProjectInfo.UnitS & ")"
        Try
            ' These are the red and green values of the last band, N * AlphaOffset / 2 and 255 - N
            ' * AlphaOffset, which keeps the legend consistent with the shading colours.
            x1 = AlphaOffset * N / 2
            y1 = 255 - N * AlphaOffset
            DrawShadeMeasure(g, x1Legend, y1Legend, 15, 130, MyMinU, MyMaxU, N, MyTitle, 8, 0, x1, 255, y1, 255, 255)
        Catch ex As Exception
        End Try
    End Sub
End Module
End Namespace
