Namespace DEEPEX2014
Partial Module MOD_PyPile
    Partial Public Class PyPile

        ''' <summary>
        ''' Meshes a single pile on its stress points for ModelTcl and Run3DFEMSinglePileAnalysis:
        ''' pile node i sits on stress point i (head first, ids 1..N), each pile node has a
        ''' restrained soil node (ids N+1..2N), PY elements are 1..N, pile elements N+1..2N-1, PZ
        ''' elements and plate elements follow. PY material i, PZ material N+i, plate material 2N+k.
        ''' </summary>
        Public Sub ParseMesh(ByRef stress As MOD_HelicalPileResults.StressPoint, ByVal ist As Integer, ByRef TipPlate As MOD_Helical.HelicPlateResults, ByRef Plates() As MOD_Helical.HelicPlateResults, ByRef NonHelicalSections As List(Of Object), ByRef MyI As MODprojectInfo.ProjectInformation)
            BuildMesh(stress, ist, TipPlate, Plates, 0, 1, 0, MyI)
        End Sub

        ''' <summary>
        ''' Same mesh for one pile of a group. MeshLoX is the running tag counter the caller then
        ''' hands to ModelTclPilegroup as matid: node and element ids start after it, and the PZ and
        ''' plate materials take the tags after the two PY materials per node that ModelTclPilegroup
        ''' writes (matid + 2N + i, matid + 3N + k). Options is the running section counter, so the
        ''' element section ids carry the offset that ModelTclPilegroup removes. The cap is tied by
        ''' equalDOF, so LengthY and MeshLoY are not needed here.
        ''' </summary>
        Public Sub ParseMeshPilegroup(ByVal LengthY As Integer, ByVal MeshLoX As Integer, ByVal MeshLoY As Integer, ByVal Options As Integer, ByRef stress As MOD_HelicalPileResults.StressPoint, ByVal ist As Integer, ByRef TipPlate As MOD_Helical.HelicPlateResults, ByRef Plates() As MOD_Helical.HelicPlateResults, ByRef NonHelicalSections As List(Of Object), ByRef MyI As MODprojectInfo.ProjectInformation)
            BuildMesh(stress, ist, TipPlate, Plates, MeshLoX, 2, Options, MyI)
        End Sub

        Private Sub BuildMesh(ByRef stress As MOD_HelicalPileResults.StressPoint, ByVal ist As Integer, ByRef TipPlate As MOD_Helical.HelicPlateResults, ByRef Plates() As MOD_Helical.HelicPlateResults, ByVal tag0 As Integer, ByVal pyMatsPerNode As Integer, ByVal section0 As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
            clearMesh()
            PZElements.Clear()
            PZPlateElements.Clear()
            SoilLayersBySTP.Clear()

            Dim N As Integer = stress.X.GetUpperBound(0) + 1
            ' The lateral load direction sets the side of the batter (in or out).
            thetaSign = 1
            Dim Hx As Double = 0
            For Each P In PointLoads : Hx += P.Px : Next
            If Hx < 0 Then thetaSign = -1

            Dim L(N - 1) As Double
            For i = 1 To N - 1
                L(i) = L(i - 1) + Math.Sqrt((stress.X(i) - stress.X(i - 1)) ^ 2 + (stress.Y(i) - stress.Y(i - 1)) ^ 2 + (stress.Z(i) - stress.Z(i - 1)) ^ 2)
            Next

            For i = 0 To N - 1
                ' Tributary length: half of each neighbouring element.
                Dim Lp As Double = 0
                If i > 0 Then Lp += (L(i) - L(i - 1)) / 2
                If i < N - 1 Then Lp += (L(i + 1) - L(i)) / 2
                Dim D As Double = 0
                If PileSections.Count > 0 Then D = PileSections(SectionAt(L(i))).d
                PileNodes.Add(New meshNodePY(tag0 + i + 1, stress.X(i), stress.Y(i), stress.Z(i), D, Lp))
                restrictedNodes.Add(New meshNodePY(tag0 + N + i + 1, stress.X(i), stress.Y(i), stress.Z(i), D, Lp))

                Dim py As New meshElement
                py.id = tag0 + i + 1 : py.Nodei = PileNodes(i).id : py.Nodej = restrictedNodes(i).id
                PYElements.Add(py)

                Dim pz As New meshElement
                pz.id = tag0 + 2 * N + i : pz.Nodei = PileNodes(i).id : pz.Nodej = restrictedNodes(i).id
                pz.matId = tag0 + pyMatsPerNode * N + i + 1
                SetCurves(pz, stress.AxialSpring, stress.AxialSpringTension, i)
                PZElements.Add(pz)

                If UseSoilPropertiesFromStressPoints And PileNodes(i).z <= Depth0 And Not IsNothing(stress.SL) AndAlso Not IsNothing(stress.SL(i)) Then
                    SoilLayersBySTP.Add(getSPTlayer(StressAt(PileNodes(i).z), stress.SL(i), PileNodes(i).z - Depth0, MyI))
                Else
                    SoilLayersBySTP.Add(Nothing)
                End If
            Next

            For i = 0 To N - 2
                Dim e As New meshElement
                e.id = tag0 + N + i + 1 : e.Nodei = PileNodes(i).id : e.Nodej = PileNodes(i + 1).id
                e.sectionId = section0 + SectionAt((L(i) + L(i + 1)) / 2)
                PileElements.Add(e)
            Next

            ' Helix plates go to the nearest pile node, the tip plate to the last one.
            If Not IsNothing(Plates) Then
                For Each pl In Plates
                    If IsNothing(pl) Then Continue For
                    Dim best As Integer = 0
                    For i = 1 To N - 1
                        If (stress.X(i) - pl.X) ^ 2 + (stress.Z(i) - pl.Z) ^ 2 < (stress.X(best) - pl.X) ^ 2 + (stress.Z(best) - pl.Z) ^ 2 Then best = i
                    Next
                    AddPlate(pl, ist, best, N, tag0, pyMatsPerNode)
                Next
            End If
            If Not IsNothing(TipPlate) Then AddPlate(TipPlate, ist, N - 1, N, tag0, pyMatsPerNode)

            ' Head loads go to the node nearest their elevation.
            For Each P In PointLoads
                Dim best As Integer = 0
                For i = 1 To N - 1
                    If Math.Abs(PileNodes(i).z - P.z) < Math.Abs(PileNodes(best).z - P.z) Then best = i
                Next
                PileNodes(best).Px += P.Px : PileNodes(best).Pz += P.Pz : PileNodes(best).Myy += P.Myy
            Next

            ' Distributed loads become one point load per element over the loaded part: lateral
            ' resultant in Px, axial (local x runs down the pile) in Py, at relative position xl.
            For Each T In TrapezoidalLoads
                For i = 0 To PileElements.Count - 1
                    Dim a As Double = Math.Max(T.Ls, L(i)), b As Double = Math.Min(T.Lf, L(i + 1))
                    If b <= a Or T.Lf <= T.Ls Then Continue For
                    Dim fa As Double = (a - T.Ls) / (T.Lf - T.Ls), fb As Double = (b - T.Ls) / (T.Lf - T.Ls)
                    Dim qxa = T.QXs + (T.QXf - T.QXs) * fa, qxb = T.QXs + (T.QXf - T.QXs) * fb
                    Dim qza = T.QZs + (T.QZf - T.QZs) * fa, qzb = T.QZs + (T.QZf - T.QZs) * fb
                    Dim Fx As Double = (qxa + qxb) / 2 * (b - a), Fz As Double = (qza + qzb) / 2 * (b - a)
                    ' Centroid of the trapezoid measured from a.
                    Dim c As Double = (b - a) / 2
                    If qxa + qxb <> 0 Then c = (b - a) * (qxa + 2 * qxb) / (3 * (qxa + qxb))
                    PileElements(i).Px.Add(Fx)
                    PileElements(i).xl.Add((a + c - L(i)) / (L(i + 1) - L(i)))
                    PileElements(i).Py.Add(-Fz)
                Next
            Next
        End Sub

        Private Sub AddPlate(ByRef pl As MOD_Helical.HelicPlateResults, ByVal ist As Integer, ByVal node As Integer, ByVal N As Integer, ByVal tag0 As Integer, ByVal pyMatsPerNode As Integer)
            Dim k As Integer = PZPlateElements.Count + 1
            Dim e As New meshElement
            e.id = tag0 + 3 * N - 1 + k : e.Nodei = PileNodes(node).id : e.Nodej = restrictedNodes(node).id
            e.matId = tag0 + (pyMatsPerNode + 1) * N + k
            SetCurves(e, pl.MyPY, pl.MyPYtension, ist)
            PZPlateElements.Add(e)
        End Sub

        ''' <summary>A missing curve is given two points, which disables the spring.</summary>
        Private Shared Sub SetCurves(ByRef e As meshElement, ByRef comp() As MOD_HelicalPileResults.PYresponse, ByRef tens() As MOD_HelicalPileResults.PYresponse, ByVal i As Integer)
            If Not IsNothing(comp) AndAlso Not IsNothing(tens) AndAlso i <= comp.GetUpperBound(0) AndAlso i <= tens.GetUpperBound(0) AndAlso
               Not IsNothing(comp(i).P) AndAlso Not IsNothing(tens(i).P) Then
                e.PYresponsep = comp(i)
                e.PYresponsen = tens(i)
            Else
                Dim none As New MOD_HelicalPileResults.PYresponse
                none.P = {0, 0} : none.y = {0, 0}
                e.PYresponsep = none
                e.PYresponsen = none
            End If
        End Sub

        ''' <summary>Index into PileSections at distance x from the head.</summary>
        Private Function SectionAt(ByVal x As Double) As Integer
            Dim k As Integer = 0
            If IsHelical Then
                Dim g As Boolean = hasgrouting = 1 And x >= groutS And x <= groutF
                Dim ex As Boolean = hasexternal = 1 And x >= externalS And x <= externalF
                If g And ex Then
                    k = 3
                ElseIf ex Then
                    k = 1 + hasgrouting
                ElseIf g Then
                    k = 1
                End If
            ElseIf Not IsNothing(Li) Then
                For j = 0 To Li.Count - 1
                    If Li(j).isWithIn(x) Then k = j : Exit For
                Next
            End If
            Return Math.Max(0, Math.Min(k, PileSections.Count - 1))
        End Function

        ''' <summary>Vertical stress at elevation z, carried down the layers as addSoilLayer builds them.</summary>
        Private Function StressAt(ByVal z As Double) As Single
            For Each Ly In SoilLayers
                If Ly.zi >= z And z > Ly.zf Then
                    If Ly.UnderWater Then Return Ly.stressZ - (z - Ly.zi) * Math.Max(Ly.gb - Ly.gw, Ly.gw)
                    Return Ly.stressZ - (z - Ly.zi) * Ly.gb
                End If
            Next
            Return 0
        End Function

    End Class
End Module
End Namespace
