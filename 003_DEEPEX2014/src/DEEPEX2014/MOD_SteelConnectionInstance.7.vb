' Builds the plan-view outline polygons for the welds of one steel strut connection and places
' them in project coordinates. The method empties every strut weld path. For steel-section struts
' it then picks a profile: the strut's own beam or the connector beam. It builds each weld's
' outline in a local frame from the profile's depth or flange width, the weld's t or L value and
' the skew angle AngDIF. Non-empty outlines are rotated by the waler angle less π/2 and moved onto
' node NSTR. For connection beam type 1 it also builds four connector-weld strips anchored near
' the strut's start or end node, and it finishes by calling SetBasePlateWeldsAndPaths.
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_PlanesIntersections
Imports DEEPEX2014.MOD_RC_BASICS
Imports DEEPEX2014.MOD_Req
Imports DEEPEX2014.MOD_StellaPeriecism
Imports DEEPEX2014.MOD_PMRES_STRUCTURE
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Wall3D
Imports DEEPEX2014.MOD_GeneralOrientationSimple
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_UserControlSimpleRC_Member
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.FU_curves
Imports DEEPEX2014.Mod_incremental_loading
Imports DEEPEX2014.MOD_StrutsModule
Imports DEEPEX2014.MOD_Pressure
Imports DEEPEX2014.MOD_SteelBeams
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance
    Partial Public Class SteelConnectionGenerator

        ''' <summary>
        ''' Fills v in place. Strut weld paths are cleared at the top and ConnectorWelds in both
        ''' branches further down, so repeated calls rebuild the outlines rather than append to
        ''' them. AngDIF stretches section widths and skews the weld edges, AngRadWaler orients the
        ''' strut-weld outlines and NSTR is where they land. WSEG and NODEPL are read only by the
        ''' final call to SetBasePlateWeldsAndPaths.
        ''' </summary>
        Public Shared Sub SetWeldDrawingPathsPlan(ByRef v As SteelConnectionInstance, ByRef S3 As Strut3DD, ByRef AngDIF As Double, IsStart As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef AngRadWaler As Double, ByRef NSTR As NODE, ByRef WSEG As WaleSegment, ByRef NODEPL As NODE, ByRef P33 As Project3D_Deep)

            ' Every case below appends with AddRange, so starting from empty paths matters. A
            ' SideIndex with no matching case keeps an empty path, and so does every weld when the
            ' strut is not a steel section; the placement loop further down skips these.
            For Each W In v.StrutWelds
                W.Path.Clear()

            Next
            ' Set All Paths to Empty


            Dim STRT As Integer = S3.StrutSectionType


            ' Only StrutSectionType 0 produces strut-weld outlines. Any other value falls through
            ' with every path still empty.
            Select Case STRT
                Case 0 'SteelSection
                    ' StrutWeld

                    Dim SB As SteelBeam
                    ' ConnectionBeamType 0 welds the strut's own beam, fetched from P33.Struts at
                    ' S3.SP_Index. Any other value uses the connector beam and sets IsFlat, so
                    ' that beam always takes the depth-based branches below.
                    If v.ConnectionBeamType = 0 Then
                        SB = P33.Struts(S3.SP_Index).BM
                    Else
                        SB = v.ConnectorBeam
                        SB.IsFlat = True
                    End If
                    ' Assume the Strut are perpendicular to the wall.

                    Select Case SB.Type


                        ' Types 0 and 6 share one set of outlines. IsFlat picks which section
                        ' dimension spans the plan: the depth D, plus the clear depth between
                        ' flanges, when flat; the flange width bf otherwise.
                        Case 0, 6

                            ' I Section or Built up

                            If SB.IsFlat Then
                                ' Dividing by |cos AngDIF| gives the width the section cuts across
                                ' a skewed face, and ConvDX converts it to drawing units. Example:
                                ' D = 0.4, AngDIF = 30°, ConvDX = 1 gives 0.4 / 0.866 ≈ 0.462.
                                Dim D As Double = SB.D / Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX
                                ' Depth between the flanges, D − 2·tf, stretched the same way;
                                ' only the triangles of sides 9 and 11 use it.
                                Dim H As Double = (SB.D - 2 * SB.tf) / Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX


                                For Each W In v.StrutWelds
                                    ' TC and TS split the weld's t into a component along local X,
                                    ' which points away from the face, and a sideways shift of the
                                    ' far edge. Abs keeps TC positive, while the sine keeps
                                    ' AngDIF's sign, so the sign of AngDIF decides which way the
                                    ' far edge skews. Example: t = 0.01 and 30° give TC ≈ 0.00866
                                    ' and TS = 0.005.
                                    Dim TC As Double = W.t * Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX
                                    Dim TS As Double = W.t * Math.Sin(AngDIF) * MyI.ConvDX


                                    ' SideIndex chooses both the shape and its position across the
                                    ' section.
                                    Select Case W.SideIndex


                                        ' A four-point trapezoid across the whole width. The X = 0
                                        ' edge is widened by t on each side (DPF), and the X = TC
                                        ' edge spans D shifted by TS. Example: D = 0.4, t = 0.01,
                                        ' AngDIF = 0 gives (0, 0.21), (0, −0.21), (0.01, −0.2),
                                        ' (0.01, 0.2).
                                        Case 0 ' Start  ' Start of the Strut

                                            Dim DPF As Double = D + 2 * W.t * MyI.ConvDX
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})

                                            W.Path.AddRange(Hw)


                                        ' A three-point triangle at the −D/2 edge whose X = 0 leg
                                        ' reaches t further out, to −DPF/2. Side 1 below is the
                                        ' same triangle mirrored to +D/2.
                                        Case 7  ' Toe side
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})


                                            W.Path.AddRange(Hw)


                                        ' Sides 9 and 11 sit at ±H/2, the inner faces of the
                                        ' flanges, and point inward. Here DPF is H minus 2t, so
                                        ' the X = 0 leg runs toward the centre line rather than
                                        ' away from it.
                                        Case 9
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = H - 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * H})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * H})


                                            W.Path.AddRange(Hw)


                                        Case 11
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = H - 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * H})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * H})

                                            W.Path.AddRange(Hw)

                                        ' Mirror of side 7 at the +D/2 edge, with the far corner
                                        ' shifted by TS like the others.
                                        Case 1
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})

                                            W.Path.AddRange(Hw)

                                        ' Sides 10 and 4 build identical quads centred on Y = 0.
                                        ' Their width comes from the weld length W.L, not from the
                                        ' section. Example: L = 0.2 gives LX = 0.1 and an X = 0
                                        ' edge from +0.1 to −0.1.
                                        Case 10

                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})

                                            W.Path.AddRange(Hw)

                                        Case 4
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5


                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})

                                            W.Path.AddRange(Hw)


                                    End Select

                                Next
                            Else


                                ' Not flat: the flange width bf, stretched by 1/|cos AngDIF|, is
                                ' the width the outlines are built across.
                                Dim D As Double = SB.bf / Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX
                                Dim H As Double = SB.tw / Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX


                                For Each W In v.StrutWelds
                                    Dim TC As Double = W.t * Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX
                                    Dim TS As Double = W.t * Math.Sin(AngDIF) * MyI.ConvDX

                                    Select Case W.SideIndex


                                        ' Same full-width trapezoid as side 0 of the flat branch,
                                        ' but spanning bf.
                                        Case 0 ' Start  ' Start of the Strut

                                            Dim DPF As Double = D + 2 * W.t * MyI.ConvDX
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})

                                            W.Path.AddRange(Hw)

                                        ' Relative to the flat branch the roles swap. Sides 7 and
                                        ' 1 become centred quads of length W.L, while sides 10 and
                                        ' 4 become edge triangles at +D/2 and −D/2.
                                        Case 7

                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5


                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})

                                            W.Path.AddRange(Hw)


                                        Case 1 ' Middle than 1 than  10 


                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5


                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})


                                            W.Path.AddRange(Hw)

                                        ' Triangle at +D/2 whose X = 0 leg reaches t outward, to
                                        ' DPF/2.
                                        Case 10


                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})


                                            W.Path.AddRange(Hw)


                                        ' Triangle at −D/2; the mirror of side 10.
                                        Case 4

                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})

                                            W.Path.AddRange(Hw)


                                        ' Sides 2 and 3 have empty branches, so their paths stay
                                        ' empty here.
                                        Case 2 'Start


                                        Case 3 'End

                                    End Select

                                Next
                            End If

                        ' Type 1 builds only side 0's trapezoid, always from the depth D whatever
                        ' IsFlat holds. Every other SideIndex keeps an empty path.
                        Case 1

                            Dim D As Double = SB.D / Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX

                            For Each W In v.StrutWelds

                                If W.SideIndex = 0 Then
                                    Dim DPF = D + 2 * W.t * MyI.ConvDX
                                    Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                    Dim TC As Double = W.t * Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX
                                    Dim TS As Double = W.t * Math.Sin(AngDIF) * MyI.ConvDX
                                    Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                    Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                    Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})
                                    Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})
                                    W.Path.AddRange(Hw)
                                End If
                            Next

                        ' The tube layout matches types 0 and 6 but has no inner triangles for
                        ' sides 9 and 11. The flat branch spans D and the other spans bf.
                        Case 2 ' Tube

                            If SB.IsFlat Then
                                Dim D As Double = SB.D / Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX


                                For Each W In v.StrutWelds
                                    Dim TC As Double = W.t * Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX
                                    Dim TS As Double = W.t * Math.Sin(AngDIF) * MyI.ConvDX


                                    Select Case W.SideIndex


                                        Case 0 ' Start  ' Start of the Strut

                                            Dim DPF As Double = D + 2 * W.t * MyI.ConvDX
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})

                                            W.Path.AddRange(Hw)


                                        Case 7  ' Toe side
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})


                                            W.Path.AddRange(Hw)



                                        ' Triangle at +D/2, the mirror of side 7.
                                        Case 1
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})

                                            W.Path.AddRange(Hw)

                                        Case 10

                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})

                                            W.Path.AddRange(Hw)

                                        Case 4
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5


                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})

                                            W.Path.AddRange(Hw)


                                        Case 2
                                            'Start
                                        Case 3

                                            ' End
                                    End Select

                                Next
                            Else


                                Dim D As Double = SB.bf / Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX

                                For Each W In v.StrutWelds
                                    Dim TC As Double = W.t * Math.Abs(Math.Cos(AngDIF)) * MyI.ConvDX
                                    Dim TS As Double = W.t * Math.Sin(AngDIF) * MyI.ConvDX


                                    Select Case W.SideIndex


                                        Case 0 ' Start  ' Start of the Strut

                                            Dim DPF As Double = D + 2 * W.t * MyI.ConvDX
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})

                                            W.Path.AddRange(Hw)


                                        Case 7  ' Toe side
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})

                                            W.Path.AddRange(Hw)



                                        Case 1
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim LX = W.L * MyI.ConvDX * 0.5

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - LX})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + LX})

                                            W.Path.AddRange(Hw)

                                        ' Triangle at +D/2 reaching outward to DPF/2; side 4
                                        ' mirrors it at −D/2.
                                        Case 10

                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX

                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = 0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS + 0.5 * D})

                                            W.Path.AddRange(Hw)

                                        Case 4
                                            Dim Hw As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)
                                            Dim DPF = D + 2 * W.t * MyI.ConvDX


                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * DPF})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -0.5 * D})
                                            Hw.Add(New MOD_RC_Slab.Node3D With {.X = TC, .Y = TS - 0.5 * D})

                                            W.Path.AddRange(Hw)


                                        Case 2
                                            'Start
                                        Case 3

                                            ' End
                                    End Select

                                Next
                            End If


                    End Select


            End Select


            ' Subtracting π/2 turns the local X axis, along which each outline extends from the
            ' face, perpendicular to the direction AngRadWaler. Example: AngRadWaler = π/2 gives
            ' AngF = 0, so the outlines keep their local orientation and are only shifted.
            Dim AngF As Double = AngRadWaler - Math.PI / 2
            For Each W As MOD_SteelConnectionData.Weld In v.StrutWelds
                ' Rotation happens while the outline still sits around its local origin, and only
                ' then does MoveList shift it to NSTR. Empty paths from unhandled sides are
                ' skipped.
                If W.Path.Count > 0 Then
                    Rotate_CoordinatesMult(W.Path, 0, 0, AngF)
                    MOD_RC_Slab.Node3D.MoveList(W.Path, NSTR.X, NSTR.Y, NSTR.Z)
                End If
            Next

            ' Only ConnectionBeamType 1 produces connector welds. Every other value ends with an
            ' empty ConnectorWelds list.
            If v.ConnectionBeamType > 0 Then

                v.ConnectorWelds.Clear()
                ' The < 2 test limits the stub welds to type 1; higher types keep the list that
                ' was just cleared.
                If v.ConnectionBeamType < 2 Then
                    Dim ST_NODES As List(Of MOD_NodeClass.NODE) = New List(Of MOD_NodeClass.NODE)
                    ' Only the first two returned nodes are read: index 0 as the strut's start
                    ' node and index 1 as its end node.
                    ST_NODES = S3.GetStartEndNodes(0, P33.NODES, MyI, P33.WaleSegments, False, P33, False, False)  ' Get The Strut end Nodes 
                    Dim Dst As Double = v.ReturnDistanceForStub(MyI, S3, P33)

                    ' R is half the strut's plan width and RW adds the connector weld size. Each
                    ' connector weld is therefore a strip just outside one side of the strut,
                    ' running L = Stub_L along X, on a plane at Z = ±TN, half the connector web
                    ' thickness. Example: width 0.6, weld 0.01, Stub_L 0.5 and tw 0.012 give Y 0.3
                    ' to 0.31, X 0 to 0.5 and Z = 0.006.
                    Dim R As Double = 0.5 * S3.PlanWidth(P33)
                    Dim RW As Double = R + v.ConnectorWeld * MyI.ConvDX
                    Dim L As Double = v.Stub_L * MyI.ConvDX
                    Dim TN As Double = v.ConnectorBeam.tw * MyI.ConvDX * 0.5

                    Dim HF As List(Of MOD_RC_Slab.Node3D) = New List(Of MOD_RC_Slab.Node3D)

                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = R, .Z = TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = RW, .Z = TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = RW, .Z = TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = R, .Z = TN})
                    ' Start from Web
                    Dim WD As New MOD_SteelConnectionData.Weld
                    ' First strip: +Y side, +Z plane.
                    WD.Path.AddRange(HF)

                    HF = New List(Of MOD_RC_Slab.Node3D)

                    ' Mirror of the first strip on the −Y side, same +Z plane.
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -R, .Z = TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -RW, .Z = TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = -RW, .Z = TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = -R, .Z = TN})

                    ' Start from Web
                    Dim WD2 As New MOD_SteelConnectionData.Weld
                    WD2.Path.AddRange(HF)


                    HF = New List(Of MOD_RC_Slab.Node3D)


                    ' Same +Y strip on the −Z plane.
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = R, .Z = -TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = RW, .Z = -TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = RW, .Z = -TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = R, .Z = -TN})
                    ' Start from Web
                    Dim WD5 As New MOD_SteelConnectionData.Weld
                    WD5.Path.AddRange(HF)


                    HF = New List(Of MOD_RC_Slab.Node3D)

                    ' The −Y strip on the −Z plane, completing the four combinations.
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -R, .Z = -TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = 0, .Y = -RW, .Z = -TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = -RW, .Z = -TN})
                    HF.Add(New MOD_RC_Slab.Node3D With {.X = L, .Y = -R, .Z = -TN})

                    ' Start from Web
                    Dim WD6 As New MOD_SteelConnectionData.Weld
                    WD6.Path.AddRange(HF)


                    ' ConnectorWelds ends up holding four welds in this order: +Y/+Z, −Y/+Z,
                    ' +Y/−Z, −Y/−Z.
                    v.ConnectorWelds.Add(WD)
                    v.ConnectorWelds.Add(WD2)

                    v.ConnectorWelds.Add(WD5)
                    v.ConnectorWelds.Add(WD6)


                    ' At the start, the angle points from the start node toward the end node, so
                    ' the strips, whose local X runs from 0 to L, extend from the anchor toward
                    ' the other node. The end branch uses the reversed angle to get the same
                    ' effect from node 1.
                    If IsStart Then
                        ' Move To Start
                        ' the Strut

                        Dim Ang = FindAnglefromX(ST_NODES(0), ST_NODES(1))
                        ' The result of OffSetNodeObj, computed from Dst and Ang, replaces the
                        ' list entry. It is used only as the anchor point for the moves below.
                        ST_NODES(0) = OffSetNodeObj(ST_NODES(0), Dst, Ang, 0)
                        For Each WW In v.ConnectorWelds
                            If WW.Path.Count > 0 Then
                                ' Rotate first, then move, in the same order as for the strut
                                ' welds.
                                Rotate_CoordinatesMult(WW.Path, 0, 0, Ang)
                                MOD_RC_Slab.Node3D.MoveList(WW.Path, ST_NODES(0).X, ST_NODES(0).Y, ST_NODES(0).Z)
                            End If
                        Next


                    Else
                        ' End

                        Dim Ang = FindAnglefromX(ST_NODES(1), ST_NODES(0))
                        ' End-side counterpart: node 1 is shifted by Dst along the angle pointing
                        ' back toward node 0, and that node anchors the strips.
                        ST_NODES(1) = OffSetNodeObj(ST_NODES(1), Dst, Ang, 0)

                        For Each WW In v.ConnectorWelds
                            If WW.Path.Count > 0 Then

                                Rotate_CoordinatesMult(WW.Path, 0, 0, Ang)
                                MOD_RC_Slab.Node3D.MoveList(WW.Path, ST_NODES(1).X, ST_NODES(1).Y, ST_NODES(1).Z)
                            End If
                        Next


                    End If

                End If


            Else
                ' ConnectionBeamType 0 or lower: no connector welds are kept.
                v.ConnectorWelds.Clear()

            End If
            ' Runs on every path through the method, after the strut and connector welds are set.
            ' It passes the wale segment, the wale sections, the bearing plates and NODEPL on to
            ' build the base-plate welds.
            SetBasePlateWeldsAndPaths(v, S3, WSEG, P33.WaleSections, IsStart, AngRadWaler, MyI, NODEPL, P33.BearingPlates)

        End Sub
    End Class
End Module
End Namespace
