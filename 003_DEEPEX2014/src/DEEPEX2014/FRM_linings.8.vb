' Copies the lining form's controls into a Wall record. Material constants come from the project's
' material tables at the selected combo indices, while geometry, section and reinforcement values
' are parsed from text boxes. The wall type comes from the radio buttons, and the user-defined
' rigidity segments come from the grid and are sorted by elevation. When InitVals is set, only the
' lagging indices are stored. After filling, it calls PassMultipleDiaphragmProperties and
' Enable_Materials and repaints the form.
Option Explicit On

Imports System.Math


Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' W1 is filled in place. nW indexes the RT wall of the current design section and is used only
    ''' when the RT radio button is checked and nW &gt;= 0. P3 supplies the concrete, steel, rebar
    ''' and user material tables.
    ''' </summary>
    Private Sub GetWall(ByRef W1 As Wall, ByVal nW As Integer, ByRef P3 As Project3D_Deep)
        Dim i As Integer
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim m As Integer
        Dim Pos As Integer
        Dim Text1 As String
        ' conv relates the wall spacing S to the section width Bf, with S * conv compared to Bf.
        ' It stays 12 unless the unit system is 2 or higher, when ConvLD is used instead.
        Dim conv As Double = 12.0
        ' The list selection is captured first; it picks the MyW1 entry used when multiple
        ' reinforcement sections are enabled.
        Dim iSelect As Integer = LST.SelectedIndex

        If Project3D.GeneralInfo.UnitSystem >= 2 Then conv = Project3D.GeneralInfo.ConvLD

        ' In InitVals mode none of the controls are read; only the lagging indices and the calls
        ' after the End If run.
        If InitVals Then
        Else

            W1.UseReinforcement = WallTypeClasses(W1.WallTypeClassIndex).IsReinforcedConcrete
            W1.UsePlainConcrete = WallTypeClasses(W1.WallTypeClassIndex).UsesUnreinforcedPileConcrete

            W1.CutWallFace = CHK_CutWallFace.Checked

            '---Store Data
            W1.Econc = P3.Concrete(CBX_ConcMat.SelectedIndex).E
            W1.Esteel = P3.Steel(CBX_SteelMat.SelectedIndex).E
            W1.Fc = P3.Concrete(CBX_ConcMat.SelectedIndex).Fc
            W1.FyRebar = P3.RebarSteel(CBX_RebarMat.SelectedIndex).Fb
            W1.FySteel = P3.Steel(CBX_SteelMat.SelectedIndex).Ft(0)
            W1.FcTP = P3.Concrete(CBX_ConcMat.SelectedIndex).FcTP
            W1.UsePipeThread = CHK_ThreadPipeRed.Checked
            ' CDbl throws on empty or non-numeric text, and these lines are outside any Try, so a
            ' bad entry stops the method with W1 only partly updated.
            W1.ThreadReduce = CDbl(TXT_ThreadReduce.Text)
            W1.ConcreteEffectI = CDbl(TXT_ConcIeffect.Text)
            W1.Name = TXT_Name.Text
            W1.W = CDbl(TXT_Dwall.Text)
            W1.S = CDbl(TXT_Swall.Text)
            W1.Sact = CDbl(TXT_Sact.Text)
            W1.Spass = CDbl(TXT_Spas.Text)
            W1.Swater = CDbl(TXT_Swater.Text)
            W1.PileOffset = CDbl(TXT_PileOffset.Text)
            W1.UsePileOffset = CHK_UsePileOffset.Checked
            W1.PileOffsetRigidBehavior = CHK_PileOffsetRigidBehavior.Checked
            W1.PileOffsetStiffnessFactor = CDbl(TXT_PileOffsetFactor.Text)
            W1.Secant_EmptyPile_Size = CDbl(TXT_SECANT_DIAMETER2.Text)
            W1.Secant_EmptyPile_Different = CHK_SECANT_DIFFERENT_SECONDARY.Checked
            W1.Secant_MultipleEmptyPiles = CHK_Secant_UseMultipleEmptyPiles.Checked
            W1.Secant_NemptyPiles = CInt(CBX_Secant_EmptyPiles.Text)
            ' The count is parsed from the combo text and clamped to at least 1, so "0" is stored
            ' as 1.
            W1.Secant_NemptyPiles = Max(W1.Secant_NemptyPiles, 1)

            W1.Beam.DES = CBX_SteelSection.Text
            W1.Beam.Section = CBX_SteelSection.Text
            W1.Beam.A = CDbl(TXT_Asp.Text)
            W1.Beam.bf = CDbl(TXT_Bfsp.Text)
            W1.Beam.D = CDbl(TXT_Dsp.Text)
            W1.Beam.Ixx = CDbl(TXT_IxxSP.Text)
            W1.Beam.Iyy = CDbl(TXT_IyySP.Text)
            W1.Beam.k = CDbl(TXT_kSP.Text)
            W1.Beam.Sxx = CDbl(TXT_SxxSP.Text)
            W1.Beam.Syy = CDbl(TXT_SyySP.Text)
            W1.Beam.tw = CDbl(TXT_TwSP.Text)
            W1.Beam.tf = CDbl(TXT_tfSP.Text)
            W1.Beam.rX = CDbl(TXT_rXSP.Text)
            W1.Beam.rY = CDbl(TXT_rYSP.Text)
            W1.Beam.rT = CDbl(TXT_rYSP.Text)
            W1.Beam.J = CDbl(TXT_JSP.Text)
            W1.Beam.Zxx = CDbl(TXT_ZxxSP.Text)
            W1.Beam.Zyy = CDbl(TXT_ZyySP.Text)
            W1.Beam.Cw = CDbl(TXT_CwSP.Text)
            W1.Beam.Fy = P3.Steel(CBX_SteelMat.SelectedIndex).Ft(0)
            W1.Beam.E = P3.Steel(CBX_SteelMat.SelectedIndex).E
            W1.Beam.Type = 0
            W1.Beam.IsComposite = False
            W1.Beam.W = CDbl(TXT_WSP.Text)
            ' T is the depth between the k regions, for example D = 12 and k = 1 give T = 10.
            W1.Beam.T = W1.Beam.D - 2.0 * W1.Beam.k
            ' Beam.Type starts at 0. Pipe gives 1 and also reads the pipe thickness, channel gives
            ' 3, and HSS gives 2. The checks run in order, so a later match overwrites an earlier
            ' one.
            If WallTypeClasses(W1.WallTypeClassIndex).IsSteelPipe Then
                W1.Beam.Type = 1
                W1.Beam.tP = CDbl(TXT_Pipe_Tp.Text)
            End If
            If WallTypeClasses(W1.WallTypeClassIndex).IsSteelChannel Then W1.Beam.Type = 3
            If WallTypeClasses(W1.WallTypeClassIndex).IsHSSsteelBeam Then W1.Beam.Type = 2
            W1.UseDoubleChannel = CHK_UseDoubleChannel.Checked
            ' A double-channel class forces Type 3 and UseDoubleChannel to True whatever the
            ' checkbox says.
            If WallTypeClasses(W1.WallTypeClassIndex).IsDoubleSteelChannel Then
                W1.Beam.Type = 3
                W1.UseDoubleChannel = True
            End If

            W1.ChannelOffset = CDbl(TXT_Channels_s.Text)
            W1.FillWConcrete = CHK_FillConc.Checked
            W1.UseCover = CHK_UseCover.Checked
            W1.LxUnbraced_Subgrade = CDbl(TXT_LxUnbrace1.Text)
            '---Store Data
            W1.Sheet.Designation = CBX_SheetPileA.Text
            W1.Sheet.h = CDbl(TXT_hSheet.Text)
            W1.Sheet.b = CDbl(TXT_bSheet.Text)
            W1.Sheet.Tw = CDbl(TXT_TwSheet.Text)
            W1.Sheet.Tf = CDbl(TXT_TfSheet.Text)
            W1.Sheet.Ixx = CDbl(TXT_IxxSheet.Text)
            W1.Sheet.Sxx = CDbl(TXT_SxxSheet.Text)
            W1.Sheet.A = CDbl(TXT_Asheet.Text)
            W1.Sheet.Alpha = CDbl(TXT_AlphaSheet.Text)
            ' In single-section mode the diaphragm and slab-length arrays are cut to one element;
            ' Preserve keeps the values already in element 0.
            If Not CHK_UseMultipleReinforcements.Checked Then
                W1.UseMultipleSlabs = False             'Flag to indicate that slabs have different sections throughout the height of the wall.
                ReDim Preserve W1.Diaphragm(0), W1.Lslabsection(0)
                ReDim Preserve W1.Diaphragm(0).RSbot(0), W1.Diaphragm(0).RStop(0)
                j = 0
                ' A parse failure here is ignored: fields assigned before it take the new values
                ' and the rest keep their old ones.
                Try
                    W1.Diaphragm(j).RSbot(0).Ast = CDbl(TXT_AsBot.Text)
                    W1.Diaphragm(j).RStop(0).Ast = CDbl(TXT_AsTop.Text)
                    W1.Diaphragm(j).RSbot(0).C = CDbl(TXT_Cbot.Text)
                    W1.Diaphragm(j).RStop(0).C = CDbl(TXT_Ctop.Text)
                Catch ex As Exception

                End Try
                W1.Diaphragm(0).N_stirrup_legs = CDbl(TXT_T_StirrupLegs.Text)
                ' Stirrup legs are never fewer than 2.
                W1.Diaphragm(0).N_stirrup_legs = Max(W1.Diaphragm(0).N_stirrup_legs, 2.0)
            End If
            Dim imax As Integer
            Dim jmax As Integer
            j = 0
            imax = W1.Diaphragm(j).RStop.GetUpperBound(0)
            jmax = W1.Diaphragm(j).RSbot.GetUpperBound(0)

            ' Any failure inside this block silently skips the remaining section properties for
            ' diaphragm 0.
            Try
                W1.Diaphragm(j).Name = TXT_Name.Text
                W1.Diaphragm(j).A = CDbl(TXT_Afix.Text)
                W1.Diaphragm(j).Bf = CDbl(TXT_Bf.Text)
                W1.Diaphragm(j).H = CDbl(TXT_D.Text)
                W1.Diaphragm(j).E = P3.Concrete(CBX_ConcMat.SelectedIndex).E
                W1.Diaphragm(j).Fall = 0.0
                W1.Diaphragm(j).Fmax = 0.0
                W1.Diaphragm(j).UseGFRP = CHK_UseGFRP.Checked
                W1.Diaphragm(j).ConcMatIndex = CBX_ConcMat.SelectedIndex
                W1.Diaphragm(j).RebarMatIndex = CBX_RebarMat.SelectedIndex
                W1.Diaphragm(j).GFRPmatIndex = CBX_GFRP.SelectedIndex

                W1.Diaphragm(j).Fy = P3.RebarSteel(W1.Diaphragm(j).RebarMatIndex).Ft(0)

                W1.Diaphragm(j).Ixx = CDbl(TXT_Ixx.Text)
                W1.Diaphragm(j).Tf = CDbl(TXT_tf.Text)
                W1.Diaphragm(j).Tw = CDbl(TXT_Bw.Text)

                W1.Diaphragm(j).TreatAsSlab = CHK_TreatAsSlab.Checked

            Catch ex As Exception

            End Try

            Try
                ' Type defaults to 4. Class index 40 or 20 gives 0, 29 gives 1 and 30 gives 2. For
                ' Type 0, Tw is set equal to Bf, so the web is as wide as the flange.
                W1.Diaphragm(j).Type = 4
                Select Case W1.WallTypeClassIndex
                    Case 40, 20
                        W1.Diaphragm(j).Type = 0
                    Case 29
                        W1.Diaphragm(j).Type = 1
                    Case 30
                        W1.Diaphragm(j).Type = 2
                End Select
                If W1.Diaphragm(j).Type = 0 Then W1.Diaphragm(j).Tw = W1.Diaphragm(j).Bf
                W1.Diaphragm(j).MyColor = Drawing.Color.LightGray
            Catch ex As Exception

            End Try


            Try
                ' An empty selection, or an exception while reading it, stores a single space as
                ' the bar name.
                If CBX_Rv.Text = "" Then
                    W1.Diaphragm(0).Rv.Name = " "
                Else
                    W1.Diaphragm(0).Rv.Name = CBX_Rv.Text
                End If
            Catch ex As Exception
                W1.Diaphragm(0).Rv.Name = " "
            End Try
            ' Bar area and spacings are stored on diaphragm 0 only.
            W1.Diaphragm(0).Rv.Ast = CDbl(TXT_RV_As.Text)
            W1.Diaphragm(0).Sv = CDbl(TXT_RV_sV.Text)
            W1.Diaphragm(0).Sh = CDbl(TXT_RV_sH.Text)
            W1.Diaphragm(0).IsSpiral = CHK_IsSpiral.Checked
            W1.Diaphragm(0).UseGFRP = CHK_UseGFRP.Checked

            'If the multiple reinforcements is checked, then exchange information with the Walls subroutine
            If CHK_UseMultipleReinforcements.Checked Then
                ' The section lengths are copied from MyW1(iSelect), and each diaphragm is
                ' exchanged through its Copy method. W1.Diaphragm is not resized here, so it must
                ' already reach index m. Material indices and Fy are then reset from the form's
                ' selections for every section.
                W1.UseMultipleSlabs = True
                m = MyW1(iSelect).Diaphragm.GetUpperBound(0)
                ReDim Preserve W1.Lslabsection(m)
                For i = 0 To m
                    W1.Lslabsection(i) = MyW1(iSelect).Lslabsection(i)
                    MyW1(iSelect).Diaphragm(i).Copy(W1.Diaphragm(i))
                    W1.Diaphragm(i).ConcMatIndex = CBX_ConcMat.SelectedIndex
                    W1.Diaphragm(i).RebarMatIndex = CBX_RebarMat.SelectedIndex
                    W1.Diaphragm(i).Fy = P3.RebarSteel(W1.Diaphragm(i).RebarMatIndex).Ft(0)
                Next i
            End If


            If RB_SoldierPile.Checked Then W1.WallType = 0
            If RB_SheetPile.Checked Then W1.WallType = 1
            If RB_SecantPile.Checked Then W1.WallType = 2
            If RB_TangentPile.Checked Then W1.WallType = 3
            If RB_DiaphragmWall.Checked Then
                W1.WallType = 4
                ' Bf is converted to spacing units and rounded to 3 decimals before comparing. For
                ' example, Bf = 24 with conv = 12 gives 2.000, so S = 2.5 triggers the prompt.
                If W1.S <> Round(W1.Diaphragm(0).Bf / conv, 3) Then
                    Text1 = "The wall spacing S is different from the structural beam size bf in " & vbCrLf
                    Text1 = Text1 & "in the Reinforcement tab." & vbCrLf
                    Text1 = Text1 & "It is recommended to change bf equal to the wall spacing." & vbCrLf
                    Text1 = Text1 & "Would you like to this now and prorate other properties (recommended)?"
                    j = MsgBox(Text1, MsgBoxStyle.YesNo, MyProgName & ": Diaphragm Wall, Warning")
                    If j = MsgBoxResult.Yes Then
                        ' With S = 2.5 and Bf = 24, ratio = 2.5 * 12 / 24 = 1.25. Every section
                        ' gets Bf = 30, and its A, bar areas, bar counts, Ixx and Iyy are
                        ' multiplied by 1.25. Each Tw is copied from section 0. The variable j is
                        ' reused as the loop counter after holding the dialog result.
                        Dim ratio As Double = W1.S * conv / W1.Diaphragm(0).Bf
                        For j = 0 To W1.Diaphragm.GetUpperBound(0)
                            W1.Diaphragm(j).Bf = W1.S * conv
                            W1.Diaphragm(j).A *= ratio
                            W1.Diaphragm(j).RSbot(0).Ast *= ratio
                            W1.Diaphragm(j).RStop(0).Ast *= ratio
                            W1.Diaphragm(j).RStop(0).N *= ratio
                            W1.Diaphragm(j).RSbot(0).N *= ratio
                            W1.Diaphragm(j).Tw = W1.Diaphragm(0).Tw
                            W1.Diaphragm(j).Ixx *= ratio
                            W1.Diaphragm(j).Iyy *= ratio
                        Next j
                    End If
                End If
            End If
            ' This runs for every wall type, after any prorating, so it sees the adjusted Bf
            ' values.
            PassMultipleDiaphragmProperties(W1)

            If RB_SPTCWall.Checked Then W1.WallType = 5
            If RB_Custom.Checked Then W1.WallType = 6
            ' The RT wall type is set only when a valid wall index is passed. Its path is then set
            ' from the current design section's RT wall and project info.
            If RB_RT_Wall.Checked And nW >= 0 Then
                W1.WallType = 7
                Dim rtW As RT_Wall = project3D.DesignSections(nSectionCur).RT_Wal(nW)
                Set_RT_WallPath(rtW, Winst, project3D.DesignSections(nSectionCur).ProjectInfo, project3D)
            End If
            If RB_CombinedWall.Checked Then W1.WallType = 8
            ' The timber sheet option is stored as the named wall type constant rather than a
            ' literal code.
            If RB_TimberSheet.Checked Then W1.WallType = WALL_TYPE_SecantPile_Steel_Pipes_Filled

            ' The checkbox value is copied to every diaphragm section so all sections agree.
            W1.Diaphragm(0).TreatAsSlab = CHK_TreatAsSlab.Checked
            For i = 0 To W1.Diaphragm.GetUpperBound(0)
                W1.Diaphragm(i).TreatAsSlab = W1.Diaphragm(0).TreatAsSlab
            Next i
            '---User defined rigidities
            Try
                ' Grid columns hold Ztop, the material as "index:text", I, the two end conditions
                ' by name, and t.
                j = DGR1.Rows.Count - 1

                If j >= 0 Then
                    ReDim W1.UserBeams(j)
                    For i = 0 To j
                        W1.UserBeams(i).Ztop = CDbl(DGR1.Item(0, i).Value)
                        Try
                            Text1 = DGR1.Item(1, i).Value.ToString
                            ' The material index is the text before the first colon, so "2:text"
                            ' gives 2. If there is no colon, Substring gets a length of -1 and
                            ' throws, and the catch sets the index to 0.
                            Pos = Text1.IndexOf(":")
                            Text1 = Text1.Substring(0, Pos)
                            k = CInt(Text1)
                        Catch ex As Exception
                            k = 0
                        End Try
                        W1.UserBeams(i).UserMatIndex = Min(k, P3.UserMat.GetUpperBound(0))
                        ' An index past the material table uses the last material in the table.
                        W1.UserBeams(i).E = P3.UserMat(W1.UserBeams(i).UserMatIndex).E
                        W1.UserBeams(i).I = CDbl(DGR1.Item(2, i).Value)
                        '---End Conditions
                        k = 0
                        ' End conditions map None to 0, Shear to 1, Moment to 2 and All to 3. Any
                        ' other cell value keeps 0.
                        Select Case DGR1.Item(3, i).Value
                            Case "None" : k = 0
                            Case "Shear" : k = 1
                            Case "Moment" : k = 2
                            Case "All" : k = 3
                        End Select
                        W1.UserBeams(i).ERC1 = k

                        k = 0
                        Select Case DGR1.Item(4, i).Value
                            Case "None" : k = 0
                            Case "Shear" : k = 1
                            Case "Moment" : k = 2
                            Case "All" : k = 3
                        End Select
                        W1.UserBeams(i).ERC2 = k
                        W1.UserBeams(i).t = CDbl(DGR1.Item(5, i).Value)
                    Next
                Else
                    ReDim W1.UserBeams(0)
                    W1.UserBeams(0).Ztop = 0.0
                    W1.UserBeams(0).Zbot = -10.0
                    W1.UserBeams(0).E = 1.0
                    W1.UserBeams(0).I = 1.0
                    W1.UserBeams(0).ERC1 = 0
                    W1.UserBeams(0).ERC2 = 0
                End If
            Catch ex As Exception
                ' Any failure while reading any row discards the whole table and uses the same
                ' single default segment.
                ReDim W1.UserBeams(0)
                W1.UserBeams(0).Ztop = 0.0
                W1.UserBeams(0).Zbot = -10.0
                W1.UserBeams(0).E = 1.0
                W1.UserBeams(0).I = 1.0
                W1.UserBeams(0).ERC1 = 0
                W1.UserBeams(0).ERC2 = 0
            End Try

            'Sort data into array
            If W1.UserBeams.GetUpperBound(0) > 0 Then
                For j = 0 To W1.UserBeams.GetUpperBound(0) - 1
                    For k = j + 1 To W1.UserBeams.GetUpperBound(0)
                        If W1.UserBeams(j).Ztop < W1.UserBeams(k).Ztop Then
                            Dim tmp As UserBeam = W1.UserBeams(j)
                            W1.UserBeams(j) = W1.UserBeams(k)
                            W1.UserBeams(k) = tmp
                        End If
                    Next
                Next
                For j = 0 To W1.UserBeams.GetUpperBound(0) - 1
                    W1.UserBeams(j).Zbot = W1.UserBeams(j + 1).Ztop
                Next j
                W1.UserBeams(W1.UserBeams.GetUpperBound(0)).Zbot = Min(W1.UserBeams(W1.UserBeams.GetUpperBound(0)).Ztop, W1.UserBeams(W1.UserBeams.GetUpperBound(0)).Zbot)
                ' The first segment's top is raised to at least its bottom, so its length is not
                ' negative.
                W1.UserBeams(0).Ztop = Max(W1.UserBeams(0).Ztop, W1.UserBeams(0).Zbot)
            End If

            W1.SP_ClaysIgnore = CHK_SP_ClaysIgnore.Checked
            W1.SP_ClaysM = CDbl(TXT_SP_Clays_M.Text)
            W1.ConcMatIndex = CBX_ConcMat.SelectedIndex
            W1.ConcSteelIndex = CBX_RebarMat.SelectedIndex
            W1.SteelMatIndex = CBX_SteelMat.SelectedIndex
            ' The combo index is shifted down by one, so its first entry is stored as -1.
            W1.UnreinforcedConcMatIndex = CBX_UnreinforcedPiles.SelectedIndex - 1
            W1.gConc = P3.Concrete(W1.ConcMatIndex).g
            W1.gSteel = P3.Steel(W1.SteelMatIndex).g
        End If 'From the very first if
        ' The lagging selections are stored in both modes, including InitVals.
        W1.LagIndex_Conc = CBX_ConcLag.SelectedIndex
        W1.LagIndex_Timber = CBX_TimberLag.SelectedIndex

        ' This runs after all values are stored, so it sees the wall type and material indices
        ' just set.
        Enable_Materials(W1)        'Set values after the reading
        Me.Invalidate()             'To repaint the reinforcement tab

    End Sub


End Class
End Namespace
