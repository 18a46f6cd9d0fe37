' Works out the lateral Y extent a slope analysis should cover, from the wall, surcharge or
' support data. It also sums the seismic moment of a slip surface's slices, gives one SlopeSurface
' the arrays and results of another, and writes a SlopeSearch's settings as delimited text.
' Find_Ylimits_UniformAreaSurcharges only widens the caller's running y1/y2 bounds.
' SlopeSearch_ToString appends its fields in a fixed order that depends on the version number.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Clipper2Lib
Imports GeometryLibNet
Imports TriangleNet.Geometry

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


''' <summary>
''' Widens y1/y2 by a Y range chosen by SL.L3D_Type. Type 0 uses the wall spacing centred on MyW.Y.
''' Type 1 uses the Y points of surcharges active at stage MyN1. Type 2 uses the widest spacing of
''' the active supports. Type 3 uses user offsets. Any other type leaves Ymin and Ymax at 0, so zero
''' is merged into the bounds.
''' </summary>
Public Sub Find_Ylimits_UniformAreaSurcharges(ByRef MyN1 As Integer, ByRef MyW As MOD_WallTemplate.WallInstance, _
                                                ByRef SP As List(Of MOD_Supports.Support), _
                                                ByRef F1 As List(Of MOD_Surcharges.UniformAreaSurcharge), _
                                                ByRef y1 As Double, ByRef y2 As Double, _
                                                ByRef SL As SlopeSearch)

    Dim j, i As Double
    Dim IsIn As Boolean = False
    Dim Ymin, Ymax As Double
    Dim kk As Double
    Dim hs As Double
    Dim mys1, mys2 As Double

    If SL.L3D_Type = 0 Then
        Ymin = MyW.Y - MyW.S / 2
        Ymax = MyW.Y + MyW.S / 2
    ElseIf SL.L3D_Type = 1 Then
        ' Seeding both limits with MyW.Y keeps the wall's own Y inside the range even when every
        ' surcharge lies to one side of it.
        Ymin = MyW.Y
        Ymax = MyW.Y
        Try
            mys1 = F1.Count - 1
            For j = 0 To mys1
                kk = MyN1
                ' The stage is clamped to the last IsActive entry, so a later stage reuses the
                ' surcharge's final state; for example, MyN1 = 5 with an upper bound of 3 gives kk
                ' = 3.
                kk = Min(kk, F1(j).IsActive.GetUpperBound(0))
                For i = 0 To F1(j).Y.GetUpperBound(0)
                    ' The activity test does not depend on i, so either every Y point of a
                    ' surcharge counts or none does.
                    If F1(j).IsActive(kk) = True Then
                        Ymin = Min(Ymin, F1(j).Y(i))
                        Ymax = Max(Ymax, F1(j).Y(i))
                        IsIn = True
                    End If
                Next
            Next
            ' If no surcharge is active, the width falls back to the wall spacing instead of the
            ' single point MyW.Y.
            If IsIn = False Then
                Ymin = MyW.Y - MyW.S / 2
                Ymax = MyW.Y + MyW.S / 2
                GoTo localexit
            End If
        Catch ex As Exception
            Ymin = MyW.Y - MyW.S / 2
            Ymax = MyW.Y + MyW.S / 2
        End Try
    ElseIf SL.L3D_Type = 2 Then
        ' hs starts at the wall spacing, so the range is never narrower than S; with Y = 10, S = 4
        ' and an active support S of 6, the range is 7 to 13.
        hs = MyW.S
        Ymin = MyW.Y - MyW.S / 2
        Ymax = MyW.Y + MyW.S / 2
        Try
            mys2 = SP.Count - 1
            ' An empty support list is sent to the Catch, which gives the plain wall spacing.
            If mys2 < 0 Then Throw New System.Exception
            kk = MyN1
            For j = 0 To mys2
                ' Here kk is not clamped, so a stage beyond a support's IsActive array ends in the
                ' Catch and discards any widening already found.
                If SP(j).IsActive(kk) = True Then
                    hs = Max(hs, SP(j).S)
                    IsIn = True
                End If
            Next
            Ymin = MyW.Y - hs / 2
            Ymax = MyW.Y + hs / 2
        Catch ex As Exception
            Ymin = MyW.Y - MyW.S / 2
            Ymax = MyW.Y + MyW.S / 2
        End Try
    ElseIf SL.L3D_Type = 3 Then
        ' Min/Max let the two offsets come in either order; Y = 10, L3D_Ymin = 3 and L3D_Yplus =
        ' -2 give 8 to 12.
        Ymin = MyW.Y + Min(SL.L3D_Ymin, SL.L3D_Yplus)
        Ymax = MyW.Y + Max(SL.L3D_Yplus, SL.L3D_Ymin)
    Else
        ''not defined
    End If

