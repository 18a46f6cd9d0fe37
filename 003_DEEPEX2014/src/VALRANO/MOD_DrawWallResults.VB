Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MOD_StrControl
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports MathNet.Numerics.RootFinding
Imports DEEPEX2014.MOD_DrawWallResults
Imports DEEPEX2014.MOD_Results


Namespace DEEPEX2014
    Partial Module MOD_DrawWallResults
        Partial Public Class DrawWallResults


            Public Shared Sub Draw_SurchargeStresses(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting,
                                                   ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
                Dim kk As Integer
                Dim kk2 As Integer
                Dim YY As Integer
                Dim YYo As Integer
                Dim XXi As Integer
                Dim XXj As Integer
                Dim MyPen As New Pen(Color.Black)
                MyPen.Width = 2
                Dim MyBRUSH As New SolidBrush(Color.Black)
                Dim MyBRUSH2 As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY


                Dim UnitStr As String
                Dim RoundDec As Integer
                If MyI.UnitSystem = 1 Then UnitStr = "ksf" : RoundDec = 3
                If MyI.UnitSystem >= 2 Then UnitStr = MyI.UnitS : RoundDec = 2


                Dim drd(,) As Double
                Dim drdY() As Double


                If MyG.ReverseY = True Then
                    kk2 = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                    ReDim drd(kk2, 0)
                    ReDim drdY(kk2)
                    For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                        kk2 = kk * 2
                        drd(kk2, 0) = MyWW.QpresI(kk, MyN)
                        drd(kk2 + 1, 0) = MyWW.QpresJ(kk, MyN)
                        drdY(kk2) = MyWW.RES.EL(kk)
                        drdY(kk2 + 1) = MyWW.RES.EL(kk)
                    Next kk
                    MODgraphs.Draw_NewSinglePointGraph(g, 0, drd, drdY, 1, MyG, DrawResultsSettings(7), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(7).MyFillBrush, True, MyGS, RoundDec, MyFont)
                End If


            End Sub

            Public Shared Sub Draw_LateralStresses(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting,
                                                   ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ST As Stage, ByRef MyI As ProjectInformation)
                Dim kk As Integer
                Dim kk2 As Integer
                Dim YY As Integer
                Dim YYo As Integer
                Dim XXi As Integer
                Dim XXj As Integer
                Dim MyPen As New Pen(Color.Black)
                MyPen.Width = 2
                Dim tX As Integer

                Dim MyBRUSH As New SolidBrush(Color.Black)
                Dim MyBRUSH2 As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim UnitStr As String
                Dim RoundDec As Integer
                If MyG.ReverseY = True Then


                    tX = Xo + (MyWW.RES.x - MyG.Xmin) * ScaleX
                    Dim drd(,) As Double
                    Dim drdY() As Double
                    Dim kAbove As Integer
                    If MyI.UnitSystem = 1 Then UnitStr = "ksf" : RoundDec = 3 Else UnitStr = MyI.UnitS : RoundDec = 1
                    kk2 = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                    ReDim drd(kk2, 0)
                    ReDim drdY(kk2)
                    For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                        kk2 = kk * 2
                        drd(kk2, 0) = -MyWW.SpLI(kk).R(MyN)
                        drd(kk2 + 1, 0) = -MyWW.SpLJ(kk).R(MyN)
                        drdY(kk2) = MyWW.RES.EL(kk)
                        drdY(kk2 + 1) = MyWW.RES.EL(kk)
                    Next kk



                    'Find Elevation if Show only above
                    kAbove = MyWW.RES.iExc(MyN) - 1
                    kAbove *= 2

                    If ST.Drive_PressureMethod = 0 Or
                            ST.Drive_PressureMethod = 8 Or
                             ST.Drive_PressureMethod = 1 Or
                            ST.Drive_PressureMethod = 9 Then
                        kAbove = -1
                    End If
                    If ST.Drive_PressureMethod = 4 Then
                        kAbove = MyWW.RES.iExc(MyN)
                        kAbove *= 2
                    End If

                    MODgraphs.Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, drd, drdY, 1, MyG, DrawResultsSettings(0), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, RoundDec, MyFont, kAbove)


                    For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                        kk2 = kk * 2
                        drd(kk2, 0) = MyWW.SpRI(kk).R(MyN)
                        drd(kk2 + 1, 0) = MyWW.SpRJ(kk).R(MyN)
                    Next kk

                    MODgraphs.Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, drd, drdY, 1, MyG, DrawResultsSettings(0), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, RoundDec, MyFont, kAbove)

                End If


            End Sub
            Public Shared Sub Draw_LateralStressesTotal(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting,
                                                   ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ST As Stage, ByRef MyI As ProjectInformation)
                Dim kk As Integer
                Dim kk2 As Integer
                Dim YY As Integer
                Dim YYo As Integer
                Dim XXi As Integer
                Dim XXj As Integer
                Dim MyPen As New Pen(Color.Black)
                MyPen.Width = 2

                Dim MyBRUSH As New SolidBrush(Color.Black)
                Dim MyBRUSH2 As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim UnitStr As String
                Dim RoundDec As Integer
                If MyG.ReverseY = True Then

                    Dim drd(,) As Double
                    Dim drdY() As Double
                    Dim kAbove As Integer

                    If MyI.UnitSystem = 1 Then UnitStr = "ksf" : RoundDec = 3 Else UnitStr = MyI.UnitS : RoundDec = 1
                    kk2 = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                    ReDim drd(kk2, 0)
                    ReDim drdY(kk2)
                    For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                        kk2 = kk * 2
                        drd(kk2, 0) = -(MyWW.SpLI(kk).Sht(MyN)) 'NEGATIVE
                        drd(kk2 + 1, 0) = -(MyWW.SpLJ(kk).Sht(MyN))
                        drdY(kk2) = MyWW.RES.EL(kk)
                        drdY(kk2 + 1) = MyWW.RES.EL(kk)
                    Next kk
                    'Find Elevation if Show only above
                    kAbove = MyWW.RES.iExc(MyN) - 1
                    kAbove *= 2




                    If ST.Drive_PressureMethod = 0 Or
                            ST.Drive_PressureMethod = 8 Or
                             ST.Drive_PressureMethod = 1 Or
                            ST.Drive_PressureMethod = 9 Then
                        kAbove = -1
                    End If
                    If ST.Drive_PressureMethod = 4 Then
                        kAbove = MyWW.RES.iExc(MyN)
                        kAbove *= 2
                    End If


                    MODgraphs.Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, drd, drdY, 1, MyG, DrawResultsSettings(ResultsLateralStressesTotal), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, RoundDec, MyFont, kAbove)

                    For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                        kk2 = kk * 2
                        drd(kk2, 0) = (MyWW.SpRI(kk).Sht(MyN))
                        drd(kk2 + 1, 0) = (MyWW.SpRJ(kk).Sht(MyN))
                    Next kk
                    MODgraphs.Draw_NewSinglePointGraph_WithMaxAboveI(g, 0, drd, drdY, 1, MyG, DrawResultsSettings(ResultsLateralStressesTotal), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(0).MyFillBrush, True, MyGS, RoundDec, MyFont, kAbove)

                End If


            End Sub

            Public Shared Sub Draw_SeismicStresses(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting,
                                                   ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef MyI As ProjectInformation)

                Dim kk As Integer
                Dim kk2 As Integer
                Dim YY As Integer
                Dim YYo As Integer
                Dim XXi As Integer
                Dim XXj As Integer
                Dim MyPen As New Pen(Color.DarkGoldenrod)
                MyPen.Width = 2
                Dim MyBRUSH As New SolidBrush(Color.Black)
                Dim MyBRUSH2 As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                kk2 = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                Dim drd(kk2, 0) As Double
                Dim drdY(kk2) As Double
                Dim UnitStr As String
                Dim RoundDec As Integer
                If MyI.UnitSystem = 1 Then UnitStr = "ksf" : RoundDec = 3 Else UnitStr = MyI.UnitS : RoundDec = 1
                For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                    kk2 = kk * 2
                    drd(kk2, 0) = MyWW.EQI(kk, MyN)
                    drd(kk2 + 1, 0) = MyWW.EQJ(kk, MyN)
                    drdY(kk2) = MyWW.RES.EL(kk)
                    drdY(kk2 + 1) = MyWW.RES.EL(kk)
                Next kk
                MODgraphs.Draw_NewSinglePointGraph(g, 0, drd, drdY, 1, MyG, DrawResultsSettings(ResultsSeismicPressures), -SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, 2, DrawResultsSettings(ResultsSeismicPressures).MyFillBrush, True, MyGS, RoundDec, MyFont)


            End Sub

            Public Shared Sub Draw_Shear(ByRef g As Graphics, ByVal MyN As Integer, ByRef MyWW As WallResults, ByRef MyG As GraphSetting,
                                                   ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef UseSprings As Boolean, ByRef MyI As ProjectInformation)
                Dim kk As Integer
                Dim kk2 As Integer
                Dim YY As Integer
                Dim YYo As Integer
                Dim XXi As Integer
                Dim XXj As Integer
                Dim XXjL As Integer
                Dim XXo As Integer
                Dim tX As Integer
                Dim MyPen As New Pen(Color.DarkBlue)
                MyPen.Width = 2
                Dim MyBRUSH As New SolidBrush(Color.Black)
                Dim MyBRUSH2 As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY


                Dim drd(,) As Double
                Dim drdY() As Double
                Dim eq(,) As Double
                Dim eqU(,) As Double
                Dim Blank(,) As Boolean
                Dim UnitStr As String
                Dim RoundDec As Integer = 1
                Dim Use_springs As Boolean
                Dim TextMax As Double
                Dim TestMin As Double
                Dim TextMin As Integer
                Dim TestMax As Integer
                Dim Counting_right As Integer
                Dim Counting_Left As Integer
                Dim yld As Integer
                Dim Ydist As Single
                UnitStr = MyI.UnitF & "/" & MyI.UnitL
                kk2 = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                ReDim drd(kk2, 0)
                ReDim drdY(kk2)
                ReDim eq(kk2, 0)
                ReDim eqU(kk2, 0)
                ReDim Blank(kk2, 0)

                For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                    kk2 = kk * 2
                    drd(kk2, 0) = MyWW.RES.VI(kk, MyN)
                    drd(kk2 + 1, 0) = MyWW.RES.VJ(kk, MyN)
                    drdY(kk2) = MyWW.RES.EL(kk)
                    drdY(kk2 + 1) = MyWW.RES.EL(kk)
                    eq(kk2, 0) = MyWW.RES.VultL(kk, MyN)
                    eq(kk2 + 1, 0) = eq(kk2, 0)
                    eqU(kk2, 0) = MyWW.RES.VultR(kk, MyN)
                    eqU(kk2 + 1, 0) = eqU(kk2, 0)
                    Blank(kk2, 0) = MyWW.RES.DoNotUseBaseWall(kk, MyN)
                    Blank(kk2 + 1, 0) = MyWW.RES.DoNotUseBaseWall(kk, MyN)
                Next kk
                If UseSprings Then Use_springs = True
                MODgraphs.Draw_NewSinglePointGraph(g, 0, drd, drdY, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, Show_MinMax, UnitStr, DrawResultsSettings(9).CustomType, DrawResultsSettings(9).MyFillBrush, False, MyGS, RoundDec, eq, eqU, MyFont, Use_springs, Blank)
                If Show_CapacityV = False Then Exit Sub


                If Show_MinMax = True Then
                    TextMax = 1000000000
                    TestMin = 1000000000
                    TextMin = 0
                    TestMax = 0
                    For Counting_right = 0 To MyWW.Nd()
                        If MyWW.RES.VultR(Counting_right, MyN) < TextMax Then
                            TextMax = MyWW.RES.VultR(Counting_right, MyN)
                            TestMax = Counting_right
                        End If
                        If MyWW.RES.VultL(Counting_right, MyN) < TestMin Then
                            TestMin = MyWW.RES.VultL(Counting_right, MyN)
                            TextMin = Counting_right
                        End If

                    Next Counting_right
                End If
                MyPen.Color = Color.DarkRed
                tX = Xo + (MyWW.RES.x - MyG.Xmin) * ScaleX
                If MyGS.CustomLocateZeroX = True Then
                    tX = MyGS.CustomLocation.X
                End If
                XXo = tX
                YYo = Yo + ((MyG.Ymax - MyWW.RES.Top) * ScaleY)


                XXjL = tX - MyWW.RES.VultL(0, MyN) / MyWW.S * SCLDraw
                XXj = tX + MyWW.RES.VultR(0, MyN) / MyWW.S * SCLDraw
                Try
                    For kk = 0 To MyWW.RES.M.GetUpperBound(0)
                        YY = Yo + ((MyG.Ymax - MyWW.RES.EL(kk)) * ScaleY)
                        tX = XXo - MyWW.RES.VultL(kk, MyN) / MyWW.S * SCLDraw
                        XXi = XXo + MyWW.RES.VultR(kk, MyN) / MyWW.S * SCLDraw
                        g.DrawLine(MyPen, XXjL, YYo, tX, YY)
                        g.DrawLine(MyPen, XXj, YYo, XXi, YY)
                        YYo = YY
                        XXjL = tX
                        XXj = XXi
                    Next kk
                Catch ex As Exception

                End Try

                If Show_MinMax = True Then
                    XXj = Xo + (MyWW.RES.x - MyG.Xmin) * ScaleX
                    If MyGS.CustomLocateZeroX = True Then
                        XXj = MyGS.CustomLocation.X
                    End If

                    UnitStr = MyI.UnitF & "/" & MyI.UnitL
                    MyBRUSH.Color = Color.Red
                    If TextMax > 0 Then
                        YY = Yo + ((MyG.Ymax - MyWW.RES.EL(TestMax)) * ScaleY)
                        If TestMax = 0 Then YY = YY + 7
                        XXi = XXj - -TextMax / MyWW.S * SCLDraw
                        g.DrawString(Math.Round(TextMax / MyWW.S, 1) & " " & UnitStr, MyFont, MyBRUSH, XXi + 5, YY - 7)
                    End If


                    If TestMin > 0 Then
                        YY = Yo + ((MyG.Ymax - MyWW.RES.EL(TextMin)) * ScaleY)
                        If TextMin = 0 Then YY = YY + 7
                        Dim Msg As String = Math.Round(TestMin / MyWW.S, 1) & " " & UnitStr
                        Dim SZ As SizeF = g.MeasureString(Msg, MyFont, 100)
                        Dim ysize As Size = SZ.ToSize
                        Ydist = ysize.Width
                        XXi = XXj - TestMin / MyWW.S * SCLDraw - Ydist - 5
                        g.DrawString(Msg, MyFont, MyBRUSH, XXi, YY - 7)
                    End If
                End If


            End Sub
            Public Shared Sub Draw_ShearEnvelope(ByRef g As Graphics, ByRef MyWW As WallResults, ByRef MyG As GraphSetting,
                                                   ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyGS As GraphSetting, ByRef MyFont As Font, ByRef ShowMaxMinB As Boolean, ByRef UseSprings As Boolean, ByRef MyI As ProjectInformation)
                Dim kk As Integer
                Dim kk2 As Integer
                Dim MyPen As New Pen(Color.DarkBlue)
                MyPen.Width = 2

                Dim MyBRUSH As New SolidBrush(Color.Black)
                Dim MyBRUSH2 As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim UnitStr As String
                Dim Lit As Boolean
                Dim RoundDec As Integer = 1


                Try
                    Lit = MOD_DrawDeepEX2D.DrawResultsSettings(9).UseLine
                    MOD_DrawDeepEX2D.DrawResultsSettings(9).UseLine = False
                    kk2 = MyWW.RES.M.GetUpperBound(0) * 2 + 1
                    Dim drd(kk2, 0) As Double
                    Dim drdY(kk2) As Double
                    UnitStr = MyI.UnitF & "/" & MyI.UnitL
                    For kk = 0 To MyWW.RES.VJenvP.GetUpperBound(0)
                        kk2 = kk * 2
                        drd(kk2, 0) = MyWW.RES.VIenvP(kk)
                        drd(kk2 + 1, 0) = MyWW.RES.VJenvP(kk)
                        drdY(kk2) = MyWW.RES.EL(kk)
                        drdY(kk2 + 1) = MyWW.RES.EL(kk)
                    Next kk
                    Dim UseSpringsEnv As Boolean = False
                    If UseSprings = True Then UseSpringsEnv = True
                    MODgraphs.Draw_NewSinglePointGraph(g, 0, drd, drdY, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, UnitStr, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, RoundDec, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, UseSpringsEnv)

                    For kk = 0 To MyWW.RES.VJenvP.GetUpperBound(0)
                        kk2 = kk * 2
                        drd(kk2, 0) = MyWW.RES.VIenvN(kk)
                        drd(kk2 + 1, 0) = MyWW.RES.VJenvN(kk)
                    Next kk
                    MODgraphs.Draw_NewSinglePointGraph(g, 0, drd, drdY, MyWW.S, MyG, DrawResultsSettings(9), SCLDraw, MyWW.RES.x, Xo, Yo, ShowMaxMinB, UnitStr, 1, DrawResultsSettings(9).MyFillBrush, False, MyGS, RoundDec, MyWW.RES.VultL, MyWW.RES.VultR, MyFont, UseSpringsEnv)

                Catch ex As Exception

                End Try
                MOD_DrawDeepEX2D.DrawResultsSettings(9).UseLine = Lit


            End Sub


        End Class
    End Module
End Namespace
