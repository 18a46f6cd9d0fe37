' Builds pixel-space hit-test outlines (GraphicsPath objects) for waler beams, waler supports, MSE
' wall blocks, stage surface lines and helical piles, so that mouse positions can later be tested
' against what was drawn. Each generator maps model coordinates to pixels with Xo + (X - Xmin) *
' ScaleX and zo + (Ymax - Z) * ScaleY, where screen Y grows downward. It then builds one outline
' per section through the steel, concrete, block or stage helpers and merges them into a stored
' path. IsDetected and IsDetectedOnlyGraphicsPath only read the stored REG/GRP, so the matching
' Generate call must run after any geometry or view change before hit testing is meaningful.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_FaceBearingPlates
Imports DEEPEX2014.MOD_FaceStructuralConnections
Imports DEEPEX2014.MOD_FacePlates
Imports DEEPEX2014.MOD_FaceBearingPlatesANCHPILE
Imports DEEPEX2014.MOD_FaceBearingPlatesDrilled
Imports DEEPEX2014.MODsupportProperties
Imports DEEPEX2014.MOD_Anchor
Imports DEEPEX2014.MOD_GroundNail
Imports DEEPEX2014.MOD_RockBolt
Imports DEEPEX2014.MOD_Helical
Namespace DEEPEX2014
''' <summary>
''' Module that contains a mix of different drawing functions related with the Project3D class, including the connection points between stuff like supports, toe and soil layers and walls, walls and stages, waler beams and walls
''' </summary>
''' <remarks></remarks>
Partial Module MOD_NewDrawingFunctions
    ' by using this partial module we keep the functions together maintaining the average length of module to a reasonable level. 
    ' This module was creating through the steps explained in "Help for Advanced Users/How to Introduce New Options/How to split or combine one or more modules"
    Partial Public Class DetectionPath

