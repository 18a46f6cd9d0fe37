' Copies the values entered on the wall editor form into a Wall object, looking up material
' moduli, strengths and unit weights in the project's concrete, steel and rebar lists by each
' combo box's selected index. Most of the copy runs only while InitVals is False, but lagging
' indices, vinyl sheet, corrugated sheet, permeability and plate element fields are read on every
' call. Text box contents are assigned straight to numeric fields through Visual Basic's implicit
' string conversion. Diaphragm segments are filled from the single-section boxes or from the
' stored MyW1 entry of the selected list row, and the filled wall is then handed to
' PassMultipleDiaphragmProperties. The user beam grid is read, sorted by top elevation and chained
' into contiguous depth ranges, and the form is repainted at the end.
Imports DevExpress.Utils
Imports DevExpress.Utils.Win
Imports DevExpress.XtraBars
Imports Elegant.Ui
Imports Microsoft.Win32


Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' W1 receives the form values, P3 supplies the material tables, and nW picks the RT wall in
    ''' the current design section, which is only used when it is zero or more.
    ''' </summary>
    Private Sub GetWall(ByRef W1 As Wall, ByVal nW As Integer, ByRef P3 As Project3D_Deep)

        Dim i1 As Integer, i2 As Integer, i3 As Integer, i As Integer, j As Integer, k As Integer
        Dim MSG As String
        ' Converts wall spacing S into the units of the diaphragm flange width Bf for the
        ' comparison and prorating below; for UnitSystem 2 or higher the project's ConvLD factor
        ' replaces the 12.
        Dim UnitLenConv As Double = 12.0 'inches per foot
        ' Row of the wall list, used to index MyW1 when several reinforcement segments are taken
        ' from the stored wall.
        Dim nRow As Integer = LST.SelectedIndex
        If P3.GeneralInfo.UnitSystem >= 2 Then UnitLenConv = P3.GeneralInfo.ConvLD
        Dim d As Integer
        'Diaphragm Walls


        If InitVals = False Then

            ' The wall type class flags decide whether reinforcement or plain pile concrete is
            ' used, so W1.WallTypeClassIndex must already be set before this call.
            W1.UseReinforcement = WallTypeClasses(W1.WallTypeClassIndex).IsReinforcedConcrete
            W1.UsePlainConcrete = WallTypeClasses(W1.WallTypeClassIndex).UsesUnreinforcedPileConcrete
            W1.CutWallFace = CHK_CutWallFace.Checked
            ' Each material lookup indexes the project list by the combo's selected index, so the
            ' combo items must stay in the same order as P3.Concrete, P3.Steel and P3.RebarSteel.
            W1.Econc = P3.Concrete(CBX_ConcMat.SelectedIndex).E
            W1.Esteel = P3.Steel(CBX_SteelMat.SelectedIndex).E
            W1.Fc = P3.Concrete(CBX_ConcMat.SelectedIndex).Fc
            W1.FyRebar = P3.RebarSteel(CBX_RebarMat.SelectedIndex).Fb
            W1.FySteel = P3.Steel(CBX_SteelMat.SelectedIndex).Ft(0)
            W1.FcTP = P3.Concrete(CBX_ConcMat.SelectedIndex).FcTP
            W1.UsePipeThread = CHK_ThreadPipeRed.Checked
            W1.ThreadReduce = TXT_ThreadReduce.Text
            W1.ConcreteEffectI = TXT_ConcIeffect.Text
            W1.IncludeReinforcementEI = CHK_AddReinforcementEI.Checked
            W1.Name = TXT_Name.Text
            W1.W = TXT_Dwall.Text
            W1.S = TXT_Swall.Text
            W1.Sact = TXT_Sact.Text
            W1.Spass = TXT_Spas.Text
            W1.Swater = TXT_Swater.Text
            W1.PileOffset = TXT_PileOffset.Text
            W1.UsePileOffset = CHK_UsePileOffset.Checked
            W1.PileOffsetRigidBehavior = CHK_PileOffsetRigidBehavior.Checked
            W1.PileOffsetStiffnessFactor = TXT_PileOffsetFactor.Text
            W1.Secant_EmptyPile_Size = TXT_SECANT_DIAMETER2.Text
            W1.Secant_EmptyPile_Different = CHK_SECANT_DIFFERENT_SECONDARY.Checked


            W1.Secant_MultipleEmptyPiles = CHK_Secant_UseMultipleEmptyPiles.Checked
            W1.Secant_NemptyPiles = CBX_Secant_EmptyPiles.Text
            ' Keeps at least one empty pile even when the combo text is 0 or negative.
            W1.Secant_NemptyPiles = Math.Max(W1.Secant_NemptyPiles, 1)


            ' Section properties are copied as typed; Type starts at 0 and is replaced below by
            ' the wall type class flags.
            W1.Beam.DES = CBX_SteelSection.Text
            W1.Beam.Section = CBX_SteelSection.Text
            W1.Beam.A = TXT_Asp.Text
            W1.Beam.bf = TXT_Bfsp.Text
            W1.Beam.D = TXT_Dsp.Text
            W1.Beam.Ixx = TXT_IxxSP.Text
            W1.Beam.Iyy = TXT_IyySP.Text
            W1.Beam.k = TXT_kSP.Text
            W1.Beam.Sxx = TXT_SxxSP.Text
            W1.Beam.Syy = TXT_SyySP.Text
            W1.Beam.tw = TXT_TwSP.Text
            W1.Beam.tf = TXT_tfSP.Text
            W1.Beam.rX = TXT_rXSP.Text
            W1.Beam.rY = TXT_rYSP.Text
            W1.Beam.rT = TXT_rTSP.Text
            W1.Beam.J = TXT_JSP.Text
            W1.Beam.Zxx = TXT_ZxxSP.Text
            W1.Beam.Zyy = TXT_ZyySP.Text
            W1.Beam.Cw = TXT_CwSP.Text
            W1.Beam.Fy = P3.Steel(CBX_SteelMat.SelectedIndex).Ft(0)
            W1.Beam.E = P3.Steel(CBX_SteelMat.SelectedIndex).E
            W1.Beam.Type = 0
            W1.Beam.IsComposite = False
            W1.Beam.W = TXT_WSP.Text
            ' Clear web depth between fillets, for example D = 12 and k = 1 give T = 10.
            W1.Beam.T = W1.Beam.D - 2 * W1.Beam.k


            ' The checks run in order pipe, channel, HSS, double channel, so when a class sets
            ' several flags the last matching one decides Type.
            If WallTypeClasses(W1.WallTypeClassIndex).IsSteelPipe Then
                W1.Beam.Type = 1
                W1.Beam.tP = TXT_Pipe_Tp.Text
            End If
            If WallTypeClasses(W1.WallTypeClassIndex).IsSteelChannel Then
                W1.Beam.Type = 3
            End If
            If WallTypeClasses(W1.WallTypeClassIndex).IsHSSsteelBeam Then
                W1.Beam.Type = 2
            End If
            W1.UseDoubleChannel = CHK_UseDoubleChannel.Checked
            ' A double channel class forces UseDoubleChannel on, whatever the checkbox says.
            If WallTypeClasses(W1.WallTypeClassIndex).IsDoubleSteelChannel Then
                W1.Beam.Type = 3
                W1.UseDoubleChannel = True
            End If

            W1.ChannelOffset = TXT_Channels_s.Text
            W1.FillWConcrete = CHK_FillConc.Checked
            W1.UseCover = CHK_UseCover.Checked
            W1.LxUnbraced_Subgrade = TXT_LxUnbrace1.Text
            W1.Sheet.h = TXT_hSheet.Text
            W1.Sheet.b = TXT_bSheet.Text
            W1.Sheet.Tw = TXT_TwSheet.Text
            W1.Sheet.Tf = TXT_TfSheet.Text
            W1.Sheet.Ixx = TXT_IxxSheet.Text
            W1.Sheet.Sxx = TXT_SxxSheet.Text
            W1.Sheet.A = TXT_Asheet.Text
            W1.Sheet.Alpha = TXT_AlphaSheet.Text
            ' Single-section mode shrinks the segment, depth and reinforcement arrays to one
            ' element each; Preserve keeps the element 0 values already there.
            If CHK_UseMultipleReinforcements.Checked = False Then
                W1.UseMultipleSlabs = False
                ReDim Preserve W1.Diaphragm(0)
                ReDim Preserve W1.Lslabsection(0)
                ReDim Preserve W1.Diaphragm(0).RSbot(0)
                ReDim Preserve W1.Diaphragm(0).RStop(0)

                i = 0
                ' If a box does not convert to a number, the remaining assignments in this block
                ' are skipped and the earlier values stay.
                Try
                    W1.Diaphragm(i).RSbot(0).Ast = TXT_AsBot.Text
                    W1.Diaphragm(i).RStop(0).Ast = TXT_AsTop.Text
                    W1.Diaphragm(i).RSbot(0).C = TXT_Cbot.Text
                    W1.Diaphragm(i).RStop(0).C = TXT_Ctop.Text
                Catch ex As Exception

                End Try
                W1.Diaphragm(0).N_stirrup_legs = TXT_T_StirrupLegs.Text
                ' Keeps at least two stirrup legs.
                W1.Diaphragm(0).N_stirrup_legs = Math.Max(W1.Diaphragm(0).N_stirrup_legs, 2)
            End If
            i = 0
            i1 = W1.Diaphragm(i).RStop.GetUpperBound(0)
            i2 = W1.Diaphragm(i).RSbot.GetUpperBound(0)

            ' Segment 0 geometry and materials come from the single-section boxes in both modes; a
            ' failed conversion skips the rest of the block.
            Try
                W1.Diaphragm(i).Name = TXT_Name.Text
                W1.Diaphragm(i).A = TXT_Afix.Text
                W1.Diaphragm(i).Bf = TXT_Bf.Text
                W1.Diaphragm(i).H = TXT_D.Text
                W1.Diaphragm(i).E = P3.Concrete(CBX_ConcMat.SelectedIndex).E
                W1.Diaphragm(i).Fall = 0.0#
                W1.Diaphragm(i).Fmax = 0#
                W1.Diaphragm(i).UseGFRP = CHK_UseGFRP.Checked
                W1.Diaphragm(i).ConcMatIndex = CBX_ConcMat.SelectedIndex
                W1.Diaphragm(i).RebarMatIndex = CBX_RebarMat.SelectedIndex
                W1.Diaphragm(i).GFRPmatIndex = CBX_GFRP.SelectedIndex
                W1.Diaphragm(i).Fy = P3.RebarSteel(W1.Diaphragm(i).RebarMatIndex).Ft(0)
                W1.Diaphragm(i).Ixx = TXT_Ixx.Text
                W1.Diaphragm(i).Tf = TXT_tf.Text
                W1.Diaphragm(i).Tw = TXT_Bw.Text
                W1.Diaphragm(i).TreatAsSlab = CHK_TreatAsSlab.Checked
            Catch ex As Exception

            End Try

            Try
                ' Type 4 stays for any class index other than 40, 20, 29 and 30.
                W1.Diaphragm(i).Type = 4
                ' puts the reinforced concrete type of wall

                Select Case W1.WallTypeClassIndex
                    Case 40 'SLURRY 
                        W1.Diaphragm(i).Type = 0 ' RC 
                    Case 20 'CFA 
                        W1.Diaphragm(i).Type = 0 ' RC 
                    Case 29
                        W1.Diaphragm(i).Type = 1 'MC 
                    Case 30
                        W1.Diaphragm(i).Type = 2 'HC
                End Select
                ' A reinforced concrete segment's web is as wide as its flange.
                If W1.Diaphragm(i).Type = 0 Then W1.Diaphragm(i).Tw = W1.Diaphragm(i).Bf
                ' Reached only when the type block above raises no error.
                W1.Diaphragm(i).MyColor = Color.LightGray
            Catch ex As Exception

            End Try



            Try
                ' A blank rebar name, or an error reading the combo, is stored as a single space.
                If CBX_Rv.Text = "" Then
                    W1.Diaphragm(0).Rv.Name = " "
                Else
                    W1.Diaphragm(0).Rv.Name = CBX_Rv.Text
                End If
            Catch ex As Exception
                W1.Diaphragm(0).Rv.Name = " "
            End Try

            ' Vertical reinforcement and spacings are set on segment 0 only.
            W1.Diaphragm(0).Rv.Ast = TXT_RV_As.Text
            W1.Diaphragm(0).Sv = TXT_RV_sV.Text
            W1.Diaphragm(0).Sh = TXT_RV_sH.Text


            W1.Diaphragm(0).IsSpiral = CHK_IsSpiral.Checked
            W1.Diaphragm(0).UseGFRP = CHK_UseGFRP.Checked
            W1.Diaphragm(0).UseFiberReinforcement = CHK_UseFiber.Checked
            W1.Diaphragm(0).fiberReinfPercent = TXT_FiberPercent.Text
            W1.Diaphragm(0).Fe3 = TXT_Fe3.Text

            ' Multiple-segment mode takes the segment count and depth breaks from the stored wall
            ' of the selected row, then applies the current material and fiber settings to every
            ' segment.
            If CHK_UseMultipleReinforcements.Checked Then
                W1.UseMultipleSlabs = True
                ' i is reused here as the upper bound of the stored segment array.
                i = MyW1(nRow).Diaphragm.GetUpperBound(0)
                ReDim Preserve W1.Lslabsection(i)
                For j = 0 To i
                    W1.Lslabsection(j) = MyW1(nRow).Lslabsection(j)  'Distance below top of wall to slab, in multiple slabs
                    MyW1(nRow).Diaphragm(j).Copy(W1.Diaphragm(j))
                    W1.Diaphragm(j).ConcMatIndex = CBX_ConcMat.SelectedIndex
                    W1.Diaphragm(j).RebarMatIndex = CBX_RebarMat.SelectedIndex
                    W1.Diaphragm(j).Fy = P3.RebarSteel(W1.Diaphragm(j).RebarMatIndex).Ft(0)
                    W1.Diaphragm(j).UseFiberReinforcement = CHK_UseFiber.Checked
                    W1.Diaphragm(j).fiberReinfPercent = TXT_FiberPercent.Text
                    W1.Diaphragm(j).Fe3 = TXT_Fe3.Text
                Next
            End If

            ' Radio buttons are tested one after another, so if more than one were checked the
            ' last test wins; with none checked WallType keeps its previous value.
            If RB_SoldierPile.Checked Then W1.WallType = 0  'Soldier Pile
            If RB_SheetPile.Checked Then W1.WallType = 1  'Sheet Pile
            If RB_SecantPile.Checked Then W1.WallType = 2  'Secant Pile
            If RB_TangentPile.Checked Then W1.WallType = 3  'Tangent Pile
            If RB_DiaphragmWall.Checked Then 'Diaphragm
                W1.WallType = 4 'Diaphragm
                ' Bf is turned into wall units and rounded to three decimals before comparing, for
                ' example Bf = 24 with a factor of 12 gives 2.000, so S = 2 gives no prompt while
                ' S = 2.5 does.
                If W1.S <> Math.Round(W1.Diaphragm(0).Bf / UnitLenConv, 3) Then

                    MSG = "The wall spacing S is different from the structural beam size bf in " & vbCrLf
                    MSG = MSG & "in the Reinforcement tab." & vbCrLf
                    MSG = MSG & "It is recommended to change bf equal to the wall spacing." & vbCrLf
                    MSG = MSG & "Would you like to this now and prorate other properties (recommended)?"
                    i = MsgBox(MSG, MsgBoxStyle.YesNo, MyProgName & ": Diaphragm Wall, Warning")
                    If i = vbYes Then
                        ' With S = 2.5 and Bf = 24 the scale is 30 / 24 = 1.25, so each segment
                        ' gets Bf = 30 and its area, first top and bottom reinforcement rows, bar
                        ' counts and inertias grow by 1.25; Tw is copied from segment 0.
                        Dim scale As Double = W1.S * UnitLenConv / W1.Diaphragm(0).Bf
                        For j = 0 To W1.Diaphragm.GetUpperBound(0)
                            W1.Diaphragm(j).Bf = W1.S * UnitLenConv
                            W1.Diaphragm(j).A *= scale
                            W1.Diaphragm(j).RSbot(0).Ast *= scale
                            W1.Diaphragm(j).RStop(0).Ast *= scale
                            W1.Diaphragm(j).RStop(0).N *= scale
                            W1.Diaphragm(j).RSbot(0).N *= scale
                            W1.Diaphragm(j).Tw = W1.Diaphragm(0).Tw
                            W1.Diaphragm(j).Ixx *= scale
                            W1.Diaphragm(j).Iyy *= scale
                        Next
                    End If

                End If
            End If

            ' Receives the wall after any prorating above.
            PassMultipleDiaphragmProperties(W1)

            If RB_SPTCWall.Checked Then W1.WallType = 5
            If RB_Custom.Checked Then W1.WallType = 6  'Custom
            ' RT walls need a valid nW; the path is set from the RT wall of the current design
            ' section.
            If RB_RT_Wall.Checked And nW >= 0 Then
                W1.WallType = 7
                Dim RT As RT_Wall = P3.DesignSections(nSectionCur).RT_Wal(nW)
                Set_RT_WallPath(RT, Winst, P3.DesignSections(nSectionCur).ProjectInfo, P3)
            End If
            If RB_CombinedWall.Checked Then W1.WallType = 8

            If RB_TimberSheet.Checked Then W1.WallType = WALL_TYPE_SecantPile_Steel_Pipes_Filled
            If RB_VinylSheet.Checked Then W1.WallType = WALL_TYPE_SecantPile_UnreinforcedConcrete

            ' The checkbox value is copied to every segment so all segments agree.
            W1.Diaphragm(0).TreatAsSlab = CHK_TreatAsSlab.Checked
            For i = 0 To W1.Diaphragm.GetUpperBound(0)
                W1.Diaphragm(i).TreatAsSlab = W1.Diaphragm(0).TreatAsSlab
            Next

            ' The vinyl combo supplies the sheet designation only for this wall type; the others
            ' use the sheet pile combo.
            If W1.WallType = WALL_TYPE_SecantPile_UnreinforcedConcrete Then
                W1.Sheet.Designation = CBX_VinylSheets.Text
            Else
                W1.Sheet.Designation = CBX_SheetPileA.Text
            End If

            Try
                ' The grid row count minus one is the upper bound of the new user beam array.
                i = DGR1.Rows.Count - 1
                If i >= 0 Then
                    ReDim W1.UserBeams(i)
                    For j = 0 To i
                        W1.UserBeams(j).Ztop = DGR1.Item(0, j).Value
                        Try
                            Dim msg3 As String = DGR1.Item(1, j).Value.ToString
                            ' The material column holds text such as "3: Steel", and the part
                            ' before the first colon, here 3, becomes the material index; text
                            ' without a colon or with no number gives 0.
                            Dim k3 As Integer = msg3.IndexOf(":")
                            msg3 = msg3.Substring(0, k3)
                            d = msg3
                        Catch ex As Exception
                            d = 0
                        End Try
                        ' Clamped so the index never exceeds the last user material.
                        W1.UserBeams(j).UserMatIndex = Math.Min(d, P3.UserMat.GetUpperBound(0))
                        W1.UserBeams(j).E = P3.UserMat(W1.UserBeams(j).UserMatIndex).E
                        W1.UserBeams(j).I = DGR1.Item(2, j).Value
                        k = 0
                        ' End release text maps to None 0, Shear 1, Moment 2, All 3; any other
                        ' text gives 0.
                        Select Case DGR1.Item(3, j).Value
                            Case "None"
                                k = 0
                            Case "Shear"
                                k = 1
                            Case "Moment"
                                k = 2
                            Case "All"
                                k = 3
                        End Select
                        W1.UserBeams(j).ERC1 = k
                        k = 0
                        Select Case DGR1.Item(4, j).Value
                            Case "None"
                                k = 0
                            Case "Shear"
                                k = 1
                            Case "Moment"
                                k = 2
                            Case "All"
                                k = 3
                        End Select
                        W1.UserBeams(j).ERC2 = k
                        W1.UserBeams(j).t = DGR1.Item(5, j).Value
                    Next
                Else
                    ' An empty grid gives one default beam from elevation 0 down to -10 with unit
                    ' E and I; the catch below builds the same beam when reading the grid fails.
                    ReDim W1.UserBeams(0)
                    W1.UserBeams(0).Ztop = 0.0#
                    W1.UserBeams(0).Zbot = -10.0#
                    W1.UserBeams(0).E = 1.0#
                    W1.UserBeams(0).I = 1.0#
                    W1.UserBeams(0).ERC1 = 0
                    W1.UserBeams(0).ERC2 = 0
                End If
            Catch ex As Exception
                ReDim W1.UserBeams(0)
                W1.UserBeams(0).Ztop = 0.0#
                W1.UserBeams(0).Zbot = -10.0#
                W1.UserBeams(0).E = 1.0#
                W1.UserBeams(0).I = 1.0#
                W1.UserBeams(0).ERC1 = 0
                W1.UserBeams(0).ERC2 = 0
            End Try
            ' Exchange sort puts beams in descending Ztop order, so index 0 is the highest
            ' segment.
            If W1.UserBeams.GetUpperBound(0) > 0 Then
                For j = 0 To W1.UserBeams.GetUpperBound(0) - 1
                    For k = j + 1 To W1.UserBeams.GetUpperBound(0)
                        If W1.UserBeams(j).Ztop < W1.UserBeams(k).Ztop Then
                            Dim TempBeam As UserBeam = W1.UserBeams(j)
                            W1.UserBeams(j) = W1.UserBeams(k)
                            W1.UserBeams(k) = TempBeam
                        End If
                    Next
                Next
                ' Each beam ends where the next one starts, for example tops 0, -5 and -12 give
                ' bottoms -5 and -12 for the first two beams.
                For j = 0 To W1.UserBeams.GetUpperBound(0) - 1
                    W1.UserBeams(j).Zbot = W1.UserBeams(j + 1).Ztop
                Next
                ' The last bottom is kept at or below its own top.
                W1.UserBeams(W1.UserBeams.GetUpperBound(0)).Zbot = Math.Min(W1.UserBeams(W1.UserBeams.GetUpperBound(0)).Ztop, W1.UserBeams(W1.UserBeams.GetUpperBound(0)).Zbot)
                ' The first top is kept at or above its own bottom.
                W1.UserBeams(0).Ztop = Math.Max(W1.UserBeams(0).Ztop, W1.UserBeams(0).Zbot)
            End If
            W1.SP_ClaysIgnore = CHK_SP_ClaysIgnore.Checked
            W1.SP_ClaysM = TXT_SP_Clays_M.Text
            W1.ConcMatIndex = CBX_ConcMat.SelectedIndex
            W1.ConcSteelIndex = CBX_RebarMat.SelectedIndex
            W1.SteelMatIndex = CBX_SteelMat.SelectedIndex

            ' The first combo item gives index -1, and each later item is shifted down by one.
            W1.UnreinforcedConcMatIndex = CBX_UnreinforcedPiles.SelectedIndex - 1
            W1.gConc = P3.Concrete(W1.ConcMatIndex).g
            W1.gSteel = P3.Steel(W1.SteelMatIndex).g
        End If

        ' From here on the values are copied whether or not InitVals is set.
        W1.LagIndex_Conc = CBX_ConcLag.SelectedIndex
        W1.LagIndex_Timber = CBX_TimberLag.SelectedIndex
        Enable_Materials(W1)
        W1.MyVinylSheet.Mallow = TXT_Vinyl_Mallow.Text
        W1.MyVinylSheet.Mult = TXT_Vinyl_Mult.Text
        W1.MyVinylSheet.Vallow = TXT_Vinyl_Vallow.Text
        W1.MyVinylSheet.Vult = TXT_Vinyl_Vult.Text
        W1.MyVinylSheet.E = TXT_Evinyl.Text
        W1.MyVinylSheet.Fcreep = TXT_Vinyl_Fcreep.Text
        W1.MyVinylSheet.Fy = TXT_VinylFy.Text
        GetCorrugatedSheetData(W1.CorrugatedSheet)
        GetTextBox(TXT_Permeability, 0.0#, True, W1.Permeability, False)
        W1.FEM3DMODE = CBX_FEMMODE.SelectedIndex
        W1.FEM3D_RATIOA13 = TXT_FEM3D_RATIOA13.Text
        W1.FEM3D_RATIOA23 = TXT_FEM3D_RATIOA23.Text
        W1.FEM3D_RATIOI12 = TXT_FEM3D_RATIOI12.Text
        W1.FEM3D_RATIOI2 = TXT_FEM3D_RATIOI2.Text
        W1.USERPLATE.A1 = TXT_FEM_A1.Text
        W1.USERPLATE.A2 = TXT_FEM_A2.Text
        W1.USERPLATE.A12 = TXT_FEM_A12.Text
        W1.USERPLATE.A13 = TXT_FEM_A13.Text
        W1.USERPLATE.A23 = TXT_FEM_A23.Text
        W1.USERPLATE.d = TXT_FEM_d.Text
        W1.USERPLATE.gamma = TXT_FEM_gamma.Text
        W1.USERPLATE.E1 = TXT_FEM_E1.Text
        W1.USERPLATE.E2 = TXT_FEM_E2.Text
        W1.USERPLATE.G12 = TXT_FEM_G12.Text
        W1.USERPLATE.G13 = TXT_FEM_G13.Text
        W1.USERPLATE.G23 = TXT_FEM_G23.Text
        W1.USERPLATE.v = TXT_FEM_v.Text
        W1.USERPLATE.v12 = TXT_FEM_v12.Text
        W1.USERPLATE.I1 = TXT_FEM_I1.Text
        W1.USERPLATE.I12 = TXT_FEM_I12.Text
        W1.USERPLATE.I2 = TXT_FEM_I2.Text
        ' Requests a repaint so the form shows the updated values.
        Me.Invalidate()
    End Sub
End Class
End Namespace
