' Runs an AISC 360 member check for a steel beam-column. It works out service stresses from the
' applied axial load and moments, classifies compactness, finds the axial capacity in compression
' or tension and the flexural capacity about both axes, and ends with a combined interaction
' ratio. The entry routine drives the order of these steps and calls the compression routine here
' along with helpers elsewhere in the class. It passes the same SteelBeam, Beam_Check and result
' objects by reference, so each step sees the flags and capacities earlier steps stored. Two
' outputs grow side by side: formatted rows appended to MyXML.MyRow for the report, and a
' plain-text summary returned through MyResult. The two smaller functions give slenderness ratios
' and compact limits for composite hollow and pipe sections.
Option Explicit On

Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SteelBeamCalculator

  Partial Public Class SteelBeamCalculator


    ''' <summary>
    ''' Compactness must be classified before the capacity calls, because the compression and
    ''' composite routines branch on the WebIsCompact and FlangeIsCompact codes that
    ''' AISC_36_16_IsCompact stores in MyS. ChapterF is passed by reference into each capacity call,
    ''' so the equation label printed after a result is whatever the most recent call left in it.
    ''' </summary>
    Public Sub AISC_360_22_BeamCheck(ByRef MyS As SteelBeam, ByRef MyC As Steel_Code, ByRef MyL As BeamLoad, ByRef MyB As Beam_Check, ByRef MyResult As String, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)

      Dim Myfa As Double
      Dim Mybx As Double
      Dim Myby As Double
      Dim Myd As String
      Dim MyEQ As String
      Dim ChapterF As String

      ' The sign of P chooses the branch later: fa >= 0 is handled as compression, negative as
      ' tension.
      Myfa = MyL.P / MyS.A
      ' Moments are in k-ft and section moduli in in³, so the factor 12 converts to k-in and gives
      ' ksi. Live and dead moments add as absolute values so their signs never cancel: Mx = 10,
      ' MxDL = -5, Sxx = 30 gives (10+5)*12/30 = 6 ksi.
      Mybx = (Abs(MyL.Mx) + Abs(MyL.MxDL)) * 12 / MyS.Sxx
      Myby = (Abs(MyL.Myy) + Abs(MyL.MyDL)) * 12 / MyS.Syy

      Dim MySTR As String

      ' Report rows round to the precisions and use the unit labels from the project settings in
      ' MyI, while the summary text below rounds to two decimals with fixed k-ft and ksi units.
      MySTR = "Axial stress: fa= P/A = " & System.Math.Round(MyL.P, MyI.RoundF) & "/" & System.Math.Round(MyS.A, MyI.RoundA) & "= " & System.Math.Round(Myfa, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
      MyXML.MyRow.Add("<row><c><x v='" & MySTR & "'/></c></row>")

      MySTR = "Bending stress in X-X: fbx= |Mxx + MxxDL|/Sxx = |" & System.Math.Round(Abs(MyL.Mx), MyI.RoundM) & "+" & System.Math.Round(Abs(MyL.MxDL), MyI.RoundM) & "| x 12 in/ft /" & System.Math.Round(MyS.Sxx, MyI.RoundSX) & MyI.UnitSxx & "= " & System.Math.Round(Mybx, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
      MyXML.MyRow.Add("<row><c><x v='" & MySTR & "'/></c></row>")

      MySTR = "Bending stress in Y-Y: fby |Myy + MyyDL|/Syy = |" & System.Math.Round(Abs(MyL.Myy), MyI.RoundM) & "+" & System.Math.Round(Abs(MyL.MyDL), MyI.RoundM) & "| x 12 in/ft /" & System.Math.Round(MyS.Syy, MyI.RoundSX) & MyI.UnitSxx & "= " & System.Math.Round(Myby, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitA
      MyXML.MyRow.Add("<row><c><x v='" & MySTR & "'/></c></row>")

      Myd = "SECTION: " & MyS.DES & vbCrLf

      ' Type codes as read here are 0 for W or I, 1 for pipe and 2 for hollow; a custom section
      ' adds its own line on top of the type line.
      If MyS.Type = 0 Then
        Myd = Myd & "Section is W or I beam" & vbCrLf
      End If
      If MyS.Type = 1 Then
        Myd = Myd & "Section is pipe" & vbCrLf
      End If
      If MyS.Type = 2 Then
        Myd = Myd & "Section is hollow" & vbCrLf
      End If
      If MyS.IsCustom Then
        Myd = Myd & "Section is custom" & vbCrLf
      End If
      ' The row is added before MyS.Section is appended, so the report shows only the description
      ' lines while the summary also carries the section string.
      MyXML.MyRow.Add("<row><c><x v='" & Myd & "'/></c></row>")

      Myd = Myd & MyS.Section & vbCrLf

      MyEQ = MyEQ & Myd & vbCrLf
      Myd = "Dead Load Moments: MxDL= " & System.Math.Round(MyL.MxDL, 2) & " k-ft, MyDL= " & System.Math.Round(MyL.MyDL, 2) & " k-ft"
      MyXML.MyRow.Add("<row><c><x v='" & Myd & "'/></c></row>")

      MyEQ = MyEQ & Myd & vbCrLf
      'Determine kLr, and section factors for all orientations
      Myd = Check_KLR(MyS, MyL, MyB)
      MyEQ = MyEQ & Myd
      'Check compactness
      Dim GradeReduct As Integer
      ' Fills the four compactness codes in MyS by reference; the messages below read them as 0
      ' compact, 1 noncompact, 2 slender.
      GradeReduct = AISC_36_16_IsCompact(MyS, MyS.WebIsCompact, MyS.WebIsCompactB, MyS.FlangeIsCompact, MyS.FlangeIsCompactB, MyXML.MyRow, -1)
      ' Types 0 and 3 and custom sections get separate web and flange messages for compression and
      ' flexure; pipes use only the web code as a class for the whole section.
      If MyS.Type = 0 Or MyS.Type = 3 Or MyS.IsCustom Then
        Select Case MyS.WebIsCompact
          Case 0
            Myd = "Section has compact web in compression"
          Case 1
            Myd = "Section has noncompact web in compression"
          Case 2
            Myd = "Section has slender web in compression"
        End Select
        MyEQ = MyEQ & Myd & vbCrLf
        Select Case MyS.WebIsCompactB
          Case 0
            Myd = "Section has compact web in flexure"
          Case 1
            Myd = "Section has noncompact web in flexure"
          Case 2
            Myd = "Section has slender web in flexure"
        End Select
        MyEQ = MyEQ & Myd & vbCrLf
        Select Case MyS.FlangeIsCompact
          Case 0
            Myd = "Section has compact flange in compression"
          Case 1
            Myd = "Section has noncompact flange in compression"
          Case 2
            Myd = "Section has slender flange in compression"
        End Select
        MyEQ = MyEQ & Myd & vbCrLf
        Select Case MyS.FlangeIsCompactB
          Case 0
            Myd = "Section has compact flange in flexure"
          Case 1
            Myd = "Section has noncompact flange in flexure"
          Case 2
            Myd = "Section has slender flange in flexure"
        End Select
        MyEQ = MyEQ & Myd & vbCrLf
      End If

      If MyS.Type = 1 Then
        Select Case MyS.WebIsCompact
          Case 0
            Myd = "Pipe is compact"
          Case 1
            Myd = "Pipe is noncompact"
          Case 2
            Myd = "Pipe is slender"
        End Select
        MyEQ = MyEQ & Myd & vbCrLf
      End If

      ' Zero axial load is reported and checked as compression.
      If Myfa >= 0.0 Then
        MyEQ = MyEQ & "Axial Compression Stress, fa= " & Round(Abs(Myfa), 2) & " ksi" & vbCrLf
      Else
        MyEQ = MyEQ & "Axial Tensile Stress, fa= " & Round(Abs(Myfa), 2) & " ksi" & vbCrLf
      End If
      MyEQ = MyEQ & "Bending Stress in X-X, fbx= " & Round(Abs(Mybx), 2) & " ksi" & vbCrLf
      MyEQ = MyEQ & "Bending Stress in Y-Y, fby= " & Round(Abs(Myby), 2) & " ksi" & vbCrLf
      '*********Calculate Compression and Tension Capacity************************************************************************************

      If Myfa >= 0.0 Then

        ' Non-composite members get a stress capacity times gross area. Composite members get a
        ' force capacity first, and the stress is back-figured as Pa/A, so MyB.Fa and MyB.Pa agree
        ' either way.
        If MyS.IsComposite = False Then
          MyB.Fa = Fu_Comp_AISC_360_22(MyS, MyB, MyC, ChapterF, MyXML)
          MyB.Pa = MyB.Fa * MyS.A
        Else
          MyB.Pa = AISC_360_22_Pe_Composite(MyS, MyB, MyI, MyXML, MyC, MyS.WebIsCompact)
          MyB.Fa = MyB.Pa / MyS.A
        End If
        MyEQ = MyEQ & "Ult. Compression Cap. f Pn= " & Round(MyB.Pa, 2) & " k, Eq. " & ChapterF & vbCrLf

        MyXML.MyRow.Add("<row><c><x v='" & Mod_Math.GREEK_PHI & "P'/><s v='n'/><x v='= F'/><s v='u'/><x v='A'/><s v='st'/><x v='= " & Round(MyB.Pa, 2) & " k'/></c></row>")

      Else
        ' ChapterF is not passed to the tension routine, so the tension summary line carries no
        ' equation label.
        MyB.Fa = Fu_Tens_AISC_360_10(MyS, MyXML.MyRow, MyC)
        MyB.Pa = MyB.Fa * MyS.A
        MyEQ = MyEQ & "All. Tension Cap f Pn= " & Round(MyB.Pa, 2) & " k" & vbCrLf

      End If

      If MyS.IsComposite = False Then
        MyB.MaX = MuX_AISC_360_22(MyS, MyB, MyC, ChapterF, MyXML)
        MyEQ = MyEQ & "Ult. Bending Cap. fMnx= " & Round(MyB.MaX, 2) & " k-ft, Eq. " & ChapterF & vbCrLf
        MyB.MaY = MuY_AISC_360_22(MyS, MyB, MyC, ChapterF, MyXML)
        MyEQ = MyEQ & "Ult. Bending Cap. fMny= " & Round(MyB.MaY, 2) & " k-ft, Eq. " & ChapterF & vbCrLf
      Else
        ' The encased branch uses the filled-composite moment routine for both axes. It passes the
        ' flange flexure code for X and the web flexure code for Y, and adds no summary lines.
        If MyS.IsEncased = True Then
          MyB.MaX = AISC_360_Mnuxx_CompositeFilled(MyS, MyS.FlangeIsCompactB, MyI, MyXML, MyC)
          MyB.MaY = AISC_360_Mnuxx_CompositeFilled(MyS, MyS.WebIsCompactB, MyI, MyXML, MyC)
        Else
          MyB.MaX = MuX_AISC_360_22(MyS, MyB, MyC, ChapterF, MyXML)
          MyEQ = MyEQ & "Ult. Bending Cap. fMnx= " & Round(MyB.MaX, 2) & " k-ft, Eq. " & ChapterF & vbCrLf
          MyB.MaY = MuY_AISC_360_22(MyS, MyB, MyC, ChapterF, MyXML)
          MyEQ = MyEQ & "Ult. Bending Cap. fMny= " & Round(MyB.MaY, 2) & " k-ft, Eq. " & ChapterF & vbCrLf
        End If

      End If

      ''calculate combined stress check per eq H-1
      Dim MyMaxCheck As Double
      ' The ratio is rounded to three decimals before the 1.0 test, so 1.0004 reports as 1.0 and
      ' passes. The value returned through MyMaxCheck replaces the X bending capacity just stored
      ' in MyB.MaX, so anything reading MaX afterwards gets that value rather than the MuX result.
      MyB.StressCheck = Round(Check_SteelBeam_AISC_360_16(MyS, MyB, MyC, ChapterF, MyL.P, Abs(MyL.Mx) + Abs(MyL.MxDL), Abs(MyL.Myy) + Abs(MyL.MyDL), MyXML, MyMaxCheck), 3)
      MyB.MaX = MyMaxCheck
      If MyB.StressCheck > 1.0 Then
        Myd = ">1.0 Section not adequate."
      Else
        Myd = "<=1.0 Section adequate."
      End If
      MyEQ = MyEQ & "Combined Stress Check= " & MyB.StressCheck & " " & Myd & " Eq. " & ChapterF & vbCrLf
      ' The caller receives only the plain-text summary; the detailed working is in MyXML.
      MyResult = MyEQ

    End Sub

    ''' <summary>
    ''' Returns the design compressive stress Ra times Fcr in ksi, and the caller multiplies it by
    ''' area. Slenderness is the largest of three kL/r values and Fcr comes from
    ''' AISC_360_22_Fcr_E3_E4. For slender non-pipe elements Fcr is scaled by effective over gross
    ''' area, and pipes (Type 1) use their own area reduction based on D/t.
    ''' </summary>
    Public Function Fu_Comp_AISC_360_22(ByRef MyS As SteelBeam, ByRef MyB As Beam_Check, ByRef MyC As Steel_Code, ByRef MyEQ As String, ByRef MyXML As MyXML_Result) As Double
      ' MyS is the area section that resists
      Dim MyKL_RY As Double
      Dim MyKL_RX As Double
      Dim MyKL_RB As Double
      Dim MyKL_RCritical As Double
      Dim MyFactor As Double
      Dim MyFcr As Double
      Dim ColumnElasticLimit As Double

      Dim MyST As String

      Dim MyKL_RXB As Double
      Dim MyKL_RYB As Double
      Dim MyKL_RBB As Double

      Dim MyLmax As Double
      MyLmax = max(MyB.Lx, MyB.Ly)


      MyLmax = max(MyLmax, MyB.Lb)
      MyLmax = MyLmax * 12.0
      MyST = "Determine kL/r ratios for all directions."
      MyXML.MyRow.Add("<row><c><x v='" & MyST & "'/></c></row>")
      ' Lengths are in feet and radii in inches, hence the 12. The X ratio uses the unbraced
      ' length Lb and the B ratio uses Lx, both with Kx and rX. Example: all K = 1, Lb = 10, Ly =
      ' 10, Lx = 20, rX = 4 and rY = 2 give 30, 60 and 60, so the critical value is 60.
      MyKL_RX = (MyB.Kx * MyB.Lb * 12.0) / (MyS.rX)
      MyKL_RY = (MyB.Ky * MyB.Ly * 12.0) / (MyS.rY)
      MyKL_RB = (MyB.Kx * MyB.Lx * 12.0) / (MyS.rX)

      ' These copies keep the individual ratios, because MyKL_RX is overwritten by the maximum
      ' below and Fcr_E3_E4 needs each one.
      MyKL_RXB = MyKL_RX
      MyKL_RYB = MyKL_RY
      MyKL_RBB = MyKL_RB

      MyXML.MyRow.Add("<row><c><x v='for flange k'/><s v='x'/></c><f v='0'><n><x v='L'/><s v='b'/></n><d><x v='r'/><s v='x'/></d></f><c><x v=' = " & Round(MyKL_RX, 3) & "'/></c></row>")
      MyXML.MyRow.Add("<row><c><x v='for weak axis k'/><s v='y'/></c><f v='0'><n><x v='L'/><s v='y'/></n><d><x v='r'/><s v='y'/></d></f><c><x v=' = " & Round(MyKL_RY, 3) & "'/></c></row>")
      MyXML.MyRow.Add("<row><c><x v='for strong axis k'/><s v='x'/></c><f v='0'><n><x v='L'/><s v='x'/></n><d><x v='r'/><s v='x'/></d></f><c><x v=' = " & Round(MyKL_RB, 3) & "'/></c></row>")

      MyKL_RX = Max(MyKL_RX, MyKL_RY)
      MyKL_RX = Max(MyKL_RX, MyKL_RB)

      MyKL_RCritical = MyKL_RX
      MyST = "Critical kL/r= " & Round(MyKL_RX, 3)
      MyXML.MyRow.Add("<row><c><x v='" & MyST & "'/></c></row>")

      MyST = "Examine flexural buckling, Section E3"
      MyXML.MyRow.Add("<row><c><x v='" & MyST & "'/></c></row>")
      ' Only sections whose web and flange are both compact or noncompact take Fcr here. A pipe
      ' may pass this test, but its Fcr is computed again in the pipe branch.
      If MyS.WebIsCompact <= 1 And MyS.FlangeIsCompact <= 1 Then
        MyXML.MyRow.Add("<row><c><x v='Compact or noncompact section, limit for flexural buckling kL/r= 4.71'/></c><f v='1'><n><x v='E'/><s v='steel'/></n><d><x v='F'/><s v='y'/></d></f><c><x v=' = " & Round(4.71 * Sqrt(MyS.E / MyS.Fy), 2) & "'/></c></row>")
        MyFcr = AISC_360_22_Fcr_E3_E4(MyKL_RCritical, MyS, MyB, MyEQ, MyXML, MyKL_RBB, MyKL_RYB, MyKL_RXB, "22")
      End If

      If MyS.Type <> 1 Then ' not for pipe
        ' Slender non-pipe sections compute the same Fcr and then reduce it by effective area.
        If MyS.WebIsCompact > 1 Or MyS.FlangeIsCompact > 1 Then
          MyST = "Section is slender for elements buckling according to section E.7."
          MyXML.MyRow.Add("<row><c><x v='" & MyST & "'/></c></row>")
          MyFcr = AISC_360_22_Fcr_E3_E4(MyKL_RCritical, MyS, MyB, MyEQ, MyXML, MyKL_RBB, MyKL_RYB, MyKL_RXB, "22")
          ' Type 2 takes 0.2 and 1.38, and every other slender type takes 0.22 and 1.49; both
          ' values are passed to AISC_360_EQ_E7_3 with each element.
          Select Case MyS.Type
            Case 2
              MyFactor = 0.2
              ColumnElasticLimit = 1.38
            Case Else
              MyFactor = 0.22
              ColumnElasticLimit = 1.49
          End Select
          MyXML.Add_SimpleEqual("c", "1", Round(MyFactor, 3), " ")
          MyXML.Add_SimpleEqual("c", "2", Round(ColumnElasticLimit, 3), " ")

          Dim MyBlambaFlange As Double
          Dim MyBlambaWeb As Double
          Dim MyRlambaFlange As Double
          Dim MyRlambaWeb As Double
          ' Fills the four element slenderness values by reference; the web and flange pairs
          ' appear in different orders, so keep the argument order as written.
          Call AISC_360_16_SetLamdasAndLimits(MyS, MyBlambaWeb, MyBlambaFlange, MyRlambaFlange, MyRlambaWeb)
          Select Case MyS.Type
            Case 1
            ' Type 6, and Type 1 if it ever reaches here, keep the Fcr already found with no area
            ' reduction.
            Case 6
            Case Else
              Call MyXML.Add_SimpleEqual(Mod_Math.GREEK_Lamda, "web", Round(MyBlambaWeb, 3), " limit")
              Call MyXML.Add_SimpleEqual(Mod_Math.GREEK_Lamda, "flange", Round(MyBlambaFlange, 3), " limit")
              Call MyXML.Add_SimpleEqual(Mod_Math.GREEK_Lamda, "r.web", Round(MyRlambaWeb, 3), " limit")
              Call MyXML.Add_SimpleEqual(Mod_Math.GREEK_Lamda, "r.flange", Round(MyRlambaFlange, 3), " limit")

              Dim MyLimitWeb As Double
              Dim MyLimitFlange As Double
              ' The limit grows as Fcr drops: with λr = 20, Fy = 50 and Fcr = 12.5, it is 20 × 2 =
              ' 40. These limits are written to the report only.
              MyLimitWeb = MyRlambaWeb * Sqrt(MyS.Fy / MyFcr)
              MyLimitFlange = MyRlambaFlange * Sqrt(MyS.Fy / MyFcr)
              Call MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(Mod_Math.GREEK_Lamda, "lim.web", Mod_Math.GREEK_Lamda, "r.web", "", "f", "y", "f", "cr", Round(MyLimitWeb, 3), "0.5", " Eq. E7-2")
              Call MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(Mod_Math.GREEK_Lamda, "lim.flange", Mod_Math.GREEK_Lamda, "r.flange", "", "f", "y", "f", "cr", Round(MyLimitFlange, 3), "0.5", " Eq. E7-2")

              'get Qs for unstiffen elements
              Dim MyQS2 As Double
              Dim MyQsw As Double
              Dim MyAe As Double
              Dim MytwB As Double
              Dim MytfB As Double
              Dim Mynf, Mynw As Double


              ' The flange result, labelled B, serves as the effective flange width in the area
              ' sum below.
              MyQS2 = AISC_360_EQ_E7_3(MyS.bf, MyBlambaFlange, MyRlambaFlange, MyFactor, ColumnElasticLimit, MyFcr, MyS.Fy, MyXML, "B")

              MytwB = MyS.tf
              MytfB = MyS.tw
              Mynf = 2.0
              Mynw = 1.0

              ' Hollow sections use the wall thickness tP for both and count two webs.
              If MyS.Type = 2 Then
                MytwB = MyS.tP
                MytfB = MyS.tP
                Mynw = 2.0
              End If

              ' Type 7 counts a single flange.
              If MyS.Type = 7 Then
                Mynf = 1.0
              End If

              Call MyXML.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "f", Round(Mynf, 2), "")
              Call MyXML.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "w", Round(Mynw, 2), "")

              Dim MyBeffw As Double
              ' The web's clear depth is D minus the flange thicknesses: D = 12 and tf = 0.5 with
              ' two flanges give 11.
              MyBeffw = MyS.D - Mynf * MytwB

              MyQsw = AISC_360_EQ_E7_3(MyBeffw, MyBlambaWeb, MyRlambaWeb, MyFactor, ColumnElasticLimit, MyFcr, MyS.Fy, MyXML, "D")

              ' Ae is webs × effective depth × tw plus flanges × effective width × tf. Fcr is then
              ' scaled by Ae/A, so a section with Ae = 0.8A keeps 80% of its buckling stress.
              MyAe = Mynw * MyQsw * MytfB + Mynf * MyQS2 * MytwB
              Call MyXML.Add_SimpleEqual("A", "eff", "a.w D.eff tw + a.f Beff tf = " & Round(MyAe, 3), "in2")
              MyFcr = MyFcr * (MyAe / MyS.A)

              Call MyXML.Add_FractionSimple("F", "cr", "A", "eff", "A", "section", Round(MyFcr, 3), " ksi")
          End Select
        End If
      Else
        Dim MyLimitD As Double
        Dim MygammaB As Double
        Dim MygammaR As Double

        ' Pipe slenderness D/tP is compared with 0.11E/Fy and 0.45E/Fy; E = 29000 and Fy = 35 give
        ' 91.1 and 372.9.
        MyLimitD = MyS.D / MyS.tP
        MygammaB = 0.11 * MyS.E / MyS.Fy
        MygammaR = 0.45 * MyS.E / MyS.Fy

        MyFcr = AISC_360_22_Fcr_E3_E4(MyKL_RCritical, MyS, MyB, MyEQ, MyXML, MyKL_RBB, MyKL_RYB, MyKL_RXB, "22")
        Call MyXML.Add_FractionSimple("Lim", "p", "0.11 E", "", "f", "y", Round(MygammaB, 3), " ")
        Call MyXML.Add_FractionSimple("Lim", "r", "0.45 E", "", "f", "y", Round(MygammaR, 3), " ")
        Call MyXML.Add_FractionSimple(Mod_Math.GREEK_Lamda, "section", "D", "", "t", "p", Round(MyLimitD, 3), " for pipe section")

        ' Between the limits the factor is 0.038E/(Fy·D/t) + 2/3. With the values above and D/t =
        ' 150, that is 1102/5250 + 0.667 ≈ 0.877, so Ae ≈ 0.877A. Above the upper limit Ae is
        ' zero, and so is the returned capacity.
        Dim MyAe As Double
        'not capped so it goes full, 
        If MyLimitD <= MygammaB Then
          MyAe = MyS.A
          Call MyXML.Add_TwoParameterMultiply("A", "eff", "", "", "A", "", Round(MyAe, 3), "in2 lamda smaller equal to lamda.p")
        ElseIf MyLimitD > MygammaR Then
          MyAe = 0.0
          Call MyXML.Add_SimpleEqual("A", "eff", "0", " lamda larger than Lamda.R set as limit in code")
        Else
          MyAe = ((0.038 * MyS.E / (MyS.Fy * MyLimitD)) + 2.0 / 3.0) * MyS.A
          Call MyXML.Add_SimpleEqual("A", "eff", "(0.038 E/(Fy " & Mod_Math.GREEK_Lamda & ".section) + 2/3) A = " & Round(MyAe, 3), "in2 lamda between lamda.p and lamda.r")
        End If
        MyFcr = MyFcr * (MyAe / MyS.A)
        Call MyXML.Add_FractionSimple("F", "cr", "A", "eff", "A", "section", Round(MyFcr, 3), " ksi")
      End If

      MyXML.MyRow.Add("<row><c><x v='Design F'/><s v='u'/><x v='= " & Round(MyC.Ra, 3) & " F'/><s v='cr'/><x v='= " & Round(MyC.Ra * MyFcr, 2) & "ksi'/></c></row>")

      ' MyC.Ra multiplies Fcr as the design factor; the caller's product with A gives the force
      ' capacity Pa.
      Return MyFcr * MyC.Ra


    End Function

    ''' <summary>
    ''' Width-to-thickness ratio of a composite section's steel. For Type 2, LookAtWeb picks depth
    ''' less two flange thicknesses over tw, or width less two web thicknesses over tf; any other
    ''' type is taken as a pipe using D/tP. Example: D = 10 and tf = tw = 0.5 give a web ratio of
    ''' 18.
    ''' </summary>
    Public Function AISC_360_22_LamdaComposite(ByRef MyS As SteelBeam, ByVal LookAtWeb As Boolean, ByRef MyXML As MyXML_Result) As Double
      Dim Mylamda As Double

      Select Case MyS.Type
        Case 2 'hollow
          If LookAtWeb Then
            Mylamda = (MyS.D - 2.0 * MyS.tf) / MyS.tw
            Call MyXML.Add_FractionTwoByOne(Mod_Math.GREEK_Lamda, "web.comp", "D", "", "", "-2 t", "f", "", "t", "w", "", Round(Mylamda, 3), " for HS section ")
          Else
            Mylamda = (MyS.bf - 2.0 * MyS.tw) / MyS.tf
            Call MyXML.Add_FractionTwoByOne(Mod_Math.GREEK_Lamda, "flange.comp", "B", "f", "", "-2 t", "w", "", "t", "f", "", Round(Mylamda, 3), " for HS section ")
          End If

        Case Else ' pipe
          Mylamda = MyS.D / MyS.tP
          Call MyXML.Add_FractionSimple(Mod_Math.GREEK_Lamda, "pipe.comp", "D", "", "t", "p", Round(Mylamda, 3), " for pipe section ")
      End Select
      Return Mylamda

    End Function

    ''' <summary>
    ''' Compact limit in compression for a composite section: Type 2 uses 2.26√(E/Fy), and every
    ''' other type uses 0.15E/Fy. With E = 29000 and Fy = 50 these are about 54.4 and 87.0.
    ''' </summary>
    Public Function AISC_360_22_Composite_LamdaP_Compression(ByRef MyS As SteelBeam, ByRef MyXML As MyXML_Result) As Double
      Dim MyLamda As Double

      Select Case MyS.Type
        Case 2 'rectangular
          MyLamda = 2.26 * Sqrt(MyS.E / MyS.Fy)
          Call MyXML.Add_OneParameterMergeTwoParameterFractionWithExponent(Mod_Math.GREEK_Lamda, "p.comp", "2.26", "", "", "E", "", "f", "y", Round(MyLamda, 3), " ", "0.5")

        Case Else ' pipe and round/oval
          MyLamda = 0.15 * MyS.E / MyS.Fy
          Call MyXML.Add_OneParameterMergeTwoParameterFraction(Mod_Math.GREEK_Lamda, "p.comp", "0.15", "", "", "E", "", "f", "y", Round(MyLamda, 3), " ")

      End Select
      Return MyLamda

    End Function

  End Class

End Module
End Namespace