#Region "1.1.1 - Generate Deteting Paths For (Walers beams, combine the steel beam sections, and timber beam sections with slabs"
        ''' <summary>
        ''' Chooses the beam count, flange width and clear spacing from one of three section
        ''' sources, selected by W.WalerSectionType (1 hydraulic, 0 standard waler list, 2 timber).
        ''' It then spreads multiple beams symmetrically across the waler axis and appends one
        ''' outline per beam, or a single slab/timber outline, to W.DetectPath.GRP.
        ''' </summary>
        Public Sub GenerateFromWaleBeam(ByRef g As Graphics, ByRef W As MOD_WaleBeams.WaleBeam, ByRef WLS As List(Of MOD_Wales.WaleSection), ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As MODprojectInfo.ProjectInformation, Xo As Integer, zo As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            ' A new path replaces whatever outline the waler held, so geometry from an earlier
            ' view scale or position is not kept alongside the new one.
            W.DetectPath.GRP = New Drawing2D.GraphicsPath()
            W.DetectPath.GRP.Reset()
            Dim PathToAdd As New Drawing2D.GraphicsPath()
            Dim MyTB As Integer
            Dim CL As Boolean
            Dim IsMuted As Boolean = False
            Dim Cclear As Double
            Dim MyI1 As Double
            Dim MyI2 As Double

            Dim MyXn() As Double
            Dim MyZn() As Double
            Dim N1 As Integer
            Dim MyA As Double
            Dim nbeams As Integer
            Dim DiameterBeam As Double
            Dim DiameterCc As Double
            Dim DX As Double
            Dim DY As Double
            Dim TotalDistance As Double
            Dim DXf As Double
            Dim DYf As Double

            ' Section dimensions are multiplied by ConvDX before pixel scaling, so the outline
            ' helpers receive this combined factor rather than the bare ScaleX.
            Dim ScaleXreal As Double = MyG.ScaleX * MyI.ConvDX
            Select Case W.WalerSectionType
                Case 1 'Hydraulic Walers
                    nbeams = 1

                    If P3.HydraulicWalers(Me.Index).UseMultipleBeams Then
                        nbeams = P3.HydraulicWalers(Me.Index).nBeams
                    End If

                    DiameterCc = P3.HydraulicWalers(Me.Index).Cclear
                    DiameterBeam = P3.HydraulicWalers(Me.Index).MainSection.bf

                Case 0 'walers
                    nbeams = WLS(Me.Index).nBeams
                    ' A stored nBeams is honoured only when UseMultipleBeams is set; DiameterBeam
                    ' is read only for steel type 0, so for a slab section it stays 0.
                    If Not WLS(Me.Index).UseMultipleBeams Then nbeams = 1
                    If WLS(Me.Index).Type = 0 Then DiameterBeam = WLS(Me.Index).BM.bf
                    DiameterCc = WLS(Me.Index).Cclear

                Case 2 'timber Walers
                    nbeams = 1
                    DiameterCc = 0
                    DiameterBeam = P3.TimberWalerSections(Me.Index).b
            End Select

            ' Width and clear spacing are converted here, before they are used for beam spacing,
            ' so that TotalDistance, DX and DY are in the same units as W.X and W.Z.
            DiameterCc = DiameterCc * P3.GeneralInfo.ConvDX
            DiameterBeam = DiameterBeam * P3.GeneralInfo.ConvDX

            If Not W.IsActive(MyN) Then IsMuted = True

            MyTB = W.Index


            ' Default pixel anchor at the waler's own point; the single-outline cases (steel Type
            ' 3, slabs, timber) draw here without recomputing it.
            MyI1 = Xo + (W.X - MyG.Xmin) * MyG.ScaleX
            MyI2 = zo + (MyG.Ymax - W.Z) * MyG.ScaleY

            ' One centre per beam, with the first defaulting to the waler point so that a single
            ' beam needs no offset.
            ReDim MyXn(0 To nbeams - 1)
            ReDim MyZn(0 To nbeams - 1)
            MyXn(0) = W.X
            MyZn(0) = W.Z

            ' Degrees to radians, then the tangent is stretched by ScaleY/ScaleX so the direction
            ' matches the unequally scaled drawing; e.g. 45 degrees with ScaleY = 2 * ScaleX gives
            ' atan(2), about 63.4 degrees.
            MyA = W.Angle * Math.PI / 180
            MyA = Math.Atan(MyG.ScaleY * Math.Tan(MyA) / MyG.ScaleX)


            ' Half the distance between the first and last beam centres, so the group stays
            ' centred on the waler point; e.g. 3 beams, width 0.3, clear 0.1 gives 2 * 0.4 / 2 =
            ' 0.4.
            TotalDistance = (nbeams - 1) * (DiameterBeam + DiameterCc) / 2
            DXf = TotalDistance * Math.Cos(MyA)
            DYf = TotalDistance * Math.Sin(MyA)

            Select Case W.WalerSectionType
                Case 1

                    If nbeams > 1 Then
                        DX = (DiameterCc + DiameterBeam) * Math.Sin(MyA)
                        DY = (DiameterCc + DiameterBeam) * Math.Cos(MyA)

                        ' The first centre is pushed TotalDistance one way along the normal to
                        ' MyA, and each next beam steps one pitch (width plus clear) back; after
                        ' nbeams - 1 steps, the last centre lands at the mirror offset.
                        MyXn(0) = W.X - DYf 'start point of first hydraulic walers
                        MyZn(0) = W.Z + DXf

                        For N1 = 1 To nbeams - 1
                            MyXn(N1) = MyXn(N1 - 1) + DX
                            MyZn(N1) = MyZn(N1 - 1) - DY
                        Next
                    End If
                    For N1 = 0 To nbeams - 1

                        MyI1 = Xo + (MyXn(N1) - MyG.Xmin) * MyG.ScaleX
                        MyI2 = zo + (MyG.Ymax - MyZn(N1)) * MyG.ScaleY
                        ' CL and Cclear are still False and 0 here. AddPath with connect True
                        ' joins the new outline's first figure to the path's current last figure.
                        MOD_SteelBeams.GeneratePath_SteelBeamSection(PathToAdd, P3.HydraulicWalers(MyTB).MainSection, MyA, ScaleXreal, MyI1, MyI2, CL, Cclear)
                        W.DetectPath.GRP.AddPath(PathToAdd, True)

                    Next
                Case 0
                    If WLS(MyTB).Type = 0 Then
                        If nbeams > 1 Then
                            DX = (DiameterCc + DiameterBeam) * Math.Sin(MyA)
                            DY = (DiameterCc + DiameterBeam) * Math.Cos(MyA)

                            MyXn(0) = W.X - DYf
                            MyZn(0) = W.Z + DXf

                            For N1 = 1 To nbeams - 1
                                MyXn(N1) = MyXn(N1 - 1) + DX
                                MyZn(N1) = MyZn(N1 - 1) - DY
                            Next
                        End If
                    End If
                    Select Case WLS(MyTB).Type
                        Case 0 'steel beam section
                            ' The steel outline call receives W.Angle exactly as stored, not the
                            ' scale-adjusted radians used above for the beam spacing.
                            MyA = W.Angle
                            ' For BM.Type 3, one outline is drawn at the waler point; with exactly
                            ' two beams and multiple beams enabled, the clear spacing is handed to
                            ' the helper through CL and Cclear instead of placing separate
                            ' centres.
                            If WLS(MyTB).BM.Type = 3 Then
                                If WLS(MyTB).nBeams = 2 And WLS(MyTB).UseMultipleBeams Then
                                    CL = True
                                    Cclear = WLS(MyTB).Cclear
                                End If
                                MOD_SteelBeams.GeneratePath_SteelBeamSection(PathToAdd, WLS(MyTB).BM, MyA, ScaleXreal, MyI1, MyI2, CL, Cclear)
                                W.DetectPath.GRP.AddPath(PathToAdd, True)

                            Else
                                For N1 = 0 To nbeams - 1
                                    MyI1 = Xo + (MyXn(N1) - MyG.Xmin) * MyG.ScaleX
                                    MyI2 = zo + (MyG.Ymax - MyZn(N1)) * MyG.ScaleY

                                    MOD_SteelBeams.GeneratePath_SteelBeamSection(PathToAdd, WLS(MyTB).BM, MyA, ScaleXreal, MyI1, MyI2, CL, Cclear)
                                    W.DetectPath.GRP.AddPath(PathToAdd, True)

                                Next
                            End If

                        Case 1 'concrete slab
                            ' The slab outline is drawn at the waler anchor with rotation 0,
                            ' whatever the waler angle is.
                            MOD_Concrete.GeneratePath_SlabSection(PathToAdd, WLS(MyTB).SL, 0, MyI1, MyI2, ScaleXreal, MyI)
                            W.DetectPath.GRP.AddPath(PathToAdd, True)
                    End Select
                Case 2 'timber walers
                    ' The timber section is expressed as a rectangular steel beam (Type 2) with
                    ' depth D and width b, so the same outline helper can be reused.
                    Dim BEM As New MOD_SteelBeams.SteelBeam
                    BEM.D = P3.TimberWalerSections(W.Index).D
                    BEM.bf = P3.TimberWalerSections(W.Index).b
                    BEM.Type = 2 'rectangular section
                    MyA = W.Angle
                    MOD_SteelBeams.GeneratePath_SteelBeamSection(PathToAdd, BEM, MyA, ScaleXreal, MyI1, MyI2, CL, Cclear)
                    W.DetectPath.GRP.AddPath(PathToAdd, True)
            End Select

        End Sub

        ''' <summary>
        ''' Same spacing and outline logic as GenerateFromWaleBeam, but the section source is picked
        ''' by WP.UseHydraulicWalers and WP.SectionIndex, and the result goes into the support's
        ''' DetectPath.
        ''' </summary>
        Public Sub GenerateFromWaleBeamSupport(ByRef W As Support, ByRef WP As MOD_WaleBeams.WaleSupport, ByRef WLS As List(Of MOD_Wales.WaleSection), ByRef MyN As Integer, ByRef MyG As GraphSetting, MyI As MODprojectInfo.ProjectInformation, Xo As Integer, zo As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            W.DetectPath.GRP = New Drawing2D.GraphicsPath()
            W.DetectPath.GRP.Reset()
            Dim PathToAdd As New Drawing2D.GraphicsPath()
            Dim MyTB As Integer
            Dim CL As Boolean
            Dim IsMuted As Boolean = False
            Dim Cclear As Double

            Dim MyI1 As Double
            Dim MyI2 As Double

            Dim MyXn() As Double
            Dim MyZn() As Double
            Dim N1 As Integer
            Dim MyA As Double
            Dim nbeams As Integer
            Dim DiameterBeam As Double
            Dim DiameterCc As Double
            Dim DX As Double
            Dim DY As Double
            Dim TotalDistance As Double
            Dim DXf As Double
            Dim DYf As Double

            Dim ScaleXreal As Double = MyG.ScaleX * MyI.ConvDX
            If WP.UseHydraulicWalers Then
                nbeams = 1
                DiameterBeam = P3.HydraulicWalers(WP.SectionIndex).MainSection.bf
                DiameterCc = P3.HydraulicWalers(WP.SectionIndex).Cclear
                If P3.HydraulicWalers(WP.SectionIndex).UseMultipleBeams Then
                    nbeams = P3.HydraulicWalers(WP.SectionIndex).nBeams
                End If
            Else
                nbeams = WLS(WP.SectionIndex).nBeams
                If Not WLS(WP.SectionIndex).UseMultipleBeams Then nbeams = 1
                DiameterCc = WLS(WP.SectionIndex).Cclear

                If WLS(WP.SectionIndex).Type = 0 Then DiameterBeam = WLS(WP.SectionIndex).BM.bf
                ' A concrete section (Type 1) is always a single outline, whatever nBeams says.
                If WLS(WP.SectionIndex).Type = 1 Then nbeams = 1
            End If

            DiameterCc = DiameterCc * P3.GeneralInfo.ConvDX
            DiameterBeam = DiameterBeam * P3.GeneralInfo.ConvDX

            If Not W.IsActive(MyN) Then IsMuted = True

            MyTB = WP.SectionIndex


            MyI1 = Xo + (W.X - MyG.Xmin) * MyG.ScaleX
            MyI2 = zo + (MyG.Ymax - W.Z) * MyG.ScaleY

            ReDim MyXn(0 To nbeams - 1)
            ReDim MyZn(0 To nbeams - 1)
            MyXn(0) = W.X
            MyZn(0) = W.Z

            MyA = W.Angle * Math.PI / 180
            MyA = Math.Atan(MyG.ScaleY * Math.Tan(MyA) / MyG.ScaleX)


            ' With one beam, TotalDistance is 0 and every centre stays on the support point.
            TotalDistance = (nbeams - 1) * (DiameterBeam + DiameterCc) / 2
            DXf = TotalDistance * Math.Cos(MyA)
            DYf = TotalDistance * Math.Sin(MyA)

            If WP.UseHydraulicWalers Then

                If nbeams > 1 Then
                    DX = (DiameterCc + DiameterBeam) * Math.Sin(MyA)
                    DY = (DiameterCc + DiameterBeam) * Math.Cos(MyA)

                    MyXn(0) = W.X - DYf
                    MyZn(0) = W.Z + DXf

                    For N1 = 1 To nbeams - 1
                        MyXn(N1) = MyXn(N1 - 1) + DX
                        MyZn(N1) = MyZn(N1 - 1) - DY
                    Next
                End If

                For N1 = 0 To nbeams - 1

                    MyI1 = Xo + (MyXn(N1) - MyG.Xmin) * MyG.ScaleX
                    MyI2 = zo + (MyG.Ymax - MyZn(N1)) * MyG.ScaleY

                    MOD_SteelBeams.GeneratePath_SteelBeamSection(PathToAdd, P3.HydraulicWalers(WP.SectionIndex).MainSection, MyA, ScaleXreal, MyI1, MyI2, CL, Cclear)
                    W.DetectPath.GRP.AddPath(PathToAdd, True)

                Next

            Else
                If WLS(MyTB).Type = 0 Then
                    If nbeams > 1 Then
                        DX = (DiameterCc + DiameterBeam) * Math.Sin(MyA)
                        DY = (DiameterCc + DiameterBeam) * Math.Cos(MyA)

                        MyXn(0) = W.X - DYf
                        MyZn(0) = W.Z + DXf

                        For N1 = 1 To nbeams - 1
                            MyXn(N1) = MyXn(N1 - 1) + DX
                            MyZn(N1) = MyZn(N1 - 1) - DY
                        Next
                    End If
                End If

                Select Case WLS(MyTB).Type
                    Case 0
                        ' As in the waler-beam case, the steel outline receives the raw W.Angle
                        ' rather than the scale-adjusted MyA.
                        MyA = W.Angle
                        If WLS(MyTB).BM.Type = 3 Then
                            If WLS(MyTB).nBeams = 2 And WLS(MyTB).UseMultipleBeams Then
                                CL = True
                                Cclear = WLS(MyTB).Cclear
                            End If
                            MOD_SteelBeams.GeneratePath_SteelBeamSection(PathToAdd, WLS(MyTB).BM, MyA, ScaleXreal, MyI1, MyI2, CL, Cclear)
                            W.DetectPath.GRP.AddPath(PathToAdd, True)

                        Else
                            For N1 = 0 To nbeams - 1
                                MyI1 = Xo + (MyXn(N1) - MyG.Xmin) * MyG.ScaleX
                                MyI2 = zo + (MyG.Ymax - MyZn(N1)) * MyG.ScaleY

                                MOD_SteelBeams.GeneratePath_SteelBeamSection(PathToAdd, WLS(MyTB).BM, MyA, ScaleXreal, MyI1, MyI2, CL, Cclear)
                                W.DetectPath.GRP.AddPath(PathToAdd, True)

                            Next
                        End If

                    Case 1 ' CONCRETE SECTION
                        ' The distorted variant gets separate X and Y factors; ScaleXreal * ScaleY
                        ' / ScaleX equals ConvDX * ScaleY, e.g. ConvDX 1, ScaleX 10 and ScaleY 20
                        ' give 10 and 20, so the slab stretches with the axes.
                        MOD_Concrete.GeneratePath_SlabSectionDistortedSlace(PathToAdd, WLS(MyTB).SL, 0, MyI1, MyI2, ScaleXreal, ScaleXreal * MyG.ScaleY / MyG.ScaleX, MyI)
                        W.DetectPath.GRP.AddPath(PathToAdd, True)
                End Select

            End If

        End Sub
#End Region

#Region "1.1.2 - Generate Deteting Paths For MSEwall"
        ''' <summary>
        ''' WallType 0 adds nothing and leaves an empty path. Types 1 and 2 add every block of every
        ''' row through the block's own AddToPath, passing both axis scales.
        ''' </summary>
        Public Sub GenerateFromMSEwall(ByRef W As MOD_MSE.MSEwall, ByRef MyN As Integer, ByRef MyG As GraphSetting, Xo As Integer, zo As Integer)

            W.DetectPath.GRP = New Drawing2D.GraphicsPath()
            W.DetectPath.GRP.Reset()
            Dim PathToAdd As New Drawing2D.GraphicsPath()
            Dim IR As Integer
            Dim IB As Integer
            Dim IBb As Integer
            Select Case W.WallType
                Case 0
                Case 1, 2

                    For IR = 0 To W.MyBlockRows.Count - 1

                        IB = W.MyBlockRows(IR).Blocks.Count - 1
                        For IBb = 0 To IB
                            W.MyBlockRows(IR).Blocks(IBb).AddToPath(W.DetectPath.GRP, MyG, Xo, zo, MyG.ScaleX, MyG.ScaleY)
                        Next
                        ' Closing after each row's last block makes the next row start a new
                        ' figure instead of extending the previous one.
                        W.DetectPath.GRP.CloseFigure()
                    Next

            End Select

        End Sub
#End Region

        ''' <summary>
        ''' REG is tested first and returns True at once on a hit; otherwise GRP decides. Either
        ''' object may be Nothing, and any exception is swallowed, leaving False.
        ''' </summary>
        Public Function IsDetected(ByRef MyX As Integer, ByRef MyY As Integer) As Boolean
            IsDetected = False
            Try
                If REG IsNot Nothing Then
                    If REG.IsVisible(MyX, MyY) Then Return True
                End If
                If GRP IsNot Nothing Then
                    If GRP.IsVisible(MyX, MyY) Then IsDetected = True
                End If

            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Ignores REG; if GRP is Nothing, the resulting exception is caught and the result stays
        ''' False.
        ''' </summary>
        Public Function IsDetectedOnlyGraphicsPath(ByRef MyX As Integer, ByRef MyY As Integer) As Boolean
            IsDetectedOnlyGraphicsPath = False
            Try

                If GRP.IsVisible(MyX, MyY) Then IsDetectedOnlyGraphicsPath = True

            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Requires GRP to already exist, since Reset is called on it. The existing figures are
        ''' discarded and replaced by g1's, attached with connect True.
        ''' </summary>
        Public Sub GenerateFromPath(ByRef g1 As System.Drawing.Drawing2D.GraphicsPath)

            GRP.Reset()
            GRP.AddPath(g1, True)

        End Sub

        ''' <summary>
        ''' Draws only GRP with a 2-pixel pen; REG is not drawn. The Using block disposes the pen
        ''' even if DrawPath throws.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, MyColor As System.Drawing.Color)
            Using PL As New Pen(MyColor)

            PL.Width = 2


            g.DrawPath(PL, GRP)
            End Using
        End Sub

        ''' <summary>
        ''' On Error Resume Next lets a failing stage or wall be skipped without stopping the loop.
        ''' Staging(0) is treated as the left wall, and every index from 1 to GetNumberOfWalls is
        ''' passed as a right wall.
        ''' </summary>
        Public Sub GeneratePathsStagesDS(ByRef g As Graphics, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef MyG As GraphSetting, Xo As Integer, zo As Integer)
            On Error Resume Next
            GeneratePathsStage(g, DS.Staging(0).S(MyN), False, MyG, Xo, zo)
            If DS.GetNumberOfWalls > 0 Then
                For MyNw As Integer = 1 To DS.GetNumberOfWalls
                    GeneratePathsStage(g, DS.Staging(MyNw).S(MyN), True, MyG, Xo, zo)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Missing DetectionPath holders are created on demand. The left surface outline is built
        ''' only for the left wall, while the right surface is rebuilt for every wall passed in.
        ''' </summary>
        Public Sub GeneratePathsStage(ByRef g As Graphics, ByRef ST As MOD_StageClass.Stage, ByRef IsRightWall As Boolean, ByRef MyG As GraphSetting, Xo As Integer, zo As Integer)

            If ST.GRP_L Is Nothing Then ST.GRP_L = New DetectionPath(0, 0, 0, 0)
            If Not IsRightWall Then MOD_Stages.GenerateDetectionPathsSurfaceLine(Xo, zo, MyG, ST.GRP_L, g, ST.SurfaceL)

            If ST.GRP_R Is Nothing Then ST.GRP_R = New DetectionPath(0, 0, 0, 0)
            MOD_Stages.GenerateDetectionPathsSurfaceLine(Xo, zo, MyG, ST.GRP_R, g, ST.SurfaceR)

        End Sub
        ''' <summary>
        ''' Dispatches on GeneralType: 1 draws a helical pile using
        ''' Project3D.HelicalAnchors(MySP.Index), 0 uses the non-helical routine, 2 the column
        ''' routine. Any other value leaves the paths untouched.
        ''' </summary>
        Public Sub GenerateFromPile(ByRef MySP As MOD_PILE_DEEPFND.Helical_Pile, MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer, SCLload As Double, ByRef DS As DesignSection)
            Select Case MySP.GeneralType
                Case 1
                    Me.GenerateFromHelical(MySP, Project3D.HelicalAnchors(MySP.Index), MyStage, MyG, MyI, DP, Xo, Yo)
                Case 0
                    Me.GenerateFromHelicalNH(MySP, MyStage, MyG, MyI, DP, Xo, Yo)
                Case 2
                    Me.GenerateFromSoneColumn(MySP, MyStage, MyG, MyI, DP, Xo, Yo)
            End Select

        End Sub

#Region "Draw Detecting Path HelicallPile"
        ''' <summary>
        ''' Builds a closed eight-point band along the pile axis: a narrow band of half-width RRR
        ''' over the free length, stepping out to half-width RRR2 over the fixed length (wider only
        ''' when grouted).
        ''' </summary>
        Public Sub GenerateFromHelical(ByRef MySP As MOD_PILE_DEEPFND.Helical_Pile, ByRef MyTB As MOD_Helical.Helical_Anchor, MyStage As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DP As DetectionPath, ByRef Xo As Integer, ByRef Yo As Integer)
            Dim MX1 As Integer
            Dim MX2 As Integer
            Dim MY1 As Integer
            Dim MY2 As Integer
            Dim PenToDraw As New Pen(Color.DimGray)


            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY

            ' The cosine of the plan angle shortens the horizontal projection; e.g. a plan angle
            ' of 60 degrees halves the pile's horizontal extent on screen.
            Dim Apla = Math.Cos(MySP.AnglePlan / 360 * 2 * Math.PI)


            DP.ActualX = MySP.X
            DP.ActualY = MySP.Z

            ' Assigning to Integer rounds the Double pixel values (VB conversion rounds halves to
            ' even), so every outline vertex is snapped to whole pixels.
            MX1 = Xo + (MySP.X - MyG.Xmin) * ScaleX
            MY1 = Yo + (MyG.Ymax - MySP.Z) * ScaleY


            ' The free-length end moves left by Lfree * cos(angle) * Apla * ScaleX and down by
            ' Lfree * sin(angle) * ScaleY; e.g. Lfree 10, angle 30, Apla 1 and both scales 5 give
            ' about 43 pixels left and 25 down.
            MX2 = MX1 - (MySP.Lfree) * Math.Cos(MySP.Angle * Math.PI / 180) * Apla * ScaleX
            MY2 = MY1 + (MySP.Lfree) * Math.Sin(MySP.Angle * Math.PI / 180) * ScaleY


            Dim MX3 As Integer = MX1 - (MySP.Lfree + MySP.Lfix) * Math.Cos(MySP.Angle * Math.PI / 180) * Apla * ScaleX
            Dim MY3 As Integer = MY1 + (MySP.Lfree + MySP.Lfix) * Math.Sin(MySP.Angle * Math.PI / 180) * ScaleY


            Dim RRR As Double
            ' The handle is reset to the origin on every rebuild.
            DP.Handle.X = 0
            DP.Handle.Y = 0

            ' This pen width serves only as a 6-pixel minimum diameter for the grouted band below;
            ' the pen draws nothing and is disposed at the end.
            PenToDraw.Width = 6


            ' Half the helix diameter in pixels plus a 2-pixel margin; e.g. Dp 0.3, ConvDX 1 and
            ' ScaleX 20 give 3 + 2 = 5.
            RRR = (MyTB.Dp * MyI.ConvDX * ScaleX / 2) + 2


            Dim RRR2 As Double
            If MySP.ShaftIsGrouted Then
                ' Half of the largest of 6, the grout diameter in pixels, and the helix diameter
                ' plus 2; e.g. grout 0.5 and Dp 0.3 at ScaleX 20 give max(6, 10, 8) / 2 = 5.
                RRR2 = (Math.Max(Math.Max(PenToDraw.Width, MySP.ShaftGroutDiameter * MyI.ConvDX * ScaleX), (MyTB.Dp * MyI.ConvDX * ScaleX) + 2)) / 2
            Else
                RRR2 = RRR
            End If


            ' (DX, DY) is the half-width offset along the normal to the pile axis: the axis runs
            ' along (-cos * Apla, sin) on screen, and the offset along (sin, cos * Apla).
            Dim DX As Integer = RRR * Math.Sin(MySP.Angle * Math.PI / 180)
            Dim DX2 As Integer = RRR2 * Math.Sin(MySP.Angle * Math.PI / 180)

            Dim DY As Integer = RRR * Math.Cos(MySP.Angle * Math.PI / 180) * Apla
            Dim DY2 As Integer = RRR2 * Math.Cos(MySP.Angle * Math.PI / 180) * Apla

            ' PTS, a member array, is overwritten. The points go down one side from the head to
            ' the free-length end, step out to the wider band, reach the fixed end, cross over and
            ' come back up the other side.
            ReDim PTS(0 To 7)
            PTS(0).X = MX1 - DX
            PTS(1).X = MX2 - DX
            PTS(2).X = MX2 - DX2
            PTS(3).X = MX3 - DX2
            PTS(4).X = MX3 + DX2
            PTS(5).X = MX2 + DX2
            PTS(6).X = MX2 + DX
            PTS(7).X = MX1 + DX


            PTS(0).Y = MY1 - DY
            PTS(1).Y = MY2 - DY
            PTS(2).Y = MY2 - DY2
            PTS(3).Y = MY3 - DY2
            PTS(4).Y = MY3 + DY2
            PTS(5).Y = MY2 + DY2
            PTS(6).Y = MY2 + DY
            PTS(7).Y = MY1 + DY

            ' The outline is written to this instance's GRP; DP only receives ActualX, ActualY and
            ' the reset handle.
            GRP.Reset()
            GRP.AddLines(PTS)
            GRP.CloseFigure()
            PenToDraw.Dispose()

        End Sub
#End Region

    End Class
End Module
End Namespace
