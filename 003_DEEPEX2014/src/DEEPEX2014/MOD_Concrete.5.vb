' Redesigns the top bars of a circular concrete section, and draws rectangular slab sections with
' GDI+. The redesign function works on a copy of the passed section. It tries every bar spacing in
' a range against every bar size in one bar family, and scores each try with a combined axial and
' moment ratio. It keeps the passing try with the least steel and, if allowed, deepens the section
' and searches again. Projects in unit system 2 or above are converted to system 1 for the search
' and converted back before the result reaches the caller. The two drawing overloads share the
' outline and bar layout; they differ in outline colour, dash style, vertical bars and a bar-count
' cap.
Imports DeepEx2014.MOD_ConcreteSections
Imports System.Drawing.Drawing2D
Imports Clipper2Lib



Namespace DEEPEX2014
Partial Module MOD_Concrete


    ''' <summary>
    ''' Returns DidWork. It is True at once when M is zero, without touching S. Otherwise it is True
    ''' only when a candidate passed and its bars were written into S. After a caught error it keeps
    ''' its current value, following a message box. P is the axial input, copied into InputM; M, P
    ''' and the spacing range are in project units.
    ''' </summary>
    Function Redesign_WallSlab_CIRcolTop(ByRef S As MOD_ConcreteSections.ConcreteSection, ByVal M As Double, ByVal P As Double, ByRef MyFS As Double, ByRef Lu As Double, ByRef R() As Rebar, ByVal Smin As Double, ByVal Smax As Double, ByVal DS As Double, ByVal IncreaseThickness As Boolean, ByVal Dmax As Double, ByVal DSslab As Double, ByVal MyI As ProjectInformation, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial)

        ' The only return value; it is set by the M = 0 shortcut or by either selection loop.
        Dim DidWork As Boolean = False

        ' UNITS: cm

        Dim tempS As ConcreteSection
        ' Index of the chosen candidate, read afterwards to decide whether the minimum-steel
        ' message is shown.
        Dim ROi As Integer
        ' Ast_i, WNS, cui, N_i, Ri and MinAmin are parallel arrays indexed by candidate number Kr,
        ' grown with ReDim Preserve.
        Dim Ast_i() As Double

        ' New ReDim Preserve slots start as False, so a candidate left by Continue For or by a
        ' skipped check stays rejected.
        Dim WNS() As Boolean
        ' Flags candidates under the minimum steel; in unit system 1 they are scored with the
        ' stricter 4/3 moment term instead of being rejected.
        Dim MinAmin() As Boolean
        ' Combined ratio of each candidate; a candidate can be chosen only when this is 1 or less.
        Dim cui() As Double
        Dim FS_i As Double
        Dim N_i() As Double
        Dim Ri() As Rebar
        Dim FSii As Double
        Dim SectionT As Double
        Dim W_req As Double
        Dim K As Double
        Dim Pi As Double
        Dim UnitSys As Integer
        Dim UnitSchema As UnitConversion
        Dim HMAX As Double
        Dim dTemp As Double
        Dim InputM As Double
        Dim rod As Integer
        Dim rodL As Integer
        Dim rodH As Integer
        Dim BWreq As Double
        Dim MDemand As Double
        Dim Lc As Double
        Dim Acircle As Double
        Dim Amin1 As Double
        Dim Asmax As Double
        Dim MUDemand As Double
        Dim PuDemand As Double
        Dim PI0 As ProjectInformation

        ' Last used candidate index; -1 means none. It is reset at the start of each thickness
        ' pass.
        Dim Kr As Integer

        K = 0
        InputM = P

        tempS = New ConcreteSection(0)
        UnitSys = MyI.UnitSystem
        rodL = 0
        ' By default every bar in R is searched; the checks below narrow rodL..rodH to the family
        ' of the current top bar.
        rodH = R.GetUpperBound(0)

        Dim Fc As Double = MCONC(S.ConcMatIndex).g
        Dim E As Double = MREB(S.RebarMatIndex).E

        ' identify correctly bars range
        If S.RStop(0).R.Name.Substring(0, 1) = "#" Then
            ' For '#' bars the search ends just before the first bar whose name starts with 'D',
            ' so R must list that family first. With no 'D' bar the full range stays.
            For rod = 0 To rodH
                If R(rod).Name.Substring(0, 1) = "D" Then
                    rodH = rod - 1
                    Exit For
                End If
            Next
        End If

        If S.RStop(0).R.Name.Substring(0, 1) = "D" Then
            ' For 'D' bars the search starts at the first 'D' entry and runs to the end of R.
            For rod = 0 To rodH
                If R(rod).Name.Substring(0, 1) = "D" Then
                    rodL = rod
                    Exit For
                End If
            Next
        End If


        Try


            ' A zero moment needs no design; S is returned unchanged with True.
            If M = 0 Then DidWork = True : GoTo 2

            If MyI.UnitSystem = 1 Then
                ' The search runs on tempS, so S changes only through the final copy.
                S.Copy(tempS)

