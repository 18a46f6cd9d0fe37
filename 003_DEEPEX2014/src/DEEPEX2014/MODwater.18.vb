' Estimates groundwater seepage through a grid of groundwater points and decides whether a lined
' excavation holds water back against the ground on each side of a wall. CalculateWaterFlows sums
' flows from FlowQuantity and FlowQuantityX and stores them per stage. The lining routines set the
' WaterIsPluggedLeft and WaterIsPluggedRight flags of each stage by comparing ground levels on the
' two sides of each wall with water levels. Draw_LiningEffectOnModel also draws the plugged
' surfaces. Check_LiningFieldStresses and Slab_CalculateUbottom read those flags, so the flags
' must be set first, for example by Pass_LiningBooleansOnModel.
Option Strict Off
Option Explicit On

Imports System.Math
Imports mdl_UC
Imports MathNet.Numerics.LinearAlgebra

Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODseepage
Imports DEEPEX2014.MOD_DeepExRecords
Imports DEEPEX2014.MOD_Records


Namespace DEEPEX2014
Partial Module MODwater


#Region "Flow Quantities"

    ''' <summary>
    ''' Sums flows for stage MyN over column ranges of PW: columns 0 to nxW1, and columns nxW2 up to
    ''' the last column or, with a right wall, up to nxW1R. With a right wall it also sums columns
    ''' nxW2R to the last column; otherwise it adds a sideways flow between columns nxW1 and nxW1 +
    ''' 1.
    ''' </summary>
    Sub CalculateWaterFlows(ByRef MyN As Integer, ByRef PW(,) As MODwater.GroundWaterPoint, ByRef GWT As GroundWaterStageData, ByRef Ny_A() As Integer, ByRef nxW1 As Integer, ByRef nxW2 As Integer, ByRef nyW As Integer, ByRef nxW1R As Integer, ByRef nxW2R As Integer, ByRef nyWR As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim qLeft, qWall, qRight, qTot, qTotR, qxLeft, qDrag As Double
        Dim i2 As Integer
        Dim n1 As Integer = PW.GetUpperBound(0)
        Dim nY1 As Integer = PW.GetUpperBound(1)
        Dim i1 As Integer = 0
        ' qLeft is the flow summed over columns 0 through nxW1, using each column's pair of nodes
        ' at rows Ny_A(x) and Ny_A(x) + 1.
        qLeft = FlowQuantity(PW, i1, nxW1, Ny_A)
        i2 = n1
        If DS.UseRightWall Then i2 = nxW1R
        qWall = FlowQuantity(PW, nxW2, i2, Ny_A)
        ' Only one of qRight and qxLeft is computed; the other stays 0, so the scaling and Max
        ' calls below still work on it.
        If DS.UseRightWall Then
            qRight = FlowQuantity(PW, nxW2R, n1, Ny_A)
        Else
            ' Sideways flow between columns nxW1 and nxW1 + 1, summed over rows nyW to the last
            ' row index of PW.
            qxLeft = FlowQuantityX(PW, nxW1, (nxW1 + 1), Ny_A, nyW, nY1)
        End If

        ' Scales every flow by 3600, the number of seconds in an hour, so the stored value is 3600
        ' times the raw Darcy sum.
        qLeft *= 3600
        qWall *= 3600
        qRight *= 3600
        qxLeft *= 3600

        ' Negative sums are clipped to 0 before adding. For example, qLeft = 0.144 and qWall =
        ' -0.05 give qTot = 0.144.
        qTot = Max(qLeft, 0) + Max(qWall, 0)
        DS.Staging(0).S(MyN).QwaterFlow = qTot
        If DS.UseRightWall Then
            qTotR = Max(qRight, 0)
            DS.Staging(1).S(MyN).QwaterFlow = qTotR
        Else
            ' Without a right wall, this replaces the value just stored with the larger of the
            ' vertical total and the size of the sideways flow. For example, qTot 0.144 and qxLeft
            ' -0.2 store 0.2.
            DS.Staging(0).S(MyN).QwaterFlow = Max(qTot, Abs(qxLeft))
        End If

    End Sub
    ''' <summary>
    ''' Applies Darcy's law between each pair of neighbouring columns x and x + 1 from i1 to i2. It
    ''' returns 0 when i2 &lt;= i1, and also returns 0 if any step throws, for example when Ny_A(x)
    ''' + 1 is past the row bound.
    ''' </summary>
    Function FlowQuantity(ByRef PW(,) As MODwater.GroundWaterPoint, ByRef i1 As Integer, ByRef i2 As Integer, Ny_A() As Integer) As Double
        Dim Aavg, vavg, qx, dH1, dH2, dx1, dx2 As Double
        Dim x_1, x_2, y_1, y_2, H_1, H_2, kx_1, kx_2 As Double
        Dim lx_1, lx_2 As Double
        Dim Lm_1, Lm_2 As Double
        Dim km_1, km_2, km As Double
        Dim Am, Qz As Double
        Dim x As Integer, y As Integer

        Try
            For x = i1 To (i2 - 1)
                y = x + 1
                ' The head difference between the node below and the node at row Ny_A(x). It is
                ' positive when H at row Ny_A(x) + 1 is the larger, and it is averaged over the
                ' two columns.
                H_1 = -(PW(x, Ny_A(x)).H - PW(x, Ny_A(x) + 1).H)
                H_2 = -(PW(y, Ny_A(y)).H - PW(y, Ny_A(y) + 1).H)
                dH1 = 0.5 * (H_1 + H_2)

                ' lx is the length between the two nodes of one column, which is the flow path.
                ' dx1 averages it over both columns.
                lx_1 = Sqrt((PW(x, Ny_A(x)).X - PW(x, Ny_A(x) + 1).X) ^ 2 + (PW(x, Ny_A(x)).Y - PW(x, Ny_A(x) + 1).Y) ^ 2)
                lx_2 = Sqrt((PW(y, Ny_A(y)).X - PW(y, Ny_A(y) + 1).X) ^ 2 + (PW(y, Ny_A(y)).Y - PW(y, Ny_A(y) + 1).Y) ^ 2)
                dx1 = 0.5 * (lx_1 + lx_2)

                ' Lm_1 and Lm_2 are the distances across the column pair along the upper and lower
                ' node rows. Their average dx2 is the width the flow passes through.
                Lm_1 = Sqrt((PW(x, Ny_A(x)).X - PW(y, Ny_A(y)).X) ^ 2 + (PW(x, Ny_A(x)).Y - PW(y, Ny_A(y)).Y) ^ 2)
                Lm_2 = Sqrt((PW(x, Ny_A(x) + 1).X - PW(y, Ny_A(y) + 1).X) ^ 2 + (PW(x, Ny_A(x) + 1).Y - PW(y, Ny_A(y) + 1).Y) ^ 2)
                dx2 = 0.5 * (Lm_1 + Lm_2)

                ' Vertical permeability ky, averaged over the four nodes used.
                km_1 = (PW(x, Ny_A(x)).ky + PW(x, Ny_A(x) + 1).ky) * 0.5
                km_2 = (PW(y, Ny_A(y)).ky + PW(y, Ny_A(y) + 1).ky) * 0.5
                km = 0.5 * (km_1 + km_2)

                ' For example, km = 1e-5, dH1 = 2, dx2 = 1 and dx1 = 0.5 give qx = 4e-5. A zero
                ' dx1 gives Infinity or NaN in Double arithmetic rather than an exception, so the
                ' Catch does not reset it.
                qx = km * dH1 * dx2 / dx1

                FlowQuantity += qx
            Next
        Catch ex As Exception
            FlowQuantity = 0
        End Try

    End Function
    ''' <summary>
    ''' Same Darcy sum as FlowQuantity, turned sideways. It runs between the fixed columns i1 and i2
    ''' over rows nY1 to nY2 - 1, and uses kx. Ny_A is not read here.
    ''' </summary>
    Function FlowQuantityX(ByRef PW(,) As MODwater.GroundWaterPoint, ByRef i1 As Integer, ByRef i2 As Integer, Ny_A() As Integer, ByRef nY1 As Integer, ByRef nY2 As Integer) As Double
        Dim Aavg, vavg, qx, dH1, dH2, dx1, dx2 As Double
        Dim x_1, x_2, y_1, y_2, H_1, H_2, kx_1, kx_2, dx_1, dx_2 As Double

        Dim Lm_1, Lm_2 As Double
        Dim km_1, km_2, km, kx As Double
        Dim Am, Qz As Double
        Dim x As Integer, y As Integer

        Try

            For i As Integer = nY1 To nY2 - 1
                x = i
                y = x + 1

                ' Head difference across the two columns, H at i2 minus H at i1, averaged over
                ' rows x and x + 1.
                H_1 = -(PW(i1, x).H - PW(i2, x).H)
                H_2 = -(PW(i1, y).H - PW(i2, y).H)
                dH1 = 0.5 * (H_1 + H_2)

                ' dx1 is the mean distance between the columns, which is the flow path length.
                dx_1 = Sqrt((PW(i1, x).X - PW(i2, x).X) ^ 2 + (PW(i1, x).Y - PW(i2, x).Y) ^ 2)
                dx_2 = Sqrt((PW(i1, y).X - PW(i2, y).X) ^ 2 + (PW(i1, y).Y - PW(i2, y).Y) ^ 2)
                dx1 = 0.5 * (dx_1 + dx_2)

                ' dx2 is the mean height of the row pair, measured down each column. It serves as
                ' the flow width.
                Lm_1 = Sqrt((PW(i1, x).X - PW(i1, y).X) ^ 2 + (PW(i1, x).Y - PW(i1, y).Y) ^ 2)
                Lm_2 = Sqrt((PW(i2, x).X - PW(i2, y).X) ^ 2 + (PW(i2, x).Y - PW(i2, y).Y) ^ 2)
                dx2 = 0.5 * (Lm_1 + Lm_2)

                kx_1 = (PW(i1, x).kx + PW(i2, x).kx) * 0.5
                kx_2 = (PW(i1, y).kx + PW(i2, y).kx) * 0.5
                kx = 0.5 * (kx_1 + kx_2)

                ' A throw anywhere in the loop discards all earlier terms, and the function
                ' returns 0.
                qx = kx * dH1 * dx2 / dx1

                FlowQuantityX += qx
            Next
        Catch ex As Exception
            FlowQuantityX = 0
        End Try

    End Function

#End Region

#Region "Draw Lining"

    ''' <summary>
    ''' Resets the plug flags for stage MyN, then sets them again when lining is on. It draws each
    ''' plugged ground surface with SurfaceSettings(1). Any runtime error jumps to errHandler and
    ''' leaves quietly.
    ''' </summary>
    Public Sub Draw_LiningEffectOnModel(ByRef g As Graphics, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef UseTransparentB As Boolean, ByRef tranLevel As Integer)
        On Error GoTo errHandler
        DS.Staging(0).S(MyN).WaterIsPluggedLeft = False
        DS.Staging(0).S(MyN).WaterIsPluggedRight = False

        If DS.UseRightWall = True Then
            DS.Staging(1).S(MyN).WaterIsPluggedLeft = False
            DS.Staging(1).S(MyN).WaterIsPluggedRight = False
        End If
        ' Without lining, the flags stay False from the reset above.
        If Not DS.Staging(0).S(MyN).Water.UseLining Then Exit Sub

        Dim YWall(3), YWeir(3), XWeir(3) As Double
        Dim iEnd, i As Integer, iWeir As Integer
        Dim isPluggedRight As Boolean
        Dim isPluggedLeft As Boolean
        Dim isPluggedRightR As Boolean
        Dim isPluggedLeftR As Boolean
        iEnd = 1
        ' YWall holds ground levels at each wall: the last SurfaceL point and the first SurfaceR
        ' point for wall 0 (indices 0 and 1), and the same for wall 1 (indices 2 and 3).
        YWall(0) = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
        YWall(1) = DS.Staging(0).S(MyN).SurfaceR(0).Y
        If DS.UseRightWall Then
            YWall(2) = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y
            YWall(3) = DS.Staging(1).S(MyN).SurfaceR(0).Y
            iEnd = 3
        End If

        ' Water levels come either from Z and Zexc, or from the custom surface of Staging(0)
        ' sampled at the wall X positions. The custom surface is used for both walls.
        If DS.Staging(0).S(MyN).Water.UseCustomSurface = False Then
            YWeir(0) = DS.Staging(0).S(MyN).Water.Z
            YWeir(1) = DS.Staging(0).S(MyN).Water.Zexc
            If DS.UseRightWall Then
                YWeir(2) = DS.Staging(1).S(MyN).Water.Z
                YWeir(3) = DS.Staging(1).S(MyN).Water.Zexc
            End If
        Else
            XWeir(0) = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).X
            XWeir(1) = DS.Staging(0).S(MyN).SurfaceR(0).X
            If DS.UseRightWall Then
                XWeir(2) = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).X
                XWeir(3) = DS.Staging(1).S(MyN).SurfaceR(0).X
            End If
            For i = 0 To iEnd
                YWeir(i) = DS.Staging(0).S(MyN).Water.CustomSurface.Y_Surface(XWeir(i))
            Next
        End If

        ' Ensures a second surface style exists: magenta with a pen width of 4. Later calls reuse
        ' it, and only the colour is set again.
        If DS.SurfaceSettings.GetUpperBound(0) = 0 Then
            ReDim Preserve DS.SurfaceSettings(1)
            DS.SurfaceSettings(1).BackColor = Color.White
            DS.SurfaceSettings(1).ForeColor = Color.Magenta
            DS.SurfaceSettings(1).MarkSize = 0
            DS.SurfaceSettings(1).UseBackColor = False
            DS.SurfaceSettings(1).MarkStyle = MODgraphs.MyMarkStyle.Empty
            DS.SurfaceSettings(1).UseLine = True
            DS.SurfaceSettings(1).MyPen = New Pen(DS.SurfaceSettings(1).ForeColor, 4)
            DS.SurfaceSettings(1).ShowXvalues = False
            DS.SurfaceSettings(1).ShowYvalues = False
        End If

        DS.SurfaceSettings(1).ForeColor = Color.Magenta
        ' Draw origin Y is shifted down by half the pen width.
        iWeir = Yo + DS.SurfaceSettings(1).MyPen.Width / 2


        ' Water is held on the lower side only when its level rises above that side's ground. For
        ' example, YWall(0) = -5, YWall(1) = -10 and Zexc = -8 set isPluggedLeft. Equal ground
        ' levels set neither flag.
        If YWall(0) > YWall(1) Then
            If YWeir(1) > YWall(1) Then
                isPluggedLeft = True
            End If
        Else
            If YWall(0) < YWall(1) Then
                If YWeir(0) > YWall(0) Then
                    isPluggedRight = True
                End If
            End If
        End If
        If DS.UseRightWall Then
            If YWall(2) > YWall(3) Then
                If YWeir(3) > YWall(3) Then isPluggedLeftR = True
            Else
                If YWall(2) < YWall(3) Then
                    If YWeir(2) > YWall(2) Then isPluggedRightR = True

                End If
            End If

        End If

        ' The names cross over: isPluggedRight marks the left ground (SurfaceL) as plugged, and
        ' isPluggedLeft marks the right ground (SurfaceR).
        If isPluggedRight Then
            DrawDataSeries(g, Xo, iWeir, DS.SurfaceSettings(1), MyG, DS.Staging(0).S(MyN).SurfaceL, -1, MyFontSmall, 1, UseTransparentB, tranLevel)
        End If
        DS.Staging(0).S(MyN).WaterIsPluggedLeft = isPluggedRight
        DS.Staging(0).S(MyN).WaterIsPluggedRight = isPluggedLeft
        If Not DS.UseRightWall Then
            If isPluggedLeft Then
                DrawDataSeries(g, Xo, iWeir, DS.SurfaceSettings(1), MyG, DS.Staging(0).S(MyN).SurfaceR, -1, MyFontSmall, 1, UseTransparentB, tranLevel)
            End If
        Else
            DS.Staging(1).S(MyN).WaterIsPluggedRight = isPluggedLeftR
            If isPluggedLeftR Then
                DrawDataSeries(g, Xo, iWeir, DS.SurfaceSettings(1), MyG, DS.Staging(1).S(MyN).SurfaceR, -1, MyFontSmall, 1, UseTransparentB, tranLevel)
            End If

            ' With two walls, a plug on either side of wall 0 marks the left side of wall 1 as
            ' plugged, and draws the right surface of wall 0.
            If (isPluggedLeft Or isPluggedRight) Then
                DS.Staging(1).S(MyN).WaterIsPluggedLeft = True
                DrawDataSeries(g, Xo, iWeir, DS.SurfaceSettings(1), MyG, DS.Staging(0).S(MyN).SurfaceR, -1, MyFontSmall, 1, UseTransparentB, tranLevel)
            End If

        End If

