Imports DEEPEX2014.MOD_Geometry
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_STEELSECTIONS
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_SPSectionClass
Imports DEEPEX2014.MOD_GRPD_Design_Codes


Namespace DEEPEX2014
Partial Module MOD_Walls


#Region "3D Walls (SP5 Walls)"

    ''' <summary>
    ''' Per-node utilisation for a wall bending about two axes. Each node is checked about each
    ''' axis, then for the resultant moment, and then for axial load with moment. When GFRP is used
    ''' at ULS, a minimum-moment check replaces the biaxial path.
    ''' </summary>
    Public Sub Concrete_Pile_Mcapacity3D(ByVal MyN As Integer, ByRef MyW As WallBeamResults, ByVal MyP() As Double, ByRef MCONC() As MOD_Materials.StructuralMaterial, ByRef MREB() As MOD_Materials.StructuralMaterial, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef CC As ConcreteCode, ByRef FS As Double, ByRef MyWsec As Wall, ByRef PHI_GFRP As Double, ByRef IsSLS As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim myRCsolver As New RCsolver
        Dim j As Integer, Code_Selected As Integer, curCoIndex As Integer, n As Integer = DS.ConcCodeIndex
        '1.  initialize RCsolver 
        '2. Read Data for wall diaphraghms and Strut

        If CC.IsACI Then
            ' Only ACI and EC2 set Code_Selected. Any other code, including CSA, keeps the Integer
            ' default of 0, the same value as EC2.
            Code_Selected = 2
        ElseIf CC.IsEC2 Then
            Code_Selected = 0
        ElseIf CC.IsCSA Then
        End If
        myRCsolver.Code_Selected = Code_Selected
        myRCsolver.CurrentConcreteCode = n

        '3. for each Wall Case
        '   a. Perform Capacity Check
        Dim ad As Integer = MyWsec.Diaphragm.GetUpperBound(0)
        ' All of these arrays are indexed by diaphragm, 0 to ad. MyW.SlabIndex(j) must map every
        ' node into that range.
        Dim SC(ad) As ConcreteSection, SLs(ad) As ConcreteSection, SCdet(ad) As ConcreteDetailedSection, SLSdet(ad) As ConcreteDetailedSection
        Dim My_Myrr(ad) As Double, mySs(ad) As Double
        Dim myMr(ad) As Double, myMs(ad) As Double
        'SET DUMMY SECTIONS FOR BONDED/CONFINED WALLS


        Dim TEMP_SLABTYPE As Integer = 4
        ' Class index 40 builds its dummy sections as slab type 0. Every other class index uses
        ' type 4.
        If MyWsec.WallTypeClassIndex = 40 Then TEMP_SLABTYPE = 0

        ' SC and SLs are built from the same wall with the same arguments. They differ only in the
        ' angle passed to their detailed sections below (0 and PI/2).
        Set_Dummy_ConcreteSectionsFromWall(myRCsolver, MyWsec, SC, n, False, TEMP_SLABTYPE, False, MyI)
        Set_Dummy_ConcreteSectionsFromWall(myRCsolver, MyWsec, SLs, n, False, TEMP_SLABTYPE, False, MyI)

        'SET DETAILED SECTION
        For j = 0 To ad
            SCdet(j) = New ConcreteDetailedSection
            SCdet(j).SetFromConcreteSection(SC(j), 0, True, True, True, 0, True, 1, MCONC, MREB, MyI)

            ' The detailed envelope is copied into SC(j) before the call at 62. That call is given
            ' SC(j), not SCdet(j), so the copy has to come first.
            SCdet(j).GenerateEnvelope(MREB, MCONC, SC(j), ConcreteCodes(n), PHI_GFRP, MyI)
            Array_Copy(SCdet(j).Menv, SC(j).Menv)     'substitute the envelope associated to detailed analysis to the same of the concrete section for display
            Array_Copy(SCdet(j).Nenv, SC(j).Nenv)     'substitute the envelope associated to detailed analysis to the same of the concrete section for display


            ' No axial load is passed here, so these are the pure-bending allowable moments for
            ' each diaphragm about the first axis.
            DetermineAllowableMomentsFromEnvelope(SC(j), My_Myrr(j), mySs(j))

            'DO THE SAME LONGITUDINAL
            SLSdet(j) = New ConcreteDetailedSection
            SLSdet(j).SetFromConcreteSection(SLs(j), Math.PI / 2, True, True, True, 0, True, 1, MCONC, MREB, MyI)   'DEFINE AS WEAK AXIS USING AREAL REBARS
            SLSdet(j).GenerateEnvelope(MREB, MCONC, SLs(j), ConcreteCodes(n), PHI_GFRP, MyI)
            Array_Copy(SLSdet(j).Menv, SLs(j).Menv)     'substitute the envelope associated to detailed analysis to the same of the concrete section for display
            Array_Copy(SLSdet(j).Nenv, SLs(j).Nenv)     'substitute the envelope associated to detailed analysis to the same of the concrete section for display


            DetermineAllowableMomentsFromEnvelope(SLs(j), myMr(j), myMs(j))

        Next j


        Dim Mall(ad) As Double
        Dim GFRPcheck As Boolean = False

        ' The minimum factored moment applies only when GFRP is used and this is not an SLS check.
        If MyWsec.UseGFRP And Not IsSLS Then     'ALSO CHECK MIN FACTORED MOMENT


            'GO AND CHECK MOMENT BUT NOT CAPACITY
            For j = 0 To ad
                Mall(j) = GFRP_DesignCode.AASHTO_MinFactoredMoment_FromConcCracking(MCONC, SC(j), DS.ProjectInfo)
            Next j
            GFRPcheck = True
        End If


        Dim Myrl, Msl, ssl, slinfill, slband As Double, MyA, MyAtot As Double, Mru As Double, MyBeta1, YY As Double, B1_Header As Double
        Dim MyrlY, MslY, Nrl, Mrl, Vrl, Vs, NrlY, MrlY, VrlY, VsY, ssr, axial As Double

        If Not GFRPcheck Then
            For j = 0 To MyW.Nd          'COMPUTE CAPACITY OF BASE WALL
                ' DoNotUseBaseWall can be Nothing. In that case every node from 0 to Nd is
                ' checked.
                If MyW.DoNotUseBaseWall IsNot Nothing Then
                    If MyW.DoNotUseBaseWall(j, MyN) = True Then Continue For
                End If

                Myrl = My_Myrr(MyW.SlabIndex(j))
                Msl = mySs(MyW.SlabIndex(j))
                ' StressCheckM keeps the bending ratio and StressCheck keeps the governing ratio.
                ' Each later check only raises them through Math.Max.
                MyW.StressCheckM(j, MyN) = WALL_STR_CHECK(MyW.M(j, MyN), Myrl, Msl, FS)
                MyW.StressCheck(j, MyN) = MyW.StressCheckM(j, MyN)

                ssl = Myrl
                slband = Msl
                MyrlY = myMr(MyW.SlabIndex(j))
                MslY = myMs(MyW.SlabIndex(j))
                MyW.StressCheckM(j, MyN) = Math.Max(WALL_STR_CHECK(MyW.MYY(j, MyN), MyrlY, MslY, FS), MyW.StressCheckM(j, MyN))
                MyW.StressCheck(j, MyN) = Math.Max(MyW.StressCheckM(j, MyN), MyW.StressCheck(j, MyN))

                ' Resultant of the two moments, e.g. M=30 and MYY=40 give Mtot=50.
                Dim Mtot As Double = Math.Sqrt(MyW.M(j, MyN) ^ 2 + MyW.MYY(j, MyN) ^ 2)
                Dim theta As Double = 0

                ' The angle is computed only when Mtot is non-zero. A zero resultant skips the
                ' biaxial check.
                If Mtot <> 0 Then
                    theta = FindAnglefromX(MyW.M(j, MyN), MyW.MYY(j, MyN), 0, 0)
                    ' Capacity along the load direction, interpolated on an ellipse between the
                    ' two axis capacities. theta=0 gives Myrl and theta=90° gives MyrlY.
                    ssl = Math.Sqrt((Myrl ^ 2) * Math.Abs(Math.Cos(theta)) ^ 2 + (MyrlY ^ 2) * Math.Abs(Math.Sin(theta)) ^ 2)
                    slband = Math.Sqrt((Msl ^ 2) * (Math.Cos(theta)) ^ 2 + (MslY ^ 2) * (Math.Sin(theta)) ^ 2)

                    MyW.StressCheckM(j, MyN) = Math.Max(WALL_STR_CHECK(Mtot, ssl, slband, FS), MyW.StressCheckM(j, MyN))
                    MyW.StressCheck(j, MyN) = Math.Max(MyW.StressCheckM(j, MyN), MyW.StressCheck(j, MyN))
                End If
                'CHECK 2- COMPRESSION/TENSION CAPACITY
                If MyP(j) <> 0 Then
                    ' With axial load, these calls overwrite Myrl, Msl, MyrlY and MslY with values
                    ' reduced for MyP(j). The MultR and MultL values stored below therefore also
                    ' reflect that load.
                    DetermineAllowableMomentsFromEnvelope(SC(MyW.SlabIndex(j)), Myrl, Msl, MyP(j))
                    DetermineAllowableMomentsFromEnvelope(SLs(MyW.SlabIndex(j)), MyrlY, MslY, MyP(j))


                    If Mtot <> 0 Then
                        ssl = Math.Sqrt((Myrl ^ 2) * Math.Abs(Math.Cos(theta)) ^ 2 + (MyrlY ^ 2) * Math.Abs(Math.Sin(theta)) ^ 2)
                        slband = Math.Sqrt((Msl ^ 2) * (Math.Cos(theta)) ^ 2 + (MslY ^ 2) * (Math.Sin(theta)) ^ 2)
                        YY = WALL_STR_CHECK(Mtot, ssl, ssl, FS)
                        'SUBSTITUTE M, VY WITH RESULTING TOTAL, VTOT
                        MyW.StressCheckM(j, MyN) = YY     'CHECK THAT CORRESPONDING BENDING CAPACITY RATIO
                        'since we don' t have the FS or Mr, vr, vs for reduced-bending with axial load, we compute it as the ratio between the max force and shear force
                        'As Msl is a max value and M is the moment with max axial load  we have to determine the ratio 
                        SC(ad).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SC(MyW.SlabIndex(j)), Nrl, Mrl, Vrl, Vs, MyW.M(j, MyN), MyP(j), False)
                        SLs(ad).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SLs(MyW.SlabIndex(j)), NrlY, MrlY, VrlY, VsY, MyW.MYY(j, MyN), MyP(j), False)

                        ' Unlike ssl, the capacity here is the plain sum of the absolute
                        ' projections on the two axes.
                        ssr = Math.Abs(Mrl * Math.Cos(theta)) + Math.Abs(MrlY * Math.Sin(theta))

                        Try
                            ' Ratio of load-vector length to capacity-vector length, scaled by FS.
                            ' e.g. FS=1.5, Mtot=30, P=40 (length 50) against Nrl=80, ssr=60
                            ' (length 100) gives 0.75.
                            axial = FS * Math.Sqrt(Mtot ^ 2 + MyP(j) ^ 2) / Math.Sqrt(Nrl ^ 2 + ssr ^ 2)
                        Catch ex As Exception
                            axial = 100.0
                        End Try
                    Else
                        ' With no moment, the bending ratio is zeroed and only the axial ratio
                        ' about the first axis counts.
                        MyW.StressCheckM(j, MyN) = 0      'CHECK BENDING ONLY
                        SC(ad).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SC(MyW.SlabIndex(j)), Nrl, Mrl, Vrl, Vs, MyW.M(j, MyN), MyP(j), False)
                        axial = FS * Math.Abs((MyP(j) / Nrl))

                    End If

                    MyW.StressCheck(j, MyN) = Math.Max(MyW.StressCheckM(j, MyN), axial)
                End If


                'SECONDARY RE-BARS
                If SC(MyW.SlabIndex(j)).UseUserRebars Then
                    ' Ultimate moments are stored already divided by FS. Without user rebars both
                    ' sides take Myrl.
                    MyW.MultR(j, MyN) = Myrl / FS
                    MyW.MultL(j, MyN) = Msl / FS
                Else
                    MyW.MultR(j, MyN) = Myrl / FS
                    MyW.MultL(j, MyN) = Myrl / FS
                End If


            Next j
        Else
            ' GFRP branch. Only the first-axis moment M is checked, and MYY is not used.
            For j = 0 To MyW.Nd          'COMPUTE CAPACITY OF BASE WALL
                Dim FSgfrp As Double = FS
                If MyW.DoNotUseBaseWall IsNot Nothing Then
                    If MyW.DoNotUseBaseWall(j, MyN) = True Then Continue For
                End If

                Myrl = My_Myrr(MyW.SlabIndex(j))
                Msl = mySs(MyW.SlabIndex(j))
                If SC(MyW.SlabIndex(j)).UseUserRebars Then
                    MyW.StressCheckM(j, MyN) = WALL_STR_CHECK(MyW.M(j, MyN), Myrl, Msl, FSgfrp)
                Else
                    MyW.StressCheckM(j, MyN) = WALL_STR_CHECK(MyW.M(j, MyN), Myrl, Myrl, FSgfrp)
                End If
                MyW.StressCheck(j, MyN) = MyW.StressCheckM(j, MyN)

                Dim Ratio As Double
                'CHECK 2- COMPRESSION/TENSION CAPACITY
                If MyP(j) <> 0 Then
                    DetermineAllowableMomentsFromEnvelope(SC(MyW.SlabIndex(j)), Myrl, Msl, MyP(j))
                    YY = WALL_STR_CHECK(MyW.M(j, MyN), Myrl, If(SC(MyW.SlabIndex(j)).UseUserRebars, Msl, Myrl), FSgfrp)
                    MyW.StressCheckM(j, MyN) = YY     'CHECK THAT CORRESPONDING BENDING CAPACITY RATIO
                    SC(ad).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SC(MyW.SlabIndex(j)), Nrl, Mrl, Vrl, Vs, MyW.M(j, MyN), MyP(j), False)
                    Try
                        ' Interaction here sums the squared ratios instead of comparing vector
                        ' lengths. e.g. FS=1.5, M/Mrl=0.5 and P/Nrl=0.5 give 1.5·0.707=1.06.
                        axial = FS * Math.Sqrt((MyW.M(j, MyN) / Mrl) ^ 2 + (MyP(j) / Nrl) ^ 2)
                    Catch ex As Exception
                        axial = 100.0
                    End Try
                    MyW.StressCheck(j, MyN) = Math.Max(MyW.StressCheckM(j, MyN), axial)
                End If

                If SC(MyW.SlabIndex(j)).UseUserRebars Then
                    MyW.MultR(j, MyN) = Myrl / FSgfrp
                    MyW.MultL(j, MyN) = Msl / FSgfrp
                Else
                    MyW.MultR(j, MyN) = Myrl / FSgfrp
                    MyW.MultL(j, MyN) = Myrl / FSgfrp
                End If

                ' MultL and MultR hold this pass's ultimate moments, already divided by FS. e.g.
                ' Mall=40, MultL=60 gives min(40,60)=40, and M=50 then gives a ratio of
                ' 1.25.
                If Math.Abs(MyW.M(j, MyN)) > Math.Min(Mall(MyW.SlabIndex(j)), MyW.MultL(j, MyN)) Then
                    Ratio = Math.Abs(MyW.M(j, MyN)) / Math.Min(Mall(MyW.SlabIndex(j)), MyW.MultL(j, MyN))
                    ' Math.Max returns NaN if either input is NaN, so NaN is replaced by 100 to
                    ' keep StressCheck numeric.
                    If Double.IsNaN(Ratio) Then Ratio = 100.0
                    MyW.StressCheck(j, MyN) = Math.Max(MyW.StressCheck(j, MyN), Ratio)
                    ' StressCheckM is overwritten rather than maxed. The check at 208, if
                    ' triggered, overwrites it again.
                    MyW.StressCheckM(j, MyN) = Ratio
                End If
                If Math.Abs(MyW.M(j, MyN)) > Math.Min(Mall(MyW.SlabIndex(j)), MyW.MultR(j, MyN)) Then
                    Ratio = Math.Abs(MyW.M(j, MyN)) / Math.Min(Mall(MyW.SlabIndex(j)), MyW.MultR(j, MyN))
                    If Double.IsNaN(Ratio) Then Ratio = 100.0
                    MyW.StressCheck(j, MyN) = Math.Max(MyW.StressCheck(j, MyN), Ratio)
                    MyW.StressCheckM(j, MyN) = Ratio
                End If

            Next j
        End If

    End Sub


    ''' <summary>
    ''' Single-axis version for diaphragm walls. Moments come from MyWres.M only.
    ''' </summary>
    Public Sub DiaphragmWall_Mcapacity(ByVal MyN As Integer, ByRef MyW As Wall, ByVal MyP() As Double, ByRef MCONC() As MOD_Materials.StructuralMaterial, ByRef MREB() As MOD_Materials.StructuralMaterial, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef CC As ConcreteCode, ByRef FS As Double, ByRef MyWres As WallBeamResults, ByRef PHI_GFRP As Double, ByRef isSLS As Boolean)
        Dim myRCsolver As New RCsolver
        Dim j As Integer, Code_Selected As Integer, curCoIndex As Integer, n As Integer = DS.ConcCodeIndex
        '1.  initialize RCsolver 
        '2. Read Data for wall diaphraghms and Strut

        If CC.IsACI Then
            Code_Selected = 2
        ElseIf CC.IsEC2 Then
            Code_Selected = 0
        End If
        myRCsolver.Code_Selected = Code_Selected
        myRCsolver.CurrentConcreteCode = n

        '3. for each Wall Case
        '   a. Perform Capacity Check
        Dim ad As Integer = MyW.Diaphragm.GetUpperBound(0)
        Dim SC(ad) As ConcreteSection, SCdet(ad) As ConcreteDetailedSection
        Dim My_Myrr(ad) As Double, mySs(ad) As Double


        'SET DUMMY SLAB/WALL DIAPHRAGM SECTIONS FOR CONFINED CONCRETE DIAPHRAGMS PILE WALLS
        Select Case MyW.WallTypeClassIndex
            ' Only class indexes 20, 29 and 30 fill SC, with slab types 0, 1 and 2. Any other
            ' index leaves SC entries Nothing when 258 uses them.
            Case 20     'SET DUMMY SECTIONS FOR BONDED/CONFINED WALLS
                Set_Dummy_ConcreteSectionsFromWall(myRCsolver, MyW, SC, n, True, 0, True, DS.ProjectInfo)
            Case 29     'SET DUMMY SECTIONS FOR BONDED/CONFINED WALLS
                Set_Dummy_ConcreteSectionsFromWall(myRCsolver, MyW, SC, n, True, 1, True, DS.ProjectInfo)
            Case 30     'SET DUMMY SECTIONS FOR BONDED/CONFINED WALLS
                Set_Dummy_ConcreteSectionsFromWall(myRCsolver, MyW, SC, n, True, 2, True, DS.ProjectInfo)
        End Select

        'SET DETAILED SECTION
        For j = 0 To ad
            SCdet(j) = New ConcreteDetailedSection
            SCdet(j).SetFromConcreteSection(SC(j), 0, True, True, False, 0, True, 1, MCONC, MREB, DS.ProjectInfo)
            SCdet(j).GenerateEnvelope(MREB, MCONC, SC(j), ConcreteCodes(n), PHI_GFRP, DS.ProjectInfo)
            Array_Copy(SCdet(j).Menv, SC(j).Menv)     'substitute the envelope associated to detailed analysis to the same of the concrete section for display
            Array_Copy(SCdet(j).Nenv, SC(j).Nenv)     'substitute the envelope associated to detailed analysis to the same of the concrete section for display
            DetermineAllowableMomentsFromEnvelope(SC(j), mySs(j), My_Myrr(j))
        Next j


        Dim Mall(ad) As Double
        Dim GFRPcheck As Boolean = False

        If MyW.UseGFRP And Not isSLS Then     'ALSO CHECK MIN FACTORED MOMENT


            'GO AND CHECK MOMENT BUT NOT CAPACITY
            For j = 0 To ad
                Mall(j) = GFRP_DesignCode.AASHTO_MinFactoredMoment_FromConcCracking(MCONC, SC(j), DS.ProjectInfo)
            Next j
            GFRPcheck = True
        End If

        Dim Myrl, Msl, ssl, YY As Double
        Dim Nrl, Mrl, Vrl, Vs, axial As Double


        If Not GFRPcheck Then
            For j = 0 To MyWres.Nd          'COMPUTE CAPACITY OF BASE WALL
                If MyWres.DoNotUseBaseWall(j, MyN) = True Then
                    Continue For
                End If

                ' Absolute values are taken, so the ratios and stored ultimate moments are
                ' non-negative.
                Myrl = Math.Abs(My_Myrr(MyWres.SlabIndex(j)))
                Msl = Math.Abs(mySs(MyWres.SlabIndex(j)))
                MyWres.StressCheckM(j, MyN) = WALL_STR_CHECK(MyWres.M(j, MyN), Myrl, Msl, FS)
                MyWres.StressCheck(j, MyN) = MyWres.StressCheckM(j, MyN)

                'CHECK 2- COMPRESSION/TENSION CAPACITY
                If MyP(j) <> 0 Then

                    DetermineAllowableMomentsFromEnvelope(SC(MyWres.SlabIndex(j)), Msl, Myrl, MyP(j))
                    YY = WALL_STR_CHECK(MyWres.M(j, MyN), Myrl, Msl, FS)
                    'SUBSTITUTE M, VY WITH RESULTING TOTAL, VTOT
                    MyWres.StressCheckM(j, MyN) = YY     'CHECK THAT CORRESPONDING BENDING CAPACITY RATIO
                    'since we don' t have the FS or Mr, vr, vs for reduced-bending with axial load, we compute it as the ratio between the max force and shear force
                    'As Msl is a max value and M is the moment with max axial load  we have to determine the ratio 
                    SC(ad).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SC(MyWres.SlabIndex(j)), Nrl, Mrl, Vrl, Vs, MyWres.M(j, MyN), MyP(j), False)
                    Try
                        axial = FS * Math.Sqrt(MyWres.M(j, MyN) ^ 2 + MyP(j) ^ 2) / Math.Sqrt(Nrl ^ 2 + Mrl ^ 2)
                    Catch ex As Exception
                        axial = 100.0
                    End Try
                    MyWres.StressCheck(j, MyN) = Math.Max(MyWres.StressCheckM(j, MyN), axial)
                End If

                ' Here MultL comes from Myrl and MultR from Msl.
                MyWres.MultL(j, MyN) = Myrl / FS
                MyWres.MultR(j, MyN) = Msl / FS

            Next j
        Else
            For j = 0 To MyWres.Nd          'COMPUTE CAPACITY OF BASE WALL
                If MyWres.DoNotUseBaseWall(j, MyN) = True Then
                    Continue For
                End If

                Myrl = Math.Abs(My_Myrr(MyWres.SlabIndex(j)))
                Msl = Math.Abs(mySs(MyWres.SlabIndex(j)))
                MyWres.StressCheckM(j, MyN) = WALL_STR_CHECK(MyWres.M(j, MyN), Myrl, Msl, FS)
                MyWres.StressCheck(j, MyN) = MyWres.StressCheckM(j, MyN)

                Dim Ratio As Double
                'CHECK 2- COMPRESSION/TENSION CAPACITY
                If MyP(j) <> 0 Then

                    DetermineAllowableMomentsFromEnvelope(SC(MyWres.SlabIndex(j)), Msl, Myrl, MyP(j))
                    YY = WALL_STR_CHECK(MyWres.M(j, MyN), Myrl, Msl, FS)
                    MyWres.StressCheckM(j, MyN) = YY     'CHECK THAT CORRESPONDING BENDING CAPACITY RATIO
                    SC(ad).DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(SC(MyWres.SlabIndex(j)), Nrl, Mrl, Vrl, Vs, MyWres.M(j, MyN), MyP(j), False)
                    Try
                        axial = FS * Math.Sqrt(MyWres.M(j, MyN) ^ 2 + MyP(j) ^ 2) / Math.Sqrt(Nrl ^ 2 + Mrl ^ 2)
                    Catch ex As Exception
                        axial = 100.0
                    End Try
                    MyWres.StressCheck(j, MyN) = Math.Max(MyWres.StressCheckM(j, MyN), axial)
                End If

                MyWres.MultL(j, MyN) = Myrl / FS
                MyWres.MultR(j, MyN) = Msl / FS

                ' Same minimum-moment comparison as the 3D GFRP branch, on this pass's MultL and
                ' MultR, already divided by FS.
                If Math.Abs(MyWres.M(j, MyN)) > Math.Min(Mall(MyWres.SlabIndex(j)), MyWres.MultL(j, MyN)) Then
                    Ratio = Math.Abs(MyWres.M(j, MyN)) / Math.Min(Mall(MyWres.SlabIndex(j)), MyWres.MultL(j, MyN))
                    If Double.IsNaN(Ratio) Then Ratio = 100.0
                    MyWres.StressCheck(j, MyN) = Math.Max(MyWres.StressCheck(j, MyN), Ratio)
                    MyWres.StressCheckM(j, MyN) = Ratio
                End If
                If Math.Abs(MyWres.M(j, MyN)) > Math.Min(Mall(MyWres.SlabIndex(j)), MyWres.MultR(j, MyN)) Then
                    Ratio = Math.Abs(MyWres.M(j, MyN)) / Math.Min(Mall(MyWres.SlabIndex(j)), MyWres.MultR(j, MyN))
                    If Double.IsNaN(Ratio) Then Ratio = 100.0
                    MyWres.StressCheck(j, MyN) = Math.Max(MyWres.StressCheck(j, MyN), Ratio)
                    MyWres.StressCheckM(j, MyN) = Ratio
                End If

            Next j
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds UserRebars from RStop and RSbot, with all top layers first and then all bottom
    ''' layers. Both arrays must exist. An array with upper bound -1 adds no layers.
    ''' </summary>
    Public Sub ConcreteRect_DetermineUserBarsFromWall(ByRef SL As MOD_ConcreteSections.ConcreteSection)
        Dim j, Top99, Bot99 As Integer, myV99 As Integer, myV98 As Integer
        'DETERMINE TOP REBARS AND BOTTOM REBARS
        '   TOP
        Top99 = SL.RStop.GetUpperBound(0)
        Bot99 = SL.RSbot.GetUpperBound(0)
        ' Clearing first keeps each new layer at index j, which the assignments right after each
        ' Add depend on.
        SL.UserRebars.Clear()

        For j = 0 To Top99
            'TOP REBARS
            SL.UserRebars.Add(New ReinforcementLayer)
            SL.UserRebars(j).c = SL.RStop(j).C
            SL.UserRebars(j).nBars = SL.RStop(j).N
            SL.UserRebars(j).R = SL.RStop(j).R
            ' Coordinates are measured from mid-depth. e.g. H=100, C=7 gives y=43 for a top layer
            ' and y=-43 for a bottom layer.
            SL.UserRebars(j).Y1 = SL.H / 2 - SL.RStop(j).C
            SL.UserRebars(j).Y2 = SL.UserRebars(j).Y1
            ' Each layer spans the full width less 1 at each end.
            SL.UserRebars(j).X1 = -SL.Bf / 2 + 1
            SL.UserRebars(j).X2 = SL.Bf / 2 - 1
        Next j
        myV98 = -1
        ' j continues after the last top layer, while myV98 runs from 0 to Bot99 over the bottom
        ' layers.
        For j = Top99 + 1 To Bot99 + Top99 + 1
            myV98 = myV98 + 1
            'BOTTOM REBARS
            SL.UserRebars.Add(New ReinforcementLayer)
            SL.UserRebars(j).c = SL.RSbot(myV98).C
            SL.UserRebars(j).nBars = SL.RSbot(myV98).N
            SL.UserRebars(j).R = SL.RSbot(myV98).R
            SL.UserRebars(j).Y1 = -SL.H / 2 + SL.RSbot(myV98).C
            SL.UserRebars(j).Y2 = SL.UserRebars(j).Y1
            SL.UserRebars(j).X1 = -SL.Bf / 2 + 1
            SL.UserRebars(j).X2 = SL.Bf / 2 - 1

        Next j


    End Sub



#End Region

End Module
End Namespace
