' Builds the structural part of the finite-element mesh, adds absorbing spring-dashpot boundaries
' for a dynamic stage, and writes the flow-stage and time-history text files under an output
' directory. CreateStructuralElementsAndNodes walks the structural collections in a fixed order
' and passes the shared eleid and nodeid counters by reference to every call, so numbering carries
' on from one object to the next. It finishes with createDynamicBoundaryElements, which picks a
' stiffness formula through getBoundaryStiffnessXY. The two record routines write an index file
' and hand each stage or time history to other routines for the content.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODsoils
Imports Newtonsoft.Json
Imports System.IO

Namespace DEEPEX2014
Partial Class systematicInteractor


#Region " UpdateTables "
    ''' <summary>
    ''' Order matters: walls, gravity walls and heel blocks are built before supports, because
    ''' FindAddNodes receives those collections. Concrete facings are built before soil nails and
    ''' reinforcements, which connect rigidly to them. Soil zones look up SoilElements, so those
    ''' elements must already exist.
    ''' </summary>
    Sub CreateStructuralElementsAndNodes(ByRef eleid As Integer, ByRef nodeid As Integer)
        Dim i As Integer
        For i = 0 To walls.Count - 1
            With walls.Item(i)
                .CreateNodes(nodeid, Nodes)
                .CreateElements(eleid)
                .CreateInterfaceElements(eleid, DS, boring, Mysoils)
                .CreateWallElements(eleid)
            End With
        Next
        For i = 0 To gravitywalls.Count - 1
            With gravitywalls.Item(i)
                .CreateNodes(nodeid, Nodes)
                .CreateElements(eleid)
                .CreateInterfaceElements(eleid, DS, boring, Mysoils)
            End With
        Next
        For i = 0 To tunnels.Count - 1
            With tunnels(i)
                .CreateNodes(nodeid, Nodes)
                .CreateElements(eleid)
                .CreateInterfaceElements(eleid, DS, boring, Mysoils)
            End With

            ' The section is found through DS.TunnelInstances at the same index i, so tunnels and
            ' DS.TunnelInstances must stay in the same order. Only circular sections get their
            ' nodes moved onto the ring of radius r.
            Dim theTunnel As MOD_Tunnels.TunnelSection = MOD_Tunnels.TunnelSection.ReturnBasedOnTag(DS.TunnelInstances(i).SectionTag, Project3D.TunnelSections)

            If (theTunnel.SHAPE_TYPE = MOD_Tunnels.TunnelSection.SHAPES.Circular) Then
                tunnels(i).adjustNodesonRing(theTunnel.r, Nodes)
            End If
        Next

        For i = 0 To heelblocks.Count - 1
            With heelblocks(i)
                .CreateNodes(nodeid, Nodes)
                .CreateElements(eleid)
                .CreateInterfaceElements(eleid, DS, boring, Mysoils)
            End With
        Next
        For i = 0 To Supports.Count - 1
            Supports.Item(i).FindAddNodes(nodeid, Nodes, walls, gravitywalls, heelblocks)
            Supports.Item(i).CreateElements(eleid)
            Supports.Item(i).CreateInterfaceElements(eleid, DS, boring, Mysoils)
        Next
        For i = 0 To SupportElements.Count - 1
            SupportElements.Item(i).FindAddNodes(nodeid, Nodes, walls)
            SupportElements.Item(i).CreateElements(eleid)
            ' DS.SupportElements is paired with SupportElements by index, so both lists must hold
            ' the same elements in the same order.
            SupportElements.Item(i).CreateInterfaceElements(eleid, DS, boring, Mysoils, DS.SupportElements.Item(i))
        Next
        ' Rigid connections are made in a second pass, after every support element has its nodes
        ' and elements, because each call receives the whole Supports and SupportElements lists.
        For i = 0 To SupportElements.Count - 1
            SupportElements.Item(i).createRigidcConnections(Supports, SupportElements)
        Next
        For i = 0 To concretefacings.Count - 1
            concretefacings.Item(i).FindAddNodes(nodeid, Nodes, walls)
            concretefacings.Item(i).CreateElements(eleid)
        Next
        For i = 0 To SoilNails.Count - 1
            SoilNails.Item(i).FindAddNodes(nodeid, Nodes, walls)
            SoilNails.Item(i).CreateElements(eleid)
            SoilNails.Item(i).createRigidcConnections(concretefacings)
        Next
        For i = 0 To soilzones.Count - 1
            soilzones.Item(i).findElements(SoilElements)
        Next
        ' Boundary dashpots are added after all structural nodes exist, and their ids continue
        ' from the current eleid.
        createDynamicBoundaryElements(eleid)

        For i = 0 To soilReinforcements.Count - 1
            soilReinforcements.Item(i).FindAddNodes(nodeid, Nodes, walls)
            soilReinforcements.Item(i).CreateElements(eleid)
            soilReinforcements.Item(i).createRigidcConnections(concretefacings)
        Next

        For i = 0 To StoneColumns.Count - 1
            StoneColumns.Item(i).soilzoneFE.findElements(SoilElements)
        Next

    End Sub
    ''' <summary>
    ''' Only the first stage with AnalysisType 3 gets boundaries, because Exit For leaves after it;
    ''' any other stage adds nothing and keeps DynamicBoundaries as it was.
    ''' </summary>
    Sub createDynamicBoundaryElements(ByRef eleid As Integer)
        For stg As Integer = 0 To Nstages - 1
            If (DS.Staging(0).S(stg).AnalysisType = 3) Then
                'find fixes nodes to join
                DynamicBoundaries.Clear()
                Dim leftpoints As New List(Of FENode)
                Dim rightpoints As New List(Of FENode)
                Dim bottompoints As New List(Of FENode)
                Dim i As Integer
                For i = 0 To Nodes.Count - 1
                    With Nodes(i)
                        ' Only non-superstructure nodes with two degrees of freedom that lie
                        ' exactly on x = left, x = right or y = bottom are taken, since the test
                        ' uses plain equality. The lists hold copies because the sort rewrites x,
                        ' y and id in place.
                        If ((Not .SuperStructure) And .ndofs = 2) Then
                            If (.x = left) Then leftpoints.Add(Nodes(i).copyme)
                            If (.x = right) Then rightpoints.Add(Nodes(i).copyme)
                            If (.y = bottom) Then bottompoints.Add(Nodes(i).copyme)
                        End If
                    End With
                Next
                ' The sort puts points in descending distance from the bottom corner. Index 0 is
                ' therefore the top of a side edge, or the right end of the bottom edge, which
                ' keeps every weight w positive. Each edge needs at least two points, because
                ' Item(1) is read.
                SortBydistanceWithId(left, bottom, leftpoints)
                SortBydistanceWithId(right, bottom, rightpoints)
                SortBydistanceWithId(left, bottom, bottompoints)
                Dim taggy As Integer

                Dim cp, cs, kp, ks, w As Double
                Dim boetatype As Double


                getBoundaryStiffnessXY(boetatype, leftpoints.Item(0).x, leftpoints.Item(0).y, kp, ks, cp, cs)
                ' Each weight is a length along the edge. An end node uses the gap to its one
                ' neighbour, and an inner node uses the gap between its two neighbours. For left
                ' nodes at y = 10, 8, 5, 0 the weights are 2, 5, 8 and 5.
                w = (-leftpoints.Item(1).y + leftpoints.Item(0).y)
                DynamicBoundaries.Add(New FEspringDashpot(eleid, leftpoints.Item(0), w * kp, w * cp, w * ks, w * cs))
                eleid += 1
                For taggy = 1 To leftpoints.Count - 2
                    getBoundaryStiffnessXY(boetatype, leftpoints.Item(taggy).x, leftpoints.Item(taggy).y, kp, ks, cp, cs)
                    w = (leftpoints.Item(taggy - 1).y - leftpoints.Item(taggy + 1).y)
                    DynamicBoundaries.Add(New FEspringDashpot(eleid, leftpoints.Item(taggy), w * kp, w * cp, w * ks, w * cs))
                    eleid += 1
                Next
                getBoundaryStiffnessXY(boetatype, leftpoints.Item(leftpoints.Count - 1).x, leftpoints.Item(leftpoints.Count - 1).y, kp, ks, cp, cs)
                w = (leftpoints.Item(leftpoints.Count - 2).y - leftpoints.Item(leftpoints.Count - 1).y)
                DynamicBoundaries.Add(New FEspringDashpot(eleid, leftpoints.Item(leftpoints.Count - 1), w * kp, w * cp, w * ks, w * cs))
                eleid += 1


                getBoundaryStiffnessXY(boetatype, rightpoints.Item(0).x, rightpoints.Item(0).y, kp, ks, cp, cs)
                w = (-rightpoints.Item(1).y + rightpoints.Item(0).y)
                DynamicBoundaries.Add(New FEspringDashpot(eleid, rightpoints.Item(0), w * kp, w * cp, w * ks, w * cs))
                eleid += 1
                For taggy = 1 To rightpoints.Count - 2
                    getBoundaryStiffnessXY(boetatype, rightpoints.Item(taggy).x, rightpoints.Item(taggy).y, kp, ks, cp, cs)
                    w = (rightpoints.Item(taggy - 1).y - rightpoints.Item(taggy + 1).y)
                    DynamicBoundaries.Add(New FEspringDashpot(eleid, rightpoints.Item(taggy), w * kp, w * cp, w * ks, w * cs))
                    eleid += 1
                Next
                getBoundaryStiffnessXY(boetatype, rightpoints.Item(rightpoints.Count - 1).x, rightpoints.Item(rightpoints.Count - 1).y, kp, ks, cp, cs)
                w = (rightpoints.Item(rightpoints.Count - 2).y - rightpoints.Item(rightpoints.Count - 1).y)
                DynamicBoundaries.Add(New FEspringDashpot(eleid, rightpoints.Item(rightpoints.Count - 1), w * kp, w * cp, w * ks, w * cs))
                eleid += 1

                ' The outputs are passed as ks, kp, cs, cp instead of kp, ks, cp, cs. On the
                ' bottom edge, the values that the side edges put in the first pair of dashpot
                ' slots go into the second pair, and the reverse.
                getBoundaryStiffnessXY(boetatype, bottompoints.Item(0).x, bottompoints.Item(0).y, ks, kp, cs, cp)
                w = (-bottompoints.Item(1).x + bottompoints.Item(0).x)
                DynamicBoundaries.Add(New FEspringDashpot(eleid, bottompoints.Item(0), w * kp, w * cp, w * ks, w * cs))
                eleid += 1
                For taggy = 1 To bottompoints.Count - 2
                    getBoundaryStiffnessXY(boetatype, bottompoints.Item(taggy).x, bottompoints.Item(taggy).y, ks, kp, cs, cp)
                    w = (bottompoints.Item(taggy - 1).x - bottompoints.Item(taggy + 1).x)
                    DynamicBoundaries.Add(New FEspringDashpot(eleid, bottompoints.Item(taggy), w * kp, w * cp, w * ks, w * cs))
                    eleid += 1
                Next
                getBoundaryStiffnessXY(boetatype, bottompoints.Item(bottompoints.Count - 1).x, bottompoints.Item(bottompoints.Count - 1).y, ks, kp, cs, cp)
                w = (bottompoints.Item(bottompoints.Count - 2).x - bottompoints.Item(bottompoints.Count - 1).x)
                DynamicBoundaries.Add(New FEspringDashpot(eleid, bottompoints.Item(bottompoints.Count - 1), w * kp, w * cp, w * ks, w * cs))
                eleid += 1
                Exit For
            End If
        Next


    End Sub

    ''' <summary>
    ''' Code 0 gives the fixed formula, 1 the Vsab formula and 2 the Lysmer formula. Lysmer sets
    ''' only cp and cs and leaves kp and ks as they were. Any other code changes none of the
    ''' outputs.
    ''' </summary>
    Public Sub getBoundaryStiffnessXY(ByRef boundarytype As Integer, ByRef xc As Double, ByRef yc As Double, ByRef kp As Double, ByRef ks As Double, ByRef cp As Double, ByRef cs As Double)
        If (boundarytype = 0) Then
            getFixedStiffnessXY(xc, yc, kp, ks, cp, cs)
        ElseIf (boundarytype = 1) Then
            getVsabStiffnessXY(xc, yc, kp, ks, cp, cs)
        ElseIf (boundarytype = 2) Then
            getLysmerStiffnessXY(xc, yc, cp, cs)
        End If
    End Sub

    ''' <summary>
    ''' The soil comes from the first stage whose lookup gives an index above -1, and index 0 is
    ''' replaced by 1. Cs is rho·sqrt(G/rho) with G = E/(2(1+v)), and Cp is Cs·sqrt((2−2v)/(1−2v)).
    ''' For E = 20000, v = 0.25 and rho = 2, G = 8000, Cs ≈ 126.5 and Cp ≈ 219.1.
    ''' </summary>
    Public Sub getLysmerStiffnessXY(ByRef xc As Double, ByRef yc As Double, ByRef Cp As Double, ByRef Cs As Double)
        Dim Stg As Integer
        Dim i As Integer

        Dim rho As Double

        For Stg = 0 To Nstages - 1
            i = SoilIndexAt_XYZ(Stg, xc, yc, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
            If (i > -1) Then Exit For
        Next
        If (i = 0) Then i = 1


        rho = Mysoils(i).rho
        Cs = rho * Math.Sqrt(Mysoils(i).E / 2 / (1 + Mysoils(i).v) / rho)
        Cp = Cs * Math.Sqrt((2 - 2 * Mysoils(i).v) / (1 - 2 * Mysoils(i).v))

    End Sub
    ''' <summary>
    ''' The soil lookup and the damping are the same as in getLysmerStiffnessXY, and E here holds
    ''' the shear modulus G. The springs fall off with distance from the top-centre point
    ''' ((left+right)/2, top). At dist = 10 with G = 8000, kp ≈ 536 and ks ≈ 1064.
    ''' </summary>
    Public Sub getVsabStiffnessXY(ByRef xc As Double, ByRef yc As Double, ByRef kp As Double, ByRef ks As Double, ByRef cp As Double, ByRef cs As Double)
        Dim Stg As Integer
        Dim i As Integer

        Dim E, rho As Double
        Dim dist As Double

        For Stg = 0 To Nstages - 1
            i = SoilIndexAt_XYZ(Stg, xc, yc, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
            If (i > -1) Then Exit For
        Next
        If (i = 0) Then i = 1


        rho = Mysoils(i).rho
        E = Mysoils(i).E / 2 / (1 + Mysoils(i).v)
        cs = rho * Math.Sqrt(E / rho)
        cp = cs * Math.Sqrt((2 - 2 * Mysoils(i).v) / (1 - 2 * Mysoils(i).v))

        dist = Math.Sqrt((xc - (left + right) / 2) ^ 2 + (yc - top) ^ 2)

        kp = 0.67 * E / dist
        ks = 1.33 * E / dist

    End Sub

    ''' <summary>
    ''' Uses the same soil lookup as the other formulas. When the soil model is 1 and
    ''' FE_HardeningSoil_Solution is 0, the modulus is scaled by rEur. cp and cs are never set, so
    ''' they keep whatever values the caller passed in.
    ''' </summary>
    Public Sub getFixedStiffnessXY(ByRef xc As Double, ByRef yc As Double, ByRef kp As Double, ByRef ks As Double, ByRef cp As Double, ByRef cs As Double)
        Dim Stg As Integer
        Dim i As Integer

        Dim E As Double
        Dim I1 As Double

        For Stg = 0 To Nstages - 1
            i = SoilIndexAt_XYZ(Stg, xc, yc, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
            If (i > -1) Then Exit For
        Next
        If (i = 0) Then i = 1

        I1 = 1
        If (Mysoils(i).Model = 1 And DS.FE_HardeningSoil_Solution = 0) Then
            I1 = Mysoils(i).rEur
        End If

        '2_D elastic modulus
        E = I1 * Mysoils(i).E / 2 / (1 + Mysoils(i).v)

        ' With ep = 0.45 and vp = 0.35, ks works out to E/vp ≈ 2.857·E and kp to
        ' 2E(1−ep)/(1−2ep)/vp ≈ 31.43·E. For E = 8000, ks ≈ 22857 and kp ≈ 251429.
        Dim vp, eb, ep As Double
        vp = 0.35
        ep = 0.45
        eb = 2 * E * (1 + ep)
        ks = eb / (1 + ep) / 2 / vp
        kp = eb * (1 - ep) / (1 + ep) / (1 - 2 * ep) / vp

    End Sub

    ''' <summary>
    ''' This is an insertion sort into descending distance from (xo, yo). Only x, y and id are moved
    ''' between list entries, so the other fields stay with their original slot. Shifting stops at
    ''' the first earlier entry that is at least as far away, so equal distances keep their input
    ''' order.
    ''' </summary>
    Public Sub SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef vertexlist As List(Of FENode))
        Dim i, j, k As Integer
        Dim dist, xid, yid As Double
        For i = 1 To vertexlist.Count - 1
            dist = Math.Sqrt((vertexlist(i).y - yo) ^ 2 + (vertexlist(i).x - xo) ^ 2)
            k = vertexlist(i).id
            xid = vertexlist(i).x
            yid = vertexlist(i).y
            j = i - 1
            While j >= 0
                If ((-Math.Sqrt((vertexlist(j).y - yo) ^ 2 + (vertexlist(j).x - xo) ^ 2) <= -dist)) Then Exit While
                vertexlist(j + 1).y = vertexlist(j).y
                vertexlist(j + 1).id = vertexlist(j).id
                vertexlist(j + 1).x = vertexlist(j).x
                j -= 1
            End While
            vertexlist(j + 1).y = yid
            vertexlist(j + 1).x = xid
            vertexlist(j + 1).id = k
        Next
    End Sub

    ''' <summary>
    ''' The file starts with the water unit weight converted by ConvG. A block labelled stage 0 is
    ''' then written from stage index 0, and a block labelled stg+1 follows for each stage. The
    ''' blocks labelled 0 and 1 both come from stage index 0.
    ''' </summary>
    Sub recordFlowStages(ByVal dir As String)

        Dim fname As String
        fname = dir + "\flowstages.txt"
        Using outputfile As New StreamWriter(fname)
            outputfile.WriteLine("waterRo*g " + CStr(DS.Staging(0).Water.g * DS.ProjectInfo.ConvG))
            outputfile.WriteLine("stage " + CStr(0))
            recordflowstage(dir, 0, outputfile)

            Dim stg As Integer
            For stg = 0 To Nstages - 1
                outputfile.WriteLine("stage " + CStr(stg + 1))
                recordflowstage(dir, stg, outputfile)
            Next

        End Using

    End Sub

    ''' <summary>
    ''' The index file lists every TH file, then every THdisp file, then every THvel file, one path
    ''' per multiplier. The subdirectory is created if needed, and each data file is then written
    ''' through its multiplier's record method.
    ''' </summary>
    Sub recordTimeHistories(ByVal dir As String)

        Dim fname As String
        fname = dir + "\timehistories.txt"
        Dim i As Integer
        Using outputfile As New StreamWriter(fname)
            For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory /timehistories/TH" + CStr(i) + ".txt")
            Next

            For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory /timehistories/THdisp" + CStr(i) + ".txt")
            Next
            For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory /timehistories/THvel" + CStr(i) + ".txt")
            Next


        End Using

        If (Not System.IO.Directory.Exists(dir + "\timehistories")) Then
            System.IO.Directory.CreateDirectory(dir + "\timehistories")
        End If

        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            fname = dir + "\timehistories\TH" + CStr(i) + ".txt"
            Using outputfile As New StreamWriter(fname)
                Project3D.TimeHistoryMultipliers(i).recordTH("TH" + CStr(i) + ".txt", i, outputfile)
            End Using
        Next

        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            fname = dir + "\timehistories\THdisp" + CStr(i) + ".txt"
            Using outputfile As New StreamWriter(fname)
                Project3D.TimeHistoryMultipliers(i).recordTHdisp("THdisp" + CStr(i) + ".txt", i, outputfile)
            End Using
        Next
        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            fname = dir + "\timehistories\THvel" + CStr(i) + ".txt"
            Using outputfile As New StreamWriter(fname)
                Project3D.TimeHistoryMultipliers(i).recordTHvel("THvel" + CStr(i) + ".txt", i, outputfile)
            End Using
        Next

    End Sub


    ''' <summary>
    ''' Holds one flag per node, all False at first. Support elements may set flags in
    ''' recordFlowAnalysis before the flags are passed on. Water mode 1 writes hydrostatic water,
    ''' mode 7 steady unconfined flow, and every other mode steady confined flow.
    ''' </summary>
    Sub recordflowstage(dir, stg, outputfile)

        Dim phreaticlevelchanged(Nodes.Count - 1) As Boolean
        Dim i As Integer
        For i = 0 To SupportElements.Count - 1
            SupportElements(i).recordFlowAnalysis(phreaticlevelchanged)
        Next

        If (DS.Staging(0).S(stg).Water.Mode = 1) Then
            recordflowstageHydrostatic(dir, stg, outputfile, phreaticlevelchanged)
        ElseIf DS.Staging(0).S(stg).Water.Mode = 7 Then
            recordflowstageSteadyUnconfined(stg, outputfile, phreaticlevelchanged)
        Else
            recordflowstageSteadyConfined(dir, stg, outputfile, phreaticlevelchanged)

        End If

    End Sub

#End Region


End Class
End Namespace
