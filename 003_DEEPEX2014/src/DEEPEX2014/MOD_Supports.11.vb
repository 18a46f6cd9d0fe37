' Computes the geotechnical pull-out strength of the reinforcement at index MyN in this support.
' SetSoilReinfSkinFrictionsAtEachNode first settles the safety factor and the effective width from
' Return_b_Geo. It then computes the ultimate shear resistance qU at each node along v.Xi/v.Zi and
' integrates it from the far end back to node 0 into cumulative forces sFu. It reads the force at
' distance v.Linteresect and stores PultGEO, PallGEO and FS_GEO for MyN, reporting the steps to
' MyXML.
Namespace DEEPEX2014
Partial Module MOD_Supports

    Partial Public Class Support

        ''' <summary>
        ''' Node arrays in v run from 0 to the upper bound of v.Xi. Nodes 0 and 1 are given zero
        ''' resistance here, and the per-node loop starts at node 2.
        ''' </summary>
        Public Sub SetSoilReinfSkinFrictionsAtEachNode(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep, ByRef v As MOD_SoilReinforcement.SoilReinforcementStageResult, ByRef MyXML As MOD_XmlResults.MyXML_Result)
            Dim r, nNodes, nStages, nLayers As Integer
            Dim BottomElevaiton As Double
            Dim dFacetoZone As Double = 1000.0#
            Dim ConvFL As Double
            Dim tempsoil As Soil
            Dim FSNAILS_GEO As Double = 1.0#

            If DS.ProjectInfo.UnitSystem = 1 Then
                dFacetoZone = 1.0# / DS.ProjectInfo.ConvC
                ConvFL = 0.144 ' SQ.FT to SQ.IN
            Else
                dFacetoZone = 1.0# / DS.ProjectInfo.ConvC
                ConvFL = DS.ProjectInfo.ConvC
                If DS.ProjectInfo.UnitSystem = 5 Then ConvFL *= 10000.0#
            End If

            nLayers = DS.SoilReinforcements.Count - 1
            nNodes = v.Xi.GetUpperBound(0)
            nStages = DS.GetNumberOfStages

            'lineload stuff
            v.qU(0) = 0.0#
            v.qU(1) = 0.0#

            ' Builds an equivalent boring at node 1's x. MyB and MySoils are passed by reference,
            ' and the per-node soil lookups below read them.
            If UseCustomLineMode Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, v.Xi(1), DS, MyB, MySoils, P3)

            ' The safety factor is overridden in order, so the last matching rule wins. The stage
            ' option comes first, then the stage parameter when Mode > 0, then the soil code's
            ' skin factor or its test-based factor, and finally the slope code's nail factor when
            ' UseSlopeCodeB is set.
            FSNAILS_GEO = DS.Staging(MOD_DrawDeepEX2D.nWINDEX).S(MyN).SoilReinforcementOpts.FS_GEO

            If DS.Staging(MOD_DrawDeepEX2D.nWINDEX).S(MyN).SoilReinforcementOpts.Mode > 0 Then FSNAILS_GEO = SoilReinfStageParam(MyN).FS_GEO

            If DS.Staging(MOD_DrawDeepEX2D.nWINDEX).S(MyN).SoilCode_Use = True Then
                FSNAILS_GEO = tempUserCode.S(0).F_Qskin
                If DS.SlopeSR(0).SoilNails_UseQskinTests = True Then FSNAILS_GEO = tempUserCode.S(0).F_QskinNailsTests

                If UseSlopeCodeB = True Then
                    FSNAILS_GEO = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_QskinNails
                    If DS.SlopeSR(0).SoilNails_UseQskinTests = True Then FSNAILS_GEO = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_QskinNailsTests
                End If
            End If

            Dim PW, u_At_X, yS As Double

            ' A zero width falls back to the spacing S, and any width is capped at S. This keeps
            ' b/S between 0 and 1 for the density check and the line-load conversion.
            Dim b_Geo As Double = Return_b_Geo(DS, P3)
            If b_Geo = 0.0# Then b_Geo = S
            b_Geo = Math.Min(b_Geo, S)

            Dim FstarScaleSteelStrip, FstarScaleSoilNail As Double

            ' Steel-strip scale factors are 1.0, 0.8 and 0.6 for types 8, 9 and 10, and the
            ' soil-nail factor starts at 2.0 for all three.
            Select Case Type
                Case 8
                    FstarScaleSteelStrip = 1.0#
                    FstarScaleSoilNail = 2.0#
                Case 9
                    FstarScaleSteelStrip = 0.8
                    FstarScaleSoilNail = 2.0#
                Case 10
                    FstarScaleSteelStrip = 0.6
                    FstarScaleSoilNail = 2.0#
            End Select

            BottomElevaiton = DS.Staging(0).MyWall.X

            Dim DelS, DistS, T1, T2 As Double

            SetSoilReinforcementSurchargeVal(v, MyN, DS.Staging(WallIndex).S(MyN), DS.Staging(WallIndex).MyWall, DS, P3, 1.0#, DS.Staging(WallIndex).Wres, WallIndex, DS.Staging(WallIndex).S(MyN).Water, MySoils, tempUserCode, 0, False, 1.0#, True, DS.Staging(WallIndex).S(MyN).DR_Side, True)

            ' Example: b_Geo = 0.7 and S = 1.0 give 0.7 > 0.65, so the 2.0 factor drops to 1.0 for
            ' every node.
            If (b_Geo / S > 0.65) Then
                FstarScaleSoilNail = 1.0#

                MyXML.Add_SimpleEqual("v", "c", "1", " side factor densely spaced at b/S greater than 0.65. Reinforcement behaves in continuous way in MSE mass.")
            End If

            Dim QLy As Double

            For r = 2 To nNodes

                PW = Water_EL(MyN, v.Xi(r), DS, 0, DS.Staging(0).S(MyN))
                u_At_X = Water_UatXYZ(MyN, DS, v.Xi(r), v.Zi(r), 0.0#, DS.ProjectInfo)
                ' The friction angle, cohesion and undrained strength come from the soil found at
                ' the node's own x and z. A zero Cu is replaced by 4.0.
                tempsoil = ModMain.SoilAt_XYZ(MyN, v.Xi(r), v.Zi(r), DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodeB, True, P3.Slabs, P3, 0.0#)

                yS = Y_SurfaceGeneral(MyN, v.Xi(r), DS, P3)

                v.fr(r) = tempsoil.FR
                v.coh(r) = tempsoil.c
                v.Cu(r) = tempsoil.Cu
                If v.Cu(r) = 0.0# Then v.Cu(r) = 4.0#

                ' The version that writes calculation steps to MyXML is used only at the first
                ' computed node and the last node. Type 8 uses the strip-specific F* with the node
                ' depth and surface elevation yS.
                If r = 2 Or r = nNodes Then
                    MyXML.Add_SimpleText("Simple geotechnical support calculations for support at x=" & Math.Round(v.Xi(r), 3) & " EL=" & Math.Round(v.Zi(r), 3))

                    If Type = 8 Then
                        v.Fstar(r) = MOD_SoilReinforcement.SoilReinforcement.Fstar_CalcWithCalc(P3.SteelStrips(Index), v.Zi(r), v.fr(r), yS, v.Cu(r), True, MyXML)
                    Else
                        v.Fstar(r) = MOD_SoilReinforcement.SoilReinforcement.Fstar_CalcWithCalc(v.fr(r), True, MyXML)
                    End If
                Else
                    If Type = 8 Then
                        v.Fstar(r) = MOD_SoilReinforcement.SoilReinforcement.Fstar_Calc(P3.SteelStrips(Index), v.Zi(r), v.fr(r), yS, v.Cu(r), True)
                    Else
                        v.Fstar(r) = MOD_SoilReinforcement.SoilReinforcement.Fstar_Calc(v.fr(r), True)
                    End If
                End If

                v.Sv(r) = SVE(P3.Slabs, MyN, v.Xi(r), v.Zi(r), u_At_X, 0.0#, MyB, False, DS.ProjectInfo.UnitSystem, MySoils, DS, False, UseCustomLineMode, tempUserCode, True, P3)

                ' DelS is the horizontal node spacing, so the line load is spread over that
                ' spacing and scaled by b_Geo/S. Example: QLy 10, b_Geo 0.05, DelS 0.5 and S 1
                ' give 10*0.05/(0.5*1) = 1.0. Coincident x values leave QLy at zero and avoid
                ' dividing by zero.
                DelS = Math.Abs(v.Xi(r) - v.Xi(r - 1))
                QLy = 0.0#
                If DelS > 0.0# Then QLy = v.QLy(r) * b_Geo / (DelS * S) 'lineload stress added

                ' Example: F* 0.5 with scales 2.0 and 1.0 on stresses 100 + 10 + 0 gives qU =
                ' 0.5*2*110 = 110.
                v.qU(r) = v.Fstar(r) * FstarScaleSoilNail * FstarScaleSteelStrip * (v.Sv(r) + v.Qy(r) + QLy)

                If r = 2 Or r = nNodes Then
                    MyXML.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "scale", CStr(Math.Round(FstarScaleSteelStrip, 3)), " scale correction factor automatically selected per AASHTO")
                    MyXML.Add_SimpleEqual("V", "c", CStr(Math.Round(FstarScaleSoilNail, 3)), " area factor")
                    MyXML.Add_SimpleEqual(Mod_Math.GREEK_Sigma, "v.eff", CStr(Math.Round(v.Sv(r), DS.ProjectInfo.RoundF + 2)), DS.ProjectInfo.UnitS)
                    MyXML.Add_SimpleEqual("q", "z", CStr(Math.Round(v.Qy(r), DS.ProjectInfo.RoundF + 2)), DS.ProjectInfo.UnitS & " surcharge")
                    MyXML.Add_SimpleEqual("q", "L", CStr(Math.Round(QLy, DS.ProjectInfo.RoundF + 2)), DS.ProjectInfo.UnitS & " line load converted to stress")
                    MyXML.Add_FiveParameterAdd("q", "u", "F*", "calc", "", "", "Vc v", "A", "", "(", Mod_Math.GREEK_Sigma, "v.eff", "", "+", "q", "z", "", "+", "qL)", "", "", CStr(Math.Round(v.qU(r), DS.ProjectInfo.RoundF + 2)), DS.ProjectInfo.UnitS & " ult. shear resistance")
                End If

                ' Negative PL on the soil object returned for this node is clamped to zero.
                If tempsoil.PL < 0.0# Then tempsoil.PL = 0.0#
            Next

            'now integrate to find total force (F) at the end of each sub section
            v.sFu(nNodes) = 0.0#
            DistS = 0.0#

            ' Trapezoidal integration runs from the far end inward over the true x-z segment
            ' length, so sFu(r) is the resistance from node r to the end. Example: length 1, qU 10
            ' and 20, b_Geo 0.1 give 1*(10+20)*0.1/2 = 1.5 added.
            For r = nNodes - 1 To 0 Step -1
                DelS = Math.Sqrt((v.Xi(r) - v.Xi(r + 1)) ^ 2 + (v.Zi(r) - v.Zi(r + 1)) ^ 2)
                v.sFu(r) = v.sFu(r + 1) + DelS * (v.qU(r + 1) + v.qU(r)) * b_Geo / 2.0#
            Next

            MyXML.Add_SimpleText("Integrating shear resistance along georeinforcement to find ultimate geotech strength.")

            MyXML.Add_SimpleEqual("b", "geo", CStr(Math.Round(b_Geo, 3)), DS.ProjectInfo.UnitL & " reinforcement horizontal width")
            T1 = 0.0#
            T2 = 0.0#
            MyXML.Add_SimpleEqual("L", "intersection", CStr(Math.Round(v.Linteresect, 3)), " from face to max force (equivalent free length)")
            MyXML.Add_SimpleEqual("L", "e", CStr(Math.Round(Lfree + Lfix - v.Linteresect, 3)), " approximate effective length beyond intersection")

            ' The walk goes inward from the far end, and T2 keeps the distance of node r+1. The
            ' first node at or inside Linteresect is then interpolated between its own force and
            ' node r+1's. Node 0 has distance 0, so a non-negative Linteresect always ends the
            ' loop. A negative one leaves T1 at zero.
            For r = nNodes - 1 To 0 Step -1
                'convert z elevation to distance
                DistS = Math.Sqrt((v.Xi(r) - v.Xi(0)) ^ 2 + (v.Zi(r) - v.Zi(0)) ^ 2)

                If DistS <= v.Linteresect Then
                    T1 = Mod_Math.Find_VALinBetweenX(v.Linteresect, DistS, v.sFu(r), T2, v.sFu(r + 1))

                    MyXML.Add_TwoParameterMultiply("P", "ult.geo", "q", "u.ave.Le", "L", "e", CStr(Math.Round(T1, DS.ProjectInfo.RoundF)), DS.ProjectInfo.UnitF & " approximate capacity equation")
                    Exit For
                End If
                T2 = DistS
            Next

            ' The allowable strength is the ultimate value divided by the safety factor chosen
            ' above.
            PultGEO(MyN) = T1
            PallGEO(MyN) = PultGEO(MyN) / FSNAILS_GEO

            FS_GEO(MyN) = FSNAILS_GEO

            MyXML.Add_SimpleEqual("P", "ult.geo", CStr(Math.Round(T1, DS.ProjectInfo.RoundF)), DS.ProjectInfo.UnitF & " ultimate geotech strength")
            MyXML.Add_SimpleEqual("FS", "geo", CStr(Math.Round(FSNAILS_GEO, 3)), " safety factor on geotech strength")

            MyXML.Add_FractionSimple("P", "des.geo", "", "P", "Ult.geo", "", "", "FS", "geo", "", "", CStr(Math.Round(PallGEO(MyN), DS.ProjectInfo.RoundF)), DS.ProjectInfo.UnitF & " design geotech strength")
        End Sub

        ''' <summary>
        ''' The effective width is computed only for types 1, 2 and 8, and every other type returns
        ''' zero, which the caller replaces with S. For types 1 and 2, continuous supports use the
        ''' full spacing S. Non-continuous ones use the smaller of MyWidth and S, with zero falling
        ''' back to S.
        ''' </summary>
        Public Function Return_b_Geo(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Double
            Dim b_Geo As Double

            Select Case Type
                Case 1, 2
                    If Not IsContinuous Then
                        b_Geo = Math.Min(MyWidth, S)
                        If b_Geo = 0.0# Then b_Geo = S
                    Else
                        b_Geo = S
                    End If
                Case 8
                    ' The strip width b is converted with ConvDX before it is compared with S.
                    b_Geo = P3.SteelStrips(Index).b * DS.ProjectInfo.ConvDX
                    b_Geo = Math.Min(b_Geo, S)
                    If b_Geo = 0.0# Then b_Geo = S
            End Select

            Return b_Geo
        End Function

    End Class

End Module

End Namespace
