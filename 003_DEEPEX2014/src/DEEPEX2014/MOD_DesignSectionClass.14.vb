' Builds the report text for a design section: driving and resisting pressure settings for one
' stage, MSE reinforcement factors, and a table of wave overtopping results. It also provides two
' helpers, one that ranks walls by their effective top elevation and one that returns the ground
' surface slope between two X positions. Each report function reads the stage passed in, along
' with wall data in Staging, Supports, MyWall and ProjectInfo. It returns text lines or a string
' table and changes none of that state. The functions do not depend on each other, so they can be
' called in any order.
Imports DEEPEX2014
Imports GeometryLibNet.Mod_GeoRotations

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection

        ''' <summary>
        ''' Generate a list of applied driving pressure settings as list of strings.
        ''' </summary>
        '''
        ''' <param name="ST">The stage.</param>
        ''' <param name="iW">The index of the wall.</param>
        ''' <param name="MyI">The project information file.</param>
        ''' <param name="MyN">The number of the stage.</param>
        ''' <returns>List of driving pressure settings as List(Of String).</returns>
        Public Function Generate_LEM_DrivingPressureMethods(ByRef ST As MOD_StageClass.Stage, ByRef iW As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyN As Integer) As List(Of String)

            'Create list of strings.
            Dim ItemList As New List(Of String)

            '*******************************************************************
            'Report on apparent pressure settings, if used
            '*******************************************************************
            If ST.MinPressureOpts.Type > 0 Then


                ' These lines are written only when the minimum pressure option type is above
                ' zero. Both texts come from the option object, and the method text is formatted
                ' using the project information passed in.
                ItemList.Add("Minimum lateral soil pressure considered " & ST.MinPressureOpts.ReturnTitleDescribeString())
                ItemList.Add("Minimum lateral soil pressure method: " & ST.MinPressureOpts.ReturnDescribeString(MyI))

            End If


            '***********************************************************
            'Depending on driving pressure option.
            Select Case ST.Drive_PressureMethod

                ' Each driving pressure code adds its own lines. A code with no matching Case adds
                ' nothing here, and the wall friction, below grade and adhesion sections further
                ' down are still reported.
                Case 0

                    'Active pressures.
                    ItemList.Add("Driving pressures considered with active earth pressures.")

                Case 8

                    ' The ratio places the pressure between active and at-rest. With Drive_KaKoRat
                    ' 0.25 the line reads "Ka + 0.25(Ko-Ka)", so a ratio of 0 means pure Ka and a
                    ' ratio of 1 means Ko.
                    ItemList.Add("Driving pressures set as: Ka + " & Math.Round(ST.Drive_KaKoRat, 3) & "(Ko-Ka)")

                Case 9

                    ' Code 9 scales Ka by Drive_Ka_Mult. Code 3 uses the same field as its thrust
                    ' factor Km.
                    ItemList.Add("Driving pressures set as Ka x " & Math.Round(ST.Drive_Ka_Mult, 3))

                Case 3

                    ' The trapezoid is described in one of two ways. Without the H definition
                    ' flag, it is active thrust scaled by Km. With the flag set, it is a peak
                    ' pressure equal to Drive_TwoStep_RM1 times the excavation height.
                    If ST.Drive_KaTrap_UseHdefinition = False Then

                        ItemList.Add("Driving pressures set as trapezoidal from active thrust times factor Km= " & Math.Round(ST.Drive_Ka_Mult, 3) & ".")

                    Else

                        ItemList.Add("Driving pressures set as trapezoidal with max. apparent pressure p=" & Math.Round(ST.Drive_TwoStep_RM1, 5) & " Hexc " & ProjectInfo.UnitS)

                    End If

                    ' Both triangle heights are printed as percentages of the excavation height
                    ' with one decimal, so 20.04 prints as 20 and 15.26 prints as 15.3.
                    ItemList.Add("Top triangular pressure portion set as Htr.top= " & Math.Round(ST.Drive_Ka_Htri, 1) & "% Hexc.")
                    ItemList.Add("Bottom triangular pressure portion set as Htr.bot= " & Math.Round(ST.Drive_Ka_HtriBot, 1) & "% Hexc.")

                Case 15

                    ' Code 15 writes fixed text only and reads no stage values.
                    ItemList.Add("Driving pressures calculated with Chicago Transit Authority apparent pressure approach, Figure 5-4.")

                    ItemList.Add("Minimum active pressures set to 30 x depth (psf) above the water table.")

                    ItemList.Add("Total apparent force set to 1.4 x active thrust.")

                Case 6

                    ItemList.Add("Driving pressures calculated with FHWA GEC-4 apparent pressure approach.")

                    If ST.Drive_KaTrap_UseHdefinition = False Then
                        ItemList.Add("Total apparent thrust from active times Km= " & Math.Round(ST.Drive_Ka_Mult, 3))
                        ' The clay factor m comes from the stage's mClay, rounded to three places.
                        ' Codes 14 and 2 print the same line.
                        ItemList.Add("Undrained stiff clay pressure set as p= m " & GREEK_GAMMA & " Hexc, with m=" & Math.Round(ST.mClay, 3) & " (typical range 0.2 to 0.4)")
                    Else
                        ItemList.Add("Driving pressures set as trapezoidal with max. apparent pressure p=" & Math.Round(ST.Drive_TwoStep_RM1, 5) & " Hexc " & ProjectInfo.UnitS)
                    End If
                Case 14

                    ItemList.Add("Driving pressures calculated with AASHTO 2017, Guide Design Specifications for Bridge Temporary works, apparent pressure approach.")
                    ' For this code Km is a fixed constant, not a stage value, so the line always
                    ' shows 1.333 after rounding to three places.
                    ItemList.Add("Total apparent thrust from active times Km= " & Math.Round(1.3333, 3))
                    ItemList.Add("Undrained stiff clay pressure set as p= m " & GREEK_GAMMA & " Hexc, with m=" & Math.Round(ST.mClay, 3) & " (typical range 0.2 to 0.4)")

                Case 10

                    ItemList.Add("Driving pressures set according to German EAB approach, depending on wall and support types.")

                    ' The mix line is written only when the adaptive method is 3. The two
                    ' coefficients always sum to one: a ratio of 0.3 prints "0.7σ.Ka + 0.3σ.Ko".
                    If ST.Drive_AdaptiveApparent_PressureMethod = 3 Then
                        ItemList.Add("EAB pressures set as q= " & Math.Round(1 - ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & Math.Round(ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko")
                    End If

                Case 11

                    ItemList.Add("Driving pressures set according to WMATA Adjacent Construction Manual 2015 approach.")

                Case 17

                    ' Only MSE methods 0 and 1 set this flag. Only then are the envelope factors
                    ' below listed; methods 2 and 3 report just their title line.
                    Dim HasCoherentMethod As Boolean = False

                    Select Case ST.MSE_REINF_METHOD
                        Case 0
                            ItemList.Add("Driving pressures for MSE wall with coherent method for stiff reinforcements and stiffness method otherwise per AASHTO.")
                            HasCoherentMethod = True
                        Case 1
                            ItemList.Add("Driving pressures for MSE wall with coherent method for all reinforcements.")
                            HasCoherentMethod = True
                        Case 2
                            ItemList.Add("Driving pressures for MSE wall with AASHTO LRFD 9th stiffness method.")
                        Case 3
                            ItemList.Add("Driving pressures for MSE wall with Allen 2015, 2018 stiffness method.")
                    End Select

                    If HasCoherentMethod = True Then
                        ' Supports of type 8 are collected first. Each one is classed as a wire
                        ' grid or a strip by the SteelStrips entry its Index points to, so one
                        ' wall can report both envelopes.
                        Dim ListOfSteel As New List(Of Integer)
                        ListOfSteel.Add(8)
                        Dim SNstrips As New List(Of Integer)
                        SNstrips = ReturnSupportList(iW, ListOfSteel, MyN, True, False, ST.DR_Side)
                        If SNstrips.Count > 0 Then
                            Dim HasStrips As Boolean = False
                            Dim HasGrid As Boolean = False
                            For Each nn In SNstrips
                                ' If the lookup for one support throws, both flags stay as they
                                ' were and the loop moves on to the next support.
                                Try
                                    If Project3D.SteelStrips(Supports(nn).Index).Is_SteelGrid = True Then
                                        HasGrid = True
                                    Else
                                        HasStrips = True
                                    End If
                                Catch ex As Exception

                                End Try

                            Next
                            If HasStrips = True Then
                                ItemList.Add("MSE generic pressure factors for steel strips:")

                                ItemList.Add("   Factor on Ko at top= " & Math.Round(ST.MSEenvelope_Strips.TopFactorOnKo, 3))

                                ' The length unit string is appended directly after the rounded
                                ' depth, with no space between them.
                                ItemList.Add("   Depth to Ka= " & Math.Round(ST.MSEenvelope_Strips.DepthToKa, 3) & MyI.UnitL)

                                ItemList.Add("   Factor on Ka= " & Math.Round(ST.MSEenvelope_Strips.FactorOnKa, 3))
                            End If
                            If HasGrid = True Then
                                ItemList.Add("MSE generic pressure factors for steel wire grids:")

                                ItemList.Add("   Factor on Ko at top= " & Math.Round(ST.MSEenvelope_WireGrids.TopFactorOnKo, 3))

                                ItemList.Add("   Depth to Ka= " & Math.Round(ST.MSEenvelope_WireGrids.DepthToKa, 3) & MyI.UnitL)

                                ItemList.Add("   Factor on Ka= " & Math.Round(ST.MSEenvelope_WireGrids.FactorOnKa, 3))
                            End If
                        End If

                        ' The same list object is refilled with types 10 and 9 for a second query.
                        ' Supports of those types share the generic envelope, and the new result
                        ' replaces SNstrips.
                        ListOfSteel.Clear()
                        ListOfSteel.Add(10)
                        ListOfSteel.Add(9)
                        SNstrips = ReturnSupportList(iW, ListOfSteel, MyN, True, False, ST.DR_Side)
                        If SNstrips.Count > 0 Then
                            ItemList.Add("MSE generic pressure factors for geotextiles and geogrids:")

                            ItemList.Add("   Factor on Ko at top= " & Math.Round(ST.MSEenvelope_Generic.TopFactorOnKo, 3))

                            ItemList.Add("   Depth to Ka= " & Math.Round(ST.MSEenvelope_Generic.DepthToKa, 3) & MyI.UnitL)

                            ItemList.Add("   Factor on Ka= " & Math.Round(ST.MSEenvelope_Generic.FactorOnKa, 3))
                        End If
                    End If


                Case 13
                    ItemList.Add("Driving pressures set according to New York City DEP 2007 method.")

                Case 1

                    ItemList.Add("Driving pressures set as at-rest (Ko)")

                Case 2

                    ItemList.Add("Driving pressures set as apparent with Peck 1969 approach.")
                    ItemList.Add("Undrained stiff clay pressure set as p= m " & GREEK_GAMMA & " Hexc, with m=" & Math.Round(ST.mClay, 3) & " (typical range 0.2 to 0.4)")

                Case 5

                    ItemList.Add("Apparent pressures defined with two step rectangular method:")
                    ' The two factors give pressures proportional to H: RM1 applies above the
                    ' water table and RM2 below it, each rounded to three places.
                    ItemList.Add("q.1= RM1 x H = " & Math.Round(ST.Drive_TwoStep_RM1, 3) & "x H, above the water table.")
                    ItemList.Add("q.2= RM2 x H = " & Math.Round(ST.Drive_TwoStep_RM2, 3) & "x H, below the water table.")

                Case 4

                    ItemList.Add("User defined lateral soil pressures are assumed:")
                    ' Each elevation in DR_PRESS.Y is paired with the pressure at the same index
                    ' in DR_PRESS.P, so P must have at least as many entries as Y. If Y is
                    ' missing, only the header line appears. Pressures are rounded to one more
                    ' place than RoundF.
                    If ST.DR_PRESS.Y IsNot Nothing Then
                        Dim NV As Integer = ST.DR_PRESS.Y.GetUpperBound(0)
                        For F_Index = 0 To NV
                            ItemList.Add("EL. " & Math.Round(ST.DR_PRESS.Y(F_Index), 3) & ProjectInfo.UnitL & ", " & GREEK_Sigma & ".h = " & Math.Round(ST.DR_PRESS.P(F_Index), ProjectInfo.RoundF + 1))
                        Next
                    End If

                Case 7

                    ItemList.Add("Driving soil pressures set with adaptive apparent pressure approach:")

                    ' Two separate choices are reported: how the total thrust is found and how the
                    ' triangle heights are measured. A code outside the listed values leaves out
                    ' its line but keeps the other lines.
                    Select Case ST.Drive_AdaptiveApparent_PressureMethod
                        Case 0
                            ItemList.Add("From total active thrust times x " & Math.Round(ST.Drive_AdaptiveApparent_mKa, 3) & " redistributed as a trapezoid.")
                        Case 1
                            ItemList.Add("From q = m x Hexc, where m is defined for each soil type above and below the water table.")
                        Case 2
                            ' The thrust coefficient multiplies H squared and keeps four decimals,
                            ' for example F.app= 0.0125H^2.
                            ItemList.Add("Where total apparent thrust is set as F.app= " & Math.Round(ST.Drive_AdaptiveApparent_mHthrust, 4) & "H^2.")
                        Case 3
                            ItemList.Add("Total apparent thrust set as F.app= " & Math.Round(1 - ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & Math.Round(ST.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko")
                    End Select

                    ItemList.Add("Trapezoidal lateral soil pressure shape set with top and bottom triangular portions as:")
                    ' With type 0, both heights are fractions of the excavation height. With type
                    ' 1, they are fractions of the clear heights above the upper support and below
                    ' the lowest support.
                    Select Case ST.Drive_AdaptiveApparent_HtriangType
                        Case 0
                            ItemList.Add("H.top: " & Math.Round(ST.Drive_AdaptiveApparent_HsupTop, 3) & " Hexc")

                            ItemList.Add("H.bottom: " & Math.Round(ST.Drive_AdaptiveApparent_HsupBot, 3) & " Hexc")
                        Case 1
                            ItemList.Add("H.top: " & Math.Round(ST.Drive_AdaptiveApparent_HsupTop, 3) & " Hsup.upper (clear height to top of wall from upper support)")
                            ItemList.Add("H.bottom: " & Math.Round(ST.Drive_AdaptiveApparent_HsupBot, 3) & " Hsup.lowest (clear height to subgrade from lowest support)")
                    End Select


                Case 16

                    ' Code 16 writes fixed text with fixed triangle heights and reads no stage
                    ' values.
                    ItemList.Add("Schnabel 1982 apparent pressures assumed with q = 25 Hexc in psf (where Hexc is in feet)")
                    ItemList.Add("H.top = 0.2 Hexc")
                    ItemList.Add("H.bottom =  0.2 Hexc")

            End Select

            '*******************************************************************
            'Below grade setting, only if option 2,3, selected.
            '*******************************************************************
            If ST.UseWallFRA = True Then
                ' The Coulomb wall friction note does not depend on the driving method. It is
                ' written whenever UseWallFRA is set.
                ItemList.Add("Active earth pressures consider wall friction according to Coulomb.")
            End If

            ' Below-subgrade pressures are reported only for codes 2, 3 and 4. Any other value
            ' adds no lines.
            Select Case ST.DriveType_PressuresBelowGrade
                Case 2
                    ItemList.Add("Active lateral soil pressures assumed below subgrade on retained side.")
                Case 3
                    ItemList.Add("Lateral soil pressures assumed below subgrade assumed as:")
                    ' The start pressure at excavation level is shown either as a multiple mH of
                    ' the excavation height, when UseH is set, or as a fixed PressureStart in
                    ' stress units.
                    If ST.Drive_ActiveSlopeSettingsBelowGrade.UseH = True Then
                        ItemList.Add("At excavation level active press. Pao =" & Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.mH, 3) & " x Hexc (" & ProjectInfo.UnitS & ")")
                    Else
                        ItemList.Add("At excavation level active press. Pao =" & Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 3) & ProjectInfo.UnitS)
                    End If
                    ' Slopes are printed as force per cubed length, built from the unit strings
                    ' plus a literal "3".
                    ItemList.Add("Active pressure slope above groundwater ma1 = " & Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope, 3) & ProjectInfo.UnitF & "/" & ProjectInfo.UnitL & "3")
                    ItemList.Add("Active pressure slope below groundwater ma2=" & Math.Round(ST.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT, 3) & ProjectInfo.UnitF & "/" & ProjectInfo.UnitL & "3")
                Case 4
                    ItemList.Add("Lateral soil pressures on driving side below excavation set with NYC DEP approach.")
            End Select

            '*****************************************************************
            If Staging(iW).MyWall.adhesionPerSu > 0 Then
                ' Adhesion is reported only when the wall's percentage is positive and the stage's
                ' UseWallKaC flag is set.
                If ST.UseWallKaC = True Then
                    ItemList.Add("Vertical adhesion considered in active pressure calculations:")
                    ItemList.Add("Vert. adhesion Su(%) = " & Math.Round(Staging(iW).MyWall.adhesionPerSu, 3) & "%")
                    ' KaC = 2√(1 + adhesion/100). For 50% adhesion this gives 2√1.5 ≈ 2.449. A
                    ' value of zero never reaches this line because of the check above.
                    ItemList.Add("KaC= " & Math.Round(2 * Math.Sqrt(1 + Staging(iW).MyWall.adhesionPerSu / 100), 3))
                End If
            End If

            '*********************************************************************************************************************
            'Return string list of parameters.
            Return ItemList

        End Function

        ''' <summary>
        ''' Generate a list of resisting pressures and settings as list of strings.
        ''' </summary>
        ''' <param name="ST">The stage.</param>
        ''' <param name="iW">The index of the wall.</param>
        ''' <returns>List(Of String).</returns>
        Public Function Generate_LEM_ResistingPressureList(ByRef ST As MOD_StageClass.Stage, ByRef iW As Integer) As List(Of String)

            Dim ItemList As New List(Of String)

            ' IsPassive starts False and is set only by codes 1 and 3, the two passive methods.
            Dim IsPassive As Boolean

            '*********************************************************************************************************************
            'Resisting pressures.
            Select Case ST.Resist_PressureMethod

                Case 0
                    ItemList.Add("Resisting pressures set as at-rest (Ko).")
                Case 2
                    ' Code 2 scales Ko by Resist_Ko_M, so a value of 0.5 prints "Ko x 0.5".
                    ItemList.Add("Resisting pressures set as Ko x " & Math.Round(ST.Resist_Ko_M, 3))
                Case 1
                    IsPassive = True
                    ItemList.Add("Resisting pressures set as passive (Kp).")
                    If ST.UseWallFRP = True Then
                        ItemList.Add("Wall friction on passive side included with " & ST.ReturnKpShortString)
                    End If
                Case 3
                    IsPassive = True
                    ' Code 3 divides Kp by Resist_KpDIV, so a value of 1.5 prints "Kp/1.5". The
                    ' wall friction note follows the same rule as code 1.
                    ItemList.Add("Resisting pressures set as passive Kp/" & Math.Round(ST.Resist_KpDIV, 3))
                    If ST.UseWallFRP = True Then
                        ItemList.Add("Wall friction on passive side included with " & ST.ReturnKpShortString)
                    End If
                Case 5
                    ItemList.Add("Resisting pressures set with user defined slopes and start pressure:")
                    ' Code 5 starts at DepthToStart below subgrade with pressure po. It then uses
                    ' two slopes, one above the water table and one below it, in force per cubed
                    ' length.
                    ItemList.Add("Resisting pressures start from " & Math.Round(ST.RES_PassiveSlopeSettings.DepthToStart, 3) & ProjectInfo.UnitL & " below subgrade.")
                    ItemList.Add("Using a starting resisting pressure po= " & Math.Round(ST.RES_PassiveSlopeSettings.PressureStart, 3) & ProjectInfo.UnitS)
                    ItemList.Add("Passive slope above water m1= " & Math.Round(ST.RES_PassiveSlopeSettings.PassiveSlope, 3) & ProjectInfo.UnitF & "/" & ProjectInfo.UnitL & "3")
                    ItemList.Add("Passive slope below water m2= " & Math.Round(ST.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT, 3) & ProjectInfo.UnitF & "/" & ProjectInfo.UnitL & "3")
                Case 4
                    ItemList.Add("User defined resisting soil pressures are assumed with:")
                    ' Here the loop bound comes from RES_PRESS.P while Y is read at the same
                    ' index, so Y must have at least as many entries as P. If P is missing, only
                    ' the header line appears.
                    If ST.RES_PRESS.P IsNot Nothing Then
                        Dim NV As Integer = ST.RES_PRESS.P.GetUpperBound(0)
                        For F_Index = 0 To NV
                            ItemList.Add("EL. " & Math.Round(ST.RES_PRESS.Y(F_Index), 3) & ProjectInfo.UnitL & ", " & Math.Round(ST.RES_PRESS.P(F_Index), ProjectInfo.RoundF + 1) & ProjectInfo.UnitS)
                        Next
                    End If
            End Select

            '***********************************************************************************************
            If ST.Resist_IgnorePassiveForEmbedmentDepth = True Then
                ' The ignored zone is measured downward from excavation subgrade by
                ' Resist_IgnorePasssiveDepth and rounded to three places.
                ItemList.Add("Ignore resisting pressures from excavation subgrade to a depth +" & Math.Round(ST.Resist_IgnorePasssiveDepth, 3) & ProjectInfo.UnitL & ".")
            End If
            '***********************************************************************************************
            If ST.RES_UsePassiveSofteningCohesion = True Then
                ItemList.Add("Resisting pressures consider passive softening on c' and Su.")
                ' The text reports c' and Su rising from 0% at subgrade to full value at
                ' RES_PassiveSofteningDepth below the excavation.
                ItemList.Add("Resisting pressures increase from 0% at subgrade to 100% at exc.+" & Math.Round(ST.RES_PassiveSofteningDepth, 3) & ProjectInfo.UnitL)
            End If

            '***********************************************************************************************
            If IsPassive And ST.UndrainedAnalysis >= 1 Then

            End If

            '*****************************************************************
            If MyWall(iW).adhesionPerSu > 0 Then
                ' This uses the same formula as KaC, now gated by UseWallKpC. The adhesion
                ' percentage on this line is printed unrounded.
                If ST.UseWallKpC = True Then
                    ItemList.Add("Passive pressure equations consider vertical adhesion as Su(%)= " & Staging(iW).MyWall.adhesionPerSu & "%")
                    ItemList.Add("KpC= " & Math.Round(2 * Math.Sqrt(1 + Staging(iW).MyWall.adhesionPerSu / 100), 3))
                End If
            End If

            '*****************************************************************
            'Axial pile cases.
            If ST.UseBaseResistanceInToeFS = True Then
                ' Both tip resistance values, adhesionPer and BaseDeltaPercent, are read from wall
                ' iW and rounded to two places.
                ItemList.Add("Tip resistance from axial load considered in wall embedment safety factor:")
                ItemList.Add("Tip resistance includes adhesion from " & Math.Round(Staging(iW).MyWall.adhesionPer, 2) & "% (c',Su), and ")
                ItemList.Add("Interface friction angle percent " & GREEK_DELTA & ".i=" & Math.Round(Staging(iW).MyWall.BaseDeltaPercent, 2) & "% " & GREEK_PHI)
            End If

            '*******************************************************************
            'Return string list of parameters.
            Return ItemList

        End Function

        ''' <summary>
        ''' Builds a 4-row table. Rows are stage, method, Hmo and q; column 0 holds the headers and
        ''' column SI+1 holds stage SI. For example, NStages 2 gives columns 0 to 3.
        ''' GetNumberOfStages is treated as the highest stage index.
        ''' </summary>
        Public Function GenerateOvertoppingTable(ByRef iW As Integer) As String(,)

            Dim NStages As Integer = GetNumberOfStages()
            Dim NC As Integer = NStages + 1
            Dim ItemsString(3, NC) As String
            ' Assigning Nothing to an Integer gives 0, so the headers go into column 0. nK is then
            ' increased before each stage is written.
            Dim nK As Integer = Nothing
            ItemsString(0, nK) = "Stage"
            ItemsString(1, nK) = "Method"
            ItemsString(2, nK) = "Hmo" & " (" & ProjectInfo.UnitL & ")"
            ItemsString(3, nK) = "q" & " " & "(Liters/(m/sec))"

            For SI = 0 To NStages
                nK = nK + 1
                ' Every column takes its stage name from wall 0's staging. The method and results
                ' come from wall iW.
                ItemsString(0, nK) = Staging(0).S(SI).Name
                ' A stage shows results only when both the design method and the EuroTop equation
                ' are above zero. Otherwise all three of its cells show "-".
                If Staging(iW).S(SI).WaveSettings.DesignMethod > 0 And
            Staging(iW).S(SI).WaveSettings.EuroTopEquation > 0 Then
                    ItemsString(1, nK) = MOD_WavePressures.WaveAnalysisSettings.OverTopMethodString(Staging(iW).Wres.overTopEQ(SI))
                    ' Numbers are stored in the string array by implicit conversion. Hmo keeps two
                    ' decimals and q is rounded to a whole number.
                    ItemsString(2, nK) = Math.Round(Staging(iW).S(SI).WaveSettings.Hmo, 2)
                    ' Negative q values act as flags: -1 shows "Ignored", -2 shows "!No Equation",
                    ' and any other negative value shows "N/A".
                    If Staging(iW).Wres.q_overtop(SI) >= 0 Then
                        ItemsString(3, nK) = Math.Round(Staging(iW).Wres.q_overtop(SI), 0)
                    Else
                        If Staging(iW).Wres.q_overtop(SI) = -1 Then
                            'All walls have freeboard above 0
                            ItemsString(3, nK) = "Ignored"
                        ElseIf Staging(iW).Wres.q_overtop(SI) = -2 Then
                            ItemsString(3, nK) = "!No Equation"
                        Else
                            ItemsString(3, nK) = "N/A"
                        End If
                    End If
                Else
                    ItemsString(1, nK) = "-"
                    ItemsString(2, nK) = "-"
                    ItemsString(3, nK) = "-"
                End If
            Next

            Return ItemsString

        End Function


        ''' <summary>
        ''' Generate a list of geosynthetic reinforcement factors.
        ''' </summary>
        ''' <param name="ST">The stage.</param>
        ''' <param name="iW">The index of the wall.</param>
        ''' <param name="MyN">The number of the stage.</param>
        ''' <returns>List(Of String).</returns>
        Public Function Generate_MSE_ReinforcementFactors(ByRef ST As MOD_StageClass.Stage, ByRef iW As Integer, ByRef MyN As Integer) As List(Of String)

            Dim ItemsString As New List(Of String)

            '*******************************************************************
            'Start compiling.
            Dim ListOfSteel As New List(Of Integer)
            ' Reinforcement types 9, 10 and 8 are collected together. If there are none on this
            ' side of wall iW for stage MyN, the empty list is returned without a header.
            ListOfSteel.Add(9)
            ListOfSteel.Add(10)
            ListOfSteel.Add(8)
            Dim SNstrips As New List(Of Integer)
            SNstrips = ReturnSupportList(iW, ListOfSteel, MyN, True, False, ST.DR_Side)
            If SNstrips.Count = 0 Then
                Return ItemsString
            End If

            ' Mode 0 prints one set of factors for the whole stage. Mode 1 prints the set stored
            ' on each support for stage MyN. Any other mode adds nothing after the check above.
            Select Case ST.SoilReinforcementOpts.Mode
                Case 0
                    ItemsString.Add("Soil reinforcement installation and other factors determined from stage options:")
                    ItemsString.Add("RF.i = " & Math.Round(ST.SoilReinforcementOpts.RF_I, 3) & " Installation factor")
                    ItemsString.Add("RF.d = " & Math.Round(ST.SoilReinforcementOpts.RF_D, 3) & " Durability reduction factor")
                    ItemsString.Add("RF.c = " & Math.Round(ST.SoilReinforcementOpts.RF_C, 3) & " Creep reduction factor")
                    If ST.SoilReinforcementOpts.UseCapacityLoss = True Then
                        ItemsString.Add("Capacity loss defined for all reinforcements " & Math.Round(ST.SoilReinforcementOpts.CapLoss, 2) & "%")
                    End If

                Case 1
                    ItemsString.Add("Soil reinforcement installation and other factors defined for each reinforcement:")
                    For Each nn In SNstrips
                        ' Each support's parameters are indexed by stage MyN. Every line is
                        ' labelled with the support number nn and the support's elevation Z.
                        Dim SSS As SoilReinforcementStageParameters = Supports(nn).SoilReinfStageParam(MyN)
                        ItemsString.Add("RF.i. " & nn & " = " & Math.Round(SSS.RF_I, 3) & " Installation factor at EL " & Math.Round(Supports(nn).Z, 3))
                        ItemsString.Add("RF.d. " & nn & "= " & Math.Round(SSS.RF_D, 3) & " Durability reduction factor at EL" & Math.Round(Supports(nn).Z, 3))
                        ItemsString.Add("RF.c. " & nn & "= " & Math.Round(SSS.RF_C, 3) & " Creep reduction factor at EL " & Math.Round(Supports(nn).Z, 3))
                        If SSS.UseCapacityLoss = True Then
                            ItemsString.Add("Capacity loss defined as Loss.p." & nn & "= " & Math.Round(SSS.CapLoss, 2) & "%")
                        End If
                    Next
            End Select

            '*******************************************************************
            'Return string list of parameters.
            Return ItemsString

        End Function

        Public Function HasOverTopping(ByRef iW As Integer) As Boolean

            ' The function returns True at the first stage where some wall is active and both wave
            ' settings of wall iW are above zero. Unlike the table, it skips stages where no wall
            ' is active, and it returns False if no stage qualifies.
            Dim NStages As Integer = GetNumberOfStages()

            For SI = 0 To NStages
                If Staging(iW).S(SI).AnyWallIsActive = True Then
                    If Staging(iW).S(SI).WaveSettings.DesignMethod > 0 And Staging(iW).S(SI).WaveSettings.EuroTopEquation > 0 Then
                        Return True
                    End If
                End If
            Next

            Return False

        End Function

        ''' <summary>
        ''' Returns list of walls from top wall to bottom based on minimum wall tops.
        ''' </summary>
        ''' <returns>List(Of Integer).</returns>
        Public Function WallListFromTopToLowEL() As List(Of Integer)

            Dim ListOfWalls As New List(Of Integer)

            Dim Nw As Integer = GetNumberOfWalls()

            ' The arrays hold Nw+1 entries, so GetNumberOfWalls is treated as the highest wall
            ' index.
            Dim Anchor_Stage_Active(Nw) As Integer
            Dim GroundLevel(Nw) As Double
            Dim WallTopEL(Nw) As Double

            For wll_Index = 0 To Nw
                ListOfWalls.Add(wll_Index)
                Anchor_Stage_Active(wll_Index) = FirstStageWallActive(wll_Index)
                GroundLevel(wll_Index) = GetGroundLevel(wll_Index, Anchor_Stage_Active(wll_Index))
                WallTopEL(wll_Index) = ReturnActiveWallTop(Staging(wll_Index).MyWall, Anchor_Stage_Active(wll_Index), wll_Index, False)
                ' The effective top is the lower of the ground level and the wall top at the
                ' wall's first active stage. A wall that stands above the ground is therefore
                ' ranked by the ground level.
                WallTopEL(wll_Index) = Math.Min(GroundLevel(wll_Index), WallTopEL(wll_Index))
            Next

            If Nw > 0 Then
                ' This exchange sort puts the highest top first. For tops 5, 10 and 8 on walls 0,
                ' 1 and 2, the first pass gives 10, 5, 8 (walls 1, 0, 2) and the second pass gives
                ' 10, 8, 5 (walls 1, 2, 0). Equal tops are never swapped, and a single wall skips
                ' the sort.
                For i = 0 To Nw - 1
                    For j = i + 1 To Nw
                        If WallTopEL(i) < WallTopEL(j) Then
                            SwapValues(WallTopEL(i), WallTopEL(j))
                            SwapValues(ListOfWalls(i), ListOfWalls(j))
                        End If
                    Next
                Next
            End If

            Return ListOfWalls

        End Function

        ''' <summary>
        ''' Returns the slope of the ground surface between two points with N and X value. Used mostly for pressure calculations.
        ''' </summary>
        ''' <param name="MyN">The index of wall line defining the surface.</param>
        ''' <param name="MyX1">The numeric value of X horizontal coordinate.</param>
        ''' <param name="MyX2">The numeric value of X horizontal coordinate.</param>
        ''' <param name="P3"></param>
        ''' <returns>Double value in radians.</returns>
        Public Function ReturnSurfaceAngleAtX(ByRef MyN As Integer, ByRef MyX1 As Double, ByRef MyX2 As Double, ByRef P3 As Project3D_Deep) As Double

            ' Any runtime error jumps to L0, and the function then ends with the default value of
            ' 0.
            On Error GoTo L0

            ' Equal X values would divide by zero. Returning Nothing from a Double function gives
            ' 0.0, which reads as a horizontal surface.
            If MyX1 = MyX2 Then
                Return Nothing
            End If

            Dim y1 = Y_SurfaceGeneral(MyN, MyX1, Me, P3)
            Dim y2 = Y_SurfaceGeneral(MyN, MyX2, Me, P3)

            ' The arctangent of rise over run gives radians between -π/2 and π/2. For example, y 0
            ' at x 0 and y 1 at x 2 gives atan(0.5) ≈ 0.4636. Swapping X1 and X2 gives the same
            ' angle, because both differences change sign.
            ReturnSurfaceAngleAtX = Math.Atan((y2 - y1) / (MyX2 - MyX1))

L0:

        End Function

        '*************************************************

    End Class
End Module
End Namespace
