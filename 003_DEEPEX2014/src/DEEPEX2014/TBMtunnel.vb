' Models a circular bored tunnel in a 2D finite element mesh. It seeds a circle into the mesh
' geometry and splits each soil node on that circle into a coincident inner copy and outer copy.
' At the same points it builds a TBM ring and a final lining ring of beams, joined to the soil
' either by tied degrees of freedom or by three-node contact elements, and writes text commands
' for each stage. The steps depend on each other in order: createMeshRefinement feeds AddinMesh;
' adjustinterface fills the contact lists that CreateNodes, CreateElements and
' CreateInterfaceElements read; record and recordStage then use the result. ContactIn, ContactOut,
' TBMNodes and liningNodes stay aligned by index after the angle sort, so position i in each list
' names the same point.
Namespace DEEPEX2014
Friend Class TBMtunnel
    Inherits tunnel

    Public tunnelindex As Integer
    Public xc, yc As Double
    ''' <summary>
    ''' TBM ring beam properties; TBM_radius also sets LiningRadius, so both rings lie on one
    ''' circle.
    ''' </summary>
    Public TBM_radius, TBM_E, TBM_I, TBM_A As Double
    Public LiningRadius As Double 'uguale al tbm_radius
    Public liningE, liningI, liningA As Double

    ''' <summary>
    ''' The activity arrays and intPressure are read with the stage number as index, so each must
    ''' have an entry for every stage passed to recordStage.
    ''' </summary>
    Private activityTBM(), activityLin(), activitySoilopening() As Boolean
    Private soilloss(), soilpercAct(), intPressure() As Double
    ''' <summary>
    ''' ContactIn holds the new inner duplicates of the soil nodes on the circle, and ContactOut
    ''' holds the original outer soil nodes. After SortByangleWithId, entry i of each list lies at
    ''' the same point.
    ''' </summary>
    Public ContactIn As New List(Of FENode)
    Public ContactOut As New List(Of FENode)

    ''' <summary>
    ''' These are ids of soil nodes inside or on the circle, excluding the outer contact nodes. They
    ''' include the ContactIn duplicates, so excavating the opening also frees the inner side of the
    ''' interface.
    ''' </summary>
    Public internalSoilNodes As New List(Of Integer)
    Public internalSoilElements As New List(Of FEquadTriangle)
    Public ExternalSoilElements As New List(Of FEquadTriangle)

    Public liningNodes As New List(Of FENode)
    Public liningElements As New List(Of FEbeam)
    Public liningcontactelements As New List(Of FEContactElement)

    Public TBMNodes As New List(Of FENode)
    Public TBMElements As New List(Of FEbeam)
    Public TBMcontactelements As New List(Of FEContactElement)

    ''' <summary>
    ''' Only stores its arguments. The stage arrays are kept by reference, and RigidInterface and
    ''' percentageinterface are members inherited from the base class.
    ''' </summary>
    Public Sub New(x As Double, y As Double, Rtbm As Double, Etbm As Double, Atbm As Double, Itbm As Double, _
                   Efin As Double, Afin As Double, Ifin As Double, activityTBM() As Boolean, activityLin() As Boolean, activitySoilopening() As Boolean, soiloss() As Double, _
                   soilpercAct() As Double, intPressure() As Double, Optional isRigidInterface As Boolean = False, Optional ByVal interfacePercentage As Double = 1)

        xc = x
        yc = y
        TBM_radius = Rtbm
        TBM_E = Etbm
        TBM_A = Atbm
        TBM_I = Itbm
        LiningRadius = Rtbm
        liningE = Efin
        liningA = Afin
        liningI = Ifin


        Me.activityTBM = activityTBM
        Me.activityLin = activityLin
        Me.activitySoilopening = activitySoilopening
        Me.soilloss = soiloss
        Me.soilpercAct = soilpercAct
        Me.intPressure = intPressure

        RigidInterface = isRigidInterface
        percentageinterface = interfacePercentage
    End Sub

    Function onTunnelLining(ByVal xo As Double, ByVal yo As Double)
        ' A point counts as on the lining when its distance from the centre is within 1e-6 of the
        ' radius. For example, with R=5 the point (xc+5, yc+0.000001) still qualifies.
        If Math.Abs(Math.Sqrt((xo - xc) ^ 2 + (yo - yc) ^ 2) - LiningRadius) <= 0.000001 Then
            Return True
        End If
        Return False
    End Function

    Function interiorTunnel(ByVal xo As Double, ByVal yo As Double)
        ' Unlike onTunnelLining, this also accepts every point strictly inside, so boundary points
        ' pass both tests.
        If Math.Sqrt((xo - xc) ^ 2 + (yo - yc) ^ 2) <= LiningRadius + 0.000001 Then
            Return True
        End If
        Return False
    End Function

    Friend Overrides Sub AddinMesh(ByRef mesh As meshGMSH)
        Dim centertunn, Aup, Alow, Aleft, Aright As Double
        ' Four points at the right, bottom, left and top of the circle, plus the centre, are
        ' registered with the mesh. The arcs then run clockwise right→low→left→up→right, each
        ' drawn around the centre point.
        centertunn = mesh.CheckIfExistingElseNewPoint(xc, yc, meshdensity, True)
        Aright = mesh.CheckIfExistingElseNewPoint(xc + LiningRadius, yc, meshdensity, True)
        Alow = mesh.CheckIfExistingElseNewPoint(xc, yc - LiningRadius, meshdensity, True)
        Aleft = mesh.CheckIfExistingElseNewPoint(xc - LiningRadius, yc, meshdensity, True)
        Aup = mesh.CheckIfExistingElseNewPoint(xc, yc + LiningRadius, meshdensity, True)
        mesh.addSoleNode(centertunn)
        mesh.arcsegments.Add(New meshArcSegment(mesh.points(Aright), mesh.points(centertunn), mesh.points(Alow)))
        mesh.arcsegments.Add(New meshArcSegment(mesh.points(Alow), mesh.points(centertunn), mesh.points(Aleft)))
        mesh.arcsegments.Add(New meshArcSegment(mesh.points(Aleft), mesh.points(centertunn), mesh.points(Aup)))
        mesh.arcsegments.Add(New meshArcSegment(mesh.points(Aup), mesh.points(centertunn), mesh.points(Aright)))

    End Sub

    Friend Overrides Sub createMeshRefinement(ByRef meshComp As Integer)
        ' Spacing is half the circumference divided by meshComp. For example, R=5 and meshComp=20
        ' give about 0.785, which is roughly 2·meshComp elements around the ring.
        meshdensity = Math.PI * LiningRadius / meshComp
    End Sub

    Friend Overrides Function meshFieldSegments(ByRef arcsegments As List(Of meshArcSegment), ByRef segments As List(Of MeshSegment))
        Dim id As New List(Of Integer)
        Dim rao As Double
        For i = 0 To arcsegments.Count - 1
            ' Only the arc's first point n1 is tested. Any value at or below 1e-6 passes, so arcs
            ' starting inside the circle are returned along with arcs on it.
            rao = Math.Sqrt(Math.Pow(arcsegments(i).n1.x - xc, 2) + Math.Pow(arcsegments(i).n1.y - yc, 2)) - LiningRadius
            If rao <= 0.000001 Then
                id.Add(arcsegments(i).id)
            End If
        Next
        Return id
    End Function

    Friend Overrides Sub CreateNodes(ByRef nodeid As Object, ByRef Nodes As Object)
        'tbm nodes 1
        For i = 0 To Me.ContactOut.Count - 1
            ' The TBM node and the lining node are separate objects from the ones added to Nodes,
            ' but they share the same id and coordinates. With 40 contact nodes and nodeid
            ' starting at 1001, the TBM nodes get ids 1001–1040 and the lining nodes 1041–1080.
            TBMNodes.Add(New FENode(nodeid, Me.ContactOut(i).x, Me.ContactOut(i).y, 3))
            Nodes.add(New FENode(nodeid, Me.ContactOut(i).x, Me.ContactOut(i).y, 3))
            nodeid = nodeid + 1
        Next
        'lining nodes
        For i = 0 To Me.ContactOut.Count - 1
            liningNodes.Add(New FENode(nodeid, Me.ContactOut(i).x, Me.ContactOut(i).y, 3))
            Nodes.add(New FENode(nodeid, Me.ContactOut(i).x, Me.ContactOut(i).y, 3))
            nodeid = nodeid + 1
        Next
    End Sub

    Friend Overrides Sub CreateElements(ByRef eleid As Integer)
        'tbm
        Dim i As Integer
        ' This makes n beams for n nodes, with the last beam closing the ring from the final node
        ' back to node 0. The ring therefore needs at least one node, and TBMNodes must already
        ' follow the angle order of ContactOut.
        For i = 0 To Me.TBMNodes.Count - 2
            TBMElements.Add(New FEbeam(eleid, TBMNodes(i).id, TBMNodes(i + 1).id, TBM_E, TBM_A, TBM_I))
            eleid = eleid + 1
        Next
        TBMElements.Add(New FEbeam(eleid, TBMNodes(TBMNodes.Count - 1).id, TBMNodes(0).id, TBM_E, TBM_A, TBM_I))
        eleid = eleid + 1
        'lining
        For i = 0 To Me.liningNodes.Count - 2
            liningElements.Add(New FEbeam(eleid, liningNodes(i).id, liningNodes(i + 1).id, liningE, liningA, liningI))
            eleid = eleid + 1
        Next
        liningElements.Add(New FEbeam(eleid, liningNodes(liningNodes.Count - 1).id, liningNodes(0).id, liningE, liningA, liningI))
        eleid = eleid + 1
        'lo faccio internamente perche' l1'ascissa del tbm mi serve per calcolare gli ssp
    End Sub

    Friend Overrides Sub CreateInterfaceElements(ByRef eleid As Object, ByRef DS As Object, ByRef Boring As Object, ByRef mysoils As Object)
        'interface elements
        If Me.RigidInterface = False Then
            ' Each contact element spans three consecutive contact nodes j, j+1 and j+2, so j
            ' advances by two and neighbouring elements share their end node. With 9 contact
            ' nodes, j takes the values 0, 2, 4 and 6.
            For j = 0 To Me.ContactOut.Count - 1 - 2 Step 2 'non faccio 2 o 3 contact per lo stesso poi cosi colleziono za roba

                Dim soilindex As Integer, bulk As Double
                Dim E, V, G, coh, phi As Double

                'now i have to find the index of the soil
                For i As Integer = 0 To DS.Nstages

                    ' The soil is looked up at the middle contact node, trying stages 0 to
                    ' DS.Nstages in turn and keeping the first valid index. A failed lookup counts
                    ' as -1, and if no stage gives a soil the code falls back to soil 0.
                    Try
                        soilindex = SoilIndexAt_XYZ(i, ContactOut(j + 1).x, ContactOut(j + 1).y, DS.Stages(i), Boring, DS.Staging(0).MyWall, DS, DS.UseCustomLineMode, mysoils, Project3D)
                    Catch ex As Exception

                        soilindex = -1
                    End Try
                    If soilindex > -1 Then
                        Exit For
                    End If

                Next
                If soilindex = -1 Then
                    'attenzione, sto violando qualche regola di cui nn mi sto accorgendo, per cui metto un if.
                    soilindex = 0
                End If

                bulk = 1
                ' bulk takes rEur as given before it scales the stiffness.
                If mysoils(soilindex).Model = 1 And DS.FE_HardeningSoil_Solution = 0 Then
                    bulk = mysoils(soilindex).rEur
                End If


                ' The interface stiffness scales with the square of percentageinterface, while
                ' strength (below) scales linearly.
                E = bulk * percentageinterface ^ 2 * mysoils(soilindex).E / (1 + mysoils(soilindex).v)
                V = 0.35
                G = 0.45
                Dim Etemp, Gtemp, Ktemp As Double
                ' The fixed values 0.35 and 0.45 reduce this to G = E/0.35 and K = 11·G. Example:
                ' soil E=30000, v=0.3, p=1 and bulk=1 give E=23076.9, Etemp=66923.1, G=65934.1 and
                ' Ktemp=725274.7.
                Etemp = 2 * E * (1 + G)
                Gtemp = Etemp / (1 + G) / 2 / V
                Ktemp = Etemp * (1 - G) / (1 + G) / (1 - 2 * G) / V
                G = Gtemp
                Dim coef As Double
                coef = 1
                ' When SoilType is 1 and the soil is undrained, strength comes from Su with a
                ' fixed value of 10 for phi and coef. Otherwise it comes from c and FR. Every
                ' strength value is multiplied by percentageinterface.
                If mysoils(soilindex).SoilType = 1 And mysoils(soilindex).IsUndrained Then
                    coh = percentageinterface * mysoils(soilindex).Su
                    phi = percentageinterface * 10
                    coef = percentageinterface * 10
                Else
                    coh = percentageinterface * mysoils(soilindex).c
                    phi = percentageinterface * mysoils(soilindex).FR
                    coef = percentageinterface * mysoils(soilindex).FR
                End If

                ' The same soil triplet and properties are used twice: once against the TBM nodes
                ' and once against the lining nodes at the same indices. This creates parallel
                ' lists whose element k starts at contact node 2k.
                TBMcontactelements.Add(New FEContactElement(eleid, ContactOut(j).id, TBMNodes(j).id, ContactOut(j + 1).id, TBMNodes(j + 1).id, ContactOut(j + 2).id, TBMNodes(j + 2).id, G, Ktemp, phi, coef, coh))
                eleid = eleid + 1
                liningcontactelements.Add(New FEContactElement(eleid, ContactOut(j).id, liningNodes(j).id, ContactOut(j + 1).id, liningNodes(j + 1).id, ContactOut(j + 2).id, liningNodes(j + 2).id, G, Ktemp, phi, coef, coh))
                eleid = eleid + 1
            Next
        End If

    End Sub

    Friend Overrides Sub record(ByVal outputFile As Object)
        For i = 0 To TBMElements.Count - 1
            TBMElements(i).record(outputFile)
        Next
        For i = 0 To liningElements.Count - 1
            liningElements(i).record(outputFile)
        Next

        ' Contact elements exist only for a non-rigid interface; a rigid one is written as
        ' equalDof ties in recordtbm and recordFinalLining.
        If Me.RigidInterface = False Then
            For i = 0 To TBMcontactelements.Count - 1
                TBMcontactelements(i).record(outputFile)
            Next
            For i = 0 To liningcontactelements.Count - 1
                liningcontactelements(i).record(outputFile)
            Next
        End If
    End Sub

    Sub recordClosedInterface(ByVal outputFile As Object)
        For i = 0 To ContactIn.Count - 1
            ' This ties each inner duplicate to its outer node so the soil stays continuous while
            ' the opening is closed. It relies on both lists being sorted the same way, so that
            ' index i names coincident nodes.
            If ContactIn(i).active And ContactOut(i).active Then
                outputFile.WriteLine("equalDof " & ContactIn(i).id & " " & ContactOut(i).id & " 2")
            End If
        Next
    End Sub

    Friend Sub deactivateAllElements(ByVal outputfile As Object)
        'tbm
        For i = 0 To TBMElements.Count - 1
            outputfile.WriteLine("EleDeactivate " & TBMElements(i).eleid)
        Next

        'interface
        For i = 0 To TBMcontactelements.Count - 1
            TBMcontactelements(i).deactivate(outputfile)
        Next
        'lining
        For i = 0 To liningElements.Count - 1
            outputfile.WriteLine("EleDeactivate " & liningElements(i).eleid)
        Next
        For i = 0 To liningcontactelements.Count - 1
            liningcontactelements(i).deactivate(outputfile)
        Next
    End Sub


    Friend Sub deactivateAllNodes(ByVal outputfile As Object)
        'tbm
        For i = 0 To TBMNodes.Count - 1
            outputfile.WriteLine("NodeDeactivate " & TBMNodes(i).id)
        Next
        'lining
        For i = 0 To liningNodes.Count - 1
            outputfile.WriteLine("NodeDeactivate " & liningNodes(i).id)
        Next

    End Sub

    Friend Overrides Sub recordStage(ByVal outputFile As Object, ByVal stg As Object)
        ' While active, the steps run in this order: soil opening, TBM, face pressure, final
        ' lining. When inactive, all tunnel nodes and elements are switched off and the soil
        ' interface is tied shut.
        If Me.active Then
            recordsoil(outputFile, stg)
            recordtbm(outputFile, stg)
            recordPressure(outputFile, stg)
            recordFinalLining(outputFile, stg)
        Else
            deactivateAllNodes(outputFile)
            deactivateAllElements(outputFile)
            recordClosedInterface(outputFile)
        End If
    End Sub

    Sub recordsoil(ByVal outputfile As Object, ByVal stg As Object)
        ' If the opening is not excavated at this stage, the interface stays tied. If it is
        ' excavated, every interior soil node and element is deactivated, which includes the inner
        ' contact duplicates.
        If activitySoilopening(stg) = False Then
            recordClosedInterface(outputfile)
        Else
            'dealtivo tutti
            For i = 0 To internalSoilNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & internalSoilNodes(i))
            Next
            For i = 0 To internalSoilElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & internalSoilElements(i).eleId)
            Next


        End If

    End Sub

    Sub recordtbm(ByVal outputfile As Object, ByVal stg As Object)


        If activityTBM(stg) = False Then
            For i = 0 To TBMNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & TBMNodes(i).id)
            Next

            For i = 0 To TBMElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & TBMElements(i).eleid)

            Next

        Else
            'riattivo nodi contact e contact elements
            If Me.RigidInterface Then
                ' A rigid interface ties each outer soil node to the TBM node at the same index.
                ' This matches the ordering made in CreateNodes.
                For i = 0 To Me.ContactOut.Count - 1
                    If Me.ContactOut(i).active Then
                        outputfile.WriteLine("equalDof " & Me.ContactOut(i).id & " " & Me.TBMNodes(i).id & " 2") 'id dopo 2 tbm, id in l uscita
                    End If
                Next
            Else
                Dim typic As Integer = 0
                ' Assigning to i inside the loop makes the index advance by two each pass, so i
                ' takes 0, 2, 4 and so on, while typic counts elements. An element is switched off
                ' when its middle contact node (i+1) is inactive. This mirrors the j step in
                ' CreateInterfaceElements.
                For i = 0 To ContactOut.Count - 3 'non faccio 2 o 3 contact per lo stesso poi cosi colleziono za roba
                    If ContactOut(i + 1).active = False Then
                        TBMcontactelements(typic).deactivate(outputfile)
                    End If
                    'ricorda ogni contact element usa 3 nodi. in sostanza mi parte un elemento ogni 2 nodi
                    i = i + 1
                    typic = typic + 1
                Next
            End If

        End If

    End Sub

    Sub recordPressure(ByVal outputfile As System.IO.StreamWriter, ByVal stg As Integer)
        ' A pressure with a magnitude of 1e-6 or less counts as zero, and nothing is written.
        If Math.Abs(intPressure(stg)) > 0.000001 Then
            ' Each span from contact node i to i+2 is loaded, and a final span from Count-2 back
            ' to node 0 closes the ring.
            For i = 0 To ContactOut.Count - 3 Step 2
                pressureOnsoiltriangle(ContactOut(i), ContactOut(i + 2), intPressure(stg), outputfile)
            Next
            pressureOnsoiltriangle(ContactOut(ContactOut.Count - 2), ContactOut(0), intPressure(stg), outputfile)
        End If

    End Sub


    Sub recordFinalLining(ByVal outputfile As Object, ByVal stg As Object)
        'si nota contact elements 
        If activityLin(stg) = False Then
            For i = 0 To liningNodes.Count - 1
                outputfile.WriteLine("NodeDeactivate " & liningNodes(i).id)
            Next
            'elementi lining
            For i = 0 To liningElements.Count - 1
                outputfile.WriteLine("EleDeactivate " & liningElements(i).eleid)
            Next
        Else
            If Me.RigidInterface Then
                ' This uses the same rigid tie as recordtbm, but to the lining node at the same
                ' index.
                For i = 0 To Me.ContactOut.Count - 1
                    If Me.ContactOut(i).active Then
                        outputfile.WriteLine("equalDof " & Me.ContactOut(i).id & " " & liningNodes(i).id & " 2") 'id dopo 2 tbm, id in l uscita
                    End If
                Next
            Else
                Dim typic As Integer = 0
                ' The stepping and deactivation rule are the same as in recordtbm, applied to the
                ' lining contact elements.
                For i = 0 To ContactOut.Count - 3 'non faccio 2 o 3 contact per lo stesso poi cosi colleziono za roba
                    If ContactOut(i + 1).active = False Then
                        liningcontactelements(typic).deactivate(outputfile)
                    End If
                    'ricorda ogni contact element usa 3 nodi. in sostanza mi parte un elemento ogni 2 nodi
                    i = i + 1
                    typic = typic + 1
                Next
            End If
        End If
    End Sub

    Public Sub pressureOnsoiltriangle(ByRef n1 As FENode, ByRef n2 As FENode, ByRef press As Double, ByRef outputfile As System.IO.StreamWriter)
        ' Only elements outside the circle are searched, using the original outer ids from
        ' ContactOut. The first element with both nodes as corners is loaded and the search stops;
        ' if no element matches, nothing is written.
        For i = 0 To ExternalSoilElements.Count - 1
            Dim in1, in2 As Integer
            in1 = -1
            in2 = -1
            If ExternalSoilElements(i).N1.id = n1.id Then
                in1 = 1
            End If
            If ExternalSoilElements(i).N2.id = n1.id Then
                in1 = 2
            End If
            If ExternalSoilElements(i).N3.id = n1.id Then
                in1 = 3
            End If
            If ExternalSoilElements(i).N1.id = n2.id Then
                in2 = 1
            End If
            If ExternalSoilElements(i).N2.id = n2.id Then
                in2 = 2
            End If
            If ExternalSoilElements(i).N3.id = n2.id Then
                in2 = 3
            End If
            If in1 > -1 And in2 > -1 Then
                'riesco a caricare sto elemento
                Dim xfo, yfo, xpress, ypress As Double
                ' The load points radially outward from the tunnel centre through the midpoint of
                ' the chord. For example, with the centre at (0,0) and nodes (5,0) and (0,5), the
                ' midpoint is (2.5,2.5), so both xpress and ypress equal 0.7071·press. A positive
                ' press pushes the soil outward.
                xfo = (n1.x + n2.x) / 2 - xc
                yfo = (n1.y + n2.y) / 2 - yc
                xpress = xfo / Math.Sqrt(xfo ^ 2 + yfo ^ 2) * press
                ypress = yfo / Math.Sqrt(xfo ^ 2 + yfo ^ 2) * press
                ' The edge sets which slots carry the values. Edge 1-2 fills slots 1–2 with x and
                ' 7–8 with y. Edge 1-3 fills slots 3–4 with x and 9–10 with y. Edge 2-3 fills
                ' slots 5–6 with x and 11–12 with y.
                If in1 = 1 And in2 = 2 Or in1 = 2 And in2 = 1 Then
                    outputfile.WriteLine("Traction " & ExternalSoilElements(i).eleId & " " & xpress & " " & xpress & " 0 0  0 0 " & ypress & " " & ypress & " 0 0  0 0 ")
                End If
                If in1 = 1 And in2 = 3 Or in1 = 3 And in2 = 1 Then
                    outputfile.WriteLine("Traction " & ExternalSoilElements(i).eleId & " 0 0 " & xpress & " " & xpress & " 0 0  0 0 " & ypress & " " & ypress & " 0 0 ")
                End If
                If in1 = 2 And in2 = 3 Or in1 = 3 And in2 = 2 Then
                    outputfile.WriteLine("Traction " & ExternalSoilElements(i).eleId & " 0 0  0 0 " & xpress & " " & xpress & " 0 0  0 0 " & ypress & " " & ypress)
                End If
                Exit For
            End If
        Next
    End Sub


    Friend Overrides Sub adjustinterface(ByRef Nodes As List(Of FENode), ByRef SoilElements As List(Of FEquadTriangle), ByRef id As Integer, ByRef OldToNewMap() As Integer)

        '1 aggiungere nodi e elementi - due nodi quando non creano triangolo
        For i = 0 To Nodes.Count - 1
            If onTunnelLining(Nodes(i).x, Nodes(i).y) Then

                Nodes.Add(New FENode(id, Nodes(i).x, Nodes(i).y, 2))
                'interface
                ContactIn.Add(New FENode(id, Nodes(i).x, Nodes(i).y, 2))
                id = id + 1
                ContactOut.Add(New FENode(i + 1, Nodes(i).x, Nodes(i).y, 2))
                ' id advances once after ContactIn and again after ContactOut, so each corner node
                ' on the circle uses up two ids.
                OldToNewMap(i + 1) = id - 1 'id del nodo interno creato sopra
                id = id + 1
            End If

        Next
        '2. nodo triangolo minore del raggio
        For i = 0 To SoilElements.Count - 1
            ' Mid-side nodes lie on the chord, inside the circle by more than the 1e-6 tolerance,
            ' so they are found through their two corner nodes instead. An OldToNewMap value of 0
            ' means the node has not been duplicated yet, which stops an edge shared by two
            ' elements from being added twice.
            If Math.Sqrt((SoilElements(i).xc - xc) ^ 2 + (SoilElements(i).yc - yc) ^ 2) < LiningRadius Then
                If onTunnelLining(SoilElements(i).N1.x, SoilElements(i).N1.y) And onTunnelLining(SoilElements(i).N2.x, SoilElements(i).N2.y) Then
                    If OldToNewMap((SoilElements(i).N4.id)) = 0 Then
                        Nodes.Add(New FENode(id, SoilElements(i).N4.x, SoilElements(i).N4.y, 2))
                        'interface
                        ContactIn.Add(New FENode(id, SoilElements(i).N4.x, SoilElements(i).N4.y, 2))
                        ContactOut.Add(New FENode(SoilElements(i).N4.id, SoilElements(i).N4.x, SoilElements(i).N4.y, 2))
                        OldToNewMap(SoilElements(i).N4.id) = id
                        id = id + 1
                    End If

                End If
                If onTunnelLining(SoilElements(i).N2.x, SoilElements(i).N2.y) And onTunnelLining(SoilElements(i).N3.x, SoilElements(i).N3.y) Then
                    If OldToNewMap((SoilElements(i).N5.id)) = 0 Then
                        Nodes.Add(New FENode(id, SoilElements(i).N5.x, SoilElements(i).N5.y, 2))
                        'interface
                        ContactIn.Add(New FENode(id, SoilElements(i).N5.x, SoilElements(i).N5.y, 2))
                        ContactOut.Add(New FENode(SoilElements(i).N5.id, SoilElements(i).N5.x, SoilElements(i).N5.y, 2))
                        OldToNewMap(SoilElements(i).N5.id) = id
                        id = id + 1
                    End If

                End If
                If onTunnelLining(SoilElements(i).N1.x, SoilElements(i).N1.y) And onTunnelLining(SoilElements(i).N3.x, SoilElements(i).N3.y) Then
                    If OldToNewMap((SoilElements(i).N6.id)) = 0 Then
                        Nodes.Add(New FENode(id, SoilElements(i).N6.x, SoilElements(i).N6.y, 2))
                        'interface
                        ContactIn.Add(New FENode(id, SoilElements(i).N6.x, SoilElements(i).N6.y, 2))
                        ContactOut.Add(New FENode(SoilElements(i).N6.id, SoilElements(i).N6.x, SoilElements(i).N6.y, 2))
                        OldToNewMap(SoilElements(i).N6.id) = id
                        id = id + 1
                    End If

                End If
            End If
        Next

        '3. cambio elementi triangolo

        For i = 0 To SoilElements.Count - 1
            ' Only elements whose centroid lies inside the circle are renumbered to the inner
            ' duplicates. Tests go by coordinates rather than ids, so changing N1–N3 first does
            ' not affect the mid-side checks that follow.
            If Math.Sqrt((SoilElements(i).xc - xc) ^ 2 + (SoilElements(i).yc - yc) ^ 2) < LiningRadius Then

                If onTunnelLining(SoilElements(i).N1.x, SoilElements(i).N1.y) Then
                    SoilElements(i).N1.id = OldToNewMap(SoilElements(i).N1.id)
                End If
                If onTunnelLining(SoilElements(i).N2.x, SoilElements(i).N2.y) Then

                    SoilElements(i).N2.id = OldToNewMap(SoilElements(i).N2.id)
                End If
                If onTunnelLining(SoilElements(i).N3.x, SoilElements(i).N3.y) Then
                    SoilElements(i).N3.id = OldToNewMap(SoilElements(i).N3.id)
                End If
                'mettiamo anche i midsoil siccome questi avvengono per gradi in modo random e li abbiamo scoperti in seguito
                'N4 n2n1
                If onTunnelLining(SoilElements(i).N1.x, SoilElements(i).N1.y) And onTunnelLining(SoilElements(i).N2.x, SoilElements(i).N2.y) Then
                    SoilElements(i).N4.id = OldToNewMap(SoilElements(i).N4.id)
                End If
                If onTunnelLining(SoilElements(i).N2.x, SoilElements(i).N2.y) And onTunnelLining(SoilElements(i).N3.x, SoilElements(i).N3.y) Then
                    SoilElements(i).N5.id = OldToNewMap(SoilElements(i).N5.id)
                End If
                If onTunnelLining(SoilElements(i).N1.x, SoilElements(i).N1.y) And onTunnelLining(SoilElements(i).N3.x, SoilElements(i).N3.y) Then
                    SoilElements(i).N6.id = OldToNewMap(SoilElements(i).N6.id)
                End If


            End If
        Next

        ' Both lists must be sorted the same way so that each index pairs coincident inner and
        ' outer nodes. CreateNodes and the contact loops also need this angular order.
        SortByangleWithId(ContactIn)
        SortByangleWithId(ContactOut)

        'qua in teoria ho  i soil triangoli con tutti i nodi interni
        getinternalSoilNodes(Nodes)
        getintenralSoilElements(SoilElements)


    End Sub

    Public Sub getinternalSoilNodes(ByRef nodes As List(Of FENode))
        'cotrolliamo se qualche elemento soil nodo che non e' sulla circonferrenza del tbm (mi servono dopo per 1. i tunnel circolari 2. record household (dealtivo). Nel senso ache qualche  elemento esterno in teoria potrebbe appartenere al tunnel se quest'ultimo non e' circolare
        For i = 0 To nodes.Count - 1
            If interiorTunnel(nodes(i).x, nodes(i).y) Then
                Dim isincontacts As Boolean = False
                For j = 0 To ContactOut.Count - 1
                    ' Outer contact nodes are left out so that they stay active with the exterior
                    ' soil. The inner duplicates have new ids and are kept.
                    If nodes(i).id = ContactOut(j).id Then
                        isincontacts = True
                        Exit For
                    End If
                Next
                If isincontacts = False Then
                    internalSoilNodes.Add(nodes(i).id)
                End If
            End If

        Next

    End Sub

    Public Sub getintenralSoilElements(ByRef SoilElements As List(Of FEquadTriangle))
        'stessa cosa in teoria per gli elementi veri e propri
        For i = 0 To SoilElements.Count - 1
            ' Elements are split by centroid: those inside become interior soil that is removed at
            ' excavation, and the rest are the exterior soil that recordPressure loads.
            If interiorTunnel(SoilElements(i).xc, SoilElements(i).yc) Then
                internalSoilElements.Add(SoilElements(i))
            Else
                ExternalSoilElements.Add(SoilElements(i))
            End If

        Next

    End Sub

    Public Sub SortByangleWithId(ByRef nodelist As List(Of FENode))
        Dim angle As Double
        Dim id, j As Integer
        Dim x, y As Double
        Dim sortedlist As New List(Of FENode)
        For k = 0 To nodelist.Count - 1
            ' The sort works on fresh copies that carry only id, x and y with type 3. Through
            ' ByRef, these copies then replace the caller's list.
            sortedlist.Add(New FENode(nodelist(k).id, nodelist(k).x, nodelist(k).y, 3))
        Next

        ' This is an insertion sort by increasing angle, moving the id and coordinate fields
        ' rather than the objects themselves. Equal angles keep their input order.
        For k = 1 To sortedlist.Count - 1
            ' Store the current values
            angle = getangle(sortedlist(k).x, sortedlist(k).y)
            id = sortedlist(k).id
            x = sortedlist(k).x
            y = sortedlist(k).y
            j = k - 1
            While j >= 0 AndAlso getangle(sortedlist(j).x, sortedlist(j).y) > angle
                ' Move one element right
                sortedlist(j + 1).y = sortedlist(j).y
                sortedlist(j + 1).id = sortedlist(j).id
                sortedlist(j + 1).x = sortedlist(j).x
                j = j - 1
            End While
            ' Now we made room, so we can insert
            sortedlist(j + 1).y = y
            sortedlist(j + 1).x = x
            sortedlist(j + 1).id = id
        Next
        nodelist = sortedlist
    End Sub

    Function getangle(ByRef xo As Double, ByRef yo As Double)
        ' The tiny downward shift moves the leftmost point (xc-R, yc) from +π to just above -π, so
        ' it sorts first. With R=5 its angle is Atan2(-0.0001, -5) ≈ -3.14157.
        Return Math.Atan2(yo - 0.0001 - yc, xo - xc)
    End Function
End Class
End Namespace
