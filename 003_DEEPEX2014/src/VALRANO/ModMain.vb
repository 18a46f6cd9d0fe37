' Rebuilds the child nodes of a fixed-layout project TreeView from the in-memory model: design
' sections with their stages, walls, supports and loads, then soils, borings, support and
' structural items, 3D geometry, area loads, wall sections and materials. The single routine
' Update_GenTree either refreshes every group (UpdateALL) or only the group whose numeric code
' equals UpdateItem1. Each group clears its container node and re-adds one node per item, usually
' captioned "index: name" and given a group-specific icon. The top-level nodes and their fixed
' sub-nodes must already exist, because groups are reached by hard-coded positions such as
' TR.Nodes(5).Nodes(2). It also reads module-level state: LangNumber for the caption language, the
' Enable3Ditems and EnableHelicalAnchors switches that skip whole groups, and the WaleSupports
' list; errors are caught per group and discarded, so a failing group stays partly filled while
' the rest still refresh.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.VisualBasic.CompilerServices
Namespace DEEPEX2014
Partial Module ModMain

    ''' <summary>
    ''' UpdateItem1 codes and their containers: 0 design sections under root 0; 2 soils under root
    ''' 1; 1 borings under root 2; 24 to 27 and 30 materials under root 3; 22 wall sections under
    ''' root 4; 3, 4, 5, 31, 6, 40, 28 and 29 under children 0 to 7 of root 5; 7 footings under root
    ''' 6; 8 buildings under root 7; 18 to 21 area loads under root 8; 9 to 17 3D items under
    ''' children 0 to 8 of root 9. A code that matches none of these refreshes nothing unless
    ''' UpdateALL is True.
    ''' </summary>
    Public Sub Update_GenTree(ByRef TR As System.Windows.Forms.TreeView, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef SL As List(Of MODsoils.Soil), ByRef MyB As List(Of MOD_BoringClass.Boring), ByRef BLDG As List(Of MOD_Buildings.Building), ByRef MyF As List(Of MOD_Footings.Footing), ByRef MyTB() As MOD_Tiebacks.Tieback, ByRef MySTR() As MOD_Struts.Strut, ByRef MySLB() As MOD_ConcreteSections.ConcreteSection, ByVal UpdateALL As Boolean, ByVal UpdateItem1 As Integer, ByVal ExpandItem1 As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim i As Integer
        ' j holds the index of the top-level node being filled and is reassigned as groups go by,
        ' so a group that does not set j itself depends on the value left by an earlier block.
        Dim j As Integer = 0

        ' N1 and N2 hold inclusive loop bounds, and N2 is later reused as a loop counter; Km
        ' counts the wall elements already placed under a wall, and l1 walks the wall-element
        ' list.
        Dim N1, N2, Nk, Km, l1, n As Integer

        ' AA builds each node caption, TX holds an optional caption suffix, and ST and STW hold
        ' the image index given to the nodes being added.
        Dim AA, TX As String
        Dim ST As Integer
        Dim STW As Integer
        Dim k As Integer

        ' This Try covers the whole design-section group. An exception not caught by an inner
        ' block, for example DS being Nothing, abandons the remaining sections, but the later
        ' groups still run.
        Try

            ' GetUpperBound(0) returns the last index, so an empty DS array yields -1 and the loop
            ' adds no section nodes.
            N2 = DS.GetUpperBound(0)

            '##################################################################################################################################
            j = 0
            ' A full refresh or code 0 rebuilds every design section from scratch, because Clear
            ' first removes all section nodes together with their subtrees.
            If (UpdateALL OrElse UpdateItem1 = 0) Then
                TR.Nodes(j).Nodes.Clear()

                ' Each section node gets nine category children appended in a fixed order: stages
                ' 0, walls 1, supports 2, line loads 3, surcharges 4, prescribed 5, moment loads
                ' 6, heelblocks 7, tunnels 8. The code reaches them by these positions, so adding,
                ' removing or reordering a category shifts every later index.
                For k = 0 To N2
                    ' Section node k lands at position k because the container has just been
                    ' cleared and nodes are appended in DS order.
                    TR.Nodes(j).Nodes.Add(DS(k).Name)
                    ST = TR.Nodes(j).ImageIndex
                    TR.Nodes(j).Nodes(k).ImageIndex = ST
                    TR.Nodes(j).Nodes(k).SelectedImageIndex = ST

                    ' Nk is used below as an inclusive upper bound, so stage nodes 0 through Nk
                    ' are added, while the caption shows the raw GetNumberOfStages value.
                    Nk = DS(k).GetNumberOfStages

                    ' A LangNumber of 1 selects the Italian captions; any other value uses the
                    ' English ones, here and in every category below.
                    If LangNumber = 1 Then
                        AA = DS(k).GetNumberOfStages & " fasi"
                    Else
                        AA = DS(k).GetNumberOfStages & " stages"
                    End If

                    ' The stage-count node is child 0 of the section and becomes the parent of the
                    ' individual stage nodes.
                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    ' The stage-count node and each stage node use icon 30.
                    TR.Nodes(j).Nodes(k).Nodes(0).ImageIndex = 30
                    TR.Nodes(j).Nodes(k).Nodes(0).SelectedImageIndex = 30


                    ' The section node's icon ends up as 5, replacing the container icon it was
                    ' given just after creation.
                    TR.Nodes(j).Nodes(k).ImageIndex = 5
                    TR.Nodes(j).Nodes(k).SelectedImageIndex = 5


                    ' An exception in any stage ends the stage list for this section only; the
                    ' walls category is still added afterwards.
                    Try


                        For i = 0 To Nk
                            ' A stage whose name is a single space is renamed in the model itself,
                            ' not just in the tree, to "Fase i" or "Stage i", so DS keeps that
                            ' default name after this call.
                            If DS(k).Staging(0).S(i).Name = " " Then
                                If LangNumber = 1 Then
                                    DS(k).Staging(0).S(i).Name = "Fase " & i
                                Else
                                    DS(k).Staging(0).S(i).Name = "Stage " & i
                                End If
                            End If
                            ' Example: stage 2 named Excavation is captioned "2: Excavation".
                            AA = i & ": " & DS(k).Staging(0).S(i).Name

                            TR.Nodes(j).Nodes(k).Nodes(0).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(0).Nodes(i).ImageIndex = 30
                            TR.Nodes(j).Nodes(k).Nodes(0).Nodes(i).SelectedImageIndex = 30

                            ' Called once per stage, after stage node i has been added, passing
                            ' the section index k and the stage index i together with the model
                            ' and the tree.
                            Update_GenTreeStageAssumptions(k, i, DS, TR, P3)

                        Next

                    Catch ex As Exception

                    End Try

                    If LangNumber = 1 Then
                        AA = "Paratie"
                    Else
                        AA = "Walls"
                    End If

                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(k).Nodes(1).ImageIndex = 20
                    TR.Nodes(j).Nodes(k).Nodes(1).SelectedImageIndex = 20

                    ' Each category node is added before its Try, so an error while listing items
                    ' never removes the category itself and the nine positions stay stable for the
                    ' categories that follow.
                    Try
                        ' N1 is an inclusive bound, so walls 0 through GetNumberOfWalls are
                        ' listed. Each caption reads the wall name from DS(k).Staging(i), so
                        ' Staging needs an entry for every wall index; a shortfall throws and ends
                        ' the wall list.
                        N1 = DS(k).GetNumberOfWalls

                        For i = 0 To N1
                            AA = i & ":  " & DS(k).Staging(i).MyWall.Name

                            TR.Nodes(j).Nodes(k).Nodes(1).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(1).ImageIndex = 20
                            TR.Nodes(j).Nodes(k).Nodes(1).SelectedImageIndex = 20


                            ' Wall 0 and its elements use icon 20, and every other wall and its
                            ' elements use icon 21; STW carries this choice on to the element
                            ' nodes.
                            If i = 0 Then
                                TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).ImageIndex = 20
                                TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).SelectedImageIndex = 20
                                STW = 20
                            Else
                                TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).ImageIndex = 21
                                TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).SelectedImageIndex = 21
                                STW = 21
                            End If

                            Try

                                ' Km counts the elements placed under this wall so far; starting
                                ' it at -1 makes the first match child 0.
                                Km = -1
                                ' With no wall elements, Continue For moves on to the next wall,
                                ' because this statement sits inside the wall loop but outside the
                                ' element loop.
                                If (DS(k).WallElements.Count = 0) Then
                                    Continue For
                                End If

                                ' Every wall element of the section is scanned for each wall, and
                                ' only those with WallIndex = i are attached. Example: if elements
                                ' 0 and 2 belong to wall 0 and element 1 belongs to wall 1, wall 0
                                ' gets "0: ..." at child 0 and "2: ..." at child 1, and wall 1
                                ' gets "1: ..." at child 0.
                                For l1 = 0 To DS(k).WallElements.Count - 1
                                    If DS(k).WallElements(l1).WallIndex = i Then
                                        Km = Km + 1
                                        AA = l1 & ": Wall element: " & DS(k).WallElements(l1).Name
                                        TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).Nodes.Add(AA)
                                        TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).Nodes(Km).ImageIndex = STW
                                        TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).Nodes(Km).SelectedImageIndex = STW
                                        ' Tag keeps the element's index in WallElements, because
                                        ' the child position Km differs from that index whenever
                                        ' elements of different walls are interleaved.
                                        TR.Nodes(j).Nodes(k).Nodes(1).Nodes(i).Nodes(Km).Tag = l1
                                    End If
                                Next

                            Catch ex As Exception

                            End Try


                        Next

                    Catch ex As Exception

                    End Try


                    If LangNumber = 1 Then
                        AA = "Supporti"
                    Else
                        AA = "Supports"
                    End If

                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(k).Nodes(2).ImageIndex = 18
                    TR.Nodes(j).Nodes(k).Nodes(2).SelectedImageIndex = 18


                    Try
                        ' An empty list jumps past the loop and leaves the category node in place
                        ' with no children. The line load, surcharge, prescribed, moment load and
                        ' heelblock categories follow the same pattern.
                        If DS(k).Supports.Count = 0 Then GoTo LN0
                        N1 = DS(k).Supports.Count - 1

                        ' Each support's icon comes from its type: anchor 14, displacement link
                        ' 15, rotational link 16, curved displacement link 17, SpringX 18, StrutFR
                        ' 19, SpringFR 93. A type that matches none of these keeps whatever value
                        ' ST held before.
                        For i = 0 To N1
                            ' TX is reset for each support, so one strut's elastoplastic suffix
                            ' does not carry over onto the next support.
                            TX = ""
                            If DS(k).Supports(i).Type = enum_StripSupportType.Anchor Then
                                ST = 14
                            ElseIf DS(k).Supports(i).Type = enum_StripSupportType.Displacement_Link Then
                                ST = 15
                            ElseIf DS(k).Supports(i).Type = enum_StripSupportType.Curved_Displacement_Link Then
                                ST = 17
                            ElseIf DS(k).Supports(i).Type = enum_StripSupportType.Rotational_Link Then
                                ST = 16
                            ElseIf DS(k).Supports(i).Type = enum_StripSupportType.SpringX Then
                                ST = 18
                            ElseIf DS(k).Supports(i).Type = enum_StripSupportType.StrutFR Then
                                ST = 19
                                ' Only elastoplastic StrutFR supports get a suffix. It shows their
                                ' force limits rounded to 3 decimals, in the force per length
                                ' units taken from the section's project info.
                                If (DS(k).Supports(i).UseElastoPlastic) Then
                                    TX = " , ELPL Fmax= " & Math.Round(DS(k).Supports(i).FSP_MAX, 3) & DS(k).ProjectInfo.UnitF & "/" & DS(k).ProjectInfo.UnitL
                                    TX = TX & " Fmin = " & Math.Round(DS(k).Supports(i).FSP_MIN, 3) & DS(k).ProjectInfo.UnitF & " / " & DS(k).ProjectInfo.UnitL
                                End If
                            ElseIf DS(k).Supports(i).Type = enum_StripSupportType.SpringFR Then
                                ST = 93
                            End If

                            ' Z is rounded to 2 decimals. Example: support 3 at Z = 4.256 with no
                            ' suffix is captioned "3: Z= 4.26".
                            AA = i & ": Z= " & Math.Round(DS(k).Supports(i).Z, 2) & TX

                            TR.Nodes(j).Nodes(k).Nodes(2).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(2).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(k).Nodes(2).Nodes(i).SelectedImageIndex = ST


                        Next

                    Catch ex As Exception

                    End Try
