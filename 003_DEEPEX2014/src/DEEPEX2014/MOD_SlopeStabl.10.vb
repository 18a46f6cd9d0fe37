' Draws slope-stability overlays for one construction stage onto a GDI+ Graphics surface. It also
' builds the assumption text blocks, picks the soil code case, and reads and writes each stage's
' custom slope surfaces as text. Every drawing routine maps model coordinates to pixels as Xo + (x
' - Xmin)*ScaleX and Yo + (Ymax - y)*ScaleY, so the model's upward y becomes the screen's downward
' y. DrawSlopeCriticalAssumptions computes a pixel anchor and hands it to
' DrawSlopeCriticalAssumptionsBase, which draws the text there. CustomSlopeSurfacesToString and
' StringToCustumSlopeSurfaces share one line layout: a header, then per stage a label line, a
' count-minus-one line and each surface's own text, then an end marker.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports DevExpress.Utils.Frames
Imports DevExpress.Printing.Core
Imports DevExpress.XtraPrinting.Native.Parameters

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    ''' <summary>
    ''' Draws the block-analysis segment from BL_PT1 to BL_PT2 as a dark green dimension line. It
    ''' marks the interior division points with small circles and, when OptionShowCoord is set,
    ''' writes each endpoint's model coordinates rounded to 3 decimals beside it.
    ''' </summary>
    Public Sub DrawSlopeBlockRegion(ByRef g As Graphics, ByRef SL As SlopeSearch, ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, Xo As Integer, Yo As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyFont As Font, ByRef OptionShowCoord As Boolean) 'ver 8.545
        Dim x1 As Double = SL.BL_PT1.X
        Dim y1 As Double = SL.BL_PT1.Y
        Dim x2 As Double = SL.BL_PT2.X
        Dim y2 As Double = SL.BL_PT2.Y
        Dim mypen = New Pen(Color.DarkGreen, 1)
        '
        x1 = Xo + (x1 - MyG.Xmin) * MyG.ScaleX
        ' Both ends are converted to pixels before any drawing, so the division points below are
        ' interpolated in pixel space; this is equivalent because the mapping is linear.
        x2 = Xo + (x2 - MyG.Xmin) * MyG.ScaleX
        ' The y axis is flipped: with Yo=20, Ymax=10, y=4 and ScaleY=5 the pixel row is 20 + 6*5 =
        ' 50.
        y1 = Yo + (MyG.Ymax - y1) * MyG.ScaleY
        y2 = Yo + (MyG.Ymax - y2) * MyG.ScaleY
        '
        DrawDimension(g, x1, y1, x2, y2, 10, 0, " ", Color.DarkGreen, MyFontSmall)
        '
        Dim i As Integer
        Dim xC, yC As Integer
        Dim dx = x2 - x1
        Dim dy = y2 - y1
        ' Only the BL_Ndiv-1 interior points are marked. For example, BL_Ndiv=4 gives points at
        ' 1/4, 2/4 and 3/4 of the segment, and a value of 0 or 1 draws no marks.
        If SL.BL_Ndiv > 1 Then
            For i = 1 To SL.BL_Ndiv - 1
                ' DrawEllipse takes the top-left corner of its bounding box, so subtracting 1
                ' centres the 2x2 circle on the division point.
                xC = CInt(x1 + (i * dx / SL.BL_Ndiv) - 1)
                yC = CInt(y1 + (i * dy / SL.BL_Ndiv) - 1)
                g.DrawEllipse(mypen, xC, yC, 2, 2)
            Next
        End If
        'Display the coordinates of points P1 and P2 
        If OptionShowCoord = True Then
            Dim Mystring As String = "(" & CStr(Math.Round(SL.BL_PT1.X, 3)) & ", " & CStr(Math.Round(SL.BL_PT1.Y, 3)) & ")"
            ' The measured width plus 10 px places the P1 label so that it ends 10 px left of x1,
            ' while the P2 label starts 5 px right of x2; the two labels therefore sit outside the
            ' segment.
            Dim MySize As Integer = g.MeasureString(Mystring, MyFont, 100).ToSize.Width
            MySize = MySize + 10
            g.DrawString(Mystring, MyFont, Brushes.Black, x1 - MySize, y1 + 5)
            Mystring = "(" & CStr(Math.Round(SL.BL_PT2.X, 3)) & ", " & CStr(Math.Round(SL.BL_PT2.Y, 3)) & ")"
            g.DrawString(Mystring, MyFont, Brushes.Black, x2 + 5, y2 + 5)
        End If
        mypen.Dispose()
    End Sub

    Public Sub DrawCustomSlopeSurfaces(ByRef g As Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, Xo As Integer, Yo As Integer)
        ' A stage with its own slope assumptions uses that stage's SlopeSR; a negative index from
        ' the lookup falls back to the section default DS.SlopeSR(0).
        Dim Pindex As Integer = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(DS.SlopeStageAssumptions, MyN)
        Dim SL As SlopeSearch
        If Pindex < 0 Then SL = DS.SlopeSR(0) Else SL = DS.SlopeStageAssumptions(Pindex).SlopeSR

        ' Nothing is drawn unless the stage analyses slope stability, the chosen search uses a
        ' user surface, and the stage holds at least one custom surface.
        If DS.Staging(0).S(MyN).AnalyzeSlopeStability = False Then Exit Sub
        If SL.UseUserSurface = False Then Exit Sub
        If DS.Staging(0).S(MyN).CustomSlopeSurface.Count = 0 Then Exit Sub
        ' With Resume Next, a failure while drawing one surface skips that statement, and the loop
        ' continues with the remaining surfaces.
        On Error Resume Next
        ' 
        Dim i As Integer
        Dim xmax As Integer = DS.Staging(0).S(MyN).CustomSlopeSurface.Count - 1
        '
        Dim mypen = New Pen(Color.Red, 1)
        mypen.DashStyle = Drawing2D.DashStyle.Dash
        For i = 0 To xmax
            DS.Staging(0).S(MyN).CustomSlopeSurface(i).Draw(g, Xo, Yo, MyG, mypen)
        Next
        mypen.Dispose()
        '
    End Sub

    ''' <summary>
    ''' Draws the stage's auto-search starting surface as an orange-red dash-dot line. The AUTO_Use
    ''' switch is read from the section default DS.SlopeSR(0), not from any stage-specific search.
    ''' </summary>
    Public Sub DrawAutoSlopeStartSearchSurface(ByRef g As Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, Xo As Integer, Yo As Integer)
        If DS.Staging(0).S(MyN).AnalyzeSlopeStability = False Then Exit Sub
        If DS.SlopeSR(0).AUTO_Use = False Then Exit Sub
        If DS.Staging(0).S(MyN).SlopeAutoSearchStart Is Nothing Then Exit Sub
        '
        On Error Resume Next
        Dim mypen = New Pen(Color.OrangeRed, 1)
        mypen.DashStyle = Drawing2D.DashStyle.DashDot
        DS.Staging(0).S(MyN).SlopeAutoSearchStart.Draw(g, Xo, Yo, MyG, mypen)
        mypen.Dispose()
    End Sub

    ''' <summary>
    ''' Finds where to place the critical-surface text from the centre-search rectangle, then
    ''' delegates the text itself to DrawSlopeCriticalAssumptionsBase. Any error jumps to L1, which
    ''' skips the text but still disposes the pen.
    ''' </summary>
    Public Sub DrawSlopeCriticalAssumptions(ByRef g As Graphics, ByRef SLP As SlopePoint, ByRef SL As SlopeSearch, ByRef SF As SlidingSurface, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyG As GraphSetting, ByRef MyFont As Font, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyN As Integer)  'ver 8545
        On Error GoTo L1
        Dim xp(0 To 3) As Double
        Dim yp(0 To 3) As Double
        Dim xc(0 To 3) As Integer
        Dim yc(0 To 3) As Integer
        Dim endcoord, topcoord As Integer
        Dim i As Integer
        '
        Dim mypen = New Pen(Color.DarkBlue, 1)
        'Compute slope of auto search surface
        Dim x1, x2, y1, y2 As Double
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim myY As Double
        Dim myX As Double
        ' These two flags, derived from CenterSearchMethod, choose whether the rectangle is given
        ' by exact coordinates and whether a single centre and radius is used; both decide the
        ' branches below.
        Dim UseExactCoord As Boolean = SlopeReturnUseExactCoord(SL.CenterSearchMethod, True)
        Dim UseSingleCenterRad As Boolean = SlopeReturnUseSingleCenterRad(SL.CenterSearchMethod, False)
        ' In relative mode the rectangle's corners are offsets from the wall's X and Top at stage
        ' Windex. The diagonal length MyR and its angle are then split into the width myX and
        ' height myY.
        If UseExactCoord = False Then
            x1 = DS.Staging(Windex).MyWall.X + SL.xL
            x2 = DS.Staging(Windex).MyWall.X + SL.xR
            y1 = DS.Staging(Windex).MyWall.Top + SL.yT
            y2 = DS.Staging(Windex).MyWall.Top + SL.yB
            Dim MYbeta As Double = FindAnglefromX(x2, y2, x1, y1)
            ' The diagonal angle is shifted by -3π/2 plus the rotation in radians; a Rotation of
            ' 90 degrees adds π/2 before the sine and cosine split MyR into myX and -myY.
            MYbeta = MYbeta - 3 / 2 * PI + (SL.Rotation * PI / 180)
            Dim MyR As Double = Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
            myX = MyR * Sin(MYbeta)
            myY = -MyR * Cos(MYbeta)
        Else
            ' In exact mode the rectangle is anchored at (Xc, Yc), and DXX and DZZ are used
            ' directly as its extents.
            x1 = SL.Xc
            x2 = x1 + SL.DXX
            y1 = SL.Yc
            y2 = y1 + SL.DZZ
            myY = y2 - y1
            myX = x2 - x1
        End If
        '
        xp(0) = x1
        yp(0) = y1
        xp(1) = x1 + myX
        yp(1) = yp(0)
        xp(2) = xp(1)
        yp(2) = y1 + myY
        xp(3) = xp(0)
        yp(3) = y1 + myY
        '
        Dim RotAngle As Double = -SL.Rotation * PI / 180
        Rotate_CoordinatesMult(xp, yp, xp(0), yp(0), RotAngle)
        '
        i = 0
        '
        If SL.UseUserSurface = False And UseSingleCenterRad = False Then
            xc(i) = CInt(Xo + (xp(i) - MyG.Xmin) * ScaleX)
            yc(i) = CInt(Yo + (MyG.Ymax - yp(i)) * ScaleY)

            '
            endcoord = xc(i)
            topcoord = yc(i)
            '
            For i = 1 To 3
                xc(i) = CInt(Xo + (xp(i) - MyG.Xmin) * ScaleX)
                yc(i) = CInt(Yo + (MyG.Ymax - yp(i)) * ScaleY)
                endcoord = Max(endcoord, xc(i))
                topcoord = Min(yc(i), topcoord)
            Next
            endcoord = endcoord + 25
        Else
            endcoord = CInt(Xo + (xp(i) - MyG.Xmin) * ScaleX)
            topcoord = CInt(Yo + (MyG.Ymax - yp(i)) * ScaleY + 10)
        End If
        DrawSlopeCriticalAssumptionsBase(g, SLP, SL, SF, MyG, MyFont, endcoord, topcoord, DS, MyN)
        '
