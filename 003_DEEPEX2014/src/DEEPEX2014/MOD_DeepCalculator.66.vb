Option Strict Off
Option Explicit On
Imports System.Math
Imports MathNet.Numerics.LinearAlgebra
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Sets left and right spring strengths per stage from a zone-adjusted copy of the boring. It
    ''' then sets activation from the excavation surfaces and submergence from the stage water
    ''' levels.
    ''' </summary>
    Public Sub SetUp_SoilSpringStrengths_BASE_WithSoilZones(MyB1 As MOD_BoringClass.Boring, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As List(Of MOD_StageClass.Stage),
    ByRef MyGWT As MODwater.GroundWater, ByRef MySoils As List(Of MODsoils.Soil), ByRef UserSoilCode1 As MOD_SoilCodes.General_SoilCode,
    ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil), ByRef SUPROFS As List(Of MOD_SuProfile.SuProfile))
        Dim a, i, d As Integer
        Dim jj As Integer = 1
        Dim k, j As Integer

        Dim ConvF1, ConvL, ConvF2 As Double
        ' Nstages is the last stage index. An empty stage list gives -1, so no loop runs.
        Dim Nstages As Integer = MyST.Count - 1
        ConvF1 = 1.0#
        ConvL = 1.0#
        ConvF2 = 1.0#
        Dim B1 As New MOD_BoringClass.Boring(False, False)
        Dim ZSLL, ZSLR As Double

        'Left wall Springs
        Dim PANDAs As Boolean = False
        Dim PANDAsZ As Boolean = False
        MyB1.CopyTo(B1, PANDAs, PANDAsZ)
        MOD_SoilZone.SoilZone.AdjustBoringForZones(B1, 0, Winst.X, MySoils, DS.SoilZones)
        ZSLL = 1000.0#
        ZSLR = 12 * 12.0#
        ZSLL = 1.0# / DS.ProjectInfo.ConvC
        ZSLR = DS.ProjectInfo.ConvLD ^ 2
        For st As Integer = 0 To Nstages
            PANDAsZ = False
            PANDAs = False
            ' Each stage starts again from a fresh copy of MyB1, so zone edits made for one stage
            ' never carry into the next.
            MyB1.CopyTo(B1, PANDAsZ, PANDAs)
            MOD_SoilZone.SoilZone.AdjustBoringForZones(B1, st, Winst.X, MySoils, DS.SoilZones)

            a = B1.Nlayers
            SetLeftSideSprings(B1, st, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, SUPROFS)
        Next st

        'right wall stiffness
        For st As Integer = 0 To Nstages
            PANDAs = False
            PANDAsZ = False
            MyB1.CopyTo(B1, PANDAs, PANDAsZ)
            ' Right-side zones are looked up at this stage's first right-surface X, while the left
            ' side uses Winst.X.
            MOD_SoilZone.SoilZone.AdjustBoringForZones(B1, st, MyST(st).SurfaceR(0).X, MySoils, DS.SoilZones)
            SetRightSideSprings(B1, st, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, SUPROFS)
        Next st


        'setup and fill all arrays in wall results
        Dim jR, jL As Integer
        Dim ZS, Zexc As Double
        For stage As Integer = 0 To Nstages
            ' Activation compares against the last point of the left surface and the first point
            ' of the right surface.
            jL = MyST(stage).SurfaceL.GetUpperBound(0)
            jR = 0
            ZS = MyST(stage).Water.Z
            Zexc = MyST(stage).Water.Zexc
            ' A custom water surface is sampled at the wall X for the left side and at the right
            ' surface's first X for the right side.
            If MyST(stage).Water.UseCustomSurface = True Then
                ZS = MyST(stage).Water.CustomSurface.Y_Surface(MyW.RES.x)
                Zexc = MyST(stage).Water.CustomSurface.Y_Surface(MyST(stage).SurfaceR(0).X)
            End If
            ' Nodes run from 0 to Nd inclusive, so each spring array needs Nd + 1 entries.
            For i = 0 To MyW.Nd
                ' When this is False, IsActive is left exactly as it was before the call, and only
                ' IsSubmerged is recomputed below.
                If CheckActivationsB = False Then
                    'do nothing activations should all be preset to on
                Else
                    'doing this covers the case where you have a stage where the wall top is up over the current surface has occured previously
                    'previously the curent surface would be set to zero as non inclusive, so its effect would not be included IsActive=false
                    'the DS is adjusted each time in DS.AdjustDSV9 to set non active springs above the lowest stage datum
                    If MyW.RES.EL(i) < MyST(stage).SurfaceL(jL).Y Then
                        MyW.SpLI(i).IsActive(stage) = True
                        MyW.SpLJ(i).IsActive(stage) = True
                    End If

                    If MyW.RES.EL(i) > MyST(stage).SurfaceL(jL).Y Then
                        MyW.SpLI(i).IsActive(stage) = False
                        MyW.SpLJ(i).IsActive(stage) = False
                    End If
                    If MyW.RES.EL(i) = MyST(stage).SurfaceL(jL).Y Then
                        MyW.SpLI(i).IsActive(stage) = False
                        MyW.SpLJ(i).IsActive(stage) = True
                    End If

                    If MyW.RES.EL(i) < MyST(stage).SurfaceR(jR).Y Then
                        MyW.SpRI(i).IsActive(stage) = True
                        MyW.SpRJ(i).IsActive(stage) = True
                    End If
                    If MyW.RES.EL(i) > MyST(stage).SurfaceR(jR).Y Then
                        MyW.SpRI(i).IsActive(stage) = False
                        MyW.SpRJ(i).IsActive(stage) = False
                    End If
                    ' Same boundary rule on the right: a node on the right surface keeps only its
                    ' J spring active.
                    If MyW.RES.EL(i) = MyST(stage).SurfaceR(jR).Y Then
                        MyW.SpRI(i).IsActive(stage) = False
                        MyW.SpRJ(i).IsActive(stage) = True
                    End If
                End If
                'determine if the springs are above the water surface and set the IswwaterOn condition accordingly
                'this applies to both the left and right walls
                '****************************************************************************************************************
                MyW.SpLI(i).IsSubmerged(stage) = False
                MyW.SpLJ(i).IsSubmerged(stage) = False
                If MyW.RES.EL(i) < ZS Then
                    MyW.SpLI(i).IsSubmerged(stage) = True
                    MyW.SpLJ(i).IsSubmerged(stage) = True
                End If
                ' The right side is tested against Zexc, not ZS, so the two sides can have
                ' different water levels in the same stage.
                MyW.SpRI(i).IsSubmerged(stage) = False
                MyW.SpRJ(i).IsSubmerged(stage) = False
                If MyW.RES.EL(i) < Zexc Then
                    MyW.SpRI(i).IsSubmerged(stage) = True
                    MyW.SpRJ(i).IsSubmerged(stage) = True
                End If
                '*************************************************************************************************************
                'note if there are any wall elements with a top that is below the spring, we need to deactivate it above the spring

            Next i
            ' Any exception from element deactivation is discarded, so the stage keeps the flags
            ' set above and the loop goes on.
            Try
                If DS.WallElements IsNot Nothing Then
                    If DS.WallElements.Count > 0 Then
                        ' Only the first element's method is called, and it receives the whole
                        ' element list.
                        Dim e As MOD_WallElements.WallElement = DS.WallElements(0)
                        e.DeactivateWallSpringsAboveCurrentWallTop(stage, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))
                    End If
                End If
            Catch ex As Exception
                ex = ex
            End Try
        Next stage
    End Sub

    ''' <summary>
    ''' Works like the boring-based routine, but each side starts from an equivalent boring
    ''' generated from the first layer line at that side's X.
    ''' </summary>
    Public Sub SetUp_SoilSpringStrengthsCustomLayerLines_WithSoilZones(MyB1 As MOD_BoringClass.Boring, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As List(Of MOD_StageClass.Stage),
    ByRef MyGWT As MODwater.GroundWater, ByRef MySoils As List(Of MODsoils.Soil), ByRef UserSoilCode1 As MOD_SoilCodes.General_SoilCode,
    ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil), ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim a, i, d As Integer
        Dim jj As Integer = 1
        Dim k, j As Integer

        Dim ConvF1, ConvL, ConvF2 As Double
        Dim B1 As New MOD_BoringClass.Boring(False, False)
        Dim BX As New MOD_BoringClass.Boring(False, False)
        Dim PANDAsZ As Boolean = False
        Dim PANDAs As Boolean = False
        MyB1.CopyTo(B1, PANDAsZ, PANDAs)
        Dim Nx As Integer = B1.Nlayers
        Dim Nstages As Integer = MyST.Count - 1
        Dim ZSLL, ZSLR As Double
        ConvF1 = 1.0#
        ConvL = 1.0#
        ConvF2 = 1.0#

        ZSLL = 1000.0#
        ZSLR = 12 * 12.0#
        ZSLL = 1.0# / DS.ProjectInfo.ConvC
        ZSLR = DS.ProjectInfo.ConvLD ^ 2
        'setup the equivalent boring location and make all left side adjustments based on the x location of the left wall
        'see mod_wallanalysis.buoyancy calcs and mod_updatesoilspringproperties
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyW.RES.x, DS, BX, MySoils, P3)

        'nonexcavated side springs are developed from the first equivalent boring
        'and any changes on the nonexcavated side this stage are made using the second equivalent boring
        'Left wall Springs
        For st As Integer = 0 To Nstages
            PANDAs = False
            PANDAsZ = False
            ' Copying from BX each stage keeps BX unchanged when zones are adjusted.
            BX.CopyTo(B1, PANDAs, PANDAsZ)
            MOD_SoilZone.SoilZone.AdjustBoringForZones(B1, st, Winst.X, MySoils, DS.SoilZones)
            SetLeftSideSprings(B1, st, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, P3.SuProfiles)
        Next st

        'right wall stiffness
        'setup the equivalent boring location and make all right side adjustments based on the x location of the right wall
        'see mod_wallanalysis.buoyancy calcs and mod_updatesoilspringproperties
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyST(0).SurfaceR(0).X, DS, BX, MySoils, P3)

        'nonexcavated side springs are developed from the first equivalent boring
        'and any changes on the nonexcavated side this stage are made using the second equivalent boring
        For st As Integer = 0 To Nstages
            PANDAsZ = False
            PANDAs = False
            BX.CopyTo(B1, PANDAsZ, PANDAs)
            ' Every stage's right-side zones use stage 0's right-surface X, the same point the
            ' equivalent boring was built at.
            MOD_SoilZone.SoilZone.AdjustBoringForZones(B1, st, MyST(0).SurfaceR(0).X, MySoils, DS.SoilZones)
            SetRightSideSprings(B1, st, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, P3.SuProfiles)
        Next st

        'setup and fill all arrays in wall results
        Dim jR, jL As Integer
        Dim ZS, Zexc As Double
        For stage As Integer = 0 To Nstages
            jL = MyST(stage).SurfaceL.GetUpperBound(0)
            jR = 0
            ZS = MyST(stage).Water.Z
            Zexc = MyST(stage).Water.Zexc
            If MyST(stage).Water.UseCustomSurface = True Then
                ZS = MyST(stage).Water.CustomSurface.Y_Surface(MyW.RES.x)
                Zexc = MyST(stage).Water.CustomSurface.Y_Surface(MyST(stage).SurfaceR(0).X)
            End If
            For i = 0 To MyW.Nd
                If CheckActivationsB = False Then
                    'do nothing activations should all be preset to on
                Else
                    'doing this covers the case where you have a stage where the wall top is up over the current surface has occured previously
                    'previously the curent surface would be set to zero as non inclusive, so its effect would not be included IsActive=false
                    'the DS is adjusted each time in DS.AdjustDSV9 to set non active springs above the lowest stage datum
                    If MyW.RES.EL(i) < MyST(stage).SurfaceL(jL).Y Then
                        MyW.SpLI(i).IsActive(stage) = True
                        MyW.SpLJ(i).IsActive(stage) = True
                    End If

                    If MyW.RES.EL(i) > MyST(stage).SurfaceL(jL).Y Then
                        MyW.SpLI(i).IsActive(stage) = False
                        MyW.SpLJ(i).IsActive(stage) = False
                    End If
                    If MyW.RES.EL(i) = MyST(stage).SurfaceL(jL).Y Then
                        MyW.SpLI(i).IsActive(stage) = False
                        MyW.SpLJ(i).IsActive(stage) = True
                    End If

                    If MyW.RES.EL(i) < MyST(stage).SurfaceR(jR).Y Then
                        MyW.SpRI(i).IsActive(stage) = True
                        MyW.SpRJ(i).IsActive(stage) = True
                    End If
                    If MyW.RES.EL(i) > MyST(stage).SurfaceR(jR).Y Then
                        MyW.SpRI(i).IsActive(stage) = False
                        MyW.SpRJ(i).IsActive(stage) = False
                    End If
                    If MyW.RES.EL(i) = MyST(stage).SurfaceR(jR).Y Then
                        MyW.SpRI(i).IsActive(stage) = False
                        MyW.SpRJ(i).IsActive(stage) = True
                    End If
                End If
                'determine if the springs are above the water surface and set the IswwaterOn condition accordingly
                'this applies to both the left and right walls
                '****************************************************************************************************************
                MyW.SpLI(i).IsSubmerged(stage) = False
                MyW.SpLJ(i).IsSubmerged(stage) = False
                If MyW.RES.EL(i) < ZS Then
                    MyW.SpLI(i).IsSubmerged(stage) = True
                    MyW.SpLJ(i).IsSubmerged(stage) = True
                End If
                MyW.SpRI(i).IsSubmerged(stage) = False
                MyW.SpRJ(i).IsSubmerged(stage) = False
                If MyW.RES.EL(i) < Zexc Then
                    MyW.SpRI(i).IsSubmerged(stage) = True
                    MyW.SpRJ(i).IsSubmerged(stage) = True
                End If
                '*************************************************************************************************************
            Next i
            Try
                ' Only Nothing is checked here, so an empty list throws on index 0 and that
                ' exception is caught below.
                If DS.WallElements IsNot Nothing Then
                    Dim e As MOD_WallElements.WallElement = DS.WallElements(0)
                    e.DeactivateWallSpringsAboveCurrentWallTop(stage, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))
                End If
            Catch ex As Exception
                ex = ex
            End Try

        Next stage

    End Sub


End Module
End Namespace
