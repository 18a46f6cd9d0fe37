Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_SlurryTrench
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallResults
Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Fills RATACT_3D2D with per-elevation 3D/2D ratios for this stage. The flag is cleared first,
    ''' so every early exit, circular shape or non-3D stage leaves the ratios marked not calculated.
    ''' </summary>
    Public Sub Set3D_AnalysisRatios(ByRef MyN As Integer, ByRef MyST As DEEPEX2014.MOD_StageClass.Stage, ByRef MyW As DEEPEX2014.MOD_WallResults.WallResults, ByRef DS As DEEPEX2014.MOD_DesignSectionClass.DesignSection, ByRef MySoils As System.Collections.Generic.List(Of Soil), ByRef tempACT3D As MOD_SlopeActivePassive.ActivePassivePressureCalculator, ByRef DR_Side As Integer, ByRef OptShowFRMB As Boolean, ByRef MyB As DEEPEX2014.MOD_BoringClass.Boring, ByRef RATACT_3D2D As MOD_SlopeActivePassive.Ratios2D3Darching, ByRef MyFRM As DEEPEX2014.FormMainNew, ByRef TXT_Up As Object, ByRef DS_Index As Integer, ByRef Windex As Integer, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        'this determines a priori what the 2D_3D ratios should be (if based on expected 2D failure)
        'LAST STEP compute active pressures on wall to determine array of 2D ratios
        RATACT_3D2D.IsCalculated = False
        If MyST.Drive_Use3D = True And DS.ShapeType <> MOD_DesignSectionClass.SHAPE.Circular Then
            If MyST.Drive_PressureMethod = MOD_StageClass.PressureMethod.WongCh4_Lam Then Exit Sub 'this won't produce meaningful arrays
            If MyST.Drive_PressureMethod = PressureMethod.FullPassive Then Exit Sub
            If MyST.Drive_PressureMethod = PressureMethod.FullActive Then Exit Sub
            If MyST.Drive_PressureMethod = PressureMethod.AdaptiveApparent_Block Then If MyST.Drive_AdaptiveApparent_PressureMethod = 1 Then Exit Sub
            '
            If MyST.Drive_3DUseSimpleWedge = False Then
                ' Copied before the IsCalculated test so that both branches below work from the
                ' stage's current state.
                MyST.ActiveCFS.CopyTo(tempACT3D)
                If MyST.ActiveCFS.IsCalculated = True Then
                    '2nd step compute 3D ratios
                    tempACT3D.DetermineArchingRatios(MyN, MyW, DR_Side, MyST, DS, MyB, MySoils, TXT_Up, MyFRM, True, True, MyST.EQ_Use, MyST.ActiveCFS.IsCalculated, RATACT_3D2D, MyScratch, OptRecordScratch, P3, Windex)
                    RATACT_3D2D.IsCalculated = True
                Else
                    Dim doit As Boolean = False
                    If MyST.Drive_PressureMethod = PressureMethod.RankineActive Then doit = True
                    If MyST.Drive_PressureMethod = PressureMethod.WongCh3 Then doit = True
                    If MyST.Drive_PressureMethod = PressureMethod.WongCh5 Then doit = True 'from setst2_3dplan

                    If doit = True Then
                        MyST.ActiveCFS.Is3D = MyST.Drive_Use3D
                        If DS.ShapeType = MOD_DesignSectionClass.SHAPE.Circular Then MyST.ActiveCFS.Is3D = False
                        If DS.ShapeType = MOD_DesignSectionClass.SHAPE.Rectangular Then MyST.ActiveCFS.Width3D = DS.ExcavationLength
                        MyST.ActiveCFS.AnalyzeWallThrustsActive(MyN, MyW, DR_Side, MyST, DS, P3.Borings(DS.BoringIndex), MySoils, TXT_Up, MyFRM, True, OptShowFRMB, MyST.EQ_Use, True, MyScratch, OptRecordScratch, P3, Windex)
                    Else
                        tempACT3D.DetermineArchingRatios(MyN, MyW, DR_Side, MyST, DS, MyB, MySoils, TXT_Up, MyFRM, True, True, MyST.EQ_Use, MyST.ActiveCFS.IsCalculated, RATACT_3D2D, MyScratch, OptRecordScratch, P3, Windex)
                        ' The flag is set here, in the calculated branch above and in the simple
                        ' wedge branch. The AnalyzeWallThrustsActive branch is not given
                        ' RATACT_3D2D, so its flag stays False.
                        RATACT_3D2D.IsCalculated = True
                    End If
                End If
            Else
                Dim tempTRCH As New SlurryCombination
                tempTRCH.MyMesh = 2
                If DS.ProjectInfo.UnitSystem > 1 Then tempTRCH.MyMesh = 0.5
                tempTRCH.Dslurry = 0 'don't care about panel width
                ' Slurry unit weight is 10% above the water unit weight of the first staging
                ' entry.
                tempTRCH.Gsl = DS.Staging(0).Water.g * 1.1
                tempTRCH.Top = MyW.RES.EL(0)
                tempTRCH.Dtrench = MyW.RES.EL(0) - MyW.RES.EL(MyW.RES.EL.GetUpperBound(0))
                tempTRCH.Ls = MyST.ActiveCFS.Width3D
                tempTRCH.Cred = MyST.ActiveCFS.RC_Side
                tempTRCH.MyStage = MyN
                ' The slice count is at least 10, e.g. Nd 60 gives 15.
                tempTRCH.nD = Math.Max(10, MyW.Nd / 4)
                tempTRCH.DSindex = DS_Index
                tempTRCH.Windex = Windex
                tempTRCH.IntelligentSearch = True
                tempTRCH.StartAminus = -8
                tempTRCH.StartAplus = 10
                tempTRCH.X = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                Dim elMax As Double
                elMax = Math.Max(MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y, MyST.SurfaceR(0).Y)
                ' DR_Side 1 takes the first point of the right surface, otherwise the last point
                ' of the left surface.
                If DR_Side = 1 Then tempTRCH.X = MyST.SurfaceR(0).X
                tempTRCH.WaterEL = Water_EL(MyN, tempTRCH.X, DS, , DS.Staging(0).S(MyN))
                'normal FS analysis - these are backcomputed to 2D analysis
                elMax = Math.Min(elMax, MyST.WallTopActive)
                ' Xmin is the wall height below elMax and Xmax the depth to the lower surface,
                ' e.g. elMax 100, bottom 80, lower surface 90 gives 20 and 10.
                Dim Xmin As Double = elMax - MyST.WallBottomActive
                Dim Xmax As Double = elMax - Math.Min(MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).Y, MyST.SurfaceR(0).Y)
                Dim thisL As Double 'this is arbitrary
                If MyST.ActiveCFS.UseHwall3D = True Then 'these are backcomputed to common total force length
                    thisL = Xmin * MyST.ActiveCFS.Limit3DHP 'this should be some large number greater than LS3D
                Else
                    thisL = Xmax * MyST.ActiveCFS.Limit3DHP 'this should be some large number greater than LS3D
                End If
                'this returns the 3D factors for computation with ratio including all component stabilities
                thisL = Math.Min(thisL, MyST.ActiveCFS.Width3D)
                tempTRCH.AnalyzeTrenchStabilityT(tempTRCH, DS, tempTRCH, False, thisL, DR_Side, P3)
                'this returns the simple wedge FSs by themselves for computing ratios
                Dim Ubound As Integer = tempTRCH.EL.GetUpperBound(0)
                Dim temp3D(Ubound) As Double
                Dim temp2D As Double
                Dim tempEL(Ubound) As Double
                For I As Integer = 0 To Ubound
                    tempEL(I) = tempTRCH.EL(I)
                    temp3D(I) = 1
                    ' Ratio is wedge FS over panel FS, floored at 0, e.g. 1.2 / 1.5 = 0.8. Where
                    ' the panel FS is zero or negative the ratio stays 1, meaning no 3D reduction.
                    If tempTRCH.FSpanel(I) > 0.0# Then temp3D(I) = Math.Max(tempTRCH.FSsimpleWedge(I) / tempTRCH.FSpanel(I), 0)
                Next
                ' Both arrays must be reversed together, or the elevation and ratio pairs stop
                ' matching.
                Array.Reverse(temp3D) 'reverse array to ascending order for interpolation
                Array.Reverse(tempEL) 'reverse array to ascending order for interpolation
                MyST.ActiveCFS.ResetRAT2D3D(MyW, RATACT_3D2D.RATI, RATACT_3D2D.RATJ, RATACT_3D2D.EL)
                For I As Integer = 0 To MyW.RES.EL.GetUpperBound(0)
                    RATACT_3D2D.RATI(I) = 1
                    RATACT_3D2D.RATJ(I) = 1
                    ' Where the interpolation fails for a wall elevation, its ratios stay at 1.
                    If Find_VALatX(tempEL, temp3D, MyW.RES.EL(I), temp2D) = True Then
                        RATACT_3D2D.RATI(I) = Math.Max(temp2D, 0)
                        RATACT_3D2D.RATJ(I) = Math.Max(temp2D, 0)
                    End If
                Next
                RATACT_3D2D.IsCalculated = True
            End If
        End If
    End Sub

    Public Sub GenerateHYDwaleSegs(ByRef HW As List(Of MOD_Wales3D.WaleSegment), ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' A segment that raises an error is skipped and the loop goes on, so some HYDsegs may be
        ' left unset.
        On Error Resume Next
        'this sets the hydSegs property of each wale segment of type HydSoldierWaler
        If HW IsNot Nothing Then
            For s As Integer = 0 To HW.Count - 1
                ' Segments of any other type keep their existing HYDsegs.
                If HW(s).WalerSectionType = 1 Then HW(s).HYDsegs = HW(s).generateHydWaleSegList(P3)
            Next
        End If
    End Sub

    ''' <summary>
    ''' GENERATE Y PLOT POINTS FROM THE 3 ARRAYS CELLS(0 or 1, N),X[]  and Y[]
    ''' </summary>
    Public Sub GenPointsF(ByRef MyPT() As PointF, ByRef MyX() As Double, ByRef MyY() As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting)
        Dim I As Integer
        For I = 0 To MyPT.GetUpperBound(0)
            MyPT(I).X = Xo + (MyX(I) - MyG.Xmin) * MyG.ScaleX
            ' Screen Y grows downward, so Y is measured down from Ymax, e.g. Yo 10, Ymax 50, Y 40,
            ' ScaleY 2 gives 30.
            MyPT(I).Y = Yo + (MyG.Ymax - MyY(I)) * MyG.ScaleY
        Next I
    End Sub

    ''' <summary>
    ''' GENERATE Y PLOT POINTS FROM [DATA] &DATA(0 or 1, N),X and Y
    ''' </summary>
    Public Sub GenPointsF(ByRef MyPT() As PointF, ByRef MyX() As Double, ByRef MyY() As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCL As Double)
        Dim I As Integer
        For I = 0 To MyPT.GetUpperBound(0)
            MyPT(I).X = Xo + MyX(I) * SCL
            ' Subtracted because screen Y grows downward.
            MyPT(I).Y = Yo - MyY(I) * SCL
        Next I
    End Sub

    ''' <summary>
    ''' Gets My Documents folder, or its equivalent redirection
    ''' </summary>
    ''' <returns>Path to documents</returns>
    Public Function GetDeepEXDocumentsFolder() As String

        'redirect input file access if necessary under windows10
        Dim fNameUserTemp As String = "usertempfolder.txt"
        Dim newPath As String
        ' ParentDirectory is joined with no separator, so it must end with one.
        If My.Computer.FileSystem.FileExists(ParentDirectory & fNameUserTemp) = True Then 'this file is set by the debug.bat portable and will redirect the user temp to appData\Local instead of appData\Local\Temp
            'this is our user temp folder destination under windows 10
            FileOpen(199, ParentDirectory & fNameUserTemp, OpenMode.Input)
            ' Only the first line is read, and it is returned as written without checking that the
            ' folder exists.
            Try
                newPath = LineInput(199)
            Finally
                FileClose(199)
            End Try
            Return newPath
        Else
            newPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        End If

        Return newPath
    End Function

    ''' <summary>
    ''' Sets building and footing detailed sections
    ''' </summary>
    ''' <param name="B">List of Buildings</param>
    ''' <param name="F">List of footings</param>
    ''' <param name="P3">MOD_3D_Project.Project3D</param>
    Public Sub SetBuildingAndFootingDetailedsections(ByRef B As List(Of Building), ByRef F As List(Of Footing), ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' Separate Try blocks let a failure in the buildings still allow the footings to run.
        ' Within a list, the first failure stops the remaining items, and a Nothing list is
        ' silently skipped.
        Try
            For J As Integer = 0 To B.Count - 1
                B(J).ResetFootingPiles(P3)
            Next J
        Catch ex As Exception

        End Try
        Try
            For I As Integer = 0 To F.Count - 1
                F(I).ResetPileDetailedSection(P3)
            Next I
        Catch ex As Exception

        End Try
    End Sub

End Module
End Namespace
