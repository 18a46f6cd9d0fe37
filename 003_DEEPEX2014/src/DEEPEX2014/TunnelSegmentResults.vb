' Holds the results of one tunnel lining ring at every node and stage, and keeps the per-stage
' envelopes in step with them. RedimTunnelResults sizes the arrays, and addXYcoordinates fills the
' geometry. Each stage's end forces are written into Ni..Mj, then calculateMinMax turns one stage
' into the 1D extremes. SmoothStressRing and AmplifyMomentShearAxialResults change the end forces
' and then rebuild the envelopes themselves. WriteToXML saves only the node arrays, and ReadXML
' derives the envelopes, the stress-check maxima and the crack maxima again.
Namespace DEEPEX2014
Partial Module MOD_Tunnels
    ''' <summary>
    ''' Results of one tunnel lining ring (or open lining line). Node arrays run 0..n where n is the
    ''' argument of RedimTunnelResults; a closed ring repeats node 0 at index n. Two-dimensional
    ''' arrays are (node, stage). Element end forces: the i-end of element k is stored at node k,
    ''' the j-end at node k+1 (see importStress of the tunnel models).
    ''' </summary>
    Public Class TunnelSegmentResults
        Public sectionId As Integer
        Public IsActive() As Boolean
        Public x(), y() As Double
        Public dx(,), dy(,) As Double
        Public qx(,), qy(,) As Double
        Public Ni(,), Nj(,), Qi(,), Qj(,), Mi(,), Mj(,) As Double
        Public Nmax(), Nmin(), Qmax(), Qmin(), Mmax(), Mmin() As Double
        Public Dxmax(), dxmin(), Dymax(), dymin() As Double
        Public McapL(,), McapR(,), VcapBOT(,), VcapTOP(,), Pcap(,) As Double
        Public TlossFire() As Double   ' loss of lining thickness by fire, per stage
        Public StressCheck(,), StressCheckM(,), StressCheckP(,), StressCheckV(,) As Double
        Public StressCheckMax As Double
        Public StressCheckMaxMST(), StressCheckMaxPST(), StressCheckMaxV() As Double
        Public crackWidth(,) As Double
        Public crackEXT(), crackINT() As Double

        ''' <summary>Sizes for n+1 nodes and nStages+1 stages; all results are cleared.</summary>
        Public Sub RedimTunnelResults(ByVal nStages As Integer, ByVal n As Integer)
            ' Only IsActive, x and y use Preserve, so they keep their values; every other array
            ' below is made new and zero-filled, whatever it held before.
            ReDim Preserve IsActive(nStages)
            ReDim Preserve x(n)
            ReDim Preserve y(n)
            ' A plain ReDim is used here because VB can only Preserve a multi-dimensional array
            ' when its last dimension changes, and n may change.
            ReDim dx(n, nStages) : ReDim dy(n, nStages)
            ReDim qx(n, nStages) : ReDim qy(n, nStages)
            ReDim Ni(n, nStages) : ReDim Nj(n, nStages)
            ReDim Qi(n, nStages) : ReDim Qj(n, nStages)
            ReDim Mi(n, nStages) : ReDim Mj(n, nStages)
            ReDim Nmax(nStages) : ReDim Nmin(nStages)
            ReDim Qmax(nStages) : ReDim Qmin(nStages)
            ReDim Mmax(nStages) : ReDim Mmin(nStages)
            ReDim Dxmax(nStages) : ReDim dxmin(nStages)
            ReDim Dymax(nStages) : ReDim dymin(nStages)
            ReDim McapL(n, nStages) : ReDim McapR(n, nStages)
            ReDim VcapBOT(n, nStages) : ReDim VcapTOP(n, nStages) : ReDim Pcap(n, nStages)
            ReDim TlossFire(nStages)
            ReDim StressCheck(n, nStages) : ReDim StressCheckM(n, nStages)
            ReDim StressCheckP(n, nStages) : ReDim StressCheckV(n, nStages)
            StressCheckMax = 0
            ReDim StressCheckMaxMST(nStages) : ReDim StressCheckMaxPST(nStages) : ReDim StressCheckMaxV(nStages)
            ReDim crackWidth(n, nStages)
            ReDim crackEXT(nStages) : ReDim crackINT(nStages)
        End Sub
        ''' <summary>Resizes the node dimension to n, keeping the stage count of IsActive.</summary>
        Public Sub RedimTunnelResults(ByVal n As Integer)
            ' A missing IsActive counts as a single stage (index 0). Both paths go through the
            ' full overload, so stage results are cleared here too, not only resized.
            Dim nStages As Integer = 0
            If IsActive IsNot Nothing Then nStages = IsActive.GetUpperBound(0)
            RedimTunnelResults(nStages, n)
        End Sub
        ''' <summary>Copies node coordinates; a spare last index closes the ring on node 0.</summary>
        Public Sub addXYcoordinates(ByVal nodes As List(Of MeshNode))
            ' The arrays only ever grow. If RedimTunnelResults(12) made 13 slots and 12 nodes
            ' arrive, index 12 stays as the spare slot that the loop below fills with node 0.
            If x Is Nothing OrElse x.GetUpperBound(0) < nodes.Count - 1 Then
                ReDim Preserve x(nodes.Count - 1)
                ReDim Preserve y(nodes.Count - 1)
            End If
            For i As Integer = 0 To nodes.Count - 1
                x(i) = nodes(i).x
                y(i) = nodes(i).y
            Next
            ' This guard keeps x(0) from being read when the node list is empty; after ReDim
            ' Preserve x(-1), x has no elements.
            If nodes.Count > 0 Then
                For i As Integer = nodes.Count To x.GetUpperBound(0)
                    x(i) = x(0)
                    y(i) = y(0)
                Next
            End If
        End Sub
        ''' <summary>Envelopes of the stage over all nodes (both element ends for N, Q, M).</summary>
        Public Sub calculateMinMax(ByVal stg As Integer)
            ' The node count comes from Mi, so the 1D envelope arrays must already hold index stg,
            ' as RedimTunnelResults or ReadXML leaves them.
            Dim n As Integer = Mi.GetUpperBound(0)
            ' These seeds let the first node set both bounds.
            Nmax(stg) = Double.MinValue : Nmin(stg) = Double.MaxValue
            Qmax(stg) = Double.MinValue : Qmin(stg) = Double.MaxValue
            Mmax(stg) = Double.MinValue : Mmin(stg) = Double.MaxValue
            Dxmax(stg) = Double.MinValue : dxmin(stg) = Double.MaxValue
            Dymax(stg) = Double.MinValue : dymin(stg) = Double.MaxValue
            For i As Integer = 0 To n
                Nmax(stg) = Math.Max(Nmax(stg), Math.Max(Ni(i, stg), Nj(i, stg)))
                Nmin(stg) = Math.Min(Nmin(stg), Math.Min(Ni(i, stg), Nj(i, stg)))
                Qmax(stg) = Math.Max(Qmax(stg), Math.Max(Qi(i, stg), Qj(i, stg)))
                Qmin(stg) = Math.Min(Qmin(stg), Math.Min(Qi(i, stg), Qj(i, stg)))
                Mmax(stg) = Math.Max(Mmax(stg), Math.Max(Mi(i, stg), Mj(i, stg)))
                Mmin(stg) = Math.Min(Mmin(stg), Math.Min(Mi(i, stg), Mj(i, stg)))
                Dxmax(stg) = Math.Max(Dxmax(stg), dx(i, stg))
                dxmin(stg) = Math.Min(dxmin(stg), dx(i, stg))
                Dymax(stg) = Math.Max(Dymax(stg), dy(i, stg))
                dymin(stg) = Math.Min(dymin(stg), dy(i, stg))
            Next
            ' When Mi has no rows, the loop never runs and the seeds would stay at Double.MaxValue
            ' and MinValue; they are replaced by 0.
            If n < 0 Then
                Nmax(stg) = 0 : Nmin(stg) = 0 : Qmax(stg) = 0 : Qmin(stg) = 0 : Mmax(stg) = 0 : Mmin(stg) = 0
                Dxmax(stg) = 0 : dxmin(stg) = 0 : Dymax(stg) = 0 : dymin(stg) = 0
            End If
        End Sub
        ''' <summary>
        ''' Makes the two element ends meeting at each node of a closed ring agree (their average),
        ''' the first node pairing with the closing index, then refreshes the envelopes.
        ''' </summary>
        Public Sub SmoothStressRing()
            If Mi Is Nothing Then Return
            Dim n As Integer = Mi.GetUpperBound(0)
            ' At least two indices are needed, node 0 and the closing index n.
            If n < 1 Then Return
            For s As Integer = 0 To Mi.GetUpperBound(1)
                ' Each pair is averaged in turn. The arrays are references, so writing through vi
                ' and vj changes the class fields.
                For Each A As List(Of Double(,)) In {New List(Of Double(,)) From {Ni, Nj}, New List(Of Double(,)) From {Qi, Qj}, New List(Of Double(,)) From {Mi, Mj}}
                    Dim vi As Double(,) = A(0), vj As Double(,) = A(1)
                    ' At an inner node k, Nj(k) is the j-end of element k-1 and Ni(k) is the i-end
                    ' of element k. For example, 10 and 14 both become 12.
                    For k As Integer = 1 To n - 1
                        Dim av As Double = (vi(k, s) + vj(k, s)) / 2
                        vi(k, s) = av : vj(k, s) = av
                    Next
                    ' Node 0 and index n are the same point of the ring. The i-end of the first
                    ' element and the j-end of the last one are averaged, and all four slots get
                    ' the result.
                    Dim a0 As Double = (vi(0, s) + vj(n, s)) / 2
                    vi(0, s) = a0 : vj(0, s) = a0 : vi(n, s) = a0 : vj(n, s) = a0
                Next
                calculateMinMax(s)
            Next
        End Sub
        ''' <summary>
        ''' Only the forces of stage MyN are scaled, and displacements and pressures stay as they
        ''' are. With a factor of 1.5, a moment of 20 becomes 30, and the envelopes of that stage
        ''' are then rebuilt.
        ''' </summary>
        Public Sub AmplifyMomentShearAxialResults(ByVal MyN As Integer, ByVal StandardFactor As Double)
            For i As Integer = 0 To Mi.GetUpperBound(0)
                Mi(i, MyN) *= StandardFactor : Mj(i, MyN) *= StandardFactor
                Qi(i, MyN) *= StandardFactor : Qj(i, MyN) *= StandardFactor
                Ni(i, MyN) *= StandardFactor : Nj(i, MyN) *= StandardFactor
            Next
            calculateMinMax(MyN)
        End Sub
        ''' <summary>
        ''' Squared distances are compared, so no square root is needed. The strict &lt; keeps the
        ''' lower index on a tie, so node 0 wins over its copy at the closing index. The result is
        ''' -1 when x is empty.
        ''' </summary>
        Public Function FindClosestNode(ByVal xp As Double, ByVal yp As Double) As Integer
            Dim best As Integer = -1
            Dim dBest As Double = Double.MaxValue
            For i As Integer = 0 To x.GetUpperBound(0)
                Dim d As Double = (x(i) - xp) ^ 2 + (y(i) - yp) ^ 2
                If d < dBest Then dBest = d : best = i
            Next
            Return best
        End Function

        ''' <summary>
        ''' Gives the range of one stage over all given arrays without storing it. The first value
        ''' found seeds both bounds, and 0, 0 comes back when every array is Nothing or empty.
        ''' </summary>
        Private Shared Sub MinMax2(ByVal MyN As Integer, ByRef vMin As Double, ByRef vMax As Double, ParamArray A As Object())
            vMin = 0 : vMax = 0
            Dim first As Boolean = True
            For Each v As Double(,) In A
                If v Is Nothing Then Continue For
                For i As Integer = 0 To v.GetUpperBound(0)
                    If first Then vMin = v(i, MyN) : vMax = v(i, MyN) : first = False
                    vMin = Math.Min(vMin, v(i, MyN)) : vMax = Math.Max(vMax, v(i, MyN))
                Next
            Next
        End Sub
        Public Sub ReturnMaxMinMoment(ByVal MyN As Integer, ByRef vMin As Double, ByRef vMax As Double)
            MinMax2(MyN, vMin, vMax, Mi, Mj)
        End Sub
        Public Sub ReturnMaxMinShear(ByVal MyN As Integer, ByRef vMin As Double, ByRef vMax As Double)
            MinMax2(MyN, vMin, vMax, Qi, Qj)
        End Sub
        Public Sub ReturnMaxMinAxial(ByVal MyN As Integer, ByRef vMin As Double, ByRef vMax As Double)
            MinMax2(MyN, vMin, vMax, Ni, Nj)
        End Sub
        Public Sub ReturnMaxMinDX(ByVal MyN As Integer, ByRef vMin As Double, ByRef vMax As Double)
            MinMax2(MyN, vMin, vMax, dx)
        End Sub
        ''' <summary>Vertical displacement (dy of the section plane).</summary>
        Public Sub ReturnMaxMinDZ(ByVal MyN As Integer, ByRef vMin As Double, ByRef vMax As Double)
            MinMax2(MyN, vMin, vMax, dy)
        End Sub
        ''' <summary>Surcharge pressures qx and qy together.</summary>
        Public Sub ReturnMaxMinSurcharge(ByVal MyN As Integer, ByRef vMin As Double, ByRef vMax As Double)
            ' The range covers both directions, so it runs from the lowest to the highest pressure
            ' of qx and qy together.
            MinMax2(MyN, vMin, vMax, qx, qy)
        End Sub

        ''' <summary>
        ''' These names must stay in the same order as Arrays2D, because WriteToXML pairs them by
        ''' index. SetArray2D maps each name back, so a new array must be added in all three places.
        ''' </summary>
        Private Shared ReadOnly ArrayNames As String() = {"dx", "dy", "qx", "qy", "Ni", "Nj", "Qi", "Qj", "Mi", "Mj", "McapL", "McapR", "VcapBOT", "VcapTOP", "Pcap",
            "StressCheck", "StressCheckM", "StressCheckP", "StressCheckV", "crackWidth"}
        Private Function Arrays2D() As List(Of Double(,))
            Return New List(Of Double(,)) From {dx, dy, qx, qy, Ni, Nj, Qi, Qj, Mi, Mj, McapL, McapR, VcapBOT, VcapTOP, Pcap, StressCheck, StressCheckM, StressCheckP, StressCheckV, crackWidth}
        End Function
        Private Sub SetArray2D(ByVal name As String, ByVal v As Double(,))
            Select Case name
                Case "dx" : dx = v
                Case "dy" : dy = v
                Case "qx" : qx = v
                Case "qy" : qy = v
                Case "Ni" : Ni = v
                Case "Nj" : Nj = v
                Case "Qi" : Qi = v
                Case "Qj" : Qj = v
                Case "Mi" : Mi = v
                Case "Mj" : Mj = v
                Case "McapL" : McapL = v
                Case "McapR" : McapR = v
                Case "VcapBOT" : VcapBOT = v
                Case "VcapTOP" : VcapTOP = v
                Case "Pcap" : Pcap = v
                Case "StressCheck" : StressCheck = v
                Case "StressCheckM" : StressCheckM = v
                Case "StressCheckP" : StressCheckP = v
                Case "StressCheckV" : StressCheckV = v
                Case "crackWidth" : crackWidth = v
            End Select
        End Sub

        ''' <summary>
        ''' The 1D envelopes and stage maxima are not written, because ReadXML derives them again;
        ''' only StressCheckMax among the scalars is saved.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByVal ID As String, Optional ByVal GENNAME As String = "TunnelSegmentResults")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("sectionId", CStr(sectionId))
            w.WriteElementString("StressCheckMax", CStr(StressCheckMax))
            w.WriteElementString("IsActive", DeepExLink.Utilities.XML.ExportToXMLstring(IsActive, True))
            w.WriteElementString("x", DeepExLink.Utilities.XML.ExportToXMLstring(x, True))
            w.WriteElementString("y", DeepExLink.Utilities.XML.ExportToXMLstring(y, True))
            Dim A As List(Of Double(,)) = Arrays2D()
            For i As Integer = 0 To ArrayNames.Length - 1
                ' Arrays that are Nothing are left out of the file, so ReadXML leaves them as
                ' Nothing.
                If A(i) IsNot Nothing Then WriteDoubleBooleanArrayToXML(w, A(i), ArrayNames(i))
            Next
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each n As Xml.XmlNode In wn
                Select Case n.LocalName
                    Case "sectionId" : sectionId = CInt(n.InnerText)
                    Case "StressCheckMax" : StressCheckMax = CDbl(n.InnerText)
                    Case "IsActive" : IsActive = DeepExLink.Utilities.XML.ImportFromXMLString(Of Boolean())(n.InnerText)
                    Case "x" : x = DeepExLink.Utilities.XML.ImportFromXMLString(Of Double())(n.InnerText)
                    Case "y" : y = DeepExLink.Utilities.XML.ImportFromXMLString(Of Double())(n.InnerText)
                    Case Else
                        ' Elements with any other name are skipped.
                        If Array.IndexOf(ArrayNames, n.LocalName) >= 0 Then
                            Dim v As Double(,) = Nothing
                            ReadDoubleDoubleArrayToXML(n.ChildNodes, v)
                            SetArray2D(n.LocalName, v)
                        End If
                End Select
            Next
            ' Envelopes and stage maxima are derived data: rebuild them from the node arrays.
            If Mi IsNot Nothing Then
                ' The stage count of the loaded file comes from the second dimension of Mi.
                Dim nS As Integer = Mi.GetUpperBound(1)
                ReDim Nmax(nS) : ReDim Nmin(nS) : ReDim Qmax(nS) : ReDim Qmin(nS) : ReDim Mmax(nS) : ReDim Mmin(nS)
                ReDim Dxmax(nS) : ReDim dxmin(nS) : ReDim Dymax(nS) : ReDim dymin(nS)
                ReDim StressCheckMaxMST(nS) : ReDim StressCheckMaxPST(nS) : ReDim StressCheckMaxV(nS)
                ReDim crackEXT(nS) : ReDim crackINT(nS)
                ' When IsActive is absent, every stage is read as inactive (False).
                If IsActive Is Nothing Then ReDim IsActive(nS)
                ' dx and dy are made zero-filled when missing, so that calculateMinMax can read
                ' them.
                If dx Is Nothing Then ReDim dx(Mi.GetUpperBound(0), nS) : ReDim dy(Mi.GetUpperBound(0), nS)
                For s As Integer = 0 To nS
                    calculateMinMax(s)
                    For i As Integer = 0 To Mi.GetUpperBound(0)
                        ' The stage maxima start at 0 after the ReDim above, so stages whose check
                        ' values are all negative report 0.
                        If StressCheckM IsNot Nothing Then StressCheckMaxMST(s) = Math.Max(StressCheckMaxMST(s), StressCheckM(i, s))
                        If StressCheckP IsNot Nothing Then StressCheckMaxPST(s) = Math.Max(StressCheckMaxPST(s), StressCheckP(i, s))
                        If StressCheckV IsNot Nothing Then StressCheckMaxV(s) = Math.Max(StressCheckMaxV(s), StressCheckV(i, s))
                        If crackWidth IsNot Nothing Then
                            ' The sign of the node moment picks the face. A node with Mi = -5 and
                            ' a crack of 0.2 raises crackEXT; zero or a positive moment raises
                            ' crackINT.
                            If Mi(i, s) < 0 Then crackEXT(s) = Math.Max(crackEXT(s), crackWidth(i, s)) Else crackINT(s) = Math.Max(crackINT(s), crackWidth(i, s))
                        End If
                    Next
                Next
            End If
        End Sub
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByVal ID As String, ByRef L As List(Of TunnelSegmentResults), Optional ByVal GENNAME As String = "TunnelSegmentResultsList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' The IDs run from 0 in list order.
            Dim k As Integer = -1
            For Each t As TunnelSegmentResults In L
                k += 1
                t.WriteToXML(w, CStr(k), "TunnelSegmentResults")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>Appends the saved results to L in file order.</summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of TunnelSegmentResults))
            ' L is not cleared first, and elements with other names are ignored.
            For Each n As Xml.XmlNode In wn
                If n.LocalName = "TunnelSegmentResults" Then
                    Dim t As New TunnelSegmentResults
                    t.ReadXML(n.ChildNodes)
                    L.Add(t)
                End If
            Next
        End Sub
    End Class
End Module
End Namespace
