' Edits helical anchors through a modal dialog that works on copies. Each anchor goes into Htemp
' through Helical_Anchor.Copy, and UpdateHelicalForm loads the selected copy into the controls.
' After ShowDialog returns, the copies are written back only when GetValues is True: to the whole
' project through GetTiebackValues, or to the single caller object H. The XML overload shows no
' dialog and only registers the form's controls.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Deepex_main
Imports DEEPEX2014.frmSection
Imports DEEPEX2014.MOD_FEA_integration
Imports DEEPEX2014.MOD_Analysis_Results
Imports DEEPEX2014.MOD_CapacityDiagram
Imports DEEPEX2014.MOD_GeometryMethod
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Public Class FRM_Helical
    Inherits System.Windows.Forms.Form

    ' GEOMETRY PROPERTIES
    Dim GetValues As Boolean = False

    'misc
    ''' <summary>
    ''' This overload only registers the form's controls in the XML document. It never shows the
    ''' dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' Edits every anchor in Project3D.HelicalAnchors, keeping the changes in Htemp until the
    ''' dialog closes with GetValues set.
    ''' </summary>
    Public Sub New(ByVal iHelix As Integer, ByVal nSectionCur1 As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()


        Dim i As Integer
        ' GetUpperBound(0) gives -1 for an empty array, so both loops below then run zero times.
        Dim ntemp As Integer = Project3D.HelicalAnchors.GetUpperBound(0)
        nSectionCur = nSectionCur1
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur) 'get parent index for case of sub-section
        ReDim Htemp(ntemp)
        ' If any copy throws, the exception is swallowed and the loop stops, so later Htemp
        ' entries stay Nothing.
        Try
            For i = 0 To ntemp
                Htemp(i) = New Helical_Anchor
                Htemp(i).Copy(Project3D.HelicalAnchors(i), Htemp(i))
            Next
        Catch ex As Exception
        End Try


        UpdateMyUnits(Project3D.GeneralInfo)

        ' Only the lower bound is clamped, so -1 becomes 0; an index above ntemp still reaches
        ' SelectedIndex unchanged.
        iHelix = Math.Max(0, iHelix)

        'load tiebacks
        Panel_Plate_Single.Dock = DockStyle.Fill
        Try
            For i = 0 To ntemp
                LST_Tiebacks.Items.Add(Project3D.HelicalAnchors(i).Name)
            Next
        Catch
        End Try

        ' SelectedIndex must be below the number of list items, or ListBox throws
        ' ArgumentOutOfRangeException.
        LST_Tiebacks.SelectedIndex = iHelix

        ' nLST and nPlate pick which anchor copy and which of its plates are shown.
        UpdateHelicalForm(Htemp(nLST), nPlate)

        'fix formats etc
        COL_Dh.HeaderText = COL_Dh.HeaderText + " (" + Project3D.GeneralInfo.UnitD + ")"
        COL_B.HeaderText = COL_B.HeaderText + " (" + Project3D.GeneralInfo.UnitD + ")"
        COL_Bext.HeaderText = COL_Bext.HeaderText + " (" + Project3D.GeneralInfo.UnitD + ")"
        COL_S.HeaderText = COL_S.HeaderText + " (" + Project3D.GeneralInfo.UnitL + ")"
        COL_TH.HeaderText = COL_TH.HeaderText + " (" + Project3D.GeneralInfo.UnitD + ")"
        ' The area column gets UnitL followed by "2", showing the length unit squared.
        COL_AEFF.HeaderText = COL_AEFF.HeaderText + " (" + Project3D.GeneralInfo.UnitL + "2)"
        COL_Qs.HeaderText = COL_Qs.HeaderText + " (" + Project3D.GeneralInfo.UnitF + ")"
        ' ShowDialog blocks until the form closes, so the code below runs only after editing ends.
        ShowDialog()

        If GetValues Then GetTiebackValues(Project3D)
        MyBase.Dispose()
    End Sub
    ''' <summary>
    ''' Edits one anchor passed as an Object; it is copied into a one-element Htemp and written back
    ''' through the same reference.
    ''' </summary>
    Public Sub New(ByVal iHelix As Integer, ByVal nSectionCur1 As Integer, ByRef H As Object)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        Dim i As Integer
        Dim ntemp As Integer = 0
        ReDim Htemp(ntemp)
        Try
            For i = 0 To ntemp
                Htemp(i) = New Helical_Anchor
                Htemp(i).Copy(H, Htemp(i))
            Next
        Catch ex As Exception
        End Try

        UpdateMyUnits(Project3D.GeneralInfo)

        iHelix = Math.Max(0, iHelix)
        'load tiebacks
        Panel_Plate_Single.Dock = DockStyle.Fill
        Try
            For i = 0 To ntemp
                LST_Tiebacks.Items.Add(Htemp(i).Name)
            Next
        Catch
        End Try

        LST_Tiebacks.SelectedIndex = 0

        UpdateHelicalForm(Htemp(nLST), nPlate)


        ' Single-helix mode hides GroupBox1.
        IsInSingleHelixMode = True
        GroupBox1.Visible = False

        ShowDialog()

        If GetValues Then
            i = 0
            ' Copy takes source then target, the reverse of the earlier call, so this writes the
            ' edited Htemp(0) back into the caller's H.
            Htemp(i).Copy(Htemp(i), H)
        End If
    End Sub
#Region "3D Projects"
    ''' <summary>
    ''' Delegates to the shared localization routine, which receives the whole form.
    ''' </summary>
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    '6/10/09
    Private Sub UpdateHelicalForm(ByRef H As Helical_Anchor, ByRef iPlate As Integer)


        'Tieback Properties
        TXT_Name.Text = H.Name
        TXT_MAN.Text = H.MAN
        TXT_WEB.Text = H.WEB
        TXT_TEL.Text = H.TEL
        CBX_fy.Text = H.Fy
        CBX_Fu.Text = H.Fu
        TXT_Efree.Text = H.E
        TXT_Dp.Text = H.Dp
        TXT_Tp.Text = H.Tp
        TXT_Apipe.Text = H.A
        TXT_Ixx.Text = H.I
        TXT_Sxx.Text = H.Sxx
        TXT_Zxx.Text = H.Zxx
        TXT_J.Text = H.J
        TXT_rX.Text = H.r
        TXT_Telastic.Text = H.Ty
        TXT_Tplastic.Text = H.Tplastic
        TXT_Qshaft.Text = H.Qshaft
        TXT_InitialOffset.Text = H.InitialOffset

        'const plates
        TXT_Dhelix.Text = H.MyPlates(iPlate).Dh
        TXT_Th.Text = H.MyPlates(iPlate).Th
        TXT_Pitch.Text = H.MyPlates(iPlate).Pitch
        TXT_S.Text = H.MyPlates(iPlate).S
        TXT_Aeffect.Text = H.MyPlates(iPlate).AhelixEffective
        TXT_Qs.Text = H.MyPlates(iPlate).Qs


        TXT_Qut.Text = H.QuT
        TXT_Nhelix.Text = H.Nhelix
        TXT_Efree.Text = H.E

        'UCS
        CBX_SectionType.SelectedIndex = H.SectionType
        TXT_Ec.Text = H.Ec
        CBX_Fc.Text = H.Fc

        'torque
        TXT_TorqueRating.Text = H.TorqueRating
        TXT_Kt.Text = H.kT

        'plate shape
        CBX_PlateShape.SelectedIndex = H.PlateShape
        UpdateDGV(H)
        CHK_UseDifferentPlates.Checked = H.UseDifferentPlates

        ' Exactly one of the two panels is visible: the plate table when plates differ, otherwise
        ' the single-plate panel.
        Panel_PlateTable.Visible = H.UseDifferentPlates
        If H.UseDifferentPlates Then
            Panel_Plate_Single.Visible = False
        Else

            Panel_Plate_Single.Visible = True
        End If

        'MECHANICAL
        TXT_QyMechanical.Text = H.QyMechanical
        CHK_HasMechanicalConnection.Checked = H.HasMechanicalConnection
        TXT_PERuser.Text = H.PerimeterUser
        TXT_Sxy.Text = H.Sxy

        'pipe
        CHK_HasExternalPipe.Checked = H.HasExternalPipe
        ' The pipe fields are filled from ExternalPipe whether or not HasExternalPipe is checked.
        UpdateHelicalPipeProperties(H.ExternalPipe)

        'configs
        UpdatePlateConfigList(H)

        'RC
        CHK_UseRC.Checked = H.HasExternalRC
        ' EnableItems runs last, after every control has taken its value from H.
        EnableItems(H)
    End Sub
    ''' <summary>
    ''' Copies section properties from a Pipe_Properties object into the external-pipe text boxes.
    ''' </summary>
    Private Sub UpdateHelicalPipeProperties(ByRef H As Pipe_Properties)
        TXT_PIPE_Ap.Text = H.A
        TXT_PIPE_D.Text = H.Dp
        TXT_PIPE_Ixx.Text = H.I
        TXT_PIPE_Sxx.Text = H.Sxx
        TXT_PIPE_Zxx.Text = H.Zxx
        TXT_PIPE_rx.Text = H.r
        TXT_PIPE_Tp.Text = H.Tp
        TXT_PIPE_J.Text = H.J
    End Sub

#End Region
End Class
End Namespace
