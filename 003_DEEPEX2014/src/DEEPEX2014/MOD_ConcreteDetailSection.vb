' Builds the analysis model of a concrete cross-section: an outline polygon sliced into strips at
' the inclination angle, plus longitudinal bars, ties and prestressing bars.
' SetFromConcreteSection and SetFromSlabSection are the entry points. Each resets the shared bar
' lists, picks a shape builder that creates MyPoly and may place bars, then resets rebar
' connections, builds SectionInfo, sets Divisions and computes the plastic centroid PL. Because
' Divisions is written only at the end, the shape builders of one call use the value left by the
' previous call. The module also has point-to-line helpers, a unit converter for LongBar and a
' picture report filler.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Public Module MOD_ConcreteDetailSection
    ''' <summary>
    ''' One pen shared by every caller of the module, created when the module is first used;
    ''' disposing it affects all users.
    ''' </summary>
    Public MyHighlightPen As New Pen(Color.Orange, 2)

    ''' <summary>
    ''' Hands the line (point S0 and angle) and point S to Mod_Math.FindProjectionPointToLine,
    ''' passing Sp's coordinates as the arguments that receive the foot point, and returns that
    ''' routine's flag unchanged.
    ''' </summary>
    Public Function Snode_FindProjectionPointToLine(ByRef S0 As sNode, ByRef angle As Double, ByRef S As sNode, ByRef Sp As sNode) As Boolean
        Dim Found As Boolean = Mod_Math.FindProjectionPointToLine(S0.y, S0.x, angle, S.x, S.y, Sp.x, Sp.y)
        Return Found
    End Function
    ''' <summary>
    ''' Subtracts the line angle from the angle Mod_Math.FindAnglefromX gives for the two points and
    ''' tests the sign of the sine. Sine &gt;= 0 means the difference lies in [0, π] modulo 2π, so
    ''' points on the line count as left. With angle 0, a point angle of π/2 gives True and 3π/2
    ''' gives False. Any runtime error jumps to L0 and returns the default False.
    ''' </summary>
    Public Function Snode_IsLeftFromLine(ByRef S0 As sNode, ByRef angle As Double, ByRef S As sNode) As Boolean
        On Error GoTo L0
        Dim AngPoint As Double = Mod_Math.FindAnglefromX(S.x, S.y, S0.x, S0.y)
        Dim dAng As Double = AngPoint - angle
        If Math.Sin(dAng) >= 0 Then
            Snode_IsLeftFromLine = True
        End If
L0:
    End Function
    ''' <summary>
    ''' Same projection as the sNode overload, for sNodeCl arguments.
    ''' </summary>
    Public Function Snode_FindProjectionPointToLine(ByRef S0 As sNodeCl, ByRef angle As Double, ByRef S As sNodeCl, ByRef Sp As sNodeCl) As Boolean
        Dim Found As Boolean = Mod_Math.FindProjectionPointToLine(S0.y, S0.x, angle, S.x, S.y, Sp.x, Sp.y)
        Return Found
    End Function
    ''' <summary>
    ''' Same side test as the sNode overload, for sNodeCl arguments, including the False result on
    ''' error.
    ''' </summary>
    Public Function Snode_IsLeftFromLine(ByRef S0 As sNodeCl, ByRef angle As Double, ByRef S As sNodeCl) As Boolean
        On Error GoTo L0
        Dim AngPoint As Double = Mod_Math.FindAnglefromX(S.x, S.y, S0.x, S0.y)
        Dim dAng As Double = AngPoint - angle
        If Math.Sin(dAng) >= 0 Then
            Snode_IsLeftFromLine = True
        End If
