' Copies finite element results for one construction stage back into the project's design objects,
' and builds wall summary tables. Strut and anchor results are fetched by tag through
' getComponent. Helical piles on support elements, on standalone footings and on building footings
' all pass through ParseFEgenericBeamToHelicalPileResults, which samples the first pile segment at
' each beam node. The parse methods index result holders by stage, so those holders must already
' exist and be sized, which is what the Resize methods do. The two summary functions reload each
' calculated stage in turn, then reload the stage given by Project3D.StageNumber.
Namespace DEEPEX2014
Partial Public Class systematicFEMmodel3D

#Region "DK class"

    ''' <summary>
    ''' For every strut, reads its beam component and fills stage stg with axial forces, a signed
    ''' peak moment and, when active, sampled results along the beam. Axial values are stored with
    ''' their sign flipped from GetN.
    ''' </summary>
    Public Sub ParseToStruts_DKclasses(ByRef stg As Integer)
        For i = 0 To project.Struts3D.Count - 1
            Dim myF As FEgenericBeam3D = CType(getComponent(project.Struts3D(i).Tag), FEgenericBeam3D)
            ' The start and end forces are read TolLength inside each end of the member, which has
            ' length L.
            project.Struts3D(i).MySupport.FxST(stg) = -myF.GetN(TolLength)
            project.Struts3D(i).MySupport.Fx(stg) = -myF.GetNmin
            project.Struts3D(i).MySupport.FxEND(stg) = -myF.GetN(myF.L - TolLength)
            ' Keeps the moment of largest magnitude over both bending axes, with its sign. For
            ' example, a max of 30 and a min of -45 stores -45.
            Dim max As Double = Math.Max(myF.GetM2max, myF.GetM1max)
            Dim min As Double = Math.Min(myF.GetM2min, myF.GetM1min)
            If Math.Abs(min) > Math.Abs(max) Then
                max = min
            End If
            project.Struts3D(i).MySupport.M(stg) = max
            ' An active-flag array may be shorter than the stage count, and clamping reuses its
            ' last entry. For example, an upper bound of 3 with stg 5 reads flag 3.
            Dim j As Integer = Math.Min(Project3D.Struts3D(i).IsActive.GetUpperBound(0), stg)
            If Project3D.Struts3D(i).IsActive(j) = False Then project.Struts3D(i).MySupport.M(stg) = 0.0
            ' k runs across all elements. Each element gives 11 points (jj from 0 to 10) and
            ' shared nodes are sampled twice, so n elements fill 11n entries.
            Dim k As Integer = 0
            If (Project3D.Struts3D(i).IsActive(j)) Then
                For ii = 0 To myF.beamElements.Count - 1
                    For jj = 0 To 10
                        project.Struts3D(i).MySupport.FEMres(stg).x(k) = myF.beamElements(ii).nodei.x + jj / 10 * (myF.beamElements(ii).nodej.x - myF.beamElements(ii).nodei.x)
                        project.Struts3D(i).MySupport.FEMres(stg).y(k) = myF.beamElements(ii).nodei.y + jj / 10 * (myF.beamElements(ii).nodej.y - myF.beamElements(ii).nodei.y)
                        project.Struts3D(i).MySupport.FEMres(stg).z(k) = myF.beamElements(ii).nodei.z + jj / 10 * (myF.beamElements(ii).nodej.z - myF.beamElements(ii).nodei.z)
                        ' The straight-line distance from the first beam node serves as the
                        ' position along the member for the Get calls.
                        Dim distX As Double = Math.Sqrt((project.Struts3D(i).MySupport.FEMres(stg).x(k) - myF.beamNodes(0).x) ^ 2 + (project.Struts3D(i).MySupport.FEMres(stg).y(k) - myF.beamNodes(0).y) ^ 2 + (project.Struts3D(i).MySupport.FEMres(stg).z(k) - myF.beamNodes(0).z) ^ 2)
                        ' The "t" values are read TolLength before the point and the "b" values
                        ' TolLength after it, so a jump at a node shows both of its sides.
                        project.Struts3D(i).MySupport.FEMres(stg).Nt(k) = -myF.GetN(distX - TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).Nb(k) = -myF.GetN(distX + TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).Mt(k) = myF.GetM1(distX - TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).Mb(k) = myF.GetM1(distX + TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).Qt(k) = myF.GetQ2(distX - TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).Qb(k) = myF.GetQ2(distX + TolLength)

                        ' The Y-suffixed results use the other axis pair, Q1 and M2, where the
                        ' plain fields above use M1 and Q2.
                        project.Struts3D(i).MySupport.FEMres(stg).QtY(k) = myF.GetQ1(distX - TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).QbY(k) = myF.GetQ1(distX + TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).MtY(k) = myF.GetM2(distX - TolLength)
                        project.Struts3D(i).MySupport.FEMres(stg).MbY(k) = myF.GetM2(distX + TolLength)
                        k = k + 1
                    Next
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Stores the absolute axial force of each anchor for stage stg in Fx, FxST and FxBasic. A
    ''' tieback reads the force from its cable, while an anchor reads it directly. The calls are
    ''' late-bound through Object.
    ''' </summary>
    Public Sub ParseToAnchors3D_DKclasses(ByRef stg As Integer)
        For i = 0 To project.Anchors3D.Count - 1
            Dim myTie As Object = getComponent(project.Anchors3D(i).Tag)
            ' The check compares exact runtime types, so any other component type leaves that
            ' anchor's values unchanged.
            If myTie.GetType Is GetType(FEtieback3D) Then
                Dim Nx As Double = myTie.cable.getN()
                project.Anchors3D(i).MySupport.Fx(stg) = Math.Abs(Nx)
                project.Anchors3D(i).MySupport.FxST(stg) = project.Anchors3D(i).MySupport.Fx(stg)
                project.Anchors3D(i).MySupport.FxBasic(stg) = project.Anchors3D(i).MySupport.Fx(stg)

            ElseIf myTie.GetType Is GetType(FEanchor3D) Then
                Dim Nx As Double = myTie.getN()
                project.Anchors3D(i).MySupport.Fx(stg) = Math.Abs(Nx)
                project.Anchors3D(i).MySupport.FxST(stg) = project.Anchors3D(i).MySupport.Fx(stg)
                project.Anchors3D(i).MySupport.FxBasic(stg) = project.Anchors3D(i).MySupport.Fx(stg)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates a result holder for each helical pile support element if it has none, then sizes it
    ''' for nST stages and that pile's plate count. Other element types are not touched.
    ''' </summary>
    Public Sub ParseResizeDKsupportElementResults(ByRef nST As Integer)
        For Each gr As SupportElementGroup In project.SupportElementGroups
            For Each r As SupportElement In gr.Items
                If (r.Type = SupportElement.enumSupportElementType.HelicalPile) Then
                    If r.MyRes Is Nothing Then
                        r.MyRes = New HelicalPileResults
                    End If
                    r.MyRes.Redim_ResultsNstages(nST, False, r.MyPile.MyPile.nPlates)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Does nothing when piles is Nothing. Otherwise it parses the helical piles of every support
    ''' element group for stage MyN.
    ''' </summary>
    Sub ParsePilesTo_DKsupportElementGroups(ByRef MyN As Integer)
        If piles Is Nothing Then Exit Sub
        For Each gr As SupportElementGroup In project.SupportElementGroups
            ParsePilesElementsForSupportElementGroup(gr, MyN)
        Next

    End Sub
    Public Sub ParsePilesElementsForSupportElementGroup(ByRef gr As SupportElementGroup, ByRef MyN As Integer)
        For Each obj In gr.Items
            If obj.Type = SupportElement.enumSupportElementType.HelicalPile Then
                ParsePilesToSupportElementDK(obj, MyN)
            End If
        Next
    End Sub
    ''' <summary>
    ''' The stage's active flag is copied into MyRes first, because the shared routine reads
    ''' MyRes.IsActive to decide whether to fill forces. MyRes must already exist here. The method
    ''' returns quietly when the tag gives Nothing.
    ''' </summary>
    Public Sub ParsePilesToSupportElementDK(ByRef o As SupportElement, ByRef MyN As Integer)

        Dim myF As FEpile3D = CType(getComponent(o.Tag), FEpile3D)
        If myF Is Nothing Then Exit Sub
        Dim nPLATES As Integer = o.MyPile.MyPile.nPlates
        o.MyRes.IsActive(MyN) = o.isActive(MyN)
        Me.ParseFEgenericBeamToHelicalPileResults(myF, MyN, o.MyRes, nPLATES)

    End Sub
    ''' <summary>
    ''' Fills stage MyN of MyRes from the first segment of pile r. Coordinates are always written,
    ''' but forces, moments, shears and displacements are written only when the stage is active.
    ''' Results at index 0 then become the pile head loads.
    ''' </summary>
    Public Sub ParseFEgenericBeamToHelicalPileResults(ByRef r As FEpile3D, ByRef MyN As Integer, ByRef MyRes As HelicalPileResults, ByRef nPLATES As Integer)
        ' Only pileSegments(0) is read. This is the index of its last beam node.
        Dim myZmaxINDEX As Integer = r.pileSegments(0).beamNodes.Count - 1

        ' Because MyRes is ByRef, a holder created here reaches the caller.
        If MyRes Is Nothing Then
            MyRes = New HelicalPileResults
        End If
        ' Stress points are sized only at stage 0, and every later stage writes into that sizing.
        If MyN = 0 Then
            MyRes.RedimStressPoints(MyRes.StressPoints, myZmaxINDEX)
        End If
        Dim myIND0 As Integer = 0
        Dim myIND1 As Integer = myZmaxINDEX
        Dim myINC As Integer = +1
        Dim dT As Double = TolLength
        ' Result index 0 must be the highest node. If node 0 is lower than the last node, the loop
        ' runs backwards and dT flips sign. For example, with 5 nodes where node 0 is at z=-10 and
        ' node 4 is at z=0, k runs from 4 down to 0 while kk runs from 0 to 4.
        If r.pileSegments(0).beamNodes(0).z < r.pileSegments(0).beamNodes(myZmaxINDEX).z Then
            SwapValues(myIND0, myIND1)
            myINC = -1
            dT = -TolLength
        End If
        Dim kk As Integer = -1
        Dim DistX As Double
        For k = myIND0 To myIND1 Step myINC
            kk += 1

            ' Coordinates are written even for an inactive stage.
            MyRes.StressPoints(MyN).X(kk) = r.pileSegments(0).beamNodes(k).x
            MyRes.StressPoints(MyN).Y(kk) = r.pileSegments(0).beamNodes(k).y
            MyRes.StressPoints(MyN).Z(kk) = r.pileSegments(0).beamNodes(k).z

        Next
        ' For an inactive stage, the force results keep whatever values they already held.
        If MyRes.IsActive(MyN) Then
            kk = -1
            Dim conv As Double = project.GeneralInfo.ConvLD

            For k = myIND0 To myIND1 Step myINC
                kk += 1
                ' DistX is always measured from node 0. With the sign of dT, the TOP reading
                ' therefore lies on the upper side of each node and the BOT reading on the lower
                ' side.
                DistX = Math.Sqrt((r.pileSegments(0).beamNodes(0).x - r.pileSegments(0).beamNodes(k).x) ^ 2 + (r.pileSegments(0).beamNodes(0).y - r.pileSegments(0).beamNodes(k).y) ^ 2 + (r.pileSegments(0).beamNodes(0).z - r.pileSegments(0).beamNodes(k).z) ^ 2)

                MyRes.StressPoints(MyN).PYpileRES(kk).Paxial = -r.pileSegments(0).GetN(DistX - dT)
                MyRes.StressPoints(MyN).PYpileRES(kk).PaxialBot = -r.pileSegments(0).GetN(DistX + dT)


                MyRes.StressPoints(MyN).PYpileRES(kk).MTOP_XX = r.pileSegments(0).getM1(DistX - dT)
                MyRes.StressPoints(MyN).PYpileRES(kk).MBOT_XX = r.pileSegments(0).getM1(DistX + dT)
                MyRes.StressPoints(MyN).PYpileRES(kk).MTOP_YY = r.pileSegments(0).getM2(DistX - dT)
                MyRes.StressPoints(MyN).PYpileRES(kk).MBOT_YY = r.pileSegments(0).getM2(DistX + dT)
                ' Only displacements are scaled by ConvLD. Forces, moments and shears stay as
                ' returned.
                MyRes.StressPoints(MyN).PYpileRES(kk).DX = r.pileSegments(0).GetDX(DistX) * conv
                MyRes.StressPoints(MyN).PYpileRES(kk).DY = r.pileSegments(0).GetDY(DistX) * conv
                MyRes.StressPoints(MyN).PYpileRES(kk).DZ = r.pileSegments(0).GetDZ(DistX) * conv

                MyRes.StressPoints(MyN).PYpileRES(kk).VTOP_XX = r.pileSegments(0).getQ1(DistX - dT)
                MyRes.StressPoints(MyN).PYpileRES(kk).VBOT_XX = r.pileSegments(0).getQ1(DistX + dT)
                MyRes.StressPoints(MyN).PYpileRES(kk).VTOP_YY = r.pileSegments(0).getQ2(DistX - dT)
                MyRes.StressPoints(MyN).PYpileRES(kk).VBOT_YY = r.pileSegments(0).getQ2(DistX + dT)


            Next
            ' At the top point Paxial takes the Bot reading, just below the head. The head loads
            ' below come from the Bot side of point 0.
            MyRes.StressPoints(MyN).PYpileRES(0).Paxial = MyRes.StressPoints(MyN).PYpileRES(0).PaxialBot
            ' Fx keeps the positive part of the head axial force and FxTension keeps the negative
            ' part. For example, Paxial -12 gives Fx 0 and FxTension -12.
            MyRes.Fx(MyN) = Math.Max(MyRes.StressPoints(MyN).PYpileRES(0).Paxial, 0)
            MyRes.FxTension(MyN) = Math.Min(MyRes.StressPoints(MyN).PYpileRES(0).Paxial, 0)
            MyRes.LoadVx(MyN) = MyRes.StressPoints(MyN).PYpileRES(0).VBOT_XX
            MyRes.LoadVy(MyN) = MyRes.StressPoints(MyN).PYpileRES(0).VBOT_YY
            MyRes.LoadMxx(MyN) = MyRes.StressPoints(MyN).PYpileRES(0).MBOT_XX
            MyRes.LoadMyy(MyN) = MyRes.StressPoints(MyN).PYpileRES(0).MBOT_YY
        End If

    End Sub
    ''' <summary>
    ''' Creates and sizes a result holder for every pile of every project footing, for nST stages.
    ''' </summary>
    Public Sub ParseResizeDKfootingPileResults(ByRef nST As Integer)
        For Each Foot As Footing In project.Footings
            For Each r As FootingPile In Foot.Piles
                If r.MyPile.MyRes Is Nothing Then
                    r.MyPile.MyRes = New HelicalPileResults
                End If
                r.MyPile.MyRes.Redim_ResultsNstages(nST, False, r.MyPile.nPlates)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Parses each footing in the list for stage MyN, skipping Nothing entries.
    ''' </summary>
    Public Sub ParseDKfootingPiles(ByRef L As List(Of Footing), ByRef MyN As Integer)
        For Each F As Footing In L
            If F IsNot Nothing Then
                ParseDKfootingPiles(F, MyN)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Pile components are found by a name built from the footing TAG and the pile index, for
    ''' example "FTPILE_F1_2". A missing component ends processing for the rest of that footing's
    ''' piles.
    ''' </summary>
    Public Sub ParseDKfootingPiles(ByRef F As Footing, ByRef MyN As Integer)
        If F.Piles.Count = 0 Then Exit Sub
        For j = 0 To F.Piles.Count - 1
            Dim str As String = "FTPILE_" & F.TAG & "_" & j
            Dim myF As FEpile3D = CType(getComponent(str), FEpile3D)
            If myF Is Nothing Then Exit Sub
            Dim nPLATES As Integer = F.Piles(j).MyPile.nPlates
            ' The stage is clamped to the footing's flag array, the same way as for struts.
            Dim myStg As Integer = Math.Min(MyN, F.IsActive.GetUpperBound(0))

            ' A pile counts as active only when both its own flag and the footing's flag are true
            ' for the clamped stage.
            F.Piles(j).MyPile.MyRes.IsActive(MyN) = F.Piles(j).MyPile.IsActive(myStg)
            If F.IsActive(myStg) = False Then F.Piles(j).MyPile.MyRes.IsActive(MyN) = False

            Me.ParseFEgenericBeamToHelicalPileResults(myF, MyN, F.Piles(j).MyPile.MyRes, nPLATES)
        Next
    End Sub
    ''' <summary>
    ''' Creates and sizes result holders for the piles of every footing in every building, for nST
    ''' stages.
    ''' </summary>
    Public Sub ParseResizeDKBuildingFooringPileResults(ByRef nST As Integer)
        For Each B As Building In project.Buildings
            For Each Foot As Footing In B.Foot
                For Each r As FootingPile In Foot.Piles
                    If r.MyPile.MyRes Is Nothing Then
                        r.MyPile.MyRes = New HelicalPileResults
                    End If
                    r.MyPile.MyRes.Redim_ResultsNstages(nST, False, r.MyPile.nPlates)
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Parses the footing piles of each building in the list for stage MyN.
    ''' </summary>
    Public Sub ParseBuildingPiles(ByRef L As List(Of Building), ByRef MyN As Integer)
        For Each B As Building In L
            ParseBuildingPiles(B, MyN)
        Next
    End Sub
    ''' <summary>
    ''' Footings that are Nothing, or that have no Piles list, are skipped.
    ''' </summary>
    Public Sub ParseBuildingPiles(ByRef B As Building, ByRef MyN As Integer)
        For Each Foot As Footing In B.Foot
            If Foot IsNot Nothing Then
                If Foot.Piles IsNot Nothing Then
                    ParseDKfootingPiles(Foot, MyN)
                End If
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Returns a 10-by-2 table. Column 0 holds labels with units, and column 1 holds the absolute
    ''' maxima over all calculated stages together with a status line. All maxima start at 0 and
    ''' only grow, because they take absolute values.
    ''' </summary>
    Public Function GenerateWallSummaryTableAllStages(ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)
        Dim sum(,) As String = New String(9, 1) {}
        sum(0, 0) = "Status"
        Dim strUM As String = " (" & MyI.UnitM & "/" & MyI.UnitL & ")"
        Dim strUF As String = " (" & MyI.UnitF & "/" & MyI.UnitL & ")"
        sum(1, 0) = "M11" & strUM
        sum(2, 0) = "M22" & strUM
        sum(3, 0) = "Q11" & strUF
        sum(4, 0) = "Q22" & strUF
        sum(5, 0) = "N11" & strUF
        sum(6, 0) = "N22" & strUF
        sum(7, 0) = "dx (" & MyI.UnitD & ")"
        sum(8, 0) = "dy (" & MyI.UnitD & ")"
        sum(9, 0) = "dz (" & MyI.UnitD & ")"
        Dim M11max As Double, M22max As Double, Q1max As Double, Q2max As Double, N1max As Double, N2max As Double
        Dim uxMax As Double, uyMax As Double, uzMax As Double
        ' The current stage is saved here, because importing each stage replaces the wall and node
        ' data that is on display.
        Dim oldStage As Integer = Project3D.StageNumber

        For i = 0 To Me.IsCalculated.GetUpperBound(0)
            If IsCalculated(i) Then
                ' The stage index goes to importDisplacement as a ByRef String and is copied back
                ' into i afterwards.
                Dim s As String = i
                Me.importDisplacement(s)
                i = s
                ' Import loads the element and node results of stage i into each wall before the
                ' scan.
                For Each w As FEslab3D In walls
                    w.Import(i)

                    For Each y As FElinearTriangle3D In w.slabElements
                        M11max = Math.Max(M11max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.M11g))
                        M22max = Math.Max(M22max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.M22g))
                        Q1max = Math.Max(Q1max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.Q1g))
                        Q2max = Math.Max(Q2max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.Q2g))
                        N1max = Math.Max(N1max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.S11g))
                        N2max = Math.Max(N2max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.S22g))
                    Next
                    For Each nn As FEnode3D In w.slabNodes
                        uxMax = Math.Max(uxMax, Math.Abs(nn.ux))
                        uyMax = Math.Max(uyMax, Math.Abs(nn.uy))
                        uzMax = Math.Max(uzMax, Math.Abs(nn.uz))
                    Next
                Next
            End If
        Next

        'ristab data of original stage
        If Me.IsCalculated(oldStage) Then
            Dim s As String = oldStage
            Me.importDisplacement(s)
            oldStage = s
            For Each w As FEslab3D In walls
                w.Import(oldStage)
            Next
        End If

        Dim CurrCol As Integer = 1
        Dim maxStg As Integer = Me.IsCalculated.GetUpperBound(0)

        ' HH becomes the first uncalculated stage, or maxStg if none is found. For example, flags
        ' T,T,F,T give "Calculated to stage 2", while all true flags give "All stages calculated".
        Dim HH As Integer = -1
        For ii = 0 To maxStg
            If Me.IsCalculated(ii) = False Then
                HH = ii
                Exit For
            Else
                HH = ii
            End If
        Next
        If HH = maxStg AndAlso Me.IsCalculated(maxStg) Then
            sum(0, CurrCol) = "All stages calculated"
        Else
            sum(0, CurrCol) = "Calculated to stage " & HH

        End If
        ' Moments are rounded to RoundM digits, the force-type rows to RoundF+1 and displacements
        ' to RoundDX. Each value then becomes a string in the table.
        sum(1, CurrCol) = Math.Round(M11max, MyI.RoundM)
        sum(2, CurrCol) = Math.Round(M22max, MyI.RoundM)
        sum(3, CurrCol) = Math.Round(Q1max, MyI.RoundF + 1)
        sum(4, CurrCol) = Math.Round(Q2max, MyI.RoundF + 1)
        sum(5, CurrCol) = Math.Round(N1max, MyI.RoundF + 1)
        sum(6, CurrCol) = Math.Round(N2max, MyI.RoundF + 1)
        sum(7, CurrCol) = Math.Round(uxMax, MyI.RoundDX)
        sum(8, CurrCol) = Math.Round(uyMax, MyI.RoundDX)
        sum(9, CurrCol) = Math.Round(uzMax, MyI.RoundDX)
        Return sum
    End Function
    ''' <summary>
    ''' Returns a table with one column per stage after the label column, so stage i fills column
    ''' i+1. Uncalculated stages show "Not converged" and dashes. The stage from
    ''' Project3D.StageNumber is reloaded at the end.
    ''' </summary>
    Public Function GenerateWallSummaryTableStageTable(ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)
        Dim maxStg As Integer = Me.IsCalculated.GetUpperBound(0)
        Dim sum(,) As String = New String(9, 1 + maxStg) {}
        sum(0, 0) = "Status"
        Dim strUM As String = " (" & MyI.UnitM & "/" & MyI.UnitL & ")"
        Dim strUF As String = " (" & MyI.UnitF & "/" & MyI.UnitL & ")"
        sum(1, 0) = "M11" & strUM
        sum(2, 0) = "M22" & strUM
        sum(3, 0) = "Q11" & strUF
        sum(4, 0) = "Q22" & strUF
        sum(5, 0) = "N11" & strUF
        sum(6, 0) = "N22" & strUF
        sum(7, 0) = "dx (" & MyI.UnitD & ")"
        sum(8, 0) = "dy (" & MyI.UnitD & ")"
        sum(9, 0) = "dz (" & MyI.UnitD & ")"
        Dim M11max As Double, M22max As Double, Q1max As Double, Q2max As Double, N1max As Double, N2max As Double
        Dim uxMax As Double, uyMax As Double, uzMax As Double
        Dim CurrCol As Integer = 0
        For i = 0 To maxStg
            CurrCol = CurrCol + 1
            If Me.IsCalculated(i) Then
                ' The maxima are reset for each stage, so every column holds that stage alone
                ' rather than a running envelope.
                M11max = 0.0
                M22max = 0.0
                Q1max = 0.0
                Q2max = 0.0
                N1max = 0.0
                N2max = 0.0
                uxMax = 0.0
                uyMax = 0.0
                uzMax = 0.0
                Dim s As String = i
                Me.importDisplacement(s)
                i = s
                For Each w As FEslab3D In walls
                    w.Import(i)

                    For Each y As FElinearTriangle3D In w.slabElements
                        M11max = Math.Max(M11max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.M11g))
                        M22max = Math.Max(M22max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.M22g))
                        Q1max = Math.Max(Q1max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.Q1g))
                        Q2max = Math.Max(Q2max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.Q2g))
                        N1max = Math.Max(N1max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.S11g))
                        N2max = Math.Max(N2max, DEEPEX2014.Mod_Math.Array_FindMaxABS(y.S22g))
                    Next
                    For Each nn As FEnode3D In w.slabNodes
                        uxMax = Math.Max(uxMax, Math.Abs(nn.ux))
                        uyMax = Math.Max(uyMax, Math.Abs(nn.uy))
                        uzMax = Math.Max(uzMax, Math.Abs(nn.uz))
                    Next
                Next
                ' Each value is rounded the same way as in the all-stages table.
                sum(0, CurrCol) = "Calculated"
                sum(1, CurrCol) = Math.Round(M11max, MyI.RoundM)
                sum(2, CurrCol) = Math.Round(M22max, MyI.RoundM)
                sum(3, CurrCol) = Math.Round(Q1max, MyI.RoundF + 1)
                sum(4, CurrCol) = Math.Round(Q2max, MyI.RoundF + 1)
                sum(5, CurrCol) = Math.Round(N1max, MyI.RoundF + 1)
                sum(6, CurrCol) = Math.Round(N2max, MyI.RoundF + 1)
                sum(7, CurrCol) = Math.Round(uxMax, MyI.RoundDX)
                sum(8, CurrCol) = Math.Round(uyMax, MyI.RoundDX)
                sum(9, CurrCol) = Math.Round(uzMax, MyI.RoundDX)
            Else
                sum(0, CurrCol) = "Not converged"
                sum(1, CurrCol) = "-"
                sum(2, CurrCol) = "-"
                sum(3, CurrCol) = "-"
                sum(4, CurrCol) = "-"
                sum(5, CurrCol) = "-"
                sum(6, CurrCol) = "-"
                sum(7, CurrCol) = "-"
                sum(8, CurrCol) = "-"
                sum(9, CurrCol) = "-"
            End If

        Next
        'ristab data of original stage
        Dim oldStage As Integer = Project3D.StageNumber
        ' The stage to restore is read only after the loop, and only a calculated stage is
        ' reloaded.
        If Me.IsCalculated(oldStage) Then
            Dim s As String = oldStage
            Me.importDisplacement(s)
            oldStage = s
            For Each w As FEslab3D In walls
                w.Import(oldStage)
            Next
        End If
        Return sum
    End Function
End Class
End Namespace
