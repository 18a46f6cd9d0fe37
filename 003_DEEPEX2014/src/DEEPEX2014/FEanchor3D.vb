' Models a straight anchor in a staged 3D finite-element model. It keeps the anchor's two end
' points and per-stage activity, puts both points into the mesh, and then joins them with a cable
' element whose ends sit on nodes of connected structures or of the soil. The constructor derives
' the local axes. modifyProperties must set E and A before ConstructInterfaces, because the cable
' is built from them, and addMesh must come earlier so that soil nodes exist at the ends.
' recordStage writes per-stage deactivation or prestress commands. Import and ImportStress load
' axial forces into AnchorElement.N, which the post-processing graphics, adjustMinMax and getN
' read.
Imports MOD_3D_Project.Project3D
Namespace DEEPEX2014


Public Class FEanchor3D
    ' INPUT
    Public Tag As String
    ''' <summary>
    ''' Indexed by construction stage; IsPrestressed is sized to the same upper bound in the
    ''' constructor.
    ''' </summary>
    Public isActive() As Boolean
    Public x1 As Double
    Public y1 As Double
    Public z1 As Double
    Public x2 As Double
    Public y2 As Double
    Public z2 As Double
    ''' <summary>
    ''' Local axes: l1 points from end 1 to end 2, and l2 and l3 are perpendicular to it; all three
    ''' are filled by calcLocalCoordinates.
    ''' </summary>
    Public l1(2) As Double
    Public l2(2) As Double
    Public l3(2) As Double
    Public IsPrestressed() As Boolean
    Public PrestressFoce As Double
    ' DEF
    Public N1 As DEEPEX2014.FEnode3D
    Public N2 As DEEPEX2014.FEnode3D
    Public AnchorElement As DEEPEX2014.FEcable3D
    Public E As Double
    Public A As Double
    Public tag1 As String
    Public tag2 As String
    ' GRAPHICS
    Private graphicObjects3D As GraphicsObjectInt
    Private graphicObjects3DMNQ As New List(Of GraphicsObjectInt)

    Sub New(ByRef tag As String, ByRef contag1 As String, ByRef contag2 As String, ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef isActive() As Boolean)
        Me.Tag = tag
        Me.isActive = isActive
        Me.x1 = x1
        Me.y1 = y1
        Me.z1 = z1
        Me.x2 = x2
        Me.y2 = y2
        Me.z2 = z2
        Me.tag1 = contag1
        Me.tag2 = contag2
        ' Every entry starts False until AddPrestressAtInstallation marks a stage.
        ReDim Me.IsPrestressed(Me.isActive.GetUpperBound(0))
        calcLocalCoordinates()
    End Sub

    Public Sub calcLocalCoordinates()
        Dim L As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2 + (z2 - z1) ^ 2)
        l1 = {(x2 - x1) / L, (y2 - y1) / L, (z2 - z1) / L}

        ' The helper vector is projected off l1 to get l2. For an anchor along x, l1=(1,0,0) and
        ' the dot product is 0, so l2=(0,0,1) and l3=l2×l1=(0,1,0).
        Dim vaux As Double() = {0, 0, 1}

        ' For a vertical anchor the default helper is parallel to l1, so its projection would be
        ' zero; the -x axis is used instead.
        If l1(0) = 0 And l1(1) = 0 And (l1(2) = 1 Or l1(2) = -1) Then
            vaux = {-1, 0, 0}
        End If

        ' l2 is not rescaled afterwards. For l1=(0.6,0,0.8) the dot product is 0.8, which gives
        ' l2=(-0.48,0,0.36) with length 0.6.
        l2(0) = vaux(0) - l1(0) * dotproduct3D(vaux, l1)
        l2(1) = vaux(1) - l1(1) * dotproduct3D(vaux, l1)
        l2(2) = vaux(2) - l1(2) * dotproduct3D(vaux, l1)

        l3 = crossproduct3D(l2, l1)
    End Sub

    Public Sub AddPrestressAtInstallation(ByRef PrestressFoce As Double)
        Me.PrestressFoce = PrestressFoce
        ' Only the first active stage is marked. For isActive={False,True,True}, only
        ' IsPrestressed(1) becomes True; if no stage is active, none is marked.
        For stg As Integer = 0 To Me.isActive.GetUpperBound(0)
            If Me.isActive(stg) Then
                Me.IsPrestressed(stg) = True
                Exit For
            End If
        Next
    End Sub

    Public Sub modifyProperties(ByRef E As Double, ByRef A As Double)

        Me.E = E
        Me.A = A
    End Sub

    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        ' The returned index locates the point so it can be flagged for embedding in surfaces and
        ' lines as well as the volume.
        Dim indexP1 As Integer = mesh3d.addgetPointInVolume(x1, y1, z1)
        mesh3d.points(indexP1).addInSurfaces = True
        mesh3d.points(indexP1).addInLines = True
        Dim indexP2 As Integer = mesh3d.addgetPointInVolume(x2, y2, z2)
        mesh3d.points(indexP2).addInSurfaces = True
        mesh3d.points(indexP2).addInLines = True
    End Sub

    ''' <summary>
    ''' Builds the cable between the two ends. An end tied to a structure (tag1, tag2) takes that
    ''' structure's node there; a free end takes the soil node that addMesh put at the point.
    ''' </summary>
    Friend Sub ConstructInterfaces(ByRef System As systematicFEMmodel3D, ByRef eleid As Integer)
        N1 = getEndNode(System, tag1, x1, y1, z1)
        N2 = getEndNode(System, tag2, x2, y2, z2)
        ' The cable takes the id eleid+1, and the ByRef counter is advanced so the caller's
        ' numbering continues. The resulting 1-based id is what the result readers use to find
        ' rows.
        AnchorElement = New DEEPEX2014.FEcable3D(eleid + 1, N1, N2, A, E)
        eleid = eleid + 1
    End Sub

    Private Function getEndNode(ByRef System As systematicFEMmodel3D, ByVal conTag As String, ByVal x As Double, ByVal y As Double, ByVal z As Double) As FEnode3D
        If conTag <> "" Then
            ' Structures without a point lookup (shells, volumes) fall through to the soil node.
            Try
                ' getNode is called late-bound through Object; a component without that member
                ' raises MissingMemberException, which is caught so the soil search runs instead.
                Dim nd As Object = System.getComponent(conTag).getNode(x, y, z)
                If TypeOf nd Is FEnode3D Then Return nd
            Catch ex As MissingMemberException
            End Try
        End If
        For Each nd As FEnode3D In System.soilNodes
            ' A node matches when each coordinate is within 0.0001. If no soil node matches,
            ' Nothing is returned.
            If Math.Abs(nd.x - x) <= 0.0001 And Math.Abs(nd.y - y) <= 0.0001 And Math.Abs(nd.z - z) <= 0.0001 Then Return nd
        Next
        Return Nothing
    End Function

    Public Sub record(ByRef outputfile As System.IO.StreamWriter)
    End Sub

    Public Sub recordInterfaces(ByRef outputfile As IO.StreamWriter)
        AnchorElement.record(outputfile)
    End Sub
    Public Sub recordStage(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)

        ' The element is deactivated when the structure is disabled or the anchor is inactive in
        ' this stage; otherwise a prestress command is written only for the stage marked in
        ' IsPrestressed.
        If disablestruct Or (Me.isActive(stg) = False) Then
            outputfile.WriteLine("EleDeactivate " & Me.AnchorElement.eleid)
        Else
            If Me.IsPrestressed(stg) Then
                outputfile.WriteLine("DefinePrestress " & Me.AnchorElement.eleid & " " & Me.PrestressFoce)
            End If
        End If
    End Sub
    Public Sub updateGraphics_Pre()
        graphicObjects3D = New GraphicsObjectInt
        graphicObjects3D.createPolyLine({Me.x1, Me.x2}, {Me.y1, Me.y2}, {Me.z1, Me.z2}, Color.Black)
    End Sub
    Public Sub renderGraphics_Pre()
        graphicObjects3D.drawWire()
    End Sub
    Public Sub updateGraphics_Mesh()
        graphicObjects3D = New GraphicsObjectInt
        graphicObjects3D.createPolyLine({Me.x1, Me.x2}, {Me.y1, Me.y2}, {Me.z1, Me.z2}, Color.Black)
    End Sub
    Public Sub renderGraphics_Mesh()
        graphicObjects3D.drawWire()

    End Sub
    Public Sub updateGraphics_Post(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer)
        graphicObjects3D = New GraphicsObjectInt
        graphicObjects3D.createPolyLine({Me.x1, Me.x2}, {Me.y1, Me.y2}, {Me.z1, Me.z2}, Color.Black)
        updateGraphics_PostMNQ(beamResults, resultIndex)
    End Sub
    Public Sub updateGraphics_PostMNQ(ByRef beamResults As EulerBeamResults3D, ByRef resultIndex As Integer)
        graphicObjects3DMNQ.Clear()
        If resultIndex = 0 Then
            ' Only result index 0 is drawn. The plot length getLmnq is divided by the largest
            ' absolute value so the diagram scales, and zero arrays fill the other force
            ' components.
            graphicObjects3DMNQ.Add(AnchorElement.MNQplot(AnchorElement.N(0), AnchorElement.N(1), New Double(2) {}, New Double(2) {}, MOD_3D_Project.Project3D.FEM3D_modelproperties.getLmnq / beamResults.getMaxAbsValue(resultIndex), resultIndex, l1, l2, l3, beamResults.getColor(AnchorElement.N(0), resultIndex), beamResults.getColor(AnchorElement.N(1), resultIndex)))
        End If
    End Sub
    Public Sub renderGraphics_Post()
        graphicObjects3D.drawWire()
        For i As Integer = 0 To graphicObjects3DMNQ.Count - 1
            graphicObjects3DMNQ(i).drawWire()
            graphicObjects3DMNQ(i).drawGraphicsOpacity(0.5)
        Next
    End Sub

    Public Sub Import(ByRef stg As Integer)
        ImportStress(stg)
    End Sub
    Public Sub Import(ByRef stresses(,) As Double, ByRef stg As Integer)
        ' Row eleid-1 maps the 1-based element id to a 0-based row; column 1 is negated for the
        ' start end and column 2 is used as read for the far end.
        Me.AnchorElement.N(0) = -stresses(Me.AnchorElement.eleid - 1, 1)
        Me.AnchorElement.N(1) = +stresses(Me.AnchorElement.eleid - 1, 2)

    End Sub
    Public Sub ImportStress(ByRef stg As Integer)

        ' Result files are numbered from 1, so stage 0 reads OUTstress1.txt.
        Dim ResultFile As String = ModMain.FEMsolutionsDirectory & "FEM3D/results/OUTstress" & stg + 1 & ".txt"
        Dim Fin As New System.IO.StreamReader(ResultFile)
        Dim arrstr() As String
        ' Skips eleid-1 lines so the next read is this element's row, which assumes one line per
        ' element in id order.
        For j As Integer = 1 To Me.AnchorElement.eleid - 1
            Dim line As String = Fin.ReadLine()
        Next
        ' Any read or parse failure is swallowed, and N keeps its previous values.
        Try
            arrstr = Fin.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            Me.AnchorElement.N(0) = -arrstr(1)
            Me.AnchorElement.N(1) = +arrstr(2)
        Catch ex As Exception

        End Try


        Fin.Close()
    End Sub


    Public Sub adjustMinMax(beamResults As EulerBeamResults3D)
        ' Passes the axial forces together with zero-filled two-entry arrays for the other result
        ' components.
        beamResults.updatestressMinMax(Me.AnchorElement.N, New Double(1) {}, New Double(1) {}, New Double(1) {}, New Double(1) {}, New Double(1) {})
    End Sub

    ''' <summary>
    ''' Returns the start-end axial force.
    ''' </summary>
    Function getN()
        Return Me.AnchorElement.N(0)
    End Function
End Class
End Namespace
