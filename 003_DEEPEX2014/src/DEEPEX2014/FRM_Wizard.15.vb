' Builds a design section's list of wall supports from the wizard form's inputs. First it picks
' support depths in one of several layout modes: equal spacing from the top, stepped spacing, grid
' rows, a segmented wall or tiers. It stores each depth as an elevation measured down from
' TXT_Top. When new support sections are requested, it grows the project's tieback, strut, slab or
' box-wale collections so each level has its own entry. It then creates one support per level and
' sets its length, angle and spacing by support type. Last, it sizes each support's per-step
' arrays. Any exception is caught and shown in a message box.
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports Newtonsoft.Json
Imports YieldPointLink
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The depths live in yc (0 to Ns), and Ns = -1 means no supports. Form text is turned into
    ''' Double by implicit conversion, so non-numeric input throws and ends up in the Catch at the
    ''' bottom.
    ''' </summary>
    Private Sub WizardSupports(ByRef SP As List(Of MOD_Supports.Support), ByRef FRM As FRM_Wizard, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim ELim As Integer
        Dim Di As Double, Dtie As Double, dh1 As Double, Dmax As Double, CantD As Double
        Dim Stype As Integer
        Dim i As Integer, Ns As Integer, FirstTieback As Integer, LastTieback As Integer, StartIndex As Integer
        Dim yc() As Double, DyC As Double, Xc As Double, Yp As Double
        Dim BackPos As Double, OutsidePos As Double, JL As Double, Distribute As Integer, Ybot As Double
        Dim Lfree As Double, Lfix As Double, TieAngle As Double, S As Double, Xint As Double, Yint As Double
        Dim H As Double, AngleA As Double, AngleB As Double, tanA As Double, tanB As Double
        Dim infiniteSlope As Boolean, result As Boolean
        Dim Index As Integer, MaxWaleIndex As Integer
        Dim B2 As Double, VertDist As Double, VertDist2 As Double, MaxLfree As Double, Adjacent As Double, DtieLeft As Double

        ' Dtie is read from TXT_h here, but the equally spaced mode below overwrites it with the
        ' computed spacing, and the tiered mode overwrites it with the tier spacing.
        di = FRM.TXT_D1.Text
        Dtie = FRM.TXT_h.Text
        ybot = FRM.TXT_Top.Text
        CantD = FRM.TXT_CantD.Text

        ' The early Exit Sub paths in the tiered mode happen after this clear, so they leave the
        ' section with no supports.
        DS.Supports.Clear()

        dmax = FRM.TXT_D.Text
        dh1 = FRM.TXT_h2.Text

        Try
            If FRM.RB_SUP_EL1.Checked = True Then  'if uniform spacing at all levels starting from top instead of bottom

                If FRM.CHK_EquallySpace.Checked = True Then
                    ' The count from TXT_Nsupports becomes an upper index, so an entry of 0 gives
                    ' Ns = -1 and no supports are created.
                    Ns = FRM.TXT_Nsupports.Text - 1
                    If CantD >= dmax Then  'cantilever is lower than walls base
                        Ns = -1
                        GoTo L4
                    Else
                        If Ns >= 0 And CantD < dmax Then ReDim yc(Ns)
                        If Ns > 0 And CantD < dmax Then   'with at least 2 supports
                            ' The span from di to dmax is split into Ns + 1 gaps, and one level is
                            ' placed at the start of each gap, so no level lands at dmax. With di
                            ' = 2, dmax = 10 and four supports (Ns = 3), Dtie = 2 and the depths
                            ' are 2, 4, 6 and 8.
                            Dtie = Math.Round((dmax - di) / (Ns + 1), 3)
                            yp = di
                            For i = 0 To Ns
                                yc(i) = yp
                                yp += Dtie
                            Next i
                            'switch to top top origin
                            For i = 0 To Ns
                                yc(i) = ybot - yc(i)
                            Next i
                        ElseIf Ns = 0 Then
                            If CantD < dmax Then
                                ' With a single support, i is still 0 here, and the level sits dh1
                                ' above di.
                                yc(i) = ybot - (di - dh1)
                            Else
                                yc(i) = ybot
                            End If
                        End If
                    End If
                End If

                If FRM.CHK_EquallySpace.Checked = False Then  'the non-equal distance between various levels of supports from top
                    ' Starting at -1 lets the loop below raise Ns once per accepted level, so a di
                    ' at or below dmax leaves Ns at -1.
                    Ns = -1
                    If CantD >= dmax Then  'cantilever is lower than walls base
                        Ns = -1
                        GoTo L4
                    Else
                        yp = di
                        ' Levels start at di and step by Dtie + dh1 while still above dmax, so a
                        ' level exactly at dmax is left out. With di = 2, Dtie = 3, dh1 = 1 and
                        ' dmax = 10 the depths are 2 and 6. If di >= dmax, Ns stays -1. A Dtie + dh1
                        ' that is not positive is reported as an error.
                        If yp < dmax AndAlso Dtie + dh1 <= 0 Then Throw New ArgumentException("The support spacing must be greater than zero.")
                        Do While yp < dmax
                            Ns = Ns + 1
                            ReDim Preserve yc(Ns)
                            yc(Ns) = yp
                            yp = yp + Dtie + dh1
                        Loop
                        For i = 0 To Ns
                            yc(i) = ybot - yc(i)
                        Next i
                    End If
                End If

            ElseIf FRM.RB_SUP_EL2.Checked Then  'if supports at last contact face P lines if last supports is P26 ignore it and take P23 which has same properties
                ' Each grid row gives one level from column 0, the depth below TXT_Top. With five
                ' rows, Ns = 3, so rows 0 to 3 become supports.
                Ns = FRM.DGR.Rows.Count - 2 'exclude base
                ReDim yc(Ns)
                For i = 0 To Ns
                    yc(i) = ybot - FRM.DGR(0, i).Value
                Next i
            ElseIf FRM.RB_SegmentedWall.Checked Then

                '24-11-2025

                Di = TXT_Seg_Di.Text
                DtieLeft = TXT_SEG_Dtie.Text

                ' The Double result is rounded when stored in the Integer Ns. With dmax = 10 and
                ' Di = 3, 10 / 3 - 1 ≈ 2.33 becomes 2, so there are three levels at depths
                ' DtieLeft, DtieLeft + 3 and DtieLeft + 6. The Max keeps at least one level.
                Ns = (dmax / Di) - 1
                Ns = Math.Max(Ns, 0)

                ReDim yc(Ns)
                For i = 0 To Ns

                    yc(i) = ybot - Di * i - DtieLeft

                Next i

            ElseIf FRM.RB_TIERED.Checked Then
                If DGV_Tiers.Rows.Count = 0 Then Exit Sub

                ' Only the first tier row is used: column 0 is the length, column 3 the first
                ' support depth and column 4 the spacing.
                dmax = DGV_Tiers(0, 0).Value   'depth is now taken as the tier length
                Di = DGV_Tiers(3, 0).Value
                Dtie = DGV_Tiers(4, 0).Value
                CantD = Di
                dh1 = FRM.TXT_h2c.Text 'smallest of all spacings from tier spacing

                Ns = -1
                ' Example: dmax = 10, Di = 2, Dtie = 3 and dh1 = 1 give a limit of 8.5. Depths 2,
                ' 5 and 8 pass and 11 stops the loop, so Ns = 2.
                Do While CantD <= dmax - dh1 * 1.5 'sometimes if vertical spacing is very small the 1.5 ensures not to get very near to reduce a support level and potentially go into the dragging the weird last pts earth issue
                    Ns = Ns + 1
                    CantD += Dtie
                Loop
                If Ns < 0 Then Exit Sub 'one tier only case since tieback is tier length
                ReDim yc(Ns)
                For i = 0 To Ns
                    yc(i) = ybot - Di - i * Dtie
                Next i


            End If

            ' A circular shaft skips creating sections and is forced to support type 6 (box wale)
            ' below.
            If FRM.RB_CircularShaft.Checked = True Then 'In case of circular shaft with single support
            Else 'if a non-circular shaft

                If FRM.CHK_NewSupportSections.Checked Then 'if creating new sections for this type of supports in staging
                    Select Case FRM.CBX_Support.SelectedIndex
                        ' Selector values 4 and 5 (rock bolt and torsional support) fall through
                        ' this Select, so no sections are created for them.
                        Case Is < 4 'struts, tiebacks, slabs, waleto walls

                            If Ns >= 0 Then
                                Select Case FRM.CBX_Support.SelectedIndex
                                    Case 0  'tieback
                                        ' FirstTieback here holds the current upper index of the
                                        ' tieback array. Only entries beyond it are added, each
                                        ' copied from entry 0 and renamed by its index.
                                        FirstTieback = P3.Tiebacks.GetUpperBound(0)

                                        If Ns > FirstTieback Then

                                            ReDim Preserve P3.Tiebacks(Ns)
                                            If Ns > 0 Then
                                                For i = FirstTieback + 1 To Ns
                                                    P3.Tiebacks(i) = P3.Tiebacks(0)
                                                    P3.Tiebacks(i).Name = "Tieback " & i
                                                Next i
                                            End If
                                        End If
                                        ' The wire setting is applied to every tieback used by
                                        ' this section, both existing and newly added.
                                        If FRM.CHK_TBModelAsWires.Checked Then
                                            For i = 0 To Ns
                                                P3.Tiebacks(i).UseWire = True
                                            Next i
                                        Else
                                            For i = 0 To Ns
                                                P3.Tiebacks(i).UseWire = False
                                            Next i
                                        End If
                                    Case 1, 2 'strut or raker
                                        FirstTieback = P3.Struts.GetUpperBound(0)
                                        ' Strut sections are added only for selector index 0.
                                        ' Other strut types get their section index from CBX_Index
                                        ' further down.
                                        If CBX_StrutType.SelectedIndex = 0 Then 'if ready section is used since tiebacks are automatically added
                                            If Ns > FirstTieback Then

                                                ReDim Preserve P3.Struts(Ns)
                                                If Ns > 0 Then
                                                    For i = FirstTieback + 1 To Ns
                                                        P3.Struts(i) = P3.Struts(0)
                                                        P3.Struts(i).Name = "Strut " & i
                                                    Next i
                                                End If
                                            End If
                                        End If
                                    Case 3 'slab point
                                        FirstTieback = P3.Slabs.GetUpperBound(0)
                                        If Ns > FirstTieback Then
                                            ReDim Preserve P3.Slabs(Ns)
                                            If Ns > 0 Then
                                                For i = FirstTieback + 1 To Ns
                                                    ' New slab entries are filled by calling Copy on
                                                    ' slab 0 with the new entry, unlike tiebacks and
                                                    ' struts, which are assigned directly.
                                                    P3.Slabs(0).Copy(P3.Slabs(i))
                                                    P3.Slabs(i).Name = "Slab " & i
                                                Next i
                                            End If
                                        End If
                                End Select
                            End If

                        Case 6 'box wale
                            ' Box wales live in the form's WaleSupports list. Each missing entry
                            ' is appended first and then filled from entry 0 by Copy.
                            FirstTieback = WaleSupports.Count - 1
                            If Ns > FirstTieback Then
                                If Ns > 0 Then
                                    For i = FirstTieback + 1 To Ns
                                        WaleSupports.Add(New WaleSupport)
                                        WaleSupports(0).Copy(WaleSupports(i))
                                        WaleSupports(i).Name = "Box wale " & i
                                    Next i
                                End If
                            End If
                    End Select
                End If

                ' The chosen support type is the selector index, and it drives the Select Case in
                ' the creation loop below.
                Stype = CBX_Support.SelectedIndex

            End If

            If FRM.RB_CircularShaft.Checked Then Stype = 6

            ' This clears again so the list holds only the supports created next.
            DS.Supports.Clear()

            If Ns >= 0 Then
                For i = 0 To Ns
                    DS.Supports.Add(New MOD_Supports.Support)
                    ' The tag manager is called right after each Add, so it works on the support
                    ' just appended.
                    DS.TagManager.SetLastSupportTagAndIndex(DS)

                    DS.Supports(i).WaleBeamIndex = -1
                    DS.Supports(i).WaleBeamIndexEnd = -1
                    DS.Supports(i).StrutSectionType = 0
                    DS.Supports(i).Z = yc(i)
                    ' The support sits at the wall's X plus the width of the wall's section in the
                    ' project.
                    DS.Supports(i).X = DS.Staging(0).MyWall.X + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth
                    DS.Supports(i).S = FRM.TXT_S.Text
                    DS.Supports(i).Rfix = 50
                    DS.Supports(i).WallIndexEnd = -1
                    DS.Supports(i).Type = Stype
                    ' With new sections, support i uses section i. Otherwise every support shares
                    ' the section picked in CBX_Index, and an unselected box (-1) is clamped to 0.
                    If FRM.CHK_NewSupportSections.Checked Then Index = i Else Index = Math.Max(0, FRM.CBX_Index.SelectedIndex)
                    Select Case Stype
                        Case 0 'tieback

                            ' The outer line passes a point that is the bond length TXT_Lb plus
                            ' the wall width away from the wall's X, at the wall base (top minus
                            ' TXT_D).
                            JL = FRM.TXT_Lb.Text + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth
                            OutsidePos = DS.Staging(0).MyWall.X - JL
                            H = FRM.TXT_D.Text
                            BackPos = DS.Staging(0).MyWall.Top - H

                            AngleB = FRM.TXT_AngleB.Text * Math.PI / 180 'Angle of cantilever
                            AngleA = FRM.TXT_Angle.Text * Math.PI / 180 'Angle of tieback

                            'Calculating Lfree this is the length of the cantilever
                            Xc = DS.Supports(i).X
                            Yp = DS.Supports(i).Z


                            tanA = Math.Tan(AngleA) 'Slope of Tieback

                            ' An AngleB of zero or less makes the outer line vertical. Otherwise
                            ' its slope is -cot(AngleB), so AngleB is measured from the
                            ' horizontal.
                            If AngleB > 0 Then
                                infiniteSlope = False
                                tanB = -Math.Tan(Math.PI / 2 - AngleB)
                            Else
                                infiniteSlope = True
                                tanB = 0
                            End If

                            ' The free length is the distance from the support point, along the
                            ' tieback slope, to the outer line. It is rounded to 0.1 and used only
                            ' when the routine reports a crossing in Xint and Yint.
                            result = LinesInfiniteIntersect(OutsidePos, BackPos, tanB, infiniteSlope, Xc, Yp, tanA, Xint, Yint)

                            If result = True Then
                                Lfree = Math.Round(Math.Sqrt((Xc - Xint) ^ 2 + (Yp - Yint) ^ 2), 1)
                            End If

                            Lfix = FRM.TXT_Lfix.Text
                            TieAngle = FRM.TXT_Angle.Text
                            S = FRM.TXT_S.Text
                            DS.Supports(i).Index = Index


                        Case 1 'strut
                            Lfree = FRM.TXT_B.Text
                            ' For ProblemEnum.BtmsWalesWall, the strut length is the smaller of
                            ' TXT_B and TXT_B2.
                            If FRM.MyProblemType = ProblemEnum.BtmsWalesWall Then B2 = TXT_B2.Text : Lfree = Math.Min(Lfree, B2)
                            Lfix = 0
                            TieAngle = -180
                            S = FRM.TXT_S.Text
                            DS.Supports(i).Index = Index
                            DS.Supports(i).StrutSectionType = CBX_StrutType.SelectedIndex
                            ' For non-zero strut types, the CBX_Index selection replaces the
                            ' section index set just above.
                            If CBX_StrutType.SelectedIndex > 0 Then DS.Supports(i).Index = CBX_Index.SelectedIndex

                        Case 2 'raker

                            Lfix = 0
                            ' The raker angle is stored as -angle - 180 and shifted by +360
                            ' further down. An input of 30 gives -210 and then 150.
                            TieAngle = -FRM.TXT_Angle.Text - 180
                            ' Rounded so that a sine a hair off 0 or 1 still counts as flat or upright.
                            Dim sinA As Double = Math.Round(Math.Abs(Math.Sin(TieAngle * Math.PI / 180)), 9)

                            If FRM.CHK_RakersToSamePoint.Checked = False Then
                                If sinA = 0 Or sinA = 1 Then 'vertical raker or horizontal raker[ie a horizontal strut]
                                    Lfree = FRM.TXT_B.Text
                                Else
                                    ' VertDist is the height of the support above the wall base
                                    ' (top minus TXT_D). The raker length follows from that height
                                    ' and the angle, and its horizontal reach is capped at TXT_B.
                                    ' Example: a height of 5 at 30° gives a length of 10 and a
                                    ' reach of 8.66. With TXT_B = 6, the length becomes 6 / cos
                                    ' 30° ≈ 6.93.
                                    VertDist = Math.Abs(yc(i) - (DS.Staging(0).MyWall.Top - FRM.TXT_D.Text))
                                    Lfree = VertDist / Math.Abs(Math.Sin(TieAngle * Math.PI / 180))
                                    MaxLfree = FRM.TXT_B.Text
                                    If (Lfree * Math.Abs(Math.Cos(TieAngle * Math.PI / 180))) > MaxLfree Then Lfree = MaxLfree / Math.Abs(Math.Cos(TieAngle * Math.PI / 180))
                                End If
                            Else 'if all support point at same toe point
                                If sinA = 0 Or sinA = 1 Then 'vertical raker or horizontal raker[ie a horizontal strut]
                                    Lfree = FRM.TXT_B.Text
                                Else
                                    ' All rakers meet one toe point. Adjacent is the horizontal
                                    ' distance to the toe, fixed by the first level's height and
                                    ' the input angle.
                                    VertDist = Math.Abs(yc(0) - (DS.Staging(0).MyWall.Top - FRM.TXT_D.Text))
                                    Adjacent = VertDist / Math.Abs(Math.Tan(TieAngle * Math.PI / 180))

                                    VertDist2 = Math.Abs(yc(i) - (DS.Staging(0).MyWall.Top - FRM.TXT_D.Text))
                                    ' Each raker runs from its own level to that shared toe.
                                    ' Example: the first level 5 above the base at 45° gives
                                    ' Adjacent = 5. A level 3 above the base then gets a length of
                                    ' √34 ≈ 5.831 and an angle of -180 - 30.964 = -210.964, which
                                    ' becomes 149.036 after the +360.
                                    Lfree = Math.Sqrt(Adjacent ^ 2 + VertDist2 ^ 2)

                                    TieAngle = Math.Round(-180 - Math.Atan(VertDist2 / Adjacent) * 180 / Math.PI, 3)
                                End If

                            End If

                            S = FRM.TXT_S.Text
                            TieAngle = 360 + TieAngle
                            DS.Supports(i).Index = Index
                            DS.Supports(i).StrutSectionType = CBX_StrutType.SelectedIndex
                            If CBX_StrutType.SelectedIndex > 0 Then DS.Supports(i).Index = CBX_Index.SelectedIndex

                        Case 3 'horizontal slab
                            Lfree = FRM.TXT_B.Text
                            Lfix = 0
                            TieAngle = -180
                            S = 1
                            DS.Supports(i).Index = Index

                        Case 4 'rock bolt point
                            Lfree = 1
                            Lfix = 1
                            TieAngle = 0
                            S = 1
                            DS.Supports(i).Index = Index

                        Case 5 'torsional rotationally fixed
                            Lfree = 1
                            Lfix = 1
                            TieAngle = -180
                            S = FRM.TXT_S.Text
                            ' The torsional support's stiffness Kx comes straight from TXT_K.
                            DS.Supports(i).Kx = FRM.TXT_K.Text
                            DS.Supports(i).Index = Index

                        Case 6 'Box wale
                            Lfree = 1
                            Lfix = 1
                            TieAngle = 0
                            S = 1
                            If FRM.RB_CircularShaft.Checked = False Then
                                DS.Supports(i).Index = Index
                                DS.Supports(i).Position = 1 'right side support

                                MaxWaleIndex = WaleSupports.Count - 1
                                ' If the chosen wale index is past the end of the list, one wale
                                ' copied from entry 0 is appended. The support and Index are then
                                ' redirected to that new entry.
                                If MaxWaleIndex < Index Then
                                    MaxWaleIndex = MaxWaleIndex + 1
                                    WaleSupports.Add(New WaleSupport)
                                    WaleSupports(0).Copy(WaleSupports(MaxWaleIndex))
                                    WaleSupports(MaxWaleIndex).Name = "Box wale " & MaxWaleIndex
                                    DS.Supports(i).Index = MaxWaleIndex
                                    Index = MaxWaleIndex
                                End If
                                WaleSupports(Index).Type = WaleEnum.Box_section
                                ' The wale's B and L are taken from TXT_B and TXT_B2, and they
                                ' overwrite any values already in that wale entry.
                                WaleSupports(Index).B = TXT_B.Text
                                WaleSupports(Index).L = TXT_B2.Text
                            Else
                                ' In a circular shaft, every support points at wale 0 with
                                ' Position -1, instead of the right-side Position 1 used
                                ' otherwise.
                                DS.Supports(i).Index = 0
                                DS.Supports(i).Position = -1
                            End If


                    End Select

                    ' These values were set in the Select above.
                    DS.Supports(i).Lfree = Lfree
                    DS.Supports(i).Lfix = Lfix
                    DS.Supports(i).Angle = TieAngle
                    DS.Supports(i).S = S

                    DS.Supports(i).X = DS.Staging(0).MyWall.X + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth

                Next i
            End If

            Distribute = DS.Supports.Count - 1 'fixing supports
            ' FirstTieback now holds the support count. ELim = count (+1 with a zero level) +
            ' count, so three supports give ELim = 6, or 7 with the zero level.
            FirstTieback = Distribute + 1  'this equals anchor order from top

            ELim = FirstTieback
            If FRM.CHK_IncludeZeroLevel.Checked = True Then ELim = ELim + 1

            ELim = ELim + FirstTieback

            For i = 0 To Distribute
                ' Each per-step array is resized to indices 0 to ELim, and existing entries are
                ' kept by Preserve.
                ReDim Preserve DS.Supports(i).IsActive(ELim)
                ReDim Preserve DS.Supports(i).Fx(ELim)

                ReDim Preserve DS.Supports(i).IsPrestressed(ELim)
                ReDim Preserve DS.Supports(i).Prestress(ELim)
                ReDim Preserve DS.Supports(i).IsActive(ELim)
                ReDim Preserve DS.Supports(i).IsFixedatEnd(ELim)
                ReDim Preserve DS.Supports(i).IsFixedatWall(ELim)
                ReDim Preserve DS.Supports(i).AutoLength(ELim)
                ReDim Preserve DS.Supports(i).Pall(ELim)
                ReDim Preserve DS.Supports(i).Pthermal(ELim)
                ReDim Preserve DS.Supports(i).PallGEO(ELim)
                ReDim Preserve DS.Supports(i).Pult(ELim)
                ReDim Preserve DS.Supports(i).PallSTR(ELim)
                ReDim Preserve DS.Supports(i).PultGEO(ELim)
                ReDim Preserve DS.Supports(i).PultSTR(ELim)
                ReDim Preserve DS.Supports(i).ResultsExist(ELim)
                ReDim Preserve DS.Supports(i).StressCheck(ELim)
                ReDim Preserve DS.Supports(i).wL(ELim)
                ReDim Preserve DS.Supports(i).ThermalE(ELim)
                ReDim Preserve DS.Supports(i).Temperature(ELim)
                ReDim Preserve DS.Supports(i).PaccidentH(ELim)
                ReDim Preserve DS.Supports(i).PaccidentY(ELim)

                'fixing slab to act as a plug (horizontal ugh)
                ReDim Preserve DS.Supports(i).TreatSlabAsPlug(ELim)
                ReDim Preserve DS.Supports(i).uBottom(ELim)
                ' Only slot ELim is set explicitly: results and prestress are cleared, and
                ' activity, Fx, fixity and AutoLength are copied from slot 0. The slots in between
                ' keep their preserved or default values.
                DS.Supports(i).ResultsExist(ELim) = False
                DS.Supports(i).StressCheck(ELim) = 0

                DS.Supports(i).IsActive(ELim) = DS.Supports(i).IsActive(0)
                DS.Supports(i).Fx(ELim) = DS.Supports(i).Fx(0)
                DS.Supports(i).IsPrestressed(ELim) = False
                DS.Supports(i).Prestress(ELim) = 0
                DS.Supports(i).IsActive(ELim) = DS.Supports(i).IsActive(0)
                DS.Supports(i).IsFixedatEnd(ELim) = DS.Supports(i).IsFixedatEnd(0)
                DS.Supports(i).IsFixedatWall(ELim) = DS.Supports(i).IsFixedatWall(0)
                DS.Supports(i).AutoLength(ELim) = DS.Supports(i).AutoLength(0)
                DS.Supports(i).StiffAdjustPercent = 75

            Next i

' The GoTo paths for a cantilever depth at or below dmax jump here and skip all support creation.
L4:
            ' Ns < 0 covers both the jump above and a mode that produced no levels, and it leaves
            ' the section with an empty support list.
            If Ns < 0 Then DS.Supports.Clear()

        Catch ex As Exception

            ' Any failure is shown in full in a message box, and whatever supports were added
            ' before it stay in DS.Supports.
            MsgBox(ex.ToString(), , MyProgName & ": WIZARD SUPPORT ERROR")
        End Try

    End Sub

End Class
End Namespace
