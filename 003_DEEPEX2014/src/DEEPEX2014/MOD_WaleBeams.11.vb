' Computes design forces for one wale support at load stage MyN and checks its capacity, keeping
' all results in the Support's per-stage arrays. CalculateSupportLoadsAndMoments must run first,
' because it fills M, ML, MR, VL, VR and Rnormal, which the capacity routines read.
' CalculateCapacity then passes the support to the steel, concrete or hydraulic waler check,
' chosen by the section settings. The steel checks test three load points (left end, middle, right
' end) with SteelBeamCalculator. They share the total load equally among nBeams and report the
' governing point's capacities multiplied back by nBeams.
Imports DeepEx.ComponentCreator
Imports System.Security.AccessControl
Imports System.Reflection
Imports DeepEx.GeometryCalculator.Components
Imports DeepEx.Windows
Imports DeepEx.GeometryCalculator
Imports DeepEx.ExcelAddin
Namespace DEEPEX2014
Partial Module MOD_WaleBeams

    Partial Public Class WaleSupport

        Public Sub CalculateSupportLoadsAndMoments(ByRef SP As Support, ByRef MyN As Integer, ByRef WLS As List(Of WaleSection), ByRef FS As Double, ByRef DS As DesignSection)
            ' Inactive stages return at once, so that stage's stored moments, shears and Rnormal
            ' keep whatever they already held.
            If Not SP.IsActive(MyN) Then Exit Sub
            Dim M, ML, VL, VR, R As Double
            Dim eccMoments As Double
            Dim LBeamCap As Double = L
            Dim BBeamCap As Double = B
            Dim Rtemp As Double = Me.R
            ' w is the arc length of one sixth of a circle of radius R; with R = 12, w ≈ 12.57, so
            ' a span L of 15 is cut down to 12.57.
            Dim w As Double = 2 * Math.PI * Rtemp / 6

            If LBeamCap > w Then LBeamCap = w

            SetDimensions(LBeamCap, BBeamCap, Rtemp, MyN, DS, SP)
            ' The capped span, B and the radius go to SetDimensions and then to
            ' CalculateAxialForce; its result R is the axial force used for the eccentricity
            ' moment, the ring rise moment and Rnormal.
            R = Me.CalculateAxialForce(SP, MyN, BBeamCap, LBeamCap, Rtemp)


            ' Types other than 2 treat the wale as a straight beam under a uniform load Fx over
            ' LBeamCap; Type 2 treats it as an arc and only the rise moment is added.
            If Not Type = 2 Then
                ' Simply supported case: with Fx = 2 and LBeamCap = 6, M = 9, VL = 6, VR = -6 and
                ' no end moment.
                If BendingType = 0 Then
                    ML = 0
                    M = (SP.Fx(MyN) * LBeamCap ^ 2) / 8
                    VL = (SP.Fx(MyN) * LBeamCap) / 2
                    VR = -VL
                End If
                ' Fixed-end case: the same numbers give ML = -6 and M = 3, with unchanged shears.
                ' Any other BendingType leaves all four at zero.
                If BendingType = 1 Then
                    ML = -(SP.Fx(MyN) * LBeamCap ^ 2) / 12
                    M = (SP.Fx(MyN) * LBeamCap ^ 2) / 24
                    VL = (SP.Fx(MyN) * LBeamCap) / 2
                    VR = -VL
                End If
                ' The eccentricity moment is added by magnitude, so |M| grows and, for fixed ends,
                ' |ML| grows too; e.g. M = 3, ML = -6 and ecc = 1.5 give M = 4.5 and ML = -7.5.
                eccMoments = FindEccentricityMomentsXX(R, WLS, DS.ProjectInfo)
                If BendingType = 0 Then
                    If M >= 0 Then
                        M += Math.Abs(eccMoments)
                    Else
                        M += -Math.Abs(eccMoments)
                    End If
                End If
                If BendingType = 1 Then
                    If M >= 0 Then
                        ML += -Math.Abs(eccMoments)
                        M += Math.Abs(eccMoments)
                    Else
                        ML += Math.Abs(eccMoments)
                        M += -Math.Abs(eccMoments)
                    End If
                End If
            Else
                ' With Lv = 6 and radius 10, tempAngle = 3 / 10 = 0.3.
                Dim tempAngle As Double = Me.Lv * 0.5 / Rtemp ' in radians
                ' (1 − cos θ)·radius is the arc rise. For the numbers above dR ≈ 0.447, and the
                ' moment is the axial force times that rise.
                Dim dR As Double = (1 - Math.Cos(tempAngle)) * Rtemp

                ' On this path ML, VL and VR stay zero and M starts at zero, so M ends equal to
                ' the rise moment; Abs keeps it positive whatever the sign of the axial force.
                Dim MTemp As Double = Math.Abs(R * dR)
                M += MTemp
            End If


            ' The right-end moment is stored with the same value as the left-end one; both are
            ' zero for BendingType 0 and for Type 2. Factored values are the plain ones times FS.
            SP.ML(MyN) = ML
            SP.MR(MyN) = ML
            SP.M(MyN) = M
            SP.MLfactored(MyN) = ML * FS
            SP.MRfactored(MyN) = ML * FS
            SP.M(MyN) = M
            SP.MCFactored(MyN) = M * FS
            SP.VL(MyN) = VL
            SP.VR(MyN) = VR
            SP.VLfactored(MyN) = VL * FS
            SP.VRfactored(MyN) = VR * FS

            ' Rnormal is allocated on first use with the same upper bound as IsActive, so every
            ' stage index valid there can hold a value.
            If SP.Rnormal Is Nothing Then ReDim SP.Rnormal(SP.IsActive.GetUpperBound(0))
            SP.Rnormal(MyN) = R
        End Sub

        ''' <summary>
        ''' Returns axial force times an offset. The offset is eccPercent percent of the section
        ''' depth (BM.D for Type 0, SL.H for Type 1), at least eccMin, then scaled by ConvDX. E.g.
        ''' depth 12 at 10% gives 1.2, raised to an eccMin of 2; with ConvDX 1 and Ptemp 50 the
        ''' result is 100. Any other type leaves the depth at zero, so eccMin applies.
        ''' </summary>
        Public Function FindEccentricityMomentsXX(ByRef Ptemp As Double, ByRef WLS As List(Of WaleSection), ByRef MyI As ProjectInformation) As Double
            Dim D As Double
            Select Case WLS(SectionIndex).Type
                Case 0 : D = WLS(SectionIndex).BM.D * eccPercent / 100
                Case 1 : D = WLS(SectionIndex).SL.H * eccPercent / 100
            End Select
            D = Math.Max(D, eccMin)
            D = D * MyI.ConvDX
            Return D * Ptemp
        End Function

        Public Sub CalculateCapacity(ByRef MySP As Support, ByRef WS As List(Of WaleSection), ByRef MyN As Integer, ByRef iDS1 As Integer, ByRef iSP As Integer, ByRef MySC As Steel_Code, ByRef MyC As ConcreteCode, ByRef MCONC() As StructuralMaterial, ByRef MSTL() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef FS_STR As Double, ByRef HydraulicWalers As List(Of HydraulicWale))
            Dim tempDir As String
            ' JobName joins the design-section index, support index and stage, e.g. 3, 2 and 5
            ' give "3SP2N5".
            Dim JobName As String = iDS1 & "SP" & iSP & "N" & MyN
            Dim IsDoubleChannel As Boolean
            Dim MyResult As String
            ' Hydraulic walers skip the section Type test and use the HydraulicWalers entry at the
            ' same SectionIndex.
            If Not UseHydraulicWalers Then
                If WS(SectionIndex).Type = 0 Then
                    ' The double-channel flag is set only for a steel channel section with
                    ' multiple beams and exactly two of them; the hydraulic path always receives
                    ' False.
                    If WS(SectionIndex).IsChannel And WS(SectionIndex).UseMultipleBeams Then
                        If WS(SectionIndex).nBeams = 2 Then IsDoubleChannel = True
                    End If
                End If
                ' Type values other than 0 or 1 run no check, so that stage's capacities are left
                ' as they were.
                If WS(SectionIndex).Type = 0 Then
                    CalculateSteelCap(MySP, MyN, WS(SectionIndex), MyResult, MySC, MSTL, MyI, FS_STR, tempDir, JobName, IsDoubleChannel, MSTL, DS) 'check for steel walers
                Else
                    If WS(SectionIndex).Type = 1 Then
                        CalculateConcreteCap(MySP, MyN, WS(SectionIndex), MyResult, MyC, MCONC, MREB, MyI, FS_STR, DS, tempDir, JobName)
                    End If
                End If
            Else
                CalculateSteelCapHydraulicWaler(MySP, MyN, HydraulicWalers(SectionIndex), MyResult, MySC, MSTL, MyI, FS_STR, tempDir, JobName, IsDoubleChannel)
            End If


        End Sub

        Public Sub CalculateSteelCap(ByRef MySP As Support, ByRef MyN As Integer, ByRef WS As WaleSection, ByRef MyResult As String, ByRef MyC As Steel_Code, ByRef MSTL() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef FS_DL As Double, tempDir As String, JobName As String, ByRef IsDoubleChannelB As Boolean, ByRef Steel() As StructuralMaterial, ByRef DS As DesignSection)
            Dim i, j, nBeams, nBeamsAdd As Integer
            Dim nL As Integer = 1
            ' nBeams is raised to at least 1 and written back to the section, so the divisions by
            ' nBeams below never divide by zero. Without multiple beams, one beam carries the
            ' whole load.
            If WS.UseMultipleBeams = True Then
                WS.nBeams = Math.Max(WS.nBeams, 1)
                nL = WS.nBeams
            End If


            nBeams = nL
            nBeamsAdd = 2
            ' Three entries, index 0 = left end, 1 = middle, 2 = right end, each with its own
            ' section copy, check settings, load and report.
            Dim Beams(nBeamsAdd) As SteelBeam
            Dim Beams_Check(nBeamsAdd) As Beam_Check
            Dim Load(nBeamsAdd) As BeamLoad
            Dim SteelMat(nBeamsAdd), Index(nBeamsAdd) As Integer
            Dim Datares(nBeamsAdd) As String
            Dim BeamResult As String
            Dim megilah(nBeamsAdd) As MyXML_Result
            ' FS_DL is ByRef, so service codes also reset the caller's factor to 1.
            If MyC.IsService = True Then FS_DL = 1

            ' Every point uses the same section, the steel's E and its first Ft entry as Fy, with
            ' K, Cb and Cm of 1. The strong-axis length is L, and the weak-axis and lateral
            ' bracing length is Lv.
            For i = 0 To nBeamsAdd
                'Set Beam Try
                Beams(i) = WS.BM
                Beams(i).E = Steel(WS.SteelMatIndex).E
                Beams(i).Fy = Steel(WS.SteelMatIndex).Ft(0)
                Datares(i) = "SPAN" & i
                SteelMat(i) = WS.SteelMatIndex
                Index(i) = i
                'Set Stiffner and Bracing Properties
                Beams_Check(i).Kx = 1.0
                Beams_Check(i).Ky = 1.0
                Beams_Check(i).IncludeWeight = False
                Beams_Check(i).SteelCode = MyC.Index
                Beams_Check(i).SteelIndex = WS.SteelMatIndex
                Beams_Check(i).UseAngleA = False
                Beams_Check(i).AnA = 0.0#
                Beams_Check(i).AnB = 0.0#
                Beams_Check(i).Cb = 1.0
                Beams_Check(i).CmX = 1.0
                Beams_Check(i).CmY = 1.0
                Beams(i).DES = "W" & i
                Beams(i).Name = Beams(i).DES
                Beams(i).Section = Beams(i).Name
                Beams_Check(i).Ltotal = L
                Beams_Check(i).Ly = Lv
                Beams_Check(i).Lx = L
                Beams_Check(i).Lb = Lv
                megilah(i) = New MyXML_Result
            Next


            ' Self-weight moment of one beam over Lv as a simple span, wLv²/8, with ConvG
            ' converting the weight. It loads only the weak axis of the middle point and is not
            ' divided by nBeams.
            Dim wBeam As Double = MyI.ConvG * WS.BM.W * Lv ^ 2 / 8

            'MiddleBeam

            i = 1
            ' The middle point takes midspan M and Rnormal shared among the beams, with zero
            ' shear; e.g. M = 90, Rnormal = 300, nBeams = 2 and FS = 1.5 give Mx = 67.5 and P =
            ' 225.
            Load(i).Mx = FS_DL * MySP.M(MyN) / nBeams
            Load(i).Myy = FS_DL * wBeam
            Load(i).P = FS_DL * MySP.Rnormal(MyN) / nBeams
            Load(i).Vx = 0
            Load(i).Vy = 0
            megilah(i).Add_SimpleText("Consider load combination on steel wale support at center")
            megilah(i).Add_SimpleText("Using a load factor FS= " & Math.Round(FS_DL, 3))
            megilah(i).Add_SimpleText("For number of beams = " & Math.Round(nBeams, 0))


            ' Left Beam
            i = 0
            ' The end points carry their end moment, end shear and the shared axial force, with no
            ' weak-axis moment.
            Load(i).Mx = FS_DL * MySP.ML(MyN) / nBeams
            Load(i).Myy = 0
            Load(i).P = FS_DL * MySP.Rnormal(MyN) / nBeams
            Load(i).Vx = FS_DL * MySP.VL(MyN) / nBeams
            Load(i).Vy = 0

            megilah(i).Add_SimpleText("Consider load combination on steel wale support at left side")
            megilah(i).Add_SimpleText("Using a load factor FS= " & Math.Round(FS_DL, 3))
            megilah(i).Add_SimpleText("For number of beams = " & Math.Round(nBeams, 0))


            'Right Beam
            i = 2
            Load(i).Mx = FS_DL * MySP.MR(MyN) / nBeams
            Load(i).Myy = 0
            Load(i).P = FS_DL * MySP.Rnormal(MyN) / nBeams
            Load(i).Vx = FS_DL * MySP.VR(MyN) / nBeams
            Load(i).Vy = 0

            megilah(i).Add_SimpleText("Consider load combination on steel wale support at right side")
            megilah(i).Add_SimpleText("Using a load factor FS= " & Math.Round(FS_DL, 3))
            megilah(i).Add_SimpleText("For number of beams = " & Math.Round(nBeams, 0))

            Dim SBC As New SteelBeamCalculator
            For j = 0 To Beams.GetUpperBound(0)
                ' Each analysis fills its Beams_Check entry with StressCheck, Pa, MaX, MaY and
                ' VcapXX, which are read below.
                SBC.Analyze_SteelBeamComb(Beams(j), Load(j), Beams_Check(j), BeamResult, MyC, MyI.UnitSystem, SteelMat(j), IsDoubleChannelB, megilah(j), MyI, Nothing)
            Next
            MySP.StressCheck(MyN) = 0
            MySP.StressCheckSTR(MyN) = 0
            Dim FS_DL2 As Double
            FS_DL2 = FS_DL
            If MyC.IsService = True And MyC.UsesSteelWorld = False Then FS_DL2 = 1 ' Service Load Case

            Dim n As Integer = 0
            Dim sc1 As Double = 0
            ' The governing point is the one with the highest StressCheck; because of >=, ties go
            ' to the later index, and all-zero ratios select index 2.
            For j = 0 To nBeamsAdd
                If Beams_Check(j).StressCheck >= sc1 Then
                    n = j : sc1 = Beams_Check(j).StressCheck
                End If
            Next
            ' Shear capacities always come from the end points, whichever point governs; they are
            ' scaled to all beams and divided by FS_DL2.
            MySP.VultL(MyN) = Beams_Check(0).VcapXX * nBeams / FS_DL2
            MySP.VultR(MyN) = Beams_Check(2).VcapXX * nBeams / FS_DL2
            MySP.StressCheck(MyN) = Beams_Check(n).StressCheck
            MySP.StressCheckSTR(MyN) = MySP.StressCheck(MyN)

            ' Ultimate values are one beam's capacity times nBeams, and allowable values are also
            ' divided by FS_DL2; e.g. Pa = 400, nBeams = 2 and FS = 1.5 give Pult 800 and Pall
            ' 533.3.
            MySP.PallSTR(MyN) = Beams_Check(n).Pa * nBeams / FS_DL2
            MySP.PultSTR(MyN) = Beams_Check(n).Pa * nBeams

            ' Pall and Pult are copied here, so the ring buckling reduction below changes only the
            ' STR values.
            MySP.Pall(MyN) = MySP.PallSTR(MyN)
            MySP.Pult(MyN) = MySP.PultSTR(MyN)

            MySP.MxULT(MyN) = Beams_Check(n).MaX * nBeams
            MySP.MxALL(MyN) = Beams_Check(n).MaX * nBeams / FS_DL2
            MySP.MyULT(MyN) = Beams_Check(n).MaY * nBeams
            MySP.MyALL(MyN) = Beams_Check(n).MaY * nBeams / FS_DL2
            MySP.MxULTtop(MyN) = Beams_Check(0).MaX * nBeams
            ' Middle-point rows are always reported; end-point rows are added only when that end
            ' moment is nonzero.
            MySP.MyXML(MyN).MyRow.AddRange(megilah(1).MyRow)
            If Not MySP.ML(MyN) = 0 Then MySP.MyXML(MyN).MyRow.AddRange(megilah(0).MyRow)
            If Not MySP.MR(MyN) = 0 Then MySP.MyXML(MyN).MyRow.AddRange(megilah(2).MyRow)

            Dim t As Double
            Dim rB As Double
            Dim LBeamCap As Double
            If Type = 2 Then
                SetDimensions(LBeamCap, rB, t, MyN, DS, MySP)

                ' Ring stiffness uses the combined strong-axis inertia of all beams.
                Dim WC As Double = WS.BM.Ixx * nBeams
                Dim capacity As Double = CircularRingBuckingCapacity(WC, MSTL(WS.SteelMatIndex).E, t, 1, MyI, MySP.MyXML(MyN))
                ' When buckling is lower it replaces the ultimate load; e.g. Pult 800, capacity
                ' 600 and FS 1.5 give Pult 600 and Pall min(533.3, 400) = 400. Service codes scale
                ' by Ra instead of dividing by the factor.
                If capacity < MySP.PultSTR(MyN) Then
                    MySP.MyXML(MyN).Add_SimpleText("Ultimate ring buckling controls:")
                    If MyC.IsService = True Then
                        MySP.PultSTR(MyN) = capacity
                        MySP.PallSTR(MyN) = Math.Min(MySP.PallSTR(MyN), capacity * MyC.Ra)
                    Else
                        MySP.PultSTR(MyN) = capacity
                        MySP.PallSTR(MyN) = Math.Min(MySP.PallSTR(MyN), capacity / (FS_DL2))
                    End If
                Else

                    MySP.MyXML(MyN).Add_SimpleText("Ultimate ring buckling does not control.")
                End If
            End If

        End Sub

        ''' <summary>
        ''' Runs the same three-point steel check as CalculateSteelCap for a hydraulic waler. It
        ''' takes E and Fy from MainSection itself, uses material index 0 and has no ring buckling
        ''' step.
        ''' </summary>
        Public Sub CalculateSteelCapHydraulicWaler(ByRef MySP As Support, ByRef MyN As Integer, ByRef WS As HydraulicWale, ByRef MyResult As String, ByRef MyC As Steel_Code, ByRef MSTL() As StructuralMaterial, ByRef MyI As ProjectInformation, ByRef FS_DL As Double, tempDir As String, JobName As String, ByRef IsDoubleChannelB As Boolean)
            Dim i, j, nBeams, nBeamsAdd As Integer
            Dim nL As Integer = 1
            If WS.UseMultipleBeams = True Then
                WS.nBeams = Math.Max(WS.nBeams, 1)
                nL = WS.nBeams
            End If


            nBeams = nL
            nBeamsAdd = 2
            Dim Beams(nBeamsAdd) As SteelBeam
            Dim Beams_Check(nBeamsAdd) As Beam_Check
            Dim Load(nBeamsAdd) As BeamLoad
            Dim SteelMat(nBeamsAdd), Index(nBeamsAdd) As Integer
            Dim Datares(nBeamsAdd) As String
            Dim BeamResult As String
            Dim megilah(nBeamsAdd) As MyXML_Result
            ' Unlike the steel wale check, the factor is reset to 1 only for service codes that do
            ' not use UsesSteelWorld; the change also reaches the caller through ByRef.
            If MyC.IsService = True And MyC.UsesSteelWorld = False Then FS_DL = 1

            For i = 0 To nBeamsAdd
                'Set Beam Try
                Beams(i) = WS.MainSection
                Beams(i).E = WS.MainSection.E
                Beams(i).Fy = WS.MainSection.Fy
                Datares(i) = "SPAN" & i
                SteelMat(i) = 0
                Index(i) = i
                'Set Stiffner and Bracing Properties
                Beams_Check(i).Kx = 1.0
                Beams_Check(i).Ky = 1.0
                Beams_Check(i).IncludeWeight = False
                Beams_Check(i).SteelCode = MyC.Index
                Beams_Check(i).SteelIndex = 0
                Beams_Check(i).UseAngleA = False
                Beams_Check(i).AnA = 0.0#
                Beams_Check(i).AnB = 0.0#
                Beams_Check(i).Cb = 1.0
                Beams_Check(i).CmX = 1.0
                Beams_Check(i).CmY = 1.0
                Beams(i).DES = "W" & i
                Beams(i).Name = Beams(i).DES
                Beams(i).Section = Beams(i).Name
                Beams_Check(i).Ltotal = L
                Beams_Check(i).Ly = Lv
                Beams_Check(i).Lx = L
                Beams_Check(i).Lb = Lv
                megilah(i) = New MyXML_Result
            Next


            ' Self weight comes from MainSection's weight over Lv and loads only the middle
            ' point's weak axis.
            Dim wBeam As Double = MyI.ConvG * WS.MainSection.W * Lv ^ 2 / 8

            'MiddleBeam

            i = 1
            Load(i).Mx = FS_DL * MySP.M(MyN) / nBeams
            Load(i).Myy = FS_DL * wBeam
            Load(i).P = FS_DL * MySP.Rnormal(MyN) / nBeams
            Load(i).Vx = 0
            Load(i).Vy = 0
            megilah(i).Add_SimpleText("Consider load combination on steel wale support at center")
            megilah(i).Add_SimpleText("Using a load factor FS= " & Math.Round(FS_DL, 3))
            megilah(i).Add_SimpleText("For number of beams = " & Math.Round(nBeams, 0))


            ' Left Beam
            i = 0
            Load(i).Mx = FS_DL * MySP.ML(MyN) / nBeams
            Load(i).Myy = 0
            Load(i).P = FS_DL * MySP.Rnormal(MyN) / nBeams
            Load(i).Vx = FS_DL * MySP.VL(MyN) / nBeams
            Load(i).Vy = 0

            megilah(i).Add_SimpleText("Consider load combination on steel wale support at left side")
            megilah(i).Add_SimpleText("Using a load factor FS= " & Math.Round(FS_DL, 3))
            megilah(i).Add_SimpleText("For number of beams = " & Math.Round(nBeams, 0))


            'Right Beam
            i = 2
            Load(i).Mx = FS_DL * MySP.MR(MyN) / nBeams
            Load(i).Myy = 0
            Load(i).P = FS_DL * MySP.Rnormal(MyN) / nBeams
            Load(i).Vx = FS_DL * MySP.VR(MyN) / nBeams
            Load(i).Vy = 0

            megilah(i).Add_SimpleText("Consider load combination on steel wale support at right side")
            megilah(i).Add_SimpleText("Using a load factor FS= " & Math.Round(FS_DL, 3))
            megilah(i).Add_SimpleText("For number of beams = " & Math.Round(nBeams, 0))

            Dim SBC As New SteelBeamCalculator
            For j = 0 To Beams.GetUpperBound(0)
                SBC.Analyze_SteelBeamComb(Beams(j), Load(j), Beams_Check(j), BeamResult, MyC, MyI.UnitSystem, SteelMat(j), IsDoubleChannelB, megilah(j), MyI, Nothing)
            Next
            MySP.StressCheck(MyN) = 0
            MySP.StressCheckSTR(MyN) = 0
            Dim FS_DL2 As Double
            FS_DL2 = FS_DL
            If MyC.IsService = True And MyC.UsesSteelWorld = False Then FS_DL2 = 1 ' Service Load Case

            Dim n As Integer = 0
            Dim sc1 As Double = 0
            For j = 0 To nBeamsAdd
                If Beams_Check(j).StressCheck >= sc1 Then
                    n = j : sc1 = Beams_Check(j).StressCheck
                End If
            Next
            ' Capacities are combined exactly as in CalculateSteelCap: end-point shears, the
            ' governing point's axial and moment capacities, times nBeams, with allowable values
            ' divided by FS_DL2.
            MySP.VultL(MyN) = Beams_Check(0).VcapXX * nBeams / FS_DL2
            MySP.VultR(MyN) = Beams_Check(2).VcapXX * nBeams / FS_DL2
            MySP.StressCheck(MyN) = Beams_Check(n).StressCheck
            MySP.StressCheckSTR(MyN) = MySP.StressCheck(MyN)

            MySP.PallSTR(MyN) = Beams_Check(n).Pa * nBeams / FS_DL2
            MySP.PultSTR(MyN) = Beams_Check(n).Pa * nBeams

            MySP.Pall(MyN) = MySP.PallSTR(MyN)
            MySP.Pult(MyN) = MySP.PultSTR(MyN)

            MySP.MxULT(MyN) = Beams_Check(n).MaX * nBeams
            MySP.MxALL(MyN) = Beams_Check(n).MaX * nBeams / FS_DL2
            MySP.MyULT(MyN) = Beams_Check(n).MaY * nBeams
            MySP.MyALL(MyN) = Beams_Check(n).MaY * nBeams / FS_DL2
            MySP.MxULTtop(MyN) = Beams_Check(0).MaX * nBeams
            ' As in the steel wale check, end-point report rows appear only when that end moment
            ' is nonzero.
            MySP.MyXML(MyN).MyRow.AddRange(megilah(1).MyRow)
            If Not MySP.ML(MyN) = 0 Then MySP.MyXML(MyN).MyRow.AddRange(megilah(0).MyRow)
            If Not MySP.MR(MyN) = 0 Then MySP.MyXML(MyN).MyRow.AddRange(megilah(2).MyRow)

        End Sub
    End Class
End Module
End Namespace
