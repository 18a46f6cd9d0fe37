' Holds a reinforced concrete slab: it reads the slab's fields, moments, shears and outline points
' from XML, and scales and draws a side view with its reinforcement bars. It also builds one
' detailed concrete section per slab section and fills a string table of long bars for a grid.
' ReadSlabXML must run first, because the drawing code and Generate_DetailedSections_Slabs use the
' Points, Lx/Ly, Sec_Index and Sections it fills. SetScaleAndInfoSideView returns the
' pixels-per-unit scale and sets the MyG world bounds. DrawSideView_Slab then uses both, mapping x
' to Xo + (x - Left)*SCL and y to Yo + (Top - y)*SCL, so world y grows upward on screen.
' GenerateLongBarGrid clears the grid, has PopulateLongBarTable fill the table, then loads the
' grid from it.
Imports System.Xml
Imports DeepExLinkCsharp
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Module MOD_RC_Slab
    Partial Class Slab_RC
        Public Type As Integer                ' 1: slab 2x2  2:slab 2xN
        Public Lx As Double                   ' x Width of a 2x2 slab
        Public Ly As Double                   ' y Width of a 2x2 slab
        Public Sec_Index As Integer           'section index
        Public Name_Elem As String            'name of the slab
        Public Node_index1 As Integer
        Public Node_index2 As Integer
        Public Node_index3 As Integer
        Public Node_index4 As Integer
        Public Loads_Defined_Slab As Boolean ' =true if loads are defined
        Public X_Edges As Integer
        Public Y_Edges As Integer
        Public MainDirection As Integer
        ''' <summary>
        ''' One Slab_Section per detailed section; Generate_DetailedSections_Slabs resizes DetailSec
        ''' to the same upper bound and fills index by index, so both arrays stay paired.
        ''' </summary>
        Public Sections() As Slab_Section
        Public DetailSec() As ConcreteDetailedSection   'detailsection
        Public Mx() As Double  'left / center/ right momentum along x  (for a 3xN slab ) for 2xN slabs only Mx(0) is important
        Public Myy() As Double ' left/center/right momentum along y
        Public Vx() As Double ' shear along x left center right (for a 3 xdirection)
        Public Vy() As Double  'shear along y left center right
        ''' <summary>
        ''' Each entry carries a Group, an Is_X_direction flag, an Is_Extra flag and its own Points.
        ''' The drawing and table code both work per group and use only the first entry found in
        ''' each group.
        ''' </summary>
        Public Slab_Reinf() As Slab_Reinforcement 'description of the rebar placed on the slabs
        ''' <summary>
        ''' Matches each child element by name and converts its InnerText by implicit conversion.
        ''' Under On Error Resume Next, a bad number or an array index out of range just skips that
        ''' assignment and reading goes on. Mx, Vx, Myy and Vy are written at indexes 0 to 2, so
        ''' those arrays need at least three slots before this call.
        ''' </summary>
        Public Sub ReadSlabXML(ByRef xL As XmlNode)
            Dim myV As XmlNode
            Dim kk, N As Integer
            On Error Resume Next
            ' The inner point loop runs for every child element with the current N. N is 0 until
            ' N_points is read, so X_Point_, Y_Point_ and Z_Point_ elements are only picked up
            ' when they come after N_points.
            For Each myV In xL.ChildNodes
                Select Case myV.LocalName
                    Case "Slab_Name"
                        Me.Name_Elem = myV.InnerText
                    Case "Type"
                        Me.Type = myV.InnerText
                    Case "Lx"
                        Me.Lx = myV.InnerText
                    Case "Ly"
                        Me.Ly = myV.InnerText
                    Case "Section_index"
                        Me.Sec_Index = myV.InnerText
                    Case "Loads_Defined_Slab"
                        Me.Loads_Defined_Slab = myV.InnerText
                    Case "Node_index1"
                        Me.Node_index1 = myV.InnerText
                    Case "Node_index2"
                        Me.Node_index2 = myV.InnerText
                    Case "Node_index3"
                        Me.Node_index3 = myV.InnerText
                    Case "Node_index4"
                        Me.Node_index4 = myV.InnerText
                    Case "X_Edges"
                        Me.X_Edges = myV.InnerText
                    Case "Y_Edges"
                        Me.Y_Edges = myV.InnerText
                    Case "MainDirection"
                        Me.MainDirection = myV.InnerText
                    Case "Is_Calculated"
                        Me.IsCalculated = myV.InnerText
                    Case "Left_moment_x"
                        Me.Mx(0) = myV.InnerText
                    Case "Center_moment_x"
                        Me.Mx(1) = myV.InnerText
                    Case "Right_moment_x"
                        Me.Mx(2) = myV.InnerText
                    Case "Left_shear_x"
                        Me.Vx(0) = myV.InnerText
                    Case "Center_shear_x"
                        Me.Vx(1) = myV.InnerText
                    Case "Right_shear_x"
                        Me.Vx(2) = myV.InnerText
                    Case "Left_moment_y"
                        Me.Myy(0) = myV.InnerText
                    Case "Center_moment_y"
                        Me.Myy(1) = myV.InnerText
                    Case "Right_moment_y"
                        Me.Myy(2) = myV.InnerText
                    Case "Left_shear_y"
                        Me.Vy(0) = myV.InnerText
                    Case "Center_shear_y"
                        Me.Vy(1) = myV.InnerText
                    Case "Right_shear_y"
                        Me.Vy(2) = myV.InnerText
                    Case "N_points"
                        N = myV.InnerText
                        ' N_points is an upper bound, not a count: N_points = 3 gives
                        ' Points(0..3), four fresh Node3D objects. A later X_Point_2 then sets
                        ' Points(2).X.
                        ReDim Me.Points(N)
                        For kk = 0 To N
                            Me.Points(kk) = New Node3D
                        Next kk

                    Case Else
                End Select
                For kk = 0 To N
                    Select Case myV.LocalName
                        Case "X_Point_" & kk
                            Me.Points(kk).X = myV.InnerText
                        Case "Y_Point_" & kk
                            Me.Points(kk).Y = myV.InnerText
                        Case "Z_Point_" & kk
                            Me.Points(kk).Z = myV.InnerText
                        Case Else
                    End Select
                Next kk
            Next

        End Sub

        ''' <summary>
        ''' Fits Lx by Ly into the pixel box left after the origin and a margin on each side. For
        ''' Width 500, Xo 20, Offset 10 and Lx 4, DX = 460/4 = 115. For Height 400, Yo 20 and Ly 3,
        ''' DY = 360/3 = 120. The smaller value, 115, is the scale, so the whole slab fits both
        ''' ways.
        ''' </summary>
        Public Function SetScaleAndInfoSideView(ByRef Width As Integer, ByRef Height As Integer, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Integer, ByRef MyG As ProjectInformation) As Double
            Dim DX, DY, SCL As Double
            DX = Width - Xo - Offset * 2
            DY = Height - Yo - Offset * 2
            DX /= Me.Lx : DY /= Me.Ly : SCL = Math.Min(DY, DX)

            ' The world bounds are set so that world point (Left, Top) lands at pixel (Xo, Yo).
            ' Top = Ly + Offset/SCL puts the slab's top edge Offset pixels below Yo, and Left =
            ' -Offset/SCL puts x = 0 Offset pixels right of Xo.
            MyG.Top = Me.Ly + Offset / SCL
            MyG.Left = -Offset / SCL
            MyG.Bottom = MyG.Top - (Height - Yo) / SCL
            MyG.Right = MyG.Left + (Width + Xo) / SCL
            SetScaleAndInfoSideView = SCL
        End Function

        ''' <summary>
        ''' Maps the bar elevation range onto Wpixel pixels: Wpixel 300 with Zmax 0.5 and Zmin -0.1
        ''' gives 300/0.6 = 500. An empty range (Zmax = Zmin) falls back to 1 rather than dividing
        ''' by zero.
        ''' </summary>
        Public Function SetReinforcementSlab_Scale(ByRef Wpixel As Integer, ByRef Zmax As Double, ByRef Zmin As Double) As Double


            Dim SCL As Double = 1
            If Zmax - Zmin = 0 Then
                SCL = 1
            Else
                SCL = Wpixel / (Zmax - Zmin)
            End If

            SetReinforcementSlab_Scale = SCL
        End Function


        Public Sub DrawSideView_Slab(ByRef g As System.Drawing.Graphics, ByRef SCL As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As ProjectInformation, ByRef OptPlotShearPos As Boolean, ByRef OptPlotLongBars As Boolean)
            Dim X1, Y1, X2, Y2 As Integer
            Dim myF, MySCL As Double
            Dim kSEC As Integer = 0
            Dim kEL, k, kk, ng As Integer
            Dim NumBars As Double
            Dim NumSpacing As Double
            Dim LABEL As String
            Dim ZMAX As Double = 0
            Dim ZMin As Double = 0
            Dim GroupIndex_X() As Integer
            Dim GroupIndex_Y() As Integer
            Dim kX As Integer = -1
            Dim kY As Integer = -1
            Dim NGx As Integer = -1
            Dim NGy As Integer = -1
            Dim MyRED As New Pen(Color.Black)
            Dim jjj As Integer = 1
            Dim MyFont12 As New Font("Times New Roman", 11, FontStyle.Regular)

            ' Pass_Points is called before Points is read below.
            Call Pass_Points()

            X1 = Xo + (Me.Points(0).X - MyG.Left) * SCL
            Y1 = Yo + (MyG.Top - Me.Points(0).Y) * SCL

            Dim PMY As New Drawing2D.GraphicsPath
            ' Joins the points in array order and closes the path back to Points(0), so the
            ' outline is drawn as one filled polygon.
            For k = 1 To Points.GetUpperBound(0)
                X2 = Xo + (Me.Points(k).X - MyG.Left) * SCL
                Y2 = Yo + (MyG.Top - Me.Points(k).Y) * SCL
                PMY.AddLine(X1, Y1, X2, Y2)
                X1 = X2 : Y1 = Y2
            Next

            PMY.CloseFigure()
            MySCL = SCL
            g.FillPath(Brushes.LightGray, PMY)
            g.DrawPath(Pens.DarkGray, PMY)
            ' The Lx dimension runs from Points(3) to Points(2) and the Ly dimension from
            ' Points(0) to Points(3), so the outline needs at least four points in that corner
            ' order.
            X1 = Xo + (Me.Points(3).X - MyG.Left) * SCL
            Y1 = Yo + (MyG.Top - Me.Points(3).Y) * SCL
            X2 = Xo + (Me.Points(2).X - MyG.Left) * SCL
            Y2 = Yo + (MyG.Top - Me.Points(2).Y) * SCL
            DrawDimension(g, X1, Y1, X2, Y2, 10, -10, Math.Round(Me.Lx, 3) & " " & MyG.UnitL, Color.Black, MOD_DrawDeepEX2D.MyFontMedium)
            X1 = Xo + (Me.Points(0).X - MyG.Left) * SCL
            Y1 = Yo + (MyG.Top - Me.Points(0).Y) * SCL
            X2 = Xo + (Me.Points(3).X - MyG.Left) * SCL
            Y2 = Yo + (MyG.Top - Me.Points(3).Y) * SCL
            DrawDimension(g, X1, Y1, X2, Y2, 10, -10, Math.Round(Me.Ly, 3) & " " & MyG.UnitL, Color.Black, MOD_DrawDeepEX2D.MyFontMedium)

            Call CreateGroupArrays(Slab_Reinf, GroupIndex_X, GroupIndex_Y)

            Dim OffsetZ As Integer
            Dim elev_Ss_left, Elev_Cg_left As Integer
            Dim LabelNORMAL As String
            ' CreateGroupArrays has already run with Slab_Reinf. The drawing only stops here,
            ' after the outline and dimensions are done.
            If Slab_Reinf Is Nothing Then Exit Sub
            NGy = Slab_Reinf.GetUpperBound(0)
            ' ZMAX and ZMin start at 0, so the elevation range found over all bar points always
            ' includes 0. ZMin is the baseline for the label offsets below.
            For kk = 0 To NGy
                For ng = 0 To Slab_Reinf(kk).Points.GetUpperBound(0)
                    ZMAX = Math.Max(Slab_Reinf(kk).Points(ng).Z, ZMAX)
                    ZMin = Math.Min(Slab_Reinf(kk).Points(ng).Z, ZMin)
                Next
            Next
            If Slab_Reinf Is Nothing Then Exit Sub
            Dim DescriptionOffset As Integer = 20

            NGy = Slab_Reinf.GetUpperBound(0)
            OffsetZ = 0

            ' X direction groups are drawn with OffsetZ passed as a vertical shift (negated). For
            ' each group, only the first X direction bar whose Group matches is drawn, because of
            ' Exit For.
            If GroupIndex_X IsNot Nothing Then
                kX = GroupIndex_X.GetUpperBound(0)
                For jjj = 0 To kX
                    For kk = 0 To NGy
                        If Slab_Reinf(kk).Group = GroupIndex_X(jjj) And Slab_Reinf(kk).Is_X_direction Then
                            LabelNORMAL = Slab_Reinf(kk).R.Name & "/" & Slab_Reinf(kk).Distanse
                            If Slab_Reinf(kk).Is_Extra Then
                                ' An extra bar is pushed a further two section depths, converted
                                ' to pixels, away from the previous bar so the two don't overlap.
                                OffsetZ = OffsetZ + 2 * Sections(0).d * MySCL * MyG.ConvDX
                            Else
                                kk = kk
                            End If


                            Call DrawSlabReinforcementLine(g, Slab_Reinf(kk), Xo, Yo, MyG, SCL, MySCL, 0, -OffsetZ, -1, MyRED, True, False, True, LabelNORMAL)
                            OffsetZ = 0
                            For ng = 0 To Slab_Reinf(kk).Points.GetUpperBound(0)
                                ' After drawing, OffsetZ becomes the highest pixel height of this
                                ' bar's points above ZMin, but never less than DescriptionOffset
                                ' (20). It carries into the next group as its starting shift.
                                OffsetZ = Math.Max(((Slab_Reinf(kk).Points(ng).Z - ZMin) * MySCL * MyG.ConvDX), OffsetZ)
                            Next
                            OffsetZ = Math.Max(OffsetZ, DescriptionOffset)
                            Exit For
                        End If
                    Next
                Next
            End If
            ' Y direction groups pass OffsetZ as a horizontal shift instead. Each group starts
            ' from one section depth in pixels, and an extra bar adds two more depths.
            If GroupIndex_Y IsNot Nothing Then
                kY = GroupIndex_Y.GetUpperBound(0)
                For jjj = 0 To kY
                    OffsetZ = Sections(0).d * MySCL * MyG.ConvDX
                    For kk = 0 To NGy
                        If Slab_Reinf(kk).Group = GroupIndex_Y(jjj) And Not Slab_Reinf(kk).Is_X_direction Then
                            LabelNORMAL = Slab_Reinf(kk).R.Name & "/" & Slab_Reinf(kk).Distanse
                            If Slab_Reinf(kk).Is_Extra Then
                                OffsetZ = OffsetZ + Sections(0).d * MySCL * 2 * MyG.ConvDX
                            Else
                                kk = kk
                            End If
                            Call DrawSlabReinforcementLine(g, Slab_Reinf(kk), Xo, Yo, MyG, SCL, MySCL, OffsetZ, 0, -1, MyRED, True, True, False, LabelNORMAL)
                            OffsetZ = Sections(0).d * MySCL * MyG.ConvDX
                            For ng = 0 To Slab_Reinf(kk).Points.GetUpperBound(0)
                                OffsetZ = Math.Max(((Slab_Reinf(kk).Points(ng).Z - ZMin) * MySCL), OffsetZ)
                            Next
                            OffsetZ = Math.Max(OffsetZ, DescriptionOffset)
                            Exit For
                        End If
                    Next
                Next
            End If

        End Sub

        ''' <summary>
        ''' Builds a DX by DY rectangle centred on the origin, with corners in order top-left,
        ''' top-right, bottom-right, bottom-left. It hands the rectangle to a new classPolygonSlice
        ''' stored in MyPoly, using the smaller side as the size argument. For DX 2 and DY 0.3, the
        ''' corners are (±1, ±0.15) and the size is 0.3.
        ''' </summary>
        Public Sub SetFromRectangle_Slab(ByRef S As Slab_Section, ByRef DY As Double, ByRef DX As Double, ByRef OptSetReinforcement As Boolean, ByRef OptReSlice As Boolean)
            Dim HX, HY, MySIZE As Double
            Dim k As Integer
            Dim PX(), PY() As Double
            Dim Nxb As Integer
            HX = DX / 2 : HY = DY / 2 : MySIZE = 2 * Math.Min(HX, HY)
            ReDim PX(3) : ReDim PY(3)
            PX(0) = -HX : PX(1) = HX : PX(2) = HX : PX(3) = -HX
            PY(0) = HY : PY(1) = HY : PY(2) = -HY : PY(3) = -HY

            Nxb = PX.GetUpperBound(0)

            MyPoly = New classPolygonSlice(PX, PY, 0, MySIZE, OptReSlice)

            If OptSetReinforcement Then

            End If

        End Sub

        ''' <summary>
        ''' Every section gets its design strengths and material indexes from the single table entry
        ''' MySEC(Sec_Index), so all sections of one slab share one concrete and one rebar. Only the
        ''' geometry of Me.Sections differs between them.
        ''' </summary>
        Public Sub Generate_DetailedSections_Slabs(ByRef MySEC() As Slab_Section, ByRef Typ As Integer, ByRef OptReslice As Boolean, ByRef RCS As RCsolver, ByRef CurrentConcreteCode As Integer, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyI As ProjectInformation)

            Dim hh As Integer = Me.Sections.GetUpperBound(0)
            ReDim Me.DetailSec(hh)
            Dim L As New PointLoading
            Dim DetailIndex
            ' kt is worked out once from the project info and the current concrete code. It is
            ' then reused for every section's Fcd.
            Dim kt As Double = RCS.Return_kt(MyI, ConcreteCodes(CurrentConcreteCode))   '' no time factor for now
            For indexS = 0 To hh
                Me.DetailSec(indexS) = New ConcreteDetailedSection
                ' Fcd and Fyd are written into the slab's own section before SetFromSlabSection
                ' reads that section. The detailed section therefore sees the design values for
                ' the current code.
                Me.Sections(indexS).Fcd = RCS.Return_Fcd(MySEC(Sec_Index).Fc, ConcreteCodes(CurrentConcreteCode).gConc, ConcreteCodes(CurrentConcreteCode).acc, kt)
                Me.Sections(indexS).Fyd = RCS.Return_Fyd(ConcreteCodes(CurrentConcreteCode), MySEC(Sec_Index).Fy, ConcreteCodes(CurrentConcreteCode).gSteel, MyI)
                Me.Sections(indexS).ConcMatIndex = MySEC(Sec_Index).ConcMatIndex
                Me.Sections(indexS).RebarMatIndex = MySEC(Sec_Index).RebarMatIndex
                Me.Sections(indexS).Type = MySEC(Sec_Index).Type
                Me.DetailSec(indexS).SetFromSlabSection(Me.Sections(indexS), Me.DetailSec(indexS).Incline, True, OptReslice, True, DetailIndex, RCS.GeneralMode, MREB, MCONC, MyI)
            Next
        End Sub


        ''' <summary>
        ''' Under On Error Resume Next, a failure while building the table or the grid leaves the
        ''' grid with whatever rows were added up to that point.
        ''' </summary>
        Public Sub GenerateLongBarGrid(ByRef D As DataGridView, ByRef RCS As RCsolver)
            Dim S(,) As String
            On Error Resume Next
            D.Rows.Clear()
            PopulateLongBarTable(S, Slab_Reinf, True, RCS)
            GenerateGridFromStringNoRowHeader(D, S, True)
        End Sub
        ''' <summary>
        ''' Fills s as 5 columns (set number, description, bar count, bar name, length in mm) by
        ''' rows, with one row per bar group. X groups come first in IndexGroupX order, then Y
        ''' groups. If L is Nothing, s is left as passed in.
        ''' </summary>
        Public Sub PopulateLongBarTable(ByRef s(,) As String, ByRef L() As Slab_Reinforcement, optAddHeaders As Boolean, ByRef RCS As RCsolver)
            Dim NOLB As Integer = If(L Is Nothing, -1, L.GetUpperBound(0))
            Dim CurrentRow As Integer = -1
            Dim kk, i As Integer
            Dim kXe As Integer = -1
            Dim kYe As Integer = -1
            Dim kXi As Integer
            Dim kYi As Integer
            Dim k As Integer = -1
            Dim kx As Integer = -1
            Dim SL As Integer

            Dim IndexGroupX() As Integer
            Dim IndexGroupY() As Integer
            Dim NIx() As Integer
            Dim NIy() As Integer
            If L IsNot Nothing Then
                CreateGroupArrays(L, IndexGroupX, IndexGroupY)
                CreatNumberOfIdenticalBarsArray(L, NIx, NIy)
                ' Starts with a single row, 0, which holds the headers when optAddHeaders is set.
                ' The array is then grown with ReDim Preserve, which may only change the last
                ' dimension, so rows are the second index.
                ReDim s(4, 0)

                If optAddHeaders Then
                    s(0, 0) = "Set"
                    s(1, 0) = "Description"
                    s(2, 0) = "No. Bars"
                    s(3, 0) = "Bar"
                    s(4, 0) = "Length (mm)"
                End If
                If IndexGroupX IsNot Nothing And NIx IsNot Nothing Then
                    kXe = IndexGroupX.GetUpperBound(0)   ' number of sets of 1rebars along X
                    ReDim Preserve s(4, kXe)

                    ' X sets take rows 0 to kXe. Each row comes from the first bar in L with that
                    ' group, and its count comes from NIx at the same position as the group index.
                    For kXi = 0 To kXe
                        CurrentRow = kXi
                        For i = 0 To NOLB
                            If L(i).Group = IndexGroupX(kXi) Then
                                s(0, CurrentRow) = CurrentRow + 1
                                s(1, CurrentRow) = SlabReinforcementDescritions(L(i).Group)
                                s(2, CurrentRow) = NIx(kXi)
                                s(3, CurrentRow) = L(i).R.Name
                                ' L is in metres and is shown in whole millimetres: 3.2456 becomes
                                ' 3246.
                                s(4, CurrentRow) = Math.Round(L(i).L * 1000, 0)
                                Exit For
                            End If
                        Next
                    Next
                End If
                If IndexGroupY IsNot Nothing And NIy IsNot Nothing Then
                    kYe = IndexGroupY.GetUpperBound(0)   'number of rebars along y is a bit more complicated
                    ' The last row index is kXe + kYe + 1 when there are X rows. For example, kXe
                    ' = 2 and kYe = 1 gives k = 4, with Y rows at 3 and 4. With no X rows, kXe
                    ' stays -1 and CurrentRow stays -1, so the Y rows start at 0.
                    If kXe >= 0 Then k = kXe + kYe + 1 Else k = kYe   'treat the case both same bars on x and y 
                    ReDim Preserve s(4, k)
                    For kXi = 0 To kYe
                        ' CurrentRow goes on from where the X rows stopped, so Y sets are numbered
                        ' after the X sets in column 0.
                        CurrentRow = CurrentRow + 1
                        For i = 0 To NOLB
                            If L(i).Group = IndexGroupY(kXi) Then
                                s(0, CurrentRow) = CurrentRow + 1
                                s(1, CurrentRow) = SlabReinforcementDescritions(L(i).Group)
                                s(2, CurrentRow) = NIy(kXi)
                                s(3, CurrentRow) = L(i).R.Name
                                s(4, CurrentRow) = Math.Round(L(i).L * 1000, 0)
                                Exit For
                            End If
                        Next
                    Next
                End If

            End If
        End Sub

    End Class

End Module
End Namespace