' LN0 is reached either after the supports loop or directly when there are no supports.
LN0:

                    If LangNumber = 1 Then
                        AA = "Carichi di linea"
                    Else
                        AA = "Line loads"
                    End If

                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    ST = 22
                    TR.Nodes(j).Nodes(k).Nodes(3).ImageIndex = ST
                    TR.Nodes(j).Nodes(k).Nodes(3).SelectedImageIndex = ST
                    Try

                        If DS(k).LineLoads.Count = 0 Then GoTo LN1
                        N1 = DS(k).LineLoads.Count - 1


                        For i = 0 To N1
                            ' Line loads that are not on the wall show their first Pz entry with
                            ' icon 22; those on the wall show their first Px entry with icon 24.
                            ' Both values are rounded to 2 decimals.
                            If DS(k).LineLoads(i).IsOnWall = False Then
                                AA = i & ": Pz= " & Math.Round(DS(k).LineLoads(i).Pz(0), 2)
                                ST = 22
                            Else
                                ST = 24
                                AA = i & ": Px= " & Math.Round(DS(k).LineLoads(i).Px(0), 2)
                            End If

                            TR.Nodes(j).Nodes(k).Nodes(3).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(3).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(k).Nodes(3).Nodes(i).SelectedImageIndex = ST
                        Next

                    Catch ex As Exception

                    End Try
