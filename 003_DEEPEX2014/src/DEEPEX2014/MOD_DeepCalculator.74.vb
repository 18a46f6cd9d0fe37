Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Changes the Fr and c arrays of SpLI, SpRI, SpLJ and SpRJ in place and returns nothing.
    ''' Preconditions: ST, the springs' SoilIndex/LayerIndex arrays and node 0's IsActive array must
    ''' all cover the same stage range. Most loops run to MAXL but index arrays sized from ST.Count
    ''' - 1, and the flag seeding runs to ST.Count - 1 over arrays sized from MAXL. Every SoilIndex
    ''' must be a valid position in MySoils. Any exception is rethrown, so MyW can be left partly
    ''' rewritten.
    ''' </summary>
    Public Sub MODIFY_WALLsprings_Change(ByRef Windex As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef SL As List(Of MOD_PARATIE.SOIL_CHANGE), ByRef ST As List(Of MOD_StageClass.Stage), ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Soils As List(Of MODsoils.Soil))
        Dim ksu As Boolean
        ' With no changes the method returns at once, which also skips the undrained flag and cu
        ' recomputation further down; the springs keep exactly the values they came in with.
        If SL.Count = 0 Then Exit Sub
        Dim ns As Integer
        Dim ni As Integer
        Dim ncp As Integer
        Dim nwr As Integer
        Dim yl As Double
        Dim yr As Double
        Dim fR As Double
        Dim ncr As Integer
        Dim iFR_New As Double
        Dim nLS As Integer
        Dim nRS As Integer
        Dim nj As Integer
        Dim ns_LeftSurface As Integer
        Dim ns_RightSurface As Integer
        Dim MAXoF As Integer
        Dim IL, IR As Double
        Dim dum1 As Double
        Dim JL, JR As Double
        Dim dum2 As Double
        Dim PARA_Max As Integer
        Dim b As Double
        Dim SL_FIN, SL_ACT As Integer
        Dim F_Su As Double

        Dim F_Fr As Double
        Dim F_C As Double
        Dim RetN As Double
        Dim RetT As Double
        Dim Wt As Double
        Dim MAXL As Integer
        Dim J As Integer
        Dim nA As Integer
        Dim nB As Integer
        Dim Ign As Boolean
        Dim iStage As Integer
        Dim ic As Integer
        Dim ig As Integer

        Dim StageCount As Integer
        ' StageCount is the last valid stage index, not a count: three stages give 2.
        StageCount = ST.Count - 1
        Dim LS_fix(,) As Boolean
        Dim RS_fix(,) As Boolean
        ' LS_fix and RS_fix flag, per node and stage, the I-side and J-side springs whose soil is
        ' of undrained type. Only flagged entries ever get undrained flags, cu values or
        ' UnDrained/CATER strengths later; unflagged springs are changed only by the friction and
        ' cohesion passes. ReDim with upper bounds gives Nd+1 rows and StageCount+1 columns, all
        ' False.
        ReDim LS_fix(MyW.Nd, StageCount)
        ReDim RS_fix(MyW.Nd, StageCount)
        ' The Catch only rethrows, so this block adds no recovery; it only marks the region whose
        ' failures propagate to the caller.
        Try
            'unitaria
            Dim unitamultiplier As Double = 1000.0#
            '

            Dim lsND As Integer
            Dim lsND_FixBC As Integer
            Dim rsND As Integer
            Dim rsND_fixBC As Integer
            ' MAXoF is the last index into SL; each of the later passes walks SL from 0 to here
            ' and filters by VAR.
            MAXoF = SL.Count - 1
            If MAXoF < 0 Then Exit Sub
            ' The last stage index comes from node 0's IsActive array. Every stage loop that uses
            ' MAXL therefore assumes the other nodes, ST and the flag arrays reach at least that
            ' far.
            MAXL = MyW.SpLI(0).IsActive.GetUpperBound(0)
            Dim IndexL_NEW() As Integer
            ' IndexL_NEW holds one of -1, 0 or +1 per stage and is the only input that decides
            ' which spring of each pair a RIGID or DYN change writes.
            ReDim IndexL_NEW(MAXL)
            Dim UndrainedNewL(,) As Boolean
            Dim UndrainedNewR(,) As Boolean
            Dim UndrainedOldL(,) As Boolean
            Dim UndrainedOldR(,) As Boolean

            ' The New arrays carry the undrained state for the first spring of each pair (SpLI,
            ' SpLJ) and the Old arrays for the second (SpRI, SpRJ), as the cu pass below shows.
            ' All start False, meaning drained.
            ReDim UndrainedNewL(MyW.Nd, MAXL)
            ReDim UndrainedNewR(MyW.Nd, MAXL)
            ReDim UndrainedOldL(MyW.Nd, MAXL)
            ReDim UndrainedOldR(MyW.Nd, MAXL)

            ' The multiplier used by every cohesion and strength write is the project's ConvC; the
            ' 1000 literal set above is always replaced before any use.
            unitamultiplier = MyI.ConvC

            ' Classifies each stage by the elevation of the last point of SurfaceL against the
            ' first point of SurfaceR. For example, IL = -2.0 and IR = -5.0 give IL > IR, so the
            ' stage gets -1; equal elevations give 0. The comparison is exact on Doubles, so a
            ' difference of 0.0001 already yields ±1.
            For iStage = 0 To MAXL

                IL = ST(iStage).SurfaceL(ST(iStage).SurfaceL.GetUpperBound(0)).Y
                IR = ST(iStage).SurfaceR(0).Y

                ' Meaning of the class below: with -1 a RIGID change writes the first spring of a
                ' pair and a DYN change the second; +1 swaps them; 0 makes both types write both
                ' springs. LAT changes ignore the class.
                If IL > IR Then
                    IndexL_NEW(iStage) = -1 'primo correzione
                ElseIf IL < IR Then
                    IndexL_NEW(iStage) = +1
                Else
                    IndexL_NEW(iStage) = 0

                End If
            Next

            ' Seeds LS_fix and RS_fix from the soil each spring references at each stage. A node
            ' whose soil assignment changes between stages can therefore be flagged in some stages
            ' and not in others.
            For ic = 0 To StageCount
                For ig = 0 To MyW.Nd

                    If MySoils(MyW.SpLI(ig).SoilIndex(ic)).SoilType = SoilTypeBulk.UnDrained Then
                        LS_fix(ig, ic) = True
                    End If
                    If MySoils(MyW.SpLJ(ig).SoilIndex(ic)).SoilType = SoilTypeBulk.UnDrained Then
                        RS_fix(ig, ic) = True
                    End If

                Next
            Next
            ' Friction pass: each applicable FI change sets Fr in radians, converted from VAL in
            ' degrees, so VAL = 30 stores 30 × π / 180 ≈ 0.5236.
            For J = 0 To MAXoF

                'modifica delle proprietà in funzione dei cambiamenti non persistenti nel tempo.. 
                If Not SoilChangeIsApplicableToWindex(Windex, SL(J)) Then Continue For
                If SL(J).VAR = SOIL_CSTSID.FI Then

                    ' The match below uses the soil or layer at stage ic, but the write then
                    ' covers the change's whole nACT..nFIN window whatever ic is. A node that
                    ' matches at several stages is rewritten with the same value each time, and
                    ' the result does not change.
                    For ic = 0 To StageCount

                        For ig = 0 To MyW.Nd
                            '13/11/2012
                            If SL(J).IsAppliedToLayer = False Then
                                If SL(J).Soil_Index <> MyW.SpLI(ig).SoilIndex(ic) Then
                                    GoTo NeXt_AssL_PREV_modi
                                End If
                            Else
                                If SL(J).nLayer <> MyW.SpLI(ig).LayerIndex(ic) Then
                                    GoTo NeXt_AssL_PREV_modi
                                End If
                            End If
                            SL_ACT = SL(J).nACT
                            SL_FIN = SL(J).nFIN
                            ' nFIN is clamped to MAXL so a change lasting "to the end" cannot run
                            ' past the spring arrays. nACT is not clamped: a start beyond MAXL
                            ' gives an empty loop, and a negative start would index out of range.
                            If SL_FIN > MAXL Then SL_FIN = MAXL
                            iStage = SL_ACT
                            For iStage = SL_ACT To SL_FIN
                                ' RIGID and DYN write opposite springs for the same stage class,
                                ' while LAT writes both. A RIGID change therefore affects SpLI in
                                ' a -1 stage and SpRI in a +1 stage.
                                Select Case SL(J).TYPE
                                    Case SOIL_CHANGE.RIGID
                                        ' For -1 only SpLI receives the new angle. SpRI is read
                                        ' into dum1 before the write and stored back after it, so
                                        ' its value ends unchanged.
                                        If IndexL_NEW(iStage) = -1 Then 'primo e secondo
                                            dum1 = MyW.SpRI(ig).Fr(iStage)
                                            MyW.SpLI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                            MyW.SpRI(ig).Fr(iStage) = dum1
                                        ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                            MyW.SpLI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                            MyW.SpRI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                        ElseIf IndexL_NEW(iStage) = 1 Then
                                            dum1 = MyW.SpLI(ig).Fr(iStage)
                                            MyW.SpRI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                            MyW.SpLI(ig).Fr(iStage) = dum1
                                        End If
                                    Case SOIL_CHANGE.LAT
                                        MyW.SpLI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                        MyW.SpRI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                    ' DYN mirrors RIGID: for -1 the new angle goes to SpRI and
                                    ' SpLI keeps its value; for +1 it goes to SpLI and SpRI keeps
                                    ' its value.
                                    Case SOIL_CHANGE.DYN

                                        If IndexL_NEW(iStage) = -1 Then 'segno sinistro
                                            dum1 = SL(J).VAL * Math.PI / 180.0#
                                            dum2 = MyW.SpLI(ig).Fr(iStage)
                                            MyW.SpRI(ig).Fr(iStage) = dum1

                                        ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                            MyW.SpLI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                            MyW.SpRI(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                        ElseIf IndexL_NEW(iStage) = 1 Then
                                            dum1 = SL(J).VAL * Math.PI / 180.0#
                                            dum2 = MyW.SpRI(ig).Fr(iStage)
                                            MyW.SpLI(ig).Fr(iStage) = dum1

                                        End If
                                End Select
                            Next
NeXt_AssL_PREV_modi:
                            '
                            'ASSICURA CHE LA MODIFICA RESTI SALVA ANCHE A UN CAMBIO STATICO DI PARATIA..
                            '
                            If SL(J).IsAppliedToLayer = False Then
                                If SL(J).Soil_Index <> MyW.SpLJ(ig).SoilIndex(ic) Then
                                    GoTo NeXt_AssR_PREV_modi
                                End If
                            Else
                                '13/11/2012
                                If SL(J).nLayer <> MyW.SpLJ(ig).LayerIndex(ic) Then
                                    GoTo NeXt_AssR_PREV_modi
                                End If
                            End If
                            SL_ACT = SL(J).nACT
                            SL_FIN = SL(J).nFIN
                            If SL_FIN > MAXL Then SL_FIN = MAXL
                            iStage = SL_ACT
                            For iStage = SL_ACT To SL_FIN

                                Select Case SL(J).TYPE
                                    Case SOIL_CHANGE.RIGID
                                        ' For -1 the RIGID change writes SpLJ and restores SpRJ
                                        ' from dum1; for 0 it writes both; for +1 it writes SpRJ
                                        ' and leaves SpLJ as it was.
                                        Select Case IndexL_NEW(iStage)
                                            Case -1 'primo e secondo
                                                dum1 = MyW.SpRJ(ig).Fr(iStage)
                                                MyW.SpLJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                                MyW.SpRJ(ig).Fr(iStage) = dum1
                                            Case 0 'a nessun lato...
                                                MyW.SpLJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                                MyW.SpRJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                            Case 1
                                                dum1 = MyW.SpLJ(ig).Fr(iStage)
                                                MyW.SpRJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                                MyW.SpLJ(ig).Fr(iStage) = dum1
                                        End Select
                                    Case SOIL_CHANGE.LAT
                                        MyW.SpLJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                        MyW.SpRJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                    Case SOIL_CHANGE.DYN

                                        ' DYN on the J side is the mirror of RIGID: -1 writes
                                        ' SpRJ, 0 writes both, +1 writes SpLJ, and the untouched
                                        ' spring is saved and restored.
                                        Select Case IndexL_NEW(iStage)
                                            Case -1 'segno sinistro
                                                dum1 = MyW.SpLJ(ig).Fr(iStage)
                                                MyW.SpRJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                                MyW.SpLJ(ig).Fr(iStage) = dum1
                                            Case 0 'a nessun lato...
                                                MyW.SpLJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                                MyW.SpRJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                            Case 1
                                                dum1 = MyW.SpRJ(ig).Fr(iStage)
                                                MyW.SpLJ(ig).Fr(iStage) = SL(J).VAL * Math.PI / 180.0#
                                                MyW.SpRJ(ig).Fr(iStage) = dum1
                                        End Select
                                End Select
                            Next

' End of the per-node work for the friction pass; control arrives here either after the J-side
' writes or directly when the J side did not match.
NeXt_AssR_PREV_modi:

                        Next
                    Next

                End If
            Next
            ' Cohesion pass with the same matching and window rules as the friction pass. The
            ' value written is VAL times ConvC, so VAL = 20 with ConvC = 1000 stores 20000.
            ' Because only one spring is written per class, no save and restore is needed.
            For J = 0 To MAXoF

                'modifica delle proprietà in funzione dei cambiamenti non persistenti nel tempo.. 
                If Not SoilChangeIsApplicableToWindex(Windex, SL(J)) Then Continue For
                If SL(J).VAR = SOIL_CSTSID.COHE Then
                    For ic = 0 To StageCount

                        For ig = 0 To MyW.Nd
                            '13/11/2012
                            If SL(J).IsAppliedToLayer = False Then
                                If SL(J).Soil_Index <> MyW.SpLI(ig).SoilIndex(ic) Then
                                    GoTo NeXt_AssL_COHE_modi
                                End If
                            Else
                                If SL(J).nLayer <> MyW.SpLI(ig).LayerIndex(ic) Then
                                    GoTo NeXt_AssL_COHE_modi
                                End If
                            End If
                            SL_ACT = SL(J).nACT
                            SL_FIN = SL(J).nFIN
                            If SL_FIN > MAXL Then SL_FIN = MAXL
                            iStage = SL_ACT
                            For iStage = SL_ACT To SL_FIN


                                Select Case SL(J).TYPE
                                    Case SOIL_CHANGE.RIGID
                                        If IndexL_NEW(iStage) = -1 Then 'primo e secondo
                                            MyW.SpLI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                            MyW.SpLI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                            MyW.SpRI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        ElseIf IndexL_NEW(iStage) = 1 Then
                                            MyW.SpRI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        End If
                                    Case SOIL_CHANGE.LAT
                                        MyW.SpLI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        MyW.SpRI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                    ' DYN mirrors RIGID here too: -1 writes SpRI, +1 writes SpLI,
                                    ' and 0 writes both.
                                    Case SOIL_CHANGE.DYN
                                        If IndexL_NEW(iStage) = -1 Then 'primo e secondo
                                            MyW.SpRI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                            MyW.SpLI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                            MyW.SpRI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        ElseIf IndexL_NEW(iStage) = 1 Then
                                            MyW.SpLI(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        End If
                                End Select
                            Next
' J-side cohesion, matched on SpLJ's soil or layer at stage ic and written to SpLJ/SpRJ by the
' same class rules.
NeXt_AssL_COHE_modi:
                            If SL(J).IsAppliedToLayer = False Then
                                If SL(J).Soil_Index <> MyW.SpLJ(ig).SoilIndex(ic) Then
                                    GoTo NeXt_AssR_COHE_modi
                                End If
                            Else
                                If SL(J).nLayer <> MyW.SpLJ(ig).LayerIndex(ic) Then
                                    GoTo NeXt_AssR_COHE_modi
                                End If
                            End If
                            SL_ACT = SL(J).nACT
                            SL_FIN = SL(J).nFIN
                            If SL_FIN > MAXL Then SL_FIN = MAXL
                            iStage = SL_ACT
                            For iStage = SL_ACT To SL_FIN

                                Select Case SL(J).TYPE
                                    Case SOIL_CHANGE.RIGID
                                        ' Class -1 writes SpLJ, 0 writes both, and +1 writes SpRJ;
                                        ' a class outside these three values writes nothing.
                                        Select Case IndexL_NEW(iStage)
                                            Case -1 'primo e secondo
                                                MyW.SpLJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                            Case 0 'a nessun lato...
                                                MyW.SpLJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                                MyW.SpRJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                            Case 1
                                                MyW.SpRJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        End Select
                                    Case SOIL_CHANGE.LAT
                                        MyW.SpLJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        MyW.SpRJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                    Case SOIL_CHANGE.DYN
                                        ' DYN on the J side: -1 writes SpRJ, 0 writes both, and +1
                                        ' writes SpLJ.
                                        Select Case IndexL_NEW(iStage)
                                            Case -1 'segno sinistro
                                                MyW.SpRJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                            Case 0 'a nessun lato...
                                                MyW.SpLJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                                MyW.SpRJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                            Case 1
                                                MyW.SpLJ(ig).c(iStage) = SL(J).VAL * unitamultiplier
                                        End Select
                                End Select
                            Next
' End of the per-node cohesion work; a J-side mismatch jumps straight here.
NeXt_AssR_COHE_modi:

                        Next
                    Next

                End If
            Next
            ' Seeds the undrained flags for flagged nodes only. Under Percentage both springs of
            ' the pair are marked undrained. Under Automatic both copy the soil's IsUndrained. Any
            ' other UndrainedAnalysis value leaves both False, so those springs are treated as
            ' drained unless a Drained/UnDrained change below sets them.
            For ic = 0 To ST.Count - 1

                For ig = 0 To MyW.Nd

                    If LS_fix(ig, ic) = True Then

                        Select Case ST(ic).UndrainedAnalysis
                            Case DEEPEX2014.UndrainedAnalysisDefinition.Percentage
                                UndrainedNewL(ig, ic) = True
                                UndrainedOldL(ig, ic) = True
                            Case DEEPEX2014.UndrainedAnalysisDefinition.Automatic
                                ' New and Old start equal here; they only diverge when a RIGID or
                                ' DYN change below writes one of them in a stage classed -1 or +1.
                                UndrainedNewL(ig, ic) = MySoils(MyW.SpLI(ig).SoilIndex(ic)).IsUndrained
                                UndrainedOldL(ig, ic) = UndrainedNewL(ig, ic)
                        End Select
                    End If
                    If RS_fix(ig, ic) = True Then
                        Select Case ST(ic).UndrainedAnalysis
                            Case DEEPEX2014.UndrainedAnalysisDefinition.Percentage
                                UndrainedNewR(ig, ic) = True
                                UndrainedOldR(ig, ic) = True
                            Case DEEPEX2014.UndrainedAnalysisDefinition.Automatic
                                UndrainedNewR(ig, ic) = MySoils(MyW.SpLJ(ig).SoilIndex(ic)).IsUndrained
                                UndrainedOldR(ig, ic) = UndrainedNewR(ig, ic)
                        End Select

                    End If


                Next
            Next

            ' Drained/UnDrained switches. This pass must follow the seeding above and precede the
            ' cu pass, which reads the final flags to choose between undrained strength and
            ' drained parameters.
            For J = 0 To MAXoF
                'modifica delle proprietà in funzione dei cambiamenti non persistenti nel tempo.. 
                If SL(J).VAR = SOIL_CSTSID.Drained Or SL(J).VAR = SOIL_CSTSID.UnDrained Then
                    If Not SoilChangeIsApplicableToWindex(Windex, SL(J)) Then Continue For

                    ' Soil mode: ksu becomes False for Drained and True for UnDrained, and the
                    ' enclosing test guarantees one of the two.
                    If SL(J).IsAppliedToLayer = False Then
                        If SL(J).VAR = SOIL_CSTSID.Drained Then
                            ksu = False
                        End If
                        If SL(J).VAR = SOIL_CSTSID.UnDrained Then
                            ksu = True
                        End If

                        SL_ACT = SL(J).nACT
                        SL_FIN = SL(J).nFIN
                        If SL_FIN > MAXL Then SL_FIN = MAXL
                        iStage = SL_ACT
                        ' Unlike the friction and cohesion passes, a node is matched on its soil
                        ' at iStage itself. In the inner loops ic is reused as a node index, not a
                        ' stage index.
                        For iStage = SL_ACT To SL_FIN
                            Select Case SL(J).TYPE
                                ' RIGID: -1 sets only the New flags, +1 only the Old flags, and 0
                                ' both. The flags chosen follow the same spring that the friction
                                ' and cohesion passes would write for this class.
                                Case SOIL_CHANGE.RIGID
                                    If IndexL_NEW(iStage) = -1 Then 'primo e secondo
                                        For ic = 0 To MyW.Nd
                                            ' A flag changes only where LS_fix/RS_fix is set, so
                                            ' switching a soil of drained type to UnDrained has no
                                            ' effect at all.
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewR(ic, iStage) = ksu
                                            End If
                                        Next
                                    ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewL(ic, iStage) = ksu
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewR(ic, iStage) = ksu
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next

                                    ElseIf IndexL_NEW(iStage) = 1 Then
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next
                                    End If
                                ' LAT switches both flags of both sides for every matching node,
                                ' whatever the stage class.
                                Case SOIL_CHANGE.LAT
                                    For ic = 0 To MyW.Nd
                                        If LS_fix(ic, iStage) = True And MyW.SpLI(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                            UndrainedNewL(ic, iStage) = ksu
                                            UndrainedOldL(ic, iStage) = ksu
                                        End If
                                        If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                            UndrainedNewR(ic, iStage) = ksu
                                            UndrainedOldR(ic, iStage) = ksu
                                        End If
                                    Next
                                ' DYN mirrors RIGID: -1 sets the Old flags, +1 the New flags, and
                                ' 0 both.
                                Case SOIL_CHANGE.DYN
                                    If IndexL_NEW(iStage) = -1 Then 'primo e secondo
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next
                                    ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewL(ic, iStage) = ksu
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewR(ic, iStage) = ksu
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next

                                    ElseIf IndexL_NEW(iStage) = 1 Then
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                UndrainedNewR(ic, iStage) = ksu
                                            End If
                                        Next
                                    End If
                            End Select
                        Next
                    Else
                        ' Layer mode applies the same ksu rule and class table, matching each
                        ' spring's LayerIndex at iStage against nLayer instead of the soil index.
                        If SL(J).VAR = SOIL_CSTSID.Drained Then
                            ksu = False
                        End If
                        If SL(J).VAR = SOIL_CSTSID.UnDrained Then
                            ksu = True
                        End If

                        SL_ACT = SL(J).nACT
                        SL_FIN = SL(J).nFIN
                        If SL_FIN > MAXL Then SL_FIN = MAXL
                        iStage = SL_ACT
                        For iStage = SL_ACT To SL_FIN


                            Select Case SL(J).TYPE
                                Case SOIL_CHANGE.RIGID
                                    If IndexL_NEW(iStage) = -1 Then 'primo e secondo
                                        For ic = 0 To MyW.Nd
                                            ' As in soil mode, LS_fix and RS_fix still gate every
                                            ' write, so a layer whose soil is of drained type at
                                            ' that stage is skipped.
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewR(ic, iStage) = ksu
                                            End If
                                        Next
                                    ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewL(ic, iStage) = ksu
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewR(ic, iStage) = ksu
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next

                                    ElseIf IndexL_NEW(iStage) = 1 Then
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next
                                    End If

                                ' LAT in layer mode sets New and Old for both sides of each
                                ' matching node.
                                Case SOIL_CHANGE.LAT
                                    For ic = 0 To MyW.Nd
                                        If LS_fix(ic, iStage) = True And MyW.SpLI(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                            UndrainedNewL(ic, iStage) = ksu
                                            UndrainedOldL(ic, iStage) = ksu
                                        End If
                                        If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                            UndrainedNewR(ic, iStage) = ksu
                                            UndrainedOldR(ic, iStage) = ksu
                                        End If
                                    Next
                                Case SOIL_CHANGE.DYN
                                    ' DYN in layer mode: -1 changes only the Old flags, 0 both,
                                    ' and +1 only the New flags.
                                    If IndexL_NEW(iStage) = -1 Then 'primo e secondo
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next
                                    ElseIf IndexL_NEW(iStage) = 0 Then 'a nessun lato...
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewL(ic, iStage) = ksu
                                                UndrainedOldL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewR(ic, iStage) = ksu
                                                UndrainedOldR(ic, iStage) = ksu
                                            End If
                                        Next

                                    ElseIf IndexL_NEW(iStage) = 1 Then
                                        For ic = 0 To MyW.Nd
                                            If LS_fix(ic, iStage) = True And MyW.SpLI(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewL(ic, iStage) = ksu
                                            End If
                                            If RS_fix(ic, iStage) = True And MyW.SpLJ(ic).LayerIndex(iStage) = SL(J).nLayer Then
                                                UndrainedNewR(ic, iStage) = ksu
                                            End If
                                        Next
                                    End If
                            End Select
                        Next
                    End If
                End If
            Next
            'caso 3..................................................................

            'calcola il cu..
            Dim cuL(,) As Double
            ' cuL and cuR hold the undrained shear strength computed from the I-side and J-side
            ' soils. They are also used as markers below: a cohesion still equal to cu is treated
            ' as not overridden.
            Dim cuR(,) As Double
            ReDim cuL(MyW.Nd, MAXL)
            ReDim cuR(MyW.Nd, MAXL)
            ' Runs over stages 0..MAXL while LS_fix/RS_fix were sized from ST.Count - 1, so the
            ' two ranges must agree.
            For iStage = 0 To MAXL

                F_Su = 1.0#
                F_Fr = 1.0#
                F_C = 1.0#
                For ig = 0 To MyW.Nd
                    ' Factors are reset for every node so that a soil-code factor picked for one
                    ' node never carries over to the next.
                    F_Su = 1.0#
                    F_Fr = 1.0#
                    F_C = 1.0#
                    If LS_fix(ig, iStage) = True Then

                        If ST(iStage).SoilCode_Use And MySoils(MyW.SpLI(ig).SoilIndex(iStage)).UseInVariation Then
                            F_Su = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_Su
                            F_C = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_C
                        End If

                        ' cu is Su scaled by ConvC and divided by F_Su. For example, Su = 50,
                        ' ConvC = 1000 and F_Su = 1.4 give about 35714.3; with no soil code it
                        ' would be 50000.
                        cuL(ig, iStage) = MySoils(MyW.SpLI(ig).SoilIndex(iStage)).Su * unitamultiplier / F_Su 'normalizzazione..


                        'undrained
                        If UndrainedNewL(ig, iStage) = True Then
                            ' Undrained spring: cohesion becomes cu and friction zero. This
                            ' replaces any FI or COHE override written earlier for this spring and
                            ' stage, though UnDrained and CATER values can still replace it below.
                            MyW.SpLI(ig).c(iStage) = cuL(ig, iStage)
                            MyW.SpLI(ig).Fr(iStage) = 0.0#
                        Else


                            ' A drained spring gets its friction restored only when Fr is exactly
                            ' zero, which is how an earlier undrained state shows; a nonzero Fr,
                            ' including one set by an FI change, is kept.
                            If MyW.SpLI(ig).Fr(iStage) = 0.0# Then
                                If ST(iStage).SoilCode_Use And MySoils(MyW.SpLI(ig).SoilIndex(iStage)).UseInVariation Then
                                    F_Fr = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_Fr
                                    ' Factored angle: atan(tan(FR) / F_Fr). For example, FR = 30°
                                    ' with F_Fr = 1.25 gives tan 30° ≈ 0.5774, divided by 1.25 ≈
                                    ' 0.4619, and atan of that ≈ 0.4325 rad ≈ 24.8°.
                                    iFR_New = Math.Atan(Math.Tan(MySoils(MyW.SpLI(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#) / F_Fr)

                                Else
                                    iFR_New = MySoils(MyW.SpLI(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#

                                End If
                                MyW.SpLI(ig).Fr(iStage) = iFR_New


                                ' Cohesion is reset to the soil's drained c, scaled and divided by
                                ' F_C, only if it still equals cu exactly. A COHE override that
                                ' differs from cu survives the switch back to drained.
                                If MyW.SpLI(ig).c(iStage) = cuL(ig, iStage) Then
                                    MyW.SpLI(ig).c(iStage) = MySoils(MyW.SpLI(ig).SoilIndex(iStage)).c * unitamultiplier / F_C
                                End If
                            End If
                        End If

                        ' Only F_Fr is reset for the SpRI block. F_Su and F_C keep the values
                        ' chosen from SpLI's soil, and the cu compared against is cuL, also from
                        ' SpLI's soil.
                        F_Fr = 1.0#
                        If UndrainedOldL(ig, iStage) = True Then
                            MyW.SpRI(ig).c(iStage) = cuL(ig, iStage)
                            MyW.SpRI(ig).Fr(iStage) = 0.0#
                        Else

                            ' Same zero-Fr test as for SpLI, but the factored and unfactored
                            ' angles are taken from SpRI's own soil index.
                            If MyW.SpRI(ig).Fr(iStage) = 0.0# Then

                                If ST(iStage).SoilCode_Use And MySoils(MyW.SpRI(ig).SoilIndex(iStage)).UseInVariation Then
                                    F_Fr = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_Fr
                                    iFR_New = Math.Atan(Math.Tan(Soils(MyW.SpRI(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#) / F_Fr)

                                Else
                                    iFR_New = MySoils(MyW.SpRI(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#

                                End If
                                MyW.SpRI(ig).Fr(iStage) = iFR_New
                                ' Drained cohesion for SpRI is restored only when its c still
                                ' equals cuL; the F_C used comes from the SpLI check above.
                                If MyW.SpRI(ig).c(iStage) = cuL(ig, iStage) Then
                                    MyW.SpRI(ig).c(iStage) = MySoils(MyW.SpRI(ig).SoilIndex(iStage)).c * unitamultiplier / F_C
                                End If

                            End If
                        End If

                    End If


                    ' All factors are reset before the J side so nothing from the I-side soil
                    ' leaks into the J-side calculation.
                    F_Su = 1.0#
                    F_Fr = 1.0#
                    F_C = 1.0#
                    If RS_fix(ig, iStage) = True Then

                        ' J-side factors depend on SpLJ's soil and the stage's soil code; F_Su and
                        ' F_C then also serve SpRJ below.
                        If ST(iStage).SoilCode_Use And MySoils(MyW.SpLJ(ig).SoilIndex(iStage)).UseInVariation Then
                            F_Su = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_Su
                            F_C = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_C
                        End If

                        ' cuR comes from SpLJ's soil, scaled and factored exactly as cuL.
                        cuR(ig, iStage) = MySoils(MyW.SpLJ(ig).SoilIndex(iStage)).Su * unitamultiplier / F_Su 'normalizzazione..
                        If UndrainedNewR(ig, iStage) = True Then
                            MyW.SpLJ(ig).c(iStage) = cuR(ig, iStage)
                            MyW.SpLJ(ig).Fr(iStage) = 0.0#
                        Else


                            ' A drained SpLJ regains its friction only if an earlier undrained
                            ' state left Fr at zero.
                            If MyW.SpLJ(ig).Fr(iStage) = 0.0# Then
                                If ST(iStage).SoilCode_Use And MySoils(MyW.SpLJ(ig).SoilIndex(iStage)).UseInVariation Then
                                    F_Fr = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_Fr
                                    iFR_New = Math.Atan(Math.Tan(MySoils(MyW.SpLJ(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#) / F_Fr)

                                Else
                                    iFR_New = MySoils(MyW.SpLJ(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#

                                End If
                                MyW.SpLJ(ig).Fr(iStage) = iFR_New


                                ' SpLJ's cohesion returns to the factored drained c only when it
                                ' still equals cuR.
                                If MyW.SpLJ(ig).c(iStage) = cuR(ig, iStage) Then
                                    MyW.SpLJ(ig).c(iStage) = MySoils(MyW.SpLJ(ig).SoilIndex(iStage)).c * unitamultiplier / F_C
                                End If
                            End If
                        End If

                        ' SpRJ follows the Old flag of the J side and compares against cuR.
                        F_Fr = 1.0#
                        If UndrainedOldR(ig, iStage) = True Then
                            MyW.SpRJ(ig).c(iStage) = cuR(ig, iStage)
                            MyW.SpRJ(ig).Fr(iStage) = 0.0#
                        Else

                            ' SpRJ's own soil supplies the angle restored after an undrained
                            ' state.
                            If MyW.SpRJ(ig).Fr(iStage) = 0.0# Then

                                If ST(iStage).SoilCode_Use And MySoils(MyW.SpRJ(ig).SoilIndex(iStage)).UseInVariation Then
                                    F_Fr = SoilCodes(ST(iStage).SoilCode_Index).S(ST(iStage).SoilCode_Case).F_Fr
                                    iFR_New = Math.Atan(Math.Tan(MySoils(MyW.SpRJ(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#) / F_Fr)

                                Else
                                    iFR_New = MySoils(MyW.SpRJ(ig).SoilIndex(iStage)).FR * Math.PI / 180.0#

                                End If
                                MyW.SpRJ(ig).Fr(iStage) = iFR_New
                                ' Reset to drained cohesion happens only when SpRJ's c still
                                ' equals cuR, so a different COHE value is kept.
                                If MyW.SpRJ(ig).c(iStage) = cuR(ig, iStage) Then
                                    MyW.SpRJ(ig).c(iStage) = MySoils(MyW.SpRJ(ig).SoilIndex(iStage)).c * unitamultiplier / F_C
                                End If

                            End If
                        End If
                    End If
                Next
            Next
            ' UnDrained value pass: runs after the cu pass so that a user-given strength replaces
            ' the computed cu on springs flagged undrained. yl = VAL × ConvC, e.g. 25 × 1000 =
            ' 25000.
            For J = 0 To MAXoF
                If SL(J).VAR = SOIL_CSTSID.UnDrained Then
                    'modifica delle proprietà in funzione dei cambiamenti non persistenti nel tempo..
                    If Not SoilChangeIsApplicableToWindex(Windex, SL(J)) Then Continue For
                    yl = SL(J).VAL * unitamultiplier
                    ncp = MyW.Nd
                    ' A node is processed only if at some stage either of its first springs
                    ' matches the change by soil or by layer. Otherwise the GoTo below skips it
                    ' entirely.
                    For nwr = 0 To ncp
                        For ic = 0 To StageCount
                            'modifica delle proprietà in funzione dei cambiamenti non persistenti nel tempo..
                            If SL(J).IsAppliedToLayer = False Then
                                If SL(J).Soil_Index = MyW.SpLI(nwr).SoilIndex(ic) Then GoTo IFound_CuO
                                If SL(J).Soil_Index = MyW.SpLJ(nwr).SoilIndex(ic) Then GoTo IFound_CuO
                            Else
                                If SL(J).nLayer = MyW.SpLI(nwr).LayerIndex(ic) Then GoTo IFound_CuO
                                If SL(J).nLayer = MyW.SpLJ(nwr).LayerIndex(ic) Then GoTo IFound_CuO
                            End If
                        Next
                        ' Reached only when no stage matched for this node.
                        GoTo NOT_ReP_undrainedCOHE
IFound_CuO:
                        ' Window start is nACT and end is nFIN clamped to MAXL, as in the other
                        ' passes.
                        ncr = SL(J).nACT
                        SL_FIN = SL(J).nFIN
                        If SL_FIN > MAXL Then SL_FIN = MAXL
                        For iStage = ncr To SL_FIN
                            Select Case SL(J).TYPE
                                Case SOIL_CHANGE.RIGID
                                    ' RIGID: -1 writes the New-side springs (SpLI, SpLJ), 0 writes
                                    ' all four where flagged, and +1 writes only the Old-side
                                    ' springs (SpRI, SpRJ).
                                    Select Case IndexL_NEW(iStage)
                                        Case -1 'primo e secondo
                                            ' Each write needs LS_fix/RS_fix, the undrained flag
                                            ' of that spring and a stage soil equal to Soil_Index.
                                            ' The soil test applies even when the change was
                                            ' matched by layer, so in layer mode the stage soil
                                            ' must also equal Soil_Index.
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                        Case 0 'a nessun lato...
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                        Case 1
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                    End Select
                                ' LAT writes each flagged spring whose undrained flag is set, on
                                ' both sides and for every stage class.
                                Case SOIL_CHANGE.LAT
                                    If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                        If UndrainedNewL(nwr, iStage) = True Then
                                            MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                            MyW.SpLI(nwr).c(iStage) = yl
                                        End If
                                        If UndrainedOldL(nwr, iStage) = True Then
                                            MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                            MyW.SpRI(nwr).c(iStage) = yl
                                        End If
                                    End If

                                    If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                        If UndrainedNewR(nwr, iStage) = True Then
                                            MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                            MyW.SpLJ(nwr).c(iStage) = yl
                                        End If
                                        If UndrainedOldR(nwr, iStage) = True Then
                                            MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                            MyW.SpRJ(nwr).c(iStage) = yl
                                        End If
                                    End If


                                ' DYN mirrors RIGID: -1 writes only the Old-side springs, 0 all
                                ' four, and +1 only the New-side springs.
                                Case SOIL_CHANGE.DYN
                                    Select Case IndexL_NEW(iStage) 'primo e secondo
                                        Case -1 'segno sinistro
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                        Case 0 'a nessun lato...
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                        Case 1
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                    End Select
                            End Select
                        Next
' Label shared by the no-match jump and the normal end of the window loop for this node.
NOT_ReP_undrainedCOHE:
                    Next
                End If
            Next
            'caso catterpillar..........................................................
            For J = 0 To MAXoF
                ' CATER pass: same matching, window and write rules as the UnDrained value pass,
                ' with Fr set to 0 and c to VAL × ConvC. Because it runs later, a CATER change on
                ' the same node and stage overwrites an UnDrained value.
                If SL(J).VAR = SOIL_CSTSID.CATTER Then
                    'modifica delle proprietà in funzione dei cambiamenti non persistenti nel tempo..
                    If Not SoilChangeIsApplicableToWindex(Windex, SL(J)) Then Continue For
                    ' VAL is scaled by ConvC just like an UnDrained strength.
                    yl = SL(J).VAL * unitamultiplier
                    ncp = MyW.Nd
                    For nwr = 0 To ncp
                        PARA_Max = StageCount
                        ' The node search runs over stages 0..StageCount; iStage is then reused as
                        ' the window counter after a match.
                        For iStage = 0 To PARA_Max
                            'modifica delle proprietà in funzione dei cambiamenti non persistenti nel tempo..
                            If SL(J).IsAppliedToLayer = False Then
                                If SL(J).Soil_Index = MyW.SpLI(nwr).SoilIndex(iStage) Then GoTo IFound_cATER
                                If SL(J).Soil_Index = MyW.SpLJ(nwr).SoilIndex(iStage) Then GoTo IFound_cATER
                            Else
                                If SL(J).nLayer = MyW.SpLI(nwr).LayerIndex(iStage) Then GoTo IFound_cATER
                                If SL(J).nLayer = MyW.SpLJ(nwr).LayerIndex(iStage) Then GoTo IFound_cATER
                            End If
                        Next
                        ' Reached only when no stage matched; the node is skipped.
                        GoTo NeXt_SSL_cATER
IFound_cATER:
                        ' nA and nB bound the window; only nB is clamped to MAXL.
                        nA = SL(J).nACT
                        nB = SL(J).nFIN
                        If nB > MAXL Then nB = MAXL
                        For iStage = nA To nB
                            Select Case SL(J).TYPE
                                Case SOIL_CHANGE.RIGID
                                    ' RIGID: -1 writes SpLI/SpLJ, 0 writes all four, and +1 writes
                                    ' SpRI/SpRJ. Each write requires the fix flag, the undrained
                                    ' flag and a soil equal to Soil_Index.
                                    Select Case IndexL_NEW(iStage)
                                        Case -1 'primo e secondo
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            'right
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                        Case 0 'a nessun lato...
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            'right
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If


                                        Case 1
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                    End Select
                                ' LAT ignores the stage class and writes every flagged undrained
                                ' spring on both sides.
                                Case SOIL_CHANGE.LAT
                                    If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                        If UndrainedNewL(nwr, iStage) = True Then
                                            MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                            MyW.SpLI(nwr).c(iStage) = yl
                                        End If
                                        If UndrainedOldL(nwr, iStage) = True Then
                                            MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                            MyW.SpRI(nwr).c(iStage) = yl
                                        End If
                                    End If
                                    If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                        If UndrainedNewR(nwr, iStage) = True Then
                                            MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                            MyW.SpLJ(nwr).c(iStage) = yl
                                        End If
                                        If UndrainedOldR(nwr, iStage) = True Then
                                            MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                            MyW.SpRJ(nwr).c(iStage) = yl
                                        End If
                                    End If
                                    '---------------------------------------

                                Case SOIL_CHANGE.DYN
                                    ' DYN: -1 writes the Old-side springs, 0 all four, and +1 the
                                    ' New-side springs, the reverse of RIGID.
                                    Select Case IndexL_NEW(iStage) 'segno sinistro
                                        Case -1
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                        Case 0 'a nessun lato...
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldL(nwr, iStage) = True Then
                                                    MyW.SpRI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                                If UndrainedOldR(nwr, iStage) = True Then
                                                    MyW.SpRJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpRJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                        Case 1 'segno destro
                                            If LS_fix(nwr, iStage) = True And MyW.SpLI(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewL(nwr, iStage) = True Then
                                                    MyW.SpLI(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLI(nwr).c(iStage) = yl
                                                End If
                                            End If
                                            If RS_fix(nwr, iStage) = True And MyW.SpLJ(nwr).SoilIndex(iStage) = SL(J).Soil_Index Then
                                                If UndrainedNewR(nwr, iStage) = True Then
                                                    MyW.SpLJ(nwr).Fr(iStage) = 0.0#
                                                    MyW.SpLJ(nwr).c(iStage) = yl
                                                End If
                                            End If
                                    End Select
                            End Select
                        Next
' Label shared by the no-match jump and the end of the window loop for this node.
NeXt_SSL_cATER:
                    Next
                End If
            Next
        Catch ex As Exception
            ' Rethrows the original exception with its stack trace intact; changes already written
            ' to MyW are not rolled back.
            Throw
        End Try
    End Sub

End Module
End Namespace
