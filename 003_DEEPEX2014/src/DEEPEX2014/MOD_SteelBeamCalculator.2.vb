' Produces the readable working for an allowable-stress check of one steel member.
' InsertLoadsAndDimensions writes the member's lengths, factors and loads to an XML result in
' either of two labelling styles. ASD_BeamCheck computes the axial and bending stresses and calls
' ASD_IsCompact to classify the section. It then takes allowable stresses from helper functions
' and records the combined ratio in MyB. Rows go to MyCalc as XML fragments, while a parallel
' plain-text summary is built up and returned through MyResult.
Namespace DEEPEX2014
    Partial Module MOD_SteelBeamCalculator

        Partial Public Class SteelBeamCalculator

            ''' <summary>
            ''' Only reads its arguments despite ByRef and writes one labelled row per value.
            ''' Lengths and factors are rounded to three decimals, while loads and moments use the
            ''' project's RoundF digits and its force or moment unit.
            ''' </summary>
            Public Sub InsertLoadsAndDimensions(ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyL As MOD_Loads.BeamLoad, ByRef MyCalc As MOD_XmlResults.MyXML_Result, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef IsEU As Boolean)

                MyCalc.Add_SimpleText("Beam lengths and loads are:")

                ' The IsEU branch labels axes y and z, names the axial load N, and adds the Cmy0,
                ' Cmz0 and Cb factor rows. The other branch uses xx/yy subscripts and omits those
                ' three factors.
                If IsEU Then
                    MyCalc.Add_SimpleEqual("Unbraced length for strong axis L", "y", Math.Round(MyB.Lx, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Unbraced length for weak axis L", "z", Math.Round(MyB.Ly, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Unbraced length for compression flange L", "b", Math.Round(MyB.Lb, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Effective unbraced length factor K", "y", Math.Round(MyB.Kx, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Effective unbraced length factor K", "z", Math.Round(MyB.Ky, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Equivalent strong axis uniform moment factor C", "my0", Math.Round(MyB.CmX, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Equivalent weak axis uniform moment factor C", "mz0", Math.Round(MyB.CmY, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Lateral torsional uniform moment factor C", "b", Math.Round(MyB.Cb, 3), MyI.UnitL)

                    ' The axial load and both moments are rounded with RoundF, so moments get the
                    ' same decimal count as forces.
                    MyCalc.Add_SimpleEqual("Axial load N", "ed", Math.Round(MyL.P, MyI.RoundF), MyI.UnitF)
                    MyCalc.Add_SimpleEqual("Bending moment in strong axis M", "y.ed", Math.Round(MyL.Mx, MyI.RoundF), MyI.UnitM)
                    MyCalc.Add_SimpleEqual("Bending moment in weak axis M", "z.ed", Math.Round(MyL.Myy, MyI.RoundF), MyI.UnitM)
                Else
                    ' The non-EU list has three fewer rows: no equivalent-moment or
                    ' lateral-torsional factors are shown.
                    MyCalc.Add_SimpleEqual("Unbraced length for strong axis L", "xx", Math.Round(MyB.Lx, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Unbraced length for weak axis L", "yy", Math.Round(MyB.Ly, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Unbraced length for compression flange L", "b", Math.Round(MyB.Lb, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Effective unbraced length factor K", "xx", Math.Round(MyB.Kx, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Effective unbraced length factor K", "yy", Math.Round(MyB.Ky, 3), MyI.UnitL)
                    MyCalc.Add_SimpleEqual("Axial load P", "", Math.Round(MyL.P, MyI.RoundF), MyI.UnitF)
                    MyCalc.Add_SimpleEqual("Bending moment in strong axis M", "xx", Math.Round(MyL.Mx, MyI.RoundF), MyI.UnitM)
                    MyCalc.Add_SimpleEqual("Bending moment in weak axis M", "yy", Math.Round(MyL.Myy, MyI.RoundF), MyI.UnitM)
                End If
            End Sub

            ''' <summary>
            ''' Runs the full check in a fixed order: actual stresses, section description,
            ''' compactness, slenderness text, allowable axial stress and capacity, then allowable
            ''' bending stresses and moments, then the combined ratio. Results are written into MyB
            ''' (Fa, Pa, Fbx, Fby, MaX, MaY, StressCheck). Each step appends a row to MyCalc, but
            ''' only some steps also feed the text returned in MyResult.
            ''' </summary>
            Public Sub ASD_BeamCheck(ByRef MyS As MOD_SteelBeams.SteelBeam, ByRef MyC As MOD_SteelCodes.Steel_Code, ByRef MyL As MOD_Loads.BeamLoad, ByRef MyB As MOD_SteelBeams.Beam_Check, ByRef MyResult As String, ByRef MyCalc As List(Of String), ByRef MyI As MODprojectInfo.ProjectInformation)

                Dim num As Double
                Dim code As Integer
                Dim bkl As String

                Dim CheckEq As String = ""
                Dim str As String = ""
                Dim AllFullText As String = ""

                ' The sign of num decides everything downstream: zero or positive is treated as
                ' compression, negative as tension. A zero area gives an infinite or NaN Double
                ' rather than an exception.
                num = MyL.P / (MyS.A)

                Dim stress As String = "Axial stress: fa= P/A = " & Math.Round(MyL.P, MyI.RoundF) & "/" & Math.Round(MyS.A, MyI.RoundA) & "= " & Math.Round(num, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
                MyCalc.Add("<row><c><x v='" & stress & "'/></c></row>")

                ' Live and dead moments are added by absolute value, so opposite signs do not
                ' cancel. The factor 12 turns k-ft into k-in against a section modulus in in³. For
                ' example, Mx=100, MxDL=20 and Sxx=60 give 120×12/60 = 24 ksi.
                Dim fbx As Double = (Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL)) * 12 / MyS.Sxx

                stress = "Bending stress in X-X: fbx= |Mxx + MxxDL|/Sxx = |" & Math.Round(Math.Abs(MyL.Mx), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MxDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Sxx, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(fbx, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
                MyCalc.Add("<row><c><x v='" & stress & "'/></c></row>")

                ' Same rule for the weak axis: the absolute values of Myy and MyDL are summed,
                ' multiplied by 12 and divided by Syy.
                Dim fby As Double = (Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL)) * 12 / MyS.Syy

                stress = "Bending stress in Y-Y: fby |Myy + MyyDL|/Syy = |" & Math.Round(Math.Abs(MyL.Myy), MyI.RoundM) & "+" & Math.Round(Math.Abs(MyL.MyDL), MyI.RoundM) & "| x 12 in/ft /" & Math.Round(MyS.Syy, MyI.RoundSX) & MyI.UnitSxx & "= " & Math.Round(fby, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
                MyCalc.Add("<row><c><x v='" & stress & "'/></c></row>")

                '----know section---------------------------------------
                str = "SECTION: " & MyS.DES & Chr(13) & Chr(10)

                ' Only Type values 0, 1 and 2 get a description. Type 3 falls through with no type
                ' line, although the compactness step below treats it like the W/I case.
                If MyS.Type = 0 Then
                    str = str & "Section is W or I beam" & Chr(13) & Chr(10)
                End If
                If MyS.Type = 1 Then
                    str = str & "Section is pipe" & Chr(13) & Chr(10)
                End If
                If MyS.Type = 2 Then
                    str = str & "Section is hollow HS section" & Chr(13) & Chr(10)
                End If
                ' IsCustom is checked independently of Type, so a custom section can carry both a
                ' type line and the custom line.
                If MyS.IsCustom Then
                    str = str & "Section is custom" & Chr(13) & Chr(10)
                End If
                ' The row is added before the section text is appended next, so MyS.Section
                ' appears only in the plain-text summary, not in MyCalc.
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                str &= MyS.Section & Chr(13) & Chr(10)
                AllFullText = AllFullText & str & Chr(13) & Chr(10)
                '------------------------------------------------------------
                str = "Dead Load Moments: MxDL= " & Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & Math.Round(MyL.MyDL, 2) & " k-ft"
                ' The dead-load moment line goes only into the summary text and is never added as
                ' a MyCalc row.
                AllFullText = AllFullText & str & Chr(13) & Chr(10)
                '-------------know classification status------------------
                code = ASD_IsCompact(MyS, Math.Max(num, 0), MyS.WebIsCompact, MyS.FlangeIsCompact, MyCalc)
                ' ASD_IsCompact was just called with Math.Max(num, 0), so tension is classified as
                ' if fa were 0. The web and flange flags are passed ByRef, which means the MyS
                ' values read here are the results of that classification (0 compact, 1
                ' noncompact, 2 slender).
                If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                    If MyS.WebIsCompact = 0 Then
                        str = "Section has compact web"
                    End If
                    If MyS.WebIsCompact = 1 Then
                        str = "Section has noncompact web"
                    End If
                    If MyS.WebIsCompact = 2 Then
                        str = "Section has slender web"
                    End If
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    AllFullText = AllFullText & str & Chr(13) & Chr(10)
                    If MyS.FlangeIsCompact = 0 Then
                        str = "Section has compact flange"
                    End If
                    If MyS.FlangeIsCompact = 1 Then
                        str = "Section has noncompact flange"
                    End If
                    If MyS.FlangeIsCompact = 2 Then
                        str = "Section has slender flange"
                    End If
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    AllFullText = AllFullText & str & Chr(13) & Chr(10)
                End If
                If MyS.Type = 1 Then
                    If MyS.WebIsCompact = 0 Then
                        str = "Pipe is compact"
                    End If
                    If MyS.WebIsCompact = 1 Then
                        str = "Pipe is noncompact"
                    End If
                    If MyS.WebIsCompact = 2 Then
                        str = "Pipe is slender"
                    End If
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    AllFullText = AllFullText & str & Chr(13) & Chr(10)
                End If
                If MyS.Type = 2 Then
                    If MyS.WebIsCompact = 0 Then
                        str = "HSS is compact"
                    End If
                    If MyS.WebIsCompact = 1 Then
                        str = "HSS is noncompact"
                    End If
                    If MyS.WebIsCompact = 2 Then
                        str = "HSS is slender"
                    End If
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    AllFullText = AllFullText & str & Chr(13) & Chr(10)
                End If
                '----------------------------------------------------------------------
                str = Check_KLR(MyS, MyL, MyB)
                ' The KLR text is appended to the summary without a trailing line break.
                AllFullText = AllFullText & str
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                '---------- know axial stress name-------------------------
                If num >= 0 Then
                    ' The label follows the sign of num, and the printed value is always the
                    ' magnitude.
                    str = "Axial Compression Stress, fa= " & Math.Round(Math.Abs(num), 2) & " ksi"
                Else
                    str = "Axial Tensile Stress, fa= " & Math.Round(Math.Abs(num), 2) & " ksi"
                End If
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                AllFullText = AllFullText & str & Chr(13) & Chr(10)

                str = "Bending Stress in X-X, fbx= " & Math.Round(Math.Abs(fbx), 2) & " ksi"
                AllFullText = AllFullText & str & Chr(13) & Chr(10)

                str = "Bending Stress in Y-Y, fby= " & Math.Round(Math.Abs(fby), 2) & " ksi"
                AllFullText = AllFullText & str & Chr(13) & Chr(10)

                '==============IT IS A COMPRESSION MEMBER=================
                If num >= 0 Then
                    ' Compression uses Fa_Comp_ASD, which also receives CheckEq and MyCalc.
                    ' Tension uses Fa_Tens_ASD without them, so the tension line shows no equation
                    ' reference.
                    MyB.Fa = Fa_Comp_ASD(MyS, MyB, MyC, CheckEq, MyCalc)
                    str = "All. Compression Fa= " & Math.Round(MyB.Fa, 2) & " ksi, Eq. " & CheckEq
                Else
                    MyB.Fa = Fa_Tens_ASD(MyS, MyB, MyC)
                    str = "All. Tension Fa= " & Math.Round(MyB.Fa, 2) & " ksi "
                End If
                AllFullText = AllFullText & str & Chr(13) & Chr(10)
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                '--------------------
                MyB.Pa = Math.Abs(MyB.Fa * MyS.A)

                ' Pa = |Fa × A|. For example, Fa=20 ksi and A=10 in² give 200 k. This row goes
                ' only to MyCalc.
                str = "Axial capacity, Pa= Fa x Ast = " & Math.Round(MyB.Fa, 2) & " x " & Math.Round(MyS.A, 2) & "= " & Math.Round(MyB.Pa, 3) & "k"
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                '--------------------
                MyB.Fbx = FbX_ASD(MyS, MyB, MyC, CheckEq)
                ' FbX_ASD and FbY_ASD are called one after the other, and each row reports CheckEq
                ' as it stands after the matching call.
                str = "All. Bending Fbx= " & Math.Round(MyB.Fbx, 2) & " ksi, Eq. " & CheckEq
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                AllFullText = AllFullText & str & Chr(13) & Chr(10)
                MyB.Fby = FbY_ASD(MyS, MyB, MyC, CheckEq)
                str = "All. Bending Fby= " & Math.Round(MyB.Fby, 2) & " ksi, Eq. " & CheckEq
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                AllFullText = AllFullText & str & Chr(13) & Chr(10)

                '===================================================================================
                MyB.MaX = MyB.Fbx * MyS.Sxx / 12
                ' The allowable moment converts back to k-ft by dividing by 12. For example,
                ' Fbx=30 ksi and Sxx=60 in³ give 150 k-ft. These rows are not added to the
                ' summary.
                str = "All. Bending Max= Fbx x Sxx/12 = " & Math.Round(MyB.Fbx, 2) & " x " & Math.Round(MyS.Sxx, 2) & "/12= " & Math.Round(MyB.MaX, 2) & " k-ft"
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                MyB.MaY = MyB.Fby * MyS.Syy / 12
                str = "All. Bending May= Fby x Syy/12 = " & Math.Round(MyB.Fby, 2) & " x " & Math.Round(MyS.Syy, 2) & "/12= " & Math.Round(MyB.MaY, 2) & " k-ft"
                MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                Dim factor As Double
                ' The combined check receives the signed axial load and the same absolute-sum
                ' moments used for fbx and fby. The ratio is rounded to three decimals before the
                ' adequacy test.
                MyB.StressCheck = Math.Round(Check_SteelBeam_ASD(MyS, MyB, MyC, CheckEq, MyL.P, Math.Abs(MyL.Mx) + Math.Abs(MyL.MxDL), Math.Abs(MyL.Myy) + Math.Abs(MyL.MyDL), MyCalc, factor), 3)
                ' factor starts at zero. Whatever value it holds after the call replaces the MaX
                ' computed just above.
                MyB.MaX = factor

                ' The comparison uses the rounded ratio, so 1.0004 becomes 1.0 and is reported as
                ' adequate, while 1.0005 becomes 1.001 and is not.
                If MyB.StressCheck > 1 Then
                    bkl = ">1.0 Section not adequate."
                Else
                    bkl = "<=1.0 Section adequate."
                End If
                str = "Combined Stress Check= " & MyB.StressCheck & " " & bkl & " Eq. " & CheckEq
                AllFullText = AllFullText & str & Chr(13) & Chr(10)
                ' MyCalc receives only the numeric ratio. The adequacy wording and equation
                ' reference appear only in the summary text.
                MyCalc.Add("<row><c><x v='Combined Stress Check= " & Math.Round(MyB.StressCheck, 3) & "'/></c></row>")

                ' The caller gets the accumulated plain-text summary, a different subset of lines
                ' from the MyCalc rows.
                MyResult = AllFullText

            End Sub

            ''' <summary>
            ''' Sets the web and flange flags through ByRef, writes its working to MyCalc, and
            ''' returns the worse of the two flags. For example, a noncompact web with a compact
            ''' flange returns 1. Both flags start at 0, so a Type outside 0 to 3 that is not custom
            ''' returns 0 with no rows written.
            ''' </summary>
            Public Function ASD_IsCompact(ByRef MyS As MOD_SteelBeams.SteelBeam, fa As Double, ByRef WebIsCompact As Integer, ByRef FlangeIsCompact As Integer, ByRef MyCalc As List(Of String)) As Integer
                Dim k1, k2, lambda As Double
                Dim str As String
                FlangeIsCompact = 0
                WebIsCompact = 0
                '---section is W or I section or Channel-----------------------------------
                If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom = True Then
                    '---------check for flange compact----------------------------
                    Dim ConstFac As Double = 1 / 2

                    ' Type 3 compares the full bf/tf against the limits, while Type 0 and custom
                    ' sections use half the flange width.
                    If MyS.Type = 3 Then ConstFac = 1
                    ' For example, bf=8 and tf=0.5 give 0.5×8/0.5 = 8.
                    lambda = ConstFac * MyS.bf / MyS.tf
                    ' With Fy=50, λp = 65/7.071 ≈ 9.19 and λr = 95/7.071 ≈ 13.43. In that case a
                    ' ratio of 8 is compact, and a ratio of 11 is noncompact.
                    k1 = 65 / Math.Pow(MyS.Fy, 0.5)
                    k2 = 95 / Math.Pow(MyS.Fy, 0.5)

                    str = "Classify section flange for compact/noncompact status."
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    If MyS.Type = 3 Then
                        str = "Examine ratio " & GREEK_Lamda & "= bf/tf = " & Math.Round(MyS.bf, 3) & "/" & Math.Round(MyS.tf, 3) & "= " & Math.Round(lambda, 3)
                    Else
                        str = "Examine ratio " & GREEK_Lamda & "= 0.5 bf/tf = 0.5 " & Math.Round(MyS.bf, 3) & "/" & Math.Round(MyS.tf, 3) & "= " & Math.Round(lambda, 3)
                    End If

                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    str = GREEK_Lamda & "p= 65/(Fy^0.5)= " & Math.Round(k1, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    str = GREEK_Lamda & "r= 95/(Fy^0.5)= " & Math.Round(k2, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                    ' The three ranges cover every finite lambda: up to λp gives 0, up to λr gives
                    ' 1, and above λr gives 2.
                    If lambda <= k1 Then
                        FlangeIsCompact = 0
                        str = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, section flange is compact."
                    ElseIf lambda > k1 And lambda <= k2 Then
                        FlangeIsCompact = 1
                        str = GREEK_Lamda & "p smaller " & GREEK_Lamda & ", " & GREEK_Lamda & "r, flange is non-compact."
                    ElseIf lambda > k2 Then
                        FlangeIsCompact = 2
                        str = "Section flange is slender."
                        str = GREEK_Lamda & " greater than " & GREEK_Lamda & "r, flange is slender."
                    End If

                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                    '---------check for web compact----------------------------
                    lambda = (MyS.D - MyS.k * 2) / MyS.tw
                    ' The web ratio uses the clear depth D minus 2k over the web thickness.
                    str = "Classify section web for compact/noncompact status."
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    str = "Examine ratio " & GREEK_Lamda & "= (D-2 k)/tw = (" & Math.Round(MyS.D, 3) & "- 2 x " & Math.Round(MyS.k, 3) & ")/ " & Math.Round(MyS.tw, 3) & "= " & Math.Round(lambda, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                    ' fa reaches this method clamped at zero for tension, so ftop is never
                    ' negative here. The two tests below are exact complements for finite values,
                    ' which means exactly one web branch runs.
                    Dim ftop As Double = fa / MyS.Fy
                    Dim TF As Boolean

                    ' In this low-axial branch the web can only become compact or noncompact,
                    ' never slender.
                    TF = ftop <= 0.16
                    If TF = True Then
                        str = "fa/Fy smaller-equal than 0.16"
                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                        ' The limit shrinks as fa grows. With Fy=50 and fa=5, ftop=0.1 gives
                        ' 640×(1−0.374)/7.071 ≈ 56.7. At fa=0, it is 640/7.071 ≈ 90.5.
                        k1 = 640 * (1 - 3.74 * fa / MyS.Fy) / Math.Pow(MyS.Fy, 0.5)
                        str = GREEK_Lamda & "p= 640(1-3.74 x fa/fy)/(Fy^0.5)= " & Math.Round(k1, 3)
                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                        If lambda <= k1 Then
                            WebIsCompact = 0
                            str = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, section web is compact."
                        Else
                            WebIsCompact = 1
                            str = GREEK_Lamda & " greater than " & GREEK_Lamda & "p, section web is noncompact."
                        End If

                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    End If
                    ' In the high-axial branch the fixed limit 257/√Fy applies, and a second ratio
                    ' can push the web to slender.
                    TF = ftop > 0.16
                    If TF = True Then

                        str = "fa/Fy greater than 0.16"
                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                        ' With Fy=50, λp = 257/7.071 ≈ 36.3.
                        k1 = 257 / Math.Pow(MyS.Fy, 0.5)
                        str = GREEK_Lamda & "p= 257/(Fy^0.5)= " & Math.Round(k1, 3)
                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                        If lambda <= k1 Then
                            WebIsCompact = 0
                            str = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, section web is compact."
                        Else
                            WebIsCompact = 1
                            str = GREEK_Lamda & " greater than " & GREEK_Lamda & "p, section web is noncompact."
                        End If

                        ' The second ratio uses T rather than D−2k, and λr = 760/√Fy, which is
                        ' about 107.5 for Fy=50.
                        lambda = MyS.T / MyS.tw
                        k2 = 760 / Math.Pow(MyS.Fy, 0.5)
                        str = GREEK_Lamda & "r= 760/(Fb^0.5)= " & Math.Round(k2, 3)
                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                        str = GREEK_Lamda & "= T/tw= " & Math.Round(lambda, 3)
                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                        ' Passing this test keeps the compact or noncompact result from above.
                        ' Failing it sets the web flag to 2.
                        If lambda <= k2 Then
                            str = GREEK_Lamda & " smaller than " & GREEK_Lamda & "r, section web classification not changed."
                        Else
                            WebIsCompact = 2
                            str = GREEK_Lamda & " greater than " & GREEK_Lamda & "r, section web is noncompact."
                        End If
                        MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    End If
                End If

                '-----------------------------------for pipe sections-----------------'
                '-------------for pipe sections---------'
                If MyS.Type = 1 Then
                    ' For pipes, one D/tP ratio sets both flags together, so the result is only 0
                    ' or 1.
                    lambda = MyS.D / MyS.tP
                    str = GREEK_Lamda & "= D/tp= " & Math.Round(lambda, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                    ' The pipe limit is 3330/Fy without a square root. Fy=50 gives 66.6, so a
                    ' ratio of 60 is compact.
                    k1 = 3330 / MyS.Fy
                    str = GREEK_Lamda & "p = 3330/Fy= " & Math.Round(k1, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                    If lambda <= k1 Then
                        WebIsCompact = 0
                        FlangeIsCompact = 0
                        str = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, section web is compact."
                    Else
                        WebIsCompact = 1
                        FlangeIsCompact = 1
                        str = GREEK_Lamda & " greater than " & GREEK_Lamda & "p, section web is non-compact."
                    End If
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                End If
                '--------for hollow rectangular sections-------------------------------'
                If MyS.Type = 2 Then
                    ' For rectangular hollow sections, the larger of bf and D over tP is used, and
                    ' both flags are set together to 0, 1 or 2.
                    lambda = Math.Max(MyS.bf, MyS.D) / MyS.tP
                    str = GREEK_Lamda & "= Bf/tp= " & Math.Round(lambda, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    ' With Fy=50, λp = 190/7.071 ≈ 26.9 and λnp = 238/7.071 ≈ 33.7. A ratio of 30
                    ' is therefore noncompact.
                    k1 = 190 / Math.Pow(MyS.Fy, 0.5)
                    str = GREEK_Lamda & "p = 190/(Fy^0.5)= " & Math.Round(k1, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                    k2 = 238 / Math.Pow(MyS.Fy, 0.5)
                    str = GREEK_Lamda & "np = 238/(Fy^0.5)= " & Math.Round(k2, 3)
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")

                    If lambda <= k1 Then
                        WebIsCompact = 0
                        FlangeIsCompact = 0
                        str = GREEK_Lamda & " smaller than " & GREEK_Lamda & "p, section web is compact."
                    ElseIf lambda > k1 And lambda <= k2 Then
                        WebIsCompact = 1
                        FlangeIsCompact = 1
                        str = GREEK_Lamda & " greater than " & GREEK_Lamda & "p, but smaller than " & GREEK_Lamda & "np section web is non-compact."
                    ElseIf lambda > k2 Then
                        WebIsCompact = 2
                        FlangeIsCompact = 2
                        str = GREEK_Lamda & " greater than " & GREEK_Lamda & "np, section web is slender"
                    End If
                    MyCalc.Add("<row><c><x v='" & str & "'/></c></row>")
                End If

                ' The caller gets the worse of the two classifications, while the individual flags
                ' stay available through the ByRef arguments.
                Return Math.Max(WebIsCompact, FlangeIsCompact)

            End Function

        End Class
    End Module
End Namespace
