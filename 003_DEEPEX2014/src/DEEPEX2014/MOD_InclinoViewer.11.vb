' Extends the Inclino class with plan-view drawing on a GMap control, per-zone reading tables,
' depth-difference corrections, and the ordering, deletion and renumbering of reading data files.
' The top-view routines convert the instrument's LAT/LON to local map pixels. They then place
' displacements or warning radii around that point, scaled by SCALER. The depth-difference
' routines walk back through earlier readings to build a chain of reference readings, then
' subtract their increments segment by segment to form cumulative displacements. The file routines
' depend on data files named Name plus a four-digit zero-padded index plus an extension, so
' sorting, deleting and renaming must keep that numbering in step with the order of Readings.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Clipper2Lib
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_SiteMasterLangStrings
Imports GMap.NET.WindowsForms
Imports GMap.NET
Imports GMap.NET.WindowsForms.Markers
Imports netDxf

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer


    Partial Public Class Inclino


        ''' <summary>
        ''' Draws one reading's trace from the instrument's map position. It walks from the last
        ''' point back to point 0, drawing a segment and a yellow marker at each point. It then
        ''' labels the final position with the resultant polar displacement at the latest polar
        ''' entry dated no later than TimeLimitMax. Any exception is swallowed, so a failure can
        ''' leave the picture partly drawn.
        ''' </summary>
        Public Sub DrawInclinometerTopViewReadingGMPIndividual(
            ByRef g As Graphics, ByRef R As Reading,
            ByRef Xo As Integer, ByRef Yo As Integer,
            ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, OptBlack As Boolean,
            ByRef ZN As MaxMin_Zone, ByRef SCALER As Double, ByRef OptUsePixels As Boolean, ByRef Xpixel1 As Integer, ByRef Ypixel1 As Integer,
            ByRef GMP As GMapControl,
            ByRef TimeLimitMax As DateTime)
            Try

                Dim MyPen As Pen
                MyPen = New Pen(MyColor, 2)
                Dim i As Integer
                Dim Alf As Integer
                Dim PolarSize As Integer = -1
                Dim bSize As Double
                Dim MinAlpha As Integer = 100

                Dim kMax As Integer
                Dim MyTone As Single
                Dim j, k, l, m, n, o As Integer
                Dim XPointref As GMap.NET.PointLatLng
                XPointref = New PointLatLng
                Dim MyPoint As GMap.NET.GPoint
                MyPoint = New GPoint

                ' kMax comes from Xpos alone, so Ypos must have at least as many entries.
                kMax = R.Xpos.GetUpperBound(0)
                Alf = MinAlpha
                ' Transparency depends on the point index, so the trace fades along its length.
                ' Example: kMax = 9 gives bSize = 15, so point 9 gets alpha 235 and point 0 gets
                ' 100.
                bSize = (250 - MinAlpha) / (kMax + 1)
                MyPen.Color = Color.FromArgb(Alf, MyColor.R, MyColor.G, MyColor.B)
                XPointref.Lat = Me.LAT
                XPointref.Lng = Me.LON
                ' j,k stay fixed as the pixel origin at the instrument head, while l,m carry the
                ' end of the previous segment.
                MyPoint = GMP.FromLatLngToLocal(XPointref)
                j = MyPoint.X
                k = MyPoint.Y
                l = j
                m = k
                ' Because the loop runs downward, the first segment joins the head to point kMax,
                ' and each later one joins consecutive points, so l,m end at point 0.
                For i = kMax To 0 Step -1
                    '0 1 2 ...........kMax
                    'kMax kMax-1....... 0
                    'Transparency=  MinAlpha +i*bSize
                    Alf = MinAlpha + i * bSize
                    MyPen.Color = Color.FromArgb(Alf, MyColor.R, MyColor.G, MyColor.B)

                    ' AxAngle is in radians. With AxAngle = 0, SCALER = 10, Xpos = 2 and Ypos = 1,
                    ' n = j + 20 and o = k - 10, so +X maps to the right and +Y upward on the
                    ' screen, whose y axis grows downward.
                    n = j + R.Xpos(i) * SCALER * Math.Cos(AxAngle) - R.Ypos(i) * SCALER * Math.Sin(AxAngle)
                    o = k - R.Xpos(i) * SCALER * Math.Sin(AxAngle) - R.Ypos(i) * SCALER * Math.Cos(AxAngle)

                    g.DrawLine(MyPen, l, m, n, o)
                    l = n
                    m = o
                    Dim rad As Integer = 5
                    Dim path As New System.Drawing.Drawing2D.GraphicsPath()
                    Dim d As Integer = 2 * rad

                    path.AddArc(l - rad, m - rad, d, d, 0, 360)
                    g.FillPath(Brushes.Yellow, path)
                    g.DrawArc(MyPen, l - rad, m - rad, d, d, 0, 360)
                    path.Dispose()

                Next i
                Dim MyFont As New Font("Arial", 10, FontStyle.Bold)
                Dim MyBrush As New SolidBrush(Color.Black)

                ' PolarSize keeps the last index, from 1, whose calendar date is not after
                ' TimeLimitMax's date. The scan stops at the first later date, so entries beyond
                ' it are never examined. Index 0 is not considered, and if nothing qualifies
                ' PolarSize stays -1 and no label is drawn.
                If ZN.MyPolar.X Is Nothing = False Then
                    For i = 1 To ZN.MyPolar.X.GetUpperBound(0)
                        If ZN.MyPolar.MyDate(i).Date.ToOADate > TimeLimitMax.Date.ToOADate Then Exit For
                        PolarSize = i
                    Next
                    If PolarSize > 0 Then
                        i = PolarSize
                        Dim rad As Integer = 5
                        Dim path As New System.Drawing.Drawing2D.GraphicsPath()
                        Dim d As Integer = 2 * rad
                        ' l,m still hold point 0's position from the loop, and MyPen still carries
                        ' point 0's alpha (MinAlpha).
                        path.AddArc(l - rad, m - rad, d, d, 0, 360)
                        g.FillPath(Brushes.Yellow, path)
                        g.DrawArc(MyPen, l - rad, m - rad, d, d, 0, 360)
                        path.Dispose()
                        ' The magnitude is sqrt(X²+Y²) rounded to a whole number, e.g. X = 3 and Y
                        ' = 4 give 5. The depth is rounded to two decimals, and each is followed
                        ' by the site's unit text.
                        Dim Lbl As String = GREEK_DELTA & "=" & Math.Round(Math.Sqrt(ZN.MyPolar.X(i) ^ 2 + ZN.MyPolar.Y(i) ^ 2)) & " " & UnitDescribeString(MySite.UnitsDx) & ", @" & Math.Round(ZN.MyPolar.Depth(i), 2) & " " & UnitDescribeString(MySite.UnitsDepth)
                        g.DrawString(Lbl, MyFont, MyBrush, l, m)

                    End If
                End If
                MyFont.Dispose()
                MyBrush.Dispose()
                MyPen.Dispose()

            Catch ex As Exception
            End Try
        End Sub


        ''' <summary>
        ''' Uses the instrument's own warning levels only when custom levels are enabled and the
        ''' array exists; otherwise it falls back to the site's levels.
        ''' </summary>
        Public Sub DrawWarningLimitsOnPlan(
    ByRef g As Graphics,
    ByRef GMP As GMapControl, ByRef SCALER As Double, ByRef MyS As Saite)

            If UseCustomWarningLevels = True And Me.WarningLevels Is Nothing = False Then
                DrawWarningLimitsOnPlan(g, GMP, SCALER, Me.WarningLevels)
            Else
                DrawWarningLimitsOnPlan(g, GMP, SCALER, MyS.WarningLevels)
            End If
        End Sub

        ''' <summary>
        ''' Draws one circle per warning level, centred on the instrument's map pixel, with radius
        ''' MaxDX*SCALER pixels and the MaxDX value written just right of the circle. Example: MaxDX
        ''' 25 and SCALER 2 give radius 50 and diameter 100, with the label 53 px right of centre
        ''' and 5 px above. Nothing or empty arrays draw nothing.
        ''' </summary>
        Public Sub DrawWarningLimitsOnPlan(
            ByRef g As Graphics,
            ByRef GMP As GMapControl, ByRef SCALER As Double, ByRef W() As WarningLevel)

            If W Is Nothing = True Then Exit Sub
            If W.Length = 0 Then Exit Sub

            Dim i, j, k, l, rad As Integer
            Dim XPointref As GMap.NET.PointLatLng
            XPointref = New PointLatLng
            Dim MyPoint As GMap.NET.GPoint
            MyPoint = New GPoint
            Dim txt As String
            XPointref.Lat = Me.LAT
            XPointref.Lng = Me.LON
            MyPoint = GMP.FromLatLngToLocal(XPointref)
            i = MyPoint.X
            j = MyPoint.Y
            k = i
            l = j
            For Each W1 As WarningLevel In W
                ' rad is an Integer, so a fractional scaled radius is rounded to whole pixels.
                rad = W1.MaxDX * SCALER
                Dim dia As Integer = 2 * rad
                Dim pen As Pen = New Pen(W1.MyColor)
                g.DrawArc(pen, k - rad, l - rad, dia, dia, 0, 360)
                pen.Dispose()
                txt = W1.MaxDX
                g.DrawString(txt, MyFontSmall, Brushes.White, k + rad + 3, l - 5)
            Next

        End Sub

        ''' <summary>
        ''' Shifts every zone and every reading by the same DZ. On Error Resume Next keeps any
        ''' failure, including a missing collection, from reaching the caller.
        ''' </summary>
        Public Sub MoveMyElevations(ByRef DZ As Double)
            On Error Resume Next
            Dim i As Integer
            For Each Q In Me.MyZones
                Q.MoveMyElevations(DZ)
            Next
            For Each r In Me.Readings
                r.MoveMyElevations(DZ)
            Next

        End Sub

        ''' <summary>
        ''' Rebuilds s as a table whose first index is the quantity column and whose second index is
        ''' the row. Rows 0 and 1 hold two-line headers, and reading i goes in row i+2. Example:
        ''' three readings give j = 2 and rows 0..4. The first dimension has Type_RotB_ABS entries,
        ''' so Type_RotB_Min must be below Type_RotB_ABS. The caller's array is replaced.
        ''' </summary>
        Public Sub GenerateTableZone(ByRef s As String(,), ByRef zi As Integer)
            Dim i As Integer
            Dim j As Integer = Me.Readings.GetUpperBound(0)
            ReDim s(Type_RotB_ABS - 1, j + 2)

            Dim Lbl As String = "(" & UnitDescribeString(MySite.UnitsDx) & ")"

            Dim dC As Integer = 1 'decimals at which values are rounded in the report.
            s(0, 0) = "Read." : s(0, 1) = "No."
            s(1, 0) = "Read." : s(1, 1) = "Date"
            s(2, 0) = "Read." : s(2, 1) = "Valid"

            s(3, 0) = "Cum A+" : s(3, 1) = Lbl
            s(4, 0) = "Cum A-" : s(4, 1) = Lbl
            s(5, 0) = "Cum B+" : s(5, 1) = Lbl
            s(6, 0) = "Cum B-" : s(6, 1) = Lbl

            s(7, 0) = "Rot A+" : s(7, 1) = Lbl
            s(8, 0) = "Rot A-" : s(8, 1) = Lbl

            s(9, 0) = "Rot B+" : s(9, 1) = Lbl
            s(Type_RotB_Min, 0) = "Rot B-" : s(Type_RotB_Min, 1) = Lbl

            Dim k As Integer
            For i = 0 To j
                k = i + 2
                s(0, k) = i
                s(1, k) = Me.Readings(i).MyDate.ToString
                If Me.Readings(i).isIncluded Then s(2, k) = "Yes" Else s(2, k) = "No"

                ' Zone zi must exist in every reading's MyZones. Values are rounded to dC decimals
                ' and stored as text through implicit conversion under Option Strict Off.
                s(3, k) = Math.Round(Me.Readings(i).MyZones(zi).CumA_Max, dC)
                s(4, k) = Math.Round(Me.Readings(i).MyZones(zi).CumA_Min, dC)

                s(5, k) = Math.Round(Me.Readings(i).MyZones(zi).CumB_Max, dC)
                s(6, k) = Math.Round(Me.Readings(i).MyZones(zi).CumB_Min, dC)

                s(7, k) = Math.Round(Me.Readings(i).MyZones(zi).RotA_Max, dC)
                s(8, k) = Math.Round(Me.Readings(i).MyZones(zi).RotA_Min, dC)
                s(9, k) = Math.Round(Me.Readings(i).MyZones(zi).RotB_Max, dC)
                s(Type_RotB_Min, k) = Math.Round(Me.Readings(i).MyZones(zi).RotB_Min, dC)
            Next

        End Sub


        ''' <summary>
        ''' Resolves SectionName to its position in the site's section list, and the first name
        ''' match wins. When the site has no sections, HasSection is already False, or nothing
        ''' matches, it sets SectionIndex to -1 and clears HasSection, so later section lookups are
        ''' skipped.
        ''' </summary>
        Public Sub PassCrossSectionIndex()
            Dim i As Integer
            If MySite.MySections Is Nothing = False Then
                If HasSection = True Then
                    For i = 0 To MySite.MySections.GetUpperBound(0)
                        If SectionName = MySite.MySections(i).Name Then
                            SectionIndex = i
                            Exit Sub
                        End If
                    Next
                End If
            End If
            SectionIndex = -1
            HasSection = False
        End Sub


        ''' <summary>
        ''' Regenerates report points for every reading, passing this instrument so each reading can
        ''' use its settings. On Error Resume Next lets the loop go on past a reading that fails.
        ''' </summary>
        Public Sub GenerateCustomReportPoints()
            On Error Resume Next
            Dim i As Integer

            If Me.Readings Is Nothing = True Then Exit Sub
            For i = 0 To Me.Readings.GetUpperBound(0)
                Me.Readings(i).GenerateReadingTablePoints(Me)
            Next
        End Sub

        ''' <summary>
        ''' Copies a reading's report-point definition onto the instrument, reusing the existing
        ''' table or creating one. Result arrays are resized to EL's upper bound only when EL has at
        ''' least one entry.
        ''' </summary>
        Public Sub CopyCustomReportPointsFromReading(ByRef R As Reading)
            DefineReportPoints = R.DefineReportPoints
            If R.MyReportPoints Is Nothing Then
                MyReportPoints = Nothing
            Else
                If MyReportPoints Is Nothing = True Then MyReportPoints = New ReadingPointTable
                R.MyReportPoints.CopyTo(MyReportPoints)
                Dim j As Integer = -1
                If MyReportPoints.EL.GetUpperBound(0) >= 0 Then
                    j = MyReportPoints.EL.GetUpperBound(0)
                    MyReportPoints.RedimResultArrays(j)
                End If

            End If

        End Sub

        ''' <summary>
        ''' Aligns R with base reading RB by shifting all of R's elevations by DEL. Type 0 matches
        ''' the first points and type 1 the last points, while any other type leaves DEL at 0.
        ''' Example, type 0: RB.EL(0) = 100.0 and R.EL(0) = 99.6 give DEL = 0.4, so R moves up 0.4.
        ''' </summary>
        Public Sub DepthDiff_CorrectElevations(ByRef R As Reading, ByRef RB As Reading)
            Dim MyType As Integer = Return_Effective_DepthDiffType(R)
            Dim DEL As Double = 0
            Dim E_B As Double = Me.Z_Point
            Dim E_F As Double = R.EL(R.EL.GetUpperBound(0))
            Dim E_0 As Double = R.EL(0)

            Select Case MyType
                Case 0 'face at Pt0
                    E_B = RB.EL(0)
                    DEL = E_B - E_0
                Case 1 'face at last point
                    E_B = RB.EL(RB.EL.GetUpperBound(0))
                    DEL = E_B - E_F
            End Select
            R.MoveMyElevations(DEL)

        End Sub

        ''' <summary>
        ''' The reading's own setting overrides the instrument's DepthType_Difference only when
        ''' UseDepthDifference is set on the reading.
        ''' </summary>
        Function Return_Effective_DepthDiffType(ByRef R As Reading) As Integer
            Return_Effective_DepthDiffType = Me.DepthType_Difference
            If R.UseDepthDifference = True Then
                Return_Effective_DepthDiffType = R.DepthDifference_Type
            End If
        End Function

        ''' <summary>
        ''' Builds CumA and CumB for reading iRead when earlier readings start at different top
        ''' elevations. For each link in the path, ipoint is the matching point index in the
        ''' reference reading and jpoint is the index in iRead at the same elevation. Each span of
        ''' iRead between link elevations is then compared against its own reference reading.
        ''' </summary>
        Public Sub DepthDiff_DeduceCumulativeDisplacements(ByRef iRead As Integer, ByRef R() As Reading, ByRef RB As Reading)
            ' if the reading's initial depth is further than the depth difference link,
            ' then we have to go and see if a reading above this one starts in a lower
            ' depth, in which case we have to follow the new depth difference point.
            Dim RbIndexes() As Integer
            Dim RbL() As Double

            ' RbL is filled through ByRef with the link elevations, parallel to RbIndexes.
            RbIndexes = Return_ReadingPathIndexes(iRead, R, RB, RbL)
            If RbIndexes Is Nothing = True Then
                R(iRead).disregardReading = True
                Exit Sub
            End If

            Dim i, im As Integer
            Dim ipoint() As Integer
            Dim jpoint() As Integer
            Dim j, k As Integer
            ' ipoint0 starts at 0, the Integer default, so the first span begins at iRead's top
            ' point.
            Dim ipoint0 As Integer ' point0 is the first  iPointMax of the iPoint1 reading that is deeper that the current zone

            im = RbIndexes.GetUpperBound(0)
            ReDim ipoint(im)
            ReDim jpoint(im)
            For i = 0 To im
                ipoint(i) = R(RbIndexes(i)).Find_exactIpoint_At_EL(RbL(i))
                jpoint(i) = R(iRead).Find_exactIpoint_At_EL(RbL(i))
            Next
            'now initialize cumulative displacements 
            k = R(iRead).Z.GetUpperBound(0)
            ' ReDim without Preserve replaces both arrays with zeroed ones sized to Z, ready for
            ' SubstractDifferentArray to fill.
            ReDim R(iRead).CumA(k)
            ReDim R(iRead).CumB(k)

            'now use previous cadb sets to add their lower part to  CUM DX and to CUM DY
            If im > 0 Then
                ' Span i covers iRead points ipoint0 to jpoint(i+1)-1 and uses reference
                ' RbIndexes(i) from its point ipoint(i). Example: jpoint = {0, 5, 12} gives spans
                ' 0..4 against link 0 and 5..11 against link 1, with 12 to the bottom handled
                ' after the loop.
                For i = 0 To im - 1
                    SubstractDifferentArray(R(iRead).CumA, R(iRead).Da, R(RbIndexes(i)).Da, R(iRead).disregardReading, ipoint0, jpoint(i + 1) - 1, ipoint(i))
                    SubstractDifferentArray(R(iRead).CumB, R(iRead).Db, R(RbIndexes(i)).Db, R(iRead).disregardReading, ipoint0, jpoint(i + 1) - 1, ipoint(i))
                    ipoint0 = jpoint(i + 1)
                Next i
            End If
            'now deduce cummulative displacements 
            i = im
            ' When a custom base reading is enabled and the chain ends at reading 0, the custom
            ' base replaces it only if their top elevations are exactly equal, without rounding.
            If Me.UseCustomBaseReading = True Then
                If RbIndexes(i) = 0 Then
                    If R(Me.BaseReadingIndex).EL(0) = R(RbIndexes(i)).EL(0) Then
                        RbIndexes(i) = Me.BaseReadingIndex
                    End If
                End If

            End If
            ' The last link covers iRead from ipoint0 down to its final Z index.
            SubstractDifferentArray(R(iRead).CumA, R(iRead).Da, R(RbIndexes(i)).Da, R(iRead).disregardReading, ipoint0, R(iRead).Z.GetUpperBound(0), ipoint(i))
            SubstractDifferentArray(R(iRead).CumB, R(iRead).Db, R(RbIndexes(i)).Db, R(iRead).disregardReading, ipoint0, R(iRead).Z.GetUpperBound(0), ipoint(i))

        End Sub

        ''' <summary>
        ''' Walks back from iRead-1, skipping disregarded readings, and returns the earliest index
        ''' in the unbroken run whose top elevation is at or above iRead's. It stops at the first
        ''' lower top and returns -1 if none qualifies. Example: tops [10, 12, 12, 12] with iRead =
        ''' 3 return 1.
        ''' </summary>
        Public Function FindReadingWithMinSameTopEL(ByRef iRead As Integer, ByRef R() As Reading) As Integer
            'based on current point , find the path to this reading begining at the reading point
            FindReadingWithMinSameTopEL = -1
            Dim EL0 As Double
            EL0 = R(iRead).EL(0)
            Dim XXX As Boolean
            For i = iRead - 1 To 0 Step -1
                If R(i).disregardReading = False Then
                    If R(i).EL(0) >= EL0 Then
                        XXX = True
                        FindReadingWithMinSameTopEL = i
                    End If
                    If R(i).EL(0) < EL0 Then Exit For
                End If
            Next
        End Function

        ''' <summary>
        ''' Element 0 starts as iRead with its own top elevation. Walking back over readings not
        ''' disregarded, a top lower than the current link elevation (rounded to 3 decimals) opens a
        ''' new link, while an equal or higher top replaces the current link's index. Each link
        ''' therefore ends at the earliest reading of its run. Example: tops [8, 10, 10, 12, 12]
        ''' with iRead = 4 give indexes [3, 1, 0] and ELT [12, 10, 8].
        ''' </summary>
        Public Function Return_ReadingPathIndexes(ByRef iRead As Integer, ByRef R() As Reading, ByRef RB As Reading, ByRef ELT() As Double) As Array
            'based on current point , find the path to this reading begining at the reading point
            Dim jpath As Integer = 0
            Dim EL0 As Double = Math.Round(R(iRead).EL(0), 3)
            Dim PathIndexes() As Integer
            ReDim Preserve PathIndexes(jpath)
            ReDim Preserve ELT(jpath)
            PathIndexes(jpath) = iRead
            ' jpath is still 0 here, so this stores the top elevation of iRead.
            ELT(jpath) = R(iRead).EL(jpath)

            For i = iRead - 1 To 0 Step -1
                If R(i).disregardReading = False Then

                    If Math.Round(R(i).EL(0), 3) < EL0 Then
                        jpath = jpath + 1
                        ReDim Preserve PathIndexes(jpath)
                        ReDim Preserve ELT(jpath)
                        PathIndexes(jpath) = i
                        ELT(jpath) = R(i).EL(0)
                        EL0 = ELT(jpath)
                    Else
                        'same depth difference
                        PathIndexes(jpath) = i

                    End If
                End If
            Next
            Return PathIndexes
        End Function

        ''' <summary>
        ''' Removes reading i from the array and deletes its data file. Each later file is then
        ''' renamed down one number so the names stay contiguous, and the shifted readings get their
        ''' new paths. Example: deleting 2 of 0..4 renames 0003 and 0004 to 0002 and 0003. The
        ''' listing from ReturnExistReadingFiles is expected in reading order, so s(k) matches old
        ''' reading k.
        ''' </summary>
        Public Sub DeleteReading(ByRef i As Integer)
            Dim MyLs As New List(Of Reading)
            Dim dummyS As String = Me.Readings(i).MyDataFile
            MyLs.AddRange(Me.Readings)


            MyLs.RemoveAt(i)
            Dim j As Integer
            j = MyLs.Count - 1
            If j >= 0 Then
                ' ReDim Preserve trims the array to the new length, and CopyTo then overwrites it
                ' with the list's order.
                ReDim Preserve Me.Readings(j)

            Else
                Me.Readings = Nothing
            End If
            If Me.Readings IsNot Nothing Then MyLs.CopyTo(Me.Readings)

            Dim fname As String
            Dim s() As String
            Dim hmax As Integer
            fname = MyDIR & "\"
            ReturnExistReadingFiles(fname, s)
            ' hmax is taken before the file is deleted, so k still follows the old numbering.
            hmax = s.GetUpperBound(0)
            My.Computer.FileSystem.DeleteFile(dummyS)
            If i < hmax Then
                Dim s1 As String
                Dim s2 As String
                Dim li As Integer
                For k As Integer = i + 1 To hmax
                    s1 = s(k)
                    DecreaseReadingNumberFromFileString(s1)
                    s2 = s1
                    li = s1.LastIndexOf("\")
                    s1 = s1.Substring(li + 1, s1.Length - li - 1)
                    ' RenameFile takes only a new file name, so s1 is cut to the name while s2
                    ' keeps the full path for MyDataFile.
                    My.Computer.FileSystem.RenameFile(s(k), s1)
                    Me.Readings(k - 1).MyDataFile = s2
                Next
            End If

        End Sub
        ''' <summary>
        ''' Decrements the four digits just before the last dot and pads the result back to four,
        ''' e.g. "X0007.dat" becomes "X0006.dat". The string must have at least four characters
        ''' before the dot.
        ''' </summary>
        Private Sub DecreaseReadingNumberFromFileString(ByRef S As String)
            Dim i As Integer = S.LastIndexOf(".")
            Dim s1 As String = S.Substring(i - 4, 4)
            Dim s2 As String = S.Substring(i, S.Length - i)
            Dim s3 As String = S.Substring(0, i - 4)
            Dim i1 As Integer = CInt(s1)
            s1 = "000" & CStr(i1 - 1)
            s1 = s1.Substring(s1.Length - 4, 4)
            S = s3 & s1 & s2
        End Sub


