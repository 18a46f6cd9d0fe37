' Builds the report section for one wall and returns it as a DevExpress XtraReport, or Nothing if
' anything outside the sketch step throws. The section holds a title, a 622 by 350 plan sketch
' drawn by DrawPlan_WallALL, text lines on the wall's type, size, materials, wall friction and
' design codes, a property table chosen by WallType, and, when the wall uses multiple slabs, a
' table of reinforcement for each slab. Everything is appended to one XtraReportBuilder, so the
' order of the calls is the order in the report. Most values come from the shared
' MOD_3D_Project.Project3D and from the design section picked by nDesignSection. Label text comes
' from lstr and from nodes of the strings document.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports DevExpress.XtraPrinting
Imports MathNet.Numerics
Imports DevExpress.XtraBars
Imports DevExpress.XtraReports.UI
Imports MathNet.Numerics.Statistics
Imports netDxf.Entities
Imports DEEPEX2014.Reports
Imports DEEPEX2014.Reports.SubReport

Namespace DEEPEX2014
Partial Module Reports

    Partial Class SubReport

        ''' <summary>
        ''' Returns the finished report for one wall, or Nothing on failure. dsIndex and wlIndex are
        ''' used only for the headings. isPhysicalObject adds the elevation, friction and code lines
        ''' that come from the wall instance, and also decides whether the property table keeps its
        ''' first column. Winst is read only when isPhysicalObject is True. useInfoSketchB frames
        ''' the sketch with an information block.
        ''' </summary>
        Private Shared Function wallSection(ByRef wall As Wall, dsIndex As Integer, wlIndex As Integer, isPhysicalObject As Boolean, ByRef Winst As WallInstance, useInfoSketchB As Boolean) As DevExpress.XtraReports.UI.XtraReport

            ' p11 collects the plot bounds and the unit system for the sketch, and its unit
            ' strings are reused in the text lines. Graph1 is filled by Plan_Scales and then
            ' passed to the drawing routine.
            Dim Graph1 As GraphSetting, stepk As Double, p11 As ProjectInformation, xsc1 As Double, Plan As Boolean, ysc1 As Double
            Dim xsc As Double, ysc As Double, RScaleText As String
            Dim Timber3 As Boolean, S1 As String

            ' Every addLine, addImage and addTable call below appends to this builder in order.
            ' getReport at the end turns the accumulated content into the returned report.
            Dim REP = New XtraReportBuilder
            ' This outer Try covers the whole method. Any exception that the inner sketch Try does
            ' not catch makes the method return Nothing instead of a partial report.
            Try
                ' The shortened file name is used only in the information block printed on the
                ' sketch.
                Dim FFILENAME As String = MyProjectFilename
                ' Paths over 67 characters become the first 5 characters, "..", and the last 60.
                ' For example, a 100-character path becomes 67 characters.
                If FFILENAME.Length > 67 Then FFILENAME = MyProjectFilename.Substring(0, 5) & ".." & MyProjectFilename.Substring(FFILENAME.Length - 60)
                ' Title line built from lstr(200), the wall index passed in and the wall name, set
                ' in the table title font.
                REP.addLine(16, lstr(200) & wlIndex & ": " & wall.Name, TABLE_TITLE_FONT)
                '--------------------------------------------------------------------------------
                'disegna sezione in pianta
                '--------------------------------------------------------------------------------
                '-  controllo zoom 
                Dim bm As Bitmap, p2, p1, p3 As Double, tp As MOD_3D_Project.Project3D_Deep
                ' tp is a local alias of the shared project, used later to look up the timber
                ' material by wall.TimberMatIndex.
                tp = MOD_3D_Project.Project3D
                ' The fixed 622 by 350 pixel canvas sets the aspect ratio that the scale
                ' computation below fits the wall into.
                bm = New Bitmap(622, 350, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                Dim grf As Graphics = Graphics.FromImage(bm)
                ' Only fz is passed to the drawing call. All five drawing objects are disposed
                ' right after the sketch block, whether or not drawing succeeded.
                Dim pL As New Pen(Color.Black, 1.0), f As New Font("Verdana", 7), fz As New Font("Verdana", 9), fb As New Font("Verdana", 11)
                Dim Sxx, Syy As String
                ' These strings become the section modulus column headers in the steel beam and
                ' sheet pile tables. When LangNumber is 1, the headers read Wel.x and Wel.y
                ' instead.
                Sxx = "Sxx" : Syy = "Syy"
                If LangNumber = 1 Then Sxx = "Wel.x" : Syy = "Wel.y"
                Dim Winst1 As WallInstance
                ' Winst1 is the local instance that the rest of the method reads for position,
                ' top, length and friction type, and that it moves temporarily for drawing. When
                ' there is no physical object, or Winst is Nothing, it stays a freshly constructed
                ' instance.
                Winst1 = New WallInstance
                ' Copy on the caller's instance runs only for a physical object with a non-null
                ' instance. Any other combination leaves Winst1 with its default values.
                If True = isPhysicalObject And Not Winst Is Nothing Then Winst.Copy(Winst1, True, True)
                ' Failures while drawing or adding the sketch are swallowed here. The text and
                ' tables that follow are still produced, possibly without an image.
                Try


                    ' The instance position is saved because the drawing needs the wall placed at
                    ' a fixed spot, and it is restored right after the draw call.
                    p1 = Winst1.x : p2 = Winst1.y


                    ' Only the unit system is copied into p11. The text lines later read p11.UnitL
                    ' and p11.UnitFy from it.
                    p11.UnitSystem = MOD_3D_Project.Project3D.GeneralInfo.UnitSystem

                    ' The horizontal window runs from -1.5 W to 2.5 W, so it is 4 W wide and not
                    ' centred on the wall. The vertical window is ±1.25 S.
                    p11.Left = -wall.W * 1.5
                    p11.Right = wall.W * 2.5
                    p11.Top = wall.S * 1.25
                    p11.Bottom = -wall.S * 1.25
                    If wall.WallType = 1 Then '-- paratie plane, verifica niente estenda oltre il rettangolo corrente  
                        ' For wall type 1 the window grows vertically when the sheet width b,
                        ' converted with ConvDX, is larger than S. For example, S = 2 and b·ConvDX
                        ' = 3 give a top of 3.75 instead of 2.5.
                        p11.Top = Math.Max(p11.Top, wall.Sheet.b * 1.25 * MOD_3D_Project.Project3D.GeneralInfo.ConvDX)
                        p11.Bottom = Math.Min(p11.Bottom, -wall.Sheet.b * 1.25 * MOD_3D_Project.Project3D.GeneralInfo.ConvDX)
                    End If

                    ' The canvas is cleared to white before drawing, so the bitmap does not start
                    ' transparent.
                    grf.Clear(Color.White)
                    ' The pixels per unit are computed for each axis, and the smaller one is kept
                    ' so the whole window fits. For example, W = 1 and S = 2 give 622/4 = 155.5
                    ' horizontally and 350/5 = 70 vertically, so xsc1 = 70.
                    xsc1 = bm.Width / (p11.Right - p11.Left)
                    ysc1 = bm.Height / (p11.Top - p11.Bottom)
                    If ysc1 < xsc1 Then xsc1 = ysc1
                    ' Plan_Scales receives the chosen scale, a zero origin and the bitmap size,
                    ' and writes the plotting setup into Graph1.
                    MOD_Draw2DPlan.Plan_Scales(Graph1, 0, 0, xsc1, bm.Width, bm.Height)
                    ' stepk is the same scale expressed per converted drawing unit, using ConvDX.
                    stepk = xsc1 * MOD_3D_Project.Project3D.GeneralInfo.ConvDX
                    ' The wall is placed at x = 0 and far below at y = -10 S only for this draw
                    ' call. The real position is put back after the call.
                    Winst1.x = 0 : Winst1.y = -10 * wall.S
                    ' ysc1 is reused to hold the distance between the graph's Xmin and the wall's
                    ' mid-thickness. It is passed negated as an offset to the drawing routine.
                    ysc1 = Math.Abs(Graph1.Xmin + 0.5 * wall.W)
                    MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan_WallALL(grf, Winst1, wall, Graph1, xsc1, stepk, 0, 0,
                    Color.White, p11, 0.0, -ysc1, 0.0, 0.0, False, 0, 0, fz, False, Nothing,
                    False, MOD_3D_Project.Project3D)
                    ' The saved position is restored so the later text lines see the instance's
                    ' real coordinates.
                    Winst1.x = p1 : Winst1.y = p2
                    '--------------------------------------------------------------------------------

                    If useInfoSketchB Then REP.addImage(0, Utils.insertInfoRectangle(bm, "Wall sketch", MOD_3D_Project.Project3D.GeneralInfo.Engineer, MOD_3D_Project.Project3D.GeneralInfo.Company, Utils.infoRectOwner, Utils.infoRectVersion, FFILENAME, System.DateTime.Now.ToShortDateString, OptUseBasicInfo)) Else REP.addImage(0, bm)
                Catch ex As Exception

                End Try
                ' The bitmap itself is not in this dispose list.
                grf.Dispose() : pL.Dispose() : f.Dispose() : fz.Dispose() : fb.Dispose()

                ' The wall section line is written only for physical objects. It reads the wall
                ' index that design section dsIndex stores at position wlIndex.
                If isPhysicalObject = True Then
                    ' A bad dsIndex or wlIndex throws here, outside the sketch Try, so the whole
                    ' method returns Nothing.
                    REP.addLine(0, lstr(105) & MOD_3D_Project.Project3D.DesignSections(dsIndex).MyWallIndex(wlIndex) & ": " & MOD_3D_Project.Project3D.WallSections(MOD_3D_Project.Project3D.DesignSections(dsIndex).MyWallIndex(wlIndex)).Name, SECTION_TEXT_FONT)
                End If

                '--------------------------------------------------------------------------------
                Dim xr As New DevExpress.XtraReports.UI.XRLabel, a2 As String
                ' The wall description is built by concatenation, starting from the Str201 node.
                ' If a looked-up node does not exist, SelectSingleNode returns Nothing, InnerText
                ' throws, and the method returns Nothing.
                a2 = strings.SelectSingleNode("Str201").InnerText
                ' Each WallType adds its own description text. A WallType outside 0 to 12 adds
                ' nothing, so only the Str201 prefix is printed.
                Select Case wall.WallType
                    Case 0
                        a2 = a2 & strings.SelectSingleNode("Str202").InnerText
                        ' Wall class indexes 33 and 42 are described as timber and set Timber3.
                        ' This later adds the timber material line and skips the steel and
                        ' concrete property output for types 0, 2 and 3.
                        If wall.WallTypeClassIndex = 33 Then
                            a2 = a2 & "Timber pile" '                                   TIMBER PILE
                            Timber3 = True
                        ElseIf wall.WallTypeClassIndex = 42 Then
                            a2 = a2 & "Timber rect." '                                   TIMBER RECT. WALL
                            Timber3 = True
                        Else
                            ' Text about reinforcement is added only when reinforcement is used.
                            ' UsePlainConcrete then picks between the Str203 and Str204 texts.
                            ' Without reinforcement nothing is added.
                            If wall.UseReinforcement Then
                                If wall.UsePlainConcrete = False Then
                                    a2 = a2 & strings.SelectSingleNode("Str203").InnerText
                                Else
                                    a2 = a2 & strings.SelectSingleNode("Str204").InnerText
                                End If
                            End If
                        End If

                    Case 1
                        a2 = a2 & strings.SelectSingleNode("Str205").InnerText
                    Case 2
                        a2 = a2 & strings.SelectSingleNode("Str206").InnerText
                        ' Type 2 uses its own Str207 and Str208 reinforcement texts, while type 3
                        ' below reuses the type 0 texts Str203 and Str204.
                        If wall.UseReinforcement Then
                            If wall.UsePlainConcrete = False Then
                                a2 = a2 & strings.SelectSingleNode("Str207").InnerText
                            Else
                                a2 = a2 & strings.SelectSingleNode("Str208").InnerText
                            End If
                        End If
                    Case 3
                        a2 = a2 & strings.SelectSingleNode("Str209").InnerText
                        If wall.UseReinforcement Then
                            If wall.UsePlainConcrete = False Then
                                a2 = a2 & strings.SelectSingleNode("Str203").InnerText
                            Else
                                a2 = a2 & strings.SelectSingleNode("Str204").InnerText
                            End If
                        End If
                    Case 4
                        a2 = a2 & strings.SelectSingleNode("Str210").InnerText
                    Case 5
                        a2 = a2 & strings.SelectSingleNode("Str211").InnerText
                    Case 6
                        a2 = a2 & strings.SelectSingleNode("Str212").InnerText
                    Case 7
                        a2 = a2 & strings.SelectSingleNode("Str213").InnerText
                    Case 8
                        a2 = a2 & strings.SelectSingleNode("Str600").InnerText
                    Case 9
                        a2 = a2 & "Box sheet pile"
                    Case 10
                        ' Type 10 covers two materials told apart by class index. 48 is the steel
                        ' plate, and any other index is timber sheeting. Timber3 is set for both,
                        ' so the timber material line is printed even for the steel plate.
                        If wall.WallTypeClassIndex = 48 Then
                            a2 = a2 & "steel plate"
                        Else
                            a2 = a2 & "Timber sheet pile"
                        End If


                        Timber3 = True
                    Case 11
                        a2 = a2 & "Vinyl sheet pile"
                    Case 12
                        '             CORRUGATED PLATE
                        a2 = a2 & "Corrugated sheeting/plate"
                End Select

                ' The combined description is written as one line.
                REP.addLine(0, a2, SECTION_TEXT_FONT)

                Dim SW = New SteelWorld
                ' UseRC and UseSteel decide whether the concrete and steel material lines are
                ' printed. They are evaluated once here and used in both unit branches.
                Dim UseRC As Boolean = WallUsesRConcrete(wall, False, 0, MOD_3D_Project.Project3D.GeneralInfo)
                Dim UseSteel As Boolean = SW.WallUsesSteel(wall, 0, S1)
                ' The unit system is read from the design section at nDesignSection, not from
                ' dsIndex. Value 1 prints fixed imperial units, and any other value uses the unit
                ' strings held in p11.
                If MOD_3D_Project.Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                    ' The bottom elevation is Top minus L, rounded to 2 decimals. For example, Top
                    ' = 0 and L = 32.5 print -32.5 ft.
                    If isPhysicalObject = True Then REP.addLine(0, lstr(214) & Winst1.Top & " ft   " & lstr(215) & Math.Round(Winst1.Top - Winst1.L, 2) & " ft", SECTION_TEXT_FONT)
                    ' S and W are printed unrounded, exactly as stored on the wall.
                    REP.addLine(0, lstr(216) & wall.S & " ft   " & lstr(217) & wall.W & " ft", SECTION_TEXT_FONT)
                    REP.addLine(0, lstr(218) & wall.Spass & " ft   " & lstr(219) & wall.Sact & " ft" & " Swater= " & wall.Swater & " ft", SECTION_TEXT_FONT)

                    If UseRC Then
                        ' lstr(224) is appended directly after FcTP with no unit in between.
                        REP.addLine(0, lstr(220) & wall.Fc & " ksi   " & lstr(221) & wall.FyRebar & " ksi   " & lstr(222) & wall.Econc & " ksi   " & lstr(223) & wall.FcTP & lstr(224), SECTION_TEXT_FONT)
                    End If

                    If UseSteel Then REP.addLine(0, lstr(225) & wall.FySteel & " ksi   " & lstr(226) & wall.Esteel & " ksi", SECTION_TEXT_FONT)
                    ' The timber line looks up tp.Timber at wall.TimberMatIndex, so that index
                    ' must be valid whenever Timber3 is set.
                    If Timber3 Then REP.addLine(0, "Timber material " & tp.Timber(wall.TimberMatIndex).Fb & " ksi   " & lstr(226) & tp.Timber(wall.TimberMatIndex).E & " ksi", SECTION_TEXT_FONT)

                    If wall.WallType = 6 Then
                        a2 = ""

                        ' An empty UserBeams array has an upper bound of -1, so no beam lines are
                        ' written. A UserBeams that is Nothing throws, and the method returns
                        ' Nothing.
                        For i As Integer = 0 To wall.UserBeams.GetUpperBound(0)
                            a2 = a2 & strings.SelectSingleNode("Str227").InnerText & i & strings.SelectSingleNode("Str228").InnerText & Math.Round(wall.UserBeams(i).Ztop, 3) & " ft, " & strings.SelectSingleNode("Str229").InnerText & Math.Round(wall.UserBeams(i).E, 3) & " ksi, " & strings.SelectSingleNode("Str230").InnerText & Math.Round(wall.UserBeams(i).I, 3) & "in4, " & strings.SelectSingleNode("Str231").InnerText & wall.UserBeams(i).ERC1 & ", " & strings.SelectSingleNode("Str232").InnerText & wall.UserBeams(i).ERC2 & vbCrLf
                        Next
                        a2 = a2 & strings.SelectSingleNode("Str233").InnerText
                        ' All beam lines go out as a single multi-line addLine call.
                        REP.addLine(0, a2, SECTION_TEXT_FONT)
                    End If

                Else
                    '=================================================================================================================================================================================================================================================================================================================

                    If isPhysicalObject = True Then REP.addLine(0, lstr(214) & Winst1.Top & " m   " & lstr(215) & Math.Round(Winst1.Top - Winst1.L, 2) & " m", SECTION_TEXT_FONT)
                    ' The metric branch takes the length unit from p11.UnitL, while the elevation
                    ' line just above writes a fixed " m".
                    REP.addLine(0, lstr(216) & wall.S & " " & p11.UnitL & "   " & lstr(217) & wall.W & " " & p11.UnitL, SECTION_TEXT_FONT)
                    REP.addLine(0, lstr(218) & wall.Spass & " " & p11.UnitL & "   " & lstr(219) & wall.Sact & " " & p11.UnitL & " Swater= " & wall.Swater & " " & p11.UnitL, SECTION_TEXT_FONT)

                    If UseRC Then
                        ' This is the same concrete line as the imperial branch, with p11.UnitFy
                        ' placed after each stress value.
                        REP.addLine(0, lstr(220) & wall.Fc & " " & p11.UnitFy & "    " & lstr(221) & wall.FyRebar & " " & p11.UnitFy & "   " & lstr(222) & wall.Econc & " " & p11.UnitFy & "    " & lstr(223) & wall.FcTP & lstr(224), SECTION_TEXT_FONT)
                    End If

                    If UseSteel Then REP.addLine(0, lstr(225) & wall.FySteel & " " & p11.UnitFy & "    " & lstr(226) & wall.Esteel & " " & p11.UnitFy, SECTION_TEXT_FONT)
                    ' This timber line uses the same tp.Timber lookup as the imperial branch, with
                    ' p11.UnitFy as the unit.
                    If Timber3 Then REP.addLine(0, "Timber material " & tp.Timber(wall.TimberMatIndex).Fb & " " & p11.UnitFy & "  " & lstr(226) & tp.Timber(wall.TimberMatIndex).E & " " & p11.UnitFy, SECTION_TEXT_FONT)

                    If wall.WallType = 6 Then
                        a2 = ""

                        For i As Integer = 0 To wall.UserBeams.GetUpperBound(0)
                            ' Metric user beam lines use fixed m, MPa and cm4 labels instead of
                            ' unit strings from p11.
                            a2 = a2 & strings.SelectSingleNode("Str227").InnerText & i & strings.SelectSingleNode("Str228").InnerText & Math.Round(wall.UserBeams(i).Ztop, 3) & " m, " & strings.SelectSingleNode("Str229").InnerText & Math.Round(wall.UserBeams(i).E, 3) & " MPa, " & strings.SelectSingleNode("Str230").InnerText & Math.Round(wall.UserBeams(i).I, 3) & "cm4, " & strings.SelectSingleNode("Str231").InnerText & wall.UserBeams(i).ERC1 & ", " & strings.SelectSingleNode("Str232").InnerText & wall.UserBeams(i).ERC2 & vbCrLf
                        Next
                        a2 = a2 & strings.SelectSingleNode("Str233").InnerText
                        REP.addLine(0, a2, SECTION_TEXT_FONT)
                    End If
                End If

                '--------------------------------------------------------------------------------------------------------------------------------------
                If isPhysicalObject = True Then
                    ' The friction line starts from Str234. Type 0 adds only a text. Type 1 adds
                    ' DFRP as a percentage, and type 2 adds the DFR value followed by the Str238
                    ' text. Any other type prints the prefix alone.
                    a2 = strings.SelectSingleNode("Str234").InnerText
                    Select Case Winst1.DFrictionType
                        Case 0 : a2 = a2 & strings.SelectSingleNode("Str235").InnerText
                        Case 1 : a2 = a2 & strings.SelectSingleNode("Str236").InnerText & Winst1.DFRP & "%"
                        Case 2 : a2 = a2 & strings.SelectSingleNode("Str237").InnerText & Winst1.DFR & strings.SelectSingleNode("Str238").InnerText
                    End Select
                    REP.addLine(0, a2, SECTION_TEXT_FONT)
                End If
                '-------------------------------------------------------------------------------------------------------------------------------------
                If isPhysicalObject = True Then
                    ' The steel and concrete code names come from the code tables indexed by the
                    ' selected design section. An out-of-range code index throws and turns the
                    ' whole result into Nothing.
                    REP.addLine(0, lstr(239) & MOD_SteelCodes.SteelCodes(MOD_3D_Project.Project3D.DesignSections(nDesignSection).MySteelCode).Name, SECTION_TEXT_FONT)
                    REP.addLine(0, lstr(240) & MOD_Concrete.ConcreteCodes(MOD_3D_Project.Project3D.DesignSections(nDesignSection).ConcCodeIndex).Name, SECTION_TEXT_FONT)
                    ' lstr(241) is written as a closing line of the physical-object block.
                    REP.addLine(0, lstr(241), SECTION_TEXT_FONT)
                End If
                ' The keep-together grouping on the builder ends here. The property tables that
                ' follow are added after this point.
                REP.endKeepTogether()
                '--------------------------------------------------------------------------------------------------------------------------------------
                Dim colWidth() As Integer = Nothing, strMatrix(,) As String = Nothing
                ' Each wall type fills colWidth and strMatrix for one property table. The first
                ' index of strMatrix is the column. Row 0 holds headers, row 1 holds units, and
                ' rows 2 and up hold values. Types that leave both Nothing get no table.
                Select Case wall.WallType
                    ' Types 0, 2 and 3 share one branch and differ only in the heading text chosen
                    ' by the inner Select.
                    Case 0, 2, 3
                        Select Case wall.WallType
                            Case 0 : a2 = strings.SelectSingleNode("Str242").InnerText
                            Case 2 : a2 = strings.SelectSingleNode("Str243").InnerText
                            Case 3 : a2 = strings.SelectSingleNode("Str244").InnerText
                        End Select
                        REP.addLine(0, a2, SECTION_TEXT_FONT)
                        ' For secant walls with filler piles, the filler diameter is printed. It
                        ' is the separate empty-pile size when Secant_EmptyPile_Different is set,
                        ' and the wall thickness W otherwise, rounded to 3 decimals.
                        If wall.WallType = 3 And wall.HasFillerPile Then
                            If wall.Secant_EmptyPile_Different = True Then
                                a2 = "FIller unreinforced piles behind main piles with diameter: " & Math.Round(wall.Secant_EmptyPile_Size, 3) & p11.UnitL
                            Else
                                a2 = "FIller unreinforced piles behind main piles with diameter: " & Math.Round(wall.W, 3) & p11.UnitL
                            End If
                            REP.addLine(0, a2, SECTION_TEXT_FONT)
                        End If
                        ' Timber classes 33 and 42 skip the steel and concrete output and print
                        ' only the pile diameter.
                        If Not wall.WallTypeClassIndex = 33 And Not wall.WallTypeClassIndex = 42 Then
                            ' Without reinforcement the wall is shown as a steel beam with an
                            ' 18-column table. With reinforcement the branch depends on
                            ' UsePlainConcrete: reinforced sections get the circular concrete
                            ' lines, and plain concrete gets the single lstr(441) line.
                            If Not wall.UseReinforcement Then
                                REP.addLine(16, lstr(246), TABLE_TITLE_FONT)
                                ' The 18 columns are 80 for the name plus 17 × 40, which totals
                                ' 760.
                                ReDim colWidth(17)
                                colWidth(0) = 80
                                colWidth(1) = 40
                                colWidth(2) = 40
                                colWidth(3) = 40
                                colWidth(4) = 40
                                colWidth(5) = 40
                                colWidth(6) = 40
                                colWidth(7) = 40
                                colWidth(8) = 40
                                colWidth(9) = 40
                                colWidth(10) = 40
                                colWidth(11) = 40
                                colWidth(12) = 40
                                colWidth(13) = 40
                                colWidth(14) = 40
                                colWidth(15) = 40
                                colWidth(16) = 40
                                colWidth(17) = 40
                                ' Three rows: header, units and the single beam's values.
                                ReDim strMatrix(17, 2)
                                strMatrix(0, 0) = "Name"
                                strMatrix(1, 0) = "Section"
                                strMatrix(2, 0) = "W"
                                strMatrix(3, 0) = "A"
                                strMatrix(4, 0) = "D"
                                strMatrix(5, 0) = "tw Or tP"
                                strMatrix(6, 0) = "bf"
                                strMatrix(7, 0) = "tf"
                                strMatrix(8, 0) = "k"
                                strMatrix(9, 0) = "Ixx"
                                strMatrix(10, 0) = Sxx '"Sxx"
                                strMatrix(11, 0) = "rX"
                                strMatrix(12, 0) = "Iyy"
                                strMatrix(13, 0) = Syy '"Syy"
                                strMatrix(14, 0) = "rY"
                                strMatrix(15, 0) = "rT"
                                strMatrix(16, 0) = "Cw"
                                strMatrix(17, 0) = "fy"
                                ' Imperial units are written out in full. Otherwise each header is
                                ' UnitD with the exponent appended, so a UnitD of "cm" gives
                                ' "(cm4)" for Ixx.
                                If MOD_3D_Project.Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                                    strMatrix(0, 1) = ""
                                    strMatrix(1, 1) = ""
                                    strMatrix(2, 1) = "(plf)"
                                    strMatrix(3, 1) = "(In^2)"
                                    strMatrix(4, 1) = "(In)"
                                    strMatrix(5, 1) = "(In)"
                                    strMatrix(6, 1) = "(In)"
                                    strMatrix(7, 1) = "(In)"
                                    strMatrix(8, 1) = "(In)"
                                    strMatrix(9, 1) = "(In^4)"
                                    strMatrix(10, 1) = "(In^3)"
                                    strMatrix(11, 1) = "(In)"
                                    strMatrix(12, 1) = "(In^4)"
                                    strMatrix(13, 1) = "(In^3)"
                                    strMatrix(14, 1) = "(In)"
                                    strMatrix(15, 1) = "(In)"
                                    strMatrix(16, 1) = "(In^6)"
                                    strMatrix(17, 1) = "(ksi)"
                                Else
                                    strMatrix(0, 1) = ""
                                    strMatrix(1, 1) = ""
                                    strMatrix(2, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitWDL & ")"
                                    strMatrix(3, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "2)"
                                    strMatrix(4, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(5, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(6, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(7, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(8, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(9, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "4)"
                                    strMatrix(10, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "3)"
                                    strMatrix(11, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(12, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "4)"
                                    strMatrix(13, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "3)"
                                    strMatrix(14, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(15, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                                    strMatrix(16, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "6)"
                                    strMatrix(17, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitFy & ")"
                                End If

                                ' The rounding differs by column. Ixx and Iyy use 0 decimals, so
                                ' 1234.56 prints as 1235. Thicknesses and k use 3 decimals, A and
                                ' the radii use 2, and W, D, Sxx, Syy, Cw and Fy use 1.
                                With wall.Beam
                                    strMatrix(0, 2) = .Name
                                    strMatrix(1, 2) = .Section
                                    strMatrix(2, 2) = Math.Round(.W, 1).ToString
                                    strMatrix(3, 2) = Math.Round(.A, 2).ToString
                                    strMatrix(4, 2) = Math.Round(.D, 1).ToString
                                    strMatrix(5, 2) = Math.Round(.tw, 3).ToString
                                    strMatrix(6, 2) = Math.Round(.bf, 3).ToString
                                    strMatrix(7, 2) = Math.Round(.tf, 3).ToString
                                    strMatrix(8, 2) = Math.Round(.k, 3).ToString
                                    strMatrix(9, 2) = Math.Round(.Ixx, 0).ToString
                                    strMatrix(10, 2) = Math.Round(.Sxx, 1).ToString
                                    strMatrix(11, 2) = Math.Round(.rX, 2).ToString
                                    strMatrix(12, 2) = Math.Round(.Iyy, 0).ToString
                                    strMatrix(13, 2) = Math.Round(.Syy, 1).ToString
                                    strMatrix(14, 2) = Math.Round(.rY, 2).ToString
                                    strMatrix(15, 2) = Math.Round(.rT, 2).ToString
                                    strMatrix(16, 2) = Math.Round(.Cw, 1).ToString
                                    strMatrix(17, 2) = Math.Round(.Fy, 1).ToString
                                    '------------------------------------------------------------------------------------
                                End With

                            ElseIf Not wall.UsePlainConcrete Then
                                ' The shape label is always Circ. in this branch. Only
                                ' Diaphragm(0) is described, and it must exist.
                                a2 = "Circ."
                                REP.addLine(0, lstr(442) & a2, SECTION_TEXT_FONT)
                                REP.addLine(0, lstr(446), SECTION_TEXT_FONT)
                                ' The diameter, area and Ixx are rounded with the project's
                                ' RoundDX, RoundA and RoundIX settings and followed by the
                                ' matching project units.
                                REP.addLine(8, lstr(452) & Math.Round(wall.Diaphragm(0).H, MOD_3D_Project.Project3D.GeneralInfo.RoundDX) & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ", " & lstr(454) & Math.Round(wall.Diaphragm(0).A, MOD_3D_Project.Project3D.GeneralInfo.RoundA) & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitA & ", " & lstr(455) & Math.Round(wall.Diaphragm(0).Ixx, MOD_3D_Project.Project3D.GeneralInfo.RoundIX) & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitI, SECTION_TEXT_FONT)
                                REP.addLine(0, lstr(456), SECTION_TEXT_FONT)
                                ' With fiber reinforcement, WallStringFiberReinforcement produces
                                ' a descriptive line, followed by the fiber percentage rounded to
                                ' 3 decimals.
                                If wall.Diaphragm(0).UseFiberReinforcement = True Then

                                    REP.addLine(0, MOD_DesignSections.WallStringFiberReinforcement(wall, p11), SECTION_TEXT_FONT)
                                    REP.addLine(0, "Fiber reinforcement (%) = " & Math.Round(wall.Diaphragm(0).fiberReinfPercent, 3), SECTION_TEXT_FONT)

                                End If
                                ' User-placed rebars start a new page, and their position table
                                ' comes from a ConcreteDetailedSection built from Diaphragm(0).
                                If wall.Diaphragm(0).UseUserRebars = True Then
                                    REP.addPageBreak()

                                    Dim NewSlab = New ConcreteDetailedSection

                                    ' The section is built from the shared project's concrete,
                                    ' rebar steel and general info together with fixed option
                                    ' values.
                                    NewSlab.SetFromConcreteSection(wall.Diaphragm(0), 0, True, False, True, 0, True, 1,
                                                           MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.GeneralInfo)
                                    ' The generated table is put in strMatrix. colWidth is then
                                    ' sized to its column count with 75 each. The table is added
                                    ' only after the Select, so the shear lines below come before
                                    ' it in the report.
                                    NewSlab.GenerateReinforcementPositionTable(strMatrix, True, MOD_3D_Project.Project3D.GeneralInfo)
                                    ReDim colWidth(strMatrix.GetUpperBound(0))
                                    For i As Integer = 0 To colWidth.GetUpperBound(0)
                                        colWidth(i) = 75
                                    Next
                                    REP.addLine(0, "Table: User Defined Reinforcement", TABLE_TITLE_FONT)
                                Else
                                    ' Without user rebars, only the first top layer RStop(0) is
                                    ' summarised: bar count, bar name, steel area and cover.
                                    REP.addLine(8, lstr(447) & wall.Diaphragm(0).RStop(0).N & lstr(449) & wall.Diaphragm(0).RStop(0).R.Name & lstr(450) & wall.Diaphragm(0).RStop(0).Ast & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitA & lstr(457) & wall.Diaphragm(0).RStop(0).C & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitD, SECTION_TEXT_FONT)
                                End If
                                REP.addLine(0, lstr(459), SECTION_TEXT_FONT)
                                ' The shear reinforcement line lists the Rv bar name, its area and
                                ' the vertical spacing Sv.
                                REP.addLine(8, lstr(460) & wall.Diaphragm(0).Rv.Name & lstr(461) & wall.Diaphragm(0).Rv.Ast & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitA & lstr(462) & wall.Diaphragm(0).Sv & " " & MOD_3D_Project.Project3D.GeneralInfo.UnitD, SECTION_TEXT_FONT)
                            Else
                                REP.addLine(0, lstr(441), SECTION_TEXT_FONT)
                            End If
                        Else
                            ' The timber pile diameter is W rounded to 3 decimals. The unit string
                            ' is appended with no space.
                            REP.addLine(0, "Pile diameter= " & Math.Round(wall.W, 3) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, SECTION_TEXT_FONT)
                        End If
                    ' Steel soldier walls (type 5) get the same 18-column beam table as
                    ' unreinforced types 0, 2 and 3. Only the name header (with a leading space)
                    ' and the lowercase imperial units differ.
                    Case 5
                        REP.addLine(0, lstr(245), SECTION_TEXT_FONT)
                        REP.addLine(16, lstr(246), TABLE_TITLE_FONT)
                        ' The widths are again 80 + 17 × 40 for the 18 columns.
                        ReDim colWidth(17)
                        colWidth(0) = 80
                        colWidth(1) = 40
                        colWidth(2) = 40
                        colWidth(3) = 40
                        colWidth(4) = 40
                        colWidth(5) = 40
                        colWidth(6) = 40
                        colWidth(7) = 40
                        colWidth(8) = 40
                        colWidth(9) = 40
                        colWidth(10) = 40
                        colWidth(11) = 40
                        colWidth(12) = 40
                        colWidth(13) = 40
                        colWidth(14) = 40
                        colWidth(15) = 40
                        colWidth(16) = 40
                        colWidth(17) = 40
                        ReDim strMatrix(17, 2)
                        strMatrix(0, 0) = " Name"
                        strMatrix(1, 0) = "Section"
                        strMatrix(2, 0) = "W"
                        strMatrix(3, 0) = "A"
                        strMatrix(4, 0) = "D"
                        strMatrix(5, 0) = "tw or tP"
                        strMatrix(6, 0) = "bf"
                        strMatrix(7, 0) = "tf"
                        strMatrix(8, 0) = "k"
                        strMatrix(9, 0) = "Ixx"
                        strMatrix(10, 0) = Sxx '"Sxx"
                        strMatrix(11, 0) = "rX"
                        strMatrix(12, 0) = "Iyy"
                        strMatrix(13, 0) = Syy ' "Syy"
                        strMatrix(14, 0) = "rY"
                        strMatrix(15, 0) = "rT"
                        strMatrix(16, 0) = "Cw"
                        strMatrix(17, 0) = "fy"
                        ' UnitSystem 1 gives fixed lowercase imperial labels. Any other value
                        ' builds each label from the design section's UnitD, UnitWDL or UnitFy.
                        If MOD_3D_Project.Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                            strMatrix(0, 1) = ""
                            strMatrix(1, 1) = ""
                            strMatrix(2, 1) = "(plf)"
                            strMatrix(3, 1) = "(in^2)"
                            strMatrix(4, 1) = "(in)"
                            strMatrix(5, 1) = "(in)"
                            strMatrix(6, 1) = "(in)"
                            strMatrix(7, 1) = "(in)"
                            strMatrix(8, 1) = "(in)"
                            strMatrix(9, 1) = "(in^4)"
                            strMatrix(10, 1) = "(in^3)"
                            strMatrix(11, 1) = "(in)"
                            strMatrix(12, 1) = "(in^4)"
                            strMatrix(13, 1) = "(in^3)"
                            strMatrix(14, 1) = "(in)"
                            strMatrix(15, 1) = "(in)"
                            strMatrix(16, 1) = "(in^6)"
                            strMatrix(17, 1) = "(ksi)"
                        Else
                            strMatrix(0, 1) = ""
                            strMatrix(1, 1) = ""
                            strMatrix(2, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitWDL & ")"
                            strMatrix(3, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "2)"
                            strMatrix(4, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(5, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(6, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(7, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(8, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(9, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "4)"
                            strMatrix(10, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "3)"
                            strMatrix(11, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(12, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "4)"
                            strMatrix(13, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "3)"
                            strMatrix(14, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(15, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(16, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "6)"
                            strMatrix(17, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitFy & ")"
                        End If
                        ' The same rounding as the other beam table: Ixx and Iyy to 0 decimals, A
                        ' and the radii to 2, thicknesses to 3.
                        With wall.Beam
                            strMatrix(0, 2) = .Name
                            strMatrix(1, 2) = .Section
                            strMatrix(2, 2) = Math.Round(.W, 1).ToString
                            strMatrix(3, 2) = Math.Round(.A, 2).ToString
                            strMatrix(4, 2) = Math.Round(.D, 1).ToString
                            strMatrix(5, 2) = Math.Round(.tw, 3).ToString
                            strMatrix(6, 2) = Math.Round(.bf, 3).ToString
                            strMatrix(7, 2) = Math.Round(.tf, 3).ToString
                            strMatrix(8, 2) = Math.Round(.k, 3).ToString
                            strMatrix(9, 2) = Math.Round(.Ixx, 0).ToString
                            strMatrix(10, 2) = Math.Round(.Sxx, 1).ToString
                            strMatrix(11, 2) = Math.Round(.rX, 2).ToString
                            strMatrix(12, 2) = Math.Round(.Iyy, 0).ToString
                            strMatrix(13, 2) = Math.Round(.Syy, 1).ToString
                            strMatrix(14, 2) = Math.Round(.rY, 2).ToString
                            strMatrix(15, 2) = Math.Round(.rT, 2).ToString
                            strMatrix(16, 2) = Math.Round(.Cw, 1).ToString
                            strMatrix(17, 2) = Math.Round(.Fy, 1).ToString
                            '--------------------------------------------------------------------------
                        End With

                    ' Sheet pile walls (type 1) get a 10-column table whose area, Ixx and Sxx
                    ' values are per unit length of wall.
                    Case 1
                        REP.addLine(0, lstr(247), SECTION_TEXT_FONT)
                        REP.addLine(16, lstr(248), TABLE_TITLE_FONT)
                        ' One 80 column followed by nine 60 columns.
                        ReDim colWidth(9)
                        colWidth(0) = 80
                        colWidth(1) = 60
                        colWidth(2) = 60
                        colWidth(3) = 60
                        colWidth(4) = 60
                        colWidth(5) = 60
                        colWidth(6) = 60
                        colWidth(7) = 60
                        colWidth(8) = 60
                        colWidth(9) = 60

                        ReDim strMatrix(9, 2)
                        strMatrix(0, 0) = "DES"
                        strMatrix(1, 0) = "Shape"
                        strMatrix(2, 0) = "W"
                        strMatrix(3, 0) = "A"
                        strMatrix(4, 0) = "h"
                        strMatrix(5, 0) = "t"
                        strMatrix(6, 0) = "b"
                        strMatrix(7, 0) = "s"
                        strMatrix(8, 0) = "Ixx"
                        strMatrix(9, 0) = Sxx ' "Sxx"
                        ' The imperial labels are per foot. The metric labels append "/m" to the
                        ' UnitD-based unit.
                        If MOD_3D_Project.Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                            strMatrix(0, 1) = ""
                            strMatrix(1, 1) = ""
                            strMatrix(2, 1) = "(plf)"
                            strMatrix(3, 1) = "(in^2/ft)"
                            strMatrix(4, 1) = "(in)"
                            strMatrix(5, 1) = "(in)"
                            strMatrix(6, 1) = "(in)"
                            strMatrix(7, 1) = "(in)"
                            strMatrix(8, 1) = "(in^4/ft)"
                            strMatrix(9, 1) = "(in^3/ft)"
                        Else
                            strMatrix(0, 1) = ""
                            strMatrix(1, 1) = ""
                            strMatrix(2, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitWDL & ")"
                            strMatrix(3, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "2/m)"
                            strMatrix(4, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(5, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(6, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(7, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(8, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "4/m)"
                            strMatrix(9, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "3/m)"
                        End If
                        ' The t column shows the sheet's Tf, and the s column shows its Tw.
                        With wall.Sheet
                            strMatrix(0, 2) = .Designation
                            strMatrix(1, 2) = .Shape
                            strMatrix(2, 2) = Math.Round(.W, 1).ToString
                            strMatrix(3, 2) = Math.Round(.A, 2).ToString
                            strMatrix(4, 2) = Math.Round(.h, 2).ToString
                            strMatrix(5, 2) = Math.Round(.Tf, 3).ToString
                            strMatrix(6, 2) = Math.Round(.b, 3).ToString
                            strMatrix(7, 2) = Math.Round(.Tw, 3).ToString
                            strMatrix(8, 2) = Math.Round(.Ixx, 0).ToString
                            strMatrix(9, 2) = Math.Round(.Sxx, 1).ToString
                            '------------------------------------------------------------------------------------------------------------------------------
                        End With

                    ' Concrete slab or diaphragm walls (type 4) list every entry of wall.Diaphragm
                    ' as one row of a 15-column table.
                    Case 4
                        REP.addLine(0, lstr(249), SECTION_TEXT_FONT)
                        REP.addLine(16, lstr(250), TABLE_TITLE_FONT)
                        ' The fiber lines are taken from Diaphragm(0) only, even when there are
                        ' several diaphragm entries.
                        If wall.Diaphragm(0).UseFiberReinforcement = True Then

                            REP.addLine(0, MOD_DesignSections.WallStringFiberReinforcement(wall, p11), SECTION_TEXT_FONT)
                            REP.addLine(0, "Fiber reinforcement (%) = " & Math.Round(wall.Diaphragm(0).fiberReinfPercent, 3), SECTION_TEXT_FONT)

                        End If
                        ReDim colWidth(14)
                        colWidth(0) = 80
                        colWidth(1) = 40
                        colWidth(2) = 40
                        colWidth(3) = 40
                        colWidth(4) = 40
                        colWidth(5) = 40
                        colWidth(6) = 40
                        colWidth(7) = 40
                        colWidth(8) = 40
                        colWidth(9) = 40
                        colWidth(10) = 40
                        colWidth(11) = 40
                        colWidth(12) = 40
                        colWidth(13) = 40
                        colWidth(14) = 40
                        ' The row count is two header rows plus one row per diaphragm. For
                        ' example, three diaphragms give an upper bound of 2, so rows 0 to 4 are
                        ' used, with data in rows 2, 3 and 4.
                        ReDim strMatrix(14, wall.Diaphragm.GetUpperBound(0) + 2)
                        strMatrix(0, 0) = "Name"
                        strMatrix(1, 0) = "Shape"
                        strMatrix(2, 0) = "Fy"
                        strMatrix(3, 0) = "Fc'"
                        strMatrix(4, 0) = "D"
                        strMatrix(5, 0) = "B"
                        strMatrix(6, 0) = "Bw"
                        strMatrix(7, 0) = "tf"
                        strMatrix(8, 0) = "Ctop"
                        strMatrix(9, 0) = "Cbot"
                        strMatrix(10, 0) = "AsTop"
                        strMatrix(11, 0) = "AsBot"
                        strMatrix(12, 0) = "A"
                        strMatrix(13, 0) = "Pmax"
                        strMatrix(14, 0) = "Mmax"
                        If MOD_3D_Project.Project3D.DesignSections(nDesignSection).MyInfo.UnitSystem = 1 Then
                            strMatrix(0, 1) = ""
                            strMatrix(1, 1) = ""
                            strMatrix(2, 1) = "(ksi)"
                            strMatrix(3, 1) = "(ksi)"
                            strMatrix(4, 1) = "(in)"
                            strMatrix(5, 1) = "(in)"
                            strMatrix(6, 1) = "(in)"
                            strMatrix(7, 1) = "(in)"
                            strMatrix(8, 1) = "(in)"
                            strMatrix(9, 1) = "(in)"
                            strMatrix(10, 1) = "(in2)"
                            strMatrix(11, 1) = "(in2)"
                            strMatrix(12, 1) = "(in2)"
                            strMatrix(13, 1) = "(k)"
                            strMatrix(14, 1) = "(k-ft)"
                        Else
                            strMatrix(0, 1) = ""
                            strMatrix(1, 1) = ""
                            strMatrix(2, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitFy & ")"
                            strMatrix(3, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitFy & ")"
                            strMatrix(4, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(5, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(6, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(7, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(8, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(9, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                            strMatrix(10, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "2)"
                            strMatrix(11, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "2)"
                            strMatrix(12, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "2)"
                            strMatrix(13, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitF & ")"
                            strMatrix(14, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitM & ")"
                        End If
                        ' Row i holds Diaphragm(i - 2), so the first data row 2 takes
                        ' Diaphragm(0).
                        For i As Integer = 2 To wall.Diaphragm.GetUpperBound(0) + 2
                            With wall.Diaphragm(i - 2)
                                strMatrix(0, i) = .Name
                                strMatrix(1, i) = "Custom"
                                ' Shape types 1 and 2 are shown as T-beam and type 0 as Rect. Any
                                ' other type keeps the Custom label set just above.
                                Select Case .Type
                                    Case 1, 2 : strMatrix(1, i) = "T-beam"
                                    Case 0 : strMatrix(1, i) = "Rect"
                                End Select
                                strMatrix(2, i) = Math.Round(.Fy, 1).ToString
                                strMatrix(3, i) = Math.Round(.Fc, 1).ToString
                                strMatrix(4, i) = Math.Round(.H, 1).ToString
                                strMatrix(5, i) = Math.Round(.Bf, 1).ToString
                                ' The web and flange thicknesses apply only to T-beams.
                                ' Rectangular and custom shapes show N/A.
                                If .Type = 1 Or .Type = 2 Then
                                    strMatrix(6, i) = Math.Round(.Tw, 2).ToString
                                    strMatrix(7, i) = Math.Round(.Tf, 2).ToString
                                Else
                                    strMatrix(6, i) = "N/A"
                                    strMatrix(7, i) = "N/A"
                                End If
                                ' The cover and area columns always read RStop(0). The
                                ' bottom-layer columns read RSbot(0) only when the section is not
                                ' single-layer, and are left blank otherwise.
                                strMatrix(8, i) = Math.Round(.RStop(0).C, 1).ToString
                                If Not (.UseSingleLayer) Then
                                    strMatrix(9, i) = Math.Round(.RSbot(0).C, 1).ToString
                                Else
                                    strMatrix(9, i) = " "
                                End If
                                strMatrix(10, i) = Math.Round(.RStop(0).Ast, 1).ToString
                                If Not (.UseSingleLayer) Then
                                    strMatrix(11, i) = Math.Round(.RSbot(0).Ast, 1).ToString
                                Else
                                    strMatrix(11, i) = " "
                                End If
                                strMatrix(12, i) = Math.Round(.A, 1).ToString
                                ' Pmax and Mmax come from the section's Fmax and Mmax, rounded to
                                ' 1 decimal.
                                strMatrix(13, i) = Math.Round(.Fmax, 1).ToString
                                strMatrix(14, i) = Math.Round(.Mmax, 1).ToString
                            End With

                        Next

                    ' Type 6 adds no table here. colWidth stays Nothing, so the table step below
                    ' is skipped.
                    Case 6
                        '-disegnato nella sketch

                    Case 8
                        ' Combined walls (type 8) describe the combined sheet, the sheet and the
                        ' piles in a 13-column table that is wider on the left.
                        REP.addLine(0, lstr(247), SECTION_TEXT_FONT)
                        REP.addLine(16, lstr(248), TABLE_TITLE_FONT)
                        ReDim colWidth(12)
                        colWidth(0) = 140
                        colWidth(1) = 70
                        colWidth(2) = 70
                        colWidth(3) = 60
                        colWidth(4) = 60
                        colWidth(5) = 60
                        colWidth(6) = 60
                        colWidth(7) = 60
                        colWidth(8) = 60
                        colWidth(9) = 50
                        colWidth(10) = 50
                        colWidth(11) = 50
                        colWidth(12) = 50

                        ' Three rows again: header, units and the single combined-section row.
                        ReDim strMatrix(12, 2)
                        strMatrix(0, 0) = "DES"
                        strMatrix(1, 0) = "Sheet"
                        strMatrix(2, 0) = "Piles"
                        strMatrix(3, 0) = "A"
                        strMatrix(4, 0) = "Ixx"
                        strMatrix(5, 0) = "Sxx"
                        strMatrix(6, 0) = "Pile A"
                        strMatrix(7, 0) = "Pile Ixx"
                        strMatrix(8, 0) = "Pile Sxx"
                        strMatrix(9, 0) = "Pile D"
                        strMatrix(10, 0) = "Pile bf"
                        strMatrix(11, 0) = "Pile tf"
                        strMatrix(12, 0) = "Pile tw"
                        ' ts closes the unit labels of the combined section per unit length. UnitD
                        ' "cm" and UnitL "m" give "(cm2/m)".
                        Dim ts As String = "/" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                        strMatrix(0, 1) = " "
                        strMatrix(1, 1) = " "
                        strMatrix(2, 1) = " "
                        strMatrix(3, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "2" & ts
                        strMatrix(4, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "4" & ts
                        strMatrix(5, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & "3" & ts
                        ' The pile columns use the design section's area, inertia and modulus
                        ' units without a per-length suffix.
                        strMatrix(6, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitA & ")"
                        strMatrix(7, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitI & ")"
                        strMatrix(8, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitSxx & ")"
                        strMatrix(9, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                        strMatrix(10, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                        strMatrix(11, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                        strMatrix(12, 1) = "(" & MOD_3D_Project.Project3D.DesignSections(nDesignSection).ProjectInfo.UnitD & ")"
                        ' Columns 3 to 5 come from CombinedSheet, and the remaining pile columns
                        ' come from wall.Beam.
                        With wall.CombinedSheet
                            strMatrix(0, 2) = .Designation
                            strMatrix(1, 2) = wall.Sheet.Designation
                            Dim kp As String = ""

                            ' Beam type 1 prints the plain beam name. Other beams print "2x"
                            ' before the name when UseDoubleChannel is set, and kp then puts "2X"
                            ' in front of the pile A, Ixx and Sxx values.
                            If wall.Beam.Type = 1 Then

                                strMatrix(2, 2) = wall.Beam.Name
                            Else
                                If wall.UseDoubleChannel Then
                                    strMatrix(2, 2) = "2x" & wall.Beam.Name
                                    kp = "2X"
                                Else
                                    strMatrix(2, 2) = wall.Beam.Name
                                End If
                            End If
                            ' These values are rounded with the project's RoundA, RoundIX and
                            ' RoundSX settings rather than fixed decimals.
                            strMatrix(3, 2) = Math.Round(.A, MOD_3D_Project.Project3D.GeneralInfo.RoundA).ToString
                            strMatrix(4, 2) = Math.Round(.Ixx, MOD_3D_Project.Project3D.GeneralInfo.RoundIX).ToString
                            strMatrix(5, 2) = Math.Round(.Sxx, MOD_3D_Project.Project3D.GeneralInfo.RoundSX).ToString
                            strMatrix(6, 2) = kp & Math.Round(wall.Beam.A, MOD_3D_Project.Project3D.GeneralInfo.RoundA).ToString
                            strMatrix(7, 2) = kp & Math.Round(wall.Beam.Ixx, MOD_3D_Project.Project3D.GeneralInfo.RoundIX).ToString
                            strMatrix(8, 2) = kp & Math.Round(wall.Beam.Sxx, MOD_3D_Project.Project3D.GeneralInfo.RoundSX).ToString
                            strMatrix(9, 2) = Math.Round(wall.Beam.D, MOD_3D_Project.Project3D.GeneralInfo.RoundDX).ToString
                            ' For beam type 1, bf and tw are blank and the tf column shows the
                            ' single thickness tP. Other beams fill bf, tf and tw.
                            If wall.Beam.Type = 1 Then ' LAMIERA PIEGATA 
                                strMatrix(10, 2) = " "
                                strMatrix(11, 2) = Math.Round(wall.Beam.tP, MOD_3D_Project.Project3D.GeneralInfo.RoundDX).ToString
                                strMatrix(12, 2) = " "
                            Else
                                strMatrix(10, 2) = Math.Round(wall.Beam.bf, MOD_3D_Project.Project3D.GeneralInfo.RoundDX).ToString
                                strMatrix(11, 2) = Math.Round(wall.Beam.tf, MOD_3D_Project.Project3D.GeneralInfo.RoundDX).ToString
                                strMatrix(12, 2) = Math.Round(wall.Beam.tw, MOD_3D_Project.Project3D.GeneralInfo.RoundDX).ToString
                            End If
                        End With
                    ' Type 10 prints only a thickness line. W is converted with ConvLD, rounded
                    ' with RoundDX and followed directly by UnitD, and no table is made.
                    Case 10
                        'paratie in legno o plate steel wall
                        If wall.WallTypeClassIndex = 48 Then

                            REP.addLine(0, "Steel plate thickness = " & Math.Round(wall.W * MOD_3D_Project.Project3D.GeneralInfo.ConvLD, MOD_3D_Project.Project3D.GeneralInfo.RoundDX) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, SECTION_TEXT_FONT)

                        Else

                            REP.addLine(0, "Timber sheet pile thickness = " & Math.Round(wall.W * MOD_3D_Project.Project3D.GeneralInfo.ConvLD, MOD_3D_Project.Project3D.GeneralInfo.RoundDX) & MOD_3D_Project.Project3D.GeneralInfo.UnitD, SECTION_TEXT_FONT)
                        End If

                    ' Type 12 takes its label and table from wall.CorrugatedSheet. Type 11 has no
                    ' case here and gets no table.
                    Case 12 '  CORRUGATED PLATE
                        ' The corrugated sheet line uses the CorrugatedSheet name, and its
                        ' GenerateTable builds the whole matrix from the project settings.
                        REP.addLine(0, "Corrugated sheeting: " & wall.CorrugatedSheet.Name, SECTION_TEXT_FONT)
                        strMatrix = wall.CorrugatedSheet.GenerateTable(MOD_3D_Project.Project3D.GeneralInfo)
                        ' There is one width per column of the generated table. ArraySetVal sets
                        ' them all to 60, then the first two are widened to 120, so the table
                        ' needs at least two columns.
                        ReDim colWidth(strMatrix.GetUpperBound(0))
                        ArraySetVal(colWidth, 60)
                        colWidth(0) = 120
                        colWidth(1) = 120


                End Select

                '----------------------------------------------------------------------------------
                If Not (colWidth Is Nothing) Then
                    ' For non-physical walls of any type other than 1, the first column (name or
                    ' designation) is dropped from both arrays before printing. Sheet pile walls
                    ' always keep it.
                    If (isPhysicalObject = False) And Not (wall.WallType = 1) Then
                        ' Both copies are one column shorter. For example, an 18-column beam table
                        ' becomes 17 columns, with temp1(i) taken from colWidth(i + 1).
                        Dim temp1(colWidth.GetUpperBound(0) - 1) As Integer
                        Dim temp2(strMatrix.GetUpperBound(0) - 1, strMatrix.GetUpperBound(1)) As String
                        ' Each column keeps all of its rows, so the header, unit and value rows
                        ' move together with the column.
                        For i As Integer = 0 To temp1.GetUpperBound(0)
                            temp1(i) = colWidth(i + 1)
                            For j As Integer = 0 To temp2.GetUpperBound(1)
                                temp2(i, j) = strMatrix(i + 1, j)
                            Next j
                        Next i
                        ' The shortened arrays replace the originals, so the table printed below
                        ' matches the column count.
                        colWidth = temp1
                        strMatrix = temp2

                    End If
                    ' One table is printed with all borders, TABLE_FONT and the fixed options 2
                    ' and True.
                    REP.addTable(0, colWidth, strMatrix, BorderSide.All, TABLE_FONT, 2, True)
                End If

                ' A second table of reinforcement for each slab is added only when
                ' UseMultipleSlabs is set and the wall is a reinforced, non-plain concrete wall of
                ' type 0, 2, 3 or 4. Other cases add nothing more.
                If wall.UseMultipleSlabs = False Then '-------------------------------------------------------------------------------------------------------------------------------

                ElseIf wall.WallType = 0 Or wall.WallType = 2 Or wall.WallType = 3 Then
                    ' This branch is for types 0, 2 and 3. Each slab contributes one row for each
                    ' top rebar layer in RStop.
                    If wall.UseReinforcement = True And wall.UsePlainConcrete = False Then
                        Dim nd As Integer = 0
                        '----------------------------------------------------------------------------------------------------------
                        'the numbering here is not as used elsewhere in DEEPEX GENERAL
                        'here we DO count the MAIN slab (as wall) and all his SUBSLABS
                        Dim n1, n2 As Integer
                        ' The loop makes RowCount the last data-row index minus 2. For example,
                        ' two slabs with RStop upper bounds 1 and 0 give -1 + 2 + 1 = 2, so the
                        ' matrix has rows 0 to 4: two header rows and three data rows.
                        Dim RowCount As Integer = -1
                        ' This test is always true in this branch, so nd becomes the last
                        ' Diaphragm index and every slab is listed.
                        If wall.UseMultipleSlabs Then nd = wall.Diaphragm.GetUpperBound(0)
                        For i As Integer = 0 To nd
                            n1 = wall.Diaphragm(i).RStop.GetUpperBound(0)
                            RowCount = RowCount + 1 + n1
                        Next
                        ' The table has 8 columns. Its row dimension, RowCount + 2, is the last
                        ' data-row index.
                        ReDim strMatrix(7, RowCount + 2) : ReDim colWidth(7)
                        colWidth(0) = 40
                        colWidth(1) = 60 : colWidth(2) = 60
                        colWidth(3) = 60 : colWidth(4) = 60 : colWidth(5) = 60 : colWidth(6) = 60 : colWidth(7) = 60
                        ' The column headers are length, bar count, cover, bar size, bar area,
                        ' shear bar, shear spacing and shear area. Row 1 holds their units from
                        ' the project.
                        strMatrix(0, 0) = "L" : strMatrix(1, 0) = "Number"
                        strMatrix(2, 0) = "c"
                        strMatrix(3, 0) = "Bar" : strMatrix(4, 0) = "Asteel"
                        strMatrix(5, 0) = "Shear Bar" : strMatrix(6, 0) = "Shear space" : strMatrix(7, 0) = "Shear Area"
                        strMatrix(0, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")" : strMatrix(1, 1) = "Bars"
                        strMatrix(2, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
                        strMatrix(3, 1) = "Size" : strMatrix(4, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitA & ")"
                        strMatrix(5, 1) = "Designation" : strMatrix(6, 1) = "vert.(" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")" : strMatrix(7, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitA & ")"
                        ' n4 starts at 1 and is incremented before each write, so the first data
                        ' row is row 2.
                        Dim k As Integer, n4 As Integer = 1
                        For i As Integer = 0 To nd
                            n1 = wall.Diaphragm(i).RStop.GetUpperBound(0)
                            For k = 0 To n1
                                n4 = n4 + 1
                                ' Only the first row of each slab shows the slab length and the
                                ' shear bar. The later rows of the same slab are blank in those
                                ' columns, so each slab reads as a block.
                                If k = 0 Then
                                    ' Option Strict Off lets the rounded slab length be stored as
                                    ' a string implicitly.
                                    strMatrix(0, n4) = Math.Round(wall.Lslabsection(i), 3)
                                    '---
                                    If wall.Diaphragm(i).Rv.Ast > 0 Then
                                        strMatrix(5, n4) = wall.Diaphragm(i).Rv.Name
                                        strMatrix(6, n4) = Math.Round(wall.Diaphragm(i).Sv, 3).ToString
                                        strMatrix(7, n4) = Math.Round(wall.Diaphragm(i).Rv.Ast, 6).ToString
                                    Else
                                        strMatrix(5, n4) = "N/A" : strMatrix(6, n4) = "N/A" : strMatrix(7, n4) = "N/A"
                                    End If
                                Else
                                    strMatrix(0, n4) = " " : strMatrix(5, n4) = " " : strMatrix(6, n4) = " " : strMatrix(7, n4) = " "

                                End If
                                ' The bar count, cover, bar name and area come from layer k of the
                                ' slab's RStop. Cover is rounded to 3 decimals and area to 6.
                                strMatrix(1, n4) = wall.Diaphragm(i).RStop(k).N.ToString
                                strMatrix(2, n4) = Math.Round(wall.Diaphragm(i).RStop(k).C, 3).ToString
                                strMatrix(3, n4) = wall.Diaphragm(i).RStop(k).R.Name
                                strMatrix(4, n4) = Math.Round(wall.Diaphragm(i).RStop(k).R.Ast, 6).ToString

                            Next k
                        Next i

                        ' The multiple-slab table uses the same border, font and options as the
                        ' property table.
                        REP.addTable(0, colWidth, strMatrix, BorderSide.All, TABLE_FONT, 2, True)


                    End If
                ElseIf wall.WallType = 4 Then
                    ' The type 4 version has two sides. The left columns come from RStop, the
                    ' right columns from RSbot, and each slab takes as many rows as its longer
                    ' side.
                    If wall.UseReinforcement = True And wall.UsePlainConcrete = False Then

                        Dim nd As Integer = 0
                        '----------------------------------------------------------------------------------------------------------
                        'the numbering here is not as used elsewhere in DEEPEX GENERAL
                        'here we DO count the MAIN slab (as wall) and all his SUBSLABS
                        Dim n3, n1, n2 As Integer
                        Dim RowCount As Integer = -1
                        ' nd is again the last Diaphragm index, because UseMultipleSlabs is known
                        ' to be true in this branch.
                        If wall.UseMultipleSlabs Then nd = wall.Diaphragm.GetUpperBound(0)
                        For i As Integer = 0 To nd
                            n1 = wall.Diaphragm(i).RStop.GetUpperBound(0) : n2 = wall.Diaphragm(i).RSbot.GetUpperBound(0)
                            ' Rows for each slab are max(top layers, bottom layers). For example,
                            ' upper bounds 2 and 0 give 3 rows for that slab.
                            n3 = Math.Max(n1, n2)
                            RowCount = RowCount + 1 + n3
                        Next
                        ' The table has 12 columns. Its row dimension is sized the same way as in
                        ' the single-side table.
                        ReDim strMatrix(11, RowCount + 2) : ReDim colWidth(11)
                        colWidth(0) = 40 : colWidth(1) = 55 : colWidth(2) = 55 : colWidth(3) = 55 : colWidth(4) = 55
                        colWidth(5) = 55 : colWidth(6) = 55 : colWidth(7) = 55 : colWidth(8) = 55 : colWidth(9) = 55 : colWidth(10) = 55 : colWidth(11) = 55
                        ' Headers run in this order: length, then number, cover, bar and area for
                        ' the left side, the same four for the right side, and finally the shear
                        ' bar, spacing and area.
                        strMatrix(0, 0) = "L" : strMatrix(1, 0) = "Number" : strMatrix(2, 0) = "c.Left" : strMatrix(3, 0) = "Bar.L" : strMatrix(4, 0) = "Ast.L"
                        strMatrix(5, 0) = "Number" : strMatrix(6, 0) = "c.Right" : strMatrix(7, 0) = "Bar.R" : strMatrix(8, 0) = "Ast.R"
                        strMatrix(9, 0) = "Shear Bar" : strMatrix(10, 0) = "Shear space" : strMatrix(11, 0) = "Shear Area"
                        strMatrix(0, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")" : strMatrix(1, 1) = "Bars L" : strMatrix(2, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")"
                        strMatrix(3, 1) = "Size L" : strMatrix(4, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitA & ")" : strMatrix(5, 1) = "Bars R"
                        strMatrix(6, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ")" : strMatrix(7, 1) = "Size R" : strMatrix(8, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitA & ")"
                        strMatrix(9, 1) = "Des." : strMatrix(10, 1) = "V/H. " & MOD_3D_Project.Project3D.GeneralInfo.UnitD : strMatrix(11, 1) = "(" & MOD_3D_Project.Project3D.GeneralInfo.UnitA & ")"
                        ' n4 again starts at 1, so the first slab's first row is row 2.
                        Dim k As Integer, n4 As Integer = 1
                        For i As Integer = 0 To nd
                            n2 = wall.Diaphragm(i).RStop.GetUpperBound(0) : n3 = wall.Diaphragm(i).RSbot.GetUpperBound(0)
                            ' n2 and n3 now hold the top and bottom upper bounds, and n1 is the
                            ' larger of the two. This is the reverse of how they were used in the
                            ' counting loop.
                            n1 = Math.Max(n2, n3)
                            For k = 0 To n1
                                n4 = n4 + 1
                                ' The first row of each slab carries the slab length and the shear
                                ' data. Shear spacing prints as Sv/Sh, each rounded to 3 decimals.
                                If k = 0 Then
                                    strMatrix(0, n4) = Math.Round(wall.Lslabsection(i), 3)
                                    '---
                                    If wall.Diaphragm(i).Rv.Ast > 0 Then
                                        strMatrix(9, n4) = wall.Diaphragm(i).Rv.Name
                                        strMatrix(10, n4) = Math.Round(wall.Diaphragm(i).Sv, 3).ToString & "/" & Math.Round(wall.Diaphragm(i).Sh, 3).ToString
                                        strMatrix(11, n4) = Math.Round(wall.Diaphragm(i).Rv.Ast, 6).ToString
                                    Else
                                        strMatrix(9, n4) = "N/A" : strMatrix(10, n4) = "N/A" : strMatrix(11, n4) = "N/A"
                                    End If
                                Else
                                    ' On the following rows of a slab, columns 5 to 7 are blanked
                                    ' here and then set again by the right-side step below.
                                    strMatrix(0, n4) = " " : strMatrix(5, n4) = " " : strMatrix(6, n4) = " " : strMatrix(7, n4) = " "

                                End If
                                ' The left side fills only while k is within the RStop layers.
                                ' Past that point, its four columns are blanked.
                                If k <= n2 Then
                                    strMatrix(1, n4) = wall.Diaphragm(i).RStop(k).N.ToString
                                    strMatrix(2, n4) = Math.Round(wall.Diaphragm(i).RStop(k).C, 3).ToString
                                    strMatrix(3, n4) = wall.Diaphragm(i).RStop(k).R.Name
                                    strMatrix(4, n4) = Math.Round(wall.Diaphragm(i).RStop(k).R.Ast, 6).ToString
                                Else
                                    strMatrix(1, n4) = " " : strMatrix(2, n4) = " " : strMatrix(3, n4) = " " : strMatrix(4, n4) = " "
                                End If
                                ' The right side fills only while k is within the RSbot layers.
                                ' Past that point, its four columns are blanked.
                                If k <= n3 Then
                                    strMatrix(5, n4) = wall.Diaphragm(i).RSbot(k).N.ToString
                                    strMatrix(6, n4) = Math.Round(wall.Diaphragm(i).RSbot(k).C, 3).ToString
                                    strMatrix(7, n4) = wall.Diaphragm(i).RSbot(k).R.Name
                                    strMatrix(8, n4) = Math.Round(wall.Diaphragm(i).RSbot(k).R.Ast, 6).ToString
                                Else
                                    strMatrix(5, n4) = " " : strMatrix(6, n4) = " " : strMatrix(7, n4) = " " : strMatrix(8, n4) = " "
                                End If

                            Next
                        Next
                        ' The two-sided slab table is added last.
                        REP.addTable(0, colWidth, strMatrix, BorderSide.All, TABLE_FONT, 2, True)

                    End If
                End If
                ' The report is built from everything appended so far and returned.
                wallSection = REP.getReport
            Catch ex As Exception
                ' Any exception outside the sketch step gives Nothing, so callers must handle a
                ' missing section.
                wallSection = Nothing

            End Try
        End Function

    End Class

End Module
End Namespace
