' Computes the structural axial capacity of a pile from steel and concrete areas, and the
' governing capacity of a pile made of several nonhelical segments. It also assigns a concrete
' type number to a pile and overwrites per-node soil data on a StressPoint from SPT records and
' CPT logs. Most routines walk the parallel per-node arrays of a StressPoint (Z, X, SL, fr, c,
' OCR, tf_shaft) by index and change them in place, so later analysis sees the adjusted values.
' The SPT and CPT adjusters find the surface elevation at the first active pile position, and
' depth below it drives every lookup. GetNodeIndexes and IsConfinedInRock both work on node index
' ranges, and the mobilized stress check reduces per-element axial ratios to a single governing
' value.
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator

    
        ''' <summary>
        ''' Starts R with the steel term (design stress × area × ConvFY). Concrete is added only
        ''' when LoadType is zero or more, for compression. Example: A_st = 10, f_y.des = 50 and
        ''' ConvFY = 1 give 500. If A_Conc_Int = 100 with f_c.des.int = 2 (200) and A_Conc_Ext = 0,
        ''' the total is 700. For a negative LoadType the result stays 500.
        ''' </summary>
        Public Function AxialCapacityWithPileSTRcodeSteel(ByRef SP As Helical_Pile, ByRef LoadType As Integer, ByRef C As PileResistanceSTR, ByRef MyI As ProjectInformation, ByRef BM As SteelBeam, ByRef OptBeamIsInt As Boolean, ByRef MyXML As MyXML_Result, ByVal A_Conc_Int As Double, ByVal A_Conc_Ext As Double, ByVal Fc As Double, ByRef IsConfinedInRockB As Boolean) As Double
            'returns design axial capacity of steel and/or concrete pile
            Dim SteelKey As Integer = 2
            ' The material key passed to ReturnDesignFy_Material is 1 when OptBeamIsInt is set and
            ' 2 otherwise.
            If OptBeamIsInt = True Then
                SteelKey = 1
            End If
            Dim R As Double = 0
            Dim Fy_Steel As Double

            Dim F_Concrete_Int As Double
            Dim F_Concrete_Ext As Double
            Dim R_TotalConc As Double
            Dim LoadCaseKey As Integer

            MyXML.Add_SimpleText("Calculate axial structural pile capacity per " & C.Decribe)

            Dim Dpile As Double = BM.D
            ' The section depth BM.D and the steel key both go to the code object, so the design
            ' stress can depend on pile size and steel case as well as on BM.Fy.
            Fy_Steel = C.ReturnDesignFy_Material(LoadType, MyI, BM.Fy, SP, Dpile, SteelKey, False)
            Dim A_Steel As Double = BM.A

            R += Fy_Steel * A_Steel * MyI.ConvFY
            MyXML.Add_SimpleEqual("Steel area A", "st", Math.Round(A_Steel, MyI.RoundA), MyI.UnitA)
            MyXML.Add_SimpleEqual("Design steel stress f", "y.des", Math.Round(Fy_Steel, MyI.RoundF), MyI.UnitFy)

            LoadCaseKey = 6

            ' Output text labels non-negative LoadType as total compression and negative LoadType
            ' as tension, where only the steel term counts.
            If LoadType >= 0 Then
                MyXML.Add_TwoParameterMultiply("Steel section capacity R", "STR.STL", "A", "st", "f", "y.des", Math.Round(R, MyI.RoundF), MyI.UnitF)
                Dim ConcreteCaseKey As Integer = 8
                Dim Fc_Design_int As Double
                Dim Fc_Design_ext As Double
                ' The external concrete key becomes 7 when confined by rock and stays 8 otherwise.
                ' These are the same numbers ReturnPileConcreteType gives for rock-confined and
                ' for unconfined, uncased concrete.
                If IsConfinedInRockB = True Then
                    MyXML.Add_SimpleText("External concrete is confined by rock.")
                    ConcreteCaseKey = 7
                End If
                ' Internal concrete always uses key 6, the value ReturnPileConcreteType gives for
                ' an externally cased pile.
                Fc_Design_int = C.ReturnDesignFy_Material(LoadType, MyI, Fc, SP, Dpile, 6, False)
                Fc_Design_ext = C.ReturnDesignFy_Material(LoadType, MyI, Fc, SP, Dpile, ConcreteCaseKey, False)
                F_Concrete_Int = A_Conc_Int * Fc_Design_int * MyI.ConvFY
                MyXML.Add_SimpleEqual("Internal concrete A", "conc.int", Math.Round(A_Conc_Int, MyI.RoundA), MyI.UnitA)
                MyXML.Add_SimpleEqual("Design conc. stress f", "c.des.int", Math.Round(Fc_Design_int, MyI.RoundF), MyI.UnitFy)

                MyXML.Add_TwoParameterMultiply("Concrete area capacity R", "STR.CONC.INT", "A", "conc.int", "f", "c.des.int", Math.Round(F_Concrete_Int, MyI.RoundF), MyI.UnitF)

                ' With a negative external area this block is skipped and F_Concrete_Ext keeps its
                ' default of 0, so the total concrete term equals the internal term. A zero area
                ' still prints, but it adds nothing.
                If A_Conc_Ext >= 0 Then
                    F_Concrete_Ext = A_Conc_Ext * Fc_Design_ext * MyI.ConvFY
                    MyXML.Add_SimpleEqual("External concrete A", "conc.ext", Math.Round(A_Conc_Ext, MyI.RoundA), MyI.UnitA)
                    MyXML.Add_SimpleEqual("Design conc. stress f", "c.des.ext", Math.Round(Fc_Design_ext, MyI.RoundF), MyI.UnitFy)

                    MyXML.Add_TwoParameterMultiply("Concrete area capacity R", "STR.CONC.EXT", "A", "conc.ext", "f", "c.des.ext", Math.Round(F_Concrete_Ext, MyI.RoundF), MyI.UnitF)
                End If

                R_TotalConc = F_Concrete_Ext + F_Concrete_Int
                MyXML.Add_TwoParameterAdd("Total concrete capacity R", "STR.CONC", "R", "STR.CONC.INT", "R", "STR.CONC.EXT", Math.Round(R_TotalConc, MyI.RoundF), MyI.UnitF & " total compression.")

                ' Concrete capacity is added to the steel term already in R, so the returned total
                ' is the sum of all three terms.
                R += R_TotalConc

                MyXML.Add_TwoParameterAdd("Total section capacity R", "STR.TOT", "R", "STR.CONC", "R", "STR.STL", Math.Round(R, MyI.RoundF), MyI.UnitF & " total compression.")
            Else
                'Condition for tension
                MyXML.Add_TwoParameterMultiply("Steel section capacity R", "STR.STL", "A", "st", "f", "y.des", Math.Round(R, MyI.RoundF), MyI.UnitF & " steel only, tension.")
            End If

            Return R
        End Function


        ''' <summary>
        ''' return the ultiamte axial pile capacity for a nonhelical section
        ''' </summary>
        Public Function AxialCapacityWithPileSTRcode_NH_ULT(ByRef SP As Helical_Pile, ByRef LoadType As Integer, ByRef C As ConcreteCode, ByRef S As Steel_Code, ByRef MyI As ProjectInformation, ByRef TD As TimberDesignCode, ByRef P3 As Project3D_Deep) As Double

            ' Gets one ultimate capacity per segment in SP.Li, each from the nonhelical section
            ' that the segment indexes. The safety-factor option is off and the factor is 1.0.
            Dim Li As New List(Of Double)

            For i As Integer = 1 To SP.Li.Count

                Li.Add(AxialCapacityUltStructuralCodes(P3, SP, P3.NonHelicalSections(SP.Li(i - 1).NonHelicalIndex), LoadType, C, S, MyI, TD, False, 1.0, False, 0, 0))

            Next

            ' The pile capacity is the weakest segment, so with segments giving 300, 250 and 400
            ' the result is 250. An empty SP.Li makes Li(0) throw ArgumentOutOfRangeException.
            Dim Rcapacity As Double = Li(0)
            For i As Integer = 2 To Li.Count
                Rcapacity = Math.Min(Rcapacity, Li(i - 1))
            Next

            Return Rcapacity

        End Function
        ''' <summary>
        ''' return the design axial pile capacity for a nonhelical section
        ''' </summary>
        Public Function AxialCapacityWithPileSTRcode_NH_DES(ByRef SP As Helical_Pile, ByRef LoadType As Integer, ByRef C As ConcreteCode, ByRef S As Steel_Code, ByRef MyI As ProjectInformation, ByRef TD As TimberDesignCode, ByRef OptUseFS As Boolean, ByRef FS As Double, ByRef P3 As Project3D_Deep) As Double

            Dim Li As New List(Of Double)

            For i As Integer = 1 To SP.Li.Count

                ' Same minimum-over-segments scheme as the ultimate version. The only difference
                ' is that OptUseFS and FS are passed through instead of fixed off and 1.0.
                Li.Add(AxialCapacityUltStructuralCodes(P3, SP, P3.NonHelicalSections(SP.Li(i - 1).NonHelicalIndex), LoadType, C, S, MyI, TD, OptUseFS, FS, False, 0, 0))

            Next

            Dim Rcapacity As Double = Li(0)
            For i As Integer = 2 To Li.Count
                Rcapacity = Math.Min(Rcapacity, Li(i - 1))
            Next

            Return Rcapacity
        End Function

        ''' <summary>
        ''' Returns 0 when the install method, or the precast subtype for method 2, matches no case.
        ''' </summary>
        Function ReturnPileConcreteType(ByRef IsConfinedByRock As Boolean, ByRef CSEC As ConcreteSection, ByRef SP As Helical_Pile) As Integer
            'returns pile concrete type as defined by CSA 6-14
            ReturnPileConcreteType = 0
            Select Case SP.PileInstallMethod
                ' For method 2 the precast subtype decides the type: 0 gives 4 and 1 gives 5. Any
                ' other subtype leaves 0.
                Case 2
                    Select Case SP.PrecastTypeDriven
                        Case 0 ' solid square
                            ReturnPileConcreteType = 4
                        Case 1 ' hollow square/circular
                            ReturnPileConcreteType = 5
                    End Select
                ' For methods 1, 3 and 4, rock confinement gives 7 and is checked first, so an
                ' external casing only changes 8 to 6 when the pile is not in rock.
                Case 1
                    If IsConfinedByRock = True Then
                        ReturnPileConcreteType = 7
                    Else
                        ReturnPileConcreteType = 8
                        If CSEC.HasExternalCasing = True Then
                            ReturnPileConcreteType = 6
                        End If
                    End If
                Case 4
                    If IsConfinedByRock = True Then
                        ReturnPileConcreteType = 7
                    Else
                        ReturnPileConcreteType = 8
                        If CSEC.HasExternalCasing = True Then
                            ReturnPileConcreteType = 6
                        End If
                    End If
                Case 3
                    'Belled cut-off:
                    'should handle like augered-drilled shaft
                    If IsConfinedByRock = True Then
                        ReturnPileConcreteType = 7
                    Else
                        ReturnPileConcreteType = 8
                        If CSEC.HasExternalCasing = True Then
                            ReturnPileConcreteType = 6
                        End If
                    End If
                ' Methods 5 and 6 give 8 whatever the rock or casing state.
                Case 5, 6
                    ReturnPileConcreteType = 8
            End Select

        End Function

        ''' <summary>
        ''' Finds the lowest and highest node indexes whose distance from node 0 lies strictly
        ''' between L1 and l2. Example: distances 0, 1, 2, 3, 4 with L1 = 1 and l2 = 4 give index1 =
        ''' 2 and index2 = 3. If no node qualifies, index1 stays at the upper bound and index2 at 0,
        ''' so index1 &gt; index2.
        ''' </summary>
        Sub GetNodeIndexes(ByRef index1 As Integer, ByRef index2 As Integer, ByRef STRP As StressPoint, ByVal L1 As Single, ByVal l2 As Single)
            index1 = STRP.Z.GetUpperBound(0)
            index2 = 0
            For i As Integer = 0 To STRP.Z.GetUpperBound(0)
                ' This is the straight-line distance from the first node in the X–Z plane, not a
                ' summed length along the nodes. The two are equal only for a straight pile.
                Dim L As Single = System.Math.Sqrt((STRP.Z(i) - STRP.Z(0)) ^ 2 + (STRP.X(i) - STRP.X(0)) ^ 2)
                If L > L1 And L < l2 Then
                    index1 = System.Math.Min(index1, i)
                    index2 = System.Math.Max(index2, i)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Soil type 5 is the rock test here. When i1 &gt; i2 the loop does not run and the
        ''' function returns True.
        ''' </summary>
        Function IsConfinedInRock(ByRef STRP As StressPoint, ByVal i1 As Integer, ByVal i2 As Integer) As Boolean
            'returns true if every point of the segment between i1 and i2 is in rock.
            Dim Test As Boolean = True
            For i As Integer = i1 To i2
                If STRP.SL(i).SoilType <> 5 Then
                    Test = False
                    Exit For
                End If
            Next

            Return Test
        End Function

        ''' <summary>
        ''' For each element the ratio is the larger of |Paxial/Pcap| and |PaxialBot/Pcap|, stored
        ''' in StressCheckP. Example: Paxial = -120, PaxialBot = 80 and Pcap = 200 give 0.6 and 0.4,
        ''' so 0.6. A Pcap of zero or less gives a ratio of 100.
        ''' </summary>
        Function PerformSTRcheckMOBILIZED(ByRef STRP As StressPoint, ByRef PcapCRIT As Double) As Double
            'calculate stress ratio check
            'returns critical stress check and output critical failure mode.
            Dim StressCheckTOP As Double
            Dim StressCheckBOT As Double
            Dim MaxCheck As Double = 0
            PcapCRIT = 0


            For i As Integer = 0 To STRP.PYpileRES.GetUpperBound(0)
                If STRP.PYpileRES(i).Pcap > 0 Then
                    StressCheckTOP = System.Math.Abs(STRP.PYpileRES(i).Paxial / STRP.PYpileRES(i).Pcap)
                    StressCheckBOT = System.Math.Abs(STRP.PYpileRES(i).PaxialBot / STRP.PYpileRES(i).Pcap)
                    STRP.PYpileRES(i).StressCheckP = System.Math.Max(StressCheckTOP, StressCheckBOT)
                Else
                    STRP.PYpileRES(i).StressCheckP = 100
                End If

                ' This runs before MaxCheck is updated, so PcapCRIT changes only on a strictly
                ' larger ratio. A tie keeps the earlier element's Pcap, and if every ratio is 0,
                ' PcapCRIT stays 0.
                If STRP.PYpileRES(i).StressCheckP > MaxCheck Then PcapCRIT = STRP.PYpileRES(i).Pcap
                MaxCheck = System.Math.Max(MaxCheck, STRP.PYpileRES(i).StressCheckP)
            Next


            Return MaxCheck
        End Function

        Sub AdjustStressPointsFromSPTrecord(ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MySPT As SPT_Record, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef EQ_TYPE As Integer, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults, ByRef P3 As Project3D_Deep)

            ' When friction, E and Su estimation are all off, the routine returns before the RQD
            ' and OCR passes, whatever those settings are.
            If HA.SoilFrictionFromSPT < 1 And Not HA.Soil_EstimateE_FromSPT And Not HA.Soil_EstimateSu_FromSPT Then Exit Sub

            Dim iend = STRP.fr.GetUpperBound(0)
            Dim UseIndex As Integer = MyN1
            Dim i As Integer
            Dim Y1 As Double
            Dim D1 As Double
            Dim SegFriction() As Double

            ' The first active position sets UseIndex, which selects both the surface elevation
            ' and the SVeff profile. If none is active, MyN1 is used.
            For i = 0 To HP.IsActive.GetUpperBound(0)
                If HP.IsActive(i) = True Then
                    UseIndex = i
                    Exit For
                End If
            Next

            Y1 = Y_Surface(UseIndex, HP.X, DS, P3)

            ReDim SegFriction(iend)

            For i = 0 To iend
                ' Y1 minus node elevation gives depth below the surface, positive downward. It is
                ' recomputed per node for each pass.
                D1 = Y1 - STRP.Z(i) ' depth from seabed

                ' SPT friction is set only when EQ_TYPE is positive. It is written to both fr and
                ' SL.FR so the two copies stay equal.
                If EQ_TYPE > 0 Then
                    SegFriction(i) = MySPT.SetFrictionAtElevation(D1, STRP.SL(i), HRES.StressPoints(UseIndex).SVeff(i), tempUserCode, EQ_TYPE, False, DS.ProjectInfo, STRP.MyXML(i), STRP.N60(i), STRP.Nspt(i), STRP.N60_NotDepthCorrected(i))
                    STRP.fr(i) = SegFriction(i)
                    STRP.SL(i).FR = SegFriction(i)
                End If

                If STRP.SL(i).SoilType = 1 Then
                    If HA.Soil_EstimateSu_FromSPT = True Then
                        ' Su is estimated only for soil type 1 points whose friction angle is
                        ' zero. A friction value just set from SPT therefore suppresses the Su
                        ' estimate at that node.
                        If STRP.SL(i).FR = 0 Then
                            STRP.SL(i).c = MySPT.SetUndrainedStrengthAtElevation(D1, STRP.SL(i), HRES.StressPoints(UseIndex).SVeff(i), tempUserCode, STRP.MyXML(i), DS.ProjectInfo)
                            STRP.c(i) = STRP.SL(i).c
                        End If
                    End If
                End If

                ' Elasticity is estimated for every soil type except 5.
                If STRP.SL(i).SoilType <> 5 Then
                    If HA.Soil_EstimateE_FromSPT Then
                        STRP.SL(i).E = MySPT.SetElasticityAtElevation(D1, STRP.SL(i), HRES.StressPoints(UseIndex).SVeff(i), tempUserCode, P3.GeneralInfo)
                    End If
                End If

            Next

            If HA.Soil_EstimateRQD_FromRecord > 0 Then
                Dim RQD1 As Double
                Dim RQD2 As Double = 2.0
                ' The RQD window argument is 2.0, or 0.6 when UnitSystem is above 1.
                If DS.ProjectInfo.UnitSystem > 1 Then RQD2 = 0.6
                For i = 0 To iend

                    If STRP.SL(i).SoilType = 5 Or STRP.SL(i).SoilType = 4 Then
                        RQD1 = 0.0
                        D1 = Y1 - STRP.Z(i)
                        Select Case HA.Soil_EstimateRQD_FromRecord
                            Case 1
                                RQD1 = MySPT.GetLowRQD(D1, RQD2, 2)

                            Case 2
                                RQD1 = MySPT.GetRQDatDepth(D1)

                        End Select

                        ' Only a positive RQD overwrites the stored value, so a zero from mode 1,
                        ' mode 2 or an unhandled mode keeps the existing RQD.
                        If RQD1 > 0 Then STRP.SL(i).RQD = RQD1
                    End If

                Next
            End If

            If HA.Soil_EstimateOCR_FromSPT Then
                For i = 0 To iend
                    D1 = Y1 - STRP.Z(i) ' depth from seabed
                    If STRP.SL(i).SoilType = 0 Or STRP.SL(i).SoilType = 2 Or STRP.SL(i).SoilType = 3 Then
                        ' OCR is set only for soil types 0, 2 and 3. It receives effective
                        ' stresses from both UseIndex and MyN1, which differ only when an active
                        ' position other than MyN1 was found.
                        STRP.OCR(i) = MySPT.SetOCRatElevation(D1, STRP.SL(i), HRES.StressPoints(UseIndex).SVeff(i), STRP.N60(i), HRES.StressPoints(MyN1).SVeff(i), P3.GeneralInfo)
                    End If


                Next
            End If
        End Sub

        Sub AdjustStressPointsLateralAnalysisParameters(ByRef MyN1 As Integer, ByRef DS As DesignSection, ByRef MySPT As SPT_Record, ByRef STRP As StressPoint, ByRef HA As Helical_Analysis_Settings)

            ' When enabled, every SL entry is passed to the record so it can set lateral
            ' parameters for the project's unit system.
            If HA.LateralAssume.EstimatePropertiesFromSPTOrCPT = True Then
                Dim iend = STRP.SL.GetUpperBound(0)
                For i As Integer = 0 To iend
                    MySPT.SetLateralAnalysisParametersAtElevation(STRP.SL(i), DS.ProjectInfo.UnitSystem)
                Next i
            End If

        End Sub

        Sub AdjustStressPointsFromCPTlog(ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef EQ_TYPE As Integer, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef P3 As Project3D_Deep)

            Dim iend = STRP.fr.GetUpperBound(0)
            Dim UseIndex As Integer = MyN1
            Dim i As Integer
            Dim Y1 As Double
            Dim D1 As Double
            Dim MyIndex As Integer


            For i = 0 To HP.IsActive.GetUpperBound(0)
                If HP.IsActive(i) = True Then
                    UseIndex = i
                    Exit For
                End If
            Next

            Y1 = Y_Surface(UseIndex, HP.X, DS, P3)


            For i = 0 To iend
                D1 = Y1 - STRP.Z(i) ' depth from seabed
                ' A negative index means no CPT sample at that depth, and the node is left
                ' untouched. Samples with SBTn below 1 are also skipped.
                MyIndex = MyCPT.FindIndexAtDepth(D1)
                If MyIndex >= 0 Then
                    If Not MyCPT.Samples(MyIndex).SBTn < 1 Then

                        ' SL.c is refreshed from STRP.c and copied into Su before
                        ' AdjustSoilAtDepth runs, so the CPT adjustment starts from the stress
                        ' point's current cohesion.
                        STRP.SL(i).c = 0.0
                        STRP.SL(i).c = STRP.c(i)

                        STRP.SL(i).Su = STRP.SL(i).c

                        MyCPT.AdjustSoilAtDepth(STRP.SL(i), D1, P3.GeneralInfo, False, HA.Soil_EstimateE_FromSPT, HA.Soil_EstimateOCR_FromSPT)

                        STRP.fr(i) = STRP.SL(i).FR

                        If STRP.SL(i).SoilType = 1 Then STRP.c(i) = STRP.SL(i).Su

                        ' Design friction is atan(tan(φ)/F_Fr). Example: φ = 30° with F_Fr = 1.25
                        ' gives tan = 0.577/1.25 = 0.462, so about 24.8°. A factor of 1 or of zero
                        ' or less leaves φ unchanged.
                        If tempUserCode.S(0).F_Fr <> 1.0 And tempUserCode.S(0).F_Fr > 0 Then
                            STRP.fr(i) = System.Math.Atan(System.Math.Tan(STRP.fr(i) * System.Math.PI / 180) / tempUserCode.S(0).F_Fr) * (180 / System.Math.PI)
                            STRP.SL(i).FR = STRP.fr(i)
                        End If
                        ' For soil type 1 an undrained stage-0 setting at UseIndex zeroes friction
                        ' and uses Su as cohesion. The Su factor then divides cohesion, while
                        ' other soils are divided by the cohesion factor instead.
                        If STRP.SL(i).SoilType = 1 Then
                            If DS.Staging(0).S(UseIndex).UndrainedAnalysis > 0 Then
                                STRP.fr(i) = 0
                                STRP.c(i) = STRP.SL(i).Su
                            End If
                            If Not tempUserCode.S(0).F_Su = 1 Then
                                STRP.c(i) *= (1 / tempUserCode.S(0).F_Su)
                            End If
                        Else
                            If tempUserCode.S(0).F_C <> 1 Then
                                STRP.c(i) *= (1 / tempUserCode.S(0).F_C)
                            End If
                        End If
                    End If

                End If
            Next

        End Sub

        Sub AdjustStressPointDesignShearFromCPTlog(ByRef MyMethodSide As Integer, ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef PercentP As Double, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings, ByRef HRES As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            ' Any MyMethodSide outside 1 to 5 leaves tf_shaft unchanged.
            Select Case MyMethodSide
                Case 1
                    AdjustStressDesignShearCPT_LPCmethod(MyN1, DS, MyCPT, tempUserCode, STRP, NonHelicalSections)
                Case 2
                    AdjustStressDesignShearCPT_FHWA_GEC8method(MyN1, DS, MyCPT, tempUserCode, STRP, PercentP, NonHelicalSections)
                Case 3
                    AdjustStressDesignShearCPT_EC7(MyN1, DS, MyCPT, tempUserCode, STRP, PercentP, HP)
                Case 4
                    AdjustStressDesignShearCPT_LCPC_method(MyN1, DS, MyCPT, tempUserCode, STRP, HP, NonHelicalSections)
                Case 5
                    AdjustStressDesignShearCPT_ElsamiFellenius_method(MyN1, DS, MyCPT, tempUserCode, STRP, HA, NonHelicalSections)
            End Select
        End Sub


        Sub AdjustStressDesignShearCPT_LPCmethod(ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef NonHelicalSections As List(Of Object))

            Dim iend = STRP.SL.GetUpperBound(0)
            Dim LPCmethod As CPT_LPC_method
            LPCmethod = New CPT_LPC_method

            For i As Integer = 0 To iend
                ' Nodes with negative qC keep their previous tf_shaft. For the others, the section
                ' type of the node's nonhelical section is passed to the LPC lookup.
                If STRP.SL(i).qC >= 0 Then
                    Dim CSEC As ConcreteSection = NonHelicalSections(STRP.NHsectionID(i)).getConcreteSection
                    STRP.tf_shaft(i) = LPCmethod.Return_fs(CSEC.Type, STRP.SL(i).qC, STRP.SL(i), DS.ProjectInfo)
                End If
            Next

        End Sub

        Sub AdjustStressDesignShearCPT_FHWA_GEC8method(ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef PercentP As Double, ByRef NonHelicalSections As List(Of Object))

            Dim iend = STRP.SL.GetUpperBound(0)
            Dim FHWAmethod As CPT_FHWA_GE8
            FHWAmethod = New CPT_FHWA_GE8

            For i As Integer = 0 To iend
                ' The FHWA lookup uses qC, soil type and PercentP only.
                If STRP.SL(i).qC >= 0 Then
                    Dim CSEC As ConcreteSection = NonHelicalSections(STRP.NHsectionID(i)).getConcreteSection
                    STRP.tf_shaft(i) = FHWAmethod.Return_fsBase_FHWA(STRP.SL(i).qC, STRP.SL(i).SoilType, DS.ProjectInfo, PercentP)
                End If
            Next
        End Sub

        Sub AdjustStressDesignShearCPT_EC7(ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef PercentP As Double, ByRef HP As Helical_Pile)

            Dim iend = STRP.SL.GetUpperBound(0)
            Dim EC7method As CPT_EC7_Method
            EC7method = New CPT_EC7_Method

            For i As Integer = 0 To iend
                ' The EC7 side resistance depends on soil type, install method and qC, with no
                ' section lookup.
                If STRP.SL(i).qC >= 0 Then
                    STRP.tf_shaft(i) = EC7method.Return_Sidefs(STRP.SL(i).SoilType, HP.PileInstallMethod, STRP.SL(i).qC, DS.ProjectInfo)
                End If
            Next

        End Sub

        Sub AdjustStressDesignShearCPT_LCPC_method(ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef HP As Helical_Pile, ByRef NonHelicalSections As List(Of Object))

            Dim iend = STRP.SL.GetUpperBound(0)
            Dim LCPCmethod As CPT_LCPC_Method_1982
            LCPCmethod = New CPT_LCPC_Method_1982

            Dim FrictionCase As Integer

            For i As Integer = 0 To iend
                If STRP.SL(i).qC >= 0 Then
                    Dim Csec As ConcreteSection = NonHelicalSections(STRP.NHsectionID(i)).getConcreteSection
                    ' FrictionCase is 0 by default and becomes 2 when the section has an external
                    ' casing. It also becomes 2 when a type 9 steel section has no concrete.
                    FrictionCase = 0
                    If Csec.HasExternalCasing() Then FrictionCase = 2 ' use steel tip resistance
                    If Csec.Type = 9 Then
                        'steel section include steel tube only
                        If Csec.SteelSecHasConc = False Then FrictionCase = 2
                    End If
                    ' The node's shaft diameter D_Shaft goes to the LCPC lookup along with the
                    ' install method and friction case.
                    STRP.tf_shaft(i) = LCPCmethod.Return_fs(HP.PileInstallMethod, FrictionCase, STRP.D_Shaft(i), STRP.SL(i).qC, STRP.SL(i).SoilType, DS.ProjectInfo)
                End If
            Next
        End Sub


        Sub AdjustStressDesignShearCPT_ElsamiFellenius_method(ByVal MyN1 As Integer, ByRef DS As DesignSection, ByRef MyCPT As CPTlog, ByRef tempUserCode As General_SoilCode, ByRef STRP As StressPoint, ByRef HA As Helical_Analysis_Settings, ByRef NonHelicalSections As List(Of Object))

            Dim iend = STRP.SL.GetUpperBound(0)
            Dim EFmethod As CPT_Elsami_Fellenious_Method
            EFmethod = New CPT_Elsami_Fellenious_Method

            ' The diameter comes from the section of node 0 for every node and is scaled by ConvDX
            ' before use.
            Dim D As Double = NonHelicalSections(STRP.NHsectionID(0)).getD()
            Dim Length As Double
            Dim Y As Integer
            ' Y becomes the node just before the first positive SVeff, searching from index 1. If
            ' none is positive from index 1 on, Y stays 0.
            For i As Integer = 1 To STRP.SVeff.GetUpperBound(0)
                If STRP.SVeff(i) > 0 Then
                    Y = i - 1
                    Exit For
                End If
            Next
            D *= DS.ProjectInfo.ConvDX
            For i As Integer = 0 To iend
                If STRP.SL(i).qC >= 0 Then
                    ' Length is the elevation drop from node Y to node i. Example: SVeff 0, 0, 5
                    ' gives Y = 1, and with Z(1) = 10 and Z(i) = 4, Length = 6. Nodes above Y get
                    ' a negative length.
                    Length = STRP.Z(Y) - STRP.Z(i)

                    ' The sleeve value qS, cone value qC and HA.CPT_fs_PercentToUpper feed the
                    ' Elsami–Fellenius shaft resistance together with Length and D.
                    STRP.tf_shaft(i) = EFmethod.Returnfs(STRP.SL(i).qS, STRP.SL(i).qC, DS.ProjectInfo, HA.CPT_fs_PercentToUpper, Length, D)

                End If
            Next

        End Sub

    End Class

End Module
End Namespace
