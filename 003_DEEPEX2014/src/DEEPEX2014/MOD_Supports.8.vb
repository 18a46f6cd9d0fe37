Option Strict Off
Option Explicit On
Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Public Class Support

        'the input EI and EA and S (spacing)s are the values per meter excluding those of the core members of a Brace strut
        'This limitation is corrected for the core members where we provide the axial stiffness of the core member as EA

        'total stage load after successful equilibrium calculation ???

        'Support load capacity checks

        '  tension and compression load capacities of support as multiplied by the uninity check
        '--------------------------------------------------------------------------------------------------------------------
        '"Generally the Project Specifications shall stipulate a safety factor for anchors that is consistent with the
        'engineering properties of the soil mass, the property of ground water present non planning, designing and installing
        '    of the anchors, quality control procedures for building the anching works and monitoring/testing ..."
        'american DOT and Ontaro GEOTECHNICAL study, teh above factor originally proposed by GSI (Gold and Shefct 1984)
        'Alps is 1.33, Bauer is 1.5 and in the california safety version located here below.
        '--------------------------------------------------------------------------------------------------------------------
        'equals to F<= Ful /FoS, Fult= user input, the calcualtion limit will be the smaller for an anchor or the theoritcal ultiamte capacity of the supported element, such as the squeezing out criterion for walls etc.

        'These are as obtained form the analysis of the supports for all combinations that correspond to the individual stage considered
        'in DEEPEX these are used in the above form for reporting of extreme values fromt eh entire analysis stage for further loads etc.


        'the MSE Anchor ones Presently used for the horizontal soil loads!


        ''' <summary>
        ''' Adds the same value to every entry of R.q, one per point of the base slab result. An
        ''' empty q leaves R unchanged. val is only read, never changed.
        ''' </summary>
        Public Sub AddValueToBaseReaction(ByRef R As MOD_BaseSlabResults.BaseSlabStageResults,
                                                                            ByRef val As Double)
            For i = 0 To R.q.GetUpperBound(0)
                R.q(i) += val
            Next
        End Sub
        ''' <summary>
        ''' n is the last stage index, not the count. n = 4 gives five entries (0 to 4) in every
        ''' stage array and in SoilReinfStageParam.
        ''' </summary>
        Public Sub ResizeStageInput(ByRef n As Integer)
            'n is the number of stages to redimension the arrays for,  n = tags.GetUpperBound(0)

            ReDim Preserve AutoLength(n)
            ' ReDim Preserve keeps the values up to the smaller of the old and new bound, and new
            ' entries start at 0 or False. Going from 3 stages to 5 keeps stages 0 to 2 and leaves
            ' stages 3 and 4 at zero. A new per-stage array has to be added here and to the
            ' StageParameter loop in WriteToXML, or writing will index past its end.
            ReDim Preserve Fx(n)
            ReDim Preserve FxBasic(n)
            ReDim Preserve RmaxDYNAMIC(n)     'THE PER STAGE ANALYSIS +
            ReDim Preserve RminDYNAMIC(n)
            ReDim Preserve FxST(n)
            ReDim Preserve FxEND(n)
            ReDim Preserve Prestress(n)
            ReDim Preserve IsActive(n)
            ReDim Preserve IsFixedatEnd(n)
            ReDim Preserve IsFixedatWall(n)
            ReDim Preserve IsPrestressed(n)
            ReDim Preserve Pall(n)
            ReDim Preserve Pthermal(n)
            ReDim Preserve PallGEO(n)
            ReDim Preserve PallSTR(n)
            ReDim Preserve Prestress(n)
            ReDim Preserve Pult(n)
            ReDim Preserve PultGEO(n)
            ReDim Preserve PultSTR(n)

            ReDim Preserve ResultsExist(n)
            ReDim Preserve StressCheck(n)
            ReDim Preserve wL(n)
            ReDim Preserve ThermalE(n)
            ReDim Preserve TreatSlabAsPlug(n)
            ReDim Preserve PaccidentH(n)
            ReDim Preserve PaccidentY(n)
            ReDim Preserve Temperature(n)

            ReDim Preserve MSE_DirectFSsliding(n)
            ReDim Preserve MSE_Eccentricity(n)

            ' An empty list is filled with new default entries, one per stage.
            If SoilReinfStageParam.Count = 0 Then
                For i = 0 To n
                    SoilReinfStageParam.Add(New MOD_SoilReinforcement.SoilReinforcementStageParameters)
                Next
            Else
                ' Removes from the end backward so the indices still to be removed stay valid.
                ' With Count = 5 and n = 2, entries 4 and 3 are removed and 3 are left.
                If n < SoilReinfStageParam.Count - 1 Then
                    For i = SoilReinfStageParam.Count - 1 To n + 1 Step -1
                        SoilReinfStageParam.RemoveAt(i)
                    Next
                ElseIf n > SoilReinfStageParam.Count - 1 Then
                    ' New stages start from the parameters of the last existing stage, unlike the
                    ' arrays, where new stages start at zero.
                    For i = SoilReinfStageParam.Count To n
                        SoilReinfStageParam.Add(SoilReinfStageParam.Item(SoilReinfStageParam.Count - 1).Clone)
                    Next
                End If
            End If

        End Sub
        ''' <summary>
        ''' Returns True as soon as any stage treats the slab as a plug, and False when none does or
        ''' the array is empty.
        ''' </summary>
        Public Function FEsimulateAsbase()

            For j = 0 To TreatSlabAsPlug.GetUpperBound(0)
                If TreatSlabAsPlug(j) = True Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Writes a wrapper element named GENNAME with ID "list", followed by one child per
        ''' support. ReadXMLlist expects the child nodes of this wrapper.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter,
                                       ByRef sl As List(Of Support),
                                       ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")

            Dim I As Integer = -1
            For Each S0 As Support In sl
                I += 1
                S0.WriteToXML(w, I)
            Next


            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Writing also changes the object. ResizeStageInput runs first and aligns every stage
        ''' array and SoilReinfStageParam to the length of IsActive.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "Support")
            w.WriteStartElement(GENNAME)    '<Support ID="i" >
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Tag", Tag)
            ' Doubles, Integers and Booleans are turned into text by implicit conversion, which
            ' uses the current culture. The file has to be read back with the same number format.
            w.WriteElementString("Angle", Angle)
            w.WriteElementString("AnglePlane", AnglePlane)
            MOD_XML.WriteBooleanArrayToXM(w, "AllowAutoLength", AutoLength, "array")
            w.WriteElementString("AllowTension", AllowTension)
            w.WriteElementString("StrutSectionType", StrutSectionType)
            w.WriteElementString("ReleaseSlabVerticalEnds", ReleaseSlabVerticalEnds)
            w.WriteElementString("ReleaseEndReaction", ReleaseEndReaction)
            w.WriteElementString("EA", EA)
            w.WriteElementString("EI", EI)
            w.WriteElementString("ename", ename)
            w.WriteElementString("BaseSpringMethod", BaseSpringMethod)
            w.WriteElementString("BaseSubgradeReaction", BaseSubgradeReaction)
            w.WriteElementString("FSP_MAX", FSP_MAX)
            w.WriteElementString("FSP_MIN", FSP_MIN)
            w.WriteElementString("Index", Index)
            w.WriteElementString("IsPile", IsPile)
            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("IsSlave", IsSlave)
            w.WriteElementString("IsHelicalAnchor", IsHelicalAnchor)

            w.WriteElementString("kROT", kROT)
            w.WriteElementString("kT", kT)
            w.WriteElementString("Kx", Kx)
            w.WriteElementString("Lfix", Lfix)
            w.WriteElementString("Lfree", Lfree)
            w.WriteElementString("LuH", LuH)
            w.WriteElementString("LuV", LuV)
            w.WriteElementString("Rmax", Rmax)
            w.WriteElementString("Rmin", Rmin)
            w.WriteElementString("S", S)
            w.WriteElementString("Type", Type)
            w.WriteElementString("UseCustomUnbraced", UseCustomUnbraced)
            w.WriteElementString("UseElastoPlastic", UseElastoPlastic)
            w.WriteElementString("WallIndex", WallIndex)
            w.WriteElementString("WallIndexEnd", WallIndexEnd)
            w.WriteElementString("X", X)
            w.WriteElementString("Z", Z)
            w.WriteElementString("Rfix", Rfix)
            w.WriteElementString("MomentEffective", MomentEffective)
            w.WriteElementString("IsHelicalAnchor", IsHelicalAnchor)
            w.WriteElementString("WaleBeamIndex", WaleBeamIndex)
            w.WriteElementString("WaleBeamIndexEnd", WaleBeamIndexEnd)
            w.WriteElementString("MatIndex", MatIndex)
            w.WriteElementString("UseMaterialStiff", UseMaterialStiff)
            w.WriteElementString("MatType", MatType)
            w.WriteElementString("ELPL_stiff", ELPL_stiff)
            w.WriteElementString("Position", Position)
            w.WriteElementString("IsConnectedToHeelBlock", IsConnectedToHeelBlock)
            w.WriteElementString("HeelBlockConnectionIndex", HeelBlockConnectionIndex)
            w.WriteElementString("BetaTemp", BetaTemp)
            w.WriteElementString("AdjustStiffness", AdjustStiffness)
            w.WriteElementString("SharedSupportIndex", SharedSupportIndex)
            w.WriteElementString("ShareReactionload", ShareReactionload)
            w.WriteElementString("StiffAdjustPercent", StiffAdjustPercent)

            w.WriteElementString("MinEccentricity", MinEccentricity)
            w.WriteElementString("MinEccentricityY", MinEccentricityY)

            w.WriteElementString("IncludeSecondaryPY", IncludeSecondaryPY)

            w.WriteElementString("MSE_ConnectionStrengthType", MSE_ConnectionStrengthType)
            w.WriteElementString("MSE_ConnectionPercent", MSE_ConnectionPercent)
            w.WriteElementString("MSE_ConnectionStrengthUser", MSE_ConnectionStrengthUser)

            ' IsActive must not be Nothing. If it is empty, the upper bound is -1, every stage
            ' array is resized to empty, no StageParameter is written and SoilReinfStageParam is
            ' emptied.
            Dim numstages As Integer = IsActive.GetUpperBound(0)
            ' Without this resize, any stage array shorter than IsActive would throw inside the
            ' loop below.
            ResizeStageInput(numstages)

            w.WriteStartElement("StageParameters")    '<StageParameters>
            ' nStages is the last stage index, not the count. Three stages give nStages = 2 and
            ' StageParameter IDs 0, 1 and 2. It is written both as an attribute and as an element.
            w.WriteAttributeString("nStages", numstages)

            w.WriteElementString("nStages", numstages)
            ' Only the arrays listed here are saved per stage. RmaxDYNAMIC, RminDYNAMIC and the
            ' MSE_ arrays are resized above but not written.
            For i = 0 To numstages
                w.WriteStartElement("StageParameter")    '<StageParameter ID="%i%" >
                w.WriteAttributeString("ID", i)

                'contains all the stage input which may be different between stages
                w.WriteElementString("AutoLength", AutoLength(i))
                w.WriteElementString("Fx", Fx(i))
                w.WriteElementString("FxBasic", FxBasic(i))
                w.WriteElementString("FxST", FxST(i))
                w.WriteElementString("FxEND", FxEND(i))
                w.WriteElementString("Prestress", Prestress(i))
                w.WriteElementString("IsActive", IsActive(i))
                w.WriteElementString("IsFixedatEnd", IsFixedatEnd(i))
                w.WriteElementString("IsFixedatWall", IsFixedatWall(i))
                w.WriteElementString("IsPrestressed", IsPrestressed(i))
                w.WriteElementString("Pall", Pall(i))
                w.WriteElementString("Pthermal", Pthermal(i))
                w.WriteElementString("PallGEO", PallGEO(i))
                w.WriteElementString("PallSTR", PallSTR(i))
                w.WriteElementString("Prestress", Prestress(i))
                w.WriteElementString("Pult", Pult(i))
                w.WriteElementString("PultGEO", PultGEO(i))
                w.WriteElementString("PultSTR", PultSTR(i))
                w.WriteElementString("ResultsExist", ResultsExist(i))
                w.WriteElementString("StressCheck", StressCheck(i))
                w.WriteElementString("wL", wL(i))
                w.WriteElementString("ThermalE", ThermalE(i))
                w.WriteElementString("TreatSlabAsPlug", TreatSlabAsPlug(i))
                w.WriteElementString("PaccidentH", PaccidentH(i))
                w.WriteElementString("PaccidentY", PaccidentY(i))
                w.WriteElementString("Temperature", Temperature(i))
                w.WriteEndElement() '</StageParameter>
            Next
            w.WriteEndElement() '</StageParameters>

            ' MyPile must not be Nothing, because its data is written on every save, inside the
            ' Support element.
            MyPile.WriteToXML(w)
            ' One SoilReinfStageParam element is written per stage, with the stage index as its
            ' ID, after the pile data and before the Support element is closed.
            If SoilReinfStageParam.Count > 0 Then
                For i = 0 To SoilReinfStageParam.Count - 1
                    SoilReinfStageParam(i).WriteToXML(w, i, "SoilReinfStageParam")
                Next
            End If
            w.WriteEndElement() '</Support>
        End Sub
        ''' <summary>
        ''' Replaces the whole contents of sl. Nodes with any name other than "Support" are skipped,
        ''' so a node list without supports leaves sl empty.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef sl As List(Of Support))
            sl.Clear()

            For Each xnd As Xml.XmlNode In wn
                Select Case xnd.LocalName
                    Case "Support"

                        ' Each node is read into a new Support, so no values carry over from one
                        ' support to the next.
                        Dim S As New Support
                        S.ReadXML(xnd.ChildNodes)

                        sl.Add(S)

                End Select
            Next

        End Sub

    End Class



End Module
End Namespace
