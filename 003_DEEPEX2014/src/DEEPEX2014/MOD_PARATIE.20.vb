' Turns the ground surface on one side of a wall into a sequence of load strips for a given stage
' and returns them as text. PAR_GenerateUphillStripsForSurface walks each segment of the left or
' right surface profile. It gets vertical stresses at both ends of the segment from SVE, evaluated
' at the surface elevation next to the wall. PAR_GenerateStripsBetweenTwoPoints then splits that
' segment into strips with linearly interpolated loads and emits one PAR_ADD_STRIP record per
' strip.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    Public Function PAR_GenerateUphillStripsForSurface(ByRef MyN As Integer, ByRef Wname As String, ByRef DR_Side As Integer, ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef GWT As MODwater.GroundWater, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef nDIV As Integer, ByRef MinDX As Double, ByRef MyLF As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String

        Dim S1 As String = ""
        Dim EL, A1, A2 As Double
        Dim sv3, sv4 As Double
        Dim Ef1, Ef2 As Double
        Dim i, j As Integer

        Dim X1, X2 As Double

        Dim WL As Double, WR As Double
        ' WL and WR are filled by reference and become the water elevation SVE uses for the chosen
        ' side.
        ST.GetLeftRightWaterElev(WL, WR, MyW.X)
        ' The reference elevation EL is the surface point nearest the wall: the last left point or
        ' the first right point.
        If DR_Side <= 0 Then
            j = ST.SurfaceL.GetUpperBound(0)
            EL = ST.SurfaceL(j).Y
            Ef2 = WL
        Else
            EL = ST.SurfaceR(0).Y
            j = ST.SurfaceR.GetUpperBound(0)
            Ef2 = WR
        End If

        Dim DistributionAngle As Double = 45.0

        If DR_Side <= 0 Then

            For i = 0 To j - 1
                A1 = ST.SurfaceL(i).Y
                A2 = ST.SurfaceL(i + 1).Y
                X1 = ST.SurfaceL(i).X
                X2 = ST.SurfaceL(i + 1).X
                ' On the left, only the segment ending at the wall gets the angle marked vertical;
                ' every other segment keeps 45.
                If i = j - 1 Then DistributionAngle = 2 'vertical

                ' Segments lying flat at the wall elevation add no strip load and are skipped.
                If Not (A1 = A2 And A1 = EL) Then
                    ' Only segments whose both ends sit at or above EL become strips; any dip
                    ' below EL produces a warning line instead.
                    If A1 >= EL And A2 >= EL Then
                        sv3 = SVE(P3.Slabs, MyN, X1, EL, Ef2, Ef1, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, SoilCodes(0), False, P3)
                        sv4 = SVE(P3.Slabs, MyN, X2, EL, Ef2, Ef1, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, SoilCodes(0), False, P3)
                        S1 += PAR_GenerateStripsBetweenTwoPoints(MyN, Wname, True, EL, MyW, X1, X2, sv3, sv4, 1, 3, 10, MyLF, ST, DS.ProjectInfo, DistributionAngle)
                    Else
                        S1 += "* WARNING Stage:" & MyN & " irregular slope does not meet conditions for automatic inclusion" & vbCrLf
                    End If
                End If


            Next i
        Else


            ' On the right, the first segment, starting at the wall, is the vertical one, and
            ' later segments switch to 45.
            DistributionAngle = 2

            For i = 0 To j - 1
                A1 = ST.SurfaceR(i).Y
                A2 = ST.SurfaceR(i + 1).Y
                X1 = ST.SurfaceR(i).X
                X2 = ST.SurfaceR(i + 1).X
                If i > 0 Then DistributionAngle = 45
                If A1 = A2 And A1 = EL Then

                Else

                    If A1 >= EL And A2 >= EL Then
                        sv3 = SVE(P3.Slabs, MyN, X1, EL, Ef2, Ef1, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, SoilCodes(0), False, P3)
                        sv4 = SVE(P3.Slabs, MyN, X2, EL, Ef2, Ef1, ST, MyB, MyW, True, DS.ProjectInfo.UnitSystem, MySoils, DS, False, DS.UseCustomLineMode, SoilCodes(0), False, P3)
                        S1 += PAR_GenerateStripsBetweenTwoPoints(MyN, Wname, True, EL, MyW, X1, X2, sv3, sv4, 1, 3, 10, MyLF, ST, DS.ProjectInfo, DistributionAngle)
                    Else
                        S1 += "* WARNING Stage:" & MyN & " irregular slope does not meet conditions for automatic inclusion" & vbCrLf
                    End If

                End If
            Next i
        End If



        If S1 <> "" Then
            Return S1
        Else
            Return ""
        End If

    End Function


    Public Function PAR_GenerateStripsBetweenTwoPoints(ByRef MyN As Integer, ByRef Wname As String, ByRef IsUphillB As Boolean, ByRef EL As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef x1 As Double, ByRef x2 As Double, ByRef SV1 As Double, ByRef SV2 As Double, ByRef DXmin As Double, ByRef nDIV As Double, ByRef nMAx As Integer, ByRef MyLF As Double, ByRef ST As MOD_StageClass.Stage, ByRef MyI As MODprojectInfo.ProjectInformation, Optional DistributionAngle As Double = 45) As String

        Dim S1 As String
        Dim i, nstrips As Integer
        Dim dx, XX, SP, SvL() As Double


        ' The strip count comes from the segment length over DXmin, clamped to the range 1 to
        ' nMAx. CInt rounds halves to even, so a 2.5 length with DXmin 1 gives 2 strips.
        dx = Math.Abs(x2 - x1)
        Dim ElStrip As Double
        Dim StepT As Integer
        StepT = MyN + 1
        Dim xW As Double
        xW = MyW.X
        ' A zero-length segment returns Nothing and emits no comment lines.
        If dx = 0 Then Exit Function
        nstrips = CInt(dx / DXmin)
        nstrips = Math.Min(nstrips, nMAx)
        nstrips = Math.Max(nstrips, 1)
        ' The load varies linearly between the endpoints. For example, with x1=0, x2=5, SV1=10,
        ' SV2=20 and DXmin=1, this gives m=2 and 5 strips of width 1.
        Dim m As Double = (SV2 - SV1) / (x2 - x1)
        ' A uniform load needs only one strip.
        If SV1 = SV2 Then nstrips = 1
        SP = dx / nstrips
        ReDim SvL(nstrips)
        SvL(0) = SV1
        SvL(nstrips) = SV2
        S1 += "* At step: " & StepT & "surface between x1= " & Math.Round(x1, 3) & " & x2= " & Math.Round(x2, 3) & " divided into " & nstrips & " elements" & vbCrLf
        S1 += "*          with load at x1, sv1= " & Math.Round(SV1, 3) & " " & MyI.UnitS & ", and sv2= " & Math.Round(SV2, 3) & " " & MyI.UnitS & " times LF= " & MyLF & vbCrLf

        ' The wall lies at or right of the segment, so the distance passed is from the wall to
        ' each strip's right edge.
        If xW >= x2 Then 'LEFT SIDE
            For i = 1 To nstrips
                XX = x1 + SP * i
                SvL(i) = SvL(0) + m * (XX - x1)
                ' Each strip carries the mean of its end stresses times MyLF. In the example, the
                ' first strip is 0.5*(10+12)*MyLF = 11*MyLF.
                ElStrip = 0.5 * (SvL(i) + SvL(i - 1)) * MyLF
                S1 += PAR_ADD_STRIP(Wname, StepT, StepT, (xW - XX), SP, ElStrip, EL, DistributionAngle)
            Next
        Else 'right side
            ' On the right, distances are measured from the first right surface point. Each
            ' strip's offset is taken from its left edge and clamped so it is never negative.
            xW = ST.SurfaceR(0).X
            For i = 0 To nstrips - 1
                XX = x1 + SP * (i + 1)
                SvL(i + 1) = SvL(0) + m * (XX - x1)
                ElStrip = 0.5 * (SvL(i + 1) + SvL(i)) * MyLF
                S1 += PAR_ADD_STRIP(Wname, StepT, StepT, Max(XX - SP - xW, 0), SP, ElStrip, EL, DistributionAngle)
            Next
        End If

        If S1 <> "" Then Return S1

    End Function


End Module
End Namespace
