' Redesigns a slab support's concrete section, and also passes thermal and out-of-plane
' adjustments into support forces for each stage. Redesign_SlabSupport scans every calculated
' design section for the active stage of this support with the largest stress check. It builds
' load combinations for that stage and runs the RC optimizer on the support's section. On success
' it re-runs support design wherever the support appears. The thermal routines copy Fx into
' FxBasic, compute Pthermal from temperature, coefficient, beta, steel E and strut area, then
' store their sum back in Fx. SupportStageProperties holds one stage's settings, with unit
' conversion, cloning and XML round-tripping.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Steel
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_Soils
Imports DEEPEX2014.MOD_Support_Realignment
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Stage_Case
Imports DEEPEX2014.MOD_SoilCodes

Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Public Class Support_New

        ''' <summary>
        ''' Returns True only if the optimizer accepts a section; the redesigned section is written
        ''' into MySTRS(MyS.Index), and the optimizer's text report goes to MyResult. Returns False
        ''' when no design section yields a governing stage, or when any step after that throws,
        ''' since every exception is swallowed.
        ''' </summary>
        Public Function Redesign_SlabSupport(ByRef MyS As MOD_Supports.Support, _
                                                ByRef MySTRS() As ConcreteSection, _
                                                ByRef MyResult As String, _
                                                ByRef MyC As ConcreteCode, _
                                                ByRef ConcreteCodeIndex As Integer, _
                                                ByRef MyU As Integer, _
                                                ByRef DS() As DesignSection, _
                                                         ByRef iSP As Integer, _
                                                         ByRef DS_Index As Integer, _
                                                         ByRef tempFile1 As String, _
                                                         ByRef JobName1 As String, _
                                                         ByRef P3 As Project3D_Deep) As Boolean

            Dim JJ As Integer
            Dim STR_Index As Integer
            Dim MyLoads() As MOD_Loads.BeamLoad
            Dim bResult As Boolean = False

            ' The support's Index doubles as the index of its concrete section in MySTRS.
            STR_Index = MyS.Index
            Dim MaxT As Double = 0.0#
            Dim MaxFSU As Double = 0.0#

            Dim iDS As Integer = -1
            Dim iSP2 As Integer = -1
            Dim iStage As Integer = -1
            Dim UseSeismic As Boolean = False
            Dim Gsc As MOD_SoilCodes.General_SoilCode
            Dim Note1 As String
            Dim SpacerLine As String
            Dim tIndex As Integer
            Dim siCode As Integer
            Dim MyRes As Double
            Dim MySts As Double


            Dim TX As Integer
            Dim I As Integer
            Dim TotTX As Integer
            Dim Ploads() As Double
            Dim Vx() As Double
            Dim Vy() As Double
            Dim ML() As Double
            Dim Mt() As Double
            Dim MR() As Double
            Dim UserCodeIndex As Integer
            Dim Trussnum As Integer = 0

            ' One soil-code object is built here and reused for every stage and section in the
            ' update pass below.
            Gsc = New General_SoilCode(Trussnum)

            SpacerLine = ControlChars.Tab


            iDS = -1
            iSP2 = -1
            iStage = -1

            ' Material indices read from the section; they are not passed on further down.
            tIndex = MySTRS(STR_Index).ConcMatIndex
            siCode = MySTRS(STR_Index).RebarMatIndex

            'Compute maximum strutloads
            Dim FS_MIN As Double = 1.0#
            Try
                ' Each calculated design section that contains a support with the same Index and
                ' Type is searched over all its stages. The support's own IsActive flags decide
                ' which stages count. The stage with the largest StressCheck sets iDS, iSP2 and
                ' iStage. An exception in one section skips the rest of that section only.
                For I = 0 To DS.GetUpperBound(0)
                    If DS(I).IsCalculated Then
                        Try
                            TotTX = DS(I).GetNumberOfStages
                            For sp = 0 To DS(I).Supports.Count - 1
                                If DS(I).Supports(sp).Index = MyS.Index And DS(I).Supports(sp).Type = MyS.Type Then
                                    For TX = 0 To TotTX
                                        If MyS.IsActive(TX) Then
                                            MaxT = Math.Max(MaxT, DS(I).Supports(sp).Fx(TX))
                                            ' The comparison is strict and starts from 0, so a
                                            ' stage is picked only if its StressCheck is positive.
                                            ' On ties the first one found is kept.
                                            If DS(I).Supports(sp).StressCheck(TX) > MaxFSU Then
                                                iSP2 = sp
                                                iDS = I
                                                iStage = TX
                                                MaxFSU = DS(I).Supports(sp).StressCheck(TX)
                                                FS_MIN = DS(I).Supports(sp).FS_ULT(TX)
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        Catch exT As Exception

                        End Try

                    End If
                Next
            Catch ex As Exception

            End Try


            ' No matching active support with a positive stress check was found, so nothing is
            ' redesigned and False is returned.
            If iSP2 < 0 Then Return bResult

            ' Both bar bounds given to the optimizer come from the governing section's DEEP_RED
            ' settings: the D of its minimum bar and the D of its maximum bar.
            MySts = DS(iDS).DEEP_RED.SLB_MinBar.D
            MyRes = DS(iDS).DEEP_RED.SLB_MaxBar.D

            ' Seismic detailing is used only when the governing section asks for the high-seismic
            ' check and the governing stage has EQ_Use set on Staging(0).
            If DS(iDS).ExamineHighSeismicReinfRequire Then
                If DS(iDS).Staging(0).S(iStage).EQ_Use = True Then UseSeismic = True
            End If

            Dim Max_Mx_Slab As Double = 1.0#
            Dim kStrength As Double = 1.0#
            ' The combination arrays read below come from this call for the governing support and
            ' stage. If Ploads is left as Nothing, GetUpperBound throws, the outer Catch swallows
            ' it and False is returned.
            DetermineSlabSupportCombinations(DS(iDS).Supports(iSP2), iStage, Ploads, Vy, Vx, ML, MR, Mt, Max_Mx_Slab, kStrength, DS(iDS).UseFE)

            Try
                TX = Ploads.GetUpperBound(0)
                ' One BeamLoad is made per combination, each with a design factor of 1.0 in DsP,
                ' so the two arrays stay the same length.
                ReDim MyLoads(TX)
                Dim DsP(TX) As Double
                For TX = 0 To Ploads.GetUpperBound(0)
                    DsP(TX) = 1.0#
                    MyLoads(TX).P = Ploads(TX)
                    MyLoads(TX).Mx = ML(TX)
                    MyLoads(TX).Myy = MR(TX)
                    MyLoads(TX).T = Mt(TX)
                    ' The shears are assigned crosswise: the load's Vx takes the Vy combination,
                    ' and its Vy takes the Vx combination.
                    MyLoads(TX).Vx = Vy(TX)
                    MyLoads(TX).Vy = Vx(TX)
                Next

                Dim s1 As New RCsolver
                ' Concrete code settings come from the governing section. The project information
                ' passed below comes from DS(0).
                s1.PassConcreteCodeSettings(ConcreteCodes(DS(iDS).ConcCodeIndex), DS(iDS).ConcCodeIndex)
                bResult = s1.OptimizeConcreteSection(MySTRS(STR_Index), False, MyC, ConcreteCodeIndex, UseSeismic, DS(0).ProjectInfo, 0.0#, False, DsP, MyLoads, MySts, MyRes, P3.RebarSteel, P3.Concrete, MyResult, DS(iDS).SizeStandard, False, False, 1, -1, -1.0#, False)

                If bResult Then

                    'Update Supports in Upper Level Walls


                    For I = 0 To DS.GetUpperBound(0)
                        ' The stage count is read before the IsCalculated check, so it is read for
                        ' uncalculated sections too.
                        TotTX = DS(I).GetNumberOfStages
                        If DS(I).IsCalculated Then
                            ' The first enabled entry of the multiple-code list supplies
                            ' UserCodeIndex. The variable is not reset between sections. A section
                            ' without multiple codes therefore reuses the value left by an earlier
                            ' section, or 0 if none set it.
                            If DS(I).Staging(0).S(0).UseMultipleCodes Then
                                For JJ = 0 To DS(I).Staging(0).S(0).MultCode.Count - 1
                                    If DS(I).Staging(0).S(0).Mult_Codes(JJ) Then
                                        UserCodeIndex = DS(I).Staging(0).S(0).MultCode(JJ).UserCodeIndex
                                        Exit For
                                    End If
                                Next
                            End If

                            Try
                                For sp = 0 To DS(I).Supports.Count - 1
                                    If DS(I).Supports(sp).Type = MyS.Type And DS(I).Supports(sp).Index = MyS.Index Then
                                        For TX = 0 To TotTX
                                            Try

                                                ' Activity is taken from the support passed in, not
                                                ' from the copy found in this section.
                                                If MyS.IsActive(TX) Then
                                                    'Update User Code Temp
                                                    DS(I).Return_TempUserCode(TX, UserCodeIndex, Gsc)
                                                    ' Return_TempUserCode must run first, because it
                                                    ' loads this stage's code into Gsc, which
                                                    ' Update_SupportDesign then uses. A failure here
                                                    ' skips only this stage.
                                                    Update_SupportDesign(TX, DS(I).Supports, DS(I).MyWall(DS(I).Supports(sp).WallIndex), P3.Borings(DS(I).BoringIndex), DS(I).ProjectInfo.UnitSystem, P3.Soils, Gsc, DS(I), I, DS(I).UseCustomLineMode, False, Note1, SpacerLine, P3)
                                                End If
                                            Catch ex As Exception

                                            End Try

                                        Next
                                    End If

                                Next
                            Catch ex As Exception

                            End Try

                        End If
                    Next

                End If

            Catch ex As Exception

            End Try

            Return bResult
        End Function

        ''' <summary>
        ''' Updates the Pthermal variable from the MyXML variable for all stages
        ''' </summary>
        ''' <param name="MyS"></param>
        ''' <param name="MyN"></param>
        ''' <remarks></remarks>
        Public Sub PassThermalLoadsToSupports(ByRef MyS As List(Of Support), _
                                                  ByRef MyN As Integer, ByRef P3 As Project3D_Deep)

            Dim J As Integer
            ' An empty list returns at once. Otherwise every support gets the thermal update for
            ' the single stage MyN.
            If MyS.Count = 0 Then Exit Sub

            For J = 0 To MyS.Count - 1
                PassThermalLoadsToSupport(MyS(J), MyN, P3)
            Next

        End Sub

        ''' <summary>
        ''' Works like the overload above, but passes OptNL on to each support.
        ''' </summary>
        Public Sub PassThermalLoadsToSupports(ByRef MyS As List(Of Support), _
                                                  ByRef MyN As Integer, ByRef OptNL As Boolean, ByRef P3 As Project3D_Deep)

            Dim J As Integer
            If MyS.Count = 0 Then Exit Sub

            For J = 0 To MyS.Count - 1
                PassThermalLoadsToSupport(MyS(J), MyN, OptNL, P3)
            Next

        End Sub
        ''' <summary>
        ''' Runs the thermal update for every stage index covered by each support's IsActive array.
        ''' An exception stops the remaining stages of that support but not the later supports.
        ''' </summary>
        Public Sub PassThermalLoadsToSupportsAllStages(ByRef MyS As List(Of Support), ByRef OptNL As Boolean, ByRef P3 As Project3D_Deep)

            Dim J As Integer
            If MyS.Count = 0 Then Exit Sub

            For J = 0 To MyS.Count - 1
                Try
                    For I = 0 To MyS(J).IsActive.GetUpperBound(0)
                        PassThermalLoadsToSupport(MyS(J), I, OptNL, P3)
                    Next
                Catch ex As Exception

                End Try

            Next

        End Sub
        ''' <summary>
        ''' Updates the Pthermal variable from the MyXML variable
        ''' </summary>
        ''' <param name="MyS"></param>
        ''' <param name="MyN"></param>
        ''' <remarks></remarks>
        Public Sub PassThermalLoadsToSupport(ByRef MyS As Support, _
                                                ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            ' Whatever Fx holds at call time becomes FxBasic, and the thermal part is then added
            ' on top of it.
            MyS.FxBasic(MyN) = MyS.Fx(MyN)
            If MyS.IsActive(MyN) = True Then
                ' Only Type 1 and Type 2 supports get a thermal load. Other types, and inactive
                ' stages, have Pthermal set to 0 and Fx left unchanged.
                If MyS.Type = 1 Or MyS.Type = 2 Then
                    ' StrutSectionType 1 reads the main section of the hydraulic strut at
                    ' MyS.Index, and 0 reads the ordinary strut at the same index. For any other
                    ' value no thermal load is computed, yet Fx is still set from the Pthermal
                    ' already stored.
                    Select Case MyS.StrutSectionType
                        Case 1
                            PassThermalToStrut(MyN, MyS, P3.HydraulicStruts(MyS.Index).MainStrutSection, P3.GeneralInfo, MyS.MyXML(MyN), P3)
                        Case 0
                            PassThermalToStrut(MyN, MyS, P3.Struts(MyS.Index), P3.GeneralInfo, MyS.MyXML(MyN), P3)
                    End Select
                    ' Example: with FxBasic 300 and Pthermal 45, Fx becomes 345 in the same force
                    ' units.
                    MyS.Fx(MyN) = MyS.FxBasic(MyN) + MyS.Pthermal(MyN)
                Else
                    MyS.Pthermal(MyN) = 0.0#
                End If
            Else
                MyS.Pthermal(MyN) = 0.0#
            End If
        End Sub

        Public Sub PassThermalLoadsToSupport(ByRef MyS As Support, _
                                 ByRef MyN As Integer, ByRef OptNL As Boolean, ByRef P3 As Project3D_Deep)
            ' When OptNL is False this defers to the overload without it.
            If OptNL Then
                MyS.FxBasic(MyN) = MyS.Fx(MyN)
                If MyS.IsActive(MyN) = True Then
                    If MyS.Type = 1 Or MyS.Type = 2 Then
                        ' When a Type 1 support has a nonzero ThermalE, both Pthermal and Fx are
                        ' left as they were, apart from FxBasic being refreshed above.
                        If MyS.ThermalE(MyN) <> 0 And MyS.Type = 1 Then
                        Else
                            ' Unlike the Select Case in the other overload, any nonzero
                            ' StrutSectionType uses the hydraulic strut's section here.
                            If MyS.StrutSectionType <> 0 Then
                                PassThermalToStrut(MyN, MyS, P3.HydraulicStruts(MyS.Index).MainStrutSection, P3.GeneralInfo, MyS.MyXML(MyN), P3)
                            Else
                                PassThermalToStrut(MyN, MyS, P3.Struts(MyS.Index), P3.GeneralInfo, MyS.MyXML(MyN), P3)
                            End If
                            MyS.Fx(MyN) = MyS.FxBasic(MyN) + MyS.Pthermal(MyN)
                        End If
                    Else
                        MyS.Pthermal(MyN) = 0.0#
                    End If
                Else
                    MyS.Pthermal(MyN) = 0.0#
                End If
            Else
                PassThermalLoadsToSupport(MyS, MyN, P3)

            End If

        End Sub
        ''' <summary>
        ''' Updates the PThermal strutload force from the thermal strain amount and E value
        ''' Modification for Hydraulic struts, DEEPEX 6.2 thorough DEEPEX 6.5 did not pass back strut force of hydraulic strut
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <param name="MySP"></param>
        ''' <remarks></remarks>
        Public Sub PassThermalToStrut(ByRef MyN As Integer, ByRef MySP As Support, _
                                          ByRef MySTR As Strut, ByRef MyI As ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef P3 As Project3D_Deep)

            ' A zero temperature change gives Pthermal 0 and writes no calculation lines to MyXML.
            If MySP.Temperature(MyN) <> 0 Then
                MySP.Pthermal(MyN) = ThermalStrutLoad(MyN, MySP, MySTR, MyI, MyXML, P3)
            Else
                MySP.Pthermal(MyN) = 0.0#
            End If
        End Sub

        ''' <summary>
        ''' Returns the thermal force for stage MyN using the strut's section area and the support's
        ''' temperature and BetaTemp. The elastic modulus is always taken from P3.Steel(0).
        ''' </summary>
        Public Function ThermalStrutLoad(ByRef MyN As Integer, ByRef MySP As Support, _
                                         ByRef STR As Strut, ByRef MyI As ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef P3 As Project3D_Deep) As Double


            Dim Ast As Double
            Dim C As Double
            Dim BetaF As Double


            Ast = STR.BM.A
            ' A double member counts twice its single-section area.
            If STR.IsDoubleMember = True Then Ast *= 2
            C = 0.0000065
            ' When UnitSystem is above 1, the coefficient is scaled by 1.8, giving 0.0000117.
            If MyI.UnitSystem > 1 Then C *= 1.8
            BetaF = MySP.BetaTemp
            ThermalStrutLoad = ThermalStrutLoadEq(Ast, P3.Steel(0).E, C, MySP.Lfree, MySP.Temperature(MyN), MyI, BetaF, MyXML)
        End Function

        ''' <summary>
        ''' Thermal Load calculation
        ''' </summary>
        ''' <param name="Ast">Area of strut</param>
        ''' <param name="Esteel">Elastic Modulus</param>
        ''' <param name="C">Thermal coefficient </param>
        ''' <param name="L">Strut length</param>
        ''' <param name="Temperature">Change in temperature</param>
        ''' <param name="MyI">Global Settings Info</param>
        ''' <param name="BetaFactor">Reduction factor after nth member</param>
        ''' <returns>Thermal Load P</returns>
        ''' <remarks>Thermal strains contribute electively to the displacement of the wall.</remarks>
        Public Function ThermalStrutLoadEq(ByRef Ast As Double, ByRef Esteel As Double, ByRef C As Double, ByRef L As Double, _
                                                ByRef Temperature As Double, ByRef MyI As ProjectInformation, ByRef BetaFactor As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            ' Returns the full-restraint thermal force E·C·ΔT·β·A·ConvFY. Each step is recorded in
            ' MyXML with rounded values, but the returned value is not rounded. Example: C
            ' 0.0000065, ΔT 20 and β 1 give a strain of 0.00013. With E 29000 the stress is 3.77,
            ' and with A 10 and ConvFY 1 the force is 37.7.
            Dim ThermalStrain As Double
            Dim Pthermal As Double
            ' BetaFactor scales the free thermal strain before it is turned into stress.
            ThermalStrain = C * Temperature * BetaFactor
            MyXML.Add_ThreeParameterMultiply("Thermal strain " & GREEK_Epsilon, "t", "C", "t", GREEK_DELTA_CAP, "Temp", GREEK_BETA, "temp", Math.Round(C, 8), Math.Round(Temperature, 2), Math.Round(BetaFactor, 3), Math.Round(ThermalStrain, 5), " ")

            Pthermal = Esteel * ThermalStrain
            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "temp", "E", "st", GREEK_Epsilon, "t", Math.Round(Pthermal, MyI.RoundF + 1), MyI.UnitE)
            ' ConvFY converts stress times area into the project's force unit.
            Pthermal = Pthermal * Ast * MyI.ConvFY
            MyXML.Add_TwoParameterMultiply("Thermal axial force F", "temp", GREEK_Sigma, "temp", "A", "st", Math.Round(Pthermal, MyI.RoundF), MyI.UnitF)

            Return Pthermal
        End Function

        ''' <summary>
        ''' Applies the single-support adjustment to each support in the list. An empty list does
        ''' nothing.
        ''' </summary>
        Public Sub AdjustReactionForOutOfPlane(ByRef SP As List(Of Support))
            If SP.Count = 0 Then Exit Sub
            For I = 0 To SP.Count - 1
                AdjustReactionForOutOfPlane(SP(I))
            Next
        End Sub

        ''' <summary>
        ''' Forces of Types 0, 1 and 2 are divided by the cosine of AnglePlane, which is given in
        ''' degrees. Other types keep a factor of 1 and are left untouched.
        ''' </summary>
        Public Sub AdjustReactionForOutOfPlane(ByRef SP As Support)


            Dim Fact As Double = 1.0#
            Select Case SP.Type
                Case 0, 1, 2
                    Fact = Math.Cos(SP.AnglePlane * Math.PI / 180.0#)
                    GoTo done
                Case Else
                    Fact = 1.0
                    GoTo done
            End Select
done:
            ' Example: at an angle of 60° the cosine is 0.5, so the factor becomes 2 and an Fx of
            ' 100 becomes 200. At 0° the cosine is exactly 1, so nothing changes. Only active
            ' stages are scaled, and Fx and FxBasic are scaled together so their difference stays
            ' proportional.
            If Fact <> 1.0# Then
                Fact = 1 / Fact
                For X = 0 To SP.IsActive.GetUpperBound(0)

                    If SP.IsActive(X) Then
                        SP.Fx(X) *= Fact
                        SP.FxBasic(X) *= Fact

                    End If


                Next
            End If



        End Sub

    End Class

    ''' <summary>
    ''' Per-stage settings of one support: activity, prestress, thermal inputs, the slab-plug flag
    ''' and the accidental loads.
    ''' </summary>
    Public Class SupportStageProperties
        Public MyN As Integer
        Public IsActive As Boolean
        Public IsPrestressed As Boolean
        Public Prestress As Double
        Public ThermalE As Double
        Public Temperature As Double
        Public TreatSlabAsPlug As Boolean

        Public PaccidentY As Double
        Public PaccidentH As Double
        Public wL As Double


        ''' <summary>
        ''' Prestress and both accidental loads are multiplied by the force factor u.F and, if
        ''' DoRound, rounded to u.rF digits. ThermalE and wL are left as they are. The temperature
        ''' is converted only when ConvertTemp is set, towards Celsius when ConvertToC is set and
        ''' otherwise towards Fahrenheit, then rounded to 2 digits.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean, ByRef ConvertTemp As Boolean, ByRef ConvertToC As Boolean)
            Me.Prestress *= u.F
            Me.PaccidentH *= u.F
            Me.PaccidentY *= u.F
            If DoRound Then
                Me.Prestress = Math.Round(Me.Prestress, u.rF)
                Me.PaccidentY = Math.Round(Me.PaccidentY, u.rF)
                Me.PaccidentH = Math.Round(Me.PaccidentH, u.rF)
            End If
            If ConvertTemp Then
                If ConvertToC Then
                    Me.Temperature = Temperature_ConvertFtoC(Temperature)
                Else
                    Me.Temperature = Temperature_ConvertCtoF(Temperature)
                End If
                If DoRound Then Me.Temperature = Math.Round(Me.Temperature, 2)


            End If

        End Sub

        ''' <summary>
        ''' Field-by-field copy. wL is not among the copied fields, so the copy starts with wL at 0.
        ''' </summary>
        Public Function Clone() As SupportStageProperties
            Dim mys As New SupportStageProperties
            mys.MyN = MyN
            mys.IsActive = IsActive
            mys.IsPrestressed = IsPrestressed
            mys.Prestress = Prestress
            mys.ThermalE = ThermalE
            mys.Temperature = Temperature
            mys.TreatSlabAsPlug = TreatSlabAsPlug
            mys.PaccidentH = PaccidentH
            mys.PaccidentY = PaccidentY

            Return mys
        End Function
        ''' <summary>
        ''' Writes one element named GENNAME, with ID "list", holding each item's element. Each
        ''' item's ID is its zero-based position in the list.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of SupportStageProperties))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            Dim index As Integer = -1
            For Each s As SupportStageProperties In L : index += 1
                s.WriteToXML(w, index) : Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L before filling it, so any earlier contents are lost. Only child nodes named
        ''' SupportStageProperties are read, and items come back in document order. The caller
        ''' passes the child nodes of the list element.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of SupportStageProperties))
            L.Clear()
            Dim s As SupportStageProperties
            For Each XC As Xml.XmlNode In wn
                Select Case XC.LocalName
                    Case "SupportStageProperties" : s = New SupportStageProperties : s.ReadXML(XC.ChildNodes)
                        L.Add(s)
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Values are written through Visual Basic's implicit string conversion and read back by
        ''' ReadXML with CInt, CBool and CDbl. Both sides follow the current culture. wL is neither
        ''' written nor read.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "SupportStageProperties")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("MyN", MyN)
            w.WriteElementString("IsActive", IsActive)
            w.WriteElementString("IsPrestressed", IsPrestressed)
            w.WriteElementString("Prestress", Prestress)

            w.WriteElementString("ThermalE", ThermalE)
            w.WriteElementString("Temperature", Temperature)
            w.WriteElementString("TreatSlabAsPlug", TreatSlabAsPlug)
            w.WriteElementString("PaccidentH", PaccidentH)
            w.WriteElementString("PaccidentY", PaccidentY)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unknown element names are ignored, and fields whose elements are missing keep their
        ''' current values. Text that cannot be converted raises an exception.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each XN As Xml.XmlNode In wn
                Select Case XN.LocalName
                    Case "MyN" : MyN = CInt(XN.InnerText)
                    Case "IsActive" : IsActive = CBool(XN.InnerText)
                    Case "IsPrestressed" : IsPrestressed = CBool(XN.InnerText)
                    Case "Prestress" : Prestress = CDbl(XN.InnerText)

                    Case "ThermalE" : ThermalE = CDbl(XN.InnerText)
                    Case "Temperature" : Temperature = CDbl(XN.InnerText)
                    Case "TreatSlabAsPlug" : TreatSlabAsPlug = CBool(XN.InnerText)
                    Case "PaccidentH" : PaccidentH = CDbl(XN.InnerText)
                    Case "PaccidentY" : PaccidentY = CDbl(XN.InnerText)
                End Select
            Next
        End Sub
    End Class
End Module
End Namespace
