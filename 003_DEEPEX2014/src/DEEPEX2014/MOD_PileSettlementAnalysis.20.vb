' Builds per-point soil state along a pile for settlement and capacity work in a 3D project, and
' uses it, as part of PileAnalysisCalculator. Stress points are filled in two passes.
' SetStressPointBasicProperties_FEM3D sets pore pressure, vertical stresses, the adjusted soil,
' OCR, friction, cohesion and bond. SetStressPointSHeffect_FEM3D then reads those values to get
' displaced volume, section data and lateral stress, so the first pass must run before the second.
' Helper routines derive CPT averaging depths, shaft-weighted AASHTO resistance factors, the band
' where cylinder shear is kept, and installation torque. PerformSettlementAnalysis walks the
' active stages and hands each to a helical or non-helical routine, which picks the mechanism with
' the lower ultimate capacity, trims the P-Y curve, runs acceptance tests and can set design
' loads.
Option Explicit On
Imports System.Math
Imports DEEPEX2014.MODsoils

Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_Soil
Namespace DEEPEX2014
    Partial Module MOD_PileSettlementAnalysis

        Partial Public Class PileAnalysisCalculator

            ''' <summary>
            ''' Fills indices 0 to nF of the stress-point arrays for stage MyN. For each point it
            ''' computes hydrostatic pressure from the water elevation at the pile's plan position
            ''' and effective vertical stress from SVE_BASE_BORING. It then sets total stress,
            ''' copies the soil of the layer at the point's elevation and adjusts it for the soil
            ''' code, reads OCR from a copy of the boring, and stores friction, cohesion and bond.
            ''' Any exception inside the loop ends it without reaching the caller, so points after
            ''' the failing one keep their earlier values.
            ''' </summary>
            Public Sub SetStressPointBasicProperties_FEM3D _
    (ByVal MyN As Integer, ByVal MyB1 As MOD_BoringClass.Boring, ByVal nF As Integer,
    ByRef MyU As Integer,
    ByRef MySoils As List(Of Soil),
    ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
    ByRef DS As MOD_DesignSectionClass.DesignSection,
    ByRef UseSoilBonds As Boolean,
    ByRef UseCustomLineMode As Boolean,
    ByRef UseSlopeCodeB As Boolean,
    ByRef tempECHO As String,
    ByRef STRP As MOD_HelicalPileResults.StressPoint,
    ByVal ishelical As Boolean,
    ByRef HP As MOD_PILE_DEEPFND.Helical_Pile,
    ByRef HRES As MOD_HelicalPileResults.HelicalPileResults,
    ByVal OptionLimitSVEtoTopOfPile As Boolean,
    ByVal optpassfromFEM As Boolean,
    ByRef TopPileAngle As Double,
    ByRef P3 As MOD_3D_Project.Project3D_Deep)

                Dim i As Integer
                Dim U(nF) As Double
                Dim Tbase As Double

                Dim UHydrostatic As Double

                ' Both branches below set uconvx0p01 to 1 / ConvC, so the later division of
                ' cohesion by it amounts to multiplying by ConvC. unitconvW is 0.144 when MyU is
                ' 1, otherwise ConvC, and ConvC is further scaled by 10000 when MyU is 5.
                Dim uconvx0p01 As Double = 1000
                Dim unitconvW As Double
                If MyU = 1 Then
                    uconvx0p01 = 1 / DS.ProjectInfo.ConvC
                    unitconvW = 0.144
                Else
                    uconvx0p01 = 1 / DS.ProjectInfo.ConvC
                    unitconvW = DS.ProjectInfo.ConvC
                    If MyU = 5 Then unitconvW = unitconvW * 10000
                End If
                Dim tempLayerIndex As Integer

                'CONVERT ANGLE TO RADIAN
                Dim Axial_Rad As Double = HP.Angle * PI / 180

                ' The stage used for the soil-code adjustment is capped at the number of stages;
                ' for example, MyN = 7 with 5 stages uses 5.
                Dim tempStage As Integer = Math.Min(MyN, DS.GetNumberOfStages())
                Dim SurfEL As Double = P3.GetSurfaceElevation(HP.X, HP.Y, MyN)

                Dim tempwidthN60 As Double
                Dim downDragStron As Double

                ' GWdepth is computed once and passed, together with Tbase, to every pressure and
                ' stress call below.
                Dim GWdepth As Double = WaterGW(DS)

                'pile base stress
                Tbase = P3.GetWaterElevation(HP.X, HP.Y, MyN, DS)
                If OptionLimitSVEtoTopOfPile Then
                    ' Tbase, the water elevation, is reused for every point in the loop.
                    i = 0
                    UHydrostatic = Water_Uhydrostatic(Tbase, STRP.Z(i), GWdepth)
                    downDragStron = SVE_BASE_BORING(STRP.Z(i), Tbase, UHydrostatic, MyB1, True, MySoils, DS.ProjectInfo, GWdepth)
                End If

                'evaluate SVe
                Try
                    For i = 0 To nF

                        ' A fresh copy of MyB1 is made for each point; only its OCR is read
                        ' further down.
                        Dim MyB = New MOD_BoringClass.Boring
                        Call MyB1.CopyTo(MyB, False, False)

                        ' -1 is the starting value that SetStressPointSHeffect_FEM3D later hands
                        ' to Set_StressPointLateralStress_K for this point.
                        STRP.N60_NotDepthCorrected(i) = -1
                        STRP.MyXML(i) = New MOD_XmlResults.MyXML_Result
                        tempwidthN60 = SurfEL - STRP.Z(i)

                        ' The hydrostatic pressure is stored in U and reused as the pore pressure
                        ' added to SVeff for SVtot.
                        UHydrostatic = Water_Uhydrostatic(Tbase, STRP.Z(i), GWdepth)
                        STRP.U(i) = UHydrostatic


                        'returns the stress considering NO bonds!


                        STRP.SVeff(i) = SVE_BASE_BORING(STRP.Z(i), Tbase, UHydrostatic, MyB1, True, MySoils, DS.ProjectInfo, GWdepth)


                        ' Negative effective stress is floored at zero, so SVtot then equals the
                        ' pore pressure alone.
                        If STRP.SVeff(i) < 0 Then
                            STRP.SVeff(i) = 0
                        End If
                        ' Example: SVeff 60 and U 25 give SVtot 85, in whatever units
                        ' SVE_BASE_BORING and Water_Uhydrostatic return.
                        STRP.SVtot(i) = STRP.SVeff(i) + UHydrostatic
                        tempLayerIndex = MyB1.LayerIndexAtEL(STRP.Z(i))
                        ' The soil code adjustment works on the copy in SL(i); friction, cohesion
                        ' and bond below are read from that adjusted copy, not from MySoils.
                        MySoils(tempLayerIndex).CopyTo(STRP.SL(i), False, False)
                        SoilAdjustForSoilCode(STRP.SL(i), DS.Staging(0).S(tempStage), DS.SlopeSR(0), False, tempUserCode, False)
                        ' OCR falls back to 1 when no layer index is found, which is signalled by
                        ' a negative index.
                        If tempLayerIndex >= 0 Then
                            STRP.OCR(i) = MyB.OCR(tempLayerIndex)
                        Else
                            STRP.OCR(i) = 1
                        End If

                        'stress point static properties

                        STRP.fr(i) = STRP.SL(i).FR

                        ' With uconvx0p01 = 1 / ConvC, ConvC 2 and a soil cohesion of 10 give c =
                        ' 20. The q value that follows keeps the bond only when it is positive and
                        ' stores 0 otherwise.
                        STRP.c(i) = STRP.SL(i).c / uconvx0p01
                        'equivalent soil strength of soil lying on pile cylinder side surface
                        STRP.q(i) = Math.Max(STRP.SL(i).Bond, 0)

                    Next
                Catch ex As Exception
                End Try


            End Sub
            ''' <summary>
            ''' Second pass over every stress point, covering all indices of STRP.Z rather than only
            ''' 0 to nF. It needs SL, SVeff, OCR, N60 and N60_NotDepthCorrected to be set already,
            ''' normally by SetStressPointBasicProperties_FEM3D. Helical piles only get a displaced
            ''' volume. Other piles get section id, length percentage, Lid, perimeter, Omega and
            ''' displaced volume from the section list, plus a Norlund pile type. The coefficient
            ''' from Set_StressPointLateralStress_K is then turned into effective horizontal stress.
            ''' </summary>
            Public Sub SetStressPointSHeffect_FEM3D _
            (ByVal MyN As Integer, ByVal MyB1 As MOD_BoringClass.Boring,
            ByRef MySoils As List(Of Soil),
            ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
            ByRef DS As MOD_DesignSectionClass.DesignSection,
            ByRef UseSoilBonds As Boolean,
            ByRef UseCustomLineMode As Boolean,
            ByRef UseSlopeCodeB As Boolean,
            ByRef tempECHO As String,
            ByRef STRP As MOD_HelicalPileResults.StressPoint,
            ByVal ishelical As Boolean,
            ByRef SPTindex As Integer,
             ByRef HP As MOD_PILE_DEEPFND.Helical_Pile,
             ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
             ByRef NonHelicalSections As List(Of Object),
             ByRef P3 As MOD_3D_Project.Project3D_Deep)

                Dim tempLayerIndex As Integer

                Dim tempwidthN60 As Double
                Dim SurfEL As Double
                ' Despite its name, pileTip holds the ground surface elevation at the pile's plan
                ' position for stage MyN. SurfEL takes the same value, and tempwidthN60 is the
                ' depth of each point below that surface.
                Dim pileTip As Double = P3.GetSurfaceElevation(HP.X, HP.Y, MyN)
                Dim NHsectionID As Integer
                Dim tipWishaft As Boolean

                SurfEL = pileTip
                ' A boxed Boolean False, passed as the pile-type argument of
                ' setSoilDisplacedVolumeV.
                Dim oPileType As Object = False


                For i As Integer = 0 To STRP.Z.GetUpperBound(0)
                    Dim MyB = New MOD_BoringClass.Boring
                    Call MyB1.CopyTo(MyB, False, False)


                    tempwidthN60 = SurfEL - STRP.Z(i)
                    tempLayerIndex = MyB.LayerIndexAtEL(STRP.Z(i))


                    ' In the helical branch NHsectionID is never assigned, so
                    ' Set_StressPointLateralStress_K receives 0 for it, and Omega(i) is whatever
                    ' is already stored.
                    If ishelical Then

                        STRP.Vpile(i) = setSoilDisplacedVolumeV(STRP, i, oPileType, DS.ProjectInfo)
                    Else


                        STRP.NHsectionID(i) = CInt(setNHsectionIDS(STRP, i, HP.PileTipIsPlugged, DS.ProjectInfo, HP))
                        STRP.percentageL(i) = CDbl(setPercentagesL(STRP, i, HP.PileTipIsPlugged, DS.ProjectInfo, HP))
                        STRP.Lid(i) = CInt(setLid(STRP, i, HP.PileTipIsPlugged, DS.ProjectInfo, HP))
                        STRP.PER(i) = CDbl(setPerimeterNH(STRP, i, DS.ProjectInfo, HP, NonHelicalSections))
                        STRP.Omega(i) = CDbl(setOmegaNH(STRP, i, DS.ProjectInfo, HP, NonHelicalSections))

                        STRP.Vpile(i) = CDbl(setSoilDisplacedVolumeVNH(STRP, i, HP.PileTipIsPlugged, DS.ProjectInfo, HP, NonHelicalSections))
                        ' A positive Omega sets tipWishaft, which ReturnNorlundPileType uses
                        ' together with the stored section id to choose NHsectionID.
                        If STRP.Omega(i) <= 0 Then

                        Else
                            tipWishaft = True

                        End If
                        NHsectionID = CInt(ReturnNorlundPileType(STRP.NHsectionID(i), tipWishaft, HP, NonHelicalSections))

                    End If


                    STRP.KhLat(i) = Set_StressPointLateralStress_K(HA, MyB, tempLayerIndex, STRP.SL(i), STRP.N60(i), tempwidthN60, STRP.Vpile(i), STRP.Omega(i), NHsectionID, SPTindex, STRP.OCR(i), STRP.SVeff(i), STRP.N60_NotDepthCorrected(i), HP, DS.ProjectInfo)
                    ' Example: SVeff 100 with KhLat 0.8 gives SHeff 80.
                    STRP.SHeff(i) = STRP.SVeff(i) * STRP.KhLat(i)


                Next


            End Sub

            ''' <summary>
            ''' Sets MyDepthAbove and MyDepthBelow, the depth window around a plate at MyDepth that
            ''' is used for CPT averaging. Offsets are multiples of the converted plate diameter
            ''' scaled by the absolute sine of the pile angle, and all depths are floored at 0.
            ''' Three qt averages decide the window: if the zone above the plate averages more than
            ''' 1.1 times the tip zone, and the short zone below it more than 1.25 times, the upper
            ''' window shrinks from 8 to 2 diameters.
            ''' </summary>
            Public Sub GetCPT_EslamiFellenius_DepthAboveAndBelowTip(ByRef CPTrec As MOD_ImportCPT.CPTlog,
                  ByRef P As MOD_Helical.HelicPlateResults,
                ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyDepth As Double,
                ByRef MyDepthAbove As Double, ByRef MyDepthBelow As Double,
                ByRef HP As MOD_PILE_DEEPFND.Helical_Pile)
                'Above Tip Depth we take an average of EsliamiNc Times the Pile Plate Diameter
                Dim Dplate As Double = P.D * MyI.ConvDX
                Dim EsliamiNc As Double = 8

                Dim qtabove As Double
                Dim qtip As Double
                Dim qttop As Double

                ' Example: MyDepth 10, Dplate 0.3 and angle 90 give MyDepthAbove 7.6 and
                ' MyDepthBelow 11.2. The averages then run over 8.8 to 10, 10 to 11.2 and 10 to
                ' 10.45, and if the test passes MyDepthAbove becomes 9.4. At angle 0 every offset
                ' is 0 and all depths equal MyDepth.
                MyDepthAbove = Max(0, (MyDepth - EsliamiNc * Dplate * Abs(Sin(HP.Angle * PI / 180))))
                MyDepthBelow = Max(0, MyDepth + 4 * Dplate * Abs(Sin(HP.Angle * PI / 180)))

                Dim startDepthAvg As Double = Max(0, (MyDepth - 4 * Dplate * Abs(Sin(HP.Angle * PI / 180))))
                Dim endDepthAvg As Double = Max(0, MyDepth + 1.5 * Dplate * Abs(Sin(HP.Angle * PI / 180)))

                CPTrec.Findaverage_qt(startDepthAvg, MyDepth, qtabove)
                CPTrec.Findaverage_qt(MyDepth, MyDepthBelow, qtip)

                CPTrec.Findaverage_qt(MyDepth, endDepthAvg, qttop)

                If (qtabove > 1.1 * qtip And qttop > 1.25 * qtip) Then
                    EsliamiNc = 2
                    MyDepthAbove = Max(0, (MyDepth - EsliamiNc * Dplate * Abs(Sin(HP.Angle * PI / 180))))
                End If

            End Sub


            ''' <summary>
            ''' Averages the compression and uplift side-resistance factors over all stress points,
            ''' each weighted by its tf_cylinder. Example: tf 10 and 30 with factors 0.5 and 0.7
            ''' give (5 + 21) / 40 = 0.65. When the weights sum to zero, PHIcomp and PHItens keep
            ''' the caller's values. The loop bound comes from SL, so tf_cylinder needs at least as
            ''' many entries.
            ''' </summary>
            Public Sub ReturnEquivalentPhi_AASHTOtype(ByRef PHIcomp As Double, ByRef PHItens As Double,
                    ByRef STRP As MOD_HelicalPileResults.StressPoint,
                    ByRef PR As MOD_SoilCodes.Pile_ResistaceFactorsAASHTO, ByRef AASHTO_PILETYPE As Integer, ByRef SideShearMethod1 As Integer)
                Dim m As Integer
                Dim n As Integer = STRP.SL.GetUpperBound(0)
                Dim sumComp As Double
                Dim sumTens As Double
                Dim sumw As Double
                For m = 0 To n
                    sumComp += STRP.tf_cylinder(m) * PR.Return_SideResist(STRP.SL(m).SoilType,
                            AASHTO_PILETYPE, SideShearMethod1)
                    sumTens += STRP.tf_cylinder(m) * PR.Return_SideResistUplift(STRP.SL(m).SoilType,
                            AASHTO_PILETYPE, SideShearMethod1)
                    sumw += STRP.tf_cylinder(m)
                Next

                If sumw > 0 Then
                    PHIcomp = sumComp / sumw
                    PHItens = sumTens / sumw
                End If
            End Sub
            ''' <summary>
            ''' Same weighted average, but the loop stops at the first point whose straight-line X-Z
            ''' distance from point 0 exceeds Llimit, so only the leading run of points counts.
            ''' Example: distances 0, 2, 4 and 6 with Llimit 5 use the first three. With points
            ''' ordered along the pile, this acts as a length cutoff.
            ''' </summary>
            Public Sub ReturnEquivalentPhi_AASHTOtype(ByRef PHIcomp As Double, ByRef PHItens As Double,
                    ByRef STRP As MOD_HelicalPileResults.StressPoint,
                    ByRef PR As MOD_SoilCodes.Pile_ResistaceFactorsAASHTO, ByRef AASHTO_PILETYPE As Integer, ByRef SideShearMethod1 As Integer, ByRef Llimit As Double)
                Dim m As Integer
                Dim n As Integer = STRP.SL.GetUpperBound(0)
                Dim sumComp As Double
                Dim sumTens As Double
                Dim sumw As Double
                Dim Ltemp As Double
                For m = 0 To n
                    Ltemp = Math.Sqrt((STRP.X(0) - STRP.X(m)) ^ 2 + (STRP.Z(0) - STRP.Z(m)) ^ 2)
                    If Ltemp > Llimit Then Exit For
                    sumComp += STRP.tf_cylinder(m) * PR.Return_SideResist(STRP.SL(m).SoilType,
                            AASHTO_PILETYPE, SideShearMethod1)
                    sumTens += STRP.tf_cylinder(m) * PR.Return_SideResistUplift(STRP.SL(m).SoilType,
                            AASHTO_PILETYPE, SideShearMethod1)
                    sumw += STRP.tf_cylinder(m)
                Next

                If sumw > 0 Then
                    PHIcomp = sumComp / sumw
                    PHItens = sumTens / sumw
                End If
            End Sub
            ''' <summary>
            ''' Keeps tf_cylinder only on the stretch between the plates, and zeroes every point
            ''' when there is a single plate. Otherwise the distances from point 0 to the last plate
            ''' (limit_r) and to the first plate (limit_r0) bound the kept band. Example: limit_r 1,
            ''' limit_r0 4 and points every 0.5 from 0 to 5 zero indices 0 to 2 and 8 to 10, leaving
            ''' distances 1.5 to 3.5.
            ''' </summary>
            Public Sub SetCylinderStrenghtToZero(ByRef STRP As MOD_HelicalPileResults.StressPoint, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile)

                ' tempLayerIndex holds a distance from point 0 here, not a layer index.
                Dim tempLayerIndex As Double

                Dim m As Integer
                Dim MyL As Integer
                Dim MyLtoSet As Integer
                Dim limit_r As Double
                Dim limit_r0 As Double
                Dim r0 As Double
                Dim ri As Double
                If HP.MyPlates.GetUpperBound(0) = 0 Then
                    MyL = STRP.X.GetUpperBound(0)
                    For m = 0 To MyL
                        STRP.tf_cylinder(m) = 0
                    Next
                Else


                    MyL = HP.MyPlates.GetUpperBound(0)
                    r0 = STRP.X(0)
                    ri = STRP.Z(0)

                    limit_r = Math.Sqrt((HP.MyPlates(MyL).X - r0) ^ 2 + (HP.MyPlates(MyL).Z - ri) ^ 2)
                    limit_r0 = Math.Sqrt((HP.MyPlates(0).X - r0) ^ 2 + (HP.MyPlates(0).Z - ri) ^ 2)

                    ' The forward scan stops at the first point beyond limit_r; every point before
                    ' it is set to zero below.
                    For m = 0 To STRP.X.GetUpperBound(0)
                        tempLayerIndex = Math.Sqrt((STRP.X(m) - r0) ^ 2 + (STRP.Z(m) - ri) ^ 2)
                        If tempLayerIndex > limit_r Then
                            MyLtoSet = m - 1
                            Exit For
                        End If
                    Next

                    Dim MyLtoSetTop As Integer = STRP.X.GetUpperBound(0)
                    ' The backward scan runs from the last point down to MyLtoSet and stops at the
                    ' first point nearer than limit_r0; the point after it starts the zeroed top
                    ' run.
                    For m = STRP.X.GetUpperBound(0) To MyLtoSet Step -1
                        tempLayerIndex = Math.Sqrt((STRP.X(m) - r0) ^ 2 + (STRP.Z(m) - ri) ^ 2)
                        If tempLayerIndex < limit_r0 Then
                            MyLtoSetTop = m + 1
                            Exit For
                        End If
                    Next

                    If MyLtoSet > 0 Then
                        For m = 0 To MyLtoSet
                            STRP.tf_cylinder(m) = 0
                        Next
                    End If
                    If MyLtoSetTop <= STRP.X.GetUpperBound(0) Then
                        For m = MyLtoSetTop To STRP.X.GetUpperBound(0)
                            STRP.tf_cylinder(m) = 0
                        Next
                    End If
                End If


            End Sub


            ''' <summary>
            ''' Integrates torque per unit length along the pile between the distances of the last
            ''' and first plates. Plate distances from point 0 and converted diameters are stored in
            ''' reverse plate order. Each stress point gets a diameter by clamping to the end plates
            ''' or by interpolating with Find_VALatX, floored at the shaft diameter Dp. A
            ''' single-plate pile returns Nothing, which is 0 for a Double.
            ''' </summary>
            Public Function Return_InstallationTorque(ByRef H As MOD_Helical.Helical_Anchor, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                      ByRef SP As MOD_HelicalPileResults.StressPoint, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile) As Double
                Dim dia As Double = H.Dp * DS.ProjectInfo.ConvDX
                Dim N As Integer
                Dim mN As Integer
                Dim i As Integer
                N = HP.MyPlates.GetUpperBound(0)
                If N = 0 Then
                    Return Nothing
                Else
                    mN = SP.Z.GetUpperBound(0)
                    Dim X_stress(mN) As Double
                    Dim D_stress(mN) As Double
                    Dim X(N) As Double
                    Dim D(N) As Double
                    Dim j As Integer
                    Dim doverdx As Double()
                    Dim dT_dx As Double()
                    Dim pileDiameter As Double = H.Dp * DS.ProjectInfo.ConvDX
                    For i = N To 0 Step -1
                        j = N - i
                        X(j) = Math.Sqrt((SP.X(0) - HP.MyPlates(i).X) ^ 2 + (SP.Z(0) - HP.MyPlates(i).Z) ^ 2)
                        D(j) = HP.MyPlates(i).D * DS.ProjectInfo.ConvDX

                    Next
                    For i = 0 To mN
                        X_stress(i) = Math.Sqrt((SP.X(0) - SP.X(i)) ^ 2 + (SP.Z(0) - SP.Z(i)) ^ 2)
                        ' The comparisons against X(0) and X(N) treat X as increasing from the
                        ' first stored entry to the last.
                        If X_stress(i) <= X(0) Then
                            D_stress(i) = D(0)
                        ElseIf X_stress(i) >= X(N) Then
                            D_stress(i) = D(N)
                        Else
                            Find_VALatX(X, D, X_stress(i), D_stress(i), 0)
                        End If
                        D_stress(i) = Math.Max(D_stress(i), pileDiameter)
                    Next
                    ' The end points are overridden to distance 0 and HP.Lfix, with the end-plate
                    ' diameters, whatever their computed distances were.
                    X_stress(0) = 0
                    D_stress(0) = Math.Max(D(0), pileDiameter)
                    X_stress(mN) = HP.Lfix
                    D_stress(mN) = Math.Max(D(N), pileDiameter)

                    doverdx = New Double(mN) {}
                    dT_dx = New Double(mN) {}
                    doverdx(0) = 0
                    For i = 1 To mN
                        ' doverdx holds the angle from FindAnglefromX between consecutive
                        ' (distance, radius) pairs; point 0 uses 0.
                        doverdx(i) = DEEPEX2014.Mod_Math.FindAnglefromX(X_stress(i - 1), D_stress(i - 1) / 2, X_stress(i), D_stress(i) / 2)
                    Next

                    For i = 0 To mN
                        If SP.tf_cylinder(i) > 0 Then
                            ' Shear tf acts on the circumference π·D at a lever arm of D/2 and is
                            ' scaled by the absolute cosine of that angle; tf_shaft is used
                            ' wherever tf_cylinder is not positive. Example: D 0.3, tf 50 and
                            ' angle 0 give 0.3 × 50 × π × 0.15 ≈ 7.07.
                            dT_dx(i) = D_stress(i) * SP.tf_cylinder(i) * PI * Abs(Cos(doverdx(i))) * D_stress(i) / 2
                        Else
                            dT_dx(i) = D_stress(i) * SP.tf_shaft(i) * PI * Abs(Cos(doverdx(i))) * D_stress(i) / 2

                        End If
                    Next
                    Return Integral_Array(X_stress, dT_dx, X(0), X(N))
                End If
            End Function

            ''' <summary>
            ''' Runs settlement analysis for each active stage when HA.PerformSettlementAnalysis is
            ''' set. Each stage gets its own user soil code and uses the boring at DS.BoringIndex. A
            ''' stage counts as tension only when Fx is negative, so Fx = 0 is treated as
            ''' compression. Helical piles use the anchor at SP.Index; other piles go to the
            ''' non-helical routine.
            ''' </summary>
            Public Sub PerformSettlementAnalysis(ByRef tempSoils As List(Of Soil),
                    ByRef SP As MOD_PILE_DEEPFND.Helical_Pile,
                    ByRef DS As MOD_DesignSectionClass.DesignSection,
                    ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
                    ByRef RES As MOD_HelicalPileResults.HelicalPileResults,
                    ByRef Concrete() As MOD_Materials.StructuralMaterial,
                    ByRef RebarSteel() As MOD_Materials.StructuralMaterial,
                    ByRef Borings As List(Of MOD_BoringClass.Boring),
                    ByRef HelicalAnchors() As MOD_Helical.Helical_Anchor,
                    ByRef NonHelicalSections As List(Of Object),
                    ByRef Timber() As MOD_Materials.StructuralMaterial)
                Dim tempUserCode As New MOD_SoilCodes.General_SoilCode
                MOD_SoilCodes.Reset_SoilCode(tempUserCode)
                Dim optTension As Boolean
                Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
                For n As Integer = 0 To RES.IsActive.GetUpperBound(0)
                    If RES.IsActive(n) Then
                        DS.Return_TempUserCode(n, UserCodeIndex, tempUserCode)
                        If HA.PerformSettlementAnalysis Then
                            If RES.Fx(n) >= 0 Then
                                optTension = False
                            Else
                                optTension = True
                            End If
                            If SP.isHelical Then
                                PerformSettlementAnalysisHelical(n, DS, tempUserCode, Borings(DS.BoringIndex), tempSoils, HelicalAnchors(SP.Index), optTension, RES, HA, SP, Concrete, RebarSteel, NonHelicalSections, Timber)
                            Else
                                PerformSettlementAnalysisNH(n, DS, tempUserCode, Borings(DS.BoringIndex), tempSoils, optTension, RES, HA, SP, Concrete, RebarSteel, NonHelicalSections, Timber)
                            End If
                        End If
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Picks the governing P-Y result over all stage indices and all criteria flagged in
            ''' HasPult and active in PileSettlementCriteria. The smallest Pult wins, and its yUlt,
            ''' Pall and yAll are copied with it. Loads stay at -1 and displacements at 0 when
            ''' PYcriteria is Nothing, when settlement analysis is off, or when nothing qualifies.
            ''' Example: Pult 120 at stage 0 and 90 at stage 1 give 90; on a tie the first one found
            ''' stays.
            ''' </summary>
            Public Sub SettlementAnalysis_PassCriticalValuesToDS(ByRef RES As MOD_HelicalPileResults.HelicalPileResults,
                    ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings)
                RES.RmaxComp_PY = -1
                RES.RallComp_PY = -1
                RES.YallComp_PY = 0
                RES.YmaxComp_PY = 0
                If RES.PYcriteria Is Nothing Then Exit Sub
                Dim IsSet As Boolean
                For n As Integer = 0 To RES.IsActive.GetUpperBound(0)
                    If HA.PerformSettlementAnalysis Then
                        If RES.PYcriteria(n).HasPult IsNot Nothing Then
                            For k As Integer = 0 To RES.PYcriteria(n).HasPult.GetUpperBound(0)
                                If RES.PYcriteria(n).HasPult(k) And MOD_Helical.PileSettlementCriteria(k).IsActive Then
                                    If Not IsSet Then
                                        RES.RmaxComp_PY = RES.PYcriteria(n).Pult(k)
                                        RES.YmaxComp_PY = RES.PYcriteria(n).yUlt(k)
                                        RES.RallComp_PY = RES.PYcriteria(n).Pall(k)
                                        RES.YallComp_PY = RES.PYcriteria(n).yAll(k)
                                        IsSet = True
                                    Else
                                        If RES.PYcriteria(n).Pult(k) < RES.RmaxComp_PY Then
                                            RES.RmaxComp_PY = RES.PYcriteria(n).Pult(k)
                                            RES.YmaxComp_PY = RES.PYcriteria(n).yUlt(k)
                                            RES.RallComp_PY = RES.PYcriteria(n).Pall(k)
                                            RES.YallComp_PY = RES.PYcriteria(n).yAll(k)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Chooses the mechanism with the lower ultimate capacity, cylinder or individual
            ''' plates, for tension or compression according to optPerformTension; a tie goes to the
            ''' cylinder. Example: cylinder 200 and plates 180 run plate mode with Fult 180. The P-Y
            ''' curve is trimmed at Settlement_Ymax before the acceptance tests use Fult. Design
            ''' loads are set from the P-Y list last, when DefineCapFromSettlement is on.
            ''' </summary>
            Public Sub PerformSettlementAnalysisHelical(ByRef MyN As Integer,
                    ByRef DS1 As MOD_DesignSectionClass.DesignSection,
                    ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                    ByRef MyB As MOD_BoringClass.Boring,
                    ByRef MySoils As List(Of Soil),
                    ByRef H As MOD_Helical.Helical_Anchor,
                    ByVal optPerformTension As Boolean,
                    ByRef HRES As MOD_HelicalPileResults.HelicalPileResults,
                    ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
                    ByRef HP As MOD_PILE_DEEPFND.Helical_Pile,
                    ByRef Concrete() As MOD_Materials.StructuralMaterial,
                    ByRef RebarSteel() As MOD_Materials.StructuralMaterial,
                    ByRef NonHelicalSections As List(Of Object),
                    ByRef Timber() As MOD_Materials.StructuralMaterial)
                Dim Fult As Double
                If optPerformTension Then
                    If HRES.FXcylinderMethod_Tension_ULT(MyN) <= HRES.FXindividualPlateTension_ULT(MyN) Then
                        Fult = HRES.FXcylinderMethod_Tension_ULT(MyN)
                        PerformSettlementAnalysis_CylinderDetailedModeTension(MyN, DS1, tempUserCode, MyB, MySoils, H, HP, HA, HRES)
                    Else
                        Fult = HRES.FXindividualPlateTension_ULT(MyN)
                        PerformSettlementAnalysis_PlateMode(MyN, DS1, tempUserCode, MyB, MySoils, H, optPerformTension, HP, HA, HRES)
                    End If
                Else
                    If HRES.FXcylinderMethod_ULT(MyN) <= HRES.FXindividualPlate_ULT(MyN) Then
                        Fult = HRES.FXcylinderMethod_ULT(MyN)
                        PerformSettlementAnalysis_CylinderDetailedMode(MyN, DS1, tempUserCode, MyB, MySoils, H, HP, HRES, HA)
                    Else
                        Fult = HRES.FXindividualPlate_ULT(MyN)
                        PerformSettlementAnalysis_PlateMode(MyN, DS1, tempUserCode, MyB, MySoils, H, optPerformTension, HP, HA, HRES)
                    End If
                End If
                SettlementPYtrim(HRES.PYresponse(MyN), DS1.ProjectInfo, HA.Settlement_Ymax)
                If HP.isHelical Then
                    PerformAcceptanceTests(MyN, Fult, H, DS1.ProjectInfo, MOD_Helical.PileSettlementCriteria, HA, DS1, HRES, HP)
                Else
                    PerformAcceptanceTestsNH(MyN, Fult, DS1.ProjectInfo, MOD_Helical.PileSettlementCriteria, HA, DS1, HP, HRES, Concrete, RebarSteel, NonHelicalSections, Timber)
                End If
                If HA.DefineCapFromSettlement Then SetDesignLoads_PYresponseList(MyN, MOD_Helical.PileSettlementCriteria, HRES)
            End Sub

            ''' <summary>
            ''' Builds tension plate springs for every active stage regardless of the sign of Fx,
            ''' using the per-stage user soil code, the boring at DS.BoringIndex and the anchor at
            ''' SP.Index.
            ''' </summary>
            Public Sub SetPlatePYspringsHelicalTensionAllStages(ByRef tempSoils As List(Of Soil),
                    ByRef SP As MOD_PILE_DEEPFND.Helical_Pile,
                    ByRef DS As MOD_DesignSectionClass.DesignSection,
                    ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
                    ByRef RES As MOD_HelicalPileResults.HelicalPileResults,
                    ByRef Borings As List(Of MOD_BoringClass.Boring),
                    ByRef HelicalAnchors() As MOD_Helical.Helical_Anchor)
                Dim tempUserCode As New MOD_SoilCodes.General_SoilCode
                Dim optTension As Boolean = True
                MOD_SoilCodes.Reset_SoilCode(tempUserCode)
                Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex()
                For n As Integer = 0 To RES.IsActive.GetUpperBound(0)
                    If RES.IsActive(n) Then
                        DS.Return_TempUserCode(n, UserCodeIndex, tempUserCode)
                        SetPlatePYspringsHelicalTension(n, DS, tempUserCode, Borings(DS.BoringIndex), tempSoils, HelicalAnchors(SP.Index), optTension, RES, HA, SP)
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Same tension mechanism choice and P-Y trim as PerformSettlementAnalysisHelical,
            ''' without the acceptance tests or design loads.
            ''' </summary>
            Public Sub SetPlatePYspringsHelicalTension(ByRef MyN As Integer,
                    ByRef DS1 As MOD_DesignSectionClass.DesignSection,
                    ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                    ByRef MyB As MOD_BoringClass.Boring,
                    ByRef MySoils As List(Of Soil),
                    ByRef H As MOD_Helical.Helical_Anchor,
                    ByVal optPerformTension As Boolean,
                    ByRef HRES As MOD_HelicalPileResults.HelicalPileResults,
                    ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
                    ByRef HP As MOD_PILE_DEEPFND.Helical_Pile)
                Dim Fult As Double
                If HRES.FXcylinderMethod_Tension_ULT(MyN) <= HRES.FXindividualPlateTension_ULT(MyN) Then
                    Fult = HRES.FXcylinderMethod_Tension_ULT(MyN)
                    PerformSettlementAnalysis_CylinderDetailedModeTension(MyN, DS1, tempUserCode, MyB, MySoils, H, HP, HA, HRES)
                Else
                    Fult = HRES.FXindividualPlateTension_ULT(MyN)
                    PerformSettlementAnalysis_PlateMode(MyN, DS1, tempUserCode, MyB, MySoils, H, optPerformTension, HP, HA, HRES)
                End If
                SettlementPYtrim(HRES.PYresponse(MyN), DS1.ProjectInfo, HA.Settlement_Ymax)
            End Sub

            ''' <summary>
            ''' Non-helical piles always use plate mode, with Fult taken from the matching
            ''' individual-plate ultimate. After trimming, Fult is capped at 1.25 times the last
            ''' load of the trimmed P-Y curve, so the curve must hold at least one point. Example:
            ''' an ultimate of 500 and a last P of 360 give min(500, 450) = 450, and the acceptance
            ''' tests use that capped value.
            ''' </summary>
            Public Sub PerformSettlementAnalysisNH(ByRef MyN As Integer,
                    ByRef DS1 As MOD_DesignSectionClass.DesignSection,
                    ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                    ByRef MyB As MOD_BoringClass.Boring,
                    ByRef MySoils As List(Of Soil),
                    ByVal optPerformTension As Boolean,
                    ByRef HRES As MOD_HelicalPileResults.HelicalPileResults,
                    ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
                    ByRef HP As MOD_PILE_DEEPFND.Helical_Pile,
                    ByRef MCONC() As MOD_Materials.StructuralMaterial,
                    ByRef MREB() As MOD_Materials.StructuralMaterial,
                    ByRef NonHelicalSections As List(Of Object),
                    ByRef MTIMB() As MOD_Materials.StructuralMaterial)
                Dim Fult As Double
                If optPerformTension Then
                    Fult = HRES.FXindividualPlateTension_ULT(MyN)
                    PerformSettlementAnalysis_PlateModeNH(MyN, DS1, tempUserCode, MyB, MySoils, optPerformTension, HP, HA, HRES, MCONC, MREB, NonHelicalSections, MTIMB)
                Else
                    Fult = HRES.FXindividualPlate_ULT(MyN)
                    PerformSettlementAnalysis_PlateModeNH(MyN, DS1, tempUserCode, MyB, MySoils, optPerformTension, HP, HA, HRES, MCONC, MREB, NonHelicalSections, MTIMB)
                End If
                SettlementPYtrim(HRES.PYresponse(MyN), DS1.ProjectInfo, HA.Settlement_Ymax)
                Fult = Math.Min(Fult, 1.25 * HRES.PYresponse(MyN).P(HRES.PYresponse(MyN).P.GetUpperBound(0)))
                PerformAcceptanceTestsNH(MyN, Fult, DS1.ProjectInfo, MOD_Helical.PileSettlementCriteria, HA, DS1, HP, HRES, MCONC, MREB, NonHelicalSections, MTIMB)
                If HA.DefineCapFromSettlement Then SetDesignLoads_PYresponseList(MyN, MOD_Helical.PileSettlementCriteria, HRES)
            End Sub
        End Class
    End Module
End Namespace
