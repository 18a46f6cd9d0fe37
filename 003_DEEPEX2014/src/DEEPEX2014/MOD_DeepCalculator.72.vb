Option Explicit On

Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Everything is passed ByRef, and the spring arrays inside MyW are changed in place.
    ''' MyB.MyLayers is read from index 1 to MyB.Nlayers. MySoils supplies most soil fields, while
    ''' the factored friction angles read FR and FRu from Soils.
    ''' </summary>
    Public Sub SetUp_SoilSpringStrengthsOneStage_BASE(ByRef MyN As Integer,
                                                               ByRef MyB As MOD_BoringClass.Boring,
                                                               ByRef MyW As MOD_WallResults.WallResults,
                                                               ByRef MyST As MOD_StageClass.Stage,
                                                               ByRef MyGWT As MODwater.GroundWaterStageData,
                                                               ByRef MySoils As List(Of MODsoils.Soil),
                                                               ByRef UserSoilCode1 As MOD_SoilCodes.General_SoilCode,
                                                               ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                               ByRef Windex As Integer,
                                                               ByRef Winst As MOD_WallTemplate.WallInstance, ByRef Soils As List(Of MODsoils.Soil))
        'THIS LOADS UP EPS FOR THE SHORT-TERM ANALYSIS
        Dim J, I, N1, N2 As Integer
        I = 1
        N1 = MyB.Nlayers
        J = MyN

        Dim MyFr, MyTanFr As Double
        Dim MyFc As Double = 1.0
        Dim MyFSu, SFSu As Double
        Dim MyFtan As Double = 1.0
        Dim MyC As Double
        Dim ConvC As Double = 1000.0
        Dim ConvLD As Double = 144.0
        ' The literal start values are always overwritten. Dividing by ConvC therefore multiplies
        ' by ProjectInfo.ConvC, and ConvLD holds the square of ProjectInfo.ConvLD.
        ConvC = 1 / DS.ProjectInfo.ConvC
        ConvLD = DS.ProjectInfo.ConvLD ^ 2

        ' WN and WL are the water elevations on the left and right sides, used only for the
        ' submergence flags.
        Dim WN As Double
        Dim WL As Double

        ' A single layer needs no elevation search. Any count below 1 matches neither case, so no
        ' spring properties are written, but the activity pass below still runs.
        Select Case N1
            Case 1
                Try
                    For N2 = 0 To MyW.Nd
                        MyFc = 1.0
                        SFSu = 1.0
                        MyFtan = 1.0
                        ' Cohesion defaults to the unfactored value scaled by the unit conversion.
                        ' The factor branches below may divide it by MyFc later.
                        MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvC
                        ' The soil code is applied only when the stage uses one, the soil is
                        ' marked for variation, and multiple codes are off. The friction angle is
                        ' factored on its tangent, in radians. For example, FR = 30 and F_Fr =
                        ' 1.25 give atan(0.5774 / 1.25) = atan(0.4619), about 24.8 degrees.
                        If MyST.SoilCode_Use And MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation = True And MyST.UseMultipleCodes = False Then 'make sure to only use soil code if it is actually checked
                            SFSu = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su
                            MyFc = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C
                            MyFtan = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr
                            MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / MyFtan)
                        ElseIf MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation = True And MyST.UseMultipleCodes = True Then
                            ' With multiple codes on, only the first case of the user soil code is
                            ' used, and SoilCode_Use is not checked.
                            SFSu = UserSoilCode1.S(0).F_Su
                            MyFc = UserSoilCode1.S(0).F_C
                            MyFtan = UserSoilCode1.S(0).F_Fr
                            MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / MyFtan)
                        Else
                            ' No factoring applies. Fr is only converted to radians, and all
                            ' factors stay at 1.
                            MyFr = MySoils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180
                            MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvC

                        End If

                        ' Only soils with SoilType 1 can start undrained. Every other type is
                        ' forced to drained.
                        If Not MySoils(MyB.MyLayers(I).LayerIndx).SoilType = 1 Then
                            MyW.SpLI(N2).InitialUndrained(MyN) = False
                            MyW.SpRI(N2).InitialUndrained(MyN) = False
                            MyW.SpLJ(N2).InitialUndrained(MyN) = False
                            MyW.SpRJ(N2).InitialUndrained(MyN) = False
                        Else
                            MyW.SpLI(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                            MyW.SpRI(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                            MyW.SpLJ(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                            MyW.SpRJ(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                        End If

                        If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = 1 Then
                            MyW.SpLI(N2).SoilType(MyN) = 1
                            MyW.SpLJ(N2).SoilType(MyN) = 1
                            MyW.SpRI(N2).SoilType(MyN) = 1
                            MyW.SpRJ(N2).SoilType(MyN) = 1

                            ' The undrained mode replaces the drained strength. Modes 1 and 3 use
                            ' Su / (ConvC * SFSu). For example, Su = 1000, ProjectInfo.ConvC =
                            ' 0.001 and SFSu = 1.25 give 1000 * 0.001 / 1.25 = 0.8. A mode outside
                            ' 0 to 3 leaves MyFr and MyTanFr as set by the factor branch.
                            Select Case MyST.UndrainedAnalysis
                                Case 0
                                    MyTanFr /= MyFc
                                Case 1
                                    MyFr = 0
                                    MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (ConvC * SFSu)
                                ' A soil not flagged undrained keeps the Fr and c from the factor
                                ' branch. Unlike mode 0, c is not divided by MyFc here.
                                Case 2
                                    If MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained Then
                                        MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (ConvC * SFSu)
                                        MyFr = 0
                                    End If
                                ' Keeps a reduced friction angle FRu, factored on its tangent by
                                ' the Su factor rather than F_Fr, together with the factored Su.
                                Case 3
                                    MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FRu * Math.PI / 180) / SFSu)
                                    MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (SFSu * ConvC)

                            End Select

                        Else
                            ' Soils that are not type 1 always take cohesion divided by the
                            ' cohesion factor.
                            MyTanFr /= MyFc

                        End If

                        MyW.SpLI(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                        ' Fr and c are indexed by J, which still equals MyN at this point.
                        MyW.SpLI(N2).Fr(J) = MyFr
                        MyW.SpLI(N2).c(J) = MyTanFr
                        MyW.SpLJ(N2).Fr(J) = MyFr
                        MyW.SpLJ(N2).c(J) = MyTanFr
                        MyW.SpRJ(N2).Fr(J) = MyFr
                        MyW.SpRJ(N2).c(J) = MyTanFr
                        MyW.SpRI(N2).Fr(J) = MyFr
                        MyW.SpRI(N2).c(J) = MyTanFr

                        ' Unit weights are multiplied by ProjectInfo.ConvC, and e50 is divided by
                        ' 100, so 2 becomes 0.02. The k value becomes kReese * ProjectInfo.ConvC *
                        ' ProjectInfo.ConvLD^2.
                        MyW.SpLI(N2).gT(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).gt / ConvC
                        MyW.SpLI(N2).gD(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).gd / ConvC
                        MyW.SpLI(N2).e50(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).e50 / 100.0
                        MyW.SpLI(N2).k(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).kReese / ConvC * ConvLD
                        ' OCR is always written at index 0, whatever the stage.
                        MyW.SpLI(N2).OCR(0) = MyB.MyLayers(I).OCR
                        MyW.SpLI(N2).Ko(MyN) = MyB.MyLayers(I).Ko

                        MyW.SpLJ(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                        ' The other three springs copy the values just computed for SpLI, so SpLI
                        ' must be filled first.
                        MyW.SpLJ(N2).gT(MyN) = MyW.SpLI(N2).gT(MyN)
                        MyW.SpLJ(N2).gD(MyN) = MyW.SpLI(N2).gD(MyN)
                        MyW.SpLJ(N2).e50(MyN) = MyW.SpLI(N2).e50(MyN)
                        MyW.SpLJ(N2).k(MyN) = MyW.SpLI(N2).k(MyN)
                        MyW.SpLJ(N2).OCR(0) = MyB.MyLayers(I).OCR
                        MyW.SpLJ(N2).Ko(MyN) = MyW.SpLI(N2).Ko(MyN)

                        MyW.SpRJ(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                        MyW.SpRJ(N2).gT(MyN) = MyW.SpLI(N2).gT(MyN)
                        MyW.SpRJ(N2).gD(MyN) = MyW.SpLI(N2).gD(MyN)
                        MyW.SpRJ(N2).e50(MyN) = MyW.SpLI(N2).e50(MyN)
                        MyW.SpRJ(N2).k(MyN) = MyW.SpLI(N2).k(MyN)
                        MyW.SpRJ(N2).OCR(0) = MyB.MyLayers(I).OCR
                        MyW.SpRJ(N2).Ko(MyN) = MyW.SpLI(N2).Ko(MyN)

                        MyW.SpRI(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                        MyW.SpRI(N2).gT(MyN) = MyW.SpLI(N2).gT(MyN)
                        MyW.SpRI(N2).gD(MyN) = MyW.SpLI(N2).gD(MyN)
                        MyW.SpRI(N2).e50(MyN) = MyW.SpLI(N2).e50(MyN)
                        MyW.SpRI(N2).k(MyN) = MyW.SpLI(N2).k(MyN)
                        MyW.SpRI(N2).OCR(0) = MyB.MyLayers(I).OCR
                        MyW.SpRI(N2).Ko(MyN) = MyW.SpLI(N2).Ko(MyN)

                        ' The Poisson ratio is kept per node and side, not per spring.
                        MyW.nPoissonI(N2) = MySoils(MyB.MyLayers(I).LayerIndx).v
                        MyW.nPoissonJ(N2) = MySoils(MyB.MyLayers(I).LayerIndx).v

                        MyW.SpRI(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
                        MyW.SpRJ(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
                        MyW.SpLI(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
                        MyW.SpLJ(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f

                        ' In this branch Kx is set only on the left springs.
                        MyW.SpLI(N2).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kx
                        MyW.SpLJ(N2).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kx
                    Next N2

                Catch ex As Exception
                    ' Any exception stops the remaining nodes and shows the full exception text,
                    ' with lstr(5281) as the caption. Execution then goes on to the activity pass.
                    MsgBox(ex.ToString, 0, lstr(5281))
                End Try

            ' Two passes follow. The first fills the J-end springs and the second fills the I-end
            ' springs. Each pass has its own layer search, so a node lying exactly on a layer
            ' boundary can take different layers at its two ends.
            Case Is > 1
                I = 1

                For N2 = 0 To MyW.Nd
                    If I + 1 <= N1 Then

                        If MyW.RES.EL(N2) < MyB.MyLayers(I).EL And MyW.RES.EL(N2) > MyB.MyLayers(I + 1).EL Then
                            I = I ' no change
                        End If

                        ' With <= a node on a boundary joins the lower layer. For example, if
                        ' layer 1 has EL 100 and layer 2 has EL 90, a node at 90 moves to I = 2
                        ' for its J springs.
                        Do While I + 1 <= N1 AndAlso MyW.RES.EL(N2) <= MyB.MyLayers(I + 1).EL
                            I = I + 1
                        Loop
                    End If
                    ' The loop already stops at N1, so this clamp only guards the index.
                    I = Math.Min(I, N1)
                    MyFc = 1.0
                    SFSu = 1.0
                    MyFtan = 1.0
                    ' The strength steps repeat the single-layer logic for the layer found by the
                    ' search.
                    MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvC
                    If MyST.SoilCode_Use And MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation = True And MyST.UseMultipleCodes = False Then 'make sure to only use soil code if it is actually checked
                        SFSu = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su
                        MyFc = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C
                        MyFtan = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr
                        MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / MyFtan)
                    ElseIf MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation = True And MyST.UseMultipleCodes = True Then 'This can be done at the wall level.. but keeping at design section level
                        SFSu = UserSoilCode1.S(0).F_Su
                        MyFc = UserSoilCode1.S(0).F_C
                        MyFtan = UserSoilCode1.S(0).F_Fr
                        MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / MyFtan)
                    Else
                        MyFr = MySoils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180
                        MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvC
                    End If

                    If Not MySoils(MyB.MyLayers(I).LayerIndx).SoilType = 1 Then
                        MyW.SpLJ(N2).InitialUndrained(MyN) = False
                        MyW.SpRJ(N2).InitialUndrained(MyN) = False
                    Else
                        MyW.SpLJ(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                        MyW.SpRJ(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                    End If

                    If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = 1 Then
                        MyW.SpLJ(N2).SoilType(MyN) = 1
                        MyW.SpRJ(N2).SoilType(MyN) = 1
                        Select Case MyST.UndrainedAnalysis
                            Case 0
                                MyTanFr /= MyFc
                            Case 1 'run as cohessive soil
                                MyFr = 0.0
                                MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (SFSu * ConvC)
                            Case 2 'run as fr = 0 only if specified to be undrained
                                If MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained Then
                                    MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (SFSu * ConvC)
                                    MyFr = 0.0
                                End If
                            Case 3
                                MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FRu * Math.PI / 180) / SFSu)
                                MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (SFSu * ConvC)

                        End Select
                    Else
                        MyTanFr /= MyFc
                    End If

                    ' Fr and c go to index J, which equals MyN here.
                    MyW.SpLJ(N2).Fr(J) = MyFr
                    MyW.SpLJ(N2).c(J) = MyTanFr
                    MyW.SpRJ(N2).Fr(J) = MyFr
                    MyW.SpRJ(N2).c(J) = MyTanFr

                    MyW.SpLJ(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                    ' Conversions match the single-layer branch. Here the right spring copies from
                    ' SpLJ instead of SpLI.
                    MyW.SpLJ(N2).gT(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).gt / ConvC
                    MyW.SpLJ(N2).gD(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).gd / ConvC
                    MyW.SpLJ(N2).e50(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).e50 / 100.0
                    MyW.SpLJ(N2).k(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).kReese / ConvC * ConvLD
                    MyW.SpLJ(N2).OCR(0) = MyB.MyLayers(I).OCR
                    MyW.SpLJ(N2).Ko(MyN) = MyB.MyLayers(I).Ko
                    MyW.SpLJ(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
                    MyW.SpLJ(N2).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kx


                    MyW.SpRJ(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                    MyW.SpRJ(N2).gT(MyN) = MyW.SpLJ(N2).gT(MyN)
                    MyW.SpRJ(N2).gD(MyN) = MyW.SpLJ(N2).gD(MyN)
                    MyW.SpRJ(N2).e50(MyN) = MyW.SpLJ(N2).e50(MyN)
                    MyW.SpRJ(N2).k(MyN) = MyW.SpLJ(N2).k(MyN)
                    MyW.SpRJ(N2).OCR(0) = MyB.MyLayers(I).OCR
                    MyW.SpRJ(N2).Ko(MyN) = MyB.MyLayers(I).Ko
                    ' The J-end Poisson ratio comes from the J-end layer. The I-end ratio is set
                    ' in the second pass.
                    MyW.nPoissonJ(N2) = MySoils(MyB.MyLayers(I).LayerIndx).v
                    MyW.SpRJ(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
                    MyW.SpRJ(N2).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kx


                Next

                ' The search restarts from the top layer for the I-end springs.
                I = 1

                For N2 = 0 To MyW.Nd
                    If I + 1 <= N1 Then

                        If MyW.RES.EL(N2) < MyB.MyLayers(I).EL And MyW.RES.EL(N2) >= MyB.MyLayers(I + 1).EL Then
                            I = I ' no change
                        End If

                        Do While I + 1 <= N1 AndAlso MyW.RES.EL(N2) < MyB.MyLayers(I + 1).EL

                            I = I + 1
                        Loop
                    End If
                    I = Math.Min(I, N1)

                    MyFc = 1.0
                    SFSu = 1.0
                    MyFtan = 1.0
                    MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvC
                    If MyST.SoilCode_Use And MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation = True And MyST.UseMultipleCodes = False Then 'make sure to only use soil code if it is actually checked
                        SFSu = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Su
                        MyFc = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_C
                        MyFtan = SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_Fr
                        MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / MyFtan)
                    ElseIf MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation = True And MyST.UseMultipleCodes = True Then 'This can be done at the wall level.. but keeping at design section level
                        SFSu = UserSoilCode1.S(0).F_Su
                        MyFc = UserSoilCode1.S(0).F_C
                        MyFtan = UserSoilCode1.S(0).F_Fr
                        MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / MyFtan)
                    Else
                        MyFr = MySoils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180
                        MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvC
                    End If

                    If Not MySoils(MyB.MyLayers(I).LayerIndx).SoilType = 1 Then
                        MyW.SpLI(N2).InitialUndrained(MyN) = False
                        MyW.SpRI(N2).InitialUndrained(MyN) = False
                    Else
                        MyW.SpLI(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                        MyW.SpRI(N2).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
                    End If

                    If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = 1 Then
                        MyW.SpLI(N2).SoilType(MyN) = 1
                        MyW.SpRI(N2).SoilType(MyN) = 1
                        Select Case MyST.UndrainedAnalysis
                            Case 0
                                MyTanFr /= MyFc
                            Case 1 'run as cohessive soil
                                MyFr = 0.0
                                MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (ConvC * SFSu)
                            Case 2 'run as fr = 0 only if specified to be undrained
                                If MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained Then
                                    MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (ConvC * SFSu)
                                    MyFr = 0.0
                                End If
                            Case 3 'Recommended method of treating undrained principle in DEEPEX
                                MyTanFr = MySoils(MyB.MyLayers(I).LayerIndx).Su / (SFSu * ConvC)
                                MyFr = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FRu * Math.PI / 180) / SFSu)
                        End Select
                    Else
                        MyTanFr /= MyFc
                    End If

                    ' From here the I-end springs get the values of the upper layer at a boundary
                    ' node.
                    MyW.SpLI(N2).Fr(J) = MyFr
                    MyW.SpLI(N2).c(J) = MyTanFr
                    MyW.SpRI(N2).Fr(J) = MyFr
                    MyW.SpRI(N2).c(J) = MyTanFr

                    MyW.SpLI(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                    MyW.SpLI(N2).gT(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).gt / ConvC
                    MyW.SpLI(N2).gD(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).gd / ConvC
                    MyW.SpLI(N2).e50(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).e50 / 100.0
                    MyW.SpLI(N2).k(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).kReese / ConvC * ConvLD
                    MyW.SpLI(N2).OCR(0) = MyB.MyLayers(I).OCR
                    MyW.SpLI(N2).Ko(MyN) = MyB.MyLayers(I).Ko
                    MyW.SpLI(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
                    MyW.SpLI(N2).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kx

                    MyW.SpRI(N2).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
                    MyW.SpRI(N2).gT(MyN) = MyW.SpLI(N2).gT(MyN)
                    MyW.SpRI(N2).gD(MyN) = MyW.SpLI(N2).gD(MyN)
                    MyW.SpRI(N2).e50(MyN) = MyW.SpLI(N2).e50(MyN)
                    MyW.SpRI(N2).k(MyN) = MyW.SpLI(N2).k(MyN)
                    MyW.SpRI(N2).OCR(0) = MyB.MyLayers(I).OCR
                    MyW.SpRI(N2).Ko(MyN) = MyB.MyLayers(I).Ko
                    MyW.nPoissonI(N2) = MySoils(MyB.MyLayers(I).LayerIndx).v
                    MyW.SpRI(N2).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
                    MyW.SpRI(N2).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kx
                Next

        End Select

        Try
            ' J is reused as the soil-change index for the activity and submergence flags. With no
            ' soil changes the method returns before setting them. If the count cannot be read,
            ' the exception is swallowed and J keeps the value MyN.
            J = DS.Soil_Changes.Count - 1
            If J < 0 Then
                Exit Sub
            End If

        Catch ex As Exception
        End Try

done:
        'Determine which springs should be active and which should not be
        N2 = MyST.SurfaceL.GetUpperBound(0)
        I = 0

        ' By default the left side uses Water.Z and the right side uses Water.Zexc. A custom
        ' surface is instead sampled at the wall's x for the left side and at the first
        ' right-surface point's x for the right side.
        WN = MyST.Water.Z
        WL = MyST.Water.Zexc
        If MyST.Water.UseCustomSurface Then
            WN = MyST.Water.CustomSurface.Y_Surface(MyW.RES.x)
            WL = MyST.Water.CustomSurface.Y_Surface(MyST.SurfaceR(0).X)
        End If

        ' Each node's springs are switched on below the ground level on their side and off above
        ' it.
        For N1 = 0 To MyW.Nd

            If MyW.RES.EL(N1) < MyST.SurfaceL(N2).Y Then
                MyW.SpLI(N1).IsActive(J) = True
                MyW.SpLJ(N1).IsActive(J) = True
            End If
            If MyW.RES.EL(N1) > MyST.SurfaceL(N2).Y Then
                MyW.SpLI(N1).IsActive(J) = False
                MyW.SpLJ(N1).IsActive(J) = False

            End If
            ' At exactly the ground level only the J spring is active, so a surface node that is
            ' shared by two elements is counted once.
            If MyW.RES.EL(N1) = MyST.SurfaceL(N2).Y Then
                MyW.SpLI(N1).IsActive(J) = False
                MyW.SpLJ(N1).IsActive(J) = True
            End If
            ' The right side applies the same three-way rule against its own surface.
            If MyW.RES.EL(N1) < MyST.SurfaceR(I).Y Then
                MyW.SpRI(N1).IsActive(J) = True
                MyW.SpRJ(N1).IsActive(J) = True
            End If

            If MyW.RES.EL(N1) > MyST.SurfaceR(I).Y Then
                MyW.SpRI(N1).IsActive(J) = False
                MyW.SpRJ(N1).IsActive(J) = False
            End If
            If MyW.RES.EL(N1) = MyST.SurfaceR(I).Y Then
                MyW.SpRI(N1).IsActive(J) = False
                MyW.SpRJ(N1).IsActive(J) = True
            End If

            ' Flags are cleared first and then set only when the node lies strictly below that
            ' side's water level. A node exactly at the water level is therefore dry.
            MyW.SpLI(N1).IsSubmerged(J) = False
            MyW.SpLJ(N1).IsSubmerged(J) = False
            If MyW.RES.EL(N1) < WN Then
                MyW.SpLI(N1).IsSubmerged(J) = True
                MyW.SpLJ(N1).IsSubmerged(J) = True
            End If

            MyW.SpRI(N1).IsSubmerged(J) = False
            MyW.SpRJ(N1).IsSubmerged(J) = False
            If MyW.RES.EL(N1) < WL Then
                MyW.SpRI(N1).IsSubmerged(J) = True
                MyW.SpRJ(N1).IsSubmerged(J) = True
            End If
        Next
        Try

            ' The call on the first wall element switches off springs above the current wall top,
            ' using soil-change index J. Failures there are swallowed, so the flags already set
            ' still stand.
            If DS.WallElements IsNot Nothing Then
                DS.WallElements(0).DeactivateWallSpringsAboveCurrentWallTop(J, MyW, DS.WallElements, Windex, Winst, DS.Staging(Windex))
            End If

        Catch ex As Exception
        End Try

    End Sub
End Module
End Namespace
