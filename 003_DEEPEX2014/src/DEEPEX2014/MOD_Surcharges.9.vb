' Holds two load descriptions used by the beam surcharge code, with ways to save and restore them.
' SurchargeGrid stores a grid of points and, for each loading case, arrays of soil stress and
' response. Its arrays are sized by Resize, filled by GenerateRectGrid, duplicated by CopyTo, and
' saved as delimited text by ToString and FromString. Vehicle stores axle and body data, which is
' written to XML and read back one vehicle or a whole array at a time. Text-to-number and Boolean
' assignments from InnerText and from substrings rely on Option Strict Off implicit conversion.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_OTHER
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_NewDrawingFunctions

Namespace DEEPEX2014
Partial Module MOD_Surcharges

    'These surcharges are applied to beams only
    Partial Public Class SurchargeGrid
        ' An area over which a surcharge is applied.
        ' handles uniform surcharges that are circular, rectangular or offset
        Public Name As String
        ''' <summary>
        ''' GenerateRectGrid spaces the points by these values, so point (i, j) lies at Xo + DX*i,
        ''' Yo + DY*j.
        ''' </summary>
        Public DX, DY As Double ' Grid spacing in X,Y
        Public nX, nY As Integer 'number of grid points in X,Y
        Public Xo, Yo, Zo As Double
        Public THETA As Double ' rotation about Zo, measured ccw from X-axis
        Public IsRect As Boolean ' IS THE AREA RECTANGULAR
        ''' <summary>
        ''' One flag per surcharge loading case. Its upper bound is the case count that ToString
        ''' writes and that CopyTo passes on to Resize.
        ''' </summary>
        Public IsActive() As Boolean ' points ARE on or off
        ''' <summary>
        ''' Indexed 0..nX by 0..nY inclusive, so nX = 4 and nY = 2 give 5 x 3 = 15 points.
        ''' </summary>
        Public x(,), y(,), z(,) As Double
        ''' <summary>
        ''' Indexed by point (i, j) and then by loading case.
        ''' </summary>
        Public qZ(,,) As Double ' Stress on soil
        ' Response points
        Public u(,,), sVT(,,), sVE(,,) As Double ' Displacement,Shear(tangential and Edge)
        ' Calculations
        Public v(,) As Double

        ''' <summary>
        ''' Only the listed element names are read and others are ignored. Name is not read here,
        ''' and no array is resized, so Resize must still be called before the grid arrays are used.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "DX"
                        DX = w.InnerText
                    Case "DY"
                        DY = w.InnerText
                    Case "nX"
                        nX = w.InnerText
                    Case "nY"
                        nY = w.InnerText
                    Case "Xo"
                        Xo = w.InnerText
                    Case "Yo"
                        Yo = w.InnerText
                    Case "Zo"
                        Zo = w.InnerText
                    Case "THETA"
                        THETA = w.InnerText
                    Case "IsRect"
                        IsRect = w.InnerText
                    Case "IsActive"
                        Call ReadBooleanArrayFromXML(w, IsActive)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' The parameters shadow the fields of the same names, so this never changes the nX or nY
        ''' fields. VB upper bounds are inclusive, so passing 3 gives indices 0..3.
        ''' </summary>
        Public Sub Resize(ByRef nX As Integer, ByRef nY As Integer, ByRef nST As Integer)
            ' nST Surcharge Loading Conditions
            ReDim Preserve IsActive(nST)
            ' A plain ReDim recreates these arrays filled with zeros, so any existing points and
            ' results are lost. Only IsActive keeps its flags.
            ReDim x(nX, nY)
            ReDim y(nX, nY)
            ReDim z(nX, nY)
            ReDim qZ(nX, nY, nST)

            ReDim u(nX, nY, nST)
            ReDim sVT(nX, nY, nST)
            ReDim sVE(nX, nY, nST)
            '
            ReDim v(nX, nY)
        End Sub

        ''' <summary>
        ''' Needs Resize to have allocated x, y and z first; otherwise the exception is swallowed
        ''' and nothing is set. THETA is not applied. With Xo = 10, DX = 2 and i = 3, the result is
        ''' x = 16, and every point gets z = Zo.
        ''' </summary>
        Public Sub GenerateRectGrid()
            ' Create points for a RECTANGULAR grid
            Dim i, j As Integer
            Try
                For i = 0 To nX
                    For j = 0 To nY
                        x(i, j) = Xo + DX * i
                        y(i, j) = Yo + DY * j
                        z(i, j) = Zo
                    Next j
                Next i
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Copies the geometry, the flags and the point coordinates. The Resize call gives U2
        ''' zeroed stress and response arrays rather than copies of this grid's results. Any
        ''' exception stops the copy part way and is swallowed.
        ''' </summary>
        Public Sub CopyTo(ByRef U2 As SurchargeGrid)
            Dim i, j, ns As Integer
            '
            Try
                U2.Name = Name
                U2.DX = DX
                U2.DY = DY
                U2.nX = nX
                U2.nY = nY
                U2.THETA = THETA
                U2.Xo = Xo
                U2.Yo = Yo
                U2.Zo = Zo
                U2.IsRect = IsRect
                ' If IsActive is Nothing, U2 gets no flags and result arrays with no cases, but
                ' still gets the points.
                ns = -1
                If IsActive IsNot Nothing Then ns = IsActive.GetUpperBound(0)
                ' With ns = -1 this makes an empty array, and the ReDim Preserve inside Resize
                ' keeps it empty.
                ReDim U2.IsActive(ns)
                U2.Resize(nX, nY, ns)
                For i = 0 To ns
                    U2.IsActive(i) = IsActive(i)
                Next i
                ' Assumes x, y and z were sized to at least nX and nY; a smaller array throws, and
                ' the catch ends the copy.
                For i = 0 To nX
                    For j = 0 To nY
                        U2.x(i, j) = x(i, j)
                        U2.y(i, j) = y(i, j)
                        U2.z(i, j) = z(i, j)
                    Next
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Zeros the stress and response arrays for nST + 1 cases. The points, the flags and v are
        ''' left as they are.
        ''' </summary>
        Public Sub ResetResults(ByRef nST As Integer)

            ReDim qZ(nX, nY, nST)

            ReDim u(nX, nY, nST)
            ReDim sVT(nX, nY, nST)
            ReDim sVE(nX, nY, nST)
        End Sub

        Public Overloads Function ToString(DIVS As String) As String
            Dim s As String
            Dim i, n_st As Integer
            '
            s = ""
            s = s & Name & vbNewLine
            s = s & Xo & DIVS & Yo & DIVS & Zo & DIVS & THETA & DIVS & IsRect & vbNewLine
            s = s & nX & DIVS & nY & DIVS & DX & DIVS & DY & vbNewLine
            ' IsActive
            Try
                ' Calling GetUpperBound on an IsActive of Nothing throws, and the catch records
                ' that case as -1.
                n_st = IsActive.GetUpperBound(0)
            Catch ex As Exception
                n_st = -1
            End Try
            s = s & n_st & vbNewLine
            If n_st >= 0 Then
                For i = 0 To n_st
                    s = s & IsActive(i) & vbNewLine
                Next
            End If

            Return s
            '
        End Function

        ''' <summary>
        ''' Parses the layout written by ToString, starting at character n. n is advanced past each
        ''' field and its separator, so on return it points just after the last flag line and the
        ''' next record can be read from there.
        ''' </summary>
        Public Overloads Sub FromString(MyVER As Double, DIVS As String, ByRef s As String, ByRef n As Integer)
            Dim i, L, n_st As Integer
            Dim st As String
            '
            L = s.IndexOf(vbNewLine, n)
            st = s.Substring(n, L - n)
            Name = st
            ' Adding 2 skips the CR LF of vbNewLine. The +1 steps below skip DIVS, so DIVS must be
            ' exactly one character.
            n = n + st.Length + 2
            '
            L = s.IndexOf(DIVS, n)
            st = s.Substring(n, L - n)
            Xo = st
            n = n + st.Length + 1
            '
            L = s.IndexOf(DIVS, n)
            st = s.Substring(n, L - n)
            Yo = st
            n = n + st.Length + 1
            '
            L = s.IndexOf(DIVS, n)
            st = s.Substring(n, L - n)
            Zo = st
            n = n + st.Length + 1
            '
            L = s.IndexOf(DIVS, n)
            st = s.Substring(n, L - n)
            THETA = st
            n = n + st.Length + 1
            'IsRect
            L = s.IndexOf(vbNewLine, n)
            st = s.Substring(n, L - n)
            IsRect = st
            n = n + st.Length + 2
            '
            L = s.IndexOf(DIVS, n)
            st = s.Substring(n, L - n)
            nX = st
            n = n + st.Length + 1
            '
            L = s.IndexOf(DIVS, n)
            st = s.Substring(n, L - n)
            nY = st
            n = n + st.Length + 1
            '
            L = s.IndexOf(DIVS, n)
            st = s.Substring(n, L - n)
            DX = st
            n = n + st.Length + 1
            '
            L = s.IndexOf(vbNewLine, n)
            st = s.Substring(n, L - n)
            DY = st
            n = n + st.Length + 2
            ' IsActive
            Try
                L = s.IndexOf(vbNewLine, n)
                st = s.Substring(n, L - n)
                n_st = st
                n = n + st.Length + 2
            Catch ex As Exception
            End Try
            ' Fills one flag per case. For the -1 that ToString writes when there are no flags,
            ' IsActive is first set to a single element, and the Resize below then shrinks it to
            ' an empty array.
            If (n_st >= 0) Then
                ReDim IsActive(n_st)
                For i = 0 To n_st
                    L = s.IndexOf(vbNewLine, n)
                    st = s.Substring(n, L - n)
                    IsActive(i) = st
                    n = n + st.Length + 2
                Next
            Else
                Try
                    ReDim IsActive(0)
                Catch ex As Exception
                End Try
            End If
            ' Uses the nX, nY and case count just read. Points are rebuilt only for rectangular
            ' grids; a non-rectangular grid comes back with all coordinates zero.
            Call Resize(nX, nY, n_st)
            If IsRect Then Call GenerateRectGrid()
        End Sub

        ''' <summary>
        ''' Multiplies every length by U.L; the angle THETA is left unchanged. Rounding to U.rL
        ''' decimals applies only to the scalar fields, not to the point arrays. For example, Xo =
        ''' 1.234 with L = 10 gives 12.34, which rL = 1 rounds to 12.3.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)
            Dim i, j As Integer
            DX *= U.L
            DY *= U.L
            '
            Xo *= U.L
            Yo *= U.L
            Zo *= U.L
            '
            Try
                With Me
                    ' Bounds come from the arrays themselves rather than from nX and nY. x and y
                    ' share a shape through Resize, so x's first bound and y's second bound cover
                    ' every point. If the arrays are Nothing, the catch skips the points.
                    Dim ix = .x.GetUpperBound(0)
                    Dim iy = .y.GetUpperBound(1)
                    For j = 0 To ix
                        For i = 0 To iy
                            .x(j, i) *= U.L
                            .y(j, i) *= U.L
                            .z(j, i) *= U.L
                        Next
                    Next
                End With
            Catch ex As Exception

            End Try
            '
            If DoRound Then
                DX = Math.Round(DX, U.rL)
                DY = Math.Round(DY, U.rL)
                Xo = Math.Round(Xo, U.rL)
                Yo = Math.Round(Yo, U.rL)
                Zo = Math.Round(Zo, U.rL)
            End If
            '
        End Sub

    End Class

    Partial Public Class Vehicle
        Public name As String ' The name from when read from design standard file
        'Front Wheel
        Public WheelDiameter As Double
        Public WheelThick As Double
        Public Width As Double ' Car width
        Public Height As Double ' Total Height
        Public Lend As Double ' Back of truck offset from back beam
        Public Lstart As Double ' Front of truck offset behind next beam and front beam
        Public Ltract As Double ' Tractor length
        Public Lfront As Double ' Front cone offset from first axle
        Public nAxles As Integer
        ''' <summary>
        ''' The per-axle arrays are indexed 0 to nAxles - 1.
        ''' </summary>
        Public AxleLoad() As Double
        Public AxleWidth() As Double
        Public AxleOffset() As Double
        Public IsTandem() As Boolean
        Public Type As Integer ' Heavy or Light
        Public IsActive() As Boolean
        Public X(), Y(), Z() As Double ' Front (concave) point LOCAL COORDS of first wheel on back L/H side
        Public THETA() As Double ' direction front/back of beam starting at X=0, cw from NORTH
        'next 3 are for drawing
        Public xA(,,), yA(,,), zA(,,) As Double ' In World coords
        Public DetectPath As DetectionPath
        '
        Public Sub New(nA As Integer, nSt As Integer, tempS As String, MyType As Integer, ByRef MyU As Integer)
            Dim i As Integer
            '
            nAxles = nA
            Dim N = nA - 1
            name = tempS
            '
            Call Redimension(nA, nSt)
            Type = MyType
            WheelDiameter = 3
            WheelThick = 1
            Width = 6
            Lend = 6
            Lstart = 6
            Height = 12
            Ltract = 24
            Lfront = 10
            Dim space As Double = 12
            '
            For i = 0 To N
                AxleLoad(i) = 1
                AxleWidth(i) = Width
                AxleOffset(i) = space * i
            Next i
            Call GenerateCoordinates()

        End Sub

        ''' <summary>
        ''' Leaves every array as Nothing. ReadXMLarray creates vehicles this way and then fills
        ''' them through ReadXML.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Writes Number as the upper bound of the array, which is -1 when U is Nothing, and then
        ''' each vehicle with its index as ID. Two vehicles give Number 1 and IDs 0 and 1.
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef w As Xml.XmlWriter, ByRef U() As Vehicle, ByRef GENNAME As String, ByRef ID As String)
            Dim N As Integer = -1
            '
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")
            If U IsNot Nothing Then N = U.GetUpperBound(0)
            w.WriteElementString("Number", N)
            If N >= 0 Then
                For j = 0 To N
                    Call U(j).WriteToXML(w, "Vehicle", j)
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Number must come before the Vehicle elements, because only it sizes U. Vehicles are then
        ''' placed in document order and their ID attributes are ignored. A Number of -1 leaves U as
        ''' it was.
        ''' </summary>
        Public Shared Sub ReadXMLarray(ByRef wn As Xml.XmlNodeList, ByRef U() As Vehicle)
            Dim N As Integer = -1
            Dim c As Integer = -1
            '
            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "Number"
                        N = w.InnerText
                        If N >= 0 Then ReDim U(N)
                    Case "Vehicle"
                        c = c + 1
                        U(c) = New Vehicle
                        Call U(c).ReadXML(w.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Element names match the cases in ReadXML, so one vehicle round-trips. The numeric values
        ''' are turned into text by implicit conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            '
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("name", name)
            w.WriteElementString("WheelDiameter", WheelDiameter)
            w.WriteElementString("WheelThick", WheelThick)
            w.WriteElementString("Width", Width)
            w.WriteElementString("Height", Height)
            w.WriteElementString("Lend", Lend)
            w.WriteElementString("Lstart", Lstart)
            w.WriteElementString("Ltract", Ltract)
            w.WriteElementString("Lfront", Lfront)
            w.WriteElementString("nAxles", nAxles)
            Call WriteDoubleArrayToXM(w, "AxleLoad", AxleLoad, "array")
            Call WriteDoubleArrayToXM(w, "AxleWidth", AxleWidth, "array")
            Call WriteDoubleArrayToXM(w, "AxleOffset", AxleOffset, "array")
            Call WriteBooleanArrayToXM(w, "IsTandem", IsTandem, "array")
            w.WriteElementString("Type", Type)
            Call WriteBooleanArrayToXM(w, "IsActive", IsActive, "array")
            Call WriteDoubleArrayToXM(w, "X", X, "array")
            Call WriteDoubleArrayToXM(w, "Y", Y, "array")
            Call WriteDoubleArrayToXM(w, "Z", Z, "array")
            Call WriteDoubleArrayToXM(w, "THETA", THETA, "array")
            w.WriteEndElement()
            '
        End Sub

        ''' <summary>
        ''' Elements may come in any order, and any that are absent keep their current values.
        ''' GenerateCoordinates runs only after every element has been read, so it works from the
        ''' loaded data.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each w As Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "name"
                        name = w.InnerText
                    Case "WheelDiameter"
                        WheelDiameter = w.InnerText
                    Case "WheelThick"
                        WheelThick = w.InnerText
                    Case "Width"
                        Width = w.InnerText
                    Case "Height"
                        Height = w.InnerText
                    Case "Lend"
                        Lend = w.InnerText
                    Case "Lstart"
                        Lstart = w.InnerText
                    Case "Ltract"
                        Ltract = w.InnerText
                    Case "Lfront"
                        Lfront = w.InnerText
                    Case "nAxles"
                        nAxles = w.InnerText
                    Case "AxleLoad"
                        Call ReadDoubleArrayFromXML(w, AxleLoad)
                    Case "AxleWidth"
                        Call ReadDoubleArrayFromXML(w, AxleWidth)
                    Case "AxleOffset"
                        Call ReadDoubleArrayFromXML(w, AxleOffset)
                    Case "IsTandem"
                        Call ReadBooleanArrayFromXML(w, IsTandem)
                    Case "Type"
                        Type = w.InnerText
                    Case "IsActive"
                        Call ReadBooleanArrayFromXML(w, IsActive)
                    Case "X"
                        Call ReadDoubleArrayFromXML(w, X)
                    Case "Y"
                        Call ReadDoubleArrayFromXML(w, Y)
                    Case "Z"
                        Call ReadDoubleArrayFromXML(w, Z)
                    Case "THETA"
                        Call ReadDoubleArrayFromXML(w, THETA)
                End Select
            Next
            Call GenerateCoordinates()
            '
        End Sub
        '

    End Class

End Module
End Namespace