LN1:

                    If LangNumber = 1 Then
                        AA = "Sovraccarichi"
                    Else
                        AA = "Surcharges"
                    End If

                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    ST = 23
                    TR.Nodes(j).Nodes(k).Nodes(4).ImageIndex = ST
                    TR.Nodes(j).Nodes(k).Nodes(4).SelectedImageIndex = ST

                    Try

                        If DS(k).Surcharges.Count = 0 Then GoTo LN2
                        N1 = DS(k).Surcharges.Count - 1

                        For i = 0 To N1
                            ' Surcharges follow the line-load rule: off the wall they show entry
                            ' (0,0) of Qz with icon 23, and on the wall entry (0,0) of Qx with
                            ' icon 25.
                            If DS(k).Surcharges(i).IsOnWall = False Then
                                AA = i & ": Qz= " & Math.Round(DS(k).Surcharges(i).Qz(0, 0), 2)
                                ST = 23
                            Else
                                AA = i & ": Qx= " & Math.Round(DS(k).Surcharges(i).Qx(0, 0), 2)
                                ST = 25
                            End If


                            TR.Nodes(j).Nodes(k).Nodes(4).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(4).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(k).Nodes(4).Nodes(i).SelectedImageIndex = ST
                        Next


                    Catch ex As Exception

                    End Try
LN2:
                    If LangNumber = 1 Then
                        AA = "Spostamenti imposti"
                    Else
                        AA = "Prescribed"
                    End If

                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    ST = 44
                    TR.Nodes(j).Nodes(k).Nodes(5).ImageIndex = ST
                    TR.Nodes(j).Nodes(k).Nodes(5).SelectedImageIndex = ST


                    Try
                        If DS(k).PrescribedLoads.Count = 0 Then GoTo LN3
                        N1 = DS(k).PrescribedLoads.Count - 1

                        For i = 0 To N1
                            ' Type 0 gives REL. and type 1 gives ABS.; any other type leaves AA
                            ' holding the previous caption text, which is then built into the
                            ' label below.
                            Select Case DS(k).PrescribedLoads(i).Type
                                Case 0
                                    AA = "REL."
                                Case 1
                                    AA = "ABS."
                            End Select

                            ' The caption depends on direction. Example: item 1 at Z = 2.5 with
                            ' type 1, horizontal, and VAL 0.01234 gives "1@Z= 2.5 ABS., DX= 0.012
                            ' " followed by the displacement unit. Rotations are shown in degrees,
                            ' bending moments leave out the REL./ABS. tag, and a direction
                            ' matching none of these leaves AA unchanged.
                            If DS(k).PrescribedLoads(i).iDIR = enum_PrescribedDirection.HORIZONTAL_DISPLACEMENT Then ''orizzontale Udx
                                AA = i & "@Z= " & DS(k).PrescribedLoads(i).Z & " " & AA & ", DX= " & Math.Round(DS(k).PrescribedLoads(i).VAL, 3) & " " & DS(k).ProjectInfo.UnitD
                                ST = 44
                            ElseIf DS(k).PrescribedLoads(i).iDIR = enum_PrescribedDirection.ROTATIONAL_DISPLACEMENT Then
                                AA = i & "@Z= " & DS(k).PrescribedLoads(i).Z & " " & AA & ", ROT= " & Math.Round(DS(k).PrescribedLoads(i).VAL, 3) & " deg"
                                ST = 44
                            ElseIf DS(k).PrescribedLoads(i).iDIR = enum_PrescribedDirection.BENDING_MOMENT Then
                                AA = i & "@Z= " & DS(k).PrescribedLoads(i).Z & ", Moment= " & Math.Round(DS(k).PrescribedLoads(i).VAL, 3) & " " & DS(k).ProjectInfo.UnitM & "/" & DS(k).ProjectInfo.UnitL
                                ST = 44
                            End If

                            ' Every prescribed item uses icon 44, whatever its direction.
                            TR.Nodes(j).Nodes(k).Nodes(5).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(5).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(k).Nodes(5).Nodes(i).SelectedImageIndex = ST
                        Next


                    Catch ex As Exception

                    End Try

