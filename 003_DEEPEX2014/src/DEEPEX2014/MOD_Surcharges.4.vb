' Shades surcharge grids in colour bands, turns vehicle axle loads into wall pressures and grid
' stresses, and reads and writes surcharge grids and vehicles as text. To draw grids,
' Draw_SurchargeGrids first gets one value range and step for all active grids from
' SurchargeGrid_ArrayVal_SetIntervals. It then draws each grid through Draw_Shades_Array with
' interval search turned off, so every grid shares one colour scale. Each ToString/FromString pair
' uses the same layout: a start marker line, an upper-bound line, each item's own text, and an end
' marker line, with a cursor advanced past each line. Vehicle loads are applied as two half-axle
' wheel loads per axle, and the stage index is clamped to the vehicle's IsActive bound.
Imports DeepEx2014.MODsupport
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_FEMSolver
Imports DEEPEX2014.MOD_Layers
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_Water
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_LoadCombinations
Imports System.Drawing
Imports System
Imports DEEPEX2014.MOD_3D_Operations
Imports DEEPEX2014.MOD_FEMFunctions
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_GlobalProjectStuff
Imports DEEPEX2014.MOD_WaterPotentialGrids
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_Grid_Obstructions
Imports DEEPEX2014.MOD_WaveProperties
Imports DeepEx2014.MODmessages
Imports DEEPEX2014.MODsandtiz
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_WallData
Namespace DEEPEX2014

Partial Module MOD_Surcharges

