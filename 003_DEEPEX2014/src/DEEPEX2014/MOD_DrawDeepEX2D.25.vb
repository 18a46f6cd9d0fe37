' Computes automatic axis limits, grid spacing, titles and pen styles for a 2D wall-results chart
' at one stage, writing everything into the GraphSetting passed by reference. The vertical range
' comes from the wall's top elevation and length. The horizontal range comes from scanning every
' requested curve type in DRS and keeping running left and right extremes shared across all of
' them. Both extremes are then rounded outward to whole major grid steps. Grid spacing and the
' axis title are taken from the last recognised curve type in DRS.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D

#Region "AutoLimit"
        ''' <summary>
        ''' Fills GS for stage MyN. It reads the result arrays of MyW at nodes 0 through MyW.Nd
        ''' inclusive, so every two-dimensional result array must have at least MyN+1 stage columns.
        ''' </summary>
        Shared Sub SetXaxisLIMS(ByRef MyW As WallResults, ByVal MyN As Integer, ByVal DRS() As Integer,
                       ByRef GS As GraphSetting, ByRef MyInfo As ProjectInformation, ByRef Winst As WallInstance)
            Dim I As Integer
            Dim IR As Integer
            Dim xtitle As String
            Dim RR As Double
            Dim RL As Double
            Dim PsL As Double
            Dim PsR As Double

            ' Unit values of Metric or above share the metric branch; English takes its own
            ' branch.
            Select Case MyInfo.UnitSystem
                Case UnitType.English
                    GS.MajorGridY = 10
                    GS.MinorGridY = 2
                Case Is >= UnitType.Metric
                    GS.MajorGridY = 2
                    GS.MinorGridY = 1
            End Select

            ' Rounds the top elevation down to a major grid step, then adds one step of headroom.
            ' Example in English units: Top=10 gives Int(1)*10+10 = 20.
            GS.Ymax = Int((Winst.Top / GS.MajorGridY)) * GS.MajorGridY + GS.MajorGridY
            ' The bottom elevation, Top-L, is rounded with Int, which floors toward negative
            ' infinity, and then one step is subtracted. Example: Top=10, L=35 gives Int(-2.5) =
            ' -3, then -30-10 = -40.
            GS.Ymin = Int(((Winst.Top - Winst.L) / GS.MajorGridY)) * GS.MajorGridY - GS.MajorGridY

            'GET SIGN AND MAGNITUDES FOR RESULT CURVES.  THESE VARY WITH EACH CURVE TYPE
            PsL = 0
            PsR = 0
            ' Each case below overwrites xtitle and the X grid steps, so the last recognised entry
            ' of DRS decides the title and spacing.
            For IR = 0 To DRS.GetUpperBound(0)
                Select Case DRS(IR) 'DRS IS THE ARRAY WITH THE SET OF CURVES TO BE COMPUTED

                    Case 0
                        Select Case MyInfo.UnitSystem
                            Case UnitType.English
                                xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case Is >= UnitType.Metric
                                xtitle = "Pressure (" & MyInfo.UnitS & ")"
                                GS.MajorGridX = 100
                                GS.MinorGridX = 25
                        End Select
                        For I = 0 To MyW.Nd
                            RL = MyW.SpLI(I).R(MyN) + MyW.WpresL(I, MyN)
                            PsL = Math.Max(RL, PsL)
                            RL = MyW.SpLJ(I).R(MyN) + MyW.WpresL(I, MyN)
                            PsL = Math.Max(RL, PsL)
                            RR = MyW.SpRI(I).R(MyN) + MyW.WpresR(I, MyN)
                            PsR = Math.Max(RR, PsR)
                            RR = MyW.SpRJ(I).R(MyN) + MyW.WpresR(I, MyN)
                            PsR = Math.Max(RR, PsR)
                        Next
                        I = MyW.Nd
                        PsR = PsR

                    ' Same as case 0 but with soil pressure alone.
                    Case 1
                        Select Case MyInfo.UnitSystem
                            Case UnitType.English
                                xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case Is >= UnitType.Metric
                                xtitle = "Pressure (" & MyInfo.UnitS & ")"
                                GS.MajorGridX = 100
                                GS.MinorGridX = 25
                        End Select
                        For I = 0 To MyW.Nd
                            RL = MyW.SpLI(I).R(MyN)
                            PsL = Math.Max(RL, PsL)
                            RL = MyW.SpLJ(I).R(MyN)
                            PsL = Math.Max(RL, PsL)
                            RR = MyW.SpRI(I).R(MyN)
                            PsR = Math.Max(RR, PsR)
                            RR = MyW.SpRJ(I).R(MyN)
                            PsR = Math.Max(RR, PsR)
                        Next
                        PsR = PsR

                    Case 2
                        Select Case MyInfo.UnitSystem
                            Case UnitType.English
                                xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case Is >= UnitType.Metric
                                xtitle = "Pressure (" & MyInfo.UnitS & ")"
                                GS.MajorGridX = 100
                                GS.MinorGridX = 25
                        End Select
                        For I = 0 To MyW.Nd
                            RL = MyW.QpresI(I, MyN)
                            RR = MyW.QpresJ(I, MyN)
                            PsL = Math.Max(Math.Abs(-RL), PsL)
                            PsL = Math.Max(Math.Abs(-RR), PsL)
                            PsR = Math.Max(RL, PsR)
                            PsR = Math.Max(RR, PsR)
                        Next
                        PsR = PsR

                    Case 3
                        Select Case MyInfo.UnitSystem
                            Case UnitType.English
                                xtitle = "Pressure (ksf)"
                                GS.MajorGridX = 0.5
                                GS.MinorGridX = 0.1
                            Case Is >= UnitType.Metric
                                xtitle = "Pressure (" & MyInfo.UnitS & ")"
                                GS.MajorGridX = 100
                                GS.MinorGridX = 25
                        End Select
                        ' Water pressure alone, with the left and right maxima kept separately.
                        For I = 0 To MyW.Nd
                            RL = MyW.WpresL(I, MyN)
                            PsL = Math.Max(RL, PsL)
                            RR = MyW.WpresR(I, MyN)
                            PsR = Math.Max(RR, PsR)
                        Next
                        PsR = PsR
                    ' Moments are divided by MyW.S. The signed minimum goes to PsL and the maximum
                    ' to PsR, so a negative moment extends the left side directly.
                    Case 4 'BENDING MOMENT
                        Select Case MyInfo.UnitSystem
                            Case UnitType.English
                                xtitle = "Wall Bending Moment (k-ft/ft)"
                                GS.MajorGridX = 50
                                GS.MinorGridX = 10
                            Case Is >= UnitType.Metric
                                xtitle = "Wall Bending Moment (" & MyInfo.UnitM & "/" & MyInfo.UnitL & ")"
                                GS.MajorGridX = 100
                                GS.MinorGridX = 25
                        End Select
                        GS.UseMinorGridX = True
                        For I = 0 To MyW.Nd
                            RL = MyW.RES.M(I, MyN) / MyW.S
                            PsL = Math.Min(RL, PsL)
                            PsR = Math.Max(RL, PsR)
                        Next
                        PsR = PsR

                    Case 5 'SHEAR
                        Select Case MyInfo.UnitSystem
                            Case UnitType.English
                                xtitle = "Wall Shear (k/ft)"
                                GS.MajorGridX = 10
                                GS.MinorGridX = 5
                            Case Is >= UnitType.Metric
                                xtitle = "Wall Shear (" & MyInfo.UnitF & "/" & MyInfo.UnitL & ")"
                                GS.MajorGridX = 10
                                GS.MinorGridX = 5
                        End Select
                        For I = 0 To MyW.Nd
                            RL = MyW.RES.VJ(I, MyN) / MyW.S
                            PsL = Math.Min(RL, PsL)
                            PsR = Math.Max(RL, PsR)
                            RR = MyW.RES.VI(I, MyN) / MyW.S
                            PsL = Math.Min(RR, PsL)
                            PsR = Math.Max(RR, PsR)
                        Next
                        PsR = PsR
                    Case 6 'DEFLECTION
                        Select Case MyInfo.UnitSystem
                            Case UnitType.English
                                xtitle = "Lateral Wall Deflection (inch)"
                                GS.MajorGridX = 1
                                GS.MinorGridX = 0.25
                            Case Is >= UnitType.Metric
                                xtitle = "Lateral Wall Deflection (" & MyInfo.UnitD & ")"
                                GS.MajorGridX = 2
                                GS.MinorGridX = 0.5
                        End Select
                        ' Deflection is divided by MyW.S and tracked as a signed range, like
                        ' moment.
                        For I = 0 To MyW.Nd
                            RL = MyW.dx(I, MyN) / MyW.S
                            PsL = Math.Min(RL, PsL)
                            PsR = Math.Max(RL, PsR)
                        Next
                        PsR = PsR
                End Select
            Next

            ' Pressure cases leave PsL as a positive magnitude. This flip makes it a left-side
            ' value; curves with negative results are already non-positive here.
            If PsL > 0 Then
                PsL = -PsL
            End If

            ' Rounds the left limit outward. Example: PsL=-1.3 with a 0.5 step gives Int(2.6)=2,
            ' so 2*0.5+0.5 = 1.5, and Xmin = -1.5. Because PsL and PsR start at 0, Xmin is always
            ' at most one step below zero.
            PsL = -(Int(Math.Abs((PsL / GS.MajorGridX))) * GS.MajorGridX + GS.MajorGridX)
            ' Example: PsR=2.2 with a 0.5 step gives Int(4.4)*0.5+0.5 = 2.5. PsR is never
            ' negative, so Xmax is at least one major step.
            PsR = Int(PsR / GS.MajorGridX) * GS.MajorGridX + GS.MajorGridX
            GS.Xmax = PsR
            GS.Xmin = PsL

            ' Reapplies the same Y grid steps as at the top and adds the unit-specific axis title.
            Select Case MyInfo.UnitSystem
                Case UnitType.English
                    GS.MajorGridY = 10
                    GS.MinorGridY = 2
                    GS.Ytitle = "Z(ft)"
                Case Is >= UnitType.Metric
                    GS.MajorGridY = 2
                    GS.MinorGridY = 1
                    GS.Ytitle = "Z(m)"
            End Select

            GS.UseAutoScale = True

            ' Uses dark gray for X major lines and light gray for Y major lines. The minor pens
            ' below swap these colours.
            GS.MajorGridPenX = New Pen(Color.DarkGray)
            GS.MajorGridPenX.Width = 1
            GS.MajorGridPenY = New Pen(Color.LightGray)
            GS.MajorGridPenY.Width = 1

            GS.MinorGridPenX = New Pen(Color.LightGray)
            GS.MinorGridPenX.Width = 1

            GS.MinorGridPenY = New Pen(Color.DarkGray)
            GS.MinorGridPenY.Width = 1

            GS.LegendLocate = 3
            GS.ShowLegend = True
            GS.TickSizeX = 10
            GS.TickSizeY = 10


            GS.UseMajorGridX = True
            GS.UseMajorGridY = True
            GS.UseMajorTickX = True
            GS.UseMajorTickY = True
            ' Minor X gridlines are shown only when DRS contains the bending-moment curve (4), in
            ' any position.
            GS.UseMinorGridX = (Array.IndexOf(DRS, 4) >= 0)
            GS.UseMinorGridY = False
            GS.UseMinorTickX = False
            GS.UseMinorTickY = False

            ' The title joins the stage number with the xtitle of the last recognised curve type.
            GS.Xtitle = "Stage " & MyN & ": " & xtitle
        End Sub
#End Region

    End Class
End Module
End Namespace