LN3:

                    If LangNumber = 1 Then
                        AA = "Momenti concentrati"
                    Else
                        AA = "Moment Loads"
                    End If

                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    ST = 91
                    TR.Nodes(j).Nodes(k).Nodes(6).ImageIndex = ST
                    TR.Nodes(j).Nodes(k).Nodes(6).SelectedImageIndex = ST

                    Try
                        If DS(k).MomentLoads.Count = 0 Then GoTo LN4
                        N1 = DS(k).MomentLoads.Count - 1

                        For i = 0 To N1
                            ' Moment loads, and heelblocks below, are captioned by name and Z,
                            ' with no index prefix and no rounding of Z.
                            AA = DS(k).MomentLoads(i).name & "@Z= " & DS(k).MomentLoads(i).Z
                            ST = 91
                            TR.Nodes(j).Nodes(k).Nodes(6).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(6).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(k).Nodes(6).Nodes(i).SelectedImageIndex = ST
                        Next


                    Catch ex As Exception

                    End Try
LN4:
                    If LangNumber = 1 Then
                        AA = "Geoblocco"
                    Else
                        AA = "Heelblocks"
                    End If

                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    ST = 94
                    TR.Nodes(j).Nodes(k).Nodes(7).ImageIndex = ST
                    TR.Nodes(j).Nodes(k).Nodes(7).SelectedImageIndex = ST

                    Try
                        If DS(k).HeelBlocks.Count = 0 Then GoTo LN5
                        N1 = DS(k).HeelBlocks.Count - 1

                        For i = 0 To N1
                            AA = DS(k).HeelBlocks(i).Name & "@Z= " & DS(k).HeelBlocks(i).Z
                            TR.Nodes(j).Nodes(k).Nodes(7).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(7).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(k).Nodes(7).Nodes(i).SelectedImageIndex = ST
                        Next


                    Catch ex As Exception

                    End Try
