Option Strict Off
Option Explicit On

Imports Clipper2Lib.ClipperGlobals
Imports DevExpress.Charts.Native
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Validates a change against the linked base section, warns the user, and resets the stale
    ''' results. Returns the index the change should go to: the base section when this one is
    ''' linked, otherwise DS_Current. Any refusal ends in the empty Catch, so it returns DS_Current
    ''' with tempB False and nothing reset.
    ''' </summary>
    Public Function CheckLinkedDS_Limitations(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DS_Current As Integer, ByRef iST As Integer, _
                                              ByRef iW As Integer, ByRef tempB As Boolean, CameFromIndex1 As String, ByRef LinkWarningAppliesB As Boolean, ByRef ResetOnlySlopeB As Boolean) As Integer
        '  LinkWarningAppliesB includes extra sentence that says this action also changes the results at the base section
        '  iST determines if need to check EvalWp stage
        '               To be called only at start of subroutine
        '               Need to be reset as parent must be looked at
        Dim SubName As String
        SubName = "CheckLinkedDS_Limitations"
        Dim DS_ParentIndex As Integer = DS_Current
        ' False means "apply the change here". The rejected and unlinked paths both leave it
        ' False, so only the returned index tells the base section apart.
        tempB = False
        Try
            If DS(DS_Current).LinkToDesignSection = True Then ' Verify if is linked
                Dim DSlinkedIndex As Integer = DS(DS_Current).LinkIndex
                Dim numberOfStages As Integer = DS(DSlinkedIndex).GetNumberOfStages
                ' GetNumberOfStages is used as the highest stage index (other loops run 0 To it),
                ' so iST equal to it is still accepted.
                If iST > numberOfStages Then 'if stage is not in parent section, then STOP
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    TEXTe = TEXTe & "However, you are trying to apply a change to stage " & iST & "that does not exist" & vbCrLf
                    TEXTe = TEXTe & "at the linked section (max number of stages)= " & numberOfStages
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Change not completed")
                    ' Used as an early exit: the empty Catch swallows it, so the results reset
                    ' below never runs for a rejected change.
                    Throw New System.Exception
                End If
                Dim numberOfWalls As Integer = DS(DSlinkedIndex).GetNumberOfWalls
                If iW > numberOfWalls Then 'if wall is not in parent section, then STOP
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    ' Walls are indexed from 0, so both the requested wall and the wall count are
                    ' shown 1-based to the user.
                    TEXTe = TEXTe & "However, you are trying to apply a change to wall " & iW + 1 & "that does not exist" & vbCrLf
                    TEXTe = TEXTe & "at the linked section (max number of walls)= " & numberOfWalls + 1
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Change not completed")
                    Throw New System.Exception
                End If
                ' Show_LinkedWarning is shared across calls. Once the user turns it off, no later
                ' call shows either message.
                If Show_LinkedWarning = True Then
                    If LinkWarningAppliesB = True Then
                        Dim TEXTe As String
                        TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                        TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                        TEXTe = TEXTe & "This action will change results on the linked base design section," & vbCrLf
                        TEXTe = TEXTe & "and the change will also be applied to the base design section."
                        TEXTe = TEXTe & "Would you like to show this warning again?"
                        Dim answ As MsgBoxResult = MsgBoxResult.No
                        answ = MsgBox(TEXTe, MsgBoxStyle.ApplicationModal + MsgBoxStyle.YesNo, "Warning: Change affects another design section")
                        ' Only an explicit Yes keeps the warning on. Closing or answering No
                        ' switches it off.
                        If answ = MsgBoxResult.Yes Then
                            Show_LinkedWarning = True
                        Else
                            Show_LinkedWarning = False
                        End If
                    Else
                        Dim TEXTe As String
                        TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                        TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                        TEXTe = TEXTe & "This action will reset results on the linked base design section." & vbCrLf
                        TEXTe = TEXTe & "However, the change you are applying will not be applied to the base design section." & vbCrLf
                        TEXTe = TEXTe & "Would you like to show this warning again?"
                        Dim answ As MsgBoxResult = MsgBoxResult.No
                        answ = MsgBox(TEXTe, MsgBoxStyle.ApplicationModal + MsgBoxStyle.YesNo, "Warning: Change affects another design section")
                        If answ = MsgBoxResult.Yes Then
                            Show_LinkedWarning = True
                        Else
                            Show_LinkedWarning = False
                        End If
                    End If
                End If

                ' Every other section linked to the same base shares its data, so their results
                ' are stale too and get reset with it.
                For DSi = 0 To DS.GetUpperBound(0)
                    If DSi = DS_Current Then Continue For
                    If DS(DSi).LinkToDesignSection = True Then
                        If DS(DSi).LinkIndex = DSlinkedIndex Then ResetCalculatedDesignSection(DS(DSi), ResetOnlySlopeB)
                    End If
                Next
                ' Current and base section are reset after the siblings. ResetOnlySlopeB is passed
                ' unchanged to every reset.
                ResetCalculatedDesignSection(DS(DS_Current), ResetOnlySlopeB)
                ResetCalculatedDesignSection(DS(DSlinkedIndex), ResetOnlySlopeB)
                DS_ParentIndex = DSlinkedIndex
                ' True tells the caller to apply the change at the returned base index instead of
                ' DS_Current.
                tempB = True
            Else 'Else just reset CURRENT and its linked sections
                ' An unlinked section may itself be a base, so sections that link to it are reset
                ' along with it.
                For DSi = 0 To DS.GetUpperBound(0)
                    If DSi = DS_Current Then Continue For
                    If DS(DSi).LinkToDesignSection = True Then
                        If DS(DSi).LinkIndex = DS_Current Then ResetCalculatedDesignSection(DS(DSi), ResetOnlySlopeB)
                    End If
                Next
                ResetCalculatedDesignSection(DS(DS_Current), ResetOnlySlopeB)
            End If
        Catch ex As Exception
        End Try
        Return DS_ParentIndex
    End Function

    ''' <summary>
    ''' Differs from the resetting overload in the type of the sixth argument: a Boolean here, a
    ''' String there. This version never resets results.
    ''' </summary>
    Public Function CheckLinkedDS_Limitations(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DS_Current As Integer, ByRef iST As Integer, _
                                              ByRef iW As Integer, ByRef tempB As Boolean, ByRef ShowWarningsB As Boolean, _
                                              CameFromIndex1 As String, ByRef NotUsedParameter1 As Boolean) As Integer
        'ShowWarnings:
        '          if true show warning
        'CameFromIndex1:
        '          unique index from form calling this function
        '        Actions limited to non-linked sections:
        '                 iST
        '                 iW
        '                 Add or remove stage
        '                 Add or remove wall
        '                 Add or remove supports
        '        if a wall or stage change occurs in LINKED sections, warning is displayed
        '        and change is prohibited
        Dim SubName As String
        SubName = "CheckLinkedDS_Limitations"
        Dim DS_ParentIndex As Integer = DS_Current
        tempB = False
        Try
            If DS(DS_Current).LinkToDesignSection = True Then ' Verify if is linked
                Dim DSlinkedIndex As Integer = DS(DS_Current).LinkIndex
                Dim numberOfStages As Integer = DS(DSlinkedIndex).GetNumberOfStages
                If iST > numberOfStages Then 'if stage is not in parent section, then STOP
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    TEXTe = TEXTe & "However, you are trying to apply a change to stage " & iST & "that does not exist" & vbCrLf
                    TEXTe = TEXTe & "at the linked section (max number of stages)= " & numberOfStages
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Change not completed")
                    Throw New System.Exception
                End If
                Dim numberOfWalls As Integer = DS(DSlinkedIndex).GetNumberOfWalls
                If iW > numberOfWalls Then 'if wall is not in parent section, then STOP
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    TEXTe = TEXTe & "However, you are trying to apply a change to wall " & iW + 1 & "that does not exist" & vbCrLf
                    TEXTe = TEXTe & "at the linked section (max number of walls)= " & numberOfWalls + 1
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Change not completed")
                    Throw New System.Exception
                End If
                ' Vedi: PROBLEMA DI CONSISTENZA
                ' In caso di DS_given linkato a ParentDS
                ' Stage e Walls sono sempre uguali
                ' ma se si cancella un supporto in ParentDS è possibile che in DS_given sia ancora inserito come attivo.
                If ShowWarningsB = True Then ' Show warning and go to Parent DS
                    ' With warnings on, the change is refused: DS_Current is returned and tempB
                    ' stays False, so the caller must not redirect.
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    TEXTe = TEXTe & "To apply this change you have to edit the linked base design section directly." & vbCrLf
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Action limited to Base Design Section Only")
                Else 'Go to parent and return answer
                    ' Without warnings the caller is silently redirected to the base section.
                    DS_ParentIndex = DSlinkedIndex
                    tempB = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return DS_ParentIndex
    End Function

    ''' <summary>
    ''' Same rules as the eight-argument overload without the extra flag, and it also never resets
    ''' results.
    ''' </summary>
    Public Function CheckLinkedDS_Limitations_Simple(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DS_Current As Integer, ByRef iST As Integer, _
                                                     ByRef iW As Integer, ByRef tempB As Boolean, ByRef ShowWarningsB As Boolean, _
                                                     CameFromIndex1 As String) As Integer
        'ShowWarnings:
        '          if true show warning
        'CameFromIndex1:
        '          unique index from form calling this function
        '        Actions limited to non-linked sections:
        '                 iST
        '                 iW
        '                 Add or remove stage
        '                 Add or remove wall
        '                 Add or remove supports
        '        if a wall or stage change occurs in LINKED sections, warning is displayed
        '        and change is prohibited
        Dim SubName As String
        SubName = "CheckLinkedDS_Limitations_Simple"
        Dim DS_ParentIndex As Integer = DS_Current
        tempB = False
        Try
            If DS(DS_Current).LinkToDesignSection = True Then ' Verify if is linked
                Dim DSlinkedIndex As Integer = DS(DS_Current).LinkIndex
                Dim numberOfStages As Integer = DS(DSlinkedIndex).GetNumberOfStages
                If iST > numberOfStages Then 'if stage is not in parent section, then STOP
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    TEXTe = TEXTe & "However, you are trying to apply a change to stage " & iST & "that does not exist" & vbCrLf
                    TEXTe = TEXTe & "at the linked section (max number of stages)= " & numberOfStages
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Change not completed")
                    Throw New System.Exception
                End If
                Dim numberOfWalls As Integer = DS(DSlinkedIndex).GetNumberOfWalls
                If iW > numberOfWalls Then 'if wall is not in parent section, then STOP
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    TEXTe = TEXTe & "However, you are trying to apply a change to wall " & iW + 1 & "that does not exist" & vbCrLf
                    TEXTe = TEXTe & "at the linked section (max number of walls)= " & numberOfWalls + 1
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Change not completed")
                    Throw New System.Exception
                End If
                ' In caso di DS_given linkato a ParentDS
                ' Stage e Walls sono sempre uguali
                ' ma se si cancella un supporto in ParentDS è possibile che in DS_given sia ancora inserito come attivo.
                If ShowWarningsB = True Then ' Show warning and go to Parent DS
                    Dim TEXTe As String
                    TEXTe = "This design section: " & DS(DS_Current).Name & vbCrLf
                    TEXTe = TEXTe & "is linked to design section: " & DS(DSlinkedIndex).Name & vbCrLf
                    TEXTe = TEXTe & "To apply this change you have to edit the linked base design section directly." & vbCrLf
                    MsgBox(TEXTe, MsgBoxStyle.ApplicationModal, "Warning: Action limited to Base Design Section Only")
                Else 'Go to parent and return answer
                    ' The base index is returned only when warnings are off.
                    DS_ParentIndex = DSlinkedIndex
                    tempB = True
                End If
            End If
        Catch ex As Exception
        End Try
        Return DS_ParentIndex
    End Function

    ''' <summary>
    ''' Returns True when the section stands on its own, including after a broken link has been
    ''' cleared here. Returns False only for a valid link to a section that is not itself linked.
    ''' Links are therefore one level deep.
    ''' </summary>
    Public Function CheckDSisParent(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer) As Boolean
        'Checks and audits :
        '  Parent reflafge cycle
        '                                     ' And makes sure that the link index does not go to a section that is actually a slave
        Dim SubName As String
        SubName = "CheckDSisParent"
        Dim flagB As Boolean = True
        Try
            If DS(DSindex).LinkToDesignSection = True Then ' Verify if is linked
                Dim DSlinkedIndex As Integer = DS(DSindex).LinkIndex
                ' A self link is dropped. LinkIndex goes to 0 and LinkedByDSname is left as it
                ' was.
                If DSlinkedIndex = DSindex Then
                    DS(DSindex).LinkToDesignSection = False
                    DS(DSindex).LinkIndex = 0 ' Does not ress LinkedByDSname !!!!!
                    Return flagB
                End If
                ' Linking to a section that is itself linked would form a chain, so this link is
                ' dropped instead.
                If DS(DSlinkedIndex).LinkToDesignSection = True Then
                    DS(DSindex).LinkToDesignSection = False
                    DS(DSindex).LinkIndex = -1 'Null
                    ' NON resetta LinkedByDS
                    'By applying this code, it may be that the design section that was previously a parent,
                    'is no longer a parent, and is now a simple link
                    'However, this is not an issue because the given design section will not appear as
                    'a linked design section to the DSlinkIndex section (it was removed)
                    'As soon as the next one identifies that the current design section is no longer a parent
                    'then all is good
                    Return flagB
                End If
                ' Reached only after DS(DSlinkedIndex) has already been read above. An index out
                ' of range raises there first and lands in the Catch, which returns True without
                ' clearing the link.
                If DSlinkedIndex > DS.GetUpperBound(0) Or DSlinkedIndex < 0 Then 'Verify if DS is in range
                    DS(DSindex).LinkToDesignSection = False
                    DS(DSindex).LinkIndex = 0 ' Does not ress LinkedByDSname !!!!!
                    Return flagB
                End If

                'Otherwise is parent!
                'Exit the function and report the result
                flagB = False
            End If
        Catch ex As Exception
        End Try
        Return flagB
    End Function

    ''' <summary>
    ''' Returns the base section index when the link is valid, otherwise DSindex. A broken link gets
    ''' LinkToDesignSection cleared but keeps its LinkIndex. There is no Try, so DSindex itself must
    ''' be in range.
    ''' </summary>
    Public Function GetMyDSparent(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer) As Integer
        Dim flagB As Boolean = True
        If DS(DSindex).LinkToDesignSection = True Then ' Verify if is linked
            Dim DSlinkedIndex As Integer = DS(DSindex).LinkIndex
            ' The range test comes first, so an out-of-range link is cleared here rather than
            ' raising.
            If DSlinkedIndex > DS.GetUpperBound(0) Or DSlinkedIndex < 0 Then
                DS(DSindex).LinkToDesignSection = False
            Else
                If DSlinkedIndex = DSindex Then
                    DS(DSindex).LinkToDesignSection = False
                Else
                    If DS(DSlinkedIndex).LinkToDesignSection = True Then
                        DS(DSindex).LinkToDesignSection = False
                    Else
                        Return DSlinkedIndex
                    End If
                End If
            End If ' If  DSlinkedIndex > UBound(DS) Then 
        End If
        Return DSindex
    End Function

    ''' <summary>
    ''' Follows the same link rules. A section with DoNotLinkWallFriction set answers for itself
    ''' even when its link is valid.
    ''' </summary>
    Public Function GetMyDSparent(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer, ExamineWallFrictionLink As Boolean) As Integer
        Dim flagB As Boolean = True
        If DS(DSindex).LinkToDesignSection = True Then ' Verify if is linked
            Dim DSlinkedIndex As Integer = DS(DSindex).LinkIndex
            If DSlinkedIndex > DS.GetUpperBound(0) Or DSlinkedIndex < 0 Then
                DS(DSindex).LinkToDesignSection = False
            Else
                If DSlinkedIndex = DSindex Then
                    DS(DSindex).LinkToDesignSection = False
                Else
                    If DS(DSlinkedIndex).LinkToDesignSection = True Then
                        DS(DSindex).LinkToDesignSection = False
                    Else
                        If DS(DSindex).DoNotLinkWallFriction = True Then Return DSindex
                        Return DSlinkedIndex
                    End If
                End If
            End If ' If  DSlinkedIndex > UBound(DS) Then 
        End If
        Return DSindex
    End Function

    ''' <summary>
    ''' Fills S with row 0 as headers and row ii+1 for design section ii. Column i is stage i, and
    ''' values come from wall nW.
    ''' </summary>
    Public Sub CreateSummaryTableWallMvsStage(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef nW As Integer, ByRef DSindex As Integer, ByRef S(,) As String, _
                                              Type As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
        If DSindex < 0 Then
            'estarting from scratch
        Else
            'check if DSindex is linked to a parent
            'if it is, DSindex=parent
        End If
        Dim ND As Integer = DS.GetUpperBound(0) 'number of desing sections
        Dim W As Integer 'number of walls
        Dim NWmax As Integer 'max number of walls
        ' NWmax ends up as the highest stage index found in any section, so every section fits in
        ' the table width.
        For i = 0 To ND : NWmax = Math.Max(NWmax, DS(i).GetNumberOfStages) : Next

        ' ReDim takes upper bounds: ND+2 rows by NWmax+1 columns.
        ReDim S(ND + 1, NWmax)
        Dim dpipe As Double, M As Double
        'populate text array for first row (header row) 
        For i = 0 To NWmax
            'create column header
            If LangNumber = 1 Then
                S(0, i) = "Momento fase" & i & " (" & MyI.UnitM & "/" & MyI.UnitL & ")"
            Else
                S(0, i) = "M stg" & i & " (" & MyI.UnitM & "/" & MyI.UnitL & ")"
            End If
            For ii = 0 To DS.GetUpperBound(0)
                Dim iip1 As Integer = ii + 1
                Dim Wmax = DS(ii).GetNumberOfStages
                'pipe the value to the appropriate element in the array
                If i > Wmax Then
                    ' Stages past this section's last stage get N/A, which keeps the Staging
                    ' lookups below in range.
                    S(iip1, i) = "N/A"
                    Continue For
                End If
                ' VB Or does not short-circuit, so Staging(0).S(i) is read even for an
                ' uncalculated section and must exist. Stage calculation is judged on wall 0 only.
                If DS(ii).IsCalculated = False Or DS(ii).Staging(0).S(i).IsCalculated = False Then 'NOT CALCULATED
                    S(iip1, i) = "No Calc."
                Else
                    ' Type 0 keeps the sign of the larger magnitude, and a tie picks the max. Type
                    ' 1 keeps the magnitude. Other values leave dpipe as it was from the previous
                    ' cell.
                    Select Case Type
                        Case -1
                            'NA
                        Case 0 'max, including sign
                            ' Example: MmaxST=120, MminST=-150, S=2.5 gives -60 for Type 0 and 60
                            ' for Type 1.
                            If Math.Abs(DS(ii).Staging(nW).Wres.RES.MmaxST(i)) >= Math.Abs(DS(ii).Staging(nW).Wres.RES.MminST(i)) Then
                                dpipe = DS(ii).Staging(nW).Wres.RES.MmaxST(i)
                            Else
                                dpipe = DS(ii).Staging(nW).Wres.RES.MminST(i)
                            End If
                        Case 1 'max absolute
                            dpipe = Math.Max(Math.Abs(DS(ii).Staging(nW).Wres.RES.MmaxST(i)), Math.Abs(DS(ii).Staging(nW).Wres.RES.MminST(i)))
                    End Select
                    'Adjust for pile spacing
                    dpipe = Math.Round(dpipe / DS(ii).Staging(nW).Wres.S, 2)
                    ' The value is per unit length and rounded to 2 decimals. The Double is turned
                    ' into text with the current culture, so the decimal separator follows the
                    ' machine settings.
                    S(iip1, i) = dpipe
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same layout as the moment table. Each cell is the largest support load per unit length among
    ''' the supports active at that stage.
    ''' </summary>
    Public Sub CreateSummaryTableSupportRLvsStage(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer, ByRef S(,) As String, _
                                            Type As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
        If DSindex < 0 Then
            'estarting from scratch
        Else
            'check if DSindex is linked to a parent
            'if it is, DSindex=parent
        End If
        Dim ND As Integer = DS.GetUpperBound(0) 'number of desing sections
        Dim W As Integer 'number of walls
        Dim NW As Integer 'max number of walls
        For i = 0 To ND : NW = Math.Max(NW, DS(i).GetNumberOfStages) : Next

        ReDim S(ND + 1, NW)
        Dim dpipe As Double, M As Double

        For i = 0 To NW
            'create column header
            If LangNumber = 1 Then
                S(0, i) = "Rmax Fase " & i & " (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            Else
                S(0, i) = "Rmax Stage " & i & " (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            End If
            For ii = 0 To DS.GetUpperBound(0)
                Dim iip1 As Integer = ii + 1
                Dim Wmax = DS(ii).GetNumberOfStages
                'pipe the value to the appropriate element in the array
                If i > Wmax Then
                    S(iip1, i) = "N/A"
                    Continue For
                End If
                If DS(ii).IsCalculated = False Or DS(ii).Staging(0).S(i).IsCalculated = False Then 'NOT CALCULATED
                    S(iip1, i) = "No Calc."
                Else
                    Try
                        dpipe = 0
                        ' dpipe restarts at 0 per cell, so the cell keeps the maximum over this
                        ' section's active supports only.
                        For j = 0 To DS(ii).Supports.Count - 1
                            If DS(ii).Supports(j).IsActive(i) = True Then
                                Select Case Type
                                    Case -1
                                        'NA
                                    Case 0 'max, including sign
                                        ' The comparison uses the unrounded value but stores it
                                        ' rounded to 3 decimals and always positive. Example:
                                        ' Fx=300 at S=2 and Fx=-500 at S=4 give 150 and 125, so
                                        ' 150 is kept. Type 1 leaves dpipe at 0.
                                        If Math.Abs(DS(ii).Supports(j).Fx(i) / DS(ii).Supports(j).S) >= Math.Abs(dpipe) Then
                                            dpipe = Math.Abs(Math.Round(DS(ii).Supports(j).Fx(i) / DS(ii).Supports(j).S, 3))
                                        End If
                                    Case 1 'max absolute
                                        'NOT AVAILABLE
                                End Select
                                ' Written only for active supports. A stage with no active support
                                ' leaves its cell unassigned.
                                S(iip1, i) = dpipe
                            End If
                        Next

                    Catch ex As Exception
                        ' Any failure while reading supports for this stage marks only this cell
                        ' N/A.
                        S(iip1, i) = "N/A"
                    End Try
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same layout and Type rules as the moment table, applied to shear.
    ''' </summary>
    Public Sub CreateSummaryTableWallVvsStage(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef nW As Integer, ByRef DSindex As Integer, ByRef S(,) As String, _
                                              Type As Integer, ByRef UseShortDES As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
        If DSindex < 0 Then
            'estarting from scratch
        Else
            'check if DSindex is linked to a parent
            'if it is, DSindex=parent
        End If
        Dim ND As Integer = DS.GetUpperBound(0) 'number of desing sections
        Dim W As Integer 'number of walls
        Dim NWmax As Integer 'max number of walls
        For i = 0 To ND : NWmax = Math.Max(NWmax, DS(i).GetNumberOfStages) : Next

        ReDim S(ND + 1, NWmax)
        Dim dpipe As Double, M As Double
        'populate text array for first row (header row) 
        For i = 0 To NWmax
            'create column header
            If LangNumber = 1 Then
                S(0, i) = "Taglio fase " & i & " (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            Else
                S(0, i) = "Shear stage " & i & " (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            End If
            ' Overrides the language choice above, so the short header is always the English one.
            If UseShortDES = True Then S(0, i) = "V stg" & i & " (" & MyI.UnitF & "/" & MyI.UnitL & ")"
            For ii = 0 To DS.GetUpperBound(0)
                Dim iip1 As Integer = ii + 1
                Dim Wmax = DS(ii).GetNumberOfStages
                'pipe the value to the appropriate element in the array
                If i > Wmax Then
                    S(iip1, i) = "N/A"
                    Continue For
                End If
                If DS(ii).IsCalculated = False Or DS(ii).Staging(0).S(i).IsCalculated = False Then 'NOT CALCULATED
                    S(iip1, i) = "No Calc."
                Else
                    Select Case Type
                        Case -1
                            'NA
                        Case 0 'max, including sign
                            If Math.Abs(DS(ii).Staging(nW).Wres.RES.VmaxST(i)) >= Math.Abs(DS(ii).Staging(nW).Wres.RES.VminST(i)) Then
                                dpipe = DS(ii).Staging(nW).Wres.RES.VmaxST(i)
                            Else
                                dpipe = DS(ii).Staging(nW).Wres.RES.VminST(i)
                            End If
                        Case 1 'max absolute
                            dpipe = Math.Max(Math.Abs(DS(ii).Staging(nW).Wres.RES.VmaxST(i)), _
                                                                       Math.Abs(DS(ii).Staging(nW).Wres.RES.VminST(i)))
                    End Select
                    'Adjust for pile spacing
                    dpipe = Math.Round(dpipe / DS(ii).Staging(nW).Wres.S, 2)
                    ' Example: VmaxST=80, VminST=-40, S=2 gives 40 for both Type 0 and Type 1.
                    S(iip1, i) = dpipe
                End If

            Next
        Next
    End Sub

    ''' <summary>
    ''' Transposed compared with the other tables: column i is design section i and rows 0-7 are
    ''' fields. The rows are name, moment, shear, deflection, support load, stress, toe safety
    ''' factor and status.
    ''' </summary>
    Public Sub CreateSummaryTableAllDesignSections(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef S(,) As String)
        Dim ND As Integer = DS.GetUpperBound(0) 'number of desing sections

        ReDim S(7, ND)
        Dim dpipe As Double, M As Double
        'populate text array for first row (header row) 
        Dim jj As Integer, ii As Integer, dd As Integer

        Dim dM As Double ' Kn.m/m
        Dim dV As Double ' Kn/m
        Dim dDel As Double ' max delta (mm)
        Dim dRmax As Double 'Max strut load Kn/strut
        Dim dStress As Double
        Dim dFSu As Double
        For i = 0 To ND
            S(0, i) = DS(i).Name
            If DS(i).IsCalculated = True Then
                'Max Bending Moment
                dM = 0.0
                For ii = 0 To DS(i).GetNumberOfWalls()
                    ' Both moment extremes of every wall are divided by that wall's spacing, so
                    ' the result is per unit length.
                    dpipe = Math.Max(Math.Abs(DS(i).Staging(ii).Wres.RES.MmaxN), Math.Abs(DS(i).Staging(ii).Wres.RES.MmaxP)) / DS(i).Staging(ii).Wres.S
                    dM = Math.Max(dM, dpipe)
                Next
                dM = Math.Round(dM, 2)
                S(1, i) = dM
                'Max Shear Force
                dV = 0.0
                For ii = 0 To DS(i).GetNumberOfWalls()
                    dpipe = Math.Max(Math.Abs(DS(i).Staging(ii).Wres.RES.VmaxN), Math.Abs(DS(i).Staging(ii).Wres.RES.VmaxP)) / DS(i).Staging(ii).Wres.S
                    dV = Math.Max(dV, dpipe)
                Next
                dV = Math.Round(dV, 2)
                S(2, i) = dV
                'Max Top Deflection
                dDel = 0.0
                ' Deflection uses horizontal DX only and is not divided by spacing.
                For ii = 0 To DS(i).GetNumberOfWalls()
                    'ONLY WALL DX IS CHECKED    ................................so far.............
                    dpipe = Math.Max(Math.Abs(DS(i).Staging(ii).Wres.DXmax), Math.Abs(DS(i).Staging(ii).Wres.DXmin))
                    dDel = Math.Max(dDel, dpipe)
                Next
                dDel = Math.Round(dDel, 2)
                S(3, i) = dDel
                'Max strut load
                dRmax = 0.0
                Try
                    dd = DS(i).Supports.Count - 1
                    ' No supports jumps to the Catch. Any other error in this loop shows the same
                    ' "no supports" text.
                    If dd < 0 Then Throw New Exception
                    For ii = 0 To dd
                        ' Modificato 03-03-2016
                        dRmax = Math.Max(dRmax, Math.Abs(DS(i).Supports(ii).Rmax / DS(i).Supports(ii).S))
                        ' Rmax and Rmin both count by magnitude, so the worst reaction of either
                        ' sign is kept.
                        dRmax = Math.Max(dRmax, Math.Abs(DS(i).Supports(ii).Rmin / DS(i).Supports(ii).S))
                    Next
                    S(4, i) = Math.Round(dRmax, 2)
                Catch
                    If LangNumber = 1 Then
                        S(4, i) = "Nessun vincolo"
                    Else
                        S(4, i) = "No supports"
                    End If
                End Try

                'System Stress
                Dim dStressMAX As Double = -1
                Try
                    dd = DS(i).Supports.Count - 1
                    If dd < 0 Then Throw New Exception
                    For ii = 0 To dd
                        ' Supports with Type above 3 are left out of the stress row.
                        If DS(i).Supports(ii).Type > 3 Then Continue For
                        dStressMAX = Math.Max(dStressMAX, DS(i).Supports(ii).StressCheckMax)
                    Next
                    ' The -1 start makes this row N/A when no counted support exists or all
                    ' counted values are negative.
                    If dStressMAX >= 0 Then
                        S(5, i) = Math.Round(dStressMAX, 3)
                    Else
                        S(5, i) = "N/A"
                    End If
                Catch
                    If LangNumber = 1 Then
                        S(5, i) = "Nessun vincolo"
                    Else
                        S(5, i) = "No supports"
                    End If
                End Try
                'FSu
                Try
                    ' 1001.101 marks "no factor found". A real factor equal to it would also read
                    ' N/A.
                    dFSu = 1001.101
                    S(6, i) = "N/A"
                    For jj = 0 To DS(i).GetNumberOfStages
                        ' The spring block below sits inside this test, so mobilized factors count
                        ' only when UseConventional is set and wall 0 is calculated for the stage.
                        If DS(i).Staging(0).S(jj).IsCalculated = True And DS(i).UseConventional = True Then
                            If Double.IsNaN(DS(i).Staging(0).S(jj).ToeFS) = False Then
                                dFSu = Math.Min(dFSu, DS(i).Staging(0).S(jj).ToeFS)
                            End If
                            If DS(i).GetNumberOfWalls > 0 Then
                                For ii = 1 To DS(i).GetNumberOfWalls
                                    If Double.IsNaN(DS(i).Staging(ii).S(jj).ToeFS) = False And DS(i).Staging(ii).S(jj).IsCalculated = True Then
                                        dFSu = Math.Min(dFSu, DS(i).Staging(ii).S(jj).ToeFS)
                                    End If
                                Next
                            End If
                            If DS(i).Staging(0).S(jj).SpringIsCalculated = True And DS(i).UseSprings = True Then
                                ' ToeFS_Mob is not NaN-checked. Math.Min returns NaN when either
                                ' argument is NaN, and NaN then passes the test below and is
                                ' written.
                                dFSu = Math.Min(dFSu, DS(i).Staging(0).S(jj).ToeFS_Mob)
                                If DS(i).GetNumberOfWalls > 0 Then
                                    For ii = 1 To DS(i).GetNumberOfWalls
                                        dFSu = Math.Min(dFSu, DS(i).Staging(ii).S(jj).ToeFS_Mob)
                                    Next
                                End If
                            End If
                        End If
                    Next
                    If dFSu <> 1001.101 Then
                        S(6, i) = Math.Round(dFSu, 3)
                    End If
                    ' Runs after the number is written, so FAIL replaces it when any stage lacks a
                    ' spring solution.
                    If DS(i).UseSprings = True Then
                        For jj = 0 To DS(i).GetNumberOfStages
                            If DS(i).Staging(0).S(jj).SpringIsCalculated = False Then
                                S(6, i) = "FAIL"
                                Exit For
                            End If
                        Next
                    End If

                Catch
                    S(6, i) = "N/A"
                End Try


                'def+status
                Try
                    Dim defS As String = "N/A"
                    ' CalculationState values other than 0-3 leave the status as N/A.
                    Select Case DS(i).CalculationState
                        Case 0
                            If LangNumber = 1 Then
                                defS = "Non analizzato"
                            Else
                                defS = "Not analyzed"
                            End If
                        Case 1
                            If LangNumber = 1 Then
                                defS = "Risolto con successo"
                            Else
                                defS = "Calculation successful"
                            End If
                        Case 2
                            If LangNumber = 1 Then
                                defS = "Risolto. Alcune verifiche non soddisfatte" 'STAGE VALUES ARE UNSAFE
                            Else
                                defS = "Calculation successful, however items may be unsafe" 'STAGE VALUES ARE UNSAFE
                            End If
                        Case 3
                            If LangNumber = 1 Then
                                defS = "Convergenza non raggiunta o collasso della paratia" 'no convergence or wall collapses
                            Else
                                defS = "Model collapses, analysis did not converge" 'no convergence or wall collapses
                            End If
                    End Select
                    S(7, i) = defS
                Catch
                End Try
            Else
                ' An uncalculated section gets the same text in every result row, with only the
                ' name row filled.
                If LangNumber = 1 Then
                    S(1, i) = "Non analizzato"
                    S(2, i) = "Non analizzato"
                    S(3, i) = "Non analizzato"
                    S(4, i) = "Non analizzato"
                    S(5, i) = "Non analizzato"
                    S(6, i) = "Non analizzato"
                    S(7, i) = "Non analizzato"
                Else
                    S(1, i) = "Not analyzed"
                    S(2, i) = "Not analyzed"
                    S(3, i) = "Not analyzed"
                    S(4, i) = "Not analyzed"
                    S(5, i) = "Not analyzed"
                    S(6, i) = "Not analyzed"
                    S(7, i) = "Not analyzed"
                End If
            End If
        Next
    End Sub

End Module
End Namespace
