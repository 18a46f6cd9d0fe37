' Models a six-node quadratic triangle whose nodes are FENode objects, derives mass from wy when
' constructed, and writes its element and body-load records as space-separated text lines to a
' writer the caller supplies; getXYgp locates three fixed interior points.
Namespace DEEPEX2014
Public Class FEquadTriangle
    Public N1 As FENode
    Public N2 As FENode
    Public N3 As FENode
    Public N4 As FENode
    Public N5 As FENode
    Public N6 As FENode
    Public wx As Double
    Public wy As Double
    Public matId As Integer
    Public eleId As Integer
    Public xc As Double
    Public yc As Double
    Public Kx As Double
    Public Ky As Double
    Public mass As Double
    Public active As Boolean = True
    Public KoNC As Double

    Public Sub New(eleid, N1, N2, N3, N4, N5, N6, xc, yc, matid, wx, wy, kx, ky)
        Me.eleId = eleid
        Me.N1 = N1
        Me.N2 = N2
        Me.N3 = N3
        Me.N4 = N4
        Me.N5 = N5
        Me.N6 = N6
        Me.xc = xc
        Me.yc = yc
        Me.matId = matid
        Me.wx = wx
        Me.wy = wy
        Me.Kx = kx
        Me.Ky = ky
        ' Divides -wy by 32.1768 when UnitSystem is 1, else by 9.81, so a negative wy gives a
        ' positive mass; wy = -19.62 yields 2.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            mass = -wy / 32.1768
        Else
            mass = -wy / 9.81
        End If

    End Sub

    Public Function copyme() As FEquadTriangle
        ' The nodes are copied as well; mass is recomputed, while active and KoNC revert to True
        ' and 0.
        Return New FEquadTriangle(eleId, N1.copyme, N2.copyme, N3.copyme(), N4.copyme(), N5.copyme(), N6.copyme(), xc, yc, matId, wx, wy, Kx, Ky)
    End Function

    ''' <summary>
    ''' The area coordinates (l1, l2) of the three points are (1/6, 4/6), (1/6, 1/6) and (4/6, 1/6);
    ''' at i = 1 the six weights are 2/9, -1/9, -1/9, 4/9, 1/9 and 4/9, summing to 1.
    ''' </summary>
    Public Sub getXYgp(ByRef i As Double, ByRef xgp As Double, ByRef ygp As Double)
        Dim xf = New List(Of Double) From {1 / 6, 1 / 6, 4 / 6}
        Dim yf = New List(Of Double) From {4 / 6, 1 / 6, 1 / 6}

        Dim l1, l2 As Double
        Dim N(5) As Double
        l1 = xf(i)
        l2 = yf(i)
        N(0) = (1 - l1 - l2) * (1 - 2 * l1 - 2 * l2)
        N(1) = l1 * (2 * l1 - 1)
        N(2) = l2 * (2 * l2 - 1)
        N(3) = 4 * l1 * (1 - l1 - l2)
        N(4) = 4 * l1 * l2
        N(5) = 4 * l2 * (1 - l1 - l2)
        xgp = N(0) * N1.x + N(1) * N2.x + N(2) * N3.x + N(3) * N4.x + N(4) * N5.x + N(5) * N6.x
        ygp = N(0) * N1.y + N(1) * N2.y + N(2) * N3.y + N(3) * N4.y + N(4) * N5.y + N(5) * N6.y

    End Sub

    Public Sub record(outputfile)
        outputfile.WriteLine("TriangleQuad " & N1.id & " " & N2.id & " " & N3.id & " " & N4.id & " " & N5.id & " " & N6.id & " " & matId & " " & Kx & " " & Ky & " " & mass)
    End Sub


    ''' <summary>
    ''' Writes the supplied values as given, ignoring the stored wx and wy.
    ''' </summary>
    Public Sub recordBodyLoadCrossed(outputfile, wxtrian, wxtrap, wytrian, wytrap, r1, r2, r3)
        outputfile.WriteLine("BodyLoad " & eleId & " " & wxtrian & " " & wxtrap & " " & wytrian & " " & wytrap & " " & r1 & " " & r2 & " " & r3)
    End Sub

    Public Sub recordBodyLoadnew(outputFile)
        outputFile.WriteLine("BodyLoad " & eleId & " " & wx & " " & wy)
    End Sub


    ''' <summary>
    ''' Scales ax and ay by |wy|; ax = 0.1 with wy = -20 writes 2.
    ''' </summary>
    Public Sub recordBodyEQ(outputFile, ax, ay)
        outputFile.WriteLine("BodyLoad " & eleId & " " & ax * Math.Abs(wy) & " " & ay * Math.Abs(wy))
    End Sub

    ''' <summary>
    ''' Only corners 0 to 2 are returned; any other i gives Nothing.
    ''' </summary>
    Public Function getNode(ByVal i)
        If i = 0 Then
            getNode = N1
        ElseIf i = 1 Then
            getNode = N2
        ElseIf i = 2 Then
            getNode = N3
        End If
    End Function
End Class
End Namespace
