' Defines two 2D finite element types that keep a committed state and a trial state.
' groundforceHinge2D ties the third DOF of two nodes together with a rotational spring. That
' spring is stiff in one direction of relative rotation and nearly free in the other.
' multilinearSpring2D puts a piecewise-linear force-displacement curve on one DOF of a single
' node, mirrored for negative displacement. In both types, the calculate methods write trial
' results into Fitemp (and Udoftemp), and update copies them into Fi (and Udof).
' getStressStrainState writes one line per element, and overwriteStressStrainState reads that same
' layout back.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class groundforceHinge2D
    Inherits Element
    Public Fi As New DenseMatrix(6, 1)
    Public Fitemp As New DenseMatrix(6, 1)
    Public Krot As Double
    Public Springsign As Double
    Public sign As Double
    ''' <summary>
    ''' Scales Krot on the soft branch, so Krot = 1000 gives a reverse stiffness of 0.001.
    ''' </summary>
    Public cof As Double = 0.000001
    ''' <summary>
    ''' Node i supplies local DOFs 0 to 2 and node j supplies DOFs 3 to 5, so indices 2 and 5 are
    ''' the third DOF of each node.
    ''' </summary>
    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Krot As Double, sign As Integer)
        MyBase.New()
        ReDim nodesId(1)
        NumDofs = 3
        NumNodes = 2
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        elementType = eleType.groundforceHinge2D
        Me.Krot = Krot
        Me.sign = sign
    End Sub
    ''' <summary>
    ''' The sign of sign times the relative rotation (du(5) minus du(2)) picks the branch. For
    ''' example, with sign = 1, du(5) = 0.01 and du(2) = 0, the product is 0.01, which is at least
    ''' zero, so full Krot is used; with sign = -1 the soft branch is used. Only the four coupling
    ''' entries of Klocal are written, and the force is the committed Fi plus K times du.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)


        If sign * (du(5, 0) - du(2, 0)) >= 0 Then

            Klocal(2, 2) = Krot
            Klocal(2, 5) = -Krot
            Klocal(5, 2) = -Krot
            Klocal(5, 5) = Krot
        Else
            Klocal(2, 2) = Krot * cof
            Klocal(2, 5) = -Krot * cof
            Klocal(5, 2) = -Krot * cof
            Klocal(5, 5) = Krot * cof
        End If
        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone


    End Sub
    ''' <summary>
    ''' The force uses the direction-dependent stiffness, but Klocal is then reset to full Krot, so
    ''' the tangent returned is always the stiff branch.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)


        If sign * (du(5, 0) - du(2, 0)) >= 0 Then

            Klocal(2, 2) = Krot
            Klocal(2, 5) = -Krot
            Klocal(5, 2) = -Krot
            Klocal(5, 5) = Krot
        Else
            Klocal(2, 2) = Krot * cof
            Klocal(2, 5) = -Krot * cof
            Klocal(5, 2) = -Krot * cof
            Klocal(5, 5) = Krot * cof
        End If
        Fitemp = Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone
        Klocal(2, 2) = Krot
        Klocal(2, 5) = -Krot
        Klocal(5, 2) = -Krot
        Klocal(5, 5) = Krot

    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)

        Klocal(2, 2) = Krot
        Klocal(2, 5) = -Krot
        Klocal(5, 2) = -Krot
        Klocal(5, 5) = Krot

    End Sub

    ''' <summary>
    ''' Uses a local matrix, so no caller stiffness is touched; only the trial force is produced.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)

        Dim K As New DenseMatrix(6, 6)


        If sign * (du(5, 0) - du(2, 0)) >= 0 Then
            K(2, 2) = Krot
            K(2, 5) = -Krot
            K(5, 2) = -Krot
            K(5, 5) = Krot
        Else
            K(2, 2) = Krot * cof
            K(2, 5) = -Krot * cof
            K(5, 2) = -Krot * cof
            K(5, 5) = Krot * cof
        End If

        Fitemp = Fi.Add(K.Multiply(du))
        Fin = Fitemp.Clone

    End Sub

    ''' <summary>
    ''' Must follow a calculate call, because it commits whatever Fitemp last holds.
    ''' </summary>
    Public Overrides Sub update()
        ' overwrite the temporary response by the real one

        Fi = Fitemp.Clone


    End Sub
    ''' <summary>
    ''' Writes the element number (i + 1) followed by the six committed force components, separated
    ''' by spaces; outputfile needs a WriteLine method.
    ''' </summary>
    Public Overrides Sub getStress(outputfile As Object, i As Object)


        Dim Ftemp As DenseMatrix = Fi
        Dim restmp As String = ""


        For j = 1 To Ftemp.RowCount
            restmp = restmp + " " & Ftemp(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & restmp)


    End Sub

    Public Overrides Sub getStressStrainState(outputfile As Object, i As Object)

        Dim restmp As String = ""


        For j = 1 To Fi.RowCount
            restmp = restmp & " " & Fi(j - 1, 0)
        Next

        outputfile.WriteLine(i + 1 & " " & restmp)


    End Sub

    ''' <summary>
    ''' Expects a line written by getStressStrainState: token 0 is the element number and tokens 1
    ''' to 6 are the forces. If token 1 is "No", nothing is loaded. Fitemp is set as well, so a
    ''' later update keeps the loaded values.
    ''' </summary>
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        Dim line As String()


        line = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If line(1) <> "No" Then


            For j = 1 To Fi.RowCount
                Fi(j - 1, 0) = line(j)
                Fitemp(j - 1, 0) = Fi(j - 1, 0)
            Next

        End If

    End Sub


End Class
Public Class multilinearSpring2D
    Inherits Element
    Public dof As Integer
    Public Fvalues() As Double
    Public uvalues() As Double
    ''' <summary>
    ''' Holds the upper bound of uvalues, so the curve has nv + 1 points and nv segments.
    ''' </summary>
    Public nv As Integer
    Public Udof As Double
    Public Udoftemp As Double
    Public Fi As New DenseMatrix(3, 1)
    Public Fitemp As New DenseMatrix(3, 1)

    ''' <summary>
    ''' The arrays are stored by reference, so later changes to them by the caller alter the curve.
    ''' F and u must have matching lengths.
    ''' </summary>
    Public Sub New(ByRef nodei As node2d, ByRef dof As Integer, ByRef F() As Double, ByRef u() As Double)
        MyBase.New()
        ReDim nodesId(0)
        NumDofs = 3
        NumNodes = 1
        nodesId(0) = nodei.nodeId
        uvalues = u
        Fvalues = F
        Me.dof = dof
        nv = uvalues.GetUpperBound(0)
        elementType = eleType.multilinearSpring2D
    End Sub

    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        ' Unlike the hinge, the trial force is the total curve force at Udof + du, not an
        ' increment, and only the dof row of Fitemp is written.
        Udoftemp = Udof + du(dof, 0)
        Fitemp(dof, 0) = getForceAtDOF(du(dof, 0))
        Klocal(dof, dof) = getStiffnessAtDOF(du(dof, 0))

        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Udoftemp = Udof + du(dof, 0)
        Fitemp(dof, 0) = getForceAtDOF(du(dof, 0))
        ' Passing zero evaluates the slope at the committed displacement Udof rather than the
        ' trial one.
        Klocal(dof, dof) = getStiffnessAtDOF(0.0)

        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim K As New DenseMatrix(3, 3)
        Udoftemp = Udof + du(dof, 0)
        Fitemp(dof, 0) = getForceAtDOF(du(dof, 0))

        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)

        Klocal(dof, dof) = getStiffnessAtDOF(0.0)
    End Sub


    Public Overrides Sub update()
        ' overwrite the temporary response by the real one

        Fi = Fitemp.Clone
        Udof = Udoftemp


    End Sub
    Public Overrides Sub getStress(outputfile As Object, i As Object)


        Dim Ftemp As DenseMatrix = Fi
        Dim restmp As String = ""


        For j = 1 To Ftemp.RowCount
            restmp = restmp + " " & Ftemp(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & restmp)


    End Sub


    ''' <summary>
    ''' Evaluates the curve at the total displacement u = Udof + du, using the magnitude of u and
    ''' negating the result for negative u. The first segment containing the magnitude wins, so a
    ''' shared breakpoint uses the lower segment. Beyond the last point, the last segment is
    ''' extrapolated. Example: uvalues {0, 1, 3} and Fvalues {0, 10, 20} give 15 at u = 2, -15 at u
    ''' = -2, and 30 at u = 5.
    ''' </summary>
    Function getForceAtDOF(ByRef du As Double) As Object
        Dim f As Double
        Dim u As Double
        u = du + Udof
        For j = 0 To nv - 1
            If u >= 0 Then
                If u >= uvalues(j) And u <= uvalues(j + 1) Then
                    f = (u - uvalues(j)) / (uvalues(j + 1) - uvalues(j)) * (Fvalues(j + 1) - Fvalues(j)) + Fvalues(j)
                    Return f
                End If
            Else
                If -u >= uvalues(j) And -u <= uvalues(j + 1) Then
                    f = -((-u - uvalues(j)) / (uvalues(j + 1) - uvalues(j)) * (Fvalues(j + 1) - Fvalues(j)) + Fvalues(j))
                    Return f
                End If
            End If
        Next
        If u >= 0 Then
            f = (u - uvalues(nv - 1)) / (uvalues(nv) - uvalues(nv - 1)) * (Fvalues(nv) - Fvalues(nv - 1)) + Fvalues(nv - 1)
            Return f
        Else
            f = -((-u - uvalues(nv - 1)) / (uvalues(nv) - uvalues(nv - 1)) * (Fvalues(nv) - Fvalues(nv - 1)) + Fvalues(nv - 1))
            Return f
        End If

    End Function
    ''' <summary>
    ''' Returns the slope of the segment found as in getForceAtDOF. Mirroring keeps the slope's
    ''' sign, so u = 2 and u = -2 both give 5 in that example; outside the curve, the last segment's
    ''' slope is used.
    ''' </summary>
    Function getStiffnessAtDOF(ByRef du As Double) As Object
        Dim k As Double
        Dim u As Double
        u = du + Udof
        For j = 0 To nv - 1
            If u >= 0 Then
                If u >= uvalues(j) And u <= uvalues(j + 1) Then
                    k = (Fvalues(j + 1) - Fvalues(j)) / (uvalues(j + 1) - uvalues(j))
                    Return k
                End If
            Else
                If -u >= uvalues(j) And -u <= uvalues(j + 1) Then
                    k = (Fvalues(j + 1) - Fvalues(j)) / (uvalues(j + 1) - uvalues(j))
                    Return k
                End If
            End If
        Next
        k = (Fvalues(nv) - Fvalues(nv - 1)) / (uvalues(nv) - uvalues(nv - 1))

        Return k
    End Function
    Public Overrides Sub getStressStrainState(outputfile As Object, i As Object)

        Dim restmp As String = ""


        For j = 1 To Fi.RowCount
            restmp = restmp & " " & Fi(j - 1, 0)
        Next
        ' Udof is appended after the three forces, so the line holds the element number, three
        ' forces, then the displacement.
        restmp = restmp & " " & Udof

        outputfile.WriteLine(i + 1 & " " & restmp)


    End Sub

    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        Dim line As String()


        line = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If line(1) <> "No" Then


            For j = 1 To Fi.RowCount
                Fi(j - 1, 0) = line(j)
                Fitemp(j - 1, 0) = Fi(j - 1, 0)
            Next
            ' The displacement is token 4, following the three force tokens.
            Udof = line(1 + Fi.RowCount)
            Udoftemp = Udof

        End If

    End Sub

End Class
