' A two-node spring whose six degrees of freedom per node are uncoupled, each governed by its own
' uniaxial law. Element vectors have twelve entries: indices 0 to 5 belong to node i and 6 to 11
' to node j. Law k sees only the relative displacement du(k) - du(k+6). It fills the 2x2 stiffness
' block linking dofs k and k+6 and gives equal and opposite forces at those dofs. The force
' routines share the Fitemp buffer. update commits every law's state, and getStress reports each
' law's force for a zero argument.
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class UniaxialSpring6Dofs3D
    Inherits Element
    ''' <summary>
    ''' Index k pairs element dofs k and k+6. The constructor replaces this array with the caller's
    ''' array reference, so the laws are shared with the caller, and the array needs at least six
    ''' entries or the 0 to 5 loops fail.
    ''' </summary>
    Public UniaxialLaws(5) As uniaxialLaw
    ''' <summary>
    ''' Scratch force vector reused by every force routine and fully overwritten on each call before
    ''' being cloned into Fin.
    ''' </summary>
    Public Fitemp As New DenseMatrix(12, 1)
    Public T As New DenseMatrix(12, 12)
    ''' <summary>
    ''' Only the node ids are kept. Two nodes with six dofs each make the 12 by 12 local matrices
    ''' and 12 by 1 vectors indexed below.
    ''' </summary>
    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef uniaxLaws() As uniaxialLaw)
        ReDim nodesId(1)
        NumDofs = 6
        NumNodes = 2
        UniaxialLaws = uniaxLaws
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
    End Sub
    ''' <summary>
    ''' Modified Element Calculations for Multiyield Spring
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        ' Only the 24 entries on the k/k+6 blocks are written, so any other entry of Klocal keeps
        ' whatever value the caller passed in.
        Dim idisp As Double
        '###################################################
        'Populate elemental stiffness matrix
        '###################################################
        'First col of Matrix
        Klocal(0, 0) = UniaxialLaws(0).getK(du(0, 0) - du(6, 0))
        ' getK is evaluated four times per dof with the same relative displacement. For example,
        ' if it returns 5, rows and columns 0 and 6 get [[5,-5],[-5,5]], and equal motion of both
        ' nodes then produces no force.
        Klocal(0, 6) = -UniaxialLaws(0).getK(du(0, 0) - du(6, 0))
        Klocal(6, 0) = -UniaxialLaws(0).getK(du(0, 0) - du(6, 0))
        Klocal(6, 6) = UniaxialLaws(0).getK(du(0, 0) - du(6, 0))
        'Second col of Matrix
        Klocal(1, 1) = UniaxialLaws(1).getK(du(1, 0) - du(7, 0))
        Klocal(1, 7) = -UniaxialLaws(1).getK(du(1, 0) - du(7, 0))
        Klocal(7, 1) = -UniaxialLaws(1).getK(du(1, 0) - du(7, 0))
        Klocal(7, 7) = UniaxialLaws(1).getK(du(1, 0) - du(7, 0))
        'Third col of Matrix
        Klocal(2, 2) = UniaxialLaws(2).getK(du(2, 0) - du(8, 0))
        Klocal(2, 8) = -UniaxialLaws(2).getK(du(2, 0) - du(8, 0))
        Klocal(8, 2) = -UniaxialLaws(2).getK(du(2, 0) - du(8, 0))
        Klocal(8, 8) = UniaxialLaws(2).getK(du(2, 0) - du(8, 0))
        'Fourth col of Matrix
        Klocal(3, 3) = UniaxialLaws(3).getK(du(3, 0) - du(9, 0))
        Klocal(3, 9) = -UniaxialLaws(3).getK(du(3, 0) - du(9, 0))
        Klocal(9, 3) = -UniaxialLaws(3).getK(du(3, 0) - du(9, 0))
        Klocal(9, 9) = UniaxialLaws(3).getK(du(3, 0) - du(9, 0))
        'Fifth col of Matrix
        Klocal(4, 4) = UniaxialLaws(4).getK(du(4, 0) - du(10, 0))
        Klocal(4, 10) = -UniaxialLaws(4).getK(du(4, 0) - du(10, 0))
        Klocal(10, 4) = -UniaxialLaws(4).getK(du(4, 0) - du(10, 0))
        Klocal(10, 10) = UniaxialLaws(4).getK(du(4, 0) - du(10, 0))
        'Final col of Matrix
        Klocal(5, 5) = UniaxialLaws(5).getK(du(5, 0) - du(11, 0))
        Klocal(5, 11) = -UniaxialLaws(5).getK(du(5, 0) - du(11, 0))
        Klocal(11, 5) = -UniaxialLaws(5).getK(du(5, 0) - du(11, 0))
        Klocal(11, 11) = UniaxialLaws(5).getK(du(5, 0) - du(11, 0))
        'Update Stresses in the elemental model
        For i As Integer = 0 To 5
            ' The sign convention is node i minus node j. With du(0)=0.3 and du(6)=0.1, getF
            ' receives 0.2. Its result F goes to entry 0 and -F to entry 6, so the element's
            ' forces always sum to zero.
            idisp = du(i, 0) - du(i + 6, 0)
            Fitemp(i, 0) = UniaxialLaws(i).getF(idisp)
            Fitemp(i + 6, 0) = -Fitemp(i, 0)
        Next
        ' Cloning detaches Fin from Fitemp, so the next call's overwrite of Fitemp does not alter
        ' a Fin already handed back.
        Fin = Fitemp.Clone

    End Sub
    ''' <summary>
    ''' Elastic Stiffness for Multiyield Spring
    ''' </summary>
    Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim idisp As Double
        '###################################################
        'Populate elemental stiffness matrix
        '###################################################
        'First col of Matrix
        Klocal(0, 0) = UniaxialLaws(0).getKel
        ' Stiffness here comes from getKel and does not depend on du. The forces below still come
        ' from getF at the current relative displacement, so K and F need not be consistent.
        Klocal(0, 6) = -UniaxialLaws(0).getKel
        Klocal(6, 0) = -UniaxialLaws(0).getKel
        Klocal(6, 6) = UniaxialLaws(0).getKel
        'Second col of Matrix
        Klocal(1, 1) = UniaxialLaws(1).getKel
        Klocal(1, 7) = -UniaxialLaws(1).getKel
        Klocal(7, 1) = -UniaxialLaws(1).getKel
        Klocal(7, 7) = UniaxialLaws(1).getKel
        'Third col of Matrix
        Klocal(2, 2) = UniaxialLaws(2).getKel
        Klocal(2, 8) = -UniaxialLaws(2).getKel
        Klocal(8, 2) = -UniaxialLaws(2).getKel
        Klocal(8, 8) = UniaxialLaws(2).getKel
        'Fourth col of Matrix
        Klocal(3, 3) = UniaxialLaws(3).getKel
        Klocal(3, 9) = -UniaxialLaws(3).getKel
        Klocal(9, 3) = -UniaxialLaws(3).getKel
        Klocal(9, 9) = UniaxialLaws(3).getKel
        'Fifth col of Matrix
        Klocal(4, 4) = UniaxialLaws(4).getKel
        Klocal(4, 10) = -UniaxialLaws(4).getKel
        Klocal(10, 4) = -UniaxialLaws(4).getKel
        Klocal(10, 10) = UniaxialLaws(4).getKel
        'Final col of Matrix
        Klocal(5, 5) = UniaxialLaws(5).getKel
        Klocal(5, 11) = -UniaxialLaws(5).getKel
        Klocal(11, 5) = -UniaxialLaws(5).getKel
        Klocal(11, 11) = UniaxialLaws(5).getKel
        'Update Stresses in the elemental model
        For i As Integer = 0 To 5
            idisp = du(i, 0) - du(i + 6, 0)
            Fitemp(i, 0) = UniaxialLaws(i).getF(idisp)
            Fitemp(i + 6, 0) = -Fitemp(i, 0)
        Next
        Fin = Fitemp.Clone
    End Sub
    ''' <summary>
    ''' Elastic Stiffness for Multiyield Spring
    ''' </summary>
    Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
        '###################################################
        'Populate elemental stiffness matrix
        '###################################################
        'First col of Matrix
        Klocal(0, 0) = UniaxialLaws(0).getKel
        ' Stiffness only: no force is computed and Fitemp is left as it was.
        Klocal(0, 6) = -UniaxialLaws(0).getKel
        Klocal(6, 0) = -UniaxialLaws(0).getKel
        Klocal(6, 6) = UniaxialLaws(0).getKel
        'Second col of Matrix
        Klocal(1, 1) = UniaxialLaws(1).getKel
        Klocal(1, 7) = -UniaxialLaws(1).getKel
        Klocal(7, 1) = -UniaxialLaws(1).getKel
        Klocal(7, 7) = UniaxialLaws(1).getKel
        'Third col of Matrix
        Klocal(2, 2) = UniaxialLaws(2).getKel
        Klocal(2, 8) = -UniaxialLaws(2).getKel
        Klocal(8, 2) = -UniaxialLaws(2).getKel
        Klocal(8, 8) = UniaxialLaws(2).getKel
        'Fourth col of Matrix
        Klocal(3, 3) = UniaxialLaws(3).getKel
        Klocal(3, 9) = -UniaxialLaws(3).getKel
        Klocal(9, 3) = -UniaxialLaws(3).getKel
        Klocal(9, 9) = UniaxialLaws(3).getKel
        'Fifth col of Matrix
        Klocal(4, 4) = UniaxialLaws(4).getKel
        Klocal(4, 10) = -UniaxialLaws(4).getKel
        Klocal(10, 4) = -UniaxialLaws(4).getKel
        Klocal(10, 10) = UniaxialLaws(4).getKel
        'Final col of Matrix
        Klocal(5, 5) = UniaxialLaws(5).getKel
        Klocal(5, 11) = -UniaxialLaws(5).getKel
        Klocal(11, 5) = -UniaxialLaws(5).getKel
        Klocal(11, 11) = UniaxialLaws(5).getKel
    End Sub
    ''' <summary>
    ''' Modified Element Calculations for Multiyield Spring
    ''' </summary>
    Public Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim Klocal As New DenseMatrix(12, 12)
        Dim idisp As Double
        'Update Stresses in the elemental model
        For i As Integer = 0 To 5
            ' Same relative-displacement and equal-and-opposite rule as the stiffness-and-force
            ' routines, without touching Klocal.
            idisp = du(i, 0) - du(i + 6, 0)
            Fitemp(i, 0) = UniaxialLaws(i).getF(idisp)
            Fitemp(i + 6, 0) = -Fitemp(i, 0)
        Next
        Fin = Fitemp.Clone

    End Sub
    Public Overrides Sub update()
        For i As Integer = 0 To 5
            ' Forwards to each of the six laws in order. The element itself holds no state beyond
            ' Fitemp.
            UniaxialLaws(i).update()
        Next
    End Sub
    Overrides Sub getStress(ByVal outputfile, ByVal i)
        Dim stresses(5, 0) As Double
        Dim line As String
        'Get stress values from each uniaxial law
        For nstress = 0 To 5
            ' Each law is queried with a zero argument rather than a displacement taken from this
            ' element.
            stresses(nstress, 0) = UniaxialLaws(nstress).getF(0.0)
        Next
        line = ""
        For nstress = 1 To 6
            ' line starts empty and gains a leading space per value. For element index i=0 the
            ' output reads "1" followed by two spaces and then the six values separated by single
            ' spaces.
            line = line & " " & stresses(nstress - 1, 0)
        Next
        outputfile.WriteLine((i + 1) & " " & line)
    End Sub
    ''' <summary>
    ''' Writes nothing for this element and leaves the output stream untouched.
    ''' </summary>
    Overrides Sub getStressStrainState(ByVal outputfile, ByVal i)
    End Sub
    ''' <summary>
    ''' Reads nothing, so the reader's position is unchanged when this element is processed.
    ''' </summary>
    Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)
    End Sub
End Class
