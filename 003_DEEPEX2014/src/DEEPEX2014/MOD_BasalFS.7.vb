' Computes inputs for a basal stability check beside an excavation wall. The first routine returns
' averaged vertical stresses for the driving and resisting sides through ByRef arguments. The
' second returns a factor of safety from a circular slip surface centred near the lowest active
' support on the wall. Both choose left or right by a driving-side sign of -1 or 1, so the two
' sides swap roles when that sign flips.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_DeepCalculator

Namespace DEEPEX2014
Partial Module MOD_BasalFS
  ''' <summary>
  ''' Fills tempGDR, tempGRES, tempUtopDR and tempUtopRES for side DR_Side at elevation MyEL. For
  ''' each side it samples SVE at the wall face, at 0.5|Htemp| and at |Htemp|, and averages the
  ''' three values. Htemp must be nonzero, because the surcharge divides by 0.7*Htemp.
  ''' </summary>
  Private Sub SetVerticalStressesForBasal(ByRef DR_Side As Integer, ByRef MyEL As Double, ByRef MyN As Integer, ByRef ST As Stage, ByRef DS As DesignSection, ByRef MyWres As WallResults, ByRef Htemp As Double, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyI As ProjectInformation, ByRef tempUserCode As General_SoilCode, ByRef ELwl As Double, ByRef ELwR As Double, ByRef MyXML As MyXML_Result, ByRef OptRecordXML As Boolean, ByRef tempGRES As Double, ByRef tempGDR As Double, ByRef tempUtopDR As Double, ByRef tempUtopRES As Double, ByRef MyW As WallInstance, ByRef P3 As Project3D_Deep)
    Dim sd0, sd05, sd1, sr0, sr05, sr1 As Double
    Dim tempSlopeStrenghtMethod As Integer
    Dim tempSur As Double
    Dim tempSlope As New SlidingSurface
    Dim Ylim1, Ylim2 As Double
    Dim tmp_ouput1 As SlopePoint, tmp_ouput2 As SlopePoint
    ' Only -1 and 1 are handled. Any other value leaves every sample and tempSur at zero, so both
    ' averages come out as 0 and the water pressures keep their incoming values.
    Select Case DR_Side
      Case -1
        ReDim tempSlope.Slices(0)
        tempSlope.Slices(0) = New SlopeSlice(0)
        tempSlope.SetOutOfPlane3Dlimits(MyN, MyW, DS, DS.SlopeSR(e_slopeid.dr), P3)
        Ylim1 = tempSlope.YlimMIN
        Ylim2 = tempSlope.YlimMax
        ' A single slice covers 0.7*Htemp on the retained side. Both base points sit at MyEL, so
        ' Qy_Slice returns only the surcharge load on that strip. For example, with x = 50 and
        ' Htemp = 10, the slice runs from 43 to 50.
        tempSlope.Slices(0).Xs1 = MyW.x - 0.7 * Htemp
        tempSlope.Slices(0).Xs2 = MyW.x
        tempSlope.Slices(0).ZT1 = Y_SurfaceGeneral(MyN, tempSlope.Slices(0).Xs1, DS, P3)
        tempSlope.Slices(0).ZT2 = Y_SurfaceGeneral(MyN, tempSlope.Slices(0).Xs2, DS, P3)

        tempSlope.Slices(0).Zs1 = MyEL
        tempSlope.Slices(0).Zs2 = MyEL
        Call tempSlope.Qy_Slice(MyN, Ylim1, Ylim2, tempSlope, DS.SlopeSR(e_slopeid.dr), DS, tempUserCode, ST.DR_Side, tempSlopeStrenghtMethod, False, 1.0, False, tmp_ouput1, P3)
        ' Turns the total slice surcharge into an average pressure over the strip width. A QsurY
        ' of 70 over a width of 7 gives 10.
        tempSur = tempSlope.Slices(0).QsurY / (0.7 * Htemp)
        ' Driving samples lie left of the wall face at MyW.x and use the left water level ELwl.
        ' Resisting samples start at the far face MyW.x + MyW.W and use ELwR. With x = 50, W = 1
        ' and H = 10, the points are 50, 45 and 40 for driving, and 51, 56 and 61 for resisting.
        sd0 = SVE(P3.Slabs, MyN, MyW.x, MyEL, ELwl, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)
        sd05 = SVE(P3.Slabs, MyN, MyW.x - 0.5 * Math.Abs(Htemp), MyEL, ELwl, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)
        sd1 = SVE(P3.Slabs, MyN, MyW.x - Math.Abs(Htemp), MyEL, ELwl, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)
        sr0 = SVE(P3.Slabs, MyN, MyW.x + MyW.W, MyEL, ELwR, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)
        sr05 = SVE(P3.Slabs, MyN, MyW.x + MyW.W + 0.5 * Math.Abs(Htemp), MyEL, ELwR, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)
        sr1 = SVE(P3.Slabs, MyN, MyW.x + MyW.W + Math.Abs(Htemp), MyEL, ELwR, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)
        ' Top water pressures are read from the left profile at the surface index and from the
        ' right profile at the excavation index.
        tempUtopDR = MyWres.WpresL(MyWres.RES.iSUR(MyN), MyN)
        tempUtopRES = MyWres.WpresR(MyWres.RES.iExc(MyN), MyN)

      Case 1
        ReDim tempSlope.Slices(0)
        tempSlope.Slices(0) = New SlopeSlice(0)
        tempSlope.SetOutOfPlane3Dlimits(MyN, MyW, DS, DS.SlopeSR(e_slopeid.dr), P3)
        Ylim1 = tempSlope.YlimMIN
        Ylim2 = tempSlope.YlimMax
        ' With the driving side on the right, the surcharge strip starts at the first
        ' right-surface point rather than at the wall face.
        tempSlope.Slices(0).Xs1 = ST.SurfaceR(0).x
        tempSlope.Slices(0).Xs2 = ST.SurfaceR(0).x + 0.7 * Htemp
        tempSlope.Slices(0).ZT1 = Y_SurfaceGeneral(MyN, tempSlope.Slices(0).Xs1, DS, P3)
        tempSlope.Slices(0).ZT2 = Y_SurfaceGeneral(MyN, tempSlope.Slices(0).Xs2, DS, P3)


        tempSlope.Slices(0).Zs1 = MyEL
        tempSlope.Slices(0).Zs2 = MyEL
        Call tempSlope.Qy_Slice(MyN, Ylim1, Ylim2, tempSlope, DS.SlopeSR(e_slopeid.dr), DS, tempUserCode, ST.DR_Side, tempSlopeStrenghtMethod, False, 1.0, False, tmp_ouput2, P3)
        tempSur = tempSlope.Slices(0).QsurY / (0.7 * Htemp)

        ' This mirrors the -1 case. Driving samples move right of MyW.x + MyW.W with ELwR, and
        ' resisting samples move left of MyW.x with ELwl.
        sd0 = SVE(P3.Slabs, MyN, MyW.x + MyW.W, MyEL, ELwR, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)
        sd05 = SVE(P3.Slabs, MyN, MyW.x + MyW.W + 0.5 * Math.Abs(Htemp), MyEL, ELwR, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)
        sd1 = SVE(P3.Slabs, MyN, MyW.x + MyW.W + Math.Abs(Htemp), MyEL, ELwR, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, False, False, tempUserCode, True, P3)
        sr0 = SVE(P3.Slabs, MyN, MyW.x, MyEL, ELwl, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)
        sr05 = SVE(P3.Slabs, MyN, MyW.x - 0.5 * Math.Abs(Htemp), MyEL, ELwl, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)
        sr1 = SVE(P3.Slabs, MyN, MyW.x - Math.Abs(Htemp), MyEL, ELwl, 0.0, ST, MyB, MyW, True, MyI.UnitSystem, MySoils, DS, True, False, tempUserCode, True, P3)
        ' The same two profile lookups as the -1 case, but assigned to the opposite outputs.
        tempUtopRES = MyWres.WpresL(MyWres.RES.iSUR(MyN), MyN)
        tempUtopDR = MyWres.WpresR(MyWres.RES.iExc(MyN), MyN)
    End Select

    ' Surcharge is added only to the driving side. For samples of 100, 110 and 120 with tempSur =
    ' 10, tempGDR is 120. The unsurcharged mean is kept in ave for the report.
    tempGRES = (sr0 + sr05 + sr1) / 3
    tempGDR = (sd0 + sd05 + sd1) / 3 + tempSur
    Dim ave = (sd0 + sd05 + sd1) / 3

    ' Report values are rounded to three decimals, but the ByRef outputs stay unrounded.
    If OptRecordXML Then
      MyXML.Add_SimpleText("Calculate total vertical stress at wall, 0.5 H, and H distances behind wall (retained side):")
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_wall.DR", Math.Round(sd0, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_0.5H.DR", Math.Round(sd05, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_1.0H.DR", Math.Round(sd1, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_Average.DR1", Math.Round(ave, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual("Surcharge q", "sur.ave", Math.Round(tempSur, 3), MyI.UnitS & " averaged over 0.7H behind the excavation")
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_Average.DR", Math.Round(tempGDR, 3), MyI.UnitS & " including surcharge")

      MyXML.Add_SimpleText("Calculate total vertical stress at wall, 0.5 H, and H distances from wall (excavation side):")
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_wall.R", Math.Round(sr0, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_0.5.R", Math.Round(sr05, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_1.0H.R", Math.Round(sr1, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "vt_Average.RES", Math.Round(tempGRES, 3), MyI.UnitS)
    End If

    If ST.Water.UseLining Then
    End If
    If OptRecordXML Then
      MyXML.Add_SimpleEqual("Water pressure at top u", "topDR", Math.Round(tempUtopDR, 3), MyI.UnitS)
      MyXML.Add_SimpleEqual("Water pressure at top u", "topRES", Math.Round(tempUtopRES, 3), MyI.UnitS)
    End If

  End Sub

  ''' <summary>
  ''' Returns FSrot for a circle pivoting at (DppX, DppY) with radius equal to the height down to
  ''' the active wall bottom. It returns 1000 early when both surfaces next to the wall are level.
  ''' </summary>
  Public Function Calculate_BasalFSIndex_CircularSlope(
    ByRef P3 As Project3D_Deep,
      ByRef MyN As Integer, ByRef MyW As WallResults, ByVal MyB As Boring, ByRef ST As Stage, ByRef STF As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MyI As ProjectInformation,
                                           ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
                                           ByRef Dbase As Double,
                                           ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef Windex As Integer, Optional OptCopyToStageRES As Boolean = False) As Double

    ' Starts at -1 and acts as both the last index of WallLevels and a flag: it stays at -1 when
    ' no support qualifies.
    Dim value = -1
    Dim DppX, yBack, y0 As Double
    Dim WallLevels() As Double
    Dim L As Double
    Dim DppY As Double

    ' Collects the elevations of supports that are active in stage MyN and attached to wall Windex
    ' at either end.
    If DS.Supports.Count <> 0 Then
      For i = 0 To DS.Supports.Count - 1
        If DS.Supports(i).IsActive(MyN) Then
          If DS.Supports(i).WallIndex = Windex Or DS.Supports(i).WallIndexEnd = Windex Then
            value += 1
            ReDim Preserve WallLevels(value)
            WallLevels(value) = DS.Supports(i).Z
          End If
        End If
      Next
    End If

    ' L is the height difference between the last left-surface point and the first right-surface
    ' point. y0 is the lower of the two. For example, surfaces at 10 and 2 give L = 8 and y0 = 2.
    L = Math.Max(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
    y0 = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ST.SurfaceR(0).Y)
    L = L - y0
    ' The pivot sits at the lowest support, but never below the lower surface. Supports at 8 and 4
    ' with y0 = 2 give DppY = 4.
    If value >= 0 Then
      DppY = Array_FindMin(WallLevels)
      DppY = Math.Max(DppY, y0)
    Else
      DppY = y0
    End If


    ' The pivot's x position is the wall result position when the driving side is positive, and
    ' the first right-surface point otherwise.
    If ST.DR_Side > 0 Then
      DppX = MyW.RES.x
    Else
      DppX = ST.SurfaceR(0).x
    End If

    ' The pivot height above the active wall bottom. DppY = 4 and a bottom at -6 give H = 10.
    Dim H = DppY - ST.WallBottomActive

    Dim tempSlide As New MOD_SlopeStabl.SlidingSurface
    Dim tempControls As MOD_SlopeStabl.SlopeSearch

    ' Level surfaces on both sides mean there is no retained height, so a fixed large factor
    ' stands in for a computed one.
    If L = 0 Then
      tempSlide.FSrot = 1000
      Return tempSlide.FSrot
    End If
    CopySlopeSearch(DS.SlopeSR(e_slopeid.dr), tempControls, False) ' needed for the 3D calcs to run properly
    tempControls.UseCustomSoilCode = False
    tempControls.Type = DS.Staging(0).S(MyN).CircularFS_SlopeMethod
    tempControls.UseUserSurface = True
    ' Slice width scales with the height but is capped at 0.5. H = 10 gives 0.333.
    tempControls.DX = Math.Min(H / 30, 0.5)
    tempControls.nMIN = 30
    tempControls.nIter = 500
    tempControls.TOL = 0.01
    Dim pdelement As SlopePoint
    pdelement.X = DppX
    pdelement.Y = DppY
    Dim tempDir = ST.DR_Side

    Dim newPoints() As Double = Nothing, newIDs() As Double = Nothing, oHints() As Double = Nothing
    ' Circle points are generated around the pivot with radius H, and the wall geometry is then
    ' merged into that point set.
    Call GenerateSimpleCircleSlip(MyN, newPoints, newIDs, oHints, tempControls, ST, DppX, DppY, H, tempDir, DS, P3)
    Call InsertWall_PointsForWalls(newPoints, newIDs, oHints, tempControls, DppX, DppY, H, tempDir, DS, True, False, False, 0, 0)


    ' Only the stored radius grows from here. The ring points below were already built with the
    ' smaller H.
    H = H + 0.25     ' small factor of safety for adequate 3D calc
    tempSlide.R = H
    tempSlide.DR_Side = ST.DR_Side
    Dim ring As New SurfaceLine
    ring.GenerateFromXYvalues(newPoints, newIDs, False, 0, 0)
    ' The out-of-plane limits come from wall Windex in the staging, not from the WallResults
    ' argument.
    tempSlide.SetOutOfPlane3Dlimits(MyN, DS.Staging(Windex).MyWall, DS, tempControls, P3)
    Dim Ylim1 = tempSlide.YlimMIN
    Dim Ylim2 = tempSlide.YlimMax
    Dim tempFLINE(), tempZLINE() As Double
    Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, tempFLINE, tempZLINE, True)
    ' Slices the ring against the ground-surface arrays built just above. It must run before
    ' Qy_Slice and the solvers, which read these slices.
    Call tempSlide.SetSlices(MyN, tempDir, DS, MyB, MySoils, tempControls, pdelement, yBack, Windex, tempUserCode, False, tempFLINE, tempZLINE,
                             DS.UseCustomLineMode, Nothing, Nothing, 30, 60,
                             ring, False, False, 1.0, True, False, P3, False)
    tempSlide.DR_Side = ST.DR_Side
    Call tempSlide.Qy_Slice(MyN, tempSlide.YlimMIN, tempSlide.YlimMax, tempSlide, tempControls, DS, tempUserCode, ST.DR_Side, 0, False,
                            1.0, True, pdelement, P3)

    ' Any other analysis type runs no solver, and the returned FSrot is whatever the earlier calls
    ' left.
    Select Case tempControls.Type
      Case e_SlopeAnalysisType.circularBishop, e_SlopeAnalysisType.circularBishopBasic
        tempSlide.Slope_Bishop(MyN, DS, tempSlide, tempControls, MyB, ST.DR_Side, pdelement, Ylim1, Ylim2, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode)
      Case e_SlopeAnalysisType.circularMorgensternPrice
        tempSlide.Slope_MorgensternPrice(MyN, DS, tempSlide, tempControls, MyB, ST.DR_Side, pdelement, Ylim1, Ylim2, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, False)
      Case e_SlopeAnalysisType.circularMorgensternPriceSeism
        tempSlide.Slope_MorgensternPrice(MyN, DS, tempSlide, tempControls, MyB, ST.DR_Side, pdelement, Ylim1, Ylim2, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, True)
      Case e_SlopeAnalysisType.circularOrdinary
        tempSlide.Slope_Ordinary(MyN, DS, tempSlide, tempControls, MyB, ST.DR_Side, pdelement, Ylim1, Ylim2, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode)
    End Select

    ' Copies the surface and its slices into the stage so the result outlives this call.
    If OptCopyToStageRES Then
      ST.CircSurface = New MOD_SlopeStabl.SlidingSurface
      Call tempSlide.Copy(tempSlide, ST.CircSurface)
      Call tempSlide.CopySlices(tempSlide, ST.CircSurface)
    End If

    ' Returns the rotational factor from whichever solver ran.
    Return tempSlide.FSrot
  End Function
End Module
End Namespace
