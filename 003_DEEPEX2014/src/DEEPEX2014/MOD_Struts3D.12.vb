' Finds where the stub at a strut's end meets its wale and defines one part of a hydraulic strut.
' The part can be saved as XML or as a delimited line of text. GetStubEndStartCoordinates matches
' the strut to its steel connection and adjusts clones of its end nodes through
' SetStartAndEndNodes. It then places the stub end point along the strut line. HYDstrutComponent's
' XML writers and readers work in pairs, and so do ToString and FromString, so each pair must keep
' the same field names and order.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports DEEPEX2014.MOD_Wales3D

Namespace DEEPEX2014
Partial Module MOD_Struts3D

    Partial Public Class Strut3DD

        '
        '
        '
        '
        Public Function GetStubEndStartCoordinates(ByRef P3 As Project3D_Deep) As List(Of NODE)
            ' retuns a LIST of NODES, with 
            '  Result>[0] = END START NODE
            '  Result>[1] = VIRTUAL NODE, END POINT OF THE STUB
            ' IF result = Nothing, UNABLE TO FIND THE STUB END NODE

            ' this function create an END stub end point
            '
            Dim Sconn As SteelConnectionInstance
            ' Looks up the steel connection between this strut and the wale segment at WL2_Index;
            ' its ConnectionBeamType and Stub_L decide where the stub end point goes.
            Sconn = SteelConnectionInstance.ReturnMatch(P3.SteelConnections, Me.Tag, P3.WaleSegments(Me.WL2_Index).Tag)
            ' --- return value --
            Dim VirtualNODE As New NODE(False)
            ' --- work stuff --
            Dim NN1 As New NODE(False)
            Dim NN2 As New NODE(False)
            Dim Dist As Double
            '
            NN1 = P3.NODES(Me.N1).Clone(False)
            If (Me.N2 >= 0) Then
                NN2 = P3.NODES(Me.N2).Clone(False)
            End If
            '
            '
            Dim WaleOffset1 As Double = 0
            Dim WaleOffset2 As Double = 0
            Dim Waleangle1Rad As Double = 0
            Dim Waleangle2Rad As Double = 0
            Dim STARTcurve As Boolean
            Dim ENDcurve As Boolean
            ' Offsets are taken only for types other than 3, and only for an end whose UseWale
            ' flag is set; otherwise they stay zero.
            If Me.GENERALTYPE <> 3 Then
                If Me.UseWaleN1 Then
                    WaleOffset1 = Me.OFFset1
                End If
                If Me.UseWaleN2 Then
                    WaleOffset2 = Me.OFFset2
                End If
            End If
            ' For type 4 the horizontal angle of the wale at WL1_Index is used for both ends;
            ' other types pass zero angles.
            If Me.GENERALTYPE = 4 Then
                ' --- we need an angle to calculate offset from center ---
                Waleangle1Rad = P3.WaleSegments(Me.WL1_Index).GetHorizontalAngleRAD(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, False)
                Waleangle2Rad = Waleangle1Rad
            End If
            '
            Call SetStartAndEndNodes(NN1, NN2, P3.NODES, Waleangle1Rad, Waleangle2Rad, P3.WallPerimeters, P3.WaleSegments, True, P3, STARTcurve, ENDcurve)
            If Not ENDcurve Then
                Return Nothing
            End If
            '
            Dim NSTRUTVIRT As New NODE(False)
            Dim NENDVIRT As New NODE(False)
            ' ENDcurve is already True here, so this second call, with False, always runs and
            ' fills NENDVIRT, which becomes the first item of the result.
            If STARTcurve Or ENDcurve Then
                ' --- need to update the virtual nodes ---
                Dim STARTcurve2 As Boolean = False
                Dim ENDcurve2 As Boolean = False
                Call SetStartAndEndNodes(NSTRUTVIRT, NENDVIRT, P3.NODES, Waleangle1Rad, Waleangle2Rad, P3.WallPerimeters, P3.WaleSegments, False, P3, STARTcurve2, ENDcurve2)
            End If
            ' Dist is the plan length, so it ignores any difference in Z.
            Dist = Node_DistancePlan(NN1, NN2)
            ' Beam type 3 puts the stub end exactly at the adjusted strut end NN2.
            If Sconn.ConnectionBeamType = 3 Then
                ' --- use the STRUT END node -
                VirtualNODE.X = NN2.X
                VirtualNODE.Y = NN2.Y
                VirtualNODE.Z = NN2.Z
            Else
                ' Moves from NN2 toward NN1 by the fraction Stub_L*ConvDX/Dist of the whole
                ' vector, so the distance covered in plan is Stub_L*ConvDX and Z follows the
                ' strut's slope. Example: NN2=(0,0,0), NN1=(10,0,2) and Stub_L*ConvDX=2 give
                ' (2,0,0.4).
                VirtualNODE.X = NN2.X + Sconn.Stub_L * P3.GeneralInfo.ConvDX / Dist * (NN1.X - NN2.X)
                VirtualNODE.Y = NN2.Y + Sconn.Stub_L * P3.GeneralInfo.ConvDX / Dist * (NN1.Y - NN2.Y)
                VirtualNODE.Z = NN2.Z + Sconn.Stub_L * P3.GeneralInfo.ConvDX / Dist * (NN1.Z - NN2.Z)
            End If
            '
            Dim N As New List(Of NODE)
            ' The clones give the caller nodes that are separate from the local work nodes.
            N.Add(NENDVIRT.Clone(False))
            N.Add(VirtualNODE.Clone(False))
            Return N
            '
        End Function    ' GetStubEndStartCoordinates


    End Class


    ''' <summary>
    ''' One part of a hydraulic strut; getDescription recognises only the Type codes 0, 1 and 3.
    ''' </summary>
    Public Class HYDstrutComponent
        Public Const HYDSTRUTCOMP_MAIN As Integer = 0
        Public Const HYDSTRUTCOMP_HYDRAULIC As Integer = 1
        Public Const HYDSTRUTCOMP_TRANSITION As Integer = 3
        Public Type As Integer
        Public Length As Double
        Public LengthOut As Double
        Public isReverse As Boolean = False
        Public rangeMin As Double
        Public rangeMax As Double

        ''' <summary>
        ''' Copies each of the six fields one by one.
        ''' </summary>
        Public Function clone() As HYDstrutComponent
            Dim NX As New HYDstrutComponent
            NX.Type = Me.Type
            NX.Length = Me.Length
            NX.LengthOut = Me.LengthOut
            NX.isReverse = Me.isReverse
            NX.rangeMin = Me.rangeMin
            NX.rangeMax = Me.rangeMax
            '
            Return NX
        End Function

        ''' <summary>
        ''' Writes one GENNAME element tagged with ID, holding one HYDstrutComponent element per
        ''' item, whose ID is its zero-based position in L.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef L As List(Of HYDstrutComponent))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            Dim n As Integer = -1
            For Each x1 In L
                n = n + 1
                x1.WriteToXML(wn, "HYDstrutComponent", n)
            Next
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears L first, so input with no HYDstrutComponent children leaves L empty; other
        ''' element names are skipped and IDs are not read, so document order sets list order.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of HYDstrutComponent))
            L.Clear()
            '
            For Each k1 As XmlNode In wn
                Select Case k1.LocalName
                    Case "HYDstrutComponent"
                        Dim nx As New HYDstrutComponent
                        nx.ReadXML(k1.ChildNodes)
                        L.Add(nx)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Option Strict Off turns each number and Boolean into element text implicitly; ReadXML
        ''' expects these six element names.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Type", Type)
            wn.WriteElementString("Length", Length)
            wn.WriteElementString("LengthOut", LengthOut)
            wn.WriteElementString("isReverse", isReverse)
            wn.WriteElementString("rangeMin", rangeMin)
            wn.WriteElementString("rangeMax", rangeMax)
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Converts InnerText implicitly into each field whose element name matches; fields with no
        ''' matching element keep their current values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each k1 As XmlNode In wn
                Select Case k1.LocalName
                    Case "Type" : Type = k1.InnerText
                    Case "Length" : Length = k1.InnerText
                    Case "LengthOut" : LengthOut = k1.InnerText
                    Case "isReverse" : isReverse = k1.InnerText
                    Case "rangeMin" : rangeMin = k1.InnerText
                    Case "rangeMax" : rangeMax = k1.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes the six fields in declaration order, separated by DIV, and ends the line with
        ''' vbCrLf; FromString relies on this exact order.
        ''' </summary>
        Public Function ToString(ByRef MyVER As Double, ByRef DIV As String) As String
            Dim r As String = Type & DIV & Length & DIV & LengthOut & DIV & isReverse & DIV
            r = r & rangeMin & DIV & rangeMax & vbCrLf
            Return r
        End Function

        ''' <summary>
        ''' Reads the fields back in the same order, passing the position n by reference to each
        ''' GetTextToCharNew call; the last read stops at vbCrLf to match ToString's line end.
        ''' </summary>
        Sub FromString(ByRef n As Integer, ByRef e As String, ByRef DIV As String, ByRef MyVER As Double)
            Type = GetTextToCharNew(e, n, DIV)
            Length = GetTextToCharNew(e, n, DIV)
            LengthOut = GetTextToCharNew(e, n, DIV)
            isReverse = GetTextToCharNew(e, n, DIV)
            rangeMin = GetTextToCharNew(e, n, DIV)
            rangeMax = GetTextToCharNew(e, n, vbCrLf)
        End Sub

        ''' <summary>
        ''' Gives a label with Length rounded to at most two decimals, e.g. Type 1 and Length 3.456
        ''' give "Hydraulic (L=3.46)"; any other code returns Nothing.
        ''' </summary>
        Function getDescription() As String
            Select Case Me.Type
                Case HYDSTRUTCOMP_MAIN : Return String.Format("Main (L={0:0.##})", Length)
                Case HYDSTRUTCOMP_HYDRAULIC : Return String.Format("Hydraulic (L={0:0.##})", Length)
                Case HYDSTRUTCOMP_TRANSITION : Return String.Format("Transition (L={0:0.##})", Length)
                Case Else : Return Nothing
            End Select
        End Function

    End Class
End Module
End Namespace
