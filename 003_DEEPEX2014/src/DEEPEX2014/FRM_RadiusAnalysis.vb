' Dialog that turns sharp corners of a subway alignment into short arcs. The arc size is tied to a
' minimum curve radius worked out from train speed, track gauge, cant and cant deficiency. The
' constructor clones the caller's alignment into subwayalignmentA, fills the inputs for the active
' unit system and shows itself modally, so the call returns only once the form closes. Every edit
' of the speed, gauge, cant or deficiency box reruns CalculateRadius, which writes TextBox2 and,
' through that box's change handler, the Radius field. Pressing OK runs CalculateAllAngles: a
' first pass rebuilds subwayalignmentB with tangent and middle points tagged AddedPoint,
' ChangedPoint or ChangedPoint2, and later passes shift the tagged middle points by line
' intersections. Pressed_Ok, calculationfailed and CalculationString carry the outcome, while
' CalculateAllAnglesCalled and CalculateForInduvidualPoints apply similar smoothing to alignments
' passed in as arguments.
Namespace DEEPEX2014
Public Class FRM_RadiusAnalysis
    ''' <summary>
    ''' Set when OK is pressed and the smoothing succeeds; a failed smoothing leaves it False and the
    ''' dialog open.
    ''' </summary>
    Public Pressed_Ok As Boolean = False
    ''' <summary>
    ''' Read only by calculateThetaMax, which uses it as stored with no conversion to metres per
    ''' second. The speed box on the form feeds CalculateRadius through local variables and never
    ''' writes this field.
    ''' </summary>
    Public TrainVelocity As Double = 35 'km/h
    ''' <summary>
    ''' Written by CalculateRadius with the radius in the unit shown on the form: metres in unit
    ''' system 2, and the metre result divided by 0.3048 in unit system 1. TextBox2 is filled from
    ''' this value.
    ''' </summary>
    Public MinimumCurveRadius As Double = 100 'm
    ''' <summary>
    ''' Used by CalculateRadius and calculateThetaMax in metres per second squared. The smoothing
    ''' helpers take their own g as a parameter or a literal 9.81 instead.
    ''' </summary>
    Public GravitationalPull As Double = 9.81
    ''' <summary>
    ''' Set by calculateThetaMax to atan(v² / (g·R)) in radians and stays 0 until that method runs.
    ''' </summary>
    Public Thetamax As Double = 0
    ''' <summary>
    ''' Mirrors the User Defined check box: True while it is unchecked, False while the speed and
    ''' radius boxes are open for typing.
    ''' </summary>
    Public Automatic As Boolean = True
    ''' <summary>
    ''' Radius used by CalculateAllAngles, which hands GetDet 2 * Radius. CalculateRadius,
    ''' TextBox2_TextChanged and BTNOk_Click all overwrite it, so whichever of them ran last decides
    ''' the value the smoothing sees.
    ''' </summary>
    Public Radius As Double = 100
    ''' <summary>
    ''' Clone of the alignment given to the constructor. CalculateAllAngles reads its points as the
    ''' source on every OK press and never writes them.
    ''' </summary>
    Friend subwayalignmentA As SubwayAlignment
    ''' <summary>
    ''' Result of the last CalculateAllAngles run. Each OK press replaces it with a fresh clone of
    ''' subwayalignmentA whose points are cleared and then rebuilt.
    ''' </summary>
    Friend subwayalignmentB As New SubwayAlignment
    ''' <summary>
    ''' Set by getGauge for the chosen preset: metres in unit system 2 (1.435) but inches in unit
    ''' system 1, while TextBox5 holds millimetres or inches. CalculateRadius reads TextBox5, not
    ''' this field.
    ''' </summary>
    Public Gauge As Double = 1.435 ' m
    ''' <summary>
    ''' Reset to this success text at the start of every CalculateAllAngles run and replaced by the
    ''' error text when a corner lacks room. Only the error text is ever shown, as the prompt of the
    ''' Yes/No box.
    ''' </summary>
    Public CalculationString As String = "The Subway line has been smoothed successfully !"
    ''' <summary>
    ''' Raised by CalculateAllAngles when any corner lacks room. It is cleared again by answering
    ''' Yes in that method's message box, and by BTNOk_Click after every press, so each press starts
    ''' with it False.
    ''' </summary>
    Public calculationfailed As Boolean = False
    ''' <summary>
    ''' Designer constructor: it builds the controls only, sets no alignment, fills no values and
    ''' does not show the form.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Clones the given alignment, fills the inputs and shows the form modally, so New returns only
    ''' after the dialog has closed; Pressed_Ok and subwayalignmentB then hold the outcome. The
    ''' caller's alignment is read for the clone and its TAG.
    ''' </summary>
    Friend Sub New(ByRef subwayalignment1 As SubwayAlignment)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Unit system 1 swaps in imperial starting values and unit labels before any selection
        ' events fire. Unit system 2, and any other value, keeps the designer's metric values.
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                GenerateEnglishSystem()
            Case 2

        End Select

        ' Add any initialization after the InitializeComponent() call.
        subwayalignmentA = subwayalignment1.Clone(True)
        TextBox3.Text = subwayalignment1.TAG
        ' Setting the selections raises their change handlers. CBX_SHAPE fills the speed box and
        ' ComboBox1 calls getGauge, and each box write raises a TextChanged that reruns
        ' CalculateRadius. So TextBox2 and Radius already hold a computed radius when the form
        ' appears, provided all four inputs parse as numbers.
        CBX_SHAPE.SelectedIndex = 0
        ' Index 1 is the first fixed gauge preset: 1435 mm in unit system 2, or 56.496… in in unit
        ' system 1. In unit system 1 this also replaces the gauge text GenerateEnglishSystem has
        ' just written.
        ComboBox1.SelectedIndex = 1
        ' ShowDialog blocks until the form is closed, so all smoothing triggered by OK happens
        ' inside this constructor call.
        Me.ShowDialog()
    End Sub
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' Reads back whatever TextBox2 shows, so a radius typed in User Defined mode is used as
        ' typed, in the unit shown beside it. Text with no number leaves Radius at its previous
        ' value.
        Dim radiustext As String = getnumbers(TextBox2.Text)
        If IsNumeric(radiustext) Then
            Radius = radiustext
        End If
        ' CalculateAllAngles rebuilds subwayalignmentB from subwayalignmentA with the Radius just
        ' read. When a corner lacks room it asks Yes/No. Yes clears calculationfailed, so the form
        ' closes below with Pressed_Ok True and the partly smoothed result; No leaves the flag
        ' set.
        CalculateAllAngles()
        ' On failure the dialog stays open so the inputs can be changed and OK pressed again, and
        ' Pressed_Ok stays False until a press succeeds.
        If calculationfailed = False Then
            Pressed_Ok = True
            Me.Close()
        End If
        ' Cleared after every press so the next press is judged only by its own run.
        calculationfailed = False
    End Sub
    ''' <summary>
    ''' Closes with Pressed_Ok left False, since the only place that sets it True closes the form
    ''' straight after.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unchecking disables TextBox1 and TextBox2 again but keeps their text as typed. BTNOk_Click
    ''' still reads TextBox2 whichever state the box is in.
    ''' </summary>
    Private Sub CHKBOX_UserDefined_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKBOX_UserDefined.CheckedChanged
        If CHKBOX_UserDefined.Checked = True Then
            Automatic = False
            TextBox1.Enabled = True
            TextBox2.Enabled = True
        Else
            Automatic = True
            TextBox1.Enabled = False
            TextBox2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the alignment passed in by walking its points in order. A point whose folded angle
    ''' is below 0.95π and whose preceding shapes qualify is handed to
    ''' calculate3pointsForUnstableAngle, which appends three points. Other points are copied, or
    ''' dropped when their angle is exactly 0 or π. The caller's point list is replaced at the end.
    ''' </summary>
    Friend Sub CalculateForInduvidualPoints(ByRef subwayaligment As SubwayAlignment, ByRef radius As Double, ByRef isSmoothed As Boolean, Optional ByVal trainvelocityMax As Double = 80, Optional ByVal gravitatonalpullCall As Double = 9.81)
        ' Works on a clone so the source points stay readable while the result is built. The first
        ' source point is copied first, so there is always a last kept point to measure against;
        ' the alignment needs at least one point.
        Dim SmoothedsubwayAlignment As SubwayAlignment = subwayaligment.Clone(True)
        SmoothedsubwayAlignment.Points.Clear()
        SmoothedsubwayAlignment.Points.Add(subwayaligment.Points(0))

        ' Uses fixed inputs, not the form's: 70 km/h, gauge 1435, cant 160 and deficiency 100 give
        ' (19.44² · 1435) / (260 · 9.81) ≈ 212.7 in unit system 2, or 212.7 / 0.3048 ≈ 697.9 in
        ' unit system 1.
        Dim minimumCurveRadiusCalled As Double = CalcRadous(70, 1435, 9.81, 160, 100)
        Dim Theummax As Object
        ' With the default 80 and 9.81 and the 212.7 radius above, this is atan(6400 / 2086.6) =
        ' atan(3.067) ≈ 1.256 rad. The velocity is used as given, without conversion to metres per
        ' second.
        Theummax = Math.Atan(trainvelocityMax ^ 2 / (gravitatonalpullCall * minimumCurveRadiusCalled))
        'radius should be automatically calculated
        Dim notalignmentcanbesmoothed As Boolean = True
        Dim i As Integer = 0
        ' i is raised before use, so points 1 to Count − 2 are examined and i + 1 stays in range.
        ' With fewer than three points nothing is examined and the result is only the first and
        ' last point, which is the same point twice when there is just one.
        While i < subwayaligment.Points.Count - 2
            i += 1
            ' The angle is measured from source point i, the last point already kept and source
            ' point i + 1, so an earlier replacement feeds into the next angle. VB's Mod on
            ' doubles keeps the sign of the left operand: 7 becomes 7 − 2π ≈ 0.717, and a negative
            ' angle stays negative.
            Dim newangle = FindAngle_From3Points(subwayaligment.Points(i).Point, SmoothedsubwayAlignment.Points(SmoothedsubwayAlignment.Points.Count - 1).Point, subwayaligment.Points(i + 1).Point) Mod (2 * Math.PI)

            Dim detangle As Double = 0
            ' An angle of exactly 0 or π appends nothing, so source point i is left out of the
            ' result.
            If newangle = 0 Or newangle = Math.PI Then
                detangle = 0
            Else
                ' Angles above π are folded to 2π − angle, so 1.5π becomes 0.5π. A negative angle
                ' passes through unchanged and counts as below 0.95π.
                If newangle > Math.PI Then
                    detangle = 2 * Math.PI - newangle
                Else
                    detangle = newangle
                End If

                ' The two branches differ only in the shape test, because with just the first
                ' point kept there is no earlier kept point to inspect.
                If SmoothedsubwayAlignment.Points.Count > 1 Then
                    'last layer of smoothing///
                    If (detangle < 0.95 * Math.PI Or detangle > 1.05 * Math.PI) And (SmoothedsubwayAlignment.Points(SmoothedsubwayAlignment.Points.Count - 1).Shape = 0 Or SmoothedsubwayAlignment.Points(SmoothedsubwayAlignment.Points.Count - 1).Shape = 1 And SmoothedsubwayAlignment.Points(SmoothedsubwayAlignment.Points.Count - 2).Shape = 1) Then
                        Dim IndextoAdd As Integer = 0
                        ' calculate3pointsForUnstableAngle appends the replacement points itself
                        ' and returns -1 on both of its paths, so i is not moved and the loop goes
                        ' on at i + 1.
                        IndextoAdd = calculate3pointsForUnstableAngle(SmoothedsubwayAlignment, subwayaligment.Points(i).Point, SmoothedsubwayAlignment.Points(SmoothedsubwayAlignment.Points.Count - 1).Point, subwayaligment.Points(i + 1).Point, minimumCurveRadiusCalled, Theummax, newangle, notalignmentcanbesmoothed, i, subwayaligment)
                        If IndextoAdd > 0 Then
                            i = IndextoAdd
                        End If
                    Else
                        ' A point not chosen for smoothing is copied as it is, keeping its shape.
                        SmoothedsubwayAlignment.Points.Add(subwayaligment.Points(i))
                    End If
                ElseIf SmoothedsubwayAlignment.Points.Count > 0 Then
                    ' With only the first point kept, a corner is smoothed when detangle is below
                    ' 0.95π and that first point has Shape 0.
                    If (detangle < 0.95 * Math.PI Or detangle > 1.05 * Math.PI) And SmoothedsubwayAlignment.Points(SmoothedsubwayAlignment.Points.Count - 1).Shape = 0 Then
                        Dim IndextoAdd As Integer = 0
                        IndextoAdd = calculate3pointsForUnstableAngle(SmoothedsubwayAlignment, subwayaligment.Points(i).Point, SmoothedsubwayAlignment.Points(SmoothedsubwayAlignment.Points.Count - 1).Point, subwayaligment.Points(i + 1).Point, minimumCurveRadiusCalled, Theummax, newangle, notalignmentcanbesmoothed, i, subwayaligment)
                        If IndextoAdd > 0 Then
                            i = IndextoAdd
                        End If
                    Else
                        SmoothedsubwayAlignment.Points.Add(subwayaligment.Points(i)) 'last layer of smoothing///
                    End If
                End If
            End If
        End While
        ' The last source point is always appended, whatever happened to the points before it.
        SmoothedsubwayAlignment.Points.Add(subwayaligment.Points(subwayaligment.Points.Count - 1))
        ' Because subwayaligment is ByRef, the caller's alignment ends up with the rebuilt points.
        subwayaligment.Points = SmoothedsubwayAlignment.Points

        ' isSmoothed is written only when no smoothed corner failed its diameter test. On any
        ' failure the caller's value is left untouched, so it reports False only if it was False
        ' going in.
        If notalignmentcanbesmoothed Then
            isSmoothed = notalignmentcanbesmoothed
        End If
    End Sub
    ''' <summary>
    ''' Replaces one corner at nodeC. Two points go on the legs toward node1 (the last kept point)
    ''' and Node2 (the next point), nodeC is moved by getCenter2, and all three are appended to
    ''' Insubwayaligment. The circle diameter through them only decides whether
    ''' Aligmentcanbesmoothed is cleared.
    ''' </summary>
    Friend Function calculate3pointsForUnstableAngle(ByRef Insubwayaligment As SubwayAlignment, ByRef nodeC As Node3D, ByRef node1 As Node3D, ByRef Node2 As Node3D, ByRef radius As Double, ByRef Thetamax1 As Double, ByRef StartingAngle As Double, ByRef Aligmentcanbesmoothed As Boolean, ByRef calcAlignmentIndex As Integer, ByRef CalculatedAligment As SubwayAlignment)
        Dim subwAlign_New As New AlignmentNode

        Dim vectornorm As Node3D
        Dim Distance1 As Double = Node_Distance(nodeC, node1) 'end of turn 1
        Dim Distance2 As Double = Node_Distance(nodeC, Node2) 'start of turn 
        Dim detpointz As Double = 0
        Dim detpointx As Double = 0
        Dim detpoint As Double = 0
        Dim vectornorm2 As Node3D = New Node3D
        Dim vectornorm1 As Node3D = New Node3D

        ' Both branches put both tangent points at 4/5 of the shorter leg, so neither passes the
        ' nearer neighbour. Legs of 50 and 100 give 40 on each leg, and equal legs fall to the
        ' Else branch with the same result.
        If Distance1 < Distance2 Then
            detpoint = Distance1 * 4 / 5
            Dim detpoint2 As Double = Distance2 * 4 / 5

            vectornorm2 = CreateNodeForSmoothing(nodeC, Node2, detpoint)  'start of curved road
            vectornorm1 = CreateNodeForSmoothing(nodeC, node1, detpoint)
            ' getCenter2 takes nodeC ByRef and overwrites it with the crossing point of two lines
            ' fitted to an arc. The nodeC appended below is that point, not the original corner,
            ' and being ByRef the change also goes back to whatever the caller passed as nodeC.
            getCenter2(nodeC, vectornorm1, vectornorm2, node1, Node2, detpointx, detpointz)
            ' Diameter through the first tangent point, the moved corner and the second tangent
            ' point. An angle below 0.05 there yields 1,000,000 and passes any realistic radius.
            Dim CalcCircleDiameter As Double = CalculateCircleDiameterFrom3Points(vectornorm1, nodeC, vectornorm2)
            ' Both outcomes append the same three points, the first as Shape 0 and the other two
            ' as Shape 1. A diameter under 2 × radius additionally clears Aligmentcanbesmoothed;
            ' with radius 212.7 the diameter must reach 425.4.
            If CalcCircleDiameter >= 2 * radius Then
                Insubwayaligment.AddPoint(vectornorm1, 0)
                Insubwayaligment.AddPoint(nodeC, 1)
                Insubwayaligment.AddPoint(vectornorm2, 1)
            Else
                Insubwayaligment.AddPoint(vectornorm1, 0)
                Insubwayaligment.AddPoint(nodeC, 1)
                Insubwayaligment.AddPoint(vectornorm2, 1)
                Aligmentcanbesmoothed = False
            End If
            Return -1
        Else
            detpoint = Distance2 * 4 / 5
            Dim detpoint2 As Double = Distance1 * 4 / 5
            vectornorm1 = CreateNodeForSmoothing(nodeC, node1, detpoint)
            vectornorm2 = CreateNodeForSmoothing(nodeC, Node2, detpoint)

            getCenter2(nodeC, vectornorm1, vectornorm2, node1, Node2, detpointx, detpointz)
            Dim CalcCircleDiameter As Double = CalculateCircleDiameterFrom3Points(vectornorm1, nodeC, vectornorm2)
            If CalcCircleDiameter >= 2 * radius Then
                Insubwayaligment.AddPoint(vectornorm1, 0)
                Insubwayaligment.AddPoint(nodeC, 1)
                Insubwayaligment.AddPoint(vectornorm2, 1)
            Else
                Insubwayaligment.AddPoint(vectornorm1, 0)
                Insubwayaligment.AddPoint(nodeC, 1)
                Insubwayaligment.AddPoint(vectornorm2, 1)
                Aligmentcanbesmoothed = False
            End If
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Corner replacement that also consults CalculatedAligment. It finds a point there within 4/5
    ''' of the longer leg of nodeC and, when one exists, builds a second, wider candidate arc aimed
    ''' at that point's neighbour. The first candidate whose diameter reaches 2 × radius is used,
    ''' and points inside the chosen arc are pruned with changesubwaypoints before three new points
    ''' are appended.
    ''' </summary>
    Friend Function calculate3pointsForUnstableAngle_UnderBuildings(ByRef Insubwayaligment As SubwayAlignment, ByRef nodeC As Node3D, ByRef node1 As Node3D, ByRef Node2 As Node3D, ByRef radius As Double, ByRef Thetamax1 As Double, ByRef StartingAngle As Double, ByRef Aligmentcanbesmoothed As Boolean, ByRef calcAlignmentIndex As Integer, ByRef CalculatedAligment As SubwayAlignment)
        Dim subwAlign_New As New AlignmentNode
        Dim newsubwAlignment As New Node3D
        If StartingAngle < Math.PI - Thetamax1 And StartingAngle > Thetamax1 And StartingAngle < Math.PI Then
        End If
        Dim vectornorm As Node3D
        Dim Distance1 As Double = Node_Distance(nodeC, node1) 'end of turn 1
        Dim Distance2 As Double = Node_Distance(nodeC, Node2) 'start of turn 
        Dim detpoint As Double = 0
        Dim vectornorm2 As Node3D = New Node3D
        Dim vectornorm1 As Node3D = New Node3D

        ' Distance1 is the shorter leg here. detpoint (4/5 of it) places the standard tangent
        ' points, and detpoint2 (4/5 of the longer leg) reaches further along the node1 leg,
        ' possibly past node1 itself: legs of 50 and 100 give 40 and 80.
        If Distance1 < Distance2 Then
            detpoint = Distance1 * 4 / 5
            Dim detpoint2 As Double = Distance2 * 4 / 5

            vectornorm2 = CreateNodeForSmoothing(nodeC, Node2, detpoint)  'start of curved road
            vectornorm1 = CreateNodeForSmoothing(nodeC, node1, detpoint)
            Dim vectorNodeTest As Node3D = CreateNodeForSmoothing(nodeC, node1, detpoint2)

            Dim foundpointindex As Integer = -1
            Dim insubwayAligmentDummy As SubwayAlignment = Insubwayaligment.Clone(True)
            insubwayAligmentDummy.Points.Clear()


            Dim i As Integer
            ' Scans every point of CalculatedAligment and keeps the first whose distance to nodeC
            ' is below detpoint2; later hits do not replace it.
            For i = 0 To CalculatedAligment.Points.Count - 1
                If Node_Distance(CalculatedAligment.Points(i).Point, nodeC) < detpoint2 Then
                    If foundpointindex = -1 Then
                        foundpointindex = i ' first time that this happens

                    End If
                End If
            Next
            Dim nodeCTest As Node3D
            Dim nodecenterTest As Node3D
            Dim nodeTest2 As Node3D
            ' Clones so getCenter can move these copies while nodeC keeps the original corner,
            ' from which the tangent points were built.
            nodeCTest = nodeC.Clone
            nodecenterTest = nodeC.Clone
            nodeTest2 = vectorNodeTest.Clone
            ' A hit at index 0 has no point before it, so only hits from index 1 on get the wider
            ' candidate. The upper bound always holds for an index found by the loop.
            If foundpointindex > 0 And foundpointindex < CalculatedAligment.Points.Count Then
                vectorNodeTest = CreateNodeForSmoothing(nodeC, node1, detpoint2)
                ' The wider candidate lies detpoint2 from nodeC, along the node1 leg and toward
                ' the point just before the hit.
                nodeTest2 = CreateNodeForSmoothing(nodeC, CalculatedAligment.Points(foundpointindex - 1).Point, detpoint2)
                getCenter(nodecenterTest, vectorNodeTest, nodeTest2, node1, CalculatedAligment.Points(foundpointindex - 1).Point)
            Else
                vectorNodeTest = CreateNodeForSmoothing(nodeC, node1, detpoint)
                nodeTest2 = CreateNodeForSmoothing(nodeC, Node2, detpoint)
                getCenter(nodecenterTest, vectorNodeTest, nodeTest2, node1, Node2)
            End If

            ' nodeCTest becomes the getCenter result for the standard tangent points, while
            ' nodecenterTest already holds the result for the test points.
            getCenter(nodeCTest, vectornorm1, vectornorm2, node1, Node2)

            Dim CalcCircleDiameter As Double = CalculateCircleDiameterFrom3Points(vectornorm1, nodeCTest, vectornorm2)
            Dim CalcCircleDiameter2 As Double = CalculateCircleDiameterFrom3Points(vectorNodeTest, nodecenterTest, nodeTest2)
            ' Candidates are tried in order: the standard arc first, then the test arc, and
            ' whichever passes decides what is pruned and appended. If neither reaches 2 × radius,
            ' the test arc is appended anyway, only Insubwayaligment is pruned, and
            ' Aligmentcanbesmoothed is cleared.
            If CalcCircleDiameter >= 2 * radius Then
                ' Drops each point of the line that is not Shape 1 and lies no farther from
                ' nodeCTest than vectornorm1 does. CalculatedAligment is ByRef, so the caller's
                ' alignment is replaced as well.
                changesubwaypoints(CalculatedAligment, nodeCTest, vectornorm1)
                changesubwaypoints(Insubwayaligment, nodeCTest, vectornorm1)
                Insubwayaligment.AddPoint(vectornorm1, 0)
                Insubwayaligment.AddPoint(nodeCTest, 1)
                Insubwayaligment.AddPoint(vectornorm2, 1)
            Else
                If CalcCircleDiameter2 >= 2 * radius Then
                    changesubwaypoints(CalculatedAligment, nodecenterTest, vectorNodeTest)
                    changesubwaypoints(Insubwayaligment, nodecenterTest, vectorNodeTest)
                    Insubwayaligment.AddPoint(vectorNodeTest, 0)
                    Insubwayaligment.AddPoint(nodecenterTest, 1)
                    Insubwayaligment.AddPoint(nodeTest2, 1)
                Else
                    changesubwaypoints(Insubwayaligment, nodecenterTest, vectorNodeTest)
                    Insubwayaligment.AddPoint(vectorNodeTest, 0)
                    Insubwayaligment.AddPoint(nodecenterTest, 1)
                    Insubwayaligment.AddPoint(nodeTest2, 1)
                    Aligmentcanbesmoothed = False
                End If
            End If
            Return -1
        Else
            ' Here Distance2 is the shorter (or equal) leg, and detpoint2 is 4/5 of the node1 leg.
            detpoint = Distance2 * 4 / 5
            Dim detpoint2 As Double = Distance1 * 4 / 5
            vectornorm1 = CreateNodeForSmoothing(nodeC, node1, detpoint)
            vectornorm2 = CreateNodeForSmoothing(nodeC, Node2, detpoint)

            Dim foundpointindex As Integer = -1
            Dim i As Integer
            ' This scan starts at calcAlignmentIndex, ignores the last point and stops at the
            ' first hit.
            For i = calcAlignmentIndex To CalculatedAligment.Points.Count - 1
                If Node_Distance(CalculatedAligment.Points(i).Point, nodeC) < detpoint2 Then
                    If i < CalculatedAligment.Points.Count - 1 Then
                        foundpointindex = i ' first time that this happens
                        Exit For
                    End If
                End If
            Next

            Dim vectorNodeTest As Node3D = CreateNodeForSmoothing(nodeC, node1, Distance1)
            Dim vectorNodeTest2 As New Node3D
            Dim nodeCTest As Node3D
            Dim nodecenterTest As Node3D
            nodecenterTest = nodeC.Clone
            nodeCTest = nodeC.Clone
            ' No hit (-1), or a hit at index 0, falls back to the standard tangent points for the
            ' test arc. Otherwise the test arc aims at the point after the hit.
            If foundpointindex < 1 Then
                vectorNodeTest = CreateNodeForSmoothing(nodeC, node1, detpoint)
                vectorNodeTest2 = CreateNodeForSmoothing(nodeC, Node2, detpoint)
                getCenter(nodecenterTest, vectornorm1, vectornorm2, node1, Node2)
            Else
                vectorNodeTest = CreateNodeForSmoothing(nodeC, node1, detpoint2)
                vectorNodeTest2 = CreateNodeForSmoothing(nodeC, CalculatedAligment.Points(foundpointindex + 1).Point, detpoint2)
                getCenter(nodecenterTest, vectorNodeTest, vectorNodeTest2, node1, CalculatedAligment.Points(foundpointindex + 1).Point)
            End If
            Dim tempTest As Node3D = CreateNodeForSmoothing(nodeC, node1, detpoint2)

            getCenter(nodeCTest, vectornorm1, vectornorm2, node1, Node2)

            Dim CalcCircleDiameter As Double = CalculateCircleDiameterFrom3Points(vectornorm1, nodeCTest, vectornorm2)
            ' A passing standard arc still prunes with the test pair nodecenterTest and
            ' vectorNodeTest and returns -1. The test-arc paths return foundpointindex, which may
            ' be -1, 0 or a later index.
            If CalcCircleDiameter >= 2 * radius Then

                changesubwaypoints(Insubwayaligment, nodecenterTest, vectorNodeTest)
                Insubwayaligment.AddPoint(vectornorm1, 0)
                Insubwayaligment.AddPoint(nodeCTest, 1)
                Insubwayaligment.AddPoint(vectornorm2, 1)
            Else
                Dim CalcCircleDiameter2 As Double = CalculateCircleDiameterFrom3Points(vectorNodeTest, nodecenterTest, vectorNodeTest2)
                If CalcCircleDiameter2 >= 2 * radius Then

                    changesubwaypoints(Insubwayaligment, nodecenterTest, vectorNodeTest)
                    Insubwayaligment.AddPoint(vectorNodeTest, 0)
                    Insubwayaligment.AddPoint(nodecenterTest, 1)
                    Insubwayaligment.AddPoint(vectorNodeTest2, 1)
                    Return foundpointindex
                Else
                    changesubwaypoints(Insubwayaligment, nodecenterTest, vectorNodeTest)
                    Insubwayaligment.AddPoint(vectorNodeTest, 0)
                    Insubwayaligment.AddPoint(nodecenterTest, 1)
                    Insubwayaligment.AddPoint(vectorNodeTest2, 1)
                    Aligmentcanbesmoothed = False
                    Return foundpointindex
                End If
            End If
            Return -1
        End If


    End Function
    ''' <summary>
    ''' Keeps, in order, each point lying farther from nodeCenter than nodeBefore does, as
    ''' Node_Distance measures it, plus every Shape 1 point wherever it lies. If nodeBefore is 5
    ''' away, a Shape 0 point 2.8 away is dropped, one 6 away is kept, and one exactly 5 away is
    ''' dropped because the test is strict.
    ''' </summary>
    Friend Sub changesubwaypoints(ByRef SubwayLine As SubwayAlignment, ByRef nodeCenter As Node3D, ByRef nodeBefore As Node3D)
        Dim newsubwayline As SubwayAlignment = SubwayLine.Clone(True)
        newsubwayline.Points.Clear()
        Dim i As Integer
        For i = 0 To SubwayLine.Points.Count - 1

            If Node_Distance(SubwayLine.Points(i).Point, nodeCenter) > Node_Distance(nodeCenter, nodeBefore) Or SubwayLine.Points(i).Shape = 1 Then
                newsubwayline.Points.Add(SubwayLine.Points(i))

            End If
        Next
        ' SubwayLine is ByRef, so the caller's variable now refers to the new, filtered alignment.
        SubwayLine = newsubwayline.Clone(True)
    End Sub
    ''' <summary>
    ''' Estimates the diameter of the circle through the three nodes from the chord node1–node3 and
    ''' the angle FindAngle_From3Points reports for them.
    ''' </summary>
    Friend Function CalculateCircleDiameterFrom3Points(ByRef node1 As Node3D, ByRef node2 As Node3D, ByRef node3 As Node3D) As Double
        Dim x1 As Double = node1.X
        Dim y1 As Double = node1.Y
        Dim x2 As Double = node2.X
        Dim y2 As Double = node2.Y
        Dim x3 As Double = node3.X
        Dim y3 As Double = node3.Y

        Dim theta As Double = FindAngle_From3Points(node1, node2, node3)
        Dim SideLenth As Double = Node_Distance(node1, node3)
        ' Any angle below 0.05, negative ones included, returns 1,000,000, which passes every 2 ×
        ' radius test its callers make for radii up to 500,000.
        If theta < 0.05 Then
            Return 1000000
        Else

            ' The angle is folded with Mod π, and a result of exactly 0 (from an angle of π or 2π)
            ' is treated as π, giving a diameter equal to the chord. Chord 10 with angle π/2 gives
            ' 10 · π / (π/2) = 20, and chord 10 with angle π gives 10.
            Dim lenthConstat As Double = theta Mod (Math.PI)
            If lenthConstat = 0 Then
                lenthConstat = Math.PI
            End If
            Dim CircleDiamter As Double = Node_Distance(node1, node3) * Math.PI / lenthConstat

            Dim midPx As Double = (x1 + x2) / 2
            Dim midPy As Double = (y1 + y2) / 2

            Dim midP2x As Double = (x2 + x3) / 2
            Dim midP2y As Double = (y2 + y3) / 2
            Dim m1, m2 As Double
            If x2 - x1 = 0 Then
                m1 = Double.PositiveInfinity
            Else
                m1 = (y2 - y1) / (x2 - x1)
            End If
            If x3 - x2 = 0 Then
                m2 = Double.PositiveInfinity
            Else
                m2 = (y3 - y2) / (x3 - x2)
            End If
            Dim Center As New Node3D
            If m1 = Double.PositiveInfinity Then
                Center.X = midPx
                Center.Y = -m2 * (midPx - midP2x) + midP2y
            ElseIf m2 = Double.PositiveInfinity Then
                Center.X = midP2x
                Center.Y = -m1 * (midP2x - midPx) + midPy
            Else
                Center.X = (m1 * midPx - m2 * midP2x + midP2y - midPy) / (m1 - m2)
                Center.Y = -m1 * (Center.X - midPx) + midPy
            End If

            Dim Caldistance As Double = Math.Sqrt((x1 - Center.X) ^ 2 + (y1 - Center.Y) ^ 2)
            Return CircleDiamter
        End If

    End Function
    ''' <summary>
    ''' Refines nodeC for an arc from nodea to nodeB. Three starting guesses, built by reflecting
    ''' nodeC (the first two alike), are each passed through getCenter2, which replaces a guess with
    ''' a line crossing and reports how far the arc's end directions stray from the legs toward
    ''' nodestart and NodeEnd. nodeC becomes the refined guess with the smallest total stray.
    ''' </summary>
    Friend Sub getCenter(ByRef nodeC As Node3D, ByRef nodea As Node3D, ByRef nodeB As Node3D, ByRef nodestart As Node3D, ByRef NodeEnd As Node3D)
        Dim nodeC1 As Node3D = nodeC.Clone
        Dim nodeC2 As Node3D = nodeC.Clone
        Dim nodeC3 As Node3D = nodeC.Clone
        Dim arcpoints1 As List(Of Node3D) = SubwayAlignment.ArcPoints(nodea, nodeB, nodeC, 1, 60)
        Dim Numberofpoints As Integer = 0
        Dim SAngle As Double
        Dim EAngle As Double
        ' SAngle points from whichever of nodestart and nodea is nearer nodeC toward the farther
        ' one. EAngle points from whichever of NodeEnd and nodeB is farther from nodeC toward the
        ' nearer one.
        If Node_Distance(nodestart, nodeC) > Node_Distance(nodea, nodeC) Then
            SAngle = calculateangle(nodestart, nodea)
        Else
            SAngle = calculateangle(nodea, nodestart)
        End If
        If Node_Distance(NodeEnd, nodeC) > Node_Distance(nodeB, nodeC) Then
            EAngle = calculateangle(nodeB, NodeEnd)
        Else
            EAngle = calculateangle(NodeEnd, nodeB)
        End If

        Dim counter As Integer = -1
        Dim counter2 As Integer = -1
        Dim mindiffsAngle As Double = -1
        Dim mindiffEAngle As Double = -1
        Dim i As Integer
        ' ArcPoints must return at least two points, or counter stays -1 and Item(-1) below is out
        ' of range. DiffAngle is the direction from arc point i back to point i − 1, and the
        ' differences are plain absolute values, so 3.1 and −3.1 count as 6.2 apart.
        For i = 1 To arcpoints1.Count - 1
            Dim DiffAngle As Double = calculateangle(arcpoints1(i - 1), arcpoints1(i))
            Dim diffsAngle As Double
            Dim diffEAngle As Double
            diffsAngle = Math.Abs(SAngle - DiffAngle)
            diffEAngle = Math.Abs(EAngle - DiffAngle)
            ' The -1 start value makes the first segment always win. After that, counter keeps the
            ' first point of the segment nearest SAngle and counter2 the second point of the
            ' segment nearest EAngle.
            If diffsAngle < mindiffsAngle Or mindiffsAngle = -1 Then
                mindiffsAngle = diffsAngle
                counter = i - 1
            End If
            If diffEAngle < mindiffEAngle Or mindiffEAngle = -1 Then
                mindiffEAngle = diffEAngle
                counter2 = i
            End If
        Next
        Dim m1, m2 As Double
        m1 = (nodeC.Y - arcpoints1.Item(counter).Y) / (nodeC.X - arcpoints1.Item(counter).X)
        Dim binitial = nodea.Y - m1 * nodea.X

        m2 = (nodeC.Y - arcpoints1.Item(counter2).Y) / (nodeC.X - arcpoints1.Item(counter2).X)
        Dim bfinal = nodeB.Y - m2 * nodeB.X
        'y = m1 + ba1
        'y = m2 + ba2
        Dim intercret As New Node3D
        If m1 <> m2 Then
            intercret.X = (bfinal - binitial) / (m1 - m2)
            intercret.Y = m1 * intercret.X + binitial
        Else
            intercret = nodeC.Clone
        End If

        Dim datadist As Double() = {-1, -1, -1}
        Dim datadist2 As Double() = {-1, -1, -1}
        ' Starting guesses: with nodea (0,0), nodeB (10,0) and nodeC (5,5), nodeC1 and nodeC2 are
        ' 2·(5,5) − (10,0) = (0,10). nodeC3 is (10,0) − (5,5) = (5,−5), the mirror of nodeC
        ' through the midpoint of nodea and nodeB.
        nodeC1.X = (-(nodea.X + nodeB.X) + (2 * nodeC1.X))
        nodeC1.Y = (-(nodea.Y + nodeB.Y) + (2 * nodeC1.Y))
        ' getCenter2 overwrites each guess ByRef with its refined point and writes its start and
        ' end strays into datadist and datadist2.
        getCenter2(nodeC1, nodea, nodeB, nodestart, NodeEnd, datadist(0), datadist2(0))
        nodeC2.X = (-(nodea.X + nodeB.X) + (2 * nodeC2.X))
        nodeC2.Y = (-(nodea.Y + nodeB.Y) + (2 * nodeC2.Y))
        getCenter2(nodeC2, nodea, nodeB, nodestart, NodeEnd, datadist(1), datadist2(1))
        nodeC3.X = nodea.X + nodeB.X - nodeC3.X
        nodeC3.Y = nodea.Y + nodeB.Y - nodeC3.Y

        getCenter2(nodeC3, nodea, nodeB, nodestart, NodeEnd, datadist(2), datadist2(2))
        Dim d2 As Integer
        d2 = -1
        Dim ii As Integer
        Dim jj As Integer

        ' A guess is taken only when some other guess scores strictly worse and it also beats the
        ' current pick. Equal scores keep the earlier index, so nodeC1 and nodeC2, which start
        ' alike, resolve to index 0. If all three tie, d2 stays −1 and nodeC is left as passed in.
        For ii = 0 To 2
            For jj = 0 To 2
                If (Math.Abs(datadist2(ii)) + Math.Abs(datadist(ii))) < (Math.Abs(datadist2(jj)) + Math.Abs(datadist(jj))) AndAlso (d2 = -1 OrElse (Math.Abs(datadist2(ii)) + Math.Abs(datadist(ii))) < (Math.Abs(datadist2(d2)) + Math.Abs(datadist(d2)))) Then
                    d2 = ii
                End If
            Next
        Next
        Select Case d2
            Case 0
                nodeC = nodeC1.Clone
            Case 1
                nodeC = nodeC2.Clone
                Exit Select
            Case 2
                nodeC = nodeC3.Clone
                Exit Select
        End Select
    End Sub
    ''' <summary>
    ''' Fits two lines and moves nodeC to where they cross. The first runs through nodea with the
    ''' slope from nodeC to the arc point starting the segment that best matches SAngle; the second
    ''' runs through nodeB with the slope from nodeC to the arc point ending the segment that best
    ''' matches EAngle.
    ''' </summary>
    Friend Sub getCenter2(ByRef nodeC As Node3D, ByRef nodea As Node3D, ByRef nodeB As Node3D, ByRef nodestart As Node3D, ByRef NodeEnd As Node3D, ByRef SAngledif As Double, ByRef EAngledif As Double)
        Dim nodeC1 As Node3D = nodeC.Clone
        Dim nodeC2 As Node3D = nodeC.Clone
        Dim nodeC3 As Node3D = nodeC.Clone
        Dim arcpoints1 As List(Of Node3D) = SubwayAlignment.ArcPoints(nodea, nodeB, nodeC, 1, 60)
        Dim Numberofpoints As Integer = 0
        Dim SAngle As Double
        Dim EAngle As Double
        If Node_Distance(nodestart, nodeC) > Node_Distance(nodea, nodeC) Then
            SAngle = calculateangle(nodestart, nodea)
        Else
            SAngle = calculateangle(nodea, nodestart)
        End If
        If Node_Distance(NodeEnd, nodeC) > Node_Distance(nodeB, nodeC) Then
            EAngle = calculateangle(nodeB, NodeEnd)
        Else
            EAngle = calculateangle(NodeEnd, nodeB)
        End If

        Dim counter As Integer = -1
        Dim counter2 As Integer = -1
        Dim mindiffsAngle As Double = -1
        Dim mindiffEAngle As Double = -1
        Dim i As Integer
        For i = 1 To arcpoints1.Count - 1
            Dim DiffAngle As Double = calculateangle(arcpoints1(i - 1), arcpoints1(i))
            Dim diffsAngle As Double
            Dim diffEAngle As Double
            diffsAngle = Math.Abs(SAngle - DiffAngle)
            diffEAngle = Math.Abs(EAngle - DiffAngle)
            If diffsAngle < mindiffsAngle Or mindiffsAngle = -1 Then
                mindiffsAngle = diffsAngle
                counter = i - 1
            End If
            If diffEAngle < mindiffEAngle Or mindiffEAngle = -1 Then
                mindiffEAngle = diffEAngle
                counter2 = i
            End If
        Next

        ' These smallest absolute differences, in radians, are the scores getCenter ranks its
        ' guesses by.
        SAngledif = mindiffsAngle
        EAngledif = mindiffEAngle
        Dim m1, m2 As Double
        m1 = (nodeC.Y - arcpoints1.Item(counter).Y) / (nodeC.X - arcpoints1.Item(counter).X)
        Dim binitial = nodea.Y - m1 * nodea.X

        m2 = (nodeC.Y - arcpoints1.Item(counter2).Y) / (nodeC.X - arcpoints1.Item(counter2).X)
        Dim bfinal = nodeB.Y - m2 * nodeB.X
        'y = m1*(x+ba1)
        'y = m2*(x+ba2)
        Dim intercret As New Node3D
        ' A line through (0,0) with slope 1 and one through (10,0) with slope −1 have intercepts 0
        ' and 10 and meet at X = (10 − 0) / (1 − (−1)) = 5, Y = 5. Equal slopes (parallel lines)
        ' leave nodeC where it was.
        If m1 <> m2 Then
            intercret.X = (bfinal - binitial) / (m1 - m2)
            intercret.Y = m1 * intercret.X + binitial
        Else
            intercret = nodeC.Clone
        End If

        nodeC = intercret.Clone
    End Sub

    ''' <summary>
    ''' Returns a copy of nodeC moved distance units toward NodeChange. calculateangle gives the
    ''' direction from nodeC to NodeChange, and GetVectors turns it into an X–Y offset. nodeC (0,0),
    ''' NodeChange (10,0) and distance 4 give (4,0); a distance beyond the gap carries the point
    ''' past NodeChange.
    ''' </summary>
    Friend Function CreateNodeForSmoothing(ByRef nodeC As Node3D, ByRef NodeChange As Node3D, ByRef distance As Double) As Node3D
        Dim distancecenter As Double = Node_Distance(nodeC, NodeChange)
        Dim Theta As Double = calculateangle(NodeChange, nodeC)
        Dim nodevector As Node3D
        nodevector = GetVectors(distance, Theta)
        CreateNodeForSmoothing = nodeC.Clone
        CreateNodeForSmoothing.X += nodevector.X
        CreateNodeForSmoothing.Y += nodevector.Y
    End Function


    Friend Sub calculateThetaMax()
        ' With the field defaults 35, 9.81 and 100, this is atan(1225 / 981) = atan(1.249) ≈ 0.896
        ' rad.
        Thetamax = Math.Atan((TrainVelocity ^ 2) / (GravitationalPull * Radius))
    End Sub
    ''' <summary>
    ''' Runs the same corner smoothing as CalculateAllAngles, but on the alignment and radius passed
    ''' in, building the result in a local copy and showing no message. It returns that copy, or
    ''' Nothing if any corner lacked room.
    ''' </summary>
    Friend Function CalculateAllAnglesCalled(ByRef Radius As Double, ByRef subwayalignmentA As SubwayAlignment)
        ' Set by either failure check and never cleared. The loop still processes the later
        ' corners, but one bad corner makes the whole call return Nothing.
        Dim errorcalculating As Boolean = False

        ' The result starts as a clone with no points plus a copy of the first point, and
        ' Multiplier is set to 10 on it. A one-point alignment comes back as that single point,
        ' and Points(0) is read unconditionally, so at least one point is needed.
        Dim subwayalignmentC As SubwayAlignment = subwayalignmentA.Clone(True)
        subwayalignmentC.Multiplier = 10
        subwayalignmentC.Points.Clear()
        subwayalignmentC.Points.Add(subwayalignmentA.Points(0).Clone)
        If subwayalignmentA.Points.Count > 1 Then
            Dim theta As Double = calculateangle(subwayalignmentA.Points(0).Point, subwayalignmentA.Points(1).Point)


            Dim sideA As Double
            Dim sideB As Double
            Dim SideC As Double
            Dim detdist As Double
            Dim i As Integer
            Dim diffangle As Double = 0
            Dim nodesmoothed1 As Node3D
            Dim nodesmoothedcenter As Node3D
            Dim nodesmoothed2 As Node3D
            Dim direction As Double
            Dim distance1 As Object
            Dim distance2 As Object
            Dim centerdistance As Object

            Dim linem1 As Double
            Dim linem2 As Double
            Dim binitial As Double
            Dim bfinal As Double

            Dim PointofIntersection As New Node3D
            Dim distancepoi1 As Object
            Dim distancepoi2 As Object
            Dim nodeCstartsmoothed As New Node3D
            Dim nodeCendsmoothed As New Node3D
            Dim end1smoothednode As Node3D
            Dim end2smoothednode As Node3D
            Dim StartAngle As Double
            Dim detr As Double
            Dim nodesmoothedcenter1 As Node3D
            Dim counter As Integer
            For i = 1 To subwayalignmentA.Points.Count - 1 'go through each point of the alignment
                ' Only untagged interior points are candidates. The last point, like any point
                ' whose TAG is not empty, is copied unchanged at the bottom, so points tagged by
                ' an earlier run (AddedPoint, ChangedPoint, ChangedPoint2) are not smoothed again.
                If i < subwayalignmentA.Points.Count - 1 And subwayalignmentA.Points(i).Point.TAG = "" Then ' make sure that it is not an added point
                    ' VB gives And priority over Or, so this reads (Shape i = 0 And Shape i−1 = 0)
                    ' Or (Shape i = 0 And Shape i+1 = 0): a Shape 0 point with at least one Shape
                    ' 0 neighbour.
                    If subwayalignmentA.Points(i).Shape = 0 And subwayalignmentA.Points(i - 1).Shape = 0 Or subwayalignmentA.Points(i).Shape = 0 And subwayalignmentA.Points(i + 1).Shape = 0 Then ' make sure that it is a corner point ie shape 0 corner
                        ' get the 2 sides A,B and height h of the triangle with point back, main point and front point
                        sideA = Math.Sqrt((subwayalignmentA.Points(i - 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i - 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                        sideB = Math.Sqrt((subwayalignmentA.Points(i + 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i + 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                        ' detdist is the distance from this corner to the last entry already
                        ' written, which is the second tangent point when the previous corner was
                        ' smoothed. This corner's tangent distance may not exceed it.
                        detdist = GetDet2(subwayalignmentA.Points(i).Point, subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Point)
                        'then the the detpoistaion is the maximum a

                        theta = calculateangle(subwayalignmentA.Points(i - 1).Point, subwayalignmentA.Points(i).Point)
                        ' theta points from the corner toward point i − 1 and StartAngle toward
                        ' point i + 1, each in ATan2's range −π to π. diffangle is their plain
                        ' difference.
                        StartAngle = calculateangle(subwayalignmentA.Points(i + 1).Point, subwayalignmentA.Points(i).Point)
                        diffangle = StartAngle - theta
                        ' check first
                        If theta <> StartAngle Then ' then there is an angle that we will change
                            detr = 0
                            ' GetDet gives the chord of a circle of radius 2 · Radius spanning π −
                            ' diffangle, and that is how far along each leg the tangent points go.
                            ' For a corner at (0,0) between (−500,0) and (0,500): theta = π,
                            ' StartAngle = π/2, angle 3π/2, cosine 0, so Radius 100 gives √(2 ·
                            ' 200²) ≈ 282.8. Neighbours in a straight line give 2π and 0.
                            detr = GetDet(Math.PI - diffangle, 2 * Radius)
                            'check if detr is smaller than the largest a
                            If detr > sideA Or detr > sideB Or detr > detdist Then
                                errorcalculating = True
                                GoTo Continue1
                            End If
                            ' then we will change the first angle and insert a geometry point between the
                            nodesmoothed1 = GetCoords(subwayalignmentA.Points(i).Point, detr, theta)
                            nodesmoothed2 = GetCoords(subwayalignmentA.Points(i).Point, detr, StartAngle)
                            ' Each tangent point takes the mean Z of the corner and the neighbour
                            ' whose leg it sits on.
                            nodesmoothed1.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i - 1).Point.Z) / 2
                            nodesmoothed2.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i + 1).Point.Z) / 2
                            nodesmoothedcenter = subwayalignmentA.Points(i).Point.Clone

                            distance1 = Math.Sqrt((nodesmoothed1.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed1.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                            distance2 = Math.Sqrt((nodesmoothed2.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed2.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)

                            ' now we need to calculate the intercperpendicular lines

                            linem1 = -(nodesmoothed1.Y - nodesmoothedcenter.Y) / (nodesmoothed1.X - nodesmoothedcenter.X)
                            linem2 = -(nodesmoothed2.Y - nodesmoothedcenter.Y) / (nodesmoothed2.X - nodesmoothedcenter.X)
                            ' y=m(x-d)
                            binitial = nodesmoothed1.Y - linem1 * nodesmoothed1.X
                            bfinal = nodesmoothed2.Y - linem1 * nodesmoothed2.X
                            'y=m*(x-d)-m*d + y
                            'y = mx+g(g=y-md)

                            PointofIntersection.X = (bfinal - binitial) / (linem1 - linem2)
                            PointofIntersection.Y = linem1 * PointofIntersection.X + binitial

                            distancepoi1 = Math.Sqrt((PointofIntersection.X - nodesmoothed1.X) ^ 2 + (PointofIntersection.Y - nodesmoothed1.Y) ^ 2)
                            distancepoi2 = Math.Sqrt((PointofIntersection.X - nodesmoothed2.X) ^ 2 + (PointofIntersection.Y - nodesmoothed2.Y) ^ 2)

                            end1smoothednode = New Node3D
                            end2smoothednode = New Node3D
                            end1smoothednode.X = (nodesmoothed1.X + nodesmoothed2.X) / 2
                            end1smoothednode.Y = (nodesmoothed1.Y + nodesmoothed2.Y) / 2
                            end2smoothednode.X = PointofIntersection.X
                            end2smoothednode.Y = PointofIntersection.Y

                            nodesmoothedcenter1 = subwayalignmentA.Points(i).Point.Clone
                            ' Three entries are appended and then overwritten in place: the first
                            ' tangent point (the corner's Shape, tagged AddedPoint), the corner
                            ' (Arc_Circle, ChangedPoint) and the second tangent point (Arc_Circle,
                            ' AddedPoint). This order is what lets the second pass find the
                            ' tangent points at ChangedPoint ± 1.
                            For counter = 1 To 3
                                subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                            Next

                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 3).Point = nodesmoothed1
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Point = subwayalignmentA.Points(i).Point.Clone
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Point = nodesmoothed2
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Shape = Geom_Vertex_Shape.Arc_Circle
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 3).Shape = subwayalignmentA.Points(i).Shape
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Shape = Geom_Vertex_Shape.Arc_Circle
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Point.TAG = "ChangedPoint"
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 3).Point.TAG = "AddedPoint"
                            subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Point.TAG = "AddedPoint"
                        Else
                            subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                        End If
                        Continue For
                    ElseIf subwayalignmentA.Points(i).Shape = 1 And subwayalignmentA.Points(i + 1).Shape = 0 And i > 1 Then
                        ' If there is a boolean try to smooth the boolean


                        ' get the 2 sides A,B and height h of the triangle with point back, main point and front point
                        sideA = Math.Sqrt((subwayalignmentA.Points(i - 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i - 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                        sideB = Math.Sqrt((subwayalignmentA.Points(i + 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i + 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)

                        'then the the detpoistaion is the maximum a

                        theta = calculateangle(subwayalignmentA.Points(i - 1).Point, subwayalignmentA.Points(i).Point)
                        StartAngle = calculateangle(subwayalignmentA.Points(i + 1).Point, subwayalignmentA.Points(i).Point)
                        diffangle = StartAngle - theta
                        ' check first
                        If theta <> StartAngle Then ' then there is an angle that we will change
                            detr = 0
                            detr = GetDet(Math.PI - diffangle, 2 * Radius)
                            'check if detr is smaller than the largest a
                            If detr > sideA Or detr > sideB Then

                                errorcalculating = True
                                GoTo Continue2
                            End If
                            ' then we will change the first angle and insert a geometry point between the
                            nodesmoothed1 = GetCoords(subwayalignmentA.Points(i).Point, detr, theta)
                            nodesmoothed2 = GetCoords(subwayalignmentA.Points(i).Point, detr, StartAngle)
                            nodesmoothedcenter = subwayalignmentA.Points(i).Point.Clone
                            nodesmoothed1.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i - 1).Point.Z) / 2
                            nodesmoothed2.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i + 1).Point.Z) / 2

                            distance1 = Math.Sqrt((nodesmoothed1.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed1.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                            distance2 = Math.Sqrt((nodesmoothed2.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed2.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)

                            ' now we need to calculate the intercperpendicular lines

                            linem1 = -(nodesmoothed1.Y - nodesmoothedcenter.Y) / (nodesmoothed1.X - nodesmoothedcenter.X)
                            linem2 = -(nodesmoothed2.Y - nodesmoothedcenter.Y) / (nodesmoothed2.X - nodesmoothedcenter.X)
                            ' y=m(x-d)
                            binitial = nodesmoothed1.Y - linem1 * nodesmoothed1.X
                            bfinal = nodesmoothed2.Y - linem1 * nodesmoothed2.X
                            'y=m*(x-d)-m*d + y
                            'y = mx+g(g=y-md)

                            PointofIntersection.X = (bfinal - binitial) / (linem1 - linem2)
                            PointofIntersection.Y = linem1 * PointofIntersection.X + binitial

                            distancepoi1 = Math.Sqrt((PointofIntersection.X - nodesmoothed1.X) ^ 2 + (PointofIntersection.Y - nodesmoothed1.Y) ^ 2)
                            distancepoi2 = Math.Sqrt((PointofIntersection.X - nodesmoothed2.X) ^ 2 + (PointofIntersection.Y - nodesmoothed2.Y) ^ 2)

                            end1smoothednode = New Node3D
                            end2smoothednode = New Node3D
                            end1smoothednode.X = (nodesmoothed1.X + nodesmoothed2.X) / 2
                            end1smoothednode.Y = (nodesmoothed1.Y + nodesmoothed2.Y) / 2
                            end2smoothednode.X = PointofIntersection.X
                            end2smoothednode.Y = PointofIntersection.Y

                            nodesmoothedcenter1 = subwayalignmentA.Points(i).Point.Clone
                            Dim listofpointstoadd1, listofpointstoadd2 As List(Of Node3D)
                            listofpointstoadd1 = New List(Of Node3D)()
                            listofpointstoadd2 = New List(Of Node3D)()
                            ' Samples the arc over points i − 2, i − 1 and i. A Nothing result
                            ' means the point is copied unchanged.
                            listofpointstoadd1 = SubwayAlignment.ArcPoints(subwayalignmentA.Points(i - 2).Point, subwayalignmentA.Points(i).Point, subwayalignmentA.Points(i - 1).Point, 1, 20)
                            If listofpointstoadd1 IsNot Nothing Then
                                listofpointstoadd2 = SubwayAlignment.ArcPoints(listofpointstoadd1(listofpointstoadd1.Count - 3), nodesmoothed2, subwayalignmentA.Points(i).Point, 1, 20)
                                Dim distance3 As Double = GetDet2(listofpointstoadd1(listofpointstoadd1.Count - 3), subwayalignmentA.Points(i).Point)
                                Dim distance4 As Double = GetDet2(subwayalignmentA.Points(i).Point, nodesmoothed2)
                                Dim distance5 As Double = GetDet2(subwayalignmentA.Points(i).Point, subwayalignmentA.Points(i - 1).Point)
                                Dim distance6 As Double = GetDet2(subwayalignmentA.Points(i).Point, subwayalignmentA.Points(i + 1).Point)

                                ' Three entries (the sample point, a middle point, and the second
                                ' tangent point as Shape 0) are written only when the sample point
                                ' lies nearer the corner than point i − 1 and the second tangent
                                ' point lies farther than point i + 1; otherwise two are written.
                                If distance3 < distance5 And distance4 > distance6 Then
                                    If listofpointstoadd2 IsNot Nothing Then
                                        Dim center As Integer = (listofpointstoadd2.Count - 1) / 2
                                        For counter = 1 To 3
                                            subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                                        Next
                                        subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Point = listofpointstoadd2(center)
                                    Else
                                        For counter = 1 To 3
                                            subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                                        Next
                                        subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Point = subwayalignmentA.Points(i).Point.Clone
                                    End If

                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 3).Point = listofpointstoadd1(listofpointstoadd1.Count - 3)
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Point = nodesmoothed2
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Shape = 0
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 3).Shape = subwayalignmentA.Points(i).Shape
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Shape = Geom_Vertex_Shape.Arc_Circle
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Point.TAG = "ChangedPoint2"
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 3).Point.TAG = "AddedPoint"
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Point.TAG = "AddedPoint"
                                Else
                                    ' then we will change the first angle and insert a geometry point between the
                                    For counter = 1 To 2
                                        subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                                    Next
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Point = subwayalignmentA.Points(i).Point.Clone
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Point = nodesmoothed2
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Shape = Geom_Vertex_Shape.Arc_Circle
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Shape = Geom_Vertex_Shape.Arc_Circle
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 2).Point.TAG = "ChangedPoint2"
                                    subwayalignmentC.Points(subwayalignmentC.Points.Count - 1).Point.TAG = "AddedPoint"
                                End If
                            Else
                                subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                            End If
                        Else
                            subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                        End If
                        Continue For
                    End If
Continue3:
Continue2:
Continue1:
                    ' Reached by the failure jumps and by any point matching neither branch: the
                    ' point is copied as it is.
                    subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)

                Else
                    subwayalignmentC.Points.Add(subwayalignmentA.Points(i).Clone)
                End If
            Next
        Else

        End If
        ' Second pass: each ChangedPoint from index 2 to Count − 3, so two entries exist on either
        ' side, is moved to where the incoming and outgoing tangent lines, fitted against an arc
        ' sampled through it, cross.
        Dim i1 As Integer
        '''''end of first part

        For i1 = 2 To subwayalignmentC.Points.Count - 3
            If subwayalignmentC.Points(i1).Point.TAG = "ChangedPoint" Then
                Dim theta As Double = 0
                Dim StartAngle As Double = 0
                Dim diffangle As Double = 0

                ' theta is the direction from the entry two before the ChangedPoint to the one
                ' just before it. StartAngle is the direction from the entry just after to the one
                ' two after, both in list order.
                theta = calculateangle((subwayalignmentC.Points(i1 - 1).Point), (subwayalignmentC.Points(i1 - 2).Point))
                StartAngle = calculateangle((subwayalignmentC.Points(i1 + 2).Point), (subwayalignmentC.Points(i1 + 1).Point))
                Dim tempminimumvalue1 As Double = 500
                Dim tempminimumvalue2 As Double = 500
                Dim tempminimumangle1 As Double = 0
                Dim tempminimumangle2 As Double = 0
                Dim node1smoothingcounter As New Node3D
                Dim node2smoothingcounter As New Node3D


                Dim listofpointstoadd3 As New List(Of Node3D)
                ' Samples an arc between the two tangent points, with the ChangedPoint as the
                ' third argument.
                listofpointstoadd3 = SubwayAlignment.ArcPoints(subwayalignmentC.Points(i1 - 1).Point, subwayalignmentC.Points(i1 + 1).Point, subwayalignmentC.Points(i1).Point, 1, 20)
                If listofpointstoadd3 IsNot Nothing Then
                    'start calculating the node in between.
                    Dim j As Integer
                    Dim angle1 As Double

                    ' angle1 is the direction from sample j − 1 to sample j. The segment nearest
                    ' theta gives its end sample to node1, and the one nearest StartAngle gives
                    ' its start sample to node2. If the best match is off by more than 0.1 rad,
                    ' about 5.7°, the neighbouring tangent point is used instead.
                    For j = 1 To listofpointstoadd3.Count - 1
                        angle1 = calculateangle(listofpointstoadd3(j), listofpointstoadd3(j - 1))
                        If tempminimumvalue1 > Math.Abs(angle1 - theta) Then
                            tempminimumangle1 = angle1
                            tempminimumvalue1 = Math.Abs(angle1 - theta)
                            node1smoothingcounter = listofpointstoadd3(j)
                            If tempminimumvalue1 > 0.1 Then
                                node1smoothingcounter = subwayalignmentC.Points(i1 - 1).Point.Clone
                            End If
                        End If
                        If tempminimumvalue2 > Math.Abs(angle1 - StartAngle) Then
                            tempminimumangle2 = angle1
                            tempminimumvalue2 = Math.Abs(angle1 - StartAngle)
                            node2smoothingcounter = listofpointstoadd3(j - 1)
                            If tempminimumvalue2 > 0.1 Then
                                node2smoothingcounter = subwayalignmentC.Points(i1 + 1).Point.Clone
                            End If
                        End If
                    Next

                    'get the coords of these 3 nodes
                    Dim nodea As Node3D = (subwayalignmentC.Points(i1 - 1).Point)
                    Dim nodeb As Node3D = (subwayalignmentC.Points(i1 + 1).Point)

                    ' Each line runs through a tangent point with the slope from the ChangedPoint
                    ' to the chosen sample. After a fallback that line is the original leg, and
                    ' when both fall back the lines cross at the ChangedPoint itself, so it does
                    ' not move.
                    Dim line1min1 = (node1smoothingcounter.Y - subwayalignmentC.Points(i1).Point.Y) / (node1smoothingcounter.X - subwayalignmentC.Points(i1).Point.X)
                    Dim line1min2 = (node2smoothingcounter.Y - subwayalignmentC.Points(i1).Point.Y) / (node2smoothingcounter.X - subwayalignmentC.Points(i1).Point.X)
                    Dim binitial = nodea.Y - line1min1 * nodea.X
                    Dim bfinal = nodeb.Y - line1min2 * nodeb.X
                    'y = m*(x-d)-m*d + y
                    'y = mx+g(g=y-md)

                    Dim intercret As New Node3D
                    'y = m2 * (x - d2) + d22 + y2 = m1 * (x - d1) + d12 + y1
                    'm1 * x - m2 * x = d12 + y1 - d22 - y2
                    intercret.X = (bfinal - binitial) / (line1min1 - line1min2)
                    intercret.Y = line1min1 * intercret.X + binitial
                    ' Coincident lines make both numerator and denominator zero and the result
                    ' NaN; the point then stays where it is.
                    If Double.IsNaN(intercret.Y) Then

                    Else
                        ' Only X and Y change; Z is left as it was.
                        subwayalignmentC.Points(i1).Point.X = intercret.X
                        subwayalignmentC.Points(i1).Point.Y = intercret.Y
                    End If

                End If
            End If
        Next

        ' Third pass: each ChangedPoint2 is moved in the same way. The incoming direction is the
        ' end direction of the arc sampled over the three entries before it, and the outgoing one
        ' depends on the next entry: a Shape 0 entry uses the straight leg after it, anything else
        ' the start direction of the arc sampled over the three entries after it.
        For i2 As Integer = 2 To subwayalignmentC.Points.Count - 4
            If subwayalignmentC.Points(i2).Point.TAG = "ChangedPoint2" Then
                If subwayalignmentC.Points(i2 + 1).Shape = 0 Then ' if the point is a corner point calculate differently
                    'set the point in a more trigonomitrather than dividing by three.
                    'calculate the pointof intersection of n-1 n1
                    'change the point position

                    Dim listofpointstoadd3 As New List(Of Node3D)
                    listofpointstoadd3 = SubwayAlignment.ArcPoints(subwayalignmentC.Points(i2 - 1).Point, subwayalignmentC.Points(i2 + 1).Point, subwayalignmentC.Points(i2).Point, 1, 20)
                    Dim listofpointstoadd4 As New List(Of Node3D)
                    listofpointstoadd4 = SubwayAlignment.ArcPoints(subwayalignmentC.Points(i2 - 3).Point, subwayalignmentC.Points(i2 - 1).Point, subwayalignmentC.Points(i2 - 2).Point, 1, 20)
                    Dim StartAngle As Double = 0
                    Dim StartAngleB4 As Double = 0
                    Dim EndAngleB4 As Double = 0

                    ' StartAngle is the direction from the second-last to the last sample of the
                    ' preceding arc.
                    StartAngle = calculateangle((listofpointstoadd4.Item(listofpointstoadd4.Count - 1)), listofpointstoadd4.Item(listofpointstoadd4.Count - 2))
                    StartAngleB4 = calculateangle((subwayalignmentC.Points(i2 + 2).Point), (subwayalignmentC.Points(i2 + 1).Point))

                    Dim tempminimumvalue1 As Double = 500
                    Dim tempminimumvalue2 As Double = 500
                    Dim tempminimumangle1 As Double = 0
                    Dim tempminimumangle2 As Double = 0
                    Dim node1smoothingcounter As New Node3D
                    Dim node2smoothingCenter As New Node3D

                    If listofpointstoadd3 IsNot Nothing Then
                        'start calculating the node in between.
                        Dim j As Integer
                        Dim angle1 As Double

                        For j = 1 To listofpointstoadd3.Count - 1
                            angle1 = calculateangle(listofpointstoadd3(j), listofpointstoadd3(j - 1))
                            If tempminimumvalue1 > Math.Abs(angle1 - StartAngle) Then
                                tempminimumangle1 = angle1
                                tempminimumvalue1 = Math.Abs(angle1 - StartAngle)
                                node1smoothingcounter = listofpointstoadd3(j)
                                If tempminimumvalue1 > 0.1 Then
                                    node1smoothingcounter = subwayalignmentC.Points(i2 - 1).Point
                                End If
                            End If
                            If tempminimumvalue2 > Math.Abs(angle1 - StartAngleB4) Then
                                tempminimumangle2 = angle1
                                tempminimumvalue2 = Math.Abs(angle1 - StartAngleB4)
                                node2smoothingCenter = listofpointstoadd3(j - 1)
                                If tempminimumvalue2 > 0.1 Then
                                    node2smoothingCenter = subwayalignmentC.Points(i2 + 1).Point
                                End If
                            End If
                        Next

                        'get the coords of these 3 nodes
                        Dim nodea As Node3D = (subwayalignmentC.Points(i2 - 1).Point.Clone)
                        Dim nodeb As Node3D = (subwayalignmentC.Points(i2 + 1).Point.Clone)

                        Dim line1min1 = (node1smoothingcounter.Y - subwayalignmentC.Points(i2).Point.Y) / (node1smoothingcounter.X - subwayalignmentC.Points(i2).Point.X)
                        Dim line1min2 = (node2smoothingCenter.Y - subwayalignmentC.Points(i2).Point.Y) / (node2smoothingCenter.X - subwayalignmentC.Points(i2).Point.X)
                        Dim binitial = nodea.Y - line1min1 * nodea.X
                        Dim bfinal = nodeb.Y - line1min2 * nodeb.X
                        'y = m*(x-d)-m*d + y
                        'y = mx+g(g=y-md)

                        Dim intercret As New Node3D
                        'y = m2 * (x - d2) + d22 + y2 = m1 * (x - d1) + d12 + y1
                        'm1 * x - m2 * x = d12 + y1 - d22 - y2
                        intercret.X = (bfinal - binitial) / (line1min1 - line1min2)
                        intercret.Y = line1min1 * intercret.X + binitial
                        ' The move is taken only if it is shorter than the gap between the point's
                        ' two neighbours. Neighbours 30 apart and a crossing 40 away leave the
                        ' point unmoved.
                        Dim distancemoved As Double = GetDet2(intercret, subwayalignmentC.Points(i2).Point)
                        Dim distancelimit As Double = GetDet2(subwayalignmentC.Points(i2 + 1).Point, subwayalignmentC.Points(i2 - 1).Point)
                        If Double.IsNaN(intercret.Y) Then

                        Else
                            If distancemoved < distancelimit Then
                                subwayalignmentC.Points(i2).Point.X = intercret.X
                                subwayalignmentC.Points(i2).Point.Y = intercret.Y
                            End If
                        End If

                    End If

                Else
                    Dim listofpointstoadd3 As New List(Of Node3D)
                    listofpointstoadd3 = SubwayAlignment.ArcPoints(subwayalignmentC.Points(i2 - 1).Point, subwayalignmentC.Points(i2 + 1).Point, subwayalignmentC.Points(i2).Point, 1, 20)
                    Dim listofpointstoadd4 As New List(Of Node3D)
                    listofpointstoadd4 = SubwayAlignment.ArcPoints(subwayalignmentC.Points(i2 - 3).Point, subwayalignmentC.Points(i2 - 1).Point, subwayalignmentC.Points(i2 - 2).Point, 1, 20)
                    Dim listofpointstoadd5 As New List(Of Node3D)
                    listofpointstoadd5 = SubwayAlignment.ArcPoints((subwayalignmentC.Points(i2 + 1)).Point, (subwayalignmentC.Points(i2 + 3)).Point, subwayalignmentC.Points(i2 + 2).Point, 1, 20)
                    Dim StartAngle As Double = 0
                    Dim StartAngleB4 As Double = 0
                    Dim EndAngleB4 As Double = 0

                    StartAngle = calculateangle((listofpointstoadd4.Item(listofpointstoadd4.Count - 1)), listofpointstoadd4.Item(listofpointstoadd4.Count - 2))
                    ' EndAngleB4 is the direction from the first to the second sample of the
                    ' following arc.
                    EndAngleB4 = calculateangle((listofpointstoadd5.Item(1)), listofpointstoadd5.Item(0))

                    Dim tempminimumvalue1 As Double = 500
                    Dim tempminimumvalue2 As Double = 500
                    Dim tempminimumangle1 As Double = 0
                    Dim tempminimumangle2 As Double = 0
                    Dim node1smoothingcounter As New Node3D
                    Dim node2smoothingCenter As New Node3D

                    If listofpointstoadd3 IsNot Nothing Then
                        'start calculating the node in between.
                        Dim j As Integer
                        Dim angle1 As Double

                        For j = 1 To listofpointstoadd3.Count - 1
                            angle1 = calculateangle(listofpointstoadd3(j), listofpointstoadd3(j - 1))
                            If tempminimumvalue1 > Math.Abs(angle1 - StartAngle) Then
                                tempminimumangle1 = angle1
                                tempminimumvalue1 = Math.Abs(angle1 - StartAngle)
                                node1smoothingcounter = listofpointstoadd3(j)
                                If tempminimumvalue1 > 0.1 Then
                                    node1smoothingcounter = subwayalignmentC.Points(i2 - 1).Point
                                End If
                            End If
                            If tempminimumvalue2 > Math.Abs(angle1 - EndAngleB4) Then
                                tempminimumangle2 = angle1
                                tempminimumvalue2 = Math.Abs(angle1 - EndAngleB4)
                                node2smoothingCenter = listofpointstoadd3(j - 1)
                                If tempminimumvalue2 > 0.1 Then
                                    node2smoothingCenter = subwayalignmentC.Points(i2 + 1).Point
                                End If
                            End If
                        Next

                        'get the coords of these 3 nodes
                        Dim nodea As Node3D = (subwayalignmentC.Points(i2 - 1).Point.Clone)
                        Dim nodeb As Node3D = (subwayalignmentC.Points(i2 + 1).Point.Clone)

                        Dim line1min1 = (node1smoothingcounter.Y - subwayalignmentC.Points(i2).Point.Y) / (node1smoothingcounter.X - subwayalignmentC.Points(i2).Point.X)
                        Dim line1min2 = (node2smoothingCenter.Y - subwayalignmentC.Points(i2).Point.Y) / (node2smoothingCenter.X - subwayalignmentC.Points(i2).Point.X)
                        Dim binitial = nodea.Y - line1min1 * nodea.X
                        Dim bfinal = nodeb.Y - line1min2 * nodeb.X
                        'y = m*(x-d)-m*d + y
                        'y = mx+g(g=y-md)

                        Dim intercret As New Node3D
                        'y = m2 * (x - d2) + d22 + y2 = m1 * (x - d1) + d12 + y1
                        'm1 * x - m2 * x = d12 + y1 - d22 - y2
                        intercret.X = (bfinal - binitial) / (line1min1 - line1min2)
                        intercret.Y = line1min1 * intercret.X + binitial
                        Dim distancemoved As Double = GetDet2(intercret, subwayalignmentC.Points(i2).Point)
                        Dim distancelimit As Double = GetDet2(subwayalignmentC.Points(i2 + 1).Point, subwayalignmentC.Points(i2 - 1).Point)
                        If Double.IsNaN(intercret.Y) Then

                        Else
                            If distancemoved < distancelimit Then
                                subwayalignmentC.Points(i2).Point.X = intercret.X
                                subwayalignmentC.Points(i2).Point.Y = intercret.Y
                            End If
                        End If

                    End If
                    ' first point has been changed
                End If
            End If
        Next
        '''''end of second part
