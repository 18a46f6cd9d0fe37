Imports DEEPEX2014.ModResults
Imports System.Drawing.Drawing2D
Imports System.Drawing

Namespace DEEPEX2014
Partial Module MOD_DrawWallResults

    Partial Class DrawWallResults
        Public Const ResultsSeismicPressures As Integer = 23
        Public Const ResultsLateralStressesTotal As Integer = 40
        Public Const ResultsWavePressures As Integer = 51
        Public Const ResultsFloodPressures As Integer = 52
        Public Shared Sub Draw_MyResultsBase(ByVal MyN As Integer, ByRef g As Graphics, ByVal MyXo As Double, ByVal MyYo As Double, ByRef MyWidth As Integer, ByRef DS As DesignSection, ByRef DrawLegendHereB As Boolean, ByRef MyFontTitle As Font, ByRef MyFont As Font, ByRef MyDrawMyResults() As Boolean, ByRef BoringTableWidth As Integer, ByRef Wres As List(Of WallResults), ByRef scalePressureResults As Double)

            Dim SG As New List(Of GraphSettingArrays)
            Dim max As Integer = Wres.Count - 1
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer

            Dim MaxSz(0 To max) As Integer

            For k = 0 To max
                SG.Add(New GraphSettingArrays())
                MaxSz(k) = DS.StackDiagramsTypeR
            Next
            MaxSz(0) = DS.StackDiagramsTypeL

            Dim MaxUnity As Double = 0
            Dim WavePressuresShown, FloodPressuresShown As Boolean
            Dim DoneLayer() As Integer
            Dim Done As Boolean
            Dim ScalesEqualized As Boolean

            Dim SPMyScaleX, APER_OldScaleX, APER_NewScaleX As Double
            Dim ScaleVH, scaleVH2 As Double

            Dim ascaleV As Double
            Dim fascaleV As Integer


            Dim Done1 As Boolean = True
            If Not DS.Stages(MyN).IsCalculated Or Not DS.IsCalculated Then Exit Sub


            Try
                Done = False
                If max > 0 Then Done = True
                'find first scales
                For i = 0 To max
                    Draw_MyXaxis(g, MyN, SG(i).MyGR, DS.GlobalXY, DoneLayer, MyXo, MyYo, Done, i, DS.MyInfo, MaxSz(i), MyFontTitle, MyFont, DS, MyDrawMyResults, BoringTableWidth, Wres, Nothing)
                Next
                If Not ScalesEqualized = True Then
                    Try
                        'equalize scales
                        If max > 0 Then
                            For i = 1 To max
                                For j = 0 To SG(0).MyGR.GetUpperBound(0)
                                    If SG(i).MyGR(j).ScaleX <> SG(0).MyGR(j).ScaleX Then SG(i).MyGR(j).ScaleX = SG(0).MyGR(j).ScaleX
                                Next j
                            Next
                        End If
                    Catch ex As Exception

                    End Try

                End If

            Catch ex As Exception

            End Try

            If MyDrawMyResults(0) = True Then
                For i = 0 To max
                    SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                    Dim UnityScale As Double = Wres(i).DrawScaleSimple(MaxUnity)
                    scalePressureResults = SG(i).MyGR(0).ScaleX
                    Draw_LateralStresses(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX * UnityScale, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.Stages(MyN), DS.ProjectInfo)
                Next
            End If

            If MyDrawMyResults(ResultsLateralStressesTotal) = True Then
                For i = 0 To max
                    SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                    Draw_LateralStressesTotal(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.Stages(MyN), DS.ProjectInfo)
                Next
            End If

            If MyDrawMyResults(1) = True Then
                For i = 0 To max
                    SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                    Draw_TotalVerticalStresses(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)
                Next
            End If
            If MyDrawMyResults(2) = True Then
                For i = 0 To max
                    SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                    Draw_EffectiveVerticalStresses(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)
                Next
            End If
            If MyDrawMyResults(3) = True Then
                For i = 0 To max
                    Try
                        Draw_NetLineLoadonWall(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)
                    Catch ex As Exception

                    End Try

                Next
            End If

            If MyDrawMyResults(4) = True Then
                For i = 0 To max
                    Draw_NetWaterStresses(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)
                Next
            End If

            If MyDrawMyResults(6) = True Then
                For i = 0 To max
                    SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                    Draw_WaterStresses(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)
                Next
            End If


            If MyDrawMyResults(ResultsWavePressures) = True Then
                For i = 0 To max
                    If DS.Stages(MyN).WaveSettings.DesignMethod > 0 Then
                        WavePressuresShown = True
                        SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                        Dim UnityScale As Double = Wres(i).DrawScaleSimple(MaxUnity)
                        scalePressureResults = SG(i).MyGR(0).ScaleX
                        Draw_WavePressures(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX * UnityScale, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)

                    End If
                Next
            End If


            If MyDrawMyResults(ResultsFloodPressures) = True Then
                For i = 0 To max
                    If DS.Stages(MyN).FloodSettings.CalculationMode > 0 Then
                        FloodPressuresShown = True
                        SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                        Dim UnityScale As Double = Wres(i).DrawScaleSimple(MaxUnity)
                        Draw_FlowPressures(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX * UnityScale, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)

                    End If
                Next
            End If

            If MyDrawMyResults(7) = True Then
                SPMyScaleX = SG(0).MyGR(0).ScaleX
                For i = 0 To max


                    SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                    Draw_SurchargeStresses(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)
                Next
            End If
            If MyDrawMyResults(ResultsSeismicPressures) = True Then
                For i = 0 To max
                    SG(i).MyGR(0).ScaleY = DS.GlobalXY.ScaleY
                    Draw_SeismicStresses(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(0).ScaleX, MyXo, MyYo, SG(i).MyGR(0), MyFont, DS.ProjectInfo)
                Next
            End If

            If MyDrawMyResults(39) = True Then

            End If
            Dim DoneShearX As Integer = 0
            Dim DoneMomentX As Integer = 0
            Dim ascaleV2 As Double
            Dim DvFound As Boolean

            If MyDrawMyResults(8) = True Then
                j = DoneLayer.GetUpperBound(0)
                For i = 0 To j
                    If DoneLayer(i) = 1 Then
                        DoneMomentX = i
                        Exit For
                    End If
                Next
                For k = 0 To max


                        SG(k).MyGR(i).UseAutoScale = True
                        SG(k).MyGR(i).ScaleY = DS.GlobalXY.ScaleY
                        If k > 0 Then SG(k).MyGR(i).UseAutoScale = False

                    If Show_GlobalEnvelopes = True Then
                        Draw_MomentEnvelopeGlobal(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, True, SG(k).MyGR(i), MyFont, DS.ProjectInfo)

                    End If
                    If Show_Envelopes = True Then
                        Draw_MomentEnvelope(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, True, SG(k).MyGR(i), MyFont, DS.ProjectInfo)

                    End If


                    Draw_Moment(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, False, SG(k).MyGR(i), MyFont, DS.Stages(MyN), DS.ProjectInfo)
                    If Show_CapacityM Then
                    End If

                    If k = 0 Then
                        APER_OldScaleX = SG(k).MyGR(i).ScaleX
                    End If
                Next
            End If

            If MyDrawMyResults(9) = True Then
                j = DoneLayer.GetUpperBound(0)
                For i = 0 To j
                    If DoneLayer(i) = 2 Then
                        Exit For
                    End If
                Next
                DoneShearX = i


                If DS.UseSprings = True Then Done1 = Show_MinMax
                For i = 0 To max


                        SG(i).MyGR(DoneShearX).ScaleY = DS.GlobalXY.ScaleY

                    If Show_GlobalEnvelopes = True Then
                        Draw_ShearEnvelopeGlobal(g, Wres(i), DS.GlobalXY, SG(i).MyGR(DoneShearX).ScaleX, MyXo, MyYo, SG(i).MyGR(DoneShearX), MyFont, Done1, DS)

                    End If
                    If Show_Envelopes = True Then
                        Draw_ShearEnvelope(g, Wres(i), DS.GlobalXY, SG(i).MyGR(DoneShearX).ScaleX, MyXo, MyYo, SG(i).MyGR(DoneShearX), MyFont, Done1, DS.UseSprings, DS.ProjectInfo)

                    End If
                    Draw_Shear(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(DoneShearX).ScaleX, MyXo, MyYo, SG(i).MyGR(DoneShearX), MyFont, DS.UseSprings, DS.ProjectInfo)
                    If Show_CapacityV Then
                    End If
                    If i = 0 Then
                        APER_NewScaleX = SG(i).MyGR(DoneShearX).ScaleX

                    End If
                Next
            End If


            DvFound = False
            DvFound = MyDrawMyResults(28)
            If DvFound = True Then
                j = DoneLayer.GetUpperBound(0)
                Dim jq As Integer
                For jq = 0 To j
                    If DoneLayer(jq) = 4 Then
                        Exit For
                    End If
                Next

                If DS.UseSprings = True Then Done1 = Show_MinMax
                For i = 0 To max


                    SG(i).MyGR(jq).UseAutoScale = True
                        SG(i).MyGR(jq).ScaleY = DS.GlobalXY.ScaleY
                    If MyDrawMyResults(28) = True Then
                        Draw_WallAxialForce(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(jq).ScaleX, MyXo, MyYo, False, SG(i).MyGR(jq), MyFont, DS.ProjectInfo)
                        If i = 0 Then ascaleV2 = SG(i).MyGR(jq).ScaleX
                    End If

                Next
            End If

            If Show_Ratio_Combined = True Then
                For i = 0 To max
                    Try
                        Draw_CombinedRatio(g, MyN, Wres(i), DS.GlobalXY, MyXo, MyYo, MyFontSmall)
                    Catch ex As Exception

                    End Try

                Next
            End If
            If Show_Ratio_Moment = True Then
                For i = 0 To max
                    Try
                        Draw_MomentRatio(g, MyN, Wres(i), DS.GlobalXY, MyXo, MyYo, MyFontSmall)
                    Catch ex As Exception

                    End Try

                Next
            End If
            If Show_Ratio_Shear = True Then
                For i = 0 To max
                    Try
                        Draw_ShearRatio(g, MyN, Wres(i), DS.GlobalXY, MyXo, MyYo, MyFontSmall)
                    Catch ex As Exception

                    End Try

                Next
            End If



            ascaleV = -1
            fascaleV = -1

            If MyDrawMyResults(10) = True Then '
                j = DoneLayer.GetUpperBound(0)
                For i = 0 To j
                    If DoneLayer(i) = 3 Then

                        fascaleV = i
                        Exit For
                    End If
                Next

                For k = 0 To max
                    If Show_GlobalEnvelopes = True Then
                        Draw_DeflectionsGlobal(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, SG(k).MyGR(i), MyFont, DS.ProjectInfo)

                    End If


                    If Show_Envelopes = True Then Draw_DeflectionsEnvelope(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, SG(k).MyGR(i), MyFont, DS.ProjectInfo)


                    Draw_Deflections(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, SG(k).MyGR(i), MyFont, DS.ProjectInfo)

                Next
                ascaleV = SG(0).MyGR(i).ScaleX
                scaleVH = ascaleV
                scaleVH2 = ascaleV
            End If

            If MyDrawMyResults(32) = True Then
                Try
                    j = DoneLayer.GetUpperBound(0)
                    Dim ri As Integer
                    For ri = 0 To j
                        If DoneLayer(ri) = 6 Then
                            Exit For
                        End If
                    Next

                    For i = 0 To max
                        Draw_WallShearRatioDiagram(g, MyN, Wres(i), DS.GlobalXY, SG(i).MyGR(ri).ScaleX, MyXo, MyYo, True, SG(i).MyGR(ri), MyFont)

                    Next
                Catch ex As Exception

                End Try
            End If

            If MyDrawMyResults(31) = True Then
                Try
                    j = DoneLayer.GetUpperBound(0)
                    For i = 0 To j
                        If DoneLayer(i) = 6 Then
                            Exit For
                        End If
                    Next

                    For k = 0 To max
                        Draw_WallMomentRatioDiagram(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, True, SG(k).MyGR(i), MyFont)

                    Next
                Catch ex As Exception

                End Try
            End If

            If MyDrawMyResults(30) = True Then
                Try
                    j = DoneLayer.GetUpperBound(0)
                    For i = 0 To j
                        If DoneLayer(i) = 6 Then
                            Exit For
                        End If
                    Next

                    For k = 0 To max
                        Draw_WallCombinedRatioDiagram(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, True, SG(k).MyGR(i), MyFont)

                    Next
                Catch ex As Exception

                End Try
            End If


            If MyDrawMyResults(36) = True Then
                Try
                    j = DoneLayer.GetUpperBound(0)
                    For i = 0 To j
                        If DoneLayer(i) = 7 Then
                            Exit For
                        End If
                    Next

                    For k = 0 To max
                        Draw_Su_Profile(g, MyN, Wres(k), DS.GlobalXY, SG(k).MyGR(i).ScaleX, MyXo, MyYo, SG(k).MyGR(i), MyFont, DS.ProjectInfo)
                    Next
                Catch ex As Exception

                End Try

            End If

        End Sub

    End Class

End Module
End Namespace