LN5:
                    '###################################

                    AA = "Tunnels"
                    ' Tunnel nodes use icon 0 and show only the tunnel name.
                    ST = 0
                    TR.Nodes(j).Nodes(k).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(k).Nodes(8).ImageIndex = ST
                    TR.Nodes(j).Nodes(k).Nodes(8).SelectedImageIndex = ST
                    Try

                        ' Tunnels is the last category, so this Continue For, which applies to the
                        ' section loop, simply moves on to the next section when there are no
                        ' tunnels.
                        If DS(k).TunnelInstances.Count = 0 Then Continue For
                        N1 = DS(k).TunnelInstances.Count - 1

                        For i = 0 To N1
                            AA = DS(k).TunnelInstances(i).Name
                            TR.Nodes(j).Nodes(k).Nodes(8).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(k).Nodes(8).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(k).Nodes(8).Nodes(i).SelectedImageIndex = ST
                        Next


                    Catch ex As Exception

                    End Try
                Next
            End If

        Catch ex As Exception

        End Try

        '###########################################################################################################
        '------------------------------------------------------------------------------------------------------------
        '#############################################################################################################
        '##################

        Try
            ' Borings (code 1) fill root node 2 and reuse that node's icon.
            j = 2
            If (UpdateALL) OrElse UpdateItem1 = 1 Then
                ' Clear has its own Try, so a failure while clearing is ignored and the fill is
                ' still attempted.
                Try
                    TR.Nodes(j).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try

                    ' The loop starts at 1, so entry 0 of MyB is never listed and boring i lands
                    ' at child i - 1. Example: three borings give "1: name" at child 0 and "2:
                    ' name" at child 1.
                    N2 = MyB.Count - 1

                    ST = TR.Nodes(j).ImageIndex
                    For i = 1 To N2
                        AA = i & ": " & MyB(i).Name
                        TR.Nodes(j).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(i - 1).ImageIndex = ST
                        TR.Nodes(j).Nodes(i - 1).SelectedImageIndex = ST
                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
        '##########################################################################
        Try
            ' Soils (code 2) fill root node 1. As with borings, entry 0 is skipped and soil i
            ' lands at child i - 1.
            j = 1
            If (UpdateALL) OrElse UpdateItem1 = 2 Then

                Try
                    TR.Nodes(j).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try

                    N2 = SL.Count - 1

                    ST = TR.Nodes(j).ImageIndex
                    For i = 1 To N2
                        TX = ""
                        ' A description other than a single space is appended in parentheses.
                        ' Example: soil 1 named Clay with description Stiff is captioned "1: Clay
                        ' (Stiff)".
                        If SL(i).Description <> " " Then
                            TX = " (" & SL(i).Description & ")"
                        End If
                        AA = i & ": " & SL(i).Name & TX
                        TR.Nodes(j).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(i - 1).ImageIndex = ST
                        TR.Nodes(j).Nodes(i - 1).SelectedImageIndex = ST
                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        '##################################################################################
        Try
            ' j = 5 is set before the code test, so it holds for the strut, slab, helical anchor,
            ' wale section, wale support and lagging groups that follow, even when the tieback
            ' group itself is skipped. These groups are children 0 through 7 of root 5.
            j = 5
            If (UpdateALL) OrElse UpdateItem1 = 3 Then

                Try
                    TR.Nodes(j).Nodes(0).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' Tiebacks (code 3) fill child 0 with icon 6. An empty array has upper bound
                    ' -1 and adds nothing.
                    N2 = MyTB.GetUpperBound(0)
                    ST = 6
                    For i = 0 To N2
                        AA = i & ": " & MyTB(i).Name
                        TR.Nodes(j).Nodes(0).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(0).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(0).Nodes(i).SelectedImageIndex = ST
                    Next

                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception

        End Try
        '####################################################################################################
        Try
            If (UpdateALL) OrElse UpdateItem1 = 4 Then

                Try
                    TR.Nodes(j).Nodes(1).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' Struts (code 4) fill child 1 with icon 8.
                    N2 = MySTR.GetUpperBound(0)
                    ST = 8
                    For i = 0 To N2
                        AA = i & ": " & MySTR(i).Name
                        TR.Nodes(j).Nodes(1).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(1).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(1).Nodes(i).SelectedImageIndex = ST
                    Next


                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
        '########################################################################################################################

        Try
            If (UpdateALL) OrElse UpdateItem1 = 5 Then

                Try
                    TR.Nodes(j).Nodes(2).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' Concrete sections (code 5) fill child 2 with icon 7.
                    N2 = MySLB.GetUpperBound(0)
                    ST = 7
                    For i = 0 To N2
                        AA = i & ": " & MySLB(i).Name
                        TR.Nodes(j).Nodes(2).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(2).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(2).Nodes(i).SelectedImageIndex = ST
                    Next
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
        '###################################################################################################################


        If EnableHelicalAnchors Then
            ' Helical anchors (code 31) are refreshed only when EnableHelicalAnchors is set. Their
            ' icon is copied from container child 3 instead of being a fixed number.
            Try
                If (UpdateALL) OrElse UpdateItem1 = 31 Then

                    Try
                        TR.Nodes(j).Nodes(3).Nodes.Clear()
                    Catch ex As Exception

                    End Try

                    Try
                        N2 = P3.HelicalAnchors.GetUpperBound(0)

                        ST = TR.Nodes(j).Nodes(3).ImageIndex
                        For i = 0 To N2
                            AA = i & ": " & P3.HelicalAnchors(i).Name


                            TR.Nodes(j).Nodes(3).Nodes.Add(AA)
                            TR.Nodes(j).Nodes(3).Nodes(i).ImageIndex = ST
                            TR.Nodes(j).Nodes(3).Nodes(i).SelectedImageIndex = ST
                        Next
                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try
        End If

        'END OF HELICAL ANCHORS DISPLAY



        '###########################################################################
        Try
            If (UpdateALL) OrElse UpdateItem1 = 6 Then

                Try
                    TR.Nodes(j).Nodes(4).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' Wale sections (code 6) fill child 4 with icon 9. Clear has already run, so
                    ' when WaleSections is Nothing the group is left empty.
                    If P3.WaleSections Is Nothing Then GoTo LA6
                    N2 = P3.WaleSections.Count - 1
                    ST = 9
                    For i = 0 To N2
                        AA = i & ": " & P3.WaleSections(i).Name
                        TR.Nodes(j).Nodes(4).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(4).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(4).Nodes(i).SelectedImageIndex = ST
                    Next

                Catch ex As Exception

                End Try
LA6:
            End If
        Catch ex As Exception

        End Try
        '########################################################################################

        Try
            If (UpdateALL) OrElse UpdateItem1 = 40 Then

                Try
                    TR.Nodes(j).Nodes(5).Nodes.Clear()
                Catch ex As Exception

                End Try

                Try
                    ' Wale supports (code 40) fill child 5 with icon 93 and come from the
                    ' module-level WaleSupports list, not from P3.
                    If (WaleSupports.Count = 0) Then GoTo LA7
                    N2 = WaleSupports.Count - 1
                    ST = 93
                    For i = 0 To N2
                        AA = i & ": " & WaleSupports(i).Name
                        TR.Nodes(j).Nodes(5).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(5).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(5).Nodes(i).SelectedImageIndex = ST
                    Next

                Catch ex As Exception

                End Try
LA7:
            End If
        Catch ex As Exception

        End Try

        '####################################################################################


        '###########################################

        If (Enable3Ditems = False) Then GoTo LA9

        ' This group and the next run only when Enable3Ditems is True; otherwise the GoTo above
        ' jumps to LA9. Timber lagging (code 28) fills child 6 with icon 0.
        Try
            If (UpdateALL) OrElse UpdateItem1 = 28 Then

                Try
                    TR.Nodes(j).Nodes(6).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    N2 = P3.TimberLaggingSections.GetUpperBound(0)
                    ST = 0
                    For i = 0 To N2
                        AA = i & ": " & P3.TimberLaggingSections(i).Name
                        TR.Nodes(j).Nodes(6).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(6).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(6).Nodes(i).SelectedImageIndex = ST
                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 29 Then

                Try
                    TR.Nodes(j).Nodes(7).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' Concrete lagging (code 29) fills child 7, captioning each entry with the
                    ' name of its MySlab.
                    N2 = P3.ConcreteLaggingSections.GetUpperBound(0)
                    ST = 0
                    For i = 0 To N2
                        AA = i & ": " & P3.ConcreteLaggingSections(i).MySlab.Name
                        TR.Nodes(j).Nodes(7).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(7).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(7).Nodes(i).SelectedImageIndex = ST
                    Next


                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

