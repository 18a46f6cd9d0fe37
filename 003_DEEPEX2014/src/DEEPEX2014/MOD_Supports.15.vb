' Runs two kinds of design check on one `Support_New`. The first rates a tieback or helical anchor
' for one stage. It takes a structural capacity from the steel section and a geotechnical capacity
' from the bonded zone or helix. It keeps the lesser of the two on the support arrays for that
' stage index and appends a readable trace to the `tempECHO` report. The second reduces a concrete
' or GFRP slab section to one design shear capacity and copies it into every stage's check object.
' It then runs either strength checks or allowable-stress checks; the allowable path also writes a
' crack-width report to a `.CRACK` file. Both methods work through `ByRef` arguments, so results,
' safety factors and report text return to the caller through those arguments.
Imports DeepEx2014.MOD_AutoSupportDIMENSIONING
Imports DeepEx2014.MOD_XmlResults
Imports DeepEx2014.RCAD.Reinforced_Models
Imports DeepEx2014.StringTables
Imports DeepEx2014.RCAD
Imports Microsoft.VisualBasic.FileIO.FileSystem

Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Public Class Support_New

        ''' <summary>
        ''' Fills `ResultsExist`, `PultSTR`, `PallSTR`, `PultGEO`, `PallGEO`, `Pult`, `Pall`,
        ''' `FS_GEO` and the calc-text arrays of `MySP` at slot `MyN`. Any exception inside the
        ''' `Try` ends the method quietly, keeping whatever was already written for this stage.
        ''' `FS_GeoBond`, `FS_ShaftHelical` and `FS_Bearing` are `ByRef`, so values set here stay
        ''' visible to the caller.
        ''' </summary>
        Public Sub PerformTiebackChecks(ByRef MySP As Support, ByRef i As Integer, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef FS_GeoBond As Double, _
                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef UseSlopeCodeB As Boolean, ByRef M_Anch As Double, ByRef FS_ShaftHelical As Double, ByRef FS_Bearing As Double, _
                ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef UseCustomLineMode As Boolean, _
                ByRef tempECHO As String, ByRef MySpaceS As String, ByRef tempSP As String, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim TBindex As Integer
            Dim Fyield_TB As Double
            Dim FS_GeoTB As Double
            Dim FS_Info As String
            Dim UnitSys As Integer = DS.ProjectInfo.UnitSystem

            tempECHO = tempECHO & MySpaceS & "* Tieback capacity calculations for support " & i & " at El: " & Math.Round(MySP.Z, 3) & DS.ProjectInfo.UnitL & ", Stage" & MyN & vbCrLf

            Try
                TBindex = MySP.Index
                ' Helical anchors read tieback section 0 for the structural steps that follow; the
                ' helical branch later re-indexes into `P3.HelicalAnchors` instead.
                If MySP.IsHelicalAnchor Then TBindex = 0
                MySP.ResultsExist(MyN) = True

                ' `Fyield_TB` is only computed here and does not feed any later result in this
                ' method.
                Fyield_TB = P3.Tiebacks(TBindex).Afree * P3.Tiebacks(TBindex).Fy * DS.ProjectInfo.ConvFY

                ' The safety-factor sources below are applied in order, and each later one
                ' overrides the earlier. The order is: the tieback section value, then a per-stage
                ' user value, then a soil design code, then multiple user codes. `FS_Info` keeps
                ' only the description of the last source applied.
                FS_GeoTB = P3.Tiebacks(TBindex).FSgeo
                FS_Info = "* Geotechnical safety factor (tieback section form, tab B) FS_GeoTB = " & Math.Round(FS_GeoTB, 3)

                If DS.Staging(0).S(MyN).Use_UserTiebackGEOFS Then
                    FS_GeoTB = DS.Staging(0).S(MyN).FS_TiebackGEO
                    FS_Info = "* Geotechnical safety factor defined for each stage, from Design tab (tieback safety) FS_GeoTB = " & Math.Round(FS_GeoTB, 3)
                End If

                If DS.Staging(0).S(MyN).SoilCode_Use Then
                    ' A soil design code replaces the caller's `FS_GeoBond` with the code's
                    ' skin-friction factor. If the code does not allow a user factor, `FS_GeoTB`
                    ' is forced to 1, so only the code factor remains.
                    FS_GeoBond = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Qskin
                    FS_Info = "* Geotechnical safety factor from standard design approach set FS_GeoBond = " & Math.Round(FS_GeoBond, 3)
                    If Not MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).AllowFSgeoUSER Then
                        FS_GeoTB = 1
                        FS_Info = "* Geotechnical safety factor from standard design approach set FS_GeoTB= " & Math.Round(FS_GeoTB, 3) & ", FS_GeoBond = " & Math.Round(FS_GeoBond, 3)
                    End If
                End If

                If DS.Staging(0).S(MyN).UseMultipleCodes Then
                    ' With multiple codes active, the user factor is kept only if the first case
                    ' of `tempUserCode` permits it; otherwise it becomes 1.
                    If Not tempUserCode.S(0).AllowFSgeoUSER Then FS_GeoTB = 1
                    FS_Info = "* Geotechnical safety factor defined from user design approach (or load combination) FS_GeoTB = " & Math.Round(FS_GeoTB, 3)
                End If

                MySP.PultSTR(MyN) = P3.Tiebacks(TBindex).Fmax

                Dim CalcInfo As String

                ' Mode 0 takes the allowable load straight from the tieback section. Mode 1 scales
                ' `As·Fy` by the stage factor `FS_TiebackSTR`. Mode 2 uses a steel-code tension
                ' profile's alpha when one exists, and falls back to the stage factor otherwise.
                Select Case DS.Staging(0).S(MyN).TiebackSTRmode
                    Case 0
                        MySP.PallSTR(MyN) = P3.Tiebacks(TBindex).Fall
                        Try
                            ' The text shows `Fall` as a multiple of `TiebackFmax` at factor 1. If
                            ' that ratio cannot be formed, the inner `Try` leaves `CapSTRcalc`
                            ' unchanged instead of aborting the whole check.
                            MySP.CapSTRcalc(MyN) = "Pdes.str (tieback dialog) = " & Math.Round(P3.Tiebacks(TBindex).Fall / MOD_Tiebacks.TiebackFmax(P3.Tiebacks(TBindex), DS.ProjectInfo, 1), 3) & "x As x Fy = " & Math.Round(MySP.PallSTR(MyN), 3) & " " & DS.ProjectInfo.UnitF
                        Catch ex As Exception
                        End Try

                    Case 1
                        MySP.PallSTR(MyN) = MOD_Tiebacks.TiebackFmax(P3.Tiebacks(TBindex), DS.ProjectInfo, DS.Staging(0).S(MyN).FS_TiebackSTR)
                        MySP.CapSTRcalc(MyN) = "Pdes.str = STR.des x As x Fy = " & Math.Round(DS.Staging(0).S(MyN).FS_TiebackSTR, 3) & " x " & Math.Round(P3.Tiebacks(TBindex).Afree, DS.ProjectInfo.RoundA + 2) & " x " & Math.Round(P3.Tiebacks(TBindex).Fy, 3) & " = " & Math.Round(MySP.PallSTR(MyN), 3) & " " & DS.ProjectInfo.UnitF

                    Case 2
                        Dim AlphaSTR As Double = DS.Staging(0).S(MyN).FS_TiebackSTR
                        ' Both the flag and a non-null profile are required; otherwise `AlphaSTR`
                        ' stays at the stage's `FS_TiebackSTR`.
                        If MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).HasAllowableTiebackProfile Then
                            If MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile IsNot Nothing Then
                                AlphaSTR = MOD_SteelCodes.SteelCodes(DS.SteelCodeIndex).TiebackAllTensionProfile.ReturnAlphaTieback(P3.Tiebacks(TBindex), DS.ProjectInfo)
                            End If
                        End If
                        MySP.PallSTR(MyN) = MOD_Tiebacks.TiebackFmax(P3.Tiebacks(TBindex), DS.ProjectInfo, AlphaSTR)
                        MySP.CapSTRcalc(MyN) = "Pdes.str = STR.des x As x Fy = " & Math.Round(AlphaSTR, 3) & " x " & Math.Round(P3.Tiebacks(TBindex).Afree, DS.ProjectInfo.RoundA + 2) & " x " & Math.Round(P3.Tiebacks(TBindex).Fy, 3) & " = " & Math.Round(MySP.PallSTR(MyN), 3) & " " & DS.ProjectInfo.UnitF & ", from steel code material specifications."
                End Select

                Dim UseSTRcapacityOnlyB As Boolean = False

                ' A support tied to one wall only (`WallIndexEnd = -1`) gets geotechnical checks.
                ' A support spanning two different walls is treated as a strut and uses structural
                ' capacity only. Other index combinations update neither capacity here.
                If MySP.WallIndex >= 0 And MySP.WallIndexEnd = -1 Then
                    tempECHO = tempECHO & MySpaceS & tempSP & vbCrLf

                    If DS.HeelBlocks IsNot Nothing Then
                        ' An anchor connected to a heel block also skips the geotechnical
                        ' calculation and is rated by its steel alone.
                        If MySP.IsConnectedToHeelBlock And MySP.HeelBlockConnectionIndex >= 0 Then
                            UseSTRcapacityOnlyB = True
                        End If
                    End If

                    If Not UseSTRcapacityOnlyB Then
                        If Not MySP.IsHelicalAnchor Then
                            If Not P3.Tiebacks(TBindex).UserGeoCap Then
                                tempECHO = tempECHO & MySpaceS & FS_Info & vbCrLf

                                ' Ultimate bond capacity from the soil calculation is divided by
                                ' the partial anchor factor `M_Anch`. The calculation also appends
                                ' its own explanation into `CapGEOcalc(MyN)`, which is extended
                                ' below.
                                MySP.PultGEO(MyN) = MOD_DeepCalculator.Tieback_CAPG(MyN, MySP, DS.Staging(MySP.WallIndex).S(MyN), DS.Water(MySP.WallIndex, MyN), DS.Staging(MySP.WallIndex).MyWall, MyB, 25, UnitSys, MySoils, tempUserCode, DS, DS.UseSoilBonds, P3.Tiebacks(MySP.Index), UseCustomLineMode, UseSlopeCodeB, MySP.CapGEOcalc(MyN), DS.Staging(MySP.WallIndex).Wres, P3) / M_Anch

                                tempECHO = tempECHO & MySpaceS & "*     Fixed part ultimate geotechnical capacity Pult.GEO = Pult/gamma anchor = Pult / " & Math.Round(M_Anch, 3) & " = " & Math.Round(MySP.PultGEO(MyN), 3) & DS.ProjectInfo.UnitF & vbCrLf

                                If M_Anch <> 1 Then
                                    CalcInfo = "PultGeo = ULT / gamma_anchor = ULT / " & Math.Round(M_Anch, 3) & " = " & Math.Round(MySP.PultGEO(MyN), 3)
                                    MySP.CapGEOcalc(MyN) = MySP.CapGEOcalc(MyN) & ", " & CalcInfo
                                End If

                                ' Example: `PultGEO` = 300, `FS_GeoTB` = 1.5 and `FS_GeoBond` =
                                ' 1.2 give `PallGEO` = 300/(1.5×1.2) ≈ 166.7.
                                MySP.PallGEO(MyN) = MySP.PultGEO(MyN) / (FS_GeoTB * FS_GeoBond)
                                tempECHO = tempECHO & MySpaceS & "*     Fixed part design geotechnical capacity Pall.GEO = Pult.GEO/(FS_GeoUser x FS_GeoBond.Code)= " & Math.Round(MySP.PultGEO(MyN), 3) & " / (" & Math.Round(FS_GeoTB, 3) & " x " & Math.Round(FS_GeoBond, 3) & ") = " & Math.Round(MySP.PallGEO(MyN)) & DS.ProjectInfo.UnitF & vbCrLf

                                ' The reported overall factor multiplies all three factors. For
                                ' `M_Anch` = 1 with the values above, it is 1×1.5×1.2 = 1.8.
                                MySP.FS_GEO(MyN) = FS_GeoTB * M_Anch * FS_GeoBond
                                tempECHO = tempECHO & MySpaceS & "*     Overall geotechnical safety factor FS_Geo = gamma_Anchor x FS_GeoUser x FS_GeoBond.Code = " & Math.Round(M_Anch, 3) & " x " & Math.Round(FS_GeoTB, 3) & " x " & Math.Round(FS_GeoBond, 3) & ") = " & Math.Round(MySP.FS_GEO(MyN), 3) & vbCrLf

                                CalcInfo = "Pall.geo = Pult_GEO / FS_GeoUser x FS_GeoBond.Code = " & Math.Round(MySP.PultGEO(MyN), 2) & "/(" & Math.Round(FS_GeoTB, 3) & " x " & Math.Round(FS_GeoBond, 3) & ") = " & Math.Round(MySP.PallGEO(MyN), 3) & " " & DS.ProjectInfo.UnitF
                                MySP.CapGEOcalc(MyN) = MySP.CapGEOcalc(MyN) & ", " & CalcInfo
                            Else
                                tempECHO = tempECHO & MySpaceS & "*     For this tieback the  geotechnical capacity is calculated from USER specified values (Tieback section form, Tab C. Advanced)." & vbCrLf

                                ' User-entered geotechnical capacities are only divided by
                                ' `M_Anch`, with no further safety factor, so `FS_GEO` reports
                                ' `M_Anch` alone.
                                MySP.PultGEO(MyN) = P3.Tiebacks(TBindex).FmaxGEO / M_Anch
                                MySP.PallGEO(MyN) = P3.Tiebacks(TBindex).FallGEO / M_Anch
                                MySP.CapGEOcalc(MyN) = " User defined Pall.geo = Tieback.Fall_geo / gamma_anchor = " & Math.Round(P3.Tiebacks(TBindex).FallGEO, 3) & " / " & Math.Round(M_Anch, 3) & " = " & Math.Round(MySP.PallGEO(MyN), 3) & " " & DS.ProjectInfo.UnitF
                                MySP.FS_GEO(MyN) = M_Anch

                                tempECHO = tempECHO & MySpaceS & "*     Fixed part ultimate geotechnical capacity Pult.GEO = TiebackSection.Fult.Geo/ M_Anch = " & Math.Round(P3.Tiebacks(TBindex).FmaxGEO, 3) & "/" & Math.Round(M_Anch, 3) & "= " & Math.Round(MySP.PultGEO(MyN)) & DS.ProjectInfo.UnitF & vbCrLf
                                tempECHO = tempECHO & MySpaceS & "*     Fixed part design geotechnical capacity Pall.GEO = TiebackSection.Fall.Geo/ M_Anch = " & Math.Round(P3.Tiebacks(TBindex).FallGEO, 3) & "/" & Math.Round(M_Anch, 3) & "= " & Math.Round(MySP.PallGEO(MyN)) & DS.ProjectInfo.UnitF & vbCrLf
                                tempECHO = tempECHO & MySpaceS & "*     Overall geotechnical safety factor FS_Geo = M_Anch = " & Math.Round(M_Anch, 3) & vbCrLf
                            End If
                        Else
                            ' The index is clamped to the last helical anchor, so a support index
                            ' past the array end reuses the final entry.
                            TBindex = Math.Min(MySP.Index, P3.HelicalAnchors.GetUpperBound(0))
                            tempECHO = tempECHO & MySpaceS & "*     This support is a helical anchor" & vbCrLf

                            ' Without any design code, shaft and bearing factors both come from
                            ' the helical section's `FSgeo`. With a code, the values already held
                            ' in the `ByRef` arguments are kept and only reported.
                            If Not DS.Staging(0).S(MyN).SoilCode_Use And Not DS.Staging(0).S(MyN).UseMultipleCodes Then
                                FS_ShaftHelical = P3.HelicalAnchors(TBindex).MyTB.FSgeo
                                FS_Bearing = P3.HelicalAnchors(TBindex).MyTB.FSgeo
                                tempECHO = tempECHO & MySpaceS & "*     Safety factors for helical anchor: FS_Shaft = " & Math.Round(FS_ShaftHelical, 3) & ", FS_bearing= " & Math.Round(FS_Bearing, 3) & vbCrLf
                                If DS.Staging(0).S(MyN).Use_UserTiebackGEOFS Then FS_GeoTB = DS.Staging(0).S(MyN).FS_TiebackGEO
                            Else
                                tempECHO = tempECHO & MySpaceS & "*     Safety factors for helical anchor from Design approach: FS_Shaft = " & Math.Round(FS_ShaftHelical, 3) & ", FS_bearing= " & Math.Round(FS_Bearing, 3) & vbCrLf
                            End If

                            MySP.PultSTR(MyN) = P3.HelicalAnchors(TBindex).Qshaft
                            ' Allowable structural load is the lesser of the shaft and tension
                            ' terms. Example: `Qshaft` 100, `QuT` 150 and `AllSTR` 0.6 give
                            ' min(60, 150×0.6×0.5/0.6 = 75) = 60.
                            MySP.PallSTR(MyN) = Math.Min(P3.HelicalAnchors(TBindex).Qshaft * P3.HelicalAnchors(TBindex).MyTB.AllSTR, P3.HelicalAnchors(TBindex).QuT * P3.HelicalAnchors(TBindex).MyTB.AllSTR * 0.5 / 0.6)

                            If Not P3.HelicalAnchors(TBindex).MyTB.UserGeoCap Then
                                ' `Helical_GEOCAP` returns the ultimate capacity and writes the
                                ' allowable capacity into `PallGEO(MyN)` through its argument.
                                ' That output is read in the next step.
                                MySP.PultGEO(MyN) = P3.HelicalAnchors(TBindex).Helical_GEOCAP(MyN, DS.Staging(MySP.WallIndex).S(MyN), DS.Staging(MySP.WallIndex).S(MyN), P3.HelicalAnchors(TBindex), MyW, P3.HelicalAnchors(TBindex).MyTB, MySP, MyB, DS.Water(MySP.WallIndex, MyN), UnitSys, MySoils, tempUserCode, DS, FS_Bearing, FS_ShaftHelical, MySP.PallGEO(MyN), UseCustomLineMode, UseSlopeCodeB, DS.Staging(MySP.WallIndex).Wres, P3)
                                ' The factor is the ratio of ultimate to allowable capacity; a
                                ' zero or negative allowable falls back to `FS_Bearing` to avoid
                                ' dividing by it.
                                If MySP.PallGEO(MyN) > 0 Then
                                    MySP.FS_GEO(MyN) = MySP.PultGEO(MyN) / MySP.PallGEO(MyN)
                                Else
                                    MySP.FS_GEO(MyN) = FS_Bearing
                                End If
                            Else
                                MySP.PultGEO(MyN) = P3.HelicalAnchors(TBindex).MyTB.FmaxGEO / M_Anch
                                MySP.PallGEO(MyN) = P3.HelicalAnchors(TBindex).MyTB.FallGEO / M_Anch
                                MySP.FS_GEO(MyN) = M_Anch
                            End If
                        End If

                        ' The governing capacity is whichever mode, structural or geotechnical, is
                        ' weaker.
                        MySP.Pall(MyN) = Math.Min(MySP.PallSTR(MyN), MySP.PallGEO(MyN))
                        MySP.Pult(MyN) = Math.Min(MySP.PultSTR(MyN), MySP.PultGEO(MyN))
                        MOD_Supports.Perform_SupportStressChecks(MySP, MyN, True, True)
                    End If
                ElseIf MySP.WallIndex >= 0 And MySP.WallIndexEnd >= 0 And Not (MySP.WallIndexEnd = MySP.WallIndex) Then
                    UseSTRcapacityOnlyB = True
                End If

                If UseSTRcapacityOnlyB Then
                    ' Copying the structural values into the geotechnical slots makes the minimums
                    ' below equal the structural capacity.
                    MySP.PallGEO(MyN) = MySP.PallSTR(MyN)
                    MySP.PultGEO(MyN) = MySP.PultSTR(MyN)
                    MySP.Pall(MyN) = Math.Min(MySP.PallSTR(MyN), MySP.PallGEO(MyN))
                    MySP.Pult(MyN) = Math.Min(MySP.PultSTR(MyN), MySP.PultGEO(MyN))
                    ' Example: `Fx` = −120 and `Pall` = 200 give a `StressCheck` of 0.6. A zero
                    ' `Pall` here throws and ends the method through the outer `Catch`.
                    MySP.StressCheck(MyN) = Math.Abs(Math.Round(MySP.Fx(MyN) / MySP.Pall(MyN), 3))
                    MOD_Supports.Perform_SupportStressChecks(MySP, MyN, True, True)
                End If

                ' Runs for every support that reaches this point, whichever capacity branch it
                ' took.
                MySP.M(MyN) = 0
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Builds a modified copy of the slab section, derives its design strengths and
        ''' moment/axial envelope, and computes one shear capacity. That capacity, reduced by the
        ''' safety factor, is stored in both directions of every stage in `MyBM`. Strength-design
        ''' codes then run shear-spacing and structural checks. Allowable-stress codes add a
        ''' crack-width study and write its text to `tempFile &amp; Jobname &amp; ".CRACK"`.
        ''' </summary>
        Public Sub GenerateFiles_OneSlabGeneral(ByRef SL As ConcreteSection, ByRef IsCircularB As Boolean, TreatAsSlabB As Boolean, ByVal MyLoads() As BeamLoad, ByRef MyBMbase As Concrete_Check, _
                ByRef MyBM() As Concrete_Check, ByRef ExamineSeismicB As Boolean, ByRef UseLongTermConditionsB As Boolean, ByRef MyFS As Double, ByRef MyCrackAllowLong As Double, ByRef MyCrackAllowShort As Double, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, _
                ByRef CC As ConcreteCode, ByRef MyI As ProjectInformation, tempFile As String, Jobname As String, ByRef OptTreatShearAsBeam As Integer, ByRef ConcCodeIndex As Integer, ByRef MyXML As MyXML_Result)

            Dim StrPath As String
            StrPath = "Temp"

            Dim ShearCapacity_Slab As Double
            Dim Shear_Minimum As Double

            Dim ShearSingleFactor_Slab As Double
            Dim Add_MinShear_left As Boolean
            Dim Add_MinShear_right As Boolean
            Dim dV_min As Double
            Dim CurrentConcreteCodeIndex As Integer = ConcCodeIndex
            Dim CurrentSection As New ConcreteSection(0)
            Dim MyRC As New RCsolver
            Dim phi_Mat0 As Double
            Dim kt0 As Double
            Dim RCD_new As Boolean
            Dim Return_RCD As Boolean
            Dim MyFS_Init As Double

            Dim CurrentDetailedSection As New ConcreteDetailedSection

            Dim mycaver As New CaverConcrete

            Dim MinReinforcementAreaReached As Boolean
            Dim ExamineMinShearB As Boolean
            Dim SelectedCode As Integer

            Shear_Minimum = 0.0#

            ' ACI selects solver code 2 and EC2 selects 0. Any other code leaves `SelectedCode` at
            ' its default 0, the same as EC2.
            If CC.IsACI() Then
                SelectedCode = 2
            ElseIf CC.IsEC2() Then
                SelectedCode = 0
            End If
            MyRC.Code_Selected = SelectedCode
            MyRC.CurrentConcreteCode = CurrentConcreteCodeIndex

            'copy with var to modify if cracks occur
            SL.Copy(CurrentSection)

            'change section type to avoid tapered slabs
            If CurrentSection.Type = SectionType.Generic Then
                ' For generic sections, web and flange widths are made equal to the larger of the
                ' two. Example: `Tw` 0.3 and `Bf` 1.0 both become 1.0, so the slab is analysed as
                ' a uniform width.
                CurrentSection.Tw = System.Math.Max(CurrentSection.Tw, CurrentSection.Bf)

                CurrentSection.Bf = CurrentSection.Tw
            End If

            Return_RCD = True
            RCD_new = True
            ' Both flags are passed `ByRef` into the GFRP material-factor routine, which may read
            ' or change them.
            phi_Mat0 = MOD_GRPD_Design_Codes.GFRP_DesignCode.Return_PHI_MAT(Return_RCD, RCD_new)
            'for calculating effects of confinement
            kt0 = MyRC.Return_kt(MyI, ConcreteCodes(CurrentConcreteCodeIndex))

            ' Design strengths must be set on `CurrentSection` before the detailed section is
            ' built from it below. `kt0` carries the confinement effect into `Fcd`.
            CurrentSection.Fcd = MyRC.Return_Fcd(CurrentSection.Fc, ConcreteCodes(CurrentConcreteCodeIndex).gConc, ConcreteCodes(CurrentConcreteCodeIndex).acc, kt0)

            CurrentSection.Fyd = MyRC.Return_Fyd(ConcreteCodes(CurrentConcreteCodeIndex), CurrentSection.Fy, ConcreteCodes(CurrentConcreteCodeIndex).gSteel, MyI)

            CurrentDetailedSection.ConcMatIndex = CurrentSection.ConcMatIndex
            CurrentDetailedSection.RebarMatIndex = CurrentSection.RebarMatIndex
            CurrentDetailedSection.SetFromConcreteSection(CurrentSection, 0, True, True, True, 0, True, 1, MCONC, MREB, MyI)
            ' The envelope is generated on the detailed section and then copied back, so the
            ' moment and structural checks later see `Menv` and `Nenv` on `CurrentSection`.
            CurrentDetailedSection.GenerateEnvelope(MREB, MCONC, CurrentSection, ConcreteCodes(CurrentConcreteCodeIndex), phi_Mat0, MyI, False, False, 0.0#)

            Array_Copy(CurrentDetailedSection.Menv, CurrentSection.Menv, 0.0#)
            Array_Copy(CurrentDetailedSection.Nenv, CurrentSection.Nenv, 0.0#)


            MyXML.Add_SimpleText("Examine shear capacity at left end of slab:")

            Dim DesignLoads0 As New BeamLoad
            DesignLoads0.P = 0.0#

            ' Shear capacity is evaluated with zero axial load. The minimum-shear flags and
            ' `dV_min` are returned through the `ByRef` arguments and fed into the second call.
            ShearCapacity_Slab = MyRC.ConcreteSection_ShearCapacity(CurrentSection, ConcreteCodes(CurrentConcreteCodeIndex), MyXML, DesignLoads0, False, Add_MinShear_left, dV_min, Add_MinShear_right, MyI, True, phi_Mat0, 0.0#, 0.0#)

            DesignLoads0.P = 0.0#
            MyXML.Add_SimpleText("Examine shear capacity at right end of slab:")

            ShearSingleFactor_Slab = MyRC.ConcreteSection_ShearCapacity(CurrentSection, ConcreteCodes(CurrentConcreteCodeIndex), MyXML, DesignLoads0, False, Add_MinShear_left, dV_min, Add_MinShear_right, MyI, True, phi_Mat0, 0.0#, 0.0#)


            ' Capacity is divided by the user safety factor except for GFRP slabs without steel
            ' beams, which use 1. Example: 500/1.5 ≈ 333 becomes 500.
            MyFS_Init = MyFS

            If CurrentSection.UseGFRP And CurrentSection.HasSteelBeams = False Then
                MyFS_Init = 1
            End If
            'Derive a unique capacity for a slab
            For Jstage As Integer = 0 To MyBM.GetUpperBound(0)
                ' The smaller of the two end capacities becomes the single slab capacity, applied
                ' equally in X and Y for every stage.
                MyBM(Jstage).VcapX = Math.Min(ShearCapacity_Slab, ShearSingleFactor_Slab) / MyFS_Init
                MyBM(Jstage).VcapY = MyBM(Jstage).VcapX
            Next

            Dim LoadCase_SEIS As Integer

            ' The last load index sizes the per-load allowance arrays, so each has one slot per
            ' entry of `MyLoads`.
            LoadCase_SEIS = MyLoads.GetUpperBound(0)

            Dim Pu_Allow(LoadCase_SEIS) As Double
            Dim PPu_Allow(LoadCase_SEIS) As Double
            Dim V_Pu_Allow(LoadCase_SEIS) As Double
            Dim PV_Pu_Allow(LoadCase_SEIS) As Double

            If CC.IsAllowable = False Then 'if strength design
                If ExamineMinShearB Then
                    ShearCapSlab_ExamineMinReinforcement(SL, Shear_Minimum, MyI, MinReinforcementAreaReached, False, MyBMbase.Shear_MinShearAreaCode, MyBMbase.Shear_ShearAreaProvided)
                End If

                ' `ExamineSlabShearSpacing` reads `MinReinforcementAreaReached` and the `MyBMbase`
                ' shear-area fields that the minimum-reinforcement routine fills.
                CC.ExamineSlabShearSpacing(SL, MyI, ExamineSeismicB, MinReinforcementAreaReached, MyBMbase, CC)
                'all slabs
                mycaver.SlabAllowableMoments_STRChecks(CurrentSection, MyLoads, MyBM)
                mycaver.Slab_CombinedSTRChecks(CurrentSection, MyLoads, MyBM, MyFS, False)

            Else 'ELSE OF IF ALLOWABLE DESIGN

                ' Unlike the strength path, this call always runs and passes the caller's
                ' `TreatAsSlabB` flag.
                ShearCapSlab_ExamineMinReinforcement(SL, Shear_Minimum, MyI, MinReinforcementAreaReached, TreatAsSlabB, MyBMbase.Shear_MinShearAreaCode, MyBMbase.Shear_ShearAreaProvided)
                CC.ExamineSlabShearSpacing(SL, MyI, ExamineSeismicB, MinReinforcementAreaReached, MyBMbase, CC)

                'study crack widths 'only for Allowable Stress design 
                'confirm crack width
                Dim BuildInfo As String

                BuildInfo = ""
                BuildInfo = BuildInfo + "* Examine Cracking for slab " + vbCrLf

                Try
                    ' `BuildInfo` is passed `ByRef`, so the crack routine appends its findings
                    ' between the header and footer lines. A failure there keeps only the header
                    ' text.
                    CC.ExamineCrackWidthsSlab(SL, MyLoads, MyBMbase, MyBM, CC, IsCircularB, BuildInfo, MyI, UseLongTermConditionsB, MyCrackAllowLong, MyCrackAllowShort, MREB)
                Catch ex As Exception

                End Try
                BuildInfo = BuildInfo + "* End Cracking for slab" + vbCrLf
                BuildInfo = BuildInfo + "" + vbCrLf
                If BuildInfo <> "" Then
                    Try
                        ' File unit 192 is closed first in case an earlier run left it open, which
                        ' would make `FileOpen` fail. Each file step has its own `Try`, so the
                        ' closing step still runs if the write fails.
                        FileClose(192)
                    Catch ex As Exception
                    End Try
                    Try
                        ' Output mode replaces any existing crack file. `tempFile` is joined
                        ' directly to the job name, so it must already end with a path separator.
                        ' `WriteLine` writes the text enclosed in quotes.
                        FileOpen(192, tempFile + Jobname + ".CRACK", OpenMode.Output)
                        WriteLine(192, BuildInfo)

                    Catch ex As Exception
                    End Try
                    Try
                        FileClose(192)
                    Catch ex As Exception
                    End Try
                End If


                ' The same structural checks as the strength path run after the crack study, using
                ' the caller's `MyFS` rather than `MyFS_Init`.
                mycaver.SlabAllowableMoments_STRChecks(CurrentSection, MyLoads, MyBM)

                mycaver.Slab_CombinedSTRChecks(CurrentSection, MyLoads, MyBM, MyFS, False)

            End If


        End Sub


    End Class

End Module
End Namespace
