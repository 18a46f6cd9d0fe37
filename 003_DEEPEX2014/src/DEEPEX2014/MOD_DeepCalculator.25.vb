' Computes surcharge pressures for one stage, selected by MyN. QfieldSuchargesAtX totals
' field-surcharge intensity at a horizontal coordinate. PlaceWallLoadOnWallSurcharge spreads a
' linearly varying pressure between two elevations onto a wall's node pressure arrays.
' PlaceHorizontallyLoadingSurchargesOnlyOnWall calls Reset_Surcharges first, then runs the line,
' strip, wall, footing and vertical-impact routines in that order. PlaceWallLoadOnWallSurcharge
' adds to QpresI and QpresJ rather than overwriting them, so its loads accumulate until cleared.
Option Explicit On

Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Math
Imports System.Convert
Imports DEEPEX2014.MODgeneral


Namespace DEEPEX2014
Module MOD_DeepCalculator

    Public Function QfieldSuchargesAtX(ByRef MyN As Integer,
                                        ByRef X As Double,
                                         ByRef S As List(Of MOD_StripSurcharges.Surcharge)) As Double

        'Returns the "q" value of field surcharges ONLY at a given "X" coordinate

        If S.Count = 0 Then Return 0

        Dim i As Integer = 0
        Dim QF As Double = 0.0
        Dim tempQF As Double

        Try

            ' Overlapping field surcharges are summed, not maxed, so two strips covering X both
            ' contribute.
            For i = 0 To S.Count - 1

                ' Inactive, non-surface and non-field surcharges are skipped in turn, so only
                ' active surface field surcharges reach the span test.
                If S(i).IsActive(MyN) = False Then Continue For

                If S(i).IsSurface = False Then Continue For
                If S(i).IsFieldSurcharge = False Then Continue For

                ' The span test is inclusive at both ends, so a point on the shared edge of two
                ' adjacent strips collects both; if x(0) is greater than x(1), no X passes.
                If (X < S(i).x(0) Or X > S(i).x(1)) Then Continue For

                ' The value at X comes from this stage's end intensities, Qz(0,MyN) at x(0) and
                ' Qz(1,MyN) at x(1).
                tempQF = Find_VALinBetweenX(X, S(i).x(0), S(i).Qz(0, MyN), S(i).x(1), S(i).Qz(1, MyN))
                QF = QF + tempQF

            Next


        Catch ex As Exception

        End Try

        ' An exception inside the loop is swallowed, and whatever sum was gathered before it is
        ' returned.
        Return QF


    End Function

    Public Sub PlaceWallLoadOnWallSurcharge(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef qTop As Double,
                                            ByRef Ztop As Double, ByRef qBot1 As Double, ByRef Zbot As Double, ByRef MyLF As Double)


        Dim i1 As Integer = 0
        Dim i2 As Integer = 0
        Dim j As Integer = 0
        Dim Slope1 As Double
        Dim qBot As Double

        ' qBot is a working copy, so the caller's qBot1 is never changed when the bottom value is
        ' cut back below.
        qBot = qBot1

        ' Both ends are mapped to node indices; -1 from Find_iAtEL is treated as not found.
        i1 = MOD_Walls.Find_iAtEL(MyW, Ztop)
        i2 = MOD_Walls.Find_iAtEL(MyW, Zbot)

        If i2 < 0 And i1 >= 0 Then
            j = MyW.RES.EL.GetUpperBound(0)
            If Zbot < MyW.RES.EL(j) Then
                ' When the top is on the wall but the bottom lies below the last listed elevation,
                ' the span is cut at that node and qBot is scaled by the kept fraction. Example:
                ' Ztop=10, Zbot=0, last EL=5 and qBot1=20 give qBot=20*(10-5)/(10-0)=10.
                qBot = qBot1 * (Ztop - MyW.RES.EL(j)) / (Ztop - Zbot)
                i2 = j
            End If
        End If

        ' Any end still unmapped means the load cannot be placed, so nothing is added.
        If i1 = -1 Or i2 = -1 Then
            Exit Sub
        End If

        ' A span that falls on one node is stretched to the next node, when there is one, so there
        ' is an interval to load.
        If i1 = i2 And i1 < MyW.RES.EL.GetUpperBound(0) Then i2 = i1 + 1

        ' The indices are put in ascending order so the loop runs forward; qTop and qBot are not
        ' swapped with them.
        If i1 > i2 Then
            j = i1
            i1 = i2
            i2 = j
        End If

        ' Equal indices remain only when the span sits on the last node, where there is no next
        ' node to load.
        If i1 = i2 Then
            Exit Sub
        End If


        ' With this slope, the value at node i2 works out to exactly qBot. Example: EL(i1)=10,
        ' EL(i2)=6, qTop=2, qBot=6 give Slope1=1, and the node at EL 8 gets 2+1*(10-8)=4.
        Slope1 = (qBot - qTop) / (MyW.RES.EL(i1) - MyW.RES.EL(i2))

        For j = i1 To i2
            MyW.QpresI(j, MyN) = MyW.QpresI(j, MyN) + MyLF * (qTop + Slope1 * (MyW.RES.EL(i1) - MyW.RES.EL(j)))
            MyW.QpresJ(j, MyN) = MyW.QpresJ(j, MyN) + MyLF * (qTop + Slope1 * (MyW.RES.EL(i1) - MyW.RES.EL(j)))
        Next

        ' The loop gave QpresI(i1) qTop and QpresJ(i2) qBot, times MyLF, so these subtractions
        ' leave those two entries with no net addition.
        MyW.QpresI(i1, MyN) = MyW.QpresI(i1, MyN) - qTop * MyLF
        MyW.QpresJ(i2, MyN) = MyW.QpresJ(i2, MyN) - qBot * MyLF


    End Sub

    Public Sub PlaceHorizontallyLoadingSurchargesOnlyOnWall(ByVal MyN As Integer,
                                               ByRef MyW As MOD_WallResults.WallResults,
                                               ByRef MyST As MOD_StageClass.Stage,
                                               ByRef MyB As MOD_BoringClass.Boring,
                                                         ByRef MyI As MODprojectInfo.ProjectInformation,
                                                    ByRef MyGWT As MODwater.GroundWaterStageData,
                                                     IncludeWallSurcharges As Boolean,
                                                               ByRef IncludeSeismic As Boolean,
                                                               Use_Seismic_WOODcommands As Boolean,
                                                              DR_SIDE As Integer,
                                                               ByRef Windex As Integer,
                                              ByRef MySoils As List(Of MODsoils.Soil),
                                                     ByRef DS As MOD_DesignSectionClass.DesignSection,
                                             ByVal tempUserCode As MOD_SoilCodes.General_SoilCode,
                                                                ByRef UseStandardizedFactor As Boolean,
                                                                ByRef StandardLoadFactor As Double,
                                                    IncludeOnlyHydronamicEffectsB As Boolean,
                                                               ByRef EchoString As String,
                                                     ByRef SoilCase1 As Integer,
                                           ByVal AddFieldSurchargesToWallVerticalB As Boolean,
                                                   ByRef IgnoreFieldSurchargesB As Boolean,
                                                     ByVal PassSeismicToStageResultsB As Boolean,
                                                  ByRef AddSeismicToSurchargeB As Boolean,
                                                    ByRef AddWallEQinertiaToHyrdoB As Boolean,
                                                ByRef UseParatieSimplifiedApproachB As Boolean,
                                         ByRef UseCustomLineMode As Boolean,
                                              ByRef MySpaceS As String,
                                                ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                                          ByRef OptConsiderSoilArching As Boolean,
                                                          ByRef optAddArchingToSurcharge As Boolean,
                                                ByRef OptConsiderDistributionAngle As Integer,
                                                    ByRef MyWinst As MOD_WallTemplate.WallInstance,
                                              ByRef Wsec As MOD_Walls.Wall,
                                             ByRef MyScratch As MOD_ScratchWriter.ScratchWriter,
                                           ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                          ByRef OptConsiderWavePressures As Boolean,
                                          ByRef OptAddWavePressuresToSurcharge As Boolean)


        Dim i As Integer
        Dim Max1 As Boolean = False
        Dim DoSurcharges As Boolean = True
        Dim doLineSurcharges As Boolean = True
        Dim doFootingSurcharges As Boolean = True


        ' Line loads are run only when the design section has at least one.
        If DS.LineLoads.Count > 0 Then Max1 = True

        Try
            i = DS.Surcharges.Count - 1
        Catch ex As Exception

        End Try

        ' With an empty surcharge list, the strip routine is skipped.
        If i < 0 Then DoSurcharges = False

        'Here we need to look for and place in the Horizontal surcharge loading.

        Try
            ' Existing surcharge loading for this stage is cleared before any routine below adds
            ' to it.
            Reset_Surcharges(MyN, MyW)
        Catch ex As Exception

        End Try


        Try
            'Do Line Surcharges
            If Max1 Then Calculate_LineSurchargesOnlyHorizontal(MyN, MyW, MyST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, MyST.UseElasticityRigidityEquations, MyXML, OptConsiderDistributionAngle, MyB, MySoils, MyWinst, Wsec, MyScratch, P3)
        Catch ex As Exception

        End Try


        'Whoa, is this subroutine name misleading! Doesn't just do strip surcharges..........
        'Does wall UDL, and Door, Strip and Circle surcharges
        'March 7 2011
        'OUCH! I need to call wall surcharges for SCENARIO - USER DEFINED INPUT SOIL LOAD 
        'OTHERWISE IT DOES NOT CALCULATE THE UDL!!!!!!!
        'Oct 20 2011
        Try
            ' Strip, door, circle and wall UDL surcharges go through this one call, which is
            ' skipped entirely under the simplified approach.
            If DoSurcharges = True And UseParatieSimplifiedApproachB = False Then Calculate_StripSurchargesOnlyHorizontal(MyN, MyW, MyST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, AddFieldSurchargesToWallVerticalB, IgnoreFieldSurchargesB, MyST.UseElasticityRigidityEquations, True, MyXML, OptConsiderDistributionAngle, MyB, MySoils, MyWinst, MyScratch, P3)
        Catch ex As Exception

        End Try


        If IncludeWallSurcharges Then
            Try
                ' Wall surcharges need the flag and at least one line load or surcharge.
                If Max1 = True Or DoSurcharges = True Then Calculate_WallSurcharges(MyN, MyW, MyST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, True, MyXML, MyScratch)
            Catch ex As Exception

            End Try
        End If


        Try
            ' Footing stresses run only when the 3D project holds footings; each step sits in its
            ' own Try, so a failure here does not stop the vertical impact step.
            If P3.Footings.Count > 0 Then Calculate_FootingStressesOnWall(P3.Footings, MyW, MyST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, Windex, MySoils, MyWinst, True, MyScratch, P3, True)
        Catch ex As Exception

        End Try

        Dim Qmax As Double

        Try
            ' Vertical impact stresses are computed only when the design section reports at least
            ' one wall.
            If DS.GetNumberOfWalls > 0 Then
                DeepCalculator.CalculateVerticalImpactStresses(MyW, MyST, MyN, DS, tempUserCode, SoilCase1, EchoString, DR_SIDE, UseStandardizedFactor, StandardLoadFactor, Windex, MySoils, MyWinst, MyB, DS.OptUseDistributionSVEImpactApproachLEM, False, MyScratch, P3)
            End If
        Catch ex As Exception

        End Try


        Qmax = 1.0

    End Sub

End Module
End Namespace
