Imports DEEPEX2014

''' <summary>
''' The effective area of a helical plate, the share of a footing's load on a slice whose base rises
''' to the right, a blank line in an ABIM import file, the stress check of a strut with a
''' capacity profile, the torque rating capacity of a helical anchor and its tieback read back.
''' </summary>
Public Class HelicalPlateAndStrutCapacityTests

    <Fact>
    Public Sub CircularPlateAreaTakesOffThePipeAreaOnce()
        ' plate 10 around a pipe 2: pi/4 (100 - 4) = 75.398 (the pipe's area was scaled by pi/4
        ' once more, 76.07)
        Dim H As New MOD_Helical.Helical_Plate With {.Dh = 10, .Shape = MOD_Helical.Helical_Plate.SHAPE_CIRCULAR}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.ConvDX = 1.0, .RoundA = 3}
        Assert.InRange(H.RecalculateArea(2.0, MyI), 75.398, 75.3983)
    End Sub

    <Fact>
    Public Sub SliceRisingToTheRightTakesTheFootingPartLeftOfTheCrossing()
        ' File > New's project; footing 2 x 1 with 100 one metre below the ground, its edges 1.5
        ' left and 0.5 right of the slice middle, where the base (1 below it on the left, 1 above
        ' on the right) crosses the footing level: the 1.5 left of it carries 75 (it took the 0.5
        ' on the right, 25)
        Dim DS = FEM2DAnalysisTests.NewProject("HelicalPlateAndStrutCapacity")
        Dim X0 As Double = 15.0
        Dim Yt As Double = MOD_DeepCalculator.Y_SurfaceGeneral(0, X0 - 0.5, DS, Project3D)
        Dim F As New MOD_Footings.Footing(False)
        F.x = X0 - 0.5 : F.y = 0 : F.Bx = 2 : F.By = 1
        F.IsActive = {True} : F.P = {100.0} : F.z = {Yt - 1}
        Dim P = MOD_Footings.P_FootingWithinSlice(F, 0, -1.0, 1.0, X0 - 2, X0 + 2, DS, Yt - 2, Yt, Project3D)
        Assert.Equal(75.0, P, 6)
    End Sub

    <Fact>
    Public Sub ImportLineOfBlanksIsSkippedWithoutError()
        ' a PROFILE line of three blanks is an empty line (the word list stayed empty and the
        ' import stopped on an error)
        Assert.Null(MOD_ImportABIM.ImportAbim.RemoveExtraWhitespace("   "))
    End Sub

    <Fact>
    Public Sub StrutCapacityProfileAboveTheLoadKeepsTheMemberCheck()
        ' member check 0.9 at Pa 1000, an allowable profile of 2000 at any length: the ratio stays
        ' 0.9 (it fell to 1000 x 0.9 / 2000 = 0.45, so an overstressed strut could pass)
        Dim H As New MOD_HydraulicStruts.HydraulicStrut
        H.CapProfiles.Add(New MOD_HydraulicStruts.StrutCapacityEnvelopeProfile With {.UseCapProfile = True, .IsAllowable = True, .P = {2000.0, 2000.0}, .L = {0.0, 20.0}})
        Dim BM As New MOD_SteelBeams.Beam_Check With {.StressCheck = 0.9, .Pa = 1000}
        H.CheckAgainstRatedStrengths(BM, True, 10.0, True, New BeamLoad With {.P = 900})
        Assert.Equal(0.9, BM.StressCheck, 9)
    End Sub

    <Fact>
    Public Sub TorqueRatingCapacityIsReturnedAsTheUltimate()
        ' kT 10 x rating 4 = 40, capped by three plates of Qs 10 at 30; with a bearing factor of 2
        ' the design value is 15 (the ultimate came back 0, so the anchor had no capacity)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim H As New MOD_Helical.Helical_Anchor With {.UseTorqueRatingMethod = True, .kT = 10, .TorqueRating = 4, .Nhelix = 3}
        H.MyPlates(0).Qs = 10
        Dim DS As New DesignSection With {.ProjectInfo = New MODprojectInfo.ProjectInformation With {.ConvDX = 1.0}}
        Dim QDES As Double
        Dim Pult = H.Helical_GEOCAP(0, Nothing, Nothing, H, Nothing, H.MyTB, Nothing, Nothing, Nothing, 1, Nothing, Nothing, DS, 2.0, 2.0, QDES, False, False, Nothing, Nothing)
        Assert.Equal(30.0, Pult, 9)
        Assert.Equal(15.0, QDES, 9)
    End Sub

    <Fact>
    Public Sub HelicalAnchorTiebackIsReadBackAsSavedAndFromEarlierFiles()
        ' Fmax 123 is saved in HelicalSection; earlier files held it inside HelicalPileConfigurations
        ' (there it was skipped, and Fmax came back 0)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2, .RoundF = 3}
        Dim H As New MOD_Helical.Helical_Anchor
        H.MyTB.Fmax = 123
        Dim sb As New System.Text.StringBuilder
        Using w = System.Xml.XmlWriter.Create(sb)
            H.WriteToXML(w, "0", MyI)
        End Using
        Dim doc As New System.Xml.XmlDocument
        doc.LoadXml(sb.ToString)
        For Each earlier As Boolean In {False, True}
            If earlier Then doc.DocumentElement("HelicalPileConfigurations").AppendChild(doc.DocumentElement("TiebackSection"))
            Dim r As New MOD_Helical.Helical_Anchor
            r.ReadFromXML(doc.DocumentElement, 2, MyI)
            Assert.Equal(123.0, r.MyTB.Fmax)
        Next
    End Sub

End Class
