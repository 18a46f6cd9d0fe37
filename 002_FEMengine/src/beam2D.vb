' Models a two-node plane frame element for an incremental solver, with three degrees of freedom
' per node: axial, transverse and rotation. The constructor builds the global-to-local rotation T
' from the node coordinates. The stiffness routines build the 6x6 local matrix, rotate it to
' global axes and add K·du to the committed force Fi to get a trial force Fitemp, which update
' later commits. Distributed loads are summed into end intensities and turned into equivalent
' nodal forces by GetEquivNodalForcesDist. Those forces are reported or subtracted by
' getDistributedLoad, getStress and returnForceContributiontoDOF, and the force state can be
' written out and read back as one line of values.
Imports System.Math
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class beam2D : Inherits Element
    Public mRi, mRj, sRi, sRj As Boolean
    ''' <summary>
    ''' Committed end forces in global axes: rows 0–2 are node i (x, y, moment) and rows 3–5 are
    ''' node j. Only update, changeStiffness and overwriteStressStrainState assign it.
    ''' </summary>
    Public Fi As New DenseMatrix(6, 1)
    ''' <summary>
    ''' Trial forces from the latest force calculation, always Fi plus K·du, so a repeated call in
    ''' the same step replaces the trial value rather than adding to it.
    ''' </summary>
    Public Fitemp As New DenseMatrix(6, 1)
    Public c, s As Double
    ''' <summary>
    ''' Block-diagonal rotation from global to local displacements. L, c, s and T are all set once,
    ''' in the constructor.
    ''' </summary>
    Private T As New DenseMatrix(6, 6)

    Public E, A, I As Double
    Public L As Double

    ''' <summary>
    ''' Load intensity at the node i end (index 0) and the node j end (index 1), summed by
    ''' addDistributedLoad. ExternalDispLoad is added to it wherever nodal forces are derived.
    ''' </summary>
    Public DistributedLoad(1) As Double
    Public ExternalDispLoad(1) As Double

    Public contractionTarget As Double

    Public rho As Double
    Public arayleigh As Double
    Public brayleigh As Double
    Public damping_Fdomain As Double


    Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByVal Eyoung As Double, ByVal A As Double, ByVal I As Double)
        hasDistributedLoad = True

        ReDim nodesId(1)

        NumDofs = 3
        NumNodes = 2

        E = Eyoung
        Me.A = A
        Me.I = I

        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId

        ' Coincident nodes give L = 0, and then c, s and every stiffness term become NaN.
        L = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2)



        elementType = 2

        ' Direction cosines of the axis from node i to node j; for example, nodes (0,0) and (3,4)
        ' give L = 5, c = 0.6 and s = 0.8.
        c = (nodej.x - nodei.x) / L
        s = (nodej.y - nodei.y) / L

        'create transformation matrix
        T.Item(0, 0) = c
        ' Each node's 3x3 block is [c s 0; -s c 0; 0 0 1], so local x runs along the member and
        ' rotations pass through unchanged.
        T.Item(0, 1) = s
        T.Item(1, 1) = c
        T.Item(1, 0) = -s
        T.Item(2, 2) = 1
        T.Item(3, 3) = c
        T.Item(3, 4) = s
        T.Item(4, 4) = c
        T.Item(4, 3) = -s
        T.Item(5, 5) = 1
    End Sub
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        ' Local frame stiffness: AE/L axial terms in rows 0 and 3, EI bending terms in rows 1, 2,
        ' 4 and 5. The same pattern is repeated in calculateStiffnessElastic and calculateForce,
        ' so any change must be made in all three.
        Klocal(0, 0) = A * E / L
        Klocal(0, 3) = -A * E / L
        Klocal(3, 0) = Klocal(0, 3)
        Klocal(1, 1) = 12 * E * I / L ^ 3
        Klocal(1, 2) = -6 * E * I / L ^ 2
        Klocal(2, 1) = Klocal(1, 2)
        Klocal(1, 4) = -12 * E * I / L ^ 3
        Klocal(4, 1) = Klocal(1, 4)
        Klocal(1, 5) = -6 * E * I / L ^ 2
        Klocal(5, 1) = Klocal(1, 5)
        Klocal(2, 2) = 4 * E * I / L
        Klocal(2, 4) = 6 * E * I / L ^ 2
        Klocal(4, 2) = Klocal(2, 4)
        Klocal(2, 5) = 2 * E * I / L
        Klocal(5, 2) = Klocal(2, 5)
        Klocal(3, 3) = A * E / L
        Klocal(4, 4) = 12 * E * I / L ^ 3
        Klocal(4, 5) = 6 * E * I / L ^ 2
        Klocal(5, 4) = Klocal(4, 5)
        Klocal(5, 5) = 4 * E * I / L

        'convert local stiffness to global stiffness
        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
        ' Klocal now holds the global matrix and reaches the caller through ByRef. du is taken
        ' relative to the state in Fi, so each trial force starts again from the committed forces.
        Fitemp = Fi.Add(Klocal.Multiply(du))

        ' A clone, so edits the caller makes to Fin leave Fitemp intact.
        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        ' The element is linear, so the elastic path is the same as the general one.
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)

        Klocal(0, 0) = A * E / L
        Klocal(0, 3) = -A * E / L
        Klocal(3, 0) = Klocal(0, 3)
        Klocal(1, 1) = 12 * E * I / L ^ 3
        Klocal(1, 2) = -6 * E * I / L ^ 2
        Klocal(2, 1) = Klocal(1, 2)
        Klocal(1, 4) = -12 * E * I / L ^ 3
        Klocal(4, 1) = Klocal(1, 4)
        Klocal(1, 5) = -6 * E * I / L ^ 2
        Klocal(5, 1) = Klocal(1, 5)
        Klocal(2, 2) = 4 * E * I / L
        Klocal(2, 4) = 6 * E * I / L ^ 2
        Klocal(4, 2) = Klocal(2, 4)
        Klocal(2, 5) = 2 * E * I / L
        Klocal(5, 2) = Klocal(2, 5)
        Klocal(3, 3) = A * E / L
        Klocal(4, 4) = 12 * E * I / L ^ 3
        Klocal(4, 5) = 6 * E * I / L ^ 2
        Klocal(5, 4) = Klocal(4, 5)
        Klocal(5, 5) = 4 * E * I / L

        'convert local stiffness to global stiffness
        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
    End Sub
    ''' <summary>
    ''' Uses its own stiffness matrix, so only the trial force reaches the caller; Fitemp is still
    ''' overwritten.
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim Klocal As New DenseMatrix(6, 6)
        Klocal(0, 0) = A * E / L
        Klocal(0, 3) = -A * E / L
        Klocal(3, 0) = Klocal(0, 3)
        Klocal(1, 1) = 12 * E * I / L ^ 3
        Klocal(1, 2) = -6 * E * I / L ^ 2
        Klocal(2, 1) = Klocal(1, 2)
        Klocal(1, 4) = -12 * E * I / L ^ 3
        Klocal(4, 1) = Klocal(1, 4)
        Klocal(1, 5) = -6 * E * I / L ^ 2
        Klocal(5, 1) = Klocal(1, 5)
        Klocal(2, 2) = 4 * E * I / L
        Klocal(2, 4) = 6 * E * I / L ^ 2
        Klocal(4, 2) = Klocal(2, 4)
        Klocal(2, 5) = 2 * E * I / L
        Klocal(5, 2) = Klocal(2, 5)
        Klocal(3, 3) = A * E / L
        Klocal(4, 4) = 12 * E * I / L ^ 3
        Klocal(4, 5) = 6 * E * I / L ^ 2
        Klocal(5, 4) = Klocal(4, 5)
        Klocal(5, 5) = 4 * E * I / L

        'convert local stiffness to global stiffness
        Klocal = T.TransposeThisAndMultiply(Klocal.Multiply(T))
        Fitemp = Fi.Add(Klocal.Multiply(du))

        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub update()
        ' Commits the trial force; without this call the next calculation starts again from the
        ' old Fi.
        Fi = Fitemp.Clone
    End Sub
    Public Overrides Sub editContraction(ByVal targetdisp As Double)
        contractionTarget = targetdisp
    End Sub
    Public Overrides Function getContractionLoad(ByVal Fforce As Double)
        Dim Fe As New DenseMatrix(6, 1)
        Fe = GetEquivNodalForcesDist(L, 0, L, DistributedLoad(0) + ExternalDispLoad(0), DistributedLoad(1) + ExternalDispLoad(1))

        ' Rotated by T as in getDistributedLoad, so the result is the same vector built from the
        ' summed intensities.
        Return T.Multiply(Fe)
    End Function
    ''' <summary>
    ''' Adds R-transpose·S·R into Q, with R 3x12, S 3x3 and Q 12x12. Q is not cleared first, so the
    ''' caller zeroes it when a plain product is wanted.
    ''' </summary>
    Public Sub RSR(ByRef Q(,) As Double, ByRef S(,) As Double, ByRef R(,) As Double)
        'PURPOSE:
        ' Accumulate the matrix product Q = R(transpose)SR into Q.

        Dim i As Integer, k As Integer, j As Integer
        ' Holds R-transpose·S (12x3) and starts at zero on each call, since VB zeroes local
        ' arrays.
        Dim DUM(11, 2) As Double

        ' STEP 1 - Calculate matrix products DUM = (R(T))S.
        'Since R is a sparse matrix, the accumulation is
        'skipped where R[j, i] is zero.

        For i = 0 To 11
            For k = 0 To 2
                For j = 0 To 2
                    If R(j, i) <> 0.0 Then
                        DUM(i, k) = DUM(i, k) + R(j, i) * S(j, k)
                    End If
                Next j
            Next k
        Next i

        ' STEP 2 - Calculate matrix Q = (DUM)R.
        'Since R is a sparse matrix (see note in step 1), logic
        'is included to skip the accumulation process if R[i, k]
        'is zero.

        For k = 0 To 11
            For i = 0 To 2
                For j = 0 To 11
                    If R(i, k) <> 0.0 Then
                        Q(j, k) = Q(j, k) + DUM(j, i) * R(i, k)
                    End If
                Next j
            Next i
        Next k
    End Sub
    ''' <summary>
    ''' Gives 0 for a node not on this element or a dofid outside 0 to 2. It reads committed Fi, not
    ''' trial Fitemp, less the nodal share of the element's distributed load while the element is on.
    ''' </summary>
    Public Overrides Function returnForceContributiontoDOF(ByVal nodeid As Integer, ByVal dofid As Integer) As Double

        Dim Resf As Double
        Dim Fi As DenseMatrix = If(isElementOn, Me.Fi - CType(getDistributedLoad(), DenseMatrix), Me.Fi)
        If nodeid = nodesId(0) Then
            If dofid = 0 Then
                Resf = Fi.Item(0, 0)
            ElseIf dofid = 1 Then
                Resf = Fi.Item(1, 0)
            ElseIf dofid = 2 Then
                Resf = Fi.Item(2, 0)
            Else
                GoTo msh
            End If
        ElseIf nodeid = nodesId(1) Then
            If dofid = 0 Then
                Resf = Fi.Item(3, 0)
            ElseIf dofid = 1 Then
                Resf = Fi.Item(4, 0)
            ElseIf dofid = 2 Then
                Resf = Fi.Item(5, 0)
            Else
                GoTo msh
            End If
        Else
            Resf = 0
        End If
        Return Resf
msh:
        Resf = 0
        Return Resf
    End Function

    Public Overrides Sub changeStiffness(ByVal StiffnessValue As Double)
        ' Scales the trial forces by new over old modulus, then commits them. For example, E = 200
        ' with StiffnessValue = 100 halves each force; if E is zero the ratio is infinite or NaN.
        For k As Integer = 0 To Fitemp.RowCount - 1
            Fitemp.Item(k, 0) = Fitemp.Item(k, 0) * StiffnessValue / E
        Next
        E = StiffnessValue
        Fi = Fitemp.Clone
    End Sub
    Public Overrides Sub getStress(ByVal outputfile As Object, ByVal i As Object)

        Dim s As Matrix(Of Double)

        Dim Fe As New DenseMatrix(6, 1)
        Fe = GetEquivNodalForcesDist(L, 0, L, DistributedLoad(0) + ExternalDispLoad(0), DistributedLoad(1) + ExternalDispLoad(1))
        ' Takes the load share off the committed global forces and rotates the result to local
        ' axes, giving axial force, shear and moment at each end.
        s = T.Multiply(Fi - T.Multiply(Fe))

        Dim sline As String = ""
        For j = 1 To s.RowCount
            sline = sline & " " & s(j - 1, 0)
        Next
        ' Line format is the element number (i + 1) followed by the six values. outputfile is
        ' late-bound and needs only a WriteLine method.
        outputfile.WriteLine(i + 1 & " " & sline)
    End Sub
    Public Overrides Sub getStressStrainState(ByVal outputfile As Object, ByVal i As Object)
        Dim sline = ""
        ' Writes the committed global forces in the format that overwriteStressStrainState reads
        ' back.
        For j = 1 To Fi.RowCount
            sline = sline & " " & Fi(j - 1, 0)
        Next
        outputfile.WriteLine(i + 1 & " " & sline)
    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
        Dim arrtemp() As String = sr.ReadLine().Split({" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
        ' Token 0 is the element number and is skipped, and a second token of "No" leaves the
        ' state untouched. Otherwise tokens 1 onward are converted to Double and fill both Fi and
        ' Fitemp, so committed and trial forces agree.
        If arrtemp(1) <> "No" Then
            For j = 1 To arrtemp.GetUpperBound(0)
                Fi(j - 1, 0) = arrtemp(j)
                Fitemp(j - 1, 0) = Fi(j - 1, 0)
            Next
        End If
    End Sub
    Public Overrides Sub clearDistributedLoad()
        ExternalDispLoad(0) = 0
        ExternalDispLoad(1) = 0
        DistributedLoad(0) = 0
        DistributedLoad(1) = 0

        ' leftLoad and Rightload are inherited sign-split tallies kept by addDistributedLoad,
        ' reset here together with the intensities.
        leftLoad(0) = 0
        Rightload(0) = 0
        leftLoad(1) = 0
        Rightload(1) = 0
    End Sub
    Public Overrides Function getDistributedLoad()
        Dim Fe As New DenseMatrix(6, 1)
        Fe = GetEquivNodalForcesDist(L, 0, L, DistributedLoad(0) + ExternalDispLoad(0), DistributedLoad(1) + ExternalDispLoad(1))
        ' Turned by T, not its transpose: the wall loads that part 003 writes (trapezoidload) take this direction.
        Return T.Multiply(Fe)
    End Function
    Public Overrides Sub addDistributedLoad(ByVal p1 As Double, ByVal p2 As Double)
        DistributedLoad(0) = DistributedLoad(0) + p1
        DistributedLoad(1) = DistributedLoad(1) + p2
        ' Positive parts go to leftLoad, and zero or negative parts to Rightload. For example, p1
        ' = -3 adds -3 to Rightload(0) and nothing to leftLoad(0).
        If p1 > 0 Then
            leftLoad(0) = leftLoad(0) + p1
        Else
            Rightload(0) = Rightload(0) + p1
        End If
        If p2 > 0 Then
            leftLoad(1) = leftLoad(1) + p2
        Else
            Rightload(1) = Rightload(1) + p2
        End If
    End Sub
    Public Overrides Sub addexternalDistributedLoad(ByVal p1 As Double, ByVal p2 As Double)
        ' Not split into leftLoad and Rightload; the force routines add it to DistributedLoad.
        ExternalDispLoad(0) = ExternalDispLoad(0) + p1
        ExternalDispLoad(1) = ExternalDispLoad(1) + p2
    End Sub
    ''' <summary>
    ''' Fixed-end forces of a load varying linearly from w1 at x1 to w2 at x2 on a span of length l,
    ''' found by the force method. It takes the simply supported reactions, then the end rotations,
    ''' then the end moments that cancel them. Work is in Single precision, and rows 0 and 3 (axial)
    ''' stay zero.
    ''' </summary>
    Public Function GetEquivNodalForcesDist(ByVal l, ByRef x1, ByRef x2, ByRef w1, ByRef w2)
        Dim Fe As New DenseMatrix(6, 1)

        Dim xa = CSng(x1)
        Dim xb As Single
        xb = CSng(l - xa - xb)
        Dim dx = CSng(x2 - x1)
        Dim x, thetaA, thetaB, RA As Single
        ' Simply supported reactions from moments about node i. For a full-length uniform load (xa
        ' = 0, dx = l, w1 = w2 = w), RB = -w·l/2 and RA = -w·l - RB = -w·l/2.
        Dim RB As Single = -(w1 * dx * (dx / 2 + xa) + (w2 - w1) * dx / 2 * (2 * dx / 3 + xa)) / l
        RA = -(w1 + (w2 - w1) / 2) * dx - RB

        'end rotation at node i of the simply supported span
        thetaA = 0
        ' Each rotation sums a piecewise antiderivative evaluated over 0 to xa, xa to xa + dx, and
        ' xa + dx to l. EI is left out here and in the flexibilities below, so the end moments do
        ' not depend on it.
        x = xa
        thetaA = thetaA + RA * x ^ 3 / (3 * l)
        x = 0
        thetaA = thetaA - RA * x ^ 3 / (3 * l)
        x = xa + dx
        thetaA = thetaA + x ^ 2 * ((w1 - w2) * (10 * xa ^ 3 - 20 * xa ^ 2 * x + 15 * xa * x ^ 2 - 4 * x ^ 3) + 5 * dx * (6 * xa ^ 2 * w1 - 8 * xa * w1 * x + x * (8 * RA + 3 * w1 * x))) / (120 * dx * l)
        x = xa
        thetaA = thetaA - x ^ 2 * ((w1 - w2) * (10 * xa ^ 3 - 20 * xa ^ 2 * x + 15 * xa * x ^ 2 - 4 * x ^ 3) + 5 * dx * (6 * xa ^ 2 * w1 - 8 * xa * w1 * x + x * (8 * RA + 3 * w1 * x))) / (120 * dx * l)
        x = CSng(l)
        thetaA = thetaA + (-(dx * (3 * xa * (w1 + w2) + dx * (w1 + 2 * w2)) * x ^ 2) / 2 + (2 * RA + dx * (w1 + w2)) * x ^ 3) / (6 * l)
        x = xa + dx
        thetaA = thetaA - (-(dx * (3 * xa * (w1 + w2) + dx * (w1 + 2 * w2)) * x ^ 2) / 2 + (2 * RA + dx * (w1 + w2)) * x ^ 3) / (6 * l)

        'end rotation at node j of the simply supported span
        thetaB = 0
        x = xa
        thetaB = thetaB + RA * (3 * l - 2 * x) * x ^ 2 / (6 * l)
        x = 0
        thetaB = thetaB - RA * (3 * l - 2 * x) * x ^ 2 / (6 * l)
        x = xa + dx
        thetaB = thetaB + x * (5 * dx * (4 * l * (3 * xa ^ 2 * w1 + 3 * RA * x - 3 * xa * w1 * x + w1 * x ^ 2) - x * (6 * xa ^ 2 * w1 + 8 * RA * x - 8 * xa * w1 * x + 3 * w1 * x ^ 2)) + (w1 - w2) * (-5 * l * (-4 * xa ^ 3 + 6 * xa ^ 2 * x - 4 * xa * x ^ 2 + x ^ 3) + x * (-10 * xa ^ 3 + 20 * xa ^ 2 * x - 15 * xa * x ^ 2 + 4 * x ^ 3))) / (120 * dx * l)
        x = xa
        thetaB = thetaB - x * (5 * dx * (4 * l * (3 * xa ^ 2 * w1 + 3 * RA * x - 3 * xa * w1 * x + w1 * x ^ 2) - x * (6 * xa ^ 2 * w1 + 8 * RA * x - 8 * xa * w1 * x + 3 * w1 * x ^ 2)) + (w1 - w2) * (-5 * l * (-4 * xa ^ 3 + 6 * xa ^ 2 * x - 4 * xa * x ^ 2 + x ^ 3) + x * (-10 * xa ^ 3 + 20 * xa ^ 2 * x - 15 * xa * x ^ 2 + 4 * x ^ 3))) / (120 * dx * l)
        x = CSng(l)
        thetaB = thetaB + -(x * (dx ^ 2 * (w1 + 2 * w2) * (2 * l - x) + 2 * RA * x * (-3 * l + 2 * x) + dx * (w1 + w2) * (6 * l * xa - 3 * l * x - 3 * xa * x + 2 * x ^ 2))) / (12 * l)
        x = xa + dx
        thetaB = thetaB - -(x * (dx ^ 2 * (w1 + 2 * w2) * (2 * l - x) + 2 * RA * x * (-3 * l + 2 * x) + dx * (w1 + w2) * (6 * l * xa - 3 * l * x - 3 * xa * x + 2 * x ^ 2))) / (12 * l)

        'fixed end moments from compatibility of end rotations
        Dim fAA As Single = l / 3
        Dim fAB As Single = l / 6
        Dim fBB As Single = l / 3
        Dim MA As Single
        ' MB comes from eliminating MA between the two compatibility equations; MA is then
        ' back-substituted from fAB·MA + fBB·MB = -thetaA.
        Dim MB As Single = (fAA * thetaA / fAB - thetaB) / (fAB - fAA * fBB / fAB)
        MA = (-fBB * MB - thetaA) / fAB

        ' The end moments change each shear by (MB - MA)/l with opposite signs at the two ends,
        ' and node j's moment is stored with its sign flipped.
        Fe(1, 0) = RA + (MB - MA) / l
        Fe(2, 0) = MA
        Fe(4, 0) = RB - (MB - MA) / l
        Fe(5, 0) = -MB
        Return Fe
    End Function
End Class
