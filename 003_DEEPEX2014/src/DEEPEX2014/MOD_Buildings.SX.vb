Namespace DEEPEX2014
Partial Public Module MOD_Buildings
    ''' <summary>
    ''' Horizontal stress at (x, y, z) from the footings (or base slabs) of every building in BL
    ''' active in stage MyN: the sibling of Calculate_SZ_BuildingFootings_AtPoint. Each footing
    ''' goes through Calc_SX3D_Footing_AtPoint (side filter IgnoreSide, load factor LF); a base
    ''' slab is integrated as an area surcharge. Returns 0 when BL is Nothing.
    ''' </summary>
    Public Function Calculate_SX_BuildingFootings_AtPoint(ByRef MyN As Integer, ByRef BL As List(Of Building), ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef v As Double,
                                                          ByRef ST As Stage, ByRef MyW As WallInstance, ByRef DS As DesignSection, ByVal IgnoreSide As Integer, ByRef THETArad As Double,
                                                          ByVal LF As Double, ByRef tempWarningMindlin As Boolean, ByRef P3 As Project3D_Deep) As Double
        Dim Sx As Double = 0
        If BL Is Nothing Then Return 0
        For Each B As Building In BL
            ' The stage is clamped to the range of IsActive, as in CalculateSZ3D.
            Dim MyN2 As Integer = Math.Max(0, Math.Min(MyN, B.IsActive.GetUpperBound(0)))
            If B.IsActive(MyN2) = False Then Continue For
            If B.UseBaseSlab = False Then
                If B.Foot Is Nothing Then Continue For
                For Each F As Footing In B.Foot
                    If F Is Nothing Then Continue For
                    Sx += Calc_SX3D_Footing_AtPoint(MyN, F, ST, x, y, z, IgnoreSide, THETArad, MyW, v, LF, tempWarningMindlin, DS, P3)
                Next
            ElseIf Not B.BaseArea Is Nothing Then
                ' A failure in the slab calculation is swallowed, and the slab then adds nothing.
                Try
                    Dim Sx1(0), x1(0), y1(0), z1(0), v1(0) As Double
                    x1(0) = x
                    y1(0) = y
                    z1(0) = z
                    v1(0) = v
                    CALC_UniformAreaSurchargeQx(MyN, Sx1, x1, y1, z1, v1, B.BaseArea, 0.25, 5.0#, LF, THETArad)
                    Sx += Sx1(0)
                Catch ex As Exception
                End Try
            End If
        Next
        Return Sx
    End Function
End Module
End Namespace
