' Holds load and pile-mesh data and writes analysis command lines for a pile model. ForceLoad and
' trapezoidload only hold values. meshElement joins two node ids. Its writers add zero-length
' spring elements, multilinear materials built from the element's positive and negative P-y
' responses, and point loads along a beam element. Each writer appends a text line to file number
' 1, which must already be open. recordUniaxialMaterialsDeepFEM and getnodeDEEPFEM return the same
' kind of data as arrays and node objects instead of text.
Imports System.Math
Imports DEEPEX2014.DEEP_FEM

Namespace DEEPEX2014

#Region "ForceLoad"
Class ForceLoad

    Public Px As Double, Pz As Double, Myy As Double, x As Double, z As Double

    Public Sub New()
        
    End Sub
    
End Class
#End Region

#Region "Trapzoidal Load"
Public Class trapezoidload

    Public QXs As Double, QXf As Double, QZs As Double, QZf As Double, Ls As Single, Lf As Single

    ''' <summary>
    ''' The parameters are untyped, so any values are accepted and converted on assignment; Ls and
    ''' Lf are narrowed to Single.
    ''' </summary>
    Public Sub New(ByVal Qxs, Qxf, Qzs, Qzf, Ls, Lf)
        Me.QXs = Qxs
        Me.QXf = Qxf
        Me.QZs = Qzs
        Me.QZf = Qzf
        Me.Ls = Ls
        Me.Lf = Lf
    End Sub


End Class
#End Region

#Region "MeshElement"

    Class meshElement
        Public id As Single, Nodei As Single, Nodej As Single, sectionId As Integer, PYresponsep As MOD_HelicalPileResults.PYresponse
        Public PYresponsen As MOD_HelicalPileResults.PYresponse, matId As Integer, enable As Boolean = True, Py As List(Of Single) = New List(Of Single), Px As List(Of Single) = New List(Of Single)
        Public xl As New List(Of Single)

    ''' <summary>
    ''' The angle is in degrees and is converted to radians. At zero the -orient clause is left out;
    ''' otherwise the local x axis becomes (cos, sin, 0).
    ''' </summary>
    Sub recordZeroElement(materialIDx, dir, angle)
        If angle = 0 Then
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   " & materialIDx & " -dir " & dir)
        Else
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   " & materialIDx & " -dir " & dir & " -orient " & Cos(angle / 360 * 2 * PI) & " " & Sin(angle / 360 * 2 * PI) & " 0 1 1 0")
        End If
    End Sub
    ''' <summary>
    ''' Works like recordZeroElement, but with two materials on directions 1 and 2, and the rotated
    ''' local x axis is (cos, 0, sin).
    ''' </summary>
    Sub recordZeroElement3D(materialIDx, materialIDy, angle)
        If angle = 0 Then
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   " & materialIDx & "  " & materialIDy & " -dir " & 1 & " " & 2)
        Else
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   " & materialIDx & "  " & materialIDy & " -dir " & 1 & " " & 2 & " -orient " & Cos(angle / 360 * 2 * PI) & " 0 " & Sin(angle / 360 * 2 * PI) & " 1 0 1")
        End If
    End Sub
    ''' <summary>
    ''' Writes a spring with the fixed material id 10000001 in direction 1, rotated the same way as
    ''' recordZeroElement.
    ''' </summary>
    Sub recordZeroSpring(angle)
        If angle = 0 Then
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   " & "10000001" & " -dir 1")
        Else
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   " & "10000001 -dir 1 " & " -orient " & Cos(angle / 360 * 2 * PI) & " " & Sin(angle / 360 * 2 * PI) & " 0 1 1 0")
        End If
    End Sub
    Sub recordZeroSpring3D(angle)
        If angle = 0 Then
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   10000001 10000001 -dir 1 2")
        Else
            PrintLine(1, "element" & vbTab & "zeroLength " & id & "  " & Nodei & "  " & Nodej & " -mat   10000001 10000001 -dir 1 2 -orient " & Cos(angle / 360 * 2 * PI) & " 0 " & Sin(angle / 360 * 2 * PI) & " 1 0 1")
        End If
    End Sub
    ''' <summary>
    ''' A positive response with only two points, or with an infinite second displacement, marks the
    ''' element disabled and writes no material.
    ''' </summary>
    Sub recordUniaxialMaterials()

        If PYresponsep.P.Length = 2 Then
            enable = False

        Else
            If Double.IsInfinity(PYresponsep.y(1)) Then
                enable = False
                Exit Sub
            End If
            Dim strainsP As String = " -strain  ", stressP As String = " -stress  "

            ' Negative-response points go first in reverse order, from index Length-1 down to 1.
            ' Index 0 is skipped, so only the positive curve's index-0 point is written.
            For ii = 1 To PYresponsen.P.Length - 1
                strainsP += "  " & PYresponsen.y(PYresponsen.P.Length - ii)
                stressP += "  " & PYresponsen.P(PYresponsen.P.Length - ii)
            Next

            For ii = 1 To PYresponsep.P.Length
                strainsP += "  " & PYresponsep.y(ii - 1)
                stressP += "  " & PYresponsep.P(ii - 1)
            Next

            PrintLine(1, "uniaxialMaterial ElasticMultiLinear " & matId & strainsP & stressP)
        End If


    End Sub
    Function recordUniaxialMaterialsDeepFEM(ByRef P() As Double, ByRef U() As Double) As Boolean
        ' The arrays get np+nn-1 entries, where np and nn are the two response lengths. They are
        ' resized even when the function then returns False.
        ReDim P(PYresponsen.P.Length - 1 + PYresponsep.P.Length - 1), U(PYresponsen.P.Length - 1 + PYresponsep.P.Length - 1)
        If PYresponsep.P.Length = 2 Then

            Return False
        Else
            If Double.IsInfinity(PYresponsep.y(1)) Then
                Return False
            End If

            ' With np = nn = 3: U(0) = -yp(2), U(1) = -yp(1), then U(2..4) = -yn(0..2). Every
            ' value is negated, and the positive response is reversed first.
            For ii = 1 To PYresponsep.P.Length - 1
                U(ii - 1) = -PYresponsep.y(PYresponsep.P.Length - ii)
                P(ii - 1) = -PYresponsep.P(PYresponsep.P.Length - ii)

            Next

            For ii = 1 To PYresponsen.P.Length

                U(ii + PYresponsep.P.Length - 2) = -PYresponsen.y(ii - 1)
                P(ii + PYresponsep.P.Length - 2) = -PYresponsen.P(ii - 1)

            Next
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns a FEnode3D built from the first pile node whose id equals Nodei, or Nothing when no
    ''' node matches.
    ''' </summary>
    Function getnodeDEEPFEM(ByVal PileNodes As List(Of meshNodePY))
        For ii = 0 To PileNodes.Count - 1
            If Me.Nodei = PileNodes(ii).id Then
                getnodeDEEPFEM = New FEnode3D(0, PileNodes(ii).x, PileNodes(ii).y, PileNodes(ii).z, 6)
                Exit For
            End If
        Next
    End Function
    Sub recordtrapezoidalLoad()

        'can use either the nodes or the elements to input the load, i think elements is easier and needs only the dof of the element.
        If Py.Count > 0 Then
            ' Px, xl and Py are read at the same index, so Px and xl need at least as many entries
            ' as Py.
            For ii = 0 To Py.Count - 1

                PrintLine(1, "eleLoad -ele " & id & " -type -beamPoint " & Px(ii) & " " & xl(ii) & " " & Py(ii))


            Next
        End If
    End Sub

End Class

#End Region

End Namespace
