' Sets up a tunnel wizard form for one design section and fills it with defaults. The constructor
' loads the TBM list from valTD, selects the first entry of each combo, and runs initializeForm.
' initializeForm sets unit labels, hides tab headers and seeds the TBM and HDD inputs from the
' section's extents and the project unit system. In tunnel-instance mode the coordinate inputs are
' hidden after they have been filled. HasInitialized is set to True only as the constructor's last
' step, so it is False while any events raised during setup run.
Imports System.ComponentModel

Namespace DEEPEX2014
Partial Public Class Tunnel_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set from the constructor's TIwizMode argument and read right after to decide which inputs to
    ''' hide.
    ''' </summary>
    Public returnTunnelInstanceModel As Boolean = False
    Dim HasInitialized As Boolean = False

    Friend Sub New(ByRef DS As DesignSection, Optional ByRef TIwizMode As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DSref = DS
        valTD = Project3D.TunnelData.Clone
        ' valTD must be assigned before this call, because CBX_TBM is filled from it and selected
        ' on the next line.
        UpdateTBMlist(CBX_TBM, valTD)
        ' Setting SelectedIndex to 0 throws ArgumentOutOfRangeException if the combo has no items,
        ' so this order of calls needs each list to be non-empty.
        CBX_TBM.SelectedIndex = 0
        CBX_RingTemplate.SelectedIndex = 0
        updateLiningSectionCombos()
        NewComboboxUpdate()
        initializeForm()

        returnTunnelInstanceModel = TIwizMode
        ' The hidden boxes still hold the defaults written by initializeTBM, initializeHDD and
        ' initializeSEM. They are only made invisible.
        If returnTunnelInstanceModel Then
            txt_tbm_xc.Visible = False
            TXT_tbm_zc.Visible = False

            TXT_HDD_xc.Visible = False
            TXT_HDD_zc.Visible = False
            TXT_SEM_xo.Visible = False
            TXT_SEM_zo.Visible = False
        End If
        HasInitialized = True
    End Sub

    Sub initializeForm()
        initializeUnits()
        CBX_tunnelType.SelectedIndex = 0
        ' A header size of (0, 1) with Fixed sizing shrinks the tab strip to nothing, so users
        ' cannot select pages by clicking headers.
        TAB_tunneltype.ItemSize = New Size(0, 1)
        TAB_tunneltype.SizeMode = TabSizeMode.Fixed

        initializeTBM()
        initializeHDD()
        initializeSEM()
        CBX_TRAIN.SelectedIndex = 0
    End Sub

    Sub initializeUnits()
        LBL_L1.Text = Project3D.GeneralInfo.UnitL
        LBL_L2.Text = Project3D.GeneralInfo.UnitL
        LBL_L3.Text = Project3D.GeneralInfo.UnitL
        LBL_L4.Text = Project3D.GeneralInfo.UnitL
        LBL_L5.Text = Project3D.GeneralInfo.UnitL
        LBL_L6.Text = Project3D.GeneralInfo.UnitL
        LBL_L7.Text = Project3D.GeneralInfo.UnitL
        LBL_L8.Text = Project3D.GeneralInfo.UnitL
        LBL_L9.Text = Project3D.GeneralInfo.UnitL
        LBL_L10.Text = Project3D.GeneralInfo.UnitL
        LBL_L11.Text = Project3D.GeneralInfo.UnitL
        LBL_L12.Text = Project3D.GeneralInfo.UnitL
        LBL_L13.Text = Project3D.GeneralInfo.UnitL
        LBL_L14.Text = Project3D.GeneralInfo.UnitL
        LBL_L15.Text = Project3D.GeneralInfo.UnitL
        LBL_L16.Text = Project3D.GeneralInfo.UnitL
        LBL_L17.Text = Project3D.GeneralInfo.UnitL
        LBL_L18.Text = Project3D.GeneralInfo.UnitL
        LBL_L19.Text = Project3D.GeneralInfo.UnitL
        LBL_L20.Text = Project3D.GeneralInfo.UnitL
        LBL_L22.Text = Project3D.GeneralInfo.UnitL

        ' Builds a force-per-area label. For example, UnitF "kN" with UnitL "m" gives "kN/m²".
        LBL_stress1.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "²"
        LBL_stress2.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "²"
        LBL_stress3.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "²"
        LBL_stress4.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "²"
        LBL_stress5.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "²"
        LBL_stress6.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL & "²"

        LBL_k1.Text = "1/" & Project3D.GeneralInfo.UnitL
        LBL_K2.Text = "1/" & Project3D.GeneralInfo.UnitL
        LBL_K3.Text = "1/" & Project3D.GeneralInfo.UnitL
        LBL_k4.Text = "1/" & Project3D.GeneralInfo.UnitL
        LBL_k5.Text = "1/" & Project3D.GeneralInfo.UnitL

    End Sub

    Sub initializeTBM()
        TAB_tbm.ItemSize = New Size(0, 1)
        TAB_tbm.SizeMode = TabSizeMode.Fixed
        ' The loop runs from 0 to Nstages inclusive, which adds Nstages + 1 names, so Stages must
        ' have an entry at index Nstages.
        For i = 0 To DSref.Nstages
            CBX_TBM_startingstage.Items.Add(DSref.Stages(i).Name)
        Next
        CBX_TBM_startingstage.SelectedIndex = 0
        TXT_TBM1_totalsoilloss.Text = 1
        CBX_TBM_constructionMethod.SelectedIndex = 0
        CBX_TBM_TBMlining.SelectedIndex = 0
        TXT_stage2soilloss.Text = 0.5D
        ' The default x is 30% of the section width from Left, to 2 decimals. For example, Left 0
        ' and Right 100 give 30.
        txt_tbm_xc.Text = Math.Round(DSref.ProjectInfo.Left + 0.3 * (DSref.ProjectInfo.Right - DSref.ProjectInfo.Left), 2)
        ' When the section has no stages, the width-based x is replaced with 0.
        If DSref.GetNumberOfStages = 0 Then
            txt_tbm_xc.Text = 0
        End If
        ' The default z is the midpoint of Top and Bottom. For example, 0 and -40 give -20.
        TXT_tbm_zc.Text = Math.Round((DSref.ProjectInfo.Top + DSref.ProjectInfo.Bottom) / 2, 2)
        ' Any unit system other than SI gets the second set of defaults.
        If Project3D.GeneralInfo.UnitSystem = UNITSYSTEM.SI Then
            TXT_TBM_radius.Text = 10.5D
            TXT_pgrout.Text = 3.1
        Else
            TXT_TBM_radius.Text = 3.175D
            TXT_pgrout.Text = 150
        End If

        ' Adds two default rows, (0, 0, -20) and (50, 0, -20), which differ only in their first
        ' column.
        DGV_3DTBMcoords.Rows.Add(0, 0, -20)
        DGV_3DTBMcoords.Rows.Add(50, 0, -20)
        TXT_3DTBM_Nstp.Text = 5
        CBX_RadialLossType.SelectedIndex = 0
        TXT_3DTBM_Lr.Text = 1.5D
        TXT_3DTBM_Ltmb.Text = 7.5D
        TXT_3DTBM_Pface.Text = 180
        TXT_3DTBM_GammaFase.Text = 15
    End Sub
    Sub initializeHDD()
        For i = 0 To DSref.Nstages
            CBX_HDD_startingstage.Items.Add(DSref.Stages(i).Name)
        Next
        CBX_HDD_startingstage.SelectedIndex = 0
        CBX_HDD_pipesection.SelectedIndex = 0
        ' Uses the same width and midpoint formulas as the TBM tab, but without the zero-stage
        ' override.
        TXT_HDD_xc.Text = Math.Round(DSref.ProjectInfo.Left + 0.3 * (DSref.ProjectInfo.Right - DSref.ProjectInfo.Left), 2)
        TXT_HDD_zc.Text = Math.Round((DSref.ProjectInfo.Top + DSref.ProjectInfo.Bottom) / 2, 2)
        If Project3D.GeneralInfo.UnitSystem = UNITSYSTEM.SI Then
            TXT_HDD_pilotRadius.Text = 1
            TXT_HDD_pipeRadius.Text = 1.5D
            TXT_HDD_pilotPre.Text = 2.5D
            TXT_HDD_roamPress.Text = 2.5D
        Else
            TXT_HDD_pilotRadius.Text = 0.3D
            TXT_HDD_pipeRadius.Text = 0.45D
            TXT_HDD_pilotPre.Text = 120
            TXT_HDD_roamPress.Text = 120
        End If
    End Sub
End Class
End Namespace
