' Builds two DevExpress reports for the project's design sections. quickSummaryAllDS walks each
' design section, stage and wall to reduce the toe safety factors to per-section minimums and the
' moments and support reactions to per-section maximums. It then writes those values into a string
' table with two header rows and lays it out through XtraReportBuilder, adding a warning and a
' tunnel subreport when their conditions hold. quickSummaryScreen draws one design section at one
' stage into a bitmap and adds it as an image, framed by an info rectangle if
' useInfoRectInSketches is set. Both functions return Nothing on any exception, so callers must
' handle a missing report.
Option Explicit On
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Design
Imports System.Reflection
Imports DevExpress.XtraReports.Serialization
Imports DevExpress.XtraReports.Extensions

Imports DeepEx2

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport


        ''' <summary>
        ''' Any exception anywhere in the body throws away the partly built report and returns
        ''' Nothing.
        ''' </summary>
        Public Shared Function quickSummaryAllDS() As DevExpress.XtraReports.UI.XtraReport
            Dim myRep As New XtraReportBuilder
            Dim max_st As Integer
            Dim max_sp As Integer
            Dim fsToePas() As Double
            Dim fsToeRot() As Double
            Dim FStoeEMB() As Double
            Dim FSBearing() As Double
            Dim USE_FS_PAS() As Boolean
            Dim USE_FS_ROT() As Boolean
            Dim USE_FS_EMBED() As Boolean
            Dim dsName() As String
            Dim dsDef() As String
            Dim dsNum() As String
            Dim dsNumWalls As Integer

            Dim Su() As Double

            Dim Rect() As Boolean
            Dim RmaxRes() As Double
            Dim RectDim() As Integer

            Dim rmin() As Double
            Dim rmax() As Double
            Dim rabsmax() As Double
            Dim rabsmin() As Double
            Dim maxAbsMoment() As Double
            Dim maxAbsMoment_near() As Double
            Dim maxProp() As Double
            Dim maxNProp() As Double

            Try
                'This will set the maxP size stuff
                dsNumWalls = 0

                ' max_st is the upper bound of DesignSections, so each per-section array below
                ' gets one slot per section, indexed by iDS.
                max_st = MOD_3D_Project.Project3D.DesignSections.GetUpperBound(0)
                Try
                    ' max_sp starts at -1 so that, if section 0's Supports cannot be read, it
                    ' stays -1 until a later section supplies a count.
                    max_sp = -1
                    max_sp = MOD_3D_Project.Project3D.DesignSections(0).Supports.Count - 1
                Catch ex As Exception
                    max_sp = -1
                End Try
                ' Takes the largest support count over all sections because rmin and rmax are
                ' indexed by support position, not by section; e.g. sections with 2 and 4 supports
                ' give max_sp = 3. A section whose Supports throws is skipped without effect.
                For iDS As Integer = 0 To max_st
                    Try
                        Dim max_sp_local As Integer = MOD_3D_Project.Project3D.DesignSections(iDS).Supports.Count - 1
                        max_sp = Math.Max(max_sp_local, max_sp)
                    Catch ex As Exception
                    End Try
                Next iDS

                ' ReDim Preserve on an array that was never sized just allocates it, so numeric
                ' slots start at 0 and Boolean slots at False.
                ReDim Preserve fsToePas(max_st)
                ReDim Preserve fsToeRot(max_st)
                ReDim Preserve FStoeEMB(max_st)
                ReDim Preserve USE_FS_PAS(max_st)
                ReDim Preserve USE_FS_ROT(max_st)
                ReDim Preserve USE_FS_EMBED(max_st)
                ReDim Preserve dsName(max_st)
                ReDim Preserve dsDef(max_st)
                ReDim Preserve dsNum(max_st)
                ReDim Preserve Rect(max_st)
                ReDim Preserve RmaxRes(max_st)
                ReDim Preserve RectDim(max_st)
                ReDim Preserve Su(max_st)
                ReDim Preserve FSBearing(max_st)
                ReDim Preserve rabsmin(max_st)
                ReDim Preserve maxAbsMoment(max_st)
                ReDim Preserve maxAbsMoment_near(max_st)
                ReDim Preserve maxProp(max_st)
                ReDim Preserve maxNProp(max_st)
                ReDim Preserve rabsmax(max_st)
                ' When no section reports any support, max_sp stays -1 and rmin and rmax are left
                ' unallocated.
                If max_sp >= 0 Then
                    ReDim Preserve rmin(max_sp)
                    ReDim Preserve rmax(max_sp)
                End If
                dsName(0) = "No Calc"
                dsDef(0) = "No Calc"
                USE_FS_PAS(0) = False
                USE_FS_ROT(0) = False
                ' Each factor starts at the sentinel 1000 and only goes down through Math.Min, so
                ' it ends as the smallest value over every stage and wall; where the matching flag
                ' stays False the table prints "-" instead of that sentinel.
                For iDS As Integer = 0 To max_st
                    fsToePas(iDS) = 1000
                    fsToeRot(iDS) = 1000
                    FStoeEMB(iDS) = 1000
                    FSBearing(iDS) = 1000
                    Rect(iDS) = False
                    USE_FS_ROT(iDS) = False
                    USE_FS_EMBED(iDS) = False
                    ' The stage loop runs from 0 through the value GetNumberOfStages returns,
                    ' inclusive.
                    Dim ns As Integer = MOD_3D_Project.Project3D.DesignSections(iDS).GetNumberOfStages
                    For iSt As Integer = 0 To ns
                        ' Staging(0) is checked here and Staging(1 to GetNumberOfWalls) below. For
                        ' wall type 7 the passive, rotation and bearing factors are taken on every
                        ' stage without checking the stage's flags, and Rect marks the section so
                        ' the bearing column is filled; this branch does not gather embedment. For
                        ' any other type, each factor is taken only when the stage enables it.
                        If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).MyWall.WallType = 7 Then
                            Rect(iDS) = True
                            USE_FS_PAS(iDS) = True
                            USE_FS_ROT(iDS) = True
                            fsToePas(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).ToeFSpas, fsToePas(iDS))

                            fsToeRot(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).ToeFSrot, fsToeRot(iDS))
                            FSBearing(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).FS_Bearing, FSBearing(iDS))
                        Else


                            ' For example, two stages with ToeFSpas 1.8 and 1.4, both with
                            ' Use_FS_PAS set, give fsToePas = Min(1.4, Min(1.8, 1000)) = 1.4.
                            If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).Use_FS_PAS Then
                                USE_FS_PAS(iDS) = True
                                fsToePas(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).ToeFSpas, fsToePas(iDS))
                            End If
                            If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).Use_FS_ROT Then
                                USE_FS_ROT(iDS) = True
                                fsToeRot(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).ToeFSrot, fsToeRot(iDS))
                            End If
                            If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).Use_FS_Embed Then
                                USE_FS_EMBED(iDS) = True
                                FStoeEMB(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).S(iSt).ToeFSembed, FStoeEMB(iDS))
                            End If
                        End If
                        ' Additional walls are Staging(1) through Staging(GetNumberOfWalls) and
                        ' follow the same rules as Staging(0) for the same stage index iSt.
                        If MOD_3D_Project.Project3D.DesignSections(iDS).GetNumberOfWalls() > 0 Then
                            For icount As Integer = 1 To MOD_3D_Project.Project3D.DesignSections(iDS).GetNumberOfWalls()
                                If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).MyWall.WallType = 7 Then
                                    Rect(iDS) = True
                                    USE_FS_PAS(iDS) = True
                                    USE_FS_ROT(iDS) = True
                                    fsToePas(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).ToeFSpas, fsToePas(iDS))
                                    fsToeRot(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).ToeFSrot, fsToeRot(iDS))
                                    FSBearing(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).FS_Bearing, FSBearing(iDS))
                                Else
                                    If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).Use_FS_PAS Then
                                        USE_FS_PAS(iDS) = True
                                        fsToePas(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).ToeFSpas, fsToePas(iDS))
                                    End If
                                    If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).Use_FS_ROT Then
                                        USE_FS_ROT(iDS) = True
                                        fsToeRot(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).ToeFSrot, fsToeRot(iDS))
                                    End If
                                    If MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).Use_FS_Embed Then
                                        USE_FS_EMBED(iDS) = True
                                        FStoeEMB(iDS) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).S(iSt).ToeFSembed, FStoeEMB(iDS))
                                    End If
                                End If
                            Next
                        End If
                    Next iSt

                    ' Each reaction is divided by its support's S before it is compared. rmin and
                    ' rmax collect values per support position across all sections, while rabsmax
                    ' keeps, per section, the largest absolute value of Rmin/S or Rmax/S; e.g.
                    ' Rmin -120, Rmax 80 and S 10 give 12. A section without supports keeps
                    ' rabsmax at 0, and any exception here is swallowed, leaving whatever had been
                    ' reached.
                    Try
                        If MOD_3D_Project.Project3D.DesignSections(iDS).Supports.Count > 0 Then
                            For isp As Integer = 0 To MOD_3D_Project.Project3D.DesignSections(iDS).Supports.Count - 1
                                rmin(isp) = Math.Min(MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).Rmin / MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).S, rmin(isp))
                                rmax(isp) = Math.Max(MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).Rmax / MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).S, rmax(isp))
                                rabsmax(iDS) = Math.Max(Math.Abs(MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).Rmin / MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).S), rabsmax(iDS))
                                rabsmax(iDS) = Math.Max(Math.Abs(MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).Rmax / MOD_3D_Project.Project3D.DesignSections(iDS).Supports(isp).S), rabsmax(iDS))
                            Next isp
                        End If
                    Catch ex As Exception
                    End Try

                    ' Each moment is the absolute value of MmaxP or MmaxN divided by the wall's S,
                    ' rounded to 2 places; e.g. MmaxN -345.678 with S 2 gives 172.84. Additional
                    ' walls read WallResult(icount) against Staging(icount).MyWall.S, and the
                    ' section keeps the larger value.
                    maxProp(iDS) = Math.Round(Math.Abs(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).Wres.RES.MmaxP / MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).MyWall.S), 2)
                    maxNProp(iDS) = Math.Round(Math.Abs(MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).Wres.RES.MmaxN / MOD_3D_Project.Project3D.DesignSections(iDS).Staging(0).MyWall.S), 2)
                    If MOD_3D_Project.Project3D.DesignSections(iDS).GetNumberOfWalls() > 0 Then
                        For icount As Integer = 1 To MOD_3D_Project.Project3D.DesignSections(iDS).GetNumberOfWalls()
                            maxProp(iDS) = Math.Max(Math.Round(Math.Abs(MOD_3D_Project.Project3D.DesignSections(iDS).WallResult(icount).RES.MmaxP / MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).MyWall.S), 2), maxProp(iDS))
                            maxNProp(iDS) = Math.Max(Math.Round(Math.Abs(MOD_3D_Project.Project3D.DesignSections(iDS).WallResult(icount).RES.MmaxN / MOD_3D_Project.Project3D.DesignSections(iDS).Staging(icount).MyWall.S), 2), maxNProp(iDS))
                        Next
                    End If

                Next iDS

                ' Nine equal column widths of 80, one for each first-dimension entry of
                ' TABLE_DATA.
                Dim tablecolumns(8) As Integer
                tablecolumns(0) = 80
                tablecolumns(1) = 80
                tablecolumns(2) = 80
                tablecolumns(3) = 80
                tablecolumns(4) = 80
                tablecolumns(5) = 80
                tablecolumns(6) = 80
                tablecolumns(7) = 80
                tablecolumns(8) = 80

                ' The first index is the column and the second the row; rows 0 and 1 hold the two
                ' header lines, so section iDs lands in row iDs + 2 and the row upper bound is the
                ' section count plus one.
                Dim TABLE_DATA(8, MOD_3D_Project.Project3D.DesignSections.GetUpperBound(0) + 2) As String
                TABLE_DATA(0, 0) = "#"
                TABLE_DATA(1, 0) = "Design Section"
                TABLE_DATA(2, 0) = "Max. Pos. M"
                TABLE_DATA(3, 0) = "Max. Neg. M"
                TABLE_DATA(4, 0) = "FS Toe"
                TABLE_DATA(5, 0) = "FS Toe"
                TABLE_DATA(6, 0) = "FS Toe"
                TABLE_DATA(7, 0) = "FS Toe"
                TABLE_DATA(8, 0) = "Max Support R"


                TABLE_DATA(0, 1) = ""
                TABLE_DATA(1, 1) = "Name"
                ' The moment unit header joins UnitM and UnitL with a slash, to match the values
                ' divided by S above.
                TABLE_DATA(2, 1) = MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL
                TABLE_DATA(3, 1) = MOD_3D_Project.Project3D.GeneralInfo.UnitM & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL
                TABLE_DATA(4, 1) = "Passive"
                TABLE_DATA(5, 1) = "Rotation"
                TABLE_DATA(6, 1) = "Embedment"
                TABLE_DATA(7, 1) = "Bearing"
                TABLE_DATA(8, 1) = MOD_3D_Project.Project3D.GeneralInfo.UnitF & "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL


                ' Column 0 shows the zero-based section index. Factors are printed to 3 decimals
                ' only when their flag is set, and the support column always shows a number.
                For iDs As Integer = 0 To MOD_3D_Project.Project3D.DesignSections.GetUpperBound(0)
                    TABLE_DATA(0, iDs + 2) = iDs.ToString
                    TABLE_DATA(1, iDs + 2) = MOD_3D_Project.Project3D.DesignSections(iDs).Name
                    TABLE_DATA(2, iDs + 2) = Math.Round(maxProp(iDs), 2).ToString
                    TABLE_DATA(3, iDs + 2) = Math.Round(maxNProp(iDs), 2).ToString
                    If USE_FS_PAS(iDs) Then
                        TABLE_DATA(4, iDs + 2) = Math.Round(fsToePas(iDs), 3).ToString
                    Else
                        TABLE_DATA(4, iDs + 2) = "-"
                    End If
                    If USE_FS_ROT(iDs) Then
                        TABLE_DATA(5, iDs + 2) = Math.Round(fsToeRot(iDs), 3).ToString
                    Else
                        TABLE_DATA(5, iDs + 2) = "-"
                    End If
                    If USE_FS_EMBED(iDs) Then
                        TABLE_DATA(6, iDs + 2) = Math.Round(FStoeEMB(iDs), 3).ToString
                    Else
                        TABLE_DATA(6, iDs + 2) = "-"
                    End If
                    If Rect(iDs) Then
                        TABLE_DATA(7, iDs + 2) = Math.Round(FSBearing(iDs), 3).ToString
                    Else
                        TABLE_DATA(7, iDs + 2) = "-"
                    End If
                    ' rabsmax is printed for every section, so a section with no supports shows 0.
                    TABLE_DATA(8, iDs + 2) = Math.Round(rabsmax(iDs), 3).ToString
                Next iDs

                ' The title text comes from lstr(21), and its label gets a bottom border of width
                ' 2 as an underline before 4 units of space and the table.
                Dim label As XRLabel = myRep.addLine(SECTION_TITLE_LEFT, 600, lstr(21), SECTION_TITLE_FONT)
                label.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                label.BorderWidth = 2.0F
                myRep.addSpace(4)
                myRep.addTable(0, tablecolumns, TABLE_DATA, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                ' The two warning lines are added only when ModMain.RunsDX is positive; nothing in
                ' this method changes that value.
                If ModMain.RunsDX > 0 Then
                    myRep.addText(0, "WARNING: Stability analysis 502 detected. Excavation possibly unsafe.", SECTION_TEXT_FONT)
                    myRep.addText(0, "Please e-mail support@vendor.example for help with this model.", SECTION_TEXT_FONT)
                End If

                'Append Tunnel FEMs if needed
                If MOD_3D_Project.Project3D.HasTunnels Then
                    ' The tunnel summary is built and nested only when the project has tunnels and
                    ' ModMain.Enable_FEM is also set.
                    If ModMain.Enable_FEM Then
                        Dim tunRep As XtraReport = TunnelInstanceAllDesignSectionSummary(MOD_3D_Project.Project3D, True)
                        myRep.addSubreport(0, tunRep)
                    End If
                End If
                ' getReport is called after the title, table, warning and subreport have all been
                ' added, so it returns the finished layout.
                Return myRep.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Renders design section dsIndex at stage stIndex into a 622 x 780 bitmap; an index out of
        ''' range throws while the draw arguments are read and ends in the catch, which returns
        ''' Nothing.
        ''' </summary>
        Public Shared Function quickSummaryScreen(ByVal dsIndex As Integer, ByVal stIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim myRep As New XtraReportBuilder
            Try
                Dim myimage As New System.Drawing.Bitmap(622, 780)
                Using gr As Graphics = Graphics.FromImage(myimage)
                    Dim MyfileName As String = MyProjectFilename
                    ' Paths longer than 67 characters are cut to the first 5 characters, "..", and
                    ' the last 60, so e.g. a 100-character path becomes 67 characters.
                    If MyfileName.Length > 67 Then
                        MyfileName = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(MyfileName.Length - 60)
                    End If
                    ' The bitmap is cleared to white before drawing, so the drawing sits on a
                    ' solid white background.
                    gr.Clear(Color.White)
                    ' The drawing gets a 570 x 780 area inside the 622-wide bitmap, with ZoGen -
                    ' 50 as the vertical origin and the stage chosen by stIndex.
                    DrawDeepEX2D.UpdateExcavationStages(Project3D, Project3D.DesignSections(dsIndex), gr, 570, 780, Project3D.DesignSections(dsIndex).MyInfo, Project3D.DesignSections(dsIndex).GlobalXY, stIndex, XoGen, ZoGen - 50, ShowInfoOnSideInReports, ShowAssumptionsOnBottomReports, True, DrawMyResults, dsIndex, 6, 8, 10, False, -1, -1)
                    ' With useInfoRectInSketches, the bitmap passes through
                    ' Utils.insertInfoRectangle with the stage name, engineer, company, shortened
                    ' file name and today's short date; otherwise it is added as drawn.
                    If useInfoRectInSketches Then myRep.addImage(0, Utils.insertInfoRectangle(myimage, Project3D.DesignSections(dsIndex).Staging(0).S(stIndex).Name, Project3D.GeneralInfo.Engineer, Project3D.GeneralInfo.Company, Utils.infoRectOwner, Utils.infoRectVersion, MyfileName, System.DateTime.Now.ToShortDateString, OptUseBasicInfo)) Else myRep.addImage(0, myimage)
                End Using
                ' The Using block disposes only the Graphics object; the bitmap handed to addImage
                ' is not disposed in this method.
                Return myRep.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

    End Class
End Module
End Namespace
