' Holds the geometry and capacities of helical plates and draws them. Helical_Plate stores one
' plate's size and capacities, rescales it between unit systems, writes and reads itself as a
' delimited text line or an XML element, and computes its net bearing area. HelicPlateResults
' sizes and copies the per-stage result arrays, and HelicPlatePositioned draws a plate placed
' along an inclined pile. The two module routines reset caller-owned collections before they are
' filled. The text reader must take fields in exactly the order ToString writes them, while the
' XML reader matches fields by element name.
Imports System.Collections.Generic
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports DEEPEX2014.MODmain
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Module MOD_Helical

    Sub SetOnlyMagnum(ByRef H As Helical_Anchor(), ByRef MyI As ProjectInformation)


        Dim U = MyI.UnitSystem
        ' The caller's array is cleared first, so the import starts from an empty reference and
        ' not from earlier anchors.
        H = Nothing
        Import_Magnum(H, U)


    End Sub

    ''' <summary>
    ''' Replaces the whole list with exactly one default concrete circular section, so any earlier
    ''' entries are lost.
    ''' </summary>
    Public Sub SetDefaultNonHelicalSections(ByRef NH As List(Of Object), ByRef MyI As ProjectInformation)

        Dim D As Double = 24.0
        NH.Clear()

        ' Unit systems numbered above 1 get 0.6 scaled by ConvLD in place of the fixed 24.0.
        If MyI.UnitSystem > 1 Then
            D = 0.6 * MyI.ConvLD
        End If


        Dim MySection As ConcreteCirSec = New ConcreteCirSec("Concrete pile")
        MySection.D = D
        ' Runs only after D is assigned, so it works from the chosen diameter.
        MySection.ParametrizationConcreteSection()
        NH.Add(MySection)

    End Sub

    ''' <summary>
    ''' One helical plate. Its Shape decides which dimensions RecalculateArea uses: only Dh for
    ''' circular and square plates, Dh and B for rectangular plates, and Dh, B and Bext for
    ''' two-blade plates.
    ''' </summary>
    Public Class Helical_Plate

        Public S As Double
        Public Dh As Double
        Public Th As Double
        Public Qs As Double
        Public QsAll As Double
        Public AhelixEffective As Double
        Public Pitch As Double
        Public IsConcrete As Boolean
        Public Shape As Integer
        Public Const SHAPE_CIRCULAR As Integer = 0
        Public Const SHAPE_SQUARE As Integer = 1
        Public Const SHAPE_RECT As Integer = 2
        Public Const SHAPE_RECT_TWOBLADE As Integer = 3
        Public H As Double ' height in case of rectangular plate
        Public B As Double ' width of the foundation pile
        Public Bext As Double ' extended width of the foundation

        Public Sub New()
            Dh = 8.0
            ' The default spacing is three plate diameters, so 3 × 8.0 = 24.0.
            S = 3.0 * Dh
            Th = 0.5
            Qs = 80.0
            QsAll = 40.0
            AhelixEffective = 1.0
            Pitch = 3.0
            Shape = SHAPE_CIRCULAR
        End Sub

        ''' <summary>
        ''' Every shape other than circular counts as rectangular, including square and two-blade
        ''' plates.
        ''' </summary>
        Public Function IsRectangular() As Boolean
            If Shape = SHAPE_CIRCULAR Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Each field is multiplied by its own factor. Dh, Th and Pitch use U.Dx, while H, B and
        ''' Bext use U.D. The area uses U.L squared and is rounded to twice U.rL decimals. Rounding
        ''' is optional so that repeated conversions can keep full precision.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            S *= U.L
            Dh *= U.Dx
            Th *= U.Dx
            Pitch *= U.Dx
            AhelixEffective *= U.L ^ 2
            Qs *= U.F
            QsAll *= U.F
            H *= U.D
            B *= U.D
            Bext *= U.D
            If DoRound Then
                S = Math.Round(S, U.rL)
                Dh = Math.Round(Dh, U.rDx)
                Th = Math.Round(Th, U.rDx)
                AhelixEffective = Math.Round(AhelixEffective, U.rL * 2)
                Pitch = Math.Round(Pitch, U.rDx)
                Qs = Math.Round(Qs, U.rF)
                QsAll = Math.Round(QsAll, U.rF)
                H = Math.Round(H, U.rD)
                B = Math.Round(B, U.rD)
                Bext = Math.Round(Bext, U.rD)
            End If
        End Sub

        ''' <summary>
        ''' Writes one text line with D between the fields and a CrLf at the end. Files at version
        ''' 8.18 or later add the rectangular and concrete flags before Pitch. Only the flag is
        ''' written, not Shape, so a square or two-blade plate reads back as SHAPE_RECT.
        ''' </summary>
        Public Overloads Function ToString(ByRef D As String, ByRef MyVER As Double) As String
            Dim Txt As String = Nothing
            Txt = Txt & CStr(Dh) & D
            Txt = Txt & CStr(S) & D
            Txt = Txt & CStr(Th) & D
            Txt = Txt & CStr(Qs) & D
            Txt = Txt & CStr(QsAll) & D
            Txt = Txt & CStr(AhelixEffective) & D
            If MyVER >= 8.18 Then
                Txt = Txt & CStr(IsRectangular()) & D
                Txt = Txt & CStr(IsConcrete) & D
            End If
            Txt = Txt & CStr(Pitch) & vbCrLf
            Return Txt
        End Function

        ''' <summary>
        ''' Reads fields in the same order ToString writes them, with nST passed by reference to
        ''' every call. Files older than 8.18 carry no flags, so the plate becomes circular and not
        ''' concrete. Pitch is read up to the carriage return, because it is the field before the
        ''' line break.
        ''' </summary>
        Public Sub FromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double)
            Dim IsRect As Boolean
            Me.Dh = CDbl(GetTextToCharNew(e1, nST, D))
            Me.S = CDbl(GetTextToCharNew(e1, nST, D))
            Me.Th = CDbl(GetTextToCharNew(e1, nST, D))
            Me.Qs = CDbl(GetTextToCharNew(e1, nST, D))
            Me.QsAll = CDbl(GetTextToCharNew(e1, nST, D))
            Me.AhelixEffective = CDbl(GetTextToCharNew(e1, nST, D))
            If MyVER >= 8.18 Then
                IsRect = CBool(GetTextToCharNew(e1, nST, D))
                Me.IsConcrete = CBool(GetTextToCharNew(e1, nST, D))
            Else
                IsRect = False
                IsConcrete = False
            End If
            If IsRect Then
                Shape = SHAPE_RECT
            Else
                Shape = SHAPE_CIRCULAR
            End If
            ' The Pitch field reads up to ControlChars.Cr, not D, because ToString ends the line
            ' with vbCrLf rather than a delimiter.
            Me.Pitch = CDbl(GetTextToCharNew(e1, nST, ControlChars.Cr))
        End Sub

        Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("HelicalPlate")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("S", CStr(S))
            x.WriteElementString("Dh", CStr(Dh))
            x.WriteElementString("Th", CStr(Th))
            x.WriteElementString("Qs", CStr(Qs))
            x.WriteElementString("QsAll", CStr(QsAll))
            x.WriteElementString("AhelixEffective", CStr(AhelixEffective))
            x.WriteElementString("Pitch", CStr(Pitch))
            x.WriteElementString("IsConcrete", CStr(IsConcrete))
            x.WriteElementString("Shape", CStr(Shape))
            x.WriteElementString("H", CStr(H))
            x.WriteElementString("B", CStr(B))
            x.WriteElementString("Bext", CStr(Bext))
            x.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Elements with unknown names are ignored, and fields whose elements are missing keep
        ''' their current values. A legacy IsRectangular element and a Shape element both set Shape,
        ''' so whichever comes later in the document wins.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As XmlNode)
            For Each xN As XmlNode In xL.ChildNodes
                Select Case xN.LocalName
                    Case "S"
                        S = CDbl(xN.InnerText)
                    Case "Dh"
                        Dh = CDbl(xN.InnerText)
                    Case "Th"
                        Th = CDbl(xN.InnerText)
                    Case "Qs"
                        Qs = CDbl(xN.InnerText)
                    Case "QsAll"
                        QsAll = CDbl(xN.InnerText)
                    Case "AhelixEffective"
                        AhelixEffective = CDbl(xN.InnerText)
                    Case "Pitch"
                        Pitch = CDbl(xN.InnerText)
                    Case "IsRectangular"
                        Dim IsRect As Boolean = CBool(xN.InnerText)
                        Shape = SHAPE_CIRCULAR
                        If IsRect Then Shape = SHAPE_RECT
                    Case "IsConcrete"
                        IsConcrete = CBool(xN.InnerText)
                    Case "Shape"
                        Shape = CInt(xN.InnerText)
                    Case "H"
                        H = CDbl(xN.InnerText)
                    Case "B"
                        B = CDbl(xN.InnerText)
                    Case "Bext"
                        Bext = CDbl(xN.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Because H2 is passed ByRef, a caller that passes Nothing gets back a new plate holding
        ''' the copied values.
        ''' </summary>
        Public Sub CopyTo(ByRef H2 As Helical_Plate)
            If H2 Is Nothing Then H2 = New Helical_Plate()
            H2.S = S
            H2.Dh = Dh
            H2.Th = Th
            H2.Qs = Qs
            H2.QsAll = QsAll
            H2.AhelixEffective = AhelixEffective
            H2.Pitch = Pitch
            H2.IsConcrete = IsConcrete
            H2.H = H
            H2.B = B
            H2.Bext = Bext
            H2.Shape = Shape
        End Sub

        ''' <summary>
        ''' Net plate area in the ConvDX-squared system. The shaft area is π/4·Dpipe², unless a
        ''' positive Ashaft is given. For example, with Dh = 8, Dpipe = 3 and ConvDX = 1, the
        ''' circular case gives 50.27 − 7.07 = 43.20. A negative result is clamped to 0. An unknown
        ''' Shape leaves the function's default value of 0.
        ''' </summary>
        Public Function RecalculateArea(ByRef Dpipe As Double, ByRef MyI As ProjectInformation, Optional ByVal Ashaft As Double = -1.0) As Double

            Dim Ap As Double = 0.7853981633974483 * Dpipe ^ 2
            If Ashaft > 0.0 Then Ap = Ashaft

            Select Case Shape
                Case SHAPE_CIRCULAR
                    RecalculateArea = (MyI.ConvDX ^ 2) * (0.7853981633974483 * Dh ^ 2 - Ap) 'Eq (4.24)
                Case SHAPE_RECT
                    RecalculateArea = (Dh * B - Ap) * MyI.ConvDX ^ 2
                Case SHAPE_SQUARE
                    RecalculateArea = (Dh ^ 2 - Ap) * MyI.ConvDX ^ 2
                Case SHAPE_RECT_TWOBLADE
                    ' For a two-blade plate, the mean of B and Bext is multiplied by Dh, which is
                    ' a trapezoid area.
                    RecalculateArea = (1 * (Bext + B) * 0.5 * Dh - Ap) * MyI.ConvDX ^ 2
            End Select
            RecalculateArea = Math.Max(RecalculateArea, 0.0)


            ' The result is rounded to one more decimal place than RoundA.
            RecalculateArea = Math.Round(RecalculateArea, MyI.RoundA + 1)
        End Function

    End Class

#Region "Positioned Plate"

    Partial Public Class HelicPlateResults

        Public IsRectangular As Boolean
        'Dimension strength parameters
        Public MyXML As MyXML_Result()


        ''' <summary>
        ''' Every array is resized to n + 1 entries, indexed 0 to n. The SPT values start at -1.0,
        ''' and each stage gets a new soil and a new XML result. The MyPY and MyPYtension elements
        ''' are left as the ReDim creates them.
        ''' </summary>
        Public Sub RedimStages(ByRef n As Integer)
            ReDim CAPGEO(n)
            ReDim CAPGEOULT(n)
            ReDim CAPGEO_TENS(n)
            ReDim CAPGEOULT_TENS(n)
            ReDim CAPSTR(n)
            ReDim V_SVE(n)
            ReDim c(n)
            ReDim nQ(n)
            ReDim PHI(n)
            ReDim MySL(n)
            ReDim Esoil(n)
            ReDim Gsoil(n)
            ReDim MyNSPT(n)
            ReDim MyNSPT_TENS(n)
            ReDim MyXML(n)
            ReDim MyPY(n)
            ReDim MyPYtension(n)
            For i = 0 To n
                MySL(i) = New Soil(False)
                MyNSPT(i) = -1.0
                MyNSPT_TENS(i) = -1.0
                MyXML(i) = New MyXML_Result()
            Next
        End Sub

        ''' <summary>
        ''' Copies only stage n into h, whose arrays must already hold index n. The soil and p-y
        ''' responses go through their copy helpers, while the other stage values are assigned
        ''' directly.
        ''' </summary>
        Public Sub CopyStageResults(ByRef h As HelicPlateResults, ByRef n As Integer)
            h.CAPGEO(n) = CAPGEO(n)
            h.CAPGEOULT(n) = CAPGEOULT(n)
            h.CAPGEO_TENS(n) = CAPGEO_TENS(n)
            h.CAPGEOULT_TENS(n) = CAPGEOULT_TENS(n)
            h.CAPSTR(n) = CAPSTR(n)
            h.V_SVE(n) = V_SVE(n)
            h.c(n) = c(n)
            h.nQ(n) = nQ(n)
            h.PHI(n) = PHI(n)
            MySL(n).CopyTo(h.MySL(n), False, False)
            h.Esoil(n) = Esoil(n)
            h.Gsoil(n) = Gsoil(n)
            h.MyNSPT(n) = MyNSPT(n)
            h.MyNSPT_TENS(n) = MyNSPT_TENS(n)
            h.MyXML(n) = MyXML(n)
            MOD_HelicalPileResults.CopyPYresponse(MyPY(n), h.MyPY(n))
            MOD_HelicalPileResults.CopyPYresponse(MyPYtension(n), h.MyPYtension(n))

        End Sub

        ''' <summary>
        ''' Draws the plate as one thick line centred at its X, Z point. The line's half-length
        ''' combines Pitch along the pile angle's cosine with D along its sine. The point is placed
        ''' relative to the project's Left and Top, so a larger Z is drawn higher on screen.
        ''' </summary>
        Public Sub Draw(ByRef MyN As Integer, ByRef g As Graphics, ByRef H As Helical_Pile, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal MyPen As Pen)

            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY
            Dim angle As Double = H.Angle * Math.PI / 180.0

            Dim x1, y1, x2, y2, x3, y3 As Integer

            Dim Deltavector_meter_x As Double = 0.5 * ScaleX * Me.Pitch * MyI.ConvDX * Math.Cos(angle) + 0.5 * ScaleX * Me.D * MyI.ConvDX * Math.Sin(angle)
            Dim Deltavector_meter_y As Double = 0.5 * ScaleY * Me.Pitch * MyI.ConvDX * Math.Sin(angle) + 0.5 * ScaleY * Me.D * MyI.ConvDX * Math.Cos(angle)
            ' Lines are never drawn thinner than 2 pixels, however small the scaled T is.
            Dim Thick As Double = Math.Max(2.0, ScaleX * Me.T * MyI.ConvDX)

            x1 = CInt(Xo + (Me.X - MyI.Left) * ScaleX)
            y1 = CInt(Yo + (MyI.Top - Me.Z) * ScaleY)

            ' Define the end points of the plate line.
            x2 = CInt(x1 - Deltavector_meter_x)
            y2 = CInt(y1 - Deltavector_meter_y)
            x3 = CInt(x1 + Deltavector_meter_x)
            y3 = CInt(y1 + Deltavector_meter_y)
            MyPen.Width = Thick
            ' Draw the outline.
            g.DrawLine(MyPen, x2, y2, x3, y3)

        End Sub

    End Class

    ''' <summary>
    ''' A plate placed at a point on a pile, with Ah holding its effective area. Its Shape codes use
    ''' the same values as Helical_Plate, which lets Draw compare against either set of constants.
    ''' </summary>
    Public Class HelicPlatePositioned

        Public Z, X, Y As Double
        Public D, T, Pitch As Double
        Public Ah As Double ' Effective area
        Public Shape As Integer
        Public Const SHAPE_CIRCULAR As Integer = 0
        Public Const SHAPE_SQUARE As Integer = 1
        Public Const SHAPE_RECT As Integer = 2
        Public Const SHAPE_RECT_TWOBLADE As Integer = 3
        Public IsRectangular As Boolean
        Public H As Double ' height in case of rectangular plate
        Public B As Double ' width of the foundation pile
        Public Bext As Double ' extended width of the foundation

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Works like HelicPlateResults.Draw, but the point is placed relative to the graph's Xmin
        ''' and Ymax rather than the project's Left and Top.
        ''' </summary>
        Public Sub Draw(ByRef MyN As Integer, ByRef g As Graphics, ByRef H As Helical_Pile, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal MyPen As Pen)

            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY
            Dim angle As Double = H.Angle * Math.PI / 180.0
            Dim DD As Double = Me.D

            Select Case Shape
                Case Helical_Plate.SHAPE_RECT_TWOBLADE
                    ' A two-blade plate is drawn at the wider of Bext and B instead of D.
                    DD = Math.Max(Bext, B)
            End Select

            Dim Deltavector_meter_x As Double = 0.5 * ScaleX * Me.Pitch * MyI.ConvDX * Math.Cos(angle) + 0.5 * ScaleX * DD * MyI.ConvDX * Math.Sin(angle)
            Dim Deltavector_meter_y As Double = 0.5 * ScaleY * Me.Pitch * MyI.ConvDX * Math.Sin(angle) + 0.5 * ScaleY * DD * MyI.ConvDX * Math.Cos(angle)
            Dim Thick As Double = Math.Max(2.0, ScaleX * Me.T * MyI.ConvDX)

            Dim x1, y1, x2, y2, x3, y3 As Integer
            x1 = CInt(Xo + (Me.X - MyG.Xmin) * ScaleX)
            y1 = CInt(Yo + (MyG.Ymax - Me.Z) * ScaleY)

            ' Define the end points of the plate line.
            x2 = CInt(x1 - Deltavector_meter_x)
            y2 = CInt(y1 - Deltavector_meter_y)
            x3 = CInt(x1 + Deltavector_meter_x)
            y3 = CInt(y1 + Deltavector_meter_y)
            MyPen.Width = Thick
            ' Draw the outline.
            g.DrawLine(MyPen, x2, y2, x3, y3)

        End Sub

    End Class

#End Region
End Module
End Namespace
