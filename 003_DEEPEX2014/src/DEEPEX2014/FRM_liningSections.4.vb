' Moves lining section data in both directions between the form's controls and the lining objects:
' lattice beams, steel ribs, steel-rib class linings with timber lagging, user-defined equivalent
' sections and corrugated sheeting. For ribs, changing the beam type refills the section list and
' selects its first entry. That raises the section-change handler, which reads the member from the
' database for the current type, shows its properties, copies the form into the selected lining
' when LoadRibSection is set, then recalculates and redraws. User-defined values are shown in
' display units and stored scaled by powers of ConvDX, so the load and save methods must stay
' exact inverses.
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Friend Class FRM_liningSections
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------------------
    '------------------------GRAPHICAL INPUT FOR LATTIC  SUPPORTS PROPERTIES
    '-------------------------------------------------------------------------------------------
    Public Sub loadformToSectionLattice(ByRef liningsectionew As reinforcedConcreteLining)
        liningsectionew.LatticeBeam.type = CBX_latticeType.SelectedIndex
        liningsectionew.LatticeBeam.name = CBX_latticeDatabase.Text
        liningsectionew.LatticeBeam.theta = TXT_LatticeTheta.Text
        liningsectionew.LatticeBeam.S = TXT_latticeS.Text
        liningsectionew.LatticeBeam.yc = TXT_latticeYc.Text
        liningsectionew.LatticeBeam.d3 = TXT_LatticeD3.Text
        ' The two bar diameters are resolved through RebarFrom from the Rebars collection by the
        ' combo text, not read as plain numbers like the other fields.
        liningsectionew.LatticeBeam.d2 = RebarFrom(Rebars, CBX_latticeD2.Text)
        liningsectionew.LatticeBeam.d1 = RebarFrom(Rebars, CBX_latticeD1.Text)
        liningsectionew.LatticeBeam.B = TXT_latticeB.Text
        liningsectionew.LatticeBeam.H = TXT_latticeH.Text
        liningsectionew.LatticeBeam.Ixx = TXT_latticeIxx.Text
        liningsectionew.LatticeBeam.Iyy = TXT_latticeIyy.Text
        ' With no material selected the index is -1, and the previously stored steellatticeid is
        ' kept instead of being overwritten.
        If CBX_latticeMat.SelectedIndex > -1 Then
            liningsectionew.steellatticeid = CBX_latticeMat.SelectedIndex
        End If
    End Sub
    '-------------------------------------------------------------------------------------------
    '------------------------GRAPHICAL INPUT FOR RIB PROPERTIES
    '-------------------------------------------------------------------------------------------
    Public Sub loadSectiontoFormRib(ByRef liningsectionew As reinforcedConcreteLining)
        TXT_AngleRib.Text = liningsectionew.rib.BM.Rotation
        TXT_ribYc.Text = liningsectionew.rib.x
        TXT_RibS.Text = liningsectionew.Srib
        CBX_SteelSection.Text = liningsectionew.rib.BM.DES
        ' Besides filling the form, this recalculates the passed lining itself.
        liningsectionew.calculateStyp()
        ' The material id is the index of the steel in the combo, as loadformToSectionRib reads it back.
        CBX_ribMat.SelectedIndex = liningsectionew.steelribid
    End Sub


    Public Sub loadformToSectionRib(ByRef liningsectionew As reinforcedConcreteLining)
        ' The beam record is read first, because the HSS path can replace rib.BM wholesale, which
        ' would discard a rotation set earlier.
        readsteelBeamFromData(CBX_SteelSection.Text, liningsectionew.rib.BM)
        ' CDbl throws InvalidCastException if the angle box is empty or not numeric.
        liningsectionew.rib.BM.Rotation = CDbl(TXT_AngleRib.Text)
        liningsectionew.rib.x = TXT_ribYc.Text
        liningsectionew.Srib = TXT_RibS.Text
        ' Unlike the lattice method, a -1 (no selection) index is stored as is.
        liningsectionew.steelribid = CBX_ribMat.SelectedIndex
    End Sub

    Public Sub loadformToSectionSteelRibClassLining(ByRef liningsectionew As steelRibClassLining)
        readsteelBeamFromData(CBX_SteelSection.Text, liningsectionew.rib.BM)
        liningsectionew.rib.BM.Rotation = CDbl(TXT_AngleRib.Text)
        liningsectionew.rib.x = TXT_ribYc.Text
        liningsectionew.Srib = TXT_RibS.Text
        ' The lagging fields are written only here; the reinforced concrete path has no lagging.
        liningsectionew.HasLagging = CHK_UseLagging.Checked
        liningsectionew.LagPosition = CBX_LagPos.SelectedIndex
        liningsectionew.lag.Thick = TXT_Tlagging.Text
        liningsectionew.lag.TimberMat_Index = CBX_MatTimber.SelectedIndex
        ' TimberMat_Index must be assigned before this line, since it picks the project timber
        ' entry that SetProperties derives the lagging properties from.
        liningsectionew.lag.SetProperties(Project3D.GeneralInfo, Project3D.Timber(liningsectionew.lag.TimberMat_Index))

        liningsectionew.Lub = TXT_Lub.Text
        liningsectionew.Lux = TXT_Lux.Text
        liningsectionew.Luy = TXT_Luy.Text
        liningsectionew.UnbracedLengthType = CBX_LengthRib.SelectedIndex

    End Sub


    Private Sub CBX_SteelSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SteelSection.SelectedIndexChanged
        Dim mybeam As SteelBeam = Nothing
        Dim uselist As Integer = LST.SelectedIndex
        Dim myDes As String = " "
        ' sender is Object, so SelectedIndex and Text are resolved by late binding at run time.
        Dim index As Integer = CInt(sender.SelectedIndex)
        If index >= 0 Then
            myDes = CStr(sender.Text)
        End If
        Dim updateAllFlage As Integer = 1
        If index >= 0 Then
            readsteelBeamFromData(myDes, mybeam)
            'POPULATE RIB PROPERTIES
            UpdateRibProperties(mybeam)
            CBX_SteelSection.Text = CStr(sender.text)
            ' When LoadRibSection is False, the form values are not copied into the lining, but
            ' the recalculation and redraw below still run.
            If LoadRibSection = True Then
                'Lining is a reinforced concrete lining
                If liningstemp(LST.SelectedIndex).type = 0 Then
                    loadformToSectionRib(liningstemp(LST.SelectedIndex))
                ElseIf liningstemp(LST.SelectedIndex).type = 5 Then
                    loadformToSectionSteelRibClassLining(liningstemp(LST.SelectedIndex))
                End If
            End If
            liningstemp(LST.SelectedIndex).CalculatePropertieS()
            updateGraphics()
            updateGraphicsRib()
        End If

    End Sub


    ''' <summary>
    ''' Dispatches on the beam-type combo. Types 0 and 3 read the same database and differ only in
    ''' the Type written. Type 1 returns at once and leaves MyBM untouched, as does an index of -1.
    ''' </summary>
    Public Sub readsteelBeamFromData(ByRef MyDes As String, ByRef MyBM As SteelBeam)
        If CBX_BEAM_TYPE.SelectedIndex = 0 Then
            GetSteelBeamFromDataBaseNew(MyDes, MyBM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
            MyBM.Type = 0
        ElseIf CBX_BEAM_TYPE.SelectedIndex = 3 Then
            GetSteelBeamFromDataBaseNew(MyDes, MyBM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
            MyBM.Type = 3
        ElseIf CBX_BEAM_TYPE.SelectedIndex = 1 Then
            Exit Sub
        ElseIf CBX_BEAM_TYPE.SelectedIndex = 2 Then
            ' The HSS lookup fills a copy that keeps the current E and Fy. MyBM is replaced only
            ' when the lookup reports success; on failure it keeps its old data but is still
            ' stamped as type 2.
            Dim temphss As SteelBeam = Nothing
            temphss.E = MyBM.E
            temphss.Fy = MyBM.Fy
            Dim debug As Boolean = HSS_Beam_FromDataBase(MyDes, temphss, Project3D.DesignSections(0).SizeStandard, Project3D.GeneralInfo.UnitSystem)
            If debug Then
                MyBM = temphss
                MyBM.Section = MyDes
                MyBM.DES = MyDes
            End If
            MyBM.Type = 2
        End If
    End Sub
    ''' <summary>
    ''' Display only: each property of the given beam goes to its text box, and nothing is written
    ''' back to a section.
    ''' </summary>
    Private Sub UpdateRibProperties(ByVal MyBM As SteelBeam)
        Dim stname As String = " "
        TXT_Asp.Text = MyBM.A
        TXT_Bfsp.Text = MyBM.bf
        TXT_CwSP.Text = MyBM.Cw
        TXT_Dsp.Text = MyBM.D
        TXT_tfSP.Text = MyBM.tf
        TXT_TwSP.Text = MyBM.tw
        TXT_SxxSP.Text = MyBM.Sxx
        TXT_SyySP.Text = MyBM.Syy
        TXT_IxxSP.Text = MyBM.Ixx
        TXT_IyySP.Text = MyBM.Iyy
        TXT_kSP.Text = MyBM.k
        TXT_ZxxSP.Text = MyBM.Zxx
        TXT_ZyySP.Text = MyBM.Zyy
        TXT_JSP.Text = MyBM.J
        TXT_WSP.Text = MyBM.W
        TXT_rXSP.Text = MyBM.rX
        TXT_rYSP.Text = MyBM.rY
        TXT_rTSP.Text = MyBM.rT
    End Sub

    Private Sub CBX_BEAM_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_BEAM_TYPE.SelectedIndexChanged
        Dim Bmtype As Integer = 0
        ' The mapping is the identity, and an index of -1 falls through with Bmtype 0.
        Select Case CBX_BEAM_TYPE.SelectedIndex
            Case 0
                Bmtype = 0
            Case 1
                Bmtype = 1
            Case 2
                Bmtype = 2
            Case 3
                Bmtype = 3
        End Select
        UpdateSteelMemberCBX(Bmtype)
        ' Setting the index raises CBX_SteelSection_SelectedIndexChanged, so switching the type
        ' immediately loads the first section of the new list.
        CBX_SteelSection.SelectedIndex = 0
    End Sub

    Private Sub UpdateBeamTypeSelect(ByRef WS1 As WaleSection)
        ' The combo lists the beam types in their code order, so the type is also its index.
        Select Case WS1.BM.Type
            Case 0, 2, 3
                ' Type 1 is not matched, so the combo keeps its current selection for that type.
                If CBX_BEAM_TYPE.SelectedIndex <> WS1.BM.Type Then CBX_BEAM_TYPE.SelectedIndex = WS1.BM.Type
        End Select
    End Sub
    Private Sub UpdateSteelMemberCBX(ByRef BMtype As Integer)
        ' Types 0 and 3 share one list builder, differing only in the fourth argument. Type 1
        ' clears the combo and lists pipes. Type 2 lists HSS sizes for the current unit system.
        Select Case BMtype
            Case 0
                UpdateBeamListFromDataBase(CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, False, False, ReadCanadianSteelMemberDatabase)
            Case 1
                CBX_SteelSection.Items.Clear()
                UpdatePipeListFromDB(vbTab, CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard)
            Case 3
                UpdateBeamListFromDataBase(CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, True, False, ReadCanadianSteelMemberDatabase)
            Case 2
                UpdateHSSsecitonListFromDB(CBX_SteelSection, Project3D.GeneralInfo.UnitSystem, Project3D.DesignSections(nDesignSection).SizeStandard)
        End Select
    End Sub

    '-------------------------------------------------------------------------------------------
    '------------------------GRAPHICAL INPUT FOR USER DEFINED SECTION PROPERTIES
    '-------------------------------------------------------------------------------------------
    Public Sub LoadusersectionToForm(ByRef section As Object)
        ' Stored values are divided by ConvDX to the power of their length dimension: thickness by
        ' ConvDX, area by its square and inertia by its fourth power. With ConvDX = 10, an Aeq of
        ' 500 shows as 5.
        TXT_user_Th.Text = section.heq / Project3D.GeneralInfo.ConvDX
        TXT_user_A.Text = section.Aeq / (Project3D.GeneralInfo.ConvDX ^ 2)
        TXT_user_I.Text = section.Ieq / Project3D.GeneralInfo.ConvDX ^ 4
        TXT_user_E.Text = section.Eeq
        ' Modulus is a force per area. It is multiplied by ConvDX squared when the unit system is
        ' 1 or the length unit is millimetres, and divided by ConvE otherwise.
        If Project3D.GeneralInfo.UnitSystem = 1 Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
            TXT_user_E.Text = section.Eeq * (Project3D.GeneralInfo.ConvDX ^ 2)
        Else
            TXT_user_E.Text = section.Eeq / Project3D.GeneralInfo.ConvE
        End If
    End Sub


    ''' <summary>
    ''' Exact inverse of LoadusersectionToForm, using the same unit condition, so loading and then
    ''' saving leaves the stored values unchanged. section is late-bound, so any object exposing
    ''' heq, Aeq, Ieq and Eeq is accepted.
    ''' </summary>
    Public Sub loadformtosectionUser(ByRef section As Object)
        ' The text is converted to a number implicitly before the multiplication, so a non-numeric
        ' entry throws.
        section.heq = TXT_user_Th.Text * Project3D.GeneralInfo.ConvDX
        section.Aeq = TXT_user_A.Text * Project3D.GeneralInfo.ConvDX ^ 2
        section.Ieq = TXT_user_I.Text * Project3D.GeneralInfo.ConvDX ^ 4

        section.Eeq = TXT_user_E.Text
        If Project3D.GeneralInfo.UnitSystem = 1 Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
            section.Eeq = TXT_user_E.Text / (Project3D.GeneralInfo.ConvDX ^ 2)
        Else
            section.Eeq = TXT_user_E.Text * Project3D.GeneralInfo.ConvE
        End If

    End Sub

    Private Sub CBX_COR_MomentCalcType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_COR_MomentCalcType.SelectedIndexChanged
        ' The moment-capacity panel is shown only for calculation type 2.
        If CBX_COR_MomentCalcType.SelectedIndex = 2 Then
            PAN_COR_MCAP.Visible = True
        Else
            PAN_COR_MCAP.Visible = False
        End If
    End Sub

    Public Sub LoadCorrugatedSectionToForm(ByRef section As Object)
        ' CType throws InvalidCastException if section.MySheet is not a CorrugatedSheeting.
        Dim mysheet As CorrugatedSheeting = CType(section.MySheet, CorrugatedSheeting)
        GAL_Linings.SelectedItem = GAL_Linings.Items(9)
        UpdateCorrugatedSheetData(mysheet)
    End Sub

    Private Sub UpdateCorrugatedSheetData(ByRef c As CorrugatedSheeting)
        CBX_CorrugatedSheetName.Text = c.Name
        ' Setting this index raises CBX_COR_MomentCalcType_SelectedIndexChanged, so the capacity
        ' panel's visibility follows the stored calculation type.
        CBX_COR_MomentCalcType.SelectedIndex = c.MomentCalcType
        CBX_COR_TYPE.SelectedIndex = c.Type
        TXT_COR_A.Text = c.A
        TXT_COR_B.Text = c.b
        TXT_COR_BoltOpenH.Text = c.BoltOpenH
        TXT_COR_BoltOpenV.Text = c.BoltOpenV
        TXT_COR_CAGE.Text = c.GAGE
        TXT_COR_EndFlangeH.Text = c.EndFlangeH
        TXT_COR_fySkin.Text = c.FySkin
        TXT_COR_h.Text = c.h
        TXT_COR_Ixx.Text = c.Ixx
        TXT_COR_L.Text = c.L
        TXT_COR_McapALL.Text = c.McapALL
        TXT_COR_McapULT.Text = c.McapULT
        TXT_BoltDistance.Text = c.BoltDist
        TXT_COR_SideFlangeH.Text = c.SideFlangeH
        TXT_COR_Sxx.Text = c.Sxx
        TXT_COR_tSKIN.Text = c.tSkin
        TXT_COR_xNA.Text = c.xNA

        'BOLTS

        TXT_BoltArea.Text = c.MyBolt.Ast
        ' Bolt data comes from the sheeting's MyBolt, and spacing and radius from the sheeting
        ' itself.
        TXT_BoltFy.Text = c.MyBolt.Fy
        TXT_BoltFu.Text = c.MyBolt.Fu
        CBX_Bolts.Text = c.MyBolt.Name
        TXT_BoltDiam.Text = c.MyBolt.Diam
        TXT_COR_SBOLT.Text = c.Sbolt
        TXT_COR_r.Text = c.rx
        TXT_COR_AffectPer.Text = c.PercentEffective

        TXT_COR_E.Text = c.E
        TXT_COR_skinFu.Text = c.Fu
        TXT_COR_MAN.Text = c.Manufacturer
    End Sub


End Class
End Namespace
