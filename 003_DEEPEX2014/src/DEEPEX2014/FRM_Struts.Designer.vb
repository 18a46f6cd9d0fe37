Namespace DEEPEX2014
Partial Class FRM_Struts
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal nSindex As Integer, Optional ByVal LockList As Boolean = False)
        MyLst = New List(Of Integer)
        MsgRenameStrut = "Would you like to rename the strut with the new section name?" & vbCrLf
        GetValues = False
        InitializeComponent()
        InitFormLocale()
        UpdateMyUnits(MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).MyInfo)
        UpdateMaterials1()
        Dim nUB, i, iSec, iSup As Integer
        MOD_SteelBeams.UpdateBeamListFromDataBase(CBX_SteelSection, MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).SizeStandard, ModMain.ReadMetricSteelMemberDatabase, False, True, ModMain.ReadCanadianSteelMemberDatabase)
        MOD_SteelBeams.UpdatePipeListFromDB(vbTab, CBX_Pipe, MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).SizeStandard)
        UpdateEUdesignations(MOD_DrawDeepEX2D.Show_EuropeanBeamDimensions)
        MOD_SteelBeams.UpdateHSSsecitonListFromDB(CBX_SectionsHSS, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem, MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).SizeStandard)
        Try
            nUB = MOD_3D_Project.Project3D.Struts.GetUpperBound(0)
        Catch ex As Exception
            nUB = -1
        End Try
        If Not (nUB < 0) Then
            ReDim Preserve MyST1(nUB)
            MyST1 = MOD_3D_Project.Project3D.Struts
            For i = 0 To nUB
                MyLst.Add(i)
                LST_Struts.Items.Add(MyST1(i).Name)
            Next
            ReDim MyST1(nUB)
            MyST1 = MOD_3D_Project.Project3D.Struts
            UpdateStrutForm(MyST1(0))
            LST_Struts.SelectedIndex = Math.Min(nSindex, nUB)
        End If
        If LockList Then GroupBox9.Enabled = False
        Update_RedesignItems(MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).DEEP_RED)
        ShowDialog()
        If GetValues Then
            nUB = MyST1.GetUpperBound(0)
            ReDim MOD_3D_Project.Project3D.Struts(nUB)
            For i = 0 To nUB
                MOD_3D_Project.Project3D.Struts(i) = MyST1(i)
            Next
            Try
                For iSec = 0 To MOD_3D_Project.Project3D.DesignSections.GetUpperBound(0)
                    Try
                        If MOD_3D_Project.Project3D.DesignSections(iSec).Supports.Count > 0 Then
                            For iSup = 0 To MOD_3D_Project.Project3D.DesignSections(iSec).Supports.Count - 1
                                If MOD_3D_Project.Project3D.DesignSections(iSec).Supports(iSup).Type = 2 Or MOD_3D_Project.Project3D.DesignSections(iSec).Supports(iSup).Type = 1 Then
                                    If MyLst.Contains(MOD_3D_Project.Project3D.DesignSections(iSec).Supports(iSup).Index) Then
                                        For k As Integer = 0 To MyLst.Count - 1
                                            If MyLst(k) = MOD_3D_Project.Project3D.DesignSections(iSec).Supports(iSup).Index Then
                                                MOD_3D_Project.Project3D.DesignSections(iSec).Supports(iSup).Index = k
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        MOD_3D_Project.Project3D.DesignSections(iSec).Supports(iSup).Index = Math.Max(Math.Min(MOD_3D_Project.Project3D.DesignSections(iSec).Supports(iSup).Index, nUB), 0)
                                    End If
                                End If
                            Next
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
            Try
                For Each st3D As MOD_Struts3D.Strut3DD In MOD_3D_Project.Project3D.Struts3D
                    If st3D.StrutSectionType = 0 Then
                        If MyLst.Contains(st3D.SP_Index) Then
                            For k As Integer = 0 To MyLst.Count - 1
                                If MyLst(k) = st3D.SP_Index Then
                                    st3D.SP_Index = k
                                    Exit For
                                End If
                            Next
                        Else
                            st3D.SP_Index = Math.Max(Math.Min(st3D.SP_Index, nUB), 0)
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
            MOD_DesignSections.UpdateBitmapsNow(MOD_3D_Project.Project3D.DesignSections, True, 0)
            MOD_3D_Project.Project3D.ResetALLDesignSections()
            MOD_3D_Project.Project3D.UpdateStrutSectionsInModel()
            MOD_3D_Project.Project3D.UpdateSupportsInModel(False)
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TXT_Afix As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents D_D As Label
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents BTN_FreeColor As Button
    Friend WithEvents TXT_Fall As TextBox
    Friend WithEvents TXT_Fmax As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents LST_Struts As ListBox
    Friend WithEvents TXT_Fy As TextBox
    Friend WithEvents TXT_D As TextBox
    Friend WithEvents TXT_E As TextBox
    Friend WithEvents TXT_Iyy As TextBox
    Friend WithEvents TXT_Ixx As TextBox
    Friend WithEvents D_Ixx As Label
    Friend WithEvents D_Iyy As Label
    Friend WithEvents D_Syy As Label
    Friend WithEvents D_Sxx As Label
    Friend WithEvents RB_IsBeam As RadioButton
    Friend WithEvents RB_IsPipe As RadioButton
    Friend WithEvents RB_IsCustom As RadioButton
    Friend WithEvents D_bf As Label
    Friend WithEvents TXT_Bf As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents TXT_Tw As TextBox
    Friend WithEvents TXT_k As TextBox
    Friend WithEvents CBX_SteelSection As ComboBox
    Friend WithEvents CBX_Pipe As ComboBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TXT_tf As TextBox
    Friend WithEvents TXT_tfLab As Label
    Friend WithEvents TXT_Syy As TextBox
    Friend WithEvents TXT_Sxx As TextBox
    Friend WithEvents LabelTw As Label
End Class
End Namespace
