' Holds one design case: the wall, the gravity wall, the ground water and the list of stages, plus
' a results object. New stages are made by copying the last one. Deletion is refused when exactly
' one stage is left. Clone gives deep copies through each part's own Copy routine. WriteToXML
' writes the wall, water, gravity wall and stages in that order. ReadXML sends each child element
' to the matching part's reader, keyed by local name.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_StageHolders


    ''' <summary>
    ''' Wres starts empty and is not included in Clone or in the XML.
    ''' </summary>
    ''' <summary>
    ''' Codes of WallInstance.DFrictionType, how the wall friction delta is given: none (0), a
    ''' percentage of the soil's phi (1, DFRP) or a set value in degrees (2, DFR).
    ''' </summary>
    Public Class [Structure]
        Public Enum TanRelationships
            None = 0
            PhiR = 1
            SetValue = 2
        End Enum
    End Class

    ''' <summary>
    ''' Water has no initializer, so it is Nothing until it is read or copied into, unlike the other
    ''' parts.
    ''' </summary>
    Public Class StageHolder '  HOLDS THE WALL, THE GROUND WATER THE SOIL and the stages 
        Public MyWall As New MOD_WallTemplate.WallInstance
        Public RT_Wal As New MOD_RT_WALL.RT_Wall
        Public S As New List(Of MOD_StageClass.Stage)
        Public Wres As New MOD_WallResults.WallResults ' for the fem analysis 
        Public Water As MODwater.GroundWater

        Public LoadTestIndex As Integer = -1 ' for keeping the multicode index_ running over. i.e one stage has LOAD CODE 6, 11, 1    while the indexes are 2,3 and 4 
        Public Sub New()
        End Sub
        Public Sub AddStage()
            Dim I = S.Count - 1
            Dim t = New MOD_StageClass.Stage
            t.Name = "Stage " & I
            If I >= 0 Then
                S(I).Copy(t, True, True, True, True)
                S.Add(t)
            End If
        End Sub

        Public Sub DeleteStage(ByRef MyN As Integer)
            Dim I = S.Count - 1
            ' Only the case of exactly one stage is guarded. An empty list, or an MyN outside 0 to
            ' Count-1, makes RemoveAt throw ArgumentOutOfRangeException.
            If I = 0 Then Exit Sub
            S.RemoveAt(MyN)
        End Sub

        Public Sub CopyStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            ' Overwrites stage MyN2 with stage MyN1's data; both indices must be valid.
            S(MyN1).Copy(S(MyN2), True, True, True, True)
        End Sub

        Public Function Clone() As StageHolder
            ' LoadTestIndex is not carried over, so the clone starts at -1.
            Dim SH = New MOD_StageHolders.StageHolder()
            MyWall.Copy(SH.MyWall, True, True)

            MOD_RT_WALL.Copy_RT_Wall(RT_Wal, SH.RT_Wal)

            For Each st In Me.S
                Dim t = New MOD_StageClass.Stage
                st.Copy(t, True, True, True, True)
                SH.S.Add(t)
            Next
            MODwater.CopyWater(Water, SH.Water, True, False) ' includeraised material but don't take the corrosion material
            Return SH
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of StageHolder))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")
            ' IDs are 0-based list positions.
            Dim ii As Integer = -1
            For Each S As StageHolder In L
                ii += 1
                S.WriteToXML(w, ii)
            Next
            w.WriteEndElement()
        End Sub
        Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("StageHolder")
            w.WriteAttributeString("ID", ID)

            MyWall.WriteToXML(w, "Wall")
            MODwater.WriteGroundWaterToXML(w, Water, "Water")

            RT_Wal.WriteToXML(w, "Gravity wall")

            Stage.WriteXMLlist(w, "Stages", S)

            w.WriteEndElement()
        End Sub
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of StageHolder))
            L.Clear()
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "StageHolder"
                        Dim s = New StageHolder
                        s.ReadXML(xn)
                        L.Add(s)
                End Select
            Next
        End Sub
        Sub ReadXML(ByRef wn As Xml.XmlNode)
            ' Iterating an XmlNode walks its child nodes. RT_Wal.ReadXML gets the node itself,
            ' while the other readers get its children.
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "WallInstance" : MyWall.ReadXML(xn.ChildNodes)
                    Case "GroundWater" : MODwater.ReadGroundWaterXML(xn.ChildNodes, Water)
                    Case "RT_Wall" : RT_Wal.ReadXML(xn)
                    Case "Stages"
                        ' Stage.ReadXMLlist receives S, so stages loaded here fill the existing
                        ' list.
                        Stage.ReadXMLlist(xn.ChildNodes, S)
                End Select
            Next
        End Sub

        Public Sub ApplyWallFrictionUse(ByRef UseWallFRA As Boolean, ByRef UseWallFRB As Boolean)
            If S.Count = 0 Then Exit Sub
            ' Sets both flags on every stage; the second argument goes into UseWallFRP.
            For i As Integer = 0 To S.Count - 1
                S(i).UseWallFRA = UseWallFRA
                S(i).UseWallFRP = UseWallFRB
            Next
        End Sub


        Public Function GetMaxExcavationHeight() As Double
            GetMaxExcavationHeight = 0
            For Each st As Stage In S
                With st
                    ' Or evaluates both properties. Only stages with the base wall or any wall
                    ' active count; for active heights 3.5 and 4.2 and an inactive 6.0, the result
                    ' is 4.2. It stays 0 when no stage qualifies or all heights are negative.
                    If .BaseWallIsActive Or .AnyWallIsActive Then
                        GetMaxExcavationHeight = Math.Max(GetMaxExcavationHeight, st.GetExcavationHeight())
                    End If
                End With
            Next
        End Function

    End Class

End Module
End Namespace
