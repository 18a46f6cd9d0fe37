' Builds plain-text "change" command lines that record how a soil layer's parameters (cohesion,
' SU, kp, ka) differ at stage MyN from the stage before, or from the base arrays when MyN is 0.
' Each function looks at one layer index nL1 and returns either an empty string or one or two
' lines, each ending with vbNewLine. isSIDE picks the side: -1 gives only the "u-" line, 1 gives
' only the "d-" line, and 0 checks the "u-" side and then the "d-" side. The IsCL flag decides
' which functions may emit at all: the cohesion, kp and ka builders emit only when it is False,
' and the SU builders emit only when it is True.
Imports DEEPEX2014.MOD_BoringClass
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Cohesion builder for the overload where IsCL has one flag per layer, so the same flag
    ''' applies to every stage. The caller supplies MyCU and MyCD indexed (layer, stage) and MyCB
    ''' indexed by layer, and the function only reads them.
    ''' </summary>
    Public Function PAR_CHANGE_COHE(ByRef IsCL() As Boolean, ByRef MyB As Boring, ByRef MyCU(,) As Double, ByRef MyCD(,) As Double, ByRef MyCB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        ' When MyWname is empty, WORK_NAME stays Nothing, and VB concatenation treats it as "".
        ' The line then ends right after the value, with no trailing name.
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim prev As String
        Dim prevN As String
        ' Every array access below uses this single layer index. An nL1 outside the arrays' bounds
        ' throws IndexOutOfRangeException rather than returning "".
        Dim i As Integer = nL1
        ' A layer whose flag is True gets no cohesion line. PAR_CHANGE_SU handles that layer
        ' instead.
        If IsCL(i) = False Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    ' Stage 0 has no previous stage, so the upper value is compared with the
                    ' layer's base value MyCB(i).
                    If MyN = 0 Then
                        If MyCB(i) = MyCU(i, MyN) Then Exit Select
                        prev = MyCU(i, MyN)
                    Else
                        ' For MyN >= 1 the value is compared with the previous stage's value.
                        ' Equality is an exact Double comparison, so a difference from rounding
                        ' noise still produces a line. Exit Select leaves the whole case, which
                        ' emits nothing for side -1.
                        If MyCU(i, MyN) = MyCU(i, MyN - 1) Then Exit Select
                        prev = MyCU(i, MyN)
                    End If
                    ' Example: tempSpace "  ", LayerBaseDes "L", i = 3, MyCU(3,1) = 12 with
                    ' MyCU(3,0) = 10, and MyWname "W1" give "  change L3 u-cohe 12 W1". The value
                    ' is converted to text with the implicit Double-to-String conversion.
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-cohe " & prev & WORK_NAME & vbNewLine

                ' Both sides are handled here, and each side is tested on its own. So 0, 1 or 2
                ' lines can result.
                Case Is = 0
                    If MyN = 0 Then
                        ' An unchanged upper value jumps to label 188 instead of leaving the
                        ' Select, so the lower side is still checked.
                        If MyCB(i) = MyCU(i, MyN) Then GoTo 188
                        prev = MyCU(i, MyN)
                    Else
                        If MyCU(i, MyN) = MyCU(i, MyN - 1) Then GoTo 188
                        prev = MyCU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-cohe " & prev & WORK_NAME & vbNewLine

188:                If MyN = 0 Then
                        ' The lower value is tested against the same base or previous-stage value
                        ' that the upper side used, but on MyCD. An unchanged value jumps past the
                        ' d-cohe line.
                        If MyCB(i) = MyCD(i, MyN) Then GoTo 177
                        prevN = MyCD(i, MyN)
                    Else
                        If MyCD(i, MyN) = MyCD(i, MyN - 1) Then GoTo 177
                        prevN = MyCD(i, MyN)
                    End If
                    ' In case 0, the upper line (if any) is already in RES, so this line comes
                    ' after it. The order is always u then d.
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-cohe " & prevN & WORK_NAME & vbNewLine

177:            Case Is = 1
                    ' With only the lower side requested, the same base/previous test is applied
                    ' to MyCD alone.
                    If MyN = 0 Then
                        If MyCB(i) = MyCD(i, MyN) Then
                            Exit Select
                        End If
                        prevN = MyCD(i, MyN)
                    Else
                        If MyCD(i, MyN) = MyCD(i, MyN - 1) Then
                            Exit Select
                        End If
                        prevN = MyCD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-cohe " & prevN & WORK_NAME & vbNewLine

            End Select
        End If  'cioè non è oGGETTO
        ' Both branches return RES in effect, so "no change" comes back as "". Callers can append
        ' the result without testing it.
        If RES <> "" Then Return RES Else Return ""

    End Function
    ''' <summary>
    ''' Same logic as the overload above, except IsCL holds one flag per layer and stage, read at
    ''' (nL1, MyN). This lets a layer switch between cohesion and SU handling from one stage to the
    ''' next.
    ''' </summary>
    Public Function PAR_CHANGE_COHE(ByRef IsCL(,) As Boolean, ByRef MyB As Boring, ByRef MyCU(,) As Double, ByRef MyCD(,) As Double, ByRef MyCB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim prev As String
        Dim prevN As String
        Dim i As Integer = nL1
        ' The flag is read for the current stage only. An earlier stage's flag does not affect
        ' whether this stage emits.
        If IsCL(i, MyN) = False Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    If MyN = 0 Then
                        If MyCB(i) = MyCU(i, MyN) Then Exit Select
                        prev = MyCU(i, MyN)
                    Else
                        If MyCU(i, MyN) = MyCU(i, MyN - 1) Then Exit Select
                        prev = MyCU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-cohe " & prev & WORK_NAME & vbNewLine

                Case Is = 0
                    If MyN = 0 Then
                        If MyCB(i) = MyCU(i, MyN) Then GoTo 188
                        prev = MyCU(i, MyN)
                    Else
                        If MyCU(i, MyN) = MyCU(i, MyN - 1) Then GoTo 188
                        prev = MyCU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-cohe " & prev & WORK_NAME & vbNewLine

188:                If MyN = 0 Then
                        ' With MyN = 0 this compares the lower value with the same base value
                        ' MyCB(i) that the upper side uses, since there is no separate lower base.
                        If MyCB(i) = MyCD(i, MyN) Then GoTo 177
                        prevN = MyCD(i, MyN)
                    Else
                        If MyCD(i, MyN) = MyCD(i, MyN - 1) Then GoTo 177
                        prevN = MyCD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-cohe " & prevN & WORK_NAME & vbNewLine

177:            Case Is = 1
                    If MyN = 0 Then
                        If MyCB(i) = MyCD(i, MyN) Then
                            Exit Select
                        End If
                        prevN = MyCD(i, MyN)
                    Else
                        If MyCD(i, MyN) = MyCD(i, MyN - 1) Then
                            Exit Select
                        End If
                        prevN = MyCD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-cohe " & prevN & WORK_NAME & vbNewLine

            End Select
        End If  'cioè non è oGGETTO
        ' An empty string means either the flag was True or neither selected side changed.
        If RES <> "" Then Return RES Else Return ""

    End Function

    ''' <summary>
    ''' Base-stage variant that works on scalars and does no comparison. Whenever IsCL is False, it
    ''' writes the given values for the selected side(s) unconditionally.
    ''' </summary>
    Public Function PAR_CHANGE_COHE_BASE(ByRef IsCL As Boolean, ByRef MyB As Boring, ByRef MyCU As Double, ByRef MyCD As Double, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim i As Integer = nL1
        ' The gate is the same as in PAR_CHANGE_COHE: nothing is written for a layer flagged True.
        If IsCL = False Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-cohe " & MyCU & WORK_NAME & vbNewLine

                ' Both lines are always written together here, upper first. Example: MyCU 5 and
                ' MyCD 7 on layer 2 give the u-cohe 5 line followed by the d-cohe 7 line.
                Case Is = 0
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-cohe " & MyCU & WORK_NAME & vbNewLine
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-cohe " & MyCD & WORK_NAME & vbNewLine

                Case Is = 1
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-cohe " & MyCD & WORK_NAME & vbNewLine

            End Select
        End If  'cioè non è oGGETTO
        If RES <> "" Then Return RES Else Return ""

    End Function
    ''' <summary>
    ''' SU builder with one flag per layer. The structure matches PAR_CHANGE_COHE, with MySUU/MySUD
    ''' compared against the previous stage or the base MySUB, but the output keys are "u-SU" and
    ''' "d-SU".
    ''' </summary>
    Public Function PAR_CHANGE_SU(ByRef IsCL() As Boolean, ByRef MyB As Boring, ByRef MySUU(,) As Double, ByRef MySUD(,) As Double, ByRef MySUB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim prev As String
        Dim prevN As String
        Dim i As Integer = nL1
        ' The test is the opposite of the cohesion one: SU lines are written only for layers
        ' flagged True. For a given flag value, only one of the two builders can produce output.
        If IsCL(i) Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    If MyN = 0 Then
                        If MySUB(i) = MySUU(i, MyN) Then Exit Select
                        prev = MySUU(i, MyN)
                    Else
                        If MySUU(i, MyN) = MySUU(i, MyN - 1) Then Exit Select
                        prev = MySUU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-SU " & prev & WORK_NAME & vbNewLine

                Case Is = 0
                    If MyN = 0 Then
                        ' An unchanged upper SU jumps to label 199, which still lets the lower SU
                        ' be checked.
                        If MySUB(i) = MySUU(i, MyN) Then GoTo 199
                        prev = MySUU(i, MyN)
                    Else
                        If MySUU(i, MyN) = MySUU(i, MyN - 1) Then GoTo 199
                        prev = MySUU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-SU " & prev & WORK_NAME & vbNewLine

199:                If MyN = 0 Then
                        ' An unchanged lower SU jumps to label 288, which sits on the Case 1 line,
                        ' so the d-SU line is skipped.
                        If MySUB(i) = MySUD(i, MyN) Then GoTo 288
                        prevN = MySUD(i, MyN)
                    Else
                        If MySUD(i, MyN) = MySUD(i, MyN - 1) Then GoTo 288
                        prevN = MySUD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-SU " & prevN & WORK_NAME & vbNewLine

288:            Case Is = 1
                    If MyN = 0 Then
                        If MySUB(i) = MySUD(i, MyN) Then
                            Exit Select
                        End If
                        prevN = MySUD(i, MyN)
                    Else
                        If MySUD(i, MyN) = MySUD(i, MyN - 1) Then
                            Exit Select
                        End If
                        prevN = MySUD(i, MyN)
                    End If
                    ' With side 1, this is the only line that can be produced.
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-SU " & prevN & WORK_NAME & vbNewLine

            End Select
        End If  'cioè non è oGGETTO
        If RES <> "" Then Return RES Else Return ""

    End Function
    ''' <summary>
    ''' Overload with one flag per layer and stage, read at (nL1, MyN). Otherwise it matches the
    ''' one-dimensional SU version.
    ''' </summary>
    Public Function PAR_CHANGE_SU(ByRef IsCL(,) As Boolean, ByRef MyB As Boring, ByRef MySUU(,) As Double, ByRef MySUD(,) As Double, ByRef MySUB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim prev As String
        Dim prevN As String
        Dim i As Integer = nL1
        ' A layer can be flagged for SU at one stage and not at another, so SU lines appear only
        ' in the stages where the flag is True.
        If IsCL(i, MyN) Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    If MyN = 0 Then
                        If MySUB(i) = MySUU(i, MyN) Then Exit Select
                        prev = MySUU(i, MyN)
                    Else
                        If MySUU(i, MyN) = MySUU(i, MyN - 1) Then Exit Select
                        prev = MySUU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-SU " & prev & WORK_NAME & vbNewLine

                Case Is = 0
                    If MyN = 0 Then
                        If MySUB(i) = MySUU(i, MyN) Then GoTo 199
                        prev = MySUU(i, MyN)
                    Else
                        If MySUU(i, MyN) = MySUU(i, MyN - 1) Then GoTo 199
                        prev = MySUU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-SU " & prev & WORK_NAME & vbNewLine

199:                If MyN = 0 Then
                        If MySUB(i) = MySUD(i, MyN) Then GoTo 288
                        prevN = MySUD(i, MyN)
                    Else
                        If MySUD(i, MyN) = MySUD(i, MyN - 1) Then GoTo 288
                        prevN = MySUD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-SU " & prevN & WORK_NAME & vbNewLine

288:            Case Is = 1
                    If MyN = 0 Then
                        If MySUB(i) = MySUD(i, MyN) Then
                            Exit Select
                        End If
                        prevN = MySUD(i, MyN)
                    Else
                        If MySUD(i, MyN) = MySUD(i, MyN - 1) Then
                            Exit Select
                        End If
                        prevN = MySUD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-SU " & prevN & WORK_NAME & vbNewLine

            End Select
        End If  'cioè non è oGGETTO
        If RES <> "" Then Return RES Else Return ""

    End Function
    ''' <summary>
    ''' Takes a single flag instead of an array, but still reads the SU arrays at (nL1, MyN) and
    ''' applies the base/previous-stage comparisons. Unlike PAR_CHANGE_COHE_BASE, it writes only
    ''' values that changed.
    ''' </summary>
    Public Function PAR_CHANGE_SU_BASE(ByRef IsCL As Boolean, ByRef MyB As Boring, ByRef MySUU(,) As Double, ByRef MySUD(,) As Double, ByRef MySUB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim prev As String
        Dim prevN As String
        Dim i As Integer = nL1
        ' The caller has already resolved the flag for this layer and stage.
        If IsCL = True Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    If MyN = 0 Then
                        ' With MyN = 0 the comparison is against MySUB(i). With MyN >= 1, MyN - 1
                        ' must also be a valid stage index.
                        If MySUB(i) = MySUU(i, MyN) Then Exit Select
                        prev = MySUU(i, MyN)
                    Else
                        If MySUU(i, MyN) = MySUU(i, MyN - 1) Then Exit Select
                        prev = MySUU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-SU " & prev & WORK_NAME & vbNewLine

                Case Is = 0
                    If MyN = 0 Then
                        If MySUB(i) = MySUU(i, MyN) Then GoTo 199
                        prev = MySUU(i, MyN)
                    Else
                        If MySUU(i, MyN) = MySUU(i, MyN - 1) Then GoTo 199
                        prev = MySUU(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-SU " & prev & WORK_NAME & vbNewLine

199:                If MyN = 0 Then
                        If MySUB(i) = MySUD(i, MyN) Then GoTo 288
                        prevN = MySUD(i, MyN)
                    Else
                        If MySUD(i, MyN) = MySUD(i, MyN - 1) Then GoTo 288
                        prevN = MySUD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-SU " & prevN & WORK_NAME & vbNewLine

288:            Case Is = 1
                    If MyN = 0 Then
                        If MySUB(i) = MySUD(i, MyN) Then
                            Exit Select
                        End If
                        prevN = MySUD(i, MyN)
                    Else
                        If MySUD(i, MyN) = MySUD(i, MyN - 1) Then
                            Exit Select
                        End If
                        prevN = MySUD(i, MyN)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-SU " & prevN & WORK_NAME & vbNewLine

            End Select
        End If  'cioè non è oGGETTO
        If RES <> "" Then Return RES Else Return ""

    End Function
    ''' <summary>
    ''' kp builder with one flag per layer. It follows the cohesion logic, but the emitted values
    ''' are rounded to 4 decimals.
    ''' </summary>
    Public Function PAR_CHANGE_Kp(ByRef IsCL() As Boolean, ByRef MyB As Boring, ByRef MyKPU(,) As Double, ByRef MyKPD(,) As Double, ByRef MyKPB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim prev As String
        Dim prevN As String
        Dim i As Integer = nL1
        ' Like cohesion and ka, kp lines are written only when the flag is False.
        If IsCL(i) = False Then    'strato passivo 
            Select Case isSIDE
                Case Is = -1
                    If MyN = 0 Then
                        If MyKPB(i) = MyKPU(i, MyN) Then Exit Select
                        ' Only the output is rounded; the comparison above uses the unrounded
                        ' Doubles. Example: MyKPU(i,1) = 3.00001 and MyKPU(i,0) = 3 are unequal,
                        ' so a line is written whose value prints as 3.
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    Else
                        If MyKPU(i, MyN) = MyKPU(i, MyN - 1) Then Exit Select
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-kp " & prev & WORK_NAME & vbNewLine

                Case Is = 0
                    If MyN = 0 Then
                        ' An unchanged upper kp jumps to label 155, where the lower kp is checked.
                        If MyKPB(i) = MyKPU(i, MyN) Then GoTo 155
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    Else
                        If MyKPU(i, MyN) = MyKPU(i, MyN - 1) Then GoTo 155
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-kp " & prev & WORK_NAME & vbNewLine

155:                If MyN = 0 Then
                        ' An unchanged lower kp jumps to label 122, on the Case 1 line, so no d-kp
                        ' line is added.
                        If MyKPB(i) = MyKPD(i, MyN) Then GoTo 122
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    Else
                        If MyKPD(i, MyN) = MyKPD(i, MyN - 1) Then GoTo 122
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-kp " & prevN & WORK_NAME & vbNewLine

122:            Case Is = 1
                    If MyN = 0 Then
                        If MyKPB(i) = MyKPD(i, MyN) Then
                            Exit Select
                        End If
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    Else
                        If MyKPD(i, MyN) = MyKPD(i, MyN - 1) Then
                            Exit Select
                        End If
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    End If
                    ' Rounding example: 0.333333 becomes "0.3333" in the d-kp line.
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-kp " & prevN & WORK_NAME & vbNewLine

            End Select
        Else    'cioè se è oGGETTO
        End If
        ' The Else branch adds nothing, so a layer flagged True returns "".
        If RES <> "" Then Return RES Else Return ""

    End Function
    ''' <summary>
    ''' Per-stage-flag overload of the kp builder. WORK_NAME starts as "" here, which produces the
    ''' same text as the Nothing default in the other functions.
    ''' </summary>
    Public Function PAR_CHANGE_Kp(ByRef IsCL(,) As Boolean, ByRef MyB As Boring, ByRef MyKPU(,) As Double, ByRef MyKPD(,) As Double, ByRef MyKPB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String = ""
        Dim i As Integer
        Dim prev As String
        Dim prevN As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname

        i = nL1
        ' The flag is read at (nL1, MyN), so kp lines appear only for stages where this layer is
        ' flagged False.
        If IsCL(i, MyN) = False Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    If MyN = 0 Then
                        If MyKPB(i) = MyKPU(i, MyN) Then Exit Select
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    Else
                        If MyKPU(i, MyN) = MyKPU(i, MyN - 1) Then Exit Select
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-kp " & prev & WORK_NAME & vbNewLine
                Case Is = 0
                    '---sopra
                    If MyN = 0 Then
                        ' Labels 1 and 2 play the same roles as 155 and 122 in the other overload.
                        ' An unchanged upper kp goes on to the lower check, and an unchanged lower
                        ' kp skips its line.
                        If MyKPB(i) = MyKPU(i, MyN) Then GoTo 1
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    Else
                        If MyKPU(i, MyN) = MyKPU(i, MyN - 1) Then GoTo 1
                        prev = Math.Round(MyKPU(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-kp " & prev & WORK_NAME & vbNewLine

1:                  If MyN = 0 Then
                        If MyKPB(i) = MyKPD(i, MyN) Then GoTo 2
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    Else
                        If MyKPD(i, MyN) = MyKPD(i, MyN - 1) Then GoTo 2
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-kp " & prevN & WORK_NAME & vbNewLine

2:              Case Is = 1
                    If MyN = 0 Then
                        ' Exit Select here ends the side-1 case with nothing added.
                        If MyKPB(i) = MyKPD(i, MyN) Then Exit Select
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    Else
                        If MyKPD(i, MyN) = MyKPD(i, MyN - 1) Then Exit Select
                        prevN = Math.Round(MyKPD(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-kp " & prevN & WORK_NAME & vbNewLine
            End Select
        Else    'cioè se è oGGETTO
        End If
        If RES <> "" Then Return RES Else Return ""

    End Function

    ''' <summary>
    ''' ka builder with one flag per layer, the same as the kp builder but comparing MyKaU/MyKaD
    ''' against MyKaB and writing "u-ka"/"d-ka" with values rounded to 4 decimals.
    ''' </summary>
    Public Function PAR_CHANGE_Ka(ByRef IsCL() As Boolean, ByRef MyB As Boring, ByRef MyKaU(,) As Double, ByRef MyKaD(,) As Double, ByRef MyKaB() As Double, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        Dim RES As String = ""
        Dim WORK_NAME As String
        If MyWname <> "" Then WORK_NAME = " " & MyWname
        Dim prev As String
        Dim prevN As String
        Dim i As Integer = nL1
        ' Only layers flagged False get ka lines, the same rule used for cohesion and kp.
        If IsCL(i) = False Then    'strato eguale sopra e sotto 
            Select Case isSIDE
                Case Is = -1
                    If MyN = 0 Then
                        If MyKaB(i) = MyKaU(i, MyN) Then Exit Select
                        ' The value is rounded for output only. Two stages whose ka differs beyond
                        ' the 4th decimal still produce a line, even though the printed value can
                        ' look the same as before.
                        prev = Math.Round(MyKaU(i, MyN), 4)
                    Else
                        If MyKaU(i, MyN) = MyKaU(i, MyN - 1) Then Exit Select
                        prev = Math.Round(MyKaU(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-ka " & prev & WORK_NAME & vbNewLine

                Case Is = 0
                    If MyN = 0 Then
                        ' An unchanged upper ka jumps to label 21, so the lower ka is still
                        ' checked.
                        If MyKaB(i) = MyKaU(i, MyN) Then GoTo 21
                        prev = Math.Round(MyKaU(i, MyN), 4)
                    Else
                        If MyKaU(i, MyN) = MyKaU(i, MyN - 1) Then GoTo 21
                        prev = Math.Round(MyKaU(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " u-ka " & prev & WORK_NAME & vbNewLine

21:                 If MyN = 0 Then
                        ' An unchanged lower ka jumps to label 22, on the Case 1 line, so no d-ka
                        ' line is added.
                        If MyKaB(i) = MyKaD(i, MyN) Then GoTo 22
                        prevN = Math.Round(MyKaD(i, MyN), 4)
                    Else
                        If MyKaD(i, MyN) = MyKaD(i, MyN - 1) Then GoTo 22
                        prevN = Math.Round(MyKaD(i, MyN), 4)
                    End If
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-ka " & prevN & WORK_NAME & vbNewLine

22:             Case Is = 1
                    If MyN = 0 Then
                        If MyKaB(i) = MyKaD(i, MyN) Then
                            Exit Select
                        End If
                        prevN = Math.Round(MyKaD(i, MyN), 4)
                    Else
                        If MyKaD(i, MyN) = MyKaD(i, MyN - 1) Then
                            Exit Select
                        End If
                        prevN = Math.Round(MyKaD(i, MyN), 4)
                    End If
                    ' With side 1 only the lower ka is tested, using the base value at MyN = 0 and
                    ' the previous stage otherwise.
                    RES &= tempSpace & "change " & LayerBaseDes & i & " d-ka " & prevN & WORK_NAME & vbNewLine

            End Select
        End If
        ' Returns the accumulated lines, or "" when no ka value changed or the layer is flagged
        ' True.
        If RES <> "" Then Return RES Else Return ""

    End Function

End Module
End Namespace
