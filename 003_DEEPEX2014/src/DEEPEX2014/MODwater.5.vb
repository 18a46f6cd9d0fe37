' Shades a groundwater grid by hydraulic factor of safety, draws vertical colour-scale legends,
' suggests an iteration count for the seepage solver, and runs the finite-difference flow
' solution. DrawGWTshades_FS finds the FS range over submerged points. It then shades grid cells
' in three column bands around the wall through Draw_GridShade, labels low-FS nodes, and ends by
' calling DrawShadeMeasureWithLowerLimit for its legend. Solve_FiniteDifferenceFlow builds the
' node grid, sets nodes and boundaries, fixes three heads, iterates, places pressures and computes
' flows and velocities. It reports success through MyST.FlowNetIsCalculated.
Imports DEEPEX2014.MODMain
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MODwater

Namespace DEEPEX2014
Partial Module MODwater


    ''' <summary>
    ''' Draws filled FS(hyd) contour bands over the grid Pw, whose first index runs along X
    ''' (columns) and second along Y (rows). Each cell whose corners carry pressure is split into
    ''' colour bands of width FSShadeInt by Draw_GridShade. Nodes with FS up to 1.15 are then
    ''' labelled and a legend is drawn at x1Legend, y1Legend.
    ''' </summary>
    Public Sub DrawGWTshades_FS(ByRef g As Graphics, ByRef myW As MOD_WallTemplate.WallInstance,
                                ByRef Pw(,) As GroundWaterPoint, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation,
                                ByVal Xo As Integer, ByVal Yo As Integer,
                                ByVal MyN As Integer,
                                ByRef MyST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                ByRef x1Legend As Integer, ByRef y1Legend As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim i, j, nColor, RR1, RR2, GG As Integer
        Dim MyJmax As Integer = Pw.GetUpperBound(0)
        Dim MyKmax As Integer = Pw.GetUpperBound(1)
        Dim SH1, SH2, FSmin, FSmax, intINT As Double
        Dim FSmaxMaxLimit As Double = 3.0
        Dim FSShadeInt As Double = 0.2
        Dim MyPercent As Double = 10
        ' Grid spacing estimate (wall length over its divisions), used below as the tolerance when
        ' an exact node match for the wall or toe is not found.
        Dim dxJ As Double = myW.L / myW.Nd
        Dim dxJ2 As Double = dxJ
        Dim LimitI As Double = P3.WallSections(myW.MyWallIndex).GetPileOffsetBasedOnWallType
        ' Horizontal distance from the wall X to the right-hand column limit: section width plus
        ' pile offset.
        Dim LimitI2 As Double = P3.WallSections(myW.MyWallIndex).W + LimitI
        Dim MyHyDyn(MyJmax) As Double
        ' j is still 0 here, so each column's surface elevation is taken at the X of its first-row
        ' node.
        For i = 0 To MyJmax
            MyHyDyn(i) = MOD_DeepCalculator.Y_Surface(MyN, Pw(i, j).X, MyST, myW, P3, False)
        Next
        If DS.MyInfo.UnitSystem = 2 Then
            FSShadeInt = 0.2
        End If
        ' Sentinels so the first qualifying node sets both limits; if no node qualifies they stay,
        ' the loop at the colour count runs zero times and NumberOfColors is 0.
        FSmax = -10000000000.0
        FSmin = 10000000000.0
        For i = 0 To MyJmax
            For j = 0 To MyKmax
                ' Only nodes at or below the column's surface, below the water table and with
                ' positive FShyd set the range.
                If Pw(i, j).Y <= MyHyDyn(i) And Not Pw(i, j).IsAboveGWT Then
                    If Pw(i, j).FShyd > 0.0 Then
                        If Pw(i, j).FShyd > FSmax Then FSmax = Pw(i, j).FShyd
                        If Pw(i, j).FShyd < FSmin Then FSmin = Pw(i, j).FShyd
                    End If
                End If
            Next j
        Next i
        ' Widen the range outward to whole shade steps, e.g. FSmin 0.73 gives Int(3.65)*0.2-0.2 =
        ' 0.4 and FSmax 1.85 gives Int(9.25)*0.2+0.2 = 2.0, then FSmax is capped at 3.0.
        FSmin = Int(FSmin / FSShadeInt) * FSShadeInt - FSShadeInt
        FSmax = Int(FSmax / FSShadeInt) * FSShadeInt + FSShadeInt
        FSmax = Math.Min(FSmax, FSmaxMaxLimit)
        Dim NumberOfColors As Integer = 0
        ' Counts the band edges from FSmin up to FSmax in steps of FSShadeInt.
        For SH1 = FSmin To FSmax Step FSShadeInt
            NumberOfColors = NumberOfColors + 1
        Next

        ' MyPercent is the red increment per band; capping it keeps nColor*MyPercent within 255
        ' for Color.FromArgb. For example 30 bands give 300, so MyPercent becomes 8.5 and the top
        ' band reaches 255.
        If MyPercent * NumberOfColors > 255 Then
            MyPercent = 255 / NumberOfColors
        End If


        Dim IxLim1, IxLim2, Jctrl As Integer

        ' Exact match (to two decimals) of the column at the wall and of the column at wall X +
        ' LimitI2; if several match, the last one wins.
        For i = 0 To MyJmax
            If Math.Round(Pw(i, 0).X, 2) = Math.Round(myW.X, 2) Then
                IxLim1 = i
            End If
            If Math.Round(Pw(i, 0).X, 2) = Math.Round(myW.X + LimitI2, 2) Then
                IxLim2 = i
            End If
        Next

        ' Zero doubles as the not-found marker, so a failed exact match falls back to the first
        ' column within ±dxJ of the target.
        If IxLim1 = 0 Then
            For i = 0 To MyJmax
                If Pw(i, 0).X >= myW.X - dxJ And Pw(i, 0).X <= myW.X + dxJ Then
                    IxLim1 = i
                    Exit For
                End If
            Next
        End If

        If IxLim2 = 0 Then
            For i = 0 To MyJmax
                If Pw(i, 0).X >= myW.X + LimitI2 - dxJ And Pw(i, 0).X <= myW.X + LimitI2 + dxJ Then
                    IxLim2 = i
                    Exit For
                End If
            Next
        End If

        ' Jctrl is the row whose Y equals the wall toe (Top - L) in the wall column, with a ±dxJ
        ' search as fallback.
        For j = 0 To MyKmax
            If Pw(IxLim1, j).Y = myW.Top - myW.L Then Jctrl = j
        Next
        If Jctrl = 0 Then
            For j = 0 To MyKmax
                If DS.MyInfo.UnitSystem = 1 Then
                    If Pw(IxLim1, j).Y >= myW.Top - myW.L - dxJ And Pw(IxLim1, j).Y <= myW.Top - myW.L + dxJ Then
                        Jctrl = j
                        Exit For
                    End If
                Else
                    If Pw(IxLim1, j).Y >= myW.Top - myW.L - dxJ And Pw(IxLim1, j).Y <= myW.Top - myW.L + dxJ Then
                        Jctrl = j
                        Exit For
                    End If
                End If
            Next
        End If
        ' Corner index pairs of one cell, in order (i,j), (i,j+1), (i+1,j+1), (i+1,j), going round
        ' the cell.
        Dim MyXa(3), MyYa(3) As Integer
        ' Shared across all cells; each cell resizes them with ReDim Preserve to its own count of
        ' selected corners before use.
        Dim xa(), ya(), Za() As Double


        ' Band 1: every row of every cell left of the wall column.
        For j = 0 To MyKmax - 1
            For i = 0 To IxLim1 - 1
                Dim nMemberSelected As Integer = -1
                MyXa(0) = i
                MyYa(0) = j
                MyXa(1) = i
                MyYa(1) = j + 1
                MyXa(2) = i + 1
                MyYa(2) = j + 1
                MyXa(3) = i + 1
                MyYa(3) = j

                'Checking members in a grid
                For iMember = 0 To 3
                    Dim Px As Integer = MyXa(iMember)
                    Dim Py As Integer = MyYa(iMember)
                    ' A corner counts only if it is active and has non-negative pressure.
                    If Pw(Px, Py).u >= 0.0 And Pw(Px, Py).IsActive Then
                        nMemberSelected = nMemberSelected + 1
                        ReDim Preserve xa(nMemberSelected)
                        ReDim Preserve ya(nMemberSelected)
                        ReDim Preserve Za(nMemberSelected)
                        xa(nMemberSelected) = Pw(Px, Py).X
                        ya(nMemberSelected) = Pw(Px, Py).Y
                        ' Positive pressure uses FShyd capped at 3.0; zero pressure is given FSmax
                        ' so it falls into the top band.
                        If Pw(Px, Py).u > 0 Then
                            Za(nMemberSelected) = Math.Min(Pw(Px, Py).FShyd, FSmaxMaxLimit)
                        Else
                            Za(nMemberSelected) = FSmax
                        End If
                    End If
                Next iMember


                ' nMemberSelected is a zero-based index, so 2 means at least three corners, enough
                ' for a triangle or the full quad.
                If nMemberSelected >= 2 Then 'at least one grid
                    ' Each band SH1..SH2 is passed to Draw_GridShade. With MyPercent 10 and nColor
                    ' 4, RR1 = 40 and GG = 20, giving (255,40,20) when the cell's first corner has
                    ' FS ≤ 1 and (40,20,255) otherwise.
                    For nColor = 0 To NumberOfColors
                        SH1 = FSmin + nColor * FSShadeInt
                        SH2 = SH1 + FSShadeInt
                        RR1 = CInt(nColor * MyPercent)
                        GG = CInt(MyPercent * nColor / 2.0)
                        Dim SHADEcolor As Color
                        If Za(0) <= 1 Then
                            SHADEcolor = Color.FromArgb(255, RR1, GG)
                        Else
                            SHADEcolor = Color.FromArgb(RR1, GG, 255)
                        End If
                        Draw_GridShade(g, SH1, SH2, xa, ya, Za, Xo, Yo, MyG, SHADEcolor)
                    Next nColor
                End If
            Next i
        Next j


        ' Band 2: cells between the wall column and IxLim2, taking only rows from the toe row
        ' Jctrl onward.
        For j = Jctrl To MyKmax - 1
            For i = IxLim1 To IxLim2 - 1
                Dim nMemberSelected As Integer = -1
                MyXa(0) = i
                MyYa(0) = j
                MyXa(1) = i
                MyYa(1) = j + 1
                MyXa(2) = i + 1
                MyYa(2) = j + 1
                MyXa(3) = i + 1
                MyYa(3) = j

                'Checking members in a grid
                For iMember = 0 To 3
                    Dim Px As Integer = MyXa(iMember)
                    Dim Py As Integer = MyYa(iMember)
                    If Pw(Px, Py).u >= 0.0 And Pw(Px, Py).IsActive Then
                        nMemberSelected = nMemberSelected + 1
                        ReDim Preserve xa(nMemberSelected)
                        ReDim Preserve ya(nMemberSelected)
                        ReDim Preserve Za(nMemberSelected)
                        xa(nMemberSelected) = Pw(Px, Py).X
                        ya(nMemberSelected) = Pw(Px, Py).Y
                        If Pw(Px, Py).u > 0 Then
                            Za(nMemberSelected) = Math.Min(Pw(Px, Py).FShyd, FSmaxMaxLimit)
                        Else
                            Za(nMemberSelected) = FSmax
                        End If
                    End If
                Next iMember


                If nMemberSelected >= 2 Then 'at least one grid
                    For nColor = 0 To NumberOfColors
                        SH1 = FSmin + nColor * FSShadeInt
                        SH2 = SH1 + FSShadeInt
                        RR1 = CInt(nColor * MyPercent)
                        GG = CInt(MyPercent * nColor / 2.0)
                        Dim SHADEcolor As Color
                        If Za(0) <= 1 Then
                            SHADEcolor = Color.FromArgb(255, RR1, GG)
                        Else
                            SHADEcolor = Color.FromArgb(RR1, GG, 255)
                        End If
                        Draw_GridShade(g, SH1, SH2, xa, ya, Za, Xo, Yo, MyG, SHADEcolor)
                    Next nColor
                End If
            Next i
        Next j

        'Next square shades:
        Try
            ' Band 3: every row right of IxLim2. The Try makes an exception end only this band, so
            ' the grid labels and legend are still drawn.
            For j = 0 To MyKmax - 1
                For i = IxLim2 To MyJmax - 1

                    If i = 71 And j = 6 Then
                        i = i
                    End If

                    Dim nMemberSelected As Integer = -1
                    MyXa(0) = i
                    MyYa(0) = j
                    MyXa(1) = i
                    MyYa(1) = j + 1
                    MyXa(2) = i + 1
                    MyYa(2) = j + 1
                    MyXa(3) = i + 1
                    MyYa(3) = j

                    'Checking members in a grid
                    For iMember = 0 To 3
                        Dim Px As Integer = MyXa(iMember)
                        Dim Py As Integer = MyYa(iMember)
                        If Pw(Px, Py).u >= 0.0 And Pw(Px, Py).IsActive Then
                            nMemberSelected = nMemberSelected + 1
                            ReDim Preserve xa(nMemberSelected)
                            ReDim Preserve ya(nMemberSelected)
                            ReDim Preserve Za(nMemberSelected)
                            xa(nMemberSelected) = Pw(Px, Py).X
                            ya(nMemberSelected) = Pw(Px, Py).Y
                            If Pw(Px, Py).u > 0 Then
                                Za(nMemberSelected) = Math.Min(Pw(Px, Py).FShyd, FSmaxMaxLimit)
                            Else
                                Za(nMemberSelected) = FSmax
                            End If
                        End If
                    Next iMember


                    If nMemberSelected >= 2 Then 'at least one grid
                        For nColor = 0 To NumberOfColors
                            SH1 = FSmin + nColor * FSShadeInt
                            SH2 = SH1 + FSShadeInt
                            RR1 = CInt(nColor * MyPercent)
                            GG = CInt(MyPercent * nColor / 2.0)
                            Dim SHADEcolor As Color
                            If Za(0) <= 1 Then
                                SHADEcolor = Color.FromArgb(255, RR1, GG)
                            Else
                                SHADEcolor = Color.FromArgb(RR1, GG, 255)
                            End If
                            Draw_GridShade(g, SH1, SH2, xa, ya, Za, Xo, Yo, MyG, SHADEcolor)
                        Next nColor
                    End If
                Next i
            Next j
        Catch ex As Exception
            i = i
            j = j
        End Try


        'Draw grid
        Dim myTextSize As Double = 1.15
        ' Labels only nodes with positive pressure and FShyd at or below myTextSize.
        For i = 0 To MyJmax
            For j = 0 To MyKmax
                If Pw(i, j).u > 0.0 Then
                    If Pw(i, j).FShyd <= myTextSize Then
                        DrawGroundWaterGrid_Point(g, Pw(i, j), MyG, MyI, Xo, Yo, Pw(i, j).FShyd, 2)
                    End If
                End If
            Next j
        Next i

        'Legend----------------------------------
        Dim myTitle As String = "FS HYD"
        Dim MyGx As Integer = Xo + (MyG.Xmax - MyG.Xmin) * MyG.ScaleX - 100#
        Dim MyFont As Font
        Dim CL1, CL2 As Color
        Try
            ' CL1 is the colour of band 0, i.e. pure red (255,0,0), and is the legend colour at
            ' FSmin.
            nColor = 0
            RR1 = nColor * MyPercent
            GG = CInt(MyPercent * nColor / 2.0)

            Dim FontSize As Single = 8.0
            CL1 = Color.FromArgb(255, RR1, GG)
            CL2 = Color.FromArgb(255, RR1, GG)
            ' When the range starts below 1.0, CL2 becomes the colour of the first band whose
            ' lower edge reaches 1.0. For example, FSmin 0.4 with step 0.2 stops at i = 3, giving
            ' (255,30,15) at MyPercent 10.
            If FSmin < 1.0 Then
                For i = 0 To NumberOfColors
                    Dim xBELOW As Double = FSmin + i * FSShadeInt
                    If xBELOW >= 1.0 Then
                        Exit For
                    End If
                Next
                nColor = i
                RR1 = nColor * MyPercent
                GG = CInt(MyPercent * nColor / 2.0)
                CL2 = Color.FromArgb(255, RR1, GG)
            End If


            ' Top-of-scale red and green for the blue family, matching the colour of the last band
            ' drawn on the grid.
            nColor = NumberOfColors
            RR1 = nColor * MyPercent
            GG = CInt(MyPercent * nColor / 2.0)


            ' The legend is a 15×130 bar from FSmin to FSmax with red 0→RR1, green 0→GG and blue
            ' fixed at 255. Entries at or below 1.0 are recoloured between CL1 and CL2, matching
            ' the red family used for cells with FS ≤ 1.
            DrawShadeMeasureWithLowerLimit(g, x1Legend, y1Legend, 15, 130, FSmin, FSmax, NumberOfColors, myTitle, FontSize,
                            0, RR1, 0, GG, 255, 255, 1.0, CL1, CL2)
        Catch ex As Exception
        End Try
        '----------------------------------

    End Sub

    ''' <summary>
    ''' Draws a vertical legend of nINT stacked rectangles, with colour stepped linearly from
    ''' (R1,G1,B1) towards (R2,G2,B2) and value labels from VAL1 downward. The last row uses step
    ''' nINT-1, so R2/G2/B2 itself is never reached.
    ''' </summary>
    Public Sub DrawShadeMeasure(ByRef g As Graphics, ByRef MyX As Integer, ByRef MyY As Integer,
                                           ByRef MyW As Integer, ByRef MyH As Integer, ByRef VAL1 As Double,
                                           ByRef VAL2 As Double, ByRef nINT As Integer, ByRef myTitle As String,
                                           ByRef Fsize As Single, ByRef R1 As Integer, ByRef R2 As Integer,
                                           ByRef G1 As Integer, ByRef G2 As Integer, ByRef B1 As Integer,
                                           ByRef B2 As Integer)
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MySolidBrush As SolidBrush = New SolidBrush(Color.Red)
        Dim MyFont As Font = New Font("Arial", Fsize)
        Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
        MySolidBrush.Color = Color.FromArgb(R1, G1, B1)
        Dim strLabel As String
        Dim xi, yi, dx, dy, ix, nSkip, numSkip As Integer
        Dim Rd, Gd, Bd, dVAL As Double

        ' Value step per row; nINT of 0 makes the CInt of MyH/ix throw inside the Try, so nothing
        ' is drawn.
        dVAL = (VAL2 - VAL1) / nINT


        Try
            ix = nINT
            xi = MyX
            dx = MyW
            Dim xp As Integer = MyX + MyW + 5
            Rd = (R2 - R1) / ix
            Gd = (G2 - G1) / ix
            Bd = (B2 - B1) / ix
            ' Integer row height, so the bar is nINT*dy tall and may differ slightly from MyH,
            ' where the VAL2 label is placed.
            dy = CInt(MyH / ix)
            nSkip = 1
            ' Rows under 15 px get labels on every second row, e.g. dy 10 gives CInt(1.5) = 2.
            ' Rows of 14 px give CInt(1.07) = 1, so every row is labelled.
            If dy < 15 Then nSkip = CInt(Math.Min(2, 15 / dy))
            ' Starting one below nSkip makes the first row labelled.
            numSkip = nSkip - 1
            For i = 0 To nINT - 1
                Dim RR1 As Integer = CInt(R1 + Rd * i)   'RGB 
                Dim Gg1 As Integer = CInt(G1 + Gd * i)   'RGB
                Dim Bb1 As Integer = CInt(B1 + Bd * i)
                MySolidBrush.Color = Color.FromArgb(RR1, Gg1, Bb1)
                yi = MyY + dy * i
                g.FillRectangle(MySolidBrush, xi, yi, dx, dy)
                g.DrawRectangle(MyPen, xi, yi, dx, dy)
                ' The rounded Double is converted implicitly to text.
                strLabel = Math.Round(VAL1 + i * dVAL, 2)
                numSkip = numSkip + 1
                If numSkip = nSkip Then
                    g.DrawString(strLabel, MyFont, myTextBrush, CSng(xp), CSng(yi - 5))
                    g.DrawLine(MyPen, xi + dx, yi, xi + dx + 5, yi)
                    numSkip = 0
                End If
            Next i
            ' Closing label at the bar's nominal bottom edge.
            strLabel = Math.Round(VAL2, 2)
            g.DrawString(strLabel, MyFont, myTextBrush, CSng(xp), CSng(MyY + MyH - 5))
            g.DrawString(myTitle, MyFont, myTextBrush, CSng(MyX - 5), CSng(MyY - 20))
        Catch ex As Exception
        End Try
        ' Disposed after the Try, so the pens, brushes and font are freed even when drawing
        ' throws.
        MyPen.Dispose()
        MySolidBrush.Dispose()
        MyFont.Dispose()
        myTextBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Same legend as DrawShadeMeasure, except rows whose rounded value is at or below LowLimit get
    ''' a separate colour scale. That scale has MyCL1 at VAL1 and MyCL2 at LowLimit, so the low end
    ''' of the scale can use another hue.
    ''' </summary>
    Public Sub DrawShadeMeasureWithLowerLimit(ByRef g As Graphics, ByRef MyX As Integer, ByRef MyY As Integer,
                                           ByRef MyW As Integer, ByRef MyH As Integer, ByRef VAL1 As Double,
                                           ByRef VAL2 As Double, ByRef nINT As Integer, ByRef myTitle As String,
                                           ByRef Fsize As Single, ByRef R1 As Integer, ByRef R2 As Integer,
                                           ByRef G1 As Integer, ByRef G2 As Integer, ByRef B1 As Integer,
                                           ByRef B2 As Integer, ByRef LowLimit As Double,
                                           ByRef MyCL1 As Color, ByRef MyCL2 As Color)
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MySolidBrush As SolidBrush = New SolidBrush(Color.Red)
        Dim MyFont As Font = New Font("Arial", Fsize)
        Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
        MySolidBrush.Color = Color.FromArgb(R1, G1, B1)
        Dim strLabel As String
        Dim xi, yi, dx, dy, ix, nSkip, numSkip As Integer
        Dim Rd, Gd, Bd, dVAL, MyVal As Double

        dVAL = (VAL2 - VAL1) / nINT


        Try
            ix = nINT
            xi = MyX
            dx = MyW
            Dim xp As Integer = MyX + MyW + 5
            Rd = (R2 - R1) / ix
            Gd = (G2 - G1) / ix
            Bd = (B2 - B1) / ix
            dy = CInt(MyH / ix)
            nSkip = 1
            If dy < 15 Then nSkip = CInt(Math.Min(2, 15 / dy))
            numSkip = nSkip - 1
            For i = 0 To nINT - 1
                Dim RR1 As Integer = CInt(R1 + Rd * i)   'RGB 
                Dim Gg1 As Integer = CInt(G1 + Gd * i)   'RGB
                Dim Bb1 As Integer = CInt(B1 + Bd * i)
                'Adjust colors
                MyVal = Math.Round(VAL1 + i * dVAL, 2)
                If MyVal <= LowLimit Then
                    ' Each channel is computed separately by Find_VALinBetweenX, passing VAL1 with
                    ' the MyCL1 channel and LowLimit with the MyCL2 channel.
                    RR1 = Find_VALinBetweenX(MyVal, VAL1, MyCL1.R, LowLimit, MyCL2.R)
                    Gg1 = Find_VALinBetweenX(MyVal, VAL1, MyCL1.G, LowLimit, MyCL2.G)
                    Bb1 = Find_VALinBetweenX(MyVal, VAL1, MyCL1.B, LowLimit, MyCL2.B)
                End If
                MySolidBrush.Color = Color.FromArgb(RR1, Gg1, Bb1)
                yi = MyY + dy * i
                g.FillRectangle(MySolidBrush, xi, yi, dx, dy)
                g.DrawRectangle(MyPen, xi, yi, dx, dy)
                strLabel = Math.Round(VAL1 + i * dVAL, 2)
                numSkip = numSkip + 1
                If numSkip = nSkip Then
                    g.DrawString(strLabel, MyFont, myTextBrush, CSng(xp), CSng(yi - 5))
                    g.DrawLine(MyPen, xi + dx, yi, xi + dx + 5, yi)
                    numSkip = 0
                End If
            Next i
            strLabel = Math.Round(VAL2, 2)
            g.DrawString(strLabel, MyFont, myTextBrush, CSng(xp), CSng(MyY + MyH - 5))
            g.DrawString(myTitle, MyFont, myTextBrush, CSng(MyX - 5), CSng(MyY - 20))
        Catch ex As Exception
        End Try
        MyPen.Dispose()
        MySolidBrush.Dispose()
        MyFont.Dispose()
        myTextBrush.Dispose()
    End Sub
    ''' <summary>
    ''' Legend with a fixed 0.1 step from 0 up to VALmax capped at 1.4, coloured per row by
    ''' interpolatedColor. The font is owned by the caller and is not disposed here.
    ''' </summary>
    Public Sub DrawShadeMeasureWithInterColorUpperLimit1(ByRef g As Graphics, ByRef MyX As Integer, ByRef MyY As Integer,
                                           ByRef MyW As Integer, ByRef MyH As Integer, ByRef VALmax As Double,
                                           ByRef myTitle As String, ByRef Fsize As Single, ByRef MyFont As Font)
        Dim MyPen As Pen = New Pen(Color.Black)
        Dim MySolidBrush As SolidBrush = New SolidBrush(Color.Red)
        Dim myTextBrush As SolidBrush = New SolidBrush(Color.Black)
        Dim strLabel As String
        Dim xi, yi, dx, dy, ix, nSkip, numSkip As Integer
        Dim dVAL, VAL1, VAL2, MyVal As Double

        VAL1 = 0.0
        VAL2 = Math.Min(VALmax, 1.4)

        dVAL = 0.1
        ' E.g. VALmax 2.3 gives VAL2 1.4 and 14 rows, while VALmax 0.85 gives Math.Round(8.5) = 8
        ' under banker's rounding. VALmax ≤ 0 gives 0 rows and the Try ends drawing.
        Dim nINT As Integer = Math.Round((VAL2 - VAL1) / dVAL)


        Try
            ix = nINT
            xi = MyX
            dx = MyW
            Dim xp As Integer = MyX + MyW + 5
            dy = CInt(MyH / ix)
            nSkip = 1
            If dy < 15 Then nSkip = CInt(Math.Min(2, 15 / dy))
            numSkip = nSkip - 1
            For i = 0 To nINT - 1
                MyVal = Math.Round(VAL1 + i * dVAL, 2)
                MySolidBrush.Color = interpolatedColor(MyVal)
                yi = MyY + dy * i
                g.FillRectangle(MySolidBrush, xi, yi, dx, dy)
                g.DrawRectangle(MyPen, xi, yi, dx, dy)
                strLabel = Math.Round(VAL1 + i * dVAL, 2)
                numSkip = numSkip + 1
                If numSkip = nSkip Then
                    g.DrawString(strLabel, MyFont, myTextBrush, CSng(xp), CSng(yi - 5))
                    g.DrawLine(MyPen, xi + dx, yi, xi + dx + 5, yi)
                    numSkip = 0
                End If
            Next i


            ' Above the cap the bottom label shows the true maximum prefixed "<=", e.g. "<=2.3".
            If VALmax <= 1.4 Then
                strLabel = Math.Round(VAL2, 2)
            Else
                strLabel = "<=" & Math.Round(VALmax, 2)
            End If

            g.DrawString(strLabel, MyFont, myTextBrush, CSng(xp), CSng(MyY + MyH - 5))
            g.DrawString(myTitle, MyFont, myTextBrush, CSng(MyX - 5), CSng(MyY - 20))
        Catch ex As Exception
        End Try
        MyPen.Dispose()
        MySolidBrush.Dispose()
        myTextBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Returns 200 unless the soil below the water level has a large spread of vertical
    ''' permeability Kz. If some layer has Kz = 0 it returns 1000; for a max/min ratio above 1e5 it
    ''' returns sqrt(ratio)/3, at least 10000.
    ''' </summary>
    Public Function WaterFlowSuggestedIterations(ByRef B As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef ELW As Double) As Integer
        WaterFlowSuggestedIterations = 200
        ' With two or fewer layers, or the water level in the last layer, the default of 200
        ' stands.
        If B.MyLayers.Count <= 2 Then Exit Function
        Dim N As Double = 1000
        Dim MyLindx As Integer = ModBorings.LayerIndexAtEL(B, ELW)
        If MyLindx = B.MyLayers.Count - 1 Then Exit Function
        Dim MyKz As New List(Of Double)
        Dim MY, My1, MykzMAX, MykzMIN As Double
        ' Collects Kz from the layer containing ELW down to the last layer.
        For L = MyLindx To B.MyLayers.Count - 1
            MyKz.Add(MySoils(B.MyLayers(L).LayerIndx).Kz)
        Next
        MykzMAX = List_FindMAX(MyKz)
        MykzMIN = List_FindMIN(MyKz)
        If MykzMIN = 0 Then
            WaterFlowSuggestedIterations = N
            Exit Function
        Else

            MY = MykzMAX / MykzMIN
        End If
        ' E.g. ratio 1e6 gives sqrt/3 ≈ 333, raised to 10000. Ratio 1e10 gives ≈ 33333 after the
        ' implicit Integer conversion. Ratios up to 1e5 keep 200.
        If MY > 100000.0 Then
            WaterFlowSuggestedIterations = Math.Sqrt(MY) / 3
            WaterFlowSuggestedIterations = Math.Max(WaterFlowSuggestedIterations, 10000)
        End If
    End Function

    Public Sub Solve_FiniteDifferenceFlow(ByVal MyN As Integer, ByVal Niter As Integer,
                                          ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef GRF As MODgraphs.GraphSetting,
                                          ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil),
                                          ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer,
                                          MyB As MOD_BoringClass.Boring, ByRef UseCustomLineMode As Boolean, ByRef MyWinst As MOD_WallTemplate.WallInstance,
                                          PlaceWaterPressuresFlowNet As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' KcenterStart and the jLeft/jCenter/jRight column indices get their values only from the
        ' grid setup call and are indexed right after it.
        Dim jc As Integer
        Dim jLeft, jCenter, jRight As Integer
        Dim KcenterStart() As Integer
        Try
            ' The vertical-wall and inclined-wall grid builders fill the same outputs.
            If Not MyWinst.WallIsInclined Then
                Set_GroundWaterGrid(MyN, MyWinst, MyST, MyST.Pwp, GWT, GRF, KcenterStart, jLeft, jCenter, jRight, MySoils, tempUserCode, DS, Windex, MyB, UseCustomLineMode, DS.GetWallSection(Windex, P3), P3, -1.0, -1.0)
            Else
                Set_GroundWaterGrid_InclinedWall(MyN, MyWinst, MyST, MyST.Pwp, GWT, GRF, KcenterStart, jLeft, jCenter, jRight, MySoils, tempUserCode, DS, Windex, MyB, UseCustomLineMode, DS.GetWallSection(Windex, P3), P3)
            End If
            ' Node activation must come before the default boundaries, which are applied to the
            ' same Pwp grid.
            Set_FullFlowNodes(MyN, MyW, MyST.Pwp, GWT, KcenterStart, jLeft, jCenter, jRight, MyST.AnyWallIsActive)
            Set_DefaultFlowBoundaries(MyN, MyW, MyST, MyST.Pwp, GWT, jLeft, jCenter, jRight, MyST.AnyWallIsActive, DS.Staging(Windex).Water)
            ' Fixes the head at the start row of the centre, left and last columns so the
            ' iteration has fixed reference heads on the grid.
            MyST.Pwp(jCenter, KcenterStart(jCenter)).DefinedHead = True
            MyST.Pwp(jLeft, KcenterStart(jLeft)).DefinedHead = True
            jc = MyST.Pwp.GetUpperBound(0)
            MyST.Pwp(jc, KcenterStart(jc)).DefinedHead = True
            ' PLAXIS mode uses the FEM-based routine; every other mode runs Niter
            ' finite-difference iterations from KcenterStart.
            If MyST.Water.Mode = MODwater.WaterModes.FiniteElement_PLAXIS Then
                Perform_FiniteDifferenceFlowIterationsFEM(DS, MyN, MyST.Pwp)
            Else
                Perform_FiniteDifferenceFlowIterations(MyST.Pwp, Niter, KcenterStart)
            End If
            MyST.FlowNetIsCalculated = True
            ' Pressures are placed from the solved heads before any wall pressures or flows use
            ' them.
            PlaceU_FiniteDifferenceFlow(MyST.Pwp, MyU, DS.ProjectInfo, DS.Staging(Windex).Water)

            ' Wall pressures from the flow net are written only on request.
            If PlaceWaterPressuresFlowNet Then
                U_Wall_FlowNet(MyN, MyST.Pwp, GWT,
                                           MyW, MyU, DS, Windex, MyWinst, DS.Staging(Windex).Water, P3)
            End If
            CalculateWaterFlows(MyN, MyST.Pwp, GWT, KcenterStart, jLeft, jCenter, jRight, -1, -1, -1, DS)

            ' The velocity field is derived from the final heads, so it runs last.
            MOD_WaterFlowNet.FlowNetCalculator.CalculateVelocityField(MyST.Pwp)
            MyST.FlowNetIsCalculated = True
        Catch ex As Exception
            ' Any exception in the chain, including after the early flag set, leaves the flag
            ' false. Callers therefore see true only when every step finished.
            MyST.FlowNetIsCalculated = False
        End Try
    End Sub

End Module
End Namespace
