Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Class SlidingSurface

#Region "VARIABLES"

        'Slide surface limitations (x = Slices.Point.X , y=slice.left.Z

        'Slide surface status

        Public MexternalVerticalEndsDR As Double

        'Sum of Driving and resisting forces


        Public SoilNailMobFactor As Double      'Soil Nail mobilization factor

#End Region

#Region "SURFACES PROCEDURES"

        'Copy Sliding Surface s1 to s2
        Public Sub Copy(ByRef s1 As SlidingSurface, ByRef s2 As SlidingSurface)

            Dim Index As Integer
            Dim i As Integer

            ' s2 is ByRef, so when the target is Nothing a fresh instance is created here and the
            ' caller receives it.
            If s2 Is Nothing Then
                s2 = New SlidingSurface
            End If

            ' Scalar results and option flags are copied one by one, so a field added to the class
            ' keeps its default in copies unless it is also assigned here.
            s2.YlimMIN = s1.YlimMIN
            s2.YlimMax = s1.YlimMax
            s2.FSrot = s1.FSrot
            s2.FSrotExists = s1.FSrotExists
            s2.FSx = s1.FSx

            s2.Mexternal = s1.Mexternal


            s2.MexternalLOADS = s1.MexternalLOADS
            s2.MexternalEQK = s1.MexternalEQK

            s2.MexternalWalls = s1.MexternalWalls
            s2.MexternalSupports = s1.MexternalSupports
            s2.MexternalVerticalEndsDR = s1.MexternalVerticalEndsDR
            s2.MexternalVerticalEndsRES = s1.MexternalVerticalEndsRES

            s2.SUM_DE = s1.SUM_DE
            s2.R = s1.R
            s2.Act_Angle = s1.Act_Angle
            s2.Pas_Angle = s1.Pas_Angle
            s2.BLK1 = s1.BLK1
            s2.BLK2 = s1.BLK2
            s2.Zcrack = s1.Zcrack
            s2.TypeDescribe = s1.TypeDescribe
            s2.OptionIncludeWaterOnSides = s1.OptionIncludeWaterOnSides
            s2.OptionIncludeMomentsOnLoads = s1.OptionIncludeMomentsOnLoads
            s2.OptionCalculateExternalMoments = s1.OptionCalculateExternalMoments

            s2.SoilNailMobFactor = s1.SoilNailMobFactor

            'Nail forces
            Try
                ' Index stays -1 when s1 has no nail forces, which sends control to the branch
                ' that clears s2's nail arrays so they cannot keep results from a surface copied
                ' earlier.
                Index = -1
                If s1.NailForces IsNot Nothing Then Index = s1.NailForces.GetUpperBound(0)
            Catch ex As Exception
            End Try

            If Index >= 0 Then
                ' All nail arrays in s2 are sized from s1.NailForces alone, so the other s1 nail
                ' arrays need at least Index+1 entries. NailTC holds five rows per nail, e.g.
                ' Index = 2 gives NailTC(4, 2), a 5 by 3 array.
                ReDim s2.NailForcesMOB(Index)
                ReDim s2.NailForces(Index)
                ReDim s2.NailIint(Index)
                ReDim s2.NailXint(Index)
                ReDim s2.NailZint(Index)
                ReDim s2.NailT(Index)
                ReDim s2.NailTC(4, Index)

                For i = 0 To Index
                    s2.NailForces(i) = s1.NailForces(i)
                    s2.NailForcesMOB(i) = s1.NailForcesMOB(i)
                    s2.NailIint(i) = s1.NailIint(i)
                    s2.NailXint(i) = s1.NailXint(i)
                    s2.NailZint(i) = s1.NailZint(i)
                    s2.NailT(i) = s1.NailT(i)
                    s2.NailTC(0, i) = s1.NailTC(0, i)
                    s2.NailTC(1, i) = s1.NailTC(1, i)
                    s2.NailTC(2, i) = s1.NailTC(2, i)
                    s2.NailTC(3, i) = s1.NailTC(3, i)
                    s2.NailTC(4, i) = s1.NailTC(4, i)
                Next
            Else
                s2.NailForcesMOB = Nothing
                s2.NailForces = Nothing
                s2.NailIint = Nothing
                s2.NailXint = Nothing
                s2.NailZint = Nothing
                s2.NailT = Nothing
                s2.NailTC = Nothing
            End If

            'Soil\Rock Reinforcement shear forces
            Try
                ' Same sizing rule as the nail block: the length of SoilRForces decides the length
                ' of all four reinforcement arrays in s2.
                Index = -1
                If s1.SoilRForces IsNot Nothing Then Index = s1.SoilRForces.GetUpperBound(0)
            Catch ex As Exception
                Index = -1
            End Try

            If Index >= 0 Then
                ReDim s2.SoilRForces(Index)
                ReDim s2.SoilRIint(Index)
                ReDim s2.SoilRXint(Index)
                ReDim s2.SoilRZint(Index)

                For i = 0 To Index
                    s2.SoilRForces(i) = s1.SoilRForces(i)
                    s2.SoilRIint(i) = s1.SoilRIint(i)
                    s2.SoilRXint(i) = s1.SoilRXint(i)
                    s2.SoilRZint(i) = s1.SoilRZint(i)
                Next
            Else
                s2.SoilRForces = Nothing
                s2.SoilRIint = Nothing
                s2.SoilRXint = Nothing
                s2.SoilRZint = Nothing
            End If

            'SoilNailMassLine --- THIS HAS RECURSION, If changes are madae this should be checked for recursive loops
            Try
                ' When s1 has no mass line, s2 keeps its existing line object but its points are
                ' cleared. Otherwise s2 gets its own new SurfaceLine before the copy, so the two
                ' surfaces do not share the line object.
                If s1.SoilNailMassLine Is Nothing Then
                    If s2.SoilNailMassLine IsNot Nothing Then s2.SoilNailMassLine.PT = Nothing
                Else

                    s2.SoilNailMassLine = New SurfaceLine
                    ' SurfaceLine.Copy is called on the source line with source and target passed
                    ' explicitly; any exception it raises is swallowed by the surrounding Try.
                    s1.SoilNailMassLine.Copy(s1.SoilNailMassLine, s2.SoilNailMassLine)
                End If
            Catch ex As Exception
            End Try


        End Sub

        'Copy slope slices of this surface to a surface solution
        Public Sub CopySlicesTo(ByRef s2 As SlidingSurface)

            Dim i As Integer
            Dim Index As Integer

            ' Copies this surface's slices into s2 as new SlopeSlice objects, each built with its
            ' index and then filled by CopyTo. When Slices is Nothing, GetUpperBound throws while
            ' Index is still -1 and the handler sets s2.Slices to Nothing. A failure after sizing
            ' leaves s2 with the array as filled so far.
            Try
                Index = -1
                Index = Slices.GetUpperBound(0)
                ReDim s2.Slices(Index)

                For i = 0 To Index
                    s2.Slices(i) = New SlopeSlice(i)
                    Slices(i).CopyTo(s2.Slices(i))
                Next

            Catch ex As Exception
                If Index < 0 Then
                    Try
                        s2.Slices = Nothing
                    Catch ex2 As Exception
                    End Try
                End If
            End Try


        End Sub

        'Copy slope slices of this surface to a surface solution
        Public Sub CopySlices(ByRef S1 As SlidingSurface, ByRef s2 As SlidingSurface)

            Dim i As Integer
            Dim Index As Integer

            ' Works like CopySlicesTo but reads from S1 instead of the current instance, so any
            ' SlidingSurface can copy slices between two others.
            Try
                Index = -1
                Index = S1.Slices.GetUpperBound(0)
                ReDim s2.Slices(Index)

                For i = 0 To Index
                    s2.Slices(i) = New SlopeSlice(i)
                    S1.Slices(i).CopyTo(s2.Slices(i))
                Next

            Catch ex As Exception
                If Index < 0 Then
                    Try
                        s2.Slices = Nothing
                    Catch ex2 As Exception
                    End Try
                End If
            End Try


        End Sub

        ''' <summary>
        ''' Writes the shear force and intersection data of each reinforcement from surface S into
        ''' DS.SoilReinforcements at stage MyN. An exception, for example from surface arrays
        ''' shorter than the list, ends the loop silently with earlier reinforcements already
        ''' updated.
        ''' </summary>
        Public Sub CopySoilReinfForceToSoilReinfs(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection)
            If DS.SoilReinforcements.Count = 0 Then Exit Sub
            Try
                Dim Index As Integer
                Dim I As Integer
                Index = DS.SoilReinforcements.Count - 1
                For I = 0 To Index
                    DS.SoilReinforcements(I).Fx(MyN) = S.SoilRForces(I)
                    DS.SoilReinforcements(I).XintShear(MyN) = S.SoilRXint(I)
                    DS.SoilReinforcements(I).ZintShear(MyN) = S.SoilRZint(I)
                    DS.SoilReinforcements(I).IintShear(MyN) = S.SoilRIint(I)
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Transfers nail results of surface S into DS.SoilNails at stage MyN. It uses the same
        ''' index pairing and stops silently on an exception, as the reinforcement routine does.
        ''' </summary>
        Public Sub CopySoilNailForceToSoilNails(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection)
            If DS.SoilNails.Count = 0 Then Exit Sub
            Try
                Dim Index As Integer
                Dim I As Integer
                Index = DS.SoilNails.Count - 1

                ' When DS.UseFE is set, the nail axial force Fx is left unchanged and only the
                ' intersection, shear and Tc values come from the surface.
                If DS.UseFE = False Then
                    For I = 0 To Index
                        DS.SoilNails(I).Fx(MyN) = S.NailForces(I)
                    Next
                End If

                For I = 0 To Index
                    DS.SoilNails(I).XintShear(MyN) = S.NailXint(I)
                    DS.SoilNails(I).ZintShear(MyN) = S.NailZint(I)
                    DS.SoilNails(I).IintShear(MyN) = S.NailIint(I)
                    DS.SoilNails(I).Tshear(MyN) = S.NailT(I)
                    DS.SoilNails(I).Tc(0, MyN) = S.NailTC(0, I)
                    DS.SoilNails(I).Tc(1, MyN) = S.NailTC(1, I)
                    DS.SoilNails(I).Tc(2, MyN) = S.NailTC(2, I)
                    DS.SoilNails(I).Tc(3, MyN) = S.NailTC(3, I)
                    DS.SoilNails(I).Tc(4, MyN) = S.NailTC(4, I)
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Fills a string grid with one row per quantity (rows 0 to 20) and one column per slice.
        ''' Column 0 holds names, column 1 holds units, and columns 2 onward hold slices nn1 to nn2.
        ''' </summary>
        Public Function GenerateSlopeSliceTable(ByRef TableS(,) As String _
            , ByRef SL As SlidingSurface, ByRef SLP As SlopePoint, ByVal MyN As Integer, ByRef nn1 As Integer _
           , ByRef nn2 As Integer, ByRef DS As DesignSection) As Integer


            Dim i, j As Integer
            Dim M As Integer
            Dim j2Max, nSlices As Integer

            'Max number of Items 
            M = 20
            ' M is the last row index; Math.Min leaves it at 20, matching the 21 rows labelled
            ' below.
            M = Math.Min(M, 21)
            ' Column upper bound is the smaller of the last slice index and nn2 - nn1, plus 2 for
            ' the name and unit columns. E.g. nn1 = 3, nn2 = 7 on 10 slices gives Math.Min(9, 4) +
            ' 2 = 6, so slices 3..7 land in columns 2..6.
            nSlices = Math.Min(SL.Slices.GetUpperBound(0), nn2 - nn1) + 2
            ReDim TableS(M, nSlices)

            TableS(0, 0) = "Slice"
            TableS(1, 0) = "x1"
            TableS(2, 0) = "ZsL"
            TableS(3, 0) = "ZtL"
            TableS(4, 0) = "x2"
            TableS(5, 0) = "ZsR"
            TableS(6, 0) = "ZtR"
            TableS(7, 0) = "DL"
            TableS(8, 0) = "an"
            TableS(9, 0) = "Fr"
            TableS(10, 0) = "c"
            TableS(11, 0) = "Wn"
            TableS(12, 0) = "ubL"
            TableS(13, 0) = "ubR"
            TableS(14, 0) = "tBase"
            TableS(15, 0) = "Nr"
            TableS(16, 0) = "EiL"
            TableS(17, 0) = "EiR"
            TableS(18, 0) = "TL"
            TableS(19, 0) = "TR"
            TableS(20, 0) = "UbF"

            TableS(0, 1) = "No."
            TableS(8, 1) = "deg"
            TableS(9, 1) = "deg"
            ' Rows 1 to 7 take the length unit; rows 11 to 20 are then set to force per length by
            ' the next loop.
            For i = 1 To 7
                TableS(i, 1) = DS.ProjectInfo.UnitL
            Next i
            TableS(10, 1) = DS.ProjectInfo.UnitS
            For i = 11 To 20
                TableS(i, 1) = DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
            Next
            ' These overwrite the force per length unit written by the previous loop, so they must
            ' stay after it.
            TableS(12, 1) = DS.ProjectInfo.UnitS
            TableS(13, 1) = DS.ProjectInfo.UnitS

            j = 2
            Dim p As Integer

            ' Slice i goes to column i - nn1 + 2. Geometry and strength are rounded to 2 decimals
            ' and forces to 1, then stored as text through implicit conversion.
            For i = nn1 To nn2
                p = p + 1
                TableS(0, j) = i

                TableS(1, j) = Math.Round(SL.Slices(i).Xs1, 2)
                TableS(2, j) = Math.Round(SL.Slices(i).Zs1, 2)
                TableS(3, j) = Math.Round(SL.Slices(i).ZT1, 2)

                TableS(4, j) = Math.Round(SL.Slices(i).Xs2, 2)
                TableS(5, j) = Math.Round(SL.Slices(i).Zs2, 2)
                TableS(6, j) = Math.Round(SL.Slices(i).ZT2, 2)

                TableS(7, j) = Math.Round(SL.Slices(i).L, 2)
                ' an and FR are held in radians and shown in degrees, e.g. 0.5236 rad becomes 30.
                TableS(8, j) = Math.Round(SL.Slices(i).an * 180 / Math.PI, 2)
                TableS(9, j) = Math.Round(SL.Slices(i).FR * 180 / Math.PI, 2)
                TableS(10, j) = Math.Round(SL.Slices(i).c, 2)

                TableS(11, j) = Math.Round(SL.Slices(i).Wn, 1)

                TableS(12, j) = Math.Round(SL.Slices(i).ubL, 1)
                TableS(13, j) = Math.Round(SL.Slices(i).ubR, 1)
                TableS(14, j) = Math.Round(SL.Slices(i).tB, 1)

                TableS(15, j) = Math.Round(SL.Slices(i).N, 1)

                TableS(16, j) = Math.Round(SL.Slices(i).EiL, 1)
                TableS(17, j) = Math.Round(SL.Slices(i).EiR, 1)
                TableS(18, j) = Math.Round(SL.Slices(i).TL, 1)
                TableS(19, j) = Math.Round(SL.Slices(i).TR, 1)
                TableS(20, j) = Math.Round(SL.Slices(i).UbF, 1)
                j = j + 1
            Next

            'Make any blanks insert Not applicable into the cell
            j2Max = nSlices
            ' Any cell still empty in rows 1 to M, across columns 0 to nSlices, is set to N/CC;
            ' row 0 is not checked.
            For j = 1 To M
                For j2 = 0 To j2Max
                    If TableS(j, j2) = "" Then TableS(j, j2) = "N/CC"
                Next
            Next

        End Function

        ''' <summary>
        ''' Returns the factor for line load MyIndex at stage MyN1 and logs how it was chosen. An
        ''' explicit behaviour in the active load combination wins. Otherwise automatic rules choose
        ''' between the unfavourable LoadFacLine_U and the favourable LoadFacLine_F, and the choice
        ''' may finally be divided by StandardFactor.
        ''' </summary>
        Public Function LoadFactorSlope_LineLoad(ByRef MyN1 As Integer, ByRef MyL As LineLoad, ByRef MyIndex As Integer _
                                                , ByRef DS As DesignSection, ByRef SoilCode_Use As Boolean _
                                                , ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String _
                                                , ByRef DR_Side As Integer _
                                                , ByRef UseStandardFactorB As Boolean _
                                                , ByRef StandardFactor As Double, ByRef Xcheck As Double, ByRef Zcheck As Double) As Double


            'Determines the load factor of the line load when resistance reduction loadings
            Dim EchoString1 As String = ""

            'load combinations
            Dim LoadCase As Integer = -1

            'Load Factor for soil and water determined in limit equ input
            Dim LoadFacLine_U As Double = 1
            ' Both factors start at 1, so without a soil code every automatic branch yields 1
            ' before standardising.
            Dim LoadFacLine_F As Double = 1
            Dim Loadfactor As Double = 1
            Dim IsFavorable As Boolean = False
            Dim Xout As Double
            Dim Calc As Double
            Dim nSlice As Integer
            Dim LoadDescribe As String

            'Max Number of Given stage cases() 
            nSlice = MyN1
            ' The stage index is clamped to the upper bound of IsActive, and that clamped index is
            ' used to read Z, Px and Pz, so stages past the last stored one reuse its values.
            nSlice = Math.Min(nSlice, MyL.IsActive.GetUpperBound(0))

            LoadDescribe = LoadType.LoadType_Describe(MyL.Type)

            EchoString1 += vbCrLf
            EchoString1 += "* Stage: " & MyN1 & ", examine Line load " & MyIndex _
               & " at Elev. " & Math.Round(MyL.Z(nSlice), 3) _
               & ", Px = " & Math.Round(MyL.Px(nSlice), 3) _
               & ", Pz= " & Math.Round(MyL.Pz(nSlice), 3) & vbCrLf


            'Find the variables load factors for this kind of load and location
            'based on the code used (USER load case is always 1 and the last input is the last case)

            If SoilCode_Use Then
                'determine user code criteria
                IsFavorable = True
                ' With a soil code, SetSoilCaseLoadFactors fills LoadFacLine_U and LoadFacLine_F
                ' for this load type from case SoilCase1 of the user code.
                SetSoilCaseLoadFactors(MyL.Type, tempUserCode.S(SoilCase1), LoadFacLine_U, LoadFacLine_F, False, False)
            Else
                'Determine favoriable and unfavorable load factors from input
                LoadFacLine_U = 1

            End If

            ' Default result, kept when no later branch overrides it. For example, a load with Px
            ' = 0 and Pz = 0 with the excavation on the left keeps this value.
            Loadfactor = LoadFacLine_U  'Use unfavorable load factors if no soil code load factors exist

            'Determine if we have combination factors and these factors are different
            '-----------------------------------------------------------------------
            If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
                Try

                    ' A combination index past the last defined combination, or an exception such
                    ' as MyIndex outside LineLoadFactors, falls through to the automatic rules
                    ' with a note in the log.
                    Dim LoadCaseMAX As Integer = LoadCombinations.GetUpperBound(0)
                    LoadCase = DS.LoadCombinationIndex

                    If LoadCase > LoadCaseMAX Then
                        EchoString1 += "* Load combination " & DS.LoadCombinationIndex & " does not exist, combinations available are " & LoadCaseMAX & vbCrLf
                        EchoString1 += "* Normal load factors used, with automatic selection." & vbCrLf
                        GoTo SkipCombinationCase

                    End If

                    ' Behave -1, 0 and 1 fix the factor and jump past the automatic rules; 2 and
                    ' any other value continue at SkipCombinationCase.
                    Select Case LoadCombinations(LoadCase).LineLoadFactors(MyIndex).Behave
                        Case -1 '(Ignore) Load is ignored
                            Loadfactor = 0
                            EchoString1 += "*Load is ignored in load combination " & LoadCase & ". LF= 0" & vbCrLf
                            GoTo SkipLoadTables
                        Case 0 '(U) Load is treated as unfavorable
                            Loadfactor = LoadFacLine_U
                            EchoString1 += "* Load is treated as unfavorable" & LoadDescribe & " in load combination " & LoadCase & ". LF= " & Loadfactor & vbCrLf
                            GoTo SkipLoadTables
                        Case 1 '(F)            load is treated as favorable
                            Loadfactor = LoadFacLine_F
                            EchoString1 += "* Load is treated as favorable " & LoadDescribe & " in load combination " & LoadCase & ". LF= " & Loadfactor & vbCrLf
                            GoTo SkipLoadTables

                        Case 2 '(A) Automatic selection
                            EchoString1 += "* Load is treated automatically in load combination " & LoadCase & "." & vbCrLf
                            GoTo SkipCombinationCase
                    End Select
                Catch ex As Exception
                    EchoString1 += "* Load combination " & DS.LoadCombinationIndex & " does not exist." & vbCrLf
                    EchoString1 += "* Normal load factors used, with automatic selection." & vbCrLf
                End Try
            End If

