' Builds the DevExpress report sections for slabs, tiebacks and helical anchors from the shared
' Project3D data. Each shared function creates an XtraReportBuilder and adds an underlined title
' and intro text from ReportContent blocks. It then fills a two-dimensional string array, where
' the first index is the column and the second the row: row 0 holds headers, row 1 holds unit
' labels from Project3D.GeneralInfo, and rows 2 onward hold data. The array goes to addTable, a
' legend block is appended, and getReport is returned. Tiebacks and helicals list only the items
' used by Project3D.DesignSections, taken from index lists that helper calls fill, and any
' exception makes a function return Nothing instead of a partial report.
Option Explicit On
Imports System.Drawing
Imports DevExpress.XtraReports.UI
Imports DEEPEX2014.General

Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

        'used in creating text and titles format in reports
        'setting the names of the the fonts used in reports

#Region " Slabs report "

        ''' <summary>
        ''' Reports a single slab, so the table has exactly one data row, built from MyS alone
        ''' without reading any project collection. Only the unit labels come from
        ''' Project3D.GeneralInfo.
        ''' </summary>
        Public Shared Function slabFULL(ByRef MyS As Slab) As DevExpress.XtraReports.UI.XtraReport

            Dim R1 As New XtraReportBuilder
            Try

                ' The title spans 600 units from SECTION_TITLE_LEFT, and the bottom border set
                ' next draws it as an underlined heading above the intro text.
                Dim titleLabel As XRLabel = R1.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Slabs", "title"), SECTION_TITLE_FONT)
                titleLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                titleLabel.BorderWidth = 2
                R1.addSpace(4)
                R1.addLines(0, ReportContent.getBlock("Slabs", "text"), SECTION_TEXT_FONT)

                '''''''''' TABLE FOR DATA '''''''''''''''''
                Dim WidthArray(14) As Integer
                'set up column widths  --  total width must be < sectionwidth  
                WidthArray(0) = 50 ' Name
                ' The fifteen widths add up to 50 + 50 + 13 × 40 = 620, and any added column
                ' raises that total against the section width.
                WidthArray(1) = 50 ' Shape
                WidthArray(2) = 40 ' Fy
                WidthArray(3) = 40 ' Fc
                WidthArray(4) = 40 ' D
                WidthArray(5) = 40 ' B
                WidthArray(6) = 40 ' Bw
                WidthArray(7) = 40 ' tf
                WidthArray(8) = 40 ' Ctop
                WidthArray(9) = 40 ' Cbot

                WidthArray(10) = 40 ' AsTop
                WidthArray(11) = 40 ' AsBot
                WidthArray(12) = 40 ' Ashear
                WidthArray(13) = 40 ' Sh
                WidthArray(14) = 40 ' Sv

                ' Bounds (14, 2) give 15 columns and 3 rows: header, unit and the one slab row.
                Dim MyArray(14, 2) As String
                MyArray(0, 0) = "Name"
                MyArray(1, 0) = "Shape"
                MyArray(2, 0) = "Fy"
                MyArray(3, 0) = "Fc'"
                MyArray(4, 0) = "D"
                MyArray(5, 0) = "B"
                MyArray(6, 0) = "Bw"
                MyArray(7, 0) = "tf"
                MyArray(8, 0) = "Ctop"
                MyArray(9, 0) = "Cbot"

                MyArray(10, 0) = "AsTop"
                MyArray(11, 0) = "AsBot"
                MyArray(12, 0) = "Ashear"
                MyArray(13, 0) = "Sh"
                MyArray(14, 0) = "Sv"

                ' Name and Shape carry no unit, so their unit cells stay empty strings to keep the
                ' row complete.
                MyArray(0, 1) = ""
                MyArray(1, 1) = ""
                MyArray(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                MyArray(3, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                MyArray(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(6, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(7, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(8, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(9, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"

                MyArray(10, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                MyArray(11, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                MyArray(12, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                MyArray(13, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(14, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"


                ' d is fixed at 0, so every data cell below lands in row d + 2 = 2, the last row
                ' the array allows.
                Dim d = 0

                MyArray(0, d + 2) = MyS.Name
                ' IsRect is tested before IsTbeam, so a slab with both flags set is shown as
                ' "Rect"; a slab with neither is shown as "Custom".
                If MyS.IsRect Then
                    MyArray(1, d + 2) = "Rect"
                ElseIf MyS.IsTbeam Then
                    MyArray(1, d + 2) = "T-beam"
                Else
                    MyArray(1, d + 2) = "Custom"
                End If
                ' Fc is rounded to two decimals and most other values to one, e.g. an Fy of 413.68
                ' prints as "413.7".
                MyArray(2, d + 2) = Math.Round(MyS.Fy, 1).ToString
                MyArray(3, d + 2) = Math.Round(MyS.Fc, 2).ToString
                MyArray(4, d + 2) = Math.Round(MyS.D, 1).ToString
                MyArray(5, d + 2) = Math.Round(MyS.Bf, 1).ToString
                ' Web width and flange thickness only apply to T-beams, so rectangular and custom
                ' slabs get "N/A" in both cells.
                If MyS.IsTbeam Then
                    MyArray(6, d + 2) = Math.Round(MyS.Bw, 2).ToString
                    MyArray(7, d + 2) = Math.Round(MyS.Tf, 2).ToString
                Else
                    MyArray(6, d + 2) = "N/A"
                    MyArray(7, d + 2) = "N/A"
                End If
                ' Only element 0 of the Ctop, Cbot, AsTop and AsBot arrays is reported; any
                ' further elements do not appear in this table.
                MyArray(8, d + 2) = Math.Round(MyS.Ctop(0), 1).ToString
                MyArray(9, d + 2) = Math.Round(MyS.Cbot(0), 1).ToString

                MyArray(10, d + 2) = Math.Round(MyS.AsTop(0), 1).ToString
                MyArray(11, d + 2) = Math.Round(MyS.AsBot(0), 1).ToString
                ' The shear steel area comes from the slab's Rv member rather than from a field on
                ' the slab itself.
                MyArray(12, d + 2) = Math.Round(MyS.Rv.Ast, 1).ToString
                MyArray(13, d + 2) = Math.Round(MyS.Sh, 1).ToString
                MyArray(14, d + 2) = Math.Round(MyS.Sv, 1).ToString


                R1.addTable(0, WidthArray, MyArray, DevExpress.XtraPrinting.BorderSide.All, SECTION_TEXT_FONT, 2, True)
                ''''''''''''''''''''''''''''

                R1.addLines(0, ReportContent.getBlock("Slabs", "legend"), SECTION_TEXT_FONT)

                ' Any exception in the steps above is caught and turns into Nothing, so callers
                ' must handle a missing slab report.
                Return R1.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#End Region

