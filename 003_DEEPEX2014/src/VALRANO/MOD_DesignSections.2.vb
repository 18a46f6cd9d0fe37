' These routines keep a project's design sections and wall sections in step with its runtime data
' and its list controls. They rebuild runtime wall sections and gather materials after a load, and
' write or read the paper-style drawing options as CR-LF separated text. They fill list controls
' with indexed section names and results. They also add or remove entries in arrays grown with
' ReDim Preserve. PaperStyleOptionsToString writes eight values in the exact order
' PaperStyleOptionsFromString reads them back. Deleting a wall section shifts later entries down
' and remaps the wall indices that design sections hold.
Imports TriangleNet.Data
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_MATERIALS
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_Surcharges
Namespace DEEPEX2014
Partial Module MOD_DesignSections
    Public Sub Get_DStoVersion2009Compatible(ByRef DS() As DesignSection, ByVal ResetWallSectionsB As Boolean,
                                            ByVal IncludeSupportsB As Boolean, ByRef P3 As Project3D_Deep)
        Dim i As Integer

        If ResetWallSectionsB Then
            ' Any failure while clearing is swallowed so the rebuild below still runs.
            Try : P3.WallSections = Nothing : Catch ex As Exception : End Try
        End If
        'SPECIAL CASE WHEN LOADING VERSION 2009 FILES WITH WALL SECTIONS THAT ARE USED IN 2014
        P3.RT_WallSections.Clear()
        If ResetWallSectionsB Then
            Try
                DesignSections_WallsToWallSections(DS, P3.WallSections, P3.RT_WallSections, P3)
            Catch ex As Exception
            End Try
        Else
            P3.RT_WallSections.Add(New MOD_RT_WALL.RT_Wall)
        End If
        ' Names are renumbered from zero, for example three entries become "Gravity wall 0",
        ' "Gravity wall 1" and "Gravity wall 2".
        For i = 0 To P3.RT_WallSections.Count - 1 : P3.RT_WallSections(i).Name = "Gravity wall " & i : Next i
        If ResetWallSectionsB Then
            'GET MATERIALS AND TESTDATA BACK FROM WALLS TO WALLSECTION AND RT_WALLSECTION
            Try : GetMaterials_FromWallSections(P3.WallSections, P3) : Catch ex As Exception : End Try
        End If
        ' Each material source has its own Try, so a failure in one (for example no struts) does
        ' not stop the others from being gathered.
        If IncludeSupportsB Then
            Try : GetMaterials_FromTiebacks(P3.Tiebacks, P3) : Catch ex As Exception : End Try
            Try : GetMaterials_FromStruts(P3.Struts, P3) : Catch ex As Exception : End Try
            Try : GetMaterials_FromSlabs(P3.Slabs, P3) : Catch ex As Exception : End Try
            Try : GetMaterials_FromWales(P3.WaleSections, P3) : Catch ex As Exception : End Try
        End If
        ' Entries with a zero unit weight inherit from entry 0. For concrete, g and FcTP are
        ' copied; for steel, only g. Entry 0 is never changed itself. An exception in the concrete
        ' loop skips the steel loop as well.
        Try
            'PATCH 19 JULY 2010 IF fc is zero then make equal to fc(0)
            For i = 0 To P3.Concrete.GetUpperBound(0)
                If P3.Concrete(i).g = 0.0# Then
                    P3.Concrete(i).g = P3.Concrete(0).g
                    P3.Concrete(i).FcTP = P3.Concrete(0).FcTP
                End If
            Next i
            For i = 0 To P3.Steel.GetUpperBound(0)
                If P3.Steel(i).g = 0.0# Then P3.Steel(i).g = P3.Steel(0).g
            Next i
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds eight lines, each value followed by vbCrLf, in the order PaperStyleOptionsFromString
    ''' expects. Values are turned into text by implicit string concatenation.
    ''' </summary>
    Public Function PaperStyleOptionsToString(ByRef InputVer As Double) As String


        PaperStyleOptionsToString = OptionSetActualScale & vbCrLf
        PaperStyleOptionsToString = PaperStyleOptionsToString & ActualUserScale & vbCrLf
        PaperStyleOptionsToString = PaperStyleOptionsToString & OptionDrawPaperStyle & vbCrLf
        PaperStyleOptionsToString = PaperStyleOptionsToString & OptionSetCustomResultScale & vbCrLf
        PaperStyleOptionsToString = PaperStyleOptionsToString & CustomResultUserScale & vbCrLf
        PaperStyleOptionsToString = PaperStyleOptionsToString & OptionUseCustomResultPositions & vbCrLf
        PaperStyleOptionsToString = PaperStyleOptionsToString & PositionLeftWallResultsX & vbCrLf
        PaperStyleOptionsToString = PaperStyleOptionsToString & PositionRightWallResultsX & vbCrLf

    End Function
    ''' <summary>
    ''' Fills the module-level paper-style options either with fixed defaults or from text produced
    ''' by PaperStyleOptionsToString.
    ''' </summary>
    Public Sub PaperStyleOptionsFromString(ByRef e1 As String, ByRef nST As Integer, ByRef D As String, ByRef MyVER As Double)
        ' Files at version 9.052 or earlier carry no paper-style block, so nothing is read from e1
        ' and nST is left untouched.
        If MyVER <= 9.052 Then    'IF OLD VERSION
            'SET OPTIONS TO DEFAULTS
            OptionSetActualScale = False
            ActualUserScale = 500
            OptionDrawPaperStyle = False
            OptionSetCustomResultScale = False
            CustomResultUserScale = 2
            OptionUseCustomResultPositions = False
            PositionLeftWallResultsX = 0
            PositionRightWallResultsX = 20
        Else
            ' The eight fields are read in writing order, each ended by vbCr. Their text is
            ' implicitly converted to the Boolean or numeric type of each target variable.
            OptionSetActualScale = GetTextToCharNew(e1, nST, vbCr)
            ActualUserScale = GetTextToCharNew(e1, nST, vbCr)
            OptionDrawPaperStyle = GetTextToCharNew(e1, nST, vbCr)
            OptionSetCustomResultScale = GetTextToCharNew(e1, nST, vbCr)
            CustomResultUserScale = GetTextToCharNew(e1, nST, vbCr)
            OptionUseCustomResultPositions = GetTextToCharNew(e1, nST, vbCr)
            PositionLeftWallResultsX = GetTextToCharNew(e1, nST, vbCr)
            PositionRightWallResultsX = GetTextToCharNew(e1, nST, vbCr)
        End If

    End Sub
    ''' <summary>
    ''' Maps steel codes 1 and 2 to 6 and returns every other code unchanged, so 2 gives 6 and 4
    ''' gives 4.
    ''' </summary>
    Public Function NewerSteelCodeExists(ByRef MyCode As Integer) As Integer
        NewerSteelCodeExists = MyCode
        Select Case MyCode
            Case 1
                NewerSteelCodeExists = 6
            Case 2
                NewerSteelCodeExists = 6
        End Select
    End Function

    ''' <summary>
    ''' Each item is "index: name" with the zero-based array index, so item position k always
    ''' matches DS(k). The ComboBox overloads below behave the same way.
    ''' </summary>
    Public Sub Update_DesignSectionList(ByRef L As ListBox, ByRef DS() As DesignSection)
        Dim istr As String
        Dim i As Integer

        L.Items.Clear()
        For i = 0 To DS.GetUpperBound(0)
            istr = CStr(i) & ": " & DS(i).Name
            L.Items.Add(istr)
        Next i

    End Sub
    Public Sub Update_DesignSectionList(ByRef L As ComboBox, ByRef DS() As DesignSection)
        Dim istr As String
        Dim i As Integer

        L.Items.Clear()
        For i = 0 To DS.GetUpperBound(0)
            istr = CStr(i) & ": " & DS(i).Name
            L.Items.Add(istr)
        Next i

    End Sub
    Public Sub Update_DesignSectionList(ByRef L As Elegant.Ui.ComboBox, ByRef DS() As DesignSection)
        Dim istr As String
        Dim i As Integer

        L.Items.Clear()
        For i = 0 To DS.GetUpperBound(0)
            istr = CStr(i) & ": " & DS(i).Name
            L.Items.Add(istr)
        Next i

    End Sub
    ''' <summary>
    ''' Rebuilds the design-section list view from scratch, one row per section, with four columns:
    ''' label, Mmax, Rmax and FSslope.
    ''' </summary>
    Public Sub Update_DesignSectionElegant(ByRef L As ListView, ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
        Dim lvi As ListViewItem
        Dim istr As String
        Dim sadd As String
        Dim i As Integer
        Dim TableColumn(3) As String

        'UPDATE HEADERS
        L.Items.Clear()
        Try
            ' Header text is each column's Tag plus units, for example moment per length. It sits
            ' in a Try so a list view with fewer columns still gets its rows.
            L.Columns(1).Text = L.Columns(1).Tag & " (" & P3.GeneralInfo.UnitM & "/" & P3.GeneralInfo.UnitL & ")"
            L.Columns(2).Text = L.Columns(2).Tag & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
        Catch ex As Exception
        End Try
        'FIRST COLUMN VARIABLE
        For i = 0 To DS.GetUpperBound(0)
            istr = CStr(i) & ": " & DS(i).Name
            sadd = istr
            ' A section counts as linked only when LinkToDesignSection is set and LinkIndex is not
            ' negative. Linked sections get extra spaces after the colon so they appear indented
            ' under their parent.
            If DS(i).LinkToDesignSection And DS(i).LinkIndex >= 0 Then sadd = CStr(i) & ":     " & DS(i).Name
            TableColumn(0) = sadd
            TableColumn(1) = "-"
            TableColumn(2) = "-"
            TableColumn(3) = "-"
            ' Sections not yet calculated show "-" in every result column. When calculated, Mmax
            ' 123.456 shows as 123.5, and FSslope appears only when positive, rounded to three
            ' decimals.
            If DS(i).IsCalculated Then
                TableColumn(1) = System.Math.Round(DS(i).Mmax, 1)
                TableColumn(2) = System.Math.Round(DS(i).Rmax, 1)
                If DS(i).FSslope > 0.0# Then
                    TableColumn(3) = System.Math.Round(DS(i).FSslope, 3)
                End If
            End If
            lvi = New ListViewItem(TableColumn)
            L.Items.Add(lvi)
        Next i
    End Sub
    ''' <summary>
    ''' Produces the same rows as Update_DesignSectionElegant but overwrites existing items by index
    ''' instead of clearing. The list must already hold at least one item per section.
    ''' </summary>
    Public Sub Update_DesignSectionElegantResults(ByRef L As ListView, ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
        ' Any error, including a missing column or too few items, jumps to the end, so rows after
        ' the failing one keep their old content.
        On Error GoTo L0
        'UPDATE HEADERS
        L.Columns(1).Text = L.Columns(1).Tag & " (" & P3.GeneralInfo.UnitM & "/" & P3.GeneralInfo.UnitL & ")"
        L.Columns(2).Text = L.Columns(2).Tag & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
        'FIRST COLUMN VARIABLE
        Dim lvi As ListViewItem
        Dim i As Integer
        Dim istr As String
        Dim sadd As String
        Dim TableColumn(3) As String
        For i = 0 To DS.GetUpperBound(0)
            istr = CStr(i) & ": " & DS(i).Name
            sadd = istr
            If DS(i).LinkToDesignSection And DS(i).LinkIndex >= 0 Then
                sadd = CStr(i) & ":     " & DS(i).Name
            End If
            TableColumn(0) = sadd
            TableColumn(1) = "-"
            TableColumn(2) = "-"
            TableColumn(3) = "-"
            If DS(i).IsCalculated Then
                TableColumn(1) = System.Math.Round(DS(i).Mmax, 1)
                TableColumn(2) = System.Math.Round(DS(i).Rmax, 1)
                If DS(i).FSslope > 0.0# Then
                    TableColumn(3) = System.Math.Round(DS(i).FSslope, 3)
                End If
            End If
            lvi = New ListViewItem(TableColumn)
            L.Items(i) = lvi
        Next i

L0:
    End Sub
    ''' <summary>
    ''' Starts at index 1, so combo item position k corresponds to boring k+1. For example, four
    ''' borings give the three items "1: ...", "2: ..." and "3: ...".
    ''' </summary>
    Public Sub Update_BoringListElegant(ByRef L As Elegant.Ui.ComboBox, ByRef B As List(Of MOD_BoringClass.Boring))
        Dim istr As String
        Dim i As Integer

        L.Items.Clear()
        For i = 1 To B.Count - 1 '0 is always a blank because design sections start with 1
            istr = CStr(i) & ": " & B(i).Name
            L.Items.Add(istr)
        Next i
    End Sub
    Public Sub ADD_DesignSection(ByRef DS() As DesignSection, ByRef CopyLoadCombsB As Boolean, ByRef P3 As Project3D_Deep)
        '****************************************************************************************
        'Adds a new design section at the end of the current design ssections
        'Copies input parameters from last one
        '****************************************************************************************
        Dim nDESnew As Integer
        Dim nDES As Integer
        Dim NewName As String
        Dim n As Integer

        Try
            ' The new section goes at index nDES+1 and is filled by copying every input group from
            ' the current last section. Load combinations are copied only when CopyLoadCombsB is
            ' set.
            nDES = DS.GetUpperBound(0)
            ReDim Preserve DS(nDES + 1)
            DS(nDES + 1) = New DesignSection
            nDESnew = nDES + 1
            NewName = "New Section " & nDESnew
            DS(nDES).Copy_DesignSection(DS(nDESnew), True, True, True, True, True, True, True, True, CopyLoadCombsB, True, False, True, True, P3)
            DS(nDESnew).Name = NewName
            DS(nDESnew).IncludeInReport = True
            ' ReqWall and ReqWall_IsDetermined are resized to the source's upper bound without
            ' Preserve, so the new section starts with default values. A failure here, such as a
            ' source without ReqWall, is ignored.
            Try
                n = DS(nDES).ReqWall.GetUpperBound(0)
                ReDim DS(nDESnew).ReqWall(n)
                ReDim DS(nDESnew).ReqWall_IsDetermined(n)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            ' Other errors are reported in a message box. The array may already have been enlarged
            ' at that point.
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR ADDING DESIGN SECTION")
        End Try

    End Sub
    Public Sub ADD_DesignSection(ByRef DS() As DesignSection, ByVal nDES As Integer,
                                 ByRef CopyLoadCombsB As Boolean, ByVal OptCopyAnalysisTypeNotLinked As Boolean,
                                   ByRef P3 As Project3D_Deep)
        '****************************************************************************************
        'Adds a new design section at the end of the current design ssections
        'Copies input parameters from the section nDES
        '****************************************************************************************
        Dim nDESnew As Integer
        Dim NewName As String
        Dim n As Integer

        Try
            ' Appends a section copied from the section at nDES rather than from the last one.
            ' OptCopyAnalysisTypeNotLinked is passed through to the copy.
            Dim nDESold As Integer = DS.GetUpperBound(0)
            ReDim Preserve DS(nDESold + 1)
            nDESnew = nDESold + 1
            ' nDESold is reused to hold the source index from here on.
            nDESold = nDES
            NewName = "New Section " & nDESnew
            DS(nDESold).Copy_DesignSection(DS(nDESnew), True, True, True, True, True, _
                             True, True, True, CopyLoadCombsB, True, False, OptCopyAnalysisTypeNotLinked, True, P3)
            ' Copying section 2 into an array whose upper bound was 4 gives "New Section 5 copied
            ' from 2".
            DS(nDESnew).Name = "New Section " & nDESnew & " copied from " & nDES
            DS(nDESnew).IncludeInReport = True
            Try
                n = DS(nDESold).ReqWall.GetUpperBound(0)
                ReDim DS(nDESnew).ReqWall(n)
                ReDim DS(nDESnew).ReqWall_IsDetermined(n)
            Catch ex As Exception
            End Try

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR ADDING DESIGN SECTION")
        End Try

    End Sub
    ''' <summary>
    ''' Appends a section copied from the last one, then clears its supports, loads, walls, changes
    ''' and all stages, so only the general input and stage 0 remain.
    ''' </summary>
    Public Sub ADD_DesignSectionEmpty(ByRef DS() As DesignSection, ByRef CopyLoadCombsB As Boolean, ByRef P3 As Project3D_Deep)
        '****************************************************************************************
        'Adds a new design section at the end of the current design ssections
        'Copies input parameters from last one
        '****************************************************************************************
        Dim nDESnew As Integer
        Dim nDES As Integer
        Dim NewName As String
        Dim n As Integer

        Try
            nDES = DS.GetUpperBound(0)
            ReDim Preserve DS(nDES + 1)
            DS(nDES + 1) = New DesignSection
            nDESnew = nDES + 1
            NewName = "New Section " & nDESnew
            DS(nDES).Copy_DesignSection(DS(nDESnew), True, True, True, True, True, True, True, True, CopyLoadCombsB, True, False, True, True, P3)
            DS(nDESnew).Name = NewName
            DS(nDESnew).IncludeInReport = True
            Try
                n = DS(nDES).ReqWall.GetUpperBound(0)
                ReDim DS(nDESnew).ReqWall(n)
                ReDim DS(nDESnew).ReqWall_IsDetermined(n)

            Catch ex As Exception
            End Try
            Try
                'CLEAR SUPPORTS
                DS(nDESnew).Supports.Clear()
                DS(nDESnew).WallElements.Clear()
                DS(nDESnew).Surcharges.Clear()
                DS(nDESnew).SoilNails.Clear()

                DS(nDESnew).LineLoads.Clear()
                DS(nDESnew).MomentLoads.Clear()
                DS(nDESnew).PrescribedLoads.Clear()

                DS(nDESnew).Soil_Changes.Clear()
                DS(nDESnew).MAT_Changes.Clear()
                DS(nDESnew).StoneColumns.Clear()
                DS(nDESnew).Trains.Clear()
                DS(nDESnew).SoilReinforcements.Clear()
                'CLEAR ALL STAGES
                nDES = DS(nDESnew).GetNumberOfStages()
                If nDES > 0 Then
                    For n = nDES To 1 Step -1
                        DeleteStage(n, DS(nDESnew), Project3D)
                    Next n
                End If
                ' Resets the current stage and the stage count to zero to match the stages just
                ' deleted.
                DS(nDESnew).StageCur = 0
                DS(nDESnew).Nstages = 0
            Catch ex As Exception
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": ERROR ADDING DESIGN SECTION")
        End Try

    End Sub
    ''' <summary>
    ''' Appends one wall section, copying the previous one when there is one.
    ''' </summary>
    Public Sub Add_WallSection(ByRef WL() As Wall)
        'Adds a new wall section at the end of the current list
        Dim i As Integer
        Try
            i = WL.GetUpperBound(0)
        Catch ex As Exception
            ' An array that cannot report its bound is treated as empty, so the new entry gets
            ' index 0 and is not copied from anything.
            i = -1
        End Try
        i = i + 1
        Try
            ReDim Preserve WL(i)
            ' From index 1 on, the new entry copies the entry before it; it is then named with its
            ' own index, for example "Wall section 3".
            If i >= 1 Then MOD_Walls.CopyWallSection(WL(i - 1), WL(i), False, False, False)
            WL(i).Name = "Wall section " & i
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Removes wall section nDEL and remaps every design section's references to the surviving
    ''' positions.
    ''' </summary>
    Public Sub Delete_WallSection(ByRef WL() As Wall, ByRef DS() As DesignSection, ByVal nDEL As Integer)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim u As Integer
        Dim WLnew() As Integer
        Try
            'DESTROY THE WALL SECTION
            Dim n As Integer = WL.GetUpperBound(0)
            ' WLnew holds the old indices 0..n. After nDEL is removed, position k holds the old
            ' index now found at k. With n=3 and nDEL=1, WLnew becomes {0,2,3}, so old wall 2 maps
            ' to new index 1.
            ReDim Preserve WLnew(n)
            For i = 0 To n
                WLnew(i) = i
            Next i
            ' The only wall section is never removed.
            If n = 0 Then
                'DONT REMOVE WALL SECITON
            Else
                ' Later entries are copied down one slot before the array is shortened, which
                ' drops the last slot.
                If nDEL < n Then
                    For i = nDEL To n - 1
                        MOD_Walls.CopyWallSection(WL(i + 1), WL(i), False, True, True)
                    Next i
                End If
                Array_RemoveItem(WLnew, nDEL)
                ReDim Preserve WL(n - 1)
                'CORRECT ALL ASSIGNMENTS OF DESIGN SECITON TO REMOVED WALL
                For i = 0 To DS.GetUpperBound(0)
                    ' n is reused for the section's wall count, and the loop covers 0 to n
                    ' inclusive.
                    n = DS(i).GetNumberOfWalls
                    For j = 0 To n
                        ' Tieback walls are skipped. Other stages look up their old index in WLnew
                        ' and take its new position. A reference to the deleted wall is not found
                        ' and falls back to index 0.
                        If Not (DS(i).Staging(j).MyWall.WallType = WallTypeEnum.Tieback) Then
                            For k = 0 To WLnew.GetUpperBound(0)
                                If WLnew(k) = DS(i).MyWallIndex(j) Then
                                    DS(i).Staging(j).MyWall.MyWallIndex = k
                                    GoTo L0
                                End If
                            Next k
                            DS(i).Staging(j).MyWall.MyWallIndex = 0     'SET INDEX TO ZERO IF WALL SECTION IS DELETED
                        End If
L0:
                    Next j
                    'NOTE THAT WALL SECTIONS ARE NOT DIRECT ATTACHED TO WALL ELEMENTS FOR THIS SECTION, WALL ELEMENTS WALL PROPERTY HAS POINTER
                    'TO MyWallIndex IN DType.staging(n).MyWall.MyWallIndex
                    Try
                        For j = 0 To DS(i).WallElements.Count - 1
                            For u = 0 To DS(i).WallElements(j).WallProperty.GetUpperBound(0)
                                ' Wall-element properties at or above nDEL move down by one and
                                ' are clamped at zero. With nDEL=1, values 3 become 2, 1 becomes
                                ' 0, and 0 stays 0.
                                If DS(i).WallElements(j).WallProperty(u) >= nDEL Then
                                    DS(i).WallElements(j).WallProperty(u) -= 1
                                    DS(i).WallElements(j).WallProperty(u) = System.Math.Max(DS(i).WallElements(j).WallProperty(u), 0)
                                End If
                            Next u
                        Next j
                    Catch ex As Exception
                    End Try

                Next i
            End If


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Removes entry nDEL the same way as Delete_WallSection but remaps no references; copy flags
    ''' are all True here. A single entry is kept.
    ''' </summary>
    Public Sub Delete_WallArray(ByRef WL() As Wall, ByVal nDEL As Integer)
        Dim i As Integer
        Try
            'DESTROY THE WALL SECTION
            Dim n As Integer = WL.GetUpperBound(0)
            If n = 0 Then
                'DONT REMOVE WALL SECITON
            Else
                If nDEL < n Then
                    For i = nDEL To n - 1
                        MOD_Walls.CopyWallSection(WL(i + 1), WL(i), True, True, True)
                    Next i
                End If
                ReDim Preserve WL(n - 1)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' With an empty list i is -1, so one RT_Wall named "Wall section 0" is added with no copy.
    ''' Otherwise the new entry copies the previous last entry.
    ''' </summary>
    Public Sub Add_RTWallSection(ByRef WL As List(Of RT_Wall))
        'Adds a new wall section at the end of the current list
        Dim i As Integer = WL.Count - 1
        WL.Add(New RT_Wall)
        If i >= 0 Then
            MOD_RT_WALL.Copy_RT_Wall(WL(i), WL(i + 1))
        End If
        WL(i + 1).Name = "Wall section " & (i + 1)
    End Sub
End Module
End Namespace