Exit Sub
errHandler:
    End Sub


    ''' <summary>
    ''' Runs Pass_LiningBooleansOnModel for each stage index from 0 to GetNumberOfStages()
    ''' inclusive. An exception on one stage is ignored, and the loop goes on.
    ''' </summary>
    Public Sub Pass_LininingBooleansOnModeL(ByRef DS As MOD_DesignSectionClass.DesignSection)
        Dim iEnd As Integer = DS.GetNumberOfStages()
        Dim i As Integer
        For i = 0 To iEnd
            Try
                Pass_LiningBooleansOnModel(DS, i)
            Catch ex As Exception

            End Try
        Next

    End Sub

    ''' <summary>
    ''' Same plug test as Draw_LiningEffectOnModel, with the same crossed flag assignment, but
    ''' nothing is drawn. Errors end the Sub through errHandler.
    ''' </summary>
    Sub Pass_LiningBooleansOnModel(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer)
        On Error GoTo errHandler
        DS.Staging(0).S(MyN).WaterIsPluggedLeft = False
        DS.Staging(0).S(MyN).WaterIsPluggedRight = False

        If DS.UseRightWall = True Then
            DS.Staging(1).S(MyN).WaterIsPluggedLeft = False
            DS.Staging(1).S(MyN).WaterIsPluggedRight = False
        End If

        If DS.Staging(0).S(MyN).Water.UseLining = False Then Exit Sub

        Dim YWall(3), YWeir(3), XWeir(3) As Double
        Dim iEnd, i As Integer
        Dim isPluggedRight As Boolean
        Dim isPluggedLeft As Boolean
        Dim isPluggedRightR As Boolean
        Dim isPluggedLeftR As Boolean
        iEnd = 1

        YWall(0) = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
        YWall(1) = DS.Staging(0).S(MyN).SurfaceR(0).Y
        If DS.UseRightWall Then
            YWall(2) = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y
            YWall(3) = DS.Staging(1).S(MyN).SurfaceR(0).Y
            iEnd = 3
        End If

        If DS.Staging(0).S(MyN).Water.UseCustomSurface = False Then
            YWeir(0) = DS.Staging(0).S(MyN).Water.Z
            YWeir(1) = DS.Staging(0).S(MyN).Water.Zexc
            If DS.UseRightWall Then
                YWeir(2) = DS.Staging(1).S(MyN).Water.Z
                YWeir(3) = DS.Staging(1).S(MyN).Water.Zexc
            End If
        Else
            XWeir(0) = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).X
            XWeir(1) = DS.Staging(0).S(MyN).SurfaceR(0).X
            If DS.UseRightWall Then
                XWeir(2) = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).X
                XWeir(3) = DS.Staging(1).S(MyN).SurfaceR(0).X
            End If
            For i = 0 To iEnd
                YWeir(i) = DS.Staging(0).S(MyN).Water.CustomSurface.Y_Surface(XWeir(i))
            Next
        End If


        If YWall(0) > YWall(1) Then
            If YWeir(1) > YWall(1) Then
                isPluggedLeft = True
            End If
        Else
            If YWall(0) < YWall(1) Then
                If YWeir(0) > YWall(0) Then
                    isPluggedRight = True
                End If
            End If
        End If
        If DS.UseRightWall Then
            If YWall(2) > YWall(3) Then
                If YWeir(3) > YWall(3) Then isPluggedLeftR = True
            Else
                If YWall(2) < YWall(3) Then
                    If YWeir(2) > YWall(2) Then isPluggedRightR = True
                End If
            End If

        End If

        DS.Staging(0).S(MyN).WaterIsPluggedLeft = isPluggedRight
        DS.Staging(0).S(MyN).WaterIsPluggedRight = isPluggedLeft
        If DS.UseRightWall = False Then
            ' Jumping to errHandler here is a normal early exit for a single wall, not an error
            ' path.
            GoTo errHandler
        End If
        DS.Staging(1).S(MyN).WaterIsPluggedRight = isPluggedLeftR
        If (isPluggedLeft Or isPluggedRight) Then
            DS.Staging(1).S(MyN).WaterIsPluggedLeft = True
        End If
