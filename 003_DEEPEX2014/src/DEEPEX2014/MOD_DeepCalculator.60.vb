Imports DEEPEX2014.MOD_DesignSectionClass


Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Returns the toe rotation safety factor with added resisting moment from the wall's spare
    ''' capacity at the lowest support. It may also lower the stage's ReqToe, ToeFSembed and ToeFS.
    ''' </summary>
    Function FS_Toe_Adjust_ForWallCapacityMode(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyXML As MyXML_Result, ByRef DS As DesignSection, ByRef Windex As Integer) As Double
        Dim SupportList As List(Of Integer), i As Integer, zS As Double, W_Mdr As Double, ii As Integer
        ' Calculation types 0 and 1, and option 0, leave the rotation FS as is.
        If ST.ToeFS_CALC_TYPE <= 1 Then Return ST.ToeFSrot
        If ST.FS_ROT_WALL_CAPACITY_OPTION = 0 Then Return ST.ToeFSrot

        '===Given output from DEEPEX 5.0 we need to find the lowest most support and then get its Mcap below it
        '===We need to add rotational resistance from wall. 
        SupportList = DS.ListOfSupportsAtWall(Windex, MyN, True, True)
        ' With fewer than two supports at this wall the rotation FS is returned unchanged.
        If SupportList.Count < 2 Then Return ST.ToeFSrot

        ' The last entry of the list is taken as the lowest support.
        i = SupportList.Item(SupportList.Count - 1)
        zS = DS.Supports(i).Z

        W_Mdr = 0.0
        Select Case ST.FS_ROT_WALL_CAPACITY_OPTION
            Case Is = 1
                '===Use DEEPEX5.1 method
                ii = Find_iAtEL(MyW.RES.EL, zS)
                ' DR_Side > 0 takes the right-side ultimate moment, otherwise the left.
                If ST.DR_Side > 0 Then
                    '===Wall to the right side.
                    W_Mdr = Math.Abs(MyW.RES.MultR(ii, MyN))
                Else
                    W_Mdr = Math.Abs(MyW.RES.MultL(ii, MyN))
                End If
            Case Is = 0
                '===Do Nothing. No Contribution from wall
                Return ST.ToeFSrot
            Case Is = 2
                W_Mdr = ST.UserWallMCAP
                ii = Find_iAtEL(MyW.RES.EL, zS)

        End Select

        '===Get existing moment (should be negative. We will correct bending to be positive do we give RHS reduction)
        Dim W_M As Double = Math.Max(-MyW.RES.M(ii, MyN) * ST.DR_Side, 0.0)
        Dim W_MtopFound As Boolean = False

        W_Mdr = W_Mdr + (-W_M)

        W_Mdr = Math.Max(W_Mdr, 0.0)

        ' No spare capacity means no change to the rotation FS.
        If W_Mdr = 0.0 Then Return ST.ToeFSrot
        '===Get resisting moment due to passive resistance above lowest support
        Dim Mtop As Double

        Select Case ST.FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION
            Case Is = 0
                '===Calculate Mtop using the program code for all soil above lowest support
                Mtop = Mtop_about_i_WallResults(ii, 0, MyW, 0.0, ST.DR_Side, DS.MyWall(Windex), MyN)
                W_MtopFound = True
            Case Is = 1
        End Select



        ' The wall cannot add more than the passive moment above the lowest support, e.g. spare
        ' 180 against Mtop -150 gives 150. Option 1 skips this cap.
        If W_MtopFound = True Then W_Mdr = Math.Min(W_Mdr, Math.Abs(Mtop))
        Dim ToeFSrot As Double
        ToeFSrot = 0.0
        ' A zero or negative driving moment skips the ratio and returns 100.
        If ST.ToeFSrot_Mdr > 0.0 Then
            Dim ReqToeOriginal As Double = ST.ReqToe
            Dim ToeFSrotOriginal As Double = ST.ToeFSrot
            Dim PasSwapOccurred As Boolean = False
            ' Swap case: both embedment and passive checks are on and rotation currently governs
            ' over passive.
            If ST.Use_FS_Embed = True And ST.Use_FS_PAS = True Then
                If ST.ToeFSrot < ST.ToeFSpas Then
                    PasSwapOccurred = True
                End If
            End If
            ' Capacity is added as extra resisting moment. For example, Mres 500, W_Mdr 100 and
            ' Mdr 400 give (500 + 100) / 400 = 1.5. ST.ToeFSrot itself is left unchanged, so the
            ' caller must use the returned value.
            ToeFSrot = (ST.ToeFSrot_Mres + W_Mdr) / ST.ToeFSrot_Mdr
            If PasSwapOccurred = True Then

                ' The stage's required toe, embedment FS and overall toe FS can only decrease
                ' here, and only when a positive required toe is found.
                Dim ReqToe As Double = RequiredWallToeRotationFromWallResults(MyW, MyN, W_Mdr)
                If ReqToe > 0.0 Then
                    ST.ReqToe = Math.Min(ST.ReqToe, ReqToe)
                    '=== If the extra passive moment is smaller, then the FS embed will be greate, however, 
                    '===then it would not be used, but the one exceeding it will be used because of the swap - so we need to compare these two here. 


                    ST.ToeFSembed = Math.Min(ST.ToeFSembed, ToeFSrot)
                    ST.ToeFS = Math.Min(ST.ToeFS, ST.ToeFSembed)
                    If ST.Use_FS_Circular = True Then ST.ToeFS = Math.Min(ST.ToeFS, ST.ToeFS_Circular)

                End If

            End If
        Else
            ToeFSrot = 100.0
        End If
        Return ToeFSrot
    End Function

    ''' <summary>
    ''' Splits earth, water, spring, surcharge and line loads among the active supports of wall
    ''' Windex by tributary bands and places the reactions. It appends text to EchoString and, when
    ''' enabled, runs the passive toe check on the load below the lowest support.
    ''' </summary>
    Sub Multi_DistributeF(ByRef MyN As Integer, ByRef MyST As Stage, ByRef MySP As List(Of Support), ByRef MyW As WallResults, ByRef MyGWT As GroundWaterStageData, ByVal DR_Side As Integer, ByRef MyL As List(Of LineLoad), ByVal Windex As Integer, ByRef DS As DesignSection,
                                ByRef MyB As Boring, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef EchoString As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByVal FSeffectActions As Double, ByRef MySoils As List(Of Soil), ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As Project3D_Deep)

        '============================================================================================================================================================================================================
        Dim str1 As String
        EchoString = EchoString & vbCrLf & MySpaceS & "* Support reactions calculated with tributary area method." & vbCrLf
        Dim NLayer As Integer = -1
        Dim SupportEl() As Integer
        Dim Supporti() As Integer
        Dim Supporti2(,) As Double
        Dim i As Integer
        Dim zz As Double

        '===Check for Undrained Analysis==============================
        Dim UseUndrained As Boolean = False
        If MyST.UndrainedAnalysis = UndrainedAnalysisCode.Undrained Then UseUndrained = True

        If OptRecordXML = True Then
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Calculate support reactions using tributary area method for stage: " & MyST.Name)
        End If


        ' For example, a return value of 0.8 gives Sscale 1.25, which lengthens each element's
        ' tributary height by 25%.
        Dim Sscale As Double = 1 / ReturnWallInclinedCosSine(MyWi)  '=== Scale if the wall is inclined. As a result, tributary area also increases.

        '===Count number of layers
        For i = 0 To MySP.Count - 1
            ' Only active supports connected at either end to this wall and lying above the
            ' excavation elevation qualify. The rest of the routine needs at least one.
            If MySP(i).IsActive(MyN) = True Then
                If (MySP(i).WallIndex = Windex Or MySP(i).WallIndexEnd = Windex) Then  'only want the ones for this wall any stage
                    If MySP(i).Z > MyW.RES.EL(MyW.RES.iExc(MyN)) Then
                        NLayer = NLayer + 1
                        ReDim Preserve SupportEl(NLayer), Supporti(NLayer)
                        SupportEl(NLayer) = Find_iAtEL(MyW, MySP(i).Z)
                        zz = MyW.RES.EL(SupportEl(NLayer))
                        'Below: Captured wrong index Item I with "i" when writing into Supporti array.  Changed to "NLayer".
                        Supporti(NLayer) = i
                        str1 = str1 & i & " ," & SupportEl(NLayer) & vbCrLf
                    End If
                End If
            End If
        Next

        Dim Es(NLayer) As Integer
        For k = 0 To NLayer
            Es(k) = SupportEl(k)
        Next

        '===Remove repeated indices and make array as large as needed.
Remove_Repeated_Trib:
        ' After each removal the scan restarts from the beginning, so every later entry is
        ' compared against the shortened array.
        Dim nsize As Integer = Es.GetUpperBound(0)
        For j = 0 To nsize - 1
            For i = j + 1 To nsize
                If Es(j) = Es(i) Then
                    'remove any repeated.
                    For k = i To nsize - 1
                        Es(k) = Es(k + 1)
                    Next k
                    ReDim Preserve Es(nsize - 1)
                    GoTo Remove_Repeated_Trib
                End If
            Next i
        Next j

        nsize = Es.GetUpperBound(0)
        ' -1 means not yet counted; after counting, 0 means a single support at that node and n
        ' means n extra supports share it.
        Dim NumInstances(nsize) As Integer
        For j = 0 To nsize
            NumInstances(j) = -1
        Next j
        '=============================================================================================================================================================================================================

        '=== Handle case when two overlapping elevations exist.
        If nsize < NLayer Then
            Dim NumInstanceOfMaxIJ As Integer = 0
            For i = 0 To nsize
                For j = 0 To NLayer
                    If Es(i) = SupportEl(j) Then NumInstances(i) = NumInstances(i) + 1
                Next j
            Next i

            For i = 0 To nsize
                If NumInstances(i) > NumInstanceOfMaxIJ Then NumInstanceOfMaxIJ = NumInstances(i)
            Next i
            '===Create a new array supporti for each elevation.
            ReDim Supporti2(nsize, NumInstanceOfMaxIJ)
            For i = 0 To nsize
                Dim j As Integer = 0
                For k = 0 To NLayer
                    If Es(i) = SupportEl(k) Then
                        Supporti2(i, j) = Supporti(k)
                        j = j + 1
                    End If
                Next k
            Next i
            ' ReDim without Preserve clears both arrays. Each distinct node is then refilled with
            ' its first support, while the others stay in Supporti2.
            ReDim Supporti(nsize), SupportEl(nsize)
            For i = 0 To nsize
                SupportEl(i) = Es(i)
                Supporti(i) = Supporti2(i, 0)
            Next i
            NLayer = nsize
        End If

        '===Sort SupportEl() in ascedning and duplicate an Item Supporti() according to the change in an element.---------------------------------------------------------------------------------------------------
        For i = 0 To NLayer
            For j = i To NLayer
                If SupportEl(i) > SupportEl(j) Then
                    Dim swapEl As Integer = SupportEl(i)
                    Dim swapSupport As Integer = Supporti(i)
                    SupportEl(i) = SupportEl(j)
                    Supporti(i) = Supporti(j)
                    SupportEl(j) = swapEl
                    Supporti(j) = swapSupport
                End If
            Next
        Next

        '===Create array S1() with lenght NLayer+1 starting from zero representing the supports in increasing order.

        '==Create Array with length number layers plus one starting from zero. Go from 0 to # layers.  However, do not include last support which is "super support" at base of excavation.
        Dim S1(NLayer + 1) As Integer
        S1(0) = 0

        '===Fill S1() array with support elevation and compute tributary force between adjacent supports.
        For i = 0 To NLayer - 1
            ' Band boundaries are node indices stored in an Integer, so the midpoint is rounded to
            ' even: supports at nodes 10 and 25 give 18, at nodes 10 and 15 give 12.
            S1(i + 1) = (SupportEl(i) + SupportEl(i + 1)) / 2.0
            EchoString = EchoString & MySpaceS & "* support " & i & " tributary elevations and area " & "taken from El.top= " & Math.Round(MyW.RES.EL(S1(i)), 3) & " to El.bot= " & Math.Round(MyW.RES.EL(S1(i + 1)), 3) & vbCrLf

            If OptRecordXML = True Then
                MyXML.Add_SimpleText("Support " & i & " tributary area from EL.top= " & Math.Round(MyW.RES.EL(S1(i)), 3) & " to EL.bottom= " & Math.Round(MyW.RES.EL(S1(i + 1)), 3))
            End If
        Next

        '===Add tributary area for the super support.
        S1(NLayer + 1) = (SupportEl(NLayer) + MyW.RES.iExc(MyN)) / 2.0
        '=== Because support from supports is not yet included, we need to report the lowest tributary area from last support to excavation base here.
        If NLayer > 0 Then
            i = NLayer
            EchoString = EchoString & MySpaceS & "* support " & i & " tributary elevations and area " & "taken from El.top= " & Math.Round(MyW.RES.EL(S1(i)), 3) & " to El.bot= " & Math.Round(MyW.RES.EL(S1(i + 1)), 3) & vbCrLf
            If OptRecordXML = True Then
                MyXML.Add_SimpleText("Support " & i & " tributary area from EL.top= " & Math.Round(MyW.RES.EL(S1(i)), 3) & " to EL.bottom= " & Math.Round(MyW.RES.EL(S1(i + 1)), 3))
            End If
        End If

        EchoString = EchoString & MySpaceS & "* For load below lowest support to excavation base El.top= " & Math.Round(MyW.RES.EL(S1(NLayer + 1)), 3) & " to El.excavation = " & Math.Round(MyW.RES.EL(MyW.RES.iExc(MyN)), 3) & vbCrLf
        If OptRecordXML = True Then
            MyXML.Add_SimpleText("Load below lowest support to excavation base taken from El.top= " & Math.Round(MyW.RES.EL(S1(NLayer + 1)), 3) & " to El.excavation = " & Math.Round(MyW.RES.EL(MyW.RES.iExc(MyN)), 3))
        End If


        '===Compute load on subgrade and area from the lowest support to base of excavation Called Ftemp.bottom or Farea.bottom
        Dim Ztemp As Double
        For i = 0 To NLayer + 1
            Ztemp = MyW.RES.EL(S1(i))
        Next

        '===Compute Ftempbotom.
        '===Keeps track of the elevation of the tributary area.
        '===Go through all layers to find the one between ....
        Dim Ftemp() As Double, Ftemp1 As Double
        ReDim Ftemp(NLayer)
        For i = 0 To NLayer
            '---Find lower most and second lowest brace to bracket it.
            Dim B1 As Integer, B2 As Integer

            B1 = S1(i) 'lower layer
            B2 = S1(i + 1) - 1

            For j = B1 To B2

                If DR_Side = -1 Then
                    ' Trapezoid over element j to j+1: 0.5 * height * (top + bottom pressure),
                    ' summing earth, spring, net water and surcharge terms, then scaled by Sscale.
                    ' For example, height 0.5 and pressure sums 20 and 24 give 11 per unit width
                    ' before scaling.
                    Ztemp = (0.5 * Sscale * (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.EQI(j + 1, MyN) + MyW.EQJ(j, MyN) + MyW.SpLJ(j).R(MyN) + MyW.WpresL(j, MyN) - MyW.WpresR(j, MyN) + MyW.QpresJ(j, MyN) * (0 - DR_Side) +
                        MyW.SpLI(j + 1).R(MyN) + MyW.WpresL(j + 1, MyN) - MyW.WpresR(j + 1, MyN) + MyW.QpresI(j + 1, MyN) * (0 - DR_Side)))
                End If
                If DR_Side = 1 Then
                    Ztemp = (0.5 * Sscale * (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.EQI(j + 1, MyN) + MyW.EQJ(j, MyN) + MyW.SpRJ(j).R(MyN) + MyW.WpresR(j, MyN) - MyW.WpresL(j, MyN) + MyW.QpresJ(j, MyN) * (0 - DR_Side) +
                        MyW.SpRI(j + 1).R(MyN) + MyW.WpresR(j + 1, MyN) - MyW.WpresL(j + 1, MyN) + MyW.QpresI(j + 1, MyN) * (0 - DR_Side)))
                End If
                '===Add up all Ztemp values.
                Ftemp(i) = Ftemp(i) + Ztemp
            Next j
        Next i

        '===Compute Ftempbottom.
        '===Keeps track of the elevation of the tributary area.
        '===Go through all layers to find till lowest hinge.

        Dim B11 As Integer, B12 As Integer
        ' Ftemp1 sums the same trapezoids from the lowest support's upper band boundary S1(NLayer)
        ' down to the node of the lowest support.
        B11 = S1(NLayer)
        B12 = SupportEl(NLayer) - 1 'support at excavation base

        For j = B11 To B12
            If DR_Side = -1 Then
                Ztemp = (0.5 * Sscale * (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.EQI(j + 1, MyN) + MyW.EQJ(j, MyN) + MyW.SpLJ(j).R(MyN) + MyW.WpresL(j, MyN) - MyW.WpresR(j, MyN) + MyW.QpresJ(j, MyN) * (0 - DR_Side) +
                   MyW.SpLI(j + 1).R(MyN) + MyW.WpresL(j + 1, MyN) - MyW.WpresR(j + 1, MyN) + MyW.QpresI(j + 1, MyN) * (0 - DR_Side)))
            End If

            If DR_Side = 1 Then
                Ztemp = (0.5 * Sscale * (MyW.RES.EL(j) - MyW.RES.EL(j + 1)) * (MyW.EQI(j + 1, MyN) + MyW.EQJ(j, MyN) + MyW.SpRJ(j).R(MyN) + MyW.WpresR(j, MyN) - MyW.WpresL(j, MyN) + MyW.QpresJ(j, MyN) * (0 - DR_Side) +
                   MyW.SpRI(j + 1).R(MyN) + MyW.WpresR(j + 1, MyN) - MyW.WpresL(j + 1, MyN) + MyW.QpresI(j + 1, MyN) * (0 - DR_Side)))

            End If
            '===Add up all Ztemp values.
            Ftemp1 = Ftemp1 + Ztemp
        Next j

        '===Add load in between supports and also include the load around the support.  Assume a triangular distribution
        Try
            ' With no line loads both load steps are skipped.
            If MyL.Count = 0 Then GoTo LoadToeConcentrated
            Dim j As Integer = MyL.Count - 1
            Dim qLoadFactor As Double
            For k = 0 To NLayer 'loop through supports
                For t = 0 To j 'loop through load
                    If MyL(t).IsActive(MyN) = True And MyL(t).IsOnWall = True Then
                        If MyL(t).WallIndex = Windex Then
                            ' The strict < keeps a load lying exactly on a band top out of this
                            ' loop; the next loop assigns it.
                            If MyL(t).Z(MyN) < MyW.RES.EL(S1(k)) And MyL(t).Z(MyN) > MyW.RES.EL(S1(k + 1)) Then
                                qLoadFactor = LoadFactor_LineLoad(MyN, MyL(t), t, DS, MyST, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS)
                                Ftemp(k) = Ftemp(k) + MyL(t).Px(MyN) * (0 - DR_Side) * qLoadFactor
                            End If
                        End If
                    End If
                Next
            Next

            For k = 0 To NLayer 'loop through supports
                For t = 0 To j 'loop through load
                    If MyL(t).IsActive(MyN) = True And MyL(t).IsOnWall = True Then
                        If MyL(t).WallIndex = Windex Then
                            If k = 0 Then
                                If MyL(t).Z(MyN) = MyW.RES.EL(S1(0)) Then
                                    qLoadFactor = LoadFactor_LineLoad(MyN, MyL(t), t, DS, MyST, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS)
                                    Ftemp(k) = Ftemp(k) + (0 - DR_Side) * MyL(t).Px(MyN) * qLoadFactor
                                End If
                            End If


                            ' S1(k) > 0 excludes the top band, whose top boundary is handled just
                            ' above.
                            If S1(k) > 0 And k < NLayer Then
                                If MyL(t).Z(MyN) = MyW.RES.EL(S1(k)) Then
                                    qLoadFactor = LoadFactor_LineLoad(MyN, MyL(t), t, DS, MyST, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS)
                                    ' A load exactly on an interior band boundary is split half to
                                    ' each adjoining support, e.g. Px 10, factor 1.2 and DR_Side 1
                                    ' give -6 to each.
                                    Ftemp(k - 1) = Ftemp(k - 1) + (0 - DR_Side) * MyL(t).Px(MyN) / 2.0 * qLoadFactor     'from interior support
                                    Ftemp(k) = Ftemp(k) + (0 - DR_Side) * MyL(t).Px(MyN) / 2.0 * qLoadFactor     'from interior support
                                End If
                            End If

                            If S1(k) > 0 And k = NLayer Then
                                If MyL(t).Z(MyN) = MyW.RES.EL(S1(k)) Then
                                    qLoadFactor = LoadFactor_LineLoad(MyN, MyL(t), t, DS, MyST, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS)
                                    Ftemp(k) = Ftemp(k) + (0 - DR_Side) * MyL(t).Px(MyN) * qLoadFactor
                                End If
                            End If

                        End If
                    End If
                Next
            Next k
        Catch ex As Exception
        End Try

LoadToeConcentrated:
        Try
            ' =================================================================================================================
            ' Quay Code ... handle concentrated point loads at wall base
            '==================================================================================================================
            If MyL.Count = 0 Then GoTo Unfactored_Fbottom
            Dim j As Integer = MyL.Count - 1

            Dim qLoadFactor As Double

            ' loop through load
            For t = 0 To j
                If MyL(t).IsActive(MyN) = True And MyL(t).IsOnWall = True Then
                    If MyL(t).WallIndex = Windex Then
                        ' Loads below the lowest support's upper band boundary are added to Ftemp1
                        ' as a concentrated load at the base.
                        If MyL(t).Z(MyN) < MyW.RES.EL(S1(NLayer)) And MyL(t).Z(MyN) >= MyW.RES.EL(SupportEl(NLayer)) Then
                            qLoadFactor = LoadFactor_LineLoad(MyN, MyL(t), t, DS, MyST, TempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, MySpaceS)
                            Ftemp1 = Ftemp1 + MyL(t).Px(MyN) * (0 - DR_Side) * qLoadFactor
                        End If
                    End If
                End If
            Next
        Catch ex As Exception


        End Try

Unfactored_Fbottom:


        '===Multiply  Ftemp() by spacing between walls to get total load.

        If OptRecordXML = True Then
            MyXML.Add_SimpleEqual("Horizontal wall spacing S", "wall", Math.Round(MyW.S, 3), P3.GeneralInfo.UnitL)
        End If

        '26/9/2011===========
        For i = 0 To NLayer
            If OptRecordXML = True Then
                ' The per-unit-length value is recorded before multiplying by spacing, so this
                ' call must stay ahead of the multiplication.
                MyXML.Add_SimpleEqual("Tributary load for support " & i & " F", "h.trib1." & i, Math.Round(Ftemp(i), P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF & " per " & P3.GeneralInfo.UnitL)
            End If
            Ftemp(i) = Ftemp(i) * MyW.S
            If OptRecordXML = True Then
                MyXML.Add_TwoParameterMultiply("Tributary load for support " & i & " F", "h.trib." & i, "F", "h.trib1." & i, "S", "wall", Math.Round(Ftemp(i), P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF)
            End If
        Next

        If OptRecordXML = True Then
            ' i equals NLayer + 1 after the loop, so that number appears in the label and key.
            MyXML.Add_SimpleEqual("Tributary load to be applied on subgrade " & i & " F", "h.bot1." & i, Math.Round(Ftemp1, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF & " per " & P3.GeneralInfo.UnitL)
        End If
        Ftemp1 = Ftemp1 * MyW.S

        If OptRecordXML = True Then
            MyXML.Add_TwoParameterMultiply("Tributary load to be applied on subgrade " & i & " F", "h.bot." & i, "F", "h.bot1." & i, "S", "wall", Math.Round(Ftemp1, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF)
        End If

        '======================================================================================================
        '===== Factor for Have Equal Area Method here.=======================================================
        '=======================================================================================================
        RedistributeSharedReactions(Supporti, MySP, Ftemp)


        For i = 0 To NLayer
            '===Assign support reaction to stage results.
            '=== Change force into reaction---this makes the comparison with C in cohesionles soil easier
            '=== PaterY is in the direction of the force applied *DR_side
            If DR_Side <> 0 Then Ftemp(i) = -Ftemp(i) * DR_Side
            Place_SupportReaction(MyN, MySP(Supporti(i)), MyW.S, Ftemp(i), DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, MyWi, DS.ProjectInfo)

        Next

        '==========If there  are multiple supports active with same El. Divide the area among them=======================
        Dim NLayerIJ As Integer = Es.GetUpperBound(0)

        NLayer = -1
        '===Check if there are any layers with repeated elevations
        For i = 0 To MySP.Count - 1
            If MySP(i).IsActive(MyN) = True Then
                NLayer = NLayer + 1
            End If
        Next

        ' NLayer here counts active supports on every wall, not only this one. When no elevations
        ' were merged, NumInstances stays -1 and the inner loop does not run.
        If NLayer > NLayerIJ Then
            For i = 0 To NLayerIJ
                zz = MyW.RES.EL(SupportEl(i))
                For j = 0 To NumInstances(i)
                    ' Equal share per coincident support, e.g. 90 over three supports at one
                    ' elevation gives 30 each.
                    Ztemp = Ftemp(i) / (NumInstances(i) + 1)
                    If OptRecordXML = True Then
                        If NumInstances(i) > 0 Then
                            MyXML.Add_SimpleText(NumInstances(i) + 1 & " active supports are encountered at EL. " & Math.Round(MyW.RES.EL(SupportEl(i)), 3) & " " & P3.GeneralInfo.UnitL)
                            MyXML.Add_TwoParameterFraction("Tributary load per support F", "h.trib." & Supporti2(i, j), Math.Round(Ftemp(i), P3.GeneralInfo.RoundF), "", NumInstances(i) + 1, "", Math.Round(Ztemp, P3.GeneralInfo.RoundF), P3.GeneralInfo.UnitF)
                        End If
                    End If
                    Place_SupportReaction(MyN, MySP(Supporti2(i, j)), MyW.S, Ztemp, DR_Side, Windex, OptRecordXML, MyXML, FSeffectActions, MyWi, DS.ProjectInfo)
                Next
            Next
        End If

        '=================================================================================================================
        '====== Send load for Passive Limit
        Try
            'Use the Ftemp1=load on subgrade below last support.
            If MyST.Use_FS_PAS = True And Ftemp1 <> 0.0 Then
                'Send this load to the rankine routine.
                Dim qLoad(MyW.Nd) As Double
                ' After the sort, the last entry is the lowest support.
                Dim iLast As Integer = SupportEl.GetUpperBound(0)

                Ztemp = MyW.RES.EL(SupportEl(iLast))


                Dim UseNetDrivingPressure As Boolean = UseNetWaterMethod(MyST, TempUserCode.S(SoilCase1))
                Place_LineLoadQ(MyN, qLoad, MyW, MyST, MyGWT, MyB, Ztemp, DR_Side, Windex, DS, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, EchoString, MySpaceS)
                ' qLoad is copied into row MyN of MyW.QL.
                Array_TransferSingleRowToDoubleArray(qLoad, MyW.QL, MyN)
                EchoString &= MySpaceS & "* Load on subgrade below the lowest support Farea.bottom= " & Math.Round(Ftemp1, 3) & vbCrLf
                '===For now we will ignore the reduction in load the wall below the tributary area can carry even though it is allowed.

                Dim ToeBaseResistance As Double
                ' Base resistance stays 0 unless this option is on.
                If MyST.UseBaseResistanceInToeFS = True Then
                    Dim ToeBaseResistanceClass As New ToeBaseResistanceCalculator
                    ToeBaseResistance = ToeBaseResistanceClass.BaseResistance(MyN, MyST, MyW, DS, MyB, Windex, MySoils, TempUserCode, MyXML,
                                                                              True, MyWi, P3)
                End If
                MyST.ToeFSpas = FS_Toe_MULTI_PAS_DISTRIBUTED(
                                    MyN, MyW, MyST,
                                    DR_Side,
                                    SupportEl(iLast), qLoad, ' Entered as layer #, Ptemp should be force per l.m and q is passed just in case
                                    zz, S1(iLast + 1), Ztemp, TempUserCode.S(SoilCase1).F_WaterDR, TempUserCode.S(SoilCase1).F_WaterRES,
                                    UseNetDrivingPressure,
                                    MyST.ToeFSpas_Fdr, MyST.ToeFSpas_Fres, EchoString, MySpaceS, OptRecordXML, MyXML, UseUndrained, ToeBaseResistance, MyWi, DS.ProjectInfo)

                ' A negative result is stored as its magnitude and does not raise ReqToe.
                ' Otherwise ReqToe becomes at least the lowest support elevation.
                If MyST.ToeFSpas < 0.0 Then
                    MyST.ToeFSpas = Math.Abs(MyST.ToeFSpas)
                Else
                    MyST.ReqToe = Math.Max(MyST.ReqToe, Ztemp)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


End Module
End Namespace
