' Holds one vehicle's body dimensions, its per-axle data (load, offset, width, tandem flag) and
' its per-step placement data (active flag, X, Y, Z and heading THETA in degrees); from these it
' builds wheel contact coordinates, writes and reads a line-based text record, and draws the
' vehicle in plan. FromString parses a record, sizes the arrays through Redimension, fills them
' and ends with GenerateCoordinates, so a parsed vehicle always has xA, yA and zA ready. ToString
' writes the same layout that FromString reads. DrawPlan reads the contact arrays at one step, so
' GenerateCoordinates (or Copy from a vehicle that has them) must run first. The contact arrays
' are indexed (axle, side 0 or 1, step).
Namespace DEEPEX2014
Partial Module MOD_Surcharges
    Partial Class Vehicle
        ''' <summary>
        ''' Copies every field into V2 and resizes V2's arrays to this vehicle's bounds; every
        ''' element up to those bounds is overwritten, so only the sizes of V2's old arrays matter.
        ''' </summary>
        Public Sub Copy(ByRef V2 As Vehicle)
            V2.name = name
            V2.Type = Type
            V2.Height = Height
            V2.Lend = Lend
            V2.Lfront = Lfront
            V2.Lstart = Lstart
            V2.Ltract = Ltract
            V2.Width = Width
            V2.WheelDiameter = WheelDiameter
            V2.WheelThick = WheelThick
            V2.nAxles = nAxles
            Dim i, j, k, nT, nA As Integer
            ' Bounds come from IsActive and AxleOffset alone; the other step and axle arrays must
            ' be at least as long, otherwise the loops below throw IndexOutOfRangeException.
            nT = IsActive.GetUpperBound(0)
            nA = AxleOffset.GetUpperBound(0)
            ReDim Preserve V2.AxleLoad(nA)
            ReDim Preserve V2.AxleWidth(nA)
            ReDim Preserve V2.AxleOffset(nA)
            ReDim Preserve V2.IsTandem(nA)
            ReDim Preserve V2.IsActive(nT)
            ReDim Preserve V2.X(nT)
            ReDim Preserve V2.Y(nT)
            ReDim Preserve V2.Z(nT)
            ReDim Preserve V2.THETA(nT)
            ' A plain ReDim zeroes V2's contact arrays, so they stay zero wherever the source's
            ' xA, yA or zA is Nothing.
            ReDim V2.xA(nA, 1, nT)
            ReDim V2.yA(nA, 1, nT)
            ReDim V2.zA(nA, 1, nT)

            For i = 0 To nA
                V2.AxleLoad(i) = AxleLoad(i)
                V2.AxleOffset(i) = AxleOffset(i)
                V2.AxleWidth(i) = AxleWidth(i)
                V2.IsTandem(i) = IsTandem(i)
            Next i
            For i = 0 To nT
                V2.IsActive(i) = IsActive(i)
                V2.X(i) = X(i)
                V2.Y(i) = Y(i)
                V2.Z(i) = Z(i)
                V2.THETA(i) = THETA(i)
            Next i
            For i = 0 To nA
                For k = 0 To nT
                    ' A non-Nothing source array must span at least (nA, 1, nT), the bounds taken
                    ' above.
                    If xA IsNot Nothing Then
                        V2.xA(i, 0, k) = xA(i, 0, k)
                        V2.xA(i, 1, k) = xA(i, 1, k)
                    End If
                    If yA IsNot Nothing Then
                        V2.yA(i, 0, k) = yA(i, 0, k)
                        V2.yA(i, 1, k) = yA(i, 1, k)
                    End If
                    If zA IsNot Nothing Then
                        V2.zA(i, 0, k) = zA(i, 0, k)
                        V2.zA(i, 1, k) = zA(i, 1, k)
                    End If
                Next k
            Next i

        End Sub
        ''' <summary>
        ''' nA is an axle count, so the axle arrays get upper bound nA - 1, while nST is already an
        ''' upper bound: nA = 3 and nST = 10 give axle indexes 0..2 and step indexes 0..10.
        ''' </summary>
        Public Sub Redimension(ByRef nA As Integer, ByRef nST As Integer)
            Dim i As Integer
            i = nA - 1

            ReDim Preserve AxleLoad(i)
            ReDim Preserve AxleWidth(i)
            ReDim Preserve AxleOffset(i)
            ReDim Preserve IsTandem(i)
            ReDim Preserve IsActive(nST)
            ReDim Preserve X(nST)
            ReDim Preserve Y(nST)
            ReDim Preserve Z(nST)
            ReDim Preserve THETA(nST)
            ' ReDim Preserve may change only the last dimension of a multidimensional array, so on
            ' a non-Nothing xA, yA or zA these lines fail when the axle count changes; FromString
            ' sets them to Nothing first, which turns this into a plain allocation.
            ReDim Preserve xA(i, 1, nST)
            ReDim Preserve yA(i, 1, nST)
            ReDim Preserve zA(i, 1, nST)


        End Sub
        ''' <summary>
        ''' Rebuilds the contact coordinates from scratch, so call it after any change to positions,
        ''' offsets or widths.
        ''' </summary>
        Public Sub GenerateCoordinates()
            Dim i, j, k, nA, nT As Integer
            Dim DY, xx(,), yy(,), Xp, Yp, TH As Double
            nA = AxleOffset.GetUpperBound(0)
            nT = IsActive.GetUpperBound(0)

            ReDim zA(nA, 1, nT)
            ReDim xA(nA, 1, nT)
            ReDim yA(nA, 1, nT)
            For k = 0 To nT
                DY = 0
                ' Each axle sits behind the reference point by the running sum of offsets, the
                ' first offset included: Y(k) = 10 with offsets 2 and 3 puts axle 0 at y = 8 and
                ' axle 1 at y = 5, and an axle width of 2 at X(k) = 0 puts its wheels at x = -1
                ' and x = 1.
                For i = 0 To nA
                    DY = DY + AxleOffset(i)
                    yA(i, 0, k) = Y(k) - DY
                    yA(i, 1, k) = Y(k) - DY
                    xA(i, 0, k) = X(k) - AxleWidth(i) * 0.5
                    xA(i, 1, k) = X(k) + AxleWidth(i) * 0.5
                    zA(i, 0, k) = Z(k)
                    zA(i, 1, k) = Z(k)
                Next i
            Next k
            'Rotate to Global Frame
            ReDim xx(nA, 1), yy(nA, 1)
            ' Second pass turns the unrotated layout by the step's heading about (X(k), Y(k)); the
            ' copies in xx and yy are passed in and then written back over xA and yA, and zA needs
            ' no rotation.
            For k = 0 To nT
                ' THETA is stored in degrees and converted to radians here.
                TH = THETA(k) * Math.PI / 180
                For i = 0 To nA
                    xx(i, 0) = xA(i, 0, k)
                    xx(i, 1) = xA(i, 1, k)
                    yy(i, 0) = yA(i, 0, k)
                    yy(i, 1) = yA(i, 1, k)
                    Rotate_Coordinates(xx(i, 0), yy(i, 0), X(k), Y(k), TH)
                    Rotate_Coordinates(xx(i, 1), yy(i, 1), X(k), Y(k), TH)
                Next i
                For i = 0 To nA
                    xA(i, 0, k) = xx(i, 0)
                    xA(i, 1, k) = xx(i, 1)
                    yA(i, 0, k) = yy(i, 0)
                    yA(i, 1, k) = yy(i, 1)

                Next i
            Next k
        End Sub
        ''' <summary>
        ''' Builds the record FromString reads: name and Type; six lengths; wheel diameter, wheel
        ''' thickness and axle count; the step upper bound; one line per axle (load, offset, width);
        ''' one line per step (active flag, X, Y, Z, THETA). IsTandem is not part of this layout.
        ''' Numbers use the current culture's default formatting, which CDbl in FromString also
        ''' expects.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String) As String
            Dim retVal As String
            retVal = retVal & name & DIVS & Type & vbNewLine
            retVal = retVal & Lstart & DIVS & Lend & DIVS & Lfront & DIVS & Ltract & DIVS & Width & DIVS & Height & vbNewLine
            ' nAxles is reset to the actual axle count as a side effect, so the written count
            ' always matches the axle lines that follow.
            nAxles = AxleOffset.GetUpperBound(0) + 1
            retVal = retVal & WheelDiameter & DIVS & WheelThick & DIVS & nAxles & vbNewLine
            Dim n, i, nA As Integer
            n = IsActive.GetUpperBound(0)
            ' The upper bound is written, not the count: five steps give "4", and FromString reads
            ' it back as an upper bound.
            retVal = retVal & n & vbNewLine
            nA = AxleOffset.GetUpperBound(0)
            For i = 0 To nA
                retVal = retVal & AxleLoad(i) & DIVS & AxleOffset(i) & DIVS & AxleWidth(i) & vbNewLine
            Next i
            For i = 0 To n
                retVal = retVal & IsActive(i) & DIVS & X(i) & DIVS & Y(i) & DIVS & Z(i) & DIVS & THETA(i) & vbNewLine
            Next i
            Return retVal
        End Function
        Public Sub FromString(ByRef STR As String, ByRef I As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim j, k, m, n, iV, iH, [iS] As Integer
            Dim st As String
            ' The name runs up to the first DIVS, so a name containing the separator would shift
            ' every later field.
            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            name = st : I = I + st.Length + 1
            j = STR.IndexOf(vbNewLine, I)
            st = STR.Substring(I, j - I)
            Type = CInt(st) : I = I + st.Length + 2
            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            Lstart = CDbl(st) : I = I + st.Length + 1

            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            Lend = CDbl(st) : I = I + st.Length + 1

            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            Lfront = CDbl(st) : I = I + st.Length + 1


            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            Ltract = CDbl(st) : I = I + st.Length + 1

            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            Width = CDbl(st) : I = I + st.Length + 1

            j = STR.IndexOf(vbNewLine, I)
            st = STR.Substring(I, j - I)
            Height = CDbl(st) : I = I + st.Length + 2

            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            WheelDiameter = CDbl(st) : I = I + st.Length + 1

            j = STR.IndexOf(DIVS, I)
            st = STR.Substring(I, j - I)
            WheelThick = CDbl(st) : I = I + st.Length + 1

            j = STR.IndexOf(vbNewLine, I)
            st = STR.Substring(I, j - I)
            nAxles = CInt(st) : I = I + st.Length + 2

            ' iV is the last axle index, one less than the count read above.
            iV = nAxles - 1
            j = STR.IndexOf(vbNewLine, I)
            st = STR.Substring(I, j - I)
            [iS] = CInt(st) : I = I + st.Length + 2
            ' Clearing the contact arrays lets Redimension allocate them freshly despite a changed
            ' axle count; GenerateCoordinates refills them at the end.
            xA = Nothing : yA = Nothing : zA = Nothing
            ' nAxles is passed as a count and [iS] as a step upper bound, matching Redimension's
            ' mixed convention; IsTandem keeps earlier values, and new elements start False.
            Me.Redimension(nAxles, [iS])
            For k = 0 To iV
                j = STR.IndexOf(DIVS, I)
                st = STR.Substring(I, j - I)
                AxleLoad(k) = CDbl(st) : I = I + st.Length + 1

                j = STR.IndexOf(DIVS, I)
                st = STR.Substring(I, j - I)
                AxleOffset(k) = CDbl(st) : I = I + st.Length + 1

                j = STR.IndexOf(vbNewLine, I)
                st = STR.Substring(I, j - I)
                AxleWidth(k) = CDbl(st) : I = I + st.Length + 2

            Next k
            For k = 0 To [iS]
                j = STR.IndexOf(DIVS, I)
                st = STR.Substring(I, j - I)
                ' CBool accepts the "True"/"False" text that ToString writes for the Boolean
                ' flags.
                IsActive(k) = CBool(st) : I = I + st.Length + 1

                j = STR.IndexOf(DIVS, I)
                st = STR.Substring(I, j - I)
                X(k) = CDbl(st) : I = I + st.Length + 1

                j = STR.IndexOf(DIVS, I)
                st = STR.Substring(I, j - I)
                Y(k) = CDbl(st) : I = I + st.Length + 1

                j = STR.IndexOf(DIVS, I)
                st = STR.Substring(I, j - I)
                Z(k) = CDbl(st) : I = I + st.Length + 1

                j = STR.IndexOf(vbNewLine, I)
                st = STR.Substring(I, j - I)
                THETA(k) = CDbl(st) : I = I + st.Length + 2

            Next k
            ' Derives contact coordinates from the data just read, so the vehicle can be drawn
            ' straight away.
            GenerateCoordinates()
        End Sub
        ''' <summary>
        ''' Draws vehicle S (not necessarily this instance) at step MyN: the body outline by Type,
        ''' then axles and wheels. World to screen is MyXo + (x - Xmin) * ScaleX and MyYo + (Ymax -
        ''' y) * ScaleY, flipping y so it grows upward; with Xmin = 0, ScaleX = 10 and MyXo = 5, x =
        ''' 2 lands at pixel 25.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Drawing.Graphics, ByRef S As Vehicle, ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim bFillPattern As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent80, Color.Yellow, Color.OrangeRed)
            Dim myPen As New Pen(Color.Red)
            Dim i, j, k, nT As Integer
            Dim ang, dY As Double
            Dim myXScr(), myYScr() As Integer
            Dim xx(), yy() As Double
            Dim fnt As New Font("Verdana", 8, FontStyle.Bold)
            Dim br As New SolidBrush(Color.LightGray)

            ' A step beyond the last one is clamped to the last step; a negative MyN is not
            ' clamped and fails on indexing.
            nT = Math.Min(MyN, S.IsActive.GetUpperBound(0))
            ' An inactive step is drawn in muted colours: a grey dotted-diamond hatch, a light
            ' grey pen and BlanchedAlmond wheels.
            If S.IsActive(nT) = False Then
                bFillPattern.Dispose()
                bFillPattern = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DottedDiamond, Color.LightGray, Color.Empty)
                br.Color = Color.Black
                myPen.Color = Color.LightGray
                br.Color = Color.BlanchedAlmond
            End If
            Dim p, pt As System.Drawing.Drawing2D.GraphicsPath
            p = New System.Drawing.Drawing2D.GraphicsPath
            pt = New System.Drawing.Drawing2D.GraphicsPath

            ''Draw Truck         ''
            Select Case S.Type
                ' The body spans from Lstart ahead of the reference point to Lend behind the last
                ' axle: Y = 0, Lstart = 1, offsets 2 and 3 and Lend = 1 give y from 1 down to -6.
                Case 0 ' SemiTrailer type 0
                    ReDim myXScr(3), myYScr(3)
                    ReDim xx(3), yy(3)
                    xx(0) = S.X(nT) + S.Width * 0.5
                    yy(0) = S.Y(nT) + S.Lstart
                    xx(1) = S.X(nT) - S.Width * 0.5
                    yy(1) = yy(0)

                    dY = 0.0
                    For i = 0 To S.AxleOffset.GetUpperBound(0)
                        dY = dY + S.AxleOffset(i)
                    Next i
                    yy(2) = yy(0) - dY - S.Lstart - S.Lend
                    yy(3) = yy(2)
                    xx(2) = xx(1)
                    xx(3) = xx(0)

                    ang = S.THETA(nT) * Math.PI / 180
                    ' Corners turn about the same pivot and angle as in GenerateCoordinates, so
                    ' the outline stays aligned with the wheels.
                    Rotate_CoordinatesMult(xx, yy, S.X(nT), S.Y(nT), ang)

                    For i = 0 To 3
                        myXScr(i) = MyXo + (xx(i) - MyG.Xmin) * MyG.ScaleX
                        myYScr(i) = MyYo + (MyG.Ymax - yy(i)) * MyG.ScaleY
                    Next i

                    ' Four lines close the rectangle, so FillPath and DrawPath treat it as one
                    ' shape.
                    i = 0 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 1 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 2 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 3 : p.AddLine(myXScr(i), myYScr(i), myXScr(0), myYScr(0))
                    g.FillPath(bFillPattern, p)
                    g.DrawPath(myPen, p)
                ' Two rectangles: a cabin from Lstart ahead of the reference point back by Lfront,
                ' then a trailer of length Ltract that ends Lend behind the last axle.
                Case 1 ' Semi_trailer

                    ReDim myXScr(3), myYScr(3)
                    ReDim xx(3), yy(3)
                    xx(0) = S.X(nT) + S.Width * 0.5
                    yy(0) = S.Y(nT) + S.Lstart
                    xx(1) = S.X(nT) - S.Width * 0.5
                    yy(1) = yy(0)
                    yy(2) = yy(0) - S.Lfront
                    yy(3) = yy(2)
                    xx(2) = xx(1)
                    xx(3) = xx(0)
                    ang = S.THETA(nT) * Math.PI / 180
                    Rotate_CoordinatesMult(xx, yy, S.X(nT), S.Y(nT), ang)

                    For i = 0 To 3
                        myXScr(i) = MyXo + (xx(i) - MyG.Xmin) * MyG.ScaleX
                        myYScr(i) = MyYo + (MyG.Ymax - yy(i)) * MyG.ScaleY
                    Next i
                    '''''''''''''Cabin
                    i = 0 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 1 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 2 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 3 : p.AddLine(myXScr(i), myYScr(i), myXScr(0), myYScr(0))
                    g.FillPath(bFillPattern, p)
                    g.DrawPath(myPen, p)

                    ' Reset empties the path so the trailer is not filled together with the cabin
                    ' outline.
                    p.Reset()

                    dY = 0.0
                    For i = 0 To S.AxleOffset.GetUpperBound(0)
                        dY = dY + S.AxleOffset(i)
                    Next i


                    xx(0) = S.X(nT) + S.Width * 0.5
                    ' The trailer's front edge is Ltract ahead of its rear edge, which sits Lend
                    ' behind the last axle.
                    yy(0) = S.Y(nT) - dY + S.Ltract - S.Lend
                    xx(1) = S.X(nT) - S.Width * 0.5
                    yy(1) = yy(0)
                    yy(2) = S.Y(nT) - dY - S.Lend
                    yy(3) = yy(2)
                    xx(2) = xx(1)
                    xx(3) = xx(0)
                    ang = S.THETA(nT) * Math.PI / 180
                    Rotate_CoordinatesMult(xx, yy, S.X(nT), S.Y(nT), ang)
                    For i = 0 To 3
                        myXScr(i) = MyXo + (xx(i) - MyG.Xmin) * MyG.ScaleX
                        myYScr(i) = MyYo + (MyG.Ymax - yy(i)) * MyG.ScaleY
                    Next i
                    i = 0 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 1 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 2 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 3 : p.AddLine(myXScr(i), myYScr(i), myXScr(0), myYScr(0))
                    g.FillPath(bFillPattern, p)
                    g.DrawPath(myPen, p)
                ' Same outline as type 0; any other Type draws no body, only axles and wheels.
                Case 2

                    ReDim myXScr(3), myYScr(3)
                    ReDim xx(3), yy(3)
                    xx(0) = S.X(nT) + S.Width * 0.5
                    yy(0) = S.Y(nT) + S.Lstart
                    xx(1) = S.X(nT) - S.Width * 0.5
                    yy(1) = yy(0)

                    dY = 0.0
                    For i = 0 To S.AxleOffset.GetUpperBound(0)
                        dY = dY + S.AxleOffset(i)
                    Next i
                    yy(2) = yy(0) - dY - S.Lstart - S.Lend
                    yy(3) = yy(2)
                    xx(2) = xx(1)
                    xx(3) = xx(0)

                    ang = S.THETA(nT) * Math.PI / 180
                    Rotate_CoordinatesMult(xx, yy, S.X(nT), S.Y(nT), ang)

                    For i = 0 To 3
                        myXScr(i) = MyXo + (xx(i) - MyG.Xmin) * MyG.ScaleX
                        myYScr(i) = MyYo + (MyG.Ymax - yy(i)) * MyG.ScaleY
                    Next i

                    i = 0 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 1 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 2 : p.AddLine(myXScr(i), myYScr(i), myXScr(i + 1), myYScr(i + 1))
                    i = 3 : p.AddLine(myXScr(i), myYScr(i), myXScr(0), myYScr(0))
                    g.FillPath(bFillPattern, p)
                    g.DrawPath(myPen, p)

            End Select

            ''''''''''''''''''''''''''''''''''''Axle Draw
            ang = S.THETA(nT) * Math.PI / 180

            ' xA and yA at step nT must already hold values, which GenerateCoordinates or Copy
            ' supplies.
            For j = 0 To S.AxleOffset.GetUpperBound(0)
                ' A single axle is a thin crimson bar, 0.1 wheel diameter deep, centred midway
                ' between the two contacts, plus one wheel rectangle at each contact.
                If S.IsTandem(j) = False Then
                    MOD_Draw2DPlan.DrawPlan_Rect(g, S.AxleWidth(j), S.WheelDiameter * 0.1, 0.5 * (S.xA(j, 0, nT) + S.xA(j, 1, nT)), 0.5 * (S.yA(j, 0, nT) + S.yA(j, 1, nT)), ang, MyG, MyXo, MyYo, myPen, System.Drawing.Brushes.Crimson)
                    ''''''Draw Wheel
                    MOD_Draw2DPlan.DrawPlan_Rect(g, S.WheelThick, S.WheelDiameter, S.xA(j, 0, nT), S.yA(j, 0, nT), ang, MyG, MyXo, MyYo, myPen, br)
                    MOD_Draw2DPlan.DrawPlan_Rect(g, S.WheelThick, S.WheelDiameter, S.xA(j, 1, nT), S.yA(j, 1, nT), ang, MyG, MyXo, MyYo, myPen, br)
                Else
                    ' A tandem axle splits each side into two wheels shifted by ±0.6 wheel
                    ' thickness along the rotated axle direction, so the wheel centres are 1.2
                    ' thicknesses apart with a 0.2-thickness gap: WheelThick = 0.3 gives offsets
                    ' of ±0.18 and a gap of 0.06.
                    xx(0) = S.xA(j, 0, nT) + 0.6 * S.WheelThick * Math.Cos(ang)
                    yy(0) = S.yA(j, 0, nT) + 0.6 * S.WheelThick * Math.Sin(ang)
                    xx(1) = S.xA(j, 0, nT) - 0.6 * S.WheelThick * Math.Cos(ang)
                    yy(1) = S.yA(j, 0, nT) - 0.6 * S.WheelThick * Math.Sin(ang)
                    xx(2) = S.xA(j, 1, nT) + 0.6 * S.WheelThick * Math.Cos(ang)
                    yy(2) = S.yA(j, 1, nT) + 0.6 * S.WheelThick * Math.Sin(ang)
                    xx(3) = S.xA(j, 1, nT) - 0.6 * S.WheelThick * Math.Cos(ang)
                    yy(3) = S.yA(j, 1, nT) - 0.6 * S.WheelThick * Math.Sin(ang)

                    ' The bar is lengthened by 0.2 wheel thickness to match the wider wheel set.
                    MOD_Draw2DPlan.DrawPlan_Rect(g, S.AxleWidth(j) + 0.2 * S.WheelThick, S.WheelDiameter * 0.1, 0.5 * (S.xA(j, 0, nT) + S.xA(j, 1, nT)), 0.5 * (S.yA(j, 0, nT) + S.yA(j, 1, nT)), ang, MyG, MyXo, MyYo, myPen, System.Drawing.Brushes.Crimson)
                    For k = 0 To 3
                        MOD_Draw2DPlan.DrawPlan_Rect(g, S.WheelThick, S.WheelDiameter, xx(k), yy(k), ang, MyG, MyXo, MyYo, myPen, br)
                    Next k
                End If
            Next j
            ' Frees the GDI objects created in this method; Brushes.Crimson is a shared system
            ' brush and is not disposed.
            bFillPattern.Dispose()
            myPen.Dispose()
            fnt.Dispose()
            br.Dispose()
            p.Dispose()
            pt.Dispose()

        End Sub
    End Class
End Module
End Namespace
