' Runs a modal dialog for the calculation options of one stage of a design section in the shared
' Project3D model. The constructor picks the design section, fills the controls from that
' section's stage data and translates labels when LangNumber is 1. It then sizes the form for the
' option code (7, 8, 6, 19 or 25) and blocks on ShowDialog. Only if GetValues is True afterwards
' are the values written back through GetCalcData, with bitmaps and links refreshed.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.Mod_Math
Namespace DEEPEX2014
Partial Public Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checked after ShowDialog returns; the edited values are applied only when it is True.
    ''' </summary>
    Private GetValues As Boolean = False
    Private Nst As Integer
    Private OptionSelect1 As Integer
    ''' <summary>
    ''' Index into Project3D.DesignSections; after construction it may point to the parent of the
    ''' section passed in.
    ''' </summary>
    Private nDES As Integer
    Public Sub New(MyN As Integer, nWALL As Integer, ByVal nDES1 As Integer, OptionSelect As Integer, ByRef nST1 As Integer, ByRef nST2 As Integer, OptEnableStageChange As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale()

        nDES = nDES1

        '** Active section may be a multi-stage
        If Not (OptionSelect = 18) And Not (OptionSelect = 15) Then
            ' For option codes other than 18 and 15, the passed section may be one stage of a
            ' multi-stage group, so its parent is used for every later read and write.
            nDES = GetMyDSparent(Project3D.DesignSections, nDES)
        End If
        '**

        Width = 245
        Height = 350
        If LangNumber = 1 Then
            CBX_ProblemType.Items.Clear()
            CBX_ProblemType.Items.Add("Paratie affacciate (scavo tra le due)")
            CBX_ProblemType.Items.Add("Paratie affacciate (scavo tra le due)")
            CBX_ProblemType.Items.Add("Cofferdam (scavo esterno alle paratie)")
            CBX_ProblemType.Items.Add("Scavo a sinistra")
            CBX_ProblemType.Items.Add("Scavo a destra")
            CBX_ProblemType.Text = CBX_ProblemType.Items(0)
            Text = "Opzioni di calcolo"
        End If

        OptionSelect1 = OptionSelect

        LAB_S3.Text = Project3D.GeneralInfo.UnitS
        RB_PrestThisStage.Text = RB_PrestThisStage.Text & " (" & MyN & ")"

        Dim iwall As Integer = 0
        ' A negative nWALL means all walls; wall 0's staging data then fills the form.
        If nWALL >= 0 Then iwall = nWALL

        Update_CalcForm(Project3D.DesignSections(nDES).Staging(iwall).S(MyN), nDES, MyN)
        Dim wallText As String = ""

        LAB_AdaptKaKo.Text = GREEK_Sigma & ".dr = " & GREEK_Sigma & "h.Ka + m (" & GREEK_Sigma & "h.Ko - " &
            GREEK_Sigma & ".h.Ka)"

        ' A negative nWALL adds an all-walls note in English only. A positive index shows its
        ' one-based number. Wall 0 on a section with a right wall is marked as first wall only.
        If nWALL < 0 Then
            If Project3D.DesignSections(nDES).GetNumberOfWalls > 0 Then
                wallText = "for all Walls"
            End If
            If LangNumber = 1 Then
                wallText = " "
            End If
        Else
            If nWALL > 0 Then
                wallText = "for wall " & (iwall + 1)
                If LangNumber = 1 Then
                    wallText = "per paratia " & (iwall + 1)
                End If
            End If
            If Project3D.DesignSections(nDES).UseRightWall And iwall = 0 Then
                wallText = "for 1st Wall ONLY"
                If LangNumber = 1 Then
                    wallText = "per 1a paratia"
                End If
            End If
        End If
        Text = Text & " " & wallText

        ' The default width fits EfgGroupBox2; the option blocks below widen the form and move the
        ' stage group and buttons under their own group box.
        Width = EfgGroupBox2.Width + 10

        If OptionSelect1 = 7 Or OptionSelect1 = 8 Then
            Width = GRB_7_8.Width + 10
            EfgGroupBox2.Top = GRB_7_8.Height + GRB_7_8.Left + 10
            RBTN_OK_.Top = RBTN_OK_.Top + 15
            RBTN_Cancel_.Top = RBTN_OK_.Top
        End If

        If OptionSelect1 = 6 Then
            Width = EfgGroup6_Settlement.Width + 10
        End If

        If OptionSelect1 = 19 Then
            Width = Group_Basal.Width + 10
            EfgGroupBox2.Top = Group_Basal.Height + Group_Basal.Left + 10
            RBTN_OK_.Top = EfgGroupBox2.Top + EfgGroupBox2.Height + 5
            RBTN_Cancel_.Top = RBTN_OK_.Top
        End If


        If OptionSelect1 = 25 Then
            Width = GRB_Drive_Adaptive.Width + 10
            EfgGroupBox2.Top = GRB_Drive_Adaptive.Height + GRB_Drive_Adaptive.Left + 10
            RBTN_OK_.Top = EfgGroupBox2.Top + EfgGroupBox2.Height + 5
            RBTN_Cancel_.Top = RBTN_OK_.Top
            EfgGroupBox2.Width = GRB_Drive_Adaptive.Width
            RBTN_Cancel_.Left = Width - RBTN_Cancel_.Width - 15
            RBTN_OK_.Left = RBTN_Cancel_.Left - RBTN_OK_.Width - 15
        End If

        ' Height is set last so it follows the button position chosen by the option layout.
        Height = RBTN_OK_.Top + RBTN_OK_.Height + 30

        CBX_NL_ANALYSIS_TYPE.SelectedIndex = Project3D.DesignSections(nDES).NL_ANALYSIS_TYPE

        Nst = Project3D.DesignSections(nDES).GetNumberOfStages()

        ' The upper stage is clamped to 0..Nst, e.g. Nst = 5 with nST2 = 8 shows 5, and nST2 = -2
        ' shows 0.
        TXT_Pr2.Text = Math.Max(Math.Min(Nst, nST2), 0)
        TXT_Pr1.Text = nST1
        RB_PrestFromTo.Checked = True

        EfgGroupBox2.Enabled = OptEnableStageChange
        ShowDialog()
        If GetValues Then
            UpdateBitmapsNow(Project3D.DesignSections, True, nDES)
            GetCalcData(MyN, nWALL, Project3D.DesignSections(nDES))
            ' Option 18 skips the link check, as it also skipped the parent lookup.
            If Not (OptionSelect = 18) Then ExamineAllLinks(nDES, Project3D.DesignSections)
        End If

        ' The form is disposed here, so it cannot be reused once New returns.
        Dispose()
    End Sub


End Class
End Namespace
