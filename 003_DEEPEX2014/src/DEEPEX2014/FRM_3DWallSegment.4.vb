' Event handlers that edit the cuts, area loads and finite element settings held in WS0, the wall
' segment being edited in this form. Cuts are created empty or generated from a chosen utility
' network, and each one gets a row in DGV_CUTS. Row index and cut index must stay in step, because
' cell edits write back to WS0.Cuts by row number. The stored cuts can then be turned into one
' partial area load each, sharing a prompted thrust value and active from a chosen stage onward.
' CurrentStg decides which stage the activation changes apply to.
Option Strict Off
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Public Class FRM_3dWallSegment
    Inherits System.Windows.Forms.Form

    Private Sub BTN_ADD_CUT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ADD_CUT.Click

        'Creates a new empty cut and adds it to the list of cuts...

        Dim NewCut As New SectionForExtraction
        ' The addition binds tighter than the concatenation, so with two existing cuts the new one
        ' is named "Cut 3".
        NewCut.Name = "Cut " & WS0.Cuts.Count + 1
        Dim isp As New ItemStageProperties
        isp.MyN = CurrentStg
        isp.StageActiveState = 1
        ' The new cut starts with a single stage entry that marks it active in the current stage
        ' only.
        NewCut.outer.StageProperties.Add(isp)

        WS0.Cuts.Add(NewCut)

        DGV_CUTS.Rows.Add()
        ' The new row and the new cut share the same index, which the validation handler depends
        ' on.
        UpdateCutGridRow(WS0.Cuts.Count - 1, DGV_CUTS, NewCut)

    End Sub
    Private Sub BTN_CUT_GEN_TUNNEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CUT_GEN_TUNNEL.Click

        ' selects tunnel connection

        Dim sP As Integer = 0
        Dim sF As New List(Of String)
        For Each tun As UtilityNetwork In Project3D.UtilityNetworks
            sF.Add(tun.NAME)
        Next

        Dim Frm As New FRM_SelectFromList(sF, sP, "Select tunnel to connect")
        ' A negative selection is treated as cancel, and nothing is generated.
        If Frm.val >= 0 Then
            sP = Frm.val
            Dim ShtunCuts As List(Of SectionForExtraction) = WizardDeepEX3D.GenerateCutsToTunnelOnWallSegment(Project3D.UtilityNetworks(sP),
                                                                                     WS0, Project3D.WallPerimeters(MyWPindex), Project3D, True)
            If Not ShtunCuts Is Nothing Then
                If ShtunCuts.Count > 0 Then
                    For Each HCut As SectionForExtraction In ShtunCuts
                        ' Generated cuts are activated for the current stage before they join the
                        ' segment's list.
                        HCut.outer.ActivateForStage(CurrentStg, False)
                    Next

                    WS0.Cuts.AddRange(ShtunCuts)
                    For Each HCut As SectionForExtraction In ShtunCuts
                        DGV_CUTS.Rows.Add()

                        UpdateCutGridRow(DGV_CUTS.Rows.Count - 1, DGV_CUTS, HCut)
                    Next
                End If
            End If
        End If


    End Sub
    Private Sub DGV_CUTS_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_CUTS.CellContentClick

        Dim row As Integer = e.RowIndex
        Dim colIDX As Integer = e.ColumnIndex

        Select Case colIDX
            Case 2

                Dim frm As New FRM_PointList(WS0.Cuts(row).outer.PER.PT, False)

        End Select
    End Sub

    ''' <summary>
    ''' The row index is used directly as the index into WS0.Cuts, so grid order must match list
    ''' order.
    ''' </summary>
    Private Sub DGV_Cuts_CellContentValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_CUTS.CellValidated

        Dim row As Integer = e.RowIndex

        Select Case e.ColumnIndex
            Case 0 'Name
                WS0.Cuts(row).Name = DGV_CUTS.Item(0, row).Value
                Return
            Case 1 'Active state
                ' Only the string "1" activates the cut for the current stage, and any other value
                ' deactivates it.
                If DGV_CUTS.Item(1, row).Value = "1" Then
                    WS0.Cuts(row).outer.ActivateForStage(CurrentStg, False)
                Else
                    WS0.Cuts(row).outer.DeActivateForStage(CurrentStg, False)
                End If
            Case 2 'Points 
        End Select

    End Sub
    Private Sub BTN_LOADS_FROM_CUTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_LOADS_FROM_CUTS.Click
        If WS0.Cuts Is Nothing Then Return
        If WS0.Cuts.Count = 0 Then Return

        Dim maxstages As Integer = 0
        maxstages = Project3D.MaxNumberOfStages

        Dim StartStg As Integer = CurrentStg

        Dim iCut As Integer = -1

        Dim Arr As Double
        Dim T As Double = 0.0#
        T = 3300.0#

        ' The default thrust is given in the first unit system, so for other systems it is
        ' converted and rounded to a whole number.
        If Project3D.GeneralInfo.UnitSystem > 1 Then
            T *= DetermineUnitConvertorForce(1, Project3D.GeneralInfo.UnitSystem)
            T = Math.Round(T, 0)
        End If

        Dim Frm As New FRM_GenericInput("TBM Thrust (" & Project3D.GeneralInfo.UnitF & ")", "TBM Thrust", CStr(T))
        Frm.ShowDialog()

        ' An empty or non-numeric entry ends the handler before any load is created.
        If Frm.getValue <> "" Then
            If Not IsNumeric(Frm.getValue) Then Return
            T = CDbl(Frm.getValue)
        Else
            Return
        End If

        For Each Cut As SectionForExtraction In WS0.Cuts
            ' Each perimeter's extent indices are reset before its elevation area is added to the
            ' running total.
            Cut.outer.PER.SetMinYminYmax()
            Cut.outer.PER.iXMin = 0
            Cut.outer.PER.iXMax = CInt(Cut.outer.PER.PT.Count / 2)
            Arr += Cut.outer.PER.ReturnElevationArea
        Next

        ' Thrust per unit area is the total thrust spread over the summed elevation area of all
        ' cuts, e.g. 3300 over a total of 10 gives 330 on every cut. A total area of zero
        ' generates no loads.
        If Arr = 0 Then Return
        Arr = Math.Round(T / Arr, Project3D.GeneralInfo.RoundF + 2)

        Dim sF As New List(Of String)
        ' Stages 0 to maxstages are listed, so a list position equals its stage number.
        For i = 0 To maxstages
            sF.Add("Stage " & i)
        Next
        Dim Width As Integer
        Dim P As Integer


        ' The previous stage is preselected, but never one below stage 0.
        P = Math.Max(StartStg - 1, 0)
        Dim Frme As New FRM_SelectFromList(sF, P, "Select stage to apply TBM thrust")
        If Frme.val >= 0 Then
            StartStg = Frme.val
        Else
            Return
        End If

        For Each CUT As SectionForExtraction In WS0.Cuts

            iCut += 1
            ' Each cut becomes one partial area load of type 1, which is not permanent.
            Dim AL As New WallAreaLoad3D
            AL.Load = New AreaLoad(maxstages)
            AL.Load.IsFullAreaLoad = False
            AL.Load.Type = 1
            Width = CUT.outer.PER.PT.Count - 1
            ReDim AL.Load.Perim.PT(Width)
            ' Every cut point is copied, and its Z is taken as the load's Y, so the load outline
            ' lies in the X-Z elevation plane.
            For i = 0 To Width
                AL.Load.Perim.PT(i) = New Dpoint
                AL.Load.Perim.PT(i).X = CUT.outer.PER.PT(i).X
                AL.Load.Perim.PT(i).Y = CUT.outer.PER.PT(i).Z

            Next
            ' iCut starts at -1 and is increased first, so the loads are named TBM_0, TBM_1 and so
            ' on.
            AL.Load.Name = "TBM_" & iCut
            AL.Load.IsPermanent = False
            Width = AL.Load.Load.Count - 1
            ' Every stage entry gets the same intensity, but only stages from the chosen stage
            ' onward are active. For example, stage 2 leaves entries 0 and 1 off.
            For i = 0 To Width
                AL.Load.Load(i).q = Arr
                AL.Load.Load(i).IsActive = False
                If i >= StartStg Then
                    AL.Load.Load(i).IsActive = True
                End If
            Next

            WS0.MyAreaLoads.Add(AL)
            DGV_AreaLoads.Rows.Add()
            UpdateAreaLoadGroupGridRow(AL.Load, DGV_AreaLoads, DGV_AreaLoads.Rows.Count - 1)

        Next


    End Sub

    Private Sub BTN_FEM3D_ConnectStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FEM3D_ConnectStart.Click
        ' The combo box choice is written into the connection before the dialog opens, and it is
        ' read back only if the dialog reports accepted values.
        WS0.FEMConnectStart.TYPE = CBX_CON_StartFIX.SelectedIndex
        Dim Frm As New FRM_FEM3D_WallConnection(WS0.FEMConnectStart, True)
        If Frm.GetVals Then

            CBX_CON_StartFIX.SelectedIndex = WS0.FEMConnectStart.TYPE
        End If
    End Sub

    Private Sub BTN_FEM3D_ConnectEND_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_FEM3D_ConnectEnd.Click
        WS0.FEMConnectEND.TYPE = CBX_CON_EndFIX.SelectedIndex
        Dim Frm As New FRM_FEM3D_WallConnection(WS0.FEMConnectEND, True)
        If Frm.GetVals Then
            CBX_CON_EndFIX.SelectedIndex = WS0.FEMConnectEND.TYPE
        End If
    End Sub

    Private Sub CBX_FEM_MODEL_APPROACH_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_FEM_MODEL_APPROACH.SelectedIndexChanged
        ' The lagging option is shown only for the second modelling approach. Other indices leave
        ' its visibility unchanged.
        Select Case CBX_FEM_MODEL_APPROACH.SelectedIndex
            Case 0
                CHK_IgnoreLagging.Visible = False
            Case 1
                CHK_IgnoreLagging.Visible = True
        End Select
    End Sub


End Class
End Namespace
