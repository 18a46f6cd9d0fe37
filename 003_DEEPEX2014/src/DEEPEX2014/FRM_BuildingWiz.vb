' Lets the user create a new rectangular building or edit an existing one in the shared Project3D
' model. The second constructor does all the work in order. It fills the form from a default or
' existing building and pairs that building's three walls with private wall fields. It then shows
' the form modally and, only if GetVals is True afterwards, reads the form back into the building.
' Finally it rebuilds the geometry, recomputes loads, reapplies the walls' MatCritIndex values and
' refreshes footings and buildings in the model.
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_GenConvergence
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_Tables
Imports DEEPEX2014.MOD_UTILITAIRES

Namespace DEEPEX2014
Partial Public Class FRM_BuildingWiz
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents CBX_BuildingType As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_EXTWALL_MAT As System.Windows.Forms.Label
    Friend WithEvents BTN_MAT_ExtWalls As System.Windows.Forms.Button
    Friend WithEvents CHK_ExtWall_UseMat As System.Windows.Forms.CheckBox
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents CBX_ExtWall_LoadBearingType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_DSindex As System.Windows.Forms.ComboBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents CBX_DamageMode As System.Windows.Forms.ComboBox
    Private WithEvents TOG_EXT_BOT As Elegant.Ui.ToggleButton
    Private WithEvents TOG_EXT_TOP As Elegant.Ui.ToggleButton
    Private WithEvents TOG_EXT_R As Elegant.Ui.ToggleButton
    Private WithEvents TOG_EXT_LEFT As Elegant.Ui.ToggleButton
    Friend WithEvents GRB_InteriorCrit As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_InteriorCrit As System.Windows.Forms.Button
    Friend WithEvents GRB_ExteriorCrit As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_ExtCrit_Select As System.Windows.Forms.Button
    Friend WithEvents GRB_basementCrit As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_BaseCrit_Select As System.Windows.Forms.Button
    Friend WithEvents PAN_FOOTDIM As System.Windows.Forms.Panel
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_PILES As System.Windows.Forms.Panel
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents CBX_PILESECTION As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_L20 As System.Windows.Forms.Label
    Friend WithEvents TXT_PileLength As System.Windows.Forms.TextBox
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents TXT_nyPiles As System.Windows.Forms.TextBox
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents TXT_nXPILES As System.Windows.Forms.TextBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents CHK_UsePiles As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Read only after ShowDialog returns; while it stays False the dialog result is discarded and
    ''' Project3D is left exactly as it was.
    ''' </summary>
    Private GetVals As Boolean = False
    ''' <summary>
    ''' Set from the constructor argument; picks the design section that supplies the surface level,
    ''' the stage count and the ProjectInfo passed to the building routines.
    ''' </summary>
    Private nSectionCur As Integer
    ''' <summary>
    ''' Receives the exterior wall material through Copy_Material before the dialog opens.
    ''' </summary>
    Private matExtWall As StructuralMaterial

    'Options on ext walls in BuildingWiz
    Dim ExtWall As New BuildingWall
    ''' <summary>
    ''' These three wall fields are paired with the building's walls through Copy before the dialog.
    ''' After the dialog only their MatCritIndex values are written back onto the rebuilt building.
    ''' </summary>
    Dim IntWall As New BuildingWall
    Dim BasWall As New BuildingWall

    ''' <summary>
    ''' Builds the form and hands it, with the given XML document and node, to AddControlFormToXml;
    ''' this path never touches Project3D or shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        InitializeComponent()
        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' A negative n creates a new building; otherwise n indexes Project3D.Buildings. Xnb always
    ''' sets where the surface level is taken. Xnb and Ynb place the building only when UserCoord is
    ''' True.
    ''' </summary>
    Public Sub New(ByRef n As Integer, ByVal UserCoord As Boolean, ByVal Xnb As Double, ByVal Ynb As Double, ByRef nSectionCur1 As Integer)
        InitializeComponent()
        Call InitFormLocale()

        Dim P3D As MOD_3D_Project.Project3D_Deep = Project3D
        With P3D
            Dim buildingNew As New Building
            Dim dUpSurf As Double

            nSectionCur = nSectionCur1

            Dim iStage As Integer

            ' The design section combo is filled before UpdateMyForm runs, so the form can show a
            ' selection from the current list.
            Call Update_DesignSectionList(CBX_DSindex, .DesignSections)

            If n < 0 Then   'If a new building, calls "create_rect_building" instead of editing an existing one

                ' Newbui is 0, so a new building's name always ends with the suffix " 0".
                Dim Newbui = 0
                ' The surface level at Xnb for the section's current stage becomes the third
                ' argument of CreateDefaultBasicBuilding.
                dUpSurf = Y_SurfaceGeneral(.DesignSections(nSectionCur).StageCur, Xnb, .DesignSections(nSectionCur), P3D)
                If Not UserCoord Then
                    ' Without user coordinates the building goes 10 units left of the stage 0 wall
                    ' at y = 0. For example, a wall at X = 25 gives x = 15.
                    Call buildingNew.CreateDefaultBasicBuilding(.DesignSections(nSectionCur).Staging(0).MyWall.X - 10, 0, dUpSurf, .DesignSections(nSectionCur).ProjectInfo)
                Else
                    Call buildingNew.CreateDefaultBasicBuilding(Xnb, Ynb, dUpSurf, .DesignSections(nSectionCur).ProjectInfo)
                End If

                buildingNew.Name = buildingNew.Name & " " & CStr(Newbui)

                Call UpdateMyForm(buildingNew, P3D)
                ' The material is copied out before the walls are paired, so matExtWall reflects
                ' the building as it was before editing.
                Call Copy_Material(buildingNew.ExteriorWall.MAT, matExtWall)

                buildingNew.ExteriorWall.Copy(ExtWall)
                buildingNew.InteriorWall.Copy(IntWall)
                buildingNew.BasementWall.Copy(BasWall)
            Else
                'For existing buildings, simply update the form
                Call UpdateMyForm(Project3D.Buildings(n), P3D)
                Call Copy_Material(Project3D.Buildings(n).ExteriorWall.MAT, matExtWall)

                Project3D.Buildings(n).ExteriorWall.Copy(ExtWall)
                Project3D.Buildings(n).InteriorWall.Copy(IntWall)
                Project3D.Buildings(n).BasementWall.Copy(BasWall)
            End If
            'immediately called and update units
            Call UpdateUnits(Project3D.GeneralInfo)
            '05 11 2020 : changed to MODAL FORM cause modeless form stops execution, NOT intended.
            ShowDialog()

            ' All model changes below happen only when the dialog left GetVals True.
            If GetVals Then
                Dim nb As Integer
                If n < 0 Then
                    ' The form values go into the new building before it is added. nb is then the
                    ' last index, e.g. 3 after adding to a list of 3.
                    Call GetMyForm(buildingNew)
                    Project3D.Buildings.Add(buildingNew)
                    nb = Project3D.Buildings.Count - 1

                    ' Rebuilds the rectangular geometry for every stage of the section, keeping
                    ' the building's own beam and grade beam flags.
                    Project3D.Buildings(nb).Create_RectBuilding(Project3D.Buildings(nb).HasBeams,
                            Project3D.Buildings(nb).HasGradeBeams, False, False, CInt(.DesignSections(nSectionCur).GetNumberOfStages), .DesignSections(nSectionCur).ProjectInfo)


                    Try
                        ' A load calculation failure only shows a message; the building stays in
                        ' the list and the steps below still run.
                        Project3D.Buildings(nb).Calc_LoadsGenMat(Project3D, .DesignSections(nSectionCur).GetNumberOfStages, Project3D.GeneralInfo, False)
                    Catch ex As Exception
                        MsgBox(ex.ToString, vbOKOnly, MyProgName & ": ERROR CALCULATING BUILDING LOADS STAGE " & iStage)
                    End Try
                Else
                    Call GetMyForm(Project3D.Buildings(n))
                    Dim actBui() As Boolean

                    Try
                        ' The per-stage IsActive flags are saved before Create_RectBuilding and
                        ' restored after it, so the user's activation pattern outlives the
                        ' rebuild.
                        Array_Copy(Project3D.Buildings(n).IsActive, actBui, -1)
                        nb = n
                        Project3D.Buildings(nb).Create_RectBuilding(Project3D.Buildings(nb).HasBeams, Project3D.Buildings(nb).HasGradeBeams, False, False,
                            CInt(.DesignSections(nSectionCur).GetNumberOfStages), .DesignSections(nSectionCur).ProjectInfo)
                    Catch ex As Exception
                        MsgBox(ex.ToString, vbOKOnly, MyProgName & ": ERROR CREATING RECT BUILDING")
                    End Try
                    Try
                        ' If the save above failed, actBui is Nothing and the failure here is
                        ' silently ignored.
                        Array_Copy(actBui, Project3D.Buildings(nb).IsActive, -1)
                    Catch ex As Exception
                    End Try

                    Try
                        Project3D.Buildings(nb).Calc_LoadsGenMat(Project3D, .DesignSections(nSectionCur).GetNumberOfStages, Project3D.GeneralInfo, False)
                    Catch ex As Exception
                        MsgBox(ex.ToString, vbOKOnly, MyProgName & ": ERROR CALCULATING BUILDING LOADS STAGE " & iStage)
                    End Try
                End If
                ' Criticality indexes are reapplied after rebuilding and load calculation.
                ' Set_eCriticalBasicWalls then uses them with CriticalCrackingStrainProfiles.
                Project3D.Buildings(nb).BasementWall.MatCritIndex = BasWall.MatCritIndex
                Project3D.Buildings(nb).ExteriorWall.MatCritIndex = ExtWall.MatCritIndex
                Project3D.Buildings(nb).InteriorWall.MatCritIndex = IntWall.MatCritIndex
                Project3D.Buildings(nb).Set_eCriticalBasicWalls(CriticalCrackingStrainProfiles)

                ' Footings are refreshed before buildings; both run for new and edited buildings
                ' alike.
                Project3D.UpdateFootingsInModel()
                Project3D.UpdateBuildingsInModel()
            End If
        End With
    End Sub

End Class

End Namespace
