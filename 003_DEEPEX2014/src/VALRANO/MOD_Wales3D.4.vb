' Runs structural capacity checks at every point of a waler segment for one stage, then reduces
' the per-point results to stage and overall maxima. The two check routines read unbraced lengths
' from GenerateUnbracedLengthsAndIndexes and the stage's forces in MyWaler.RES(MyN). They write
' moment and shear capacities and stress ratios back into that same result record, and add report
' lines to its per-point XML. The steel routine picks a section per point from HYDsegs and adds
' jack and joint checks; the timber routine hands each point to TimberPileSTRdesign.
' SetMaximumStressChecks reads the StressCheck arrays, so it must run after the checks for every
' active stage.
Namespace DEEPEX2014
Partial Module MOD_Wales3D
    Partial Public Class WaleSegment

        ''' <summary>
        ''' Checks a hydraulic steel waler at every point for stage MyN. Section, jack and joint
        ''' ratios are merged into one governing ratio per point, and capacities are stored per
        ''' point as totals over all beams, divided by FS.
        ''' </summary>
        Public Sub PerformCapacityHYDwaleChecks(ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef WLS As HydraulicWale, ByRef MyN As Integer, ByRef P3 As Project3D_Deep, OptConsiderWalerEXT As Boolean)
            Dim i As Integer
            Dim B As New SteelBeamCalculator
            Dim StageMin As Integer = -1
            Dim MyUnbracedIndexesMIN As Integer()
            Dim MyUnbracedIndexesMAX As Integer()
            Dim LuMAX As Double()
            Dim UnbracedIndexesPosYmin As Integer()
            Dim UnbracedIndexesPosYmax As Integer()
            Dim LuyMAX As Double()
            Dim LudMAX As Double()
            Dim LxMAX As Double()
            Dim LposMAX As Double()

            ' The length arrays are declared unset and come back filled by this call. Only LudMAX,
            ' LxMAX, LuyMAX and LposMAX are read below, indexed by point.
            GenerateUnbracedLengthsAndIndexes(LuMAX, MyUnbracedIndexesMIN, MyUnbracedIndexesMAX, UnbracedIndexesPosYmin, UnbracedIndexesPosYmax, StageMin, MyN, MyIndex, LudMAX, LxMAX, P3, OptConsiderWalerEXT, LuyMAX, LposMAX)

            ' Tolerance on position l(i) for treating a point as a joint. The smaller value is
            ' used when UnitSystem is greater than 1.
            Dim MaxJointDif As Double = 0.33
            If DS.ProjectInfo.UnitSystem > 1 Then MaxJointDif = 0.1

            Dim myJoints As New List(Of Double)
            Dim LpinOffset As Double = WLS.LpinOffset
            ' Joint positions along the waler, shifted by the section's pin offset. They are
            ' compared against MyWaler.l(i) in the joint check.
            myJoints = getJoints(LpinOffset, False, Nothing, Nothing)

            Dim decision As Boolean
            Dim VcapOut As Double

            ' Beam is assigned without New, so it is a value type. The same record is reused for
            ' every point, and only the fields set in the loop change from point to point.
            Dim Beam As Beam_Check
            Beam.Kx = 1.0
            Beam.Ky = 1.0
            Beam.CmX = 1.0
            Beam.CmY = 1.0
            Beam.Cb = 1.0
            ' Forces go to the section check per beam and already multiplied by FS. For example,
            ' nBeams = 2 and FS = 1.5 give NbeamsF = 0.75, so a moment of 100 is checked as 75.
            ' Mcap is scaled back by Nbeams and divided by FS further down.
            Dim Nbeams As Double = 1.0
            Dim NbeamsF As Double = 1.0
            If WLS.UseMultipleBeams = True Then
                Nbeams = WLS.nBeams
                NbeamsF = 1.0 / WLS.nBeams
            End If
            Beam.AnB = 90.0
            Dim FS As Double 'get project safety factor
            FS = GetFS_Structural(MyN, DS)
            ' Service (allowable) codes carry no extra factor, so every later division by FS
            ' leaves values unchanged.
            If SteelCodes(DS.MySteelCode).IsService = True Then FS = 1.0
            NbeamsF *= FS

            Dim ATTi As Integer
            For i = 0 To MyWaler.x.GetUpperBound(0)

                ' Unbraced lengths are reset here at each point, which undoes the fixed lengths
                ' set for segment type 2 at an earlier point.
                Beam.Lb = LudMAX(i)
                Beam.Lx = LxMAX(i)
                Beam.Ly = LuyMAX(i)
                Beam.IncludeWeight = True

                MyWaler.RES(MyN).Lux(i) = LxMAX(i)
                MyWaler.RES(MyN).Luy(i) = Beam.Ly
                MyWaler.RES(MyN).Lub(i) = LudMAX(i)
                MyWaler.RES(MyN).FS(i) = FS

                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Examine waler structural checks for waler: " & Name)
                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Examine waler capacity at i= " & i & " stage " & MyN)
                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Point at x= " & Math.Round(MyWaler.x(i), 3) & DS.ProjectInfo.UnitL)
                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Point at y= " & Math.Round(MyWaler.y(i), 3) & DS.ProjectInfo.UnitL)
                ' Shear passed to the section check is the largest absolute value of both end
                ' shears in both directions.
                Dim V As Double = Math.Max(Math.Abs(MyWaler.RES(MyN).VI(i)), Math.Abs(MyWaler.RES(MyN).VJ(i)))
                V = Math.Max(V, Math.Max(Math.Abs(MyWaler.RES(MyN).VYI(i)), Math.Abs(MyWaler.RES(MyN).VYJ(i))))
                ' Segment type at this point's position picks the section and the extra checks.
                ' Types -1 and 0 use the main section; 1, 2 and 3 use the hydraulic outer,
                ' hydraulic inner and transition sections.
                ATTi = getSegmentTypeAt(MyWaler.l(i), HYDsegs)
                ' A NaN axial force is cleared to zero so it does not pass into the capacity check
                ' and the jack ratio.
                If Double.IsNaN(MyWaler.RES(MyN).PJ(i)) = True Then MyWaler.RES(MyN).PJ(i) = 0.0
                Dim Mcap As Double
                Select Case ATTi
                    Case -1, 0 'inner 
                        Mcap = B.Mall_SteelBeam(WLS.MainSection, SteelCodes(DS.MySteelCode), Beam, NbeamsF * MyWaler.RES(MyN).PJ(i), DS.ProjectInfo.UnitSystem, NbeamsF * MyWaler.RES(MyN).MI(i), LposMAX(i), False, -1, MyWaler.RES(MyN).MyXML(i), V, DS.ProjectInfo, VcapOut, Nothing)
                    Case 1 'hydraulic
                        Mcap = B.Mall_SteelBeam(WLS.HYDout, SteelCodes(DS.MySteelCode), Beam, NbeamsF * MyWaler.RES(MyN).PJ(i), DS.ProjectInfo.UnitSystem, NbeamsF * MyWaler.RES(MyN).MI(i), LposMAX(i), False, -1, MyWaler.RES(MyN).MyXML(i), V, DS.ProjectInfo, VcapOut, Nothing)
                        ' Extra moment check against the jack-unit moment limit, applied only when
                        ' that limit is positive. With a factored moment of 90 and HYDmax = 120,
                        ' RAT = 0.75 and it governs only if above the current ratio.
                        Dim HYDmax As Double = -1
                        If SteelCodes(DS.MySteelCode).IsService = True Then
                            HYDmax = WLS.HYDout_MmaxALL
                            MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("M", "cap.hyd.out.all", Math.Round(HYDmax, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM)
                        Else
                            HYDmax = WLS.HYDout_MmaxULT
                            MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("M", "cap.hyd.out.ULT", Math.Round(HYDmax, DS.ProjectInfo.RoundM), DS.ProjectInfo.UnitM)
                        End If
                        If HYDmax > 0 Then
                            Dim RAT As Double
                            RAT = Math.Abs(NbeamsF * MyWaler.RES(MyN).MI(i)) / HYDmax
                            MyWaler.RES(MyN).MyXML(i).Add_FractionTwoByOne("RAT", "STR.HYD.OUT", "LF", "1", "", "M", "", "", "M", "cap.hyd.out", "", Math.Round(RAT, 3), " outer hyd extra check")
                            If RAT > Beam.StressCheck Then
                                Beam.StressCheck = RAT
                                Beam.MaX = HYDmax
                                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Outer stress check with simple ratio controls")
                            End If
                        End If
                    Case 2 'hydraulic inner
                        ' IncludeWeight is set again at the start of each point, so this False
                        ' applies to this point only.
                        Beam.IncludeWeight = False
                        ' Fixed short unbraced lengths replace the generated ones for the inner
                        ' hydraulic section at this point.
                        Beam.Ly = 0.5
                        Beam.Lx = 0.5
                        Beam.Lb = 0.5
                        Mcap = B.Mall_SteelBeam(WLS.HYDinn, SteelCodes(DS.MySteelCode), Beam, NbeamsF * MyWaler.RES(MyN).PJ(i), DS.ProjectInfo.UnitSystem, NbeamsF * MyWaler.RES(MyN).MI(i), LposMAX(i), False, -1, MyWaler.RES(MyN).MyXML(i), V, DS.ProjectInfo, VcapOut, Nothing)
                    Case 3 'transition
                        Mcap = B.Mall_SteelBeam(WLS.TRANS, SteelCodes(DS.MySteelCode), Beam, NbeamsF * MyWaler.RES(MyN).PJ(i), DS.ProjectInfo.UnitSystem, NbeamsF * MyWaler.RES(MyN).MI(i), LposMAX(i), False, -1, MyWaler.RES(MyN).MyXML(i), V, DS.ProjectInfo, VcapOut, Nothing)
                End Select

                ' Jack axial check for both hydraulic types. The force per beam is compared with
                ' the jack capacity, which is divided by FS for ultimate codes.
                If ATTi = 1 Or ATTi = 2 Then 'hydraulic
                    Dim Pallow As Double
                    If SteelCodes(DS.MySteelCode).IsService = True Then
                        Pallow = WLS.HYD_PmaxALL
                        MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("P", "c.HYD", Math.Round(Pallow, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " allowable jack capacity")
                    Else
                        Pallow = WLS.HYD_PmaxULT / FS
                        MyWaler.RES(MyN).MyXML(i).Add_TwoParameterFractionExtended("P", "c.HYD", "P", "c.all", "", "FS", "STR", "", Math.Round(Pallow, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " design jack capacity", Math.Round(WLS.HYD_PmaxULT, DS.ProjectInfo.RoundF), 0.0, 0.0, Math.Round(FS, 3))
                    End If
                    Dim RAT As Double
                    ' For example, PJ = 400, Nbeams = 2, HYD_PmaxULT = 600 and FS = 1.5 give
                    ' Pallow = 400 and RAT = 200 / 400 = 0.5. Pallow must not be zero here.
                    RAT = Math.Abs(MyWaler.RES(MyN).PJ(i) / Nbeams) / Pallow

                    MyWaler.RES(MyN).MyXML(i).Add_TwoParameterFractionExtended("Stress check STR", "p.HYD", "F", "axial", "", "P", "c.HYD", "", Math.Round(RAT, 3), " (limited by jack axial capacity)", Math.Round(Math.Abs(MyWaler.RES(MyN).PJ(i) / Nbeams), 3), 0.0, 0.0, Math.Round(Pallow, DS.ProjectInfo.RoundF))
                    ' The jack ratio only replaces the running ratio when it is larger. The arrays
                    ' written here receive the same value again after the joint check.
                    If RAT > Beam.StressCheck Then
                        MyWaler.RES(MyN).StressCheck(i) = RAT
                        MyWaler.RES(MyN).StressCheckM(i) = RAT
                        Beam.StressCheck = RAT
                        MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Axial jack capacity controls stress check.")
                    End If
                End If

                ' Joint checks apply to every segment type except -1.
                If ATTi >= 0 Then
                    decision = IsAtJoint(myJoints, MyWaler.l(i), MaxJointDif)
                    If decision = True Then 'current x is at a joint
                        Dim JointCapM As Double
                        Dim CapextM As String = ".in"
                        MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("Joint considered at current position, L", "x", Math.Round(MyWaler.l(i), 3), DS.ProjectInfo.UnitL & " within assumed tolerance of " & Math.Round(MaxJointDif, 3))

                        If SteelCodes(DS.MySteelCode).IsService = True Then
                            JointCapM = WLS.JointCapMALL
                            ' A negative joint moment uses the outer joint capacity, and the
                            ' report label changes to ".out".
                            If MyWaler.RES(MyN).MJ(i) < 0 Then
                                JointCapM = WLS.JointCapMout_ALL
                                CapextM = ".out"
                            End If

                            MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("M", "c.JOINT" & CapextM, Math.Round(JointCapM, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitM & " allowable joint capacity")
                        Else
                            ' Ultimate joint capacity is divided by FS so that it compares with
                            ' unfactored moments per beam, the same way the jack capacity does.
                            JointCapM = WLS.JointCapMULT / FS
                            If MyWaler.RES(MyN).MJ(i) < 0 Then
                                JointCapM = WLS.JointCapMout_ULT / FS
                                CapextM = ".out"
                            End If
                            MyWaler.RES(MyN).MyXML(i).Add_TwoParameterFractionExtended("M", "c.JOINT" & CapextM, "M", "c.Joint.ULT", "", "FS", "STR", "", Math.Round(JointCapM, DS.ProjectInfo.RoundM), "design moment capacity", Math.Round(JointCapM * FS, DS.ProjectInfo.RoundF), 0.0, 0.0, Math.Round(FS, 3))
                        End If
                        Dim RAT As Double
                        ' Ratio of joint moment per beam to joint capacity. JointCapM must be
                        ' nonzero for this ratio to be finite.
                        RAT = Math.Abs(MyWaler.RES(MyN).MJ(i) / Nbeams) / JointCapM
                        MyWaler.RES(MyN).MyXML(i).Add_TwoParameterFractionExtended("Stress check STR", "m.Joint" & CapextM, "M", "waler", "", "M", "c.JOINT", "", Math.Round(RAT, 3), " (limited by joint moment capacity)", Math.Round(Math.Abs(MyWaler.RES(MyN).MJ(i) / Nbeams), 3), 0.0, 0.0, Math.Round(JointCapM, DS.ProjectInfo.RoundM))
                        If RAT > Beam.StressCheck Then
                            MyWaler.RES(MyN).StressCheck(i) = RAT
                            MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Joint capacity controls stress check.")
                            Beam.StressCheck = RAT
                            ' Mcap is set to JointCapM times FS so that after multiplying by
                            ' Nbeams and dividing by FS the stored capacity is JointCapM times
                            ' Nbeams. With JointCapMULT = 300, FS = 1.5 and Nbeams = 2: JointCapM
                            ' = 200, Mcap = 300, and McapL = 600 / 1.5 = 400.
                            Mcap = JointCapM * FS
                        End If

                        ' An optional joint shear capacity can lower the beam shear capacity.
                        ' Vallow times FS puts it back on the same basis as VcapXX: the ultimate
                        ' value for ultimate codes, and the allowable value for service codes
                        ' where FS is 1.
                        If WLS.SpecifyJointShearCap = True Then
                            MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Hydraulic waler has a specified shear strength at joints:")
                            Dim Vallow As Double = 0.0
                            If SteelCodes(DS.MySteelCode).IsService = True Then
                                MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("V", "cap.joint", Math.Round(WLS.VCAP_JOINT_ALL, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " allowable capacity")
                                Vallow = WLS.VCAP_JOINT_ALL
                            Else
                                MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("V", "cap.joint.u", Math.Round(WLS.VCAP_JOINT_ULT, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " ultimate capacity")
                                Vallow = WLS.VCAP_JOINT_ULT / FS
                                MyWaler.RES(MyN).MyXML(i).Add_TwoParameterFractionExtended("V", "cap.joint", "V", "cap.joint.u", "", "FS", "str", "", Math.Round(Vallow, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " allowable capacity", Math.Round(Math.Abs(Vallow), DS.ProjectInfo.RoundF), 0.0, 0.0, Math.Round(FS, 3))
                            End If
                            MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("V", "cap.beam", Math.Round(Beam.VcapXX, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF & " design capacity")
                            MyWaler.RES(MyN).MyXML(i).Add_SimpleEqual("FS", "", Math.Round(FS, 3), " safety factor if ultimate code")
                            Beam.VcapXX = Math.Min(Beam.VcapXX, Vallow * FS)
                            MyWaler.RES(MyN).MyXML(i).Add_TwoParameterMinComma("V", "cap.min", "V", "cap.beam", "FS x V", "cap.joint", Math.Round(Beam.VcapXX, DS.ProjectInfo.RoundF), " critical capacity from beam and joint")
                        End If
                    End If
                End If

                ' Capacities are turned into totals over all beams and divided by FS. The same
                ' ratio is written to both the left and right ends and to both ratio arrays.
                Mcap *= Nbeams
                MyWaler.RES(MyN).McapL(i) = Mcap / FS
                MyWaler.RES(MyN).McapR(i) = Mcap / FS
                MyWaler.RES(MyN).StressCheck(i) = Beam.StressCheck
                MyWaler.RES(MyN).StressCheckM(i) = Beam.StressCheck
                MyWaler.RES(MyN).VcapL(i) = (Beam.VcapXX * Nbeams) / FS
                MyWaler.RES(MyN).VcapR(i) = (Beam.VcapXX * Nbeams) / FS
                ' Shear ratio uses only the end shears VI and VJ, against the stored total
                ' capacity. A non-positive capacity stores 100 instead of dividing.
                If Beam.VcapXX > 0 Then
                    Beam.StressCheckV = (Math.Max(Math.Abs(MyWaler.RES(MyN).VI(i)), Math.Abs(MyWaler.RES(MyN).VJ(i)))) / MyWaler.RES(MyN).VcapL(i)
                Else
                    Beam.StressCheckV = 100
                End If
                MyWaler.RES(MyN).StressCheckV(i) = Beam.StressCheckV
            Next
        End Sub
        ''' <summary>
        ''' Timber version of the point checks. The number of beams is fixed at 1, and each point's
        ''' loads go to TimberPileSTRdesign.AnalyzePost, which reports into the point's XML.
        ''' </summary>
        Public Sub PerformCapacityChecksTimber(ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef WLS As TimberSection, ByRef MyN As Integer, ByRef P3 As Project3D_Deep, OptConsiderWalerEXT As Boolean)
            Dim i As Integer
            Dim StageMin As Integer = -1
            Dim MyUnbracedIndexesMIN As Integer()
            Dim MyUnbracedIndexesMAX As Integer()
            Dim LuMAX As Double()
            Dim UnbracedIndexesPosYmin As Integer()
            Dim UnbracedIndexesPosYmax As Integer()
            Dim LuyMAX As Double()
            Dim LudMAX As Double()
            Dim LxMAX As Double()
            Dim LposMAX As Double()

            GenerateUnbracedLengthsAndIndexes(LuMAX, MyUnbracedIndexesMIN, MyUnbracedIndexesMAX, UnbracedIndexesPosYmin, UnbracedIndexesPosYmax, StageMin, MyN, MyIndex, LudMAX, LxMAX, P3, OptConsiderWalerEXT, LuyMAX, LposMAX)
            Dim Mcap As Double
            Dim Beam As Beam_Check
            Beam.Kx = 1.0
            Beam.Ky = 1.0
            Beam.CmX = 1.0
            Beam.CmY = 1.0
            Beam.Cb = 1.0
            Dim Nbeams As Double = 1.0
            Dim NbeamsF As Double = 1.0
            Beam.AnB = 90.0
            Beam.IncludeWeight = True
            Dim FS As Double 'get project safety factor
            FS = GetFS_Structural(MyN, DS)
            ' Service timber codes use FS = 1, so the capacities below are stored unchanged.
            If TimberCodes(DS.TimberCodeIndex).IsService = True Then FS = 1.0
            NbeamsF *= FS

            Dim ThisTimberDesign As New TimberPileSTRdesign
            Dim L As BeamLoad

            For i = 0 To MyWaler.x.GetUpperBound(0)

                Beam.Lb = LudMAX(i)
                Beam.Lx = LxMAX(i)
                Beam.Ly = LuyMAX(i)
                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Examine waler structural checks for waler: " & Name)
                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Examine waler capacity at i= " & i & " stage " & MyN)
                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Point at x= " & Math.Round(MyWaler.x(i), 3) & P3.GeneralInfo.UnitL)
                MyWaler.RES(MyN).MyXML(i).Add_SimpleText("Point at y= " & Math.Round(MyWaler.y(i), 3) & P3.GeneralInfo.UnitL)
                ' Load for the timber check is the larger absolute end moment and end shear. Axial
                ' force is the signed I-end value, and LposMAX(i) is passed in the Myy field.
                L.Mx = Math.Max(Math.Abs(MyWaler.RES(MyN).MI(i)), Math.Abs(MyWaler.RES(MyN).MJ(i)))
                L.P = MyWaler.RES(MyN).PI(i)
                L.Vx = Math.Max(Math.Abs(MyWaler.RES(MyN).VI(i)), Math.Abs(MyWaler.RES(MyN).VJ(i)))
                L.Myy = LposMAX(i)

                ThisTimberDesign.AnalyzePost(WLS, L, Beam, DS.ProjectInfo, P3.Timber(WLS.TimbMatIndex), TimberCodes(DS.TimberCodeIndex), False, True, MyWaler.RES(MyN).MyXML(i))

                ' Moment capacity, governing ratio and shear capacity are read from Beam after
                ' AnalyzePost and stored the same way as in the steel routine.
                Mcap = Beam.MaX
                Mcap *= Nbeams
                MyWaler.RES(MyN).McapL(i) = Mcap / FS
                MyWaler.RES(MyN).McapR(i) = Mcap / FS
                MyWaler.RES(MyN).StressCheck(i) = Beam.StressCheck
                MyWaler.RES(MyN).StressCheckM(i) = Beam.StressCheck
                MyWaler.RES(MyN).VcapL(i) = (Beam.VcapXX * Nbeams) / FS
                MyWaler.RES(MyN).VcapR(i) = (Beam.VcapXX * Nbeams) / FS
                ' A zero or negative shear capacity records 100 as the shear ratio rather than
                ' dividing by it.
                If Beam.VcapXX > 0 Then
                    Beam.StressCheckV = (Math.Max(Math.Abs(MyWaler.RES(MyN).VI(i)), Math.Abs(MyWaler.RES(MyN).VJ(i)))) / MyWaler.RES(MyN).VcapL(i)
                Else
                    Beam.StressCheckV = 100
                End If
                MyWaler.RES(MyN).StressCheckV(i) = Beam.StressCheckV
            Next
        End Sub

        ''' <summary>
        ''' Recomputes the maxima of every active stage, then keeps the largest overall values
        ''' across stages. iSTRmax is the stage with the largest governing ratio.
        ''' </summary>
        Public Sub SetMaximumStressChecks()
            Dim StressCheckMaxM As Double = 0.0
            Dim StressCheckMax As Double = 0.0
            Dim StressCheckMaxV As Double = 0.0
            MyWaler.StressCheckMax = 0.0
            MyWaler.StressCheckMaxM = 0.0
            MyWaler.StressCheckMaxV = 0.0
            MyWaler.iSTRmax = 0
            For i = 0 To IsActive.GetUpperBound(0)
                If IsActive(i) = True Then
                    SetMaximumStressChecks(i)
                    ' Compared before StressCheckMax is updated, and with a strict greater-than,
                    ' so the first stage wins a tie. iSTRmax stays 0 if no active stage has a
                    ' ratio above zero.
                    If MyWaler.RES(i).StressCheckMax > StressCheckMax Then MyWaler.iSTRmax = i
                    StressCheckMax = Math.Max(StressCheckMax, MyWaler.RES(i).StressCheckMax)
                    StressCheckMaxM = Math.Max(StressCheckMaxM, MyWaler.RES(i).StressCheckMaxM)
                    StressCheckMaxV = Math.Max(StressCheckMaxV, MyWaler.RES(i).StressCheckMaxV)
                End If
            Next
            MyWaler.StressCheckMax = StressCheckMax
            MyWaler.StressCheckMaxM = StressCheckMaxM
            MyWaler.StressCheckMaxV = StressCheckMaxV
        End Sub
        ''' <summary>
        ''' Reduces stage MyN's per-point ratios to the stage maxima. It also records the points
        ''' holding the largest moment and shear ratios.
        ''' </summary>
        Public Sub SetMaximumStressChecks(ByRef MyN As Integer)
            MyWaler.RES(MyN).StressCheckMax = 0.0
            MyWaler.RES(MyN).StressCheckMaxM = 0.0
            MyWaler.RES(MyN).StressCheckMaxV = 0.0
            MyWaler.RES(MyN).iSTRmaxM = 0
            MyWaler.RES(MyN).iSTRmaxV = 0
            ' Visual Basic starts these locals at zero, so a stage with no positive ratio reports
            ' 0 and index 0.
            Dim StressCheckMaxM As Double
            Dim StressCheckMax As Double
            Dim StressCheckMaxV As Double
            ' Loop bounds come from StressCheck, so StressCheckM and StressCheckV must have at
            ' least as many entries. A strict greater-than keeps the first point on ties.
            For i = 0 To MyWaler.RES(MyN).StressCheck.GetUpperBound(0)
                StressCheckMax = Math.Max(StressCheckMax, MyWaler.RES(MyN).StressCheck(i))
                If MyWaler.RES(MyN).StressCheckM(i) > StressCheckMaxM Then
                    MyWaler.RES(MyN).iSTRmaxM = i
                    StressCheckMaxM = MyWaler.RES(MyN).StressCheckM(i)
                End If
                If MyWaler.RES(MyN).StressCheckV(i) > StressCheckMaxV Then
                    MyWaler.RES(MyN).iSTRmaxV = i
                    StressCheckMaxV = MyWaler.RES(MyN).StressCheckV(i)
                End If
            Next

            MyWaler.RES(MyN).StressCheckMax = StressCheckMax
            MyWaler.RES(MyN).StressCheckMaxM = StressCheckMaxM
            MyWaler.RES(MyN).StressCheckMaxV = StressCheckMaxV

        End Sub
    End Class
End Module
End Namespace
