Imports DEEPEX2014

''' <summary>
''' The section catalogues under TXTdata (sheet piles, steel members, pipes), read
''' by the program's own readers and the forms that call them, on a new project made by the start.
''' </summary>
Public Class CatalogueTests
    ''' <summary>A new project made by the program's start, as the forms' handler tests make it.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    <Fact>
    Public Sub WallFormListsTheSheetPilesAndThePickedOneGivesItsSectionModulus()
        Dim sxx As String = Nothing
        FormHandlersTests.OpenDialog("FRM_Wall",
            Sub(f)
                Assert.Contains("ARCELORMITTAL", CType(FormHandlersTests.M(f, "CBX_SHEET_MAN"), ComboBox).Items.Cast(Of String))
                ' the first maker and country are chosen: the list holds that maker's sections
                Dim cb = FormHandlersTests.M(f, "CBX_SheetPile1A")
                cb.SelectedIndex = cb.Items.IndexOf("PZ22")
                sxx = FormHandlersTests.M(f, "TXT_SxxSheet").Text
            End Sub, False, 0, False, True)
        Assert.Empty(FormHandlersTests.Boxes)
        ' PZ22 in a project in US units: 18.1 in3/ft of wall
        Assert.Equal("18.1", sxx)
    End Sub

    <Fact>
    Public Sub SteelSectionPickedGivesItsPropertiesAndTheListKeepsItsStandard()
        Dim B As New MOD_SteelBeams.SteelBeam
        Assert.True(MOD_SteelBeams.GetSteelBeamFromDataBaseNew("hp14x73", B, False, 1, False))
        Assert.Equal({13.6, 14.6, 0.505, 729, 118, 107}, {B.D, B.bf, B.tw, B.Ixx, B.Zxx, B.Sxx})
        ' an EN section read in inches: HEB300 Wpl.y 1869 cm3 = 114.05 in3
        Assert.True(MOD_SteelBeams.GetSteelBeamFromDataBaseNew("HEB300", B, True, 1, True))
        Assert.Equal(114.1, B.Zxx)
        Dim cbx As New ComboBox
        MOD_SteelBeams.UpdateBeamListFromDataBase(cbx, 2, True, False, True, False)
        Assert.Equal({"IPE300", "HEB200", "HEB300"}, cbx.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub PipePickedFromTheListGivesItsDiameterAndWall()
        Dim got As String = Nothing
        FormHandlersTests.OpenDialog("FRM_SteelBeam",
            Sub(f)
                Dim cb As ComboBox = FormHandlersTests.M(f, "CBX_Pipe")
                ' a project of every size standard lists the US and the EN pipes
                Assert.Equal(8, cb.Items.Count)
                cb.SelectedIndex = cb.Items.IndexOf("PP8.625x0.322 (NOM 8 STD)")
                got = FormHandlersTests.M(f, "TXT_D").Text & " " & FormHandlersTests.M(f, "TXT_Tw").Text & " " & FormHandlersTests.M(f, "TXT_Ixx").Text
            End Sub, New MOD_SteelBeams.SteelBeam, True, True, True, False)
        ' NPS 8 standard weight: OD 8.625 in, wall 0.322 in, I 72.5 in4
        Assert.Equal("8.625 0.322 72.49", got)
    End Sub
End Class
