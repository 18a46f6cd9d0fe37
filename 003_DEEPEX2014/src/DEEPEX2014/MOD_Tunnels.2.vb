' Computes design capacities and utilization ratios at every station of one tunnel lining segment
' for stage MyN, and a fire-reduced stiffness factor for concrete linings. The main routine
' branches on the lining type: concrete (0 or 1), steel section (3), steel ribs (5) and corrugated
' sheeting (6). Each branch feeds each station's moment, axial force and larger end shear into a
' section check and writes capacities and ratios into the TunnelResults arrays indexed by
' (station, stage). For concrete under fire, a reduced-strength copy of the rebar material is
' appended to P3.RebarSteel and trimmed off again once the envelope is built. GetChecks and
' CalcShearCap wrap the concrete flexural and shear checks.
Imports EXAM
Imports MathNet.Numerics
Imports MathNet.Numerics.Integration

Namespace DEEPEX2014
Partial Module MOD_Tunnels


    ''' <summary>
    ''' MyN selects the stage column in every TunnelResults array and the stage in DS.Staging(0).S.
    ''' FireTimeMin is used only by the concrete branch.
    ''' </summary>
    Public Sub CalculateStructuralCapacityWithCodesTunnel(ByRef MyN As Integer,
                                                          ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                          ByRef TunnelResults As TunnelSegmentResults,
                                                          ByRef MyXL As MOD_XmlResults.MyXML_Result,
                                                          ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                          Optional ByVal FireTimeMin As Double = 0)

        Dim MyL As New MOD_Loads.BeamLoad
        Dim MyB As New MOD_SteelBeams.Beam_Check
        MyB.IsEQK = DS.IsSeismic(MyN)


        ' These per-stage maxima are reset because the closing loop only raises them with
        ' Math.Max.
        TunnelResults.StressCheckMaxMST(MyN) = 0
        TunnelResults.StressCheckMaxPST(MyN) = 0



        ' The flag set from DS.IsSeismic is overwritten here. It becomes True again only when
        ' stage MyN uses seismic loading with at least one nonzero acceleration component; EQ_ax =
        ' 0.1 and EQ_ay = 0 gives True.
        MyB.IsEQK = False
        'Seismic accelerations
        If DS.Staging(0).S(MyN).EQ_Use Then
            If DS.Staging(0).S(MyN).EQ_ax <> 0 Or DS.Staging(0).S(MyN).EQ_ay <> 0 Then
                Try
                    MyB.IsEQK = True
                Catch ex As Exception

                End Try
            End If
        End If

        ' Lining types other than 0, 1, 3, 5 and 6 fall to Case Else and leave the station results
        ' untouched, but the closing aggregation still runs.
        Select Case P3.Linings(TunnelResults.sectionId).type
            Case Is = 0, 1
                Dim IsFireApplied As Boolean = False
                Dim SEctionC As MOD_ConcreteSections.ConcreteSection = P3.Linings(TunnelResults.sectionId).getconcreteSection
                Dim DetailedC As New MOD_ConcreteDetailSection.ConcreteDetailedSection
                'check applying fire on the concrete structure
                Dim PDSIndex = P3.DesignSections(0).ConcCodeIndex
                ' The original material index is kept so the fire copy starts from the unreduced
                ' steel, not from a previously reduced one.
                Dim OriginalRebarIndex As Integer = SEctionC.RebarMatIndex
                Dim USI As Integer
                ' With the default FireTimeMin of 0 the section and materials are used as they
                ' are.
                If FireTimeMin > 0 Then
                    Dim myrc = New MOD_RCsolver_Calculations.RCsolver
                    Dim REDx As Double = 1
                    Dim Hold = SEctionC.H
                    ' The reduced section replaces SEctionC, and REDx, passed in as 1, is later
                    ' applied as the steel strength factor; Hold keeps the full thickness for the
                    ' loss record.
                    SEctionC = myrc.EC2_Fire_SimplifiedReducedSectionRECT(FireTimeMin, SEctionC, DS.ProjectInfo, True, REDx)
                    Try
                        ' The recorded loss is the full minus the reduced thickness, for example
                        ' 400 - 360 = 40. Any exception while storing it is ignored so the
                        ' capacity check still proceeds.
                        TunnelResults.TlossFire(MyN) = Hold - SEctionC.H
                    Catch ex As Exception

                    End Try
                    IsFireApplied = True

                    MyXL.Add_SimpleText("Fire scenario analyzed with simple approach for " & CStr(FireTimeMin) & " min standardized fire.")
                    MyXL.Add_SimpleEqual("Reduced concrete thickness H", "fire", Math.Round(SEctionC.H, DS.ProjectInfo.RoundDX), DS.ProjectInfo.UnitD)
                    'add new REbarMaterial
                    USI = P3.RebarSteel.GetUpperBound(0)
                    ReDim Preserve P3.RebarSteel(USI + 1)
                    Copy_Material(P3.RebarSteel(OriginalRebarIndex), P3.RebarSteel(USI + 1))
                    MyXL.Add_SimpleEqual("Steel strength reduced in full section x factor m", "y.fire", Math.Round(REDx, 3), " ")
                    ' Scales only the copy, for example Fb 500 with REDx 0.8 gives 400.
                    P3.RebarSteel(USI + 1).Fb *= REDx
                    MyXL.Add_SimpleEqual("New steel strength F", "y.fire", Math.Round(P3.RebarSteel(USI + 1).Fb, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitFy)
                    SEctionC.RebarMatIndex = USI + 1
                End If

                ' Strengths, design values and the envelope must be computed while the appended
                ' material still exists, because the array is trimmed right after.
                SEctionC.SetFcFy(P3.Concrete, P3.RebarSteel)
                SEctionC.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(PDSIndex))
                DetailedC.SetFromConcreteSection(SEctionC, 0, True, True, True, 0, True, 1, P3.Concrete, P3.RebarSteel, P3.GeneralInfo)
                DetailedC.GenerateEnvelope(P3.RebarSteel, P3.Concrete, SEctionC, MOD_Concrete.ConcreteCodes(P3.DesignSections(0).ConcCodeIndex), 1, P3.GeneralInfo, False, False, 0)


                'remove added material
                If IsFireApplied = True Then
                    ' Shrinks the rebar array back to its size before the fire copy was added.
                    ReDim Preserve P3.RebarSteel(USI)
                End If

                ' NSect is the index of the last station, so the loops below visit every station.
                Dim NSect = TunnelResults.x.GetUpperBound(0)
                'added information of shear from 3D analysis

                If TunnelResults.Ni(NSect, MyN) = 0 And TunnelResults.Ni(0, MyN) <> 0 Then
                    TunnelResults.Ni(NSect, MyN) = TunnelResults.Ni(0, MyN)
                    TunnelResults.Mi(NSect, MyN) = TunnelResults.Mj(NSect, MyN)
                End If

                For i = 0 To NSect

                    Dim structSF As Double = 1
                    ' The wall safety factor is passed into the combined check, and a log line is
                    ' written for each station.
                    If DS.Staging(0).S(MyN).UseWallFS Then
                        structSF = DS.Staging(0).S(MyN).FS_STR_Wall
                        MyXL.Add_SimpleEqual("Safety factor LF", "user", Math.Round(structSF, 3), " since using concrete design code)")
                    End If

                    Dim C() As MOD_Concrete.Concrete_Check
                    ReDim C(0)
                    Dim MyForce(0) As MOD_Loads.BeamLoad
                    MyForce(0) = MyL
                    ' Station forces are per unit width; multiplying by Bf*ConvDX gives section
                    ' totals. For example Mi = 100 with Bf = 1 and ConvDX = 1 stays 100. The
                    ' capacities below are divided by the same width to return to per unit width.
                    MyForce(0).Mx = TunnelResults.Mi(i, MyN) * (SEctionC.Bf * P3.GeneralInfo.ConvDX)
                    MyForce(0).P = TunnelResults.Ni(i, MyN) * (SEctionC.Bf * P3.GeneralInfo.ConvDX)
                    ' Shear uses the larger absolute value of the two end shears, for example Qi =
                    ' -40 and Qj = 30 gives 40.
                    MyForce(0).Vx = Math.Max(Math.Abs(TunnelResults.Qi(i, MyN)), Math.Abs(TunnelResults.Qj(i, MyN))) * (SEctionC.Bf * P3.GeneralInfo.ConvDX)
                    MyForce(0).Vy = 0
                    C = GetChecks(MyForce, structSF, DetailedSection:=DetailedC)
                    ' The top-face moment capacity is stored as the left capacity and the
                    ' bottom-face capacity as the right.
                    TunnelResults.McapL(i, MyN) = Math.Abs(C(0).McapXtop) / (SEctionC.Bf * P3.GeneralInfo.ConvDX)
                    TunnelResults.McapR(i, MyN) = Math.Abs(C(0).McapXbot) / (SEctionC.Bf * P3.GeneralInfo.ConvDX)
                    TunnelResults.Pcap(i, MyN) = Math.Abs(C(0).Pcap) / (SEctionC.Bf * P3.GeneralInfo.ConvDX)
                    Dim MyXML As New MOD_XmlResults.MyXML_Result
                    Dim MyCode As New MOD_SoilCodes.General_SoilCode
                    ' The stage's temporary user code decides whether shear is checked as a
                    ' service-state case.
                    DS.Return_TempUserCode(MyN, MyCode)
                    Dim ISSLS As Boolean = MyCode.S(0).IsService
                    Dim UsedGFRP As Boolean = False
                    ' The shear capacity comes back as a section total and is divided by the width
                    ' like the flexural capacities.
                    TunnelResults.VcapBOT(i, MyN) = CalcShearCap(SEctionC, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), MyForce(0), MyXML, True, DS.ProjectInfo, ISSLS, UsedGFRP) / (SEctionC.Bf * P3.GeneralInfo.ConvDX)
                    TunnelResults.VcapTOP(i, MyN) = TunnelResults.VcapBOT(i, MyN)
                    ' A zero capacity yields the ratio 100 instead of a division by zero.
                    ' Otherwise, for example Q = 50 and Vcap = 200 gives 0.25.
                    If TunnelResults.VcapBOT(i, MyN) <> 0 Then
                        TunnelResults.StressCheckV(i, MyN) = Math.Max(Math.Abs(TunnelResults.Qi(i, MyN)), Math.Abs(TunnelResults.Qj(i, MyN))) / TunnelResults.VcapBOT(i, MyN)
                    Else
                        TunnelResults.StressCheckV(i, MyN) = 100
                    End If

                    ' The single combined flexure-axial ratio fills the overall, moment and axial
                    ' ratios alike.
                    TunnelResults.StressCheck(i, MyN) = C(0).StressCheck
                    TunnelResults.StressCheckM(i, MyN) = TunnelResults.StressCheck(i, MyN)
                    TunnelResults.StressCheckP(i, MyN) = TunnelResults.StressCheck(i, MyN)
                Next


            ' Steel section lining: forces are used as given without width scaling, and all
            ' buckling factors and lengths are set to 1.
            Case Is = 3

                Dim MyB_Base As MOD_SteelBeams.SteelBeam = P3.Linings(TunnelResults.sectionId).getSteelSection

                Dim MySoilCode As New MOD_SoilCodes.General_SoilCode
                DS.Return_TempUserCode(MyN, MySoilCode)
                Dim ISSLS As Boolean = MySoilCode.S(0).IsService
                ' Sets the beam check's overstress handling from the stage's soil code.
                DS.SetBeamCheckOverstress(MySoilCode.S(0), MyB)

                MyB.Kx = 1
                MyB.Ky = 1
                MyB.Lb = 1
                MyB.IncludeWeight = False
                Dim Lunb As Double = 1
                MyB.Lx = Lunb
                MyB.Ly = 1

                Dim N_Station = TunnelResults.x.GetUpperBound(0)
                For i = 0 To N_Station


                    MyL.Mx = TunnelResults.Mi(i, MyN)
                    MyL.P = TunnelResults.Ni(i, MyN)

                    MyL.Vx = Math.Max(Math.Abs(TunnelResults.Qi(i, MyN)), Math.Abs(TunnelResults.Qj(i, MyN)))
                    MyL.Vy = 0

                    Dim structSF As Double = 1
                    ' Loads are factored only when the steel code is LRFD and the stage uses the
                    ' wall factor. In this branch the resulting capacities are stored without
                    ' dividing by it.
                    If MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).IsLRFD And DS.Staging(0).S(MyN).UseWallFS Then
                        structSF = DS.Staging(0).S(MyN).FS_STR_Wall
                        MyL.Mx *= structSF
                        MyL.P *= structSF
                        MyL.Vx *= structSF
                        MyXL.Add_SimpleEqual("Multiply loads by load factor LF", "user", Math.Round(structSF, 3), " since design code is LRFD")
                    End If

                    Dim myXML As New MOD_XmlResults.MyXML_Result
                    ' For a rotated section, the moment is resolved into two axes by the rotation
                    ' in degrees. For example Mx = 100 at 30° gives 86.6 and 50.
                    If MyB_Base.Rotation <> 0 Then
                        Dim MB = MyL.Mx
                        MyL.Mx = MB * Math.Cos(MyB_Base.Rotation * Math.PI / 180)
                        MyL.Myy = MB * Math.Sin(MyB_Base.Rotation * Math.PI / 180)
                    End If


                    Dim SBC As New MOD_SteelBeamCalculator.SteelBeamCalculator
                    ' The beam analysis writes its capacities and ratios back into MyB, which is
                    ' read immediately after.
                    SBC.Analyze_SteelBeamComb(MyB_Base, MyL, MyB, Nothing, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo.UnitSystem, 0, False, MyXL, P3.GeneralInfo, Nothing)

                    TunnelResults.McapL(i, MyN) = MyB.MaX
                    TunnelResults.McapR(i, MyN) = MyB.MaX
                    TunnelResults.VcapTOP(i, MyN) = MyB.VcapXX
                    TunnelResults.VcapBOT(i, MyN) = MyB.VcapXX

                    TunnelResults.Pcap(i, MyN) = MyB.Pa
                    TunnelResults.StressCheck(i, MyN) = MyB.StressCheck
                    TunnelResults.StressCheckM(i, MyN) = MyB.StressCheck
                    TunnelResults.StressCheckV(i, MyN) = MyB.StressCheckV
                Next

            ' Steel rib lining: per-rib capacities are divided by the rib spacing to compare with
            ' forces per unit length.
            Case Is = 5
                Dim MyB_Base As MOD_SteelBeams.SteelBeam = P3.Linings(TunnelResults.sectionId).getSteelSection


                Dim MySoilCode As New MOD_SoilCodes.General_SoilCode
                DS.Return_TempUserCode(MyN, MySoilCode)
                Dim ISSLS As Boolean = MySoilCode.S(0).IsService
                DS.SetBeamCheckOverstress(MySoilCode.S(0), MyB)

                Dim Srib As Double
                Dim MyC As steelRibClassLining = CType(CObj(P3.Linings(TunnelResults.sectionId)), steelRibClassLining)
                Srib = MyC.Srib * P3.GeneralInfo.ConvDX

                Dim Lunb As Double = 0

                ' Developed length of the lining polyline, summed over consecutive stations.
                ' Points (0,0) and (3,4) give 5.
                For i = 1 To TunnelResults.x.GetUpperBound(0)
                    Lunb += Math.Sqrt((TunnelResults.x(i) - TunnelResults.x(i - 1)) ^ 2 + (TunnelResults.y(i) - TunnelResults.y(i - 1)) ^ 2)
                Next


                For i = 0 To TunnelResults.x.GetUpperBound(0)

                    MyL.Mx = TunnelResults.Mi(i, MyN)
                    MyL.P = TunnelResults.Ni(i, MyN)

                    MyL.Vx = Math.Max(Math.Abs(TunnelResults.Qi(i, MyN)), Math.Abs(TunnelResults.Qj(i, MyN)))
                    MyL.Vy = 0

                    ' By default Lb and Ly equal Lub and Lx is three times Lb. Type 0 replaces Lx
                    ' with the full developed length, and type 1 takes Ly from Luy while keeping
                    ' Lx = 3*Lub.
                    MyB.Lb = MyC.Lub
                    MyB.Ly = MyC.Lub
                    MyB.Lx = MyB.Lb * 3
                    Select Case MyC.UnbracedLengthType
                        Case 0
                            MyB.Lx = Lunb
                        Case 1
                            MyB.Lb = MyC.Lub
                            MyB.Ly = MyC.Luy
                            MyB.Lx = MyB.Lx
                    End Select

                    ' The total length follows whichever Lx was chosen.
                    MyB.Ltotal = MyB.Lx

                    Dim structSF As Double = 1
                    If MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).IsLRFD And DS.Staging(0).S(MyN).UseWallFS Then
                        structSF = DS.Staging(0).S(MyN).FS_STR_Wall
                        MyL.Mx *= structSF
                        MyL.P *= structSF
                        MyL.Vx *= structSF
                        MyXL.Add_SimpleEqual("Multiply loads by load factor LF", "user", Math.Round(structSF, 3), " since design code is LRFD")
                    End If


                    Dim myXML As New MOD_XmlResults.MyXML_Result
                    If MyB_Base.Rotation <> 0 Then
                        Dim MB = MyL.Mx
                        MyL.Mx = MB * Math.Cos(MyB_Base.Rotation * Math.PI / 180)
                        MyL.Myy = MB * Math.Sin(MyB_Base.Rotation * Math.PI / 180)
                    End If


                    Dim SBC As New MOD_SteelBeamCalculator.SteelBeamCalculator
                    SBC.Analyze_SteelBeamComb(MyB_Base, MyL, MyB, Nothing, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo.UnitSystem, 0, False, MyXL, P3.GeneralInfo, Nothing)

                    ' Moment and axial capacities are divided by spacing and by the load factor;
                    ' shear only by the load factor. For example MaX = 300, Srib = 1.5 and
                    ' structSF = 1.4 give 142.86.
                    TunnelResults.McapL(i, MyN) = MyB.MaX / Srib / structSF
                    TunnelResults.McapR(i, MyN) = TunnelResults.McapL(i, MyN)
                    TunnelResults.Pcap(i, MyN) = MyB.Pa / Srib / structSF
                    TunnelResults.VcapBOT(i, MyN) = MyB.VcapXX / structSF
                    TunnelResults.VcapTOP(i, MyN) = TunnelResults.VcapBOT(i, MyN)

                    ' The ratio compares the unfactored larger end shear with the capacity already
                    ' divided by the load factor; zero capacity gives 100.
                    If TunnelResults.VcapBOT(i, MyN) <> 0 Then
                        TunnelResults.StressCheckV(i, MyN) = Math.Max(Math.Abs(TunnelResults.Qi(i, MyN)), Math.Abs(TunnelResults.Qj(i, MyN))) / TunnelResults.VcapBOT(i, MyN)
                    Else
                        TunnelResults.StressCheckV(i, MyN) = 100
                    End If

                    TunnelResults.StressCheck(i, MyN) = MyB.StressCheck

                Next
            ' Corrugated sheeting lining: the section comes from the lining and the check uses
            ' fixed unit lengths.
            Case Is = 6
                Dim MyC As MOD_CorrugatedSheeting.CorrugatedSheeting = P3.Linings(TunnelResults.sectionId).GetCorrugatedSheet
                Dim Lunb As Double = 0
                For i = 1 To TunnelResults.x.GetUpperBound(0)
                    Lunb += Math.Sqrt((TunnelResults.x(i) - TunnelResults.x(i - 1)) ^ 2 + (TunnelResults.y(i) - TunnelResults.y(i - 1)) ^ 2)
                Next

                ' W and delt are the horizontal and vertical extents of the station points; the
                ' larger one is passed to the sheeting check. For example x from -3 to 3 and y
                ' from 0 to 4 give 6.
                Dim W As Double = Mod_Math.Array_FindMax(TunnelResults.x) - Mod_Math.Array_FindMin(TunnelResults.x)
                Dim delt As Double = Mod_Math.Array_FindMax(TunnelResults.y) - Mod_Math.Array_FindMin(TunnelResults.y)
                Dim DeltMax As Double = Math.Max(W, delt)


                For i = 0 To TunnelResults.x.GetUpperBound(0)
                    MyL.Mx = TunnelResults.Mi(i, MyN)
                    MyL.P = TunnelResults.Ni(i, MyN)

                    MyL.Vx = Math.Max(Math.Abs(TunnelResults.Qi(i, MyN)), Math.Abs(TunnelResults.Qj(i, MyN)))
                    MyL.Vy = 0

                    MyB.Lb = 1
                    MyB.Ly = 1
                    MyB.Lx = MyB.Lb * 3
                    MyB.Ltotal = MyB.Lx

                    Dim structSF As Double = 1
                    If MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).IsLRFD And DS.Staging(0).S(MyN).UseWallFS Then
                        structSF = DS.Staging(0).S(MyN).FS_STR_Wall
                        MyL.Mx *= structSF
                        MyL.P *= structSF
                        MyL.Vx *= structSF
                        MyXL.Add_SimpleEqual("Multiply loads by load factor LF", "user", Math.Round(structSF, 3), " since design code is LRFD")
                    End If


                    Dim myXML As New MOD_XmlResults.MyXML_Result
                    ' The sheeting check fills MyB's capacities and ratio, using the earlier
                    ' seismic flag and the factored loads.
                    MOD_CorrugatedSheetingCalculator.CorrugatedSheetingCalculator.PerformCheck(MyC, MyL.Mx, MyL.P, MyB, MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex), structSF, DS.ProjectInfo, DeltMax, myXML, False, MyB.IsEQK)

                    ' Capacities are divided by the load factor so they compare with unfactored
                    ' station forces.
                    TunnelResults.McapL(i, MyN) = MyB.MaX / structSF
                    TunnelResults.McapR(i, MyN) = TunnelResults.McapL(i, MyN)
                    TunnelResults.Pcap(i, MyN) = MyB.Pa / structSF
                    TunnelResults.VcapBOT(i, MyN) = MyB.VcapXX / structSF
                    TunnelResults.VcapTOP(i, MyN) = TunnelResults.VcapBOT(i, MyN)

                    If TunnelResults.VcapBOT(i, MyN) <> 0 Then
                        TunnelResults.StressCheckV(i, MyN) = Math.Max(Math.Abs(TunnelResults.Qi(i, MyN)), Math.Abs(TunnelResults.Qj(i, MyN))) / TunnelResults.VcapBOT(i, MyN)
                    Else
                        TunnelResults.StressCheckV(i, MyN) = 100
                    End If

                    TunnelResults.StressCheck(i, MyN) = MyB.StressCheck

                Next
            Case Else

        End Select

        ' The overall maximum is reset, and each station's moment and axial ratios raise it
        ' through the stage maxima. The loop runs over the first dimension of StressCheckM, which
        ' is the station index.
        TunnelResults.StressCheckMax = 0
        For i = 0 To TunnelResults.StressCheckM.GetUpperBound(0)
            TunnelResults.StressCheckMaxMST(MyN) = Math.Max(TunnelResults.StressCheckMaxMST(MyN), TunnelResults.StressCheckM(i, MyN))
            TunnelResults.StressCheckMaxPST(MyN) = Math.Max(TunnelResults.StressCheckMaxPST(MyN), TunnelResults.StressCheckP(i, MyN))
            TunnelResults.StressCheckMaxV(MyN) = Math.Max(TunnelResults.StressCheckMaxV(MyN), TunnelResults.StressCheckV(i, MyN))
            TunnelResults.StressCheckMax = Math.Max(TunnelResults.StressCheckMaxMST(MyN), TunnelResults.StressCheckMax)
            TunnelResults.StressCheckMax = Math.Max(TunnelResults.StressCheckMaxPST(MyN), TunnelResults.StressCheckMax)
        Next

    End Sub

    ''' <summary>
    ''' Returns 1 when the lining has no concrete section. Otherwise it returns the cube of reduced
    ''' over full thickness, as for bending stiffness. For example 400 reduced to 360 gives 0.9^3 =
    ''' 0.729.
    ''' </summary>
    Public Function ReturnFireAdjustedStiffnessMultiplier(ByRef MyN As Integer,
                                                          ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                          ByRef TunnelResults As TunnelSegmentResults,
                                                          ByRef MyXL As MOD_XmlResults.MyXML_Result,
                                                          ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                          Optional ByVal FireTimeMin As Double = 0) As Double
        'check applying fire on the concrete structure
        Dim SEctionC As MOD_ConcreteSections.ConcreteSection = P3.Linings(TunnelResults.sectionId).getconcreteSection
        If SEctionC Is Nothing Then
            Return 1
        End If
        Dim myrc = New MOD_RCsolver_Calculations.RCsolver
        Dim REDx As Double = 1
        Dim Hfull = SEctionC.H
        SEctionC = myrc.EC2_Fire_SimplifiedReducedSectionRECT(FireTimeMin, SEctionC, DS.ProjectInfo, True, REDx)
        Dim Kadj = (SEctionC.H / Hfull) ^ 3


        Return Kadj
    End Function


    ''' <summary>
    ''' Late-bound wrapper: builds a one-element check array that the detailed section fills from
    ''' the loads with safety factor Fstr1, and returns it.
    ''' </summary>
    Public Function GetChecks(Myl, Fstr1, ByRef DetailedSection)
        Dim c(0) As MOD_Concrete.Concrete_Check
        DetailedSection.Calculate_CombinedSTRChecks(Myl, c, Fstr1, True)
        Return c
    End Function

    ''' <summary>
    ''' Maps the code to the solver's selector (ACI to 2, EC2 to 0, any other code keeps the Integer
    ''' default 0). It refreshes the reinforcement areas and returns the solver's shear capacity.
    ''' UsedGFRP is only ever set to True here: for GFRP sections without steel beams.
    ''' </summary>
    Public Function CalcShearCap(ByRef MyC As MOD_ConcreteSections.ConcreteSection, ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef MyL As MOD_Loads.BeamLoad, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef OptIncludeAxial As Boolean,
                                ByRef MyI As MODprojectInfo.ProjectInformation, ByRef IsSLS As Boolean, ByRef UsedGFRP As Boolean)
        Dim myrc = New MOD_RCsolver_Calculations.RCsolver
        Dim idconc As Integer = CC.Index
        Dim Code_Selected As Integer
        If CC.IsACI() Then
            Code_Selected = 2
        ElseIf CC.IsEC2() Then
            Code_Selected = 0
        End If
        myrc.Code_Selected = Code_Selected
        myrc.CurrentConcreteCode = idconc
        If MyC.HasSteelBeams = False And MyC.UseGFRP Then
            UsedGFRP = True
        End If
        MyC.SetReinforcementLayerAreas()

        ' The material factor from the GFRP design code depends on whether the check is a
        ' service-state one.
        Return myrc.ConcreteSection_ShearCapacity(MyC, CC, MyXML, MyL, OptIncludeAxial, False, 0, False, MyI, False, MOD_GRPD_Design_Codes.GFRP_DesignCode.Return_PHI_MAT(IsSLS, True), 0, 0)
    End Function

End Module
End Namespace
