Imports System.IO
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class BoundarySpringDashpot3D
  Inherits Element
  Public Fi As New DenseMatrix(3, 1)
  Public Fitemp As New DenseMatrix(3, 1)
  Public Kx, Ky, Kz, Cx, Cy, Cz As Double


  Public Sub New(ByRef nodei As node2d, ByRef Kx As Double, ByRef Ky As Double, ByRef Kz As Double, ByRef Cx As Double, ByRef Cy As Double, ByRef Cz As Double)
    MyBase.New()
    OnlyDynamic = True
    ReDim nodesId(1)
    NumDofs = 3
    NumNodes = 1
    nodesId(0) = nodei.nodeId


    Me.Kx = Kx
    Me.Ky = Ky
    Me.Kz = Kz
    Me.Cx = Cx
    Me.Cy = Cy
    Me.Cz = Cz


  End Sub


  ''' <summary>
  ''' Compute Local Stiffness Matrix and Force vector
  ''' </summary>
  ''' <param name="du"> Delta u: Increemntal displacement vector</param>
  ''' <param name="Klocal">Local Stiffness Matrix</param>
  ''' <param name="Fin">Internal Force Vector</param>
  ''' <remarks></remarks>
  Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)


    ' Only the diagonal is written, so any off-diagonal values in the Klocal passed in stay as
    ' they are.
    Klocal(0, 0) = Kx
    Klocal(1, 1) = Ky
    Klocal(2, 2) = Kz
    ' Trial force is the committed force plus the stiffness times the increment, so du must be
    ' measured from the last committed state. For example, Kx = 100, Fi(0) = 5 and du(0) = 0.01
    ' give 6. Fi is left alone until update.
    Fitemp = DirectCast(Fi.Add(Klocal.Multiply(du)), DenseMatrix)

    Fin = Fitemp.Clone
  End Sub
  Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
    calculateStiffnessForce(du, Klocal, Fin)
  End Sub

  Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)
    Klocal(0, 0) = Kx
    Klocal(1, 1) = Ky
    Klocal(2, 2) = Kz
  End Sub
  ''' <summary>
  ''' Compute Force Vector Only
  ''' </summary>
  ''' <param name="du"></param>
  ''' <param name="Fin"></param>
  ''' <remarks></remarks>
  Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)


    Dim Klocal As New DenseMatrix(3, 3)
    Klocal(0, 0) = Kx
    Klocal(1, 1) = Ky
    Klocal(2, 2) = Kz

    Fitemp = DirectCast(Fi.Add(Klocal.Multiply(du)), DenseMatrix)

    Fin = Fitemp.Clone
  End Sub
  Overrides Sub update()
    ' Commits the trial force; until this runs, repeated force calls within a step all start from
    ' the same Fi.
    Fi = Fitemp.Clone
  End Sub


  ''' <summary>
  ''' Write Stress to stress file
  ''' </summary>
  ''' <param name="outputfile">Output file name</param>
  ''' <param name="i">Element Number for information</param>
  ''' <remarks></remarks>
  Overrides Sub getStress(ByVal outputfile, ByVal i)
    Dim lineo As String = ""

    For m = 1 To Fi.RowCount

      lineo = lineo + " " + CStr(Fi(m - 1, 0))
    Next m
    ' Element number is written 1-based, followed by the committed force components.
    outputfile.writeline(i + 1 & " " & lineo)
  End Sub

  Overrides Sub getStressStrainState(outputfile As Object, i As Object)
    Dim lineo As String = ""


    For m = 1 To Fi.RowCount

      lineo = lineo + " " + CStr(Fi(m - 1, 0))
    Next m
    outputfile.writeline(i + 1 & " " & lineo)
  End Sub

  Overrides Sub overwriteStressStrainState(ByRef sr As StreamReader)
    Dim line As String() = sr.ReadLine().Split(New String() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)


    ' Token 0 is the element number written by getStress, and a second token of "No" leaves the
    ' force state untouched.
    If line(1) <> "No" Then
      For i = 1 To line.GetUpperBound(0)
        Fi(i - 1, 0) = CDbl(line(i))
        ' Fitemp is set too, so a later update before any force call keeps the loaded values.
        Fitemp(i - 1, 0) = Fi(i - 1, 0)
      Next

    End If
  End Sub

  ''' <summary>
  ''' Return Mass Matrix Item
  ''' </summary>
  ''' <param name="i"></param>
  ''' <param name="j"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Overrides Function getMassMatrix(i As Integer, j As Integer) As Double

    ' The element adds no mass.
    getMassMatrix = 0.0

  End Function
  ''' <summary>
  ''' Return Damping Matrix Item
  ''' </summary>
  ''' <param name="i"></param>
  ''' <param name="j"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Overrides Function getDampingMatrix(i As Integer, j As Integer) As Double

    'Damping Matrix
    'if node i = node j and ndofs i= ndofs j

    If i = j And i = 0 Then
      getDampingMatrix = Cx
    ElseIf i = j And i = 1 Then
      getDampingMatrix = Cy
    ElseIf i = j And i = 2 Then
      getDampingMatrix = Cz
    Else
      getDampingMatrix = 0.0
    End If

  End Function
End Class
