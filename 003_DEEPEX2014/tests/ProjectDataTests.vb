Imports DEEPEX2014

''' <summary>
''' Spoken numbers read by the speech commands: number words become the value that was said.
''' </summary>
Public Class SpokenNumberTests

    <Fact>
    Public Sub TensBeforeAnOrderAreScaledWithTheUnits()
        ' "twenty five thousand" is (20 + 5) x 1000, not 20 + 5 x 1000.
        Dim R As New MOD_NumberRecognizer.NumberRecognizer
        Dim L = R.SynthesizeNumberList(New List(Of String) From {"twenty", "five", "thousand"})
        Assert.Equal(New List(Of Double) From {25000.0}, L)
    End Sub

    <Fact>
    Public Sub FortyIsANumberWord()
        ' "forty two" is one number, 40 + 2.
        Dim R As New MOD_NumberRecognizer.NumberRecognizer
        Dim L = R.SynthesizeNumberList(New List(Of String) From {"forty", "two"})
        Assert.Equal(New List(Of Double) From {42.0}, L)
    End Sub
End Class

''' <summary>
''' Crews of the project schedule: crew lists loaded from the crew files, the crew density
''' factor that slows production when crews crowd the work area, and a subcrew's crew counts read
''' back from a project file.
''' </summary>
Public Class ProjectCrewTests

    <Fact>
    Public Sub SubcrewCrewCountsAreReadBackFromTheFile()
        ' counts 2 and 3 saved with the subcrew (the subcrew's own node was read for them, so none came back)
        Dim c As New MOD_ProjectManagement.SubCrew With {.Ncrews = {2, 3}}
        Dim sb As New System.Text.StringBuilder
        Using w = System.Xml.XmlWriter.Create(sb)
            MOD_ProjectManagement.WriteSubCrewToXML(w, c, "SubCrew", "0")
        End Using
        Dim doc As New System.Xml.XmlDocument
        doc.LoadXml(sb.ToString)
        Dim r As New MOD_ProjectManagement.SubCrew
        MOD_ProjectManagement.ReadSubCrewXML(doc.DocumentElement, r)
        Assert.Equal({2, 3}, r.Ncrews)
    End Sub

    <Fact>
    Public Sub ExcavationCrewFileLoadsEveryCrewLine()
        ' A header and two crew lines give two rows.
        Dim F = IO.Path.Combine(IO.Path.GetTempPath(), "EXCAVATION" & Guid.NewGuid.ToString("N") & ".txt")
        IO.File.WriteAllText(F, "USD" & vbTab & "1" & vbTab & "2" & vbTab & "a" & vbTab & "b" & vbTab & "c" & vbTab & "d" & vbTab & "e" & vbCrLf &
                                "E1" & vbTab & "Loader" & vbTab & "soil" & vbTab & "100" & vbTab & "CY" & vbTab & "0" & vbTab & "5" & vbCrLf &
                                "E2" & vbTab & "Truck" & vbTab & "haul" & vbTab & "50" & vbTab & "CY" & vbTab & "0" & vbTab & "3" & vbCrLf)
        Dim DT As New Data.DataTable
        For Each c In {"ID", "Name", "DES", "UN"}
            DT.Columns.Add(c, GetType(String))
        Next
        For Each c In {"MAT", "INST", "PROD"}
            DT.Columns.Add(c, GetType(Double))
        Next
        Dim CUR As MOD_COST.Currency
        Try
            MOD_ProjectManagement.Open_Default_ExcavationCrews(DT, New DataGrid, F, CUR, 1, Nothing)
        Finally
            IO.File.Delete(F)
        End Try
        Assert.Equal(2, DT.Rows.Count)
        Assert.Equal("E2", DT.Rows(1)(0))
    End Sub

    <Fact>
    Public Sub CrewDensityCountsTheOwnCrewWhenTheOtherGroupIsIdle()
        ' One bracing crew alone on 100 area units: 100 per crew between EF0 46 and EF1 232 gives
        ' (100 - 46) / (232 - 46), not full efficiency.
        Dim T As New MOD_ProjectManagement.ConstructionTeam
        ReDim T.Crews(2)
        For g = 0 To 2
            T.Crews(g).IsActive = {g = 1}
            T.Crews(g).EF0 = 46 : T.Crews(g).EF1 = 232 : T.Crews(g).UseEFF = True
            ReDim T.Crews(g).SubCrews(3)
            For s = 0 To 3
                T.Crews(g).SubCrews(s).Crews = New MOD_ProjectManagement.Crew(0) {}
                T.Crews(g).SubCrews(s).Ncrews = {1}
                T.Crews(g).SubCrews(s).IsActive = {False}
            Next
        Next
        Dim A As Double = 100
        Dim C As New MOD_COST.COST
        Dim Eff = MOD_ProjectManagement.CrewDensityEff(0, 1, 0, T, Nothing, Nothing, 0, C, A, False)
        Assert.Equal((100.0 - 46) / (232 - 46), Eff, 9)
    End Sub