1:              BWreq = 0
                W_req = 0
                Lc = tempS.Bf / 12
                ' Label 1 is re-entered after each thickness increase, so demand, bar circle and
                ' candidates are rebuilt for the new H.
                MDemand = M * MyFS
                ' Circumference at the bar centres: diameter H minus two covers, times pi. For
                ' example H = 60 and cover 5 give 50π ≈ 157.08.
                Acircle = (tempS.H - 2 * tempS.RStop(0).C) * Math.PI

                Kr = -1
                Dim Sr As Double
                ' DS must be positive: a zero step never ends the loop.
                For Sr = Smin To Smax Step DS


                    For rod = rodL To rodH
                        tempS.RStop(0).R = R(rod)
                        ' Bar count rounds circumference over spacing. For example 157.08 / 15 =
                        ' 10.47 gives 10 bars.
                        tempS.RStop(0).N = Math.Round(Acircle / Sr, 0)
                        tempS.RStop(0).Ast = tempS.RStop(0).R.Ast * tempS.RStop(0).N
                        tempS.RSbot(0).Ast = 0.0
                        ' Kr advances before any check, so every tried combination owns a slot,
                        ' passing or not.
                        Kr += 1
                        ReDim Preserve Ast_i(Kr)
                        ReDim Preserve WNS(Kr)
                        ReDim Preserve cui(Kr)
                        ReDim Preserve N_i(Kr)
                        ReDim Preserve Ri(Kr)
                        ReDim Preserve MinAmin(Kr)
                        N_i(Kr) = tempS.RStop(0).N
                        Ri(Kr) = tempS.RStop(0).R

                        'check for minimum bar spacing
                        If Sr < tempS.RStop(0).R.D * 2.5 Then
                            ' Clear spacing rule: the spacing must be at least 2.5 bar diameters.
                            ' For example a 2.5 bar rejects any spacing under 6.25.
                            WNS(Kr) = False
                            Continue For
                        End If

                        'Check minimum steel
                        Amin1 = Concrete_Amin(0, tempS)
                        ' Too little steel is not rejected here; it switches the score to the 4/3
                        ' form below.
                        If tempS.RStop(0).Ast < Amin1 Then MinAmin(Kr) = True

                        'Check for max steel
                        Asmax = Concrete_Asmax_Comp(0, tempS)
                        ' Steel above the compression maximum rejects the candidate outright.
                        If tempS.RStop(0).Ast > Asmax Then
                            WNS(Kr) = False
                            Continue For
                        End If

                        Try
                            ' Only section Type 4 is evaluated. Other types leave WNS False, so no
                            ' candidate of theirs can be chosen.
                            If tempS.Type = 4 Then
                                If InputM <> 0 Then
                                    'Find Max moment for CIRCULAR sections
                                    MUDemand = CIRCOL_Mult(tempS, UnitSys, InputM, tempS.IsSpiral, tempS.Fy, tempS.Rv.Ast, E, MyI)

                                    'get PU interaction based on current Moment
                                    PuDemand = InputM * MyFS
                                    ' Axial capacity from Pu_RectSlab, using the factored moment
                                    ' and axial demand and the moment capacity just found.
                                    Pi = Pu_RectSlab(tempS, MDemand, PuDemand, MUDemand, 1)
                                Else
                                    'Find Max moment for CIRCULAR sections
                                    MUDemand = CIRCOL_Mult(tempS, UnitSys, P, tempS.IsSpiral, tempS.Fy, tempS.Rv.Ast, E, MyI)

                                    ' With no axial input the axial term of the score is zero,
                                    ' since InputM * MyFS / 1 = 0.
                                    Pi = 1
                                End If


                                ' A candidate passes only if the capacity has the same sign as the
                                ' axial input. A non-negative input needs Pi >= 0; a negative
                                ' input needs Pi < 0.
                                If InputM >= 0 Then
                                    If Pi >= 0 Then
                                        WNS(Kr) = True
                                    Else
                                        WNS(Kr) = False
                                    End If
                                Else
                                    If Pi < 0 Then
                                        WNS(Kr) = True
                                    Else
                                        WNS(Kr) = False
                                    End If
                                End If

                            End If
                        Catch ex As Exception
                            ' Any failure in the capacity routines rejects this candidate and lets
                            ' the search go on.
                            Pi = 0
                            WNS(Kr) = False
                        End Try

                        Try

                            ' Check factor of safety for immediate and for biaxial
                            If MinAmin(Kr) = False Then
                                ' Root-sum-square of demand over capacity. For example ratios 0.6
                                ' and 0.7 give √0.85 ≈ 0.92, which passes.
                                FS_i = Math.Sqrt((InputM * MyFS / (Pi)) ^ 2 + (MDemand / MUDemand) ^ 2)
                            Else
                                ' The moment ratio is raised by 4/3. The same 0.6 and 0.7 become
                                ' √(0.36 + 0.871) ≈ 1.11, which fails.
                                FS_i = Math.Sqrt((InputM * MyFS / (Pi)) ^ 2 + (4 * MDemand / (3 * MUDemand)) ^ 2) ' use FEMA formula cnservatively

                            End If

                            ' A zero score with zero moment demand becomes 10, which fails the cui
                            ' <= 1 test.
                            If FS_i = 0 And MDemand = 0 Then FS_i = 10

                        Catch ex As Exception
                            WNS(Kr) = False
                            ' A failed score gets a large ratio so it can never be chosen.
                            FS_i = 100000
                        End Try


                        ' check the minimum tensile steel Amin, or either case with the limit moment. First try the Limit M
                        ' search for best concrete arrangement to test full interaction
                        ' choose the best fitting
                        Ast_i(Kr) = tempS.RStop(0).Ast                       ' area of steel selected initially [cm2]
                        cui(Kr) = FS_i                                                           'FOS of previous method

                    Next rod


                Next Sr


                ' FSii now holds the smallest passing steel area. The strict < keeps the earliest
                ' of equal areas, meaning the smaller spacing, then the lower bar index.
                FSii = 1000000.0
                For rod = 0 To Kr
                    ' Only candidates that passed every check and score 1 or less compete.
                    If WNS(rod) = True And cui(rod) <= 1 Then
                        If Ast_i(rod) < FSii Then
                            tempS.RStop(0).R = Ri(rod)
                            tempS.RStop(0).Ast = Math.Round(Ast_i(rod), 3)
                            tempS.RStop(0).N = Math.Round(N_i(rod), 3)
                            DidWork = True
                            FSii = Ast_i(rod)
                            ROi = rod
                        End If
                    End If
                Next


                ' With no passing candidate the diameter grows by DSslab and the whole search
                ' repeats. The test runs before the increase, so the last H may pass Dmax: from H
                ' = 60 with Dmax 100 and step 15, the tries are 75, 90 and 105.
                If DidWork = False And IncreaseThickness Then
                    ' if the above sections did net give us a suitable section, keep increasing thickness
                    If tempS.H < Dmax Then
                        tempS.H = tempS.H + DSslab
                        ' Keeps the gross area in step with the new diameter H.
                        tempS.A = Math.PI * tempS.H ^ 2 / 4
                        GoTo 1
                    End If
                End If

                If DidWork = True Then

                    ' Tells the user when the chosen arrangement was scored under the
                    ' minimum-steel 4/3 rule.
                    If MinAmin(ROi) = True Then
                        Dim ms As String = "Minimum reinforcement for 4/3 max moment Controls" & vbNewLine & "Minimum required top reinforcement."
                        MsgBox(ms, MsgBoxStyle.OkOnly, MyProgName & ": Note")
                    End If

                    ' Writes the chosen design back to the caller's section.
                    tempS.Copy(S)
                End If

            Else

                If MyI.UnitSystem >= 2 Then

                    ' Converter from the project system to system 1; lengths multiply by D, forces
                    ' multiply by F and moments by M.
                    UnitSchema = DetermineUnitConvertor(UnitConvert(MyI.UnitSystem - 1), UnitConvert(0))
                    ' PI0 is set up for unit system 1, so CIRCOL_Mult below reads system-1
                    ' settings.
                    ResetProjectInfo(PI0, 1)

                    ' The thickness step and limit are converted to match tempS after ModifyUnits.
                    dTemp = DSslab * UnitSchema.D
                    HMAX = Dmax * UnitSchema.D

                    ' M and InputM are ByVal, so these conversions stay local to this call.
                    InputM = InputM * UnitSchema.F
                    M = M * UnitSchema.M


                    S.Copy(tempS)
                    tempS.ModifyUnits(UnitSchema, False)

                    ' we do not really care for the width, and anyhow this must be per unit width hence this is going to be 1.0
                    ' We use the width function to find the moment of the rectangular unreinforced section
                    'Also REMEMBER to convert Lu to the new units 
                    ' set the MACI_CLC_ minimum As requirement yes if required by the code

                    '========================

