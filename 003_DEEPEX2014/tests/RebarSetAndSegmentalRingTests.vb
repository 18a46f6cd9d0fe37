Imports DEEPEX2014

''' <summary>
''' A retaining wall's rebar sets grown to the count asked for, a segmental ring whose end counter
''' has its own angle, a tapered ring template saved and read back, and a wall's BL/BR arrays left
''' whole when its envelope results are written.
''' </summary>
Public Class RebarSetAndSegmentalRingTests

    <Fact>
    Public Sub RebarSetsGrowToTheIndexAskedFor()
        ' One rebar set (cover 5), grown to index 2: three sets, the new ones copies of the first
        ' (the list kept its one set, the copy into index 1 threw and was swallowed)
        Dim R As New MOD_RT_WALL.RT_Wall
        R.RebarSets.Add(New MOD_ConcreteSections.ReinforcementSet With {.C = 5})
        Dim n As Integer = 2
        MOD_RT_WALL.RT_Wall_RedimREB(R, n)
        Assert.Equal(3, R.RebarSets.Count)
        Assert.Equal(5.0, R.RebarSets(2).C)
    End Sub

    <Fact>
    Public Sub RingWithAWiderEndCounterCloses()
        ' Key 20°, main pieces 70°, start counter 60°, end counter 70°: three main pieces, and the
        ' end counter spans 280° to 350°, where the key begins; the main pieces are A1, A2, A3
        ' (the end counter took the start counter's 60° and stopped at 340°; all pieces were A3)
        Dim SG As New List(Of MOD_SegmentalLining.SegmentalLining)
        For Each t In {("K", 20.0), ("M", 70.0), ("C", 60.0), ("CE", 70.0)}
            SG.Add(New MOD_SegmentalLining.SegmentalLining With {.TAG = t.Item1, .THETA_DEG = t.Item2})
        Next
        Dim ring = MOD_SegmentalLining.SegmentalRingGenerator.GenerateStartRingRectWithOneKeyTwoCounters(SG, 10.0, "K", "M", "C", "CE")
        Dim names = ring.SEGS.Select(Function(s) s.NAME).ToArray()
        Assert.Equal({"B1", "A1", "A2", "A3", "B2", "C1"}, names)
        Dim endCounter = ring.SEGS(4)
        Assert.Equal(70.0, endCounter.THETA, 9)
        Assert.Equal(350.0, endCounter.THETA2(), 9)
    End Sub

    <Fact>
    Public Sub TaperOfARingTemplateComesBackFromTheFile()
        ' A template tapered by 0.04 at 1.5°, saved and read back: the same taper
        ' (neither value was written, nor read)
        Dim T As New MOD_SegmentalLining.TunnelRingTemplate(False)
        T.IsTapered = 1 : T.TaperOffsetDX = 0.04 : T.TaperAngleDeg = 1.5
        Dim sb As New Text.StringBuilder
        Using w = Xml.XmlWriter.Create(sb)
            T.WriteToXML(w, "0")
        End Using
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(sb.ToString())
        Dim F As New MOD_SegmentalLining.TunnelRingTemplate(False)
        F.ReadXML(doc.DocumentElement.ChildNodes)
        Assert.Equal(0.04, F.TaperOffsetDX, 9)
        Assert.Equal(1.5, F.TaperAngleDeg, 9)
    End Sub

    <Fact>
    Public Sub WritingEnvelopeResultsLeavesALongerBLWhole()
        ' Three nodes, BL and BR with five entries: after writing, both still hold 1 to 5
        ' (they were cut to three entries and the third was overwritten with the second)
        Dim W As New MOD_WallResults.WallResults
        ReDim W.RES.M(2, 0)
        W.BL = {1.0, 2.0, 3.0, 4.0, 5.0}
        W.BR = {1.0, 2.0, 3.0, 4.0, 5.0}
        Dim e As String = ""
        Call New MOD_ResultsFile.ResultsFile().WriteWallEnvelopeResultsToText(W, e, 30.0, vbTab, New MOD_WallTemplate.WallInstance, New MODprojectInfo.ProjectInformation)
        Assert.Equal({1.0, 2.0, 3.0, 4.0, 5.0}, W.BL)
        Assert.Equal({1.0, 2.0, 3.0, 4.0, 5.0}, W.BR)
    End Sub
End Class
