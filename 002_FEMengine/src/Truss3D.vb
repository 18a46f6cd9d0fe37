''' <summary>
''' Models a two-node axial bar in 3D with three translational degrees of freedom per node, giving
''' six global components. The solver asks it for a tangent stiffness and internal force from a
''' trial increment du. Trial results go into utemp and Fitemp, and update() commits them to u and
''' Fi. During the installation stage the internal force is only the ramped prestress, P times
''' prestressCoefficient. After that stage, the prestress enters as an equivalent axial elongation
''' added to the displacements.
''' </summary>
Public Class Truss3D
    Inherits Element
    Public NoTension As Boolean = False
    ''' <summary>
    ''' Fi holds the committed internal nodal forces and Fitemp the trial ones; update() copies
    ''' Fitemp into Fi.
    ''' </summary>
    Public Fi As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)
    Public Fitemp As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)

    ''' <summary>
    ''' Each row projects one node's three global displacements onto the unit bar axis, so T times a
    ''' six-component vector gives the two axial components.
    ''' </summary>
    Private T As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 6)

    ''' <summary>
    ''' u is the committed global displacement vector; utemp is u plus the latest du.
    ''' </summary>
    Public u, utemp As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)
    Public E, A, L As Double
    Public InstalationStage As Boolean = False
    ''' <summary>
    ''' prestressedForce is the axial force P; prestressCoefficient scales it while the installation
    ''' stage ramps it up.
    ''' </summary>
    Public prestressedForce As Double
    Public prestressCoefficient As Double = 1.0
    'Prestressed force

    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Eyoung As Double, ByRef A As Double, Optional ByVal notension As Boolean = False)
        'The constructor of the Bar element
        ReDim nodesId(1)
        ' Three degrees of freedom per node, two nodes, matching the six columns of T.
        NumDofs = 3
        NumNodes = 2

        E = Eyoung
        Me.A = A
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId

        L = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)

        elementType = 3

        Dim C, S, F As Double

        ' C, S and F are direction cosines, so C²+S²+F²=1 and T·Tᵀ is the 2×2 identity.
        C = (nodej.x - nodei.x) / L
        S = (nodej.y - nodei.y) / L
        F = (nodej.z - nodei.z) / L

        'Transition Matrix creation
        T(0, 0) = C
        T(0, 1) = S
        T(0, 2) = F

        T(1, 3) = C
        T(1, 4) = S
        T(1, 5) = F

        NoTension = notension

    End Sub

    'NEW STUFF********************************************************************************************


    Public Overrides Sub calculateStiffnessForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)


        ' c is the axial stiffness AE/L.
        Dim c As Double = (A * E / L)

        ' In the installation stage only Fin and Fitemp are written; Klocal and utemp keep
        ' whatever they held.
        If InstalationStage Then
            Dim pre As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)
            pre(0, 0) = -prestressCoefficient * prestressedForce
            pre(1, 0) = +prestressCoefficient * prestressedForce

            ' Node i gets -coef·P and node j gets +coef·P along the axis, turned into global
            ' components by Tᵀ.
            Fin = T.TransposeThisAndMultiply(pre)

            Fitemp = Fin.Clone
        Else

            utemp = u.Add(du)

            Dim h As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)

            ' h is the end-j axial offset that produces force P, since P/c = PL/(AE); for example
            ' P=10 and c=100 give 0.1.
            h(1, 0) = prestressedForce / c

            ' T·w = h because T·Tᵀ = I, so w adds exactly that axial offset in global coordinates.
            Dim w As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = T.TransposeThisAndMultiply(h)

            'Goal: Create Stiffness Matrix from applied Load

            Dim Ncoeff As Double = 1.0
            If NoTension Then
                ' The bracket is the total axial elongation, end j minus end i, including the
                ' prestress offset. When it is positive, all stiffness terms are scaled to 1e-5 of
                ' their value.
                If (T.Multiply(utemp.Add(w)))(1, 0) - (T.Multiply(utemp.Add(w)))(0, 0) > 0 Then
                    Ncoeff = 1.0E-5
                End If
            End If

            Dim Ktruss As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
            Ktruss(0, 0) = Ncoeff * c
            Ktruss(0, 1) = Ncoeff * -c
            Ktruss(1, 0) = Ncoeff * -c
            Ktruss(1, 1) = Ncoeff * c

            ' This is Tᵀ·[[c,-c],[-c,c]]·T, the 6×6 global stiffness, symmetric and singular along
            ' rigid motions.
            Klocal = T.TransposeThisAndMultiply(Ktruss * T)

            ' With utemp = 0 this gives Klocal·w = Tᵀ·[-P, P], the same force as a finished
            ' installation stage with coefficient 1. With the example above: c·0.1 = 10.
            Fin = Klocal.Multiply((utemp.Add(w)))

            Fitemp = Fin.Clone
        End If


    End Sub
    ''' <summary>
    ''' The elastic variant runs the same computation as calculateStiffnessForce.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        'Truss convergance problems when intending to solve stability with Newton-Riphson even with substepping 
        'due to the fact that large rotations on the Afinity matrix for small stiffness values on the
        'first iteration of the solver tend to reduce the stiffness values and "move" its two branches on the "negative"
        'curve.
        'If Not above strategy works fine for the stability tests, then the following stategy should be used
        'truncating the stiffness and the internal nodal force before and after convergence.
        'Goal: Create and pass Stiffness Matrix and internal nodal forces at the solver to 
        calculateStiffnessForce(du, Klocal, Fin)

    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)

        Dim c As Double = (A * E / L)
        ' The stiffness here ignores NoTension. In the installation stage Klocal is left
        ' unchanged.
        If Not InstalationStage Then
            Dim Ncoeff As Double = 1.0

            Dim Ktruss As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
            Ktruss(0, 0) = Ncoeff * c
            Ktruss(0, 1) = Ncoeff * -c
            Ktruss(1, 0) = Ncoeff * -c
            Ktruss(1, 1) = Ncoeff * c

            Klocal = T.TransposeThisAndMultiply(Ktruss * T)
        End If


    End Sub
    'NEW STUFF********************************************************************************************

    Public Overrides Sub calculateForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)

        Dim Klocal As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 6)
        Dim c As Double = (A * E / L)
        ' This mirrors calculateStiffnessForce but discards the stiffness and returns only Fin.
        If InstalationStage Then
            Dim pre As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)
            pre(0, 0) = -prestressCoefficient * prestressedForce
            pre(1, 0) = +prestressCoefficient * prestressedForce

            Fin = T.TransposeThisAndMultiply(pre)

            Fitemp = Fin.Clone


        Else

            utemp = u.Add(du)


            Dim h As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 1)

            'heloper Matrix
            h(1, 0) = prestressedForce / c
            'helper Vector
            Dim w As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = T.TransposeThisAndMultiply(h)

            'Goal: Create Stiffness Matrix from applied Load

            Dim Ncoeff As Double = 1.0
            If NoTension Then
                If (T.Multiply(utemp.Add(w)))(1, 0) - (T.Multiply(utemp.Add(w)))(0, 0) > 0 Then
                    Ncoeff = 1.0E-5
                End If
            End If

            Dim Ktruss As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(2, 2)
            Ktruss(0, 0) = Ncoeff * c
            Ktruss(0, 1) = Ncoeff * -c
            Ktruss(1, 0) = Ncoeff * -c
            Ktruss(1, 1) = Ncoeff * c

            Klocal = T.TransposeThisAndMultiply(Ktruss * T)


            Fin = Klocal.Multiply(utemp.Add(w))

            Fitemp = Fin.Clone
        End If
    End Sub
    Public Overrides Sub update()

        ' Commits the trial state; both copies are clones, so later trials do not alias the
        ' committed matrices.
        u = utemp.Clone
        Fi = Fitemp.Clone
        ' Rounding to seven decimals lets a ramp that ends at 0.9999999… still close the
        ' installation stage.
        If InstalationStage And Math.Round(prestressCoefficient, 7) >= 1 Then
            InstalationStage = False
        End If

    End Sub
    ''' <summary>
    ''' The coefficient is applied only during the installation stage; at other times coef is
    ''' ignored.
    ''' </summary>
    Public Overrides Sub SubstepCoeffcicient(ByVal coef As Object)
        If InstalationStage Then
            prestressCoefficient = CDbl(coef)
        End If
    End Sub
    Public Overrides Sub getStress(ByVal outputfile As Object, ByVal i As Object)

        ' Projects the committed nodal forces onto the axis, giving two values; for a bar carrying
        ' tension P they are -P and P.
        Dim s As MathNet.Numerics.LinearAlgebra.Matrix(Of Double) = T * Fi

        Dim stringtowrite As String = ""

        For o As Integer = 1 To s.RowCount
            stringtowrite = stringtowrite + " " + CStr(s(o - 1, 0))
        Next

        ' Writes the element index plus one, followed by the values.
        outputfile.WriteLine(i + 1 & " " & stringtowrite)

    End Sub
    Public Overrides Sub changeInstalationStage(ByVal bo As Boolean)
        InstalationStage = bo
    End Sub
    Public Overrides Sub changeprestressedForce(ByVal val As Double)
        prestressedForce = val
    End Sub
    Public Overrides Sub getStressStrainState(ByVal outputfile As Object, ByVal i As Object)


        Dim stringtowrite As String = ""

        ' The record holds the six force components and then the six displacement components, the
        ' layout that overwriteStressStrainState reads back.
        For o As Integer = 1 To Fi.RowCount
            stringtowrite = stringtowrite + " " + CStr(Fi(o - 1, 0))
        Next
        For o As Integer = 1 To u.RowCount
            stringtowrite = stringtowrite + " " + CStr(u(o - 1, 0))
        Next
        outputfile.WriteLine(i + 1 & " " & stringtowrite)

    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        ' Token 0 is the element index, tokens 1–6 are the forces and tokens 7–12 are the
        ' displacements.
        Dim line As String() = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' A record whose second token is "No" leaves the state unchanged.
        If Not line(1) = "No" Then
            For o As Integer = 1 To Fi.RowCount
                Fi(o - 1, 0) = CDbl(line(o))
                Fitemp(o - 1, 0) = Fi(o - 1, 0)
            Next
            For o As Integer = 1 To u.RowCount
                ' Both the committed and trial copies are set, so the next calculation starts from
                ' the restored state.
                u(o - 1, 0) = CDbl(line(o + Fi.RowCount))
                utemp(o - 1, 0) = u(o - 1, 0)
            Next
        End If
    End Sub
End Class
