' Gives supports their per-stage result lookups (forces, dynamic envelopes, stress-check XML,
' soil-reinforcement factors, activation flags), the end point of inclined supports, line loads on
' soil-reinforcement lines, and a slab-support stage check. Most Support functions index per-stage
' arrays by a stage number MyN, and several clamp that index to the upper bound of IsActive.
' GenerateFiles_SlabSupportOneStage builds a working section from the support's slab, computes its
' envelope and shear capacity, then calls the SlabAllowableMoments_STRChecksStage overloads for
' axial and moment capacities at the stage loads. It writes capacities, allowables and the largest
' of several utilisation ratios back into the Support's stage arrays. A stored stage stress check
' never decreases, because the new ratio is combined with it through Math.Max.
Option Explicit On
Imports MOD_ConcreteSections.ConcreteSection
Imports MOD_ProgressReport
Imports DEEPEX2014.MOD_ConcreteDesignCode
Imports MOD_GRPD_Design_Codes
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Detailing
Imports Materials_Module.MOD_Materials_BaseClass
Imports DEEPEX2014.MOD_STR_CON_WTR_GPU
Imports DEEPEX2014.MOD_DesignSectionClass
Imports MOD_DesignSections
Imports DEEPEX2014.MOD_SoilCodes
Imports System.Math
Imports MOD_LineLoads
Imports MOD_RC_DiaphrWalls.RC_DiaphragmWall
Imports MOD_Tiebacks.Tieback
Imports MOD_BoreHoles
Imports MOD_SoilProperties
Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Public Class Support
        'Type=0 --> Anchor
        'Type=1 --> Pile
        'Type=2 --> Member
        'Type=3 --> Relief
        'Type=4 --> External load
        'Type=5 --> External line load
        'Type=6 --> Troughs
        'Type=7 --> Helical Piles
        'Type=100 --> Structural Column Tied to Retaining Wall

        'free length and fixed length

        Public Shared Sub SoilReinf_Line_QyLineLoad(ByRef RL As MOD_SoilReinforcement.SoilReinforcementStageResult, ByRef MyN As Integer, ByRef L As MOD_LineLoads.LineLoad, ByRef LF As Double)
            ' Sets at most one entry of RL.QLy: the one for the first segment of the polyline (Xi,
            ' Zi) that spans the load's X, and only if the load is at or above the line there.
            ' Missing arrays, end points with equal X, or a load outside the end points' X range
            ' leave QLy untouched.
            If RL.Xi Is Nothing Then Exit Sub
            Dim i, iUp As Integer
            Dim upX, loX As Double
            iUp = RL.Xi.GetUpperBound(0)
            If RL.Xi(0) = RL.Xi(iUp) Then Exit Sub 'vertical line
            upX = Math.Max(RL.Xi(0), RL.Xi(iUp))
            loX = Math.Min(RL.Xi(0), RL.Xi(iUp))
            ' The accepted X range comes from the first and last points only, not from the inner
            ' vertices.
            If L.X < loX Or L.X > upX Then Exit Sub
            For i = 0 To iUp - 1
                If Math.Min(RL.Xi(i), RL.Xi(i + 1)) <= L.X And Math.Max(RL.Xi(i + 1), RL.Xi(i)) >= L.X Then
                    ' Height of this segment at L.X, found by Mod_Math.Find_VALinBetweenX from the
                    ' segment's two end points.
                    Dim zLine As Double = Mod_Math.Find_VALinBetweenX(L.X, RL.Xi(i), RL.Zi(i), RL.Xi(i + 1), RL.Zi(i + 1))
                    If L.Z(MyN) < zLine Then
                        'the line load is under the triangulation level
                        Exit Sub
                    End If

                    ' The stage load Pz is scaled by LF. Exiting here means a later segment that
                    ' also spans L.X, such as one sharing a vertex at exactly L.X, is never
                    ' loaded.
                    RL.QLy(i) = L.Pz(MyN) * LF
                    Exit Sub

                End If
            Next i
        End Sub
        Public Function ReturnEndPointTBnotConnectedEnd() As MOD_RC_Slab.Node3D
            'it returns the start of an active tieback, that (if needed) will be the end of the calculated length

            ReturnEndPointTBnotConnectedEnd = New MOD_RC_Slab.Node3D
            ' Steps back from (X, Z) along Angle by the whole length Lfree + Lfix. For example,
            ' X=0, Z=-3, length 10 gives (-10, -3) at 0 degrees and about (0, -13) at 90 degrees.
            ReturnEndPointTBnotConnectedEnd.X = X - (Lfree + Lfix) * Cos(Mod_Math.RAD(Angle))
            ReturnEndPointTBnotConnectedEnd.Z = Z - (Lfree + Lfix) * Sin(Mod_Math.RAD(Angle))
        End Function
        Public Function GetEndPoint() As MOD_RC_Slab.Node3D
            'it returns the end of an active tieback (grout)

            GetEndPoint = New MOD_RC_Slab.Node3D
            ' This is the same formula as ReturnEndPointTBnotConnectedEnd, so both functions
            ' return the same point for a given support. Only X and Z are assigned.
            GetEndPoint.X = X - (Lfree + Lfix) * Cos(Mod_Math.RAD(Angle))
            GetEndPoint.Z = Z - (Lfree + Lfix) * Sin(Mod_Math.RAD(Angle))

        End Function
        Public Function GetXMLcriticalResults(ByRef MyN As Integer) As MOD_XmlResults.MyXML_Result

            Dim mT, MaxCr As Integer

            mT = Me.Type
            ' Type 0 has an empty case and falls through to the plain MyXML(MyN) lookup, as does
            ' every type except 7.
            Select Case mT
                Case 0 'anchor
                Case 7
                    If Not MyPileRes Is Nothing Then
                        MaxCr = 0
                        ' For type 7 it scans this stage's PYpileRES entries for the highest
                        ' StressCheck. The comparison is strict, so ties keep the earliest index;
                        ' checks 0.4, 0.9, 0.9 pick index 1.
                        With MyPileRes.StressPoints(MyN).PYpileRES(0)
                            Dim maxCH As Double = .StressCheck
                            Dim iUP As Integer = MyPileRes.StressPoints(MyN).PYpileRES.GetUpperBound(0)
                            For jm = 0 To iUP
                                With MyPileRes.StressPoints(MyN).PYpileRES(jm)
                                    If .StressCheck > maxCH Then
                                        MaxCr = jm
                                        maxCH = .StressCheck
                                    End If
                                End With
                            Next
                        End With
                        Return MyPileRes.StressPoints(MyN).MyXML(MaxCr)
                    Else
                        ' A type 7 support without pile results returns Nothing and does not fall
                        ' back to MyXML.
                        Return Nothing
                    End If
            End Select
            Return MyXML(MyN)
        End Function

        Public Function ReturnSTRcolor(ByRef MyN As Integer, ByRef TB As Tieback, ByRef MyDrawResults() As Boolean, ByRef Frame3DIsCalculated As Boolean) As System.Drawing.Color
            ReturnSTRcolor = TB.StrandColor
            ' The colour comes from the tieback unless stress-line drawing is on and frame results
            ' exist. The stage is clamped, so a stage past the end of IsActive is passed as the
            ' last one.
            If MyDrawResults(DrawID.StressLine) = True And Frame3DIsCalculated = True Then
                ReturnSTRcolor = MOD_DrawDeepEX2D.DrawDeepEX2D.SupportStressColor(Me, Math.Min(MyN, Me.IsActive.GetUpperBound(0)), 1, 0)
            End If
        End Function

        Public Function ReturnGEOcolor(ByRef MyN As Integer, ByRef TB As Tieback, ByRef MyDrawResults() As Boolean, ByRef Frame3DIsCalculated As Boolean) As System.Drawing.Color
            ReturnGEOcolor = TB.FixColor
            ' Same rule as ReturnSTRcolor, but it starts from FixColor and passes 2 instead of 1
            ' to SupportStressColor.
            If MyDrawResults(DrawID.StressLine) = True And Frame3DIsCalculated = True Then
                ReturnGEOcolor = MOD_DrawDeepEX2D.DrawDeepEX2D.SupportStressColor(Me, Math.Min(MyN, Me.IsActive.GetUpperBound(0)), 2, 0)
            End If
        End Function

        Public Function SupportIsSteep() As Boolean 'used for connecting measurements
            Dim Check As Boolean = False
            Dim alpha As Double = 0
            ' Only anchors and helical piles use their angle. Every other type keeps alpha at 0,
            ' so tan is 0 and the result is False.
            Select Case Me.Type
                Case eDepExObjects.Anchor
                    alpha = RAD(Me.Angle)
                Case eDepExObjects.Helical_Pile
                    alpha = RAD(Me.Angle)
            End Select
            ' |tan| of 0.5 or more means about 26.57 degrees or more from the X axis, in either
            ' direction. Otherwise the function keeps its default False.
            If Abs(Math.Tan(alpha)) >= 0.5 Then SupportIsSteep = True
        End Function

        Public Function ReturnFstarMin() As Double
            If Me.SoilReinfResults Is Nothing Then Return 0
            ' -1 marks that no active stage has been seen yet, and it is also what the function
            ' returns when no stage is active.
            Dim MyS As Double = -1
            For i = 0 To Me.SoilReinfResults.Count - 1
                ' Stages beyond the IsActive array reuse its last flag.
                Dim iDummy As Integer = Math.Min(i, Me.IsActive.GetUpperBound(0))
                If Me.IsActive(iDummy) = True Then
                    If MyS < 0 Then
                        MyS = Me.SoilReinfResults(i).ReturnFstarMin
                    Else
                        MyS = Math.Min(MyS, Me.SoilReinfResults(i).ReturnFstarMin)
                    End If
                End If
            Next i
            Return MyS
        End Function
        Public Function ReturnFstarMax() As Double
            If Me.SoilReinfResults Is Nothing Then Return 0
            ' Because it starts at 0, the result is never negative, and it is 0 when no stage is
            ' active.
            Dim MyS As Double = 0
            For i = 0 To Me.SoilReinfResults.Count - 1
                Dim iDummy As Integer = Math.Min(i, Me.IsActive.GetUpperBound(0))
                If Me.IsActive(iDummy) = True Then
                    MyS = Math.Max(MyS, Me.SoilReinfResults(i).ReturnFstarMax)
                End If
            Next i
            Return MyS
        End Function

        Public Function ReturnFmax(ByRef MyN As Integer, Optional IsABS As Boolean = True) As Double
            ' Example: Fx=-50 with IsABS gives 50, and a dynamic value of 40 leaves 50. Without
            ' IsABS, -50 against 40 gives 40.
            ReturnFmax = Me.Fx(MyN)
            If IsABS = True Then ReturnFmax = Math.Abs(ReturnFmax)
            If Me.RmaxDYNAMIC Is Nothing Then Exit Function
            ' The dynamic envelope is used only when it exists and reaches index MyN.
            If Me.RmaxDYNAMIC.GetUpperBound(0) < MyN Then Exit Function
            ReturnFmax = Math.Max(ReturnFmax, Me.RmaxDYNAMIC(MyN))
        End Function

        Public Function ReturnFmin(ByRef MyN As Integer) As Double
            ' This is a signed minimum, with no absolute value taken.
            ReturnFmin = Me.Fx(MyN)
            If Me.RminDYNAMIC Is Nothing Then Exit Function
            If Me.RminDYNAMIC.GetUpperBound(0) < MyN Then Exit Function
            ReturnFmin = Math.Min(ReturnFmin, Me.RminDYNAMIC(MyN))
        End Function

        Public Function ReturnFirstActiveStage() As Integer
            Dim iUP As Integer = Me.IsActive.GetUpperBound(0)
            Dim i As Integer
            For i = 0 To iUP
                If Me.IsActive(i) Then Return i
            Next i
            ' -1 means the support is active in no stage.
            Return -1
        End Function

        Public Function ReturnDeactivatedAfterInteger(ByRef MyN As Integer) As String
            REM THIS FUNCTION RETURNS EITHER EMPTY STRING (IF THE SUPPORT IS ACTIVE IN AL SUBSEQUENT STAGES) OR A STRING WITH THE STAGE THAT IT STARTET TO BE
            REM INACTIVE at
            Dim i As Integer
            Dim iUP As Integer = Me.IsActive.GetUpperBound(0)
            ' A stage at or past the last index has no later stage to examine.
            If MyN >= iUP Then Return ""

            ' Example: IsActive = T, T, F, T with MyN=0 returns " deactivated at stage 2", the
            ' first later inactive stage.
            For i = MyN + 1 To iUP
                If Not Me.IsActive(i) Then
                    Return " deactivated at stage " & i
                End If
            Next i
            Return ""
        End Function
        Public Function TreatedAsPlug() As Boolean
            'returns true if the slab associated with the trough is treated as plug
            If Me.TreatSlabAsPlug Is Nothing Then
                Return False
            Else
                Dim iUP As Integer = Me.TreatSlabAsPlug.GetUpperBound(0)
                For i = 0 To iUP
                    ' One plug flag in any stage is enough to return True.
                    If Me.TreatSlabAsPlug(i) Then Return True
                Next i
                Return False
            End If
        End Function

    End Class

    Partial Public Class Support_New
        ''' <summary>
        ''' Single-stage structural check of a slab support, built on the per-combination loads from
        ''' DetermineSlabSupportCombinations. Capacities and ratios are stored in SP at index
        ''' iStage.
        ''' </summary>
        Public Sub GenerateFiles_SlabSupportOneStage(ByRef DS As DesignSection, ByRef iSP As Integer, ByRef MCONC() As MOD_Materials.StructuralMaterial, ByRef MREB() As MOD_Materials.StructuralMaterial, ByRef CC As MOD_ConcreteCode.ConcreteCode, tempFile As String, ByVal DSindex As Integer, ByVal Jobname As String, ByVal iStage As Integer, ByVal PassMNtoSlabSectionB As Boolean, ByRef FS_Envelope As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef Slabs() As MOD_ConcreteSections.ConcreteSection, ByRef SP As MOD_Supports.Support)
            REM COPIED FROM GENERATE_FILES_SUPPORT in MODULE MODdesignSection
            Dim i, iP As Integer
            Dim StrCap As Double

            Dim MyComment1, cmdLine, CavrFolder As String
            Dim Fx(), P(), M(), N(), Pc(), Pt() As Double
            Dim BC As MOD_Loads.BeamLoad
            Dim bBoreHoleLoadInclination As Boolean
            Dim StressFromLoadInclination As Boolean = False
            Dim bIsSlabSupport As Boolean

            Dim SWname As String = "SP" & iSP
            Dim Vmax, Vcsm, Ycheck, SafetyFactor, CombRatio, Vdummy As Double
            Dim PHI_CON As Double
            Dim P_Crack, PHI_REBAR, ALL_BOT, ALL_TOP As Double
            Dim lamphi As Double

            Dim dbL As Double = 1
            Dim dbQx As Double = 1

            CavrFolder = ModMain.ParentDirectory
            cmdLine = CavrFolder & "cavr\caver.exe"
            MyComment1 = "* LOAD ACTION FILE FOR SUPPORT " & iSP & ", at Elevation: " & Math.Round(SP.Z, 3) & " OF DESIGN SECTION " & DS.Name & vbCrLf
            ' Only type 3 counts as a slab support. For other types just the comment text changes,
            ' and the check still runs.
            If SP.Type = 3 Then bIsSlabSupport = True
            If Not bIsSlabSupport Then
                MyComment1 = MyComment1 & "* SUPPORT " & iSP & " DOES NOT HAVE A REINFORCED CONCRETE MEMBER THUS LOADS ARE NOT PRESCRIBED" & vbCrLf
            End If

            ' Fills Fx, P, M, N, Pc and Pt with one entry per load combination. iP below is their
            ' last index.
            MOD_DesignSections.DetermineSlabSupportCombinations(SP, iStage, Fx, P, M, N, Pc, Pt, dbL, dbQx, DS.UseFE)

            'This is calculated only for displaying purposes
            Dim UC As New MOD_SoilCodes.General_SoilCode
            DS.Return_TempUserCode(iStage, UC)
            ' PHI_CON is the material factor passed on to the envelope and to both shear checks.
            PHI_CON = GFRP_DesignCode.Return_PHI_MAT(UC, False)
            iP = Fx.GetUpperBound(0)
            Dim Pall = New Double(iP) {}
            Dim MPall = New Double(iP) {}
            Dim Sstressx = New Double(iP) {}
            Dim SstressxLOAD = New Double(iP) {}

            Dim SLB As New MOD_ConcreteSections.ConcreteSection(0)
            Dim oSL As New MOD_RCsolver_Calculations.RCsolver
            Dim oDetail As New MOD_ConcreteDetailSection.ConcreteDetailedSection
            Dim OldCodeIndex As Integer = DS.ConcCodeIndex

            oSL.PassConcreteCodeSettings(CC, DS.ConcCodeIndex)

            ''Next lines are used, to modify the materials of section for this specific support
            'this section is not accessible by materials library code.
            Slabs(SP.Index).Copy(SLB)
            ' The changes below are made on SLB. In the PassMNtoSlabSectionB branch, though, the
            ' envelope is still written into Slabs(SP.Index).
            SLB.TreatAsSlab = True
            ' Example: a RectSLAB with Tw=0.3 and Bf=0.5 ends with both equal to 0.5. A voided
            ' slab is kept as is, and every other type becomes RectSLAB.
            Select Case SLB.Type 'we make the slab symmetrical
                Case dxSectionType.RectSLAB
                    SLB.Tw = Math.Max(SLB.Tw, SLB.Bf)
                    SLB.Bf = SLB.Tw
                Case dxSectionType.dxVoided_SLAB
                Case Else
                    SLB.Type = dxSectionType.RectSLAB
            End Select

            ' Design strengths are recalculated with the code at OldCodeIndex, which is the
            ' DS.ConcCodeIndex read earlier.
            lamphi = oSL.Return_kt(DS.ProjectInfo, MOD_Concrete.ConcreteCodes(OldCodeIndex))
            SLB.Fcd = oSL.Return_Fcd(SLB.Fc, MOD_Concrete.ConcreteCodes(OldCodeIndex).gConc, MOD_Concrete.ConcreteCodes(OldCodeIndex).acc, lamphi)
            SLB.Fyd = oSL.Return_Fyd(MOD_Concrete.ConcreteCodes(OldCodeIndex), SLB.Fy, MOD_Concrete.ConcreteCodes(OldCodeIndex).gSteel, DS.ProjectInfo)


            oDetail.ConcMatIndex = SLB.ConcMatIndex
            oDetail.RebarMatIndex = SLB.RebarMatIndex
            oDetail.SetFromConcreteSection(SLB, 0, True, True, True, 0, True, 1, MCONC, MREB, DS.ProjectInfo)
            ' Builds the interaction envelope in oDetail.Menv and oDetail.Nenv, which the branches
            ' below copy out.
            oDetail.GenerateEnvelope(MREB, MCONC, SLB, MOD_Concrete.ConcreteCodes(OldCodeIndex), PHI_CON, DS.ProjectInfo, False, False, 0)

            'these loads are exerted on the Slab section.
            MyXML.Add_SimpleText("Examine shear capacity at left end of slab:")
            BC.P = 0
            ' Both shear calls take the same inputs with BC.P = 0, so VultL and VultR come from
            ' one calculation. Only the XML heading differs.
            Vmax = oSL.ConcreteSection_ShearCapacity(SLB, MOD_Concrete.ConcreteCodes(OldCodeIndex), MyXML, BC, False, bBoreHoleLoadInclination, Vdummy, StressFromLoadInclination, DS.ProjectInfo, True, PHI_CON, 0, 0)

            BC.P = 0
            MyXML.Add_SimpleText("Examine shear capacity at right end of slab:")
            Vcsm = oSL.ConcreteSection_ShearCapacity(SLB, MOD_Concrete.ConcreteCodes(OldCodeIndex), MyXML, BC, False, bBoreHoleLoadInclination, Vdummy, StressFromLoadInclination, DS.ProjectInfo, True, PHI_CON, 0, 0)

            SP.VultL(iStage) = Vmax
            SP.VultR(iStage) = Vcsm

            If PassMNtoSlabSectionB = False Then
                MOD_Math.Array_Copy(oDetail.Menv, SLB.Menv, 0)
                MOD_Math.Array_Copy(oDetail.Nenv, SLB.Nenv, 0)
                Call SlabAllowableMoments_STRChecksStage(SP, SLB, iStage, True)
                ' The True pass fills SstressxLOAD and the False pass fills Sstressx, one value
                ' per combination.
                SLB.UltimateMoments_STRChecksStageMultiplePoints(SLB, True, Fx, N, Pall, MPall, SstressxLOAD)
                SLB.UltimateMoments_STRChecksStageMultiplePoints(SLB, False, Fx, N, Pall, MPall, Sstressx)
            Else

                MOD_Math.Array_Copy(oDetail.Menv, Slabs(SP.Index).Menv, 0)
                MOD_Math.Array_Copy(oDetail.Nenv, Slabs(SP.Index).Nenv, 0)
                SLB.UltimateMoments_STRChecksStageMultiplePoints(Slabs(SP.Index), True, Fx, N, Pall, MPall, SstressxLOAD)
                SLB.UltimateMoments_STRChecksStageMultiplePoints(Slabs(SP.Index), False, Fx, N, Pall, MPall, Sstressx)
            End If

            Dim Fv_(iP, 0) As Double
            Dim Fv_rem(iP, 0) As Double
            Dim Fv_Comp(iP, 0) As Double
            Dim bLoadVector As Boolean = False
            If Slabs(SP.Index).Rv.Ast > 0 Then
                If Slabs(SP.Index).Sh > 0 And Slabs(SP.Index).Sv > 0 Then bLoadVector = True
            End If


            ' Single stage forces for the scalar checks, kept apart from the per-combination
            ' arrays.
            Dim FXi As Double = SP.Fx(iStage)
            Dim Mi As Double = SP.M(iStage)
            Dim PultComb As Double
            Dim MultComb As Double

            ' Exceptions are swallowed, so any output not yet assigned stays at its initial zero.
            Try
                If PassMNtoSlabSectionB = False Then
                    Call SlabAllowableMoments_STRChecksStage(SLB, True, FXi, Mi, P_Crack, PHI_REBAR, ALL_BOT, ALL_TOP, PultComb, MultComb)
                Else
                    ' i has not been assigned yet, so this branch reads combination 0.
                    Call SlabAllowableMoments_STRChecksStage(Slabs(SP.Index), True, Fx(i), N(i), P_Crack, PHI_REBAR, ALL_BOT, ALL_TOP, PultComb, MultComb)
                End If

            Catch ex As Exception

            End Try
            ' Every combination gets the same |Vmax|. Fv_Comp is |M| / |Vmax|, so M=30 and Vmax=60
            ' give 0.5; it is set to 100 when Vmax is zero.
            For i = 0 To iP
                Fv_(i, 0) = Abs(Vmax)
                If Fv_(i, 0) > 0 Then Fv_Comp(i, 0) = Abs(M(i)) / Fv_(i, 0) Else Fv_Comp(i, 0) = 100
            Next

            REM MAKE STRESS CHECKS OF SHAFT ON A STAGE - BLOCK
            DetermineSlabSupportRatios(SP, iStage, Sstressx, SstressxLOAD, Fv_Comp, Fv_, Pall, MPall)
            ' StrCap starts from the ratio that DetermineSlabSupportRatios stored for the stage.
            StrCap = SP.StressCheckSTR(iStage)

            ' Ultimate values are stored before the FS_Envelope reduction.
            SP.PultSTR(iStage) = P_Crack
            SP.Pult(iStage) = P_Crack
            SP.MxULT(iStage) = ALL_BOT
            SP.MxULTtop(iStage) = ALL_TOP

            If Not FS_Envelope = 1 Then
                ' Example: FS_Envelope 1.5 turns a P_Crack of 300 into an allowable of 200.
                P_Crack *= 1 / FS_Envelope
                PHI_REBAR *= 1 / FS_Envelope
                ALL_BOT *= 1 / FS_Envelope
                ALL_TOP *= 1 / FS_Envelope
                PultComb *= 1 / FS_Envelope
                MultComb *= 1 / FS_Envelope
            End If

            SP.PallSTR(iStage) = P_Crack
            SP.Pall(iStage) = P_Crack
            SP.MxALL(iStage) = ALL_BOT
            ' For a negative moment the top capacities replace MxULT (before the FS_Envelope
            ' division) and MxALL (after it), and Ycheck below divides by MxULT.
            If Mi < 0 Then SP.MxULT(iStage) = SP.MxULTtop(iStage) : SP.MxALL(iStage) = ALL_TOP

            Try
                If FXi >= 0 Then
                    ' Double division by zero gives infinity or NaN instead of throwing, which is
                    ' why StrCap is tested with IsInfinity below. Example: FXi=100 with
                    ' P_Crack=200 gives 0.5.
                    SafetyFactor = FXi / P_Crack
                Else
                    SafetyFactor = FXi / PHI_REBAR
                End If
            Catch ex As Exception
                SafetyFactor = 100
            End Try
            StrCap = Math.Max(StrCap, SafetyFactor)

            Try
                ' This divides by the ultimate MxULT, not the reduced allowable. For a negative
                ' moment it is the top capacity.
                Ycheck = Mi / SP.MxULT(iStage)
            Catch ex As Exception
                Ycheck = 100
            End Try
            ' If the axial ratio is infinite, only a Ycheck of 1 or more replaces it.
            If Double.IsInfinity(StrCap) Then
                If Ycheck >= 1 Then
                    StrCap = Ycheck
                End If
            Else
                StrCap = Math.Max(StrCap, Ycheck)
            End If

            Try
                ' Ratio of vector lengths. Example: loads (30, 40) have length 50 and capacities
                ' (60, 80) have length 100, giving 0.5.
                CombRatio = Math.Sqrt(FXi ^ 2 + Mi ^ 2) / Math.Sqrt(PultComb ^ 2 + MultComb ^ 2)
            Catch ex As Exception
                CombRatio = 100
            End Try
            StrCap = Math.Max(StrCap, CombRatio)

            ' The stage check only grows, so an earlier larger ratio in StressCheckSTR is kept.
            SP.StressCheckSTR(iStage) = Math.Max(StrCap, SP.StressCheckSTR(iStage))
            SP.StressCheck(iStage) = SP.StressCheckSTR(iStage)
            SP.FS_ULT(iStage) = FS_Envelope
        End Sub


        Public Sub SlabAllowableMoments_STRChecksStage(ByRef MySP As MOD_Supports.Support, ByRef MySLB As MOD_ConcreteSections.ConcreteSection, ByRef iST As Integer, ByRef UseCombinedMethodB As Boolean)
            Dim i As Integer
            Dim Pt, Pc, Mb, MT As Double
            Dim MBrep, MTrep, PTrep, PBrep As Double
            Try
                ' Capacities under zero moment and zero axial load. If a call fails its outputs
                ' stay zero.
                MOD_Slabs.DetermineAllowableAxialLoadFromEnvelope(MySLB, Pt, Pc, 0, False)
            Catch ex As Exception
            End Try
            Try
                MOD_Slabs.DetermineAllowableMomentsFromEnvelope(MySLB, Mb, MT, 0, True)
            Catch ex As Exception
            End Try
            Try
                ' The loop body indexes only by iST, so each pass writes the same stage.
                For i = 0 To MySP.IsActive.GetUpperBound(0)
                    ' Defaults are used when the stage is inactive or unloaded. The first moment
                    ' output of the envelope routine always ends up in MTrep.
                    MBrep = MT
                    MTrep = Mb
                    PBrep = Pt
                    PTrep = Pt
                    If Not MySP.IsActive(iST) Then GoTo finalizeRoutine
                    If MySP.Fx(iST) = 0 And MySP.M(iST) = 0 Then GoTo finalizeRoutine
                    If Not UseCombinedMethodB Then
                        Try
                            ' Moment capacities at the stage axial load, and below, axial
                            ' capacities at the stage moment. A failure sets both values of the
                            ' pair to zero.
                            MOD_Slabs.DetermineAllowableMomentsFromEnvelope(MySLB, MTrep, MBrep, MySP.Fx(iST), True)
                        Catch ex As Exception
                            MBrep = 0
                            MTrep = 0
                        End Try
                        Try
                            MOD_Slabs.DetermineAllowableAxialLoadFromEnvelope(MySLB, PTrep, PBrep, MySP.M(iST), True)
                        Catch ex As Exception
                            PTrep = 0
                            PBrep = 0
                        End Try
                    Else
                        ' Combined method: one call with no inner Try, so a failure jumps to the
                        ' outer Catch and no field is written on that pass.
                        MOD_Slabs.DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MySLB, PBrep, MTrep, PTrep, MBrep, MySP.M(iST), MySP.Fx(iST), True)
                    End If
finalizeRoutine:
                    ' All four moment fields receive MTrep, and all four axial fields receive
                    ' PBrep.
                    MySP.MxALL(iST) = MTrep
                    MySP.MxULT(iST) = MTrep
                    MySP.MyALL(iST) = MTrep
                    MySP.MyULT(iST) = MTrep
                    MySP.Pall(iST) = PBrep
                    MySP.PallSTR(iST) = PBrep
                    MySP.Pult(iST) = PBrep
                    MySP.PultSTR(iST) = PBrep
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Returns axial and moment capacities through ByRef arguments instead of writing them into
        ''' a Support.
        ''' </summary>
        Public Sub SlabAllowableMoments_STRChecksStage(ByRef MySLB As MOD_ConcreteSections.ConcreteSection, ByRef ExamineCombinedMethodB As Boolean, ByRef Paxial As Double, ByRef MXcurrent As Double,
                                                       ByRef PultCompAtMx As Double, ByRef PultTensionAtMx As Double, ByRef MxUltBotAtP As Double, ByRef MxUltTopAtP As Double,
                                                       ByRef PultComb As Double, ByRef MultComb As Double)
            Dim Pult_T, Pult_C, Mult_bot, Mult_top As Double
            Dim PultComp, PultTension, MultBot, MultTop As Double

            Try
                MOD_Slabs.DetermineAllowableAxialLoadFromEnvelope(MySLB, Pult_T, Pult_C, 0, False)
            Catch ex As Exception
            End Try
            Try
                MOD_Slabs.DetermineAllowableMomentsFromEnvelope(MySLB, Mult_bot, Mult_top, 0, False)
            Catch ex As Exception
            End Try
            Dim MBrep As Double = Mult_top
            Dim MTrep As Double = Mult_bot
            Dim PBrep As Double = Pult_T
            Dim PTrep As Double = Pult_T
            ' With no load, the zero-load envelope values are returned.
            If Paxial = 0 And MXcurrent = 0 Then
                'already defined above
            Else
                Try
                    MOD_Slabs.DetermineAllowableMomentsFromEnvelope(MySLB, MTrep, MBrep, Paxial, False)
                Catch ex As Exception
                    MBrep = 0
                    MTrep = 0
                End Try
                Try
                    MOD_Slabs.DetermineAllowableAxialLoadFromEnvelope(MySLB, PTrep, PBrep, MXcurrent, False)
                Catch ex As Exception
                    PTrep = 0
                    PBrep = 0
                End Try
            End If
            If ExamineCombinedMethodB Then
                PultComp = Pult_T
                PultTension = Pult_C
                MultBot = Mult_bot
                MultTop = Mult_top
                ' When Paxial is zero, the combined results keep the zero-load capacities.
                If Paxial = 0 Then
                Else
                    Try
                        MOD_Slabs.DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(MySLB, PultComp, MultBot, PultTension, MultTop, MXcurrent, Paxial, False)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ' Mapping used by the slab check: PTrep and PBrep become the compression and tension
            ' capacities, MTrep and MBrep the bottom and top moments.
            PultCompAtMx = PTrep
            PultTensionAtMx = PBrep
            MxUltBotAtP = MTrep
            MxUltTopAtP = MBrep

            ' PultComb and MultComb are assigned only in combined mode. Otherwise the caller's
            ' values are left as they were.
            If ExamineCombinedMethodB Then
                PultComb = PultComp
                MultComb = MultBot
            End If
        End Sub

    End Class
End Module
End Namespace
