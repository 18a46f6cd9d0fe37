Imports System.Math
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_DeepCalculator

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Public Sub ReSet_PoissonVALS(ByVal MyB As MOD_BoringClass.Boring, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As List(Of MOD_StageClass.Stage), ByRef MyGWT As MODwater.GroundWater, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim i As Integer, n As Integer
        Dim L As Integer
        Dim SMASK As Integer = 1
        Dim NLayers As Integer = MyB.Nlayers
        Dim nS As Integer
        Dim nZ As Integer
        Dim AlreadyPoisson As Boolean
        Dim nBot As Integer
        Dim nTop As Integer
        ' An empty stage list gives -1 here, so the stage loop at the end does not run.
        Dim nStages As Integer = MyST.Count - 1
        Dim Range_For_Earth_Pressure As Double
        Dim MULTforceCONV As Double = 1
        Dim MULTlenCONV2 As Double = 1
        Dim tRatio As Double = 1
        Dim pP As Double
        Dim CONV As Double = 1000
        Dim CONVL As Double = 12 ^ 2
        Dim Nd As Double

        CONV = MyI.ConvC
        CONVL = MyI.ConvLD ^ 2

        Nd = MyW.Nd

        ' Preserve keeps earlier values. With NLayers 0 or less, neither Case branch matches, so
        ' the arrays keep those values or their defaults.
        ReDim Preserve MyW.nPoissonI(0 To Nd)
        ReDim Preserve MyW.nPoissonJ(0 To Nd)

        Select Case NLayers

            Case 1

                For L = 0 To Nd

                    MyW.nPoissonI(L) = MySoils(MyB.MyLayers(SMASK).LayerIndx).v
                    MyW.nPoissonJ(L) = MySoils(MyB.MyLayers(SMASK).LayerIndx).v

                Next

            Case Is > 1

                SMASK = 1
                For L = 0 To Nd
                    If SMASK + 1 <= NLayers Then
                        If MyW.RES.EL(L) < MyB.MyLayers(SMASK).EL And MyW.RES.EL(L) > MyB.MyLayers(SMASK + 1).EL Then SMASK = SMASK
                        ' The J value moves to the next layer when the node is at or below that
                        ' layer's top. SMASK only increases, past every layer top the node passes, so
                        ' nodes must run from top to bottom.
                        Do While SMASK + 1 <= NLayers AndAlso MyW.RES.EL(L) <= MyB.MyLayers(SMASK + 1).EL
                            SMASK = SMASK + 1
                        Loop
                    End If

                    ' Min keeps the index inside the layer list before it is used to look up the
                    ' soil.
                    SMASK = Min(SMASK, NLayers)
                    MyW.nPoissonJ(L) = MySoils(MyB.MyLayers(SMASK).LayerIndx).v
                Next


                SMASK = 1
                For L = 0 To Nd
                    If SMASK + 1 <= NLayers Then
                        If MyW.RES.EL(L) < MyB.MyLayers(SMASK).EL And MyW.RES.EL(L) >= MyB.MyLayers(SMASK + 1).EL Then SMASK = SMASK
                        Do While SMASK + 1 <= NLayers AndAlso MyW.RES.EL(L) < MyB.MyLayers(SMASK + 1).EL
                            SMASK = SMASK + 1
                        Loop
                    End If

                    SMASK = Min(SMASK, NLayers)
                    MyW.nPoissonI(L) = MySoils(MyB.MyLayers(SMASK).LayerIndx).v
                Next

        End Select


        ' For each stage, the left surface level is the last point of SurfaceL (nS, its upper
        ' bound) and the right one is the first point of SurfaceR (nZ = 0).
        For n = 0 To nStages

            nS = MyST(n).SurfaceL.GetUpperBound(0)
            nZ = 0

            ' Below a surface, both springs of that side are on, and above it both are off.
            ' Exactly at the surface, only J is on. The three tests cover below, above and equal.
            For L = 0 To Nd

                'Passive PSF
                If MyW.RES.EL(L) < MyST(n).SurfaceL(nS).Y Then
                    MyW.SpLI(L).IsActive(n) = True
                    MyW.SpLJ(L).IsActive(n) = True
                End If

                If MyW.RES.EL(L) > MyST(n).SurfaceL(nS).Y Then
                    MyW.SpLI(L).IsActive(n) = False
                    MyW.SpLJ(L).IsActive(n) = False
                End If

                If MyW.RES.EL(L) = MyST(n).SurfaceL(nS).Y Then
                    MyW.SpLI(L).IsActive(n) = False
                    MyW.SpLJ(L).IsActive(n) = True
                End If

                'Active PSF
                If MyW.RES.EL(L) < MyST(n).SurfaceR(nZ).Y Then
                    MyW.SpRI(L).IsActive(n) = True
                    MyW.SpRJ(L).IsActive(n) = True
                End If

                If MyW.RES.EL(L) > MyST(n).SurfaceR(nZ).Y Then
                    MyW.SpRI(L).IsActive(n) = False
                    MyW.SpRJ(L).IsActive(n) = False
                End If

                If MyW.RES.EL(L) = MyST(n).SurfaceR(nZ).Y Then
                    MyW.SpRI(L).IsActive(n) = False
                    MyW.SpRJ(L).IsActive(n) = True
                End If

            Next

        Next


    End Sub


    ''' <summary>
    ''' For stage myN, sets the at-rest stress So = Sv * Ko on all four springs. Example: Sv 100 and
    ''' Ko 0.5 give So 50. Sv must already be filled, as SV_Springs does.
    ''' </summary>
    Public Sub SetUp_SoilSprings_AtRest(ByVal myN As Integer, ByRef MyW As MOD_WallResults.WallResults)
        Dim i As Integer
        For i = 0 To MyW.Nd
            MyW.SpLI(i).So(myN) = MyW.SpLI(i).Sv(myN) * MyW.SpLI(i).Ko(myN)
            MyW.SpLJ(i).So(myN) = MyW.SpLJ(i).Sv(myN) * MyW.SpLJ(i).Ko(myN)
            MyW.SpRI(i).So(myN) = MyW.SpRI(i).Sv(myN) * MyW.SpRI(i).Ko(myN)
            MyW.SpRJ(i).So(myN) = MyW.SpRJ(i).Sv(myN) * MyW.SpRJ(i).Ko(myN)
        Next
    End Sub


    ''' <summary>
    ''' Clears the stage's displacement terms and shear terms, then starts the reaction at R = So *
    ''' bA. R0, Rmin and Rmax all take that same value. Example: So 50 and bA 2 set all four to 100.
    ''' Both So and bA must already be set for stage MyN.
    ''' </summary>
    Public Sub Reset_SoilSprings(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults)
        Dim i As Integer
        For i = 0 To MyW.Nd
            'LEFT I
            MyW.SpLI(i).x(MyN) = 0
            MyW.SpLI(i).x0(MyN) = 0
            MyW.SpLI(i).xMin(MyN) = 0
            MyW.SpLI(i).xMax(MyN) = 0
            MyW.SpLI(i).R(MyN) = MyW.SpLI(i).So(MyN) * MyW.SpLI(i).bA(MyN)
            MyW.SpLI(i).R0(MyN) = MyW.SpLI(i).R(MyN)
            MyW.SpLI(i).Rmin(MyN) = MyW.SpLI(i).R(MyN)
            MyW.SpLI(i).Rmax(MyN) = MyW.SpLI(i).R(MyN)
            MyW.SpLI(i).Tshear_A(MyN) = 0
            MyW.SpLI(i).Tshear_P(MyN) = 0


            'LEFT J
            MyW.SpLJ(i).x(MyN) = 0
            MyW.SpLJ(i).x0(MyN) = 0
            MyW.SpLJ(i).xMin(MyN) = 0
            MyW.SpLJ(i).xMax(MyN) = 0
            MyW.SpLJ(i).R(MyN) = MyW.SpLJ(i).So(MyN) * MyW.SpLJ(i).bA(MyN)
            MyW.SpLJ(i).R0(MyN) = MyW.SpLJ(i).R(MyN)
            MyW.SpLJ(i).Rmin(MyN) = MyW.SpLJ(i).R(MyN)
            MyW.SpLJ(i).Rmax(MyN) = MyW.SpLJ(i).R(MyN)
            MyW.SpLJ(i).Tshear_A(MyN) = 0
            MyW.SpLJ(i).Tshear_P(MyN) = 0

            'RIGHT I
            MyW.SpRI(i).x(MyN) = 0
            MyW.SpRI(i).x0(MyN) = 0
            MyW.SpRI(i).xMin(MyN) = 0
            MyW.SpRI(i).xMax(MyN) = 0
            MyW.SpRI(i).R(MyN) = MyW.SpRI(i).So(MyN) * MyW.SpRI(i).bA(MyN)
            MyW.SpRI(i).R0(MyN) = MyW.SpRI(i).R(MyN)
            MyW.SpRI(i).Rmin(MyN) = MyW.SpRI(i).R(MyN)
            MyW.SpRI(i).Rmax(MyN) = MyW.SpRI(i).R(MyN)
            MyW.SpRI(i).Tshear_A(MyN) = 0
            MyW.SpRI(i).Tshear_P(MyN) = 0


            'RIGHT J
            MyW.SpRJ(i).x(MyN) = 0
            MyW.SpRJ(i).x0(MyN) = 0
            MyW.SpRJ(i).xMin(MyN) = 0
            MyW.SpRJ(i).xMax(MyN) = 0
            MyW.SpRJ(i).R(MyN) = MyW.SpRJ(i).So(MyN) * MyW.SpRJ(i).bA(MyN)
            MyW.SpRJ(i).R0(MyN) = MyW.SpRJ(i).R(MyN)
            MyW.SpRJ(i).Rmin(MyN) = MyW.SpRJ(i).R(MyN)
            MyW.SpRJ(i).Rmax(MyN) = MyW.SpRJ(i).R(MyN)
            MyW.SpRJ(i).Tshear_A(MyN) = 0
            MyW.SpRJ(i).Tshear_P(MyN) = 0
        Next

    End Sub


    ''' <summary>
    ''' Sets the on/off flags and widths of every node's springs for one stage. It uses the same
    ''' surface rule as ReSet_PoissonVALS, then lets a dredge line switch off springs below it.
    ''' </summary>
    Public Sub Activate_Springs(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer, ByRef MyWinst As MOD_WallTemplate.WallInstance)


        Dim i As Integer
        Dim sL As Integer
        Dim sR As Integer
        Dim isDredgedWall As Boolean
        Dim UBredging As Double


        sL = MyST.SurfaceL.GetUpperBound(0)
        ' These are the same surface ends ReSet_PoissonVALS reads: the last SurfaceL point and the
        ' first SurfaceR point.
        sR = MyST.SurfaceR.GetLowerBound(0)

        ' isDredgedWall starts False, as a Boolean default, so the dredge override below runs only
        ' if this call leaves it True.
        UBredging = DS.ReturnActiveWallBottom(MyWinst, MyN, Windex, isDredgedWall)

        For i = 0 To MyW.GetNd


            'LEFT SIDE
            If MyW.RES.EL(i) < MyST.SurfaceL(sL).Y Then
                MyW.SpLI(i).IsActive(MyN) = True
                MyW.SpLJ(i).IsActive(MyN) = True
            ElseIf MyW.RES.EL(i) = MyST.SurfaceL(sL).Y Then
                MyW.SpLI(i).IsActive(MyN) = False
                MyW.SpLJ(i).IsActive(MyN) = True
            Else
                MyW.SpLI(i).IsActive(MyN) = False
                MyW.SpLJ(i).IsActive(MyN) = False

            End If

            'RIGHT SIDE
            If MyW.RES.EL(i) < MyST.SurfaceR(sR).Y Then
                MyW.SpRI(i).IsActive(MyN) = True
                MyW.SpRJ(i).IsActive(MyN) = True
            ElseIf MyW.RES.EL(i) = MyST.SurfaceR(sR).Y Then
                MyW.SpRI(i).IsActive(MyN) = False
                MyW.SpRJ(i).IsActive(MyN) = True
            Else
                MyW.SpRI(i).IsActive(MyN) = False
                MyW.SpRJ(i).IsActive(MyN) = False
            End If

            'Activates the springs bA : b for AACTIVE STEM: b for PASSIVE STEM
            MyW.SpLI(i).bA(MyN) = MyW.S
            ' All b, bA and bP widths of all four springs get MyW.S, whether the spring is on or
            ' off. Reset_SoilSprings therefore gives every spring a reaction So * bA regardless of
            ' its flag.
            MyW.SpLI(i).b(MyN) = MyW.S
            MyW.SpLI(i).bP(MyN) = MyW.S
            MyW.SpLJ(i).bA(MyN) = MyW.S
            MyW.SpLJ(i).b(MyN) = MyW.S
            MyW.SpLJ(i).bP(MyN) = MyW.S
            MyW.SpRJ(i).bA(MyN) = MyW.S
            MyW.SpRJ(i).b(MyN) = MyW.S
            MyW.SpRJ(i).bP(MyN) = MyW.S
            MyW.SpRI(i).bA(MyN) = MyW.S
            MyW.SpRI(i).b(MyN) = MyW.S
            MyW.SpRI(i).bP(MyN) = MyW.S


            If isDredgedWall Then


                ' Rounding both sides to 8 decimals lets a node that matches the dredge level up
                ' to floating-point noise reach the equal branch. For example, 4.999999999999 and
                ' 5.0 both round to 5.
                If Math.Round(MyW.RES.EL(i), 8) < Math.Round(UBredging, 8) Then

                    MyW.SpLI(i).IsActive(MyN) = False
                    MyW.SpLJ(i).IsActive(MyN) = False
                    MyW.SpRI(i).IsActive(MyN) = False
                    MyW.SpRJ(i).IsActive(MyN) = False

                ElseIf Math.Round(MyW.RES.EL(i), 8) = Math.Round(UBredging, 8) Then


                    MyW.SpLJ(i).IsActive(MyN) = False
                    MyW.SpRJ(i).IsActive(MyN) = False


                End If


            End If

        Next

    End Sub


    Public Sub SV_Springs(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults)
        Dim i As Integer

        For i = 0 To MyW.GetNd
            MyW.SpLI(i).Sv(MyN) = MyW.SvL(i, MyN)
            MyW.SpLJ(i).Sv(MyN) = MyW.SvL(i, MyN)
            MyW.SpRI(i).Sv(MyN) = MyW.SvR(i, MyN)
            MyW.SpRJ(i).Sv(MyN) = MyW.SvR(i, MyN)
        Next

    End Sub

    ''' <summary>
    ''' n is the last stage index, so each per-stage array ends up with n+1 slots. Preserve keeps
    ''' existing stages, and a smaller n drops the later ones.
    ''' </summary>
    Public Sub Redim_WallSoilSprings(ByRef MyW As MOD_WallResults.WallResults, ByVal n As Integer)
        Dim i As Integer
        Dim NnodesBeam As Integer
        NnodesBeam = MyW.Nd
        For i = 0 To NnodesBeam
            Redim_SoilSpringStages(MyW.SpLI(i), n)
            Redim_SoilSpringStages(MyW.SpLJ(i), n)
            Redim_SoilSpringStages(MyW.SpRI(i), n)
            Redim_SoilSpringStages(MyW.SpRJ(i), n)
        Next
    End Sub


    ''' <summary>
    ''' S is ByRef, so the resized arrays land in the caller's array element even if SoilSpring is a
    ''' value type. A per-stage field left out of this list would not be sized to the stage count
    ''' that the other methods index.
    ''' </summary>
    Public Sub Redim_SoilSpringStages(ByRef S As ModMain.SoilSpring, ByRef n As Integer)
        ReDim Preserve S.SoilType(0 To n) ' AS INTEGER
        ReDim Preserve S.InitialUndrained(0 To n) ' AS Boolean
        ReDim Preserve S.IsExcavated(0 To n) ' AS Boolean
        ReDim Preserve S.SoilIndex(0 To n) 'As Integer
        ReDim Preserve S.LayerIndex(0 To n) ' AS INTEGER
        ReDim Preserve S.k(0 To n) 'As Double
        ReDim Preserve S.Ko(0 To n) 'As Double
        ReDim Preserve S.e50(0 To n) 'As Double
        ReDim Preserve S.Fr(0 To n) 'As Double
        ReDim Preserve S.c(0 To n) 'As Double
        ReDim Preserve S.Kx(0 To n) 'As Double
        ReDim Preserve S.gT(0 To n) 'As Double
        ReDim Preserve S.gD(0 To n) 'As Double
        ReDim Preserve S.Kur(0 To n) 'As Double
        ReDim Preserve S.b(0 To n) 'As Double
        ReDim Preserve S.bA(0 To n) 'As Double
        ReDim Preserve S.bP(0 To n) 'As Double
        ReDim Preserve S.IsActive(0 To n) 'As Boolean
        ReDim Preserve S.IsSubmerged(0 To n) 'As Boolean
        ReDim Preserve S.R(0 To n) 'As Double
        ReDim Preserve S.Rmin(0 To n) 'As Double
        ReDim Preserve S.R0(0 To n) 'As Double
        ReDim Preserve S.Rmax(0 To n) 'As Double
        ReDim Preserve S.Sa(0 To n) 'As Double
        ReDim Preserve S.SaNoFriction(0 To n) 'As Double

        ReDim Preserve S.So(0 To n) 'As Double
        ReDim Preserve S.Sp(0 To n) 'As Double
        ReDim Preserve S.Sv(0 To n) 'As Double
        ReDim Preserve S.Sht(0 To n) 'As Double
        ReDim Preserve S.tf(0 To n) 'As Double
        ReDim Preserve S.tfDES(0 To n) 'As Double
        ReDim Preserve S.tfTension(0 To n) 'As Double
        ReDim Preserve S.tfTensionDES(0 To n) 'As Double
        ReDim Preserve S.x(0 To n) 'As Double
        ReDim Preserve S.x0(0 To n) 'As Double
        ReDim Preserve S.xMin(0 To n) 'As Double
        ReDim Preserve S.xMax(0 To n) 'As Double
        ReDim Preserve S.OCR(0 To n) 'As Double
        ReDim Preserve S.Bond(0 To n) 'As Double
        ReDim Preserve S.Tshear_A(0 To n) 'As Double
        ReDim Preserve S.Tshear_P(0 To n) 'As Double

    End Sub


    'This function handles the nature of the soil change when applied to Windex
    Public Function SoilChangeIsApplicableToWindex(ByRef Windex As Integer, ByRef SL As MOD_PARATIE.SOIL_CHANGE) As Boolean


        ' Windex 0 stands for the first wall and Windex 1 for the second, matching the AppliedWall
        ' cases 1 and 2.
        Select Case SL.AppliedWall

            Case 0 ' both walls
                Return True

            Case 1 ' first wall only

                If Windex = 0 Then

                    Return True

                Else

                    Return False

                End If


            Case 2 ' second wall only

                If Windex = 1 Then

                    Return True

                Else

                    Return False

                End If


        End Select

        ' An AppliedWall value outside 0 to 2 matches no Case and reaches this line, so it counts
        ' as applying to the wall.
        Return True

    End Function


End Module
End Namespace
