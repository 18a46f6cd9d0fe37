Partial Public Class FemSolver
    Public Sub input2DElements(ByVal urlElements As String)

        Dim line As String

        ' The reader is opened before the Try, so the Finally only disposes a reader that actually
        ' opened; a parse exception still propagates, and elements added before it stay in place.
        Dim r As New IO.StreamReader(urlElements)
        Try
        While Not r.EndOfStream

            line = r.ReadLine()
            ' RemoveEmptyEntries collapses runs of spaces and tabs, so token positions count only
            ' non-blank fields. Tokens stay strings and are converted implicitly to each
            ' constructor's parameter types.
            Dim linesp As String() = line.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            ' Plain "Triangle" lines fail this outer test and are ignored without a warning; every
            ' other keyword goes through the single ElseIf chain below, whatever its indentation
            ' suggests.
            If linesp(0) <> "Triangle" Then
                If linesp(0) = "TriangleQuad" Then
                    ' An upper bound of 10 means eleven tokens, so the optional last value comes
                    ' from token 10; with fewer tokens 0 is passed. The material number in token 7
                    ' is 1-based, and CopyMat is called on that entry instead of handing over the
                    ' entry itself.
                    addElement(If(linesp.GetUpperBound(0) = 10, New TriangleQuadratic(linesp(1), linesp(2), linesp(3), linesp(4), linesp(5), linesp(6), materials(linesp(7) - 1).CopyMat, linesp(8), linesp(9), linesp(10)), New TriangleQuadratic(linesp(1), linesp(2), linesp(3), linesp(4), linesp(5), linesp(6), materials(linesp(7) - 1).CopyMat, linesp(8), linesp(9), 0)))

                    ElseIf linesp(0) = "Beam2D" Then
                        ' Nodes are referenced by 1-based number in the file, hence the -1 on
                        ' every Nodes lookup in this method.
                        addElement(New beam2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                    ElseIf linesp(0) = "Truss2D" Then
                        ' Five tokens (upper bound 4) mean the optional flag is absent and False
                        ' is passed; any longer line uses token 5.
                        If linesp.GetUpperBound(0) = 4 Then
                            addElement(New Truss2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), False))

                        Else
                            addElement(New Truss2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                        End If
                    ElseIf linesp(0) = "Cable2D" Then
                        ' Six tokens supply the optional last value from token 5; otherwise 0 is
                        ' passed.
                        If UBound(linesp) = 5 Then
                            addElement(New Cable2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                        Else
                            addElement(New Cable2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), 0))
                        End If
                    ElseIf linesp(0) = "InterfaceSpring2D" Then
                        addElement(New InterfaceSpring2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4)))
                    ElseIf linesp(0) = "GroundforceHinge2D" Then
                        addElement(New groundforceHinge2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4)))

                    ElseIf linesp(0) = "ElastoplasticSpring2D" Then
                        Dim ll As Integer = 3
                        ' Tokens 5 to 7 are three on/off flags; for each enabled flag, in order,
                        ' the next two tokens from position 8 are consumed as that row of values,
                        ' and disabled rows stay 0. For flags True, False, True, row 0 takes
                        ' tokens 8 and 9 and row 2 takes tokens 10 and 11.
                        Dim activer(ll - 1) As Boolean
                        Dim values(ll - 1, 1) As Double
                        activer(0) = linesp(5)
                        activer(1) = linesp(6)
                        activer(2) = linesp(7)

                        Dim k2 As Integer = 0
                        Dim c1 As Integer = 8
                        While k2 < ll
                            If activer(k2) Then


                                values(k2, 0) = linesp(c1)
                                values(k2, 1) = linesp(c1 + 1)
                                c1 = c1 + 2

                            End If
                            k2 = k2 + 1
                        End While
                        addElement(New Spring1DOF(Nodes(linesp(1) - 1), linesp(2), linesp(3), linesp(4), activer, values))

                    ElseIf linesp(0) = "ZeroThickInterface" Then
                        ' Tokens 7 to 11 parametrise the friction law, which is built new for each
                        ' interface; the six nodes come from tokens 1 to 6.
                        Dim material2 As New interfaceFrictionLawOpt(linesp(7), linesp(8), linesp(9), linesp(10), linesp(11), False)
                        addElement(New ZeroThickInterface(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), Nodes(linesp(3) - 1), Nodes(linesp(4) - 1), Nodes(linesp(5) - 1), Nodes(linesp(6) - 1), material2))
                    ElseIf linesp(0) = "ZeroThickPermeability" Then
                        addElement(New permeabilityInterface2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), Nodes(linesp(3) - 1), Nodes(linesp(4) - 1), linesp(5), linesp(6)))

                    ElseIf linesp(0) = "ZeroThickPermeabilityFixed" Then
                        ' Unlike the entry above, only two nodes are looked up here, and tokens 3
                        ' and 4 go to the constructor as they are.
                        addElement(New permeabilityInterface2D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5), linesp(6)))

                    ElseIf linesp(0) = "NodeToNodeSpring" Then
                        ' Without a sixth token the last argument defaults to 0.
                        If linesp.GetUpperBound(0) = 4 Then
                            addElement(New NodeToNodeSpring(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), 0))
                        Else
                            addElement(New NodeToNodeSpring(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                        End If


                    ElseIf linesp(0) = "NodeToNodeSpringRot" Then
                        addElement(New NodeToNodeSpringRot(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                    ElseIf linesp(0) = "multilinearspring2D" Then
                        ' After the keyword, the node and token 2, the line holds equal counts of
                        ' forces and then displacements. With nine tokens (upper bound 8) points
                        ' is 3, forces come from tokens 3 to 5 and displacements from tokens 6 to
                        ' 8.
                        Dim points As Integer = (linesp.GetUpperBound(0) - 2) / 2
                        Dim desplazamientos(points - 1) As Double
                        Dim fuerzas(points - 1) As Double


                        For k As Integer = 3 To points + 2
                            fuerzas(k - 3) = linesp(k)
                        Next


                        For k As Integer = points + 3 To 2 * points + 2
                            desplazamientos(k - points - 3) = linesp(k)
                        Next
                        ' The constructor takes displacements before forces, the reverse of their
                        ' order in the file.
                        addElement(New multilinearSpring2D(Nodes(linesp(1) - 1), linesp(2), desplazamientos, fuerzas))


                    ElseIf linesp(0) = "soilNLspring" Then

                        addElement(New soilNLspring(Nodes(linesp(1) - 1), linesp(2), linesp(3), linesp(4), linesp(5), linesp(6), linesp(7)))


                    ElseIf linesp(0) = "SpringDashpot" Then
                        ' Nine tokens give two-component arrays from tokens 4-5 and 7-8; eleven
                        ' tokens give three components from 4-6 and 8-10. Token 3, and token 6 or
                        ' 7, are not read.
                        If linesp.GetUpperBound(0) = 8 Then
                            addElement(New SpringDashpot(Nodes(linesp(1) - 1), linesp(2), New Double() {linesp(4), linesp(5)}, New Double() {linesp(7), linesp(8)}))

                        ElseIf linesp.GetUpperBound(0) = 10 Then

                            addElement(New SpringDashpot(Nodes(linesp(1) - 1), linesp(2), New Double() {linesp(4), linesp(5), linesp(6)}, New Double() {linesp(8), linesp(9), linesp(10)}))

                        Else
                            ' Any other token count drops the line with a warning instead of
                            ' throwing.
                            ConsoleWarning("Incorect format.Element entry Ignored..")
                        End If


                ElseIf linesp(0) = "TetrahedronQuad" Then
                    ' Sixteen tokens (upper bound 15) leave out the optional last value, which
                    ' defaults to 0; ten nodes come from tokens 2 to 11 and the 1-based material
                    ' from token 12.
                    If linesp.GetUpperBound(0) = 15 Then

                        addElement(New TetrahedralQuad(linesp(1), Nodes(linesp(2) - 1), Nodes(linesp(3) - 1), Nodes(linesp(4) - 1), Nodes(linesp(5) - 1), Nodes(linesp(6) - 1), Nodes(linesp(7) - 1), Nodes(linesp(8) - 1), Nodes(linesp(9) - 1), Nodes(linesp(10) - 1), Nodes(linesp(11) - 1), materials(linesp(12) - 1).CopyMat, linesp(13), linesp(14), linesp(15), 0))

                    Else

                        addElement(New TetrahedralQuad(linesp(1), Nodes(linesp(2) - 1), Nodes(linesp(3) - 1), Nodes(linesp(4) - 1), Nodes(linesp(5) - 1), Nodes(linesp(6) - 1), Nodes(linesp(7) - 1), Nodes(linesp(8) - 1), Nodes(linesp(9) - 1), Nodes(linesp(10) - 1), Nodes(linesp(11) - 1), materials(linesp(12) - 1).CopyMat, linesp(13), linesp(14), linesp(15), linesp(16)))
                    End If

                ElseIf linesp(0) = "Beam3D" Then

                    addElement(New beam3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5), linesp(6), linesp(7), linesp(8), linesp(9), linesp(10)))

                ElseIf linesp(0) = "Truss3D" Then

                    ' As for Truss2D, a missing sixth token passes False.
                    If linesp.GetUpperBound(0) = 4 Then
                        addElement(New Truss3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), False))
                    Else
                        addElement(New Truss3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                    End If

                ElseIf linesp(0) = "Cable3D" Then
                    ' As for Cable2D, a missing sixth token passes 0.
                    If UBound(linesp) = 5 Then
                        addElement(New Cable3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                    Else
                        addElement(New Cable3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), 0))

                    End If

                ElseIf linesp(0) = "BoundarySpringDashpot3D" Then
                    addElement(New BoundarySpringDashpot3D(Nodes(linesp(1) - 1), linesp(2), linesp(3), linesp(4), linesp(5), linesp(6), linesp(7)))

                ElseIf linesp(0) = "ElasticSpring3Dofs3D" Then
                    addElement(New ElasticSpring3Dofs3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5)))
                ElseIf linesp(0) = "ElasticSpring6Dofs3D" Then
                    addElement(New ElasticSpring6Dofs3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), linesp(3), linesp(4), linesp(5), linesp(6), linesp(7), linesp(8)))
                ElseIf linesp(0) = "shellMIT3elastic" Then
                    ' The two direction vectors come from tokens 8-10 and 12-14; tokens 7 and 11
                    ' are not read. Tokens 1 to 6 are passed without a Nodes lookup.
                    Dim locx(2), locz(2) As Double
                    locx(0) = linesp(8)
                    locx(1) = linesp(9)
                    locx(2) = linesp(10)
                    locz(0) = linesp(12)
                    locz(1) = linesp(13)
                    locz(2) = linesp(14)
                    addElement(New shellMIT3elastic(linesp(1), linesp(2), linesp(3), linesp(4), linesp(5), linesp(6), locx, locz))

                ElseIf linesp(0) = "shellDKGTelastic" Then
                    ' Same vector layout as above, but here tokens 1 to 3 are resolved to nodes
                    ' and token 15 is passed as an extra argument.
                    Dim locx(2), locz(2) As Double
                    locx(0) = linesp(8)
                    locx(1) = linesp(9)
                    locx(2) = linesp(10)
                    locz(0) = linesp(12)
                    locz(1) = linesp(13)
                    locz(2) = linesp(14)
                    addElement(New shellDKGTelastic(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), Nodes(linesp(3) - 1), linesp(4), linesp(5), linesp(6), locx, locz, linesp(15)))
                ElseIf linesp(0) = "shellDKGTelasticOrtho" Then
                    ' The orthotropic form carries eleven values in tokens 4-14, so the vectors
                    ' shift to tokens 16-18 and 20-22, with tokens 15 and 19 unread and token 23
                    ' passed last.
                    Dim locx, locz As Double()
                    ReDim locx(2)
                    ReDim locz(2)
                    locx(0) = linesp(16)
                    locx(1) = linesp(17)
                    locx(2) = linesp(18)

                    locz(0) = linesp(20)
                    locz(1) = linesp(21)
                    locz(2) = linesp(22)
                    addElement(New shellDKGTelastic(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), Nodes(linesp(3) - 1), linesp(4), linesp(5), linesp(6), linesp(7), linesp(8), linesp(9), linesp(10), linesp(11), linesp(12), linesp(13), linesp(14), locx, locz, linesp(23)))

                ElseIf linesp(0) = "UniaxialSpring6Dofs3D" Then
                    Dim leyes(5) As uniaxialLaw
                    Dim k1 As Integer = 0

                    ' Tokens 3 to 8 give one uniaxial law per degree of freedom: -1 creates a new
                    ' default uniaxialLaw, and any other value is a 1-based index into
                    ' uniaxialMaterials whose copyMe result is used.
                    While k1 <= 5
                        If linesp(k1 + 3) = -1 Then

                            leyes(k1) = New uniaxialLaw

                        Else
                            leyes(k1) = uniaxialMaterials(linesp(k1 + 3) - 1).copyMe
                        End If
                        k1 += 1

                    End While
                    addElement(New UniaxialSpring6Dofs3D(Nodes(linesp(1) - 1), Nodes(linesp(2) - 1), leyes))
                ElseIf linesp(0) = "UniaxialSpring6Dofs3Dfixed" Then
                    Dim leyes(5) As uniaxialLaw
                    Dim k1 As Integer = 0

                    ' Same six law tokens, shifted to positions 2-7 because only one node is
                    ' given.
                    While k1 <= 5
                        If linesp(k1 + 2) = -1 Then

                            leyes(k1) = New uniaxialLaw

                        Else
                            leyes(k1) = uniaxialMaterials(linesp(k1 + 2) - 1).copyMe
                        End If
                        k1 += 1

                    End While
                    addElement(New UniaxialSpring6Dofs3DfixedEnd(Nodes(linesp(1) - 1), leyes))

                ElseIf linesp(0) <> "//*//" Then
                        ConsoleWarning("Unknown Element.Element entry Ignored..")

                    End If

                End If

        End While
        Finally
            r.Dispose()
        End Try

    End Sub

End Class
