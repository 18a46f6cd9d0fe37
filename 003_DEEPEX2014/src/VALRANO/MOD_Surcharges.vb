' Surcharge loads for a wall model are handled here. A uniform area surcharge finds where a
' section line crosses its closed outline and picks a load factor. A point load holds per-stage
' elevation, activity and magnitude, and moves them through XML, a delimited text format, unit
' conversion, plan drawing and click detection. A surcharge grid is built from origin, spacing and
' counts and round-trips through XML. The shared XML readers size their array from a "Number"
' element, so that element must come before the item elements. ToString and FromString must keep
' the same field order.
Imports DEEPEX2014.ModMain
Imports DeepExLink
Namespace DEEPEX2014
Partial Module MOD_Surcharges
    Partial Public Class UniformAreaSurcharge
        ''' <summary>
        ''' Returns the crossings of a section through (Xint, Yint) at angle THETArad with the
        ''' closed outline X/Y, as ascending x values clamped to [Xmin, Xmax] in xPoints. It returns
        ''' False when no crossing is found, when the search fails before MyTEST is set, or when
        ''' xPoints is left Nothing. Example: Xmin=0, Xmax=10 and crossings {-3, 4, 12} give xPoints
        ''' {0, 4, 10}.
        ''' </summary>
        Public Function InteresectedPointList(ByRef MyN1 As Integer, ByRef Xint As Double, ByRef Yint As Double, ByRef THETArad As Double, ByRef Xmin As Double, ByRef Xmax As Double, ByRef xPoints() As Double) As Boolean
            Dim l As Integer
            Dim MyTEST As Boolean
            Dim xp() As Double
            Dim MyN As Integer = Math.Min(MyN1, Me.IsActive.GetUpperBound(0))
            Dim UPb As Integer
            Dim Xs() As Double
            Dim Ys() As Double
            Try
                UPb = Me.X.GetUpperBound(0)
                ' Both arrays are one longer so the first vertex can be repeated at the end to
                ' close the ring for the zero-angle search. The angled branch reads only the
                ' original vertices and closes its polyline through the closed flag.
                ReDim Xs(UPb + 1)
                ReDim Ys(UPb + 1)
                For l = 0 To UPb
                    Xs(l) = Me.X(l)
                    Ys(l) = Me.Y(l)
                Next l
                Xs(UPb + 1) = Me.X(0)
                Ys(UPb + 1) = Me.Y(0)
                If THETArad <> 0 Then
                    ' The section is a segment reaching 10000 units to each side of (Xint, Yint)
                    ' along THETArad, so crossings farther away than that are not found.
                    Dim mSection As New CalnotoCad.slineType(Xint - 10000 * Math.Cos(THETArad), Yint - 10000 * Math.Sin(THETArad), Xint + 10000 * Math.Cos(THETArad), Yint + 10000 * Math.Sin(THETArad), "0", "ByLayer")

                    Dim intersectionS As New List(Of CalnotoCad.slineType)

                    Dim MyYWALLS As New CalnotoCad.sPolylineType
                    Dim intersection As List(Of CalnotoCad.sVertexType)
                    Dim MyVert As CalnotoCad.sVertexType
                    For l = 0 To UPb

                        MyVert = New CalnotoCad.sVertexType(Xs(l), Ys(l), 0)
                        MyYWALLS.addVertex(MyVert)

                    Next l
                    MyYWALLS.closed = True

                    ' A Nothing or empty result means the section misses the outline, and the
                    ' function reports False at once.
                    intersection = MyYWALLS.calcIntersectPointsWithLine(mSection)
                    If intersection Is Nothing Then
                        Return False
                    Else
                        If intersection.Count = 0 Then Return False

                    End If
                    ReDim xp(intersection.Count - 1)
                    For l = 0 To intersection.Count - 1
                        ' Each crossing is moved so that (Xint, Yint) is the origin, rotated by
                        ' THETArad, and moved back. Its x is then taken as the position along the
                        ' section.
                        intersection(l).move(-Xint, -Yint, 0)
                        intersection(l).rotateRad(THETArad)
                        intersection(l).move(Xint, Yint, 0)
                        xp(l) = intersection(l).x
                    Next l
                    ' Only the first and last values are compared. Reversing the array makes them
                    ' ascending when the crossings came back in the opposite direction.
                    If xp(0) > xp(intersection.Count - 1) Then Array_ReverseOrder(xp)
                    MyTEST = True
                Else
                    ' For a zero angle, the crossings come from Inter_ClosedPath_MultiYatX on the
                    ' closed ring, with the arrays passed as Ys, Xs and the level Yint. Its
                    ' Boolean result becomes MyTEST.
                    MyTEST = Inter_ClosedPath_MultiYatX(Ys, Xs, xp, Yint, True)
                End If
                If MyTEST Then
                    ' A section through a vertex can report the same first crossing twice, so the
                    ' duplicate is dropped. With a single crossing, xp(1) throws. The exception is
                    ' swallowed and that lone point is later ignored, because clipping needs at
                    ' least two values.
                    If xp(0) = xp(1) Then Array_RemoveItem(xp, 0)
                End If
            Catch ex As Exception

            End Try
            If Not MyTEST Then Return False
            If xp.GetUpperBound(0) >= 1 Then
                UPb = xp.GetUpperBound(0)
                ' When the first and last crossings both lie on the same side outside the range,
                ' xPoints is left untouched. Example: with Xmin=0, crossings {-5, -1} give no
                ' points.
                If xp(0) <= Xmin And xp(UPb) <= Xmin Then
                ElseIf xp(0) >= Xmax And xp(UPb) >= Xmax Then
                Else
                    ReDim xPoints(UPb)

                    For l = 0 To UPb
                        xPoints(l) = Math.Max(Xmin, xp(l))
                        xPoints(l) = Math.Min(Xmax, xPoints(l))

                    Next l
                End If
            End If
            If xPoints Is Nothing Then Return False
            Return True
        End Function
        ''' <summary>
        ''' The factor comes from tempUserCode.S(SoilCase1). F_LV is used for a non-permanent load
        ''' and F_LP for a permanent one, but only when the stage uses a soil code or multiple
        ''' codes. Otherwise the factor is 1. The Double is returned boxed as Object.
        ''' </summary>
        Public Function ReturnLoadFactorSimpleFE(ByRef MyST As Stage, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer) As Object
            Dim myf, myf2 As Double
            If MyST.SoilCode_Use Then
                If Not IsPerm Then
                    myf = tempUserCode.S(SoilCase1).F_LV
                    myf2 = tempUserCode.S(SoilCase1).F_LVfavor
                Else
                    myf = tempUserCode.S(SoilCase1).F_LP
                    myf2 = tempUserCode.S(SoilCase1).F_LPfavor
                End If
            Else
                If MyST.UseMultipleCodes Then
                    If Not IsPerm Then
                        myf = tempUserCode.S(SoilCase1).F_LV
                        myf2 = tempUserCode.S(SoilCase1).F_LVfavor
                    Else
                        myf = tempUserCode.S(SoilCase1).F_LP
                        myf2 = tempUserCode.S(SoilCase1).F_LPfavor
                    End If
                Else
                    myf = 1
                End If
            End If
            Return myf
        End Function
    End Class
    ''' <summary>
    ''' A single vertical point load. Position X, Y is fixed, while elevation, activity and
    ''' magnitude vary per construction stage.
    ''' </summary>
    Public Class PointLoad
        Public Name As String
        Public X As Double
        Public Y As Double
        ''' <summary>
        ''' Per-stage elevation, indexed by stage number like IsActive and Pz.
        ''' </summary>
        Public Z() As Double
        Public IsActive() As Boolean

        ''' <summary>
        ''' Per-stage load magnitude, scaled by the force factor in Modify_Units.
        ''' </summary>
        Public Pz() As Double
        Public IsPerm As Boolean
        Public Windex As Integer
        Public MyColor As Color
        'Used for Detection
        Public DetectPath As DetectionPath
        ''' <summary>
        ''' Each per-stage array gets nST+1 slots, for stages 0 through nST.
        ''' </summary>
        Public Sub New(ByVal nST As Integer, ByVal tempS As String)
            ReDim IsActive(nST)
            ReDim Pz(nST)
            ReDim Z(nST)
            X = 0
            Y = 0
            Name = tempS
            Windex = 0
            IsPerm = False
            MyColor = Color.OrangeRed

        End Sub
        ''' <summary>
        ''' Number is written as the upper bound, or -1 for no loads. Each load follows with its
        ''' array index as ID, which is the layout ReadXMLArray expects.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef U() As PointLoad, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim n1 As Integer = -1
            If Not U Is Nothing Then n1 = U.GetUpperBound(0)
            w.WriteElementString("Number", n1)
            If n1 >= 0 Then
                For i = 0 To n1
                    U(i).WriteToXML(w, "PointLoad", i)
                Next i
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The colour is stored as its ARGB integer, so ReadXML can restore it with Color.FromArgb.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            w.WriteElementString("X", X)
            w.WriteElementString("Y", Y)
            MOD_XML.WriteDoubleArrayToXM(w, "Z", Z, "array")
            MOD_XML.WriteBooleanArrayToXM(w, "IsActive", IsActive, "array")
            MOD_XML.WriteDoubleArrayToXM(w, "Pz", Pz, "array")
            w.WriteElementString("IsPerm", IsPerm)
            w.WriteElementString("Windex", Windex)
            w.WriteElementString("MyColor", MyColor.ToArgb)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The array is reset to Nothing and allocated only when "Number" is seen, so a PointLoad
        ''' element arriving before it would index a Nothing array. Each item starts with one-slot
        ''' arrays that ReadXML replaces.
        ''' </summary>
        Public Shared Sub ReadXMLArray(ByRef wn As Xml.XmlNodeList, ByRef U() As PointLoad)
            Dim nn As Integer = -1
            U = Nothing
            For Each wChildNode As Xml.XmlNode In wn
                Select Case wChildNode.LocalName
                    Case "Number"
                        Dim n1 As Integer = CInt(wChildNode.InnerText)
                        If n1 >= 0 Then ReDim U(n1)
                    Case "PointLoad"

                        nn += 1
                        U(nn) = New PointLoad(0, 0)
                        U(nn).ReadXML(wChildNode.ChildNodes)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Element names not listed are ignored. A missing element leaves that field at its current
        ''' value.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each wChildNode As Xml.XmlNode In wn
                Select Case wChildNode.LocalName
                    Case "Name"
                        Name = wChildNode.InnerText
                    Case "X"
                        X = CDbl(wChildNode.InnerText)
                    Case "Y"
                        Y = CDbl(wChildNode.InnerText)
                    Case "Z"
                        ReadDoubleArrayFromXML(wChildNode, Z)
                    Case "IsActive"
                        ReadBooleanArrayFromXML(wChildNode, IsActive)
                    Case "Pz"
                        ReadDoubleArrayFromXML(wChildNode, Pz)
                    Case "IsPerm"
                        IsPerm = CBool(wChildNode.InnerText)
                    Case "Windex"
                        Windex = CInt(wChildNode.InnerText)
                    Case "MyColor"
                        MyColor = Color.FromArgb(CInt(wChildNode.InnerText))
                End Select
            Next

        End Sub
        ''' <summary>
        ''' The per-stage arrays of P2 are reallocated to the length of IsActive. If Z or Pz is
        ''' shorter, copying stops at the first missing index and the exception is swallowed,
        ''' leaving the remaining slots at their defaults.
        ''' </summary>
        Public Sub CopyTo(ByRef P2 As PointLoad)
            P2.X = X
            P2.Y = Y
            P2.IsPerm = IsPerm
            P2.Name = Name
            P2.Windex = Windex
            P2.MyColor = MyColor
            Dim i As Integer
            Try
                Dim N1 As Integer = IsActive.GetUpperBound(0)
                ReDim P2.IsActive(N1)
                ReDim P2.Pz(N1)
                ReDim P2.Z(N1)
                For i = 0 To N1
                    P2.IsActive(i) = IsActive(i)
                    P2.Z(i) = Z(i)
                    P2.Pz(i) = Pz(i)

                Next i
            Catch ex As Exception

            End Try

        End Sub
        Public Sub MoveCoordXY(ByVal DX As Double, ByVal DY As Double)
            Try
                X += DX
                Y += DY
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Shifts one stage's elevation, or every stage's when MoveallB is set. An out-of-range
        ''' stage index is swallowed by the catch.
        ''' </summary>
        Public Sub MoveZ(ByRef DZ As Double, ByRef MyN As Integer, ByRef MoveallB As Boolean)
            Dim l As Integer
            Try
                If Not MoveallB Then
                    Z(MyN) += DZ
                Else
                    For l = 0 To Z.GetUpperBound(0)
                        Z(l) += DZ
                    Next l
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Layout: Name, IsPerm and Windex on one line, then the ARGB colour, then the stage upper
        ''' bound, then one line of IsActive, Z and Pz per stage, then X and Y. Example with ";" and
        ''' one stage: "P1;False;0", colour, "0", "True;2;50", "1.5;3". An empty Name is replaced on
        ''' the object itself by a single space.
        ''' </summary>
        Public Function ToString(ByVal DIVS As String) As String
            Dim l As Integer
            If Name = "" Then Name = " "
            Dim tempS As String
            tempS = Name & DIVS & IsPerm & DIVS & CStr(Windex) & vbNewLine
            tempS += CStr(MyColor.ToArgb) & vbNewLine
            Dim N1 As Integer
            Try
                ' A Nothing IsActive makes GetUpperBound throw, which is written as a count of -1
                ' with no stage lines.
                N1 = IsActive.GetUpperBound(0)
            Catch ex As Exception
                N1 = -1
            End Try
            tempS += CStr(N1) & vbNewLine
            If N1 >= 0 Then
                For l = 0 To N1
                    tempS += CStr(IsActive(l)) & DIVS & Z(l) & DIVS & Pz(l) & vbNewLine
                Next l
            End If
            tempS += X & DIVS & Y & vbNewLine
            Return tempS
        End Function
        ''' <summary>
        ''' Parses the layout written by ToString, starting at position n in e. It advances n past
        ''' each field and its separator, so the caller can read the next object from the same
        ''' string.
        ''' </summary>
        Public Sub FromString(ByRef n As Integer, ByRef e As String, ByVal MyVER As Double, ByVal DIVS As String)
            Dim l As Integer
            Dim keyindex As Integer
            Dim tempS As String

            Dim n1 As Integer
            keyindex = e.IndexOf(DIVS, n)
            tempS = e.Substring(n, keyindex - n)
            Name = tempS
            ' Adding 1 assumes DIVS is one character. Steps past vbNewLine add 2 for its CR and
            ' LF.
            n += tempS.Length + 1

            keyindex = e.IndexOf(DIVS, n)
            tempS = e.Substring(n, keyindex - n)
            IsPerm = CBool(tempS)
            n += tempS.Length + 1


            keyindex = e.IndexOf(vbNewLine, n)
            tempS = e.Substring(n, keyindex - n)
            Windex = CInt(tempS)
            n += tempS.Length + 2

            keyindex = e.IndexOf(vbNewLine, n)
            tempS = e.Substring(n, keyindex - n)
            n1 = CInt(tempS)
            MyColor = Color.FromArgb(n1)
            n += tempS.Length + 2

            Try
                keyindex = e.IndexOf(vbNewLine, n)
                tempS = e.Substring(n, keyindex - n)
                n1 = CInt(tempS)
                n += tempS.Length + 2
            Catch ex As Exception

            End Try
            ' A count of n1 allocates n1+1 stages. A negative count leaves one empty slot in each
            ' array and reads no stage lines.
            If n1 >= 0 Then
                ReDim IsActive(n1)
                ReDim Z(n1)
                ReDim Pz(n1)
                For l = 0 To n1
                    keyindex = e.IndexOf(DIVS, n)
                    tempS = e.Substring(n, keyindex - n)
                    IsActive(l) = CBool(tempS)
                    n += tempS.Length + 1

                    keyindex = e.IndexOf(DIVS, n)
                    tempS = e.Substring(n, keyindex - n)
                    Z(l) = CDbl(tempS)
                    n += tempS.Length + 1

                    keyindex = e.IndexOf(vbNewLine, n)
                    tempS = e.Substring(n, keyindex - n)
                    Pz(l) = CDbl(tempS)
                    n += tempS.Length + 2


                Next l


            Else
                Try
                    ReDim IsActive(0)
                    ReDim Z(0)
                    ReDim Pz(0)
                Catch ex As Exception

                End Try

            End If

            keyindex = e.IndexOf(DIVS, n)
            tempS = e.Substring(n, keyindex - n)
            X = CDbl(tempS)
            n += tempS.Length + 1

            keyindex = e.IndexOf(vbNewLine, n)
            tempS = e.Substring(n, keyindex - n)
            Y = CDbl(tempS)
            n += tempS.Length + 2
        End Sub

        ''' <summary>
        ''' Draws the load S, not necessarily Me, as an 8-pixel circle with a cross and a label of
        ''' its stage load. An inactive stage is drawn in grey. The stage index is clamped to the
        ''' last stage S has.
        ''' </summary>
        Public Sub Draw_Plan(ByRef g As Graphics, ByRef S As PointLoad, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation)
            Dim Hb As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent50, S.MyColor, Drawing.Color.Empty)
            Dim p As New Pen(Color.Red)
            Dim myF As New Font("Verdana", 7, FontStyle.Bold)
            Dim s1 As String
            Dim N1 As Integer
            Dim b As New SolidBrush(Color.Black)
            N1 = Math.Min(MyN, S.IsActive.GetUpperBound(0))
            If S.IsActive(N1) Then

            Else
                Hb.Dispose()
                Hb = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent50, Color.LightGray, Color.Empty)
                b.Color = Color.Black
                p.Color = Color.LightGray
                b.Color = Color.BlanchedAlmond
            End If
            Dim rect As RectangleF

            Dim Xi, Yi As Integer
            ' World to pixel: x is measured from Xmin and y from Ymax downward. Example: Xmin=0,
            ' ScaleX=20 and S.X=2.5 give Xi=50; with MyXo=10 the circle's box spans pixels 56 to
            ' 64.
            Xi = CInt((S.X - MyG.Xmin) * MyG.ScaleX)
            Yi = CInt((MyG.Ymax - S.Y) * MyG.ScaleY)
            rect.X = MyXo + Xi - 4
            rect.Y = MyYo + Yi - 4
            rect.Width = 8
            rect.Height = 8
            Xi += MyXo
            Yi += MyYo
            Dim gp As New Drawing2D.GraphicsPath
            gp.AddEllipse(rect)
            gp.AddLine(Xi - 4, Yi, Xi + 4, Yi)
            gp.AddLine(Xi, Yi - 4, Xi, Yi + 4)
            g.FillPath(Hb, gp)
            g.DrawPath(p, gp)
            ' The label shows the load rounded to two decimals, followed by the project force
            ' unit.
            s1 = S.Name & " P=" & CStr(Math.Round(S.Pz(N1), 2)) & " " & MyI.UnitF
            g.DrawString(s1, myF, b, Xi + 1, Yi + 4)
            Hb.Dispose()
            p.Dispose()
            myF.Dispose()
            b.Dispose()
            gp.Dispose()

        End Sub
        ''' <summary>
        ''' Lengths X, Y and Z are multiplied by U.L and loads Pz by U.F. The rounding step then
        ''' applies U.rL and U.rF decimal places.
        ''' </summary>
        Public Sub Modify_Units(ByRef U As UnitConversion, DoRound As Boolean)
            Dim l As Integer
            Dim N1 As Integer
            Try

                X *= U.L
                Y *= U.L
                N1 = IsActive.GetUpperBound(0)
                For l = 0 To N1
                    Z(l) *= U.L
                    Pz(l) *= U.F
                Next l
            Catch ex As Exception

            End Try
            If DoRound Then
                X = Math.Round(X, U.rL)
                Y = Math.Round(Y, U.rL)
                For l = 0 To N1
                    Z(l) = Math.Round(Z(l), U.rL)
                    Pz(l) = Math.Round(Pz(l), U.rF)
                Next l
            End If
        End Sub
        ''' <summary>
        ''' Hit test in elevation view. The load matches when its Y lies in [Ymin, Ymax] and the
        ''' click X and Z each fall within r of the load's X and stage elevation, forming a square
        ''' box.
        ''' </summary>
        Public Function Detect(ByVal MyL As PointLoad, ByRef MyStage As Integer, ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByRef MyU As Integer, ByRef Ymin As Double, ByRef Ymax As Double) As Boolean
            Dim r As Double = 1
            ' Tolerance r is 1 for MyU below 2 and 0.3 for MyU = 2. Above 2, it is 0.3 scaled by
            ' UnitConvert(1).L divided by UnitConvert(MyU-1).L.
            If MyU = 2 Then r = 0.3 Else If MyU > 2 Then r = 0.3 * UnitConvert(1).L / UnitConvert(MyU - 1).L

            Detect = False
            Dim ZD, x0, y0 As Double
            Try
                ZD = MyL.Z(MyStage)
                x0 = MyL.X
                y0 = MyL.Y
                If y0 < Ymin Or y0 > Ymax Then Exit Function
                If X <= x0 + r And X >= x0 - r Then _
                    If Z >= ZD - r And Z <= ZD + r Then Detect = True
            Catch ex As Exception

            End Try
        End Function
        ''' <summary>
        ''' Constructs the point-load edit form for this index, swallowing any exception raised
        ''' while building it.
        ''' </summary>
        Public Sub LaunchEdit(ByVal Index As Integer)
            Dim frm As FRM_3DPointLoads
            Try
                frm = New FRM_3DPointLoads(Index, 0)
            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' X and Y are wrapped in one-element arrays because TransformCoordinatesXref works on
        ''' arrays. It is called with the wall origin and the angle in degrees, and the single
        ''' result is returned as a Vertex.
        ''' </summary>
        Public Function GetTransformedCoordinates(ByRef xwall As Double, ByRef yWall As Double, ByRef THETAdeg As Double) As Vertex
            Dim xxx() As Double = {X}
            Dim yyy() As Double = {Y}

            TransformCoordinatesXref(xxx, yyy, xwall, yWall, THETAdeg, False)
            Dim ttt As New Vertex With {.x = xxx(0), .y = yyy(0)}
            Return ttt
        End Function
    End Class
    Partial Public Class SurchargeGrid
        ''' <summary>
        ''' Stores the origin, spacing, counts and angle and marks the grid rectangular. Resize is
        ''' then called with the counts and stage number. Points are generated only when
        ''' GeneratePointsB is set.
        ''' </summary>
        Public Sub New(ByVal tempS As String, ByVal MyN As Integer, ByVal nST As Integer, ByVal nX As Integer, ByVal ny As Integer, ByVal X1 As Double, ByVal Y1 As Double, ByVal Z1 As Double, ByVal DX1 As Double, ByVal DY1 As Double, ByVal THETA1 As Double, GeneratePointsB As Boolean)

            Name = tempS
            Me.nX = nX
            Me.nY = ny
            DX = DX1
            DY = DY1
            Xo = X1
            Yo = Y1
            Zo = Z1
            Me.IsRect = True
            Me.THETA = THETA1
            Me.Resize(nX, ny, nST)
            If GeneratePointsB Then Me.GenerateRectGrid()
        End Sub
        ''' <summary>
        ''' Empty constructor used by ReadXMLarray, which fills the fields through ReadXML
        ''' afterwards.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Same layout as the point-load writer, Number first and then each grid with its index.
        ''' The attribute written is the literal "options".
        ''' </summary>
        Public Shared Sub WriteXMLarray(ByRef w As Xml.XmlWriter, ByRef U() As SurchargeGrid, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")
            Dim n1 As Integer = -1
            If Not U Is Nothing Then n1 = U.GetUpperBound(0)
            w.WriteElementString("Number", n1)
            If n1 >= 0 Then
                For i = 0 To n1
                    U(i).WriteToXML(w, "SurchargeGrid", i)
                Next i
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Relies on "Number" coming before the SurchargeGrid elements, because the array is only
        ''' allocated there.
        ''' </summary>
        Public Shared Sub ReadXMLarray(ByRef wn As Xml.XmlNodeList, ByRef U() As SurchargeGrid)
            U = Nothing
            Dim nn As Integer = -1
            For Each wChildNode As Xml.XmlNode In wn

                Select Case wChildNode.LocalName
                    Case "Number"
                        Dim n1 As Integer = CInt(wChildNode.InnerText)
                        If n1 >= 0 Then ReDim U(n1)
                    Case "SurchargeGrid"
                        nn += 1
                        U(nn) = New SurchargeGrid()
                        U(nn).ReadXML(wChildNode.ChildNodes)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes spacing, counts, origin, angle, shape flag and the per-stage IsActive array. The
        ''' array goes through the shared helper in MOD_XML.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")

            w.WriteElementString("DX", Me.DX)
            w.WriteElementString("DY", Me.DY)
            w.WriteElementString("nX", Me.nX)
            w.WriteElementString("nY", Me.nY)
            w.WriteElementString("Xo", Me.Xo)
            w.WriteElementString("Yo", Me.Yo)
            w.WriteElementString("Zo", Me.Zo)
            w.WriteElementString("THETA", Me.THETA)
            w.WriteElementString("IsRect", Me.IsRect)
            MOD_XML.WriteBooleanArrayToXM(w, "IsActive", Me.IsActive, "array")
            w.WriteEndElement()
        End Sub
    End Class

End Module
End Namespace
