' Holds the data objects for a 3D finite-element model: six factors that can be saved to and read
' from XML, a results container, and point loads. In the results container, Dx/Dy/Dz and Reaction
' are filled from outside, while SmoothingStresses averages element corner stresses onto nodes.
' The getDuMinMax, getReactionMinMax and getStressMinMax routines then record the extremes.
' getDesctiption, getminValue and getmaxValue read the shared systematicFEMmodel3D.SlabFEMresults
' code to choose one quantity, so those routines must run first or the fields stay at 0. Point
' loads write "load" lines through PrintLine to file number 1, which the caller must already have
' open.
Imports System.Xml


Namespace DEEPEX2014
Public Module MOD_PYZ_GroupFactors
    ''' <summary>
    ''' All six factors start at 1, so any factor that ReadFromXML does not find keeps the value 1.
    ''' </summary>
    Public Class PYgroupFactors
        Public PX As Double
        Public PY As Double
        Public PZ As Double
        Public YX As Double
        Public YY As Double
        Public YZ As Double

        Public Sub New()
            PX = 1
            PY = 1
            PZ = 1
            YX = 1
            YY = 1
            YZ = 1
        End Sub

        ''' <summary>
        ''' P2 is ByRef so that, when the caller passes Nothing, the new instance created here is
        ''' handed back to the caller's variable.
        ''' </summary>
        Public Sub Copy(ByRef P2 As PYgroupFactors)
            If P2 Is Nothing Then P2 = New MOD_PYZ_GroupFactors.PYgroupFactors

            P2.PX = PX
            P2.PY = PY
            P2.PZ = PZ

            P2.YX = YX
            P2.YY = YY
            P2.YZ = YZ
        End Sub

        ''' <summary>
        ''' Writes one PYgroupFactors element with an ID attribute and one child element per factor.
        ''' The Doubles are converted to strings implicitly, which uses the current culture.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef MyID As String)
            w.WriteStartElement("PYgroupFactors")
            w.WriteAttributeString("ID", MyID)
            w.WriteElementString("PX", PX)
            w.WriteElementString("PY", PY)
            w.WriteElementString("PZ", PZ)
            w.WriteElementString("YX", YX)
            w.WriteElementString("YY", YY)
            w.WriteElementString("YZ", YZ)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Matches children by local name, so their order does not matter. Unknown children are
        ''' ignored and missing ones keep their current values. CDbl parses with the current culture
        ''' and throws InvalidCastException on non-numeric text.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As XmlNode)
            For Each childNode As XmlNode In xL.ChildNodes
                With childNode
                    Select Case .LocalName
                        Case "PX"
                            PX = CDbl(.InnerText)
                        Case "PY"
                            PY = CDbl(.InnerText)
                        Case "PZ"
                            PZ = CDbl(.InnerText)
                        Case "YX"
                            YX = CDbl(.InnerText)
                        Case "YY"
                            YY = CDbl(.InnerText)
                        Case "YZ"
                            YZ = CDbl(.InnerText)
                    End Select
                End With
            Next
        End Sub

    End Class
