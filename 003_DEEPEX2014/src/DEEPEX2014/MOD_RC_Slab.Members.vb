' Members of Slab_RC that its reinforcement builders call and no file held.
Namespace DEEPEX2014
Partial Module MOD_RC_Slab
    Partial Public Class Slab_RC
        ''' <summary>
        ''' Appends a block of n spacings (n + 1 bars) to Slab_Reinf: the block takes the indices
        ''' nFull_prev + 1 to the new nFull, and the bars already placed are kept.
        ''' </summary>
        Sub Define_Slab_reinforcement_table_length(ByVal n As Integer, ByRef nFull As Integer, ByRef nFull_prev As Integer)
            nFull_prev = nFull
            nFull = nFull + n + 1
            ReDim Preserve Slab_Reinf(0 To nFull)
        End Sub
        ''' <summary>
        ''' Rebuilds Slab_Reinf from the sections: the X bars (with the extra edge bars) and then the
        ''' Y bars, each block appended after the last. With DoShear the straight secondary rows of
        ''' both directions are appended as well.
        ''' </summary>
        Public Sub Pass_To_SlabReinforcements(ByVal DoShear As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim n1, n2, n3, n4, n5, n6 As Integer
            Dim nFull As Integer = -1
            Dim nFull_prev As Integer = -1
            Dim S_edgeX, S_edgeY As Double
            Slab_Reinf = New Slab_Reinforcement() {}
            Pass_to_slabReinf_X_dir(n1, n2, n3, nFull, nFull_prev, S_edgeY, MyI)
            Pass_to_slabReinf_Y_dir(n4, n5, n6, nFull, nFull_prev, S_edgeX, MyI)
            If DoShear Then
                Pass_secondary_SlabReinf_Xdir(nFull, nFull_prev, S_edgeY, MyI)
                Pass_secondary_SlabReinf_Ydir(nFull, nFull_prev, S_edgeX, MyI)
            End If
        End Sub
        ''' <summary>
        ''' Draws one bar of the slab over the plan drawn by DrawSideView_Slab: the plan position of
        ''' each point with its bent profile (Z, at scale MySCL) shown upwards for an X bar or
        ''' sideways for a Y bar (IsYbar), shifted by OffX/OffZ pixels. The label goes beside the
        ''' point iLabel (-1: the middle of the bar), written along the bar when LabelAlong is set
        ''' and upright when LabelHorizontal is set.
        ''' </summary>
        Public Sub DrawSlabReinforcementLine(ByRef g As System.Drawing.Graphics, ByRef SR As Slab_Reinforcement, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As MODprojectInfo.ProjectInformation,
                                             ByRef SCL As Double, ByRef MySCL As Double, ByVal OffX As Integer, ByVal OffZ As Integer, ByVal iLabel As Integer, ByRef P As Pen,
                                             ByVal LabelAlong As Boolean, ByVal IsYbar As Boolean, ByVal LabelHorizontal As Boolean, ByVal LABEL As String)
            If SR Is Nothing OrElse SR.Points Is Nothing Then Exit Sub
            Dim n As Integer = SR.Points.GetUpperBound(0)
            Dim px(n), py(n) As Single
            For k As Integer = 0 To n
                Dim dz As Double = SR.Points(k).Z * MySCL * MyG.ConvDX
                px(k) = Xo + (SR.Points(k).X - MyG.Left) * SCL + OffX
                py(k) = Yo + (MyG.Top - SR.Points(k).Y) * SCL + OffZ
                If IsYbar Then px(k) += dz Else py(k) -= dz
            Next
            For k As Integer = 1 To n
                g.DrawLine(P, px(k - 1), py(k - 1), px(k), py(k))
            Next
            If LABEL = "" Then Exit Sub
            Dim xl, yl As Single
            If iLabel >= 0 And iLabel <= n Then
                xl = px(iLabel) : yl = py(iLabel)
            Else
                xl = (px(0) + px(n)) / 2 : yl = (py(0) + py(n)) / 2
            End If
            Dim f As New Font("Times New Roman", 9, FontStyle.Regular)
            If LabelAlong And IsYbar And Not LabelHorizontal Then
                Dim st = g.Save()
                g.TranslateTransform(xl, yl)
                g.RotateTransform(-90)
                g.DrawString(LABEL, f, Brushes.Black, 0, 0)
                g.Restore(st)
            Else
                g.DrawString(LABEL, f, Brushes.Black, xl, yl)
            End If
        End Sub
        ''' <summary>
        ''' Converts the slab's spans, its own sections, moments, shears and bars to the units of U.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Lx *= U.L
            Ly *= U.L
            If DoRound Then
                Lx = Math.Round(Lx, U.rL)
                Ly = Math.Round(Ly, U.rL)
            End If
            If Sections IsNot Nothing Then
                For Each sc As Slab_Section In Sections
                    If sc IsNot Nothing Then sc.ModifyUnits(U, DoRound)
                Next
            End If
            UnitsConvertArray(Mx, U.M, U.rM, DoRound)
            UnitsConvertArray(Myy, U.M, U.rM, DoRound)
            UnitsConvertArray(Vx, U.F, U.rF, DoRound)
            UnitsConvertArray(Vy, U.F, U.rF, DoRound)
            If Slab_Reinf IsNot Nothing Then
                For Each sr As Slab_Reinforcement In Slab_Reinf
                    If sr IsNot Nothing Then sr.ModifyUnits(U, DoRound)
                Next
            End If
            Pass_Points()
        End Sub
    End Class
End Module
End Namespace