Continue4:

        ' Nothing reports that at least one corner failed, even though the copy holds the rest of
        ' the smoothing.
        If errorcalculating Then
            Return Nothing
        Else

            Return subwayalignmentC
        End If
    End Function
    ''' <summary>
    ''' Form-bound counterpart of CalculateAllAnglesCalled. It reads subwayalignmentA and the Radius
    ''' field, writes subwayalignmentB, records failures in calculationfailed and CalculationString,
    ''' and ends by asking whether to go on. subwayalignmentB holds the full result, with failed
    ''' corners copied unchanged, whatever the answer.
    ''' </summary>
    Friend Sub CalculateAllAngles()
        ' Reset here so a success after an earlier failure does not keep the old error text.
        CalculationString = "The Subway line has been smoothed successfully !"
        ' Each call replaces subwayalignmentB with a new clone, so pressing OK again after a
        ' failure starts a fresh attempt.
        subwayalignmentB = subwayalignmentA.Clone(True)
        subwayalignmentB.Multiplier = 10
        subwayalignmentB.Points.Clear()
        subwayalignmentB.Points.Add(subwayalignmentA.Points(0).Clone)
        If subwayalignmentA.Points.Count > 1 Then
            Dim theta As Double = calculateangle(subwayalignmentA.Points(0).Point, subwayalignmentA.Points(1).Point)


            Dim sideA As Double
            Dim sideB As Double
            Dim SideC As Double
            Dim detdist As Double
            Dim i As Integer
            Dim diffangle As Double = 0
            Dim nodesmoothed1 As Node3D
            Dim nodesmoothedcenter As Node3D
            Dim nodesmoothed2 As Node3D
            Dim direction As Double
            Dim distance1 As Object
            Dim distance2 As Object
            Dim centerdistance As Object

            Dim linem1 As Double
            Dim linem2 As Double
            Dim binitial As Double
            Dim bfinal As Double

            Dim PointofIntersection As New Node3D
            Dim distancepoi1 As Object
            Dim distancepoi2 As Object
            Dim nodeCstartsmoothed As New Node3D
            Dim nodeCendsmoothed As New Node3D
            Dim end1smoothednode As Node3D
            Dim end2smoothednode As Node3D
            Dim StartAngle As Double
            Dim detr As Double
            Dim nodesmoothedcenter1 As Node3D
            Dim counter As Integer
            For i = 1 To subwayalignmentA.Points.Count - 1 'go through each point of the alignment
                If i < subwayalignmentA.Points.Count - 1 And subwayalignmentA.Points(i).Point.TAG = "" Then ' make sure that it is not an added point
                    If subwayalignmentA.Points(i).Shape = 0 And subwayalignmentA.Points(i - 1).Shape = 0 Or subwayalignmentA.Points(i).Shape = 0 And subwayalignmentA.Points(i + 1).Shape = 0 Then ' make sure that it is a corner point ie shape 0 corner
                        ' get the 2 sides A,B and height h of the triangle with point back, main point and front point
                        sideA = Math.Sqrt((subwayalignmentA.Points(i - 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i - 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                        sideB = Math.Sqrt((subwayalignmentA.Points(i + 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i + 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                        ' Measured to subwayalignmentB's last entry, that is, to what has already
                        ' been written for earlier points.
                        detdist = GetDet2(subwayalignmentA.Points(i).Point, subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Point)
                        'then the the detpoistaion is the maximum a

                        theta = calculateangle(subwayalignmentA.Points(i - 1).Point, subwayalignmentA.Points(i).Point)
                        StartAngle = calculateangle(subwayalignmentA.Points(i + 1).Point, subwayalignmentA.Points(i).Point)
                        diffangle = StartAngle - theta
                        ' check first
                        If theta <> StartAngle Then ' then there is an angle that we will change
                            detr = 0
                            ' A bend from (−100,0) through (0,0) to (100,100) gives diffangle
                            ' −3π/4 and cos(7π/4) ≈ 0.707. With Radius 100, detr = √(80000 ·
                            ' 0.293) ≈ 153.1, which is longer than the 100 leg, so this corner
                            ' fails below.
                            detr = GetDet(Math.PI - diffangle, 2 * Radius)
                            'check if detr is smaller than the largest a
                            If detr > sideA Or detr > sideB Or detr > detdist Then
                                CalculationString = "There was an error in the calculation please note :" & vbNewLine
                                CalculationString += "‣The Minimum Radius would have to be smaller" & vbNewLine
                                CalculationString += "‣The Distance between turning points is not enough" & vbNewLine
                                CalculationString += "Would you like to continue calculations?"
                                calculationfailed = True
                                GoTo Continue1
                            End If
                            ' then we will change the first angle and insert a geometry point between the
                            nodesmoothed1 = GetCoords(subwayalignmentA.Points(i).Point, detr, theta)
                            nodesmoothed2 = GetCoords(subwayalignmentA.Points(i).Point, detr, StartAngle)
                            nodesmoothed1.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i - 1).Point.Z) / 2
                            nodesmoothed2.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i + 1).Point.Z) / 2
                            nodesmoothedcenter = subwayalignmentA.Points(i).Point.Clone

                            distance1 = Math.Sqrt((nodesmoothed1.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed1.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                            distance2 = Math.Sqrt((nodesmoothed2.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed2.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)

                            ' now we need to calculate the intercperpendicular lines

                            linem1 = -(nodesmoothed1.Y - nodesmoothedcenter.Y) / (nodesmoothed1.X - nodesmoothedcenter.X)
                            linem2 = -(nodesmoothed2.Y - nodesmoothedcenter.Y) / (nodesmoothed2.X - nodesmoothedcenter.X)
                            ' y=m(x-d)
                            binitial = nodesmoothed1.Y - linem1 * nodesmoothed1.X
                            bfinal = nodesmoothed2.Y - linem1 * nodesmoothed2.X
                            'y=m*(x-d)-m*d + y
                            'y = mx+g(g=y-md)

                            PointofIntersection.X = (bfinal - binitial) / (linem1 - linem2)
                            PointofIntersection.Y = linem1 * PointofIntersection.X + binitial

                            distancepoi1 = Math.Sqrt((PointofIntersection.X - nodesmoothed1.X) ^ 2 + (PointofIntersection.Y - nodesmoothed1.Y) ^ 2)
                            distancepoi2 = Math.Sqrt((PointofIntersection.X - nodesmoothed2.X) ^ 2 + (PointofIntersection.Y - nodesmoothed2.Y) ^ 2)

                            end1smoothednode = New Node3D
                            end2smoothednode = New Node3D
                            end1smoothednode.X = (nodesmoothed1.X + nodesmoothed2.X) / 2
                            end1smoothednode.Y = (nodesmoothed1.Y + nodesmoothed2.Y) / 2
                            end2smoothednode.X = PointofIntersection.X
                            end2smoothednode.Y = PointofIntersection.Y

                            nodesmoothedcenter1 = subwayalignmentA.Points(i).Point.Clone
                            ' Same layout as in CalculateAllAnglesCalled: tangent point, moved
                            ' corner, tangent point, so the later pass finds the tangent points at
                            ' ChangedPoint ± 1.
                            For counter = 1 To 3
                                subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                            Next

                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 3).Point = nodesmoothed1
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Point = subwayalignmentA.Points(i).Point.Clone
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Point = nodesmoothed2
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Shape = Geom_Vertex_Shape.Arc_Circle
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 3).Shape = subwayalignmentA.Points(i).Shape
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Shape = Geom_Vertex_Shape.Arc_Circle
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Point.TAG = "ChangedPoint"
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 3).Point.TAG = "AddedPoint"
                            subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Point.TAG = "AddedPoint"
                        Else
                            subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                        End If
                        Continue For
                    ElseIf subwayalignmentA.Points(i).Shape = 1 And subwayalignmentA.Points(i + 1).Shape = 0 And i > 1 Then
                        ' If there is a boolean try to smooth the boolean


                        ' get the 2 sides A,B and height h of the triangle with point back, main point and front point
                        sideA = Math.Sqrt((subwayalignmentA.Points(i - 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i - 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                        sideB = Math.Sqrt((subwayalignmentA.Points(i + 1).Point.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (subwayalignmentA.Points(i + 1).Point.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)

                        'then the the detpoistaion is the maximum a

                        theta = calculateangle(subwayalignmentA.Points(i - 1).Point, subwayalignmentA.Points(i).Point)
                        StartAngle = calculateangle(subwayalignmentA.Points(i + 1).Point, subwayalignmentA.Points(i).Point)
                        diffangle = StartAngle - theta
                        ' check first
                        If theta <> StartAngle Then ' then there is an angle that we will change
                            detr = 0
                            detr = GetDet(Math.PI - diffangle, 2 * Radius)
                            'check if detr is smaller than the largest a
                            If detr > sideA Or detr > sideB Then
                                CalculationString = "There was an error in the calculation please note :" & vbNewLine
                                CalculationString += "‣The Minimum Radius would have to be smaller" & vbNewLine
                                CalculationString += "‣The Distance between turning points is not enough" & vbNewLine
                                CalculationString += "Would you like to continue calculations?"
                                calculationfailed = True
                                GoTo Continue2
                            End If
                            ' then we will change the first angle and insert a geometry point between the
                            nodesmoothed1 = GetCoords(subwayalignmentA.Points(i).Point, detr, theta)
                            nodesmoothed2 = GetCoords(subwayalignmentA.Points(i).Point, detr, StartAngle)
                            nodesmoothedcenter = subwayalignmentA.Points(i).Point.Clone
                            nodesmoothed1.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i - 1).Point.Z) / 2
                            nodesmoothed2.Z = (subwayalignmentA.Points(i).Point.Z + subwayalignmentA.Points(i + 1).Point.Z) / 2

                            distance1 = Math.Sqrt((nodesmoothed1.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed1.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)
                            distance2 = Math.Sqrt((nodesmoothed2.X - subwayalignmentA.Points(i).Point.X) ^ 2 + (nodesmoothed2.Y - subwayalignmentA.Points(i).Point.Y) ^ 2)

                            ' now we need to calculate the intercperpendicular lines

                            linem1 = -(nodesmoothed1.Y - nodesmoothedcenter.Y) / (nodesmoothed1.X - nodesmoothedcenter.X)
                            linem2 = -(nodesmoothed2.Y - nodesmoothedcenter.Y) / (nodesmoothed2.X - nodesmoothedcenter.X)
                            ' y=m(x-d)
                            binitial = nodesmoothed1.Y - linem1 * nodesmoothed1.X
                            bfinal = nodesmoothed2.Y - linem1 * nodesmoothed2.X
                            'y=m*(x-d)-m*d + y
                            'y = mx+g(g=y-md)

                            PointofIntersection.X = (bfinal - binitial) / (linem1 - linem2)
                            PointofIntersection.Y = linem1 * PointofIntersection.X + binitial

                            distancepoi1 = Math.Sqrt((PointofIntersection.X - nodesmoothed1.X) ^ 2 + (PointofIntersection.Y - nodesmoothed1.Y) ^ 2)
                            distancepoi2 = Math.Sqrt((PointofIntersection.X - nodesmoothed2.X) ^ 2 + (PointofIntersection.Y - nodesmoothed2.Y) ^ 2)

                            end1smoothednode = New Node3D
                            end2smoothednode = New Node3D
                            end1smoothednode.X = (nodesmoothed1.X + nodesmoothed2.X) / 2
                            end1smoothednode.Y = (nodesmoothed1.Y + nodesmoothed2.Y) / 2
                            end2smoothednode.X = PointofIntersection.X
                            end2smoothednode.Y = PointofIntersection.Y

                            nodesmoothedcenter1 = subwayalignmentA.Points(i).Point.Clone
                            Dim listofpointstoadd1, listofpointstoadd2 As List(Of Node3D)
                            listofpointstoadd1 = New List(Of Node3D)()
                            listofpointstoadd2 = New List(Of Node3D)()
                            listofpointstoadd1 = SubwayAlignment.ArcPoints(subwayalignmentA.Points(i - 2).Point, subwayalignmentA.Points(i).Point, subwayalignmentA.Points(i - 1).Point, 1, 20)
                            If listofpointstoadd1 IsNot Nothing Then
                                listofpointstoadd2 = SubwayAlignment.ArcPoints(listofpointstoadd1(listofpointstoadd1.Count - 3), nodesmoothed2, subwayalignmentA.Points(i).Point, 1, 20)
                                Dim distance3 As Double = GetDet2(listofpointstoadd1(listofpointstoadd1.Count - 3), subwayalignmentA.Points(i).Point)
                                Dim distance4 As Double = GetDet2(subwayalignmentA.Points(i).Point, nodesmoothed2)
                                Dim distance5 As Double = GetDet2(subwayalignmentA.Points(i).Point, subwayalignmentA.Points(i - 1).Point)
                                Dim distance6 As Double = GetDet2(subwayalignmentA.Points(i).Point, subwayalignmentA.Points(i + 1).Point)

                                If distance3 < distance5 And distance4 > distance6 Then
                                    If listofpointstoadd2 IsNot Nothing Then
                                        Dim center As Integer = (listofpointstoadd2.Count - 1) / 2
                                        For counter = 1 To 3
                                            subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                                        Next
                                        subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Point = listofpointstoadd2(center)
                                    Else
                                        For counter = 1 To 3
                                            subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                                        Next
                                        subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Point = subwayalignmentA.Points(i).Point.Clone
                                    End If

                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 3).Point = listofpointstoadd1(listofpointstoadd1.Count - 3)
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Point = nodesmoothed2
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Shape = 0
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 3).Shape = subwayalignmentA.Points(i).Shape
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Shape = Geom_Vertex_Shape.Arc_Circle
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Point.TAG = "ChangedPoint2"
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 3).Point.TAG = "AddedPoint"
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Point.TAG = "AddedPoint"
                                Else
                                    ' then we will change the first angle and insert a geometry point between the
                                    For counter = 1 To 2
                                        subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                                    Next
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Point = subwayalignmentA.Points(i).Point.Clone
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Point = nodesmoothed2
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Shape = Geom_Vertex_Shape.Arc_Circle
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Shape = Geom_Vertex_Shape.Arc_Circle
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 2).Point.TAG = "ChangedPoint2"
                                    subwayalignmentB.Points(subwayalignmentB.Points.Count - 1).Point.TAG = "AddedPoint"
                                End If
                            Else
                                subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                            End If
                        Else
                            subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                        End If
                        Continue For
                    End If
Continue3:
Continue2:
Continue1:
                    ' Failed corners and points matching neither branch are copied unchanged, so
                    ' subwayalignmentB always has an entry for each processed source point.
                    subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)

                Else
                    subwayalignmentB.Points.Add(subwayalignmentA.Points(i).Clone)
                End If
            Next
        Else

        End If
        Dim i1 As Integer
        '''''end of first part

        For i1 = 2 To subwayalignmentB.Points.Count - 3
            ' The second pass works on subwayalignmentB exactly as the one in
            ' CalculateAllAnglesCalled works on its local copy.
            If subwayalignmentB.Points(i1).Point.TAG = "ChangedPoint" Then
                Dim theta As Double = 0
                Dim StartAngle As Double = 0
                Dim diffangle As Double = 0

                theta = calculateangle((subwayalignmentB.Points(i1 - 1).Point), (subwayalignmentB.Points(i1 - 2).Point))
                StartAngle = calculateangle((subwayalignmentB.Points(i1 + 2).Point), (subwayalignmentB.Points(i1 + 1).Point))
                Dim tempminimumvalue1 As Double = 500
                Dim tempminimumvalue2 As Double = 500
                Dim tempminimumangle1 As Double = 0
                Dim tempminimumangle2 As Double = 0
                Dim node1smoothingcounter As New Node3D
                Dim node2smoothingcounter As New Node3D


                Dim listofpointstoadd3 As New List(Of Node3D)
                listofpointstoadd3 = SubwayAlignment.ArcPoints(subwayalignmentB.Points(i1 - 1).Point, subwayalignmentB.Points(i1 + 1).Point, subwayalignmentB.Points(i1).Point, 1, 20)
                If listofpointstoadd3 IsNot Nothing Then
                    'start calculating the node in between.
                    Dim j As Integer
                    Dim angle1 As Double

                    For j = 1 To listofpointstoadd3.Count - 1
                        angle1 = calculateangle(listofpointstoadd3(j), listofpointstoadd3(j - 1))
                        If tempminimumvalue1 > Math.Abs(angle1 - theta) Then
                            tempminimumangle1 = angle1
                            tempminimumvalue1 = Math.Abs(angle1 - theta)
                            node1smoothingcounter = listofpointstoadd3(j)
                            If tempminimumvalue1 > 0.1 Then
                                node1smoothingcounter = subwayalignmentB.Points(i1 - 1).Point.Clone
                            End If
                        End If
                        If tempminimumvalue2 > Math.Abs(angle1 - StartAngle) Then
                            tempminimumangle2 = angle1
                            tempminimumvalue2 = Math.Abs(angle1 - StartAngle)
                            node2smoothingcounter = listofpointstoadd3(j - 1)
                            If tempminimumvalue2 > 0.1 Then
                                node2smoothingcounter = subwayalignmentB.Points(i1 + 1).Point.Clone
                            End If
                        End If
                    Next

                    'get the coords of these 3 nodes
                    Dim nodea As Node3D = (subwayalignmentB.Points(i1 - 1).Point)
                    Dim nodeb As Node3D = (subwayalignmentB.Points(i1 + 1).Point)

                    Dim line1min1 = (node1smoothingcounter.Y - subwayalignmentB.Points(i1).Point.Y) / (node1smoothingcounter.X - subwayalignmentB.Points(i1).Point.X)
                    Dim line1min2 = (node2smoothingcounter.Y - subwayalignmentB.Points(i1).Point.Y) / (node2smoothingcounter.X - subwayalignmentB.Points(i1).Point.X)
                    Dim binitial = nodea.Y - line1min1 * nodea.X
                    Dim bfinal = nodeb.Y - line1min2 * nodeb.X
                    'y = m*(x-d)-m*d + y
                    'y = mx+g(g=y-md)

                    Dim intercret As New Node3D
                    'y = m2 * (x - d2) + d22 + y2 = m1 * (x - d1) + d12 + y1
                    'm1 * x - m2 * x = d12 + y1 - d22 - y2
                    intercret.X = (bfinal - binitial) / (line1min1 - line1min2)
                    intercret.Y = line1min1 * intercret.X + binitial
                    If Double.IsNaN(intercret.Y) Then

                    Else
                        subwayalignmentB.Points(i1).Point.X = intercret.X
                        subwayalignmentB.Points(i1).Point.Y = intercret.Y
                    End If

                End If
            End If
        Next

        ' i2 stops at Count − 4, so the reads of i2 + 1, i2 + 2 and i2 + 3 stay inside the list.
        For i2 As Integer = 2 To subwayalignmentB.Points.Count - 4
            If subwayalignmentB.Points(i2).Point.TAG = "ChangedPoint2" Then
                If subwayalignmentB.Points(i2 + 1).Shape = 0 Then ' if the point is a corner point calculate differently
                    'set the point in a more trigonomitrather than dividing by three.
                    'calculate the pointof intersection of n-1 n1
                    'change the point position

                    Dim listofpointstoadd3 As New List(Of Node3D)
                    listofpointstoadd3 = SubwayAlignment.ArcPoints(subwayalignmentB.Points(i2 - 1).Point, subwayalignmentB.Points(i2 + 1).Point, subwayalignmentB.Points(i2).Point, 1, 20)
                    Dim listofpointstoadd4 As New List(Of Node3D)
                    listofpointstoadd4 = SubwayAlignment.ArcPoints(subwayalignmentB.Points(i2 - 3).Point, subwayalignmentB.Points(i2 - 1).Point, subwayalignmentB.Points(i2 - 2).Point, 1, 20)
                    Dim StartAngle As Double = 0
                    Dim StartAngleB4 As Double = 0
                    Dim EndAngleB4 As Double = 0

                    StartAngle = calculateangle((listofpointstoadd4.Item(listofpointstoadd4.Count - 1)), listofpointstoadd4.Item(listofpointstoadd4.Count - 2))
                    StartAngleB4 = calculateangle((subwayalignmentB.Points(i2 + 2).Point), (subwayalignmentB.Points(i2 + 1).Point))

                    Dim tempminimumvalue1 As Double = 500
                    Dim tempminimumvalue2 As Double = 500
                    Dim tempminimumangle1 As Double = 0
                    Dim tempminimumangle2 As Double = 0
                    Dim node1smoothingcounter As New Node3D
                    Dim node2smoothingCenter As New Node3D

                    If listofpointstoadd3 IsNot Nothing Then
                        'start calculating the node in between.
                        Dim j As Integer
                        Dim angle1 As Double

                        For j = 1 To listofpointstoadd3.Count - 1
                            angle1 = calculateangle(listofpointstoadd3(j), listofpointstoadd3(j - 1))
                            If tempminimumvalue1 > Math.Abs(angle1 - StartAngle) Then
                                tempminimumangle1 = angle1
                                tempminimumvalue1 = Math.Abs(angle1 - StartAngle)
                                node1smoothingcounter = listofpointstoadd3(j)
                                If tempminimumvalue1 > 0.1 Then
                                    node1smoothingcounter = subwayalignmentB.Points(i2 - 1).Point
                                End If
                            End If
                            If tempminimumvalue2 > Math.Abs(angle1 - StartAngleB4) Then
                                tempminimumangle2 = angle1
                                tempminimumvalue2 = Math.Abs(angle1 - StartAngleB4)
                                node2smoothingCenter = listofpointstoadd3(j - 1)
                                If tempminimumvalue2 > 0.1 Then
                                    node2smoothingCenter = subwayalignmentB.Points(i2 + 1).Point
                                End If
                            End If
                        Next

                        'get the coords of these 3 nodes
                        Dim nodea As Node3D = (subwayalignmentB.Points(i2 - 1).Point.Clone)
                        Dim nodeb As Node3D = (subwayalignmentB.Points(i2 + 1).Point.Clone)

                        Dim line1min1 = (node1smoothingcounter.Y - subwayalignmentB.Points(i2).Point.Y) / (node1smoothingcounter.X - subwayalignmentB.Points(i2).Point.X)
                        Dim line1min2 = (node2smoothingCenter.Y - subwayalignmentB.Points(i2).Point.Y) / (node2smoothingCenter.X - subwayalignmentB.Points(i2).Point.X)
                        Dim binitial = nodea.Y - line1min1 * nodea.X
                        Dim bfinal = nodeb.Y - line1min2 * nodeb.X
                        'y = m*(x-d)-m*d + y
                        'y = mx+g(g=y-md)

                        Dim intercret As New Node3D
                        'y = m2 * (x - d2) + d22 + y2 = m1 * (x - d1) + d12 + y1
                        'm1 * x - m2 * x = d12 + y1 - d22 - y2
                        intercret.X = (bfinal - binitial) / (line1min1 - line1min2)
                        intercret.Y = line1min1 * intercret.X + binitial
                        Dim distancemoved As Double = GetDet2(intercret, subwayalignmentB.Points(i2).Point)
                        Dim distancelimit As Double = GetDet2(subwayalignmentB.Points(i2 + 1).Point, subwayalignmentB.Points(i2 - 1).Point)
                        If Double.IsNaN(intercret.Y) Then

                        Else
                            ' A crossing no farther from the point than its neighbours are from
                            ' each other is accepted; anything farther, or NaN, leaves the point
                            ' unmoved.
                            If distancemoved < distancelimit Then
                                subwayalignmentB.Points(i2).Point.X = intercret.X
                                subwayalignmentB.Points(i2).Point.Y = intercret.Y
                            End If
                        End If

                    End If

                Else
                    Dim listofpointstoadd3 As New List(Of Node3D)
                    listofpointstoadd3 = SubwayAlignment.ArcPoints(subwayalignmentB.Points(i2 - 1).Point, subwayalignmentB.Points(i2 + 1).Point, subwayalignmentB.Points(i2).Point, 1, 20)
                    Dim listofpointstoadd4 As New List(Of Node3D)
                    listofpointstoadd4 = SubwayAlignment.ArcPoints(subwayalignmentB.Points(i2 - 3).Point, subwayalignmentB.Points(i2 - 1).Point, subwayalignmentB.Points(i2 - 2).Point, 1, 20)
                    Dim listofpointstoadd5 As New List(Of Node3D)
                    listofpointstoadd5 = SubwayAlignment.ArcPoints((subwayalignmentB.Points(i2 + 1)).Point, (subwayalignmentB.Points(i2 + 3)).Point, subwayalignmentB.Points(i2 + 2).Point, 1, 20)
                    Dim StartAngle As Double = 0
                    Dim StartAngleB4 As Double = 0
                    Dim EndAngleB4 As Double = 0

                    StartAngle = calculateangle((listofpointstoadd4.Item(listofpointstoadd4.Count - 1)), listofpointstoadd4.Item(listofpointstoadd4.Count - 2))
                    EndAngleB4 = calculateangle((listofpointstoadd5.Item(1)), listofpointstoadd5.Item(0))

                    Dim tempminimumvalue1 As Double = 500
                    Dim tempminimumvalue2 As Double = 500
                    Dim tempminimumangle1 As Double = 0
                    Dim tempminimumangle2 As Double = 0
                    Dim node1smoothingcounter As New Node3D
                    Dim node2smoothingCenter As New Node3D

                    If listofpointstoadd3 IsNot Nothing Then
                        'start calculating the node in between.
                        Dim j As Integer
                        Dim angle1 As Double

                        For j = 1 To listofpointstoadd3.Count - 1
                            angle1 = calculateangle(listofpointstoadd3(j), listofpointstoadd3(j - 1))
                            If tempminimumvalue1 > Math.Abs(angle1 - StartAngle) Then
                                tempminimumangle1 = angle1
                                tempminimumvalue1 = Math.Abs(angle1 - StartAngle)
                                node1smoothingcounter = listofpointstoadd3(j)
                                If tempminimumvalue1 > 0.1 Then
                                    node1smoothingcounter = subwayalignmentB.Points(i2 - 1).Point
                                End If
                            End If
                            If tempminimumvalue2 > Math.Abs(angle1 - EndAngleB4) Then
                                tempminimumangle2 = angle1
                                tempminimumvalue2 = Math.Abs(angle1 - EndAngleB4)
                                node2smoothingCenter = listofpointstoadd3(j - 1)
                                If tempminimumvalue2 > 0.1 Then
                                    node2smoothingCenter = subwayalignmentB.Points(i2 + 1).Point
                                End If
                            End If
                        Next

                        'get the coords of these 3 nodes
                        Dim nodea As Node3D = (subwayalignmentB.Points(i2 - 1).Point.Clone)
                        Dim nodeb As Node3D = (subwayalignmentB.Points(i2 + 1).Point.Clone)

                        Dim line1min1 = (node1smoothingcounter.Y - subwayalignmentB.Points(i2).Point.Y) / (node1smoothingcounter.X - subwayalignmentB.Points(i2).Point.X)
                        Dim line1min2 = (node2smoothingCenter.Y - subwayalignmentB.Points(i2).Point.Y) / (node2smoothingCenter.X - subwayalignmentB.Points(i2).Point.X)
                        Dim binitial = nodea.Y - line1min1 * nodea.X
                        Dim bfinal = nodeb.Y - line1min2 * nodeb.X
                        'y = m*(x-d)-m*d + y
                        'y = mx+g(g=y-md)

                        Dim intercret As New Node3D
                        'y = m2 * (x - d2) + d22 + y2 = m1 * (x - d1) + d12 + y1
                        'm1 * x - m2 * x = d12 + y1 - d22 - y2
                        intercret.X = (bfinal - binitial) / (line1min1 - line1min2)
                        intercret.Y = line1min1 * intercret.X + binitial
                        Dim distancemoved As Double = GetDet2(intercret, subwayalignmentB.Points(i2).Point)
                        Dim distancelimit As Double = GetDet2(subwayalignmentB.Points(i2 + 1).Point, subwayalignmentB.Points(i2 - 1).Point)
                        If Double.IsNaN(intercret.Y) Then

                        Else
                            If distancemoved < distancelimit Then
                                subwayalignmentB.Points(i2).Point.X = intercret.X
                                subwayalignmentB.Points(i2).Point.Y = intercret.Y
                            End If
                        End If

                    End If
                    ' first point has been changed
                End If
            End If
        Next
        '''''end of second part
Continue4:
        ' Yes clears the flag so BTNOk_Click closes the form with the result as it stands. No
        ' leaves it set, so the form stays open for new inputs.
        If calculationfailed Then
            Select Case MsgBox(CalculationString, vbYesNo, "Smoothing Calculations Error")
                Case vbYes
                    calculationfailed = False
                Case vbNo
                    Exit Sub

            End Select
        End If

    End Sub
    ''' <summary>
    ''' Direction of the vector from PointB to PointA, with dy and dx passed to ATan2 in that order:
    ''' A (0,1) and B (0,0) give π/2, and A (−1,0) and B (0,0) give π. Z is ignored.
    ''' </summary>
    Friend Function calculateangle(ByRef PointA As Node3D, ByRef PointB As Node3D)
        Dim Lenthpoint As Double = 0
        Lenthpoint = ATan2(PointA.Y - PointB.Y, PointA.X - PointB.X)
        Return Lenthpoint
    End Function
    ''' <summary>
    ''' Polar to X–Y offset: length 5 at angle 0 gives (5, 0), and at π/2 about (0, 5). Z is not
    ''' set.
    ''' </summary>
    Friend Function GetVectors(ByRef detpoint As Double, ByRef Theta As Double)
        Dim nodeB As New Node3D
        nodeB.X = detpoint * Math.Cos(Theta)
        nodeB.Y = detpoint * Math.Sin(Theta)
        Return nodeB
    End Function
    ''' <summary>
    ''' Point moved detpoint along direction Theta: (10,10), 5 and π give about (5,10). Z is taken
    ''' from Point, and the smoothing passes overwrite it with a mean.
    ''' </summary>
    Friend Function GetCoords(ByRef Point As Node3D, ByRef detpoint As Double, ByRef Theta As Double)
        Dim nodeB As New Node3D
        Dim detnode = GetVectors(detpoint, Theta)
        nodeB.X = detnode.X + Point.X
        nodeB.Y = detnode.Y + Point.Y
        nodeB.Z = Point.Z
        Return nodeB
    End Function
    ''' <summary>
    ''' Law of cosines for two sides of length radiusC with included angle theta, which is the chord
    ''' 2 · radiusC · |sin(theta / 2)|. radiusC 200 and theta π/2 give √80000 ≈ 282.8; theta 0 gives
    ''' 0.
    ''' </summary>
    Friend Function GetDet(ByRef theta As Double, ByRef radiusC As Double)
        'c=(v2+d^2-2d*v*cos((1/2)B))^(1/2)
        Dim detrLine As Double = 0
        detrLine = Math.Sqrt(2 * radiusC ^ 2 - 2 * radiusC ^ 2 * Math.Cos(theta))
        Return detrLine
    End Function
    ''' <summary>
    ''' Planar distance with Z ignored: (0,0) and (3,4) give 5.
    ''' </summary>
    Friend Function GetDet2(ByRef Point1 As Node3D, ByRef Point2 As Node3D)
        Dim detrLine As Double = 0
        detrLine = Math.Sqrt((Point1.X - Point2.X) ^ 2 + (Point1.Y - Point2.Y) ^ 2)
        Return detrLine
    End Function
    ''' <summary>
    ''' getGauge may rewrite TextBox5, which already reruns CalculateRadius through its TextChanged
    ''' handler. The explicit call here also covers index 0, where the text is left alone.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        getGauge(ComboBox1.SelectedIndex)
        CalculateRadius()
    End Sub
    ''' <summary>
    ''' Fills the speed box from the shape choice, which reruns CalculateRadius. Multiplying the
    ''' unit system 1 figures by 1.609344, as CalculateRadius does, gives 70 and 80, the values used
    ''' in unit system 2. Other unit systems and indices leave the box unchanged.
    ''' </summary>
    Private Sub CBX_SHAPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SHAPE.SelectedIndexChanged
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                Select Case CBX_SHAPE.SelectedIndex
                    Case 0
                        TextBox1.Text = 43.495983456613374
                    Case 1
                        TextBox1.Text = 49.709695378986716
                End Select
            Case 2
                Select Case CBX_SHAPE.SelectedIndex
                    Case 0
                        TextBox1.Text = 70 'KM/H
                    Case 1
                        TextBox1.Text = 80 'KM/H
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Imperial starting values and unit labels, each write rerunning CalculateRadius.
    ''' CalculateRadius multiplies TextBox6 and TextBox7 by 25.4, turning 6.2992… and 3.9370… into
    ''' 160 and 100. The gauge figure written here is replaced at once when the constructor selects
    ''' ComboBox1 index 1.
    ''' </summary>
    Private Sub GenerateEnglishSystem()
        TextBox1.Text = 43.495983456613374
        TextBox5.Text = 4708.0054
        TextBox6.Text = 6.299212598425197
        TextBox7.Text = 3.937007874015748
        Label4.Text = "Miles/Hour"
        Label5.Text = "ft"
        Label9.Text = "ft"
        Label12.Text = "in"
        Label13.Text = "in"
    End Sub
    ''' <summary>
    ''' Minimum radius R = v² · gauge / ((cant + deficiency) · g), with v converted from km/h to
    ''' m/s; the defaults give (19.44² · 1435) / (260 · 9.81) ≈ 212.7. Inputs are taken as metric in
    ''' every unit system. Unit system 1 only divides the result by 0.3048, and any other system
    ''' besides 1 or 2 returns the starting 100.
    ''' </summary>
    Private Function CalcRadous(Optional ByVal TrainMaxVelocity As Double = 70, Optional ByVal TrainGauge As Double = 1435, Optional ByVal GravitationalPull As Double = 9.81, Optional ByVal TrainCant As Double = 160, Optional ByVal TrainCantDeficiency As Double = 100)
        Dim MinimumCurveRadiusCalled As Double = 100
        Dim MinimumCurveRadiusCalled2 As Double = 100
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                TrainMaxVelocity = TrainMaxVelocity
                TrainGauge = TrainGauge
                TrainCantDeficiency = TrainCantDeficiency
                TrainCant = TrainCant
            Case 2

        End Select

        TrainMaxVelocity = TrainMaxVelocity * 1000 / 3600   '1 m/s  = 3.6 km/h


        MinimumCurveRadiusCalled = (TrainMaxVelocity ^ 2) * TrainGauge / ((TrainCant + TrainCantDeficiency) * GravitationalPull)

        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                MinimumCurveRadiusCalled2 = MinimumCurveRadiusCalled / 0.3048
            Case 2
                MinimumCurveRadiusCalled2 = MinimumCurveRadiusCalled
        End Select
        Return MinimumCurveRadiusCalled2
    End Function
    ''' <summary>
    ''' Same relation as CalcRadous, but read from the form: speed from TextBox1, gauge from
    ''' TextBox5, cant from TextBox6 and deficiency from TextBox7.
    ''' </summary>
    Private Sub CalculateRadius()
        ' All four boxes must be non-empty and still hold a number once getnumbers has filtered
        ' them; otherwise nothing is recomputed.
        If TextBox1.Text <> "" And TextBox5.Text <> "" And TextBox6.Text <> "" And TextBox7.Text <> "" And IsNumeric(getnumbers(TextBox1.Text)) And IsNumeric(getnumbers(TextBox5.Text)) And IsNumeric(getnumbers(TextBox6.Text)) And IsNumeric(getnumbers(TextBox7.Text)) Then
            Dim TrainMaxVelocity As Double = getnumbers(TextBox1.Text)
            Dim TrainGauge As Double = getnumbers(TextBox5.Text)
            Dim TrainCant As Double = getnumbers(TextBox6.Text)
            Dim TrainCantDeficiency As Double = getnumbers(TextBox7.Text)
            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1
                    ' Unit system 1 input becomes km/h and millimetres: 43.496 mph × 1.609344 = 70
                    ' km/h, and 56.496 in × 25.4 = 1435 mm.
                    TrainMaxVelocity = 1.609344 * TrainMaxVelocity  '1 mph = 1.609 km/h
                    TrainGauge = 25.4 * TrainGauge ' in mm
                    TrainCantDeficiency = 25.4 * TrainCantDeficiency 'in mm
                    TrainCant = 25.4 * TrainCant ' in mm
                Case 2

            End Select

            TrainMaxVelocity = TrainMaxVelocity * 1000 / 3600   '1 m/s  = 3.6 km/h


            ' Radius is in metres here: 70 km/h, 1435, 160 and 100 give 378.1 · 1435 / (260 ·
            ' 9.81) ≈ 212.7.
            Radius = (TrainMaxVelocity ^ 2) * TrainGauge / ((TrainCant + TrainCantDeficiency) * GravitationalPull)

            ' Writing TextBox2 raises TextBox2_TextChanged, which parses the shown text back into
            ' Radius whenever the text actually changes. In unit system 1, Radius therefore ends
            ' up holding the feet figure, about 697.9 for 212.7 m. In other unit systems TextBox2
            ' is not written and Radius keeps the metre value.
            Select Case Project3D.GeneralInfo.UnitSystem
                Case 1
                    MinimumCurveRadius = Radius / 0.3048
                    TextBox2.Text = MinimumCurveRadius
                Case 2
                    MinimumCurveRadius = Radius
                    TextBox2.Text = MinimumCurveRadius
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Index 0 enables TextBox5 for a typed gauge and keeps its text; indices 1 to 4 lock the box
    ''' and write a preset, each write rerunning CalculateRadius. Each unit system 1 inch figure ×
    ''' 25.4 equals the millimetre figure at the same index in unit system 2, e.g. 62.992… × 25.4 =
    ''' 1600.
    ''' </summary>
    Public Sub getGauge(ByRef indexnumber As Integer)
        TextBox5.Enabled = False
        Select Case Project3D.GeneralInfo.UnitSystem
            Case 1
                Select Case indexnumber
                    Case 0
                        TextBox5.Enabled = True
                    Case 1
                        Gauge = 56.496062992125985
                        TextBox5.Text = 56.496062992125985
                    Case 2
                        Gauge = 62.99212598425197 'ireland
                        TextBox5.Text = 62.99212598425197
                    Case 3
                        Gauge = 84.25196850393701 'ru wide
                        TextBox5.Text = 84.25196850393701
                    Case 4
                        Gauge = 19.68503937007874 'little
                        TextBox5.Text = 19.68503937007874
                End Select
            Case 2
                Select Case indexnumber
                    Case 0
                        TextBox5.Enabled = True
                    Case 1
                        Gauge = 1.435
                        TextBox5.Text = 1435
                    Case 2
                        Gauge = 1.6 'ireland
                        TextBox5.Text = 1600
                    Case 3
                        Gauge = 2.14 'ru wide
                        TextBox5.Text = 2140
                    Case 4
                        Gauge = 0.5 'little
                        TextBox5.Text = 500 ' mikos
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Keeps digits and the first '.' or ',' (written as '.'), dropping every other character:
    ''' '212,7 m' becomes '212.7', '-5' becomes '5', '1.2.3' becomes '1.23', and '1.5E+3' becomes
    ''' '1.53'. Callers check the result with IsNumeric before using it.
    ''' </summary>
    Private Function getnumbers(ByRef string1 As String)
        Dim contains = False
        Dim string2 As String = ""

        For Each character In string1
            If Char.IsDigit(character) Then
                string2 += character
            ElseIf (character = "." Or character = ",") And contains = False Then
                string2 += "."
                contains = True
            End If
        Next
        Return string2
    End Function
    ''' <summary>
    ''' Keeps Radius in step with whatever TextBox2 shows, whether typed or written by
    ''' CalculateRadius. Text without a number leaves Radius as it was.
    ''' </summary>
    Private Sub TextBox2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox2.TextChanged
        Dim numbertext As String = getnumbers(TextBox2.Text)
        If IsNumeric(numbertext) Then
            Radius = numbertext
        End If

    End Sub

    Private Sub TextBox4_TextChanged(sender As System.Object, e As System.EventArgs)
        CalculateRadius()
    End Sub

    ''' <summary>
    ''' This handler and the next three rerun CalculateRadius on every edit, so TextBox2 follows the
    ''' inputs as they are typed, including partial entries such as '7' on the way to '70'.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged
        CalculateRadius()
    End Sub

    Private Sub TextBox5_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox5.TextChanged
        CalculateRadius()
    End Sub

    Private Sub TextBox6_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox6.TextChanged
        CalculateRadius()
    End Sub

    Private Sub TextBox7_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox7.TextChanged
        CalculateRadius()
    End Sub

    Private Sub Label9_Click(sender As System.Object, e As System.EventArgs) Handles Label9.Click

    End Sub
End Class
End Namespace
