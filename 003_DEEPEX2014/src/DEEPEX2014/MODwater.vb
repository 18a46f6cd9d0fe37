' Sets and resets each stage's groundwater elevations, reads and writes project-level groundwater
' settings as XML, and draws water lines, water-level marks and a labelled grid of groundwater
' points. ResetWater sets defaults. Set_GroundWaterEL then recomputes each stage's left elevation
' Z and right elevation Zexc from the surface points, and AdjustWaterElevationsForFlooding may
' override them. Y_water and DrawGroundWaterTable read the results, so elevations must be set
' before drawing or lookup. The project-level GroundWater object and the per-stage
' GroundWaterStageData records are the state these routines share.
Option Explicit On
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Namespace DEEPEX2014
Partial Public Module MODwater
#Region "GROUND WATER FOR PROJECT"

    ''' <summary>
    ''' Returns a water unit weight chosen by TYPE. Unit system 1 gives 64 for TYPE 1 and 62.4 for
    ''' anything else. Other systems start from the kN/m3 values below and convert them unless the
    ''' system is 2. For example, TYPE 2 in system 2 returns 12, and an unlisted TYPE such as 5
    ''' keeps the starting 10.
    ''' </summary>
    Function WaterSetDensity(ByRef TYPE As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
        If MyI.UnitSystem = 1 Then
            Select Case TYPE
                Case Is = 1
                    Return 64
            End Select
            Return 62.4
        Else
            Dim MyDensity As Double = 10
            Select Case TYPE
                Case Is = 0
                    MyDensity = 10 'kN/m3
                Case Is = 1
                    MyDensity = 10.4 'kN/m3
                Case Is = 2
                    MyDensity = 12 'kN/m3
            End Select
            If MyI.UnitSystem <> 2 Then
                MyDensity *= MOD_UnitConversions.DetermineUnitConvertorDensity(2, MyI.UnitSystem)
            End If
            Return MyDensity
        End If

    End Function
    ''' <summary>
    ''' Restores the project groundwater object and every stage's water record to defaults. The
    ''' project values are set in the base units and then converted into the project's unit system.
    ''' </summary>
    Sub ResetWater(ByRef MyW As GroundWater, ByRef ST As List(Of Stage), ByRef DS As DesignSection, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim My_num_Stages As Integer = DS.GetNumberOfStages
        Dim JJ As Integer
        Dim MyStageNumber As Integer
        ' These defaults are in the units of UnitConvert(0); the conversion at the next call
        ' depends on that, so they must be assigned before it.
        MyW.X = 0.0 : MyW.Y = 0.0 : MyW.g = 62.4
        MyW.Vary = False
        ' UnitConvert is indexed from zero while UnitSystem is not, hence the minus one.
        Dim MyC As UnitConversion = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))

        ModifyUnits_GroundWater(MyW, MyC, True)
        ' The upper bound is inclusive, so ST needs GetNumberOfStages + 1 entries. The bound is
        ' evaluated once, which is why My_num_Stages can be reused inside the loop.
        For MyStageNumber = 0 To DS.GetNumberOfStages
            ST(MyStageNumber).Water.Z = 90
            ST(MyStageNumber).Water.Zexc = 90
            ST(MyStageNumber).Water.Mode = 1
            ST(MyStageNumber).Water.Type = 0
            ST(MyStageNumber).Water.Dexc = 5
            ST(MyStageNumber).Water.TransientSurfaceIsCalculated = False
            ST(MyStageNumber).Water.TransientSurface = New SurfaceLine
            ' Type was just set to 0, so this always runs. Zexc becomes the lower of 90 and the
            ' lowest right surface point, e.g. right points 100, 85, 88 give 85, and Z the lower of
            ' 90 and the lowest left surface point, so the water starts at or below the ground.
            If ST(MyStageNumber).Water.Type = 0 Then
                My_num_Stages = ST(MyStageNumber).SurfaceR.GetUpperBound(0)
                For JJ = 0 To My_num_Stages
                    ST(MyStageNumber).Water.Zexc = Math.Min(ST(MyStageNumber).Water.Zexc, ST(MyStageNumber).SurfaceR(JJ).Y)
                Next
                For JJ = 0 To ST(MyStageNumber).SurfaceL.GetUpperBound(0)
                    ST(MyStageNumber).Water.Z = Math.Min(ST(MyStageNumber).Water.Z, ST(MyStageNumber).SurfaceL(JJ).Y)
                Next
            End If
            ' Clears the custom surface and pore-pressure-line use, so fresh defaults come from
            ' the flat Z and Zexc levels set above.
            ST(MyStageNumber).Water.CustomSurface = New SurfaceLine
            ST(MyStageNumber).Water.ConstantHead = False
            ST(MyStageNumber).Water.UsePorePressureLines = False
            ST(MyStageNumber).Water.UpdatePressures = True

        Next

    End Sub
    ''' <summary>
    ''' Writes one GroundWater element tagged with ID. The numbers and booleans pass through
    ''' implicit conversion to text, and ReadGroundWaterXML matches these same element names.
    ''' </summary>
    Public Sub WriteGroundWaterToXML(ByRef w As System.Xml.XmlWriter, ByRef GWT As GroundWater, ByRef ID As String)
        w.WriteStartElement("GroundWater")
        w.WriteAttributeString("ID", ID)
        w.WriteElementString("X", GWT.X)
        w.WriteElementString("Y", GWT.Y)
        w.WriteElementString("g", GWT.g)
        w.WriteElementString("Vary", GWT.X)
        w.WriteElementString("OptionDewaterOnBothSides", GWT.OptionDewaterOnBothSides)
        w.WriteElementString("AllowFlowThroughWall", GWT.AllowFlowThroughWall)
        w.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Walks the child nodes of a GroundWater element and assigns each recognised one by its local
    ''' name. Unknown names are ignored, and absent ones leave the field unchanged. InnerText is
    ''' converted implicitly, so text that cannot be read as the field's type raises an exception.
    ''' </summary>
    Public Sub ReadGroundWaterXML(ByRef wn As System.Xml.XmlNodeList, ByRef GWT As GroundWater)
        Dim subn As Xml.XmlNode
        For Each subn In wn
            Select Case subn.LocalName
                Case Is = "X"
                    GWT.X = subn.InnerText
                Case Is = "Y"
                    GWT.Y = subn.InnerText
                Case Is = "g"
                    GWT.g = subn.InnerText
                Case Is = "Vary"
                    GWT.X = subn.InnerText

                Case Is = "OptionDewaterOnBothSides"
                    GWT.OptionDewaterOnBothSides = subn.InnerText
                Case Is = "AllowFlowThroughWall"
                    GWT.AllowFlowThroughWall = subn.InnerText
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Copies the hydraulic values g, Vary, X and Y from W1 to W2 in every case. The dewatering and
    ''' flow-through flags are copied only when CopyStageStatus is set. Any exception is swallowed,
    ''' which can leave W2 partly updated.
    ''' </summary>
    Sub CopyWater(ByRef W1 As GroundWater, ByRef W2 As GroundWater, ByVal CopyStageStatus As Boolean, ByVal CheckMin1 As Boolean)

        Try
            W2.g = W1.g : W2.Vary = W1.Vary
            W2.X = W1.X : W2.Y = W1.Y
            If CopyStageStatus Then
                W2.OptionDewaterOnBothSides = W1.OptionDewaterOnBothSides
                W2.AllowFlowThroughWall = W1.AllowFlowThroughWall
            End If

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' With a right wall in use, gives every other wall's staging, for stages 0 through the stage
    ''' count, its own copy of wall 0's custom water surface. A missing source surface becomes
    ''' Nothing. On Error Resume Next lets a failing step skip to the next statement instead of
    ''' stopping the loop.
    ''' </summary>
    Sub CopyWaterCustomSurfacesFor2ndWall(ByRef DS As DesignSection)
        On Error Resume Next
        If DS.UseRightWall = False Then Exit Sub
        Dim number_of_stages As Integer, n, number_of_walls, w As Integer
        number_of_stages = DS.GetNumberOfStages
        number_of_walls = DS.GetNumberOfWalls
        ' Wall 0 is the source, so only walls 1 through GetNumberOfWalls receive copies.
        For w = 1 To number_of_walls
            For n = 0 To number_of_stages
                If DS.Staging(0).S(n).Water.CustomSurface Is Nothing Then
                    DS.Staging(w).S(n).Water.CustomSurface = Nothing
                Else
                    ' A new SurfaceLine is created as the target, so each wall ends up with a
                    ' separate object rather than a shared reference to wall 0's line.
                    DS.Staging(w).S(n).Water.CustomSurface = New SurfaceLine
                    DS.Staging(0).S(n).Water.CustomSurface.Copy(DS.Staging(0).S(n).Water.CustomSurface, DS.Staging(w).S(n).Water.CustomSurface)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Applies the per-stage overload to stages n1 through n2 of wall Windex. If n1 is greater than
    ''' n2, nothing changes.
    ''' </summary>
    Sub Set_GroundWaterEL(ByRef GWT As GroundWater, ByVal n1 As Integer, ByVal n2 As Integer, ByRef DS As DesignSection, ByRef Windex As Integer)
        Dim n As Integer

        For n = n1 To n2
            Call Set_GroundWaterEL(DS.Staging(Windex).S(n).Water, n, DS.Staging(Windex).S(n), GWT)
        Next

    End Sub
    ''' <summary>
    ''' Recomputes one stage's Z (left of the wall) and Zexc (right) from its surface points.
    ''' DrivingSideBasic selects which side is adjusted: zero or less adjusts the right side,
    ''' positive adjusts the left. Flood elevations may override the result afterwards.
    ''' </summary>
    Sub Set_GroundWaterEL(ByRef MyW As GroundWaterStageData, ByRef MyN As Integer, ByRef ST As Stage, ByRef GWT As GroundWater)
        Dim j1, j As Integer
        Dim DrivingS As Integer
        DrivingS = DrivingSideBasic(ST)
        If MyW.Type = 0 Then
            'for sea water modeling it is assumed that the water will lead to a hydrostat pressure distribution
            If DrivingS <= 0 Then
                'signifies use of the right GWT elevation Zflow
                j1 = ST.SurfaceR.GetUpperBound(0)
                ' Type 0 trace: right points 100, 85, 88 with Z = 80 give Zexc 80. Each pass also
                ' caps Zexc by Z, so the right level never ends above the left.
                MyW.Zexc = ST.SurfaceR(0).Y
                For j = 0 To j1
                    MyW.Zexc = Math.Min(MyW.Zexc, ST.SurfaceR(j).Y)
                    MyW.Zexc = Math.Min(MyW.Zexc, MyW.Z)
                Next
            Else
                j1 = ST.SurfaceL.GetUpperBound(0)
                ' The mirror of the right-side case. Z becomes the lowest left surface point,
                ' capped by Zexc.
                MyW.Z = ST.SurfaceL(0).Y
                For j = 0 To j1
                    MyW.Z = Math.Min(MyW.Z, ST.SurfaceL(j).Y)
                    MyW.Z = Math.Min(MyW.Zexc, MyW.Z)
                Next
            End If
        End If
        If MyW.Type = 1 Then
            'for sea water modeling it is assumed that the water will lead to a hydrostat pressure distribution
            If DrivingS <= 0 Then
                'signifies use of the right GWT elevation Zflow
                j1 = ST.SurfaceR.GetUpperBound(0)
                ' Type 1 starts the right level from the left level and then forces it at least
                ' Dexc below the ground.
                MyW.Zexc = MyW.Z
                If GWT.OptionDewaterOnBothSides Then
                    MyW.Z = MyW.Z
                    MyW.Zexc = MyW.Z
                End If
                ' Each term is Dexc below the lower of point j and the last right point. Example:
                ' Z 90, right points 100, 85, 88, Dexc 5 give terms 83, 80 and 83, so Zexc becomes
                ' 80.
                For j = 0 To j1
                    MyW.Zexc = Math.Min(MyW.Zexc, _
                    Math.Min(ST.SurfaceR(j).Y, ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).Y) - MyW.Dexc)
                Next
                ' When dewatering on both sides, the left side is lowered to the same excavation
                ' level, so Z and Zexc are equal.
                If GWT.OptionDewaterOnBothSides Then
                    MyW.Z = MyW.Zexc
                End If
            Else
                j1 = ST.SurfaceL.GetUpperBound(0)
                ' The mirror of the right-side Type 1 case. Z starts at Zexc and is pushed Dexc
                ' below the left surface points.
                MyW.Z = MyW.Zexc
                If GWT.OptionDewaterOnBothSides Then

                    MyW.Z = MyW.Z
                    MyW.Zexc = MyW.Z
                End If
                For j = 0 To j1
                    MyW.Z = Math.Min(MyW.Z, _
                    Math.Min(ST.SurfaceL(j).Y, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y) - MyW.Dexc)
                Next
                If GWT.OptionDewaterOnBothSides Then
                    MyW.Zexc = MyW.Z
                End If
            End If

        End If

        'Flood
        If MyW.UseCustomSurface = False Then
            ' Runs after the Type rules, so a flood elevation replaces what they computed. It is
            ' skipped when a custom surface defines the water.
            Call AdjustWaterElevationsForFlooding(ST, MyW)
        End If

    End Sub
    ''' <summary>
    ''' Overrides stage water levels with the flood stillwater elevation only when three conditions
    ''' hold: the calculation mode is 1, an elevation mode is chosen, and SWEL100 lies above the
    ''' datum.
    ''' </summary>
    Sub AdjustWaterElevationsForFlooding(ByRef ST As Stage, ByRef MyW As GroundWaterStageData)
        'FLOODING ASCE Alternative Provisions ASCE 7-16 5.3.5.11.2
        If ST.FloodSettings.CalculationMode <> 1 Then Exit Sub
        If ST.FloodSettings.WaterElevationMode = 0 Then Exit Sub
        If ST.FloodSettings.SWEL100 <= ST.FloodSettings.Zdatum Then Exit Sub
        Dim FloodWaterEL As Double = FloodLoadCalculatorASCE7.SWELmri(ST.FloodSettings)
        ' Mode 1 floods both sides, mode 2 only the left Z, and mode 3 only the right Zexc. Any
        ' other mode leaves both unchanged.
        Select Case ST.FloodSettings.WaterElevationMode
            Case Is = 1
                MyW.Z = FloodWaterEL
                MyW.Zexc = FloodWaterEL
            Case Is = 2
                MyW.Z = FloodWaterEL
            Case Is = 3
                MyW.Zexc = FloodWaterEL
        End Select

    End Sub

    ''' <summary>
    ''' Returns the water elevation at X. Points at or left of Xwall use Z and points right of it
    ''' use Zexc. For example, with Xwall 10, X 10 gives Z and X 12 gives Zexc. A custom surface
    ''' replaces both, but if its lookup throws, the side value is kept.
    ''' </summary>
    Function Y_water(ByVal MyN As Integer, ByRef GWT As GroundWaterStageData, ByVal X As Double, ByVal Xwall As Double) As Double
        If X <= Xwall Then
            Y_water = GWT.Z
        Else
            Y_water = GWT.Zexc
        End If
        Try
            If GWT.UseCustomSurface Then
                Y_water = GWT.CustomSurface.Y_Surface(X)
            End If
        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Draws the left water line from the left plot limit to the wall face at Z, and the right line
    ''' from the back of the wall to the right limit at Zexc. Each line gets a marker and an
    ''' optional label, followed by wave symbols above flooded ground. The Finally block disposes
    ''' the pen and brushes on every exit, including the early returns.
    ''' </summary>
    Sub DrawGroundWaterTable(ByRef g As Graphics, ByRef MyWT As GroundWaterStageData, ByRef MyST As Stage, _
   ByRef MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, _
    ByRef MyI As MODprojectInfo.ProjectInformation, ByRef myWL As WallInstance, _
    ByRef UseCustomXLIMs As Boolean, ByRef XcL1 As Double, ByRef XcR1 As Double, _
    ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFontC As Font, ByRef P3 As Project3D_Deep, _
    Optional ByVal ShowDashed As Boolean = False)
        Dim i, ja, jb, WaterWidth, WaterHeight, j1, j2, asize, WaterBarR As Integer, WallWidthT, WallWidthB As Integer
        Dim ka, kb As Integer
        Dim k1, k2, j3, k3, j4, k4 As Integer
        asize = 8
        WaterWidth = 20 : WaterHeight = 8 : WaterBarR = 8
        Dim MyPen As New pen(Color.DimGray)
        Dim MyBrush As New SolidBrush(Color.LightBlue)
        Dim MyBrushQ As New SolidBrush(Color.Blue)
        Try
        Dim ix As Integer
        Dim iy As Integer
        Dim ixp As Integer
        Dim iyp As Integer
        Dim MyScaleX As Double = MyG.ScaleX
        Dim MyScaleY As Double = MyG.ScaleY
        Dim xdirection, ydirection As Integer
        Dim Xstart, Ystart As Double
        Dim xA, yA As Single
        Dim Mys As String
        Dim numS As Integer = 0
        If ShowTransparentB Then
            ' Color.FromArgb requires TranLevel between 0 and 255; other values raise an
            ' exception.
            MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
            MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)

        End If
        If ShowDashed Then MyPen.DashStyle = Drawing2D.DashStyle.Dash

        Try
            If MyWT.UseCustomSurface Then
                ' A custom surface is drawn instead of the flat lines, followed by a return. If
                ' that drawing throws, the exception is caught and the flat lines are drawn
                ' instead.
                Call MyWT.CustomSurface.Draw(g, Xo, Yo, MyI, P3.DesignSections(0).WaterSettings(0), MyG, MyFontSmall)
                Exit Sub
            End If

        Catch ex As Exception

        End Try

        ' World to pixel mapping is origin + (value - start) * direction * scale. With Xmin 0,
        ' Xmax 100, scale 2 and Xo 50, x = 30 maps to 110, or to 190 when the X axis is reversed
        ' and counting starts from Xmax.
        If MyG.ReverseX = False Then
            xdirection = 1 : Xstart = MyG.Xmin
        Else
            xdirection = -1 : Xstart = MyG.Xmax
        End If
        If MyG.ReverseY = False Then
            ydirection = 1 : Ystart = MyG.Ymin
        Else
            ydirection = -1 : Ystart = MyG.Ymax
        End If
        ''''''''''''''''''''
        MyPen.Width = 1

        Dim X1 As Double = MyG.Xmin, X2 As Double = 0, X3 As Double = MyG.Xmax, X4 As Double = 0
        ''''LEFT END
        j1 = CInt(Xo + (MyG.Xmin - Xstart) * xdirection * MyScaleX)
        If UseCustomXLIMs Then
            j1 = CInt(Xo + (XcL1 - Xstart) * xdirection * MyScaleX)
            X1 = XcL1
        End If

        ' Both ends of the left line share this pixel height, so the line is horizontal at Z.
        k1 = CInt(Yo + (MyWT.Z - Ystart) * ydirection * MyScaleY)
        'LEFT PILE
        j2 = CInt(Xo + (myWL.X - Xstart) * xdirection * MyScaleX)
        X2 = myWL.X
        If myWL.WallIsInclined Then
            ' For an inclined wall, the face is shifted sideways by tan(BetaWall) times the depth
            ' of Z below the wall top. For example, 10 degrees with Top 100 and Z 80 adds about
            ' 3.53.
            X2 = myWL.X + Math.Tan(myWL.BetaWall * Math.PI / 180.0) * (myWL.Top - MyWT.Z)
            j2 = CInt(Xo + (X2 - Xstart) * xdirection * MyScaleX)
        End If
        k2 = k1
        Dim pileoffset, pilewidthT As Double
        ' The right line starts behind the wall, at its X plus the section's pile width and the
        ' offset for its wall type.
        pileoffset = P3.WallSections(myWL.MyWallIndex).GetPileOffsetBasedOnWallType
        pilewidthT = P3.WallSections(myWL.MyWallIndex).W

        ''''RIGHT PILE
        X3 = myWL.X + pilewidthT + pileoffset
        j3 = CInt(Xo + (X3 - Xstart) * xdirection * MyScaleX)
        If myWL.WallIsInclined Then
            X3 = myWL.X + pilewidthT + pileoffset + Math.Tan(myWL.BetaWall * Math.PI / 180.0) * (myWL.Top - MyWT.Z)
            j3 = CInt(Xo + (X3 - Xstart) * xdirection * MyScaleX)
        End If
        k3 = CInt(Yo + (MyWT.Zexc - Ystart) * ydirection * MyScaleY)

        ''''RIGHT END
        j4 = CInt(Xo + (MyG.Xmax - Xstart) * xdirection * MyScaleX)
        X4 = MyG.Xmax
        If UseCustomXLIMs Then
            X4 = XcR1
            j4 = CInt(Xo + (XcR1 - Xstart) * xdirection * MyScaleX)
        End If

        k4 = k3
        'FROM EACH SIDE
        MyPen.Color = Color.Blue
        If ShowTransparentB Then
            MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
            MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
            MyBrushQ.Color = Color.FromArgb(TranLevel, MyBrushQ.Color.R, MyBrushQ.Color.G, MyBrushQ.Color.B)

        End If

        ' The left line is drawn only when Z lies within the project's Bottom to Top range.
        If MyWT.Z > MyI.Top Or MyWT.Z < MyI.Bottom Then
        Else
            'LEFT
            If MyST.WaterIsPluggedLeft = True Then
                ' This dash style persists into the right-side drawing unless it is reset below.
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
            End If
            g.DrawLine(MyPen, j1, k1, j2, k2)
            DrawWaterMark(g, CInt(((j1 + j2) / 2)), CInt(((k1 + k2) / 2)), ShowTransparentB, TranLevel)
            If Show_WaterElevations Then
                ' The label is Z rounded to one decimal, then the length unit and the flood swell
                ' text for the left side (-1).
                Mys = Math.Round(MyWT.Z, 1) & " " & MyI.UnitL & MyST.FloodSettings.WaterElevationSwellString(-1)
                g.DrawString(Mys, MyFontC, MyBrushQ, _
                  CSng((j1 + j2) / 2 + 20), k1 - 10)

            End If

        End If

        ' If Zexc is out of range, the routine returns here, so no wave symbols are drawn for
        ' either side.
        If MyWT.Zexc > MyI.Top Or MyWT.Zexc < MyI.Bottom Then
            Exit Sub
        Else
            'RIGHT
            If MyST.WaterIsPluggedRight = True Then
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
            Else
                ' Clears a dash left over from a plugged left side, unless dashed drawing was
                ' requested for the whole table.
                If Not ShowDashed Then MyPen.DashStyle = Drawing2D.DashStyle.Solid
            End If

            g.DrawLine(MyPen, j3, k3, j4, k4)
            DrawWaterMark(g, CInt(((j3 + j4) / 2)), CInt(((k3 + k4) / 2)), ShowTransparentB, TranLevel)
            If Show_WaterElevations Then
                Mys = Math.Round(MyWT.Zexc, 1) & " " & MyI.UnitL & MyST.FloodSettings.WaterElevationSwellString(1)
                g.DrawString(Mys, MyFontC, MyBrushQ, _
                  CSng((j3 + j4) / 2 + 20), k3 - 10)

            End If
        End If

        ''''DRAW WAVES
        If MyST.WaveSettings.DesignMethod > 0 Then

            ''''''LEFT

            Dim checkH As Double = MyST.GetSurfaceELleft
            Dim IsRightSide As Boolean
            Dim DirectionRad As Double = Math.PI / 2
            Dim IsSurfaceCalculated As Boolean = True
            ' Design method 13 draws no waves. Otherwise a side gets waves only where its ground
            ' surface lies below its water level.
            If MyST.WaveSettings.DesignMethod = 13 Then
            Else
                If checkH < MyWT.Z Then
                    Dim myWaterType As Integer = MyST.WaveSettings.WaterTypeDirectionLeft(MyST)
                    ' A direction type of 0 means no waves. A type of -1 points the waves at
                    ' -pi/2, and any other value at +pi/2.
                    If myWaterType <> 0 Then
                        IsRightSide = False
                        If myWaterType = -1 Then
                            DirectionRad = -Math.PI / 2
                        End If
                        DrawDeepEX2D.DrawWaveBetweenCoordinates(IsSurfaceCalculated, g, MyG, Xo, Yo, MyST, X1, X2, MyWT.Z, IsRightSide, MyI, DirectionRad)
                    End If

                End If
                checkH = MyST.GetSurfaceELright
                If checkH < MyWT.Zexc Then
                    Dim myWaterType As Integer = MyST.WaveSettings.WaterTypeDirectionRight(MyST)
                    If myWaterType <> 0 Then
                        IsRightSide = True
                        DirectionRad = Math.PI / 2
                        If myWaterType = -1 Then
                            DirectionRad = -Math.PI / 2
                        Else
                            DirectionRad = Math.PI / 2
                        End If
                        ' The right waves span from the back of the wall, X3, to the right plot
                        ' limit, X4, at the Zexc elevation.
                        DrawDeepEX2D.DrawWaveBetweenCoordinates(IsSurfaceCalculated, g, MyG, Xo, Yo, MyST, X3, X4, MyWT.Zexc, _
                                                                IsRightSide, MyI, DirectionRad)
                    End If
                End If
            End If

        End If

        Finally
            MyPen.Dispose()
            MyBrush.Dispose()
            MyBrushQ.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Draws the standard water-level symbol centred at (MyX, MyY). It is a filled downward
    ''' triangle whose tip is 4 px above the level and whose 20 px base is 14 px above it. Below the
    ''' level are three lines at 4, 7 and 10 px, each 3 px shorter per side than the last (20, 14
    ''' and 8 px wide). It creates and disposes its own pen, brush and path.
    ''' </summary>
    Sub DrawWaterMark(ByRef g As Graphics, ByVal MyX As Integer, ByVal MyY As Integer, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer)
        Dim i, ja, jb, Widthh, WallWidthT, WallWidthB As Integer
        Dim ka, kb, k1, k2 As Integer
        Dim MyWidth As Integer = 4
        Dim MyPen As New pen(Color.Blue)
        Dim MyBrush As New SolidBrush(Color.LightBlue)
        Dim j1, j2, j As Integer
        Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
        If ShowTransparentB Then
            MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
            MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)

        End If
        Widthh = 20
        'top triangle.
        j1 = CInt(MyX - Widthh / 2)
        j2 = CInt(MyX + Widthh / 2)
        k1 = CInt(MyY - Widthh / 2 - MyWidth)
        k2 = k1
        j = MyY - MyWidth
        MyPath.Reset()
        ' The three AddLine calls join into one figure, and FillPath closes it into a triangle.
        MyPath.AddLine(MyX, j, j1, k1)
        MyPath.AddLine(j1, k1, j2, k1)
        MyPath.AddLine(MyX, j, j1, k1)
        g.FillPath(MyBrush, MyPath)
        g.DrawPath(MyPen, MyPath)

        For i = 0 To 2
            k1 = CInt(MyY + MyWidth + 3 * i)
            j1 = CInt(MyX - Widthh / 2 + 3 * i)
            j2 = CInt(MyX + Widthh / 2 - 3 * i)
            g.DrawLine(MyPen, j1, k1, j2, k1)
        Next
        MyPath.Dispose()
        MyPen.Dispose()
        MyBrush.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the same symbol sized by MyWidth, with the caller's pen and brush. The gap is MyWidth
    ''' / 5 rounded to an integer, e.g. 12 gives 2. The pen and brush stay owned by the caller and
    ''' are not disposed here. Any transparency applied to their colours remains on them after
    ''' return.
    ''' </summary>
    Sub DrawWaterMark(ByRef g As Graphics, ByVal MyX As Integer, ByVal MyY As Integer, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByVal MyPen As System.Drawing.Pen, ByVal MyBrush As SolidBrush, ByRef MyWidth As Integer)
        Dim i, ja, jb, Widthh, WallWidthT, WallWidthB, MyGap As Integer
        Dim ka, kb, k1, k2 As Integer

        Dim j1, j2, j As Integer
        Dim MyPath As New System.Drawing.Drawing2D.GraphicsPath
        If ShowTransparentB Then
            MyPen.Color = Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
            MyBrush.Color = Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
        End If
        Widthh = MyWidth
        MyGap = MyWidth / 5
        'top triangle.
        j1 = CInt(MyX - Widthh / 2)
        j2 = CInt(MyX + Widthh / 2)
        k1 = CInt(MyY - Widthh / 2 - MyGap)
        k2 = k1
        j = MyY - MyGap
        ' Unlike the fixed-size overload, the triangle's base is also stroked as a separate line.
        g.DrawLine(MyPen, j1, k1, j2, k1)
        MyPath.Reset()
        MyPath.AddLine(MyX, j, j1, k1)
        MyPath.AddLine(j1, k1, j2, k1)
        MyPath.AddLine(MyX, j, j1, k1)
        g.FillPath(MyBrush, MyPath)
        g.DrawPath(MyPen, MyPath)

        For i = 0 To 2
            k1 = CInt(MyY + MyGap + 3 * i)
            j1 = CInt(MyX - Widthh / 2 + 3 * i)
            j2 = CInt(MyX + Widthh / 2 - 3 * i)
            g.DrawLine(MyPen, j1, k1, j2, k1)
        Next
        MyPath.Dispose()

    End Sub
    ''' <summary>
    ''' Marks every point of the groundwater grid with a small X, red if active and grey if not.
    ''' Each point is labelled with its row and column indices and one chosen result value.
    ''' </summary>
    Sub DrawGroundWaterGrid(ByRef g As Graphics, ByRef Pw(,) As GroundWaterPoint, ByRef MyG As GraphSetting, MyI As MODprojectInfo.ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer)
        Dim i, ja, jb, WaterWidth, WaterHeight, j1, j2, asize, WaterBarR As Integer
        Dim ka, kb, k1, j As Integer
        asize = 8
        WaterWidth = 20 : WaterHeight = 8 : WaterBarR = 8
        Dim MyPen As New pen(Color.OrangeRed)
        Dim MyBrush As New SolidBrush(Color.Red)
        Dim hpoint, vpoint As Point
        Dim MyScaleX As Double = MyG.ScaleX
        Dim MyScaleY As Double = MyG.ScaleY
        Dim xdirection, ydirection As Integer
        Dim Xstart, Ystart As Double
        Dim xA, yA As Single
        Dim PrintF As New System.Drawing.Font("Arial", 6, FontStyle.Regular)
        Dim Mys As String = ""
        Dim numS As Integer = 0
        Dim FS As Double
        Dim mytype As Integer = -1
        Dim MYPENW As New pen(Color.DarkRed)
        MYPENW.Width = 3
        ' Later flags win: 11 shows u, 12 H, 15 SVT, 16 SVE and 17 FShyd. Flag 14 selects H only
        ' when none of these is set. For example, flags 11 and 16 together give type 3 (SVE).
        If DrawMyResults(11) Then mytype = 0
        If DrawMyResults(12) Then mytype = 1
        If DrawMyResults(15) Then mytype = 2
        If DrawMyResults(16) Then mytype = 3
        If DrawMyResults(17) Then mytype = 4
        If mytype = -1 Then If DrawMyResults(14) Then mytype = 1


        If MyG.ReverseX = False Then
            xdirection = 1 : Xstart = MyG.Xmin
        Else
            xdirection = -1 : Xstart = MyG.Xmax
        End If
        If MyG.ReverseY = False Then
            ydirection = 1 : Ystart = MyG.Ymin
        Else
            ydirection = -1 : Ystart = MyG.Ymax
        End If
        ''''''''''''''''''''
        MyPen.Width = 1
        With Pw
            For i = 0 To .GetUpperBound(0)
                For ja = 0 To .GetUpperBound(1)
                    j1 = CInt(Xo + (Pw(i, ja).X - Xstart) * xdirection * MyScaleX)
                    ' The vertical pixel is always measured down from Ymax, without ReverseY. For
                    ' example, with Ymax 100 and scale 2, Y 80 sits 40 px below Yo.
                    k1 = CInt(Yo + (MyG.Ymax - Pw(i, ja).Y) * MyScaleY)
                    If Pw(i, ja).IsActive Then
                        MyPen.Color = Color.Red
                    Else
                        MyPen.Color = Color.Gray
                    End If
                    g.DrawLine(MyPen, CInt(j1 - 2), CInt(k1 - 2), CInt(j1 + 2), CInt(k1 + 2))
                    g.DrawLine(MyPen, CInt(j1 - 2), CInt(k1 + 2), CInt(j1 + 2), CInt(k1 - 2))
                    'Flow Type
                    numS = Pw(i, ja).n
                    FS = 0
                    If numS > 0 Then
                        For j = 0 To numS
                            FS += Pw(i, ja).Fr(j)
                        Next
                        FS = Pw(i, ja).Fr(1)
                    End If
                    If Pw(i, ja).IsActive Then
                        MyBrush.Color = Color.Red
                        xA = CInt(j1 + 2)
                        yA = CInt(k1 - 7)
                        ' Active points with a defined head are labelled in blue instead of red.
                        If Pw(i, ja).DefinedHead Then MyBrush.Color = Color.Blue
                        Select Case mytype
                            Case 0
                                'ground vector
                                Mys = i & ", " & ja & "=" & Math.Round(Pw(i, ja).u, MyI.RoundF)

                            Case 1
                                Mys = i & ", " & ja & "=" & Math.Round(Pw(i, ja).H, 2)


                            Case 2
                                Mys = i & ", " & ja & "=" & Math.Round(Pw(i, ja).SVT, MyI.RoundF)
                            Case 3
                                Mys = i & ", " & ja & "=" & Math.Round(Pw(i, ja).SVE, MyI.RoundF)
                            Case 4
                                Mys = i & ", " & ja & "=" & Math.Round(Pw(i, ja).FShyd, 2)


                        End Select


                        g.DrawString(Mys, PrintF, MyBrush, _
                    xA, yA)
                    Else
                        xA = CInt(j1 + 2)
                        yA = CInt(k1 - 7)

                        ' Inactive points show their OnWallIndex in green, except for result types
                        ' 2 and 3, which still show SVT or SVE.
                        Mys = i & ", " & ja & "=" & Pw(i, ja).OnWallIndex
                        Select Case mytype
                            Case 2


                                Mys = i & ", " & ja & "=" & Math.Round(Pw(i, ja).SVT, MyI.RoundF)
                            Case 3
                                Mys = i & ", " & ja & "=" & Math.Round(Pw(i, ja).SVE, MyI.RoundF)
                        End Select

                        MyBrush.Color = Color.Green
                        g.DrawString(Mys, PrintF, MyBrush, _
                    xA, yA)

                    End If

                Next

            Next
        End With
        ' The font and every pen and brush created here are disposed; the Graphics object belongs
        ' to the caller.
        PrintF.Dispose()
        MyPen.Dispose()
        MYPENW.Dispose()
        MyBrush.Dispose()

    End Sub

#End Region


#Region "WATER FOR STAGE OBJECT"


#End Region
End Module
End Namespace
