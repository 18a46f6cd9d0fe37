' Supports the wall-editing form: it writes unit suffixes from the project's unit strings into its
' labels, copies the soldier-pile gallery's tooltips into a description array, trims that gallery
' down to two entries, and refills the section and rebar combo boxes. WtypeDES is shared state. It
' is meant to be filled by SetupWDES before UpdateGALwallsSPW reads its upper bound, and both
' assume it matches the gallery's item count. UpdateShapeLists reads the project object P3, the
' index nDesignSection and the LST selection, so those must be set before it runs.
Namespace DEEPEX2014
Partial Public Class FRM_Wall
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Holds one tooltip string per original gallery item. UpdateGALwallsSPW uses its upper bound
    ''' as the original item count, so calling that method while this is Nothing throws.
    ''' </summary>
    Dim WtypeDES() As String

    ''' <summary>
    ''' Composite units are built by joining strings. For example, UnitA "cm2" and UnitL "m" give
    ''' AOLu "cm2/m", and IOLu and SxxOLu are formed the same way.
    ''' </summary>
    Private Sub UpdateMyUnits(MyI As MODprojectInfo.ProjectInformation)

        Dim Du As String = MyI.UnitD
        Dim Iu As String = MyI.UnitI
        Dim Sxxu As String = MyI.UnitSxx
        Dim Au As String = MyI.UnitA
        Dim AOLu As String = MyI.UnitA & "/" & MyI.UnitL
        Dim Fyu As String = MyI.UnitFy
        Dim Eu As String = MyI.UnitE
        Dim Wlu As String = MyI.UnitWL
        Dim SxxOLu As String = MyI.UnitSxx & "/" & MyI.UnitL
        Dim IOLu As String = MyI.UnitI & "/" & MyI.UnitL

        ' Appends the literal "6" to the UnitD text rather than using a separate unit field.
        LAB_Cw.Text = MyI.UnitD & "6"
        LAB_A1.Text = Au
        LAB_A2.Text = Au
        LAB_A3.Text = Au
        LAB_A4.Text = Au
        LAB_A6.Text = Au
        LAB_AL1.Text = AOLu
        LAB_A80.Text = AOLu
        LAB_A82.Text = AOLu
        LAB_D1.Text = Du
        LAB_D2.Text = Du
        LAB_D3.Text = Du
        LAB_D4.Text = Du
        LAB_D5.Text = Du
        LAB_D6.Text = Du
        LAB_D7.Text = Du
        LAB_D8.Text = Du
        LAB_D9.Text = Du
        LAB_D10.Text = Du
        LAB_D11.Text = Du
        LAB_D12.Text = Du
        LAB_D13.Text = Du
        LAB_D14.Text = Du
        LAB_D15.Text = Du
        LAB_D16.Text = Du
        LAB_D17.Text = Du
        LAB_D18.Text = Du
        LAB_D22.Text = Du
        LAB_D23.Text = Du
        LAB_DX40.Text = Du
        LAB_DX41.Text = Du
        LAB_DX50.Text = Du
        LAB_DX60.Text = Du
        LAB_DX61.Text = Du
        LAB_DX55.Text = Du
        LAB_DX71.Text = Du
        LAB_DX80.Text = Du
        LAB_DX81.Text = Du
        LAB_DX82.Text = Du
        LAB_DX83.Text = Du
        LAB_DX84.Text = Du
        LAB_DX85.Text = Du
        LAB_DX100.Text = Du
        LAB_DX30.Text = Du
        LAB_DX31.Text = Du
        LAB_L1.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L8.Text = MyI.UnitL
        LAB_L15.Text = MyI.UnitL
        LAB_L20.Text = MyI.UnitL
        LAB_L43.Text = MyI.UnitL
        LAB_SX1.Text = Sxxu
        LAB_SX2.Text = Sxxu
        LAB_SX3.Text = Sxxu
        LAB_SX4.Text = Sxxu
        LAB_SXL1.Text = SxxOLu
        LAB_SXL10.Text = SxxOLu
        LAB_SX80.Text = SxxOLu
        LAB_I1.Text = Iu
        LAB_I2.Text = Iu
        LAB_I3.Text = Iu
        Label71.Text = Iu
        LAB_IL1.Text = IOLu
        LAB_IX80.Text = IOLu
        LAB_FY10.Text = Fyu
        LAB_Fc3.Text = Fyu
        LAB_WL1.Text = MyI.UnitWDL
        LAB_D100.Text = Du
        LAB_D101.Text = Du
        LAB_D102.Text = Du
        LAB_D103.Text = Du
        LAB_D104.Text = Du
        LAB_D105.Text = Du
        LAB_D106.Text = Du
        LAB_D107.Text = Du
        LAB_D108.Text = Du
        LAB_S100.Text = SxxOLu
        LAB_S101.Text = SxxOLu
        LAB_SX102.Text = MyI.UnitSxx
        LAB_SX104.Text = SxxOLu
        Label_I100.Text = IOLu
        Label_A100.Text = AOLu
        LAB_S3.Text = MyI.UnitS

        LAB_M1.Text = MyI.UnitM & "/" & MyI.UnitL
        LAB_M2.Text = MyI.UnitM & "/" & MyI.UnitL
        LAB_Fy2.Text = MyI.UnitFy
        LAB_FY3.Text = MyI.UnitFy
        LAB_Fy2.Text = MyI.UnitFy
        LAB_FY5.Text = MyI.UnitFy
        LAB_FL1.Text = MyI.UnitF & "/" & MyI.UnitL
        LAB_FL2.Text = MyI.UnitF & "/" & MyI.UnitL
        LAB_DX3.Text = Du
        LAB_DX100.Text = Du
        LAB_DX102.Text = Du
        LAB_DX103.Text = Du
        LAB_DX104.Text = Du
        LAB_DX105.Text = Du
        LAB_DX106.Text = Du
        LAB_DX107.Text = Du
        LAB_DX109.Text = Du
        LAB_L101.Text = Du
        LAB_L102.Text = Du
        LAB_L103.Text = Du
        LAB_L104.Text = Du
        LAB_L105.Text = Du
        LAB_A12.Text = AOLu
        LAB_SXX101.Text = SxxOLu
        LAB_IX101.Text = IOLu
        LAB_M100.Text = MyI.UnitM & "/" & MyI.UnitL
        LAB_M101.Text = MyI.UnitM & "/" & MyI.UnitL
        LAB_FY100.Text = MyI.UnitFy
        LAB_FY101.Text = MyI.UnitFy
        LAB_FY102.Text = MyI.UnitFy
        LAB_FY103.Text = MyI.UnitFy
        LAB_FY104.Text = MyI.UnitFy
        LAB_A11.Text = MyI.UnitA
        ' The text is the length unit followed by the literal "/day".
        LAB_PERM1.Text = MyI.UnitL & "/day"
        ' The next labels copy this label's text, so this assignment must stay before them or they
        ' would pick up the old unit.
        LAB_AL700.Text = MyI.UnitL & "2/" & MyI.UnitL
        LAB_AL701.Text = LAB_AL700.Text
        LAB_AL702.Text = LAB_AL700.Text
        LAB_AL704.Text = LAB_AL700.Text
        LAB_AL705.Text = LAB_AL700.Text
        LAB_S700.Text = MyI.UnitS
        LAB_S701.Text = LAB_S700.Text
        LAB_S705.Text = LAB_S700.Text
        LAB_S703.Text = LAB_S700.Text
        LAB_S704.Text = LAB_S700.Text
        ' The text is the length unit, then "4/", then the length unit again, and the next two
        ' labels copy it.
        LAB_IL700.Text = MyI.UnitL & "4/" & MyI.UnitL
        LAB_IL701.Text = LAB_IL700.Text
        LAB_IL702.Text = LAB_IL700.Text
        ' The text is the force unit over the length unit with a literal "3" appended.
        Label7.Text = MyI.UnitF & "/" & MyI.UnitL & "3"
        LAB_L31.Text = MyI.UnitL
    End Sub
    ''' <summary>
    ''' Because W is ByRef, the caller's array is replaced by a new one sized to the gallery. An
    ''' empty gallery gives n = -1, an empty array and no loop passes.
    ''' </summary>
    Private Sub SetupWDES(ByRef W() As String)
        Dim n As Integer = GAL_SoldierPiles.Items.Count - 1
        ReDim W(n)
        For i = 0 To n
            W(i) = GAL_SoldierPiles.Items(i).TooltipText.ToString
        Next

    End Sub

    ''' <summary>
    ''' Keeps only two gallery entries, chosen by position in the original list.
    ''' </summary>
    Private Sub UpdateGALwallsSPW()
        Dim D As New List(Of Integer)


        Dim I As Integer
        For I = 0 To WtypeDES.GetUpperBound(0)
            D.Add(I)
        Next

        ' With ten items the list starts as 0..9. RemoveAt(1) drops index 1, leaving 0,2,3,...,9.
        D.RemoveAt(1)
        ' This removes position 6, which now holds original index 7, so items 1 and 7 survive. The
        ' array needs an upper bound of at least 7, or this call throws
        ' ArgumentOutOfRangeException.
        D.RemoveAt(6)

        ' Deleting from the highest index down keeps the lower indices still stored in D pointing
        ' at the same items.
        For J = D.Count - 1 To 0 Step -1
            GAL_SoldierPiles.Items.RemoveAt(D(J))
        Next
        ' Hides the copy, delete, new and paste buttons so the trimmed gallery cannot be edited
        ' from them.
        RBTN_Copy.Visible = False
        RBTN_DEL.Visible = False
        RBTN_New.Visible = False
        RBTN_Paste.Visible = False
    End Sub


    Private Sub UpdateYieldStrengths()


    End Sub



    Private Sub UpdateShapeLists()

        MOD_SheetPiles.PopulateSheetPileList(CBX_SheetPile1A)
        MOD_SheetPiles.PopulateSheetPileList(CBX_SheetPileA)

        ' Every rebar list is filled using the size standard of the current design section
        ' P3.DesignSections(nDesignSection).
        MOD_Concrete.UploadARebarCBX(CBX_Rbot, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)
        MOD_Concrete.UploadARebarCBX(CBX_Rtop, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)
        MOD_Concrete.UploadARebarCBX(CBX_Rv, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)
        MOD_Concrete.UploadARebarCBX(CBX_T_InnerFlangeBars, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)


        MOD_Concrete.UploadARebarCBX(CBX_T_SkinBar, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)

        MOD_Concrete.UploadARebarCBX(CBX_T_WebRebars2, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)
        ' Adds a blank entry at the end of the vertical-bar list after it is filled.
        Me.CBX_Rv.Items.Add(" ")
        ' Errors while filling the column bar lists are caught and ignored, so a failure leaves
        ' the later column lists unfilled and the method carries on.
        Try
            MOD_Concrete.UploadARebarCBX(COL_LBAR, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)
            MOD_Concrete.UploadARebarCBX(COL_R_Bar, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)
            MOD_Concrete.UploadARebarCBX(COL_RV_Bar, MOD_Concrete.Rebars, P3.DesignSections(nDesignSection).SizeStandard, 0)

            COL_RV_Bar.Items.Add(" ")
        Catch fred As Exception

        End Try

        Dim R As Boolean
        Dim L As Boolean

        ' R stays at the Boolean default False unless the beam type is 3.
        L = False

        Try
            ' The chosen section list depends on the selected wall's beam type. With no selection,
            ' SelectedIndex is -1, the lookup throws, and the Catch below reports it.
            If MyW1(LST.SelectedIndex).Beam.Type = 3 Then
                R = True
                L = False
            Else
                R = R
            End If
            ' Type 1 loads pipes and type 2 loads HSS sections. Any other type loads beams, with R
            ' set to True only for type 3.
            If MyW1(LST.SelectedIndex).Beam.Type <> 1 Then
                If MyW1(LST.SelectedIndex).Beam.Type = 2 Then
                    CBX_SoldierPile1.Items.Clear()

                    CBX_SteelSection.Items.Clear()
                    ' Both the soldier-pile and steel-section combos receive the same list.
                    MOD_SteelBeams.UpdateHSSsecitonListFromDB(CBX_SoldierPile1, P3.GeneralInfo.UnitSystem, P3.DesignSections(nDesignSection).SizeStandard)
                    MOD_SteelBeams.UpdateHSSsecitonListFromDB(CBX_SteelSection, P3.GeneralInfo.UnitSystem, P3.DesignSections(nDesignSection).SizeStandard)
                Else
                    MOD_SteelBeams.UpdateBeamListFromDataBase(CBX_SoldierPile1, P3.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, R, L, ReadCanadianSteelMemberDatabase)
                    MOD_SteelBeams.UpdateBeamListFromDataBase(CBX_SteelSection, P3.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, R, L, ReadCanadianSteelMemberDatabase)
                End If
            Else

                ' pipe.
                CBX_SoldierPile1.Items.Clear()
                CBX_SteelSection.Items.Clear()

                ' Passes a tab character as the first argument to the pipe list loader.
                MOD_SteelBeams.UpdatePipeListFromDB(vbTab, CBX_SoldierPile1, P3.DesignSections(nDesignSection).SizeStandard)
                MOD_SteelBeams.UpdatePipeListFromDB(vbTab, CBX_SteelSection, P3.DesignSections(nDesignSection).SizeStandard)
            End If
        Catch ex As Exception
            ' Any failure in the type-based lists is shown as a warning titled with the form's
            ' caption, and execution then continues.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        ' The corrugated sheet-pile list is filled whether or not the earlier steps failed.
        PopulateCorrugatedSheetPileList(CBX_CorrugatedSheetName)


    End Sub

End Class
End Namespace
