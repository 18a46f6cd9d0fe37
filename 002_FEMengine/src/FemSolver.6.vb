Imports System.Math
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.Threading.Tasks

Imports System.Runtime.InteropServices


Partial Public Class FemSolver

    'mapping variables

    ' Partial solvers setup


    ''' <summary>
    ''' Assembles the tangent stiffness of all active elements into zero-based CSR (xa, Av, Vs) over
    ''' the free dofs, keeping both triangles. du is passed to each element as its current
    ''' displacement.
    ''' </summary>
    Public Sub assemble_tangent_stiffness(ByRef du() As Double,
                                          ByRef xa() As Integer,
                                          ByRef Av() As Integer,
                                          ByRef Vs() As Double,
                                          ByRef NNZ As Integer)


        'More Verbous but more efficient method with pre-allocation

        'a - It is emphasized that this routine is optimised
        'for assembling a sparse global matrix A from many
        'small dense matrices of a FE mesh, with special seeds
        '(used for locating the last position of non-zero values
        'in column ID for each row) for the time consuming operations,
        'which is eithe impossible or a very complex process in standard
        'FORTRAN or C matrix assembly programs.
        'b - In mapping the local matrix dofs onto the global one,
        'we necessarily do not have processed complete equations
        'of the adjacent to the domain nodes (artificial boundary),
        'as their updates appear only when the adjacent known
        'globally dofs superelement stiffness matrix is assembled.
        'Yet, for efficiency, the local dof ic is assigned a global mapping
        '0 - zero value (masters's slaves and known global dofs),
        'so that the corresponding local value is ignored.
        Dim i As Integer, j As Integer, r As Integer, c As Integer
        Dim nne As Integer, node As Integer
        Dim ie As Integer, je As Integer, e As Integer
        Dim tempid As Integer
        Dim tempval As Double

        ' arrays to hold rows of A, before compressing to standard CSR format
        Dim vind(NfreeDofs - 1) As List(Of Integer) 'column indices: use list as length not known
        Dim values(NfreeDofs - 1) As List(Of Double) 'non-zero values :use list as length not known
        Dim valstemp(NfreeDofs - 1) As Double 'non-zero values :use list as length not known

        For i = 0 To vind.Length - 1
            vind(i) = New List(Of Integer)
            values(i) = New List(Of Double)
        Next i

        ' loop over each element
        For e = 0 To elements.Count - 1 'assuming ne elements and no master or slave nodes.
            If elements(e).isElementOn Then
                Dim dofse As Integer 'degrees of freedom for an element
                Dim NumNe As Integer ' # nodes per element
                Dim NDOFel As Integer ' number of degree of freedom per element

                dofse = elements(e).NumDofs
                NumNe = elements(e).NumNodes
                NDOFel = NumNe * dofse
                ' define IV() array, which contains the global indices of the nodal dofs in the nodal ordering of elements' nodes.
                Dim IV(NDOFel - 1) As Integer
                ' define augmented column vector z() of global degrees of freedom and populate from u
                'create z vector
                Dim z As DenseMatrix = DenseMatrix.Create(NDOFel, 1, 0) 'initializes matrix with entries of same value, view only reading nothing is allocated.

                Dim u_ele As DenseMatrix

                For nne = 0 To elements(e).NumNodes - 1  'For  each node on element
                    ' nodesId and initialDof are one-based, and a node's dofs are contiguous from
                    ' initialDof. For example, initialDof 7 with two dofs per node gives original
                    ' dofs 6 and 7.
                    node = elements(e).nodesId(nne) - 1 'assign node number
                    j = Nodes(node).initialDof - 1

                    For i = 0 To dofse - 1
                        IV(dofse * nne + i) = MappingScheme(j + i)
                        z(dofse * nne + i, 0) = du(j + i)
                    Next
                Next
                'Incorporate slaving algorithm into the IV() and z()
                For i = 0 To NDOFel - 1
                    'correct the id number for the slave dofs
                    If SlavingMap(MappingSchemeInv(IV(i))) <> -1 Then 'convert to true dofsNo, find their slaves, reconvert it to the renumbered scheme.
                        ' A slaved dof is redirected to its master: map back to original
                        ' numbering, look up the master, then renumber. SlavingMap is indexed by
                        ' original dof.
                        IV(i) = MappingScheme(SlavingMap(MappingSchemeInv(IV(i))))
                    End If
                Next


                u_ele = DenseMatrix.Create(NDOFel, 1, 0) 'creating local elemental force vector
                Dim k_ele As DenseMatrix = DenseMatrix.Create(NDOFel, NDOFel, 0) ' creating element tangent stiffness matrix
                elements(e).calculateStiffnessForce(z, k_ele, u_ele)


                'loop over adjacent nodes in superelement adjNodes() that are
                'assumed here as known, i.e. do not contribute to the
                'global system
                For i = 0 To NDOFel - 1
                    ' Renumbered indices at or above NfreeDofs are not free dofs, so their rows
                    ' and columns are left out of the global system.
                    If IV(i) < NfreeDofs Then ' rows with slave equations modified
                        Dim rowd As Integer
                        rowd = IV(i)  ' assign global row, i.e. absolute no. of dof i
                        For j = 0 To NDOFel - 1
                            ' For each colum in row
                            If IV(j) < NfreeDofs Then ' columns with slave equations modified
                                'only assemble if slave equation is false
                                'i.e. if IV(i) is true
                                ' assign global colum, i.e. absolute no. of dof j
                                vind(rowd).Add(IV(j))
                                ' The entry for row IV(i), column IV(j) is read from k_ele(j, i).
                                Values(rowd).Add(k_ele(j, i))
                            End If

                        Next

                    End If
                Next

                'Loop over the local equations i (jj, kk) of element.
                'Form vind(**,i), and values_matr(**,i) arrays. The former
                'contains trajectories of the global row indices of nonzero
                'local entries for the global row i. The latter are
                'respective nonzero values.
                'For i=0, vind is globally built increasing-ordered.
                'This is ensured by the form of assignement, i.e.
                'global row i increases with no. of the element loop ie,
                'and the i of the local element.

            End If
        Next

        NNZ = 0
        For r = 1 To NfreeDofs
            'compactstiffness(r) takes no. of non-zero values in row r
            'of the global stiffness matrix.
            'The total no. of these terms is cumulated in variable NNZ
            NNZ = NNZ + vind(r - 1).Count
        Next

        'Allocating arrays for the row r
        'The no. of non-zero entries is given by compactstiffness(r)
        'Row vector xa() and column position vind() vectors must have
        'the same length, and they have to be sorted in ascending order.
        'This is ensured by successive ordered sort of the arrays.

        xa = New Integer((NfreeDofs + 1) - 1) {} ' matrix rows are increased by 1, with first value = 1
        Av = New Integer(NNZ - 1) {}
        Vs = New Double(NNZ - 1) {}
        For r = 0 To NfreeDofs - 1 'for each row with slaves equation
            ' SORT IN ROWS
            For i = 1 To vind(r).Count - 1
                ' This insertion sort on column index moves each value along with its column, so
                ' the two stay paired.
                tempid = vind(r)(i)
                tempval = values(r)(i)
                j = i - 1
                Do While j >= 0
                    If vind(r)(j) <= tempid Then
                        Exit Do
                    End If
                    vind(r)(j + 1) = vind(r)(j)
                    values(r)(j + 1) = values(r)(j)
                    j = j - 1
                Loop
                vind(r)(j + 1) = tempid
                values(r)(j + 1) = tempval
            Next i
        Next r

        'Crush into actual matrix, add terms in common column locations
        Dim ctr As Integer = -1

        'Assumptions
        'Vind has been sorted
        'the array elements are equal to the elements vector which holds column index.
        'values_matr holds the values for each of the columns in vind.
        For r = 0 To NfreeDofs - 1
            ' An empty free row is reported by its node-dof and stored with no entries.
            If vind(r).Count = 0 Then
                MsgBox(RenumberedDOFtoNodeDOF(r))
                xa(r + 1) = ctr + 1
                Continue For
            End If
            ctr += 1 ' starts with 0
            Av(ctr) = vind(r)(0) ' colum index assignment
            Vs(ctr) = values(r)(0) ' assign new value
            ' only targets off-diagional items, i.e, begining at j=1
            ' Aim: tries to find equal col id in each succeding (i.e. next col to the right), if true then evaluate the new row value, else assign new col index and its value.
            For i = 1 To vind(r).Count - 1
                ' Example: sorted row columns 0, 2, 2 with values b, a, c give Av 0, 2 and Vs b, a
                ' + c.
                If vind(r)(i) = vind(r)(i - 1) Then 'if id=previous entry then add values together
                    Vs(ctr) = Vs(ctr) + values(r)(i)
                Else 'if not, assign new column index and value
                    ctr = ctr + 1
                    Av(ctr) = vind(r)(i) ' starts at =1
                    Vs(ctr) = values(r)(i)
                End If
            Next i
            ' xa(0) stays 0, so this CSR is zero-based, unlike the Pardiso assembly. With row 0
            ' merged to two entries, xa(1) is 2.
            xa(r + 1) = ctr + 1 'Loc: row r is stored in between xa(r) and xa(r+1)
        Next r
        ' NNZ becomes the merged count. Av and Vs keep their pre-merge length, and entries past
        ' NNZ are not part of the matrix.
        NNZ = xa(xa.Count - 1)

    End Sub


    ''' <summary>
    ''' Returns the Euclidean norm of the residual over the free dofs.
    ''' </summary>
    Public Function assemble_b_tol(ByRef loadvector() As Double, ByRef b() As Double) As Double
        'adds stifness force and load vector together to yeild the b vector and evaluates the euclidean norm of b.
        Dim tol As Double
        For i = 0 To NfreeDofs - 1
            ' On entry b holds the internal force vector. It is overwritten with the load minus
            ' that force.
            b(i) = loadvector(i) - b(i)
        Next i

        ' Evaluate 2-norm of b (i.e.  evaluate tolerance)
        tol = 0
        For i = 0 To NfreeDofs - 1
            tol = tol + Math.Pow(b(i), 2)
        Next i
        ' Example: residual entries 3 and 4 give a norm of 5.
        tol = Math.Sqrt(tol)


        Return tol
    End Function


    ''' <summary>
    ''' Performs one direct solve on the free-dof system, expands the result to all dofs and adds it
    ''' to du.
    ''' </summary>
    Public Sub solve_step(ByRef du() As Double,
                          ByRef b() As Double,
                          ByRef Av() As Integer,
                          ByRef xa() As Integer,
                          ByRef Vs() As Double,
                          ByVal NNZ As Integer)


        'This sub uses the least square method to solve for Adu=b. 
        Dim duis(NDofs - 1) As Double ' du_intermediate solution
        Dim du_il(NDofs - 1) As Double

        ' b_cp is read back as the solution after the call, so b is copied first.
        Dim b_cp(NfreeDofs - 1) As Double

        For i = 0 To NfreeDofs - 1
            b_cp(i) = b(i)
        Next i


        'solve the system Ax=b to get du 
        Solvers.SuperLUsolve(Vs, b_cp, Av, xa, NNZ, NfreeDofs)

        ' copy the reduced vector to a global un-renumbered vector
        ' global order of free dof vector.
        For j = 0 To (NfreeDofs - 1)
            ' Scatters from renumbered back to original dof order. Dofs numbered NfreeDofs or more
            ' are never written and stay 0.
            du_il(MappingSchemeInv(j)) = b_cp(j)
        Next j
        'The loop below is for the slave map question
        'reduce global du to incorporate slaves.
        For idofs = 0 To NDofs - 1

            ' A slave takes its master's increment. duis starts at zero, so the addition acts as
            ' an assignment.
            If SlavingMap(idofs) <> -1 Then
                duis(idofs) = duis(idofs) + du_il(SlavingMap(idofs))
            Else
                duis(idofs) = duis(idofs) + du_il(idofs)
            End If

        Next idofs

        'Adding the displacement increment to main displacement vector
        ' This portion of the statement should have 100% confidence
        For i = 0 To NDofs - 1
            du(i) = du(i) + duis(i)
        Next


    End Sub


    Public Sub solve_step_Krylov(ByRef rvector As DenseVector, ByRef b() As Double, ByRef Av() As Integer, ByRef xa() As Integer, ByRef Vs() As Double, ByVal NNZ As Integer)


        Dim duis(NDofs - 1) As Double ' du_intermediate solution
        Dim du_il(NDofs - 1) As Double

        Dim b_cp(NfreeDofs - 1) As Double

        For i = 0 To NfreeDofs - 1
            b_cp(i) = b(i)
        Next i

        'solve the system Ax=b to get du 
        Solvers.SuperLUsolve(Vs, b_cp, Av, xa, NNZ, NfreeDofs)

        ' copy the reduced vector to a global un-renumbered vector
        ' global order of free dof vector.
        For j = 0 To (NfreeDofs - 1)
            ' The result stays in renumbered order. It is not expanded to original dofs or slaves.
            rvector(j) = b_cp(j)
        Next j


    End Sub


    ''' <summary>
    ''' Iterates on the residual with a fixed elastic stiffness plus a least-squares correction from
    ''' the stored W and AW columns. It stops on convergence, on exceeding MaxIterations, or on a
    ''' NaN residual.
    ''' </summary>
    Public Sub Krulov_solve_step_Pardiso(ByRef du() As Double, ByRef dupr() As Double, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef distanceDone As Double, ByRef distancestep As Double, ByRef reduceStep As Double, ByRef FailedToconverge As Double)

        Dim TolList As New List(Of Double)

        'setup parameters
        Dim L As Integer ' Number of consecutive vectors to be saved in the solution phase
        ' Limits the history to L + 1 columns (indices 0 to L). L never exceeds the number of free
        ' dofs.
        L = Math.Min(NfreeDofs, 3) 'L = 3

        ' Declaration of  matrices and triangular factors 
        Dim qh As Integer ' qh = L+1 'Helping variable 'd
        Dim ix As Integer ' pointer value

        Dim A As MatrixPardiso

        ' W matrix equivalent
        Dim wmatrix(NfreeDofs - 1, L) As Double

        ' AW Matrix equivalent
        Dim awmatrix(NfreeDofs - 1, L) As Double

        Dim b(NfreeDofs - 1) As Double 'load vector b

        'Storage for the product Av = b 
        Dim DGVdenseMatrix As DenseVector

        'NC is enough for  L+1 independent vectors

        'Initialization of the AwMatrix and Wmatrix 
        qh = L + 1 ' qh = L+1 helping variable
        ix = 0 ' Initialization of the pointer.

        ' create global vector b.
        createGlobalF(du, b) '

        tolerance = assemble_b_tol(stepload, b)

        'before starting iterations evaluate error
        If (tolerance < SubstepingTolerance * RelativeTolDenominator) Then
            ' The percentage is (distanceDone + distancestep) times 100, rounded to one decimal,
            ' so 0.25 and 0.05 print 30.
            ConsoleWrite("Stage substep Converged at " & Math.Round((distanceDone + distancestep) * 100, 1) & "% of total step at " & iterations & " iterations.")
            update_all_elements()
            Exit Sub
        End If


        'Do initial element evaluation.
        StartTime = Now
        ' The elastic stiffness is assembled once per call and stays fixed across iterations. Its
        ' factorization is reused, and only the right-hand side changes.
        assemble_initial_stiffness_PardisoSymm(A)
        t_Kassembly += Now.Subtract(StartTime).TotalSeconds

        DGVdenseMatrix = New DenseVector(NfreeDofs)

        ' Convergence is relative: the residual norm must fall below SubstepingTolerance times
        ' RelativeTolDenominator. For example, 1e-4 times 250 gives 0.025.
        Do While tolerance >= SubstepingTolerance * RelativeTolDenominator
            ' Initialization phase
            'in 1st iteration q=1

            If qh > L Then  'if the length of the W matrix (qh) become too large, restart the iteration 
                qh = 0
            End If

            ' solve the system Ax = b, storing x in DGVdenseMatrix
            solve_step_Krylov_Pardiso(DGVdenseMatrix, b, A)

            ' Iterations counter
            iterations = iterations + 1 ' iterations fa1= iterations fa1+1

            'assignments
            'Initialization phase
            For j = 0 To NfreeDofs - 1
                wmatrix(j, qh) = DGVdenseMatrix(j) ' w matrix = denseMatrix(StiffenedRowj)
            Next j
            'Solution phase
            If qh > 0 Then 'qh=2
                ' Least square solution
                ' Variables' initializations for LS solution
                StartTime = Now
                ' Initialization of w and aw matrices
                For j = 0 To NfreeDofs - 1 ' (count-1)
                    ' Column qh - 1 becomes the previous correction minus the current one. Column
                    ' qh keeps the current correction so it can be differenced on the next pass.
                    wmatrix(j, qh - 1) = wmatrix(j, qh - 1) - DGVdenseMatrix(j) ' w_m(q-1) = w_m(q-1) - w_m(q) 
                Next j


                ' Initialize variables
                Dim gamma() As Double = New Double(qh - 1) {}
                Dim b_it() As Double = New Double(NfreeDofs - 1) {}


                Dim NNZ As Long = NfreeDofs
                Dim NI As Long = qh
                Dim xa() As Long = New Long(NfreeDofs) {}
                Dim Av() As Long = New Long(NI * NfreeDofs - 1) {}
                Dim Vs() As Double = New Double(NI * NfreeDofs - 1) {}


                For i = 0 To (NfreeDofs - 1)

                    'assignment of the vector b
                    b_it(i) = DGVdenseMatrix(i)

                    For j = 0 To qh - 1


                        ' assignment of the wmatrix as a values matrix for QR-t solver
                        ' assignment of the wmatrix column-wise as a values matrix for QR-t solver
                        Vs(i * (qh) + j) = wmatrix(i, j)
                        Av(i * (qh) + j) = j

                    Next j
                    ' W is handed over as a dense block in zero-based CSR form, with qh entries
                    ' per row in columns 0 to qh - 1. For NfreeDofs = 2 and qh = 2, xa is 0, 2, 4
                    ' and Av is 0, 1, 0, 1.
                    xa(i + 1) = (i + 1) * qh
                Next i


                'QR factorization
                ix = pardiSolvers.QRfactorMKL(b_it, gamma, Vs, xa, Av, NNZ, NI)

                ' If QRfactorMKL returns nonzero, gamma is recomputed with a dense full QR of the
                ' same W columns against the current correction.
                If ix <> 0 Then
                    'use Dense matrix
                    Dim DwQT As New DenseMatrix(NfreeDofs, qh) 'referance variables  
                    Dim Dgamma As DenseVector

                    For i = 0 To NfreeDofs - 1
                        For j = 0 To qh - 1
                            DwQT(i, j) = wmatrix(i, j)
                        Next j
                    Next i

                    Dgamma = New DenseVector(qh)
                    Dgamma = DwQT.QR(QRMethod.Full).Solve(DGVdenseMatrix)

                    For j = 0 To qh - 1
                        gamma(j) = Dgamma(j)
                    Next j
                End If
                'end of GDenseMatrix basic case

                For i = 0 To NfreeDofs - 1 ' i = 0 To count - 1
                    For j = 0 To qh - 1
                        ' Before the correction is expanded and added to du, it is shifted by (AW
                        ' - W) gamma over the qh stored columns.
                        DGVdenseMatrix(i) = DGVdenseMatrix(i) + awmatrix(i, j) * gamma(j) - wmatrix(i, j) * gamma(j)
                    Next j
                Next i

                T_LSQ += Now.Subtract(StartTime).TotalSeconds
            End If ' end of If q>1 the solution phase

            'End of AWDGV access
            ' Expand the reduced solution into the global vector
            Dim duis(NDofs - 1) As Double ' du_intermediate solution
            Dim tempvector(NDofs - 1) As Double

            For j = 0 To (NfreeDofs - 1)
                ' Same expansion as in solve_step: back to original order, slaves copy their
                ' master's value, and non-free dofs get 0.
                tempvector(MappingSchemeInv(j)) = DGVdenseMatrix(j)
            Next j

            For i = 0 To (NDofs - 1)

                If SlavingMap(i) <> -1 Then
                    duis(i) = duis(i) + tempvector(SlavingMap(i))
                Else
                    duis(i) = duis(i) + tempvector(i)
                End If

            Next i

            ' Adding the dispalcement increment to  the collector
            Dim stepfactor As Double = 1.0
            ' stepfactor is fixed at 1, so the full corrected increment is added.
            For j = 0 To (NDofs - 1)
                du(j) = du(j) + stepfactor * duis(j) 'add stepfactor  by multiplying duis() with stepfactor for adding reduced displacment increment.
            Next j

            'Assignments
            'Initialization of AW matrix
            For j = 0 To (NfreeDofs - 1)
                ' Column qh of AW stores the accelerated correction, paired with column qh of W.
                awmatrix(j, qh) = DGVdenseMatrix(j)
            Next j

            ' Find next right hand side
            createGlobalF(du, b)


            tolerance = assemble_b_tol(stepload, b)

            TolList.Add(tolerance)

            'assign new variables
            qh = qh + 1

            'Checks the stagnation in prgression loop
            If tolerance < SubstepingTolerance * RelativeTolDenominator Then
                'step dependent tolerance

                ConsoleWrite("Stage substep Converged at " & Math.Round((distanceDone + distancestep) * 100, 1) & "% of total step at " & iterations & " iterations.")
                update_all_elements()
                Exit Do

                ' Stop calculating iterations.
            End If


            'managing too many iterations.
            If (iterations > MaxIterations) Or (Double.IsNaN(tolerance)) Then
                ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & (tolerance / RelativeTolDenominator))
                FailedToconverge = -1
                Exit Do
            End If

        Loop  'iterations and Checking the stagnation in prgression 

        ' The following releases the memory of the allocated matrices in this subroutine
        ' if any of the matrices is not allocated the program will raise an error.
        'this is just to avoid warnings.
        Dim dummy(NfreeDofs - 1) As Double

        If Not IsNothing(A) Then
            ' Frees the matrix at the end of each call that reaches the loop. dummy only fills the
            ' second argument.
            A.ReleaseMemory(b, dummy)
        End If

    End Sub


    ''' <summary>
    ''' Builds the upper-triangle, one-based CSR matrix of the elastic stiffness and wraps it in a
    ''' MatrixPardiso.
    ''' </summary>
    Public Sub assemble_initial_stiffness_PardisoSymm(ByRef A As MatrixPardiso)
        'This subroutine generates the csr matrix. 
        'This subroutine creates an empty global matrix and populates it, it also reduces the global matrix

        'assume all constraint / DoF structures have been computed.
        Dim ne As Integer, i As Integer, j As Integer, r As Integer, c As Integer
        Dim nne As Integer, node As Integer
        Dim ie As Integer, je As Integer, e As Integer
        Dim id As Integer ' node-dof Id.
        ' arrays to hold rows of A, before compressing to standard CSR format
        Dim vind(NfreeDofs - 1) As List(Of Integer) 'column indices: use list as length not known
        Dim values(NfreeDofs - 1) As List(Of Double) 'non-zero values :use list as length not known
        Dim valstemp(NfreeDofs - 1) As Double 'non-zero values :use list as length not known
        Dim Av() As Long 'column indices in compressed form
        Dim xa() As Long 'indices in Av where each row starts
        Dim Vs() As Double
        Dim NNZ As Integer

        For i = 0 To vind.Length - 1
            vind(i) = New List(Of Integer)
            values(i) = New List(Of Double)
        Next i

        ne = elements.Count

        ' loop over each element
        For e = 0 To ne - 1 'assuming ne elements and no master or slave nodes.
            If elements(e).isElementOn Then
                Dim dofse As Integer 'degrees of freedom for an element
                Dim NumNe As Integer ' # nodes per element
                Dim NDOFel As Integer ' number of degree of freedom per element

                dofse = elements(e).NumDofs
                NumNe = elements(e).NumNodes
                NDOFel = NumNe * dofse
                ' define IV() array, which contains the global indices of the nodal dofs in the nodal ordering of elements' nodes.
                Dim IV(NDOFel - 1) As Integer

                Dim k As Integer

                For nne = 0 To elements(e).NumNodes - 1  'For  each node on element
                    node = elements(e).nodesId(nne) - 1 'assign node number
                    j = Nodes(node).initialDof - 1

                    For k = 0 To dofse - 1
                        IV(dofse * nne + k) = MappingScheme(j + k)
                    Next
                Next
                'Incorporate slaving algorithm into the IV() and z()
                For i = 0 To NDOFel - 1
                    'correct the id number for the slave dofs
                    If SlavingMap(MappingSchemeInv(IV(i))) <> -1 Then 'convert to true dofsNo, find their slaves, reconvert it to the renumbered scheme.
                        IV(i) = MappingScheme(SlavingMap(MappingSchemeInv(IV(i))))
                    End If
                Next


                Dim k_ele As DenseMatrix = DenseMatrix.Create(NDOFel, NDOFel, 0) ' creating element tangent stiffness matrix
                ' Uses the elastic element stiffness. No displacement is passed, so the matrix
                ' does not depend on the current state.
                elements(e).calculateStiffnessElastic(k_ele)


                'loop over adjacent nodes in superelement adjNodes() that are
                'assumed here as known, i.e. do not contribute to the
                'global system
                For i = 0 To NDOFel - 1
                    If IV(i) < NfreeDofs Then ' rows with slave equations modified
                        r = IV(i)  ' assign global row, i.e. absolute no. of dof i
                        For j = 0 To NDOFel - 1
                            ' For each colum in row
                            If (IV(j) < NfreeDofs AndAlso IV(i) <= IV(j)) Then ' columns with slave equations modified
                                'only assemble if slave equation is false
                                'i.e. if IV(i) is true
                                c = IV(j) ' assign global colum, i.e. absolute no. of dof j
                                vind(r).Add(c)
                                values(r).Add(k_ele(j, i))
                            End If
                        Next
                    End If
                Next

                'Loop over the local equations i (jj, kk) of element.
                'Form vind(**,i), and values_matr(**,i) arrays. The former
                'contains trajectories of the global row indices of nonzero
                'local entries for the global row i. The latter are
                'respective nonzero values.
                'For i=0, vind is globally built increasing-ordered.
                'This is ensured by the form of assignement, i.e.
                'global row i increases with no. of the element loop ie,
                'and the i of the local element.

            End If
        Next e

        NNZ = 0
        For r = 1 To NfreeDofs   'In symmetric sparse matrices only the sup/inf triangle is stored (sup, in our case). This means only the values from one triangle to the diagonal are stored. The array xa() is also reduced as it only holds half of the (rb) values.  rb = (r * (r - 1)) / 2.
            'compactstiffness(r) takes no. of non-zero values in row r
            'of the global stiffness matrix.
            'The total no. of these terms is cumulated in variable NNZ
            NNZ = NNZ + vind(r - 1).Count

        Next r

        'Allocating arrays for the row r
        'The no. of non-zero entries is given by compactstiffness(r)
        'Row vector xa() and column position vind() vectors must have
        'the same length, and they have to be sorted in ascending order.
        'This is ensured by successive ordered sort of the arrays.

        xa = New Long((NfreeDofs + 1) - 1) {} ' matrix rows are increased by 1, with first value = 1
        Av = New Long(NNZ - 1) {}
        Vs = New Double(NNZ - 1) {}

        ' Row pointers are one-based, so the first row starts at 1.
        xa(0) = 1

        'using depth first search 
        For r = 0 To NfreeDofs - 1 'for each row with slaves equation

            ' a sorting algorithm is used here (quicksort). 
            'sort vind() and values_matr
            quicksort(vind(r), values(r), 0, values(r).Count - 1)

            'Crush into actual matrix, add terms in common column locations
        Next r
        'this loop exist only to create the actual A matrx, which can be used for the direct solver and for other operations. it is not used in conjunction with the iterative solver as it is now.
        Dim ctr As Integer = -1

        'Assumptions
        'Vind has been sorted
        'the array elements are equal to the elements vector which holds column index.
        'values_matr holds the values for each of the columns in vind.
        For r = 0 To NfreeDofs - 1
            If vind(r).Count = 0 Then
                MsgBox(RenumberedDOFtoNodeDOF(r))
                xa(r + 1) = ctr + 1 + 1
                Continue For
            End If

            ctr += 1 ' starts with 0
            Av(ctr) = vind(r)(0) + 1 ' +1 is needed as the vind index starts with zero while in csr matrix the indices basically starts at one.
            Vs(ctr) = values(r)(0) ' assign new value
            ' only targets off-diagional items, i.e, begining at j=1
            ' Aim: tries to find equal col id in each succeding (i.e. next col to the right), if true then evaluate the new row value, else assign new col index and its value.
            For i = 1 To vind(r).Count - 1
                If vind(r)(i) = vind(r)(i - 1) Then 'if id=previous entry then add values together
                    Vs(ctr) = Vs(ctr) + values(r)(i)
                Else 'if not, assign new column index and value
                    ctr = ctr + 1
                    Av(ctr) = vind(r)(i) + 1 ' starts at =1
                    Vs(ctr) = values(r)(i)
                End If
            Next i

            ' The Pardiso input is one-based. xa(0) is 1 and each row end is ctr + 2, so when row
            ' 0 merges to two entries, xa(1) is 3 and Av holds columns 1 and 2.
            xa(r + 1) = ctr + 1 + 1 'Loc: row r is stored in between xa(r) and xa(r+1)

        Next r

        ' The last row pointer minus one is the merged entry count. Av and Vs are cropped to it
        ' because the duplicates made the first estimate too large.
        NNZ = xa(xa.Count - 1) - 1
        'crop arrays
        Array.Resize(Av, NNZ)
        Array.Resize(Vs, NNZ)

        A = New MatrixPardiso(xa, Av, Vs, NfreeDofs)

    End Sub

    ''' <summary>
    ''' Solves A du = b for the free dofs and copies the result into rvector in renumbered order.
    ''' </summary>
    Public Sub solve_step_Krylov_Pardiso(ByRef rvector As DenseVector, ByRef b() As Double, ByRef A As MatrixPardiso)
        'The purpose of this sub is to invoke the use of a solver and reduce the de-normalisation
        'of A, just to assign appropriate value to a global stiffness vector that is later reduced. 
        'this sub uses the partial solution method to solve for Adu=b. 

        Dim du(NfreeDofs - 1) As Double ' du_intermediate solution
        Dim dd() As Double 'This will contain the right hand side
        Dim ia() As Long
        Dim errorcode As Integer

        'solve the system Ax=b to get du 

        If Not A.FactorizationComplete Then
            StartTime = Now
            ' use default solve parameters
            A.FactorizationAndSolve(b, du)
            t_FactSolve += Now.Subtract(StartTime).TotalSeconds
        Else
            StartTime = Now
            errorcode = A.Solve(b, du)
            t_SolveAdd += Now.Subtract(StartTime).TotalSeconds
        End If
        ' solve

        For j = 0 To (NfreeDofs - 1)
            rvector(j) = du(j)
        Next j

    End Sub


    '   A fairly simple algorithim for sorting an array. Regualar complete lists of numbers can be sorted in under 
    '    the O(nlogn) complexity with this approach.

    Public Sub quicksort(ByRef a As List(Of Integer), ByRef id As List(Of Double), ByVal l As Integer, ByVal r As Integer)

        'Sort an array from array index left to right
        Dim part_Index As Integer

        ' Lomuto scheme with the last element as pivot. Ranges of length 0 or 1 end the recursion.
        If (r > l) Then  'if the last entry index is greater than the first 
            'Parition the array
            part_Index = CInt(part(a, id, l, r))

            'Sort the partitioned 2 groups , left and right
            quicksort(a, id, l, part_Index - 1)
            quicksort(a, id, part_Index + 1, r)
        End If

    End Sub

    Public Function part(ByRef a As List(Of Integer), ByRef id As List(Of Double), ByVal l As Integer, ByVal r As Integer)
        ' Partitions the array

        Dim i, Mov_index, temp, Pivot As Integer
        Dim idtemp As Double

        Mov_index = l ' assign the first index
        Pivot = a(r) 'choose last item in the array as a pivot

        idtemp = id(r)

        For i = l To r - 1
            ' The strict comparison sends keys equal to the pivot into the right part. a and id
            ' are swapped together. Example: 3, 1, 2 with pivot 2 ends as 1, 2, 3 and returns
            ' index 1.
            If a(i) < Pivot Then ' if the left item is less than the pivot item, rearrange the group
                'switch items
                temp = a(i)
                a(i) = a(Mov_index)
                a(Mov_index) = temp

                Dim idswap As Double = id(i)
                id(i) = id(Mov_index)
                id(Mov_index) = idswap


                'Increment the first index
                Mov_index = Mov_index + 1
            End If
        Next i

        'after comparison replace the pivot item with the item on the first index
        'In effect putting the pivot in its current location
        a(r) = a(Mov_index)
        a(Mov_index) = Pivot

        id(r) = id(Mov_index)
        id(Mov_index) = idtemp

        Return Mov_index

    End Function

    ''' <summary>
    ''' In this file it is called only once the residual has converged, so element state is
    ''' committed only for converged substeps.
    ''' </summary>
    Public Sub update_all_elements()
        'will copy the initial Properties tempProperties to properties.
        'will call the update Stress at gauss point subroutine
        'will update the tempStresses vector to stresse vector.
        'will update Temporarily the values before the solution converges..

        Dim ne As Integer, e As Integer
        ne = elements.Count

        ' loop over each element
        For e = 0 To ne - 1 'assuming ne elements and no master or slave nodes.
            If elements(e).isElementOn Then
                elements(e).update()
            End If
        Next e


    End Sub


    Public Sub assemble_initial_stiffness_PardisoSymm_Parallel(ByRef A As MatrixPardiso)
        'This subroutine generates the csr matrix. 
        'This subroutine creates an empty global matrix and populates it, it also reduces the global matrix

        'assume all constraint / DoF structures have been computed.
        Dim ne As Integer, i As Integer, j As Integer, r As Integer, e As Integer
        ' arrays to hold rows of A, before compressing to standard CSR format
        Dim vind(NfreeDofs - 1) As List(Of Integer) 'column indices: use list as length not known
        Dim values(NfreeDofs - 1) As List(Of Double) 'non-zero values :use list as length not known
        Dim valstemp(NfreeDofs - 1) As Double 'non-zero values :use list as length not known
        Dim Av() As Long 'column indices in compressed form
        Dim xa() As Long 'indices in Av where each row starts
        Dim Vs() As Double
        Dim NNZ As Integer

        For i = 0 To vind.Length - 1
            vind(i) = New List(Of Integer)
            values(i) = New List(Of Double)
        Next i

        ne = elements.Count

        ' loop over each element
        For e = 0 To ne - 1 'assuming ne elements and no master or slave nodes.
            If elements(e).isElementOn Then
                Calc_Stiffness_ELe(elements(e))
            End If
        Next e

        Parallel.ForEach(elements, AddressOf Calc_Stiffness_ELe)

        For e = 0 To ne - 1 'assuming ne elements and no master or slave nodes.
            If elements(e).isElementOn Then
                Dim NDOFel As Integer = elements(e).NumDofs * elements(e).NumNodes

                For i = 0 To NDOFel - 1
                    ' IdDofs_M already holds renumbered, slave-redirected indices, so the same
                    ' upper-triangle filter as in the serial assembly applies.
                    If elements(e).IdDofs_M(i) < NfreeDofs Then ' rows with slave equations modified
                        r = elements(e).IdDofs_M(i)  ' assign global row, i.e. absolute no. of dof i
                        For j = 0 To NDOFel - 1
                            ' For each colum in row
                            If (elements(e).IdDofs_M(j) < NfreeDofs AndAlso elements(e).IdDofs_M(i) <= elements(e).IdDofs_M(j)) Then ' columns with slave equations modified
                                'only assemble if slave equation is false
                                'i.e. if IV(i) is true
                                vind(elements(e).IdDofs_M(i)).Add(elements(e).IdDofs_M(j))
                                values(elements(e).IdDofs_M(i)).Add(elements(e).Klocal_M(j, i))
                            End If
                        Next
                    End If
                Next

            End If
        Next

        NNZ = 0
        For r = 1 To NfreeDofs   'In symmetric sparse matrices only the sup/inf triangle is stored (sup, in our case). This means only the values from one triangle to the diagonal are stored. The array xa() is also reduced as it only holds half of the (rb) values.  rb = (r * (r - 1)) / 2.
            'compactstiffness(r) takes no. of non-zero values in row r
            'of the global stiffness matrix.
            'The total no. of these terms is cumulated in variable NNZ
            NNZ = NNZ + vind(r - 1).Count

        Next r

        'Allocating arrays for the row r
        'The no. of non-zero entries is given by compactstiffness(r)
        'Row vector xa() and column position vind() vectors must have
        'the same length, and they have to be sorted in ascending order.
        'This is ensured by successive ordered sort of the arrays.

        xa = New Long((NfreeDofs + 1) - 1) {} ' matrix rows are increased by 1, with first value = 1
        Av = New Long(NNZ - 1) {}
        Vs = New Double(NNZ - 1) {}

        ' Row pointers are one-based as in the serial version. The rows are sorted in parallel,
        ' and each iteration touches only its own vind and values lists.
        xa(0) = 1

        'using depth first search 
        Parallel.For(0, NfreeDofs,
                 Sub(row)
                     ' a sorting algorithm is used here (quicksort). 
                     'sort vind() and values_matr
                     quicksort(vind(row), values(row), 0, values(row).Count - 1)
                     'Crush into actual matrix, add terms in common column locations

                 End Sub)
        'this loop exist only to create the actual A matrx, which can be used for the direct solver and for other operations. it is not used in conjunction with the iterative solver as it is now.
        Dim ctr As Integer = -1

        'Assumptions
        'Vind has been sorted
        'the array elements are equal to the elements vector which holds column index.
        'values_matr holds the values for each of the columns in vind.
        For r = 0 To NfreeDofs - 1
            If vind(r).Count = 0 Then
                MsgBox(RenumberedDOFtoNodeDOF(r))
                xa(r + 1) = ctr + 1 + 1
                Continue For
            End If

            ctr += 1 ' starts with 0
            Av(ctr) = vind(r)(0) + 1 ' +1 is needed as the vind index starts with zero while in csr matrix the indices basically starts at one.
            Vs(ctr) = values(r)(0) ' assign new value
            ' only targets off-diagional items, i.e, begining at j=1
            ' Aim: tries to find equal col id in each succeding (i.e. next col to the right), if true then evaluate the new row value, else assign new col index and its value.
            For i = 1 To vind(r).Count - 1
                If vind(r)(i) = vind(r)(i - 1) Then 'if id=previous entry then add values together
                    Vs(ctr) = Vs(ctr) + values(r)(i)
                Else 'if not, assign new column index and value
                    ctr = ctr + 1
                    Av(ctr) = vind(r)(i) + 1 ' starts at =1
                    Vs(ctr) = values(r)(i)
                End If
            Next i

            xa(r + 1) = ctr + 1 + 1 'Loc: row r is stored in between xa(r) and xa(r+1)

        Next r

        NNZ = xa(xa.Count - 1) - 1
        'crop arrays
        Array.Resize(Av, NNZ)
        Array.Resize(Vs, NNZ)

        A = New MatrixPardiso(xa, Av, Vs, NfreeDofs)

    End Sub

    Public Sub Calc_Stiffness_ELe(ByVal Element As Element)
        'assume all constraint / DoF structures have been computed.
        Dim NDOFel As Integer = Element.NumDofs * Element.NumNodes

        ' IdDofs_M is rebuilt on every call, and Klocal_M is replaced by a zero matrix of size
        ' NDOFel.
        Element.IdDofs_M = New Integer(NDOFel - 1) {}

        Dim RealID, node, j As Integer


        For nne = 0 To Element.NumNodes - 1  'For  each node on element
            node = Element.nodesId(nne) - 1 'assign node number
            RealID = Nodes(node).initialDof - 1

            For j = 0 To Element.NumDofs - 1
                Element.IdDofs_M(Element.NumDofs * nne + j) = MappingScheme(RealID + j)
            Next

        Next

        'Incorporate slaving algorithm into the IV() and z()
        For i = 0 To NDOFel - 1
            'correct the id number for the slave dofs
            If SlavingMap(MappingSchemeInv(Element.IdDofs_M(i))) <> -1 Then 'convert to true dofsNo, find their slaves, reconvert it to the renumbered scheme.
                ' Same slave redirection as in the serial assembly, stored on the element for the
                ' later assembly loop.
                Element.IdDofs_M(i) = MappingScheme(SlavingMap(MappingSchemeInv(Element.IdDofs_M(i))))
            End If
        Next

        Element.Klocal_M = DenseMatrix.Create(NDOFel, NDOFel, 0)

    End Sub


End Class