REVIEW_AssumptionConcrete:

                    ' Fc is converted with the g factor to match the converted section.
                    W_req = W_Slab(tempS, 1, MyI, Fc * UnitSchema.g)

                    FSii = 0.0
                    SectionT = 0.0
                    MDemand = M * MyFS

                    ' This circumference is in system-1 units because tempS was converted.
                    Acircle = (tempS.H - 2 * tempS.RStop(0).C) * Math.PI

                    Kr = -1
                    Dim Sr As Double
                    For Sr = Smin To Smax Step DS


                        For rod = rodL To rodH
                            tempS.RStop(0).R = R(rod)
                            ' The spacing is converted with the same length factor, so Smin, Smax
                            ' and DS stay in project units. This branch has no 2.5-diameter
                            ' spacing check.
                            tempS.RStop(0).N = Math.Round(Acircle / (Sr * UnitSchema.D), 0)
                            tempS.RStop(0).Ast = tempS.RStop(0).R.Ast * tempS.RStop(0).N

                            tempS.RSbot(0).Ast = 0.0

                            Kr += 1
                            ReDim Preserve Ast_i(Kr)
                            ReDim Preserve WNS(Kr)
                            ReDim Preserve cui(Kr)
                            ReDim Preserve N_i(Kr)
                            ReDim Preserve Ri(Kr)
                            N_i(Kr) = tempS.RStop(0).N
                            Ri(Kr) = tempS.RStop(0).R

                            'Check minimum steel
                            Amin1 = Concrete_Amin(0, tempS)
                            ' Here too little steel rejects the candidate outright, unlike unit
                            ' system 1.
                            If tempS.RStop(0).Ast < Amin1 Then WNS(Kr) = False : Continue For

                            'Check for max steel
                            Asmax = Concrete_Asmax_Comp(0, tempS)
                            If tempS.RStop(0).Ast > Asmax Then WNS(Kr) = False : Continue For


                            Try


                                ' Unlike unit system 1, no section Type test guards this
                                ' evaluation.
                                If InputM <> 0 Then
                                    'Find Max moment for CIRCULAR sections
                                    MUDemand = CIRCOL_Mult(tempS, 1, InputM, tempS.IsSpiral, tempS.Fy, tempS.Rv.Ast, E * UnitSchema.E, PI0)

                                    'get PU interaction based on current Moment
                                    PuDemand = InputM * MyFS
                                    Pi = Pu_RectSlab(tempS, MDemand, PuDemand, MUDemand, 1)
                                Else
                                    'Find Max moment for CIRCULAR sections
                                    MUDemand = CIRCOL_Mult(tempS, 1, P, tempS.IsSpiral, tempS.Fy, tempS.Rv.Ast, E * UnitSchema.E, PI0)

                                    Pi = 1
                                End If


                                If InputM >= 0 Then
                                    ' A non-negative input needs Pi strictly above zero here.
                                    If Pi > 0 Then
                                        WNS(Kr) = True
                                    Else
                                        WNS(Kr) = False
                                    End If
                                Else
                                    If Pi < 0 Then
                                        WNS(Kr) = True
                                    Else
                                        WNS(Kr) = False
                                    End If
                                End If

                            Catch ex As Exception
                                Pi = 0
                                WNS(Kr) = False
                            End Try


                            '===========================================

                            Try
                                ' Only the plain score is used here, without the 4/3 form or the
                                ' zero-demand override.
                                FS_i = Math.Sqrt((InputM * MyFS / (Pi)) ^ 2 + (MDemand / MUDemand) ^ 2)
                            Catch ex As Exception
                                WNS(Kr) = False
                                FS_i = 100000
                            End Try

                            ' search for best concrete arrangement to test full interaction
                            ' choose the best fitting
                            Ast_i(Kr) = tempS.RStop(0).Ast                       ' area of steel selected initially [cm2]
                            cui(Kr) = FS_i                                                           'FOS of previous method

                        Next

                    Next Sr

                    ' Same least-steel choice as in unit system 1; ROi is not recorded here.
                    FSii = 1000000.0
                    For rod = 0 To Kr
                        If WNS(rod) = True And cui(rod) <= 1 Then
                            If Ast_i(rod) < FSii Then
                                'choose the base rebar for the initial tentative section
                                tempS.RStop(0).R = Ri(rod)
                                tempS.RStop(0).Ast = Math.Round(Ast_i(rod), 3)
                                tempS.RStop(0).N = Math.Round(N_i(rod), 3)
                                DidWork = True
                                FSii = Ast_i(rod)
                            End If
                        End If
                    Next

                    If DidWork = False And IncreaseThickness Then
                        ' if the above sections did net give us a suitable section, keep increasing thickness
                        If tempS.H < HMAX Then
                            tempS.H = tempS.H + dTemp
                            tempS.A = Math.PI * tempS.H ^ 2 / 4
                            GoTo REVIEW_AssumptionConcrete
                        End If
                    End If


                    ' Converts back to project units. The copy below runs only when a candidate
                    ' passed, so S changes only then.
                    Try
                        ' The reverse converter returns tempS to project units before any copy
                        ' into S.
                        UnitSchema = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                        tempS.ModifyUnits(UnitSchema, False)
                    Catch ex As Exception
                        MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR CONVERTING UNITS TEMP SLABS")

                    End Try

                    Try
                        If DidWork = True Then tempS.Copy(S)
                    Catch ex As Exception
                        MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR PASSING PARAMETERS TO PERMANENT SLABS")
                    End Try


                End If
            End If

