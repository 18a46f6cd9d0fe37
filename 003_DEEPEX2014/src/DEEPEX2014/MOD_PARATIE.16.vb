' Builds text lines that record, for one soil layer at one stage, which earth-pressure
' coefficients on the chosen wall side differ from the value they held before. Each function reads
' a per-layer, per-stage table for the u side and one for the d side, plus a per-layer base table.
' It compares stage MyN with stage MyN-1, or with the base value when MyN is 0, and appends one
' "change" line per difference. The functions differ in the coefficient keyword and in a flag
' gate: PAR_CHANGE_Ka writes only when the flag is False, the others only when it is True. None of
' them assigns to its ByRef arguments, so callers just concatenate the returned strings.
Imports DEEPEX2014.MOD_NODES
Imports DEEPEX2014.MOD_NODES.MOD_NODES_NAME_MANAGER


Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Returns the Ka "change" lines for layer nL1 at stage MyN, or an empty string. IsCL is
    ''' indexed by (layer, stage), so it must reach (nL1, MyN). MyKaU and MyKaD need column MyN and,
    ''' when MyN &gt; 0, column MyN-1. MyKaB needs index nL1. An index outside these bounds throws
    ''' rather than returning an empty string.
    ''' </summary>
    Public Function PAR_CHANGE_Ka(ByRef IsCL(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKaU(,) As Double, ByRef MyKaD(,) As Double, ByRef MyKaB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        'AGGIUNTA DA GIU 2024
        Dim out1 As String = ""
        ' When MyWname is empty, tempWN is left as Nothing. VB's & operator treats Nothing as an
        ' empty string, so the line then ends right after the rounded value. Otherwise the name
        ' follows the value after one space.
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' Ka lines are written only when IsCL(j, MyN) is False. The KpCV, KaCV, KpPEAK and KaPEAK
        ' functions below use the opposite gate, so for a given layer and stage this function and
        ' those ones do not both report.
        If Not IsCL(j, MyN) Then                                          'AGGIUNTA DA GIU 2024 NUOVA CONDIZIONE
            ' isSIDE chooses the tables to check. A value of -1 checks the u table only, 1 checks
            ' the d table only, and 0 checks both, writing the u line before the d line. Any other
            ' value matches no Case, and the result is an empty string.
            Select Case isSIDE
                Case -1
                    ' Stage 0 has no previous column, so its value is compared with the layer's
                    ' base value MyKaB(j). From stage 1 on, the comparison is with the same
                    ' layer's value at stage MyN-1.
                    If MyN = 0 Then
                        If MyKaB(j) = MyKaU(j, MyN) Then
                        Else
                            ' Each line is built from tempSpace, "change ", LayerBaseDes with the
                            ' layer number right after it, the keyword, the value rounded to 4
                            ' decimals, the optional name, and CRLF. Example: tempSpace "  ",
                            ' LayerBaseDes "L", j = 3, MyKaU(3, 2) = 0.283456 and MyWname "W1"
                            ' give "  change L3 u-ka 0.2835 W1".
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-ka " & Math.Round(MyKaU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        ' The test is exact Double equality on the unrounded values, while the
                        ' printed value is rounded. So 0.3 followed by 0.300001 still writes a
                        ' line, and that line shows "0.3".
                        If MyKaU(j, MyN) = MyKaU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-ka " & Math.Round(MyKaU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' In this case both sides are checked on their own. Example: j = 3, MyN = 2,
                ' MyKaU(3,1) = 0.33, MyKaU(3,2) = 0.28, and MyKaD(3,1) = MyKaD(3,2) = 0.41. Only
                ' the "u-ka 0.28" line is returned.
                Case 0
                    If MyN = 0 Then
                        If MyKaB(j) = MyKaU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-ka " & Math.Round(MyKaU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKaU(j, MyN) = MyKaU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-ka " & Math.Round(MyKaU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' The d-side check does not depend on the u result. Both lines can appear, and
                    ' each side adds at most one line per call.
                    If MyN = 0 Then
                        ' At stage 0 the d table is measured against the same base value MyKaB(j)
                        ' as the u table, since there is one base array for both sides.
                        If MyKaB(j) = MyKaD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-ka " & Math.Round(MyKaD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKaD(j, MyN) = MyKaD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-ka " & Math.Round(MyKaD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Checks the d table only; MyKaU is not read for this side value.
                Case 1
                    If MyN = 0 Then
                        If MyKaB(j) = MyKaD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-ka " & Math.Round(MyKaD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKaD(j, MyN) = MyKaD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-ka " & Math.Round(MyKaD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        End If

        ' Both branches return the accumulated text. It is empty when nothing changed, when the
        ' flag blocked output, or when isSIDE matched no Case.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' This KpCV overload takes IsCL indexed by layer only. The flag therefore holds for every
    ''' stage, and IsCL must reach index nL1. It writes "u-kpcv" and "d-kpcv" lines using the same
    ''' rules for side, base value and previous stage as the Ka function above.
    ''' </summary>
    Public Function PAR_CHANGE_KpCV(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKPcvU(,) As Double, ByRef MyKPcvD(,) As Double, ByRef MyKPcvB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim out1 As String = ""
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' The gate is the reverse of PAR_CHANGE_Ka: output comes only when the layer's flag is
        ' True. A False flag skips the Select and leaves out1 empty.
        If IsCL(j) Then
            Select Case isSIDE
                Case -1
                    ' At stage 0 the comparison is against MyKPcvB(j). From stage 1 on, it is
                    ' against column MyN-1 of the same table.
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvU(j, MyN) Then
                        Else
                            ' Example: MyN = 0, j = 2, MyKPcvB(2) = 3.0 and MyKPcvU(2,0) = 3.25
                            ' give "change " & LayerBaseDes & "2 u-kpcv 3.25", plus the name if
                            ' one was given.
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvU(j, MyN) = MyKPcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Both sides are checked in this case, u first. Two lines come back when both
                ' tables differ from their previous values.
                Case 0
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvU(j, MyN) = MyKPcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' At stage 0 the d check also reads MyKPcvB(j), so the single base value
                    ' serves both tables.
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvD(j, MyN) = MyKPcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Only the d table is checked here, with the same base or previous-stage rule.
                Case 1
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvD(j, MyN) = MyKPcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        Else                                                    'AGGIUNTA DA GIU 2024
        End If

        ' Returns the joined lines, or an empty string when nothing was written.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' KpCV overload whose IsCL is indexed by (layer, stage), so the flag can be on for some stages
    ''' only. VB picks between the two overloads by the rank of the array passed as IsCL. This array
    ''' must reach (nL1, MyN).
    ''' </summary>
    Public Function PAR_CHANGE_KpCV(ByRef IsCL(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKPcvU(,) As Double, ByRef MyKPcvD(,) As Double, ByRef MyKPcvB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim out1 As String = ""
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' Only the flag at stage MyN is read. Suppose a value changed at a stage where the flag
        ' was False. At a later flagged stage it is still compared with column MyN-1, so that
        ' earlier change is reported only if the value changes again.
        If IsCL(j, MyN) Then
            Select Case isSIDE
                ' u table only. At stage 0 it is compared with the base value, later with the
                ' previous stage.
                Case -1
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvU(j, MyN) = MyKPcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Both tables are checked, each adding at most one line, u before d.
                Case 0
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvU(j, MyN) = MyKPcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kpcv " & Math.Round(MyKPcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' The d check runs whatever the u result was.
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvD(j, MyN) = MyKPcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' d table only; MyKPcvU is not read.
                Case 1
                    If MyN = 0 Then
                        If MyKPcvB(j) = MyKPcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPcvD(j, MyN) = MyKPcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kpcv " & Math.Round(MyKPcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        Else                                                    'AGGIUNTA DA GIU 2024
        End If

        ' Returns the joined lines, or an empty string.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' KaCV overload with a per-layer flag. It writes "u-kacv" and "d-kacv" lines when the layer's
    ''' IsCL entry is True. It needs MyKAcvU and MyKAcvD to have columns MyN and, when MyN &gt; 0,
    ''' MyN-1.
    ''' </summary>
    Public Function PAR_CHANGE_KaCV(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKAcvU(,) As Double, ByRef MyKAcvD(,) As Double, ByRef MyKAcvB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim out1 As String = ""
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' Output happens only for flagged layers. When the flag is False, the empty Else leaves
        ' out1 empty.
        If IsCL(j) Then
            Select Case isSIDE
                Case -1
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvU(j, MyN) Then
                        Else
                            ' Example: j = 1, MyN = 0, MyKAcvB(1) = 0.25 and MyKAcvU(1,0) = 0.2
                            ' give "change " & LayerBaseDes & "1 u-kacv 0.2". If the two were
                            ' equal, nothing would be written.
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        ' From stage 1 on, only a difference from column MyN-1 matters. A value
                        ' that stays the same across stages is written once, at the stage where it
                        ' changed.
                        If MyKAcvU(j, MyN) = MyKAcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' With isSIDE 0 both sides are checked, u first.
                Case 0
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKAcvU(j, MyN) = MyKAcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' At stage 0 the base value MyKAcvB(j) is used for the d side too.
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKAcvD(j, MyN) = MyKAcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Checks the d table only.
                Case 1
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKAcvD(j, MyN) = MyKAcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        Else                                                    'AGGIUNTA DA GIU 2024
        End If

        ' Returns the joined lines, or an empty string.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' KaCV overload with IsCL indexed by (layer, stage). The flag is read at stage MyN only, never
    ''' at MyN-1. The rest of its logic matches the per-layer KaCV overload.
    ''' </summary>
    Public Function PAR_CHANGE_KaCV(ByRef IsCL(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKAcvU(,) As Double, ByRef MyKAcvD(,) As Double, ByRef MyKAcvB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim out1 As String = ""
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' Lines are written only if this layer is flagged at this stage.
        If IsCL(j, MyN) Then
            Select Case isSIDE
                Case -1
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvU(j, MyN) Then
                        Else
                            ' Example: MyN = 2, MyKAcvU(j,1) = 0.22 and MyKAcvU(j,2) = 0.2 write a
                            ' u-kacv line showing 0.2.
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKAcvU(j, MyN) = MyKAcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Both tables, with the u line first.
                Case 0
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKAcvU(j, MyN) = MyKAcvU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kacv " & Math.Round(MyKAcvU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' The d check is independent of the u check.
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKAcvD(j, MyN) = MyKAcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' d table only.
                Case 1
                    If MyN = 0 Then
                        If MyKAcvB(j) = MyKAcvD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKAcvD(j, MyN) = MyKAcvD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kacv " & Math.Round(MyKAcvD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        Else                                                    'AGGIUNTA DA GIU 2024
        End If

        ' Returns the joined lines, or an empty string.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' KpPEAK overload with a per-layer flag. It writes "u-kppeak" and "d-kppeak" lines using the
    ''' same side, base-value and previous-stage rules as the other functions.
    ''' </summary>
    Public Function PAR_CHANGE_KpPEAK(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKPpkU(,) As Double, ByRef MyKPpkD(,) As Double, ByRef MyKPpkB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim out1 As String = ""
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' Output happens only when IsCL(j) is True, so it applies at every stage of a flagged
        ' layer.
        If IsCL(j) Then
            Select Case isSIDE
                Case -1
                    ' At stage 0 the comparison is with MyKPpkB(j); later stages compare with
                    ' column MyN-1.
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkU(j, MyN) Then
                        Else
                            ' Example: MyKPpkB(j) = 4.0 and MyKPpkU(j,0) = 4.12345 at stage 0 give
                            ' a u-kppeak line showing 4.1235.
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPpkU(j, MyN) = MyKPpkU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Both tables are checked, u line first.
                Case 0
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPpkU(j, MyN) = MyKPpkU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' At stage 0 the d table uses the same base value as the u table.
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPpkD(j, MyN) = MyKPpkD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' d table only.
                Case 1
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPpkD(j, MyN) = MyKPpkD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        Else                                                    'AGGIUNTA DA GIU 2024
        End If

        ' Returns the joined lines, or an empty string.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' KpPEAK overload with IsCL indexed by (layer, stage); the array must reach (nL1, MyN). It is
    ''' chosen by VB when a two-dimensional flag array is passed.
    ''' </summary>
    Public Function PAR_CHANGE_KpPEAK(ByRef IsCL(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKPpkU(,) As Double, ByRef MyKPpkD(,) As Double, ByRef MyKPpkB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim out1 As String = ""
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' Only this stage's flag is read, so a stage with a False flag returns an empty string
        ' even if the coefficient changed there.
        If IsCL(j, MyN) Then
            Select Case isSIDE
                Case -1
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        ' Compares with the previous stage whether or not that stage was flagged.
                        If MyKPpkU(j, MyN) = MyKPpkU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Both tables, with the u line first.
                Case 0
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPpkU(j, MyN) = MyKPpkU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kppeak " & Math.Round(MyKPpkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' The d check runs regardless of the u result.
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPpkD(j, MyN) = MyKPpkD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' d table only.
                Case 1
                    If MyN = 0 Then
                        If MyKPpkB(j) = MyKPpkD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKPpkD(j, MyN) = MyKPpkD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kppeak " & Math.Round(MyKPpkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        Else                                                    'AGGIUNTA DA GIU 2024
        End If

        ' Returns the joined lines, or an empty string.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' KaPEAK overload with a per-layer flag. It writes "u-kapeak" and "d-kapeak" lines when the
    ''' layer's IsCL entry is True, and uses the same base-value and previous-stage rules.
    ''' </summary>
    Public Function PAR_CHANGE_KaPEAK(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKApkU(,) As Double, ByRef MyKApkD(,) As Double, ByRef MyKApkB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim out1 As String = ""
        Dim tempWN As String
        If MyWname = "" Then
        Else
            tempWN = " " & MyWname
        End If
        Dim j As Integer = nL1

        ' Only flagged layers produce output. The Else branch below deliberately does nothing, so
        ' out1 stays empty.
        If IsCL(j) Then
            Select Case isSIDE
                Case -1
                    If MyN = 0 Then
                        If MyKApkB(j) = MyKApkU(j, MyN) Then
                        Else
                            ' Example: stage 0, MyKApkB(j) = 0.3 and MyKApkU(j,0) = 0.27 give a
                            ' u-kapeak line showing 0.27 followed by the optional name.
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kapeak " & Math.Round(MyKApkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKApkU(j, MyN) = MyKApkU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kapeak " & Math.Round(MyKApkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' Both sides are checked, u first, each adding at most one line.
                Case 0
                    If MyN = 0 Then
                        If MyKApkB(j) = MyKApkU(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kapeak " & Math.Round(MyKApkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKApkU(j, MyN) = MyKApkU(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " u-kapeak " & Math.Round(MyKApkU(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If

                    ' At stage 0 the d table is compared with the shared base value MyKApkB(j).
                    If MyN = 0 Then
                        If MyKApkB(j) = MyKApkD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kapeak " & Math.Round(MyKApkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKApkD(j, MyN) = MyKApkD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kapeak " & Math.Round(MyKApkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
                ' d table only; MyKApkU is not read.
                Case 1
                    If MyN = 0 Then
                        If MyKApkB(j) = MyKApkD(j, MyN) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kapeak " & Math.Round(MyKApkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    Else
                        If MyKApkD(j, MyN) = MyKApkD(j, MyN - 1) Then
                        Else
                            out1 = out1 & tempSpace & "change " & LayerBaseDes & j & " d-kapeak " & Math.Round(MyKApkD(j, MyN), 4) & tempWN & vbCrLf
                        End If
                    End If
            End Select
        Else
            'NOTHING
        End If

        ' Returns the joined lines, or an empty string when no KaPEAK value changed or the layer
        ' is not flagged.
        If out1 <> "" Then
            Return out1
        Else
            Return ""
        End If
    End Function


End Module
End Namespace
