' The form collects basement dimensions, fills in default values in the project's length unit, and
' passes the entered values to wizard routines that build the model. The constructor shows the
' form modally. When the dialog returns, it calls LaunchWizModel only if OK set GetVals, passing
' the same section, index and project it received. Type 0 passes single values for uniform floors.
' Type 1 reads grid rows, sorts them by the difference of their two columns, creates or matches
' slabs and an optional wall, then generates floors from that list.
Option Explicit On
Imports System.Windows.Forms

Namespace DEEPEX2014
Public Class FRM_BasementWizard
    Public GetVals As Boolean
    Private Tinter As Double
    Friend Sub New(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DS_Index As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        ' llamada necesaria para el diseñador.
        InitializeComponent()
        ' The unit labels and column headers are set once here, before the dialog opens.
        updateUnits(P3.GeneralInfo)
        UpdateInitVals(P3.GeneralInfo)
        ' Choosing index 0 fires the change handler when the index actually changes, so the type 0
        ' group is showing before the dialog appears.
        CBX_TYPE.SelectedIndex = 0
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        BTN_Ok.Visible = True
        ' ShowDialog blocks here. OK and Cancel only hide the form, so the controls still hold the
        ' entered values when LaunchWizModel reads them afterwards.
        ShowDialog()

        If GetVals Then LaunchWizModel(DS, P3, DS_Index)
    End Sub
    Private Sub updateUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL
        LAB_L5.Text = MyI.UnitL
        LAB_L6.Text = MyI.UnitL
        LAB_L7.Text = MyI.UnitL
        ' The unit is appended to the existing header text, so each call adds another suffix.
        COL_EL.HeaderText = COL_EL.HeaderText & " (" & MyI.UnitL & ")"
        COL_T.HeaderText = COL_T.HeaderText & " (" & MyI.UnitL & ")"
    End Sub
    Private Sub CHK_GenWalls_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_GenWalls.CheckedChanged
        PAN_WALLS.Visible = CHK_GenWalls.Checked
    End Sub
    Private Sub UpdateInitVals(ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim Tslab As Double = 5.0
        Dim T1 As Double = 4.0
        Dim Hclear As Double = 25.0
        Dim Hdepth As Double = 6.0
        Dim Hfloors As Double = 20.0
        Dim TWall As Double = 3.5

        Tinter = 3.0

        ' A UnitSystem above 1 selects the smaller set of defaults; for example, the slab default
        ' 5.0 becomes 1.5 and Tinter becomes 0.9.
        If MyI.UnitSystem > 1 Then
            Tslab = 1.5
            Tinter = 0.9
            T1 = 1.2
            Hclear = 7.0
            Hdepth = 1.8
            Hfloors = 6.0
            TWall = 1.0
        End If

        TXT_DepthTop.Text = Hdepth
        TXT_HclearBot.Text = Hclear
        TXT_Hfloors.Text = Hfloors
        TXT_Tinter.Text = Tinter
        TXT_Tslab.Text = Tslab
        TXT_Ttop.Text = T1
        TXT_Twall.Text = TWall
        CHK_GenWalls.Checked = True
    End Sub

    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        Select Case CBX_TYPE.SelectedIndex
            Case 0
                GRB_3B.Visible = False
                GRB_3A.Visible = True
                GRB_3A.Dock = DockStyle.Fill

            Case 1
                GRB_3A.Visible = False
                GRB_3B.Visible = True

        End Select
    End Sub
    Friend Sub LaunchWizModel(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS_Index As Integer)
        Dim Tslab As Double = 5.0
        Dim T1 As Double = 4.0
        Dim Hclear As Double = 25.0
        Dim Hdepth As Double = 6.0
        Dim Hfloors As Double = 20.0
        Dim TWall As Double = 3.5

        ' Each text box is implicitly converted to Double, so text that is not numeric throws here
        ' before any model change is made.
        Hdepth = TXT_DepthTop.Text
        Hclear = TXT_HclearBot.Text
        Hfloors = TXT_Hfloors.Text
        Tinter = TXT_Tinter.Text
        Tslab = TXT_Tslab.Text
        T1 = TXT_Ttop.Text
        TWall = TXT_Twall.Text

        Dim GenWalls As Boolean = CHK_GenWalls.Checked
        Dim DoAdjust As Boolean = CHK_AdjustSupports.Checked


        Select Case CBX_TYPE.SelectedIndex
            Case 0
                MOD_Wizard2D.WizardDEEP2D.GenerateStationSlabsWalls(DS, DS_Index, P3, Tslab, Tinter, T1, Hclear, Hdepth, Hfloors, GenWalls, TWall, DoAdjust)

            Case 1

                Dim LEV As New List(Of Double)
                Dim LEV1 As New List(Of Double)
                Dim LEV2 As New List(Of Double)
                Dim LIndexes As New List(Of Integer)
                Dim RF As Double
                Dim W1 As Double
                Dim W2 As Double
                Dim WALL_Index As Integer
                Dim I As Integer
                Dim lastR As Integer = DGV.Rows.Count - 1

                ' Rows are read from the bottom up, skipping the new-row placeholder. Each row
                ' adds column 0 to LEV1, column 1 to LEV2, their difference to LEV and a -1
                ' placeholder to LIndexes, so the four lists stay aligned by position.
                For R = lastR To 0 Step -1
                    If Not DGV.Rows(R).IsNewRow Then
                        W1 = DGV.Item(0, R).Value
                        W2 = DGV.Item(1, R).Value

                        LEV1.Add(W1)
                        LEV2.Add(W2)
                        LEV.Add(W1 - W2)
                        LIndexes.Add(-1)
                    End If
                Next R

                'Sort values from smaller to larger
                If LEV.Count > 1 Then
                    ' This exchange sort orders LEV ascending and swaps the same positions in the
                    ' other three lists, so each row stays together; for example, LEV {5, 2}
                    ' becomes {2, 5}, with LEV1 and LEV2 swapped the same way.
                    For i1 = 0 To LEV.Count - 2
                        For i2 = (i1 + 1) To LEV.Count - 1
                            If LEV(i1) > LEV(i2) Then
                                Mod_Math.SwapValues(LEV(i1), LEV(i2))
                                Mod_Math.SwapValues(LEV1(i1), LEV1(i2))
                                Mod_Math.SwapValues(LEV2(i1), LEV2(i2))
                                Mod_Math.SwapValues(LIndexes(i1), LIndexes(i2))
                            End If
                        Next i2
                    Next i1
                End If


                ' RF is 3, or 1 when UnitSystem is above 1, and is passed only to the final
                ' generation call.
                RF = 3
                If P3.GeneralInfo.UnitSystem > 1 Then RF = 1

                'Add new wall
                WALL_Index = -1
                ' WALL_Index stays -1 when walls are not generated.
                If GenWalls Then WALL_Index = MOD_Wizard2D.WizardDEEP2D.AddBasementWallOrMatchingWallSectionIndex(TWall, P3)

                'Add new slabs
                For I = 0 To LIndexes.Count - 1
                    ' The -1 placeholder is replaced by the slab index found or created for that
                    ' row's LEV2 value, taken after sorting.
                    LIndexes(I) = MOD_Wizard2D.WizardDEEP2D.GenerateOrAddSlabForMatchingThickness(LEV2(I), P3)
                Next I

                'Generate actual deepex3D model
                MOD_Wizard2D.WizardDEEP2D.GenerateFloorSlabsAndWallsFromSpecifiedList(DS, DS_Index, WALL_Index, LEV, LIndexes, P3, DoAdjust, RF, GenWalls)

        End Select
    End Sub
    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        ' GetVals is the only flag the constructor checks; Cancel leaves it False, so no model is
        ' built.
        GetVals = True

        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