L1:
        If mypen IsNot Nothing Then mypen.Dispose()
    End Sub

    ''' <summary>
    ''' Builds and draws the critical-surface report at (MyX, MyY). The report holds the method name
    ''' and any suggested minimum FS, then the found wedge angles and the tension crack, then the
    ''' surface kind with the wedge search ranges, and finally the exit points. Type values other
    ''' than 0, 1 and 3 leave the method name empty.
    ''' </summary>
    Public Sub DrawSlopeCriticalAssumptionsBase(ByRef g As Graphics, ByRef SLP As SlopePoint, ByRef SS As SlopeSearch, ByRef SF As SlidingSurface, MyG As GraphSetting, ByRef MyFont As Font, ByRef MyX As Integer, ByRef MyY As Integer, ByRef DS As DesignSection, ByRef MyN As Integer)
        Dim Myst As String = "" 'Type
        '
        Select Case SS.Type
            Case 0
                Myst = "Bishop"
            Case 1
                Myst = "Morgenstern-Price"
            Case 3
                Myst = "Spencer"
        End Select
        '
        If DS.Staging(0).S(MyN).FSslopeMinSuggested > 0 Then
            Myst = Myst & ", FSsuggested.min = " & CStr(Math.Round(DS.Staging(0).S(MyN).FSslopeMinSuggested, 3))
        End If

        '
        Dim Mystring, MyAssump As String
        ' The & operator treats the unassigned Mystring as an empty string, so the first line is
        ' just the method text.
        Mystring = Mystring & Myst & vbCrLf
        '
        Myst = ""
        '
        If SS.UseUserSurface = True Then
            Myst = "User specified surface"
        Else
            If SS.UseBlockAnalysis = True Then
                Myst = "Block analysis"
            Else
                Myst = "Circular surface x=" & CStr(Math.Round(SLP.X, 3)) & DS.ProjectInfo.UnitL & ", y= " & CStr(Math.Round(SLP.Y, 3)) & DS.ProjectInfo.UnitL & ", R= " & CStr(Math.Round(SF.R, 3)) & DS.ProjectInfo.UnitL
            End If
        End If
        Myst = Myst & vbCrLf
        '
        MyAssump = ""
        ' The found active wedge angle is shown only when its sweep is enabled, whereas the
        ' passive angle is shown whenever passive wedges are included.
        If SS.UseUserSurface = False Then
            If SS.IncludeAct = True Then
                If SS.Sweep_ActUse = True Then
                    MyAssump = "Active wedge: " & CStr(Math.Round(SF.Act_Angle, 3)) & " deg"
                End If
            End If
            If SS.IncludePas = True Then
                If SS.IncludeAct = True Then MyAssump = MyAssump + ", "
                MyAssump = MyAssump & "passive wedge: " & CStr(Math.Round(SF.Pas_Angle, 3)) & " deg"
            End If
            If MyAssump <> "" Then Mystring = Mystring & MyAssump & vbCrLf
            '
            MyAssump = ""
            If SS.UseTensionCrack = True Then
                If SS.Crack_Auto = True Then
                    MyAssump = "Auto depth"
                Else
                    MyAssump = "User depth= " & CStr(Math.Round(SS.Crack_Depth, 3)) & DS.ProjectInfo.UnitL
                End If
                If SS.Crack_FillWithWater = True Then MyAssump = MyAssump + ", filled with water"
                Mystring = Mystring & "Tension crack: " & MyAssump & vbCrLf
            End If
        End If
        ' These range lines are appended to Myst, which still holds the surface line. They are
        ' therefore printed after the tension-crack line, even though they are built later.
        If SS.UseUserSurface = False Then
            If SS.IncludeAct = True Then
                MyAssump = ""
                If SS.Sweep_ActUse = True Then MyAssump = " (+-" & CStr(SS.Sweep_Act) & ")"
                Myst = Myst & " Active wedge " & CStr(SS.A_act) & " deg" & MyAssump & vbCrLf
            End If
            If SS.IncludePas = True Then
                MyAssump = ""
                If SS.Sweep_PasUse = True Then MyAssump = " (+-" & CStr(SS.Sweep_Pas) & ")"
                Myst = Myst & " Passive wedge " & CStr(SS.A_pas) & " deg" & MyAssump & vbCrLf
            End If
        End If
        Mystring = Mystring & Myst
        '
        Myst = "(Left exit pt: " & CStr(Math.Round(SF.Slices(0).Xs1, 3)) & DS.ProjectInfo.UnitL & ", " & CStr(Math.Round(SF.Slices(0).ZT1, 3)) & DS.ProjectInfo.UnitL & ")" & vbCrLf
        Mystring = Mystring & Myst
        Dim imax As Integer = SF.Slices.GetUpperBound(0)
        Myst = "(Right exit pt: " & CStr(Math.Round(SF.Slices(imax).Xs2, 3)) & DS.ProjectInfo.UnitL & ", " & CStr(Math.Round(SF.Slices(imax).ZT2, 3)) & DS.ProjectInfo.UnitL & ")" & vbCrLf
        Mystring = Mystring & Myst
        '
        g.DrawString(Mystring, MyFont, Brushes.Black, MyX, MyY)
    End Sub

    ''' <summary>
    ''' Draws both the left and the right auto-search x-range bars with the same scaling.
    ''' </summary>
    Public Sub DrawSlopeAutoSearchXlimits(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef S As SlopeSearch, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        DrawSlopeAutoLeftSearchXlimits(g, Xo, Yo, MyG, MyN, S, DS, P3)
        DrawSlopeAutoRightSearchXlimits(g, Xo, Yo, MyG, MyN, S, DS, P3)
    End Sub

    ''' <summary>
    ''' The bar is drawn horizontally at the larger of the two Y_SurfaceGeneral values at the range
    ''' ends; for example, values of 3.2 and 4.0 put both ends at 4.0.
    ''' </summary>
    Public Sub DrawSlopeAutoLeftSearchXlimits(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef S As SlopeSearch, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        Dim ymin As Double = Y_SurfaceGeneral(MyN, S.AUTO_XLmin, DS, P3)
        Dim ymax As Double = Y_SurfaceGeneral(MyN, S.AUTO_XLmax, DS, P3)
        ymin = Max(ymin, ymax)
        ymax = ymin
        '
        Dim xx1, xx2, yy1, yy2 As Integer
        xx1 = CInt(Xo + (S.AUTO_XLmin - MyG.Xmin) * MyG.ScaleX)
        xx2 = CInt(Xo + (S.AUTO_XLmax - MyG.Xmin) * MyG.ScaleX)
        yy1 = CInt(Yo + (MyG.Ymax - ymin) * MyG.ScaleY)
        yy2 = yy1
        DrawDimension(g, xx1, yy1, xx2, yy2, 10, 0, "Left search", Color.DarkGreen, MyFontSmall)
    End Sub

    ''' <summary>
    ''' Mirrors the left-range routine, using AUTO_XRmin and AUTO_XRmax and the label "Right
    ''' search".
    ''' </summary>
    Public Sub DrawSlopeAutoRightSearchXlimits(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyN As Integer, ByRef S As SlopeSearch, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        Dim ymin As Double = Y_SurfaceGeneral(MyN, S.AUTO_XRmin, DS, P3)
        Dim ymax As Double = Y_SurfaceGeneral(MyN, S.AUTO_XRmax, DS, P3)
        ymin = Max(ymin, ymax)
        ymax = ymin
        '
        Dim xx1, xx2, yy1, yy2 As Integer
        xx1 = CInt(Xo + (S.AUTO_XRmin - MyG.Xmin) * MyG.ScaleX)
        xx2 = CInt(Xo + (S.AUTO_XRmax - MyG.Xmin) * MyG.ScaleX)
        yy1 = CInt(Yo + (MyG.Ymax - ymin) * MyG.ScaleY)
        yy2 = yy1
        DrawDimension(g, xx1, yy1, xx2, yy2, 10, 0, "Right search", Color.DarkGreen, MyFontSmall)
    End Sub


    ''' <summary>
    ''' Builds and draws the general search assumptions: the method, the surface definition, the
    ''' soil code or nail factor line, the tension crack, the wedge ranges and the sliding
    ''' direction. The tension-crack line goes straight into Mystring while the other lines collect
    ''' in Myst, so the crack line appears before the surface line.
    ''' </summary>
    Public Sub DrawSlopeGeneralAssumptionsBase(ByRef g As Graphics, ByRef SLP As SlopePoint, ByRef SS As SlopeSearch, MyG As GraphSetting, ByRef MyFont As Font, ByRef MyX As Integer, ByRef MyY As Integer, ByRef DS As DesignSection, ByRef MyN As Integer)
        Dim Myst As String = "" 'Type
        Dim MySt2 As String = ""
        Select Case SS.Type
            Case 0
                Myst = "Bishop"
            Case 1
                Myst = "Morgenstern-Price"
            Case 3
                Myst = "Spencer"
        End Select
        '
        Dim Mystring, MyAssump As String

        Mystring = Mystring & Myst & vbCrLf
        '
        Myst = ""
        If SS.UseUserSurface = True Then
            Myst = "User specified surface"
        Else
            If SS.UseBlockAnalysis = True Then
                Myst = "Block analysis"
                MySt2 = ": PT1 (" & CStr(Math.Round(SS.BL_PT1.X, 3)) & DS.ProjectInfo.UnitL & ", " & CStr(Math.Round(SS.BL_PT1.Y, 3)) & DS.ProjectInfo.UnitL & "), PT2 (" & CStr(Math.Round(SS.BL_PT2.X, 3)) & DS.ProjectInfo.UnitL & ", " & CStr(Math.Round(SS.BL_PT2.Y, 3)) & DS.ProjectInfo.UnitL & ")"
                Myst = Myst & MySt2
            Else
                Myst = "Circular surface x=" & CStr(Math.Round(SLP.X, 3)) & DS.ProjectInfo.UnitL & ", y= " & CStr(Math.Round(SLP.Y, 3)) & DS.ProjectInfo.UnitL
                ' A single radius is shown alone. Otherwise radius-point and exact-radius ranges
                ' are each added on their own line whenever they are enabled, so both can appear.
                If SS.UseSingleRadius = True Then
                    Myst = Myst & ", Rsingle= " & CStr(Math.Round(SS.rSingle, 3)) & DS.ProjectInfo.UnitL
                Else
                    If SS.UseRadiiPoints = True Then
                        MySt2 = "R: Rpt1 (" & CStr(Math.Round(SS.RPstart.X, 3)) & DS.ProjectInfo.UnitL & ", " & CStr(Math.Round(SS.RPstart.Y, 3)) & DS.ProjectInfo.UnitL & "), Rpt2 (" & CStr(Math.Round(SS.RPfinish.X, 3)) & DS.ProjectInfo.UnitL & ", " & CStr(Math.Round(SS.RPfinish.Y, 3)) & DS.ProjectInfo.UnitL & ")"
                        Myst = Myst & vbCrLf & MySt2
                        MySt2 = ""
                    End If
                    If SS.UseExactRadius = True Then
                        MySt2 = "R: R1= " & CStr(Math.Round(SS.R_Start, 3)) & DS.ProjectInfo.UnitL & ", R2= " & CStr(Math.Round(SS.R_Fin, 3)) & DS.ProjectInfo.UnitL
                        Myst = Myst & vbCrLf & MySt2
                        MySt2 = ""
                    End If
                End If
            End If
        End If
        '

        Myst = Myst & vbCrLf
        '
        If SS.UseCustomSoilCode = True Then
            MySt2 = "Design approach: " & SoilCodes(SS.SoilCode_Index).Name & ", Case: " & SoilCodes(SS.SoilCode_Index).S(SS.SoilCode_Case).Name
            If DS.SoilNails.Count <> 0 Then
                If SS.SoilNails_UseQskinTests = True Then MySt2 = MySt2 + ", FS qS.nails tests= " & SoilCodes(SS.SoilCode_Index).S(SS.SoilCode_Case).F_QskinNailsTests Else MySt2 = MySt2 + ", FS qS.nails charts= " & SoilCodes(SS.SoilCode_Index).S(SS.SoilCode_Case).F_QskinNails
            End If
            Myst = Myst & MySt2 & vbCrLf
        Else
            If DS.Staging(0).S(0).UseMultipleCodes = True Then
                If SS.SoilNails_UseQskinTests = True Then
                    MySt2 = "Soil nails FS qS.nails tests"
                Else
                    MySt2 = "Soil nails qS.nails charts"
                End If
                Myst = Myst & MySt2 & vbCrLf
            Else
                If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                    If SS.SoilNails_UseQskinTests = True Then
                        MySt2 = "Soil nails FS qS.nails tests= " & SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_QskinNailsTests
                    Else
                        MySt2 = "Soill nails FS qS.nails charts= " & SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_QskinNails
                    End If
                    Myst = Myst & MySt2 & vbCrLf
                End If
            End If
        End If
        '
        MyAssump = ""
        If SS.UseUserSurface = False Then
            MyAssump = ""
            If SS.UseTensionCrack = True Then
                If SS.Crack_Auto = True Then
                    MyAssump = "Auto depth"
                Else
                    MyAssump = "User depth= " & CStr(Math.Round(SS.Crack_Depth, 3)) & DS.ProjectInfo.UnitL
                End If
                If SS.Crack_FillWithWater = True Then MyAssump = MyAssump + ", filled with water"
                Mystring = Mystring & "Tension crack: " & MyAssump & vbCrLf
            End If
        End If
        '
        If SS.UseUserSurface = False Then
            If SS.IncludeAct = True Then
                MyAssump = ""
                If SS.Sweep_ActUse = True Then MyAssump = " (+-" & CStr(SS.Sweep_Act) & ")"
                Myst = Myst & " Active wedge " & CStr(SS.A_act) & " deg" & MyAssump & vbCrLf
            End If
            If SS.IncludePas = True Then
                MyAssump = ""
                If SS.Sweep_PasUse = True Then MyAssump = " (+-" & CStr(SS.Sweep_Pas) & ")"
                Myst = Myst & " Passive wedge " & CStr(SS.A_pas) & " deg" & MyAssump & vbCrLf
            End If
        End If
        ' Modes -1, 1 and 2 add one sentence each; mode 0 and any other value add nothing.
        Select Case SS.DrivingSideMode
            Case -1
                Myst = Myst & "Sliding towards right." & vbCrLf
            Case 0
            Case 1
                Myst = Myst & "Sliding towards let." & vbCrLf
            Case 2
                Myst = Myst & "Sliding from highest EL." & vbCrLf
        End Select
        Mystring = Mystring & Myst
        g.DrawString(Mystring, MyFont, Brushes.Black, MyX, MyY)

    End Sub
    '
    Public Sub GenerateSlidingSurfaceTable(ByRef SF As SlidingSurface, ByRef SS As SlopeSearch, ByRef SLP As SlopePoint, ByRef S As String(,))

    End Sub

    ''' <summary>
    ''' For every stage index from 0 to GetNumberOfStages inclusive, marks the slope results as not
    ''' calculated and clears the intermediate surface.
    ''' </summary>
    Public Sub EraseIntermediateSlopeSurfaces(ByRef DS As DesignSection)
        For i = 0 To DS.GetNumberOfStages
            DS.Staging(0).S(i).SlopeStabIsCalculated = False
            DS.Staging(0).S(i).SlopeSurfaceIntermediate = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Starts from a case set by Set_SoilCodeCase and replaces it with the first match in this
    ''' order: multiple codes (case 0 of UserSoilCodes(UserCodeCase1)), the search's custom code,
    ''' then the stage's code. UsesAcodeB is set True only when a replacement happens; otherwise it
    ''' keeps the caller's value.
    ''' </summary>
    Public Function ReturnSlopeCodeCase(ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef UserCodeCase1 As Integer, ByRef DS As DesignSection, ByRef SL As SlopeSearch, ByRef UsesAcodeB As Boolean) As SoilCodeCase
        ReturnSlopeCodeCase = New SoilCodeCase
        Call Set_SoilCodeCase(ReturnSlopeCodeCase, 1, False)
        '
        If DS.Staging(0).S(0).UseMultipleCodes = True Then
            ReturnSlopeCodeCase = UserSoilCodes(UserCodeCase1).S(0).Clone
            UsesAcodeB = True
        Else
            If SL.UseCustomSoilCode = True Then
                ReturnSlopeCodeCase = SoilCodes(SL.SoilCode_Index).S(SL.SoilCode_Case).Clone
                UsesAcodeB = True
            Else
                If DS.Staging(0).S(MyN).SoilCode_Use = True Then
                    ReturnSlopeCodeCase = SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case)
                    UsesAcodeB = True
                End If
            End If
        End If
    End Function

    'ver 1.25.01.07
    Public Function CustomSlopeSurfacesToString(ByRef DS As DesignSection, ByRef DIVS As String, ByRef MyVER As Double) As String
        ' The layout is the header line, then for each stage a "*STAGE i" line, a line with the
        ' surface count minus one, and each surface's ToString text, followed by the end marker. A
        ' stage with two surfaces writes "1", and a stage with none writes "-1".
        Dim Mystring As String = "* START CUSTOM SLOPE FAILURE DATA" & vbCrLf
        Dim i As Integer
        Dim j As Integer
        '
        Dim Ntot As Integer = DS.GetNumberOfStages
        For i = 0 To Ntot
            Mystring = Mystring + "   *STAGE " & CStr(i) & vbCrLf
            '
            Dim k = DS.Staging(0).S(i).CustomSlopeSurface.Count - 1
            Mystring &= CStr(k) & vbCrLf
            If k >= 0 Then
                For j = 0 To k
                    Dim st As String = DS.Staging(0).S(i).CustomSlopeSurface(j).ToString(DIVS, MyVER)
                    Mystring = Mystring & st
                Next
            End If
            '
        Next
        Mystring = Mystring + "* END CUSTOM SLOPE FAILURE DATA" & vbCrLf
        Return Mystring
    End Function

    'ver 1.25.01.07
    Public Sub StringToCustumSlopeSurfaces(ByRef e As String, ByRef n As Integer, ByRef DS As DesignSection, ByRef DIVS As String, ByRef MyVER As Double)
        ' Reads the layout written by CustomSlopeSurfacesToString starting at offset n. Each line
        ' advances n by its length plus 2 for vbCrLf, so n ends just past the end marker. Every
        ' stage is cleared first, and for versions up to 8.175 the routine stops there with n
        ' unchanged. The stage count comes from DS, not from the text.
        Dim Mystring As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        '
        Dim Ntot As Integer = DS.GetNumberOfStages
        For i = 0 To Ntot
            DS.Staging(0).S(i).CustomSlopeSurface.Clear()
        Next
        If MyVER <= 8.175 Then Exit Sub
        ' Skips the header line.
        k = e.IndexOf(vbCrLf, n)
        Mystring = e.Substring(n, k - n)
        n = n + Mystring.Length + 2
        For i = 0 To Ntot
            ' Skips the "*STAGE" label line; the next line holds the count minus one, so l=-1
            ' reads no surfaces.
            k = e.IndexOf(vbCrLf, n)
            Mystring = e.Substring(n, k - n)
            n = n + Mystring.Length + 2
            k = e.IndexOf(vbCrLf, n)
            Mystring = e.Substring(n, k - n)
            l = CInt(Mystring)
            n = n + Mystring.Length + 2
            '
            If l >= 0 Then
                ' This loop advances n only through FromString, so each call must leave n just
                ' after its surface's text for the next read to line up.
                For j = 0 To l
                    DS.Staging(0).S(i).CustomSlopeSurface.Add(New SurfaceLine)
                    DS.Staging(0).S(i).CustomSlopeSurface(j).FromString(e, DIVS, n, MyVER)
                Next
            End If
            '
        Next
        ' Consumes the end-marker line so that n points at whatever data follows.
        k = e.IndexOf(vbCrLf, n)
        Mystring = e.Substring(n, k - n)
        n = n + Mystring.Length + 2
    End Sub


End Module
End Namespace
