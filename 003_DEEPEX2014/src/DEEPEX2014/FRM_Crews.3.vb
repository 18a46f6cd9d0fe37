' Runs the crew editor of FRM_Crews. A three-level tree of group, subgroup and crew mirrors
' MyT.Crews(g).SubCrews(s).Crews(c). Selecting a crew node stores its indices in the form fields
' nGEN, nSUB and nCREW, fills the edit boxes and loads that subgroup's default crew file into
' DTable. The update, add and remove handlers then work on the crew those three fields point to,
' so they depend on a prior selection, and nGEN = -1 means no crew is selected. A matching pair of
' methods copies the efficiency and shift options between a ConstructionTeam and the form's
' controls in both directions.
Imports MathNet.Numerics
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Public Class FRM_Crews
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the empty DTable that UpdateDATAgrid fills from a crew file, with seven columns whose
    ''' positions 0 to 6 are the column indices UpdateCrew reads from DGR_1.
    ''' </summary>
    Private Sub SetDataTableGrid()

        DTable = New DataTable("Crew Data")
        DTable.BeginLoadData()

        Dim col0 As New DataColumn("ID")
        Dim col1 As New DataColumn("Description")
        Dim col2 As New DataColumn("Designation")
        Dim col3 As New DataColumn("Unit")
        Dim col4 As New DataColumn("Mat")
        Dim col5 As New DataColumn("Inst")
        Dim col6 As New DataColumn("Prod.")

        ' Every column is a string, so material, installation and production figures are stored as
        ' text and only converted when UpdateCrew assigns them to the crew.
        col0.DataType = Type.GetType("System.String")
        col1.DataType = Type.GetType("System.String")
        col2.DataType = Type.GetType("System.String")
        col3.DataType = Type.GetType("System.String")

        col4.DataType = Type.GetType("System.String")
        col5.DataType = Type.GetType("System.String")
        col6.DataType = Type.GetType("System.String")

        DTable.Columns.Add(col0)
        DTable.Columns.Add(col1)
        DTable.Columns.Add(col2)
        DTable.Columns.Add(col3)
        DTable.Columns.Add(col4)
        DTable.Columns.Add(col5)
        DTable.Columns.Add(col6)

        ' The grid cannot be edited or sorted, so the current row index always matches the row
        ' order the file was loaded in.
        DGR_1.ReadOnly = True
        DGR_1.AllowSorting = False

    End Sub
    ''' <summary>
    ''' Only MyI = 2 changes the labels; any other value leaves their current text as it is.
    ''' </summary>
    Private Sub UpdateMyUNITS(ByVal MyI As Integer)
        If MyI = 2 Then
            LAB_A1.Text = "m^2"
            LAB_A2.Text = "m^2"
        End If
    End Sub
    ''' <summary>
    ''' Adds each crew name as a third-level node under the group and subgroup nodes, which must
    ''' already exist in V at positions i and k.
    ''' </summary>
    Private Sub UpdateTreeWcrews(ByRef T As ConstructionTeam, ByRef V As TreeView)
        Dim i As Integer, k As Integer, j As Integer, kmax As Integer, jmax As Integer
        kmax = T.Crews.GetUpperBound(0)

        For i = 0 To kmax
            jmax = T.Crews(i).SubCrews.GetUpperBound(0)
            For k = 0 To jmax
                ' Reassigning jmax does not affect the k loop, because VB evaluates a For loop's
                ' upper bound once, when the loop starts.
                jmax = T.Crews(i).SubCrews(k).Crews.GetUpperBound(0)
                For j = 0 To jmax
                    Try
                        ' A missing group or subgroup node throws here, and that crew is skipped
                        ' without adding anything.
                        V.Nodes(i).Nodes(k).Nodes.Add(T.Crews(i).SubCrews(k).Crews(j).Name)
                    Catch ex As Exception

                    End Try
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Works out how deep the selected node is. A crew node has a grandparent, so nG is the group
    ''' index, ss the subgroup index and qn the crew index.
    ''' </summary>
    Private Sub TREE_CREWS_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TREE_CREWS.AfterSelect
        Dim rr As Integer, ss As Integer, qn As Integer
        Dim oParentNode As TreeNode
        Dim nG As Integer
        Try

            qn = TREE_CREWS.SelectedNode.Index      'tell the index of the node
            ' For a top-level node Parent is Nothing, so this line throws and the outer Catch ends
            ' the handler with the controls left as they were.
            ss = TREE_CREWS.SelectedNode.Parent.Index      'tell the index of the node parent
            oParentNode = TREE_CREWS.SelectedNode.Parent
            Try
                ' For a subgroup node the grandparent is Nothing, its Index throws, and nG becomes
                ' -1.
                Dim parentParent As TreeNode = oParentNode.Parent
                nG = parentParent.Index
            Catch ex As Exception
                nG = -1
            End Try
            ' Shows the selection path, for example "0,2,1" for the second crew of the third wall
            ' subgroup.
            LAB_U.Text = nG & "," & ss & "," & qn


            ' Only crew nodes enable editing and set the shared indices that the update, add and
            ' remove buttons use.
            If nG >= 0 Then
                'select equipment item
                TXT_CrewName.Enabled = True
                TXT_ID.Enabled = True
                TXT_DES.Enabled = True
                TXT_Ncrews.Enabled = True
                TXT_INST.Enabled = True
                TXT_Prod.Enabled = True


                TXT_CrewName.Text = MyT.Crews(nG).SubCrews(ss).Crews(qn).Name
                TXT_ID.Text = MyT.Crews(nG).SubCrews(ss).Crews(qn).ID
                TXT_DES.Text = MyT.Crews(nG).SubCrews(ss).Crews(qn).DES

                ' Ncrews is held per crew on the subgroup, not on the crew itself, so it is read
                ' with the crew index qn.
                TXT_Ncrews.Text = MyT.Crews(nG).SubCrews(ss).Ncrews(qn)
                TXT_MAT.Text = MyT.Crews(nG).SubCrews(ss).Crews(qn).MAT
                TXT_INST.Text = MyT.Crews(nG).SubCrews(ss).Crews(qn).INST
                TXT_Prod.Text = MyT.Crews(nG).SubCrews(ss).Crews(qn).PROD

                ' The material box can only be edited for crews flagged HasMAT, although its text
                ' is filled either way.
                If MyT.Crews(nG).SubCrews(ss).Crews(qn).HasMAT Then TXT_MAT.Enabled = True Else TXT_MAT.Enabled = False

                nGEN = nG
                nSUB = ss
                nCREW = qn
                Try

                    ' Reloads the default table for this group and subgroup. A failure here is
                    ' ignored so the selection still takes effect.
                    UpdateDATAgrid(DTable, nG, ss, qn, DIVchar, Project3D)
                Catch ex As Exception

                End Try
            Else
                'disable editing
                TXT_CrewName.Enabled = False
                ' A subgroup node sets all three indices to -1, which stops the update, add and
                ' remove handlers from acting.
                TXT_ID.Enabled = False
                TXT_DES.Enabled = False
                TXT_Ncrews.Enabled = False
                TXT_MAT.Enabled = False
                TXT_INST.Enabled = False
                TXT_Prod.Enabled = False
                nGEN = -1
                nSUB = -1
                nCREW = -1

            End If


            Me.Visible = True
            Me.Focus()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Chooses a default crew file by group n2 and subgroup n1 and loads it into DTable and DGR_1,
    ''' passing the currency of the first cost entry and the project unit system.
    ''' </summary>
    Private Sub UpdateDATAgrid(ByRef DT As System.Data.DataTable, ByVal n2 As Integer, ByVal n1 As Integer, ByVal n As Integer, ByRef DIVS As String, ByRef P3 As Project3D_Deep)

        Dim strdummy As String, s As String
        Dim nRows As Integer
        Try
            'Count how many rows the table has
            Try
                nRows = DTable.Rows.Count
            Catch ex As Exception

            End Try

            ' If n2 or n1 has no matching case, no file is loaded and the table keeps its previous
            ' rows.
            Select Case n2
                Case 0 'WALLS

                    Select Case n1
                        Case 0
                            'SOLDIERPILESDRIVE
                            strdummy = ParentDirectory & "TXTdata\SOLDIERPILESDRIVE.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 1
                            'SOLDIERPILESDRILL
                            strdummy = ParentDirectory & "TXTdata\SOLDIERPILESDRILL.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 2
                            'SHEETSLEAVE.txt
                            strdummy = ParentDirectory & "TXTdata\SHEETSLEAVE.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 3
                            'Sheets Extract.txt
                            strdummy = ParentDirectory & "TXTdata\SHEETSEXTRACT.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 4
                            'SECANTWALL.txt
                            strdummy = ParentDirectory & "TXTdata\SECANTWALL.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 5
                            'TANGENTWALL.txt
                            strdummy = ParentDirectory & "TXTdata\TANGENTWALL.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 6
                            'SLURRYWALLSOIL.txt
                            strdummy = ParentDirectory & "TXTdata\SLURRYWALLSOIL.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 7
                            'SLURRYWALLROCK.txt
                            strdummy = ParentDirectory & "TXTdata\SLURRYWALLROCK.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)

                    End Select

                Case 1 'EXCAVATION

                    Select Case n1
                        Case 0
                            'EXCAVATION.txt
                            strdummy = ParentDirectory & "TXTdata\EXCAVATION.txt"
                            ' Group 1, subgroup 0 is the only case that uses
                            ' Open_Default_ExcavationCrews. Every other file goes through
                            ' Open_Default_Crew.
                            MOD_ProjectManagement.Open_Default_ExcavationCrews(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 1
                            'EXCAVATIONROCK.txt
                            strdummy = ParentDirectory & "TXTdata\EXCAVATIONROCK.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 2
                            'BACKFILLCOST.txt
                            strdummy = ParentDirectory & "TXTdata\BACKFILLCOST.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 3
                            'HAULING.txt
                            strdummy = ParentDirectory & "TXTdata\HAULING.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                    End Select
                Case 2 'Support

                    Select Case n1
                        Case 0
                            'TIEBACKS.txt
                            strdummy = ParentDirectory & "TXTdata\TIEBACKS.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                        Case 1
                            'TIEBACKSROCK.txt
                            strdummy = ParentDirectory & "TXTdata\TIEBACKSROCK.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)

                        Case 2
                            'STRUTSWALES.txt
                            strdummy = ParentDirectory & "TXTdata\STRUTSWALES.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)



                        Case 3
                            'SLABSCOST.txt
                            strdummy = ParentDirectory & "TXTdata\SLABSCOST.txt"
                            MOD_ProjectManagement.Open_Default_Crew(DTable, DGR_1, strdummy, Project3D.DEEP_COST(0).CUR, Project3D.GeneralInfo.UnitSystem, P3)


                    End Select
            End Select


            ' Commits the loaded rows so the table holds them as unchanged rows rather than
            ' pending additions.
            DTable.AcceptChanges()

            s = strdummy
            Try
                Me.Focus()
            Catch ex As Exception

            End Try
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Copies the grid row the user has highlighted into the currently selected crew.
    ''' </summary>
    Private Sub BTN_UPDATE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_UPDATE2.Click
        Dim i As Integer, a As Integer, j As Integer, k As Integer
        ' CurrentRowIndex is the highlighted row of DGR_1, which UpdateCrew uses as the row index
        ' in the grid.
        i = DGR_1.CurrentRowIndex
        a = nGEN
        j = nSUB
        k = nCREW


        UpdateCrew(nGEN, i)
    End Sub

    ''' <summary>
    ''' Writes row nRR of DGR_1 into crew MyT.Crews(nGEN).SubCrews(nSUB).Crews(nCREW) and then
    ''' refreshes the edit boxes. The parameter nGEN hides the form field of the same name, so the
    ''' group comes from the caller while the subgroup and crew still come from the form fields.
    ''' </summary>
    Private Sub UpdateCrew(ByRef nGEN As Integer, ByRef nRR As Integer)
        Dim i As Integer, a As Integer, j As Integer
        Dim b As Integer, k As Integer
        Dim S As String
        a = nGEN
        b = nSUB
        k = nCREW

        Try
            ' Both a selected crew and a highlighted row are needed. A negative value for either
            ' leaves everything unchanged.
            If nGEN >= 0 And nRR >= 0 Then
                ' The tree node and the crew Name both take column 1, the description, while
                ' column 2 goes into DES.
                TREE_CREWS.Nodes(nGEN).Nodes(nSUB).Nodes(nCREW).Text = DGR_1(nRR, 1)

                ' The fields are assigned one by one, so if a later conversion fails, the fields
                ' written before it stay changed.
                MyT.Crews(a).SubCrews(b).Crews(k).ID = CStr(DGR_1(nRR, 0))
                MyT.Crews(a).SubCrews(b).Crews(k).Name = CStr(DGR_1(nRR, 1))
                MyT.Crews(a).SubCrews(b).Crews(k).DES = CStr(DGR_1(nRR, 2))
                MyT.Crews(a).SubCrews(b).Crews(k).UN = CStr(DGR_1(nRR, 3))

                MyT.Crews(a).SubCrews(b).Crews(k).MAT = DGR_1(nRR, 4)
                MyT.Crews(a).SubCrews(b).Crews(k).INST = DGR_1(nRR, 5)
                MyT.Crews(a).SubCrews(b).Crews(k).PROD = DGR_1(nRR, 6)
                MyT.Crews(a).GenType = nGEN
                MyT.Crews(a).SubCrews(b).Crews(k).GenType = nGEN
                MyT.Crews(a).SubCrews(b).Crews(k).SubType = nSUB

                ' CInt throws on empty or non-numeric text. The Catch then shows the exception
                ' after the crew data above has already been updated.
                MyT.Crews(a).SubCrews(b).Ncrews(k) = CInt(TXT_Ncrews.Text)

                'select equipment item
                TXT_CrewName.Enabled = True
                TXT_ID.Enabled = True
                TXT_DES.Enabled = True
                TXT_Ncrews.Enabled = True
                TXT_INST.Enabled = True
                TXT_Prod.Enabled = True


                TXT_CrewName.Text = MyT.Crews(a).SubCrews(b).Crews(k).Name
                TXT_ID.Text = MyT.Crews(a).SubCrews(b).Crews(k).ID
                TXT_DES.Text = MyT.Crews(a).SubCrews(b).Crews(k).DES
                TXT_Ncrews.Text = MyT.Crews(a).SubCrews(b).Ncrews(k)
                TXT_MAT.Text = MyT.Crews(a).SubCrews(b).Crews(k).MAT
                TXT_INST.Text = MyT.Crews(a).SubCrews(b).Crews(k).INST
                TXT_Prod.Text = MyT.Crews(a).SubCrews(b).Crews(k).PROD

                If MyT.Crews(a).SubCrews(b).Crews(k).HasMAT Then TXT_MAT.Enabled = True Else TXT_MAT.Enabled = False


            End If

        Catch ex As Exception

            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Appends a default crew to the selected subgroup and adds its tree node at the end.
    ''' </summary>
    Private Sub BTN_ADD_CREW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ADD_CREW.Click

        ' Needs a selected crew, because nSUB and nCREW are only valid while nGEN >= 0.
        If nGEN >= 0 Then
            Dim MaxIndex As Integer, myID As String
            MaxIndex = MyT.Crews(nGEN).SubCrews(nSUB).Crews.GetUpperBound(0)
            MaxIndex = MaxIndex + 1

            ' Both arrays grow together so that Ncrews stays index-aligned with Crews. For
            ' example, an upper bound of 2 gives a new slot 3, and existing entries are kept by
            ' Preserve.
            ReDim Preserve MyT.Crews(nGEN).SubCrews(nSUB).Crews(MaxIndex)
            ReDim Preserve MyT.Crews(nGEN).SubCrews(nSUB).Ncrews(MaxIndex)

            'increase the number of crew available
            MyT.Crews(nGEN).SubCrews(nSUB).Ncrews(MaxIndex) = 1

            ' SetDefaultCrew fills the new slot using the first cost entry, the group and subgroup
            ' indices, and the project's general info.
            SetDefaultCrew(MyT.Crews(nGEN).SubCrews(nSUB).Crews(MaxIndex), Project3D.DEEP_COST(0), nGEN, nSUB, Project3D.GeneralInfo)
            myID = MyT.Crews(nGEN).SubCrews(nSUB).Crews(MaxIndex).Name

            TREE_CREWS.Nodes(nGEN).Nodes(nSUB).Nodes.Add(myID)
            Try
                ' Selects the previously selected crew again rather than the new one, which fires
                ' AfterSelect and reloads the editor and grid for it.
                TREE_CREWS.SelectedNode = TREE_CREWS.Nodes(nGEN).Nodes(nSUB).Nodes(nCREW)
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected crew and its tree node, and keeps Ncrews aligned with Crews.
    ''' </summary>
    Private Sub BTN_REMOVE_CREW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_REMOVE_CREW.Click
        Dim i As Integer, j As Integer, MaxIndex As Integer

        If nGEN >= 0 Then
            MaxIndex = MyT.Crews(nGEN).SubCrews(nSUB).Crews.GetUpperBound(0)
            ' A subgroup whose upper bound is 0 holds its last crew, and that crew is never
            ' removed.
            If MaxIndex > 0 Then  'cannot be zero
                If nCREW < MaxIndex Then
                    ' Shifts every later entry down by one over the removed crew. For example,
                    ' with upper bound 3 and nCREW = 1, slot 2 moves to 1 and slot 3 moves to 2.
                    For i = nCREW To MaxIndex - 1
                        MyT.Crews(nGEN).SubCrews(nSUB).Crews(i) = MyT.Crews(nGEN).SubCrews(nSUB).Crews(i + 1)  'dont enter to reindex the list
                        MyT.Crews(nGEN).SubCrews(nSUB).Ncrews(i) = MyT.Crews(nGEN).SubCrews(nSUB).Ncrews(i + 1)  'dont enter to reindex the list
                    Next
                End If

                ' Drops the now duplicated last slot from both arrays.
                MaxIndex = MaxIndex - 1
                ReDim Preserve MyT.Crews(nGEN).SubCrews(nSUB).Crews(MaxIndex)
                ReDim Preserve MyT.Crews(nGEN).SubCrews(nSUB).Ncrews(MaxIndex)
                TREE_CREWS.Nodes(nGEN).Nodes(nSUB).Nodes.RemoveAt(nCREW)
                ' Keeps the selection in range. Removing the last crew (nCREW 3, new bound 2)
                ' selects the new last crew, while in other cases the crew that moved into the
                ' removed slot is selected.
                nCREW = Math.Min(MaxIndex, nCREW)
                Try
                    TREE_CREWS.SelectedNode = TREE_CREWS.Nodes(nGEN).Nodes(nSUB).Nodes(nCREW)
                Catch ex As Exception

                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the team's shift, overtime, weekend, delay and per-group efficiency settings into the
    ''' options controls. Numbers are placed in text boxes by implicit conversion.
    ''' </summary>
    Private Sub UpdateEFFOptions(ByRef MT As ConstructionTeam)
        ' Shift efficiencies use indices 1 to 3, for the second shift, third shift and weekend
        ' shift, and index 0 is not shown.
        TXT_EFF_2ND.Text = MT.SHIFT_EFF(1)
        TXT_EFF_3RD.Text = MT.SHIFT_EFF(2)
        TXT_EFF_WKND.Text = MT.SHIFT_EFF(3)
        CHK_Use_2NDSHIFT_EFF.Checked = MT.SHIFT_EFF_USE(1)
        CHK_Use_3RDSHIFT_EFF.Checked = MT.SHIFT_EFF_USE(2)
        CHK_Use_WKND_SHIFT_EFF.Checked = MT.SHIFT_EFF_USE(3)
        CHK_SAT_WORK.Checked = MT.SAT_WORK
        CHK_SUN_WORK.Checked = MT.SUN_WORK

        'Shifts
        TXT_Shift_Reg.Text = MT.SHIFTS_REG
        TXT_Shift_Sat.Text = MT.SHIFTS_SAT
        TXT_Shift_SUN.Text = MT.SHIFTS_SUN

        TXT_Over_Reg.Text = MT.OVER_REG
        TXT_Over_SAT.Text = MT.OVER_SAT
        TXT_Over_SUN.Text = MT.OVER_SUN
        CHK_Use_OverTime_Weekday.Checked = MT.OVER_REG_USE
        CHK_Use_OVER_Sat.Checked = MT.OVER_SAT_USE
        CHK_Use_Over_SUN.Checked = MT.OVER_SUN_USE

        'excavation general 

        TXT_EX_E0.Text = MT.Crews(1).EF0
        ' Group efficiencies are read from Crews(1), Crews(0) and Crews(2), the same group indices
        ' the tree and UpdateDATAgrid use for excavation, walls and support.
        TXT_EX_E1.Text = MT.Crews(1).EF1
        CHK_Use_EXC_EFF.Checked = MT.Crews(1).UseEFF

        'walls

        TXT_W_E0.Text = MT.Crews(0).EF0
        TXT_W_E1.Text = MT.Crews(0).EF1
        CHK_Use_Wall_EFF.Checked = MT.Crews(0).UseEFF

        'tiebacks

        CHK_Use_SUP_EFF.Checked = MT.Crews(2).UseEFF
        TXT_SUP_E0.Text = MT.Crews(2).EF0
        TXT_SUP_E1.Text = MT.Crews(2).EF1

        CHK_Wall_ConcreteDelay.Checked = MT.Use_Wall_CONC_Delay
        CHK_Use_WallDelayALL.Checked = MT.Use_Wall_Delay_ALL
        TXT_Wall_Tdelay.Text = MT.Wall_Tdelay

        CHK_Use_Exc_Overlap.Checked = MT.Use_EXC_Overlap
        TXT_Exc_Toverlap.Text = MT.EXC_Toverlap


        CHK_Use_Exc_downtime.Checked = MT.EXC_ChargeDownTime

        CHK_Use_ConcreteDelay.Checked = MT.SLABS_UseCuring
        TXT_TdelayConc.Text = MT.Slabs_Tcuring

        CHK_Charge_TiebackDown.Checked = MT.TB_ChargeDownTime
    End Sub

    ''' <summary>
    ''' Copies the options controls back into TM, the reverse of UpdateEFFOptions for the team-level
    ''' settings.
    ''' </summary>
    Private Sub GetEfficiencyOptions(ByRef TM As ConstructionTeam)
        TM.EXC_ChargeDownTime = CHK_Use_Exc_downtime.Checked
        TM.EXC_Toverlap = Me.TXT_Exc_Toverlap.Text
        ' CDbl throws on empty or non-numeric text, and any fields assigned before the failing one
        ' keep their new values.
        TM.OVER_REG = CDbl(TXT_Over_Reg.Text)
        TM.OVER_REG_USE = CHK_Use_OverTime_Weekday.Checked
        TM.OVER_SAT = CDbl(TXT_Over_SAT.Text)
        TM.OVER_SAT_USE = CHK_Use_OVER_Sat.Checked
        TM.OVER_SUN = CDbl(TXT_Over_SUN.Text)
        TM.OVER_SUN_USE = CHK_Use_Over_SUN.Checked
        TM.SAT_WORK = CHK_SAT_WORK.Checked
        TM.SUN_WORK = CHK_SUN_WORK.Checked
        ' The cost factor of shift 0 is always set to 100, whatever the controls show.
        TM.SHIFT_Cost_F(0) = 100.0
        TM.SHIFT_EFF(1) = CDbl(TXT_EFF_2ND.Text)
        TM.SHIFT_EFF(2) = CDbl(TXT_EFF_3RD.Text)
        TM.SHIFT_EFF(3) = CDbl(TXT_EFF_WKND.Text)
        TM.SHIFT_EFF_USE(1) = CHK_Use_2NDSHIFT_EFF.Checked
        TM.SHIFT_EFF_USE(2) = CHK_Use_3RDSHIFT_EFF.Checked
        TM.SHIFT_EFF_USE(3) = CHK_Use_WKND_SHIFT_EFF.Checked
        TM.SHIFTS_REG = CDbl(TXT_Shift_Reg.Text)
        TM.SHIFTS_SAT = CDbl(TXT_Shift_Sat.Text)
        TM.SHIFTS_SUN = CDbl(TXT_Shift_SUN.Text)
        TM.Slabs_Tcuring = TXT_TdelayConc.Text
        TM.SLABS_UseCuring = Me.CHK_Use_ConcreteDelay.Checked
        TM.TB_ChargeDownTime = CHK_Charge_TiebackDown.Checked
        TM.Use_EXC_Overlap = CHK_Use_Exc_Overlap.Checked
        TM.Use_Wall_CONC_Delay = CHK_Wall_ConcreteDelay.Checked
        TM.Use_Wall_Delay_ALL = CHK_Use_WallDelayALL.Checked
        TM.Wall_Tdelay = CDbl(TXT_Wall_Tdelay.Text)

    End Sub

End Class
End Namespace
