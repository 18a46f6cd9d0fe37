' Models one support member of an excavation model: a tieback or tiedown, a steel strut, a slab, a
' wire or a pile. Each member has a start node and an end node, and its per-stage settings are
' kept in StageInput. Those settings are mirrored into a Support object (MySupport) and a
' FootingPile (MyPile), which do the drawing and hold the results. Edits made through
' HandleFormLaunch push the fields into MySupport, open a form and copy the accepted values back.
' The connection tags and the LOff1/LOff2 offsets are then used to re-place this member and every
' member attached to it. The XML write and read methods round-trip the whole list. The stage
' methods must grow, shrink and shift StageInput, MySupport and the pile together so their indices
' stay aligned. ElementConnector records 3D attachments and returns fixed stiffness triples chosen
' by its TYPE.
Imports DEEPEX2014.Mod_Math
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_XML
Namespace DEEPEX2014
Public Module MOD_SupportElement

    ''' <summary>
    ''' Stage index i means the same stage in StageInput(i), in MySupport's stage arrays and in
    ''' MyPile.MyPile.MyPile.IsActive(i). SetStages, SetSupport, ResetPileActiveStages and the stage
    ''' region below keep these in step.
    ''' </summary>
    Public Class SupportElement

        Public Name As String
        ''' <summary>
        ''' Holds one of the Type_ constants below. GetDescription, SetSupport, Draw and
        ''' HandleFormLaunch branch on the raw numbers 0, 1, 2 and 4, so Type_Wire (3) falls through
        ''' all of them.
        ''' </summary>
        Public Type As Integer
        Public Tag As String
        ''' <summary>
        ''' Index into P3.Tiebacks, P3.Struts or P3.Slabs depending on Type (see GetDescription and
        ''' Draw), and into Project3D.Tiebacks in the FEM property methods.
        ''' </summary>
        Public SectionIndex As Integer = 0
        Public Const Type_Tieback As Integer = 0
        Public Const Type_Strut As Integer = 1
        Public Const Type_Slab As Integer = 2
        Public Const Type_Wire As Integer = 3
        Public Const Type_Pile As Integer = 4
        ''' <summary>
        ''' HandleFormLaunch tests the prefix of these tags: "SUP_" for a Support and "SUPE_" for
        ''' another SupportElement. These prefixes never overlap because "SUPE_" does not start with
        ''' "SUP_". StartsWith is called on the start tag, so it must not be Nothing when the form
        ''' is launched.
        ''' </summary>
        Public ConnectStartItemTag As String
        Public ConnectEndItemTag As String

        ''' <summary>
        ''' Lfree + Lfix is the full length used to place the end node from the start node when the
        ''' end is not connected (CheckCoordinates Case Else, CheckCoordinates3D).
        ''' </summary>
        Public Lfree As Double
        Public Lfix As Double
        ''' <summary>
        ''' Distance along the connected item to this member's start (LOff1) or end (LOff2).
        ''' CheckCoordinates and CheckCoordinates3D turn these back into node positions, so they
        ''' must be refreshed whenever a node moves.
        ''' </summary>
        Public LOff1 As Double
        Public LOff2 As Double
        ''' <summary>
        ''' Compared against CONNECTION_ELEMENT_SLAB and CONNECTION_ELEMENT_3D values to choose how
        ''' CheckCoordinates and CheckCoordinates3D locate each end.
        ''' </summary>
        Public ConnectionTypeStart As Integer
        Public ConnectionTypeEnd As Integer
        ''' <summary>
        ''' Divides the prestress in DrawConcreteElem's label and in
        ''' TotalPressureFromTiedownPrestress, so a zero S gives non-finite values there.
        ''' </summary>
        Public S As Double
        ''' <summary>
        ''' x1()..z2() below read these nodes. CopyTo clones them so a copy never shares node
        ''' objects with the source.
        ''' </summary>
        Public StartNode As New NODE(False)
        Public EndNode As New NODE(False)
        ''' <summary>
        ''' Inclination in degrees, converted with RAD or *PI/180. A positive angle places the end
        ''' below the start, because the end is computed as z1 - L*sin(Angle).
        ''' </summary>
        Public Angle As Double
        ''' <summary>
        ''' Plan rotation in degrees. It is used by GetDrawNodesTieback and by the slab-end branch
        ''' of CheckCoordinates3D to split the horizontal length into X and Y.
        ''' </summary>
        Public RotationFromX As Double

        ''' <summary>
        ''' One entry per stage, indexed 0..nST. IsActive, IsPrestressed and ReturnPress clamp
        ''' requested stages beyond the last one to the last entry.
        ''' </summary>
        Public StageInput As New List(Of SupportElementStageParameters)

        ''' <summary>
        ''' 2D support object used for drawing, results and the edit form. The SupportElement fields
        ''' are copied into it before those uses, and back out after edits.
        ''' </summary>
        Public MySupport As New Support
        ''' <summary>
        ''' Pile data reached through three levels (MyPile.MyPile.MyPile). Its IsActive array is
        ''' sized by SetStages and ResetPileActiveStages.
        ''' </summary>
        Public MyPile As New FootingPile
        Public MyRes As New MOD_HelicalPileResults.HelicalPileResults

        ''' <summary>
        ''' Per-stage results. AmplifyMomentShearAxialResults scales them for piles. CopyTo does not
        ''' copy them.
        ''' </summary>
        Public FEMres() As supportElement_FEMresults
        ''' <summary>
        ''' Kept as a string and copied and serialized unchanged; "-1" is the initial value.
        ''' </summary>
        Public coupledTunneInstance As String = "-1"
        ''' <summary>
        ''' 3D attachments. CheckCoordinates3D reads only the first entry, and only for piles with
        ''' no start connection.
        ''' </summary>
        Public MyConnections As New List(Of ElementConnector)

        ''' <summary>
        ''' Coordinate accessors. In 2D drawing x and z are the plane coordinates, while y is only
        ''' used by the 3D routines.
        ''' </summary>
        Public Function x1() As Double
            Return StartNode.X
        End Function
        Public Function y1() As Double
            Return StartNode.Y
        End Function
        Public Function z1() As Double
            Return StartNode.Z
        End Function
        Public Function x2() As Double
            Return EndNode.X
        End Function
        Public Function y2() As Double
            Return EndNode.Y
        End Function
        Public Function z2() As Double
            Return EndNode.Z
        End Function

        ''' <summary>
        ''' Builds a label of the form "kind: Name, sectionName/S unit", with S rounded to 3
        ''' decimals. For example, Name "T1", section "A", S 2.5 and unit "m" give "Tiedown: T1,
        ''' A/2.5m". Piles get only the name, and any other Type returns Nothing.
        ''' </summary>
        Public Function GetDescription(ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
            Select Case Type
                Case 0
                    Return "Tiedown: " & Name & ", " & P3.Tiebacks(SectionIndex).Name & "/" & Math.Round(S, 3) & P3.GeneralInfo.UnitL
                Case 1
                    Return "Steel member: " & Name & ", " & P3.Struts(SectionIndex).Name & "/" & Math.Round(S, 3) & P3.GeneralInfo.UnitL
                Case 2
                    Return "Slab: " & Name & ", " & P3.Slabs(SectionIndex).Name & "/" & Math.Round(S, 3) & P3.GeneralInfo.UnitL
                Case 4
                    Return "Pile:" & Name
            End Select
        End Function


        ''' <summary>
        ''' nST is the highest stage index, not a count, so nST = 3 creates four fresh stages
        ''' (0..3). Existing stage data is discarded.
        ''' </summary>
        Public Sub SetStages(ByRef nST As Integer)
            StageInput.Clear()
            For i As Integer = 0 To nST
                StageInput.Add(New SupportElementStageParameters)
            Next
            ' ReDim without Preserve, so every pile stage starts inactive. MySupport is not
            ' resized here; SetSupport does that.
            ReDim MyPile.MyPile.MyPile.IsActive(nST)
        End Sub

        ''' <summary>
        ''' Rebuilds the pile's active flags from StageInput so both have the same length. An empty
        ''' StageInput gives MaxIndex -1, an empty array and no loop passes.
        ''' </summary>
        Public Sub ResetPileActiveStages()
            Dim MaxIndex As Integer = StageInput.Count - 1

            ReDim MyPile.MyPile.MyPile.IsActive(MaxIndex)
            For i As Integer = 0 To MaxIndex
                MyPile.MyPile.MyPile.IsActive(i) = StageInput(i).IsActive
            Next
        End Sub

        ''' <summary>
        ''' Resizes MySupport's stage and parameter arrays to StageInput's length, then copies
        ''' geometry, type and active flags into it. ReadFromXML calls this when the stored
        ''' support's stage count does not match.
        ''' </summary>
        Public Sub SetSupport()
            Dim MaxIndex As Integer = StageInput.Count - 1
            Redim_Support_Nstages(MySupport, MaxIndex, -1)
            REDIM_Support_Parameters(MaxIndex, MySupport)

            MySupport.Lfree = Lfree
            MySupport.Lfix = Lfix
            MySupport.X = x1()
            MySupport.Z = z1()

            MySupport.Angle = Angle

            ' Maps element type to support type code: 0 to 0, 1 to 2, 2 to 3. Other types leave
            ' MySupport.Type as it was.
            Select Case Type
                Case 0
                    MySupport.Type = 0
                Case 1
                    MySupport.Type = 2
                Case 2
                    MySupport.Type = 3
            End Select
            For i As Integer = 0 To MaxIndex
                MySupport.IsActive(i) = StageInput(i).IsActive
            Next
        End Sub

        ''' <summary>
        ''' Sets the active flag for stages MyN1..MyN2 inclusive. MyN2 must be a valid StageInput
        ''' index.
        ''' </summary>
        Public Sub SetActive(ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef val As Boolean)
            ' Only this first loop clamps the lower bound at 0. The support and pile loops below
            ' start at MyN1 as given.
            For i As Integer = Math.Max(MyN1, 0) To MyN2
                StageInput(i).IsActive = val
            Next
            ' A bad index in the support or pile arrays ends that loop at the exception, leaving
            ' the earlier stages already set.
            Try
                For i As Integer = MyN1 To MyN2
                    MySupport.IsActive(i) = val
                Next
            Catch ex4 As Exception
            End Try
            Try
                For i As Integer = MyN1 To MyN2
                    MyPile.MyPile.MyPile.IsActive(i) = val
                Next
            Catch ex4 As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Clamps the stage into 0..last. With 3 stages, myn1 = 7 reads stage 2 and myn1 = -1 reads
        ''' stage 0. StageInput needs at least one entry.
        ''' </summary>
        Public Function IsActive(ByRef myn1 As Integer) As Boolean
            Dim idx As Integer = StageInput.Count - 1
            idx = Math.Min(myn1, idx)
            idx = Math.Max(idx, 0)
            Return StageInput(idx).IsActive

        End Function
        ''' <summary>
        ''' Only the upper bound is clamped, so a stage beyond the last reuses the last stage's
        ''' flag.
        ''' </summary>
        Public Function IsPrestressed(ByRef myn1 As Integer) As Boolean
            Dim idx As Integer = StageInput.Count - 1
            idx = Math.Min(myn1, idx)
            Return StageInput(idx).IsPrestressed

        End Function
        ''' <summary>
        ''' True when the stage's Prestress value is non-zero, whatever its IsPrestressed flag says.
        ''' </summary>
        Public Function ReturnPress(ByRef myn1 As Integer) As Boolean
            Dim idx As Integer = StageInput.Count - 1
            idx = Math.Min(myn1, idx)
            Return Not StageInput(idx).Prestress = 0.0R
        End Function

        ''' <summary>
        ''' S2 is ByRef and is replaced by a new instance, so the caller's variable ends up pointing
        ''' at the copy. RotationFromX, FEMres and MyRes are not copied.
        ''' </summary>
        Public Sub CopyTo(ByRef S2 As SupportElement, ByRef OptCopyTag As Boolean)
            S2 = New SupportElement
            S2.Name = Name
            ' Without OptCopyTag the copy keeps a Nothing Tag, so ReturnFromTag and the connection
            ' logic cannot find it by the source's tag.
            If OptCopyTag Then S2.Tag = Tag
            S2.Type = Type
            S2.Angle = Angle
            S2.coupledTunneInstance = coupledTunneInstance

            S2.SectionIndex = SectionIndex
            S2.ConnectEndItemTag = ConnectEndItemTag
            S2.ConnectionTypeEnd = ConnectionTypeEnd
            S2.ConnectionTypeStart = ConnectionTypeStart
            S2.ConnectStartItemTag = ConnectStartItemTag

            S2.Lfix = Lfix
            S2.Lfree = Lfree
            S2.LOff1 = LOff1
            S2.LOff2 = LOff2

            S2.S = S

            ' Nodes and stage entries are rebuilt, so later edits to the copy do not move the
            ' source.
            S2.StartNode = StartNode.Clone(False)
            S2.EndNode = EndNode.Clone(False)

            For Each MYs As SupportElementStageParameters In StageInput
                Dim MYsc As New SupportElementStageParameters
                MYs.CopyTo(MYsc)
                S2.StageInput.Add(MYsc)
            Next

            ' CopySupport and FootingPile.Copy copy the support and pile objects into the copy's
            ' own instances.
            CopySupport(MySupport, S2.MySupport, False, True, True)
            MyPile.Copy(S2.MyPile)

            ' CloneList returns Nothing if MyConnections is Nothing, and a list of cloned
            ' connectors otherwise.
            S2.MyConnections = ElementConnector.CloneList(MyConnections)
        End Sub
        Public Sub CopyAxLoads(ByRef S2 As SupportElement)

        End Sub
        Public Sub CopyFEMresults(ByRef S2 As SupportElement)
            S2.FEMres = Nothing
            If FEMres Is Nothing Then
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Draws the member for stage MyN using MySupport's geometry, so MySupport must already be
        ''' synced (SetSupport or HandleFormLaunch). Type 3 draws nothing.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MyG As GraphSetting,
                        ByRef xo As Integer, ByRef yo As Integer, ByRef MyN As Integer,
                        ByRef MyI As ProjectInformation, ByRef ShowTransparentB As Boolean,
                        ByRef TranLevel1 As Integer, ByRef ShowStressCheckB As Boolean,
                        ByRef ResultOptionB As Integer, ByRef MyFont As Font,
                        ByRef DS As MOD_DesignSectionClass.DesignSection,
                        ByRef OptShowTiebackDimB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef SCLLOAD As Double)

            ' Tiebacks and struts delegate to the shared 2D drawing module with the section chosen
            ' by SectionIndex.
            Select Case Type
                Case 0
                    Dim DUMMY As New Support
                    MOD_DrawDeepEX2D.DrawDeepEX2D.DrawTieback(g, MySupport, P3.Tiebacks(SectionIndex), MyN, xo, yo,
                                MyG, MyI, ShowTransparentB, TranLevel1, ShowStressCheckB,
                                ResultOptionB, MyFont,
                                OptShowTiebackDimB, DS)
                Case 1
                    MOD_DrawDeepEX2D.DrawDeepEX2D.DrawRaker(g, MySupport, P3.Struts(SectionIndex), MyN, xo, yo, MyG, MyI,
                              ShowTransparentB, TranLevel1, ShowStressCheckB,
                              ResultOptionB, MyFont, DS)
                Case 2
                    DrawConcreteElem(g, MySupport, P3.Slabs(SectionIndex), MyN, xo, yo,
                                MyG, MyI, ShowTransparentB, TranLevel1, ShowStressCheckB,
                                ResultOptionB, MyFont, DS)
                    ' Slabs also draw their surcharge. DrawSurcharge itself returns early when the
                    ' slab is inactive or has no load at this stage.
                    DrawSurcharge(g, MyN, xo, yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel1,
                                  MOD_DrawDeepEX2D.MyFontMedium, System.Drawing.Color.Green)
                Case 4
                    ' The pile's active state is passed through IsActive(MyN), which clamps the
                    ' stage index.
                    MyPile.DrawSide(g, MyG, MyN, xo, yo, MyI, P3.NonHelicalSections, P3.HelicalAnchors,
                            ShowTransparentB, TranLevel1, MyFont,
                            ResultOptionB, IsActive(MyN), 0.0R)

            End Select
        End Sub
        ''' <summary>
        ''' Draws a slab in 2D as a band around its axis. Active stages get a filled outline;
        ''' inactive stages get a single dashed line. The prestress label and the stress-check label
        ''' are added on top.
        ''' </summary>
        Public Sub DrawConcreteElem(ByRef g As System.Drawing.Graphics, ByRef MySP As Support, ByRef MyST As ConcreteSection,
                              ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                              ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation,
                              ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer,
                              ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer,
                              ByRef MyFont As Font, ByRef DS As DesignSection)

            Dim MyPen As New System.Drawing.Pen(System.Drawing.Color.DimGray)
            Dim MyBrush As New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY

            Dim X3 As Single
            Dim Y3 As Single
            Dim MyStr As String
            Dim MyCOL As System.Drawing.Color
            Dim W1 As Integer

            ' The section height H is divided by Convt before it is scaled to pixels: 12 for unit
            ' systems below 2 and 100 otherwise.
            Dim Convt As Double = 12
            If MyI.UnitSystem >= 2 Then Convt = 100

            Dim xm, ym As Integer
            Dim xoff, yoff As Double
            ' A reversed axis measures from the maximum with a negative multiplier. With Xmin 0,
            ' Xmax 10, ScaleX 20 and x = 2, the normal offset is 40 px and the reversed offset is
            ' (2 - 10) * -1 * 20 = 160 px.
            If MyG.ReverseX = False Then
                xm = 1
                xoff = MyG.Xmin
            Else
                xm = -1
                xoff = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                ym = 1
                yoff = MyG.Ymin
            Else
                ym = -1
                yoff = MyG.Ymax
            End If

            Dim XP1, XP2, ZP1, ZP2 As Integer
            Dim X1f, Z1f As Integer


            Dim xx, zz As Double
            xx = MySP.X
            ' Start pixel from the support position. The end pixel below goes back from the start
            ' by Lfree along the angle, so at Angle 0 and Lfree 5 the end lies 5 units toward
            ' smaller x.
            XP1 = CInt(Xo + (xx - xoff) * xm * ScaleX)
            ZP1 = CInt(Yo + (MySP.Z - yoff) * ym * ScaleY)
            X1f = XP1
            Z1f = ZP1

            XP2 = CInt(Xo + (xx - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) - xoff) * xm * ScaleX)
            ZP2 = CInt(Yo + (MySP.Z - MySP.Lfree * Math.Sin(MySP.Angle * Math.PI / 180) - yoff) * ym * ScaleY)


            Dim Angle As Double = MySP.Angle * Math.PI / 180

            Dim ElemTiePath As New GraphicsPath
            ' Half the band thickness in pixels, at least 2. For example H 24, ScaleX 10 and Convt
            ' 12 give 0.5 * 24 * 10 / 12 = 10. The result is rounded on assignment to the Integer.
            W1 = Math.Max(2, 0.5 * MyST.H * ScaleX / Convt)
            MyPen.Width = W1
            MyPen.Color = System.Drawing.Color.DimGray
            ' Dashed gray with the full width is the inactive look. The active branch overrides it
            ' with a thin solid black outline.
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            If ShowTransparentB = True Then
                MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                MyBrush.Color = System.Drawing.Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
            End If

            ' MySP.IsActive is indexed directly by MyStage here, so MyStage must be within the
            ' support's stage arrays.
            If MySP.IsActive(MyStage) Then
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyPen.Width = 1
                MyPen.Color = Color.Black
                If ShowTransparentB = True Then MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)

                ' Default offsets for the shallow case: the upper edge is W1 pixels above both
                ' axis ends.
                Z1f = ZP1 - W1
                Y3 = ZP2 - W1

                ' Members steeper than 60 degrees from horizontal are offset perpendicular to
                ' their axis by (W1*sin, W1*cos) on each side. Shallower members use purely
                ' vertical offsets, so their end edges stay vertical.
                Dim Sin60 As Double = Math.Sin(RAD(60.0R))
                Dim sina As Double = Math.Abs(Math.Sin(RAD(MySP.Angle)))
                If sina >= Sin60 Then
                    X1f = XP1 + W1 * Math.Sin(Angle)
                    XP1 = XP1 - W1 * Math.Sin(Angle)

                    X3 = XP2 + W1 * Math.Sin(Angle)
                    XP2 = XP2 - W1 * Math.Sin(Angle)

                    Z1f = ZP1 + W1 * Math.Cos(Angle)
                    ZP1 = ZP1 - W1 * Math.Cos(Angle)

                    Y3 = ZP2 + W1 * Math.Cos(Angle)
                    ZP2 = ZP2 - W1 * Math.Cos(Angle)

                    ElemTiePath.AddLine(XP1, ZP1, XP2, ZP2)
                    ElemTiePath.AddLine(XP2, ZP2, X3, Y3)
                    ElemTiePath.AddLine(X3, Y3, X1f, Z1f)
                    ElemTiePath.AddLine(X1f, Z1f, XP1, ZP1)
                Else
                    ' Closed quadrilateral: upper edge, vertical right end, lower edge, vertical
                    ' left end.
                    ElemTiePath.AddLine(XP1, Z1f, XP2, Y3)
                    ElemTiePath.AddLine(XP2, ZP2 - W1, XP2, ZP2 + W1)
                    ElemTiePath.AddLine(XP2, ZP2 + W1, XP1, ZP1 + W1)
                    ElemTiePath.AddLine(XP1, ZP1 + W1, XP1, ZP1 - W1)

                End If

                ' With stress checking on, the fill color comes from the stage's stress ratio
                ' instead of light gray.
                If ShowStressCheckB = True Then
                    MyBrush.Color = MOD_DrawDeepEX2D.DrawDeepEX2D.SupportStressColor(MySP, MyStage, 1, ResultOptionB)
                End If

                ' Fill first, then the outline, so the outline stays visible over the fill.
                g.FillPath(MyBrush, ElemTiePath)
                g.DrawPath(MyPen, ElemTiePath)
            Else
                'The element is inactive stage - draw just a line
                g.DrawLine(MyPen, XP1, ZP1, XP2, ZP2)
            End If

            'PRESTRESS
            If MySP.IsPrestressed(MyStage) Then
                ' The label shows prestress per unit length, Prestress / S. For example, 100 over
                ' S 2 gives "p 50". Shape type 3 also multiplies by cos(AnglePlane).
                If DS.ShapeType <> 3 Then
                    MyStr = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S, 2) & MyI.UnitF & "/" & MyI.UnitL
                Else
                    ' Only the branch for shape type 3 uses the support's plane angle to project
                    ' the prestress.
                    MyStr = "p " & Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S, 2) & MyI.UnitF & "/" & MyI.UnitL
                End If
                ' Roughly centers the label, allowing about 5 px per character: a 12-character
                ' label shifts 60 px left of the midpoint.
                X3 = (X1f + XP2) / 2 - MyStr.Length * 5
                Y3 = (Z1f + ZP2) / 2 - 6

                'DRAW PRESTRESS
                g.DrawString(MyStr, MyFont, MyBrush, X3, Y3)
            End If

            'STRESS CHECK
            Try ' we try to avoid error if results obsolete by changes in design parameters with app minimized
                ' The label shows the stage stress ratio. When envelope display is on it is
                ' replaced by the maximum, and when global envelopes are on by the global maximum,
                ' which wins because it is assigned last.
                If MySP.IsActive(MyStage) And ShowStressCheckB Then
                    MyStr = Math.Round(MySP.StressCheckSTR(MyStage), 3)
                    ' These are flags outside this class; only the last one that is true decides
                    ' the value shown.
                    If Show_Envelopes Then
                        MyStr = Math.Round(MySP.StressCheckMaxSTR, 3)
                    End If
                    If Show_GlobalEnvelopes Then
                        MyStr = Math.Round(MySP.StressCheckMaxSTRGlobal, 3)
                    End If

                    MyStr = "STR= " & MyStr
                    ' Screen angle of the axis, allowing for unequal X and Y scales. At Angle 45
                    ' with ScaleY twice ScaleX, atan(2) gives about 63.4 degrees. The text is then
                    ' drawn at its negative.
                    Dim MyAngle As Double = Math.Atan(Math.Sin(MySP.Angle * Math.PI / 180) * ScaleY / (Math.Cos(MySP.Angle * Math.PI / 180) * ScaleX)) * 180 / Math.PI
                    X3 = (XP1 + XP2) / 2
                    Y3 = (Z1f + ZP2) / 2 - W1 / 2

                    'SHOW STRESS CHECK
                    MODgraphs.DrawRotatedText(g, MyStr, -MyAngle, X3, Y3, MyFont, Brushes.Black)
                End If
            Catch E As Exception
            End Try
            MyPen.Dispose()
            MyBrush.Dispose()
            ElemTiePath.Dispose()

        End Sub


        ''' <summary>
        ''' Draws the stage's surcharge wL on this element as arrows at both nodes, joined into a
        ''' load diagram. Arrow lengths are wL scaled by SCLLoad pixels per load unit.
        ''' </summary>
        Public Sub DrawSurcharge(ByRef g As Graphics, ByVal MyStage1 As Integer,
                                 ByVal Xo As Integer, ByVal Yo As Integer,
                                 ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation,
                                 ByVal SCLLoad As Double,
                                 ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByVal MyC As Color)

            ' Nothing is drawn for inactive stages or a zero load at the clamped stage.
            If IsActive(MyStage1) = False Then Exit Sub
            ' The stage is clamped down to wL's last index, so later stages reuse the last load.
            ' The lower bound is not clamped.
            Dim Idx As Integer = Math.Min(MyStage1, MySupport.wL.GetUpperBound(0))
            If MySupport.wL(Idx) = 0.0R Then Exit Sub

            Dim XP1, X1f, YP1, Y1f, XP2, X2f, YP2, Y2f As Integer
            Dim W1, MyStage, n, rt As Integer
            Dim wL, LengthD, ARROWLENGTH As Double

            ARROWLENGTH = 8
            wL = SCLLoad
            W1 = 8

            Dim MyPen As New System.Drawing.Pen(System.Drawing.Color.DimGray)
            Dim MyBrush As New System.Drawing.SolidBrush(MyC)

            Dim X3 As Single
            Dim Y3 As Single
            Dim MyStr As String
            Dim MyCOL As System.Drawing.Color

            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY

            Dim xm, ym As Integer
            Dim xoff, yoff As Double
            Dim RelInt_IN_X As Double = 0.0R
            If MyG.ReverseX = False Then
                xm = 1
                xoff = MyG.Xmin
            Else
                xm = -1
                xoff = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                ym = 1
                yoff = MyG.Ymin
            Else
                ym = -1
                yoff = MyG.Ymax
            End If

            MyPen.Width = 1
            XP1 = Xo + (x1() - xoff) * xm * ScaleX
            YP1 = Yo + (z1() - yoff) * ym * ScaleY


            MyPen.Color = MyC
            If IsActive(Idx) = False Then
                MyPen.Color = System.Drawing.Color.DimGray
                MyBrush.Color = System.Drawing.Color.DimGray
            End If
            If ShowTransparentB = True Then
                MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)
                MyBrush.Color = System.Drawing.Color.FromArgb(TranLevel, MyBrush.Color.R, MyBrush.Color.G, MyBrush.Color.B)
            End If

            'DRAW LOAD SYMBOLS
            Dim AngleA, lengthH, xx, yy As Double
            Dim xxi(1), yyi(1), DLX(1), DLY(1) As Double
            xxi(0) = x1()
            yyi(0) = z1()
            ' Load vector with components (-wL*sin(Angle), -wL*cos(Angle)). At Angle 0 this is (0,
            ' -wL). The same vector is used at both nodes, so the load is uniform.
            DLX(0) = -MySupport.wL(Idx) * Math.Sin(RAD(Angle))
            DLY(0) = -MySupport.wL(Idx) * Math.Cos(RAD(Angle))

            xxi(1) = x2()
            yyi(1) = z2()
            ' The second node reuses the first node's vector.
            DLY(1) = DLY(0)
            DLX(1) = DLX(0)

            ' The previous tail point starts at the first node, so the first pass of the loop
            ' below draws the first arrow shaft.
            X2f = Xo + (xxi(0) - xoff) * xm * ScaleX
            Y2f = Yo + (yyi(0) - yoff) * ym * ScaleY

            'Diagram starting point
            XP2 = X2f
            YP2 = Y2f
            ' Active stages draw in the given color with width 2; inactive stages in dashed gray.
            ' An earlier Exit Sub already returned for inactive elements.
            If IsActive(Idx) Then
                MyPen.Color = MyC
                MyPen.Width = 2
                MyPen.DashStyle = Drawing2D.DashStyle.Solid

            Else

                MyPen.Width = 1
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
                MyPen.Color = System.Drawing.Color.DimGray
            End If
            If ShowTransparentB = True Then MyPen.Color = System.Drawing.Color.FromArgb(TranLevel, MyPen.Color.R, MyPen.Color.G, MyPen.Color.B)

            'Direct load from first to second segment
            Dim IK As Integer
            ' Two passes, one per node. Each pass draws an arrow with its value label, then joins
            ' this tail to the previous tail and this node to the previous node, so after two
            ' passes the outline is closed.
            For IK = 0 To 1
                XP1 = Xo + (xxi(IK) - xoff) * xm * ScaleX
                YP1 = Yo + (yyi(IK) - yoff) * ym * ScaleY
                ' The load offset is applied directly in pixels and is not multiplied by xm or ym.
                ' With Angle 0, wL 10 and SCLLoad 3, DLY is -10 and the tail sits 30 px below the
                ' node in screen coordinates.
                X1f = XP1 - DLX(IK) * SCLLoad
                Y1f = YP1 - DLY(IK) * SCLLoad
                'OK DRAW ARROW AT X3
                AngleA = Math.Atan(DLX(IK) / DLY(IK))
                LengthD = Math.Round((DLX(IK) ^ 2 + DLY(IK) ^ 2) ^ 0.5, 3)
                ' The leader is labeled with the load value. The intermediate arrows drawn further
                ' down pass an empty label.
                MODgraphs.DrawLeader(g, XP1, YP1, LengthD * SCLLoad, Math.PI / 2 - AngleA, ARROWLENGTH, 0.0R, MySupport.wL(Idx), MyPen, MyFont)

                'Draw arrows
                g.DrawLine(MyPen, X1f, Y1f, X2f, Y2f)
                ' On the first pass both endpoints of this node-to-node line are the first node,
                ' so it has zero length.
                g.DrawLine(MyPen, XP1, YP1, XP2, YP2)

                ' Remember this node and tail so the next pass can join to them.
                X2f = X1f
                Y2f = Y1f

                XP2 = XP1
                YP2 = YP1
            Next

            ' Now surcharge to top of retained soil
            If DLX(0) = 0 And DLX(1) = 0 Then
                ' Intermediate arrows are drawn only for purely vertical vectors on a level
                ' element. An exact-zero test on sin(Angle) holds at 0 degrees, but at 180 degrees
                ' the computed sine is a tiny non-zero number, so those elements get no
                ' intermediate arrows.
                If yyi(0) = yyi(1) And DLY(0) = DLY(1) Then

                    IK = 0

                    XP1 = Xo + (xxi(IK) - xoff) * xm * ScaleX
                    YP1 = Yo + (yyi(IK) - yoff) * ym * ScaleY
                    AngleA = Math.Atan(DLX(IK) / DLY(IK))
                    XP2 = Xo + (xxi(1) - xoff) * xm * ScaleX

                    lengthH = Math.Round((DLX(0) ^ 2 + DLY(0) ^ 2) ^ 0.5, 3)

                    ' Arrows every 50 px, starting 50 px inside each end. XP1 = 100 and XP2 = 400
                    ' give arrows at 150, 200, …, 350. When XP2 is left of XP1, for example on a
                    ' reversed axis, the positive step draws none.
                    For IK = XP1 + 50 To XP2 - 50 Step 50
                        DrawLeader(g, IK, YP1, lengthH * SCLLoad, Math.PI / 2 - AngleA, ARROWLENGTH, 0.0R, "", MyPen, MyFont)
                    Next

                End If
            End If
            MyPen.Dispose()
            MyBrush.Dispose()
        End Sub


        ''' <summary>
        ''' Serializes the whole list under a "SupportElements" root by calling WriteElementsToXML
        ''' with an indenting writer. Returns "" if any step throws.
        ''' </summary>
        Public Shared Function writeElementsToXMLString(ByRef T As List(Of SupportElement)) As String
            Dim output As String = ""
            Dim sb As New Text.StringBuilder

            Try
                Dim settings As New Xml.XmlWriterSettings()
                settings.Indent = True
                settings.IndentChars = vbTab
                ' The writer targets a StringBuilder, so the text stays in memory as a .NET
                ' string.
                settings.Encoding = New System.Text.UTF8Encoding()
                Dim writer As Xml.XmlWriter = Xml.XmlWriter.Create(sb, settings)
                WriteElementsToXML(writer, T, "SupportElements")
                writer.Flush()
                writer.Close()
            Catch E As Exception
                ' An empty string signals failure to the caller.
                Return ""
            End Try
            output = sb.ToString()
            Return output
        End Function
        ''' <summary>
        ''' Parses the text written by writeElementsToXMLString. Only a root named SupportElements
        ''' is read, and only its SupportElement children are turned into objects.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef NH As List(Of SupportElement)) As Boolean
            ' NH is cleared first. If parsing throws part-way, NH keeps the elements added so far
            ' and the function returns False.
            NH.Clear()
            Try
                Dim myReader As Xml.XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(xml))
                Dim xmlnodes As Xml.XmlNodeList
                Dim xDoc As New Xml.XmlDocument

                xDoc.Load(myReader)
                ' The absolute path matches only the document root, so a SupportElements element
                ' nested deeper is ignored.
                xmlnodes = xDoc.SelectNodes("/SupportElements")
                For Each xmlnode1 As Xml.XmlNode In xmlnodes
                    Select Case xmlnode1.LocalName
                        Case "SupportElements"
                            For Each xmlnode As Xml.XmlNode In xmlnode1.ChildNodes
                                Select Case xmlnode.LocalName
                                    Case "SupportElement"
                                        Dim S1 As New SupportElement
                                        S1.ReadFromXML(xmlnode.ChildNodes)
                                        NH.Add(S1)
                                End Select
                            Next
                    End Select
                Next
                myReader.Close()
            Catch E As Exception
                Return False
            End Try
            Return True
        End Function
        ''' <summary>
        ''' The wrapper's ID attribute stores the element count, and each child gets its zero-based
        ''' position as its ID.
        ''' </summary>
        Public Shared Sub WriteElementsToXML(ByRef x As System.Xml.XmlWriter, ByRef SP As List(Of SupportElement), Optional ByVal GENNAME As String = "SupportElements")
            x.WriteStartElement(GENNAME)

            ' For example, three elements give ID="3" on the wrapper and IDs 0, 1 and 2 on the
            ' children.
            x.WriteAttributeString("ID", CStr(SP.Count))
            Dim [iN] As Integer = -1
            For Each Spp As SupportElement In SP
                [iN] += 1
                Spp.WriteToXML(x, [iN])
            Next
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Child element names must match the Case labels in ReadFromXML, or the value is silently
        ''' skipped on reading.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("SupportElement")
            x.WriteAttributeString("ID", ID)

            x.WriteElementString("Name", Name)
            ' Numbers and booleans become text through Visual Basic's implicit conversion, which
            ' follows the current culture. ReadFromXML converts them back the same way.
            x.WriteElementString("Type", Type)
            x.WriteElementString("Tag", Tag)
            x.WriteElementString("SectionIndex", SectionIndex)


            x.WriteElementString("ConnectStartItemTag", ConnectStartItemTag)
            x.WriteElementString("ConnectEndItemTag", ConnectEndItemTag)

            x.WriteElementString("Lfree", Lfree)
            x.WriteElementString("Lfix", Lfix)
            x.WriteElementString("LOff1", LOff1)
            x.WriteElementString("LOff2", LOff2)
            x.WriteElementString("ConnectionTypeStart", ConnectionTypeStart)
            x.WriteElementString("ConnectionTypeEnd", ConnectionTypeEnd)
            x.WriteElementString("S", S)
            x.WriteElementString("Angle", Angle)

            ' Nodes are written through the shared node writer, and ReadFromXML reads them back
            ' through ReadNodeFromXML.
            WriteNode3ToXML(x, StartNode, "StartNode", "1")
            WriteNode3ToXML(x, EndNode, "EndNode", "2")

            x.WriteElementString("coupledTunneInstance", coupledTunneInstance)

            ' Each stage is written in order with its index as ID. ReadFromXML rebuilds StageInput
            ' by appending in document order.
            Dim [iN] As Integer = -1
            For Each Spp As SupportElementStageParameters In StageInput
                [iN] += 1
                Spp.WriteToXML(x, [iN])
            Next


            MyPile.WriteToXML(x)
            ElementConnector.WriteListXML(x, MyConnections, "MyConnections")

            ' The support is written last and only when present. ReadFromXML uses its stage count
            ' to decide whether to rebuild it.
            If Not MySupport Is Nothing Then
                MySupport.WriteToXML(x, "MySupport", "MySupport")
            End If

            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears SP, then appends one element per SupportElement node. Other node names are
        ''' skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef x As System.Xml.XmlNodeList, ByRef SP As List(Of SupportElement))
            SP.Clear()
            For Each xmlnode As Xml.XmlNode In x
                Select Case xmlnode.LocalName
                    Case "SupportElement"
                        Dim SC As New SupportElement
                        SC.ReadFromXML(xmlnode.ChildNodes)
                        SP.Add(SC)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Reads fields by element name, ignoring unknown names. Stage entries are appended in
        ''' document order after StageInput is cleared. Once every child has been read, the pile and
        ''' support stage arrays are re-synced with the stages just read.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x1 As System.Xml.XmlNodeList)
            StageInput.Clear()
            ' Stays -1 unless a MySupport node is read. It then holds the support's highest stage
            ' index, for comparison with StageInput below.
            Dim idx As Integer = -1
            For Each xmlnode As Xml.XmlNode In x1
                Select Case xmlnode.LocalName
                    Case "Name"
                        Name = xmlnode.InnerText
                    Case "Type"
                        Type = xmlnode.InnerText
                    Case "Tag"
                        Tag = xmlnode.InnerText
                    Case "SectionIndex"
                        SectionIndex = xmlnode.InnerText
                    Case "ConnectStartItemTag"
                        ConnectStartItemTag = xmlnode.InnerText
                    Case "ConnectEndItemTag"
                        ConnectEndItemTag = xmlnode.InnerText
                    Case "Lfree"
                        Lfree = xmlnode.InnerText
                    Case "Lfix"
                        Lfix = xmlnode.InnerText
                    Case "LOff1"
                        LOff1 = xmlnode.InnerText
                    Case "LOff2"
                        LOff2 = xmlnode.InnerText
                    Case "ConnectionTypeStart"
                        ConnectionTypeStart = xmlnode.InnerText
                    Case "ConnectionTypeEnd"
                        ConnectionTypeEnd = xmlnode.InnerText
                    Case "S"
                        S = xmlnode.InnerText
                    Case "StartNode"
                        ReadNodeFromXML(xmlnode, StartNode)
                    Case "EndNode"
                        ReadNodeFromXML(xmlnode, EndNode)
                    ' Bare x1/z1/x2/z2 elements set the node coordinates directly, alongside the
                    ' StartNode/EndNode form.
                    Case "x1"
                        StartNode.X = xmlnode.InnerText
                    Case "z1"
                        StartNode.Z = xmlnode.InnerText
                    Case "x2"
                        EndNode.X = xmlnode.InnerText
                    Case "z2"
                        EndNode.Z = xmlnode.InnerText
                    Case "Angle"
                        Angle = xmlnode.InnerText
                    Case "coupledTunneInstance"
                        coupledTunneInstance = xmlnode.InnerText
                    Case "SupportElementStageParameters"
                        Dim SC As New SupportElementStageParameters
                        SC.ReadFromXML(xmlnode.ChildNodes)
                        StageInput.Add(SC)

                    ' The pile and the support are replaced with fresh objects before reading, so
                    ' no values from the previous objects survive.
                    Case "FootingPile"
                        MyPile = New FootingPile
                        MyPile.ReadFromXML(xmlnode)
                    Case "MySupport"
                        MySupport = New Support
                        MySupport.ReadXML(xmlnode.ChildNodes)
                        ' Records how many stages the stored support carries.
                        idx = MySupport.IsActive.GetUpperBound(0)
                    Case "MyConnections"
                        ElementConnector.ReadXMLList(xmlnode.ChildNodes, MyConnections)
                End Select
            Next
            'if did not read all stages read results and generate stages again
            Dim N As Integer = StageInput.Count - 1

            ' Pile active flags are always rebuilt from StageInput, whatever the file held for
            ' them.
            ResetPileActiveStages()

            ' When the support's stage count differs from StageInput, SetSupport resizes and
            ' re-syncs it. For example, 4 stages read (N = 3) against a support ending at index 2
            ' triggers the rebuild. With no support node and no stages, both are -1 and nothing
            ' happens.
            If N <> idx Then
                SetSupport()
            End If
        End Sub
        ''' <summary>
        ''' Opens the edit form that matches Type, after first pushing this element's fields into
        ''' MySupport (or the pile). On GetValues = True it copies the edited values back. It then
        ''' moves the element to keep its connections consistent and updates every element connected
        ''' to it.
        ''' </summary>
        Public Sub HandleFormLaunch(ByRef nDES As Integer, ByRef MyN As Integer, ByRef valsChanged As Boolean,
                                    ByRef DS As MOD_DesignSectionClass.DesignSection,
                                    Optional ByVal Is3Ditem As Boolean = False)
            ' Type 3 has no case, so no form opens for it.
            Select Case Type
                Case 0
                    MySupport.S = S
                    MySupport.Angle = Angle
                    MySupport.Lfree = Lfree
                    MySupport.Lfix = Lfix
                    MySupport.Index = SectionIndex
                    MySupport.Z = z1()
                    MySupport.X = x1()
                    MySupport.WallIndexEnd = -1
                    Dim Old_X As Double = MySupport.X
                    Dim FrmS As Object = MySupport
                    Dim retX As Boolean
                    Dim ReadOnlyX As String
                    Dim MyEnabledX As Boolean
                    Dim MinX As Double
                    Dim MaxX As Double
                    retX = True
                    ReadOnlyX = "Start is not connected"
                    ' A start attached to a Support ("SUP_") is not freely placeable. Its X is
                    ' limited to the support's horizontal extent and the form shows the support
                    ' position as read-only text.
                    If ConnectStartItemTag.StartsWith("SUP_") Then
                        retX = False
                        Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectStartItemTag)
                        ReadOnlyX = "Start@ Support x= " & Math.Round(DummyS.X, 3)
                        ' The support runs from X back by Lfree*cos(Angle). With X 10, Lfree 5 and
                        ' Angle 30, the other end is at 5.67, so the allowed range is [5.67, 10].
                        ' When not connected, MinX and MaxX stay 0 and MyEnabledX stays False.
                        MinX = Math.Min(DummyS.X, DummyS.X - DummyS.Lfree * Math.Cos(Mod_Math.RAD(DummyS.Angle)))
                        MaxX = Math.Max(DummyS.X, DummyS.X - DummyS.Lfree * Math.Cos(Mod_Math.RAD(DummyS.Angle)))
                        MyEnabledX = True
                    End If

                    ' Prestress is kept per stage in StageInput, so it is copied into the support
                    ' before the form and copied back after acceptance.
                    For i As Integer = 0 To StageInput.Count - 1
                        MySupport.IsPrestressed(i) = StageInput(i).IsPrestressed
                        MySupport.Prestress(i) = StageInput(i).Prestress
                    Next
                    ' The form edits the support object through FrmS. Only after GetValues returns
                    ' True are its values copied into this element.
                    Dim FrmSupport As New FRM_ModSupport(FrmS, MyN, nDES, valsChanged, retX, MinX, MaxX, MyEnabledX, False, ReadOnlyX)

                    If FrmSupport.GetValues = True Then
                        S = MySupport.S
                        Angle = MySupport.Angle
                        Lfree = MySupport.Lfree
                        Lfix = MySupport.Lfix
                        SectionIndex = MySupport.Index
                        StartNode.Z = MySupport.Z
                        StartNode.X = MySupport.X
                        ' LOff1 first moves by the same distance as the start X.
                        LOff1 += (x1() - Old_X)
                        If retX = False Then
                            Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectStartItemTag)
                            If Not DummyS Is Nothing Then
                                ' For a Support connection, LOff1 is replaced by the horizontal
                                ' distance to the support head, with the sign of cos(support
                                ' angle). With support X 10, angle 30 and x1 8, LOff1 becomes 2.
                                LOff1 = (DummyS.X - x1()) * Math.Cos(Mod_Math.RAD(DummyS.Angle)) / Math.Abs(Math.Cos(Mod_Math.RAD(DummyS.Angle)))
                            End If
                        End If
                        For i As Integer = 0 To StageInput.Count - 1
                            StageInput(i).IsPrestressed = MySupport.IsPrestressed(i)
                            StageInput(i).Prestress = MySupport.Prestress(i)
                        Next
                        ' Elements whose start or end is attached to this one are re-placed from
                        ' their own offsets.
                        CheckCoordinatesConnectedElements(Tag, DS)

                    End If


                ' Struts and slabs may attach at both ends, to a Support or to another
                ' SupportElement. The start X range, the read-only description and the end
                ' placement depend on which.
                Case 1, 2
                    MySupport.S = S
                    MySupport.Angle = Angle
                    MySupport.Lfree = Lfree
                    MySupport.Lfix = Lfix
                    MySupport.Index = SectionIndex
                    MySupport.Z = z1()
                    MySupport.X = x1()
                    MySupport.WallIndexEnd = -1

                    Dim Old_X As Double = MySupport.X
                    Dim FrmS As Object = MySupport
                    Dim retX2 As Boolean
                    Dim ReadOnlyX2 As String
                    Dim MyEnabledX2 As Boolean
                    Dim MinX As Double
                    Dim MaxX As Double
                    Dim DummyStart As SupportElement = Nothing
                    Dim DummyEnd As SupportElement = Nothing
                    Dim StartCross As NODE = Nothing
                    Dim EndCross As NODE = Nothing
                    retX2 = True
                    ReadOnlyX2 = "Start is not connected"
                    If ConnectStartItemTag.StartsWith("SUP_") Then
                        retX2 = False
                        Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectStartItemTag)
                        ReadOnlyX2 = "Start@ Support x= " & Math.Round(DummyS.X, 3)
                        MinX = Math.Min(DummyS.X, DummyS.X - DummyS.Lfree * Math.Cos(Mod_Math.RAD(DummyS.Angle)))
                        MaxX = Math.Max(DummyS.X, DummyS.X - DummyS.Lfree * Math.Cos(Mod_Math.RAD(DummyS.Angle)))
                        MyEnabledX2 = True
                    End If

                    ' A start on another element is limited to that element's horizontal span,
                    ' from its lower to its higher node X.
                    If ConnectStartItemTag.StartsWith("SUPE_") Then
                        retX2 = False
                        DummyStart = DS.TagManager.ReturnSupportElementFromTag(DS, ConnectStartItemTag)
                        ReadOnlyX2 = "Start@ SupportElem " & DummyStart.Name
                        ' MinX and MaxX are the other element's x1 and x2 in either order.
                        MinX = Math.Min(DummyStart.x1(), DummyStart.x2())
                        MaxX = Math.Max(DummyStart.x1(), DummyStart.x2())
                        MyEnabledX2 = True
                    End If
                    ' End connections only add text here. The end node is repositioned after the
                    ' form is accepted.
                    If ConnectEndItemTag.StartsWith("SUPE_") Then
                        DummyEnd = DS.TagManager.ReturnSupportElementFromTag(DS, ConnectEndItemTag)
                        ReadOnlyX2 &= " to S_Elem: " & DummyEnd.Name
                    End If
                    If ConnectEndItemTag.StartsWith("SUP_") Then
                        Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectEndItemTag)
                        ReadOnlyX2 &= " to Support z= " & Math.Round(DummyS.Z, 3)
                    End If

                    ' The end position before editing is kept and passed to the connected
                    ' elements' CheckCoordinates as InitP2, so they can measure how far this end
                    ' moved.
                    Dim Old_Node_3D As New MOD_RC_Slab.Node3D
                    Old_Node_3D.X = x2()
                    Old_Node_3D.Z = z2()
                    Dim FrmS2 As New FRM_ModSupport(FrmS, MyN, nDES, valsChanged, retX2, MinX, MaxX, MyEnabledX2, True, ReadOnlyX2)
                    ' Accepted values arrive in MySupport. The start node is rebuilt from them
                    ' before the end is recomputed from the new start.
                    If FrmS2.GetValues = True Then
                        S = MySupport.S
                        Angle = MySupport.Angle
                        Lfree = MySupport.Lfree
                        Lfix = MySupport.Lfix
                        SectionIndex = MySupport.Index
                        StartNode.Z = MySupport.Z
                        StartNode.X = MySupport.X
                        Dim dLOFF1 As Double = (x1() - Old_X)
                        LOff1 += dLOFF1
                        ' The start is snapped to where this element's line, at its angle, meets
                        ' the other element's segment. NODE.Y carries the elevation here. If the
                        ' lines do not meet, the typed position stays.
                        If ConnectStartItemTag.StartsWith("SUPE_") Then
                            If Mod_Math.VectorLineSegmentIntersect(StartNode, Mod_Math.RAD(Angle), DummyStart.StartNode, DummyStart.EndNode, StartCross, True) = True Then
                                StartNode.Z = StartCross.Y
                                StartNode.X = StartCross.X
                            End If


                        End If

                        ' An end on a Support keeps its current elevation. Lfree becomes the
                        ' length needed to span the vertical drop at this angle. With z1 0, z2 -3
                        ' and angle 30, Lfree = 3 / 0.5 = 6.
                        If ConnectEndItemTag.StartsWith("SUP_") Then
                            'this one has sloping angle
                            Lfree = Math.Abs(z1() - z2()) / Math.Abs(Math.Sin(Mod_Math.RAD(Angle)))
                            ' The end X then follows from the new Lfree, rounded to 6 decimals. In
                            ' the example above, 6*cos30 = 5.196 units toward smaller x.
                            EndNode.X = Math.Round(x1() - Lfree * Math.Cos(Mod_Math.RAD(Angle)), 6)
                            MySupport.Lfree = Lfree
                            LOff2 += dLOFF1
                        End If
                        ' An end on another element goes to the intersection with that element.
                        ' Lfree, LOff2 (measured from the other element's start) and Angle are
                        ' then recomputed from the actual nodes. Without an intersection, only the
                        ' end X is moved along the current angle.
                        If ConnectEndItemTag.StartsWith("SUPE_") Then
                            'this one has sloping angle
                            If Mod_Math.VectorLineSegmentIntersect(StartNode, Mod_Math.RAD(Angle), DummyEnd.StartNode, DummyEnd.EndNode, EndCross, True) = True Then
                                EndNode.Z = EndCross.Y
                                EndNode.X = EndCross.X
                                Lfree = Math.Sqrt((x1() - x2()) ^ 2 + (z1() - z2()) ^ 2)
                                ' LOff2 is measured from the other element's start node, as
                                ' CheckCoordinates expects.
                                LOff2 = Math.Sqrt((DummyEnd.x1() - x2()) ^ 2 + (DummyEnd.z1() - z2()) ^ 2)
                                Angle = FindAnglefromX(StartNode, EndNode)
                                MySupport.Angle = Angle
                            Else
                                EndNode.X = Math.Round(x1() - Lfree * Math.Cos(Mod_Math.RAD(Angle)), 6)
                            End If
                            MySupport.Lfree = Lfree
                        End If

                        ' An unconnected end is placed by CheckCoordinates' default branch at
                        ' Lfree + Lfix from the start.
                        If ConnectEndItemTag = "" Then CheckCoordinates(DS, Nothing)

                        ' The old end position is passed so elements hanging off this one can
                        ' shift by the same distance.
                        CheckCoordinatesConnectedElements(Tag, DS, Old_Node_3D)
                        If Is3Ditem = True Then
                            CheckCoordinates3D(MOD_3D_Project.Project3D)
                        End If
                    End If

                ' Piles are edited through the helical-pile form, which receives this element
                ' itself. Accepted geometry is read back from MyPile.MyPile, and the end node is
                ' placed at Lfree + Lfix along the pile angle.
                Case 4
                    MySupport.S = S
                    MySupport.Angle = Angle
                    MySupport.Lfree = Lfree
                    MySupport.Lfix = Lfix
                    MySupport.Index = SectionIndex
                    MySupport.Z = z1()
                    MySupport.X = x1()
                    MySupport.WallIndexEnd = -1
                    MySupport.WallIndexEnd = -1
                    Dim Old_X As Double = MyPile.MyPile.X
                    Dim FrmP As Object = MyPile.MyPile.MyPile
                    Dim MyEnabled As Boolean = True
                    If ConnectStartItemTag.StartsWith("SUP_") Then MyEnabled = False
                    Dim HelPilzErg As Object = Nothing
                    ' Existing results are shown in the form only when the design section has been
                    ' calculated.
                    If DS.IsCalculated = True Then
                        HelPilzErg = MyRes
                    End If
                    ' MyEnabled is False when the start is on a Support, so the form locks the
                    ' position.
                    Dim FRM As New FRM_HelicalPileSupport(Me, MyN, MyEnabled, nDES, True, MyPile.PileIsFixed, S, HelPilzErg, Is3Ditem)
                    If FRM.GetValues = True Then
                        Angle = MyPile.MyPile.Angle
                        Lfree = MyPile.MyPile.Lfree
                        Lfix = MyPile.MyPile.Lfix
                        SectionIndex = MySupport.Index
                        StartNode.Z = MyPile.MyPile.Z
                        StartNode.X = MyPile.MyPile.X

                        If Is3Ditem = False Then
                            ' In 2D, a pile starting on a slab element follows that slab's line: z
                            ' = slab Z + sin(slab angle) * LOff1. With slab Z 0, angle 10 and
                            ' LOff1 3, z = 0.521.
                            If ConnectionTypeStart > 0 Then
                                Select Case ConnectionTypeStart
                                    Case CONNECTION_ELEMENT_SLAB.SUP_Elem
                                        Dim DummyS1 As SupportElement = ReturnFromTag(DS.SupportElements, ConnectStartItemTag)
                                        If Not DummyS1 Is Nothing Then
                                            Select Case DummyS1.Type
                                                Case SupportElement.Type_Slab
                                                    ' The pile's own Z is updated too, so the pile and
                                                    ' this element agree.
                                                    Dim z As Double = DummyS1.MySupport.Z + Math.Sin(Mod_Math.RAD(DummyS1.Angle)) * LOff1
                                                    StartNode.Z = z
                                                    MyPile.MyPile.MyPile.Z = z
                                            End Select
                                        End If
                                    Case CONNECTION_ELEMENT_SLAB.SupportID

                                End Select
                            End If
                        End If
                        ' End coordinates are rounded to 6 decimals. With start (0,0), angle 90
                        ' and Lfree + Lfix 12, the end is (0,-12).
                        EndNode.X = Math.Round(x1() - (Lfree + Lfix) * Math.Cos(Mod_Math.RAD(Angle)), 6)
                        EndNode.Z = Math.Round(z1() - (Lfree + Lfix) * Math.Sin(Mod_Math.RAD(Angle)), 6)
                        Dim doffset As Double
                        doffset = x1() - Old_X
                        ' In 2D, RecheckLoffset1 overwrites this shifted value with a
                        ' straight-line distance when the start is connected.
                        LOff1 += doffset
                        If Is3Ditem = False Then
                            ' Only 2D elements use the DesignSection lookups.
                            RecheckLoffset1(DS, Nothing)
                        End If

                        ' A start on a Support ends with the signed horizontal distance to the
                        ' support head, as in the tieback case.
                        If MyEnabled = False Then
                            Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectStartItemTag)
                            If Not DummyS Is Nothing Then
                                LOff1 = ((DummyS.X - x1()) * Math.Cos(Mod_Math.RAD(DummyS.Angle))) / Math.Abs(Math.Cos(Mod_Math.RAD(DummyS.Angle)))
                            End If
                        End If

                        CheckCoordinatesConnectedElements(Tag, DS, Nothing)

                        If Is3Ditem = True Then
                            CheckCoordinates3D(MOD_3D_Project.Project3D)
                        End If
                        ' Group sections are rebuilt from the shared 3D project after any accepted
                        ' pile edit.
                        MOD_SupportElementGroup.SupportElementGroup.ResetDetailedSection(MOD_3D_Project.Project3D.SupportElementGroups, MOD_3D_Project.Project3D)
                    End If
            End Select
        End Sub
        ''' <summary>
        ''' Recomputes the nodes from the connection types, tags and offsets. The start is handled
        ''' first, because the end formulas and the default end placement use the new start. InitP2
        ''' is the previous position of the connected element's end, as passed by HandleFormLaunch.
        ''' </summary>
        Public Sub CheckCoordinates(ByRef DS As MOD_DesignSectionClass.DesignSection, Optional ByVal InitP2 As MOD_RC_Slab.Node3D = Nothing)
            Dim iii As Integer
            If DS.Name = "Section A+B - FEM Construction+Service - W PILES" Then
                iii += 1
                If Name = "P4" Then
                    iii = iii
                End If
            End If
            ' A start on a Support or an element is placed LOff1 back along that item's angle from
            ' its head. With support (10, 0), angle 30 and LOff1 2, the start is (8.268, -1).
            ' MySupport and the pile are moved with it.
            Select Case ConnectionTypeStart
                Case CONNECTION_ELEMENT_SLAB.SupportID
                    If DS Is Nothing Then Exit Sub
                    Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectStartItemTag)
                    If Not DummyS Is Nothing Then
                        ' The offset is subtracted, the same direction in which the support's free
                        ' length runs from its head.
                        StartNode.X = DummyS.X - LOff1 * Math.Cos(Mod_Math.RAD(DummyS.Angle))
                        StartNode.Z = DummyS.Z - LOff1 * Math.Sin(Mod_Math.RAD(DummyS.Angle))
                        MySupport.X = x1()
                        MySupport.Z = z1()
                        MyPile.MyPile.MyPile.X = x1()
                        MyPile.MyPile.MyPile.Z = z1()
                        ' Lfree is pulled from MySupport so both hold the same value.
                        Lfree = MySupport.Lfree
                    End If

                Case CONNECTION_ELEMENT_SLAB.SUP_Elem
                    If DS Is Nothing Then Exit Sub

                    Dim DummyS As SupportElement = DS.TagManager.ReturnSupportElementFromTag(DS, ConnectStartItemTag)
                    If Not DummyS Is Nothing Then
                        StartNode.X = DummyS.x1() - LOff1 * Math.Cos(Mod_Math.RAD(DummyS.Angle))
                        StartNode.Z = DummyS.z1() - LOff1 * Math.Sin(Mod_Math.RAD(DummyS.Angle))
                        MySupport.X = x1()
                        MySupport.Z = z1()
                        MyPile.MyPile.MyPile.X = x1()
                        MyPile.MyPile.MyPile.Z = z1()
                        Lfree = MySupport.Lfree
                    End If
            End Select

            ' An end on another item fixes both nodes, so Lfree and Angle are derived from them
            ' rather than kept as entered.
            Select Case ConnectionTypeEnd
                Case CONNECTION_ELEMENT_SLAB.SupportID
                    If DS Is Nothing Then Exit Sub
                    Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectEndItemTag)
                    If Not DummyS Is Nothing Then
                        EndNode.X = DummyS.X - LOff2 * Math.Cos(Mod_Math.RAD(DummyS.Angle))
                        EndNode.Z = DummyS.Z - LOff2 * Math.Sin(Mod_Math.RAD(DummyS.Angle))
                        ' The new length is the straight distance between the nodes, stored in
                        ' both MySupport and this element.
                        MySupport.Lfree = Math.Sqrt((x2() - x1()) ^ 2 + (z2() - z1()) ^ 2)

                        Lfree = MySupport.Lfree
                        ' Angle is rebuilt from the end-to-start direction via FindAnglefromX,
                        ' converted to degrees and shifted by 180.
                        Angle = FindAnglefromX(x2(), z2(), x1(), z1()) * 180 / Math.PI - 180
                    End If
                Case CONNECTION_ELEMENT_SLAB.SUP_Elem

                    If DS Is Nothing Then Exit Sub
                    Dim DummyS As SupportElement = DS.TagManager.ReturnSupportElementFromTag(DS, ConnectEndItemTag)
                    If Not DummyS Is Nothing Then
                        ' Without InitP2, the end sits LOff2 forward from the other element's
                        ' start along its angle. This is added, whereas the start is measured by
                        ' subtracting.
                        If InitP2 Is Nothing Then
                            EndNode.X = DummyS.x1() + LOff2 * Math.Cos(Mod_Math.RAD(DummyS.Angle))
                            EndNode.Z = DummyS.z1() + LOff2 * Math.Sin(Mod_Math.RAD(DummyS.Angle))
                        Else
                            ' With InitP2, the distance between InitP2 and this element's end is
                            ' measured when the found element's Tag equals ConnectEndItemTag, and
                            ' from its start otherwise. The end is placed that distance along the
                            ' other element from its end node, and LOff2 is re-measured from its
                            ' start.
                            Dim ds_dist As Double
                            If DummyS.Tag = ConnectEndItemTag Then
                                ds_dist = Math.Sqrt((x2() - InitP2.X) ^ 2 + (z2() - InitP2.Z) ^ 2)
                                EndNode.X = DummyS.x2() + ds_dist * Math.Cos(Mod_Math.RAD(DummyS.Angle))
                                EndNode.Z = DummyS.z2() + ds_dist * Math.Sin(Mod_Math.RAD(DummyS.Angle))
                                LOff2 = Math.Sqrt((DummyS.x1() - x2()) ^ 2 + (DummyS.z1() - z2()) ^ 2)
                            Else
                                ds_dist = Math.Sqrt((x1() - InitP2.X) ^ 2 + (z1() - InitP2.Z) ^ 2)
                                EndNode.X = DummyS.x2() + ds_dist * Math.Cos(Mod_Math.RAD(DummyS.Angle))
                                EndNode.Z = DummyS.z2() + ds_dist * Math.Sin(Mod_Math.RAD(DummyS.Angle))
                                LOff2 = Math.Sqrt((DummyS.x1() - x2()) ^ 2 + (DummyS.z1() - z2()) ^ 2)
                            End If
                        End If
                        MySupport.Lfree = Math.Sqrt((x2() - x1()) ^ 2 + (z2() - z1()) ^ 2)
                        Lfree = MySupport.Lfree
                        ' A member spanning between two items has no fixed length.
                        Lfix = 0.0R
                        MySupport.Lfix = 0.0R
                        Angle = FindAnglefromX(x2(), z2(), x1(), z1()) * 180 / Math.PI - 180
                    End If

                ' An unconnected end is placed at Lfree + Lfix along MySupport.Angle, not Angle,
                ' so MySupport must be current. With start (0,0), angle 30 and length 10, the end
                ' is (-8.660254, -5).
                Case Else

                    EndNode.X = x1() - Math.Round((Lfree + Lfix) * Math.Cos(Mod_Math.RAD(MySupport.Angle)), 6)
                    EndNode.Z = z1() - Math.Round((Lfree + Lfix) * Math.Sin(Mod_Math.RAD(MySupport.Angle)), 6)
            End Select
        End Sub
        ''' <summary>
        ''' Re-measures LOff1 as the straight distance from the connected support head, or other
        ''' element's start, to this start node. It is unsigned, and it is 0 when the tag no longer
        ''' resolves.
        ''' </summary>
        Public Sub RecheckLoffset1(ByRef DS As MOD_DesignSectionClass.DesignSection, Optional ByVal InitP2 As MOD_RC_Slab.Node3D = Nothing)
            Dim iii As Integer
            If DS.Name = "Section A+B - FEM Construction+Service - W PILES" Then
                iii += 1
                If Name = "P4" Then
                    iii = iii
                End If
            End If
            Select Case ConnectionTypeStart
                Case CONNECTION_ELEMENT_SLAB.SupportID
                    If DS Is Nothing Then Exit Sub
                    Dim DummyS As Support = DS.TagManager.ReturnSupportFromTag(DS, ConnectStartItemTag)
                    If Not DummyS Is Nothing Then
                        Dim ct As Double = x1()
                        ' For example, support head (10, 0) and start (8, -1) give LOff1 = sqrt(4
                        ' + 1) = 2.236.
                        LOff1 = Math.Sqrt((DummyS.X - ct) ^ 2 + (DummyS.Z - z1()) ^ 2)
                    Else
                        LOff1 = 0.0R
                    End If
                Case CONNECTION_ELEMENT_SLAB.SUP_Elem
                    If DS Is Nothing Then Exit Sub
                    Dim DummyS As SupportElement = DS.TagManager.ReturnSupportElementFromTag(DS, ConnectStartItemTag)
                    If Not DummyS Is Nothing Then
                        Dim ct As Double = x1()
                        LOff1 = Math.Sqrt((DummyS.x1() - ct) ^ 2 + (DummyS.z1() - z1()) ^ 2)
                    Else
                        LOff1 = 0.0R
                    End If
            End Select


        End Sub
        ''' <summary>
        ''' 3D counterpart of CheckCoordinates. The start is placed from a pile, slab, wale or 3D
        ''' strut according to ConnectionTypeStart. The end is then placed from the new start, or
        ''' from the item it attaches to. The local Ok is not read.
        ''' </summary>
        Public Sub CheckCoordinates3D(ByRef P As MOD_3D_Project.Project3D_Deep)
            Dim Ok As Boolean
            ' Start and end are resolved in this order because the unconnected end formulas build
            ' on StartNode.
            Select Case ConnectionTypeStart
                Case CONNECTION_ELEMENT_SLAB.None
                    Select Case Type
                        Case SupportElement.Type_Pile
                            ' An unconnected pile starts at its own pile position, then moves to
                            ' the first connector's 3D strut if it has one.
                            If MyPile.MyPile IsNot Nothing Then
                                StartNode.Z = MyPile.MyPile.MyPile.Z
                                StartNode.X = MyPile.MyPile.MyPile.X
                                StartNode.Y = MyPile.MyPile.MyPile.Y
                            End If
                            ' Only MyConnections(0) is consulted, and only when it is a 3D strut.
                            If MyConnections.Count > 0 Then
                                Dim MyCon As ElementConnector = MyConnections(0)
                                Select Case MyCon.ConnectedItemType
                                    Case CONNECTION_ELEMENT_3D.Strut3D
                                        Dim MyStrut As Strut3DD = Strut3DD.ReturnFromTag(P.Struts3D, MyCon.ConnectionItemTag)
                                        If MyStrut IsNot Nothing Then
                                            Dim Nd As NODE = MyStrut.ReturnNodeFromStartOffset(LOff1, P)
                                            If Nd IsNot Nothing Then
                                                ' The pile keeps the higher of its own Z and the
                                                ' strut node's Z, while taking the node's X and Y.
                                                MyPile.MyPile.MyPile.Z = Math.Max(Nd.Z, MyPile.MyPile.MyPile.Z)
                                                MyPile.MyPile.MyPile.X = Nd.X
                                                MyPile.MyPile.MyPile.Y = Nd.Y
                                                StartNode.Z = MyPile.MyPile.MyPile.Z
                                                StartNode.X = MyPile.MyPile.MyPile.X
                                                StartNode.Y = MyPile.MyPile.MyPile.Y
                                            End If
                                        End If
                                End Select
                            End If
                    End Select
                ' A start on a slab only changes elevation, to the slab's center elevation, and
                ' the new Z is mirrored into MySupport or the pile.
                Case CONNECTION_ELEMENT_SLAB.SLAB, CONNECTION_ELEMENT_3D.Slab3D
                    Dim MyS As Slab3D = Slab3D.ReturnFromTag(P.Slabs3D, ConnectStartItemTag)
                    If MyS IsNot Nothing Then
                        StartNode.Z = MyS.GetCenterElevation(P.Surfaces3D, P)
                    End If
                    ' Only tiebacks, piles and struts mirror the new elevation.
                    Select Case Type
                        Case SupportElement.Type_Tieback
                            If MySupport IsNot Nothing Then
                                MySupport.Z = StartNode.Z
                            End If
                        Case SupportElement.Type_Pile
                            If MyPile.MyPile IsNot Nothing Then MyPile.MyPile.MyPile.Z = StartNode.Z
                        Case SupportElement.Type_Strut
                            If MySupport IsNot Nothing Then
                                MySupport.Z = StartNode.Z
                            End If
                    End Select
                ' A start on a wale first takes the wale's Z, then the whole node at LOff1 along
                ' the wale axis when one is returned.
                Case CONNECTION_ELEMENT_3D.Wale3D
                    Dim MyW As WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(P.WaleSegments, ConnectStartItemTag)
                    If MyW IsNot Nothing Then
                        StartNode.Z = MyW.Z
                        ' The returned node is cloned so this element does not share it with the
                        ' wale.
                        Dim NNC As NODE = MyW.GetNodeAlongAxis(LOff1, P, True)
                        If Not NNC Is Nothing Then
                            StartNode = NNC.Clone(False)
                        End If
                    End If
                Case CONNECTION_ELEMENT_3D.Strut3D
                    Dim MyStrut As Strut3DD = Strut3DD.ReturnFromTag(P.Struts3D, ConnectStartItemTag)
                    If Not MyStrut Is Nothing Then
                        Dim Nd As NODE = MyStrut.GetNodeAlongAxis(LOff1, P, True)
                        If Not Nd Is Nothing Then
                            StartNode = Nd.Clone(False)
                        End If
                    End If
            End Select
            ' Unconnected ends of piles (4) and tiebacks (0) are projected from the start using
            ' the pile's plan rotation localROT and the pile angle, even for a tieback. At angle
            ' 90 with length 10, the end is 10 straight below.
            Select Case ConnectionTypeEnd
                Case CONNECTION_ELEMENT_SLAB.None
                    Select Case Type
                        Case 4
                            ' The horizontal part (Lfree + Lfix)*cos(angle) is split into X and Y
                            ' by the plan rotation.
                            EndNode.X = StartNode.X + Math.Cos(Mod_Math.RAD(MyPile.localROT)) * (Me.Lfree + Me.Lfix) * Math.Cos(Mod_Math.RAD(MyPile.MyPile.Angle))
                            EndNode.Y = StartNode.Y + Math.Sin(Mod_Math.RAD(MyPile.localROT)) * (Me.Lfree + Me.Lfix) * Math.Cos(Mod_Math.RAD(MyPile.MyPile.Angle))
                            EndNode.Z = StartNode.Z - Math.Sin(Mod_Math.RAD(MyPile.MyPile.Angle)) * (Me.Lfree + Me.Lfix)
                        Case 0
                            EndNode.X = StartNode.X + Math.Cos(Mod_Math.RAD(MyPile.localROT)) * (Me.Lfree + Me.Lfix) * Math.Cos(Mod_Math.RAD(MyPile.MyPile.Angle))
                            EndNode.Y = StartNode.Y + Math.Sin(Mod_Math.RAD(MyPile.localROT)) * (Me.Lfree + Me.Lfix) * Math.Cos(Mod_Math.RAD(MyPile.MyPile.Angle))
                            EndNode.Z = StartNode.Z - Math.Sin(Mod_Math.RAD(MyPile.MyPile.Angle)) * (Me.Lfree + Me.Lfix)

                    End Select
                ' An end on a slab takes the slab elevation. For struts the length and plan
                ' position are then derived from the drop. With start Z 0, slab Z -4 and angle 30,
                ' Lfree = 8 and the horizontal reach is 8*cos30.
                Case CONNECTION_ELEMENT_SLAB.SLAB, CONNECTION_ELEMENT_3D.Slab3D
                    Dim MyS As Slab3D = Slab3D.ReturnFromTag(P.Slabs3D, ConnectEndItemTag)
                    If MyS IsNot Nothing Then
                        EndNode.Z = MyS.GetCenterElevation(P.Surfaces3D, P)
                        If Type = SupportElement.Type_Strut Then
                            Dim MyDZ As Double = StartNode.Z - EndNode.Z
                            Dim SinA As Double = Math.Sin(Mod_Math.RAD(MySupport.Angle))
                            ' A sine that rounds to 0 (a horizontal strut) keeps the existing
                            ' Lfree instead of dividing by zero.
                            Dim MyDX As Double = If(Math.Round(SinA, 4) = 0, MySupport.Lfree, Math.Round(MyDZ / SinA, 6))
                            MySupport.Lfree = MyDX
                            ' A vertical strut (|sin| rounds to 1) keeps its X and Y.
                            If Math.Round(Math.Abs(SinA), 4) <> 1.0R Then
                                EndNode.X = StartNode.X + MyDX * Math.Cos(Mod_Math.RAD(MySupport.Angle)) * Math.Cos(Mod_Math.RAD(RotationFromX))
                                EndNode.Y = StartNode.Y + MyDX * Math.Cos(Mod_Math.RAD(MySupport.Angle)) * Math.Sin(Mod_Math.RAD(RotationFromX))
                            End If
                        End If
                    End If
                Case CONNECTION_ELEMENT_3D.Wale3D
                    Dim MyW As WaleSegment = MOD_Wales3D.WaleSegment.ReturnFromTag(P.WaleSegments, ConnectEndItemTag)
                    If MyW IsNot Nothing Then
                        EndNode.Z = MyW.Z
                        Dim NNC As NODE = MyW.GetNodeAlongAxis(LOff2, P, True)
                        If Not NNC Is Nothing Then
                            EndNode = NNC.Clone(False)
                        End If
                    End If
                Case CONNECTION_ELEMENT_3D.Strut3D
                    Dim MyStrut As Strut3DD = Strut3DD.ReturnFromTag(P.Struts3D, ConnectEndItemTag)
                    If Not MyStrut Is Nothing Then
                        Dim Nd As NODE = MyStrut.GetNodeAlongAxis(LOff2, P, True)
                        If Not Nd Is Nothing Then
                            EndNode = Nd.Clone(False)
                        End If
                    End If
            End Select

        End Sub
        ''' <summary>
        ''' Returns the list positions of every element whose start tag matches SUPPORT_TAG,
        ''' ignoring case. All types are included; TotalPressureFromTiedownPrestress filters
        ''' tiebacks later. Start tags must not be Nothing.
        ''' </summary>
        Public Shared Function ListOfAttachedTiedownElements(ByRef SP As List(Of MOD_SupportElement.SupportElement), ByRef SUPPORT_TAG As String) As List(Of Integer)
            Dim L As New List(Of Integer)
            Dim idx As Integer = -1
            For Each S As SupportElement In SP
                idx += 1
                ' idx follows the list position, so the returned indices index SP directly.
                If S.ConnectStartItemTag.ToUpper = SUPPORT_TAG.ToUpper Then L.Add(idx)
            Next
            Return L
        End Function
        ''' <summary>
        ''' Sums, at elevation z, the pressure from prestressed tiebacks in ILIST: prestress divided
        ''' by S * LSUPPORT. The full value applies along the free length, ramping linearly over the
        ''' fixed length below it. Returns 0 for a missing or empty index list or an empty SP.
        ''' </summary>
        Public Shared Function TotalPressureFromTiedownPrestress(ByRef MyN As Integer, ByRef LSUPPORT As Double, ByRef SP As List(Of MOD_SupportElement.SupportElement), ByRef ILIST As List(Of Integer), ByRef z As Double) As Double
            If ILIST Is Nothing Then Return 0.0R
            If ILIST.Count = 0 Then Return 0.0R
            If SP.Count = 0 Then Return 0.0R
            Dim TotalPress As Double

            For i As Integer = 0 To ILIST.Count - 1
                Dim SU As SupportElement = SP(ILIST(i))
                If SU.Type = SupportElement.Type_Tieback Then
                    ' StageInput is indexed directly, so MyN must be an existing stage of every
                    ' listed element.
                    If SU.StageInput(MyN).IsPrestressed Then
                        'Determine pressure at that elevation
                        If z <= SU.z1() AndAlso z > SU.z2() Then
                            ' z2t is the bottom of the free length. Only elevations between the
                            ' start and the stored end node count.
                            Dim z2t As Double = SU.z1() - SU.Lfree * Math.Sin(Mod_Math.RAD(SU.Angle))
                            If z >= z2t Then
                                ' Inside the free length the full value applies. Prestress 100, S
                                ' 2 and LSUPPORT 1 give 50.
                                TotalPress += SU.StageInput(MyN).Prestress / (SU.S * LSUPPORT)
                            Else
                                If SU.Lfix > 0.0R Then
                                    ' Below z2t the share grows with depth: (z2t - z) / Lfix. With
                                    ' z2t -5, z -6 and Lfix 4, the factor is 0.25, giving 12.5 in
                                    ' the example above. A zero Lfix adds nothing.
                                    TotalPress += (z2t - z) / (SU.Lfix) * SU.StageInput(MyN).Prestress / (SU.S * LSUPPORT)
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            Return TotalPress
        End Function
        ''' <summary>
        ''' Re-places every element whose start or end is attached, through a SupportElement
        ''' connection, to the element with the given tag. Only one level is followed; elements
        ''' attached to those are not updated here.
        ''' </summary>
        Public Shared Sub CheckCoordinatesConnectedElements(ByRef TAG_SELEM_CHANGED As String, ByRef DS As MOD_DesignSectionClass.DesignSection, Optional ByVal InitP2 As MOD_RC_Slab.Node3D = Nothing)
            For Each SE As SupportElement In DS.SupportElements
                Dim OK As Boolean = False
                ' Either end matching is enough; CheckCoordinates then recomputes both ends.
                If SE.ConnectionTypeStart = CONNECTION_ELEMENT_SLAB.SUP_Elem Then
                    If SE.ConnectStartItemTag = TAG_SELEM_CHANGED Then
                        OK = True
                    End If
                End If
                If SE.ConnectionTypeEnd = CONNECTION_ELEMENT_SLAB.SUP_Elem Then
                    If SE.ConnectEndItemTag = TAG_SELEM_CHANGED Then
                        OK = True
                    End If
                End If
                If OK = True Then
                    SE.CheckCoordinates(DS, InitP2)

                End If
            Next
        End Sub

