' Rebuilds the child nodes of one construction stage in the design-section TreeView, at
' TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1), where i is the design section and i1 the stage.
' Update_GenTreeStageAssumptions clears that node, then adds children in a fixed order: classical
' assumptions, water, wall elements, supports, surcharges, line loads, prescribed loads, material
' changes and soil changes. Each category's text comes from a Get_*StageTreeText function, and an
' empty string means no node is added. Each node gets an image index and a Tag made of a prefix
' and the item's list index, so selection handlers can find the item again. At stage 0 an item is
' listed when it is active; at later stages it is listed only when its active flag differs from
' the previous stage.
Imports ColorCAD
Imports DEEPEX2014.MOD_AuxillaryProjectClass
Imports DEEPEX2014.MOD_StratigraphyClass
Imports DEEPEX2014.MOD_StratigraphyDesignClass
Imports EXCAD2
Imports MOD_2D_SectionElements
Imports MOD_3D_Project
Imports MOD_LANG
Imports MOD_LayersColor
Imports MOD_ModellingObjects
Imports MOD_RTF_Manipulation
Imports MOD_WallsClass
Imports MOD_WebGL3DExport
Imports Newtonsoft.Json
Imports Rhino.Geometry
Imports System.Net.Http.Headers
Imports System.Text.Json
Imports System.Windows
Imports MOD_LANG.ModLang
Imports MOD_DesignSectionClass
Imports MOD_ARE_WallCalPoints_1
Imports MOD_LimitStates_1
Imports MOD_LOADINGCLASS
Imports MOD_WallsDesign
Imports MOD_DesignSectionClass.DesignSection
Imports EXDXF
Imports MOD_WallPlotting
Imports System.Windows.Forms
Imports DEEPEX2014.FORMS
Imports UniversalDataConverterCsharp
Imports MOD_NewActions
Imports MOD_StageClass
Imports MOD_ClassicalAssumptionsClass
Imports DEEPEX2014.MOD_JSONtools
Imports MOD_SoilBaraggiaClass
Imports MOD_SoilClass
Imports MOD_StripSurcharges
Imports MOD_PARATIE
Imports DEEPEX2014.CLS_ClassicalCalculation
Imports DEEPEX2014.MOD_FilePath

Imports System.Linq
Imports DEEPEX2014.MOD_FoldersManagmentCsharp
Imports MathNet.Numerics
Imports MOD_AdvancedCalculationParams
Imports MOD_BoreHoles_1
Imports MOD_DXF
Imports MOD_DeepexANALYSIS
Imports MOD_PUSH

