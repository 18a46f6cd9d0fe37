' Builds trial slip surfaces as point lists xs and ys, with a companion narm array, from a circle
' centre and radius or from a custom, block or wedge definition, and also supplies default search
' settings and a check that moves the analysis off Bishop when the chosen options give
' non-circular surfaces. GenerateSlipSurface picks one generator by the search flags and DR_Side,
' clips the points to the ground, settles the exit end point, and then runs tension-crack
' adjustment and the wall, surface and soil-zone point steps in a fixed order. The circle
' generators find their ends with SurfaceCircleInter or SurfaceCircleInterNew. Both scan ground
' segments with Circle_InterLine and stretch the outermost segment flat by five radii.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.DateAndTime
Imports System.Math
Imports System.Drawing
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    ''' <summary>
    ''' Fills S with fixed starting values for the search grid, tolerance, wedge angles and 3D
    ''' limits. Only Rf_EL depends on the input, so DS.Staging(0) must exist before this is called.
    ''' </summary>
    Public Sub DefaultSlopeSearch(ByRef S As SlopeSearch, ByRef DS As DesignSection)
        S.A_act = 30
        S.A_pas = 60
        S.IncludeAct = False
        S.IncludePas = False
        S.nIter = 100
        S.nR = 5
        S.nX = 5
        S.nY = 5
        S.nMIN = 10
        S.xL = -20
        S.xR = 20
        S.yB = 0
        S.yT = 40
        S.R_FinType = 0
        S.R_StartType = 0
        ' Example: a wall with Top 0 and L 15 gives Rf_EL = 0 - 15 - 10 = -25.
        S.Rf_EL = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L - 10
        S.Rf_StrP = 10
        S.Rs_FromBot = 0
        S.Rs_FromSub = 5
        S.SUP_Type = 1
        S.TOL = 0.01
        S.UseWallShear = True
        S.UseWallVult = False
        S.Type = 0

        S.DX = 5
        S.nX = 5
        S.nY = 5
        S.nR = 5

        S.VER_Ndiv = 30
        S.VER_Type = 1

        S.L3D_Type = 2
        S.L3D_Ymin = -10
        S.L3D_Yplus = 10
    End Sub
    ''' <summary>
    ''' ReDim without Preserve drops any earlier surfaces and leaves one element holding default
    ''' values.
    ''' </summary>
    Public Sub SetDefaultSlopeSurface(ByRef S() As SlopeSurface)
        ReDim S(0)
    End Sub
    ''' <summary>
    ''' A True result from Slope_ExamineBishopNotApplicable means Bishop cannot be used here, so the
    ''' user is warned and S.Type is switched to 1.
    ''' </summary>
    Public Sub ChangeBishopSettingsIfApplicable(ByRef S As SlopeSearch)
        Dim CanUseBishop As Boolean
        CanUseBishop = Slope_ExamineBishopNotApplicable(S)

        If CanUseBishop Then
            Dim aus1 As String, aus2 As String
            aus1 = MyProgName & ":  Warning"
            aus2 = "Bishop method was used with non-circular failure surface. Analysis method changed to general-limit-equilibrium. Please review input settings."
            ' LangNumber 1 swaps in the Italian caption and text. Any other value keeps the
            ' English ones.
            If LangNumber = 1 Then
                aus1 = MyProgName & ":  Avviso"
                aus2 = "E' stato scelto il metodo di Bishop in presenza di superficie di rottura non circolare. Il metodo viene automaticamente modificato usando il metodo GLE. Si prega di rivedere i parametri di calcolo"
            End If
            ' In silent mode the message is skipped, but the Type change below still happens.
            If Not MOD_ImportABIM.RunInSilentMode Then MsgBox(aus2, MsgBoxStyle.OkOnly, aus1)
            S.Type = 1
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when Type is 0 and block analysis, a user surface, or an active or passive
    ''' wedge is switched on. In every other case, including any nonzero Type, the default False is
    ''' returned.
    ''' </summary>
    Public Function Slope_ExamineBishopNotApplicable(ByRef S As SlopeSearch) As Boolean
        If S.Type <> 0 Then Exit Function
        If S.UseBlockAnalysis Then Slope_ExamineBishopNotApplicable = True : Exit Function
        If S.UseUserSurface Then Slope_ExamineBishopNotApplicable = True : Exit Function
        If S.IncludeAct Or S.IncludePas Then Slope_ExamineBishopNotApplicable = True : Exit Function
    End Function

    ''' <summary>
    ''' Builds the surface for DR_Side -1 or +1 only. Any other value leaves xs, ys and narm as they
    ''' were passed in before the later steps run. A wedge surface turns UseWallIns off so the
    ''' wall-point step handles it differently.
    ''' </summary>
    Public Sub GenerateSlipSurface(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByRef ST As Stage, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef tempUserCode As General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef MySoils As List(Of Soil), ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep)

        Dim UseWallIns As Boolean = True
        If DR_Side = -1 Then
            If Not S.IncludeAct And Not S.IncludePas Then
                GenerateSimpleCircleSlip(MyN, xs, ys, narm, S, ST, Xc, Yc, R, DR_Side, DS, P3)
            Else
                UseWallIns = False
                GenerateWedgeCircleSlip(MyN, xs, ys, narm, S, ST, Xc, Yc, R, DR_Side, MyW, P3)
            End If
        End If
        If DR_Side = +1 Then
            If Not S.IncludeAct And Not S.IncludePas Then
                GenerateSimpleCircleSlip(MyN, xs, ys, narm, S, ST, Xc, Yc, R, DR_Side, DS, P3)
            Else
                GenerateWedgeCircleSlip(MyN, xs, ys, narm, S, ST, Xc, Yc, R, DR_Side, MyW, P3)
                UseWallIns = False
            End If
        End If

        ' Tension-crack adjustment runs before wall and soil-zone points are inserted, so those
        ' points are placed on the adjusted outline.
        TensionCrack_AdjustSurface(xs, ys, DS, tempUserCode, MyB, MyN, MySoils, S, DR_Side, UseCustomLineMode, UseSlopeCodeB, P3)

        ' These locals only receive values from InsertWall_PointsForWalls and are not read again.
        Dim DummyAngA As Boolean, DummyAngP As Boolean, DummyXL As Double, DummyXR As Double

        InsertWall_PointsForWalls(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyAngA, DummyAngP, DummyXL, DummyXR)

        InsertPointsForSoilZonesCustomLinesEtc(xs, ys, narm, DS, MyN, UseCustomLineMode, MyB)

    End Sub

    ''' <summary>
    ''' Order of choice: a user or forced custom surface first, then block analysis, then circles.
    ''' DR_Side 0 is treated like -1 here. Wedge circles keep UseWallIns True, while custom and
    ''' block surfaces set it False.
    ''' </summary>
    Public Sub GenerateSlipSurface(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByRef ST As Stage, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef Xground() As Double, ByRef Zground() As Double, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UseCustomLineMode As Boolean, ByRef PWL As Dpoint, ByRef PWR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef OptionForceCustomSurface As Boolean, ByRef p3 As Project3D_Deep)

        Dim UseWallIns As Boolean = True

        Dim DummyXL As Boolean, DummyXR As Boolean, DummyAngleA As Double, DummyAngleP As Double

        If S.UseUserSurface Or OptionForceCustomSurface Then
            UseWallIns = False
            GenerateCustomSurface(MyN, xs, ys, Xground, Zground, S, DS, CustomFailureSurface, DR_Side)
        Else
            If S.UseBlockAnalysis Then
                UseWallIns = False
                GenerateBlockSurface(MyN, xs, ys, narm, S, Xc, Yc, R, DR_Side, Xground, Zground, DS, PWL, PWR, AngleAct, AnglePas, DummyXL, DummyXR, DummyAngleA, DummyAngleP, p3)
            Else
                If DR_Side = -1 Or DR_Side = 0 Then
                    If Not S.IncludeAct And Not S.IncludePas Then
                        GenerateSimpleCircleSlip(MyN, xs, ys, narm, S, Xc, Yc, R, DR_Side, Xground, Zground, DS, p3)
                    Else
                        UseWallIns = True
                        GenerateWedgeCircleSlipNEW(MyN, xs, ys, narm, S, Xc, Yc, R, DR_Side, Xground, Zground, DS, AngleAct, AnglePas, DummyXL, DummyXR, DummyAngleA, DummyAngleP, p3)

                    End If
                End If
                If DR_Side = +1 Then
                    If Not S.IncludeAct And Not S.IncludePas Then
                        GenerateSimpleCircleSlip(MyN, xs, ys, narm, S, Xc, Yc, R, DR_Side, Xground, Zground, DS, p3)
                    Else
                        GenerateWedgeCircleSlipNEW(MyN, xs, ys, narm, S, Xc, Yc, R, DR_Side, Xground, Zground, DS, AngleAct, AnglePas, DummyXL, DummyXR, DummyAngleA, DummyAngleP, p3)
                        UseWallIns = True
                    End If
                End If
            End If
        End If


        'make sure surface is below ground
        Dim i As Integer
        ' The exit end is kept out of the clipping loop. For DR_Side <= 0 points 0..ultimo-1 are
        ' clipped and ultimo is the end. For DR_Side > 0 points 1..ultimo are clipped and point 0
        ' is the end.
        Dim iStart As Integer = 0
        Dim ultimo As Integer = xs.GetUpperBound(0)
        Dim iEnd As Integer, jfin As Integer
        If DR_Side <= 0 Then
            iEnd = ultimo - 1
            jfin = ultimo
        End If
        If DR_Side > 0 Then
            iStart = 1
            iEnd = ultimo
            jfin = 0
        End If
        Dim kj As Double
        For i = iStart To iEnd
            kj = Y_SurfaceGeneral(MyN, xs(i), DS, p3)
            ' Keeps each point at or below ground. Example: ys = -3 where the ground is at -5
            ' becomes -5, while ys = -8 stays.
            ys(i) = Min(ys(i), kj)
        Next i

        'verify the end point of the surface
        If DR_Side <= 0 Then
            ' An end within 0.001 of the first point of stage 0's SurfaceR is snapped to that
            ' exact x and left unclipped in y. The Else branch is skipped, so control reaches
            ' label 15 directly.
            If Round(xs(jfin), 3) = Round(DS.Staging(0).S(MyN).SurfaceR(0).X, 3) Then
                xs(jfin) = DS.Staging(0).S(MyN).SurfaceR(0).X
            Else
                If DS.UseRightWall Then
                    ' With a right wall, an end matching stage 1's SurfaceR start is snapped to
                    ' the rounded x and clipping is skipped.
                    If (Round(xs(jfin), 3)) = Round((DS.Staging(1).S(MyN).SurfaceR(0).X), 3) Then
                        xs(jfin) = Round(DS.Staging(1).S(MyN).SurfaceR(0).X, 3)
                        GoTo 15
                    End If

                End If

                kj = Y_SurfaceGeneral(MyN, xs(jfin), DS, p3)
                Dim Uben As Integer = Xground.GetUpperBound(0)
                Dim j As Integer
                ' If the end x lies on a vertical ground step (two ground points with the same x)
                ' and its y is between the step's two elevations, the point stays on the step
                ' face. Example: a step at x = 10 from 0 down to -5 keeps ys = -2, but ys = 1
                ' falls through and is clipped to ground.
                For j = 1 To Uben
                    If Round(Xground(j), 4) = Round(xs(jfin), 4) Then
                        If Xground(j) = Xground(j - 1) Then
                            If ys(jfin) < Max(Zground(j), Zground(j - 1)) And ys(jfin) >= Min(Zground(j), Zground(j - 1)) Then
                                GoTo 15
                            End If
                        End If
                    End If

                Next j
                ys(jfin) = System.Math.Min(ys(jfin), kj)
            End If
        Else
            ' For DR_Side > 0 the end is compared to the wall X exactly, without rounding. A match
            ' leaves it unclipped.
            If xs(jfin) = DS.Staging(0).MyWall.X Then
                GoTo 15
            Else
                If DS.UseRightWall Then
                    If xs(jfin) = DS.Staging(1).MyWall.X Then
                        GoTo 15
                    End If

                End If
                kj = Y_SurfaceGeneral(MyN, xs(jfin), DS, p3)
                Dim Uben As Integer = Xground.GetUpperBound(0)
                Dim j As Integer
                ' Same vertical-step test as on the other side, scanned from the right end. Any
                ' match jumps to label 15, so the scan direction does not change the result.
                For j = Uben To 1 Step -1
                    If Round(Xground(j), 4) = Round(xs(jfin), 4) Then
                        If Xground(j) = Xground(j - 1) Then
                            If ys(jfin) < Max(Zground(j), Zground(j - 1)) And ys(jfin) >= Min(Zground(j), Zground(j - 1)) Then
                                GoTo 15
                            End If
                        End If

                    End If

                Next j

                ys(jfin) = System.Math.Min(ys(jfin), kj)
            End If

        End If


15:
        ' Every path, whether clipped or skipped, continues here, so the post-processing always
        ' runs in this order.
        TensionCrack_AdjustSurface(xs, ys, DS, tempUserCode, MyB, MyN, MySoils, S, DR_Side, UseCustomLineMode, UseSlopeCodeB, p3)

        ' Point removal runs both before and after the insertion steps, so points added by those
        ' steps also pass through it.
        RemoveWall_PointsWithinWalls(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyXL, DummyXR, DummyAngleA, DummyAngleP)

        InsertSurface_Points(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyXL, DummyXR, DummyAngleA, DummyAngleP, MyN)

        InsertWall_PointsForWalls(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyXL, DummyXR, DummyAngleA, DummyAngleP)
        InsertPointsForSoilZonesCustomLinesEtc(xs, ys, narm, DS, MyN, UseCustomLineMode, MyB)

        RemoveWall_PointsWithinWalls(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyXL, DummyXR, DummyAngleA, DummyAngleP)


    End Sub


    ''' <summary>
    ''' Always uses the supplied custom surface, with UseWallIns False whatever the search flags
    ''' say. After that it applies the same ground clipping, end-point check and post-processing
    ''' order as the general overload, minus the first wall-point insertion.
    ''' </summary>
    Public Sub GenerateSlipSurfaceCustom(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByRef ST As Stage, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByRef Xground() As Double, ByRef Zground() As Double, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef UseCustomLineMode As Boolean, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef OptionForceCustomSurface As Boolean, ByRef P3 As Project3D_Deep)

        Dim UseWallIns As Boolean = True
        UseWallIns = False
        GenerateCustomSurface(MyN, xs, ys, Xground, Zground, S, DS, CustomFailureSurface, DR_Side)

        'make sure surface is below ground
        Dim i As Integer
        Dim iStart As Integer = 0
        Dim ultimo As Integer = xs.GetUpperBound(0)
        Dim iEnd As Integer, jfin As Integer
        If DR_Side <= 0 Then
            iEnd = ultimo - 1
            jfin = ultimo
        End If
        If DR_Side > 0 Then
            iStart = 1
            iEnd = ultimo
            jfin = 0
        End If
        Dim kj As Double
        For i = iStart To iEnd
            kj = Y_SurfaceGeneral(MyN, xs(i), DS, P3)
            ys(i) = Min(ys(i), kj)
        Next i


        If DR_Side <= 0 Then
            If Round(xs(jfin), 3) = Round(DS.Staging(0).S(MyN).SurfaceR(0).X, 3) Then
                xs(jfin) = DS.Staging(0).S(MyN).SurfaceR(0).X
            Else
                If DS.UseRightWall Then
                    If (Round(xs(jfin), 3)) = Round((DS.Staging(1).S(MyN).SurfaceR(0).X), 3) Then
                        xs(jfin) = Round(DS.Staging(1).S(MyN).SurfaceR(0).X, 3)
                        GoTo 15
                    End If

                End If

                kj = Y_SurfaceGeneral(MyN, xs(jfin), DS, P3)
                Dim Uben As Integer = Xground.GetUpperBound(0)
                Dim j As Integer
                For j = 1 To Uben
                    If Round(Xground(j), 4) = Round(xs(jfin), 4) Then
                        If Xground(j) = Xground(j - 1) Then
                            If ys(jfin) < Max(Zground(j), Zground(j - 1)) And ys(jfin) >= Min(Zground(j), Zground(j - 1)) Then
                                GoTo 15
                            End If
                        End If
                    End If

                Next j
                ys(jfin) = System.Math.Min(ys(jfin), kj)

            End If
        Else
            If xs(jfin) = DS.Staging(0).MyWall.X Then
                GoTo 15
            Else
                If DS.UseRightWall Then
                    If xs(jfin) = DS.Staging(1).MyWall.X Then
                        GoTo 15
                    End If

                End If
                kj = Y_SurfaceGeneral(MyN, xs(jfin), DS, P3)
                Dim Uben As Integer = Xground.GetUpperBound(0)
                Dim j As Integer
                For j = Uben To 1 Step -1
                    If Round(Xground(j), 4) = Round(xs(jfin), 4) Then
                        If Xground(j) = Xground(j - 1) Then
                            If ys(jfin) < Max(Zground(j), Zground(j - 1)) And ys(jfin) >= Min(Zground(j), Zground(j - 1)) Then
                                GoTo 15
                            End If
                        End If

                    End If

                Next j
                ys(jfin) = System.Math.Min(ys(jfin), kj)
            End If
        End If



