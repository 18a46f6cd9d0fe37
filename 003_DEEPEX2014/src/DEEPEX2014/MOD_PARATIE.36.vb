' Computes lateral earth-pressure quantities for a wall at one stage. One routine rewrites passive
' pressures on a span of wall nodes from a new coefficient. The other searches trial active wedges
' on one side of the wall for the largest force. The wedge search builds an equivalent boring at
' the wall point to find the local soil, and takes a horizontal range of trial wedge positions
' from the depth and friction angle. It calls Rx_Active_NEW at each trial and writes results back
' through ByRef arrays and scalars that the caller reads afterwards.
Imports DEEPEX2014.ModMain
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports DeepExLinkCsharp
Imports OpenTK.Graphics.ES11
Imports System.Net.Mime.MediaTypeNames
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Overwrites the passive pressure Sp for stage MyN on one side from iTop to iBot as Kp·σv +
    ''' 2·c·√Kp·AlphaC. It uses that side's vertical stress (SvL or SvR) and the cohesion stored on
    ''' each record. For example KpNEW = 4, Sv = 10, c = 5 and AlphaC = 1 give 40 + 20 = 60. A SIDE
    ''' other than -1 or 1 changes nothing.
    ''' </summary>
    Sub ResetKp(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef iTop As Integer, ByRef iBot As Integer,
                ByRef KpNEW As Double, ByRef SIDE As Integer, ByRef AlphaC As Double)

        Dim i As Integer

        If SIDE = -1 Then

            ''left side.
            ''----------------------------------------------------
            i = iTop
            MyW.SpLJ(i).Sp(MyN) = KpNEW * MyW.SvL(i, MyN) + 2.0 * MyW.SpLJ(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
            For i = iTop + 1 To iBot - 1
                MyW.SpLI(i).Sp(MyN) = KpNEW * MyW.SvL(i, MyN) + 2.0 * MyW.SpLI(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
                MyW.SpLJ(i).Sp(MyN) = KpNEW * MyW.SvL(i, MyN) + 2.0 * MyW.SpLJ(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
            Next
            i = iBot
            MyW.SpLI(i).Sp(MyN) = KpNEW * MyW.SvL(i, MyN) + 2.0 * MyW.SpLI(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
        End If

        If SIDE = 1 Then

            ''right side.
            i = iTop
            ' Same scheme for the right side, reading SvR and the SpRI/SpRJ records.
            MyW.SpRJ(i).Sp(MyN) = KpNEW * MyW.SvR(i, MyN) + 2.0 * MyW.SpRJ(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
            For i = iTop + 1 To iBot - 1
                MyW.SpRI(i).Sp(MyN) = KpNEW * MyW.SvR(i, MyN) + 2.0 * MyW.SpRI(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
                MyW.SpRJ(i).Sp(MyN) = KpNEW * MyW.SvR(i, MyN) + 2.0 * MyW.SpRJ(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
            Next
            i = iBot
            MyW.SpRI(i).Sp(MyN) = KpNEW * MyW.SvR(i, MyN) + 2.0 * MyW.SpRI(i).c(MyN) * System.Math.Sqrt(KpNEW) * AlphaC
        End If

    End Sub

    ''' <summary>
    ''' Returns the largest active wedge force over trial positions on side DR_Side (1 right, -1
    ''' left) for the wall point (MyX, MyZ). Xcrit gets the x of that trial and Zcrit the surface
    ''' elevation there. Xwedge, Zwedge, Fact, FactCV and FactPK are resized to hold every sample.
    ''' FactCVmax and FactPKmax get the largest component values, never below 0.
    ''' </summary>
    Function ActiveWedgeForce_AtXZ(ByRef MyN As Integer, ByRef MyW As DEEPEX2014.MOD_WallResults.WallResults, ByRef DR_Side As Integer,
                                   ByRef GWT As MODwater.GroundWaterStageData, ByRef MyX As Double, ByRef MyZ As Double,
                                   ByRef MyST As MOD_StageClass.Stage, ByRef MySTF As MOD_StageClass.Stage,
                                   ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MySoils As List(Of MODsoils.Soil),
                                   ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                   ByRef Xwedge() As Double, ByRef Zwedge() As Double, ByRef Fact() As Double,
                                   ByRef Xcrit As Double, ByRef Zcrit As Double, ByRef DoNotAllowNegative As Boolean,
                                   ByRef UseClayPB As Boolean, ByRef FactCV() As Double, ByRef FactPK() As Double,
                                   ByRef FactCVmax As Double, ByRef FactPKmax As Double,
                                   ByRef MyWi As MOD_WallTemplate.WallInstance,
                                   ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

        ''-----------------------------------------------------------------------
        ''this function calculates the Rp for the active wedge CASE
        ''-----------------------------------------------------------------------
        ''
        Dim FSactcrit As Double
        Dim ys As Double, nextstep As Double, tempcrit As Double, test As Double, tempcritCV As Double, tempcritPK As Double
        Dim i As Double, NF As Integer
        Dim FactCVi As Double, FactPKi As Double, wedgeIdx As Integer, wedgeOpt As Integer
        ' Any runtime error jumps to L8 and returns the best force found so far, leaving the
        ' output arrays only as far as they were filled.
        On Error GoTo L8
        Dim DUMMY_BRG As New MOD_BoringClass.Boring(False, False), itertotal As Integer
        Dim UnitSystem As Integer, WH1 As Double, WH2 As Double, Ddepth As Double, ANGmin As Double, ANGmax As Double

        UnitSystem = DS.ProjectInfo.UnitSystem

        ANGmin = 0.75
        ANGmax = 1.25
        ' The stage's wedge settings give multipliers on the offset depth·tan(45° − φ/2). A zero
        ' minimum falls back to 0.75, and the maximum is raised to at least the minimum.
        ANGmin = MyST.WedgeSettings.Wedge_ACTmin
        ANGmax = MyST.WedgeSettings.Wedge_ACTmax
        If ANGmin = 0.0 Then
            ANGmin = 0.75
        End If
        ANGmax = System.Math.Max(ANGmax, ANGmin)

        Call MyST.GetLeftRightWaterElev(WH1, WH2, MyX)

        Dim ys_grnd As Double = Y_SurfaceGeneral(MyN, MyX, DS, P3)
        Dim Ddepth_total As Double = ys_grnd - MyZ
        Dim surface1 As New ModBorings.SurfaceLine
        ' DUMMY_BRG is built at MyX before SoilAt_XYZ reads it to pick the soil at the wall point.
        ' That soil's friction angle sets the trial range.
        Call surface1.GenerateEquivalentBoringAtX(MyN, MyX, DS, DUMMY_BRG, MySoils, P3)
        Dim cSoil As MODsoils.Soil = SoilAt_XYZ(MyN, MyX, MyZ, DS, DUMMY_BRG, MySoils, tempUserCode, True, False, False, False, P3.Slabs, P3, 0.0)

        NF = -1
        If DR_Side = 1 Then

            ''right side wedge side
            tempcrit = 0.0
            tempcritCV = 0.0
            tempcritPK = 0.0
            FSactcrit = 0.0

            ' The step is 2% of the depth, capped at 0.25. Example: depth 10 and φ = 30° give tan
            ' 30° ≈ 0.577, so ys ≈ 10·0.75·0.577 ≈ 4.33 and test ≈ 7.22 from the wall, sampled
            ' every 0.2.
            nextstep = System.Math.Min(0.25, 0.02 * Ddepth_total)
            ys = (ys_grnd - MyZ) * ANGmin * System.Math.Tan(PI / 4.0 - cSoil.FR / 2.0)
            test = (ys_grnd - MyZ) * ANGmax * System.Math.Tan(PI / 4.0 - cSoil.FR / 2.0)

            ''consider PEAK values for clay soils...
            ''----------------------------------------
            If cSoil.SoilType = MODsoils.enuSoilType.CLAY And UseClayPB Then
                ys = (ys_grnd - MyZ) * ANGmin * System.Math.Tan(PI / 4.0 - cSoil.FRpeak / 2.0)
                test = (ys_grnd - MyZ) * ANGmax * System.Math.Tan(PI / 4.0 - cSoil.FRpeak / 2.0)
            End If

            ' With negatives allowed, the running maximum starts from this negative baseline, so a
            ' trial with a negative force can still become critical. Otherwise it starts at 0 and
            ' only positive forces are kept.
            If DoNotAllowNegative = False Then
                tempcrit = -1.0 * cSoil.gt * ((ys_grnd - MyZ) ^ 2.0) * DS.ProjectInfo.ConvG - cSoil.c * Ddepth_total 'EMBED passive force.
            End If

            ' A zero step means zero depth below the ground surface, so the step comes from the
            ' wall length RES.L instead. When test, ys and MyX coincide, test is moved just past
            ' MyX.
            If nextstep = 0.0 Then
                nextstep = 0.025 * (MyW.RES.L)
                If test = ys Then
                    If test = MyX Then
                        test = MyX + 0.01
                    End If
                    If ys = MyX Then
                        test = MyX + 0.05 * (Ddepth_total)
                    End If
                End If
            End If

            itertotal = 0
            NF = -1

            ' The first pass only counts samples so the arrays can be sized exactly, and the
            ' second pass must use the same bounds and step. Right-side trials run from the far
            ' end MyX + test back toward MyX + ys.
            For i = MyX + test To MyX + ys Step -nextstep
                NF = NF + 1
            Next
            ReDim Xwedge(NF)
            ReDim Zwedge(NF)
            ReDim Fact(NF)
            ReDim FactCV(NF)
            ReDim FactPK(NF)

            ''also find incr... step
            NF = -1
            For i = MyX + test To MyX + ys Step -nextstep
                ' Each trial x is passed to Rx_Active_NEW together with the wall point. The
                ' component values are read back from FactCVi and FactPKi.
                FSactcrit = Rx_Active_NEW(MyN, MyW, GWT, DR_Side, MyZ, MyX, i, MyST, MySTF, DUMMY_BRG, 0.0, 1.0, 0.0, itertotal,
                                          UnitSystem, MySoils, tempUserCode, DS, True, DoNotAllowNegative, UseClayPB, FactCVi,
                                          FactPKi, wedgeIdx, wedgeOpt,
                                          MyWi, P3)
                NF = NF + 1
                Xwedge(NF) = i
                Zwedge(NF) = Y_Surface(MyN, i, MyST, MyWi, P3, False)
                Fact(NF) = FSactcrit
                FactCV(NF) = FactCVi
                FactPK(NF) = FactPKi
                ' Strict > keeps the first trial that reaches the maximum, which on this side is
                ' the one farthest from the wall.
                If FSactcrit > tempcrit Then
                    tempcrit = FSactcrit
                    Xcrit = i
                    Zcrit = Zwedge(NF)
                    Ddepth = i - MyX
                End If
                If FactCVi > tempcritCV Then
                    tempcritCV = FactCVi
                End If
                If FactPKi > tempcritPK Then
                    tempcritPK = FactPKi
                End If
            Next
            FactCVmax = tempcritCV
            FactPKmax = tempcritPK
            ' If no force beat 0, the middle sample index CInt(NF/2) is used for Xcrit and
            ' Zcrit.
            If tempcrit = 0.0 Then
                ' CInt rounds half to even, so NF = 5 picks index 2 and NF = 7 picks index 4.
                Ddepth = Xwedge(CInt(NF / 2))
                Xcrit = Xwedge(CInt(NF / 2))
                Zcrit = Zwedge(CInt(NF / 2))
            End If
            Return tempcrit

        ElseIf DR_Side = -1 Then

            ''left side wedge side
            tempcrit = 0.0
            tempcritCV = 0.0
            tempcritPK = 0.0
            FSactcrit = 0.0

            If DoNotAllowNegative = False Then
                tempcrit = -1.0 * cSoil.gt * ((ys_grnd - MyZ) ^ 2.0) * DS.ProjectInfo.ConvG - cSoil.c * Ddepth_total 'EMBED passive force (NEGATIVE!).
            End If

            ' Left-side trials lie from MyX − test up to MyX − ys in increasing x, scanning from
            ' far to near. With the example above and MyX = 0 that is −7.22 to −4.33 in 0.2 steps:
            ' 15 samples, NF = 14.
            nextstep = System.Math.Min(0.25, 0.02 * (ys_grnd - MyZ))

            ys = (ys_grnd - MyZ) * ANGmin * System.Math.Tan(PI / 4.0 - cSoil.FR / 2.0)
            test = (ys_grnd - MyZ) * ANGmax * System.Math.Tan(PI / 4.0 - cSoil.FR / 2.0)
            ''consider PEAK values for clay soils...
            If cSoil.SoilType = MODsoils.enuSoilType.CLAY And UseClayPB Then
                ys = (ys_grnd - MyZ) * ANGmin * System.Math.Tan(PI / 4.0 - cSoil.FRpeak / 2.0)
                test = (ys_grnd - MyZ) * ANGmax * System.Math.Tan(PI / 4.0 - cSoil.FRpeak / 2.0)
            End If
            If nextstep = 0.0 Then nextstep = 0.025 * (MyW.RES.L)
            ' Here test is moved only when test, ys and MyX all coincide, by −0.01 or by 5% of
            ' RES.L.
            If test = ys And test = MyX Then
                If test = MyX Then
                    test = MyX - 0.01
                End If
                If ys = MyX Then
                    test = MyX - 0.05 * MyW.RES.L
                End If
            End If

            '' set the initial Ddepth to correspond to the mid-point of the range of x-values.
            Ddepth = MyX - (test + ys) / 2.0

            NF = -1
            For i = MyX - test To MyX - ys Step nextstep
                NF = NF + 1
            Next
            ReDim Xwedge(NF)
            ReDim Zwedge(NF)
            ReDim Fact(NF)
            ReDim FactCV(NF)
            ReDim FactPK(NF)

            ''also find incr... step
            NF = -1
            For i = MyX - test To MyX - ys Step nextstep
                FSactcrit = Rx_Active_NEW(MyN, MyW, GWT, DR_Side, MyZ, MyX, i, MyST, MySTF, DUMMY_BRG, 0.0, 1.0, 0.0,
                                          itertotal, UnitSystem, MySoils, tempUserCode, DS, True, DoNotAllowNegative, UseClayPB,
                                          FactCVi, FactPKi, wedgeIdx, wedgeOpt, MyWi, P3)
                NF = NF + 1
                Xwedge(NF) = i
                Zwedge(NF) = Y_Surface(MyN, i, MyST, MyWi, P3, False)
                Fact(NF) = FSactcrit
                FactCV(NF) = FactCVi
                FactPK(NF) = FactPKi
                ' Same strict maximum as on the right, here keeping the leftmost trial among ties.
                If FSactcrit > tempcrit Then
                    tempcrit = FSactcrit
                    Xcrit = i
                    Zcrit = Zwedge(NF)
                    Ddepth = (MyX - i)
                End If
                If FactCVi > tempcritCV Then
                    tempcritCV = FactCVi
                End If
                If FactPKi > tempcritPK Then
                    tempcritPK = FactPKi
                End If
            Next
            FactCVmax = tempcritCV
            FactPKmax = tempcritPK
            If tempcrit = 0.0 Then
                Ddepth = Xwedge(CInt(NF / 2))
                Xcrit = Xwedge(CInt(NF / 2))
                Zcrit = Zwedge(CInt(NF / 2))
            End If
            Return tempcrit

        End If
        ' A DR_Side other than 1 or -1 reaches here and returns the default 0, with all outputs
        ' untouched.
        Exit Function
L8:
        ' tempcrit holds whatever maximum or baseline was reached before the failure.
        Return tempcrit

    End Function

End Module
End Namespace
