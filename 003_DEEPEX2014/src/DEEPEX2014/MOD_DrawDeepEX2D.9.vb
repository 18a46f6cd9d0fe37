' Draws faint watermark notes over a drawing for beta and extended demo builds, and builds the
' string grid for a per-node wall results table. Both note routines do the same thing under a
' different flag. Each builds a translucent brush and a block of repeated text, maps the centre of
' the project information rectangle from model to pixel coordinates, and passes them to
' MODgraphs.DrawRotatedText. GenerateWallResultsTable makes three passes over MyREP.Detail, all in
' the same order: one counts rows, one writes the label and unit columns, and one writes a column
' of values per node. The caller's TableS array is reallocated and filled in place.
Imports DEEPEX2014.MODmain
Imports DEEPEX2014.MODsections
Imports DEEPEX2014.MODconst

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D



        ''' <summary>
        ''' Draws nothing unless VersionBeta is set, so it can be called on every redraw whatever
        ''' the build.
        ''' </summary>
        Public Shared Sub DrawGeneralBetaModeNote(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            If VersionBeta Then
                Dim MyCol As Color = Color.LightSlateGray
                ' Alpha 35 out of 255 gives about 14 percent opacity, so the note stays behind the
                ' drawing without hiding it.
                MyCol = Color.FromArgb(35, Color.LightSlateGray)
                Dim MyB As Brush = New SolidBrush(MyCol)
                Dim MyS As String = "PROGRAM IN BETA MODE" & vbNewLine
                MyS += "NOT FOR RESALE" & vbNewLine & " TEST USE ONLY" & vbNewLine
                ' Doubling twice repeats the three-line block four times, giving twelve lines.
                ' This lets the 60-point text cover a large area of the sheet.
                MyS = MyS + MyS + MyS + MyS
                Dim MyF As New Font("Arial", 60)
                ' Maps the horizontal middle of the project information rectangle to pixels by
                ' offsetting from Xmin and scaling. For example, Xo=50, Left=0, Right=100,
                ' Xmin=-10 and ScaleX=2 give 50+(50+10)*2=170. Assigning the result to an Integer
                ' rounds it to the nearest pixel.
                Dim MyXo As Integer = Xo + (0.5 * (MyI.Right + MyI.Left) - MyG.Xmin) * MyG.ScaleX
                ' Measures from Ymax downward because pixel y grows down the screen while model y
                ' grows upward. For example, Yo=20, Top=80, Bottom=0, Ymax=100 and ScaleY=2 give
                ' 20+(100-40)*2=140.
                Dim MyYo As Integer = Yo + (MyG.Ymax - 0.5 * (MyI.Top + MyI.Bottom)) * MyG.ScaleY


                ' Angle 0 is passed, so the text is drawn level at the mapped point with the
                ' translucent brush.
                Call MODgraphs.DrawRotatedText(g, MyS, 0, MyXo, MyYo, MyF, MyB)
            End If

        End Sub
        ''' <summary>
        ''' Works like DrawGeneralBetaModeNote but is gated by VersionIsExtendedDEMO, and lets the
        ''' caller set the opacity through MyTransparency.
        ''' </summary>
        Public Shared Sub DrawExtendedModeNote(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double, ByRef MyI As MODprojectInfo.ProjectInformation, Optional MyTransparency As Integer = 35)
            If VersionIsExtendedDEMO Then
                Dim MyCol As Color = Color.LightSlateGray
                ' MyTransparency is the alpha byte of Color.FromArgb, so it must lie between 0 and
                ' 255. A value outside that range makes FromArgb throw, and nothing is drawn.
                MyCol = Color.FromArgb(MyTransparency, Color.Gray)
                Dim MyB As Brush = New SolidBrush(MyCol)
                Dim MyS As String = "PROGRAM IN EXTENDED DEMO MODE - FOR TRIAL ONLY" & vbNewLine
                MyS += "PURCHASE FULL LICENSE TO REMOVE THIS NOTE." & vbNewLine
                ' Four copies of the two-line message give eight lines of watermark text.
                MyS = MyS + MyS + MyS + MyS
                Dim MyF As New Font("Arial", 60)
                Dim MyXo As Integer = Xo + (0.5 * (MyI.Right + MyI.Left) - MyG.Xmin) * MyG.ScaleX
                Dim MyYo As Integer = Yo + (MyG.Ymax - 0.5 * (MyI.Top + MyI.Bottom)) * MyG.ScaleY


                Call MODgraphs.DrawRotatedText(g, MyS, 0, MyXo, MyYo, MyF, MyB)
            End If

        End Sub


        ''' <summary>
        ''' In TableS, column 0 holds row labels and column 1 holds units. Column j+2 holds node j.
        ''' Row 1 is the node number, row 2 is the elevation, and the selected result rows start at
        ''' row 3. Row 0 is never written. MyN is the second index used for every per-node result
        ''' array read here.
        ''' </summary>
        Public Shared Sub GenerateWallResultsTable( _
                        MyWW As MOD_WallResults.WallResults, _
                        MyN As Integer, _
                        ByRef TableS(,) As String, _
                        ByRef MyREP As MOD_Reports.PrintReport, _
                        ByRef MyInfo As MODprojectInfo.ProjectInformation, _
                        ReportPerUlB As Boolean)
            '**************************************************************************************************************
            ' This routine fills the multiple column result table from TableS(,) for  U-N-V-M-DX-Mcap Table
            ' It prepares the table based on MyREP (MyREPorT Detail settings) - very flexible!
            '**************************************************************************************************************
            Dim i, j, p, Columns As Integer
            Dim VarT As String
            Dim RowCount As Integer = 12
            Dim ColumnCount As Integer


            ' When results are reported per unit length, every moment and shear value is divided
            ' by MyWW.S, and "/" plus the length unit is added to their unit labels. Deflection
            ' and pressure rows are never divided.
            Dim div As Double = 1
            Dim perU As String = MyInfo.UnitL
            If ReportPerUlB Then
                div = MyWW.S
                perU = "/" & perU
            Else
                perU = ""
            End If

            ' CALC table dimensions
            For p = 0 To MyREP.Detail.GetUpperBound(0)
                ' The number of rows added here for each PrintReport value must match the number
                ' written in both later passes. Two rows are added for left/right pairs and one
                ' otherwise. A Detail value missing from this Select but handled later would write
                ' past the allocated rows. Values handled in none of the three Selects are skipped
                ' everywhere and add no row. An empty Detail array gives i=0, which leaves only
                ' the node and elevation rows.
                Select Case MyREP.Detail(p)
                    Case MOD_Reports.PrintReport.Lat_pressure
                        i += 1
                        i += 1
                    Case MOD_Reports.PrintReport.Lat_shear
                        i += 1
                        i += 1
                    Case MOD_Reports.PrintReport.Wall_surcharge
                        i += 1
                    Case MOD_Reports.PrintReport.Wall_presure
                        i += 1
                        i += 1
                    Case MOD_Reports.PrintReport.Net_pressure
                        i += 1
                    Case MOD_Reports.PrintReport.Shear_force
                        i += 1
                    Case MOD_Reports.PrintReport.Deflection
                        i += 1
                    Case MOD_Reports.PrintReport.Moment_demands
                        i += 1
                        i += 1
                    Case MOD_Reports.PrintReport.Shear_demands
                        i += 1
                        i += 1
                End Select
            Next p
            ' Rows 1 and 2 hold node and elevation, and data starts at row 3, so i data rows end
            ' at row i+2. For example, Lat_pressure plus Deflection gives i=3 and rows 0 to 6.
            RowCount = i + 3

            ' Nodes run from 0 to Nd, which puts the last data column at Nd+2. That is exactly the
            ' upper bound given to ReDim, since VB upper bounds are inclusive.
            ColumnCount = Int(MyWW.Nd) + 2

            ' ALLOCATE table
            ReDim TableS(RowCount, ColumnCount)

            ' SET column 0 - descriptors
            TableS(1, 0) = "Wall"
            TableS(2, 0) = "EL"

            TableS(1, 1) = "Node"
            ' Unit system 1 uses fixed imperial labels. Any value of 2 or more takes its labels
            ' from MyInfo. Values below 1 match neither case, so this unit cell is left empty.
            Select Case MyInfo.UnitSystem
                Case 1
                    TableS(2, 1) = "(ft)"
                Case Is >= 2
                    TableS(2, 1) = "(" & MyInfo.UnitL & ")"
            End Select

            ' FILL column upper rows -> descriptors fill
            Try
                ' Any exception in the label pass is swallowed by the empty Catch. The labels
                ' written before the failure remain, and the rows after it stay empty while the
                ' data pass still fills them.
                Columns = MyREP.Detail.GetUpperBound(0)
                ' Labels start at row 3, right under the node and elevation rows. This pass must
                ' advance i exactly as the counting pass did.
                i = 3
                For p = 0 To Columns
                    ' When UnitSystem is below 1, no branch runs, so i never advances and every
                    ' label cell stays empty.
                    Select Case MyREP.Detail(p)
                        Case MOD_Reports.PrintReport.Lat_pressure
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "Sht L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "ksf" & ")"
                                    i += 1
                                    TableS(i, 0) = "Sht R"
                                    TableS(i, 1) = "(" & "ksf" & ")"
                                    i += 1
                                Case Is >= 2
                                    VarT = "Sht L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitS & ")"
                                    i += 1
                                    TableS(i, 0) = "Sht R"
                                    TableS(i, 1) = "(" & MyInfo.UnitS & ")"
                                    i += 1
                            End Select
                        Case MOD_Reports.PrintReport.Lat_shear
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "Shs L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "ksf" & ")"
                                    i += 1
                                    TableS(i, 0) = "Shs R"
                                    TableS(i, 1) = "(" & "ksf" & ")"
                                    i += 1
                                Case Is >= 2
                                    VarT = "Shs L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitS & ")"
                                    i += 1
                                    TableS(i, 0) = "Shs R"
                                    TableS(i, 1) = "(" & MyInfo.UnitS & ")"
                                    i += 1
                            End Select
                        Case MOD_Reports.PrintReport.Wall_surcharge
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "q"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "ksf" & ")"
                                    i += 1
                                Case Is >= 2
                                    VarT = "q"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitS & ")"
                                    i += 1
                            End Select
                        Case MOD_Reports.PrintReport.Wall_presure
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "U L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "ksf" & ")"
                                    i += 1
                                    TableS(i, 0) = "U R"
                                    TableS(i, 1) = "(" & "ksf" & ")"
                                    i += 1
                                Case Is >= 2
                                    VarT = "U L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitS & ")"
                                    i += 1
                                    TableS(i, 0) = "U R"
                                    TableS(i, 1) = "(" & MyInfo.UnitS & ")"
                                    i += 1
                            End Select
                        ' The Net_pressure entry writes a row labelled M with moment units. Its
                        ' matching value in the data pass is the negated RES.M, so label, unit and
                        ' value stay in step.
                        Case MOD_Reports.PrintReport.Net_pressure
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "M"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "k-ft" & perU
                                    i += 1
                                Case Is >= 2
                                    VarT = "M"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = MyInfo.UnitM & perU
                                    i += 1
                            End Select
                        Case MOD_Reports.PrintReport.Shear_force
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "V"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "k" & perU & ")"
                                    i += 1
                                Case Is >= 2
                                    VarT = "V"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitF & perU & ")"
                                    i += 1
                            End Select
                        Case MOD_Reports.PrintReport.Deflection
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "dx"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "in" & ")"
                                    i += 1
                                Case Is >= 2
                                    VarT = "dx"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitD & ")"
                                    i += 1
                            End Select
                        Case MOD_Reports.PrintReport.Moment_demands
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "Mcap L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "k-ft" & perU
                                    i += 1
                                    VarT = "Mcap R"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "k-ft" & perU
                                    i += 1
                                Case Is >= 2
                                    VarT = "Mcap L"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = MyInfo.UnitM & perU
                                    i += 1
                                    VarT = "Mcap R"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = MyInfo.UnitM & perU
                                    i += 1
                            End Select
                        Case MOD_Reports.PrintReport.Shear_demands
                            Select Case MyInfo.UnitSystem
                                Case 1
                                    VarT = "VcapL"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "k" & perU & ")"
                                    i += 1
                                    VarT = "VcapR"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & "k" & perU & ")"
                                    i += 1
                                Case Is >= 2
                                    VarT = "VcapL"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitF & perU & ")"
                                    i += 1
                                    VarT = "VcapR"
                                    TableS(i, 0) = VarT
                                    TableS(i, 1) = "(" & MyInfo.UnitF & perU & ")"
                                    i += 1
                            End Select
                    End Select
                Next p
                ' After the loop, i is one past the last label row, so this sets RowCount to the
                ' index of the last label row.
                RowCount = i - 1

            Catch ex As Exception
            End Try

            ' FILL column lower rows -> data fill
            Columns = 2
            ' Each pass of this loop fills one column for node j, starting at column 2. Every cell
            ' is wrapped so that one unreadable value shows as "N/A" or "N/C" instead of stopping
            ' the whole table.
            For j = 0 To MyWW.Nd
                Try
                    TableS(1, Columns) = CStr(j)
                Catch ex As Exception
                    TableS(1, Columns) = "N/A"
                End Try
                Try
                    ' Math.Round defaults to rounding half to even, so an elevation of 0.125 shows
                    ' as 0.12 rather than 0.13.
                    TableS(2, Columns) = CStr(Math.Round(MyWW.RES.EL(j), 2))
                Catch ex As Exception
                    TableS(2, Columns) = "N/A"
                End Try

                ' Rows are restarted at 3 for each node and walked in the same Detail order as the
                ' label pass, so each value lands beside its label.
                i = 3
                For p = 0 To MyREP.Detail.GetUpperBound(0)
                    Select Case MyREP.Detail(p)
                        Case MOD_Reports.PrintReport.Lat_pressure
                            Try
                                ' The lateral value for each side is the sum of that side's
                                ' SpLI/SpRI entry and wall pressure, rounded to three places. If
                                ' either lookup fails, "N/C" is shown.
                                VarT = CStr(Math.Round((MyWW.SpLI(j).R(MyN) + MyWW.WpresL(j, MyN)), 3))
                            Catch ex As Exception
                                VarT = "N/C"
                            End Try
                            ' This write is outside the Try, so a row index past the allocated
                            ' bounds raises to the caller instead of turning into "N/C". The same
                            ' holds for the Lat_shear and Wall_surcharge writes below.
                            TableS(i, Columns) = VarT
                            i += 1
                            Try
                                TableS(i, Columns) = CStr(Math.Round((MyWW.SpRI(j).R(MyN) + MyWW.WpresR(j, MyN)), 3))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                        Case MOD_Reports.PrintReport.Lat_shear
                            Try
                                ' Shows only the SpLI and SpRI entries, without the wall pressure
                                ' added in the Lat_pressure case.
                                VarT = CStr(Math.Round((MyWW.SpLI(j).R(MyN)), 3))
                            Catch ex As Exception
                                VarT = "N/C"
                            End Try
                            TableS(i, Columns) = VarT
                            i += 1
                            Try
                                TableS(i, Columns) = CStr(Math.Round((MyWW.SpRI(j).R(MyN)), 3))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                                VarT = "N/C"
                            End Try
                            i += 1
                        Case MOD_Reports.PrintReport.Wall_surcharge
                            Try
                                VarT = CStr(Math.Round(MyWW.QpresI(j, MyN), 3))
                            Catch ex As Exception
                                VarT = "N/C"
                            End Try
                            TableS(i, Columns) = VarT
                            i += 1
                        Case MOD_Reports.PrintReport.Wall_presure
                            Try
                                TableS(i, Columns) = CStr(Math.Round(MyWW.WpresL(j, MyN), 3))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                            Try
                                TableS(i, Columns) = CStr(Math.Round(MyWW.WpresR(j, MyN), 3))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                        Case MOD_Reports.PrintReport.Net_pressure
                            Try
                                ' The sign is flipped before dividing. For example, with
                                ' ReportPerUlB set, S=8 and RES.M=-120, the cell reads 15 under a
                                ' unit such as k-ft/ft.
                                TableS(i, Columns) = CStr(Math.Round(-MyWW.RES.M(j, MyN) / div, 2))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                        Case MOD_Reports.PrintReport.Shear_force
                            Try
                                ' Shear is divided by the same div as moment. Without per-length
                                ' reporting, div stays 1 and the raw value is rounded to two
                                ' places.
                                TableS(i, Columns) = CStr(Math.Round(MyWW.RES.VI(j, MyN) / div, 2))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                        Case MOD_Reports.PrintReport.Deflection
                            Try
                                ' Deflection is never divided by div, which matches its label
                                ' carrying no per-length suffix.
                                TableS(i, Columns) = CStr(Math.Round(MyWW.dx(j, MyN), 2))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                        Case MOD_Reports.PrintReport.Moment_demands
                            ' Only the value cells are written here, because the Mcap L and Mcap R
                            ' labels were already placed in column 0 by the label pass.
                            VarT = "Mcap L"
                            Try
                                ' Left and right capacities go into consecutive rows, both scaled
                                ' by div like the other force results.
                                TableS(i, Columns) = CStr(Math.Round(MyWW.RES.MultL(j, MyN) / div, 2))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                            Try
                                TableS(i, Columns) = CStr(Math.Round(MyWW.RES.MultR(j, MyN) / div, 2))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                        Case MOD_Reports.PrintReport.Shear_demands
                            Try
                                ' Left and right shear capacities fill two rows in the same order
                                ' as the VcapL and VcapR labels.
                                TableS(i, Columns) = CStr(Math.Round(MyWW.RES.VultL(j, MyN) / div, 2))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                            Try
                                TableS(i, Columns) = CStr(Math.Round(MyWW.RES.VultR(j, MyN) / div, 2))
                            Catch ex As Exception
                                TableS(i, Columns) = "N/C"
                            End Try
                            i += 1
                    End Select
                Next
                ' Moves to the next node's column. Node j always lands in column j+2, so the
                ' column count fixed at allocation is never exceeded.
                Columns += 1
            Next j

        End Sub


    End Class
End Module
End Namespace