2:


        Catch ex As Exception
            ' Any uncaught error in the redesign shows a message; the function then returns
            ' whatever DidWork held.
            MsgBox(ex.ToString, vbOKOnly, MyProgName & ": REDESIGN DIAPHRAGM WALL CONCRETE ERROR")
        End Try


        Return DidWork

    End Function

    ''' <summary>
    ''' Draws an H by Bf rectangle centred on (Xo, Yo), scaled by SCL pixels per length unit and
    ''' rotated THETA degrees. It then draws vertical bars as thick lines and top and bottom bar
    ''' layers through Draw_Rebar.
    ''' </summary>
    Sub Draw_SlabSection(ByRef g As Graphics, ByRef S As ConcreteSection, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef Fcolor As Color, ByRef MyI As ProjectInformation)
        Dim Xls(3) As Integer
        Dim Yls(3) As Integer
        Dim maxX As Integer, maxy As Integer
        Dim BP As New SolidBrush(Fcolor)
        Dim p As New Pen(Color.Black)
        Dim DPATH As New GraphicsPath
        Dim sL As Double = 12
        Dim CD As Double
        If MyI.UnitSystem >= 2 Then
            sL = MyI.ConvLD
        End If
        Dim DH As Double
        Dim THETAR As Double
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer
        Dim xt As Integer
        Dim yt As Integer
        Dim DIA As Integer
        Dim MinSp As Double
        Dim X1T As Double
        Dim Y1T As Double
        Dim X2T As Double
        Dim Y2T As Double
        Dim i As Integer

        CD = SCL / sL


        Dim X0(3) As Double
        Dim Y0(3) As Double

        ' H runs along x and Bf along y; the corners go round the rectangle in order, so the
        ' closed path below does not cross itself.
        X0(0) = -0.5 * S.H
        X0(1) = 0.5 * S.H
        X0(2) = X0(1)
        X0(3) = X0(0)

        Y0(0) = -0.5 * S.Bf
        Y0(1) = Y0(0)
        Y0(2) = 0.5 * S.Bf
        Y0(3) = Y0(2)

        If THETA <> 0 Then
            ' The angle is converted to radians and THETAR is set only here, so it is read only
            ' inside THETA <> 0 branches.
            THETAR = THETA * Math.PI / 180
            Call Mod_Math.Rotate_CoordinatesMult(X0, Y0, 0.0, 0.0, THETAR)
        End If

        ' CALCULATE POINTS

        i = 0

        ' Each corner is stored as an Integer pixel, so fractional positions are rounded.
        Xls(i) = Xo + X0(i) * SCL
        Yls(i) = Yo + Y0(i) * SCL

        maxX = S.Bf * SCL
        maxy = S.H * SCL

        xt = Xls(i)
        yt = Yls(i)

        ' FORCE TO DRAW


        For i = 1 To 3
            Xls(i) = Xo + X0(i) * SCL
            Yls(i) = Yo + Y0(i) * SCL
            DPATH.AddLine(xt, yt, Xls(i), Yls(i))
            xt = Xls(i)
            yt = Yls(i)
        Next i

        ' This closing segment joins the last corner back to the first.
        DPATH.AddLine(xt, yt, Xls(0), Yls(0))

        ' Fill comes before outline so the border is drawn on top.
        G.FillPath(BP, DPATH)
        G.DrawPath(p, DPATH)



        BP.Dispose()
        DPATH.Dispose()

        'draw the vertical reinforcing bars
        If S.Sh > 0 And S.Rv.Ast > 0 And S.Sh > 3 * S.Rv.D Then
            ' Vertical bars are drawn only with positive spacing Sh greater than three bar
            ' diameters. DIA is the bar diameter in pixels and becomes the pen width, so a bar too
            ' thin to make one pixel is skipped.
            DIA = S.Rv.D * SCL
            If DIA > 0 Then
                '========================
                p.Color = Color.DarkGray
                '=========================
                p.Width = DIA
                MinSp = S.Sh
                ' The first line is half a spacing plus half a bar in from the Bf/2 edge. For
                ' example Bf = 100, Sh = 30 and D = 1.2 give 35.6, 5.6 and -24.4, which is 3
                ' lines.
                DH = 0.5 * S.Bf - 0.5 * MinSp + 0.5 * S.Rv.D
                ' X1 sits at the top cover depth and X2 at the bottom cover depth.
                X1 = Xo - (0.5 * S.H - S.RStop(0).C) * SCL
                X2 = Xo + (0.5 * S.H - S.RSbot(0).C) * SCL
                Do While DH > -0.5 * S.Bf
                    Y1 = Yo + (DH) * SCL
                    X1T = -(0.5 * S.H - S.RStop(0).C)
                    Y1T = DH
                    Y2 = Yo + (DH) * SCL
                    X2T = (0.5 * S.H - S.RSbot(0).C)
                    Y2T = DH
                    If THETA <> 0 Then
                        Call Mod_Math.Rotate_Coordinates(X1T, Y1T, 0, 0, THETAR)
                        ' After rotation X2 takes the top point and X1 the bottom point. That way
                        ' the DrawLine below joins top to bottom in both branches.
                        X2 = Xo + X1T * SCL
                        Y1 = Yo + Y1T * SCL
                        Call Mod_Math.Rotate_Coordinates(X2T, Y2T, 0, 0, THETAR)
                        X1 = Xo + X2T * SCL
                        Y2 = Yo + Y2T * SCL
                    End If
                    G.DrawLine(p, X2, Y1, X1, Y2)
                    DH = DH - MinSp
                Loop

            End If
        End If

        ' The pen is only needed for the outline and vertical bars; the bar layers below use
        ' Draw_Rebar.
        p.Dispose()

        'draw the horizontal reinforching bars
        For i = 0 To S.RStop.GetUpperBound(0)
            ' Layers with 200 or more bars are skipped; the bar count also sets the drawn spacing.
            If S.RStop(i).N > 0 And S.Bf > 0 And S.RStop(i).N < 200 Then

                ' The bars are spaced evenly across Bf and centred. For example Bf = 100 with N =
                ' 4 gives 37.5, 12.5, -12.5 and -37.5.
                MinSp = S.Bf / S.RStop(i).N
                DH = 0.5 * S.Bf - 0.5 * MinSp
                ' Top layers sit one cover in from the -H/2 face.
                X1 = Xo - (0.5 * S.H - S.RStop(i).C) * SCL
                Do While DH > -0.5 * S.Bf
                    Y1 = Yo + (DH) * SCL
                    X1T = -(0.5 * S.H - S.RStop(i).C)
                    Y1T = DH
                    If THETA <> 0 Then
                        Call Mod_Math.Rotate_Coordinates(X1T, Y1T, 0, 0, THETAR)
                        X1 = Xo + X1T * SCL
                        Y1 = Yo + Y1T * SCL
                    End If

                    Call Draw_Rebar(G, S.RStop(i).R, X1, Y1, SCL, Color.Black)
                    DH = DH - MinSp
                Loop

            End If

        Next i

        'AND FOR THE BOTTOM
        For i = 0 To S.RSbot.GetUpperBound(0)
            If S.RSbot(i).N > 0 And S.Bf > 0 And S.RSbot(i).N < 200 Then

                MinSp = S.Bf / S.RSbot(i).N
                DH = 0.5 * S.Bf - 0.5 * MinSp
                ' Bottom layers sit one cover in from the +H/2 face.
                X2 = Xo + (0.5 * S.H - S.RSbot(i).C) * SCL
                Do While DH > -0.5 * S.Bf
                    Y1 = Yo + (DH) * SCL
                    X1T = 0.5 * S.H - S.RSbot(i).C
                    Y1T = DH
                    If THETA <> 0 Then
                        Call Mod_Math.Rotate_Coordinates(X1T, Y1T, 0, 0, THETAR)
                        X2 = Xo + X1T * SCL
                        Y1 = Yo + Y1T * SCL
                    End If
                    Call Draw_Rebar(G, S.RSbot(i).R, X2, Y1, SCL, Color.Black)
                    DH = DH - MinSp
                Loop

            End If

        Next i


    End Sub


    ''' <summary>
    ''' Same outline and bar layers as the other overload, but with outline colour Lcolor and an
    ''' optional dashed border. It draws no vertical bars and has no bar-count cap.
    ''' </summary>
    Sub Draw_SlabSection(ByRef g As Graphics, ByRef S As ConcreteSection, ByRef THETA As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double, ByRef Fcolor As Color, ByRef Lcolor As Color, ByRef UseDashB As Boolean, ByRef MyI As ProjectInformation)
        Dim Xls(3) As Integer
        Dim Yls(3) As Integer
        Dim maxX As Integer, maxy As Integer
        Dim BP As New SolidBrush(Fcolor)
        Dim p As New Pen(Lcolor)
        If UseDashB = True Then p.DashStyle = Drawing2D.DashStyle.Dash
        Dim DPATH As New GraphicsPath
        Dim sL As Double = 12
        Dim CD As Double
        If MyI.UnitSystem >= 2 Then
            sL = MyI.ConvLD
        End If
        Dim DH As Double
        Dim THETAR As Double
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim xt As Integer
        Dim yt As Integer
        Dim MinSp As Double
        Dim X1T As Double
        Dim Y1T As Double
        Dim i As Integer

        CD = SCL / sL


        Dim X0(3) As Double
        Dim Y0(3) As Double

        X0(0) = -0.5 * S.H
        X0(1) = 0.5 * S.H
        X0(2) = X0(1)
        X0(3) = X0(0)

        Y0(0) = -0.5 * S.Bf
        Y0(1) = Y0(0)
        Y0(2) = 0.5 * S.Bf
        Y0(3) = Y0(2)

        If THETA <> 0 Then
            THETAR = THETA * Math.PI / 180
            Call Mod_Math.Rotate_CoordinatesMult(X0, Y0, 0.0, 0.0, THETAR)
        End If

        ' CALCULATE POINTS

        i = 0

        Xls(i) = Xo + X0(i) * SCL
        Yls(i) = Yo + Y0(i) * SCL

        maxX = S.Bf * SCL
        maxy = S.H * SCL

        xt = Xls(i)
        yt = Yls(i)

        ' FORCE TO DRAW


        For i = 1 To 3
            Xls(i) = Xo + X0(i) * SCL
            Yls(i) = Yo + Y0(i) * SCL
            DPATH.AddLine(xt, yt, Xls(i), Yls(i))
            xt = Xls(i)
            yt = Yls(i)
        Next i

        DPATH.AddLine(xt, yt, Xls(0), Yls(0))

        G.FillPath(BP, DPATH)
        G.DrawPath(p, DPATH)


        BP.Dispose()
        ' The pen is released right after the outline, since the bar layers draw through
        ' Draw_Rebar in black.
        p.Dispose()
        DPATH.Dispose()

        'draw the horizontal reinforching bars
        For i = 0 To S.RStop.GetUpperBound(0)
            ' Unlike the other overload, any positive bar count is drawn.
            If S.RStop(i).N > 0 And S.Bf > 0 Then

                MinSp = S.Bf / S.RStop(i).N
                DH = 0.5 * S.Bf - 0.5 * MinSp
                X1 = Xo - (0.5 * S.H - S.RStop(i).C) * SCL
                Do While DH > -0.5 * S.Bf
                    Y1 = Yo + (DH) * SCL
                    X1T = -(0.5 * S.H - S.RStop(i).C)
                    Y1T = DH
                    If THETA <> 0 Then
                        Call Mod_Math.Rotate_Coordinates(X1T, Y1T, 0, 0, THETAR)
                        X1 = Xo + X1T * SCL
                        Y1 = Yo + Y1T * SCL
                    End If

                    Call Draw_Rebar(G, S.RStop(i).R, X1, Y1, SCL, Color.Black)
                    DH = DH - MinSp
                Loop

            End If

        Next i

        'AND FOR THE BOTTOM
        For i = 0 To S.RSbot.GetUpperBound(0)
            If S.RSbot(i).N > 0 And S.Bf > 0 Then


                MinSp = S.Bf / S.RSbot(i).N
                DH = 0.5 * S.Bf - 0.5 * MinSp
                X2 = Xo + (0.5 * S.H - S.RSbot(i).C) * SCL
                Do While DH > -0.5 * S.Bf
                    Y1 = Yo + (DH) * SCL
                    X1T = 0.5 * S.H - S.RSbot(i).C
                    Y1T = DH
                    If THETA <> 0 Then
                        Call Mod_Math.Rotate_Coordinates(X1T, Y1T, 0, 0, THETAR)
                        X2 = Xo + X1T * SCL
                        Y1 = Yo + Y1T * SCL
                    End If
                    Call Draw_Rebar(G, S.RSbot(i).R, X2, Y1, SCL, Color.Black)
                    DH = DH - MinSp
                Loop

            End If

        Next i


    End Sub


End Module
End Namespace
