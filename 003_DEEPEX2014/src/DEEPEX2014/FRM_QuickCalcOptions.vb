' Shows a modal calculation-options dialog for one stage of a design section and writes the chosen
' options back into Project3D. The constructor that takes an XML document only builds the form and
' passes it to AddControlFormToXml, without showing it. The other constructor works in order: it
' picks the design section, fills the wall selector and the controls from the stored stage, and
' sizes the window around the option group that OptionSelect chooses. It then blocks in
' ShowDialog. Only if GetValues is set after the dialog closes does it refresh bitmaps, copy the
' values via GetCalcData and, unless the option is 18, run ExamineAllLinks; the form disposes
' itself in every case.
Imports DEEPEX2014.DEEPEX_ribbon
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSectionClass
Imports MathNet.Numerics.Interpolation
Imports Microsoft.VisualBasic.CompilerServices
Imports Networker.GroundwaterMod
Imports DEEPEX2014.ModMain
Imports Clipper2Lib
Imports System.Math
Imports DEEPEX2014.MOD_DrawCSharp
Imports Networker
Imports DeepEx
Imports DEEPEX2014.MOD_ColorsMed
Imports DEEPEX2014.MOD_StrutLoads
Imports OpenTK
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Reflection.Emit
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports TopographyCreateNamespace
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Elegant.Ui.Extensibility
Imports System.Numerics
Imports DEEPEX2014.MOD_Loads
Imports TVM
Imports ZedGraph
Imports Networker.Networks.Hydraulics
Imports DEEPEX2014.MOD_BIG_DRAW
Imports DEEPEX2014.MOD_3Dplane
Imports DEEPEX2014.MOD_Math


