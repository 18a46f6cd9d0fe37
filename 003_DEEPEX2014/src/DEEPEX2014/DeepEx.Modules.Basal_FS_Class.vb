' Builds settlement profiles for a stage from finite-element displacements, merges the profiles of
' two neighbouring walls, derives an equivalent strut stiffness factor and tabulates per-stage
' results as text. STORER_SETTLEMENTSFEM samples one side of a wall's ground surface and stores
' points and displacements in the stage's SETTL_xy and SETTL_dv arrays, setting SETTL_Calculated.
' Combine_SETTLEMENTS reads those arrays from a pair of stages and overwrites both with one summed
' profile. Combine_Settlements_DS drives it wall by wall, and Combine_SETTLEMENTS_AllStages drives
' it stage by stage. Both stages of a pair must be sampled first, or combining returns without
' change.
Imports DeepEx2014.MODsoils
Imports DeepEx2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_BasalFS

    ''' <summary>
    ''' Samples the stage's surface on one side of the wall at evenly spaced points and fills
    ''' SETTL_dv with FE displacements there. SETTL_Calculated is cleared first and set again only
    ''' when FEM results exist and sampling runs, so an unsolved stage or a one-point surface leaves
    ''' it False.
    ''' </summary>
    Sub STORER_SETTLEMENTSFEM(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage,
                              ByRef SP As List(Of MOD_Supports.Support), ByVal MyB As MOD_BoringClass.Boring, ByRef Windex As Integer,
                              ByVal MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                              ByRef DS1 As MOD_DesignSectionClass.DesignSection, ByVal UseCustomLineMode As Boolean,
                              ByRef tempECHO As String, ByRef MySpaceS As String,
                              ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyWinst As MOD_WallTemplate.WallInstance, ByRef dsindex As Integer,
                              ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim L1 As Integer

        ' In custom line mode an equivalent boring is rebuilt at the wall result X before any
        ' surface values are read.
        If UseCustomLineMode Then
            DS1.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS1, MyB, MySoils, P3)
        End If

        '******************************* CALCULATE INITIAL PUBLIC STUFF ********************************
        ST.SETTL_Calculated = False
        Dim L2, MyLmax As Integer
        L1 = ST.SurfaceL.GetUpperBound(0)   'top on left wall
        Dim MyD1 As Double = System.Math.Abs(ST.SurfaceL(L1).Y - ST.SurfaceR(0).Y)
        Dim y_max As Double = System.Math.Max(ST.SurfaceL(L1).Y, ST.SurfaceR(0).Y)
        Dim y_min As Double = System.Math.Min(ST.SurfaceL(L1).Y, ST.SurfaceR(0).Y)
        Dim DeepSide As Integer
        '-1 the face of left wall is deeper than the face of right wall
        '1  the face of the right wall is deeper than the face of left wall
        If ST.SurfaceL(L1).Y >= ST.SurfaceR(0).Y Then DeepSide = -1
        ' Exactly one of the two tests holds, and ties go to -1 through the >= above, so DeepSide
        ' is always -1 or 1 below.
        If ST.SurfaceL(L1).Y < ST.SurfaceR(0).Y Then DeepSide = 1
        '----------------------------------------------------------------------------------------------
        '********************************************************************************************

        If ST.FEM_IsCalculated Then
            Dim MyIntX0, MyIntY0 As New List(Of Double)

            ' Left end lower than the right start: the right surface (SurfaceR) is sampled.
            If DeepSide = 1 Then
                ' Each SurfaceR segment gives five points at fractions 0, 1/4, 1/2, 3/4 and 1, so
                ' interior vertices appear twice. Example: X = 0, 4, 10 gives 0, 1, 2, 3, 4, 4,
                ' 5.5, 7, 8.5, 10, which is 10 points, 5 × 2.
                MyLmax = 5 * ST.SurfaceR.GetUpperBound(0)
                ' A single-point surface has no segment; returning here keeps SETTL_Calculated
                ' False.
                If MyLmax <= 0 Then Return
                For L1 = 0 To ST.SurfaceR.GetUpperBound(0) - 1
                    For L2 = 0 To 4
                        MyIntX0.Add(ST.SurfaceR(L1).X + L2 / 4 * (ST.SurfaceR(L1 + 1).X - ST.SurfaceR(L1).X))
                        MyIntY0.Add(ST.SurfaceR(L1).Y + L2 / 4 * (ST.SurfaceR(L1 + 1).Y - ST.SurfaceR(L1).Y))
                    Next
                Next

                ' The arrays are sized to exactly the generated count, so the copy loop and the FE
                ' query see the same number of points.
                ReDim ST.SETTL_xy(MyLmax - 1)
                ReDim ST.SETTL_dv(MyLmax - 1)

                For L1 = 0 To ST.SETTL_xy.GetUpperBound(0)
                    ST.SETTL_xy(L1).X = MyIntX0(L1) : ST.SETTL_xy(L1).Y = MyIntY0(L1)
                Next

                ' Fills SETTL_dv in place, one value per sampled X,Y, from the results folder of
                ' design section dsindex at stage MyN.
                DS1.femInteractorSYS.getDuAtSpecificXY(DS1.FEMgetRegultsFolder(dsindex), dsindex, MyN, MyIntX0, MyIntY0, ST.SETTL_dv)

            ElseIf DeepSide = -1 Then
                ' The left surface is sampled more densely, with 30 points per segment at
                ' fractions L2/29, again repeating interior vertices.
                MyLmax = 30 * ST.SurfaceL.GetUpperBound(0)
                If MyLmax <= 0 Then Return
                For L1 = 0 To ST.SurfaceL.GetUpperBound(0) - 1
                    For L2 = 0 To 29
                        MyIntX0.Add(ST.SurfaceL(L1).X + L2 / 29 * (ST.SurfaceL(L1 + 1).X - ST.SurfaceL(L1).X))
                        MyIntY0.Add(ST.SurfaceL(L1).Y + L2 / 29 * (ST.SurfaceL(L1 + 1).Y - ST.SurfaceL(L1).Y))
                    Next
                Next

                ReDim ST.SETTL_xy(MyLmax - 1)
                ReDim ST.SETTL_dv(MyLmax - 1)

                For L1 = 0 To ST.SETTL_xy.GetUpperBound(0)
                    ST.SETTL_xy(L1).X = MyIntX0(L1) : ST.SETTL_xy(L1).Y = MyIntY0(L1)
                Next

                DS1.femInteractorSYS.getDuAtSpecificXY(DS1.FEMgetRegultsFolder(dsindex), dsindex, MyN, MyIntX0, MyIntY0, ST.SETTL_dv)

            End If
            ' Reached only when FEM results exist. The flag then gates Combine_SETTLEMENTS and the
            ' summary table.
            ST.SETTL_Calculated = True
        End If
    End Sub

    ''' <summary>
    ''' Merges the profile sampled on ST's right surface with the one sampled on STR's left surface
    ''' over the X span of ST.SurfaceR. It sums both walls' values at each X and writes the
    ''' identical result into both stages.
    ''' </summary>
    Sub Combine_SETTLEMENTS(ByRef ST As MOD_StageClass.Stage, ByRef STR As MOD_StageClass.Stage, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result,
                            ByRef MyI As MODprojectInfo.ProjectInformation)
        'combines settlements of left and right wall to generate the final settlement profile

        If Not (ST.SETTL_Calculated) Or Not (STR.SETTL_Calculated) Then Return
        '**********************************************************************************************************************
        If Not (ST.SETTL_Calc) Or Not (STR.SETTL_Calc) Then Return
        '---------------------------------------------------------------------------------------------------------------------'

        Dim i, j, k As Integer  'counters
        Dim LTIP As Integer         'upper bound of arrays
        Dim y1, y2 As Double        'Y elevations
        Dim v1 As Double         'Shifted determined from linear variation
        Dim XLEFT, XRIGHT As Double
        Dim A() As Double           'array of X to use for control purposes
        Dim B() As Double           'array of displacements

        LTIP = ST.SurfaceL.GetUpperBound(0)
        y1 = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
        ' Proceeds only if ST was sampled on its right surface (DeepSide 1). Its first sample's
        ' elevation becomes the Y of every combined point.
        If y1 >= ST.SurfaceR(0).Y Then Return
        Dim y_max As Double = ST.SETTL_xy(0).Y                         'Quota di testa del profilo

        ' STR must have been sampled on its left surface (DeepSide -1). Any other pairing leaves
        ' both stages unchanged.
        y1 = STR.SurfaceL(STR.SurfaceL.GetUpperBound(0)).Y
        If y1 < STR.SurfaceR(0).Y Then Return

        ' A starts as ST's sample X values. B's contents here are discarded when B is
        ' re-dimensioned later.
        LTIP = ST.SETTL_xy.GetUpperBound(0)
        ReDim A(LTIP), B(LTIP)
        For i = 0 To LTIP
            A(i) = ST.SETTL_xy(i).X  'copy X array
            B(i) = ST.SETTL_xy(i).Y
        Next i
        k = LTIP

        'right side
        For j = 0 To STR.SETTL_xy.GetUpperBound(0)
            ' Adds each STR X that does not exactly equal one of ST's original X values. The test
            ' is exact Double equality and only against ST's entries, so repeated X values can
            ' stay in A.
            y1 = STR.SETTL_xy(j).X
            For i = 0 To LTIP
                If y1 = A(i) Then GoTo Inext
            Next i
            k += 1
            ReDim Preserve A(k)
            A(k) = y1
Inext:
        Next j
        k = A.GetUpperBound(0)
        ' Exchange sort into ascending order; the clipping loops below depend on it.
        For i = 0 To k - 1          'sort A in ascending order
            For j = i + 1 To k
                If A(i) > A(j) Then SwapValues(A(i), A(j))
            Next j
        Next i

        y1 = A(0)
        y2 = A(k)
        ' The combined profile is clipped to the X span between the first and last points of
        ' ST.SurfaceR.
        XLEFT = ST.SurfaceR(0).X
        XRIGHT = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X
        '**********************************************************************************************************************
        '-cut right
        Do
            ' With A sorted, values beyond XRIGHT sit at the top end, so each pass drops the last
            ' element and rescans. If the upper bound falls to 1 or less, the routine exits with
            ' both stages untouched.
            k = A.GetUpperBound(0)
            For j = k To 0 Step -1
                If A(j) > XRIGHT Then
                    k -= 1
                    If k <= 1 Then Return
                    ReDim Preserve A(k)
                    GoTo jdo
                End If
            Next j
            Exit Do
jdo:
        Loop
        '-cut left
        Do
            ' Removes the first value below XLEFT by shifting the rest down one slot, then
            ' rescans, with the same two-point floor. Example: A = 2, 3, 5, 8, 12 with XLEFT 3 and
            ' XRIGHT 10 ends as 3, 5, 8.
            k = A.GetUpperBound(0)
            For j = 0 To k
                If A(j) < XLEFT Then
                    For i = j To k - 1
                        A(i) = A(i + 1)
                    Next i
                    k -= 1
                    If k <= 1 Then Return
                    ReDim Preserve A(k)
                    GoTo jdo2
                End If
            Next j
            Exit Do
jdo2:
        Loop
        k = A.GetUpperBound(0)
        ReDim B(A.GetUpperBound(0))
        ' Each point takes ST's value from the first ST sample with exactly the same X.
        For i = 0 To A.GetUpperBound(0)  'calculate ordinates as sum of displacements from left and right wall
            y1 = A(i)
            For j = 0 To ST.SETTL_xy.GetUpperBound(0)
                If y1 = ST.SETTL_xy(j).X Then
                    B(i) += ST.SETTL_dv(j)
                    Exit For
                End If
            Next j
            ' Interior points also add values interpolated by FIND_VALinBetweenX across every ST
            ' segment whose ends strictly bracket the X. The first and last points get only
            ' exact-match contributions.
            If i < A.GetUpperBound(0) And (i > 0) Then
                For j = 0 To ST.SETTL_xy.GetUpperBound(0) - 1
                    If ST.SETTL_xy(j).X < y1 And ST.SETTL_xy(j + 1).X > y1 Then
                        v1 = FIND_VALinBetweenX(A(i), ST.SETTL_xy(j).X, ST.SETTL_dv(j), ST.SETTL_xy(j + 1).X, ST.SETTL_dv(j + 1))
                        B(i) += v1
                    End If
                Next j
            End If
        Next i
        ' Repeats the accumulation with STR's samples onto the same B, so each B holds the sum of
        ' both walls' values at that X.
        For i = 0 To A.GetUpperBound(0)  'calculate ordinates as sum of displacements from left and right wall
            y1 = A(i)
            For j = 0 To STR.SETTL_xy.GetUpperBound(0)
                If y1 = STR.SETTL_xy(j).X Then
                    B(i) += STR.SETTL_dv(j)
                    Exit For
                End If
            Next j
            If i < A.GetUpperBound(0) And (i > 0) Then
                For j = 0 To STR.SETTL_xy.GetUpperBound(0) - 1
                    ' STR's X runs either way: up from the FE sampling, down from the wall on the
                    ' conventional profile.
                    If (STR.SETTL_xy(j).X < y1 And STR.SETTL_xy(j + 1).X > y1) Or (STR.SETTL_xy(j).X > y1 And STR.SETTL_xy(j + 1).X < y1) Then
                        v1 = FIND_VALinBetweenX(A(i), STR.SETTL_xy(j).X, STR.SETTL_dv(j), STR.SETTL_xy(j + 1).X, STR.SETTL_dv(j + 1))
                        B(i) += v1
                    End If
                Next j
            End If
        Next i
        y1 = 0.0# : v1 = 0.0#

        'calculates max
        For i = 0 To A.GetUpperBound(0)
            y1 = System.Math.Max(y1, B(i))
        Next i
        'alllocate memory and save
        k = A.GetUpperBound(0)
        ' Both stages are resized to the combined length and overwritten with the same X, Y and
        ' value arrays, so readers of either stage see the merged profile.
        ReDim Preserve ST.SETTL_xy(k), STR.SETTL_xy(k)
        ReDim Preserve ST.SETTL_dv(k), STR.SETTL_dv(k)
        ReDim Preserve ST.SETTL_dH(k), STR.SETTL_dH(k)  'increments are 0 (H=0 flat profile)

        ' Extremes start at 0, so SETTL_Max never drops below 0 and SETTL_Min never rises above 0.
        ' STR's extremes come from ST's running values and end equal to them.
        ST.SETTL_Max = 0 : STR.SETTL_Max = 0 : ST.SETTL_Min = 0
        For i = 0 To k
            ST.SETTL_xy(i).X = A(i) : ST.SETTL_xy(i).Y = y_max          'left known
            STR.SETTL_xy(i).X = A(i) : STR.SETTL_xy(i).Y = y_max        'right known
            ST.SETTL_dv(i) = B(i) : STR.SETTL_dv(i) = B(i)              'Y known
            ST.SETTL_Max = System.Math.Max(ST.SETTL_Max, B(i))                 'max value
            ST.SETTL_Min = System.Math.Min(ST.SETTL_Min, B(i))
            STR.SETTL_Max = System.Math.Max(ST.SETTL_Max, B(i))                 'max value
            STR.SETTL_Min = System.Math.Min(ST.SETTL_Min, B(i))

        Next i

        ' Only the combined maximum is logged, rounded to the project's displacement precision.
        If OptRecordXML Then
            MyXML.Add_SimpleText("Combine settlement profiles on center region from left and right walls:")

            MyXML.Add_SimpleEqual(GREEK_DELTA, "v.max", CStr(Math.Round(ST.SETTL_Max, MyI.RoundDX)), MyI.UnitD)
        End If
    End Sub

    ''' <summary>
    ''' Pairs the stage list of wall L1 with that of wall L1 + 1, so Staging must hold an entry one
    ''' past the last wall index used.
    ''' </summary>
    Sub Combine_Settlements_DS(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptRecordXML As Boolean)
        Dim L1 As Integer
        '****************************************************************************
        If DS.GetNumberOfWalls = 0 Then Return
        For L1 = 0 To DS.GetNumberOfWalls - 1
            Combine_SETTLEMENTS_AllStages(DS.Staging(L1).S, DS.Staging(L1 + 1).S, OptRecordXML, DS.ProjectInfo)
        Next L1
        '****************************************************************************
    End Sub
    ''' <summary>
    ''' Combines stage Z of one wall with stage Z of the other, and each stage writes to its own XML
    ''' log.
    ''' </summary>
    Sub Combine_SETTLEMENTS_AllStages(ByRef ST As List(Of MOD_StageClass.Stage), ByRef STR As List(Of MOD_StageClass.Stage), ByRef OptRecordXML As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim Z As Integer
        'combines settlements of left and right wall to generate the final settlement profile
        For Z = 0 To ST.Count - 1
            ' A failure in one stage, including a Z beyond STR's count, is caught and discarded so
            ' the remaining stages still combine.
            Try
                Combine_SETTLEMENTS(ST(Z), STR(Z), OptRecordXML, ST(Z).MyXML, MyI)
            Catch ex As Exception
                Z = Z
            End Try
        Next Z
    End Sub

    ''' <summary>
    ''' Sums the horizontal stiffness of the active struts attached to wall Windex and divides the
    ''' average by gw·hSP. The value -1 signals that no factor is available.
    ''' </summary>
    Function STORER_EquivalentStrutStiffness(ByRef MyN As Integer, ByRef SP As List(Of MOD_Supports.Support), ByRef STR() As MOD_Struts.Strut, ByRef ST As MOD_StageClass.Stage,
                                             ByRef MyI As MODprojectInfo.ProjectInformation, ByRef GWT As MODwater.GroundWater, ByRef Windex As Integer, ByRef hSP As Double,
                                             ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double 'compute equivalent strut stiffness to feed modified formulas
        Dim i As Integer    'array index
        Dim ConvA, ConvE, ConvG As Double

        'return a negative number if you don't want to calculate it

        If SP.Count = 0 Then Return -1.0#  'there are no supports - stop

        ConvA = MyI.ConvAE  'dimensional conversion factors
        ConvG = MyI.ConvG
        ConvE = MyI.ConvE

        Dim A, E, StiffC, StiffT As Double
        Dim Mytotal As Integer = 0
        Dim StifferRsp As Double = -1.0#
        Try
            Dim gw As Double = GWT.g * ConvG
            For i = 0 To SP.Count - 1
                ' Counts only supports that are active at stage MyN, are not piles, are type 1 or
                ' 2, and attach to this wall at either end.
                If SP(i).IsActive(MyN) And Not (SP(i).IsPile) Then
                    If SP(i).Type = 1 Or SP(i).Type = 2 Then   'struts type wall
                        'it's a strut
                        If SP(i).WallIndex = Windex Or SP(i).WallIndexEnd = Windex Then
                            A = STR(SP(i).Index).BM.A * ConvA
                            E = STR(SP(i).Index).BM.E * ConvE
                            ' Horizontal part of EA per length and spacing:
                            ' A·E·|cos(angle)|/(Lfree·S). Example: A 0.01, E 200,000,000, angle 0,
                            ' Lfree 10, S 5 gives 2,000,000/50 = 40,000.
                            StiffC = A * E * System.Math.Abs(System.Math.Cos(SP(i).Angle * System.Math.PI / 180)) / (SP(i).Lfree * SP(i).S)  '- kn/mm
                            '---------------------------------------------------------------------------------
                            If OptRecordXML Then
                                MyXML.Add_TwoParameterFraction("Strut at El. " & CStr(Math.Round(SP(i).Z, 3)) & MyI.UnitL & " stiffness m", "i", "E A", "steel", "L S", "horizontal", CStr(Math.Round(StiffC, MyI.RoundF)), MyI.UnitF)
                            End If
                            StiffT += StiffC  'increment equivalent stiffness
                            Mytotal += 1   'increment counter
                            '---------------------------------------------------------------------------------
                        End If
                    End If
                End If
            Next i
            'if Mytotal<1 there are no supports in general and it's the case to stop
            If Mytotal >= 1 Then
                ' Example: two struts of 40,000 with gw 10 and hSP 4 give 80,000/(2·10·4) = 1,000.
                ' A zero hSP or gw gives an infinite or NaN Double rather than reaching the Catch.
                StifferRsp = StiffT / (Mytotal * gw * hSP)   'average stiffness / (gw * max vertical spacing supports)
                If OptRecordXML Then
                    MyXML.Add_SimpleEqual("Total strut stiffness MS", "total", CStr(Math.Round(StiffT, MyI.RoundF)), MyI.UnitF)
                    MyXML.Add_TwoParameterFraction("Average stiffness MS", "ave", "MS", "total", Mytotal, "", CStr(Math.Round(StiffT / Mytotal, MyI.RoundF)), MyI.UnitF)
                    MyXML.Add_SimpleEqual("Maximum vertical support spacing h", "sp", CStr(Math.Round(hSP, 3)), MyI.UnitL)
                    MyXML.Add_FractionOneByTwo("Strut stiffness factor A", "s1", "MS", "ave", "", GREEK_GAMMA, "w", "", "h", "sp", "", CStr(Math.Round(StifferRsp, 3)), "")
                End If
            End If
        Catch ex As Exception
            ' Any exception, such as a support Index outside STR, drops the partial sums and
            ' returns -1.
            StifferRsp = -1.0#
        End Try
        Return StifferRsp
    End Function

    ''' <summary>
    ''' Fills a 20-row string table in which each row is a quantity and each column a stage. Every
    ''' value whose governing flag is False shows "N/C".
    ''' </summary>
    Sub GenerateTableForSettlementsVsStages(ByRef ST As List(Of MOD_StageClass.Stage), ByRef s(,) As String, ByRef IncludeHeaderB As Boolean)
        Dim i, j As Integer
        j = ST.Count - 1
        Dim spin As Integer
        If IncludeHeaderB Then spin = 1

        ' With a header, column 0 holds the row labels and stages shift one column right. Example:
        ' three stages with a header give s(19, 3), with stage 0 in column 1.
        ReDim s(19, j + spin)
        If IncludeHeaderB Then
            s(0, 0) = "Stage"
            s(1, 0) = "Basal FS Calculated"
            s(2, 0) = "Basal FS"
            s(3, 0) = "System Stiffness Calc."
            s(4, 0) = "System Stiffness EI/(gw h^4)"
            s(5, 0) = "Predicted Max. Wall Dx Clough (with modifications)"
            s(6, 0) = "Predicted Max. Wall Dx Clough (% Hexcavation)"
            s(7, 0) = "Predicted Max. Settlement"
            s(8, 0) = "Factor Soil Modulus Am"
            s(9, 0) = "Factor Strut Stiffness As"
            s(10, 0) = "Factor Preloading Apl"
            s(11, 0) = "Factor Exc. Width Ab"
            s(12, 0) = "Factor tiebacks remain in place Acs"
            s(13, 0) = "Horizontal Dx at Surface"
            s(14, 0) = "Horizontal volume sprandel Ahs"
            s(15, 0) = "Horizontal volume concave Ahc"
            s(16, 0) = "Total horizontal volume Avx"
            s(17, 0) = "Vertical volume sprandel Avs"
            s(18, 0) = "Vertical volume concave Avc"
            s(19, 0) = "Total vertical volume Avz"
        End If
        Dim Y As Integer
        Dim MyF, MyFdone, MySTClough, MySTPloughP As String
        For i = 0 To j
            Y = i + spin
            s(0, Y) = ST(i).Name
            If ST(i).FS_BasalIsCalculated Then
                MyFdone = "Yes"
                MyF = CStr(Math.Round(ST(i).FS_BasalStability, 3))
            Else
                MyFdone = "No"
                MyF = "N/C"
            End If
            s(1, Y) = MyFdone : s(2, Y) = MyF

            If ST(i).Clough_IsCalculated Then
                MyFdone = "Yes"
                MyF = CStr(Math.Round(ST(i).EI_Stiff, 1))
                MySTClough = CStr(Math.Round(ST(i).DX_Clough, 3))
                MySTPloughP = CStr(Math.Round(ST(i).DX_CloughP, 3))
            Else
                MyFdone = "No"
                MyF = "N/C"
                MySTClough = "N/C"
                MySTPloughP = "N/C"
            End If
            s(3, Y) = MyFdone : s(4, Y) = MyF : s(5, Y) = MySTClough : s(6, Y) = MySTPloughP

            If ST(i).SETTL_Calculated Then
                MyFdone = CStr(Math.Round(ST(i).SETTL_Max, 3))
            Else
                MyFdone = "N/C"
            End If
            s(7, Y) = MyFdone

            'initialize at values at 1.0
            s(8, Y) = "1" : s(9, Y) = "1" : s(10, Y) = "1" : s(11, Y) = "1" : s(12, Y) = "1"
            ' The factor rows keep "1" unless Clough results exist and Clough_Factors is set.
            If ST(i).Clough_IsCalculated And ST(i).Clough_Factors Then
                s(8, Y) = CStr(Math.Round(ST(i).SETTL_Am, 3))
                s(9, Y) = CStr(Math.Round(ST(i).SETTL_As, 3))
                s(10, Y) = CStr(Math.Round(ST(i).SETTL_Apl, 3))
                s(11, Y) = CStr(Math.Round(ST(i).SETTL_Ab, 3))
                s(12, Y) = CStr(Math.Round(ST(i).SETTL_Acs, 3))
            End If
            '---------------------------------------------------------------------------------------------------------------------------
            If ST(i).SETTL_Calculated Then
                ' Surface displacement and volume rows are filled only for stages whose settlement
                ' profile was computed.
                s(13, Y) = CStr(Math.Round(ST(i).SETTL_DxSurface, 3))
                s(14, Y) = CStr(Math.Round(ST(i).SETTL_Ahs, 3))
                s(15, Y) = CStr(Math.Round(ST(i).SETTL_Ahc, 3))
                s(16, Y) = CStr(Math.Round(ST(i).SETTL_AVX, 3))
                s(17, Y) = CStr(Math.Round(ST(i).SETTL_Avs, 3))
                s(18, Y) = CStr(Math.Round(ST(i).SETTL_Avc, 3))
                s(19, Y) = CStr(Math.Round(ST(i).SETTL_AVY, 3))
            Else
                s(13, Y) = "N/C" : s(14, Y) = "N/C" : s(15, Y) = "N/C" : s(16, Y) = "N/C" : s(17, Y) = "N/C" : s(18, Y) = "N/C" : s(19, Y) = "N/C"
            End If
        Next i
    End Sub

End Module
End Namespace
