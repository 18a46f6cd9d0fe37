' Shared state and helper routines for viewing measurement readings: index constants and
' description tables, arithmetic on reading columns, ZedGraph curve styling, axis rounding, image
' zooming, reading-file discovery and date parsing that tries many cultures. ResetTypeDescribe
' fills Type_Describe and UnitDescribeString, so it must run before either table is read. The
' column helpers work on same-length Double arrays. They offset, accumulate or subtract them, or
' rotate the A/B pair by an angle in degrees. On a length mismatch they return a zero-filled
' result and report it through a flag and message, or a message box. File discovery runs
' ReturnExistReadingFiles, then GetFilesExluded, then PassFilesInfoToStrings, ending in a sorted
' list of full paths.
Imports System.Linq
Imports System.Windows.Forms
Imports System.Globalization
Imports sy = System.Math
Imports DeepExLinkCsharp.CMP_Sensor_Multipar
Imports ZedGraph
Imports System.IO

Namespace DEEPEX2014
Partial Public Module MOD_InclinoViewer
    ''' <summary>
    ''' Indexes into Type_Describe: 0–17 are max/min/ABS triples for CumA, RotA, CumB, RotB, Da and
    ''' Db in that order, and 18–24 are the time-rate kinds.
    ''' </summary>
    Public Const Type_CumA_Max As Integer = 0
    Public Const Type_CumA_Min As Integer = 1
    Public Const Type_CumA_ABS As Integer = 2
    Public Const Type_RotA_Max As Integer = 3
    Public Const Type_RotA_Min As Integer = 4
    Public Const Type_RotA_ABS As Integer = 5
    Public Const Type_CumB_Max As Integer = 6
    Public Const Type_CumB_Min As Integer = 7
    Public Const Type_CumB_ABS As Integer = 8
    Public Const Type_RotB_Max As Integer = 9
    Public Const Type_RotB_Min As Integer = 10
    Public Const Type_RotB_ABS As Integer = 11
    Public Const Type_Da_Max As Integer = 12
    Public Const Type_Da_Min As Integer = 13
    Public Const Type_Da_ABS As Integer = 14
    Public Const Type_Db_Max As Integer = 15
    Public Const Type_Db_Min As Integer = 16
    Public Const Type_Db_ABS As Integer = 17
    Public Const Type_Rate_CumA As Integer = 18
    Public Const Type_Rate_CumB As Integer = 19
    Public Const Type_Rate_RotA As Integer = 20
    Public Const Type_Rate_RotB As Integer = 21
    Public Const Type_Rate_X As Integer = 22
    Public Const Type_Rate_Y As Integer = 23
    Public Const Type_Rate_Polar As Integer = 24
    ''' <summary>
    ''' Indexes into UnitDescribeString, which ResetTypeDescribe fills with the matching short unit
    ''' labels.
    ''' </summary>
    Public Const Units_Meters As Integer = 0
    Public Const Units_Feet As Integer = 1
    Public Const Units_mm As Integer = 2
    Public Const Units_inch As Integer = 3
    Public Const DepthType_Difference_TOP = 0
    Public Const DepthType_Difference_BOTTOM = 1
    Public MySite As New Saite

    Public MyProbes() As ProbeCustomTextReader   'Add this declaration to be able to work with multipar probes in INCLINOVIEWER
    ''' <summary>
    ''' One slot per Type_ constant (0 to 24); the slots stay Nothing until ResetTypeDescribe runs.
    ''' </summary>
    Public Type_Describe(24) As String
    Public UnitDescribeString(3) As String
    Public MyGraphSetting As MODgraphs.GraphSetting
    Public MyDataSeriesSet As MODgraphs.DataSeriesSettings
    Public CounterNextDepthCorrectionItem As Integer = -1
    Public MyOptions As New MySiteOption
    ''' <summary>
    ''' Rebuilds both label tables; calling it again just rewrites the same strings.
    ''' </summary>
    Public Sub ResetTypeDescribe()
        Type_Describe(Type_CumA_Max) = "CumA max"
        Type_Describe(Type_CumA_Min) = "CumA min"
        Type_Describe(Type_CumA_ABS) = "CumA ABS"
        Type_Describe(Type_RotA_Max) = "RotA max"
        Type_Describe(Type_RotA_Min) = "RotA min"
        Type_Describe(Type_RotA_ABS) = "RotA ABS"
        Type_Describe(Type_CumB_Max) = "CumB max"
        Type_Describe(Type_CumB_Min) = "CumB min"
        Type_Describe(Type_CumB_ABS) = "CumB ABS"
        Type_Describe(Type_RotB_Max) = "RotB max"
        Type_Describe(Type_RotB_Min) = "RotB min"
        Type_Describe(Type_RotB_ABS) = "RotB ABS"
        Type_Describe(Type_Da_Max) = "Da max"
        Type_Describe(Type_Da_Min) = "Da min"
        Type_Describe(Type_Da_ABS) = "Da ABS"
        Type_Describe(Type_Db_Max) = "Db max"
        Type_Describe(Type_Db_Min) = "Db min"
        Type_Describe(Type_Db_ABS) = "Db ABS"
        Type_Describe(Type_Rate_CumA) = "Time rate CumA"
        Type_Describe(Type_Rate_CumB) = "Time rate CumB"
        Type_Describe(Type_Rate_RotA) = "Time rate RotA"
        Type_Describe(Type_Rate_RotB) = "Time rate RotB"
        Type_Describe(Type_Rate_X) = "Time rate X"
        Type_Describe(Type_Rate_Y) = "Time rate Y"
        Type_Describe(Type_Rate_Polar) = "Time rate Polar"
        UnitDescribeString(0) = "m"
        UnitDescribeString(1) = "ft"
        UnitDescribeString(2) = "mm"
        UnitDescribeString(3) = "in"

    End Sub
    ''' <summary>
    ''' Returns a new array with k added to each element, so the input is left unchanged; for
    ''' example {1, 2} with k = 0.5 gives {1.5, 2.5}.
    ''' </summary>
    Private Function ShiftArray(ByRef Tableau() As Double, k As Double) As Double()
        Dim T1(0 To Tableau.Length - 1) As Double, i As Integer
        For i = 0 To Tableau.Length - 1
            T1(i) = Tableau(i) + k
        Next
        Return T1
    End Function
    ''' <summary>
    ''' Suffix sums: element i of the result is the sum of Tab(i) through the last element; for
    ''' example {a, b, c} gives {a+b+c, b+c, c}.
    ''' </summary>
    Private Function ColumnSumFromBottom(ByRef Tab() As Double) As Double()
        Dim S As Double = 0.0#, T(0 To Tab.Length - 1) As Double, i As Integer
        ' Tab is reversed in place and reversed back at the end, so the caller's array ends in its
        ' original order.
        Array.Reverse(Tab)
        For i = 0 To Tab.Length - 1
            S = S + Tab(i)
            T(i) = S
        Next
        Array.Reverse(Tab)
        Array.Reverse(T)
        Return T
    End Function
    ''' <summary>
    ''' Tracing {a, b, c}: after the reverse, the loop reads a, then b, then c and stores a, a+b,
    ''' a+b+c at T(2), T(1), T(0). The final reverse of T gives {a+b+c, a+b, a}.
    ''' </summary>
    Private Function ColumnSumFromTop(ByRef Tab() As Double) As Double()
        Dim S As Double = 0.0#, T(0 To Tab.Length - 1) As Double, i As Integer
        Array.Reverse(Tab)
        For i = Tab.Length - 1 To 0 Step -1
            S = S + Tab(i)
            T(i) = S
        Next
        Array.Reverse(Tab)
        Array.Reverse(T)
        Return T
    End Function
    ''' <summary>
    ''' Element-wise A1 minus A2 when both have the same length; MyErrorEcho is cleared on success
    ''' so a stale message does not carry over.
    ''' </summary>
    Private Function SubstractArray(ByRef A1() As Double, ByRef A2() As Double, ByRef DisregardB As Boolean, ByRef OptAskAgainB As Boolean, addMSG As String, ByRef MyErrorEcho As String) As Double()
        Dim C(0 To A1.Length - 1) As Double, i As Integer, d1 As Integer, d2 As Integer
        d1 = A1.Length - 1
        d2 = A2.Length - 1
        If d1 = d2 Then
            MyErrorEcho = ""
            For i = 0 To d1
                C(i) = A1(i) - A2(i)
            Next
        Else
            ' On a length mismatch the caller gets the message, DisregardB set to True,
            ' OptAskAgainB cleared and an all-zero array of A1's length.
            MyErrorEcho = "Cannot combine measurements with different number of points " & addMSG & " you can enable the option to consider different eleveations."
            MyErrorEcho = MyErrorEcho & "Initial reading has " & d1 & " data points, current reading has " & d2 & " data points."
            If OptAskAgainB Then OptAskAgainB = False
            DisregardB = True
            C(0) = 0.0#
        End If
        Return C
    End Function
    ''' <summary>
    ''' Writes A(i) = A1(i) - A2(i2 + k) for i from i1 to iP, with A2 read from i2 upward. For
    ''' example, i1 = 2, iP = 4 and i2 = 0 pair A1(2..4) with A2(0..2). Any exception, such as an
    ''' index past an array end, sets DisregardB; values already written to A stay.
    ''' </summary>
    Private Sub SubstractDifferentArray(ByRef A() As Double, ByRef A1() As Double, ByRef A2() As Double, ByRef DisregardB As Boolean, ByRef i1 As Integer, ByRef iP As Integer, ByRef i2 As Integer)
        Dim k As Integer
        Try
            For i = i1 To iP
                A(i) = A1(i) - A2(i2 + k)
                k = k + 1
            Next
        Catch ex As Exception
            DisregardB = True
        End Try
    End Sub
    ''' <summary>
    ''' Ka = cos D and Kb = cos(D + 90°) = -sin D, so each result is A·cos D − B·sin D; for D = 90
    ''' it is −B.
    ''' </summary>
    Private Function RotateArrayA(ByRef A() As Double, ByRef B() As Double, D As Integer) As Double()
        Dim C(0 To A.Length - 1) As Double, i As Integer, d1 As Integer, d2 As Integer
        d1 = A.Length - 1
        d2 = B.Length - 1
        Dim Ka As Double = Math.Cos((D * Math.PI) / 180.0)
        Dim Kb As Double = Math.Cos(((D * Math.PI) / 180.0 + Math.PI / 2))
        If d1 = d2 Then
            For i = 0 To d1
                C(i) = A(i) * Ka + B(i) * Kb
            Next
        Else
            ' The mismatch path only shows a box and returns A's length in zeros; callers get no
            ' flag.
            MessageBox.Show("Combining measurements with different number of values", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            C(0) = 0.0
        End If
        Return C
    End Function
    ''' <summary>
    ''' Ka = sin D and Kb = sin(D + 90°) = cos D, so each result is A·sin D + B·cos D. Paired with
    ''' RotateArrayA it rotates the (A, B) vector by +D degrees; for D = 90 it is A.
    ''' </summary>
    Private Function RotateArrayB(ByRef A() As Double, ByRef B() As Double, D As Integer) As Double()
        Dim C(0 To A.Length - 1) As Double, i As Integer, d1 As Integer, d2 As Integer
        d1 = A.Length - 1
        d2 = B.Length - 1
        Dim Ka As Double = Math.Sin((D * Math.PI) / 180.0)
        Dim Kb As Double = Math.Sin(((D * Math.PI) / 180.0 + Math.PI / 2))
        If d1 = d2 Then
            For i = 0 To d1
                C(i) = A(i) * Ka + B(i) * Kb
            Next
        Else
            MessageBox.Show("Combining measurements with different number of values", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            C(0) = 0.0
        End If
        Return C
    End Function
    ''' <summary>
    ''' Row 0 is A·cos D + B·sin D and row 1 is B·cos D − A·sin D, which rotates (A, B) by −D
    ''' degrees, the opposite sense to the RotateArrayA/RotateArrayB pair. For D = 90, row 0 is B
    ''' and row 1 is −A.
    ''' </summary>
    Private Function SubstractRotateArray(ByRef A() As Double, ByRef B() As Double, D As Integer) As Double(,)
        Dim C(0 To 1, 0 To A.Length - 1) As Double, i As Integer, d1 As Integer, d2 As Integer
        d1 = A.Length - 1
        d2 = B.Length - 1
        Dim Ka As Double = Math.Cos((D * Math.PI) / 180.0)
        Dim Kb As Double = Math.Sin((D * Math.PI) / 180.0)
        If d1 = d2 Then
            For i = 0 To d1
                C(0, i) = A(i) * Ka + B(i) * Kb
                C(1, i) = B(i) * Ka - A(i) * Kb
            Next
        Else
            MessageBox.Show("Combining measurements with different number of values", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            C(0, 0) = 0.0
            C(1, 0) = 0.0
        End If
        Return C
    End Function
    ''' <summary>
    ''' Returns X = minimum and Y = maximum, converted to Single. The seeds 999 and −999 are what an
    ''' empty array returns. They also remain when every value lies above 999 or below −999.
    ''' </summary>
    Private Function MinMaxArray(ByRef A() As Double) As PointF
        Dim d1 As Integer, P As PointF, V As Double, i As Integer
        d1 = A.Length - 1
        P.X = 999.0
        P.Y = -999.0
        For i = 0 To d1
            V = A(i)
            If V < P.X Then P.X = CType(V, Single)
            If V > P.Y Then P.Y = CType(V, Single)
        Next
        Return P
    End Function


    ''' <summary>
    ''' Module-wide counters, starting at −1, so the first generateCurveSymbol/generateCurveColor
    ''' call yields index 0; they persist across graphs until reset.
    ''' </summary>
    Public sym As Integer = -1
    Public col As Integer = -1
    ''' <summary>
    ''' Cycles through ten marker shapes; after VDash (sym 9) it wraps to Square.
    ''' </summary>
    Public Function generateCurveSymbol() As SymbolType
        sym += 1
        If sym > 9 Then sym = 0
        Select Case sym
            Case 0
                Return SymbolType.Square
            Case 1
                Return SymbolType.Diamond
            Case 2
                Return SymbolType.Triangle
            Case 3
                Return SymbolType.Circle
            Case 4
                Return SymbolType.XCross
            Case 5
                Return SymbolType.Plus
            Case 6
                Return SymbolType.Star
            Case 7
                Return SymbolType.TriangleDown
            Case 8
                Return SymbolType.HDash
            Case 9
                Return SymbolType.VDash
        End Select
    End Function

    ''' <summary>
    ''' col cycles 0–26. col Mod 9 picks one of nine hue patterns and l = (col / 9 + 2) / 4 scales
    ''' brightness, using floating division. col = 0 gives l = 0.5 and (110, 0, 0); col = 10 gives l
    ''' ≈ 0.778 and (93, 171, 0). From col = 18 on, l reaches 1 and is capped.
    ''' </summary>
    Public Function generateCurveColor() As Color

        col += 1
        If col > 26 Then col = 0
        Dim num As Integer = col Mod 9

        Dim l As Single = (col / 9 + 2) / 4
        If l > 1 Then l = 1
        If num = 0 Then
            Return Color.FromArgb(l * 220, 0, 0)
        ElseIf num = 1 Then
            Return Color.FromArgb(l * 120, l * 220, 0)
        ElseIf num = 2 Then
            Return Color.FromArgb(0, l * 220, l * 120)
        ElseIf num = 3 Then
            Return Color.FromArgb(0, 0, l * 240)
        ElseIf num = 4 Then
            Return Color.FromArgb(l * 220, 0, l * 120)
        ElseIf num = 5 Then
            Return Color.FromArgb(l * 220, l * 120, 0)
        ElseIf num = 6 Then
            Return Color.FromArgb(0, l * 220, 0)
        ElseIf num = 7 Then
            Return Color.FromArgb(0, l * 120, l * 220)
        Else
            Return Color.FromArgb(l * 120, 0, l * 220)
        End If

    End Function

    ''' <summary>
    ''' Keeps the sign of the winner; on equal magnitudes Val1 is returned.
    ''' </summary>
    Public Function ReturnGreaterABSvalue(ByRef Val1 As Double, ByRef Val2 As Double) As Double
        If Math.Abs(Val1) >= Math.Abs(Val2) Then
            Return Val1
        Else
            Return Val2
        End If
    End Function
    ''' <summary>
    ''' Widens [small, large] outward to multiples of the power of ten just below the span. For
    ''' example, 3.2 to 47 has span 43.8, so the step is 10 and the result is (0, 50). large must
    ''' exceed small for the logarithm to be finite.
    ''' </summary>
    Public Function nice(small As Single, large As Single) As PointF
        Dim step1 As Double
        step1 = Math.Pow(10, Math.Floor(Math.Log10(large - small)))
        Dim graphmin As Double = step1 * Math.Floor(small / step1)
        Dim graphmax As Double = step1 * Math.Ceiling(large / step1)
        Return New PointF(graphmin, graphmax)
    End Function
    ''' <summary>
    ''' Same rounding for an integer range held in a Point (X = low, Y = high); for example (−7,
    ''' 123) has span 130, step 100, giving (−100, 200).
    ''' </summary>
    Public Function nice0(v As Point) As PointF
        Dim small As Integer = v.X
        Dim large As Integer = v.Y
        Dim step1 As Double
        step1 = Math.Pow(10, Math.Floor(Math.Log10(large - small)))
        Dim graphmin As Double = step1 * Math.Floor(small / step1)
        Dim graphmax As Double = step1 * Math.Ceiling(large / step1)
        Return New PointF(graphmin, graphmax)
    End Function

    ''' <summary>
    ''' Builds a bitmap scaled by ZoomValue (Convert.ToInt32 rounds, so 200 px at 1.5 becomes 300),
    ''' draws it onto g at (Xo, Yo), then disposes both the temporary graphics and bitmap.
    ''' </summary>
    Public Sub ZoomImage(ByRef ZoomValue As Double, _
                                ByRef Original As Image, _
                                ByRef g As Graphics, _
                                ByRef Xo As Integer, _
                                ByRef Yo As Integer)
        Dim ZoomImage As Image
        ZoomImage = New Bitmap(Original, Convert.ToInt32(Original.Width * ZoomValue), Convert.ToInt32(Original.Height * ZoomValue))
        Dim gZoomImage As Graphics = Graphics.FromImage(ZoomImage)
        gZoomImage.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(ZoomImage, Xo, Yo)
        gZoomImage.Dispose()
        ZoomImage.Dispose()

    End Sub
    ''' <summary>
    ''' Returns the scaled bitmap through ZoomImage instead of drawing it; the new bitmap is not
    ''' disposed here, so the caller holds it.
    ''' </summary>
    Public Sub ZoomImage(ByRef ZoomValue As Double, _
                               ByRef Original As Image, _
                               ByRef ZoomImage As Image, _
                               ByRef Xo As Integer, _
                               ByRef Yo As Integer)

        ZoomImage = New Bitmap(Original, Convert.ToInt32(Original.Width * ZoomValue), Convert.ToInt32(Original.Height * ZoomValue))

    End Sub
    ''' <summary>
    ''' With On Error Resume Next, a failure such as an unreadable folder leaves F1 as Nothing, and
    ''' MyFiles is then set to Nothing rather than raising.
    ''' </summary>
    Public Sub ReturnExistReadingFiles(aDIR As String, ByRef MyFiles() As String)
        On Error Resume Next

        Dim patterns() As String = {"*.TXT", "*.rpp", "*.csv", "*.gkn", "*.dat", "*.dux", "*.xml"}
        Dim D As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(aDIR)
        Dim F1() As System.IO.FileInfo
        F1 = GetFilesExluded(D, "conf.xml", patterns)
        If F1 Is Nothing Then
            MyFiles = Nothing 'reset myfiles
        Else
            PassFilesInfoToStrings(F1, MyFiles, True)
        End If

    End Sub
    ''' <summary>
    ''' Concatenates matches pattern by pattern, so a file matched by two patterns appears twice and
    ''' the order follows the pattern list.
    ''' </summary>
    Public Function GetFiles(target As DirectoryInfo, ByVal ParamArray searchPatterns() As String) As FileInfo()
        Dim files As New List(Of FileInfo)()
        For Each searchPattern As String In searchPatterns
            files.AddRange(target.GetFiles(searchPattern))
        Next
        Return files.ToArray()
    End Function
    ''' <summary>
    ''' EndsWith here is case-sensitive, so only names ending exactly in excludedFile are dropped;
    ''' an empty excludedFile skips filtering.
    ''' </summary>
    Public Function GetFilesExluded(target As DirectoryInfo, excludedFile As String, ByVal ParamArray searchPatterns() As String) As FileInfo()
        Dim files As New List(Of FileInfo)()
        For Each searchPattern As String In searchPatterns
            files.AddRange(target.GetFiles(searchPattern))
        Next
        If excludedFile <> "" Then
            ' Walks backwards so RemoveAt does not shift entries that are still to be checked.
            For i = files.Count - 1 To 0 Step -1
                If files(i).Name.EndsWith(excludedFile) Then files.RemoveAt(i)
            Next
        End If
        Return files.ToArray()
    End Function

    ''' <summary>
    ''' Like GetFiles, but searchOption controls the depth; AllDirectories also collects matches
    ''' from subfolders.
    ''' </summary>
    Public Function GetFilesWithSearchOption( _
       ByVal target As System.IO.DirectoryInfo, _
       ByVal searchPatterns() As String, _
       ByVal searchOption As System.IO.SearchOption) As System.IO.FileInfo()

        Dim results As List(Of System.IO.FileInfo) = New List(Of System.IO.FileInfo)

        For Each searchPattern In searchPatterns
            results.AddRange(target.GetFiles(searchPattern, searchOption))
        Next

        Return results.ToArray
    End Function


    ''' <summary>
    ''' Converts to full paths sorted as strings; an empty F1 yields an empty array and Nothing
    ''' yields Nothing.
    ''' </summary>
    Public Sub PassFilesInfoToStrings(ByRef F1() As FileInfo, _
                                              ByRef MyFileS() As String, _
                                              OptRemoveXMLconfig As Boolean)
        Dim J, k As Integer
        If F1 Is Nothing Then
            MyFileS = Nothing
            Return
        End If
        k = F1.GetUpperBound(0)
        ReDim MyFileS(0 To k)
        For J = 0 To k
            MyFileS(J) = F1(J).FullName
        Next
        Array.Sort(MyFileS)
        ' This check uppercases the path, so it catches conf.xml spellings in any case. It stops
        ' after the first hit, so only that entry is passed to Array_RemoveItem.
        If OptRemoveXMLconfig Then
            For J = 0 To k
                If MyFileS(J).ToUpper.EndsWith("CONF.XML") Then
                    Array_RemoveItem(MyFileS, J)
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns True and sets DT only when some culture parses s; otherwise DT keeps its incoming
    ''' value.
    ''' </summary>
    Public Function GetDateTimeFromAnyCulture(ByRef s As String, ByRef DT As DateTime) As Boolean
        Dim MyDate As DateTime
        ' Any exception jumps to L0 with the result still False unless a parse already succeeded.
        On Error GoTo L0
        ' Cultures are tried in a fixed order and the first success wins. A string valid in both
        ' en-US and en-GB is therefore read month-first. A day-first string with a day above 12
        ' fails en-US and falls through to en-GB.
        Dim MyCulture As New CultureInfo("en-US")
        If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
            GetDateTimeFromAnyCulture = True
        Else
            MyCulture = New CultureInfo("en-GB")
            If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                GetDateTimeFromAnyCulture = True
            Else
                ' The language-specific culture comes from ModMain.LangNumber. For a value outside
                ' 1–6, MyCulture stays en-GB and that attempt just repeats.
                Select Case ModMain.LangNumber
                    Case 1
                        MyCulture = New CultureInfo("it-IT")
                    Case 2
                        MyCulture = New CultureInfo("fr-FR")
                    Case 3
                        MyCulture = New CultureInfo("de-DE")
                    Case 4
                        MyCulture = New CultureInfo("es-ES")
                    Case 5
                        MyCulture = New CultureInfo("pt-PT")
                    Case 6
                        MyCulture = New CultureInfo("tr-TR")
                End Select
                If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                    GetDateTimeFromAnyCulture = True
                Else
                    MyCulture = New CultureInfo("it-IT")
                    If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                        GetDateTimeFromAnyCulture = True
                    Else
                        MyCulture = New CultureInfo("fr-FR")
                        If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                            GetDateTimeFromAnyCulture = True
                        Else
                            MyCulture = New CultureInfo("de-DE")
                            If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                                GetDateTimeFromAnyCulture = True
                            Else
                                MyCulture = New CultureInfo("es-ES")
                                If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                                    GetDateTimeFromAnyCulture = True
                                Else
                                    MyCulture = New CultureInfo("pt-PT")
                                    If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                                        GetDateTimeFromAnyCulture = True
                                    Else
                                        MyCulture = New CultureInfo("tr-TR")
                                        If DateTime.TryParse(s, MyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                                            GetDateTimeFromAnyCulture = True
                                        Else
                                            ' As a last resort every culture known to the runtime
                                            ' is tried in enumeration order, stopping at the first
                                            ' that accepts s.
                                            For Each AnyCulture As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
                                                If DateTime.TryParse(s, AnyCulture, System.Globalization.DateTimeStyles.None, MyDate) Then
                                                    GetDateTimeFromAnyCulture = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
L0:
        If GetDateTimeFromAnyCulture Then
            DT = MyDate
        End If

    End Function
End Module
End Namespace
