' Builds the 2D cross-section geometry of a tunnel from its shape dimensions, and runs lining
' capacity checks for a construction stage. updategenericsection picks one of four builders from
' SHAPE_TYPE. Each builder replaces o.GenericSection with a new genericTunnelSection holding four
' things: one controllable segment with its lining assignments, a closed fixed polygon in Areas, a
' copyme of that polygon in polysegmentEx, and a length scale Lmax. A builder whose dimensions are
' not positive returns first and leaves the previous GenericSection in place. Update_TunnelDesign
' reads design factors once, then checks every active result of every tunnel.
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MesherClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Public Module MOD_Tunnels
    ''' <summary>
    ''' A SHAPE_TYPE matching none of the four constants leaves o, including its existing
    ''' GenericSection, unchanged.
    ''' </summary>
    Friend Sub updategenericsection(ByRef o As TunnelSection)
        If o.SHAPE_TYPE = TunnelSection.SHAPE_HORSESHOE Then
            UpdateHorseSHoeAnalysisSection(o)
        ElseIf o.SHAPE_TYPE = TunnelSection.SHAPE_BOX Then
            UpdateRectAnalysisSection(o)
        ElseIf o.SHAPE_TYPE = TunnelSection.SHAPE_CIRCULAR Then
            UpdateCircularAnalysisSection(o)
        ElseIf o.SHAPE_TYPE = TunnelSection.SHAPE_OVAL Then
            UpdateOvalAnalysisSection(o)
        End If
    End Sub
    Friend Sub UpdateCircularAnalysisSection(ByRef o As TunnelSection)
        ' Written as (r > 0) = False, so a zero, negative or NaN radius returns early.
        If (o.r > 0) = False Then
            Return
        End If
        'generate generic section (controlable)
        Dim segments As List(Of controlSegment) = New List(Of controlSegment)
        Dim segment As controlSegment = New controlSegment

        ' There are 25 distinct points on the circle, and a closing node repeats the first, so
        ' each loop ends with 26 nodes.
        Dim n As Integer = 25

        For i As Integer = 0 To n - 1 Step 1
            ' The angle is π/2 − 2πi/n and y is negated, so i = 0 gives the bottom point (0, −r)
            ' and the points then swing toward +x. For r = 3, i = 0 gives (0, −3), and the angle
            ' reaches 0, at (3, 0), between i = 6 and i = 7.
            segment.actualsegment.n.Add(New MeshNode(i, o.r * Math.Cos((Math.PI / 2) - (i / n * 2 * Math.PI)), -o.r * Math.Sin((Math.PI / 2) - (i / n * 2 * Math.PI)), 0))
        Next
        ' Repeats node 0, with the same id, to close the ring.
        segment.actualsegment.n.Add(New MeshNode(0, o.r * Math.Cos(Math.PI / 2), -o.r * Math.Sin(Math.PI / 2), 0))
        ' When present, the initial lining is added ahead of the final lining, so it comes first
        ' in the list.
        If ((o.HAS_INITIAL_PROP = True)) Then
            segment.linings.Add(New segmentLining("Initial lining", o.LiningId_Initial))
        End If
        segment.linings.Add(New segmentLining("Final lining", o.LiningId_final))

        segments.Add(segment)
        o.GenericSection = New genericTunnelSection
        o.GenericSection.Lmax = o.r
        o.GenericSection.ControlableSegmentsEx = segments
        'generate generic section (fixed)
        Dim polySegment As MeshPolySegment = New MeshPolySegment()
        ' The fixed polygon recomputes the same points rather than reusing the controllable
        ' segment's nodes.
        For i As Integer = 0 To n - 1 Step 1
            polySegment.n.Add(New MeshNode(i, o.r * Math.Cos((Math.PI / 2) - (i / n * 2 * Math.PI)), -o.r * Math.Sin((Math.PI / 2) - (i / n * 2 * Math.PI)), 0))
        Next
        polySegment.n.Add(New MeshNode(0, o.r * Math.Cos(Math.PI / 2), -o.r * Math.Sin(Math.PI / 2), 0))
        o.GenericSection.Areas.Add(polySegment)
        o.GenericSection.polysegmentEx = polySegment.copyme
    End Sub
    Friend Sub UpdateOvalAnalysisSection(ByRef o As TunnelSection)
        ' And evaluates both tests, and a zero, negative or NaN semi-axis returns early.
        If (o.rH > 0 And o.rV > 0) = False Then
            Return
        End If
        'generate generic section (controlable)
        Dim segments As List(Of controlSegment) = New List(Of controlSegment)
        Dim segment As controlSegment = New controlSegment
        Dim n As Integer = 25
        Dim t As Double
        Dim Rt As Double
        For i As Integer = 0 To n - 1 Step 1
            ' Rt is the polar radius of an ellipse with horizontal semi-axis rH and vertical
            ' semi-axis rV. For rH = 4 and rV = 2: at angle 0, Rt = 8/2 = 4; at angle −π/2, Rt =
            ' 8/4 = 2.
            Rt = (o.rH * o.rV / Math.Sqrt((Math.Pow(o.rV * Math.Cos((0 - i) * 2 * Math.PI / n), 2)) + (Math.Pow(o.rH * Math.Sin((0 - i) * 2 * Math.PI / n), 2))))
            ' The angle is −2πi/n and y = −Rt·sin, so the points start at (rH, 0) and move toward
            ' +y first. In the example above, i = 0 gives (4, 0).
            segment.actualsegment.n.Add(New MeshNode(i, Rt * Math.Cos((0 - i) / n * 2 * Math.PI), -Rt * Math.Sin((0 - i) / n * 2 * Math.PI), 0))
        Next
        t = 0
        Rt = (o.rH * o.rV / Math.Sqrt((Math.Pow(o.rV * Math.Cos(t), 2)) + (Math.Pow(o.rH * Math.Sin(t), 2))))
        ' Angle 0 gives the same point as i = 0, closing the ring.
        segment.actualsegment.n.Add(New MeshNode(0, Rt * Math.Cos(t), -Rt * Math.Sin(t), 0))

        segment.linings.Add(New segmentLining("Wall lining", o.LiningId_wall))
        segments.Add(segment)
        o.GenericSection = New genericTunnelSection
        o.GenericSection.Lmax = Math.Max(o.rV, o.rH)

        o.GenericSection.ControlableSegmentsEx = segments
        'generate generic section (fixed)
        Dim polySegment As MeshPolySegment = New MeshPolySegment()
        For i As Integer = 0 To n - 1 Step 1
            Rt = (o.rH * o.rV / Math.Sqrt((Math.Pow(o.rV * Math.Cos((0 - i) * 2 * Math.PI / n), 2)) + (Math.Pow(o.rH * Math.Sin((0 - i) * 2 * Math.PI / n), 2))))
            polySegment.n.Add(New MeshNode(i, Rt * Math.Cos((0 - i) / n * 2 * Math.PI), -Rt * Math.Sin((0 - i) / n * 2 * Math.PI), 0))
        Next
        t = 0
        Rt = (o.rH * o.rV / Math.Sqrt((Math.Pow(o.rV * Math.Cos(t), 2)) + (Math.Pow(o.rH * Math.Sin(t), 2))))
        polySegment.n.Add(New MeshNode(0, Rt * Math.Cos(t), -Rt * Math.Sin(t), 0))

        o.GenericSection.Areas.Add(polySegment)
        o.GenericSection.polysegmentEx = polySegment.copyme
    End Sub
    Friend Sub UpdateHorseSHoeAnalysisSection(ByRef o As TunnelSection)
        ' Only b and H are checked here; r is used as it stands.
        If (o.b > 0 And o.H > 0) = False Then
            Return
        End If
        'generate generic section (controlable)
        Dim segments As List(Of controlSegment) = New List(Of controlSegment)
        Dim segment As controlSegment = New controlSegment
        ' The base corners are centred on x = 0 at y = 0.
        segment.actualsegment.n.Add(New MeshNode(0, -o.b / 2, 0, 0))
        segment.actualsegment.n.Add(New MeshNode(1, +o.b / 2, 0, 0))

        ' r is the dome rise above H and a divisor in Rn. With r = 0 (a flat roof) the arc is
        ' replaced by a straight line at H below.
        Dim R As Double = o.r
        Dim B1 = (o.b)
        Dim Zc = o.H 'ref to centre

        ' Rn is the radius of a circle with chord b and rise R. For b = 6 and R = 1, Rn = 36/8 +
        ' 0.5 = 5.
        Dim Rn = (B1 ^ 2) / (8 * R) + R / 2
        Dim X_1 As Double = 0
        ' The arc centre sits Rn below the apex, which is at H + R. With H = 4 in the example, Y_1
        ' = 4 + 1 − 5 = 0.
        Dim Y_1 As Double = Zc + R - Rn
        ' Tetta is the half-angle of the arc, chosen so that the sweep starts exactly at (b/2, H).
        ' In the example, atan2(4, 3) ≈ 0.927, so Tetta ≈ 0.644.
        Dim Tetta As Double = Math.PI / 2 - Math.Atan2(Rn - R, B1 / 2)
        Dim m As Double = 15
        Dim X_c As Double
        Dim y_c As Double
        ' With m = 15 this adds 16 nodes, with ids 3 to 18. They run from the right wall top (b/2,
        ' H) through the apex (0, H + R) to the left wall top (−b/2, H).
        For i As Integer = 0 To m Step 1
            X_c = X_1 + Rn * Math.Cos((Math.PI / 2) - Tetta + i / m * (2 * Tetta))
            y_c = Y_1 + Rn * Math.Sin((Math.PI / 2) - Tetta + i / m * (2 * Tetta))
            If R = 0 Then
                ' Flat roof: straight line from (b/2, H) to (-b/2, H).
                X_c = B1 / 2 - i / m * B1
                y_c = Zc
            End If
            segment.actualsegment.n.Add(New MeshNode(i + 3, X_c, y_c, 0))
        Next 'creates dome
        ' Returns to the left base corner with id 0, closing the outline.
        segment.actualsegment.n.Add(New MeshNode(0, -o.b / 2, 0, 0))
        segment.linings.Add(New segmentLining("Lining", o.LiningId_base))

        segments.Add(segment)
        o.GenericSection = New genericTunnelSection
        ' In the example, Lmax = Min(6, 4 + 1) = 5.
        o.GenericSection.Lmax = Math.Min(B1, Zc + R)

        o.GenericSection.ControlableSegmentsEx = segments
        'generate generic section (fixed)
        Dim polySegment As MeshPolySegment = New MeshPolySegment()
        ' The fixed polygon is shifted left by b/2, so it spans x from −b to 0, while the
        ' controllable segment spans −b/2 to b/2. It starts with the base and then the right wall
        ' up to (0, H).
        polySegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
        polySegment.n.Add(New MeshNode(1, +o.b / 2 - o.b / 2, 0, 0))
        polySegment.n.Add(New MeshNode(2, +o.b / 2 - o.b / 2, o.H, 0))
        ' Only the interior arc points, i = 1 to m − 1 with ids 3 to 16, are added. The two
        ' wall-top corners are written explicitly, with ids 2 and 3 + m.
        For i As Integer = 1 To m - 1 Step 1
            X_c = X_1 + Rn * Math.Cos((Math.PI / 2) - Tetta + i / m * (2 * Tetta))
            y_c = Y_1 + Rn * Math.Sin((Math.PI / 2) - Tetta + i / m * (2 * Tetta))
            If R = 0 Then
                X_c = B1 / 2 - i / m * B1
                y_c = Zc
            End If
            polySegment.n.Add(New MeshNode(2 + i, X_c - o.b / 2, y_c, 0))
        Next 'creates dome
        ' With m = 15, the left wall top gets id 18.
        polySegment.n.Add(New MeshNode(3 + m, -o.b / 2 - o.b / 2, o.H, 0))
        polySegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
        o.GenericSection.Areas.Add(polySegment)
        o.GenericSection.polysegmentEx = polySegment.copyme
    End Sub
    Friend Sub UpdateRectAnalysisSection(ByRef o As TunnelSection)
        If (o.b > 0 And o.H > 0) = False Then
            Return
        End If
        'generate generic section (controlable)
        Dim segments As List(Of controlSegment) = New List(Of controlSegment)
        Dim segment As controlSegment = New controlSegment
        ' Both outlines span x from −b to 0, with the base on y = 0. For b = 6 and H = 4 the
        ' corners are (−6, 0), (0, 0), (0, 4), (−6, 4), and then the first corner again.
        segment.actualsegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
        segment.actualsegment.n.Add(New MeshNode(1, +o.b / 2 - o.b / 2, 0, 0))
        segment.actualsegment.n.Add(New MeshNode(2, +o.b / 2 - o.b / 2, o.H, 0))
        segment.actualsegment.n.Add(New MeshNode(3, -o.b / 2 - o.b / 2, o.H, 0))
        segment.actualsegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
        segment.linings.Add(New segmentLining("lining", o.LiningId_base))
        segments.Add(segment)
        o.GenericSection = New genericTunnelSection
        ' Lmax is the mean of width and height, (6 + 4) / 2 = 5 in the example.
        o.GenericSection.Lmax = (o.b + o.H) / 2
        o.GenericSection.ControlableSegmentsEx = segments
        'generate generic section (fixed)
        Dim polySegment As MeshPolySegment = New MeshPolySegment
        polySegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
        polySegment.n.Add(New MeshNode(1, +o.b / 2 - o.b / 2, 0, 0))
        polySegment.n.Add(New MeshNode(2, +o.b / 2 - o.b / 2, o.H, 0))
        polySegment.n.Add(New MeshNode(3, -o.b / 2 - o.b / 2, o.H, 0))
        polySegment.n.Add(New MeshNode(0, -o.b / 2 - o.b / 2, 0, 0))
        o.GenericSection.Areas.Add(polySegment)
        o.GenericSection.polysegmentEx = polySegment.copyme
    End Sub
    Sub Update_TunnelDesign(ByVal MyN As Integer,
                            ByRef MySP As List(Of TunnelInstance),
                            ByRef MyW As WallInstance,
                            ByRef MyB As Boring,
                            ByRef MyU As Integer,
                            ByRef MySoils As List(Of Soil),
                            ByRef tempUserCode As General_SoilCode,
                            ByRef DS As DesignSection,
                            ByRef DSindex As Integer,
                            ByRef UseCustomLineMode As Boolean,
                            ByRef UseSlopeCodeB As Boolean,
                            ByRef tempECHO As String,
                            ByRef MySpaceS As String,
                            ByRef p3 As Project3D_Deep)
        Dim i As Integer = 0
        Dim N As Integer = -1
        ' An empty tunnel list exits before any design factors are read.
        If MySP.Count = 0 Then Exit Sub
        N = MySP.Count - 1
        'Now update desing factors
        Dim msafety As Double = 1
        Dim msafety_c As Double = 1
        Dim msafety_cu As Double = 1
        Dim UseCu As Boolean = False
        ' These are only starting values; they are passed with the other factors to
        ' SetDesignFactorsForSupport.
        Dim design_factor_GY As Double = 1.6
        Dim design_factor_GN As Double = 1.2
        Dim design_factor_QN As Double = 1
        Dim design_factor_QY As Double = 1
        Dim design_factor_favorable As Double = 1
        Dim design_factor_GY_noSTR As Double = 1
        Dim design_factor_GN_noSTR As Double = 1
        Dim UseSlopeDesignCodeB As Boolean
        Dim sectionEcho As String
        ' Called once for stage MyN and design section DS, before the loop, so every tunnel in the
        ' list uses the same factors.
        Call SetDesignFactorsForSupport(DS, MyN, tempUserCode, msafety, msafety_c, msafety_cu, UseCu,
                                             design_factor_GY, design_factor_GN, design_factor_QN, design_factor_QY,
                                             design_factor_favorable, design_factor_GY_noSTR, design_factor_GN_noSTR, UseSlopeDesignCodeB)
        'end set design factors
        For i = 0 To N Step 1
            msafety = 1
            sectionEcho = ""
            If UseCu Then
                msafety = msafety_cu
            End If
            ' Takes the fire options as last set at or before stage MyN, as returned by
            ' ReturnLastPropertiesAtStage.
            Dim ft As TunnelFireOptions = (TunnelFireOptions.ReturnLastPropertiesAtStage(MyN, MySP(i).FireOptions))
            Dim FireRatingMin As Double = 0
            ' The fire rating stays 0 unless options were found and are active.
            If ft IsNot Nothing Then : If ft.IsActive Then : FireRatingMin = ft.FireRatingMin : End If : End If

            For k = 0 To MySP(i).TunnelResults.Count - 1
                ' Only results active at stage MyN are checked, and each one gets a fresh
                ' MyXML_Result together with the tunnel's fire rating.
                If MySP(i).TunnelResults(k).IsActive(MyN) Then
                    Call CalculateStructuralCapacityWithCodesTunnel(MyN, DS, MySP(i).TunnelResults(k), New MyXML_Result, p3, FireRatingMin)
                End If
            Next
        Next
    End Sub


End Module
End Namespace
