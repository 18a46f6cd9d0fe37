' Builds a default flat segmental joint, checks whether a tunnel instance's ring templates agree
' with its section and lining, repairs the project when they do not, and holds the segmental
' lining data set and joint results. The check and repair routines read the same inputs: the
' section found from T.SectionTag, the final and optional initial linings in P3.Linings, and each
' ring's template from P3.TunnelData.RINGTEMPLATES. The check only reports mismatches as text,
' while the repair clones sections and linings and repoints the instance.
' TunnelSegmentSectionHolder owns the lists of panels, joints, templates, TBM profiles, load
' combinations and gaskets, and serializes, clones and converts units by delegating to each item
' type. SegmentalJointResultHolder collects TBM check values and per-joint results, and can reset
' the TBM part on its own.
Option Explicit On
Imports Clipper2Lib
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Geometry
Imports DEEPEX2014.MOD_General_Solid_Geometry
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_TunnelGasket
Imports DEEPEX2014.ModMain


Imports DEEPEX2014.Mod_Math

Namespace DEEPEX2014
Partial Module MOD_SegmentalLining

    Partial Public Class SegmentalRingGenerator
        ''' <summary>
        ''' Returns a new joint filled with fixed default dimensions. When UnitSystem is 1 or less,
        ''' the literals declared below are used as they stand. Otherwise every dimension is
        ''' replaced by ConvLD times a small factor.
        ''' </summary>
        Public Shared Function GenerateDefaultFlatJoint(ByRef MyI As MODprojectInfo.ProjectInformation) As SegmentalJoint
            Dim myJ = New SegmentalJoint(True)
            myJ.Name = "Typical Flat joint"
            Dim v = 1.25
            Dim w = 1.25
            Dim beta = 0.787
            Dim delta = 0.275
            Dim rho = 0.275
            Dim alpha = 0.1
            Dim gam = 0.125
            Dim x1, x2, sigma As Double
            sigma = 0.5
            ' x2 starts equal to gam. In the scaled branch both are set to ConvLD * 0.003, so they
            ' stay equal there too.
            x2 = gam
            Dim aCHAMFER = 0.2
            If MyI.UnitSystem > 1 Then
                v = MyI.ConvLD * 0.03
                w = MyI.ConvLD * 0.031
                beta = MyI.ConvLD * 0.02
                delta = MyI.ConvLD * 0.007
                rho = MyI.ConvLD * 0.007
                alpha = MyI.ConvLD * 0.0025
                gam = MyI.ConvLD * 0.003
                sigma = MyI.ConvLD * 0.012
                x2 = MyI.ConvLD * 0.003
                aCHAMFER = MyI.ConvLD * 0.005
            End If

            x1 = rho + delta
            myJ.Internal_hr = v
            ' The internal and external faces share delta as thickness, and the external slant in
            ' and out both use alpha, so the default joint is symmetric in those values.
            myJ.Internal_t = delta
            myJ.Internal_slant = rho

            myJ.External_hr = beta
            myJ.External_hst = w
            myJ.External_t = delta
            myJ.External_slantIn = alpha
            myJ.External_slantOut = alpha
            myJ.External_JointIsInternal = True
            myJ.TYPE = 1

            myJ.External_tOUT = gam

            myJ.External_hInsert = sigma
            myJ.External_tInsert = x2
            myJ.External_Chamfer = aCHAMFER
            myJ.Internal_Chamfer = aCHAMFER
            myJ.External_HasChamfer = True
            Return (myJ)

        End Function

        ''' <summary>
        ''' Returns True when any inconsistency is found, and myMSG then holds one line per problem.
        ''' A non-circular section stops the check at once with a single message. Otherwise each
        ''' ring is compared against the section diameter and the concrete lining thickness.
        ''' </summary>
        Public Shared Function CheckTunnelInstanceRingsForConsistency(ByRef T As TunnelInstance, ByRef P3 As Project3D_Deep, ByRef myMSG As String) As Boolean

            myMSG = ""

            Dim S As TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(T.SectionTag, P3.TunnelSections)

            If S.SHAPE_TYPE <> 0 Then
                myMSG = "Tunnel section " & S.Name & " is not circular"
                Return (True)
            End If

            ' If the final lining is not a reinforcedConcreteLining, or the index fails, the cast
            ' throws and RC stays Nothing. The thickness comparison below is then skipped, and
            ' only the diameter is checked.
            Dim RC As reinforcedConcreteLining
            Try
                RC = DirectCast(P3.Linings(S.LiningId_final), reinforcedConcreteLining)
            Catch ex As Exception
                myMSG = myMSG & "Tunnel lining section " & S.LiningId_final & " is not concrete or not defined" & vbNewLine
            End Try


            ' The required ring diameter is the inner face of any initial lining. For example, r =
            ' 5 and an initial heq of 0.3 give 10 - 0.6 = 9.4.
            Dim DesiredD As Double = S.r * 2
            If S.HAS_INITIAL_PROP Then DesiredD = DesiredD - P3.Linings(S.LiningId_Initial).heq * 2


            Dim ring As Integer

            For Each R In T.Rings

                Dim Rt As TunnelRingTemplate = TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, R.TUNNEL_RING_TEMPLATE_TAG)
                ' The counter advances for every ring, including rings whose template tag is not
                ' found, so the set numbers in messages match the ring positions in T.Rings.
                ring += 1
                If Rt Is Nothing = False Then
                    ' This uses exact Double equality, so any difference in the stored values
                    ' produces a message.
                    If Rt.D <> DesiredD Then
                        myMSG = myMSG & "Tunnel ring template for set " & ring & " and section have different diameters" & vbNewLine
                    End If
                    If RC Is Nothing = False Then
                        If RC.Wc <> Rt.T Then
                            myMSG = myMSG & "Tunnel ring template for set " & ring & " and section have different thickness" & vbNewLine
                        End If

                    End If

                End If

            Next

            If myMSG <> "" Then
                Return (True)
            Else
                Return (False)
            End If

        End Function
        ''' <summary>
        ''' Makes the project agree with the rings instead of reporting problems. It may add a
        ''' circular section, a new lining, or both, and repoint T.SectionTag. It finishes by
        ''' assigning the chosen lining index to whichever section T then uses.
        ''' </summary>
        Public Shared Sub GenerateProjectSectionsForTunnelInstanceRingsCnsistency(ByRef T As TunnelInstance, ByRef P3 As Project3D_Deep)

            Dim S As TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(T.SectionTag, P3.TunnelSections)
            Dim NEWLININGID As Integer
            Dim HAS_CHANGED As Boolean

            Dim InitialT As Double = 0
            If S.HAS_INITIAL_PROP Then InitialT = P3.Linings(S.LiningId_Initial).heq
            Dim DesiredD As Double = S.r * 2 - InitialT * 2

            ' A non-circular section is not changed. A circular clone is added under a fresh tag
            ' and becomes the instance's section, and HAS_CHANGED records that a new section
            ' already exists, so later steps change it in place.
            If S.SHAPE_TYPE <> 0 Then
                Dim NS As New TunnelSection(False)
                NS = S.Clone(False)
                NS.Tag = TunnelSection.GetNextTag
                NS.SHAPE_TYPE = 0
                NS.Name = "New tunnel section"
                P3.TunnelSections.Add(NS)
                T.SectionTag = NS.Tag
                NEWLININGID = S.LiningId_final
                DesiredD = NS.r * 2 - InitialT * 2
                HAS_CHANGED = True
            Else
                NEWLININGID = S.LiningId_final
            End If


            ' HAS_NEW_LINING = True means the lining from copyme has not yet been added to
            ' P3.Linings. The Catch path adds its fallback lining at once, so it clears the flag
            ' and takes the last index.
            Dim HAS_NEW_LINING = True
            Dim NS_LN As reinforcedConcreteLining
            Try
                NS_LN = DirectCast(P3.Linings(NEWLININGID).copyme, reinforcedConcreteLining)

            Catch ex As Exception
                NS_LN = New reinforcedConcreteLining
                NS_LN.concId = 0
                NS_LN.steelrebarId = 0
                NS_LN.name = "Segmental lining"
                NS_LN.Ws = 10.0
                HAS_NEW_LINING = False
                P3.Linings.Add(NS_LN)
                NEWLININGID = P3.Linings.Count - 1
            End Try


            Dim ring As Integer
            Dim FOUND_DIAMETER_DIFF = False

            ' Only the first ring whose template diameter differs from DesiredD acts, and later
            ' mismatches are ignored. The new radius adds back the initial thickness. For example,
            ' Rt.D = 9.4 and InitialT = 0.3 give r = 4.7 + 0.3 = 5.0.
            For Each R In T.Rings

                Dim Rt As TunnelRingTemplate = TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, R.TUNNEL_RING_TEMPLATE_TAG)
                ring += 1
                If Rt Is Nothing = False Then
                    If FOUND_DIAMETER_DIFF = False Then
                        If Rt.D <> DesiredD Then

                            ' If a new section was already created above, the section found by its
                            ' tag is resized in place rather than cloning again.
                            If HAS_CHANGED Then
                                Dim PS As TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(T.SectionTag, P3.TunnelSections)
                                PS.r = Rt.D / 2 + InitialT
                            Else
                                Dim NS As New TunnelSection(False)
                                NS = S.Clone(False)
                                NS.Tag = TunnelSection.GetNextTag
                                NS.SHAPE_TYPE = 0
                                NS.Name = "New tunnel section"
                                NS.r = Rt.D / 2 + InitialT
                                P3.TunnelSections.Add(NS)
                                T.SectionTag = NS.Tag
                                HAS_CHANGED = True
                            End If
                            FOUND_DIAMETER_DIFF = True
                        End If

                    End If

                End If

            Next

            ' The first thickness mismatch adds the lining to P3.Linings and records its index.
            ' Later mismatches overwrite Ws on that same object, so the stored thickness ends as
            ' the last mismatching template's T. With no mismatch, the lining from copyme is never
            ' added, and the original index is kept.
            For Each R In T.Rings

                Dim Rt As TunnelRingTemplate = TunnelRingTemplate.ReturnFromTag(P3.TunnelData.RINGTEMPLATES, R.TUNNEL_RING_TEMPLATE_TAG)
                ring += 1
                If Rt Is Nothing = False Then
                    If Rt.T <> NS_LN.Ws Then

                        If HAS_NEW_LINING = False Then
                            NS_LN.Ws = Rt.T
                        Else
                            NS_LN.Ws = Rt.T
                            NS_LN.name = "RC Lining " & Rt.T
                            P3.Linings.Add(NS_LN)
                            HAS_NEW_LINING = False
                            NEWLININGID = P3.Linings.Count - 1
                        End If

                    End If

                End If

            Next

            ' This looks the section up again by tag because either loop may have changed
            ' T.SectionTag. When nothing changed, the original section simply receives its own
            ' lining index back.
            Dim FINALSEC As TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(T.SectionTag, P3.TunnelSections)
            FINALSEC.LiningId_final = NEWLININGID

        End Sub

    End Class
    ''' <summary>
    ''' Holds the segmental lining data set: the lists of panels, joints, ring templates, TBM
    ''' profiles, load combinations and gaskets, plus a few global factors that are saved and
    ''' converted with them.
    ''' </summary>
    Public Class TunnelSegmentSectionHolder
        Public PANELS As New List(Of SegmentalLining)
        Public JOINTS As New List(Of SegmentalJoint)
        Public RINGTEMPLATES As New List(Of TunnelRingTemplate)
        Public TBMPROFILES As New List(Of TBMprofile)
        Public LOADCOMBS As New List(Of SegmentalLiningLoadComb)
        Public ReduceConcreteForTBMinstallCheck As Double = 0.8
        Public LoadFactorForSegmentalLiningHanging As Double = 1.4
        Public LoadFactorForGasketSealChecks As Double = 1.4
        Public GASKETS As New List(Of TunnelGasket)
        Public MinSegmentEccentricity As Double = 0.0

        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute. Each list is written through its
        ''' own type's WriteXMLlist, and each scalar as a child element whose name ReadXML matches.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TunnelSegmentSectionHolder")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            SegmentalJoint.WriteXMLlist(w, JOINTS, "List", "JOINTS")
            SegmentalLining.WriteXMLlist(w, PANELS, "List", "PANELS")
            TunnelRingTemplate.WriteXMLlist(w, RINGTEMPLATES, "List", "RINGTEMPLATES")
            TBMprofile.WriteXMLlist(w, TBMPROFILES, "List", "TBMPROFILES")
            SegmentalLiningLoadComb.WriteXMLlist(w, LOADCOMBS, "List", "LOADCOMBS")
            w.WriteElementString("ReduceConcreteForTBMinstallCheck", ReduceConcreteForTBMinstallCheck)
            TunnelGasket.WriteXMLlist(w, GASKETS, "List", "GASKETS")
            w.WriteElementString("LoadFactorForSegmentalLiningHanging", LoadFactorForSegmentalLiningHanging)
            w.WriteElementString("LoadFactorForGasketSealChecks", LoadFactorForGasketSealChecks)
            w.WriteElementString("MinSegmentEccentricity", MinSegmentEccentricity)
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Dispatches on each child's LocalName, so element order does not matter and unknown names
        ''' are skipped. Scalars are parsed with CDbl, which uses the current culture.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)

            For Each Me_XMLITEM As Xml.XmlNode In wn
                Select Case Me_XMLITEM.LocalName
                    Case "JOINTS"
                        SegmentalJoint.ReadXMLlist(Me_XMLITEM.ChildNodes, JOINTS)
                    Case "PANELS"
                        SegmentalLining.ReadXMLlist(Me_XMLITEM.ChildNodes, PANELS)
                    Case "RINGTEMPLATES"
                        TunnelRingTemplate.ReadXMLlist(Me_XMLITEM.ChildNodes, RINGTEMPLATES)
                    Case "TBMPROFILES"
                        TBMprofile.ReadXMLlist(Me_XMLITEM.ChildNodes, TBMPROFILES)
                    Case "LOADCOMBS"
                        SegmentalLiningLoadComb.ReadXMLlist(Me_XMLITEM.ChildNodes, LOADCOMBS)
                    Case "ReduceConcreteForTBMinstallCheck"
                        ReduceConcreteForTBMinstallCheck = CDbl(Me_XMLITEM.InnerText)
                    Case "LoadFactorForSegmentalLiningHanging"
                        LoadFactorForSegmentalLiningHanging = CDbl(Me_XMLITEM.InnerText)
                    Case "LoadFactorForGasketSealChecks"
                        LoadFactorForGasketSealChecks = CDbl(Me_XMLITEM.InnerText)
                    Case "GASKETS"
                        TunnelGasket.ReadXMLlist(Me_XMLITEM.ChildNodes, GASKETS)
                    Case "MinSegmentEccentricity"
                        MinSegmentEccentricity = CDbl(Me_XMLITEM.InnerText)
                End Select

            Next


        End Sub
        ''' <summary>
        ''' Builds a new holder by cloning every item in every list through its own Clone method,
        ''' and copies the scalar settings across. The flags passed to Clone differ by type, for
        ''' example False for load combinations.
        ''' </summary>
        Public Function Clone() As TunnelSegmentSectionHolder
            Dim NTS As New TunnelSegmentSectionHolder
            For Each p In PANELS
                NTS.PANELS.Add(p.Clone(True))
            Next

            For Each J In JOINTS
                NTS.JOINTS.Add(J.Clone(True))
            Next
            For Each R In RINGTEMPLATES
                NTS.RINGTEMPLATES.Add(R.Clone(True, True))
            Next

            For Each R In LOADCOMBS
                NTS.LOADCOMBS.Add(R.Clone(False))
            Next

            For Each R In TBMPROFILES
                NTS.TBMPROFILES.Add(R.Clone(True))
            Next

            NTS.ReduceConcreteForTBMinstallCheck = ReduceConcreteForTBMinstallCheck
            NTS.LoadFactorForSegmentalLiningHanging = LoadFactorForSegmentalLiningHanging
            NTS.LoadFactorForGasketSealChecks = LoadFactorForGasketSealChecks
            For Each R In GASKETS
                NTS.GASKETS.Add(R.Clone(True))
            Next
            NTS.MinSegmentEccentricity = MinSegmentEccentricity
            Return (NTS)
        End Function

        ''' <summary>
        ''' Replaces any existing combinations with four defaults in this order: SLS, ULS, seismic
        ''' operating, seismic maximum.
        ''' </summary>
        Public Sub SetDefaultCombs()
            LOADCOMBS.Clear()
            LOADCOMBS.Add(SegmentalLiningLoadComb.SetSLS)
            LOADCOMBS.Add(SegmentalLiningLoadComb.SetULS)
            LOADCOMBS.Add(SegmentalLiningLoadComb.SetFactorsSeismicOperatingDesignEQ)
            LOADCOMBS.Add(SegmentalLiningLoadComb.SetFactorsSeismicMaxDesignEQ)
        End Sub
        ''' <summary>
        ''' Bursting load factor: the largest TBMramShoe among combinations that are neither seismic
        ''' nor SLS, with a floor of 1.2. For example, a ULS value of 1.5 gives 1.5, a value of 1.0
        ''' gives 1.2, and an empty list gives 1.2.
        ''' </summary>
        Public Function LF_Bursting() As Double
            Dim J = 1.2
            For Each c In LOADCOMBS
                If c.IsEQ = False And c.IsSLS = False Then
                    J = Math.Max(J, c.TBMramShoe)
                End If
            Next

            Return (J)

        End Function
        ''' <summary>
        ''' Converts each panel, joint, template and TBM profile through its own ModifyUnits method;
        ''' TBM profiles also receive the new unit system. MinSegmentEccentricity is scaled by the
        ''' length factor Dx and, when rounding, kept to three more decimals than rDx.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean, ByVal MyUnew As Integer)
            For Each P As SegmentalLining In PANELS
                P.ModifyUnits(U, DoRound)
            Next
            For Each J As SegmentalJoint In JOINTS
                J.ModifyUnits(U, DoRound)
            Next
            For Each J As TunnelRingTemplate In RINGTEMPLATES
                J.ModifyUnits(U, DoRound)
            Next
            For Each P In TBMPROFILES
                P.ModifyUnits(U, DoRound, MyUnew)
            Next
            MinSegmentEccentricity *= U.Dx
            If DoRound Then MinSegmentEccentricity = Math.Round(MinSegmentEccentricity, U.rDx + 3)
        End Sub

    End Class

    Partial Public Class SegmentalJointResultHolder
        Public RingIndex As Integer
        Public RingTemplate As String
        Public ContactResistance As Double
        Public ContactTBMstress As Double
        Public RAT_ContactStress As Double
        Public BurstForceVertical As Double
        Public BurstForceCircumferencial As Double
        Public MinReinfBurstingLong As Double
        Public MinReinfBurstingRadial As Double
        Public EdgeShearStressMax As Double
        Public HoopEdgeConcreteShearStrength As Double
        Public MTmax As Double
        Public FSTorsion_Friction As Double = -1.0
        Public FSTorsion_ConcreteShear As Double = -1.0
        Public MTmaxVc As Double
        Public GasketResults As New List(Of TunnelGasketResults)
        Public ErectionBoltResults As New List(Of TunnelTopPanelHangingBoltResults)
        Public MyXML As New MOD_XmlResults.MyXML_Result
        Public L As New List(Of SegmentalJointResults)
        ''' <summary>
        ''' Returns the largest value found in the st arrays across all joint results. Because it
        ''' starts at 0, the result is never negative, and an empty L gives 0.
        ''' </summary>
        Public Function ReturnMaxJointStress() As Double
            Dim mx As Double = 0
            For Each J In L
                mx = Math.Max(mx, Mod_Math.Array_FindMax(J.RT.st, -1))
            Next

            Return (mx)

        End Function
        ''' <summary>
        ''' These shared flags apply to every instance at once, not to one ring.
        ''' </summary>
        Public Shared ShowAllResults As Boolean
        Public Shared ShowJointRotations As Boolean
        Public Shared ShowSoilLoss As Boolean
        Public Shared ShowFlowRate As Boolean
        ''' <summary>
        ''' Clears only the TBM check values and replaces MyXML. The joint results in L, the gasket
        ''' and bolt result lists, ring identity and edge shear fields are left unchanged. Both
        ''' torsion factors return to -1, the value they start with.
        ''' </summary>
        Public Sub ResetTBMchecks()
            ContactResistance = 0.0
            ContactTBMstress = 0.0
            RAT_ContactStress = 0.0
            BurstForceVertical = 0.0
            BurstForceCircumferencial = 0.0
            MinReinfBurstingLong = 0.0
            MinReinfBurstingRadial = 0.0
            MTmax = 0
            FSTorsion_Friction = -1
            FSTorsion_ConcreteShear = -1
            MTmaxVc = 0
            MyXML = New MOD_XmlResults.MyXML_Result

        End Sub


    End Class

End Module

End Namespace