SkipCombinationCase:

            If MyL.IsOnWall Then
                EchoString1 += "* load is on wall" & vbCrLf
            End If

            ' Loads on a wall or with no vertical component are judged by the sign of Px alone. A
            ' DR_Side of zero or less is treated as an excavation on the right.
            If MyL.IsOnWall OrElse MyL.Pz(nSlice) = 0 Then
                'Do logic for horizontal loading for soil code
                If DR_Side <= 0 Then
                    'Excavation on the right
                    If MyL.Px(nSlice) >= 0 Then
                        'Loading pushing to the right, Driving
                        Loadfactor = LoadFacLine_U
                        EchoString1 += "* Auto Procedure: Excavation on the right, load is pushing to the right. Load is treated as unfavorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                    ElseIf MyL.Px(nSlice) < 0 Then
                        'Loading pushing to the left, resisting
                        Loadfactor = LoadFacLine_F
                        EchoString1 += "* Auto Procedure: Excavation on the right, load is pushing to the left. Load is treated as favorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                    End If


                Else
                    'Excavation on the left
                    If MyL.Px(nSlice) > 0 Then
                        'Loading pushing to the left, resisting
                        Loadfactor = LoadFacLine_F
                        EchoString1 += "* Auto Procedure: Excavation on the left, load is pushing to the left. Load is treated as favorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                    ElseIf MyL.Px(nSlice) < 0 Then
                        'Loading pushing to the right, Driving
                        Loadfactor = LoadFacLine_U
                        EchoString1 += "* Auto Procedure: Excavation on the left, load is pushing to the right. Load is treated as unfavorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                    End If

                End If

            Else


                ' Purely vertical loads are judged by X against Xcheck. With the excavation on the
                ' right, X <= Xcheck is unfavourable; with it on the left, X <= Xcheck is
                ' favourable. A load exactly at Xcheck counts as on the left.
                If MyL.Px(nSlice) = 0 Then
                    'Load is only vertical

                    Xout = Xcheck

                    If DR_Side <= 0 Then
                        'Excavation on the right

                        'Xcheck = the point which crosses the sliding surface from 
                        'Check if point is on right of the sliding surface intersection xcheck
                        If MyL.X <= Xout Then
                            'Left Side is Unfavorable
                            Loadfactor = LoadFacLine_U
                            EchoString1 += "* Auto Procedure: Excavation on the right, load is on left side. Load is treated as unfavorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                        Else
                            'Right Side is Favorable
                            Loadfactor = LoadFacLine_F
                            EchoString1 += "* Auto Procedure: Excavation on the right, load is on right. Load is treated as favorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                        End If

                    Else
                        'Excavation on the left

                        If MyL.X <= Xout Then
                            'Left Side is Favorable
                            Loadfactor = LoadFacLine_F
                            EchoString1 += "* Auto Procedure: Excavation on the left, load is on left side. Load is treated as favorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                        Else
                            'Right Side is Unfavorable
                            Loadfactor = LoadFacLine_U
                            EchoString1 += "* Auto Procedure: Excavation on the left, load is on right side. Load is treated as unfavorable" & LoadDescribe & " LF=" & Loadfactor & vbCrLf
                        End If

                    End If

                ElseIf MyL.Px(nSlice) <> 0 And MyL.Pz(nSlice) <> 0 Then
                    'In this case Px and Pz are not zero
                    'Calculate the moment on the crack and check the sign then see if driving or resisting
                    Calc = (Xcheck - MyL.X) * MyL.Px(nSlice) + (Zcheck - MyL.Z(nSlice)) * MyL.Pz(nSlice)
                    'Reverse sign for right side triangles
                    Calc *= DR_Side

                    ' Zero counts as driving, so a DR_Side of 0, which makes Calc zero, always
                    ' selects the unfavourable factor.
                    If Calc <= 0 Then
                        'Driving, Multiply PL by LF
                        Loadfactor = LoadFacLine_U
                    Else
                        'Resisting, Divide PL By LF
                        Loadfactor = LoadFacLine_F
                    End If

                End If


            End If

SkipLoadTables:
            ' Divides the chosen factor by a base factor, e.g. 1.5 / 1.25 = 1.2. This also applies
            ' to factors fixed by a load combination, including 0 for an ignored load.
            If UseStandardFactorB = True Then
                Calc = Loadfactor
                Loadfactor = Loadfactor / StandardFactor
                EchoString1 += "* Load factors standardized by LF= LFbase / LFstandard = " & Math.Round(Calc, 3) & "/" & Math.Round(StandardFactor, 3) & "= " & Math.Round(Loadfactor, 3) & vbCrLf

            End If

            EchoString1 = EchoString1 & "***** END determination of load factors for line load " & MyIndex & vbCrLf & vbCrLf


            ' EchoString is ByRef, so each call appends its own block to the caller's log instead
            ' of replacing it.
            EchoString &= EchoString1

            Return Loadfactor

        End Function

#End Region

    End Class

End Module
End Namespace