#Region "northRutine"
        ''' <summary>
        ''' Formats an angle as "N" plus three digits, e.g. 45 gives "N045" and 45.6 rounds to
        ''' "N046". Angles outside 0..360 give an empty string.
        ''' </summary>
        Public Function toNorth(ByVal Angle As Double) As String
            toNorth = ""

            If Angle >= 0 And Angle <= 360 Then
                toNorth = "N" & Angle.ToString("000")
            End If
        End Function


        ''' <summary>
        ''' Strips leading N characters and converts the rest, so "N045" gives 45. The Integer
        ''' return rounds any fraction.
        ''' </summary>
        Public Function fromNorth(ByVal Angle As String) As Integer
            fromNorth = 0

            If Angle IsNot "" Then
                fromNorth = CDbl(Angle.TrimStart("N")) * 1
            End If

        End Function

        ''' <summary>
        ''' Same format as toNorth but with no range check, e.g. 7 gives "N007".
        ''' </summary>
        Public Function AToN(ByVal A As Integer) As String
            AToN = "N" & A.ToString("000")
        End Function

#End Region

        ''' <summary>
        ''' Passes section level curves to the time graph only when a section is linked, at least
        ''' one plot flag is positive, and SectionIndex is within the section list. Exceptions are
        ''' swallowed.
        ''' </summary>
        Public Sub PassElevationVsTimeGraphs(ByRef grA As CorrelationControl.CorrelationValuePicker)
            If Me.HasSection = False Then Exit Sub
            If Me.PlotWaterLevels <= 0 And Me.PlotExcavationDepth <= 0 Then Exit Sub
            Try
                If MySite.MySections.GetUpperBound(0) < Me.SectionIndex Then Exit Sub
                If Me.SectionIndex < 0 Then Exit Sub
                MySite.MySections(Me.SectionIndex).Pass_Levels_ToTimeGraph(grA, Me)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Sorts readings by date by renaming data files so their numbers follow date order. It
        ''' returns False when the order is already correct or the user declines. Database-backed
        ''' instruments are sorted in memory instead. Only files on disk and BaseReadingIndex are
        ''' changed here, and the order of R is left as given.
        ''' </summary>
        Public Function SortReadings(ByRef R() As Reading, ByRef OptShowMSG As Boolean) As Boolean
            If Me.ReadingsAreInProperOrder(R) = True Then Exit Function
            If OptShowMSG = True Then
                Dim MSG As String = SiteMasterLangFile.lstr(407)
                ' Style 4 shows Yes and No buttons.
                Dim ANS As MsgBoxResult = MsgBox(MSG, 4, Reports.lstr(408))
                If ANS = MsgBoxResult.No Then Exit Function
            End If
            If Me.ConnectToDatabase = True Then
                Me.SortReadingsWithoutFiles()
                Return True
            End If
            Dim TZ() As Double
            Dim LindA() As Integer
            Dim i As Integer
            Dim ipoint1 As Integer
            Dim im As Integer
            Dim Fnames() As String
            ' TZ(i) takes R(i)'s date and is paired with Fnames(i), so the listing is expected in
            ' the same order as R, and im comes from the file count.
            ReturnExistReadingFiles(MyDIR + "\", Fnames)
            im = Fnames.GetUpperBound(0)
            ReDim TZ(im)
            ReDim LindA(im)
            'create another array, with datevalues, and indexes of their own array. 
            For i = 0 To im
                TZ(i) = R(i).MyDate.ToOADate
                LindA(i) = i
            Next
            'now sort this array by date.
            For ipoint = 0 To im - 1
                For ipoint1 = ipoint + 1 To im
                    If TZ(ipoint) > TZ(ipoint1) Then
                        SwapValues(TZ(ipoint), TZ(ipoint1))
                        SwapValues(LindA(ipoint), LindA(ipoint1))
                        SwapFileNames(Fnames(ipoint), Fnames(ipoint1))
                    End If
                Next ipoint1
            Next ipoint
            'now, the linda contains the initial INdex of the insertion
            'so if the initial read was at a lower depth,
            'then this reading should have a different index.
            Dim myss As String
            ' LindA(p) is the original index now at position p, so the base reading follows its
            ' file. Example: LindA [1,2,0] moves base 0 to index 2.
            If Me.UseCustomBaseReading = True Then
                For ipoint = 0 To LindA.GetUpperBound(0)
                    If LindA(ipoint) = Me.BaseReadingIndex Then
                        Me.BaseReadingIndex = ipoint
                        Exit For
                    End If
                Next ipoint
            End If

            Dim DirPath As String = Me.MyDIR & "\"
            ' The extension is the dot plus three characters, taken from the first file.
            Dim Fext As String = Fnames(0).Substring(Fnames(0).LastIndexOf("."), 4)
            ' Each file is renamed to Name plus its zero-padded position, e.g. 7 gives "0007".
            ' Files already named that way are skipped.
            For i = 0 To im
                myss = "000" & CStr(i)
                myss = myss.Substring(myss.Length - 4, 4)
                Dim filename As String = DirPath & Me.Name & myss & Fext
                If Fnames(i).EndsWith(filename) = False Then
                    My.Computer.FileSystem.RenameFile(Fnames(i), Me.Name & myss & Fext)
                End If
            Next i
            SortReadings = True
        End Function
        ''' <summary>
        ''' Nothing, empty and single-element arrays count as ordered. Otherwise it returns True
        ''' unless some date is earlier than the one before it, so equal dates are accepted.
        ''' </summary>
        Public Function ReadingsAreInProperOrder(ByRef R() As Reading) As Boolean
            ReadingsAreInProperOrder = True
            If R Is Nothing = True Then Exit Function
            If R.GetUpperBound(0) = 0 Then Exit Function
            Dim D1 As Double
            Dim D2 As Double
            For i = 1 To R.GetUpperBound(0)
                D1 = R(i - 1).MyDate.ToOADate
                D2 = R(i).MyDate.ToOADate
                If D2 < D1 Then
                    Return False
                End If
            Next
        End Function
        ''' <summary>
        ''' Exchanges two files' names through a temporary tempFNAME.TXT in Fname1's folder. Fname1
        ''' is renamed to the temporary name, Fname2 takes Fname1's name, and the temporary file
        ''' takes Fname2's name. The temporary file stays in Fname1's folder, so both files are
        ''' expected in the same folder. Only the files change, not the strings. A failure shows a
        ''' message and may leave some renames done.
        ''' </summary>
        Public Sub SwapFileNames(ByRef Fname1 As String, ByRef Fname2 As String)
            Dim ExtraFile As String = "tempFNAME.TXT"
            Try
                Dim MY_str As String
                'read the directory
                Dim i As Integer = Fname1.LastIndexOf("\")
                Dim S1 As String = Fname1
                S1 = S1.Substring(0, i)
                Try
                    If My.Computer.FileSystem.FileExists(S1 & "\" & ExtraFile) = True Then
                        My.Computer.FileSystem.DeleteFile(S1 & "\" & ExtraFile)
                    End If
                Catch ex As Exception

                End Try
                My.Computer.FileSystem.RenameFile(Fname1, ExtraFile)
                MY_str = Fname1.Substring(S1.Length + 1, Fname1.Length - S1.Length - 1)
                My.Computer.FileSystem.RenameFile(Fname2, MY_str)
                Dim i2 As Integer = Fname2.LastIndexOf("\")
                Dim S2 As String = Fname2.Substring(i2 + 1, Fname2.Length - i2 - 1)
                MY_str = S1 & "\" & ExtraFile
                My.Computer.FileSystem.RenameFile(MY_str, S2)
            Catch EX1 As Exception
                Dim s As String = EX1.ToString
                MsgBox(s, 0, Reports.lstr(409))
            End Try
        End Sub

        ''' <summary>
        ''' Sorts in memory, with the same exchange sort as SortReadings. It exchanges reading
        ''' contents rather than files and remaps BaseReadingIndex the same way.
        ''' </summary>
        Public Sub SortReadingsWithoutFiles()
            If Me.ReadingsAreInProperOrder(Me.Readings) = True Then Exit Sub
            Dim i, im, ipoint1 As Integer
            im = Me.Readings.Length - 1
            Dim TZ(im), LindA(im) As Object
            For i = 0 To im
                TZ(i) = Me.Readings(i).MyDate.ToOADate
                LindA(i) = i
            Next
            Dim ipoint As Integer
            For ipoint = 0 To im - 1
                For ipoint1 = ipoint + 1 To im
                    If TZ(ipoint) > TZ(ipoint1) Then
                        SwapValues(TZ(ipoint), TZ(ipoint1))
                        SwapValues(LindA(ipoint), LindA(ipoint1))
                        ' A three-way copy through R1 exchanges contents, so each array slot keeps
                        ' its Reading object.
                        Dim R1 As New Reading
                        Me.Readings(ipoint).CopyTo(R1)
                        Me.Readings(ipoint1).CopyTo(Me.Readings(ipoint))
                        R1.CopyTo(Me.Readings(ipoint1))
                    End If
                Next ipoint1
            Next ipoint
            If Me.UseCustomBaseReading = True Then
                For ipoint = 0 To im
                    If LindA(ipoint) = Me.BaseReadingIndex Then
                        Me.BaseReadingIndex = ipoint
                        Exit For
                    End If
                Next ipoint
            End If


        End Sub


        ''' <summary>
        ''' Renames each listed file to Name plus four-digit index plus the first file's extension,
        ''' skipping names that already match. Any error stops the loop and shows a message.
        ''' </summary>
        Public Sub RenameReadingFilesLogicalCheck(ByRef MyFnames() As String)
            Try
                Dim myss As String
                Dim i, im As Integer
                Dim fname, fname1, filename, Fext As String
                Dim DirPath As String = Me.MyDIR & "\"
                Fext = MyFnames(0).Substring(MyFnames(0).LastIndexOf("."), 4)
                im = MyFnames.GetUpperBound(0)
                For i = 0 To im
                    myss = "000" & CStr(i)
                    myss = myss.Substring(myss.Length - 4, 4)
                    filename = DirPath & Me.Name & myss & Fext
                    If MyFnames(i).EndsWith(filename) = False Then
                        fname1 = Me.Name & myss & Fext
                        My.Computer.FileSystem.RenameFile(MyFnames(i), Me.Name & myss & Fext)
                    End If
                Next i
            Catch ex1 As Exception
                Dim s As String = ex1.ToString
                MsgBox(s, 0, Reports.lstr(410))

            End Try

        End Sub


        ''' <summary>
        ''' Returns the custom base index when enabled, otherwise 0, capped at the last reading
        ''' index. Example: base 5 with three readings gives 2. It returns 0 when Readings is
        ''' Nothing and -1 for an empty array.
        ''' </summary>
        Public Function GetBaseReadingIndex() As Integer
            Dim MyBaseIndex As Integer = 0
            If Readings Is Nothing Then Return 0
            If UseCustomBaseReading Then
                MyBaseIndex = BaseReadingIndex
            End If
            MyBaseIndex = Math.Min(MyBaseIndex, Readings.GetUpperBound(0))
            Return MyBaseIndex
        End Function

    End Class

End Module
End Namespace
