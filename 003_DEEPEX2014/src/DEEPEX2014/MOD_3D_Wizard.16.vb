' Builds extra "King Brace" struts for a caterpillar shoring wizard. For each support elevation,
' each bottom/top point pair is matched to two different wall segments of one wall perimeter, and
' struts are placed between walers on those segments. The first routine appends one waler per
' matched segment and hangs the struts on it. The secant-wall routine first picks or creates a
' waler section per level, generates full walers along the wall, and then looks up the waler on
' each matched segment. Both routines append to the project's waler and strut lists and read
' indices back from them, so the order of additions matters.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.ModMain
Imports MathNet.Numerics
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard
    Partial Public Class WizardDeepEX3D

        ''' <summary>
        ''' Adds walers and struts level by level: for every elevation in ELsup and every point pair
        ''' whose two points fall on different segments of perimeter iWP, one waler is appended on
        ''' each segment and struts joining the two walers are added according to typSTR3.
        ''' </summary>
        Public Shared Sub GenerateAdditionalSupportsWalersForCaterpillar(ByRef FRM As FRM_3D_Wiz_Caterpilar_SOE, ByRef P3 As Project3D_Deep, ByRef ELsup As List(Of Double),
            ByRef iWP As Integer, ByRef nST As Integer, ByRef iWaleCAP As Integer, ByRef typSTR3 As Integer,
                ByRef BottomPoints As List(Of Point),
                ByRef TopPoints As List(Of Point))


            ' An empty elevation list adds nothing.
            If ELsup.Count > 0 Then
                Dim iLev As Integer = 0
                ' startST is raised by 2 before each level, so the first level passes 4, the
                ' second 6, and so on.
                Dim startST As Integer = 2

                For Each eli As Double In ELsup
                    iLev = iLev + 1
                    startST = startST + 2

                    For i As Integer = 0 To BottomPoints.Count - 1
                        ' A negative result means the point matched no segment. The pair is then
                        ' skipped, as it is when both points lie on the same segment.
                        Dim ws1 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(iWP).SEGS, BottomPoints(i))
                        Dim ws2 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(iWP).SEGS, TopPoints(i))
                        '*******************

                        If ws1 >= 0 And ws2 >= 0 Then

                            If Not ws1 = ws2 Then

                                ' The new waler's index is taken as the last entry of WaleSegments
                                ' right after the call, so nothing else may be appended between
                                ' this call and that read.
                                P3.WallPerimeters(iWP).AddWalerSegmentToWallSegmentIndex(P3.WaleSegments, True, P3, ws1, iWP, eli, startST, nST, 3, iWaleCAP)
                                Dim iW1 As Integer = P3.WaleSegments.Count - 1


                                ' Same as above for the segment holding the top point; iW2 must be
                                ' read before any strut work touches the list.
                                P3.WallPerimeters(iWP).AddWalerSegmentToWallSegmentIndex(P3.WaleSegments, True, P3, ws2, iWP, eli, startST, nST, 3, iWaleCAP)
                                Dim iW2 As Integer = P3.WaleSegments.Count - 1
                                ' Code 0 gives one concrete strut using a slab section, 1 gives
                                ' one steel strut, and 2 gives two steel struts. Any other value
                                ' leaves the two walers without struts.
                                Select Case typSTR3
                                    Case 0, 1

                                        Dim Str1 As New Strut3DD
                                        If iW1 >= 0 And iW2 >= 0 Then
                                            If typSTR3 = 0 Then
                                                Str1.IsConcrete = True
                                                Str1.StrutSectionType = 3
                                                ' SelectedIndex is -1 when nothing is selected in
                                                ' the combo box, and that value is stored unchanged.
                                                Str1.SP_Index = FRM.CBX_Slabs.SelectedIndex

                                            ElseIf typSTR3 = 1 Then
                                                Str1.IsConcrete = False
                                                Str1.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex
                                                Str1.StrutSectionType = 0

                                            End If

                                            ' For example, i = 0 and eli = 12.34567 give "King
                                            ' Brace 1 EL (12.346)".
                                            Str1.Name = ("King Brace " & i + 1) & " EL (" & Math.Round(eli, 3) & ")"
                                            Str1.UseWaleN1 = True
                                            Str1.WL1_Index = iW1
                                            Str1.WL1_TAG = P3.WaleSegments(iW1).Tag
                                            Str1.N1 = P3.WaleSegments(iW1).N1


                                            ' The strut meets the first waler at half its length,
                                            ' e.g. 5 for a waler 10 long.
                                            Str1.OFFset1 = P3.WaleSegments(iW1).ReturnLength(P3, False) / 2.0#


                                            Str1.UseWaleN2 = True
                                            Str1.N2 = P3.WaleSegments(iW2).N1
                                            Str1.WL2_Index = iW2
                                            Str1.WL2_TAG = P3.WaleSegments(iW2).Tag
                                            ' The distance measured on the first waler is reused
                                            ' unchanged as the offset on the second waler.
                                            Str1.OFFset2 = Str1.OFFset1
                                            ' Activation settings come from the first waler only.
                                            Str1.ResetActivationsFromWaler(P3.WaleSegments(iW1))
                                            Str1.GENERALTYPE = 0
                                            P3.Struts3D.Add(Str1)

                                        End If

                                    Case 2


                                        ' The pair is placed at the quarter points of the first
                                        ' waler's length instead of at its middle.
                                        If iW1 >= 0 And iW2 >= 0 Then

                                            ' ADD A STRUT ON W1 at 0.25
                                            Dim Str1a As New Strut3DD
                                            Str1a.IsConcrete = False
                                            Str1a.GENERALTYPE = 0
                                            Str1a.StrutSectionType = 0
                                            Str1a.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex

                                            ' The "a" and "b" suffixes keep the two struts of one
                                            ' point pair apart in the strut list.
                                            Str1a.Name = ("King Brace " & i + 1 & "a") & " EL (" & Math.Round(eli, 3) & ")"
                                            Str1a.UseWaleN1 = True
                                            Str1a.WL1_Index = iW1
                                            Str1a.WL1_TAG = P3.WaleSegments(iW1).Tag
                                            Str1a.N1 = P3.WaleSegments(iW1).N1


                                            ' For a waler 10 long this gives 2.5.
                                            Str1a.OFFset1 = P3.WaleSegments(iW1).ReturnLength(P3, False) * 0.25#


                                            Str1a.UseWaleN2 = True
                                            Str1a.N2 = P3.WaleSegments(iW2).N1
                                            Str1a.WL2_Index = iW2
                                            Str1a.WL2_TAG = P3.WaleSegments(iW2).Tag
                                            Str1a.OFFset2 = Str1a.OFFset1
                                            Str1a.ResetActivationsFromWaler(P3.WaleSegments(iW1))

                                            P3.Struts3D.Add(Str1a)

                                            ' ADD A STRUT ON W1 at 0.75
                                            Dim Str1b As New Strut3DD
                                            Str1b.IsConcrete = False
                                            Str1b.GENERALTYPE = 0
                                            Str1b.StrutSectionType = 0
                                            Str1b.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex

                                            Str1b.Name = ("King Brace " & i + 1 & "b") & " EL (" & Math.Round(eli, 3) & ")"
                                            Str1b.UseWaleN1 = True
                                            Str1b.WL1_Index = iW1
                                            Str1b.WL1_TAG = P3.WaleSegments(iW1).Tag
                                            Str1b.N1 = P3.WaleSegments(iW1).N1


                                            ' For a waler 10 long this gives 7.5, mirroring the
                                            ' "a" strut about the midpoint.
                                            Str1b.OFFset1 = P3.WaleSegments(iW1).ReturnLength(P3, False) * 0.75#


                                            Str1b.UseWaleN2 = True
                                            Str1b.N2 = P3.WaleSegments(iW2).N1
                                            Str1b.WL2_Index = iW2
                                            Str1b.WL2_TAG = P3.WaleSegments(iW2).Tag
                                            Str1b.OFFset2 = Str1b.OFFset1
                                            Str1b.ResetActivationsFromWaler(P3.WaleSegments(iW1))

                                            P3.Struts3D.Add(Str1b)

                                        End If

                                End Select

                            End If
                        End If

                    Next

                Next

            End If

        End Sub

        ''' <summary>
        ''' Secant-wall form of the routine above. It first fixes one waler section index per
        ''' elevation, either reusing matching type 1 sections, cloning new ones from the section at
        ''' iWaleCAP, or falling back to iWaleCAP itself. It then generates full walers along the
        ''' wall at each level and joins the walers found on each matched segment pair with struts.
        ''' </summary>
        Public Shared Sub GenerateAdditionalSupportsWalersForCaterpillarSecantWall(ByRef FRM As FRM_3D_Wiz_Caterpilar_SOE, ByRef P3 As Project3D_Deep, ByRef ELsup As List(Of Double),
            ByRef iWP As Integer, ByRef nST As Integer, ByRef iWaleCAP As Integer, ByRef typSTR3 As Integer,
                ByRef BottomPoints As List(Of Point),
                ByRef TopPoints As List(Of Point))


            If ELsup.Count > 0 Then

                Dim iLev As Integer = 0
                Dim startST As Integer = 2
                ' The section size is 36 by 36 in the default unit system. When UnitSystem is
                ' above 1 it becomes 1.25 ConvLD by ConvLD.
                Dim dx As Double = 36
                Dim dy As Double = 36

                If P3.GeneralInfo.UnitSystem > 1 Then
                    dx = P3.GeneralInfo.ConvLD * 1.25
                    dy = P3.GeneralInfo.ConvLD
                End If

                Dim iWaleExists As New List(Of Integer)
                ' Collects the indices of existing type 1 wale sections matching the dx by dy
                ' size, compared using RoundDX.
                iWaleExists = WaleSection.ReturnMatchingList(P3.WaleSections, 1, dx, dy, P3.GeneralInfo.RoundDX)

                Dim iWaleList As New List(Of Integer)
                ' The default prompt is used when no matching section exists. It is replaced by a
                ' shorter one if the user declines the matches.
                Dim Ask$ = "Typical concrete walers for this type of solution not found. Would you like us to generate a new waler for each level?"

                Dim DOASK As Boolean = False

                If iWaleExists.Count > 0 Then
                    Dim uselast$ = "A number of concrete walers can be used along the rings. Would you like to use these sections?"
                    If MsgBox(uselast, vbYesNo, MyProgName & ": Assign existing waler sections?") = vbYes Then

                        For Iwale As Integer = 0 To iWaleList.Count - 1
                            Dim idx As Integer = Math.Min(Iwale, iWaleExists.Count - 1)
                            iWaleList(Iwale) = iWaleExists(idx)
                        Next
                    Else
                        ' DOASK sends control to the generation prompt below. Otherwise the
                        ' accepted matches are assigned by the final Else branch.
                        Ask = "Would you like us to generate a new waler for each level?"
                        DOASK = True
                    End If
                Else
                    DOASK = True
                End If

                If DOASK = True Then
                    If MsgBox(Ask, vbYesNo, MyProgName & ": Generate waler sections?") = vbYes Then
                        ' Every new section starts as a clone of the section at iWaleCAP. It then
                        ' gets type 1, the dx by dy rectangle, and an elevation-based name.
                        Dim defwaler As WaleSection = P3.WaleSections(iWaleCAP)
                        Dim msgWale$ = ""
                        For Each eli As Double In ELsup
                            Dim CapWALE As New WaleSection
                            CapWALE = defwaler.Clone
                            CapWALE.Type = 1
                            CapWALE.SL.ResetRectangularDimensions(dx, dy)
                            CapWALE.SL.Sh = 6.0#
                            ' Sh is 6 in the default unit system, or 0.15 ConvLD otherwise, and Sv
                            ' is set equal to it.
                            If P3.GeneralInfo.UnitSystem > 1 Then CapWALE.SL.Sh = P3.GeneralInfo.ConvLD * 0.15
                            CapWALE.SL.Sv = CapWALE.SL.Sh
                            CapWALE.Name = "WALE_EL " & Math.Round(eli, 3)
                            P3.WaleSections.Add(CapWALE)
                            ' Sections are added in elevation order, so iWaleList entry k belongs
                            ' to the k-th elevation.
                            iWaleList.Add(P3.WaleSections.Count - 1)
                        Next
                        msgWale = "Would you like to edit the new wale sections?"
                        If MsgBox(msgWale, vbYesNo, MyProgName & ": Edit new walers?") = vbYes Then
                            ' The constructor shows the editor modally and applies its changes.
                            Dim FWAL As New FRM_WaleSections(iWaleList(0))
                            ' The editor has already closed by the time the constructor returns,
                            ' so the form is released at once.
                            FWAL.Dispose()
                            For Iwale As Integer = 0 To iWaleList.Count - 1
                                ' Indices are clamped in case the editor leaves fewer sections.
                                ' With 5 sections left, a stored index of 6 becomes 4.
                                iWaleList(Iwale) = Math.Min(iWaleList(Iwale), P3.WaleSections.Count - 1)
                            Next
                        End If
                    Else
                        For Each eli As Double In ELsup
                            ' Declining both prompts gives every level the section at iWaleCAP.
                            iWaleList.Add(iWaleCAP)
                        Next
                    End If
                Else
                    ' This path runs after existing sections are accepted. Level k takes the k-th
                    ' match, and levels past the last match reuse the last one; with 2 matches and
                    ' 3 levels, the levels get matches 0, 1 and 1.
                    For Iwale As Integer = 0 To ELsup.Count - 1
                        Dim idx As Integer = Math.Min(Iwale, iWaleExists.Count - 1)
                        If idx >= 0 Then
                            iWaleList.Add(iWaleExists(idx))
                        Else
                            iWaleList.Add(0)
                        End If

                    Next
                End If

                ' iLevIndex counts levels from 0 to index iWaleList, while iLev counts from 1 for
                ' the name prefix.
                Dim iLevIndex As Integer = -1

                For Each eli As Double In ELsup
                    iLevIndex = iLevIndex + 1
                    iLev = iLev + 1
                    startST = startST + 2
                    ' The array has nST + 1 entries, indexed 0 to nST. Only entries startST
                    ' through nST are set True, so the lower entries stay False and each level
                    ' excludes two more than the one before.
                    Dim iusableSTS As Boolean() = New Boolean(nST) {}
                    For sti As Integer = startST To nST
                        iusableSTS(sti) = True
                    Next
                    ' Chr(65) is "A", so level 1 uses prefix "A_", level 2 "B_", and so on.
                    Dim CPREFIX As String = Chr(65 + iLev - 1)
                    ' The waler count is recorded before generation so the walers added for this
                    ' level can be told apart from earlier ones.
                    Dim wi As Integer = P3.WaleSegments.Count - 1
                    Call Gen3D_FullWalesForWall(P3.WallPerimeters(iWP), P3.WaleSegments, eli, iWaleList(iLevIndex), iWP, -1, -1, startST, iusableSTS, CPREFIX & "_", 1, False, 0, P3, False, -1, -1)
                    ' wi is now the first waler generated for this level. If none were generated,
                    ' it equals the list count and the loop below does nothing.
                    wi = wi + 1
                    For wj As Integer = wi To P3.WaleSegments.Count - 1
                        ' Each waler generated for this level is marked as not a cap beam, with
                        ' connection type 2 at both ends.
                        P3.WaleSegments(wj).IsCapBeam = False
                        P3.WaleSegments(wj).ConnectionTypeToStartWaler = 2
                        P3.WaleSegments(wj).ConnectionTypeToEndWaler = 2
                    Next


                    For i As Integer = 0 To BottomPoints.Count - 1
                        Dim ws1 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(iWP).SEGS, BottomPoints(i))
                        Dim ws2 As Integer = WallSegmentIndexForMatchingPoint(P3.WallPerimeters(iWP).SEGS, TopPoints(i))
                        '*******************

                        If ws1 >= 0 And ws2 >= 0 Then

                            If Not ws1 = ws2 Then

                                ' The lookup receives wi, the first waler index of the current
                                ' level, along with the matched wall segment. A negative result
                                ' skips the strut below.
                                Dim w1idx As Integer = MOD_Wales3D.WaleSegment.ReturnWalerIndexListAtWallSegment(P3.WaleSegments, ws1, wi, -1)
                                Dim w2idx As Integer = MOD_Wales3D.WaleSegment.ReturnWalerIndexListAtWallSegment(P3.WaleSegments, ws2, wi, -1)

                                ' Strut types follow the same codes as the first routine, but the
                                ' struts hang on walers produced by the full-wall generation
                                ' rather than on walers appended here.
                                Select Case typSTR3
                                    Case 0, 1

                                        Dim Str1 As New Strut3DD
                                        If w1idx >= 0 And w2idx >= 0 Then
                                            If typSTR3 = 0 Then
                                                Str1.IsConcrete = True
                                                Str1.StrutSectionType = 3
                                                Str1.SP_Index = FRM.CBX_Slabs.SelectedIndex

                                            ElseIf typSTR3 = 1 Then
                                                Str1.IsConcrete = False
                                                Str1.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex
                                                Str1.StrutSectionType = 0

                                            End If

                                            Str1.Name = ("King Brace " & i + 1) & " EL (" & Math.Round(eli, 3) & ")"
                                            Str1.UseWaleN1 = True
                                            Str1.WL1_Index = w1idx
                                            Str1.WL1_TAG = P3.WaleSegments(w1idx).Tag
                                            Str1.N1 = P3.WaleSegments(w1idx).N1


                                            ' The strut meets the first waler at its mid-length,
                                            ' and the same distance is reused on the second waler.
                                            Str1.OFFset1 = P3.WaleSegments(w1idx).ReturnLength(P3, False) / 2.0#


                                            Str1.UseWaleN2 = True
                                            Str1.N2 = P3.WaleSegments(w2idx).N1
                                            Str1.WL2_Index = w2idx
                                            Str1.WL2_TAG = P3.WaleSegments(w2idx).Tag
                                            Str1.OFFset2 = Str1.OFFset1
                                            ' Activation settings are copied from the first waler.
                                            Str1.ResetActivationsFromWaler(P3.WaleSegments(w1idx))
                                            Str1.GENERALTYPE = 0
                                            P3.Struts3D.Add(Str1)

                                        End If

                                    Case 2


                                        If w1idx >= 0 And w2idx >= 0 Then

                                            ' ADD A STRUT ON W1 at 0.25
                                            Dim Str1a As New Strut3DD
                                            Str1a.IsConcrete = False
                                            Str1a.GENERALTYPE = 0
                                            Str1a.StrutSectionType = 0
                                            Str1a.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex

                                            Str1a.Name = ("King Brace " & i + 1 & "a") & " EL (" & Math.Round(eli, 3) & ")"
                                            Str1a.UseWaleN1 = True
                                            Str1a.WL1_Index = w1idx
                                            Str1a.WL1_TAG = P3.WaleSegments(w1idx).Tag
                                            Str1a.N1 = P3.WaleSegments(w1idx).N1


                                            ' The quarter-point offset, e.g. 2.5 on a waler 10
                                            ' long, is measured on the first waler and reused on
                                            ' the second.
                                            Str1a.OFFset1 = P3.WaleSegments(w1idx).ReturnLength(P3, False) * 0.25#


                                            Str1a.UseWaleN2 = True
                                            Str1a.N2 = P3.WaleSegments(w2idx).N1
                                            Str1a.WL2_Index = w2idx
                                            Str1a.WL2_TAG = P3.WaleSegments(w2idx).Tag
                                            Str1a.OFFset2 = Str1a.OFFset1
                                            Str1a.ResetActivationsFromWaler(P3.WaleSegments(w1idx))

                                            P3.Struts3D.Add(Str1a)

                                            ' ADD A STRUT ON W1 at 0.75
                                            Dim Str1b As New Strut3DD
                                            Str1b.IsConcrete = False
                                            Str1b.GENERALTYPE = 0
                                            Str1b.StrutSectionType = 0
                                            Str1b.SP_Index = FRM.CBX_STEEL_STRUT.SelectedIndex

                                            Str1b.Name = ("King Brace " & i + 1 & "b") & " EL (" & Math.Round(eli, 3) & ")"
                                            Str1b.UseWaleN1 = True
                                            Str1b.WL1_Index = w1idx
                                            Str1b.WL1_TAG = P3.WaleSegments(w1idx).Tag
                                            Str1b.N1 = P3.WaleSegments(w1idx).N1


                                            ' The three-quarter point, e.g. 7.5 on a waler 10
                                            ' long, completes the pair for this point pair and
                                            ' level.
                                            Str1b.OFFset1 = P3.WaleSegments(w1idx).ReturnLength(P3, False) * 0.75#


                                            Str1b.UseWaleN2 = True
                                            Str1b.N2 = P3.WaleSegments(w2idx).N1
                                            Str1b.WL2_Index = w2idx
                                            Str1b.WL2_TAG = P3.WaleSegments(w2idx).Tag
                                            Str1b.OFFset2 = Str1b.OFFset1
                                            Str1b.ResetActivationsFromWaler(P3.WaleSegments(w1idx))

                                            P3.Struts3D.Add(Str1b)

                                        End If

                                End Select

                            End If
                        End If

                    Next

                Next

            End If

        End Sub

    End Class
End Module
End Namespace