L0:
    End Function
    ''' <summary>
    ''' Converts the bar data through MOD_Concrete.ModifyUnits_Rebar first, then scales the
    ''' positions POS1/POS2 by U.L and the coordinates X/Y by U.Dmm. Only POS1 and POS2 are rounded
    ''' to 3 decimals. Every call multiplies again, so a second call on the same bar converts it
    ''' twice.
    ''' </summary>
    Public Sub ModifyUnits_LongBar(ByRef L As LongBar, ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
        MOD_Concrete.ModifyUnits_Rebar(L.RB, U, DoRound)
        L.POS1 *= U.L
        L.POS2 *= U.L
        L.X *= U.Dmm
        L.Y *= U.Dmm
        If DoRound Then
            L.POS1 = Math.Round(L.POS1, 3)
            L.POS2 = Math.Round(L.POS2, 3)
        End If
    End Sub
    ''' <summary>
    ''' Clears the text, then adds one PictureBox per image as a child control of the box. The boxes
    ''' keep the default location, so they all sit at the top-left corner. An empty list gives a
    ''' zero-length array and adds nothing.
    ''' </summary>
    Public Sub PopulateRichTextMathReport(ByRef R As RichTextBox, ByRef img1 As List(Of Image))

        R.Text = ""
        Dim PBX(img1.Count - 1) As PictureBox
        For I = 0 To img1.Count - 1
            PBX(I) = New PictureBox
            PBX(I).Image = img1(I)
            R.Controls.Add(PBX(I))
        Next
    End Sub

    Partial Public Class ConcreteDetailedSection
        ''' <summary>
        ''' Slices added by SetPolyAllSteelBeams when the section has steel beams; cleared at the
        ''' start of SetFromConcreteSection.
        ''' </summary>
        Public PolyBeams As New List(Of classPolygonSlice)
        ''' <summary>
        ''' Tie and stirrup lines. Both entry points clear it, and the shear builders and
        ''' AddPrestressShearBars append to it.
        ''' </summary>
        Public MyRV As New List(Of RebarShear)
        ''' <summary>
        ''' Cleared to Nothing at the start of SetFromConcreteSection before any prestress bars are
        ''' placed.
        ''' </summary>
        Public MyRBprestress() As RebarPositioned
        ''' <summary>
        ''' Plastic centroid, recomputed last by both entry points after all bars are in place.
        ''' </summary>
        Public PL As New sNodeCl
        ''' <summary>
        ''' Angle passed to every classPolygonSlice built here. The entry points set it before
        ''' calling a shape builder.
        ''' </summary>
        Public Incline As Double
        ''' <summary>
        ''' Slice count used to derive strip spacing. For a 40 by 60 rectangle, 200 gives
        ''' min(20,30)·2/200 = 0.2. It is overwritten to 300 or 200 only after the shapes are built.
        ''' </summary>
        Public Divisions As Integer = 200
        Public Type As Integer
        Public GRP As GraphicsPath
        Public Describe As String
        Public SectionInfo As String
        Public IsBeam As Boolean

        ''' <summary>
        ''' Only returns the incline from the load; Incline is left as it is, so a caller must pass
        ''' the value as ang to an entry point.
        ''' </summary>
        Function SetInclinationFromLoad(ByRef P As PointLoading, ByRef P_Type As Integer) As Double
            Return P.ReturnMomentIncline(False, P_Type)
        End Function
        ''' <summary>
        ''' Outlines are built before bars, user bars before prestress, and the connection reset,
        ''' section info and centroid run last, after every bar exists.
        ''' </summary>
        Public Sub SetFromConcreteSection(ByRef S As ConcreteSection, ByRef ang As Double, ByRef OptSetReinforcement1 As Boolean, ByRef OptReSlice As Boolean, ByRef OptConsiderSectionPlacements As Boolean, ByRef SEC_POS As Integer, ByRef isBeam1 As Boolean, ByRef GeneralMode As Integer, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' ConsiderRebars controls automatic bar placement inside the shape builders.
            ' User-defined bars switch it off because they are added later from user lines.
            Dim ConsiderRebars As Boolean = OptSetReinforcement1
            Dim OptSetReinforcement As Boolean = True
            If S.UseUserRebars Then ConsiderRebars = False
            IsBeam = isBeam1
            Incline = ang
            ' Scale factor for all dimensions; at 1, section sizes pass through unchanged.
            Dim C As Double = 1
            RebarMatIndex = S.RebarMatIndex
            ConcMatIndex = S.ConcMatIndex
            ' Clears all earlier results so that bars from a previous section cannot carry over.
            PolyBeams.Clear()
            MyRB = Nothing
            MyRV.Clear()
            MyRBprestress = Nothing
            Me.Type = S.Type

            Dim AddPrestress As Boolean = True
            ' For types other than 9 and 10, prestress type 1 disables both automatic and user
            ' bars, and prestress type 0 disables prestress. Other prestress types keep both.
            If S.Type <> 9 And S.Type <> 10 Then
                Select Case S.PRS.PrestressType
                    Case 1
                        ConsiderRebars = False
                        OptSetReinforcement = False
                    Case 0
                        AddPrestress = False
                End Select
            End If
            ' Type 0 is a rectangle whose width is the larger of Bf and Tw. Type 5 builds nothing,
            ' and types with no branch call no shape builder. Types 9 and 10 get a 36-sided circle
            ' without bars or prestress; for type 9 the diameter is zero unless the steel section
            ' has concrete.
            Select Case S.Type
                Case 0
                    SetFromRectangle(S, S.H * C, Math.Max(S.Bf, S.Tw) * C, ConsiderRebars, OptReSlice, S.UseSingleLayer)
                Case 4
                    SetFromCircle(S, S.H * C, 36, 0, 0, ConsiderRebars, OptReSlice)
                Case 3
                    SetFromGammaSection(S, S.Bf * C, S.Tf * C, S.H * C, S.Tw * C, False, ConsiderRebars, OptReSlice)
                Case 2
                    SetFromReverseTsection(S, S.Bf * C, S.Tf * C, S.H * C, S.Tw * C, ConsiderRebars, OptReSlice)
                    'reverse
                Case 1
                    SetFromTsection(S, S.Bf * C, S.Tf * C, S.H * C, S.Tw * C, ConsiderRebars, OptReSlice)
                    'simple
                Case 5

                Case 7
                    SetFromCircleHollow(S, S.H * C, 36, 0, 0, ConsiderRebars, OptReSlice, S.Dinside * C)
                Case 8
                    SetFromOctagon(S, S.H * C, 0, 0, ConsiderRebars, OptReSlice)
                Case 9
                    If (S.SteelSecHasConc) Then
                        SetFromCircle(S, S.H * C, 36, 0, 0, False, OptReSlice)
                    Else
                        SetFromCircle(S, 0, 36, 0, 0, False, OptReSlice)
                    End If
                    AddPrestress = False
                Case 10
                    SetFromCircle(S, S.H * C, 36, 0, 0, False, OptReSlice)
                    AddPrestress = False
            End Select
            'set steel beams
            If S.HasSteelBeams Then SetPolyAllSteelBeams(S, OptReSlice)

            ' User lines are read only in GeneralMode 1 or 2. The shear call receives
            ' ConsiderRebars, which is always False here because UseUserRebars cleared it.
            If OptSetReinforcement Then
                If (GeneralMode = 1 Or GeneralMode = 2) Then
                    If S.UseUserRebars Then
                        SetBarsFromUserLines(S, OptConsiderSectionPlacements, SEC_POS)
                        SetGeneralShearReinforcementWithUserRebars(S, ang, ConsiderRebars, OptConsiderSectionPlacements, SEC_POS, IsBeam)
                    End If
                End If
            End If
            ' Layout 0 places a bar circle of radius D/2, layout 2 a D by B rectangle with its own
            ' counts, and layout 3 user lines. Layout 1 is a square whose second count is
            ' NbarsX−2, clamped at zero: 5 gives 5 and 3, and 1 gives 1 and 0.
            If AddPrestress Then
                Select Case S.PRS.PrestressBarLayout
                    Case 0
                        SetPRSReinforcement_Circular(S, S.PRS.PrestressBar_D / 2, 0, 0)
                    Case 1
                        Dim Dx As Double = S.PRS.PrestressBar_D / 2
                        SetReinforcement_PrestressSquare(S, Dx, Dx, S.PRS.PrestressSet_NbarsX, Math.Max(S.PRS.PrestressSet_NbarsX - 2, 0), PrestressedReinforcements(S.PRS.PrestressBarIndex))
                    Case 2
                        Dim Dx As Double = S.PRS.PrestressBar_D / 2
                        Dim Dy As Double = S.PRS.PrestressBar_B / 2
                        SetReinforcement_PrestressSquare(S, Dx, Dy, S.PRS.PrestressSet_NbarsX, S.PRS.PrestressSet_NbarsY, PrestressedReinforcements(S.PRS.PrestressBarIndex))
                    Case 3
                        SetBarsFromPrestressedUserLines(S, OptConsiderSectionPlacements, SEC_POS)
                End Select
                AddPrestressShearBars(S)
            End If

            ' Runs after every bar is added, so the connections cover the full bar set.
            ResetRebarConnections()
            SectionInfo = ReturnSectionInfo(SEC_POS, Concrete, RebarSteel, MyI)
            Divisions = 300
            PL = ReturnPlasticCentroid(S.Fcd, S.Fyd)
        End Sub
        ''' <summary>
        ''' Models a slab strip as a rectangle. The strip width starts as the reciprocal of
        ''' MyI.ConvDX, the main bars come from the direction chosen by SEC_POS, and the bars of the
        ''' other direction are stored as one tie line.
        ''' </summary>
        Public Sub SetFromSlabSection(ByRef S As Slab_Section, ByRef ang As Double, ByRef OptSetReinforcement1 As Boolean, ByRef OptReSlice As Boolean, ByRef OptConsiderSectionPlacements As Boolean, ByRef SEC_POS As Integer, ByRef GeneralMode As Integer, ByRef RebarSteel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim OptSetReinforcement As Boolean = OptSetReinforcement1
            Incline = ang
            Dim C As Double = 1
            RebarMatIndex = S.RebarMatIndex
            ConcMatIndex = S.ConcMatIndex
            MyRB = Nothing
            MyRV.Clear()
            Type = S.Type
            Dim W As Double = 1 / MyI.ConvDX
            '- - -  extract specific information from the slab section
            Dim Sreb, Sreby, C_S_rebars As Double, Xslabdir, Yslabdir As Boolean
            ' SEC_POS 0, 3 and 4 take the X-direction bars as main bars, and 1 and 2 take the
            ' Y-direction bars.
            Select Case SEC_POS
                Case 0
                    Xslabdir = True
                Case 1
                    Yslabdir = True
                Case 2
                    Yslabdir = True
                Case 3
                    Xslabdir = True
                Case 4
                    Xslabdir = True
            End Select
            Dim ScalingFactor As Double = C
            ' The default spacing of 15 is scaled by UnitConvert(1).Dx /
            ' UnitConvert(UnitSystem−1).Dx except in unit system 2. It is then rounded to
            ' RoundDX−3 decimals, never fewer than 0, and fixed at 6 in unit system 1.
            Dim minspacingdefault As Double = 15
            If MyI.UnitSystem <> 2 Then
                minspacingdefault = minspacingdefault * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If
            minspacingdefault = Math.Round(minspacingdefault, Math.Max(MyI.RoundDX - 3, 0))
            If MyI.UnitSystem = 1 Then minspacingdefault = 6
            '- - - use x-direction bars for moment
            If Xslabdir Then
                ' With one entry the spacing is that value, and with more it is the gap between
                ' the first two entries: {0.15, 0.30} gives 0.15. A missing array or a zero
                ' spacing falls back to the default.
                If S.S_x IsNot Nothing Then
                    Sreb = S.S_x(0)
                    If S.S_x.GetUpperBound(0) > 0 Then Sreb = S.S_x(1) - S.S_x(0)
                    If S.S_add IsNot Nothing Then
                        If S.S_add(0) > 0 Then
                            Sreb = Sreb
                        End If
                    End If
                Else
                    Sreb = minspacingdefault
                End If
                If Sreb = 0 Then Sreb = minspacingdefault
                Sreb = Sreb * ScalingFactor
                C_S_rebars = Sreb
            End If
            '- - - use Y-direction bars for moment
            If Yslabdir Then
                ' Only one direction flag is ever set by the Select above, so C_S_rebars takes the
                ' spacing of that direction.
                If S.S_y IsNot Nothing Then
                    Sreby = S.S_y(0)
                    If S.S_y.GetUpperBound(0) > 0 Then Sreby = S.S_y(1) - S.S_y(0)
                Else
                    Sreby = minspacingdefault
                End If
                If Sreby = 0 Then Sreby = minspacingdefault
                Sreby = Sreby * ScalingFactor
                C_S_rebars = Sreby
            End If
            '- - - get the transverse  spacing of bars
            Dim C_S_stirups As Double = minspacingdefault
            If Xslabdir Then
                If S.S_y IsNot Nothing Then
                    C_S_stirups = S.S_y(0)
                    If S.S_y.GetUpperBound(0) > 0 Then C_S_stirups = S.S_y(1) - S.S_y(0)
                End If
            End If
            If Yslabdir Then
                If S.S_x IsNot Nothing Then
                    C_S_stirups = S.S_x(0)
                    If S.S_x.GetUpperBound(0) > 0 Then C_S_stirups = S.S_x(1) - S.S_x(0)
                    If S.S_add IsNot Nothing Then
                        If S.S_add(0) > 0 Then
                            C_S_stirups = C_S_stirups
                        End If
                    End If
                End If
            End If
            If C_S_stirups = 0 Then C_S_stirups = minspacingdefault
            C_S_stirups = C_S_stirups * ScalingFactor
            '- - -  set the reinforcement according to the Xflag and Yflag
            Dim NR As Integer = Int(W / C_S_rebars)
            W = Int(W / C_S_rebars) * C_S_rebars + C_S_rebars
            Dim MyR As Rebar
            Dim MyYreb As Double
            Dim GenName As String = " "
            Dim MyR2 As New Rebar
            ' The main bar is the first bar of the chosen direction and the secondary bar is the
            ' first of the other. Both sit at cover S.C. Only the X direction gets a name. With
            ' the option off, MyR stays Nothing.
            If OptSetReinforcement Then
                If Xslabdir Then
                    MyR = S.Rx(0)
                    MyYreb = (S.C) * ScalingFactor
                    MyR2 = S.Ry(0)
                    GenName = "X-direction"
                End If
                If Yslabdir Then
                    MyR = S.Ry(0)
                    MyR2 = S.Rx(0)
                    MyYreb = (S.C) * ScalingFactor
                End If
            End If
            '- - -  - - - - - - - - - - - - - - 
            SetFromRectangle_slab(S, S.h * ScalingFactor, W, OptSetReinforcement, OptReSlice, MyYreb, NR, MyR, C_S_rebars, GenName, MyR2, True, C_S_stirups)

            If GeneralMode = 1 Then
            End If

            ' Same finishing sequence as SetFromConcreteSection, with 200 divisions.
            ResetRebarConnections()
            SectionInfo = ReturnSectionInfo(SEC_POS, Concrete, RebarSteel, MyI)
            Divisions = 200
            PL = ReturnPlasticCentroid(S.Fcd, S.Fyd)
        End Sub
        ''' <summary>
        ''' Builds a rectangle DX wide and DY high, centred at the origin, with vertices clockwise
        ''' from the top-left. Main bars lie on y = −H + Yreb and run from −B + Sreb/2 to B −
        ''' Sreb/2. The secondary bars form one tie line across the full width, spaced SecondSpace1.
        ''' </summary>
        Public Sub SetFromRectangle_slab(ByRef S As Slab_Section, ByRef DY As Double, ByRef DX As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean, ByRef Yreb As Double, ByRef Nr As Integer, ByRef MyR As Rebar, ByRef Sreb As Double, ByRef GenName As String, ByRef Rsec As Rebar, OptSetRsec As Boolean, ByRef SecondSpace1 As Double)
            Dim B As Double = DX / 2
            Dim H As Double = DY / 2
            Dim spacing As Double = Math.Min(B, H) * 2 / Divisions
            Dim X() As Double
            Dim Y() As Double
            X = {-B, B, B, -B}
            Y = {H, H, -H, -H}
            Dim I As Integer = X.GetUpperBound(0)
            Dim ScalingFactor As Double = 1
            MyPoly = New classPolygonSlice(X, Y, Incline, spacing, OptReSlice)
            If OptSetReinforcement Then
                Add_ReinforcementLine(-B + Sreb / 2, B - Sreb / 2, -H + Yreb, -H + Yreb, MyR, Nr, GenName, MyRB, 0)
                If OptSetRsec Then
                    ' Clearing here means the slab keeps a single secondary line, stored as
                    ' MyRV(0).
                    MyRV.Clear()
                    Dim newRV As New RebarShear
                    newRV.RB = Rsec
                    newRV.Spacing = SecondSpace1
                    ' The secondary bars sit on top of the main bars, raised by half of both
                    ' diameters. With H = 0.1, Yreb = 0.03 and diameters 0.012 and 0.010, ytop =
                    ' −0.1 + 0.03 + 0.011 = −0.059.
                    Dim ytop As Double = -H + Yreb + 0.5 * (MyR.D + Rsec.D) * ScalingFactor
                    ResetSnodesCL(newRV.POS, 1)
                    MyRV.Add(newRV)
                    MyRV(0).POS(0).x = -B
                    MyRV(0).POS(0).y = ytop
                    MyRV(0).POS(1).x = B
                    MyRV(0).POS(1).y = ytop
                End If
            End If
        End Sub
        ''' <summary>
        ''' Allocates n+1 new nodes, so n = 1 gives the two end points of a line. A negative n sets
        ''' the array to Nothing.
        ''' </summary>
        Sub ResetSnodesCL(ByRef SL() As sNodeCl, ByRef n As Integer)
            If n < 0 Then
                SL = Nothing
                Exit Sub
            End If
            ReDim SL(n)
            For I = 0 To n
                SL(I) = New sNodeCl
            Next
        End Sub
        ''' <summary>
        ''' The rectangle is centred at the origin, with vertices clockwise from the top-left. With
        ''' two layers, the standard and minimum bars are placed, then a perimeter stirrup inset by
        ''' the cover of the first bottom set. With four legs, beams add inner vertical legs and
        ''' columns add both vertical and horizontal legs.
        ''' </summary>
        Public Sub SetFromRectangle(ByRef S As ConcreteSection, ByRef DY As Double, ByRef DX As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean, UseSingleLayer As Boolean)
            Dim B As Double = DX / 2
            Dim H As Double = DY / 2
            Dim spacing As Double = Math.Min(B, H) * 2 / Divisions
            Dim X() As Double
            Dim Y() As Double
            X = {-B, B, B, -B}
            Y = {H, H, -H, -H}
            Dim ScalingFactor As Double = 1
            Dim i As Integer = X.GetUpperBound(0)
            MyPoly = New classPolygonSlice(X, Y, Incline, spacing, OptReSlice)
            If OptSetReinforcement Then
                If Not UseSingleLayer Then
                    SetReinforcement_Rectangle(S, B, H)
                    PlaceMinimumReinforcement_Rectangle(S, B, H)
                    AddNewShearReinforcementRectVertical(-B, B, H, -H, S.Rv, S.RSbot(0).C * ScalingFactor)
                    If IsBeam And S.N_stirrup_legs = 4 Then PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * ScalingFactor, -B, B, H, -H)
                    If Not IsBeam And S.N_stirrup_legs = 4 Then
                        PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * ScalingFactor, -B, B, H, -H)
                        PositionInternalHorizontalShearReinforcementLegs(S, S.RSbot(0).C * ScalingFactor, -B, B, H, -H)
                    End If
                Else
                    If Not S.RStop Is Nothing Then
                        Dim No As Integer = S.RStop(0).N
                        ' A single layer uses only the first top bar set, on the centre line, and
                        ' only when it has at least one bar. The bars are spaced evenly over the
                        ' width, the end ones half a spacing in from the sides.
                        If No >= 1 Then

                            Add_ReinforcementLine(-B + B / No, B - B / No, 0, 0, S.RStop(0).R, No, "Top", MyRB, 0)
                        End If
                    End If
                End If

            End If
        End Sub
        ''' <summary>
        ''' Places nDIV vertices on radius R around (Xo, Yo), starting on the +x axis; 36 gives 10°
        ''' steps. A diameter of zero puts every vertex at the centre. The tie circle is always
        ''' centred at the origin, and it reads RSbot(0) and RStop(0), so both sets need an element
        ''' when bars are placed.
        ''' </summary>
        Public Sub SetFromCircle(ByRef S As ConcreteSection, ByRef DIAM As Double, ByRef nDIV As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean)
            Dim i As Integer
            Dim spacing As Double = DIAM / Divisions
            Dim theta As Double
            Dim R As Double = DIAM / 2
            spacing = DIAM / Divisions
            Dim X(nDIV - 1) As Double
            Dim Y(nDIV - 1) As Double
            For i = 0 To nDIV - 1
                theta = i * 2 * Math.PI / nDIV
                X(i) = Xo + R * Math.Cos(theta)
                Y(i) = Yo + R * Math.Sin(theta)
            Next
            i = X.GetUpperBound(0)
            MyPoly = New classPolygonSlice(X, Y, Incline, spacing, OptReSlice)

            If OptSetReinforcement Then
                SetReinforcement_Circular(S, R, Xo, Yo)
                Dim ScalingFactor As Double = 1
                ' The tie diameter is the outer diameter minus twice the cover, plus the main bar
                ' and tie diameters. DIAM 0.5, cover 0.05, bar 0.02 and tie 0.01 give 0.43.
                Dim CC As Double = DIAM - S.RSbot(0).C * 2 * ScalingFactor + S.RStop(0).R.D * ScalingFactor + S.Rv.D * ScalingFactor

                AddNewShearReinforcementCircular(CC, 0, 0, S.Rv)
            End If
        End Sub
        ''' <summary>
        ''' Adds one tie around the prestressing bars when S.PrestressType is not 0. Layout 3 adds
        ''' nothing.
        ''' </summary>
        Sub AddPrestressShearBars(ByRef S As ConcreteSection)
            If S.PrestressType = 0 Then Exit Sub
            Dim DIAM As Double = S.PRS.PrestressBar_D
            Dim CC As Double = 0
            Dim BarPrestress As PrestressedReinforcement = PrestressedReinforcements(S.PRS.PrestressBarIndex)
            CC = BarPrestress.R.D
            Select Case S.PRS.PrestressBarLayout
                Case 0
                    ' With the bars on a 0.4 circle, bar 0.015 and tie 0.01, the tie diameter is
                    ' 0.425.
                    DIAM = DIAM + CC + S.Rv.D
                    AddNewShearReinforcementCircular(DIAM, 0, 0, S.Rv)
                Case 2
                    ' The rectangle corners are at ±(D/2 + tie/2) in x and ±(B/2 + tie/2) in y.
                    Dim DX As Double = S.PRS.PrestressBar_D / 2 + S.Rv.D / 2
                    DIAM = S.PRS.PrestressBar_B / 2 + S.Rv.D / 2
                    Dim S1 As New sNodeCl With {.x = DX, .y = DIAM}, S2 As New sNodeCl With {.x = -DX, .y = -DIAM}
                    Dim RV As New RebarShear
                    SetShearReinforcementRect(RV, S1, S2, S.Rv, 0, 0)

                    MyRV.Add(RV)
                Case 1
                    ' In this layout both the x and the y half-size add half a tie
                    ' diameter.
                    Dim DX As Double = S.PRS.PrestressBar_D / 2 + S.Rv.D / 2
                    ' DIAM still holds PrestressBar_D here, so the y half-size equals the x
                    ' half-size and the tie is square.
                    DIAM = DIAM / 2 + S.Rv.D / 2
                    Dim S1 As New sNodeCl With {.x = DX, .y = DIAM}, S2 As New sNodeCl With {.x = -DX, .y = -DIAM}
                    Dim RV As New RebarShear
                    SetShearReinforcementRect(RV, S1, S2, S.Rv, 0, 0)
                    MyRV.Add(RV)
                Case 3
                    'user defined
            End Select
        End Sub
        ''' <summary>
        ''' Places 8 vertices on circumradius DIAM/2, the first on the +x axis.
        ''' </summary>
        Public Sub SetFromOctagon(ByRef S As ConcreteSection, ByRef DIAM As Double, ByRef Xo As Double, ByRef Yo As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean)
            Dim i As Integer
            Dim spacing As Double = DIAM / Divisions
            Dim theta As Double
            Dim nDIV As Integer = 8
            Dim R As Double = DIAM / 2
            spacing = DIAM / Divisions
            Dim X(nDIV - 1) As Double
            Dim Y(nDIV - 1) As Double
            For i = 0 To nDIV - 1
                theta = i * 2 * Math.PI / nDIV
                X(i) = Xo + R * Math.Cos(theta)
                Y(i) = Yo + R * Math.Sin(theta)
            Next
            i = X.GetUpperBound(0)
            MyPoly = New classPolygonSlice(X, Y, Incline, spacing, OptReSlice)
            If OptSetReinforcement Then
                theta = 2 * Math.PI / nDIV
                ' FF = DIAM·cos(22.5°) is the distance between opposite flat sides; DIAM 1 gives
                ' about 0.924. Bars and ties use FF, so cover is measured from the flats.
                Dim FF = DIAM * Math.Cos(theta / 2)
                SetReinforcement_Circular(S, 0.5 * FF, Xo, Yo)
                Dim ScalingFactor As Double = 1
                Dim CC As Double = FF - S.RSbot(0).C * 2 * ScalingFactor + S.RStop(0).R.D * ScalingFactor + S.Rv.D * ScalingFactor

                AddNewShearReinforcementCircular(CC, 0, 0, S.Rv)
            End If
        End Sub
        ''' <summary>
        ''' Builds 16-sided outer and inner outlines. The nDIV argument is overwritten with 16, and
        ''' since it is passed ByRef, a variable passed in changes too.
        ''' </summary>
        Public Sub SetFromCircleHollow(ByRef S As ConcreteSection, ByRef DIAM As Double, ByRef nDIV As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean, ByRef DIAMinside As Double)
            Dim i As Integer
            Dim spacing As Double = DIAM / Divisions
            Dim theta As Double
            Dim R As Double = DIAM / 2
            Dim Z As Double = DIAMinside / 2
            spacing = DIAM / Divisions
            nDIV = 16
            Dim X(nDIV - 1) As Double
            Dim Y(nDIV - 1) As Double
            For i = 0 To nDIV - 1
                theta = i * 2 * Math.PI / nDIV
                X(i) = Xo + R * Math.Cos(theta)
                Y(i) = Yo + R * Math.Sin(theta)
            Next
            Dim X1(nDIV - 1) As Double
            Dim Y1(nDIV - 1) As Double
            For i = 0 To nDIV - 1
                theta = i * 2 * Math.PI / nDIV
                X1(i) = Xo + Z * Math.Cos(theta)
                Y1(i) = Yo + Z * Math.Sin(theta)
            Next

            ' The strip spacing is fixed at 3 for the outer outline, whatever Divisions gives.
            spacing = 3
            MyPoly = New classPolygonSlice(X, Y, Incline, spacing, OptReSlice)
            ' The hole is added only when its radius is positive and smaller than the outer
            ' radius; otherwise the section stays a solid 16-gon. klish and spacing are set on
            ' MyPoly before addIsland.
            If Z > 0 And Z < R Then
                If MyPoly.spacing <= 0 Then
                    If Divisions <= 0 Then Divisions = 200
                    MyPoly.spacing = DIAM / Divisions
                End If
                MyPoly.klish = 0.5
                MyPoly.spacing = 4
                MyPoly.addIsland(X1, Y1, OptReSlice)
            End If
            ' Bars and ties follow the outer face exactly as in SetFromCircle.
            If OptSetReinforcement Then
                SetReinforcement_Circular(S, R, Xo, Yo)
                Dim ScalingFactor As Double = 1
                Dim CC As Double = DIAM - S.RSbot(0).C * 2 * ScalingFactor + S.RStop(0).R.D * ScalingFactor + S.Rv.D * ScalingFactor

                AddNewShearReinforcementCircular(CC, 0, 0, S.Rv)

            End If
        End Sub
        ''' <summary>
        ''' Builds the web from y = 0 to D − Tf and the flange from there to D, both centred on x =
        ''' 0. Bf 1, Tf 0.2, D 0.6 and Bw 0.3 give (−0.5,0.6), (0.5,0.6), (0.5,0.4), (0.15,0.4),
        ''' (0.15,0), (−0.15,0), (−0.15,0.4), (−0.5,0.4). Bars and the stirrup follow the web over
        ''' the full depth. With four legs, beams add inner legs at ±Bv/2.
        ''' </summary>
        Public Sub SetFromTsection(ByRef S As ConcreteSection, ByRef Bf As Double, ByRef Tf As Double, ByRef D As Double, ByRef Bw As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean)
            Dim i As Integer
            Dim spacing As Double = D / Divisions
            Dim theta As Double
            Dim B As Double = Bf / 2
            Dim Bv As Double = Bw / 2
            Dim LT As Double = D - Tf
            Dim X() As Double = {-B, B, B, Bv, Bv, -Bv, -Bv, -B}
            Dim Y() As Double = {D, D, LT, LT, 0, 0, LT, LT}
            i = X.GetUpperBound(0)
            'add slices
            MyPoly = New classPolygonSlice(X, Y, Incline, spacing, OptReSlice)
            Dim ScalingFactor As Double = 1

            If OptSetReinforcement Then
                SetReinforcement_Rectangle(S, Bv, D, 0)
                PlaceMinimumReinforcement_Rectangle(S, Bv, D, 0)
                AddNewShearReinforcementRectVertical(-Bv, Bv, D, 0, S.Rv, S.RSbot(0).C * ScalingFactor)
                If IsBeam And S.N_stirrup_legs = 4 Then PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * ScalingFactor, -Bv * 0.5, Bv * 0.5, D, 0)

            End If
        End Sub
        ''' <summary>
        ''' Same as SetFromTsection with the flange at the bottom, from y = 0 to Tf, and the web
        ''' rising to D. Bars and stirrups are placed the same way.
        ''' </summary>
        Public Sub SetFromReverseTsection(ByRef S As ConcreteSection, ByRef Bf As Double, ByRef Tf As Double, ByRef D As Double, ByRef Bw As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean)
            Dim i As Integer
            Dim spacing As Double = D / Divisions
            Dim theta As Double
            Dim B As Double = Bf / 2
            Dim Bv As Double = Bw / 2
            Dim LT As Double = Tf
            Dim X() As Double = {-B, B, B, Bv, Bv, -Bv, -Bv, -B}
            Dim Y() As Double = {0, 0, LT, LT, D, D, LT, LT}
            i = X.GetUpperBound(0)
            'add slices
            MyPoly = New classPolygonSlice(X, Y, Incline, spacing, OptReSlice)
            Dim ScalingFactor As Double = 1
            If OptSetReinforcement Then
                SetReinforcement_Rectangle(S, Bv, D, 0)
                PlaceMinimumReinforcement_Rectangle(S, Bv, D, 0)
                AddNewShearReinforcementRectVertical(-Bv, Bv, D, 0, S.Rv, S.RSbot(0).C * ScalingFactor)
                If IsBeam And S.N_stirrup_legs = 4 Then PositionInternalShearReinforcementLegs(S, S.RSbot(0).C * ScalingFactor, -Bv * 0.5, Bv * 0.5, D, 0)

            End If
        End Sub
    End Class
End Module
End Namespace
