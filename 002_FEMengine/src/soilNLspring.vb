' Models a one-node soil spring that acts along a fixed direction. Its force is an initial value
' plus stiffness times the displacement projected onto that direction, capped by a tension limit
' sT and a compression limit sC. A 2x2 rotation T maps global displacements onto the spring axis
' and maps spring forces back to global x and y. The force methods work on trial copies Utemp and
' Fitemp, built from the committed U plus an increment, and update() commits both. When
' partialdeactivation is set, the force methods skip the spring law and return only a scaled
' initial force.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class soilNLspring
    Inherits Element

    ''' <summary>
    ''' so is the force at zero displacement, and sT and sC bound it from above and below. dirx and
    ''' diry need not have unit length, because the constructor normalises them.
    ''' </summary>
    Public K, so, sT, sC, dirx, diry As Double
    Public U As DenseMatrix = New DenseMatrix(2, 1)
    Public Utemp As DenseMatrix = New DenseMatrix(2, 1)
    Public Fi As DenseMatrix = New DenseMatrix(2, 1)
    Public Fitemp As DenseMatrix = New DenseMatrix(2, 1)
    Private T As DenseMatrix = New DenseMatrix(2, 2)
    Sub New(ByRef nodei As node2d, ByRef K As Double, ByRef so As Double, ByRef sT As Double, ByRef sC As Double, ByRef dirX As Double, ByRef dirY As Double)
        MyBase.New()
        ReDim nodesId(0)
        Me.numDofs = 2
        Me.numNodes = 1
        nodesId(0) = nodei.nodeId
        elementType = 7
        Me.K = K
        Me.so = so
        Me.sT = sT
        Me.sC = sC
        Me.dirx = dirX
        Me.diry = dirY
        ' Normalising makes row 0 of T the unit direction and row 1 its perpendicular, so T is
        ' orthogonal and its transpose maps back to global axes. Example: direction (3,4) gives
        ' n=(0.6,0.8).
        Dim nx = dirX / Math.Sqrt(dirX ^ 2 + dirY ^ 2)
        Dim ny = dirY / Math.Sqrt(dirX ^ 2 + dirY ^ 2)
        T(0, 0) = nx
        T(0, 1) = ny
        T(1, 1) = nx
        T(1, 0) = -ny


    End Sub
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        ' In this state the force is so scaled by the value of partialdeactivation, Utemp and
        ' Klocal are not touched, and the method returns at once.
        If partialdeactivation Then
            Dim Fres As New DenseMatrix(2, 1)
            Fres(0, 0) = so * CDbl(partialdeactivation)
            Fitemp = T.TransposeThisAndMultiply(Fres)
            Fin = Fitemp.Clone
            Return
        End If
        Utemp = U.Add(du)
        Dim Upr As DenseMatrix = T.Multiply(Utemp)
        ' Only the axial component Upr(0,0) carries force. Example: n=(0.6,0.8) and
        ' Utemp=(0.01,0.02) give Upr=0.022, so with K=1000 and so=5 the stress is 27, which is cut
        ' to 20 if sT=20.
        Dim stress As Double = so + K * Upr(0, 0)
        If stress > sT Then
            stress = sT

        ElseIf stress < sC Then
            stress = sC
        Else
            ' The tangent stiffness is written only inside the limits; when the force is capped,
            ' Klocal stays as the caller passed it.
            Dim Clocal As New DenseMatrix(2, 2)
            Clocal(0, 0) = K
            ' T^T·diag(K,0)·T equals K times the outer product of n with itself, so the spring
            ' resists only along its axis.
            Klocal = T.TransposeThisAndMultiply(Clocal.Multiply(T))

        End If
        Dim Fres1 As New DenseMatrix(2, 1)
        Fres1(0, 0) = stress
        ' Mapping (stress,0) back gives stress·n, for example 20·(0.6,0.8)=(12,16).
        Fitemp = T.TransposeThisAndMultiply(Fres1)
        Fin = Fitemp.Clone
    End Sub
    ''' <summary>
    ''' Gives the same capped force as calculateStiffnessForce, but Klocal always receives the full
    ''' axial stiffness K, even when the force sits at a limit.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        If partialdeactivation Then
            Dim Fres As New DenseMatrix(2, 1)
            Fres(0, 0) = so * CDbl(partialdeactivation)
            Fitemp = T.TransposeThisAndMultiply(Fres)
            Fin = Fitemp.Clone
            Return
        End If
        Utemp = U.Add(du)
        Dim Upr As DenseMatrix = T.Multiply(Utemp)
        Dim stress As Double = so + K * Upr(0, 0)
        If stress > sT Then
            stress = sT

        ElseIf stress < sC Then
            stress = sC

        End If
        Dim Clocal As New DenseMatrix(2, 2)
        Clocal(0, 0) = K
        Klocal = T.TransposeThisAndMultiply(Clocal.Multiply(T))

        Dim Fres1 As New DenseMatrix(2, 1)
        Fres1(0, 0) = stress
        Fitemp = T.TransposeThisAndMultiply(Fres1)
        Fin = Fitemp.Clone
    End Sub

    ''' <summary>
    ''' Follows the same force path but leaves every stiffness matrix untouched.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)

        If partialdeactivation Then
            Dim Fres As New DenseMatrix(2, 1)
            Fres(0, 0) = so * CDbl(partialdeactivation)
            Fitemp = T.TransposeThisAndMultiply(Fres)
            Fin = Fitemp.Clone
            Return
        End If
        Utemp = U.Add(du)
        Dim Upr As DenseMatrix = T.Multiply(Utemp)
        Dim stress As Double = so + K * Upr(0, 0)
        If stress > sT Then
            stress = sT

        ElseIf stress < sC Then
            stress = sC

        End If


        Dim Fres1 As New DenseMatrix(2, 1)
        Fres1(0, 0) = stress
        Fitemp = T.TransposeThisAndMultiply(Fres1)
        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        Dim Clocal As New DenseMatrix(2, 2)
        Clocal(0, 0) = K
        Klocal = T.TransposeThisAndMultiply(Clocal.Multiply(T))

    End Sub
    ''' <summary>
    ''' Commits the trial displacement and force; until this runs, each force call starts again from
    ''' the old U.
    ''' </summary>
    Public Overrides Sub update()
        U = Utemp.Clone
        Fi = Fitemp.Clone
    End Sub

    Public Overrides Sub getStress(outputfile, i)
        Dim stress As String = ""
        Dim A = Fi
        For xc = 1 To A.RowCount

            stress = stress & " " & A(xc - 1, 0)

        Next
        outputfile.WriteLine((i + 1) & " " & stress)
    End Sub
    ''' <summary>
    ''' Writes the element number, then the two force components, then the two displacement
    ''' components, which is the layout overwriteStressStrainState reads back.
    ''' </summary>
    Public Overrides Sub getStressStrainState(outputfile, i)
        Dim state As String = ""
        Dim A = Fi
        For xc = 1 To A.RowCount

            state = state & " " & A(xc - 1, 0)

        Next
        Dim B = U
        For xc = 1 To B.RowCount

            state = state & " " & B(xc - 1, 0)

        Next
        outputfile.WriteLine((i + 1) & " " & state)
    End Sub
    ''' <summary>
    ''' Tokens 1-2 go to Fi and tokens 3-4 go to U, and the trial copies are set to match, so an
    ''' update() before the next force call keeps them. A second token of "No" leaves everything
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)

        Dim s() As String = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        If Not s(1) = "No" Then
            For i = 1 To Fi.RowCount
                Fi(i - 1, 0) = CDbl(s(i))
                Fitemp(i - 1, 0) = Fi(i - 1, 0)
            Next
            For i = 1 To U.RowCount
                U(i - 1, 0) = CDbl(s(i + Fi.RowCount))
                Utemp(i - 1, 0) = U(i - 1, 0)
            Next

        End If

    End Sub

End Class
