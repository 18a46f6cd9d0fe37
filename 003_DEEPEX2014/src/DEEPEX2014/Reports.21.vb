' Builds DevExpress report fragments that describe the project's vehicles and the train track
' loads of a design section. vehicles() writes a section heading and then one embedded subreport
' per entry of Project3D.Vehicles, which vehicle() builds from labels and two tables in a single
' header band. TrainLoadsRep() does the same for a design section, adding one TrainEmbankment()
' subreport per train track load. Each builder that has a Try block turns any exception into a
' Nothing result rather than passing it on. Localized text comes from `strings` nodes looked up by
' key, and units come from Project3D.GeneralInfo.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Namespace DEEPEX2014
Partial Module Reports

    Partial Public Class SubReport
        ''' <summary>
        ''' Lays out one vehicle as a title, three text lines, an axle table and a stage table, all
        ''' inside one report header band. `index` is printed as given, so the first vehicle from
        ''' vehicles() is shown as 0. A missing string node fails on InnerText, and the Catch then
        ''' returns Nothing for the whole vehicle.
        ''' </summary>
        Private Shared Function vehicle(ByRef load As Vehicle, ByVal index As Integer) As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim Report As New DevExpress.XtraReports.UI.XtraReport
                Dim TitleBand As New ReportHeaderBand
                TitleBand.Height = 0
                ' Running vertical offset inside TitleBand. Each label is placed at `top` and then
                ' advances it by its own height, so rows stack in the order they are added.
                Dim top As Integer = 0
                Dim lbl As XRLabel
                lbl = New XRLabel
                ' Type 0 picks Str287, type 1 picks Str288, and any other value picks Str289. IIf
                ' evaluates all of its arguments, so all three nodes must exist even though only
                ' one is shown.
                lbl.Text = strings.SelectSingleNode("Str276").InnerText + CStr(index) + ": " + load.name + ", " + CStr(IIf(load.Type = 0, strings.SelectSingleNode("Str287").InnerText, IIf(load.Type = 1, strings.SelectSingleNode("Str288").InnerText, strings.SelectSingleNode("Str289").InnerText)))
                lbl.Top = top
                lbl.Left = 16
                lbl.Height = 16
                lbl.Width = 500
                lbl.Font = TABLE_TITLE_FONT
                TitleBand.Controls.Add(lbl)
                top += 16

                lbl = New XRLabel
                lbl.Text = strings.SelectSingleNode("Str277").InnerText + CStr(load.WheelDiameter) + " " + Project3D.GeneralInfo.UnitL + ", " + strings.SelectSingleNode("Str278").InnerText + CStr(load.WheelThick) + " " + Project3D.GeneralInfo.UnitL
                lbl.Top = top
                lbl.Left = 0
                lbl.Height = SECTION_TEXT_HEIGHT
                lbl.Width = 600
                lbl.Font = SECTION_TEXT_FONT
                TitleBand.Controls.Add(lbl)
                top += SECTION_TEXT_HEIGHT

                lbl = New XRLabel
                lbl.Text = strings.SelectSingleNode("Str279").InnerText + CStr(load.Width) + " " + Project3D.GeneralInfo.UnitL + ", " + strings.SelectSingleNode("Str280").InnerText + CStr(load.Height) + " " + Project3D.GeneralInfo.UnitL + ", " + strings.SelectSingleNode("Str281").InnerText + CStr(load.Lend) + " " + Project3D.GeneralInfo.UnitL
                lbl.Top = top
                lbl.Left = 0
                lbl.Height = SECTION_TEXT_HEIGHT
                lbl.Width = 600
                lbl.Font = SECTION_TEXT_FONT
                TitleBand.Controls.Add(lbl)
                top += SECTION_TEXT_HEIGHT

                lbl = New XRLabel
                lbl.Text = strings.SelectSingleNode("Str282").InnerText + CStr(load.Width) + " " + Project3D.GeneralInfo.UnitL + ", " + strings.SelectSingleNode("Str283").InnerText + CStr(load.Height) + " " + Project3D.GeneralInfo.UnitL + ", " + strings.SelectSingleNode("Str284").InnerText + CStr(load.Lend) + " " + Project3D.GeneralInfo.UnitL
                lbl.Top = top
                lbl.Left = 0
                lbl.Height = SECTION_TEXT_HEIGHT
                lbl.Width = 600
                lbl.Font = SECTION_TEXT_FONT
                TitleBand.Controls.Add(lbl)
                top += SECTION_TEXT_HEIGHT

                lbl = New XRLabel
                lbl.Text = strings.SelectSingleNode("Str285").InnerText
                lbl.Top = top
                lbl.Left = 16
                lbl.Height = 16
                lbl.Width = 500
                lbl.Font = TABLE_TITLE_FONT
                TitleBand.Controls.Add(lbl)
                top += 16

                Dim widths(3) As Integer
                widths(0) = 80 : widths(1) = 80 : widths(2) = 80 : widths(3) = 80
                Dim trues = strings.SelectSingleNode("Str263").InnerText
                Dim falses = strings.SelectSingleNode("Str264").InnerText
                ' The first index is the column and the second is the row. Rows 0 and 1 hold the
                ' header names and units, and the axle rows start at row 2. For example, 3 axles
                ' give data(3, 4), which is 5 rows, matching the AxleLoad.Length + 2 passed to
                ' createTable.
                Dim data(3, load.AxleLoad.Length + 1) As String

                data(0, 0) = "Is tandem"
                data(1, 0) = "Load"
                data(2, 0) = "Width"
                data(3, 0) = "Offset"
                data(0, 1) = trues + "/" + falses
                data(1, 1) = "(" + Project3D.GeneralInfo.UnitF + ")"
                data(2, 1) = "(" + Project3D.GeneralInfo.UnitL + ")"
                data(3, 1) = "(" + Project3D.GeneralInfo.UnitL + ")"

                ' IsTandem, AxleWidth and AxleOffset are indexed by the AxleLoad bounds, so each
                ' must be at least as long as AxleLoad. A shorter array throws and the vehicle
                ' report becomes Nothing.
                For i As Integer = 0 To load.AxleLoad.GetUpperBound(0)
                    data(0, i + 2) = IIf(load.IsTandem(i), trues, falses)
                    data(1, i + 2) = CStr(load.AxleLoad(i))
                    data(2, i + 2) = CStr(load.AxleWidth(i))
                    data(3, i + 2) = CStr(load.AxleOffset(i))
                Next

                ' The row count passed here must equal the second dimension of `data` plus one,
                ' which is Length + 2.
                Dim tbl As XRTable = Utils.createTable(load.AxleLoad.Length + 2, 8, widths, data, BorderSide.All, TABLE_FONT, Color.Black, TABLE_BACKCOLOR1, TABLE_BACKCOLOR2, 2, TABLE_HEAD_BACKCOLOR)
                tbl.Top = 0
                tbl.Left = 0
                ' The table gets its own one-band report and is attached as an XRSubreport placed
                ' at the current `top` inside TitleBand.
                Dim bandTbl As New ReportHeaderBand
                bandTbl.Height = 0
                bandTbl.Controls.Add(tbl)
                Dim reportTbl As New XtraReport
                reportTbl.Bands.Add(bandTbl)
                Dim subreportTbl As New XRSubreport
                subreportTbl.Top = 0 + top
                subreportTbl.Height = 0
                subreportTbl.ReportSource = reportTbl
                TitleBand.Controls.Add(subreportTbl)
                top += 10

                lbl = New XRLabel
                lbl.Text = strings.SelectSingleNode("Str286").InnerText
                lbl.Top = top
                lbl.Left = 16
                lbl.Height = 16
                lbl.Width = 500
                lbl.Font = TABLE_TITLE_FONT
                TitleBand.Controls.Add(lbl)
                top += 16


                ' `widths` now has six columns to match the six stage fields. ReDim without
                ' Preserve drops the axle table contents, which are already built into `tbl`.
                widths = {80, 80, 80, 80, 80, 80}
                ' There is one stage row per IsActive entry, after the same two header rows.
                ReDim data(5, load.IsActive.Length + 1)

                data(0, 0) = "Stage No"
                data(1, 0) = "Active"
                data(2, 0) = "X"
                data(3, 0) = "Y"
                data(4, 0) = "Z"
                data(5, 0) = "Theta"
                data(0, 1) = ""
                data(1, 1) = trues + "/" + falses
                data(2, 1) = "(" + Project3D.GeneralInfo.UnitL + ")"
                data(3, 1) = "(" + Project3D.GeneralInfo.UnitL + ")"
                data(4, 1) = "(" + Project3D.GeneralInfo.UnitL + ")"
                data(5, 1) = "degrees"

                ' X, Y, Z and THETA are read with the IsActive bounds, so each must be at least
                ' that long. Stage numbers are printed zero-based.
                For i As Integer = 0 To load.IsActive.GetUpperBound(0)
                    data(0, i + 2) = i.ToString
                    data(1, i + 2) = IIf(load.IsActive(i), trues, falses)
                    data(2, i + 2) = CStr(load.X(i))
                    data(3, i + 2) = CStr(load.Y(i))
                    data(4, i + 2) = CStr(load.Z(i))
                    data(5, i + 2) = CStr(load.THETA(i))
                Next

                tbl = Utils.createTable(load.IsActive.Length + 2, 8, widths, data, BorderSide.All, TABLE_FONT, Color.Black, TABLE_BACKCOLOR1, TABLE_BACKCOLOR2, 2, TABLE_HEAD_BACKCOLOR)
                tbl.Top = 0
                tbl.Left = 0
                bandTbl = New ReportHeaderBand
                bandTbl.Height = 0
                bandTbl.Controls.Add(tbl)
                reportTbl = New XtraReport
                reportTbl.Bands.Add(bandTbl)
                subreportTbl = New XRSubreport
                subreportTbl.Top = 0 + top
                subreportTbl.Height = 0
                subreportTbl.ReportSource = reportTbl
                TitleBand.Controls.Add(subreportTbl)

                top += 10

                ' Only TitleBand goes into the report, and every label and both table subreports
                ' live inside it.
                Report.Bands.Add(TitleBand)
                Return Report

            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Writes the Vehicles heading with a bottom rule and its intro text from ReportContent,
        ''' then appends each vehicle's subreport in array order. An empty array has an upper bound
        ''' of -1, so only the heading and text are produced. A Nothing array throws and the method
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function vehicles() As DevExpress.XtraReports.UI.XtraReport
            Try
                Dim rb As New XtraReportBuilder
                Dim vehicleList = Project3D.Vehicles

                Dim l = rb.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Vehicles", "title"), SECTION_TITLE_FONT)
                l.Borders = BorderSide.Bottom
                l.BorderWidth = 2
                rb.addSpace(4)
                rb.addLines(0, ReportContent.getBlock("Vehicles", "text"), SECTION_TEXT_FONT)


                ' The zero-based loop index is passed on as the vehicle's display number.
                For i As Integer = 0 To vehicleList.GetUpperBound(0)
                    rb.addSubreport(0, vehicle(vehicleList(i), i))
                Next

                Return rb.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Stacks one subreport per train track load of the design section under a "Train loads"
        ''' heading.
        ''' </summary>
        Public Shared Function TrainLoadsRep(ByRef DS As DesignSection) As DevExpress.XtraReports.UI.XtraReport

            Try
                ' A section with no trains is turned into an exception on purpose, so it returns
                ' Nothing just like a failed build. Callers cannot tell the two cases apart.
                If DS.Trains.Count = 0 Then Throw New Exception

                Dim rb As New XtraReportBuilder

                Dim l = rb.addLine(SECTION_TITLE_LEFT, 600, "Train loads", SECTION_TITLE_FONT)
                l.Borders = BorderSide.Bottom
                l.BorderWidth = 2

                For i = 0 To DS.Trains.Count - 1
                    rb.addSubreport(0, TrainEmbankment(DS.Trains(i), i))
                Next

                Return rb.getReport
            Catch ex As Exception
                Return Nothing
            End Try

        End Function
        ''' <summary>
        ''' Looks up the design section by index and delegates to the other overload. The lookup is
        ''' outside any Try, so an invalid index raises to the caller instead of returning Nothing.
        ''' </summary>
        Public Shared Function TrainLoadsRep(ByVal dsIndex As Integer) As DevExpress.XtraReports.UI.XtraReport
            Return TrainLoadsRep(Project3D.DesignSections(dsIndex))
        End Function
        ''' <summary>
        ''' Describes one train track load as text lines, optionally an embankment block, then a
        ''' load-method line and a table of trains. `index` is accepted but not used in the output.
        ''' </summary>
        Private Shared Function TrainEmbankment(ByRef load As TrainTrackLoad, index As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim rep As DevExpress.XtraReports.UI.XtraReport
            Dim rb As New XtraReportBuilder
            Try
                rb.addLine(0, "Train Load Assumptions for track: " & load.Name, SECTION_TITLE_FONT)
                ' The embankment geometry, density and load-method lines appear only when the load
                ' has an embankment.
                If load.HasEmbankment Then
                    rb.addLine(0, "Train has embankment at El. " & Math.Round(load.EL, 3) & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                    rb.addLine(0, "Track roadway centerline x " & Math.Round(load.x, 3) & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                    rb.addLine(0, "Embankment top width = " & Math.Round(load.Embank_TopWidth, 3) & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                    rb.addLine(0, "Embankment slope = " & Math.Round(load.Embank_SlopeHtoV, 3) & "H/1V", SECTION_TEXT_FONT)
                    rb.addLine(0, "Embankment material density " & GREEK_GAMMA & "= " & Math.Round(load.gammaBallast, 3) & Project3D.GeneralInfo.UnitDS, SECTION_TEXT_FONT)
                    ' This default text stays when EmbankmentLoadType matches none of the listed
                    ' cases.
                    Dim embankmentLoadsTypeStr = "General load analysis settings"
                    Select Case load.EmbankmentLoadType
                        Case EEmbankmentLoadType.AREMA
                            embankmentLoadsTypeStr = "AREMA methods (rigid wall mElastic=2)"
                        Case EEmbankmentLoadType.Boussinesq
                            embankmentLoadsTypeStr = "Boussinesq - Theory of Elasticity"
                        Case EEmbankmentLoadType.One_Way
                            embankmentLoadsTypeStr = "One way distribution based on soil friction to Ka"
                        Case EEmbankmentLoadType.Two_Way
                            embankmentLoadsTypeStr = "Two way distribution based on soil friction to Ka"

                    End Select
                    rb.addLine(0, embankmentLoadsTypeStr, SECTION_TEXT_FONT)
                End If

                ' The method line and train table are written only when at least one train exists.
                ' Otherwise the report holds just the title and any embankment lines.
                If load.Trains.Count > 0 Then
                    ' This default text stays for any TrainLoadType without a Case, such as a
                    ' value not listed here.
                    Dim trainLoadsTypeStr = "General load analysis settings"
                    Select Case load.TrainLoadType
                        Case ELoadType.AREMA
                            trainLoadsTypeStr = "AREMA methods (rigid wall mElastic=2)"
                        Case ELoadType.AREMA_Factor
                            ' For the factored AREMA method the factor is appended. For example, a
                            ' factor of 1.5 prints "... mElastic=2) x 1.5".
                            trainLoadsTypeStr = "AREMA methods (rigid wall mElastic=2) x " & CStr(load.LoadFactorArema)
                        Case ELoadType.Boussinesq
                            trainLoadsTypeStr = "Boussinesq - Theory of Elasticity"
                        Case ELoadType.One_Way
                            trainLoadsTypeStr = "One way distribution based on soil friction to Ka"
                    End Select
                    rb.addLine(0, trainLoadsTypeStr, SECTION_TEXT_FONT)
                    ' The note on distributing to the base is written only when both flags are
                    ' set.
                    If load.HasEmbankment And load.EmbankTrain_DistributeToBase Then
                        rb.addLine(0, "Train loads distributed to base of embankment at 45 deg distribution", SECTION_TEXT_FONT)
                    End If
                    ' `i` is the last train index, so data1(5, i + 2) gives 6 columns and Count +
                    ' 2 rows, with two header rows.
                    Dim i = load.Trains.Count - 1
                    Dim width1(5) As Integer
                    width1(0) = 80 : width1(1) = 80 : width1(2) = 80 : width1(3) = 80 : width1(4) = 80 : width1(5) = 80
                    Dim data1(5, i + 2) As String
                    data1(0, 0) = "Train" : data1(1, 0) = "Design" : data1(2, 0) = "Centerline x" : data1(3, 0) = "Left track x" : data1(4, 0) = "Right track x" : data1(5, 0) = "Track Load"
                    data1(0, 1) = "Number" : data1(1, 1) = "Train Type" : data1(2, 1) = "(" + Project3D.GeneralInfo.UnitL + ")" : data1(3, 1) = "(" + Project3D.GeneralInfo.UnitL + ")" : data1(4, 1) = "(" + Project3D.GeneralInfo.UnitL + ")" : data1(5, 1) = "(" + Project3D.GeneralInfo.UnitF + "/" + Project3D.GeneralInfo.UnitL + ")"
                    Dim in2 As Integer
                    For in1 = 0 To i
                        in2 = in1 + 2
                        Dim xc As Double = load.Trains(in1).x
                        ' A train x that is not absolute is an offset from the track centerline
                        ' load.x. For example, track x = 10 and train x = 2 give xc = 12, and with
                        ' w = 3 the rails print as 10.5 and 13.5.
                        If Not load.Trains(in1).xIsAbsolute Then xc += load.x
                        ' Train numbers are printed one-based, unlike the vehicle index.
                        data1(0, in2) = CStr(in1 + 1) : data1(1, in2) = load.Trains(in1).TrainDesignation : data1(2, in2) = CStr(Math.Round(xc, 3)) : data1(3, in2) = CStr(Math.Round(xc - load.Trains(in1).w / 2, 3)) : data1(4, in2) = CStr(Math.Round(xc + load.Trains(in1).w / 2, 3))
                        ' The load is rounded to the project's RoundF decimal places, while the
                        ' positions are rounded to 3.
                        data1(5, in2) = CStr(Math.Round(load.Trains(in1).F, Project3D.GeneralInfo.RoundF))
                    Next
                    rb.addTable(0, width1, data1, BorderSide.All, TABLE_FONT, 2, True)

                End If

                rep = rb.getReport
            Catch ex As Exception
                ' A failure anywhere in the build returns Nothing in place of a partial report.
                rep = Nothing
            End Try
            Return rep

        End Function

    End Class

End Module
End Namespace
