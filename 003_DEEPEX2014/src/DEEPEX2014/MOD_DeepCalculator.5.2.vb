Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Builds the spring strengths for one wall, choosing between boring input and custom layer
    ''' lines, with or without soil zones, and a separate path for gravity walls. SPT, CPT,
    ''' Su-from-SVE and unsaturated adjustments then run in order on the springs already created,
    ''' and the final recheck sees every change.
    ''' </summary>
    Public Sub SetUp_SoilSpringStrengths(ByRef MyB As Boring, ByRef MyW As WallResults, ByRef MyST As List(Of Stage),
        ByVal MyGWT As GroundWater, ByRef MySoils As List(Of Soil), ByRef UserSoilCode1 As General_SoilCode,
        ByRef DS As DesignSection,
        ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef UseCustomLineMode As Boolean,
        ByRef OptCheckSuSVE_LEM As Boolean,
          ByVal MyWinst As WallInstance,
        ByRef MyScratch As ScratchWriter,
        ByRef Borings As List(Of Boring),
        ByRef Soils As List(Of Soil),
        ByRef SPT_Records As List(Of SPT_Record),
        ByRef CPTlogs As List(Of CPTlog),
        ByRef P3 As Project3D_Deep)


        ' Discussion:
        ' This is the check for the general selection from older projects,
        ' which is primarily the analysis in the original DeepEx.
        ' However, in some area ALL projects will take this path for initialization


        ' normal check, using the bounding borings if avail.
        If UseCustomLineMode = False Then
            ' MyScratch is optional. Logging is skipped when it is Nothing.
            If MyScratch IsNot Nothing Then
                MyScratch.WriteMSG("10.1.A: Soil spring strengths for wall " & Windex & " defined from borehole " & MyB.Name)
            End If

            ' Soil zones decide which base routine builds the springs.
            If DS.SoilZones.Count = 0 Then
                SetUp_SoilSpringStrengths_BASE(MyB, MyW, MyST, MyGWT, MySoils, UserSoilCode1, DS, CheckActivationsB, Windex, MyWinst, Soils, P3.SuProfiles)
            Else
                SetUp_SoilSpringStrengths_BASE_WithSoilZones(MyB, MyW, MyST, MyGWT, MySoils, UserSoilCode1, DS,
                                                             CheckActivationsB, Windex, MyWinst, Soils, P3.SuProfiles)
            End If
        Else
            If MyScratch IsNot Nothing Then
                MyScratch.WriteMSG("10.1.B: Soil spring strengths for wall " & Windex & " defined from custom layer lines at wall coordinates" & MyW.RES.x)
            End If

            ' An RT wall uses the gravity wall routine with the RT wall data of this wall's
            ' staging.
            If MyWinst.UseRT_Wall = False Then
                If DS.SoilZones.Count = 0 Then
                    SetUp_SoilSpringStrengthsCustomLayerLines(MyB, MyW, MyST, MyGWT, MySoils, UserSoilCode1, DS,
                                                              CheckActivationsB, Windex, MyWinst, Soils, P3)
                Else
                    SetUp_SoilSpringStrengthsCustomLayerLines_WithSoilZones(MyB, MyW, MyST, MyGWT, MySoils, UserSoilCode1, DS,
                                                              CheckActivationsB, Windex, MyWinst, Soils, P3)
                End If
            Else
                SetUp_SoilSpringStrengthsCustomLayerLines_GravityWall(MyB, MyW, MyST, MyGWT, MySoils, UserSoilCode1, DS,
                                  CheckActivationsB, Windex, DS.Staging(Windex).RT_Wal, MyWinst, Soils, P3)

            End If

        End If

        'initialize some soil types
        SetUp_SoilSpringSoilTypes(MyW, MySoils, MyST.Count - 1)

        'check here if a SPT column is defined
        SetUp_SoilSpringStrengthsSPT_DS(MyW, DS.Soil_Equation, True, DS.ProjectInfo, DS, UserSoilCode1, SPT_Records)

        SetUp_SoilSpringStrengthsCPT_DS(MyW, DS.Soil_Equation, False, DS.ProjectInfo, DS, UserSoilCode1, CPTlogs, MySoils, Borings)


        ' optionally: assume Su(profile) is defined on the basis of SVE (vs user input)
        If OptCheckSuSVE_LEM = True Then SetUp_SuSVE_ClayStrengthsAllStages(0, MyW, MySoils, MyST, UserSoilCode1, DS.UpdateSuAtEveryStage, DS.ProjectInfo)

        'check unsaturated activation
        For s As Integer = 0 To DS.GetNumberOfStages()
            ' The loop runs from 0 to DS.GetNumberOfStages() inclusive and reads MyST(s). MyST
            ' must therefore hold at least that many stages plus one.
            If MyST(s).UnsatSettings.AnalysisMode > 0 Then
                Dim phi_c As Double = MyST(s).ReturnFScohesion(UserSoilCode1)
                AdjustSoilSpringStrengthsForUnsaturatedBehavior(s, DS, MyST, MyW, MySoils, phi_c, P3)
            End If
        Next

        ' re-check the springs that have been created
        RecheckSoilSpringAct(MyW, MyST)

    End Sub


    ''' <summary>
    ''' Fills left and right springs from the boring for every stage, then sets the activation and
    ''' submergence flags for each stage.
    ''' </summary>
    Public Sub SetUp_SoilSpringStrengths_BASE(ByVal MyB As Boring, ByRef MyW As WallResults, ByRef MyST As List(Of Stage), ByRef MyGWT As GroundWater,
                                                    ByRef MySoils As List(Of Soil), ByRef UserSoilCode1 As General_SoilCode, ByRef DS As DesignSection,
                                                    ByRef CheckActivationsB As Boolean, ByRef Windex As Integer,
                                                    ByRef Winst As WallInstance,
                                                    ByRef Soils As List(Of Soil),
                                                    ByRef SUPROFS As List(Of SuProfile))

        '' IMPORTANT** Same comments apply here (for "macro-analysis" - originally dedicated to walls with berm features!!!
        '' Nobody else inputs data on this basis!? - therefore assuming the analysis is run on the basis of the boring provided
        '' Input "From Boring" can use closed loop solutions
        ' No provision to use the soil equations - there is a  "SetupTemplateWithEquations" module for this goal, however.

        Dim zn As Integer
        Dim iSL As Integer
        Dim iSR As Integer
        Dim z As Integer

        ' macro analysis only uses first soil layer
        ' for now, we need to create at least three profile for depth/units to allow for interpolations inside the
        ' Custom Lines Stress Calculator

        'REQUIRES A DIFFERENT INITIALIZATION WITH CUSTOM LINE INPUTS

        Dim ilayer As Integer = 1
        Dim iLines As Integer = MyB.Nlayers
        Dim nStages As Integer = MyST.Count - 1

        Dim PRESSUREFACTOR As Double = 1
        Dim MYFACTOR As Double = 1
        Dim MYFACTOR2 As Double = 1


        Dim Ldim As Double = 1000
        Dim Fdim As Double = 144
        Ldim = 1 / DS.ProjectInfo.ConvC
        Fdim = DS.ProjectInfo.ConvLD ^ 2 '(square foot) or (square meter)


        ' example: there are eight soil layers for essential amount of output in the .scp files
        ' we dont read/write any values from those layers - except possibly the flags for vertical loading in service stage
        For zn = 0 To nStages ' update the wall stresses for each stage


        ' left side springs on the base of the application
            SetLeftSideSprings(MyB, zn, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, SUPROFS)

        ' right side springs on the base of the application
            SetRightSideSprings(MyB, zn, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, SUPROFS)
        Next


        ' activation functions
        For zn = 0 To nStages ' update the wall stresses for each stage
            'calculate active and passive pressures
            iSL = MyST(zn).SurfaceL.GetUpperBound(0) ' we assume initially the ground surfaces are horizontal
            ' With horizontal ground, one point gives the surface level: the last left point and
            ' the first right point.
            iSR = 0
            Dim left_water_elevation As Double = MyST(zn).Water.Z
            Dim right_water_elevation As Double = MyST(zn).Water.Zexc
            ' A custom water surface is read at the wall x on the left and at the first right
            ' surface point on the right.
            If MyST(zn).Water.UseCustomSurface = True Then 'interpolate
                left_water_elevation = MyST(zn).Water.CustomSurface.Y_Surface(MyW.RES.x)
                right_water_elevation = MyST(zn).Water.CustomSurface.Y_Surface(MyST(zn).SurfaceR(0).X)
            End If

            For z = 0 To MyW.Nd
                ' When CheckActivationsB is False, the existing IsActive flags are kept.
                If CheckActivationsB = True Then
                    ' acticvate/deactivate the singles given the current surface
                    If MyW.RES.EL(z) < MyST(zn).SurfaceL(iSL).Y Then
                        MyW.SpLI(z).IsActive(zn) = True
                        MyW.SpLJ(z).IsActive(zn) = True
                    End If
                    If MyW.RES.EL(z) > MyST(zn).SurfaceL(iSL).Y Then
                        MyW.SpLI(z).IsActive(zn) = False
                        MyW.SpLJ(z).IsActive(zn) = False
                    End If
                    If MyW.RES.EL(z) = MyST(zn).SurfaceL(iSL).Y Then
                        MyW.SpLI(z).IsActive(zn) = False
                        MyW.SpLJ(z).IsActive(zn) = True
                    End If
                    If MyW.RES.EL(z) < MyST(zn).SurfaceR(iSR).Y Then
                        MyW.SpRI(z).IsActive(zn) = True
                        MyW.SpRJ(z).IsActive(zn) = True
                    End If
                    If MyW.RES.EL(z) > MyST(zn).SurfaceR(iSR).Y Then
                        MyW.SpRI(z).IsActive(zn) = False
                        MyW.SpRJ(z).IsActive(zn) = False
                    End If
                    If MyW.RES.EL(z) = MyST(zn).SurfaceR(iSR).Y Then
                        MyW.SpRI(z).IsActive(zn) = False
                        MyW.SpRJ(z).IsActive(zn) = True
                    End If
                End If


                ' check if springs are submerged
                MyW.SpLI(z).IsSubmerged(zn) = False ' first set this flag to false
                MyW.SpLJ(z).IsSubmerged(zn) = False ' first set this flag to false
                If MyW.RES.EL(z) < left_water_elevation Then ' apply a buoyancy factor if submerged.   This is also acted upon in the springs routine by assessing the soil type with respect to the GWT
                    MyW.SpLI(z).IsSubmerged(zn) = True
                    MyW.SpLJ(z).IsSubmerged(zn) = True
                End If

                ' check if springs are submerged
                MyW.SpRI(z).IsSubmerged(zn) = False ' first set this flag to false
                MyW.SpRJ(z).IsSubmerged(zn) = False ' first set this flag to false
                If MyW.RES.EL(z) < right_water_elevation Then ' apply a buoyancy factor if submerged.   This is also acted upon in the springs routine by assessing the soil type with respect to the GWT
                    MyW.SpRI(z).IsSubmerged(zn) = True
                    MyW.SpRJ(z).IsSubmerged(zn) = True
                End If
            Next

            'in case a modified RT wall is used, remove springs above the wall
            Try
                If DS.WallElements IsNot Nothing Then
                    ' This runs after activation so that springs above the current wall top stay
                    ' off.
                    DS.WallElements(0).DeactivateWallSpringsAboveCurrentWallTop(zn, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))
                End If
            Catch ex As Exception
            End Try

        Next zn
    End Sub


End Module
End Namespace
