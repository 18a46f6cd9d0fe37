' Adds support and stage content for a design section to a report through XtraReportBuilder.
' InsertDSsupportSummary fills a grid of strings with two heading rows and one row per support,
' then takes slices of that grid for a geometry table and a reaction/stress table, and appends MSE
' sliding and section tables. InsertStageImage draws one excavation stage onto a bitmap scaled by
' mSCL. While drawing, it overrides shared display flags (assumptions, dimensions, envelopes,
' Kp/Ka, min/max, DrawMyResults and the autoscale settings), then restores them before adding the
' image. Both methods depend on module-level state being set up before they are called.
Option Strict Off
Option Explicit On

Imports System
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports
Imports System.Drawing
Imports DEEPEX2014.modEnums
Imports System.Collections.Generic
Imports Magick

Namespace DEEPEX2014
Partial Module Reports


    Partial Public Class SubReport


        ''' <summary>
        ''' Builds the support summary tables. The data grid is indexed (field, row): rows 0 and 1
        ''' hold headings and units, and row 2+i holds support i. For example, 3 supports give
        ''' NText=2, rows 0..4 and RowCount=5. Fields 0..13 are written, so SECTION_TEXT_HEIGHT must
        ''' be at least 14 or the writes go out of range.
        ''' </summary>
        Public Shared Sub InsertDSsupportSummary(ByRef ds As DesignSection, ByRef report As XtraReportBuilder)
            'creates a table with major support info

            Dim NText As Integer = ds.Supports.Count - 1
            ' With no supports nothing is added to the report, not even the headings or the MSE
            ' tables further down.
            If ds.Supports.Count = 0 Then Exit Sub
            Dim myDataStr(SECTION_TEXT_HEIGHT - 1, 1 + 1 + NText) As String
            Dim temp As String = ""
            Dim Show_AnglePlane As Boolean = False


            ' Supports of these types show "N/A" in the STR field instead of a stress check value.
            Dim dofAsk As New List(Of Integer)
            dofAsk.Add(SupportType.FIXED)
            dofAsk.Add(SupportType.SPRING_COEFFICIENT)

            Dim i As Integer
            For i = 0 To NText

                'Number
                myDataStr(0, 2 + i) = i

                'Type
                Select Case ds.Supports(i).Type
                    ' Any type not listed below leaves temp holding the previous support's label,
                    ' or "" for the first support.
                    Case SupportType.TIEBACK
                        temp = "Tieback"
                    Case SupportType.STRUT
                        temp = "Strut"
                    Case SupportType.RAKER
                        temp = "Raker"
                    Case SupportType.SLAB
                        temp = "Slab"
                    Case SupportType.FIXED
                        temp = "Fixed"
                    Case SupportType.SPRING_COEFFICIENT
                        temp = "Spring"
                    Case SupportType.WALE
                        ' The wale label is built from the three local dimensions after
                        ' SetDimensions has been called with them, the stage count, the section
                        ' and the support.
                        Dim myIndexWale As Integer = ds.Supports(i).Index
                        With WaleSupports(myIndexWale)
                            Dim myWidth As Double, myHeight As Double, myDiameter As Double
                            Dim NumStages As Integer = ds.GetNumberOfStages
                            .SetDimensions(myWidth, myHeight, myDiameter, NumStages, ds, ds.Supports(i))

                            If WaleSupports(ds.Supports(i).Index).Type = WaleSection.WaleType.Box Then
                                temp = "Box wale " & Math.Round(myWidth, 3) & Project3D.GeneralInfo.UnitL & _
                                    "x" & Math.Round(myHeight, 3) & Project3D.GeneralInfo.UnitL

                            Else
                                temp = "Circ. wale R=" & Math.Round(myDiameter, 3) & Project3D.GeneralInfo.UnitL
                            End If

                        End With
                    Case SupportType.PILE
                        temp = "Pile"

                    Case SupportType.GEOGRID
                        temp = "Geogrid"
                    Case SupportType.STEELGRID_SPRING

                        temp = "Steelgrid"
                    Case SupportType.GEOTEXTILE
                        temp = "Geotextile"
                End Select
                myDataStr(1, 2 + i) = temp

                'Z
                myDataStr(2, 2 + i) = Math.Round(ds.Supports(i).Z, 2)

                'X
                myDataStr(3, 2 + i) = Math.Round(ds.Supports(i).X, 2)
                ' Wall label rules: with no end wall, the start wall's name is used. When both
                ' indexes differ and the start is valid, a range is shown, e.g. WallIndex 1 and
                ' WallIndexEnd 3 give "Walls 1-3". Otherwise the start wall's name is used when in
                ' range, or a blank.
                Dim L1 As Integer = ds.Supports(i).WallIndexEnd

                If L1 < 0 Then
                    myDataStr(4, 2 + i) = " " & ds.MyWall(ds.Supports(i).WallIndex).Name
                ElseIf ds.Supports(i).WallIndex >= 0 And ds.Supports(i).WallIndex <> ds.Supports(i).WallIndexEnd Then
                    myDataStr(4, 2 + i) = "Walls " & ds.Supports(i).WallIndex & "-" & ds.Supports(i).WallIndexEnd
                Else
                    If ds.Supports(i).WallIndex >= 0 And ds.Supports(i).WallIndex <= ds.GetNumberOfWalls Then
                        myDataStr(4, 2 + i) = " " & ds.MyWall(ds.Supports(i).WallIndex).Name
                    Else
                        myDataStr(4, 2 + i) = " "
                    End If
                End If

                'Angle
                myDataStr(5, 2 + i) = Math.Round(ds.Supports(i).Angle, 2)


                ' For Way projects, supports whose type value is at or below RAKER in the enum
                ' order and that have a non-zero plane angle show both angles. For example, Angle
                ' 15 and AnglePlane 30 give "α=15 β=30". The flag then widens the angle column and
                ' adds the angle notes.
                If ds.ShapeType = enumProjectType.Way Then
                    If ds.Supports(i).Type <= SupportType.RAKER And ds.Supports(i).AnglePlane <> 0 Then
                        myDataStr(5, 2 + i) = GREEK_ALPHA & "=" & myDataStr(5, 2 + i) & " " & GREEK_BETA & "=" & Math.Round(ds.Supports(i).AnglePlane, 2)
                        Show_AnglePlane = True
                    End If
                End If

                'Space
                myDataStr(6, 2 + i) = Math.Round(ds.Supports(i).S, 2)

                'Free L
                myDataStr(7, 2 + i) = Math.Round(ds.Supports(i).Lfree, 2)

                'Fix L
                myDataStr(8, 2 + i) = Math.Round(ds.Supports(i).Lfix, 2)

                'Rmax
                myDataStr(9, 2 + i) = Math.Round(ds.Supports(i).Rmax, 2)
                'Rmin
                myDataStr(10, 2 + i) = Math.Round(ds.Supports(i).Rmin, 2)
                'Rmax/S
                myDataStr(11, 2 + i) = Math.Round(ds.Supports(i).Rmax / ds.Supports(i).S, 2)
                'Rmin/S
                myDataStr(12, 2 + i) = Math.Round(ds.Supports(i).Rmin / ds.Supports(i).S, 2)

                ' Reactions per unit spacing: Rmax 120 with S 2.5 gives 48 in the R.Max field with
                ' F/L units.
                If dofAsk.Contains(ds.Supports(i).Type) Then
                    myDataStr(13, 2 + i) = "N/A"
                Else
                    myDataStr(13, 2 + i) = Math.Round(ds.Supports(i).StressCheckMax, 2)
                End If

            Next

            ' Row 0 holds the column titles and row 1 the units; both come from the project's
            ' force and length unit strings.
            myDataStr(0, 0) = "Support"
            myDataStr(1, 0) = "Type"
            myDataStr(2, 0) = "Elev. Z"
            myDataStr(3, 0) = " X "
            myDataStr(4, 0) = "Supports"
            myDataStr(5, 0) = "Angle"
            myDataStr(6, 0) = "Space H"
            myDataStr(7, 0) = "Free L"
            myDataStr(8, 0) = "Fixed L"
            myDataStr(9, 0) = "R.Max"
            myDataStr(10, 0) = "R.Min"
            myDataStr(11, 0) = "R.Max"
            myDataStr(12, 0) = "R.Min"
            myDataStr(13, 0) = "STR"

            myDataStr(0, 1) = "Number"
            myDataStr(1, 1) = " "
            myDataStr(2, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
            myDataStr(3, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
            myDataStr(4, 1) = "Wall #"
            myDataStr(5, 1) = "(deg.)"
            myDataStr(6, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
            myDataStr(7, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
            myDataStr(8, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
            myDataStr(9, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            myDataStr(10, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
            myDataStr(11, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
            myDataStr(12, 1) = "(" & Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & ")"
            myDataStr(13, 1) = ""

            ' The slices and tables below are only built when the grid has more than one field and
            ' more than one row.
            If myDataStr.GetUpperBound(0) > 0 And myDataStr.GetUpperBound(1) > 0 Then

                ' now add a Table
                Dim RowCount As Integer = myDataStr.GetUpperBound(1) + 1
                ' ReDim Preserve on the unassigned array creates 9 entries (0..8), one for each
                ' field of the first table.
                Dim myColsWidths() As Integer
                Dim MyCols As Integer = 8
                ReDim Preserve myColsWidths(MyCols)
                For Cols As Integer = 0 To MyCols
                    myColsWidths(Cols) = 60
                Next Cols
                myColsWidths(0) = 80
                myColsWidths(1) = 80
                myColsWidths(2) = 80
                If Show_AnglePlane Then myColsWidths(5) = 120
                ' Takes fields 0..8 for every row, matching the 9 widths above: the first three
                ' are 80, the angle column is 120 when plane angles are shown, and the rest 60.
                Dim mytable(,) As String = Reports.Utils.getSubArray(myDataStr, 0, 0, 9, RowCount)
                ' The title is added before the table, so it appears above it in the report.
                report.addText(0, "Basic information for supports", MyFontLarge)

                report.addTable(0, myColsWidths, mytable, BorderSide.All, TABLE_FONT, 2, True)

                'add notes
                report.addText(0, "Notes: Space H= Horizontal support spacing", TABLE_FONT)
                ' The notes are padded with spaces so they line up under "Notes:" in the report
                ' font.
                report.addText(0, "       Fixed L= Fixed support length (tiebacks)", TABLE_FONT)
                report.addText(0, "       Free L = Free support length", TABLE_FONT)

                ' now add a new Table for stress ratios
                MyCols = 5
                ' The width array is shrunk to 6 entries (0..5), and each entry is reset to 80 for
                ' the reaction table.
                ReDim Preserve myColsWidths(MyCols)
                For Cols As Integer = 0 To MyCols
                    myColsWidths(Cols) = 80
                Next Cols

                If Show_AnglePlane Then myColsWidths(5) = 120
                ' The slice starts at field 8. Its first field is then overwritten row by row with
                ' field 0, so each row starts with the support number and the "Support"/"Number"
                ' headings.
                mytable = Reports.Utils.getSubArray(myDataStr, 8, 0, 6, RowCount)
                Dim myNewRowCount As Integer = RowCount - 1
                For Rows As Integer = 0 To myNewRowCount
                    mytable(0, Rows) = myDataStr(0, Rows)
                Next Rows

                report.addText(0, "Critical support reactions and stress checks", MyFontLarge)

                report.addTable(0, myColsWidths, mytable, BorderSide.All, TABLE_FONT, 2, True)

                'add notes
                report.addText(0, "Notes: R.max = Maximum support reaction.", TABLE_FONT)
                report.addText(0, "       R.min = Minimum support reaction.", TABLE_FONT)

                report.addText(0, "       STR   = Critical support capacity stress check = Load/Design capacity", TABLE_FONT)

                ' These three notes are added only when at least one support had its plane angle
                ' shown in the first table.
                If Show_AnglePlane Then
                    report.addText(0, "       " & GREEK_ALPHA & "   = Support angle from horizontal.", TABLE_FONT)
                    report.addText(0, "       " & GREEK_BETA & "  = Out-of-plane angle about vertical axis.", TABLE_FONT)
                    report.addText(0, "        Reactions reported in support direction. Normal to wall reactions not reported here.", TABLE_FONT)
                End If

                ' Walls are checked from 0 up to and including GetNumberOfWalls. Each wall that
                ' has MSE supports with a direct sliding factor of safety gets a heading and, if
                ' data is returned, a table.
                For wallIdx As Integer = 0 To ds.GetNumberOfWalls
                    If ds.HasMSEsupportsWithFSdirectSliding(wallIdx) Then
                        report.addText(0, "MSE reinforcement sliding summary wall: " & wallIdx, MyFontLarge)
                        Dim eccdirectFs(,) As String = ds.MSE_GenerateSummaryEccentricityFSdirectAllStages(wallIdx)
                        If IsNothing(eccdirectFs) = False Then
                            ' The table gets one width entry per index of the returned table's
                            ' first dimension, and ArraySetVal is passed 80 for these widths.
                            Dim columnsWidth(eccdirectFs.GetUpperBound(0)) As Integer
                            ArraySetVal(columnsWidth, 80.0)
                            report.addTable(0, columnsWidth, eccdirectFs, BorderSide.All, TABLE_FONT, 1, True)
                        End If
                    End If
                Next

                ' Geogrid, geotextile and steel grid section tables are added separately, and each
                ' one only when its generator returns a table. addTableQuick is called without an
                ' explicit width array.
                If ds.HasMSEsupports Then

                    Dim [out](,) As String = ds.MSE_GenerateMSESupportSectionsUsedTABLE(SupportType.GEOGRID)
                    If IsNothing([out]) = False Then
                        report.addText(0, "Table: Geogrid section properties", MyFontLarge)
                        report.addTableQuick(0, [out], BorderSide.All, TABLE_FONT, 1, True)
                    End If
                    Dim [out2](,) As String = ds.MSE_GenerateMSESupportSectionsUsedTABLE(SupportType.GEOTEXTILE)
                    If IsNothing([out2]) = False Then
                        report.addText(0, "Table: Geotextile section properties", MyFontLarge)
                        report.addTableQuick(0, [out2], BorderSide.All, TABLE_FONT, 1, True)
                    End If


                    Dim [out3](,) As String = ds.MSE_GenerateMSESupportSectionsUsedTABLE(SupportType.STEELGRID_SPRING)
                    If IsNothing([out3]) = False Then
                        report.addText(0, "Table: Steel grid section properties", MyFontLarge)
                        report.addTableQuick(0, [out3], BorderSide.All, TABLE_FONT, 1, True)
                    End If


                End If
            End If


        End Sub

    'now writes stuff to report. Previously in formStages
    Public Shared Sub InsertStageImage(ByRef ds As DesignSection, ByRef dsIndex As Integer, ByRef report As XtraReportBuilder, ByRef showDimB As Boolean, ByRef MyStage As Integer,
                                      ByRef OptShowInfoOnSide As Boolean, ByRef OptInfoOnBottom As Boolean, ByRef OptShowAssumptions As Boolean, ByRef MyWidth1 As Integer, ByRef MyHeight1 As Integer, ByRef OptIsLandScape As Boolean, ByRef mSCL As Double, ByRef MyDPI As Integer)
            ' Renders a stage drawing into the report. MyWidth1 and MyHeight1 are ByRef and are
            ' overwritten with their scaled values, so the caller sees the scaled size after the
            ' call.
            Dim myShowA0 As Boolean = Show_Assumptions
            ' The caller's assumptions option is applied only for this drawing; the previous
            ' global value is restored at the end.
            Show_Assumptions = OptShowAssumptions


            Show_Dimensions = False
            ' The drawing area is 25 narrower than the bitmap before scaling. For example, 800x600
            ' with mSCL 2 gives a 1600x1200 bitmap and a 1550x1200 drawing area.
            Dim myWidth As Integer = MyWidth1 - 25
            Dim myHeight As Integer = MyHeight1
            MyHeight1 = CInt(MyHeight1 * mSCL)
            MyWidth1 = CInt(MyWidth1 * mSCL)
            myHeight = CInt(myHeight * mSCL)
            myWidth = CInt(myWidth * mSCL)
            Dim myFac# = mSCL
            ' Font sizes grow with the scale factor: mSCL 2 gives 24, 26 and 28.
            Dim myFontSize As Single = CSng(12 * myFac)
            Dim mySmallSize As Single = CSng(13 * myFac)
            Dim myVerySmallSize As Single = CSng(14 * myFac)
            Dim BMP As New Bitmap(MyWidth1, MyHeight1)
            BMP.SetResolution(MyDPI, MyDPI)
            Dim GRP As Graphics = Graphics.FromImage(BMP)
            Dim myEnvelopes As Boolean = Show_Envelopes
            Dim myShowKp As Boolean = Show_KpKaValues
            ' A copy of DrawMyResults is kept so that forcing entry 8 below can be undone after
            ' drawing.
            Dim DDrawReports() As Boolean
            ReDim DDrawReports(DrawMyResults.GetUpperBound(0))
            For ii As Integer = 0 To DrawMyResults.GetUpperBound(0)
                DDrawReports(ii) = DrawMyResults(ii)
            Next ii

            Dim autoscale As Boolean = ds.GlobalXY.UseAutoScale
            Dim autoscaleX As Boolean = ds.GlobalXY.UseAutoScaleX
            Dim autoscaleY As Boolean = ds.GlobalXY.UseAutoScaleY
            ' Autoscaling is forced on all axes so the stage fits the bitmap. The section's own
            ' settings were saved above and are put back after drawing.
            ds.GlobalXY.UseAutoScale = True
            ds.GlobalXY.UseAutoScaleX = True
            ds.GlobalXY.UseAutoScaleY = True

            Show_KpKaValues = False
            Dim myShowMinMax As Boolean = Show_MinMax
            Show_MinMax = False

            ' Any exception raised while drawing is swallowed. The restore steps after the Try
            ' still run, and a partly drawn or blank white image is still added to the report.
            Try

                DrawMyResults(8) = True
                GRP.Clear(Color.White)
                'image contains envelopes when it exits, should not contain soil strength envelopes.
                If ds.GetNumberOfWalls = 0 Then
                    'only overall deepwall.
                    If ds.Staging(0).MyWall.UseRT_Wall = False Then Show_Envelopes = True
                Else
                    'We show wall and deepwall stresses! Here we should not show deepwall envelopes? Have meltdown with very high deepwall Ka and Kp
                    If ds.Staging(0).MyWall.UseRT_Wall = False Then Show_Envelopes = False

                End If


                DrawDeepEX2D.UpdateExcavationStages(Project3D, ds, GRP, myWidth, myHeight, ds.ProjectInfo, ds.GlobalXY, MyStage, 0, 50, OptShowInfoOnSide, OptInfoOnBottom, False, DrawMyResults, dsIndex, myFontSize, mySmallSize, myVerySmallSize, False, -1, -1)


            Catch ex As Exception

            End Try
            Show_MinMax = myShowMinMax

            If VersionIsExtendedDEMO Then
                ' The extended-mode note must be drawn before the Graphics object is disposed on
                ' the next line.
                DrawDeepEX2D.DrawExtendedModeNote(GRP, ds.GlobalXY, 0, 50, ds.ProjectInfo, 25)
            End If
            GRP.Dispose()


            Show_Envelopes = myEnvelopes
            Show_KpKaValues = myShowKp
            For ii As Integer = 0 To DrawMyResults.GetUpperBound(0)
                DrawMyResults(ii) = DDrawReports(ii)
            Next ii

            ds.GlobalXY.UseAutoScale = autoscale
            ds.GlobalXY.UseAutoScaleX = autoscaleX
            ds.GlobalXY.UseAutoScaleY = autoscaleY


            If OptIsLandScape Then
                ' In landscape the finished bitmap is rotated a quarter turn, 270 degrees, so the
                ' page orientation matches. This happens after drawing, so the drawing code always
                ' works in portrait coordinates.
                BMP.RotateFlip(RotateFlipType.Rotate270FlipNone)
            End If

            report.addImage(0, BMP)
            ' Show_Dimensions is set to the caller's showDimB rather than to the value it had
            ' before this call.
            Show_Dimensions = showDimB
            Show_Assumptions = myShowA0


        End Sub


    End Class


End Module


End Namespace
