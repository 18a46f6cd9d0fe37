' Turns a user-defined passive pressure profile into per-node values on the wall model's spring
' result arrays, and zeroes those values where shallow clays are to be ignored.
' Resist_UserDefinedSlopeMethod builds a piecewise-linear envelope of elevations and pressures
' from below the excavation surface down to the last wall node, then hands it to
' CustomPressure_ApplyToWall, whose three overloads differ only in which node range they write.
' The envelope's Y array must run downward, and RES.EL is relied on to fall as the node index
' rises. Results go to SpRI/SpRJ for side 1 and SpLI/SpLJ for side -1, in slot MyN.
' Return_WallFriction separately chooses a wall friction angle and its sine term.
Option Strict Off
Option Explicit On
Imports System.Math
Imports DEEPEX2014.MOD_SoilCodes
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Builds up to three envelope points: the start pressure at EL_PressureStart, a kink at the
    ''' water table when it lies strictly between the start and the last wall node, and the last
    ''' wall node. Pressure grows with depth at PassiveSlope above water and PassiveSlopeBelowGWT
    ''' below. Example: start 9, water 5, bottom 0, PressureStart 2, slopes 3 and 1.5 give pressures
    ''' 2, 2+4*3=14 and 14+5*1.5=21.5.
    ''' </summary>
    Public Sub Resist_UserDefinedSlopeMethod(ByRef MyN As Integer, ByRef RS_Side As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result)
        'Defined user passive slope
        Dim i As Integer, UB As Integer
        Dim EL_Start As Double, EL_WT As Double, X_Start As Double
        ' A positive RS_Side measures from the first point of the right surface; zero or negative
        ' measures from the last point of the left surface.
        If RS_Side > 0 Then
            EL_Start = ST.SurfaceR(0).Y
            X_Start = ST.SurfaceR(0).X
        Else
            EL_Start = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            X_Start = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
        End If
        Dim EL_PressureStart = EL_Start - ST.RES_PassiveSlopeSettings.DepthToStart
        ' If pressure would start at or below WallBottomActive, nothing is written and the arrays
        ' keep their earlier values.
        If EL_PressureStart <= ST.WallBottomActive Then Exit Sub
        ' The water elevation is taken at the same X as the chosen surface point, using the first
        ' staging entry for stage MyN.
        EL_WT = Water_EL(MyN, X_Start, DS, 0, DS.Staging(0).S(MyN))
        Dim MyBaseElev(), MyBasePress() As Double
        ' UB is the last wall node here; its elevation is the bottom of the envelope in every
        ' branch.
        UB = MyW.RES.EL.GetUpperBound(0)
        ReDim MyBaseElev(UB)
        ReDim MyBasePress(UB)
        If OptRecordXML Then
            MyXML.Add_SimpleText("Calculate passive pressures with user defined passive slope method.")
            MyXML.Add_SimpleEqual("P", "o", Math.Round(ST.RES_PassiveSlopeSettings.PressureStart, 4), DS.ProjectInfo.UnitS & " assumed starting passive pressure at")
            MyXML.Add_SimpleEqual("D", "o", Math.Round(ST.RES_PassiveSlopeSettings.DepthToStart, 3), DS.ProjectInfo.UnitL & " depth below excavation level.")
            MyXML.Add_OneParameterMergeTwoParameterFraction("Passive slope above water m", "1", Math.Round(ST.RES_PassiveSlopeSettings.PassiveSlope, 3), "", "", DS.ProjectInfo.UnitF, "", DS.ProjectInfo.UnitL & "3", "", " ", " ")
            MyXML.Add_OneParameterMergeTwoParameterFraction("Passive slope below water m", "2", Math.Round(ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT, 3), "", "", DS.ProjectInfo.UnitF, "", DS.ProjectInfo.UnitL & "3", "", " ", " ")
            MyXML.Add_SimpleEqual("EL", "exc", Math.Round(EL_Start, 3) & DS.ProjectInfo.UnitL, " excavation elevation.")
            MyXML.Add_TwoParameterSubtract("EL", "o", "EL", "exc", "D", "o", Math.Round(EL_PressureStart, 3) & DS.ProjectInfo.UnitL, " elevation for starting passive pressure.")
            MyXML.Add_SimpleEqual("EL", "water", Math.Round(EL_WT, 3) & DS.ProjectInfo.UnitL, " water table elevation.") 'Add XML Record
        End If
        Dim PS As CustomPressureEnvelope
        ' Both comparisons are strict: water exactly at the start falls to the next branch
        ' (submerged slope throughout), and water exactly at the bottom falls to the last branch
        ' (dry slope throughout).
        If EL_WT > MyW.RES.EL(UB) And EL_WT < EL_PressureStart Then 'Water table is between start and bottom
            ReDim PS.Y(2)
            ReDim PS.P(2)
            PS.Y(0) = EL_PressureStart
            PS.P(0) = ST.RES_PassiveSlopeSettings.PressureStart
            PS.Y(1) = EL_WT
            PS.P(1) = PS.P(0) + (EL_PressureStart - EL_WT) * ST.RES_PassiveSlopeSettings.PassiveSlope
            PS.Y(2) = MyW.RES.EL(UB)
            PS.P(2) = PS.P(1) + (EL_WT - MyW.RES.EL(UB)) * ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT
            If OptRecordXML Then
                MyXML.Add_SimpleText("Water table is between starting passive pressure elevation and wall bottom.")
                MyXML.Add_TwoParameterSubtract("d", "1", "EL", "o", "EL", "water", Math.Round(EL_PressureStart - EL_WT, 3), DS.ProjectInfo.UnitL)
                MyXML.Add_ThreeParameterMerge("P", "w.El(" & Math.Round(EL_WT, 3) & ")", "P", "o", "", "+", "", "d", "1", "", "", "m", "1", "", "", Math.Round(PS.P(1), 4), DS.ProjectInfo.UnitS & ", passive pressure at water El.")
                MyXML.Add_SimpleEqual("EL", "bottom", Math.Round(MyW.RES.EL(UB), 3), DS.ProjectInfo.UnitL)
                MyXML.Add_TwoParameterSubtract("d", "2", "EL", "water", "EL", "bottom", Math.Round(EL_WT - MyW.RES.EL(UB), 3), DS.ProjectInfo.UnitL)
                MyXML.Add_ThreeParameterMerge("P", "w.El(" & Math.Round(MyW.RES.EL(UB), 3) & ")", "P", "w.El(" & Math.Round(EL_WT, 3) & ")", "", "+", "", "d", "2", "", "", "m", "2", "", "", Math.Round(PS.P(2), 4), DS.ProjectInfo.UnitS & ", passive pressure at bottom El.")
            End If
        ElseIf EL_WT >= EL_PressureStart Then 'Water is at or above start of pressure
            ' Whole depth lies below water, so one segment uses the below-water slope.
            ReDim PS.Y(1)
            ReDim PS.P(1)
            PS.Y(0) = EL_PressureStart
            PS.P(0) = ST.RES_PassiveSlopeSettings.PressureStart
            PS.Y(1) = MyW.RES.EL(UB)
            PS.P(1) = PS.P(0) + (EL_PressureStart - MyW.RES.EL(UB)) * ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT
            If OptRecordXML Then
                MyXML.Add_SimpleText("Water table is at or above starting passive pressure elevation.")
                MyXML.Add_SimpleEqual("EL", "bottom", Math.Round(MyW.RES.EL(UB), 3), DS.ProjectInfo.UnitL)
                MyXML.Add_TwoParameterSubtract("d", "2", "EL", "o", "EL", "bottom", Math.Round(EL_PressureStart - MyW.RES.EL(UB), 3), DS.ProjectInfo.UnitL)
                MyXML.Add_ThreeParameterMerge("P", "w.El(" & Math.Round(MyW.RES.EL(UB), 3) & ")", "P", "o", "", "+", "", "d", "2", "", "", "m", "2", "", "", Math.Round(PS.P(1), 4), DS.ProjectInfo.UnitS & ", passive pressure at bottom El.")
            End If
        Else 'Assume water is deeper than wall.
            ' Reached when water is at or below the last node: one segment with the above-water
            ' slope.
            ReDim PS.Y(1)
            ReDim PS.P(1)
            PS.Y(0) = EL_PressureStart
            PS.P(0) = ST.RES_PassiveSlopeSettings.PressureStart
            PS.Y(1) = MyW.RES.EL(UB)
            PS.P(1) = PS.P(0) + (EL_PressureStart - MyW.RES.EL(UB)) * ST.RES_PassiveSlopeSettings.PassiveSlope
            If OptRecordXML Then
                MyXML.Add_SimpleText("Water table is at or below bottom elevation.")
                MyXML.Add_SimpleEqual("EL", "bottom", Math.Round(MyW.RES.EL(UB), 3), DS.ProjectInfo.UnitL)
                MyXML.Add_TwoParameterSubtract("d", "1", "EL", "o", "EL", "bottom", Math.Round(EL_PressureStart - MyW.RES.EL(UB), 3), DS.ProjectInfo.UnitL)
                MyXML.Add_ThreeParameterMerge("P", "w.El(" & Math.Round(MyW.RES.EL(UB), 3) & ")", "P", "o", "", "+", "", "d", "1", "", "", "m", "1", "", "", Math.Round(PS.P(1), 4), DS.ProjectInfo.UnitS & ", passive pressure at bottom El.")
            End If
        End If
        ' Appends a flat point 0.1 below the last one with the same pressure, so the last segment
        ' is a zero-slope ramp; with the example above it adds (-0.1, 21.5).
        UB = PS.Y.GetUpperBound(0)
        ReDim Preserve PS.Y(UB + 1)
        ReDim Preserve PS.P(UB + 1)
        PS.Y(UB + 1) = PS.Y(UB) - 0.1
        PS.P(UB + 1) = PS.P(UB)

        ' The node at the starting elevation is found before applying; a negative result is
        ' clamped to 0 so the reset below stays in range.
        Dim ia As Integer = Find_iAtEL(MyW, EL_PressureStart)
        ia = Math.Max(ia, 0)
        CustomPressure_ApplyToWall(MyN, RS_Side, MyW, PS)

        If RS_Side > 0 Then
            MyW.SpRI(ia).R(MyN) = 0
        Else
            MyW.SpLI(ia).R(MyN) = 0
        End If
    End Sub
    Public Sub CustomPressure_ApplyToWall(ByRef MyN As Integer, ByRef RS_Side As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef PRESS As CustomPressureEnvelope)
        Dim i As Integer, UB As Integer, N_LayS As Integer
        Dim iL As Integer
        Dim tempDY As Double
        ' A and B start at zero, so nodes covered by no segment, such as those above Y(0), get
        ' zero pressure.
        UB = MyW.Nd
        Dim A(UB) As Double, B(UB) As Double
        ' N_LayS is the index of the last envelope point, so zero means a single point.
        N_LayS = PRESS.Y.GetUpperBound(0)
        If N_LayS > 0 Then
            For iL = 0 To N_LayS - 1
                ' Pairs whose elevation rises match neither branch and are skipped.
                If PRESS.Y(iL + 1) < PRESS.Y(iL) Then 'this is a ramp
                    Try
                        ' Pressure change per unit elevation; (9,2) to (5,14) gives (14-2)/(5-9) =
                        ' -3, so a node at 7 gets 2 + (-3)(7-9) = 8. The divisor is never zero in
                        ' this branch.
                        tempDY = (PRESS.P(iL + 1) - PRESS.P(iL)) / (PRESS.Y(iL + 1) - PRESS.Y(iL))
                    Catch ex As Exception
                    End Try
                    For i = 0 To MyW.Nd
                        If MyW.RES.EL(i) <= PRESS.Y(iL) And MyW.RES.EL(i) >= PRESS.Y(iL + 1) Then 'this poition is in the layer
                            ' Both ends get the same value, so the ramp is continuous; a node on a
                            ' shared boundary is overwritten by the later segment, which gives the
                            ' same value when the envelope is continuous.
                            Dim P1 As Double = PRESS.P(iL) + tempDY * (MyW.RES.EL(i) - PRESS.Y(iL))
                            A(i) = P1
                            B(i) = P1
                        End If
                        ' Stops scanning once a node is below the segment, which depends on RES.EL
                        ' falling with index.
                        If MyW.RES.EL(i) < PRESS.Y(iL + 1) Then
                            Exit For
                        End If
                    Next
                ElseIf PRESS.Y(iL) = PRESS.Y(iL + 1) Then 'this is a step function
                    For i = 0 To MyW.Nd - 1
                        If PRESS.Y(iL) <= MyW.RES.EL(i) And PRESS.Y(iL) > MyW.RES.EL(i + 1) Then

                            A(i) = PRESS.P(iL)
                            B(i) = PRESS.P(iL + 1)
                        End If
                    Next
                End If

            Next

            'Set initial virtual "0" cut height to zero
            Dim ia As Integer = Find_iAtEL(MyW, PRESS.Y(0))
            ' Find_iAtEL returning a negative index means no node matched, and then nothing is
            ' zeroed.
            If ia >= 0 Then A(ia) = 0

        ElseIf N_LayS = 0 Then
            Dim PP As Double = PRESS.P(0)
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) < PRESS.Y(0) Then
                    A(i) = PP
                    B(i) = PP
                End If
                If MyW.RES.EL(i) = PRESS.Y(0) Then
                    A(i) = 0
                    B(i) = PP
                End If
            Next
        End If
        ' The J value of the last node is always cleared, overriding any pressure computed there.
        B(MyW.Nd) = 0
        ' Only -1 (left arrays) and 1 (right arrays) are written; any other side value leaves the
        ' wall unchanged.
        If RS_Side = -1 Then
            For i = 0 To MyW.Nd
                MyW.SpLI(i).R(MyN) = A(i)
                MyW.SpLJ(i).R(MyN) = B(i)
            Next
        ElseIf RS_Side = 1 Then
            For i = 0 To MyW.Nd
                MyW.SpRI(i).R(MyN) = A(i)
                MyW.SpRJ(i).R(MyN) = B(i)
            Next
        End If
    End Sub
    Public Sub CustomPressure_ApplyToWall(ByRef MyN As Integer, ByRef RS_Side As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef PRESS As CustomPressureEnvelope, ByVal iSTART As Integer)
        Dim i As Integer, UB As Integer, N_LayS As Integer
        Dim iL As Integer
        Dim tempDY As Double
        UB = MyW.Nd
        Dim A(UB) As Double, B(UB) As Double
        N_LayS = PRESS.Y.GetUpperBound(0)
        If N_LayS > 0 Then
            For iL = 0 To N_LayS - 1
                If PRESS.Y(iL + 1) < PRESS.Y(iL) Then 'this is a ramp
                    Try
                        tempDY = (PRESS.P(iL + 1) - PRESS.P(iL)) / (PRESS.Y(iL + 1) - PRESS.Y(iL))
                    Catch ex As Exception
                    End Try
                    For i = 0 To MyW.Nd
                        If MyW.RES.EL(i) <= PRESS.Y(iL) And MyW.RES.EL(i) >= PRESS.Y(iL + 1) Then 'this poition is in the layer
                            Dim P1 As Double = PRESS.P(iL) + tempDY * (MyW.RES.EL(i) - PRESS.Y(iL))
                            A(i) = P1
                            B(i) = P1
                        End If
                        If MyW.RES.EL(i) < PRESS.Y(iL + 1) Then
                            Exit For
                        End If
                    Next
                ElseIf PRESS.Y(iL) = PRESS.Y(iL + 1) Then 'this is a step function
                    For i = 0 To MyW.Nd - 1
                        If PRESS.Y(iL) <= MyW.RES.EL(i) And PRESS.Y(iL) > MyW.RES.EL(i + 1) Then

                            A(i) = PRESS.P(iL)
                            B(i) = PRESS.P(iL + 1)
                        End If
                    Next
                End If
            Next

            'Set initial virtual "0" cut height to zero
            Dim ia As Integer = Find_iAtEL(MyW, PRESS.Y(0))
            If ia >= 0 Then A(ia) = 0

        ElseIf N_LayS = 0 Then
            Dim PP As Double = PRESS.P(0)
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) < PRESS.Y(0) Then
                    A(i) = PP
                    B(i) = PP
                End If
                If MyW.RES.EL(i) = PRESS.Y(0) Then
                    A(i) = 0
                    B(i) = PP
                End If
            Next
        End If
        B(MyW.Nd) = 0
        If RS_Side = -1 Then
            For i = iSTART To MyW.Nd
                If i > iSTART Then MyW.SpLI(i).R(MyN) = A(i)
                MyW.SpLJ(i).R(MyN) = B(i)
            Next
        ElseIf RS_Side = 1 Then
            For i = iSTART To MyW.Nd
                If i > iSTART Then MyW.SpRI(i).R(MyN) = A(i)
                MyW.SpRJ(i).R(MyN) = B(i)
            Next
        End If
    End Sub
    Public Sub CustomPressure_ApplyToWall(ByRef MyN As Integer, ByRef RS_Side As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef PRESS As CustomPressureEnvelope, ByVal iSTART As Integer, ByRef iFinish As Integer)
        Dim i As Integer, UB As Integer, N_LayS As Integer
        Dim iL As Integer
        Dim tempDY As Double
        UB = MyW.Nd
        Dim A(UB) As Double, B(UB) As Double
        N_LayS = PRESS.Y.GetUpperBound(0)
        If N_LayS > 0 Then
            For iL = 0 To N_LayS - 1
                If PRESS.Y(iL + 1) < PRESS.Y(iL) Then 'this is a ramp
                    Try
                        tempDY = (PRESS.P(iL + 1) - PRESS.P(iL)) / (PRESS.Y(iL + 1) - PRESS.Y(iL))
                    Catch ex As Exception
                    End Try
                    For i = 0 To MyW.Nd
                        If MyW.RES.EL(i) <= PRESS.Y(iL) And MyW.RES.EL(i) >= PRESS.Y(iL + 1) Then 'this poition is in the layer
                            Dim P1 As Double = PRESS.P(iL) + tempDY * (MyW.RES.EL(i) - PRESS.Y(iL))
                            A(i) = P1
                            B(i) = P1
                        End If
                        If MyW.RES.EL(i) < PRESS.Y(iL + 1) Then
                            Exit For
                        End If
                    Next
                ElseIf PRESS.Y(iL) = PRESS.Y(iL + 1) Then 'this is a step function
                    For i = 0 To MyW.Nd - 1
                        If PRESS.Y(iL) <= MyW.RES.EL(i) And PRESS.Y(iL) > MyW.RES.EL(i + 1) Then

                            A(i) = PRESS.P(iL)
                            B(i) = PRESS.P(iL + 1)
                        End If
                    Next
                End If
            Next

            'Set initial virtual "0" cut height to zero
            Dim ia As Integer = Find_iAtEL(MyW, PRESS.Y(0))
            If ia >= 0 Then A(ia) = 0

        ElseIf N_LayS = 0 Then
            Dim PP As Double = PRESS.P(0)
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) < PRESS.Y(0) Then
                    A(i) = PP
                    B(i) = PP
                End If
                If MyW.RES.EL(i) = PRESS.Y(0) Then
                    A(i) = 0
                    B(i) = PP
                End If
            Next
        End If
        B(MyW.Nd) = 0
        If RS_Side = -1 Then
            For i = iSTART To iFinish - 1
                If i > iSTART Then MyW.SpLI(i).R(MyN) = A(i)
                MyW.SpLJ(i).R(MyN) = B(i)
            Next
            MyW.SpLI(iFinish).R(MyN) = A(iFinish)
        ElseIf RS_Side = 1 Then
            For i = iSTART To iFinish - 1
                If i > iSTART Then MyW.SpRI(i).R(MyN) = A(i)
                MyW.SpRJ(i).R(MyN) = B(i)
            Next
            MyW.SpRI(iFinish).R(MyN) = A(iFinish)
        End If
    End Sub
    ''' <summary>
    ''' Returns the wall friction angle DEL and, only when useWallFR is set, stores Sin(B - DEL) in
    ''' tempHF; otherwise tempHF is untouched and 0 is returned.
    ''' </summary>
    Public Function Return_WallFriction(ByRef FR As Double, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef B As Double, ByRef tempHF As Double, ByRef useWallFR As Boolean, ByRef OptUseActiveDELTA As Boolean) As Double
        Dim DEL As Double
        If useWallFR Then
            If OptUseActiveDELTA Then
                ' With OptUseActiveDELTA set, the angle from Return_ActiveWallFrictionDeltaRAD is
                ' used and DFrictionType is ignored.
                DEL = Return_ActiveWallFrictionDeltaRAD(MyW, FR)
            Else
                ' A DFrictionType other than 0, 1 or 2 leaves DEL at its default of 0.
                Select Case MyW.DFrictionType
                    Case 0 '0 Zero,
                        DEL = 0.0#
                    Case 1 '1 Percent of soil friction input
                        ' A percentage of FR in FR's own unit; DFRP 50 with FR 0.6 gives 0.3.
                        DEL = MyW.DFRP * FR / 100
                    Case 2 '2 ), Defined friction input value }
                        ' DFR is in degrees and is converted to radians; 20 gives about 0.349.
                        DEL = MyW.DFR * Math.PI / 180.0#
                End Select
            End If
            tempHF = Math.Sin(B - DEL)
        Else
            DEL = 0.0#
        End If
        Return DEL
    End Function
    ''' <summary>
    ''' Zeroes spring values at clay nodes within a band below the excavation surface, only for
    ''' WallType 0 with SP_ClaysIgnore set. DR_Side -1 clears the right arrays, measuring from the
    ''' first right surface point; DR_Side 1 clears the left arrays, measuring from the last left
    ''' surface point; other values only build the boring.
    ''' </summary>
    Public Sub Resist_ShMIN_Clays(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal DR_Side As Integer, ByRef ST As MOD_StageClass.Stage, ByVal MyB1 As MOD_BoringClass.Boring, ByVal CheckAboveSubgrade As Boolean, ByRef MySoils As System.Collections.Generic.List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef Wsec As MOD_Walls.Wall, ByRef Winst As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'Define the minimum shear stress in soft clays
        Dim i As Integer
        ' The equivalent boring is generated into this copy, and the copy is what the soil lookups
        ' below use.
        Dim tempMB1 As MOD_BoringClass.Boring = New MOD_BoringClass.Boring(False, False)
        MyB1.CopyTo(tempMB1, False, False)
        Dim TempY As Double

        'Create The Equivalent Boring
        If UseCustomLineMode Then
            ' In custom line mode the boring is built at the wall X for DR_Side zero or below, and
            ' at the first right surface X otherwise.
            If DR_Side <= 0 Then
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, tempMB1, MySoils, P3)
            Else
                DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, ST.SurfaceR(0).X, DS, tempMB1, MySoils, P3)
            End If
        End If
        Dim TempS As MODsoils.Soil

        'Allow clays in the active wedge to be softer;


        If DR_Side = -1 Then
            TempY = ST.SurfaceR(0).Y
            If (Wsec.WallType = 0) And Wsec.SP_ClaysIgnore Then
                For i = 0 To MyW.SpLI.GetUpperBound(0)
                    ' The band holds nodes at or below TempY and above TempY - SP_ClaysM*Sact;
                    ' TempY 10, SP_ClaysM 2 and Sact 1.5 give 7 < EL <= 10. The loop bound comes
                    ' from SpLI on both sides.
                    If MyW.RES.EL(i) <= TempY And MyW.RES.EL(i) > TempY - Wsec.SP_ClaysM * MyW.Sact Then

                        ' Soil is looked up at the wall X and the node's elevation, using the
                        ' copied boring.
                        TempS = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i), ST, tempMB1, Winst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        If TempS.SoilType = 1 Then 'SOIL IS A CLAY
                            ' UndrainedAll clears every clay node in the band; the Soil mode
                            ' clears only clays flagged IsUndrained; any other mode leaves the
                            ' values.
                            If ST.UndrainedAnalysis = UndrainedAnalysisCode.UndrainedAll Then ' IGNORES UNDRAINED CLAYS 
                                MyW.SpRI(i).R(MyN) = 0
                                MyW.SpRJ(i).R(MyN) = 0
                            ElseIf (TempS.IsUndrained And ST.UndrainedAnalysis = UndrainedAnalysisCode.Soil) Then 'IGNORES WEAK UNDRAINED CLAYS MODIFIED THE VALUES ONLY FOR WEAK CLAYS
                                MyW.SpRI(i).R(MyN) = 0
                                MyW.SpRJ(i).R(MyN) = 0
                            End If

                        End If

                    End If

                Next
            End If

            'allow active clays to be weaker-
        ElseIf DR_Side = 1 Then  'This is the left side
            ' Mirrors the branch above, measuring from the last left surface point and clearing
            ' SpLI and SpLJ.
            TempY = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            If (Wsec.WallType = 0) And Wsec.SP_ClaysIgnore Then
                For i = 0 To MyW.SpLI.GetUpperBound(0)
                    If MyW.RES.EL(i) <= TempY And MyW.RES.EL(i) > TempY - Wsec.SP_ClaysM * MyW.Sact Then

                        TempS = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i), ST, tempMB1, Winst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                        If TempS.SoilType = 1 Then 'SOIL IS A CLAY
                            ' The same mode rules apply: UndrainedAll clears all clay nodes, and
                            ' the Soil mode clears only clays flagged IsUndrained.
                            If ST.UndrainedAnalysis = UndrainedAnalysisCode.UndrainedAll Then ' IGNORES UNDRAINED CLAYS 
                                MyW.SpLI(i).R(MyN) = 0
                                MyW.SpLJ(i).R(MyN) = 0
                            ElseIf (TempS.IsUndrained And ST.UndrainedAnalysis = UndrainedAnalysisCode.Soil) Then 'ONLY MODIFIES PROPERTIES FOR WEAK CLAYS THAT ARE SPECIFIED AS WEAK NOT THE WEAK STRESSES
                                MyW.SpLI(i).R(MyN) = 0
                                MyW.SpLJ(i).R(MyN) = 0
                            End If

                        End If

                    End If

                Next
            End If
        End If

    End Sub


End Module
End Namespace
