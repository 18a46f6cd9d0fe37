' Models a two-node plane truss bar with an optional no-tension mode and a prestress that can be
' jacked in gradually. The geometry and the 4x4 rotation T are fixed in the constructor. The
' calculate methods work on trial copies (utemp, Fitemp) from the committed displacement u plus an
' increment du. update then commits those copies and may end the installation stage.
' getStressStrainState and overwriteStressStrainState write and read the same one-line record, so
' a saved state can be loaded again.
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Public Class truss2D
    Inherits Element
    ''' <summary>
    ''' When set, a bar whose local elongation (prestress included) is positive keeps only 1e-5 of
    ''' its axial stiffness.
    ''' </summary>
    Public NoTension As Boolean = False

    ''' <summary>
    ''' Fi and u are committed global end forces and displacements; Fitemp and utemp are their trial
    ''' values until update copies them across.
    ''' </summary>
    Public Fi As New DenseMatrix(4, 1)
    Public Fitemp As New DenseMatrix(4, 1)
    ''' <summary>
    ''' Rows 0 and 2 of T give the axial displacement of node i and node j. Rows 1 and 3 give the
    ''' transverse displacements, which get no stiffness.
    ''' </summary>
    Dim T As New DenseMatrix(4, 4)
    Public u As New DenseMatrix(4, 1)
    Public utemp As New DenseMatrix(4, 1)

    Public E As Double
    Public A As Double
    Public L As Double
    Public c As Double
    Public s As Double


    ''' <summary>
    ''' While true, the bar only applies its scaled jacking force and adds no stiffness.
    ''' </summary>
    Public InstalationStage As Boolean = False
    Public prestressedForce As Double
    Public prestressCoefficient As Double = 1

    Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Eyoung As Double, ByRef A As Double, Optional notension As Boolean = False)
        MyBase.New()
        ReDim MyBase.nodesId(1)
        MyBase.NumDofs = 2
        MyBase.NumNodes = 2
        E = Eyoung
        Me.A = A
        MyBase.nodesId(0) = nodei.nodeId
        MyBase.nodesId(1) = nodej.nodeId
        ' For nodes (0,0) and (3,4): L = 5, c = 0.6, s = 0.8. Coincident nodes give L = 0, and c
        ' and s then come out as non-finite values.
        L = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2)
        MyBase.elementType = 3
        c = (nodej.x - nodei.x) / L
        s = (nodej.y - nodei.y) / L
        T(0, 0) = c
        T(0, 1) = s
        T(1, 1) = c
        T(1, 0) = -s
        T(2, 2) = c
        T(2, 3) = s
        T(3, 3) = c
        T(3, 2) = -s
        Me.NoTension = notension
    End Sub

    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)


        Dim temp As Double = A * E / L

        ' The jacking force is -P·coef at node i and +P·coef at node j along the bar, rotated to
        ' global axes. Klocal is returned untouched.
        If InstalationStage Then
            Dim Fjack As New DenseMatrix(4, 1)
            Fjack(0, 0) = -prestressCoefficient * prestressedForce
            Fjack(2, 0) = prestressCoefficient * prestressedForce


            Fin = T.TransposeThisAndMultiply(Fjack)

            Fitemp = Fin.Clone


        Else

            utemp = u.Add(du)

            Dim b As New DenseMatrix(4, 1)
            ' Prestress is treated as an extra axial elongation P/(AE/L) at node j. With AE/L =
            ' 1000 and P = 50 this is 0.05, and the local force becomes [-50, 50], the same signs
            ' as the jacking force.
            b(2, 0) = prestressedForce / (temp)
            Dim temp2 As Matrix(Of Double) = T.TransposeThisAndMultiply(b)
            Dim coeff As Double = 1

            If NoTension Then
                ' Local elongation is axial displacement of j minus that of i. With j = 0.02 plus
                ' 0.05 from prestress and i = 0, it is 0.07 > 0, so the stiffness drops.
                If T.Multiply(utemp.Add(temp2))(2, 0) - T.Multiply(utemp.Add(temp2))(0, 0) > 0 Then
                    coeff = 0.00001
                End If
            End If

            ' Only four entries are written, so the other twelve entries of the passed matrix are
            ' expected to be zero.
            Klocal(0, 0) = coeff * temp
            Klocal(0, 2) = coeff * -temp
            Klocal(2, 0) = coeff * -temp
            Klocal(2, 2) = coeff * temp



            ' Klocal is ByRef, so the caller gets the new global matrix, not the one it passed in.
            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp.Add(temp2))
            Fitemp = Fin.Clone

        End If

    End Sub
    ''' <summary>
    ''' Force is computed as in calculateStiffnessForce, but the returned stiffness is always the
    ''' full elastic one, whatever the no-tension check gave.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)


        Dim temp As Double = A * E / L

        If InstalationStage Then
            Dim Fjack As New DenseMatrix(4, 1)
            Fjack(0, 0) = -prestressCoefficient * prestressedForce
            Fjack(2, 0) = prestressCoefficient * prestressedForce


            Fin = T.TransposeThisAndMultiply(Fjack)

            Fitemp = Fin.Clone

        Else

            utemp = u.Add(du)

            Dim b As New DenseMatrix(4, 1)
            b(2, 0) = prestressedForce / (temp)
            Dim temp2 As Matrix(Of Double) = T.TransposeThisAndMultiply(b)
            Dim coeff As Double = 1

            If NoTension Then
                If T.Multiply(utemp.Add(temp2))(2, 0) - T.Multiply(utemp.Add(temp2))(0, 0) > 0 Then
                    coeff = 0.00001
                End If
            End If

            Klocal(0, 0) = coeff * temp
            Klocal(0, 2) = coeff * -temp
            Klocal(2, 0) = coeff * -temp
            Klocal(2, 2) = coeff * temp

            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp.Add(temp2))
            Fitemp = Fin.Clone

            Klocal = New DenseMatrix(4, 4)
            Klocal(0, 0) = temp
            Klocal(0, 2) = -temp
            Klocal(2, 0) = -temp
            Klocal(2, 2) = temp

            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))

        End If

    End Sub

    ''' <summary>
    ''' Without du, prestress or the tension check, this gives only the full elastic global
    ''' stiffness, and it leaves Klocal unchanged during installation.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        Dim temp As Double = A * E / L
        If Not InstalationStage Then
            Dim coeff As Double = 1

            Klocal(0, 0) = coeff * temp
            Klocal(0, 2) = coeff * -temp
            Klocal(2, 0) = coeff * -temp
            Klocal(2, 2) = coeff * temp

            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))

        End If
    End Sub

    ''' <summary>
    ''' Same force path as calculateStiffnessForce, using a private stiffness matrix, so no
    ''' stiffness reaches the caller.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim Klocal As New DenseMatrix(4, 4)
        Dim temp As Double = A * E / L

        If InstalationStage Then
            Dim Fjack As New DenseMatrix(4, 1)
            Fjack(0, 0) = -prestressCoefficient * prestressedForce
            Fjack(2, 0) = prestressCoefficient * prestressedForce
            Fin = T.TransposeThisAndMultiply(Fjack)

            Fitemp = Fin.Clone

        Else

            utemp = u.Add(du)

            Dim b As New DenseMatrix(4, 1)
            b(2, 0) = prestressedForce / (temp)
            Dim temp2 As Matrix(Of Double) = T.TransposeThisAndMultiply(b)
            Dim coeff As Double = 1

            If NoTension Then
                If T.Multiply(utemp.Add(temp2))(2, 0) - T.Multiply(utemp.Add(temp2))(0, 0) > 0 Then
                    coeff = 0.00001
                End If
            End If

            Klocal(0, 0) = coeff * temp
            Klocal(0, 2) = coeff * -temp
            Klocal(2, 0) = coeff * -temp
            Klocal(2, 2) = coeff * temp

            Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
            Fin = Klocal.Multiply(utemp.Add(temp2))
            Fitemp = Fin.Clone
        End If
    End Sub

    ''' <summary>
    ''' Commits the trial state, so it must run after one of the calculate methods has filled utemp
    ''' and Fitemp.
    ''' </summary>
    Public Overrides Sub update()
        u = utemp.Clone

        Fi = Fitemp.Clone
        ' Rounding to seven places lets a coefficient such as 0.99999999 count as fully jacked.
        If InstalationStage And Math.Round(prestressCoefficient, 7) >= 1 Then
            InstalationStage = False
        End If
    End Sub

    ''' <summary>
    ''' Ignored outside installation, so later substeps cannot rescale the prestress.
    ''' </summary>
    Public Overrides Sub SubstepCoeffcicient(ByVal coef As Object)
        If InstalationStage Then
            prestressCoefficient = coef
        End If
    End Sub


    Public Overrides Sub getStress(ByVal outputfile As Object, ByVal i As Object)
        ' T·Fi turns global end forces into local axial and transverse components.
        Dim stress As Matrix(Of Double) = T.Multiply(Fi)
        Dim str As String = ""
        For j As Integer = 1 To stress.RowCount
            str &= " " & stress(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & str)
    End Sub

    Public Overrides Sub changeInstalationStage(ByVal bo As Boolean)
        InstalationStage = bo
    End Sub

    Public Overrides Sub changeprestressedForce(ByVal val As Double)
        prestressedForce = val
    End Sub

    Public Overrides Sub getStressStrainState(
                                ByVal outputfile As Object, ByVal i As Object)
        Dim str As String = ""
        ' The record is the element number plus one, then four forces and four displacements, the
        ' layout overwriteStressStrainState reads back.
        For j As Integer = 1 To Fi.RowCount
            str &= " " & Fi(j - 1, 0)
        Next
        For j As Integer = 1 To u.RowCount
            str &= " " & u(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & str)
    End Sub

    Public Overrides Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)
        Dim line() As String = sr.ReadLine.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

        ' A second token of "No" marks a record with no saved state, and the element is left as it
        ' is.
        If Not line(1) = "No" Then
            For j As Integer = 1 To Fi.RowCount
                Fi(j - 1, 0) = CDbl(line(j))

                Fitemp(j - 1, 0) = Fi(j - 1, 0)
            Next
            For j As Integer = 1 To u.RowCount

                ' Displacements follow the four force values, so they start at token 5. Trial
                ' copies are set too, so a later update does not undo the load.
                u(j - 1, 0) = CDbl(line(j + Fi.RowCount))

                utemp(j - 1, 0) = u(j - 1, 0)
            Next
        End If

    End Sub

End Class
