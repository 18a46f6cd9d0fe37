' Reads, copies, edits and draws tunnel model parts and the construction stages in which they are
' active. TunnelInstanceStageProperties loads per-stage settings from XML child nodes and copies
' itself field by field. A TunnelModelRegion is an outer PerimeterLine minus a list of cut
' perimeters, with an optional center line. Its Set* methods rebuild these shapes, while Move and
' ModifyUnits act on every one of them. WriteToXML and ReadFromXML save and restore the shapes
' together with the list of stage numbers in which the region is active. Draw fills the
' outer-minus-cuts area only for active stages and keeps that area in DP.
Imports System.Xml
Imports System.Math
Namespace DEEPEX2014
Partial Module MOD_Tunnels
    Partial Public Class TunnelInstanceStageProperties
        ''' <summary>
        ''' Each child node is matched by its local name, and unknown names are skipped. A field
        ''' whose element is absent keeps its current value. Values are assigned from InnerText by
        ''' implicit conversion, so text that does not convert to the field's type throws.
        ''' </summary>
        Public Overloads Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "MyN" : MyN = w.InnerText
                    Case "IsActive" : IsActive = w.InnerText
                    Case "ModelArea" : ModelArea = w.InnerText
                    Case "hasActivateContraction" : hasActivateContraction = w.InnerText
                    Case "hasPartialDeactivation" : hasPartialDeactivation = w.InnerText
                    Case "InternalPressure" : InternalPressure = w.InnerText
                    Case "SoilLossPercent" : SoilLossPercent = w.InnerText
                    Case "PercentActivation" : PercentDeactivation = w.InnerText
                    Case "HasUserSpecifiedPermeability"
                        HasUserSpecifiedPermeability = w.InnerText
                    Case "Permeability" : Permeability = w.InnerText
                    Case "HasUserDefinedConsolidationTime"
                        HasUserDefinedConsolidationTime = w.InnerText
                    Case "ConsolidationTime" : ConsolidationTime = w.InnerText
                    Case "TreatAsPermeable" : TreatAsPermeable = w.InnerText
                    Case "DrawDownPercent" : DrawDownPercent = w.InnerText
                    Case "StiffnessAdjustmentMode" : StiffnessAdjustmentMode = w.InnerText
                    Case "Njoints" : Njoints = w.InnerText
                    Case "StiffnessJointsPercent" : StiffnessJointsPercent = w.InnerText
                    Case "UserStiffnessAdjust" : UserStiffnessAdjust = w.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Builds a new instance and copies every field assigned here one by one. Field values are
        ''' copied as they are, so any reference-typed field would be shared with the source.
        ''' </summary>
        Public Function Clone() As TunnelInstanceStageProperties
            Dim C As New TunnelInstanceStageProperties
            C.MyN = MyN
            C.IsActive = IsActive
            C.ModelArea = ModelArea
            C.hasPartialDeactivation = hasPartialDeactivation
            C.hasActivateContraction = hasActivateContraction
            C.InternalPressure = InternalPressure
            C.SoilLossPercent = SoilLossPercent
            C.PercentDeactivation = PercentDeactivation
            C.HasUserSpecifiedPermeability = HasUserSpecifiedPermeability
            C.Permeability = Permeability
            C.HasUserDefinedConsolidationTime = HasUserDefinedConsolidationTime
            C.ConsolidationTime = ConsolidationTime
            C.TreatAsPermeable = TreatAsPermeable
            C.DrawDownPercent = DrawDownPercent
            C.StiffnessAdjustmentMode = StiffnessAdjustmentMode
            C.Njoints = Njoints
            C.StiffnessJointsPercent = StiffnessJointsPercent
            C.UserStiffnessAdjust = UserStiffnessAdjust
            Return C
        End Function
        ''' <summary>
        ''' A Nothing list gives Nothing rather than an empty list. Otherwise the result is a new
        ''' list holding a clone of each entry, in the same order.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of TunnelInstanceStageProperties)) As List(Of TunnelInstanceStageProperties)
            If L Is Nothing Then Return Nothing
            Dim L2 As New List(Of TunnelInstanceStageProperties)
            For Each w As TunnelInstanceStageProperties In L
                L2.Add(w.Clone)
            Next
            Return L2
        End Function
    End Class
    Public Class TunnelModelRegion
        ''' <summary>
        ''' Outer and Cuts are created here, so they are never Nothing after construction.
        ''' CenterLine starts as Nothing, which is why every method below checks it before use.
        ''' </summary>
        Public Sub New()
            Me.outer = New PerimeterLine
            Me.Cuts = New List(Of PerimeterLine)
        End Sub
        Public Description As String
        Public outer As PerimeterLine ' assume first point = last point
        Public CenterLine As PerimeterLine
        Public Cuts As List(Of PerimeterLine)
        Public Type As Integer

        Public Const TYPE_CONC = 0
        Public Const TYPE_STEEL = 1
        Public Const TYPE_SOIL = 2
        Public Const TYPE_EMPTY = 3
        Public Const TYPE_FILL As Integer = 4


        Public MatIndex As Integer
        ''' <summary>
        ''' Holds the stage numbers in which the region is active. IsActive, Draw and XML output all
        ''' rely on it, and Activate* avoids adding duplicates.
        ''' </summary>
        Public ListOfActiveStages As New List(Of Integer)
        Public LiningSectionIndex As Integer = -1
        Public DescriptionType As Integer ' as defined in the DescriptionType_* constants

        Public Const DescriptionType_InitialLining As Integer = 0
        Public Const DescriptionType_FinalLining As Integer = 1
        Public Const DescriptionType_Hole As Integer = 2
        Public Const DescriptionType_fill As Integer = 3

        ''' <summary>
        ''' Draw stores the filled region here and disposes the previous one, so this object owns
        ''' the last drawn region.
        ''' </summary>
        Public DP As New DetectionPath


        ''' <summary>
        ''' Converts the outer line, each cut and the center line (when present), so all shapes stay
        ''' in the same units.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            outer.ModifyUnits(U, DoRound)
            For Each w As PerimeterLine In Cuts
                w.ModifyUnits(U, DoRound)
            Next
            If CenterLine IsNot Nothing Then
                CenterLine.ModifyUnits(U, DoRound)
            End If
        End Sub
        ''' <summary>
        ''' Outer, cuts and center line are cloned through PerimeterLine.Clone. ListOfActiveStages
        ''' is filled into the new object's own list, so later stage edits on either copy do not
        ''' affect the other.
        ''' </summary>
        Public Function Clone() As TunnelModelRegion
            Dim C As New TunnelModelRegion
            C.outer = outer.Clone
            For Each w As PerimeterLine In Cuts
                C.Cuts.Add(w.Clone)
            Next

            C.Type = Me.Type
            C.MatIndex = MatIndex
            C.Description = Description
            C.MatIndex = MatIndex
            C.LiningSectionIndex = LiningSectionIndex
            C.DescriptionType = DescriptionType
            'copy content by adding
            C.ListOfActiveStages.AddRange(ListOfActiveStages)
            If CenterLine IsNot Nothing Then
                C.CenterLine = CenterLine.Clone
            End If
            Return C
        End Function

        ''' <summary>
        ''' Writes one TunnelModelRegion element carrying the given ID. Cuts are numbered from 0 in
        ''' list order. ReadFromXML recognises them by the element name "Cut" and re-adds them in
        ''' document order, so that order is restored.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)

            w.WriteStartElement("TunnelModelRegion")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Type", Type)
            w.WriteElementString("MatIndex", MatIndex)
            w.WriteElementString("Description", Description)
            w.WriteElementString("DescriptionType", DescriptionType)
            w.WriteElementString("LiningSectionIndex", LiningSectionIndex)

            outer.WriteToXML(w, "Outer", "Outer")
            If CenterLine IsNot Nothing Then
                CenterLine.WriteToXML(w, "CenterLine", "CenterLine")

            End If


            Dim ic As Integer = -1
            For Each cut As PerimeterLine In Cuts
                ic += 1
                cut.WriteToXML(w, ic, "Cut")
            Next
            WriteIntegerListToXML(w, "ListOfActiveStages", Me.ListOfActiveStages, "ALL")


            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Cuts and stages are cleared first, so reading into an existing object replaces them
        ''' instead of appending. Outer is read into the existing line. CenterLine is replaced only
        ''' when a CenterLine element is present; otherwise the current one is kept.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wl As Xml.XmlNodeList)
            Cuts.Clear()
            ListOfActiveStages.Clear()
            For Each w As XmlNode In wl
                Select Case w.LocalName
                    Case "Type" : Type = w.InnerText
                    Case "Description" : Description = w.InnerText
                    Case "DescriptionType" : DescriptionType = w.InnerText
                    Case "MatIndex" : MatIndex = w.InnerText
                    Case "LiningSectionIndex" : LiningSectionIndex = w.InnerText
                    Case "Outer" : Me.outer.ReadFromXML(w)
                    Case "Cut"
                        Dim P As New PerimeterLine
                        P.ReadFromXML(w)
                        Me.Cuts.Add(P)
                    Case "ListOfActiveStages" : ReadIntegerListFromXML(w, Me.ListOfActiveStages)
                    Case "CenterLine"
                        Me.CenterLine = New PerimeterLine
                        Me.CenterLine.ReadFromXML(w)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Only the outer line is reset. Cuts and CenterLine are left as they are.
        ''' </summary>
        Public Sub SetCircular(ByRef r As Double, ByRef xo As Double, ByRef yo As Double, Optional nP As Integer = 60)
            outer.SetCircular(r, xo, yo, nP)
        End Sub
        ''' <summary>
        ''' Builds a circular segment below a horizontal chord at height yc, but only when theta is
        ''' 0; for any other theta the outer line is left empty. It needs |yc - yo| &lt;= r, or Sqrt
        ''' yields NaN coordinates. Example with r=2, xo=yo=0, yc=-1: the chord runs from x=-1.732
        ''' to 1.732, a1=210° and a2=330°. The loop then adds angles 326°, 322° ... 214°, which
        ''' traces the lower arc from the right chord end back to the left.
        ''' </summary>
        Public Sub SetCircFill(ByRef r As Double, ByRef xo As Double, ByRef yo As Double, ByRef yc As Double, ByRef theta As Double)
            Dim n As Integer = 30
            'exploit the fact that perimeter is given clockwise
            outer.pt.Clear()
            ' Atan2 returns values in (-π, π], and adding 2π moves them into [0, 2π). This keeps
            ' both chord angles on the same side so the interpolation runs through the bottom of
            ' the circle.
            If theta = 0 Then
                'we assume yc is well below centre 
                'yc=yo-sqrt(r^2- (xo-x)^2)
                Dim x1 As Double = xo - Math.Sqrt(r ^ 2 - (yc - yo) ^ 2)
                Dim y1 As Double = yc
                Dim x2 As Double = xo + Math.Sqrt(r ^ 2 - (yc - yo) ^ 2)
                Dim y2 As Double = yc
                outer.pt.Add(New Dpoint With {.X = x1, .Y = y1})
                outer.pt.Add(New Dpoint With {.X = x2, .Y = y2})
                Dim a1 As Double = Math.Atan2(y1 - yo, x1 - xo)
                If (a1 < 0) Then
                    a1 = a1 + 2 * PI
                End If
                Dim a2 As Double = Math.Atan2(y2 - yo, x2 - xo)
                If (a2 < 0) Then
                    a2 = a2 + 2 * PI
                End If
                ' Runs from 1 to n-1 so the two chord ends already added are not repeated. This
                ' gives 2 + 29 points in all.
                For i = 1 To n - 1
                    Dim a As Double = a2 + (a1 - a2) * i / n
                    outer.pt.Add(New Dpoint With {.X = xo + r * Math.Cos(a), .Y = yo + r * Math.Sin(a)})
                Next
            End If
        End Sub

        ''' <summary>
        ''' Builds a shape bounded by the circle and two horizontal levels yc1 and yc2, only when
        ''' theta is 0. The same |yc - yo| &lt;= r requirement holds for both levels. No chord
        ''' points are added explicitly; the straight edges come from joining the ends of the two
        ''' arcs.
        ''' </summary>
        Public Sub SetCircFill_D(ByRef r As Double, ByRef xo As Double, ByRef yo As Double, ByRef yc1 As Double, ByRef yc2 As Double, ByRef theta As Double)
            Dim n As Integer = 10
            'exploit the fact that perimeter is given clockwise
            outer.pt.Clear()
            If theta = 0 Then
                'we assume yc is well below centre 
                'yc=yo-sqrt(r^2- (xo-x)^2)
                Dim x1 As Double = xo - Math.Sqrt(r ^ 2 - (yc1 - yo) ^ 2)
                Dim y1 As Double = yc1
                Dim x2 As Double = xo + Math.Sqrt(r ^ 2 - (yc1 - yo) ^ 2)
                Dim y2 As Double = yc1

                Dim a1 As Double = Math.Atan2(y1 - yo, x1 - xo)

                If (a1 < 0) Then
                    a1 = a1 + 2 * PI
                End If
                Dim a2 As Double = Math.Atan2(y2 - yo, x2 - xo)
                If (a2 < 0) Then
                    a2 = a2 + 2 * PI
                End If

                Dim x3 As Double = xo - Math.Sqrt(r ^ 2 - (yc2 - yo) ^ 2)
                Dim y3 As Double = yc2
                Dim x4 As Double = xo + Math.Sqrt(r ^ 2 - (yc2 - yo) ^ 2)
                Dim y4 As Double = yc2
                Dim a3 As Double = Math.Atan2(y3 - yo, x3 - xo)

                If (a3 < 0) Then
                    a3 = a3 + 2 * PI
                End If
                Dim a4 As Double = Math.Atan2(y4 - yo, x4 - xo)
                If (a4 < 0) Then
                    a4 = a4 + 2 * PI
                End If

                ' Left arc: 10 evenly spaced angles from a1 to a3, with both ends included because
                ' the step divides by n-1.
                For i = 0 To n - 1
                    Dim a As Double = a1 + (a3 - a1) * i / (n - 1)
                    outer.pt.Add(New Dpoint With {.X = xo + r * Math.Cos(a), .Y = yo + r * Math.Sin(a)})
                Next

                ' Right arc: 10 angles from a4 to a2, appended after the left arc so the points
                ' continue round the perimeter.
                For i = 0 To n - 1
                    Dim a As Double = a4 + (a2 - a4) * i / (n - 1)
                    outer.pt.Add(New Dpoint With {.X = xo + r * Math.Cos(a), .Y = yo + r * Math.Sin(a)})
                Next
            End If
        End Sub

        ''' <summary>
        ''' Makes a ring: outer radius rOut, with one cut of radius rOut - t. Any existing cuts are
        ''' dropped. With SetCenterLine, the center line lies mid-wall; for example, rOut=3 and
        ''' t=0.4 give a cut at 2.6 and a center line at 2.8. Without it, CenterLine is cleared.
        ''' </summary>
        Public Sub SetPipe(ByRef rOut As Double, ByRef t As Double, ByRef xo As Double, ByRef yo As Double, Optional nP As Integer = 60, Optional SetCenterLine As Boolean = False)
            outer.SetCircular(rOut, xo, yo, nP)
            Cuts.Clear()
            Dim P As New PerimeterLine
            P.SetCircular(rOut - t, xo, yo, nP)
            Cuts.Add(P)
            CenterLine = Nothing
            If SetCenterLine = True Then
                CenterLine = New PerimeterLine
                CenterLine.SetCircular(rOut - t / 2, xo, yo, nP)
            End If
        End Sub
        ''' <summary>
        ''' Replaces the outer line with the given vertices and removes all cuts. CenterLine is left
        ''' unchanged.
        ''' </summary>
        Public Sub setPolygon(ByRef x As List(Of Double), ByRef y As List(Of Double))
            outer.SetPolygon(x, y)
            Cuts.Clear()
        End Sub
        ''' <summary>
        ''' The single cut is the box shrunk by the equivalent thickness heq of each lining chosen
        ''' in S: the wall lining on both sides, the base lining at the bottom and the roof lining
        ''' at the top. For example, xL=0, xR=10 with wall heq 0.5 gives a cut from 0.5 to 9.5. The
        ''' lining indices in S must be valid indices into Linings.
        ''' </summary>
        Public Sub SetRectangularOuterBox(ByRef xL As Double, ByRef yBot As Double, ByRef xR As Double, ByRef yTop As Double, ByRef S As TunnelSection, ByRef Linings As List(Of LiningSection))
            outer.SetRectangular(xL, yBot, xR, yTop)
            Cuts.Clear()
            'shift to inner lining coordinates
            Dim P As New PerimeterLine
            Dim xL1 As Double = xL + Linings(S.LiningId_wall).heq
            Dim xR1 As Double = xR - Linings(S.LiningId_wall).heq
            Dim yB1 As Double = yBot + Linings(S.LiningId_base).heq
            Dim yT1 As Double = yTop - Linings(S.LiningId_roof).heq
            P.SetRectangular(xL1, yB1, xR1, yT1)
            Cuts.Add(P)
        End Sub
        ''' <summary>
        ''' Only S.H and S.r, together with xL, yBot and xR, reach the outer shape; all cuts are
        ''' removed.
        ''' </summary>
        Public Sub SetHorseShoeBox(ByRef xL As Double, ByRef yBot As Double, ByRef xR As Double, ByRef yTop As Double, ByRef S As TunnelSection, Optional SetCenterLine As Boolean = False)
            outer.SetHorseShoe(xL, yBot, xR, S.H, S.r)
            Cuts.Clear()
        End Sub

        ''' <summary>
        ''' True exactly when MyN is in ListOfActiveStages.
        ''' </summary>
        Public Function IsActive(ByVal MyN As Integer) As Boolean
            If ListOfActiveStages.Contains(MyN) Then Return True
            Return False
        End Function
        'activates the region for stage N
        Public Sub ActivateForStage(ByRef MyN As Integer)
            If Not ListOfActiveStages.Contains(MyN) Then
                ListOfActiveStages.Add(MyN)
            End If
        End Sub

        'deactivates the region for stage N
        Public Sub DeactivateForStage(ByRef MyN As Integer)
            ListOfActiveStages.Remove(MyN)
        End Sub
        'activates the region from stage N1 to stage N2
        Public Sub ActivateFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            For n = MyN1 To MyN2
                Me.ActivateForStage(n)
            Next
        End Sub

        'deactivates the region from stage N1 to stage N2
        Public Sub DeactivateFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            For n = MyN1 To MyN2
                Me.DeactivateForStage(n)
            Next
        End Sub

        'adds a stage with index NST to the current structure
        Public Sub AddStage(ByRef nst As Integer)
            ' A newly inserted stage nst becomes active only when the stage before it is active,
            ' so the region's activity carries on into the new stage. Stage numbers already in the
            ' list are not shifted.
            If ListOfActiveStages.Contains(nst - 1) Then
                ListOfActiveStages.Add(nst)
            End If

        End Sub
        'removes a stage with index MyN from the current structure
        Public Sub DeleteStage(ByRef MyN As Integer)
            ' Removes only the number MyN. Higher stage numbers in the list are not renumbered.
            If ListOfActiveStages.Contains(MyN) Then
                ListOfActiveStages.Remove(MyN)
            End If
        End Sub


        '''' Drawing routines
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef xo As Integer, ByRef yo As Integer, ByRef MyB As Brush)
            ' Inactive regions are outlined in dashed dark gray and are not filled. Active regions
            ' get a black outline and are filled with MyB.
            Dim MyPen As Pen = New Pen(Color.Black)
            If Not Me.IsActive(MyN) Then
                MyPen.Color = Color.DarkGray
                MyPen.DashStyle = Drawing2D.DashStyle.Dash

            End If


            Dim MyGP As Drawing2D.GraphicsPath
            Dim MyGP2 As New List(Of Drawing2D.GraphicsPath)

            MyGP = outer.GenerateGraphicsPath(MyG, xo, yo)
            Dim mypath2 As Drawing2D.GraphicsPath
            Dim ReG As New System.Drawing.Drawing2D.GraphicsPath
            ReG.AddPath(MyGP, True)


            Dim region1 As System.Drawing.Region
            ' The fill area starts as the outer path, and each cut's path is excluded from it, so
            ' holes stay unfilled.
            region1 = New System.Drawing.Region(MyGP)
            For Each w As PerimeterLine In Cuts
                MyGP2.Add(w.GenerateGraphicsPath(MyG, xo, yo))
                mypath2 = New System.Drawing.Drawing2D.GraphicsPath
                mypath2.AddPath(MyGP2(MyGP2.Count - 1), False)
                region1.Exclude(mypath2)
                mypath2.Dispose()
            Next
            If Me.IsActive(MyN) Then g.FillRegion(MyB, region1)


            ' Outlines are drawn for the outer line and every cut whether or not the region is
            ' active. Each cut path is disposed after it is drawn.
            g.DrawPath(MyPen, MyGP)
            For Each w As Drawing2D.GraphicsPath In MyGP2
                g.DrawPath(MyPen, w)
                w.Dispose()
            Next
            MyGP.Dispose()
            ReG.Dispose()
            MyPen.Dispose()
            ' region1 is not disposed here because DP keeps it. The region stored before it is
            ' disposed first.
            If Me.DP.REG IsNot Nothing Then Me.DP.REG.Dispose()
            Me.DP.REG = region1

        End Sub
        ''' <summary>
        ''' CommandType picks a stage edit: 1 and 2 act on stage MyN1 alone, 4 and 5 on stages MyN1
        ''' through MyNmax, 6 and 7 on stages 0 through MyN1, and 8 and 9 on stages 0 through
        ''' MyNmax. Odd values activate and even values deactivate. Any exception is caught and
        ''' ignored, and stages changed before the failure stay changed.
        ''' </summary>
        Public Sub Handle_ItemOptions(ByRef CommandType As Integer, ByRef MyN1 As Integer, ByRef MyNmax As Integer)
            Try
                Select Case CommandType
                    Case 1
                        Me.ActivateForStage(MyN1)

                    Case 2
                        Me.DeactivateForStage(MyN1)

                    Case 3

                    Case 4
                        Me.ActivateFromStage(MyN1, MyNmax)

                    Case 5
                        Me.DeactivateFromStage(MyN1, MyNmax)

                    Case 6 ' from start to here
                        Me.ActivateFromStage(0, MyN1)
                    Case 7 'from start to here
                        Me.DeactivateFromStage(0, MyN1)
                    Case 8 ' from start to end
                        Me.ActivateFromStage(0, MyNmax)

                    Case 9
                        Me.DeactivateFromStage(0, MyNmax)
                End Select
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Mid-height of the outer line's bounding box, e.g. minY=-3 and maxY=5 give 1.
        ''' </summary>
        Public Function getYc() As Double
            Return (outer.GetMaxY + outer.GetMinY) / 2
        End Function
        ''' <summary>
        ''' All bounds come from the outer line only, so cuts and the center line never widen them.
        ''' </summary>
        Public Function GetMinX() As Double
            Return outer.GetMinX
        End Function
        Public Function GetMaxX() As Double
            Return outer.GetMaxX
        End Function
        Public Function GetMinY() As Double
            Return outer.GetMinY
        End Function
        Public Function GetMaxY() As Double
            Return outer.GetMaxY
        End Function
        ''' <summary>
        ''' Shifts every shape by the same offset, with DZ applied to the second coordinate.
        ''' </summary>
        Public Sub Move(ByRef DX As Double, ByRef DZ As Double)
            If Me.outer IsNot Nothing Then
                Me.outer.Move(DX, DZ)
            End If
            For Each w As PerimeterLine In Me.Cuts
                w.Move(DX, DZ)
            Next
            If Me.CenterLine IsNot Nothing Then
                Me.CenterLine.Move(DX, DZ)
            End If
        End Sub
        ''' <summary>
        ''' Returns nSTMAX+1 flags, where entry i tells whether stage i is active. For example,
        ''' stages {1,2} with nSTMAX=3 give False, True, True, False.
        ''' </summary>
        Public Function ReturnListOfStageActive(ByRef nSTMAX As Integer) As List(Of Boolean)
            Dim L As New List(Of Boolean)
            For i = 0 To nSTMAX
                L.Add(IsActive(i))
            Next
            Return L
        End Function
    End Class

    Partial Public Class PerimeterLine
        ''' <summary>
        ''' Starts with an empty point list and a closed line (isopen False).
        ''' </summary>
        Public Sub New()
            Me.pt = New List(Of Dpoint)
            Me.isopen = False
        End Sub
        Public pt As List(Of Dpoint)
        Public isopen As Boolean
        ''' <summary>
        ''' Adds each point of this line to a new list and copies isopen, so adding or removing
        ''' points on the clone leaves this line's list unchanged.
        ''' </summary>
        Public Function Clone() As PerimeterLine
            Dim C As New PerimeterLine
            For Each w As Dpoint In pt
                Dim n As New Dpoint
                n = w
                C.pt.Add(n)
            Next
            C.isopen = isopen
            Return C
        End Function


    End Class

End Module
End Namespace
