' Holds per-stage footing data and computes a load-derived value at a point below a rectangular
' footing by adding signed corner-rectangle solutions. It also writes footings to delimited text,
' with an embedded XML pile block, and reads them back. qX_Footing_Rect_AtXYZ_FLIPBxBy builds the
' footing outline and splits it into four corner rectangles around the evaluation point. It then
' sums qX_Rectangular_Surface_AtCorner over those rectangles. FootingToString and StringToFooting
' must stay in step: both use the same field order and the same version thresholds. The pile list
' travels as XML made by writeFootingPilesXMLString and parsed by readXMLString.
Imports System.Runtime.InteropServices
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_Footings

    Partial Public Class Footing

        Public r As Double

        Public Dx As Double
        Public Dy As Double

        Public nMin As Double

        Public Dyw As Double

        ''' <summary>
        ''' StringToFooting sets this to 0 when the record flags the footing as rectangular, and to
        ''' 1 otherwise.
        ''' </summary>
        Public Shape As Integer
        Public IsSurface As Boolean
        ''' <summary>
        ''' Per-stage arrays indexed like z, from 0 to z's upper bound; StringToFooting relies on
        ''' RedimStages to size them before filling them.
        ''' </summary>
        Public TreatAsPointLoad() As Boolean
        Public AverageLoad() As Boolean
        Public Vx() As Double
        Public Vy() As Double
        Public Mx() As Double
        Public Myy() As Double
        ''' <summary>
        ''' Written and read only for versions 6.01 and later.
        ''' </summary>
        Public WallIndex As Integer
        ''' <summary>
        ''' Read as 0 for records older than 12.23.
        ''' </summary>
        Public ElasticityEquation As Integer
        Public PilesAreFixed As Boolean
        ''' <summary>
        ''' Read as 33 for records older than 18.06.
        ''' </summary>
        Public PileCapLatLoadSharePercent As Double

        ''' <summary>
        ''' Sums signed corner-rectangle terms for a uniform pressure P/(Bx·By) at stage MyN1,
        ''' clamped to the last stored stage. Distances along x run from X to the footing faces, and
        ''' distances along y run from the line y = WallClearance. Each vertical offset is z(stage)
        ''' − Z, and terms are added only when that offset is zero or positive.
        ''' </summary>
        Public Function qX_Footing_Rect_AtXYZ_FLIPBxBy(ByVal MyN1 As Integer, ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByVal THETAdeg As Double) As Double
            'No constraint

            Dim nStage As Integer = Math.Min(MyN1, Me.z.GetUpperBound(0))
            Dim Ht As Double
            Dim i As Integer
            Dim SignCoeff() As Double
            Dim N As Integer
            Dim q() As Double
            Dim qRect As Double

            ' Corners in order are (+x,−y), (−x,−y), (−x,+y) and (+x,+y) about the footing centre.
            ' For example, Bx=2 and By=1 at (0,0) give x values 1, −1, −1, 1 and y values −0.5,
            ' −0.5, 0.5, 0.5.
            Dim XM(3) As Double
            Dim YM(3) As Double
            XM(0) = Me.x + Me.Bx / 2
            XM(1) = Me.x - Me.Bx / 2
            XM(2) = XM(1)
            XM(3) = XM(0)
            YM(0) = Me.y - Me.By / 2
            YM(1) = YM(0)
            YM(2) = Me.y + Me.By / 2
            YM(3) = YM(2)

            ' Rotation about the footing centre is done only for a nonzero THETA, and always
            ' before the corners are moved into the frame set by X, Y and THETAdeg.
            If Me.THETA <> 0 Then
                Call Rotate_CoordinatesMult(XM, YM, Me.x, Me.y, RAD(Me.THETA))
            End If
            Call TransformCoordinatesXref(XM, YM, X, Y, THETAdeg, False)

            N = 3

            ReDim SignCoeff(N)
            ReDim q(N)
            Dim DMSide(N) As Double
            Dim DMEnd(N) As Double
            Dim ZVert(N) As Double
            ' Uniform pressure over the plan area; with doubles, a zero Bx or By gives Infinity or
            ' NaN here rather than an exception.
            qRect = Me.P(nStage) / (Me.Bx * Me.By)

            ' With WallClearance at 0, each DMEnd is the distance of a y face from the line y = 0
            ' in the transformed frame.
            Dim WallClearance As Double = 0
            ' Extents are taken after rotation and transformation, so they bound the corners as
            ' seen in the evaluation frame.
            Dim FaceMinY As Double = Array_FindMin(YM)
            Dim FaceMaxY As Double = Array_FindMax(YM)
            Dim FaceMinX As Double = Array_FindMin(XM)
            Dim FaceMaxX As Double = Array_FindMax(XM)

            ' The point lies beyond the +x face, with the footing wholly on the +y side of the
            ' line. The footing is the rectangle reaching FaceMinX minus the one reaching
            ' FaceMaxX, each split at FaceMinY. Example: X=5, x faces 1..3, y faces 1..2 give
            ' areas +4·2 −4·1 −2·2 +2·1 = 2, which is the footing area.
            If X >= FaceMaxX And WallClearance <= FaceMinY Then
                DMSide(0) = Math.Abs(X - FaceMinX)
                DMEnd(0) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMinX)
                DMEnd(1) = Math.Abs(FaceMinY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMaxX)
                DMEnd(2) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = -1
                DMSide(3) = Math.Abs(X - FaceMaxX)
                DMEnd(3) = Math.Abs(FaceMinY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = 1
            ElseIf X >= FaceMaxX And WallClearance >= FaceMaxY Then
                DMSide(0) = Math.Abs(X - FaceMinX)
                DMEnd(0) = Math.Abs(FaceMinY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMinX)
                DMEnd(1) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMaxX)
                DMEnd(2) = Math.Abs(FaceMinY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = -1
                DMSide(3) = Math.Abs(X - FaceMaxX)
                DMEnd(3) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = 1
            ElseIf X >= FaceMaxX And WallClearance > FaceMinY And WallClearance < FaceMaxY Then
                DMSide(0) = Math.Abs(X - FaceMinX)
                DMEnd(0) = Math.Abs(FaceMinY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMaxX)
                DMEnd(1) = Math.Abs(FaceMinY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMinX)
                DMEnd(2) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = 1
                DMSide(3) = Math.Abs(X - FaceMaxX)
                DMEnd(3) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = -1
            ElseIf X > FaceMinX And X < FaceMaxX And WallClearance < FaceMinY Then
                DMSide(0) = Math.Abs(X - FaceMaxX)
                DMEnd(0) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMaxX)
                DMEnd(1) = Math.Abs(FaceMinY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMinX)
                DMEnd(2) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = 1
                DMSide(3) = Math.Abs(X - FaceMinX)
                DMEnd(3) = Math.Abs(FaceMinY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = -1
            ElseIf X > FaceMinX And X < FaceMaxX And WallClearance > FaceMaxY Then
                DMSide(0) = Math.Abs(X - FaceMaxX)
                DMEnd(0) = Math.Abs(FaceMinY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMaxX)
                DMEnd(1) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMinX)
                DMEnd(2) = Math.Abs(FaceMinY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = 1
                DMSide(3) = Math.Abs(X - FaceMinX)
                DMEnd(3) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = -1
            ElseIf X < FaceMinX And WallClearance < FaceMinY Then
                DMSide(0) = Math.Abs(X - FaceMaxX)
                DMEnd(0) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMinX)
                DMEnd(1) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMaxX)
                DMEnd(2) = Math.Abs(FaceMinY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = -1
                DMSide(3) = Math.Abs(X - FaceMinX)
                DMEnd(3) = Math.Abs(FaceMinY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = 1
            ElseIf X < FaceMinX And WallClearance > FaceMinY And WallClearance < FaceMaxY Then
                DMSide(0) = Math.Abs(X - FaceMaxX)
                DMEnd(0) = Math.Abs(FaceMinY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMinX)
                DMEnd(1) = Math.Abs(FaceMinY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMaxX)
                DMEnd(2) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = 1
                DMSide(3) = Math.Abs(X - FaceMinX)
                DMEnd(3) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = -1
            ElseIf X < FaceMinX And WallClearance > FaceMaxY Then
                DMSide(0) = Math.Abs(X - FaceMaxX)
                DMEnd(0) = Math.Abs(FaceMinY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMaxX)
                DMEnd(1) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = -1
                DMSide(2) = Math.Abs(X - FaceMinX)
                DMEnd(2) = Math.Abs(FaceMinY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = -1
                DMSide(3) = Math.Abs(X - FaceMinX)
                DMEnd(3) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = 1
            ElseIf X >= FaceMinX And X <= FaceMaxX And WallClearance >= FaceMinY And WallClearance <= FaceMaxY Then
                DMSide(0) = Math.Abs(X - FaceMaxX)
                DMEnd(0) = Math.Abs(FaceMinY - WallClearance)
                ZVert(0) = Me.z(nStage) - Z
                SignCoeff(0) = 1
                DMSide(1) = Math.Abs(X - FaceMinX)
                DMEnd(1) = Math.Abs(FaceMinY - WallClearance)
                ZVert(1) = Me.z(nStage) - Z
                SignCoeff(1) = 1
                DMSide(2) = Math.Abs(X - FaceMinX)
                DMEnd(2) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(2) = Me.z(nStage) - Z
                SignCoeff(2) = 1
                DMSide(3) = Math.Abs(X - FaceMaxX)
                DMEnd(3) = Math.Abs(FaceMaxY - WallClearance)
                ZVert(3) = Me.z(nStage) - Z
                SignCoeff(3) = 1
            Else
                'no load
            End If

            ' Some positions match no branch, for example X equal to FaceMinX with the line
            ' outside the y span. In that case all four arrays keep their zero entries.
            For i = 0 To N

                Try
                    ' Only ZVert(N) is tested; every branch gives all four entries the same value.
                    If ZVert(N) >= 0 Then
                        Ht += (SignCoeff(i) * qX_Rectangular_Surface_AtCorner(DMEnd(i), DMSide(i), qRect, ZVert(i)))
                    End If

                Catch ex As Exception
                    ' A term that throws is skipped, and the running sum stays as it was.
                    Ht = Ht
                End Try
            Next i

            Return (Ht)
        End Function

        ''' <summary>
        ''' Corner solution for a uniformly loaded b by L rectangle with the point at depth z below
        ''' one corner. The formula is q/(2π)·(atan(Lb/(zN)) − Lbz/(N·(L²+z²))), with N =
        ''' √(L²+b²+z²). Example L=b=z=1: atan(1/√3)=0.5236 and the second term is 0.2887, so f ≈
        ''' 0.0374q. Double division by zero gives Infinity or NaN, not an exception. At z=0 with L,
        ''' b &gt; 0, the atan argument is +Infinity and f = q/4.
        ''' </summary>
        Public Function qX_Rectangular_Surface_AtCorner(ByRef b As Double, ByRef L As Double, ByRef q As Double, ByRef z As Double) As Double
            Dim f As Double
            Dim R1 As Double
            Dim m As Double
            Dim N As Double

            R1 = Math.Sqrt(L ^ 2 + z ^ 2)
            m = (b ^ 2 + z ^ 2) ^ 1.5
            N = Math.Sqrt(L ^ 2 + b ^ 2 + z ^ 2)

            Try
                f = q * (Math.Atan((L * b) / (z * N)) - ((L * b * z) / (N * (R1 ^ 2)))) / (2 * Math.PI)
            Catch ex As Exception
                f = 0
            End Try

            Return f
        End Function

        ''' <summary>
        ''' Appends one footing record to MyString. It writes the name line, a header with the stage
        ''' upper bound, flags and position, a dimension line, THETA, one line per stage, then the
        ''' version-gated extras. StringToFooting must follow the same order, including the pile
        ''' block that comes after the 18.05 and 18.06 lines although it is gated at 18.03.
        ''' </summary>
        Public Sub FootingToString(ByRef MyString As String, ByRef DIVS As String, ByRef MyVER As Double)
            Dim i As Integer
            Dim n11 As Integer = Me.z.GetUpperBound(0)
            ' Avoids an empty first line; note that this sets the field itself to a single space,
            ' not just the output.
            If Name = "" Then Name = " "
            MyString = MyString & Me.Name & vbCrLf
            MyString = MyString & n11 & DIVS & IsSurface & DIVS & IsCircular() & DIVS & IsRectangular() & DIVS & x & DIVS & y & vbCrLf
            MyString += CStr(Bx) & DIVS & By & DIVS & Dx & DIVS & Dy & DIVS & Dyw & DIVS & nMin & DIVS & L & DIVS & T & vbCrLf

            MyString += CStr(THETA) & vbCrLf
            If MyVER >= 6.01 Then
                MyString += CStr(WallIndex) & vbCrLf
            End If

            ' One line per stage from 0 to n11 with nine DIVS-separated fields, so every per-stage
            ' array must reach index n11.
            For i = 0 To n11
                MyString = MyString & AverageLoad(i) & DIVS & IsActive(i) & DIVS & TreatAsPointLoad(i)
                MyString += DIVS & z(i) & DIVS & P(i) & DIVS & Vx(i) & DIVS & Vy(i) & DIVS & Mx(i) & DIVS & Myy(i) & vbCrLf
            Next i

            If MyVER >= 12.23 Then
                MyString += CStr(Me.ElasticityEquation) & vbCrLf
            End If

            If MyVER >= 18.05 Then
                MyString += CStr(Me.PilesAreFixed) & vbCrLf
            End If
            If MyVER >= 18.06 Then
                MyString += CStr(Me.PileCapLatLoadSharePercent) & vbCrLf
            End If
            If MyVER >= 18.03 Then
                ' Count minus one is written, so an empty list gives −1, which StringToFooting
                ' reads as no pile block.
                MyString += CStr(Piles.Count - 1) & vbCrLf

                ' The pile block is a line holding one space, then the XML text, then a
                ' DAGGER_SYMBOL line that StringToFooting searches for.
                If Piles.Count > 0 Then
                    MyString += " " & vbCrLf
                    MyString += writeFootingPilesXMLString() & vbCrLf
                    MyString += DAGGER_SYMBOL & vbCrLf
                End If


            End If
        End Sub
        ''' <summary>
        ''' Parses one record written by FootingToString, starting at index n11, and returns the
        ''' index just past it so the caller can read the next record. After each field, resumeN11
        ''' moves by the field length plus 1 for DIVS or plus 2 for vbCrLf. That step assumes DIVS
        ''' is one character.
        ''' </summary>
        Public Function StringToFooting(ByRef MyString As String, ByVal n11 As Integer, ByVal MyVER As Double, ByRef DIVS As String) As Integer
            Dim temp As String
            Dim k As Double
            Dim j, i, nPiles As Integer

            Dim temp11 As Object
            Dim resumeN11 As Integer

            temp11 = MyString.Length - 1
            resumeN11 = n11

            Me.Name = GetTextToChar(MyString, resumeN11, temp11, vbCrLf, True)

            temp = Me.Name.ToString
            resumeN11 = resumeN11 + temp.Length + 2

            ' i is the stage upper bound; it sizes the arrays through RedimStages and bounds the
            ' stage loop.
            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            i = CInt(temp)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            IsSurface = CBool(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            Dim bIsCircular As Boolean = CBool(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            Dim bIsRectangular As Boolean = CBool(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            If bIsRectangular Then
                Shape = 0
            Else
                Shape = 1
            End If
            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            x = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1


            temp = GetTextToChar(MyString, resumeN11, temp11, vbCrLf, True)
            y = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 2

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            Bx = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            By = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            Dx = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            Dy = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            Me.Dyw = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            Me.nMin = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
            L = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 1

            temp = GetTextToChar(MyString, resumeN11, temp11, vbCrLf, True)
            T = CDbl(temp.ToString)
            resumeN11 = resumeN11 + temp.Length + 2

            ' THETA is read only from 5.14 on and WallIndex only from 6.01 on; older records leave
            ' those fields unchanged.
            If MyVER >= 5.14 Then
                temp = GetTextToChar(MyString, resumeN11, temp11, vbCrLf, True)
                THETA = CDbl(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 2
            End If
            If MyVER >= 6.01 Then
                temp = GetTextToChar(MyString, resumeN11, temp11, vbCrLf, True)
                WallIndex = CInt(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 2
            End If

            ' The arrays must be sized before the loop below indexes them up to i.
            Call RedimStages(i, False)

            For j = 0 To i
                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                AverageLoad(j) = CBool(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                IsActive(j) = CBool(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                TreatAsPointLoad(j) = CBool(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                z(j) = CDbl(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                P(j) = CDbl(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                Vx(j) = CDbl(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                Vy(j) = CDbl(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, DIVS, True)
                Mx(j) = CDbl(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 1

                temp = GetTextToChar(MyString, resumeN11, temp11, vbCrLf, True)
                Myy(j) = CDbl(temp.ToString)
                resumeN11 = resumeN11 + temp.Length + 2
            Next j

            ' These fields use GetTextToCharNew with no manual advance of resumeN11 after them.
            ' Before 18.05, PilesAreFixed keeps whatever value it already had.
            If MyVER >= 12.23 Then
                Me.ElasticityEquation = CInt(GetTextToCharNew(MyString, resumeN11, vbCrLf))
            Else
                Me.ElasticityEquation = 0
            End If

            If MyVER >= 18.05 Then
                Me.PilesAreFixed = CBool(GetTextToCharNew(MyString, resumeN11, vbCrLf))
            End If
            If MyVER >= 18.06 Then
                Me.PileCapLatLoadSharePercent = CDbl(GetTextToCharNew(MyString, resumeN11, vbCrLf))
            Else
                Me.PileCapLatLoadSharePercent = 33
            End If

            ' Piles are cleared even for versions without a pile block, so a reused Footing does
            ' not keep earlier piles.
            Me.Piles.Clear()
            If MyVER >= 18.03 Then
                nPiles = CInt(GetTextToCharNew(MyString, resumeN11, vbCrLf))
                ' nPiles is the written count minus one, so a value of 0 or more means a pile
                ' block follows.
                If nPiles >= 0 Then

                    ' Skipping 3 characters passes the single-space line (space plus CR LF). The
                    ' XML runs from there to one character before the dagger marker, and the
                    ' cursor resumes 2 characters past the marker.
                    Dim n1 As Integer = resumeN11
                    n1 += 3
                    Dim n2 As Integer = IndexOfGetDaggerSymbol(MyString, resumeN11)
                    Dim n3 As Integer = n2 - 1
                    Dim XMLstring As String = MyString.Substring(n1, n3 - n1)
                    Call readXMLString(XMLstring)
                    resumeN11 = n2 + 2
                End If
            End If

            Return resumeN11
        End Function

        ''' <summary>
        ''' Writes Piles under a FootingPiles element that carries the program version, with each
        ''' pile writing its own child element. Any failure returns an empty string.
        ''' </summary>
        Public Function writeFootingPilesXMLString() As String

            Dim sb As New System.Text.StringBuilder()

            Try

                Dim xmlSettings As New System.Xml.XmlWriterSettings With {
                    .Indent = True,
                    .IndentChars = vbTab,
                    .Encoding = New System.Text.UTF8Encoding()
                }
                Dim writtr As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sb, xmlSettings)

                writtr.WriteStartElement("FootingPiles")

                writtr.WriteAttributeString("Version", CStr(MyVersion))

                For i As Integer = 0 To Me.Piles.Count - 1
                    Me.Piles(i).WriteToXML(writtr)

                Next

                ' The writer must be flushed and closed before sb.ToString is read, or trailing
                ' output can be missing.
                writtr.WriteEndElement()
                writtr.Flush()

                writtr.Close()

            Catch ex As Exception
                Return ""
            End Try

            Return sb.ToString

        End Function

        ''' <summary>
        ''' Loads the XML, clears Piles and adds one FootingPile for each FootingPile child of the
        ''' root FootingPiles element; any other child is ignored. It returns False on any
        ''' exception, and piles added before the failure stay in the list.
        ''' </summary>
        Public Function readXMLString(ByRef xml As String) As Boolean

            Try
                'Create new StringReader instance using xml string.
                Dim reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(xml))

                Dim FootingPileNodes As System.Xml.XmlNodeList


                Dim doc As New System.Xml.XmlDocument()

                doc.Load(reader)

                ' The absolute path matches only a root element named FootingPiles, so the outer
                ' loop runs at most once.
                FootingPileNodes = doc.SelectNodes("/FootingPiles")

                Me.Piles.Clear()
                For Each sector As System.Xml.XmlNode In FootingPileNodes
                    Dim NodeName As String = sector.LocalName

                    Select Case NodeName
                        Case "FootingPiles"

                            For Each Pile As System.Xml.XmlNode In sector.ChildNodes

                                Dim NN As String = Pile.LocalName
                                Select Case NN
                                    Case "FootingPile"
                                        Dim PileAdd As New FootingPile
                                        PileAdd.ReadFromXML(Pile)
                                        Me.Piles.Add(PileAdd)
                                End Select

                            Next
                    End Select
                Next

                reader.Close()

            Catch ex As Exception
                Return False
            End Try

            Return True

        End Function
    End Class

End Module
End Namespace
