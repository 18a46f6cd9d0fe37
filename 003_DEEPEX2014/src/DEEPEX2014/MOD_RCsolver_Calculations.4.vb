' Picks reinforcement for a concrete section by computing the steel needed under every factored
' load case and letting the user choose from candidate bar layouts. OptimizeConcreteSection first
' filters the global MOD_Concrete.Rebars table by size standard and diameter range. It then runs
' ConcreteSectionDirect_Calculate_As_req on a working section that holds the thinnest eligible
' bar. The largest demand per face feeds ReturnRequiredBarsAreaList, whose options are sorted,
' turned into strings and shown in FRM_OptimizeSlabsSelect. Only the user's pick is written back
' into MyS, as bar type and count on RStop(0), RSbot(0) or both.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver
        ''' <summary>
        ''' Returns True only when a selection is written into MyS; every early exit leaves the
        ''' default False. Circle columns get one ring of bars in RStop, while every other section
        ''' type gets separate top and bottom choices.
        ''' </summary>
        Public Function OptimizeConcreteSection(ByRef MyS As ConcreteSection, ByRef IsCircularB As Boolean, ByRef MyC As ConcreteCode, ByRef CodeIndex As Integer, ByRef ExamineSeismicB As Boolean,
                                                ByRef MyI As ProjectInformation, ByRef L As Double, ByRef IncludeWeight As Boolean, ByRef MyFS() As Double, ByRef MyL() As BeamLoad,
                                                ByRef MinReb As Double, ByRef MaxReb As Double, ByRef MREB() As StructuralMaterial, ByRef MCONC() As StructuralMaterial, ByRef UserFormTitle As String,
                                                ByRef MySizeStandard As Integer, ByRef OptCheckStirrupsNo As Boolean, ByRef OptForceMinBars As Boolean, ByRef MinNoBars As Integer,
                                                Optional MaxNumberOfBars As Integer = -1, Optional AdditionalAmin As Double = -1, Optional IgnoreMinReinforcent As Boolean = False) As Boolean
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim MyOR As MyXML_Result
            Dim P1 As PointLoading
            Dim As1() As Double
            Dim As2() As Double
            Dim Dia1() As Integer
            Dim Dia2() As Integer
            Dim Nc1() As Integer
            Dim Nc2() As Integer
            Dim Strings1() As String
            Dim Strings2() As String
            Dim MyRebDM1 As Double
            Dim Ftop As Double
            Dim Fbot As Double
            '+++++++++
            Dim NP1 As Integer = MyL.GetUpperBound(0)
            ' These per-load-case arrays are sized to MyL, so MyFS is indexed over the same range
            ' and must have at least as many entries.
            Dim Mu_Top(NP1) As Double
            Dim Mu_Bot(NP1) As Double
            Dim OKTOP(NP1) As Boolean 'FLAG TESTING IF df_req had proper INPUT
            Dim OKBOT(NP1) As Boolean
            Dim MSGt(NP1) As String
            Dim MSGb(NP1) As String
            Dim Mstr(NP1) As String

            ' JJ counts eligible bars and stays -1 if there are none. BB is the index of the
            ' thinnest one and DB is its diameter, starting from a large value so the first
            ' eligible bar always replaces it.
            Dim JJ As Integer = -1
            Dim NST = CInt(MyS.RStop(0).N)
            Dim BB As Integer = -1
            Dim DB As Double = 100000
            ' This flag is never set True in this method, so both scans below always skip mesh
            ' entries.
            Dim FOUND_MESHES As Boolean = False

            'MOD 01/04/11
            Dim MyRebMin As Double = MinReb
            Dim MyRebMax As Double = MaxReb
            Dim OneCanBEWORKINGT As Boolean
            Dim OneCanBEWORKINGB As Boolean
            '/ PREPEI NA TREXISW OLES TIS OYRES KAI VARW DEDOMENA STH PIO KOINH GEOMETRIA TOY A
            If IsCircularB = False Then
                For j = 0 To MOD_Concrete.Rebars.GetUpperBound(0)
                    Dim ITISOKEY As Boolean = True
                    If FOUND_MESHES = False Then
                        If MOD_Concrete.Rebars(j).IsMesh = True Then
                            ITISOKEY = False
                        End If
                    End If
                    If ITISOKEY = True Then
                        ' A bar passes the standard filter when MySizeStandard is 0, when the
                        ' standards match, or when the smaller of the two is 2. For example, bar
                        ' standard 2 with requested 3 passes, bar 5 with requested 2 passes, and
                        ' bar 1 with requested 2 fails.
                        If MySizeStandard = 0 _
                    Or MOD_Concrete.Rebars(j).Standard = MySizeStandard _
                    Or Math.Min(MOD_Concrete.Rebars(j).Standard, MySizeStandard) = 2 Then

                            ' A bar is eligible only when MinReb <= D <= MaxReb; MyRebMin and
                            ' MyRebMax hold the same values, so both tests agree.
                            If MOD_Concrete.Rebars(j).D >= MyRebMin And MOD_Concrete.Rebars(j).D <= MyRebMax Then
                                If MOD_Concrete.Rebars(j).D >= MinReb And MOD_Concrete.Rebars(j).D <= MaxReb Then
                                    JJ = JJ + 1
                                    If MOD_Concrete.Rebars(j).D < DB Then
                                        DB = MOD_Concrete.Rebars(j).D
                                        BB = j
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            Else 'OTAN YPARXEI MEGALO Table kaneis peritto  loop
                For k = 0 To MOD_Concrete.Rebars.GetUpperBound(0)
                    Dim ITISOKEY As Boolean = True
                    If FOUND_MESHES = False Then
                        If MOD_Concrete.Rebars(k).IsMesh = True Then
                            ITISOKEY = False
                        End If
                    End If
                    If ITISOKEY = True Then
                        ' This applies the same mesh and standard filter as the rectangular scan,
                        ' followed by a single diameter test.
                        If MOD_Concrete.Rebars(k).Standard = MySizeStandard _
             Or MySizeStandard = 0 _
             Or Math.Min(MOD_Concrete.Rebars(k).Standard, MySizeStandard) = 2 Then
                            If MOD_Concrete.Rebars(k).D >= MinReb And MOD_Concrete.Rebars(k).D <= MaxReb Then
                                JJ = JJ + 1

                                If MOD_Concrete.Rebars(k).D < DB Then
                                    DB = MOD_Concrete.Rebars(k).D
                                    BB = k
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            '/ EDW EINAI TO KLEISDI STO OTI YPARXEI RAVDOS AYTOY TOY EIDOYS H ELATTWSH FTASE
            If JJ < 0 Then
                ' With no eligible bar, the function returns False before any calculation and
                ' without showing a form.
                Exit Function
            End If
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            NP1 = MyL.GetUpperBound(0)
            ' BlankS is filled through MyS.Copy and then given the thinnest eligible bar BB on
            ' both faces; every demand calculation below runs on it.
            Dim BlankS As New ConcreteSection(0)
            MyS.Copy(BlankS)
            BlankS.RSbot(0).R.Ast = MOD_Concrete.Rebars(BB).Ast
            BlankS.RSbot(0).R.D = MOD_Concrete.Rebars(BB).D
            BlankS.RSbot(0).R.Name = MOD_Concrete.Rebars(BB).Name

            BlankS.RStop(0).R.Ast = MOD_Concrete.Rebars(BB).Ast
            BlankS.RStop(0).R.D = MOD_Concrete.Rebars(BB).D
            BlankS.RStop(0).R.Name = MOD_Concrete.Rebars(BB).Name

            Dim Wp As Double = MyS.W
            Dim Mp As Double
            If IncludeWeight Then
                Wp = W_Slab(MyS, MyI.UnitSystem, MyI, MCONC(MyS.ConcMatIndex).g)
                ' Mp is the midspan moment of a simply supported span under the uniform load Wp,
                ' so Wp = 10 and L = 4 give 10 * 16 / 8 = 20. Without IncludeWeight, Mp stays 0
                ' and only the load-case moments count.
                Mp = Wp * L ^ 2 / 8
            End If
            Dim MinBotReb As Integer = -1
            Dim MinTopReb As Integer = -1
            If IsCircularB Then
                j = 0
                NST = Math.Max(NST, 6)
            End If
            'MEGHISTH PUKNWSH

            If MyS.Type = ConcreteSection.SectionTypeList.CircleColumn Then
                Dim CFA As Boolean = True
                For i = 0 To NP1
                    MyOR = New MyXML_Result
                    P1 = New PointLoading
                    ' The design moment is the moment magnitude plus the self-weight moment,
                    ' scaled by the case factor, so Mx = -30, Mp = 20 and MyFS = 1.5 give Mxx =
                    ' 75. The axial load is scaled by the same factor.
                    P1.Mxx = (Math.Abs(MyL(i).Mx) + Mp) * MyFS(i)
                    P1.N = MyL(i).P * MyFS(i)

                    ' Every case is checked on the top face (True) because the circular section
                    ' uses one bar ring. IgnoreMinReinforcent is passed through only in this
                    ' branch; the other branch always passes False.
                    OKTOP(i) = ConcreteSectionDirect_Calculate_As_req(BlankS, Mstr(i), MyI, MOD_Concrete.ConcreteCodes(CodeIndex),
                                                           P1, MyOR, OptCheckStirrupsNo, True, MSGt(i),
                                                           Mu_Top(i), CodeIndex, MREB, MCONC, MyI, False, AdditionalAmin, IgnoreMinReinforcent)
                    If OKTOP(i) = False Then
                        CFA = False
                    Else
                        ' MyRebDM1 starts at 0 and keeps the largest demand over the passing
                        ' cases.
                        MyRebDM1 = Math.Max(MyRebDM1, Mu_Top(i))
                    End If
                Next
                ' A single failing case clears the options, so no form is shown and the function
                ' returns False.
                If CFA = False Then
                    MinTopReb = -1
                Else
                    ' FINAD acts as a bar pitch: 3 in the base unit system, or ConvLD * 0.09 when
                    ' UnitSystem is above 1.
                    Dim FINAD As Double = 3
                    If MyI.UnitSystem > 1 Then
                        FINAD = MyI.ConvLD * 0.09
                    End If
                    ' The bar cap is the circumference at the bar line divided by the pitch. For
                    ' example, H = 60 and C = 5 give 50 * π / 3 ≈ 52.4, which CInt rounds to 52.
                    Dim MaxNofBarsAuto As Integer = CInt((MyS.H - (MyS.RStop(0).C * 2)) * Math.PI / FINAD)
                    '/' Find Circular SR area
                    ReturnRequiredBarsAreaList(MyRebDM1, True, MySizeStandard, MyRebMin, MyRebMax, MinReb, MaxReb, As1, Nc1, Dia1, 6, OptForceMinBars, MinNoBars, MaxNofBarsAuto, True)
                    MinTopReb = 0
                    '/
                    SortReinforcementOptionsList(Nc1, As1, Dia1, 10)
                    '/
                    GenerateReinforcementOptionStrings(As1, Dia1, Nc1, MyI, Strings1)
                    Dim USERFORMTITLE1 As String = "Select circular steel reinforcement for concrete pile:"
                    Dim MESSAGE1 As String = " "
                    Dim RA As New FRM_OptimizeSlabsSelect(Strings1, USERFORMTITLE1, MESSAGE1)
                    Dim IDIO As Integer = RA.MyVAL
                    ' A negative MyVAL means nothing was picked, and MyS keeps its bars.
                    If IDIO >= 0 Then
                        ' Nc1 entries index MOD_Concrete.Rebars and supply the bar type, while
                        ' Dia1 entries are the bar counts stored in N.
                        MyS.RStop(0).R.Ast = MOD_Concrete.Rebars(Nc1(IDIO)).Ast
                        MyS.RStop(0).R.D = MOD_Concrete.Rebars(Nc1(IDIO)).D
                        MyS.RStop(0).R.Name = MOD_Concrete.Rebars(Nc1(IDIO)).Name
                        MyS.RStop(0).R.Standard = MOD_Concrete.Rebars(Nc1(IDIO)).Standard
                        MyS.RStop(0).N = Dia1(IDIO)
                        OptimizeConcreteSection = True
                    End If
                End If
            Else
                ' USEIT1 and USEIT2 drop to False when any top or bottom case fails. AnyNegativeM
                ' and AnyPositiveM record whether each face received any case at all.
                Dim USEIT1 As Boolean = True
                Dim USEIT2 As Boolean = True
                Dim AnyNegativeM As Boolean = False
                Dim AnyPositiveM As Boolean = False

                For i = 0 To NP1
                    MyOR = New MyXML_Result
                    P1 = New PointLoading

                    ' The sign of Mx picks the face: negative moments are designed on the top face
                    ' (True), and zero or positive ones on the bottom. The magnitude plus Mp is
                    ' used either way, so self-weight always adds to the demand.
                    If MyL(i).Mx < 0 Then
                        P1.Mxx = (Math.Abs(MyL(i).Mx) + Mp) * MyFS(i)
                        P1.N = MyL(i).P * MyFS(i)
                        OneCanBEWORKINGT = True

                        OKTOP(i) = ConcreteSectionDirect_Calculate_As_req(BlankS, Mstr(i), MyI, MOD_Concrete.ConcreteCodes(CodeIndex),
                                                               P1, MyOR, OptCheckStirrupsNo, True, MSGt(i),
                                                               Mu_Top(i), CodeIndex, MREB, MCONC, MyI, False, AdditionalAmin, False)

                        ' This turns True as soon as any one case is negative.
                        AnyNegativeM = True
                        If OKTOP(i) = False Then
                            USEIT1 = False
                        Else
                            Ftop = Math.Max(Ftop, Mu_Top(i))
                        End If
                    Else
                        P1.Mxx = (Math.Abs(MyL(i).Mx) + Mp) * MyFS(i)

                        P1.N = MyL(i).P * MyFS(i)
                        OneCanBEWORKINGB = True

                        ' A case with Mx = 0 lands here, so it still counts as bottom demand.
                        OKBOT(i) = ConcreteSectionDirect_Calculate_As_req(BlankS, Mstr(i), MyI, MOD_Concrete.ConcreteCodes(CodeIndex),
                                                               P1, MyOR, OptCheckStirrupsNo, False, MSGb(i),
                                                               Mu_Bot(i), CodeIndex, MREB, MCONC, MyI, False, AdditionalAmin, False)
                        AnyPositiveM = True
                        If OKBOT(i) = False Then
                            USEIT2 = False
                        Else
                            Fbot = Math.Max(Fbot, Mu_Bot(i))
                        End If
                    End If
                Next
                ' A failing case on either face means no options are offered, as in the pile
                ' branch.
                If USEIT2 = False Or USEIT1 = False Then
                    MinTopReb = -1
                Else
                    MinTopReb = 0
                    'IF NEGATIVE CONDITIONS EXIST
                    If AnyNegativeM Then
                        'PREPEI NA GINEI Y+/Y- ANASTROFI STO BlankS
                        'FIND ALL SR with min lembdasr
                        ReturnRequiredBarsAreaList(Ftop, False, MySizeStandard, MyRebMin, MyRebMax, MinReb, MaxReb, As1, Nc1, Dia1, 6, OptForceMinBars, MinNoBars, MaxNumberOfBars, True)
                    Else
                        ' With no negative-moment case, the top face is sized from a nominal
                        ' moment of 2 times the first case's factor, together with that case's
                        ' axial load; MyFS(0) = 1.35 gives Mxx = 2.7. P1 is the last loop's
                        ' object, reused with both fields overwritten.
                        i = 0
                        P1.Mxx = 2 * MyFS(i)
                        P1.N = MyL(i).P * MyFS(i)
                        OKTOP(i) = ConcreteSectionDirect_Calculate_As_req(BlankS, Mstr(i), MyI, MOD_Concrete.ConcreteCodes(CodeIndex),
                                                               P1, MyOR, OptCheckStirrupsNo, True, MSGt(i),
                                                               Mu_Top(i), CodeIndex, MREB, MCONC, MyI, False, AdditionalAmin, False)
                        If OKTOP(i) = False Then
                            USEIT1 = False
                        Else
                            Ftop = Math.Max(Ftop, Mu_Top(i))
                        End If
                        If USEIT1 Then
                            ReturnRequiredBarsAreaList(Ftop, False, MySizeStandard, MyRebMin, MyRebMax, MinReb, MaxReb, As1, Nc1, Dia1, 6, OptForceMinBars, MinNoBars, MaxNumberOfBars, True)
                        Else
                            ' If the nominal top check fails, the function returns False before
                            ' any form appears.
                            Exit Function
                        End If
                    End If

                    '/ Bottom reinfrocement
                    If AnyPositiveM Then
                        'PREPEI NA GINEI Y+/Y- ANASTROFI STO BlankS
                        ReturnRequiredBarsAreaList(Fbot, False, MySizeStandard, MyRebMin, MyRebMax, MinReb, MaxReb, As2, Nc2, Dia2, 6, OptForceMinBars, MinNoBars, MaxNumberOfBars, True)

                    Else

                        ' This mirrors the top fallback: with no zero or positive moment case, the
                        ' bottom face is sized from the same nominal moment on case 0.
                        i = 0
                        P1.Mxx = 2 * MyFS(i)
                        P1.N = MyL(i).P * MyFS(i)
                        OKBOT(i) = ConcreteSectionDirect_Calculate_As_req(BlankS, Mstr(i), MyI, MOD_Concrete.ConcreteCodes(CodeIndex),
                                                                P1, MyOR, OptCheckStirrupsNo, False, MSGb(i),
                                                                Mu_Bot(i), CodeIndex, MREB, MCONC, MyI, False, AdditionalAmin, False)

                        If OKBOT(i) = False Then
                            USEIT2 = False
                        Else
                            Fbot = Math.Max(Fbot, Mu_Bot(i))
                        End If

                        If USEIT2 Then
                            ReturnRequiredBarsAreaList(Fbot, False, MySizeStandard, MyRebMin, MyRebMax, MinReb, MaxReb, As2, Nc2, Dia2, 6, OptForceMinBars, MinNoBars, MaxNumberOfBars, True)

                        Else
                            ' If the nominal bottom check fails, the function also returns False
                            ' without showing the form.
                            Exit Function
                        End If

                    End If
                    '/ SORT AS THE M INPUT DESC
                    SortReinforcementOptionsList(Nc1, As1, Dia1, 10)
                    '/ SORT AS THE -M INPUT DESC
                    SortReinforcementOptionsList(Nc2, As2, Dia2, 10)

                    '/
                    GenerateReinforcementOptionStrings(As1, Dia1, Nc1, MyI, Strings1)
                    '/
                    GenerateReinforcementOptionStrings(As2, Dia2, Nc2, MyI, Strings2)
                    '/
                    Dim DVSTR As String = CStr(Math.Round(BlankS.Bf, MyI.RoundDX)) & MyI.UnitD
                    ' DVSTR adds BlankS.Bf, rounded to MyI.RoundDX places, to the title; Bf =
                    ' 1.2345 with RoundDX = 2 gives 1.23 followed by the unit text.
                    Dim FormTitle As String = "Select reinforcement for concrete member over:" & DVSTR
                    ' A non-empty caller title replaces the default prefix but keeps the width
                    ' suffix.
                    If UserFormTitle <> "" Then
                        FormTitle = UserFormTitle & " over: " & DVSTR
                    End If
                    '/ TOP VALUES
                    Dim MESSAGE1 As String = "Top reinforcement (or left side)"
                    Dim MESSAGE2 As String = "Bottom reinforcement (or right side)"
                    '+++++++++++++++++++++++++++++
                    Dim RA As New FRM_OptimizeSlabsSelect(Strings1, FormTitle, MESSAGE1, 0, Strings2, MESSAGE2, 0)
                    ' When the form reports GetValsB as False, the function returns False without
                    ' applying either list.
                    If RA.GetValsB = False Then
                        Return False
                    End If
                    Dim IDIO As Integer = RA.MyVAL
                    Dim IDIO2 As Integer = RA.MyVAL2

                    ' Each face is applied on its own, so the result is True if at least one of
                    ' the two picks is non-negative.
                    If IDIO >= 0 Then
                        MyS.RStop(0).R.Ast = MOD_Concrete.Rebars(Nc1(IDIO)).Ast
                        MyS.RStop(0).R.D = MOD_Concrete.Rebars(Nc1(IDIO)).D
                        MyS.RStop(0).R.Name = MOD_Concrete.Rebars(Nc1(IDIO)).Name
                        MyS.RStop(0).R.Standard = MOD_Concrete.Rebars(Nc1(IDIO)).Standard
                        MyS.RStop(0).N = Dia1(IDIO)
                        OptimizeConcreteSection = True
                    End If
                    If IDIO2 >= 0 Then
                        MyS.RSbot(0).R.Ast = MOD_Concrete.Rebars(Nc2(IDIO2)).Ast
                        MyS.RSbot(0).R.D = MOD_Concrete.Rebars(Nc2(IDIO2)).D
                        MyS.RSbot(0).R.Name = MOD_Concrete.Rebars(Nc2(IDIO2)).Name
                        MyS.RSbot(0).R.Standard = MOD_Concrete.Rebars(Nc2(IDIO2)).Standard
                        ' N takes the count from Dia2, while the bar type comes from the rebar
                        ' index in Nc2.
                        MyS.RSbot(0).N = Dia2(IDIO2)
                        OptimizeConcreteSection = True
                    End If
                End If
            End If
        End Function
    End Class
End Module
End Namespace
