' Builds and filters a catalogue of steel bearing plates and draws a plate in plan, and manages
' the geometry, stage settings, result arrays, drawing and text storage of soil nail facings. For
' a facing, GenerateFromLine builds the reference line L, GenerateDrawingLine offsets it by the
' slab thickness into the outline Ldraw, and GenerateReinforcementLines offsets it by the covers
' into the rebar lines; Draw then paints all three. IsActive, IncludeInShearCap and CustomEL hold
' one entry per stage and are resized together by ResetStages, CopyStage, AddStage, InsertStage
' and DeleteStage. ResetResults sizes the result arrays by stage and by nail before results are
' written.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.Mod_Graphics
Imports DEEPEX2014.MOD_SLOPES
Imports DEEPEX2014.ModBorings
Imports Clipper2Lib
Imports Newtonsoft.Json
Imports DeepEx2
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class BearingPlate

        ''' <summary>
        ''' Appends a default set of plates to B without clearing it: 24 square plates (4
        ''' thicknesses x 6 sizes) and then 180 rectangular plates (5 thicknesses x 6 x 6 sizes).
        ''' The values are defined in unit system 1 and converted only when the project uses another
        ''' system.
        ''' </summary>
        Public Shared Sub SetDefaultUSplates(ByRef B As List(Of BearingPlate), ByRef MyI As ProjectInformation)
            Dim thick As New List(Of Double)
            Dim H1 As New List(Of Double)
            Dim B1 As New List(Of Double)
            ' Plates are gathered in a separate list so that only the new ones are unit-converted
            ' before being appended to B.
            Dim B11 As New List(Of BearingPlate)



            thick.Add(0.5)
            thick.Add(0.75)
            thick.Add(1)
            thick.Add(1.25)

            H1.Add(6)
            H1.Add(8)
            H1.Add(10)
            H1.Add(12)
            H1.Add(14)
            H1.Add(16)


            ' Square plates: each thickness is combined with each size in H1, and that size sets
            ' both Btop and B.
            BearingPlate.AddPlateRangeRect(B11, thick, H1)


            ' The same lists are cleared and refilled, so the square set must be generated before
            ' this point.
            thick.Clear()
            thick.Add(0.75)
            thick.Add(1)
            thick.Add(1.25)
            thick.Add(1.5)
            thick.Add(2)

            H1.Clear()
            H1.Add(18)
            H1.Add(24)
            H1.Add(30)
            H1.Add(36)
            H1.Add(42)
            H1.Add(48)

            B1.Clear()
            B1.Add(18)
            B1.Add(24)
            B1.Add(30)
            B1.Add(36)
            B1.Add(42)
            B1.Add(48)


            ' H1 is passed in AddPlateRange's B1 position and so sets Btop, while B1 here sets B.
            ' Both lists hold the same values, so every size pair is produced either way.
            BearingPlate.AddPlateRange(B11, thick, H1, B1)

            ' Converts from unit system 1 to the project system. ModifyUnits is called with the
            ' plate itself as its first argument.
            If MyI.UnitSystem <> 1 Then
                Dim C As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)

                For Each B8 In B11
                    B8.ModifyUnits(B8, C, True)
                Next

            End If

            B.AddRange(B11)

        End Sub

        ''' <summary>
        ''' Produces thickness x Btop x B combinations in nested order: thickness is the outer loop
        ''' and B the inner one, so the list order follows that nesting. The name is
        ''' PL&lt;Btop&gt;x&lt;B&gt;x&lt;t&gt;, e.g. PL18x24x0.75.
        ''' </summary>
        Public Shared Sub AddPlateRange(ByRef BPL As List(Of BearingPlate), ByRef thick1 As List(Of Double), ByRef B1 As List(Of Double), ByRef H1 As List(Of Double))
            Dim B4 As BearingPlate

            For Each T As Double In thick1
                For Each B11 As Double In B1
                    For Each Wf As Double In H1
                        ' ShapeType 1 marks the rectangular plates made here, in contrast to the
                        ' square ones of AddPlateRangeRect.
                        B4 = New BearingPlate(True)
                        B4.t1 = T
                        B4.Btop = B11
                        B4.B = Wf
                        B4.ShapeType = 1
                        B4.Name = "PL" & CStr(B11) & "x" & CStr(Wf) & "x" & CStr(T)
                        BPL.Add(B4)
                    Next
                Next

            Next
        End Sub
        ''' <summary>
        ''' Produces one square plate (Btop = B) for each thickness and size pair; with 4
        ''' thicknesses and 6 sizes this gives 24 plates, named e.g. PL6x6x0.5.
        ''' </summary>
        Public Shared Sub AddPlateRangeRect(ByRef BPL As List(Of BearingPlate), ByRef thick1 As List(Of Double), ByRef B1 As List(Of Double))
            Dim B4 As BearingPlate

            For Each T As Double In thick1
                For Each B11 As Double In B1
                    B4 = New BearingPlate(True)
                    B4.t1 = T
                    B4.Btop = B11
                    B4.B = B11
                    B4.ShapeType = 0
                    B4.Name = "PL" & CStr(B11) & "x" & CStr(B11) & "x" & CStr(T)
                    BPL.Add(B4)

                Next

            Next
        End Sub

        ''' <summary>
        ''' Draws the plate as a rectangle Btop wide and t1 deep. The shape is centred on the
        ''' origin, hangs below it, is rotated by ANGRAD about the origin and is then moved to NREF.
        ''' The figure is added to the caller's GRP, so fill and outline apply to every figure that
        ''' path already holds.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef NREF As NODE, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                        ByRef MyI As ProjectInformation, ByRef ANGRAD As Double, ByRef FillColor As Color, ByRef GRP As GraphicsPath)
            Dim PTG(3) As Point
            Dim P1 As New List(Of MOD_RC_Slab.Node3D)
            ' Half width in drawing units, e.g. Btop = 12 with ConvDX = 1 gives corners at x = -6
            ' and x = 6.
            Dim W As Double = Me.Btop * 0.5 * MyI.ConvDX
            Dim T As Double = Me.t1 * MyI.ConvDX
            P1.Add(New MOD_RC_Slab.Node3D With {.X = -W, .Y = 0})
            P1.Add(New MOD_RC_Slab.Node3D With {.X = W, .Y = 0})
            P1.Add(New MOD_RC_Slab.Node3D With {.X = W, .Y = -T})
            P1.Add(New MOD_RC_Slab.Node3D With {.X = -W, .Y = -T})
            ' Rotation must come before the move so that the plate turns about its own top-centre
            ' point rather than the drawing origin.
            Rotate_CoordinatesMult(P1, 0, 0, ANGRAD)
            MOD_RC_Slab.Node3D.MoveList(P1, NREF.X, NREF.Y, 0)

            For c = 0 To 3
                ' World-to-screen mapping. X is shifted by Xmin, and Y is measured down from Ymax
                ' because screen Y grows downward. Assigning the Double to an Integer rounds it to
                ' the nearest pixel.
                PTG(c).X = Xo + ((P1(c).X - MyG.Xmin) * MyG.ScaleX)
                PTG(c).Y = Yo + ((MyG.Ymax - P1(c).Y) * MyG.ScaleY)
            Next
            GRP.AddLines(PTG)
            GRP.CloseFigure()
            Using FillBrush As New SolidBrush(FillColor)
                g.FillPath(FillBrush, GRP)
            End Using
            g.DrawPath(Pens.Black, GRP)
        End Sub

        ''' <summary>
        ''' Returns the indexes into PL, not the plates themselves, of all plates inside the
        ''' inclusive limits. An empty PL, or no match, gives an empty list.
        ''' </summary>
        Public Shared Function ReturnListOfMatchingPlates(ByRef PL As List(Of BearingPlate),
                                                        ByRef Hmin As Double, ByRef Hmax As Double,
                                                        ByRef Lmin As Double, ByRef Lmax As Double,
                                                        ByRef tMin As Double, ByRef tMax As Double) As List(Of Integer)
            Dim List1 As New List(Of Integer)

            If PL.Count = 0 Then Return List1

            For i = 0 To PL.Count - 1

                If PL(i).PlateMatchesDimensionLimits(Hmin, Hmax, Lmin, Lmax, tMin, tMax) = True Then
                    List1.Add(i)
                End If
            Next

            Return List1
        End Function

        ''' <summary>
        ''' Lmin/Lmax limit Btop, Hmin/Hmax limit B and tMin/tMax limit t1. All bounds are
        ''' inclusive, so a plate with Btop = 18 passes Lmin = 18.
        ''' </summary>
        Public Function PlateMatchesDimensionLimits(ByRef Hmin As Double, ByRef Hmax As Double,
                                                    ByRef Lmin As Double, ByRef Lmax As Double,
                                                    ByRef tMin As Double, ByRef tMax As Double) As Boolean
            'determine if the plate dimesions match the limints given in input arguments
            If Me.Btop >= Lmin And Me.Btop <= Lmax Then

                If Me.B >= Hmin And Me.B <= Hmax Then

                    If Me.t1 >= tMin And Me.t1 <= tMax Then Return True
                End If
            End If
            Return False
        End Function
    End Class
    Partial Public Class SoilNailFacing

        Public Name As String

        Public SlabIndex As Integer
        ''' <summary>
        ''' Per-stage flag, indexed 0 to the stage upper bound; stages where it is False are drawn
        ''' grey and dashed, and their outline is not filled.
        ''' </summary>
        Public IsActive() As Boolean

        ''' <summary>
        ''' Reference line of the facing; Ldraw, RtopL and RbotL are all offsets built from its
        ''' points.
        ''' </summary>
        Public L As SurfaceLine
        Public Ldraw As SurfaceLine
        Public RtopL As SurfaceLine  'Cover line for top rebar
        Public RbotL As SurfaceLine  'Cover line for bottom rebar

        Public IncludeInShearCap() As Boolean
        ''' <summary>
        ''' When True, the thickness and cover offsets are negated, placing the slab on the other
        ''' side of L.
        ''' </summary>
        Public ReferenceRight As Boolean
        Public Type As Integer

        Public ActivationType As Integer       'Type of activation
        ' 0=  Level 1, include it
        ' 1=  Level 1+2, include it
        Public CustomEL() As Double 'Custom elevation of facing used for uplift calculation, equla to most recent ground elevation
        Public IsPermanent As Boolean

        'results
        Public MmaxXX() As Double       'In slab orientation
        Public MmaxYY() As Double
        Public VmaxXX() As Double
        Public VmaxYY() As Double

        'furthemore most result properties are calculated in local and then transfered to global coordiantes
        Public MmaxXXlocal As Double       'In slab orientation
        Public MmaxYYlocal As Double
        Public VmaxXXlocal As Double
        Public VmaxYYlocal As Double
        Public MmaxXXglobal As Double       'In slab orientation
        Public MmaxYYglobal As Double
        Public VmaxXXglobal As Double
        Public VmaxYYglobal As Double

        Public FS_STR() As Double    'result which stores the sliding safety factor for the facing component
        Public MyTopLoads() As BeamLoad 'loads from above
        Public MyBotLoads() As BeamLoad 'Loads from below

        Public BM_CheckXX() As Concrete_Check
        Public BM_CheckYY() As Concrete_Check
        Public BM_CheckXXmax As Concrete_Check       'max for envelopes
        Public BM_CheckYYmax As Concrete_Check
        Public BM_CheckXXGlobal As Concrete_Check        'overall maximum
        Public BM_CheckYYglobal As Concrete_Check
        Public BM_Check() As Concrete_Check
        Public BM_CheckMax As Concrete_Check       'max for envelopes
        Public BM_CheckGlobal As Concrete_Check        'overall maximum
        Public Sh() As Double       'Average normal force per unit length within the slab
        Public Sv() As Double
        'correspond to loading from a given stage
        Public Inail(,) As Boolean        'True is nail is active
        Public ShALL(,) As Double        'Average normal force per unit length within the slab
        Public SvALL(,) As Double
        Public NailsIntersects(,) As Boolean
        Public FnailInt(,) As Double        'nominal pullout resistance for each nail
        Public FnailNormal(,) As Double        'Force per nail
        Public PaNail(,) As Double        'Active earth pressure beyond each nail location
        Public CF(,) As Double

        Public MHmaxSpan(,) As Double 'Bending moment in the span - location is somewhere between MHmaxSpan[m]
        Public MHmaxNail(,) As Double 'same as before but at a nail location
        Public MVmaxSpan(,) As Double
        Public MVmaxNail(,) As Double

        Public VshearH(,) As Double
        Public VshearV(,) As Double

        Public MyAngV(,) As Double        'Angles used by choupis method
        Public res As New WallResults

        Public DetectPath As DetectionPath               'used to detersmine if a point lies within the facing 

        ''' <summary>
        ''' nST is the stage upper bound, so the per-stage arrays get nST + 1 entries.
        ''' </summary>
        Public Sub New(ByVal nST As Integer)
            Me.Name = ""
            ResetStages(nST)
            L = New SurfaceLine
            Ldraw = New SurfaceLine
            RbotL = New SurfaceLine
            RtopL = New SurfaceLine
        End Sub

        ''' <summary>
        ''' ReDim Preserve keeps existing stage values up to the new bound. Growing adds False/0
        ''' entries, and shrinking drops the trailing stages.
        ''' </summary>
        Public Sub ResetStages(ByRef nST As Integer)
            ReDim Preserve IsActive(nST)
            ReDim Preserve IncludeInShearCap(nST)
            ReDim Preserve CustomEL(nST)
        End Sub

        ''' <summary>
        ''' The per-stage arrays must already reach nAct, since the first loop writes index nAct.
        ''' Every stage gets the elevation of the last point of L as its CustomEL.
        ''' </summary>
        Public Sub GenerateFromLine(ByRef X() As Double, ByRef Y() As Double, ByRef nAct As Integer, ByRef P3 As Project3D_Deep)
            L.GenerateFromXYvalues(X, Y, False, 0, 0)
            ' When the first Y is lower than the last, the point order of L is reversed, so PT(0)
            ' always comes from the higher end of the input.
            If Y(0) < Y(Y.GetUpperBound(0)) Then Array.Reverse(L.PT) 'outside to inside from left to right
            Dim np As Integer = L.PT.GetUpperBound(0)
            Dim i As Integer
            For i = 0 To nAct
                Me.IsActive(i) = False
                Me.CustomEL(i) = L.PT(np).Y
            Next

            ' This loop starts at nAct again, so stage nAct ends up active. Stages 0 to nAct-1 are
            ' inactive and nAct onward are active, e.g. nAct = 2 leaves stages 0 and 1 off.
            For i = nAct To Me.IsActive.GetUpperBound(0)
                Me.IsActive(i) = True
                Me.CustomEL(i) = L.PT(np).Y
            Next

            GenerateDrawingLine(P3)
        End Sub

        ''' <summary>
        ''' Depends on SlabIndex pointing to an existing slab in P3. The outline Ldraw is L joined
        ''' with its copy offset by the slab thickness, which gives the closed shape that Draw
        ''' fills.
        ''' </summary>
        Public Sub GenerateDrawingLine(ByRef P3 As Project3D_Deep)
            Dim D As Double = P3.Slabs(Me.SlabIndex).H * P3.GeneralInfo.ConvDX
            If Me.ReferenceRight = True Then
                D = -D
            End If
            Me.L.Offset_PathXYandJoin(Me.L.PT, Me.Ldraw.PT, D, True)

            GenerateReinforcementLines(P3)
        End Sub
        Public Sub GenerateReinforcementLines(ByRef P3 As Project3D_Deep)
            ' Top rebar line lies at thickness minus top cover from L, and the bottom line at the
            ' bottom cover. For example, H = 0.3 with both covers 0.05 gives offsets of 0.25 and
            ' 0.05. Only the first top and bottom reinforcement entries are used.
            Dim D As Double = (P3.Slabs(Me.SlabIndex).H - P3.Slabs(Me.SlabIndex).RStop(0).C) * P3.GeneralInfo.ConvDX
            Dim D2 As Double = P3.Slabs(Me.SlabIndex).RSbot(0).C * P3.GeneralInfo.ConvDX
            If Me.ReferenceRight = True Then
                D = -D
                D2 = -D2
            End If
            Me.RtopL.Offset_PathXY(Me.L.PT, Me.RtopL.PT, D, True)
            Me.RbotL.Offset_PathXY(Me.L.PT, Me.RbotL.PT, D2, True)
        End Sub
        ''' <summary>
        ''' MyN is the stage being shown. Any runtime error jumps to the cleanup at L0, so a partly
        ''' built path is disposed and left undrawn.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByRef MyN As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                        ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer,
                        ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef P3 As Project3D_Deep)
            '-------------------------------------------------------------
            'Draws the soil nail facing
            On Error GoTo L0
            Dim str As String
            Dim B As New SolidBrush(P3.Slabs(Me.SlabIndex).MyColor)
            Dim P As New Pen(Color.Black)
            If Me.IsActive(MyN) = False Then
                P.Color = Color.Gray
                P.DashStyle = DashStyle.Dash
            Else
                ' Transparency uses TranLevel as the alpha channel and keeps the slab's RGB
                ' colour.
                If ShowTransparentB = True Then
                    B.Color = Color.FromArgb(TranLevel, B.Color.R, B.Color.G, B.Color.B)
                End If

                If ShowStressCheckB = True Then
                    Dim SC As Double
                    Dim bShow As Boolean = False
                    ' Within each ratio type, the global envelope overrides the stage envelope,
                    ' which overrides the stage value. If several ratio types are enabled, the
                    ' later one (moment, then shear) sets the final fill colour.
                    If Show_Ratio_Combined = True Then
                        SC = Me.BM_Check(MyN).StressCheck
                        If Show_Envelopes = True Then
                            SC = BM_CheckMax.StressCheck
                        End If
                        If Show_GlobalEnvelopes = True Then
                            SC = BM_CheckGlobal.StressCheck
                        End If
                        str = "RATM+V= " & Math.Round(SC, 3)
                        B.Color = (interpolatedColor(SC))
                        bShow = True
                    End If
                    If Show_Ratio_Moment = True Then
                        SC = Me.BM_Check(MyN).StressCheckM
                        If Show_Envelopes = True Then
                            SC = Me.BM_CheckMax.StressCheckM
                        End If
                        If Show_GlobalEnvelopes = True Then
                            SC = BM_CheckGlobal.StressCheckM
                        End If
                        str = "RATM= " & CStr(Math.Round(SC, 3))
                        B.Color = interpolatedColor(SC)
                        bShow = True
                    End If
                    If Show_Ratio_Shear = True Then
                        SC = Me.BM_Check(MyN).StressCheckV
                        If Show_Envelopes = True Then
                            SC = Me.BM_CheckMax.StressCheckV
                        End If
                        If Show_GlobalEnvelopes = True Then
                            SC = BM_CheckGlobal.StressCheckV
                        End If
                        str = "RATV= " & CStr(Math.Round(SC, 3))
                        B.Color = interpolatedColor(SC)
                        bShow = True
                    End If

                End If

            End If
            Dim Xp, Yp, Xc As Integer
            Dim GrS As New GraphicsPath
            Dim i As Integer

            Dim Xg As Integer
            Dim Yg As Integer

            'this nail path
            Xc = Ldraw.PT.GetUpperBound(0)
            '-----------------------
            Xp = Xo + ((Ldraw.PT(0).X - MyG.Xmin) * MyG.ScaleX)
            ' The outline is built point to point from Ldraw and then closed back to its first
            ' point.
            Yp = Yo + ((MyG.Ymax - Ldraw.PT(0).Y) * MyG.ScaleY)
            For i = 1 To Xc
                Xg = Xo + ((Ldraw.PT(i).X - MyG.Xmin) * MyG.ScaleX)
                Yg = Yo + ((MyG.Ymax - Ldraw.PT(i).Y) * MyG.ScaleY)
                GrS.AddLine(Xp, Yp, Xg, Yg)
                Xp = Xg
                Yp = Yg
            Next
            GrS.CloseFigure()

            If IsActive(MyN) = True Then
                g.FillPath(B, GrS)

                ' Bottom bar diameter converted to pixels; the bar line is drawn only if it is at
                ' least half a pixel wide, with a pen at least one pixel wide. For example, D =
                ' 0.025 with ScaleY = 40 and ConvLD = 1 gives 1 pixel.
                Dim ScrBar As Double = P3.Slabs(Me.SlabIndex).RSbot(0).R.D
                Dim p0 As New Pen(Color.Black)
                Dim ggS As New GraphicsPath

                ScrBar *= MyG.ScaleY / P3.GeneralInfo.ConvLD
                If ScrBar >= 0.5 Then
                    p0.Width = Math.Max(ScrBar, 1)
                    Xc = RbotL.PT.GetUpperBound(0)
                    '-----------------------
                    Xp = Xo + ((RbotL.PT(0).X - MyG.Xmin) * MyG.ScaleX)
                    Yp = Yo + ((MyG.Ymax - RbotL.PT(0).Y) * MyG.ScaleY)
                    For i = 1 To Xc
                        Xg = Xo + ((RbotL.PT(i).X - MyG.Xmin) * MyG.ScaleX)
                        Yg = Yo + ((MyG.Ymax - RbotL.PT(i).Y) * MyG.ScaleY)
                        ggS.AddLine(Xp, Yp, Xg, Yg)
                        Xp = Xg
                        Yp = Yg
                    Next
                    g.DrawPath(p0, ggS)

                End If
                ' The path is emptied so that the top bar line does not redraw the bottom one.
                ggS.Reset()

                ScrBar = P3.Slabs(Me.SlabIndex).RStop(0).R.D
                ScrBar *= MyG.ScaleY / P3.GeneralInfo.ConvLD
                If ScrBar >= 0.5 Then
                    p0.Width = Math.Max(ScrBar, 1)
                    Xc = RtopL.PT.GetUpperBound(0)
                    '-----------------------
                    Xp = Xo + ((RtopL.PT(0).X - MyG.Xmin) * MyG.ScaleX)
                    Yp = Yo + ((MyG.Ymax - RtopL.PT(0).Y) * MyG.ScaleY)
                    For i = 1 To Xc
                        Xg = Xo + ((RtopL.PT(i).X - MyG.Xmin) * MyG.ScaleX)
                        Yg = Yo + ((MyG.Ymax - RtopL.PT(i).Y) * MyG.ScaleY)
                        ggS.AddLine(Xp, Yp, Xg, Yg)
                        Xp = Xg
                        Yp = Yg
                    Next
                    g.DrawPath(p0, ggS)

                End If
                p0.Dispose()
                ggS.Dispose()

            End If

            ' The outline is drawn last so it stays on top of the fill and the bar lines; inactive
            ' stages get only this outline.
            g.DrawPath(P, GrS)
L0:
            If GrS IsNot Nothing Then GrS.Dispose()
            If P IsNot Nothing Then P.Dispose()
            If B IsNot Nothing Then B.Dispose()
        End Sub

        ''' <summary>
        ''' Per-stage arrays get upper bound GetNumberOfStages, and per-nail arrays are sized (nails
        ''' - 1, stages). ReDim without Preserve discards all previous results.
        ''' </summary>
        Public Sub ResetResults(ByRef DS As DesignSection)
            Dim ndh As Integer = DS.SoilNails.Count - 1
            Dim nST As Integer = DS.GetNumberOfStages
            ReDim Sh(nST)
            ReDim Sv(nST)
            ReDim MmaxXX(nST)
            ReDim MmaxYY(nST)
            ReDim VmaxXX(nST)
            ReDim VmaxYY(nST)
            ReDim BM_CheckXX(nST)
            ReDim BM_Check(nST)
            ReDim BM_CheckYY(nST)
            ReDim MyBotLoads(nST)
            ReDim MyTopLoads(nST)
            ReDim FS_STR(nST)

            If ndh >= 0 Then
                ReDim ShALL(ndh, nST)
                ReDim SvALL(ndh, nST)
                ReDim Inail(ndh, nST)
                ReDim NailsIntersects(ndh, nST)
                ReDim FnailInt(ndh, nST)
                ReDim MHmaxNail(ndh, nST)
                ReDim MHmaxSpan(ndh, nST)
                ReDim MVmaxNail(ndh, nST)
                ReDim MVmaxSpan(ndh, nST)

                ReDim VshearH(ndh, nST)
                ReDim VshearV(ndh, nST)

                ReDim FnailNormal(ndh, nST)
                ReDim PaNail(ndh, nST)
                ReDim CF(ndh, nST)
                ReDim MyAngV(ndh, nST)
            Else
                Inail = Nothing
                ShALL = Nothing
                SvALL = Nothing
                NailsIntersects = Nothing
                FnailInt = Nothing
                MHmaxNail = Nothing
                MHmaxSpan = Nothing
                MVmaxNail = Nothing
                MVmaxSpan = Nothing
                VshearH = Nothing
                VshearV = Nothing

                FnailNormal = Nothing
                PaNail = Nothing
                CF = Nothing
                MyAngV = Nothing

            End If
        End Sub
        ''' <summary>
        ''' Copies the input data of S1 into S2, creating any missing lines in S2 first. Result
        ''' arrays are not copied.
        ''' </summary>
        Public Sub Copy(ByVal S1 As SoilNailFacing, ByRef S2 As SoilNailFacing, ByRef OptionCopyResults As Boolean)
            S2.Name = S1.Name
            S2.SlabIndex = S1.SlabIndex

            If S2.L Is Nothing Then S2.L = New SurfaceLine
            S1.L.Copy(S1.L, S2.L)
            If S2.Ldraw Is Nothing Then S2.Ldraw = New SurfaceLine
            S1.Ldraw.Copy(S1.Ldraw, S2.Ldraw)


            If S2.RbotL Is Nothing Then S2.RbotL = New SurfaceLine
            S1.RbotL.Copy(S1.RbotL, S2.RbotL)


            If S2.RtopL Is Nothing Then S2.RtopL = New SurfaceLine
            S1.RtopL.Copy(S1.RtopL, S2.RtopL)


            S2.IncludeInShearCap = S1.IncludeInShearCap
            S2.ReferenceRight = S1.ReferenceRight
            S2.Type = S1.Type
            S2.ActivationType = S1.ActivationType
            S2.IsPermanent = S1.IsPermanent


            Mod_Math.Array_Copy(S1.IsActive, S2.IsActive, -1)
            Mod_Math.Array_Copy(S1.CustomEL, S2.CustomEL, -1)
            Mod_Math.Array_Copy(S1.IncludeInShearCap, S2.IncludeInShearCap, -1)

        End Sub

        ''' <summary>
        ''' Writes Name on its own line, then SlabIndex, ReferenceRight, Type and ActivationType
        ''' separated by DIVS, then IsPermanent. Next come the stage upper bound and one line per
        ''' stage, then L and Ldraw. RtopL and RbotL are not written; GenerateReinforcementLines
        ''' rebuilds them.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim strMe As String
            strMe = strMe & Name & vbCrLf
            strMe = strMe & SlabIndex & DIVS
            strMe = strMe & ReferenceRight & DIVS
            strMe = strMe & Type & DIVS
            strMe = strMe & ActivationType & DIVS            'Type of activation
            strMe = strMe & IsPermanent & vbCrLf

            strMe = strMe & IsActive.GetUpperBound(0) & vbCrLf
            Dim i As Integer
            For i = 0 To IsActive.GetUpperBound(0)
                strMe = strMe & IsActive(i) & DIVS & IncludeInShearCap(i) & DIVS & CustomEL(i) & vbCrLf
            Next

            strMe = strMe & L.ToString(DIVS, MyVER)
            strMe = strMe & Ldraw.ToString(DIVS, MyVER)
            Return strMe
        End Function
        ''' <summary>
        ''' Reads fields in exactly the order ToString writes them, with n as the cursor advanced by
        ''' each call, so both methods must change together. The stored upper bound sizes the
        ''' per-stage arrays before the stage lines are read.
        ''' </summary>
        Public Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double, ByRef n As Integer)
            Name = ModMain.GetTextToCharNew(e, n)
            SlabIndex = GetTextToCharNew(e, n, DIVS, True)
            ReferenceRight = GetTextToCharNew(e, n, DIVS, True)
            Type = GetTextToCharNew(e, n, DIVS, True)
            ActivationType = GetTextToCharNew(e, n, DIVS, True)
            IsPermanent = ModMain.GetTextToCharNew(e, n)
            Dim nact As Integer
            nact = ModMain.GetTextToCharNew(e, n)
            ResetStages(nact)
            Dim i As Integer
            For i = 0 To IsActive.GetUpperBound(0)
                IsActive(i) = GetTextToCharNew(e, n, DIVS, True)
                IncludeInShearCap(i) = GetTextToCharNew(e, n, DIVS, True)
                CustomEL(i) = ModMain.GetTextToCharNew(e, n)
            Next

            L = New SurfaceLine
            Ldraw = New SurfaceLine
            L.FromString(e, DIVS, n, MyVER)
            Ldraw.FromString(e, DIVS, n, MyVER)
        End Sub
        ''' <summary>
        ''' Copies the stage settings of n1 into n2, first growing all three per-stage arrays if
        ''' either index is past their end. Results are not copied.
        ''' </summary>
        Public Sub CopyStage(ByRef n1 As Integer, ByRef n2 As Integer, ByVal OptionCopyResults As Boolean)
            Dim nact As Integer
            nact = Me.IsActive.GetUpperBound(0)
            If n1 > nact Or n2 > nact Then
                nact = Math.Max(n1, n2)
                ReDim Preserve CustomEL(nact)
                ReDim Preserve IsActive(nact)
                ReDim Preserve IncludeInShearCap(nact)

            End If
            CustomEL(n2) = CustomEL(n1)
            IsActive(n2) = IsActive(n1)
            IncludeInShearCap(n2) = IncludeInShearCap(n1)
        End Sub
        ''' <summary>
        ''' Adds one stage at the end as a copy of the current last one, e.g. upper bound 3 becomes
        ''' 4 with stage 4 equal to stage 3.
        ''' </summary>
        Public Sub AddStage()
            Dim i As Integer = IsActive.GetUpperBound(0)
            ResetStages(i + 1)
            CopyStage(i, i + 1, False)
        End Sub
        Public Sub DeleteStage(ByRef MyN As Integer)
            ' At least one stage is always kept.
            If IsActive.GetUpperBound(0) = 0 Then Exit Sub
            Array_RemoveItem(IsActive, MyN)
            Array_RemoveItem(IncludeInShearCap, MyN)
            Array_RemoveItem(CustomEL, MyN)

        End Sub
        Public Shared Sub AddStage(ByRef S As List(Of SoilNailFacing))
            For Each B1 In S
                B1.AddStage()
            Next
        End Sub
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef S As List(Of SoilNailFacing))
            ' An error on one facing resumes at the next statement, so the remaining facings are
            ' still processed.
            On Error Resume Next
            For Each B1 In S
                B1.DeleteStage(MyN)
            Next
        End Sub
        ''' <summary>
        ''' Inserts a copy of stage MyN directly after it. AddStage first duplicates the last stage,
        ''' then the loop moves each later stage up one place. For example, with stages 0 to 3 and
        ''' MyN = 1, the result is 0, 1, 1, 2, 3.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer)
            Dim i As Integer
            Dim nst As Integer = Me.IsActive.GetUpperBound(0)
            AddStage()
            For i = nst To MyN + 1 Step -1
                CopyStage(i - 1, i, False)
            Next
        End Sub

    End Class

End Module

End Namespace
