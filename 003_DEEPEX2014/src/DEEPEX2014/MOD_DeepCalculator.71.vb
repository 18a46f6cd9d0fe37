Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' This sub is used to setup the soil springs based on the standard method
    ''' of creating soil springs. The method is to cycle through each stage, compute a boring at
    ''' a constant x location equal to the left (alternatively, the right) surface for each stage, then set
    ''' the strength of the soil spring based on that created boring
    ''' 
    ''' March 2, 2022 - modify code to account for existing zones
    ''' Modify so that the standard case now goes through and loads the soil springs based on the left
    ''' surface and right surface separately. This new code enables situations where say we have a difference
    ''' in the surface from the left side which is say rock and the right side which is anchored a certain 
    ''' distance from the surface (|----)
    ''' </summary>
    ''' <param name="MyB1"></param>
    ''' <param name="MyW"></param>
    ''' <param name="MyST"></param>
    ''' <param name="MyGWT"></param>
    ''' <param name="MySoils"></param>
    ''' <param name="DS"></param>
    Public Sub SetUp_SoilSpringStandardPropCustomLayerLines_WitZones(ByVal MyB1 As MOD_BoringClass.Boring, _
                                           ByRef MyW As MOD_WallResults.WallResults, _
                                           ByRef MyST As List(Of MOD_StageClass.Stage), _
                                           ByRef MyGWT As MODwater.GroundWater, _
                                           ByRef MySoils As List(Of MODsoils.Soil), _
                                           ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                           ByRef CheckActivationsB As Boolean, _
                                           ByRef Windex As Integer, _
                                           ByRef Winst As MOD_WallTemplate.WallInstance, _
                                           ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim IA As Integer
        Dim mynlayers1 As Integer
        Dim N As Integer = 1          'N = counter for, i.e. actually, the column number that will be associated with the current stage
        Dim nL As Integer
        Dim nR As Integer
        Dim myi As Integer
        Dim MyB As New MOD_BoringClass.Boring(False, False)
        Dim TotStages As Integer
        Dim MyWaterElev As Double
        Dim MyWaterElevR As Double
        Dim MyBoring As MOD_BoringClass.Boring

        'no adjustments required since using only absolute number of layers
        MyB1.CopyTo(MyB, False, False)
        mynlayers1 = MyB.Nlayers

        ' TotStages is the last stage index, so the loop below covers every stage.
        TotStages = MyST.Count - 1
        MyBoring = New MOD_BoringClass.Boring(False, False)
        ' The left boring is generated once at the wall x and reused for all stages.
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyW.RES.x, DS, MyBoring, MySoils, P3)
        For i As Integer = 0 To MyST.Count - 1     '' set-up soil spring strengths for each stage on left side of wall
            ' Each stage starts from a fresh copy of the generated boring. Zone changes for stage
            ' i therefore never carry into stage i + 1.
            MyBoring.CopyTo(MyB, False, False)
            MOD_SoilZone.SoilZone.AdjustBoringForZones(MyB, i, MyW.RES.x, MySoils, DS.SoilZones)
            Setup_LeftSoilSpringsStandardOneStage(MyB, MyW, MySoils, i, DS)
        Next

        ' The right-side boring and its zone adjustment use the x of the first right-surface point
        ' of stage 0 for every stage. A later stage with a different right surface x still uses
        ' this boring.
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyST(0).SurfaceR(0).X, DS, MyBoring, MySoils, P3)
        For i As Integer = 0 To MyST.Count - 1     '' set-up soil spring strengths for each stage on right side of wall
            MyBoring.CopyTo(MyB, False, False)
            MOD_SoilZone.SoilZone.AdjustBoringForZones(MyB, i, MyST(0).SurfaceR(0).X, MySoils, DS.SoilZones)
            Setup_RightSoilSpringsStandardOneStage(MyB, MyW, MySoils, i, DS)
        Next


        For IA = 0 To TotStages

            ' nL is the upper bound, so the left test uses the last point of the left surface. The
            ' right test always uses point 0 of the right surface.
            nL = MyST(IA).SurfaceL.GetUpperBound(0)
            '       temporarily force to be 0 outside the manual method
            nR = 0

            ' The left side uses Water.Z and the right side uses Water.Zexc. A custom water
            ' surface replaces both, using values taken at the wall x and at the first
            ' right-surface point.
            MyWaterElev = MyST(IA).Water.Z
            MyWaterElevR = MyST(IA).Water.Zexc
            If MyST(IA).Water.UseCustomSurface Then 'new code for custom water surface

                MyWaterElev = MyST(IA).Water.CustomSurface.Y_Surface(MyW.RES.x)
                MyWaterElevR = MyST(IA).Water.CustomSurface.Y_Surface(MyST(IA).SurfaceR(0).X)
            End If


            For myi = 0 To MyW.Nd
                ' When CheckActivationsB is False, IsActive is not written here, and any values
                ' already set are kept for every node and stage.
                If (CheckActivationsB) Then  '' November XX 2019 move activation check assumption into Properties_563.vb
                    If (MyW.RES.EL(myi) < MyST(IA).SurfaceL(nL).Y) Then  '' soil spring is embedded - so is activated, set to true
                        MyW.SpLI(myi).IsActive(IA) = True
                        MyW.SpLJ(myi).IsActive(IA) = True
                    End If
                    If (MyW.RES.EL(myi) > MyST(IA).SurfaceL(nL).Y) Then  '' soil spring is above the ground surface - not activated --- but **NOT CHECKING** whether or not stage is surcharge/strutting or simple excavation
                        MyW.SpLI(myi).IsActive(IA) = False              ''  so set soil spring to not active
                        MyW.SpLJ(myi).IsActive(IA) = False
                    End If
                    If (MyW.RES.EL(myi) = MyST(IA).SurfaceL(nL).Y) Then  '' next statement used to handle issue of when ground surface is exactly coincident with node -- this issue always has to be treated specifically
                        MyW.SpLI(myi).IsActive(IA) = False              ''  so set soil spring to not active
                        MyW.SpLJ(myi).IsActive(IA) = True
                    End If

                    If (MyW.RES.EL(myi) < MyST(IA).SurfaceR(nR).Y) Then  '' soil spring is embedded - so is activated, set to true
                        MyW.SpRI(myi).IsActive(IA) = True
                        MyW.SpRJ(myi).IsActive(IA) = True
                    End If
                    If (MyW.RES.EL(myi) > MyST(IA).SurfaceR(nR).Y) Then  '' soil spring is above the ground surface - not activated  --- but **NOT CHECKING** whether or not stage is surcharge/strutting or simple excavation
                        MyW.SpRI(myi).IsActive(IA) = False              ''  so set soil spring to not active
                        MyW.SpRJ(myi).IsActive(IA) = False
                    End If
                    If (MyW.RES.EL(myi) = MyST(IA).SurfaceR(nR).Y) Then  '' next statement used to handle issue of when ground surface is exactly coincident with node -- this issue always has to be treated specifically
                        MyW.SpRI(myi).IsActive(IA) = False              ''  so set soil spring to not active
                        MyW.SpRJ(myi).IsActive(IA) = True
                    End If
                End If ' End If (CheckActivationsB) Then


                'initially set all soil springs to have isSubmerged = false at activation
                MyW.SpLI(myi).IsSubmerged(IA) = False
                MyW.SpLJ(myi).IsSubmerged(IA) = False

                ' Only a node strictly below the water elevation is submerged. A node exactly at
                ' the water level stays dry. The flags are reset first, so a stage never inherits
                ' a True flag from a previous run.
                If (MyW.RES.EL(myi) < MyWaterElev) Then
                    MyW.SpLI(myi).IsSubmerged(IA) = True
                    MyW.SpLJ(myi).IsSubmerged(IA) = True
                End If

                'initially set all soil springs to have isSubmerged = false at activation
                MyW.SpRI(myi).IsSubmerged(IA) = False
                MyW.SpRJ(myi).IsSubmerged(IA) = False

                If (MyW.RES.EL(myi) < MyWaterElevR) Then
                    MyW.SpRI(myi).IsSubmerged(IA) = True
                    MyW.SpRJ(myi).IsSubmerged(IA) = True
                End If

            Next


            ' Bug fix for deleted tips - 7/27/20
            Try

                If DS.WallElements IsNot Nothing Then
                    ' This runs after the level-based flags for this stage are set, so any flag it
                    ' changes is not overwritten later in this stage.
                    DS.WallElements(0).DeactivateWallSpringsAboveCurrentWallTop(IA, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))
                End If

            Catch ex As Exception

            End Try

        Next
    End Sub
    Public Sub Setup_LeftSoilSpringsStandardOneStage(ByRef MyB As MOD_BoringClass.Boring, _
                                        ByRef MyW As MOD_WallResults.WallResults, _
                                        ByRef MySoils As List(Of MODsoils.Soil), _
                                        ByRef MyN As Integer, _
                                        ByRef DS As MOD_DesignSectionClass.DesignSection)

        Dim myi As Integer
        Dim nlayers As Integer = MyB.Nlayers()
        Dim n As Integer = 1
        Dim Convc As Double = 1000.0
        Dim Convk As Double = 12.0 * 12.0

        ' Convc is the reciprocal of ConvC, so dividing by Convc multiplies by ConvC. The starting
        ' values of 1000 and 144 are always replaced.
        Convc = 1.0 / DS.ProjectInfo.ConvC
        Convk = (DS.ProjectInfo.ConvLD) ^ 2


        ' Layers are counted from 1. When Nlayers is 0 or less, no case matches and no spring
        ' values are written for this stage.
        Select Case nlayers
            Case 1
                Try
                    For myi = 0 To MyW.Nd
                        MyW.SpLI(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                        MyW.SpLJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                        MyW.SpLI(myi).LayerIndex(MyN) = 1
                        MyW.SpLJ(myi).LayerIndex(MyN) = 1

                        ' InitialUndrained comes from the soil only when SoilType is 1. Every
                        ' other type is set to drained (False).
                        If (MySoils(MyB.MyLayers(n).LayerIndx).SoilType <> 1) Then
                            MyW.SpLI(myi).InitialUndrained(MyN) = False
                            MyW.SpLJ(myi).InitialUndrained(MyN) = False
                        Else
                            MyW.SpLI(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                            MyW.SpLJ(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                        End If


                        MyW.SpLI(myi).gT(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gt / Convc
                        MyW.SpLI(myi).gD(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gd / Convc
                        ' e50 is divided by 100, so an input of 2 is stored as 0.02.
                        MyW.SpLI(myi).e50(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).e50 / 100
                        ' As a worked example, with ConvC = 0.001 and ConvLD = 12, a kReese of 100
                        ' becomes 100 / 1000 * 144 = 14.4.
                        MyW.SpLI(myi).k(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).kReese / Convc * Convk
                        MyW.SpLI(myi).OCR(0) = MyB.MyLayers(n).OCR
                        MyW.SpLI(myi).Ko(MyN) = MyB.MyLayers(n).Ko

                        MyW.SpLJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx

                        MyW.SpLJ(myi).gT(MyN) = MyW.SpLI(myi).gT(MyN)
                        MyW.SpLJ(myi).gD(MyN) = MyW.SpLI(myi).gD(MyN)
                        MyW.SpLJ(myi).e50(MyN) = MyW.SpLI(myi).e50(MyN)
                        MyW.SpLJ(myi).k(MyN) = MyW.SpLI(myi).k(MyN)
                        MyW.SpLJ(myi).OCR(0) = MyB.MyLayers(n).OCR
                        MyW.SpLJ(myi).Ko(MyN) = MyW.SpLI(myi).Ko(MyN)

                        ' nPoisson is not indexed by stage, so each call overwrites it. The caller
                        ' runs the right-side setup for all stages after the left side, so the
                        ' last right-side call sets the final value.
                        MyW.nPoissonI(myi) = MySoils(MyB.MyLayers(n).LayerIndx).v
                        MyW.nPoissonJ(myi) = MySoils(MyB.MyLayers(n).LayerIndx).v


                        MyW.SpLI(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f
                        MyW.SpLJ(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f

                        '' set Kx at soil spring
                        MyW.SpLI(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz
                        MyW.SpLJ(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz

                    Next
                Catch ex As Exception
                    ' An exception stops the loop at the failing node and is shown in a message
                    ' box. Nodes after it keep their earlier values for this stage.
                    MsgBox(ex.ToString, 0, lstr(5281))
                End Try


            Case Is > 1
                n = 1 '' set counter to layer # 1 
                For myi = 0 To MyW.Nd
                    '' march 21-2021 revise method to determine active layer

                    If ((n + 1) <= nlayers) AndAlso (MyW.RES.EL(myi) < MyB.MyLayers(n).EL And MyW.RES.EL(myi) > MyB.MyLayers(n + 1).EL) Then
                        n = n
                    End If
                    ' The J pass advances to the next layer when the node is at or below that
                    ' layer's top. n moves down past every layer top the node passes. The march assumes
                    ' RES.EL falls with the node index and MyLayers(n).EL falls with n.
                    Do While ((n + 1) <= nlayers) AndAlso MyW.RES.EL(myi) <= MyB.MyLayers(n + 1).EL
                        n = n + 1 ''increment the counter
                    Loop

                    ' The guard on n + 1 already keeps n within the layer count. Min is only a
                    ' clamp.
                    n = Min(n, nlayers)
                    If (MySoils(MyB.MyLayers(n).LayerIndx).SoilType = 1) Then
                        MyW.SpLJ(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                    End If


                    MyW.SpLJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                    MyW.SpLJ(myi).LayerIndex(MyN) = n
                    MyW.SpLJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx

                    MyW.SpLJ(myi).gT(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gt / Convc
                    MyW.SpLJ(myi).gD(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gd / Convc
                    MyW.SpLJ(myi).e50(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).e50 / 100
                    MyW.SpLJ(myi).k(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).kReese / Convc * Convk
                    MyW.SpLJ(myi).OCR(0) = MyB.MyLayers(n).OCR
                    MyW.SpLJ(myi).Ko(MyN) = MyB.MyLayers(n).Ko

                    MyW.SpLJ(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f

                    '' added jan 10,2020
                    MyW.SpLJ(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz

                    '' added jan 10,2020
                    MyW.nPoissonJ(myi) = MySoils(MyB.MyLayers(n).LayerIndx).v


                Next

                n = 1 '' set counter to layer # 1 
                For myi = 0 To MyW.Nd

                    '' march 21-2021 revise mode to determine active layer now:
                    If (n + 1 <= nlayers) AndAlso (MyW.RES.EL(myi) < MyB.MyLayers(n).EL And MyW.RES.EL(myi) >= MyB.MyLayers(n + 1).EL) Then
                        n = n
                    End If

                    Do While (n + 1 <= nlayers) AndAlso MyW.RES.EL(myi) < MyB.MyLayers(n + 1).EL
                        n = n + 1 ''increment the counter
                    Loop

                    n = Min(n, nlayers)

                    MyW.SpLI(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                    MyW.SpLI(myi).LayerIndex(MyN) = n

                    If (MySoils(MyB.MyLayers(n).LayerIndx).SoilType <> 1) Then
                        MyW.SpLI(myi).InitialUndrained(MyN) = False
                    Else
                        MyW.SpLI(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                    End If
                    MyW.SpLI(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx

                    MyW.SpLI(myi).gT(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gt / Convc
                    MyW.SpLI(myi).gD(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gd / Convc
                    MyW.SpLI(myi).e50(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).e50 / 100
                    MyW.SpLI(myi).k(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).kReese / Convc * Convk

                    MyW.SpLI(myi).OCR(0) = MyB.MyLayers(n).OCR
                    MyW.SpLI(myi).Ko(MyN) = MyB.MyLayers(n).Ko

                    MyW.SpLI(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f


                    '' set Kx at soil spring at left surface
                    MyW.SpLI(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz


                Next
        End Select


    End Sub


    Public Sub Setup_RightSoilSpringsStandardOneStage(ByRef MyB As MOD_BoringClass.Boring, _
                                        ByRef MyW As MOD_WallResults.WallResults, _
                                        ByRef MySoils As List(Of MODsoils.Soil), _
                                        ByRef MyN As Integer, _
                                        ByRef DS As MOD_DesignSectionClass.DesignSection)

        Dim myi As Integer
        Dim nlayers As Integer = MyB.Nlayers()
        'Note that this is different from the left side setup which begins at the top of the boring 
        'this method places all soils along the pile line in the layer

        Dim n As Integer = 1
        Dim Convc As Double = 1000.0
        Dim Convk As Double = 12.0 * 12.0
        Convc = 1.0 / DS.ProjectInfo.ConvC
        Convk = (DS.ProjectInfo.ConvLD) ^ 2

        Select Case nlayers
            Case 1
                ''setup strengths of soil springs based on relatively simple properties-based method
                Try
                    ' All nodes take layer 1 of the boring.
                    For myi = 0 To MyW.Nd
                        MyW.SpRI(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                        MyW.SpRJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                        MyW.SpRI(myi).LayerIndex(MyN) = 1
                        MyW.SpRJ(myi).LayerIndex(MyN) = 1

                        If (MySoils(MyB.MyLayers(n).LayerIndx).SoilType <> 1) Then
                            MyW.SpRI(myi).InitialUndrained(MyN) = False
                            MyW.SpRJ(myi).InitialUndrained(MyN) = False
                        Else
                            MyW.SpRI(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                            MyW.SpRJ(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                        End If

                        MyW.SpRI(myi).gT(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gt / Convc
                        MyW.SpRI(myi).gD(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gd / Convc
                        MyW.SpRI(myi).e50(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).e50 / 100
                        MyW.SpRI(myi).k(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).kReese / Convc * Convk
                        MyW.SpRI(myi).OCR(0) = MyB.MyLayers(n).OCR
                        MyW.SpRI(myi).Ko(MyN) = MyB.MyLayers(n).Ko

                        MyW.SpRJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx

                        MyW.SpRJ(myi).gT(MyN) = MyW.SpRI(myi).gT(MyN)
                        MyW.SpRJ(myi).gD(MyN) = MyW.SpRI(myi).gD(MyN)
                        MyW.SpRJ(myi).e50(MyN) = MyW.SpRI(myi).e50(MyN)
                        MyW.SpRJ(myi).k(MyN) = MyW.SpRI(myi).k(MyN)
                        MyW.SpRJ(myi).OCR(0) = MyB.MyLayers(n).OCR
                        MyW.SpRJ(myi).Ko(MyN) = MyW.SpRI(myi).Ko(MyN)

                        MyW.SpRI(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz
                        MyW.SpRJ(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz


                        MyW.SpRI(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx

                        MyW.nPoissonI(myi) = MySoils(MyB.MyLayers(n).LayerIndx).v
                        MyW.nPoissonJ(myi) = MySoils(MyB.MyLayers(n).LayerIndx).v


                        MyW.SpRI(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f
                        MyW.SpRJ(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f
                    Next

                Catch ex As Exception
                    ' As on the left side, an exception ends the loop early and is shown in a
                    ' message box.
                    MsgBox(ex.ToString, 0, lstr(5281))
                End Try

            Case Is > 1
                n = 1 '' set counter to layer # 1 
                For myi = 0 To MyW.Nd
                    '' march 21-2021 revise method to determine active layer              
                    If ((n + 1) <= nlayers) AndAlso (MyW.RES.EL(myi) < MyB.MyLayers(n).EL And MyW.RES.EL(myi) > MyB.MyLayers(n + 1).EL) Then
                        n = n
                    End If
                    ' A node on a boundary takes the lower layer at its J end.
                    Do While ((n + 1) <= nlayers) AndAlso MyW.RES.EL(myi) <= MyB.MyLayers(n + 1).EL
                        n = n + 1 ''increment the counter
                    Loop

                    n = Min(n, nlayers)
                    If (MySoils(MyB.MyLayers(n).LayerIndx).SoilType = 1) Then
                        MyW.SpRJ(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                    End If
                    MyW.SpRJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                    MyW.SpRJ(myi).LayerIndex(MyN) = n
                    MyW.SpRJ(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                    MyW.SpRJ(myi).gT(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gt / Convc
                    MyW.SpRJ(myi).gD(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gd / Convc
                    MyW.SpRJ(myi).e50(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).e50 / 100
                    MyW.SpRJ(myi).k(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).kReese / Convc * Convk
                    MyW.SpRJ(myi).OCR(0) = MyB.MyLayers(n).OCR
                    MyW.SpRJ(myi).Ko(MyN) = MyB.MyLayers(n).Ko

                    MyW.SpRJ(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f
                    MyW.SpRJ(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz


                    '' added jan 10,2020
                    MyW.nPoissonJ(myi) = MySoils(MyB.MyLayers(n).LayerIndx).v

                Next
                n = 1 '' set counter to layer # 1 

                For myi = 0 To MyW.Nd
                    '' march 21-2021 revise mode to determine active layer                                           
                    If ((n + 1) <= nlayers) AndAlso (MyW.RES.EL(myi) < MyB.MyLayers(n).EL And MyW.RES.EL(myi) >= MyB.MyLayers(n + 1).EL) Then
                        n = n
                    End If
                    Do While ((n + 1) <= nlayers) AndAlso MyW.RES.EL(myi) < MyB.MyLayers(n + 1).EL
                        n = n + 1 ''increment the counter
                    Loop

                    n = Min(n, nlayers)

                    MyW.SpRI(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                    MyW.SpRI(myi).LayerIndex(MyN) = n
                    If (MySoils(MyB.MyLayers(n).LayerIndx).SoilType <> 1) Then
                        MyW.SpRI(myi).InitialUndrained(MyN) = False
                    Else
                        MyW.SpRI(myi).InitialUndrained(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).IsUndrained
                    End If
                    MyW.SpRI(myi).SoilIndex(MyN) = MyB.MyLayers(n).LayerIndx
                    MyW.SpRI(myi).gT(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gt / Convc
                    MyW.SpRI(myi).gD(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).gd / Convc
                    MyW.SpRI(myi).e50(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).e50 / 100
                    MyW.SpRI(myi).k(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).kReese / Convc * Convk

                    MyW.SpRI(myi).OCR(0) = MyB.MyLayers(n).OCR
                    MyW.SpRI(myi).Ko(MyN) = MyB.MyLayers(n).Ko
                    MyW.SpRI(myi).fDM7 = MySoils(MyB.MyLayers(n).LayerIndx).f


                    MyW.SpRI(myi).Kx(MyN) = MySoils(MyB.MyLayers(n).LayerIndx).Kz


                    '' added jan 10,2020
                    MyW.nPoissonI(myi) = MySoils(MyB.MyLayers(n).LayerIndx).v

                Next
        End Select


    End Sub

    ''' <summary>
    ''' Feb 11, 2022.  This method will also be used for custom layer lines
    ''' </summary>
    ''' <param name="MyN"></param>
    ''' <param name="DS"></param>
    ''' <param name="MyST"></param>
    ''' <param name="MyW"></param>
    ''' <param name="MySoils"></param>
    Public Sub AdjustSoilSpringStrengthsForUnsaturatedBehavior(
                                       ByRef MyN As Integer,
                                       ByRef DS As MOD_DesignSectionClass.DesignSection,
                                       ByRef MyST As List(Of MOD_StageClass.Stage),
                                       ByRef MyW As MOD_WallResults.WallResults,
                                       ByRef MySoils As List(Of MODsoils.Soil),
                                       ByRef LF_C As Double,
                                       ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' Adjustment is applied only when the unsaturated analysis mode is greater than 0.
        ' Otherwise the spring strengths are left as they are.
        If (MyST(MyN).UnsatSettings.AnalysisMode > 0) Then
            Dim nL As Integer
            Dim nR As Integer
            nL = MyST(MyN).SurfaceL.GetUpperBound(0)
            '       temporarily force to be 0 outside the manual method
            nR = 0

            Dim x_LeftWall As Double
            Dim x_RightWall As Double


            Dim MyWaterElev As Double
            Dim MyWaterElevR As Double
            Dim tSurfEL As Double
            Dim tSurfELR As Double
            Dim Zm As Double 'local variable to hold y location for each soil spring to be passed into the stress routine
            MyWaterElev = MyST(MyN).Water.Z
            MyWaterElevR = MyST(MyN).Water.Zexc
            x_LeftWall = MyW.RES.x
            ' The right wall x is moved 0.000001 past the first right-surface point. The custom
            ' water elevation below is still read at the unshifted x.
            x_RightWall = MyST(MyN).SurfaceR(0).X + 0.000001
            ' The surface elevations come from the stage and are passed to every call on that
            ' side.
            tSurfEL = MyST(MyN).GetSurfaceELleft()
            tSurfELR = MyST(MyN).GetSurfaceELright()

            ' Feb 11, 2022
            ' This adjust code will now be called IF custom water surface is used
            ' IF custom water surface is used, then get custom water surface locations on left and right side
            ' NOTE that what we are adjusting spring strengths for, in this method, is supposedly ONLY for venting conditions
            ' At least for now

            If MyST(MyN).Water.UseCustomSurface Then 'new code for custom water surface

                MyWaterElev = MyST(MyN).Water.CustomSurface.Y_Surface(MyW.RES.x)
                MyWaterElevR = MyST(MyN).Water.CustomSurface.Y_Surface(MyST(MyN).SurfaceR(0).X)
            End If
            For i = 0 To MyW.SpLI.GetUpperBound(0)
                Zm = MyW.RES.EL(i)
                ' Only active springs are adjusted. Activation flags for this stage must therefore
                ' be set before this runs, or springs will be skipped or adjusted wrongly.
                If (MyW.SpLI(i).IsActive(MyN) = True) Then
                    ' DS.SlopeSR(0) is passed for both the left and the right springs.
                    AdjustSoilSpringForUnsaturatedBehavior(MyN, x_LeftWall, Zm, DS, LF_C, False, DS.SlopeSR(0), P3, MyW.SpLI(i), MyWaterElev, tSurfEL)
                End If
                If (MyW.SpLJ(i).IsActive(MyN) = True) Then
                    AdjustSoilSpringForUnsaturatedBehavior(MyN, x_LeftWall, Zm, DS, LF_C, False, DS.SlopeSR(0), P3, MyW.SpLJ(i), MyWaterElev, tSurfEL)
                End If
            Next

            ' The right loop is bounded by SpRI but reads RES.EL(i), so the two arrays are assumed
            ' to have the same length.
            For i = 0 To MyW.SpRI.GetUpperBound(0)
                Zm = MyW.RES.EL(i)
                If (MyW.SpRI(i).IsActive(MyN) = True) Then
                    AdjustSoilSpringForUnsaturatedBehavior(MyN, x_RightWall, Zm, DS, LF_C, False, DS.SlopeSR(0), P3, MyW.SpRI(i), MyWaterElevR, tSurfELR)
                End If
                If (MyW.SpRJ(i).IsActive(MyN) = True) Then
                    AdjustSoilSpringForUnsaturatedBehavior(MyN, x_RightWall, Zm, DS, LF_C, False, DS.SlopeSR(0), P3, MyW.SpRJ(i), MyWaterElevR, tSurfELR)
                End If
            Next

        End If
    End Sub


    ''' <summary>
    ''' This code is used to setup the strengths for the soil springs for one stage
    ''' if the variables MyN do not correspond to the current stage then the code will not set them up
    ''' properly -- ok
    ''' </summary>
    ''' <param name="MyN"></param>
    ''' <param name="MyB"></param>
    ''' <param name="MyW"></param>
    ''' <param name="MyST"></param>
    ''' <param name="MyGWT"></param>
    ''' <param name="MySoils"></param>
    ''' <param name="UserSoilCode1"></param>
    ''' <remarks></remarks>
    Public Sub SetUp_SoilSpringStrengthsOneStage(ByRef MyN As Integer,
                                                 ByRef MyB As MOD_BoringClass.Boring,
                                                 ByRef MyW As MOD_WallResults.WallResults,
                                                 ByRef MyST As MOD_StageClass.Stage,
                                                 ByRef MyGWT As MODwater.GroundWaterStageData,
                                                 ByRef MySoils As List(Of MODsoils.Soil),
                                                 ByRef UserSoilCode1 As MOD_SoilCodes.General_SoilCode,
                                                 ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                 ByRef Windex As Integer,
                                                 ByRef UseCustomLineMode As Boolean,
                                                 ByRef Winst As MOD_WallTemplate.WallInstance,
                                                 ByRef Soils As List(Of MODsoils.Soil),
                                                 ByRef P3 As MOD_3D_Project.Project3D_Deep)


        ' The base method is used unless custom-line mode is on. P3 is passed only to the
        ' custom-line method.
        If (UseCustomLineMode = False) Then

            SetUp_SoilSpringStrengthsOneStage_BASE(MyN, MyB, MyW, MyST, MyGWT, MySoils, UserSoilCode1, DS, Windex, Winst, Soils)
        Else '' JUNE 23, 2021 the custom line emulation mode - now corresponds to the materialized soil springs mode when the flag is turned on with a constant x value for both left and right side y locations
            SetUp_SoilSpringStrengthsOneStage_CustomLine(MyN, MyB, MyW, MyST, MyGWT, MySoils, UserSoilCode1, DS, Windex, Winst, Soils, P3)
        End If


    End Sub


End Module
End Namespace
