' Computes the ultimate pull-out capacity of a tieback's fixed length and applies load factors and
' envelopes to wall and support results. Tieback_CAPG places nodes along the bond, looks up soil,
' water and stress at each one, and integrates the skin resistance with the trapezoid rule,
' calling TB_Adhesion to scale cohesion. Multiply_WallMV runs Multiply_WallM and Multiply_WallV
' over each stage column, and Multiply_SupportF_ALL runs Multiply_SupportR over each support and
' stage, both using factors from the selected case of a soil code.
' Copy_EnvelopesToSupportReactions writes the governing envelope into support reactions, and
' SetUP_AllStageStatistics sizes or clears each stage's statistics, with reaction arrays sized by
' support count.
Imports System.Collections.Generic
Imports DeepEx2014.ModMain
Imports DeepEx2014.MODeight
Imports System.Math
Imports System.Windows.Forms 'IMPORTS form
Imports DeepEx2014.MOD_BoringClass
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports DeepEx2014.MOD_DesignSectionClass
Imports DeepEx2014.MOD_PileClass
Imports DeepEx2014.MOD_StageClass
Imports DeepEx2014.MOD_SoilCodes
Imports DeepEx2014.MOD_WallResults
Imports DeepEx2014.MOD_WallTemplate
Imports DeepEx2014.MOD_Supports
Imports DeepEx2014.MOD_Interity
Imports DeepEx2014.MOD_LayerLinesClass
Imports DeepEx2014.MOD_Tiebacks
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Returns the bond capacity of support MyTB. The function's implicit return value starts at 0,
    ''' so the += sums below accumulate from zero. Arrays run 0 to nF, giving nF+1 nodes, with node
    ''' 0 at the start of the fixed length.
    ''' </summary>
    Public Function Tieback_CAPG(ByVal MyN As Integer, ByRef MyTB As Support, ByRef MyST As Stage, ByRef GWT As GroundWaterStageData, ByRef myW As WallInstance, ByRef MyBB As Boring, ByVal nF As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseSoilBonds As Boolean, ByRef TBsection As Tieback, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef tempECHO As String, ByRef Wres As WallResults, ByRef P3 As Project3D_Deep) As Double
        Dim MyBB1 As New Boring(True, False)
        ' The equivalent-boring calls at each node receive this copy, MyBB1, rather than the
        ' caller's MyBB.
        MyBB.CopyTo(MyBB1, False, False) 'difference for CUT is considering submerged section isntead of EOP, otherwise LOAD is TOF
        ' Per node: X and Z are coordinates, Dz the bond diameter, FR and C the friction and
        ' cohesion resistance, Ko the stress returned by SVE, SVm that stress times the layer Ko,
        ' and Tav the averaged normal stress.
        Dim X(nF) As Double
        Dim Z(nF) As Double
        Dim Dz(nF) As Double
        Dim FR(nF) As Double
        Dim C(nF) As Double
        Dim SVm(nF) As Double
        Dim SVp(nF) As Double
        Dim Ko(nF) As Double
        Dim Tav(nF) As Double
        Dim qp As Double
        Dim F_LRF As Double
        Dim b As Integer
        Dim Thick As Double
        Dim SV As Double
        Dim u As Integer
        Dim MyS As Soil
        Dim MyS1 As Soil
        Dim FRMultiplier As Double
        Dim CMultiplier As Double
        Dim InSoilType1 As Integer
        Dim InSoilType0 As Integer
        Dim ALPHA As Double
        Dim ADHESION As Double

        ' Both unit branches below replace this with 1/ConvC, so dividing cohesion by F_LRF
        ' multiplies it by ConvC.
        F_LRF = 1000.0R ' factor to get KPA for the output load
        If MyU = 1 Then
            F_LRF = 1 / DS.ProjectInfo.ConvC
            Thick = 0.144 'm is the regular thickness of the load assumed, or 6 inch of actual thickness
        Else
            F_LRF = 1 / DS.ProjectInfo.ConvC
            ' For other unit systems the thickness factor is ConvC, scaled a further 10000 times
            ' when MyU is 5.
            Thick = DS.ProjectInfo.ConvC
            If MyU = 5 Then Thick *= 10000
        End If
        ' ALPHA sets the direction in which nodes step along the bar from the end of the free
        ' length.
        ALPHA = (MyTB.Angle * PI) / 180 'Angle in radiants

        ' Without soil bonds, capacity comes either from a user bond pressure or from friction and
        ' cohesion built from the stresses at each node.
        If UseSoilBonds = False Then
            If MyTB.Type = 0 And TBsection.IsPressured Then  'ANCHORS
                ' Perimeter times pressure times fixed length: with Dfix/ConvLD = 0.15, pressure
                ' 100 and Lfix 10, this gives π×0.15×100×10 ≈ 471, then times Thick.
                Tieback_CAPG = (PI * (TBsection.Dfix / DS.ProjectInfo.ConvLD) * TBsection.Pressure * MyTB.Lfix * Thick) 'WORK
                tempECHO &= "User pressure bond (tieback section): qU= " & TBsection.Pressure
            Else
                'SOILNAIL
                If MyTB.Type = 0 Then  'ANCHORs CAPG per unit thickness
                    ' Node 0 is where the free length ends, Lfree back from the head along ALPHA,
                    ' so for an angle between 0 and 90 degrees both coordinates decrease.
                    X(0) = MyTB.X - MyTB.Lfree * Cos(ALPHA)
                    Z(0) = MyTB.Z - MyTB.Lfree * Sin(ALPHA)
                    ' The water elevation and pore pressure at the node are passed to SVE, whose
                    ' result is stored in Ko(0).
                    Dim WS As Double = Water_EL(MyN, GWT, X(0), myW.X, DS.Staging(0).S(MyN))
                    Dim WP As Double = Water_UatXYZ(MyN, GWT, myW, MyST, MyST, X(0), Z(0), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
                    ' With custom layer lines, the working boring is regenerated at this X so that
                    ' the soil and layer lookups below use layers for this position.
                    If UseCustomLineMode Then
                        DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X(0), DS, MyBB1, MySoils, P3)
                    End If
                    'MOD 10 2018 - I add here the concrete sections
                    Ko(0) = SVE(P3.Slabs, MyN, X(0), Z(0), WS, WP, MyST, MyBB1, myW, True, MyU, MySoils, DS, True, False, SoilCodes(0), False, P3)

                    Dz(0) = TBsection.Dfix / DS.ProjectInfo.ConvLD
                    ' qp is the spacing between nodes: Lfix 10 with nF 5 gives segments of 2.
                    qp = (MyTB.Lfix / nF) 'length of each node

                    'SETUP LIMITS (UP-DOWN)
                    MyS = SoilAt_XYZ(MyN, X(0), Z(0), MyST, MyBB1, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, P3.Slabs, P3)
                    u = LayerAt_XYZ(MyN, X(0), Z(0), MyST, MyBB1, myW, DS, False, P3.Soils, P3)
                    ' A negative layer index gives SVm of 0 instead of indexing MyLayers.
                    If u >= 0 Then
                        SVm(0) = Ko(0) * MyBB1.MyLayers(u).Ko 'Muh
                    Else
                        SVm(0) = 0
                    End If
                    ' Half the sum of the cosine part of the SVE stress and twice the sine part of
                    ' SVm: with stress 100, layer Ko 0.5 and α 30°, (86.6 + 25 + 25)/2 = 68.3.
                    Tav(0) = (Abs(Ko(0) * Cos(ALPHA)) + Abs(SVm(0) * Sin(ALPHA)) + Abs(SVm(0) * Sin(ALPHA))) / 2
                    ' This first FR(0) includes cohesion; it is replaced below by separate
                    ' friction and cohesion values.
                    FR(0) = Tav(0) * Tan(MyS.FR * PI / 180) + MyS.C / F_LRF
                    tempECHO &= " Integral sv.eff at each node" & TBsection.Pressure

                    'ENHANCEMENTS
                    'Add pressure bond
                    If TBsection.UseC_mult Then CMultiplier = TBsection.Cmult Else CMultiplier = 1.0R
                    ' A multiplier left off stays at 1, so it does not change the node values.
                    If TBsection.UseDFR_mult Then FRMultiplier = TBsection.DFRmult Else FRMultiplier = 1.0R
                    If CMultiplier <> 1.0R Then tempECHO &= " x Cmult(" & Math.Round(CMultiplier, 3) & ")"
                    If FRMultiplier <> 1.0R Then tempECHO &= " x FRmult(" & Math.Round(FRMultiplier, 3) & ")"
                    If TBsection.UseAdhesionFactors Then tempECHO &= " x adhesion factors"

                    'SETUP LIMITS (UP-DOWN)
                    b = 0
                    'CALCULATE FRIC at each C(B) node UP
                    WS = Water_EL(MyN, GWT, X(B), myW.X, DS.Staging(0).S(MyN))
                    ' VB names are not case sensitive, so B is the b just set to 0, and node 0 is
                    ' evaluated again, this time with tempUserCode passed to SVE.
                    WP = Water_UatXYZ(MyN, GWT, myW, MyST, MyST, X(B), Z(B), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
                    If UseCustomLineMode Then
                        DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X(B), DS, MyBB1, MySoils, P3)
                    End If
                    'MOD 10 2018 - I add here the concrete sections
                    Ko(B) = SVE(P3.Slabs, MyN, X(B), Z(B), WS, WP, MyST, MyBB1, myW, True, MyU, MySoils, DS, True, False, tempUserCode, True, P3)

                    Dz(B) = Dz(0)
                    MyS = SoilAt_XYZ(MyN, X(B), Z(B), MyST, MyBB1, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, P3.Slabs, P3) 'side 1, upgradient for sliding wedge analaysis
                    u = LayerAt_XYZ(MyN, X(B), Z(B), MyST, MyBB1, myW, DS, False, P3.Soils, P3)
                    If u >= 0 Then
                        SVm(0) = Ko(0) * MyBB1.MyLayers(u).Ko 'Muh
                    Else
                        SVm(0) = 0
                    End If
                    'ADHESION OVERRIDE (this is the most layered projects, after that I can use otherwise the "major soil type" for the user cohesion)
                    ADHESION = 1.0R
                    ' The adhesion factor applies only to cohesive soil; for C of 0 or less,
                    ' ADHESION stays at 1.
                    If MyS.C > 0 Then
                        If TBsection.UseAdhesionFactors Then ADHESION = TB_Adhesion(TBsection, MyS.C / F_LRF)
                    End If

                    'CALCULATE FRIC at each C(B) node
                    Tav(B) = (Abs(Ko(B) * Cos(ALPHA)) + Abs(SVm(B) * Sin(ALPHA)) + Abs(SVm(B) * Sin(ALPHA))) / 2
                    ' Friction now leaves out cohesion, which goes into C(B) so that the adhesion
                    ' factor and Cmult act on cohesion alone.
                    FR(B) = FRMultiplier * Tav(B) * Tan(MyS.FR * PI / 180)
                    'WP work in linear total friction and cohesion model
                    C(B) = ADHESION * CMultiplier * MyS.C / F_LRF

                    ' Each pass places the next node and repeats the water, boring, stress, soil
                    ' and layer lookups before adding one segment to the capacity.
                    For B = 1 To nF 'C is the free node that become the descending end of the bond system
                        ' Node B lies B segments past node 0, so the last node, nF, is Lfix from
                        ' node 0 along the bar.
                        X(B) = X(0) - qp * Cos(ALPHA) * (B) 'coordinate X of the Bth fixed node
                        Z(B) = Z(0) - qp * Sin(ALPHA) * (B) 'coordinate Z of the Bth fixed node
                        WS = Water_EL(MyN, GWT, X(B), myW.X, DS.Staging(0).S(MyN))
                        WP = Water_UatXYZ(MyN, GWT, myW, MyST, MyST, X(B), Z(B), 0, MyU, DS.ProjectInfo, DS, Wres, P3)
                        If UseCustomLineMode Then
                            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X(B), DS, MyBB1, MySoils, P3)
                        End If
                        'MOD 10 2018 - I add here the concrete sections
                        Ko(B) = SVE(P3.Slabs, MyN, X(B), Z(B), WS, WP, MyST, MyBB1, myW, True, MyU, MySoils, DS, True, False, SoilCodes(0), False, P3)

                        Dz(B) = Dz(0)
                        MyS = SoilAt_XYZ(MyN, X(B), Z(B), MyST, MyBB1, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, P3.Slabs, P3)

                        u = LayerAt_XYZ(MyN, X(B), Z(B), MyST, MyBB1, myW, DS, False, P3.Soils, P3)
                        ' Nodes outside any layer get no lateral stress, leaving only the cosine
                        ' term in Tav.
                        If u >= 0 Then
                            SVm(B) = Ko(B) * MyBB1.MyLayers(u).Ko
                        Else
                            SVm(B) = 0
                        End If

                        'CALCULATE CAPG
                        'SETUP LIMITS (UP-DOWN)
                        'CALCULATE FRIC at each C(B) node UP

                        'ADHESION ENHACEMENT
                        ADHESION = 1.0R
                        If MyS.C > 0 Then
                            ' Cohesion is converted with F_LRF before the lookup, so the Clim
                            ' thresholds of the tieback section are compared in output units.
                            If TBsection.UseAdhesionFactors Then ADHESION = TB_Adhesion(TBsection, (MyS.C / F_LRF)) 'adhesion factor per unit length
                        End If

                        Tav(B) = (Abs(Ko(B) * Cos(ALPHA)) + Abs(SVm(B) * Sin(ALPHA)) + Abs(SVm(B) * Sin(ALPHA))) / 2
                        FR(B) = FRMultiplier * Tav(B) * Tan(MyS.FR * PI / 180)
                        C(B) = ADHESION * CMultiplier * MyS.C / F_LRF
                        'END WORK
                        Tieback_CAPG += (PI * qp * ((FR(B - 1) + C(B - 1)) * Dz(B - 1) + (FR(B) + C(B)) * Dz(B)) / 2) 'WORK
                    Next B
                End If
            End If
        ElseIf UseSoilBonds Then
            ' With soil bonds, each node's unit resistance is the soil's own bond value, and no
            ' stress calculation is made.
            tempECHO &= " From qSkin.ultimate each soil type"
            X(0) = MyTB.X - MyTB.Lfree * Cos(ALPHA)
            Z(0) = MyTB.Z - MyTB.Lfree * Sin(ALPHA)
            Dz(0) = TBsection.Dfix / DS.ProjectInfo.ConvLD
            qp = (MyTB.Lfix / nF) 'length of each node

            If UseCustomLineMode Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X(0), DS, MyBB1, MySoils, P3)
            End If

            'SETUP LIMITS (UP-DOWN)
            'CALCULATE FRIC at each C(B) node UP
            MyS = SoilAt_XYZ(MyN, X(0), Z(0), MyST, MyBB1, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, P3.Slabs, P3)
            u = LayerAt_XYZ(MyN, X(0), Z(0), MyST, MyBB1, myW, DS, False, P3.Soils, P3)
            ' Nodes in no layer get zero bond; this value is set again below for node 0 with the
            ' concrete-wall check.
            If u >= 0 Then
                FR(0) = MyS.Bond
            Else
                FR(0) = 0
            End If

            b = 0
            Dz(b) = Dz(0)
            If UseCustomLineMode Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X(b), DS, MyBB1, MySoils, P3)
            End If
            MyS = SoilAt_XYZ(MyN, X(b), Z(b), MyST, MyBB1, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, P3.Slabs, P3)
            u = LayerAt_XYZ(MyN, X(b), Z(b), MyST, MyBB1, myW, DS, False, P3.Soils, P3)
            If u >= 0 Then
                FR(b) = MyS.Bond
                ' Section types 3 and 4 use the soil's concrete-wall bond in place of its ordinary
                ' bond.
                If TBsection.Type = 3 Or TBsection.Type = 4 Then
                    'construction joints or continous wall
                    FR(b) = MyS.BondConcreteWalls
                End If
            Else
                FR(b) = 0
            End If
            ' Reset before the node loop so the segment sums start from zero.
            Tieback_CAPG = 0

            For b = 1 To nF 'C is the free node that become the descending end of the bond system
                X(b) = X(0) - qp * Cos(ALPHA) * (b) 'coordinate X of the Bth fixed node
                Z(b) = Z(0) - qp * Sin(ALPHA) * (b) 'coordinate Z of the Bth fixed node
                Dz(b) = Dz(0)
                If UseCustomLineMode Then
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, X(b), DS, MyBB1, MySoils, P3)
                End If
                MyS = SoilAt_XYZ(MyN, X(b), Z(b), MyST, MyBB1, myW, MySoils, tempUserCode, False, DS, False, UseSlopeCodeB, False, P3.Slabs, P3)

                u = LayerAt_XYZ(MyN, X(b), Z(b), MyST, MyBB1, myW, DS, False, P3.Soils, P3)
                If u >= 0 Then
                    FR(b) = MyS.Bond
                    If TBsection.Type = 3 Or TBsection.Type = 4 Then
                        'construction joints or continous wall
                        FR(b) = MyS.BondConcreteWalls
                    End If
                Else
                    FR(b) = 0
                End If
                'CALCULATE CAPG
                Tieback_CAPG += (PI * qp * (FR(b - 1) * Dz(b - 1) + FR(b) * Dz(b)) / 2) 'WORK
            Next b
            ' In this branch, Thick scales the whole bond integral, as it does the user-pressure
            ' result.
            Tieback_CAPG = Tieback_CAPG * Thick
        End If
    End Function

    ''' <summary>
    ''' Interpolates the adhesion factor linearly between the two cohesion limits and holds it at
    ''' aC1 or aC2 outside them. With Clim1 25, Clim2 75, aC1 1.0, aC2 0.5 and c 50, the result is
    ''' 1.0 + 25×(−0.5)/50 = 0.75. If Clim1 equals Clim2, the middle test can never pass, so no
    ''' division by zero occurs.
    ''' </summary>
    Public Function TB_Adhesion(ByRef TB As Tieback, ByVal c As Double) As Double
        If TB.UseAdhesionFactors Then
            If c <= TB.Clim1 Then TB_Adhesion = TB.aC1
            If c > TB.Clim1 And c <= TB.Clim2 Then TB_Adhesion = TB.aC1 + (c - TB.Clim1) * (TB.aC2 - TB.aC1) / (TB.Clim2 - TB.Clim1)
            If c > TB.Clim2 Then TB_Adhesion = TB.aC2
        Else
            TB_Adhesion = 1.0R
        End If
    End Function

    ''' <summary>
    ''' Scales the moment of every wall node in stage column MyN by FS. Any exception is swallowed,
    ''' leaving the nodes already scaled as they are.
    ''' </summary>
    Public Sub Multiply_WallM(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef FS As Double)
        Try
            Dim B As Integer
            For B = 0 To MyW.RES.M.GetUpperBound(0)
                MyW.RES.M(B, MyN) *= FS
            Next B
        Catch ex As Exception
        End Try
    End Sub
    Public Sub Multiply_WallV(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef FS As Double)
        Try
            Dim B As Integer
            ' The row count comes from the moment array, so VI and VJ need at least as many rows;
            ' otherwise the exception stops the loop partway.
            For B = 0 To MyW.RES.M.GetUpperBound(0)
                MyW.RES.VI(B, MyN) *= FS
                MyW.RES.VJ(B, MyN) *= FS
            Next B
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Applies the wall factor F_Wall of the selected case to the moments and shears of each stage
    ''' column, that is, dimension 1 of the moment array.
    ''' </summary>
    Public Sub Multiply_WallMV(ByRef MyW As WallResults, ByRef tempCode As General_SoilCode, ByRef CaseIndex As Integer)
        Try
            Dim B As Integer
            For B = 0 To MyW.RES.M.GetUpperBound(1)
                Call Multiply_WallM(MyW, B, tempCode.S(CaseIndex).F_Wall)
                Call Multiply_WallV(MyW, B, tempCode.S(CaseIndex).F_Wall)
            Next B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scales both ends of the hoop results at every node of stage column MyN by FS.
    ''' </summary>
    Public Sub Multiply_Wall_Hoop(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef FS As Double)
        Try
            Dim B As Integer
            For B = 0 To MyW.RES.HoopI.GetUpperBound(0)
                MyW.RES.HoopI(B, MyN) *= FS
                MyW.RES.HoopJ(B, MyN) *= FS
            Next B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Scales the three reaction values Fx, FxEND and FxST that support SP holds for stage MyN.
    ''' </summary>
    Public Sub Multiply_SupportR(ByRef SP As Support, ByVal MyN As Integer, ByVal FS As Double)
        Try
            SP.Fx(MyN) *= FS
            SP.FxEND(MyN) *= FS
            SP.FxST(MyN) *= FS
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Factors every support reaction at every stage by the anchor factor of the selected case.
    ''' </summary>
    Public Sub Multiply_SupportF_ALL(ByRef SP As List(Of Support), ByRef tempCode As General_SoilCode, ByRef CaseIndex As Integer)
        If SP.Count = 0 Then Exit Sub
        Dim B As Integer
        Dim B1 As Integer
        Dim B2 As Integer
        Dim FS As Double
        Try
            B2 = SP.Count - 1
            ' The stage count is taken from the first support, so every support needs IsActive
            ' arrays at least this long.
            B1 = SP(0).IsActive.GetUpperBound(0)

            For B = 0 To SP.Count - 1
                For BT = 0 To B1
                    ' Type 3 uses F_ANCH_P and types 0, 1, 2, 4 and 5 use F_ANCH_T; any other type
                    ' reuses the factor from the previous pass, or 0 on the very first pass.
                    Select Case SP(B).Type
                        Case 0
                            FS = tempCode.S(CaseIndex).F_ANCH_T
                        Case 1
                            FS = tempCode.S(CaseIndex).F_ANCH_T
                        Case 2
                            FS = tempCode.S(CaseIndex).F_ANCH_T
                        Case 3
                            FS = tempCode.S(CaseIndex).F_ANCH_P
                        Case 4
                            FS = tempCode.S(CaseIndex).F_ANCH_T
                        Case 5
                            FS = tempCode.S(CaseIndex).F_ANCH_T
                    End Select
                    Call Multiply_SupportR(SP(B), BT, FS)
                Next BT
            Next B
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills each support's Fx, FxST and FxEND per stage from the max/min envelopes, whose rows are
    ''' supports and whose columns are stages.
    ''' </summary>
    Public Sub Copy_EnvelopesToSupportReactions(ByRef SP As List(Of Support), ByRef ST As List(Of Stage), ByRef Rmax(,) As Double, ByRef Rmin(,) As Double, ByRef RmaxST(,) As Double, ByRef RminST(,) As Double, ByRef RmaxEND(,) As Double, ByRef RminEND(,) As Double, ByRef DS As DesignSection)
        If SP.Count = 0 Then Exit Sub
        Try
            Dim BT As Integer
            Dim B As Integer
            Dim B2 As Integer '# of active stages
            B2 = SP.Count - 1
            ' The loop stops at whichever is shorter, the support's stage array or the envelope
            ' columns; ST needs at least that many stages.
            BT = Math.Min(SP(0).IsActive.GetUpperBound(0), Rmax.GetUpperBound(1))

            For B = 0 To B2
                For BST = 0 To BT
                    ' When springs are in use but not yet calculated for a stage, that stage keeps
                    ' its earlier reactions.
                    If ST(BST).SpringIsCalculated = False And DS.UseSprings = True Then Continue For 'springs...
                    ' The envelope value with the larger magnitude governs, and a tie goes to the
                    ' maximum: Rmax 30 with Rmin −45 stores −45.
                    If Math.Abs(Rmax(B, BST)) >= Math.Abs(Rmin(B, BST)) Then
                        SP(B).Fx(BST) = Rmax(B, BST)
                    Else
                        SP(B).Fx(BST) = Rmin(B, BST)
                    End If
                    If Math.Abs(RmaxST(B, BST)) >= Math.Abs(RminST(B, BST)) Then
                        SP(B).FxST(BST) = RmaxST(B, BST)
                    Else
                        SP(B).FxST(BST) = RminST(B, BST)
                    End If
                    If Math.Abs(RmaxEND(B, BST)) >= Math.Abs(RminEND(B, BST)) Then
                        SP(B).FxEND(BST) = RmaxEND(B, BST)
                    Else
                        SP(B).FxEND(BST) = RminEND(B, BST)
                    End If
                Next BST
            Next B

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the per-stage statistics with n1+1 entries each, or discards them when statistics
    ''' are off.
    ''' </summary>
    Public Sub SetUP_AllStageStatistics(ByRef ST As List(Of Stage), ByVal n1 As Integer, ByRef SP As List(Of Support), UseStatistics1 As Boolean)
        Dim i As Integer
        Dim B2 As Integer '# of active stages
        B2 = SP.Count - 1

        Dim BS1 As Integer

        If UseStatistics1 = False Then
            For i = 0 To ST.Count - 1
                ST(i).STAT = Nothing
            Next i
        Else
            For i = 0 To ST.Count - 1
                ' ReDim without Preserve replaces any earlier statistics on this stage.
                ReDim ST(i).STAT(n1)
                If B2 >= 0 Then
                    For BS1 = 0 To n1
                        ' One Rmax and one Rmin slot per support; with no supports, these arrays
                        ' are set to Nothing.
                        ReDim ST(i).STAT(BS1).Rmax(B2)
                        ReDim ST(i).STAT(BS1).Rmin(B2)
                    Next BS1
                Else
                    For BS1 = 0 To n1
                        ST(i).STAT(BS1).Rmax = Nothing
                        ST(i).STAT(BS1).Rmin = Nothing
                    Next BS1
                End If

                For BS1 = 0 To n1
                    ST(i).STAT(BS1).Dmax = 0
                    ST(i).STAT(BS1).Dmin = 0
                    ST(i).STAT(BS1).FSembed = 0
                    ST(i).STAT(BS1).FSpass = 0
                    ST(i).STAT(BS1).FSrot = 0
                    ST(i).STAT(BS1).FSbasal = 0
                    ST(i).STAT(BS1).FSslope = 0
                    ST(i).STAT(BS1).Mmax = 0
                    ST(i).STAT(BS1).Mmin = 0
                    ' nI starts at −1 while the other values start at 0.
                    ST(i).STAT(BS1).nI = -1
                    ST(i).STAT(BS1).Vmax = 0
                Next
            Next i
        End If
    End Sub

End Module
End Namespace
