' Computes AASHTO steel member capacities and unity checks in two sets. One is an allowable-stress
' set: bending, compression and tension allowables, a combined-stress check and slenderness
' warnings. The other is an AASHTO 2000 LRFD strength set, which AASHTO_2000_LRFD_BeamCheck runs
' in a fixed order. That routine sums live and dead moments and calls AASHTO_2000_LRFD_IsCompact,
' which writes compactness flags and possibly Fmax into the SteelBeam. It then stores compression
' or tension capacity in MyB.Fa/Pa and bending capacities in MyB.MaX/MaY, and only then calls
' Check_SteelBeam_AASHTO_2000_LRFD, which reads those stored fields. MyEQ/EQ strings passed ByRef
' carry the label of the equation each routine last used into the report text.
Imports DEEPEX2014.MOD_GENERAL
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_CapsAndPiles

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator
#Region "SteelBeamCalculator"


#Region "SteelBeamCalcuator class"
    Partial Public Class SteelBeamCalculator

#Region "AASHTO"

#Region "AllowableStress_LRFD"
        ''' <summary>
        ''' Returns 0.55·Fy whenever the section is Type 0–3 or custom, since every branch assigns
        ''' the same value and label; Fy = 36 gives 19.8. For any other Type that is not custom, the
        ''' result stays 0 and MyEQ is left as the caller passed it.
        ''' </summary>
        Public Function FbY_AASHTO_ALL(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String)
            '*******************************************************
            'THIS FUNCTION CALCULATES THE ALLOWABLE TENSILE
            'BENDING STRESS IN Y-Y AXIS 
            '*******************************************************

            Dim MyFBY As Double

            If MyS.Type = 0 Or MyS.Type = 3 Then
                MyFBY = 0.55 * MyS.Fy
                MyEQ = "AASHTO-Table 10.32.1A"
            End If

            If MyS.IsCustom Then
                MyFBY = 0.55 * MyS.Fy
                MyEQ = "AASHTO-Table 10.32.1A"
            End If

            If MyS.Type = 1 Or MyS.Type = 2 Then
                If MyS.WebIsCompact = 0 Then
                    MyFBY = 0.55 * MyS.Fy
                    MyEQ = "AASHTO-Table 10.32.1A"
                Else
                    MyFBY = 0.55 * MyS.Fy
                    MyEQ = "AASHTO-Table 10.32.1A"
                End If
            End If

            Return MyFBY

        End Function
        ''' <summary>
        ''' Allowable axial compression stress divided by the safety factor FS. The governing
        ''' slenderness is the larger of KyLy/rY and KxLx/rX, with lengths in feet converted to
        ''' inches. A custom section whose Type is 1 or 2 runs both blocks, and the pipe/hollow
        ''' block's result replaces the first.
        ''' </summary>
        Public Function Fa_Comp_AASHTO_ALL(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByVal FS As Double, ByRef MyEQ As String)
            '*******************************************************
            'THIS FUNCTION CALCULATES THE ALLOWABLE COMPRESSIVE
            'AXIAL STRESS 
            '*******************************************************

            Dim MaxL As Double
            Dim L_R_Max As Double
            Dim L_R_Xmax As Double
            Dim L_R_Ymax As Double
            Dim L_R As Double

            MaxL = System.Math.Max(MyB.Lx, MyB.Ly)
            MaxL = System.Math.Max(MaxL, MyB.Lb)
            MaxL = MaxL * 12  'convert To inches
            L_R = 0
            ' The larger of the two axis ratios enters L_R, floored at 0. Ky = 1, Ly = 20 ft and rY = 2.4 in
            ' give 100.
            L_R_Ymax = MyB.Ky * MyB.Ly * 12 / MyS.rY
            L_R_Xmax = MyB.Kx * MyB.Lx * 12 / MyS.rX
            L_R = System.Math.Max(L_R, L_R_Ymax)
            L_R = System.Math.Max(L_R, L_R_Xmax)

            Dim MyFA, Cc As Double

            L_R_Max = L_R

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then
                    ' Cc is the slenderness at which the parabolic formula meets the Euler
                    ' formula. With E = 29000 and Fy = 50, 2·π²·580 = 11449, so Cc ≈ 107.
                    Cc = (2 * System.Math.PI ^ 2 * MyS.E / MyS.Fy) ^ 0.5    'Fa--EQ. C-5-6
                    If L_R_Max < Cc Then
                        ' At L/r = 100 with Fy = 50 and E = 29000 the bracket is 1 −
                        ' 500000/1144874 = 0.563, so Fa = 28.2/FS.
                        MyFA = MyS.Fy / FS * (1 - L_R_Max * L_R_Max * MyS.Fy / (4 * System.Math.PI ^ 2 * MyS.E))     'Fa--EQ. C-5-5
                        MyEQ = "AASHTO-Table 10.32.1A"
                    Else
                        ' Euler range: at L/r = 150 the stress is π²·29000/22500 = 12.7 ksi before
                        ' dividing by FS.
                        MyFA = System.Math.PI ^ 2 * MyS.E / (FS * L_R_Max ^ 2)               'Fa--EQ. C-5-7
                        MyEQ = "AASHTO-Table 10.32.1A"
                    End If
                Else 'COMP STITFFENED ELEMENTS
                    ' Slender plate path: the stress depends only on the web ratio (D − 2k)/tw and
                    ' ignores member length, using fixed K, H and GAMMA.
                    Dim K As Double = 1.0
                    Dim H As Double = 0.15
                    Dim GAMMA As Object = 0.425
                    MyFA = GAMMA * ((System.Math.PI ^ 2 * MyS.E * K ^ 0.5) / (12 * (1 - (H ^ 2)) * ((MyS.D - 2 * MyS.k) / MyS.tw) ^ 2))    'Fa--EQ. C-B5-1       'Pg. 17-34
                    MyEQ = "WARNING SLENDER SECTION ENFORCED EQ. ASD C-B5-1 APPROX."
                End If
            End If

            If MyS.Type = 1 Or MyS.Type = 2 Then
                ' Pipe and hollow sections branch only on the web flag. Their slender formula uses
                ' (D − 2·tP)/tP as the plate ratio.
                If MyS.WebIsCompact <= 1 Then
                    Cc = (2 * System.Math.PI ^ 2 * MyS.E / MyS.Fy) ^ 0.5    'Fa--EQ. C-5-6
                    If L_R_Max < Cc Then
                        MyFA = MyS.Fy / FS * (1 - L_R_Max * L_R_Max * MyS.Fy / (4 * System.Math.PI ^ 2 * MyS.E))     'Fa--EQ. C-5-5
                        MyEQ = "AASHTO-Table 10.32.1A"
                    Else
                        MyFA = System.Math.PI ^ 2 * MyS.E / (FS * L_R_Max ^ 2)               'Fa--EQ. C-5-7
                        MyEQ = "AASHTO-Table 10.32.1A"
                    End If
                Else  'WARNING ONLY COMP STITFFENED ELEMENTS
                    Dim K As Double = 1.0
                    Dim H As Double = 0.15
                    Dim GAMMA As Object = 0.425
                    MyFA = GAMMA * ((System.Math.PI ^ 2 * MyS.E * K ^ 0.5) / (12 * (1 - (H ^ 2)) * ((MyS.D - 2 * MyS.tP) / MyS.tP) ^ 2))    'Fa--EQ. C-B5-1        'Pg. 17-34
                    MyEQ = "WARNING EQ. ASD C-B5-1 IS APPROX."
                End If
            End If

            Return MyFA

        End Function
        ''' <summary>
        ''' Tension allowable is a flat 0.55·Fy, for example 27.5 ksi at Fy = 50, independent of
        ''' section type and length.
        ''' </summary>
        Public Function Fa_Tens_AASHTO_ALL(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code)
            '*******************************************************
            'THIS FUNCTION CALCULATES THE ALLOWABLE TENSILE
            'AXIAL STRESS 
            '*******************************************************

            Return 0.55 * MyS.Fy

        End Function
        ''' <summary>
        ''' Combined-stress ratio for the allowable-stress method. It reads MyB.Fa, Fbx, Fby, CmX
        ''' and CmY, which must already be filled in. Moments are in kip-ft and are multiplied by 12
        ''' so that moment over section modulus gives ksi.
        ''' </summary>
        Public Function Check_SteelBeam_AASHTO_ALL(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByVal P As Double, ByVal Mx As Double, ByVal Myy As Double) As Double
            '*******************************************************
            'THIS FUNCTION CALCULATES THE ACTUAL BENDING STRESS IN
            'X-X AND Y-Y 
            'AXIAL STRESS
            'AND CHECKS THE COMBINED STRESS FOR WIDE FLANGE BEAMS
            '*******************************************************

            Dim fa, fbx, fby, fbx2, fby2, Fexx, FEyy, Accz, CHECK_STRESS As Double

            Accz = P / MyS.A
            fbx = System.Math.Abs(Mx * 12 / MyS.Sxx)
            fby = System.Math.Abs(Myy * 12 / MyS.Syy)

            ' For compression, the axial ratio is computed first, and bending amplification is
            ' applied only while that ratio does not exceed 1.
            If P >= 0 Then 'COMPRESSION STRESS
                fa = Accz / MyB.Fa
                If fa <= 1 Then
                    'CALCULATE EULER BUCKLING STRESS  Fe=pi^2*E/(2.12*(KxLx/Rx)^2)
                    Fexx = System.Math.PI ^ 2 * MyS.E / (2.12 * System.Math.Pow((MyB.Kx * MyB.Lx * 12 / MyS.rX), 2))
                    ' The Euler stress includes the 2.12 factor. With KxLx/rX = 60, Fe =
                    ' π²·29000/(2.12·3600) = 37.5 ksi, and Accz = 10 ksi gives an amplifier of
                    ' 1/(1 − 0.267) = 1.36 on fbx.
                    fbx2 = MyB.CmX * fbx / ((1 - Accz / Fexx) * MyB.Fbx)
                    FEyy = System.Math.PI ^ 2 * MyS.E / (2.12 * System.Math.Pow((MyB.Ky * MyB.Ly * 12 / MyS.rY), 2))
                    fby2 = MyB.CmY * fby / ((1 - Accz / FEyy) * MyB.Fby)
                    CHECK_STRESS = fa + fbx2 + fby2
                    MyEQ = "AASHTO SERVICE LOAD COMBINATION"
                Else
                    ' Once the axial ratio exceeds 1, the amplifier is dropped and the ratios are
                    ' summed linearly, with a warning label.
                    CHECK_STRESS = fa + fbx / MyB.Fbx + fby / MyB.Fby
                    MyEQ = "WARNING: AXIAL FORCE EXCEEDS MAX. ALLOWABLE"
                End If
            End If

            'IF UPLIFT EXISTS , CHECK UPLIFT AS NET TENSILE STRESS
            If Accz < 0 Then
                ' Net tension replaces whatever the compression path produced. For negative P the
                ' compression block never runs, so this is the only assignment, and MyB.Fa is used
                ' as the tension allowable.
                CHECK_STRESS = System.Math.Abs(Accz) / MyB.Fa + fbx / MyB.Fbx + fby / MyB.Fby
                MyEQ = "AASHTO TENSION EQ."
            End If

            Return CHECK_STRESS

        End Function
        ''' <summary>
        ''' Returns slenderness warnings as text, one line per axis over the limit, or an empty
        ''' string when both pass. Compression is judged by MyL.P ≥ 0. Kx = 1, Lx = 30 ft and rX =
        ''' 1.5 in give 240, which warns in compression but not in tension.
        ''' </summary>
        Public Function Check_KLR_AASHTO_ALL(ByRef MyS As SteelBeam, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check)
            '*******************************************************
            'THIS FUNCTION CHECKS THE DESIGN SLENDERNESS RATIO OF THE 
            'MEMBER
            '*******************************************************

            Dim MAXKLRx, MAXKLRY As Double
            Dim MyStr As String = ""

            ' Any exception while forming the ratios sets both to 0, so no limit warning follows
            ' and only the error line is returned.
            Try
                MAXKLRx = MyB.Kx * MyB.Lx * 12 / MyS.rX
                MAXKLRY = MyB.Ky * MyB.Ly * 12 / MyS.rY
            Catch ex As Exception
                MAXKLRx = 0
                MAXKLRY = 0
                MyStr = MyStr & "ERROR: KL/r could not be calculated r=0" & vbCrLf
            End Try

            'COMPRESSION LIMIT KL/r = 200, TENSION LIMIT KL/r = 300
            If MyL.P >= 0 Then  'COMPRESSION
                If MAXKLRx > 200 Then
                    MyStr = MyStr & "SLENDERNESS WARNING: For Compression Kx Lx /rX  = " & Math.Round(MAXKLRx, 1) & " > 200" & vbCrLf
                End If

                If MAXKLRY > 200 Then
                    MyStr = MyStr & "SLENDERNESS WARNING: For Compression Ky Ly /rY  = " & Math.Round(MAXKLRY, 1) & " > 200" & vbCrLf
                End If
            Else 'TENSION
                If MAXKLRx > 300 Then
                    MyStr = MyStr & "SLENDERNESS WARNING: Kx Lx /rX  = " & Math.Round(MAXKLRx, 1) & " > 300" & vbCrLf
                End If

                If MAXKLRY > 300 Then
                    MyStr = MyStr & "SLENDERNESS WARNING: Ky Ly /rY  = " & Math.Round(MAXKLRY, 1) & " > 300" & vbCrLf
                End If
            End If

            Return (MyStr)

        End Function

        ''' <summary>
        ''' Builds the LRFD report in MyResult and stores Fa, Pa, MaX, MaY and StressCheck in MyB.
        ''' Each capacity must be set before the combined check, which reads them from MyB. Myt2
        ''' starts as Nothing, which the &amp; operator treats as an empty string.
        ''' </summary>
        Public Sub AASHTO_2000_LRFD_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String)
            Dim MyMaxB As Double
            Dim MyMaxbdl As Double
            Dim fa, fbx, fby As Double
            Dim isComp_a As Integer
            Dim Myt As String, EQ As String, Myt2 As String

            'BEAM CHECK 
            MyMaxB = System.Math.Abs(MyL.Mx) + System.Math.Abs(MyL.MxDL)
            MyMaxbdl = System.Math.Abs(MyL.Myy) + System.Math.Abs(MyL.MyDL)

            ' The sign of fa (positive for compression) selects the compression or tension wording
            ' and capacity below.
            fa = MyL.P / MyS.A

            fbx = (System.Math.Abs(MyL.Mx) + System.Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx
            fby = (System.Math.Abs(MyL.Myy) + System.Math.Abs(MyL.MyDL)) * 12 / MyS.Syy


            Myt = "SECTION: " & MyS.DES & vbCrLf
            ' A Type 3 section that is not custom gets no type line. A custom section also gets
            ' its type line if Type is 0–2.
            If MyS.Type = 0 Then Myt = Myt & ("Section is W or I beam" & vbCrLf)
            If MyS.Type = 1 Then Myt = Myt & ("Section is pipe" & vbCrLf)
            If MyS.Type = 2 Then Myt = Myt & ("Section is hollow" & vbCrLf)
            If MyS.IsCustom Then Myt = Myt & ("Section is custom" & vbCrLf)

            Myt = Myt & (MyS.Section & vbCrLf)
            Myt2 = Myt2 & Myt & vbCrLf
            Myt = "Dead Load Moments: " & _
                        "MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, " & _
                        "MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
            Myt2 = Myt2 & Myt & vbCrLf


            Myt = Check_KLR(MyS, MyL, MyB)
            Myt2 = Myt2 & Myt

            ' Only compressive axial stress is passed, so tension enters as 0. The ByRef flags are
            ' written straight into MyS. The call may also lower MyS.Fmax, which
            ' MuX_AASHTO_2000_LRFD reads afterwards, so this call has to come first.
            isComp_a = AASHTO_2000_LRFD_IsCompact(MyS, System.Math.Max(fa, 0), MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB)

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                ' Flag 0 is reported as compact, 1 as noncompact and 2 as slender. The same
                ' wording covers Type 0, Type 3 and custom sections.
                Select Case MyS.WebIsCompact
                    Case 0
                        Myt = "Section has compact web in compression"
                    Case 1
                        Myt = "Section has noncompact web in compression"
                    Case 2
                        Myt = "Section has slender web in compression"
                End Select
                Myt2 = Myt2 & Myt & vbCrLf

                Select Case MyS.FlangeIsCompact
                    Case 0
                        Myt = "Section has compact flange in compression"
                    Case 1
                        Myt = "Section has noncompact flange in compression"
                    Case 2
                        Myt = "Section has slender flange in compression"
                End Select
                Myt2 = Myt2 & Myt & vbCrLf
            End If

            If MyS.Type = 1 Then
                Select Case MyS.WebIsCompact
                    Case 0
                        Myt = "Pipe is compact"
                    Case 1
                        Myt = "Pipe is noncompact"
                    Case 2
                        Myt = "Pipe is slender"
                End Select
                Myt2 = Myt2 & Myt & vbCrLf
            End If

            If fa >= 0 Then
                Myt2 = Myt2 & "Axial Compression Stress, fa= " & Math.Round(System.Math.Abs(fa), 2) & " ksi" & vbCrLf
            Else
                Myt2 = Myt2 & "Axial Tensile Stress, fa= " & Math.Round(System.Math.Abs(fa), 2) & " ksi" & vbCrLf
            End If

            Myt2 = Myt2 & "Bending Stress in X-X, fbx= " & Math.Round(System.Math.Abs(fbx), 2) & " ksi" & vbCrLf
            Myt2 = Myt2 & "Bending Stress in Y-Y, fby= " & Math.Round(System.Math.Abs(fby), 2) & " ksi" & vbCrLf

            If fa >= 0 Then
                ' Compression capacity stress from the column curve, times A, gives Pa in kips.
                ' For example, 35.8 ksi × 20 in² = 716 k.
                MyB.Fa = Fu_AASHTO_2000_LRFD(MyS, MyB, MyC, fa, EQ)
                MyB.Pa = MyB.Fa * MyS.A
                Myt2 = Myt2 & "Ult. Compression Cap. f Pn= " & Math.Round(MyB.Pa, 2) & " k, Eq. " & EQ & vbCrLf
            Else
                ' Tension capacity is 0.9·Fy times gross area. The helper returns an untyped
                ' value, so it is converted to Double here.
                MyB.Fa = CDbl(Fu_AASHTO_2000_LRFD_Tension(MyS))
                MyB.Pa = MyB.Fa * MyS.A
                Myt2 = Myt2 & "All. Tension Cap f Pn= " & Math.Round(MyB.Pa, 2) & " k" & vbCrLf
            End If

            ' The axial load and both summed moments are passed so that the x-axis routine can
            ' locate the compression depth of the web.
            MyB.MaX = MuX_AASHTO_2000_LRFD(MyS, MyB, MyL.P, MyMaxB, MyMaxbdl, MyC, EQ)
            Myt2 = Myt2 & "Ult. Bending Cap. fMnx= " & Math.Round(MyB.MaX, 2) & " k-ft, Eq. " & EQ & vbCrLf

            MyB.MaY = MuY_AASHTO_2000_LRFD(MyS, MyB, MyC, EQ)

            Myt2 = Myt2 & "Ult. Bending Cap. fMny= " & Math.Round(MyB.MaY, 2) & " k-ft, Eq. " & EQ & vbCrLf

            ' The combined check receives P and the summed absolute moments. The result is rounded
            ' to three decimals before the adequacy test.
            MyB.StressCheck = System.Math.Round(Check_SteelBeam_AASHTO_2000_LRFD(MyS, MyB, MyC, EQ, MyL.P, System.Math.Abs(MyL.Mx) + System.Math.Abs(MyL.MxDL), System.Math.Abs(MyL.Myy) + System.Math.Abs(MyL.MyDL)), 3)  'Returns Unity Check of All Stresses

            ' The 1.0 limit applies after rounding, so a raw 1.0004 becomes 1.0 and is reported as
            ' adequate.
            If MyB.StressCheck > 1 Then
                Myt = ">1.0 Section not adequate."
            Else
                Myt = "<=1.0 Section adequate."
            End If

            Myt2 = Myt2 & "Combined Stress Check= " & MyB.StressCheck & " " & Myt & " Eq. " & EQ & vbCrLf

            MyResult = Myt2

        End Sub
        ''' <summary>
        ''' Resets both plain flags to 0 and then sets each to 1 when its limit is exceeded, so the
        ''' returned maximum is always 0 or 1. The B flags are written only for pipe and hollow
        ''' sections.
        ''' </summary>
        Public Function AASHTO_2000_LRFD_IsCompact(ByRef MyS As MOD_SteelBeams.SteelBeam, fa As Double, ByRef WebIsCompact As Integer, ByRef WebIsCompactB As Integer, ByRef FlangeIsCompact As Integer, ByRef FlangeIsCompactB As Integer) As Integer

            FlangeIsCompact = 0
            WebIsCompact = 0

            Dim MySP2 As Double, MyCr As Double, MySP As Double, MyGT As Double, LAMDA2 As Double, LAMDA3 As Double

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                'FLANGE
                MySP = MyS.bf / MyS.tf
                ' Fy is in ksi, and ×1000 converts it before the square root. At Fy = 50, √50000 =
                ' 223.6, so the flange limit is 4110/223.6 = 18.4 on bf/tf.
                MySP2 = 4110 / System.Math.Sqrt(MyS.Fy * 1000)
                If MySP <= MySP2 Then FlangeIsCompact = 0 Else FlangeIsCompact = 1

                'WEB
                MyGT = MyS.D / MyS.tw
                ' Web limit at Fy = 50 is 19230/223.6 = 86.0 on D/tw.
                MyCr = 19230 / System.Math.Sqrt(MyS.Fy * 1000)
                If MyGT <= MyCr Then WebIsCompact = 0 Else WebIsCompact = 1

                ' When both ratios exceed three quarters of their limits, a combined index is
                ' checked. D/tw = 80 and bf/tf = 16 give 154.9, above 33650/223.6 = 150.5. Fmax
                ' then becomes (217.3)²/1000 = 47.2 ksi. Otherwise Fmax keeps the value it already
                ' had.
                If MySP > 3 * MySP2 / 4 And MyGT > 3 * MyCr / 4 Then
                    LAMDA2 = MyGT + 4.68 * MySP
                    LAMDA3 = 33650 / System.Math.Sqrt(MyS.Fy * 1000)
                    If LAMDA2 > LAMDA3 Then
                        MyS.Fmax = (33650 / LAMDA2) ^ 2 / 1000               'EQ. 10-101
                        MyS.Fmax = System.Math.Min(MyS.Fy, MyS.Fmax)
                    End If
                End If
            End If

            If MyS.Type = 1 Or MyS.Type = 2 Then

                'AASHTO 2000 LRFD
                'COMPACT UNCOMPACT Section

                MySP = MyS.D / MyS.tP
                ' Plain flags for round and hollow sections use a single D/tP limit. The existing
                ' note below gives the numbers.
                LAMDA2 = 0.11 * MyS.E / MyS.Fy
                If MySP > LAMDA2 Then

                    ' The plain flags become 1 when D/t exceeds 0.11E/Fy and stay 0 otherwise.
                    ' With E = 29000 and Fy = 50 the limit is 63.8.
                    WebIsCompact = 1
                    FlangeIsCompact = 1

                End If

                'COMPACT NONCOMPACT SLENDER  Sec
                'LRFD SPECIFICATIONS

                LAMDA2 = 0.07 * MyS.E / MyS.Fy
                ' Three-level B classification. With E/Fy = 580, the limits are 40.6 and 179.8.
                LAMDA3 = 0.31 * MyS.E / MyS.Fy

                ' Single-line If with a nested Else If: D/t ≤ 40.6 gives 0, anything strictly
                ' between the limits gives 1, and 179.8 or more gives 2.
                If MySP <= LAMDA2 Then WebIsCompactB = 0 Else If MySP > LAMDA2 And MySP < LAMDA3 Then WebIsCompactB = 1 Else WebIsCompactB = 2

                FlangeIsCompactB = WebIsCompactB

            End If

            Return System.Math.Max(WebIsCompact, FlangeIsCompact)

        End Function
        ''' <summary>
        ''' Factored compression capacity stress. It uses the column curve without a safety factor
        ''' and multiplies the result by 0.85. The slenderness is the largest of KxLb/rX, KyLy/rY
        ''' and KxLx/rX.
        ''' </summary>
        Public Function Fu_AASHTO_2000_LRFD(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByVal fa As Double, ByRef MyEQ As String) As Double
            '*******************************************************
            'THIS FUNCTION CALCULATES THE CAPACITY STRESS IN COMPRESSION
            'Fu_AASHTO_LRFD
            'AASHTO 2000
            '*******************************************************

            Dim MaxL As Double
            Dim L_R_Max As Double
            Dim L_R_Xmax As Double
            Dim L_R_Ymax As Double
            Dim L_R_xmax2 As Double
            Dim L_R As Double

            MaxL = System.Math.Max(MyB.Lx, MyB.Ly)
            MaxL = System.Math.Max(MaxL, MyB.Lb)
            MaxL = MaxL * 12  'convert To inches

            L_R_Xmax = MyB.Kx * MyB.Lb * 12 / MyS.rX
            L_R_Ymax = MyB.Ky * MyB.Ly * 12 / MyS.rY
            L_R_xmax2 = MyB.Kx * MyB.Lx * 12 / MyS.rX
            L_R = System.Math.Max(L_R_Xmax, L_R_Ymax)
            L_R = System.Math.Max(L_R, L_R_xmax2)

            L_R_Max = L_R

            Dim MyFA, Cc As Double

            Cc = System.Math.Sqrt(2 * System.Math.PI ^ 2 * MyS.E / MyS.Fy)
            ' At the boundary L/r = Cc the parabolic formula is used. At L/r = 60 with Fy = 50,
            ' Fcr = 50·(1 − 0.157) = 42.1 ksi, and the function returns 35.8.
            If L_R_Max <= Cc Then
                MyFA = MyS.Fy * (1 - MyS.Fy / (4 * System.Math.PI ^ 2 * MyS.E) * L_R_Max ^ 2)
                MyEQ = "AASHTO 2000 Strength: 10-151"
            Else
                MyFA = System.Math.PI ^ 2 * MyS.E / L_R_Max ^ 2
                MyEQ = "AASHTO 2000 Strength: Eq. 10-153"
            End If

            Return MyFA * 0.85

        End Function

        ''' <summary>
        ''' Tension capacity stress is 0.9·Fy, for example 45 ksi at Fy = 50. The function has no As
        ''' clause, so the result comes back untyped.
        ''' </summary>
        Public Function Fu_AASHTO_2000_LRFD_Tension(ByRef MyS As SteelBeam)

            Return MyS.Fy * 0.9

        End Function

        ''' <summary>
        ''' Factored x-axis bending capacity in k-ft. MomentX is built in kip-in and divided by 12
        ''' at the end. Section types other than 0–3 or custom leave MomentX at 0.
        ''' </summary>
        Public Function MuX_AASHTO_2000_LRFD(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, P As Double, ByVal Mxx As Double, ByVal Myy As Double, ByRef MyC As Steel_Code, ByRef MyEQ As String) As Double
            '*******************************************************
            'THIS FUNCTION CALCULATES THE NOMINAL BENDING 
            'CAPACITY ABOUT THE X-X AXIS
            'MuX_AASHTO 2000 LRFD
            '*******************************************************

            Dim Mp As Double, Mu As Double, MomentX As Double, MR As Double, fbc As Double, FCR As Double, LP As Double, LR As Double
            Dim FR As Double = 0
            Dim RT As Double, RB As Double, CMUP As Double, Ac As Double, Iyc As Double, Kw As Double, Dref As Double
            Dim Sxc_AASHTO As Double, Dc As Double, Fytop_flange As Double, NA_Shift As Double, D_Ratio As Double, Lb_in As Double, Myield As Double
            Dim LAMDA As Double, LAMDA2 As Double, LAMDA3 As Double, LAMDA4 As Double
            Dim MAXFBC As Double = 11200

            ' Compression-fiber stress is axial plus bending. P = 100, A = 20, Mx = 100 and Sxx =
            ' 100 give 5 + 12 = 17 ksi. It is floored at 1e-8 so the square roots and divisions by
            ' fbc below stay defined.
            fbc = P / MyS.A + Math.Abs(Mxx * 12) / MyS.Sxx
            fbc = Math.Max(0.00000001, fbc)

            ' Cb is taken as at least 2.3 for the CMUP factor used in the unbraced-length moments.
            CMUP = Math.Max(MyB.Cb, 2.3)

            Dim Cw As Double, LrTerm As Double, LpCalc As Double

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                ' Fy is scaled ×1000 for the whole I-shape block and divided back at the end of
                ' it. Both statements must stay paired, because MyS is shared with the caller and
                ' with later routines.
                MyS.Fy = MyS.Fy * 1000
                Mp = MyS.Zxx * MyS.Fy
                Myy = MyS.Sxx * MyS.Fy
                Fytop_flange = MyS.Fy - FR
                Fytop_flange = Math.Min(Fytop_flange, MyS.Fmax)
                MR = fbc * MyS.Sxx * Fytop_flange

                'DEPTH OF WEB IN COMPRESSION
                If Mxx <> 0 Then
                    NA_Shift = P / MyS.A / Math.Abs(Mxx / MyS.Ixx)
                Else
                    NA_Shift = MyS.D / 2 - MyS.tf
                End If
                Dc = MyS.D / 2 - MyS.tf + NA_Shift
                Dc = Math.Min(Dc, MyS.D / 2 - MyS.tf)
                Dc = Math.Max(Dc, 0.00000001)

                ' Area and weak-axis inertia of the compression flange plus compressed web. With
                ' bf = 10, tf = 0.5, tw = 0.3 and Dc = 8: Ac = 7.4, Iyc = 41.7 and RT = 2.37.
                Ac = MyS.tw * Dc + MyS.bf * MyS.tf
                Iyc = (MyS.tf * MyS.bf ^ 3 + Dc * MyS.tw ^ 3) / 12
                RT = Math.Sqrt(Iyc / Ac)

                Sxc_AASHTO = AASHTO_Sxc(MyS.bf, MyS.tw, MyS.tf, Dc)
                Sxc_AASHTO = MyS.Sxx

                LpCalc = 9500 * RT / Math.Sqrt(MyS.Fy)
                LrTerm = 577000000 * Iyc * MyS.D

                ' Flange buckling stress on the scaled Fy. A tf/bf of 0.05 gives 220² = 48400,
                ' below the scaled Fy of 50000, so it stays 48400.
                FCR = (4400 * MyS.tf / MyS.bf) ^ 2
                FCR = Math.Min(FCR, MyS.Fy)

                If Dc <= MyS.D / 2 Then Cw = 15400 Else Cw = 12500

                ' Braced and proportioned test. With bf = 10, tf = 0.5, D = 20 and scaled Fy =
                ' 50000, the bracing limit is 1e8/1e6 = 100 in, so Lb may not exceed 8.33 ft. The
                ' test also requires bf/tf ≤ 24 and tw ≥ D/150.
                If MyB.Lb * 12 <= 20000000 * MyS.bf * MyS.tf / (MyS.Fy * MyS.D) And MyS.bf / MyS.tf <= 24 And MyS.tw >= MyS.D / 150 Then
                    ' Only when both plain flags are 0 is the full plastic moment used, as
                    ' Fmax·Zxx, with no division by 1000.
                    If MyS.WebIsCompact = 0 And MyS.FlangeIsCompact = 0 Then
                        Mu = MyS.Fmax * MyS.Zxx
                        MyEQ = "AASHTO 2000 Strength Compact: Eq. 10-92"
                    Else
                        ' Noncompact path: the capacity is FCR·Sxx·RB, limited to the yield
                        ' moment, and the label records which of the two governed. The result is
                        ' divided by 1000 to undo the Fy scaling.
                        RB = 1 - 0.002 * (Dc * MyS.tw / (MyS.bf * MyS.tf)) * (MyS.D / MyS.tw - Cw / Math.Sqrt(fbc))
                        Myield = MyS.Fy * MyS.Sxx
                        Mu = FCR * Sxc_AASHTO * RB
                        If Myield < Mu Then
                            MyEQ = "AASHTO 2000 Strength Non Compact: Eq. 10-98"
                            Mu = Myield
                        Else
                            MyEQ = "AASHTO 2000 Strength Non Compact: Eq. 10-99"
                        End If
                        Mu = Mu / 1000
                    End If
                ElseIf MyB.Lb * 12 > 20000000 * MyS.bf * MyS.tf / (MyS.Fy * MyS.D) Or MyS.bf / MyS.tf > 24 Or MyS.tw < MyS.D / 150 And Iyc / MyS.Iyy >= 0.1 And Iyc / MyS.Iyy <= 0.9 Then
                    ' Dref is fixed at D/2, so D_Ratio is 2 and the first Kw base is 20.68. For D
                    ' = 20 and Dc = 9, the term 9·(D/Dc)² = 44.4 governs.
                    Dref = MyS.D / 2
                    D_Ratio = MyS.D / Dref
                    If Dc >= 0.4 Then
                        Kw = 5.17 * D_Ratio ^ 2
                        Kw = Math.Max(Kw, 9 * (MyS.D / Dc) ^ 2)
                        Kw = Math.Max(Kw, 7.2)
                    Else
                        Kw = 11.64 * (MyS.D / (MyS.D - Dref)) ^ 2
                        Kw = Math.Max(Kw, 9 * (MyS.D / Dc) ^ 2)
                        Kw = Math.Max(Kw, 7.2)
                    End If

                    MR = 0
                    ' A stocky compression web, with Dc/tw ≤ Cw/√(scaled Fy) (68.9 for Cw = 15400
                    ' and Fy = 50), uses the lateral-torsional formula capped at Sxx·Fy. Any other
                    ' web uses the unbraced-length bands.
                    If Dc / MyS.tw <= Cw / Math.Sqrt(MyS.Fy) Then
                        MR = 91000000 * MyB.Cb * (Iyc / (MyB.Lb * 12)) * Math.Sqrt(0.772 * MyS.J / Iyc + 9.87 * (MyS.D / (MyB.Lb * 12)) ^ 2)
                        MR = Math.Min(MR, MyS.Sxx * MyS.Fy)
                        MyEQ = "AASHTO 2000 Strength: Eq. 10-103c"
                    Else
                        Lb_in = MyB.Lb * 12
                        If Lb_in <= LP Then
                            MR = MyS.Sxx * MyS.Fy
                            MyEQ = "AASHTO 2000 Strength: Eq. 10-103d"
                        ElseIf Lb_in > LP And Lb_in <= LR Then
                            MR = CMUP * MyS.Fy * Sxc_AASHTO * (1 - 0.5 * (Lb_in - LP) / (LR - LP))
                            MyEQ = "AASHTO 2000 Strength: Eq. 10-103e"
                        ElseIf Lb_in > LR Then
                            MR = CMUP * MyS.Fy * Sxc_AASHTO / 2 * (LR / Lb_in) ^ 2
                            MyEQ = "AASHTO 2000 Strength: Eq. 10-103f"
                        End If
                    End If

                    ' Web load-shedding factor. RB stays 1 while D/tw ≤ 5460·√(Kw/fbc), which is
                    ' 8824 for Kw = 44.4 and fbc = 17. Otherwise the reduction is clamped to the
                    ' range 0–1.
                    If MyS.D / MyS.tw <= 5460 * Math.Sqrt(Kw / fbc) Then
                        RB = 1
                    Else
                        RB = 1 - 0.002 * (Dc * MyS.tw / (MyS.bf * MyS.tf)) * (MyS.D / MyS.tw - Cw / Math.Sqrt(MR / Sxc_AASHTO))
                        RB = Math.Min(RB, 1)
                        RB = Math.Max(RB, 0)
                    End If

                    Mu = MR * RB / 1000
                    MyEQ = MyEQ & ", & 10-103a"
                End If

                ' Restores Fy to ksi before any pipe logic or caller reads it.
                MyS.Fy = MyS.Fy / 1000
                MomentX = Mu
            End If

            ' Pipe and hollow sections use three D/tP bands. With E/Fy = 580, the limits are 41.4,
            ' 179.2 and 259.8. Above the last band the capacity is set to 0.
            If MyS.Type = 1 Or MyS.Type = 2 Then

                'LRFD SPECIFICATIONS

                LAMDA = MyS.D / MyS.tP
                LAMDA2 = 0.0714 * MyS.E / MyS.Fy
                LAMDA3 = 0.309 * MyS.E / MyS.Fy
                LAMDA4 = 0.448 * MyS.E / MyS.Fy

                If LAMDA > LAMDA4 Then
                    MomentX = 0
                    MyEQ = "LRFD 3rd: Pipe Section Lamda>limit Lamda Pg. 16.2-4"
                Else
                    'COMPACT NONCOMPACT SLENDER        SEC 5.1 TABLE 5.1-1
                    If LAMDA <= LAMDA2 Then     'COMPACT CODE 5.1-1
                        MomentX = MyS.Fy * MyS.Zxx
                        MyEQ = "LRFD 3rd: Mnx Lamda < LamdaP Eq 5.1-1 pg 16.2-6"
                    ElseIf LAMDA > LAMDA2 And LAMDA <= LAMDA3 Then  'NON COMPACT SECTION CODE 5.1-2 LAMDAP<LAMDA<=LAMDAR
                        ' Noncompact pipe: D/t = 100 gives 600.3/5000 + 1 = 1.12, so the capacity
                        ' is 1.12·Fy·Sxx.
                        MomentX = (0.0207 * MyS.E / (MyS.D * MyS.Fy / MyS.tP) + 1) * MyS.Fy * MyS.Sxx
                        MyEQ = "LRFD 3rd: Mnx LamdaP < Lamda < LamdaR Eq 5.1-2 pg 16.2-6"
                    ElseIf LAMDA > LAMDA3 And LAMDA <= LAMDA4 Then  'SLENDER SEC CODE 5.1-3  LAMDAR<LAMDA<=LAMDA4
                        MomentX = 0.33 * MyS.E * MyS.Sxx / (MyS.D / MyS.tP)
                        MyEQ = "LRFD 3rd: Mnx Lamda > LamdaR Eq 5.1-3 pg 16.2-7"
                    End If
                    ' The pipe label is prefixed with a note that non-AASHTO provisions were
                    ' applied, and any earlier label text is kept after it.
                    MyEQ = "NO Pipe provisions for AASHTO 2000 Strength, LRFD 3rd APPLIED" & vbCrLf & MyEQ
                End If
            End If

            ' The resistance factor RbX from the code object scales the kip-in capacity, and ÷12
            ' returns k-ft.
            Return MyC.RbX * MomentX / 12

        End Function

        ''' <summary>
        ''' Factored y-axis bending capacity in k-ft. It starts from Mp = Zyy·Fy and lowers it to
        ''' the smallest local-buckling moment found. Fy stays in ksi here, and FR = 10 ksi is
        ''' subtracted for the upper slenderness limits.
        ''' </summary>
        Public Function MuY_AASHTO_2000_LRFD(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String) As Double
            '*******************************************************
            'THIS FUNCTION CALCULATES THE NOMINAL BENDING 
            'CAPACITY ABOUT THE Y-Y AXIS
            'MuY_AASHTO 2000 LRFD
            '*******************************************************

            Dim Mp As Double, Bmu As Double, Mpy As Double
            Dim FR As Double = 10
            Dim Fytop_flange As Double, Mn As Double, Fcr As Double
            Dim MAXFBC As Double = 11200
            Dim LAMDA As Double, LAMDA2 As Double, LAMDA3 As Double, LAMDA4 As Double

            If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
                Mp = MyS.Zyy * MyS.Fy
                Dim Cb As Double = 1.0

                Mpy = Cb * MyS.Fy * MyS.Syy
                Fytop_flange = MyS.Fy - FR
                LAMDA = MyS.bf / (2 * MyS.tf)
                ' Flange limits at Fy = 50 and E = 29000: λp = 0.38·24.08 = 9.15, and λr =
                ' 0.83·√(29000/40) = 22.3.
                LAMDA2 = 0.38 * ((MyS.E / MyS.Fy) ^ 0.5)
                LAMDA3 = 0.83 * ((MyS.E / Fytop_flange) ^ 0.5)
                Bmu = Mp
                MyEQ = "LRFD 3rd: Mny = Mpz Lamda < LamdaP"

                'LOCAL FLANGE BUCKLING
                If LAMDA > LAMDA2 Then
                    ' Linear interpolation between Mp and Fy·Syy, scaled by MyB.Cb. With λ = 12,
                    ' Mp loses 21.6% of (Mp − Mpy) before Cb. The result is adopted only if it is
                    ' lower than the current value.
                    Mn = MyB.Cb * (Mp - (Mp - Mpy) * (LAMDA - LAMDA2) / (LAMDA3 - LAMDA2))
                    If LAMDA <= LAMDA3 And Mn < Bmu Then
                        MyEQ = "LRFD 3rd: Eq. Mny A-F1-2 Local Flange Buckling"
                        Bmu = Mn
                    End If
                    If LAMDA > LAMDA3 Then
                        ' Beyond λr, elastic buckling stress 0.69E/λ² times Syy is used. λ = 25
                        ' gives 32.0 ksi.
                        Fcr = (0.69 * MyS.E) / (LAMDA ^ 2)
                        Mn = Fcr * MyS.Syy
                        If Mn < Bmu Then
                            MyEQ = "LRFD 3rd: Eq. Mny A-F1-4 Local Flange Buckling"
                            Bmu = Mn
                        End If
                    End If
                End If

                'LOCAL WEB BUCKLING
                If StrComp(MyS.Section.Substring(0, 2).ToUpper, "HP", CompareMethod.Binary) <> 0 Then
                    LAMDA = (MyS.D - 2 * MyS.k) / MyS.tw
                    ' Web limits at Fy = 50: λp = 90.5 and λr = 5.7·26.9 = 153.5. Only the band
                    ' between them can lower the capacity.
                    LAMDA2 = 3.76 * (MyS.E / MyS.Fy) ^ 0.5
                    LAMDA3 = 5.7 * (MyS.E / Fytop_flange) ^ 0.5
                    If LAMDA2 < LAMDA And LAMDA <= LAMDA3 Then
                        Mn = MyB.Cb * (Mp - (Mp - Mpy) * (LAMDA - LAMDA2) / (LAMDA3 - LAMDA2))
                        If Mn < Bmu Then
                            MyEQ = "LRFD 3rd: Eq. MnX A-F1-2 Local Web Buckling"
                            Bmu = Mn
                        End If
                    End If
                    MyEQ = MyEQ & vbCrLf & "LOCAL WEB BUCKLING IN Y-Y EXAMINED"
                Else
                    MyEQ = MyEQ & vbCrLf & "LOCAL WEB BUCKLING IN Y-Y DOES NOT APPLY HP-SECTION"
                End If
            End If

            ' Pipe and hollow sections use the same D/tP bands as the x-axis routine, with Zyy and
            ' Syy in place of the x-axis moduli.
            If MyS.Type = 1 Or MyS.Type = 2 Then
                'LRFD SPECIFICATIONS

                LAMDA = MyS.D / MyS.tP
                LAMDA2 = 0.0714 * MyS.E / MyS.Fy
                LAMDA3 = 0.309 * MyS.E / MyS.Fy
                LAMDA4 = 0.448 * MyS.E / MyS.Fy

                If LAMDA > LAMDA4 Then
                    Bmu = 0
                    MyEQ = "LRFD 3rd: Pipe Section Lamda>limit Lamda Pg. 16.2-4"
                Else
                    'COMPACT NONCOMPACT SLENDER        SEC 5.1 TABLE 5.1-1
                    If LAMDA <= LAMDA2 Then     'COMPACT CODE 5.1-1
                        Bmu = MyS.Fy * MyS.Zyy
                        MyEQ = "LRFD 3rd: Mny Lamda < LamdaP Eq 5.1-1 pg 16.2-6"
                    ElseIf LAMDA > LAMDA2 And LAMDA <= LAMDA3 Then  'NON COMPACT SECTION CODE 5.1-2 LAMDAP<LAMDA<=LAMDAR
                        Bmu = (0.0207 * MyS.E / (MyS.D * MyS.Fy / MyS.tP) + 1) * MyS.Fy * MyS.Syy
                        MyEQ = "LRFD 3rd: Mny LamdaP < Lamda < LamdaR Eq 5.1-2 pg 16.2-6"
                    ElseIf LAMDA > LAMDA3 And LAMDA <= LAMDA4 Then  'SLENDER SEC CODE 5.1-3  LAMDAR<LAMDA<=LAMDA4
                        Bmu = 0.33 * MyS.E * MyS.Syy / (MyS.D / MyS.tP)
                        MyEQ = "LRFD 3rd: Mny Lamda > LamdaR Eq 5.1-3 pg 16.2-7"
                    End If
                End If
            End If

            ' Every label, whatever path set it, is prefixed with the note about applying the LRFD
            ' 3rd provisions.
            MyEQ = "AASHTO 2000 Strength, No Provisions, Apply LRFD 3rd" & vbCrLf & MyEQ
            ' RbY scales the kip-in capacity, and ÷12 converts it to k-ft to match the moments
            ' passed to the combined check.
            Return MyC.RbY * Bmu / 12

        End Function

        ''' <summary>
        ''' LRFD interaction ratio in consistent k-ft and kips. It needs MyB.Pa, MaX and MaY already
        ''' set, because each load is divided by its stored capacity.
        ''' </summary>
        Public Function Check_SteelBeam_AASHTO_2000_LRFD(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, P As Double, ByVal Mx As Double, ByVal Myy As Double) As Double
            '*******************************************************
            'THIS FUNCTION CALCULATES THE ACTUAL BENDING STRESS IN
            'X-X AND Y-Y 
            'AXIAL STRESS
            'AND CHECKS THE COMBINED STRESS FOR DOUBLY SYMMETRIC SECTIONS
            'DESIGN BASED ON STRENGTH
            '*******************************************************

            Dim fa As Double, fbx As Double, fby As Double, Mpx As Double, Mpy As Double, PRatio As Double, TermX As Double, TermY As Double, Fex As Double, Fey As Double
            Dim Pn As Double = 0.85 * MyS.A * MyS.Fy

            fa = Math.Abs(P / MyS.A)
            fbx = Math.Abs(Mx * 12 / MyS.Sxx)
            fby = Math.Abs(Myy * 12 / MyS.Syy)

            'EULER BUCKLING STRESSES
            Fex = MyS.E * System.Math.PI * System.Math.PI / Math.Pow(MyB.Kx * MyB.Lx * 12 / MyS.rX, 2)
            Fey = MyS.E * System.Math.PI * System.Math.PI / Math.Pow(MyB.Ky * MyB.Ly * 12 / MyS.rY, 2)

            Mpx = MyS.Fy * MyS.Zxx / 12
            Mpy = MyS.Fy * MyS.Zyy / 12

            PRatio = Math.Abs(P / MyB.Pa)

            Dim CHECK_STRESS As Double

            ' Below Pa in compression, the amplified sum is compared with the plain linear sum and
            ' the larger is kept. P/Pa = 0.2, Mx/MaX = 100/400 and an amplifier of 1/0.9375 with
            ' Cm = 0.85 give 0.427 against 0.45, so Eq. 10-156 governs.
            If P >= 0 And P < MyB.Pa Then
                Try
                    TermX = Math.Abs(Mx) * MyB.CmX / (MyB.MaX * (1 - P / (MyS.A * Fex)))
                    TermY = Math.Abs(Myy) * MyB.CmY / (MyB.MaY * (1 - P / (MyS.A * Fey)))
                Catch ex As Exception
                    TermX = 1
                    TermY = 1
                    MyEQ = "SECTION HAS FAILED"
                End Try
                CHECK_STRESS = PRatio + TermX + TermY
                MyEQ = "AASHTO 2000, Strength: 10-155"

                PRatio = PRatio + Math.Abs(Mx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY
                If PRatio > CHECK_STRESS Then
                    CHECK_STRESS = PRatio
                    MyEQ = "AASHTO 2000, Strength: 10-156"
                End If
            ElseIf P > MyB.Pa And P >= 0 Then
                CHECK_STRESS = PRatio + Math.Abs(Mx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY
            Else
                CHECK_STRESS = PRatio + Math.Abs(Mx) / MyB.MaX + Math.Abs(Myy) / MyB.MaY
            End If

            Return CHECK_STRESS
        End Function

        ''' <summary>
        ''' Elastic section modulus at the outer face of a T made of the flange (bf × tf) and a web
        ''' strip tw wide and Dc + tf tall. Ybar = −C/B is the centroid depth from that face. bf =
        ''' 10, tw = 0.5, tf = 1 and Dc = 9 give Ybar = 2.05, I = 108.8 and Sxc = 53.0.
        ''' </summary>
        Public Function AASHTO_Sxc(ByRef bf As Double, tw As Double, tf As Double, Dc As Double) As Double
            'SECTION MODULUS OF THE COMPRESSION PART OF THE SECTION

            Dim Unused As Double, Bcoef As Double, Ccoef As Double
            Dim bOut As Double = bf - tw
            Dim Htot As Double = Dc + tf

            Unused = bf - bOut - tw
            bOut = bf - tw
            ' Bcoef is twice the T area and −Ccoef is twice its first moment about the flange
            ' face, so their ratio is the centroid depth.
            Bcoef = 2 * bOut * tf + 2 * tw * Htot
            Ccoef = -bOut * tf ^ 2 - tw * Htot ^ 2

            Dim Ybar As Double = -Ccoef / Bcoef
            Dim Sxc As Double = (bf * Ybar ^ 3 - bOut * (Ybar - tf) ^ 3) / 3 + tw * (Htot - Ybar) ^ 3 / 3
            Sxc = Sxc / Ybar

            Return Sxc
        End Function


#End Region


#End Region

    End Class
#End Region
#End Region
End Module
End Namespace
