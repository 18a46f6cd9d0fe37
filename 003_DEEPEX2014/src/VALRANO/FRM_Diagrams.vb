' Builds the diagram form's selection panel and the helpers that label and style plotted curves.
' updateMainPanel refills the type box, design sections, stages and elements in that order,
' because the stage and element lists are derived from whichever sections are checked. The
' selected* functions turn the checked rows back into Collections of integer indices, which
' generateCurveString uses to decide which parts of a legend label are worth printing. The
' form-level counters sym and col keep their values between calls, so successive calls to
' generateCurveSymbol and generateCurveColor step through fixed cycles. stCheck keeps stage check
' states by position across rebuilds.
Imports System.Drawing.Color
Imports Clipper2Lib
Imports DEEPEX2014.Reports
Imports ZedGraph

Namespace DEEPEX2014
Partial Public Class FRM_Diagrams
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Refills boxType with the subtypes belonging to the diagram chosen in boxDiagram, matching on
    ''' localized text from lstr rather than on an index.
    ''' </summary>
    Public Sub updateTypes()
        boxType.Items.Clear()
        Select Case boxDiagram.Text
            Case lstr(2300) 'Bending Moment
                boxType.Items.Add(lstr(2305))
                boxType.Items.Add(lstr(2306))
                boxType.Items.Add(lstr(2307))
                boxType.Items.Add(lstr(2308))
                boxType.Items.Add(lstr(2309))
                boxType.Items.Add(lstr(2310))
                boxType.Items.Add(lstr(2311))
                boxType.Items.Add(lstr(2312))
                boxType.Items.Add(lstr(2313))
                boxType.Items.Add(lstr(2314))
                boxType.Items.Add(lstr(2315))
                boxType.Items.Add(lstr(2316))
                boxType.Items.Add(lstr(2317))
                boxType.Items.Add(lstr(2318))
                boxType.Items.Add(lstr(2319))
                boxType.Items.Add(lstr(2320))
                boxType.Items.Add(lstr(2321))
            ' Interface lines offer the first five bending-moment subtypes plus the last one,
            ' lstr(2321).
            Case lstr(2350) 'Interface Line
                boxType.Items.Add(lstr(2305))
                boxType.Items.Add(lstr(2306))
                boxType.Items.Add(lstr(2307))
                boxType.Items.Add(lstr(2308))
                boxType.Items.Add(lstr(2309))
                boxType.Items.Add(lstr(2321))
            Case lstr(2301) 'Strain energy
                boxType.Items.Add(lstr(2322))
            Case lstr(2302) 'Anchors
                boxType.Items.Add(lstr(2323))
                boxType.Items.Add(lstr(2324))
                boxType.Items.Add(lstr(2325))
                boxType.Items.Add(lstr(2326))
                boxType.Items.Add(lstr(2327))
                boxType.Items.Add(lstr(2328))
                boxType.Items.Add(lstr(2329))
            ' lstr(2303) is the same diagram text that updateElements treats as elements strength.
            Case lstr(2303)
                boxType.Items.Add(lstr(2330))
                boxType.Items.Add(lstr(2331))
                boxType.Items.Add(lstr(2332))
                boxType.Items.Add(lstr(2333))
                boxType.Items.Add(lstr(2334))
                boxType.Items.Add(lstr(2335))
                boxType.Items.Add(lstr(2336))
                boxType.Items.Add(lstr(2337))
                boxType.Items.Add(lstr(2338))
                boxType.Items.Add(lstr(2339))
                boxType.Items.Add(lstr(2340))
                boxType.Items.Add(lstr(2341))
            Case lstr(2304) 'Results Table
                boxType.Items.Add(lstr(2342))
                boxType.Items.Add(lstr(2343))
        End Select
        ' If boxDiagram's text matches no case, boxType is empty and selecting index 0 throws; the
        ' exception is swallowed, leaving nothing selected.
        Try
            boxType.SelectedIndex = 0
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Lists only calculated design sections, storing the array index i as both the image index and
    ''' the Tag. A negative nSEC checks every listed section. Otherwise only the row whose Tag
    ''' equals nSEC is checked, so an uncalculated nSEC leaves nothing checked. nSEC is never
    ''' modified even though it is ByRef.
    ''' </summary>
    Public Sub updateSections(ByRef nSEC As Integer)
        Dim ind As ListViewItem
        Dim i As Integer

        listDesignSections.Items.Clear()
        For i = Project3D.DesignSections.GetLowerBound(0) To Project3D.DesignSections.GetUpperBound(0)
            If Project3D.DesignSections(i).IsCalculated Then
                ind = listDesignSections.Items.Add(Project3D.DesignSections(i).Name, i)
                ind.Tag = i
            End If
        Next
        If nSEC < 0 Then
            For Each ind In listDesignSections.Items
                ind.Checked = True
            Next
        Else
            For i = 0 To listDesignSections.Items.Count - 1
                If listDesignSections.Items(i).Tag = nSEC Then
                    listDesignSections.Items(i).Checked = True
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The stage list grows to the largest GetNumberOfStages()+1 among checked calculated sections,
    ''' because the loop only appends rows past those already present. For example, sections with 3
    ''' and 5 stages give rows "Stage 0" to "Stage 5", so row n is stage n.
    ''' </summary>
    Public Sub updateStages()

        initialized = False
        Dim nStages As Integer = 0

        listStages.Items.Clear()
        For Each i As Integer In selectedDesignSections()
            If Project3D.DesignSections(i).IsCalculated Then
                Do While (nStages < (Project3D.DesignSections(i).GetNumberOfStages() + 1))
                    listStages.Items.Add("Stage " & nStages)
                    nStages += 1
                Loop
            End If
        Next

        ' ReDim to Count yields indices 0..Count, which covers every row. Preserve keeps earlier
        ' flags, so checks are restored by stage position. stCheck must already be allocated, or
        ' GetUpperBound fails.
        If stCheck.GetUpperBound(0) < listStages.Items.Count Then
            ReDim Preserve stCheck(listStages.Items.Count)
        End If

        Dim ind As ListViewItem
        For Each ind In listStages.Items
            ind.Checked = stCheck(ind.Index)
        Next

        initialized = True

    End Sub

    ''' <summary>
    ''' Rebuilds the element list for the current diagram and ends with every row checked, so,
    ''' unlike stages, earlier element choices are not kept.
    ''' </summary>
    Public Sub updateElements()

        listElements.Items.Clear()

        Select Case boxDiagram.Text
            Case lstr(2350) 'Interface Line
                Dim sel As Collection = selectedDesignSections()
                Dim ds As Integer
                Dim dsMax As Integer = -1
                Dim smax As Integer

                ' Picks the checked section with the most wall elements. The strict > means the
                ' first such section wins a tie, and its element names label the rows.
                For Each index As Integer In sel
                    If Project3D.DesignSections(index).IsCalculated Then
                        If Project3D.DesignSections(index).WallElements.Count = 0 Then Continue For
                        ds = Project3D.DesignSections(index).WallElements.Count - 1

                        If ds > dsMax Then
                            dsMax = Math.Max(dsMax, ds)
                            smax = index
                        End If
                    End If
                Next

                ' No checked section has wall elements, so the list stays empty.
                If dsMax < 0 Then Exit Select

                Dim ss As String
                For j As Integer = 0 To dsMax
                    ss = Project3D.DesignSections(smax).WallElements(j).Name
                    listElements.Items.Add(ss)
                Next

            Case Else

                ' Other diagrams show one entry, lstr(2344), plus lstr(2345) once any checked
                ' calculated section has more than one wall and uses its right wall.
                If boxDiagram.Text <> lstr(2303) Then
                    If listDesignSections.CheckedItems.Count > 0 Then
                        listElements.Items.Add(lstr(2344))
                        Dim sel As Collection = selectedDesignSections()
                        For Each index As Integer In sel
                            If Project3D.DesignSections(index).IsCalculated Then
                                ' And evaluates both operands; both only read section properties.
                                If Project3D.DesignSections(index).GetNumberOfWalls + 1 > 1 And
                                        Project3D.DesignSections(index).UseRightWall = True Then
                                    listElements.Items.Add(lstr(2345))
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    listElements.Enabled = True
                    lblElements.Text = lstr(2347)
                Else
                    Select Case boxDiagram.Text
                        Case lstr(2303) 'Elements Strength
                            Dim sel As Collection = selectedDesignSections()
                            Dim selSt As Collection = selectedStages()
                            For Each selDS As Integer In sel
                                If Project3D.DesignSections(selDS).Supports.Count = 0 Then
                                    Continue For
                                End If

                                ' Support rows are numbered from 0 and grow to the largest
                                ' Supports.Count among checked sections; with 2 and 4 supports the
                                ' rows are "Support 0" to "Support 3".
                                Do Until listElements.Items.Count >=
                                        Project3D.DesignSections(selDS).Supports.Count
                                    listElements.Items.Add(lstr(2346) & " " & listElements.Items.Count) 'Support
                                Loop

                            Next
                            listElements.Enabled = True
                            lblElements.Text = lstr(2303)

                        Case Else
                            listElements.Items.Add("Disabled.")
                            listElements.Enabled = False
                            lblElements.Text = lstr(2348)
                    End Select
                End If
        End Select
        For Each ind As ListViewItem In listElements.Items
            ind.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' The order matters: sections must be filled and checked before updateStages and
    ''' updateElements read selectedDesignSections.
    ''' </summary>
    Public Sub updateMainPanel(ByVal nSEC As Integer)

        updateTypes()
        updateSections(nSEC)
        updateStages()
        updateElements()

    End Sub

    ''' <summary>
    ''' Clears both the picker's curves and extra objects such as text or lines in the ZedGraph
    ''' pane's GraphObjList.
    ''' </summary>
    Public Sub clearGraph()

        graph.clearCurves()
        graph.GraphControl.GraphPane.GraphObjList.Clear()

    End Sub

    ''' <summary>
    ''' Returns DesignSections array indices, read back from the ImageIndex that updateSections set
    ''' to i, in list order.
    ''' </summary>
    Public Function selectedDesignSections() As Collection
        Dim ind As Integer
        Dim stList As New Collection
        For Each com As ListViewItem In Me.listDesignSections.CheckedItems
            ind = com.ImageIndex
            stList.Add(ind)
        Next
        Return stList
    End Function

    ''' <summary>
    ''' Row positions equal stage numbers, because updateStages names row n "Stage n".
    ''' </summary>
    Public Function selectedStages() As Collection
        Dim stList As New Collection
        For Each ind As Int32 In Me.listStages.CheckedIndices
            stList.Add(ind)
        Next
        Return stList
    End Function

    ''' <summary>
    ''' Returns row positions: wall element index j for interface lines, or support number for
    ''' supports.
    ''' </summary>
    Public Function selectedElements() As Collection
        Dim stList As New Collection
        For Each ind As Int32 In Me.listElements.CheckedIndices
            stList.Add(ind)
        Next
        Return stList
    End Function

    ''' <summary>
    ''' sym is incremented before it is used, so if it starts at 0 the first symbol is Diamond; the
    ''' cycle repeats every five curves.
    ''' </summary>
    Public Function generateCurveSymbol() As SymbolType
        sym = sym + 1
        If (sym > 4) Then
            sym = 0
        End If
        Select Case sym
            Case 0
                Return SymbolType.Circle
            Case 1
                Return SymbolType.Diamond
            Case 2
                Return SymbolType.Triangle
            Case 3
                Return SymbolType.Square
            Case 4
                Return SymbolType.TriangleDown
        End Select

    End Function

    ''' <summary>
    ''' col cycles through 0..26. col Mod 9 picks one of nine hues, and str scales brightness with
    ''' col. The / operator divides as floating point, so str rises gradually, from 0.5 at col=0 to
    ''' 1 at col=18, and is clipped to 1 from there to 26. Example: col=5 gives tone 5 (orange) and
    ''' str=(5/9+2)/4≈0.639, so FromArgb receives 140.6 and 76.7, rounded on implicit conversion to
    ''' 141 and 77, giving (141, 77, 0).
    ''' </summary>
    Public Function generateCurveColor() As Color

        col = col + 1
        If (col > 26) Then
            col = 0
        End If

        Dim tone As Integer = col Mod 9
        Dim str As Single = CSng(CSng(col / 9 + 2) / 4.0)
        If str > 1 Then
            str = 1
        End If

        Select Case tone
            Case 0 'Nuanced red
                Return Color.FromArgb(str * 220, 0, 0)
            Case 1 'Nuanced green
                Return Color.FromArgb(str * 120, str * 220, 0)
            Case 2 'Turquoise green
                Return Color.FromArgb(0, str * 220, str * 120)
            Case 3 'Blue
                Return Color.FromArgb(0, 0, str * 240)
            Case 4 'Dark purple
                Return Color.FromArgb(str * 220, 0, str * 120)
            Case 5 'Orange
                Return Color.FromArgb(str * 220, str * 120, 0)
            Case 6 'Green
                Return Color.FromArgb(0, str * 220, 0)
            Case 7 'Light blue
                Return Color.FromArgb(0, str * 120, str * 220)
            Case 8 'Purple-blue
                Return Color.FromArgb(str * 120, 0, str * 220)
        End Select
    End Function

    ''' <summary>
    ''' Builds a legend suffix that names only the dimensions with more than one selection, so a
    ''' single section, stage or element is never labelled. A negative index drops its part, and the
    ''' result is empty when nothing qualifies. Example: two sections, one stage and three elements,
    ''' with dsIndex 1, wlIndex 2 and isWall True, give "(DS# 1, " &amp; lstr(2300) &amp; "# 2)".
    ''' </summary>
    Public Function generateCurveString(ByVal dsIndex As Integer,
                                        ByVal stIndex As Integer,
                                        ByVal wlIndex As Integer,
                                        ByVal isWall As Boolean) As String
        ' Element parts are labelled "Support" by default, or with the bending-moment text for
        ' wall curves.
        Dim el As String = "Support"

        Dim g As String = ""

        If isWall Then el = lstr(2300)

        If Me.selectedDesignSections().Count > 1 And dsIndex >= 0 Then
            g += "(DS# " & dsIndex
            If Me.selectedStages().Count > 1 And stIndex >= 0 Then
                g += ", Stage# " & stIndex
                If Me.selectedElements().Count > 1 And wlIndex >= 0 Then
                    g += ", " & el & "# " & wlIndex & ")"
                Else
                    g += ")"
                End If
            Else
                If Me.selectedElements().Count > 1 And wlIndex >= 0 Then
                    g += ", " & el & "# " & wlIndex & ")"
                Else
                    g += ")"
                End If
            End If
        Else
            If Me.selectedStages().Count > 1 And stIndex >= 0 Then
                g += "(Stage# " & stIndex
                If Me.selectedElements().Count > 1 And wlIndex >= 0 Then
                    g += ", " & el & "# " & wlIndex & ")"
                Else
                    g += ")"
                End If
            Else
                If Me.selectedElements().Count > 1 And wlIndex >= 0 Then
                    g += "(" & el & "# " & wlIndex & ")"
                End If
            End If
        End If
        Return g

    End Function
    ''' <summary>
    ''' True only for 0 &lt;= el &lt; Supports.Count. ds must be a valid DesignSections index, or
    ''' the lookup throws.
    ''' </summary>
    Private Function supportExists(ByVal ds As Integer, ByVal el As Integer) As Boolean
        If Project3D.DesignSections(ds).Supports.Count = 0 Then Return False
        If el >= 0 And el <= Project3D.DesignSections(ds).Supports.Count - 1 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Same range rule as supportExists, applied to WallElements.
    ''' </summary>
    Private Function WallElementsExists(ByVal ds As Integer, ByVal el As Integer) As Boolean
        If Project3D.DesignSections(ds).WallElements.Count = 0 Then Return False
        If el >= 0 And el <= Project3D.DesignSections(ds).WallElements.Count - 1 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Short overload that forwards gr, diag, type and widthFactor, with -1 as each of the three
    ''' trailing integer arguments.
    ''' </summary>
    Public Sub addGraphs(ByRef gr As correlationControl.CorrelationValuePicker,
                         ByVal diag As String,
                         ByVal type As String,
                         ByVal widthFactor As Double)
        addGraphs(gr, diag, type, widthFactor, -1, -1, -1)
    End Sub

End Class
End Namespace
