Imports System.Windows.Forms
Imports DEEPEX2014

Namespace DEEPEX2014
''' <summary>
''' Four-node tetrahedral soil element. The centroid and Volume are computed once, in the
''' constructor, from the node coordinates at that moment.
''' </summary>
Public Class FElinearTetrahedral3D

    Public N1 As FEnode3D 'Nodes.  
    Public N2 As FEnode3D
    Public N3 As FEnode3D
    Public N4 As FEnode3D


    'Node3D() To This Collection Of 4 Nodes...
    Public wx As Double 'Loads in the state Of gravity On X.
    Public wy As Double 'Loads in the state Of gravity On Y.

    Public wz As Double 'Loads in the state Of gravity On Z.
    Public matId As Integer

    Public eleId As Integer 'Number That Identifies the element In the model
    '...............................................
    ' Centroid coordinates
    Public xc As Double
    Public yc As Double
    Public zc As Double

    'permeability
    Public Kx As Double
    Public Ky As Double
    Public Kz As Double
    Public Volume As Double
    Public Active() As Boolean
    Public Sxx(0) As Double
    Public Syy(0) As Double
    Public Szz(0) As Double
    Public Sxy(0) As Double
    Public Syz(0) As Double
    Public Szx(0) As Double
    Public Sub New(ByRef N1 As FEnode3D, ByRef N2 As FEnode3D, ByRef N3 As FEnode3D, ByRef N4 As FEnode3D)

        Me.N1 = N1
        Me.N2 = N2
        Me.N3 = N3
        Me.N4 = N4


        Me.xc = (N1.x + N2.x + N3.x + N4.x) / 4
        Me.yc = (N1.y + N2.y + N3.y + N4.y) / 4
        Me.zc = (N1.z + N2.z + N3.z + N4.z) / 4


        ' Volume is signed. It is positive only when N2-N1, N3-N1 and N4-N1 form a right-handed
        ' set. For nodes (0,0,0),(1,0,0),(0,1,0),(0,0,1) it is 1/6; swapping two nodes gives -1/6.
        Volume = Vol()

    End Sub
    Public Sub recordOpensees()
        ' PrintLine writes to file number 1, which the caller must already have opened. The
        ' numbers are joined with & and so follow the current culture's decimal separator.
        PrintLine(1, "element FourNodeTetrahedron " & eleId & " " & N1.id & " " & N2.id & " " & N3.id & " " & N4.id & " " & matId & " " & wx & " " & wy & " " & wz)

    End Sub
    Public Sub deleteOpensees()
        PrintLine(1, "remove element  " & eleId)
    End Sub
    Public Sub recordBodyloadOpensees()
        ' Each node gets a quarter of Vol()*wz in Z only; wx and wy are not written here. With Vol
        ' 2 and wz -18, each node gets -9 and the element total is -36. Vol() is recomputed from
        ' the current node coordinates, not taken from Volume.
        PrintLine(1, "load " & Me.N1.id & " 0 0 " & Me.Vol() * wz / 4)
        PrintLine(1, "load " & Me.N2.id & " 0 0 " & Me.Vol() * wz / 4)
        PrintLine(1, "load " & Me.N3.id & " 0 0 " & Me.Vol() * wz / 4)
        PrintLine(1, "load " & Me.N4.id & " 0 0 " & Me.Vol() * wz / 4)
    End Sub

    Public Function Vol()

        Dim A(,) As Double
        ReDim A(3, 3)

        ' The leading column of ones makes det4 equal the triple product of the edge vectors from
        ' N1, so det4/6 is the signed volume.
        A(0, 0) = 1
        A(0, 1) = N1.x
        A(0, 2) = N1.y
        A(0, 3) = N1.z

        A(1, 0) = 1
        A(1, 1) = N2.x
        A(1, 2) = N2.y
        A(1, 3) = N2.z

        A(2, 0) = 1
        A(2, 1) = N3.x
        A(2, 2) = N3.y
        A(2, 3) = N3.z

        A(3, 0) = 1
        A(3, 1) = N4.x
        A(3, 2) = N4.y
        A(3, 3) = N4.z

        Return det4(A) / 6

    End Function

    ''' <summary>
    ''' Cofactor expansion that expects a 4x4 array indexed 0..3.
    ''' </summary>
    Public Function det4(ByRef A(,) As Double)

        Dim a11 As Double
        Dim a22 As Double
        Dim a33 As Double
        Dim a44 As Double
        Dim a12 As Double
        Dim a21 As Double
        Dim a13 As Double
        Dim a31 As Double
        Dim a14 As Double
        Dim a41 As Double
        Dim a23 As Double
        Dim a32 As Double
        Dim a24 As Double
        Dim a42 As Double
        Dim a34 As Double
        Dim a43 As Double

        a11 = A(0, 0)
        a22 = A(1, 1)
        a33 = A(2, 2)
        a44 = A(3, 3)
        a12 = A(0, 1)
        a21 = A(1, 0)
        a13 = A(0, 2)
        a31 = A(2, 0)
        a14 = A(0, 3)
        a41 = A(3, 0)
        a23 = A(1, 2)
        a32 = A(2, 1)
        a24 = A(1, 3)
        a42 = A(3, 1)
        a34 = A(2, 3)
        a43 = A(3, 2)
        Return a31 * a12 * (a23 * a44 - a43 * a24) - a33 * a12 * (a21 * a44 - a41 * a24) + a34 * a12 * (a21 * a43 - a41 * a23) + a11 * a22 * (a33 * a44 - a43 * a34) - a31 * a22 * (a13 * a44 - a43 * a14) + _
               a41 * a22 * (a13 * a34 - a33 * a14) - a11 * a32 * (a23 * a44 - a43 * a24) + a13 * a32 * (a21 * a44 - a41 * a24) - a14 * a32 * (a21 * a43 - a41 * a23) + a11 * a42 * (a23 * a34 - a33 * a24) - _
               a21 * a42 * (a13 * a34 - a33 * a14) + a31 * a42 * (a13 * a24 - a23 * a14)

    End Function
    Public Function det3(ByRef A(,) As Double)

        Dim a11 As Double
        Dim a22 As Double
        Dim a33 As Double
        Dim a12 As Double
        Dim a21 As Double
        Dim a13 As Double
        Dim a31 As Double
        Dim a23 As Double
        Dim a32 As Double

        a11 = A(0, 0)
        a22 = A(1, 1)
        a33 = A(2, 2)
        a12 = A(0, 1)
        a21 = A(1, 0)
        a13 = A(0, 2)
        a31 = A(2, 0)
        a23 = A(1, 2)
        a32 = A(2, 1)
        ' Expansion down the second column of a 3x3 array indexed 0..2.
        Return -(a12 * (a21 * a33 - a31 * a23)) - a32 * (a11 * a23 - a21 * a13) + a22 * (a11 * a33 - a31 * a13)

    End Function

    ''' <summary>
    ''' Adds this element's single stress value (index 0) to each of its four nodes. Node ids are
    ''' 1-based and are used as 0-based slots, so every array must be longer than the largest node
    ''' id. Szx goes into txz and Syz into tyz.
    ''' </summary>
    Friend Sub UpdateStresses(ByRef SoilmeshResults As soilMediumResults3D, ByRef index() As Integer)

        SoilmeshResults.sxx(N1.id - 1) += Sxx(0)
        SoilmeshResults.sxx(N2.id - 1) += Sxx(0)
        SoilmeshResults.sxx(N3.id - 1) += Sxx(0)
        SoilmeshResults.sxx(N4.id - 1) += Sxx(0)

        SoilmeshResults.syy(N1.id - 1) += Syy(0)
        SoilmeshResults.syy(N2.id - 1) += Syy(0)
        SoilmeshResults.syy(N3.id - 1) += Syy(0)
        SoilmeshResults.syy(N4.id - 1) += Syy(0)

        SoilmeshResults.szz(N1.id - 1) += Szz(0)
        SoilmeshResults.szz(N2.id - 1) += Szz(0)
        SoilmeshResults.szz(N3.id - 1) += Szz(0)
        SoilmeshResults.szz(N4.id - 1) += Szz(0)

        SoilmeshResults.txy(N1.id - 1) += Sxy(0)
        SoilmeshResults.txy(N2.id - 1) += Sxy(0)
        SoilmeshResults.txy(N3.id - 1) += Sxy(0)
        SoilmeshResults.txy(N4.id - 1) += Sxy(0)

        SoilmeshResults.txz(N1.id - 1) += Szx(0)
        SoilmeshResults.txz(N2.id - 1) += Szx(0)
        SoilmeshResults.txz(N3.id - 1) += Szx(0)
        SoilmeshResults.txz(N4.id - 1) += Szx(0)

        SoilmeshResults.tyz(N1.id - 1) += Syz(0)
        SoilmeshResults.tyz(N2.id - 1) += Syz(0)
        SoilmeshResults.tyz(N3.id - 1) += Syz(0)
        SoilmeshResults.tyz(N4.id - 1) += Syz(0)

        ' Counts the elements touching each node, so the summed stresses can be divided by it. A
        ' node shared by 5 elements ends with 5.
        index(N1.id - 1) += 1
        index(N2.id - 1) += 1
        index(N3.id - 1) += 1
        index(N4.id - 1) += 1

    End Sub

End Class
End Namespace
