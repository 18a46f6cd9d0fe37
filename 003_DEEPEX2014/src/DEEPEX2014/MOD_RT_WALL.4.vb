' Works out parts of a retaining-wall stage check: a line load's vertical load on one segment of
' an RT_Line, the wall's weight and centroid with circular galleries taken out, the vertical
' stress at a point with slab and field surcharges added, and a stability check for the wall above
' each block. Results go back through ByRef arguments or into stage and block result objects.
' Calc_RT_Wall_AllBlocks runs Calc_RT_Wall_Factors on a copied stage for each block and keeps only
' the smallest toe factors in the caller's stage.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_WW_LINE

Namespace DEEPEX2014
Partial Module MOD_RT_WALL
    ''' <summary>
    ''' For stage MyN, sets the load on the first segment whose horizontal range holds L.X. It
    ''' returns with nothing set when xp is Nothing, the line has no horizontal extent, L.X is
    ''' outside the line, or the load sits below the line there.
    ''' </summary>
    Public Sub Calc_RT_Line_QyLineLoad(ByRef RL As RT_Line, ByRef MyN As Integer, ByRef L As LineLoad, ByRef LF As Double)
        If RL.xp Is Nothing Then Exit Sub
        Dim Up As Integer = RL.xp.GetUpperBound(0)
        If RL.xp(0) = RL.xp(Up) Then Exit Sub
        Dim MyX1 As Double = Math.Max(RL.xp(0), RL.xp(Up))
        Dim MyX2 As Double = Math.Min(RL.xp(0), RL.xp(Up))
        If L.X < MyX2 Then Exit Sub
        If L.X > MyX1 Then Exit Sub

        For i = 0 To Up - 1
            ' Segments may run either way, hence Min and Max. A load exactly on a shared vertex
            ' goes to the earlier segment because of Exit For.
            If Math.Min(RL.xp(i), RL.xp(i + 1)) <= L.X And Math.Max(RL.xp(i + 1), RL.xp(i)) >= L.X Then
                Dim Zp As Double = Find_VALinBetweenX(L.X, RL.xp(i), RL.yp(i), RL.xp(i + 1), RL.yp(i + 1))
                'Zp is the El of the waterline at X distance
                If L.Z(MyN) < Zp Then Exit Sub
                ' The value is assigned, not added, so a later load on the same segment and stage
                ' replaces it.
                RL.QLy(i, MyN) = L.Pz(MyN) * LF
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Segmental walls (Type 14) get their weight from their blocks. Other walls use polygon area
    ''' times gWall, less any galleries. Any exception is swallowed, leaving W, Xc and Yc as they
    ''' were when it happened.
    ''' </summary>
    Public Sub Calc_RT_Wall_SelfW(ByRef R As RT_Wall, ByRef W As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef gWall As Double, ByRef MyI As ProjectInformation, ByRef Xwall As Double)
        Try
            If R.Type = 14 Then
                W = SegmentalBlock.WeightAndCentroid(R.Blocks, Xc, Yc, MyI)
            Else
                W = Region_Area(R.x, R.y, False)
                Call Region_Area_Centroid(R.x, R.y, W, Xc, Yc)
                'correction for galleries
                If R.Galleries.Count > 0 Then
                    ' The region area can come back negative depending on vertex order, so it is
                    ' made positive before gallery areas are taken away.
                    W = Math.Abs(W)
                    For Each myGL As DrainageGallery In R.Galleries
                        Dim Gx As Double = Xwall + myGL.x
                        Dim GY As Double = R.y(0) + myGL.y
                        ' Pi/4 times r squared is the area of a circle whose diameter is r.
                        Dim Ag As Double = Math.PI / 4 * myGL.r ^ 2
                        Dim At As Double = W - Ag
                        ' Each gallery is removed as a negative area. Example: W=10, Xc=2,
                        ' Ag=0.785 at Gx=1 gives At=9.215 and Xcnew=(20-0.785)/9.215, about 2.085.
                        Dim Xcnew As Double = (W * Xc - Ag * Gx) / At
                        Dim Ycnew As Double = (W * Yc - Ag * GY) / At
                        Xc = Xcnew
                        Yc = Ycnew
                        W = At
                    Next
                End If
                W = Math.Abs(W) * gWall
            End If
            If R.GeneralType = AnchoredWallType.SingleTierPileBeam Then
                ' Scales by the width-to-spacing ratio; width 0.6 and spacing 2 keep 30% of the
                ' weight.
                W = W * (R.WidthH / R.SpaceH)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Gives the vertical stress from SVE_BASE at MyX and Y, then adds slab stress and field
    ''' surcharges when asked. When xDIR is not zero, MyX is first held inside the surface ends.
    ''' </summary>
    Public Function SVE_RT(ByVal MyN As Integer, ByVal X1 As Double, ByVal Y As Double, ByVal ELW As Double, ByVal u As Double, ByRef MyST As Stage,
                           ByRef MyB As Boring, ByRef MyW As WallInstance, ByVal AddWaterAboveY As Boolean, ByVal MyU As Integer, ByRef MySoils As List(Of Soil),
                           ByRef DS As DesignSection,
                           ByRef R As RT_Wall, ByRef UseCustomLines As Boolean, ByRef tempUserCode As General_SoilCode, ByRef IncludeSlabsB As Boolean, ByRef IncludeFieldSurchargesB As Boolean, ByRef p3 As Project3D_Deep, ByRef xDIR As Double) As Double

        Dim MyX As Double = X1
        If xDIR <> 0 Then
            'this affects lateral stress only at the surface. A input value of half stress cannot be included here.
            If xDIR > 0 Then
                ' For positive xDIR, an X past the last SurfaceL point is moved back to that
                ' point.
                Dim eX = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                If MyX > eX Then
                    'stress with xDIR is the same everywhere. We do not extent xDir effect outside the surface
                    MyX = eX
                End If
            Else
                Dim eX = MyST.SurfaceR(0).X
                If MyX < eX Then
                    'stress with xDIR is the same everywhere. We do not extent xDir effect outside the surface
                    MyX = eX
                End If

            End If
        End If


        If UseCustomLines Then
            Dim temp As New Boring(False, False)
            ' The equivalent boring is built at the clamped X, so soil layers match the point
            ' where the stress is taken.
            DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyX, DS, temp, MySoils, p3)
            SVE_RT = SVE_BASE(MyN, MyX, Y, ELW, u, MyST, temp, MyW, AddWaterAboveY, MyU, MySoils, DS, R, p3)
        Else
            SVE_RT = SVE_BASE(MyN, MyX, Y, ELW, u, MyST, MyB, MyW, AddWaterAboveY, MyU, MySoils, DS, R, p3)
        End If

        If IncludeSlabsB Then
            Dim qSlab = Slab_VerticalStressAtXZ(MyN, MyX, Y, DS, tempUserCode, p3.Slabs)
            SVE_RT += qSlab
        End If
        If IncludeFieldSurchargesB = True Then
            ' Leaving here returns the stress built so far, with any slab stress already included.
            If DS.Surcharges.Count = 0 Then Exit Function
            Dim qS = QfieldSuchargesAtX(MyN, MyX, DS.Surcharges)
            SVE_RT += qS
        End If
    End Function

    ''' <summary>
    ''' Starts at the second block (index 1). For each block it checks the partial wall from that
    ''' block upward against the supports above its base, then stores the results on the block.
    ''' </summary>
    Public Sub Calc_RT_Wall_AllBlocks(ByRef MyN As Integer, ByRef R As RT_Wall, ByRef MyW As WallInstance, ByRef Xwall As Double, ByRef Ywall As Double,
                                      ByRef ST As Stage, ByRef GWT As GroundWaterStageData,
                                      ByRef MyB As Boring, ByRef MyU As Integer, ByRef MySoils As List(Of Soil),
                                      ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef Windex As Integer, ByRef TempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean,
                                      ByRef StandardFactor As Double, ByRef CC As ConcreteCode, ByRef UseCustomLineMode As Boolean, ByRef ImpactWindex As Integer,
                                      ByRef Wres As WallResults, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        'calculate pressures below block above the lowest support in the block
        For i = 1 To R.Blocks.Count - 1
            Dim MyRT As New RT_Wall
            MyRT = R.GenerateFromBlockNumberAndAbove(i, DS.ProjectInfo, MyN, MyW, DS.GetNumberOfStages)
            Dim mYFindMin = Array_FindMin(MyRT.y)
            Dim mySTbelow As New Stage
            ' The block check runs on a copy so ST keeps its own results; only the minimum toe
            ' factors are merged back. The copy writes its checks into the stage's report.
            ST.Copy(mySTbelow, True, True, True, True)
            mySTbelow.MyXML = ST.MyXML
            Dim SP As New List(Of Support)
            If DS.Supports.Count > 0 Then
                For st2 = 0 To DS.Supports.Count - 1
                    ' The 0.01 margin leaves out a support lying at the block's lowest elevation.
                    If DS.Supports(st2).Z > mYFindMin + 0.01 Then
                        SP.Add(DS.Supports(st2))
                    End If
                Next
            End If
            If ST.MyXML Is Nothing = False Then
                ' i + 1 gives the block's 1-based number for the report.
                ST.MyXML.Add_SimpleText("Calculate wall stability above block " & i + 1 & " with lowest El. " & Math.Round(mYFindMin, 3))
            End If
            Calc_RT_Wall_Factors(MyN, MyRT, MyW, Xwall, Ywall, mySTbelow, GWT, MyB, MyU, MySoils, DS, DR_Side, Windex, TempUserCode, SoilCase1, UseStandardFactorB, StandardFactor, CC, UseCustomLineMode, ImpactWindex, Wres, True, MyScratch, True, mYFindMin, P3, SP, True, i, ST.MyXML)
            R.MyBlockResults(i).PassFromStage(mySTbelow, MyRT, MyN)
            ST.ToeFSpas = Math.Min(ST.ToeFSpas, mySTbelow.ToeFSpas)
            ST.ToeFSrot = Math.Min(ST.ToeFSrot, mySTbelow.ToeFSrot)
            ' ToeFSembed is the smaller of the two merged toe factors, so it can only stay the
            ' same or drop as blocks are checked.
            ST.ToeFSembed = Math.Min(ST.ToeFSpas, ST.ToeFSrot)
        Next
    End Sub


End Module
End Namespace