#Region "---------------- Adding - Deleting Stages of the anchor ----------------------"
        ''' <summary>
        ''' Appends one stage, copying the current last stage into it. On Error Resume Next lets
        ''' later steps continue when one fails; for example, with no stages, CopyStage(-1, 0) fails
        ''' and is skipped.
        ''' </summary>
        Sub AddStage()
            On Error Resume Next
            Dim [iN] As Integer = StageInput.Count
            'Add a new stage at the end of the index
            StageInput.Add(New SupportElementStageParameters)
            MySupport.AddStage([iN])
            MyPile.MyPile.AddStage([iN])
            ' Each new stage starts as a copy of the stage before it.
            CopyStage([iN] - 1, [iN])
        End Sub
        ''' <summary>
        ''' Appends stages until the highest index is nSTmax. Each new stage copies the last stage
        ''' that existed before the call. With stages 0..2 and nSTmax 5, stages 3, 4 and 5 are
        ''' copies of stage 2.
        ''' </summary>
        Sub AddStage(ByRef nSTmax As Integer)
            On Error Resume Next
            ' Fixed before the loop, so every new stage copies the same source.
            Dim MyNstN As Integer = StageInput.Count - 1 'Highest existing stage index
            For i As Integer = MyNstN + 1 To nSTmax
                StageInput.Add(New SupportElementStageParameters)
                MySupport.AddStage(i)
                MyPile.MyPile.AddStage(i)
                CopyStage(MyNstN, i)
            Next
        End Sub
        ''' <summary>
        ''' StageInput is copied unguarded. The support and pile copies swallow errors, for example
        ''' when their arrays are shorter.
        ''' </summary>
        Sub CopyStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            StageInput(MyN1).CopyTo(StageInput(MyN2))
            Try
                MySupport.CopyStage(MyN1, MyN2)
            Catch ex As Exception
            End Try
            Try
                MyPile.MyPile.CopyStage(MyN1, MyN2)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Inserts a duplicate of stage MyN at MyN, so the old MyN and its copy sit at MyN and
        ''' MyN+1 and later stages move up by one.
        ''' </summary>
        Sub InsertStage(ByRef MyN As Integer)
            Dim MyS As New SupportElementStageParameters
            ' The copy is taken before Insert, while StageInput(MyN) is still the original.
            StageInput(MyN).CopyTo(MyS)
            StageInput.Insert(MyN, MyS)

            ' Support and pile arrays grow by one at the end, then shift up by copying i-1 into i
            ' from the top down, so no value is overwritten before it has been moved. With 4
            ' stages and MyN 1, the copies are 3 to 4, 2 to 3 and 1 to 2.
            Dim maxIdx1 = StageInput.Count - 1

            If MySupport IsNot Nothing Then
                MySupport.AddStage(maxIdx1)
            End If
            If MyPile IsNot Nothing Then
                If MyPile.MyPile IsNot Nothing Then
                    MyPile.MyPile.AddStage(maxIdx1)
                End If
            End If

            'Now shift as needed
            For i As Integer = maxIdx1 To MyN + 1 Step -1
                If MySupport IsNot Nothing Then
                    MySupport.CopyStage(i - 1, i)
                End If
                If MyPile IsNot Nothing Then
                    MyPile.MyPile.CopyStage(i - 1, i)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Removes stage MyN but never the last remaining StageInput entry. The support and pile
        ''' deletions are attempted regardless, with errors swallowed.
        ''' </summary>
        Sub DeleteStage(ByRef MyN As Integer, ByRef nST As Integer)
            ' With a single stage, StageInput is left unchanged while the support and pile still
            ' attempt their deletion.
            If StageInput.Count > 1 Then StageInput.RemoveAt(MyN)
            Try
                MySupport.DeleteStage(MyN, nST)
            Catch ex As Exception
            End Try
            Try
                MyPile.MyPile.DeleteStage(MyN, nST)
            Catch ex As Exception
            End Try

        End Sub
