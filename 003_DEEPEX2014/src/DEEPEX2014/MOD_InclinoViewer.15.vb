' Gathers several parts of the inclinometer viewer: rotating polar-graph points into plan view, a
' single shared holder of chart axis brackets, warning thresholds saved to and loaded from XML,
' and a text-export reader layout. Diag is reached only through getInstance, so every caller
' shares one set of bracket fields. For those fields, callers fill the Small/Large values first,
' then a set…Extrama call turns them into Min/Max through nice. ProbeCustomTextReader holds
' LineItems, each naming a line, a start index, end characters and a Type code. The Pass… methods
' cut each field's text from lines read out of an export file and store it in an Inclino or a
' Reading, chosen by that code.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class PolarGraph

        ''' <summary>
        ''' Rotates each (X(i), Y(i)) by AxAngle radians with the standard rotation matrix into
        ''' Xdraw/Ydraw. For example, with AxAngle = π/2 the point (1, 0) becomes (0, 1). Y must
        ''' have at least as many entries as X, since only X's bound is used.
        ''' </summary>
        Sub GeneratePlanPoints(ByRef AxAngle As Double)
            'AxAngle is counterclocwise, starting from 0 in the East
            Xdraw = Nothing
            Ydraw = Nothing
            If X Is Nothing Then Exit Sub
            ReDim Xdraw(X.GetUpperBound(0))
            ReDim Ydraw(X.GetUpperBound(0))
            Dim i As Integer
            For i = 0 To X.GetUpperBound(0)
                Xdraw(i) = X(i) * Cos(AxAngle) - Y(i) * Sin(AxAngle)
                Ydraw(i) = X(i) * Sin(AxAngle) + Y(i) * Cos(AxAngle)
            Next
        End Sub
    End Class

    Public Class Diag
        ''' <summary>
        ''' Lazily created by getInstance. The constructor is private, so this is the only Diag
        ''' there is.
        ''' </summary>
        Private Shared instance As Diag
        'Done to have automatic y scale brackets
        Public DEV_Amin As Integer = -999
        Public DEV_Amax As Integer = 999
        Public DEV_Bmin As Integer = -999
        Public DEV_Bmax As Integer = 999
        ''' <summary>
        ''' Each Small field starts at 999 and each Large field at -999, the reverse of the Min/Max
        ''' pairs. They are the inputs that the set…Extrama methods pass to nice.
        ''' </summary>
        Public CHK_Asmall As Integer = 999
        Public CHK_Alarge As Integer = -999
        Public CHK_Bsmall As Integer = 999
        Public CHK_Blarge As Integer = -999
        Public CHK_Amin As Integer = -999
        Public CHK_Amax As Integer = 999
        Public CHK_Bmin As Integer = -999
        Public CHK_Bmax As Integer = 999
        Public CUM_Asmall As Single = 999
        Public CUM_Alarge As Single = -999
        Public CUM_Bsmall As Single = 999
        Public CUM_Blarge As Single = -999
        Public CUM_Amin As Single = -999
        Public CUM_Amax As Single = 999
        Public CUM_Bmin As Single = -999
        Public CUM_Bmax As Single = 999
        Public ROT_Asmall As Single = 999
        Public ROT_Alarge As Single = -999
        Public ROT_Bsmall As Single = 999
        Public ROT_Blarge As Single = -999
        Public ROT_Amin As Single = -999
        Public ROT_Amax As Single = 999
        Public ROT_Bmin As Single = -999
        Public ROT_Bmax As Single = 999
        Public DDiag As PointF

        Private Sub New()

        End Sub
        Public Shared Function getInstance() As Diag
            If IsNothing(instance) Then instance = New Diag
            Return instance
        End Function

        ''' <summary>
        ''' Maps a cable length d to a PointF of (rounded length, diagram step), using the first
        ''' Case bound that d is below. For example, d = 13 fails "&lt; 12.5", matches "&lt; 14.5",
        ''' and returns (14, 2). Any d under 10.5, negatives included, gives (10, 2). A d of 100.5
        ''' or more shows a message box and returns (0, 0).
        ''' </summary>
        Function setDiagDepth(ByVal d As Single) As PointF
            'Entry for meters of cable
            Dim dcnt As Single
            ' VB names ignore case, so this local hides the DDiag field. The method sets only its
            ' return value, not the field.
            Dim ddiag As Single
            Dim MySign As String


            Select Case d
                Case Is < 10.5
                    dcnt = 10
                    ddiag = 2
                    MySign = "a2f2g1"
                Case Is < 12.5
                    dcnt = 12
                    ddiag = 2
                    MySign = "a2f2g1"
                Case Is < 14.5
                    dcnt = 14
                    ddiag = 2
                    MySign = "a2f2g1"
                Case Is < 15.5
                    dcnt = 15
                    ddiag = 3
                    MySign = "a3f3g1"
                Case Is < 16.5
                    dcnt = 16
                    ddiag = 4
                    MySign = "a4f2g2"
                Case Is < 18.5
                    dcnt = 18
                    ddiag = 3
                    MySign = "a2f2g2"
                Case Is < 20.5
                    dcnt = 20
                    ddiag = 5
                    MySign = "a5f2g2"
                Case Is < 24.5
                    dcnt = 24
                    ddiag = 4
                    MySign = "a4f2g2"
                Case Is < 25.5
                    dcnt = 25
                    ddiag = 5
                    MySign = "a5f2.5g5"
                Case Is < 30.5
                    dcnt = 30
                    ddiag = 5
                    MySign = "a5f2g2"
                Case Is < 32.5
                    dcnt = 32
                    ddiag = 4
                    MySign = "a4f2g2"
                Case Is < 36.5
                    dcnt = 36
                    ddiag = 6
                    MySign = "a4f2g2"
                Case Is < 40.5
                    dcnt = 40
                    ddiag = 5
                    MySign = "a5f2.5g5"
                Case Is < 45.5
                    dcnt = 45
                    ddiag = 5
                    MySign = "a5f2.5g5"
                Case Is < 50.5
                    dcnt = 50
                    ddiag = 10
                    MySign = "a10f5g5"
                Case Is < 60.5
                    dcnt = 60
                    ddiag = 10
                    MySign = "a10f5g5"
                Case Is < 70.5
                    dcnt = 70
                    ddiag = 10
                    MySign = "a10f5g5"
                Case Is < 80.5
                    dcnt = 80
                    ddiag = 10
                    MySign = "a10f5g5"
                Case Is < 90.5
                    dcnt = 90
                    ddiag = 10
                    MySign = "a10f5g5"
                Case Is < 100.5
                    dcnt = 100
                    ddiag = 20
                    MySign = "a20f10g10"
                Case Else
                    ddiag = 0
                    dcnt = 0
                    MySign = ""
                    MessageBox.Show("Where did you find the cable for " & d & "m")
            End Select
            ' Assigning to the function name sets the returned structure, which starts as (0, 0)
            ' until these two lines run.
            setDiagDepth.X = dcnt
            setDiagDepth.Y = ddiag
        End Function
        ''' <summary>
        ''' nice receives the running small and large values and returns a PointF, whose X becomes
        ''' the lower bracket and Y the upper. The CHK fields are Integer, so with Option Strict Off
        ''' the Single results are rounded to the nearest integer, with ties going to even.
        ''' </summary>
        Sub setCHKExtrama()
            Dim AX As PointF
            Dim BX As PointF
            AX = nice(CHK_Asmall, CHK_Alarge)
            BX = nice(CHK_Bsmall, CHK_Blarge)
            CHK_Amin = AX.X
            CHK_Amax = AX.Y
            CHK_Bmin = BX.X
            CHK_Bmax = BX.Y
        End Sub
        ''' <summary>
        ''' Same as setCHKExtrama but for the cumulative brackets. These are Single fields, so no
        ''' rounding happens here.
        ''' </summary>
        Sub setCUMExtrama()
            Dim AX As PointF
            Dim BX As PointF
            AX = nice(CUM_Asmall, CUM_Alarge)
            BX = nice(CUM_Bsmall, CUM_Blarge)
            CUM_Amin = AX.X
            CUM_Amax = AX.Y
            CUM_Bmin = BX.X
            CUM_Bmax = BX.Y
        End Sub
        Sub setROTExtrama()
            Dim AX As PointF
            Dim BX As PointF
            AX = nice(ROT_Asmall, ROT_Alarge)
            BX = nice(ROT_Bsmall, ROT_Blarge)
            ROT_Amin = AX.X
            ROT_Amax = AX.Y
            ROT_Bmin = BX.X
            ROT_Bmax = BX.Y
        End Sub
        ''' <summary>
        ''' Deviation brackets are fixed values, not derived from any Small/Large data.
        ''' </summary>
        Sub setDEVExtrema()
            DEV_Amin = -20
            DEV_Amax = 120
            DEV_Bmin = -400
            DEV_Bmax = 0
        End Sub
    End Class

    ''' <summary>
    ''' One alarm threshold: a total displacement limit, a per-day limit, a label and a display
    ''' colour.
    ''' </summary>
    Public Class WarningLevel
        Public Describe As String
        Public MaxDX As Double
        Public MaxDXperday As Double
        Public MyColor As Color

        ''' <summary>
        ''' ReDim Preserve keeps existing elements but resizes the array to exactly two. A Nothing
        ''' array becomes a new two-element array, and any entries past index 1 are dropped. Both
        ''' slots are then replaced by fresh defaults.
        ''' </summary>
        Sub SetDefault(ByRef W() As WarningLevel)
            ReDim Preserve W(1)
            W(0) = New WarningLevel
            W(0).Describe = "Warning level 1"
            W(0).MaxDX = 15
            W(0).MaxDXperday = 2
            W(0).MyColor = Color.Green

            W(1) = New WarningLevel
            W(1).Describe = "Warning level 2"
            W(1).MaxDX = 25
            W(1).MaxDXperday = 2
            W(1).MyColor = Color.Red

        End Sub

        ''' <summary>
        ''' Writes a standalone file with root WarningsSettings. Its Number attribute is the upper
        ''' bound, not the count: two levels give "1", and none gives "-1". The Show element comes
        ''' first, followed by one Warning per entry carrying its index as ID.
        ''' </summary>
        Sub GenerateXMLFile(ByVal myFile1 As String, ByRef M() As WarningLevel)

            ' Deletion errors, such as a missing file, are swallowed so writing always proceeds.
            Try
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception
            End Try


            Dim Upper As Integer = -1
            If Not M Is Nothing Then
                Upper = M.GetUpperBound(0)
            End If
            Dim TXMLT As XmlTextWriter = New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            TXMLT.WriteStartDocument(True)


            TXMLT.WriteStartElement("WarningsSettings")
            TXMLT.WriteAttributeString("Number", CStr(Upper))
            TXMLT.WriteElementString("Show", CStr(MySite.ShowWarningLevels))

            Dim i As Integer
            i = -1
            If Upper >= 0 Then

                For Each W As WarningLevel In M
                    i += 1
                    TXMLT.WriteStartElement("Warning")
                    TXMLT.WriteAttributeString("ID", CStr(i))

                    ' CStr formats with the current culture, so 15.5 becomes "15,5" on a
                    ' comma-decimal system. ReadXMLfile's CDbl must therefore run under the same
                    ' culture.
                    TXMLT.WriteElementString("MaxDX", CStr(W.MaxDX))
                    TXMLT.WriteElementString("MaxDXperDay", CStr(W.MaxDXperday))
                    TXMLT.WriteElementString("Describe", W.Describe)
                    ' The colour is stored as a signed ARGB integer. Color.FromArgb on reading
                    ' gives back an equal ARGB value but not a named colour.
                    TXMLT.WriteElementString("Color", W.MyColor.ToArgb.ToString)

                    TXMLT.WriteEndElement()
                Next
            End If
            TXMLT.WriteEndElement()

            TXMLT.WriteEndDocument()
            TXMLT.Close()
        End Sub
        ''' <summary>
        ''' Loads what GenerateXMLFile writes. A missing file yields W = Nothing. Under On Error
        ''' Resume Next, a failed conversion or missing node skips only the failing statement, which
        ''' can leave an entry partly filled.
        ''' </summary>
        Sub ReadXMLfile(ByRef W() As WarningLevel, ByRef MyFile1 As String)

            On Error Resume Next

            If Not My.Computer.FileSystem.FileExists(MyFile1) Then
                W = Nothing
                Exit Sub
            End If
            W = Nothing
            Dim xmlN1 As System.Xml.XmlNodeList = ReturnXmlNodeList(MyFile1, "/WarningsSettings")

            ' A document has one root element, so this loop runs at most once.
            For Each xn2 As XmlNode In xmlN1
                'X n is the way to read attribute
                Dim cc As Object = xn2.Attributes.GetNamedItem("Number").Value
                Dim Upper As Integer = CInt(cc)
                ' Reads the Show flag by position, which relies on Show being the first child, as
                ' GenerateXMLFile writes it.
                Dim SS As Object = xn2.ChildNodes.Item(0).InnerText
                MySite.ShowWarningLevels = CBool(SS)

                If Upper >= 0 Then
                    ReDim Preserve W(Upper)
                    ' Warning nodes are taken in document order into indexes 0, 1, and so on.
                    ' Their ID attributes are not read.
                    Dim r2 As System.Xml.XmlNodeList = ReturnXmlNodeList(MyFile1, "/WarningsSettings/Warning")
                    Dim i As Integer = -1
                    For Each xn1 As System.Xml.XmlNode In r2
                        i += 1
                        W(i) = New WarningLevel
                        ' Red is a fallback that stays in place if the Color conversion below
                        ' fails and is skipped.
                        W(i).MyColor = Color.Red

                        W(i).MaxDX = CDbl(xn1.Item("MaxDX").InnerText)
                        W(i).MaxDXperday = CDbl(xn1.Item("MaxDXperDay").InnerText)
                        W(i).MyColor = Color.FromArgb(CInt(xn1.Item("Color").InnerText))
                        W(i).Describe = xn1.Item("Describe").InnerText.ToString
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Writes the same levels into a caller-owned writer inside an element named GENNAME. Here
        ''' Number is a child element rather than an attribute, and there is no Show element. The
        ''' caller opens and closes the writer and the document.
        ''' </summary>
        Shared Sub WriteArrayToXML(ByRef w As System.Xml.XmlTextWriter, ByRef GENNAME As String, ByRef M() As WarningLevel)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "Array")

            Dim Upper As Integer = -1
            If Not M Is Nothing Then
                Upper = M.GetUpperBound(0)
            End If
            w.WriteElementString("Number", CStr(Upper))

            Dim i As Integer
            i = -1
            If Upper >= 0 Then

                For Each WLevel As WarningLevel In M
                    i += 1
                    w.WriteStartElement("Warning")
                    w.WriteAttributeString("ID", CStr(i))

                    w.WriteElementString("MaxDX", CStr(WLevel.MaxDX))
                    w.WriteElementString("MaxDXperDay", CStr(WLevel.MaxDXperday))
                    w.WriteElementString("Describe", WLevel.Describe)
                    w.WriteElementString("Color", WLevel.MyColor.ToArgb.ToString)

                    w.WriteEndElement()
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of an element written by WriteArrayToXML. Number must come
        ''' before any Warning, because it allocates M and fills it with new objects. A Number of -1
        ''' leaves M as Nothing. Warnings fill slots in document order, and unknown child names are
        ''' ignored.
        ''' </summary>
        Shared Sub ReadArrayXML(ByRef wl As System.Xml.XmlNodeList, ByRef M() As WarningLevel)
            M = Nothing
            Dim i As Integer = -1
            For Each xn1 As System.Xml.XmlNode In wl
                Select Case xn1.LocalName
                    Case "Number"
                        Dim UP As Integer
                        UP = CInt(xn1.InnerText)
                        If UP >= 0 Then
                            ReDim M(UP)
                            For k As Integer = 0 To UP
                                M(k) = New WarningLevel
                            Next
                        End If
                    Case "Warning"
                        i += 1
                        For Each xn2 As System.Xml.XmlNode In xn1.ChildNodes
                            Select Case xn2.LocalName
                                Case "MaxDX"
                                    M(i).MaxDX = CDbl(xn2.InnerText)
                                Case "MaxDXperDay"
                                    M(i).MaxDXperday = CDbl(xn2.InnerText)
                                Case "Describe"
                                    M(i).Describe = xn2.InnerText
                                Case "Color"
                                    Dim MyC As Integer = CInt(xn2.InnerText)
                                    M(i).MyColor = Color.FromArgb(MyC)
                            End Select
                        Next
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Produces independent copies through Clone. W2 is Nothing when W1 is Nothing or empty.
        ''' </summary>
        Shared Sub CopyArray(ByRef W1() As WarningLevel, ByRef W2() As WarningLevel)
            W2 = Nothing
            Dim upper As Integer
            If W1 Is Nothing Then Exit Sub
            upper = W1.GetUpperBound(0)
            If upper < 0 Then Exit Sub
            ReDim W2(upper)
            For i As Integer = 0 To upper
                W2(i) = New WarningLevel
                W2(i) = W1(i).Clone
            Next
        End Sub
        ''' <summary>
        ''' Copies field by field. Color is a structure and String is immutable, so the clone shares
        ''' nothing changeable with the source.
        ''' </summary>
        Function Clone() As WarningLevel
            Dim WR As New MOD_InclinoViewer.WarningLevel
            WR.Describe = Me.Describe
            WR.MaxDX = Me.MaxDX
            WR.MaxDXperday = Me.MaxDXperday
            WR.MyColor = Me.MyColor
            Clone = WR
        End Function
    End Class

    Partial Public Class ProbeCustomTextReader
        Public ProbeName As String
        Public DIV As String
        Public LinesInSettings As Integer
        Public LineStartTable As Integer
        ''' <summary>
        ''' Serves both as the exact parse pattern for reading dates and, through its length, as the
        ''' number of characters kept from the date field. With "dd/MM/yy" that is 8.
        ''' </summary>
        Public MyDateFormat As String = "dd/MM/yy"
        Public MyRelativeFileName As String
        'LineItem : row in the file exported to text
        'Col: columns described in the LineItem
        Public LineItems() As ReadingLineClass
        Public Cols() As ReadingCol
        Public IsReadingBottomTop As Boolean
        ''' <summary>
        ''' Builds the default layout. LineStartTable = -1 marks that no table start line has been
        ''' set.
        ''' </summary>
        Sub New()
            SetDefaultLineItems()
            SetDefaultCols()
            LineStartTable = -1
            IsReadingBottomTop = False
        End Sub
        ''' <summary>
        ''' Leaves every array as Nothing so that Copy can fill the object through CopyTo without
        ''' building defaults first.
        ''' </summary>
        Sub New(ByVal Empty As Boolean)

        End Sub

        ''' <summary>
        ''' Copies an array of layouts element by element. A Nothing source gives a Nothing target.
        ''' </summary>
        Sub Copy(ByVal P1() As ProbeCustomTextReader, ByRef P2() As ProbeCustomTextReader)
            If P1 Is Nothing Then
                P2 = Nothing
            Else
                Dim upper, i As Integer
                upper = P1.GetUpperBound(0)
                ReDim P2(upper)
                For i = 0 To upper
                    P2(i) = New ProbeCustomTextReader(True)
                    P1(i).CopyTo(P2(i))
                Next
            End If
        End Sub
        ''' <summary>
        ''' Copies scalars and rebuilds both arrays. Element assignment copies values for structure
        ''' elements, which SetDefaultLineItems requires. Array fields inside those elements, such
        ''' as EndChar, still refer to the same arrays.
        ''' </summary>
        Sub CopyTo(ByRef P As ProbeCustomTextReader)
            Dim uLI, uC, i As Integer
            P.ProbeName = Me.ProbeName
            P.DIV = Me.DIV
            P.LinesInSettings = Me.LinesInSettings
            P.LineStartTable = Me.LineStartTable
            P.MyDateFormat = Me.MyDateFormat
            P.MyRelativeFileName = Me.MyRelativeFileName
            P.IsReadingBottomTop = Me.IsReadingBottomTop
            If Me.LineItems Is Nothing Then
                P.LineItems = Nothing
            Else
                uLI = Me.LineItems.GetUpperBound(0)
                ReDim P.LineItems(uLI)
                For i = 0 To uLI
                    P.LineItems(i) = Me.LineItems(i)
                Next
            End If
            If Me.Cols Is Nothing Then
                P.Cols = Nothing
            Else
                uC = Me.Cols.GetUpperBound(0)
                ReDim P.Cols(uC)
                For i = 0 To uC
                    P.Cols(i) = Me.Cols(i)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Reads file f into lines j = 0 to 36 (37 lines), stopping after storing j = 36 or at end
        ''' of file. It then applies every header LineItem to MyI. The result is never assigned, so
        ''' the function returns False, including when f does not exist.
        ''' </summary>
        Function PassToInclinometer(ByRef f As String, ByRef MyI As Inclino, ByVal OptPassName As Boolean) As Boolean
            On Error Resume Next

            Dim MyLines() As String
            Dim i, j As Integer
            Dim Limit As Integer = LineStartTable


            If Not My.Computer.FileSystem.FileExists(f) Then Exit Function
            ' Closing file number 101 first frees it if an earlier run left it open.
            FileClose(101)
            FileOpen(101, f, OpenMode.Input)
            j = -1
            Do While Not EOF(101)
                j += 1
                ReDim Preserve MyLines(j)
                ' LineInput strips the line ending, and this puts it back. An EndChar containing
                ' CR or LF can then find the end of a field at the end of the line.
                MyLines(j) = LineInput(101) & vbCrLf
                If j > 35 Then Exit Do
            Loop

            For i = 0 To LineItems.GetUpperBound(0)
                ' A called procedure has no handler of its own, so an error there, such as a
                ' LineInFile above 36, returns here under Resume Next. Only that item is skipped.
                PassLineItemToInclinometer(LineItems(i), MyI, MyLines, OptPassName)
            Next

            FileClose(101)
        End Function
        ''' <summary>
        ''' Cuts the field from IndexStart up to, but not including, the first EndChar found. For
        ''' example, with "Name: P12" &amp; vbCrLf, IndexStart 6 and a CR end character, s = "P12".
        ''' If no end character follows, IndexOfAny gives -1, the count goes negative, and Substring
        ''' throws.
        ''' </summary>
        Sub PassLineItemToInclinometer(ByRef LI As ReadingLineClass, ByRef MyI As Inclino, ByRef L() As String, ByVal OptPassName As Boolean)
            If Not LI.Use Then Exit Sub
            Dim MyBasicLine As String = L(LI.LineInFile)
            Dim IndexOfEnd, Count As Integer
            IndexOfEnd = MyBasicLine.IndexOfAny(LI.EndChar, LI.IndexStart)
            Count = IndexOfEnd - LI.IndexStart
            Dim s As String
            s = MyBasicLine.Substring(LI.IndexStart, Count)
            'Now identify the type of the LineItem
            Select Case LI.Type
                Case 0
                    If OptPassName Then MyI.Name = s
                Case 3
                    MyI.alpha = CDbl(s)
                Case 5
                    MyI.MyID = CInt(s)
                Case 6
                    MyI.ProbeConstant = CDbl(s)
                Case 8
                    MyI.DepthStp = CSng(s)
                Case 9
                    MyI.x_pos = s
                Case 10
                    MyI.y_pos = s
                Case 11
                    MyI.z_pos = s

                Case 12
                    MyI.X_Point = CDbl(s)
                Case 13
                    MyI.Y_Point = CDbl(s)
                Case 14
                    MyI.Z_Point = CDbl(s)

            End Select
        End Sub

        ''' <summary>
        ''' Does the same pass as PassToInclinometer over lines the caller has already read. There
        ''' is no handler, so conversion errors reach the caller. The Object result is never
        ''' assigned and comes back as Nothing.
        ''' </summary>
        Function PassToInclinometerReading(ByRef MyI As Inclino _
        , ByRef R As Reading, ByRef L() As String, ByRef OptPassName As Boolean, ByRef OptPassIncl As Boolean) As Object
            Dim i As Integer
            For i = 0 To LineItems.GetUpperBound(0)
                PassLineItemToInclinometerReading(LineItems(i), MyI, R, OptPassName, OptPassIncl, L)
            Next
        End Function
        Sub PassLineItemToInclinometerReading(ByRef LI As ReadingLineClass, ByRef MyI As Inclino, ByRef R As Reading, ByRef OptPassName As Boolean, ByVal OptPassIncl As Boolean, ByRef L() As String)
            If Not LI.Use Then Exit Sub
            Dim MyBasicLine As String = L(LI.LineInFile)
            Dim IndexOfEnd, Count As Integer
            IndexOfEnd = MyBasicLine.IndexOfAny(LI.EndChar, LI.IndexStart)
            Count = IndexOfEnd - LI.IndexStart
            Dim s As String


            s = MyBasicLine.Substring(LI.IndexStart, Count)

            ' With OptPassIncl set, the same item is also written to the inclinometer, so Type 6
            ' goes to both MyI and R.
            If OptPassIncl Then PassLineItemToInclinometer(LI, MyI, L, OptPassName)
            'Specific to the reading
            Select Case LI.Type
                Case 1
                    R.aDate = s
                    Dim aDate As String
                    Dim dValue As DateTime
                    Dim Provider As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture

                    ' Removes spaces, then keeps the format's length. For example, " 05/03/21
                    ' 10:00" becomes "05/03/2110:00", then "05/03/21". This runs before the Try,
                    ' so a field shorter than the format throws out of the method.
                    aDate = s.Replace(" ", "")
                    aDate = aDate.Substring(0, Me.MyDateFormat.Length)
                    Try
                        ' InvariantCulture makes "/" in the format match a literal slash whatever
                        ' the machine's locale.
                        If DateTime.TryParseExact(aDate, MyDateFormat, Provider, Globalization.DateTimeStyles.None, dValue) Then
                            R.MyDate = dValue
                        Else
                            MsgBox(Reports.lstr(412), 0, Reports.lstr(411))
                            ' A date that does not fit the format marks the whole reading to be
                            ' disregarded, after a message.
                            R.disregardReading = True
                        End If
                    Catch ex As Exception
                        Dim A1 As String = aDate
                        MsgBox(Reports.lstr(413), 0, Reports.lstr(411))
                        R.disregardReading = True

                    End Try
                Case 2
                    R.aTime = s
                Case 6
                    R.ProbeConstant = CDbl(s)
                Case 15
                    ' N points give arrays with upper bound N - 1, so they hold exactly N entries.
                    ' ReDim without Preserve discards earlier contents, and N = 0 gives empty
                    ' arrays.
                    R.Npoints = CInt(s)
                    Dim i As Integer = R.Npoints - 1
                    ReDim R.Z(i), R.EL(i), R.A0(i), R.B0(i), R.Va(i), R.Vb(i)
                    R.RedimRawData(i)
            End Select
        End Sub
        ''' <summary>
        ''' Sizes the array to Type_Db_Min and fills indexes 0 to 15, so Type_Db_Min must be at
        ''' least 16. Fields are set straight after ReDim with no New, which works only for
        ''' structure elements. Each Type equals its index, matching the Case codes in the Pass
        ''' methods. Only the reading date is required.
        ''' </summary>
        Sub SetDefaultLineItems()
            Dim j As Integer
            ReDim LineItems(Type_Db_Min - 1) 'Up to Db at the moment
            j = 0
            LineItems(j).Type = j
            LineItems(j).Describe = "Inclinometer name"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.DarkGray
            j = 1
            LineItems(j).Type = j
            LineItems(j).Describe = "Reading date"
            LineItems(j).IsRequired = True
            LineItems(j).MyColor = Color.Red
            j = 2
            LineItems(j).Type = j
            LineItems(j).Describe = "Reading time"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.DarkGreen
            j = 3
            LineItems(j).Type = j
            LineItems(j).Describe = "Alpha+ angle"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.BlueViolet
            j = 4
            LineItems(j).Type = j
            LineItems(j).Describe = "B+ angle"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.Crimson
            j = 5
            LineItems(j).Type = j
            LineItems(j).Describe = "Instrument ID"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.DarkBlue
            j = 6
            LineItems(j).Type = j
            LineItems(j).Describe = "Instrument constant"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.DarkGoldenrod
            j = 7
            LineItems(j).Type = j
            LineItems(j).Describe = "Instrument type"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.Firebrick
            j = 8
            LineItems(j).Type = j
            LineItems(j).Describe = "Depth step"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.Orange
            j = 9
            LineItems(j).Type = j
            LineItems(j).Describe = "X position (description)"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.OrangeRed
            j = 10
            LineItems(j).Type = j
            LineItems(j).Describe = "Y position (description)"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.DarkRed

            j = 11
            LineItems(j).Type = j
            LineItems(j).Describe = "Z position (description)"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.Violet
            j = 12
            LineItems(j).Type = j
            LineItems(j).Describe = "X position (actual number)"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.MediumPurple
            j = 13
            LineItems(j).Type = j
            LineItems(j).Describe = "Y position (actual number)"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.Blue
            j = 14
            LineItems(j).Type = j
            LineItems(j).Describe = "Z position (actual number)"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.Brown
            j = 15
            LineItems(j).Type = j
            LineItems(j).Describe = "Number of points"
            LineItems(j).IsRequired = False
            LineItems(j).MyColor = Color.LimeGreen

        End Sub
        ''' <summary>
        ''' Sets up five default columns with the Type codes 0, 3, 4, 5 and 6. As in
        ''' SetDefaultLineItems, the elements are set without New.
        ''' </summary>
        Sub SetDefaultCols()
            Dim j As Integer
            ReDim Cols(4)
            j = 0
            Cols(j).Type = 0
            j = 1
            Cols(j).Type = 3
            j = 2
            Cols(j).Type = 4
            j = 3
            Cols(j).Type = 5
            j = 4
            Cols(j).Type = 6
        End Sub

    End Class
End Module
End Namespace