Namespace DEEPEX2014
Partial Public Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls are declared WithEvents so that handlers elsewhere in this partial class can attach
    ''' to them through Handles clauses.
    ''' </summary>
    Friend WithEvents LAB_ADAP_HBOT As System.Windows.Forms.Label
    Friend WithEvents LAB_ADAP_HTOP As System.Windows.Forms.Label
    Friend WithEvents TXT_Adapt_Hbot As Elegant.Ui.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TXT_Adapt_Htop As Elegant.Ui.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents CBX_Apparent_Method As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_Adapt_mKa As System.Windows.Forms.Panel
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents TXT_Adapt_mKA As Elegant.Ui.TextBox
    Friend WithEvents CHK_Adapt_UseSuPeck As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_DistributionApproach As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_EditSoilPress As System.Windows.Forms.Button
    Friend WithEvents PAN_AdaptDR_mH As System.Windows.Forms.Panel
    Friend WithEvents TXT_DriveAdapt_mH2 As Elegant.Ui.TextBox
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents GRB_CIRC_BASAL As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_CIRC_SLOPE_METHOD As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_AdaptKaKo As System.Windows.Forms.Panel
    Friend WithEvents LAB_AdaptKaKo As System.Windows.Forms.Label
    Friend WithEvents TXT_RatKaKo As Elegant.Ui.TextBox
    Friend WithEvents CHK_BasalFS_Standard As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Basal_PrandtlCN As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_BasalFS_Circular As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Basal_Prandtl As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Item positions map to walls when read back: position 0 means all walls (-1) and position k
    ''' means wall k-1.
    ''' </summary>
    Friend WithEvents CBX_ApplyToWalls As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_NL_ANALYSIS_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_FHWA_PECK_SOFT_CLAY_GH As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_FHWA_UseFSrot As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_FWHA_AddWaterToThrust As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_FHWA_MultWATER As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_FS_ROT_WALL As System.Windows.Forms.Panel
    Friend WithEvents PAN_FS_ROT_WALL_OPT As System.Windows.Forms.Panel
    Friend WithEvents CBX_FS_ROT_WALL_OPTION As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents LAB_M1 As System.Windows.Forms.Label
    Friend WithEvents TXT_FS_ROT_mRES_USER As Elegant.Ui.TextBox
    Friend WithEvents PAN_FS_ROT_WALLM As System.Windows.Forms.Panel
    Friend WithEvents CBX_NL_ENGINE As System.Windows.Forms.ComboBox


    ''' <summary>
    ''' This constructor never calls ShowDialog, so nothing in the project is changed here; the form
    ''' only exists to be handed to AddControlFormToXml.
    ''' </summary>
    Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub

    ''' <summary>
    ''' MyN is the stage index and nWALL the wall, where a negative value means all walls. nDES1 is
    ''' the section the caller passed, and OptionSelect chooses which option group is laid out.
    ''' </summary>
    Sub New(ByVal MyN As Integer, ByRef nWALL As Integer, ByVal nDES1 As Integer, ByVal OptionSelect As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        nDES = nDES1
        ' For options 15 and 18 the given section is used as is; for any other option, data is
        ' read from and written to the section returned by GetMyDSparent. The wall combo, however,
        ' is still built from nDES1.
        If (OptionSelect <> 18 And OptionSelect <> 15) Then nDES = GetMyDSparent(Project3D.DesignSections, nDES)

        ' This index stays 1 when the section has no right wall. The combo is then hidden, and
        ' after the dialog it still yields wall 0.
        Dim IndexSelect As Integer = 1 ' Default

        If Project3D.DesignSections(nDES1).UseRightWall Then
            CBX_ApplyToWalls.Visible = True
            ' Combo position is the wall number plus one, so wall 0 falls on position 1. A
            ' negative nWALL selects position 0, all walls.
            If nWALL > 0 Then IndexSelect = IndexSelect + nWALL
            If nWALL < 0 Then IndexSelect = 0
            If OptionSelect = 17 Then CBX_ApplyToWalls.Enabled = False ' se siamo in basal circolare allora il CBX non deve essere selezionabile
            If Project3D.DesignSections(nDES1).GetNumberOfWalls > 1 Then
                ' se la DS ha piu' di una parete, allora possiamo scegliere quale parete (al posto di right wall), togliamo la 1st Wall only
                Me.CBX_ApplyToWalls.Items.RemoveAt(2)
                ' Each wall after the first adds one entry, so the list grows with the wall count of nDES1.
                For i = 1 To Project3D.DesignSections(nDES1).GetNumberOfWalls
                    Me.CBX_ApplyToWalls.Items.Add("Wall " & i + 1)
                Next
            End If
        End If

        ' The selected position is turned back into a wall after the dialog by subtracting one.
        ' For example, nWALL = 2 selects position 3, which later gives wall 2 again.
        Me.CBX_ApplyToWalls.SelectedIndex = IndexSelect

        Me.Width = 245
        Me.Height = 350
        ' With Italian as the language, the problem-type list and the window title are replaced,
        ' and the first entry is shown as the combo text.
        If LangNumber = 1 Then
            Me.CBX_ProblemType.Items.Clear()
            Me.CBX_ProblemType.Items.Add("Paratie affacciate (scavo tra le due)")
            Me.CBX_ProblemType.Items.Add("Paratie affacciate (scavo tra le due)")
            Me.CBX_ProblemType.Items.Add("Cofferdam (scavo esterno alle paratie)")
            Me.CBX_ProblemType.Items.Add("Scavo a sinistra")
            Me.CBX_ProblemType.Items.Add("Scavo a destra")
            Me.CBX_ProblemType.Text = Me.CBX_ProblemType.Items.Item(0)
            Me.Text = "Opzioni di calcolo"
        End If


        ' Stored because the layout code below and the post-dialog branch test the option again.
        OptionSelect1 = OptionSelect
        LAB_S3.Text = Project3D.GeneralInfo.UnitS
        Me.RB_PrestThisStage.Text = RB_PrestThisStage.Text & " (" & MyN & ")"
        ' Clamps "all walls" (-1) to wall 0, so in that case the controls are filled from the
        ' first wall's staging.
        Dim nW As Integer = Math.Max(nWALL, 0)
        ' Fills the controls from stage MyN of wall nW in section nDES; GetCalcData later reads
        ' them back.
        Call Update_CalcForm(Project3D.DesignSections(nDES).Staging(nW).S(MyN), nDES, MyN)

        Me.CBX_NL_ANALYSIS_TYPE.SelectedIndex = Project3D.DesignSections(nDES).NL_ANALYSIS_TYPE
        Dim nLin As String = ""
        LAB_AdaptKaKo.Text = GREEK_Sigma & ".dr = " & GREEK_Sigma & "h.Ka + m (" & GREEK_Sigma & "h.Ko - " & GREEK_Sigma & ".h.Ka)"
        ' Builds a title suffix. For example, nWALL = -1 gives "for all Walls" when the section
        ' has walls, and nWALL = 2 gives "for wall 3". nWALL = 0 gives "for 1st Wall ONLY" only
        ' when a right wall is used; otherwise it gives nothing.
        If nWALL < 0 Then
            If Project3D.DesignSections(nDES).GetNumberOfWalls > 0 Then nLin = "for all Walls"
            If LangNumber = 1 Then nLin = " "
        Else
            If nWALL > 0 Then
                nLin = "for wall " & nW + 1
                If LangNumber = 1 Then nLin = "per paratia " & nW + 1
            End If
            If Project3D.DesignSections(nDES).UseRightWall And nW = 0 Then
                nLin = "for 1st Wall ONLY"
                If LangNumber = 1 Then nLin = "per 1a paratia"
            End If
        End If
        Me.Text = Me.Text & " " & nLin
        ' The default width follows the shared group box; the option branches below may widen the
        ' window to their own group.
        Me.Width = EfgGroupBox2.Width + 10

        If OptionSelect1 = 7 Or OptionSelect1 = 8 Then
            Me.Width = GRB_7_8.Width + 10
            ' Places the shared group below the option group, using that group's Left as the top
            ' margin plus 10 pixels of spacing.
            EfgGroupBox2.Top = GRB_7_8.Height + GRB_7_8.Left + 10
            Me.RBTN_OK_.Top = Me.RBTN_OK_.Top + 15
            Me.RBTN_Cancel_.Top = Me.RBTN_OK_.Top
        End If


        If OptionSelect1 = 2 Then
            EfgGroupBox2.Top = EfgGroup1_PeckFHWA.Height + EfgGroup1_PeckFHWA.Left + 10
            Me.RBTN_OK_.Top = Me.RBTN_OK_.Top + 55
            Me.RBTN_Cancel_.Top = Me.RBTN_OK_.Top
        End If

        If OptionSelect1 = 6 Then Me.Width = EfgGroup6_Settlement.Width + 10

        If OptionSelect1 = 19 Then
            Me.Width = Group_Basal.Width + 10
            EfgGroupBox2.Top = Me.Group_Basal.Height + Me.Group_Basal.Left + 10
            Me.RBTN_OK_.Top = EfgGroupBox2.Top + EfgGroupBox2.Height + 5
            Me.RBTN_Cancel_.Top = Me.RBTN_OK_.Top
        End If

        If OptionSelect1 = 25 Then
            Me.Width = GRB_Drive_Adaptive.Width + 10
            EfgGroupBox2.Top = GRB_Drive_Adaptive.Height + GRB_Drive_Adaptive.Left + 10
            Me.RBTN_OK_.Top = EfgGroupBox2.Top + EfgGroupBox2.Height + 5
            Me.RBTN_Cancel_.Top = Me.RBTN_OK_.Top
            EfgGroupBox2.Width = Me.GRB_Drive_Adaptive.Width
            ' Right-aligns Cancel 15 pixels from the form edge, then puts OK a further 15 pixels
            ' to its left.
            Me.RBTN_Cancel_.Left = Me.Width - Me.RBTN_Cancel_.Width - 15
            Me.RBTN_OK_.Left = Me.RBTN_Cancel_.Left - Me.RBTN_OK_.Width - 15
        End If


        ' The height is always derived last from the OK button position, so every layout branch
        ' above only needs to move the buttons.
        Me.Height = RBTN_OK_.Top + RBTN_OK_.Height + 30

        Nst = Project3D.DesignSections(nDES).GetNumberOfStages()

        ' Fills the stage range from the stage count. For example, 5 stages give 1 to 5, while a
        ' single stage gives 0 to 1.
        Me.TXT_Pr2.Text = Nst
        If (Nst > 1) Then
            Me.TXT_Pr1.Text = 1
        Else
            Me.TXT_Pr1.Text = 0
        End If

        ' Blocks until the dialog closes; GetValues, tested next, decides whether any edits reach
        ' the project.
        ShowDialog()

        If GetValues Then
            Call UpdateBitmapsNow(Project3D.DesignSections, True, nDES)
            ' equalizziamo le tabs se ci sono più di una parete
            Dim nwth As Integer = nWALL
            ' For option 17 the combo is disabled. With a right wall this forces every wall (-1);
            ' without one, nWALL is kept as passed.
            If OptionSelect1 = 17 And Project3D.DesignSections(nDES).UseRightWall Then nwth = -1
            If OptionSelect1 <> 17 Then
                ' For any other option the combo decides the wall: position 0 becomes -1 (all
                ' walls), and position 3 becomes wall 2.
                nwth = CBX_ApplyToWalls.SelectedIndex
                nwth = nwth - 1
            End If
            ' Writes the form values into stage MyN of the resolved section for wall nwth; this
            ' runs after the bitmap refresh above.
            Call GetCalcData(MyN, nwth, Project3D.DesignSections(nDES))
            ' dobbiamo fare anche examineallink inem unione
            If OptionSelect <> 18 Then Call ExamineAllLinks(nDES, Project3D.DesignSections)

        End If
        ' The form disposes itself whether or not the dialog was confirmed; the caller gets no
        ' result back and sees changes only through Project3D.
        Me.Dispose()
    End Sub

End Class
End Namespace
