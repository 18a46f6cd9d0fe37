' Fills a wall instance and a design section's model extents from the wizard's text boxes and tier
' grid. Wizard_GetMyWall sets the wall's top, length, fixity and tolerance settings.
' WizardModelDimensions picks left, right, top and bottom bounds by problem type, rounds them to
' unit-dependent increments, and copies them into the project info and the global XY plot range.
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

#Region "main wizard procedures"

    Private Sub Wizard_GetMyWall(ByRef FRM As FRM_Wizard,
                                 ByRef W As WallInstance,
                                 ByRef MyI As ProjectInformation,
                                 ByRef P3 As Project3D_Deep)
        W.Top = CDbl(FRM.TXT_Top.Text)
        W.L = CDbl(FRM.TXT_Hwall.Text)

        If FRM.MyProblemType = ProblemType_TieredWall Then
            If DGV_Tiers.Rows.Count > 0 Then
                ' For tiered walls, the wall length is the sum of the two cells in the grid's
                ' first row: column 0 and column 1 of row 0.
                Dim H1 = CDbl(DGV_Tiers(0, 0).Value)
                Dim H2 = CDbl(DGV_Tiers(1, 0).Value)
                W.L = H1 + H2
            End If
        End If

        Dim ConvLD As Double
        ConvLD = MyI.ConvLD

        ' The defaults are applied first, so the percent and minimum tolerance set below override
        ' them.
        SetDefaultWallTolerances(W.CIRC_TOL, MyI)

        W.FIX_ROT_bot = True
        W.FIX_ROT_top = True
        W.FIX_TR_bot = True
        W.FIX_TR_top = True
        W.CIRC_TOL.TOL_PERCENT = 1
        ' The minimum tolerance is 10 times the ratio of the Dx factors for UnitConvert(1) and
        ' UnitConvert(UnitSystem - 1), rounded to 5 decimals.
        W.CIRC_TOL.TOL_MIN = Math.Round(10 * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx, 5)
        W.Nd = 200
    End Sub

    Private Sub WizardModelDimensions(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection, ByRef MyU As Integer)
        Dim L As Double
        Dim T As Double
        Dim B As Double
        Dim R As Double

        Dim H = CDbl(FRM.TXT_Top.Text)
        Dim Hwall = CDbl(FRM.TXT_Hwall.Text)
        Dim temp As Double

        If FRM.CHK_ModelHalf.Checked = True Or FRM.RB_CircularShaft.Checked = True Then
            R = CDbl(FRM.TXT_B.Text)
        Else
            R = CDbl(FRM.TXT_B.Text)
        End If

        If FRM.RB_CircularShaft.Checked Then
            temp = CDbl(TXT_D.Text)
            R = Math.Max(R, temp)
        End If

        If FRM.MyProblemType = ProblemType_MSE_PrecastPanels Or FRM.MyProblemType = ProblemType_MSE_BlockWall Then
            Hwall = CDbl(FRM.TXT_Hwall2.Text)
            H = CDbl(TXT_InitialGroundEL.Text)
            H += Hwall
        End If

        Select Case MyProblemType
            Case 3, 4
                Dim ang = CDbl(TXT_Angle.Text)
                Dim D = CDbl(TXT_D.Text)
                ' The right bound must at least cover D / tan(angle).
                Dim temp1 = D / Math.Tan(RAD(ang))

                If MyU = 1 Then ' use 10' increments
                    ' This rounds up and adds a margin. For example, 23 becomes 10*Int(33/10)+10 =
                    ' 40; in metric, 2*Int(25/2)+2 = 26.
                    temp1 = 10 * Int((temp1 + 10) / 10) + 10
                Else
                    temp1 = 2 * Int((temp1 + 2) / 2) + 2
                End If
                R = Math.Max(R, temp1)
            Case 8
                Dim L2 = CDbl(TXT_B2.Text)
                R = Math.Min(L2, R)
        End Select

        If MyU = 1 Then
            ' Int floors, so with Hwall=20 and H=25 the results are L=-40, T=40 and B=10*Int(-2.5)
            ' = -30.
            L = -10 * Int((Hwall * 1.5 + 10) / 10)
            T = 10 * Int((H + 20) / 10)
            B = 10 * Int((H - Hwall - 30) / 10)
            DS.MyInfo.UnitSystem = 1
            DS.ProjectInfo.UnitSystem = 1
            DS.GlobalXY.Xtitle = "X (ft)"
            DS.GlobalXY.Ytitle = "Y (ft)"
        Else
            L = -2 * Int((Hwall * 1.5 + 2) / 2)
            T = 5 * Int((H + 10) / 5) + 5
            B = 5 * Int((H - Hwall - 5) / 5) - 5
            DS.MyInfo.UnitSystem = MyU
            DS.ProjectInfo.UnitSystem = MyU
            DS.GlobalXY.Xtitle = "X (m)"
            DS.GlobalXY.Ytitle = "Y (m)"
        End If

        Select Case MyProblemType
            ' A gravity wall uses a domain symmetric about zero, from -B to +B.
            Case ProblemType_GravityWall
                'assumes rectangular shaft in the following line
                R = CDbl(FRM.TXT_B.Text)
                L = -R
                R = R

        End Select

        ' Initialize MyModel to MyI
        ResetProjectInfo(DS.ProjectInfo, MyU)
        ' The extents are written after the reset, so the reset does not discard them.
        DS.MyInfo = DS.ProjectInfo

        If FRM.RB_CircularShaft.Checked = True Then
            ' A circular shaft's left bound replaces the rounded value. The MSE case below then
            ' shifts the left bound further by TXT_Lfix.
            L = -CDbl(FRM.TXT_B.Text)
        End If

        If FRM.MyProblemType = ProblemType_MSE_PrecastPanels Or FRM.MyProblemType = ProblemType_MSE_BlockWall Then
            Dim Lx = CDbl(TXT_Lfix.Text)
            L += -Lx

        End If

        DS.MyInfo.Left = L
        DS.MyInfo.Right = R
        DS.MyInfo.Top = T
        DS.MyInfo.Bottom = B

        ' this passes parameters from GRID to StructDomain
        DS.ProjectInfo.Left = DS.MyInfo.Left
        DS.ProjectInfo.Right = DS.MyInfo.Right
        DS.ProjectInfo.Top = DS.MyInfo.Right
        DS.ProjectInfo.Bottom = DS.MyInfo.Bottom
        DS.ProjectInfo = DS.MyInfo

        ' The global plot range takes the same final extents as MyInfo.
        DS.GlobalXY.Xmax = R
        DS.GlobalXY.Xmin = L
        DS.GlobalXY.Ymax = T
        DS.GlobalXY.Ymin = B
    End Sub

#End Region

End Class
End Namespace
