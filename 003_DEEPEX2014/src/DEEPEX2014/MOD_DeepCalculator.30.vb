Option Strict On
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Public Sub Drive_Peck(ByVal MyN As Integer,
                          ByRef MyW As MOD_WallResults.WallResults,
                          ByVal MySide As Integer,
                          ByRef mClay As Double,
                          ByRef Use50PercentLimit As Boolean,
                          ByRef tempECHO As String,
                          ByRef MySpaceS As String,
                          ByRef UseSingleAlpha As Boolean,
                          ByRef AlphaSurDR As Double,
                          ByRef MyXML As MOD_XmlResults.MyXML_Result,
                          ByRef Soils As List(Of MODsoils.Soil),
                          ByRef MyI As MODprojectInfo.ProjectInformation,
                          ByRef OptSoftClayMethod As Integer)
        ' tLastSoil starts at -1 so the first node always prints a sample; DH holds depth in the
        ' loops and is later reused for the subgrade pressure.
        Dim i As Integer, tLastSoil As Integer = -1, H As Double, DH As Double, mGammaDH As Double, mSvL As Double
        Dim mPeckDH As Double, tR As Double
        Dim tS As String
        Dim AlphaM As Double = 1.0# 'if a single surcharge is used, then need to find a factor to reduce the pressure calculation 
        tempECHO &= MySpaceS & "* Peck pressures: 1st calculate active pressures " & vbNewLine
        ' Active pressures for this stage and side are computed before the integrals and Ppeck
        ' calls below.
        Drive_Ka(MyN, MyW, MySide)
        'Calculate AlphaM only for a simple supprt with a single surcharge
        If UseSingleAlpha And AlphaSurDR <> 0.0# Then AlphaM = 1 + Sin(AlphaSurDR)
        'calculate factors to convert Rankine active pressures into wedge analysis active 
        Dim ActivePresureIntegral_Wedge As Double, ActivePresureIntegral_Rankine As Double
        Dim iExc As Integer = MyW.RES.iExc(MyN)
        Dim iHalf As Integer
        Dim SvUR As Double
        If Not UseSingleAlpha Then
            ActivePresureIntegral_Wedge = Integrate_ActivePressures(MyW, MyN, 0, iExc, MySide)
            ActivePresureIntegral_Rankine = IntegrateCalculate_ActiveRankinePressures(MyW, MyN, 0, iExc, MySide)
            ' Example: a wedge integral of 120 over a Rankine integral of 100 gives AlphaM = 1.2;
            ' if the Rankine integral is zero or negative, AlphaM stays at 1.
            If ActivePresureIntegral_Rankine > 0 Then AlphaM = ActivePresureIntegral_Wedge / ActivePresureIntegral_Rankine
        End If
        ' H is the elevation drop from the surcharge node to the excavation node for this stage.
        H = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(MyW.RES.iExc(MyN))
        mGammaDH = H * 25 / 100
        MyXML.Add_SimpleText("Peck (1969) pressure calculations for stage: " & MyN)
        ' The factor is reported only when it differs from 1, with a wording that depends on how
        ' it was derived.
        If AlphaM <> 1.0# And UseSingleAlpha Then
            MyXML.Add_TwoParameterAdd("Pressure factor for slopped ground m", "slope", "1", "", "sin(" & GREEK_ALPHA & ")", "", CStr(Round(AlphaM, 3)), " (approximate factor)")
        ElseIf Not UseSingleAlpha And AlphaM <> 1.0# Then
            MyXML.Add_TwoParameterFractionExtended("Approximate pressure increase factor m", "slope", "F", "h.WedgeAnalysis", "", "F", "h.ActiveRankine", "", CStr(Round(AlphaM, 3)), " (approximation)", Round(ActivePresureIntegral_Wedge, 3), 1.0#, 1.0#, Round(ActivePresureIntegral_Rankine, 3))
            MyXML.Add_SimpleText("Note: m factor calculated from top of wall to excavation subgrade.")
        End If
        tempECHO &= MySpaceS & "* Peck pressures calculations follow " & vbNewLine
        If MySide = -1 Then
            ' SvUR is the rise in total vertical stress (SvTL) from the surcharge node down to
            ' subgrade on the left side.
            SvUR = MyW.SvTL(iExc, MyN) - MyW.SvTL(MyW.RES.iSUR(MyN), MyN)
            'equals yH in Peck and Ppeck in Tschebotarioff design figure 18.18 using steel sheet piles }
            mSvL = MyW.SvL(MyW.RES.iExc(MyN), MyN)
            tempECHO &= MySpaceS & "*     Effective stress at subgrade: gH = " & CStr(mSvL) & vbNewLine
            'reset excavation side values to zero
            For i = 0 To MyW.RES.iSUR(MyN)
                MyW.SpLI(i).R(MyN) = 0.0#
                MyW.SpLJ(i).R(MyN) = 0.0#
            Next i

            ' Mid node index, rounded by CInt to the nearest even integer on .5; for example iSUR
            ' = 2 and iExc = 7 give 4.5, which becomes 4.
            iHalf = CInt(MyW.RES.iSUR(MyN) + (MyW.RES.iExc(MyN) - MyW.RES.iSUR(MyN)) / 2)
            For i = MyW.RES.iSUR(MyN) To MyW.RES.iExc(MyN)
                tS = ""
                ' DH is the depth of node i below the surcharge node elevation, which is 0 at the
                ' first node.
                DH = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(i)
                ' Calling with False returns the pressure and fills tS with echo text; nothing is
                ' added to the XML.
                tR = Ppeck(MyW.SpLI(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, False, MyXML, MyI, SvUR, OptSoftClayMethod)
                MyW.SpLI(i).R(MyN) = tR
                ' A sample is written at each soil change, at subgrade and at the mid node. The
                ' second Ppeck call with True writes the detail to the XML, and its return value
                ' is not used.
                If tLastSoil <> MyW.SpLI(i).SoilIndex(MyN) Or i = MyW.RES.iExc(MyN) Or i = iHalf Then
                    tempECHO &= MySpaceS & "* Sample calculation at EL: " & Round(MyW.RES.EL(i), 3) & vbNewLine
                    tempECHO &= tS
                    tLastSoil = MyW.SpLI(i).SoilIndex(MyN)
                    MyXML.Add_SimpleText("Sample calculation at El. " & Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpLI(i).SoilIndex(MyN)).Name)
                    Ppeck(MyW.SpLI(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, True, MyXML, MyI, SvUR, OptSoftClayMethod)
                End If
                tS = ""
                ' J points are only set above subgrade, so the J entry at the subgrade node is
                ' left as it was.
                If i < MyW.RES.iExc(MyN) Then
                    tR = Ppeck(MyW.SpLJ(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, False, MyXML, MyI, SvUR, OptSoftClayMethod)
                    MyW.SpLJ(i).R(MyN) = tR
                    ' J samples are triggered only by a soil change, not by the mid or subgrade
                    ' node.
                    If tLastSoil <> MyW.SpLJ(i).SoilIndex(MyN) Then
                        tempECHO &= MySpaceS & "* Sample calculation at EL: " & Round(MyW.RES.EL(i), 3) & vbNewLine
                        tempECHO &= tS
                        tLastSoil = MyW.SpLJ(i).SoilIndex(MyN)
                        MyXML.Add_SimpleText("Sample calculation at El. " & Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpLJ(i).SoilIndex(MyN)).Name)
                        Ppeck(MyW.SpLJ(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, True, MyXML, MyI, SvUR, OptSoftClayMethod)
                    End If
                End If
                tS = ""
            Next i
            'remove tension cracks 
            i = MyW.RES.iSUR(MyN)
            ' The pressure at the surcharge node is forced to zero.
            MyW.SpLI(i).R(MyN) = 0.0#
            ' DH now holds the subgrade pressure, the lower limit for the nodes below.
            DH = MyW.SpLI(MyW.RES.iExc(MyN)).R(MyN)
            If MyW.RES.iExc(MyN) < MyW.Nd Then
                For i = MyW.RES.iExc(MyN) To MyW.Nd
                    MyW.SpLI(i).R(MyN) = System.Math.Max(DH, MyW.SpLI(i).R(MyN))
                    If i > MyW.RES.iExc(MyN) Then MyW.SpLJ(i).R(MyN) = MyW.SpLI(i).R(MyN)
                Next i
                MyW.SpLI(MyW.RES.iExc(MyN)).R(MyN) = DH 'reset subgrade value to original
                ' The last J point at the bottom node is zeroed.
                MyW.SpLJ(MyW.Nd).R(MyN) = 0.0#
            End If
        End If
        ' Same steps as the left side, using SvTR, SvR and the SpRI/SpRJ arrays; a MySide other
        ' than -1 or 1 leaves all pressure arrays untouched.
        If MySide = 1 Then
            ' Rise in right-side total vertical stress from the surcharge node to subgrade.
            SvUR = MyW.SvTR(MyW.RES.iExc(MyN), MyN) - MyW.SvTR(MyW.RES.iSUR(MyN), MyN)
            'equals yH in Peck and Ppeck in Tschebotarioff design figure 18.18 using steel sheet piles }
            mSvL = MyW.SvR(MyW.RES.iExc(MyN), MyN)
            tempECHO &= MySpaceS & "*     Effective stress at subgrade: gH = " & CStr(mSvL) & vbNewLine
            'reset excavation side values to zero
            For i = 0 To MyW.RES.iSUR(MyN)
                MyW.SpRI(i).R(MyN) = 0.0#
                MyW.SpRJ(i).R(MyN) = 0.0#
            Next i
            ' Mid node, rounded as on the left side.
            iHalf = CInt(MyW.RES.iSUR(MyN) + (MyW.RES.iExc(MyN) - MyW.RES.iSUR(MyN)) / 2)
            For i = MyW.RES.iSUR(MyN) To MyW.RES.iExc(MyN)
                DH = MyW.RES.EL(MyW.RES.iSUR(MyN)) - MyW.RES.EL(i)
                tS = ""
                ' Pressure is stored directly from Ppeck; this call writes no XML detail.
                MyW.SpRI(i).R(MyN) = Ppeck(MyW.SpRI(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, False, MyXML, MyI, SvUR, OptSoftClayMethod)
                If tLastSoil <> MyW.SpRI(i).SoilIndex(MyN) Or i = MyW.RES.iExc(MyN) Or i = iHalf Then
                    tempECHO &= MySpaceS & "* Sample calculation at EL: " & Round(MyW.RES.EL(i), 3) & vbNewLine
                    tempECHO &= tS
                    tLastSoil = MyW.SpRI(i).SoilIndex(MyN)
                    MyXML.Add_SimpleText("Sample calculation at El. " & Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpRI(i).SoilIndex(MyN)).Name)
                    Ppeck(MyW.SpRI(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, True, MyXML, MyI, SvUR, OptSoftClayMethod)
                End If
                tS = ""
                ' J points above subgrade only; samples appear only on a soil change.
                If i < MyW.RES.iExc(MyN) Then
                    MyW.SpRJ(i).R(MyN) = Ppeck(MyW.SpRJ(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, False, MyXML, MyI, SvUR, OptSoftClayMethod)
                    If tLastSoil <> MyW.SpRJ(i).SoilIndex(MyN) Then
                        tempECHO &= MySpaceS & "* Sample calculation at EL: " & Round(MyW.RES.EL(i), 3) & vbNewLine
                        tempECHO &= tS
                        tLastSoil = MyW.SpRJ(i).SoilIndex(MyN)
                        MyXML.Add_SimpleText("Sample calculation at El. " & Round(MyW.RES.EL(i), 3) & MyI.UnitS & ", soil type: " & Soils(MyW.SpRJ(i).SoilIndex(MyN)).Name)
                        Ppeck(MyW.SpRJ(i), MyN, mSvL, DH, H, mPeckDH, mClay, Use50PercentLimit, tS, MySpaceS & vbTab, AlphaM, AlphaSurDR, True, MyXML, MyI, SvUR, OptSoftClayMethod)
                    End If
                    tS = ""
                End If
            Next i
            'remove tension cracks 
            i = MyW.RES.iSUR(MyN)
            ' Surcharge node pressure is set to zero.
            MyW.SpRI(i).R(MyN) = 0.0#
            ' Subgrade pressure kept as the floor for deeper nodes.
            DH = MyW.SpRI(MyW.RES.iExc(MyN)).R(MyN)
            If MyW.RES.iExc(MyN) < MyW.Nd Then
                For i = MyW.RES.iExc(MyN) To MyW.Nd
                    MyW.SpRI(i).R(MyN) = System.Math.Max(DH, MyW.SpRI(i).R(MyN))
                    If i > MyW.RES.iExc(MyN) Then MyW.SpRJ(i).R(MyN) = MyW.SpRI(i).R(MyN)
                Next i
                MyW.SpRI(MyW.RES.iExc(MyN)).R(MyN) = DH
                ' The bottom J point is cleared.
                MyW.SpRJ(MyW.Nd).R(MyN) = 0.0#
            End If
        End If
    End Sub
End Module
End Namespace
