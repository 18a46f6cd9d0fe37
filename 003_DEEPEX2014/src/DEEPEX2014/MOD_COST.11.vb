' Computes per-stage quantities and costs of tiebacks, struts, wales, wale beams and slabs, and
' writes them into the StageCost passed in. Each support routine first counts how many times a
' support is installed from its IsActive flags. It then scales per-support quantities by 1/spacing
' and, when Use_Length is set, by the excavation length, and prices them with unit rates from COST
' and the Minst and Mmat multipliers. Tieback rock lengths come from Calculate_TiebackRock_L,
' which intersects the anchor's vertical extent with the boring's rock layers.
' Calculate_WaleQuantities and Calculate_WaleCost assign wale fields while the wale-beam routines
' add to them, so the assigning calls must run first.
Imports DEEPEX2014.MOD_UnitConversions

Namespace DEEPEX2014
Partial Module MOD_COST


    ''' <summary>
    ''' Fills the tieback quantity fields (soil length, rock length, steel weight, grout volume,
    ''' header count) and the installation and material costs of STC for stage MyN. On any
    ''' exception, the listed quantity and cost fields are reset to zero.
    ''' </summary>
    Public Sub Calculate_TiebackCost(ByRef Minst As Double, _
                              ByRef Mmat As Double, _
                              ByRef MyN As Integer, _
                              ByRef STC As StageCost, _
                              ByRef ST As Stage, _
                              ByRef SP As List(Of Support), _
                              ByRef B As Boring, _
                              ByRef C As COST, _
                              ByRef MyI As ProjectInformation, _
                              ByRef P3 As Project3D_Deep)

        ' With no supports, STC is left exactly as it was.
        If SP.Count = 0 Then Exit Sub
        Dim i, j, k, nr, nc As Integer

        ' g is the unit weight used to turn steel volume into weight. convff and convplconc are
        ' divisors applied to the reported steel weight and grout volume near the end; convplconc
        ' only differs from 1 in unit system 1.
        Dim g As Double = 7.85
        Dim convff As Double = 1000.0#
        Dim convplconc As Double = 1.0#

        If MyI.UnitSystem = 1 Then
            g = 0.245
            convff = 1000.0#
            convplconc = 27.0#
        End If

        Dim isActive() As Integer
        Dim CONV, conv3 As Double
        Dim Csteel As Double = 0.0#

        Try


            nr = SP.Count - 1
            ' nc is the last stage index of the first support's IsActive array and is used as the
            ' upper bound for every support.
            nc = SP(0).IsActive.GetUpperBound(0)

            ReDim isActive(nr)


            ' Counts installations of each type 0 support: one if active at stage 0, plus one for
            ' every off-to-on transition up to MyN. For example, flags True, False, True, True
            ' with MyN = 3 give 2. Other support types get 0 and are skipped everywhere below.
            For i = 0 To nr
                If SP(i).Type = 0 Then
                    If nc > 0 And MyN > 0 Then
                        If SP(i).IsActive(0) Then
                            isActive(i) = 1
                        End If

                        For j = 1 To MyN
                            ' And is not short-circuiting, so IsActive(j - 1) is always read; j
                            ' starts at 1 so the index stays valid.
                            If SP(i).IsActive(j) And Not SP(i).IsActive(j - 1) Then
                                isActive(i) += 1
                            End If
                        Next j
                    Else
                        If SP(i).IsActive(0) Then
                            isActive(i) = 1
                        End If
                    End If
                Else
                    isActive(i) = 0
                End If
            Next i


            Dim L(), Lfix(), LBond() As Double
            Dim LB As Double

            ReDim L(nr)
            ReDim Lfix(nr)
            ReDim LBond(nr)

            For i = 0 To nr
                If isActive(i) > 0 Then
                    ' L holds the length inside rock along the tieback. Lfix temporarily holds the
                    ' total length Lfree + Lfix, and LBond is the remainder outside rock, which is
                    ' later reported as soil length.
                    L(i) = Calculate_TiebackRock_L(B, SP(i), MyI, P3)
                    Lfix(i) = SP(i).Lfree + SP(i).Lfix
                    LBond(i) = Lfix(i) - L(i)
                    ' For supports with a positive WallIndexEnd, the soil length becomes Lfree,
                    ' the total is cleared, and the rock length from above is kept.
                    If SP(i).WallIndexEnd > 0 Then
                        Lfix(i) = SP(i).Lfree
                        LBond(i) = SP(i).Lfree
                        Lfix(i) = 0
                    End If
                End If
            Next i

            Dim W_Ast(), V_Grout(), NHeader() As Double

            Dim Conv_Length, Qseals As Double

            ReDim W_Ast(nr)
            ReDim V_Grout(nr)
            ReDim NHeader(nr)

            Dim index As Integer

            For i = 0 To nr
                If isActive(i) > 0 Then
                    'Multiply by the unit weight to convert to weight
                    W_Ast(i) = P3.Tiebacks(SP(i).Index).Afree * ((MyI.ConvDX) ^ 2) * (SP(i).Lfix + SP(i).Lfree) * g * convff   ' Wi
                    index = SP(i).Index
                    ' Grout fills the annulus between the fixed and free areas over the bonded
                    ' length, increased by the overrun percentage; grout_Over = 20 multiplies the
                    ' volume by 1.2.
                    V_Grout(i) = ((MyI.ConvDX) ^ 2) * (P3.Tiebacks(index).Afix - P3.Tiebacks(index).Afree) * (SP(i).Lfix) * (1.0# + C.C_TB.grout_Over / 100.0#) 'Vgrout1
                    ' Qseals is the area of a circle of diameter Dfix minus the free steel area;
                    ' it is applied over the free length below.
                    Qseals = ((MyI.ConvDX) ^ 2) * (Math.PI * P3.Tiebacks(index).Dfix ^ 2 / 4.0# - P3.Tiebacks(index).Afree)
                    ' For supports with a positive WallIndexEnd, both grout terms are zeroed, so
                    ' V_Grout stays 0.
                    If SP(i).WallIndexEnd > 0 Then
                        V_Grout(i) = 0
                        Qseals = 0
                    End If
                    V_Grout(i) += Qseals * SP(i).Lfree
                End If
            Next i
            ' Converts per-tieback values to totals per row: 1/S tiebacks per unit length, or
            ' Exc_Lsup/S over the excavation length. For example, S = 2 and Exc_Lsup = 30 give 15
            ' tiebacks, times the installation count.
            For i = 0 To nr
                If isActive(i) > 0 Then
                    If C.Use_Length Then
                        Conv_Length = C.Exc_Lsup / SP(i).S
                    Else
                        Conv_Length = 1 / SP(i).S
                    End If
                    V_Grout(i) *= Conv_Length * isActive(i)
                    W_Ast(i) *= Conv_Length * isActive(i)
                    L(i) *= Conv_Length * isActive(i)
                    LBond(i) *= Conv_Length * isActive(i)
                    Lfix(i) *= Conv_Length * isActive(i)
                    ' NHeader keeps the per-row count without the installation factor, unlike the
                    ' other arrays.
                    NHeader(i) = Conv_Length
                End If
            Next i

            ' Local variables are reused as sums from here on: Conv_Length adds soil length, LB
            ' rock length, Lfixs steel weight, Qseals grout volume and CONV header count.
            Conv_Length = 0.0#
            LB = 0.0#
            Dim Lfixs As Double = 0.0#
            Qseals = 0
            CONV = 0.0#
            For i = 0 To nr
                If isActive(i) > 0 Then
                    Conv_Length += LBond(i)
                    LB += L(i)
                    Lfixs += W_Ast(i)
                    Qseals += V_Grout(i)
                    CONV += NHeader(i)
                End If
            Next
            STC.Qtb_Lsoil = Conv_Length
            STC.Qtb_Lrock = LB
            STC.Qtb_Wsteel = Lfixs
            STC.Qtb_Vgrout = Qseals
            STC.Qtb_Nheader = CONV

            ' Cost fields are reset because the loop below accumulates into the rock and soil
            ' installation costs.
            STC.Ctb_INST = 0
            STC.CTB_INST_Rock = 0
            STC.Ctb_INST_Soil = 0
            STC.Ctb_MAT_Steel = 0

            For i = 0 To nr
                If isActive(i) > 0 Then
                    If C.C_TB.UseSizeFactors Then
                        ' The optional size factor scales drilling rates by diameter:
                        ' f·(Dfix/ST_D)^m. For example, f = 1, Dfix = 2·ST_D and m = 0.5 give
                        ' about 1.414.
                        Conv_Length = C.C_TB.f * (P3.Tiebacks(SP(i).Index).Dfix / C.C_TB.ST_D) ^ C.C_TB.m
                    Else
                        Conv_Length = 1.0#
                    End If
                    ' LB and Lfixs now hold the soil and rock drilling rates picked by S_Type and
                    ' R_Type. Rock rate applies to L, soil rate to LBond.
                    LB = C.C_TB.SC(C.C_TB.S_Type)
                    Lfixs = C.C_TB.RC(C.C_TB.R_Type)
                    STC.CTB_INST_Rock += Conv_Length * Lfixs * L(i)
                    STC.Ctb_INST_Soil += Conv_Length * LB * LBond(i)

                End If
            Next
            For i = 0 To nr
                If isActive(i) > 0 Then
                    ' Chooses the strand material rate by yield strength band: up to 65, above 65
                    ' up to 90, above 90 up to 175, and above 175. The limits are scaled by conv3,
                    ' the ratio of UnitConvert E values, outside unit system 1. For example, Fy =
                    ' 80·conv3 selects Strand_MAT(1).
                    Conv_Length = P3.Tiebacks(SP(i).Index).Fy
                    conv3 = 1.0
                    If MyI.UnitSystem <> 1 Then
                        conv3 = UnitConvert(0).E / UnitConvert(MyI.UnitSystem - 1).E
                    End If
                    If Conv_Length <= 65.0# * conv3 Then
                        index = 0
                    End If
                    If Conv_Length > 65.0# * conv3 And Conv_Length <= 90.0# * conv3 Then
                        index = 1
                    End If
                    If Conv_Length > 90.0# * conv3 And Conv_Length <= 175.0# * conv3 Then
                        index = 2
                    End If
                    If Conv_Length > 175.0# * conv3 Then
                        index = 3
                    End If

                    LB = C.C_TB.Strand_MAT(index)

                    ' Steel cost uses each row's weight before the convff division applied below.
                    Csteel += LB * W_Ast(i)
                End If
            Next

            STC.Ctb_MAT_Steel = Csteel

            ' Only the reported weight is divided; the steel cost above was already summed from
            ' the undivided weights.
            STC.Qtb_Wsteel *= 1 / convff
            ' Grout costs are taken from the volume before convplconc divides the reported
            ' quantity.
            STC.Ctb_MAT_Grout = STC.Qtb_Vgrout * C.C_TB.grout_MAT
            STC.Ctb_INST_Grout = STC.Qtb_Vgrout * C.C_TB.grout_INST
            STC.Qtb_Vgrout *= 1 / convplconc


            ' Without headers enabled, both header quantity and cost are cleared, so CONV's sum is
            ' discarded.
            If C.C_TB.Use_Header Then
                STC.Ctb_MAT_Header = STC.Qtb_Nheader * C.C_TB.Header
            Else
                STC.Qtb_Nheader = 0.0#
                STC.Ctb_MAT_Header = 0.0#
            End If

            ' Installation parts are scaled by Minst and material parts by Mmat before the totals
            ' are formed.
            STC.Ctb_INST_Grout *= Minst
            STC.CTB_INST_Rock *= Minst
            STC.Ctb_INST_Soil *= Minst
            STC.Ctb_MAT_Grout *= Mmat
            STC.Ctb_MAT_Header *= Mmat
            STC.Ctb_MAT_Steel *= Mmat

            STC.Ctb_INST = STC.Ctb_INST_Grout + STC.CTB_INST_Rock + STC.Ctb_INST_Soil
            STC.Ctb_MAT = STC.Ctb_MAT_Grout + STC.Ctb_MAT_Header + STC.Ctb_MAT_Steel
            STC.Ctb = STC.Ctb_MAT + STC.Ctb_INST

        Catch ex As Exception
            STC.Qtb_Lsoil = 0
            STC.Qtb_Lrock = 0
            STC.Qtb_Vgrout = 0
            STC.Qtb_Nheader = 0
            STC.Ctb_INST_Grout = 0
            STC.CTB_INST_Rock = 0
            STC.Ctb_INST_Soil = 0
            STC.Ctb_MAT_Grout = 0
            STC.Ctb_MAT_Header = 0
            STC.Ctb_MAT_Steel = 0
            STC.Ctb_INST = 0
            STC.Ctb_MAT = 0
            STC.Ctb = 0

        End Try

    End Sub

    ''' <summary>
    ''' Returns the rock length only for TiebackWall supports; any other type returns 0.
    ''' </summary>
    Public Function Calculate_TiebackRock_L(ByRef B As Boring, _
                                       ByRef SP As Support, _
                                       ByRef MyI As ProjectInformation, _
                                       ByRef P3 As Project3D_Deep) As Double

        Dim Lsup As Double
        If SP.Type = MOD_Supports.SupportType.TiebackWall Then
            Lsup = Calculate_TiebackRock_L(B, SP.Lfree, SP.Lfix, SP.Z, SP.Angle, MyI, P3)
        End If

        Return Lsup

    End Function

    ''' <summary>
    ''' Returns the tieback length lying in rock layers. The anchor starts at elevation Z and drops
    ''' by (Lfree + Lfix)·sin(Angle), with Angle in degrees. Each rock layer's vertical overlap is
    ''' summed and then divided by |sin(Angle)| to get length along the tieback. For example, Z =
    ''' 10, length 20 and Angle 30 give zbot = 0. A rock layer from 5 down to −5 then overlaps by 5,
    ''' which gives 10 along the tieback.
    ''' </summary>
    Public Function Calculate_TiebackRock_L(ByRef B As Boring, _
                                   ByRef Lfree As Double, _
                                   ByRef Lfix As Double, _
                                   ByRef Z As Double, _
                                   ByRef Angle As Double, _
                                   ByRef MyI As ProjectInformation, _
                                   ByRef P3 As Project3D_Deep) As Double

        Dim ztop As Double = Z
        Dim zbot As Double = Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180.0#)

        Dim ztopfix, zbotfix, H As Double

        ' The ends are ordered so that ztop ≥ zbot whatever the sign of Angle, and H is the
        ' non-negative vertical extent.
        Dim TMP As Double = Math.Max(ztop, zbot)
        Dim TMPB As Double = Math.Min(ztop, zbot)

        ztop = TMP : zbot = TMPB
        H = ztop - zbot

        Dim Nl1, Nl2 As Double

        Calculate_TiebackRock_L = 0.0#

        Dim nl As Integer = B.Nlayers()
        Dim icnt As Integer

        ' A horizontal anchor has zero vertical extent and returns 0, which also avoids dividing
        ' by a zero sine below.
        If ztop = zbot Then Exit Function

        If nl = 1 Then
            icnt = 1
            ' With one layer, the layer runs from its EL down to MyI.Bottom.
            If P3.Soils(B.MyLayers(icnt).LayerIndx).SoilType = SoilTypes.Rock Then
                Nl1 = B.MyLayers(icnt).EL
                Nl2 = MyI.Bottom
                ' The first case covers a layer whose top is at or above the anchor head: overlap
                ' runs from ztop down to the higher of the layer bottom and zbot. The second
                ' covers a layer top that lies strictly inside the anchor span.
                If Nl1 >= ztop And Nl2 < ztop Then
                    Calculate_TiebackRock_L += ztop - Math.Max(Nl2, ztop - H)
                End If
                If Nl1 < ztop And Nl1 > ztop - H Then
                    Calculate_TiebackRock_L += Nl1 - Math.Max(Nl2, ztop - H)
                End If
            End If
        End If

        If nl > 1 Then
            ' Layers are numbered from 1; each layer spans from its EL down to the next layer's
            ' EL, and the last layer extends to MyI.Bottom.
            For icnt = 1 To nl - 1
                If P3.Soils(B.MyLayers(icnt).LayerIndx).SoilType = SoilTypes.Rock Then
                    Nl1 = B.MyLayers(icnt).EL
                    Nl2 = B.MyLayers(icnt + 1).EL
                    If Nl1 >= ztop And Nl2 < ztop Then
                        Calculate_TiebackRock_L += ztop - Math.Max(Nl2, ztop - H)
                    End If
                    If Nl1 < ztop And Nl1 > ztop - H Then
                        Calculate_TiebackRock_L += Nl1 - Math.Max(Nl2, ztop - H)
                    End If
                End If
            Next
            icnt = nl
            If P3.Soils(B.MyLayers(icnt).LayerIndx).SoilType = SoilTypes.Rock Then
                Nl1 = B.MyLayers(icnt).EL
                Nl2 = MyI.Bottom
                If Nl1 >= ztop And Nl2 < ztop Then
                    Calculate_TiebackRock_L += ztop - Math.Max(Nl2, ztop - H)
                End If
                If Nl1 < ztop And Nl1 > ztop - H Then
                    Calculate_TiebackRock_L += Nl1 - Math.Max(Nl2, ztop - H)
                End If

            End If
            ' Converts the summed vertical overlap into length along the inclined tieback.
            Calculate_TiebackRock_L /= Math.Abs(Math.Sin(Angle * Math.PI / 180.0#))
        Else
            nl = B.Nlayers
            Dim Nl1_2, Nl2_2 As Double
            If nl = 1 Then
                Nl1_2 = B.MyLayers(1).EL
                Nl2_2 = MyI.Bottom
                ' For a single layer, the overlap summed above is converted to inclined length
                ' here.
                Calculate_TiebackRock_L /= Math.Abs(Math.Sin(Angle * Math.PI / 180.0#))
            Else
                For icnt = 1 To nl - 1
                    Nl1 = B.MyLayers(icnt).EL
                    Nl2 = B.MyLayers(icnt + 1).EL
                    If ztop <= Nl1 And ztop > Nl2 And P3.Soils(B.MyLayers(icnt).LayerIndx).SoilType = SoilTypes.Rock Then
                        Calculate_TiebackRock_L = Lfree + Lfix
                        Exit Function
                    End If
                Next
                'last layer
                icnt = nl
                Nl1 = B.MyLayers(icnt).EL
                If ztop <= Nl1 And P3.Soils(B.MyLayers(icnt).LayerIndx).SoilType = SoilTypes.Rock Then
                    Calculate_TiebackRock_L = Lfree + Lfix
                    Exit Function
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns A/144·L·SC_M, divided by 1000 when UnitType is 1, by 2000 when UnitType is 2, and
    ''' left as is otherwise. For example, A = 12, L = 10 and UnitType 2 give 0.8333·450/2000 =
    ''' 0.1875.
    ''' </summary>
    Public Function W_Steel(ByVal A As Double, _
                         ByVal L As Double, _
                         ByVal UnitType As Integer) As Double

        Dim SC_M As Double = 450.0#
        Dim conv As Double

        W_Steel = A / 144.0# * L

        W_Steel *= SC_M

        conv = 1.0#

        Select Case UnitType
            Case 1
                conv = 1000.0#
            Case 2
                conv = 2000.0#
        End Select

        W_Steel /= conv

    End Function

    ''' <summary>
    ''' Fills strut and helical anchor weights and costs for stage MyN. Steel and timber sections
    ''' are weighed separately; on an exception, the weight and cost fields listed in Catch are
    ''' zeroed.
    ''' </summary>
    Public Sub Calculate_StrutCost_SumStrutQuantities(ByRef Minst As Double, _
                                ByRef Mmat As Double, _
                                ByVal MyN As Integer, _
                                ByRef STC As StageCost, _
                                ByRef C As COST, _
                                ByRef SP As List(Of Support), _
                                ByRef STR() As Strut, _
                                ByRef MyI As ProjectInformation, _
                                ByRef P3 As Project3D_Deep)

        If SP.Count = 0 Then Exit Sub

        Dim nr, nc, i, j As Integer
        Dim g As Double = 7.85
        ' CONV scales the 42 yield limit used to pick the steel grade; it is the UnitConvert E
        ' ratio, set to 1 in unit system 1.
        Dim CONV As Double = UnitConvert(0).E / UnitConvert(MyI.UnitSystem - 1).E

        If MyI.UnitSystem = 1 Then
            g = 0.245
            CONV = 1.0#
        End If


        Dim isActive() As Integer


        Try
            nr = SP.Count - 1
            nc = SP(0).IsActive.GetUpperBound(0)

            ReDim isActive(nr)


            For i = 0 To nr
                ' Installation counting matches the tieback routine but applies to Strut and
                ' HelicalAnchor supports.
                If SP(i).Type = MOD_Supports.SupportType.Strut Or SP(i).Type = MOD_Supports.SupportType.HelicalAnchor Then
                    If nc > 0 And MyN > 0 Then
                        If SP(i).IsActive(0) Then
                            isActive(i) = 1
                        End If

                        For j = 1 To MyN
                            If SP(i).IsActive(j) And Not SP(i).IsActive(j - 1) Then
                                isActive(i) += 1
                            End If
                        Next j
                    Else
                        If SP(i).IsActive(0) Then
                            isActive(i) = 1
                        End If
                    End If
                Else
                    isActive(i) = 0
                End If
            Next i


            Dim W, Wtimber, CinstS, CmatS As Double
            Dim WB() As Double
            Dim wt As Double

            ReDim WB(nr)

            For i = 0 To nr
                If isActive(i) > 0 Then

                    ' Section type 0 is steel, weighed from area·length·unit weight and doubled
                    ' for double members. Type 2 is timber, using its own section weight. Both are
                    ' divided by spacing S, and any other type adds no weight.
                    Select Case SP(i).StrutSectionType
                        Case 0
                            wt = SP(i).Lfree * STR(SP(i).Index).BM.A * (MyI.ConvDX ^ 2) * g
                            If STR(SP(i).Index).IsDoubleMember Then wt *= 2
                            WB(i) = wt / SP(i).S

                            W += WB(i)
                        Case 2
                            wt = P3.TimberStrutSections(SP(i).Index).GetWeight(P3.Timber, P3.GeneralInfo) * SP(i).Lfree
                            WB(i) = wt / SP(i).S
                            Wtimber += WB(i)
                    End Select


                End If

            Next i

            ' Over an excavation length, per-row weights and both totals are multiplied by
            ' Exc_Lsup so that the costs below see the same scale.
            If C.Use_Length Then
                For i = 0 To nr
                    If isActive(i) > 0 Then
                        WB(i) *= C.Exc_Lsup
                    End If
                Next
                W *= C.Exc_Lsup
                Wtimber *= C.Exc_Lsup
            End If

            Dim C_MAT() As Double
            Dim C_INST() As Double
            Dim Cm As Double

            ReDim C_MAT(nr)
            ReDim C_INST(nr)

            For i = 0 To nr
                If isActive(i) > 0 Then

                    Select Case SP(i).StrutSectionType
                        Case 0
                            ' Steel yielding below 42·CONV uses the Steel_C_36 rate; anything at
                            ' or above it uses Steel_C_50.
                            If STR(SP(i).Index).BM.Fy < 42.0# * CONV Then
                                Cm = C.C_STR.Steel_C_36
                            Else
                                Cm = C.C_STR.Steel_C_50
                            End If
                            C_MAT(i) = WB(i) * Cm
                            ' Material is charged once per support while installation is
                            ' multiplied by the installation count.
                            C_INST(i) = WB(i) * C.C_STR.INST * isActive(i)

                        ' Type 1 sections add no cost, leaving C_MAT and C_INST at 0.
                        Case 1

                        Case 2
                            ' Timber struts are priced with the lagging rates of the wall cost
                            ' data.
                            C_MAT(i) = WB(i) * C.C_WALL.SP_Lagging_M
                            C_INST(i) = WB(i) * C.C_WALL.SP_Lagging_I * isActive(i)
                    End Select

                    CmatS += C_MAT(i)
                    CinstS += C_INST(i)

                End If
            Next i
            STC.Qstr_W = W
            STC.Qstr_Wtimber = Wtimber


            STC.Cstr_INST = CinstS * Minst
            STC.Cstr_MAT = CmatS * Mmat
            STC.Cstruts = STC.Cstr_MAT + STC.Cstr_INST

        Catch ex As Exception
            STC.Qstr_W = 0
            STC.Cstr_INST = 0
            STC.Cstr_MAT = 0
            STC.Cstruts = 0
        End Try

    End Sub

    ''' <summary>
    ''' Sets the assumed wale weight for the stage; unless both Use_Assume_Weight and Include are
    ''' set, Qwales_W is set to 0. Qwales_Vconc is always set to 0 here, overwriting any earlier
    ''' value.
    ''' </summary>
    Public Sub Calculate_WaleQuantities(ByRef STC As StageCost, _
                    ByRef C As COST, _
                    ByRef SP As List(Of Support), _
                    ByRef MyN As Integer, _
                    ByRef MyI As ProjectInformation, _
                    ByRef DS As DesignSection)

        If SP.Count = 0 Then Exit Sub

        Dim nr, i, j As Integer
        Dim WW As Double = 0.0#

        Dim Iarea() As Integer
        Dim convff As Double = 1000.0#

        ' convff divides the final weight: 2000 in unit system 1, 1000 otherwise.
        If MyI.UnitSystem = 1 Then convff = 2000.0#

        Try
            nr = SP.Count - 1
        Catch ex As Exception
            STC.Qwales_W = 0
            STC.Qwales_Vconc = 0.0#
            Exit Sub
        End Try

        If C.C_WALE.Use_Assume_Weight And C.C_WALE.Include Then
            nr = SP.Count - 1
            ReDim Iarea(nr)

            For i = 0 To nr
                For j = 0 To MyN
                    ' Every stage up to MyN in which the support is active and not of type 3
                    ' updates the wale count for that support.
                    If SP(i).IsActive(j) And SP(i).Type <> 3 Then
                        If DS.WaleBeams.Count = 0 Then
                            ' Without wale beams, a support gets 1 wale, 2 when both WallIndex and
                            ' WallIndexEnd are non-negative, and 0 for type 0 supports on a wall
                            ' of type 3. These are assignments, so repeated active stages do not
                            ' raise the count.
                            Iarea(i) = 1
                            If SP(i).WallIndex >= 0 And SP(i).WallIndexEnd >= 0 Then Iarea(i) = 2
                            If SP(i).Type = 0 Then
                                If DS.MyWall(SP(i).WallIndex).WallType = 3 Then Iarea(i) = 0
                            End If
                        Else
                            ' With wale beams, each matching beam adds one for every active stage;
                            ' a support active in three stages with one matching beam ends at 3.
                            For WBcnt As Integer = 0 To DS.WaleBeams.Count - 1
                                If DS.WaleBeams(WBcnt).Supportindex = i Then
                                    Iarea(i) += 1
                                End If
                            Next
                        End If
                    End If
                Next j
                Iarea(i) = Math.Max(Iarea(i), 0)
            Next
            For i = 0 To nr
                ' Total weight is W_User per wale times the number of wales, then divided by
                ' convff and optionally scaled by Exc_Lsup.
                WW += C.C_WALE.W_User * Iarea(i)
            Next
            WW /= convff
            If C.Use_Length Then WW *= C.Exc_Lsup

        End If

        STC.Qwales_W = WW
        STC.Qwales_Vconc = 0.0#

    End Sub

    ''' <summary>
    ''' Prices the assumed wale weight with the wale installation and material rates. It overwrites
    ''' the three Cwales fields, so wale-beam costs must be added after this call.
    ''' </summary>
    Public Sub Calculate_WaleCost(ByRef Minst As Double, _
        ByRef Mmat As Double, _
        ByRef STC As StageCost, _
        ByRef C As COST)

        STC.Cwales_INST = STC.Qwales_W * C.C_WALE.INST * Minst
        STC.Cwales_MAT = STC.Qwales_W * C.C_WALE.Cost_MAT_50 * Mmat
        STC.Cwales = STC.Cwales_INST + STC.Cwales_MAT

    End Sub

    Public Sub Calculate_WaleBeamQuantitiesCosts(ByRef DS As DesignSection, _
                                                    ByRef STC As StageCost, _
                                                    ByRef C As COST, _
                                                    ByRef MyN As Integer, _
                                                    ByRef MyI As ProjectInformation, _
                                                    ByRef Minst As Double, _
                                                    ByRef Mmat As Double, _
                                                    ByRef P3 As Project3D_Deep)
        ' Each wale beam active in at least one stage from 0 to MyN is priced once; Exit For stops
        ' after its first active stage. The excavation length passed is C.Exc_L.
        If DS.WaleBeams.Count = 0 Then Exit Sub

        ' these are calculated for active wale beams only
        Dim I As Integer
        Dim k As Integer

        For I = 0 To DS.WaleBeams.Count - 1
            For k = 0 To MyN

                If DS.WaleBeams(I).IsActive(k) Then

                    Calculate_WaleBeamQuantitiesAndCosts(DS.WaleBeams(I), _
                                                             STC, C, MyN, MyI, Minst, Mmat, C.Use_Length, C.Exc_L, P3)

                    Exit For

                End If

            Next k

        Next I

        Exit Sub

    End Sub


    ''' <summary>
    ''' Adds one wale beam's quantities and costs to STC. Every STC field is accumulated, so the
    ''' caller owns the resets.
    ''' </summary>
    Public Sub Calculate_WaleBeamQuantitiesAndCosts(ByRef W As WaleBeam, _
                                                    ByRef STC As StageCost, _
                                                    ByRef C As COST, _
                                                    ByRef MyN As Integer, _
                                                    ByRef MyI As ProjectInformation, _
                                                    ByRef Minst As Double, _
                                                    ByRef Mmat As Double, _
                                                    ByRef Use_Length As Boolean, _
                                                    ByRef MyLength As Double, _
                                                    ByRef P3 As Project3D_Deep)

        Dim ICNT As Integer
        Dim JCNT As Integer
        Dim tmp As Double
        Dim Tmp_M As Double
        Dim conv1 As Double
        Dim conv3 As Double = 1.0#
        Dim CM As Double
        Dim CMB As Double
        Dim Lw As Double = 1.0#

        ' Lw is the length priced: 1 unit unless Use_Length selects MyLength.
        If Use_Length Then Lw = MyLength

        ' CM is the steel unit weight and conv3 divides concrete volume, 27 in unit system 1 and 1
        ' otherwise. CMB is not used below.
        CM = 7.85
        CMB = 2.5
        If MyI.UnitSystem = 1 Then
            CM = 0.245
            CMB = 0.075
            conv3 = 27.0#
        End If

        Dim Concrete_volume As Double
        Dim Steel_Area As Double

        ' Despite the names, Concrete_volume holds the steel beam area for type 0 (times the beam
        ' count, at least 1), and Steel_Area holds the slab area for type 1. The other variable
        ' stays 0.
        Select Case P3.WaleSections(W.Index).Type
            Case 0
                Concrete_volume = P3.WaleSections(W.Index).BM.A
                If P3.WaleSections(W.Index).UseMultipleBeams Then
                    Concrete_volume *= Math.Max(P3.WaleSections(W.Index).nBeams, 1)
                End If
            Case 1
                Steel_Area = P3.WaleSections(W.Index).SL.A
        End Select

        Steel_Area *= (MyI.ConvDX ^ 2)
        Concrete_volume *= (MyI.ConvDX ^ 2)

        ' Steel_Weight is beam area·length·unit weight; Concrete_V is slab area·length/conv3.
        Dim Steel_Weight As Double = Concrete_volume * Lw * CM
        Dim Concrete_V As Double = Steel_Area * Lw / conv3

        STC.Qwales_W += Steel_Weight
        STC.Qwales_Vconc += Concrete_V

        Dim W_Rebar As Double = 0.0#
        Dim h As Double

        Dim C_INST_Steel As Double = 0
        Dim C_INST_Conc As Double = 0
        Dim C_MAT_Steel As Double = 0
        Dim C_MAT_Conc As Double = 0

        Dim SP_Ast As Double
        Dim S_SRebar As Double
        Dim Vshear As Double
        Dim Vol_stirrups As Double
        Dim Sh As Double
        Dim HP As Double

        Select Case P3.WaleSections(W.Index).Type
            Case 0

            Case 1
                ' Slab-type wales also carry rebar: longitudinal area over length Lw, plus shear
                ' reinforcement.
                SP_Ast = Slab_LongArea(P3.WaleSections(W.Index).SL, False)
                SP_Ast *= MyI.ConvDX ^ 2
                S_SRebar = SP_Ast * Lw * CM

                Vshear = Slab_ShearAreaVolume(P3.WaleSections(W.Index).SL, False)
                ' HP is the stirrup spacing: SL.Sh when positive, otherwise a quarter of Lw, so
                ' Lw/HP is the number of stirrup sets. For example, Lw = 10 with Sh = 0 gives 4
                ' sets.
                HP = 0.25 * Lw
                If P3.WaleSections(W.Index).SL.Sh > 0 Then HP = P3.WaleSections(W.Index).SL.Sh
                Vshear *= (MyI.ConvDX ^ 3) * Lw / (HP * MyI.ConvDX)
                S_SRebar += Vshear * CM
                STC.Qwales_Rebar += S_SRebar
        End Select

        ' Type 0 uses wale steel rates; type 1 uses slab concrete and rebar rates from C_SLB.
        Select Case P3.WaleSections(W.Index).Type
            Case 0
                C_INST_Steel = Steel_Weight * C.C_WALE.INST * Minst
                C_MAT_Steel = Steel_Weight * C.C_WALE.Cost_MAT_50 * Mmat
            Case 1
                C_INST_Conc = Concrete_V * C.C_SLB.C_INST * Minst
                C_INST_Conc += S_SRebar * C.C_SLB.R_INST * Minst

                C_MAT_Conc = Concrete_V * C.C_SLB.C_MAT * Mmat
                C_MAT_Conc += S_SRebar * C.C_SLB.R_MAT * Mmat
        End Select

        STC.Cwales_INST += C_INST_Steel + C_INST_Conc
        STC.Cwales_MAT += C_MAT_Steel + C_MAT_Conc
        STC.Cwales += C_INST_Steel + C_INST_Conc + C_MAT_Steel + C_MAT_Conc

    End Sub

    ''' <summary>
    ''' Adds the same wale-section weight, concrete volume and rebar quantities as
    ''' Calculate_WaleBeamQuantitiesAndCosts, for a given WaleSection and with no costs. Cases are
    ''' selected by DesignWaleType rather than by numeric codes.
    ''' </summary>
    Public Sub Calculate_WaleBeamQuantities(ByRef WS As WaleSection, _
                                                    ByRef STC As StageCost, _
                                                    ByRef MyI As ProjectInformation, _
                                                    ByRef Use_Length As Boolean, _
                                                    ByRef MyLength As Double)

        Dim conv1, conv3 As Double
        Dim CM, CMB As Double
        Dim Lw As Double = 1.0#
        Dim Concrete_volume, Steel_Area As Double
        Dim Steel_Weight, Concrete_V As Double

        conv3 = 1.0#
        If Use_Length Then Lw = MyLength

        CM = 7.85
        CMB = 2.5
        If MyI.UnitSystem = 1 Then
            CM = 0.245
            CMB = 0.075
            conv3 = 27.0#
        End If

        ' As in the costing routine, Concrete_volume carries the beam steel area and Steel_Area
        ' the slab area.
        Select Case WS.Type
            Case DesignWaleType.WB
                Concrete_volume = WS.BM.A
                If WS.UseMultipleBeams Then
                    Concrete_volume *= Math.Max(WS.nBeams, 1)
                End If
            Case DesignWaleType.Slab
                Steel_Area = WS.SL.A
        End Select

        Steel_Area *= MyI.ConvDX ^ 2
        Concrete_volume *= MyI.ConvDX ^ 2

        Steel_Weight = Concrete_volume * Lw * CM
        Concrete_V = Steel_Area * Lw / conv3

        STC.Qwales_W += Steel_Weight
        STC.Qwales_Vconc += Concrete_V


        Select Case WS.Type
            Case DesignWaleType.Slab

                Dim SP_Ast, S_SRebar, Vshear, HP As Double
                SP_Ast = Slab_LongArea(WS.SL, False)
                SP_Ast *= MyI.ConvDX ^ 2
                S_SRebar = SP_Ast * Lw * CM

                Vshear = Slab_ShearAreaVolume(WS.SL, False)
                HP = 0.25 * Lw
                If WS.SL.Sh > 0 Then HP = WS.SL.Sh
                Vshear *= (MyI.ConvDX ^ 3) * Lw / (HP * MyI.ConvDX)
                S_SRebar += Vshear * CM
                STC.Qwales_Rebar += S_SRebar
        End Select


    End Sub

    ''' <summary>
    ''' Fills slab concrete volume, rebar weight and their costs for stage MyN. On an exception, the
    ''' slab fields are zeroed.
    ''' </summary>
    Public Sub CostCalc_Slabs(ByVal Minst As Double, _
                   ByVal Mmat As Double, _
                   ByRef SP As List(Of Support), _
                   ByRef STC As StageCost, _
                   ByRef C As COST, _
                   ByRef MyN As Integer, _
                   ByRef MyI As ProjectInformation, _
                   ByRef P3 As Project3D_Deep)

        If SP.Count = 0 Then Exit Sub

        Dim Ar, Conv2, Conv3, WR, Hs As Double
        Dim i, j, k, nr, nc As Integer

        Dim g As Double = 7.85
        If MyI.UnitSystem = 1 Then
            g = 0.245
        End If

        Try
            nr = SP.Count - 1

            Dim Iarea() As Integer

            ReDim Iarea(nr)

            nc = SP(0).IsActive.GetUpperBound(0)
            ' Installations are counted as for tiebacks, but only for Slab supports.
            For i = 0 To nr
                If SP(i).Type = MOD_Supports.SupportType.Slab Then
                    If nc > 0 And MyN > 0 Then
                        If SP(i).IsActive(0) Then
                            Iarea(i) = 1
                        End If
                        For j = 1 To MyN
                            If SP(i).IsActive(j) And Not SP(i).IsActive(j - 1) Then
                                Iarea(i) += 1
                            End If
                        Next j
                    Else
                        If SP(i).IsActive(0) Then
                            Iarea(i) = 1
                        End If
                    End If
                Else
                    Iarea(i) = 0
                End If
            Next i

            Dim WStiesG(), WStiesG2() As Double
            Conv2 = g * (MyI.ConvDX) ^ 2
            ReDim WStiesG(nr)
            ReDim WStiesG2(nr)
            For i = 0 To nr
                If Iarea(i) > 0 Then
                    ' Rebar weight uses only the first bottom and top bar layers. The sum of their
                    ' areas is multiplied by the free length, the Mties factor, the unit weight
                    ' and ConvDX², then by the installation count.
                    WStiesG2(i) = P3.Slabs(SP(i).Index).RSbot(0).Ast + P3.Slabs(SP(i).Index).RStop(0).Ast
                    WStiesG(i) = WStiesG2(i) * SP(i).Lfree * C.C_SLB.Mties * Conv2
                    WStiesG(i) *= Iarea(i)
                    WR += WStiesG(i)
                End If
            Next

            Dim WConcV() As Double
            ReDim WConcV(nr)

            Ar = 1.0#
            If MyI.UnitSystem = 1 Then Ar = 27.0#

            ' Concrete volume is slab thickness H times free length times ConvDX, divided by 27 in
            ' unit system 1; it is also multiplied by the installation count.
            Conv2 = MyI.ConvDX / Ar
            For i = 0 To nr
                If Iarea(i) > 0 Then
                    WConcV(i) = P3.Slabs(SP(i).Index).H * SP(i).Lfree * Conv2
                    WConcV(i) *= Iarea(i)
                    Hs += WConcV(i)
                End If
            Next

            If C.Use_Length Then
                Hs *= C.Exc_Lsup
                WR *= C.Exc_Lsup
            End If

            STC.Qslab_Vconc = Hs
            STC.Qslab_Wrebar = WR
            STC.Cslab_INST_Conc = Hs * C.C_SLB.C_INST * Minst

            STC.Cslab_INST_Rebar = WR * C.C_SLB.R_INST * Minst

            STC.Cslab_MAT_Conc = Hs * C.C_SLB.C_MAT * Mmat
            STC.Cslab_MAT_Rebar = WR * C.C_SLB.R_MAT * Mmat

            ' For non-conventional slabs, installation costs use the Mtop rate instead of the
            ' installation rates, and Minst is not applied.
            If C.C_SLB.Conventional = False Then
                STC.Cslab_INST_Conc = Hs * C.C_SLB.Mtop
                STC.Cslab_INST_Rebar = WR * C.C_SLB.Mtop
            End If
            STC.Cslab_INST = STC.Cslab_INST_Conc + STC.Cslab_INST_Rebar
            STC.Cslab_MAT = STC.Cslab_MAT_Conc + STC.Cslab_MAT_Rebar
            STC.Cslabs = STC.Cslab_MAT + STC.Cslab_INST

        Catch ex As Exception
            STC.Qslab_Vconc = 0
            STC.Qslab_Wrebar = 0
            STC.Cslab_INST_Conc = 0
            STC.Cslab_INST_Rebar = 0
            STC.Cslab_MAT_Conc = 0
            STC.Cslab_MAT_Rebar = 0
            ' Inside this handler, the Conventional check changes nothing, because those fields
            ' were already zeroed just above.
            If C.C_SLB.Conventional = False Then
                STC.Cslab_INST_Conc = 0
                STC.Cslab_INST_Rebar = 0
            End If
            STC.Cslab_INST = 0
            STC.Cslab_MAT = 0
            STC.Cslabs = 0

        End Try

    End Sub

End Module
End Namespace
