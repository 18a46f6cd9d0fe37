Option Explicit On
Imports System.Math
Imports System.IO
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.Numerics
Imports MathNet.Numerics.LinearAlgebra


Partial Public Class FemSolver

#Region "Input From File"
    ''' <summary>
    ''' Opens the given path with a StreamReader, so a missing or unreadable file raises the usual
    ''' IO exception to the caller. The Using block closes the reader even if parsing throws.
    ''' </summary>
    Public Sub inputStages(ByVal urlStages As String)
        Dim urlAll As String = urlStages

        ' Open the file to read from.
        Using sr As StreamReader = New StreamReader(urlAll)

        Dim line() As String
        Dim lline As String

        ' Reads until the end of the stream, handling one keyword line per pass. A malformed
        ' numeric token makes CDbl or CInt throw, which aborts the rest of the file.
        While sr.EndOfStream = False

            lline = sr.ReadLine
            ' Splitting on spaces and tabs with empty entries removed lets fields be separated by
            ' any run of whitespace. A blank line gives an empty array and is skipped.
            line = lline.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If line.Length = 0 Then Continue While

            'Begin stage definitions

            If line(0) = "stage" Then

                ' The token count picks the stage form, and only odd token indices are read. Two
                ' tokens, such as "stage 1", use the default SolverAcceptanceTolerance. Four
                ' tokens, such as "stage 2 tol 0.001", pass 0.001.
                If line.GetUpperBound(0) = 1 Then
                    addStage(SolverAcceptanceTolerance)
                ElseIf line.GetUpperBound(0) = 3 Then

                    addStage(CDbl(line(3)))

                ElseIf line.GetUpperBound(0) = 7 Then

                    ' With eight tokens, the three values at indices 3, 5 and 7 are passed as
                    ' strings, without explicit conversion, and the addStage parameter types
                    ' decide how they convert.
                    addStage(line(3), line(5), line(7))
                Else

                    ' Any other token count falls to the full ten-value form. This reads odd
                    ' indices 3 to 21, so the line needs at least 22 tokens or indexing fails.
                    addStage(
                        CDbl(line(3)),
                        CDbl(line(5)),
                        CDbl(line(7)),
                        CInt(line(9)),
                        CBool(line(11)),
                        CInt(line(13)),
                        CInt(line(15)),
                        CInt(line(17)),
                        CInt(line(19)),
                        CDbl(line(21))
                    )
                End If

            ElseIf line(0) = "Plastic" Then
                ' The analysis-type keywords overwrite the type of the last stage, so a later type
                ' line in the same stage wins. If no stage exists yet, the index is -1 and the
                ' access fails.
                FemStages(FemStages.Count - 1).AnalysisType = FemStage.Plastic

            ElseIf line(0) = "StrengthReduction" Then
                FemStages(FemStages.Count - 1).AnalysisType = FemStage.strengthReduction

            ElseIf line(0) = "Consolidation" Then
                FemStages(FemStages.Count - 1).AnalysisType = FemStage.consolidation
                ' The step count and time step come from tokens 1 and 2 as strings and are
                ' converted implicitly on assignment. The dynamic branch below works the same way.
                FemStages(FemStages.Count - 1).nsteps_cons = line(1)
                FemStages(FemStages.Count - 1).dt_cons = line(2)

            ElseIf line(0) = "Dynamic" Then
                FemStages(FemStages.Count - 1).AnalysisType = FemStage.dynamic
                FemStages(FemStages.Count - 1).nsteps_dyn = line(1)
                FemStages(FemStages.Count - 1).dt_dyn = line(2)

            ElseIf line(0) = "EleDeactivate" Then

                ' The element id is added only when AlreadyInList returns False for it.
                If AlreadyInList(FemStages(FemStages.Count - 1).DeactivateElements, line(1)) = False Then
                    FemStages(FemStages.Count - 1).DeactivateElements.Add(line(1))
                End If

            ElseIf line(0) = "ElePartialDeactivate" Then
                ' Unlike full deactivation, partial deactivation entries are appended without any
                ' duplicate check.
                FemStages(FemStages.Count - 1).PartialDeactivateElements.Add(New StagePartialDeactivation(line(1), line(2)))

            ElseIf line(0) = "NodeDeactivate" Then

                If AlreadyInList(FemStages(FemStages.Count - 1).DeactivateNodes, line(1)) = False Then
                    FemStages(FemStages.Count - 1).DeactivateNodes.Add(line(1))
                End If

            ElseIf line(0) = "DefinePrestress" Then
                ' The element id and its prestress value go into two parallel lists at the same
                ' position, so they pair up by index.
                FemStages(FemStages.Count - 1).PrestressedEles.Add(line(1))
                FemStages(FemStages.Count - 1).PrestressedValues.Add(line(2))

            ElseIf line(0) = "BodyLoad" Then
                ' A BodyLoad line with nine tokens builds the eight-value intersect form. Any
                ' other count builds the simple form from tokens 1 to 3.
                If UBound(line) = 8 Then

                    FemStages(FemStages.Count - 1).BodyForceExIntersect.Add(New BodyForceEXint(line(1), line(2), line(3), line(4), line(5), line(6), line(7), line(8)))

                Else
                    Dim newbody As New BodyForceEX(line(1), line(2), line(3))

                    FemStages(FemStages.Count - 1).BodyForceEx.Add(newbody)

                End If


            ElseIf line(0) = "BodyLoad3D" Then
                FemStages(FemStages.Count - 1).BodyForceEx3D.Add(New BodyForceEX3D(line(1), line(2), line(3), line(4)))

            ElseIf line(0) = "Traction" Then

                ' Fourteen tokens give the id plus twelve numbers. Every other count takes the
                ' longer form, which needs at least twenty tokens.
                If UBound(line) = 13 Then

                    FemStages(FemStages.Count - 1).ElementTractionForces.Add(
                        New TriangleTraction(
                            line(1),
                            CDbl(line(2)),
                            CDbl(line(3)),
                            CDbl(line(4)),
                            CDbl(line(5)),
                            CDbl(line(6)),
                            CDbl(line(7)),
                            CDbl(line(8)),
                            CDbl(line(9)),
                            CDbl(line(10)),
                            CDbl(line(11)),
                            CDbl(line(12)),
                            CDbl(line(13))
                        ))


                Else

                    FemStages(FemStages.Count - 1).ElementTractionForces.Add(
                        New TriangleTraction(
                            line(1),
                            CDbl(line(2)),
                            CDbl(line(3)),
                            CDbl(line(4)),
                            CDbl(line(5)),
                            CDbl(line(6)),
                            CDbl(line(7)),
                            CDbl(line(8)),
                            CDbl(line(9)),
                            CDbl(line(10)),
                            CDbl(line(11)),
                            CDbl(line(12)),
                            CDbl(line(13)),
                            CDbl(line(14)),
                            CDbl(line(15)),
                            CDbl(line(16)),
                            CDbl(line(17)),
                            CDbl(line(18)),
                            CDbl(line(19))
                            ))


                End If


            ElseIf line(0) = "pointload" Then
                ' Four, five or eight tokens give two, three or six load components. Any other
                ' count is dropped without a warning.
                If UBound(line) = 3 Then
                    FemStages(FemStages.Count - 1).PointLoads.Add(New NodeLoad(line(1), CDbl(line(2)), CDbl(line(3))))

                ElseIf UBound(line) = 4 Then
                    FemStages(FemStages.Count - 1).PointLoads.Add(New NodeLoad(line(1), CDbl(line(2)), CDbl(line(3)), CDbl(line(4))))
                ElseIf UBound(line) = 7 Then
                    FemStages(FemStages.Count - 1).PointLoads.Add(New NodeLoad(line(1), CDbl(line(2)), CDbl(line(3)), CDbl(line(4)), CDbl(line(5)), CDbl(line(6)), CDbl(line(7))))
                End If

            ElseIf line(0) = "pointloadDynamic" Then
                ' Same as pointload, with an extra unconverted token at index 2. The accepted
                ' counts are five, six or nine tokens, and any other count is dropped silently.
                If UBound(line) = 4 Then
                    FemStages(FemStages.Count - 1).dynamicPointLoads.Add(New NodeLoadDyna(line(1), line(2), CDbl(line(3)), CDbl(line(4))))

                ElseIf UBound(line) = 5 Then
                    FemStages(FemStages.Count - 1).dynamicPointLoads.Add(New NodeLoadDyna(line(1), line(2), CDbl(line(3)), CDbl(line(4)), CDbl(line(5))))
                ElseIf UBound(line) = 8 Then
                    FemStages(FemStages.Count - 1).dynamicPointLoads.Add(New NodeLoadDyna(line(1), line(2), CDbl(line(3)), CDbl(line(4)), CDbl(line(5)), CDbl(line(6)), CDbl(line(7)), CDbl(line(8))))
                End If


            ElseIf line(0) = "mass" Then
                ' Four, five or eight tokens give two, three or six mass components. Any other
                ' count is skipped without a warning.
                If UBound(line) = 3 Then
                    FemStages(FemStages.Count - 1).NodalMasses.Add(New NodalMass(line(1), CDbl(line(2)), CDbl(line(3))))

                ElseIf UBound(line) = 4 Then
                    FemStages(FemStages.Count - 1).NodalMasses.Add(New NodalMass(line(1), CDbl(line(2)), CDbl(line(3)), CDbl(line(4))))
                ElseIf UBound(line) = 7 Then
                    FemStages(FemStages.Count - 1).NodalMasses.Add(New NodalMass(line(1), CDbl(line(2)), CDbl(line(3)), CDbl(line(4)), CDbl(line(5)), CDbl(line(6)), CDbl(line(7))))
                End If

            ElseIf line(0) = "equalDof" Then

                ' With only two node ids, the tied count is the smaller numDof of the two nodes.
                ' Node ids are 1-based, hence the minus 1. For example, nodes with 2 and 3 DOFs
                ' give eqDof = 2.
                If line.GetUpperBound(0) = 2 Then
                    Dim eqDof As Integer, eqDof1 As Integer, eqDof2 As Integer
                    eqDof1 = Me.Nodes(CDbl(line(1)) - 1).numDof
                    eqDof2 = Me.Nodes(CDbl(line(2)) - 1).numDof

                    eqDof = Min(eqDof1, eqDof2)

                    FemStages(FemStages.Count - 1).equalDofs.Add(New equalDof(line(1), line(2), eqDof))
                Else
                    ' With four or more tokens, the DOF count is taken directly from token 3.
                    FemStages(FemStages.Count - 1).equalDofs.Add(New equalDof(line(1), line(2), line(3)))
                End If

            ElseIf line(0) = "trapezoidload" Then
                FemStages(FemStages.Count - 1).trapezoidLoads.Add(New trapezoidload(line(1), line(2), line(3), line(4), line(5)))

            ElseIf line(0) = "undrained" Then

                ' Token 1 is appended as given, with no duplicate check.
                FemStages(FemStages.Count - 1).undrainedStatus.Add(line(1))

            ElseIf line(0) = "StrengthChange" Then
                FemStages(FemStages.Count - 1).ChangedStrength.Add(New StageStrength(
                                                                   line(1),
                                                                   CDbl(line(2)),
                                                                   CDbl(line(3)),
                                                                   CDbl(line(4))
                                                                                   ))
            ElseIf line(0) = "StrengthChangeElement" Then
                ' Same as StrengthChange, except for a fifth integer value taken from token 5.
                FemStages(FemStages.Count - 1).ChangedStrengthElement.Add(New StageStrength(
                                                                   line(1),
                                                                   CDbl(line(2)),
                                                                   CDbl(line(3)),
                                                                   CDbl(line(4)),
                                                                   CInt(line(5))
                                                                                   ))


            ElseIf line(0) = "changeElementMaterial" Then

                FemStages(FemStages.Count - 1).ChangeElementMaterial.Add(New StageChangeMat(line(1), line(2)))

            ElseIf line(0) = "changeStiffness" Then

                FemStages(FemStages.Count - 1).changeStiffness.Add(
                New changeStiffness(
                                                                   line(1),
                                                                   CDbl(line(2))
                                                                                   )
                )


            ElseIf line(0) = "ImposedPressure" Then


                ' Only token 1 is read, and repeated lines add repeated entries.
                FemStages(FemStages.Count - 1).imposeDPnodesCons.Add(
                New excessPressureRestrain(
                                                                   line(1)
                                                                                  )
                )
            ElseIf line(0) = "ImposedDisplacement" Then


                ' A temporary instance is built only for the existence check. A second, equal
                ' instance is added only when checkIfExisting_imposeDisp returns False.
                If FemStages(FemStages.Count - 1).checkIfExisting_imposeDisp(New ImposedDisplacement(CInt(line(1)), CInt(line(2)), CDbl(line(3)))) = False Then
                    FemStages(FemStages.Count - 1).imposedDisplacements.Add(New ImposedDisplacement(CInt(line(1)), CInt(line(2)), CDbl(line(3))))
                End If

            ElseIf line(0) = "NodeDeactivateCons" Then

                ' This list is kept apart from DeactivateNodes, with its own duplicate check.
                If AlreadyInList(FemStages(FemStages.Count - 1).DeactivateNodesCons, line(1)) = False Then
                    FemStages(FemStages.Count - 1).DeactivateNodesCons.Add(line(1))
                End If

            ElseIf line(0) = "ImposedStressState" Then
                ' Fifteen tokens add a trailing scalar after the four three-value arrays.
                ' Otherwise the four arrays alone are read, which needs at least fourteen tokens.
                If UBound(line) = 14 Then
                    FemStages(FemStages.Count - 1).ImposedStressStates.Add(New StressState(CInt(line(1)), New Double() {CDbl(line(2)), CDbl(line(3)), CDbl(line(4))}, New Double() {CDbl(line(5)), CDbl(line(6)), CDbl(line(7))}, New Double() {CDbl(line(8)), CDbl(line(9)), CDbl(line(10))}, New Double() {CDbl(line(11)), CDbl(line(12)), CDbl(line(13))}, CDbl(line(14))))

                Else
                    FemStages(FemStages.Count - 1).ImposedStressStates.Add(New StressState(CInt(line(1)), New Double() {CDbl(line(2)), CDbl(line(3)), CDbl(line(4))}, New Double() {CDbl(line(5)), CDbl(line(6)), CDbl(line(7))}, New Double() {CDbl(line(8)), CDbl(line(9)), CDbl(line(10))}, New Double() {CDbl(line(11)), CDbl(line(12)), CDbl(line(13))}))
                End If


            ElseIf line(0) = "ImposedStressState3D" Then
                ' Reads tokens 2 to 25 interleaved, so the file gives four groups of six values.
                ' Array k (k = 0..5) takes tokens 2+k, 8+k, 14+k and 20+k. For example, the first
                ' array is built from tokens 2, 8, 14 and 20.
                FemStages(FemStages.Count - 1).ImposedStressStates3D.Add(New StressState3D(CInt(line(1)), New Double() {CDbl(line(2)), CDbl(line(8)), CDbl(line(14)), CDbl(line(20))}, New Double() {CDbl(line(3)), CDbl(line(9)), CDbl(line(15)), CDbl(line(21))}, New Double() {CDbl(line(4)), CDbl(line(10)), CDbl(line(16)), CDbl(line(22))}, New Double() {CDbl(line(5)), CDbl(line(11)), CDbl(line(17)), CDbl(line(23))}, New Double() {CDbl(line(6)), CDbl(line(12)), CDbl(line(18)), CDbl(line(24))}, New Double() {CDbl(line(7)), CDbl(line(13)), CDbl(line(19)), CDbl(line(25))}))

            ElseIf line(0) = "contraction" Then
                FemStages(FemStages.Count - 1).contractions.Add(New Contraction(CInt(line(1)), CDbl(line(2))))

            ElseIf line(0) = "restrain" Then
                ' Flags are converted from text into a Boolean array. Four, five or eight tokens
                ' give two, three or six flags.
                Dim tempState() As Boolean = Nothing
                If UBound(line) = 3 Then
                    tempState = {line(2), line(3)}

                ElseIf UBound(line) = 4 Then
                    tempState = {line(2), line(3), line(4)}
                ElseIf UBound(line) = 7 Then
                    tempState = {line(2), line(3), line(4), line(5), line(6), line(7)}
                End If

                ' For any other token count tempState stays Nothing, and the restraint is skipped
                ' without a warning.
                If tempState IsNot Nothing Then FemStages(FemStages.Count - 1).restrainNodes.Add(New StageRestrain(line(1), tempState))

            ElseIf line(0) = "//*//" Then
            Else
                ' The warning text does not include the unrecognised tag, and parsing continues
                ' with the next line.
                ConsoleWarning("Unknown Stage Tag." & "Element entry Ignored..")
            End If

        End While

        End Using

    End Sub


#End Region


End Class