#End Region

        ''' <summary>
        ''' Converts every length by the factor U.L, optionally rounding to U.rL decimals. Angles
        ''' are unitless and unchanged. The support and pile convert their own fields.
        ''' </summary>
        Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean, ByVal ConvertTemp As Boolean, ByVal ConvertToC As Boolean)
            StartNode.ModifyUnits(U.L, DoRound)
            EndNode.ModifyUnits(U.L, DoRound)

            ' Lfix, Lfree, S and both offsets are lengths and share the same factor.
            Lfix *= U.L
            Lfree *= U.L
            S *= U.L
            LOff1 *= U.L
            LOff2 *= U.L
            If DoRound = True Then
                Lfree = Math.Round(Lfree, U.rL)
                Lfix = Math.Round(Lfix, U.rL)
                S = Math.Round(S, U.rL)
                LOff1 = Math.Round(LOff1, U.rL)
                LOff2 = Math.Round(LOff2, U.rL)


            End If
            ' The support is converted for stages 0..StageInput.Count-1.
            ModifyUnits_Supports(MySupport, U, DoRound, StageInput.Count - 1, ConvertTemp, ConvertToC)
            MyPile.MyPile.ModifyUnits(U, DoRound)


        End Sub
        ''' <summary>
        ''' Resizes result storage for nST, optionally preserving values. It clears the support's
        ''' maximum stress ratios and resizes the helical results for the plate count from
        ''' GetNplates.
        ''' </summary>
        Public Sub ResetResults(ByRef nST As Integer, ByRef OptPreserve As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            REDIM_Support_Results(nST, MySupport, OptPreserve, P3.Slabs, P3.GeneralInfo)
            MySupport.StressCheckMax = 0.0R
            MySupport.StressCheckMaxSTR = 0.0R
            MySupport.StressCheckMaxGEO = 0.0R
            MyRes.Redim_ResultsNstages(nST, OptPreserve, GetNplates)
        End Sub
        ''' <summary>
        ''' Returns -1 for a missing pile or a non-helical one. Otherwise it returns the zero-based
        ''' plate count of the helical anchor selected by the pile's section index in the shared
        ''' Project3D.
        ''' </summary>
        Public Function GetNplates() As Integer
            If MyPile Is Nothing Then Return -1
            If MyPile.MyPile.IsHelical = False Then Return -1
            Return Project3D.HelicalAnchors(MyPile.MyPile.MyPile.Index).NumberOfHelixPlatesZeroBased
        End Function

        ''' <summary>
        ''' Stacks the envelope tables of all elements that have stress points into one 2D string
        ''' array, one table after another down the rows. The width is that of the widest table.
        ''' </summary>
        Shared Function GenerateEnvelopeResultsForListOfElements(ByRef SL As List(Of SupportElement), ByRef iST1 As Integer, ByRef iST2 As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal OptGenUltimate As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection) As String(,)
            ' Becomes the last row index. Starting at -1 and adding each row count gives, for
            ' tables of 3 and 5 rows, 7.
            Dim mY As Integer = -1

            Dim MaxBDL, MaxCOL As Integer
            MaxBDL = SL.Count - 1
            Dim MSS As New List(Of String(,))
            For Each SL1 As SupportElement In SL
                If Not SL1.MyRes.StressPoints Is Nothing Then
                    Dim XMSS As String(,) = SL1.MyRes.GenerateEnvelopeCustomTable(iST1, iST2, MyI, OptGenUltimate, DS, SL1.MyPile.MyPile.Name & ", ")
                    MSS.Add(XMSS)
                    ' For tables 4 and 6 columns wide, MaxCOL ends as 5, so RES is (7, 5).
                    ' Narrower tables leave their extra cells Nothing.
                    MaxCOL = Math.Max(MaxCOL, XMSS.GetUpperBound(1))
                    mY += XMSS.GetUpperBound(0) + 1
                End If
            Next
            Dim RES(mY, MaxCOL) As String

            ' Despite its name, iCOL is a row offset. Tracing 3 and 5 rows: 0, copy, 2, then 3,
            ' copy, 7.
            Dim iCOL As Integer = -1
            For Each MSS2 As String(,) In MSS
                iCOL += 1
                CopyArrayStringToOtherAtPosition(MSS2, RES, iCOL)
                iCOL += MSS2.GetUpperBound(0)
            Next

            Return RES
        End Function
        ''' <summary>
        ''' Copies s1 into S2 starting at row iCOL and column 0. S2 must have room for all of s1's
        ''' rows and columns.
        ''' </summary>
        Public Shared Sub CopyArrayStringToOtherAtPosition(ByRef s1 As String(,), ByRef S2 As String(,), ByRef iCOL As Integer)
            Dim N1 As Integer
            For i As Integer = 0 To s1.GetUpperBound(0)
                N1 = iCOL + i
                For j As Integer = 0 To s1.GetUpperBound(1)
                    S2(N1, j) = s1(i, j)
                Next
            Next

        End Sub
        ''' <summary>
        ''' Returns three 3D points: the start, the end of the free length and the end of the fixed
        ''' length. The distances are measured down along Angle and split in plan by RotationFromX.
        ''' At Angle 90 all three are stacked vertically.
        ''' </summary>
        Public Function GetDrawNodesTieback() As List(Of NODE)

            Dim L As New List(Of NODE)
            L.Add(StartNode.Clone(False))
            L.Add(New NODE(False))
            L.Add(New NODE(False))
            Dim a1 As Double = RAD(Angle)
            Dim a2 As Double = RAD(RotationFromX)
            If L(1) Is Nothing Then L(1) = New NODE(False)
            If L(2) Is Nothing Then L(2) = New NODE(False)
            ' The horizontal reach cos(Angle)*Lfree is split by the plan rotation; Z drops by
            ' sin(Angle)*Lfree.
            L(1).X = L(0).X + Math.Cos(a1) * Lfree * Math.Cos(a2)
            L(1).Y = L(0).Y + Math.Cos(a1) * Lfree * Math.Sin(a2)
            L(1).Z = L(0).Z - Math.Sin(a1) * Lfree

            ' The third point uses the total Lfree + Lfix.
            L(2).X = L(0).X + Math.Cos(a1) * (Lfree + Lfix) * Math.Cos(a2)
            L(2).Y = L(0).Y + Math.Cos(a1) * (Lfree + Lfix) * Math.Sin(a2)
            L(2).Z = L(0).Z - Math.Sin(a1) * (Lfree + Lfix)

            Return L
        End Function

        ''' <summary>
        ''' Returns the hit-test path used for selection, creating an empty one on first request.
        ''' Piles use the pile's plan path; other types use the support's.
        ''' </summary>
        Public Function MyDetect() As DetectionPath
            Select Case Type
                Case 4
                    If MyPile.MyPile.MyPile.DetectPathPlan Is Nothing Then MyPile.MyPile.MyPile.DetectPathPlan = New DetectionPath
                    Return MyPile.MyPile.MyPile.DetectPathPlan
                Case Else
                    If MySupport.DetectPath Is Nothing Then MySupport.DetectPath = New DetectionPath
                    Return MySupport.DetectPath
            End Select
        End Function

        ''' <summary>
        ''' Returns the tieback's free-length area A and steel modulus E from Project3D, scaled by
        ''' ConvDX squared. E is divided by ConvDX squared when the unit system is 1 or the diameter
        ''' unit is mm, and multiplied by ConvE otherwise.
        ''' </summary>
        Public Sub GetTiebackEAFEM3D(ByRef A As Double, ByRef E As Double)
            A = Project3D.Tiebacks(SectionIndex).Afree * (Project3D.GeneralInfo.ConvDX ^ 2)
            Dim idx As Integer = Project3D.Tiebacks(SectionIndex).RebarMatIndex
            If Project3D.GeneralInfo.UnitSystem = 1 Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
                E = Project3D.RebarSteel(idx).E / (Project3D.GeneralInfo.ConvDX ^ 2)
            Else
                E = Project3D.RebarSteel(idx).E * (Project3D.GeneralInfo.ConvE)
            End If

        End Sub
        ''' <summary>
        ''' Returns the area, modulus and moment of inertia for the grouted length, in concrete
        ''' terms.
        ''' </summary>
        Public Sub GetTiebackEAgroutFEM3D(ByRef A As Double, ByRef E As Double, ByRef I As Double)
            Dim MyT As MOD_Tiebacks.Tieback = Project3D.Tiebacks(SectionIndex)
            ' Modular ratio that turns the steel area into an equivalent concrete area.
            Dim F As Double = MyT.Efree / Project3D.Concrete(MyT.ConcMatIndex).E
            ' Grout circle minus steel, plus scaled steel. Dfix 0.15, Afree 0.001 and F 7 give
            ' 0.01767 - 0.001 + 0.007 = 0.02367, before scaling by ConvDX squared.
            A = ((Math.PI * MyT.Dfix ^ 2 / 4 - MyT.Afree) + F * MyT.Afree) * (Project3D.GeneralInfo.ConvDX ^ 2)
            If Project3D.GeneralInfo.UnitSystem = 1 Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
                E = Project3D.Concrete(MyT.ConcMatIndex).E / (Project3D.GeneralInfo.ConvDX ^ 2)
            Else
                E = Project3D.Concrete(MyT.ConcMatIndex).E * (Project3D.GeneralInfo.ConvE)
            End If
            ' Full solid circle of diameter Dfix: pi*D^4/64 after converting D.
            I = Math.PI * (MyT.Dfix * Project3D.GeneralInfo.ConvDX) ^ 4 / 64
        End Sub

        ''' <summary>
        ''' Returns the first element with an exactly matching Tag (case-sensitive), or Nothing.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef ST3 As List(Of SupportElement), ByRef ValTag As String) As SupportElement
            For Each s2 As SupportElement In ST3
                If s2.Tag = ValTag Then Return s2
            Next
            Return Nothing
        End Function
        Public Shared Function ReturnIndexFromTag(ByRef ST3 As List(Of SupportElement), ByRef ValTag As String) As Integer
            Dim N1 As Integer = -1
            For Each s2 As SupportElement In ST3
                N1 += 1
                If s2.Tag = ValTag Then Return N1
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Multiplies the stage's axial, shear and moment results by StandardFactor. Piles also
        ''' scale this element's FEMres and the helical results. The support's arrays are indexed
        ''' directly, so MyN must exist there.
        ''' </summary>
        Public Sub AmplifyMomentShearAxialResults(ByVal MyN As Integer, ByVal StandardFactor As Double)
            Select Case Type
                Case Type_Pile
                    If MySupport IsNot Nothing Then
                        MySupport.Fx(MyN) *= StandardFactor
                        MySupport.VL(MyN) *= StandardFactor
                        MySupport.VR(MyN) *= StandardFactor
                        MySupport.ML(MyN) *= StandardFactor
                        MySupport.MR(MyN) *= StandardFactor
                        MySupport.M(MyN) *= StandardFactor

                        ' Per-stage FEM result scaling swallows errors such as a missing stage
                        ' entry.
                        If MySupport.FEMres IsNot Nothing Then
                            Try
                                MySupport.FEMres(MyN).MultMomentsShears(StandardFactor)
                            Catch ex As Exception
                            End Try
                        End If

                        ' Only piles scale the element-level FEMres array.
                        If FEMres IsNot Nothing Then
                            Try
                                FEMres(MyN).MultMomentsShears(StandardFactor)
                            Catch ex As Exception
                            End Try
                        End If

                    End If
                    ' The helical results scale their own stored values for that stage.
                    If MyRes IsNot Nothing Then MyRes.AmplifyResults(MyN, StandardFactor)

                Case Else
                    If MySupport IsNot Nothing Then
                        MySupport.Fx(MyN) *= StandardFactor
                        MySupport.VL(MyN) *= StandardFactor
                        MySupport.VR(MyN) *= StandardFactor
                        MySupport.ML(MyN) *= StandardFactor
                        MySupport.MR(MyN) *= StandardFactor
                        MySupport.M(MyN) *= StandardFactor

                        If MySupport.FEMres IsNot Nothing Then
                            Try
                                MySupport.FEMres(MyN).MultMomentsShears(StandardFactor)
                            Catch ex As Exception
                            End Try
                        End If

                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Clears an element-to-element connection type to None when its tag no longer finds an
        ''' element in DS. The tag itself is kept.
        ''' </summary>
        Public Sub CheckConnections2D(ByRef DS As MOD_DesignSectionClass.DesignSection)
            Select Case Me.ConnectionTypeStart
                Case CONNECTION_ELEMENT_SLAB.SUP_Elem
                    Dim se As MOD_SupportElement.SupportElement
                    se = MOD_SupportElement.SupportElement.ReturnFromTag(DS.SupportElements, Me.ConnectStartItemTag)
                    If se Is Nothing Then
                        Me.ConnectionTypeStart = CONNECTION_ELEMENT_SLAB.None
                    End If
            End Select
            Select Case Me.ConnectionTypeEnd
                Case CONNECTION_ELEMENT_SLAB.SUP_Elem
                    Dim se As MOD_SupportElement.SupportElement
                    se = MOD_SupportElement.SupportElement.ReturnFromTag(DS.SupportElements, Me.ConnectEndItemTag)
                    If se Is Nothing Then
                        Me.ConnectionTypeEnd = CONNECTION_ELEMENT_SLAB.None
                    End If
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' Per-stage settings of one element: whether it is active, whether it is prestressed, and the
    ''' prestress value.
    ''' </summary>
    Public Class SupportElementStageParameters
        Public IsActive As Boolean
        Public IsPrestressed As Boolean
        Public Prestress As Double
        ''' <summary>
        ''' Booleans are written as text by implicit conversion and read back by ReadFromXML the
        ''' same way.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)
            x.WriteStartElement("SupportElementStageParameters")
            x.WriteAttributeString("ID", ID)
            x.WriteElementString("IsActive", IsActive)
            x.WriteElementString("IsPrestressed", IsPrestressed)
            x.WriteElementString("Prestress", Prestress)
            x.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Missing child elements leave the corresponding fields at their defaults.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x1 As System.Xml.XmlNodeList)
            For Each xmlnode As Xml.XmlNode In x1
                Select Case xmlnode.LocalName
                    Case "IsActive"
                        IsActive = xmlnode.InnerText
                    Case "IsPrestressed"
                        IsPrestressed = xmlnode.InnerText
                    Case "Prestress"
                        Prestress = xmlnode.InnerText

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Copies all three values into an existing instance; CopyStage and InsertStage rely on
        ''' this.
        ''' </summary>
        Public Sub CopyTo(ByRef S As SupportElementStageParameters)
            S.IsPrestressed = IsPrestressed
            S.IsActive = IsActive
            S.Prestress = Prestress
        End Sub
    End Class
    ''' <summary>
    ''' Records one attachment of a 3D element: the item type and tag it is attached to, a position
    ''' along the element, and a TYPE that selects the stiffness values returned below.
    ''' </summary>
    Public Class ElementConnector
        Public PositionAlongElement As Double
        ''' <summary>
        ''' Compared against CONNECTION_ELEMENT_3D values by ReturnName and CheckCoordinates3D.
        ''' </summary>
        Public ConnectedItemType As Integer
        Public ConnectionItemTag As String
        ''' <summary>
        ''' Selects the stiffness triples: 0 and 1 return 900000 for translation, and 0 returns 0.5
        ''' for rotation while 1 returns 900000.
        ''' </summary>
        Public TYPE As Integer = 0
        ''' <summary>
        ''' Returns Nothing for Nothing, otherwise a new list of cloned connectors.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of ElementConnector)) As List(Of ElementConnector)
            If L Is Nothing Then Return Nothing
            Dim LR As New List(Of ElementConnector)
            For Each L1 As ElementConnector In L
                LR.Add(L1.Clone)
            Next
            Return LR
        End Function
        Public Function Clone() As ElementConnector
            Clone = New ElementConnector
            Clone.PositionAlongElement = PositionAlongElement
            Clone.ConnectedItemType = ConnectedItemType
            Clone.ConnectionItemTag = ConnectionItemTag
            Clone.TYPE = TYPE
        End Function

        ''' <summary>
        ''' The wrapper's ID attribute holds the count; the children carry their zero-based
        ''' positions.
        ''' </summary>
        Public Shared Sub WriteListXML(ByRef x As System.Xml.XmlWriter, ByRef SP As List(Of ElementConnector), Optional ByVal GENNAME As String = "ElementConnector")
            x.WriteStartElement(GENNAME)

            x.WriteAttributeString("ID", CStr(SP.Count))
            Dim [iN] As Integer = -1
            For Each Spp As ElementConnector In SP
                [iN] += 1
                Spp.WriteToXML(x, [iN])
            Next
            x.WriteEndElement()
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("ElementConnector")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("PositionAlongElement", PositionAlongElement)
            w.WriteElementString("ConnectedItemType", ConnectedItemType)
            w.WriteElementString("ConnectionItemTag", ConnectionItemTag)
            w.WriteElementString("TYPE", TYPE)
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each xmlnode As Xml.XmlNode In wn
                Select Case xmlnode.LocalName
                    Case "PositionAlongElement"
                        PositionAlongElement = xmlnode.InnerText
                    Case "ConnectedItemType"
                        ConnectedItemType = xmlnode.InnerText
                    Case "ConnectionItemTag"
                        ConnectionItemTag = xmlnode.InnerText
                    Case "TYPE"
                        TYPE = xmlnode.InnerText
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Appends to L without clearing it, and creates L when it is Nothing; L is ByRef so the
        ''' caller sees the new list.
        ''' </summary>
        Public Shared Sub ReadXMLList(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of ElementConnector))
            If L Is Nothing Then L = New List(Of ElementConnector)
            For Each xmlnode As Xml.XmlNode In wn
                Select Case xmlnode.LocalName
                    Case "ElementConnector"
                        Dim ND As New ElementConnector
                        ND.ReadXML(xmlnode.ChildNodes)
                        L.Add(ND)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' TYPE 0 or 1 gives 900000 on every axis. TYPE 2 and any other value return the components
        ''' of a new NODE as they are.
        ''' </summary>
        Public Function ReturnKxKyKz() As NODE
            Dim P As New NODE(False)
            Select Case TYPE
                Case 0, 1
                    P.X = 900000.0R
                    P.Y = 900000.0R
                    P.Z = 900000.0R
                Case 2
            End Select
            Return P
        End Function
        ''' <summary>
        ''' TYPE 0 gives 0.5 on every axis and TYPE 1 gives 900000. Other values leave a new NODE's
        ''' components as they are.
        ''' </summary>
        Public Function ReturnRotationKxKyKz() As NODE
            Dim P As New NODE(False)
            Select Case TYPE
                Case 0
                    P.X = 0.5R
                    P.Y = 0.5R
                    P.Z = 0.5R
                Case 1
                    P.X = 900000.0R
                    P.Y = 900000.0R
                    P.Z = 900000.0R
                Case 2
            End Select
            Return P
        End Function
        ''' <summary>
        ''' Builds a label from the connected item's kind and name. When the tag no longer resolves
        ''' only the prefix is returned, and unhandled types return "Not defined".
        ''' </summary>
        Public Function ReturnName(ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
            Dim Prefix As String = "Not defined"
            Select Case Me.ConnectedItemType
                ' Nothing for an Integer is 0, so a ConnectedItemType of 0 also counts as
                ' undefined.
                Case Nothing, -1
                    Return "Not defined"
                Case CONNECTION_ELEMENT_3D.Strut3D
                    Prefix = "3D strut: "
                    Dim ST As Strut3DD = Strut3DD.ReturnFromTag(P3.Struts3D, Me.ConnectionItemTag)
                    If ST IsNot Nothing Then Prefix &= ST.Name
                Case CONNECTION_ELEMENT_3D.Slab3D
                    Prefix = "3D slab: "
                    Dim ST As Slab3D = Slab3D.ReturnFromTag(P3.Slabs3D, Me.ConnectionItemTag)
                    If ST IsNot Nothing Then Prefix &= ST.Name
            End Select
            Return Prefix

        End Function
        ''' <summary>
        ''' With the default TYPE_TO_MATCH of -1 only the tag is compared; otherwise both the tag
        ''' and the item type must match.
        ''' </summary>
        Public Function IsConnectedToItem(ByRef TAG_TO_MATCH As String, Optional ByRef TYPE_TO_MATCH As Integer = -1) As Boolean
            If TYPE_TO_MATCH < 0 Then
                If TAG_TO_MATCH = Me.ConnectionItemTag Then
                    Return True
                End If
            Else
                If TAG_TO_MATCH = Me.ConnectionItemTag And TYPE_TO_MATCH = Me.ConnectedItemType Then
                    Return True
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the index of the first matching connector, or -1 for no match or a Nothing list.
        ''' </summary>
        Public Shared Function IsConnectedToIndex(ByRef L As List(Of ElementConnector), ByRef TAG_TO_MATCH As String, Optional ByRef TYPE_TO_MATCH As Integer = -1) As Integer
            If L Is Nothing Then Return -1
            For i As Integer = 0 To L.Count - 1
                If L(i).IsConnectedToItem(TAG_TO_MATCH, TYPE_TO_MATCH) Then Return i
            Next
            Return -1
        End Function
    End Class
End Module
End Namespace
