' Works out design values for one wale beam and checks its capacity. SolvePointLoads turns a point
' reaction into span moment, support moment and shear for a chosen support layout. Other helpers
' choose the unbraced length, the dead load per beam and the axial load. CalculateCapacity
' dispatches on WalerSectionType to the steel, concrete or timber routine. The steel routines
' build one span check and one support check for each load level, pass them to
' SteelBeamCalculator, and write the governing results into the instance arrays StressCheck, PULT,
' MxULT and related members. Those routines read the instance load arrays (Mxx, Myy, P, Vxx, Vyy,
' MxLLsup, MyLLsup) and IsActive, so these must be filled before a capacity run.
Imports DEEPEX2014.DEEPEX.MOD_DesignSectionClass
Imports DEEPEX2014
Imports dEEPeX.MOD_NumberFunctions
Imports DEEPEX2014.DEEPEX
Namespace DEEPEX2014
Partial Module MOD_WaleBeams


    Partial Public Class WaleBeam

        ''' <summary>
        ''' Gives moments and shear from a single reaction R over length L, with coefficients chosen
        ''' by Type1. Example: R=10, L=4, Type1=3 gives Mspan=0.187*40=7.48, Msup=0.5*40=20, and
        ''' V=10. The final negation then makes Msup equal to -20.
        ''' </summary>
        Public Sub SolvePointLoads(R As Double, L As Double, Type1 As Integer, ByRef Mspan As Double, ByRef Msup As Double, ByRef V As Double, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter)
            ' If Type1 is outside 0 to 7, no case runs and the ByRef outputs keep the caller's
            ' values, except that Msup is still negated at the end.
            Select Case Type1
                Case 0 'Cantilever
                    'Span Moment
                    Mspan = 0.5 * R * L
                    'Sup Moment
                    Msup = 0
                    'Max Shear
                    V = R
                    ' Each log line runs only when a scratch writer is supplied, so passing
                    ' Nothing skips all output. Msup is printed times -1 so the log shows the sign
                    ' it will have after the final negation.
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= 0.5 * R * L = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Msup= " & Msup * -1)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= R= " & V)
                Case 1 'Simple
                    'Span Moment
                    Mspan = 0.5 * R * L
                    'Sup Moment
                    Msup = 0
                    'Max Shear
                    V = 0.5 * R
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= 0.5 * R * L = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Msup= " & Msup * -1)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= 0.5 * R= " & V)
                Case 2 'Cantilever w/ Cap
                    'Span Moment
                    Mspan = 0.5 * R * L
                    'Sup Moment
                    Msup = R * L
                    'Max Shear
                    V = R
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= 0.5 * R * L = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Msup= R * L = " & Msup * -1)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= R= " & V)
                Case 3 'Contin w/ Cap 1 left
                    'Span Moment
                    Mspan = 0.187 * R * L
                    'Sup Moment
                    Msup = 0.5 * R * L
                    'Max Shear
                    V = R
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= 0.187 * R * L = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Msup= 0.5 * R * L = " & Msup * -1)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= R= " & V)
                Case 4 'Contin w/ Cap 2 Left
                    'Span Moment
                    Mspan = 0.2 * R * L
                    'Sup Moment
                    Msup = 0.5 * R * L
                    'Max Shear
                    V = R
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= 0.2 * R * L = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Msup= 0.5 * R * L = " & Msup * -1)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= R= " & V)
                Case 5 'Contin w/ Cap 2 Mid
                    'Span Moment
                    Mspan = 0.164 * R * L
                    'Sup Moment
                    Msup = 0.5 * R * L
                    'Max Shear
                    V = R
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= 0.164 * R * L = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Msup= 0.5 * R * L = " & Msup * -1)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= R= " & V)
                ' Uses the SupportOffset field instead of L. Msup is first set to -Mspan, and the
                ' final negation turns it into +Mspan. Example: R=10, SupportOffset=0.3 gives
                ' Mspan=3 and a final Msup=3. This is the only case that does not log Msup.
                Case 6 'Pile Cap
                    'Span Moment
                    Mspan = R * SupportOffset
                    'Sup Moment
                    Msup = -Mspan
                    'Max Shear
                    V = R
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= R * Offset from pile = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= R= " & V)
                ' Example: R=10, L=4 gives Mspan=0.25*40=10, V=5 and Msup=0.
                Case 7 'Two Span
                    'Span Moment
                    Mspan = 0.25 * R * L
                    'Sup Moment
                    Msup = 0
                    'Max Shear
                    V = R / 2
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Mspan= 0.25 * R * L = " & Mspan)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             Msup= " & Msup * -1)
                    If Not MyScratch Is Nothing Then MyScratch.WriteMSG("             V= R/2= " & V)
            End Select

            ' Runs after every case, so each stored support moment is returned with its sign
            ' reversed.
            Msup = Msup * -1
        End Sub

        ''' <summary>
        ''' Picks the unbraced length about y from TypeUnbracedY: 0 uses the support's S, 1 uses the
        ''' wall's S, and 2 uses the user value LuserY.
        ''' </summary>
        Public Function SetMyUnbracedLy(ByRef DS As MOD_DesignSectionClass.DesignSection) As Double
            ' The support value is assigned before the Select so that any TypeUnbracedY outside 0
            ' to 2 still returns it.
            SetMyUnbracedLy = DS.Supports(Supportindex).S
            Select Case TypeUnbracedY
                Case 0
                    SetMyUnbracedLy = DS.Supports(Supportindex).S
                Case 1
                    SetMyUnbracedLy = DS.Staging(Wallindex).MyWall.S()
                Case 2
                    SetMyUnbracedLy = LuserY
            End Select

        End Function

        ''' <summary>
        ''' Returns the self-weight load per beam for the section type. Any WalerSectionType other
        ''' than 0, 1 or 2 falls through and returns the Double default of 0.
        ''' </summary>
        Public Function SetDeadLoad(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef WLS As List(Of WaleSection), ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Select Case WalerSectionType
                Case 1
                    Return SetDeadLoadBase(MyI, P3.HydraulicWalers(Index))
                Case 0
                    ' Type 0 reads the section from the WLS list passed in. Hydraulic and timber
                    ' sections come from the project object P3 at the same Index.
                    Return SetDeadLoadBase(MyI, WLS(Index), P3)
                Case 2
                    Return P3.TimberWalerSections(Index).GetWeight(P3.Timber, P3.GeneralInfo)
            End Select
        End Function


        ''' <summary>
        ''' Gives the dead load of a steel or concrete wale section, converted by ConvWLtoF. Section
        ''' types other than 0 and 1 leave ROut at 0.
        ''' </summary>
        Public Function SetDeadLoadBase(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef WLS As MOD_Wales.WaleSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

            Dim nBeams As Double = 1
            Dim ROut As Double = 0
            Select Case WLS.Type
                Case 0 'Excel section
                    If WLS.Type = 1 Then
                        If Not WLS.Type = 3 Then
                            If WLS.UseMultipleBeams Then nBeams = WLS.nBeams
                        Else
                            If WLS.UseMultipleBeams Then
                                nBeams = Math.Min(WLS.nBeams, 2) 'this deals with two channels used as a multiple wale
                                nBeams = nBeams * (1 / 2)

                            End If
                        End If
                    End If
                    ' Steel sections use the tabulated weight W of the beam directly.
                    ROut = WLS.BM.W
                Case 1 'concrete
                    ' Concrete weight is area times the material unit weight, with ConvDX squared
                    ' bringing the area into consistent units. The result is also stored in
                    ' WLS.SL.W so the section carries its computed weight.
                    ROut = WLS.SL.A * P3.Concrete(WLS.ConcMatIndex).g * (MyI.ConvDX ^ 2)
                    WLS.SL.W = ROut
            End Select
            ROut = ROut / nBeams
            ' ConvWLtoF is applied after the division, so the returned value is in the load units
            ' the rest of the wale design uses.
            ROut = ROut * MyI.ConvWLtoF
            Return ROut 'dead load

        End Function


        ''' <summary>
        ''' Example for the hydraulic overload: W=50 with two beams in use gives 25 per beam, then
        ''' times ConvWLtoF. With UseMultipleBeams off, the whole W is used.
        ''' </summary>
        Public Function SetDeadLoadBase(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef WLS As MOD_HydraulicWales.HydraulicWale) As Double

            Dim nBeams As Double = 1
            Dim ROut As Double = 0

            If WLS.UseMultipleBeams Then nBeams = WLS.nBeams
            ROut = WLS.MainSection.W
            ROut = ROut / nBeams
            ROut = ROut * MyI.ConvWLtoF
            Return ROut 'dead load

        End Function


        ''' <summary>
        ''' Gives the axial thrust on the wale at stage MyN according to Ntype. Example: Fx=200 and
        ''' Npercent=25 give 50. Ntype values other than 0, 1 or 2 return 0.
        ''' </summary>
        Public Function SetAxialLoad(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer) As Double
            Select Case Me.Ntype
                Case 0 '"None"
                    SetAxialLoad = 0
                Case 1 '"Calculated From Structure"
                    SetAxialLoad = DS.Supports(Me.Supportindex).Fx(MyN) * Me.Npercent / 100
                Case 2 '"User Defined"
                    SetAxialLoad = Me.Nuser
            End Select
        End Function

        ''' <summary>
        ''' Entry point for the capacity check. It copies the stage factors, works out which stages
        ''' have empty wall conditions, then runs the design routine that matches the section kind.
        ''' </summary>
        Public Sub CalculateCapacity(ByRef iDS1 As Integer, ByRef iWB As Integer, ByRef MySC As MOD_SteelCodes.Steel_Code,
                                ByRef MyC As MOD_ConcreteCode.ConcreteCode, ByRef MCONC As MOD_Materials.StructuralMaterial(),
                                ByRef MSTL As MOD_Materials.StructuralMaterial(), ByRef MREB As MOD_Materials.StructuralMaterial(),
                                ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                ByRef FS_STR As Double(), ByRef WaleSections As List(Of WaleSection), ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Dim TmpDir As String = Nothing
            Dim JobName As String = Nothing
            Dim IsDoubleChannel As Boolean = False
            Dim MyResult As String = Nothing
            ' YesSecondaries gets MaxNumStage+1 entries. FS_STR must not have more entries than
            ' that, or indexing inside the loop goes out of range.
            Dim MaxNumStage As Integer = DS.GetNumberOfStages
            Dim YesSecondaries(MaxNumStage) As Boolean
            ' Copies every stage factor into the instance array MyFS. A stage is flagged in
            ' YesSecondaries when the first staging wall has empty earth conditions in that stage.
            ' Only the timber routine uses that flag.
            For JC = 0 To FS_STR.GetUpperBound(0)
                MyFS(JC) = FS_STR(JC)
                If DS.Staging(0).S(JC).WallConditions = Earth.Empty Then
                    YesSecondaries(JC) = True
                End If
            Next

            Select Case WalerSectionType
                Case 1
                    CalculateSteelCap(P3.HydraulicWalers(Index), MyResult, MySC, MSTL, MyI, FS_STR, TmpDir, JobName, IsDoubleChannel)
                Case 0
                    ' Steel wale section. A channel used with exactly two beams is flagged as a
                    ' double channel, and the flag is passed on to the steel calculator.
                    If WaleSections(Index).Type = 0 Then 'Steel- Single Section
                        If WaleSections(Index).Type = 0 AndAlso WaleSections(Index).IsChannel And WaleSections(Index).UseMultipleBeams Then
                            If WaleSections(Index).nBeams = 2 Then
                                IsDoubleChannel = True
                            End If
                        End If
                        ' Passes the project's wale section at Index, together with P3, so the
                        ' overload that reads steel material properties from P3 is the one called.
                        CalculateSteelCap(P3.WaleSections(Index), MyResult, MySC, MSTL, MyI, FS_STR, TmpDir, JobName, IsDoubleChannel, P3)
                    ElseIf WaleSections(Index).Type = 1 Then 'Concrete
                        ' Concrete design needs a directory for temporary files. It uses the
                        ' alternate location when ModMain asks for temporary files in the user's
                        ' documents.
                        TmpDir = MOD_Caver.CaverTempFilesDirectory
                        If ModMain.WriteTemporaryFilesInMyDocuments Then
                            TmpDir = CaverTempFilesDirectory
                        End If
                        CalculateConcreteCap(WaleSections(Index), MyResult, MyC, MCONC, MREB, MyI, FS_STR, DS, TmpDir, JobName)
                    End If
                Case 2
                    ' Timber design uses the timber code picked by the design section's
                    ' TimberCodeIndex, plus the per-stage YesSecondaries flags.
                    CalculateTimberCap(P3.TimberWalerSections(Index), MyResult, MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex), P3.Timber, MyI, FS_STR, YesSecondaries)
            End Select


        End Sub
        ''' <summary>
        ''' Checks a steel wale section for every load level. Each level gets two checks: a span
        ''' check with the span moments and a support check with the support moments. Loads are
        ''' factored by FS_DL and split across nBeams.
        ''' </summary>
        Public Sub CalculateSteelCap(ByRef WS As MOD_Wales.WaleSection, ByRef MyResult As String,
                ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MSTL As MOD_Materials.StructuralMaterial(), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef FS_DL As Double(), ByVal tempDir As String, ByVal JobName As String, ByRef IsDoubleChannelB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            ' nBeams is only updated when multiple beams are in use, and Max keeps it at 1 or more
            ' so the later divisions never divide by zero.
            If WS.UseMultipleBeams Then
                nBeams = System.Math.Max(WS.nBeams, 1)
            End If
            ' The number of load levels comes from IsActive. The instance load arrays must have at
            ' least the same upper bound.
            Dim m_SL As Integer = IsActive.GetUpperBound(0) 'array index to last load level
            ' Two checks per level. Example: m_SL=2 (three levels) gives m_BL=5, six slots; even
            ' indices hold span checks and odd indices hold support checks.
            Dim m_BL As Integer = (2 * (m_SL + 1)) - 1 ' last array index: span and support check for each load level
            Dim BMck(m_BL) As DEEPEX2014.MOD_SteelBeams.SteelBeam
            Dim BMC(m_BL) As DEEPEX2014.MOD_SteelBeams.Beam_Check
            Dim BmLd(m_BL) As DEEPEX2014.MOD_Loads.BeamLoad
            Dim ICode(m_BL) As Integer
            Dim jRef(m_BL) As Integer
            Dim MyName(m_BL) As String
            Dim myResults(m_BL) As MOD_XmlResults.MyXML_Result
            Dim BeamMsg As String = Nothing
            Dim s1, s2, i As Integer
            Dim nBeam1 As Integer = nBeams


            'enter data (just applied moment & shear- no thrust)
            For j = 0 To m_SL
                ' Span check for level j at index 2j. It uses the section from WS.BM with the
                ' modulus and the first strength value of the assigned steel material.
                s1 = CInt(j * 2)
                BMck(s1) = WS.BM
                BMck(s1).E = P3.Steel(WS.SteelMatIndex).E
                BMck(s1).Fy = P3.Steel(WS.SteelMatIndex).Ft(0)
                MyName(s1) = "SPAN" & j
                ICode(s1) = WS.SteelMatIndex
                jRef(s1) = s1
                ' For service-based codes outside the SteelWorld option, this overwrites FS_DL(j)
                ' with 1 in the caller's array. The loads are then unfactored, and later code
                ' reading the array sees 1.
                If MyC.IsService And Not MyC.UsesSteelWorld Then FS_DL(j) = 1
                ' Demands are divided by the beam count so each beam is checked for its own share.
                ' The totals are rebuilt from the returned capacities further down.
                BmLd(s1).Mx = FS_DL(j) * Mxx(j) / nBeam1
                BmLd(s1).Myy = FS_DL(j) * Myy(j) / nBeam1
                BmLd(s1).P = FS_DL(j) * P(j) / nBeam1
                BmLd(s1).Vx = FS_DL(j) * Vxx(j) / nBeam1
                BmLd(s1).Vy = FS_DL(j) * Vyy(j) / nBeam1
                ' The span check uses the wale's real lengths, with the y unbraced length also
                ' serving as the lateral bracing length Lb. Effective length factors and moment
                ' factors are fixed at 1.
                BMC(s1).Ltotal = Me.Ltotal
                BMC(s1).Ly = Me.LunbracedY
                BMC(s1).Lx = Me.Lx
                BMC(s1).Lb = Me.LunbracedY
                BMC(s1).Kx = 1
                BMC(s1).Ky = 1
                BMC(s1).IncludeWeight = False
                BMC(s1).SteelCode = MyC.Index
                BMC(s1).SteelIndex = WS.SteelMatIndex
                BMC(s1).UseAngleA = False
                BMC(s1).AnA = 0
                BMC(s1).AnB = 0
                BMC(s1).Cb = 1
                BMC(s1).CmX = 1
                BMC(s1).CmY = 1
                BMck(s1).DES = "W" & s1
                BMck(s1).Name = BMck(j).DES
                BMck(s1).Section = BMck(j).Name
                myResults(s1) = New MOD_XmlResults.MyXML_Result

                ' Support check for level j at index 2j+1, using the same section and material as
                ' the span check.
                s1 = s1 + 1
                BMck(s1) = WS.BM
                BMck(s1).E = P3.Steel(WS.SteelMatIndex).E
                BMck(s1).Fy = P3.Steel(WS.SteelMatIndex).Ft(0)
                ICode(s1) = WS.SteelMatIndex
                jRef(s1) = s1
                MyName(s1) = "SUP" & j
                ' Uses the support moments MxLLsup and MyLLsup in place of the span moments. Axial
                ' and shear loads are the same as in the span check.
                BmLd(s1).Mx = FS_DL(j) * MxLLsup(j) / nBeam1  'MxLLsup is factored by FS_DL same as the other loadings
                BmLd(s1).Myy = FS_DL(j) * MyLLsup(j) / nBeam1   'MyLLsup is factored by FS_DL same as the other loadings
                BmLd(s1).P = FS_DL(j) * P(j) / nBeam1
                BmLd(s1).Vx = FS_DL(j) * Vxx(j) / nBeam1
                BmLd(s1).Vy = FS_DL(j) * Vyy(j) / nBeam1
                ' The support check sets every length to a fixed 0.5 instead of the wale's
                ' lengths.
                BMC(s1).Ltotal = 0.5
                BMC(s1).Ly = 0.5
                BMC(s1).Lx = 0.5
                BMC(s1).Lb = 0.5
                BMC(s1).Kx = 1
                BMC(s1).Ky = 1
                BMC(s1).IncludeWeight = False
                BMC(s1).SteelCode = MyC.Index
                BMC(s1).SteelIndex = WS.SteelMatIndex
                BMC(s1).UseAngleA = False
                BMC(s1).AnA = 0
                BMC(s1).AnB = 0
                BMC(s1).Cb = 1
                BMC(s1).CmX = 1
                BMC(s1).CmY = 1
                BMck(s1).DES = "W" & s1
                BMck(s1).Name = BMck(j).DES
                BMck(s1).Section = BMck(j).Name
                myResults(s1) = New MOD_XmlResults.MyXML_Result
            Next

            ' Runs every span and support check in turn. The calculator writes stress ratios and
            ' capacities back into each BMC entry, and the loops below read them.
            Dim SB As New MOD_SteelBeamCalculator.SteelBeamCalculator
            For j = 0 To BMck.GetUpperBound(0)
                SB.Analyze_SteelBeamComb(BMck(j), BmLd(j), BMC(j), BeamMsg, MyC, MyI.UnitSystem, ICode(j), IsDoubleChannelB, myResults(j), MyI, Nothing)
            Next



            ' Inactive levels get zero ratios and keep their earlier capacity values.
            For j = 0 To m_SL
                If Me.IsActive(j) Then
                    Dim mFact As Double = FS_DL(j)
                    ' mFact must match the factor used on the loads, so service-based codes
                    ' outside the SteelWorld option divide by 1.
                    If MyC.IsService And Not MyC.UsesSteelWorld Then mFact = 1
                    'Calc steel capacity for each condition
                    'Step 1: Get worst case based on StressCheck
                    s1 = CInt(j * 2)
                    s2 = s1 + 1
                    ' The governing check is the one of the pair with the higher overall ratio. On
                    ' a tie, the span check is used.
                    If (BMC(s1).StressCheck >= BMC(s2).StressCheck) Then
                        i = s1
                    Else
                        i = s2
                    End If
                    'Step 2:Return capacities based on worst case
                    Me.StressCheck(j) = BMC(i).StressCheck 'Check Ratio
                    ' Multiplying by nBeams and dividing by mFact turns per-beam factored
                    ' capacities back into whole-wale values, comparable to the unfactored
                    ' demands. Example: MaX=120, nBeams=2, mFact=1.5 give MxULT=160.
                    Me.PULT(j) = BMC(i).Pa * nBeams / mFact
                    Me.MxULT(j) = BMC(i).MaX * nBeams / mFact
                    Me.MyULT(j) = BMC(i).MaY * nBeams / mFact
                    Me.VxULT(j) = BMC(i).VcapXX * nBeams / mFact
                    Me.VyULT(j) = BMC(i).VcapYY * nBeams / mFact
                    'Step 2: Return StressChecks based on worst case for each component
                    Dim MCk1 As Double = 100
                    ' A zero capacity leaves its ratio at 100, so StressCheckM comes out at 100 or
                    ' more for a section with no capacity about that axis.
                    Dim MCk2 As Double = 100
                    ' Example: Mxx=100 against MxULT=160 gives 0.625. StressCheckM keeps the
                    ' larger of the x and y ratios.
                    If Me.MxULT(j) <> 0 Then MCk1 = Math.Abs(Me.Mxx(j) / Me.MxULT(j))
                    If Me.MyULT(j) <> 0 Then MCk2 = Math.Abs(Me.Myy(j) / Me.MyULT(j))
                    Me.StressCheckM(j) = Math.Max(MCk1, MCk2)
                    ' The shear ratio is picked on its own, so the governing shear check may be
                    ' the other member of the pair from the one that set the capacities.
                    If (BMC(s1).StressCheckV >= BMC(s2).StressCheckV) Then
                        i = s1
                    Else
                        i = s2
                    End If

                    Me.StressCheckV(j) = BMC(i).StressCheckV
                Else
                    Me.StressCheck(j) = 0
                    Me.StressCheckM(j) = 0
                    Me.StressCheckV(j) = 0
                End If
            Next

        End Sub

        ''' <summary>
        ''' Hydraulic-wale version of the steel check. It takes section properties, modulus and
        ''' yield from MainSection and uses material index 0 in place of a project steel material.
        ''' </summary>
        Public Sub CalculateSteelCap(ByRef WS As MOD_HydraulicWales.HydraulicWale, ByRef MyResult As String,
                    ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MSTL As MOD_Materials.StructuralMaterial(), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef FS_DL As Double(), ByVal tempDir As String, ByVal JobName As String, ByRef IsDoubleChannelB As Boolean)
            If WS.UseMultipleBeams Then
                nBeams = System.Math.Max(WS.nBeams, 1)
                ' With the SteelWorld option and a double channel, the pair is checked as one
                ' member. No load split is applied, and capacities are not multiplied back up.
                If MyC.UsesSteelWorld AndAlso IsDoubleChannelB Then
                    nBeams = 1
                End If
            End If
            Dim m_SL As Integer = IsActive.GetUpperBound(0) 'array index to last load level
            Dim m_BL As Integer = (2 * (m_SL + 1)) - 1 ' last array index: span and support check for each load level
            Dim BMck(m_BL) As DEEPEX2014.MOD_SteelBeams.SteelBeam
            Dim BMC(m_BL) As DEEPEX2014.MOD_SteelBeams.Beam_Check
            Dim BmLd(m_BL) As DEEPEX2014.MOD_Loads.BeamLoad
            Dim ICode(m_BL) As Integer
            Dim jRef(m_BL) As Integer
            Dim MyName(m_BL) As String
            Dim myResults(m_BL) As MOD_XmlResults.MyXML_Result
            Dim BeamMsg As String = Nothing
            Dim s1, s2, i As Integer
            ' nBeam1 copies the beam count once. Every load division in the loop below uses this
            ' same value.
            Dim nBeam1 As Integer = nBeams


            'enter data (just applied moment & shear- no thrust)
            For j = 0 To m_SL
                s1 = CInt(j * 2)
                ' The span check takes modulus and yield straight from the hydraulic section, not
                ' from the project's steel table.
                BMck(s1) = WS.MainSection
                BMck(s1).E = WS.MainSection.E
                BMck(s1).Fy = WS.MainSection.Fy
                MyName(s1) = "SPAN" & j
                ICode(s1) = 0
                jRef(s1) = s1
                ' Service-based codes outside the SteelWorld option also reset the caller's
                ' FS_DL(j) to 1 in this overload.
                If MyC.IsService And Not MyC.UsesSteelWorld Then FS_DL(j) = 1
                BmLd(s1).Mx = FS_DL(j) * Mxx(j) / nBeam1
                BmLd(s1).Myy = FS_DL(j) * Myy(j) / nBeam1
                BmLd(s1).P = FS_DL(j) * P(j) / nBeam1
                BmLd(s1).Vx = FS_DL(j) * Vxx(j) / nBeam1
                BmLd(s1).Vy = FS_DL(j) * Vyy(j) / nBeam1
                BMC(s1).Ltotal = Me.Ltotal
                BMC(s1).Ly = Me.LunbracedY
                BMC(s1).Lx = Me.Lx
                BMC(s1).Lb = Me.LunbracedY
                BMC(s1).Kx = 1
                BMC(s1).Ky = 1
                BMC(s1).IncludeWeight = False
                BMC(s1).SteelCode = MyC.Index
                BMC(s1).SteelIndex = 0
                BMC(s1).UseAngleA = False
                BMC(s1).AnA = 0
                BMC(s1).AnB = 0
                BMC(s1).Cb = 1
                BMC(s1).CmX = 1
                BMC(s1).CmY = 1
                BMck(s1).DES = "W" & s1
                BMck(s1).Name = BMck(j).DES
                BMck(s1).Section = BMck(j).Name
                myResults(s1) = New MOD_XmlResults.MyXML_Result

                s1 = s1 + 1
                BMck(s1) = WS.MainSection
                BMck(s1).E = WS.MainSection.E
                BMck(s1).Fy = WS.MainSection.Fy
                ICode(s1) = 0
                jRef(s1) = s1
                MyName(s1) = "SUP" & j
                ' The support-moment arrays are scaled by the same factor and beam count as the
                ' span loads, so the two checks in a pair can be compared.
                BmLd(s1).Mx = FS_DL(j) * MxLLsup(j) / nBeam1  'MxLLsup is factored by FS_DL same as the other loadings
                BmLd(s1).Myy = FS_DL(j) * MyLLsup(j) / nBeam1   'MyLLsup is factored by FS_DL same as the other loadings
                BmLd(s1).P = FS_DL(j) * P(j) / nBeam1
                BmLd(s1).Vx = FS_DL(j) * Vxx(j) / nBeam1
                BmLd(s1).Vy = FS_DL(j) * Vyy(j) / nBeam1
                ' Lengths are again fixed at 0.5 for the support check, matching the other
                ' overload.
                BMC(s1).Ltotal = 0.5
                BMC(s1).Ly = 0.5
                BMC(s1).Lx = 0.5
                BMC(s1).Lb = 0.5
                BMC(s1).Kx = 1
                BMC(s1).Ky = 1
                BMC(s1).IncludeWeight = False
                BMC(s1).SteelCode = MyC.Index
                BMC(s1).SteelIndex = 0
                BMC(s1).UseAngleA = False
                BMC(s1).AnA = 0
                BMC(s1).AnB = 0
                BMC(s1).Cb = 1
                BMC(s1).CmX = 1
                BMC(s1).CmY = 1
                BMck(s1).DES = "W" & s1
                BMck(s1).Name = BMck(j).DES
                BMck(s1).Section = BMck(j).Name
                myResults(s1) = New MOD_XmlResults.MyXML_Result
            Next

            ' Each check is analysed on its own. The double-channel flag goes to every call, so
            ' span and support checks use the same section treatment.
            Dim SB As New MOD_SteelBeamCalculator.SteelBeamCalculator
            For j = 0 To BMck.GetUpperBound(0)
                SB.Analyze_SteelBeamComb(BMck(j), BmLd(j), BMC(j), BeamMsg, MyC, MyI.UnitSystem, ICode(j), IsDoubleChannelB, myResults(j), MyI, Nothing)
            Next



            For j = 0 To m_SL
                If Me.IsActive(j) Then
                    Dim mFact As Double = FS_DL(j)
                    If MyC.IsService And Not MyC.UsesSteelWorld Then mFact = 1
                    'Calc steel capacity for each condition
                    'Step 1: Get worst case based on StressCheck
                    s1 = CInt(j * 2)
                    s2 = s1 + 1
                    ' The pair with the higher overall stress ratio governs the capacities
                    ' reported for level j.
                    If (BMC(s1).StressCheck >= BMC(s2).StressCheck) Then
                        i = s1
                    Else
                        i = s2
                    End If
                    'Step 2:Return capacities based on worst case
                    Me.StressCheck(j) = BMC(i).StressCheck 'Check Ratio
                    ' The capacities are scaled back by the same nBeams and mFact that divided the
                    ' loads. When the SteelWorld double-channel rule has set nBeams to 1, the
                    ' values are used as returned.
                    Me.PULT(j) = BMC(i).Pa * nBeams / mFact
                    Me.MxULT(j) = BMC(i).MaX * nBeams / mFact
                    Me.MyULT(j) = BMC(i).MaY * nBeams / mFact
                    Me.VxULT(j) = BMC(i).VcapXX * nBeams / mFact
                    Me.VyULT(j) = BMC(i).VcapYY * nBeams / mFact
                    'Step 2: Return StressChecks based on worst case for each component
                    Dim MCk1 As Double = 100
                    Dim MCk2 As Double = 100
                    ' Ratios compare the unfactored demand with the scaled capacity. A zero
                    ' capacity keeps the default of 100.
                    If Me.MxULT(j) <> 0 Then MCk1 = Math.Abs(Me.Mxx(j) / Me.MxULT(j))
                    If Me.MyULT(j) <> 0 Then MCk2 = Math.Abs(Me.Myy(j) / Me.MyULT(j))
                    Me.StressCheckM(j) = Math.Max(MCk1, MCk2)
                    If (BMC(s1).StressCheckV >= BMC(s2).StressCheckV) Then
                        i = s1
                    Else
                        i = s2
                    End If

                    Me.StressCheckV(j) = BMC(i).StressCheckV
                Else
                    ' Inactive levels report zero ratios so they never govern.
                    Me.StressCheck(j) = 0
                    Me.StressCheckM(j) = 0
                    Me.StressCheckV(j) = 0
                End If
            Next

        End Sub


        'PULT, MXULT, MyULT,VXULT, VyULT
    End Class

End Module
End Namespace
