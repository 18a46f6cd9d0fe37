' Builds report tables for 3D struts and runs section optimization on them. The table builders
' fill a two-dimensional string array indexed S(column, row), with optional header rows, for all
' struts, for the struts at the lowest wale, or for section type and segment lengths. Explode_All
' gives each steel strut that shares a section entry its own copy, appended to the end of the
' Strut array, so each can be sized alone. OptimizeAllStruts then takes each group of struts that
' share SP_Index and section type, sizes the group once from its most stressed member, and marks
' the whole group done. SP_Index is the shared link: it indexes the Strut array,
' P3.HydraulicStruts or P3.TimberStrutSections, depending on StrutSectionType.
Option Explicit On
Imports System.Math
Imports DEEPEX2014.MOD_3D_Property
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Struts

Namespace DEEPEX2014
Partial Module MOD_Struts3D

    Partial Public Class Strut3DD
        'Hydraulic components at critical stage
        Public Shared Sub GenerateSummaryTable(ByRef S(,) As String, ByRef OptHeaderB As Boolean, ByRef STR3D As List(Of Strut3DD), ByRef OptShowAll As Boolean, ByRef Zlowest As Double, ByRef P3 As Project3D_Deep)
            ' A Nothing list leaves S exactly as the caller passed it.
            If STR3D Is Nothing = True Then Exit Sub
            Dim i% = Nothing
            Dim extraR% = Nothing
            Dim staticR% = Nothing
            Dim ThisR% = Nothing
            Dim M#
            ' Rows are data rows offset by extraR, so two header rows shift every strut down by
            ' two. For example, 5 struts with headers give ReDim S(6, 6): rows 0-1 are headers and
            ' rows 2-6 are struts.
            If OptShowAll = True Then
                If OptHeaderB = True Then extraR = 2
                staticR = STR3D.Count - 1
                ' Seven columns (0 to 6) hold name, length, moment, axial force, ratio, weight and
                ' section.
                ReDim S(6, staticR + extraR)

                If OptHeaderB = True Then
                    i = 0
                    S(0, i) = "Strut" : S(1, i) = "Length" : S(2, i) = "Moment" : S(3, i) = "Axial force" : S(4, i) = "RAT"
                    S(5, i) = "Weight" : S(6, i) = "Section"
                    i = 1
                    S(0, i) = "Name" : S(1, i) = "(" & P3.GeneralInfo.UnitL & ")" : S(2, i) = "(" & P3.GeneralInfo.UnitM & ")" : S(3, i) = "(" & P3.GeneralInfo.UnitF & ")" : S(4, i) = "-"
                    S(5, i) = "(" & P3.GeneralInfo.UnitF & ")" : S(6, i) = "Name"
                End If 'option header
                For ThisR = 0 To staticR
                    i = ThisR + extraR
                    S(0, i) = STR3D(ThisR).Name
                    ' Numbers are rounded and then stored as text through implicit conversion.
                    ' Length always uses 3 decimals, while moment and force use the project's
                    ' rounding settings.
                    S(1, i) = Math.Round(STR3D(ThisR).MySupport.Lfree, 3)
                    ' Array_FindMax reduces the per-stage moment array to the single value shown
                    ' in the table; the axial force below is reduced the same way.
                    M = Array_FindMax(STR3D(ThisR).MySupport.M)
                    S(2, i) = Math.Round(M, P3.GeneralInfo.RoundM)
                    M = Array_FindMax(STR3D(ThisR).MySupport.Fx)
                    S(3, i) = Math.Round(M, P3.GeneralInfo.RoundF)
                    S(4, i) = Math.Round(STR3D(ThisR).MySupport.StressCheckMax, 3)
                    ' Weight is given two more decimals than forces because it is usually a much
                    ' smaller number.
                    S(5, i) = Math.Round(STR3D(ThisR).Return_Weight_ForceUnits(P3), P3.GeneralInfo.RoundF + 2)
                    S(6, i) = STR3D(ThisR).ReturnDescription(P3)
                Next 'option show all for
            Else
                'only critical (lowest)
                staticR = -1
                Dim yes As Boolean
                ' LOWEST is the tolerance, in the length units of the wale Z values, for deciding
                ' whether a wale sits at Zlowest. A strut qualifies if either wale it uses is
                ' within this tolerance.
                Dim LOWEST As Double = 0.5
                ' The first pass only counts the qualifying struts, so the array can be sized
                ' exactly. staticR starts at -1 and ends as the last data index; with no match and
                ' no header, the array gets no rows.
                For i = 0 To STR3D.Count - 1
                    yes = False
                    If STR3D(i).UseWaleN1 = True Then
                        If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(i).WL1_Index).Z, Zlowest, LOWEST) = True Then yes = True
                    End If 'use N1
                    If STR3D(i).UseWaleN2 = True Then
                        If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(i).WL2_Index).Z, Zlowest, LOWEST) = True Then yes = True
                    End If 'use N2
                    If yes = True Then staticR = staticR + 1
                Next 'get counter
                If OptHeaderB = True Then extraR = 2
                ReDim S(6, staticR + extraR)
                ' i starts at -1 so that, without headers, the first strut lands in row 0. With
                ' headers, i is left at 1, so the first strut lands in row 2.
                i = -1
                If OptHeaderB = True Then
                    i = 0
                    S(0, i) = "Strut" : S(1, i) = "Length" : S(2, i) = "Moment" : S(3, i) = "Axial force" : S(4, i) = "RAT" : S(5, i) = "Weight" : S(6, i) = "Section"
                    i = 1
                    S(0, i) = "Name" : S(1, i) = "(" & P3.GeneralInfo.UnitL & ")" : S(2, i) = "(" & P3.GeneralInfo.UnitM & ")" : S(3, i) = "(" & P3.GeneralInfo.UnitF & ")" : S(4, i) = "-" : S(5, i) = "(" & P3.GeneralInfo.UnitF & ")" : S(6, i) = "Name"
                End If
                ' This test must match the counting pass exactly. Otherwise i would run past the
                ' upper bound given to the array by ReDim.
                For ThisR = 0 To STR3D.Count - 1
                    yes = False
                    If STR3D(ThisR).UseWaleN1 = True Then
                        If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(ThisR).WL1_Index).Z, Zlowest, LOWEST) = True Then yes = True
                    End If 'use N1
                    If STR3D(ThisR).UseWaleN2 = True Then
                        If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(ThisR).WL2_Index).Z, Zlowest, LOWEST) = True Then yes = True
                    End If 'use N2
                    If yes = True Then
                        i = i + 1
                        S(0, i) = STR3D(ThisR).Name
                        S(1, i) = Math.Round(STR3D(ThisR).MySupport.Lfree, 3)
                        M = Array_FindMax(STR3D(ThisR).MySupport.M)
                        S(2, i) = Math.Round(M, P3.GeneralInfo.RoundM)
                        M = Array_FindMax(STR3D(ThisR).MySupport.Fx)
                        S(3, i) = Math.Round(M, P3.GeneralInfo.RoundF)
                        S(4, i) = Math.Round(STR3D(ThisR).MySupport.StressCheckMax, 3)
                        S(5, i) = Math.Round(STR3D(ThisR).Return_Weight_ForceUnits(P3), P3.GeneralInfo.RoundF + 2)
                        S(6, i) = STR3D(ThisR).ReturnDescription(P3)
                    End If
                Next 'critical struts for
            End If 'all types
        End Sub

        ''' <summary>
        ''' Four columns and two fixed header rows; strut k goes in row k + 2. An empty list gives
        ''' only the two header rows.
        ''' </summary>
        Public Shared Sub GenerateHYDstrutLengths(ByRef S(,) As String, ByRef STR3D As List(Of Strut3DD), ByRef P3 As Project3D_Deep)
            Dim MTR = STR3D.Count - 1
            Dim ThisR%
            ReDim S(3, MTR + 2)
            S(0, 0) = "Strut" : S(0, 1) = "Name" : S(1, 0) = "Type" : S(1, 1) = " " : S(2, 0) = "Section" : S(2, 1) = "Name" : S(3, 0) = "Segment lengths" : S(3, 1) = "(" & P3.GeneralInfo.UnitL & ")"
            For ThisR = 0 To MTR
                Dim i% = ThisR + 2 'raw index
                S(0, i) = STR3D(ThisR).Name
                ' Types other than steel and timber are looked up in P3.HydraulicStruts. JackType 0
                ' means hydraulic, and anything else means mechanical.
                If STR3D(ThisR).StrutSectionType = 2 Then
                    S(1, i) = "Timber"
                ElseIf Not STR3D(ThisR).StrutSectionType = 0 Then
                    If P3.HydraulicStruts(STR3D(ThisR).SP_Index).JackType = 0 Then
                        S(1, i) = "Hydraulic"
                    Else : S(1, i) = "Mechanical"
                    End If
                Else : S(1, i) = "Steel"
                End If
                ' Type 2 is timber, type 0 is steel, and any other type is looked up in
                ' P3.HydraulicStruts. Only those looked-up types get the "L= " prefix with the
                ' unit, and, when they have several components, the per-component lengths.
                If STR3D(ThisR).StrutSectionType = 2 Then
                    S(2, i) = STR3D(ThisR).ReturnQuickDescription(P3) : S(3, i) = Math.Round(STR3D(ThisR).MySupport.Lfree, 3)
                ElseIf Not STR3D(ThisR).StrutSectionType = 0 Then
                    S(2, i) = P3.HydraulicStruts(STR3D(ThisR).SP_Index).Name : S(3, i) = "L= " & Math.Round(STR3D(ThisR).MySupport.Lfree, 3) & P3.GeneralInfo.UnitL
                    ' A single component adds nothing, which matches GenHYDcomponentsLengthString
                    ' returning "N/A" in that case.
                    If STR3D(ThisR).HYDcomponents.Count > 1 Then
                        Dim ADDL$ = STR3D(ThisR).GenHYDcomponentsLengthString(P3.GeneralInfo)
                        S(3, i) = S(3, i) & " " & ADDL
                    End If
                Else : S(2, i) = P3.Struts(STR3D(ThisR).SP_Index).Name : S(3, i) = Math.Round(STR3D(ThisR).MySupport.Lfree, 3)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Concatenates one entry per component, in list order: type 1 as JACK, type 0 as M and
        ''' type 3 as T; other types are skipped. Each entry ends with ", ", and a JACK entry also
        ''' begins with ", ". So M 1.2 then JACK 0.5 with unit "m" gives "M: 1.2m, , JACK: 0.5m, ".
        ''' </summary>
        Public Function GenHYDcomponentsLengthString(ByRef MyI As MODprojectInfo.ProjectInformation) As String
            If HYDcomponents.Count > 1 Then
                For i = 0 To HYDcomponents.Count - 1
                    Select Case HYDcomponents(i).Type
                        Case 1 : GenHYDcomponentsLengthString = GenHYDcomponentsLengthString & ", JACK: " & Math.Round(HYDcomponents(i).Length, 3) & MyI.UnitL & ", "
                        Case 0 : GenHYDcomponentsLengthString = GenHYDcomponentsLengthString & "M: " & Math.Round(HYDcomponents(i).Length, 3) & MyI.UnitL & ", "
                        Case 3 : GenHYDcomponentsLengthString = GenHYDcomponentsLengthString & "T: " & Math.Round(HYDcomponents(i).Length, 3) & MyI.UnitL & ", "
                    End Select
                Next
            Else : GenHYDcomponentsLengthString = "N/A"
            End If
        End Function

        Public Shared Sub Explode_All(ByRef W As List(Of Strut3DD), ByRef WS() As Strut, ByRef P3 As Project3D_Deep)
            If W Is Nothing = True Then
                Exit Sub
            End If
            Dim i%
            Dim N% = W.Count - 1
            If N < 0 Then Exit Sub
            ' ISU keeps the last uniqueness result for each strut; only the current value drives
            ' the loop.
            Dim ISU(N) As Boolean
' The loop restarts from the first strut after every split, because a split gives other struts new
' SP_Index values. It ends once no two steel struts share an SP_Index.
nextIccle:  For i = 0 To N
                ' Since a split only adds new section entries, repeated passes finish once every
                ' steel group has been split.
                ISU(i) = W(i).IsUnique(W, i)
                If ISU(i) = False Then
                    ' After this call, strut i keeps the original entry and every other steel
                    ' strut in its group points to a new one, so strut i becomes unique.
                    ExlodeSameStrutList(i, W, WS)
                    GoTo nextIccle
                End If
            Next
        End Sub

        ''' <summary>
        ''' Me is expected to be W(MyIndx). Any strut that is not steel is always reported unique,
        ''' because both struts must be type 0 to clash.
        ''' </summary>
        Private Function IsUnique(ByRef W As List(Of Strut3DD), ByRef MyIndx As Integer) As Boolean
            IsUnique = True
            ' Only steel struts are compared, since only those are split.
            For i = 0 To W.Count - 1
                If Not i = MyIndx Then
                    If W(i).SP_Index = Me.SP_Index And W(i).StrutSectionType = 0 And Me.StrutSectionType = 0 Then
                        IsUnique = False
                        Exit For
                    End If
                End If
            Next
        End Function

        ''' <summary>
        ''' The strut at MyIndx keeps OldS3Index, and every other member gets a new entry appended
        ''' to WS. For example, if WS ends at 4 and struts 1, 3 and 6 share index 2 with MyIndx = 1,
        ''' strut 3 moves to WS(5) named "S5" and strut 6 moves to WS(6) named "S6".
        ''' </summary>
        Private Shared Sub ExlodeSameStrutList(ByRef MyIndx As Integer, ByRef W As List(Of Strut3DD), ByRef WS() As Strut)
            Dim LIST() As Integer = Nothing
            Dim OldS3Index As Integer = W(MyIndx).SP_Index
            ' Only steel struts (type 0) are collected here, as IsUnique compares steel struts
            ' only.
            ReturnSameStrutIndex(OldS3Index, W, LIST, 0)
            ' When this is called from Explode_All, MyIndx itself matches, so LIST has at least
            ' that one entry.
            If LIST Is Nothing Then Exit Sub ' there is no other struts sharing the same strut index..., so cool nothing to do
            Dim iLast% = WS.GetUpperBound(0)
            For iJ = 0 To LIST.GetUpperBound(0)
                If Not LIST(iJ) = MyIndx Then
                    iLast = iLast + 1 ' we'll add it to the END of the array
                    ReDim Preserve WS(iLast)
                    WS(iLast) = WS(OldS3Index) 'copy former one
                    WS(iLast).Name = "S" & iLast ' change name
                    W(LIST(iJ)).SP_Index = iLast 'we change the index of the struct from the one "OldS3Index" to the new one
                End If
            Next

        End Sub

        ''' <summary>
        ''' Returns the list indexes, in ascending order, of struts whose SP_Index and
        ''' StrutSectionType both equal the inputs; LST is Nothing when none match. IsHYD is
        ''' compared directly with StrutSectionType.
        ''' </summary>
        Private Shared Sub ReturnSameStrutIndex(ByRef iStrut As Integer, ByRef W As List(Of Strut3DD), ByRef LST() As Integer, ByRef IsHYD As Integer)
            LST = Nothing
            Dim ii% = -1
            For i = 0 To W.Count - 1
                If W(i).SP_Index = iStrut And W(i).StrutSectionType = IsHYD Then
                    ii = ii + 1
                    ReDim Preserve LST(ii)
                    LST(ii) = i
                End If
            Next
        End Sub
        ''' <summary>
        ''' Only the first wale connection (WL1_TAG) is examined, so a strut attached to the tag
        ''' only through its second wale is not returned. No match gives an empty list, not Nothing.
        ''' </summary>
        Public Shared Function ReturnIndexesAttachedToWaler(ByRef W As List(Of Strut3DD), ByRef WLTAG As String, Optional TYPE_TO_MATCH As Integer = 0) As List(Of Integer)
            ReturnIndexesAttachedToWaler = New List(Of Integer)
            For i = 0 To W.Count - 1 'STR3D
                If W(i).UseWaleN1 = True Then
                    If W(i).GENERALTYPE = TYPE_TO_MATCH Then
                        If W(i).WL1_TAG = WLTAG Then
                            ReturnIndexesAttachedToWaler.Add(i)
                        End If
                    End If 'strut types
                End If 'use waler 1
            Next 'struts
        End Function
        ''' <summary>
        ''' Same filter as ReturnIndexesAttachedToWaler, but it first keeps only struts that
        ''' ReturnIsActive reports active at stage MyN.
        ''' </summary>
        Public Shared Function ReturnIndexesAttachedToWalerForStage(ByRef W As List(Of Strut3DD), ByRef WLTAG As String, ByRef MyN As Integer, Optional TYPE_TO_MATCH As Integer = 0) As List(Of Integer)
            ReturnIndexesAttachedToWalerForStage = New List(Of Integer)
            For i = 0 To W.Count - 1 'STR3D
                If W(i).ReturnIsActive(MyN) = True Then
                    If W(i).UseWaleN1 = True Then
                        If W(i).GENERALTYPE = TYPE_TO_MATCH Then
                            If W(i).WL1_TAG = WLTAG Then
                                ReturnIndexesAttachedToWalerForStage.Add(i)
                            End If
                        End If 'strut types
                    End If 'use waler 1
                End If
            Next 'struts
        End Function
        Public Shared Sub OptimizeAllStruts(ByRef S3 As List(Of Strut3DD), ByRef SEC() As Strut, ByRef MyR As DEEP_Redesign, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            Try
                Dim i%
                Dim last% = S3.Count - 1
                If last < 0 Then Exit Sub
                Dim Done(last) As Boolean
                Dim b(last, last) As Boolean
                Dim allSame%()
                ' Each strut matches its own SP_Index and type, so allSame always holds at least
                ' i, and GetUpperBound is safe here.
                For i = 0 To last
                    allSame = Nothing
                    ReturnSameStrutIndex(S3(i).SP_Index, S3, allSame, S3(i).StrutSectionType)
                    For ii = 0 To allSame.GetUpperBound(0)
                        Dim is3 = allSame(ii)
                        b(i, is3) = True
                    Next
                Next

                Dim tStr3D%
                ' The inner pass visits every strut that is not yet done. Done flags make sure
                ' each sharing group is optimized once, from whichever member is reached first.
                For i = 0 To last
                    For tStr3D = 0 To last
                        ' Type 1 struts are never optimized here, and OptimizeStruts3D exits for
                        ' them as well.
                        If Done(tStr3D) = False And Not S3(tStr3D).StrutSectionType = 1 Then
                            S3(tStr3D).OptimizeStruts3D(S3, SEC, tStr3D, DS, P3)
                            Done(tStr3D) = True
                            ' The group is collected again after optimization, because timber
                            ' optimization can move the whole group to a new SP_Index. The new
                            ' group is what gets marked done.
                            ReturnSameStrutIndex(S3(tStr3D).SP_Index, S3, allSame, S3(tStr3D).StrutSectionType)
                            For ii = 0 To allSame.GetUpperBound(0)
                                Done(allSame(ii)) = True
                            Next
                        End If
                    Next
                Next

            Catch ex As Exception
                ' Any exception ends the whole run at the point it occurred, after it is shown in
                ' a message box; struts already optimized keep their changes.
                MsgBox(ex.ToString, , MyProgName & ":  Error in optimization") ' display it
            End Try
        End Sub
        ''' <summary>
        ''' Sizes a whole sharing group through one member: the one with the highest StressCheckMax
        ''' is optimized, and the result is written to the shared section entry.
        ''' </summary>
        Public Function OptimizeStruts3D(ByRef S3 As List(Of Strut3DD), ByRef MySTRS() As Strut, ByRef MyIndex As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean
            If S3(MyIndex).StrutSectionType = 1 Then Exit Function 'custom strut -> I handle those differently than regular cases
            Dim AllSame%() = Nothing
            ReturnSameStrutIndex(S3(MyIndex).SP_Index, S3, AllSame, S3(MyIndex).StrutSectionType)
            Dim CriticalStrut3D = ReturnCriticalStrut3D(S3, AllSame)
            Dim MyStage% = S3(CriticalStrut3D).ReturnCriticalStage 'critical stage for EXX
            Dim sResult$
            ' The steel code and size standard always come from the first design section, whatever
            ' the DS argument holds.
            Dim ST% = P3.DesignSections(0).SteelCodeIndex
            Dim MySiz% = P3.DesignSections(0).SizeStandard
            OptimizeStruts3D = S3(CriticalStrut3D).OptimizeStrut3D(MySTRS, sResult, MOD_SteelCodes.SteelCodes(ST), P3.DesignSections(0).DEEP_RED, MySiz, DS, P3)
            If OptimizeStruts3D = True Then
                'One good Optimization forces to update everything else
                Select Case S3(MyIndex).StrutSectionType
                    Case 2 'timber 
                        If Not AllSame Is Nothing Then
                            For iB = 0 To AllSame.GetUpperBound(0)
                                ' Timber optimization changes only the critical strut's SP_Index,
                                ' so each member of the group is pointed to the same new timber
                                ' section.
                                S3(AllSame(iB)).SP_Index = S3(CriticalStrut3D).SP_Index
                            Next
                        End If
                    Case Else
                        'no changes needed or implemented
                End Select
            End If 'optimization result is true
        End Function
        ''' <summary>
        ''' Picks the stage with the highest stress ratio, applies that stage's safety factor, and
        ''' dispatches by section type. Types other than 0 and 2 fall through and return False.
        ''' </summary>
        Public Function OptimizeStrut3D(ByRef MySTRS() As Strut, ByRef MyResult$, ByRef MyC As Steel_Code, ByRef RED_P As DEEP_Redesign, ByRef MySizeStandard As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Boolean
            Dim MyStage% = ReturnCriticalStage() 'critical stage for EXX
            Dim MyFS# = 1
            MyFS = Return_STR_SafetyFactor(MyStage, DS, MyC)
            Select Case StrutSectionType
                Case 0 'steel
                    ' STR_KeepSame is passed for both keepSameDepth and KeepWithinLimits.
                    OptimizeStrut3D = OptimizeStrut3D(MyStage, MySTRS, MyResult, MyC, RED_P.STR_KeepSame, RED_P.STR_KeepSame, RED_P.STR_Dplus, RED_P.STR_Dminus, RED_P.STR_DPmin, RED_P.STR_DPmax, RED_P.STR_DPs, RED_P.STR_Tpmin, RED_P.STR_Tpmax, RED_P.STR_TP_DT, MySizeStandard, MyFS, P3)
                Case 2 'timber 
                    OptimizeStrut3D = OptimizeStrut3DTimber(MyStage, P3.TimberStrutSections(SP_Index), MyResult, MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex), MyFS, P3)
            End Select
        End Function

        Public Function OptimizeStrut3D(ByRef MyN As Integer, ByRef MySTRS() As Strut, ByRef MyResult As String, ByRef MyC As Steel_Code, ByVal keepSameDepth As Boolean, ByVal KeepWithinLimits As Boolean, ByRef Dplus As Double, ByRef Dminus As Double, ByRef Dmin As Double, ByRef Dmax As Double, ByRef DR As Double, ByRef Tmin As Double, ByRef Tmax As Double, ByRef DT As Double, ByRef MySizeStandard As Integer, ByRef MyFS As Double, ByRef P3 As Project3D_Deep) As Boolean
            Dim MyOrig As Integer = SP_Index
            Dim MySec As Beam_Check
            ' The default check uses unit factors with all lengths equal to the free length. The
            ' AnB set from the rotation is replaced further down once the section type is known.
            MySec.AnA = 0 : MySec.AnB = 0 : MySec.Cb = 1 : MySec.CmX = 1 : MySec.CmY = 1 : MySec.Kx = 1 : MySec.Ky = 1
            MySec.Lb = MySupport.Lfree : MySec.Lx = MySupport.Lfree : MySec.Ly = MySupport.Lfree : MySec.Ltotal = MySupport.Lfree
            MySec.UseAngleA = True
            MySec.AnB = MySTRS(MyOrig).BM.Rotation
            MySec.IncludeWeight = True

            ' With custom unbraced lengths, rotation 90 swaps the axes. For example, LuV = 4 and
            ' LuH = 6 at rotation 90 give Lx = 6, Ly = 4 and Lb = 4; Lb is always the shorter of
            ' the two.
            If MySupport.UseCustomUnbraced = True Then
                If MySTRS(MyOrig).BM.Rotation = 0 Then
                    MySec.Lx = MySupport.LuV : MySec.Ly = MySupport.LuH : MySec.Lb = Min(MySupport.LuV, MySupport.LuH)
                ElseIf MySTRS(MyOrig).BM.Rotation = 90 Then
                    MySec.Lx = MySupport.LuH : MySec.Ly = MySupport.LuV : MySec.Lb = Min(MySupport.LuV, MySupport.LuH)
                Else
                    MySec.Lx = MySupport.LuV : MySec.Ly = MySupport.LuH : MySec.Lb = Min(MySupport.LuV, MySupport.LuH)
                End If
            End If 'yea use custom

            Dim FBM As SteelBeam
            MOD_Struts.Pass_Strut_To_Beam(MySTRS(MyOrig), FBM)

            ' For channel and H sections, the angle is measured from the other axis, so rotation 0
            ' gives AnB = 90. Every other section uses 0.
            If MySTRS(MyOrig).BM.Type = SectionType.Channel Or MySTRS(MyOrig).BM.Type = SectionType.H_Section Then
                MySec.AnB = 90 - MySTRS(MyOrig).BM.Rotation
            Else : MySec.AnB = 0
            End If
            ' The force is taken at the critical stage passed in, not as the maximum over all
            ' stages.
            Dim MyAxialForce# = MySupport.Fx(MyN)
            Dim MyLoad As BeamLoad = Nothing : MyLoad.Mx = 0 : MyLoad.P = MyAxialForce
            Dim MyMaterialStrength = MySTRS(SP_Index).SteelMatIndex
            Dim sTitle$ = "Optimize strut " & Name & " with length L= " & Math.Round(MySec.Ltotal, 3) & P3.GeneralInfo.UnitL
            ' The load is factored here, so the optimizers receive the design load.
            If Not MyFS = 1 Then MyLoad.P = MyLoad.P * MyFS
            ' Only channel and pipe sections carrying non-zero axial force are optimized; all
            ' other cases return False and leave the section unchanged.
            If FBM.Type = SectionType.Channel And Abs(MyAxialForce) > 0 Then
                OptimizeStrut3D = Optimize_Steel_Beam(FBM, MyLoad, MySec, MyResult, MyC, keepSameDepth, KeepWithinLimits, Dplus, Dminus, P3.GeneralInfo.UnitSystem, P3.GeneralInfo, MySizeStandard, MyMaterialStrength, 1.0, 0, sTitle, P3.Steel, Nothing, P3.DesignSections(0).DEEP_RED.STR_KLR_MAX, False)
                ' On success, the chosen section overwrites the shared entry at SP_Index, and its
                ' designation becomes both the name and the section label. Every strut pointing to
                ' that entry therefore changes too.
                If OptimizeStrut3D = True Then MOD_Struts.Pass_Beam_To_Strut(FBM, MySTRS(SP_Index)) : MySTRS(SP_Index).Name = FBM.DES : MySTRS(SP_Index).BM.Section = FBM.DES 'update strut info
            End If

            If FBM.Type = SectionType.Pipe And Abs(MyAxialForce) > 0 Then
                OptimizeStrut3D = Optimize_Steel_Pipe(FBM, MyLoad, MySec, MyResult, MyC, keepSameDepth, KeepWithinLimits, Dmax, Dmin, DR, Tmin, Tmax, DT, P3.GeneralInfo.UnitSystem, P3.GeneralInfo, MyMaterialStrength, 1.0, 0, sTitle, P3.Steel, P3.DesignSections(0).DEEP_RED.STR_KLR_MAX, False)
                If OptimizeStrut3D = True Then MOD_Struts.Pass_Beam_To_Strut(FBM, MySTRS(SP_Index)) : MySTRS(SP_Index).Name = FBM.DES : MySTRS(SP_Index).BM.Section = FBM.DES 'update strut info
            End If
        End Function

        Public Function OptimizeStrut3DTimber(ByRef MyN As Integer, ByRef WLS As TimberSection, ByRef MyResult$, ByRef MyC As TimberDesignCode,
                                             ByRef MyFS#, ByRef P3 As Project3D_Deep) As Boolean
            Dim TMID% = SP_Index
            Dim III% = -1
            Dim MySec As Beam_Check
            Dim MyFI# = 1.0 '1.0 = keep same
            MySec.AnA = 0 : MySec.AnB = 0 : MySec.Cb = 1 : MySec.CmX = 1 : MySec.CmY = 1 : MySec.Kx = 1 : MySec.Ky = 1
            MySec.Lb = MySupport.Lfree : MySec.Lx = MySupport.Lfree : MySec.Ly = MySupport.Lfree : MySec.Ltotal = MySupport.Lfree
            MySec.UseAngleA = True : MySec.IncludeWeight = True
            If MySupport.UseCustomUnbraced = True Then
                MySec.Lx = MySupport.LuV : MySec.Ly = MySupport.LuH : MySec.Lb = Min(MySupport.LuV, MySupport.LuH)
            End If 'yea use custom
            Dim MyAxialForce# = MySupport.Fx(MyN)
            Dim L As BeamLoad = Nothing : L.Mx = 0 : L.P = MyAxialForce
            ' Dead-load moments come from the current timber section's weight over the span held
            ' in MySec.
            DL_Moments(MySec, WLS.GetWeight(P3.Timber, P3.GeneralInfo), L.MxDL, L.MyDL)
            Dim sTitle$ = "Optimize strut " & Name & " at El. " & Math.Round(ReturnMyElevation(P3.NODES, P3.WaleSegments, P3.Struts3D), 3) & P3.GeneralInfo.UnitL
            Dim MySTRDES As New TimberPileSTRdesign
            ' The optimizer picks from P3.TimberStrutSections and returns an index into that list.
            III = MySTRDES.Optimize(P3.TimberStrutSections, WLS, L, MySec, P3.GeneralInfo, MyC, MyFS, "Timber strut optimization from existing sections", True, True, True, P3.Timber)
            ' A positive result becomes the new SP_Index. The function reports success whenever
            ' the result is not zero.
            If Not III <= 0 Then SP_Index = III
            Return Not III = 0

        End Function

        ''' <summary>
        ''' Scans the stage indexes of IsActive and returns the first stage with the strictly
        ''' largest StressCheck. For example, {0.3, 0.8, 0.8} gives 1; if every value is 0 or less,
        ''' the result is 0.
        ''' </summary>
        Public Function ReturnCriticalStage() As Integer
            ReturnCriticalStage = 0 : Dim MyMax As Double
            For i = 0 To IsActive.GetUpperBound(0)
                If MySupport.StressCheck(i) > MyMax Then
                    MyMax = MySupport.StressCheck(i)
                    ReturnCriticalStage = i
                End If
            Next
        End Function
        ''' <summary>
        ''' Returns -1 when the list is Nothing, is empty, or has no StressCheckMax above 0; ties
        ''' keep the earliest strut.
        ''' </summary>
        Public Function ReturnCriticalStrut3D(ByRef S3 As List(Of Strut3DD)) As Integer
            ReturnCriticalStrut3D = -1 : Dim MyMax As Double
            If S3 Is Nothing = False Then
                For i = 0 To S3.Count - 1
                    If S3(i).MySupport.StressCheckMax > MyMax Then
                        ReturnCriticalStrut3D = i
                        MyMax = S3(i).MySupport.StressCheckMax
                    End If
                Next
            End If
        End Function
        ''' <summary>
        ''' LST must hold at least one index. Its first entry is the fallback when no ratio is above
        ''' 0, and ties keep the earlier entry.
        ''' </summary>
        Public Function ReturnCriticalStrut3D(ByRef S3 As List(Of Strut3DD), ByRef LST() As Integer) As Integer
            ReturnCriticalStrut3D = LST(0)
            Dim MyMax As Double
            For i = 0 To LST.GetUpperBound(0)
                If S3(LST(i)).MySupport.StressCheckMax > MyMax Then
                    MyMax = S3(LST(i)).MySupport.StressCheckMax
                    ReturnCriticalStrut3D = LST(i)
                End If
            Next
        End Function
    End Class

End Module
End Namespace