15:
        TensionCrack_AdjustSurface(xs, ys, DS, tempUserCode, MyB, MyN, MySoils, S, DR_Side, UseCustomLineMode, UseSlopeCodeB, P3)

        Dim DummyAngA As Boolean, DummyAngP As Boolean, DummyXL As Double, DummyXR As Double


        RemoveWall_PointsWithinWalls(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyAngA, DummyAngP, DummyXL, DummyXR)

        InsertSurface_Points(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyAngA, DummyAngP, DummyXL, DummyXR, MyN)

        InsertWall_PointsForWalls(xs, ys, narm, S, Xc, Yc, R, DR_Side, DS, UseWallIns, DummyAngA, DummyAngP, DummyXL, DummyXR)

        InsertPointsForSoilZonesCustomLinesEtc(xs, ys, narm, DS, MyN, UseCustomLineMode, MyB)

    End Sub

    ''' <summary>
    ''' Returns False and leaves the arrays untouched if either ground intersection is missing.
    ''' Otherwise it samples the lower arc from the left intersection to the wall's left x, adds one
    ''' point at the wall's right face, and continues to the right intersection.
    ''' </summary>
    Public Function GenerateSimpleCircleSlip(ByRef MyN As Integer, ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef S As SlopeSearch, ByRef ST As Stage, ByVal Xc As Double, ByVal Yc As Double, ByVal R As Double, ByVal DR_Side As Integer, ByRef MyW As WallInstance, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep) As Boolean

        Dim i As Integer
        Dim found As Boolean = False
        Dim MyErrorMessage As String = " " & vbCrLf
        Dim xw As Double
        Dim Xi1 As Double, Yi1 As Double, AngLeft As Double, Xi2 As Double, Yi2 As Double, AngRight As Double
        Dim nX_Left As Double, nX_Right As Double, step1 As Double, step2 As Double, nX_Max As Double, nX_min As Double
        Dim angL As Double, angR As Double

        ' The arc ends are described by angles: pi for the leftmost point of the circle and 2*pi
        ' for the rightmost.
        angL = 3.141592653589793
        angR = 2 * 3.141592653589793

        xw = Xc - R

        Dim YY As Double = 0

        YY = Y_Surface(MyN, xw, ST, MyW, P3, False)

        ' If the centre is at or below the ground at Xc - R, the circle's leftmost point is
        ' already underground. The surface then starts there with angle pi and no intersection
        ' search is needed.
        If Yc <= YY Then
            AngLeft = angL
            Xi1 = xw
            found = True
        Else
            found = SurfaceCircleInter(True, ST, Xc, Yc, R, Xi1, Yi1, AngLeft)
            If Not found Then
                MyErrorMessage = MyErrorMessage & "Left intersection point not found" & vbCrLf
                ' Jumps straight to the return with found False. xs, ys and narm have not been
                ' resized yet at this point.
                GoTo 1
            End If
        End If
        xw = Xc + R
        YY = Y_Surface(MyN, xw, ST, MyW, P3, False)

        If Yc <= YY Then
            AngRight = angR
            Xi2 = xw
            found = True
        Else
            found = SurfaceCircleInter(False, ST, Xc, Yc, R, Xi2, Yi2, AngRight)
            If Not found Then
                MyErrorMessage = MyErrorMessage & "Right intersection point not found" & vbCrLf
                GoTo 1
            End If
        End If
        ' Each side gets Int(length / DX) intervals, but never fewer than 5. Example: MyW.X = 0
        ' and Xi1 = -23 with DX 5 give Int(4.6) = 4, raised to 5, so step1 = 4.6.
        nX_Left = Max(Int((MyW.X - Xi1) / S.DX), 5)
        nX_Right = Max(Int((Xi2 - (MyW.X + MyW.w())) / S.DX), 5)

        ' Each side has at least 5 intervals, so this applies only when S.nX is above 10. Example:
        ' nX = 15 gives 7 intervals on the left and 8 on the right.
        If nX_Left + nX_Right < S.nX Then
            nX_Left = Int(S.nX / 2)
            nX_Right = S.nX - nX_Left
        End If
        step1 = (MyW.X - Xi1) / nX_Left
        step2 = (Xi2 - (MyW.X + MyW.w())) / nX_Right

        ' The arrays hold nX_Left + nX_Right + 2 points. The left loop ends exactly at MyW.X, and
        ' the next point jumps to MyW.X + w(), so the wall width becomes one segment.
        ReDim xs(CInt(nX_Left + nX_Right + 1))
        ReDim ys(CInt(nX_Left + nX_Right + 1))
        xs(0) = Xi1
        ' Takes the lower branch of the circle: y = Yc - Sqrt(R^2 - (x - Xc)^2).
        ys(0) = -Sqrt(R ^ 2 - (xs(0) - Xc) ^ 2) + Yc
        For i = 1 To CInt(nX_Left)
            xs(i) = xs(i - 1) + step1
            ys(i) = -Sqrt(R ^ 2 - (xs(i) - Xc) ^ 2) + Yc
        Next i
        xs(CInt(nX_Left + 1)) = MyW.X + MyW.w()
        ys(CInt(nX_Left + 1)) = -Sqrt(R ^ 2 - (xs(CInt(nX_Left + 1)) - Xc) ^ 2) + Yc
        For i = CInt(nX_Left + 2) To CInt(nX_Left + nX_Right + 1)
            xs(i) = xs(i - 1) + step2
            ' Abs keeps the square-root argument from going negative when the accumulated steps
            ' land slightly past Xc + R at the right end.
            ys(i) = -Sqrt(Abs(R ^ 2 - (xs(i) - Xc) ^ 2)) + Yc
        Next i
        ' narm has one entry fewer than the points, and every entry is set to zero.
        ReDim narm(CInt(nX_Left + nX_Right))

        For i = 0 To CInt(nX_Left + nX_Right)
            narm(i) = 0
        Next i
1:
        GenerateSimpleCircleSlip = found
    End Function

    ''' <summary>
    ''' Returns the first intersection found along SurfaceL or SurfaceR. Segment ends are used
    ''' at their full precision in the test.
    ''' </summary>
    Function SurfaceCircleInter(ByRef LookLeft As Boolean, ByRef ST As Stage, ByRef xc As Double, ByRef yc As Double, ByVal rc As Double, ByRef xi As Double, ByRef yi As Double, ByRef ang As Double) As Boolean

        ' Walks consecutive point pairs of SurfaceL or SurfaceR and stops at the first segment for
        ' which Circle_InterLine returns True. That call's xi and yi are kept, and its angle
        ' output becomes ang.
        Dim i As Integer
        Dim expectedNEG As Double
        Dim found As Boolean = False
        Dim UBX As Integer, NEGY As Boolean
        Dim xp As Double, yp As Double, xm As Double, ym As Double



        If LookLeft Then  'locates intersection for left slip surface
            UBX = ST.SurfaceL.GetUpperBound(0)
            For i = 0 To UBX - 1
                NEGY = False
                xp = ST.SurfaceL(i).X
                yp = ST.SurfaceL(i).Y
                xm = ST.SurfaceL(i + 1).X
                ym = ST.SurfaceL(i + 1).Y

                NEGY = Circle_InterLine(xp, yp, xm, ym, xc, yc, rc, xi, yi, expectedNEG)

                If NEGY Then
                    found = True
                    ang = expectedNEG
                    GoTo 1
                End If
            Next i
            ' If no segment is hit and the circle reaches left of the first surface point, a flat
            ' extension is tested at that point's elevation. Example: a first point at (-50, 0)
            ' with rc 20 gives a segment from x = -150 to -50 at y = 0.
            If xc - rc < ST.SurfaceL(0).X Then
                xp = ST.SurfaceL(0).X - 5 * rc
                yp = ST.SurfaceL(0).Y
                xm = ST.SurfaceL(0).X
                ym = ST.SurfaceL(0).Y
                NEGY = Circle_InterLine(xp, yp, xm, ym, xc, yc, rc, xi, yi, expectedNEG)
                If NEGY Then
                    found = True
                    ang = expectedNEG
                End If
            End If
        Else
            UBX = ST.SurfaceR.GetUpperBound(0)
            For i = 0 To UBX - 1
                NEGY = False
                xp = ST.SurfaceR(i).X
                yp = ST.SurfaceR(i).Y
                xm = ST.SurfaceR(i + 1).X
                ym = ST.SurfaceR(i + 1).Y
                NEGY = Circle_InterLine(xp, yp, xm, ym, xc, yc, rc, xi, yi, expectedNEG)


                If NEGY Then
                    found = True
                    ang = expectedNEG
                    GoTo 1
                End If
            Next i
            ' Mirror of the left case: the last SurfaceR point is extended flat by 5*rc to the
            ' right.
            If xc + rc > ST.SurfaceR(UBX).X Then
                xp = ST.SurfaceR(UBX).X + 5 * rc
                yp = ST.SurfaceR(UBX).Y
                xm = ST.SurfaceR(UBX).X
                ym = ST.SurfaceR(UBX).Y
                NEGY = Circle_InterLine(xp, yp, xm, ym, xc, yc, rc, xi, yi, expectedNEG)
                If NEGY Then
                    found = True
                    ang = expectedNEG
                End If
            End If
        End If
1:
        SurfaceCircleInter = found
    End Function


    ''' <summary>
    ''' Collects intersections into xi, yi and ang, filling them from index 0 and growing them with
    ''' ReDim Preserve. It returns as soon as two entries exist. If none are found it returns False
    ''' without resizing the arrays.
    ''' </summary>
    Function SurfaceCircleInterNew(ByRef StartFromLeft As Boolean, ByRef xc As Double, ByRef yc As Double, ByVal rc As Double, ByRef xi() As Double, ByRef yi() As Double, ByRef ang() As Double, ByRef Xground() As Double, ByRef Zground() As Double) As Boolean

        '    Purpose:          Given point and radius for circle and set of line
        '                      segments, this routine finds the multiple intersection
        '                      points of circle and lines.

        'Allows multiple intersections and follows line segments at top and bottom elevations of circle.
        Dim UBX As Integer
        Dim firstRef, counter As Integer
        Dim xp As Double, yp As Double, xm As Double, ym As Double
        ' angMax is the index of the last filled entry. -1 means nothing has been collected yet.
        Dim angMax As Integer = -1

        Dim tempxi() As Double, tempyi() As Double, tempang() As Double
        Dim found As Boolean = False
        firstRef = -1

        UBX = Xground.GetUpperBound(0)

        Dim loV1 As Integer, loV2 As Integer, loV3 As Integer
        loV1 = 0
        loV2 = UBX - 1
        loV3 = 1
        ' Scanning from the right walks the segments in reverse, so the collected entries start at
        ' the right-hand end of the ground.
        If StartFromLeft = False Then
            loV1 = UBX - 1
            loV2 = 0
            loV3 = -1
        End If
        For counter = loV1 To loV2 Step loV3
            Dim NEGY As Boolean = False
            xp = Xground(counter)
            yp = Zground(counter)
            xm = Xground(counter + 1)
            ym = Zground(counter + 1)
            Dim dumn As Double = yp

            NEGY = Circle_InterLine(xp, dumn, xm, ym, xc, yc, rc, tempxi, tempyi, tempang, False)

            If NEGY Then


                'INTERSECTION EXISTS
                'add to the global xi yi ang arrays.
                If tempyi(tempyi.GetUpperBound(0)) <= yc + 0.01 Then
                    firstRef = angMax + 1
                    angMax = angMax + (1 + (tempxi.GetUpperBound(0)))
                    ReDim Preserve xi(angMax)
                    ReDim Preserve yi(angMax)
                    ReDim Preserve ang(angMax)
                    For nSub1 As Integer = firstRef To angMax
                        found = True
                        xi(nSub1) = tempxi(nSub1 - firstRef)
                        yi(nSub1) = tempyi(nSub1 - firstRef)
                        ang(nSub1) = tempang(nSub1 - firstRef)


                    Next
                Else

                    'use the horizontal extremes of the circle at the centre elevation

                    firstRef = angMax + 1
                    angMax = angMax + (1 + (tempxi.GetUpperBound(0)))
                    ReDim Preserve xi(angMax)
                    ReDim Preserve yi(angMax)
                    ReDim Preserve ang(angMax)
                    For nSub1 As Integer = firstRef To angMax
                        found = True
                        ' A crossing above the centre level is replaced by the circle's horizontal
                        ' extreme on the same side. Example: xc = 10, rc = 6 and a crossing at x =
                        ' 3 store (4, yc).
                        If tempxi(nSub1 - firstRef) < xc Then
                            xi(nSub1) = xc - rc
                        Else

                            xi(nSub1) = xc + rc
                        End If
                        yi(nSub1) = yc
                        ang(nSub1) = tempang(nSub1 - firstRef)



                    Next
                End If
                ' Stops once two or more entries exist, so any later segments are not examined.
                If angMax >= 1 Then
                    Return found
                End If


            End If

        Next

        ' When the circle reaches past the first ground point, a flat extension 5*rc long at that
        ' point's elevation is tested. A hit is kept only if it is not more than 0.01 above the
        ' centre.
        If xc - rc < Xground(0) Then

            xp = Xground(0) - 5 * rc
            yp = Zground(0)
            xm = Xground(0)
            ym = Zground(0)
            Dim tempxi1 As Double, tempyi1 As Double, tempAng1 As Double

            Dim NEGY As Boolean = Circle_InterLine(xp, yp, xm, ym, xc, yc, rc, tempxi1, tempyi1, tempAng1)

            If NEGY Then
                If (tempyi1 <= yc + 0.01) Then
                    'add to the global xi yi ang arrays.
                    angMax = angMax + 1
                    ReDim Preserve xi(angMax)
                    ReDim Preserve yi(angMax)
                    ReDim Preserve ang(angMax)
                    'INTERSECTION EXISTS
                    found = True
                    xi(angMax) = tempxi1
                    yi(angMax) = tempyi1
                    ang(angMax) = tempAng1
                    ' Returns when this hit is the second entry. Otherwise the right-end extension
                    ' is still tried.
                    If angMax = 1 Then
                        Return found
                    End If
                End If

            End If
        End If


        ' Mirror test at the last ground point, using the same 0.01 limit above the centre.
        If xc + rc > Xground(UBX) Then

            xp = Xground(UBX) + 5 * rc
            yp = Zground(UBX)
            xm = Xground(UBX)
            ym = Zground(UBX)
            Dim tempxi1 As Double, tempyi1 As Double, tempAng1 As Double

            Dim NEGY As Boolean = Circle_InterLine(xp, yp, xm, ym, xc, yc, rc, tempxi1, tempyi1, tempAng1)

            If NEGY Then
                If (tempyi1 <= yc + 0.01) Then
                    'add to the global xi yi ang arrays.
                    angMax = angMax + 1
                    ReDim Preserve xi(angMax)
                    ReDim Preserve yi(angMax)
                    ReDim Preserve ang(angMax)
                    'INTERSECTION EXISTS
                    found = True
                    xi(angMax) = tempxi1
                    yi(angMax) = tempyi1
                    ang(angMax) = tempAng1
                    If angMax = 1 Then
                        Return found
                    End If
                End If
            End If

        End If


        ' Reached with found True when fewer than two entries were collected overall, and with
        ' False when none were.
        Return found

    End Function


End Module
End Namespace
