Imports DEEPEX2014

''' <summary>
''' The right wall's cantilever warning, soil estimates from SPT and undrained strength
''' (Kulhawy-Mayne friction angle, lateral pressure band of a clay), the SI unit system's cover
''' factor, a saved node array read back, and the YieldPoint attributes that fail to parse.
''' </summary>
Public Class WarningsAndXmlTests

    <Fact>
    Public Sub ARightWallWithFewerLeftGradePointsGetsItsCantileverWarning()
        ' the right wall's left grade was read at the first wall's last index, which threw and
        ' ended the check before the right wall's 6 retained height was compared with 4.5
        Dim DS As New MOD_DesignSectionClass.DesignSection With {.UseRightWall = True}
        For k = 0 To 1
            DS.Staging.Add(New MOD_StageHolders.StageHolder)
            DS.Staging(k).S.Add(New MOD_StageClass.Stage)
        Next
        DS.Staging(0).S(0).SurfaceL = {New ModMain.Dpoint With {.X = -10}, New ModMain.Dpoint With {.X = 0}}
        DS.Staging(0).S(0).SurfaceR = {New ModMain.Dpoint With {.X = 1}}
        DS.Staging(1).S(0).SurfaceL = {New ModMain.Dpoint With {.X = 2}}
        DS.Staging(1).S(0).SurfaceR = {New ModMain.Dpoint With {.X = 3, .Y = -6}}
        Dim STW As New List(Of MOD_Warnings.Warning)
        For k = 0 To 99
            STW.Add(New MOD_Warnings.Warning With {.BaseID = k, .Comparison = "1", .ValueRec = "4.5"})
        Next
        Dim W As New List(Of MOD_Warnings.Warning)
        MOD_Warnings.Warnings_Cantilever(DS, W, STW, 0)
        Assert.Equal(1, W.Single(Function(x) x.BaseID = 25).WLindex)
    End Sub

    <Fact>
    Public Sub KulhawyMayneRaisesTheRatioToThePowerBeforeTheArcTangent()
        ' N60 20, sv'/pa 1: atan((20 / 32.5)^0.34) = 40.29 deg; the power was taken of the angle
        Dim PHI = MODsoils.EstimateFrictionFromSPT_Kullhawy_Mayne_1990(20.0, False, 1.0, New MOD_XmlResults.MyXML_Result, 1.0)
        Assert.Equal(40.292, PHI, 3)
    End Sub

    <Fact>
    Public Sub AClayWithSuOverUnitWeightBetweenTenAndTwentyTakesTheMiddleBand()
        ' Su 30 over unit weight 2 is 15; the raw Su of 30 was compared with 20
        Dim MyI As MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        Dim S As New MODsoils.Soil With {.SoilType = 1, .Su = 30, .gt = 2}
        Dim p1, p2 As Double
        MODsoils.Soil_EstPressProp(S, p1, p2, 10.0, MyI)
        Assert.Equal(0.03, p1)
        Assert.Equal(0.015, p2)
    End Sub

    <Fact>
    Public Sub TheSIUnitSystemTakesCoversInMetresAfterAnotherSystem()
        ' the US system's 1/12 stayed on after a switch to system 6 (all lengths in m)
        Dim MyI As MODprojectInfo.ProjectInformation
        MODprojectInfo.ResetProjectInfo(MyI, 1)
        MODprojectInfo.ResetProjectInfo(MyI, 6)
        Assert.Equal(1.0, MyI.ConvDC)
    End Sub

    <Fact>
    Public Sub ASavedNodeArrayIsReadBack()
        ' the array slots were never created, so the first point threw
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<N><Npoints>0</Npoints><Point ID='0'><NAME>A</NAME><X>1.5</X><Y>2</Y><Z>3</Z></Point></N>")
        Dim s() As MOD_NodeClass.NODE = Nothing
        MOD_XML.ReadNodearrayXML(doc.DocumentElement.ChildNodes, s)
        Assert.Equal("A", s(0).Name)
        Assert.Equal(1.5, s(0).X)
    End Sub

    <Fact>
    Public Sub YieldPointAttributesThatFailToParseKeepTheStoredValues()
        ' a non-numeric depth gave 0 and a date in another format gave year 1
        Assert.Equal(12.5, MOD_YIELDPOINT.YieldPointConnect.ParseDoubleAttribute("n/a", 12.5))
        Assert.Equal(Today, MOD_YIELDPOINT.YieldPointConnect.ParseYieldPointDate("17/12/2026"))
    End Sub

    <Fact>
    Public Sub AWarningPickedInTheTreeShowsItsOwnDetails()
        ' the second warning picked in the tree (as the arrow keys or a click do): its description
        ' shows (the handler ran on Click and NodeMouseClick only, before the selection moved)
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.MyWarnings.Clear()
        DS.MyWarnings.Add(New MOD_Warnings.Warning With {.Subject = "A", .Description = "first"})
        DS.MyWarnings.Add(New MOD_Warnings.Warning With {.Subject = "B", .Description = "second"})
        FormHandlersTests.OpenDialog("FRM_ShowWarnings",
            Sub(f)
                Dim T = CType(FormHandlersTests.M(f, "TreeView1"), TreeView)
                T.SelectedNode = T.Nodes(0).Nodes(1)
                Assert.Equal("second", CType(FormHandlersTests.M(f, "TXT_Description"), Control).Text)
            End Sub, False, 0, False)
    End Sub

End Class
