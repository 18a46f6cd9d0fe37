' Fills the linings form's unit captions from a project's unit settings, builds a description
' array from the soldier pile gallery, trims that gallery to a subset of wall types, and loads the
' sheet pile, rebar and steel section combo boxes. UpdateMyUnits reads only the ProjectInformation
' it is given. UpdateShapeLists depends on the shared nDesignSection index, the Rebars collection
' and LST's selected index into MyW1. UpdateGALwallsSPW expects gallery items to line up
' index-for-index with WtypeDES.
Imports DeepExLinkCsharp
Namespace DEEPEX2014
Partial Public Class FRM_linings
    Inherits Form

    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)
        Dim UnitM, UnitI, UnitSxx, UnitA As String
        Dim UnitFy, UnitE, UnitWL, UnitL, UnitW, UnitFc As String
        ' UnitM holds the D unit from the project, and it is the unit shown on every LAB_D and
        ' LAB_DX caption.
        UnitM = MyI.UnitD
        UnitI = MyI.UnitI
        UnitSxx = MyI.UnitSxx
        UnitA = MyI.UnitA
        UnitFy = MyI.UnitFy
        UnitE = MyI.UnitE
        UnitWL = MyI.UnitWL
        ' The local UnitL is a per-length area unit, so unit strings "A" and "L" give "A/L". It is
        ' not the same as MyI.UnitL, which the LAB_L captions use directly.
        UnitL = MyI.UnitA & "/" & MyI.UnitL
        UnitW = MyI.UnitSxx & "/" & MyI.UnitL
        UnitFc = MyI.UnitI & "/" & MyI.UnitL

        ' The D unit gets the literal "6" appended, so a unit "u" is shown as "u6".
        Me.LAB_Cw.Text = MyI.UnitD & "6"
        Me.LAB_A1.Text = UnitA
        Me.LAB_A2.Text = UnitA
        Me.LAB_A3.Text = UnitA
        Me.LAB_A4.Text = UnitA
        Me.LAB_A6.Text = UnitA
        Me.LAB_AL1.Text = UnitL
        Me.LAB_A80.Text = UnitL
        Me.LAB_A82.Text = UnitL
        Me.LAB_D1.Text = UnitM
        Me.LAB_D2.Text = UnitM
        Me.LAB_D3.Text = UnitM
        Me.LAB_D4.Text = UnitM
        Me.LAB_D5.Text = UnitM
        Me.LAB_D6.Text = UnitM
        Me.LAB_D7.Text = UnitM
        Me.LAB_D8.Text = UnitM
        Me.LAB_D9.Text = UnitM
        Me.LAB_D10.Text = UnitM
        Me.LAB_D11.Text = UnitM
        Me.LAB_D12.Text = UnitM
        Me.LAB_D13.Text = UnitM
        Me.LAB_D14.Text = UnitM
        Me.LAB_D15.Text = UnitM
        Me.LAB_D16.Text = UnitM
        Me.LAB_D17.Text = UnitM
        Me.LAB_D18.Text = UnitM
        Me.LAB_D22.Text = UnitM
        Me.LAB_D23.Text = UnitM
        Me.LAB_DX40.Text = UnitM
        Me.LAB_DX41.Text = UnitM
        Me.LAB_DX50.Text = UnitM
        Me.LAB_DX60.Text = UnitM
        Me.LAB_DX61.Text = UnitM
        Me.LAB_DX55.Text = UnitM
        Me.LAB_DX71.Text = UnitM
        Me.LAB_DX80.Text = UnitM
        Me.LAB_DX81.Text = UnitM
        Me.LAB_DX82.Text = UnitM
        Me.LAB_DX83.Text = UnitM
        Me.LAB_DX84.Text = UnitM
        Me.LAB_DX85.Text = UnitM
        Me.LAB_DX100.Text = UnitM
        Me.LAB_DX30.Text = UnitM
        Me.LAB_DX31.Text = UnitM
        ' These length captions take the raw project length unit, not the composite local UnitL.
        Me.LAB_L1.Text = MyI.UnitL
        Me.LAB_L4.Text = MyI.UnitL
        Me.LAB_L5.Text = MyI.UnitL
        Me.LAB_L6.Text = MyI.UnitL
        Me.LAB_L8.Text = MyI.UnitL
        Me.LAB_L15.Text = MyI.UnitL
        Me.LAB_L20.Text = MyI.UnitL
        Me.LAB_L43.Text = MyI.UnitL
        Me.LAB_SX1.Text = UnitSxx
        Me.LAB_SX2.Text = UnitSxx
        Me.LAB_SX3.Text = UnitSxx
        Me.LAB_SX4.Text = UnitSxx
        Me.LAB_SXL1.Text = UnitW
        Me.LAB_SX80.Text = UnitW
        Me.LAB_I1.Text = UnitI
        Me.LAB_I2.Text = UnitI
        Me.LAB_I3.Text = UnitI
        Me.Label71.Text = UnitI
        Me.LAB_IL1.Text = UnitFc
        Me.LAB_IX80.Text = UnitFc
        Me.LAB_FY10.Text = UnitFy
        ' This caption reads MyI.UnitWDL, not the local UnitWL.
        Me.LAB_WL1.Text = MyI.UnitWDL
        Me.LAB_D100.Text = UnitM
        Me.LAB_D101.Text = UnitM
        Me.LAB_D102.Text = UnitM
        Me.LAB_D103.Text = UnitM
        Me.LAB_D104.Text = UnitM
        Me.LAB_D105.Text = UnitM
        Me.LAB_D106.Text = UnitM
        Me.LAB_D107.Text = UnitM
        Me.LAB_D108.Text = UnitM
        Me.LAB_S100.Text = UnitW
        Me.LAB_S101.Text = UnitW
        ' Unlike the nearby per-length section labels, LAB_SX102 shows the plain section-modulus
        ' unit.
        Me.LAB_SX102.Text = MyI.UnitSxx
        Me.LAB_SX104.Text = UnitW
        Me.Label_I100.Text = UnitFc
        Me.Label_A100.Text = UnitL
        LAB_S3.Text = MyI.UnitS
    End Sub


    ''' <summary>
    ''' W is passed ByRef and resized to one entry per gallery item. An empty gallery gives nW = -1,
    ''' so ReDim produces a zero-length array and the loop does not run.
    ''' </summary>
    Private Sub SetupWDES(ByRef W() As String)
        Dim nW As Integer = Me.GAL_SoldierPiles.Items.Count - 1
        ReDim W(nW)
        For i As Integer = 0 To nW
            W(i) = Me.GAL_SoldierPiles.Items(i).TooltipText.ToString
        Next
    End Sub
    ''' <summary>
    ''' Builds the list of gallery indices to delete. For example, 0..9 becomes 0,2,3,4,5,6,7,8,9
    ''' after RemoveAt(1), and then 0,2,3,4,5,6,8,9 after RemoveAt(6). That removes the value 7, so
    ''' gallery items 1 and 7 are the ones kept. WtypeDES needs an upper bound of at least 7, or the
    ''' second RemoveAt throws.
    ''' </summary>
    Private Sub UpdateGALwallsSPW()
        Dim myNums As New List(Of Integer)
        Dim nWT As Integer = WtypeDES.GetUpperBound(0)
        For i = 0 To nWT
            myNums.Add(i)
        Next
        '//Sheetpile = 1
        myNums.RemoveAt(1)
        '5 is Segmented, 6 is Others
        myNums.RemoveAt(6)
        '//soldierpile = 1
        Dim n As Integer = myNums.Count - 1
        ' Items are removed from the highest index down, so each removal does not shift the
        ' positions of the items still waiting to be removed.
        For i = n To 0 Step -1
            Me.GAL_SoldierPiles.Items.RemoveAt(myNums(i))
        Next
        '//Remove New Copy and Delete buttons and paste buttons
        RBTN_Copy.Visible = False
        ' With these buttons hidden, the user cannot add, copy, paste or delete entries in the
        ' trimmed gallery.
        RBTN_DEL.Visible = False
        RBTN_New.Visible = False
        RBTN_Paste.Visible = False
    End Sub
    Private Sub UpdateYieldStrengths()
        '//update Yield Strengths on Steel Type Choices
    End Sub

    Private Sub UpdateShapeLists()
        Dim ProjFound As Boolean
        '//Rib
        '//Shapes in Rib
        PopulateSheetPileList(CBX_SheetPile1A)
        PopulateSheetPileList(CBX_SheetPileA)
        ' Every rebar combo is filled from the size standard of the current design section.
        UploadArebarCBX(Me.CBX_Rbot, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, 0)
        UploadArebarCBX(Me.CBX_Rtop, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, 0)
        UploadArebarCBX(Me.CBX_Rv, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, 0)
        UploadArebarCBX(Me.CBX_T_InnerFlangeBars, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, 0)
        UploadArebarCBX(Me.CBX_T_SkinBar, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, 0)
        UploadArebarCBX(Me.CBX_T_WebRebars2, Rebars, Project3D.DesignSections(nDesignSection).SizeStandard, 0)

        ' A blank entry is appended after the rebar list, giving CBX_Rv a "no bar" choice.
        CBX_Rv.Items.Add(" ")
        ' Any exception in the column bar loads is swallowed. Later loads in the block and
        ' COL_RV_Bar's blank entry are skipped once one fails.
        Try
            UploadArebarCBX(Me.COL_LBAR, Rebars, Project3D.DesignSections(ModMain.nDesignSection).SizeStandard, 0)
            UploadArebarCBX(Me.COL_R_Bar, Rebars, Project3D.DesignSections(ModMain.nDesignSection).SizeStandard, 0)
            UploadArebarCBX(Me.COL_RV_Bar, Rebars, Project3D.DesignSections(ModMain.nDesignSection).SizeStandard, 0)
            COL_RV_Bar.Items.Add(" ")
        Catch ex As Exception

        End Try
        ' Tganged is never True here. ProjFound starts False and becomes True only when the
        ' selected beam's Type is 3.
        Dim Tganged As Boolean = False
        Try
            '//Now Update If Needed
            If Me.MyW1(Me.LST.SelectedIndex).Beam.Type = 3 Then
                ProjFound = True
                Tganged = False
            Else
                ProjFound = ProjFound
            End If
            ' Type 1 beams get pipe sizes, and those combos are cleared first. Every other type
            ' gets steel members from the database. Any exception, such as one from LST having no
            ' selection, is swallowed, and the lists may be left partly updated.
            If Me.MyW1(Me.LST.SelectedIndex).Beam.Type <> 1 Then
                UpdateBeamListFromDataBase(Me.CBX_SoldierPile1, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, ProjFound, Tganged, ReadCanadianSteelMemberDatabase)
                UpdateBeamListFromDataBase(Me.CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard, ReadMetricSteelMemberDatabase, ProjFound, Tganged, ReadCanadianSteelMemberDatabase)
            Else
                Me.CBX_SoldierPile1.Items.Clear()
                Me.CBX_SteelSection.Items.Clear()
                UpdatePipeListFromDB(vbTab, Me.CBX_SoldierPile1, Project3D.DesignSections(nDesignSection).SizeStandard)
                UpdatePipeListFromDB(vbTab, Me.CBX_SteelSection, Project3D.DesignSections(nDesignSection).SizeStandard)
            End If
        Catch ex As Exception

        End Try


    End Sub

End Class
End Namespace
