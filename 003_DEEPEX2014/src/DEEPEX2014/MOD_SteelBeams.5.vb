' Picks a replacement steel member for a checked element. It builds a set of candidate sections,
' runs them all through one batch analysis, and offers the ones that pass. Optimize_Steel_Beam
' starts from a catalogue list of rolled sections and drops those below a rough section modulus
' demand. Optimize_Steel_Pipe instead generates pipe sections from ranges of diameter and wall
' thickness. Both copy the same load and check parameters onto every candidate and add self-weight
' moments when requested. Both then call Analyze_SteelBeamsMultiple, keep candidates whose stress
' check lies in (0, 1], and write the chosen section and its check back through the ByRef
' arguments; the Boolean result says whether a choice was made.
Imports System.Math

Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports Clipper2Lib
Imports System.Text.Json
Imports System.Windows.Documents
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolTip
Imports DeepExLinkCsharp
Imports OpenTK.Graphics.OpenGL
Imports netDxf.Tables
Imports System.Drawing
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module MOD_SteelBeams


    ''' <summary>
    ''' Returns True only when a section was chosen, and only then are MyS and MyB overwritten.
    ''' Candidates that survive the modulus filter are packed from index 0 into parallel working
    ''' arrays, and every later loop indexes by that packed position. KeepSameBeamDepth and
    ''' KeepWithinLimits limit the offered sections to a depth window around MyS.D.
    ''' </summary>
    Public Function Optimize_Steel_Beam(ByRef MyS As SteelBeam, ByRef MyL As BeamLoad,
                                        ByRef MyB As Beam_Check, ByRef MyBeams As List(Of SteelBeam),
                                        ByRef MyC As Steel_Code, ByVal KeepSameBeamDepth As Boolean,
                                        ByVal KeepWithinLimits As Boolean,
                                        ByVal Dplus As Double, ByVal Dminus As Double, ByVal MyU As Integer,
                                        ByRef MyI As ProjectInformation,
                                        ByRef MyStandard As Integer, ByRef SteelMatIndex As Integer,
                                        ByRef FS_DL As Double, ByRef MyIndex As Integer, ByRef MyDescribe As String, ByRef Steel() As StructuralMaterial,
                                        Optional ByVal DiagonalSizeLimits As List(Of Double) = Nothing, Optional KLR_MAX As Double = -1) As Boolean

        ' These five lists hold one catalogue entry per index (designation, depth, weight, Sxx,
        ' standard). Any insert or removal has to touch all five to keep them aligned.
        Dim MyBeamNumbers As New List(Of String)
        Dim MyBeamD As New List(Of Double)
        Dim MyBeamW As New List(Of Double)
        Dim MyBeamZ As New List(Of Double)
        Dim MyBeamStandard As New List(Of Integer)
        Dim MyResult As String

        Dim SelectionMade As Boolean = False
        Dim MyUW As Double, MyLW As Double
        Dim DDSS As Integer = 1
        Dim DC As New SteelBeamCalculator
        Dim MyBackStandard As Integer = MyStandard
        Dim ReverseBeamIndex As Integer = 1
        If MyS.Type = 3 Then ReverseBeamIndex = -1

        Dim B As Integer, Bn As Integer
        Dim MyMinW As Double

        If Not IsNothing(DiagonalSizeLimits) Then
            Dim DSL_In_Model_Inches As New List(Of Double)
            For i As Integer = 0 To DiagonalSizeLimits.Count - 1
                DSL_In_Model_Inches.Add(DiagonalSizeLimits(i) * MyI.ConvLD)
            Next
        End If

        ' --make a list of only the beam numbers that match the desired depth restrictions

        Dim pass As List(Of Boolean) = New List(Of Boolean)
        Dim PassIndex As List(Of Integer) = New List(Of Integer)

        B = -1
        For Each MyBeam As SteelBeam In MyBeams
            B += 1
            PassIndex.Add(B)
            MyBeamNumbers.Add(MyBeam.DES)
            MyBeamD.Add(MyBeam.D)
            MyBeamW.Add(MyBeam.W)
            MyBeamZ.Add(MyBeam.Sxx)
            MyBeamStandard.Add(MyBeam.Standard)
            pass.Add(True)
        Next

        Dim LB As Integer = MyBeamNumbers.Count - 1
        ' An empty first designation is replaced by the last entry, which is then removed. After
        ' this the five lists are one shorter than MyBeams and pass. LB is recomputed from the
        ' shorter list below, so the packing loop never visits the last element of MyBeams.
        If MyBeamNumbers(0) = "" Then
            MyBeamNumbers(0) = MyBeamNumbers(LB)
            MyBeamD(0) = MyBeamD(LB)
            MyBeamW(0) = MyBeamW(LB)
            MyBeamZ(0) = MyBeamZ(LB)
            MyBeamStandard(0) = MyBeamStandard(LB)
            MyBeamNumbers.RemoveAt(LB)
            MyBeamD.RemoveAt(LB)
            MyBeamW.RemoveAt(LB)
            MyBeamZ.RemoveAt(LB)
            MyBeamStandard.RemoveAt(LB)
        End If

        If MyL.Mx <> 0 Then

            ' Rough demand prefilter that halves the moment before dividing by the allowable
            ' stress. Example: Mx = 1200, Ft(0)*ConvE*ConvAE = 30, ConvDX = 1 gives 1200*0.5/30 =
            ' 20. A section with Sxx = 18 is marked as failing and never analysed. With Mx = 0 the
            ' filter is skipped and every entry goes on.
            Dim MyMxneeded As Double = MyL.Mx * 0.5 / (Steel(SteelMatIndex).Ft(0) * MyI.ConvE * MyI.ConvAE)
            MyMxneeded *= 1 / MyI.ConvDX

            Dim LimitIndex As Integer = MyBeamNumbers.Count - 1
            For B = LimitIndex To 0 Step -1
                ' MyBeamZ holds each section's Sxx, so the comparison is against the elastic
                ' modulus.
                If MyBeamZ(B) < MyMxneeded Then
                    pass(B) = False
                End If
            Next
        End If

        LB = MyBeamNumbers.Count - 1

        ' Arrays are sized for every entry, but only passing entries are written, packed from
        ' index 0 in catalogue order.
        Dim MyBNAR(LB) As String
        Dim MyBARAR(LB) As MOD_SteelBeams.SteelBeam
        Dim MyBARAR_Check(LB) As MOD_SteelBeams.Beam_Check
        Dim MyPassedWeight(LB) As Double
        Dim MyPassed(LB) As Boolean
        Dim MyBARAR_Load(LB) As MOD_Loads.BeamLoad
        Dim MyBAR_UNITS(LB) As Integer
        Dim SM(LB) As Integer
        Dim SVA As Double
        Dim ISOWAY() As String
        Dim PassedResults() As Boolean
        Dim PassedCount As Integer = -1

        ' PassedCount never exceeds BI, so writing at the packed index only overwrites list
        ' entries the loop has already passed.
        For BI As Integer = 0 To LB
            If pass(BI) Then
                ' -they all have the same Standard number
                PassedCount += 1
                SM(PassedCount) = PassedCount
                MyBAR_UNITS(PassedCount) = SteelMatIndex
                MyBARAR(PassedCount) = MyBeams(BI)
                If MyBARAR(PassedCount).Type <> 3 Then
                    ' Area estimated from two flanges plus the web between them. Example: tf =
                    ' 0.5, bf = 8, D = 12, tw = 0.3 gives 8 + 11*0.3 = 11.3. The listed A is
                    ' raised to 11.3 only when 0.8*11.3 = 9.04 exceeds it. Type 3 sections keep
                    ' their listed area.
                    SVA = 2.0# * MyBARAR(PassedCount).tf * MyBARAR(PassedCount).bf + (MyBARAR(PassedCount).D - 2.0# * MyBARAR(PassedCount).tf) * MyBARAR(PassedCount).tw
                    If SVA * 0.8 > MyBARAR(PassedCount).A Then
                        MyBARAR(PassedCount).A = SVA
                    End If
                End If
                ' MyBNAR keeps the catalogue designation because Name and DES are overwritten with
                ' index-based labels below. The descriptions and the final section name are taken
                ' from MyBNAR.
                MyBNAR(PassedCount) = MyBeamNumbers(BI)   ' --used this for indexing MyBCAR...
                MyBARAR_Load(PassedCount).Mx = MyL.Mx

                MyBARAR_Load(PassedCount).Myy = MyL.Myy

                MyBARAR_Load(PassedCount).P = MyL.P

                MyBARAR_Load(PassedCount).Vx = MyL.Vx

                MyBARAR_Load(PassedCount).Vy = MyL.Vy

                MyBARAR_Load(PassedCount).P = MyL.P

                MyBARAR_Check(PassedCount).Ltotal = MyB.Ltotal

                MyBARAR_Check(PassedCount).Ly = MyB.Ly

                MyBARAR_Check(PassedCount).Lx = MyB.Lx

                MyBARAR_Check(PassedCount).Lb = MyB.Lb

                MyBARAR_Check(PassedCount).Kx = MyB.Kx

                MyBARAR_Check(PassedCount).Ky = MyB.Ky

                MyBARAR_Check(PassedCount).IncludeWeight = MyB.IncludeWeight

                MyBARAR_Check(PassedCount).SteelCode = MyB.SteelCode

                MyBARAR_Check(PassedCount).SteelIndex = MyB.SteelIndex

                MyBARAR_Check(PassedCount).UseAngleA = MyB.UseAngleA

                MyBARAR_Check(PassedCount).AnA = MyB.AnA

                MyBARAR_Check(PassedCount).AnB = MyB.AnB

                MyBARAR_Check(PassedCount).Cb = MyB.Cb

                MyBARAR_Check(PassedCount).CmX = MyB.CmX

                MyBARAR_Check(PassedCount).CmY = MyB.CmY

                MyBARAR(PassedCount).Rotation = MyS.Rotation

                If MyB.IncludeWeight Then
                    ' Self-weight is converted to a line load, scaled by the dead-load factor
                    ' FS_DL, and turned into the candidate's MxDL and MyDL before analysis.
                    DL_Moments(MyBARAR_Check(PassedCount), MyBARAR(PassedCount).W * MyI.ConvWLtoF * FS_DL, MyBARAR_Load(PassedCount).MxDL, MyBARAR_Load(PassedCount).MyDL)
                End If
                ' Rewriting the weight and depth at the packed index aligns these lists with
                ' MyBARAR. The selection loops below read them by packed index.
                MyBeamW(PassedCount) = MyBARAR(PassedCount).W
                MyBeamD(PassedCount) = MyBARAR(PassedCount).D
                ' Label is the packed index followed by the first two characters of the
                ' designation. For example, index 4 and "W12X26" give "4W1". The designation
                ' therefore needs at least two characters.
                MyBARAR(PassedCount).Name = CStr(PassedCount) & MyBNAR(PassedCount).Substring(0, 2)   '  ---used this for indexing MyBCAR...
                MyBeamNumbers(PassedCount) = MyBARAR(PassedCount).Name
                MyBARAR(PassedCount).DES = MyBARAR(PassedCount).Name
                MyBARAR(PassedCount).IsFlat = MyS.IsFlat
                MyBeamNumbers(PassedCount) = CStr(PassedCount + 1)
            End If
        Next


        ' Only these three arrays are trimmed, so the analysis sees exactly the passed candidates.
        ' MyBNAR keeps its full length but is only read at packed indices.
        If PassedCount < LB Then
            LB = PassedCount
            ReDim Preserve MyBARAR(LB)
            ReDim Preserve MyBARAR_Load(LB)
            ReDim Preserve MyBARAR_Check(LB)

        End If
        ' Fills StressCheck in each MyBARAR_Check entry. The selection below relies on that value
        ' alone.
        DC.Analyze_SteelBeamsMultiple(MyBARAR, MyBARAR_Load, MyBARAR_Check, ISOWAY, MyC, MyI.UnitSystem, MyBAR_UNITS, False, PassedResults, Nothing, Steel, MyI)


        ' Large start value so that the first passing candidate always becomes the lightest one.
        MyMinW = 10000000000.0
        Dim LighterB As Integer = -1

        '   --if the keep same beam depth is true, then find the size with the same beam and the lightest weight
        Bn = MyBARAR_Check.GetUpperBound(0)
        Dim RB As Integer = -1
        Dim BeamWChart() As Double
        Dim BNChart() As Integer
        Dim BeamDescribeI() As String

        ' Three modes: any depth, any depth within the window, or (same depth) the window forced
        ' on. All three keep only sections of the same Type as MyS.
        If KeepSameBeamDepth = False Then
            If Not KeepWithinLimits Then
                '--regular beam at best section modulus then for lightest section

                For B = 0 To Bn
                    ' A candidate passes when its stress ratio is above 0 and at most 1. The list
                    ' offered to the user is charted by area A, while the lightest is tracked by
                    ' weight.
                    If MyBARAR_Check(B).StressCheck <= 1 And MyBARAR_Check(B).StressCheck > 0 And MyBARAR(B).Type = MyS.Type Then
                        RB = RB + 1
                        ReDim Preserve BNChart(RB), BeamWChart(RB), BeamDescribeI(RB)
                        BNChart(RB) = B
                        BeamWChart(RB) = MyBARAR(B).A
                        BeamDescribeI(RB) = MyBNAR(B) & ", Stress check= " & Math.Round(MyBARAR_Check(B).StressCheck, 3)
                        Try
                            ' With <=, a later candidate of equal weight replaces an earlier one.
                            If MyBeamW(B) <= MyMinW Then
                                MyMinW = MyBeamW(B)
                                LighterB = B
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                Next

            Else

                ' --find the sections with the same N and the best S
                MyUW = MyS.D - Dminus
                ' Window from MyS.D - Dminus to MyS.D + Dplus. Example: D = 18, Dminus = 2, Dplus
                ' = 4 admits depths 16 to 22 inclusive.
                MyLW = MyS.D + Dplus
                For B = 0 To Bn
                    If MyBeamD(B) >= MyUW And MyBeamD(B) <= MyLW And MyBARAR(B).Type = MyS.Type Then
                        If MyBARAR_Check(B).StressCheck <= 1 And MyBARAR_Check(B).StressCheck > 0 Then
                            RB = RB + 1
                            ReDim Preserve BNChart(RB), BeamWChart(RB), BeamDescribeI(RB)
                            BNChart(RB) = B
                            BeamWChart(RB) = MyBARAR(B).A
                            BeamDescribeI(RB) = MyBNAR(B) & ", Stress check= " & Math.Round(MyBARAR_Check(B).StressCheck, 3)
                            Try
                                If MyBeamW(B) <= MyMinW Then
                                    MyMinW = MyBeamW(B)
                                    LighterB = B
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                Next

            End If

        Else
            '--same beam depth

            ' --find the sections with the same N and the best S

            KeepWithinLimits = True
            ' KeepWithinLimits is passed ByVal, so this assignment only affects this call.
            MyUW = MyS.D - Dminus
            MyLW = MyS.D + Dplus

            For B = 0 To Bn
                If MyBeamD(B) >= MyUW And MyBeamD(B) <= MyLW And MyBARAR(B).Type = MyS.Type Then

                    If MyBeamD(B) >= MyUW And MyBeamD(B) <= MyLW Then


                        If MyBARAR_Check(B).StressCheck <= 1 And MyBARAR_Check(B).StressCheck > 0 Then
                            RB = RB + 1
                            ReDim Preserve BNChart(RB), BeamWChart(RB), BeamDescribeI(RB)
                            BNChart(RB) = B
                            BeamWChart(RB) = MyBARAR(B).A
                            BeamDescribeI(RB) = MyBNAR(B) & ", Stress check= " & Math.Round(MyBARAR_Check(B).StressCheck, 3)
                            Try
                                If MyBeamW(B) <= MyMinW Then
                                    MyMinW = MyBeamW(B)
                                    LighterB = B
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            Next
        End If


        Dim SortDES() As String
        Dim MyUnitsParam As Integer

        ' LighterB is set only inside the candidate loops, so a value of 0 or more means at least
        ' one section passed and the chart arrays hold at least one entry.
        If LighterB >= 0 Then
            MyUnitsParam = 10
            ' Produces SortDES, the ordered descriptions shown to the user, from the charted areas
            ' and candidate indices.
            SortListRedesignList(BeamWChart, BNChart, BeamDescribeI, MyUnitsParam, MyI, SortDES, False)

            Beep()
            ' The form's MyVAL is a position in BNChart, which maps back to a packed candidate
            ' index. It replaces the lightest choice found above.
            Dim OD As New FRM_OptimizeSlabsSelect(BNChart, BeamWChart, SortDES, MyIndex _
                                                  , MyDescribe)
            LighterB = BNChart(OD.MyVAL)


            If LighterB >= 0 Then

                ' The chosen candidate's check replaces MyB. MyS becomes the working copy, with
                ' the original Type and color restored and the catalogue designation used as
                ' Section, DES and Name.
                MyB = MyBARAR_Check(LighterB)
                MyResult = MyBNAR(LighterB)
                MyBARAR(LighterB).Type = MyS.Type
                MyBARAR(LighterB).Section = MyResult
                MyBARAR(LighterB).MyColor = MyS.MyColor
                MyS = MyBARAR(LighterB)
                MyS.Section = MyResult
                MyS.DES = MyResult
                MyS.Name = MyResult
                SelectionMade = True

            End If
        Else
            ' No candidate had a stress ratio in (0, 1] within the active filters. Nothing is
            ' written back and False is returned.
            MyResult = "Optimization failed to find a proper steel section."
            MsgBox(MyResult, vbOKOnly, "Optimization: Routine failed to find proper reinforcement")
        End If
        Return SelectionMade


    End Function
    ''' <summary>
    ''' Generates pipe candidates over thickness and, unless KeepSameRadius is set, over diameter.
    ''' It sizes the arrays in one counting pass and fills them in a second pass with the same loops
    ''' and filters. It analyses all candidates, then lets the user pick one or, with
    ''' AutomaticallySelect, takes the lightest passing pipe. KLR_MAX &lt;= 0 disables the
    ''' slenderness filter.
    ''' </summary>
    Public Function Optimize_Steel_Pipe(ByRef MyS As SteelBeam, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String,
                                         ByRef MyC As Steel_Code, ByVal KeepSameRadius As Boolean, ByVal KeepWithinLimits As Boolean,
                                        ByVal Dmax As Double, ByVal Dmin As Double, ByVal DR As Double, ByVal Tmin As Double, ByVal Tmax As Double, ByVal DT As Double, ByRef MyU As Integer,
                                        ByRef MyI As ProjectInformation,
                                       ByRef SteelMatIndex As Integer, ByRef FS_DL As Double, ByRef MyIndex As Integer, ByRef MyDescribe As String, ByRef Steel() As StructuralMaterial,
                                       Optional KLR_MAX As Double = -1, Optional AutomaticallySelect As Boolean = False) As Boolean

        '  ---Called with select same rad checked

        Dim DC As New SteelBeamCalculator
        Dim B As Integer, B1 As Integer, Bn As Integer, LighterB As Integer
        Dim MyBeamDes() As String
        Dim MyD_D() As Double
        Dim MyD_T() As Double
        Dim MyPassedWeightX() As Double
        Dim MyD_W() As Double
        Dim MYPASSED() As Boolean
        Dim MyBARAR_Load() As MOD_Loads.BeamLoad
        Dim MyBNAR_STR As String
        Dim SelectionMade As Boolean = False
        Dim V As Double, tP As Double
        ' Weight per unit area used as W = A * MyZ. Example: A = 2 gives W = 6.8056.
        Dim MyZ As Double = 3.4027777777777777 ' --pipe
        Dim Convertor As UnitConversion

        ' For MyU of 2 or more the factor is rebuilt as a product of conversion factors, including
        ' the project's length conversion squared and the ratio of unit-system weight factors.
        If MyU >= 2 Then
            MyZ = 222.46
            MyZ /= 0.028316846592000004
            MyZ /= MyI.ConvLD ^ 2
            MyZ *= 0.00980665 * MOD_UnitConversions.UnitConvert(1).W / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).W
        End If
        If MyU >= 2 Then Convertor = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(0), MOD_UnitConversions.UnitConvert(MyU - 1))

        Dim D As Integer
        B = -1

        ' A zero thickness step would never advance the thickness loops, so a default of 0.125 is
        ' used for MyU = 1. Otherwise the default is 0.25, scaled by the convertor's Dx when MyU
        ' is above 2.
        If DT = 0 Then
            If MyU = 1 Then
                DT = 0.125
            Else
                DT = 0.25
                If MyU > 2 Then
                    DT = DT * Convertor.Dx
                End If
            End If
        End If
        ' A zero diameter step would likewise never advance the diameter loops, so the range is
        ' covered from Dmin to Dmax in one step instead.
        If DR = 0 Then DR = Math.Max(Dmax - Dmin, DT)

        ' Counting pass: B ends as the index of the last candidate, or -1 when none qualify. The
        ' filling pass below has to admit exactly the same combinations so the arrays are fully
        ' used.
        If Not KeepSameRadius Then

            For V = Dmin To Dmax Step DR
                For tP = Tmin To Tmax Step DT
                    If KLR_MAX <= 0 Then
                        B += 1

                    Else ' --KLR check
                        ' Slenderness check. r = sqrt(I/A) is computed with rounding 10, and the
                        ' larger of Kx*Lx and Ky*Ly is divided by r. Example: Lx = 120, Kx = 1, Ly
                        ' = 60, Ky = 1, r = 2, ConvDX = 1 gives 60, which passes for KLR_MAX =
                        ' 200.
                        Dim r As Double = Math.Sqrt(PipeI(V, tP, 10) / PipeA(V, tP, 10))
                        Dim Lr As Double = (Math.Max(MyB.Lx * MyB.Kx, MyB.Ly * MyB.Ky)) / (r * MyI.ConvDX)

                        ' --cttes.pdf pg 2-22 wt listing written versions with kl/r max
                        If Lr < KLR_MAX Then

                            B += 1

                        End If
                    End If
                Next
            Next
        Else
            '--same radius
            For tP = Tmin To Tmax Step DT
                B += 1
            Next
        End If
        ' All working arrays are sized from the count. Index D in the filling pass is the packed
        ' candidate number.
        Dim MyBeams As SteelBeam() = New SteelBeam(B) {}
        Dim MyBARAR_Check(B) As MOD_SteelBeams.Beam_Check
        Dim MySM(B) As Integer
        Dim MyBU(B) As Integer
        Dim MyBARAR(B) As String
        Dim IsPassed As Boolean
        Dim ISOWAY() As String
        Dim PassedResults() As Boolean
        Dim MyLW As Double
        Dim RB As Integer
        Dim BNChart_d() As Integer, BeamWChart_d() As Double, BeamDescribeI_d() As String
        ReDim Preserve MyBeamDes(B)
        ReDim Preserve MyD_D(B)
        ReDim Preserve MyD_T(B)
        ReDim Preserve MyD_W(B)
        ReDim Preserve MYPASSED(B)
        ReDim Preserve MyPassedWeightX(B)
        ReDim Preserve MyBARAR_Load(B)
        Bn = -1
        IsPassed = True

        ' Filling pass. It repeats the counting loops and the same strict limit (a candidate fails
        ' when Lr >= KLR_MAX), so D stops at B.
        If Not KeepSameRadius Then
            D = -1
            For V = Dmin To Dmax Step DR

                For tP = Tmin To Tmax Step DT

                    IsPassed = True

                    If KLR_MAX > 0 Then
                        Dim r As Double = Math.Sqrt(PipeI(V, tP, 10) / PipeA(V, tP, 10))
                        Dim Lr As Double = (Math.Max(MyB.Lx * MyB.Kx, MyB.Ly * MyB.Ky)) / (r * MyI.ConvDX)

                        ' --cttes.pdf pg 2-22 wt listing written versions with kl/r max
                        If Lr >= KLR_MAX Then

                            IsPassed = False
                        End If

                    End If

                    If IsPassed Then

                        D = D + 1
                        MySM(D) = SteelMatIndex
                        MyBU(D) = D
                        MyBARAR(D) = CStr(D + 1)
                        ' Every generated section is Type 1. Its y-axis properties and rT copy the
                        ' x-axis values because the section is symmetric.
                        MyBeams(D).Type = 1
                        MyBeams(D).tP = tP
                        MyBeams(D).D = V
                        MyBeams(D).Sxx = PipeSxx(V, tP, MyI.RoundSX)
                        MyBeams(D).Syy = MyBeams(D).Sxx
                        MyBeams(D).Zxx = PipeZ(V, tP, MyI.RoundSX)
                        MyBeams(D).Zyy = MyBeams(D).Zxx
                        MyBeams(D).A = PipeA(V, tP, MyI.RoundA)
                        MyBeams(D).J = PipeJ(V, tP, MyI.RoundIX)
                        MyBeams(D).Ixx = PipeI(V, tP, MyI.RoundIX)
                        MyBeams(D).Iyy = MyBeams(D).Ixx
                        MyBeams(D).rX = Math.Sqrt(MyBeams(D).Ixx / MyBeams(D).A)
                        MyBeams(D).rY = MyBeams(D).rX
                        MyBeams(D).rT = MyBeams(D).rX

                        ' Weight follows the area, so a thicker wall at the same diameter always
                        ' weighs more here.
                        MyBeams(D).W = MyBeams(D).A * MyZ

                        MyBARAR_Load(D).Mx = MyL.Mx

                        MyBARAR_Load(D).Myy = MyL.Myy

                        MyBARAR_Load(D).P = MyL.P

                        MyBARAR_Load(D).Vx = MyL.Vx

                        MyBARAR_Load(D).Vy = MyL.Vy

                        MyBARAR_Load(D).P = MyL.P

                        MyBARAR_Check(D).Ltotal = MyB.Ltotal

                        MyBARAR_Check(D).Ly = MyB.Ly

                        MyBARAR_Check(D).Lx = MyB.Lx

                        MyBARAR_Check(D).Lb = MyB.Lb

                        MyBARAR_Check(D).Kx = MyB.Kx

                        MyBARAR_Check(D).Ky = MyB.Ky

                        MyBARAR_Check(D).IncludeWeight = MyB.IncludeWeight

                        MyBARAR_Check(D).SteelCode = MyB.SteelCode

                        MyBARAR_Check(D).SteelIndex = MyB.SteelIndex

                        MyBARAR_Check(D).UseAngleA = MyB.UseAngleA

                        MyBARAR_Check(D).AnA = MyB.AnA

                        MyBARAR_Check(D).AnB = MyB.AnB

                        MyBARAR_Check(D).Cb = MyB.Cb

                        MyBARAR_Check(D).CmX = MyB.CmX

                        MyBARAR_Check(D).CmY = MyB.CmY

                        If MyB.IncludeWeight Then DL_Moments(MyBARAR_Check(D), MyBeams(D).W * MyI.ConvWLtoF * FS_DL, MyBARAR_Load(D).MxDL, MyBARAR_Load(D).MyDL)

                        Try
                            MyBeams(D).DES = CStr(D + 1)
                            MyBeams(D).Name = CStr(D + 1)
                            ' Display name from rounded diameter and thickness. Example: V =
                            ' 6.625, tP = 0.28 gives "PP6.625x0.28". For unit systems of 2 or
                            ' more, V = 27.3 and tP = 0.8 give "PM273x8".
                            MyBeamDes(D) = "PP" & Math.Round(V, 3) & "x" & Math.Round(tP, 3)

                            If MyI.UnitSystem >= 2 Then MyBeamDes(D) = "PM" & Math.Round(V * 10, 3) & "x" & Math.Round(tP * 10, 3)
                            MyPassedWeightX(D) = MyBeams(D).W
                            MyD_D(D) = MyBeams(D).D
                            MyD_T(D) = MyBeams(D).tP

                        Catch ex As Exception

                        End Try
                    End If
                Next
            Next
        Else
            '--same radius
            D = -1

            ' Diameter is fixed at the current section's depth, and only the thickness varies.
            V = MyS.D

            For tP = Tmin To Tmax Step DT

                IsPassed = True

                If KLR_MAX > 0 Then

                    Dim r As Double = Math.Sqrt(PipeI(V, tP, 10) / PipeA(V, tP, 10))
                    Dim Lr As Double = (Math.Max(MyB.Lx * MyB.Kx, MyB.Ly * MyB.Ky)) / (r * MyI.ConvDX)

                    ' --cttes.pdf pg 2-22 wt listing written versions with kl/r max
                    If Lr > KLR_MAX Then

                        IsPassed = False
                    End If

                End If

                If IsPassed Then
                    D += 1
                    MySM(D) = SteelMatIndex
                    MyBU(D) = D
                    MyBARAR(D) = CStr(D + 1)
                    MyBeams(D).Type = 1
                    MyBeams(D).tP = tP
                    MyBeams(D).D = V
                    ' This branch rounds every property with RoundDX, while the free-diameter
                    ' branch uses RoundSX, RoundA and RoundIX.
                    MyBeams(D).Sxx = PipeSxx(V, tP, MyI.RoundDX)
                    MyBeams(D).Syy = MyBeams(D).Sxx
                    MyBeams(D).Zxx = PipeZ(V, tP, MyI.RoundDX)
                    MyBeams(D).Zyy = MyBeams(D).Zxx
                    MyBeams(D).J = PipeJ(V, tP, MyI.RoundDX)
                    MyBeams(D).Ixx = PipeI(V, tP, MyI.RoundDX)
                    MyBeams(D).Iyy = MyBeams(D).Ixx
                    MyBeams(D).A = PipeA(V, tP, MyI.RoundDX)
                    MyBeams(D).rX = Math.Sqrt(MyBeams(D).Ixx / MyBeams(D).A)
                    MyBeams(D).rY = MyBeams(D).rX
                    MyBeams(D).rT = MyBeams(D).rX

                    MyBeams(D).W = MyBeams(D).A * MyZ

                    MyBARAR_Load(D).Mx = MyL.Mx

                    MyBARAR_Load(D).Myy = MyL.Myy

                    MyBARAR_Load(D).P = MyL.P


                    MyBARAR_Load(D).Vx = MyL.Vx

                    MyBARAR_Load(D).Vy = MyL.Vy

                    MyBARAR_Load(D).P = MyL.P

                    MyBARAR_Check(D).Ltotal = MyB.Ltotal

                    MyBARAR_Check(D).Ly = MyB.Ly
                    MyBARAR_Check(D).Lx = MyB.Lx
                    MyBARAR_Check(D).Lb = MyB.Lb
                    MyBARAR_Check(D).Kx = MyB.Kx
                    MyBARAR_Check(D).Ky = MyB.Ky
                    MyBARAR_Check(D).IncludeWeight = MyB.IncludeWeight
                    MyBARAR_Check(D).SteelCode = MyB.SteelCode
                    MyBARAR_Check(D).SteelIndex = MyB.SteelIndex
                    MyBARAR_Check(D).UseAngleA = MyB.UseAngleA
                    MyBARAR_Check(D).AnA = MyB.AnA
                    MyBARAR_Check(D).AnB = MyB.AnB
                    MyBARAR_Check(D).Cb = MyB.Cb
                    MyBARAR_Check(D).CmX = MyB.CmX
                    MyBARAR_Check(D).CmY = MyB.CmY

                    If MyB.IncludeWeight Then DL_Moments(MyBARAR_Check(D), MyBeams(D).W * MyI.ConvWLtoF * FS_DL, MyBARAR_Load(D).MxDL, MyBARAR_Load(D).MyDL)

                    Try
                        MyBeams(D).DES = CStr(D + 1)
                        MyBeams(D).Name = CStr(D + 1)
                        MyBeamDes(D) = "PP" & Math.Round(V, 3) & "x" & Math.Round(tP, 3)

                        If MyI.UnitSystem >= 2 Then MyBeamDes(D) = "PM" & Math.Round(V * 10, 3) & "x" & Math.Round(tP * 10, 3)


                        MyPassedWeightX(D) = MyBeams(D).W
                        MyD_D(D) = MyBeams(D).D
                        MyD_T(D) = MyBeams(D).tP

                    Catch ex As Exception
                    End Try
                End If
            Next

        End If

        ' Fills StressCheck for each generated pipe, using MySM as each candidate's material
        ' index.
        DC.Analyze_SteelBeamsMultiple(MyBeams, MyBARAR_Load, MyBARAR_Check, ISOWAY, MyC, MyI.UnitSystem, MySM, False, PassedResults, Nothing, Steel, MyI)


        MyLW = 10000000000.0
        LighterB = -1
        RB = -1
        Bn = MyBARAR_Check.GetUpperBound(0)

        For B1 = 0 To Bn
            ' Same pass rule as the beam routine, stress ratio in (0, 1], but with no Type filter
            ' because every pipe is Type 1.
            If MyBARAR_Check(B1).StressCheck <= 1 And MyBARAR_Check(B1).StressCheck > 0 Then
                RB = RB + 1
                ReDim Preserve BNChart_d(RB), BeamWChart_d(RB), BeamDescribeI_d(RB)
                BNChart_d(RB) = B1
                BeamWChart_d(RB) = MyBeams(B1).A
                BeamDescribeI_d(RB) = MyBeamDes(B1) & ", Stress check= " & Math.Round(MyBARAR_Check(B1).StressCheck, 3)
                Try
                    If MyPassedWeightX(B1) <= MyLW Then
                        MyLW = MyPassedWeightX(B1)
                        LighterB = B1
                    End If
                Catch ex As Exception

                End Try

            End If

        Next

        Dim SortDES() As String
        Dim MyUnitsParam As Integer

        If LighterB >= 0 Then
            ' Automatic mode skips sorting and the form, so LighterB stays the lightest passing
            ' pipe. Ties go to the later candidate.
            If Not AutomaticallySelect Then
                MyUnitsParam = 10
                SortListRedesignList(BeamWChart_d, BNChart_d, BeamDescribeI_d, MyUnitsParam, MyI, SortDES, False)

                Beep()
                Dim OD As New FRM_OptimizeSlabsSelect(BNChart_d, BeamWChart_d, SortDES, MyIndex _
                                                      , MyDescribe)

                LighterB = BNChart_d(OD.MyVAL)

            Else


                ' Automatic selection keeps the lightest passing size found above, without showing
                ' the list.
            End If

            If LighterB >= 0 Then

                ' The chosen pipe is rebuilt from its stored diameter and thickness using RoundDX,
                ' so its properties are re-rounded after analysis.
                tP = MyD_T(LighterB)
                V = MyD_D(LighterB)

                MyBeams(LighterB).tP = tP
                MyBeams(LighterB).D = V

                MyBeams(LighterB).DES = MyBeamDes(LighterB)
                MyBeams(LighterB).Sxx = PipeSxx(V, tP, MyI.RoundDX)
                MyBeams(LighterB).Syy = MyBeams(LighterB).Sxx
                MyBeams(LighterB).Zxx = PipeZ(V, tP, MyI.RoundDX)
                MyBeams(LighterB).Zyy = MyBeams(LighterB).Zxx
                MyBeams(LighterB).A = PipeA(V, tP, MyI.RoundDX)
                MyBeams(LighterB).J = PipeJ(V, tP, MyI.RoundDX)
                MyBeams(LighterB).Ixx = PipeI(V, tP, MyI.RoundDX)
                MyBeams(LighterB).Iyy = MyBeams(LighterB).Ixx
                MyBeams(LighterB).rX = Math.Sqrt(MyBeams(LighterB).Ixx / MyBeams(LighterB).A)
                MyBeams(LighterB).rY = MyBeams(LighterB).rX
                MyBeams(LighterB).rT = MyBeams(LighterB).rX

                MyBeams(LighterB).W = MyBeams(LighterB).A * MyZ

                ' MyS is replaced by the generated pipe, so fields that only the original carried,
                ' such as its color, are not kept. The "PP"/"PM" label becomes its Section, DES
                ' and Name.
                MyB = MyBARAR_Check(LighterB)
                MyBNAR_STR = MyBeams(LighterB).DES
                MyS = MyBeams(LighterB)
                MyS.Section = MyBNAR_STR
                MyS.DES = MyBNAR_STR
                MyS.Name = MyBNAR_STR
                SelectionMade = True
            End If
        End If
        Return SelectionMade

    End Function


End Module
End Namespace
