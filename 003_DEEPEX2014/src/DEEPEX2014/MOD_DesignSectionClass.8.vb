' Builds support result tables for display and sizes tieback free lengths for a design section.
' The three table builders read a support list and the stage count from GetNumberOfStages, then
' fill a caller-supplied String(,) passed ByRef, which they redimension; numbers go in as rounded
' values converted to strings. The two tieback routines work over the class's own Supports list:
' they pick the tiebacks, find for each wall the stage with the largest gap between the two ground
' surfaces at the wall, read a friction angle through SoilAt_XYZ, and derive a free length from a
' wedge angle of 45° minus half that angle. AutoSizeTiebackSupports writes the length into each
' support, while MinLengthTiebackSupports only reports it per support index.
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass


    Partial Public Class DesignSection

        'Supports

        Public Sub GenerateSupportResultsTable(ByRef SP As List(Of MOD_Supports.Support), ByRef MyN As Integer, ByRef TableS As String(,),
                                               ByVal PerUnitLB As Boolean)
            'Table of all supports for presentation in graphs/text.
            'MyN = -1 returns the full list.
            'PerUnitLB = False -> return actual loads.
            'PerUnitLB = True -> return loads per unit length.

            Dim i, j, NStage As Integer
            ' SF divides the reaction, lateral and moment columns; it stays 1 for actual loads and
            ' becomes each support's spacing S when PerUnitLB is True.
            Dim C, SF As Double
            SF = 1

            ' With no supports TableS is returned untouched, not resized.
            If SP.Count = 0 Then Exit Sub

            NStage = GetNumberOfStages()

            ' Only MyN = -1 builds a table; any other value leaves TableS as it came in.
            If MyN = -1 Then
                j = SP.Count - 1

                ' Layout is TableS(field, column): fields 0 to 12 run along the first index,
                ' column 0 holds the header name, column 1 the unit, and support i sits in column
                ' i + 2. For 3 supports j = 2 and columns run 0 to 4.
                ReDim TableS(12, 1 + 1 + j)

                For i = 0 To j
                    TableS(0, 1 + 1 + i) = CStr(i)
                    TableS(1, 1 + 1 + i) = Math.Round(SP.Item(i).Z, 2)
                    TableS(2, 1 + 1 + i) = Math.Round(SP.Item(i).X, 2)
                    ' SF is set on every pass when PerUnitLB is True, so each support is scaled by
                    ' its own spacing; e.g. Rmax 120 with S 8 shows as 15.
                    If PerUnitLB = True Then SF = SP.Item(i).S
                    ' A negative WallIndexEnd means a single-wall support and its start wall is
                    ' named; a non-negative start that differs from the end gives Both walls;
                    ' otherwise the start wall is named if its index is in range, else a blank.
                    If SP.Item(i).WallIndexEnd < 0 Then
                        TableS(3, 1 + 1 + i) = " " & MyWall(SP.Item(i).WallIndex).Name
                    Else
                        If SP.Item(i).WallIndex >= 0 And SP.Item(i).WallIndex <> SP.Item(i).WallIndexEnd Then
                            TableS(3, 1 + 1 + i) = "Both walls"
                        Else
                            If SP.Item(i).WallIndex >= 0 And SP.Item(i).WallIndex <= GetNumberOfWalls() Then
                                TableS(3, 1 + 1 + i) = " " & MyWall(SP.Item(i).WallIndex).Name
                            Else
                                TableS(3, 1 + 1 + i) = " "
                            End If
                        End If
                    End If
                    TableS(4, 1 + 1 + i) = Math.Round(SP.Item(i).Angle, 2)
                    TableS(5, 1 + 1 + i) = Math.Round(SP.Item(i).S, 2)

                    TableS(6, 1 + 1 + i) = Math.Round(SP.Item(i).Lfree, 2)
                    TableS(7, 1 + 1 + i) = Math.Round(SP.Item(i).Lfix, 2)

                    TableS(8, 1 + 1 + i) = Math.Round(SP.Item(i).Rmax / SF, 2)
                    TableS(9, 1 + 1 + i) = Math.Round(SP.Item(i).Rmin / SF, 2)

                    ' The stress check is the largest signed value over stages 0 through NStage,
                    ' rounded to 3 places.
                    C = SP.Item(i).StressCheck(0)
                    For j = 0 To NStage
                        C = Math.Max(C, SP.Item(i).StressCheck(j))
                    Next j
                    C = Math.Round(C, 3)
                    ' The stress and lateral rows are addressed through named constants; the
                    ' header and unit rows below use the same constants so the rows stay aligned.
                    TableS(SurchargeMethod_Wedge_SoilThrustFirst, 1 + 1 + i) = CStr(C)

                    ' Non-pile supports keep N/A for lateral reaction and moment; only piles
                    ' overwrite these two cells.
                    TableS(SurchargeMethod_Wedge_Difference, 1 + 1 + i) = "N/A"
                    TableS(12, 1 + 1 + i) = "N/A"

                    If SP.Item(i).IsPile = True Then
                        'Find the maximum beam load.
                        C = Math.Abs(SP.Item(i).Flat(0) / SF)
                        For j = 0 To NStage
                            C = Math.Max(C, Math.Abs(SP.Item(i).Flat(j) / SF))
                        Next j
                        C = Math.Round(C, 3)
                        TableS(SurchargeMethod_Wedge_Difference, 1 + 1 + i) = CStr(C)

                        C = Math.Abs(SP.Item(i).M(0) / SF)
                        For j = 0 To NStage
                            C = Math.Max(C, Math.Abs(SP.Item(i).M(j) / SF))
                        Next j
                        C = Math.Round(C, 3)
                        TableS(12, 1 + 1 + i) = CStr(C)
                    End If

                Next i

                TableS(0, 0) = "Support"
                TableS(1, 0) = "Elevation"
                TableS(2, 0) = " X "
                TableS(3, 0) = "Supports"
                TableS(4, 0) = "Angle"
                TableS(5, 0) = "Spacing"
                TableS(6, 0) = "Free length"
                TableS(7, 0) = "Fixed length"
                TableS(8, 0) = "Max Reaction"
                TableS(9, 0) = "Min Reaction"
                TableS(SurchargeMethod_Wedge_SoilThrustFirst, 0) = "Max Stress"
                TableS(SurchargeMethod_Wedge_Difference, 0) = "Max Lateral React"
                TableS(12, 0) = "Max Moment"
                ' Unit labels go in column 1: UnitSystem 1 uses fixed imperial labels, 2 and above
                ' use the project's unit strings, and any other value leaves those cells empty
                ' except the Check label set next.
                Select Case ProjectInfo.UnitSystem
                    Case 1
                        TableS(0, 1) = "Number"
                        TableS(1, 1) = "(ft)"
                        TableS(2, 1) = "(ft)"
                        TableS(3, 1) = "Wall #"
                        TableS(4, 1) = "(deg.)"
                        TableS(5, 1) = "(ft)"
                        TableS(6, 1) = "(ft)"
                        TableS(7, 1) = "(ft)"
                        TableS(8, 1) = "(kips)"
                        TableS(9, 1) = "(kips)"
                        TableS(SurchargeMethod_Wedge_Difference, 1) = "(kips)"
                        TableS(12, 1) = "(k-ft)"
                    Case Is >= 2
                        TableS(0, 1) = "Number"
                        TableS(1, 1) = "(" & ProjectInfo.UnitL & ")"
                        TableS(2, 1) = "(" & ProjectInfo.UnitL & ")"
                        TableS(3, 1) = "Wall #"
                        TableS(4, 1) = "(deg.)"
                        TableS(5, 1) = "(" & ProjectInfo.UnitL & ")"
                        TableS(6, 1) = "(" & ProjectInfo.UnitL & ")"
                        TableS(7, 1) = "(" & ProjectInfo.UnitL & ")"
                        TableS(8, 1) = "(" & ProjectInfo.UnitF & ")"
                        TableS(9, 1) = "(" & ProjectInfo.UnitF & ")"
                        TableS(SurchargeMethod_Wedge_Difference, 1) = "(" & ProjectInfo.UnitF & ")"
                        TableS(12, 1) = "(" & ProjectInfo.UnitM & ")"
                End Select
                TableS(SurchargeMethod_Wedge_SoilThrustFirst, 1) = "Check"
                ' Per-unit-length labels replace the force and moment units set above, so this
                ' block must stay after the Select Case.
                If PerUnitLB = True Then
                    If ProjectInfo.UnitSystem = 1 Then
                        TableS(8, 1) = "(k/ft)"
                        TableS(9, 1) = "(k/ft)"
                        TableS(SurchargeMethod_Wedge_Difference, 1) = "(k/ft)"
                        TableS(12, 1) = "(k-ft/ft)"
                    Else
                        TableS(8, 1) = "(" & ProjectInfo.UnitWL & ")"
                        TableS(9, 1) = "(" & ProjectInfo.UnitWL & ")"
                        TableS(SurchargeMethod_Wedge_Difference, 1) = "(" & ProjectInfo.UnitWL & ")"
                        TableS(12, 1) = "(" & ProjectInfo.UnitM & "/" & ProjectInfo.UnitL & ")"
                    End If
                End If

            End If


        End Sub

        ''' <summary>
        ''' Fills S(support + 1, stage) with each support's Fx per stage; row 0 carries the stage
        ''' labels, so the second index equals the stage number.
        ''' </summary>
        Public Sub GenerateSupportRvsStageTable(ByRef SP As List(Of MOD_Supports.Support), ByRef S As String(,), ByVal PerUnitLB As Boolean)

            Dim i, j, MyN As Integer
            Dim C As Double
            MyN = GetNumberOfStages()
            ' The Try sends an empty list, and a Nothing list whose Count throws, to the
            ' no-support branch in the Catch.
            Try
                j = SP.Count - 1
                If j < 0 Then Throw New System.Exception
            Catch ex As Exception
                'There are no supports!
                ReDim S(1, MyN)
                ' In that branch S is 2 rows by MyN + 1 columns: row 0 has stage labels and S(1,
                ' 0) the message, while the rest of row 1 stays Nothing. LangNumber 1 selects the
                ' Italian labels.
                For i = 0 To MyN
                    If LangNumber = 1 Then
                        S(0, i) = "Fase " & i
                    Else
                        S(0, i) = "Stage " & i
                    End If
                    If LangNumber = 1 Then
                        S(1, 0) = "Nessun supporto"
                    Else
                        S(1, 0) = "No support"
                    End If
                Next i
                Exit Sub
            End Try
            ' One row per support plus the label row; for 4 supports and stages 0 to 3, S is 5 by
            ' 4.
            ReDim S(0 To j + 1, 0 To MyN)
            For i = 0 To MyN
                If LangNumber = 1 Then
                    S(0, i) = "Fase " & i
                Else
                    S(0, i) = "Stage " & i
                End If
                For j = 0 To SP.Count - 1
                    ' Inactive stages report 0 rather than the stored Fx.
                    If SP(j).IsActive(i) Then
                        C = SP.Item(j).Fx(i)
                        If PerUnitLB = True Then
                            ' Per unit length divides by spacing S; e.g. Fx 60 at S 6 gives 10.
                            C = C * (1 / SP(j).S)
                        End If
                    Else
                        C = 0
                    End If

                    ' Math.Round returns a Double that is converted to a string on assignment.
                    S(j + 1, i) = Math.Round(C, 3)

                Next j
            Next i
        End Sub

        ''' <summary>
        ''' Same layout and empty-list handling as the reaction table, with the per-stage
        ''' StressCheck in place of Fx and no per-unit option.
        ''' </summary>
        Public Sub GenerateSupportCheckvsStageTable(ByRef SP As List(Of MOD_Supports.Support), ByRef S As String(,))

            Dim i, j, NStage As Integer
            Dim C As Double
            Dim D As String
            NStage = GetNumberOfStages()
            Try
                j = SP.Count - 1
                If j < 0 Then Throw New System.Exception
            Catch ex As Exception
                'There are no supports!
                ReDim S(1, NStage)
                For i = 0 To NStage
                    If LangNumber = 1 Then
                        S(0, i) = "Fase " & i
                    Else
                        S(0, i) = "Stage " & i
                    End If
                    If LangNumber = 1 Then
                        S(1, 0) = "Nessun supporto"
                    Else
                        S(1, 0) = "No support"
                    End If
                Next i
                Exit Sub
            End Try
            ReDim S(0 To j + 1, 0 To NStage)
            For i = 0 To NStage
                If LangNumber = 1 Then
                    S(0, i) = "Fase " & i
                Else
                    S(0, i) = "Stage " & i
                End If
                For j = 0 To SP.Count - 1

                    ' Supports with Type above 3 get N/A in every stage, active or not.
                    If SP.Item(j).Type > 3 Then
                        D = ("N/A")
                    Else
                        If SP(j).IsActive(i) Then
                            C = Math.Round(SP.Item(j).StressCheck(i), 3)
                        Else
                            C = 0
                        End If

                        D = Math.Round(C, 3)
                    End If

                    S(j + 1, i) = D

                Next j
            Next i
        End Sub

        ''' <summary>
        ''' Sets Lfree on the tiebacks of each wall from that wall's deepest excavation stage, using
        ''' the mode chosen by Method.
        ''' </summary>
        Public Sub AutoSizeTiebackSupports(ByRef SL As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef Method As Integer, ByRef UseCustomLineMode As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'Set the free length of all tiebacks from the excavation depth and the soil friction angle.
            Dim SIndx As Integer

            Dim NS, NList() As Integer
            Dim i, k, Ni As Integer

            ' A Nothing Supports list is treated as empty.
            Try
                NS = Supports.Count - 1
            Catch ex As Exception
                NS = -1
            End Try
            If NS < 0 Then Exit Sub

            ' NList gathers the indices of Type 0 supports attached to a single wall (WallIndexEnd
            ' < 0), which the code treats as tiebacks; k ends as the last index, or -1 when there
            ' are none.
            k = -1
            For i = 0 To NS
                If Supports.Item(i).Type = 0 Then
                    If Supports.Item(i).WallIndexEnd < 0 Then
                        'It's a tieback.
                        k = k + 1
                        ReDim Preserve NList(0 To k)
                        NList(k) = i
                    End If
                End If
            Next i
            If k < 0 Then Exit Sub

            Dim SurchargeMult, Lfree As Double
            Dim Eta As Double
            Dim H, B, A, WSur, CurrZ, beta_1, Zsoil, ZToe, Zdepth, SpaceF, SoilF As Double
            Dim UseUl As Boolean

            Dim Lmin As Double
            Dim X2 As Double

            Dim S2 As MODsoils.Soil
            Dim LiveLoadDepth As Double
            Dim Theta1, Theta2 As Double

            SurchargeMult = 0.2

            X2 = 0
            ' Lmin is the floor on computed lengths: 15 for UnitSystem 1 and below, otherwise 5
            ' scaled by the ratio of the UnitConvert length factors for this system and for system
            ' 1, rounded to 3 places.
            Lmin = 15
            If ProjectInfo.UnitSystem > 1 Then
                Lmin = 5 * UnitConvert(ProjectInfo.UnitSystem - 1).L / UnitConvert(1).L
                Lmin = Math.Round(Lmin, 3)
            End If

            ' Ski carries a clone of the first case of the first user soil code with every listed
            ' factor set to 1, and SoilAt_XYZ reads the soil through it.
            Dim Ski As New General_SoilCode
            Ski.ResetCases(0)
            Ski.S(0) = UserSoilCodes(0).S(0).Clone
            With Ski.S(0)
                .F_ANCH_P = 1
                .F_ANCH_T = 1
                .F_C = 1
                .F_EQ = 1
                .F_Fr = 1
                .F_LP = 1
                .F_LV = 1
                .F_Su = 1
                .F_Wall = 1
                .F_gDSTAB = 1
                .F_gSTAB = 1
                .F_RES = 1

            End With

            Zsoil = 0


            ' Method picks either a surcharge multiplier for the wedge formula (0, 1, 4, 5, 6) or
            ' a fixed elevation Zsoil (2, 3) that switches the loop to the UseUl branch; any other
            ' value keeps 0.2 with the wedge formula.
            Select Case Method
                Case 0
                    'Active pressure.
                    SurchargeMult = 0.2
                Case 1
                    'At rest.
                    SurchargeMult = 0.15
                Case 2
                    'Layer based (layer of loose material).
                    'Should theoretically be at the theoretical failure surface intersection with the lowest soil layer...
                    'Simplify to just use the lowest.
                    For i = 1 To MyB.Nlayers
                        If SL.Item(MyB.MyLayers.Item(i).LayerIndx).SoilType = 5 Then
                            Zsoil = MyB.MyLayers.Item(i).EL
                            UseUl = True
                            Exit For
                        End If
                    Next i

                Case 3
                    'Use user defined.
                    UseUl = True
                    Zsoil = AutoTiebackZuser

                Case 4
                    'Use EQ coeff.
                    For i = 0 To Staging(0).S.Count - 1
                        If Staging(0).S.Item(i).EQ_Use = True Then
                            beta_1 = Math.Max(beta_1, Math.Abs(Staging(0).S.Item(i).EQ_ax))
                        End If
                    Next i
                    SurchargeMult = 0.2 * (1 + 1.5 * beta_1)

                Case 5
                    'Restrained Hydrostatic load.
                    SurchargeMult = 0.2

                Case 6
                    SurchargeMult = 0.1

            End Select

            For iWall As Integer = 0 To GetNumberOfWalls()
                A = 0

                ' The stage kept is the one with the largest difference between the last point of
                ' the left surface and the first point of the right surface; ties go to the later
                ' stage. The difference is never negative, so some stage is always chosen. H and B
                ' hold the higher and lower of the two levels, and WSur is the lower level's
                ' height above the wall toe, floored at 0.
                For i = 0 To GetNumberOfStages()
                    Ni = Staging(iWall).S.Item(i).SurfaceL.GetUpperBound(0)
                    SpaceF = Math.Max(Staging(iWall).S.Item(i).SurfaceL(Ni).Y, Staging(iWall).S.Item(i).SurfaceR(0).Y)
                    SoilF = Math.Min(Staging(iWall).S.Item(i).SurfaceL(Ni).Y, Staging(iWall).S.Item(i).SurfaceR(0).Y)
                    CurrZ = SpaceF - SoilF
                    If CurrZ >= A Then
                        A = CurrZ
                        H = SpaceF
                        B = SoilF
                        SIndx = i
                        WSur = Math.Max(SoilF - (Staging(iWall).MyWall.Top - Staging(iWall).MyWall.L), 0)
                    End If
                Next i

                ZToe = (Staging(iWall).MyWall.Top - Staging(iWall).MyWall.L) 'Toe of the wall.

                ' The friction angle is read at the wall toe in the chosen stage and converted to
                ' radians, and beta_1 = 45° − φ/2, so φ = 30° gives 30°. Theta2 keeps this value
                ' because beta_1 is reset for each support.
                S2 = SoilAt_XYZ(SIndx, Staging(iWall).MyWall.X, ZToe, Staging(iWall).S(SIndx), MyB, Staging(iWall).MyWall, SL, Ski, False, Me, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                Theta1 = S2.FR * Math.PI / 180
                beta_1 = Math.PI / 4 - Theta1 / 2
                Theta2 = beta_1


                For i = 0 To k
                    Ni = NList(i)
                    ' Supports connected to a heel block, and supports on other walls, keep their
                    ' Lfree.
                    If Supports.Item(Ni).IsConnectedToHeelBlock = False Then
                        If Supports.Item(Ni).WallIndexEnd < 0 And Supports.Item(Ni).WallIndex = iWall Then
                            Eta = Supports.Item(Ni).Angle * Math.PI / 180
                            X2 = Staging(iWall).MyWall.W()
                            LiveLoadDepth = WSur
                            Zdepth = Supports.Item(Ni).Z - B
                            SpaceF = A
                            beta_1 = Theta2

                            If UseUl = False Then
                                ' H becomes |cos η| and SoilF becomes sin η. Lfree = mult·A +
                                ' (Zdepth + WSur)/(sin η + |cos η|/tan β), where Zdepth is the
                                ' support elevation above level B. Example: η 15°, β 30°, A 20,
                                ' Zdepth 10, WSur 5 and mult 0.2 give 4 + 15/(0.259 + 1.673) ≈
                                ' 11.76, then raised to Lmin.
                                H = Math.Cos(Eta) * Math.Cos(Eta) / Math.Abs(Math.Cos(Eta))
                                SoilF = Math.Sin(Eta)
                                Lfree = SurchargeMult * SpaceF + (Zdepth + LiveLoadDepth) / (SoilF + H / Math.Tan(beta_1))
                                Lfree = Math.Max(Lfree, Lmin)
                                Lfree = Math.Round(Lfree, 3)
                                Supports.Item(Ni).Lfree = Lfree

                            Else
                                ' Length along the tieback down to elevation Zsoil is (Z −
                                ' Zsoil)/sin η; Z 90, Zsoil 80 and η 30° give 20. Inclinations
                                ' with sin η at or below 0.05 are skipped, a negative result
                                ' leaves Lfree unchanged, and Lmin is not applied.
                                If Math.Sin(Eta) > 0.05 Then
                                    Lfree = (Supports.Item(Ni).Z - Zsoil) / Math.Sin(Eta)
                                    Lfree = Math.Round(Lfree, 3)
                                    If Lfree >= 0 Then Supports.Item(Ni).Lfree = Lfree
                                End If

                            End If
                        End If
                    End If
                Next i


            Next iWall

        End Sub

        ''' <summary>
        ''' Computes the wedge-formula length for each tieback on wall 0 or wall 1 into LminResult,
        ''' indexed like Supports, without changing the supports.
        ''' </summary>
        Public Sub MinLengthTiebackSupports(ByRef SL As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef LminResult() As Double, ByRef UseCustomLineMode As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'Minimum free length of each tieback; -1 for all other supports.
            Dim NS, NList() As Integer
            Dim i, k, Ni As Integer

            Try
                NS = Supports.Count - 1
            Catch ex As Exception
                NS = -1
            End Try
            ' With no supports, or no tiebacks, the routine exits before LminResult is resized, so
            ' the caller's array is left as passed.
            If NS < 0 Then Exit Sub

            k = -1
            For i = 0 To NS
                If Supports.Item(i).Type = 0 Then
                    If Supports.Item(i).WallIndexEnd < 0 Then
                        'It's a tieback.
                        k = k + 1
                        ReDim Preserve NList(0 To k)
                        NList(k) = i
                    End If
                End If
            Next i
            If k < 0 Then Exit Sub

            Dim SurchargeMult, Lfree As Double
            Dim Eta As Double
            Dim H, B, H1, B1, A, A1, WSur, WSur1, CurrZ, beta_1, beta_2, beta_3, Zsoil, SpaceF, SoilF As Double
            Dim SIndx, SIndx1 As Integer

            Dim Lmin As Double
            Dim X2 As Double

            Dim S2 As MODsoils.Soil
            Dim LiveLoadDepth As Double
            Dim Theta1, Theta2 As Double

            SurchargeMult = 0.2

            X2 = 0
            Lmin = 15
            If ProjectInfo.UnitSystem > 1 Then
                Lmin = 5 * UnitConvert(ProjectInfo.UnitSystem - 1).L / UnitConvert(1).L
                Lmin = Math.Round(Lmin, 3)
            End If

            Dim Ski As New General_SoilCode(0)
            Ski.S(0) = UserSoilCodes(0).S(0).Clone
            With Ski.S(0)
                .F_ANCH_P = 1
                .F_ANCH_T = 1
                .F_C = 1
                .F_EQ = 1
                .F_Fr = 1
                .F_LP = 1
                .F_LV = 1
                .F_Su = 1
                .F_Wall = 1
                .F_gDSTAB = 1
                .F_gSTAB = 1
                .F_RES = 1

            End With

            Zsoil = 0


            ' Only the 0.2 and 0.15 multipliers apply here, chosen by AutoTiebackMethod rather
            ' than by a parameter.
            If AutoTiebackMethod = -1 Then SurchargeMult = 0.15

            ' Same deepest-stage scan as in AutoSizeTiebackSupports, run for wall 0 into A, B,
            ' WSur and SIndx and, when UseRightWall is True, for wall 1 into the copies ending in
            ' 1.
            For i = 0 To GetNumberOfStages()
                Ni = Staging(0).S.Item(i).SurfaceL.GetUpperBound(0)
                SpaceF = Math.Max(Staging(0).S.Item(i).SurfaceL(Ni).Y, Staging(0).S.Item(i).SurfaceR(0).Y)
                SoilF = Math.Min(Staging(0).S.Item(i).SurfaceL(Ni).Y, Staging(0).S.Item(i).SurfaceR(0).Y)
                CurrZ = SpaceF - SoilF
                If CurrZ >= A Then
                    A = CurrZ
                    H = SpaceF
                    B = SoilF
                    SIndx = i
                    WSur = Math.Max(SoilF - (Staging(0).MyWall.Top - Staging(0).MyWall.L), 0)
                End If
                If UseRightWall = True Then
                    Ni = Staging(1).S.Item(i).SurfaceL.GetUpperBound(0)
                    SpaceF = Math.Max(Staging(1).S.Item(i).SurfaceL(Ni).Y, Staging(1).S.Item(i).SurfaceR(0).Y)
                    SoilF = Math.Min(Staging(1).S.Item(i).SurfaceL(Ni).Y, Staging(1).S.Item(i).SurfaceR(0).Y)
                    CurrZ = SpaceF - SoilF
                    If CurrZ >= A1 Then
                        A1 = CurrZ
                        H1 = SpaceF
                        B1 = SoilF
                        SIndx1 = i
                        WSur1 = Math.Max(SoilF - (Staging(1).MyWall.Top - Staging(1).MyWall.L), 0)
                    End If
                End If
            Next i

            ' The soil is read at elevation Zsoil, which is 0 at this point.
            S2 = SoilAt_XYZ(SIndx, Staging(0).MyWall.X, Zsoil, Staging(0).S(SIndx), MyB, Staging(0).MyWall, SL, Ski, False, Me, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
            Theta1 = S2.FR * Math.PI / 180
            If UseRightWall = True Then
                S2 = SoilAt_XYZ(SIndx1, Staging(1).MyWall.X, Zsoil, Staging(1).S(SIndx1), MyB, Staging(1).MyWall, SL, Ski, False, Me, UseCustomLineMode, False, False, P3.Slabs, P3, 0)
                Theta2 = S2.FR * Math.PI / 180
            End If

            ' Every entry starts at -1, which stays for non-tiebacks and for tiebacks connected to
            ' a heel block.
            ReDim LminResult(0 To Supports.Count - 1)
            For i = 0 To Supports.Count - 1
                LminResult(i) = -1
            Next i

            'Cell 1.

            beta_1 = Math.PI / 4 - Theta1 / 2
            ' beta_2 and beta_3 keep the wedge angles of wall 0 and wall 1, because beta_1 is
            ' overwritten for each tieback.
            beta_2 = beta_1
            If UseRightWall = True Then
                'Cell 2.
                beta_3 = Math.PI / 4 - Theta2 / 2
            End If
            For i = 0 To k
                Ni = NList(i)
                If Supports.Item(Ni).IsConnectedToHeelBlock = False Then
                    If Supports.Item(Ni).WallIndexEnd < 0 Then
                        Eta = Supports.Item(Ni).Angle * Math.PI / 180
                        If Supports.Item(Ni).WallIndex = 0 Then
                            X2 = Staging(0).MyWall.W()
                            LiveLoadDepth = WSur
                            ' Zsoil is reused here as the tieback's elevation above its wall's
                            ' lower surface level.
                            Zsoil = Supports.Item(Ni).Z - B
                            SpaceF = A
                            beta_1 = beta_2
                        ElseIf Supports.Item(Ni).WallIndex = 1 Then
                            X2 = Staging(1).MyWall.W()
                            LiveLoadDepth = WSur1
                            Zsoil = Supports.Item(Ni).Z - B1
                            SpaceF = A1
                            beta_1 = beta_3
                        End If
                        H = Math.Cos(Eta) * Math.Cos(Eta) / Math.Abs(Math.Cos(Eta))
                        SoilF = Math.Sin(Eta)
                        ' Same formula as the wedge branch of AutoSizeTiebackSupports, floored at
                        ' Lmin and rounded to 3 places.
                        Lfree = SurchargeMult * SpaceF + (Zsoil + LiveLoadDepth) / (SoilF + H / Math.Tan(beta_1))
                        Lfree = Math.Max(Lfree, Lmin)
                        Lfree = Math.Round(Lfree, 3)
                        Lfree = Math.Round(Lfree, 3)
                        LminResult(Ni) = Math.Round(Lfree, 3)

                    End If

                End If
            Next i

        End Sub

    End Class



End Module
End Namespace