localexit:
    ' The caller's bounds are only ever extended, so they must be seeded before the first call.
    y1 = Min(y1, Ymin)
    y2 = Max(y2, Ymax)

End Sub

''seismic moment AX 
Public Function M_seismic_AX(ByRef S As SlopeSurface, ByRef XC As Double, ByRef YC As Double, ByRef aX As Double) As Double
    Dim i As Integer
    Dim MyN As Integer = S.Wn.GetUpperBound(0)
    M_seismic_AX = 0.0#
    Dim ybar(MyN) As Double
    For i = 0 To MyN
        ybar(i) = (S.ys(i) + S.ytL(i) + S.ys(i + 1) + S.ytR(i)) / 4
        M_seismic_AX += S.Wn(i) * aX * (YC - ybar(i))
    Next
End Function

''Begin slopestability================================================================
Public Sub Copy_SlopeSurfaceTo(ByRef S1 As SlopeSurface, ByRef S2 As SlopeSurface)
    ' Point arrays take S1.xs's upper bound and per-slice arrays one less, since n points bound n
    ' - 1 slices. The arrays and the safety-factor results of S1 are then assigned to S2.
    Dim i, nP As Integer

    nP = S1.xs.GetUpperBound(0)
    Dim EE As Integer = nP - 1
    ReDim S2.xs(nP)
    ReDim S2.ys(nP)
    ReDim S2.c(nP)
    ReDim S2.fr(nP)
    ReDim S2.xt(nP)
    ReDim S2.ytL(nP)
    ReDim S2.ytR(nP)
    ReDim S2.r(nP)
    ReDim S2.ub(nP)
    ReDim S2.ut(nP)
    ReDim S2.st(nP)
    ReDim S2.sve(nP)
    ReDim S2.Pn(nP)
    ReDim S2.Tn(nP)
    ReDim S2.ca(EE)
    ReDim S2.fra(EE)
    ReDim S2.rs(EE)
    ReDim S2.Narm(EE)
    ReDim S2.an(EE)
    ReDim S2.Tr(EE)
    ReDim S2.Nr(EE)
    ReDim S2.Ln(EE)
    ReDim S2.Wn(EE)
    ReDim S2.UbF(EE)
    ReDim S2.UtF(EE)
    ReDim S2.UlF(EE)
    ReDim S2.UlR(EE)
    ReDim S2.DT(EE)
    ReDim S2.DP(EE)
    ReDim S2.Qy(EE)
    ReDim S2.Qx(EE)
    ReDim S2.PxSUP(EE)
    ReDim S2.PySUP(EE)
    With S1
        S2.FSrotExists = S1.FSrotExists
        S2.FSslideExists = S1.FSslideExists
        S2.FSrot = S1.FSrot
        S2.FSslide = S1.FSslide
        S2.xs = S1.xs
        S2.ys = S1.ys
        S2.c = S1.c
        S2.fr = S1.fr
        S2.xt = S1.xt
        S2.ytL = S1.ytL
        S2.ytR = S1.ytR
        S2.r = S1.r
        S2.ub = S1.ub
        S2.ut = S1.ut
        S2.st = S1.st
        S2.sve = S1.sve
        S2.Pn = S1.Pn
        S2.Tn = S1.Tn
        S2.ca = S1.ca
        S2.fra = S1.fra
        S2.rs = S1.rs
        S2.Narm = S1.Narm
        S2.PxSUP = S1.PxSUP
        S2.PySUP = S1.PySUP
        S2.an = S1.an
        S2.Tr = S1.Tr
        S2.Nr = S1.Nr
        S2.Ln = S1.Ln
        S2.Wn = S1.Wn
        S2.UbF = S1.UbF
        S2.UtF = S1.UtF
        S2.UlF = S1.UlF
        S2.UlR = S1.UlR
        S2.DT = S1.DT
        S2.DP = S1.DP
        S2.Qy = S1.Qy
        S2.Qx = S1.Qx
    End With
