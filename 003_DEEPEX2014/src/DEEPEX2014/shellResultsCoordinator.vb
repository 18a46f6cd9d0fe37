' Tracks running minima and maxima of shell results over a set of points so that each result can
' be drawn on a color scale and labelled in a legend. resetMinMax seeds every range with
' sentinels. updateDuMinMax and updatestressMinMax are then fed one point's displacements and
' rotations, or its stress resultants, at a time, and each call widens the ranges. getColor,
' getDesctiption, getminValue and getmaxValue all pick a result by the same integer index: 0–7 for
' membrane forces, moments and shears, 8–13 for displacements and rotations, and 14–15 for the two
' combined magnitudes. That table must stay identical in all four methods.
Namespace DEEPEX2014
Public Class shellResultsCoordinator
    Public Dmax As Double
    Public Dxmax As Double
    Public Dxmin As Double
    Public Dymax As Double
    Public Dymin As Double
    Public Dzmax As Double
    Public Dzmin As Double
    Public Rxmax As Double
    Public Rxmin As Double
    Public Rymax As Double
    Public Rymin As Double
    Public Rzmax As Double
    Public Rzmin As Double

    ''' <summary>
    ''' Ranges of the in-plane stress resultants, fed by updatestressMinMax; getDesctiption labels
    ''' them in force over length units.
    ''' </summary>
    Public s11max As Double
    Public s11min As Double
    Public s22max As Double
    Public s22min As Double
    Public s12max As Double
    Public s12min As Double

    Public m11max As Double
    Public m11min As Double
    Public m22max As Double
    Public m22min As Double
    Public m12max As Double
    Public m12min As Double

    Public q1max As Double
    Public q1min As Double
    Public q2max As Double
    Public q2min As Double

    '  --------------------Custom outputs
    Public s11_22Combmax As Double ' =SQRT(s11^2+s22^2)
    Public s11_22Combmin As Double ' =SQRT(s11^2+s22^2)

    ''' <summary>
    ''' Extremes of the in-plane displacement magnitude: ux = 3 and uy = 4 give 5, so both bounds
    ''' are non-negative once at least one point has been recorded.
    ''' </summary>
    Public ux_ycombmax As Double ' =SQRT(ux^2+uy^2)

    Public ux_ycombmin As Double ' =SQRT(ux^2+uy^2)

    ''' <summary>
    ''' Seeds every min with 1e7 and every max with -1e7 so that the first value passed to an update
    ''' method replaces both. It must run before the first update, because the fields otherwise
    ''' start at 0 and a set of all-positive values would report a minimum of 0. If no point
    ''' follows, each min stays above its max. Values are assumed to lie within ±1e7: a value of 2e7
    ''' would set the max but leave the min at 1e7.
    ''' </summary>
    Public Sub resetMinMax()
        Dxmax = -1.0E+07
        Dxmin = 10000000.0
        Dymax = -1.0E+07
        Dymin = 10000000.0
        Dzmax = -1.0E+07
        Dzmin = 10000000.0
        Rxmax = -1.0E+07
        Rxmin = 10000000.0
        Rymax = -1.0E+07
        Rymin = 10000000.0
        Rzmax = -1.0E+07
        Rzmin = 10000000.0

        s11max = -1.0E+07
        s11min = 10000000.0
        s22max = -1.0E+07
        s22min = 10000000.0
        s12max = -1.0E+07
        s12min = 10000000.0

        m11max = -1.0E+07
        m11min = 10000000.0
        m22max = -1.0E+07
        m22min = 10000000.0
        m12max = -1.0E+07
        m12min = 10000000.0

        q1max = -1.0E+07
        q1min = 10000000.0
        q2max = -1.0E+07
        q2min = 10000000.0

        s11_22Combmin = 10000000.0
        s11_22Combmax = -1.0E+07

        ux_ycombmin = 10000000.0
        ux_ycombmax = -1.0E+07
    End Sub
    '------------------------------
    Public Sub updateDuMinMax(ByRef ux As Double, ByRef uy As Double, ByRef uz As Double, ByRef rx As Double, ByRef ry As Double, ByRef rz As Double)

        ' Widens the six displacement and rotation ranges with one point's values; call it once
        ' per point after resetMinMax. The ByRef arguments are only read.
        Dxmin = Math.Min(Dxmin, ux)
        Dymin = Math.Min(Dymin, uy)
        Dzmin = Math.Min(Dzmin, uz)
        Rxmin = Math.Min(Rxmin, rx)
        Rymin = Math.Min(Rymin, ry)
        Rzmin = Math.Min(Rzmin, rz)

        ' The combined displacement uses only ux and uy and ignores uz, so (3, 4, 12) gives 5.
        ux_ycombmin = Math.Min(ux_ycombmin, Math.Sqrt(ux ^ 2 + uy ^ 2))

        Dxmax = Math.Max(Dxmax, ux)
        Dymax = Math.Max(Dymax, uy)
        Dzmax = Math.Max(Dzmax, uz)
        Rxmax = Math.Max(Rxmax, rx)
        Rymax = Math.Max(Rymax, ry)
        Rzmax = Math.Max(Rzmax, rz)

        ux_ycombmax = Math.Max(ux_ycombmax, Math.Sqrt(ux ^ 2 + uy ^ 2))
    End Sub

    ''' <summary>
    ''' Same pattern for the eight stress resultants of one point plus the combined membrane
    ''' magnitude; every point that will later be colored should pass through here.
    ''' </summary>
    Public Sub updatestressMinMax(ByRef s11 As Double, ByRef s22 As Double, ByRef s12 As Double, ByRef m11 As Double, ByRef m22 As Double, ByRef m12 As Double, ByRef q1 As Double, ByRef q2 As Double)
        s11min = Math.Min(s11min, s11)
        s22min = Math.Min(s22min, s22)
        s12min = Math.Min(s12min, s12)
        m11min = Math.Min(m11min, m11)
        m22min = Math.Min(m22min, m22)
        m12min = Math.Min(m12min, m12)
        q1min = Math.Min(q1min, q1)
        q2min = Math.Min(q2min, q2)

        ' Example: s11 = -6 and s22 = 8 give sqrt(36 + 64) = 10; the signs are lost, so index 14
        ' is colored on a non-negative range.
        s11_22Combmin = Math.Min(s11_22Combmin, Math.Sqrt(s11 ^ 2 + s22 ^ 2))

        s11max = Math.Max(s11max, s11)
        s22max = Math.Max(s22max, s22)
        s12max = Math.Max(s12max, s12)
        m11max = Math.Max(m11max, m11)
        m22max = Math.Max(m22max, m22)
        m12max = Math.Max(m12max, m12)
        q1max = Math.Max(q1max, q1)
        q2max = Math.Max(q2max, q2)
        s11_22Combmax = Math.Max(s11_22Combmax, Math.Sqrt(s11 ^ 2 + s22 ^ 2))

    End Sub
    ''' <summary>
    ''' Maps v onto a color by handing Coloring.getColor the min/max pair of the result chosen by
    ''' resIndex, always with the flag False. The ranges are read as they stand, so resetMinMax and
    ''' the update calls must already have run for the current set of points.
    ''' </summary>
    Public Function getColor(ByRef v As Double, ByRef resIndex As Integer) As System.Drawing.Color
        If resIndex = 0 Then
            Return Coloring.getColor(v, s11min, s11max, False)
        ElseIf resIndex = 1 Then
            Return Coloring.getColor(v, s22min, s22max, False)
        ElseIf resIndex = 2 Then
            Return Coloring.getColor(v, s12min, s12max, False)
        ElseIf resIndex = 3 Then
            Return Coloring.getColor(v, m11min, m11max, False)
        ElseIf resIndex = 4 Then
            Return Coloring.getColor(v, m22min, m22max, False)
        ElseIf resIndex = 5 Then
            Return Coloring.getColor(v, m12min, m12max, False)
        ElseIf resIndex = 6 Then
            Return Coloring.getColor(v, q1min, q1max, False)
        ElseIf resIndex = 7 Then
            Return Coloring.getColor(v, q2min, q2max, False)
        ElseIf resIndex = 8 Then
            Return Coloring.getColor(v, Dxmin, Dxmax, False)
        ElseIf resIndex = 9 Then
            Return Coloring.getColor(v, Dymin, Dymax, False)
        ElseIf resIndex = 10 Then
            Return Coloring.getColor(v, Dzmin, Dzmax, False)
        ElseIf resIndex = 11 Then
            Return Coloring.getColor(v, Rxmin, Rxmax, False)
        ElseIf resIndex = 12 Then
            Return Coloring.getColor(v, Rymin, Rymax, False)
        ElseIf resIndex = 13 Then
            Return Coloring.getColor(v, Rzmin, Rzmax, False)
        ElseIf resIndex = 14 Then
            '  --------------------Custom outputs
            Return Coloring.getColor(v, s11_22Combmin, s11_22Combmax, False)
        ElseIf resIndex = 15 Then
            '  --------------------Custom outputs
            Return Coloring.getColor(v, ux_ycombmin, ux_ycombmax, False)

        Else
            MsgBox("color not found for beam results.")
        End If

    End Function

    ''' <summary>
    ''' Builds the legend text for the same index that getColor uses. Membrane forces and shears get
    ''' force over length, moments get moment over length, displacements get the displacement unit,
    ''' and rotations get radians. Any other index yields an empty string, returned as an Object
    ''' holding a String.
    ''' </summary>
    Friend Function getDesctiption(ByRef shellFEMresults As Integer, ByRef project As MOD_3D_Project.Project3D_Deep) As Object
        If shellFEMresults = 0 Then
            Return "s11 (" & project.GeneralInfo.UnitF & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 1 Then
            Return "s22 (" & project.GeneralInfo.UnitF & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 2 Then
            Return "s12 (" & project.GeneralInfo.UnitF & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 3 Then
            Return "m11 (" & project.GeneralInfo.UnitM & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 4 Then
            Return "m22 (" & project.GeneralInfo.UnitM & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 5 Then
            Return "m12 (" & project.GeneralInfo.UnitM & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 6 Then
            Return "Q1 (" & project.GeneralInfo.UnitF & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 7 Then
            Return "Q2 (" & project.GeneralInfo.UnitF & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 8 Then
            Return "ux (" & project.GeneralInfo.UnitD & ")"
        ElseIf shellFEMresults = 9 Then
            Return "uy (" & project.GeneralInfo.UnitD & ")"
        ElseIf shellFEMresults = 10 Then
            Return "uz (" & project.GeneralInfo.UnitD & ")"
        ElseIf shellFEMresults = 11 Then
            Return "rx (rad)"
        ElseIf shellFEMresults = 12 Then
            Return "ry (rad)"
        ElseIf shellFEMresults = 13 Then
            Return "rz (rad)"
        ElseIf shellFEMresults = 14 Then
            Return "sqrt(s22^2+s11^2) (" & project.GeneralInfo.UnitF & "/  " & project.GeneralInfo.UnitL & ")"
        ElseIf shellFEMresults = 15 Then
                Return "sqrt(ux^2+uy^2) (" & project.GeneralInfo.UnitD & ")"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the lower bound for the index as a boxed Double; an index outside 0–15 returns a
    ''' boxed Integer 0, so callers converting the result must accept either type.
    ''' </summary>
    Function getminValue(ByRef FEMresults As Integer) As Object
        If FEMresults = 0 Then
            Return s11min
        ElseIf FEMresults = 1 Then
            Return s22min
        ElseIf FEMresults = 2 Then
            Return s12min
        ElseIf FEMresults = 3 Then
            Return m11min
        ElseIf FEMresults = 4 Then
            Return m22min
        ElseIf FEMresults = 5 Then
            Return m12min
        ElseIf FEMresults = 6 Then
            Return q1min
        ElseIf FEMresults = 7 Then
            Return q2min
        ElseIf FEMresults = 8 Then
            Return Dxmin
        ElseIf FEMresults = 9 Then
            Return Dymin
        ElseIf FEMresults = 10 Then
            Return Dzmin
        ElseIf FEMresults = 11 Then
            Return Rxmin
        ElseIf FEMresults = 12 Then
            Return Rymin
        ElseIf FEMresults = 13 Then
            Return Rzmin
        ElseIf FEMresults = 14 Then
            Return s11_22Combmin
        ElseIf FEMresults = 15 Then
            Return ux_ycombmin
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Upper-bound counterpart of getminValue, with the same index table and the same Integer 0 for
    ''' unknown indexes.
    ''' </summary>
    Function getmaxValue(ByRef FEMresults As Integer) As Object
        If FEMresults = 0 Then
            Return s11max
        ElseIf FEMresults = 1 Then
            Return s22max
        ElseIf FEMresults = 2 Then
            Return s12max
        ElseIf FEMresults = 3 Then
            Return m11max
        ElseIf FEMresults = 4 Then
            Return m22max
        ElseIf FEMresults = 5 Then
            Return m12max
        ElseIf FEMresults = 6 Then
            Return q1max
        ElseIf FEMresults = 7 Then
            Return q2max
        ElseIf FEMresults = 8 Then
            Return Dxmax
        ElseIf FEMresults = 9 Then
            Return Dymax
        ElseIf FEMresults = 10 Then
            Return Dzmax
        ElseIf FEMresults = 11 Then
            Return Rxmax
        ElseIf FEMresults = 12 Then
            Return Rymax
        ElseIf FEMresults = 13 Then
            Return Rzmax
        ElseIf FEMresults = 14 Then
            Return s11_22Combmax
        ElseIf FEMresults = 15 Then
            Return ux_ycombmax
        Else
            Return 0
        End If
    End Function
End Class
End Namespace
