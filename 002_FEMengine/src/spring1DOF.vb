' Models a single-node support spring with three uncoupled degrees of freedom, each with its own
' stiffness K(i) and an optional force cap. A trial force Fi + K·du is built from the committed
' force Fi. On a plastic DOF, the trial force is clamped to Limits(i,0) above or Limits(i,1)
' below. Trial force and displacement go into Fitemp and Utemp, and update() commits both. The
' state writer puts out force then displacement, and the reader parses them back in that order.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class Spring1DOF
    Inherits Element
    Public K(2) As Double
    Public plasticity(2) As Boolean
    ''' <summary>
    ''' Column 0 is the upper force limit and column 1 the lower; a lower limit above the upper one
    ''' makes the first test win.
    ''' </summary>
    Public Limits(2, 1) As Double
    Public Ui As New DenseMatrix(3, 1)
    Public Utemp As New DenseMatrix(3, 1)
    Public Fi As New DenseMatrix(3, 1)
    Public Fitemp As New DenseMatrix(3, 1)
    Public Kx, Kz, Kry As Double
    Public Sub New(ByRef nodei As node2d, ByRef Kx As Double, ByRef Kz As Double, ByRef Kry As Double, ByRef plasticity() As Boolean, ByRef Limits(,) As Double)
        ReDim nodesId(0)

        NumDofs = 3
        NumNodes = 1

        nodesId(0) = nodei.nodeId

        K(0) = Kx
        K(1) = Kz
        K(2) = Kry
        ' Arrays are reference types, so this shares the caller's array rather than copying it.
        Me.plasticity = plasticity
        Me.Limits = Limits

        elementType = 7
    End Sub

    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        For i As Integer = 0 To 2
            ' Displacement is added up only for output and restart; the force never reads it.
            Utemp(i, 0) = Ui(i, 0) + du(i, 0)
            If plasticity(i) = False Then
                Fitemp(i, 0) = Fi(i, 0) + K(i) * du(i, 0)
                Klocal(i, i) = K(i)
            Else
                ' Example: K=100, limits 50/−50, Fi=40, du=0.2 gives trial 60 ≥ 50, so the force
                ' is held at 50 with zero tangent. After commit, du=−0.1 gives 40, which is back
                ' in the elastic range.
                If Fi(i, 0) + K(i) * du(i, 0) >= Limits(i, 0) Then
                    Fitemp(i, 0) = Limits(i, 0)
                    Klocal(i, i) = 0.0
                ElseIf Fi(i, 0) + K(i) * du(i, 0) <= Limits(i, 1) Then
                    Fitemp(i, 0) = Limits(i, 1)
                    Klocal(i, i) = 0.0
                Else
                    Fitemp(i, 0) = Fi(i, 0) + K(i) * du(i, 0)
                    Klocal(i, i) = K(i)
                End If
            End If
        Next
        Fin = Fitemp.Clone
    End Sub
    ''' <summary>
    ''' Clamps the force like calculateStiffnessForce, but always returns the full K(i) as tangent,
    ''' even when the force is at a limit.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        For i As Integer = 0 To 2
            Utemp(i, 0) = Ui(i, 0) + du(i, 0)
            If plasticity(i) = False Then
                Fitemp(i, 0) = Fi(i, 0) + K(i) * du(i, 0)
                Klocal(i, i) = K(i)
            Else
                If Fi(i, 0) + K(i) * du(i, 0) >= Limits(i, 0) Then
                    Fitemp(i, 0) = Limits(i, 0)
                    Klocal(i, i) = K(i)
                ElseIf Fi(i, 0) + K(i) * du(i, 0) <= Limits(i, 1) Then
                    Fitemp(i, 0) = Limits(i, 1)
                    Klocal(i, i) = K(i)
                Else
                    Fitemp(i, 0) = Fi(i, 0) + K(i) * du(i, 0)
                    Klocal(i, i) = K(i)
                End If
            End If
        Next
        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        ' Local scratch matrix, because this variant only returns the force.
        Dim Klocal As New DenseMatrix(3, 3)
        For i As Integer = 0 To 2
            Utemp(i, 0) = Ui(i, 0) + du(i, 0)
            If plasticity(i) = False Then
                Fitemp(i, 0) = Fi(i, 0) + K(i) * du(i, 0)
                Klocal(i, i) = K(i)
            Else
                If Fi(i, 0) + K(i) * du(i, 0) >= Limits(i, 0) Then
                    Fitemp(i, 0) = Limits(i, 0)
                    Klocal(i, i) = 0.0
                ElseIf Fi(i, 0) + K(i) * du(i, 0) <= Limits(i, 1) Then
                    Fitemp(i, 0) = Limits(i, 1)
                    Klocal(i, i) = 0.0
                Else
                    Fitemp(i, 0) = Fi(i, 0) + K(i) * du(i, 0)
                    Klocal(i, i) = K(i)
                End If
            End If
        Next
        Fin = Fitemp.Clone
    End Sub
    ''' <summary>
    ''' Only diagonal entries are written, so the caller's matrix must already be zero off the
    ''' diagonal.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        For i As Integer = 0 To 2
            Klocal(i, i) = K(i)
        Next
    End Sub
    Public Overrides Sub update()
        Fi = Fitemp.Clone
        Ui = Utemp.Clone
    End Sub
    Public Overrides Sub getStress(outputfile, i)
        Dim S As DenseMatrix = Fi
        Dim text As String = ""
        For j As Integer = 1 To S.RowCount
            text += " " & S(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & text)
    End Sub
    Public Overrides Sub getStressStrainState(outputfile, i)
        Dim text As String = ""
        For j As Integer = 1 To Fi.RowCount
            text += " " & Fi(j - 1, 0)
        Next
        For m As Integer = 1 To Ui.RowCount
            text += " " & Ui(m - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & text)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        ' Expects the element number, three forces, then three displacements, the order
        ' getStressStrainState writes; "No" as token 1 leaves the state untouched.
        Dim splittedLine() As String = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

        If splittedLine(1) <> "No" Then
            For i As Integer = 1 To Fi.RowCount
                Fi(i - 1, 0) = splittedLine(i)
                Fitemp(i - 1, 0) = Fi(i - 1, 0)
            Next
            For i As Integer = 1 To Ui.RowCount
                Ui(i - 1, 0) = splittedLine(i + Fi.RowCount)
                Utemp(i - 1, 0) = Ui(i - 1, 0)
            Next
        End If
    End Sub
End Class
