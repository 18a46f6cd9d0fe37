' Turns one Support into a block of delimited text and appends it to e. Fields within a group are
' separated by DIVS, and each group ends with CRLF. MyVER decides the layout, because each version
' threshold adds fields. A reader must therefore apply the same thresholds in the same order to
' parse the block. Per-stage data comes after a count line, with one line per stage.
Namespace DEEPEX2014
Partial Public Module MOD_Supports
    ''' <summary>
    ''' These are Integer codes for strut section kinds. None of them is referenced inside
    ''' SupportToString.
    ''' </summary>
    Public Const StrutSectionType_STEEL As Integer = 0
    Public Const StrutSectionType_HYD As Integer = 1
    Public Const StrutSectionType_TIMBER As Integer = 2
    Public Const StrutSectionType_CONC As Integer = 3


    ''' <summary>
    ''' S is passed ByRef because the ReDim Preserve below resizes its arrays in place. The caller's
    ''' Support is altered as a side effect.
    ''' </summary>
    Sub SupportToString(ByRef e As String, ByRef S As Support, ByRef DIVS As String, ByRef MyVER As Double)
        e += S.Type & DIVS & S.Index & DIVS & S.WallIndex & vbCrLf
        e += S.Angle & DIVS & S.S & DIVS & S.X & DIVS & S.Z & DIVS & S.Lfix & DIVS & S.Lfree & DIVS 'lfree lfix x y angle
        e += S.LuH & DIVS & S.LuV & DIVS & S.UseCustomUnbraced & vbCrLf
        e += S.EA & DIVS & S.EI & DIVS & S.Kx & vbCrLf  'EA KX
        If MyVER >= 6.01 Then
            e += S.WallIndex & DIVS & S.WallIndexEnd & vbCrLf
            e += S.AnglePlane & DIVS & S.FSP_MAX & DIVS & S.FSP_MIN & DIVS & S.kROT & DIVS & S.kT & vbCrLf
        End If
        If MyVER >= 8.088 Then e += S.UseMaterialStiff & DIVS & S.ELPL_stiff & DIVS & S.MatType & DIVS & S.MatIndex & vbCrLf
        ' The upper bound of IsActive sets the stage count, and it is written first. For example,
        ' if IsActive has 5 elements, i is 4, so "4" is written and then 5 stage lines follow.
        Dim i As Integer = S.IsActive.GetUpperBound(0)
        e += i & vbCrLf
        ' Every listed per-stage array is resized to IsActive's length. Shorter arrays are padded
        ' with default values and longer ones are truncated, so the loop can index them all up to
        ' i.
        ReDim Preserve S.AutoLength(i), S.Fx(i), S.FxBasic(i), S.RmaxDYNAMIC(i), S.RminDYNAMIC(i),
        S.Prestress(i), S.IsActive(i), S.IsFixedatEnd(i), S.IsFixedatWall(i), S.IsPrestressed(i),
        S.Pall(i), S.Pthermal(i), S.PallGEO(i), S.PallSTR(i), S.Prestress(i), S.Pult(i), S.PultGEO(i), S.PultSTR(i),
        S.ResultsExist(i), S.StressCheck(i), S.wL(i)
        Dim P As Integer
        Dim y As Double
        For P = 0 To i
            e += CStr(S.AutoLength(P)) & DIVS
            y = S.Fx(P)
            e += CStr(y) & DIVS
            e += CStr(S.Prestress(P)) & DIVS
            e += CStr(S.IsActive(P)) & DIVS
            e += CStr(S.IsFixedatEnd(P)) & DIVS
            e += CStr(S.IsFixedatWall(P)) & DIVS
            e += CStr(S.IsPrestressed(P)) & DIVS
            e += CStr(S.Pall(P)) & DIVS
            e += CStr(S.PallGEO(P)) & DIVS
            e += CStr(S.PallSTR(P)) & DIVS
            e += CStr(S.Prestress(P)) & DIVS
            e += CStr(S.Pult(P)) & DIVS
            e += CStr(S.PultGEO(P)) & DIVS
            e += CStr(S.PultSTR(P)) & DIVS
            e += CStr(S.wL(P)) & DIVS
            e += CStr(S.ResultsExist(P)) & DIVS
            ' ThermalE is not in the resize list. If reading index P throws, "0" is written
            ' instead, which keeps the column count of the line unchanged.
            Try
                e += CStr(S.ThermalE(P)) & DIVS
            Catch ex As Exception
                e += "0" & DIVS
            End Try
            ' These version-gated columns sit before StressCheck, which always ends each stage
            ' line.
            If MyVER >= 8.185 Then e += CStr(S.TreatSlabAsPlug(P)) & DIVS
            If MyVER >= 12.14 Then e += CStr(S.PaccidentH(P)) & DIVS & CStr(S.PaccidentY(P)) & DIVS
            If MyVER >= 12.15 Then e += CStr(S.Temperature(P)) & DIVS
            e += CStr(S.StressCheck(P)) & vbCrLf
        Next
        ' The trailing scalar fields each get their own line, in ascending threshold order. A
        ' reader must test the versions in this same order.
        If MyVER >= 8.087 Then e += CStr(S.Rfix) & vbCrLf
        If MyVER >= 8.091 Then e += CStr(S.UseElastoPlastic) & vbCrLf
        If MyVER >= 8.094 Then e += CStr(S.IsPermanent) & vbCrLf
        If MyVER >= 8.131 Then e += CStr(S.MomentEffective) & vbCrLf
        If MyVER >= 8.146 Then e += CStr(S.IsHelicalAnchor) & vbCrLf
        If MyVER >= 8.168 Then e += CStr(S.AllowTension) & vbCrLf
        If MyVER >= 8.18 Then e += CStr(S.WaleBeamIndex) & DIVS & CStr(S.WaleBeamIndexEnd) & vbCrLf
        If MyVER >= 8.183 Then e += CStr(S.IsSlave) & vbCrLf
        If MyVER >= 10.002 Then e += CStr(S.Position) & vbCrLf
        If MyVER >= 10.01 Then e += CStr(S.IsConnectedToHeelBlock) & DIVS & CStr(S.HeelBlockConnectionIndex) & vbCrLf
        If MyVER >= 11.009 Then e += CStr(S.IncludeSecondaryPY) & vbCrLf
        If MyVER >= 12.1 Then e += CStr(S.StrutSectionType) & vbCrLf
        If MyVER >= 12.15 Then e += CStr(S.BetaTemp) & vbCrLf
        If MyVER >= 12.66 Then e += CStr(S.AdjustStiffness) & vbCrLf
        If MyVER >= 12.89 Then e += CStr(S.StiffAdjustPercent) & vbCrLf
        If MyVER >= 19.05 Then e += CStr(S.ShareReactionload) & DIVS & CStr(S.SharedSupportIndex) & vbCrLf
        If MyVER >= 19.25 Then e += S.Tag & vbCrLf
        If MyVER >= 19.26 Then e += CStr(S.BaseSpringMethod) & DIVS & CStr(S.BaseSubgradeReaction) & vbCrLf
        If MyVER >= 20.17 Then
            ' These three lines reach through three nested MyPile levels. They are written only
            ' from 20.17 onward.
            e += CStr(S.MyPile.MyPile.MyPile.PileInstallMethod) & vbCrLf
            e += CStr(S.MyPile.MyPile.MyPile.PrecastTypeDriven) & vbCrLf
            e += CStr(S.MyPile.MyPile.MyPile.PileTipIsPlugged) & vbCrLf
        End If
        If MyVER >= 20.28 Then e += CStr(S.ReleaseSlabVerticalEnds) & vbCrLf
    End Sub

End Module
End Namespace
