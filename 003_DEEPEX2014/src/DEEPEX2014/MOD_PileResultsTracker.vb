' Builds and hit-tests the plotted result curves of a pile, so that hovering the mouse over a
' curve highlights it and labels the value under the cursor. One shared PileResultsTracker holds a
' TrackGraph per plotted quantity. Its SetFrom methods copy a stage's pile results into plain
' arrays and pass them to TrackGraph together with the plot origin and scales. At paint time,
' PileResultTracks_DetectDraw calls DetectAndDrawPaths and then DetectDrawValueTracker with the
' mouse pixel, while IsDetected and ChangeIsDetected record and compare which curve is selected. A
' curve's SetFrom call must run before it is hit-tested, since that is where its MyDetect path is
' created.
Namespace DEEPEX2014
Module MOD_PileResultsTracker

    ''' <summary>
    ''' Single instance shared by every caller of this module, so graphs filled by the SetFrom
    ''' methods persist between paints and are the ones hit-tested later.
    ''' </summary>
    Public PileResultsTracking As PileResultsTracker = New PileResultsTracker
  
    ''' <summary>
    ''' Paint-time entry point: MyX and MyY are the mouse pixel position and MyN the stage index.
    ''' Nothing is drawn unless the section and stage MyN are both calculated and the first support
    ''' is active in that stage; the DrawMyResults flags then choose which curves take part.
    ''' </summary>
    Sub PileResultTracks_DetectDraw(ByRef g As System.Drawing.Graphics, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyX As Integer, ByRef MyY As Integer)
        If DS.IsCalculated = False Then Exit Sub
        If DS.Stages(MyN).IsCalculated = False Then Exit Sub
        With DS
            If .Supports(0).IsActive(MyN) = True Then
                ' Highlights are painted first so the crosshair and value label drawn next stay on
                ' top of them.
                PileResultsTracking.DetectAndDrawPaths(g, DrawMyResults, MyX, MyY, DS)
                PileResultsTracking.DetectDrawValueTracker(g, DrawMyResults, MyX, MyY, DS)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Holds one TrackGraph per plotted quantity, filled by the SetFrom methods and read back by
    ''' the detect methods; each detect method uses the same MyDrawResults index to enable a given
    ''' curve.
    ''' </summary>
    Class PileResultsTracker

        ' Pile results trackers
        Public Torque As TrackGraph ' Installation
        Public M As TrackGraph ' Moment, shear, axial
        Public V As TrackGraph
        Public P As TrackGraph
        Public DX, SH, u, tF, DY, GEOALL, GEOULT, tF_shaft As TrackGraph ' Wall-soil, lateral response
        Public uWave As TrackGraph ' Wave model

        ''' <summary>
        ''' Creates every graph with its display title; the SetFrom methods add a DetectionPath
        ''' later when MyDetect is still Nothing.
        ''' </summary>
        Public Sub New()
            Torque = New TrackGraph("Installation Torque")
            M = New TrackGraph("Moment")
            V = New TrackGraph("Shear")
            P = New TrackGraph("Axial load")
            DX = New TrackGraph("Lateral displacement")
            SH = New TrackGraph("Lateral soil reaction")
            u = New TrackGraph("Water pressure")
            tF = New TrackGraph("Shear resistance")
            DY = New TrackGraph("Settlement")
            GEOALL = New TrackGraph("Allowable geotechnical capacity")
            GEOULT = New TrackGraph("Ultimate geotechnical capacity")
            tF_shaft = New TrackGraph("Shaft side shear")
            uWave = New TrackGraph("Wave load")

            M = New TrackGraph("Moment")
            V = New TrackGraph("Shear")
            P = New TrackGraph("Axial load")
            DX = New TrackGraph("Lateral displacement")
            SH = New TrackGraph("Lateral soil reaction")
            u = New TrackGraph("Water pressure")
            tF = New TrackGraph("Shear resistance")
            DY = New TrackGraph("Settlement")
            tF_shaft = New TrackGraph("Side shear")
        End Sub
        '
        ' Set from ...
        '
        Sub SetFromHreaction(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef SCLRESULT As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Double)
            ' The DetectionPath starts with zero extent; its GRP is handed to SetFromRotatedGraph
            ' below.
            If SH Is Nothing Then SH = New TrackGraph("Lateral soil reaction")
            If SH.MyDetect Is Nothing Then SH.MyDetect = New DetectionPath(0, 0, 0, 0)
            ' GetUpperBound gives the last index, so with 21 stress points NumP is 20 and each
            ' array dimensioned to NumP gets 21 slots, one per point.
            Dim NumP As Integer = MyP.MyRes.StressPoints(MyN).Z.GetUpperBound(0) ' Number of points
            Dim hreaction(NumP) As Double
            For I = 0 To NumP
                ' Takes HReaction_XX of each point of stage MyN, in the same order as the X and Z
                ' arrays passed below.
                hreaction(I) = MyP.MyRes.StressPoints(MyN).PYpileRES(I).HReaction_XX
            Next
            ' X and Z locate each point; the plot origin Xo, Yo, SCLRESULT, Offset and the literal
            ' 2 are passed through unchanged.
            SH.SetFromRotatedGraph(SH.MyDetect.GRP, MyP.MyRes.StressPoints(MyN).X, MyP.MyRes.StressPoints(MyN).Z, MyG, SCLRESULT, Xo, Yo, Offset, 2, hreaction)
        End Sub
        '
        Sub SetFromMoment(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef SCLRESULT As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Double)
            If M Is Nothing Then M = New TrackGraph("Moment")
            If M.MyDetect Is Nothing Then M.MyDetect = New DetectionPath(0, 0, 0, 0)
            Dim NumP As Integer = MyP.MyRes.StressPoints(MyN).Z.GetUpperBound(0) ' Number of points
            Dim xTOP(NumP) As Double
            Dim xBOT(NumP) As Double
            For I = 0 To NumP
                ' Both end values per point are passed as two arrays of equal length NumP + 1, top
                ' first.
                xTOP(I) = MyP.MyRes.StressPoints(MyN).PYpileRES(I).MTOP_XX
                xBOT(I) = MyP.MyRes.StressPoints(MyN).PYpileRES(I).MBOT_XX
            Next
            M.SetFromRotatedGraph(M.MyDetect.GRP, MyP.MyRes.StressPoints(MyN).X, MyP.MyRes.StressPoints(MyN).Z, MyG, SCLRESULT, Xo, Yo, Offset, 2, xTOP, xBOT)
        End Sub

        '
        Sub SetFromShear(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef SCLRESULT As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Double)
            If V Is Nothing Then V = New TrackGraph("Shear")
            If V.MyDetect Is Nothing Then V.MyDetect = New DetectionPath(0, 0, 0, 0)
            Dim NumP As Integer = MyP.MyRes.StressPoints(MyN).Z.GetUpperBound(0) ' Number of points
            Dim xTOP(NumP) As Double
            Dim xBOT(NumP) As Double
            For I = 0 To NumP
                ' Same layout as the moment arrays, with top and bottom shear per point.
                xTOP(I) = MyP.MyRes.StressPoints(MyN).PYpileRES(I).VTOP_XX
                xBOT(I) = MyP.MyRes.StressPoints(MyN).PYpileRES(I).VBOT_XX
            Next
            V.SetFromRotatedGraph(V.MyDetect.GRP, MyP.MyRes.StressPoints(MyN).X, MyP.MyRes.StressPoints(MyN).Z, MyG, SCLRESULT, Xo, Yo, Offset, 2, xTOP, xBOT)
        End Sub
        '
        Sub SetFromDX(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef SCLRESULT As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Double)
            If DX Is Nothing Then DX = New TrackGraph("Shear")
            If DX.MyDetect Is Nothing Then DX.MyDetect = New DetectionPath(0, 0, 0, 0)
            Dim NumP As Integer = MyP.MyRes.StressPoints(MyN).Z.GetUpperBound(0) ' Number of points
            Dim xTOP(NumP) As Double
            For I = 0 To NumP
                ' Only one value per point here, so SetFromRotatedGraph gets a single array.
                xTOP(I) = MyP.MyRes.StressPoints(MyN).PYpileRES(I).DX
            Next
            DX.SetFromRotatedGraph(DX.MyDetect.GRP, MyP.MyRes.StressPoints(MyN).X, MyP.MyRes.StressPoints(MyN).Z, MyG, SCLRESULT, Xo, Yo, Offset, 2, xTOP)
        End Sub
        '
        Sub SetFromGEOALL(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef MyXplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyGS As GraphSetting, ByRef IsTension As Boolean)
            If GEOALL Is Nothing Then GEOALL = New TrackGraph("Allowable geotechnical capacity")
            If GEOALL.MyDetect Is Nothing Then GEOALL.MyDetect = New DetectionPath(0, 0, 0, 0)
            ' Capacity curves are indexed by Zdepth rather than by stress points, so NumP comes
            ' from that array, and FdepthTEN and FdepthCOMP need at least as many entries.
            Dim NumP As Integer = MyP.MyRes.Zdepth.GetUpperBound(0) ' Number of points
            Dim VAL(NumP) As Double
            Dim DEPTHS(NumP) As Double
            ' IsTension picks the tension or compression capacity; depths are computed the same
            ' way in both branches.
            If IsTension = True Then
                For I = 0 To NumP
                    VAL(I) = MyP.MyRes.FdepthTEN(I)
                    ' Subtracting from MyP.Z() turns each depth into a vertical coordinate: a Z()
                    ' of 10 and a depth of 3 plot at 7.
                    DEPTHS(I) = MyP.Z() - MyP.MyRes.Zdepth(I)
                Next
            Else
                For I = 0 To NumP
                    VAL(I) = MyP.MyRes.FdepthCOMP(I)
                    DEPTHS(I) = MyP.Z() - MyP.MyRes.Zdepth(I)
                Next
            End If
            Call GEOALL.SetFromGraph(VAL, 1, DEPTHS, Xo, Yo, MyXplot, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
        End Sub
        '
        Sub SetFromGEOULT(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef MyXplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyGS As GraphSetting, ByRef IsTension As Boolean)
            If GEOULT Is Nothing Then GEOULT = New TrackGraph("Ultimate geotechnical capacity")
            If GEOULT.MyDetect Is Nothing Then GEOULT.MyDetect = New DetectionPath(0, 0, 0, 0)
            Dim NumP As Integer = MyP.MyRes.Zdepth.GetUpperBound(0) ' Number of points
            Dim VAL(NumP) As Double
            Dim DEPTHS(NumP) As Double
            ' Same as SetFromGEOALL but reads the ultimate tension or compression arrays.
            If IsTension = True Then
                For I = 0 To NumP
                    VAL(I) = MyP.MyRes.FdepthTEN_ULT(I)
                    DEPTHS(I) = MyP.Z() - MyP.MyRes.Zdepth(I)
                Next
            Else
                For I = 0 To NumP
                    VAL(I) = MyP.MyRes.FdepthCOMP_ULT(I)
                    DEPTHS(I) = MyP.Z() - MyP.MyRes.Zdepth(I)
                Next
            End If
            Call GEOULT.SetFromGraph(VAL, 1, DEPTHS, Xo, Yo, MyXplot, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
        End Sub
        '
        Sub SetFromTorque(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef MyXplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyGS As GraphSetting)
            If Torque Is Nothing Then Torque = New TrackGraph("Installation torque")
            If Torque.MyDetect Is Nothing Then Torque.MyDetect = New DetectionPath(0, 0, 0, 0)
            ' The point count and depths come from Ztorque, so TtorqueCalc must have at least as
            ' many entries.
            Dim NumP As Integer = MyP.MyRes.Ztorque.GetUpperBound(0) ' Get number of points
            Dim VAL(NumP) As Double
            Dim DEPTHS(NumP) As Double
            For I = 0 To NumP
                VAL(I) = MyP.MyRes.TtorqueCalc(I)
                DEPTHS(I) = MyP.Z() - MyP.MyRes.Ztorque(I)
            Next
            Call Torque.SetFromGraph(VAL, 1, DEPTHS, Xo, Yo, MyXplot, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
        End Sub
        Sub SetFromDY(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef MyXplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyGS As GraphSetting)
            If DY Is Nothing Then DY = New TrackGraph("Settlement")
            If DY.MyDetect Is Nothing Then DY.MyDetect = New DetectionPath(0, 0, 0, 0)
            ' Uses the load-displacement response of stage MyN instead of a depth profile: P holds
            ' the values and y the vertical positions, so y needs at least as many entries as P.
            Dim NumP As Integer = MyP.MyRes.PYresponse(MyN).P.GetUpperBound(0) ' Get number of points
            Dim VAL(NumP) As Double
            Dim DEPTHS(NumP) As Double
            For I = 0 To NumP
                VAL(I) = MyP.MyRes.PYresponse(MyN).P(I)
                ' y is negated before plotting; the label in DetectDrawValueTracker negates TrackY
                ' again when printing the position after the @ sign.
                DEPTHS(I) = -MyP.MyRes.PYresponse(MyN).y(I)
            Next
            Call DY.SetFromGraph(VAL, 1, DEPTHS, Xo, Yo, MyXplot, MyG, MyGS, MyG.ScaleX, MyG.ScaleY, MyGS.ScaleX)
        End Sub
        Sub SetFromSideShear(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef SCLRESULT As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Double)
            If tF_shaft Is Nothing Then tF_shaft = New TrackGraph("Side shear")
            If tF_shaft.MyDetect Is Nothing Then tF_shaft.MyDetect = New DetectionPath(0, 0, 0, 0)
            Dim NumP As Integer = MyP.MyRes.StressPoints(MyN).Z.GetUpperBound(0) ' Number of points
            Dim xTOP(NumP) As Double
            Dim xBOT(NumP) As Double
            For I = 0 To NumP
                ' The same side-shear value fills both the top and bottom arrays, so both ends of
                ' each point carry one value.
                xTOP(I) = MyP.MyRes.StressPoints(MyN).tf_shaft(I)
                xBOT(I) = MyP.MyRes.StressPoints(MyN).tf_shaft(I)
            Next
            tF_shaft.SetFromRotatedGraph(tF_shaft.MyDetect.GRP, MyP.MyRes.StressPoints(MyN).X, MyP.MyRes.StressPoints(MyN).Z, MyG, SCLRESULT, Xo, Yo, Offset, 2, xTOP, xBOT)
        End Sub
        '
        Sub SetFromUwave(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef SCLRESULT As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Double)
            If uWave Is Nothing Then uWave = New TrackGraph("Wave load")
            If uWave.MyDetect Is Nothing Then uWave.MyDetect = New DetectionPath(0, 0, 0, 0)
            Dim NumP As Integer = MyP.MyRes.StressPoints(MyN).Z.GetUpperBound(0) ' Number of points
            Dim xTOP(NumP) As Double
            For I = 0 To NumP
                ' Single array of uWaveX values per stress point.
                xTOP(I) = MyP.MyRes.StressPoints(MyN).uWaveX(I)
            Next
            uWave.SetFromRotatedGraph(uWave.MyDetect.GRP, MyP.MyRes.StressPoints(MyN).X, MyP.MyRes.StressPoints(MyN).Z, MyG, SCLRESULT, Xo, Yo, Offset, 2, xTOP)
        End Sub
        '
        Sub SetFromUFlow(ByRef MyN As Integer, ByRef MyP As Pile, ByRef MyG As GraphSetting, ByRef SCLRESULT As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Offset As Double)
            ' Writes into SH, the same graph SetFromHreaction fills, so whichever of the two ran
            ' last is what flag 0 highlights and labels.
            If SH Is Nothing Then SH = New TrackGraph("Flow load")
            If SH.MyDetect Is Nothing Then SH.MyDetect = New DetectionPath(0, 0, 0, 0)
            Dim NumP As Integer = MyP.MyRes.StressPoints(MyN).Z.GetUpperBound(0) ' Number of points
            Dim xTOP(NumP) As Double
            For I = 0 To NumP
                xTOP(I) = MyP.MyRes.StressPoints(MyN).uFlowX(I)
            Next
            SH.SetFromRotatedGraph(SH.MyDetect.GRP, MyP.MyRes.StressPoints(MyN).X, MyP.MyRes.StressPoints(MyN).Z, MyG, SCLRESULT, Xo, Yo, Offset, 2, xTOP)
        End Sub
        ' 
        Sub DetectAndDrawPaths(ByRef g As System.Drawing.Graphics, ByRef MyDrawResults() As Boolean, ByRef MyX As Integer, ByRef MyY As Integer, ByRef DS As DesignSection)
            If MyDrawResults(0) = True Then If SH.MyDetect.IsDetected(MyX, MyY) = True Then SH.MyDetect.Draw(g, Drawing.Color.LightYellow)
            If MyDrawResults(51) = True Then If uWave.MyDetect.IsDetected(MyX, MyY) Then uWave.MyDetect.Draw(g, Drawing.Color.LightBlue)
            If MyDrawResults(8) = True Then If M.MyDetect.IsDetected(MyX, MyY) = True Then M.MyDetect.Draw(g, Drawing.Color.LightGreen)
            If MyDrawResults(9) = True Then If V.MyDetect.IsDetected(MyX, MyY) = True Then V.MyDetect.Draw(g, Drawing.Color.LightSeaGreen)
            If MyDrawResults(10) = True Then If DX.MyDetect.IsDetected(MyX, MyY) = True Then DX.MyDetect.Draw(g, Drawing.Color.LightGray)

            If MyDrawResults(24) = True Then If DY.MyDetect.IsDetected(MyX, MyY) = True Then DY.MyDetect.Draw(g, Drawing.Color.Orange)
            ' GEOULT is considered only when both flag 28 and flag 41 are set, and it shares
            ' GEOALL's colour.
            If MyDrawResults(28) = True Then
                If GEOALL.MyDetect.IsDetected(MyX, MyY) = True Then GEOALL.MyDetect.Draw(g, Drawing.Color.LightCyan)
                If MyDrawResults(41) = True Then
                    If GEOULT.MyDetect.IsDetected(MyX, MyY) = True Then GEOULT.MyDetect.Draw(g, Drawing.Color.LightCyan)
                End If
            End If

            If MyDrawResults(39) = True Then
                If Torque.MyDetect.IsDetected(MyX, MyY) = True Then Torque.MyDetect.Draw(g, Drawing.Color.LightSalmon)
            End If
            If MyDrawResults(44) = True Then
                If tF_shaft.MyDetect.IsDetected(MyX, MyY) = True Then tF_shaft.MyDetect.Draw(g, Drawing.Color.Red)
            End If
        End Sub

        '
        ' Detect and draw value tracker
        '
        Sub DetectDrawValueTracker(ByRef g As System.Drawing.Graphics, ByRef MyDrawResults() As Boolean, ByRef MyX As Integer, ByRef MyY As Integer, ByRef DS As DesignSection)
            Dim MyI As Integer
            ' Crosshair size in pixels; with 10, the arms reach 5 pixels either side of the point.
            Dim MyS As Integer = 10

            ' Result path
            If MyDrawResults(0) = True Then
                If SH.MyDetect.IsDetected(MyX, MyY) = True Then
                    ' Curves drawn along the pile find the point from both pixel coordinates.
                    MyI = SH.Return_IndexAtPixelXY(MyX, MyY, 2)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, SH.Xpixel(MyI), SH.Ypixel(MyI), MyS, Pens.Black)
                        ' Rounded to ProjectInfo.RoundF decimals and suffixed with UnitS; the sign
                        ' of the raw TrackVal decides which side of the crosshair the text goes.
                        Call DrawAllignedVal(g, SH.Xpixel(MyI), SH.Ypixel(MyI), MyS, Math.Round(SH.TrackVal(MyI), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS, SH.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
            If MyDrawResults(51) = True Then
                If uWave.MyDetect.IsDetected(MyX, MyY) = True Then
                    MyI = uWave.Return_IndexAtPixelXY(MyX, MyY, 2)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, uWave.Xpixel(MyI), uWave.Ypixel(MyI), MyS, Pens.Black)
                        Call DrawAllignedVal(g, uWave.Xpixel(MyI), uWave.Ypixel(MyI), MyS, Math.Round(uWave.TrackVal(MyI), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF, uWave.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
            If MyDrawResults(8) = True Then
                If M.MyDetect.IsDetected(MyX, MyY) = True Then
                    MyI = M.Return_IndexAtPixelXY(MyX, MyY, 2)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, M.Xpixel(MyI), M.Ypixel(MyI), MyS, Pens.Black)
                        Call DrawAllignedVal(g, M.Xpixel(MyI), M.Ypixel(MyI), MyS, Math.Round(M.TrackVal(MyI), DS.ProjectInfo.RoundM) & DS.ProjectInfo.UnitM, M.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
            If MyDrawResults(9) = True Then
                If V.MyDetect.IsDetected(MyX, MyY) = True Then
                    MyI = V.Return_IndexAtPixelXY(MyX, MyY, 2)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, V.Xpixel(MyI), V.Ypixel(MyI), MyS, Pens.Black)
                        Call DrawAllignedVal(g, V.Xpixel(MyI), V.Ypixel(MyI), MyS, Math.Round(V.TrackVal(MyI), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF, V.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
            If MyDrawResults(10) = True Then
                If DX.MyDetect.IsDetected(MyX, MyY) = True Then
                    MyI = DX.Return_IndexAtPixelXY(MyX, MyY, 2)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, DX.Xpixel(MyI), DX.Ypixel(MyI), MyS, Pens.Black)
                        Call DrawAllignedVal(g, DX.Xpixel(MyI), DX.Ypixel(MyI), MyS, Math.Round(DX.TrackVal(MyI), DS.ProjectInfo.RoundDX) & DS.ProjectInfo.UnitD, DX.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
            If MyDrawResults(24) = True Then
                If DY.MyDetect.IsDetected(MyX, MyY) = True Then
                    MyI = DY.Return_IndexAtPixelXY(MyX, MyY, 2)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, DY.Xpixel(MyI), DY.Ypixel(MyI), MyS, Pens.Black)
                        ' Shows the value and, after @, the vertical position with its sign
                        ' restored, rounded with RoundDX and suffixed with UnitD.
                        Call DrawAllignedVal(g, DY.Xpixel(MyI), DY.Ypixel(MyI), MyS, Math.Round(DY.TrackVal(MyI), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF & "@" & Math.Round(-DY.TrackY(MyI), DS.ProjectInfo.RoundDX) & DS.ProjectInfo.UnitD, DY.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
            If MyDrawResults(28) = True Then
                If GEOALL.MyDetect.IsDetected(MyX, MyY) = True Then
                    ' Depth-profile curves find the point from the cursor's Y pixel alone, so the
                    ' row is chosen by height.
                    MyI = GEOALL.Return_IndexAtPixelY(MyY)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, GEOALL.Xpixel(MyI), GEOALL.Ypixel(MyI), MyS, Pens.Black)
                        Call DrawAllignedVal(g, GEOALL.Xpixel(MyI), GEOALL.Ypixel(MyI), MyS, Math.Round(GEOALL.TrackVal(MyI), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF, GEOALL.TrackVal(MyI), MyFontSmall)
                    End If
                End If
                If MyDrawResults(41) = True Then
                    If GEOULT.MyDetect.IsDetected(MyX, MyY) = True Then
                        MyI = GEOULT.Return_IndexAtPixelY(MyY)
                        If MyI >= 0 Then
                            Call DrawCrossHair(g, GEOULT.Xpixel(MyI), GEOULT.Ypixel(MyI), MyS, Pens.Black)
                            Call DrawAllignedVal(g, GEOULT.Xpixel(MyI), GEOULT.Ypixel(MyI), MyS, Math.Round(GEOULT.TrackVal(MyI), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitF, GEOULT.TrackVal(MyI), MyFontSmall)
                        End If
                    End If
                End If
            End If

            If MyDrawResults(39) = True Then
                If Torque.MyDetect.IsDetected(MyX, MyY) = True Then
                    MyI = Torque.Return_IndexAtPixelY(MyY)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, Torque.Xpixel(MyI), Torque.Ypixel(MyI), MyS, Pens.Black)
                        ' Torque is rounded with RoundF but labelled with the moment unit.
                        Call DrawAllignedVal(g, Torque.Xpixel(MyI), Torque.Ypixel(MyI), MyS, Math.Round(Torque.TrackVal(MyI), DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitM, Torque.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
            If MyDrawResults(44) = True Then
                If tF_shaft.MyDetect.IsDetected(MyX, MyY) = True Then
                    MyI = tF_shaft.Return_IndexAtPixelY(MyY)
                    If MyI >= 0 Then
                        Call DrawCrossHair(g, tF_shaft.Xpixel(MyI), tF_shaft.Ypixel(MyI), MyS, Pens.Black)
                        ' Adds two decimals beyond RoundF: with RoundF at 2, side shear shows 4
                        ' decimals.
                        Call DrawAllignedVal(g, tF_shaft.Xpixel(MyI), tF_shaft.Ypixel(MyI), MyS, Math.Round(tF_shaft.TrackVal(MyI), DS.ProjectInfo.RoundF + 2) & DS.ProjectInfo.UnitS, tF_shaft.TrackVal(MyI), MyFontSmall)
                    End If
                End If
            End If
        End Sub
        '
        '
        '
        Function IsDetected(ByRef MyDrawResults() As Boolean, ByRef MyX As Integer, ByRef MyY As Integer, ByRef DS As DesignSection) As Boolean
            If MyDrawResults(0) = True Then If SH.MyDetect.IsDetected(MyX, MyY) = True Then SH.MyDetect.IsSelected = True : SH.InitStateDetect = True : Return True
            ' M's selection is cleared before its own test, so a moment curve selected earlier
            ' stays selected only if the cursor is still on it; a hit on SH returns before this
            ' reset happens.
            M.MyDetect.IsSelected = False
            If MyDrawResults(8) = True Then If M.MyDetect.IsDetected(MyX, MyY) = True Then M.MyDetect.IsSelected = True : M.InitStateDetect = True : Return True
            If MyDrawResults(9) = True Then If V.MyDetect.IsDetected(MyX, MyY) = True Then V.MyDetect.IsSelected = True : V.InitStateDetect = True : Return True
            If MyDrawResults(10) = True Then If DX.MyDetect.IsDetected(MyX, MyY) = True Then DX.MyDetect.IsSelected = True : DX.InitStateDetect = True : Return True
            If MyDrawResults(24) = True Then If DY.MyDetect.IsDetected(MyX, MyY) = True Then DY.MyDetect.IsSelected = True : DY.InitStateDetect = True : Return True
            If MyDrawResults(28) = True Then If GEOALL.MyDetect.IsDetected(MyX, MyY) = True Then GEOALL.MyDetect.IsSelected = True : GEOALL.InitStateDetect = True : Return True
            If MyDrawResults(39) = True Then If Torque.MyDetect.IsDetected(MyX, MyY) = True Then Torque.MyDetect.IsSelected = True : Torque.InitStateDetect = True : Return True
            If MyDrawResults(44) = True Then If tF_shaft.MyDetect.IsDetected(MyX, MyY) = True Then tF_shaft.MyDetect.IsSelected = True : tF_shaft.InitStateDetect = True : Return True
        End Function
        '
        '
        '
        Function ChangeIsDetected(ByRef MyDrawResults() As Boolean, ByRef MyX As Integer, ByRef MyY As Integer) As Boolean
            ' Returns True as soon as any listed graph's IsSelected differs from its
            ' InitStateDetect; otherwise it falls through to Boolean's default False.
            If M.MyDetect.IsSelected <> M.InitStateDetect Then Return True
            If DX.MyDetect.IsSelected <> DX.InitStateDetect Then Return True
            If DY.MyDetect.IsSelected <> DY.InitStateDetect Then Return True
            If V.MyDetect.IsSelected <> V.InitStateDetect Then Return True
            If P.MyDetect.IsSelected <> P.InitStateDetect Then Return True
            If GEOALL.MyDetect.IsSelected <> GEOALL.InitStateDetect Then Return True
            If Torque.MyDetect.IsSelected <> Torque.InitStateDetect Then Return True
            If tF_shaft.MyDetect.IsSelected <> tF_shaft.InitStateDetect Then Return True
        End Function
        '
        ' Draw crosshair at location
        '
        Private Sub DrawCrossHair(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef S As Integer, ByRef MyPEN As Pen)
            ' Draws an X of size S centred on Xo, Yo: with S at 10 and a point at 100, 200, the
            ' diagonals run from 95, 195 to 105, 205. S / 2 is a Double division, rounded back to
            ' Integer on assignment.
            Dim Xa As Integer = Xo - S / 2
            Dim Ya As Integer = Yo - S / 2
            Dim Xb As Integer = Xo + S / 2
            Dim Yb As Integer = Yo + S / 2
            g.DrawLine(MyPEN, Xa, Ya, Xb, Yb)
            g.DrawLine(MyPEN, Xa, Yb, Xb, Ya)
        End Sub
        '
        ' Draws a string next to value
        '
        Private Sub DrawAllignedVal(ByRef g As System.Drawing.Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef S As Integer, ByRef MyS As String, ByRef MyVAL As Double, ByRef MyFont As Font)
            Dim Xa As Integer = Xo - S / 2
            Dim Ya As Integer = Yo - S / 2
            Dim Xb As Integer = Xo + S / 2
            Dim Yb As Integer = Yo + S / 2
            ' Positive values are labelled to the right: with Xo at 100 and S at 10, the text
            ' starts at 108, with its top level with the crosshair's top edge.
            If MyVAL > 0 Then
                Xb += 3
                g.DrawString(MyS, MyFont, Drawing.Brushes.Black, Xb, Ya)
            End If
            ' Negative values are placed to the left: a 40-pixel-wide label gives Xa = 95 - 40 - 5
            ' = 50, ending 5 pixels before the crosshair. A value of exactly zero matches neither
            ' branch and gets no label.
            If MyVAL < 0 Then
                ' MeasureString returns a Single width, which is rounded to Integer here.
                Dim MyL As Integer = g.MeasureString(MyS, MyFont).Width
                Xa = Xa - MyL - 5
                g.DrawString(MyS, MyFont, Drawing.Brushes.Black, Xa, Ya)
            End If
        End Sub
    End Class


End Module
End Namespace