LA9:
        '#########################################################
        '######################################################################################
        '---------------------------------------------------------------------------------------
        '################################################################


        Try

            ' Footings (code 7) fill root 6 from P3.Footings with icon 10. Every group after this
            ' one sets its own j before using it.
            j = 6
            If (UpdateALL) OrElse UpdateItem1 = 7 Then
                Try
                    TR.Nodes(j).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    N2 = P3.Footings.Count - 1

                    ST = 10
                    For i = 0 To N2
                        AA = i & ": " & P3.Footings(i).Name
                        TR.Nodes(j).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(i).SelectedImageIndex = ST
                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 8 Then
                ' Buildings (code 8) fill root 7 from P3.Buildings with icon 11.
                j = 7
                Try
                    TR.Nodes(j).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    N2 = P3.Buildings.Count - 1
                    ST = 11
                    For i = 0 To N2
                        AA = i & ": " & P3.Buildings(i).Name
                        TR.Nodes(j).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(i).ImageIndex = ST
                        TR.Nodes(j).Nodes(i).SelectedImageIndex = ST
                    Next
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        '###########################################################################################################
        '################### ADDING ALL OTHER ITEMS IN 3D #########################################################################

        'NODES

        If (Enable3Ditems = False) Then GoTo LA11
        ' The 3D groups (codes 9 to 17) fill children 0 to 8 of root 9 and are skipped entirely,
        ' through LA11, when Enable3Ditems is False. Each item copies the icon of its container
        ' child.
        Try
            If (UpdateALL) OrElse UpdateItem1 = 9 Then
                j = 9
                Try
                    TR.Nodes(j).Nodes(0).Nodes.Clear()

                Catch ex As Exception
                End Try

                Try
                    ' Nodes (code 9) go to child 0.
                    N2 = P3.NODES.Count - 1
                    For i = 0 To N2
                        AA = i & ": " & P3.NODES(i).Name
                        TR.Nodes(j).Nodes(0).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(0).Nodes(i).ImageIndex = TR.Nodes(j).Nodes(0).ImageIndex
                        TR.Nodes(j).Nodes(0).Nodes(i).SelectedImageIndex = TR.Nodes(j).Nodes(0).ImageIndex
                    Next
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try


        Try
            j = 9
            If (UpdateALL) OrElse UpdateItem1 = 10 Then
                j = 9
                Try
                    TR.Nodes(j).Nodes(1).Nodes.Clear()

                Catch ex As Exception
                End Try

                Try
                    ' NODES_VAR entries (code 10) go to child 1.
                    N2 = P3.NODES_VAR.Count - 1
                    For i = 0 To N2
                        AA = i & ": " & P3.NODES_VAR(i).Name
                        TR.Nodes(j).Nodes(1).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(1).Nodes(i).ImageIndex = TR.Nodes(j).Nodes(1).ImageIndex
                        TR.Nodes(j).Nodes(1).Nodes(i).SelectedImageIndex = TR.Nodes(j).Nodes(1).ImageIndex
                    Next
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 11 Then

                j = 9
                Try
                    TR.Nodes(j).Nodes(2).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' 3D perimeters (code 11) go to child 2.
                    N2 = P3.Perimeters3D.Count - 1
                    For i = 0 To N2
                        AA = i & ": " & P3.Perimeters3D(i).Name
                        TR.Nodes(j).Nodes(2).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(2).Nodes(i).ImageIndex = TR.Nodes(j).Nodes(2).ImageIndex
                        TR.Nodes(j).Nodes(2).Nodes(i).SelectedImageIndex = TR.Nodes(j).Nodes(2).ImageIndex
                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 12 Then

                j = 9
                Try
                    TR.Nodes(j).Nodes(3).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' 3D surfaces (code 12) go to child 3.
                    N2 = P3.Surfaces3D.Count - 1
                    For i = 0 To N2
                        AA = i & ": " & P3.Surfaces3D(i).Name
                        TR.Nodes(j).Nodes(3).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(3).Nodes(i).ImageIndex = TR.Nodes(j).Nodes(3).ImageIndex
                        TR.Nodes(j).Nodes(3).Nodes(i).SelectedImageIndex = TR.Nodes(j).Nodes(3).ImageIndex
                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 13 Then
                j = 9
                Try
                    TR.Nodes(j).Nodes(4).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' Wall perimeters (code 13) get one child per segment. Each segment caption
                    ' names its two end nodes by looking up N1 and N2 in P3.NODES, and an index
                    ' outside P3.NODES throws and drops the rest of the group. Example: segment 0
                    ' named S joining nodes A and B reads "0: S - A, B".
                    N1 = P3.WallPerimeters.Count - 1


                    For N2 = 0 To N1


                        AA = N2 & ": " & P3.WallPerimeters(N2).Name
                        TR.Nodes(j).Nodes(4).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(4).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(4).ImageIndex
                        TR.Nodes(j).Nodes(4).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(4).ImageIndex

                        n = P3.WallPerimeters(N2).SEGS.Count - 1

                        ' k is reused here as the segment counter; the design-section loop that
                        ' used it has already finished.
                        For k = 0 To n
                            AA = k & ": " & P3.WallPerimeters(N2).SEGS(k).Name & " - " & P3.NODES(P3.WallPerimeters(N2).SEGS(k).N1).Name & ", " & P3.NODES(P3.WallPerimeters(N2).SEGS(k).N2).Name
                            TR.Nodes(j).Nodes(4).Nodes(N2).Nodes.Add(AA)
                        Next

                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try

        Try


            If (UpdateALL) OrElse UpdateItem1 = 14 Then

                j = 9
                Try
                    TR.Nodes(j).Nodes(5).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' Wale segments (code 14) fill child 5 and use the same end-node lookup in
                    ' P3.NODES as wall perimeter segments.
                    N1 = P3.WaleSegments.Count - 1
                    For N2 = 0 To N1
                        AA = N2 & ": " & P3.WaleSegments(N2).Name & " - " & P3.NODES(P3.WaleSegments(N2).N1).Name & ", " & P3.NODES(P3.WaleSegments(N2).N2).Name
                        TR.Nodes(j).Nodes(5).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(5).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(5).ImageIndex
                        TR.Nodes(j).Nodes(5).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(5).ImageIndex
                    Next

                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try


        Try
            If (UpdateALL) OrElse UpdateItem1 = 15 Then

                j = 9
                Try
                    TR.Nodes(j).Nodes(6).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' 3D anchors (code 15) go to child 6.
                    N1 = P3.Anchors3D.Count - 1
                    For N2 = 0 To N1
                        AA = N2 & ": " & P3.Anchors3D(N2).Name
                        TR.Nodes(j).Nodes(6).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(6).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(6).ImageIndex
                        TR.Nodes(j).Nodes(6).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(6).ImageIndex
                    Next

                Catch ex As Exception

                End Try


            End If
        Catch ex As Exception

        End Try


        'STRUTS

        Try
            If (UpdateALL) OrElse UpdateItem1 = 16 Then

                j = 9

                Try
                    TR.Nodes(j).Nodes(7).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' 3D struts (code 16) go to child 7.
                    N1 = P3.Struts3D.Count - 1


                    For N2 = 0 To N1
                        AA = N2 & ": " & P3.Struts3D(N2).Name
                        TR.Nodes(j).Nodes(7).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(7).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(7).ImageIndex
                        TR.Nodes(j).Nodes(7).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(7).ImageIndex
                    Next


                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try


        'SLABS


        Try
            If (UpdateALL) OrElse UpdateItem1 = 17 Then
                j = 9


                Try
                    TR.Nodes(j).Nodes(8).Nodes.Clear()
                Catch ex As Exception
                End Try

                Try
                    ' 3D slabs (code 17) go to child 8; an empty list skips the loop through LA16.
                    If P3.Slabs3D.Count = 0 Then GoTo LA16
                    N1 = P3.Slabs3D.Count - 1
                    For N2 = 0 To N1
                        AA = N2 & ": " & P3.Slabs3D(N2).Name
                        TR.Nodes(j).Nodes(8).Nodes.Add(AA)
                        TR.Nodes(j).Nodes(8).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(8).ImageIndex
                        TR.Nodes(j).Nodes(8).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(8).ImageIndex
                    Next

                Catch ex As Exception

                End Try
