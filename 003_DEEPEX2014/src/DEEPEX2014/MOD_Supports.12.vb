' Computes the per-stage capacity and design ratios of one soil reinforcement of a wall support,
' and collects the vertical surcharge loads that act along it. SetSoilReinforcementCapacities
' takes a structural capacity and a pull-out capacity from the skin-friction routine. It then
' forms the GEO and STR ratios, an optional face-connection check and, on the finite element path,
' a strain check, and writes each formula to the XML report. The connection-strength functions
' repeat the same formulas for other callers. SetSoilReinforcementSurchargeVal adds strip
' surcharges, project footings, building footings and train loads into the Qy array of one stage
' result, node by node, and only ever adds to it.
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_LoadCombinations

Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Class Support

        ''' <summary>
        ''' Works on index MyN of the support's per-stage arrays. PallGEO is not assigned in this
        ''' file; each branch calls SetSoilReinfSkinFrictionsAtEachNode before taking the minimums
        ''' that read it.
        ''' </summary>
        Public Sub SetSoilReinforcementCapacities(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep, ByRef MyB As Boring, ByRef MyXML As MyXML_Result)
            Dim myStage = DS.Staging(Me.WallIndex).S(MyN)
            Dim myParam As SoilReinforcementStageParameters
            ' Mode 0 uses the stage's own options and mode 1 the support's per-stage entry. Any
            ' other mode leaves myParam as Nothing when it is passed on.
            Select Case myStage.SoilReinforcementOpts.Mode
                Case 0
                    myParam = myStage.SoilReinforcementOpts.Clone
                Case 1
                    myParam = SoilReinfStageParam(MyN).Clone
            End Select

            ' The structural allowable is the return value. PultSTR(MyN) is passed to the same
            ' call, and connection type 2 later divides by it.
            PallSTR(MyN) = CalculateSTR_OneStage_OneSoilReinf(MyN, DS, tempUserCode, P3, myParam, PultSTR(MyN), MyXML)
            ' Limit-equilibrium path: the stage force Fx is checked against the capacities. The
            ' finite element path below uses FE axial forces instead.
            If DS.UseFE = False Then
                Call SetSoilReinfSkinFrictionsAtEachNode(MyN, DS, MyB, P3.Soils, tempUserCode, DS.UseCustomLineMode, False, P3, SoilReinfResults(MyN), MyXML)
                ' The governing capacity is the smaller of pull-out and structural; for example,
                ' PallGEO 40 and PallSTR 55 give Pall 40.
                Pall(MyN) = Math.Min(PallGEO(MyN), PallSTR(MyN))
                Pult(MyN) = Math.Min(PultGEO(MyN), PultSTR(MyN))
                ' A non-positive capacity cannot be divided by, so the ratio is set to 100, a
                ' value far above any passing ratio.
                If PallGEO(MyN) > 0 Then
                    StressCheckGEO(MyN) = Math.Abs(Fx(MyN) / PallGEO(MyN))
                Else
                    StressCheckGEO(MyN) = 100
                End If

                If PallSTR(MyN) > 0 Then
                    StressCheckSTR(MyN) = Math.Abs(Fx(MyN) / PallSTR(MyN))
                Else
                    StressCheckSTR(MyN) = 100
                End If

                'check the connection at the face of the MSE wall
                Dim Nit1 As Double = -1
                ' Nit1 stays −1 for type 0 or any unlisted type. A value of −1 skips the
                ' connection check below and is stored as the connection strength.
                Select Case Me.MSE_ConnectionStrengthType
                    Case 0
                        'Nit1 is not unlimited at this point
                    Case 1
                        ' Type 1 is a percentage of the structural allowable; for example, PallSTR
                        ' 40 at 80% gives 32.
                        Nit1 = PallSTR(MyN) * Me.MSE_ConnectionPercent / 100
                        'add to XML
                        Call MyXML.Add_TwoParameterMultiply("Face connection strength R", "cap.face.DES", Math.Round(Me.MSE_ConnectionPercent, 3) & "%", "", "P", "all.str", Math.Round(Nit1, 3), P3.GeneralInfo.UnitF)
                    Case 2
                        ' Type 2 is the user strength scaled by the allowable-to-ultimate ratio
                        ' and by S; for example, user 50, PallSTR 30, PultSTR 45 and S 1.5 give
                        ' 50·30/45·1.5 = 50.
                        Nit1 = Me.MSE_ConnectionStrengthUser * PallSTR(MyN) / PultSTR(MyN) * Me.S
                        Call MyXML.Add_FractionTwoByOne("Face connection strength R", "cap.face.DES", "S", "hor", "", "P", "all.STR", "", "P", "ult.STR", "", Math.Round(Nit1, 3), P3.GeneralInfo.UnitF)
                End Select

                'glue
                If Nit1 > 0 Then
                    ' The face force is the larger of the first two mobilized values from the LEM
                    ' analysis. When neither is positive, the maximum force Fx stands in, as the
                    ' report note states.
                    Dim Tmin As Double = Math.Max(SoilReinfResults(MyN).MobLE(0), SoilReinfResults(MyN).MobLE(1))
                    If Tmin > 0 Then
                        Call MyXML.Add_SimpleEqual("Mobilized force at face F", "mob.0", Math.Round(Tmin, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF & " from LEM mobilization analysis")
                    Else
                        Tmin = Me.Fx(MyN)
                        Call MyXML.Add_SimpleEqual("Mobilized force at face F", "mob.0", Math.Round(Tmin, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF & " set same as max force")

                    End If
                    ' Connection ratio = face force / connection strength. It can only raise
                    ' StressCheckSTR; for example, 24 against 32 gives 0.75, which changes nothing
                    ' if the tensile ratio is already 0.9.
                    Dim CheckConnection = Tmin / Nit1
                    Call MyXML.Add_FractionSimple("RAT", "STR.FACE.CONNECTION", "F", "mob.0", "R", "cap.face.DES", Math.Round(CheckConnection, 3), " connection stress check")
                    Me.StressCheckSTR(MyN) = Math.Max(Me.StressCheckSTR(MyN), CheckConnection)
                    Call MyXML.Add_TwoParameterMaxComma("RAT", "STR", "RAT", "STR", "RAT", "STR.FACE.CONNECTION", Me.StressCheckSTR(MyN), " ")
                End If
                'save results
                SoilReinfResults(MyN).ConnectionStrengthDES = Nit1

            Else
                'Finite element results alreday carry the soil reinforcement
                'reset skin frictions
                Call SetSoilReinfSkinFrictionsAtEachNode(MyN, DS, MyB, P3.Soils, tempUserCode, DS.UseCustomLineMode, False, P3, SoilReinfResults(MyN), MyXML)
                ' These are provisional capacities; they are taken again below if the FE
                ' peak-tension point yields a new intersection length.
                Pall(MyN) = Math.Min(PallGEO(MyN), PallSTR(MyN))
                Pult(MyN) = Math.Min(PultGEO(MyN), PultSTR(MyN))

                'get T at face
                If Me.FEMres Is Nothing = False Then
                    ' Negating Nmin turns the most negative FE axial force into a positive peak
                    ' tension Tmin. A result with no tension leaves Tmin ≤ 0 and skips this block.
                    Dim Tmin As Double = -Me.FEMres(MyN).Nmin
                    Dim IndexMin As Integer = 0
                    Dim FfromP As Double = 1
                    If Tmin > 0 Then
                        ' IndexMin, from Array_FindMinPoint over Nt, picks the FE node whose x and
                        ' z are used below as the peak-tension location.
                        IndexMin = Array_FindMinPoint(Me.FEMres(MyN).Nt)
                        SoilReinfResults(MyN).TmaxFE = Tmin

                        ' When a global multiplier is in force, only the stored TmaxFE is factored
                        ' by F_DriveEarth; Tmin, used in the ratios below, keeps its unfactored
                        ' value.
                        If tempUserCode.S(0).UseGlobalMultiplierInParatie Or tempUserCode.S(0).FEM_GlobalMultiplierMode > 0 Then
                            SoilReinfResults(MyN).TmaxFE *= tempUserCode.S(0).F_DriveEarth
                            FfromP = tempUserCode.S(0).F_DriveEarth
                        End If

                        Dim MyX = Me.FEMres(MyN).x(IndexMin)
                        Dim ValAtX As Double
                        Dim SegAtX As Integer
                        ' Find_VALatX looks up the friction profile sFu at the node's x. Only when
                        ' that succeeds and sFu(0) is positive is Linteresect reset and the
                        ' pull-out recomputed.
                        Dim existData As Boolean = Find_VALatX(SoilReinfResults(MyN).Xi, SoilReinfResults(MyN).sFu, MyX, ValAtX, SegAtX)
                        If existData Then
                            If SoilReinfResults(MyN).sFu(0) > 0 Then
                                ' Linteresect is the straight-line distance from the support point
                                ' (X, Z) to the peak-tension node; for example, offsets of 3 and 4
                                ' give 5. Skin frictions and capacities are then recomputed with
                                ' it.
                                SoilReinfResults(MyN).Linteresect = Math.Sqrt((Me.FEMres(MyN).x(IndexMin) - Me.X) ^ 2 + (Me.FEMres(MyN).z(IndexMin) - Me.Z) ^ 2)
                                Call SetSoilReinfSkinFrictionsAtEachNode(MyN, DS, MyB, P3.Soils, tempUserCode, DS.UseCustomLineMode, False, P3, SoilReinfResults(MyN), MyXML)
                                Pall(MyN) = Math.Min(PallGEO(MyN), PallSTR(MyN))
                                Pult(MyN) = Math.Min(PultGEO(MyN), PultSTR(MyN))
                            End If
                        End If
                    End If

                    'stress check for the deeper surface
                    If PallGEO(MyN) > 0 Then
                        ' These ratios use the FE peak tension in place of Fx, with the same 100
                        ' rule for a non-positive capacity. When FEMres is Nothing, neither ratio
                        ' is set in this branch.
                        StressCheckGEO(MyN) = Math.Abs(Tmin / PallGEO(MyN))
                    Else
                        StressCheckGEO(MyN) = 100
                    End If

                    If PallSTR(MyN) > 0 Then
                        StressCheckSTR(MyN) = Math.Abs(Tmin / PallSTR(MyN))
                    Else
                        StressCheckSTR(MyN) = 100
                    End If

                End If


                'check if there are serviceability issues inside the wall
                Dim strainAllow As Double = 0.025
                ' Serviceability check: at a strain of 0.025 or more, the ratio eStrain/0.025 can
                ' raise StressCheckSTR; for example, 0.04 gives 1.6. This check runs even without
                ' FEMres.
                If SoilReinfResults(MyN).eStrain >= strainAllow Then
                    'need to exagerate the stress check
                    Dim ratS As Double = SoilReinfResults(MyN).eStrain / strainAllow
                    Call MyXML.Add_SimpleEqual("Strain exceeds 2.5% for stiff walls stress check adjusted " & GREEK_Epsilon, "strain.max.sls", Math.Round(SoilReinfResults(MyN).eStrain, 2), "%")
                    Call MyXML.Add_FractionSimple("rat", "e.sls", "", GREEK_Epsilon, "strain.max.sls", "", "", "2.5%", "", "", "", Math.Round(ratS, 3), " ")
                    Me.StressCheckSTR(MyN) = Math.Max(Me.StressCheckSTR(MyN), ratS)
                    Call MyXML.Add_TwoParameterMaxComma("RAT", "STR", "RAT", "STR", "rat", "e.sls", Me.StressCheckSTR(MyN), " simplified check")
                End If

                'check the connection at the face of the MSE wall
                Dim Nit1 As Double = -1
                ' Same connection-strength rules as the limit-equilibrium branch;
                ' ReturnMSEfaceConnectionStrength repeats them.
                Select Case Me.MSE_ConnectionStrengthType
                    Case 0
                        'this option needs to generate and additional tension check
                    Case 1
                        Nit1 = PallSTR(MyN) * Me.MSE_ConnectionPercent / 100
                        'add to XML
                        Call MyXML.Add_TwoParameterMultiply("Face connection strength R", "cap.face.DES", Math.Round(Me.MSE_ConnectionPercent, 3) & "%", "", "P", "all.str", Math.Round(Nit1, 3), P3.GeneralInfo.UnitF)
                    Case 2
                        Nit1 = Me.MSE_ConnectionStrengthUser * PallSTR(MyN) / PultSTR(MyN) * Me.S
                        Call MyXML.Add_FractionTwoByOne("Face connection strength R", "cap.face.DES", "S", "hor", "", "P", "all.STR", "", "P", "ult.STR", "", Math.Round(Nit1, 3), P3.GeneralInfo.UnitF)
                End Select

                'save results
                SoilReinfResults(MyN).ConnectionStrengthDES = Nit1
                'glue
                If Nit1 > 0 AndAlso Me.FEMres Is Nothing = False Then

                    ' The face force is the larger tension at the first two FE nodes, with Nt
                    ' negated so tension is positive. There is no fallback to Fx here, so a
                    ' compressive face gives a ratio ≤ 0 that cannot raise StressCheckSTR.
                    Dim Tmin As Double = Math.Max(-Me.FEMres(MyN).Nt(0), -Me.FEMres(MyN).Nt(1))
                    Call MyXML.Add_SimpleEqual("Mobilized force at face F", "mob.0", Math.Round(Tmin, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF & " from FEM analysis")
                    Dim CheckConnection = Tmin / Nit1
                    Call MyXML.Add_FractionSimple("RAT", "STR.FACE.CONNECTION", "F", "mob.0", "R", "cap.face.DES", Math.Round(CheckConnection, 3), " connection stress check")
                    Me.StressCheckSTR(MyN) = Math.Max(Me.StressCheckSTR(MyN), CheckConnection)
                    Call MyXML.Add_TwoParameterMaxComma("RAT", "STR", "RAT", "STR", "RAT", "STR.FACE.CONNECTION", Me.StressCheckSTR(MyN), " ")
                End If

            End If

            'overall design ratio
            StressCheck(MyN) = Math.Max(StressCheckGEO(MyN), StressCheckSTR(MyN))

        End Sub

        ''' <summary>
        ''' Returns the design connection strength with the same formulas as
        ''' SetSoilReinforcementCapacities; −1 means type 0 or an unlisted type. It reads PallSTR
        ''' and PultSTR, so it gives meaningful values only after those are set for stage MyN.
        ''' </summary>
        Public Function ReturnMSEfaceConnectionStrength(ByRef MyN As Integer) As Double
            ReturnMSEfaceConnectionStrength = -1
            Select Case Me.MSE_ConnectionStrengthType
                Case 0
                    'not yet supported
                Case 1
                    Return Me.PallSTR(MyN) * Me.MSE_ConnectionPercent / 100
                Case 2
                    Return Me.MSE_ConnectionStrengthUser * Me.PallSTR(MyN) / Me.PultSTR(MyN) * Me.S
            End Select
        End Function

        ''' <summary>
        ''' Ultimate counterpart. Type 1 scales PultSTR, and type 2 drops the PallSTR/PultSTR
        ''' factor, so for both types design = ultimate × PallSTR/PultSTR. For example, PultSTR 45,
        ''' PallSTR 30 and 80% give 36 ultimate and 24 design.
        ''' </summary>
        Public Function ReturnMSEfaceConnectionStrengthULT(ByRef MyN As Integer) As Double
            ReturnMSEfaceConnectionStrengthULT = -1
            Select Case Me.MSE_ConnectionStrengthType
                Case 0
                    'not yet supported
                Case 1
                    Return Me.PultSTR(MyN) * Me.MSE_ConnectionPercent / 100
                Case 2
                    Return Me.MSE_ConnectionStrengthUser * Me.S
            End Select
        End Function

        ''' <summary>
        ''' Each loader adds into r.Qy without clearing it, so the values at each node are the sum
        ''' of all load sources applied here.
        ''' </summary>
        Public Shared Sub SetSoilReinforcementSurchargeVal(ByRef r As SoilReinforcementStageResult, ByRef MyN As Integer, ByRef ST As Stage, ByRef W As WallInstance,
                                            ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef LF As Double, ByRef MyW As WallResults,
                                       Windex As Integer, ByRef GWT As GroundWaterStageData, ByRef MySoils As List(Of Soil),
                                       ByRef tempUserCode As General_SoilCode,
                                       ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double,
                                       UnfavorableIsDown As Boolean,
                                       ByRef DRside As Integer, OptIncludeField As Boolean)

            'Single surcharge loading
            Dim depthCorrection As Double = ST.WallTopActive - ST.WallBottomActive
            ' Active wall height, held at 1 or more; for example, top 10 and bottom 4 give 6, and
            ' 0.5 becomes 1. It is passed as Hexc to the footing and building loaders, which halve
            ' it.
            depthCorrection = Math.Max(depthCorrection, 1)
            If DS.Surcharges.Count > 0 Then
                Call SoilReinf_PlaceQy_Surcharges(r, DS.Surcharges, MyN, ST, W, P3, tempUserCode, SoilCase1, DS, UnfavorableIsDown, UseStandardFactorB, StandardFactor, OptIncludeField)
            End If
            'line footing loading
            Dim UseFav As Boolean = True
            ' The footing and building loaders take a favorable flag, the inverse of
            ' UnfavorableIsDown, while the surcharge and train routines receive UnfavorableIsDown
            ' directly.
            If UnfavorableIsDown Then UseFav = False
            If P3.Footings.Count > 0 Then Call SoilReinf_LineFootingsSur(MyN, r, P3.Footings, MyW, W.X, W.Y, ST, DS.ProjectInfo.UnitSystem, MySoils, DS, tempUserCode, W, P3, depthCorrection, UseFav)

            If P3.Buildings.Count > 0 Then Call SoilReinf_BuildingsSur(MyN, P3.Buildings, r, MyW, W.X, W.Y, ST, DS.ProjectInfo.UnitSystem, MySoils, DS, tempUserCode, W, P3, depthCorrection, UseFav)


            'train loads
            If DS.Trains.Count > 0 Then
                ' Each train adds two contributions: the embankment load and the track-stage line
                ' loads.
                For Each Tr In DS.Trains
                    MOD_TrainLoadCalculator.TrainLoadCalculator.PlaceTrainEmbankmentLoadOnSoilReinf(Tr, r, MyN, MyW, ST, Windex, DS, tempUserCode, SoilCase1, DRside, UseStandardFactorB, StandardFactor, False, Nothing, 0, MySoils, W, 1, Nothing, P3, UnfavorableIsDown)
                    MOD_TrainLoadCalculator.TrainLoadCalculator.PlaceTrainTrackStageLoadsOnSoilReinfLine(Tr, r, MyN, MyW, ST, Windex, DS, tempUserCode, SoilCase1, DRside, UseStandardFactorB, StandardFactor, False, Nothing, 0, MySoils, W, 1, Nothing, P3, UnfavorableIsDown)

                Next
            End If

        End Sub

        ''' <summary>
        ''' For every surcharge, each reinforcement segment gets its end pressures from
        ''' Qy_StripLoad, using the ground-surface elevation at each end. The two ends are added to
        ''' the segment's nodes, so each interior node collects from both adjacent segments.
        ''' </summary>
        Public Shared Sub SoilReinf_PlaceQy_Surcharges(ByRef RL As SoilReinforcementStageResult, ByRef SUR As List(Of Surcharge), ByRef MyN As Integer, ByRef ST As Stage, ByRef MyW As WallInstance,
                                        ByRef P3 As Project3D_Deep, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As DesignSection,
                                        ByRef UnfavorableIsDown As Boolean, UseStandardFactorB As Boolean, StandardFactor As Double, OptIncludeField As Boolean)
            If SUR.Count = 0 Then Return
            Dim Nl As Integer = RL.Xi.GetUpperBound(0)
            Dim AA As String = ""
            ' A reinforcement whose first and last x coincide has no horizontal extent and
            ' receives no surcharge.
            If RL.Xi(0) = RL.Xi(Nl) Then Return
            Dim QyLeft As Double
            Dim QyRight As Double
            Dim Xleft As Double
            Dim Zleft As Double
            Dim XRight As Double
            Dim ZRight As Double
            Dim R As Double
            Dim Yleft As Double
            Dim Yright As Double
            Dim FS As Double
            Dim i As Integer = -1
            For Each Su In SUR
                ' i counts every surcharge, skipped ones included, so it stays equal to the
                ' surcharge's position in the list when passed to the load-factor routine.
                i = i + 1
                If OptIncludeField = False Then
                    ' Unless OptIncludeField is set, a field surcharge that is not on the wall is
                    ' left out.
                    If Su.IsFieldSurcharge And Su.IsOnWall = False Then Continue For
                End If
                ' FS, the vertical load factor for this surcharge and stage, is computed once and
                ' reused for every segment.
                FS = LoadFactor_StripSurchargeVerticalDirection(MyN, Su, i, DS, ST, tempUserCode, SoilCase1, AA, UnfavorableIsDown, UseStandardFactorB, StandardFactor, vbTab, False, Nothing)
                For j = 0 To (Nl - 1)
                    QyLeft = 0
                    QyRight = 0
                    Xleft = RL.Xi(j)
                    Zleft = RL.Zi(j)
                    XRight = RL.Xi(j + 1)
                    ZRight = RL.Zi(j + 1)
                    Yleft = Y_Surface(MyN, Xleft, ST, MyW, P3, False)
                    Yright = Y_Surface(MyN, XRight, ST, MyW, P3, False)

                    ' QyLeft and QyRight are read after this call as the segment's end pressures.
                    R = Qy_StripLoad(MyN, Su, Xleft, Zleft, XRight, ZRight, Yleft, Yright, ST, MyW, QyLeft, QyRight, FS, P3)

                    ' Negative end values are clipped to zero, so a surcharge never reduces the
                    ' vertical load on a node.
                    QyLeft = Math.Max(QyLeft, 0)
                    QyRight = Math.Max(QyRight, 0)
                    RL.Qy(j) += QyLeft
                    RL.Qy(j + 1) += QyRight

                Next


            Next
        End Sub

        ''' <summary>
        ''' Each active project footing is spread over a band of half the active height, at least 1,
        ''' on either side of the wall result's y. Any exception ends the loop quietly, and loads
        ''' already added stay in place.
        ''' </summary>
        Public Shared Sub SoilReinf_LineFootingsSur(ByRef MyN As Integer, ByRef R As SoilReinforcementStageResult, ByRef FT As List(Of Footing), ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep, ByRef Hexc As Double, UseFavorableFactor As Boolean)
            If FT.Count = 0 Then Exit Sub

            Dim i As Integer
            Dim ExcavationEffectPress As Double = Hexc * 0.5
            ExcavationEffectPress = Math.Max(ExcavationEffectPress, 1)
            Dim BottomEvanEffectPress As Double = ExcavationEffectPress
            Try
                For i = 0 To FT.Count - 1
                    If FT(i).IsActive(MyN) = True Then Call SoilReinf_Line_FootingSur(MyN, R, FT(i), MyW, Xwall, MyW.RES.y, ST, MyU, DS, tempUserCode, ExcavationEffectPress, BottomEvanEffectPress, MyWi, P3, UseFavorableFactor)
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Building loads on the soil reinforcement: each footing of every building active in the
        ''' stage is applied as a line footing, as SoilReinf_LineFootingsSur does for the project
        ''' footings.
        ''' </summary>
        Public Shared Sub SoilReinf_BuildingsSur(ByRef MyN As Integer, ByRef BL As List(Of Building), ByRef R As SoilReinforcementStageResult, ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep, ByRef Hexc As Double, UseFavorableFactor As Boolean)
            Dim ExcavationEffectPress As Double = Math.Max(Hexc * 0.5, 1)
            Dim BottomEvanEffectPress As Double = ExcavationEffectPress
            Try
                For Each B As Building In BL
                    ' The stage index is capped at the last entry of IsActive, so stages past the
                    ' end of the array reuse its last state. A building with no footings is
                    ' skipped.
                    If B.IsActive(Math.Min(MyN, B.IsActive.GetUpperBound(0))) = False Or B.Foot Is Nothing Then Continue For
                    For Each F As Footing In B.Foot
                        If F.IsActive(MyN) = True Then Call SoilReinf_Line_FootingSur(MyN, R, F, MyW, Xwall, MyW.RES.y, ST, MyU, DS, tempUserCode, ExcavationEffectPress, BottomEvanEffectPress, MyWi, P3, UseFavorableFactor)
                    Next
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Each reinforcement segment receives the footing load found within its slice. That load
        ''' is factored, spread over a height and divided by the segment's horizontal length, and
        ''' both end nodes get the same value.
        ''' </summary>
        Public Shared Sub SoilReinf_Line_FootingSur(ByRef MyN As Integer, ByRef RL As SoilReinforcementStageResult, ByRef FT As Footing, ByRef MyW As WallResults, ByRef Xwall As Double, ByRef Ywall As Double, ByRef ST As Stage, ByRef MyU As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, Yplus As Double, Yminus As Double, ByRef MyWi As WallInstance, ByRef P3 As Project3D_Deep, UseFavorableFactor As Boolean)
            'APPLY LINE FOOTING vertical SURCHARGE ON SOIL REINFORCEMENT
            'The Footing is a point load from the top

            'X is an extension on the right
            'Y is an extension above the wall center
            'YMINUS is an extension below the wall center

            Dim i, Nseg As Integer
            Dim XLeft, XRight, QyLeft, QyRight, ZL, ZR, YL, YR As Double
            Dim Beta As Double = DS.AngleFromY * Math.PI / 180
            Dim Y1, Y2 As Double 'y coordinate of left and right node
            Dim factor1 As Double _
        = 0.25
            Dim factorR As Double _
         = 1
            ' These starting bounds from Yminus and Yplus are replaced for each segment inside the
            ' loop.
            Y1 = MyW.RES.y - Yminus
            Y2 = MyW.RES.y + Yplus

            Try
                Dim FF As Double = tempUserCode.S(0).F_LP
                ' F_LPfavor replaces F_LP when the caller asks for the favorable factor.
                If UseFavorableFactor Then FF = tempUserCode.S(0).F_LPfavor
                If FT.IsActive(MyN) = True Then
                    ' Footing width seen in the section is Bx·sinθ + By·cosθ, with θ in degrees; θ
                    ' = 90 gives Bx, and θ = 0 gives By.
                    Dim Bpost As Double = FT.Bx * Math.Sin(FT.THETA * Math.PI / 180) + FT.By * Math.Cos(FT.THETA * Math.PI / 180)
                    Dim XX1 As Double = FT.x - FT.Bx / 2
                    Dim XX2 As Double = FT.x + FT.Bx / 2


                    Dim Po As Double
                    Dim hpost As Double
                    Try
                        If RL.Xi Is Nothing Then Return
                        Nseg = RL.Xi.GetUpperBound(0)
                        ' A result with no nodes, or with zero horizontal extent, receives no
                        ' footing load.
                        If RL.Xi(0) = RL.Xi(Nseg) Then Return
                        For i = 0 To Nseg - 1
                            QyLeft = 0
                            QyRight = 0
                            XLeft = RL.Xi(i)
                            ZL = RL.Zi(i)
                            XRight = RL.Xi(i + 1)
                            ZR = RL.Zi(i + 1)
                            YL = Y_Surface(MyN, XLeft, ST, MyWi, P3, False)
                            YR = Y_Surface(MyN, XRight, ST, MyWi, P3, False)
                            ' The y-window is centred on the wall result's y and extends half of
                            ' (Bpost + footing depth − the segment's left z) to each side.
                            Y1 = MyW.RES.y - (Bpost + FT.z(MyN) - ZL) * 0.5
                            Y2 = MyW.RES.y + (Bpost + FT.z(MyN) - ZL) * 0.5
                            hpost = Math.Abs(Bpost + FT.z(MyN) - ZL)
                            Po = 0
                            ' The slice load is multiplied by the load factor, divided by hpost
                            ' when hpost is positive, then divided by the segment's horizontal
                            ' length. For example, FF 1.5, slice load 60, hpost 3 and length 2
                            ' give 1.5·60/3/2 = 15, which is added to both nodes.
                            Po = FF * P_FootingWithinSlice(FT, MyN, Y1, Y2, XLeft, XRight, DS, ZL, ZR, P3)
                            If XLeft >= XX1 And XLeft <= XX2 Then Po = Po
                            If hpost > 0 Then Po = Po / hpost
                            ' Segments with no footing load inside their slice add nothing.
                            If Po = 0 Then Continue For
                            QyLeft = Po / Math.Abs(XLeft - XRight)
                            QyRight = Po / Math.Abs(XLeft - XRight)
                            RL.Qy(i) += QyLeft
                            RL.Qy(i + 1) += QyRight
                        Next
                    Catch ex As Exception

                    End Try

                End If
            Catch ex As Exception

            End Try

        End Sub

    End Class

End Module
End Namespace
