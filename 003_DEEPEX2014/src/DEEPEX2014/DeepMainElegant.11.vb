' Refreshes a design section's tree nodes and calculation toolbar after a stage item is edited.
' SelectedTreeStageEdit reads the selected node's tag as a kind prefix and an index, opens the
' matching edit form, then rebuilds that node's text and icon from the section data. It then calls
' Update_CALC_TOOL_TabsGen for the current stage, which picks the staging of one wall and passes
' it on to Update_CALC_Tabs. When water data changed, the whole tree and the section view are
' rebuilt as well. Each step has its own empty Catch, so a failure in one step does not stop the
' later ones.
Imports Newtonsoft.Json
Imports TopoMarkMapProjections
Imports netDxf
Imports netDxf.Tables
Imports netDxf.Entities
Imports System.Drawing.Drawing2D
Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MyN is a stage index; the section used is the shared nDesignSection, not a parameter.
    ''' </summary>
    Sub Update_CALC_TOOL_TabsGen(MyN As Integer)
        Try

            If Not Project3D.DesignSections(nDesignSection).UseRightWall Then
                Update_CALC_Tabs(Project3D.DesignSections(nDesignSection).Staging(0).S(MyN), MyN, Project3D.DesignSections(nDesignSection))
            ElseIf (Project3D.DesignSections(nDesignSection).UseRightWall = True And Project3D.DesignSections(nDesignSection).GetNumberOfWalls = 1) Then
                Select Case CHK_UseWall.SelectedIndex
                    Case 0
                        Update_CALC_Tabs(Project3D.DesignSections(nDesignSection).Staging(0).S(MyN), MyN, Project3D.DesignSections(nDesignSection))
                    Case 1
                        Update_CALC_Tabs(Project3D.DesignSections(nDesignSection).Staging(1).S(MyN), MyN, Project3D.DesignSections(nDesignSection))
                    ' Any other index, such as -1 when nothing is selected, falls back to the
                    ' first wall's staging.
                    Case Else
                        Update_CALC_Tabs(Project3D.DesignSections(nDesignSection).Staging(0).S(MyN), MyN, Project3D.DesignSections(nDesignSection))
                End Select
            End If
        Catch ex As Exception

        End Try

        ' This is a separate Try, so the status text is still refreshed when the tab update
        ' throws.
        Try
            If Project3D.DesignSections(nDesignSection).IsCalculated Then
                ' The text is compared first, so it is only reassigned when it differs.
                If TXT_Anal_PRG.Text <> Calc_Message Then TXT_Anal_PRG.Text = Calc_Message
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Update_CALC_Tabs(ByVal S As Stage, ByVal MyN As Integer, ByRef DS As DesignSection)

        Dim CHKBOXvisible(20) As Boolean

        Dim i As Integer
        For i = 0 To 20
            CHKBOXvisible(i) = False
        Next

        ' Each display toolbar button's pressed state mirrors its matching Show_ flag.
        ToolBarButton45NN.Pressed = Show_Soil_CF
        ToolBarButton46NN.Pressed = Show_XY
        ToolBarButton47NN.Pressed = Show_Dimensions

        TLB_ShowAssumptions.Pressed = Show_Assumptions

    End Sub




    ''' <summary>
    ''' The selected node's Tag must have the form PREFIX_ID; the prefix picks the item kind and the
    ''' ID indexes that kind's collection in DS.
    ''' </summary>
    Private Sub SelectedTreeStageEdit(MyN As Integer, ByRef DS As DesignSection, nDS As Integer, ByRef TR As TreeView)

        Dim ID As Integer
        Dim REMOVE As Boolean
        Dim WaterChanged As Boolean
        Dim [iS] As Integer
        Dim T As String = ""
        Dim Try_TAG As String = ""
        Dim STAGE_TEXT_Unchecked As String = ""
        Dim iSECOND As Integer
        Dim nPOINT As Integer
        Dim ACTION As String

        Try

            ' The appended vbCrLf marks the end of the ID. For example, Tag "SP_3" gives T = "SP",
            ' nPOINT = 3 and ID = 3. Without a "_", Substring throws and T stays "", so the second
            ' pass later removes the node.
            Try_TAG = TR.SelectedNode.Tag & vbCrLf
            iSECOND = Try_TAG.IndexOf("_")
            T = Try_TAG.Substring(0, iSECOND)
            nPOINT = iSECOND + 1
            iSECOND = Try_TAG.IndexOf(vbCrLf)
            ID = CInt(Try_TAG.Substring(nPOINT, iSECOND - nPOINT))

            ID = ID
            ACTION = T.ToUpper

            ' Each case builds the edit form for its item kind with the ID, the stage MyN and the
            ' section nDS, then disposes it.
            Select Case ACTION
                Case "ST"
                    Try
                    Catch EX As Exception

                    End Try

                Case "WEL"
                    Dim YESNO As Boolean
                    YESNO = True
                    Dim Q1 As New FRM_QuickWall(nDS, ID, REMOVE, YESNO)
                    Try
                        Q1.Dispose()
                    Catch E As Exception

                    End Try
                Case "WAT"
                    Dim Newly As New WaterData(False, ID, nDS, MyN, "SelectedTreeStageEdit")


                    ' A True result from GetValues is the only thing that sets WaterChanged, and
                    ' WaterChanged gates the full rebuild at the end.
                    If Newly.GetValues Then WaterChanged = True
                Case "SP"
                    Dim Support As New FRM_ModSupport(ID, MyN, nDS, REMOVE)
                    Try
                        Support.Dispose()
                    Catch ex As Exception

                    End Try
                Case "SUR"
                    Dim SU As New FRM_EditSurfaceLoad(ID, MyN, nDS)
                    Try
                        SU.Dispose()
                    Catch ex As Exception

                    End Try

                Case "LLOAD"
                    Dim LL As New FRM_EditLineLoad(ID, MyN, nDS)
                    Try
                        LL.Dispose()
                    Catch ex As Exception

                    End Try
                Case "PRE"
                    ' The prescribed-load form also receives that load's wall index and Z from DS.
                    Dim PRE As New FRM_Prescribed(ID, MyN, DS.PrescribedLoads(ID).WallIndex, DS.PrescribedLoads(ID).Z, nDS)
                    Try
                        PRE.Dispose()
                    Catch ex As Exception

                    End Try
                Case "MATCHANGE"
                    Dim MT As New FRM_matChange(nDS, MyN)
                    Try
                        MT.Dispose()
                    Catch ex As Exception

                    End Try
                Case "SOILCHANGE"
                    Dim Q As New FRM_ChangeCommand(-1, nDS, MyN, ID)
                    Try
                        Q.Dispose()
                    Catch ex1 As Exception

                    End Try

                Case Else
            End Select


        Catch ex As Exception

        End Try
        ' The second pass rebuilds the node from the current data, so any edit made through the
        ' form shows up in the tree.
        Try

            ACTION = T.ToUpper
            Select Case ACTION
                Case "ST"

                    STAGE_TEXT_Unchecked = DS.Staging(0).S(MyN).GET_ClassicalAssumptions(" ")
                    ' 46 is the base icon for stage and water nodes. Water adds its mode, so mode
                    ' 3 gives 49 and modes outside 1 to 4 keep 46.
                    [iS] = 46
                Case "WAT"
                    STAGE_TEXT_Unchecked = Get_WaterStageTreeText(nDS, MyN, ID, Project3D.DesignSections)
                    [iS] = 46
                    Select Case Project3D.DesignSections(nDS).Water(ID, MyN).Mode
                        Case 1
                            [iS] += 1
                        Case 2
                            [iS] += 2
                        Case 3
                            [iS] += 3
                        Case 4
                            [iS] += 4
                    End Select

                Case "SP"
                    STAGE_TEXT_Unchecked = Get_SupportStageTreeText(nDS, MyN, ID, Project3D.DesignSections)
                    ' Inactive supports get icon 0; active ones get 51 plus the support Type, so
                    ' Type 2 gives 53.
                    [iS] = 0

                    If DS.Supports(ID).IsActive(MyN) Then
                        [iS] = 51 + DS.Supports(ID).Type
                    End If

                Case "SUR"
                    STAGE_TEXT_Unchecked = Get_SurchargeStageTreeText(nDS, MyN, ID, Project3D.DesignSections)
                    ' Active surcharges use 58 when on the wall and 57 otherwise; inactive ones
                    ' use 0.
                    [iS] = 0
                    If DS.Surcharges(ID).IsActive(MyN) Then
                        If DS.Surcharges(ID).IsOnWall Then
                            [iS] = 58
                        Else
                            [iS] = 57

                        End If
                    End If
                Case "LLOAD"
                    STAGE_TEXT_Unchecked = Get_LineLoadStageTreeText(nDS, MyN, ID, Project3D.DesignSections)
                    ' Line loads follow the surcharge pattern with 60 on the wall, 59 off it, and
                    ' 0 when inactive.
                    [iS] = 0
                    If DS.LineLoads(ID).IsActive(MyN) Then
                        If DS.LineLoads(ID).IsOnWall Then
                            [iS] = 60
                        Else
                            [iS] = 59

                        End If
                    End If
                Case "PRE"
                    STAGE_TEXT_Unchecked = Get_PrescribedStageTreeText(nDS, MyN, ID, Project3D.DesignSections)
                    ' Active prescribed loads use 61; inactive ones use 0.
                    [iS] = 0
                    If DS.PrescribedLoads(ID).IsActive(MyN) Then
                        [iS] = 61

                    End If

                ' These kinds have no text builder, so the node keeps its own text and icon.
                Case "WEL", "MATCHANGE", "SOILCHANGE"
                    STAGE_TEXT_Unchecked = TR.SelectedNode.Text
                    [iS] = TR.SelectedNode.ImageIndex

                Case Else
            End Select

            ' An empty text removes the node. This also happens for an unknown prefix, because
            ' Case Else leaves the text empty.
            If STAGE_TEXT_Unchecked <> "" Then

                TR.SelectedNode.Text = STAGE_TEXT_Unchecked
                TR.SelectedNode.SelectedImageIndex = [iS]
                TR.SelectedNode.ImageIndex = [iS]
            Else
                TR.SelectedNode.Remove()
            End If

        Catch ex1 As Exception

        End Try


        Try
            ' The toolbar refresh uses the shared nDesignSection and its StageCur, not nDS and
            ' MyN.
            Update_CALC_TOOL_TabsGen(Project3D.DesignSections(nDesignSection).StageCur)
        Catch ex As Exception

        End Try
        If WaterChanged Then
            Try
                ' The whole tree is rebuilt only when the water form reported a change.
                Update_TreeALL(TR, False, 0, True)
            Catch ex As Exception

            End Try
        End If
        Try
            ' The section view is then redrawn for the current stage of the shared section.
            If WaterChanged Then UpdateNewGUIdesignSection(Project3D.DesignSections(nDesignSection), Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur))
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