LA16:
            End If


        Catch ex As Exception

        End Try
' The area-load groups under root 8 are refreshed whatever Enable3Ditems is. Their codes map to
' children out of order: 18 uniform surcharges child 0, 20 point loads child 1, 21 vehicles child
' 2, 19 surcharge grids child 3.
LA11:
        Try
            If (UpdateALL) OrElse UpdateItem1 = 18 Then

                j = 8
                Try
                    TR.Nodes(j).Nodes(0).Nodes.Clear()
                Catch ex As Exception

                End Try


                '-------------------------------------------
                If (P3.UniformAreaSurcharges Is Nothing) Then GoTo LA17
                ' This line is reached only when UniformAreaSurcharges exists; otherwise the GoTo
                ' above skips the loop and the container stays cleared. There is no inner Try
                ' here, so a failing item ends the group through the outer Catch.
                N1 = P3.UniformAreaSurcharges.Count - 1

                For N2 = 0 To N1
                    AA = N2 & ": " & P3.UniformAreaSurcharges(N2).Name
                    TR.Nodes(j).Nodes(0).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(0).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(0).ImageIndex
                    TR.Nodes(j).Nodes(0).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(0).ImageIndex

                Next
                '-----------------------------------------
            End If
LA17:

        Catch ex As Exception

        End Try


        Try
            If (UpdateALL) OrElse UpdateItem1 = 19 Then
                j = 8
                Try
                    TR.Nodes(j).Nodes(3).Nodes.Clear()
                Catch ex As Exception
                End Try


                If P3.SurchargeGrids Is Nothing Then
                    GoTo LA18
                End If


                ' SurchargeGrids, PointLoads and Vehicles are arrays bounded with GetUpperBound,
                ' while UniformAreaSurcharges is a list bounded with Count.
                N1 = P3.SurchargeGrids.GetUpperBound(0)

                For N2 = 0 To N1
                    AA = N2 & ": " & P3.SurchargeGrids(N2).Name
                    TR.Nodes(j).Nodes(3).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(3).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(3).ImageIndex
                    TR.Nodes(j).Nodes(3).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(3).ImageIndex
                Next


            End If
        Catch ex As Exception

        End Try
' LA18 sits after the Try block. VB lets GoTo jump out of a Try block but not into one.
LA18:


        Try
            If (UpdateALL) OrElse UpdateItem1 = 20 Then
                j = 8
                Try
                    TR.Nodes(j).Nodes(1).Nodes.Clear()
                Catch ex As Exception
                End Try


                If P3.PointLoads Is Nothing Then
                    GoTo LA19
                End If

                ' Point loads (code 20) go to child 1; a Nothing array jumps to LA19 and leaves
                ' the child cleared.
                N1 = P3.PointLoads.GetUpperBound(0)

                For N2 = 0 To N1
                    AA = N2 & ": " & P3.PointLoads(N2).Name
                    TR.Nodes(j).Nodes(1).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(1).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(1).ImageIndex
                    TR.Nodes(j).Nodes(1).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(1).ImageIndex
                Next

            End If
        Catch ex As Exception

        End Try
