' Holds staged pile loads and the factoring and drawing that use them. BasicLoadTrap is a
' trapezoidal load along the pile, and TrapLoadGroup holds a set of them. BasicLoad is a point
' load whose values for each stage sit in StagePointLoad entries. TrapLoadGroup keeps the user
' values in myLoads and a copy of each in Combinations at the same index;
' CalculateAllLoadsAllStages rebuilds the copies and scales them by the soil-code factors of each
' stage, and Draw renders the scaled copies. Stage edits and unit changes go to both lists, so
' every load keeps the same number of stages. The XML readers rebuild what the writers emit, and
' BasicLoad.CalculateStageLoad maps each load Type to a pair of factors.
Option Explicit On
Imports System.Linq
Imports System.Windows.Forms
Imports System.Xml
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.GEO_DeepEx_MODULE
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Reflection
Imports System.IO
Imports DEEPEX2014.MOD_Soil
Imports DEEPEX2014.MOD_LoadGroup
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Public Module MOD_TrapLoadGroup
    ''' <summary>
    ''' Replaces the caller's array with 27 descriptions, indexed 0 to 26 by the same Type code that
    ''' the loads carry. These match the 27 Select cases of BasicLoad.CalculateStageLoad; for
    ''' example, index 6 (EH) takes FS_EH in the extended AASHTO branch. Type codes above 26 have no
    ''' entry here. ReDim drops whatever the array held before.
    ''' </summary>
    Sub ResetLoadTypeDescriptions(ByRef S() As String)
        ReDim S(26)
        S(0) = "DL: Dead load (AASHTO DC)"
        S(1) = "LL: Live load"
        S(2) = "EQ: Earthquake load"
        S(3) = "CR: Force effects due to creep"
        S(4) = "DW: Dead load of wearing surfaces and utilities"
        S(5) = "DD: Downdrag load"
        S(6) = "EH: Horizontal earth pressure load"
        S(7) = "EL: Miscellaneous locked-in force effects resulting from the construction process, including jacking apart of cantilevers in segmental construction"
        S(8) = "ES: Earth surcharge load"
        S(9) = "EV: Vertical pressure from dead load or earth fill"
        S(10) = "PS: Secondary forces from post-tensioning"
        S(11) = "SH: Force effects due to shrinkage"
        S(12) = "BR: Vehicular braking force"
        S(13) = "CE: Vehicular centrifugal force"
        S(14) = "CT: Vehicular collision force"
        S(15) = "CV: Vessel collision force"
        S(16) = "FR: Friction load"
        S(17) = "IC: Ice load"
        S(18) = "IM: Vehicular dynamic load allowance"
        S(19) = "LS: Live load surcharge"
        S(20) = "PL: Pedestrian live load"
        S(21) = "SE: Force effect due to settlement"
        S(22) = "TG: Force effect due to temperature gradient"
        S(23) = "TU: Force effect due to uniform temperature"
        S(24) = "WA: Water load and stream pressure"
        S(25) = "WL: Wind on live load"
        S(26) = "WS: Wind load on structure"

    End Sub

    ''' <summary>
    ''' A set of trapezoidal loads on one pile. myLoads holds the values as entered. Combinations
    ''' holds factored copies in the same order, so index iL refers to the same load in both lists.
    ''' Every method that adds, removes or reorders stages changes both lists together.
    ''' </summary>
    Public Class TrapLoadGroup
        ''' <summary>
        ''' The user-entered loads. Only this list is written to XML, and it is never scaled by load
        ''' factors.
        ''' </summary>
        Public myLoads As List(Of BasicLoadTrap) = New List(Of BasicLoadTrap)
        ''' <summary>
        ''' Factored copies of myLoads, rebuilt on every call to CalculateAllLoadsAllStages and read
        ''' by Draw. After ReadFromXML they hold unfactored copies until factors are calculated
        ''' again.
        ''' </summary>
        Public Combinations As List(Of BasicLoadTrap) = New List(Of BasicLoadTrap)
        Public alongPile As Boolean = True

        ''' <summary>
        ''' Copies every load into Combinations, then applies the design factors of each stage in
        ''' turn. AxLoads may carry point-load groups whose stage totals are added before the
        ''' governing direction is chosen. With On Error Resume Next, a statement that fails is
        ''' skipped and the next one runs, so one bad stage does not stop the others.
        ''' </summary>
        Sub CalculateAllLoadsAllStages(ByRef DS As DesignSection, Optional ByRef AxLoads As List(Of LoadGroup) = Nothing)
            On Error Resume Next
            Dim S, T As BasicLoadTrap
            Dim icod As Integer = DS.Return_UserCodeIndex
            Dim GS As General_SoilCode
            Reset_SoilCode(GS)
            ' Clearing the list before the copies go in keeps Combinations index-aligned with
            ' myLoads, which calculateLoadFactors relies on when it indexes both lists by iL.
            Combinations.Clear()
            For Each S In myLoads
                T = New BasicLoadTrap
                ' copyme builds new arrays element by element, so later scaling of Combinations
                ' leaves the values in myLoads unchanged.
                T = S.copyme
                Combinations.Add(T)

            Next

            'Now calculate the factors for each stage
            Dim iStg As Integer
            Dim numSTAGES As Integer = DS.GetNumberOfStages()
            ' Stages run from 0 through the value GetNumberOfStages returns. Only the first case,
            ' GS.S(0), of the user soil code feeds the factors.
            For iStg = 0 To numSTAGES
                'gets the user defined soilcode and returns the factors in a general sense
                DS.Return_TempUserCode(iStg, icod, GS)

                ' Calculate the factors based on the user load calculation options 
                calculateLoadFactors(iStg, GS.S(0), DS, AxLoads)
            Next

        End Sub
        ''' <summary>
        ''' Works in two passes. The first pass sums every load's factored resultant for the stage
        ''' twice: once treating the positive direction as governing (s1 for horizontal, f1 for
        ''' vertical) and once the negative direction (s2, f2). The second pass gives each load one
        ''' factor for each axis, taken from whichever direction sum has the larger magnitude, and
        ''' writes the scaled intensities into Combinations.
        ''' </summary>
        Sub calculateLoadFactors(ByVal nstage As Integer, ByRef S As SoilCodeCase, ByRef DS As DesignSection, ByRef AxLoads As List(Of LoadGroup))
            ' New code here 9/2/2014
            Dim MaxCV, MaxC, MinCV, minC As Single
            Dim s1, s2, f1, f2 As Single
            ' Only the first LoadGroup in AxLoads is read, as its stage totals for the positive
            ' and negative direction. When AxLoads is Nothing or empty, all four sums start at
            ' zero.
            If AxLoads IsNot Nothing Then
                If AxLoads.Count > 0 Then
                    s1 = AxLoads(0).TotalLoadXmax(nstage)
                    s2 = AxLoads(0).TotalLoadXmin(nstage)
                    f1 = AxLoads(0).TotalLoadZcomp(nstage)
                    f2 = AxLoads(0).TotalLoadZtension(nstage)
                End If
            End If

            ' ForceHor and ForceVer give the trapezoid resultant, length times mean intensity.
            ' Passing 1 picks maxC for a positive resultant and minC for a negative one; passing
            ' -1 does the reverse. Example: resultant 20, maxC 1.5, minC 0.9 adds 30 to s1 and 18
            ' to s2. A resultant of -20 adds -18 to s1 and -30 to s2.
            For iL = 0 To myLoads.Count - 1
                s1 += myLoads(iL).CalculateStageLoad(myLoads(iL).ForceHor(nstage), S, 1)
                s2 += myLoads(iL).CalculateStageLoad(myLoads(iL).ForceHor(nstage), S, -1)
                f1 += myLoads(iL).CalculateStageLoad(myLoads(iL).ForceVer(nstage), S, 1)
                f2 += myLoads(iL).CalculateStageLoad(myLoads(iL).ForceVer(nstage), S, -1)
            Next

            ' The comparison is strict, so a tie goes to the negative direction. With no loads and
            ' no axial group, s1 = s2 = 0 and every positive resultant takes minC. MyF is passed
            ' as ±1 rather than as the force, so CalculateStageLoad returns ±factor and Abs leaves
            ' the bare factor.
            For iL = 0 To myLoads.Count - 1
                ' When the positive-direction total is the larger in magnitude, every load takes its
                ' positive-direction factor, otherwise its negative-direction factor. All loads in
                ' the stage are factored together, never mixed. The factor is picked from the sign
                ' of the load's own resultant, and the intensity keeps its own sign. Example:
                ' sign +1, maxC 1.35 and Qxs 10 give 13.5.
                Dim fH As Double = Math.Abs(myLoads(iL).CalculateStageLoad(If(CDbl(myLoads(iL).ForceHor(nstage)) < 0, -1.0, 1.0), S, If(Math.Abs(s2) < Math.Abs(s1), 1, -1)))
                ' The start and finish intensities take the same factor, so the ratio Qxf/Qxs, the
                ' trapezoid's shape, stays the same after scaling.
                Combinations(iL).Qxs(nstage) = fH * myLoads(iL).Qxs(nstage)
                Combinations(iL).Qxf(nstage) = fH * myLoads(iL).Qxf(nstage)
                ' The vertical axis chooses its direction from f1 and f2 independently of the
                ' horizontal axis. One load can therefore take maxC laterally and minC axially in
                ' the same stage.
                Dim fV As Double = Math.Abs(myLoads(iL).CalculateStageLoad(If(CDbl(myLoads(iL).ForceVer(nstage)) < 0, -1.0, 1.0), S, If(Math.Abs(f2) < Math.Abs(f1), 1, -1)))
                Combinations(iL).Qzs(nstage) = fV * myLoads(iL).Qzs(nstage)
                Combinations(iL).Qzf(nstage) = fV * myLoads(iL).Qzf(nstage)
            Next

        End Sub

        ''' <summary>
        ''' Draws each entry of Combinations for the given stage as a filled trapezoid beside the
        ''' pile. Arrows run from an outer envelope to the pile face at depths Li and Lf. Arrow
        ''' length is intensity divided by the largest intensity drawn (b2), times the length bL.
        ''' Points are built in pile-local terms, b6 across and b7 along the pile, then rotated by
        ''' the pile angle and mapped to pixels with the graph scale and axis reversal.
        ''' </summary>
        Sub Draw(ByRef g As Graphics, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                 ByRef MyG As GraphSetting, MyI As ProjectInformation,
            ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font,
         ByRef MySP As Helical_Pile, ByRef OptShowTensionB As Boolean, _
                       ByRef OptCombineLatAxial As Boolean, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object))
            Dim iL, iT As Integer
            Dim TYPE As Integer

            Dim SCL As Double = SCLLOAD

            Dim ARRH As Integer = 8

            Dim penP As Pen = New Pen(Color.DimGray)
            Dim brushP As New System.Drawing.SolidBrush(Color.Orange)
            Dim SCAX As Double = MyG.ScaleX
            Dim SCAY As Double = MyG.ScaleY
            Dim iRevX As Integer
            Dim iRevY As Integer
            Dim MinX As Double
            Dim MinY As Double
            Dim ANGPILE As Single = 0

            Dim CUS As Boolean = False

            ' A reversed axis flips the sign and measures from the opposite bound, so the mapping
            ' Xo - MinX*iRevX*SCAX still places the plotted range inside the drawing.
            If MyG.ReverseX = False Then
                iRevX = 1
                MinX = MyG.Xmin
            Else
                iRevX = -1
                MinX = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                iRevY = 1
                MinY = MyG.Ymin
            Else
                iRevY = -1
                MinY = MyG.Ymax
            End If
            penP.Width = 1

            Dim b1, b2 As Single
            ' b1 is the widest pile section. For a helical pile it is the largest of the helix
            ' diameter, the grout diameter (if the shaft is grouted) and the external pipe
            ' diameter. Otherwise it is the largest getD over the sections listed in MySP.Li. The
            ' loads are drawn offset from the axis by half of this width.
            If MySP.isHelical Then
                b1 = 0
                b1 = Math.Max(b1, HelicalAnchors(MySP.Index).Dp)
                If MySP.ShaftIsGrouted Then b1 = Math.Max(b1, MySP.ShaftGroutDiameter)
                If HelicalAnchors(MySP.Index).HasExternalPipe Then b1 = Math.Max(b1, HelicalAnchors(MySP.Index).ExternalPipe.Dp)
            Else
                b1 = 0
                For i = 1 To MySP.Li.Count
                    If NonHelicalSections(MySP.Li(i - 1).NonHelicalIndex).getD > b1 Then
                        b1 = NonHelicalSections(MySP.Li(i - 1).NonHelicalIndex).getD
                    End If
                Next
            End If

            Dim iStage As Integer
            ' b2 becomes the largest absolute intensity among all four components of every load.
            ' Each load uses the stage it will be drawn at (stage 0 when it is the same in all
            ' stages). The largest load then draws at full length bL. If every value is zero, b2
            ' is set to 1 so the division stays finite.
            For iL = 0 To Combinations.Count - 1
                If Combinations(iL).IsSameAllStages Then
                    iStage = 0
                Else
                    iStage = MyStage
                End If

                b2 = Math.Max(b2, Math.Max(Math.Max(Math.Max(Math.Abs(Combinations(iL).Qxf(iStage)), Math.Abs(Combinations(iL).Qxs(iStage))), Math.Abs(Combinations(iL).Qzf(iStage))), Math.Abs(Combinations(iL).Qzs(iStage))))


            Next
            'B2 =max load
            If b2 = 0 Then b2 = 1
            For iL = 0 To Combinations.Count - 1
                If Combinations(iL).IsSameAllStages Then
                    iStage = 0
                Else
                    iStage = MyStage
                End If

                ' A load marked the same in all stages is drawn at every stage from its stage-0
                ' values; any other load is drawn only when active at MyStage.
                If Combinations(iL).IsActive(iStage) Or Combinations(iL).IsSameAllStages Then

                    ' b5 is the rotation angle in degrees applied below. Example: MySP.Angle 90
                    ' gives b5 0, so cos is 1 and sin is 0; b6 maps straight to x and b7 straight
                    ' to y.
                    Dim b5 As Single = 90 - MySP.Angle
                    Dim b6 As Single
                    Dim b7 As Single
                    Dim pL1, ppL1, pL2, ppL2 As Point
                    Dim bo As Integer


                    'equivalent tension loads =force/ mazx load * max length. 
                    Dim bL As Single = Math.Max(b1, 60 / MyI.ConvDX / SCAX) * MyI.ConvDX / 2
                    'bl = max of max pipe length and 60 pizels
                    'also half the line thickness
                    penP.Color = Color.Red

                    ' pL1 is the tail of the start arrow. It is moved from the pile face
                    ' (-b1*ConvDX/2*iRevX) by bL*Qxs/b2 across and from depth Li by bL*Qzs/b2
                    ' along the pile, so the arrowhead at pL2 points in the direction of the load.
                    ' bL is the larger of b1 and 60 pixels in length units, times ConvDX/2.
                    ' Example: b2 10, bL 0.5, Qxs 5 moves the tail 0.25 across.
                    b6 = -b1 * MyI.ConvDX / 2 * iRevX - bL * Combinations(iL).Qxs(iStage) / b2
                    b7 = Combinations(iL).Li(iStage) - bL * Combinations(iL).Qzs(iStage) / b2
                    ' Rotation maps local (b6, b7) to screen as x = b6*cos - b7*sin and y = b7*cos
                    ' + b6*sin, each term multiplied by its scale. The graph origin offset and
                    ' Xo/Yo are then added.
                    pL1.X = Xo + (-MinX * iRevX * SCAX + b6 * SCAX * Math.Cos((b5) / 180 * Math.PI) - b7 * SCAX * Math.Sin(b5 / 180 * Math.PI))
                    pL1.Y = Yo + (-MinY * iRevY * SCAY + b7 * SCAY * Math.Cos((b5) / 180 * Math.PI) + b6 * SCAX * Math.Sin(b5 / 180 * Math.PI))

                    ' pL2 is the head of the start arrow: on the pile face at depth Li, with no
                    ' load offset.
                    b6 = -b1 * MyI.ConvDX / 2 * iRevX
                    b7 = Combinations(iL).Li(iStage)
                    pL2.X = Xo + (-MinX * iRevX * SCAX + b6 * SCAX * Math.Cos((b5) / 180 * Math.PI) - b7 * SCAX * Math.Sin(b5 / 180 * Math.PI))
                    pL2.Y = Yo + (-MinY * iRevY * SCAY + b7 * SCAY * Math.Cos((b5) / 180 * Math.PI) + b6 * SCAX * Math.Sin(b5 / 180 * Math.PI))



                    ' The same construction for the finish end: ppL1 is the tail at depth Lf
                    ' offset by Qxf and Qzf, and ppL2 is the head on the pile face.
                    b6 = -b1 * MyI.ConvDX / 2 * iRevX - bL * Combinations(iL).Qxf(iStage) / b2
                    b7 = Combinations(iL).Lf(iStage) - bL * Combinations(iL).Qzf(iStage) / b2
                    ppL1.X = Xo + (-MinX * iRevX * SCAX + b6 * SCAX * Math.Cos((b5) / 180 * Math.PI) - b7 * SCAX * Math.Sin(b5 / 180 * Math.PI))
                    ppL1.Y = Yo + (-MinY * iRevY * SCAY + b7 * SCAY * Math.Cos((b5) / 180 * Math.PI) + b6 * SCAX * Math.Sin(b5 / 180 * Math.PI))

                    b6 = -b1 * MyI.ConvDX / 2 * iRevX
                    b7 = Combinations(iL).Lf(iStage)
                    ppL2.X = Xo + (-MinX * iRevX * SCAX + b6 * SCAX * Math.Cos((b5) / 180 * Math.PI) - b7 * SCAX * Math.Sin(b5 / 180 * Math.PI))
                    ppL2.Y = Yo + (-MinY * iRevY * SCAY + b7 * SCAY * Math.Cos((b5) / 180 * Math.PI) + b6 * SCAX * Math.Sin(b5 / 180 * Math.PI))

                    Dim mm As DataSeriesSettings
                    mm.MarkSize = 2

                    penP.Width = 2
                    penP.Color = Color.Red
                    penP.DashStyle = Drawing2D.DashStyle.Solid

                    mm.ForeColor = Color.Red
                    mm.BackColor = Color.White
                    mm.UseBackColor = True
                    mm.MarkSize = 2
                    mm.MarkStyle = 2
                    'get alpha transparency
                    If ShowTransparentB Then
                        ' Only the alpha channel is replaced by TranLevel; the red, green and blue
                        ' of the pen and brush stay as set.
                        penP.Color = Color.FromArgb(TranLevel, penP.Color.R, penP.Color.G, penP.Color.B)
                        brushP.Color = Color.FromArgb(TranLevel, brushP.Color.R, brushP.Color.G, brushP.Color.B)
                    End If


                    ' The corner order matters: drawTrapLoad joins pL1-pL2 and ppL1-ppL2 as arrows
                    ' and fills pL1, pL2, ppL2, ppL1 as one outline.
                    drawTrapLoad(g, pL1, pL2, ppL1, ppL2, penP, MyFont)

                    Dim W, h As Double
                    Dim TXT As String
                    ' Each end is labelled with the magnitude of its intensity vector, rounded to
                    ' three decimals and followed by the force unit. Example: Qxs 3 and Qzs 4
                    ' label "5" plus UnitF. The text box sits 1.3 widths left of the tail and is
                    ' centred on it vertically.
                    TXT = Math.Round(Math.Sqrt(Combinations(iL).Qxs(iStage) ^ 2 + Combinations(iL).Qzs(iStage) ^ 2), 3) & MyI.UnitF

                    W = g.MeasureString(TXT, MyFont).Width
                    h = g.MeasureString(TXT, MyFont).Height
                    Dim brush1 As New System.Drawing.SolidBrush(Color.Red)

                    g.DrawString(TXT, MyFont, brush1, New RectangleF(CSng(pL1.X - 1.3 * W), CSng(pL1.Y - h / 2), CSng(W), CSng(h)))

                    TXT = Math.Round(Math.Sqrt(Combinations(iL).Qxf(iStage) ^ 2 + Combinations(iL).Qzf(iStage) ^ 2), 3) & MyI.UnitF

                    W = g.MeasureString(TXT, MyFont).Width
                    h = g.MeasureString(TXT, MyFont).Height

                    g.DrawString(TXT, MyFont, brush1, New RectangleF(CSng(ppL1.X - 1.3 * W), CSng(ppL1.Y - h / 2), CSng(W), CSng(h)))
                    ' The label brush is created anew for each load and disposed here; the pen and
                    ' brush made before the loop are disposed after it.
                    brush1.Dispose()

                End If

            Next

            penP.Dispose()
            brushP.Dispose()
        End Sub
        ''' <summary>
        ''' Fills the quadrilateral p1, p2, p4, p3 with a half-transparent yellow (alpha 128). Then
        ''' it draws p1→p2 and p3→p4 with a 2-pixel red pen ending in a triangular cap, and joins
        ''' p2-p4 and p1-p3 with the caller's pen. The fill order goes round the outline without
        ''' crossing itself. Every GDI object created here is disposed before returning; MyPen
        ''' belongs to the caller.
        ''' </summary>
        Sub drawTrapLoad(ByRef g As Graphics, ByRef p1 As Point, ByRef p2 As Point, ByRef p3 As Point, ByRef p4 As Point, ByVal MyPen As Pen, ByRef MyFont As Font)
            Dim myPenLeader As New Pen(System.Drawing.Color.Red, 2)
            Dim myPath As New Drawing2D.GraphicsPath()
            ' The cap path is a triangle whose apex sits at the line end (0,0) and whose base runs
            ' across at y = -2. It is scaled with the leader pen, so the arrowhead points at p2
            ' and p4.
            myPath.AddLine(0, 0, 2, -2)
            myPath.AddLine(0, 0, -2, -2)
            myPath.AddLine(-2, -2, 2, -2)
            Dim myCap As New Drawing2D.CustomLineCap(myPath, Nothing)
            myPenLeader.CustomEndCap = myCap
            Dim b1 As New SolidBrush(Color.FromArgb(128, 200, 200, 0))
            Dim p(3) As Point
            p(0) = p1 : p(1) = p2 : p(2) = p4 : p(3) = p3
            g.FillPolygon(b1, p)
            g.DrawLine(myPenLeader, p1, p2)
            g.DrawLine(MyPen, p2, p4)
            g.DrawLine(myPenLeader, p3, p4)
            g.DrawLine(MyPen, p1, p3)
            b1.Dispose()
            myCap.Dispose()
            myPath.Dispose()
            myPenLeader.Dispose()

        End Sub
        ''' <summary>
        ''' Writes a LoadGroup element with the given ID and LoadNumber set to the index of the last
        ''' load, -1 when myLoads is Nothing or empty. Each load follows inside MyTrapLoads, using
        ''' its list index as its ID. Combinations is not written; ReadFromXML rebuilds it.
        ''' </summary>
        Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
            x.WriteStartElement("LoadGroup")
            x.WriteAttributeString("ID", ID)

            Dim iL As Integer
            Dim nL As Integer = -1

            If myLoads Is Nothing Then
            Else
                nL = myLoads.Count - 1

            End If
            x.WriteElementString("LoadNumber", nL)
            ' With no loads the MyTrapLoads wrapper is left out, and reading such a group leaves
            ' myLoads empty.
            If nL >= 0 Then
                x.WriteStartElement("MyTrapLoads")
                Dim B As BasicLoadTrap
                For iL = 0 To nL
                    B = myLoads(iL)

                    ' IDs go out as 0, 1, 2… in list order. ReadFromXML relies on this when it
                    ' reads each element into myLoads(ID) right after adding it.
                    B.WriteToXML(x, iL)
                Next
                x.WriteEndElement()
            End If


            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Empties myLoads and appends one BasicLoadTrap for each BasicLoad child of MyTrapLoads,
        ''' filling each from its element. Combinations is then refilled with unfactored copies, so
        ''' design values exist only after CalculateAllLoadsAllStages runs again.
        ''' </summary>
        Sub ReadFromXML(ByRef xl As XmlNode)
            myLoads.Clear()
            Dim ID, nL As Integer
            For Each xmNode As XmlNode In xl.ChildNodes
                Select Case xmNode.LocalName
                    Case "LoadNumber"
                        nL = CInt(xmNode.InnerText)

                    Case "MyTrapLoads"

                        For Each xmNode1 As XmlNode In xmNode.ChildNodes
                            Select Case xmNode1.LocalName
                                Case "BasicLoad"
                                    ID = CInt(xmNode1.Attributes("ID").InnerText)
                                    ' The new load is appended before it is read by ID, so the ID
                                    ' must equal its position. For example, the first element must
                                    ' carry ID 0.
                                    myLoads.Add(New BasicLoadTrap)

                                    myLoads(ID).ReadFromXML(xmNode1)


                            End Select
                        Next
                End Select

            Next

            Combinations.Clear()

            ' copyme needs the stage arrays allocated, which each load's Stages element does while
            ' it is read.
            For ID = 0 To myLoads.Count - 1

                Combinations.Add(myLoads(ID).copyme)
            Next

        End Sub
        ''' <summary>
        ''' Adds one stage at the end of every load in both lists; each load copies its previous
        ''' last stage into the new one. Both lists grow together, so the per-stage arrays of
        ''' myLoads and Combinations keep equal length.
        ''' </summary>
        Public Sub AddStage()
            On Error Resume Next
            If myLoads Is Nothing Then
            Else
                Dim iL As Integer
                For iL = 0 To myLoads.Count - 1
                    myLoads(iL).AddStage()
                Next
                For iL = 0 To Combinations.Count - 1
                    Combinations(iL).AddStage()
                Next
            End If


        End Sub

        ''' <summary>
        ''' Removes stage iST from every load in both lists, keeping their stage counts equal. On
        ''' Error Resume Next lets the loop continue when a load cannot remove that stage.
        ''' </summary>
        Sub DeleteStage(ByRef iST As Integer)
            On Error Resume Next

            Dim iL As Integer
            If myLoads Is Nothing Then
            Else

                For iL = 0 To myLoads.Count - 1
                    myLoads(iL).DeleteStage(iST)
                Next
            End If

            If Combinations Is Nothing Then
            Else

                For iL = 0 To Combinations.Count - 1
                    Combinations(iL).DeleteStage(iST)
                Next
            End If


        End Sub
        ''' <summary>
        ''' Inserts a stage after iST in every load of both lists; the new stage repeats the values
        ''' of stage iST.
        ''' </summary>
        Sub InsertStage(ByRef iST As Integer)
            On Error Resume Next
            If myLoads Is Nothing Then
            Else
                Dim iL As Integer
                For iL = 0 To myLoads.Count - 1
                    myLoads(iL).InsertStage(iST)
                Next

                For iL = 0 To Combinations.Count - 1
                    Combinations(iL).InsertStage(iST)
                Next

            End If


        End Sub
        ''' <summary>
        ''' Copies stage i1 into stage i2, active flag included, for every load in both lists.
        ''' </summary>
        Sub CopyStage(ByRef i1 As Integer, ByRef i2 As Integer)
            On Error Resume Next
            If myLoads Is Nothing Then
                ' do nothing 
            Else
                Dim iL As Integer
                For iL = 0 To myLoads.Count - 1
                    myLoads(iL).CopyStage(i1, i2, True)

                Next

                For iL = 0 To Combinations.Count - 1
                    Combinations(iL).CopyStage(i1, i2, True)
                Next
            End If


        End Sub
        ''' <summary>
        ''' Converts both lists, so the drawn Combinations match the new units without recalculating
        ''' factors. DoRound is passed on to each load.
        ''' </summary>
        Sub ModifyUnits(ByRef U As ModMain.UnitConversion, DoRound As Boolean)
            On Error Resume Next

            Dim iL As Integer
            For iL = 0 To myLoads.Count - 1
                myLoads(iL).ModifyUnits(U, DoRound)

            Next

            For iL = 0 To Combinations.Count - 1
                Combinations(iL).ModifyUnits(U, DoRound)
            Next

        End Sub

    End Class
    ''' <summary>
    ''' A distributed load along the pile from depth Li to depth Lf. Qxs/Qzs are the lateral and
    ''' axial intensities at Li, and Qxf/Qzf the intensities at Lf. Every per-stage array is indexed
    ''' by stage and must keep the same length; ResetStages, DeleteStage and AddStage resize all
    ''' seven together.
    ''' </summary>
    Class BasicLoadTrap
        Public name As String
        ''' <summary>
        ''' Index into the load-type list of ResetLoadTypeDescriptions; CalculateStageLoad passes it
        ''' to SetSoilCaseLoadFactors to pick the factors.
        ''' </summary>
        Public Type As Integer
        Public Qxs() As Double
        Public Qxf() As Double
        Public Qzs() As Double
        Public Qzf() As Double
        Public Li() As Double
        Public Lf() As Double
        Public IsActive() As Boolean
        Public IsPermanent As Boolean
        Public LoadIsULT As Boolean
        ''' <summary>
        ''' When True, Draw and GenerateTable show the stage-0 values at every stage and treat the
        ''' load as active there.
        ''' </summary>
        Public IsSameAllStages As Boolean = True
        Public DetectPath As DetectionPath
        ''' <summary>
        ''' Sizes every per-stage array to Nstages entries, indexes 0 to Nstages-1. The
        ''' parameterless constructor leaves them Nothing until ReadFromXML or WriteToXML allocates
        ''' them.
        ''' </summary>
        Sub New(ByVal Nstages)
            ReDim Qxs(Nstages - 1)
            ReDim Qxf(Nstages - 1)
            ReDim Qzs(Nstages - 1)
            ReDim Qzf(Nstages - 1)
            ReDim Li(Nstages - 1)
            ReDim Lf(Nstages - 1)
            ReDim IsActive(Nstages - 1)
        End Sub
        Sub New()

        End Sub

        ''' <summary>
        ''' Returns a new load with the same number of stages, copying each stage value one element
        ''' at a time so the copy owns separate arrays. The stage count comes from Qxs, so every
        ''' other per-stage array must be at least that long.
        ''' </summary>
        Public Function copyme()
            Dim b As New BasicLoadTrap(Qxs.GetUpperBound(0) + 1)
            b.name = name
            b.Type = Type
            Dim iStg As Integer
            For iStg = 0 To Qxs.GetUpperBound(0)
                b.Qxs(iStg) = Qxs(iStg)
                b.Qxf(iStg) = Qxf(iStg)
                b.Qzs(iStg) = Qzs(iStg)
                b.Qzf(iStg) = Qzf(iStg)
                b.Lf(iStg) = Lf(iStg)
                b.Li(iStg) = Li(iStg)
                b.IsActive(iStg) = IsActive(iStg)
            Next

            b.IsPermanent = IsPermanent
            b.LoadIsULT = LoadIsULT
            b.IsSameAllStages = IsSameAllStages

            Return b

        End Function

        ''' <summary>
        ''' Stages is written as the upper bound, not the count: three stages write "2". ReadFromXML
        ''' ReDims to that bound, so the count survives a round trip. Each stage then goes out as a
        ''' StageConditions element with its index as ID.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("BasicLoad")
            w.WriteAttributeString("ID", ID)


            w.WriteElementString("Name", name)

            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("Type", Type)
            w.WriteElementString("LoadIsULT", LoadIsULT)
            w.WriteElementString("IsSameAllStages", IsSameAllStages)

            Dim iC As Integer
            Dim numS As Integer = -1

            ' A load whose arrays were never allocated gets one default stage here, so the file
            ' always holds at least one StageConditions element. The object itself is resized by
            ' this step.
            If IsActive Is Nothing Then
                ReDim Preserve IsActive(0)
                ReDim Preserve Qxs(0)
                ReDim Preserve Qxf(0)
                ReDim Preserve Qzs(0)
                ReDim Preserve Qzf(0)
                ReDim Preserve Li(0)
                ReDim Preserve Lf(0)
                numS = 0
            Else
                numS = IsActive.GetUpperBound(0)
            End If
            w.WriteElementString("Stages", numS)

            For iC = 0 To numS
                w.WriteStartElement("StageConditions")
                w.WriteAttributeString("ID", iC)
                w.WriteElementString("IsActive", IsActive(iC))
                w.WriteElementString("Qxs", Qxs(iC))
                w.WriteElementString("Qxf", Qxf(iC))
                w.WriteElementString("Qzs", Qzs(iC))
                w.WriteElementString("Qzf", Qzf(iC))
                w.WriteElementString("Li", Li(iC))
                w.WriteElementString("Lf", Lf(iC))
                w.WriteEndElement()
            Next

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills fields from child elements by name. Stages must come before the StageConditions
        ''' elements, because ReDim without Preserve reallocates every per-stage array with zero and
        ''' False values. WriteToXML emits them in that order.
        ''' </summary>
        Sub ReadFromXML(ByRef XL As XmlNode)
            For Each xmNode As XmlNode In XL.ChildNodes
                Dim iC As Integer
                Dim nS As Integer
                Dim ID As Integer
                Select Case xmNode.LocalName
                    Case "Name"
                        name = xmNode.InnerText

                    Case "IsPermanent"
                        IsPermanent = xmNode.InnerText

                    Case "Type"
                        Type = xmNode.InnerText
                    Case "LoadIsULT"
                        LoadIsULT = xmNode.InnerText
                    Case "IsSameAllStages"
                        IsSameAllStages = xmNode.InnerText

                    Case "Stages"
                        nS = xmNode.InnerText
                        ' A negative stage bound is raised to 0, which leaves one stage.
                        nS = Math.Max(nS, 0)
                        ReDim IsActive(nS)
                        ReDim Qxs(nS)
                        ReDim Qxf(nS)
                        ReDim Qzs(nS)
                        ReDim Qzf(nS)
                        ReDim Li(nS)
                        ReDim Lf(nS)

                    Case "StageConditions"
                        ' The ID attribute picks the stage index that the child values below are
                        ' stored into.
                        ID = xmNode.Attributes("ID").InnerText


                        For Each xmNode1 As XmlNode In xmNode.ChildNodes
                            Select Case xmNode1.LocalName
                                Case "IsActive"
                                    IsActive(ID) = xmNode1.InnerText
                                Case "Qxs"
                                    Qxs(ID) = xmNode1.InnerText
                                Case "Qxf"
                                    Qxf(ID) = xmNode1.InnerText
                                Case "Qzs"
                                    Qzs(ID) = xmNode1.InnerText
                                Case "Qzf"
                                    Qzf(ID) = xmNode1.InnerText
                                Case "Li"
                                    Li(ID) = xmNode1.InnerText
                                Case "Lf"
                                    Lf(ID) = xmNode1.InnerText
                            End Select
                        Next

                End Select
            Next

        End Sub
        ''' <summary>
        ''' Resultant lateral force of the trapezoid: length times mean intensity. Example: Li 2, Lf
        ''' 6, Qxs 10, Qxf 20 gives 4 × 15 = 60. The sign follows both the intensities and Lf - Li.
        ''' </summary>
        Function ForceHor(ByVal nstage)
            Return (Lf(nstage) - Li(nstage)) * (Qxf(nstage) + Qxs(nstage)) / 2

        End Function
        ''' <summary>
        ''' Resultant axial force, computed the same way from Qzs and Qzf.
        ''' </summary>
        Function ForceVer(ByVal nstage)
            Return (Lf(nstage) - Li(nstage)) * (Qzf(nstage) + Qzs(nstage)) / 2

        End Function
        ''' <summary>
        ''' Both factors start at 1.0 and are then set by SetSoilCaseLoadFactors from Type and the
        ''' soil case. With POS_DIR above zero, a force of zero or more takes maxC and a negative
        ''' force minC; with POS_DIR zero or below, the choice reverses. Example: MyF -1, POS_DIR 1
        ''' returns -minC. Unlike BasicLoad.CalculateStageLoad, the result here does not depend on
        ''' IsActive.
        ''' </summary>
        Function CalculateStageLoad(ByRef MyF As Double, ByRef S As SoilCodeCase, ByRef POS_DIR As Integer) As Double
            Dim maxC, minC As Double
            maxC = 1.0
            minC = 1.0

            SetSoilCaseLoadFactors(Type, S, maxC, minC, False, False)
            Dim myC As Double = 1
            If POS_DIR > 0 Then
                If MyF >= 0 Then
                    myC = maxC
                Else
                    myC = minC
                End If
            Else
                If MyF >= 0 Then
                    myC = minC
                Else
                    myC = maxC
                End If
            End If
            Return MyF * myC
        End Function
        ''' <summary>
        ''' Draws one leader and a circle mark at the pixel of the world origin. The leader has the
        ''' fixed value 100, length 100 × SCL, and uses the angle variable at its default of zero.
        ''' The pen is solid red, width 2, when the load is active at MyStage or the same in all
        ''' stages, otherwise dashed gray, width 1.
        ''' </summary>
        Sub DrawtrapLoad(ByRef g As Graphics, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                       ByRef MyG As GraphSetting, MyI As ProjectInformation,
            ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font)
            Dim iL As Integer
            Dim loadTypeIndex As Integer

            Dim SCL As Double = SCLLOAD

            Dim ARRH As Integer = 8

            Dim penP As Pen = New Pen(Color.DimGray)
            Dim brushP As New System.Drawing.SolidBrush(Color.Red)
            Dim SCAX As Double = MyG.ScaleX
            Dim SCAY As Double = MyG.ScaleY
            Dim iRevX As Integer
            Dim iRevY As Integer
            Dim MinX As Double
            Dim MinY As Double
            Dim ANGPILE As Single = 0

            Dim CUS As Boolean = False

            If MyG.ReverseX = False Then
                iRevX = 1
                MinX = MyG.Xmin
            Else
                iRevX = -1
                MinX = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                iRevY = 1
                MinY = MyG.Ymin
            Else
                iRevY = -1
                MinY = MyG.Ymax
            End If
            penP.Width = 1
            Dim x1, y1 As Integer
            ' Maps world (0, 0) to pixels. Example: MinX -5, SCAX 10, axis not reversed gives x1 =
            ' Xo + 50.
            x1 = Xo + (-MinX * iRevX * SCAX)
            y1 = Yo + (-MinY * iRevY * SCAY)

            penP.Color = Color.Red


            Dim valDimPro As Double
            Dim sAngProp As Double

            Dim mm As DataSeriesSettings
            mm.MarkSize = 3


            If IsActive(MyStage) Or IsSameAllStages Then
                penP.Width = 2
                penP.Color = Color.Red
                penP.DashStyle = Drawing2D.DashStyle.Solid

                mm.ForeColor = Color.Red
                mm.BackColor = Color.White
                mm.UseBackColor = True
                mm.MarkSize = 4
                mm.MarkStyle = MODgraphs.MyMarkStyle.Circle
            Else
                penP.Width = 1
                penP.Color = Color.DimGray
                penP.DashStyle = Drawing2D.DashStyle.Dash

                mm.ForeColor = Color.DimGray
                mm.BackColor = Color.White
                mm.UseBackColor = False
                mm.MarkSize = 4
                mm.MarkStyle = MODgraphs.MyMarkStyle.Circle
            End If
            'get alpha transparency
            If ShowTransparentB Then
                penP.Color = Color.FromArgb(TranLevel, penP.Color.R, penP.Color.G, penP.Color.B)
                brushP.Color = Color.FromArgb(TranLevel, brushP.Color.R, brushP.Color.G, brushP.Color.B)
            End If

            Dim VAL As Double = 100


            DrawLeader(g, x1, y1, VAL * SCL, sAngProp,
                       ARRH, 0, VAL, penP, MyFont)

            DrawMark(g, x1, y1, mm)


        End Sub
        ''' <summary>
        ''' Resizes every per-stage array to upper bound nST with Preserve. Existing stages up to
        ''' that bound keep their values, new ones start at zero or False, and stages beyond it are
        ''' dropped. Example: bound 2 and nST 4 add two zeroed stages.
        ''' </summary>
        Sub ResetStages(ByRef nST As Integer)
            ReDim Preserve Qxs(nST)
            ReDim Preserve Qxf(nST)
            ReDim Preserve Qzs(nST)
            ReDim Preserve Qzf(nST)
            ReDim Preserve Li(nST)
            ReDim Preserve Lf(nST)
            ReDim Preserve IsActive(nST)

        End Sub

        ''' <summary>
        ''' Removes stage iST from all seven arrays with the same index, so they stay aligned. An
        ''' upper bound below zero means there is nothing to remove.
        ''' </summary>
        Public Sub DeleteStage(ByRef iST As Integer)
            On Error Resume Next

            Dim uB As Integer = IsActive.GetUpperBound(0)

            If uB < 0 Then

            Else

                Array_RemoveItem(Qxs, iST)
                Array_RemoveItem(Qxf, iST)
                Array_RemoveItem(Qzs, iST)
                Array_RemoveItem(Qzf, iST)
                Array_RemoveItem(Li, iST)
                Array_RemoveItem(Lf, iST)
                Array_RemoveItem(IsActive, iST)
            End If
        End Sub
        ''' <summary>
        ''' The new upper bound equals the old count. Example: bound 2 gives s = 3; ResetStages(3)
        ''' adds a slot, and CopyStage(2, 3) fills it from the previous last stage, active flag
        ''' included. IsActive must already be allocated.
        ''' </summary>
        Public Sub AddStage()
            Dim s As Integer = IsActive.GetUpperBound(0) + 1
            ResetStages(s)
            CopyStage(s - 1, s, True)
        End Sub
        ''' <summary>
        ''' Copies intensities and depths from stage i1 to stage i2. With optCopyActive False, i2
        ''' keeps its own active flag. An index outside the arrays makes that assignment fail, and
        ''' On Error Resume Next moves on to the next one.
        ''' </summary>
        Sub CopyStage(ByRef i1 As Integer, ByRef i2 As Integer, ByVal optCopyActive As Boolean)
            On Error Resume Next
            Qxs(i2) = Qxs(i1)
            Qxf(i2) = Qxf(i1)
            Qzs(i2) = Qzs(i1)
            Qzf(i2) = Qzf(i1)
            Li(i2) = Li(i1)
            Lf(i2) = Lf(i1)
            If optCopyActive Then
                IsActive(i2) = IsActive(i1)
            End If


        End Sub
        ''' <summary>
        ''' AddStage duplicates the last stage; the loop then shifts stages from i1+1 upward one
        ''' place, working from the top down so nothing is overwritten before it moves. Example:
        ''' stages A, B, C with i1 1 become A, B, C, C, then I = 3 copies C and I = 2 copies B,
        ''' giving A, B, B, C. The new stage i1+1 repeats stage i1.
        ''' </summary>
        Sub InsertStage(ByRef i1 As Integer)
            AddStage()
            Dim n As Integer = IsActive.GetUpperBound(0)
            For I = n To i1 + 1 Step -1
                CopyStage(I - 1, I, True)
            Next

        End Sub
        ''' <summary>
        ''' Example of the scaling: with U.F 2 and U.L 0.5, every intensity is multiplied by 4 and
        ''' every depth by 0.5. Rounding uses U.rF decimals for intensities and U.rL decimals for
        ''' depths.
        ''' </summary>
        Sub ModifyUnits(ByRef U As ModMain.UnitConversion, DoRound As Boolean)
            On Error Resume Next
            Dim iL As Integer

            ' Intensities are scaled by U.F / U.L and depths by U.L. Rounding happens only after
            ' every stage has been converted.
            For iL = 0 To Qxf.GetUpperBound(0)
                Qxf(iL) *= (U.F / U.L)
                Qxs(iL) *= (U.F / U.L)
                Qzs(iL) *= (U.F / U.L)
                Qzf(iL) *= (U.F / U.L)
                Li(iL) *= (U.L)
                Lf(iL) *= (U.L)

            Next
            If DoRound Then
                For iL = 0 To Qxf.GetUpperBound(0)
                    Qxf(iL) = Math.Round(Qxf(iL), U.rF)
                    Qxs(iL) = Math.Round(Qxs(iL), U.rF)
                    Qzf(iL) = Math.Round(Qzf(iL), U.rF)
                    Qzs(iL) = Math.Round(Qzs(iL), U.rF)
                    Li(iL) = Math.Round(Li(iL), U.rL)
                    Lf(iL) = Math.Round(Lf(iL), U.rL)

                Next
            End If

        End Sub

        ''' <summary>
        ''' Fills a table with rows 0 to 7: stage number, active flag, Li, Lf, Qxs, Qxf, Qzs, Qzf.
        ''' Columns 0 and 1 hold the heading text, and column iStg + 2 holds stage iStg. A load that
        ''' is the same in all stages shows "Yes" and its stage-0 values in every column. An
        ''' inactive load shows "No" and "N/A". Every number is rounded to MyI.RoundF decimals.
        ''' </summary>
        Sub GenerateTable(ByRef s(,) As String, ByRef MyI As ProjectInformation)

            Dim nStages As Integer = IsActive.GetUpperBound(0)

            ' nStages is the upper bound, so three stages give bound 2 and s(7, 4), with stage
            ' columns 2, 3 and 4.
            ReDim s(7, nStages + 2)
            s(0, 0) = "Stage"
            s(0, 1) = "Number"
            s(1, 0) = "Load is"
            s(1, 1) = "Active"
            s(2, 0) = "depth Li"
            s(2, 1) = "(along pile)" & "(" & MyI.UnitL & ")"

            s(3, 0) = "depth Lf"
            s(3, 1) = "(along pile)" & "(" & MyI.UnitL & ")"
            s(4, 0) = "lateral Qxs"
            s(4, 1) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"

            s(5, 0) = "lateral Qxf"
            s(5, 1) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"

            s(6, 0) = "axial force Qzs"
            s(6, 1) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"
            s(7, 0) = "axial force Qzf"
            s(7, 1) = "(" & MyI.UnitF & "/" & MyI.UnitL & ")"

            Dim iStg, iC As Integer
            For iStg = 0 To nStages
                iC = iStg + 2
                s(0, iC) = iStg
                If IsActive(iStg) Or IsSameAllStages Then
                    If IsSameAllStages Then
                        s(1, iC) = "Yes"
                        s(2, iC) = Math.Round(Li(0), MyI.RoundF)
                        s(3, iC) = Math.Round(Lf(0), MyI.RoundF)
                        s(4, iC) = Math.Round(Qxs(0), MyI.RoundF)
                        s(5, iC) = Math.Round(Qxf(0), MyI.RoundF)
                        s(6, iC) = Math.Round(Qzs(0), MyI.RoundF)
                        s(7, iC) = Math.Round(Qzf(0), MyI.RoundF)

                    Else
                        s(1, iC) = "Yes"
                        s(2, iC) = Math.Round(Li(iStg), MyI.RoundF)
                        s(3, iC) = Math.Round(Lf(iStg), MyI.RoundF)
                        s(4, iC) = Math.Round(Qxs(iStg), MyI.RoundF)
                        s(5, iC) = Math.Round(Qxf(iStg), MyI.RoundF)
                        s(6, iC) = Math.Round(Qzs(iStg), MyI.RoundF)
                        s(7, iC) = Math.Round(Qzf(iStg), MyI.RoundF)

                    End If

                Else
                    s(1, iC) = "No"
                    s(2, iC) = "N/A"
                    s(3, iC) = "N/A"
                    s(4, iC) = "N/A"
                    s(5, iC) = "N/A"
                    s(6, iC) = "N/A"
                    s(7, iC) = "N/A"

                End If


            Next

        End Sub
    End Class

    ' this is the older version of basicload. It is apriori a point load. 
    Class BasicLoad
        Public Name As String
        ''' <summary>
        ''' One StagePointLoad per stage. The accessor functions clamp a stage index to the last
        ''' entry, so stages beyond the list read the last values.
        ''' </summary>
        Public VAL As List(Of StagePointLoad) = New List(Of StagePointLoad)
        ''' <summary>
        ''' x and z are the plot position used by DrawLoad, x across and z down the graph. y is
        ''' scaled with them in ModifyUnits.
        ''' </summary>
        Public x As Double
        Public z As Double
        Public y As Double
        Public Li As Double 'not used in the current point load
        Public IsPermanent As Boolean
        Public Type As Integer
        Public LoadIsULT As Boolean
        Public IsSameAllStages As Boolean = True
        Public isDynamicExcitation As Boolean = False ' indicate if the load is a recorded time series of values. If dynamic, the value will be the maximum excitation
        Public excitationMultiplierId As Integer = 0 ' indicates if the load is subject to a time modifier of every exitation step. 
        Public ExternalLoadConnectionTag As String = "" ' empty, or any karacterer
        ''' <summary>
        ''' Writes the scalar fields as elements, then Stages as the upper bound of VAL, then the
        ''' stage values through StagePointLoad.WriteXMLlist under the ID "List". ReadFromXML reads
        ''' that list back as a StagePointLoadList element.
        ''' </summary>
        Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BasicLoad")
            w.WriteAttributeString("ID", ID)


            w.WriteElementString("Name", Name)
            w.WriteElementString("x", x)
            w.WriteElementString("y", y)
            w.WriteElementString("z", z)

            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("Type", Type)
            w.WriteElementString("LoadIsULT", LoadIsULT)
            w.WriteElementString("IsSameAllStages", IsSameAllStages)
            w.WriteElementString("isDynamicExcitation", isDynamicExcitation)
            w.WriteElementString("excitationMultiplierId", excitationMultiplierId)
            w.WriteElementString("ExternalLoadConnectionTag", ExternalLoadConnectionTag)



            Dim numS As Integer = -1
            ' add to keep compatibility with earlier versions
            If VAL Is Nothing Then VAL = New List(Of StagePointLoad)
            ' A load with no stages gets one default, inactive StagePointLoad, so the Stages value
            ' written is never negative and the list is never empty.
            If VAL.Count = 0 Then VAL.Add(New StagePointLoad)
            numS = VAL.Count - 1
            'write the numebr of stages
            w.WriteElementString("Stages", numS)

            StagePointLoad.WriteXMLlist(w, VAL, "List")

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads fields by element name. Stages replaces VAL with bound + 1 default entries.
        ''' StageConditions elements then fill those entries by their ID. A StagePointLoadList
        ''' element replaces VAL outright, so when it follows Stages, as WriteToXML orders them, its
        ''' entries win.
        ''' </summary>
        Sub ReadFromXML(ByRef XL As XmlNode)
            For Each xmNode As XmlNode In XL.ChildNodes
                'for all of the phases
                Dim iC As Integer
                Dim nS As Integer
                Select Case xmNode.LocalName
                    Case "Name"
                        Name = xmNode.InnerText
                    Case "x"
                        x = xmNode.InnerText
                    Case "y"
                        y = xmNode.InnerText
                    Case "z"
                        z = xmNode.InnerText
                    Case "IsPermanent"
                        IsPermanent = xmNode.InnerText

                    Case "Type"
                        Type = xmNode.InnerText
                    Case "LoadIsULT"
                        LoadIsULT = xmNode.InnerText
                    Case "IsSameAllStages"
                        IsSameAllStages = xmNode.InnerText
                    Case "isDynamicExcitation"
                        isDynamicExcitation = xmNode.InnerText
                    Case "excitationMultiplierId"
                        excitationMultiplierId = xmNode.InnerText
                    Case "ExternalLoadConnectionTag"
                        ExternalLoadConnectionTag = xmNode.InnerText
                    Case "Stages"
                        nS = xmNode.InnerText
                        nS = Math.Max(nS, 0)
                        ' redim the values to fit the number of stages
                        VAL = New List(Of StagePointLoad)
                        For i = 0 To nS
                            VAL.Add(New StagePointLoad)
                        Next
                    Case "StageConditions"
                        'get the values for each stage.....
                        Dim ID As Integer = xmNode.Attributes("ID").InnerText
                        For Each xm1 As XmlNode In xmNode.ChildNodes
                            Select Case xm1.LocalName
                                Case "IsActive"
                                    ' In StageConditions elements the FY tag is read into FZ,
                                    ' FPLANY into FY, MX into Mxx and MY into Myy; Mzz is not read
                                    ' from this layout.
                                    VAL(ID).IsActive = CBool(xm1.InnerText)
                                Case "FX"
                                    VAL(ID).FX = CDbl(xm1.InnerText)
                                Case "FY"
                                    VAL(ID).FZ = CDbl(xm1.InnerText)
                                Case "FPLANY"
                                    VAL(ID).FY = CDbl(xm1.InnerText)
                                Case "MX"
                                    VAL(ID).Mxx = CDbl(xm1.InnerText)
                                Case "MY"
                                    VAL(ID).Myy = CDbl(xm1.InnerText)

                            End Select
                        Next

                    Case "StagePointLoadList"
                        ' ReadXMLlist assigns a new list through its ByRef argument, so VAL is
                        ' replaced by the entries read, in document order.
                        StagePointLoad.ReadXMLlist(xmNode.ChildNodes, VAL)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Marks types 0 and 3 to 11 as permanent; types 1, 2 and 12 to 26 stay non-permanent, and
        ''' so does any Type outside 0 to 26, because of the reset to False first.
        ''' </summary>
        Sub SetIsPermanent()
            IsPermanent = False
            Select Case Type
                Case 0
                    IsPermanent = True
                Case 1
                Case 2
                Case 3
                    IsPermanent = True
                Case 4
                    IsPermanent = True
                Case 5
                    IsPermanent = True
                Case 6
                    IsPermanent = True
                Case 7
                    IsPermanent = True
                Case 8
                    IsPermanent = True
                Case 9
                    IsPermanent = True
                Case 10
                    IsPermanent = True
                Case 11
                    IsPermanent = True
                Case 12
                Case 13
                Case 14
                Case 15
                Case 16
                Case 17
                Case 18
                Case 19
                Case 20
                Case 21
                Case 22
                Case 23
                Case 24
                Case 25
                Case 26
            End Select

        End Sub
        ''' <summary>
        ''' nST is the wanted upper bound. Entries are removed from the end, highest index first, so
        ''' lower indices stay valid, or default entries are appended. Example: five entries (bound
        ''' 4) and nST 2 remove indices 4 and 3.
        ''' </summary>
        Sub ResetStages(ByRef nST As Integer)
            Dim nin As Integer = VAL.Count - 1
            If nST = nin Then
                Exit Sub
            ElseIf nST < nin Then
                For I = nin To nST + 1 Step -1
                    VAL.RemoveAt(I)

                Next

            Else
                For I = nin + 1 To nST
                    VAL.Add(New StagePointLoad)
                Next
            End If

        End Sub
        ''' <summary>
        ''' Removes the entry at iST. An index outside the list leaves VAL unchanged, since the
        ''' failing RemoveAt is skipped by On Error Resume Next.
        ''' </summary>
        Public Sub DeleteStage(ByRef iST As Integer)
            On Error Resume Next
            Dim uB As Integer = VAL.Count - 1
            If uB < 0 Then
            Else
                'delete that element
                VAL.RemoveAt(iST)


            End If

        End Sub
        ''' <summary>
        ''' An empty list gets one new active entry. Otherwise the last entry is cloned, active flag
        ''' included, so a new stage starts with the previous stage's values.
        ''' </summary>
        Public Sub AddStage()
            '=================================
            Dim S = New StagePointLoad()
            'get the indicxes of the elements
            Dim Iel As Integer = VAL.Count - 1
            ' if none exists add last point lost
            If Iel < 0 Then
                S.IsActive = True ' the first point load is always active
                VAL.Add(S)
            Else
                S = VAL(Iel).Clone
                VAL.Add(S)
            End If

            '===================================

        End Sub
        ''' <summary>
        ''' Assigns a new clone to the caller's variable through ByRef; the object that B2 referred
        ''' to before is left as it was.
        ''' </summary>
        Sub CopyTo(ByRef B2 As BasicLoad)

            B2 = Clone()


        End Sub
        ''' <summary>
        ''' Copies the scalar fields and clones each StagePointLoad, so the copy's stage list and
        ''' entries are separate objects.
        ''' </summary>
        Public Function Clone() As BasicLoad
            On Error Resume Next
            Dim b As New BasicLoad
            b.Name = Name
            b.x = x
            b.y = y
            b.z = z
            'copy the dynamic option
            b.isDynamicExcitation = isDynamicExcitation
            b.excitationMultiplierId = excitationMultiplierId

            b.Type = Type
            b.LoadIsULT = LoadIsULT
            b.IsPermanent = IsPermanent
            b.IsSameAllStages = IsSameAllStages

            ' copy external load linkage settinbg
            b.ExternalLoadConnectionTag = ExternalLoadConnectionTag

            Dim iST As Integer = VAL.Count - 1
            For Each V As StagePointLoad In VAL
                b.VAL.Add(V.Clone)

            Next

            Return b

        End Function
        ''' <summary>
        ''' Reads from stage i1 through the accessor functions, which clamp i1 to the last stage,
        ''' and writes into entry i2 directly. Forces, all three moments and, optionally, the active
        ''' flag are copied.
        ''' </summary>
        Public Sub CopyStage(ByRef i1 As Integer, ByRef i2 As Integer, ByVal optCopyActive As Boolean)
            On Error Resume Next
            Me.VAL(i2).FX = Me.FX(i1)
            Me.VAL(i2).FY = Me.FY(i1)
            Me.VAL(i2).FZ = Me.FZ(i1)

            Me.VAL(i2).Mxx = Me.Mx(i1)
            Me.VAL(i2).Myy = Me.My(i1)
            Me.VAL(i2).Mzz = Me.Mz(i1)
            If optCopyActive Then
                Me.VAL(i2).IsActive = Me.IsActive(i1)
            End If

        End Sub

        ''' <summary>
        ''' Inserts a clone of stage i1 at position i1, so entries i1 and i1+1 hold equal values and
        ''' later stages move up one. Example: A, B, C with i1 1 becomes A, B, B, C, as in
        ''' BasicLoadTrap.InsertStage.
        ''' </summary>
        Public Sub InsertStage(ByRef i1 As Integer)

            Dim d As New StagePointLoad

            d = VAL(i1).Clone
            VAL.Insert(i1, d)

        End Sub
        ''' <summary>
        ''' Writes the same forces and moments into every stage; active flags are left unchanged.
        ''' </summary>
        Public Sub PassSameLoadToAllStages(ByRef FX1 As Double, ByRef FZ1 As Double, ByRef MX1 As Double, _
                                           ByRef FY1 As Double, ByRef MY1 As Double, ByRef MZ1 As Double)


            Dim iStg As Integer
            For iStg = 0 To VAL.Count - 1
                VAL(iStg).FX = FX1
                VAL(iStg).FZ = FZ1
                VAL(iStg).Mxx = MX1
                VAL(iStg).FY = FY1
                VAL(iStg).Myy = MY1
                VAL(iStg).Mzz = MZ1
            Next

        End Sub

        ''' <summary>
        ''' Scales coordinates by U.L, forces by U.F and moments by U.M in every stage. Rounding
        ''' then reads the converted values back through the accessors, using U.rL for x and z, U.rF
        ''' for forces and U.rM for moments.
        ''' </summary>
        Sub ModifyUnits(ByRef U As ModMain.UnitConversion, DoRound As Boolean)
            On Error Resume Next
            Me.x *= U.L
            Me.y *= U.L
            Me.z *= U.L
            Dim iST As Integer
            For iST = 0 To VAL.Count - 1
                VAL(iST).FZ *= U.F
                VAL(iST).FY *= U.F
                VAL(iST).FX *= U.F
                VAL(iST).Mxx *= U.M
                VAL(iST).Myy *= U.M
                VAL(iST).Mzz *= U.M

            Next
            If DoRound Then
                x = Math.Round(x, U.rL)
                z = Math.Round(z, U.rL)
                For iST = 0 To VAL.Count - 1
                    VAL(iST).FZ = Math.Round(FZ(iST), U.rF)
                    VAL(iST).FY = Math.Round(FY(iST), U.rF)
                    VAL(iST).FX = Math.Round(FX(iST), U.rF)

                    VAL(iST).Myy = Math.Round(Me.My(iST), U.rM)
                    VAL(iST).Mxx = Math.Round(Mx(iST), U.rM)
                    VAL(iST).Mzz = Math.Round(Mz(iST), U.rM)

                Next

            End If

        End Sub
        ''' <summary>
        ''' Sets the active flag of every stage to MyVal.
        ''' </summary>
        Public Sub SetActiveState(ByRef MyVal As Boolean)
            On Error Resume Next

            Dim iST As Integer
            For iST = 0 To VAL.Count - 1
                VAL(iST).IsActive = MyVal
            Next


        End Sub
        ''' <summary>
        ''' Sets the flag for stages i1 through i2, with i2 clamped to the last stage; when i1 is
        ''' beyond the last stage nothing changes.
        ''' </summary>
        Public Sub SetActiveState(ByRef MyVal As Boolean, ByRef i1 As Integer, ByRef i2 As Integer)
            On Error Resume Next

            Dim iST As Integer
            For iST = i1 To Math.Min(i2, VAL.Count - 1)
                VAL(iST).IsActive = MyVal
            Next


        End Sub

        ''' <summary>
        ''' Applies the two values to every stage; MyValX goes to FX and MyValY to FZ.
        ''' </summary>
        Public Sub SetLoadsStages(ByRef MyValX As Double, ByRef MyValY As Double)
            SetLoadsStages(MyValX, MyValY, 0, VAL.Count - 1)
        End Sub
        ''' <summary>
        ''' Same assignment over stages i1 to i2, with i2 clamped to the last stage.
        ''' </summary>
        Public Sub SetLoadsStages(ByRef MyValX As Double, ByRef MyValY As Double, ByRef i1 As Integer, ByRef i2 As Integer)
            On Error Resume Next
            Dim iST As Integer
            For iST = i1 To Math.Min(i2, VAL.Count - 1)
                VAL(iST).FX = MyValX
                VAL(iST).FZ = MyValY
            Next

        End Sub


        ''' <summary>
        ''' Returns MyF times a factor for the stage, or 0 when the load is inactive there; the
        ''' stage index is clamped to the last entry. The factor pair comes from one of several code
        ''' families, chosen by Type and the flags on S. The last block then applies maxc or minc by
        ''' the signs of MyF and POS_DIR, as in BasicLoadTrap.CalculateStageLoad.
        ''' </summary>
        Public Function CalculateStageLoad(ByRef MyF As Double, ByRef S As SoilCodeCase,
            ByRef POS_DIR As Integer, ByRef MyN1 As Integer) As Double
            Dim maxc, minc As Double
            maxc = 1.0
            minc = 1.0
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            If IsActive(nST) = False Then
                Return 0
            End If
            ' In the basic branch, types 0 and 3 to 11 take F_LP and F_LPfavor; types 1 and 12 to
            ' 26 take F_LV and F_LVfavor. Type 2 is handled on its own.
            If S.UseExtendedAASHTOdefinitions = False Then
                Select Case Type
                    Case 0
                        maxc = S.F_LP
                        minc = S.F_LPfavor
                    Case 1
                        maxc = S.F_LV
                        minc = S.F_LVfavor
                    Case 2
                        maxc = S.F_EQ
                        ' A minimum of 0 means that a load of type 2, taken against the governing
                        ' direction, drops out of the total. Example: MyF -5 with POS_DIR 1
                        ' returns 0.
                        minc = 0

                    Case 3
                        maxc = S.F_LP
                        minc = S.F_LPfavor
                    Case 4
                        maxc = S.F_LP
                        minc = S.F_LPfavor
                    Case 5
                        maxc = S.F_LP
                        minc = S.F_LPfavor

                    Case 6
                        maxc = S.F_LP
                        minc = S.F_LPfavor

                    Case 7
                        maxc = S.F_LP
                        minc = S.F_LPfavor

                    Case 8
                        maxc = S.F_LP
                        minc = S.F_LPfavor

                    Case 9
                        maxc = S.F_LP
                        minc = S.F_LPfavor

                    Case 10
                        maxc = S.F_LP
                        minc = S.F_LPfavor

                    Case 11
                        maxc = S.F_LP
                        minc = S.F_LPfavor

                    Case 12
                        maxc = S.F_LV
                        minc = S.F_LVfavor


                    Case 13
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 14
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 15
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 16
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 17
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 18
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 19
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 20
                        maxc = S.F_LV
                        minc = S.F_LVfavor


                    Case 21
                        maxc = S.F_LV
                        minc = S.F_LVfavor


                    Case 22
                        maxc = S.F_LV
                        minc = S.F_LVfavor


                    Case 23
                        maxc = S.F_LV
                        minc = S.F_LVfavor


                    Case 24
                        maxc = S.F_LV
                        minc = S.F_LVfavor


                    Case 25
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                    Case 26
                        maxc = S.F_LV
                        minc = S.F_LVfavor

                End Select
            Else
                ' In the extended branch, each type from 0 to 26 reads its own ValMax and ValMin
                ' pair, apart from type 20.
                Select Case Type
                    Case 0
                        maxc = S.FS_DeadLoad.ValMax
                        minc = S.FS_DeadLoad.ValMin
                    Case 1
                        maxc = S.FS_LiveLoad.ValMax
                        minc = S.FS_LiveLoad.ValMin
                    Case 2
                        maxc = S.FS_EQ.ValMax
                        minc = S.FS_EQ.ValMin
                    Case 3
                        maxc = S.FS_CR.ValMax
                        minc = S.FS_CR.ValMin
                    Case 4
                        maxc = S.FS_DW.ValMax
                        minc = S.FS_DW.ValMin
                    Case 5
                        maxc = S.FS_DDRAG.ValMax
                        minc = S.FS_DDRAG.ValMin
                    Case 6
                        maxc = S.FS_EH.ValMax
                        minc = S.FS_EH.ValMin
                    Case 7
                        maxc = S.FS_EL.ValMax
                        minc = S.FS_EL.ValMin
                    Case 8
                        maxc = S.FS_ES.ValMax
                        minc = S.FS_ES.ValMin
                    Case 9
                        maxc = S.FS_EV.ValMax
                        minc = S.FS_EV.ValMin
                    Case 10
                        maxc = S.FS_PS.ValMax
                        minc = S.FS_PS.ValMin
                    Case 11
                        maxc = S.FS_SH.ValMax
                        minc = S.FS_SH.ValMin
                    Case 12
                        maxc = S.FS_BR.ValMax
                        minc = S.FS_BR.ValMin
                    Case 13
                        maxc = S.FS_CE.ValMax
                        minc = S.FS_CE.ValMin
                    Case 14
                        maxc = S.FS_CT.ValMax
                        minc = S.FS_CT.ValMin
                    Case 15
                        maxc = S.FS_CV.ValMax
                        minc = S.FS_CV.ValMin
                    Case 16
                        maxc = S.FS_FR.ValMax
                        minc = S.FS_FR.ValMin
                    Case 17
                        maxc = S.FS_IC.ValMax
                        minc = S.FS_IC.ValMin
                    Case 18
                        maxc = S.FS_IM.ValMax
                        minc = S.FS_IM.ValMin
                    Case 19
                        maxc = S.FS_LS.ValMax
                        minc = S.FS_LS.ValMin
                    Case 20
                        ' Type 20 uses the basic live-load pair even in the extended branch.
                        maxc = S.F_LV
                        minc = S.F_LVfavor
                    Case 21
                        maxc = S.FS_SE.ValMax
                        minc = S.FS_SE.ValMin
                    Case 22
                        maxc = S.FS_TG.ValMax
                        minc = S.FS_TG.ValMin
                    Case 23
                        maxc = S.FS_TU.ValMax
                        minc = S.FS_TU.ValMin
                    Case 24
                        maxc = S.FS_WA.ValMax
                        minc = S.FS_WA.ValMin
                    Case 25
                        maxc = S.FS_WL.ValMax
                        minc = S.FS_WL.ValMin
                    Case 26
                        maxc = S.FS_WS.ValMax
                        minc = S.FS_WS.ValMin


                End Select
            End If


            ' BS 6349 load calculation cases and return the case unique factors
            If Type > 26 Then

                ' Both Select blocks above match only types up to 26, so maxc and minc still hold
                ' 1.0 when this block starts. Types 27 to 39 take their own pair when the case has
                ' these definitions. Without them, every type above 26 first takes the live-load
                ' pair, and only types 37, 38 and 39 are then set apart. Example: type 52 with the
                ' definitions stays at 1.0 and 1.0.
                If S.HasExtendedBS_6349_definitions Then
                    Select Case Type

                        Case 27
                            maxc = S.FS_WT.ValMax
                            minc = S.FS_WT.ValMin

                        Case 28
                            maxc = S.FS_WV.ValMax
                            minc = S.FS_WV.ValMin

                        Case 29
                            maxc = S.FS_FA_T.ValMax
                            minc = S.FS_FA_T.ValMin

                        Case 30
                            maxc = S.FS_FA_C.ValMax
                            minc = S.FS_FA_C.ValMin

                        Case 31
                            maxc = S.FS_FA_L.ValMax
                            minc = S.FS_FA_L.ValMin

                        Case 32
                            maxc = S.FS_FA_B.ValMax
                            minc = S.FS_FA_B.ValMin

                        Case 33
                            maxc = S.FS_BT_D.ValMax
                            minc = S.FS_BT_D.ValMin

                        Case 34
                            maxc = S.FS_MR.ValMax
                            minc = S.FS_MR.ValMin

                        Case 35
                            maxc = S.FS_MR_E.ValMax
                            minc = S.FS_MR_E.ValMin


                        Case 36
                            maxc = S.FS_TH.ValMax
                            minc = S.FS_TH.ValMin

                        Case 37
                            maxc = S.FS_SNOW.ValMax
                            minc = S.FS_SNOW.ValMin

                        Case 38
                            maxc = S.FS_CRANE_LL.ValMax
                            minc = S.FS_CRANE_LL.ValMin

                        Case 39
                            maxc = S.FS_CRANE_DL.ValMax
                            minc = S.FS_CRANE_DL.ValMin
                    End Select
                Else
                    ' Reset factors to Live and Dead load clac
                    If S.UseExtendedAASHTOdefinitions Then
                        ' The live-load fallback follows the AASHTO mode of S: the extended ValMax
                        ' and ValMin pair, or the basic F_LV and F_LVfavor.
                        maxc = S.FS_LiveLoad.ValMax
                        minc = S.FS_LiveLoad.ValMin

                    Else
                        maxc = S.F_LV
                        minc = S.F_LVfavor
                    End If

                    ' override values that fall out of AASHTO definitions
                    Select Case Type
                        Case 37
                            maxc = S.FS_SNOW.ValMax
                            minc = S.FS_SNOW.ValMin

                        Case 38
                            maxc = S.FS_CRANE_LL.ValMax
                            minc = S.FS_CRANE_LL.ValMin

                        Case 39
                            maxc = S.FS_CRANE_DL.ValMax
                            minc = S.FS_CRANE_DL.ValMin
                    End Select

                End If

                ' Types 40 and 41 are set whether or not the definitions above exist. Type 41
                ' switches to the accidental pair when HasAccidentalEC7 is set.
                Select Case Type

                    Case 40
                        maxc = S.FS_ICA.ValMax
                        minc = S.FS_ICA.ValMin

                    Case 41
                        maxc = S.FS_BL.ValMax
                        minc = S.FS_BL.ValMin
                        If S.HasAccidentalEC7 Then
                            maxc = S.FS_AccidentalEC7.ValMax
                            minc = S.FS_AccidentalEC7.ValMin
                        End If
                End Select

                ' Types 42 to 51 replace whatever the earlier steps gave them. For example, with
                ' extended AASHTO mode and no AS1170 factors, type 45 first takes FS_LiveLoad and
                ' then ends on F_LV and F_LVfavor here.
                If Type >= 42 And Type <= 51 Then

                    If S.HasAS1170Factors Then
                        Select Case Type
                            Case 42
                                maxc = S.FS_AS1170_FLOORS_DISTRIBUTED.ValMax
                                minc = S.FS_AS1170_FLOORS_DISTRIBUTED.ValMin

                            Case 43
                                maxc = S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMax
                                minc = S.FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMin

                            Case 44
                                maxc = S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMax
                                minc = S.FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMin

                            Case 45
                                maxc = S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMax
                                minc = S.FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMin

                            Case 46
                                maxc = S.FS_AS1170_FLOORS_CONCENTRATED.ValMax
                                minc = S.FS_AS1170_FLOORS_CONCENTRATED.ValMin

                            Case 47
                                maxc = S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMax
                                minc = S.FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMin

                            Case 48
                                maxc = S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMax
                                minc = S.FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMin

                            Case 49
                                maxc = S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMax
                                minc = S.FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMin

                            Case 50
                                maxc = S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMax
                                minc = S.FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMin

                            Case 51
                                maxc = S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMax
                                minc = S.FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMin

                        End Select
                    Else ' assume that the Live loade factors are used when the appropriate National Annex has nt been specivfied
                        minc = S.F_LVfavor
                        maxc = S.F_LV
                    End If
                End If

                ' AS 1170 Water forces
                If Type >= 54 And Type <= 58 Then

                    ' Types 54 to 58 take their own pairs when AS1170 factors exist. Otherwise
                    ' minc is F_WaterDR and maxc is F_WaterRES.
                    If S.HasAS1170Factors Then
                        Select Case Type
                            Case 54
                                maxc = S.FS_AS1170_Flp_WellDefined.ValMax
                                minc = S.FS_AS1170_Flp_WellDefined.ValMin

                            Case 55
                                maxc = S.FS_AS1170_Flp_NotWellDefined.ValMax
                                minc = S.FS_AS1170_Flp_NotWellDefined.ValMin


                            Case 56
                                maxc = S.FS_AS1170_FPND.ValMax
                                minc = S.FS_AS1170_FPND.ValMin

                            Case 57
                                maxc = S.FS_AS1170_FeU.ValMax
                                minc = S.FS_AS1170_FeU.ValMin

                            Case 58
                                maxc = S.FS_AS1170_Fe.ValMax
                                minc = S.FS_AS1170_Fe.ValMin

                        End Select
                    Else
                        minc = S.F_WaterDR
                        maxc = S.F_WaterRES
                    End If


                End If
            End If

            Dim myC As Double = 1
            ' A MyF of zero counts as positive. POS_DIR above zero picks maxc for positive forces.
            ' Zero or below picks minc for them and maxc for negative ones.
            If POS_DIR > 0 Then

                If MyF >= 0 Then

                    myC = maxc
                Else

                    myC = minc
                End If
            Else
                If MyF >= 0 Then
                    myC = minc
                Else
                    myC = maxc
                End If
            End If
            Return MyF * myC
        End Function
        ''' <summary>
        ''' Draws a leader from the load's position (x, z) at the angle of (FX, FZ) for the stage.
        ''' Its length is the force magnitude times SCL, and a circle mark sits at the point. If
        ''' FindAnglefromX raises an error, the angle stays 0. The style is solid red for a stage
        ''' where the load is active and dashed gray otherwise.
        ''' </summary>
        Sub DrawLoad(ByRef g As Graphics, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                     ByRef MyG As GraphSetting, MyI As ProjectInformation,
            ByVal SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font)
            Dim iL As Integer
            Dim loadTypeIndex As Integer

            Dim SCL As Double = SCLLOAD

            Dim ARRH As Integer = 8

            Dim penP As Pen = New Pen(Color.DimGray)
            Dim brushP As New System.Drawing.SolidBrush(Color.Red)
            Dim SCAX As Double = MyG.ScaleX
            Dim SCAY As Double = MyG.ScaleY
            Dim iRevX As Integer
            Dim iRevY As Integer
            Dim MinX As Double
            Dim MinY As Double
            Dim ANGPILE As Single = 0

            Dim CUS As Boolean = False

            If MyG.ReverseX = False Then
                iRevX = 1
                MinX = MyG.Xmin
            Else
                iRevX = -1
                MinX = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                iRevY = 1
                MinY = MyG.Ymin
            Else
                iRevY = -1
                MinY = MyG.Ymax
            End If
            penP.Width = 1
            Dim x1, y1 As Integer
            ' Example: MinX -10, x 2, SCAX 5, axis not reversed gives x1 = Xo + 60. With a
            ' reversed axis MinX is Xmax and the sign flips.
            x1 = Xo + (x - MinX) * iRevX * SCAX
            y1 = Yo + (z - MinY) * iRevY * SCAY

            penP.Color = Color.Red

            Dim valDimPro As Double
            Dim sAngProp As Double
            Try
                sAngProp = FindAnglefromX(FX(MyStage), FZ(MyStage), 0, 0)

            Catch ex As Exception

            End Try

            Dim mm As DataSeriesSettings
            mm.MarkSize = 3


            If IsActive(MyStage) Then
                penP.Width = 2
                penP.Color = Color.Red
                penP.DashStyle = Drawing2D.DashStyle.Solid

                mm.ForeColor = Color.Red
                mm.BackColor = Color.White
                mm.UseBackColor = True
                mm.MarkSize = 4
                mm.MarkStyle = MODgraphs.MyMarkStyle.Circle
            Else
                penP.Width = 1
                penP.Color = Color.DimGray
                penP.DashStyle = Drawing2D.DashStyle.Dash

                mm.ForeColor = Color.DimGray
                mm.BackColor = Color.White
                mm.UseBackColor = False
                mm.MarkSize = 4
                mm.MarkStyle = MODgraphs.MyMarkStyle.Circle
            End If
            'get alpha transparency
            If ShowTransparentB Then
                penP.Color = Color.FromArgb(TranLevel, penP.Color.R, penP.Color.G, penP.Color.B)
                brushP.Color = Color.FromArgb(TranLevel, brushP.Color.R, brushP.Color.G, brushP.Color.B)
            End If

            ' Example: FX 3 and FZ 4 give 5, so the leader is drawn 5 × SCL long and labelled 5.
            Dim VAL As Double = Math.Round((FX(MyStage) ^ 2 + FZ(MyStage) ^ 2) ^ 0.5, 3)


            DrawLeader(g, x1, y1, VAL * SCL, sAngProp, _
                       ARRH, 0, VAL, penP, MyFont)

            DrawMark(g, x1, y1, mm)


        End Sub
        ''' <summary>
        ''' Fills rows 0 to 6: stage number, active flag, FZ as the axial load, FX, FY, Mxx and Myy.
        ''' Columns 0 and 1 hold the headings and column iST + 2 holds stage iST. Forces are rounded
        ''' with RoundF and moments with RoundM. Inactive stages show "No" and "N/A".
        ''' </summary>
        Sub GenerateTable(ByRef s(,) As String, ByRef MyI As ProjectInformation)

            Dim nStages As Integer = VAL.Count - 1
            ReDim s(6, nStages + 2)
            s(0, 0) = "Stage"
            s(0, 1) = "Number"
            s(1, 0) = "Load is"
            s(1, 1) = "Active"
            s(2, 0) = "Axial load"
            s(2, 1) = "(" & MyI.UnitF & ")"
            s(3, 0) = "F.xx"
            s(3, 1) = "(" & MyI.UnitF & ")"
            s(4, 0) = "F.yy"
            s(4, 1) = "(" & MyI.UnitF & ")"
            s(5, 0) = "M.xx"
            s(5, 1) = "(" & MyI.UnitM & ")"
            s(6, 0) = "M.yy"
            s(6, 1) = "(" & MyI.UnitM & ")"

            Dim iST As Integer
            Dim iC As Integer
            For iST = 0 To nStages
                iC = iST + 2
                s(0, iC) = iST
                If IsActive(iST) Then
                    s(1, iC) = "Yes"
                    s(2, iC) = Math.Round(Me.FZ(iST), MyI.RoundF)
                    s(3, iC) = Math.Round(Me.FX(iST), MyI.RoundF)
                    s(4, iC) = Math.Round(Me.FY(iST), MyI.RoundF)
                    s(5, iC) = Math.Round(Me.Mx(iST), MyI.RoundM)
                    s(6, iC) = Math.Round(Me.My(iST), MyI.RoundM)
                Else
                    s(1, iC) = "No"
                    s(2, iC) = "N/A"
                    s(3, iC) = "N/A"
                    s(4, iC) = "N/A"
                    s(5, iC) = "N/A"
                    s(6, iC) = "N/A"

                End If


            Next

        End Sub
        ''' <summary>
        ''' Each accessor clamps a high stage index to the last entry. Example: with three entries,
        ''' FX(5) returns VAL(2).FX. A negative index or an empty VAL has no entry to return.
        ''' </summary>
        Public Function FX(ByRef MyN1 As Integer) As Double
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            Return VAL(nST).FX

        End Function

        Public Function FY(ByRef MyN1 As Integer) As Double
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            Return VAL(nST).FY

        End Function

        Public Function FZ(ByRef MyN1 As Integer) As Double
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            Return VAL(nST).FZ

        End Function
        Public Function Mx(ByRef MyN1 As Integer) As Double
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            Return VAL(nST).Mxx

        End Function
        Public Function My(ByRef MyN1 As Integer) As Double
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            Return VAL(nST).Myy

        End Function
        Public Function Mz(ByRef MyN1 As Integer) As Double
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            Return VAL(nST).Mzz

        End Function
        ''' <summary>
        ''' Uses the same clamping as the accessors above; CalculateStageLoad, DrawLoad and
        ''' GenerateTable read the active flag through it.
        ''' </summary>
        Public Function IsActive(ByRef MyN1 As Integer) As Boolean
            Dim nST As Integer = Math.Min(MyN1, VAL.Count - 1)
            Return VAL(nST).IsActive

        End Function
        ''' <summary>
        ''' Returns the loads in L whose connection tag equals TAG_TO_MATCH, in list order. They are
        ''' the same objects, not copies.
        ''' </summary>
        Shared Function ReturnListMatchingExternalConnectionTag(ByRef TAG_TO_MATCH As String, ByRef L As List(Of BasicLoad)) As List(Of BasicLoad)
            Dim R As New List(Of BasicLoad)
            For Each l1 As BasicLoad In L
                If l1.ExternalLoadConnectionTag = TAG_TO_MATCH Then
                    R.Add(l1)
                End If
            Next
            Return R
        End Function
        ''' <summary>
        ''' Returns the positions in L of the matching loads, in ascending order, so callers can
        ''' address the entries in the original list.
        ''' </summary>
        Shared Function ReturnListMatchingExternalConnectionTagIndex(ByRef TAG_TO_MATCH As String, ByRef L As List(Of BasicLoad)) As List(Of Integer)
            Dim R As New List(Of Integer)
            For J = 0 To L.Count - 1
                If L(J).ExternalLoadConnectionTag = TAG_TO_MATCH Then
                    R.Add(J)
                End If
            Next
            Return R
        End Function
    End Class

    ''' <summary>
    ''' Force, moment and active flag for one stage of a point load, plus three text fields that
    ''' Clone and the XML methods carry along unchanged.
    ''' </summary>
    Class StagePointLoad
        Public IsActive As Boolean
        Public FX As Double
        Public FY As Double
        Public FZ As Double
        Public Mxx As Double
        Public Myy As Double
        Public Mzz As Double

        Public OutputCase As String = ""
        Public CaseType As String = ""
        Public StepType As String = ""

        ''' <summary>
        ''' Copies all ten fields into a new object; the strings are shared, which has the same
        ''' effect as copying them.
        ''' </summary>
        Public Function Clone() As StagePointLoad
            Dim b As New StagePointLoad
            b.IsActive = IsActive
            b.FX = FX
            b.FY = FY
            b.FZ = FZ
            b.Mxx = Mxx
            b.Myy = Myy
            b.Mzz = Mzz
            b.OutputCase = OutputCase
            b.CaseType = CaseType
            b.StepType = StepType

            Return b

        End Function
        ''' <summary>
        ''' Writes a wrapper element named GENNAME with the given ID. Inside it, each entry goes out
        ''' as a StagePointLoad element with IDs 0, 1, 2… in list order. A Nothing list writes an
        ''' empty wrapper.
        ''' </summary>
        Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of StagePointLoad), ByRef ID As String, Optional ByVal GENNAME As String = "StagePointLoadList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            Dim ID1 As Integer = -1
            ' add to keep compastibility
            If L Is Nothing Then
            Else
                For Each V As StagePointLoad In L
                    ID1 += 1
                    V.WriteToXML(w, ID1, "StagePointLoad")

                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the caller's list through ByRef with a new one, holding one entry per
        ''' StagePointLoad child in document order. The IDs are not read, and other child elements
        ''' are skipped.
        ''' </summary>
        Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of StagePointLoad))
            L = New List(Of StagePointLoad)
            For Each xmNode As XmlNode In wn
                Select Case xmNode.LocalName
                    Case "StagePointLoad"
                        Dim V As New StagePointLoad
                        V.ReadXML(xmNode.ChildNodes)
                        L.Add(V)

                End Select
            Next

        End Sub

        ''' <summary>
        ''' Writes every field as a child element named after the field, under an element named
        ''' GENNAME.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "StagePointLoad")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("IsActive", IsActive)
            w.WriteElementString("FX", FX)
            w.WriteElementString("FY", FY)
            w.WriteElementString("FZ", FZ)
            w.WriteElementString("Mxx", Mxx)
            w.WriteElementString("Myy", Myy)
            w.WriteElementString("Mzz", Mzz)

            w.WriteElementString("OutputCase", OutputCase)

            w.WriteElementString("CaseType", CaseType)

            w.WriteElementString("StepType", StepType)

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Sets each field whose element is present. Missing elements leave the defaults: False,
        ''' zero or empty text. The tag names here (Mxx, Myy, Mzz) differ from the MX and MY tags
        ''' that BasicLoad reads from StageConditions.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)
            For Each xmNode As XmlNode In wn
                Select Case xmNode.LocalName
                    Case "IsActive"
                        Me.IsActive = xmNode.InnerText()
                    Case "FX"
                        Me.FX = xmNode.InnerText
                    Case "FY"
                        Me.FY = xmNode.InnerText

                    Case "FZ"
                        Me.FZ = xmNode.InnerText
                    Case "Mxx"
                        Me.Mxx = xmNode.InnerText
                    Case "Myy"
                        Me.Myy = xmNode.InnerText
                    Case "Mzz"
                        Me.Mzz = xmNode.InnerText


                    Case "OutputCase"
                        Me.OutputCase = xmNode.InnerText
                    Case "CaseType"
                        Me.CaseType = xmNode.InnerText
                    Case "StepType"
                        Me.StepType = xmNode.InnerText

                End Select
            Next
        End Sub

    End Class

End Module
End Namespace