errHandler:
    End Sub


    ''' <summary>
    ''' For each side flagged as plugged, gathers the slab vertical stress and the field surcharge
    ''' at the base point, plus the uplift water pressure. The plug flags must already be set for
    ''' stage MyN.
    ''' </summary>
    Sub Check_LiningFieldStresses(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim qslab(3), qfield(3) As Double
        Dim Xbase(3), YBase(3), YWeir(3), Uwater(3), gamWater(3) As Double
        Dim iEnd, i, gamw As Integer
        Dim RuleGWT(3) As Integer
        Dim FS As Double = 1.25
        iEnd = 1

        ' Water unit weight, multiplied by ConvG and rounded to an Integer by CInt.
        gamw = CInt(DS.Staging(0).Water.g * DS.ProjectInfo.ConvG)
        Xbase(0) = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).X
        Xbase(1) = DS.Staging(0).S(MyN).SurfaceR(0).X
        If DS.UseRightWall Then
            Xbase(2) = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).X
            Xbase(3) = DS.Staging(1).S(MyN).SurfaceR(0).X
        End If

        YBase(0) = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
        YBase(1) = DS.Staging(0).S(MyN).SurfaceR(0).Y
        If DS.UseRightWall Then
            YBase(2) = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y
            YBase(3) = DS.Staging(1).S(MyN).SurfaceR(0).Y
            iEnd = 3
        End If

        If DS.Staging(0).S(MyN).Water.UseCustomSurface = False Then
            YWeir(0) = DS.Staging(0).S(MyN).Water.Z
            YWeir(1) = DS.Staging(0).S(MyN).Water.Zexc
            If DS.UseRightWall Then
                YWeir(2) = DS.Staging(1).S(MyN).Water.Z
                YWeir(3) = DS.Staging(1).S(MyN).Water.Zexc
            End If
        Else
            Xbase(0) = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).X
            Xbase(1) = DS.Staging(0).S(MyN).SurfaceR(0).X
            If DS.UseRightWall Then
                Xbase(2) = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).X
                Xbase(3) = DS.Staging(1).S(MyN).SurfaceR(0).X
            End If
            For i = 0 To iEnd
                YWeir(i) = DS.Staging(0).S(MyN).Water.CustomSurface.Y_Surface(Xbase(i))
            Next
        End If

        ' Index 0 uses the left base point of wall 0, and its flag is WaterIsPluggedLeft. Index 1
        ' uses the right base point and WaterIsPluggedRight.
        If DS.Staging(0).S(MyN).WaterIsPluggedLeft Then
            qslab(0) = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, Xbase(0), YBase(0), DS, SoilCodes(0), P3.Slabs)
            qfield(0) = MOD_DeepCalculator.QfieldSuchargesAtX(MyN, Xbase(0), DS.Surcharges)
            gamWater(0) = Max(YWeir(0), YWeir(1))
            ' gamWater holds a water level, the higher of the two on that wall. Uplift is the
            ' depth below it times gamw, clipped at 0. For example, level -8, base -10 and gamw 10
            ' give 20.
            Uwater(0) = Max((gamWater(0) - YBase(0)) * gamw, 0)
        End If
        If DS.Staging(0).S(MyN).WaterIsPluggedRight Then
            qslab(1) = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, Xbase(1), YBase(1), DS, SoilCodes(0), P3.Slabs)
            qfield(1) = MOD_DeepCalculator.QfieldSuchargesAtX(MyN, Xbase(1), DS.Surcharges)
            gamWater(1) = Max(YWeir(0), YWeir(1))
            Uwater(1) = Max((gamWater(1) - YBase(1)) * gamw, 0)
        End If

        If DS.UseRightWall Then
            If DS.Staging(1).S(MyN).WaterIsPluggedLeft Then
                qslab(2) = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, Xbase(2), YBase(2), DS, SoilCodes(0), P3.Slabs)
                qfield(2) = MOD_DeepCalculator.QfieldSuchargesAtX(MyN, Xbase(2), DS.Surcharges)
                gamWater(2) = Max(YWeir(2), YWeir(3))
                Uwater(2) = Max((gamWater(2) - YBase(2)) * gamw, 0)
            End If
            If DS.Staging(1).S(MyN).WaterIsPluggedRight Then
                qslab(3) = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, Xbase(3), YBase(3), DS, SoilCodes(0), P3.Slabs)
                qfield(3) = MOD_DeepCalculator.QfieldSuchargesAtX(MyN, Xbase(3), DS.Surcharges)
                gamWater(3) = Max(YWeir(2), YWeir(3))
                Uwater(3) = Max((gamWater(3) - YBase(3)) * gamw, 0)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Sets MyItemIndex to -1, then tests uplift U against FS times (qSlab + qField). For example,
    ''' FS 1.25, qSlab 10 and qField 6 need U &gt;= 20 to take the hold-down branch, which then
    ''' splits by wall index and side.
    ''' </summary>
    Function Liner_ExamineRecommend(ByRef U As Double, ByRef FS As Double, qSlab As Double, ByRef qField As Double, ByRef Windex As Integer, ByRef Side As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyItemIndex As Integer) As Integer
        MyItemIndex = -1
        If U >= FS * (qSlab + qField) Then
            ' Recommend Hold Down
            If Not DS.UseRightWall Then
                Select Case Side
                    Case -1
                    Case = 1
                End Select
            Else
                Select Case Windex
                    Case 0
                        Select Case Side
                            Case -1
                            Case 1
                        End Select
                    Case 1
                        Select Case Side
                            Case = -1
                            Case = 1
                        End Select
                End Select
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the water pressure under a cast-in-place slab support at stage MyN. It returns 0
    ''' unless lining is on, the support is active, its type is CIPE and it is treated as a plug at
    ''' this stage.
    ''' </summary>
    Function Slab_CalculateUbottom(ByRef MyN As Integer, ByRef SP As MOD_Supports.Support, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
        If Not DS.Staging(0).S(MyN).Water.UseLining Then Exit Function
        If Not SP.IsActive(MyN) Then Exit Function
        If Not SP.Type = SupportType.SupportTypes.CIPE Then Exit Function
        If Not SP.TreatSlabAsPlug(MyN) Then Exit Function

        ' Zcip_t is the slab bottom: support elevation minus half the slab thickness, converted
        ' with ConvDX.
        Dim Zcip_t As Double = SP.Z - (P3.Slabs(SP.Index).H * DS.MyInfo.ConvDX / 2)
        Dim cosAng As Double = Cos(SP.Angle * PI / 180)
        Dim wEL, ExcEL As Double
        Dim iXW As Integer
        Dim UuR, UuL As Double
        ' A single wall, or a support not ending on a second wall, reads one side of the wall
        ' named by WallIndex. A support spanning both walls goes to the averaging branch.
        If Not DS.UseRightWall Or SP.WallIndexEnd < 0 Then
            Select Case SP.WallIndex
                Case 0
                    ' The sign of the cosine of the support angle picks the side: positive reads
                    ' the left-side pressure WpresL, otherwise the right-side pressure WpresR.
                    If cosAng > 0 Then 'if cap extends into the wall...
                        If DS.Staging(0).S(MyN).WaterIsPluggedLeft Then
                            wEL = Water_EL(MyN, DS.Staging(0).MyWall.X, DS, iXW, DS.Staging(0).S(MyN))
                            ExcEL = DS.Staging(0).S(MyN).SurfaceL(DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
                            ' Pressure is taken only when the slab spans the excavation level,
                            ' that is bottom <= ExcEL <= top. Otherwise the result stays 0.
                            If Zcip_t <= ExcEL And SP.Z >= ExcEL Then
                                ' The wall result row nearest the slab bottom elevation indexes
                                ' the stored water pressure for this stage.
                                iXW = MOD_Walls.Find_iAtEL(DS.Staging(0).Wres, Zcip_t)
                                Slab_CalculateUbottom = DS.Staging(0).Wres.WpresL(iXW, MyN)
                            Else

                            End If
                        Else

                        End If
                    Else
                        If DS.Staging(0).S(MyN).WaterIsPluggedRight Then
                            wEL = Water_EL(MyN, DS.Staging(0).S(MyN).SurfaceR(0).X, DS, iXW, DS.Staging(0).S(MyN))
                            ExcEL = DS.Staging(0).S(MyN).SurfaceR(0).Y
                            If Zcip_t <= ExcEL And SP.Z >= ExcEL Then
                                iXW = MOD_Walls.Find_iAtEL(DS.Staging(0).Wres, Zcip_t)
                                Slab_CalculateUbottom = DS.Staging(0).Wres.WpresR(iXW, MyN)
                            Else

                            End If
                        Else

                        End If
                    End If
                Case 1
                    If cosAng > 0 Then 'if cap extends into the wall...
                        If DS.Staging(1).S(MyN).WaterIsPluggedLeft Then
                            wEL = Water_EL(MyN, DS.Staging(1).MyWall.X, DS, iXW, DS.Staging(0).S(MyN))
                            ExcEL = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y
                            If Zcip_t <= ExcEL And SP.Z >= ExcEL Then
                                iXW = MOD_Walls.Find_iAtEL(DS.Staging(1).Wres, Zcip_t)
                                Slab_CalculateUbottom = DS.Staging(1).Wres.WpresL(iXW, MyN)
                            Else

                            End If
                        Else

                        End If
                    Else
                        If DS.Staging(1).S(MyN).WaterIsPluggedRight Then
                            wEL = Water_EL(MyN, DS.Staging(1).S(MyN).SurfaceR(0).X, DS, iXW, DS.Staging(0).S(MyN))
                            ExcEL = DS.Staging(1).S(MyN).SurfaceR(0).Y
                            If Zcip_t <= ExcEL And SP.Z >= ExcEL Then
                                iXW = MOD_Walls.Find_iAtEL(DS.Staging(1).Wres, Zcip_t)
                                Slab_CalculateUbottom = DS.Staging(1).Wres.WpresR(iXW, MyN)
                            Else

                            End If
                        Else

                        End If
                    End If

            End Select
        Else
            ' For a slab spanning both walls, this needs the right side of wall 0 to be plugged.
            ' It then reads the right-side pressure of wall 0 and the left-side pressure of wall
            ' 1.
            If DS.Staging(0).S(MyN).WaterIsPluggedRight Then
                wEL = Water_EL(MyN, DS.Staging(0).S(MyN).SurfaceR(0).X, DS, iXW, DS.Staging(0).S(MyN))
                ExcEL = DS.Staging(0).S(MyN).SurfaceR(0).Y
                If Zcip_t <= ExcEL And SP.Z >= ExcEL Then
                    iXW = MOD_Walls.Find_iAtEL(DS.Staging(0).Wres, Zcip_t)
                    UuR = DS.Staging(0).Wres.WpresR(iXW, MyN)
                End If
                wEL = Water_EL(MyN, DS.Staging(1).MyWall.X, DS, iXW, DS.Staging(0).S(MyN))
                ExcEL = DS.Staging(1).S(MyN).SurfaceL(DS.Staging(1).S(MyN).SurfaceL.GetUpperBound(0)).Y
                If Zcip_t <= ExcEL And SP.Z >= ExcEL Then
                    iXW = MOD_Walls.Find_iAtEL(DS.Staging(1).Wres, Zcip_t)
                    UuL = DS.Staging(1).Wres.WpresL(iXW, MyN)
                End If
                ' Average of both faces. For example, 40 and 30 give 35. If only one face spans
                ' its excavation level, the other counts as 0, so 40 alone gives 20.
                Slab_CalculateUbottom = 0.5 * (UuR + UuL)
            Else

            End If
        End If
    End Function


#End Region

End Module
End Namespace