End Sub
''global functions to support slope stability analysis-------------------------------
Public Sub SlopeSearch_ToString(ByRef e As String, ByRef s As SlopeSearch, ByRef DIVS As String, ByRef myVER As Double)
    ' Appends to e rather than replacing it. Values are joined by DIVS and each group ends with
    ' vbCrLf, so the order and grouping must match whatever reads this text back.
    Dim MyCircle1, MyCircle2 As Boolean
    ' These two flags are derived from CenterSearchMethod, not read from stored fields.
    MyCircle1 = SlopeReturnUseSingleCenterRad(s.CenterSearchMethod, True)
    MyCircle2 = SlopeReturnUseExactCoord(s.CenterSearchMethod, True)
    e = e & s.A_act & DIVS & s.A_pas & DIVS & s.DX & DIVS
    e = e & s.IncludeAct & DIVS & s.IncludePas & DIVS & s.nIter & DIVS
    e = e & s.nMIN & DIVS & s.nR & DIVS & s.nX & DIVS & s.nY & DIVS
    e = e & s.R_FinType & DIVS & s.R_StartType & DIVS & s.Rf_EL & DIVS
    e = e & s.Rf_StrP & DIVS & s.Rs_FromBot & DIVS & s.Rs_FromSub & DIVS
    e = e & s.SUP_Type & DIVS & s.TOL & DIVS & s.Type & DIVS & s.UseWallShear & DIVS
    e = e & s.UseWallVult & DIVS & s.VER_Ndiv & DIVS & s.VER_Type & DIVS
    e = e & s.xL & DIVS & s.xR & DIVS & s.yB & DIVS & s.yT & vbCrLf
    e = e & s.L3D_Type & DIVS & s.L3D_Ymin & DIVS & s.L3D_Yplus & vbCrLf
    e = e & s.Rotation & DIVS & MyCircle1 & DIVS & s.UseSingleRadius & DIVS & s.Option_IncreaseBaseShearDueToTiebacks & DIVS & s.rSingle & vbCrLf
    e = e & s.MP_FSinitial & DIVS & s.MP_LamdaZero & DIVS & s.MP_mEXP & DIVS & s.MP_vEXP & vbCrLf
    e = e & MyCircle2 & DIVS & s.UseExactRadius & DIVS & s.UseRadiiPoints & vbCrLf
    e = e & s.Xc & DIVS & s.Yc & DIVS & s.DXX & DIVS & s.DZZ & vbCrLf
    e = e & s.R_Start & DIVS & s.R_Fin & DIVS & s.RPstart.X & DIVS & s.RPstart.Y & DIVS & s.RPfinish.X & DIVS & s.RPfinish.Y & vbCrLf
    e = e & s.UseTensionCrack & DIVS & s.Crack_FillWithWater & DIVS & s.Crack_Auto & DIVS & s.Crack_Depth & vbCrLf
    e = e & s.UseBlockAnalysis & DIVS & s.BL_Ndiv & DIVS & s.BL_PT1.X & DIVS & s.BL_PT1.Y & DIVS & s.BL_PT2.X & DIVS & s.BL_PT2.Y & vbCrLf
    e = e & s.Sweep_Act & DIVS & s.Sweep_Pas & DIVS & s.Sweep_ActUse & DIVS & s.Sweep_PasUse & DIVS & s.Sweep_ActN & DIVS & s.Sweep_PasN & vbCrLf
    e = e & s.UseUserSurface & vbCrLf
    ' Each later group is written only when myVER reaches its threshold, so output for an older
    ' version leaves out the newer settings.
    If myVER >= 8.184 Then
        e = e & s.SoilNails_UseQskinTests & vbCrLf
    End If
    If myVER >= 9.043 Then
        e = e & s.SoilNails_CalculateMobilizationFromIteration & DIVS & s.SoilNails_MobilizationInteractionFactor & DIVS & s.SoilsNails_MinMobilizationFactor & vbCrLf
    End If
    If myVER >= 10.008 Then
        e = e & s.IncludeWallPulloutResistance & vbCrLf
    End If
    If myVER >= 11.002 Then
        e = e & s.MP_ApplyForceCorrectionsForNails & vbCrLf
        ' This group covers two lines: the nail force-correction flag, then the AUTO search limits
        ' with the force tolerance settings.
        e = e & s.AUTO_Use & DIVS
        e = e & s.AUTO_DXi & DIVS
        e = e & s.AUTO_DYi & DIVS
        e = e & s.AUTO_nP & DIVS
        e = e & s.AUTO_XLmin & DIVS
        e = e & s.AUTO_XLmax & DIVS
        e = e & s.AUTO_XRmin & DIVS
        e = e & s.AUTO_XRmax & DIVS
        e = e & s.AUTO_MaxIter & DIVS
        e = e & s.ForceTolerance & DIVS
        e = e & s.ExamineForceTol & vbCrLf
    End If
    If myVER >= 12.7 Then
        e = e & s.CenterSearchMethod & vbCrLf
    End If
    If myVER >= 12.71 Then
        e = e & s.UseFactorForTiebackShear & DIVS & s.FactorTiebackShear & vbCrLf
    End If
    If myVER >= 12.85 Then
        e = e & s.IgnoreTiebackNormalAtWall & vbCrLf
    End If
    If myVER >= 12.92 Then
        e = e & s.UseAvailableNailShearMethod & vbCrLf
    End If
    ' This is the newest group: the ultimate wall shear flag and the negative angle limit with its
    ' value.
    If myVER >= 20.27 Then
        e = e & s.ForceUltimateWallShear & DIVS & s.LimitNegativeAngle & DIVS & s.NegAngLim & vbCrLf
    End If


End Sub

End Module
End Namespace
