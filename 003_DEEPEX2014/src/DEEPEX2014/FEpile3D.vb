' Represents a pile as an ordered list of beam segments under one tag. Almost every method
' forwards the call to each segment in list order: meshing, model and interface construction, soil
' interface location, graphics, recording and result import. ConnectSegment ties each segment to
' the next with stiff springs. A point-based support, imposed displacement or load goes to the
' first segment whose line contains the point. Tag lookup checks the pile's own tag before its
' segments.
Imports System.IO
Namespace DEEPEX2014
Public Class FEpile3D

    Public tag As String
    Public isActive() As Boolean
    ' Line in model 
    Public pileSegments As New List(Of FEgenericBeam3D)

    Sub New(ByRef tag As String, ByRef isActive() As Boolean, ByRef segments As List(Of FEgenericBeam3D))
        Me.tag = tag
        Me.isActive = isActive
        ' The caller's list object replaces the one created by the field initializer, so segments
        ' added to that list later also belong to the pile.
        Me.pileSegments = segments
    End Sub
    ''' <summary>
    ''' Links each segment to its successor, so n segments give n - 1 connections and a pile of zero
    ''' or one segment gets none. All six spring values are 9*10^7.
    ''' </summary>
    Sub ConnectSegment()
        For i = 0 To pileSegments.Count - 2
            pileSegments(i).addBeamToBeamConnectionSprings(pileSegments(i + 1).tag, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7, 9 * 10 ^ 7)
        Next

    End Sub
    ''' <summary>
    ''' Exit For gives the point to the first matching segment only. A point on the shared end of
    ''' two segments goes to the earlier one, and a point on no segment adds nothing.
    ''' </summary>
    Sub addbeamtospringConnection(ByRef xc As Double, ByRef yc As Double, ByRef zc As Double, ByRef isactive() As Boolean, ByRef uniaxialmats() As Integer)
        For i = 0 To Me.pileSegments.Count - 1
            If pileSegments(i).Line.isInLineSegment(xc, yc, zc) Then
                pileSegments(i).addBeamToFixedSpringConnection(xc, yc, zc, isactive, uniaxialmats)
                Exit For
            End If
        Next
    End Sub
    Sub addImposedDisp(ByRef pointimp As FEpointImposedDisp3D)
        For i = 0 To Me.pileSegments.Count - 1
            If pileSegments(i).Line.isInLineSegment(pointimp.x, pointimp.y, pointimp.z) Then
                pileSegments(i).AddPointImposedDisp(pointimp)
                Exit For
            End If
        Next

    End Sub
    Sub addpointload(ByRef pointload As FEpointload3D)
        For i = 0 To Me.pileSegments.Count - 1
            If pileSegments(i).Line.isInLineSegment(pointload.x, pointload.y, pointload.z) Then
                pileSegments(i).AddPointLoad(pointload)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Matches the pile's own tag first, then any segment tag.
    ''' </summary>
    Function hasTag(ByRef tag As String) As Boolean

        If Me.tag = tag Then
            Return True
        End If

        ' search in blocks
        For i = 0 To Me.pileSegments.Count - 1
            If Me.pileSegments(i).tag = tag Then
                Return True
            End If
        Next


        Return False
    End Function
    ''' <summary>
    ''' Returns the pile itself, or the matching segment. An unknown tag shows a message box and
    ''' returns the Integer 0 boxed as Object, so callers get a value that is neither a pile nor a
    ''' beam.
    ''' </summary>
    Function getComponent(ByRef tag As String) As Object

        ' Check if the beam tag is within pile name
        If tag = Me.tag Then
            Return Me
        End If

        ' search in blocks
        For i = 0 To Me.pileSegments.Count - 1
            If Me.pileSegments(i).tag = tag Then
                Return Me.pileSegments(i)
            End If
        Next

        MsgBox("tag " & tag & " could not be found!")
        Return 0
    End Function
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).addMesh(mesh3d)
        Next
    End Sub
    ''' <summary>
    ''' NodeId and EleId are passed by reference through every segment, so the ids run on from one
    ''' segment to the next in list order.
    ''' </summary>
    Friend Sub ConstructModel(ByRef mesh3d As Gmsh3D, ByRef nodes As List(Of FEnode3D), ByRef NodeId As Integer, ByRef EleId As Integer, ByRef geotol As Double)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).ConstructModel(mesh3d, nodes, NodeId, EleId, geotol)
        Next
    End Sub
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).ConstructInterfaces(System, eleid)
        Next
    End Sub
    Friend Sub locateSoilInterface(ByRef system As systematicFEMmodel3D)

        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).locateSoilInterface(system)
        Next
    End Sub
    Friend Sub contructnodes_Edgepoints_additionalConnectionPoints(ByRef system As systematicFEMmodel3D)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).contructnodes_Edgepoints_additionalConnectionPoints(system)
        Next
    End Sub
    Sub updateGraphics_Pre()
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).updateGraphics_Pre()
        Next
    End Sub
    Sub renderGraphics_Pre()
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).renderGraphics_Pre()
        Next
    End Sub
    Sub updateGraphics_Mesh()
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).updateGraphics_Mesh()
        Next
    End Sub
    Sub renderGraphics_Mesh()
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).renderGraphics_Mesh()
        Next
    End Sub
    Sub updateGraphics_Post(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer, ByRef showdeform As Boolean, ByRef deformscale As Double)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).updateGraphics_Post(beamResults, resultIndex, showdeform, deformscale)
        Next
    End Sub
    Sub renderGraphics_Post()
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).renderGraphics_Post()
        Next
    End Sub
    Sub record(ByRef outputfile As System.IO.StreamWriter)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).record(outputfile)
        Next
    End Sub
    Sub recordInterfaces(ByRef outputfile As System.IO.StreamWriter)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).recordInterfaces(outputfile)
        Next
    End Sub
    ''' <summary>
    ''' Each segment decides its own deactivation from the stage number and disablestruct; the
    ''' pile's isActive array is not read here.
    ''' </summary>
    Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).recordStage(outputfile, stg, disablestruct)
        Next

    End Sub
    Overloads Sub Import(ByRef stg As Integer)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).Import(stg)
        Next
    End Sub
    ''' <summary>
    ''' Gives the whole stress matrix to every segment, so each segment must pick out its own rows.
    ''' </summary>
    Overloads Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).Import(stresses, stg)
        Next
    End Sub
    Sub adjustMinMax(ByRef beamResults As EulerBeamResults3D)
        For i = 0 To Me.pileSegments.Count - 1
            Me.pileSegments(i).adjustMinMax(beamResults)
        Next
    End Sub

End Class
End Namespace
