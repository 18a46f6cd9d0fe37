' Builds shared numeric tables for a six-node quadratic triangle and for stress-vector algebra.
' parametrizeConstants fills them and must run before any of them are read, because Nbod, Nq,
' Nqksi, Nqhta, mNq and Nq7 stay Nothing until it does. The shape functions and their ksi/hta
' derivatives are sampled at three interior points, and the shape functions again at seven
' weighted points.
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.Math

Module ConstantValues

 Public Nqksi(0 To 2) As DenseVector
 Public Nqhta(0 To 2) As DenseVector
 Public Nq(0 To 2) As DenseVector
 Public Nq7(0 To 6) As DenseVector
 Public wq7(0 To 6) As Double
 Public mNq(0 To 2) As DenseMatrix
 Public Nbod1 As New DenseVector(New Double() {0.0893, -0.122, -0.122, 0.488, 0.1786, 0.488})
 Public Nbod2 As New DenseVector(New Double() {0.0, 0.4553, -0.122, 0.0, 0.6667, 0.0})
 Public Nbod3 As New DenseVector(New Double() {0.0, -0.122, 0.4553, 0.0, 0.6667, 0.0})
 Public Nbod4 As New DenseVector(New Double() {1.244016936, 0.4553, 0.4553, -1.8214, 2.488, -1.8214})
 Public Nbod(0 To 3) As DenseVector
 Public FOID As New DenseMatrix(3, 3)
 Public SOPID As New DenseVector(3)
 Public DEVPRJ As New DenseMatrix(3, 3)
 Public SOPID3D As New DenseVector(6)
 Public DEVPRJ3D As New DenseMatrix(6, 6)

 Public Id As New DenseMatrix(6, 6)
 Public IdentityV3 As New DenseMatrix(3, 3)
 Public Sub parametrizeConstants()
     Nbod(0) = Nbod1
     Nbod(1) = Nbod2
     Nbod(2) = Nbod3
     Nbod(3) = Nbod4

     FOID(0, 0) = 1
     FOID(1, 1) = 1
     FOID(2, 2) = 0.5
     SOPID(0) = 1
     SOPID(1) = 1
     DEVPRJ(0, 0) = 2 / 3
     DEVPRJ(1, 0) = -1 / 3
     DEVPRJ(0, 1) = -1 / 3
     DEVPRJ(1, 1) = 2 / 3
     DEVPRJ(2, 2) = 0.5
     SOPID(0) = 1
     SOPID(1) = 1
     SOPID(2) = 0
     ' Same construction over the three normal components, so (3, 0, 0) becomes its deviator (2,
     ' -1, -1); the shear diagonal entries are 1/2.
     DEVPRJ3D(0, 0) = 2 / 3
     DEVPRJ3D(1, 0) = -1 / 3
     DEVPRJ3D(0, 1) = -1 / 3
     DEVPRJ3D(1, 1) = 2 / 3
     DEVPRJ3D(2, 0) = -1 / 3
     DEVPRJ3D(0, 2) = -1 / 3
     DEVPRJ3D(2, 2) = 2 / 3
     DEVPRJ3D(1, 2) = -1 / 3
     DEVPRJ3D(2, 1) = -1 / 3
     DEVPRJ3D(3, 3) = 1 / 2
     DEVPRJ3D(4, 4) = 1 / 2
     DEVPRJ3D(5, 5) = 1 / 2
     ' Id receives exactly the entries of DEVPRJ3D, not the identity; IdentityV3 below is the 3×3
     ' identity.
     Id(0, 0) = 2 / 3
     Id(1, 0) = -1 / 3
     Id(2, 0) = -1 / 3
     Id(0, 1) = -1 / 3
     Id(1, 2) = -1 / 3
     Id(2, 1) = -1 / 3
     Id(0, 2) = -1 / 3
     Id(1, 1) = 2 / 3
     Id(2, 2) = 2 / 3
     Id(3, 3) = 1 / 2
     Id(4, 4) = 1 / 2
     Id(5, 5) = 1 / 2

     IdentityV3(0, 0) = 1
     IdentityV3(1, 1) = 1
     IdentityV3(2, 2) = 1

     ' Sample points (ksi, hta) are (1/6, 2/3), (1/6, 1/6) and (2/3, 1/6). Nqksi and Nqhta are the
     ' ksi and hta derivatives of Nq, whose nodes are the corners (0,0), (1,0), (0,1), then the
     ' midsides 0-1, 1-2, 2-0. At the first point Nq = (-1/9, -1/9, 2/9, 1/9, 4/9, 4/9), which
     ' sums to 1.
     Dim ksic() As Double = New Double() {1 / 6, 1 / 6, 2 / 3}
     Dim hta1c() As Double = New Double() {2 / 3, 1 / 6, 1 / 6}
     For i As Integer = 0 To 2
         Dim ksi As Double = ksic(i)
         Dim hta As Double = hta1c(i)
         Nqksi(i) = New DenseVector(New Double() {4 * hta + 4 * ksi - 3, 4 * ksi - 1, 0, -4 * hta - 8 * ksi + 4, 4 * hta, -4 * hta})
         Nqhta(i) = New DenseVector(New Double() {4 * hta + 4 * ksi - 3, 0, 4 * hta - 1, -4 * ksi, 4 * ksi, -4 * ksi - 8 * hta + 4})
         Nq(i) = New DenseVector(New Double() {(1 - ksi - hta) * (1 - 2 * ksi - 2 * hta), ksi * (2 * ksi - 1), hta * (2 * hta - 1), 4 * ksi * (1 - ksi - hta), 4 * ksi * hta, 4 * hta * (1 - ksi - hta)})
         ' Rows 0 and 1 both repeat Nq; row 2 stays zero.
         mNq(i) = New DenseMatrix(3, 6)
         For j As Integer = 0 To 5
             mNq(i)(0, j) = Nq(i)(j)
             mNq(i)(1, j) = Nq(i)(j)
         Next
     Next

     ksic = New Double() {0.1012865073235, 0.7974269853531, 0.1012865073235, 0.4701420641051, 0.4701420641051, 0.0597158717898, 0.3333333333333}
     hta1c = New Double() {0.1012865073235, 0.1012865073235, 0.7974269853531, 0.0597158717898, 0.4701420641051, 0.4701420641051, 0.3333333333333}
     ' The seven weights sum to 1: three of 0.12594, three of 0.13239, plus 0.225.
     wq7 = New Double() {0.1259391805448, 0.1259391805448, 0.1259391805448, 0.1323941527885, 0.1323941527885, 0.1323941527885, 0.225}

     For i As Integer = 0 To 6
         Dim ksi As Double = ksic(i)
         Dim hta As Double = hta1c(i)
         Nq7(i) = New DenseVector(New Double() {(1 - ksi - hta) * (1 - 2 * ksi - 2 * hta), ksi * (2 * ksi - 1), hta * (2 * hta - 1), 4 * ksi * (1 - ksi - hta), 4 * ksi * hta, 4 * hta * (1 - ksi - hta)})
     Next

 End Sub


End Module