End Module
''' <summary>
''' Per-node result lists plus their extreme values. The extremes are only valid after the matching
''' get...MinMax routine has run on filled lists.
''' </summary>
Public Class PileCapResults3D
    Public Dmax As Double
    Public Dxmax As Double
    Public Dxmin As Double
    Public Dymax As Double
    Public Dymin As Double
    Public Dzmax As Double
    Public Dzmin As Double
    Public Recmax As Double
    Public Recmin As Double
    Public s11max As Double
    Public s11min As Double
    Public s22max As Double
    Public s22min As Double
    Public s12max As Double
    Public s12min As Double
    Public m11max As Double
    Public m11min As Double
    Public mtotmin As Double
    Public mtotmax As Double
    Public m22max As Double
    Public m22min As Double
    Public m12max As Double
    Public m12min As Double
    Public q1max As Double
    Public q1min As Double
    Public q2max As Double
    Public q2min As Double


    Public perimeterNodes As New List(Of FEnode3D)
    ''' <summary>
    ''' Each list is indexed by node position. SmoothingStresses sizes the stress, moment and shear
    ''' lists to match slabnodes one-to-one.
    ''' </summary>
    Public Dx As New List(Of Double)
    Public Dy As New List(Of Double)
    Public Dz As New List(Of Double)
    Public Reaction As New List(Of Double)
    Public s11 As New List(Of Double)
    Public s22 As New List(Of Double)
    Public s12 As New List(Of Double)
    Public m11 As New List(Of Double)
    Public m22 As New List(Of Double)
    Public m12 As New List(Of Double)
    Public q1 As New List(Of Double)
    Public q2 As New List(Of Double)


    Public Upush As New List(Of Double)
    Public Spush As New List(Of Double)
    Public pushoverDOF As Integer = -1
    ''' <summary>
    ''' Each extreme is seeded at ±10000000, so an empty list leaves max at -10000000 and min at
    ''' +10000000. The seeds also cap the result: if every Dx is below -10000000, Dxmax stays at the
    ''' seed.
    ''' </summary>
    Sub getDuMinMax()
        Dxmax = -10000000
        Dxmin = +10000000
        Dim i As Integer
        For i = 0 To Dx.Count - 1
            Dxmax = Math.Max(Dxmax, Dx(i))
            Dxmin = Math.Min(Dxmin, Dx(i))
        Next

        Dymax = -10000000
        Dymin = +10000000
        For i = 0 To Dy.Count - 1
            Dymax = Math.Max(Dymax, Dy(i))
            Dymin = Math.Min(Dymin, Dy(i))
        Next

        Dzmax = -10000000
        Dzmin = +10000000
        For i = 0 To Dz.Count - 1
            Dzmax = Math.Max(Dzmax, Dz(i))
            Dzmin = Math.Min(Dzmin, Dz(i))
        Next

        ' Dmax combines only the Dx and Dy entries at each node, ignoring Dz, and starts at 0
        ' because a magnitude cannot be negative. For example, Dx=3 and Dy=4 give 5. Dy must be at
        ' least as long as Dx.
        Dmax = 0
        For i = 0 To Dx.Count - 1
            Dmax = Math.Max(Dmax, Math.Sqrt(Math.Pow(Dx(i), 2) + Math.Pow(Dy(i), 2)))
        Next

    End Sub

    ''' <summary>
    ''' Same seeding as the displacements, so an empty Reaction list gives Recmax=-10000000 and
    ''' Recmin=+10000000.
    ''' </summary>
    Sub getReactionMinMax()
        Recmax = -10000000
        Recmin = +10000000
        Dim i As Integer
        For i = 0 To Reaction.Count - 1
            Recmax = Math.Max(Recmax, Reaction(i))
            Recmin = Math.Min(Recmin, Reaction(i))
        Next

    End Sub


    ''' <summary>
    ''' Each quantity gets the same ±10000000 seeding and scan as getDuMinMax, and the results are
    ''' read back through getminValue and getmaxValue.
    ''' </summary>
    Sub getStressMinMax()
        s11max = -10000000
        s11min = +10000000
        Dim i As Integer
        For i = 0 To s11.Count - 1
            s11max = Math.Max(s11max, s11(i))
            s11min = Math.Min(s11min, s11(i))
        Next

        s22max = -10000000
        s22min = +10000000
        For i = 0 To s22.Count - 1
            s22max = Math.Max(s22max, s22(i))
            s22min = Math.Min(s22min, s22(i))
        Next

        s12max = -10000000
        s12min = +10000000
        For i = 0 To s12.Count - 1
            s12max = Math.Max(s12max, s12(i))
            s12min = Math.Min(s12min, s12(i))
        Next


        m11max = -10000000
        m11min = +10000000
        For i = 0 To m11.Count - 1
            m11max = Math.Max(m11max, m11(i))
            m11min = Math.Min(m11min, m11(i))
        Next

        m22max = -10000000
        m22min = +10000000
        For i = 0 To m22.Count - 1
            m22max = Math.Max(m22max, m22(i))
            m22min = Math.Min(m22min, m22(i))
        Next

        ' mtot is the square root of m11² plus m22² at each node, ignoring m12. For example, m11=6
        ' and m22=8 give 10. m22 must be at least as long as m11.
        mtotmax = -10000000
        mtotmin = +10000000
        For i = 0 To m11.Count - 1
            mtotmax = Math.Max(mtotmax, Math.Sqrt(Math.Pow(m11(i), 2) + Math.Pow(m22(i), 2)))
            mtotmin = Math.Min(mtotmin, Math.Sqrt(Math.Pow(m11(i), 2) + Math.Pow(m22(i), 2)))
        Next

        m12max = -10000000
        m12min = +10000000
        For i = 0 To m12.Count - 1
            m12max = Math.Max(m12max, m12(i))
            m12min = Math.Min(m12min, m12(i))
        Next


        q1max = -10000000
        q1min = +10000000
        For i = 0 To q1.Count - 1
            q1max = Math.Max(q1max, q1(i))
            q1min = Math.Min(q1min, q1(i))
        Next

        q2max = -10000000
        q2min = +10000000
        For i = 0 To q2.Count - 1
            q2max = Math.Max(q2max, q2(i))
            q2min = Math.Min(q2min, q2(i))
        Next

    End Sub


    ''' <summary>
    ''' Node averaging: each triangle adds its three corner values (index 0, 1, 2 for N1, N2, N3) to
    ''' those nodes, and each node's sum is then divided by the number of triangles touching it.
    ''' Node ids must be consecutive in list order starting at slabnodes(0).id, or the indexes land
    ''' on the wrong node or go out of range. An empty slabnodes throws at slabnodes(0).
    ''' </summary>
    Sub SmoothingStresses(ByRef slabnodes As List(Of FEnode3D), ByRef slabelements As List(Of FElinearTriangle3D))
        ' Counts the triangles meeting at each node. VB arrays start zeroed, so nodes no element
        ' touches stay at 0.
        Dim mynNodes(slabnodes.Count - 1) As Integer

        ' Clearing and then adding one zero per node keeps every list aligned with slabnodes
        ' before the sums are added.
        s11.Clear()
        s22.Clear()
        s12.Clear()

        m11.Clear()
        m22.Clear()
        m12.Clear()

        q1.Clear()
        q2.Clear()


        For I = 0 To slabnodes.Count - 1
            s11.Add(0)
            s22.Add(0)
            s12.Add(0)

            m11.Add(0)
            m22.Add(0)
            m12.Add(0)

            q1.Add(0)
            q2.Add(0)
        Next

        ' Subtracting this id turns a node id into a list index. For example, with firstid=101,
        ' node 103 maps to index 2.
        Dim firstid As Integer
        firstid = slabnodes(0).id

        For I = 0 To slabelements.Count - 1
            s11(slabelements(I).N1.id - firstid) += slabelements(I).S11g(0)
            s11(slabelements(I).N2.id - firstid) += slabelements(I).S11g(1)
            s11(slabelements(I).N3.id - firstid) += slabelements(I).S11g(2)
            s22(slabelements(I).N1.id - firstid) += slabelements(I).S22g(0)
            s22(slabelements(I).N2.id - firstid) += slabelements(I).S22g(1)
            s22(slabelements(I).N3.id - firstid) += slabelements(I).S22g(2)
            s12(slabelements(I).N1.id - firstid) += slabelements(I).S12g(0)
            s12(slabelements(I).N2.id - firstid) += slabelements(I).S12g(1)
            s12(slabelements(I).N3.id - firstid) += slabelements(I).S12g(2)

            m11(slabelements(I).N1.id - firstid) += slabelements(I).M11g(0)
            m11(slabelements(I).N2.id - firstid) += slabelements(I).M11g(1)
            m11(slabelements(I).N3.id - firstid) += slabelements(I).M11g(2)
            m22(slabelements(I).N1.id - firstid) += slabelements(I).M22g(0)
            m22(slabelements(I).N2.id - firstid) += slabelements(I).M22g(1)
            m22(slabelements(I).N3.id - firstid) += slabelements(I).M22g(2)
            m12(slabelements(I).N1.id - firstid) += slabelements(I).M12g(0)
            m12(slabelements(I).N2.id - firstid) += slabelements(I).M12g(1)
            m12(slabelements(I).N3.id - firstid) += slabelements(I).M12g(2)

            q1(slabelements(I).N1.id - firstid) += slabelements(I).Q1g(0)
            q1(slabelements(I).N2.id - firstid) += slabelements(I).Q1g(1)
            q1(slabelements(I).N3.id - firstid) += slabelements(I).Q1g(2)
            q2(slabelements(I).N1.id - firstid) += slabelements(I).Q2g(0)
            q2(slabelements(I).N2.id - firstid) += slabelements(I).Q2g(1)
            q2(slabelements(I).N3.id - firstid) += slabelements(I).Q2g(2)

            ' Each corner adds 1, so a node shared by four triangles ends with a count of 4.
            mynNodes(slabelements(I).N1.id - firstid) += 1
            mynNodes(slabelements(I).N2.id - firstid) += 1
            mynNodes(slabelements(I).N3.id - firstid) += 1
        Next

        ' For example, a node shared by three triangles whose s11 corner values are 2, 4 and 6
        ' ends at 12/3=4. A node with a count of 0 becomes 0/0, which is NaN for Double.
        For I = 0 To slabnodes.Count - 1

            s11(I) /= mynNodes(I)
            s22(I) /= mynNodes(I)
            s12(I) /= mynNodes(I)

            m11(I) /= mynNodes(I)
            m22(I) /= mynNodes(I)
            m12(I) /= mynNodes(I)

            q1(I) /= mynNodes(I)
            q2(I) /= mynNodes(I)

        Next
    End Sub

    Function inperimeteR(node As FEnode3D)
        Return False
    End Function

    ''' <summary>
    ''' Distance in the x-y plane only; z is ignored. For example, (0,0) to (3,4) gives 5.
    ''' </summary>
    Public Function distance(node1 As FEnode3D, node2 As FEnode3D)
        Return Math.Sqrt(Math.Pow((node1.x - node2.x), 2) + Math.Pow((node1.y - node2.y), 2))
    End Function

    ''' <summary>
    ''' Codes 1 to 8 select a label whose units come from the project's general info, and any other
    ''' code gives an empty string. Codes 4 and 5 label q1/q2 as Qx/Qy, and codes 6 and 7 label
    ''' m11/m22 as Mxx/Myy, matching the fields getminValue and getmaxValue return for the same
    ''' codes.
    ''' </summary>
    Public Function getDesctiption()
        If systematicFEMmodel3D.SlabFEMresults = 1 Then
            Return "dx (" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
        ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
            Return "dy (" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
        ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then
            Return "dz (" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
        ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
            Return "Qx (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/  " & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
        ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
            Return "Qy (" & MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/  " & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
        ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
            Return "Mxx (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/  " & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
        ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
            Return "Myy (" & MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/  " & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
        ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
            Return "Reaction at Raft (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Uses the same code mapping as getDesctiption, returning 0 for unknown codes. The membrane
    ''' stresses, m12, mtot and Dmax cannot be reached through this selector.
    ''' </summary>
    Public Function getminValue()
        If systematicFEMmodel3D.SlabFEMresults = 1 Then
            Return Dxmin
        ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
            Return Dymin
        ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then
            Return Dzmin
        ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
            Return q1min
        ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
            Return q2min
        ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
            Return m11min
        ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
            Return m22min
        ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
            Return Recmin
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Mirror of getminValue with the same mapping, returning the maximum fields instead and 0 for
    ''' unknown codes.
    ''' </summary>
    Public Function getmaxValue()
        If systematicFEMmodel3D.SlabFEMresults = 1 Then
            Return Dxmax
        ElseIf systematicFEMmodel3D.SlabFEMresults = 2 Then
            Return Dymax
        ElseIf systematicFEMmodel3D.SlabFEMresults = 3 Then
            Return Dzmax
        ElseIf systematicFEMmodel3D.SlabFEMresults = 4 Then
            Return q1max
        ElseIf systematicFEMmodel3D.SlabFEMresults = 5 Then
            Return q2max
        ElseIf systematicFEMmodel3D.SlabFEMresults = 6 Then
            Return m11max
        ElseIf systematicFEMmodel3D.SlabFEMresults = 7 Then
            Return m22max
        ElseIf systematicFEMmodel3D.SlabFEMresults = 8 Then
            Return Recmax
        Else
            Return 0
        End If
    End Function

