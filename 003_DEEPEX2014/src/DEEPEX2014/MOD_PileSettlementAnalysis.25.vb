Imports System.Math
Imports System.Speech

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis


    Partial Public Class PileAnalysisCalculator

        ''' <summary>
        ''' Returns the summed structural capacity of one concrete or timber section. Type 10 takes
        ''' the timber path; every other type adds concrete, steel sections and rebar. The XML
        ''' report receives each step.
        ''' </summary>
        Public Function AxialCapacityWithPileSTRcodeConcTimb(ByRef HA As Helical_Analysis_Settings, ByRef Timber() As StructuralMaterial, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial, ByRef SP As Helical_Pile, ByRef LoadType As Integer, ByRef C As PileResistanceSTR, ByRef MyI As ProjectInformation, ByRef CSEC As ConcreteSection, ByRef MyXML As MyXML_Result, ByRef IsConfinedByRock As Boolean, Optional Atapered As Single = 0) As Double
            Dim Pcap As Double
            Dim Pst As Double
            Dim PcapSTR As Double
            Dim PcapGeo As Double
            Dim PcapConcInc As Double
            Dim Ypile As Double
            Dim Ysteel As Double
            Dim fy As Double
            Dim Asteel As Double
            Dim AconcNET As Double
            Dim fpile As Double
            Dim fconc As Double
            Dim PcapMax As Double
            Dim Ar As Double
            Dim fr As Double
            Dim Abm As Double
            Dim fri As Double
            Dim Preb As Double

            MyXML.Add_SimpleText("Calculate axial structural pile capacity per " & C.Decribe)
            Pcap = 0

            If CSEC.Type = 10 Then
                'timber pile
                Ypile = System.Math.PI * CSEC.H ^ 2 / 4
                ' A positive tapered area replaces the circular area. For example, H = 0.3 gives
                ' PI*0.09/4 = 0.0707, unless Atapered is supplied.
                If Atapered > 0 Then Ypile = Atapered

                fpile = Timber(CSEC.TimberMatIndex).Fc
                ' Tension (LoadType < 0) switches the timber strength from Fc to Ft(0).
                If LoadType < 0 Then fpile = Timber(CSEC.TimberMatIndex).Ft(0) 'AS5604-2005 

                fy = C.ReturnDesignFy_Material(LoadType, MyI, fpile, SP, CSEC.H, 9, False)

                ' A zero from the code lookup means no design stress is prescribed. The fallback
                ' is 0.33 Fc, so Fc = 20 gives 6.6.
                If fy = 0 Then
                    fy = 0.33 * Timber(CSEC.TimberMatIndex).Fc
                    MyXML.Add_SimpleEqual("Code does not prescribe a design stress for timber: use 0.33 fc, f", "c.timb", Round(fy, MyI.RoundF).ToString, MyI.UnitF)
                Else
                    MyXML.Add_SimpleEqual("f", "c.timb.des", Round(fy, MyI.RoundF + 1).ToString, MyI.UnitFy & " allowable axial timber strength with only Ckf factor")
                End If
                'C modifiers: AASHTO 9TH 8.4.4.3.1: these ar ONLY for wet conditions since Kf and phil values iclude the wet conditions
                If HA.TimberPilesUseCMI Then
                    Dim clsTimb As New TimberPileSTRdesign
                    Dim Cf As Double = clsTimb.AASHTO_Cf()
                    Dim Cm As Double = clsTimb.AASHTO_Cm_WetServiceFactorFco(CSEC.H, fy, Cf, MyI)
                    MyXML.Add_SimpleEqual("C", "m", Round(Cm, 3).ToString, " per table AASHTO 9th 8.4.4.3.1")
                    ' The wet-service factor scales the design stress only when TimberPilesUseCMI
                    ' is set. Otherwise the stress is used unchanged.
                    fy *= Cm
                    MyXML.Add_TwoParameterMultiply("f", "c.timb.des", "C", "m", "f", "c.timb.des", Round(fy, MyI.RoundF + 1).ToString, MyI.UnitFy)
                Else
                    MyXML.Add_SimpleEqual("C", "m", "1", " for timber piles")
                End If
                MyXML.Add_SimpleEqual("Timber pile section area A", "timb", Round(Ypile, MyI.RoundA).ToString, MyI.UnitA)

                ' Pcap starts at 0, so for timber the result is just stress times area times the
                ' unit conversion.
                Pcap += fy * Ypile * MyI.ConvFY
                'amended NOV20
                MyXML.Add_TwoParameterMultiply("Timber design capacity R", "STR.TIMB", "A", "timb", "f", "c.timb", Round(Pcap, MyI.RoundF).ToString, MyI.UnitF)
            Else
                'concrete pile or composite with a concrete core or composite connected sections 
                'to compute the design capacity, we will use the concrete strength from tge concrete section object
                '  if a CFT the steel section can carry the load up to the yield point 
                'if we plab to connect the steel section to the pile SOH any load is possible until yield

                Asteel = CSEC.ReturnTotalLongBarArea()
                AconcNET = CSEC.ReturnNetConcreteArea(Asteel, Concrete, RebarSteel, MyI)
                ' Concrete counts only in compression (LoadType >= 0) and when some net area is
                ' left. Under tension the section relies on steel and rebar alone.
                If LoadType >= 0 And AconcNET > 0 Then
                    Dim MXF As Double = CSEC.H
                    ' When a casing is present, the larger of the section and casing diameters is
                    ' what the code stress lookup sees.
                    If CSEC.HasExternalCasing Then MXF = Max(MXF, CSEC.ExternalCasingAndSectionDiameter)

                    fconc = C.ReturnDesignFy_Material(LoadType, MyI, CSEC.Fc, SP, MXF, ReturnPileConcreteType(IsConfinedByRock, CSEC, SP), CSEC.HasExternalCasing)
                    MyXML.Add_SimpleEqual("Net concrete area A", "conc", Round(AconcNET, MyI.RoundA).ToString, MyI.UnitA)
                    MyXML.Add_SimpleEqual("Design concrete stress f", "c.des", Round(fconc, MyI.RoundF).ToString, MyI.UnitFy)
                    Pcap += fconc * AconcNET * MyI.ConvFY
                    MyXML.Add_TwoParameterMultiply("Concrete design capacity R", "STR.CONC", "A", "conc", "f", "c.des", Round(Pcap, MyI.RoundF).ToString, MyI.UnitF)
                End If

                'now consider the steel reinforcement or steel beams or casing
                PcapMax = Pcap
                Dim IsCompositeBeam As Boolean
                Dim Ncs As Integer
                Dim n As Integer
                If CSEC.HasSteelBeams Then
                    If CSEC.SteelBMS.Count > 0 Then
                        IsCompositeBeam = CSEC.HasExternalCasing
                        Ncs = CSEC.SteelBMS.Count - 1
                        For n = 0 To Ncs
                            If CSEC.SteelBMS(n).IsInternal = False Then
                                'the yield stress material coefficient is applied to the design stress for tubes
                                MyXML.Add_SimpleText("Structural strength for external steel section: " & CSEC.SteelBMS(n).BM.Des)
                                Ysteel = CSEC.SteelBMS(n).BM.D
                                fr = C.ReturnDesignFy_Material(LoadType, MyI, CSEC.SteelBMS(n).BM.fy, SP, Ysteel, PileResistanceSTR.Steel_Csection_ExtNONconnected, False)
                                Abm = CSEC.SteelBMS(n).BM.A
                                ' Only external section areas build up Ar. Ar > 0 is the trigger
                                ' for the cased-concrete alternative further down.
                                Ar += Abm
                                MyXML.Add_SimpleEqual("Steel area A", "st." & n, Round(Abm, MyI.RoundA).ToString, MyI.UnitA)
                                MyXML.Add_SimpleEqual("Design steel stress f", "y.des." & n, Round(fr, MyI.RoundF).ToString, MyI.UnitFy)
                                Pst = fr * Abm * MyI.ConvFY
                                MyXML.Add_TwoParameterMultiply("Steel section capacity R", "STR.STL." & n, "A", "st." & n, "f", "y.des." & n, Round(Pst, MyI.RoundF).ToString, MyI.UnitF)
                                ' External steel goes into Pcap but never into PcapSTR, which
                                ' keeps it out of the casing-ignored total.
                                Pcap += fr * Abm * MyI.ConvFY
                            Else
                                'no strengthg coefficent foir internal steel sections
                                MyXML.Add_SimpleText("Structural strength for internal steel section: " & CSEC.SteelBMS(n).BM.Des)
                                Ysteel = CSEC.SteelBMS(n).BM.D
                                fri = C.ReturnDesignFy_Material(LoadType, MyI, CSEC.SteelBMS(n).BM.fy, SP, Ysteel, PileResistanceSTR.Steel_Csection_Interior, IsCompositeBeam)
                                Abm = CSEC.SteelBMS(n).BM.A
                                MyXML.Add_SimpleEqual("Steel area A", "st." & n, Round(Abm, MyI.RoundA).ToString, MyI.UnitA)
                                MyXML.Add_SimpleEqual("Design steel stress f", "y.des." & n, Round(fri, MyI.RoundF).ToString, MyI.UnitFy)
                                Pst = fri * Abm * MyI.ConvFY
                                MyXML.Add_TwoParameterMultiply("Steel section capacity R", "STR.STL." & n, "A", "st." & n, "f", "y.des." & n, Round(Pst, MyI.RoundF).ToString, MyI.UnitF)
                                Pcap += Pst
                                ' PcapSTR collects internal steel only, for reuse in the
                                ' casing-ignored total.
                                PcapSTR += Pst
                            End If
                            PcapMax += Pst

                        Next n
                    End If
                End If

                'now reinforcement
                If Asteel > 0 Then
                    Ysteel = CSEC.H
                    fy = C.ReturnDesignFy_Material(LoadType, MyI, CSEC.Fy, SP, Ysteel, PileResistanceSTR.reinforcement, False)

                    MyXML.Add_SimpleEqual("Reinforcement area A", "rb", Round(Asteel, MyI.RoundA).ToString, MyI.UnitA)
                    MyXML.Add_SimpleEqual("Design rebar stress f", "ry.des", Round(fy, MyI.RoundF).ToString, MyI.UnitFy)
                    Pst = fy * Asteel * MyI.ConvFY
                    MyXML.Add_TwoParameterMultiply("Reinforcement capacity R", "STR.REB", "A", "rb", "f", "ry.des", Round(Pst, MyI.RoundF).ToString, MyI.UnitF)
                    ' The rebar capacity is kept apart so the casing-ignored total can add it
                    ' back.
                    Preb = Pst
                    Pcap += fy * Asteel * MyI.ConvFY
                End If
                ' At this point Pcap holds concrete plus all steel sections (internal and
                ' external) plus rebar.
                MyXML.Add_ThreeParameterAdd("Total axial structural capacity R", "STR.CAP", "R", "STR.CONCRETE", "", "+", "R", "STR.STEEL", "", "+", "R", "STR.REBAR", "", Round(Pcap, MyI.RoundF).ToString, MyI.UnitF & ", design capacity per code")


                ' The cased alternative runs only when there is external steel, net concrete and
                ' LoadType strictly above 0, so ultimate (0) and tension (-1) keep the plain sum.
                ' It rebuilds capacity without the external steel, using a concrete stress worked
                ' out with the casing flag set.
                If Ar > 0 And AconcNET > 0 And LoadType > 0 Then
                    'there is both an external steel section and concrete: the concrete stress is recomputed as for a cased section
                    Dim MXF As Double = CSEC.H
                    If CSEC.HasExternalCasing Then MXF = Max(MXF, CSEC.ExternalCasingAndSectionDiameter)
                    ' The casing flag is forced True here, whatever the section's own
                    ' HasExternalCasing says.
                    fconc = C.ReturnDesignFy_Material(LoadType, MyI, CSEC.Fc, SP, MXF, 9, True)
                    MyXML.Add_SimpleEqual("Design concrete stress f", "c.des", Round(fconc, MyI.RoundF).ToString, MyI.UnitFy & " increased if casing is ignored")
                    ' PcapConcInc starts at 0 on every call, so this equals fconc * AconcNET *
                    ' ConvFY.
                    PcapConcInc += fconc * AconcNET * MyI.ConvFY
                    MyXML.Add_TwoParameterMultiply("Concrete design capacity R", "STR.CONC.INC", "A", "conc", "f", "c.des", Round(PcapConcInc, MyI.RoundF).ToString, MyI.UnitF)
                    'and add the internal steel sections and the reinforcement
                    PcapGeo = PcapConcInc + Preb + PcapSTR
                    MyXML.Add_ThreeParameterAdd("Ingoring casing R", "STR.CAP.INC", "R", "STR.CONCRETE.INC", "", "+", "R", "STR.STEEL>INT", "", "+", "R", "STR.REBAR", "", Round(PcapGeo, MyI.RoundF).ToString, MyI.UnitF & ", design capacity per code")

                    ' The larger of the two totals governs. For example, 1000 with external steel
                    ' against 1100 from the cased concrete gives 1100.
                    Pcap = Max(Pcap, PcapGeo)
                    MyXML.Add_TwoParameterMaxComma("Structural capacity set as R", "STR.CAPf", "R", "STR.CAP", "R", "STR.CAP.INC", Round(Pcap, MyI.RoundF).ToString, MyI.UnitF)
                End If
            End If

            'Return it

            Return Pcap
        End Function

        ''' <summary>
        ''' Calculates the pile structural axial capacity capacity using code methods.
        '''</summary>
        ''' <param name="SP">The helical pile instance</param>
        ''' <param name="MyN">The zero-based node index of the stress points</param>
        ''' <param name="LoadType">1 for mobilization, 0 for ultimate capacity, 2 for bearing check, -1 for tension</param>
        ''' <param name="MyI">The project information object</param>
        ''' <param name="MyXML">THe XML object storing the results</param>
        ''' <param name="OptCalcOnStressPoints">If TRUE, the structural load will be imposed on the stress points</param>
        ''' <param name="RES">The analysis results object</param>
        ''' <param name="HA">The helical pile analysis settings</param>
        ''' <returns>The ultimate structural pile capacity per code</returns>
        Public Function AxialCapacityWithPileSTRcode_NH(ByRef SP As Helical_Pile, ByRef MyN As Integer, ByRef LoadType As Integer, ByRef C As PileResistanceSTR, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef OptCalcOnStressPoints As Boolean,
                                                ByRef RES As HelicalPileResults, ByRef Timber() As StructuralMaterial, ByRef Concrete() As StructuralMaterial, ByRef RebarSteel() As StructuralMaterial,
                                                ByRef NonHelicalSections As List(Of Object), ByRef HA As Helical_Analysis_Settings) As Double

            ' Holds one capacity per pile section, in the order of SP.Li. The lowest entry
            ' governs.
            Dim Pcap As New List(Of Double)
            Dim cap As Double
            Dim n As Integer
            Dim Nli As Integer = SP.Li.Count
            Dim ln As Integer
            Dim L1 As Double
            Dim L2 As Double
            Dim IsConfined As Boolean
            Dim CSEC As ConcreteSection
            Dim Ao As Double
            Dim An As Double
            Dim L1x As Integer
            Dim L2x As Integer
            Dim L1c As Integer
            Dim L2c As Integer
            Dim Ci As Boolean

            ' Sections are counted from 1 for the report, so SP.Li is indexed with ln - 1.
            For ln = 1 To Nli
                MyXML.Add_SimpleText("Allowable structural capacity for section " & ln)
                MyXML.Add_SimpleText("Starting from Li=" & Round(SP.Li(ln - 1).Li, 3) & MyI.UnitL & " to Lf= " & Round(SP.Li(ln - 1).Lf, 3) & MyI.UnitL)
                ' Both ends move 0.001 inward so the node search stays strictly inside the
                ' section. A section shorter than 0.002 ends up with L1 > L2.
                L1 = SP.Li(ln - 1).Li + 0.001
                L2 = SP.Li(ln - 1).Lf - 0.001
                ' SectionType 3 is handled as a steel section. When it holds concrete, the
                ' concrete areas and strength go to the steel routine.
                If NonHelicalSections(SP.Li(ln - 1).NonHelicalIndex).SectionType = 3 Then
                    'nonhel section. Grab the concrete
                    CSEC = NonHelicalSections(SP.Li(ln - 1).NonHelicalIndex).getConcreteSection

                    'ammended NOV 5 2020
                    If CSEC.SteelSecHasConc Then
                        Ci = False
                        ' The node range inside the section decides whether the concrete counts as
                        ' confined by rock.
                        GetNodeIndexes(L1x, L2x, RES.StressPoints(MyN), L1, L2)
                        An = CSEC.SteelSection_ExternalConcreteArea()
                        Ao = CSEC.SteelSection_InternalConcreteArea()

                        Ci = IsConfinedInRock(RES.StressPoints(MyN), L1x, L2x)
                        Pcap.Add(AxialCapacityWithPileSTRcodeSteel(SP, LoadType, C, MyI, NonHelicalSections(SP.Li(ln - 1).NonHelicalIndex).getSteelSection, NonHelicalSections(SP.Li(ln - 1).NonHelicalIndex).isInternal, MyXML, Ao, An, CSEC.Fc, Ci))

                    Else
                        'this CFT isd connected at interval L1-L2
                        Pcap.Add(AxialCapacityWithPileSTRcodeSteel(SP, LoadType, C, MyI, NonHelicalSections(SP.Li(ln - 1).NonHelicalIndex).getSteelSection, NonHelicalSections(SP.Li(ln - 1).NonHelicalIndex).isInternal, MyXML))
                    End If
                Else
                    'concrete section
                    IsConfined = False
                    ' Rock confinement is decided from the stress-point nodes that fall inside
                    ' this section's interval.
                    GetNodeIndexes(L1c, L2c, RES.StressPoints(MyN), L1, L2)
                    IsConfined = IsConfinedInRock(RES.StressPoints(MyN), L1c, L2c)

                    Pcap.Add(AxialCapacityWithPileSTRcodeConcTimb(HA, Timber, Concrete, RebarSteel, SP, LoadType, C, MyI, NonHelicalSections(SP.Li(ln - 1).NonHelicalIndex).getConcreteSection, MyXML, IsConfined))
                End If
            Next ln
            ' This runs only after every section has a capacity, because it receives the whole
            ' list.
            If OptCalcOnStressPoints = True Then CalculatePcapOnStressPoints(RES.StressPoints(MyN), Pcap, LoadType, C, MyI, MyXML, SP, Concrete, RebarSteel, Timber, NonHelicalSections, HA)

            'Return it
            cap = Pcap(0)
            For n = 2 To Pcap.Count
                cap = Min(cap, Pcap(n - 1))
            Next n
            Return cap
        End Function

        ''' <summary>
        ''' Calculates the steel pile structural axial capacity capacity using code methods 
        ''' </summary>
        ''' <param name="SP">The helical pile instance</param>
        ''' <param name="LoadType">1 for mobilization, 0 for ultimate capacity, 2 for bearing check, -1 for tension</param>
        ''' <param name="MyI">THe project information objct</param>
        ''' <param name="BM">THe pile steel section object</param>
        ''' <param name="OptBeamIsInt">If TRUE, the pile beam is an internal section of the pile</param>
        ''' <param name="MyXML">The XML results object</param>
        ''' <returns>The ultimate structural steel pile capacity per code</returns>
        Public Function AxialCapacityWithPileSTRcodeSteel(ByRef SP As Helical_Pile, ByRef LoadType As Integer, ByRef C As PileResistanceSTR, ByRef MyI As ProjectInformation,
                                                          ByRef BM As SteelBeam, ByRef OptBeamIsInt As Boolean, ByRef MyXML As MyXML_Result) As Double
            Dim Pcap As Double
            Dim Ysteel As Double
            Dim fy As Double
            Dim Asteel As Double
            ' External steel defaults to the non-connected code. Internal sections switch to the
            ' interior code.
            Dim code As Integer = PileResistanceSTR.Steel_Csection_ExtNONconnected
            If OptBeamIsInt Then
                code = PileResistanceSTR.Steel_Csection_Interior
            End If


            MyXML.Add_SimpleText("Calculate axial structural pile capacity per " & C.Decribe)
            Pcap = 0

            Ysteel = BM.D
            ' The casing flag is always False for a bare steel section.
            fy = C.ReturnDesignFy_Material(LoadType, MyI, BM.Fy, SP, Ysteel, code, False)

            Asteel = BM.A
            Pcap += fy * Asteel * MyI.ConvFY

            MyXML.Add_SimpleEqual("Steel area A", "st", Round(Asteel, MyI.RoundA).ToString, MyI.UnitA)
            MyXML.Add_SimpleEqual("Design steel stress f", "y.des", Round(fy, MyI.RoundF).ToString, MyI.UnitFy)
            MyXML.Add_TwoParameterMultiply("Steel section capacity R", "STR.STL", "A", "st", "f", "y.des", Round(Pcap, MyI.RoundF).ToString, MyI.UnitF)


            'Return it
            Return Pcap

        End Function

    End Class

End Module
End Namespace
