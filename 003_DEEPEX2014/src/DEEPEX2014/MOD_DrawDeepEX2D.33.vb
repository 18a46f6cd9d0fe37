' Draws a boring's soil layers as a vertical column of colored, outlined rectangles on a Graphics
' surface, using the graph's scale and elevation range, and labels each layer with centered text.
' The table-format routine works in two passes: it first builds every layer's label strings and
' measures them to fix one common column width and each layer's text-block height, then it fills
' each layer box and stacks its labels downward from a running y-position kept in the same
' per-layer array. The custom variant sizes the column from the boring name alone and draws only
' layer names, elevations and the boring name. Both routines return the width they used through
' MyBoringTableWidth and dispose their pen and brushes when done.
Imports Microsoft.VisualBasic.ApplicationServices

Imports Elegant.Ui
Imports DevExpress.Utils.Serializing.Helpers
Imports System.Reflection
Imports System.Diagnostics.Eventing
Imports System.Drawing.Drawing2D
Imports DeepExLinkCsharp
Imports DevExpress.Internal
Imports System.Windows.Forms.VisualStyles
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports Networker.Account
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Class DrawDeepEX2D
        ''' <summary>
        ''' Draws the boring as a table of layer boxes with names and strength, unit-weight and
        ''' stiffness labels, but only when MyG.ReverseY is set; otherwise it draws nothing apart
        ''' from reporting no width. MyN selects the design-section stage whose undrained-analysis
        ''' mode decides which strength values are shown. Per-layer arrays are indexed 1 to NLAYERS
        ''' to match MyB.MyLayers, leaving slot 0 unused.
        ''' </summary>
        Public Shared Sub DrawBoringSectionTableFormat(ByRef g As System.Drawing.Graphics,
                                     ByRef MyB As MOD_BoringClass.Boring, ByVal MyG As MODgraphs.GraphSetting,
                                     ByVal Xo As Double, ByVal Yo As Double, MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                     ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font,
                                     ByRef MyFontC As Font, ByRef PlaceAtRightIfApplicableB As Boolean, ByRef MyBoringTableWidth As Integer,
                                     ByRef Soils As List(Of MODsoils.Soil))


            Dim MyPen As Pen = New Pen(Color.Black)
            MyPen.Width = 1
            Dim CurentX As Integer, CurentY1 As Integer, CurentY2 As Integer, BY As Integer, n As Integer
            Dim MySW As SolidBrush = New SolidBrush(Color.Black)
            Dim MySB As SolidBrush = New SolidBrush(Color.Black)
            Dim mystring As String
            Dim S_x As Double = MyG.ScaleX
            Dim S_y As Double = MyG.ScaleY
            Dim NLAYERS As Integer = MyB.Nlayers
            Dim NLAYERS_v As Integer
            Dim TableWidth As Integer = 10
            Dim SoilNameHeight As Integer
            Dim SoilPropertiesHeight As Integer

            ' Decimal places for strength values: 3 in the SI kN-m-Pa system, otherwise 1. The
            ' first rounding below uses one fewer place, for example 2 in SI, so 12.3456 becomes
            ' 12.35.
            Dim iDVprec As Integer = 1
            If DS.ProjectInfo.UnitSystem = ProjectInformation.EN_UNIT_SYSTEM.SI_kN_m_Pa Then iDVprec = 3

            SoilNameHeight = MyFont.Size + 4
            SoilPropertiesHeight = MyFontC.Size + 4

            Dim SoilsPropertieString(NLAYERS) As String
            Dim soilsUnitString(NLAYERS) As String
            Dim SoilsPropertieString1(NLAYERS) As String
            Dim SoilsStiffnessString(NLAYERS) As String
            Dim SoilDSsuffix(NLAYERS) As String
            Dim SoilsC(NLAYERS) As Double
            Dim SoilsFR(NLAYERS) As Double
            Dim SoilHeight(NLAYERS) As Integer
            Dim mystring1 As String = ""
            ' With springs, the undrained strength label reads "Su.max" instead of "Su".
            If DS.UseSprings Then mystring1 = ".max"
            'Draw Soil Name and Properties
            Dim ShowPropertiesB As Boolean
            ' Stiffness lines are reserved and drawn only for spring or finite-element analyses.
            If DS.UseSprings Then ShowPropertiesB = True
            If DS.UseFE Then ShowPropertiesB = True

            Dim DG_DS As Boolean = DS.UseSprings
            Dim myStr As String
            Dim ShowSoilCF As Boolean = Show_Soil_CF
            ' When the boring is shown both on the side and as a table, only soil names are drawn
            ' here, and strength lines, elevations and extra rows are dropped from the height and
            ' width.
            If ShowBoringOnSide = MOD_BoringClass.BoringShow_OnSideAndTable Then ShowSoilCF = False
            If MyG.ReverseY Then
                CurentY1 = CInt(Yo - (MyG.Ymax - MyB.MyLayers(1).EL) * S_y)
                ' Bottom of the plotted range in pixels; the last layer's box extends down to this
                ' line.
                CurentY2 = CInt(Math.Abs(MyG.Ymax - MyG.Ymin) * S_y + Yo)
                CurentX = CInt(Xo)
                Dim SoilC As Double
                Dim SoilFR As Double
                Dim mystring2 As String
                'Calculate and find Table Width
                For n = 1 To NLAYERS
                    ' Default values for non-cohesive soils; the cohesive cases below overwrite
                    ' them with unrounded values.
                    SoilC = Math.Round(Soils(MyB.MyLayers(n).LayerIndx).c, iDVprec - 1)
                    SoilFR = Math.Round(Soils(MyB.MyLayers(n).LayerIndx).FR, 2)
                    mystring2 = "c= "
                    SoilDSsuffix(n) = ""
                    myStr = ""
                    If Soils(MyB.MyLayers(n).LayerIndx).SoilType = soilTypes.Cohesive Then
                        ' The stage's undrained mode picks the strength pair. Drained shows c' and
                        ' φ', or c=0 with constant-volume friction (".cv") under springs.
                        ' UndrainedAll shows Su with zero friction. Soil decides by each soil's
                        ' IsUndrained flag. Undrained shows Su with undrained friction (".cu").
                        Select Case DS.Staging(0).S(MyN).UndrainedAnalysis
                            Case UndrainedAnalysisCode.Drained
                                mystring2 = "c'" + "= "
                                SoilC = Soils(MyB.MyLayers(n).LayerIndx).c
                                SoilFR = Soils(MyB.MyLayers(n).LayerIndx).FR
                                If ShowPropertiesB And DS.UseSprings Then
                                    SoilC = 0.0#
                                    SoilFR = Soils(MyB.MyLayers(n).LayerIndx).FRcv
                                    myStr = ".cv"
                                End If
                                SoilDSsuffix(n) = " (DR.)"
                            Case UndrainedAnalysisCode.UndrainedAll
                                mystring2 = "Su" + mystring1 + "= "
                                SoilC = Soils(MyB.MyLayers(n).LayerIndx).Su
                                SoilFR = 0.0#
                                SoilDSsuffix(n) = " (UND.)"
                            Case UndrainedAnalysisCode.Soil
                                mystring2 = "Su" + mystring1 + "= "
                                SoilC = Soils(MyB.MyLayers(n).LayerIndx).Su
                                If Soils(MyB.MyLayers(n).LayerIndx).IsUndrained Then
                                    SoilFR = 0.0#
                                    SoilDSsuffix(n) = " (UND.)"
                                Else
                                    SoilDSsuffix(n) = " (DR.)"
                                    mystring2 = "c'= "
                                    SoilC = Soils(MyB.MyLayers(n).LayerIndx).c
                                    If ShowPropertiesB And DS.UseSprings Then
                                        SoilC = 0.0#
                                        SoilFR = Soils(MyB.MyLayers(n).LayerIndx).FRcv
                                        myStr = ".cv"
                                    End If
                                End If
                            Case UndrainedAnalysisCode.Undrained
                                mystring2 = "Su" + mystring1 + "= "
                                SoilC = Soils(MyB.MyLayers(n).LayerIndx).Su
                                SoilFR = Soils(MyB.MyLayers(n).LayerIndx).FRu
                                myStr = ".cu"
                        End Select
                    End If
                    ' Unit-weight label is built for every layer and is always non-empty, so its
                    ' line is drawn whenever ShowSoilCF is set.
                    soilsUnitString(n) = "γt= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).gt, 3) & " " & DS.ProjectInfo.UnitDS

                    ' A strength label exists only for positive cohesion. At zero it stays Nothing
                    ' and is neither measured nor drawn, because drawing also checks SoilsC(n) >
                    ' 0.
                    If SoilC > 0 Then
                        SoilsPropertieString(n) = mystring2 & Math.Round(SoilC, iDVprec) & " " & DS.ProjectInfo.UnitC
                        ' Without springs, a cohesive Su label in any mode except Undrained can
                        ' show strength growing with effective vertical stress: SuStart plus slope
                        ' times σ'vo, capped at Su, on two lines. SoilC becomes SuStart and is
                        ' stored below, so a zero SuStart hides the whole line when drawing.
                        If Not DG_DS Then
                            If Soils(MyB.MyLayers(n).LayerIndx).SoilType = soilTypes.Cohesive And mystring2.StartsWith("Su") Then
                                If DS.Staging(0).S(MyN).UndrainedAnalysis <> UndrainedAnalysisCode.Undrained Then
                                    If Soils(MyB.MyLayers(n).LayerIndx).UseClaySVEslope Then
                                        SoilC = Soils(MyB.MyLayers(n).LayerIndx).SuStart
                                        SoilsPropertieString(n) = mystring2 & Math.Round(SoilC, iDVprec) & DS.ProjectInfo.UnitC & " + " &
                                            Math.Round(Soils(MyB.MyLayers(n).LayerIndx).fClaySVEslope, 3) & GREEK_Sigma & "'vo " & vbCrLf &
                                            "Su<" & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).Su, iDVprec) & DS.ProjectInfo.UnitC
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Language 1 labels the friction angle in "grad"; every other language uses
                    ' "deg".
                    If LangNumber <> 1 Then
                        SoilsPropertieString1(n) = "ɸ'" & myStr & "= " & Math.Round(SoilFR, 3) & " deg"
                    Else
                        SoilsPropertieString1(n) = "ɸ'" & myStr & "= " & Math.Round(SoilFR, 3) & " grad"
                    End If

                    ' TableWidth is an Integer, so each measured Single width is rounded back when
                    ' stored. The column must fit the widest label of any layer.
                    TableWidth = Math.Max(TableWidth, g.MeasureString(Soils(MyB.MyLayers(n).LayerIndx).Name & SoilDSsuffix(n), MyFont).Width)
                    TableWidth = Math.Max(TableWidth, g.MeasureString(soilsUnitString(n), MyFontC).Width)
                    ' Rock with a strength model measures its σci line, the widest of the rock
                    ' rows drawn later.
                    If Soils(MyB.MyLayers(n).LayerIndx).SoilType = soilTypes.Rock Then
                        If Soils(MyB.MyLayers(n).LayerIndx).RockStrengthModel >= 1 Then
                            TableWidth = Math.Max(TableWidth, g.MeasureString(GREEK_Sigma & ".ci= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).sci, 2) & DS.ProjectInfo.UnitS, MyFontC).Width)
                        End If

                    End If
                    ' Saved so the drawing pass can test positivity without rebuilding the
                    ' strings.
                    SoilsC(n) = SoilC
                    SoilsFR(n) = SoilFR

                    ' From here SoilHeight(n) adds up the pixel height of the layer's text block.
                    ' Example: font sizes 10 and 8 give row heights 14 and 12. With c and φ
                    ' positive, ShowSoilCF and ShowPropertiesB all set, the total is
                    ' 12+12+14+24+12 = 74.
                    If SoilC > 0 Then
                        TableWidth = Math.Max(TableWidth, g.MeasureString(SoilsPropertieString(n), MyFontC).Width)
                        If ShowSoilCF Then SoilHeight(n) += SoilPropertiesHeight
                    End If

                    If SoilFR > 0 Then
                        If ShowSoilCF Then SoilHeight(n) += SoilPropertiesHeight
                        If ShowSoilCF Then TableWidth = Math.Max(TableWidth, g.MeasureString(SoilsPropertieString1(n), MyFontC).Width)
                    End If
                    SoilHeight(n) += SoilNameHeight
                    ' Two fixed property rows are reserved whenever property text is shown,
                    ' whatever the soil.
                    If ShowSoilCF Then SoilHeight(n) += 2 * SoilPropertiesHeight
                    If ShowSoilCF And ShowPropertiesB Then
                        SoilHeight(n) += SoilPropertiesHeight
                        If DS.UseSprings Then
                            ' Spring stiffness label by soil model: 0 shows E and rEur; 1 adds the
                            ' exponent; 2 shows subgrade modulus kvc in force per length cubed
                            ' with rKur; 3 adds Go and γ70; 4 shows E only. Other model numbers
                            ' leave the string Nothing.
                            Select Case Soils(MyB.MyLayers(n).LayerIndx).Model
                                Case 0
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS & vbCrLf & "rEur= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).rEur, 1)
                                Case 1
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS & vbCrLf & "rEur=" & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).rEur, 1) & " e= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).m, 3)
                                Case 2
                                    SoilsStiffnessString(n) = "kvc= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).f, 0) & " " & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & "3" & vbCrLf & "rkur= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).rKur, 1)
                                Case 3
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS & vbCrLf & "Go= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).Go, 0) & " " & DS.ProjectInfo.UnitS & " " + GREEK_GAMMA & "70= " & Soils(MyB.MyLayers(n).LayerIndx).g70 & vbCrLf & "rEur=" & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).rEur, 1) & " e= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).m, 3)
                                Case 4
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0)
                            End Select
                        End If
                        ' Checked after the spring labels, so with both springs and FE the FE
                        ' label wins. Models 0 and 2 show E only here.
                        If DS.UseFE Then
                            Select Case Soils(MyB.MyLayers(n).LayerIndx).Model
                                Case 0, 2
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS
                                Case 1
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS & vbCrLf & "rEur=" & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).rEur, 1) & " e= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).m, 3)
                                Case 3
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0) & " " & DS.ProjectInfo.UnitS & vbCrLf & "Go= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).Go, 0) & " " & DS.ProjectInfo.UnitS & " " + GREEK_GAMMA & "70= " & Soils(MyB.MyLayers(n).LayerIndx).g70 & vbCrLf & "rEur=" & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).rEur, 1) & " e= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).m, 3)
                                Case 4
                                    SoilsStiffnessString(n) = "E= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).E, 0)
                            End Select
                        End If
                        ' Under springs with ControlESP, a cohesive soil in a non-drained mode
                        ' replaces its label with the undrained stiffness: Eu for clay type 0, Kwu
                        ' for type 1. This happens in Undrained mode, or in Dual mode when the
                        ' soil is undrained.
                        If DS.UseSprings And DS.ControlESP Then
                            If DS.Staging(0).S(MyN).UndrainedAnalysis >= 1 And Soils(MyB.MyLayers(n).LayerIndx).SoilType = soilTypes.Cohesive Then
                                If Soils(MyB.MyLayers(n).LayerIndx).SimpleClayType = 0 Then
                                    If DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisOptions.Undrained Then
                                        SoilsStiffnessString(n) = "Eu= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).Eu, 0) & " " & DS.ProjectInfo.UnitS
                                    ElseIf DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisOptions.Dual And Soils(MyB.MyLayers(n).LayerIndx).IsUndrained Then
                                        SoilsStiffnessString(n) = "Eu= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).Eu, 0) & " " & DS.ProjectInfo.UnitS
                                    End If
                                ElseIf Soils(MyB.MyLayers(n).LayerIndx).SimpleClayType = 1 Then
                                    If DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisOptions.Undrained Then
                                        SoilsStiffnessString(n) = "Kwu= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).Kwu, 0) & " " & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & "3"
                                    ElseIf DS.Staging(0).S(MyN).UndrainedAnalysis = UndrainedAnalysisOptions.Dual And Soils(MyB.MyLayers(n).LayerIndx).IsUndrained Then
                                        SoilsStiffnessString(n) = "Kwu= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).Kwu, 0) & " " & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & "3"
                                    End If
                                End If
                            End If
                        End If
                        TableWidth = Math.Max(TableWidth, g.MeasureString(SoilsStiffnessString(n), MyFontC).Width)
                    End If
                Next
                ' Adds 20 px of padding. The final width is also returned to the caller for
                ' layout.
                TableWidth += 20
                MyBoringTableWidth = TableWidth
                ' For right placement the column is shifted left so its right edge sits at Xo.
                If PlaceAtRightIfApplicableB Then CurentX = CurentX - TableWidth

                For n = 1 To NLAYERS

                    ' Top of the layer box. Example: Ymax 10, EL 4, S_y 20, Yo 50 gives 50 + 6×20
                    ' = 170.
                    CurentY1 = CInt(Yo + (MyG.Ymax - MyB.MyLayers(n).EL) * S_y)
                    BY = CurentY1

                    MySW.Color = Soils(MyB.MyLayers(n).LayerIndx).Color
                    ' Transparency keeps the soil's RGB and replaces only the alpha with
                    ' TranLevel.
                    If ShowTransparentB Then
                        MySW.Color = Color.FromArgb(TranLevel, MySW.Color.R, MySW.Color.G, MySW.Color.B)
                    End If
                    ' Box height is the gap to the next layer's top, never negative. If the next
                    ' layer starts below Ymin, the box stops at Ymin. Example: EL 4, next EL -6,
                    ' Ymin -2, S_y 20 gives 6×20 = 120 px instead of 200.
                    If n < NLAYERS Then
                        NLAYERS_v = CInt(Math.Max(0.0#, (MyB.MyLayers(n).EL - MyB.MyLayers(n + 1).EL) * S_y))
                        'case which varies since YMIN has been changed to a higher value as for example excavation is above boring end elevation. 
                        If MyB.MyLayers(n).EL > MyG.Ymin And MyB.MyLayers(n + 1).EL < MyG.Ymin Then NLAYERS_v = CInt(Math.Max(0.0#, (MyB.MyLayers(n).EL - MyG.Ymin) * S_y))
                    Else
                        NLAYERS_v = Math.Max(0, CurentY2 - CurentY1)
                    End If

                    ' Layers whose top lies below the plotted range are not drawn at all.
                    If MyB.MyLayers(n).EL < MyG.Ymin Then Continue For

                    g.FillRectangle(MySW, CurentX, CurentY1, TableWidth, NLAYERS_v)
                    g.DrawRectangle(MyPen, CurentX, CurentY1, TableWidth, NLAYERS_v)

                    ' Every layer after the first gets its top elevation, raised by one font size
                    ' so it sits just above the boundary. It goes right of the column, or left of
                    ' it when right-placed, ending 2 px before the column edge.
                    If n > 1 Then
                        If ShowSoilCF Then
                            mystring = CStr(Math.Round(MyB.MyLayers(n).EL, 2)) & " " & DS.ProjectInfo.UnitL
                            If Not PlaceAtRightIfApplicableB Then g.DrawString(mystring, MyFontC, MySB, CSng(CurentX + TableWidth + 2), CSng(CurentY1 - MyFontC.Size)) _
                            Else g.DrawString(mystring, MyFontC, MySB, CSng(CurentX - g.MeasureString(mystring, MyFontC).Width - 2), CSng(CurentY1 - MyFontC.Size)) ' this is where the BORING LAYER ELEVATION is drawn 
                        End If
                    End If

                    ' Turns the accumulated text height into the first text row, centering the
                    ' block in the box and clamping it to the box top. Example: top 100, box 80,
                    ' text 40 gives 120. A box of 30 with text 50 gives 90, clamped to 100.
                    SoilHeight(n) = CSng(CurentY1 + (NLAYERS_v - SoilHeight(n)) * 0.5#)
                    SoilHeight(n) = Math.Max(SoilHeight(n), CurentY1)

                    mystring = Soils(MyB.MyLayers(n).LayerIndx).Name & SoilDSsuffix(n)
                    g.DrawString(mystring, MyFont, MySB, CSng(CurentX + TableWidth / 2.0# - 0.5 * g.MeasureString(mystring, MyFont).Width), SoilHeight(n))
                    SoilHeight(n) = SoilHeight(n) + SoilNameHeight
                    Dim FlagCR As Boolean = True
                    ' Rock with a strength model shows GSI, mi, d.hb and σci, each followed by a
                    ' double row and nudged 10 px left. FlagCR then suppresses the c and φ lines.
                    If Soils(MyB.MyLayers(n).LayerIndx).SoilType = soilTypes.Rock Then
                        If Soils(MyB.MyLayers(n).LayerIndx).RockStrengthModel >= 1 Then
                            FlagCR = False

                            mystring = "GSI= " + (Soils(MyB.MyLayers(n).LayerIndx).GSI).ToString
                            g.DrawString(mystring, MyFontC, MySB, CSng(CurentX - 10 + TableWidth / 2.0# - 0.5 * g.MeasureString(mystring, MyFontC).Width), SoilHeight(n))
                            SoilHeight(n) = SoilHeight(n) + 2 * SoilPropertiesHeight

                            mystring = "mi= " + (Soils(MyB.MyLayers(n).LayerIndx).mi).ToString
                            g.DrawString(mystring, MyFontC, MySB, CSng(CurentX - 10 + TableWidth / 2.0# - 0.5 * g.MeasureString(mystring, MyFontC).Width), SoilHeight(n))
                            SoilHeight(n) = SoilHeight(n) + 2 * SoilPropertiesHeight

                            mystring = "d.hb= " + (Soils(MyB.MyLayers(n).LayerIndx).Dhb).ToString
                            g.DrawString(mystring, MyFontC, MySB, CSng(CurentX - 10 + TableWidth / 2.0# - 0.5 * g.MeasureString(mystring, MyFontC).Width), SoilHeight(n))
                            SoilHeight(n) = SoilHeight(n) + 2 * SoilPropertiesHeight


                            mystring = GREEK_Sigma & ".ci= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).sci, 2) & DS.ProjectInfo.UnitS
                            g.DrawString(mystring, MyFontC, MySB, CSng(CurentX - 10 + TableWidth / 2.0# - 0.5 * g.MeasureString(mystring, MyFontC).Width), SoilHeight(n))
                            SoilHeight(n) = SoilHeight(n) + 2 * SoilPropertiesHeight

                        End If
                    End If
                    ' All rows below need ShowSoilCF; with it off, only the soil name appears in
                    ' the box.
                    If ShowSoilCF Then
                        If soilsUnitString(n) <> "" Then
                            g.DrawString(soilsUnitString(n), MyFontC, MySB, CSng(CurentX + TableWidth / 2.0# - 0.5 * g.MeasureString(soilsUnitString(n), MyFontC).Width), SoilHeight(n))
                            SoilHeight(n) = SoilHeight(n) + SoilPropertiesHeight
                        End If

                        If FlagCR Then
                            If SoilsC(n) > 0 Then
                                g.DrawString(SoilsPropertieString(n), MyFontC, MySB, CSng(CurentX + TableWidth / 2.0# - 0.5 * g.MeasureString(SoilsPropertieString(n), MyFontC).Width), SoilHeight(n))
                                SoilHeight(n) = SoilHeight(n) + SoilPropertiesHeight
                            End If

                            If SoilsFR(n) > 0 Then
                                g.DrawString(SoilsPropertieString1(n), MyFontC, MySB, CSng(CurentX + TableWidth / 2.0# - 0.5 * g.MeasureString(SoilsPropertieString1(n), MyFontC).Width), SoilHeight(n))
                                SoilHeight(n) = SoilHeight(n) + SoilPropertiesHeight
                            End If
                        End If

                        ' The stiffness text can hold line breaks, so it takes a double row. Like
                        ' the rock rows, it is shifted 10 px left of center.
                        If ShowPropertiesB Then
                            g.DrawString(SoilsStiffnessString(n), MyFontC, MySB, CSng(CurentX - 10 + TableWidth / 2.0# - 0.5 * g.MeasureString(SoilsStiffnessString(n), MyFontC).Width), SoilHeight(n))
                            SoilHeight(n) = SoilHeight(n) + 2 * SoilPropertiesHeight
                        End If

                        ' The soil-change note is drawn at a fixed 100 px right of the column's
                        ' left edge, near the box top, not in the centered stack. Any exception is
                        ' ignored, so the remaining layers are still drawn.
                        Try
                            mystring = MOD_PARATIE.RETURN_SoilChangeString(DS.Soil_Changes, MyB.MyLayers(n).LayerIndx, MyN, DS.ProjectInfo.UnitSystem, Soils, n, MyB, DS.ProjectInfo)
                            If mystring <> "" Then g.DrawString(mystring, MyFontC, MySB, CurentX + 100, CurentY1 + 2)
                        Catch ex As Exception
                        End Try
                        ' Anisotropy adds one row: the ratio for model 1, or a fixed label for
                        ' model 2. The row is added for any positive model number.
                        If Soils(MyB.MyLayers(n).LayerIndx).AnisotropyModel > 0 Then
                            Select Case Soils(MyB.MyLayers(n).LayerIndx).AnisotropyModel
                                Case 1
                                    g.DrawString("Anis: m.h= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).AnisotropyRatio, 3), MyFontC, MySB, CSng(CurentX + TableWidth / 2.0# - 0.5 * g.MeasureString("Anis. m.h= " & Math.Round(Soils(MyB.MyLayers(n).LayerIndx).AnisotropyRatio, 3), MyFontC).Width), SoilHeight(n))
                                Case 2
                                    g.DrawString("Anis: Discrete", MyFontC, MySB, CSng(CurentX + TableWidth / 2.0# - 0.5 * g.MeasureString("Anis: Discrete", MyFontC).Width), SoilHeight(n))
                            End Select
                            SoilHeight(n) = SoilHeight(n) + SoilPropertiesHeight
                        End If
                    End If
                Next

                ' The boring name goes just above the plot bottom, roughly centered by assuming
                ' 2.8 px per character. For example, a 10-character name starts 28 px left of the
                ' column center.
                If Not OptionDrawPaperStyle Then
                    mystring = MyB.Name
                    BY = CInt(Yo + (MyG.Ymax - MyG.Ymin) * S_y)
                    g.DrawString(mystring, MyFont, MySB, CSng(CurentX + TableWidth / 2.0# - mystring.Length * 2.8), CSng(BY - 15))
                End If

            End If

            ' Pen and brushes are created per call and released here on every path through the
            ' method.
            MyPen.Dispose()
            MySW.Dispose()
            MySB.Dispose()
        End Sub
        ''' <summary>
        ''' Draws a simpler boring column: one box per layer in the soil's color, the soil name,
        ''' layer elevations and the boring name, with no strength or stiffness text. It does not
        ''' depend on MyG.ReverseY and takes its units from MyI rather than a design section.
        ''' </summary>
        Public Shared Sub DrawBoringSectionTableCustomX(ByRef g As System.Drawing.Graphics,
                             ByRef MyB As MOD_BoringClass.Boring, ByVal MyG As MODgraphs.GraphSetting, ByVal Xo As Double, ByVal Yo As Double,
                             ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByRef MyFontC As Font,
                             ByRef MyBoringTableWidth As Integer, ByRef Soils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation)


            Dim MyPen As Pen = New Pen(Color.Black)
            MyPen.Width = 1
            Dim CurentX As Integer, CurentY1 As Integer, CurentY2 As Integer, BY As Integer, n As Integer
            Dim MySW As SolidBrush = New SolidBrush(Color.Black)
            Dim MySB As SolidBrush = New SolidBrush(Color.Black)
            Dim mystring As String
            Dim S_x As Double = MyG.ScaleX
            Dim S_y As Double = MyG.ScaleY
            Dim NLAYERS As Integer = MyB.Nlayers
            Dim NLAYERS_v As Integer
            Dim TableWidth As Integer = 10
            Dim SoilNameHeight As Integer
            Dim SoilPropertiesHeight As Integer

            ' Decimal places are set here but no strength value is printed by this routine.
            Dim iDVprec As Integer = 1
            If MyI.UnitSystem = ProjectInformation.EN_UNIT_SYSTEM.SI_kN_m_Pa Then iDVprec = 3

            SoilNameHeight = MyFont.Size + 4
            SoilPropertiesHeight = MyFontC.Size + 4
            Dim SoilHeight(NLAYERS) As Integer
            Dim MySuffix As String = ""
            'Draw Soil Name and Properties

            CurentY1 = CInt(Yo - (MyG.Ymax - MyB.MyLayers(1).EL) * S_y)
            ' Bottom of the plotted range; the last layer's box extends down to it.
            CurentY2 = CInt(Math.Abs(MyG.Ymax - MyG.Ymin) * S_y + Yo)
            CurentX = CInt(Xo)
            ' Width comes only from the boring name plus padding, so longer soil names can extend
            ' past the box edges.
            TableWidth = Math.Max(TableWidth, g.MeasureString(MyB.Name, MyFont).Width)

            TableWidth += 20
            MyBoringTableWidth = TableWidth


            For n = 1 To NLAYERS

                ' Same box placement and clipping as the table routine: top from elevation, height
                ' from the next layer or the plot bottom, clipped at Ymin.
                CurentY1 = CInt(Yo + (MyG.Ymax - MyB.MyLayers(n).EL) * S_y)
                BY = CurentY1

                MySW.Color = Soils(MyB.MyLayers(n).LayerIndx).Color
                If ShowTransparentB Then
                    MySW.Color = Color.FromArgb(TranLevel, MySW.Color.R, MySW.Color.G, MySW.Color.B)
                End If
                If n < NLAYERS Then
                    NLAYERS_v = CInt(Math.Max(0.0#, (MyB.MyLayers(n).EL - MyB.MyLayers(n + 1).EL) * S_y))
                    'case which varies since YMIN has been changed to a higher value as for example excavation is above boring end elevation. 
                    If MyB.MyLayers(n).EL > MyG.Ymin And MyB.MyLayers(n + 1).EL < MyG.Ymin Then NLAYERS_v = CInt(Math.Max(0.0#, (MyB.MyLayers(n).EL - MyG.Ymin) * S_y))
                Else
                    NLAYERS_v = Math.Max(0, CurentY2 - CurentY1)
                End If

                ' Layers starting below the plotted range are skipped.
                If MyB.MyLayers(n).EL < MyG.Ymin Then Continue For

                g.FillRectangle(MySW, CurentX, CurentY1, TableWidth, NLAYERS_v)
                g.DrawRectangle(MyPen, CurentX, CurentY1, TableWidth, NLAYERS_v)

                ' Elevations always go to the right of the column, since this routine has no
                ' right-placement option.
                If n > 1 Then
                    mystring = CStr(Math.Round(MyB.MyLayers(n).EL, 2)) & " " & MyI.UnitL
                    g.DrawString(mystring, MyFontC, MySB, CSng(CurentX + TableWidth + 2), CSng(CurentY1 - MyFontC.Size))
                End If

                ' SoilHeight is never accumulated here, so it is zero and the name starts at the
                ' box's vertical middle. Example: top 200, height 60 gives 230, clamped to no
                ' higher than the top.
                SoilHeight(n) = CSng(CurentY1 + (NLAYERS_v - SoilHeight(n)) * 0.5#)
                SoilHeight(n) = Math.Max(SoilHeight(n), CurentY1)

                mystring = Soils(MyB.MyLayers(n).LayerIndx).Name
                g.DrawString(mystring, MyFont, MySB, CSng(CurentX + TableWidth / 2.0# - 0.5 * g.MeasureString(mystring, MyFont).Width), SoilHeight(n))
                SoilHeight(n) = SoilHeight(n) + SoilNameHeight

            Next

            ' The boring name is placed near the plot bottom with the same per-character centering
            ' estimate as the table routine.
            If Not OptionDrawPaperStyle Then
                mystring = MyB.Name
                BY = CInt(Yo + (MyG.Ymax - MyG.Ymin) * S_y)
                g.DrawString(mystring, MyFont, MySB, CSng(CurentX + TableWidth / 2.0# - mystring.Length * 2.8), CSng(BY - 15))
            End If

            ' Pen and brushes are disposed once all layers are drawn.
            MyPen.Dispose()
            MySW.Dispose()
            MySB.Dispose()
        End Sub
    End Class

End Module
End Namespace
