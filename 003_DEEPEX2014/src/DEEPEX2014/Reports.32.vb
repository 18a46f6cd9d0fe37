' Builds the report fragments for a steel connection summary and for design equations, each
' function creating its own XtraReportBuilder, appending titles, text, images, tables or nested
' subreports, and returning getReport, or Nothing once any exception is thrown. The equation
' functions nest in chains: a design-section or list function loops over stages, walls, supports
' or wale segments; a per-item function picks the critical stage; a per-stage function picks the
' governing points; and InsertXMLresults turns each stored XML result into equation images. Every
' function reads the global Project3D data directly or through the objects passed in, and
' InsertXMLresults refills the shared MathReport.mathXml list on each call, so two calls must not
' overlap.
Imports DeepEx.Common.Utilities.Phrases.English

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting


Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport



        ''' <summary>
        ''' Produces one connection's summary in this order: a description, a plan drawing, the weld
        ''' table, the critical weld forces, stiffener checks and stub results. Any exception,
        ''' including a lookup that returns Nothing, is caught and the whole summary becomes
        ''' Nothing.
        ''' </summary>
        Public Shared Function SteelConnection_IndividualSummary(ByRef c As SteelConnectionInstance) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try

                report.addLine(SECTION_TITLE_LEFT, "Summary Results Steel Connection: " & c.NAME, SECTION_TITLE_FONT)

                ' The waler is always found by WALER_TAG; it supplies the elevation in the heading
                ' and the section depth that sizes the drawing.
                Dim g = WaleSegment.ReturnFromTag(Project3D.WaleSegments, c.WALER_TAG)
                Dim Lmax As Double
                ' Type 0 joins a strut to the waler and type 1 joins two walers. Any other value
                ' writes no connection line and leaves Lmax at 0.
                Select Case c.STRUT_TAG_TYPE
                    Case 0
                        Dim s = Strut3DD.ReturnFromTag(Project3D.Struts3D, c.STRUT_TAG)
                        report.addText(0, "Connection between strut " & s.Name & " and waler " & g.Name & " at El. " & Math.Round(g.Z, 3) & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        report.addText(0, "Strut is: " & s.ReturnQuickDescription(Project3D), SECTION_TEXT_FONT)
                        report.addText(0, "Waler is: " & g.ReturnWaleDescription(True, Project3D.WaleSections, Project3D), SECTION_TEXT_FONT)
                        If c.BasePlateDescribe.Length > 3 Then
                            report.addText(0, "Base plate: " & c.BasePlateDescribe, SECTION_TEXT_FONT)
                        End If
                        ' Lmax is the strut depth D divided by |cos| of the horizontal angle,
                        ' converted by ConvDX, which is the strut's width measured along the
                        ' waler. With D = 0.5 and an angle of 60 degrees, cos = 0.5, so Lmax = 1.0
                        ' × ConvDX.
                        Lmax = (Project3D.Struts(s.SP_Index).BM.D / Math.Abs(Math.Cos(RAD(c.AngHOR)))) * Project3D.GeneralInfo.ConvDX
                    ' Only descriptive text is written for a waler-to-waler joint, so Lmax keeps
                    ' its initial 0 before the stub terms are added.
                    Case 1
                        Dim s = WaleSegment.ReturnFromTag(Project3D.WaleSegments, c.STRUT_TAG)
                        report.addText(0, "Connection between waler " & s.Name & " And waler " & g.Name & " at El. " & Math.Round(g.Z, 3) & " " & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                End Select

                report.addText(0, "Horizontal connection angle: " & Math.Round(c.AngHOR, 3) & " deg.", SECTION_TEXT_FONT)
                report.addText(0, "All welds: " & c.ReturnWeldDescription, SECTION_TEXT_FONT)

                ' The drawing is a fixed 650 × 450 pixel ARGB bitmap, and all scaling below is
                ' measured against these two sizes.
                Dim g_height As Integer = 450
                Dim g_width As Integer = 650
                Dim b As New Bitmap(Width:=g_width, Height:=g_height, PixelFormat.Format32bppArgb)
                Using gr As Graphics = Graphics.FromImage(b)

                Dim GS As New GraphSetting

                ' The half-width of the drawing starts at twice the waler section depth, in
                ' converted units.
                Dim DX As Double = Project3D.WaleSections(g.WL_Index).BM.D * 2 * Project3D.GeneralInfo.ConvDX
                ' Stub types 1 and 2 extend Lmax by (Stub_L + Stub_C)·|tan angle| and type 3 only
                ' by Stub_C·|tan angle|, because the angled stub widens the footprint. Other types
                ' add nothing.
                Select Case c.ConnectionBeamType
                    Case 1, 2
                        Lmax += (c.Stub_L + c.Stub_C) * Project3D.GeneralInfo.ConvDX * Math.Abs(Math.Tan(RAD(c.AngHOR)))
                    Case 3
                        Lmax += c.Stub_C * Project3D.GeneralInfo.ConvDX * Math.Abs(Math.Tan(RAD(c.AngHOR)))
                End Select

                ' The vertical window is symmetric about zero with a half-extent of max(DX,
                ' 0.75·Lmax). With DX = 1 and Lmax = 2 this gives Ymax = 1.5, Ymin = -1.5 and
                ' ScaleY = 450 / 3 = 150 pixels per unit.
                GS.Xmin = -DX
                GS.Ymax = Math.Max(DX, Lmax * 0.75)
                GS.Ymin = -GS.Ymax
                DX = GS.Ymax + 0.1

                GS.ScaleY = g_height / (GS.Ymax - GS.Ymin)
                ' Equal X and Y scales keep the plan undistorted. ReverseY flips the axis so that
                ' positive Y is drawn upward on the bitmap.
                GS.ScaleX = GS.ScaleY
                GS.ReverseY = True
                GS.Xmax = GS.Xmin + GS.ScaleX * g_width

                Dim MirrowPlan As Integer = 0
                ' The drawing goes through the Graphics object of the Using block. That block
                ' disposes it before the bitmap is added to the report.
                SteelConnectionDraw.DrawForReport(c, gr, GS, 0, 0, MirrowPlan, False, Project3D.GeneralInfo, True, Project3D)
                End Using
                report.addImage(0, b)

                ' One column width is set per index of the table's first dimension: 60 for each
                ' column, and 300 for index 2. A table with fewer than three entries there throws
                ' and discards the whole summary.
                Dim myTable(,) = c.PrepareWeldTable(Project3D.GeneralInfo)
                Dim t As Integer = myTable.GetUpperBound(0)
                Dim colWidth(t) As Integer
                ArraySetVal(colWidth, 60)
                colWidth(2) = 300
                report.addText(0, "Table: Weld Data", TABLE_TITLE_FONT)
                report.addTable(0, colWidth, myTable, BorderSide.All, TABLE_FONT, 1, True)

                ' When no critical weld stage exists, the forces and the weld result table are
                ' skipped. The rest of the report still follows.
                Dim cr = c.ReturnCriticalStrutWeldStage
                If cr IsNot Nothing Then
                    report.addText(0, "Connection forces at stage" & cr.Stage, SECTION_TEXT_FONT)
                    report.addText(0, "Normal force N: " & Math.Round(cr.RES.F_Normal, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF, SECTION_TEXT_FONT)
                    report.addText(0, "Shear force along wale Vxx: " & Math.Round(cr.RES.Vx, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF, SECTION_TEXT_FONT)
                    report.addText(0, "Shear force vertical Vyy: " & Math.Round(cr.RES.Vy, Project3D.GeneralInfo.RoundF) & Project3D.GeneralInfo.UnitF, SECTION_TEXT_FONT)
                    myTable = c.PrepareWeldResultTable(Project3D.GeneralInfo, cr)
                    t = myTable.GetUpperBound(0)
                    ReDim colWidth(t)
                    ArraySetVal(colWidth, 120)
                    report.addText(0, "Table: Critical weld results at stage " & cr.Stage, TABLE_TITLE_FONT)
                    report.addTable(0, colWidth, myTable, BorderSide.All, TABLE_FONT, 1, True)
                    report.addSpace(12)

                End If

                ' The critical weld stage is fetched again for the stiffener section. If it is
                ' Nothing here, reading cr.Stage throws and the catch returns Nothing for the
                ' whole summary.
                If c.Stiffeners.Count > 0 Then
                    report.addText(0, "Provided Stiffeners: " & c.ReturnStiffenerDescribe(Project3D.GeneralInfo), SECTION_TEXT_FONT)
                    cr = c.ReturnCriticalStrutWeldStage
                    myTable = c.PrepareStiffenerResultTable(cr)
                    t = myTable.GetUpperBound(0)
                    ReDim colWidth(t)
                    ArraySetVal(colWidth, 120)

                    report.addText(0, "Table: Critical stiffener results at stage " & cr.Stage, TABLE_TITLE_FONT)
                    report.addTable(0, colWidth, myTable, BorderSide.All, TABLE_FONT, 1, True)
                    report.addSpace(12)

                    report.addText(0, "Provided stiffener compression resistance: " & Math.Round(cr.RES.StiffStageSummary.ForceCprovided, Project3D.GeneralInfo.RoundF) & " " & Project3D.GeneralInfo.UnitF, SECTION_TEXT_FONT)
                    report.addText(0, "Provided stiffener tensile resistance: " & Math.Round(cr.RES.StiffStageSummary.ForceTprovided, Project3D.GeneralInfo.RoundF) & " " & Project3D.GeneralInfo.UnitF, SECTION_TEXT_FONT)

                    ' This first verdict comes from the critical stage's stiffener summary. The
                    ' required/adequate lines below come from the connection's own
                    ' StiffenersRequired and StiffenersOK flags.
                    If cr.RES.StiffSummary.OK Then
                        report.addText(0, "Stiffeners are adequate.", SECTION_TEXT_FONT)
                    Else
                        report.addText(0, "Stiffeners are not adequate.", SECTION_TEXT_FONT)
                    End If
                    If c.StiffenersRequired Then
                        report.addText(0, "Stiffeners are required.", SECTION_TEXT_FONT)
                        Dim stfOut As String
                        If c.StiffenersOK Then
                            stfOut = "Provided stiffeners are adequate."
                        Else
                            stfOut = "Provided stiffeners are not adequate."
                        End If

                        report.addText(0, stfOut, SECTION_TEXT_FONT)
                    Else
                        report.addText(0, "Stiffeners are not required", SECTION_TEXT_FONT)
                    End If
                    report.addSpace(12)
                End If

                ' Stub results are added only for a nonzero stub type. They use the stage chosen
                ' by ReturnCriticalStubStage, which may differ from the weld stage.
                If c.ConnectionBeamType > 0 Then
                    Dim cst As SteelConnectionDeepResults = c.ReturnCriticalStubStage()
                    report.addText(0, "Stub connection data:", SECTION_TEXT_FONT)
                    report.addText(0, c.ReturnStubConnectorDescription(Project3D.GeneralInfo), SECTION_TEXT_FONT)

                    myTable = c.PrepareStubResultsTable(Project3D.GeneralInfo, cst)

                    t = myTable.GetUpperBound(0)
                    ReDim colWidth(t)
                    ArraySetVal(colWidth, 120)
                    report.addText(0, "Table: Critical stub connection results for stage " & cst.Stage, TABLE_TITLE_FONT)
                    report.addTable(0, colWidth, myTable, BorderSide.All, TABLE_FONT, 1, True)
                    report.addSpace(12)

                End If

                Return report.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Puts into report all equations for all stages of the design section
        ''' </summary>
        ''' <param name="DS"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DS_InsertStageEquations(ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport
            ' Adds one subreport per reported stage and per wall, under a single section title.
            Dim report As New XtraReportBuilder
            Try

                ' Every title in these functions uses the same style: a 2-pixel bottom border on a
                ' 600-wide label.
                Dim titleLabel As XRLabel = report.addLine(SECTION_TITLE_LEFT, "Equations for design section:  " & DS.Name, SECTION_TITLE_FONT)
                titleLabel.Borders = BorderSide.Bottom
                titleLabel.BorderWidth = 2
                titleLabel.Width = 600

                Dim nstages As Integer = DS.GetNumberOfStages
                ' Both loop bounds are inclusive. GetNumberOfStages and GetNumberOfWalls are used
                ' as last indexes, not as counts.
                For cStage As Integer = 0 To nstages
                    ' Whether a stage is reported is read only from wall 0's staging, and then
                    ' every wall's copy of that stage is emitted.
                    If DS.Staging(0).S(cStage).IncludeInReport Then
                        For j As Integer = 0 To DS.GetNumberOfWalls
                            report.addSubreport(0, Stage_InsertEquations(cStage, DS.Staging(j).S(cStage), j, DS))
                        Next
                    End If
                Next
                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Puts into report all equations for stage, named "N"
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Stage_InsertEquations(ByRef MyN As Integer, ByRef ST As Stage, ByRef Windex As Integer, ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Dim WallName As String

            Try
                ' WallName stays Nothing unless the section uses a right wall and Windex is 0 or
                ' 1. Concatenating Nothing in VB yields an empty string, so the title becomes
                ' "Equations for stage: name".
                If DS.UseRightWall Then
                    Select Case Windex
                        Case 0
                            WallName = " left wall "
                        Case 1
                            WallName = " right wall "
                    End Select
                End If

                WallName = "Equations for " & WallName & "stage: " & ST.Name
                Dim titleLabel As XRLabel = report.addLine(SECTION_TITLE_LEFT, WallName, SECTION_TITLE_FONT)
                titleLabel.Borders = BorderSide.Bottom
                titleLabel.BorderWidth = 2
                titleLabel.Width = 600
                ' The stage's stored XML result supplies all of its equation images.
                report.addSubreport(0, InsertXMLresults(ST.MyXML))
                Return report.getReport
            Catch ex As Exception

            End Try

            Return Nothing

        End Function


        ''' <summary>
        ''' Puts into report all critical equations for supports per DS
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DS_supports_InsertCriticalStageEquations(ByRef DS As DesignSection, ByRef DSindex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                ' A section with no supports throws on purpose so that it returns Nothing, not a
                ' report holding only a title.
                If DS.Supports.Count = 0 Then Throw New Exception
                Dim titleLabel As XRLabel = report.addLine(SECTION_TITLE_LEFT, "Critical equations for supports in design section: " & DS.Name, SECTION_TITLE_FONT)
                titleLabel.Borders = BorderSide.Bottom
                titleLabel.BorderWidth = 2
                titleLabel.Width = 600
                For i As Integer = 0 To DS.Supports.Count - 1
                    ' Each support contributes only the equations of its own critical stage.
                    report.addSubreport(0, Support_InsertCriticalStageEquations(DS.Supports(i)))
                Next
                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Puts into report all critical  equations for Support
        ''' </summary>
        ''' <param name="ST"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Support_InsertCriticalStageEquations(ByRef ST As Support) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                ' iSTmaxCHK gives the support's critical stage. Equations are emitted only when
                ' the support is active in that stage, and otherwise the function returns Nothing.
                Dim CriticalStage As Integer = ST.iSTmaxCHK
                If ST.IsActive(CriticalStage) Then
                    report.addSubreport(0, Support_InsertEquations(CriticalStage, ST))
                    Return report.getReport
                Else
                    Throw New Exception
                End If
            Catch ex As Exception

            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Puts into report all equations for Support (named "N")
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Support_InsertEquations(ByRef MyN As Integer, ByRef ST As Support) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Dim supRange As String

            Try
                ' The suffix is added only when the support has an end wall (index 0 or more) that
                ' differs from its start wall. For example, WallIndex 0 with WallIndexEnd 1 gives
                ' " supporting both walls.", while WallIndexEnd -1 leaves supRange Nothing, which
                ' appends nothing.
                If ST.WallIndexEnd >= 0 And ST.WallIndex <> ST.WallIndexEnd Then
                    supRange = " supporting both walls."
                End If


                report.addText(0, "Equations for support at El. " & Math.Round(ST.Z, 3) & supRange, MyFontLarge)
                ' The XML for stage MyN comes from the support's critical results and is rendered
                ' through InsertXMLresults.
                report.addSubreport(0, InsertXMLresults(ST.GetXMLcriticalResults(MyN)))
                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' Puts XML results into report (used for single results)
        ''' </summary>
        ''' <param name="MyXML"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function InsertXMLresults(ByRef MyXML As MyXML_Result) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                ' A result without rows yields Nothing instead of an empty report.
                If MyXML.MyRow Is Nothing Then
                    Throw New Exception
                End If

                ' The shared list must be cleared before each fill, or equations from an earlier
                ' result would be rendered again.
                MathReport.mathXml.Clear()
                MyXML.AddToListOfString(MathReport.mathXml)
                Dim st As Image

                For i As Integer = 0 To MathReport.mathXml.Count - 1
                    ' Each entry is rendered into st and added at the image's own pixel size with
                    ' AutoSize. The image object is replaced on every pass.
                    MathReport.produceMathReportEquation(MathReport.mathXml(i), st)
                    report.addImage(0, st, st.Width, st.Height, ImageSizeMode.AutoSize)
                Next

                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Puts into report all critical equations for walls in DS
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function DS_WallsInsertCriticalEquations(ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                ' Walls are indexed 0 through GetNumberOfWalls inclusive, and each wall's results
                ' come from its own staging entry.
                For i As Integer = 0 To DS.GetNumberOfWalls
                    report.addSubreport(0, Wall_InsertCriticalStageEquations(DS.Staging(i).Wres, DS, DS.Staging(i).MyWall))
                Next
                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Puts into report all critical equations for given wall
        ''' </summary>
        ''' <param name="W"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Wall_InsertCriticalStageEquations(ByRef W As WallResults, ByRef DS As DesignSection, ByRef Winst As WallInstance) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try

                ' iST_STRmax selects the wall's critical stage. All equation selection is then
                ' passed to Wall_InsertEquations.
                Dim CriticalStage As Integer = W.RES.iST_STRmax
                report.addSubreport(0, Wall_InsertEquations(CriticalStage, W, DS, Winst))
                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Puts into report all critical equations for walers
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function Walers3DInsertCriticalEquations(ByRef W As List(Of WaleSegment)) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                ' Walers are reported only after the 3D frame has been calculated. An empty or
                ' missing list returns Nothing.
                If Not Project3D.Frame3DisCalculated Then Throw New Exception
                If W Is Nothing Then Throw New Exception
                If W.Count = 0 Then Throw New Exception

                For i As Integer = 0 To W.Count - 1
                    report.addSubreport(0, WaleSegment_InsertCriticalStageEquations(W(i)))
                Next
                Return report.getReport
            Catch ex As Exception

            End Try

            Return Nothing

        End Function
        ''' <summary>
        ''' Puts into report all critical equations for given wale
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function WaleSegment_InsertCriticalStageEquations(ByRef W As WaleSegment) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                ' Each wale segment is reported at the critical stage stored on its waler,
                ' iSTRmax.
                Dim CriticalStage As Integer = W.MyWaler.iSTRmax
                report.addSubreport(0, WaleSegment_InsertEquations(CriticalStage, W))
                Return report.getReport
            Catch ex As Exception

            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' Puts into report the wall equations at stage MyN: those of the point where the moment
        ''' check governs, then those of the point where the shear check governs (as for wale segments).
        ''' </summary>
        Public Shared Function Wall_InsertEquations(ByRef MyN As Integer, ByRef W As WallResults, ByRef DS As DesignSection, ByRef Winst As WallInstance) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Try
                Dim R As WallBeamResults = W.RES
                ' The scan runs over points 0 through Nd and skips excluded base-wall points.
                ' Strict comparisons keep the first maximum: with moment checks 0.4, 0.9 and 0.9,
                ' iM ends at 1. Both indexes start at point 0, so point 0 is the default even when
                ' it is excluded.
                Dim iM As Integer = 0, iV As Integer = 0
                For i As Integer = 0 To R.Nd
                    If R.DoNotUseBaseWall(i, MyN) Then Continue For
                    If R.StressCheckM(i, MyN) > R.StressCheckM(iM, MyN) Then iM = i
                    If R.StressCheckV(i, MyN) > R.StressCheckV(iV, MyN) Then iV = i
                Next
                report.addSpace(SECTION_TITLE_LEFT)
                Dim momentLabel As XRLabel = report.addLine(SECTION_TITLE_LEFT, "Equations for wall " & Winst.Name & " (moment check), stage: " & MyN & ", El. " & Math.Round(R.EL(iM), 3), SECTION_TEXT_FONT)
                momentLabel.Borders = BorderSide.Bottom
                momentLabel.BorderWidth = 2
                momentLabel.Width = 600
                ' The moment and shear headings each show the elevation of their chosen point. The
                ' equations come from that point's XML for stage MyN.
                report.addSubreport(0, InsertXMLresults(R.MyXML(iM, MyN)))

                Dim shearLabel As XRLabel = report.addLine(SECTION_TITLE_LEFT, "Equations for wall " & Winst.Name & " (shear check), stage: " & MyN & ", El. " & Math.Round(R.EL(iV), 3), SECTION_TEXT_FONT)
                shearLabel.Borders = BorderSide.Bottom
                shearLabel.BorderWidth = 2
                shearLabel.Width = 600
                report.addSubreport(0, InsertXMLresults(R.MyXML(iV, MyN)))
                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing
        End Function
        ''' <summary>
        ''' Puts into report Wale  equations for all wall segmentss at stage MyN (N is used in math symbols)
        ''' </summary>
        ''' <param name="MyN"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function WaleSegment_InsertEquations(ByRef MyN As Integer, ByRef W As WaleSegment) As DevExpress.XtraReports.UI.XtraReport
            Dim report As New XtraReportBuilder
            Dim Sti As Integer
            Dim WallSegName As String
            Dim WallSegNameShear As String


            Try

                ' iSTRmaxM and iSTRmaxV index the same per-point XML array of stage MyN. When both
                ' name the same point, identical equations appear under both headings.
                Sti = W.MyWaler.RES(MyN).iSTRmaxM
                report.addSpace(SECTION_TITLE_LEFT)
                WallSegName = "Equations for wale segment (moment check)" & W.Name & ", stage: " & MyN & ", point " & Sti
                Dim momentLabel As XRLabel = report.addLine(SECTION_TITLE_LEFT, WallSegName, SECTION_TEXT_FONT)
                momentLabel.Borders = BorderSide.Bottom
                momentLabel.BorderWidth = 2
                momentLabel.Width = 600

                report.addSubreport(0, InsertXMLresults(W.MyWaler.RES(MyN).MyXML(Sti)))

                Sti = W.MyWaler.RES(MyN).iSTRmaxV
                WallSegNameShear = "Equations for wale segment (shear check)" & W.Name & ", stage: " & MyN & ", point " & Sti
                Dim shearLabel As XRLabel = report.addLine(SECTION_TITLE_LEFT, WallSegNameShear, SECTION_TEXT_FONT)
                shearLabel.Borders = BorderSide.Bottom
                shearLabel.BorderWidth = 2
                shearLabel.Width = 600

                ' Sti now holds the shear-governing point, so this second subreport holds the
                ' shear equations.
                report.addSubreport(0, InsertXMLresults(W.MyWaler.RES(MyN).MyXML(Sti)))

                Return report.getReport

            Catch ex As Exception

            End Try

            Return Nothing
        End Function

    End Class


End Module
End Namespace
