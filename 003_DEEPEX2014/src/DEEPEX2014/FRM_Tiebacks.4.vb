' Provides the event logic for a dialog that edits a working array of Tieback records, MyTB1, one
' record at a time through LST_Tiebacks. The list's selected index is the shared state that nearly
' every handler uses to find the record it writes to. Material, strand-diameter and bar choices
' write into that record and recompute derived values: areas, Fmax, Fall and section properties.
' They then copy the results back into the text boxes. OK and Cancel only set GetValues and hide
' the form, and GetTiebackValues then copies MyTB1 into Project3D.Tiebacks.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_SteelCodes


Namespace DEEPEX2014
Partial Public Class FRM_Tiebacks
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the form's controls into MyT, except the name, which goes the other way, from the
    ''' record into TXT_Name. CDbl raises an exception on any box that isn't numeric, and nothing
    ''' here catches it, so the caller gets the error.
    ''' </summary>
    Private Sub GetTBform(ByRef MyT As Tieback)

        TXT_Name.Text = MyT.Name

        Dim mybar As String
        ' An empty bar selection is stored as a single space, the same mapping
        ' CBX_Rtop_SelectedIndexChanged uses.
        If CBX_Rtop.Text = "" Then
            mybar = " "
        Else
            mybar = CBX_Rtop.Text
        End If
        MyT.BarName = mybar

        MyT.Afix = CDbl(TXT_Afix.Text)
        MyT.Efix = CDbl(TXT_Efix.Text)
        MyT.Dfix = CDbl(TXT_Dfix.Text)

        MyT.Fc = CDbl(TXT_Fc.Text)

        MyT.IsPressured = CHK_Pressure.Checked
        MyT.Pressure = CDbl(TXT_Pressure.Text)

        'coupling 
        MyT.Afree = CDbl(TXT_Afree.Text)
        MyT.Nstrands = CDbl(TXT_Nstrands.Text)
        MyT.Dstrand = CDbl(CBX_Dstrand.Text)
        MyT.Efree = CDbl(TXT_Efree.Text)
        MyT.Fmax = CDbl(TXT_Fmax.Text)
        MyT.Fall = CDbl(TXT_Fall.Text)
        MyT.FixColor = BTN_FixColor.BackColor
        MyT.StrandColor = BTN_FreeColor.BackColor
        MyT.AllSTR = CDbl(TXT_Allfactor.Text)


        MyT.FSgeo = CDbl(TXT_FSgeotech.Text)


        MyT.FallGEO = CDbl(TXT_FallGeo.Text)
        MyT.FmaxGEO = CDbl(TXT_FmaxGeo.Text)
        If CHK_UserGeoCap.Checked Then
            MyT.UserGeoCap = True
        Else
            MyT.UserGeoCap = False
        End If

        If CHK_Cdens.Checked Then
            MyT.UseC_mult = True
        Else
            MyT.UseC_mult = False
        End If
        MyT.Cmult = CDbl(TXT_Cdens.Text)
        MyT.aC1 = CDbl(TXT_Ca1.Text)
        MyT.aC2 = CDbl(TXT_Ca2.Text)
        MyT.Clim1 = CDbl(TXT_Clim1.Text)
        MyT.Clim2 = CDbl(TXT_Clim2.Text)

        If CHK_FRdens.Checked Then
            MyT.UseDFR_mult = True
        Else
            MyT.UseDFR_mult = False
        End If
        MyT.DFRmult = CDbl(TXT_DFR_dens.Text)

        If CHK_UseAdhesion.Checked Then
            MyT.UseAdhesionFactors = True
        Else
            MyT.UseAdhesionFactors = False
        End If

        MyT.UseWire = CHK_UseWire.Checked


        MyT.ConcMatIndex = CBX_ConcMat.SelectedIndex
        MyT.RebarMatIndex = CBX_RebarMat.SelectedIndex

        MyT.Ixx = CDbl(TXT_Ixx.Text)
        MyT.Sxx = CDbl(TXT_Sxx.Text)
        MyT.Zxx = CDbl(TXT_Zxx.Text)

        ' The radio buttons map to Type codes 0 to 4. If none is checked, MyT.Type keeps its
        ' previous value.
        If RB_Type_0.Checked Then MyT.Type = 0
        If RB_Type_1.Checked Then MyT.Type = 1
        If RB_Type_2.Checked Then MyT.Type = 2
        If RB_Pipe.Checked Then MyT.Type = 3
        If RB_BeamMicropile.Checked Then MyT.Type = 4

    End Sub

    Private Sub TXT_fy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TXT_fy.SelectedIndexChanged
        Dim NMater As Integer = TXT_fy.SelectedIndex
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim newFt As String
        Dim dblFt As Double
        ' A negative index means the list or the material choice was just cleared, so there is no
        ' record to update.
        If NMater < 0 Or i < 0 Then Exit Sub

        newFt = sender.text
        Try
            dblFt = CDbl(sender.text)
            MyTB1(i).Fy = dblFt

            ' Fmax uses the Rtb factor of the ULT steel code of design section nDesignSection,
            ' while Fall uses the record's own AllSTR factor. Both are rounded to 2 decimals, for
            ' example 123.456 becomes 123.46. Any failure leaves the earlier values and text
            ' unchanged.
            MyTB1(i).Fmax = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(i).Fall = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, MyTB1(i).AllSTR), 2)
            TXT_Fmax.Text = CStr(MyTB1(i).Fmax)
            TXT_Fall.Text = CStr(MyTB1(i).Fall)
        Catch ex As Exception

        End Try


    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        Dim msg As String
        Dim style As MsgBoxStyle
        Dim response As Integer

        ' The warning appears only when results exist, in Italian when LangNumber is 1. Choosing
        ' Cancel there leaves GetValues as it was but still hides the form.
        If IsCalculated = True Then

            If LangNumber = 1 Then
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & vbCrLf & _
                      "Si desidera procedere?"

                Beep()

                style = MsgBoxStyle.OkCancel

                ' Display message. 
                response = MsgBox(msg, style, MyProgName + ":  Avviso")
            Else
                msg = "This action will reset project results." & vbCrLf & _
                      "Do you want to proceed?"

                Beep()

                style = MsgBoxStyle.OkCancel

                ' Display message. 
                response = MsgBox(msg, style, MyProgName + ": WARNING")

            End If


            If response = MsgBoxResult.Ok Then
                GetValues = True
                ' Clears the calculated flag on the current design section and on its current
                ' stage, so old results are not shown as valid for the edited tiebacks.
                Project3D.DesignSections(nSectionCur).IsCalculated = False
                Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = False
            End If

        Else
            GetValues = True
        End If

        ' The form is hidden rather than closed, so the caller can still read GetValues and the
        ' controls.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        GetValues = False
        Me.Hide()
    End Sub
    Private Sub GetTiebackValues()
        'PUT VALUES INTO PROJECT3d
        Dim II As Integer
        Dim i As Integer
        Dim K As Integer
        Dim LastI As Integer = MyTB1.GetUpperBound(0)
        ' Resizes the project array to match MyTB1 and then copies each element by position.
        ReDim Preserve Project3D.Tiebacks(LastI)
        For i = 0 To LastI
            Project3D.Tiebacks(i) = MyTB1(i)
        Next


        Try
            For II = 0 To Project3D.DesignSections.GetUpperBound(0)
                Try
                    If Project3D.DesignSections(II).Supports.Count > 0 Then
                        For K = 0 To Project3D.DesignSections(II).Supports.Count - 1
                            ' Supports of type 0 hold an index into the tieback array. That index
                            ' is clamped to the new upper bound so it cannot point past the end.
                            ' For example, with LastI = 2, an Index of 4 becomes 2. Other support
                            ' types are left alone.
                            If Project3D.DesignSections(II).Supports(K).Type = 0 Then
                                Project3D.DesignSections(II).Supports(K).Index = Math.Min(Project3D.DesignSections(II).Supports(K).Index, LastI)
                            End If
                        Next
                    End If
                Catch ex As Exception


                End Try
            Next
        Catch ex As Exception


        End Try


    End Sub

    Private Sub CBX_Dstrand_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Dstrand.SelectedIndexChanged
        Dim i As Integer = LST_Tiebacks.SelectedIndex

        Dim NMater As Integer = CBX_Dstrand.SelectedIndex
        If i < 0 Then Exit Sub          'selection is out of range (probably just emptied)
        If NMater < 0 Then Exit Sub     'selection is out of range (probably just emptied)

        ' Only type 0 records use the strand diameter list.
        If MyTB1(i).Type <> 0 Then Exit Sub

        MyTB1(i).Dstrand = CDbl(CBX_Dstrand.Text)
        ' An internal diameter at or above the outer one would give a zero or negative annular
        ' area, so it is reset to 0.
        If MyTB1(i).Dinternal >= MyTB1(i).Dstrand Then
            MyTB1(i).Dinternal = 0
            TXT_Dinternal.Text = CStr(0)
        End If
        Dim perc As Double = TiebackEffectiveAreaFactor(MyTB1(i), Project3D.GeneralInfo, TiebackStrandEffectiveAreaFactor)
        ' The strand area is the annulus times the effective-area factor. For example, Dstrand
        ' 0.6, Dinternal 0 and factor 1 give π·0.36/4 ≈ 0.282743. With 4 strands, Afree is
        ' 1.130973 after rounding to 6 decimals.
        MyTB1(i).Astrand = perc * Math.PI * (MyTB1(i).Dstrand ^ 2 - MyTB1(i).Dinternal ^ 2) / 4
        MyTB1(i).Afree = Math.Round(MyTB1(i).Astrand * MyTB1(i).Nstrands, 6)
        TXT_Afree.Text = CStr(MyTB1(i).Afree)

        Try

            MyTB1(i).Fmax = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
            MyTB1(i).Fall = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, MyTB1(i).AllSTR), 2)
            Tieback_SetSxxZxxIxx(MyTB1(i), Project3D.GeneralInfo)
            TXT_Ixx.Text = CStr(MyTB1(i).Ixx)
            TXT_Sxx.Text = CStr(MyTB1(i).Sxx)
            TXT_Zxx.Text = CStr(MyTB1(i).Zxx)

            TXT_Fmax.Text = CStr(MyTB1(i).Fmax)
            TXT_Fall.Text = CStr(MyTB1(i).Fall)
            ' After a strand diameter is chosen, the bar selection is shown as "None".
            CBX_Rtop.Text = "None"

        Catch

        End Try

    End Sub

    Private Sub CHK_UserGeoCap_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserGeoCap.CheckedChanged
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        ' With user capacities on, TXT_FallGeo and TXT_FmaxGeo take the values and the groups for
        ' computed resistance are disabled. CHK_Pressure also toggles EfgGroupBox_ShearResistance,
        ' so whichever box was changed last decides its state.
        If CHK_UserGeoCap.Checked Then
            MyTB1(i).UserGeoCap = True
            TXT_FallGeo.Enabled = True
            TXT_FmaxGeo.Enabled = True
            EfgGroupBox7.Enabled = False
            EfgGroupBox_ShearResistance.Enabled = False
        Else
            MyTB1(i).UserGeoCap = False
            TXT_FallGeo.Enabled = False
            TXT_FmaxGeo.Enabled = False
            EfgGroupBox7.Enabled = True
            EfgGroupBox_ShearResistance.Enabled = True
        End If


    End Sub

    Private Sub CHK_FRdens_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FRdens.CheckedChanged
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        If CHK_FRdens.Checked Then
            MyTB1(i).UseDFR_mult = True
        Else
            MyTB1(i).UseDFR_mult = False

        End If
        TXT_DFR_dens.Visible = CHK_FRdens.Checked
    End Sub

    Private Sub CHK_Cdens_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Cdens.CheckedChanged
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        If CHK_Cdens.Checked Then
            MyTB1(i).UseC_mult = True
        Else
            MyTB1(i).UseC_mult = False

        End If
        TXT_Cdens.Visible = CHK_Cdens.Checked
    End Sub

    Private Sub CHK_UseAdhesion_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseAdhesion.CheckedChanged
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        If CHK_UseAdhesion.Checked Then
            MyTB1(i).UseAdhesionFactors = True
        Else
            MyTB1(i).UseAdhesionFactors = False

        End If
        PAN_Adhesion2.Visible = CHK_UseAdhesion.Checked
    End Sub

    Private Sub CHK_Pressure_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Pressure.CheckedChanged
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        ' A pressured tieback disables the shear-resistance inputs and enables TXT_Pressure.
        If CHK_Pressure.Checked Then
            MyTB1(i).IsPressured = True
            EfgGroupBox_ShearResistance.Enabled = False
            TXT_Pressure.Enabled = True
        Else
            MyTB1(i).IsPressured = False
            EfgGroupBox_ShearResistance.Enabled = True
            TXT_Pressure.Enabled = False

        End If
    End Sub

    Private Sub CBX_Rtop_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Rtop.SelectedIndexChanged
        Dim i As Integer = LST_Tiebacks.SelectedIndex
        Dim NMater As Integer = CBX_Rtop.SelectedIndex
        Dim BarName As String = CBX_Rtop.SelectedItem
        Dim bar As Rebar
        Dim MyU As Integer
        If NMater < 0 Or i < 0 Then         'materials were just updated and the index and/or source are different!!!
            Exit Sub
        End If
        ' Bar choices affect only type 1 records. Index 0 sets only the bar name, and areas are
        ' recomputed only when NMater is 1 or more.
        If MyTB1(i).Type <> 1 Then Exit Sub  'ONLY TYPE 1 (GROUT COLUMN)
        If BarName = "" Then BarName = " "
        MyTB1(i).BarName = BarName
        Dim newFt As String
        Dim dblFt As Double
        If NMater >= 1 Then
            bar = RebarFrom(MOD_Concrete.Rebars, BarName)
            MyTB1(i).Dinternal = 0
            TXT_Dinternal.Text = CStr(0)

            ' Both unit branches assign the same values. Dstrand is the diameter of a circle with
            ' the bar's area, so Ast = π gives Dstrand = 2. With a unit system below 1, neither
            ' branch runs and the areas keep their old values.
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem = 1 Then
                MyTB1(i).Astrand = bar.Ast
                MyTB1(i).Dstrand = Math.Round(Math.Sqrt(4 * bar.Ast / Math.PI), 6)
                MyTB1(i).Afree = bar.Ast * MyTB1(i).Nstrands
            End If
            If Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem >= 2 Then
                MyU = Project3D.DesignSections(nSectionCur).MyInfo.UnitSystem
                MyTB1(i).Astrand = bar.Ast
                MyTB1(i).Dstrand = Math.Round(Math.Sqrt(4 * bar.Ast / Math.PI), 6)
                MyTB1(i).Afree = bar.Ast * MyTB1(i).Nstrands
            End If
            newFt = sender.text
            Try
                ' Writes the equivalent diameter into CBX_Dstrand. If that sets off its handler,
                ' the type check there stops it for this type 1 record, so the bar area computed
                ' here is kept.
                CBX_Dstrand.Text = CStr(MyTB1(i).Dstrand)
                TXT_Afree.Text = CStr(MyTB1(i).Afree)

                MyTB1(i).Fmax = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
                MyTB1(i).Fall = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, MyTB1(i).AllSTR), 2)
                TXT_Fmax.Text = CStr(MyTB1(i).Fmax)
                TXT_Fall.Text = CStr(MyTB1(i).Fall)
            Catch ex As Exception

            End Try

        End If


    End Sub

    Private Sub Update_RedesignItems(ByVal R As DEEP_Redesign)

        ' Shows the redesign settings of R: TB_DL, TB_Lmax and TB_Lmin.
        TXT_RED_DL.Text = CStr(R.TB_DL)
        TXT_RED_Lmax.Text = CStr(R.TB_Lmax)
        TXT_RED_Lmin.Text = CStr(R.TB_Lmin)
    End Sub

    Private Sub CHK_UseWire_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseWire.CheckedChanged
        Dim i As Integer = -1
        Try
            i = LST_Tiebacks.SelectedIndex

            If i < 0 Then Return
            MyTB1(i).UseWire = CHK_UseWire.Checked
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Appends a copy of the last record and names it by its one-based position. With 3 records,
    ''' lastI becomes 3 and the name is "Tieback 4", because + is evaluated before &amp;. Setting
    ''' SelectedIndex loads the new record into the form.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        Try


            Dim lastI As Integer = MyTB1.GetUpperBound(0)
            lastI += 1
            ReDim Preserve MyTB1(lastI)

            MyTB1(lastI) = MyTB1(lastI - 1)
            MyTB1(lastI).Name = "Tieback " & lastI + 1
            LST_Tiebacks.Items.Add(MyTB1(lastI).Name)
            LST_Tiebacks.SelectedIndex = lastI
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UpdateMaterials1()
        Dim a As Object
        'concrete
        Try
            ' The combo is passed as Object to UpdateMaterialList and then assigned back. Each
            ' list is refreshed in its own Try, so a failure with the concrete list does not stop
            ' the bar list.
            a = CBX_ConcMat
            UpdateMaterialList(a, Project3D.Concrete)
            CBX_ConcMat = a
        Catch ex As Exception

        End Try
        'bars
        Try
            a = CBX_RebarMat
            UpdateMaterialList(a, Project3D.RebarSteel)
            CBX_RebarMat = a
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on Validated, when focus leaves the concrete combo. Only then do fc and E go into the
    ''' selected record, together with the current Fy and Efree boxes. Fmax and Fall are not
    ''' recomputed here.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ConcMat.Validated
        Dim NMater As Integer = CBX_ConcMat.SelectedIndex
        Dim newFcG As String
        Dim dblFcG As Double

        Dim newFyG As String
        Dim dblFyG As Double
        Dim i As Integer


        If NMater < 0 Then
            Exit Sub
        End If
        Try


            TXT_Fc.Text = CStr(Project3D.Concrete(NMater).Fc)
            TXT_Efix.Text = CStr(Math.Round(Project3D.Concrete(NMater).E, 2))

            newFcG = sender.text


            i = LST_Tiebacks.SelectedIndex
            MyTB1(i).ConcMatIndex = NMater
            MyTB1(i).Fy = CDbl(TXT_fy.Text)
            MyTB1(i).Fc = CDbl(TXT_Fc.Text)
            MyTB1(i).Efix = CDbl(TXT_Efix.Text)
            MyTB1(i).Efree = CDbl(TXT_Efree.Text)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_RebarMat.Validated
        Dim NMater As Integer = CBX_RebarMat.SelectedIndex
        Dim newFyBar As String
        Dim dblFyBar As Double
        Dim i As Integer
        Dim OldFy As Double

        If NMater < 0 Then
            Exit Sub
        End If
        Try


            ' The first Ft value of the rebar steel becomes the tieback's Fy, and its E becomes
            ' Efree.
            TXT_fy.Text = CStr(Project3D.RebarSteel(NMater).Ft(0))
            TXT_Efree.Text = CStr(Math.Round(Project3D.RebarSteel(NMater).E, 2))


            newFyBar = sender.text

            i = LST_Tiebacks.SelectedIndex
            MyTB1(i).RebarMatIndex = NMater
            OldFy = MyTB1(i).Fy
            MyTB1(i).Fy = CDbl(TXT_fy.Text)
            If MyTB1(i).Type = 0 Then
                ' For strand records, the effective area is checked again only when Fy moves from
                ' below FyLim to above it. An old Fy below the limit and a new one above triggers
                ' the recheck. Two values already above the limit do not.
                If OldFy < FyLim And MyTB1(i).Fy > FyLim Then
                    'NEED TO RECALC STRAND STUFF!!!
                    RecheckStrandTiebackForAreaEffectiveness(MyTB1(i), tempStrandFactor, Project3D.GeneralInfo)


                End If
            End If

            MyTB1(i).Fc = CDbl(TXT_Fc.Text)
            MyTB1(i).Efix = CDbl(TXT_Efix.Text)
            MyTB1(i).Efree = CDbl(TXT_Efree.Text)
            Try

                MyTB1(i).Fmax = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, SteelCodes(Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT).Rtb), 2)
                MyTB1(i).Fall = Math.Round(TiebackFmax(MyTB1(i), Project3D.GeneralInfo, MyTB1(i).AllSTR), 2)
                TXT_Fmax.Text = CStr(MyTB1(i).Fmax)
                TXT_Fall.Text = CStr(MyTB1(i).Fall)
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs on every selection change and only refreshes the fc and E boxes. The record itself is
    ''' updated in the Validated handler above.
    ''' </summary>
    Private Sub CBX_ConcMat_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles CBX_ConcMat.SelectedIndexChanged
        Dim NMater As Integer
        Try

            NMater = CBX_ConcMat.SelectedIndex


            If NMater < 0 Then
                Exit Sub
            End If
            TXT_Fc.Text = CStr(Project3D.Concrete(NMater).Fc)
            TXT_Efix.Text = CStr(Math.Round(Project3D.Concrete(NMater).E, 2))


        Catch ex As Exception

        End Try

    End Sub

    Private Sub CBX_RebarMat_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles CBX_RebarMat.SelectedIndexChanged
        Dim NMater As Integer
        Try

            NMater = CBX_RebarMat.SelectedIndex


            If NMater < 0 Then
                Exit Sub
            End If
            TXT_fy.Text = CStr(Project3D.RebarSteel(NMater).Ft(0))

            Dim doEne As Boolean = False
            ' PAN_STRAND_EFF is shown only when the strand type is selected and the chosen steel's
            ' Ft(0) is above FyLim.
            If RB_Type_0.Checked Then 'only strand tiebacks has this option
                If FyLim < Project3D.RebarSteel(NMater).Ft(0) Then doEne = True
            End If
            PAN_STRAND_EFF.Visible = doEne

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RBTN_Delete_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Try

            Dim Idx As Integer = LST_Tiebacks.SelectedIndex
            Dim i As Integer
            Dim LastI As Integer = MyTB1.GetUpperBound(0)
            Dim response As Integer
            Dim msg As String
            ' At least one record is always kept, because nothing happens when the array holds
            ' only one.
            If LastI > 0 Then
                msg = "This action will erase this section." & vbCrLf & _
                      "Would you like to proceed?"
                response = MsgBox(msg, MsgBoxStyle.YesNo, "WARNING: DELETE SECTION?")
                If response <> MsgBoxResult.Yes Then Exit Sub
                If Idx = LastI Then
                    LastI -= 1
                    ReDim Preserve MyTB1(LastI)
                    LST_Tiebacks.Items.RemoveAt(Idx)
                    LST_Tiebacks.SelectedIndex = LastI
                Else
                    ' Later records shift down one place. For example, deleting index 1 of 4 moves
                    ' entries 2 and 3 to 1 and 2, and the array shrinks to upper bound 2.
                    ' Selection then moves to the last entry in either branch.
                    For i = Idx To LastI - 1
                        MyTB1(i) = MyTB1(i + 1)
                    Next
                    LastI -= 1
                    ReDim Preserve MyTB1(LastI)
                    LST_Tiebacks.Items.RemoveAt(Idx)
                    LST_Tiebacks.SelectedIndex = LastI
                End If
            End If

        Catch ex As Exception


        End Try
    End Sub

    Private Sub LST_Tiebacks_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles LST_Tiebacks.SelectedIndexChanged
        Dim i As Integer
        Try

            i = LST_Tiebacks.SelectedIndex
            ' Loads the newly selected record into the controls. A selection of -1, as when the
            ' list is cleared, fails here and is ignored.
            UpdateTBform(MyTB1(i))

        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitFormLocale()
        Dim frm As Form = Me


        ' Passes the form to the localization module, which sets up the text of its controls.
        Call MOD_Localization.InitFormLocale(frm)


    End Sub

    Private Sub FRM_Tiebacks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
End Namespace