Namespace DEEPEX2014
Partial Module ModMain
    ''' <summary>
    ''' Precondition: the stage node and DS(i).Staging(0).S(i1) must exist. The assumption and water
    ''' nodes are added outside any Try, so a bad index raises to the caller there. Each later
    ''' category has its own Try, so an exception on one item stops only that category's list. Nodes
    ''' already added stay, and the next category still runs.
    ''' </summary>
    Public Sub Update_GenTreeStageAssumptions(ByRef i As Integer, ByRef i1 As Integer, ByRef DS() As DesignSection, ByRef TR As TreeView, ByRef P3 As Project3D_Deep)
        'Treeview 1 dovrebbe esser inizializzata dallo stage 1


        Dim TEMPSTRING As String, s1 As Integer, ii1 As Integer, s6 As Integer, i6 As Integer

        ' The children are cleared first so that repeated calls rebuild the list and do not append
        ' duplicates. The loop removes from the last index down to 0 because removing forward
        ' would shift the remaining nodes left and skip every other one.
        Try
            'intanto cancello tutto:
            For j = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1 To 0 Step -1
                TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(j).Remove()
            Next j
        Catch ex As Exception

        End Try



        With DS(i).Staging(0).S(i1)
            TEMPSTRING = .GET_ClassicalAssumptions(" ")
            ' The list is empty after the clear, so this node is child 0. The water node added
            ' next is child 1, which is why later lines can address Nodes(0) and Nodes(1)
            ' directly.
            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(0).ImageIndex = 46
            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(0).SelectedImageIndex = 46
            ' The Tag carries the stage index, for example stage 3 gives "ST_3".
            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(0).Tag = "ST_" & i1
        End With
        ' The water image starts at base 46 and is shifted by the mode: 1→47, 2→48, 3→49, 4→50.
        ' Modes 5 and 6 keep 46.
        s1 = 46
        ' LangNumber 1 picks the Italian label and any other value picks English. Only water set 0
        ' of this stage is shown here.
        Select Case DS(i).Water(0, i1).Mode
            Case 1
                If LangNumber <> 1 Then TEMPSTRING = "Hydrostatic: " Else TEMPSTRING = "Idrostatico"
                s1 = s1 + 1
            Case 2
                If LangNumber <> 1 Then TEMPSTRING = "1D Flow: " Else TEMPSTRING = "Flusso 1D: "
                s1 = s1 + 2
            Case 3
                If LangNumber <> 1 Then TEMPSTRING = "Flow net: " Else TEMPSTRING = "Flusso 2D: "
                s1 = s1 + 3
            Case 4
                If LangNumber <> 1 Then TEMPSTRING = "Water User: " Else TEMPSTRING = "Utente: "
                s1 = s1 + 4
            Case 5
                TEMPSTRING = "Balanced"
            Case 6
                TEMPSTRING = "Balanced + wall thick"
        End Select

        ' Both levels are rounded to 2 decimals and appended. For example, Z = -3.456 and Zexc =
        ' -7.1 give " ZL= -3.46 , ZR= -7.1".
        TEMPSTRING = TEMPSTRING & " ZL= " & Math.Round(DS(i).Water(0, i1).Z, 2) & " , ZR= " & Math.Round(DS(i).Water(0, i1).Zexc, 2)

        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(1).ImageIndex = s1
        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(1).SelectedImageIndex = s1
        ' The Tag is fixed to set 0, matching the Water(0, i1) entry read above.
        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(1).Tag = "WAT_0"

        Try
            ' Wall elements build their own text from the whole DS array and P3.WallSections, and
            ' an empty result means nothing to show for this stage. An inactive element keeps
            ' image 0, and an active one gets 20 for wall index 0 or 21 for any other index.
            If DS(i).WallElements.Count > 0 Then
                For ii1 = 0 To DS(i).WallElements.Count - 1
                    TEMPSTRING = ""
                    TEMPSTRING = DS(i).WallElements(ii1).Get_StageTreeText(i, i1, ii1, DS, P3.WallSections)
                    If TEMPSTRING <> "" Then
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
                        s1 = 0
                        If DS(i).WallElements(ii1).IsActive(i1) Then
                            If DS(i).WallElements(ii1).WallIndex = 0 Then s1 = 20 Else s1 = 21
                        End If
                        ' s6 is the index of the node just added. This works because Add appends
                        ' at the end of the list.
                        s6 = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).ImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).SelectedImageIndex = s1
                        ' "WEL_" plus the position in WallElements, for example "WEL_2", links the
                        ' node back to DS(i).WallElements(2).
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).Tag = "WEL_" & ii1
                        TEMPSTRING = ""
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        'SUPPORTS:
        Try
            ' A support removed at this stage still gets "REMOVE" text from
            ' Get_SupportStageTreeText. Its IsActive(i1) is False, so it shows image 0, while
            ' added supports show 51 plus their Type (Type 2 → 53).
            If DS(i).Supports.Count > 0 Then
                For ii1 = 0 To DS(i).Supports.Count - 1
                    TEMPSTRING = ""
                    TEMPSTRING = Get_SupportStageTreeText(i, i1, ii1, DS)
                    If TEMPSTRING <> "" Then
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
                        s1 = 0
                        If DS(i).Supports(ii1).IsActive(i1) Then
                            s1 = 51 + DS(i).Supports(ii1).Type
                        End If
                        s6 = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).ImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).SelectedImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).Tag = "SP_" & ii1
                        TEMPSTRING = ""
                    End If

                Next

            End If
        Catch ex As Exception

        End Try

        'SURCHARGE:
        Try
            ' Surcharges follow the same pattern. An added surcharge gets image 58 when IsOnWall
            ' is True and 57 otherwise, and a removed one gets 0. The Tag is "SUR_" plus the
            ' index.
            If DS(i).Surcharges.Count > 0 Then
                For ii1 = 0 To DS(i).Surcharges.Count - 1
                    TEMPSTRING = ""
                    TEMPSTRING = Get_SurchargeStageTreeText(i, i1, ii1, DS)
                    If TEMPSTRING <> "" Then
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
                        s1 = 0
                        If DS(i).Surcharges(ii1).IsActive(i1) Then
                            If DS(i).Surcharges(ii1).IsOnWall = True Then s1 = 58 Else s1 = 57
                        End If
                        s6 = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).ImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).SelectedImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).Tag = "SUR_" & ii1
                        TEMPSTRING = ""
                    End If

                Next

            End If
        Catch ex As Exception

        End Try
        'LINE LOADS:
        Try
            ' Line loads get image 60 when on the wall and 59 otherwise, or 0 when removed. The
            ' Tag is "LLOAD_" plus the index.
            If DS(i).LineLoads.Count > 0 Then
                For ii1 = 0 To DS(i).LineLoads.Count - 1
                    TEMPSTRING = ""
                    TEMPSTRING = Get_LineLoadStageTreeText(i, i1, ii1, DS)
                    If TEMPSTRING <> "" Then
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
                        s1 = 0
                        If DS(i).LineLoads(ii1).IsActive(i1) Then
                            If DS(i).LineLoads(ii1).IsOnWall = True Then s1 = 60 Else s1 = 59
                        End If
                        s6 = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).ImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).SelectedImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).Tag = "LLOAD_" & ii1
                        TEMPSTRING = ""
                    End If

                Next
            End If
        Catch ex As Exception

        End Try
        'PRESCRIBED:
        Try
            ' A prescribed load gets image 61 only while active, so a removal shows image 0. Here
            ' the image is chosen before the Add, but it is applied to the node found by the same
            ' last-index rule.
            If DS(i).PrescribedLoads.Count > 0 Then
                For ii1 = 0 To DS(i).PrescribedLoads.Count - 1
                    TEMPSTRING = ""
                    TEMPSTRING = Get_PrescribedStageTreeText(i, i1, ii1, DS)
                    If TEMPSTRING <> "" Then
                        s1 = 0
                        If DS(i).PrescribedLoads(ii1).IsActive(i1) Then s1 = 61
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
                        s6 = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).ImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).SelectedImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).Tag = "PRE_" & ii1
                        TEMPSTRING = ""
                    End If

                Next
            End If
        Catch ex As Exception

        End Try
        'Material changes:
        Try
            ' Material changes are not toggled per stage. Each one is listed only on the stage
            ' equal to its ActStage, always with image 77. The "Mat change: " prefix makes the
            ' text non-empty, so every matching change is added.
            s1 = 77
            If DS(i).MAT_Changes.Count > 0 Then
                For ii1 = 0 To DS(i).MAT_Changes.Count - 1
                    TEMPSTRING = ""
                    If DS(i).MAT_Changes(ii1).ActStage = i1 Then
                        TEMPSTRING = "Mat change: " & DS(i).MAT_Changes(ii1).ID

                        If TEMPSTRING <> "" Then

                            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
                            s6 = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1
                            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).ImageIndex = s1
                            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).SelectedImageIndex = s1
                            TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).Tag = "MATCHANGE_" & ii1
                            TEMPSTRING = ""
                        End If
                    End If


                Next
            End If
        Catch ex As Exception

        End Try

        'PARATIE SOIL CHANGES:
        Try
            ' Soil changes are the last category, so leaving the Sub here when there are none only
            ' skips this list.
            If DS(i).Soil_Changes.Count = 0 Then Exit Sub
            For ii1 = 0 To DS(i).Soil_Changes.Count - 1
                TEMPSTRING = ""
                s1 = 78
                ' A soil change is shown on the stage whose index equals its nACT. Its Soil_Index
                ' picks the soil name from P3.Soils and is also passed to RETURN_SoilChangeString
                ' for the rest of the text. An index outside P3.Soils is caught by the Try below
                ' and ends the soil list.
                If DS(i).Soil_Changes(ii1).nACT = i1 Then
                    TEMPSTRING = "Soil " & P3.Soils(DS(i).Soil_Changes(ii1).Soil_Index).Name & ": " & RETURN_SoilChangeString(DS(i).Soil_Changes(ii1), DS(i).Soil_Changes(ii1).Soil_Index, i1, DS(i).ProjectInfo.UnitSystem, P3.Soils, DS(i).ProjectInfo)

                    If TEMPSTRING <> "" Then
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Add(TEMPSTRING)
                        s6 = TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes.Count - 1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).ImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).SelectedImageIndex = s1
                        TR.Nodes(0).Nodes(i).Nodes(0).Nodes(i1).Nodes(s6).Tag = "SOILCHANGE_" & ii1
                        TEMPSTRING = ""
                    End If
                End If


            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Returns the stage-tree text for support i6 of section i at stage i1, or "" when nothing
    ''' about it changes at that stage. Walls are named from DS(i).Staging(0).MyWall and
    ''' Staging(1).MyWall. For example, support 2 at Z = 4.56789 on wall 0 named "W", switched on at
    ''' stage 3, gives "ADD Support: 2, EL= 4.568 to Wall 0: W ".
    ''' </summary>
    Public Function Get_SupportStageTreeText(ByRef i As Integer, ByRef i1 As Integer, ByRef i6 As Integer, ByRef DS() As DesignSection) As String
        Get_SupportStageTreeText = ""
        Dim TEMPSTRING As String = ""
        Try


            ' Stage 0 has no earlier stage to compare with, and IsActive(i1 - 1) would read index
            ' -1. So stage 0 reports every support that is active, as an addition.
            If i1 = 0 Then
                If DS(i).Supports(i6).IsActive(i1) = True Then
                    TEMPSTRING = "ADD Support: " & i6 & ", EL= " & Math.Round(DS(i).Supports(i6).Z, 3) & " to "
                    ' A WallIndex of -1 matches an empty case, so the text ends at "to " with no
                    ' wall name.
                    Select Case DS(i).Supports(i6).WallIndex

                        Case -1

                        Case 0
                            TEMPSTRING = TEMPSTRING & "Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                        Case 1
                            TEMPSTRING = TEMPSTRING & "Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                    End Select
                    ' The second wall, through WallIndexEnd, is named only when the section uses a
                    ' right wall. Otherwise WallIndexEnd is ignored.
                    If DS(i).UseRightWall = True Then

                        Select Case DS(i).Supports(i6).WallIndexEnd

                            Case -1

                            Case 0
                                TEMPSTRING = TEMPSTRING & "and Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                            Case 1
                                TEMPSTRING = TEMPSTRING & "and Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                        End Select

                    End If

                End If

            Else
                TEMPSTRING = ""
                ' From stage 1 on, only a change of the active flag is reported. False→True gives
                ' "ADD", True→False gives "REMOVE", and no change returns "". This is what keeps
                ' the stage lists showing differences rather than the full state.
                If DS(i).Supports(i6).IsActive(i1) <> DS(i).Supports(i6).IsActive(i1 - 1) Then
                    If DS(i).Supports(i6).IsActive(i1) = True Then
                        TEMPSTRING = "ADD Support: " & i6 & ", EL= " & Math.Round(DS(i).Supports(i6).Z, 3) & " to "
                        Select Case DS(i).Supports(i6).WallIndex
                            Case -1

                            Case 0
                                TEMPSTRING = TEMPSTRING & "Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                            Case 1
                                TEMPSTRING = TEMPSTRING & "Wall 1: " & DS(i).Staging(1).MyWall.Name & " "
                        End Select
                        If DS(i).UseRightWall = True Then

                            Select Case DS(i).Supports(i6).WallIndexEnd

                                Case -1

                                Case 0
                                    TEMPSTRING = TEMPSTRING & "and Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                                Case 1
                                    TEMPSTRING = TEMPSTRING & "and Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                            End Select

                        End If
                    Else
                        ' The removal text uses "from" in place of "to". The elevation is still
                        ' rounded to 3 decimals.
                        TEMPSTRING = "REMOVE Support: " & i6 & ", EL= " & Math.Round(DS(i).Supports(i6).Z, 3) & " from "
                        Select Case DS(i).Supports(i6).WallIndex

                            Case -1

                            Case 0
                                TEMPSTRING = TEMPSTRING & "Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                            Case 1
                                TEMPSTRING = TEMPSTRING & "Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                        End Select
                        If DS(i).UseRightWall = True Then

                            Select Case DS(i).Supports(i6).WallIndexEnd

                                Case -1

                                Case 0
                                    TEMPSTRING = TEMPSTRING & "and Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                                Case 1
                                    TEMPSTRING = TEMPSTRING & "and Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                            End Select

                        End If

                    End If
                End If
            End If

        Catch ex As Exception

        End Try

        If TEMPSTRING <> "" Then Get_SupportStageTreeText = TEMPSTRING Else Get_SupportStageTreeText = ""

    End Function
    ''' <summary>
    ''' Builds the label for water set i6 at stage i1, in the same format as the water node in
    ''' Update_GenTreeStageAssumptions. Mode 2 reads "Simple flow: " here in English. The image
    ''' index s1 is worked out in the same way but is not part of the returned string.
    ''' </summary>
    Public Function Get_WaterStageTreeText(ByRef i As Integer, ByRef i1 As Integer, ByRef i6 As Integer, ByRef DS() As DesignSection) As String
        Get_WaterStageTreeText = ""
        Dim TEMPSTRING As String = ""
        Dim s1 As Integer = 46
        Select Case DS(i).Water(i6, i1).Mode
            Case 1
                If LangNumber <> 1 Then TEMPSTRING = "Hydrostatic: " Else TEMPSTRING = "Idrostatico: "
                s1 = s1 + 1
            Case 2
                If LangNumber <> 1 Then TEMPSTRING = "Simple flow: " Else TEMPSTRING = "Flusso 1D: "
                s1 = s1 + 2
            Case 3
                If LangNumber <> 1 Then TEMPSTRING = "Flow net: " Else TEMPSTRING = "Flusso 2D: "
                s1 = s1 + 3
            Case 4
                If LangNumber <> 1 Then TEMPSTRING = "Water User: " Else TEMPSTRING = "Utente: "
                s1 = s1 + 4
            Case 5
                TEMPSTRING = "Balanced"
                s1 = s1 + 5
            Case 6
                TEMPSTRING = "Balanced + wall thick"
                s1 = s1 + 6
        End Select

        ' The level suffix is always appended, so the result is never empty, even for a mode
        ' outside 1–6. In that case the label is only the two levels.
        TEMPSTRING = TEMPSTRING & " ZL= " & Math.Round(DS(i).Water(i6, i1).Z, 2) & " , ZR= " & Math.Round(DS(i).Water(i6, i1).Zexc, 2)

        If TEMPSTRING <> "" Then Get_WaterStageTreeText = TEMPSTRING Else Get_WaterStageTreeText = ""

    End Function
    ''' <summary>
    ''' Returns the text for surcharge i6 at stage i1, or "" when it is neither active at stage 0
    ''' nor toggled from the previous stage. This function has no Try, so a bad index raises to the
    ''' caller, where the surcharge Try in Update_GenTreeStageAssumptions catches it. The values
    ''' shown are Qz(0, i1) and Qx(0, i1), rounded to 3 decimals, so only the first row of each
    ''' array appears.
    ''' </summary>
    Public Function Get_SurchargeStageTreeText(ByRef i As Integer, ByRef i1 As Integer, ByRef i6 As Integer, ByRef DS() As DesignSection) As String
        Get_SurchargeStageTreeText = ""
        Dim TEMPSTRING As String = ""
        If i1 = 0 Then
            If DS(i).Surcharges(i6).IsActive(i1) = True Then
                TEMPSTRING = "ADD Surcharge: " & i6 & ", qZ= " & Math.Round(DS(i).Surcharges(i6).Qz(0, i1), 3) & " qX= " & Math.Round(DS(i).Surcharges(i6).Qx(0, i1), 3)
                Select Case DS(i).Surcharges(i6).WallIndex
                    Case -1

                    Case 0
                        TEMPSTRING = TEMPSTRING & "to Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                    Case 1
                        TEMPSTRING = TEMPSTRING & "to Wall 1: " & DS(i).Staging(1).MyWall.Name & " "
                End Select
            End If

        Else
            TEMPSTRING = ""
            ' Same transition rule as supports: an added surcharge shows its values for the
            ' current stage, while a removed one shows only its index and wall.
            If DS(i).Surcharges(i6).IsActive(i1) <> DS(i).Surcharges(i6).IsActive(i1 - 1) Then
                If DS(i).Surcharges(i6).IsActive(i1) = True Then
                    TEMPSTRING = "ADD Surcharge: " & i6 & ", qZ= " & Math.Round(DS(i).Surcharges(i6).Qz(0, i1), 3) & " qX= " & Math.Round(DS(i).Surcharges(i6).Qx(0, i1), 3)
                    Select Case DS(i).Surcharges(i6).WallIndex

                        Case -1

                        Case 0
                            TEMPSTRING = TEMPSTRING & "to Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                        Case 1
                            TEMPSTRING = TEMPSTRING & "to Wall 1: " & DS(i).Staging(1).MyWall.Name & " "
                    End Select
                Else
                    TEMPSTRING = "REMOVE Surcharge: " & i6
                    Select Case DS(i).Surcharges(i6).WallIndex

                        Case -1

                        Case 0
                            TEMPSTRING = TEMPSTRING & "from Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                        Case 1
                            TEMPSTRING = TEMPSTRING & "from Wall 1: " & DS(i).Staging(1).MyWall.Name & " "
                    End Select
                End If
            End If
        End If
        If TEMPSTRING <> "" Then Get_SurchargeStageTreeText = TEMPSTRING Else Get_SurchargeStageTreeText = ""

    End Function
    ''' <summary>
    ''' Returns the text for line load i6 at stage i1, using Pz(i1) and Px(i1) rounded to 3
    ''' decimals. The stage-0 label writes the values as Pz/Px and later stages as qZ/qX. A missing
    ''' index raises to the caller's Try.
    ''' </summary>
    Public Function Get_LineLoadStageTreeText(ByRef i As Integer, ByRef i1 As Integer, ByRef i6 As Integer, ByRef DS() As DesignSection) As String
        Get_LineLoadStageTreeText = ""
        Dim TEMPSTRING As String = ""
        If i1 = 0 Then
            If DS(i).LineLoads(i6).IsActive(i1) Then
                TEMPSTRING = "ADD Line Load: " & i6 & ", Pz= " & Math.Round(DS(i).LineLoads(i6).Pz(i1), 3) & " Px= " & Math.Round(DS(i).LineLoads(i6).Px(i1), 3)
                Select Case DS(i).LineLoads(i6).WallIndex
                    Case -1

                    Case 0
                        TEMPSTRING = TEMPSTRING & "to Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                    Case 1
                        TEMPSTRING = TEMPSTRING & "to Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                End Select
            End If

        Else
            TEMPSTRING = ""
            ' A line load is reported only when IsActive differs between stage i1 and stage i1 -
            ' 1. The removal text omits the load values.
            If DS(i).LineLoads(i6).IsActive(i1) <> DS(i).LineLoads(i6).IsActive(i1 - 1) Then
                If DS(i).LineLoads(i6).IsActive(i1) = True Then
                    TEMPSTRING = "ADD Line Load: " & i6 & ", qZ= " & Math.Round(DS(i).LineLoads(i6).Pz(i1), 3) & " qX= " & Math.Round(DS(i).LineLoads(i6).Px(i1), 3)
                    Select Case DS(i).LineLoads(i6).WallIndex

                        Case -1

                        Case 0
                            TEMPSTRING = TEMPSTRING & "to Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                        Case 1
                            TEMPSTRING = TEMPSTRING & "to Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                    End Select

                Else
                    TEMPSTRING = "REMOVE Line Load: " & i6
                    Select Case DS(i).LineLoads(i6).WallIndex

                        Case -1

                        Case 0
                            TEMPSTRING = TEMPSTRING & "from Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                        Case 1
                            TEMPSTRING = TEMPSTRING & "from Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                    End Select

                End If

            End If
        End If
        If TEMPSTRING <> "" Then Get_LineLoadStageTreeText = TEMPSTRING Else Get_LineLoadStageTreeText = ""

    End Function
    ''' <summary>
    ''' Returns the text for prescribed item i6 at stage i1. STR1 records whether an ADD or REMOVE
    ''' head was produced. Only then is the Type and value description added, so an unchanged item
    ''' still returns "".
    ''' </summary>
    Public Function Get_PrescribedStageTreeText(ByRef i As Integer, ByRef i1 As Integer, ByRef i6 As Integer, ByRef DS() As DesignSection) As String
        Dim STR1 As Boolean = False
        Get_PrescribedStageTreeText = ""
        Dim TEMPSTRING As String = ""

        If i1 = 0 Then

            If DS(i).PrescribedLoads(i6).IsActive(i1) Then

                TEMPSTRING = "ADD Prescribed: " & i6 & ", Z= " & Math.Round(DS(i).PrescribedLoads(i6).Z, 3)
                Select Case DS(i).PrescribedLoads(i6).WallIndex

                    Case -1

                    Case 0
                        TEMPSTRING = TEMPSTRING & "to Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                    Case 1
                        TEMPSTRING = TEMPSTRING & "to Wall 1: " & DS(i).Staging(1).MyWall.Name & " "

                End Select

                ' STR1 marks that a head exists, so the block below may append the REL/ABS mark
                ' and the value.
                STR1 = True

            End If

        Else
            TEMPSTRING = ""
            If DS(i).PrescribedLoads(i6).IsActive(i1) <> DS(i).PrescribedLoads(i6).IsActive(i1 - 1) Then

                If DS(i).PrescribedLoads(i6).IsActive(i1) = True Then
                    TEMPSTRING = "ADD Prescribed: " & i6 & ", Z= " & Math.Round(DS(i).PrescribedLoads(i6).Z, 3)
                    Select Case DS(i).PrescribedLoads(i6).WallIndex

                        Case -1

                        Case 0
                            TEMPSTRING = TEMPSTRING & "to Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                        Case 1
                            TEMPSTRING = TEMPSTRING & "to Wall 1: " & DS(i).Staging(1).MyWall.Name & " "


                    End Select
                Else
                    TEMPSTRING = "REMOVE Prescribed: " & i6

                    Select Case DS(i).PrescribedLoads(i6).WallIndex

                        Case -1

                        Case 0
                            TEMPSTRING = TEMPSTRING & "from Wall 0: " & DS(i).Staging(0).MyWall.Name & " "
                        Case 1
                            TEMPSTRING = TEMPSTRING & "from Wall 1: " & DS(i).Staging(1).MyWall.Name & " "


                    End Select

                End If
                ' STR1 is set for both additions and removals, so a removal also lists the
                ' prescribed value.
                STR1 = True

            End If

        End If
        If STR1 = True Then
            ' The REL/ABS mark comes from Type (0 → " REL: ", 1 → " ABS: ") and is skipped for
            ' iDIR 3, the moment case. Together with the leading space of the value text this
            ' gives two spaces, for example " ABS:  DX= 0.012 m" for Type 1, iDIR 1, VAL 0.01234
            ' and UnitD "m".
            If DS(i).PrescribedLoads(i6).iDIR <> 3 Then
                Select Case DS(i).PrescribedLoads(i6).Type
                    Case 0
                        TEMPSTRING = TEMPSTRING & " REL: "

                    Case 1
                        TEMPSTRING = TEMPSTRING & " ABS: "

                End Select

            End If
            ' iDIR selects the quantity: 1 is a displacement in UnitD, 2 a rotation in degrees, 3
            ' a moment in UnitM per UnitL. Any other iDIR value adds no value text.
            Select Case DS(i).PrescribedLoads(i6).iDIR
                Case 1
                    TEMPSTRING = TEMPSTRING & " DX= " & Math.Round(DS(i).PrescribedLoads(i6).VAL, 3) & " " & DS(i).ProjectInfo.UnitD
                Case 2
                    TEMPSTRING = TEMPSTRING & " ROT: " & Math.Round(DS(i).PrescribedLoads(i6).VAL, 3) & " deg"
                Case 3
                    TEMPSTRING = TEMPSTRING & " Moment: " & Math.Round(DS(i).PrescribedLoads(i6).VAL, 3) & " " & DS(i).ProjectInfo.UnitM & "/" & DS(i).ProjectInfo.UnitL
            End Select
        End If
        If TEMPSTRING <> "" Then Get_PrescribedStageTreeText = TEMPSTRING Else Get_PrescribedStageTreeText = ""

    End Function

End Module
End Namespace
