' Defines two lining cross-sections that share the global Project3D material list and general
' settings. liningLatticeBeam is a bar girder of three or four bars: its dimensions come from a
' whitespace-delimited table picked by type, and it can be drawn, written to and read from XML
' attributes, and rescaled by a unit conversion. steelplateLining models a plate strip whose width
' is always reset from GeneralInfo.ConvLD; its stiffness, area, height and weight values per unit
' width follow from tp and steelId. In steelplateLining, tp and steelId must be set before
' CalculatePropertieS runs, and every constructor, copy, unit change and XML read recalculates
' afterwards.
Imports DxfDocument = netDxf.DxfDocument
Imports netDxf.Entities


Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Graphics
Namespace DEEPEX2014
''' <summary>
''' Bar girder section; its geometry fields are filled either by loadDataLatticeInSection from the
''' table files or by ReadToXML.
''' </summary>
Class liningLatticeBeam
    ' Type of Concrete Vierendeelband Girder'
    ' [-] Base Plate with Bolts, Lower flange spreading, 3 bars
    ' [_] Base Plate with Bolts, no Lower flange spreading, 4 bar
    Public Const latticeType_3bars As Integer = 0
    Public Const latticeType_4bars As Integer = 1
    '' variables
    Public name As String                       'Name of the aux table'
    Public S As Double                          ' Spacing between the two end Plates in m
    Public theta As Double                      ' Arc angle in degrees
    Public yc As Double                         ' level respect top concetim. fibre
    Public type As Integer                      ' 0 = 3 bars ; 1 = 4 bars
    Public MatId As Integer                             ' matId of the reinforcing bars
    Public userdefined As Boolean = False               ' shows if used selected from the table or user defined


    '' steel components
    Public B As Double                          ' width steelbeam in meters
    Public H As Double                          ' height of the steelbeam in meters
    Public d1 As Rebar                          ' Lower bar prop
    Public d2 As Rebar                          ' Upper bars prop
    Public d3 As Double                         ' available height for concrete below'
    Public e As Double                          ' level introduction of weight lateral loads
    Public Ixx As Double                        ' moment of inertia at girder in m4
    Public Iyy As Double                        ' moment of inertia at direction parallel to track in m4

    ''' <summary>
    ''' Not copied by copyme, so a copy starts with an empty list.
    ''' </summary>
    Friend Nbars As New List(Of RebarPositioned)           ' positioned reinforcing bars for lining current section 

    ' Create object 
    Public Function copyme()
        ' Copies every scalar field and the d1 and d2 references; Nbars is not carried over.
        Dim t As New liningLatticeBeam
        t.name = name
        t.S = S
        t.theta = theta
        t.yc = yc
        t.type = type
        t.MatId = MatId
        t.B = B
        t.H = H
        t.Ixx = Ixx
        t.Iyy = Iyy
        t.d1 = d1
        t.d2 = d2
        t.d3 = d3
        t.e = e
        t.userdefined = userdefined

        Return t
    End Function
    ''' <summary>
    ''' Three bars give one d1 plus two d2 areas, e.g. d1.Ast=2, d2.Ast=1 gives 4; any other type
    ''' counts four d1 bars and ignores d2, e.g. 2*4=8.
    ''' </summary>
    Public Function A()                         ' the area of the section to handle equivalent                    
        If type = latticeType_3bars Then        ' type 3 bars
            Return d1.Ast + 2 * d2.Ast
        Else
            Return d1.Ast * 4
        End If
    End Function
    ''' <summary>
    ''' Only E is assigned here, taken from the steel material indexed by MatId.
    ''' </summary>
    Public Sub calculateProperties(ByRef E As Double, ByRef I As Double, ByRef A As Double)
        E = Project3D.Steel(MatId).E
        If type = latticeType_3bars Then '3 bars
        ElseIf type = latticeType_4bars Then      '4 bars

    End If
    End Sub
    ''' <summary>
    ''' In each call below the yo-based value is the vertical coordinate and the xo-based one the
    ''' horizontal. Three bars draw one d1 bar at level yc+H on the axis and two d2 bars at level
    ''' yc, B apart, joined as a triangle. Four bars draw d1 bars at the corners of a B by H
    ''' rectangle, joined by two diagonals.
    ''' </summary>
    Public Sub draw2dsection(ByRef sectiongraphics As lining2DGraphics, ByRef scale As Double, ByRef xo As Double, ByRef yo As Double)
        Dim p As New Pen(Brushes.Black, 0.1)

        If Me.type = 0 Then
            sectiongraphics.drawFillCircle(p, System.Drawing.Brushes.Black, d1.D, scale, yo + (yc + H), xo, False)
            sectiongraphics.drawFillCircle(p, System.Drawing.Brushes.Black, d2.D, scale, yo + yc, xo + B / 2, False)
            sectiongraphics.drawFillCircle(p, System.Drawing.Brushes.Black, d2.D, scale, yo + yc, xo - B / 2, False)
            sectiongraphics.drawline(p, yo + (yc + H), yo + yc, xo, xo + B / 2, scale, scale)
            sectiongraphics.drawline(p, yo + (yc + H), yo + yc, xo, xo - B / 2, scale, scale)
            sectiongraphics.drawline(p, yo + yc, yo + yc, xo + B / 2, xo - B / 2, scale, scale)
        Else
            sectiongraphics.drawFillCircle(p, System.Drawing.Brushes.Black, d1.D, scale, yo + (yc), xo - B / 2, False)
            sectiongraphics.drawFillCircle(p, System.Drawing.Brushes.Black, d1.D, scale, yo + (yc), xo + B / 2, False)
            sectiongraphics.drawFillCircle(p, System.Drawing.Brushes.Black, d1.D, scale, yo + yc + H, xo - B / 2, False)
            sectiongraphics.drawFillCircle(p, System.Drawing.Brushes.Black, d1.D, scale, yo + (yc + H), xo + B / 2, False)

            sectiongraphics.drawline(p, yo + (yc), yo + (yc + H), xo - B / 2, xo + B / 2, scale, scale)
            sectiongraphics.drawline(p, yo + (yc), yo + (yc + H), xo + B / 2, xo - B / 2, scale, scale)
        End If

    End Sub
    ' load data in section
    Public Sub loadDataLatticeInSection(ByRef latticeSection As String, ByRef typeP As Integer)
        ' Reads the table for typeP and copies the first row whose first token equals
        ' latticeSection. Any exception, such as a missing file or a row with too few columns, is
        ' caught, and the fields assigned before it keep their new values.
        Dim ReadFile As String

        If typeP = latticeType_3bars Then '3 bars
            ReadFile = ParentDirectory & "TXTdata\latticeGirders\3bar.txt"
        Else '4 bars
            ReadFile = ParentDirectory & "TXTdata\latticeGirders\4bar.txt"
        End If
        '' load 
        Try
            Using reader As New System.IO.StreamReader(ReadFile)  '' open a streamreader
            Dim Str() As String
            ' The first two lines hold a name and units, so they are read and skipped before the
            ' data rows.
            Str = reader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)  '' Name
            Str = reader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)  '' U. measure

            While Not reader.EndOfStream
                Str = reader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

                ' The search stops at the first match, so later rows with the same name are never
                ' read.
                If Str(0) = latticeSection Then
                    ' Column layouts differ. For three bars, columns 3 and 4 are the upper and
                    ' lower bars and 5 to 10 hold d3, H, B and the inertias. For four bars, column
                    ' 4 supplies both d1 and d2, so every bar shares one rebar.
                    If typeP = 0 Then
                        d3 = Str(5)
                        d2 = RebarFrom(Rebars, Str(3))
                        d1 = RebarFrom(Rebars, Str(4))
                        B = Str(7)
                        H = Str(6)
                        Ixx = Str(9)
                        Iyy = Str(10)
                    Else
                        d3 = Str(3)
                        d2 = RebarFrom(Rebars, Str(4))
                        d1 = RebarFrom(Rebars, Str(4))
                        B = Str(6)
                        H = Str(5)
                        Ixx = Str(7)
                        Iyy = Str(8)
                    End If
                    Exit While
                End If
            End While
            End Using

        Catch ex As Exception
            ' Error opening file
        End Try
    End Sub


    ''' <summary>
    ''' Write to section xml file
    ''' </summary>
    Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef id As String)
        ' Attribute names match the cases in ReadToXML, so a written girder reads back into the
        ' same fields; id and e are not written.
        x.WriteStartElement("latticeGirder")

        x.WriteAttributeString("name", name)
        x.WriteAttributeString("S", S)
        x.WriteAttributeString("theta", theta)
        x.WriteAttributeString("yc", yc)
        x.WriteAttributeString("type", type)
        x.WriteAttributeString("MatId", MatId)
        x.WriteAttributeString("userdefined", userdefined)
        x.WriteAttributeString("B", B)
        x.WriteAttributeString("H", H)
        x.WriteAttributeString("Ixx", Ixx)
        x.WriteAttributeString("Iyy", Iyy)
        WriteRebarToXML(x, "0", d1, "d1")
        WriteRebarToXML(x, "0", d2, "d2")
        x.WriteAttributeString("d3", d3)

        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Read from section XML file
    ''' </summary>
    Public Sub ReadToXML(ByRef x1 As System.Xml.XmlNode)

        ' Values are read from attributes and child nodes by local name. Unknown names are
        ' ignored, and missing ones leave the field unchanged.
        For Each x As Xml.XmlNode In x1.Attributes.Cast(Of Xml.XmlNode)().Concat(x1.ChildNodes.Cast(Of Xml.XmlNode)())

            ' Implicit conversion turns InnerText into the field's numeric or Boolean type; d1 and
            ' d2 are handed to ReadRebarXML instead.
            Select Case x.LocalName

                Case Is = "name"
                    name = x.InnerText
                Case Is = "S"
                    S = x.InnerText
                Case Is = "theta"
                    theta = x.InnerText
                Case Is = "yc"
                    yc = x.InnerText
                Case Is = "type"
                    type = x.InnerText
                Case Is = "MatId"
                    MatId = x.InnerText
                Case Is = "userdefined"
                    userdefined = x.InnerText
                Case Is = "B"
                    B = x.InnerText
                Case Is = "H"
                    H = x.InnerText
                Case Is = "Ixx"
                    Ixx = x.InnerText
                Case Is = "Iyy"
                    Iyy = x.InnerText
                Case Is = "d1"
                    ReadRebarXML(x, d1)
                Case Is = "d2"
                    ReadRebarXML(x, d2)
                Case Is = "d3"
                    d3 = x.InnerText
            End Select

        Next
    End Sub

    ''' <summary>
    ''' Lengths scale by U.D and the inertias by U.I, while theta, type and MatId are left alone;
    ''' for example, with U.D=100, B=0.2 becomes 20.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As DEEPEX2014.UnitConversion, ByRef DoRound As Boolean)
        ModifyUnits_Rebar(d1, U, DoRound)        '' rebar
        ModifyUnits_Rebar(d2, U, DoRound)        '' rebar
        S *= U.D
        yc *= U.D
        B *= U.D
        H *= U.D
        d3 *= U.D
        e *= U.D
        Ixx *= U.I
        Iyy *= U.I
    End Sub

End Class


' Steel Plate Lining
Class steelplateLining
    Inherits LiningSection
    ' given properties for steelplateLining
    Public steelId As Integer
    ' calculated properties
    Public tp As Double                                          ' thickness of the plate
    ''' <summary>
    ''' Width of the strip the section represents; calculateStyp overwrites it with ConvLD, so a
    ''' value read or scaled here lasts only until the next call.
    ''' </summary>
    Public Styp As Double                           ' input for Styp is in mm / Sect in mm

    ''' <summary>
    ''' The default thickness depends on UnitSystem: 2 when it is 0, otherwise 1.
    ''' </summary>
    Friend Sub New(ByVal name As String)
        type = 3
        Me.name = name
        ' other properties
        If Project3D.GeneralInfo.UnitSystem = 0 Then
            tp = 2
        Else
            tp = 1
        End If
        calculateStyp()
        CalculatePropertieS()
    End Sub

    ''' <summary>
    ''' UnitSystem 2 gives a 1 thickness; any other value gives 2, each with a matching default
    ''' name.
    ''' </summary>
    Friend Sub New()
        type = 3
        name = name
        ' other properties
        If Project3D.GeneralInfo.UnitSystem = 2 Then
            name = "steel plate tp=1'"
            tp = 1
        Else
            name = "steel plate tp=2cm'"
            tp = 2
        End If
        calculateStyp()
        CalculatePropertieS()
    End Sub
    Public Sub calculateStyp()
            Styp = Project3D.GeneralInfo.ConvLD
    End Sub
    ''' <summary>
    ''' steelId must be copied before CalculatePropertieS, because it indexes the steel material
    ''' used for E and weight.
    ''' </summary>
    Public Overrides Function copyme()
        Dim t As New steelplateLining
        t.name = name
        t.steelId = steelId
        t.tp = tp
        t.Styp = Styp
        t.CalculatePropertieS()
        Return t
    End Function
    ''' <summary>
    ''' Both lengths are rescaled first, then the equivalent values are rebuilt from the new tp.
    ''' </summary>
    Friend Overrides Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean, ByRef infoNew As ProjectInformation)
        ' rescale units
        tp *= U.D
        Styp *= U.D
        ' calculate properties
        CalculatePropertieS()
    End Sub
    ''' <summary>
    ''' Writes child elements whose names match the cases in ReadFromXML, with ID as an attribute.
    ''' </summary>
    Public Overrides Sub WriteToXML(ByRef v As Xml.XmlWriter, ByRef ID As String)
        ' write to the xml output
        v.WriteStartElement("steelplateLining")
        v.WriteAttributeString("ID", ID)

        v.WriteElementString("Name", name)
        v.WriteElementString("steelId", steelId)
        v.WriteElementString("tp", tp)
        v.WriteElementString("Styp", Styp)

        v.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Unknown element names are skipped. The Styp just read is replaced by calculateStyp before
    ''' the properties are rebuilt.
    ''' </summary>
    Public Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
        ' read from the section
        For Each x As Xml.XmlNode In xl
            Select Case x.LocalName

                Case Is = "Name"
                    name = x.InnerText
                Case Is = "steelId"
                    steelId = CInt(x.InnerText)
                Case Is = "tp"
                    tp = CDbl(x.InnerText)
                Case Is = "Styp"
                    Styp = CDbl(x.InnerText)
            End Select
        Next
        calculateStyp()
        CalculatePropertieS()
    End Sub
    ''' <summary>
    ''' Values are per unit width, scaled by ConvDX. For example, tp=2 and ConvDX=0.01 give
    ''' Aeq=0.02, heq=0.02 and Ieq=(8/12)*1e-6, about 6.67e-7. E is divided by ConvDX squared when
    ''' UnitSystem is 1 or UnitD equals UnitMM, and is otherwise multiplied by convE.
    ''' </summary>
    Public Overrides Sub CalculatePropertieS()
        ' calculate properties like in Project3D program
        If Project3D.GeneralInfo.UnitSystem = 1 Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
            Eeq = Project3D.Steel(steelId).E / (Project3D.GeneralInfo.ConvDX ^ 2)
        Else
            Eeq = Project3D.Steel(steelId).E * Project3D.GeneralInfo.convE
        End If

        Aeq = CalculateA() * Project3D.GeneralInfo.ConvDX
        Ieq = CalculateI() * CDbl(Project3D.GeneralInfo.ConvDX ^ 3)
        heq = CalculateH() * CDbl(Project3D.GeneralInfo.ConvDX)
        Weq = CalculateW() * Project3D.GeneralInfo.ConvDX
    End Sub

    ''' <summary>
    ''' Height of a plate strip is its thickness.
    ''' </summary>
    Public Function CalculateH()
        Dim h As Double
        h = tp
        CalculateH = h
    End Function

    ''' <summary>
    ''' Area per unit width equals the thickness.
    ''' </summary>
    Public Function CalculateA()
        Dim s As Double
        s = tp
        CalculateA = s
    End Function

    ''' <summary>
    ''' Thickness times the material's g value, per unit width.
    ''' </summary>
    Public Function CalculateW()
        ' weight
        CalculateW = tp * Project3D.Steel(steelId).g
    End Function

    ''' <summary>
    ''' Rectangle inertia b*h^3/12 with b taken as 1.
    ''' </summary>
    Public Function CalculateI()
        ' second moment of inertia 
        CalculateI = (tp ^ 3) / 12
    End Function

    ''' <summary>
    ''' Builds a solid rectangle ConvLD wide and tp deep, with section moduli and inertias in both
    ''' directions from the shared rectangle helpers.
    ''' </summary>
    Friend Overrides Function getSteelSection() As SteelBeam        ' Returns a steel rectangular beam of the steel lining
        ' calculate the steel section of the equivalent section for the lining calcuculations
        Dim st As New SteelBeam
        st.Type = 6
        '' steel Plate
        st.D = tp
        st.bf = Project3D.GeneralInfo.ConvLD                ' width of the steel plate
        st.A = st.D * st.bf
        st.Sxx = DEEPEX2014.RectSxx(st.bf, st.D)
        st.Syy = DEEPEX2014.RectSxx(st.D, st.bf)

        st.E = Project3D.Steel(steelId).E
        ' Yield strength is the first entry of the material's Ft list.
        st.Fy = Project3D.Steel(steelId).Ft(0)
        st.Ixx = DEEPEX2014.RectIxx(st.bf, st.D)
        st.Iyy = DEEPEX2014.RectIxx(st.D, st.bf)
        Dim aLong As Double = Math.Max(st.bf, st.D)
        Dim bShort As Double = Math.Min(st.bf, st.D)
        ' Approximate torsion constant of a solid rectangle. For example, with bf=1 and D=0.02:
        ' 1*0.02^3*(1/3-0.21*0.02*(1-tiny)) = 8e-6*0.3291, about 2.63e-6.
        st.J = aLong * bShort ^ 3 * (1 / 3 - 0.21 * (bShort / aLong) * (1 - bShort ^ 4 / (12 * aLong ^ 4)))
        st.rX = Math.Sqrt(st.Ixx / st.A)
        st.rY = Math.Sqrt(st.Iyy / st.A)
        st.Zxx = DEEPEX2014.RectZxx(st.bf, st.D)
        st.Zyy = DEEPEX2014.RectZxx(st.D, st.bf)
        Return st
    End Function
    Public Overrides Sub draw2DSection(ByRef illustration As PictureBox, ByRef graphics As Graphics)
        ' Styp is refreshed first because getScale and every coordinate below depend on it.
        calculateStyp()
        Dim p As New Pen(Brushes.Black, 0.1)
        sectionGraphics.define(illustration, illustration.BackColor, False, 0)
        sectionGraphics.clearBackGround()
        Dim scale As Double = getScale(illustration)
        '' steel body hatch
        Dim s As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DottedDiamond, Color.Black, sectionGraphics.backgroundcolor)

        ' The hatched strip is 30/scale wide, so it stays 30 pixels wide at any scale. It is
        ' offset by half the plate plus half its own width so it lies beside the plate.
        sectionGraphics.drawFillRectangular(p, s, 30 / scale, Styp, scale, scale, -tp / 2 - (30 / scale) / 2, 0, False)
        sectionGraphics.drawFillRectangular(p, Brushes.DarkGray, tp, Styp, scale, scale, 0, 0, True)

        Dim V1 As String = Math.Round(tp, Project3D.GeneralInfo.RoundDX) & Project3D.GeneralInfo.UnitD
        ' The thickness dimension sits on the lower strip edge, drawn 20 pixels away.
        sectionGraphics.drawHorDim(-tp / 2, -Styp / 2, tp / 2, -Styp / 2, V1, -20 / scale, scale)

        Dim p4 As New Pen(Brushes.Black)
        p4.DashStyle = Drawing2D.DashStyle.DashDot
        p4.Width = 2


        ' Dash-dot lines at plus and minus Styp/2 mark the strip width, spanning 80 percent of the
        ' drawing width.
        sectionGraphics.drawline(p4, -sectionGraphics.width * 0.4 / scale, sectionGraphics.width * 0.4 / scale, -Styp / 2, -Styp / 2, scale, scale)
        sectionGraphics.drawline(p4, -sectionGraphics.width * 0.4 / scale, sectionGraphics.width * 0.4 / scale, +Styp / 2, +Styp / 2, scale, scale)


        sectionGraphics.RenderInPicture(graphics)
        ' Pens and the hatch brush are created per call, so they are disposed here after
        ' rendering.
        p.Dispose()
        s.Dispose()
        p4.Dispose()
    End Sub
    Public Function getScale(ByRef illustrationobject As PictureBox)
        ' Takes the smaller fit so thickness fills at most 40 percent of the width and the strip
        ' at most 80 percent of the height. For example, 400x300 pixels with tp=2 and Styp=100
        ' gives min(80, 2.4) = 2.4.
        Dim sc As Single = Math.Min((0.4 * illustrationobject.Width / tp), (0.8 * illustrationobject.Height / Styp))
        Return sc
    End Function

End Class


End Namespace
