' Describes one soil layer whose stored properties are turned into an ultimate lateral resistance,
' a reference displacement y50 and a multilinear force–displacement curve. inputStiffClayNW must
' run first, since the other methods read only the fields it sets. Each depth is first made
' relative to the inherited zo and then shifted by zgeor. The resistance formula and its angle
' factor are written out again inside both recorders rather than calling Pu. MaterialRecorder
' writes the curve as one text line to file number 1, which must already be open;
' MaterialRecorderDeepFEM returns the same points in arrays mirrored about zero.
Namespace DEEPEX2014
Public Class StiffClayReeseNW
    Inherits layer
    ''' <summary>
    ''' All five fields are Single. iscyclic is only tested against zero, and Nt enters the cyclic
    ''' curves through its natural logarithm.
    ''' </summary>
    Private Cu, E50, J, iscyclic, Nt As Single

    Public Overrides Sub inputStiffClayNW(ByVal gwater, ByVal startingDepth, ByVal endingDepth, ByVal cu, ByVal Vstress, ByVal specificWeight, ByVal J, ByVal e50, ByVal cyclic, Optional ByVal N = 1)
        Nt = N
        iscyclic = cyclic
        gw = gwater
        stressZ = Vstress
        ' UnderWater and gw come from the base layer; when it is submerged, gb becomes
        ' specificWeight minus gw.
        If UnderWater = True Then
            gb = specificWeight - gw
        Else
            gb = specificWeight
        End If
        zi = startingDepth
        zf = endingDepth
        Me.Cu = cu
        Me.E50 = e50
        ' A non-positive strain becomes 0.01, so y50 stays nonzero for any nonzero D; the
        ' recorders divide by y50.
        If e50 <= 0 Then
            Me.E50 = 0.01
        End If
        ' VB names are case-insensitive, so Me.j is the J field.
        Me.j = J

    End Sub

    Public Overrides Function Pu(ByVal zz, ByVal D, ByVal theta)
        Dim z As Single = zz - zo
        Dim zi = Me.zi - zo
        z = z + zgeor
        zi = zi + zgeor
        Dim AlphaTheta As Double = 1
        ' Skipping theta 0 gives exactly 1, where the polynomial would give 0.9887. For theta 10
        ' it gives 0.005 + 0.114 + 0.9887 = 1.1077, which is then held within 0.5 to 1.8.
        If theta <> 0 Then
            AlphaTheta = 5 * 10 ^ -5 * theta ^ 2 + 0.0114 * theta + 0.9887
            AlphaTheta = Math.Max(0.5, AlphaTheta)
            AlphaTheta = Math.Min(1.8, AlphaTheta)
        End If
        ' Resistance is the angle factor times the smaller of the deep-flow limit 9·Cu·D and the
        ' wedge expression.
        Return AlphaTheta * Math.Min(9 * Cu * D, Cu * D * (3 + gb * (-z + zi) / Cu + stressZ / Cu - z * j / D))

    End Function

    ''' <summary>
    ''' The result is 2.5·E50·D; for E50 0.01 and D 0.6 this is 0.015.
    ''' </summary>
    Public Overrides Function y50(ByRef zz, ByVal D)
        Dim z As Single = zz - zo
        Dim zi = Me.zi - zo

        Return E50 * D * 2.5
    End Function
    Public Overrides Sub MaterialRecorder(materialId, ByRef zz, ByVal D, ByVal L, ByVal a, Optional Pmult = 1, Optional Umult = 1)
        Dim z As Single = zz - zo
        Dim zi = Me.zi - zo
        Dim AlphaTheta As Single = 1

        z = z + zgeor
        zi = zi + zgeor
        If a <> 0 Then
            AlphaTheta = 5 * 10 ^ -5 * a ^ 2 + 0.0114 * a + 0.9887
            AlphaTheta = Math.Max(0.5, AlphaTheta)
            AlphaTheta = Math.Min(1.8, AlphaTheta)
        End If
        ' pu here already includes L, and each force point below multiplies by L again, along with
        ' Pmult.
        Dim pu = L * AlphaTheta * Math.Min(9 * Cu * D, Cu * D * (3 + gb * (-z + zi) / Cu + stressZ / Cu - z * j / D))
        Dim y50 = Me.E50 * D * 2.5
        Dim xArray As String = ""
        ' Yu works out to 1.2·i, so point i sits at 2i·y50 + 1.2i·y50·ln(Nt). With the default Nt
        ' of 1 the log is 0 and no shift appears.
        If iscyclic <> 0 Then
            Dim ccNt = 9.6
            Dim Yu As Single
            For i = 1 To 8
                Yu = ccNt * (0.5 * ((i * 2 * y50) / (y50)) ^ 0.25) ^ 4
                ' Force is 0.5·pu·(y/y50)^0.25. At i = 8, y = 16·y50 gives 0.5·2 = 1, so the curve
                ' reaches pu there, and the point at 18·y50 holds it flat.
                xArray = xArray & " " & Umult * (i * 2 * y50 + y50 * Yu * Math.Log(Nt)) & " " & L * Pmult * (0.5 * pu * ((i * 2 * y50) / (y50)) ^ 0.25)
            Next
            Yu = 9.6
            xArray = xArray & " " & Umult * (18 * y50 + y50 * Yu * Math.Log(Nt)) & " " & L * Pmult * pu
        Else
            ' There are 38 fine points from 0.2 to 7.6 y50, then coarser ones at 8, 10 … 16 y50,
            ' so displacements keep rising.
            For i = 1 To 38
                xArray = xArray & " " & Umult * ((i) * 0.2 * y50) & " " & L * Pmult * (0.5 * pu * ((i) * 0.2 * y50 / y50) ^ 0.25)
            Next
            For i = 4 To 8
                xArray = xArray & " " & Umult * (i * 2 * y50) & " " & L * Pmult * (0.5 * pu * ((i * 2 * y50) / (y50)) ^ 0.25)
            Next
            xArray = xArray & " " & Umult * (18 * y50) & " " & L * Pmult * pu
        End If
        ' xArray already starts with a space, so the id is followed by alternating displacement
        ' and force values.
        PrintLine(1, ("uniaxialMaterial MultiLinear " & materialId & " " & xArray))
    End Sub
    Public Overrides Sub MaterialRecorderDeepFEM(ByRef Pfem() As Object, ByRef Ufem() As Object, materialId As Object, ByRef zz As Object, ByVal D As Object, ByVal L As Object, ByVal a As Object, Optional Pmult As Object = 1, Optional Umult As Object = 1)
        Dim z As Single = zz - zo
        Dim zi = Me.zi - zo
        Dim AlphaTheta As Single = 1

        z = z + zgeor
        zi = zi + zgeor
        If a <> 0 Then
            AlphaTheta = 5 * 10 ^ -5 * a ^ 2 + 0.0114 * a + 0.9887
            AlphaTheta = Math.Max(0.5, AlphaTheta)
            AlphaTheta = Math.Min(1.8, AlphaTheta)
        End If
        Dim pu = L * AlphaTheta * Math.Min(9 * Cu * D, Cu * D * (3 + gb * (-z + zi) / Cu + stressZ / Cu - z * j / D))
        Dim y50 = Me.E50 * D * 2.5
        Dim xArray As String = ""
        If iscyclic <> 0 Then
            'CYCLIC BEHAVIOR
            ReDim Ufem(18), Pfem(18)
            Ufem(9) = 0
            Pfem(9) = 0
            Dim ccNt = 9.6
            Dim Yu As Single
            For i = 1 To 8
                Yu = ccNt * (0.5 * ((i * 2 * y50) / (y50)) ^ 0.25) ^ 4
                Ufem(9 + i) = Umult * (i * 2 * y50 + y50 * Yu * Math.Log(Nt))
                Pfem(9 + i) = L * Pmult * (0.5 * pu * ((i * 2 * y50) / (y50)) ^ 0.25)
            Next
            Yu = 9.6
            Ufem(18) = Umult * (18 * y50 + y50 * Yu * Math.Log(Nt))
            Pfem(18) = L * Pmult * (pu)
            ' Entries 0–8 copy 18–10 with both signs flipped, giving the negative branch.
            For i = 0 To 8
                Ufem(i) = -Ufem(18 - i)
                Pfem(i) = -Pfem(18 - i)
            Next
        Else
            'NON-CYCLIC
            ReDim Ufem(88), Pfem(88)
            Ufem(44) = 0
            Pfem(44) = 0
            For i = 1 To 38
                Ufem(44 + i) = Umult * ((i) * 0.2 * y50)
                Pfem(44 + i) = L * Pmult * (0.5 * pu * ((i) * 0.2 * y50 / y50) ^ 0.25)
            Next
            For i = 4 To 8
                Ufem(83 + i - 4) = Umult * (i * 2 * y50)
                Pfem(83 + i - 4) = L * Pmult * (0.5 * pu * ((i * 2 * y50) / (y50)) ^ 0.25)
            Next
            Ufem(88) = Umult * (18 * y50)
            Pfem(88) = L * Pmult * (pu)
            For i = 0 To 43
                Ufem(i) = -Ufem(88 - i)
                Pfem(i) = -Pfem(88 - i)
            Next
        End If
    End Sub
End Class
End Namespace