#Region "Surcharge Grid"

    ''' <summary>
    ''' Fills each grid cell with bands of VAL at stage MyN, passing every band's value window and
    ''' the cell's corners to MODwater.Draw_GridShade. When CheckIntervalsB is True, InMin, InMax
    ''' and InStep are searched from the data and handed back through ByRef. Otherwise the caller's
    ''' range and step are used unchanged.
    ''' </summary>
    Public Sub Draw_Shades_Array(ByRef g As System.Drawing.Graphics,
                                 ByRef X(,) As Double, ByRef Y(,) As Double,
                                 ByRef VAL(,,) As Double,
                                 ByRef MyG As GraphSetting,
                                 ByVal MyI As ProjectInformation,
                                 ByVal Xo As Integer,
                                 ByVal Yo As Integer,
                                 ByVal MyN As Integer,
                                 ByVal MyU As Integer,
                                 ByRef CheckIntervalsB As Boolean,
                                 ByRef InMin As Double, ByRef InMax As Double, ByRef InStep As Double)

        ' These are upper bounds, so the grid has NX+1 by NZ+1 nodes and NX by NZ cells.
        Dim NX As Integer = X.GetUpperBound(0)
        Dim NZ As Integer = X.GetUpperBound(1)
        Dim V1 As Double
        Dim V2 As Double
        ' Upper cap on InMax, applied after rounding.
        Dim Alim As Double = 100000.0#
        ' InStep is ByRef. The default step is set here only when intervals are recomputed;
        ' otherwise the caller's step is kept.
        If CheckIntervalsB Then InStep = 0.25
        ' Colour change per band, shrunk further down when there are many bands.
        Dim transFactor As Double = 10.0#
        ' The search keeps the band count between nIntervalsMin and desired_nIntervals.
        Dim desired_nIntervals As Integer = 20
        Dim nIntervalsMin As Integer = 4
        Dim n As Integer

        ' When MyU is 2 the starting step is 5.0 instead of 0.25.
        If MyU = 2 And CheckIntervalsB Then
            InStep = 5.0#
        End If

        If CheckIntervalsB Then
            'SET APPROPRIATE INTERVALS TO VIEW
            InMax = -10000000000.0#
            InMin = +10000000000.0#
            ' InMin and InMax are not reset between passes, so each pass starts from the previous
            ' pass's rounded bounds and widens them again with the new step.
            Do
                For i = 0 To NX
                    For j = 0 To NZ
                        If VAL(i, j, MyN) > InMax Then InMax = VAL(i, j, MyN)
                        If VAL(i, j, MyN) < InMin Then InMin = VAL(i, j, MyN)
                    Next
                Next

                ' A minimum of exactly zero is kept, so bands start at zero. Otherwise the minimum
                ' is floored to a step multiple and lowered one more step: 3.3 with step 0.25
                ' gives Int(13.2)=13, then 3.25-0.25=3.0. For -3.3, Int floors to -14, giving
                ' -3.75.
                If InMin <> 0 Then
                    InMin = Int(InMin / InStep) * InStep - InStep
                End If
                ' Rounded up one step past the floored value: 7.1 with step 0.25 gives
                ' Int(28.4)=28, then 7.0+0.25=7.25.
                InMax = Int(InMax / InStep) * InStep + InStep
                InMax = Math.Min(InMax, Alim)

                ' Counts the loop values from InMin to InMax. For 3.0 to 7.25 at 0.25 this gives
                ' 18.
                n = 0
                For V1 = InMin To InMax Step InStep
                    n = n + 1
                Next
                ' With fewer than 4 bands over a non-empty range the step is halved, and with more
                ' than 20 it is doubled. Any count in between ends the search.
                If (n < nIntervalsMin And InMax > InMin) Then
                    InStep = InStep * 0.5
                Else
                    If n > desired_nIntervals Then
                        InStep = InStep * 2.0#
                    Else
                        Exit Do
                    End If
                End If
            Loop
        Else
            ' Bands are counted between the caller's InMin and InMax, with the caller's step.
            n = 0
            For V1 = InMin To InMax Step InStep
                n = n + 1
            Next
        End If

        ' Keeps the colour at the last band from going below zero: with n=40, 10*40=400 exceeds
        ' 255, so transFactor becomes 6.375 and RR reaches 0 at IC=40.
        If transFactor * CType(n, Double) > 255.0# Then transFactor = 255.0# / n
        Dim Yp1(3) As Double
        Dim Yp2(3) As Double
        Dim Val1(3) As Double
        Dim NJ As Integer = 3

        ' Corners are taken in the order (i,j), (i+1,j), (i+1,j+1), (i,j+1), so the four points
        ' outline the cell without crossing.
        For j = 0 To NZ - 1
            For i = 0 To NX - 1

                Yp1(0) = X(i, j)
                Yp1(1) = X(i + 1, j)
                Yp1(2) = X(i + 1, j + 1)
                Yp1(3) = X(i, j + 1)
                Yp2(0) = Y(i, j)
                Yp2(1) = Y(i + 1, j)
                Yp2(2) = Y(i + 1, j + 1)
                Yp2(3) = Y(i, j + 1)
                Val1(0) = VAL(i, j, MyN)
                Val1(1) = VAL(i + 1, j, MyN)
                Val1(2) = VAL(i + 1, j + 1, MyN)
                Val1(3) = VAL(i, j + 1, MyN)

                Dim RR As Integer
                Dim GG As Integer
                Dim col As Drawing.Color

                ' IC runs from 0 to n inclusive, so n+1 bands are drawn per cell, each covering
                ' one step from InMin+IC*InStep.
                For IC = 0 To n
                    V1 = InMin + IC * InStep
                    V2 = V1 + InStep
                    RR = CType(255.0# - IC * transFactor, Integer)
                    GG = CType(transFactor * IC / 2.0#, Integer)

                    ' FromArgb takes alpha, red, green, blue. Red stays at 255, RR goes into green
                    ' and GG into blue. With transFactor 10 and IC=4 the colour is green 215 and
                    ' blue 20, so low bands look yellow and higher bands turn redder.
                    col = Drawing.Color.FromArgb(120, 255, RR, GG)
                    Call MODwater.Draw_GridShade(g, V1, V2, Yp1, Yp2, Val1, Xo, Yo, MyG, col)
                Next
            Next
        Next


    End Sub
    ''' <summary>
    ''' Searches one value range and step across all grids active at stage MyN1, using the same
    ''' rounding and band-count rules as Draw_Shades_Array. The caller's InStep is the starting
    ''' step. Only Type 0 (qZ) reads any values. Any exception ends the search with whatever values
    ''' were reached.
    ''' </summary>
    Public Sub SurchargeGrid_ArrayVal_SetIntervals(ByRef U() As SurchargeGrid,
                                                   ByRef Type As Integer,
                                                   ByRef MyN1 As Integer,
                                                   ByRef InMin As Double,
                                                   ByRef InMax As Double,
                                                   ByRef InStep As Double)

        If U Is Nothing Then Exit Sub
        Dim I As Integer
        Dim j As Integer
        Dim k As Integer
        Dim NN As Integer
        Dim NM As Integer
        Dim V As Double
        Dim n As Integer
        Dim nIntervalsMin As Integer = 4
        Dim desired_nIntervals As Integer = 20
        Dim Alim As Double = 100000.0#

        Try
            InMax = -10000000000.0#
            InMin = +10000000000.0#
            Do
                ' Every grid's values feed one shared minimum and maximum.
                For a = 0 To U.GetUpperBound(0)
                    NN = U(a).x.GetUpperBound(0)
                    NM = U(a).x.GetUpperBound(1)
                    k = U(a).IsActive.GetUpperBound(0)
                    ' Grids without a stage MyN1 are skipped, so MyN always equals MyN1 past this
                    ' line.
                    If MyN1 > k Then Continue For
                    Dim MyN As Integer = Math.Min(MyN1, k)
                    If U(a).IsActive(MyN) = False Then Continue For
                    For I = 0 To NN
                        For j = 0 To NM
                            Select Case Type
                                Case 0
                                    If U(a).qZ(I, j, MyN) > InMax Then InMax = U(a).qZ(I, j, MyN)
                                    If U(a).qZ(I, j, MyN) < InMin Then InMin = U(a).qZ(I, j, MyN)
                                ' Types 1 and 2 scan no values, so the bounds stay at their
                                ' starting extremes.
                                Case 1

                                Case 2

                            End Select
                        Next
                    Next
                Next

                If InMin <> 0 Then
                    InMin = Int(InMin / InStep) * InStep - InStep
                End If

                Select Case Type
                    Case 0
                        ' For qZ the lower bound is forced to zero after rounding, so bands always
                        ' start at zero whatever the data minimum.
                        InMin = 0.0#

                    Case Else


                End Select

                ' The maximum is rounded up one step and capped at Alim, as in Draw_Shades_Array.
                InMax = Int(InMax / InStep) * InStep + InStep
                InMax = Math.Min(InMax, Alim)

                n = 0
                For V = InMin To InMax Step InStep
                    n = n + 1
                Next
                ' Halves the step below 4 bands and doubles it above 20 until the count falls in
                ' range.
                If (n < nIntervalsMin And InMax > InMin) Then
                    InStep = InStep * 0.5
                Else
                    If n > desired_nIntervals Then
                        InStep = InStep * 2.0#
                    Else
                        Exit Do
                    End If
                End If
            Loop

            n = 0
            For V = InMin To InMax Step InStep
                n = n + 1
            Next

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Draws all grids active at stage MyN1 on one shared colour scale. Intervals are computed once
    ''' for the whole set, then each grid is drawn with CheckIntervalsB False.
    ''' </summary>
    Public Sub Draw_SurchargeGrids(ByRef g As System.Drawing.Graphics,
                                                   ByRef Type As Integer,
                                                   ByRef U() As SurchargeGrid,
                                                   ByRef MyN1 As Integer,
                                                   ByRef MyG As GraphSetting,
                                                   ByRef MyI As ProjectInformation,
                                                   ByRef MyXo As Integer,
                                                   ByRef MyYo As Integer)

        If U Is Nothing Then Exit Sub
        Dim k As Integer

        Try
            Dim InMax As Double = 1000000.0#
            Dim InMin As Double = 0.0#
            ' Starting step for the interval search, which may halve or double it.
            Dim InStep As Double = 0.25
            Call SurchargeGrid_ArrayVal_SetIntervals(U, Type, MyN1, InMin, InMax, InStep)
            For J1 = 0 To U.GetUpperBound(0)
                k = U(J1).IsActive.GetUpperBound(0)
                ' Grids whose IsActive array is shorter than MyN1 are skipped, so stage MyN1 can
                ' be used directly.
                If MyN1 > k Then Continue For
                If U(J1).IsActive(MyN1) = False Then
                    Continue For
                End If

                ' A failure drawing one grid moves on to the next grid instead of ending the whole
                ' pass.
                Try
                    Select Case Type
                        Case 0
                            ' MyI.UnitSystem goes in as MyU, but that parameter is only read when
                            ' CheckIntervalsB is True, so it has no effect here.
                            Call Draw_Shades_Array(g, U(J1).x, U(J1).y, U(J1).qZ, MyG, MyI, MyXo, MyYo, MyN1, MyI.UnitSystem, False, InMin, InMax, InStep)

                        Case 1
                        Case 2
                        Case 3
                    End Select
                Catch ex As Exception
                    Continue For
                End Try

            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes a start marker, the array's upper bound, each grid's own ToString(DIVs) text in
    ''' order, then an end marker. SurchargeGrids_FromString reads this same layout.
    ''' </summary>
    Public Function SurchargeGrids_ToString(ByRef U() As SurchargeGrid, ByRef DIVs As String) As String

        Dim str As String = ""
        Dim I As Integer
        Dim MyN As Integer
        Dim str1 As String

        Try
            str = str & "**** START SURCHARGE GRID DATA****" + vbNewLine
            ' When U is Nothing, GetUpperBound throws and the count is written as -1, so no grid
            ' text follows.
            MyN = U.GetUpperBound(0)
        Catch ex As Exception
            MyN = -1
        End Try

        str = str & CStr(MyN) & vbNewLine

        If MyN >= 0 Then
            Try
                For I = 0 To U.GetUpperBound(0)
                    str1 = U(I).ToString(DIVs)
                    str = str & str1
                Next
            Catch ex As Exception
            End Try
        End If

        str = str & "**** END SURCHARGE GRID DATA****" + vbNewLine
        Return str

    End Function
    ''' <summary>
    ''' Reads the layout written by SurchargeGrids_ToString, starting at cursor n. The start marker
    ''' is skipped, the upper bound is read, placeholder grids are built, each grid parses its own
    ''' text, and finally the end marker is skipped.
    ''' </summary>
    Public Sub SurchargeGrids_FromString(ByRef e As String, ByRef n As Integer,
                                         ByRef U() As SurchargeGrid, ByRef DIVS As String, ByRef MyVER As Double)

        Dim str As String
        ' These reads sit outside any Try, so a missing line break or a non-integer count raises
        ' to the caller.
        Dim x1 As Integer = e.IndexOf(vbNewLine, n)
        str = e.Substring(n, x1 - n)
        ' Adds 2 for the CR LF pair of vbNewLine, leaving n at the start of the next line.
        n = n + str.Length + 2
        Dim Ug As Integer
        x1 = e.IndexOf(vbNewLine, n)
        str = e.Substring(n, x1 - n)
        Ug = CType(str, Integer)
        n = n + str.Length + 2

        Try

            If Ug < 0 Then
                ' A count of -1 clears the array and no grid text is read.
                U = Nothing
            Else
                ReDim Preserve U(Ug)
                Dim x(0) As Double

                For I = 0 To Ug
                    ' A placeholder named by its index; FromString then fills it from the text.
                    U(I) = New SurchargeGrid(CType(I, String),
                                             0, 0, 1, 1, 0.0, 0.0, 0.0, 1.0, 1.0, 0.0, True)

                Next
            End If

        Catch ex As Exception
            Ug = -1
        End Try

        ' If one grid fails to parse, the later grids are not read and n stays where that read
        ' stopped.
        If Ug >= 0 Then
            Try
                For k = 0 To Ug
                    U(k).FromString(MyVER, DIVS, e, n)
                Next
            Catch ex As Exception
            End Try
        End If

        ' Skips the end marker line.
        x1 = e.IndexOf(vbNewLine, n)
        str = e.Substring(n, x1 - n)
        n = n + str.Length + 2

    End Sub

    ''' <summary>
    ''' Appends one vehicle to U, or creates a one-element array when U is Nothing. Only the upper
    ''' bound of Z1 is used, passed to the constructor. The name uses the new index, so the first
    ''' vehicle is "Vehicle 0".
    ''' </summary>
    Public Sub Vehicle_Add(ByRef U() As Vehicle, ByRef MyN As Integer,
                           ByRef Z1() As Double, ByRef X1 As Double, ByRef Y1 As Double, ByRef UnitSystem As Integer)
        Dim NonLoad As Integer
        Dim A As Integer

        Try
            NonLoad = U.GetUpperBound(0)
        Catch ex As Exception
            NonLoad = -1
        End Try
        Try
            NonLoad = NonLoad + 1
            ReDim Preserve U(NonLoad)
            A = Z1.GetUpperBound(0)
            If NonLoad = 0 Then
                U(NonLoad) = New Vehicle(MyN, A, "Vehicle " & CType(NonLoad, String), 1, UnitSystem)
            Else
                U(NonLoad) = New Vehicle(MyN, A, "Vehicle " & CType(NonLoad, String), 1, UnitSystem)
                ' Copy is called on the previous last vehicle with the new one as argument, the
                ' same pattern Vehicle_Delete uses to shift vehicles. The new vehicle is then
                ' renamed, because its name would otherwise be the copied one.
                U(NonLoad - 1).Copy(U(NonLoad))
                U(NonLoad).name = "Vehicle " & CType(NonLoad, String)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Removes vehicle MyN. A one-element array becomes Nothing. Removing the last index just
    ''' shrinks the array. Any other index shifts each later vehicle down one slot with Copy, then
    ''' drops the last slot. When U is Nothing, nothing happens.
    ''' </summary>
    Public Sub Vehicle_Delete(ByRef U() As Vehicle, ByRef MyN As Integer)
        Dim NonLoad As Integer
        Dim A As Integer
        Try
            NonLoad = U.GetUpperBound(0)
        Catch ex As Exception
            NonLoad = -1
        End Try
        Try
            If NonLoad = 0 Then
                U = Nothing
            Else
                If NonLoad > 0 Then
                    If NonLoad = MyN Then
                        ReDim Preserve U(NonLoad - 1)
                    Else
                        For A = MyN + 1 To NonLoad
                            U(A).Copy(U(A - 1))
                        Next
                        ReDim Preserve U(NonLoad - 1)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each vehicle draws itself in plan view, with a failure on one vehicle moving on to the next.
    ''' </summary>
    Public Sub DrawPlan_Vehicles(ByRef g As System.Drawing.Graphics,
                                 ByRef S() As Vehicle,
                                 ByRef MyN As Integer,
                                 ByRef MyG As GraphSetting,
                                 ByRef MyXo As Integer,
                                 ByRef MyYo As Integer,
                                 ByRef Xc As Double,
                                 ByRef Yc As Double,
                                 ByRef MyI As ProjectInformation)
        If S Is Nothing Then Exit Sub

        Dim I As Integer

        Try
            Dim UB As Integer = S.GetUpperBound(0)
            For I = 0 To UB

                Try
                    S(I).DrawPlan(g, S(I), MyN, MyG, MyXo, MyYo, Xc, Yc, MyI)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Draws each vehicle in section view, skipping any outside the view. A vehicle is skipped when
    ''' its elevation at the stage lies outside the graph's vertical range. It is also skipped when
    ''' the box around its first and last axles' wheel points lies outside the Ymin/Ymax arguments
    ''' or the graph's X range.
    ''' </summary>
    Public Sub Vehicles_DrawSection(ByRef g As System.Drawing.Graphics,
                               ByRef MyN1 As Integer,
                               ByRef V() As Vehicle,
                               ByRef MyG As GraphSetting,
                               ByRef MyXo As Integer,
                               ByRef MyYo As Integer,
                               ByRef Xc As Double,
                               ByRef Yc As Double,
                               ByRef MyI As ProjectInformation,
                              ByRef Ymin As Double,
                               ByRef Ymax As Double)
        If V Is Nothing Then Exit Sub
        Dim I As Integer

        Try
            Dim UB As Integer = V.GetUpperBound(0)
            Dim MyN As Integer
            Dim NN As Integer
            Dim x1 As Double
            Dim x2 As Double
            For I = 0 To UB

                Try
                    ' Stage clamped to the vehicle's last defined stage.
                    MyN = Math.Min(MyN1, V(I).IsActive.GetUpperBound(0))
                    NN = V(I).xA.GetUpperBound(0)
                    ' Section view plots elevation vertically, so Z is compared with the graph's Y
                    ' range: below Ymin or at or above Ymax is skipped.
                    If V(I).Z(MyN) >= MyG.Ymax Then
                        Continue For
                    End If
                    If V(I).Z(MyN) < MyG.Ymin Then
                        Continue For
                    End If

                    'CHECK IF VEHICLE IS OUTSIDE FIELD OF VIEW
                    x1 = Math.Min(V(I).yA(NN, 0, MyN), V(I).yA(NN, 1, MyN))
                    x1 = Math.Min(V(I).yA(0, 0, MyN), x1)
                    x1 = Math.Min(V(I).yA(0, 1, MyN), x1)
                    x2 = Math.Max(V(I).yA(NN, 0, MyN), V(I).yA(NN, 1, MyN))
                    x2 = Math.Max(V(I).yA(0, 0, MyN), x2)
                    x2 = Math.Max(V(I).yA(0, 1, MyN), x2)
                    If x2 < Ymin Then Continue For
                    If x1 > Ymax Then Continue For

                    x1 = Math.Min(V(I).xA(NN, 0, MyN), V(I).xA(NN, 1, MyN))
                    x1 = Math.Min(V(I).xA(0, 0, MyN), x1)
                    x1 = Math.Min(V(I).xA(0, 1, MyN), x1)
                    x2 = Math.Max(V(I).xA(NN, 0, MyN), V(I).xA(NN, 1, MyN))
                    x2 = Math.Max(V(I).xA(0, 0, MyN), x2)
                    x2 = Math.Max(V(I).xA(0, 1, MyN), x2)

                    If x2 < MyG.Xmin Then Continue For
                    If x1 > MyG.Xmax Then Continue For

                    V(I).DrawSection(g, V(I), MyN, MyG, MyXo, MyYo, Xc, Yc, MyI)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Same layout as SurchargeGrids_ToString with vehicle markers. An array that is Nothing writes
    ''' a count of -1.
    ''' </summary>
    Public Function Vehicles_ToString(ByRef V() As Vehicle, ByRef DIVs As String) As String

        Dim str As String = ""
        Dim I As Integer
        Dim MyN As Integer
        Dim str1 As String

        Try
            str = str & "**** START VEHICLE DATA****" + vbNewLine
            MyN = V.GetUpperBound(0)
        Catch ex As Exception
            MyN = -1
        End Try

        str = str & CStr(MyN) & vbNewLine

        If MyN >= 0 Then
            Try
                For I = 0 To V.GetUpperBound(0)
                    str1 = V(I).ToString(DIVs)
                    str = str & str1
                Next
            Catch ex As Exception
            End Try
        End If

        str = str & "**** END VEHICLE DATA****" + vbNewLine
        Return str

    End Function
    ''' <summary>
    ''' Mirror of SurchargeGrids_FromString for vehicles. Note that Vehicle.FromString takes its
    ''' arguments as text, cursor, separator, version.
    ''' </summary>
    Public Sub Vehicles_FromString(ByRef e As String, ByRef n As Integer,
                                         ByRef U() As Vehicle, ByRef DIVS As String, ByRef MyVER As Double)

        Dim str As String
        Dim x1 As Integer = e.IndexOf(vbNewLine, n)
        str = e.Substring(n, x1 - n)
        n = n + str.Length + 2
        Dim Ug As Integer
        x1 = e.IndexOf(vbNewLine, n)
        str = e.Substring(n, x1 - n)
        Ug = CType(str, Integer)
        n = n + str.Length + 2

        Try

            If Ug < 0 Then
                U = Nothing
            Else
                ReDim Preserve U(Ug)
                Dim x(0) As Double

                For I = 0 To Ug
                    U(I) = New Vehicle(0, 0, CType(I, String), 0, 1)
                Next
            End If

        Catch ex As Exception
            Ug = -1
        End Try

        If Ug >= 0 Then
            Try
                For k = 0 To Ug
                    ' Each vehicle advances n past its own text. A failure stops the reading of
                    ' later vehicles.
                    U(k).FromString(e, n, DIVS, MyVER)
                Next
            Catch ex As Exception
            End Try
        End If

        x1 = e.IndexOf(vbNewLine, n)
        str = e.Substring(n, x1 - n)
        n = n + str.Length + 2

    End Sub

    ''' <summary>
    ''' Adds lateral pressures from a vehicle's wheel loads to the wall's QpresI and QpresJ columns
    ''' at stage MyN1. This covers wall nodes from the load elevation down to the last node. The
    ''' loaded side decides the wall face, the ground height used and the sign of the result.
    ''' </summary>
    Public Sub Vehicle_PlaceQxToWall(ByRef MyN1 As Integer,
                                   ByRef U As Vehicle,
                                   ByRef ST As Stage,
                                   ByRef MyW As WallResults,
                                   ByRef Windex As Integer,
                                   ByRef MyU As Integer,
                                   ByRef tempUserCode As General_SoilCode,
                                   ByRef SoilCase1 As Integer,
                                   ByRef DS As DesignSection,
                                   ByRef DR_Side As Integer,
                                   ByRef EchoString As String,
                                   ByRef MyIndex As Integer,
                                   ByRef UseStandardFactorB As Boolean,
                                   ByRef StandardFactor As Double, ByRef P3 As Project3D_Deep)

        Dim N1 As Integer
        Dim N2 As Integer

        ' Clamped stage used for reading vehicle data. Results are still written to column MyN1.
        Dim YY As Integer = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(YY) = False Then Exit Sub
        Dim a1 As Double = DS.AngleFromY * Math.PI / 180.0#

        ' Load elevation on each side is the lower of the ground surface there and the vehicle's
        ' elevation: the last point of SurfaceL on the left, the first of SurfaceR on the right.
        Dim VH As Double = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, U.Z(YY))
        Dim VH2 As Double = Math.Min(ST.SurfaceR(0).Y, U.Z(YY))

        Dim Xw As Double
        Dim iEL As Integer
        ' Load factor from LoadFactor_Vehicle, scaled by the stage's mElasticLoads.
        Dim LF As Double = LoadFactor_Vehicle(YY, U, MyIndex, DS, ST, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor)

        LF = LF * ST.mElasticLoads


        Dim ConversionFactor1 As Double = 1.0#
        Dim ConversionFactor2 As Integer
        Dim State1 As Integer = 5
        If MyU >= 2 Then
            ConversionFactor1 = 0.25 * UnitConvert(1).L / UnitConvert(MyU - 1).L
        End If

        Try

            Dim WallTop As Double = ST.WallTopActive
            Dim WallTop1 As Double
            ' A vehicle whose first X is at or left of the wall's x loads the left face. Otherwise
            ' the right face is used, offset by the wall section's width.
            If U.X(0) <= MyW.RES.x Then
                iEL = Find_iAtEL(MyW, VH)
                Xw = MyW.RES.x
                WallTop1 = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
                ConversionFactor2 = -1
            Else
                iEL = Find_iAtEL(MyW, VH2)
                Xw = MyW.RES.x + DS.GetWallSection(Windex, P3).GetSectionWidth
                WallTop1 = ST.SurfaceR(0).Y
                ConversionFactor2 = 1
            End If
            ' The wall top is the lower of the active top and the loaded side's ground, and ybb2
            ' is its height above the active bottom, passed only to the AREMA method.
            WallTop = Math.Min(WallTop1, WallTop)

            Dim ybb2 As Double = WallTop - ST.WallBottomActive

            ' N1 counts nodes from iEL to the last: with an upper bound of 50 and iEL 20, N1 is
            ' 30, giving 31 nodes. At or past the last node there is nothing to load.
            If iEL >= MyW.QpresI.GetUpperBound(0) Then Exit Sub
            N1 = MyW.QpresI.GetUpperBound(0) - iEL
            Dim Qx1(N1) As Double
            Dim Qx2(N1) As Double
            Dim NuI(N1) As Double
            Dim NuJ(N1) As Double
            Dim EL(N1) As Double
            Dim Y1(N1) As Double
            Dim X1(N1) As Double
            For i = 0 To N1
                N2 = i + iEL
                EL(i) = MyW.RES.EL(N2)
                X1(i) = Xw
                Y1(i) = MyW.RES.y
                NuI(i) = MyW.nPoissonI(N2)
                NuJ(i) = MyW.nPoissonJ(N2)
            Next

            ' One point load is reused for every wheel and rewritten each pass.
            Dim PP As New PointLoad(YY, "TEMP")

            For k = 0 To U.AxleOffset.GetUpperBound(0)
                'INWARD LOAD COMPONENT
                PP.X = U.xA(k, 0, YY)
                PP.Y = U.yA(k, 0, YY)
                PP.Z(YY) = U.zA(k, 0, YY)
                PP.Pz(YY) = U.AxleLoad(k) * 0.5
                PP.IsActive(YY) = True


                ' Under AREMA, LF*1/mElasticLoads on the first axle undoes the earlier multiply
                ' for the rest of the loop. The inward wheel uses factor 1.0 there, while other
                ' methods pass LF. In both cases Qx1 gets only the inward wheel and Qx2 gets both
                ' wheels.
                Select Case DS.OptUseDistributionSurchargeApproachLEM
                    Case UseDistributionSurchargeApproach.AREMA
                        If k = 0 Then LF = LF * 1 / ST.mElasticLoads
                        Call CALC_PointLoadQx_AREMA(YY, Qx1, X1, Y1, EL, NuI, PP, 1.0#, a1, ybb2)
                        Call CALC_PointLoadQx_AREMA(YY, Qx2, X1, Y1, EL, NuJ, PP, 1.0#, a1, ybb2)
                    Case Else
                        Call CALC_PointLoadQx(YY, Qx1, X1, Y1, EL, NuI, PP, LF, a1)
                        Call CALC_PointLoadQx(YY, Qx2, X1, Y1, EL, NuJ, PP, LF, a1)
                End Select



                'EXTERNAL LOAD COMPONENT
                PP.X = U.xA(k, 1, YY)
                PP.Y = U.yA(k, 1, YY)
                PP.Z(YY) = U.zA(k, 1, YY)
                PP.Pz(YY) = U.AxleLoad(k) * 0.5
                Select Case DS.OptUseDistributionSurchargeApproachLEM
                    Case UseDistributionSurchargeApproach.AREMA
                        Call CALC_PointLoadQx_AREMA(YY, Qx2, X1, Y1, EL, NuJ, PP, LF, a1, ybb2)
                    Case Else
                        Call CALC_PointLoadQx(YY, Qx2, X1, Y1, EL, NuJ, PP, LF, a1)
                End Select

            Next

            ' Negative pressures are dropped. Left-side values stay positive and right-side values
            ' are negated: 2.0 becomes -2.0, and -0.3 becomes 0 on either side.
            For i = 0 To N1
                N2 = i + iEL

                Select Case ConversionFactor2
                    Case -1
                        Qx1(i) = Math.Max(Qx1(i), 0.0#)
                        Qx2(i) = Math.Max(Qx2(i), 0.0#)
                    Case 1
                        Qx1(i) = -Math.Max(Qx1(i), 0.0#)
                        Qx2(i) = -Math.Max(Qx2(i), 0.0#)
                End Select

                ' Values are added to what is already there, so calls for several vehicles
                ' accumulate.
                MyW.QpresI(N2, MyN1) += Qx1(i)
                MyW.QpresJ(N2, MyN1) += Qx2(i)

            Next

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Adds each wheel's vertical stress to qZ over the whole grid, with every wheel carrying half
    ''' its axle load and factored by LF. Values are added to qZ rather than replacing them. Any
    ''' wheel at or below the grid's first node elevation Z(0,0) is skipped.
    ''' </summary>
    Public Sub Vehicle_surchargeArrayQZ(ByRef MyN1 As Integer,
                            ByRef qZ(,) As Double,
                            ByRef X(,) As Double,
                            ByRef Y(,) As Double,
                            ByRef Z(,) As Double,
                            ByRef v(,) As Double,
                            ByRef U As Vehicle,
                            ByRef LF As Double)


        Dim MyN As Integer = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        Dim P As New PointLoad(MyN, "TEMP")
        Dim LF1 As Double = LF

        MyN = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(MyN) = False Then Exit Sub

        Try
            For K = 0 To U.AxleOffset.GetUpperBound(0)
                Try
                    P.X = U.xA(K, 0, MyN)
                    P.Y = U.yA(K, 0, MyN)
                    P.Z(MyN) = U.zA(K, 0, MyN)
                    P.Pz(MyN) = U.AxleLoad(K) * 0.5
                    P.IsActive(MyN) = True
                    ' A wheel at or below Z(0,0) contributes nothing.
                    If P.Z(MyN) <= Z(0, 0) Then
                        'do nothing
                    Else
                        Call CALC_PointLoadQzArray(MyN, qZ, X, Y, Z, v, P, LF1)
                    End If

                    P.X = U.xA(K, 1, MyN)
                    P.Y = U.yA(K, 1, MyN)
                    P.Z(MyN) = U.zA(K, 1, MyN)
                    P.Pz(MyN) = U.AxleLoad(K) * 0.5
                    If P.Z(MyN) <= Z(0, 0) Then
                        ' Same test for the outer wheel, leaving the axle without calling the
                        ' stress routine.
                        Continue For
                    End If
                    Call CALC_PointLoadQzArray(MyN, qZ, X, Y, Z, v, P, LF1)
                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Vertical stress from one vehicle at a single point. Wraps the point in 1x1 arrays with qZ
    ''' starting at zero, so the result is only this vehicle's contribution.
    ''' </summary>
    Public Function Vehicle_surchargeArrayQZPOINT(ByRef MyN1 As Integer,
                        ByRef X As Double,
                        ByRef Y As Double,
                        ByRef Z As Double,
                        ByRef v As Double,
                        ByRef U As Vehicle,
                        ByRef LF As Double) As Double


        Dim qZ(0, 0) As Double
        Dim X1(0, 0) As Double
        Dim Y1(0, 0) As Double
        Dim Z1(0, 0) As Double
        Dim v1(0, 0) As Double

        X1(0, 0) = X
        Y1(0, 0) = Y
        Z1(0, 0) = Z
        v1(0, 0) = v
        Call Vehicle_surchargeArrayQZ(MyN1, qZ, X1, Y1, Z1, v1, U, LF)
        Return qZ(0, 0)

    End Function


#End Region

#Region "Velocity Surcharges"


#End Region


End Module
End Namespace
