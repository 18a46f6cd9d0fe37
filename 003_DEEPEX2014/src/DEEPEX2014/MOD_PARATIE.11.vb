' Builds plain-text command lines that say, for each soil layer at stage MyN, which layer settings
' differ from the previous stage, or from base values at stage 0. PAR_GEN_CHANGES and
' PAR_GEN_CHANGES_SOILZONES loop over layers 1 to Nlayers and call one builder per property. A
' builder returns "" when nothing changed, and only non-empty results are appended, so an empty
' final string means no changes. SOILZONES treats the two sides separately, with side -1 reading
' the U arrays and side 1 reading the D arrays. PAR_GEN_UPDL_Command uses PAR_UDPL_COMMANDS_DIFF
' to find layers whose coefficients changed and formats UPDL lines through PAR_GEN_UDPL_COMMAND.
' All arrays are indexed (layer, stage), so the caller must size them consistently with Nlayers
' and MyN.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_PARATIE
#Region "sezione CHANGE PARAMETERS"

    '    Paratie->ChangeBoringUD                'gestione UD-DR

    Public Function PAR_CHANGE_UNDRAIN_BASE(ByRef IsCL As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef IsUND(,) As Boolean, ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        ' Writes "change" lines when a layer's undrained flag at stage MyN differs from its
        ' reference, which is the previous stage when MyN > 0 or the base soil's IsUndrained at
        ' stage 0. It returns "" when IsCL is False, when the flags agree, when MyN is negative,
        ' or when isSIDE is not -1, 0 or 1.
        Dim myCommand As String = ""
        Dim L1 As Integer
        Dim instr As String
        Dim SIDESTR As String

        ' When no wall name is given, SIDESTR stays Nothing, and VB's & treats Nothing as an empty
        ' string, so each line then ends right after U or D.
        If MyWname <> "" Then
            SIDESTR = " " & MyWname
        End If

        ' L1 is the layer row used both in IsUND and in MyB.MyLayers; the callers shown here count
        ' layers from 1.
        L1 = nL1

        ' IsCL gates the whole function: a False value produces no command, whatever the undrained
        ' flags hold.
        If IsCL Then

            If MyN > 0 Then
                ' Example: at MyN=2 with IsUND(4,1)=False and IsUND(4,2)=True, instr becomes "U".
                ' With isSIDE 0, LayerBaseDes "L" and wall name "W1", the result is "change L4
                ' u-behavi U W1" followed by "change L4 d-behavi U W1".
                If IsUND(L1, MyN - 1) <> IsUND(L1, MyN) Then
                    If IsUND(L1, MyN) Then
                        instr = "U"
                    Else
                        instr = "D"
                    End If
                    ' isSIDE chooses the keyword: -1 writes only u-behavi, 1 writes only d-behavi,
                    ' and 0 writes both, with u-behavi first.
                    Select Case isSIDE
                        Case -1 'passivo
                            myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "u-behavi" & " " & instr & SIDESTR & vbCrLf
                        Case 0 'entrambi
                            myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "u-behavi" & " " & instr & SIDESTR & vbCrLf
                            myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "d-behavi" & " " & instr & SIDESTR & vbCrLf
                        Case 1 'attivo
                            myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "d-behavi" & " " & instr & SIDESTR & vbCrLf
                    End Select
                End If
            Else
                ' A negative MyN falls through both tests and yields "".
                If MyN = 0 Then
                    ' At stage 0 the reference is the undrained setting of the soil that the
                    ' layer's LayerIndx selects in MySoils, so MySoils must contain that index.
                    If MySoils(MyB.MyLayers(L1).LayerIndx).IsUndrained <> IsUND(L1, MyN) Then
                        If IsUND(L1, MyN) Then
                            instr = "U"
                        Else
                            instr = "D"
                        End If
                        Select Case isSIDE
                            Case -1 'passivo
                                myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "u-behavi" & " " & instr & SIDESTR & vbCrLf
                            Case 0 'entrambi
                                myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "u-behavi" & " " & instr & SIDESTR & vbCrLf
                                myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "d-behavi" & " " & instr & SIDESTR & vbCrLf
                            Case 1 'attivo
                                myCommand = myCommand & "change " & LayerBaseDes & L1 & " " & "d-behavi" & " " & instr & SIDESTR & vbCrLf
                        End Select
                    End If
                End If
            End If

        End If

        ' Callers compare the result with "" to decide whether to append it.
        If myCommand <> "" Then
            Return myCommand
        Else
            Return ""
        End If

    End Function

    Public Function PAR_GEN_CHANGES(ByRef MyN As Integer, ByRef IsCL() As Boolean, ByRef IsUND(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, _
                                    ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double, ByRef MyFRB() As Double, ByRef MyCU(,) As Double, ByRef MyCD(,) As Double, _
                                    ByRef MyCB() As Double, ByRef MySUB() As Double, ByRef MySUU(,) As Double, ByRef MySUD(,) As Double, _
                                    ByRef MySoils As List(Of MODsoils.Soil), _
                                    ByRef MyKAD(,) As Double, ByRef MyKAB() As Double, ByRef MyKAU(,) As Double, ByRef MyKPB() As Double, ByRef MyKPD(,) As Double, ByRef MyKPU(,) As Double, _
                                    ByRef tempSpace As String, ByRef MyWname As String, _
                                    ByRef MyKAcvD(,) As Double, ByRef MyKAcvB() As Double, ByRef MyKAcvU(,) As Double, ByRef MyKPcvD(,) As Double, ByRef MyKPcvB() As Double, ByRef MyKPcvU(,) As Double, _
                                    ByRef MyKApkD(,) As Double, ByRef MyKApkB() As Double, ByRef MyKApkU(,) As Double, ByRef MyKPpkD(,) As Double, ByRef MyKPpkB() As Double, ByRef MyKPpkU(,) As Double, _
                                    ByRef LayerBaseDes As String) As String

        ' Builds change commands for every layer with side argument 0, meaning both sides at once.
        ' For each layer the order is fixed: undrained state, friction, cohesion, su, Ka, Kp, then
        ' the cv and peak variants of Ka and Kp. The output is therefore grouped by layer,
        ' starting with layer 1.
        Dim indx As Integer
        Dim myCommand As String = ""
        Dim tmpCMD As String = ""

        ' Layers run from 1 to Nlayers, so each per-layer array must include index Nlayers. With
        ' Nlayers 0 the loop is skipped and "" is returned.
        For indx = 1 To MyB.Nlayers
            ' Every builder signals "no change" with "", so only real command text is
            ' concatenated.
            tmpCMD = PAR_CHANGE_UNDRAIN(IsCL, MyB, IsUND, MyN, indx, 0, MySoils, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_FRICTION(IsCL, MyB, MyFRU, MyFRD, MyFRB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_COHE(IsCL, MyB, MyCU, MyCD, MyCB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_SU(IsCL, MyB, MySUU, MySUD, MySUB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_Ka(IsCL, MyB, MyKAU, MyKAD, MyKAB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_Kp(IsCL, MyB, MyKPU, MyKPD, MyKPB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KaCV(IsCL, MyB, MyKAcvU, MyKAcvD, MyKAcvB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KpCV(IsCL, MyB, MyKPcvU, MyKPcvD, MyKPcvB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KaPEAK(IsCL, MyB, MyKApkU, MyKApkD, MyKApkB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KpPEAK(IsCL, MyB, MyKPpkU, MyKPpkD, MyKPpkB, MyN, indx, 0, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

        Next

        If myCommand <> "" Then
            Return myCommand
        Else
            Return ""
        End If

    End Function

    Public Function PAR_GEN_CHANGES_SOILZONES(ByRef MyN As Integer, ByRef IsCLU(,) As Boolean, ByRef IsCLD(,) As Boolean, ByRef IsUNDU(,) As Boolean, ByRef IsUNDD(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, _
                                    ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double, ByRef MyFRB() As Double, ByRef MyCU(,) As Double, ByRef MyCD(,) As Double, _
                                    ByRef MyCB() As Double, ByRef MySUB() As Double, ByRef MySUU(,) As Double, ByRef MySUD(,) As Double, _
                                    ByRef MySoils As List(Of MODsoils.Soil), _
                                    ByRef MyKAD(,) As Double, ByRef MyKAB() As Double, ByRef MyKAU(,) As Double, ByRef MyKPB() As Double, ByRef MyKPD(,) As Double, ByRef MyKPU(,) As Double, _
                                    ByRef tempSpace As String, ByRef MyWname As String, _
                                    ByRef MyKAcvD(,) As Double, ByRef MyKAcvB() As Double, ByRef MyKAcvU(,) As Double, ByRef MyKPcvD(,) As Double, ByRef MyKPcvB() As Double, ByRef MyKPcvU(,) As Double, _
                                    ByRef MyKApkD(,) As Double, ByRef MyKApkB() As Double, ByRef MyKApkU(,) As Double, ByRef MyKPpkD(,) As Double, ByRef MyKPpkB() As Double, ByRef MyKPpkU(,) As Double, _
                                    ByRef LayerBaseDes As String, _
                                    ByRef PERM_U(,) As Double, ByRef PERM_D(,) As Double, _
                                    ByRef GAMMAD_U(,) As Double, ByRef GAMMAB_U(,) As Double, ByRef GAMMAD_D(,) As Double, ByRef GAMMAB_D(,) As Double, _
                                    ByRef PERM_BASE() As Double) As String

        ' Works like PAR_GEN_CHANGES but writes side -1 from the U arrays and side 1 from the D
        ' arrays, and adds a permeability command per side. Within each layer, all side -1 lines
        ' come before the side 1 lines.
        Dim indx As Integer
        Dim myCommand As String = ""
        Dim tmpCMD As String = ""


        For indx = 1 To MyB.Nlayers

            ' The permeability reference is the previous stage when MyN > 0 and PERM_BASE
            ' otherwise. The comparison is exact on Doubles, so any difference emits a command.
            ' Example: at MyN=0 with PERM_U(2,0)=1E-05 and PERM_BASE(2)=1E-06, a side -1 command
            ' for layer 2 with value 1E-05 is written.
            If MyN > 0 Then

                If PERM_U(indx, MyN - 1) <> PERM_U(indx, MyN) Then
                    tmpCMD = PAR_CHANGEcommand_PERM_BASE(MyB, indx, -1, PERM_U(indx, MyN), LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            Else
                If PERM_U(indx, MyN) <> PERM_BASE(indx) Then
                    tmpCMD = PAR_CHANGEcommand_PERM_BASE(MyB, indx, -1, PERM_U(indx, MyN), LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            End If

            ' A switch of IsCLU from True at MyN-1 to False at MyN calls the _BASE builders with
            ' IsCL forced to True, so the undrained comparison in PAR_CHANGE_UNDRAIN_BASE still
            ' runs on that stage. Example: IsCLU(3,1)=True and IsCLU(3,2)=False at MyN=2 take this
            ' path.
            If MyN > 0 Then
                If IsCLU(indx, MyN - 1) = True And IsCLU(indx, MyN) = False Then
                    tmpCMD = PAR_CHANGE_UNDRAIN_BASE(True, MyB, IsUNDU, MyN, indx, -1, MySoils, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                    tmpCMD = PAR_CHANGE_SU_BASE(True, MyB, MySUU, MySUD, MySUB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                Else
                    ' With no switch, the regular builders receive the whole IsCLU array and read
                    ' the flag for this layer and stage themselves.
                    tmpCMD = PAR_CHANGE_UNDRAIN(IsCLU, MyB, IsUNDU, MyN, indx, -1, MySoils, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                    tmpCMD = PAR_CHANGE_SU(IsCLU, MyB, MySUU, MySUD, MySUB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            Else
                ' Stage 0 has no previous stage, so no switch can be detected and only the regular
                ' builders are used.
                tmpCMD = PAR_CHANGE_UNDRAIN(IsCLU, MyB, IsUNDU, MyN, indx, -1, MySoils, MyWname, LayerBaseDes)
                If tmpCMD <> "" Then
                    myCommand = myCommand & tmpCMD
                End If
                tmpCMD = PAR_CHANGE_SU(IsCLU, MyB, MySUU, MySUD, MySUB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
                If tmpCMD <> "" Then
                    myCommand = myCommand & tmpCMD
                End If
            End If

            ' Side -1 friction is written after the undrained and su lines of the same side.
            tmpCMD = PAR_CHANGE_FRICTION(IsCLU, MyB, MyFRU, MyFRD, MyFRB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            If MyN > 0 Then
                ' The same True-to-False switch rule applies to cohesion. PAR_CHANGE_COHE_BASE
                ' receives the two current-stage cohesion values instead of the arrays.
                If IsCLU(indx, MyN - 1) = True And IsCLU(indx, MyN) = False Then
                    tmpCMD = PAR_CHANGE_COHE_BASE(True, MyB, MyCU(indx, MyN), MyCD(indx, MyN), indx, -1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                Else
                    tmpCMD = PAR_CHANGE_COHE(IsCLU, MyB, MyCU, MyCD, MyCB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            Else
                tmpCMD = PAR_CHANGE_COHE(IsCLU, MyB, MyCU, MyCD, MyCB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
                If tmpCMD <> "" Then
                    myCommand = myCommand & tmpCMD
                End If
            End If

            ' The Ka, Kp, cv and peak builders for side -1 have no switch rule and always get the
            ' IsCLU array.
            tmpCMD = PAR_CHANGE_Ka(IsCLU, MyB, MyKAU, MyKAD, MyKAB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_Kp(IsCLU, MyB, MyKPU, MyKPD, MyKPB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KaCV(IsCLU, MyB, MyKAcvU, MyKAcvD, MyKAcvB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KpCV(IsCLU, MyB, MyKPcvU, MyKPcvD, MyKPcvB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KaPEAK(IsCLU, MyB, MyKApkU, MyKApkD, MyKApkB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KpPEAK(IsCLU, MyB, MyKPpkU, MyKPpkD, MyKPpkB, MyN, indx, -1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            '!!! DOWN 

            If MyN > 0 Then
                ' Down side: same permeability rule as above, but using PERM_D and side 1.
                If PERM_D(indx, MyN - 1) <> PERM_D(indx, MyN) Then
                    tmpCMD = PAR_CHANGEcommand_PERM_BASE(MyB, indx, 1, PERM_D(indx, MyN), LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            Else
                If PERM_D(indx, MyN) <> PERM_BASE(indx) Then
                    tmpCMD = PAR_CHANGEcommand_PERM_BASE(MyB, indx, 1, PERM_D(indx, MyN), LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            End If

            ' On side 1 friction is written before the undrained and su lines, while on side -1 it
            ' comes after them, so the line order differs between the two sides.
            tmpCMD = PAR_CHANGE_FRICTION(IsCLD, MyB, MyFRU, MyFRD, MyFRB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)
            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If
            If MyN > 0 Then
                ' The switch test here uses IsCLD, and the _BASE undrained builder then reads
                ' IsUNDD.
                If IsCLD(indx, MyN - 1) = True And IsCLD(indx, MyN) = False Then
                    tmpCMD = PAR_CHANGE_UNDRAIN_BASE(True, MyB, IsUNDD, MyN, indx, 1, MySoils, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                    tmpCMD = PAR_CHANGE_SU_BASE(True, MyB, MySUU, MySUD, MySUB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                Else
                    tmpCMD = PAR_CHANGE_UNDRAIN(IsCLD, MyB, IsUNDD, MyN, indx, 1, MySoils, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                    tmpCMD = PAR_CHANGE_SU(IsCLD, MyB, MySUU, MySUD, MySUB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            Else
                tmpCMD = PAR_CHANGE_UNDRAIN(IsCLD, MyB, IsUNDD, MyN, indx, 1, MySoils, MyWname, LayerBaseDes)
                If tmpCMD <> "" Then
                    myCommand = myCommand & tmpCMD
                End If
                tmpCMD = PAR_CHANGE_SU(IsCLD, MyB, MySUU, MySUD, MySUB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)
                If tmpCMD <> "" Then
                    myCommand = myCommand & tmpCMD
                End If
            End If

            ' The cohesion switch rule for side 1 mirrors the one for side -1.
            If MyN > 0 Then
                If IsCLD(indx, MyN - 1) = True And IsCLD(indx, MyN) = False Then
                    tmpCMD = PAR_CHANGE_COHE_BASE(True, MyB, MyCU(indx, MyN), MyCD(indx, MyN), indx, 1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                Else
                    tmpCMD = PAR_CHANGE_COHE(IsCLD, MyB, MyCU, MyCD, MyCB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)
                    If tmpCMD <> "" Then
                        myCommand = myCommand & tmpCMD
                    End If
                End If
            Else
                tmpCMD = PAR_CHANGE_COHE(IsCLD, MyB, MyCU, MyCD, MyCB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)
                If tmpCMD <> "" Then
                    myCommand = myCommand & tmpCMD
                End If
            End If

            ' The remaining coefficient builders for side 1 get IsCLD and, like side -1, have no
            ' switch rule.
            tmpCMD = PAR_CHANGE_Ka(IsCLD, MyB, MyKAU, MyKAD, MyKAB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)

            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_Kp(IsCLD, MyB, MyKPU, MyKPD, MyKPB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)

            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KaCV(IsCLD, MyB, MyKAcvU, MyKAcvD, MyKAcvB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)

            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KpCV(IsCLD, MyB, MyKPcvU, MyKPcvD, MyKPcvB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)

            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KaPEAK(IsCLD, MyB, MyKApkU, MyKApkD, MyKApkB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)

            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

            tmpCMD = PAR_CHANGE_KpPEAK(IsCLD, MyB, MyKPpkU, MyKPpkD, MyKPpkB, MyN, indx, 1, tempSpace, MyWname, LayerBaseDes)

            If tmpCMD <> "" Then
                myCommand = myCommand & tmpCMD
            End If

        Next

        If myCommand <> "" Then
            Return myCommand
        Else
            Return ""
        End If

    End Function

    Public Function PAR_GEN_UPDL_Command(ByRef MyN As Integer, ByRef IsCL() As Boolean, ByRef IsUND(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, _
                                         ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double, ByRef MyFRB() As Double, ByRef MyCU(,) As Double, ByRef MyCD(,) As Double, _
                                         ByRef MyCB() As Double, ByRef MySUB() As Double, ByRef MySUU(,) As Double, ByRef MySUD(,) As Double, _
                                         ByRef MySoils As List(Of MODsoils.Soil), _
                                         ByRef MyKAD(,) As Double, ByRef MyKAB() As Double, ByRef MyKAU(,) As Double, _
                                         ByRef MyKPB() As Double, ByRef MyKPD(,) As Double, ByRef MyKPU(,) As Double, _
                                         ByRef tempSpace As String, ByRef MyWname As String, _
                                         ByRef MyKAcvD(,) As Double, ByRef MyKAcvB() As Double, ByRef MyKAcvU(,) As Double, ByRef MyKPcvD(,) As Double, ByRef MyKPcvB() As Double, ByRef MyKPcvU(,) As Double, _
                                         ByRef MyKApkD(,) As Double, ByRef MyKApkB() As Double, ByRef MyKApkU(,) As Double, ByRef MyKPpkD(,) As Double, ByRef MyKPpkB() As Double, ByRef MyKPpkU(,) As Double, _
                                         ByRef LayerBaseDes As String) As String


        ' Writes UPDL lines only for layers whose IsCL entry is False, comparing stage MyN with
        ' stage MyN-1. Stage 0 yields nothing. MyN must be 0 or more, because a negative value
        ' reaches the Else branch and indexes the arrays below zero.
        Dim myCommand As String = ""
        Dim i As Integer

        For i = 1 To MyB.Nlayers

            ' Layers with IsCL True are skipped entirely and never read their arrays here.
            If IsCL(i) = False Then

                ' The stage-0 branch is empty, since there is no previous stage to compare with.
                If MyN = 0 Then
                Else

                    ' The Kz of the layer's soil is passed as both PERM and INSIDE_PERM, and
                    ' STIFAC is fixed at 1 in both calls below.
                    Dim Kz As Double = MySoils(MyB.MyLayers(i).LayerIndx).Kz

                    'active
                    If PAR_UDPL_COMMANDS_DIFF(i, MyN - 1, MyN, MyKAU, MyKPU, MyCU, MyFRU) Then
                        ' A line is written only when at least one of Ka, Kp, cohesion or friction
                        ' changed, and it carries all four current U values with FLAG 1. Example:
                        ' MyKAU(2,1)=0.33 and MyKAU(2,2)=0.3 with the others equal gives one "UPDL
                        ' L2 …" line with KA 0.3.
                        myCommand = myCommand & PAR_GEN_UDPL_COMMAND(LayerBaseDes & i, MyCU(i, MyN), MyFRU(i, MyN), MyKAU(i, MyN), MyKPU(i, MyN), 1, Kz, Kz, 1)
                    End If

                    'passive
                    If PAR_UDPL_COMMANDS_DIFF(i, MyN - 1, MyN, MyKAD, MyKPD, MyCD, MyFRD) Then
                        ' The D arrays give FLAG 2. A layer can therefore get zero, one or two
                        ' lines per stage, with the FLAG 1 line first.
                        myCommand = myCommand & PAR_GEN_UDPL_COMMAND(LayerBaseDes & i, MyCD(i, MyN), MyFRD(i, MyN), MyKAD(i, MyN), MyKPD(i, MyN), 1, Kz, Kz, 2)
                    End If

                End If

            End If

        Next
        ' Returns "" when no layer qualified.
        Return myCommand

    End Function

    ''' <summary>
    ''' COHE, FRIC, KA and KP are rounded to 6 decimals and both permeabilities to 8. STIFAC is
    ''' written unrounded, and FLAG is written as its integer digits. Because of the 8-decimal
    ''' rounding, a permeability of 4E-09 is written as 0.
    ''' </summary>
    Public Function PAR_GEN_UDPL_COMMAND(ByRef LNAME As String, ByVal COHE As Double, ByVal FRIC As Double, ByVal KA As Double, ByVal KP As Double, ByVal STIFAC As Double, ByVal PERM As Double, ByVal INSIDE_PERM As Double, ByVal FLAG As Integer) As String

        '        UPDL <L#> <cohe> <fric> < KA> < KP> <STIFAC> <PERM> <INSIDE_PERM> <FLAG>

        Dim r_comment As String

        ' Doubles are turned into text with the invariant culture's number format. Example: LNAME
        ' "L3", COHE 12.3456789, FRIC 30, KA 0.33333333, KP 3, STIFAC 1, PERM 0.00001, FLAG 1
        ' gives "UPDL L3 12.345679 30 0.333333 3 1 1E-05 1E-05 1".
        r_comment = "UPDL " & LNAME & " " & Math.Round(COHE, 6).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & Math.Round(FRIC, 6).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & Math.Round(KA, 6).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & Math.Round(KP, 6).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & STIFAC.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & Math.Round(PERM, 8).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & Math.Round(INSIDE_PERM, 8).ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & FLAG & vbCrLf
        ' The line ends in CRLF, so callers concatenate results directly without adding
        ' separators.
        Return r_comment

    End Function

    ''' <summary>
    ''' Returns True as soon as Ka, Kp, cohesion or friction at row i differ between columns MyN1
    ''' and MyN2, checked in that order. Once one differs, the later arrays are not read. Each array
    ''' is passed as both arguments below, so the test compares one array across two stages.
    ''' </summary>
    Public Function PAR_UDPL_COMMANDS_DIFF(ByRef i As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Ka(,) As Double, ByRef Kp(,) As Double, ByRef COHE(,) As Double, ByRef FRIC(,) As Double) As Boolean
        If PAR_ValuesAreDifferent(i, MyN1, MyN2, Ka, Ka) = True Then
            Return True
        ElseIf PAR_ValuesAreDifferent(i, MyN1, MyN2, Kp, Kp) = True Then
            Return True
        ElseIf PAR_ValuesAreDifferent(i, MyN1, MyN2, COHE, COHE) = True Then
            Return True
        ElseIf PAR_ValuesAreDifferent(i, MyN1, MyN2, FRIC, FRIC) = True Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Compares val1(i, MyN1) with val2(i, MyN2) exactly. For example, 0.3 and 0.30000001 count as
    ''' different, and a NaN in either position also counts as different.
    ''' </summary>
    Public Function PAR_ValuesAreDifferent(ByRef i As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef val1(,) As Double, ByRef val2(,) As Double) As Boolean
        If val1(i, MyN1) <> val2(i, MyN2) Then
            Return True
        End If
        Return False
    End Function

#End Region

End Module
End Namespace