#Region " Tiebacks report "
        ''' <summary>
        ''' Lists every tieback that any design section uses, one table row per tieback, in the
        ''' order the usage list gives them.
        ''' </summary>
        Public Shared Function tiebacks() As DevExpress.XtraReports.UI.XtraReport
            Dim R1 As New XtraReportBuilder
            Try
                ' This first upper bound is overwritten once the usage list is known, so the table
                ' size depends only on the used tiebacks.
                Dim u As Integer = Project3D.Tiebacks.GetUpperBound(0)

                Dim UsedTiebacks() As Integer = Nothing

                ' The call fills UsedTiebacks with indices into Project3D.Tiebacks and returns
                ' False when it cannot produce them.
                Dim TT As Boolean = MOD_Tiebacks.UsedTiebacksInAllDesignSections(Project3D.DesignSections, UsedTiebacks)

                ' A False result is turned into an exception so the Catch returns Nothing instead
                ' of building a table from an empty list.
                If (TT = False) Then Throw New System.Exception
                ' With three used tiebacks u is 2, so MyArray(15, 4) below gives rows 0 to 4:
                ' header, unit and three data rows.
                u = UsedTiebacks.GetUpperBound(0)

                Dim titleLabel As XRLabel = R1.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Tieback", "title"), SECTION_TITLE_FONT)
                titleLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                titleLabel.BorderWidth = 2
                R1.addSpace(4)
                R1.addLines(0, ReportContent.getBlock("Tieback", "text"), SECTION_TEXT_FONT)

                ' These two localized strings serve as both the WireModel unit label "w1/w2" and
                ' the per-row value picked by UseWire.
                Dim w1 As String = lstr(263)
                Dim w2 As String = lstr(264)
                ' Sixteen columns whose widths add up to 648.
                Dim WidthArray(15) As Integer
                'set up column widths  --  total width must be < sectionwidth 
                WidthArray(0) = 50
                WidthArray(1) = 35
                WidthArray(2) = 35
                WidthArray(3) = 35
                WidthArray(4) = 35
                WidthArray(5) = 40
                WidthArray(6) = 35
                WidthArray(7) = 40 'Efree
                WidthArray(8) = 40
                WidthArray(9) = 40
                WidthArray(10) = 40
                WidthArray(11) = 40
                WidthArray(12) = 50
                WidthArray(13) = 40
                WidthArray(14) = 40
                WidthArray(15) = 53

                ' The second bound u + 2 leaves room for the header row, the unit row and one row
                ' per used tieback.
                Dim MyArray(15, u + 2) As String
                MyArray(0, 0) = "Name"
                MyArray(1, 0) = "Fy"
                MyArray(2, 0) = "Fc'"
                MyArray(3, 0) = "Dfix"
                MyArray(4, 0) = "Number"
                MyArray(5, 0) = "Dinside"
                MyArray(6, 0) = "Afree"
                MyArray(7, 0) = "Efree"
                MyArray(8, 0) = "Pa STR"
                MyArray(9, 0) = "Pu STR"
                MyArray(10, 0) = "PresGr"
                MyArray(11, 0) = "FSgeo"
                MyArray(12, 0) = "UserGcap"
                MyArray(13, 0) = "Pa GEO"
                MyArray(14, 0) = "Pu GEO"
                MyArray(15, 0) = "WireModel"

                MyArray(0, 1) = ""
                MyArray(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                MyArray(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                MyArray(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                ' The Number column shows a count, so its unit cell holds the label "Strands"
                ' rather than a unit.
                MyArray(4, 1) = "Strands"
                MyArray(5, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(6, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                MyArray(7, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                MyArray(8, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                MyArray(9, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                MyArray(10, 1) = "(" & Project3D.GeneralInfo.UnitQ & ")"
                MyArray(11, 1) = ""
                MyArray(12, 1) = ""
                MyArray(13, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                MyArray(14, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                MyArray(15, 1) = w1 & "/" & w2

                Dim idx As Integer
                Dim i As Integer
                For i = 0 To u
                    ' idx maps table row i to a position in Project3D.Tiebacks, so rows follow the
                    ' order of UsedTiebacks rather than the order of the project list.
                    idx = UsedTiebacks(i)
                    MyArray(0, i + 2) = Project3D.Tiebacks(idx).Name
                    MyArray(1, i + 2) = Math.Round(Project3D.Tiebacks(idx).Fy, 2).ToString
                    MyArray(2, i + 2) = Math.Round(Project3D.Tiebacks(idx).Fc, 2).ToString
                    MyArray(3, i + 2) = Math.Round(Project3D.Tiebacks(idx).Dfix, 3).ToString
                    MyArray(4, i + 2) = Project3D.Tiebacks(idx).Nstrands.ToString

                    ' Dinternal is written first and then replaced with "N/A" for rod-type
                    ' tiebacks, so the diameter appears only for the other types.
                    MyArray(5, i + 2) = Math.Round(Project3D.Tiebacks(idx).Dinternal, 3).ToString
                    If Project3D.Tiebacks(idx).Type = General.TieBackTypes.Rod Then
                        MyArray(5, i + 2) = "N/A"
                    End If
                    MyArray(6, i + 2) = Math.Round(Project3D.Tiebacks(idx).Afree, 2).ToString
                    MyArray(7, i + 2) = Math.Round(Project3D.Tiebacks(idx).Efree, 2).ToString

                    MyArray(8, i + 2) = Math.Round(Project3D.Tiebacks(idx).Fall, 1).ToString
                    MyArray(9, i + 2) = Math.Round(Project3D.Tiebacks(idx).Fmax, 1).ToString

                    ' A grout pressure is shown only for pressured tiebacks; every other tieback
                    ' shows "N/A".
                    If (Project3D.Tiebacks(idx).IsPressured) Then
                        MyArray(10, i + 2) = Math.Round(Project3D.Tiebacks(idx).Pressure, 2).ToString
                    Else
                        MyArray(10, i + 2) = "N/A"
                    End If
                    MyArray(11, i + 2) = Math.Round(Project3D.Tiebacks(idx).FSgeo, 1).ToString
                    ' The UserGcap cell shows the Boolean as text, and the same flag decides
                    ' whether the two GEO capacity columns get values or "N/A".
                    MyArray(12, i + 2) = Project3D.Tiebacks(idx).UserGeoCap.ToString
                    If (Project3D.Tiebacks(idx).UserGeoCap = True) Then
                        MyArray(13, i + 2) = Math.Round(Project3D.Tiebacks(idx).FallGEO, 1).ToString
                        MyArray(14, i + 2) = Math.Round(Project3D.Tiebacks(idx).FmaxGEO, 1).ToString
                    Else
                        MyArray(13, i + 2) = "N/A"
                        MyArray(14, i + 2) = "N/A"
                    End If

                    ' IIf returns Object, so CStr converts the chosen label back to a String for
                    ' the cell.
                    MyArray(15, i + 2) = CStr(IIf(Project3D.Tiebacks(idx).UseWire = True, w1, w2))
                Next i
                ' This table uses TABLE_FONT, while the slab table uses SECTION_TEXT_FONT.
                R1.addTable(0, WidthArray, MyArray, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                ''''''''''''''''''''''''''''

                R1.addLines(0, ReportContent.getBlock("Tieback", "legend"), SECTION_TEXT_FONT)

                Return R1.getReport
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

#End Region

#Region " Helical Sections report "
        ''' <summary>
        ''' Gives one summary table of the used helical anchors. Each anchor then gets a plate table
        ''' and text lines that describe how its geotechnical capacity is found.
        ''' </summary>
        Public Shared Function Helicals() As DevExpress.XtraReports.UI.XtraReport
            Dim R1 As New XtraReportBuilder
            Dim u As Integer
            Dim UsedTBS() As Integer = Nothing

            Try

                ' This upper bound is also replaced later by the bound of the used-anchor list.
                u = Project3D.HelicalAnchors.GetUpperBound(0)

                ' The usage check runs through element 0, so an empty or missing HelicalAnchors
                ' array throws here and the function returns Nothing.
                Dim test As Boolean = Project3D.HelicalAnchors(0).UsedHelicals(Project3D.DesignSections, UsedTBS)

                ' As with tiebacks, a False result is turned into an exception so the report is
                ' abandoned through the Catch.
                If (test = False) Then Throw New System.Exception

                ''''''''''''''''''''
                Dim titleLabel As XRLabel = R1.addLine(SECTION_TITLE_LEFT, 600, ReportContent.getBlock("Helical", "title"), SECTION_TITLE_FONT)
                titleLabel.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
                titleLabel.BorderWidth = 2

                R1.addSpace(4)
                R1.addLines(0, ReportContent.getBlock("Helical", "text"), SECTION_TEXT_FONT)

                '''''''''' TABLE FOR DATA '''''''''''''''''

                u = UsedTBS.GetUpperBound(0)
                Dim w1 As String = lstr(263)
                Dim w2 As String = lstr(264)

                Dim WidthArray(15) As Integer
                'set up column widths  --  total width must be < sectionwidth  
                WidthArray(0) = 100 'Section / name
                ' The sixteen widths add up to 100 + 15 × 40 = 700, with the wider first column
                ' holding both index and name.
                WidthArray(1) = 40 ' Fy
                WidthArray(2) = 40 ' Fu
                WidthArray(3) = 40 ' Dp
                WidthArray(4) = 40 ' tP
                WidthArray(5) = 40 ' Ap
                WidthArray(6) = 40 ' I
                WidthArray(7) = 40 ' sxx
                WidthArray(8) = 40 ' Zxx
                WidthArray(9) = 40 ' J

                WidthArray(10) = 40 ' rx
                WidthArray(11) = 40 ' Tel
                WidthArray(12) = 40 ' Tpl
                WidthArray(13) = 40 ' Qy
                WidthArray(14) = 40 ' Qult

                WidthArray(15) = 40 ' Number

                'dimension array for holding values   -rows/col
                Dim MyArray(15, u + 2) As String
                '1st line - ColumnHeader
                MyArray(0, 0) = "Section"
                MyArray(1, 0) = "Fy"
                MyArray(2, 0) = "Fu"
                MyArray(3, 0) = "Dp"
                MyArray(4, 0) = "tP"

                MyArray(5, 0) = "Ap"
                MyArray(6, 0) = "I"
                MyArray(7, 0) = "Sxx"
                MyArray(8, 0) = "Zxx"
                MyArray(9, 0) = "J"

                MyArray(10, 0) = "rx"
                MyArray(11, 0) = "Tel"
                MyArray(12, 0) = "Tpl"
                MyArray(13, 0) = "Qy"
                MyArray(14, 0) = "Qult"
                MyArray(15, 0) = "Number"
                '2nd line - ColumnUnit

                MyArray(0, 1) = "Name"
                MyArray(1, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                MyArray(2, 1) = "(" & Project3D.GeneralInfo.UnitFy & ")"
                MyArray(3, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(4, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"

                MyArray(5, 1) = "(" & Project3D.GeneralInfo.UnitA & ")"
                MyArray(6, 1) = "(" & Project3D.GeneralInfo.UnitI & ")"
                MyArray(7, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")"
                MyArray(8, 1) = "(" & Project3D.GeneralInfo.UnitSxx & ")"
                MyArray(9, 1) = "(" & Project3D.GeneralInfo.UnitI & ")"

                MyArray(10, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                MyArray(11, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
                MyArray(12, 1) = "(" & Project3D.GeneralInfo.UnitM & ")"
                MyArray(13, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                MyArray(14, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"

                MyArray(15, 1) = "Helix"

                Dim x As Integer
                For x = 0 To u Step 1
                    ' The Section cell joins the project index and the name, e.g. index 3 with
                    ' name H1 gives "3: H1".
                    MyArray(0, x + 2) = CStr(UsedTBS(x)) & ": " & Project3D.HelicalAnchors(UsedTBS(x)).Name
                    MyArray(1, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Fy, 2).ToString
                    MyArray(2, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Fu, 2).ToString
                    MyArray(3, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Dp, 2).ToString
                    MyArray(4, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Tp, 2).ToString
                    MyArray(5, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).A, 2).ToString
                    MyArray(6, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).I, 2).ToString

                    MyArray(7, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Sxx, 2).ToString
                    MyArray(8, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Zxx, 1).ToString
                    MyArray(9, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).J, 1).ToString
                    MyArray(10, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).r, 2).ToString
                    MyArray(11, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Ty, 2).ToString
                    MyArray(12, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Tplastic, 2).ToString
                    MyArray(13, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).Qshaft, 1).ToString
                    MyArray(14, x + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(x)).QuT, 1).ToString

                    ' Nhelix goes through CDec so the Decimal overload of Math.Round applies
                    ' before the value is turned into text.
                    MyArray(15, x + 2) = Math.Round(CDec(Project3D.HelicalAnchors(UsedTBS(x)).Nhelix), 1).ToString

                Next x
                R1.addTable(0, WidthArray, MyArray, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                ''''''''''''''''''''''''''''

                ReDim WidthArray(4)
                ' ReDim without Preserve throws away the sixteen summary widths and keeps five
                ' columns of 60 each, 300 in all, for the plate tables.
                WidthArray(0) = 60 ' Plate
                WidthArray(1) = 60 ' Dhel
                WidthArray(2) = 60 ' spacing
                WidthArray(3) = 60 ' Ahel
                WidthArray(4) = 60 ' Qhelix

                Dim V As Integer
                Dim np As Integer
                ' For each used anchor this adds one descriptive line, one plate table and the
                ' capacity-method text, in that order.
                For np = 0 To u

                    ' V becomes the last plate row index. With different plates it is Count − 1,
                    ' so three plates give V = 2. Same-sized plates give V = 0, so only plate 0 is
                    ' listed however many helices there are.
                    If (Project3D.HelicalAnchors(UsedTBS(np)).UseDifferentPlates = True) Then
                        'multiple plates
                        R1.addLine(0, "Helical anchor: " & Project3D.HelicalAnchors(UsedTBS(np)).Name & ", uses different plate sizes.", SECTION_TEXT_FONT)
                        V = Project3D.HelicalAnchors(UsedTBS(np)).MyPlates.Count - 1
                    Else
                        'one plate
                        V = 0
                        R1.addLine(0, "Helical anchor: " & Project3D.HelicalAnchors(UsedTBS(np)).Name & ", uses " & Project3D.HelicalAnchors(UsedTBS(np)).Nhelix & "  same sized plate.", SECTION_TEXT_FONT)
                    End If

                    ' A new array is made for each anchor, so cells from the previous anchor's
                    ' table never carry over and the row count matches this anchor's plates.
                    MyArray = New String(4, 2 + V) {}

                    'add columnheaders
                    MyArray(0, 0) = "Plate"
                    MyArray(1, 0) = "Dhel"
                    MyArray(2, 0) = "Shel"
                    MyArray(3, 0) = "Ahel"
                    MyArray(4, 0) = "Qhel"

                    'add units                    
                    MyArray(0, 1) = "Number"
                    MyArray(1, 1) = "(" & Project3D.GeneralInfo.UnitD & ")"
                    MyArray(2, 1) = "(" & Project3D.GeneralInfo.UnitL & ")"
                    MyArray(3, 1) = "(" & Project3D.GeneralInfo.UnitL & "2)"
                    MyArray(4, 1) = "(" & Project3D.GeneralInfo.UnitF & ")"
                    Dim i As Integer
                    For i = 0 To V Step 1
                        ' Plate numbers shown are 1-based, while MyPlates is read from index 0.
                        MyArray(0, i + 2) = (i + 1).ToString
                        MyArray(1, i + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(np)).MyPlates.Item(i).Dh, 2).ToString
                        MyArray(2, i + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(np)).MyPlates.Item(i).S, 2).ToString
                        MyArray(3, i + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(np)).MyPlates.Item(i).AhelixEffective, 3).ToString
                        MyArray(4, i + 2) = Math.Round(Project3D.HelicalAnchors(UsedTBS(np)).MyPlates.Item(i).Qs, 1).ToString
                    Next i

                    R1.addTable(0, WidthArray, MyArray, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                    ' V is reused to hold the anchor's project index, since the plate count is no
                    ' longer needed; the blank line that follows separates the table from the
                    ' method text.
                    V = UsedTBS(np)
                    R1.addLine(0, " ", SECTION_TEXT_FONT)

                    ' The torque rating method prints torque values only, while the individual
                    ' bearing method prints its shaft-friction settings.
                    If (Project3D.HelicalAnchors(V).UseTorqueRatingMethod = True) Then
                        'torque method
                        R1.addLines(0, "Torque rating method used for calculating the geotechnical capacity of this helical anchor.", SECTION_TEXT_FONT)
                        R1.addLines(0, "Torque rating (by Manufacturer) = " & Math.Round(Project3D.HelicalAnchors(V).TorqueRating, 3) & " " & Project3D.GeneralInfo.UnitM, SECTION_TEXT_FONT)
                        R1.addLines(0, "Torque installation factor kT = " & Math.Round(Project3D.HelicalAnchors(V).kT, 3) & "/" & Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        R1.addLines(0, "Geotechnical safety factor (when a design approach is not used) FSgeo= " & Math.Round(Project3D.HelicalAnchors(V).MyTB.FSgeo, 3), SECTION_TEXT_FONT)

                    Else
                        'individual method
                        R1.addLines(0, "Individual bearing resistance method used for calculating the geotechnical capacity of this helical anchor.", SECTION_TEXT_FONT)
                        R1.addLines(0, "Geotechnical safety factor (when a design approach is not used) FSgeo= " & Math.Round(Project3D.HelicalAnchors(V).MyTB.FSgeo, 3), SECTION_TEXT_FONT)

                        ' Shaft resistance text depends on two more flags: soil bonds versus
                        ' friction angles, and, for bonds, whether the tieback is pressured.
                        If (Project3D.HelicalAnchors(V).IncludeShaftFriction = True) Then
                            'include shaft-soil resistance
                            R1.addLines(0, "Shaft-soil resistance (in fixed part) included in geotechnical capacity.", SECTION_TEXT_FONT)
                            If (Project3D.HelicalAnchors(V).UseSoilBonds = True) Then
                                'uses bond values from soil data (consistent with ground anchors)
                                If (Project3D.HelicalAnchors(V).MyTB.IsPressured = False) Then
                                    ' Unpressured tiebacks take bond values from the soil data;
                                    ' pressured ones print the user-entered pressure of the
                                    ' anchor's MyTB instead.
                                    R1.addLines(0, "Shaft-soil resistance calculated from soil-bond values (soil data).", SECTION_TEXT_FONT)
                                Else
                                    R1.addLines(0, "Shaft-soil resistance calculated from user defined-bond value q= " & Math.Round(Project3D.HelicalAnchors(V).MyTB.Pressure, 3) & Project3D.GeneralInfo.UnitQ, SECTION_TEXT_FONT)
                                End If
                            Else
                                'uses friction angles for different soil layers
                                If (Project3D.HelicalAnchors(V).UseLimitingEffectiveStress = True) Then
                                    ' The limiting vertical stress lines appear only when that
                                    ' option is on, while both friction lines are always printed
                                    ' in this branch.
                                    R1.addLines(0, "Limiting vertical stress (for bearing and friction) used for geotechnical capacity.", SECTION_TEXT_FONT)
                                    R1.addLines(0, "Limiting vertical stress sigma.v'max = " & Math.Round(Project3D.HelicalAnchors(V).LimitSVE, 3) & Project3D.GeneralInfo.UnitS, SECTION_TEXT_FONT)
                                End If
                                ' The friction values are printed with a "%" suffix.
                                R1.addLines(0, "Shaft-steel-soil friction delta.steel = " & Math.Round(Project3D.HelicalAnchors(V).DFRP, 3) & "%", SECTION_TEXT_FONT)
                                R1.addLines(0, "Shaft-grout-soil friction delta.conc = " & Math.Round(Project3D.HelicalAnchors(V).DFRC, 3) & "%", SECTION_TEXT_FONT)
                            End If
                        Else
                            'do not include shaft-soil resistance: conservative
                            R1.addLines(0, "Geotechnical capacity does not include shaft-soil resistance (conservative).", SECTION_TEXT_FONT)
                        End If
                    End If
                Next np

                ' A single legend follows all anchors, after the last anchor's method text.
                R1.addLines(0, ReportContent.getBlock("Helical", "legend"), SECTION_TEXT_FONT)

                Return R1.getReport
            Catch ex As Exception
                ' Any failure, including a failed usage check, yields Nothing rather than a partly
                ' built report.
                Return Nothing
            End Try
        End Function

#End Region

    End Class
    'end of class SubReport 
End Module

End Namespace