End Class

''' <summary>
''' A concentrated force and moment at a position, optionally tied to an excitation id when marked
''' dynamic.
''' </summary>
Public Class SlabPointLoad
    Public Px As Double
    Public Py As Double
    Public Pz As Double
    Public Mx As Double
    Public My As Double
    Public Mz As Double
    Public xc As Double
    Public yc As Double
    Public zc As Double
    Public isdynamic As Boolean
    Public excitationid As Integer

    ''' <summary>
    ''' The parameters are untyped, so they arrive as Object and are converted on assignment. This
    ''' overload never sets zc, which stays 0. excitationid is stored only when isdynamic is True
    ''' and otherwise keeps 0.
    ''' </summary>
    Sub New(Px, Py, Pz, Mx, My, Mz, xc, yc, isdynamic, Optional excitationid = 0)

        Me.Px = Px
        Me.Py = Py
        Me.Pz = Pz
        Me.Mx = Mx
        Me.My = My
        Me.Mz = Mz
        Me.xc = xc
        Me.yc = yc
        Me.isdynamic = isdynamic

        If isdynamic Then
            Me.excitationid = excitationid
        End If

    End Sub


    ''' <summary>
    ''' Same as the overload above but also stores zc, which recordLoadOpensees needs for its
    ''' three-coordinate match.
    ''' </summary>
    Sub New(Px, Py, Pz, Mx, My, Mz, xc, yc, zc, isdynamic, Optional excitationid = 0)

        Me.Px = Px
        Me.Py = Py
        Me.Pz = Pz
        Me.Mx = Mx
        Me.My = My
        Me.Mz = Mz
        Me.xc = xc
        Me.yc = yc
        Me.zc = zc
        Me.isdynamic = isdynamic
        If isdynamic Then
            Me.excitationid = excitationid
        End If
    End Sub

    ''' <summary>
    ''' nodes is untyped, so member access is late-bound. A node matches when its x and y agree with
    ''' xc and yc after rounding to five decimals; z is not checked. For example, xc=1.000004 rounds
    ''' to 1 and matches a node at x=1. Every matching node gets its own line.
    ''' </summary>
    Public Sub recordLoad(nodes)
        For I As Integer = 0 To nodes.count - 1
            If Math.Round(nodes(I).x, 5) = Math.Round(xc, 5) And Math.Round(nodes(I).Y, 5) = Math.Round(yc, 5) Then
                PrintLine(1, "load " & nodes(I).id & " " & Px & " " & Py & " " & Pz & " " & Mx & " " & My & " " & Mz)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Like recordLoad but also requires z to match zc after rounding. With the nine-coordinate
    ''' constructor, zc is 0, so only nodes at z≈0 match.
    ''' </summary>
    Public Sub recordLoadOpensees(ByRef nodes As List(Of FEnode3D))
        For I = 0 To nodes.Count - 1
            If Math.Round(nodes(I).x, 5) = Math.Round(xc, 5) And Math.Round(nodes(I).y, 5) = Math.Round(yc, 5) And Math.Round(nodes(I).z, 5) = Math.Round(zc, 5) Then
                PrintLine(1, "load " & nodes(I).id & " " & Px & " " & Py & " " & Pz & " " & Mx & " " & My & " " & Mz)
            End If
        Next
    End Sub

End Class


End Namespace