LA19:

        Try
            If (UpdateALL) OrElse UpdateItem1 = 21 Then
                j = 8
                Try
                    TR.Nodes(j).Nodes(2).Nodes.Clear()
                Catch ex As Exception
                End Try


                If P3.Vehicles Is Nothing Then
                    GoTo LA20
                End If

                ' Vehicles (code 21) go to child 2; a Nothing array jumps to LA20 and leaves the
                ' child cleared.
                N1 = P3.Vehicles.GetUpperBound(0)

                For N2 = 0 To N1
                    AA = N2 & ": " & P3.Vehicles(N2).name
                    TR.Nodes(j).Nodes(2).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(2).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(2).ImageIndex
                    TR.Nodes(j).Nodes(2).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(2).ImageIndex
                Next

            End If
        Catch ex As Exception

        End Try
LA20:

        Try


            'SECTIONS ANY TYPE
            j = 4
            ' Wall sections (code 22) fill root 4 directly, one child per entry of
            ' P3.WallSections, each using the container's icon.
            If (UpdateALL) OrElse UpdateItem1 = 22 Then

                Try
                    TR.Nodes(j).Nodes.Clear()
                Catch ex As Exception
                End Try


                ' There is no Nothing test here, so a missing array throws and the outer Catch
                ' leaves the group empty.
                N1 = P3.WallSections.GetUpperBound(0)

                For N2 = 0 To N1
                    AA = N2 & ": " & P3.WallSections(N2).Name
                    TR.Nodes(j).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(N2).ImageIndex = TR.Nodes(j).ImageIndex
                    TR.Nodes(j).Nodes(N2).SelectedImageIndex = TR.Nodes(j).ImageIndex
                Next


            End If
        Catch ex As Exception

        End Try

        '----------------------------------------
        '------------------------------------------------------------------------------

        j = 3

        ' Material groups sit under root 3: steel (code 24) child 0, concrete (25) child 1, rebar
        ' steel (26) child 2, user materials (27) child 3, timber (30) child 4. j = 3 is set once,
        ' outside any Try, and serves all of them.
        Try
            If (UpdateALL) OrElse UpdateItem1 = 24 Then

                Try
                    TR.Nodes(j).Nodes(0).Nodes.Clear()
                Catch ex As Exception
                End Try

                ' Each material caption is "index: name", and each node copies the icon of its
                ' category node.
                N1 = P3.Steel.GetUpperBound(0)
                For N2 = 0 To N1
                    AA = N2 & ": " & P3.Steel(N2).Name


                    TR.Nodes(j).Nodes(0).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(0).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(0).ImageIndex
                    TR.Nodes(j).Nodes(0).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(0).ImageIndex
                Next

            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 25 Then

                Try
                    TR.Nodes(j).Nodes(1).Nodes.Clear()
                Catch ex As Exception
                End Try


                N1 = P3.Concrete.GetUpperBound(0)
                For N2 = 0 To N1
                    AA = N2 & ": " & P3.Concrete(N2).Name


                    TR.Nodes(j).Nodes(1).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(1).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(1).ImageIndex
                    TR.Nodes(j).Nodes(1).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(1).ImageIndex
                Next

            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 26 Then

                Try

                    TR.Nodes(j).Nodes(2).Nodes.Clear()

                Catch ex As Exception
                End Try


                ' Rebar steel entries are listed under child 2 with that child's icon.
                N1 = P3.RebarSteel.GetUpperBound(0)
                For N2 = 0 To N1
                    AA = N2 & ": " & P3.RebarSteel(N2).Name


                    TR.Nodes(j).Nodes(2).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(2).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(2).ImageIndex
                    TR.Nodes(j).Nodes(2).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(2).ImageIndex
                Next

            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 27 Then
                Try
                    TR.Nodes(j).Nodes(3).Nodes.Clear()
                Catch ex As Exception
                End Try

                ' User materials are listed under child 3; a missing array throws and ends the
                ' group through the outer Catch.
                N1 = P3.UserMat.GetUpperBound(0)
                For N2 = 0 To N1
                    AA = N2 & ": " & P3.UserMat(N2).Name

                    TR.Nodes(j).Nodes(3).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(3).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(3).ImageIndex

                    TR.Nodes(j).Nodes(3).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(3).ImageIndex
                Next
            End If
        Catch ex As Exception

        End Try

        Try
            If (UpdateALL) OrElse UpdateItem1 = 30 Then
                Try
                    TR.Nodes(j).Nodes(4).Nodes.Clear()
                Catch ex As Exception
                End Try

                ' Timber uses code 30, out of sequence with the other materials, and fills child
                ' 4.
                N1 = P3.Timber.GetUpperBound(0)
                For N2 = 0 To N1
                    AA = N2 & ": " & P3.Timber(N2).Name

                    TR.Nodes(j).Nodes(4).Nodes.Add(AA)
                    TR.Nodes(j).Nodes(4).Nodes(N2).ImageIndex = TR.Nodes(j).Nodes(4).ImageIndex

                    TR.Nodes(j).Nodes(4).Nodes(N2).SelectedImageIndex = TR.Nodes(j).Nodes(4).ImageIndex
                Next
            End If
        Catch ex As Exception

        End Try


    End Sub


End Module
End Namespace
