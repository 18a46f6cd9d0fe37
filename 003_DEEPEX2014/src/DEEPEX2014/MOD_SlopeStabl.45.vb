' Computes a soil nail's resistance for slope stability: geotechnical pull-out where the nail
' crosses a sliding surface, steel tension and shear capacity with corrosion loss, and reduced
' section properties, and builds a per-nail result table. CAP_SoilNail_Tension calls
' CAP_SoilNail_GEO, which finds the crossing on a cut face or a slice base; ReturnNailCapTN turns
' that point into pull-out resistance, and the steel capacity then caps the result. The tension
' path fills the per-nail arrays PallSTR, PultSTR and PultSTRV on its instance.
' CAP_SoilNail_GEO_Shear reads SP.PultSTR and SP.PultSTRV, so the tension path must already have
' run for the same nail. The shear path writes Tc and Pult, and GenerateResultTable later reads
' them back.
Imports DEEPEX2014.MOD_SlopeStabl.ForceCouple
Imports System.Math
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_FEM_Tools
Imports DEEPEX2014.MOD_geoStructures
Imports DEEPEX2014.MOD_Polygon
Imports Clipper2Lib
Imports MathNet.Numerics
Imports MathNet.Numerics.Integration
Imports MathNet.Numerics.Optimization
Imports GMap.NET
Imports DEEPEX2014.MOD_fileIO
Imports Newtonsoft.Json
Imports DEEPEX2014.OpenPolygons
Imports DEEPEX2014.MOD_CritSurfHunter
Imports DEEPEX2014.MOD_3D
Imports DEEPEX2014.MOD_Tiebacks

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

  Partial Public Class SoilNail


    '----------------------------------------------------------------
    '   Parameters for Calculating Shear in Soil Nails
    '----------------------------------------------------------------
    'variables needed to integrate kx along soil nail

    Public Function CAP_SoilNail_Tension(ByRef MyN As Integer, ByRef SP As SoilNail, ByRef S As SlidingSurface, ByRef MyB As MOD_BoringClass.Boring, ByRef TB() As Tieback, ByRef RgeoALL As Double, ByRef RgeoULT As Double, ByRef DR_Side As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef Xint As Double, ByRef Yint As Double, ByRef iSliceInt As Integer, ByRef InterVertFaceB As Boolean, ByRef iIntNail As Integer) As Double
      'returns geotechnical tension capacity of soil nail

      iIntNail = -1
      ' With a sliding surface, capacity comes from the nail-surface crossing; without one, it
      ' comes only from finite element results.
      If S IsNot Nothing Then
        CAP_SoilNail_Tension = CAP_SoilNail_GEO(MyN, SP, S, MyB, TB, RgeoALL, RgeoULT, DR_Side, MyU, MySoils, tempUserCode, DS, Xint, Yint, iSliceInt, InterVertFaceB, iIntNail)
      Else
        If DS.UseFE Then
          ' FE results are read from stage 0 only. If they are missing, or UseFE is off, the
          ' function result stays 0, and the Min at the end keeps it 0.
          Dim fssg As Boolean = DS.Staging(0).S(MyN).FEM_ResultsAvailable
          If fssg = True Then
            ' XintShear gives the nail point index where the FE analysis placed the shear
            ' crossing; that index is passed back through iIntNail.
            iIntNail = SP.XintShear(MyN)
            CAP_SoilNail_Tension = ReturnNailCapTN(MyN, DR_Side, Xint, Yint, False, DS.MyInfo, iIntNail, TB)
            ' The allowable value is the SFu resistance at the FE crossing point itself.
            RgeoALL = SFu(iIntNail, MyN)
            ' The ultimate value scales the allowable one by the code's geotechnical safety factor
            ' for soil nails.
            RgeoULT = DS.ReturnFSgeoSoilNails(MyN, tempUserCode, False) * RgeoALL
          End If
        End If
      End If

      ' These are the tieback record defaults; the TiebackSTRmode cases below may override only
      ' the allowable value.
      PallSTR(MyN) = TB(TiebackIndex).Fall
      PultSTR(MyN) = TB(TiebackIndex).Fmax

      Select Case DS.Staging(0).S(MyN).TiebackSTRmode
        Case 1
          ' Mode 1 derives the allowable tension from Fmax with the stage's structural safety
          ' factor.
          PallSTR(MyN) = TiebackFmax(TB(TiebackIndex), DS.ProjectInfo, DS.Staging(0).S(MyN).FS_TiebackSTR)
        Case 2
          Dim ALPHAt As Double = DS.Staging(0).S(MyN).FS_TiebackSTR
          ' Mode 2 uses an alpha from the steel code's tieback profile; without that profile, the
          ' Fall default stays in place.
          If SteelCodes(DS.SteelCodeIndex).HasAllowableTiebackProfile Then
            If SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile IsNot Nothing Then
              ALPHAt = SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile.ReturnAlphaTieback(TB(TiebackIndex), DS.ProjectInfo)
              PallSTR(MyN) = TiebackFmax(TB(TiebackIndex), DS.ProjectInfo, ALPHAt)
            End If
          End If
      End Select
      ' The user code's nail factor overrides both modes: passing 1/FS gives one value, which is
      ' used for both ultimate and allowable.
      If tempUserCode.S(0).UseFS_STR_Nails Then
        PultSTR(MyN) = TiebackFmax(TB(TiebackIndex), DS.ProjectInfo, 1 / (tempUserCode.S(0).FS_STR_NAILS))
        PallSTR(MyN) = PultSTR(MyN)
      End If


      '--------------------------------------------------------------
      '   Check for loss of thickness due to corrosion
      '   for global stability use full thickness
      '   but reduce thickness for nail resistance
      '--------------------------------------------------------------
      If UseCapacityLoss(MyN) Then
        ' Corrosion reduces steel resistance only; the geotechnical value returned by
        ' CAP_SoilNail_GEO is not reduced.
        PultSTR(MyN) = CapacityWithLoss(MyN, TB(TiebackIndex), PultSTR(MyN))
        PallSTR(MyN) = CapacityWithLoss(MyN, TB(TiebackIndex), PallSTR(MyN))
      End If

      ' Steel shear capacity is taken as half the steel tension capacity, for example 90 gives 45;
      ' CAP_SoilNail_GEO_Shear later reads it as Rn.
      PultSTRV(MyN) = 0.5 * PultSTR(MyN)

      ' The lesser of ground and steel resistance governs, for example geotechnical 120 and
      ' PultSTR 90 give 90.
      CAP_SoilNail_Tension = Min(CAP_SoilNail_Tension, PultSTR(MyN))

    End Function


    ''' <summary>
    ''' Locates where the nail segment (X1,Z1)-(X2,Z2) first crosses the sliding surface and returns
    ''' the pull-out resistance there, or 0 when no crossing is found. Xint, Yint, iSliceInt and
    ''' InterVertFaceB report the crossing to the caller.
    ''' </summary>
    Public Function CAP_SoilNail_GEO(ByRef MyN As Integer,
                                   ByRef SP As SoilNail,
                                   ByRef S As SlidingSurface,
                                   ByRef MyB As MOD_BoringClass.Boring,
                                   ByRef TB() As Tieback,
                                   ByRef RgeoALL As Double,
                                   ByRef RgeoULT As Double,
                                   ByRef DR_Side As Integer,
                                   ByRef MyU As Integer,
                                   ByRef MySoils As List(Of Soil),
                                   ByRef tempUserCode As General_SoilCode,
                                   ByRef DS As DesignSection,
                                   ByRef Xint As Double,
                                   ByRef Yint As Double,
                                   ByRef iSliceInt As Integer,
                                   ByRef InterVertFaceB As Boolean,
                                   ByRef iIntNail As Integer) As Double


      'returns geotechnical capacity of soil nail

      'DR_Side is the direction of the analysis (right to left = -1)

      Dim Angle As Double
      Angle = SP.Angle * pi / 180

      ' The crossing outputs are reset first, so a caller sees -1 and False whenever no crossing
      ' is found.
      iSliceInt = -1
      InterVertFaceB = False

      Dim CrossSl As Boolean = False
      Dim pAsBoundaryB As Boolean = False
      Dim ix1 As Integer
      Dim iSl As Integer
      Dim ix As Double
      Dim iz As Double
      Dim ix1beg As Double
      Dim iz1beg As Double
      Dim ix2beg As Double
      Dim iz2beg As Double
      Dim iz1base As Double
      Dim iz2base As Double
      '---------------------------------------------------
      '   coordinates of the two ends of the soil nail
      '---------------------------------------------------
      ix1beg = SP.X1
      iz1beg = SP.Z1
      ix2beg = SP.X2
      iz2beg = SP.Z2

      ' Each call returns False when the surface base has no value at that x, and otherwise writes
      ' the base elevation into the z argument.
      Dim A1 As Boolean = S.Y_SlidingSurfaceBase(S, ix1beg, iz1base)
      Dim A2 As Boolean = S.Y_SlidingSurfaceBase(S, ix2beg, iz2base)

      'If the surface is above the face of slope or the nail exits the top of the slope
      'then there is no shear
      '          /*
      '         /*
      ' SoilNail*        SoilNail*     SoilNail*   SoilNail*
      'Case a)   \* Case a2)       \* Case b)    \* Case C)
      '           \* 
      '            \*
      If A1 = False Then
        ' If the first end lies outside the surface's x range, the search restarts from SP.X,
        ' SP.Z; the 0 set here stands only if no crossing is found.
        CAP_SoilNail_GEO = 0
        pAsBoundaryB = True
        ix1beg = SP.X
        iz1beg = SP.Z
      Else


        ' Both ends are at or above the base, so the nail never enters the sliding mass; the
        ' function returns 0 with both capacities cleared.
        If A1 And A2 Then
          If iz1beg >= iz1base And iz2beg >= iz2base Then
            CAP_SoilNail_GEO = 0
            RgeoALL = 0
            RgeoULT = 0
            Exit Function
          End If

        End If
        'Bottom end is ok, end is above surface
        If A1 And A2 = False Then
          If iz1beg <= iz1base Then
            ' The lower end is below the base, but the far end has no base under it, so pull-out
            ' capacities are loaded. The crossing search still runs and may replace this result.
            CAP_SoilNail_GEO = 1
            'capacity for pull-out strength is calculated in tension only
            RgeoALL = SP.PallGEO(MyN)
            RgeoULT = SP.PultGEO(MyN)
            pAsBoundaryB = True
            ix1beg = SP.X
            iz1beg = SP.Z
            GoTo SkipCheck
          End If
        End If
        'nail crosses surface line 
        If A1 And A2 Then
          ' Both ends at or below the base give the same pull-out loading. Any other mix means the
          ' line is crossed more than once, and only the crossing search below decides.
          If iz1beg <= iz1base And iz2beg <= iz2base Then
            CAP_SoilNail_GEO = 1
            'capacity for pull-out strength is calculated in tension only
            RgeoALL = SP.PallGEO(MyN)
            RgeoULT = SP.PultGEO(MyN)
            pAsBoundaryB = True
            ix1beg = SP.X
            iz1beg = SP.Z
          Else
            'surface crossed twice - no analysis is possible
          End If
        Else
        End If

      End If

' Every path reaching this label searches for a crossing, and every successful search clears
' pAsBoundaryB before jumping to SkipIntersection.
SkipCheck:

      ' ix1 is the index of the last slice.
      ix1 = S.Slices.GetUpperBound(0)

      '****************************************************
      '   check for intersections with the vertical face
      '   of cut slices (the face of slope MustPass() ) 
      '****************************************************
      If S.Slices(0).ZT1 > S.Slices(0).Zs1 And S.DR_Side = -1 Then
        'check for intersection on left side face
        CrossSl = LineSegmentsIntesect(S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).Xs1, S.Slices(0).ZT1, ix1beg, iz1beg, ix2beg, iz2beg, ix, iz)
        ' A left vertical face exists only when the first slice's top is above its base and the
        ' analysis runs right to left (DR_Side = -1); a crossing there wins over any slice base
        ' crossing.
        If CrossSl Then
          Xint = ix
          Yint = iz
          iSliceInt = 0
          InterVertFaceB = True
          pAsBoundaryB = False
          GoTo SkipIntersection
        End If
      End If
      ' This mirrors the left check: the last slice's right face is tested when the analysis runs
      ' left to right (+1).
      If S.Slices(ix1).ZT2 > S.Slices(ix1).Zs2 And S.DR_Side = +1 Then
        'check intersection with right slice face
        CrossSl = LineSegmentsIntesect(S.Slices(ix1).Xs2, S.Slices(ix1).Zs2, S.Slices(ix1).Xs2, S.Slices(ix1).ZT2, ix1beg, iz1beg, ix2beg, iz2beg, ix, iz)
        If CrossSl Then
          Xint = ix
          Yint = iz
          iSliceInt = ix1
          InterVertFaceB = True
          pAsBoundaryB = False
          GoTo SkipIntersection
        End If
      End If
      '******************************************************
      '   check for intersection with Individual Slice 
      '   sliding surface
      '******************************************************
      Dim ix1SS As Integer = 0
      Dim ix1LL As Integer = ix1
      ' The default order scans slices 0 to ix1; for DR_Side = +1 the bounds and step are reversed
      ' so the scan runs ix1 down to 0.
      Dim ivAA As Integer = 1
      If S.DR_Side = +1 Then
        ix1SS = ix1
        ix1LL = 0
        ivAA = -1
      End If

      ' The first slice base crossed in scan order is taken, so with two crossings the scan
      ' direction decides which one is used.
      For iSl = ix1SS To ix1LL Step ivAA

        CrossSl = LineSegmentsIntesect(S.Slices(iSl).Xs1,
                                       S.Slices(iSl).Zs1,
                                       S.Slices(iSl).Xs2,
                                       S.Slices(iSl).Zs2,
                                       ix1beg, iz1beg, ix2beg, iz2beg, ix, iz)


        If CrossSl Then
          Xint = ix
          Yint = iz
          iSliceInt = iSl
          pAsBoundaryB = False
          GoTo SkipIntersection
        End If
      Next


      ' When no face or base is crossed, the nail adds no resistance, even if a value of 1 was set
      ' above.
      If Not (CrossSl) Then
        CAP_SoilNail_GEO = 0
        RgeoALL = 0
        RgeoULT = 0
        Exit Function
      End If

SkipIntersection:

      ' Capacity at the crossing comes from the nail's cumulative resistance profile at Xint.
      If pAsBoundaryB Then
      Else
        CAP_SoilNail_GEO = ReturnNailCapTN(MyN, DR_Side, Xint, Yint, pAsBoundaryB, DS.MyInfo, iIntNail, TB)
      End If


    End Function

    ''' <summary>
    ''' Turns a point on the nail into pull-out resistance, either by integrating qU over the bonded
    ''' length or by splitting the cumulative SFu profile at the crossing. DR_Side and the nail
    ''' orientation decide which side of the crossing counts.
    ''' </summary>
    Public Function ReturnNailCapTN(ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef Xi1 As Double, ByRef Zi1 As Double, ByRef NoIntersectFixB As Boolean, ByRef MyI As ProjectInformation, ByRef iIntNail As Double, ByRef Tiebacks() As Tieback) As Double
      '--------------------------------------------------------------
      '   DR_Side is the direction of the analysis right-to-left =-1
      '   or left-to-right = 1
      'NoIntersectFixB is false if Xi1 and Zi1 is true 
      'intersection with soil nail
      '--------------------------------------------------------------

      Dim i1 As Integer
      Dim ix3 As Integer
      Dim SFuAtXi1 As Double
      Dim rUnit As Double
      Dim ConvL As Double

      ' rUnit scales Dfix·π into the perimeter unit used with qU: 0.144 for imperial, ConvC for
      ' metric, and ConvC·10000 for unit system 5.
      If MyI.UnitSystem = 1 Then 'imperial
        ConvL = 1 / MyI.ConvC
        rUnit = 0.144
      Else ' metric units
        ConvL = 1 / MyI.ConvC
        rUnit = MyI.ConvC
        If MyI.UnitSystem = 5 Then 'metric ton units
          rUnit = rUnit * 10000
        End If
      End If

      ' Xi and Zi hold the nail's discretisation points; ix3 is the last point index.
      ix3 = Xi.GetUpperBound(0)

      If NoIntersectFixB Then
        'take full length of fixed nail
        For i1 = 3 To ix3
          ' The trapezoid rule starts at the segment from point 2 to point 3. For example, DL = 1
          ' with qU values 10 and 12 adds 0.5·1·22 = 11 times the perimeter factor.
          DL = Sqrt((Xi(i1) - Xi(i1 - 1)) ^ 2 + (Zi(i1) - Zi(i1 - 1)) ^ 2)
          ReturnNailCapTN += 0.5 * DL * (qU(i1 - 1, MyN) + qU(i1, MyN)) * (Tiebacks(TiebackIndex).Dfix * pi * rUnit / MyI.ConvLD)
        Next
      Else

        ix3 = Xi.GetUpperBound(0)
        ' SFuAtXi1 is the value of SFu at Xi1, and iIntNail is the matching point index. If the point
        ' is not found, the function returns 0.
        Dim FoundB As Boolean = Find_VALatX(Xi, SFu, MyN, Xi1, SFuAtXi1, iIntNail)
        ' If the crossing x is not found on the profile, or the index is negative, the function
        ' returns 0.
        If FoundB = False Then Exit Function
        If iIntNail < 0 Then Exit Function
        If ExamineInternal = False Then
          'Calculate Nail capacity due to Actual tension (corresponding to point N and X1,Z1
          If X >= X2 Then
            ' SFu(0, MyN) − SFuAtXi1 is the remainder of the profile beyond the crossing. For
            ' example, SFu(0) = 100 and SFuAtXi1 = 30 give 30 or 70, depending on orientation and
            ' direction.
            If DR_Side <= 0 Then
              ReturnNailCapTN = SFuAtXi1
            Else
              ReturnNailCapTN = (SFu(0, MyN) - SFuAtXi1)
            End If
          Else
            If DR_Side <= 0 Then
              ReturnNailCapTN = SFu(0, MyN) - SFuAtXi1
            Else
              ReturnNailCapTN = SFuAtXi1
            End If
          End If
        Else
          '***************************************
          '   for internal cases add the
          '   strength due to soil nail interface
          '   with back of reinforced soil mass
          '***************************************
          Dim T_Interface As Double = 0
          ' In internal mode, plate bearing at the facing is added to the facing side only when
          ' the nail is connected to the facing.
          If ConnectToFacing Then
            T_Interface = PlateBearingStrengthSTR(MyN)
          End If

          'Calculate Nail capacity due to Actual tension (corresponding to point N and X1, Z1
          If X >= X2 Then
            If DR_Side <= 0 Then
              ' The weaker side of the crossing governs. For example, 30 against 0 + 70 gives 30;
              ' with T_Interface = 50 it is still 30.
              ReturnNailCapTN = Min(SFuAtXi1, T_Interface + SFu(0, MyN) - SFuAtXi1)
            Else
            End If
          Else
            ' For a nail whose X is below X2, the same weaker-side rule applies for both analysis
            ' directions.
            ReturnNailCapTN = Min(SFuAtXi1, T_Interface + SFu(0, MyN) - SFuAtXi1)
          End If
        End If

      End If

    End Function

    ''' <summary>
    ''' Shear-pin capacity of the nail at the crossing point iIntNail, taken as the least of
    ''' criteria C2, C3, C4 and, if enabled, the limit analysis value. Tn is the tension acting at
    ''' the crossing.
    ''' </summary>
    Public Function CAP_SoilNail_GEO_Shear(ByRef MyN As Integer,
                                         ByRef SP As SoilNail,
                                         ByRef Tn As Double,
                                         ByRef TB() As Tieback,
                                          ByRef DR_Side As Integer,
                                          ByRef MySoils As List(Of Soil),
                                          ByRef tempUserCode As General_SoilCode,
                                          ByRef MyI As ProjectInformation,
                                          ByRef Xint As Double,
                                          ByRef Yint As Double,
                                          ByRef iIntNail As Integer,
                                         ByRef pLateral As Double,
                                         ByRef OptionUseUltimateSoilLateralPu As Boolean,
                                         ByRef OptionIncludeLimitAnalysisTC2 As Boolean) As Double
      '--------------------------------------------------------------
      '   calculate geotechnical soil nail-ground capacity 
      '   due to shear of steel section as shear pin in 
      '   slip plane
      '--------------------------------------------------------------

      Dim Mn As Double = SP.PultSTR(MyN)
      Dim Rn As Double = SP.PultSTRV(MyN)
      Dim C2 As Double
      Dim C3 As Double
      Dim C4 As Double

      Dim Dfix As Double = TB(SP.TiebackIndex).Dfix 'diameter of fix length of soil nail
      Dim Po As Double = pLateral
      ' pu and Lo are read at the crossing index, so iIntNail must be a valid point index on the
      ' nail.
      Dim MyPu As Double = SP.pu(iIntNail, MyN)

      If OptionUseUltimateSoilLateralPu Then
        Po = MyPu
      End If

      ' The lateral pressure used is stored in Pult so that the result table can show it as Po.
      SP.Pult(MyN) = Po
      Dim Mo As Double = SP.MultSRT(MyN)
      Dim Lo As Double = SP.Lo(iIntNail, MyN)

      ' C3 receives steel tension capacity as Rn and steel shear capacity as Rc. For example, Tn =
      ' 60, Mn = 100 and Rn = 50 give 50·√(1−0.36) = 40.
      C2 = CriterionC2(Dfix, Lo, MyPu, MyI)
      C3 = CriterionC3(Tn, Mn, Rn)
      C4 = CriterionC4(MyPu, Po, Mo, Dfix, Lo, Tn, Mn, MyI)

      ' The least criterion governs, for example C2 = 5, C3 = 40 and C4 = 12 give 5.
      CAP_SoilNail_GEO_Shear = Min(C2, C3)
      CAP_SoilNail_GEO_Shear = Min(CAP_SoilNail_GEO_Shear, C4)

      'capacities
      SP.Tc(CriticalShearIndeces.tcLimit0, MyN) = C2
      SP.Tc(CriticalShearIndeces.tcLimit1, MyN) = C3
      SP.Tc(CriticalShearIndeces.tcLimit2, MyN) = C4

      '--------------------------------------------------------------
      '   check shear capacuty based on limit analysis
      '--------------------------------------------------------------
      Dim Tc2LE As Double

      ' A value of -1 in the tcLimit3 slot marks that limit analysis was not evaluated; the table
      ' prints that value as stored.
      SP.Tc(CriticalShearIndeces.tcLimit3, MyN) = -1 '<---no capacity from Limit Analysis formula
      If OptionIncludeLimitAnalysisTC2 Then
        Tc2LE = ReturnNailTc2limitAnalysis(MyPu, Mo, Dfix, Tn, Mn, MyI)
        SP.Tc(CriticalShearIndeces.tcLimit3, MyN) = Tc2LE
        CAP_SoilNail_GEO_Shear = Min(Tc2LE, CAP_SoilNail_GEO_Shear)
      End If


    End Function

    ''' <summary>
    ''' Same calculation as the overload above, but the four criteria go into column jCap of TCCAP
    ''' and SP.Tc is left unchanged. SP.Pult is still overwritten with Po.
    ''' </summary>
    Public Function CAP_SoilNail_GEO_Shear(ByRef MyN As Integer,
                                         ByRef SP As SoilNail,
                                         ByRef Tn As Double,
                                         ByRef TB() As Tieback,
                                          ByRef DR_Side As Integer,
                                          ByRef MySoils As List(Of Soil),
                                          ByRef tempUserCode As General_SoilCode,
                                          ByRef MyI As ProjectInformation,
                                          ByRef Xint As Double,
                                          ByRef Yint As Double,
                                          ByRef iIntNail As Integer,
                                         ByRef pLateral As Double,
                                         ByRef OptionUseUltimateSoilLateralPu As Boolean,
                                         ByRef OptionIncludeLimitAnalysisTC2 As Boolean,
                                         ByRef TCCAP(,) As Double,
                                         ByRef jCap As Integer) As Double
      '--------------------------------------------------------------
      '   calculate geotechnical soil nail-ground capacity 
      '   due to shear of steel section as shear pin in 
      '   slip plane
      '--------------------------------------------------------------

      Dim Mn As Double = SP.PultSTR(MyN)
      Dim Rn As Double = SP.PultSTRV(MyN)
      Dim C2 As Double
      Dim C3 As Double
      Dim C4 As Double

      Dim Dfix As Double = TB(SP.TiebackIndex).Dfix 'diameter of fix length of soil nail
      Dim Po As Double = pLateral
      Dim MyPu As Double = SP.pu(iIntNail, MyN)

      If OptionUseUltimateSoilLateralPu Then
        Po = MyPu
      End If

      SP.Pult(MyN) = Po
      Dim Mo = SP.MultSRT(MyN)
      Dim Lo = SP.Lo(iIntNail, MyN)

      C2 = CriterionC2(Dfix, Lo, MyPu, MyI)
      C3 = CriterionC3(Tn, Mn, Rn)
      C4 = CriterionC4(MyPu, Po, Mo, Dfix, Lo, Tn, Mn, MyI)

      CAP_SoilNail_GEO_Shear = Min(C2, C3)
      CAP_SoilNail_GEO_Shear = Min(CAP_SoilNail_GEO_Shear, C4)

      'capacities
      TCCAP(CriticalShearIndeces.tcLimit0, jCap) = C2
      TCCAP(CriticalShearIndeces.tcLimit1, jCap) = C3
      TCCAP(CriticalShearIndeces.tcLimit2, jCap) = C4

      '--------------------------------------------------------------
      '   check shear capacuty based on limit analysis
      '--------------------------------------------------------------
      Dim Tc2LE As Double

      ' A value of -1 in TCCAP's tcLimit3 slot marks that limit analysis was skipped for this
      ' column.
      TCCAP(CriticalShearIndeces.tcLimit3, jCap) = -1 '<---no capacity from Limit Analysis formula
      If OptionIncludeLimitAnalysisTC2 Then
        Tc2LE = ReturnNailTc2limitAnalysis(MyPu, Mo, Dfix, Tn, Mn, MyI)
        TCCAP(CriticalShearIndeces.tcLimit3, jCap) = Tc2LE
        CAP_SoilNail_GEO_Shear = Min(Tc2LE, CAP_SoilNail_GEO_Shear)
      End If


    End Function

    ''' <summary>
    ''' Returns 3.12·(Mo/Lo)·(1−(Tn/Rn)²), and 0 once tension reaches a positive Rn. For example, Mo
    ''' = 10, Lo = 2 and Tn/Rn = 0.5 give 3.12·5·0.75 = 11.7.
    ''' </summary>
    Public Function ReturnNailTco(ByRef Mo As Double, ByRef Lo As Double, ByRef Tn As Double, ByRef Rn As Double) As Double
      If Tn >= Rn And Rn > 0 Then
        ReturnNailTco = 0
      Else
        ReturnNailTco = 3.12 * (Mo / Lo) * (1 - (Tn / Rn) ^ 2)
      End If
    End Function


    ''' <summary>
    ''' Inverts the C2 relation: p0 = 2·Tc0/(D·Lo). When Dfix or Lo is not positive, the result
    ''' keeps its default of 0.
    ''' </summary>
    Public Function ReturnNailPlastificationPressure_p0(ByRef Tc0 As Double, ByRef Dfix As Double, ByRef Lo As Double, ByRef MyI As ProjectInformation) As Double
      If Dfix > 0 And Lo > 0 Then
        ReturnNailPlastificationPressure_p0 = 2 * Tc0 / (Dfix * MyI.ConvDX * Lo)
      End If
    End Function

    ''' <summary>
    ''' Uses Tc0 = pu·D·Lo/2 with D converted by ConvDX. For example, pu = 100, D = 0.1 and Lo = 1
    ''' give 5.
    ''' </summary>
    Public Function ReturnNailTc0max(ByRef MyPu As Double, ByRef Lo As Double, ByRef Dfix As Double, ByRef MyI As ProjectInformation) As Double
      'equation C2
      ReturnNailTc0max = MyPu * Dfix * MyI.ConvDX * Lo / 2
    End Function

    ''' <summary>
    ''' A bending term reduced by tension, floored at 0, plus 0.24·pu·D·Lo. For example, Mo/Lo = 5,
    ''' Tn/Rn = 0.5, pu = 100, D = 0.1 and Lo = 1 give 6.075 + 2.4 = 8.475.
    ''' </summary>
    Public Function ReturnNailTc4max(ByRef MyPu As Double, ByRef Mo As Double, ByRef Lo As Double, ByRef Tn As Double, ByRef Rn As Double, ByRef Dfix As Double, ByRef MyI As ProjectInformation) As Double
      ReturnNailTc4max = 1.62 * (Mo / Lo) * Max(1 - (Tn / Rn) ^ 2, 0) + 0.24 * MyPu * Dfix * MyI.ConvDX * Lo
    End Function

    Public Function ReturnNailTc2limitAnalysis(ByRef MyPu As Double, ByRef Mo As Double, ByRef Dfix As Double, ByRef Tn As Double, ByRef Rn As Double, ByRef MyI As ProjectInformation) As Double
      Dim rAns As Double
      Try
        ' √(2·pu·Mo·D) is scaled by √(1−(Tn/Rn)²), and the inner term is clamped at 0, so full
        ' tension gives 0. For example, pu = 100, Mo = 10 and D = 0.1 with no tension give √200 ≈
        ' 14.1.
        rAns = Sqrt(2 * MyPu * Mo * Dfix * MyI.ConvDX) * Sqrt(Max(1 - (Tn / Rn) ^ 2, 0))
      Catch ex As Exception
        rAns = 0
      End Try
      Return rAns
    End Function

    Public Function CriterionC2(ByRef Dfix As Double, ByRef Lo As Double, ByRef MyPu As Double, ByRef MyI As ProjectInformation) As Double
      'equation C2
      CriterionC2 = ReturnNailTc0max(MyPu, Lo, Dfix, MyI)
    End Function

    ''' <summary>
    ''' Here Rn is the tension capacity and Rc the shear capacity; the shear drops along a circle as
    ''' tension rises, reaching 0 at Tn ≥ Rn.
    ''' </summary>
    Public Function CriterionC3(ByRef Tn As Double, ByRef Rn As Double, ByRef Rc As Double) As Double
      CriterionC3 = 0 'equation
      ' A zero or negative Rn returns 0.
      If Rn > 0 Then CriterionC3 = Rc * Sqrt(Max(1 - (Tn / Rn) ^ 2, 0))
    End Function
    ''' <summary>
    ''' MyPo is accepted but not used in the formula below.
    ''' </summary>
    Public Function CriterionC4(ByRef MyPu As Double, ByRef MyPo As Double, ByRef Mo As Double, ByRef Dfix As Double, ByRef Lo As Double, ByRef Tn As Double, ByRef Rn As Double, ByRef MyI As ProjectInformation) As Double
      Dim Tc4 As Double = 0
      Dim Tc4le As Double = 0
      Tc4 = ReturnNailTco(Mo, Lo, Tn, Rn)
      Tc4le = ReturnNailTc4max(MyPu, Mo, Lo, Tn, Rn, Dfix, MyI)
      ' The result is the lesser of Tc4 from ReturnNailTco, the 3.12·(Mo/Lo) form, which is
      ' 2.34·Mo/Lo when Tn/Rn = 0.5, and the limit value Tc4le.
      CriterionC4 = Min(Tc4, Tc4le)
    End Function

    ''' <summary>
    ''' Sets the internal-analysis flag on every nail in the list; ReturnNailCapTN then reads
    ''' ExamineInternal to choose its rule.
    ''' </summary>
    Public Sub ApplyExternalInternalAnalyis(ByRef SL As List(Of MOD_SlopeStabl.SoilNail), UseInternalB As Boolean)
      If SL.Count = 0 Then Exit Sub
      For i As Integer = 0 To SL.Count - 1
        SL(i).ExamineInternal = UseInternalB
      Next
    End Sub
    Public Sub ApplyShearOption(ByRef SL As List(Of MOD_SlopeStabl.SoilNail), UseShearB As Boolean)
      If SL.Count = 0 Then Exit Sub
      For i As Integer = 0 To SL.Count - 1
        SL(i).IncludeShear = UseShearB
      Next
    End Sub

    ''' <summary>
    ''' Sets entry iST of IsActive on every nail in the list.
    ''' </summary>
    Public Sub ApplyActivate(ByRef SL As List(Of MOD_SlopeStabl.SoilNail), iST As Integer, IsACtB As Boolean)
      If SL.Count = 0 Then Exit Sub
      For i As Integer = 0 To SL.Count - 1
        SL(i).IsActive(iST) = IsACtB
      Next
    End Sub

    ''' <summary>
    ''' A nonzero stored Ixx is used as is; a zero Ixx is replaced by solid circular strands,
    ''' π·D⁴/64 per strand.
    ''' </summary>
    Public Function ReturnNailIxx(ByRef TB As Tieback, ByRef tLoss As Double) As Double
      ReturnNailIxx = TB.Ixx
      Dim D As Double = TB.Dstrand
      If TB.Ixx = 0 Then
        ReturnNailIxx = pi * (D ^ 4) / 64 * TB.Nstrands
      End If
      '--------------------------------------------------------
      '   corrosion results in a loss of strand thickness- 
      '   thus corrosion will reduce Ixx and Sxx
      '--------------------------------------------------------
      If tLoss > 0 Then
        ' Corrosion strips tLoss from each side, and any Ixx is scaled by (D1/D)⁴. For example, D
        ' = 1 and tLoss = 0.1 give D1 = 0.8 and a factor of 0.4096. A zero strand diameter yields
        ' 0.
        Dim D1 As Double = Max(0, D - 2 * tLoss) 'new diameter
        Dim I0 As Double = pi * (D ^ 4) / 64 * TB.Nstrands 'original moment of inertia
        Dim I1 As Double = pi * (D1 ^ 4) / 64 * TB.Nstrands 'new moment of inertia
        If I0 > 0 Then
          ReturnNailIxx = ReturnNailIxx * I1 / I0
        Else
          ReturnNailIxx = 0
        End If
      End If
    End Function

    ''' <summary>
    ''' Same rule as ReturnNailIxx, using π·D³/32 per strand and a scale of (D1/D)³. For example, D
    ''' = 1 and tLoss = 0.1 give a factor of 0.512.
    ''' </summary>
    Public Function ReturnNailSxx(ByRef TB As Tieback, ByRef tLoss As Double) As Double
      ReturnNailSxx = TB.Sxx
      Dim D As Double = TB.Dstrand
      If TB.Sxx = 0 Then
        ReturnNailSxx = pi * (D ^ 3) / 32 * TB.Nstrands
      End If
      '--------------------------------------------------------
      '   corrosion results in a loss of strand thickness- 
      '   thus corrosion will reduce Ixx and Sxx
      '--------------------------------------------------------
      If tLoss > 0 Then
        Dim D1 As Double = Max(0, D - 2 * tLoss) 'new diameter
        Dim I0 As Double = pi * (D ^ 3) / 32 * TB.Nstrands 'original section modulus
        Dim I1 As Double = pi * (D1 ^ 3) / 32 * TB.Nstrands 'new section modulus
        If I0 > 0 Then
          ReturnNailSxx = ReturnNailSxx * I1 / I0
        Else
          ReturnNailSxx = 0
        End If
      End If
    End Function
    Public Function CalcTransferLength(ByRef Ixx1 As Double, ByRef MyKs As Double, ByRef E1 As Double, ByRef D As Double, ByRef MyI As ProjectInformation) As Double
      '(4EI/(Dp×Ks)) ^0.25
      Dim DD As Double = D * MyI.ConvDX
      Dim E As Double = E1 * MyI.ConvE
      Dim II As Double = Ixx1 * (MyI.ConvDX ^ 4)
      CalcTransferLength = (4 * E * II / (MyKs * DD)) ^ 0.25
    End Function

    ''' <summary>
    ''' Gives first-yield moment as Sxx·Fy, with Sxx converted by ConvDX³ and Fy by ConvE.
    ''' </summary>
    Public Function ReturnMcap(ByRef MySxx As Double, ByRef MyFy As Double, ByRef MyI As ProjectInformation) As Double
      'assumes only stress in bending plus axial load
      ReturnMcap = MySxx * MyFy * ((MyI.ConvDX) ^ 3) * (MyI.ConvE)
    End Function

    ''' <summary>
    ''' Returns the corrosion thickness loss: 0 when loss is off, converted from CapLoss in
    ''' percentage mode, otherwise Tcorroded directly.
    ''' </summary>
    Public Function ReturnTloss(ByRef MyN As Integer, ByRef TB As Tieback) As Double
      ReturnTloss = 0
      If UseCapacityLoss(MyN) Then
        If UsePercentageLoss Then
          ReturnTloss = ReturnTlossFromPercentage(TB, CapLoss(MyN))
        Else
          Dim Tloss As Double = Tcorroded(MyN)
          ReturnTloss = Tloss
        End If
      End If
    End Function
    ''' <summary>
    ''' Works in the opposite direction to ReturnTloss and always applies a percentage. For example,
    ''' D = 1 and Tcorroded = 0.1 give 36%, so 100 becomes 64.
    ''' </summary>
    Public Function CapacityWithLoss(ByRef MyN As Integer, ByRef TB As Tieback, ByRef FULTstr As Double) As Double
      'this function returns the STR capacity reduced by the corrosion loss
      Dim Tloss As Double = 0
      If UsePercentageLoss = False Then
        Tloss = CalculatePercentageLoss(TB, Tcorroded(MyN))
      Else
        Tloss = CapLoss(MyN)
      End If
      Return FULTstr * (1 - Tloss / 100)
    End Function
    ''' <summary>
    ''' Rebuilds a per-strand diameter from Afree/Nstrands, shrinks the area by the percentage, and
    ''' returns half the diameter drop. For example, area π/4 with 36% loss gives d = 1, d1 = 0.8
    ''' and t = 0.1.
    ''' </summary>
    Public Function ReturnTlossFromPercentage(ByRef TB As Tieback, ByRef PercentageLoss1 As Double) As Double
      Dim dstrand As Double
      Dim dstrand1 As Double
      ' Area per strand divides by Nstrands, so a tieback must have at least one strand here.
      Dim ATOT As Double = TB.Afree / TB.Nstrands
      dstrand = Sqrt((4 * ATOT / pi))
      Dim A0 As Double
      A0 = ATOT * (1 - (PercentageLoss1 / 100))
      A0 = Math.Max(A0, 0)
      dstrand1 = Sqrt(4 * A0 / pi)
      Return 0.5 * (dstrand - dstrand1)
    End Function
    ''' <summary>
    ''' Percentage loss follows area on diameter squared, 1−(D1/D)². Because it uses Dstrand rather
    ''' than the area-derived diameter, it exactly reverses ReturnTlossFromPercentage only when the
    ''' two diameters agree.
    ''' </summary>
    Public Function CalculatePercentageLoss(ByRef TB As Tieback, ByRef tLoss As Double) As Double
      Dim D As Double = TB.Dstrand
      Dim D1 As Double = D - 2 * tLoss
      D1 = Math.Max(0, D1)
      Dim Ai As Double = D ^ 2
      Dim Af As Double = D1 ^ 2
      ' A zero strand diameter returns 0%.
      If Ai = 0 Then Exit Function
      Dim pLoss As Double = Af / Ai
      Return (1 - pLoss) * 100
    End Function

    ''' <summary>
    ''' Fills S with row 0 as headers, row 1 as units, and then one row per nail from row 2 on. Any
    ''' exception leaves the rows filled so far and is swallowed.
    ''' </summary>
    Public Sub GenerateResultTable(ByRef S(,) As String, ByRef OptionIncludeOnlyActiveB As Boolean, ByRef MyI As ProjectInformation, ByRef DS As DesignSection)
      Dim iubound As Integer = IsActive.GetUpperBound(0)
      Dim ix As Integer
      Dim Nall As Integer = -1
      Try
        Dim iend As Integer

        ' Nall is the last data index: the active count minus 1, or the last nail index when all
        ' nails are listed. The ReDim then adds the two header rows.
        If OptionIncludeOnlyActiveB Then
          Nall = -1
          For i1 = 0 To iubound
            If IsActive(i1) Then
              Nall += 1
            End If
          Next
        Else
          Nall = iubound

        End If
        ReDim S(Nall + 2, 18)

        S(0, 0) = " "
        S(0, 1) = "Tension"
        S(0, 2) = "Tension max"
        S(0, 3) = "Tension capacity STR"
        S(0, 4) = "Design Tension cap GEO"
        S(0, 5) = "Crit. shear GEO"
        S(0, 6) = "Shear cap STR"
        S(0, 7) = "Shear C2"
        S(0, 8) = "Shear C3"
        S(0, 9) = "Shear C4"
        S(0, 10) = "Shear C4 LE"
        S(0, 11) = "Modulus ks"
        S(0, 12) = "Lateral pressure Po"
        S(0, 13) = "Ult. lateral pressure Pu"
        S(0, 14) = "Length lo"
        S(0, 15) = "IxxCalc"
        S(0, 16) = "SxxCalc"
        S(0, 17) = "Thickness loss"
        S(0, 18) = "% STR loss"
        ' ix points to the last row written, so each nail increments it before writing.
        ix = 1

        S(ix, 0) = "Units"
        S(ix, 1) = MyI.UnitF
        S(ix, 2) = MyI.UnitF
        S(ix, 3) = MyI.UnitF
        S(ix, 4) = MyI.UnitF
        S(ix, 5) = MyI.UnitF
        S(ix, 6) = MyI.UnitF
        S(ix, 7) = MyI.UnitF
        S(ix, 8) = MyI.UnitF
        S(ix, 9) = MyI.UnitF
        S(ix, 10) = MyI.UnitF
        S(ix, 11) = MyI.UnitS
        S(ix, 12) = MyI.UnitS
        S(ix, 13) = MyI.UnitS
        S(ix, 14) = MyI.UnitL
        S(ix, 15) = MyI.UnitI
        S(ix, 16) = MyI.UnitSxx
        S(ix, 17) = MyI.UnitD
        S(1, 18) = "%"

        If Nall >= 0 Then
          ' When only active nails are listed, inactive ones are skipped without using a row,
          ' which keeps the row count equal to Nall + 1.
          For i2 = 0 To iubound
            If OptionIncludeOnlyActiveB = False Then
              ix += 1
            Else
              If IsActive(i2) Then
                ix += 1
              Else
                Continue For
              End If
            End If
            ' With shear off, iend = -1 forces the ks, Po, pu and Lo columns to N/A.
            If IncludeShear Then
              iend = IintShear(i2)
            Else
              iend = -1
            End If

            S(ix, 0) = i2 & ": " & DS.Staging(0).S(i2).Name
            If IsActive(i2) Then

              S(ix, 1) = Math.Round(Fx(i2), MyI.RoundF)
              S(ix, 2) = Math.Round(FxMAX(i2), MyI.RoundF)
              S(ix, 3) = Math.Round(PultSTR(i2), MyI.RoundF)
              S(ix, 4) = Math.Round(PallGEO(i2), MyI.RoundF)
              S(ix, 5) = Math.Round(Tshear(i2), MyI.RoundF)
              S(ix, 6) = Math.Round(PultSTRV(i2), MyI.RoundF)


              If IncludeShear Then
                S(ix, 7) = Math.Round(Tc(CriticalShearIndeces.tcLimit0, i2), MyI.RoundF)
                S(ix, 8) = Math.Round(Tc(CriticalShearIndeces.tcLimit1, i2), MyI.RoundF)
                S(ix, 9) = Math.Round(Tc(CriticalShearIndeces.tcLimit2, i2), MyI.RoundF)
                ' The limit-analysis shear is shown only when the rounded tension is not negative;
                ' it prints -1 when that analysis was not run.
                If Math.Round(Fx(i2), MyI.RoundF) >= 0 Then
                  S(ix, 10) = Math.Round(Tc(CriticalShearIndeces.tcLimit3, i2), MyI.RoundF)
                Else
                  S(ix, 10) = "N/A"
                End If
              Else
                S(ix, 7) = "Not included"
                S(ix, 8) = "Not included"
                S(ix, 9) = "Not included"
                S(ix, 10) = "Not included"
              End If

              ' ks, pu and Lo are read at the shear crossing point IintShear, while Po comes from
              ' Pult stored by CAP_SoilNail_GEO_Shear.
              If iend >= 0 Then

                S(ix, 11) = Math.Round(kS(iend, i2), MyI.RoundF)
                S(ix, 12) = Math.Round(Pult(i2), MyI.RoundF)
                S(ix, 13) = Math.Round(pu(iend, i2), MyI.RoundF)
                S(ix, 14) = Math.Round(Lo(iend, i2), 3)
              Else
                S(ix, 11) = "N/A"
                S(ix, 12) = "N/A"
                S(ix, 13) = "N/A"
                S(ix, 14) = "N/A"
              End If

              S(ix, 15) = Math.Round(IxxCalc(i2), MyI.RoundIX)
              S(ix, 16) = Math.Round(SxxCalc(i2), MyI.RoundIX)
              ' Thickness comes from Tcorroded and percentage from CapLoss as stored, without the
              ' mode conversion done in CapacityWithLoss.
              If UseCapacityLoss(i2) Then
                S(ix, 17) = Math.Round(Tcorroded(i2), MyI.RoundDX)
                S(ix, 18) = Math.Round(CapLoss(i2), 2)
              Else
                S(ix, 17) = "N/A"
                S(ix, 18) = "N/A"
              End If

            Else
              ' Inactive nails are shown only when all nails are listed, with a dash in every
              ' value column.
              S(ix, 1) = "-"
              S(ix, 2) = "-"
              S(ix, 3) = "-"
              S(ix, 4) = "-"
              S(ix, 5) = "-"
              S(ix, 6) = "-"
              S(ix, 7) = "-"
              S(ix, 8) = "-"
              S(ix, 9) = "-"
              S(ix, 10) = "-"
              S(ix, 11) = "-"
              S(ix, 12) = "-"
              S(ix, 13) = "-"
              S(ix, 14) = "-"
              S(ix, 15) = "-"
              S(ix, 16) = "-"
              S(ix, 17) = "-"
              S(ix, 18) = "-"
            End If

          Next
        End If

      Catch ex As Exception
      End Try


    End Sub

  End Class


End Module
End Namespace
