' Computes shear capacities of reinforced concrete sections under several design codes, and copies
' material strengths onto sections before they are analysed. Shear requests enter through
' ConcreteSection_ShearCapacity, which picks a GFRP path, a code-specific path or a composite
' path. Sections holding steel beams take the composite path in CompositeShearCapacityEC4BASE,
' which combines a concrete capacity with the summed steel-beam shear from SteelBeam_ShearCaps.
' The moments Mpl and Mpls that weight that combination come from two envelope passes over a
' ConcreteDetailedSection, either on demand in CompositeShearCapacityEC4 or directly in
' GetMplsMpl. Intermediate values are written to the MyXML_Result report as they are found.
Option Explicit On
Imports DEEPEX2014.MOD_Beams_and_Slabs
Imports DEEPEX2014.MOD_AS_3600_67
Imports DEEPEX2014.MOD_EC2
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_ACI
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_GRPD_Design_Codes
Imports DEEPEX2014.MOD_MathPrecision

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver

        ''' <summary>
        ''' Wraps the overload that takes an explicit ConcreteCode, supplying the project's current
        ''' code from ConcreteCodes. Calcs_Resulted is cleared first and set only after the inner
        ''' call returns, so any exception leaves it False, and the exception is not passed on to
        ''' the caller.
        ''' </summary>
        Public Sub AnalyzeConcreteElementsForAllItems _
            (ByRef OptResclice As Boolean, ByRef OptCalculate As Boolean,
             ByRef Calcs_Resulted As Boolean, ByRef MyXMLresults As MyXML_Result,
             ByRef Concrete() As StructuralMaterial,
             ByRef RebarSteel() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            Calcs_Resulted = False
            Try
                AnalyzeConcreteElementsForAllItems _
                    (OptResclice, OptCalculate, MyXMLresults, ConcreteCodes(Me.CurrentConcreteCode), Concrete, RebarSteel, MyGeneralInfo)
                Calcs_Resulted = True
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Gives beams, columns and slabs the same concrete and rebar material tables, so every
        ''' element's Fc and Fy come from one shared source before analysis.
        ''' </summary>
        Private Sub PassMaterialPropertiesToItems _
            (ByRef ELB() As ConcreteSection, ByRef ELC() As ConcreteSection, ByRef ELS() As Slab_Section,
             ByRef CMAT() As StructuralMaterial, ByRef RMAT() As StructuralMaterial)

            PassMaterialPropertiesToSections(ELB, CMAT, RMAT)
            PassMaterialPropertiesToSections(ELC, CMAT, RMAT)
            PassMaterialPropertiesToSlabSections(ELS, CMAT, RMAT)

        End Sub

        ''' <summary>
        ''' Each section's material indices are clamped into the bounds of the material arrays and
        ''' written back to the section, so the lookups below stay inside the arrays. For example,
        ''' with three rebar materials (upper bound 2), index 5 becomes 2 and index -1 becomes 0.
        ''' The section's Fy is taken from the material's Fb field.
        ''' </summary>
        Private Sub PassMaterialPropertiesToSections _
            (ByRef CS() As ConcreteSection, ByRef CMAT() As StructuralMaterial, ByRef RMAT() As StructuralMaterial)

            Dim RebarNMatList As Integer = RMAT.GetUpperBound(0)
            Dim ConcNMatList As Integer = CMAT.GetUpperBound(0)
            For Each ELEM As ConcreteSection In CS
                ELEM.RebarMatIndex = Math.Max(Math.Min(ELEM.RebarMatIndex, RebarNMatList), 0)
                ELEM.ConcMatIndex = Math.Max(Math.Min(ELEM.ConcMatIndex, ConcNMatList), 0)

                ELEM.Fc = CMAT(ELEM.ConcMatIndex).Fc
                ELEM.Fy = RMAT(ELEM.RebarMatIndex).Fb
            Next

        End Sub

        ''' <summary>
        ''' Does the same clamping and copying as PassMaterialPropertiesToSections, but for slab
        ''' sections.
        ''' </summary>
        Private Sub PassMaterialPropertiesToSlabSections _
            (ByRef CS() As Slab_Section, ByRef CMAT() As StructuralMaterial, ByRef RMAT() As StructuralMaterial)

            Dim RebarNMatList As Integer = RMAT.GetUpperBound(0)
            Dim ConcNMatList As Integer = CMAT.GetUpperBound(0)
            For Each ELEM As Slab_Section In CS
                ELEM.RebarMatIndex = Math.Max(Math.Min(ELEM.RebarMatIndex, RebarNMatList), 0)
                ELEM.ConcMatIndex = Math.Max(Math.Min(ELEM.ConcMatIndex, ConcNMatList), 0)

                ELEM.Fc = CMAT(ELEM.ConcMatIndex).Fc
                ELEM.Fy = RMAT(ELEM.RebarMatIndex).Fb
            Next

        End Sub


        ''' <summary>
        ''' Returns the design shear capacity of one section for the active code. Steel-beam
        ''' sections go to the composite path. Otherwise GFRP reinforcement is checked before any
        ''' code test, so a GFRP section uses the GFRP LRFD routine whatever code is active. If no
        ''' code flag matches, the function returns the Double default 0.
        ''' </summary>
        Public Function ConcreteSection_ShearCapacity _
            (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
             ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, ByVal MeetsSmax As Boolean,
             ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab1 As Boolean, ByRef PHI_MAT_GFRP As Double,
             Optional ByRef Mpls As Double = 0R,
             Optional ByRef Mpl As Double = 0R) As Double 'sezione!

            ' A local copy is used so that forcing slab treatment here does not change the
            ' caller's OptTreatAsSlab1.
            Dim OptTreatAsSlab As Boolean = OptTreatAsSlab1
            If C.Type = ConcreteSect.RECTANGULAR Then
                ' A rectangular section with a single bar layer, and no multiple-layer setting, is
                ' always checked as a slab.
                If Not C.UseMultipleLayers And C.UseSingleLayer Then OptTreatAsSlab = True

            End If
            ' HasSteelBeams is cleared when the beam list is Nothing or empty, so the composite
            ' path below is taken only when at least one steel beam exists.
            If C.SteelBMS Is Nothing Then C.HasSteelBeams = False Else If C.SteelBMS.Count = 0 Then C.HasSteelBeams = False
            If Not C.HasSteelBeams Then
                If C.UseGFRP Then
                    Dim GF As GFRP_Material = GFRP_Materials(C.GFRPmatIndex)
                    ConcreteSection_ShearCapacity = GFRP_LRFD_ShearCapacity(C, GF, CC, MyXML, MyL, OptIncludeAxial,
                                                                            V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab,
                                                                            False, False, PHI_MAT_GFRP)
                ElseIf CC.IsACI Then
                    ConcreteSection_ShearCapacity = _
                        ACI_BeamShearCapacity _
                        (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)
                ElseIf CC.IsEC2 Then
                    ' Within the EC2 family, NTC 2018 has its own column shear routine, and every
                    ' other EC2-type code uses the EC2 one.
                    If CC.Index <> CODE_NTC_2018 Then
                        ConcreteSection_ShearCapacity = EC2_Column_Shear_Capacity _
                               (C, OptTreatAsSlab, MyI, CC, MyXML, OptIncludeAxial, MyL.P)

                    Else
                        ConcreteSection_ShearCapacity = NTC2018_Column_Shear_Capacity _
                              (C, OptTreatAsSlab, MyI, CC, MyXML, OptIncludeAxial, MyL.P)
                    End If


                ElseIf CC.IsAS3600 Or CC.IsAS3600_2018 Then

                    ConcreteSection_ShearCapacity = _
                        AS_BeamShearCapacity _
                        (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)

                ElseIf CC.IsCSA Then
                    ' CSA is the only code here that also receives the drilled-pile flag.
                    ConcreteSection_ShearCapacity = _
                        CSA_BeamShearCapacity _
                        (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab,
                        C.IsDrilledPile)

                ElseIf CC.IsIS456 Then

                    ConcreteSection_ShearCapacity = _
                        IS456_2000_BeamShearCapacity _
                        (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)

                End If
            Else
                ' Mpls and Mpl both default to 0. When both are 0, CompositeShearCapacityEC4BASE
                ' returns only the steel-beam shear capacity.
                ConcreteSection_ShearCapacity = CompositeShearCapacityEC4BASE _
                            (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab, Mpls, Mpl)

            End If

        End Function

        ''' <summary>
        ''' Returns only the concrete contribution to shear for the active code. It has no GFRP or
        ''' composite branch, and an unmatched code yields 0. IsLRFD is never assigned, so False is
        ''' passed to every routine that takes it.
        ''' </summary>
        Public Function ConcreteSection_vc _
                            (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
                             ByRef OptIncludeAxial As Boolean,
                             ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean, ByRef PHI_MAT_GFRP As Double) As Double

            Dim IsLRFD As Boolean
            If CC.IsACI Then
                ConcreteSection_vc = _
                    ACI_vc _
                    (C, CC, MyXML, False, MyI, MyL)

            ElseIf CC.IsEC2 Then
                ConcreteSection_vc = EC2_vc(C, OptTreatAsSlab, MyI, CC, MyXML, OptIncludeAxial, MyL.P)

            ElseIf CC.IsAS3600 Or CC.IsAS3600_2018 Then
                ' The AS routine receives the absolute value of Vx alone, not the Vx/Vy resultant.
                ConcreteSection_vc = AS_vc(C, CC, MyL.P, MyL.Mx, MyXML, IsLRFD, MyI, Math.Abs(MyL.Vx), OptTreatAsSlab)

            ElseIf CC.IsCSA Then
                ConcreteSection_vc = CSA_vc(C, CC, MyXML, IsLRFD, MyI, MyL)

            ElseIf CC.IsIS456 Then
                ConcreteSection_vc = IS456_2000_vc _
                    (C, MyI.UnitSystem, CC, MyL.P, OptIncludeAxial, MyXML, MyI, OptTreatAsSlab, IsLRFD)

            End If


        End Function

        ''' <summary>
        ''' Composite shear as a plain sum of the concrete and steel capacities. For example, 120
        ''' from the concrete and 80 from the steel give 200. Only ACI, EC2-family and AS3600 codes
        ''' set a concrete part; with any other code VcapConcrete stays 0 and the result is the
        ''' steel capacity alone.
        ''' </summary>
        Public Function CompositeShearCapacityByAddition _
            (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
             ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, ByVal MeetsSmax As Boolean,
             ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean)


            Dim VcapConcrete As Double
            Dim VcapST As Double
            Dim VcapComp As Double


            If CC.IsACI Then

                VcapConcrete = _
                    ACI_BeamShearCapacity _
                    (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)
            ElseIf CC.IsEC2 Then
                If CC.Index <> CODE_NTC_2018 Then
                    VcapConcrete = EC2_Column_Shear_Capacity _
                      (C, OptTreatAsSlab, MyI, CC, MyXML, OptIncludeAxial, MyL.P)

                Else
                    VcapConcrete = NTC2018_Column_Shear_Capacity _
                      (C, OptTreatAsSlab, MyI, CC, MyXML, OptIncludeAxial, MyL.P)
                End If


            ElseIf CC.IsAS3600 Or CC.IsAS3600_2018 Then

                VcapConcrete = _
                    AS_BeamShearCapacity _
                    (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)

            End If
            ' 0.6 is the fixed factor passed to SteelBeam_ShearCaps as MyRv. It is logged before
            ' the steel capacity it produces.
            Dim PHI_MAT_STEEL As Double = 0.6
            MyXML.Add_SimpleEqual _
                           ("Shear capacity for steel sections with " & GREEK_ALPHA, "v.st",
                        Math.Round(PHI_MAT_STEEL, 3), " ")

            VcapST = SteelBeam_ShearCaps(C, MyI, PHI_MAT_STEEL, C.Theta)

            MyXML.Add_SimpleEqual _
                           ("Shear capacity due to steel V", "cap.steel",
                            Math.Round(VcapST, MyI.RoundF), MyI.UnitF)
            VcapComp = VcapConcrete + VcapST
            MyXML.Add_SimpleEqual _
                           ("Composite V", "cap.comp",
                            Math.Round(VcapComp, MyI.RoundF), MyI.UnitF)
            CompositeShearCapacityByAddition = VcapComp

        End Function


        ''' <summary>
        ''' Composite shear with the Mpl/Mpls weighting of CompositeShearCapacityEC4BASE. The two
        ''' moments are computed only when both arrive as 0. Because they are ByRef, the computed
        ''' values go back to the caller, and a later call with those values skips the envelope
        ''' passes.
        ''' </summary>
        Public Function CompositeShearCapacityEC4 _
            (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
             ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, ByVal MeetsSmax As Boolean,
             ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean,
             ByRef Mpls As Double, ByRef Mpl As Double,
             ByRef RebarSteel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial) As Double

            Dim MplEC4 As Single
            Dim MplsEC4 As Single


            ' Both values must be exactly 0 to trigger the calculation; a single nonzero value is
            ' used as given.
            If Mpls = 0R And Mpl = 0R Then


                Dim PHIT As Double = GFRP_DesignCode.Return_PHI_MAT(True, True)

                ' Two envelope passes are made on one detailed section, differing only in the
                ' seventh GenerateEnvelope argument: False for Mpl and True for Mpls. Each pass
                ' keeps the smaller magnitude of the two allowable moments the envelope yields.
                Dim MDL As New ConcreteDetailedSection
                MDL.SetFromConcreteSection(C, 0, True, True, True, 0, True, 2, Concrete, RebarSteel, MyI)
                MDL.GenerateEnvelope(RebarSteel, Concrete, C, CC, PHIT, MyI, False, False, 0)
                MDL.DetermineAllowableMomentsFromEnvelope(MplEC4, MplsEC4, 0, True) '(tensione.. , ... NEGATVO)
                Mpl = Math.Min(Math.Abs(MplEC4), Math.Abs(MplsEC4))


                ' The section is rebuilt from C before the second envelope, so the second pass
                ' does not start from the first pass's generated state.
                MDL.SetFromConcreteSection(C, 0, True, True, True, 0, True, 2, Concrete, RebarSteel, MyI)
                MDL.GenerateEnvelope(RebarSteel, Concrete, C, CC, PHIT, MyI, True, False, 0)
                MDL.DetermineAllowableMomentsFromEnvelope(MplEC4, MplsEC4, 0, True) '(tensione.. , ... NEGATVO)
                Mpls = Math.Min(Math.Abs(MplEC4), Math.Abs(MplsEC4))

            End If


            CompositeShearCapacityEC4 =
            CompositeShearCapacityEC4BASE(C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI,
                                          OptTreatAsSlab, Mpl, Mpls)

        End Function


        ''' <summary>
        ''' Computes two moment values with the same envelope procedure, but the passes differ only
        ''' in the factor argument: PHI_GFRP for the first and -1 for the second. The results go out
        ''' through MplWithConcrete and MplWithoutConcrete respectively.
        ''' </summary>
        Public Sub CompositeSectionSetMplMpls _
             (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
             ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, ByVal MeetsSmax As Boolean,
             ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean, ByRef MplWithConcrete As Double, ByRef MplWithoutConcrete As Double, ByRef PHI_GFRP As Double,
             ByRef RebarSteel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial)

            Dim MplEC4 As Single
            Dim MplsEC4 As Single
            Dim MplC As Single
            Dim MplS As Single


            Dim MDL As New ConcreteDetailedSection
            MDL.SetFromConcreteSection(C, 0, True, True, True, 0, True, 2, Concrete, RebarSteel, MyI)
            MDL.GenerateEnvelope(RebarSteel, Concrete, C, CC, PHI_GFRP, MyI, False, False, 0)
            MDL.DetermineAllowableMomentsFromEnvelope(MplEC4, MplsEC4, 0, True) '(tensione.. , ... NEGATVO)
            MplC = Math.Min(Math.Abs(MplEC4), Math.Abs(MplsEC4))


            MDL.SetFromConcreteSection(C, 0, True, True, True, 0, True, 2, Concrete, RebarSteel, MyI)
            MDL.GenerateEnvelope(RebarSteel, Concrete, C, CC, -1, MyI, False, False, 0)
            MDL.DetermineAllowableMomentsFromEnvelope(MplEC4, MplsEC4, 0, True) '(tensione.. , ... NEGATVO)
            MplS = Math.Min(Math.Abs(MplEC4), Math.Abs(MplsEC4))

            MplWithConcrete = MplC
            MplWithoutConcrete = MplS

        End Sub

        ''' <summary>
        ''' Shared form of the Mpl/Mpls calculation in CompositeShearCapacityEC4. It always
        ''' recalculates, and it holds the intermediate moments as Double rather than Single.
        ''' </summary>
        Public Shared Sub GetMplsMpl _
                    (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef Mpl As Double, ByRef Mpls As Double,
            ByRef RebarSteel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial, ByRef MyI As ProjectInformation)

            Dim MplEC4 As Double
            Dim MplsEC4 As Double

            Dim MDL As New ConcreteDetailedSection

            Dim PHIT As Double = GFRP_DesignCode.Return_PHI_MAT(True, True)

            MDL.SetFromConcreteSection(C, 0, True, True, True, 0, True, 2, Concrete, RebarSteel, MyI)
            MDL.GenerateEnvelope(RebarSteel, Concrete, C, CC, PHIT, MyI, False, False, 0)
            MDL.DetermineAllowableMomentsFromEnvelope(MplEC4, MplsEC4, 0, True) '(tensione.. , ... NEGATVO)
            Mpl = Math.Min(Math.Abs(MplEC4), Math.Abs(MplsEC4))


            MDL.SetFromConcreteSection(C, 0, True, True, True, 0, True, 2, Concrete, RebarSteel, MyI)
            MDL.GenerateEnvelope(RebarSteel, Concrete, C, CC, PHIT, MyI, True, False, 0)
            MDL.DetermineAllowableMomentsFromEnvelope(MplEC4, MplsEC4, 0, True) '(tensione.. , ... NEGATVO)
            Mpls = Math.Min(Math.Abs(MplEC4), Math.Abs(MplsEC4))


        End Sub

        ''' <summary>
        ''' Combines concrete and steel shear through the moment ratio. Only ACI, EC2-family, AS3600
        ''' and IS456 set VcapConcrete; for any other code it stays 0.
        ''' </summary>
        Public Function CompositeShearCapacityEC4BASE _
            (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
             ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, ByVal MeetsSmax As Boolean,
             ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean,
             ByRef Mpl As Double, ByRef Mpls As Double) As Double

            Dim VcapConcrete As Double
            Dim VcapST As Double
            Dim VcapComp As Double

            If CC.IsACI Then

                VcapConcrete = _
                    ACI_BeamShearCapacity _
                    (C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)
            ElseIf CC.IsEC2 Then
                If CC.Index <> CODE_NTC_2018 Then
                    VcapConcrete = EC2_Column_Shear_Capacity _
                            (C, OptTreatAsSlab, MyI, CC, MyXML, OptIncludeAxial, MyL.P)
                Else
                    VcapConcrete = NTC2018_Column_Shear_Capacity _
                       (C, OptTreatAsSlab, MyI, CC, MyXML, OptIncludeAxial, MyL.P)
                End If


            ElseIf CC.IsAS3600 Or CC.IsAS3600_2018 Then
                VcapConcrete = AS_BeamShearCapacity(C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)

            ElseIf CC.IsIS456 Then

                VcapConcrete = IS456_2000_BeamShearCapacity(C, CC, MyXML, MyL, OptIncludeAxial, V_RebarIsGood, Smax, MeetsSmax, MyI, OptTreatAsSlab)

            End If

            Dim PHI_MAT_STEEL As Double = 0.6
            MyXML.Add_SimpleEqual _
                           ("Shear capacity for steel sections with " & GREEK_ALPHA, "v.st",
                        Math.Round(PHI_MAT_STEEL, 3), " ")

            VcapST = SteelBeam_ShearCaps(C, MyI, PHI_MAT_STEEL, C.Theta)
            MyXML.Add_SimpleEqual _
                           ("Shear capacity due to steel V", "cap.steel",
                            Math.Round(VcapST, MyI.RoundF), MyI.UnitF)


            Dim vT As Double = VcapST
            ' If either moment is 0, the ratio would divide by zero, so the steel capacity is
            ' returned instead, and no "Composite V" line is written to the report.
            If (Mpl) <> 0 And (Mpls) <> 0 Then
                ' Example: vT=100, Mpl=300, Mpls=200, VcapConcrete=50. Then vT*Mpl/Mpls=150 and
                ' 50/(1-2/3)=150, so the min is 150 and the result is 150. With VcapConcrete=40
                ' the result is 120. If Mpls equals Mpl, 1/0 gives +Infinity and the result is vT.
                ' If Mpls exceeds Mpl with positive concrete capacity, the concrete term is
                ' negative and the result is vT. vT is therefore a lower bound in every case.
                VcapComp = Math.Max(vT, Math.Min(vT * Mpl / Mpls, VcapConcrete * (1 / (1 - Mpls / Mpl))))
            Else
                Return VcapST
            End If

            MyXML.Add_SimpleEqual _
                         ("Composite V", "cap.comp",
                          Math.Round(VcapComp, MyI.RoundF), MyI.UnitF)

            Return VcapComp

        End Function

        ''' <summary>
        ''' Sums the shear capacities of all steel beams in the section, each projected onto the
        ''' shear direction. The result is 0 when there are no steel beams. MyRv is the capacity
        ''' factor handed to each beam calculation.
        ''' </summary>
        Public Function SteelBeam_ShearCaps _
                (ByRef C As ConcreteSection, ByRef MyI As ProjectInformation, ByRef MyRv As Double,
                 ByRef THETArad As Double) As Double

            If C.HasSteelBeams = False Then
                Exit Function
            ElseIf C.SteelBMS Is Nothing Then
                Exit Function
            End If

            Dim MyB As New SteelBeamCalculator
            Dim ORIz As Double

            Dim myres As Beam_Check

            With C.SteelBMS
                For I As Integer = 0 To .Count - 1
                    ' Fills myres with the beam's shear capacities about its two local axes, using
                    ' the beam's own Fy.
                    MyB.SteelBeam_SetGeneralShearCaps _
                        (myres, .Item(I).BM, MyRv, .Item(I).BM.Fy, MyI)
                    ' The beam's rotation is converted from degrees to radians and THETArad is
                    ' subtracted directly, so THETArad must be in radians. For example, rotation
                    ' 90 with THETArad 0 gives pi/2: cos is about 0 and sin is 1, so only VcapYY
                    ' counts.
                    ORIz = (.Item(I).BM.Rotation * Math.PI / 180R - THETArad)
                    ' The absolute values of both projections are added, so each beam contributes
                    ' a non-negative amount whatever its orientation.
                    SteelBeam_ShearCaps =
                    SteelBeam_ShearCaps + Math.Abs(myres.VcapXX * Math.Cos(ORIz)) + Math.Abs(myres.VcapYY * Math.Sin(ORIz))

                Next

            End With

        End Function

        Public Function SteelBeam_MomentCaps _
        (ByRef C As ConcreteSection, ByRef MyI As ProjectInformation, ByRef MyRv As Double) As Double
            ' With no steel beams, or a Nothing beam list, the function returns 0.
            If C.HasSteelBeams = False Then
                Exit Function
            ElseIf C.SteelBMS Is Nothing Then
                Exit Function
            End If

            Dim myres As Beam_Check

            With C.SteelBMS
                For I As Integer = 0 To .Count - 1

                    SteelBeam_MomentCaps = _
                        SteelBeam_MomentCaps + myres.MaX
                Next
            End With

        End Function

        ''' <summary>
        ''' AS3600 shear capacity chosen by section shape. Any shape not listed in the Select Case
        ''' returns 0. IsLRFD is left False.
        ''' </summary>
        Public Function AS_BeamShearCapacity _
        (ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad,
         ByRef OptIncludeAxial As Boolean, ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, ByVal MeetsSmax As Boolean,
         ByRef MyI As ProjectInformation, ByRef OptTreatAsSlab As Boolean) As Double

            Dim IsLRFD As Boolean

            Dim V As Double
            Dim TDV As String
            ' Vx and Vy are combined into one resultant. For example, Vx=30 and Vy=40 give V=50,
            ' which is passed to the rectangular routines.
            V = Math.Sqrt(Math.Pow(MyL.Vx, 2) + Math.Pow(MyL.Vy, 2))

            Select Case C.Type
                Case ConcreteSect.RECTANGULAR
                    ' Both branches make the same call. The slab choice reaches AS_Vcap_Rect only
                    ' through the OptTreatAsSlab argument.
                    If OptTreatAsSlab Then
                        AS_BeamShearCapacity = _
                            AS_Vcap_Rect _
                                (C, CC, MyL.P, MyL.Mx, MyXML, IsLRFD, MyI, V, OptTreatAsSlab)
                    Else

                        AS_BeamShearCapacity = _
                            AS_Vcap_Rect _
                                (C, CC, MyL.P, MyL.Mx, MyXML, IsLRFD, MyI, V, OptTreatAsSlab)

                    End If

                ' Trapezoidal and chord-type sections always use the rectangular routine with slab
                ' treatment off, whatever the caller asked for.
                Case ConcreteSect.TRAPEZIO, ConcreteSect.TxChord
                    AS_BeamShearCapacity = _
                            AS_Vcap_Rect _
                                (C, CC, MyL.P, MyL.Mx, MyXML, IsLRFD, MyI, V, False)

                Case ConcreteSect.CIRCULAR

                    ' The circular routine receives Mx and Vx separately rather than the resultant
                    ' V. It also receives the spiral flag and the Smax inputs.
                    AS_BeamShearCapacity = _
                        AS_Vu_CIRCOL _
                            (C, MyL.Mx, MyL.Vx, C.IsSpiral, V_RebarIsGood, TDV, MyI.UnitSystem, Smax, MeetsSmax, CC,
                             MyL.P, OptIncludeAxial, MyXML, MyI)

            End Select


        End Function


    End Class

End Module
End Namespace