End Class

''' <summary>
''' 3D perimeters drawn on the plan: orientation of the outline and the ground level at its nodes.
''' </summary>
Public Class Perimeter3DOutlineTests

    <Fact>
    Public Sub CounterClockwiseTriangleIsNotClockwise()
        ' (0,0) -> (1,0) -> (0,1) turns counterclockwise.
        Dim NN As New List(Of NODE)
        For Each p In {New Double() {0, 0}, New Double() {1, 0}, New Double() {0, 1}}
            NN.Add(New NODE With {.X = p(0), .Y = p(1)})
        Next
        Dim PER As New MOD_Perimeters3D.Perimeter3D(False)
        For i = 0 To 2
            PER.AddNode(i, "N" & i, False)
        Next
        Assert.False(PER.IsClockWise(NN, New List(Of MOD_Draw2DPlan.NODE_VAR)))
    End Sub

    <Fact>
    Public Sub ElevationAtAPerimeterPointIsThatOfItsNode()
        ' The first point of the outline is node 2, at elevation 7.
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        For Each z In {1.0, 4.0, 7.0}
            P3.NODES.Add(New NODE With {.Z = z})
        Next
        Dim PER As New MOD_Perimeters3D.Perimeter3D(False)
        PER.AddNode(2, "N2", False)
        PER.AddNode(0, "N0", False)
        Assert.Equal(7.0, PER.ReturnElevationAtNode(0, P3), 9)
    End Sub
End Class

''' <summary>
''' Values that go through unit changes and project files keep what the user entered.
''' </summary>
Public Class ProjectValueKeepingTests

    <Fact>
    Public Sub InfillTopElevationFollowsAUnitChange()
        ' A fill top at elevation 10 becomes 20 when lengths are doubled, as the bottom does.
        Dim Z As New MOD_QuayWallOptions.InfillZone With {.FillType = MOD_QuayWallOptions.InfillZone.FillType_ELEV, .FillDepthUser = 10}
        Dim U As New ModMain.UnitConversion
        U.L = 2 : U.F = 1 : U.M = 1 : U.S = 1
        Z.ModifyUnits(U, False)
        Assert.Equal(20.0, Z.ReturnFillTopElevation(0, 0), 9)
    End Sub

    <Fact>
    Public Sub PiezometerSegmentOffsetKeepsItsFractionThroughAFile()
        ' An offset of 2.5 is read back as 2.5.
        Dim P As New MOD_PiezometerInstall.PiezometerInstall With {.Name = "PZ1"}
        P.Segs.Add(New MOD_PiezometerInstall.PiezometerSeg With {.Name = "S1", .Offset = 2.5})
        Dim SB As New Text.StringBuilder
        Using W = Xml.XmlWriter.Create(SB)
            P.WriteToXML(W, "0")
        End Using
        Dim D As New Xml.XmlDocument
        D.LoadXml(SB.ToString)
        Dim R As New MOD_PiezometerInstall.PiezometerInstall
        R.ReadXML(D.DocumentElement.ChildNodes)
        Assert.Equal(2.5, CDbl(R.Segs(0).Offset), 9)
    End Sub
End Class
